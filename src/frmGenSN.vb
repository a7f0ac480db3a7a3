' Generates serial numbers for one step of a task flow, either for new units, for a package, or
' for a measurement group or OBA lot, or lets the operator reopen an existing package or lot.
' ShowSubForm drives each visit: it clears the per-visit fields with DisposeObject, fills them
' from task settings with GetGlobalSetting, and then either closes at once, creates a unit, makes
' a new number, or shows one of the panels and waits for a button. Numbers come from
' FlexFlowMgr.GetNewSerialNumber through GetNewSN. Results go to the base form's
' GeneratedSerialNumber, SerialNumber, Unit, Packages and AuditLot members, and to UtilityMgr
' custom-data keys such as SNQTY, TOTALSN, OBA_LOTSN, OPENBOXPACKAGE and the package-level keys,
' which later visits of this form also read. When creation fails after a number was drawn, the
' number is handed back with ReuseSerialNumber if the REUSESN setting is TRUE.
#Region "Imports Declaration"

#End Region

Namespace Input
''' <summary>
''' The m_ fields below hold the state for a single visit: DisposeObject resets them and
''' GetGlobalSetting fills them before any panel or button handler reads them.
''' </summary>
Public Class frmGenSN

#Region "Inherits from BaseForm.frmSubformBase"


#End Region

