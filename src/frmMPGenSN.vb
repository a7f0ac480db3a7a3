' Asks the operator how many units to create, then creates them one at a time. Each unit gets a
' serial number drawn from the configured format for the current production order or part.
' ShowSubForm must run first: it reads the task settings into the fields through GetGlobalSetting
' and then shows the form, which raises Load. The remaining count is kept in the shared custom
' data entry SNQTY, so each unit created closes the form and the next load creates the following
' one until the count reaches zero. A serial number obtained by GetNewSN is held in SerialNumber,
' so CreateUnit's error handlers can return it through ReuseSerialNumber when REUSESN is TRUE.
Option Strict Off
Option Explicit On

Imports FlexFlow
Imports FlexFlow.ConfigurationMgr
Imports ErrorMessage_Form
Imports FlexFlow.SettingsCollection
Imports FlexFlow.ProductionOrderMgr


Namespace Input
Public Class frmMPGenSN

    ''' <summary>
    ''' Shared error dialog that the form's handlers use for FlexFlow exceptions and numbered error
    ''' codes.
    ''' </summary>
    Dim m_oErrForm As New ErrorMessage_Form.frmErrorMessage
    Dim m_AllowLoopers As String
    ''' <summary>
    ''' Starts as FALSE, which hides the count panel on load. GetGlobalSetting overwrites it with
    ''' the ALLOWCREATE setting and then forces it to TRUE once the board settings check passes.
    ''' </summary>
    Dim m_AllowCreate As String = "FALSE"
    Dim m_objUnit As FlexFlow.Unit
    Dim m_UnitSN As String
    Dim m_SNFormat As String
    Dim m_GeneratedSN As String
    ''' <summary>
    ''' True only when STARTTOPO is TRUE and creation is allowed. It is passed to UnitMgr.CreateUnit
    ''' for each new unit.
    ''' </summary>
    Dim m_StartToPO As Boolean = False
    Dim m_SN_Type As String
    Dim m_GenSNType As String
    Dim m_GetSNNameFromTable As String
    Dim m_SNByAttribute As String
    Dim m_CreatePanel As String
    Dim m_PanelNoOfBoard As SettingsCollection
    Dim m_PanelPart As SettingsCollection
    Dim m_PanelPartRevision As SettingsCollection
    Dim m_PanelSNFormat As SettingsCollection
    Dim m_PanelSNMask As SettingsCollection
    Dim m_PanelBoardFormat As SettingsCollection
    Dim m_PanelUnitDetail As SettingsCollection
    Dim m_PanelUnitDetailField As SettingsCollection
    ''' <summary>
    ''' Each of these tables maps a 0-based position to the value of the matching setting
    ''' collection, in the collection's enumeration order. For example, the third GenBOARDPART entry
    ''' is stored under key 2.
    ''' </summary>
    Dim m_PanelNoOfBoardHT As New Hashtable
    Dim m_PanelPartHT As New Hashtable
    Dim m_PanelPartRevisionHT As New Hashtable
    Dim m_PanelSNFormatHT As New Hashtable
    Dim m_PanelSNMaskHT As New Hashtable
    Dim m_PanelBoardFormatHT As New Hashtable
    Dim m_PanelUnitDetailHT As New Hashtable
    Dim m_PanelUnitDetailFieldHT As New Hashtable
    Dim m_SNtype As String
    ''' <summary>
    ''' Hold REUSESN and REUSESNBYSTATION, upper-cased. GetGlobalSetting turns an empty value into
    ''' FALSE so the CBool call in GetNewSN gets a convertible string.
    ''' </summary>
    Dim m_ReuseSN As String
    Dim m_ReUseSNByStation As String
    Dim m_booSPPanelError As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Continues a run in progress before anything is shown. If SNQTY holds a positive count,
    ''' another unit is created at once and the form closes without showing the panel. A count of
    ''' zero or less ends the run: the entry is removed and the count panel is shown. Example: after
    ''' the operator asks for 3 units, SNQTY goes 2, 1, 0 over the first entry and two loads, and
    ''' the next load removes it.
    ''' </summary>
    Private Sub frmMPGenSN_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Dim NoOfSN As Integer

            'Start_CheckSNQty
            Dim SNQty As String

            SNQty = CStr(FlexFlow.UtilityMgr.GetCustomData("SNQTY"))

            ' When GetCustomData yields Nothing, CStr keeps it Nothing, so this block is skipped.
            ' A non-numeric entry makes CInt throw, which ends in the generic handler's message
            ' box.
            If Not SNQty Is Nothing Then
                If CInt(SNQty) > 0 Then
                    NoOfSN = CInt(SNQty)

                    ' When CreateUnit reports False, the load carries on and shows the form. This
                    ' includes the board branch, which never sets the result True.
                    If CreateUnit(NoOfSN) Then
                        CloseSubForm()
                        Exit Sub
                    End If
                Else
                    FlexFlow.UtilityMgr.RemoveCustomData("SNQTY")
                End If
            End If
            'End_CheckSNQty

            SetLanguage()
            txtNoSN.Text = CStr(1)

            ' The panel is hidden unless creation is allowed. By the time Show raises this
            ' handler, GetGlobalSetting has normally set m_AllowCreate to TRUE.
            If UCase(m_AllowCreate) = "FALSE" Then
                pnlNoOfSN.Visible = False
                txtNoSN.Enabled = False
                lblHeader.Visible = False
            Else
                pnlNoOfSN.BringToFront()
            End If

            If pnlNoOfSN.Visible Then
                txtNoSN.Text = CStr(1)
                txtNoSN.Focus()
            End If
        Catch exp As FFSystem.FFException
            m_oErrForm.RaiseError(exp)
        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the three labels with localized text looked up by numeric label code.
    ''' </summary>
    Private Sub SetLanguage()
        Try

            With Me
                .lblNoSN.Text = GetLabelTextFromCode(1200061)
                .lblSelectPN.Text = GetLabelTextFromCode(1200222)
                .lblSelectPO.Text = GetLabelTextFromCode(1200221)
            End With

        Catch exp As FFSystem.FFException
            m_oErrForm.RaiseError(exp)
        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reads every task setting the form uses into fields and builds the position-keyed board
    ''' tables. It returns False when any of the board count, board part, board part revision or
    ''' board SN format collections is empty; it first raises error 1000086 and reloads the default
    ''' task group, and ShowSubForm then closes the form. Because the return value is set to True
    ''' first, an exception caught here still returns True.
    ''' </summary>
    Private Function GetGlobalSetting() As Boolean
        Try

            GetGlobalSetting = True
            m_ReuseSN = UCase(Task.GetSetting("REUSESN"))
            m_ReUseSNByStation = UCase(Task.GetSetting("REUSESNBYSTATION"))
            m_AllowCreate = UCase(Task.GetSetting("ALLOWCREATE"))
            m_GenSNType = UCase(Task.GetSetting("CHOOSESNTYPE"))
            m_SNFormat = Task.GetSetting("SNFORMAT")
            m_SN_Type = UCase(Task.GetSetting("ASSIGNSERIALNUMBERTYPE"))

            Dim StartToPO As String
            Dim settingItemAll As SettingsCollection.Setting
            Dim i As Integer

            'Start_GenerateSN
            StartToPO = UCase(Task.GetSetting("STARTTOPO"))
            'End_GenerateSN

            m_GetSNNameFromTable = Task.GetSetting("GETSNNAMEFROMPARTDETAIL")
            m_SNByAttribute = Task.GetSetting("SNBYATTRIBUTE")

            m_CreatePanel = Task.GetSetting("GENRATEPANEL")
            m_PanelNoOfBoard = Task.GetSettingCollection("GenNOofBOARD")
            m_PanelPart = Task.GetSettingCollection("GenBOARDPART")
            m_PanelPartRevision = Task.GetSettingCollection("GenBOARDPARTREVISION")
            m_PanelSNFormat = Task.GetSettingCollection("GenBOARDSNFORMAT")
            m_PanelSNMask = Task.GetSettingCollection("GenBOARDMASK")
            m_PanelBoardFormat = Task.GetSettingCollection("GenBOARDFORMAT")
            m_PanelUnitDetail = Task.GetSettingCollection("GenPBOARDUD")
            m_PanelUnitDetailField = Task.GetSettingCollection("GenPBOARDUDreserved")

            ' Or evaluates every operand, so all four Count calls run even when the first
            ' collection is already empty.
            If m_PanelNoOfBoard.Count <= 0 Or m_PanelPart.Count <= 0 Or m_PanelPartRevision.Count <= 0 Or m_PanelSNFormat.Count <= 0 Then

                m_oErrForm.RaiseError(1000086)
                ReloadDefaultTaskGroup()
                GetGlobalSetting = False
                Exit Function
            End If

            ' This overrides the ALLOWCREATE value read above. Past this point creation is always
            ' allowed, and only STARTTOPO decides m_StartToPO.
            m_AllowCreate = "TRUE"

            ' Hashtable.Add throws on a key already present, so these loops expect the tables to
            ' be empty, as they are on the form's first settings load.
            i = 0
            For Each settingItemAll In m_PanelNoOfBoard
                m_PanelNoOfBoardHT.Add(i, settingItemAll.Value)
                i = i + 1
            Next
            i = 0
            For Each settingItemAll In m_PanelPart
                m_PanelPartHT.Add(i, settingItemAll.Value)
                i = i + 1
            Next
            i = 0
            For Each settingItemAll In m_PanelSNFormat
                m_PanelSNFormatHT.Add(i, settingItemAll.Value)
                i = i + 1
            Next
            i = 0
            For Each settingItemAll In m_PanelSNMask
                m_PanelSNMaskHT.Add(i, settingItemAll.Value)
                i = i + 1
            Next
            i = 0
            For Each settingItemAll In m_PanelBoardFormat
                m_PanelBoardFormatHT.Add(i, settingItemAll.Value)
                i = i + 1
            Next
            i = 0
            For Each settingItemAll In m_PanelUnitDetail
                m_PanelUnitDetailHT.Add(i, settingItemAll.Value)
                i = i + 1
            Next
            i = 0
            For Each settingItemAll In m_PanelUnitDetailField
                m_PanelUnitDetailFieldHT.Add(i, settingItemAll.Value)
                i = i + 1
            Next

            ' The value is upper-cased before the comparison, so any casing of TRUE enables the
            ' part detail lookup.
            If m_GetSNNameFromTable.ToUpper = "TRUE" Then
                Dim Part As Part

                ' The part comes from the first source that has one: the form's Part, then the
                ' unit's part, then the production order's part, then the unit's production
                ' order's part.
                If Not Me.Part Is Nothing Then
                    Part = Me.Part
                ElseIf Not Me.Unit Is Nothing AndAlso Not Me.Unit.Part Is Nothing Then
                    Part = Me.Unit.Part
                ElseIf Not Me.ProductionOrder Is Nothing Then
                    Part = Me.ProductionOrder.Part
                ElseIf Not Me.Unit Is Nothing AndAlso Not Me.Unit.ProductionOrder Is Nothing Then
                    If Not Me.Unit.ProductionOrder.Part Is Nothing Then
                        Part = Me.Unit.ProductionOrder.Part
                    End If
                End If

                If Not Part Is Nothing Then
                    Dim oPartDetailCol As DetailCollection
                    Dim oDetail As Detail

                    oPartDetailCol = Part.Details

                    If oPartDetailCol.Count > 0 Then

                        ' Keys are matched against SNBYATTRIBUTE with the Like operator, both
                        ' upper-cased, so wildcards apply; for example, the pattern SN* matches a
                        ' key sn_format. When several details match, the last one enumerated sets
                        ' m_SNFormat. When none match, the SNFORMAT setting stays.
                        For Each oDetail In oPartDetailCol
                            If oDetail.Key.ToUpper Like m_SNByAttribute.ToUpper Then
                                m_SNFormat = oDetail.Value
                            End If
                        Next
                    End If
                End If
            End If
            'End_GenerateSN

            If StartToPO = "TRUE" And m_AllowCreate = "TRUE" Then m_StartToPO = True Else m_StartToPO = False

            ' An empty setting becomes FALSE because CBool("") throws, while CBool("FALSE") gives
            ' False.
            If m_ReuseSN = "" Then
                m_ReuseSN = "FALSE"

            End If

            If m_ReUseSNByStation = "" Then
                m_ReUseSNByStation = "FALSE"

            End If

        Catch exp As FFSystem.FFException
            m_oErrForm.RaiseError(exp)
        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Function
    ''' <summary>
    ''' Returns the character code of the pressed key. Enter arrives as code 13, which equals
    ''' Keys.Enter.
    ''' </summary>
    Public Function KeyAscii(ByVal UserKeyArgument As System.Windows.Forms.KeyPressEventArgs) As Short
        KeyAscii = Asc(UserKeyArgument.KeyChar)
    End Function
    ''' <summary>
    ''' Entry point from the task framework. It loads the settings, closes the form if they are
    ''' incomplete, and otherwise shows the count panel. Show raises Load, which may continue a run
    ''' in progress and close the form again.
    ''' </summary>
    Public Overrides Sub ShowSubForm()

        Try

            If Not GetGlobalSetting() Then
                CloseSubForm()
                Exit Sub
            End If

            If UCase(m_AllowCreate) = "TRUE" Then

                'Start_ResetPN
                Dim ShowResetPN As String

                'Start_ResetPO
                Dim ShowResetPO As String

                ShowResetPN = CStr(FlexFlow.UtilityMgr.GetCustomData("ALLOWRESETPN"))
                ShowResetPO = CStr(FlexFlow.UtilityMgr.GetCustomData("ALLOWRESETPO"))

                ' If both ALLOWRESETPN and ALLOWRESETPO are TRUE, the order check runs second, so
                ' only the reset order link stays visible.
                If UCase(ShowResetPN) = "TRUE" Then
                    Me.lblSelectPO.Visible = False
                    Me.lblSelectPN.Visible = True

                End If

                If UCase(ShowResetPO) = "TRUE" Then
                    Me.lblSelectPN.Visible = False
                    Me.lblSelectPO.Visible = True

                End If

                pnlNoOfSN.Visible = True
                lblHeader.Visible = False

                Show()

                txtNoSN.Focus()
            End If

        Catch exp As FFSystem.FFException
            m_oErrForm.RaiseError(exp)
        Catch exp As Exception
            MsgBox(exp.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Creates one unit of a run and decrements SNQTY. It returns True only when a unit was created
    ''' on the m_CreatePanel branch. NoOfSN seeds the count only when SNQTY is absent or empty. A
    ''' production order or a part is required; without either, error 1000015 is raised and the
    ''' result stays False.
    ''' </summary>
    Private Function CreateUnit(ByVal NoOfSN As Integer) As Boolean
        Try

            CreateUnit = False

            If ProductionOrder Is Nothing And Part Is Nothing Then
                m_oErrForm.RaiseError(1000015, m_UnitSN)
                txtNoSN.Focus()
                Exit Function
            End If


            ' The value is compared without upper-casing, so only the exact text TRUE from the
            ' GENRATEPANEL setting takes this branch. Any other value goes to GenerateBoard.
            If m_CreatePanel = "TRUE" Then
                m_UnitSN = GetNewSN()

                ' GetNewSN returns an empty string when the custom setting counts differ or when
                ' serial generation failed. In that case no unit is created and the count is left
                ' unchanged.
                If m_UnitSN <> "" Then
                    m_objUnit = FlexFlow.UnitMgr.CreateUnit(m_UnitSN, "SerialNumber", Part, ProductionOrder, m_StartToPO)

                    If Not GeneratedSerialNumber Is Nothing Or GeneratedSerialNumber = "" Then
                        GeneratedSerialNumber = ""
                        SerialNumber = Nothing
                    End If

                    ' Assigning Unit makes the new unit the current one for the task.
                    Unit = m_objUnit

                    Dim SNQty As String

                    SNQty = CStr(FlexFlow.UtilityMgr.GetCustomData("SNQTY"))

                    ' VB string comparison treats Nothing as equal to "", so a missing entry also
                    ' takes the count passed in. Example: NoOfSN 3 with no entry stores 2, and a
                    ' stored 2 becomes 1 on the next call.
                    If SNQty = "" Then
                        SNQty = CStr(NoOfSN)
                    End If

                    SNQty = CStr(CDbl(SNQty) - 1)
                    FlexFlow.UtilityMgr.AddCustomData("SNQTY", SNQty)

                    CreateUnit = True
                End If

            Else
                ' Board generation lowers SNQTY the same way but leaves the result False, so
                ' callers neither close the form nor set Tag.
                If GenerateBoard() Then

                    Dim SNQty As String

                    SNQty = CStr(FlexFlow.UtilityMgr.GetCustomData("SNQTY"))

                    If SNQty = "" Then
                        SNQty = CStr(NoOfSN)
                    End If

                    SNQty = CStr(CDbl(SNQty) - 1)
                    FlexFlow.UtilityMgr.AddCustomData("SNQTY", SNQty)

                End If
            End If

            MsgBox("GenerateBoard", MsgBoxStyle.Information, Nothing)
        Catch exp As FFSystem.FFException
            ' A serial number already obtained is returned through ReuseSerialNumber only when
            ' REUSESN is TRUE. Either way the reference is cleared, so the next attempt starts
            ' without one.
            If Not SerialNumber Is Nothing And m_ReuseSN = "TRUE" Then
                SerialNumber.ReuseSerialNumber()
                SerialNumber = Nothing
            Else
                SerialNumber = Nothing
            End If

            m_oErrForm.RaiseError(exp)
            txtNoSN.Text = ""
            txtNoSN.Focus()
        Catch exp As Exception
            If Not SerialNumber Is Nothing And m_ReuseSN = "TRUE" Then
                SerialNumber.ReuseSerialNumber()
                SerialNumber = Nothing
            Else
                SerialNumber = Nothing
            End If

            MsgBox(exp.Message)
            txtNoSN.Text = ""
            txtNoSN.Focus()
        End Try

    End Function

#Region "GenerateSN"
    ''' <summary>
    ''' Builds a custom detail set from the paired CUSTOMSNSETTINGNAME and CUSTOMSNSETTINGVALUE
    ''' collections. It then asks FlexFlowMgr for a new serial number in m_SNFormat, scoped to the
    ''' production order if there is one, else the part, else neither. On failure it raises the
    ''' error, reloads the default task group and returns an empty string.
    ''' </summary>
    Private Function GetNewSN() As String
        Try
            Dim AllDetail As New XMLDetailBuilder
            Dim SNNameCol As New SettingsCollection
            Dim SNValueCol As New SettingsCollection
            Dim HTKey As New Hashtable
            Dim HTValue As New Hashtable
            Dim i As Integer = 0
            Dim SerialNumberObj As FlexFlow.SerialNumber
            Dim oPart As Part
            Dim po As ProductionOrder
            Dim SNSettingItem As SettingsCollection.Setting
            GetNewSN = ""
            i = 0
            po = ProductionOrder
            oPart = Me.Part

            ' Falls back to the current unit's production order when the form has none.
            If po Is Nothing And Not Unit Is Nothing Then
                po = Unit.ProductionOrder
            End If
            If po Is Nothing And oPart Is Nothing And Not Unit Is Nothing Then

                Me.Part = Unit.Part

            End If

            If Not AllDetail Is Nothing Then
                SNNameCol = Task.GetSettingCollection("CUSTOMSNSETTINGNAME")
                SNValueCol = Task.GetSettingCollection("CUSTOMSNSETTINGVALUE")

                ' Names and values are paired by position, so mismatched counts give no serial
                ' number at all.
                If SNValueCol.Count <> SNNameCol.Count Then
                    GetNewSN = ""
                    Exit Function
                End If

                For Each SNSettingItem In SNNameCol
                    HTKey.Add(i, SNSettingItem.Value)
                    i = i + 1
                Next

                i = 0
                For Each SNSettingItem In SNValueCol
                    ' The tokens UNITID and PACKAGEID, in any casing, are replaced by the current
                    ' unit's ID or the ID of Packages(1). When that object is missing, the
                    ' position gets no value and the lookup below yields Nothing for it. Example:
                    ' names LINE and UID with values L1 and UNITID, and a unit with ID 42, give
                    ' the details LINE=L1 and UID=42.
                    If SNSettingItem.Value.ToUpper = "UNITID" Then
                        If Not Unit Is Nothing Then
                            HTValue.Add(i, Unit.ID)
                        End If
                    ElseIf SNSettingItem.Value.ToUpper = "PACKAGEID" Then
                        If Not Packages(1) Is Nothing Then
                            HTValue.Add(i, Packages(1).ID)
                        End If
                    Else
                        HTValue.Add(i, SNSettingItem.Value)
                    End If

                    i = i + 1
                Next

                For i = 0 To HTKey.Count - 1
                    AllDetail.Add(CStr(HTKey(i)), CStr(HTValue(i)))
                Next

            End If

            ' A production order takes precedence over a part when both are present.
            If Not po Is Nothing Then
                SerialNumberObj = FlexFlow.FlexFlowMgr.GetNewSerialNumber(m_SNFormat, CBool(m_ReUseSNByStation), Nothing, po, AllDetail)
            ElseIf Not oPart Is Nothing Then
                SerialNumberObj = FlexFlow.FlexFlowMgr.GetNewSerialNumber(m_SNFormat, CBool(m_ReUseSNByStation), oPart, Nothing, AllDetail)
            Else
                SerialNumberObj = FlexFlow.FlexFlowMgr.GetNewSerialNumber(m_SNFormat, CBool(m_ReUseSNByStation), Nothing, Nothing, AllDetail)

            End If

            ' The result is also stored in GeneratedSerialNumber and SerialNumber, so CreateUnit's
            ' handlers can return it when unit creation fails.
            GetNewSN = SerialNumberObj.SerialNumber

            GeneratedSerialNumber = SerialNumberObj.SerialNumber

            SerialNumber = SerialNumberObj

        Catch exp As FFSystem.FFException
            m_oErrForm.RaiseError(exp)

            ReloadDefaultTaskGroup()

        Catch exp As Exception
            MsgBox(exp.Message)

            ReloadDefaultTaskGroup()

        End Try
    End Function
#End Region

#Region "ErrorHandle"
    ''' <summary>
    ''' Enter submits the count. A numeric count from 1 to 20 starts a new run: any stored SNQTY is
    ''' cleared and the first unit is created. On success the count goes into Tag before the form
    ''' closes. Any other input raises error 1000054 and clears the box for another try.
    ''' </summary>
    Private Sub txtNoSN_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNoSN.KeyPress
        Try

            If KeyAscii(e) = Keys.Enter Then
                If txtNoSN.Text <> "" Then

                    ' IsNumeric accepts values such as 2.5, which CInt then rounds. The count must
                    ' be at least 1, and it starts a new run, so a count left by a failed run is
                    ' dropped.
                    If IsNumeric(txtNoSN.Text) AndAlso CInt(txtNoSN.Text) > 0 Then
                        FlexFlow.UtilityMgr.RemoveCustomData("SNQTY")
                        ' The limit of 20 applies in every branch, whatever the order quantity. A
                        ' number too large for Integer makes CInt throw, which lands in the
                        ' generic handler and clears the box.
                        If Not ProductionOrder Is Nothing Then
                            If ProductionOrder.OrderQuantity <= 20 Then
                                If CInt(txtNoSN.Text) <= 20 Then
                                    If CreateUnit(CInt(txtNoSN.Text)) Then
                                        Tag = txtNoSN.Text
                                        CloseSubForm()
                                    End If
                                Else
                                    m_oErrForm.RaiseError(1000054)

                                    txtNoSN.Text = ""
                                    txtNoSN.Focus()

                                End If
                            Else
                                If CInt(txtNoSN.Text) <= 20 Then
                                    If CreateUnit(CInt(txtNoSN.Text)) Then
                                        Tag = txtNoSN.Text
                                        CloseSubForm()
                                    End If
                                Else
                                    m_oErrForm.RaiseError(1000054)
                                    txtNoSN.Text = ""
                                    txtNoSN.Focus()

                                End If
                            End If
                        Else
                            If CInt(txtNoSN.Text) <= 20 Then
                                If CreateUnit(CInt(txtNoSN.Text)) Then
                                    Tag = txtNoSN.Text
                                    CloseSubForm()
                                End If
                            Else
                                m_oErrForm.RaiseError(1000054)
                                txtNoSN.Text = ""
                                txtNoSN.Focus()
                                Exit Sub
                            End If
                        End If
                    Else
                        m_oErrForm.RaiseError(1000054, m_UnitSN)
                        txtNoSN.Text = ""
                        txtNoSN.Focus()
                        Exit Sub
                    End If
                Else
                    m_oErrForm.RaiseError(1000054, m_UnitSN)
                    txtNoSN.Text = ""
                    txtNoSN.Focus()
                    Exit Sub
                End If
            End If
        Catch exp As FFSystem.FFException
            m_oErrForm.RaiseError(exp)
            txtNoSN.Text = ""
            txtNoSN.Focus()
        Catch exp As Exception
            MsgBox(exp.Message)
            txtNoSN.Text = ""
            txtNoSN.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when the current employee has the given access; otherwise it shows the login
    ''' dialog and checks the employee who logs in. A failed check raises error 1000007 and a
    ''' cancelled login raises error 1000006. Any other login result, or a caught exception, leaves
    ''' the result False.
    ''' </summary>
    Private Function CheckAccess(ByVal AppType As String, ByVal AppSection As String, ByVal AppOperation As String) As Boolean
        Try

            Dim objFFLogin As FlexFlow.FFLogin
            Dim bResult As Boolean

            objFFLogin = New FlexFlow.FFLogin

            bResult = FlexFlow.EmployeeMgr.CurrentEmployee.HasAccess(AppType, AppSection, AppOperation)

            If bResult = True Then
                CheckAccess = True
            Else
                objFFLogin.ShowLogin()
                If objFFLogin.Result = FlexFlow.FFLogin.LoginResult.lrSuccess Then
                    bResult = objFFLogin.LoginEmployee.HasAccess(AppType, AppSection, AppOperation)
                    If bResult Then
                        CheckAccess = True
                    Else
                        m_oErrForm.RaiseError(1000007)
                        CheckAccess = False
                    End If
                ElseIf objFFLogin.Result = FlexFlow.FFLogin.LoginResult.lrCancel Then
                    m_oErrForm.RaiseError(1000006)
                    CheckAccess = False
                End If
            End If

        Catch exp As FFSystem.FFException
            m_oErrForm.RaiseError(exp)
        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Function

