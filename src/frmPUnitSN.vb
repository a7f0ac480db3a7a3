' Takes the serial number scanned at a station and either hands an existing assembled unit on to
' the host task or builds a panel with its boards. ShowSubForm resets the per-scan state through
' DisposeObject, then GetGlobalSetting reads the task settings into fields and row-indexed
' hashtables, and the form waits for Enter in txtUnitSN. txtUnitSN_KeyPress checks the pattern and
' the unit, runs depanelize verification once per panel in fill-panel mode, and calls CreatePanel.
' CreatePanel sends the scan to one of four builders that fill m_PanelBuilder over one or more
' scans, or in retrieval mode goes straight to depanelizing. A completed builder goes to
' clsDepanel.Depanelize in fill-panel mode or to UnitMgr.FillPanel otherwise, the created units
' are published as PRINTPANELSERIALNUMBER, and the panel becomes the base form's Unit before the
' subform closes.
Option Strict Off
Option Explicit On

Imports FlexFlow
Imports FFSystem
Imports Input
Imports BaseForm

Namespace Input
Partial Public Class frmPUnitSN
    Inherits frmSubformBase
#Region "Global"

    ''' <summary>
    ''' Trimmed, uppercased copy of the scan in txtUnitSN. CheckPattern and the error messages use
    ''' it, while the board builders and ValidateBoardSN read txtUnitSN.Text as typed, so case and
    ''' spacing can differ between the two.
    ''' </summary>
    Private m_UnitSN As String
    ''' <summary>
    ''' Unit found for the current scan, or Nothing when the serial number is new. CheckRouting,
    ''' CheckLine, CheckProductionOrder and CreatePanel read this field instead of taking a
    ''' parameter, so it must be set before they run. A Nothing value makes CreatePanel create a new
    ''' panel unit instead of reusing one.
    ''' </summary>
    Private m_objUnit As FlexFlow.Unit
    ''' <summary>
    ''' These flags are held as uppercase strings and tested only against the literal "TRUE".
    ''' DisposeObject and ResetFormVariable set them back to "FALSE", so any other stored text
    ''' behaves as off.
    ''' </summary>
    Private m_AllowCreate As String = "FALSE"
    Private m_CheckLine As String = "FALSE"
    Private m_CheckProductionOrder As String = "FALSE"
    Private m_Pattern As String
    ''' <summary>
    ''' One error form serves every catch block and validation in this form. RaiseError is called
    ''' with an exception, a numeric message code or a text message.
    ''' </summary>
    Private m_oErrForm As FlexFlow.ffInterfaces.IFFErrorMessageForm = ErrorMessage_Form.ErrorMessageFormLoader.GetErrorMessageForm
    ''' <summary>
    ''' Compared with FFException.ErrorCode in CreatePanel's handler to choose the duplicate-serial
    ''' handling over the generic report.
    ''' </summary>
    Private Const DuplicateSN = 280000030
    ''' <summary>
    ''' Decides whether the builders start units against the production order. GetGlobalSetting
    ''' recomputes it on each showing, and the fill-panel branches of the builders clear it when the
    ''' panel unit has no production order.
    ''' </summary>
    Private m_StartToPO As Boolean = True
    Private m_AllowLoopers As String = "FALSE"
    ''' <summary>
    ''' Package read from custom data key "1" in SetLanguage. cmdReset_Click does its package reset,
    ''' and lblCloseBox_Click closes a box, only while this is set.
    ''' </summary>
    Private m_Package As Package

    ''' <summary>
    ''' Flat list of child part numbers filled by GetProductStructure, keyed 0, 1, 2 and so on by
    ''' m_PartCounter. DisposeObject and ResetFormVariable reset the table and the counter together,
    ''' because a fresh table with an old counter would start its keys above zero while
    ''' DisplayLotInfor reads keys from zero upward.
    ''' </summary>
    Private m_PartHT As New Hashtable
    Private m_PartCounter As Integer = 0

    ''' <summary>
    ''' Serial number type handed to UnitMgr.GetUnit. GetGlobalSetting replaces an empty
    ''' SERIALNUMBERTYPE with "ANY".
    ''' </summary>
    Private m_SNType As String
    ''' <summary>
    ''' After GetGlobalSetting, m_CreatePanel is "TRUE" only when PANELTYPE was "Scan Panel SN", and
    ''' "FALSE" otherwise. m_PanelBoardType keeps GETPANELBOARDTYPE uppercased, and CreatePanel
    ''' chooses its builder from the pair.
    ''' </summary>
    Private m_CreatePanel As String
    Private m_PanelBoardType As String
    ''' <summary>
    ''' Raw setting rows from the task. GetGlobalSetting copies each collection into the hashtable
    ''' of matching name, keyed by row position, so index i in each table describes the same board
    ''' group.
    ''' </summary>
    Private m_ScanNoOfBoardSN As SettingsCollection
    Private m_ScanBoardPart As SettingsCollection
    Private m_ScanBoardPartRevision As SettingsCollection
    Private m_ScanBoardUnitDetail As SettingsCollection
    Private m_ScanBoardUnitDetailField As SettingsCollection
    Private m_PanelNoOfBoard As SettingsCollection
    Private m_PanelPart As SettingsCollection
    Private m_PanelPartRevision As SettingsCollection
    Private m_PanelSNFormat As SettingsCollection
    Private m_PanelSNMask As SettingsCollection
    Private m_PanelBoardFormat As SettingsCollection
    Private m_PanelUnitDetail As SettingsCollection
    Private m_PanelUnitDetailField As SettingsCollection
    ''' <summary>
    ''' Per-row board count and board part number for the scanned-board modes, keyed by row position
    ''' from zero.
    ''' </summary>
    Private m_NoOfBoardHT As New Hashtable
    Private m_BoardPartHT As New Hashtable
    ''' <summary>
    ''' Panel unit under construction. While it is Nothing, CheckPattern tests the scan against
    ''' UNITPATTERN. Once it is set, later scans are treated as boards and the pattern check passes.
    ''' </summary>
    Private m_PanelSerialNumber As Unit
    ''' <summary>
    ''' Serial recorded by the board-only builders: the first scanned board, or the panel serial
    ''' found for it. When the builder completes, txtUnitSN_KeyPress passes it to UnitMgr.GetPanel
    ''' and hands the result to the base form.
    ''' </summary>
    Private m_BoardPanelSerialNumber As String
    Private m_PanelNoOfBoardHT As New Hashtable
    Private m_PanelPartHT As New Hashtable
    Private m_PanelPartRevisionHT As New Hashtable
    Private m_PanelSNFormatHT As New Hashtable
    Private m_PanelSNMaskHT As New Hashtable
    Private m_PanelBoardFormatHT As New Hashtable
    Private m_PanelUnitDetailHT As New Hashtable
    Private m_PanelUnitDetailFieldHT As New Hashtable
    ''' <summary>
    ''' Remaining scans per board group, keyed by the concatenation of part, revision, unit-detail
    ''' value and unit-detail field. Values start as the configured count strings and are rewritten
    ''' as integers as scans arrive. m_BoardQuantityHT keeps the untouched configured count, which
    ''' is used for the panel part Quantity.
    ''' </summary>
    Private m_BoardCountingHT As New Hashtable
    Private m_BoardQuantityHT As New Hashtable
    ''' <summary>
    ''' Set by CreatePanel when the panel cannot be completed. txtUnitSN_KeyPress clears it, resets
    ''' the form variables and shows the form afresh.
    ''' </summary>
    Private m_booSPPanelError As Boolean = False
    ''' <summary>
    ''' m_ExistBoardSerialNumberAL holds every board serial accepted for the current panel and
    ''' catches a board scanned twice. m_CurrentBoardSerialNumberAL holds only the serials for the
    ''' group being filled, and is emptied when that group's panel part is built.
    ''' </summary>
    Private m_ExistBoardSerialNumberAL As New ArrayList
    Private m_CurrentBoardSerialNumberAL As New ArrayList
    ''' <summary>
    ''' Collects the panel unit, production order and panel parts over one or more scans. Every
    ''' failure path replaces it with a new instance, which discards any parts added so far.
    ''' </summary>
    Private m_PanelBuilder As New PanelBuilder
    ''' <summary>
    ''' Panel part being filled. The builders create it from m_PanelBuilder, set it up and add it
    ''' back to the builder.
    ''' </summary>
    Private m_PanelPartBuilder As PanelBuilder.PanelPart
    ''' <summary>
    ''' Part of the board group still waiting for scans. CheckBoardPattern refreshes the task
    ''' settings for it so that its BOARDUNITPATTERN rows apply. The scanned-board builders move it
    ''' to the next row's part when a group completes.
    ''' </summary>
    Private m_CurrentPart As Part
    ''' <summary>
    ''' True when the FILLPANEL setting is TRUE. In this mode the completed builder goes to
    ''' clsDepanel.Depanelize instead of UnitMgr.FillPanel, and the builders check part quantities
    ''' against m_NumberOfBoardsNeedToCreate.
    ''' </summary>
    Private IsFillPanel As Boolean
    Private m_DoNotCreatePanel As Boolean = False
    ''' <summary>
    ''' Set by the builders that find the panel through a scanned board, and passed to Depanelize.
    ''' </summary>
    Private m_UpdPanelIDField As Boolean = False
    ''' <summary>
    ''' Read from BlockContainedMU and passed to both PanelConsumptionVerification and Depanelize.
    ''' </summary>
    Private m_BlockContainedMU As Boolean = False
    ''' <summary>
    ''' Read from PanelConsumptionVeri. Together with fill-panel mode it makes the form ask for a
    ''' top panel serial and then a bottom one before any further processing.
    ''' </summary>
    Private m_ScanTopNBottomPanel As Boolean = False
    ''' <summary>
    ''' Read from GetPartFromPS. In fill-panel mode the panel part then comes from
    ''' clsDepanel.GetParentPart for the panel, not from the configured board part.
    ''' </summary>
    Private m_GetPartFrmPStructure As Boolean = False
    ''' <summary>
    ''' Read from GETBOARDTYPE. When it is set and the panel is not scanned, one scanned board makes
    ''' OnlyScanChildNGenBoard generate the rest of the panel's boards.
    ''' </summary>
    Private m_AutoGenBoardsByScanInBoard As Boolean = False

    ''' <summary>
    ''' Top and bottom panel serials, the board count to create, side information and the
    ''' cross-board sequence for one panel, as used with the depanelize verification. DisposeObject
    ''' leaves these alone; only ResetFormVariable clears them.
    ''' </summary>
    Private m_TopPanelSN As String = ""
    Private m_BottomPanelSN As String = ""
    Private m_NumberOfBoardsNeedToCreate As Integer = 0
    ''' <summary>
    ''' m_BothPanelDoneChecking is set once both panel serials pass CheckPanel, and
    ''' m_DepanelizeValidationDone once PanelConsumptionVerification succeeds, so neither step
    ''' repeats for later scans of the same panel. ResetFormVariable is the only place that clears
    ''' them.
    ''' </summary>
    Private m_BothPanelDoneChecking As Boolean = False
    Private m_DepanelizeValidationDone As Boolean = False
    Private m_PanelBoardSideInfo As String = ""
    Private m_CrossBoardSeq As String = ""
    ''' <summary>
    ''' Read from SCANPANELORBOARD. With fill-panel mode the scan may be the panel or any of its
    ''' boards, and GetGlobalSetting then skips all panel and board row settings.
    ''' </summary>
    Private m_RetrieveAllCreatedBoards As Boolean = False
    ''' <summary>
    ''' Helper for depanelize verification, parent-part lookup and the final Depanelize call. One
    ''' instance lasts as long as the form.
    ''' </summary>
    Private m_clsDepanel As New clsDepanel

    ''' <summary>
    ''' Set when units are started against the production order and a panel part holds more than one
    ''' board, and passed to Depanelize.
    ''' </summary>
    Private m_MinusProductionStartQty As Boolean = False
    ''' <summary>
    ''' Number of cross boards, taken from m_CrossBoardSeq. The fill-panel checks in the generating
    ''' builders add it to the row count. With m_SkipGenCrossBoardSN set, DeductCrossBoardQty also
    ''' subtracts it from the first row's count.
    ''' </summary>
    Private m_NumOfCrossBoard As Integer = 0
    Private m_SkipGenCrossBoardSN As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Prepares the form for a new panel or unit. The scan state is reset and the settings
    ''' reloaded, then either the Continue screen or the normal scan screen is shown. An error is
    ''' reported and the input cleared, and the form stays open.
    ''' </summary>
    Public Overrides Sub ShowSubForm()
        Try
            Dim ResetBUD As String
            Dim AllowResetPN As String
            Dim AllowResetPO As String

            ' DisposeObject must run before GetGlobalSetting. GetGlobalSetting fills its tables
            ' with Hashtable.Add from key 0, and tables still holding the previous showing's rows
            ' would throw on the duplicate keys.
            Call DisposeObject()
            ' When GetGlobalSetting returns False it has already reported the error and reloaded
            ' the default task group.
            If Not GetGlobalSetting() Then
                Exit Sub
            End If
            ' In top-and-bottom fill-panel mode the form can show a Continue screen instead of the
            ' scan box. PRINTPANELSERIALNUMBER is removed first, so it holds the second panel only
            ' when that is set below.
            If m_ScanTopNBottomPanel And IsFillPanel Then
                btnContinue.Visible = False
                UtilityMgr.RemoveCustomData("PRINTPANELSERIALNUMBER")
                ' A missing PrintSequence becomes -1 and skips the Continue screen. Values 0 and 1
                ' publish the stored SecondPanel collection and store the value plus one. Starting
                ' from 0, two showings publish it (storing 1, then 2), and the third showing reads
                ' 2 and returns to normal scanning.
                Dim printSequence As Integer = CInt(IIf(UtilityMgr.GetCustomData("PrintSequence") Is Nothing, -1, UtilityMgr.GetCustomData("PrintSequence")))
                If printSequence <> -1 Then
                    Dim objSerialNumberColl As FlexFlow.UnitCollection = CType(UtilityMgr.GetCustomData("SecondPanel"), FlexFlow.UnitCollection)
                    If printSequence < 2 And Not objSerialNumberColl Is Nothing Then
                        UtilityMgr.AddCustomData("PRINTPANELSERIALNUMBER", objSerialNumberColl)
                        UtilityMgr.AddCustomData("PrintSequence", printSequence + 1)
                        btnContinue.Visible = True
                        btnContinue.Text = ConfigurationMgr.GetLabelTextFromCode(6000003)
                        lblUnitSN.Visible = False
                        lstBoardSN.Visible = False
                        txtUnitSN.Visible = False
                        ' The base showing is done here too, because this path exits before the
                        ' normal call further down. Only btnContinue stays visible for input.
                        MyBase.ShowSubForm()
                        btnContinue.Focus()
                        Exit Sub
                    End If
                End If
            End If

            ' The ISRESETBUD flag set by cmdResetBUD_Click is dropped at every showing, so it
            ' applies to one showing at most.
            UtilityMgr.RemovePersistentCustomData("ISRESETBUD")
            ResetBUD = UtilityMgr.GetCustomData("ALLOWRESETBUD")
            ' The button is shown when ALLOWRESETBUD is TRUE in any case. Nothing in this method
            ' hides it again.
            If Not ResetBUD Is Nothing And UCase(ResetBUD) = "TRUE" Then
                cmdResetBUD.Visible = True
            End If

            AllowResetPN = UtilityMgr.GetCustomData("ALLOWRESETPN")
            AllowResetPO = UtilityMgr.GetCustomData("ALLOWRESETPO")
            ' When ALLOWRESETPN and ALLOWRESETPO are both TRUE, the PO block runs second and wins:
            ' lblSelectPO is visible and lblSelectPN hidden. When neither is TRUE, both labels
            ' keep their current visibility.
            If UCase(AllowResetPN) = "TRUE" Then
                lblSelectPO.Visible = False
                lblSelectPN.Visible = True
            End If

            If UCase(AllowResetPO) = "TRUE" Then
                lblSelectPN.Visible = False
                lblSelectPO.Visible = True
            End If

            MyBase.ShowSubForm()
            ' frmPUnitSN_Load is not attached to the Load event, so it is called here to clear and
            ' focus the input. SetLanguage runs after GetGlobalSetting, so in top-and-bottom mode
            ' its panel captions replace the label text that GetGlobalSetting chose.
            frmPUnitSN_Load(Nothing, Nothing)
            SetLanguage()
            cmdReset.Visible = True
            ShiftFocus(txtUnitSN)
        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::ShowSubForm", "frmPUnitSN::ShowSubForm")
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::ShowSubForm", "frmPUnitSN::ShowSubForm")
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the key's character code. Callers compare it with Keys.Enter.
    ''' </summary>
    Public Function KeyAscii(ByVal UserKeyArgument As KeyPressEventArgs) As Short
        KeyAscii = CShort(Asc(UserKeyArgument.KeyChar))
    End Function

    ''' <summary>
    ''' Sets the label texts and the package header. With packages under custom data keys "1" and
    ''' "2" both present, the header shows both serials between label texts. With only "1" it shows
    ''' that serial alone. With neither, or with only "2", the header is left as it was.
    ''' </summary>
    Private Sub SetLanguage()

        Try
            With Me
                .lblSelectPN.Text = ConfigurationMgr.GetLabelTextFromCode(1200222)
                .lblSelectPO.Text = ConfigurationMgr.GetLabelTextFromCode(1200221)
            End With
            Dim package2 As Package = CType(UtilityMgr.GetCustomData("2"), Package)
            ' m_Package is reset to Nothing by DisposeObject and set again here, so cmdReset_Click
            ' and lblCloseBox_Click see a package only after this method has run.
            m_Package = CType(UtilityMgr.GetCustomData("1"), Package)
            If Not m_Package Is Nothing And Not package2 Is Nothing Then
                Me.lblHeader.Visible = True
                Me.lblHeader.Text = ConfigurationMgr.GetEnglishLabelTextFromCode(1200126) + Space(2) + m_Package.SerialNumber + Space(2) + _
                                    ConfigurationMgr.GetEnglishLabelTextFromCode(1200216) + Space(2) + package2.SerialNumber
            ElseIf package2 Is Nothing And Not m_Package Is Nothing Then
                Me.lblHeader.Visible = True
                Me.lblHeader.Text = m_Package.SerialNumber
            End If
            cmdResetBUD.Text = ConfigurationMgr.GetLabelTextFromCode(1200346)

            If m_ScanTopNBottomPanel And IsFillPanel Then
                lblUnitSN.Text = ConfigurationMgr.GetLabelTextFromCode(6000001)
                lblBottomPanel.Text = ConfigurationMgr.GetLabelTextFromCode(6000002)
            End If


        Catch objException As FFSystem.FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::SetLanguage", "frmPUnitSN::SetLanguage")
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::SetLanguage", "frmPUnitSN::SetLanguage")
        End Try

    End Sub

    ''' <summary>
    ''' Reads this showing's task and station settings into fields and row-indexed hashtables, and
    ''' chooses the panel mode. Returns False after reporting an error and reloading the default
    ''' task group when required rows are missing or any call throws. A duplicate composite key in
    ''' the board rows is one such throw.
    ''' </summary>
    Private Function GetGlobalSetting() As Boolean
        Try
            Dim Setting As SettingsCollection.Setting
            Dim NoOfBoard As SettingsCollection.Setting
            Dim BoardPart As SettingsCollection.Setting
            Dim Isloop As Boolean = False
            Dim currPart As Part

            ' Settings are refreshed for the form's Part if set, otherwise for the production
            ' order's part. With neither, they are refreshed without a part, and currPart stays
            ' Nothing, so the second refresh is skipped.
            If Not (MyBase.Part Is Nothing) Then
                currPart = MyBase.Part
            ElseIf Not (MyBase.ProductionOrder Is Nothing) Then
                currPart = MyBase.ProductionOrder.Part
            Else
                MyBase.Task.RefreshSettings()
            End If

            If Not (currPart Is Nothing) Then
                MyBase.Task.RefreshSettings(currPart)
            End If

            m_AllowCreate = UCase(MyBase.Task.GetSetting("ALLOWCREATE"))
            ' CHECKLINE and CHECKPRODUCTIONORDER come from the station configuration, not the
            ' task. ValidateUnit is what tests them.
            m_CheckLine = UCase(ConfigurationMgr.GetStationConfigSetting("CHECKLINE"))
            m_CheckProductionOrder = UCase(ConfigurationMgr.GetStationConfigSetting("CHECKPRODUCTIONORDER"))
            Dim strStartTOPO As String = UCase(MyBase.Task.GetSetting("STARTTOPO")) 'Whether allow create PO
            m_SNType = UCase(MyBase.Task.GetSetting("SERIALNUMBERTYPE"))

            Dim strFillPanel As String = UCase(MyBase.Task.GetSetting("FILLPANEL"))
            ' SKIPGENCROSSSN is read only in fill-panel mode. Nothing in this form sets
            ' m_SkipGenCrossBoardSN back to False once it is True.
            If strFillPanel = "TRUE" Then
                IsFillPanel = True
                Dim strSkipGenCrossSN As String = ""
                strSkipGenCrossSN = UCase(MyBase.Task.GetSetting("SKIPGENCROSSSN"))
                If strSkipGenCrossSN.Trim = "TRUE" Then
                    m_SkipGenCrossBoardSN = True
                End If
            Else
                IsFillPanel = False
            End If

            m_AllowCreate = "TRUE"
            m_AllowLoopers = "FALSE"

            ' An empty SERIALNUMBERTYPE becomes "ANY", the same type the board checks pass to
            ' GetUnit.
            If m_SNType = "" Then
                m_SNType = "ANY"
            End If

            m_CreatePanel = UCase(MyBase.Task.GetSetting("PANELTYPE"))
            m_PanelBoardType = UCase(MyBase.Task.GetSetting("GETPANELBOARDTYPE"))
            Dim strBlockContainedMU As String = ""

            ' These option flags are only ever set to True here. Neither DisposeObject nor
            ' ResetFormVariable clears them, so a TRUE setting stays in effect for the life of the
            ' form instance.
            strBlockContainedMU = UCase(Me.Task.GetSetting("BlockContainedMU"))
            If strBlockContainedMU.Trim = "TRUE" Then
                m_BlockContainedMU = True
            End If

            Dim strScanPanelOrBoard As String = ""
            strScanPanelOrBoard = UCase(Me.Task.GetSetting("SCANPANELORBOARD"))
            If strScanPanelOrBoard.Trim = "TRUE" Then
                m_RetrieveAllCreatedBoards = True
            End If

            ' Retrieval mode returns early. No panel is created, production order checks and
            ' starting are off, and the board and panel tables stay empty. m_CurrentPart therefore
            ' stays Nothing, and CheckBoardPattern uses the loaded settings without refreshing
            ' them for a part.
            If IsFillPanel And m_RetrieveAllCreatedBoards Then
                m_CreatePanel = "FALSE"
                m_CheckProductionOrder = "FALSE"
                m_StartToPO = False
                Return True
            End If

            Dim strPanelConsumptionVeri As String = ""
            strPanelConsumptionVeri = UCase(Me.Task.GetSetting("PanelConsumptionVeri"))

            If strPanelConsumptionVeri.Trim = "TRUE" Then
                m_ScanTopNBottomPanel = True
            End If

            Dim strGetPartFromPS As String = ""
            strGetPartFromPS = UCase(Me.Task.GetSetting("GetPartFromPS"))

            If strGetPartFromPS.Trim = "TRUE" Then
                m_GetPartFrmPStructure = True
            End If

            Dim strGetBoardType As String = ""
            strGetBoardType = UCase(Me.Task.GetSetting("GETBOARDTYPE"))
            If strGetBoardType.Trim = "TRUE" Then
                m_AutoGenBoardsByScanInBoard = True
            End If

            ' UCase lets the literal match the uppercased PANELTYPE. The two branches then
            ' normalise m_CreatePanel to "TRUE" or "FALSE".
            If m_CreatePanel = UCase("Scan Panel SN") Then
                m_CreatePanel = "TRUE"
                ' GETPANELBOARDTYPE "FALSE" loads per-board scan rows, so board serials come from
                ' scans. Any other value, including empty, loads the generation rows used by
                ' CreatePanelWithGenBoard.
                If m_PanelBoardType = "FALSE" Then
                    m_ScanNoOfBoardSN = MyBase.Task.GetSettingCollection("SCANnoOfBOARD")
                    m_ScanBoardPart = MyBase.Task.GetSettingCollection("SCANBOARDPART")
                    m_ScanBoardPartRevision = MyBase.Task.GetSettingCollection("SCANBOARDPARTREVISION")
                    m_ScanBoardUnitDetail = MyBase.Task.GetSettingCollection("ScanBOARDUD")
                    m_ScanBoardUnitDetailField = MyBase.Task.GetSettingCollection("ScanBOARDUDreserved")
                    Isloop = True
                    If IsFillPanel Then
                        lstBoardSN.Visible = True
                    End If
                Else
                    m_PanelNoOfBoard = MyBase.Task.GetSettingCollection("ScanPNOofBOARD")
                    m_PanelPart = MyBase.Task.GetSettingCollection("ScanPBoardPART")
                    m_PanelPartRevision = MyBase.Task.GetSettingCollection("ScanPBoardPARTREVISION")
                    m_PanelSNFormat = MyBase.Task.GetSettingCollection("ScanPBoardSNFORMAT")
                    m_PanelSNMask = MyBase.Task.GetSettingCollection("ScanPBoardMASK")
                    m_PanelBoardFormat = MyBase.Task.GetSettingCollection("ScanPBOARDFORMAT")
                    m_PanelUnitDetail = MyBase.Task.GetSettingCollection("ScanPBOARDUD")
                    m_PanelUnitDetailField = MyBase.Task.GetSettingCollection("ScanPBOARDUDreserved")
                    ' The board count, part, revision and serial format rows must each have at
                    ' least one entry. If any is empty, the error is reported, the task group
                    ' reloaded and False returned.
                    If m_PanelNoOfBoard.Count <= 0 Or m_PanelPart.Count <= 0 Or _
                    m_PanelPartRevision.Count <= 0 Or m_PanelSNFormat.Count <= 0 Then
                        m_oErrForm.RaiseError(1000086, "frmPUnitSN::GetGlobalSetting", "frmPUnitSN::GetGlobalSetting")
                        ReloadDefaultTaskGroup()
                        Return False
                    End If
                    ' Each collection is copied in order with keys 0 to n-1. k is reset before
                    ' each copy so that all tables share the same index.
                    Dim k As Integer = 0
                    For Each Setting In m_PanelNoOfBoard
                        m_PanelNoOfBoardHT.Add(k, Setting.Value)
                        k = k + 1
                    Next
                    k = 0
                    For Each Setting In m_PanelPart
                        m_PanelPartHT.Add(k, Setting.Value)
                        k = k + 1
                    Next
                    k = 0
                    For Each Setting In m_PanelPartRevision
                        ' A revision of "*" is stored as an empty string. PartMgr.GetPart then
                        ' receives it as the revision, and it adds nothing to the composite keys.
                        m_PanelPartRevisionHT.Add(k, IIf(Setting.Value = "*", _
                                                  "", Setting.Value))
                        k = k + 1
                    Next
                    k = 0
                    For Each Setting In m_PanelSNFormat
                        m_PanelSNFormatHT.Add(k, Setting.Value)
                        k = k + 1
                    Next
                    k = 0
                    For Each Setting In m_PanelSNMask
                        m_PanelSNMaskHT.Add(k, Setting.Value)
                        k = k + 1
                    Next
                    k = 0
                    For Each Setting In m_PanelBoardFormat
                        m_PanelBoardFormatHT.Add(k, Setting.Value)
                        k = k + 1
                    Next
                    k = 0
                    For Each Setting In m_PanelUnitDetail
                        m_PanelUnitDetailHT.Add(k, Setting.Value)
                        k = k + 1
                    Next
                    k = 0
                    For Each Setting In m_PanelUnitDetailField
                        m_PanelUnitDetailFieldHT.Add(k, Setting.Value)
                        k = k + 1
                    Next
                End If

                lblUnitSN.Text = ConfigurationMgr.GetLabelTextFromCode(1200261)
            Else
                ' Any other PANELTYPE means only boards are scanned. GETBOARDTYPE then chooses
                ' between scanning every board (the M_ rows) and scanning one board to generate
                ' the rest (the m_ScanP rows).
                m_CreatePanel = "FALSE"
                If Not m_AutoGenBoardsByScanInBoard Then
                    m_ScanNoOfBoardSN = MyBase.Task.GetSettingCollection("M_SCANBOARD")
                    m_ScanBoardPart = MyBase.Task.GetSettingCollection("M_SCANBOARDPART")
                    m_ScanBoardPartRevision = MyBase.Task.GetSettingCollection("M_SCANBOARDPARTREVISION")
                    m_ScanBoardUnitDetail = MyBase.Task.GetSettingCollection("M_ScanBOARDUD")
                    m_ScanBoardUnitDetailField = MyBase.Task.GetSettingCollection("M_ScanPBOARDUDreserved")
                    Isloop = True
                    If IsFillPanel Then
                        lstBoardSN.Visible = True
                    End If
                Else
                    m_PanelNoOfBoard = MyBase.Task.GetSettingCollection("m_ScanPNOofBOARD")
                    m_PanelPart = MyBase.Task.GetSettingCollection("m_ScanPBoardPART")
                    m_PanelPartRevision = MyBase.Task.GetSettingCollection("m_ScanPBoardPARTREVISION")
                    m_PanelSNFormat = MyBase.Task.GetSettingCollection("m_ScanPBoardSNFORMAT")
                    m_PanelSNMask = MyBase.Task.GetSettingCollection("m_ScanPBoardMASK")
                    m_PanelBoardFormat = MyBase.Task.GetSettingCollection("m_ScanPBOARDFORMAT")
                    m_PanelUnitDetail = MyBase.Task.GetSettingCollection("m_ScanPBOARDUD")
                    m_PanelUnitDetailField = MyBase.Task.GetSettingCollection("m_ScanPBOARDUDreserved")
                    If m_PanelNoOfBoard.Count <= 0 Or m_PanelPart.Count <= 0 Or _
                    m_PanelPartRevision.Count <= 0 Or m_PanelSNFormat.Count <= 0 Then
                        m_oErrForm.RaiseError(1000086, "frmPUnitSN::GetGlobalSetting", "frmPUnitSN::GetGlobalSetting")
                        ReloadDefaultTaskGroup()
                        Return False
                    End If
                    Dim k As Integer = 0
                    For Each Setting In m_PanelNoOfBoard
                        m_PanelNoOfBoardHT.Add(k, Setting.Value)
                        k = k + 1
                    Next
                    k = 0
                    For Each Setting In m_PanelPart
                        m_PanelPartHT.Add(k, Setting.Value)
                        k = k + 1
                    Next
                    k = 0
                    For Each Setting In m_PanelPartRevision
                        m_PanelPartRevisionHT.Add(k, IIf(Setting.Value = "*", _
                                                  "", Setting.Value))
                        k = k + 1
                    Next
                    k = 0
                    For Each Setting In m_PanelSNFormat
                        m_PanelSNFormatHT.Add(k, Setting.Value)
                        k = k + 1
                    Next
                    k = 0
                    For Each Setting In m_PanelSNMask
                        m_PanelSNMaskHT.Add(k, Setting.Value)
                        k = k + 1
                    Next
                    k = 0
                    For Each Setting In m_PanelBoardFormat
                        m_PanelBoardFormatHT.Add(k, Setting.Value)
                        k = k + 1
                    Next
                    k = 0
                    For Each Setting In m_PanelUnitDetail
                        m_PanelUnitDetailHT.Add(k, Setting.Value)
                        k = k + 1
                    Next
                    k = 0
                    For Each Setting In m_PanelUnitDetailField
                        m_PanelUnitDetailFieldHT.Add(k, Setting.Value)
                        k = k + 1
                    Next
                End If

                lblUnitSN.Text = ConfigurationMgr.GetLabelTextFromCode(1200260)
            End If

            ' Isloop is set only by the two scanned-board branches. Their revision and unit-detail
            ' rows go into the same m_Panel tables the generation branches fill, and
            ' CreatePanelWithScanBoard and OnlyScanChild read them from there.
            If Isloop Then
                ' Count, part and revision rows are required for scanning, while unit-detail rows
                ' are not checked here.
                If (m_ScanNoOfBoardSN.Count <= 0) Or (m_ScanBoardPart.Count <= 0) Or (m_ScanBoardPartRevision.Count <= 0) Then
                    m_oErrForm.RaiseError(1000086, "frmPUnitSN::GetGlobalSetting", "frmPUnitSN::GetGlobalSetting")
                    ReloadDefaultTaskGroup()
                    Return False
                End If
                Dim k As Integer = 0
                For Each NoOfBoard In m_ScanNoOfBoardSN
                    m_NoOfBoardHT.Add(k, NoOfBoard.Value)
                    k = k + 1
                Next
                k = 0
                For Each BoardPart In m_ScanBoardPart
                    m_BoardPartHT.Add(k, BoardPart.Value)
                    k = k + 1
                Next
                k = 0
                For Each Setting In m_ScanBoardPartRevision
                    m_PanelPartRevisionHT.Add(k, IIf(Setting.Value = "*", _
                                              "", Setting.Value))
                    k = k + 1
                Next
                k = 0
                For Each Setting In m_ScanBoardUnitDetail
                    m_PanelUnitDetailHT.Add(k, Setting.Value)
                    k = k + 1
                Next
                k = 0
                For Each Setting In m_ScanBoardUnitDetailField
                    m_PanelUnitDetailFieldHT.Add(k, Setting.Value)
                    k = k + 1
                Next
                'put all condition in hastable
                For i As Integer = 0 To m_NoOfBoardHT.Count - 1
                    ' Both tables get the same composite key: part + revision + unit detail +
                    ' unit-detail field. For example, part "P1", revision "*" (stored as empty),
                    ' detail "D", field "F" and count "3" give key "P1DF" with value "3" in each
                    ' table. Two rows that produce the same key make Hashtable.Add throw, and this
                    ' method reports that as a failure.
                    m_BoardCountingHT.Add((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i)), m_NoOfBoardHT.Item(i).ToString)
                    m_BoardQuantityHT.Add((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i)), m_NoOfBoardHT.Item(i).ToString)
                Next
                ' The first row's part is the one the first board scan is checked against in
                ' CheckBoardPattern.
                m_CurrentPart = PartMgr.GetPart(m_BoardPartHT.Item(0).ToString, m_PanelPartRevisionHT.Item(0).ToString)
            End If

            ' m_AllowCreate was set to "TRUE" above, so STARTTOPO alone decides this.
            If strStartTOPO = "TRUE" And m_AllowCreate = "TRUE" Then
                m_StartToPO = True
            Else
                m_StartToPO = False
            End If

            ' Outside fill-panel mode, a form with no production order neither checks nor starts
            ' to one, whatever the settings say.
            If MyBase.ProductionOrder Is Nothing And Not IsFillPanel Then
                m_CheckProductionOrder = "FALSE"
                m_StartToPO = False
            End If

            Return True

        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::GetGlobalSetting", "frmPUnitSN::GetGlobalSetting")
            ReloadDefaultTaskGroup()
            Return False
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::GetGlobalSetting", "frmPUnitSN::GetGlobalSetting")
            ReloadDefaultTaskGroup()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Not attached to the Load event. ShowSubForm calls it directly to clear and focus the input.
    ''' </summary>
    Private Sub frmPUnitSN_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            txtUnitSN.Text = ""
            txtUnitSN.Focus()

        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::Load", "frmPUnitSN::Load")
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::Load", "frmPUnitSN::Load")
        End Try

    End Sub

    ''' <summary>
    ''' Activating the form, like giving it focus, clears whatever is in txtUnitSN, so a partly
    ''' typed serial is lost when the window is reactivated.
    ''' </summary>
    Private Sub frmPUnitSN_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::Activated", "frmPUnitSN::Activated")
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::Activated", "frmPUnitSN::Activated")
        End Try

    End Sub

    Private Sub frmPUnitSN_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        Try
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::GotFocus", "frmPUnitSN::GotFocus")
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::GotFocus", "frmPUnitSN::GotFocus")
        End Try

    End Sub

    ''' <summary>
    ''' True when the unit's line description equals the current station's line description.
    ''' Otherwise the serial is reported and the input cleared. An exception, such as one from a
    ''' unit without a line, also gives False.
    ''' </summary>
    Private Function CheckLine() As Boolean
        Try
            CheckLine = False
            If m_objUnit.Line.Description = StationMgr.CurrentStation.Line.Description Then
                CheckLine = True
                Exit Function
            End If
            ' Raise Error and return false
            m_oErrForm.RaiseError(1000017, m_UnitSN, "frmPUnitSN::CheckLine")
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::CheckLine", "frmPUnitSN::CheckLine")
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::CheckLine", "frmPUnitSN::CheckLine")
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        End Try

    End Function

    ''' <summary>
    ''' Accepts the unit only when it has a production order whose status text is ACTIVE, ignoring
    ''' case, and whose number equals, ignoring case, the number of ProductionOrderMgr's
    ''' highest-priority order. Each failure reports the scanned serial and clears the input, and a
    ''' number mismatch reports both order numbers first.
    ''' </summary>
    Private Function CheckProductionOrder() As Boolean

        Try
            CheckProductionOrder = False

            If m_objUnit.ProductionOrder Is Nothing Then
                m_oErrForm.RaiseError(1000019, m_UnitSN, "frmPUnitSN::CheckProductionOrder")
                txtUnitSN.Text = ""
                txtUnitSN.Focus()
                Exit Function
            End If

            If m_objUnit.ProductionOrder.Status.ToString.ToUpper <> "ACTIVE" Then
                m_oErrForm.RaiseError(1000019, (m_UnitSN) & "- PO: " & (m_objUnit.ProductionOrder.ToString) & "=" & (m_objUnit.ProductionOrder.Status.ToString), "frmPUnitSN::CheckProductionOrder")
                txtUnitSN.Text = ""
                txtUnitSN.Focus()
                Exit Function
            End If

            ' The highest-priority order is fetched again for the error text, so the comparison
            ' and the message each query ProductionOrderMgr.
            If UCase(m_objUnit.ProductionOrder.ProductionOrderNumber.ToString) = UCase(ProductionOrderMgr.GetProdOrderWithHighestPriority().ProductionOrderNumber.ToString) Then
                CheckProductionOrder = True
                Exit Function
            End If
            ' Raise Error and return false
            m_oErrForm.RaiseError(m_objUnit.ProductionOrder.ProductionOrderNumber + "and" + ProductionOrderMgr.GetProdOrderWithHighestPriority().ProductionOrderNumber + "wrong po", "frmPUnitSN::CheckProductionOrder", "frmPUnitSN::CheckProductionOrder")
            m_oErrForm.RaiseError(1000019, m_UnitSN, "frmPUnitSN::CheckProductionOrder")
            txtUnitSN.Text = ""
            txtUnitSN.Focus()


        Catch objException As FFSystem.FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::CheckProductionOrder", "frmPUnitSN::CheckProductionOrder")
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::CheckProductionOrder", "frmPUnitSN::CheckProductionOrder")
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        End Try

    End Function

    ''' <summary>
    ''' Returns UnitMgr.RoutingOK for m_objUnit and reports the serial when routing fails. An
    ''' FFException is reported against the unit's serial. Any other exception only clears the input
    ''' without a message. Both exception paths return False.
    ''' </summary>
    Private Function CheckRouting() As Boolean

        Try
            CheckRouting = False

            If UnitMgr.RoutingOK(m_objUnit) Then
                CheckRouting = True
                Exit Function
            End If

            ' Raise Error and return false
            m_oErrForm.RaiseError(1000020, m_UnitSN, "frmPUnitSN::CheckRouting")
            txtUnitSN.Text = ""
            txtUnitSN.Focus()

        Catch objException As FFException
            m_oErrForm.RaiseError(objException, m_objUnit.SerialNumber, "")
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        Catch exception As Exception
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        End Try

    End Function

    ''' <summary>
    ''' Runs the unit checks in a fixed order and stops at the first failure: routing, then line
    ''' when CHECKLINE is TRUE, then part status, then production order when CHECKPRODUCTIONORDER is
    ''' TRUE.
    ''' </summary>
    Private Function ValidateUnit() As Boolean

        Try
            ValidateUnit = False

            If CheckRouting() = False Then Exit Function

            If m_CheckLine = "TRUE" Then
                If CheckLine() = False Then Exit Function
            End If

            ' The part status check reports the part and its status but, unlike the other checks,
            ' leaves the input as it is.
            If Not m_objUnit Is Nothing Then
                If m_objUnit.Part.Status.ToString.ToUpper <> "ACTIVE" Then
                    m_oErrForm.RaiseError(1000040, (m_UnitSN) & "- Part: " & (m_objUnit.Part.ToString) & "=" & (m_objUnit.Part.Status.ToString), "frmPUnitSN::ValidateUnit")
                    Exit Function
                End If
            End If

            If m_CheckProductionOrder = "TRUE" Then
                If CheckProductionOrder() = False Then Exit Function
            End If

            ValidateUnit = True

        Catch objException As FFSystem.FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::ValidateUnit", "frmPUnitSN::ValidateUnit")
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::ValidateUnit", "frmPUnitSN::ValidateUnit")
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
        End Try

    End Function

    ''' <summary>
    ''' Grants access if the signed-in employee has the right. Otherwise it shows the login dialog
    ''' and checks the employee who logs in. A login result that is neither OK nor Fail returns
    ''' False without a message.
    ''' </summary>
    Private Function CheckAccess(ByVal AppType As String, ByVal AppSection As String, ByVal AppOperation As String) As Boolean

        Try
            Dim objLogin As New FFLogin
            Dim blnAccess As Boolean
            blnAccess = EmployeeMgr.CurrentEmployee.HasAccess(AppType, AppSection, AppOperation)
            If blnAccess Then
                CheckAccess = True
                Exit Function
            End If
            objLogin.ShowLogin()
            If objLogin.Result = FFLogin.LoginResult.LoginOK Then
                blnAccess = objLogin.LoginEmployee.HasAccess(AppType, AppSection, AppOperation)
                If blnAccess Then
                    CheckAccess = True
                    Exit Function
                Else
                    ' Raise Error and return false
                    m_oErrForm.RaiseError(1000007, "", "frmPUnitSN::CheckAccess") 'no access
                    CheckAccess = False
                    Exit Function
                End If
            End If
            If objLogin.Result = FFLogin.LoginResult.LoginFail Then
                ' Raise Error and return false
                m_oErrForm.RaiseError(1000006, "", "frmPUnitSN::CheckAccess") 'loginfail
                CheckAccess = False
                Exit Function
            End If
        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::CheckAccess", "frmPUnitSN::CheckAccess")
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::CheckAccess", "frmPUnitSN::CheckAccess")
        End Try

    End Function

    ''' <summary>
    ''' In panel-creation mode, and only before a panel exists, the scan must match one of the
    ''' UNITPATTERN rows; in every other case the check passes. The collection is also published as
    ''' custom data UNITPATTERN. Returns False when no row matches, when the collection is empty, or
    ''' on an exception.
    ''' </summary>
    Private Function CheckPattern() As Boolean

        Try
            Dim ObjSP As SettingsCollection.Setting
            Dim objUnitPattern As SettingsCollection

            If m_CreatePanel = "TRUE" Then
                If m_PanelSerialNumber Is Nothing Then
                    CheckPattern = False
                    objUnitPattern = MyBase.Task.GetSettingCollection("UNITPATTERN")
                    UtilityMgr.AddCustomData("UNITPATTERN", objUnitPattern)
                    ' Matching uses VB Like after uppercasing both sides, so case does not matter.
                    ' With the row "PNL###", the scan "pnl123" matches and "pnl12a" does not,
                    ' since # stands for one digit.
                    For Each ObjSP In objUnitPattern
                        ' check the part id pattern
                        If m_UnitSN.ToUpper Like ObjSP.Value.ToUpper Then
                            CheckPattern = True
                            Exit Function
                        End If
                    Next
                Else
                    CheckPattern = True
                    Exit Function
                End If
            Else
                CheckPattern = True
                Exit Function
            End If

        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::CheckPattern", "frmPUnitSN::CheckPattern")
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::CheckPattern", "frmPUnitSN::CheckPattern")
        End Try

    End Function

    ''' <summary>
    ''' Close-box access check for the Station, Package, CloseBox right. Unlike the three-argument
    ''' overload, a login whose employee lacks the right returns False without a message.
    ''' </summary>
    Private Function CheckAccess() As Boolean

        Try

            Dim objLogin As New FFLogin
            Dim blnAccess As Boolean
            blnAccess = EmployeeMgr.CurrentEmployee.HasAccess("Station", "Package", "CloseBox")
            If blnAccess Then
                CheckAccess = True
                Exit Function
            End If
            objLogin.ShowLogin()
            If objLogin.Result = FFLogin.LoginResult.LoginOK Then
                blnAccess = objLogin.LoginEmployee.HasAccess("Station", "Package", "CloseBox")
                If blnAccess Then
                    CheckAccess = True
                    Exit Function
                Else
                    ' No Access
                End If
            End If
            If objLogin.Result = FFLogin.LoginResult.LoginFail Then
                ' Raise Error and return false
                m_oErrForm.RaiseError(1000006, "", "frmPUnitSN::CheckAccess")
                CheckAccess = False
                Exit Function
            End If

        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::CheckAccess", "frmPUnitSN::CheckAccess")
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::CheckAccess", "frmPUnitSN::CheckAccess")
        End Try

    End Function

    ''' <summary>
    ''' Builds lot control rows for the unit in custom data UNIT at this machine and caches them in
    ''' custom data LotControlInfor, which is reused while present. Each row joins machine, slot,
    ''' part, lot code, date code, supplier, position and quantity with "|", keyed from 0.
    ''' </summary>
    Private Sub DisplayLotInfor()
        Dim objLotControlInfor As Hashtable
        Dim i, j As Integer
        Dim objLotControl As LotControl
        Dim objLotControlColl As LotControlCollection
        Dim sData As String
        Dim sArray() As String
        Dim objHeader As ColumnHeader
        Dim objItem As ListViewItem

        Try
            If Not MyBase.Machine Is Nothing Then
                i = 0
                m_objUnit = CType(UtilityMgr.GetCustomData("UNIT"), Unit)
                If Not m_objUnit Is Nothing Then
                    objLotControlInfor = CType(UtilityMgr.GetCustomData("LotControlInfor"), Hashtable)
                    If objLotControlInfor Is Nothing Then
                        ' The product structure is walked first, so m_PartHT lists every child
                        ' part. A lot control entry is kept when its part number matches any of
                        ' them, ignoring case, and Exit For stops one entry being added twice when
                        ' its part appears more than once.
                        GetProductStructure(m_objUnit.Part)
                        objLotControlColl = LotControlMgr.GetLotControlInfo(MyBase.Machine)
                        objLotControlInfor = New Hashtable
                        For Each objLotControl In objLotControlColl
                            For j = 0 To m_PartHT.Count - 1
                                If CStr(m_PartHT(j)).ToUpper = objLotControl.Part.PartNumber.ToUpper Then
                                    objLotControlInfor.Add(i, objLotControl.Machine.Description & "|" & objLotControl.Slot.Description & "|" & objLotControl.Part.PartNumber & "|" & _
                                                              objLotControl.LotCode & "|" & objLotControl.DateCode & "|" & objLotControl.Supplier & "|" & _
                                                              objLotControl.Position & "|" & objLotControl.Quantity)
                                    i = i + 1
                                    Exit For
                                End If
                            Next
                        Next
                    End If
                    ' Each stored row is split back on "|" into its eight fields, in the order
                    ' they were joined.
                    For i = 0 To objLotControlInfor.Count - 1
                        objItem = New ListViewItem
                        objHeader = New ColumnHeader
                        sData = CStr(objLotControlInfor(i))
                        sArray = Split(sData, "|")
                        objItem.Text = sArray(0)
                        objItem.SubItems.Add(sArray(1)) 'slot
                        objItem.SubItems.Add(sArray(2)) 'part
                        objItem.SubItems.Add(sArray(3)) 'lot code
                        objItem.SubItems.Add(sArray(4)) 'date code
                        objItem.SubItems.Add(sArray(5)) 'supplier
                        objItem.SubItems.Add(sArray(6)) 'position
                        objItem.SubItems.Add(sArray(7)) 'quantity
                    Next
                    ' The table is cached even when it is empty, so later calls skip the lookup.
                    UtilityMgr.AddCustomData("LotControlInfor", objLotControlInfor)
                End If
            End If

        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::DisplayLotInfor", "frmPUnitSN::DisplayLotInfor")
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::DisplayLotInfor", "frmPUnitSN::DisplayLotInfor")
        End Try

    End Sub

    ''' <summary>
    ''' Depth-first walk of the product structure. Each child part number is stored before its own
    ''' children are visited, with m_PartCounter shared across the recursion as the key, and a part
    ''' under two parents is stored twice. An error is reported inside the call where it happens, so
    ''' the caller's loop goes on with the next child.
    ''' </summary>
    Private Sub GetProductStructure(ByVal currPart As Part)

        Dim objProductStructure As ProductStructure
        Dim objChild As ProductStructure
        Dim objProductStructureColl As ProductStructureCollection

        Try
            objProductStructure = PartMgr.GetProductStructure(currPart)
            objProductStructureColl = objProductStructure.GetChildren
            For Each objChild In objProductStructureColl
                m_PartHT.Add(m_PartCounter, objChild.PartNumber)
                m_PartCounter = m_PartCounter + 1
                GetProductStructure(objChild.Part)
            Next objChild
        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::GetProductStructure", "frmPUnitSN::GetProductStructure")
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::GetProductStructure", "frmPUnitSN::GetProductStructure")
        End Try

    End Sub

    ''' <summary>
    ''' Clears and re-enables the input. With a package loaded, it clears all custom data, sets
    ''' RESET to TRUE and reloads the default task group. A stored FULLRESETUNITSN of TRUE is
    ''' removed and also triggers a reload.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Try
            txtUnitSN.Text = ""
            txtUnitSN.Enabled = True
            txtUnitSN.Focus()
            If Not m_Package Is Nothing Then
                MyBase.Packages = New PackageCollection
                UtilityMgr.RemoveAllCustomData()
                UtilityMgr.AddCustomData("RESET", "TRUE")
                MyBase.ReloadDefaultTaskGroup()
            End If
            If UtilityMgr.GetCustomData("FULLRESETUNITSN") = "TRUE" Then
                UtilityMgr.RemoveCustomData("FULLRESETUNITSN")
                MyBase.ReloadDefaultTaskGroup()
            End If
        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::cmdReset", "frmPUnitSN::cmdReset")
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::cmdReset", "frmPUnitSN::cmdReset")
        End Try

    End Sub

    ''' <summary>
    ''' Main scan handler, acting only on Enter. It resolves the top and bottom panels when needed,
    ''' checks the pattern, and finds or retrieves the unit. An existing assembled unit is handed
    ''' straight on; otherwise depanelize verification runs once per panel in fill-panel mode, and
    ''' CreatePanel's result decides whether to wait, restart or close. Any exception reloads the
    ''' default task group.
    ''' </summary>
    Private Sub txtUnitSN_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUnitSN.KeyPress
        Try
            If KeyAscii(e) = Keys.Enter Then

                ' An empty scan reports an error. CLOSE BOX, in any case, sets custom data
                ' CLOSEBOX and closes the subform.
                If txtUnitSN.Text <> "" And UCase(txtUnitSN.Text) <> "CLOSE BOX" Then
                    ' First step in top-and-bottom mode: the top panel must pass CheckPanel and
                    ' must exist. Its serial is kept and the bottom box shown.
                    ' txtBottomPanel_KeyPress later sets m_BothPanelDoneChecking and re-enters
                    ' here with the top serial still in txtUnitSN, so this block is skipped on
                    ' that second pass.
                    If m_ScanTopNBottomPanel And IsFillPanel Then
                        If Not m_BothPanelDoneChecking Then
                            If CheckPanel(txtUnitSN.Text) Then
                                m_objUnit = UnitMgr.GetUnit(txtUnitSN.Text, m_SNType, "")
                                If m_objUnit Is Nothing Then
                                    m_oErrForm.RaiseError(1000140, "", "frmPUnitSN::txtUnitSN_KeyPress")
                                    txtUnitSN.Text = ""
                                    txtUnitSN.Focus()
                                    Exit Sub
                                End If
                                m_TopPanelSN = txtUnitSN.Text
                                m_objUnit = Nothing
                                txtBottomPanel.Visible = True
                                lblBottomPanel.Visible = True
                                txtBottomPanel.Focus()
                                Exit Sub
                            Else
                                txtUnitSN.Text = ""
                                txtUnitSN.Focus()
                                Exit Sub
                            End If
                        End If
                    End If
                    ' From here the scan is used trimmed and uppercased as m_UnitSN.
                    m_UnitSN = Trim(UCase(txtUnitSN.Text))
                    If CheckPattern() Then 'true
                        ' Retrieval mode: the scan may be the panel or one of its boards. A unit
                        ' with no panel must itself have children and becomes the top panel. A
                        ' board is replaced by its panel, which must have children. After a
                        ' routing check the panel becomes m_PanelSerialNumber, and m_objUnit is
                        ' cleared so that the existing-unit block below is skipped.
                        If m_RetrieveAllCreatedBoards And IsFillPanel Then
                            m_objUnit = UnitMgr.GetUnit(m_UnitSN, m_SNType, "")
                            If m_objUnit Is Nothing Then
                                m_oErrForm.RaiseError(1000227, txtUnitSN.Text, "frmPUnitSN::txtUnitSN_KeyPress")
                                txtUnitSN.Text = ""
                                txtUnitSN.Focus()
                                Exit Sub
                            End If
                            If m_objUnit.Panel Is Nothing Then
                                If m_objUnit.GetChildren.Count = 0 Then
                                    m_oErrForm.RaiseError(1000228, txtUnitSN.Text, "frmPUnitSN::txtUnitSN_KeyPress")
                                    txtUnitSN.Text = ""
                                    txtUnitSN.Focus()
                                    Exit Sub
                                Else
                                    m_TopPanelSN = m_UnitSN
                                End If
                            Else
                                m_TopPanelSN = m_objUnit.Panel.SerialNumber
                                m_objUnit = Nothing
                                m_objUnit = UnitMgr.GetPanel(m_TopPanelSN)
                                If m_objUnit.GetChildren.Count = 0 Then
                                    m_oErrForm.RaiseError(1000228, txtUnitSN.Text, "frmPUnitSN::txtUnitSN_KeyPress")
                                    m_TopPanelSN = ""
                                    txtUnitSN.Text = ""
                                    txtUnitSN.Focus()
                                    Exit Sub
                                End If
                            End If
                            ' CheckRouting has already reported the error and cleared the input,
                            ' so only the top serial is cleared here.
                            If Not CheckRouting() Then
                                m_TopPanelSN = ""
                                Exit Sub
                            End If

                            m_PanelSerialNumber = m_objUnit
                            m_objUnit = Nothing
                        Else
                            m_objUnit = UnitMgr.GetUnit(m_UnitSN, m_SNType, "")
                        End If

                        If m_AllowCreate = "TRUE" Then
                            'check for FF7 behavior
                            If Not m_objUnit Is Nothing Then
                                ' An existing unit with children is already assembled. Before any
                                ' panel exists in panel-creation mode, fill-panel mode rejects it;
                                ' otherwise it becomes the base form's Unit and Part, UNIT and
                                ' SNTYPE are published, and the subform closes. Once a panel is
                                ' being built, or in board-only mode, it is rejected with the same
                                ' message ValidateBoardSN raises for an existing board.
                                If Not CheckRouting() Then
                                    Exit Sub
                                End If
                                ' An existing unit with no children falls through to the panel
                                ' processing below.
                                If m_objUnit.GetChildren.Count > 0 Then
                                    If m_PanelSerialNumber Is Nothing And m_CreatePanel = "TRUE" Then
                                        If IsFillPanel Then
                                            m_oErrForm.RaiseError(1000183, txtUnitSN.Text, "frmPUnitSN::txtUnitSN_KeyPress")
                                            txtUnitSN.Text = ""
                                            txtUnitSN.Focus()
                                            Exit Sub
                                        Else
                                            If Not m_AllowLoopers = "TRUE" Then
                                                MyBase.Unit = m_objUnit
                                                MyBase.Part = MyBase.Unit.Part
                                                UtilityMgr.AddCustomData("UNIT", m_objUnit)
                                                UtilityMgr.AddCustomData("SNTYPE", m_SNType)
                                                MyBase.CloseSubForm()
                                                Exit Sub
                                            End If
                                        End If
                                    Else
                                        m_oErrForm.RaiseError(1000099, txtUnitSN.Text, "frmPUnitSN::txtUnitSN_KeyPress")
                                        txtUnitSN.Text = ""
                                        txtUnitSN.Focus()
                                        Exit Sub
                                    End If
                                End If
                            End If
                            ' create the panel, the assign the board to the panel
                            If Not m_DepanelizeValidationDone And IsFillPanel Then
                                ' Depanelize verification runs once per panel in fill-panel mode.
                                ' Without a separately scanned top panel, the scan itself is used
                                ' as the top panel. On failure all per-panel state is reset and
                                ' the form shown afresh.
                                If m_TopPanelSN = "" Then
                                    m_TopPanelSN = m_UnitSN
                                End If
                                If m_clsDepanel.PanelConsumptionVerification(m_TopPanelSN, m_BlockContainedMU, m_PanelBoardSideInfo, m_CrossBoardSeq, m_NumberOfBoardsNeedToCreate, m_BottomPanelSN) Then
                                    txtBottomPanel.Visible = False
                                    lblBottomPanel.Visible = False
                                    m_DepanelizeValidationDone = True
                                    If m_CrossBoardSeq <> "" Then
                                        ' The cross-board count is one less than the number of
                                        ' comma-separated pieces in m_CrossBoardSeq: "a,b,c" gives
                                        ' 2, and a sequence with no comma gives 0.
                                        m_NumOfCrossBoard = (m_CrossBoardSeq.Split(",").Length) - 1
                                    End If
                                Else
                                    ' ResetFormVariable comes before ShowSubForm because
                                    ' DisposeObject, which ShowSubForm calls, would leave the
                                    ' depanelize fields set.
                                    ResetFormVariable()

                                    If m_ScanTopNBottomPanel Then
                                        lblBottomPanel.Visible = False
                                        txtBottomPanel.Visible = False
                                        txtBottomPanel.Text = ""
                                    End If

                                    ShowSubForm()
                                    txtUnitSN.Text = ""
                                    txtUnitSN.Focus()
                                    Exit Sub
                                End If
                            End If
                            ' CreatePanel returns False when the builder has finished or failed.
                            ' With the error flag set, the form starts afresh. Otherwise the panel
                            ' goes to the base form, looked up through m_BoardPanelSerialNumber
                            ' when a board-only builder set it, and the builder and panel fields
                            ' are cleared before the subform closes.
                            If Not CreatePanel() Then
                                If m_booSPPanelError Then 'Complete error
                                    m_booSPPanelError = False
                                    ResetFormVariable()
                                    ShowSubForm()
                                    txtUnitSN.Text = ""
                                    txtUnitSN.Focus()
                                    Exit Sub
                                Else
                                    If m_BoardPanelSerialNumber <> "" Then
                                        m_PanelSerialNumber = UnitMgr.GetPanel(m_BoardPanelSerialNumber)
                                    End If

                                    MyBase.Unit = m_PanelSerialNumber
                                    MyBase.Part = MyBase.Unit.Part
                                    UtilityMgr.AddCustomData("UNIT", MyBase.Unit)
                                    UtilityMgr.AddCustomData("SNTYPE", m_SNType)
                                    m_PanelSerialNumber = Nothing
                                    m_BoardPanelSerialNumber = ""
                                    m_PanelBuilder = New PanelBuilder
                                    m_PanelPartBuilder = Nothing
                                    MyBase.CloseSubForm()
                                    Exit Sub
                                End If
                            Else 'No problem can create panel and board
                                ' m_DoNotCreatePanel is set when the scanned panel or first board
                                ' does not exist in fill-panel mode. It is reported once and then
                                ' cleared, and the form starts afresh as after a failed verification.
                                If m_DoNotCreatePanel Then
                                    m_oErrForm.RaiseError(1000184, m_UnitSN, "frmPUnitSN::txtUnitSN_KeyPress")
                                    ResetFormVariable() : ShowSubForm()
                                    txtUnitSN.Text = ""
                                    txtUnitSN.Focus()
                                    m_DoNotCreatePanel = False
                                Else
                                    ' CreatePanel returned True: the builder needs more scans or
                                    ' the scan was rejected, so only the input is cleared and the
                                    ' collected state is kept.
                                    txtUnitSN.Text = ""
                                    txtUnitSN.Focus()
                                End If
                            End If
                        End If
                    Else 'false
                        ' Raise Error and return false
                        m_oErrForm.RaiseError(1000038, m_UnitSN, "frmPUnitSN::txtUnitSN_KeyPress")
                        txtUnitSN.Text = ""
                        txtUnitSN.Focus()
                    End If
                Else
                    If UCase(txtUnitSN.Text) = "CLOSE BOX" Then
                        UtilityMgr.AddCustomData("CLOSEBOX", "TRUE")
                        MyBase.CloseSubForm()
                        Exit Sub
                    Else
                        ' Raise error and return false
                        m_oErrForm.RaiseError(1000012, "", "frmPUnitSN::txtUnitSN_KeyPress")
                        txtUnitSN.Text = ""
                        txtUnitSN.Focus()
                    End If
                End If
            End If

        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::txtUnitSN_KeyPress", "frmPUnitSN::txtUnitSN_KeyPress")
            ReloadDefaultTaskGroup()
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::txtUnitSN_KeyPress", "frmPUnitSN::txtUnitSN_KeyPress")
            ReloadDefaultTaskGroup()
        End Try

    End Sub

    Private Sub lblSelectPO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSelectPO.Click
        Try
            ' Once access is granted, all custom data is replaced by the SHOWSELECTPO flag before
            ' the task group reloads.
            If CheckAccess("Station", "UnitCreation", "ResetProductionOrder") Then
                UtilityMgr.RemoveAllCustomData()
                UtilityMgr.AddCustomData("SHOWSELECTPO", "TRUE")
                MyBase.ReloadDefaultTaskGroup()
            Else
                txtUnitSN.Text = ""
                txtUnitSN.Focus()
            End If
        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::lblSelectPO_Click", "frmPUnitSN::lblSelectPO_Click")
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::lblSelectPO_Click", "frmPUnitSN::lblSelectPO_Click")
        End Try

    End Sub

    Private Sub lblSelectPN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSelectPN.Click
        Try
            ' Unlike the production order reset, the part number reset keeps the existing custom
            ' data and only adds SHOWSELECTPN.
            If CheckAccess("Station", "UnitCreation", "ResetPartNumber") Then
                UtilityMgr.AddCustomData("SHOWSELECTPN", "TRUE")
                MyBase.ReloadDefaultTaskGroup()
            End If
        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::lblSelecPN_Click", "frmPUnitSN::lblSelecPN_Click")
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::lblSelecPN_Click", "frmPUnitSN::lblSelecPN_Click")
        End Try

    End Sub

    ''' <summary>
    ''' Closes the loaded package as FORCECLOSED, but only when it already holds at least one item.
    ''' It then removes the package-level data, empties the generated serial number and publishes
    ''' the package as Label with CloseBox TRUE before closing.
    ''' </summary>
    Private Sub lblCloseBox_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If CheckAccess() Then
                If Not m_Package Is Nothing Then
                    If m_Package.CurrentCount > 0 Then
                        PackageMgr.UpdatePackageStatus(m_Package, "FORCECLOSED")
                        UtilityMgr.RemoveCustomData("PACKAGELEVEL")
                        UtilityMgr.RemoveCustomData("PACKLEVELPACKAGELEVEL")
                        MyBase.GeneratedSerialNumber = ""
                        UtilityMgr.AddCustomData("Label", m_Package)
                        UtilityMgr.AddCustomData("CloseBox", "TRUE")
                        MyBase.CloseSubForm()
                    Else
                        ' Raise Error and return false
                        m_oErrForm.RaiseError(1000042, "", "frmPUnitSN::lblCLoseBox_Click")
                        txtUnitSN.Focus()
                    End If
                Else
                    ' Raise Error and return false
                    m_oErrForm.RaiseError(1000042, "", "frmPUnitSN::lblCloseBox_Click")
                    txtUnitSN.Focus()
                End If
            End If
        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::lblCloseBox_Click", "frmPUnitSN::lblCloseBox_Click")
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::lblCloseBox_Click", "frmPUnitSN::lblCloseBox_Click")
        End Try

    End Sub

    Private Sub cmdResetBUD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdResetBUD.Click
        ' Sets the persistent ISRESETBUD flag and disables the button. ShowSubForm removes the
        ' flag again at the next showing.
        UtilityMgr.AddPersistentCustomData("ISRESETBUD", True)
        txtUnitSN.Focus()
        cmdResetBUD.Enabled = False
    End Sub

    ''' <summary>
    ''' True when the board serial matches a BOARDUNITPATTERN row, compared with Like after
    ''' uppercasing. With a part given, the task settings are first refreshed for it so that its own
    ''' rows apply; with Nothing, the settings already loaded are used. No matching row, an empty
    ''' collection or an exception gives False.
    ''' </summary>
    Private Function CheckBoardPattern(ByVal BoardSN As String, Optional ByVal aPart As Part = Nothing) As Boolean
        Dim ObjSP As SettingsCollection.Setting
        Dim objUnitPattern As SettingsCollection
        Try
            If Not aPart Is Nothing Then
                MyBase.Task.RefreshSettings(aPart)
            End If

            CheckBoardPattern = False
            objUnitPattern = MyBase.Task.GetSettingCollection("BOARDUNITPATTERN")
            UtilityMgr.AddCustomData("BOARDUNITPATTERN", objUnitPattern)
            For Each ObjSP In objUnitPattern
                ' check the part id pattern
                If BoardSN.ToUpper Like ObjSP.Value.ToUpper Then
                    CheckBoardPattern = True
                    Exit For
                End If
            Next
        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::CheckBoardPattern", "frmPUnitSN::CheckBoardPattern")
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::CheckBoardPattern", "frmPUnitSN::CheckBoardPattern")
        End Try

    End Function

    ''' <summary>
    ''' Builds the panel over several scans. The return value is the reverse of a success flag. True
    ''' means stay on this form, either to wait for more boards or after a rejected scan. False
    ''' means the builder was filled or depanelized below, or an exception or a retrieval scan
    ''' that fails the board pattern set m_booSPPanelError.
    ''' With PANELTYPE "Scan Panel SN" and GETPANELBOARDTYPE TRUE, the scan is the panel and every
    ''' board is generated in one step. With GETPANELBOARDTYPE FALSE, the first scan is the panel
    ''' and each later scan is one board. With any other PANELTYPE, only boards are scanned.
    ''' </summary>
    Private Function CreatePanel() As Boolean
        Try
            CreatePanel = False
            Dim objUnit As Unit
            Dim unitColl As UnitCollection

            'Panel same but board serial different field
            If m_CreatePanel = "TRUE" And m_PanelBoardType = "TRUE" Then
                ' Create a PANEL (if not exists)
                If m_PanelSerialNumber Is Nothing Then
                    ' The scanned unit is reused as the panel when it exists. Otherwise a new
                    ' serial-number unit is created under the form's part and production order.
                    If m_objUnit Is Nothing Then
                        m_PanelSerialNumber = UnitMgr.CreateUnit(m_UnitSN, "SerialNumber", MyBase.Part, MyBase.ProductionOrder, False, Nothing, _
                                                                IIf(m_AllowLoopers = "TRUE", True, False), False, False, "")
                    Else
                        m_PanelSerialNumber = m_objUnit
                    End If

                End If
                ' The panel and production order are given to the builder only once, on the first
                ' scan that reaches this point.
                If m_PanelBuilder.Panel Is Nothing Then
                    m_PanelBuilder.Panel = m_PanelSerialNumber
                    If Not MyBase.ProductionOrder Is Nothing Then
                        m_PanelBuilder.ProductionOrder = MyBase.ProductionOrder
                    End If
                End If
                ' CreatePanelWithGenBoard returns False when every row was added, so the
                ' depanelize or fill step below runs on this same scan.
                CreatePanel = CreatePanelWithGenBoard()
                ' After an error the builder is gone: the panel goes too, so the next scan starts afresh.
                If CreatePanel Then ResetFormVariable() : ShowSubForm()
                'Create panel with board scanned and auto gen(Mix)
            ElseIf m_CreatePanel = "TRUE" And m_PanelBoardType = "FALSE" Then
                ' Scanned-board mode: the first scan sets the panel and returns True to wait for
                ' boards, and the caption becomes SNTEXTCAPTION when CHANGESNINPUTNAME is TRUE. In
                ' fill-panel mode a panel serial that does not exist is not created;
                ' m_DoNotCreatePanel makes the caller report it and restart.
                If m_PanelSerialNumber Is Nothing Then
                    If m_objUnit Is Nothing Then
                        If IsFillPanel Then
                            m_DoNotCreatePanel = True
                            Return True
                        Else
                            m_PanelSerialNumber = UnitMgr.CreateUnit(m_UnitSN, "SerialNumber", MyBase.Part, MyBase.ProductionOrder, False, Nothing, _
                                                                IIf(m_AllowLoopers = "TRUE", True, False), False, False, "")
                        End If
                    Else
                        m_PanelSerialNumber = m_objUnit
                    End If
                End If
                If m_PanelBuilder.Panel Is Nothing Then
                    m_PanelBuilder.Panel = m_PanelSerialNumber
                    If Not MyBase.ProductionOrder Is Nothing Then
                        m_PanelBuilder.ProductionOrder = MyBase.ProductionOrder
                    End If
                    CreatePanel = True
                    If UCase(Me.Task.GetSetting("CHANGESNINPUTNAME")) = "TRUE" Then

                        lblUnitSN.Text = Me.Task.GetSetting("SNTEXTCAPTION")
                    Else
                        lblUnitSN.Text = ConfigurationMgr.GetLabelTextFromCode(1200260)
                    End If
                    Exit Function
                Else
                    ' Each later scan is a board. It must match the board pattern of the current
                    ' group's part and pass ValidateBoardSN before CreatePanelWithScanBoard counts
                    ' it.
                    If Not CheckBoardPattern(txtUnitSN.Text, m_CurrentPart) Then 'false
                        m_oErrForm.RaiseError(1000038, m_UnitSN, "frmPUnitSN::CreatePanel")
                        CreatePanel = True
                        Exit Function
                    End If
                    If Not ValidateBoardSN(1) Then
                        CreatePanel = True
                        Exit Function
                    End If
                    CreatePanel = CreatePanelWithScanBoard()
                End If
            ElseIf m_CreatePanel = "FALSE" Then
                ' Panel-or-board retrieval: after the pattern check CreatePanel stays False, so
                ' the depanelize step below runs on this same scan. A rejected SN sets the error
                ' flag, so the caller starts the form afresh.
                If IsFillPanel And m_RetrieveAllCreatedBoards Then
                    ' Retrieval mode adds no panel parts here. The depanelize step below works
                    ' from the panel serials found by txtUnitSN_KeyPress.
                    If Not MyBase.ProductionOrder Is Nothing Then
                        m_PanelBuilder.ProductionOrder = MyBase.ProductionOrder
                    End If
                    If Not CheckBoardPattern(txtUnitSN.Text, m_CurrentPart) Then 'false
                        m_oErrForm.RaiseError(1000038, m_UnitSN, "frmPUnitSN::CreatePanel")
                        m_booSPPanelError = True
                        Exit Function
                    Else
                        CreatePanel = False
                    End If
                Else
                    ' In fill-panel mode the first board must already exist. Otherwise
                    ' m_DoNotCreatePanel is set and the caller restarts.
                    If IsFillPanel And m_ExistBoardSerialNumberAL.Count = 0 Then
                        objUnit = UnitMgr.GetUnit(txtUnitSN.Text, "ANY", "")
                        If objUnit Is Nothing Then
                            m_DoNotCreatePanel = True
                            Return True
                        End If
                    End If
                    If Not MyBase.ProductionOrder Is Nothing Then
                        m_PanelBuilder.ProductionOrder = MyBase.ProductionOrder
                    End If
                    If Not CheckBoardPattern(txtUnitSN.Text, m_CurrentPart) Then
                        m_oErrForm.RaiseError(1000038, m_UnitSN, "frmPUnitSN::CreatePanel")
                        CreatePanel = True
                        Exit Function
                    Else
                        ' In fill-panel mode, scanning one existing board generates the rest of
                        ' the panel. Otherwise each board is validated and then counted by
                        ' OnlyScanChild.
                        If m_AutoGenBoardsByScanInBoard And IsFillPanel Then
                            ' On success the depanelize step below runs on this same scan. After an
                            ' error the builder is gone, so the next scan starts afresh.
                            CreatePanel = OnlyScanChildNGenBoard()
                            If CreatePanel Then ResetFormVariable() : ShowSubForm()
                        Else
                            If Not ValidateBoardSN(1) Then
                                CreatePanel = True
                                Exit Function
                            End If
                            CreatePanel = OnlyScanChild()
                        End If
                    End If
                End If
            End If

            'OK Now create the panel and the board
            If CreatePanel = False Then
                ' Fill-panel mode hands the builder, both panel serials and the verification
                ' results to clsDepanel.Depanelize. Other modes call UnitMgr.FillPanel, which gets
                ' m_StartToPO converted back to a Boolean through its string form.
                If IsFillPanel Then
                    unitColl = m_clsDepanel.Depanelize(m_TopPanelSN, m_BottomPanelSN, m_PanelBuilder, m_StartToPO, EmployeeMgr.CurrentEmployee.ID, m_BlockContainedMU, m_RetrieveAllCreatedBoards, m_ScanTopNBottomPanel, m_UpdPanelIDField, m_PanelBoardSideInfo, m_CrossBoardSeq, m_booSPPanelError, m_MinusProductionStartQty)
                Else
                    unitColl = UnitMgr.FillPanel(m_PanelBuilder, False, IIf(m_StartToPO.ToString.ToUpper = "TRUE", True, False), IsFillPanel)
                End If
                ' An empty result returns False with the error flag set, so the caller starts the
                ' form afresh, and PRINTPANELSERIALNUMBER is not set for this panel.
                If unitColl.Count <= 0 Then
                    m_booSPPanelError = True
                    Return False
                End If
                UtilityMgr.AddCustomData("PRINTPANELSERIALNUMBER", unitColl)
            End If

        Catch objException As FFException
            ' A duplicate serial is reported, and the input cleared, only while m_AllowCreate is
            ' TRUE; otherwise the form is only validated. Every exception ends with the error flag
            ' set and False returned, so the caller restarts the form.
            If objException.ErrorCode = DuplicateSN Then
                If m_AllowCreate = "TRUE" Then
                    m_oErrForm.RaiseError(objException, "frmPUnitSN::CreatePanel", "frmPUnitSN::CreatePanel")
                    txtUnitSN.Text = ""
                    txtUnitSN.Focus()
                Else
                    Me.Validate()
                End If
            Else
                ' Raise Error and return false
                m_oErrForm.RaiseError(objException, "frmPUnitSN::CreatePanel", "frmPUnitSN::CreatePanel")
            End If
            m_booSPPanelError = True
            CreatePanel = False
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::CreatePanel", "frmPUnitSN::CreatePanel")
            txtUnitSN.Text = ""
            txtUnitSN.Focus()
            m_booSPPanelError = True
            CreatePanel = False
        End Try
    End Function

    ''' <summary>
    ''' Counts one scanned board against the first board group that still needs scans. With group A
    ''' needing 2 and group B needing 1: scan one takes A to 1 and returns True. Scan two takes A to
    ''' 0, builds panel part 1 with quantity 2 and both serials, moves m_CurrentPart to B and
    ''' returns True. Scan three skips A, takes B to 0, builds part 2 and returns False because the
    ''' last group is done.
    ''' </summary>
    Private Function CreatePanelWithScanBoard() As Boolean
        Dim i, ScanCounter, j As Integer
        Dim objPart As Part = Nothing
        Try
            ' True means stay on the form for more scans; only completing the last group returns
            ' False.
            CreatePanelWithScanBoard = True

            For i = 0 To m_BoardPartHT.Count - 1
                ' A group whose remaining count is zero is skipped, whether the count is still the
                ' original string or an integer written back after decrementing.
                If m_BoardCountingHT((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i))) <> "0" Then 'check is required
                    ' The count is decremented by removing and re-adding the key, and the scan is
                    ' then recorded for this group.
                    ScanCounter = CInt(m_BoardCountingHT((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i)))) - 1
                    m_BoardCountingHT.Remove(m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i))
                    m_BoardCountingHT.Add((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i)), ScanCounter)
                    ' The raw text is recorded, not m_UnitSN, so the serial is stored as typed.
                    m_CurrentBoardSerialNumberAL.Add(txtUnitSN.Text)
                    If ScanCounter = 0 Then
                        m_PanelPartBuilder = m_PanelBuilder.CreatePanelPart
                        m_PanelPartBuilder.Sequence = i + 1
                        m_PanelPartBuilder.Quantity = CInt(m_BoardQuantityHT((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i))))

                        ' In fill-panel mode with GetPartFromPS, the panel part takes the panel's
                        ' parent part. If there is none, the count and the serial are rolled back
                        ' through ValidateBoardSN(2) and True is returned, so the board can be
                        ' scanned again.
                        If m_GetPartFrmPStructure And IsFillPanel Then
                            objPart = m_clsDepanel.GetParentPart(m_PanelBuilder.Panel.ID)
                            If objPart Is Nothing Then
                                m_oErrForm.RaiseError(1000224, "frmPUnitSN::CreatePanelWithScanBoard", "frmPUnitSN::CreatePanelWithScanBoard")
                                ScanCounter = CInt(m_BoardCountingHT((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i)))) + 1
                                m_BoardCountingHT.Remove(m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i))
                                m_BoardCountingHT.Add((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i)), ScanCounter)
                                ValidateBoardSN(2)
                                Return True
                            Else
                                m_PanelPartBuilder.part = objPart
                            End If
                        Else
                            ' Otherwise the configured part and revision are used, falling back to
                            ' the production order's part and then to the form's part. If none is
                            ' found, the part stays Nothing.
                            If Not PartMgr.GetPart(m_BoardPartHT(i).ToString, m_PanelPartRevisionHT(i).ToString) Is Nothing Then
                                m_PanelPartBuilder.part = PartMgr.GetPart(m_BoardPartHT(i).ToString, m_PanelPartRevisionHT(i).ToString)
                            ElseIf Not MyBase.ProductionOrder Is Nothing Then
                                m_PanelPartBuilder.part = MyBase.ProductionOrder.Part
                            ElseIf Not MyBase.Part Is Nothing Then
                                m_PanelPartBuilder.part = MyBase.Part
                            End If
                        End If

                        m_PanelPartBuilder.Mask = ""
                        m_PanelPartBuilder.Format = ""
                        m_PanelPartBuilder.SNFormat = ""
                        For j = 0 To m_CurrentBoardSerialNumberAL.Count - 1
                            m_PanelPartBuilder.Addunit(m_CurrentBoardSerialNumberAL(j).ToString)
                        Next
                        ' Each group gets one unit-detail pair, taken from the same row index.
                        m_PanelPartBuilder.AddUnitDetail(m_PanelUnitDetailFieldHT(i).ToString, m_PanelUnitDetailHT(i).ToString)
                        m_PanelBuilder.AddPanelPart(m_PanelPartBuilder)
                        m_CurrentBoardSerialNumberAL.Clear()
                        If IsFillPanel Then
                            ' Fill-panel mode rejects a group whose quantity is below
                            ' m_NumberOfBoardsNeedToCreate: with 4 boards needed and a quantity of
                            ' 3, the scan is rolled back and the form reset. Otherwise the panel
                            ' serial becomes the top panel, and the part falls back to the panel's
                            ' part. The panel's own production order is used, or starting to a
                            ' production order is switched off when the panel has none.
                            If m_NumberOfBoardsNeedToCreate > m_PanelPartBuilder.Quantity Then
                                m_oErrForm.RaiseError(1000226, "frmPUnitSN::CreatePanelWithScanBoard", "frmPUnitSN::CreatePanelWithScanBoard")
                                ScanCounter = CInt(m_BoardCountingHT((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i)))) + 1
                                m_BoardCountingHT.Remove(m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i))
                                m_BoardCountingHT.Add((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i)), ScanCounter)
                                ValidateBoardSN(2)
                                ' No rescan can fit this panel: the form starts afresh for the next one.
                                ResetFormVariable() : ShowSubForm()
                                Return True
                            Else
                                m_TopPanelSN = m_PanelBuilder.Panel.SerialNumber
                                If m_PanelPartBuilder.Part Is Nothing Then
                                    m_PanelPartBuilder.Part = m_PanelBuilder.Panel.Part
                                End If
                                If m_PanelBuilder.Panel.ProductionOrder Is Nothing Then
                                    If m_StartToPO Then
                                        m_StartToPO = False
                                    End If
                                Else
                                    m_PanelBuilder.ProductionOrder = m_PanelBuilder.Panel.ProductionOrder
                                End If
                                ' Starting to a production order with more than one board in the
                                ' part sets m_MinusProductionStartQty for Depanelize.
                                If m_StartToPO And m_PanelPartBuilder.Quantity > 1 Then
                                    m_MinusProductionStartQty = True
                                End If
                            End If
                        End If

                        ' Only finishing the last configured group ends the build. Otherwise the
                        ' next group's part becomes m_CurrentPart for the next pattern check.
                        If i = m_BoardPartHT.Count - 1 And ScanCounter = 0 Then
                            CreatePanelWithScanBoard = False
                        Else
                            m_CurrentPart = PartMgr.GetPart(m_BoardPartHT.Item(i + 1).ToString, m_PanelPartRevisionHT.Item(i + 1).ToString)
                        End If
                        Exit For
                    Else
                        Exit For
                    End If
                Else
                    Continue For
                End If
            Next i

            ' Each scan that reaches this line, including the one completing the panel, is listed
            ' in lstBoardSN.
            lstBoardSN.Items.Add(txtUnitSN.Text)

        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::CreatePanelWithScanBoard", "frmPUnitSN::CreatePanelWithScanBoard")
            ' The handlers undo this scan. The group count goes back up by one and
            ' ValidateBoardSN(2) removes the serial from both lists, so the same board can be
            ' scanned again. The row index i is the group being processed when the error occurred.
            ScanCounter = CInt(m_BoardCountingHT((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i)))) + 1
            m_BoardCountingHT.Remove(m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i))
            m_BoardCountingHT.Add((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i)), ScanCounter)
            ValidateBoardSN(2)
            Return True
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::CreatePanelWithScanBoard", "frmPUnitSN::CreatePanelWithScanBoard")
            ScanCounter = CInt(m_BoardCountingHT((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i)))) + 1
            m_BoardCountingHT.Remove(m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i))
            m_BoardCountingHT.Add((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i)), ScanCounter)
            ValidateBoardSN(2)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Generates every board of the panel in one step, with one panel part per generation row
    ''' taking its quantity, serial format, mask, board format and unit detail from that row.
    ''' Returns False on success. On any error the builder is replaced, the error reported and True
    ''' returned, which CreatePanel turns into a full restart.
    ''' </summary>
    Private Function CreatePanelWithGenBoard() As Boolean
        Try
            CreatePanelWithGenBoard = False
            Dim i As Integer
            Dim objPart As Part = Nothing
            ' Must run before the loop, because it changes the first row's board count, which
            ' becomes the first part's quantity.
            DeductCrossBoardQty()
            For i = 0 To m_PanelNoOfBoardHT.Count - 1
                m_PanelPartBuilder = m_PanelBuilder.CreatePanelPart
                m_PanelPartBuilder.Sequence = i + 1
                ' The count was stored as text, after any cross-board deduction for the first row.
                m_PanelPartBuilder.Quantity = CInt(m_PanelNoOfBoardHT(i).ToString)

                ' In fill-panel mode with GetPartFromPS, every row takes the panel's parent part.
                ' Without one, the build is abandoned.
                If m_GetPartFrmPStructure And IsFillPanel Then
                    objPart = m_clsDepanel.GetParentPart(m_PanelBuilder.Panel.ID)
                    If objPart Is Nothing Then
                        m_oErrForm.RaiseError(1000224, "frmPUnitSN::CreatePanelWithGenBoard", "frmPUnitSN::CreatePanelWithGenBoard")
                        m_PanelBuilder = New PanelBuilder
                        m_PanelPartBuilder = Nothing
                        CreatePanelWithGenBoard = True
                        Exit Function
                    Else
                        m_PanelPartBuilder.part = objPart
                    End If
                Else
                    If Not PartMgr.GetPart(m_PanelPartHT(i).ToString, m_PanelPartRevisionHT(i).ToString) Is Nothing Then
                        m_PanelPartBuilder.part = PartMgr.GetPart(m_PanelPartHT(i).ToString, m_PanelPartRevisionHT(i).ToString)
                    ElseIf Not MyBase.ProductionOrder Is Nothing Then
                        m_PanelPartBuilder.part = MyBase.ProductionOrder.Part
                    ElseIf Not MyBase.Part Is Nothing Then
                        m_PanelPartBuilder.part = MyBase.Part
                    End If
                End If

                m_PanelPartBuilder.SNFormat = m_PanelSNFormatHT(i).ToString
                m_PanelPartBuilder.Mask = m_PanelSNMaskHT(i).ToString
                m_PanelPartBuilder.Format = m_PanelBoardFormatHT(i).ToString
                m_PanelPartBuilder.AddUnitDetail(m_PanelUnitDetailFieldHT(i).ToString, m_PanelUnitDetailHT(i).ToString)
                m_PanelBuilder.AddPanelPart(m_PanelPartBuilder)
                If IsFillPanel Then
                    ' Fill-panel check: the row quantity plus the cross boards must cover the
                    ' boards to create. With a quantity of 4 and 1 cross board, 5 needed passes
                    ' and 6 fails.
                    If m_NumberOfBoardsNeedToCreate > (m_PanelPartBuilder.Quantity + m_NumOfCrossBoard) Then
                        m_oErrForm.RaiseError(1000226, "frmPUnitSN::CreatePanelWithGenBoard", "frmPUnitSN::CreatePanelWithGenBoard")
                        m_PanelBuilder = New PanelBuilder
                        m_PanelPartBuilder = Nothing
                        CreatePanelWithGenBoard = True
                        Exit Function
                    Else
                        ' Same follow-up as in CreatePanelWithScanBoard: the panel serial becomes
                        ' the top panel, the part falls back to the panel's part, and the
                        ' production order comes from the panel or starting to it is switched off.
                        m_TopPanelSN = m_PanelBuilder.Panel.SerialNumber
                        If m_PanelPartBuilder.Part Is Nothing Then
                            m_PanelPartBuilder.Part = m_PanelBuilder.Panel.Part
                        End If
                        If m_PanelBuilder.Panel.ProductionOrder Is Nothing Then
                            If m_StartToPO Then
                                m_StartToPO = False
                            End If
                        Else
                            m_PanelBuilder.ProductionOrder = m_PanelBuilder.Panel.ProductionOrder
                        End If
                        If m_StartToPO And m_PanelPartBuilder.Quantity > 1 Then
                            m_MinusProductionStartQty = True
                        End If
                    End If
                End If
            Next

        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::CreatePanelWithGenBoard", "frmPUnitSN::CreatePanelWithGenBoard")
            m_PanelBuilder = New PanelBuilder
            m_PanelPartBuilder = Nothing
            CreatePanelWithGenBoard = True
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::CreatePanelWithGenBoard", "frmPUnitSN::CreatePanelWithGenBoard")
            m_PanelBuilder = New PanelBuilder
            m_PanelPartBuilder = Nothing
            CreatePanelWithGenBoard = True
        End Try
    End Function

    ''' <summary>
    ''' Counts scanned boards the same way as CreatePanelWithScanBoard, but without a parent-part
    ''' lookup. In fill-panel mode it takes the panel from the first board of a completed group.
    ''' Returns False only when the last group is complete; rejected or failed scans are rolled back
    ''' and return True.
    ''' </summary>
    Private Function OnlyScanChild() As Boolean
        Dim i, ScanCounter, j As Integer
        Try
            OnlyScanChild = True
            For i = 0 To m_BoardPartHT.Count - 1
                If m_BoardCountingHT((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i))) <> "0" Then 'check is required
                    ScanCounter = CInt(m_BoardCountingHT((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i)))) - 1
                    m_BoardCountingHT.Remove(m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i))
                    m_BoardCountingHT.Add((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i)), ScanCounter)
                    m_CurrentBoardSerialNumberAL.Add(txtUnitSN.Text)
                    If ScanCounter = 0 Then
                        m_PanelPartBuilder = m_PanelBuilder.CreatePanelPart
                        m_PanelPartBuilder.Sequence = i + 1
                        m_PanelPartBuilder.Quantity = CInt(m_BoardQuantityHT((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i))))

                        If Not PartMgr.GetPart(m_BoardPartHT(i).ToString, m_PanelPartRevisionHT(i).ToString) Is Nothing Then
                            m_PanelPartBuilder.part = PartMgr.GetPart(m_BoardPartHT(i).ToString, m_PanelPartRevisionHT(i).ToString)
                        ElseIf Not MyBase.ProductionOrder Is Nothing Then
                            m_PanelPartBuilder.part = MyBase.ProductionOrder.Part
                        ElseIf Not MyBase.Part Is Nothing Then
                            m_PanelPartBuilder.part = MyBase.Part
                        End If

                        m_PanelPartBuilder.Mask = ""
                        m_PanelPartBuilder.Format = ""
                        m_PanelPartBuilder.SNFormat = ""
                        For j = 0 To m_CurrentBoardSerialNumberAL.Count - 1
                            m_PanelPartBuilder.Addunit(m_CurrentBoardSerialNumberAL(j).ToString)
                        Next
                        m_PanelPartBuilder.AddUnitDetail(m_PanelUnitDetailFieldHT(i).ToString, m_PanelUnitDetailHT(i).ToString)
                        m_PanelBuilder.AddPanelPart(m_PanelPartBuilder)
                        If IsFillPanel Then
                            If m_NumberOfBoardsNeedToCreate > m_PanelPartBuilder.Quantity Then
                                m_oErrForm.RaiseError(1000226, "frmPUnitSN::OnlyScanChild", "frmPUnitSN::OnlyScanChild")
                                ScanCounter = CInt(m_BoardCountingHT((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i)))) + 1
                                m_BoardCountingHT.Remove(m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i))
                                m_BoardCountingHT.Add((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i)), ScanCounter)
                                ValidateBoardSN(2)
                                ' No rescan can fit this panel: the form starts afresh for the next one.
                                ResetFormVariable() : ShowSubForm()
                                Return True
                            Else
                                ' The panel that holds the group's first board becomes the
                                ' builder's panel, and m_UpdPanelIDField is set for Depanelize.
                                Dim objUnitPanel As Unit = UnitMgr.GetPanel(m_CurrentBoardSerialNumberAL(0).ToString)
                                m_PanelBuilder.Panel = objUnitPanel
                                m_UpdPanelIDField = True
                                m_TopPanelSN = objUnitPanel.SerialNumber
                                If m_PanelPartBuilder.Part Is Nothing Then
                                    m_PanelPartBuilder.Part = m_PanelBuilder.Panel.Part
                                End If
                                If m_PanelBuilder.Panel.ProductionOrder Is Nothing Then
                                    If m_StartToPO Then
                                        m_StartToPO = False
                                    End If
                                Else
                                    m_PanelBuilder.ProductionOrder = m_PanelBuilder.Panel.ProductionOrder
                                End If
                            End If
                        End If
                        ' The group's serial list is cleared only after the fill-panel branch,
                        ' which needs its first entry.
                        m_CurrentBoardSerialNumberAL.Clear()
                        If i = m_BoardPartHT.Count - 1 And ScanCounter = 0 Then
                            OnlyScanChild = False
                        Else
                            m_CurrentPart = PartMgr.GetPart(m_BoardPartHT.Item(i + 1).ToString, m_PanelPartRevisionHT.Item(i + 1).ToString)
                        End If
                        Exit For
                    Else
                        Exit For
                    End If
                Else
                    Continue For
                End If
            Next i
            ' The first board scanned for this panel is remembered, so that txtUnitSN_KeyPress can
            ' later look up its panel.
            If m_BoardPanelSerialNumber = "" Then
                m_BoardPanelSerialNumber = txtUnitSN.Text
            End If
            lstBoardSN.Items.Add(txtUnitSN.Text)
        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::OnlyScanChild", "frmPUnitSN::OnlyScanChild")
            ScanCounter = CInt(m_BoardCountingHT((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i)))) + 1
            m_BoardCountingHT.Remove(m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i))
            m_BoardCountingHT.Add((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i)), ScanCounter)
            ValidateBoardSN(2)
            Return True
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::OnlyScanChild", "frmPUnitSN::OnlyScanChild")
            ScanCounter = CInt(m_BoardCountingHT((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i)))) + 1
            m_BoardCountingHT.Remove(m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i))
            m_BoardCountingHT.Add((m_BoardPartHT.Item(i) + m_PanelPartRevisionHT.Item(i) + m_PanelUnitDetailHT.Item(i) + m_PanelUnitDetailFieldHT.Item(i)), ScanCounter)
            ValidateBoardSN(2)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' In fill-panel mode one scanned existing board stands for the whole panel. For each
    ''' generation row, a panel part is generated with one board fewer than the row count, the
    ''' scanned board's panel becomes the builder's panel, and m_BoardPanelSerialNumber records that
    ''' panel's serial. Returns False on success, and True after an error with the builder replaced.
    ''' </summary>
    Private Function OnlyScanChildNGenBoard() As Boolean
        Try
            Dim i As Integer
            Dim NoOfBoard As Integer
            Dim UnitPanel As Unit

            OnlyScanChildNGenBoard = False
            ' Cross boards are deducted from the first row before its count is read in the loop.
            DeductCrossBoardQty()
            For i = 0 To m_PanelNoOfBoardHT.Count - 1
                m_PanelPartBuilder = m_PanelBuilder.CreatePanelPart
                m_PanelPartBuilder.Sequence = i + 1
                NoOfBoard = CInt(m_PanelNoOfBoardHT(i).ToString)
                ' Example: with a row count of 5 and no cross boards, 5 boards needed passes and
                ' the part gets quantity 4, one less than the row count. 6 needed fails and the
                ' builder is replaced.
                If m_NumberOfBoardsNeedToCreate > (NoOfBoard + m_NumOfCrossBoard) Then
                    m_oErrForm.RaiseError(1000226, "frmPUnitSN::OnlyScanChildNGenBoard", "frmPUnitSN::OnlyScanChildNGenBoard")
                    m_PanelBuilder = New PanelBuilder
                    m_PanelPartBuilder = Nothing
                    OnlyScanChildNGenBoard = True
                    Exit Function
                Else
                    m_PanelPartBuilder.Quantity = NoOfBoard - 1
                    If Not PartMgr.GetPart(m_PanelPartHT(i).ToString, m_PanelPartRevisionHT(i).ToString) Is Nothing Then
                        m_PanelPartBuilder.part = PartMgr.GetPart(m_PanelPartHT(i).ToString, m_PanelPartRevisionHT(i).ToString)
                    ElseIf Not MyBase.ProductionOrder Is Nothing Then
                        m_PanelPartBuilder.part = MyBase.ProductionOrder.Part
                    ElseIf Not MyBase.Part Is Nothing Then
                        m_PanelPartBuilder.part = MyBase.Part
                    End If
                    ' The panel is looked up from the scan for every row. The fallback to the
                    ' panel's part is applied only on the first row, while
                    ' m_BoardPanelSerialNumber is still empty.
                    UnitPanel = UnitMgr.GetPanel(txtUnitSN.Text)
                    m_PanelBuilder.Panel = UnitPanel
                    m_UpdPanelIDField = True
                    m_TopPanelSN = UnitPanel.SerialNumber
                    If m_BoardPanelSerialNumber = "" Then
                        m_BoardPanelSerialNumber = m_TopPanelSN
                        If m_PanelPartBuilder.Part Is Nothing Then
                            m_PanelPartBuilder.Part = m_PanelBuilder.Panel.Part
                        End If
                    End If
                    If m_PanelBuilder.Panel.ProductionOrder Is Nothing Then
                        If m_StartToPO Then
                            m_StartToPO = False
                        End If
                    Else
                        m_PanelBuilder.ProductionOrder = m_PanelBuilder.Panel.ProductionOrder
                    End If
                    m_PanelPartBuilder.SNFormat = m_PanelSNFormatHT(i).ToString
                    m_PanelPartBuilder.Mask = m_PanelSNMaskHT(i).ToString
                    m_PanelPartBuilder.Format = m_PanelBoardFormatHT(i).ToString
                    m_PanelPartBuilder.AddUnitDetail(m_PanelUnitDetailFieldHT(i).ToString, m_PanelUnitDetailHT(i).ToString)
                    m_PanelBuilder.AddPanelPart(m_PanelPartBuilder)
                End If
            Next
            If m_BoardPanelSerialNumber = "" Then
                m_BoardPanelSerialNumber = txtUnitSN.Text
            End If
        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::OnlyScanChildNGenBoard", "frmPUnitSN::OnlyScanChildNGenBoard")
            m_PanelBuilder = New PanelBuilder
            m_PanelPartBuilder = Nothing
            OnlyScanChildNGenBoard = True
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::OnlyScanChildNGenBoard", "frmPUnitSN::OnlyScanChildNGenBoard")
            m_PanelBuilder = New PanelBuilder
            m_PanelPartBuilder = Nothing
            OnlyScanChildNGenBoard = True
        End Try
    End Function


    ''' <summary>
    ''' State 1 admits a board serial. An existing unit is accepted only as the first serial of a
    ''' fill-panel build, where it is recorded, and is rejected otherwise. A new serial is rejected
    ''' if it was already scanned for this panel, and is recorded otherwise. State 2 removes the
    ''' current text from both serial lists, undoing a counted scan. Any other state does nothing
    ''' and returns True.
    ''' </summary>
    Private Function ValidateBoardSN(ByVal State As Integer) As Boolean
        Dim objUnit As Unit
        Try
            If State = 1 Then
                objUnit = UnitMgr.GetUnit(txtUnitSN.Text, "ANY", "")
                If Not objUnit Is Nothing Then
                    If IsFillPanel And m_ExistBoardSerialNumberAL.Count = 0 Then
                        m_ExistBoardSerialNumberAL.Add(txtUnitSN.Text)
                        Return True
                    Else
                        m_oErrForm.RaiseError(1000099, txtUnitSN.Text, "frmPUnitSN::ValidateBoardSN")
                        Return False
                    End If
                Else
                    ' Contains compares exactly, so the same serial typed in a different case
                    ' counts as new.
                    If m_ExistBoardSerialNumberAL.Contains(txtUnitSN.Text) Then
                        m_oErrForm.RaiseError(1000101, txtUnitSN.Text, "frmPUnitSN::ValidateBoardSN")
                        Return False
                    End If
                    ' this check is to make sure does not create same sn
                    m_ExistBoardSerialNumberAL.Add(txtUnitSN.Text)
                End If
            ElseIf State = 2 Then
                m_ExistBoardSerialNumberAL.Remove(txtUnitSN.Text)
                m_CurrentBoardSerialNumberAL.Remove(txtUnitSN.Text)
            End If

            Return True

        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::ValidateBoardSN", "frmPUnitSN::ValidateBoardSN")
            Return False
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::ValidateBoardSN", "frmPUnitSN::ValidateBoardSN")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Clears everything collected for one panel, including the verification fields that
    ''' DisposeObject keeps. Every caller follows it with ShowSubForm, which reloads the settings;
    ''' until then the settings flags read "FALSE" and the row tables are empty.
    ''' </summary>
    Private Sub ResetFormVariable()
        Try
            'Reset Global SettingOne Time Variable
            m_AllowCreate = "FALSE"
            m_CheckLine = "FALSE"
            m_CheckProductionOrder = "FALSE"
            m_AllowLoopers = "FALSE"
            m_PartCounter = 0
            m_PartHT = New Hashtable
            m_NoOfBoardHT = New Hashtable
            m_BoardPartHT = New Hashtable
            m_PanelNoOfBoardHT = New Hashtable
            m_PanelPartHT = New Hashtable
            m_PanelPartRevisionHT = New Hashtable
            m_PanelSNFormatHT = New Hashtable
            m_PanelSNMaskHT = New Hashtable
            m_PanelBoardFormatHT = New Hashtable
            m_PanelUnitDetailHT = New Hashtable
            m_PanelUnitDetailFieldHT = New Hashtable
            m_BoardCountingHT = New Hashtable
            m_BoardQuantityHT = New Hashtable
            m_PanelBuilder = New PanelBuilder
            m_PanelPartBuilder = Nothing
            m_ExistBoardSerialNumberAL.Clear()
            m_CurrentBoardSerialNumberAL.Clear()
            m_ScanNoOfBoardSN = Nothing
            m_ScanBoardPart = Nothing
            m_ScanBoardPartRevision = Nothing
            m_ScanBoardUnitDetail = Nothing
            m_ScanBoardUnitDetailField = Nothing
            m_PanelNoOfBoard = Nothing
            m_PanelPart = Nothing
            m_PanelPartRevision = Nothing
            m_PanelSNFormat = Nothing
            m_PanelSNMask = Nothing
            m_PanelBoardFormat = Nothing
            m_PanelUnitDetail = Nothing
            m_PanelUnitDetailField = Nothing
            m_PanelSerialNumber = Nothing
            m_DepanelizeValidationDone = False
            m_BothPanelDoneChecking = False
            m_UpdPanelIDField = False
            m_TopPanelSN = ""
            m_BottomPanelSN = ""
            m_PanelBoardSideInfo = ""
            m_CrossBoardSeq = ""
            m_NumOfCrossBoard = 0
            m_NumberOfBoardsNeedToCreate = 0
            lstBoardSN.Items.Clear()
            m_MinusProductionStartQty = False
        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::ResetFormVariable", "frmPUnitSN::ResetFormVariable")
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::ResetFormVariable", "frmPUnitSN::ResetFormVariable")
        End Try
    End Sub


    ''' <summary>
    ''' Runs the pattern check and, when the unit exists, the routing check. Only a failed routing
    ''' check or an exception returns False. A pattern mismatch or an unknown serial still returns
    ''' True, and m_objUnit keeps the looked-up unit.
    ''' </summary>
    Private Function CheckPanel(ByVal Unit As String) As Boolean
        Try
            CheckPanel = False
            If CheckPattern() Then 'true
                m_objUnit = UnitMgr.GetUnit(Unit, m_SNType, "")
                If Not m_objUnit Is Nothing Then
                    If Not CheckRouting() Then
                        Exit Function
                    End If
                End If
            End If
            CheckPanel = True
        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::CheckPanel", "frmPUnitSN::CheckPanel")
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::CheckPanel", "frmPUnitSN::CheckPanel")
        End Try

    End Function

    ''' <summary>
    ''' Resets the scan, settings and builder fields for a new showing. It leaves untouched the top
    ''' and bottom panel serials, the verification flags, the cross-board fields and the option
    ''' flags that GetGlobalSetting only ever sets to True.
    ''' </summary>
    Private Sub DisposeObject()
        Try
            m_UnitSN = ""
            m_objUnit = Nothing
            m_AllowCreate = "FALSE"
            m_CheckLine = "FALSE"
            m_CheckProductionOrder = "FALSE"
            m_Pattern = ""
            m_StartToPO = True
            m_AllowLoopers = "FALSE"
            m_Package = Nothing
            m_PartHT = New Hashtable
            m_PartCounter = 0
            m_SNType = ""
            m_CreatePanel = ""
            m_PanelBoardType = ""
            m_ScanNoOfBoardSN = Nothing
            m_ScanBoardPart = Nothing
            m_ScanBoardPartRevision = Nothing
            m_ScanBoardUnitDetail = Nothing
            m_ScanBoardUnitDetailField = Nothing
            m_PanelNoOfBoard = Nothing
            m_PanelPart = Nothing
            m_PanelPartRevision = Nothing
            m_PanelSNFormat = Nothing
            m_PanelSNMask = Nothing
            m_PanelBoardFormat = Nothing
            m_PanelUnitDetail = Nothing
            m_PanelUnitDetailField = Nothing
            m_NoOfBoardHT = New Hashtable
            m_BoardPartHT = New Hashtable
            m_PanelSerialNumber = Nothing
            m_BoardPanelSerialNumber = ""
            m_PanelNoOfBoardHT = New Hashtable
            m_PanelPartHT = New Hashtable
            m_PanelPartRevisionHT = New Hashtable
            m_PanelSNFormatHT = New Hashtable
            m_PanelSNMaskHT = New Hashtable
            m_PanelBoardFormatHT = New Hashtable
            m_PanelUnitDetailHT = New Hashtable
            m_PanelUnitDetailFieldHT = New Hashtable
            m_BoardCountingHT = New Hashtable
            m_BoardQuantityHT = New Hashtable
            m_booSPPanelError = False
            m_ExistBoardSerialNumberAL = New ArrayList
            m_CurrentBoardSerialNumberAL = New ArrayList
            m_PanelBuilder = New PanelBuilder
            m_PanelPartBuilder = Nothing
            m_CurrentPart = Nothing

        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::DisposeObject", "DisposeObject")
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::DisposeObject", "DisposeObject")
        End Try

    End Sub

    ''' <summary>
    ''' Bottom panel scan. On Enter, a non-empty serial that passes CheckPanel marks both panels as
    ''' checked and re-runs txtUnitSN_KeyPress with the same Enter key, so the top serial still in
    ''' txtUnitSN goes on into pattern, verification and panel processing. A failing bottom serial
    ''' is cleared for a rescan while the top one is restored, and an empty one is reported. Once
    ''' both are checked, further Enter presses here do nothing beyond the lookup.
    ''' </summary>
    Private Sub txtBottomPanel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBottomPanel.KeyPress
        Try
            If Asc(e.KeyChar) = Windows.Forms.Keys.Enter Then
                m_BottomPanelSN = txtBottomPanel.Text
                If m_BottomPanelSN <> "" Then
                    ' m_objUnit is looked up here and again inside CheckPanel. Every path that
                    ' checks the bottom panel clears it before leaving.
                    m_objUnit = UnitMgr.GetUnit(m_BottomPanelSN, m_SNType, "")
                    If Not m_BothPanelDoneChecking Then
                        If CheckPanel(m_BottomPanelSN) Then
                            m_BothPanelDoneChecking = True
                            m_objUnit = Nothing
                            txtUnitSN_KeyPress(sender, e)
                            Exit Sub
                        Else
                            txtUnitSN.Text = m_TopPanelSN
                            m_BothPanelDoneChecking = False
                            txtBottomPanel.Text = ""
                            txtBottomPanel.Focus()
                            m_BottomPanelSN = ""
                            m_objUnit = Nothing
                            Exit Sub
                        End If
                    End If
                Else
                    ' Raise Error and return false
                    m_oErrForm.RaiseError(1000225, "", "frmPUnitSN::txtBottomPanel_KeyPress")
                    txtBottomPanel.Text = ""
                    txtBottomPanel.Focus()
                    m_objUnit = Nothing
                    Exit Sub
                End If
            End If
        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::txtBottomPanel_KeyPress", "frmPUnitSN::txtBottomPanel_KeyPress")
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::txtBottomPanel_KeyPress", "frmPUnitSN::txtBottomPanel_KeyPress")
        End Try
    End Sub

    ''' <summary>
    ''' Leaves the Continue screen that ShowSubForm shows when it publishes SecondPanel, by closing
    ''' the subform.
    ''' </summary>
    Private Sub btnContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinue.Click
        Try
            MyBase.CloseSubForm()
        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmEXT1PUnitSN::btnContinue_Click", "frmEXT1PUnitSN::btnContinue_Click")
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmEXT1PUnitSN::btnContinue_Click", "frmEXT1PUnitSN::btnContinue_Click")
        End Try
    End Sub

    ''' <summary>
    ''' With cross boards present and SKIPGENCROSSSN set, subtracts them from the first generation
    ''' row's board count and stores the result back as a string: "6" with 2 cross boards becomes
    ''' "4". Because the stored value itself changes, each call deducts again until GetGlobalSetting
    ''' rebuilds the table.
    ''' </summary>
    Private Sub DeductCrossBoardQty()
        Dim intNoOfBoard As Integer = 0

        Try
            If m_NumOfCrossBoard > 0 And m_SkipGenCrossBoardSN Then
                intNoOfBoard = CInt(m_PanelNoOfBoardHT(0).ToString)
                intNoOfBoard = intNoOfBoard - m_NumOfCrossBoard
                m_PanelNoOfBoardHT(0) = CStr(intNoOfBoard)
            End If
        Catch objException As FFException
            m_oErrForm.RaiseError(objException, "frmPUnitSN::DeductCrossBoardQty", "frmPUnitSN::DeductCrossBoardQty")
        Catch exception As Exception
            m_oErrForm.RaiseError(exception, "frmPUnitSN::DeductCrossBoardQty", "frmPUnitSN::DeductCrossBoardQty")
        End Try
    End Sub

#End Region
End Class
End Namespace