#Region "Variables Declaration"
    ''' <summary>
    ''' Every catch block and every validation failure reports through this error form instead of
    ''' rethrowing, so handlers return normally after an error has been shown.
    ''' </summary>
    Dim m_oErrForm As FlexFlow.ffInterfaces.IFFErrorMessageForm = ErrorMessage_Form.ErrorMessageFormLoader.GetErrorMessageForm
    Dim m_AllowLoopers As String
    ''' <summary>
    ''' Holds the text "TRUE" or "FALSE" and selects the unit-creation count panel. GetGlobalSetting
    ''' forces it off when a unit is already loaded or the mode is measurement or OBA, and
    ''' ShowSubForm forces it off for package, measurement and OBA modes.
    ''' </summary>
    Dim m_AllowCreate As String = "FALSE"
    Dim m_objUnit As FlexFlow.Unit
    Dim m_UnitSN As String
    ''' <summary>
    ''' Format passed to GetNewSerialNumber; GetGlobalSetting may replace the SNFORMAT setting with
    ''' a part detail value when the part-detail lookup is on.
    ''' </summary>
    Dim m_SNFormat As String
    Dim m_GeneratedSN As String
    Dim m_AssignAction As String
    ''' <summary>
    ''' Package level as text. "0" means no package is made; any other value makes cmdGenSN_Click
    ''' create a package and is also used as a custom-data key by StoreData and
    ''' GetGeneratedPackageSN.
    ''' </summary>
    Dim m_PackageLevel As String
    Dim m_Package As FlexFlow.Package
    Dim m_PackageSN As String
    Dim m_StartToPO As Boolean = False
    Dim m_SN_Type As String
    ''' <summary>
    ''' Upper-cased CHOOSESNTYPE setting; the code branches on "PACKAGE SN", "MEASUREMENT", "OBA SN"
    ''' and "UNIT SN", and any other value behaves as plain unit generation.
    ''' </summary>
    Dim m_GenSNType As String
    Dim m_GetSNNameFromTable As String
    Dim m_SNByAttribute As String
    Dim m_AutoGenerateSN As Boolean = False
    ''' <summary>
    ''' These board and panel values are filled by GetGlobalSetting from task settings, and
    ''' optionally from part details, and are cleared again by DisposeObject.
    ''' </summary>
    Dim m_MCB As String
    Dim m_CreatePanel As String
    Dim m_NoOfCBFromPart As String
    Dim m_PartAttributeForCB As String
    Dim m_NoOfCB As String
    Dim m_blnPanelSNFromPart As String
    Dim m_PanelSNFromPart As String
    Dim m_PanelSNFormat As String
    Dim m_blnCBoardSNFromPart As String
    Dim m_CBoardSNFromPart As String
    Dim m_CBoardSNFormat As String
    ''' <summary>
    ''' Serial-number type taken from the first Input.frmUnitSN task in the default task group
    ''' ("ANY" if that task leaves it blank); it chooses which serial
    ''' cboPackageSN_SelectedIndexChanged lists for packed units.
    ''' </summary>
    Dim m_SNtype As String
    ''' <summary>
    ''' Both reuse flags are "TRUE" or "FALSE" after GetGlobalSetting fills blanks;
    ''' m_ReUseSNByStation goes through CBool in GetNewSN, so it must stay Boolean text.
    ''' </summary>
    Dim m_ReuseSN As String
    Dim m_ReUseSNByStation As String
    ''' <summary>
    ''' Bounds of the count the operator may type in txtNoSN, kept as text and converted with CInt;
    ''' blank settings become "1" and "20".
    ''' </summary>
    Dim m_MinGenSN As String
    Dim m_MaxGenSN As String
    ''' <summary>
    ''' Set only by cmdOpenOBALot_Click; it switches cmdOpenOK_Click and
    ''' cboPackageSN_SelectedIndexChanged from the package path to the audit-lot path.
    ''' </summary>
    Dim m_runOBA As Boolean = False
    ''' <summary>
    ''' "TRUE" makes GetOpenLot offer and open only the last open lot; it is forced to "FALSE"
    ''' outside OBA mode.
    ''' </summary>
    Dim m_LotType As String
    ''' <summary>
    ''' Set by GetNewSN when generation failed and the default task group was reloaded, so
    ''' frmGenSN_Load stops without touching the panels.
    ''' </summary>
    Dim m_ReloadTG As Boolean = False
    Dim m_PackagingType As String
#End Region
   
#Region "Form handling"    'frmGenSN_Load() during form loading
    ''' <summary>
    ''' Has no Handles clause and is called directly from ShowSubForm with Nothing arguments. It
    ''' first continues a multi-unit run left pending in SNQTY. Only when no unit is made does it
    ''' set captions and colours and bring the panel for the current mode to the front.
    ''' </summary>
    Private Sub frmGenSN_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim strSNQty As String

            ' Removing before adding keeps the autocomplete handlers from being attached twice,
            ' because this routine runs again on every visit.
            RemoveHandler cboPackageSN.KeyUp, AddressOf modMain.AutoCompleteCombo_KeyUp
            AddHandler cboPackageSN.KeyUp, AddressOf modMain.AutoCompleteCombo_KeyUp
            RemoveHandler cboPackageSN.Leave, AddressOf modMain.AutoCompleteCombo_Leave
            AddHandler cboPackageSN.Leave, AddressOf modMain.AutoCompleteCombo_Leave
            ' SNQTY counts the units still to make. Example: the operator types 3,
            ' txtNoSN_KeyPress creates one unit and stores 2, the next visit creates one and
            ' stores 1, the next creates one and stores 0, and the visit after that removes the
            ' key and shows the form normally.
            strSNQty = CStr(FlexFlow.UtilityMgr.GetCustomData("SNQTY"))
            If strSNQty Is Nothing = False Then
                If CInt(strSNQty) > 0 Then
                    ' A successful CreateUnit has already put the new unit on the base form, so
                    ' the form closes without showing any panel.
                    If CreateUnit(CInt(strSNQty)) = True Then
                        Me.CloseSubForm()
                        Exit Sub
                    Else
                        ' GetNewSN failed and reloaded the task group, so nothing more is done
                        ' here; the flag is cleared so the next load runs normally.
                        If Me.m_ReloadTG Then
                            Me.m_ReloadTG = False
                            Exit Sub
                        End If

                    End If
                Else
                    FlexFlow.UtilityMgr.RemoveCustomData("SNQTY")
                End If
            End If
            SetLanguage()

            txtNoSN.Text = 1
            cmdPackedUnit.BackColor = Color.CornflowerBlue
            cmdOpenBox.BackColor = Color.White
            cmdOpenBox.ForeColor = Color.DarkSeaGreen
            cmdGenSN.BackColor = Color.White
            cmdGenSN.ForeColor = Color.SteelBlue
            cmdGenSN.Focus()
            ' Outside creation mode the count panel is hidden. A non-zero package level shows the
            ' generate panel with a header, measurement and OBA modes bring their own panels
            ' forward, and any other mode shows the generate panel without a header or the
            ' open-box button.
            If UCase(m_AllowCreate) = "FALSE" Then
                pnlNoOfSN.Visible = False
                txtNoSN.Enabled = False
                cmdOpenBox.Visible = True
                cmdOpenBox.Enabled = True
                lblHeader.Visible = True
                If CInt(m_PackageLevel) > 0 Then
                    pnlGenSN.BringToFront()
                    lblHeader.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200126)
                ElseIf m_GenSNType.ToUpper = "MEASUREMENT" Then
                    pnlMeasurement.BringToFront()
                    cmdOpenMeasurementGroup.BackColor = Color.White
                    cmdOpenMeasurementGroup.ForeColor = Color.DarkSeaGreen
                    cmdGenSNMeasurement.BackColor = Color.White
                    cmdGenSNMeasurement.ForeColor = Color.SteelBlue
                    cmdGenSNMeasurement.Focus()
                    lblHeader.Text = "Measurement"
                ElseIf m_GenSNType.ToUpper = "OBA SN" Then
                    pnlOBA.BringToFront()
                    cmdOpenOBALot.BackColor = Color.White
                    cmdOpenOBALot.ForeColor = Color.DarkSeaGreen
                    cmdGenSNobaLot.BackColor = Color.White
                    cmdGenSNobaLot.ForeColor = Color.SteelBlue
                    cmdGenSNobaLot.Focus()
                    lblHeader.Text = "OBA"
                Else
                    pnlGenSN.BringToFront()
                    lblHeader.Visible = False
                    cmdOpenBox.Visible = False
                    cmdOpenBox.Enabled = False
                End If
            Else
                ' In creation mode the count panel comes forward and cmdOpenBox keeps whatever
                ' state the designer gave it.
                pnlNoOfSN.BringToFront()
            End If
            ' Focus is set after BringToFront so that the field in the panel now showing receives
            ' the keyboard input.
            If pnlNoOfSN.Visible = True Then
                txtNoSN.Text = 1
                txtNoSN.Focus()
            End If
            If pnlGenSN.Visible = True Then
                cmdGenSN.Focus()
            End If
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex)
        Catch ex As Exception
            m_oErrForm.RaiseError(ex)
        End Try
    End Sub

    'SetLanguage (): set the captions of the form
    Private Sub SetLanguage()
        Try
            With Me
                .lblNoSN.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200013)
                .cmdOpenBox.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200130)
                .cmdGenSN.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200129)
                .lblSelectPN.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200222)
                .lblSelectPO.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200221)
            End With
            Me.cmdResetBUD.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200346)
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex)
        Catch ex As Exception
            m_oErrForm.RaiseError(ex)
        End Try
    End Sub



    ''' <summary>
    ''' Returns True unless an exception is thrown, in which case the error is shown and ShowSubForm
    ''' closes the form. The order matters: raw settings are read first, part details may then
    ''' override the formats and the board count, and the mode rules at the end override the
    ''' creation, package-level and lot fields.
    ''' </summary>
    Private Function GetGlobalSetting() As Boolean
        Try
            GetGlobalSetting = True
            Dim i As Long
            ' Flags and modes are upper-cased for comparison. SNFORMAT and the attribute names
            ' keep their case, because the format is passed on as it is and the names are
            ' upper-cased only when used as Like patterns.
            m_LotType = UCase(MyBase.Task.GetSetting("LOTTYPE"))
            m_MinGenSN = UCase(MyBase.Task.GetSetting("MINGENSN"))
            m_MaxGenSN = UCase(MyBase.Task.GetSetting("MAXGENSN"))
            m_ReuseSN = UCase(MyBase.Task.GetSetting("REUSESN"))
            m_ReUseSNByStation = UCase(MyBase.Task.GetSetting("REUSESNBYSTATION"))
            m_AllowCreate = UCase(MyBase.Task.GetSetting("ALLOWCREATE"))
            m_GenSNType = UCase(MyBase.Task.GetSetting("CHOOSESNTYPE"))
            m_SNFormat = MyBase.Task.GetSetting("SNFORMAT")
            m_PackageLevel = UCase(MyBase.Task.GetSetting("PACKAGELEVEL"))
            m_AssignAction = UCase(MyBase.Task.GetSetting("ASSIGNSNRULE"))
            m_SN_Type = UCase(MyBase.Task.GetSetting("ASSIGNSERIALNUMBERTYPE"))
            Dim strStartToPO As String = UCase(MyBase.Task.GetSetting("STARTTOPO"))
            m_GetSNNameFromTable = MyBase.Task.GetSetting("GETSNNAMEFROMPARTDETAIL")
            m_SNByAttribute = MyBase.Task.GetSetting("SNBYATTRIBUTE")
            ' The setting text is converted to Boolean, so it must read as True or False; an
            ' empty setting leaves it False. Other text throws and is reported by the catch, and
            ' the function then returns False.
            If MyBase.Task.GetSetting("AUTOGENERATESN") <> "" Then
                m_AutoGenerateSN = MyBase.Task.GetSetting("AUTOGENERATESN")
            End If
            ' PACKAGINGTYPE is read for this task's position in its task group through clsFunction
            ' rather than from this task alone; cmdCloseBox_Click uses it to choose the closing
            ' status.
            m_PackagingType = clsFunction.GetSettingInTaskGroup(MyBase.Task.TaskGroup, MyBase.Task.Order, "PACKAGINGTYPE")
            m_MCB = MyBase.Task.GetSetting("MULTICAVITYBOARD")
            m_CreatePanel = MyBase.Task.GetSetting("CREATEPANEL")
            m_NoOfCBFromPart = MyBase.Task.GetSetting("GETNOOFBOARDFROMPART")
            m_PartAttributeForCB = MyBase.Task.GetSetting("NOOFPARTCBOARD")
            m_NoOfCB = MyBase.Task.GetSetting("NOOFCBOARD")
            m_blnPanelSNFromPart = MyBase.Task.GetSetting("PANELSNFORMATFROMPART")
            m_PanelSNFromPart = MyBase.Task.GetSetting("PARTPANELSNFORMAT")
            m_PanelSNFormat = MyBase.Task.GetSetting("PANELSNFORMAT")
            m_blnCBoardSNFromPart = MyBase.Task.GetSetting("CBOARDSNFORMATFROMPART")
            m_CBoardSNFromPart = MyBase.Task.GetSetting("PARTCBOARDSNFORMAT")
            m_CBoardSNFormat = MyBase.Task.GetSetting("CBOARDSNFORMAT")
            ' The flag must be exactly "TRUE", because these part-detail flags are not
            ' upper-cased. The part comes from the base Part first and then from the production
            ' order's part. Each detail key is matched with Like, so the pattern may use
            ' wildcards, and the last matching detail wins; for example the pattern "NOOF*" with
            ' detail NOOFBOARD=4 gives m_NoOfCB = "4".
            If (m_NoOfCBFromPart = "TRUE") Then
                Dim part As FlexFlow.Part
                If Not MyBase.Part Is Nothing Then
                    part = MyBase.Part
                ElseIf Not MyBase.ProductionOrder Is Nothing Then
                    part = MyBase.ProductionOrder.Part
                End If

                If Not part Is Nothing Then
                    Dim oDets As FlexFlow.DetailCollection = part.Details
                    If oDets.Count > 0 Then
                        Dim oDet As FlexFlow.Detail
                        For Each oDet In oDets
                            If oDet.Key.ToUpper() Like m_PartAttributeForCB.ToUpper() Then

                                m_NoOfCB = oDet.Value
                            End If
                        Next
                    End If
                End If
            End If

            ' Same part lookup and Like matching as above, but here a matching detail replaces the
            ' panel serial format.
            If (m_blnPanelSNFromPart = "TRUE") Then
                Dim part As FlexFlow.Part
                If Not MyBase.Part Is Nothing Then
                    part = MyBase.Part
                ElseIf Not MyBase.ProductionOrder Is Nothing Then
                    part = MyBase.ProductionOrder.Part
                End If

                If Not part Is Nothing Then
                    Dim oDets As FlexFlow.DetailCollection = part.Details
                    If oDets.Count > 0 Then
                        Dim oDet As FlexFlow.Detail
                        For Each oDet In oDets
                            If oDet.Key.ToUpper() Like m_PanelSNFromPart.ToUpper() Then

                                m_PanelSNFormat = oDet.Value
                            End If
                        Next
                    End If
                End If
            End If


            ' Same lookup again; a matching detail replaces the circuit-board serial format.
            If (m_blnCBoardSNFromPart = "TRUE") Then
                Dim part As FlexFlow.Part
                If Not MyBase.Part Is Nothing Then
                    part = MyBase.Part
                ElseIf Not MyBase.ProductionOrder Is Nothing Then
                    part = MyBase.ProductionOrder.Part
                End If

                If Not part Is Nothing Then
                    Dim oDets As FlexFlow.DetailCollection = part.Details
                    If oDets.Count > 0 Then
                        Dim oDet As FlexFlow.Detail
                        For Each oDet In oDets
                            If oDet.Key.ToUpper() Like m_CBoardSNFromPart.ToUpper() Then

                                m_CBoardSNFormat = oDet.Value
                            End If
                        Next
                    End If
                End If
            End If
            ' A blank multi-cavity setting counts as "FALSE"; the serial format is taken from part
            ' details only for boards that are not multi-cavity.
            If m_MCB = "" Then
                m_MCB = "FALSE"
            End If

            If m_MCB = "FALSE" Then
                ' This lookup also checks the loaded unit, trying the unit's part and then the
                ' part of the unit's production order, before it falls back to the base production
                ' order.
                If m_GetSNNameFromTable.ToUpper = "TRUE" Then
                    Dim part As FlexFlow.Part
                    If Not MyBase.Part Is Nothing Then
                        part = MyBase.Part
                    ElseIf Not MyBase.Unit Is Nothing Then
                        If Not MyBase.Unit.Part Is Nothing Then
                            part = MyBase.Unit.Part
                        ElseIf Not MyBase.Unit.ProductionOrder Is Nothing Then
                            If Not MyBase.Unit.ProductionOrder.Part Is Nothing Then
                                part = MyBase.Unit.ProductionOrder.Part
                            End If
                        End If
                    ElseIf Not MyBase.ProductionOrder Is Nothing Then
                        part = MyBase.ProductionOrder.Part
                    End If

                    If Not part Is Nothing Then
                        Dim oDets As FlexFlow.DetailCollection = part.Details
                        If oDets.Count > 0 Then
                            Dim oDet As FlexFlow.Detail
                            For Each oDet In oDets
                                ' If no detail key matches SNBYATTRIBUTE, m_SNFormat keeps the
                                ' SNFORMAT setting; if several match, the last one wins.
                                If oDet.Key.ToUpper() Like m_SNByAttribute.ToUpper() Then
                                    m_SNFormat = oDet.Value
                                End If
                            Next
                        End If
                    End If
                End If
            End If
            ' A unit already loaded rules out creating new ones, so StartToPO and the
            ' package-level reset below see creation turned off.
            If MyBase.Unit Is Nothing = False Then
                m_AllowCreate = "FALSE"
            End If
            'Check allow start to purchase order
            If strStartToPO = "TRUE" And m_AllowCreate = "TRUE" Then
                m_StartToPO = True
            Else
                m_StartToPO = False
            End If
            ' Creating units never makes packages, so the level is forced to "0" and
            ' cmdGenSN_Click takes its unit path.
            If m_AllowCreate = "TRUE" Then
                m_PackageLevel = "0"
            End If


            ' Walks the default task group (no unit, index 0) one task at a time to find the first
            ' Input.frmUnitSN task and read its serial type. If there is no such task, m_SNtype
            ' keeps the empty value DisposeObject left.
            Dim oTaskGroup As FlexFlow.TaskGroup = FlexFlow.ConfigurationMgr.GetTaskGroup(CType(Nothing, FlexFlow.Unit), 0)
            ' When the group has no current task yet, the cursor is moved to the first task so
            ' that GetCurrentTask inside the loop returns a task.
            If (oTaskGroup.GetCurrentTask Is Nothing) Then oTaskGroup.GetNextTask()

            For i = 1 To oTaskGroup.TaskCount
                If oTaskGroup.GetCurrentTask.QualifiedFormName = "Input.frmUnitSN" Then
                    m_SNtype = UCase(oTaskGroup.GetCurrentTask.GetSetting("SERIALNUMBERTYPE"))
                    If m_SNtype <> "" Then
                        Exit For
                    Else
                        m_SNtype = "ANY"
                        Exit For
                    End If

                End If
                oTaskGroup.GetNextTask()
            Next

            ' Only PACKAGE SN mode keeps a package level, so elsewhere in the form m_PackageLevel
            ' <> "0" means package generation.
            If m_GenSNType.ToUpper <> "PACKAGE SN" Then
                m_PackageLevel = "0"
            End If
            If m_ReuseSN = "" Then
                m_ReuseSN = "FALSE"
            End If
            If m_ReUseSNByStation = "" Then
                m_ReUseSNByStation = "FALSE"
            End If
            If m_MinGenSN = "" Then
                m_MinGenSN = "1"
            End If
            If m_MaxGenSN = "" Then
                m_MaxGenSN = "20"
            End If
            ' Measurement and OBA modes never create units; ShowSubForm turns creation off for
            ' these modes again.
            If m_GenSNType.ToUpper = "MEASUREMENT".ToUpper Or m_GenSNType.ToUpper = "OBA SN".ToUpper Then
                m_AllowCreate = "False"
            End If
            ' The lot-type setting applies only in OBA mode, and a blank value becomes "FALSE" so
            ' that GetOpenLot can compare it directly.
            If m_GenSNType.ToUpper <> "OBA SN" Then
                m_LotType = ""
            End If
            If m_LotType = "" Then
                m_LotType = "FALSE"
            End If
        Catch ex As FFSystem.FFException
            GetGlobalSetting = False
            m_oErrForm.RaiseError(ex)
        Catch ex As Exception
            GetGlobalSetting = False
            m_oErrForm.RaiseError(ex)
        End Try
    End Function
    'KeyAscii(): Checking the user entry data
    Function KeyAscii(ByVal UserKeyArgument As KeyPressEventArgs) As Short
        KeyAscii = CShort(Asc(UserKeyArgument.KeyChar))
    End Function