#End Region


    ''' <summary>
    ''' Only hides the OK button.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Try
            Me.cmdOpenOK.Visible = False

        Catch exp As FFSystem.FFException
            m_oErrForm.RaiseError(exp)
        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' After the access check passes, SHOWSELECTPN is stored as TRUE in custom data before the
    ''' default task group is reloaded, so the flag is set when the reload happens.
    ''' </summary>
    Private Sub lblSelectPN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSelectPN.Click
        Try
            If CheckAccess("Station", "UnitCreation", "ResetPartNumber") Then
                FlexFlow.UtilityMgr.AddCustomData("SHOWSELECTPN", "TRUE")
                ReloadDefaultTaskGroup()
            End If
        Catch exp As FFSystem.FFException
            m_oErrForm.RaiseError(exp)
        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the part link's pattern, using the ResetProductionOrder right and the SHOWSELECTPO
    ''' flag.
    ''' </summary>
    Private Sub lblSelectPO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSelectPO.Click
        Try
            If CheckAccess("Station", "UnitCreation", "ResetProductionOrder") Then
                FlexFlow.UtilityMgr.AddCustomData("SHOWSELECTPO", "TRUE")
                ReloadDefaultTaskGroup()
            End If
        Catch exp As FFSystem.FFException
            m_oErrForm.RaiseError(exp)
        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shows one information box per board-count setting and returns True; for example, three
    ''' GenNOofBOARD entries give three boxes. It returns False only when an exception is caught.
    ''' </summary>
    Private Function GenerateBoard() As Boolean
        Try
            Dim i As Integer

            GenerateBoard = True

            For i = 0 To m_PanelNoOfBoardHT.Count - 1
                MsgBox("GenBoard", MsgBoxStyle.Information, Nothing)
            Next

        Catch exp As FFSystem.FFException
            m_oErrForm.RaiseError(exp)
            GenerateBoard = False
        Catch exp As Exception
            MsgBox(exp.Message)
            GenerateBoard = False
        End Try
    End Function
End Class
End Namespace
