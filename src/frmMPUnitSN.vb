' Runs a station subform where an operator scans serial numbers to build a panel unit and its
' board units, then hands the resulting unit back to the task through UtilityMgr custom data and
' CloseSubForm. ShowSubForm first calls GetGlobalSetting, which reads task settings into
' index-keyed hashtables and picks one of three modes: scan a panel SN and generate its boards,
' scan a panel SN and then each board, or scan only boards. Each Enter in txtUnitSN goes through a
' pattern check, a unit lookup and CreatePanel, which dispatches to that mode's builder routine
' and calls UnitMgr.FillPanel once every board part is complete. Board counts, the list of scanned
' SNs and the panel builder persist across key presses, so one panel is assembled over several
' scans, and the count is restored when adding a board fails.
Option Explicit On 

Imports System.Collections
Imports BaseForm
Imports ErrorMessage_Form
Imports FlexFlow
Imports FFException = FFSystem.FFException
Imports Packout
Imports System.Drawing
Imports FFComboBox
Imports FFSystem

Namespace Input
''' <summary>
''' Subform on frmSubformBase whose fields below carry the panel being built from one Enter press to
''' the next, for as long as this instance lives.
''' </summary>
Public Class frmMPUnitSN
    Inherits frmSubformBase

#Region "declarations"

    ''' <summary>
    ''' Trimmed, upper-cased text of the last scan. It is used in error messages and as the serial
    ''' number passed to UnitMgr.CreateUnit.
    ''' </summary>
    Private m_UnitSN As String
    ''' <summary>
    ''' Result of UnitMgr.GetUnit for the last scan, or Nothing when no unit matched. CreatePanel
    ''' reuses a non-Nothing value as the panel instead of creating one.
    ''' </summary>
    Private m_objUnit As Unit
    ''' <summary>
    ''' Flags in this block are upper-case strings compared with "TRUE". GetGlobalSetting reads
    ''' ALLOWCREATE into this field and then sets it to "TRUE".
    ''' </summary>
    Private m_AllowCreate As String = "FALSE"
    Dim m_CheckLine As String = "FALSE"
    Dim m_CheckProductionOrder As String = "FALSE"
    Dim m_Pattern As String
    Dim m_oErrForm As New frmErrorMessage
    ''' <summary>
    ''' Compared with FFException.ErrorCode in CreatePanel's handler to choose between showing the
    ''' error and calling Me.Validate.
    ''' </summary>
    Const DuplicateSN As Integer = 280000030
    ''' <summary>
    ''' Recomputed in GetGlobalSetting and passed to both UnitMgr.CreateUnit and UnitMgr.FillPanel.
    ''' </summary>
    Private m_StartToPO As Boolean = True
    Private m_AllowLoopers As String = "FALSE"
    Private m_Package As Package
    ''' <summary>
    ''' Part numbers of the product structure, keyed 0, 1, 2 ... by m_PartCounter as
    ''' GetProductStructure walks it. Nothing in this class resets the counter, so a second walk
    ''' appends after the first.
    ''' </summary>
    Private m_PartHT As Hashtable = New Hashtable
    Private m_PartCounter As Integer = 0
    ''' <summary>
    ''' Passed to UnitMgr.GetUnit and published as SNTYPE. It becomes "ANY" when the setting is
    ''' blank.
    ''' </summary>
    Private m_SNType As String
    ''' <summary>
    ''' Normalized by GetGlobalSetting to "TRUE" (PANELTYPE is "Scan Panel SN") or "FALSE" (any
    ''' other value).
    ''' </summary>
    Private m_CreatePanel As String
    ''' <summary>
    ''' Upper-cased GETPANELBOARDTYPE. In CreatePanel, "TRUE" selects generated boards and "FALSE"
    ''' selects boards scanned one by one.
    ''' </summary>
    Private m_PanelBoardType As String

    ''' <summary>
    ''' Settings for the scan-board modes. Entries at the same position in each collection describe
    ''' the same board part: its count, part number, revision, unit-detail value and unit-detail
    ''' field.
    ''' </summary>
    Dim m_ScanNoOfBoardSN As SettingsCollection
    Dim m_ScanBoardPart As SettingsCollection
    Dim m_ScanBoardPartRevision As SettingsCollection
    Dim m_ScanBoardUnitDetail As SettingsCollection
    Dim m_ScanBoardUnitDetailField As SettingsCollection

    ''' <summary>
    ''' Settings for generated-board mode, one entry per board part, matched across collections by
    ''' position.
    ''' </summary>
    Dim m_PanelNoOfBoard As SettingsCollection
    Dim m_PanelPart As SettingsCollection
    Dim m_PanelPartRevision As SettingsCollection
    Dim m_PanelSNFormat As SettingsCollection
    Dim m_PanelSNMask As SettingsCollection
    Dim m_PanelBoardFormat As SettingsCollection
    Dim m_PanelUnitDetail As SettingsCollection
    Dim m_PanelUnitDetailField As SettingsCollection

    ''' <summary>
    ''' Each hashtable is keyed 0..n-1 in setting order, so one index addresses the same board part
    ''' in every table. The revision and unit-detail tables are filled by whichever mode is active.
    ''' </summary>
    Dim m_NoOfBoardHT As Hashtable = New Hashtable
    Dim m_BoardPartHT As Hashtable = New Hashtable
    ''' <summary>
    ''' Panel unit created or found on the panel-SN scan. While it is set, CheckPattern accepts any
    ''' input, because later scans are board SNs.
    ''' </summary>
    Dim m_PanelSerialNumber As Unit
    ''' <summary>
    ''' In board-only mode, the first board SN scanned. After FillPanel it is used to look the panel
    ''' up with UnitMgr.GetPanel.
    ''' </summary>
    Dim m_BoardPanelSerialNumber As String
    Dim m_PanelNoOfBoardHT As Hashtable = New Hashtable
    Dim m_PanelPartHT As Hashtable = New Hashtable
    Dim m_PanelPartRevisionHT As Hashtable = New Hashtable
    Dim m_PanelSNFormatHT As Hashtable = New Hashtable
    Dim m_PanelSNMaskHT As Hashtable = New Hashtable
    Dim m_PanelBoardFormatHT As Hashtable = New Hashtable
    Dim m_PanelUnitDetailHT As Hashtable = New Hashtable
    Dim m_PanelUnitDetailFieldHT As Hashtable = New Hashtable
    ''' <summary>
    ''' Both are keyed by board part number. Counting holds boards still to scan and drops to 0.
    ''' Quantity keeps the configured total that is assigned to the finished PanelPart.
    ''' </summary>
    Dim m_BoardCountingHT As Hashtable = New Hashtable
    Dim m_BoardQuantityHT As Hashtable = New Hashtable
    ''' <summary>
    ''' Set by CreatePanel when FillPanel returns Nothing or an exception is caught. The key handler
    ''' reads it to tell failure from completion and resets it.
    ''' </summary>
    Dim m_booSPPanelError As Boolean = False
    ''' <summary>
    ''' Board SNs already accepted for the current panel. ValidateBoardSN adds to it and removes
    ''' from it to reject repeats within one panel.
    ''' </summary>
    Dim m_ExistBoardSerialNumberAL As ArrayList = New ArrayList
    ''' <summary>
    ''' Accumulates the panel and its parts until FillPanel. m_PanelPartBuilder is the part
    ''' currently receiving scanned boards.
    ''' </summary>
    Dim m_PanelBuilder As PanelBuilder = New PanelBuilder
    Dim m_PanelPartBuilder As PanelBuilder.PanelPart

#End Region


#Region " Windows Form Designer Code"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

   End Sub

#End Region

#Region "event logs"

    ''' <summary>
    ''' Returns without showing the form when GetGlobalSetting fails; that function has already
    ''' reported the error and reloaded the default task group.
    ''' </summary>
    Public Overrides Sub ShowSubForm()
        Try
            If GetGlobalSetting() = False Then Return
            Dim strAllowResetPN, strAllowResetPO As String
            strAllowResetPN = UtilityMgr.GetCustomData("ALLOWRESETPN")
            strAllowResetPO = UtilityMgr.GetCustomData("ALLOWRESETPO")
            If UCase(strAllowResetPN) = "TRUE" Then
                lblSelectPO.Visible = False
                lblSelectPN.Visible = True
            End If
            ' This check runs after the PN check, so when both ALLOWRESETPN and ALLOWRESETPO are
            ' "TRUE" only lblSelectPO ends up visible.
            If UCase(strAllowResetPO) = "TRUE" Then
                lblSelectPN.Visible = False
                lblSelectPO.Visible = True
            End If

            ' The form is shown before the labels are set and focus moves to the SN box.
            Me.Show()
            SetLanguage()
            cmdReset.Visible = True
            ShiftFocus(txtUnitSN)

        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        Catch ex As Exception
            MsgBox(ex.Message)
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' The caller compares this with Keys.Enter, the carriage return an Enter key or scanner sends.
    ''' </summary>
    Public Function KeyAscii(ByVal UserKeyArgument As System.Windows.Forms.KeyPressEventArgs) As Short
        Return Asc(UserKeyArgument.KeyChar)
    End Function

    ''' <summary>
    ''' Sets the reset-link captions and builds the header from packages stored under custom-data
    ''' keys "1" and "2".
    ''' </summary>
    Private Sub SetLanguage()
        Try
            With Me
                .lblSelectPN.Text = ConfigurationMgr.GetLabelTextFromCode(1200222)
                .lblSelectPO.Text = ConfigurationMgr.GetLabelTextFromCode(1200221)
            End With
            Dim objPackage As Package = UtilityMgr.GetCustomData("2")
            m_Package = UtilityMgr.GetCustomData("1")
            ' With both packages present, the header joins two labels and both serial numbers.
            ' With only "1", it shows that serial number alone. Without "1", the header is left as
            ' it was.
            If Not m_Package Is Nothing And Not objPackage Is Nothing Then
                lblHeader.Visible = True
                lblHeader.Text = ConfigurationMgr.GetEnglishLabelTextFromCode(1200126) & Space(2) & m_Package.SerialNumber & _
                Space(2) & ConfigurationMgr.GetEnglishLabelTextFromCode(1200216) & Space(2) & objPackage.SerialNumber
            ElseIf objPackage Is Nothing And Not m_Package Is Nothing Then
                lblHeader.Visible = True
                lblHeader.Text = m_Package.SerialNumber
            End If
            If Not Machine Is Nothing Then
                With Me
                End With
            End If
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

#Region "global setting   "
    ''' <summary>
    ''' Loads the task and station settings into the fields above and returns False when the form
    ''' must not run. Failures are reported and followed by ReloadDefaultTaskGroup before returning,
    ''' so callers only need to stop.
    ''' </summary>
    Private Function GetGlobalSetting() As Boolean
        Try
            Dim Count As Integer
            Dim PanelCount As Integer
            Dim Status As Boolean = False
            Dim strStartToPO As String
            Dim panelSetting As FlexFlow.SettingsCollection.Setting
            Dim boardSetting As FlexFlow.SettingsCollection.Setting

            m_AllowCreate = UCase(Task.GetSetting("ALLOWCREATE"))
            m_CheckLine = UCase(ConfigurationMgr.GetStationConfigSetting("CHECKLINE"))
            m_CheckProductionOrder = UCase(ConfigurationMgr.GetStationConfigSetting("CHECKPRODUCTIONORDER"))
            strStartToPO = UCase(Task.GetSetting("STARTTOPO"))
            m_SNType = UCase(Task.GetSetting("SERIALNUMBERTYPE"))

            ' These overwrite the values just read, so later code sees creation allowed and
            ' loopers disallowed whatever ALLOWCREATE says.
            m_AllowCreate = "TRUE"
            m_AllowLoopers = "FALSE"
            If m_SNType = "" Then
                m_SNType = "ANY"
            End If
            m_CreatePanel = UCase(Task.GetSetting("PANELTYPE"))
            m_PanelBoardType = UCase(Task.GetSetting("GETPANELBOARDTYPE"))
            ' The setting is upper-cased above, so "Scan Panel SN" matches in any letter case.
            If m_CreatePanel = UCase("Scan Panel SN") Then
                m_CreatePanel = "TRUE"
                ' Within panel mode, "FALSE" loads the scan-board settings and sets Status so they
                ' are validated below. Any other value loads the generated-board settings here
                ' instead.
                If m_PanelBoardType = "FALSE" Then
                    m_ScanNoOfBoardSN = Task.GetSettingCollection("SCANnoOfBOARD")
                    m_ScanBoardPart = Task.GetSettingCollection("SCANBOARDPART")
                    m_ScanBoardPartRevision = Task.GetSettingCollection("SCANBOARDPARTREVISION")
                    m_ScanBoardUnitDetail = Task.GetSettingCollection("ScanBOARDUD")
                    m_ScanBoardUnitDetailField = Task.GetSettingCollection("ScanBOARDUDreserved")
                    Status = True
                Else
                    m_PanelNoOfBoard = Task.GetSettingCollection("ScanPNOofBOARD")
                    m_PanelPart = Task.GetSettingCollection("ScanPBoardPART")
                    m_PanelPartRevision = Task.GetSettingCollection("ScanPBoardPARTREVISION")
                    m_PanelSNFormat = Task.GetSettingCollection("ScanPBoardSNFORMAT")
                    m_PanelSNMask = Task.GetSettingCollection("ScanPBoardMASK")
                    m_PanelBoardFormat = Task.GetSettingCollection("ScanPBOARDFORMAT")
                    m_PanelUnitDetail = Task.GetSettingCollection("ScanPBOARDUD")
                    m_PanelUnitDetailField = Task.GetSettingCollection("ScanPBOARDUDreserved")
                    ' Only these four collections must be non-empty. The mask, format and
                    ' unit-detail collections are copied even when they are empty.
                    If m_PanelNoOfBoard.Count() <= 0 Or m_PanelPart.Count() <= 0 Or m_PanelPartRevision.Count() <= 0 Or m_PanelSNFormat.Count() <= 0 Then
                        m_oErrForm.RaiseError(1000086, "", "")
                        ReloadDefaultTaskGroup()
                        Return False
                    End If
                    PanelCount = 0
                    ' Each loop restarts the index at 0, so entry n of every table comes from
                    ' position n of its collection.
                    For Each panelSetting In m_PanelNoOfBoard
                        m_PanelNoOfBoardHT.Add(PanelCount, panelSetting.Value)
                        PanelCount = PanelCount + 1
                    Next
                    PanelCount = 0
                    For Each panelSetting In m_PanelPart
                        m_PanelPartHT.Add(PanelCount, panelSetting.Value)
                        PanelCount = PanelCount + 1
                    Next
                    PanelCount = 0
                    For Each panelSetting In m_PanelPartRevision
                        m_PanelPartRevisionHT.Add(PanelCount, panelSetting.Value)
                        PanelCount = PanelCount + 1
                    Next
                    PanelCount = 0
                    For Each panelSetting In m_PanelSNFormat
                        m_PanelSNFormatHT.Add(PanelCount, panelSetting.Value)
                        PanelCount = PanelCount + 1
                    Next
                    PanelCount = 0
                    For Each panelSetting In m_PanelSNMask
                        m_PanelSNMaskHT.Add(PanelCount, panelSetting.Value)
                        PanelCount = PanelCount + 1
                    Next
                    PanelCount = 0
                    For Each panelSetting In m_PanelBoardFormat
                        m_PanelBoardFormatHT.Add(PanelCount, panelSetting.Value)
                        PanelCount = PanelCount + 1
                    Next
                    PanelCount = 0
                    For Each panelSetting In m_PanelUnitDetail
                        m_PanelUnitDetailHT.Add(PanelCount, panelSetting.Value)
                        PanelCount = PanelCount + 1
                    Next
                    PanelCount = 0
                    For Each panelSetting In m_PanelUnitDetailField
                        m_PanelUnitDetailFieldHT.Add(PanelCount, panelSetting.Value)
                        PanelCount = PanelCount + 1
                    Next
                End If
                ' The prompt changes to ask for the panel SN first. CreatePanel switches it back
                ' once the panel exists.
                lblUnitSN.Text = ConfigurationMgr.GetLabelTextFromCode(1200261)
            Else
                ' Board-only mode reads the M_-prefixed settings, with the same layout as the
                ' scan-board settings.
                m_CreatePanel = "FALSE"
                m_ScanNoOfBoardSN = Task.GetSettingCollection("M_SCANBOARD")
                m_ScanBoardPart = Task.GetSettingCollection("M_SCANBOARDPART")
                m_ScanBoardPartRevision = Task.GetSettingCollection("M_SCANBOARDPARTREVISION")
                m_ScanBoardUnitDetail = Task.GetSettingCollection("M_ScanBOARDUD")
                m_ScanBoardUnitDetailField = Task.GetSettingCollection("M_ScanPBOARDUDreserved")
                Status = True
                lblUnitSN.Text = ConfigurationMgr.GetLabelTextFromCode(1200260)
            End If

            ' Status is True only in the two scan-board modes, so this block never runs for
            ' generated boards.
            If Status Then
                ' Count, part and revision must each have at least one entry. The unit-detail
                ' collections are not checked.
                If m_ScanNoOfBoardSN.Count() <= 0 Or m_ScanBoardPart.Count() <= 0 Or m_ScanBoardPartRevision.Count() <= 0 Then
                    m_oErrForm.RaiseError(1000086, "", "")
                    ReloadDefaultTaskGroup()
                    Return False
                End If
                Count = 0
                For Each boardSetting In m_ScanNoOfBoardSN
                    m_NoOfBoardHT.Add(Count, boardSetting.Value)
                    Count = Count + 1
                Next
                Count = 0
                For Each boardSetting In m_ScanBoardPart
                    m_BoardPartHT.Add(Count, boardSetting.Value)
                    Count = Count + 1
                Next
                Count = 0
                For Each boardSetting In m_ScanBoardPartRevision
                    ' Revisions and unit details share the tables used by generated-board mode.
                    ' The builder routines look them up by the same index as m_BoardPartHT.
                    m_PanelPartRevisionHT.Add(Count, boardSetting.Value)
                    Count = Count + 1
                Next
                Count = 0
                For Each boardSetting In m_ScanBoardUnitDetail
                    m_PanelUnitDetailHT.Add(Count, boardSetting.Value)
                    Count = Count + 1
                Next
                Count = 0
                For Each boardSetting In m_ScanBoardUnitDetailField
                    m_PanelUnitDetailFieldHT.Add(Count, boardSetting.Value)
                    Count = Count + 1
                Next

                ' Example: parts A and B with counts 2 and 1 give m_BoardCountingHT {A:"2", B:"1"}
                ' and an identical m_BoardQuantityHT. A part listed twice would make Add throw,
                ' and the generic handler would then show the message and reload.
                For Count = 0 To m_NoOfBoardHT.Count - 1
                    m_BoardCountingHT.Add(m_BoardPartHT(Count), m_NoOfBoardHT(Count).ToString)
                    m_BoardQuantityHT.Add(m_BoardPartHT(Count), m_NoOfBoardHT(Count).ToString)
                Next
            End If

            ' Starting to the production order requires both STARTTOPO and creation to be allowed.
            If strStartToPO = "TRUE" And m_AllowCreate = "TRUE" Then
                m_StartToPO = True
            Else
                m_StartToPO = False
            End If

            ' With no current production order, both the PO check and start-to-PO are switched
            ' off, whatever the settings say.
            If ProductionOrder Is Nothing Then
                m_CheckProductionOrder = "FALSE"
                m_StartToPO = False
            End If

            Return True
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
            ReloadDefaultTaskGroup()
            Return False
        Catch ex As Exception
            MsgBox(ex.Message)
            ReloadDefaultTaskGroup()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Load, Activated and GotFocus all clear the box, so any partial entry is discarded whenever
    ''' the form regains focus.
    ''' </summary>
    Private Sub frmMPUnitSN_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub frmMPUnitSN_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub frmMPUnitSN_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        Try
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

#Region "checking"

    ''' <summary>
    ''' Returns True only when the unit's line description equals the current station's line
    ''' description. On mismatch or exception it reports the error, clears the box and returns the
    ''' default False.
    ''' </summary>
    Private Function CheckLine() As Boolean
        Try
            CheckLine = False
            If m_objUnit.Line.Description = StationMgr.CurrentStation.Line.Description Then
                Return True
            Else
                m_oErrForm.RaiseError(1000017, m_UnitSN, "")
                txtUnitSN.Text = ""
                txtUnitSN.Focus()
            End If
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        Catch ex As Exception
            MsgBox(ex.Message)
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        End Try
    End Function

    ''' <summary>
    ''' Fails when the unit has no production order, when its status is not ACTIVE, or when it is
    ''' not the highest-priority order. The first two failures are reported with the SN, and the
    ''' status case also includes the PO and its status.
    ''' </summary>
    Private Function CheckProductionOrder() As Boolean
        Try
            CheckProductionOrder = False
            If m_objUnit.ProductionOrder Is Nothing Then
                m_oErrForm.RaiseError(1000019, m_UnitSN, "")
                txtUnitSN.Text = ""
                txtUnitSN.Focus()
            ElseIf m_objUnit.ProductionOrder.Status.ToString.ToUpper() <> "ACTIVE" Then
                m_oErrForm.RaiseError(1000019, m_UnitSN & "- PO: " & m_objUnit.ProductionOrder.ToString() & "=" & (m_objUnit.ProductionOrder.Status).ToString, "")
                txtUnitSN.Text = ""
                txtUnitSN.Focus()
            Else
                ' GetProdOrderWithHighestPriority is called again to build the mismatch message,
                ' which shows both order numbers before the standard error.
                If m_objUnit.ProductionOrder.ProductionOrderNumber = ProductionOrderMgr.GetProdOrderWithHighestPriority.ProductionOrderNumber Then
                    Return True
                Else
                    MsgBox(m_objUnit.ProductionOrder.ProductionOrderNumber + "and" + ProductionOrderMgr.GetProdOrderWithHighestPriority.ProductionOrderNumber + "wrong po")
                    m_oErrForm.RaiseError(1000019, m_UnitSN, "")
                    txtUnitSN.Text = ""
                    txtUnitSN.Focus()
                End If
            End If
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        Catch ex As Exception
            MsgBox(ex.Message)
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        End Try
    End Function

    ''' <summary>
    ''' Delegates to UnitMgr.RoutingOK. Any other outcome reports the error, clears the box and
    ''' leaves the default False.
    ''' </summary>
    Private Function CheckRouting() As Boolean
        Try
            CheckRouting = False
            If UnitMgr.RoutingOK(m_objUnit) Then Return True
            m_oErrForm.RaiseError(1000020, m_UnitSN, "")
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, m_objUnit.SerialNumber, "")
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        Catch ex As Exception
            MsgBox(ex.Message)
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        End Try
    End Function

    ''' <summary>
    ''' Runs the routing check, then the line check if CHECKLINE, then part status, then the PO
    ''' check if CHECKPRODUCTIONORDER. It stops at the first failure, which each check has already
    ''' reported.
    ''' </summary>
    Private Function ValidateUnit() As Boolean
        Try
            ValidateUnit = False
            If Not CheckRouting() Then Exit Function
            If m_CheckLine = "TRUE" Then If Not CheckLine() Then Exit Function
            If Not (m_objUnit Is Nothing) Then
                If m_objUnit.Part.Status.ToString.ToUpper() <> "ACTIVE" Then
                    m_oErrForm.RaiseError(1000040, m_UnitSN & "- Part: " & m_objUnit.Part.ToString() & "=" & m_objUnit.Part.Status.ToString, "")
                    Exit Function
                End If
            End If
            If m_CheckProductionOrder = "TRUE" Then If Not CheckProductionOrder() Then Exit Function
            ValidateUnit = True
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        Catch ex As Exception
            MsgBox(ex.Message)
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        End Try
    End Function

    ''' <summary>
    ''' Grants access from the logged-in employee's rights or, failing that, from a fresh login. A
    ''' login that is neither successful nor canceled ends the function with False and no message.
    ''' </summary>
    Private Function CheckAccess(ByVal AppType As String, ByVal AppSection As String, ByVal AppOperation As String) As Boolean
        Try
            Dim HasAccess As Boolean
            Dim loginForm As New FlexFlow.FFLogin

            'Check Employee Access
            HasAccess = EmployeeMgr.CurrentEmployee.HasAccess(AppType, AppSection, AppOperation)
            If HasAccess Then Return True

            ' The login dialog lets another employee authorize the action without changing the
            ' current employee.
            loginForm.ShowLogin()
            If loginForm.Result = FlexFlow.FFLogin.LoginResult.Successful Then
                HasAccess = loginForm.LoginEmployee.HasAccess(AppType, AppSection, AppOperation)
                If HasAccess Then
                    Return True
                Else
                    m_oErrForm.RaiseError(1000007, "", "")
                    Return False
                End If
            ElseIf loginForm.Result = FlexFlow.FFLogin.LoginResult.Canceled Then
                m_oErrForm.RaiseError(1000006, "", "")
                Return False
            End If
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when no panel is in progress and the SN matches any UNITPATTERN setting. During
    ''' a panel it returns True at once, because later scans are board SNs checked in CreatePanel
    ''' against BOARDUNITPATTERN.
    ''' </summary>
    Private Function CheckPattern() As Boolean
        Try

            If m_PanelSerialNumber Is Nothing Then
                CheckPattern = False
                Dim unitPatterns As SettingsCollection = Task.GetSettingCollection("UNITPATTERN")
                Dim setting As SettingsCollection.Setting
                ' The pattern collection is also published as custom data UNITPATTERN for other
                ' task steps.
                UtilityMgr.AddCustomData("UNITPATTERN", unitPatterns)
                For Each setting In unitPatterns
                    ' Both sides are upper-cased before the Like match, so matching ignores case;
                    ' for example, pattern "ab*" accepts "AB123". With no patterns configured,
                    ' every SN is rejected.
                    If m_UnitSN.ToUpper Like setting.Value.ToUpper Then Return True
                Next
            Else
                CheckPattern = True
            End If
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same flow as the overload above, fixed to Station/Package/CloseBox. Here a successful login
    ''' without the right returns False with no error shown.
    ''' </summary>
    Private Function CheckAccess() As Boolean
        Try
            Dim HasAccess As Boolean
            Dim loginForm As New FlexFlow.FFLogin

            'Check Employee Access
            HasAccess = EmployeeMgr.CurrentEmployee.HasAccess("Station", "Package", "CloseBox")
            If HasAccess Then
                Return True
            Else
                loginForm.ShowLogin()
                If loginForm.Result = FlexFlow.FFLogin.LoginResult.Successful Then
                    HasAccess = loginForm.LoginEmployee.HasAccess("Station", "Package", "CloseBox")
                    If HasAccess Then
                        Return True
                    Else
                        Exit Function
                    End If
                ElseIf loginForm.Result = FlexFlow.FFLogin.LoginResult.Canceled Then
                    m_oErrForm.RaiseError(1000006, "", "")
                    Return False
                End If
            End If
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

#End Region

#Region "functions  "

    ''' <summary>
    ''' Builds the lot-control list for the unit's product structure and caches it under
    ''' LotControlInfor, rebuilding it only when that cache is absent. It does nothing when Machine
    ''' or the UNIT custom data is Nothing.
    ''' </summary>
    Private Sub DisplayLotInfor()
        Try
            If Not Machine Is Nothing Then
                Dim Count As Integer = 0
                m_objUnit = UtilityMgr.GetCustomData("UNIT")
                If Not m_objUnit Is Nothing Then
                    Dim lotControlInforHT As Hashtable = UtilityMgr.GetCustomData("LotControlInfor")
                    If lotControlInforHT Is Nothing Then
                        ' Fills m_PartHT with every descendant part number before the lot entries
                        ' are matched against it.
                        GetProductStructure(m_objUnit.Part)
                        Dim lotControlInforColl As LotControlCollection = LotControlMgr.GetLotControlInfo(Machine)
                        lotControlInforHT = New Hashtable
                        Dim lotControl As LotControl
                        Dim PartIndex As Integer
                        For Each lotControl In lotControlInforColl
                            ' Each lot entry is recorded once, on its first matching part, with
                            ' upper-case comparison. Count stays sequential so the read loop below
                            ' can index 0..Count-1.
                            For PartIndex = 0 To m_PartHT.Count - 1
                                If CStr(m_PartHT(PartIndex)).ToUpper = lotControl.Part.PartNumber.ToUpper Then
                                    ' Eight fields joined by "|", read back by position after
                                    ' Split. A field that itself contains "|" would shift every
                                    ' later position.
                                    lotControlInforHT.Add(Count, lotControl.Machine.Description & "|" & _
                                                                lotControl.Slot.Description & "|" & _
                                                                lotControl.Part.PartNumber & "|" & _
                                                                lotControl.LotCode & "|" & _
                                                                lotControl.DateCode & "|" & _
                                                                lotControl.Supplier & "|" & _
                                                                lotControl.Position & "|" & _
                                                                CStr(lotControl.Quantity))
                                    Count = Count + 1
                                    Exit For
                                End If
                            Next PartIndex
                        Next
                    End If
                    Dim lotEntry As String
                    Dim lotArray() As String
                    ' Each cached entry is split back into its eight fields, and a ListViewItem is
                    ' filled with the first as text and the rest as subitems.
                    For Count = 0 To lotControlInforHT.Count - 1
                        Dim lvitem As New ListViewItem
                        lotEntry = lotControlInforHT(Count)
                        lotArray = Split(lotEntry, "|")
                        lvitem.Text = lotArray(0)
                        lvitem.SubItems.Add(lotArray(1))
                        lvitem.SubItems.Add(lotArray(2))
                        lvitem.SubItems.Add(lotArray(3))
                        lvitem.SubItems.Add(lotArray(4))
                        lvitem.SubItems.Add(lotArray(5))
                        lvitem.SubItems.Add(lotArray(6))
                        lvitem.SubItems.Add(lotArray(7))
                    Next
                    UtilityMgr.AddCustomData("LotControlInfor", lotControlInforHT)
                End If
            End If
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Depth-first, parents before children. Example: root with children X (which has child Y) and
    ''' Z yields m_PartHT {0:X, 1:Y, 2:Z}. The root itself is never added.
    ''' </summary>
    Private Sub GetProductStructure(ByVal currPart As Part)
        Try
            Dim parentRelationship As ProductStructure
            parentRelationship = PartMgr.GetProductStructure(currPart)
            'Recurse through all children getting relationships
            Dim childRelationships As ProductStructureCollection
            childRelationships = parentRelationship.GetChildren()
            Dim pChildrelationship As ProductStructure
            For Each pChildrelationship In childRelationships
                m_PartHT.Add(m_PartCounter, pChildrelationship.PartNumber)
                m_PartCounter = m_PartCounter + 1
                GetProductStructure(pChildrelationship.Part)
            Next
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Re-enables and clears the box. With a package present, it also clears the packages and
    ''' custom data, flags RESET and reloads the task group.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Try
            txtUnitSN.Text = ""
            txtUnitSN.Enabled = True
            txtUnitSN.Focus()
            If m_Package IsNot Nothing Then
                Packages = New PackageCollection
                UtilityMgr.RemoveAllCustomData()
                UtilityMgr.AddCustomData("RESET", "TRUE")
                ReloadDefaultTaskGroup()
            End If
            ' FULLRESETUNITSN is consumed here, so the forced reload happens once per flag.
            If UtilityMgr.GetCustomData("FULLRESETUNITSN") = "TRUE" Then
                UtilityMgr.RemoveCustomData("FULLRESETUNITSN")
                ReloadDefaultTaskGroup()
            End If
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

#Region "buttons"

    ''' <summary>
    ''' Handles each Enter from keyboard or scanner. Within one panel build the same box receives
    ''' first the panel SN and then each board SN, and the shared fields decide which step runs.
    ''' </summary>
    Private Sub txtUnitSN_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUnitSN.KeyPress
        Try
            If KeyAscii(e) = Keys.Enter Then
                ' "CLOSE BOX" typed in any case is routed to the else branch below instead of
                ' being treated as a serial number.
                If txtUnitSN.Text <> "" And UCase(txtUnitSN.Text) <> "CLOSE BOX" Then
                    m_UnitSN = Trim(UCase(txtUnitSN.Text))
                    If CheckPattern() Then
                        ' The lookup runs on every scan, including board scans during a panel
                        ' build, and its result replaces m_objUnit.
                        m_objUnit = UnitMgr.GetUnit(m_UnitSN, m_SNType, "")
                        If m_AllowCreate = "TRUE" Then
                            If Not m_objUnit Is Nothing Then
                                If Not CheckRouting() Then Exit Sub
                                ' An existing unit that already has panel siblings is handed
                                ' straight to the task instead of building a new panel.
                                If m_objUnit.GetPanelSiblings.Count() > 0 Then
                                    If Not m_AllowLoopers = "TRUE" Then
                                        Unit = m_objUnit
                                        Part = Unit.Part
                                        UtilityMgr.AddCustomData("UNIT", m_objUnit)
                                        UtilityMgr.AddCustomData("SNTYPE", m_SNType)
                                        CloseSubForm()
                                        Exit Sub
                                    End If
                                End If
                            End If
                            ' CreatePanel returns True while more scans are needed or when an
                            ' input was rejected. False means the panel was filled or creation
                            ' failed, which m_booSPPanelError distinguishes.
                            If Not CreatePanel() Then
                                ' On failure the default task group is reloaded, but Part and
                                ' ProductionOrder are captured first and restored afterwards so
                                ' the operator keeps the current selection.
                                If m_booSPPanelError = True Then
                                    m_booSPPanelError = False
                                    Dim PartTemp As Part, PoTemp As ProductionOrder
                                    If Not Part Is Nothing Then PartTemp = Part
                                    If Not ProductionOrder Is Nothing Then PoTemp = ProductionOrder
                                    ReloadDefaultTaskGroup()
                                    Part = PartTemp
                                    ProductionOrder = PoTemp
                                Else
                                    MsgBox("Saving", MsgBoxStyle.Information)
                                    ' In board-only mode the panel is fetched through the first
                                    ' scanned board. Otherwise the panel unit created or found
                                    ' earlier is used.
                                    If m_BoardPanelSerialNumber <> "" Then
                                        m_PanelSerialNumber = UnitMgr.GetPanel(m_BoardPanelSerialNumber)
                                    End If
                                    Unit = m_PanelSerialNumber
                                    Part = Unit.Part
                                    UtilityMgr.AddCustomData("UNIT", Unit)
                                    UtilityMgr.AddCustomData("SNTYPE", m_SNType)
                                    ' Clearing both panel references makes the next scan start a
                                    ' new panel.
                                    m_PanelSerialNumber = Nothing
                                    m_BoardPanelSerialNumber = ""
                                    CloseSubForm()
                                    Exit Sub
                                End If
                                txtUnitSN.Text = ""
                                txtUnitSN.Focus()
                            Else
                                ' Waiting for the next panel or board scan.
                                txtUnitSN.Text = ""
                            End If
                        End If
                    Else
                        ' The SN matched no UNITPATTERN.
                        m_oErrForm.RaiseError(1000038, m_UnitSN, "")
                        txtUnitSN.Text = ""
                        txtUnitSN.Focus()
                    End If
                Else
                    If UCase(txtUnitSN.Text) = "CLOSE BOX" Then
                        ' Signals the caller through custom data and closes without looking
                        ' anything up.
                        UtilityMgr.AddCustomData("CLOSEBOX", "TRUE")
                        CloseSubForm()
                    Else
                        m_oErrForm.RaiseError(1000012, "", "")
                        txtUnitSN.Text = ""
                        txtUnitSN.Focus()
                    End If
                End If
            End If
        Catch ex As FFException
            ' Unexpected errors abandon the scan and reload the default task group.
            m_oErrForm.RaiseError(ex, "", "")
            ReloadDefaultTaskGroup()
        Catch ex As Exception
            MsgBox(ex.Message)
            ReloadDefaultTaskGroup()
        End Try
    End Sub

    ''' <summary>
    ''' Clears all custom data before flagging SHOWSELECTPO, so the reloaded group starts from PO
    ''' selection. Without access it just resets the box.
    ''' </summary>
    Private Sub lblSelectPO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSelectPO.Click
        Try
            If CheckAccess("Station", "UnitCreation", "ResetProductionOrder") Then
                UtilityMgr.RemoveAllCustomData()
                UtilityMgr.AddCustomData("SHOWSELECTPO", "TRUE")
                ReloadDefaultTaskGroup()
            Else
                txtUnitSN.Text = ""
                txtUnitSN.Focus()
            End If
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub lblSelectPN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSelectPN.Click
        Try
            ' Unlike the PO reset, this keeps the existing custom data and only adds SHOWSELECTPN
            ' before reloading.
            If CheckAccess("Station", "UnitCreation", "ResetPartNumber") Then UtilityMgr.AddCustomData("SHOWSELECTPN", "TRUE") : ReloadDefaultTaskGroup()
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Force-closes the current package only when it holds at least one item. It then passes the
    ''' package to the label step and signals CloseBox before closing.
    ''' </summary>
    Private Sub lblCloseBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If CheckAccess() Then
                If Not (m_Package Is Nothing) Then
                    If m_Package.CurrentCount > 0 Then
                        PackageMgr.UpdatePackageStatus(m_Package, "FORCECLOSED")
                        UtilityMgr.RemoveCustomData("PACKAGELEVEL")
                        UtilityMgr.RemoveCustomData("PACKLEVELPACKAGELEVEL")
                        GeneratedSerialNumber = ""
                        UtilityMgr.AddCustomData("Label", m_Package)
                        UtilityMgr.AddCustomData("CloseBox", "TRUE")
                        CloseSubForm()
                    Else
                        m_oErrForm.RaiseError(1000042, "", "")
                        txtUnitSN.Focus()
                    End If
                Else
                    m_oErrForm.RaiseError(1000042, "", "")
                    txtUnitSN.Focus()
                End If
            End If
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region

#Region "create for mp"

    ''' <summary>
    ''' Returns True when BoardSN matches any BOARDUNITPATTERN setting, ignoring case, and publishes
    ''' the collection as custom data. Callers pass the raw box text, not the trimmed m_UnitSN.
    ''' </summary>
    Private Function CheckBoardPattern(ByVal BoardSN As String, Optional ByVal Part As String = "") As Boolean
        Try
            CheckBoardPattern = False
            Dim boardPatterns As SettingsCollection = Task.GetSettingCollection("BOARDUNITPATTERN")
            Dim setting As SettingsCollection.Setting
            UtilityMgr.AddCustomData("BOARDUNITPATTERN", boardPatterns)
            For Each setting In boardPatterns
                If BoardSN.ToUpper Like setting.Value.ToUpper Then Return True
            Next
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Advances the panel build by one scan. True means keep scanning (including after a rejected
    ''' input); False means the panel was filled or m_booSPPanelError was set.
    ''' </summary>
    Private Function CreatePanel() As Boolean
        Try
            CreatePanel = False
            ' Generated-board mode: one scan creates or reuses the panel, adds every configured
            ' board part and fills at once.
            If m_CreatePanel = "TRUE" And m_PanelBoardType = "TRUE" Then
                If m_PanelSerialNumber Is Nothing Then
                    ' A panel SN that is not yet a unit is created with the current Part and
                    ' ProductionOrder. An existing unit is reused as the panel.
                    If m_objUnit Is Nothing Then
                        m_PanelSerialNumber = UnitMgr.CreateUnit( _
                                            m_UnitSN, _
                                            "SerialNumber", _
                                            Part, _
                                            ProductionOrder, _
                                            m_StartToPO, _
                                            Nothing, _
                                            IIf(m_AllowLoopers = "TRUE", True, False), _
                                            False, _
                                            False, _
                                            "" _
                                            )
                    Else
                        m_PanelSerialNumber = m_objUnit
                    End If
                    m_PanelBuilder.Panel = m_PanelSerialNumber
                    m_PanelBuilder.ProductionOrder = m_PanelSerialNumber.ProductionOrder
                End If
                CreatePanel = CreatePanelWithGenBoard()
            ElseIf m_CreatePanel = "TRUE" And m_PanelBoardType = "FALSE" Then
                ' Scan-board mode, first scan: the panel is created or found and True is returned
                ' so the operator is prompted for boards.
                If m_PanelSerialNumber Is Nothing Then
                    If m_objUnit Is Nothing Then
                        m_PanelSerialNumber = UnitMgr.CreateUnit( _
                                            m_UnitSN, _
                                            "SerialNumber", _
                                            Part, _
                                            ProductionOrder, _
                                            m_StartToPO, _
                                            Nothing, _
                                            IIf(m_AllowLoopers = "TRUE", True, False), _
                                            False, _
                                            False, _
                                            "" _
                                            )
                    Else
                        m_PanelSerialNumber = m_objUnit
                    End If
                    m_PanelBuilder.Panel = m_PanelSerialNumber
                    m_PanelBuilder.ProductionOrder = m_PanelSerialNumber.ProductionOrder
                    CreatePanel = True
                    lblUnitSN.Text = ConfigurationMgr.GetLabelTextFromCode(1200260)
                    Exit Function
                Else
                    ' Later scans in this mode are board SNs. A pattern miss or a repeat SN
                    ' returns True so the scan is ignored and the build goes on.
                    If Not CheckBoardPattern(txtUnitSN.Text, "") Then
                        m_oErrForm.RaiseError(1000038, m_UnitSN, "")
                        CreatePanel = True
                        Exit Function
                    Else
                        If Not ValidateBoardSN(1) Then
                            CreatePanel = True
                            Exit Function
                        End If
                    End If
                    CreatePanel = CreatePanelWithScanBoard()
                End If
            ElseIf m_CreatePanel = "FALSE" Then
                If Not CheckBoardPattern(txtUnitSN.Text, "") Then
                    m_oErrForm.RaiseError(1000038, m_UnitSN, "")
                    CreatePanel = True
                    Exit Function
                Else
                    If Not ValidateBoardSN(1) Then
                        CreatePanel = True
                        Exit Function
                    End If
                End If
                CreatePanel = OnlyScanChild()
            End If
            ' Runs only after the builder routine reports every board part complete. A Nothing
            ' result marks a failure for the key handler.
            If CreatePanel = False Then
                ' Boolean.ToString gives "True", so this passes m_StartToPO unchanged.
                Dim UnitCol As UnitCollection = UnitMgr.FillPanel(m_PanelBuilder, False, IIf(m_StartToPO.ToString.ToUpper = "TRUE", True, False), False)
                If UnitCol Is Nothing Then
                    m_booSPPanelError = True
                    CreatePanel = False
                    Exit Function
                End If
            End If
        Catch ex As FFException
            ' Both branches set the error flag, so the key handler reloads the task group
            ' afterwards.
            If ex.ErrorCode = DuplicateSN Then
                If m_AllowCreate = "TRUE" Then
                    m_oErrForm.RaiseError(ex, "", "")
                    txtUnitSN.Text = ""
                    txtUnitSN.Focus()
                Else
                    Me.Validate()
                End If
            Else
                m_oErrForm.RaiseError(ex, "", "")
            End If
            m_booSPPanelError = True
            CreatePanel = False
        Catch ex As Exception
            MsgBox(ex.Message)
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
            m_booSPPanelError = True
            CreatePanel = False
        End Try
    End Function

    ''' <summary>
    ''' Assigns the scanned board to the first part in setting order that still needs boards.
    ''' Example with {A:2, B:1}: scan 1 leaves A at 1; scan 2 completes A and starts a new part;
    ''' scan 3 completes B, the last part, and returns False.
    ''' </summary>
    Private Function CreatePanelWithScanBoard() As Boolean
        Dim BoardIndex As Integer, BoardQuantity As Integer
        Try
            CreatePanelWithScanBoard = True
            For BoardIndex = 0 To m_BoardPartHT.Count - 1
                ' A part whose remaining count is zero is skipped, so boards fill parts strictly
                ' in setting order.
                If m_BoardCountingHT(m_BoardPartHT(BoardIndex)) <> "0" Then
                    BoardQuantity = CInt(m_BoardCountingHT(m_BoardPartHT(BoardIndex))) - 1
                    m_BoardCountingHT.Remove(m_BoardPartHT(BoardIndex))
                    ' After this the stored count is an Integer rather than the initial string;
                    ' the "0" comparison above still works through VB conversion.
                    m_BoardCountingHT.Add(m_BoardPartHT(BoardIndex), BoardQuantity)
                    If m_PanelPartBuilder Is Nothing Then m_PanelPartBuilder = m_PanelBuilder.CreatePanelPart()
                    m_PanelPartBuilder.Addunit(txtUnitSN.Text)
                    ' When the part's count reaches zero, the PanelPart gets its configured total,
                    ' part and revision, and the first unit-detail pair at this index, and is
                    ' added to the panel.
                    If BoardQuantity = 0 Then
                        m_PanelPartBuilder.Quantity = CInt(m_BoardQuantityHT(m_BoardPartHT(BoardIndex)))
                        m_PanelPartBuilder.part = PartMgr.GetPart(m_BoardPartHT(BoardIndex).ToString, m_PanelPartRevisionHT(BoardIndex).ToString)
                        m_PanelPartBuilder.Mask = ""
                        m_PanelPartBuilder.Format = ""
                        m_PanelPartBuilder.SNFormat = ""
                        m_PanelPartBuilder.AddUnitDetail(m_PanelUnitDetailFieldHT(BoardIndex).ToString, m_PanelUnitDetailHT(BoardIndex).ToString)
                        m_PanelBuilder.AddPanelPart(m_PanelPartBuilder)
                        ' False is returned only when the last configured part has just completed.
                        ' A part finishing earlier starts a fresh PanelPart for the next one.
                        If BoardIndex = m_BoardPartHT.Count() - 1 And BoardQuantity = 0 Then
                            CreatePanelWithScanBoard = False
                        Else
                            m_PanelPartBuilder = m_PanelBuilder.CreatePanelPart()
                        End If
                    End If
                    Exit For
                End If
            Next
        Catch ex As FFException
            ' Adding the board failed, so its count is raised by one and its SN is dropped from
            ' the duplicate list, letting the same board be scanned again. True keeps the build
            ' going.
            m_oErrForm.RaiseError(ex, "", "")
            BoardQuantity = CInt(m_BoardCountingHT(m_BoardPartHT(BoardIndex))) + 1
            m_BoardCountingHT.Remove(m_BoardPartHT(BoardIndex))
            m_BoardCountingHT.Add(m_BoardPartHT(BoardIndex), BoardQuantity)
            ValidateBoardSN(2)
            CreatePanelWithScanBoard = True
        Catch ex As Exception
            MsgBox(ex.Message)
            BoardQuantity = CInt(m_BoardCountingHT(m_BoardPartHT(BoardIndex))) + 1
            m_BoardCountingHT.Remove(m_BoardPartHT(BoardIndex))
            m_BoardCountingHT.Add(m_BoardPartHT(BoardIndex), BoardQuantity)
            ValidateBoardSN(2)
            CreatePanelWithScanBoard = True
        End Try
    End Function

    ''' <summary>
    ''' Adds one PanelPart per configured entry, with quantity, part, revision, SN format, mask,
    ''' board format and unit detail all read at the same index. False means all were added and
    ''' FillPanel should run.
    ''' </summary>
    Private Function CreatePanelWithGenBoard() As Boolean
        Try
            CreatePanelWithGenBoard = False
            Dim PanelIndex As Integer
            For PanelIndex = 0 To m_PanelNoOfBoardHT.Count - 1
                m_PanelPartBuilder = m_PanelBuilder.CreatePanelPart()
                m_PanelPartBuilder.Quantity = CInt(m_PanelNoOfBoardHT(PanelIndex).ToString)
                m_PanelPartBuilder.part = PartMgr.GetPart(m_PanelPartHT(PanelIndex).ToString, m_PanelPartRevisionHT(PanelIndex).ToString)
                m_PanelPartBuilder.SNFormat = m_PanelSNFormatHT(PanelIndex).ToString
                m_PanelPartBuilder.Mask = m_PanelSNMaskHT(PanelIndex).ToString
                m_PanelPartBuilder.Format = m_PanelBoardFormatHT(PanelIndex).ToString
                m_PanelPartBuilder.AddUnitDetail(m_PanelUnitDetailFieldHT(PanelIndex).ToString, m_PanelUnitDetailHT(PanelIndex).ToString)
                m_PanelBuilder.AddPanelPart(m_PanelPartBuilder)
            Next
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
            ' True makes CreatePanel skip FillPanel and the key handler treat the scan as
            ' unfinished.
            CreatePanelWithGenBoard = True
        Catch ex As Exception
            MsgBox(ex.Message)
            CreatePanelWithGenBoard = True
        End Try
    End Function

    ''' <summary>
    ''' Same counting and part completion as CreatePanelWithScanBoard, plus it remembers the first
    ''' board SN so the key handler can find the filled panel through it.
    ''' </summary>
    Private Function OnlyScanChild() As Boolean
        Dim BoardIndex As Integer, BoardQuantity As Integer
        Try
            OnlyScanChild = True
            For BoardIndex = 0 To m_BoardPartHT.Count - 1
                If m_BoardCountingHT(m_BoardPartHT(BoardIndex)) <> "0" Then
                    BoardQuantity = CInt(m_BoardCountingHT(m_BoardPartHT(BoardIndex))) - 1
                    m_BoardCountingHT.Remove(m_BoardPartHT(BoardIndex))
                    m_BoardCountingHT.Add(m_BoardPartHT(BoardIndex), BoardQuantity)
                    If m_PanelPartBuilder Is Nothing Then m_PanelPartBuilder = m_PanelBuilder.CreatePanelPart()
                    m_PanelPartBuilder.Addunit(txtUnitSN.Text)
                    If BoardQuantity = 0 Then
                        m_PanelPartBuilder.Quantity = CInt(m_BoardQuantityHT(m_BoardPartHT(BoardIndex)))
                        m_PanelPartBuilder.part = PartMgr.GetPart(m_BoardPartHT(BoardIndex).ToString, m_PanelPartRevisionHT(BoardIndex).ToString)
                        m_PanelPartBuilder.Mask = ""
                        m_PanelPartBuilder.Format = ""
                        m_PanelPartBuilder.SNFormat = ""
                        m_PanelPartBuilder.AddUnitDetail(m_PanelUnitDetailFieldHT(BoardIndex).ToString, m_PanelUnitDetailHT(BoardIndex).ToString)
                        m_PanelBuilder.AddPanelPart(m_PanelPartBuilder)
                        If BoardIndex = m_BoardPartHT.Count() - 1 And BoardQuantity = 0 Then
                            OnlyScanChild = False
                        Else
                            m_PanelPartBuilder = m_PanelBuilder.CreatePanelPart()
                        End If
                    End If
                    Exit For
                End If
            Next
            ' Only the first board of the panel is kept; later scans leave it unchanged until the
            ' key handler clears it.
            If m_BoardPanelSerialNumber = "" Then
                m_BoardPanelSerialNumber = txtUnitSN.Text
            End If
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
            ' Gives back the board count and frees the SN so a failed board can be rescanned.
            BoardQuantity = CInt(m_BoardCountingHT(m_BoardPartHT(BoardIndex))) + 1
            m_BoardCountingHT.Remove(m_BoardPartHT(BoardIndex))
            m_BoardCountingHT.Add(m_BoardPartHT(BoardIndex), BoardQuantity)
            ValidateBoardSN(2)
            OnlyScanChild = True
        Catch ex As Exception
            MsgBox(ex.Message)
            BoardQuantity = CInt(m_BoardCountingHT(m_BoardPartHT(BoardIndex))) + 1
            m_BoardCountingHT.Remove(m_BoardPartHT(BoardIndex))
            m_BoardCountingHT.Add(m_BoardPartHT(BoardIndex), BoardQuantity)
            ValidateBoardSN(2)
            OnlyScanChild = True
        End Try
    End Function

    ''' <summary>
    ''' State 1 rejects a board SN already scanned for this panel and otherwise records it. State 2
    ''' removes it, undoing a State 1 call after a failure. Any other state changes nothing and
    ''' returns True.
    ''' </summary>
    Private Function ValidateBoardSN(ByVal State As Integer) As Boolean
        Try
            If State = 1 Then
                If m_ExistBoardSerialNumberAL.Contains(txtUnitSN.Text) Then
                    m_oErrForm.RaiseError(1000043, txtUnitSN.Text, "")
                    Return False
                Else
                    m_ExistBoardSerialNumberAL.Add(txtUnitSN.Text)
                End If
            ElseIf State = 2 Then
                m_ExistBoardSerialNumberAL.Remove(txtUnitSN.Text)
            End If
            Return True
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
            Return False
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function
 
#End Region
End Class
End Namespace