#End Region
    'ShowSubForm FFBase function
    Public Overrides Sub ShowSubForm()
        Try
            ' Clearing first keeps values from the previous visit, such as m_runOBA or m_Package,
            ' from leaking into this one.
            DisposeObject()

            If GetGlobalSetting() = False Then
                CloseSubForm()
                Exit Sub
            End If
            ' ISRESETBUD is persistent, so it is cleared on each show and its button enabled;
            ' cmdResetBUD_Click sets it again.
            FlexFlow.UtilityMgr.RemovePersistentCustomData("ISRESETBUD")
            cmdResetBUD.Enabled = True
            Dim strResetBUD As String = CStr(FlexFlow.UtilityMgr.GetCustomData("ALLOWRESETBUD"))
            If (strResetBUD Is Nothing) = False And UCase(strResetBUD) = "TRUE" Then
                cmdResetBUD.Visible = True
            End If


            ' A lot handed over under ResetMTForOBAAuditLot is taken once and the key removed. If
            ' the base form then holds any audit lot, the form closes and Exit Try skips
            ' everything below.
            If m_GenSNType.ToUpper = "OBA SN" Then
                If FlexFlow.UtilityMgr.GetCustomData("ResetMTForOBAAuditLot") Is Nothing = False Then
                    Me.AuditLot = CType(FlexFlow.UtilityMgr.GetCustomData("ResetMTForOBAAuditLot"), FlexFlow.AuditLot)
                    FlexFlow.UtilityMgr.RemoveCustomData("ResetMTForOBAAuditLot")
                End If
                If Not Me.AuditLot Is Nothing Then
                    Me.CloseSubForm()
                    Exit Try
                End If
            End If
            ' Package, measurement and OBA modes never assign or create. UNIT SN mode without a
            ' loaded unit and without creation reports error 1000077 and reloads the default task
            ' group instead of showing the form.
            If m_GenSNType.ToUpper() = "PACKAGE SN" Or m_GenSNType.ToUpper = "MEASUREMENT" Or m_GenSNType.ToUpper = "OBA SN" Then
                m_AssignAction = "FALSE"
                m_AllowCreate = "FALSE"
            ElseIf m_GenSNType.ToUpper = "UNIT SN" Then
                If MyBase.Unit Is Nothing And m_AllowCreate.ToUpper = "FALSE" Then
                    m_oErrForm.RaiseError(1000077)
                    Me.ReloadDefaultTaskGroup()
                    Exit Sub
                End If
            End If

            ' With the assign rule on, a loaded unit that already has a serial of type m_SN_Type
            ' needs nothing new, so the form closes without generating.
            If m_AssignAction = "TRUE" And UCase(m_AllowCreate) = "FALSE" Then
                If Not MyBase.Unit Is Nothing Then

                    Dim strReturn As String = FlexFlow.UnitMgr.GetSerialNumber(MyBase.Unit, m_SN_Type)
                    If strReturn <> "" Then
                        Me.CloseSubForm()
                        Exit Sub
                    End If
                End If
            End If
            Dim strResetPN As String = Nothing
            Dim strResetPO As String = Nothing
            ' Creation mode shows the count panel. When both ALLOWRESETPN and ALLOWRESETPO are
            ' TRUE, the PO label wins because it is set last.
            If UCase(m_AllowCreate) = "TRUE" Then
                strResetPN = CStr(FlexFlow.UtilityMgr.GetCustomData("ALLOWRESETPN"))
                strResetPO = CStr(FlexFlow.UtilityMgr.GetCustomData("ALLOWRESETPO"))
                If UCase(strResetPN) = "TRUE" Then
                    lblSelectPO.Visible = False
                    lblSelectPN.Visible = True
                End If
                If UCase(strResetPO) = "TRUE" Then
                    lblSelectPN.Visible = False
                    lblSelectPO.Visible = True
                End If
                pnlOpenPack.Visible = False
                pnlGenSN.Visible = False
                pnlNoOfSN.Visible = True

                lblHeader.Visible = False
                ' The base show runs before frmGenSN_Load, and the load may close the form
                ' straight away when SNQTY holds a pending count.
                MyBase.ShowSubForm()
                frmGenSN_Load(Nothing, Nothing)
                txtNoSN.Focus()
            Else
                ' PACKAGE SN mode with level "0" decides whether to send the close-package marker
                ' in GeneratedSerialNumber and close. That happens when there are no packages,
                ' when MULTIPACKCLOSEPACKAGEDETAIL is set, or when the chosen package holds units
                ' and is not Shipped. An empty or shipped package falls through to cmdGenSN_Click
                ' below.
                If m_GenSNType.ToUpper() = "PACKAGE SN" And m_PackageLevel = "0" Then


                    If MyBase.Packages.Count > 0 Then
                        Dim nlevel As Integer = 1
                        ' MULTIPACKLEVEL chooses which package in MyBase.Packages to check;
                        ' without it the first package (index 1) is checked.
                        If Not FlexFlow.UtilityMgr.GetCustomData("MULTIPACKLEVEL") Is Nothing Then
                            nlevel = CInt(FlexFlow.UtilityMgr.GetCustomData("MULTIPACKLEVEL"))

                            If Not FlexFlow.UtilityMgr.GetCustomData("MULTIPACKCLOSEPACKAGEDETAIL") Is Nothing Then
                                MyBase.GeneratedSerialNumber = "#!@CLOSEPACKAGEDETAIL@!#"
                               
                                Me.CloseSubForm()
                                Exit Sub
                            End If
                        End If
                        If FlexFlow.PackageMgr.GetPackage(MyBase.Packages.Item(nlevel).SerialNumber).CurrentCount > 0 Then
                            If FlexFlow.PackageMgr.GetPackage(MyBase.Packages.Item(nlevel).SerialNumber).Status.ToString.ToUpper = UCase("Shipped") Then
                            Else
                                MyBase.GeneratedSerialNumber = "#!@CLOSEPACKAGEDETAIL@!#"

                                Me.CloseSubForm()
                                Exit Sub
                            End If
                        End If
                    Else
                        MyBase.GeneratedSerialNumber = "#!@CLOSEPACKAGEDETAIL@!#"
                        Me.CloseSubForm()
                        Exit Sub
                    End If
                End If
                ' For a non-zero level, a package already open for this level closes the form,
                ' unless OPENBOXPACKAGE is waiting, in which case the generate panel path runs.
                ' Auto-generate then either makes a package number at once or takes the waiting
                ' open-box package through SetOpenBoxPackageInfo.
                If m_PackageLevel <> "0" Then    'Generate and save Package under 1 level
                    If GetGeneratedPackageSN() = True And FlexFlow.UtilityMgr.GetCustomData("OPENBOXPACKAGE") Is Nothing = True Then
                        CloseSubForm()
                    Else
                        pnlOpenPack.Visible = False
                        pnlGenSN.Visible = True
                        pnlNoOfSN.Visible = False
                        cmdOpenBox.Visible = True
                        pnlGenSN.BringToFront()

                        If m_AutoGenerateSN Then
                            FlexFlow.UtilityMgr.AddCustomData("AUTOGENERATESN", True)
                            If FlexFlow.UtilityMgr.GetCustomData("OPENBOXPACKAGE") Is Nothing Then
                                Call cmdGenSN_Click(Nothing, Nothing)
                            Else
                                SetOpenBoxPackageInfo()
                                Exit Sub
                            End If
                        Else
                            MyBase.ShowSubForm()
                            frmGenSN_Load(Nothing, Nothing)
                        End If
                    End If
                Else
                    ' Measurement and OBA modes show their own panels and wait for a button;
                    ' cmdOpenBox is hidden but its text is still set for the mode.
                    If m_GenSNType.ToUpper = "MEASUREMENT".ToUpper Or m_GenSNType.ToUpper = "OBA SN".ToUpper Then
                        pnlOpenPack.Visible = False
                        pnlGenSN.Visible = False
                        pnlNoOfSN.Visible = False
                        cmdOpenBox.Visible = False
                        If m_GenSNType.ToUpper = "MEASUREMENT" Then
                            pnlMeasurement.BringToFront()
                            cmdOpenBox.Text = "Open Measurement Group"
                        Else
                            pnlOBA.BringToFront()
                            cmdOpenBox.Text = "Open Lot"
                        End If
                        MyBase.ShowSubForm()
                        frmGenSN_Load(Nothing, Nothing)
                    Else   'Generate SN for Unit ...
                        ' Remaining modes with level "0" generate a unit serial at once through
                        ' cmdGenSN_Click, with no operator input.
                        Call cmdGenSN_Click(Nothing, Nothing)
                    End If
                End If
            End If
            ' Replaces the 1 set during load with the configured minimum whenever the count box is
            ' showing.
            If txtNoSN.Visible = True Then
                txtNoSN.Text = m_MinGenSN
            End If
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex)
        Catch ex As Exception
            m_oErrForm.RaiseError(ex)
        End Try
    End Sub

