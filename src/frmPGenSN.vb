' A Windows Forms subform that creates serial-numbered panels, each filled with boards described
' by task settings. ShowSubForm clears all state through DisposeObject, loads settings and the
' per-board tables through GetGlobalSetting, and then runs the load routine. The user enters a
' count in txtNoSN, and the key handler checks it against MINGENSN and MAXGENSN before calling
' CreateUnit. With GENRATEPANEL set, CreateUnit draws a serial number through GetNewSN and creates
' the panel unit; it then adds one panel part per configured board in GenerateBoard and fills the
' panel through UnitMgr.FillPanel. The remaining count is kept in the SNQTY custom data and
' lowered by one per panel, and each later ShowSubForm pass that finds it above zero creates the
' next panel and closes the form.
Imports FlexFlow

Namespace Input
Public Class frmPGenSN
    Inherits BaseForm.frmSubformBase

    ''' <summary>
    ''' Error dialog that the catch blocks here use to report FlexFlow and general exceptions, as
    ''' well as numbered message codes.
    ''' </summary>
    Dim m_oErrForm As FlexFlow.ffInterfaces.IFFErrorMessageForm
    Private m_AllowLoopers As String
    ''' <summary>
    ''' Compared in upper case against TRUE and FALSE. GetGlobalSetting sets it to TRUE once the
    ''' board settings are complete, and the load routine hides the count panel while it is FALSE.
    ''' </summary>
    Private m_AllowCreate As String = "FALSE"
    Private m_objUnit As FlexFlow.Unit
    ''' <summary>
    ''' Serial number drawn for the panel unit. It is also added to message texts, where it is empty
    ''' unless a panel number was drawn.
    ''' </summary>
    Private m_UnitSN As String
    Private m_SNFormat As String
    Private m_GeneratedSN As String
    ''' <summary>
    ''' Boolean passed to FillPanel as its start-to-order argument. GetGlobalSetting derives it from
    ''' STARTTOPO, or from bStartToPO when panels are not generated here.
    ''' </summary>
    Private m_StartToPO As Boolean = False
    Private m_SN_Type As String
    Private m_GenSNType As String
    Private m_GetSNNameFromTable As String
    Private m_SNByAttribute As String
    Private m_CreatePanel As String
    ''' <summary>
    ''' Raw setting collections for the per-board configuration. Each is copied into the matching
    ''' Hashtable below, keyed 0, 1, 2 in collection order, so entry n of every table describes the
    ''' same board line.
    ''' </summary>
    Private m_PanelNoOfBoard As FlexFlow.SettingsCollection
    Private m_PanelPart As FlexFlow.SettingsCollection
    Private m_PanelPartRevision As FlexFlow.SettingsCollection
    Private m_PanelSNFormat As FlexFlow.SettingsCollection
    Private m_PanelSNMask As FlexFlow.SettingsCollection
    Private m_PanelBoardFormat As FlexFlow.SettingsCollection
    Private m_PanelUnitDetail As FlexFlow.SettingsCollection
    Private m_PanelUnitDetailField As FlexFlow.SettingsCollection
    ''' <summary>
    ''' Parallel tables that GenerateBoard reads with the same index. m_PanelNoOfBoardHT decides how
    ''' many board lines are built, so each other table needs at least that many entries.
    ''' </summary>
    Private m_PanelNoOfBoardHT As New Hashtable()
    Private m_PanelPartHT As New Hashtable()
    Private m_PanelPartRevisionHT As New Hashtable()
    Private m_PanelSNFormatHT As New Hashtable()
    Private m_PanelSNMaskHT As New Hashtable()
    Private m_PanelBoardFormatHT As New Hashtable()
    Private m_PanelUnitDetailHT As New Hashtable()
    Private m_PanelUnitDetailFieldHT As New Hashtable()
    Private m_SNtype As String
    Private m_ReuseSN As String
    Private m_ReUseSNByStation As String
    Private m_booSPPanelError As Boolean = False
    ''' <summary>
    ''' Collects the panel unit, the production order and one panel part per board for FillPanel. It
    ''' is replaced after each failure and by DisposeObject on each show, so parts from an abandoned
    ''' attempt do not reach the next FillPanel.
    ''' </summary>
    Private m_PanelBuilder As New FlexFlow.PanelBuilder()
    Private m_PanelPartBuilder As FlexFlow.PanelBuilder.PanelPart
    ''' <summary>
    ''' Held as strings and converted with CInt where compared. GetGlobalSetting defaults them to 1
    ''' and 20 when the settings are blank.
    ''' </summary>
    Private m_MinGenSN As String
    Private m_MaxGenSN As String
    ''' <summary>
    ''' String copy of the bStartToPO setting, kept apart from the Boolean m_StartToPO that it can
    ''' switch on.
    ''' </summary>
    Private m_bStartToPO As String

    Public Sub New()
        MyBase.New()

        m_oErrForm = ErrorMessage_Form.ErrorMessageFormLoader.GetErrorMessageForm

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any constructor code after InitializeComponent call

    End Sub

    ''' <summary>
    ''' ShowSubForm calls this directly with Nothing arguments. When SNQTY holds a positive count
    ''' left by an earlier panel, it creates the next panel at once and closes the form. When the
    ''' count has reached 0, it discards the builder and the count so the next entry starts a new
    ''' run. In both cases it then prepares the count panel for input.
    ''' </summary>
    Private Sub frmPGenSN_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim strTotalGenSN As String
            ' SNQTY holds the panels still to create in the current run. It is removed whenever a
            ' new count is entered in txtNoSN.
            strTotalGenSN = UtilityMgr.GetCustomData("SNQTY")

            If Not strTotalGenSN Is Nothing Then
                ' CInt raises on non-numeric SNQTY, which the generic handler reports. Example:
                ' SNQTY 3 calls CreateUnit(3), which builds one panel and stores 2.
                If CInt(strTotalGenSN) > 0 Then
                    If CreateUnit(CInt(strTotalGenSN)) = True Then
                        ' The form closes only when the panel was created; on failure it stays
                        ' open for a new count.
                        CloseSubForm()
                        Exit Sub
                    End If
                Else
                    ' A count of 0 means every panel of the run was made.
                    m_PanelBuilder = New FlexFlow.PanelBuilder()
                    m_PanelPartBuilder = Nothing
                    UtilityMgr.RemoveCustomData("SNQTY")
                End If
            End If

            SetLanguage()

            txtNoSN.Text = 1

            ' With ALLOWCREATE off, the count entry is hidden and cannot be typed into.
            If UCase(m_AllowCreate) = "FALSE" Then
                pnlNoOfSN.Visible = False
                txtNoSN.Enabled = False
                lblHeader.Visible = False
            Else
                pnlNoOfSN.BringToFront()
            End If

            If pnlNoOfSN.Visible = True Then
                txtNoSN.Text = 1
                txtNoSN.Focus()
            End If
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex, "frmPGenSN::Load", "frmPGenSN::Load")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPGenSN::Load", "frmPGenSN::Load")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the captions by looking up numeric label codes through ConfigurationMgr, so the text
    ''' comes from configuration rather than from the designer.
    ''' </summary>
    Private Sub SetLanguage()
        Try
            With Me
                .lblNoSN.Text = ConfigurationMgr.GetLabelTextFromCode(1200262)
                .lblSelectPN.Text = ConfigurationMgr.GetLabelTextFromCode(1200222)
                .lblSelectPO.Text = ConfigurationMgr.GetLabelTextFromCode(1200221)
            End With

            cmdResetBUD.Text = ConfigurationMgr.GetLabelTextFromCode(1200346)
        Catch ffex As FFSystem.FFException
            m_oErrForm.RaiseError(ffex, "frmPGenSN::SetLanguage", "frmPGenSN::SetLanguage")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPGenSN::SetLanguage", "frmPGenSN::SetLanguage")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the task settings the form uses and builds the per-board tables. Settings are first
    ''' refreshed for the form's part, or the production order's part, so part-specific values
    ''' apply. Returns False after raising message 1000086 and reloading the default task group when
    ''' the board count, board part or board revision list is empty, and also on any exception. On
    ''' success m_AllowCreate is TRUE. DisposeObject must run first, because the tables are filled
    ''' with Add and a second fill would hit keys that already exist.
    ''' </summary>
    Private Function GetGlobalSetting() As Boolean
        Try
            Dim iCount As Integer
            Dim objSetting As FlexFlow.SettingsCollection.Setting
            Dim objSettingsPart As FlexFlow.Part
            Dim strStartToPOFlag As String
            Dim objPart As FlexFlow.Part

            GetGlobalSetting = True
            If Not Me.Part Is Nothing Then
                objSettingsPart = Me.Part
            ElseIf Not Me.ProductionOrder Is Nothing Then
                objSettingsPart = Me.ProductionOrder.Part
            End If
            If Not objSettingsPart Is Nothing Then
                Me.Task.RefreshSettings(objSettingsPart)
            End If

            ' Values are upper-cased here so later comparisons with TRUE and FALSE ignore case.
            ' SNFORMAT and the two part-detail settings keep their case.
            m_bStartToPO = UCase(Me.Task.GetSetting("bStartToPO"))
            m_MinGenSN = UCase(Me.Task.GetSetting("MINGENSN"))
            m_MaxGenSN = UCase(Me.Task.GetSetting("MAXGENSN"))
            m_ReuseSN = UCase(Me.Task.GetSetting("REUSESN"))
            m_ReUseSNByStation = UCase(Me.Task.GetSetting("REUSESNBYSTATION"))
            m_AllowCreate = UCase(Me.Task.GetSetting("ALLOWCREATE"))
            m_GenSNType = UCase(Me.Task.GetSetting("CHOOSESNTYPE"))
            m_SNFormat = Me.Task.GetSetting("SNFORMAT")
            m_SN_Type = UCase(Me.Task.GetSetting("ASSIGNSERIALNUMBERTYPE"))
            strStartToPOFlag = UCase(Me.Task.GetSetting("STARTTOPO"))
            m_GetSNNameFromTable = Me.Task.GetSetting("GETSNNAMEFROMPARTDETAIL")
            m_SNByAttribute = Me.Task.GetSetting("SNBYATTRIBUTE")

            m_CreatePanel = UCase(Me.Task.GetSetting("GENRATEPANEL"))
            m_PanelNoOfBoard = Me.Task.GetSettingCollection("GenNOofBOARD")
            m_PanelPart = Me.Task.GetSettingCollection("GenBOARDPART")
            m_PanelPartRevision = Me.Task.GetSettingCollection("GenBOARDPARTREVISION")
            m_PanelSNFormat = Me.Task.GetSettingCollection("GenBOARDSNFORMAT")
            m_PanelSNMask = Me.Task.GetSettingCollection("GenBOARDMASK")
            m_PanelBoardFormat = Me.Task.GetSettingCollection("GenBOARDFORMAT")

            m_PanelUnitDetail = Me.Task.GetSettingCollection("GenPBOARDUD")
            m_PanelUnitDetailField = Me.Task.GetSettingCollection("GenPBOARDUDreserved")

            ' A panel cannot be described without a board count, part and revision, so an empty
            ' list for any of the three ends setup here.
            If m_PanelNoOfBoard.Count <= 0 Or m_PanelPart.Count <= 0 _
            Or m_PanelPartRevision.Count <= 0 Then
                m_oErrForm.RaiseError(1000086, "", "")
                ReloadDefaultTaskGroup()
                Return False
            Else
                m_AllowCreate = "TRUE"
            End If

            iCount = 0
            For Each objSetting In m_PanelNoOfBoard
                m_PanelNoOfBoardHT.Add(iCount, objSetting.Value)
                iCount += 1
            Next

            iCount = 0
            For Each objSetting In m_PanelPart
                m_PanelPartHT.Add(iCount, objSetting.Value)
                iCount += 1
            Next

            iCount = 0
            For Each objSetting In m_PanelPartRevision
                ' A revision of * is stored as an empty string before it reaches PartMgr.GetPart.
                m_PanelPartRevisionHT.Add(iCount, IIf(objSetting.Value = "*", "", objSetting.Value))
                iCount += 1
            Next

            iCount = 0
            For Each objSetting In m_PanelSNFormat
                m_PanelSNFormatHT.Add(iCount, objSetting.Value)
                iCount += 1
            Next

            iCount = 0
            For Each objSetting In m_PanelSNMask
                m_PanelSNMaskHT.Add(iCount, objSetting.Value)
                iCount += 1
            Next

            iCount = 0
            For Each objSetting In m_PanelBoardFormat
                m_PanelBoardFormatHT.Add(iCount, objSetting.Value)
                iCount += 1
            Next

            iCount = 0
            For Each objSetting In m_PanelUnitDetail
                m_PanelUnitDetailHT.Add(iCount, objSetting.Value)
                iCount += 1
            Next

            iCount = 0
            For Each objSetting In m_PanelUnitDetailField
                m_PanelUnitDetailFieldHT.Add(iCount, objSetting.Value)
                iCount += 1
            Next

            ' When GETSNNAMEFROMPARTDETAIL is TRUE, the serial number format comes from a detail
            ' of the first part found. The search order is the form part, the unit part, the
            ' production order part and the unit's production order part.
            If m_GetSNNameFromTable.ToUpper = "TRUE" Then
                If Not Me.Part Is Nothing Then
                    objPart = Me.Part
                ElseIf Not Me.Unit Is Nothing AndAlso Not Me.Unit.Part Is Nothing Then
                    objPart = Me.Unit.Part
                ElseIf Not Me.ProductionOrder Is Nothing Then
                    objPart = Me.ProductionOrder.Part
                ElseIf Not Me.Unit Is Nothing AndAlso Not Me.Unit.ProductionOrder Is Nothing Then
                    If Not Me.Unit.ProductionOrder.Part Is Nothing Then
                        objPart = Me.Unit.ProductionOrder.Part
                    End If
                End If
                If Not objPart Is Nothing Then
                    Dim objDetailCollection As FlexFlow.DetailCollection
                    Dim objDetail As FlexFlow.Detail
                    objDetailCollection = objPart.Details()
                    If objDetailCollection.Count > 0 Then
                        For Each objDetail In objDetailCollection
                            ' Like matches wildcards on upper-cased text, so an SNBYATTRIBUTE of
                            ' SN* matches a key snformat. If several keys match, the last one in
                            ' the collection sets the format. With no match, SNFORMAT stays in
                            ' force.
                            If objDetail.Key.ToUpper Like m_SNByAttribute.ToUpper Then
                                m_SNFormat = objDetail.Value
                            End If
                        Next
                    End If
                End If
            End If
            ' m_AllowCreate is already TRUE at this point, so the STARTTOPO setting alone decides
            ' the value.
            If strStartToPOFlag = "TRUE" And m_AllowCreate = "TRUE" Then
                m_StartToPO = True
            Else
                m_StartToPO = False
            End If
            ' Blank settings get defaults so that CBool and CInt later receive convertible text.
            If m_ReuseSN = "" Then m_ReuseSN = "FALSE"
            If m_ReUseSNByStation = "" Then m_ReUseSNByStation = "FALSE"
            If m_MinGenSN = "" Then m_MinGenSN = "1"
            If m_MaxGenSN = "" Then m_MaxGenSN = "20"
            If m_bStartToPO = "" Then m_bStartToPO = "FALSE"
            ' When panels are not generated here, bStartToPO TRUE can switch m_StartToPO on, but
            ' this line never switches it off.
            If m_CreatePanel <> "TRUE" Then If m_bStartToPO = "TRUE" Then m_StartToPO = True
        Catch ffex As FFSystem.FFException
            m_oErrForm.RaiseError(ffex, "frmPGenSN::GetGlobalSetting", "frmPGenSN::GetGlobalSetting")
            Return False
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPGenSN::GetGlobalSetting", "frmPGenSN::GetGlobalSetting")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the character code of the pressed key. Enter gives 13, the value of Keys.Enter that
    ''' the count box compares against.
    ''' </summary>
    Public Function KeyAscii(ByVal UserKeyArgument As System.Windows.Forms.KeyPressEventArgs) As Short
        KeyAscii = Microsoft.VisualBasic.Asc(UserKeyArgument.KeyChar)
    End Function

    ''' <summary>
    ''' Resets state and reloads settings on every show, and closes at once when the settings are
    ''' incomplete. Otherwise it clears the persistent ISRESETBUD flag, shows cmdResetBUD when
    ''' ALLOWRESETBUD is TRUE, and chooses which select label is visible.
    ''' </summary>
    Public Overrides Sub ShowSubForm()
        Dim strAllowResetBUD As String
        Dim strAllowResetPN As String
        Dim strAllowResetPO As String

        Try
            DisposeObject()
            If GetGlobalSetting() = False Then
                CloseSubForm()
            Else
                UtilityMgr.RemovePersistentCustomData("ISRESETBUD")

                strAllowResetBUD = UtilityMgr.GetCustomData("ALLOWRESETBUD")
                If Not strAllowResetBUD Is Nothing And UCase(strAllowResetBUD) = "TRUE" Then
                    cmdResetBUD.Visible = True
                End If

                ' GetGlobalSetting leaves m_AllowCreate at TRUE whenever it returns True, so this
                ' block runs after every successful settings load. ALLOWRESETPO is checked second,
                ' so when both flags are TRUE only lblSelectPO stays visible.
                If UCase(m_AllowCreate) = "TRUE" Then
                    strAllowResetPN = UtilityMgr.GetCustomData("ALLOWRESETPN")
                    strAllowResetPO = UtilityMgr.GetCustomData("ALLOWRESETPO")

                    If UCase(strAllowResetPN) = "TRUE" Then
                        lblSelectPO.Visible = False
                        lblSelectPN.Visible = True
                    End If

                    If UCase(strAllowResetPO) = "TRUE" Then
                        lblSelectPN.Visible = False
                        lblSelectPO.Visible = True
                    End If

                    pnlNoOfSN.Visible = True
                    lblHeader.Visible = False
                    MyBase.ShowSubForm()
                    ' The base ShowSubForm runs first and the load routine second. The load
                    ' routine may create the next panel from SNQTY and close the form before the
                    ' count box is used.
                    Call frmPGenSN_Load(Nothing, Nothing)
                    txtNoSN.Focus()
                End If

                If txtNoSN.Visible = True Then
                    ' The count box starts at the minimum, for example 1 with the default
                    ' settings.
                    txtNoSN.Text = m_MinGenSN
                End If

            End If
        Catch ffex As FFSystem.FFException
            m_oErrForm.RaiseError(ffex, "frmPGenSN::ShowSubForm", "frmPGenSN::ShowSubForm")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPGenSN::ShowSubForm", "frmPGenSN::ShowSubForm")
        End Try
    End Sub

    ''' <summary>
    ''' Creates one panel and records the remaining count. NoOfSN is used only when SNQTY is empty;
    ''' otherwise SNQTY is lowered by one. Returns True when FillPanel produced at least one unit.
    ''' Returns False when neither a production order nor a part is set, when no serial number could
    ''' be drawn, when the user stops at a duplicate, when board setup fails, when FillPanel returns
    ''' nothing, or when an exception occurs.
    ''' </summary>
    Private Function CreateUnit(ByVal NoOfSN As Integer) As Boolean
        Try
            Dim objUnitCollection As FlexFlow.UnitCollection
            Dim strDoQuantity As String
            CreateUnit = False
            ' A production order or a part is required before any number is drawn.
            If Me.ProductionOrder Is Nothing And Me.Part Is Nothing Then
                m_oErrForm.RaiseError(1000015, m_UnitSN)
                txtNoSN.Focus()
                Return False
            End If

            strDoQuantity = UtilityMgr.GetCustomData("SNQTY")

            ' Only with GENRATEPANEL TRUE does the form draw its own panel serial number and
            ' create the panel unit. Otherwise the builder reaches FillPanel without a panel unit
            ' set here.
            If m_CreatePanel = "TRUE" Then
                m_UnitSN = GetNewSN()
                ' No number was drawn, so no panel can be created.
                If m_UnitSN = "" Then Return False

                ' An existing unit with the drawn number means the number is already taken.
                m_objUnit = UnitMgr.GetUnit(m_UnitSN)
                If m_objUnit Is Nothing Then
                    m_objUnit = UnitMgr.CreateUnit(m_UnitSN, "SerialNumber", Me.Part, Me.ProductionOrder)
                Else
                    'add warning box to remind user when key in number, 
                    '                     show current number and skip this number and continue generate next sn or stop the process
                    Dim intTotalSN As Integer
                    Dim intCurrentSN As Integer
                    Dim strDisplay As String
                    Dim intReply As Integer
                    intTotalSN = CInt(UtilityMgr.GetCustomData("TOTALSN"))
                    ' Panels finished so far are TOTALSN minus the remaining count, or minus
                    ' NoOfSN on the first pass. Example: TOTALSN 5 and SNQTY 3 give 2; on the
                    ' first pass, 5 minus 5 gives 0.
                    intCurrentSN = intTotalSN - IIf(strDoQuantity = "", NoOfSN, strDoQuantity)
                    strDisplay = m_UnitSN & " already exist in database, cannot create it again. Quantity serial number create : " & intCurrentSN & ".  Click Yes to Skip this serial number and continue generate the next serial number, Click No to stop the process."
                    intReply = MsgBox(strDisplay, MsgBoxStyle.YesNo, "Warning")

                    ' Yes retries with the same count, which requests the next serial number. The
                    ' retry's result is this pass's result.
                    If intReply = MsgBoxResult.Yes Then
                        If CreateUnit(NoOfSN) = False Then
                            Return False
                        Else
                            Return True
                        End If
                    ElseIf intReply = MsgBoxResult.No Then
                        ' No abandons the run: the count is dropped, the default task group
                        ' reloads, and the function returns False.
                        UtilityMgr.RemoveCustomData("SNQTY")
                        ReloadDefaultTaskGroup()
                        Exit Function
                    End If

                End If
                ' The new unit becomes both the form's current unit and the panel that FillPanel
                ' fills.
                Me.Unit = m_objUnit
                m_PanelBuilder.Panel = m_objUnit
            End If

            If Not Me.ProductionOrder Is Nothing Then
                m_PanelBuilder.ProductionOrder = Me.ProductionOrder
            End If

            ' GenerateBoard returns False when every board part was added, so False here means the
            ' fill goes ahead.
            If GenerateBoard() = False Then

                ' The arguments are the builder, REUSESN as a Boolean, m_StartToPO as a Boolean,
                ' and False.
                objUnitCollection = UnitMgr.FillPanel(m_PanelBuilder, IIf(m_ReuseSN.ToUpper = "TRUE", True, False), IIf(m_StartToPO.ToString.ToUpper = "TRUE", True, False), False)
                ' Nothing was created. SNQTY is left unchanged, so the count is not used up, and a
                ' fresh builder keeps this attempt's panel parts out of the next one.
                If objUnitCollection.Count <= 0 Then
                    m_booSPPanelError = False
                    m_PanelBuilder = New FlexFlow.PanelBuilder()
                    m_PanelPartBuilder = Nothing
                    Return False
                End If

                ' The created units are kept in custom data under PRINTPANELSERIALNUMBER.
                UtilityMgr.AddCustomData("PRINTPANELSERIALNUMBER", objUnitCollection)

                If m_CreatePanel <> "TRUE" Then
                    ' Without a form-created panel, the current unit is found as the panel of the
                    ' first returned unit. The collection index starts at 1.
                    Me.Unit = UnitMgr.GetPanel(objUnitCollection(1).SerialNumber)
                End If

                Me.GeneratedSerialNumber = " "

                ' Example: a first pass with NoOfSN 5 stores 4. The next ShowSubForm pass reads 4
                ' and stores 3, and at 0 the load routine ends the run.
                If strDoQuantity = "" Then strDoQuantity = NoOfSN
                strDoQuantity = strDoQuantity - 1
                UtilityMgr.AddCustomData("SNQTY", strDoQuantity)
                CreateUnit = True
            Else
                ' Board setup failed. A drawn serial number is handed back for reuse when REUSESN
                ' is TRUE, and the reference is dropped either way.
                If Not Me.SerialNumber Is Nothing And m_ReuseSN = "TRUE" Then
                    Me.SerialNumber.ReuseSerialNumber()
                    Me.SerialNumber = Nothing
                Else
                    Me.SerialNumber = Nothing
                End If
            End If
            ' A Nothing string also equals an empty string here, so both branches reach the
            ' clearing. Nothing drawn in this call stays on the form for the next attempt.
            If Not Me.GeneratedSerialNumber Is Nothing Or Me.GeneratedSerialNumber = "" Then
                Me.GeneratedSerialNumber = ""
                Me.SerialNumber = Nothing
            End If
        Catch ffex As FFSystem.FFException
            ' On an exception, the drawn number is returned for reuse under the same REUSESN rule.
            ' The builder is then replaced and the count box is cleared for a new entry, and the
            ' function returns False.
            If Not Me.SerialNumber Is Nothing And m_ReuseSN = "TRUE" Then
                Me.SerialNumber.ReuseSerialNumber()
                Me.SerialNumber = Nothing
            Else
                Me.SerialNumber = Nothing
            End If
            m_oErrForm.RaiseError(ffex, "frmPGenSN::CreateUnit", "frmPGenSN::CreateUnit")
            m_PanelBuilder = New FlexFlow.PanelBuilder()
            txtNoSN.Text = ""
            txtNoSN.Focus()
        Catch ex As Exception
            If Not Me.SerialNumber Is Nothing And m_ReuseSN = "TRUE" Then
                Me.SerialNumber.ReuseSerialNumber()
                Me.SerialNumber = Nothing
            Else
                Me.SerialNumber = Nothing
            End If
            m_oErrForm.RaiseError(ex, "frmPGenSN::CreateUnit", "frmPGenSN::CreateUnit")
            m_PanelBuilder = New FlexFlow.PanelBuilder()
            txtNoSN.Text = ""
            txtNoSN.Focus()
        End Try

    End Function

    ''' <summary>
    ''' Draws a new serial number in the SNFORMAT format and returns its text. The number is also
    ''' kept in GeneratedSerialNumber and SerialNumber for the reuse handling in CreateUnit. Custom
    ''' name and value settings are passed as XML details. Returns an empty string when the two
    ''' custom setting lists differ in length, or after an exception, which also reloads the default
    ''' task group.
    ''' </summary>
    Private Function GetNewSN() As String
        Try
            Dim objXmlDetailBuilder As FlexFlow.XMLDetailBuilder
            Dim objSerialnumber As FlexFlow.SerialNumber
            Dim objPart As FlexFlow.Part
            Dim objProductionOrder As FlexFlow.ProductionOrder
            Dim objNameSetting As FlexFlow.SettingsCollection.Setting
            Dim objSNBldrSettingNameCollection As FlexFlow.SettingsCollection
            Dim objSNBldrSettingValueCollection As FlexFlow.SettingsCollection
            Dim objSetting As FlexFlow.SettingsCollection.Setting
            Dim htSettingName As New Hashtable()
            Dim htSettingValue As New Hashtable()

            GetNewSN = ""
            Dim intcounter As Integer = 0

            objXmlDetailBuilder = New FlexFlow.XMLDetailBuilder
            objSNBldrSettingNameCollection = New FlexFlow.SettingsCollection
            objSNBldrSettingValueCollection = New FlexFlow.SettingsCollection


            objProductionOrder = Me.ProductionOrder
            objPart = Me.Part
            ' A missing production order is taken from the current unit. With neither an order nor
            ' a part, the unit's part is set on the form.
            If objProductionOrder Is Nothing And Not (Me.Unit Is Nothing) Then objProductionOrder = Me.Unit.ProductionOrder
            If objProductionOrder Is Nothing And objPart Is Nothing And Not (Me.Unit Is Nothing) Then Me.Part = Me.Unit.Part

            If Not objXmlDetailBuilder Is Nothing Then
                objSNBldrSettingNameCollection = Me.Task.GetSettingCollection("CUSTOMSNSETTINGNAME")
                objSNBldrSettingValueCollection = Me.Task.GetSettingCollection("CUSTOMSNSETTINGVALUE")

                ' Names and values are paired by position, so lists of different length produce no
                ' number at all.
                If objSNBldrSettingValueCollection.Count <> objSNBldrSettingNameCollection.Count Then
                    GetNewSN = ""
                    Exit Function
                Else
                    For Each objNameSetting In objSNBldrSettingNameCollection
                        htSettingName.Add(intcounter, objNameSetting.Value)
                        intcounter += 1
                    Next
                    intcounter = 0
                    For Each objSetting In objSNBldrSettingValueCollection
                        ' UNITID and PACKAGEID are replaced by the current unit's ID and the first
                        ' package's ID. For UNITID with no current unit, nothing is stored at that
                        ' position, and the name is paired with Nothing.
                        If objSetting.Value.ToUpper = "UNITID" Then
                            If Not Me.Unit Is Nothing Then
                                htSettingValue.Add(intcounter, Me.Unit.ID)
                            End If
                        ElseIf objSetting.Value.ToUpper = "PACKAGEID" Then
                            If Not Me.Packages.Item(1) Is Nothing Then
                                htSettingValue.Add(intcounter, Me.Packages.Item(1).ID)
                            End If
                        Else
                            htSettingValue.Add(intcounter, objSetting.Value)
                        End If
                        intcounter += 1
                    Next

                    For intcounter = 0 To htSettingName.Count - 1
                        objXmlDetailBuilder.Add(htSettingName(intcounter), htSettingValue(intcounter))
                    Next
                End If
            End If

            ' The production order is passed when present, otherwise the part, otherwise neither.
            ' The station reuse flag goes in through CBool of its TRUE or FALSE text.
            If Not objProductionOrder Is Nothing Then
                objSerialnumber = FlexFlowMgr.GetNewSerialNumber(m_SNFormat, CBool(m_ReUseSNByStation), Nothing, objProductionOrder, objXmlDetailBuilder)
            ElseIf Not objPart Is Nothing Then
                objSerialnumber = FlexFlowMgr.GetNewSerialNumber(m_SNFormat, CBool(m_ReUseSNByStation), objPart, Nothing, objXmlDetailBuilder)
            Else
                objSerialnumber = FlexFlowMgr.GetNewSerialNumber(m_SNFormat, CBool(m_ReUseSNByStation), Nothing, Nothing, objXmlDetailBuilder)
            End If

            GetNewSN = objSerialnumber.SerialNumber
            Me.GeneratedSerialNumber = objSerialnumber.SerialNumber
            Me.SerialNumber = objSerialnumber

        Catch FFx As FFSystem.FFException
            m_oErrForm.RaiseError(FFx, "frmPGenSN::GetNewSN", "frmPGenSN::GetNewSN")
            Me.ReloadDefaultTaskGroup()
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPGenSN::GetNewSN", "frmPGenSN::GetNewSN")
            Me.ReloadDefaultTaskGroup()
        End Try

    End Function


    ''' <summary>
    ''' Acts only on Enter. The count must be numeric and between MINGENSN and MAXGENSN inclusive.
    ''' Otherwise message 1000054 shows the range, for example Min: 1 - Max: 20 for an entry of 25,
    ''' and the box resets to the minimum with its text selected.
    ''' </summary>
    Private Sub txtNoSN_KeyPress(ByVal sender As Object, _
       ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNoSN.KeyPress
        Dim strFormat As String
        Try
            If KeyAscii(e) = Keys.Enter Then
                If txtNoSN.Text <> "" Then
                    strFormat = "Min: " + m_MinGenSN + " - Max: " + m_MaxGenSN
                    If IsNumeric(txtNoSN.Text) Then
                        If (CInt(txtNoSN.Text) < CInt(m_MinGenSN) Or CInt(txtNoSN.Text) > CInt(m_MaxGenSN)) Then
                            m_oErrForm.RaiseError(1000054, strFormat)
                            txtNoSN.Text = m_MinGenSN
                            txtNoSN.Focus()
                            txtNoSN.SelectAll()
                            Exit Sub
                        End If
                        ' TOTALSN holds the requested total, which the duplicate-number warning
                        ' uses to work out how many were made. The entered count starts a new run,
                        ' so a count left by a failed run is dropped.
                        UtilityMgr.AddCustomData("TOTALSN", txtNoSN.Text)
                        UtilityMgr.RemoveCustomData("SNQTY")
                        ' Each branch below calls CreateUnit with the entered count. When that
                        ' succeeds, the count is kept in Tag and the form closes.
                        If Not Me.ProductionOrder Is Nothing Then
                            If Me.ProductionOrder.OrderQuantity <= CInt(m_MaxGenSN) Then
                                If (CInt(txtNoSN.Text) <= CInt(m_MaxGenSN)) Then
                                    If CreateUnit(CInt(txtNoSN.Text)) = True Then
                                        Me.Tag = txtNoSN.Text
                                        Me.CloseSubForm()
                                    End If
                                Else
                                    m_oErrForm.RaiseError(1000054, strFormat)
                                    txtNoSN.Text = m_MinGenSN
                                    txtNoSN.Focus()
                                    txtNoSN.SelectAll()
                                    Exit Sub
                                End If

                            Else
                                If (CInt(txtNoSN.Text) <= CInt(m_MaxGenSN)) Then
                                    If CreateUnit(CInt(txtNoSN.Text)) = True Then
                                        Me.Tag = txtNoSN.Text
                                        Me.CloseSubForm()
                                    End If
                                Else
                                    m_oErrForm.RaiseError(1000054, strFormat)
                                    txtNoSN.Text = m_MinGenSN
                                    txtNoSN.Focus()
                                    txtNoSN.SelectAll()
                                    Exit Sub
                                End If
                            End If
                        Else
                            If (CInt(txtNoSN.Text) <= CInt(m_MaxGenSN)) Then
                                If CreateUnit(CInt(txtNoSN.Text)) = True Then
                                    Me.Tag = txtNoSN.Text
                                    Me.CloseSubForm()
                                End If
                            Else
                                m_oErrForm.RaiseError(1000054, strFormat)
                                txtNoSN.Text = m_MinGenSN
                                txtNoSN.Focus()
                                txtNoSN.SelectAll()
                                Exit Sub
                            End If
                        End If
                    Else
                        ' Non-numeric text gets the same range message, prefixed with m_UnitSN.
                        m_oErrForm.RaiseError(1000054, m_UnitSN + " " + strFormat)
                        txtNoSN.Text = m_MinGenSN
                        txtNoSN.Focus()
                        txtNoSN.SelectAll()
                        Exit Sub
                    End If
                Else
                    m_oErrForm.RaiseError(1000054, m_UnitSN + " " + strFormat)
                    txtNoSN.Text = m_MinGenSN
                    txtNoSN.Focus()
                    txtNoSN.SelectAll()
                    Exit Sub
                End If
            End If
        Catch ffex As FFSystem.FFException
            m_oErrForm.RaiseError(ffex, "frmPGenSN::txtNoSN_KeyPress", "frmPGenSN::txtNoSN_KeyPress")
            txtNoSN.Text = m_MinGenSN
            txtNoSN.Focus()
            txtNoSN.SelectAll()
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPGenSN::txtNoSN_KeyPress", "frmPGenSN::txtNoSN_KeyPress")
            txtNoSN.Text = m_MinGenSN
            txtNoSN.Focus()
            txtNoSN.SelectAll()
        End Try
    End Sub

    ''' <summary>
    ''' Checks the current employee's access to the operation. If that fails, it shows a login and
    ''' checks the employee who logs in. Returns True on access. Returns False after message 1000007
    ''' when the login lacks access, after 1000006 when the login is cancelled, and for any other
    ''' login result or exception, since the function value keeps its default then.
    ''' </summary>
    Private Function CheckAccess(ByVal AppType As String, _
        ByVal AppSection As String, _
        ByVal AppOperation As String) As Boolean
        Try
            Dim L_objLog As FlexFlow.FFLogin
            Dim L_Access As Boolean
            ' The login object is created up front but shown only when the current employee lacks
            ' access.
            L_objLog = New FlexFlow.FFLogin()
            L_Access = EmployeeMgr.CurrentEmployee.HasAccess(AppType, AppSection, AppOperation)
            If L_Access = True Then
                CheckAccess = True
                Exit Function
            End If

            L_objLog.ShowLogin()

            If L_objLog.Result = FlexFlow.FFLogin.LoginResult.Successful Then
                L_Access = L_objLog.LoginEmployee.HasAccess(AppType, AppSection, AppOperation)
                If L_Access = True Then
                    CheckAccess = True
                    Exit Function
                Else
                    m_oErrForm.RaiseError(1000007)
                    CheckAccess = False
                    Exit Function
                End If
            ElseIf L_objLog.Result = FlexFlow.FFLogin.LoginResult.Cancelled Then
                m_oErrForm.RaiseError(1000006)
                CheckAccess = False
                Exit Function
            End If
        Catch ffex As FFSystem.FFException
            m_oErrForm.RaiseError(ffex, "frmPGenSN::CheckAccess", "frmPGenSN::CheckAccess")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPGenSN::CheckAccess", "frmPGenSN::CheckAccess")
        End Try
    End Function

    ''' <summary>
    ''' Hides cmdOpenOK; nothing else on the form changes.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Try
            cmdOpenOK.Visible = False
        Catch ffex As FFSystem.FFException
            m_oErrForm.RaiseError(ffex, "frmPGenSN::cmdReset", "frmPGenSN::cmdReset")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPGenSN::cmdReset", "frmPGenSN::cmdReset")
        End Try
    End Sub

    ''' <summary>
    ''' After an access check passes, the SHOWSELECTPN custom data flag is set and the default task
    ''' group reloads.
    ''' </summary>
    Private Sub lblSelectPN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSelectPN.Click
        Try
            If CheckAccess("Station", "UnitCreation", "ResetPartNumber") = True Then
                UtilityMgr.AddCustomData("SHOWSELECTPN", "TRUE")
                ReloadDefaultTaskGroup()
            End If
        Catch ffex As FFSystem.FFException
            m_oErrForm.RaiseError(ffex, "frmPGenSN::lblSelectPN_Click", "frmPGenSN::lblSelectPN_Click")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPGenSN::lblSelectPN_Click", "frmPGenSN::lblSelectPN_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as lblSelectPN_Click, using the ResetProductionOrder operation and the
    ''' SHOWSELECTPO flag.
    ''' </summary>
    Private Sub lblSelectPO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSelectPO.Click
        Try
            If CheckAccess("Station", "UnitCreation", "ResetProductionOrder") = True Then
                UtilityMgr.AddCustomData("SHOWSELECTPO", "TRUE")
                ReloadDefaultTaskGroup()
            End If
        Catch ffex As FFSystem.FFException
            m_oErrForm.RaiseError(ffex, "frmPGenSN::lblSelectPO_Click", "frmPGenSN::lblSelectPO_Click")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPGenSN::lblSelectPO_Click", "frmPGenSN::lblSelectPO_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the persistent ISRESETBUD flag, which ShowSubForm removes on the next show, and
    ''' disables the button after one press.
    ''' </summary>
    Private Sub cmdResetBUD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResetBUD.Click
        UtilityMgr.AddPersistentCustomData("ISRESETBUD", True)
        txtNoSN.Focus()
        cmdResetBUD.Enabled = False
    End Sub

    ''' <summary>
    ''' Adds one panel part to m_PanelBuilder for each entry in m_PanelNoOfBoardHT, numbering
    ''' sequences from 1. Returns False on success, and True after an exception, when the builder is
    ''' also replaced. A table shorter than the board count yields Nothing for that index and fails
    ''' on ToString, which leads to the exception path.
    ''' </summary>
    Private Function GenerateBoard() As Boolean
        Try
            Dim Count As Integer
            GenerateBoard = False
            For Count = 0 To m_PanelNoOfBoardHT.Count - 1

                m_PanelPartBuilder = m_PanelBuilder.CreatePanelPart()
                m_PanelPartBuilder.Sequence = Count + 1
                m_PanelPartBuilder.Quantity = CInt(m_PanelNoOfBoardHT.Item(Count).ToString)
                ' The configured part and revision are used when PartMgr finds them. Otherwise the
                ' production order's part is used, then the form's part.
                If Not PartMgr.GetPart(m_PanelPartHT.Item(Count).ToString(), m_PanelPartRevisionHT.Item(Count).ToString()) Is Nothing Then
                    m_PanelPartBuilder.part = PartMgr.GetPart(m_PanelPartHT.Item(Count).ToString(), m_PanelPartRevisionHT.Item(Count).ToString)
                ElseIf Not Me.ProductionOrder Is Nothing Then
                    m_PanelPartBuilder.part = Me.ProductionOrder.Part
                ElseIf Not Me.Part Is Nothing Then
                    m_PanelPartBuilder.part = Me.Part
                End If
                m_PanelPartBuilder.SNFormat = m_PanelSNFormatHT.Item(Count).ToString
                m_PanelPartBuilder.Mask = m_PanelSNMaskHT.Item(Count).ToString
                m_PanelPartBuilder.Format = m_PanelBoardFormatHT.Item(Count).ToString
                ' Each board carries one unit detail, built from the GenPBOARDUDreserved entry
                ' first and the GenPBOARDUD entry second.
                m_PanelPartBuilder.AddUnitDetail(m_PanelUnitDetailFieldHT.Item(Count).ToString, m_PanelUnitDetailHT.Item(Count).ToString())
                m_PanelBuilder.AddPanelPart(m_PanelPartBuilder)
            Next

        Catch ffex As FFSystem.FFException
            m_oErrForm.RaiseError(ffex, "frmPGenSN::GenerateBoard", "frmPGenSN::GenerateBoard")
            m_PanelBuilder = New FlexFlow.PanelBuilder()
            m_PanelPartBuilder = Nothing
            Return True
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPGenSN::GenerateBoard", "frmPGenSN::GenerateBoard")
            m_PanelBuilder = New FlexFlow.PanelBuilder()
            m_PanelPartBuilder = Nothing
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Restores every field to its starting value before settings are read again. The tables are
    ''' replaced rather than kept because GetGlobalSetting fills them with Hashtable.Add, which
    ''' raises on a key that already exists.
    ''' </summary>
    Private Sub DisposeObject()
        Try
            m_AllowLoopers = ""
            m_AllowCreate = "FALSE"
            m_objUnit = Nothing
            m_UnitSN = ""
            m_SNFormat = ""
            m_GeneratedSN = ""
            m_StartToPO = False
            m_SN_Type = ""
            m_GenSNType = ""
            m_GetSNNameFromTable = ""
            m_SNByAttribute = ""
            m_CreatePanel = ""
            m_PanelNoOfBoard = Nothing
            m_PanelPart = Nothing
            m_PanelPartRevision = Nothing
            m_PanelSNFormat = Nothing
            m_PanelSNMask = Nothing
            m_PanelBoardFormat = Nothing
            m_PanelUnitDetail = Nothing
            m_PanelUnitDetailField = Nothing
            m_PanelNoOfBoardHT = New Hashtable()
            m_PanelPartHT = New Hashtable()
            m_PanelPartRevisionHT = New Hashtable()
            m_PanelSNFormatHT = New Hashtable()
            m_PanelSNMaskHT = New Hashtable()
            m_PanelBoardFormatHT = New Hashtable()
            m_PanelUnitDetailHT = New Hashtable()
            m_PanelUnitDetailFieldHT = New Hashtable()
            m_SNtype = ""
            m_ReuseSN = ""
            m_ReUseSNByStation = ""
            m_booSPPanelError = False
            m_PanelBuilder = New FlexFlow.PanelBuilder()
            m_PanelPartBuilder = Nothing
            m_MinGenSN = ""
            m_MaxGenSN = ""
            m_bStartToPO = ""
        Catch ffex As FFSystem.FFException
            m_oErrForm.RaiseError(ffex, "frmPGenSN::DisposeObject", "DisposeObject")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPGenSN::DisposeObject", "DisposeObject")
        End Try
    End Sub
End Class
End Namespace