#Region "Check & create Unit"
    ''' <summary>
    ''' Creates one unit from a new serial and stores the remaining count in SNQTY. NoOfSN is the
    ''' full count on the first call and the pending count on later ones. It returns True when a
    ''' unit was created or a duplicate was skipped and the next one created. It returns False when
    ''' there is no part or production order, on a failure, or when the operator stops.
    ''' </summary>
    Private Function CreateUnit(ByVal NoOfSN As Integer) As Boolean
        Try
            Dim intTotalSN As Integer
            CreateUnit = False
            If MyBase.ProductionOrder Is Nothing And MyBase.Part Is Nothing Then
                m_oErrForm.RaiseError(1000015, m_UnitSN)  'Purchase order & part number have been not entered yet
                txtNoSN.Focus()
            Else
                Dim strSNQty As String
                ' TOTALSN is the count typed in txtNoSN_KeyPress, used only to report progress
                ' when a duplicate is found.
                intTotalSN = CInt(FlexFlow.UtilityMgr.GetCustomData("TOTALSN"))
                strSNQty = CStr(FlexFlow.UtilityMgr.GetCustomData("SNQTY"))

                ' GetNewSN also puts the number on GeneratedSerialNumber and SerialNumber. If it
                ' fails it returns "", so the check below skips creation and the function returns
                ' False.
                m_UnitSN = GetNewSN()
                m_objUnit = FlexFlow.UnitMgr.GetUnit(m_UnitSN, "ANY", _
                                       String.Empty)

                If m_UnitSN <> "" Then
                    If m_objUnit Is Nothing Then
                        m_objUnit = FlexFlow.UnitMgr.CreateUnit(m_UnitSN, "SerialNumber", MyBase.Part, MyBase.ProductionOrder, m_StartToPO)
                    Else
                        ' Units made so far are TOTALSN minus the pending count. For example,
                        ' TOTALSN 5 and SNQTY "3" give 2; on the first call SNQTY is empty, so
                        ' NoOfSN is used and the result is 0.
                        Dim intCreatedQty As Integer = CInt(intTotalSN - IIf(strSNQty = "", NoOfSN, strSNQty))
                        Dim strMes As String = m_UnitSN & " already exist in database, cannot create it again. Quantity serial number create : " & intCreatedQty & ".  Click Yes to Skip this serial number and continue generate the next serial number, Click No to stop the process."
                        Dim intbt As Integer
                        intbt = MsgBox(strMes, MsgBoxStyle.YesNo, "Warning")
                        ' Yes draws the next number through a recursive call. The skipped number
                        ' does not lower SNQTY, and each further duplicate adds one more level of
                        ' recursion.
                        If intbt = vbYes Then

                            If Not CreateUnit(NoOfSN) Then Exit Function
                            Return True
                        ElseIf intbt = vbNo Then
                            FlexFlow.UtilityMgr.RemoveCustomData("SNQTY")
                            MyBase.ReloadDefaultTaskGroup()
                            IncompleteEventArgs = Nothing
                            Exit Function

                        End If

                    End If
                    ' The test holds whether GeneratedSerialNumber is set, empty or Nothing, so
                    ' the base serial fields are cleared whenever a unit is created here.
                    If Not MyBase.GeneratedSerialNumber Is Nothing Or MyBase.GeneratedSerialNumber = "" Then
                        MyBase.GeneratedSerialNumber = ""
                        MyBase.SerialNumber = Nothing
                    End If
                    ' Example: a first call with NoOfSN 5 and no SNQTY stores 4, which
                    ' frmGenSN_Load picks up on the next visit.
                    MyBase.Unit = m_objUnit
                    If strSNQty = "" Then strSNQty = NoOfSN
                    strSNQty = strSNQty - 1
                    FlexFlow.UtilityMgr.AddCustomData("SNQTY", strSNQty)
                    Return True
                End If
            End If
        Catch ex As FFSystem.FFException

            ' On failure a drawn number is handed back for reuse when REUSESN is TRUE, and SNQTY
            ' is removed so no further units are created in this run.
            If Not MyBase.SerialNumber Is Nothing And m_ReuseSN = "TRUE" Then
                MyBase.SerialNumber.ReuseSerialNumber()
                MyBase.SerialNumber = Nothing
            Else
                MyBase.SerialNumber = Nothing
            End If
            FlexFlow.UtilityMgr.RemoveCustomData("SNQTY")
            m_oErrForm.RaiseError(ex)
            txtNoSN.Text = ""
            txtNoSN.Focus()

        Catch ex As Exception
            If Not MyBase.SerialNumber Is Nothing And m_ReuseSN = "TRUE" Then
                MyBase.SerialNumber.ReuseSerialNumber()
                MyBase.SerialNumber = Nothing
            Else
                MyBase.SerialNumber = Nothing
            End If
            FlexFlow.UtilityMgr.RemoveCustomData("SNQTY")
            m_oErrForm.RaiseError(ex)
            txtNoSN.Text = ""
            txtNoSN.Focus()
        End Try
    End Function
    'GetNewSN() : Creating New SN
    Private Function GetNewSN() As String
        Try
            Dim oSN As FlexFlow.SerialNumber
            Dim oXMLDetailBuilder As FlexFlow.XMLDetailBuilder = New FlexFlow.XMLDetailBuilder()
            Dim oCustomSNSettingName As FlexFlow.SettingsCollection = New FlexFlow.SettingsCollection()
            Dim oCustomSNSettingValue As FlexFlow.SettingsCollection = New FlexFlow.SettingsCollection()
            Dim hSNSettingName As Hashtable = New Hashtable()
            Dim hSNSettingValue As Hashtable = New Hashtable()
            Dim i As Integer
            Dim oProductionOrder As FlexFlow.ProductionOrder
            Dim oPart As FlexFlow.Part
            Dim oSNSetting As FlexFlow.SettingsCollection.Setting
            Dim oSNSettingValue As FlexFlow.SettingsCollection.Setting
            i = 0
            GetNewSN = ""
            oProductionOrder = MyBase.ProductionOrder
            oPart = MyBase.Part
            ' The production order and part are taken from the loaded unit only when the base form
            ' has none of its own; the unit's part is used only when neither a production order
            ' nor a part was found.
            If oProductionOrder Is Nothing And MyBase.Unit Is Nothing = False Then
                oProductionOrder = MyBase.Unit.ProductionOrder
            End If
            If oProductionOrder Is Nothing And oPart Is Nothing And MyBase.Unit Is Nothing = False Then
                oPart = MyBase.Unit.Part
            End If
            If oXMLDetailBuilder Is Nothing = False Then
                oCustomSNSettingName = MyBase.Task.GetSettingCollection("CUSTOMSNSETTINGNAME")
                oCustomSNSettingValue = MyBase.Task.GetSettingCollection("CUSTOMSNSETTINGVALUE")
                If oCustomSNSettingValue.Count <> oCustomSNSettingName.Count Then
                    GetNewSN = ""
                    Exit Function
                Else
                    ' Names and values are keyed by position 0, 1, 2 and so on. Example: names
                    ' [LINE, UID] with values [L1, UNITID] give LINE=L1 and UID=the loaded unit's
                    ' ID.
                    For Each oSNSetting In oCustomSNSettingName
                        hSNSettingName.Add(i, oSNSetting.Value)
                        i = i + 1
                    Next oSNSetting
                    i = 0
                    For Each oSNSettingValue In oCustomSNSettingValue
                        ' UNITID and PACKAGEID are replaced by the ID of the loaded unit or of the
                        ' first package. If that object is missing, no value is stored at that
                        ' position.
                        If oSNSettingValue.Value.ToUpper = "UNITID" Then
                            If Not MyBase.Unit Is Nothing Then
                                hSNSettingValue.Add(i, MyBase.Unit.ID)
                            End If
                        ElseIf oSNSettingValue.Value.ToUpper = "PACKAGEID" Then
                            If MyBase.Packages.Item(1) Is Nothing = False Then
                                hSNSettingValue.Add(i, MyBase.Packages.Item(1).ID)
                            End If
                        Else
                            hSNSettingValue.Add(i, oSNSettingValue.Value)
                        End If
                        i = i + 1
                    Next oSNSettingValue
                    For i = 0 To hSNSettingName.Count - 1
                        oXMLDetailBuilder.Add(CStr(hSNSettingName(i)), CStr(hSNSettingValue(i)))
                    Next
                End If
            End If
            ' A production order takes precedence over a part; when neither is known, the
            ' generator is called with only the format and the extra details.
            If oProductionOrder Is Nothing = False Then
                oSN = FlexFlow.FlexFlowMgr.GetNewSerialNumber(m_SNFormat, CBool(m_ReUseSNByStation), Nothing, oProductionOrder, oXMLDetailBuilder)
            ElseIf oPart Is Nothing = False Then
                oSN = FlexFlow.FlexFlowMgr.GetNewSerialNumber(m_SNFormat, CBool(m_ReUseSNByStation), oPart, Nothing, oXMLDetailBuilder)
            Else
                oSN = FlexFlow.FlexFlowMgr.GetNewSerialNumber(m_SNFormat, CBool(m_ReUseSNByStation), Nothing, Nothing, oXMLDetailBuilder)
            End If
            ' Callers read both the returned text and the base GeneratedSerialNumber and
            ' SerialNumber members set here.
            GetNewSN = oSN.SerialNumber
            MyBase.GeneratedSerialNumber = oSN.SerialNumber
            MyBase.SerialNumber = oSN
        Catch ex As FFSystem.FFException
            ' m_ReloadTG tells frmGenSN_Load that the task group has already been reloaded, so it
            ' must not go on to show panels.
            m_oErrForm.RaiseError(ex)
            m_ReloadTG = True
            MyBase.ReloadDefaultTaskGroup()

            Exit Function
        Catch ex As Exception
            m_oErrForm.RaiseError(ex)
            m_ReloadTG = True
            MyBase.ReloadDefaultTaskGroup()
            Exit Function
        End Try
    End Function
    'txtNoSN_KeyPress () : Qty of Unit sn create. Unit sn input must equal Quantity ordering
    Private Sub txtNoSN_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNoSN.KeyPress
        Try
            ' Only Enter submits; every other key is typed normally.
            If KeyAscii(e) = Keys.Enter Then
                Dim strMessage As String = "Min: " & m_MinGenSN & " - Max: " & m_MaxGenSN
                If txtNoSN.Text <> "" Then

                    If IsNumeric(txtNoSN.Text) Then
                        If CInt(txtNoSN.Text) < CInt(m_MinGenSN) Or CInt(txtNoSN.Text) > CInt(m_MaxGenSN) Then
                            m_oErrForm.RaiseError(1000054, strMessage)
                            txtNoSN.Text = m_MinGenSN
                            txtNoSN.Focus()
                            txtNoSN.SelectAll()
                        Else
                            FlexFlow.UtilityMgr.AddCustomData("TOTALSN", txtNoSN.Text)
                            If Not MyBase.ProductionOrder Is Nothing Then
                                If MyBase.ProductionOrder.OrderQuantity <= CInt(m_MaxGenSN) Then
                                    If CInt(txtNoSN.Text) <= CInt(m_MaxGenSN) Then
                                        If CreateUnit(CInt(txtNoSN.Text)) = True Then
                                            ' Tag keeps the requested count as typed before the
                                            ' form closes.
                                            Me.Tag = txtNoSN.Text
                                            Me.CloseSubForm()
                                        End If
                                    Else
                                        m_oErrForm.RaiseError(1000054, strMessage)
                                        txtNoSN.Text = m_MinGenSN
                                        txtNoSN.Focus()
                                        txtNoSN.SelectAll()
                                    End If

                                Else
                                    If CInt(txtNoSN.Text) <= CInt(m_MaxGenSN) Then
                                        If CreateUnit(CInt(txtNoSN.Text)) = True Then
                                            Me.Tag = txtNoSN.Text
                                            Me.CloseSubForm()
                                        End If
                                    Else
                                        m_oErrForm.RaiseError(1000054, strMessage)
                                        txtNoSN.Text = m_MinGenSN
                                        txtNoSN.Focus()
                                        txtNoSN.SelectAll()
                                    End If

                                End If

                            Else
                                If CInt(txtNoSN.Text) <= CInt(m_MaxGenSN) Then
                                    If CreateUnit(CInt(txtNoSN.Text)) = True Then
                                        Me.Tag = txtNoSN.Text
                                        Me.CloseSubForm()
                                    End If
                                Else
                                    m_oErrForm.RaiseError(1000054, strMessage)
                                    txtNoSN.Text = m_MinGenSN
                                    txtNoSN.Focus()
                                    txtNoSN.SelectAll()
                                End If

                            End If

                        End If
                    Else
                        ' The message is prefixed with the last unit serial, which is empty until
                        ' CreateUnit has run during this visit.
                        m_oErrForm.RaiseError(1000054, m_UnitSN & " " & strMessage)
                        txtNoSN.Text = m_MinGenSN
                        txtNoSN.Focus()
                        txtNoSN.SelectAll()
                    End If
                Else
                    m_oErrForm.RaiseError(1000054, m_UnitSN & " " & strMessage)
                    txtNoSN.Text = m_MinGenSN
                    txtNoSN.Focus()
                    txtNoSN.SelectAll()

                End If
            End If
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex)
            txtNoSN.Text = m_MinGenSN
            txtNoSN.Focus()
            txtNoSN.SelectAll()
        Catch ex As Exception
            m_oErrForm.RaiseError(ex)
            txtNoSN.Text = m_MinGenSN
            txtNoSN.Focus()
            txtNoSN.SelectAll()
        End Try
    End Sub
#End Region

#Region "Package price"
    ''' <summary>
    ''' Finds a package already open for m_PackageLevel. It first looks for the Package object
    ''' StoreData left under the key equal to the level text, for example "2". A closed or
    ''' force-closed one is removed and the function returns False so a new package is made, while
    ''' an open one is added to Packages and the function returns True. Without an object it returns
    ''' True if a serial text is stored for the level. On an exception it returns False.
    ''' </summary>
    Private Function GetGeneratedPackageSN() As Boolean
        Try
            m_Package = CType(FlexFlow.UtilityMgr.GetCustomData(m_PackageLevel), FlexFlow.Package)
            If Not m_Package Is Nothing Then
                m_Package.Refresh()
                If UCase(m_Package.Status.Description) = "CLOSED" Or UCase(m_Package.Status.Description) = "FORCECLOSED" Then
                    FlexFlow.UtilityMgr.RemoveCustomData(m_PackageLevel)
                    Return False
                Else
                    MyBase.Packages.Add(m_Package)
                    Return True
                End If
            Else
                m_PackageSN = CStr(FlexFlow.UtilityMgr.GetCustomData("PackLevel" & m_PackageLevel))
                If Not m_PackageSN Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex)
        Catch ex As Exception
            m_oErrForm.RaiseError(ex)
        End Try
    End Function
    'GetUnfullBox(), StoreData(), CheckAccess(), SetOpenBoxPackageInfo(), CheckLine(), ShowPackInfoPanel

    'Get Open State/ A Machine Open Pack
    Private Sub GetUnfullBox()
        Try


            cboPackageSN.DropDownStyle = ComboBoxStyle.DropDown

            Dim oAllOpenPacks As FlexFlow.PackageCollection = FlexFlow.PackageMgr.GetAllOpenPackages(CInt(m_PackageLevel))

            Dim oPack As FlexFlow.Package
            If FlexFlow.ConfigurationMgr.GetStationConfigSetting("CHECKLINE") = True Then
                For Each oPack In oAllOpenPacks
                    If oPack.Station.Line.ID = FlexFlow.StationMgr.CurrentStation.Line.ID Then
                        cboPackageSN.Items.Add(oPack.SerialNumber)
                    End If
                Next
            Else
                For Each oPack In oAllOpenPacks
                    cboPackageSN.Items.Add(oPack.SerialNumber)
                Next
            End If
            If cboPackageSN.Items.Count < 1 Then
                cmdOpenOK.Enabled = False
                cboPackageSN.DropDownStyle = ComboBoxStyle.DropDownList
            Else
                cmdOpenOK.Enabled = True
                cboPackageSN.DropDownStyle = ComboBoxStyle.DropDown
            End If

        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex)
        Catch ex As Exception
            m_oErrForm.RaiseError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Needs m_Package and m_GeneratedSN set first. It adds the package to the base Packages and
    ''' publishes it under the level key, the serial under "PACKLEVEL" plus the level, and the
    ''' package again under "Label", which GetGeneratedPackageSN reads on a later visit.
    ''' </summary>
    Private Sub StoreData()
        Try
            MyBase.Packages.Add(m_Package)

            FlexFlow.UtilityMgr.AddCustomData(m_PackageLevel, m_Package)
            FlexFlow.UtilityMgr.AddCustomData("PACKLEVEL" & m_PackageLevel, m_GeneratedSN)
            FlexFlow.UtilityMgr.AddCustomData("Label", m_Package)
            pnlInfor.Visible = False
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex)
        Catch ex As Exception
            m_oErrForm.RaiseError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the current employee first, then offers a login. It returns True only when either the
    ''' current employee or the newly logged-in employee has access for the type, section and
    ''' operation. A login result that is neither success nor failure returns False without a
    ''' message, as does an exception.
    ''' </summary>
    Private Function CheckAccess(ByVal AppType As String, ByVal AppSection As String, ByVal AppOperation As String) As Boolean
        Try
            Dim bHasAccess As Boolean
            Dim oLogin As New FlexFlow.FFLogin()
            bHasAccess = FlexFlow.EmployeeMgr.CurrentEmployee.HasAccess(AppType, AppSection, AppOperation)
            If bHasAccess Then
                Return True
            Else
                oLogin.ShowLogin()
                If (oLogin.Result = FlexFlow.FFLogin.LoginResult.LoginSuccess) Then
                    bHasAccess = oLogin.LoginEmployee.HasAccess(AppType, AppSection, AppOperation)
                    If bHasAccess Then
                        Return True
                    Else
                        m_oErrForm.RaiseError(1000007, "") ' OPERATION_ACCESS_DENIED
                        Return False
                    End If

                ElseIf (oLogin.Result = FlexFlow.FFLogin.LoginResult.LoginFail) Then
                    m_oErrForm.RaiseError(1000006, "")
                    Return False
                End If
            End If
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex)
        Catch ex As Exception
            m_oErrForm.RaiseError(ex)
        End Try
    End Function

    ''' <summary>
    ''' Takes the package waiting under OPENBOXPACKAGE, stores it as if it had just been generated,
    ''' and removes the key so the next visit does not reuse it. It has no catch of its own, so
    ''' errors reach the caller's handler.
    ''' </summary>
    Private Sub SetOpenBoxPackageInfo()
        m_Package = CType(FlexFlow.UtilityMgr.GetCustomData("OPENBOXPACKAGE"), FlexFlow.Package)
        m_GeneratedSN = CType(FlexFlow.UtilityMgr.GetCustomData("OPENBOXPACKAGE"), FlexFlow.Package).SerialNumber
        StoreData()
        FlexFlow.UtilityMgr.RemoveCustomData("OPENBOXPACKAGE")
        Me.CloseSubForm()
    End Sub

    ''' <summary>
    ''' Returns True only when the package was opened at a station on the current station's line. A
    ''' mismatch raises error 1000017 and returns False, and a Nothing package returns False with no
    ''' message.
    ''' </summary>
    Private Function CheckLine(ByVal package As FlexFlow.Package) As Boolean
        If package Is Nothing = False Then
            If package.Station.Line.ID = FlexFlow.StationMgr.CurrentStation.Line.ID Then
                Return True
            Else
                m_oErrForm.RaiseError(1000017)
            End If

        End If
    End Function

    ''' <summary>
    ''' Builds a new panel for the package summary and fills it through clsPackage. The local
    ''' pnlInfor hides the form's control of the same name, so the form's own pnlInfor is not
    ''' changed here.
    ''' </summary>
    Private Sub ShowPackInfoPanel(ByVal parentPack As FlexFlow.Package)
        Try
            Dim pnlInfor As New System.Windows.Forms.Panel
            Dim objPack As clsPackage = New clsPackage()
            Me.DisplayInforPanel(pnlInfor)
            FlexFlow.UtilityMgr.AddCustomData("RESETPACKINFO", True)
            objPack.CurrentPackage = parentPack
            objPack.GetTaskSetting(MyBase.Task, False)
            objPack.ShowInfoPanel(pnlInfor, Me)
            ' Set display setting for sections on form
            Me.ResetParentlayout()
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex, "frmGenSN::ShowPackInfoPanel", "frmGenSN::ShowPackInfoPanel")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmGenSN::ShowPackInfoPanel", "frmGenSN::ShowPackInfoPanel")
        End Try
    End Sub
#End Region

#Region "Event handling for Command Buttons"
    'cmdReset: Resetting the input data on frmGentype form
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Try
            pnlInfor.Visible = False
            cmdOpenOK.Visible = False
            cboPackageSN.Items.Clear()
            cboPackageSN.Text = ""
            cboPackageSN.Focus()
            cboPackageSN.DropDownStyle = ComboBoxStyle.Simple
            pnlGenSN.BringToFront()
            If pnlGenSN.Visible = True Then
                txtNoSN.Text = ""
                txtNoSN.Focus()

            End If
            If m_GenSNType.ToUpper = "MEASUREMENT".ToUpper Or m_GenSNType.ToUpper = "OBA SN".ToUpper Then
                pnlOpenPack.Visible = False
                pnlGenSN.Visible = False
                pnlNoOfSN.Visible = False
                If m_GenSNType.ToUpper = "MEASUREMENT" Then
                    pnlMeasurement.BringToFront()
                    cmdOpenBox.Text = "Open Measurement Group"
                Else
                    pnlOBA.BringToFront()

                    cmdOpenOK.Enabled = True
                    cmdOpenBox.Text = "Open Lot"
                End If
            End If
            If txtNoSN.Enabled = True And txtNoSN.Visible = True Then
                txtNoSN.Text = ""
                txtNoSN.Focus()
            End If
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex)
        Catch ex As Exception
            m_oErrForm.RaiseError(ex)
        End Try
    End Sub
    'cmdOpenBox: Refesh & Show Panel open pack
    Private Sub cmdOpenBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenBox.Click
        Try
            If CheckAccess("Station", "Package", "OpenBox") = True Then
                pnlOpenPack.BringToFront()
                GetUnfullBox()
                pnlButton.Visible = True
                pnlNoOfSN.Visible = False
                pnlOpenPack.Visible = True
                cboPackageSN.Focus()
            End If
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex)
        Catch ex As Exception
            m_oErrForm.RaiseError(ex)
        End Try
    End Sub
    'cmdGenSN: Refesh and Show New SN Panel
    Private Sub cmdGenSN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenSN.Click
        Try
            m_GeneratedSN = GetNewSN()
            If m_GeneratedSN <> "" Then
                MyBase.GeneratedSerialNumber = m_GeneratedSN
                If m_PackageLevel <> "0" Then
                    Dim oXMLDetailBuilder As FlexFlow.XMLDetailBuilder = New FlexFlow.XMLDetailBuilder()
                    oXMLDetailBuilder.Add("PACKAGELEVEL", m_PackageLevel)

                    FlexFlow.PackageMgr.CreatePackage(m_GeneratedSN, oXMLDetailBuilder)
                    If Not MyBase.GeneratedSerialNumber Is Nothing Or MyBase.GeneratedSerialNumber = "" Then
                        MyBase.GeneratedSerialNumber = ""
                        MyBase.SerialNumber = Nothing

                    End If
                    m_Package = FlexFlow.PackageMgr.GetPackage(m_GeneratedSN)
                    StoreData()
                Else

                    FlexFlow.UtilityMgr.AddCustomData("REUSESN", m_ReuseSN)
                    FlexFlow.UtilityMgr.AddCustomData("REUSESNBYSTATION", m_ReUseSNByStation)
                End If
                Me.CloseSubForm()
            End If
        Catch ex As FFSystem.FFException
            ' A number drawn before the failure is handed back when REUSESN is TRUE; either way
            ' the base SerialNumber is cleared.
            If Not MyBase.SerialNumber Is Nothing And m_ReuseSN = "TRUE" Then
                MyBase.SerialNumber.ReuseSerialNumber()
                MyBase.SerialNumber = Nothing
            Else
                MyBase.SerialNumber = Nothing
            End If
            m_oErrForm.RaiseError(ex)
        Catch ex As Exception
            If Not MyBase.SerialNumber Is Nothing And m_ReuseSN = "TRUE" Then
                MyBase.SerialNumber.ReuseSerialNumber()
                MyBase.SerialNumber = Nothing
            Else
                MyBase.SerialNumber = Nothing
            End If
            m_oErrForm.RaiseError(ex)
        End Try
    End Sub
    'cmdOpenOK: Open the selected package or OBA lot
    Private Sub cmdOpenOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenOK.Click
        Try
            If cboPackageSN.Text = "" Then Exit Sub
            If m_runOBA = False Then 'dung chung cho pack open
                m_PackageSN = UCase(cboPackageSN.Text)
                ' Check if inserted pack is a valid packID
                Me.m_Package = FlexFlow.PackageMgr.GetPackage(Me.m_PackageSN)
                If Not Me.m_Package Is Nothing Then
                    ' Check if line is match w/ current station
                    If FlexFlow.ConfigurationMgr.GetStationConfigSetting("CHECKLINE") = True Then
                        If CheckLine(Me.m_Package) = False Then
                            cboPackageSN.Text = ""
                            cboPackageSN.Focus()
                            Exit Sub
                        End If
                    End If
                Else
                    m_oErrForm.RaiseError(1000042, m_PackageSN)
                    cboPackageSN.Text = ""
                    cboPackageSN.Focus()
                    Exit Sub
                End If

                ' The summary panel is shown before the package is published under "Label" and
                ' through StoreData.
                ShowPackInfoPanel(Me.m_Package)

                ' Store data
                FlexFlow.UtilityMgr.AddCustomData("Label", m_Package)

                m_GeneratedSN = m_Package.SerialNumber
                Call StoreData()
            Else
                Dim oAuditLot As FlexFlow.AuditLot = FlexFlow.TestMgr.GetAuditLot(UCase(cboPackageSN.Text))
                If Not oAuditLot Is Nothing Then
                    FlexFlow.UtilityMgr.AddCustomData("OBA_LOTSN", oAuditLot)
                    MyBase.AuditLot = oAuditLot
                    FlexFlow.UtilityMgr.AddCustomData("RESETLOT", "TRUE")
                End If
                oAuditLot = Nothing
            End If
            CloseSubForm()
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex, "frmGenSN::cmdOpenOK_Click")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex)
        End Try
    End Sub
    'cboPackageSN_SelectedIndexChanged
    Private Sub cboPackageSN_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPackageSN.SelectedIndexChanged

        Try
            If cboPackageSN.Text = "" Then Exit Sub
            Dim strLabel As String
            If m_runOBA = False Then
                m_Package = FlexFlow.PackageMgr.GetPackage(cboPackageSN.Text)
                cmdPackedUnit.BackColor = Color.CornflowerBlue

                lsbPackedUnit.Items.Clear()
                pnlInfor.Visible = True
                cmdOpenOK.Visible = True
                ' Hiển thi. packed info
                strLabel = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200127) & Space(4) & m_Package.CurrentCount
                lblPackedQty.Text = strLabel

                Dim oPackage As FlexFlow.Package
                Dim oUnit As FlexFlow.Unit
                Dim oPackageCollection As FlexFlow.PackageCollection
                Dim oUnitCollection As FlexFlow.UnitCollection
                If m_PackageLevel = "1" Then
                    oUnitCollection = FlexFlow.PackageMgr.GetChildUnitsFromPackage(m_Package)
                    For Each oUnit In oUnitCollection
                        lsbPackedUnit.Items.Add(IIf(m_SNtype <> "ANY", FlexFlow.UnitMgr.GetSerialNumber(oUnit, m_SNtype), oUnit.SerialNumber))
                    Next
                Else
                    oUnitCollection = FlexFlow.PackageMgr.GetChildUnitsFromPackage(m_Package)
                    oPackageCollection = FlexFlow.PackageMgr.GetChildPackagesFromPackage(m_Package)
                    For Each oPackage In oPackageCollection
                        lsbPackedUnit.Items.Add(oPackage.SerialNumber)
                    Next
                End If
            End If
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex)
        Catch ex As Exception
            m_oErrForm.RaiseError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' After access is granted, the SHOWSELECTPN flag is set and the task group reloaded, so the
    ''' part choice is made in another step.
    ''' </summary>
    Private Sub lblSelectPN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSelectPN.Click
        Try
            If CheckAccess("Station", "UnitCreation", "ResetPartNumber") = True Then
                FlexFlow.UtilityMgr.AddCustomData("SHOWSELECTPN", "TRUE")
                Me.ReloadDefaultTaskGroup()
            End If
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex)
        Catch ex As Exception
            m_oErrForm.RaiseError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the part reset, but the flag set is SHOWSELECTPO and the right checked is
    ''' ResetProductionOrder.
    ''' </summary>
    Private Sub lblSelectPO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSelectPO.Click
        Try
            If CheckAccess("Station", "UnitCreation", "ResetProductionOrder") = True Then
                FlexFlow.UtilityMgr.AddCustomData("SHOWSELECTPO", "TRUE")
                MyBase.ReloadDefaultTaskGroup()
            End If
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex)
        Catch ex As Exception
            m_oErrForm.RaiseError(ex)
        End Try

    End Sub
    'cboPackageSN_KeyPress
    Private Sub cboPackageSN_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboPackageSN.KeyPress
        If KeyAscii(e) = Keys.Enter Then
            cmdOpenOK_Click(sender, e)
        End If
    End Sub


    ''' <summary>
    ''' Closing needs the Station/Package/CloseBox right and a package chosen during this visit.
    ''' PARTIAL packaging sets the status to CLOSED and any other type sets FORCECLOSED, then the
    ''' task group is reloaded.
    ''' </summary>
    Private Sub cmdCloseBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCloseBox.Click
        Try
            If CheckAccess("Station", "Package", "CloseBox") = True Then
                If Not m_Package Is Nothing Then
                    If m_PackagingType.ToUpper = "PARTIAL" Then
                        FlexFlow.PackageMgr.UpdatePackageStatus(m_Package, "CLOSED")
                    Else
                        FlexFlow.PackageMgr.UpdatePackageStatus(m_Package, "FORCECLOSED")
                    End If
                    MyBase.ReloadDefaultTaskGroup()
                End If
            End If
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex)
        Catch ex As Exception
            m_oErrForm.RaiseError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The flag is persistent custom data; the button stays disabled until the next ShowSubForm
    ''' enables it again.
    ''' </summary>
    Private Sub cmdResetBUD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResetBUD.Click

        FlexFlow.UtilityMgr.AddPersistentCustomData("ISRESETBUD", True)
        txtNoSN.Focus()
        cmdResetBUD.Enabled = False
    End Sub
    'OBA
    Private Sub GetOpenLot()
        Try
            cboPackageSN.DropDownStyle = ComboBoxStyle.DropDown
            Dim oAllOpenLots As FlexFlow.AuditLotCollection = FlexFlow.TestMgr.GetOpenAuditLots()
            Dim oLot As FlexFlow.AuditLot
            Dim Icount As Integer

            If m_LotType.ToUpper = "TRUE" Then
                Icount = oAllOpenLots.Count
                If Icount >= 1 Then
                    oLot = oAllOpenLots(Icount)
                    If Not oLot Is Nothing Then
                        cboPackageSN.Items.Add(oLot.Description)
                    End If
                End If
            Else
                For Each oLot In oAllOpenLots
                    If Not oLot Is Nothing Then
                        cboPackageSN.Items.Add(oLot.Description)
                    End If
                Next
            End If

            If cboPackageSN.Items.Count < 1 Then

                m_oErrForm.RaiseError(1000124)
                Me.cmdReset.PerformClick()
                Exit Sub
            Else
                If m_LotType.ToUpper = "TRUE" Then
                    ' Item 0 is the only entry when m_LotType is "TRUE", so this is the last open
                    ' lot.
                    Dim oAuditLot As FlexFlow.AuditLot = FlexFlow.TestMgr.GetAuditLot(Trim(CType(cboPackageSN.Items(0), String)))
                    If Not oAuditLot Is Nothing Then
                        FlexFlow.UtilityMgr.AddCustomData("OBA_LOTSN", oAuditLot)
                        MyBase.AuditLot = oAuditLot
                        CloseSubForm()
                        oAuditLot = Nothing
                        Exit Sub
                    End If

                End If
                cmdOpenOK.Enabled = True
                cboPackageSN.DropDownStyle = ComboBoxStyle.DropDown
                cboPackageSN.Focus()
            End If

        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex, "frmGenSN::GetOpenLot")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' In MEASUREMENT mode the new number stays on the base form and the reuse flags are published.
    ''' In any other mode the number is handed back when REUSESN is TRUE, the base serial fields are
    ''' cleared, and the form still closes.
    ''' </summary>
    Private Sub cmdGenSNMeasurement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenSNMeasurement.Click
        Try
            m_GeneratedSN = GetNewSN()
            If m_GeneratedSN <> "" Then
                MyBase.GeneratedSerialNumber = m_GeneratedSN
                If m_GenSNType.ToUpper = "MEASUREMENT" Then
                    FlexFlow.UtilityMgr.AddCustomData("REUSESN", m_ReuseSN)
                    FlexFlow.UtilityMgr.AddCustomData("REUSESNBYSTATION", m_ReUseSNByStation)
                Else
                    If Not MyBase.SerialNumber Is Nothing And m_ReuseSN = "TRUE" Then
                        MyBase.SerialNumber.ReuseSerialNumber()
                        MyBase.SerialNumber = Nothing
                        MyBase.GeneratedSerialNumber = Nothing
                    Else
                        MyBase.SerialNumber = Nothing
                        MyBase.GeneratedSerialNumber = Nothing
                    End If
                End If

                Me.CloseSubForm()
            End If
        Catch ex As FFSystem.FFException
            If Not MyBase.SerialNumber Is Nothing And m_ReuseSN = "TRUE" Then
                MyBase.SerialNumber.ReuseSerialNumber()
                MyBase.SerialNumber = Nothing
                MyBase.GeneratedSerialNumber = Nothing
            Else
                MyBase.SerialNumber = Nothing
                MyBase.GeneratedSerialNumber = Nothing
            End If
            m_oErrForm.RaiseError(ex)
        Catch ex As Exception
            If Not MyBase.SerialNumber Is Nothing And m_ReuseSN = "TRUE" Then
                MyBase.SerialNumber.ReuseSerialNumber()
                MyBase.SerialNumber = Nothing
                MyBase.GeneratedSerialNumber = Nothing
            Else
                MyBase.SerialNumber = Nothing
                MyBase.GeneratedSerialNumber = Nothing
            End If
            m_oErrForm.RaiseError(ex)
        End Try
    End Sub
    'New lotID oba cmd
    Private Sub cmdGenSNobaLot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenSNobaLot.Click
        Try
            m_GeneratedSN = GetNewSN()
            If m_GeneratedSN <> "" Then
                MyBase.GeneratedSerialNumber = m_GeneratedSN
                If m_GenSNType.ToUpper = "OBA SN".ToUpper Then
                    FlexFlow.UtilityMgr.AddCustomData("OBA_LOTSN", MyBase.GeneratedSerialNumber)
                    FlexFlow.UtilityMgr.AddCustomData("REUSESN", m_ReuseSN)
                    FlexFlow.UtilityMgr.AddCustomData("REUSESNBYSTATION", m_ReUseSNByStation)
                Else
                    If Not MyBase.SerialNumber Is Nothing And m_ReuseSN = "TRUE" Then
                        MyBase.SerialNumber.ReuseSerialNumber()
                        MyBase.SerialNumber = Nothing
                    Else
                        MyBase.SerialNumber = Nothing
                        MyBase.GeneratedSerialNumber = Nothing
                    End If
                End If
                Me.CloseSubForm()
            End If
        Catch ex As FFSystem.FFException
            If Not MyBase.SerialNumber Is Nothing And m_ReuseSN = "TRUE" Then
                MyBase.SerialNumber.ReuseSerialNumber()
                MyBase.SerialNumber = Nothing
                MyBase.GeneratedSerialNumber = Nothing
            Else
                MyBase.SerialNumber = Nothing
                MyBase.GeneratedSerialNumber = Nothing
            End If
            m_oErrForm.RaiseError(ex)
        Catch ex As Exception
            If Not MyBase.SerialNumber Is Nothing And m_ReuseSN = "TRUE" Then
                MyBase.SerialNumber.ReuseSerialNumber()
                MyBase.SerialNumber = Nothing
                MyBase.GeneratedSerialNumber = Nothing
            Else
                MyBase.SerialNumber = Nothing
                MyBase.GeneratedSerialNumber = Nothing
            End If
            m_oErrForm.RaiseError(ex)
        End Try
    End Sub
    'Open box
    Private Sub cmdOpenMeasurementGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenMeasurementGroup.Click
        Try
            If CheckAccess("Station", "MEASUREMENT", "OpenBox") = True Then
                pnlOpenPack.BringToFront()
                pnlOpenPack.Visible = True
                pnlInfor.Visible = False
                pnlButton.Visible = True

                cboPackageSN.Focus()
                lblPackageSN.Text = "Measurement Group Number"
            End If
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex)
        Catch ex As Exception
            m_oErrForm.RaiseError(ex)
        End Try

    End Sub
    'cmd oba lot open
    Private Sub cmdOpenOBALot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenOBALot.Click
        Try
            pnlOpenPack.BringToFront()
            pnlOpenPack.Visible = True
            pnlInfor.Visible = False
            pnlButton.Visible = True
            cboPackageSN.Focus()
            lblPackageSN.Text = "OBA Lot Number"
            m_runOBA = True
            GetOpenLot()
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex, "frmGenSN::cmdOpenOBALot_Click")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex)
        End Try
    End Sub
#End Region

#Region "Dispose Object"
    'DisposeObject() dispose the object
    Private Sub DisposeObject()
        Try
            Me.m_AllowLoopers = ""
            Me.m_AllowCreate = "FALSE"
            Me.m_objUnit = Nothing
            Me.m_UnitSN = ""
            Me.m_SNFormat = ""
            Me.m_GeneratedSN = ""
            Me.m_AssignAction = ""
            Me.m_PackageLevel = ""
            Me.m_Package = Nothing
            Me.m_PackageSN = ""
            Me.m_StartToPO = False
            Me.m_SN_Type = ""
            Me.m_GenSNType = ""
            Me.m_GetSNNameFromTable = ""
            Me.m_SNByAttribute = ""
            Me.m_AutoGenerateSN = False
            m_MCB = ""
            m_CreatePanel = ""
            m_NoOfCBFromPart = ""
            m_PartAttributeForCB = ""
            m_NoOfCB = ""
            m_blnPanelSNFromPart = ""
            m_PanelSNFromPart = ""
            m_PanelSNFormat = ""
            m_blnCBoardSNFromPart = ""
            m_CBoardSNFromPart = ""
            m_CBoardSNFormat = ""
            m_SNtype = ""
            m_ReuseSN = ""
            m_ReUseSNByStation = ""
            m_MinGenSN = ""
            m_MaxGenSN = ""
            m_runOBA = False
            m_LotType = ""
            m_ReloadTG = False
            m_PackagingType = ""
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex, "frmGenSN::DisposeObject", "DisposeObject")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmGenSN::DisposeObject", "DisposeObject")
        End Try

    End Sub
#End Region
End Class
End Namespace
