' Lets an operator choose or scan a lot serial number for an audit lot, then hands the result back
' to the base form through MyBase.AuditLot and UtilityMgr custom data before closing. ShowSubForm
' is the entry point: it clears the fields, reads the LOTTYPE and LOTDATETIME settings, and either
' closes at once or shows the form. With LOTTYPE on, it clicks the open-box button itself so the
' latest open lot is taken without operator input. Otherwise the operator types a serial and
' presses Enter; the key handler checks it against the LOTSNPATTERN wildcards and looks the lot
' up. Results reach other code under the custom data keys "OBA_LOTSN" and "RESETLOT".
Imports FlexFlow.Interface
Imports FlexFlow.ffControls.UI.Forms
Imports FlexFlow
Imports BaseForm
Imports FlexFlow.ffControls
Imports FlexFlow.ffInterfaces
Imports ErrorMessage_Form.ErrorMessageFormLoader
Imports FFSystem.Encription
Imports FFComboBox
Imports FFSystem

Namespace Input
Partial Public Class frmLotSN

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Member Variable "
    ''' <summary>
    ''' Created once with the form; every handler reports its errors through it instead of letting
    ''' exceptions escape.
    ''' </summary>
    Private m_oErrForm As ffInterfaces.IFFErrorMessageForm = _
                        ErrorMessage_Form.ErrorMessageFormLoader.GetErrorMessageForm()

    ''' <summary>
    ''' Trimmed serial the operator entered, set on Enter and read by CheckPattern.
    ''' </summary>
    Private m_LotSN As String
    ''' <summary>
    ''' Upper-cased LOTTYPE setting, defaulted to "FALSE" when empty; "TRUE" means only the last
    ''' open lot is offered and it is chosen automatically.
    ''' </summary>
    Private m_LotType As String
    ''' <summary>
    ''' Upper-cased LOTDATETIME setting; "TRUE" makes ShowSubForm close without showing the form.
    ''' </summary>
    Private m_LotGenerateDT As String
    ''' <summary>
    ''' True only during the automatic open-box click from ShowSubForm, so that an empty open-lot
    ''' list raises no error message on that first pass.
    ''' </summary>
    Private m_FirstLogIn As Boolean
#End Region

#Region " Private Function "
    ''' <summary>
    ''' Besides loading the button captions, resets the visuals (button colour, hidden info panel).
    ''' The serial label caption is replaced by SNTEXTCAPTION only when CHANGESNINPUTNAME is "TRUE",
    ''' compared case-insensitively.
    ''' </summary>
    Private Sub SetLanguage()
        Try
            cmdLotSNUnit.BackColor = Color.LightSteelBlue
            pnlInfor.Visible = False
            With Me
                .cmdCancel.Text = _
                    ConfigurationMgr.GetLabelTextFromCode(1200100)

                .cmdOpenBox.Text = _
                    ConfigurationMgr.GetLabelTextFromCode(1200382)
            End With

            If UCase(task.GetSetting("CHANGESNINPUTNAME")) = "TRUE" Then
                lblLotSN.Text = task.GetSetting("SNTEXTCAPTION")
            End If
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex, "", "SetLanguage()")
        Catch ex As System.Exception
            m_oErrForm.RaiseError(ex, "", "SetLanguage()")
        End Try
    End Sub
    ''' <summary>
    ''' Returns the character code of the pressed key; Enter gives 13, the same value as Keys.Enter,
    ''' which lets the KeyPress handler compare against that enum.
    ''' </summary>
    Public Function KeyAscii(ByVal UserKeyArgument As System.Windows.Forms.KeyPressEventArgs) As Short
        KeyAscii = Asc(UserKeyArgument.KeyChar)
    End Function
    ''' <summary>
    ''' Returns True only when both settings were read without an exception. On an exception the
    ''' error is shown and the result stays False, which stops ShowSubForm.
    ''' </summary>
    Private Function GetGlobalSetting() As Boolean
        Try
            GetGlobalSetting = False
            m_LotType = UCase(task.GetSetting("LOTTYPE"))

            m_LotGenerateDT = UCase(task.GetSetting("LOTDATETIME"))
            If m_LotType = "" Then m_LotType = "FALSE"
            If m_LotGenerateDT = "" Then m_LotGenerateDT = "FALSE"
            GetGlobalSetting = True
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex, "frmLotSN::GetGlobalSetting", "frmLotSN::GetGlobalSetting")
        Catch ex As System.Exception
            m_oErrForm.RaiseError(ex, "", "frmLotSN::GetGlobalSetting")
        End Try
    End Function
    Public Overrides Sub ShowSubForm()
        Try


            DisposeObject()

            ' An audit lot stored under "ResetMTForOBAAuditLot" is used only once: it is copied to
            ' the base form and then removed, so the next show does not pick it up again.
            If Not (UtilityMgr.GetCustomData("ResetMTForOBAAuditLot") Is Nothing) Then
                MyBase.AuditLot = CType(UtilityMgr.GetCustomData("ResetMTForOBAAuditLot"), FlexFlow.AuditLot)
                UtilityMgr.RemoveCustomData("ResetMTForOBAAuditLot")
            End If

            ' When the base form holds an audit lot at this point, no serial entry is needed and
            ' the form closes without being shown.
            If (MyBase.AuditLot) IsNot Nothing Then
                MyBase.CloseSubForm()
                Exit Sub
            End If

            ' Settings must be loaded here, because the checks below read m_LotGenerateDT and
            ' m_LotType.
            If Not GetGlobalSetting() Then
                Return
            End If

            Call SetLanguage()

            ' Date-time lot generation needs no serial from the operator.
            If m_LotGenerateDT.ToUpper = "TRUE" Then
                MyBase.CloseSubForm()
                Exit Sub
            End If

            MyBase.ShowSubForm()

            ' The simulated click runs with m_FirstLogIn set, so in LOTTYPE mode a lot is chosen
            ' without any typing.
            If m_LotType.ToUpper = "TRUE" Then
                m_FirstLogIn = True
                cmdOpenBox.PerformClick()
            Else
                pnlInfor.Visible = False
                cboLotSN.Focus()
            End If


        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex, "frmLotSN::ShowSubForm", "frmLotSN::ShowSubForm")
        Catch ex As System.Exception
            m_oErrForm.RaiseError(ex, "", "frmLotSN::ShowSubForm")
        End Try
    End Sub
    Private Function GetLotSN() As Boolean
        Try

        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex, "frmLotSN::GetLotSN", _
                                                   "frmLotSN::GetLotSN")
        Catch ex As System.Exception
            m_oErrForm.RaiseError(ex, "frmLotSN::GetLotSN", _
                                                   "frmLotSN::GetLotSN")
        End Try
    End Function
    ''' <summary>
    ''' Checks the current employee's Station/Package permission for the operation. If it is
    ''' missing, a login dialog lets another employee authorize instead. A login Result of 1 lets
    ''' that employee's access decide, raising 1000007 when it is denied; 2 raises 1000006; any
    ''' other result returns False with no message.
    ''' </summary>
    Private Function CheckAccess(Optional ByVal Operation As String = "OpenBox") As Boolean
        Try
            Dim bHasAccess As Boolean
            Dim oLogin As FFLogin

            CheckAccess = False
            oLogin = New FFLogin

            bHasAccess = EmployeeMgr.CurrentEmployee().HasAccess("Station", "Package", Operation)
            If bHasAccess = True Then
                CheckAccess = True
                Exit Function
            End If

            oLogin.ShowLogin()
            If oLogin.Result = 1 Then
                bHasAccess = oLogin.LoginEmployee().HasAccess("Station", "Package", Operation)
                If bHasAccess = True Then
                    CheckAccess = True
                    Exit Function
                ElseIf bHasAccess = False Then
                    m_oErrForm.RaiseError(1000007, "", "")
                    CheckAccess = False
                    Exit Function
                End If
            ElseIf oLogin.Result = 2 Then
                m_oErrForm.RaiseError(1000006, "", "")
                CheckAccess = False
                Exit Function
            End If
            oLogin = Nothing
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex, "frmLotSN::CheckAccess", "frmLotSN::CheckAccess")
        Catch ex As System.Exception
            m_oErrForm.RaiseError(ex, "frmLotSN::CheckAccess", "frmLotSN::CheckAccess")
        End Try
    End Function
    ''' <summary>
    ''' Case-insensitive match of m_LotSN against each LOTSNPATTERN value with the VB Like operator;
    ''' the first match returns True, and having no patterns or no match returns False. Example:
    ''' pattern "lot#####" and serial "lot12345" become "LOT#####" and "LOT12345", which match.
    ''' </summary>
    Private Function CheckPattern() As Boolean
        Try
            CheckPattern = False
            Dim settings As SettingsCollection = task.GetSettingCollection("LOTSNPATTERN")
            Dim setting As SettingsCollection.Setting
            Dim sUpperLotSN As String


            For Each setting In settings
                sUpperLotSN = m_LotSN.ToUpper()
                If sUpperLotSN Like setting.Value.ToUpper() Then
                    CheckPattern = True
                    Exit Function
                End If
            Next
            settings = Nothing
            setting = Nothing
        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "frmLotSN::CheckPattern", _
                                                    "frmLotSN::CheckPattern")
        Catch ex As System.Exception
            m_oErrForm.RaiseError(ex, "frmLotSN::CheckPattern", _
                                                    "frmLotSN::CheckPattern")
        End Try
    End Function
#End Region

#Region "Control Command Action"

    ''' <summary>
    ''' When the form gets focus with no control active, focus moves to the serial box so that scans
    ''' land there.
    ''' </summary>
    Private Sub frmLotSN_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        If Me.ActiveControl Is Nothing Then
            cboLotSN.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Appends descriptions of the open audit lots to the combo box without clearing it first; only
    ''' cmdReset_Click empties the list.
    ''' </summary>
    Private Sub cmdOpenBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenBox.Click
        Try

            Dim oAuditLot As AuditLot
            Dim oOpenAuditLots As AuditLotCollection
            Dim iNo As Integer
            cboLotSN.DropDownStyle = ComboBoxStyle.DropDown
            oOpenAuditLots = TestMgr.GetOpenAuditLots()
            If m_LotType.ToUpper = "TRUE" Then
                iNo = oOpenAuditLots.Count()
                ' Only the last open lot is added; with none, the empty-list path below runs.
                If iNo >= 1 Then
                    oAuditLot = oOpenAuditLots(iNo)
                    If Not oAuditLot Is Nothing Then
                        cboLotSN.Items.Add(oAuditLot.Description)
                    End If
                End If
            Else
                For Each oAuditLot In oOpenAuditLots
                    If Not oAuditLot Is Nothing Then
                        cboLotSN.Items.Add(oAuditLot.Description)
                    End If
                Next
            End If

            ' With an empty list, error 1000124 is raised unless this is the automatic first pass
            ' in LOTTYPE mode. Example: LOTTYPE "TRUE" with m_FirstLogIn True gives False Or
            ' False, so no message. Either way the form resets to manual entry, and the flag is
            ' cleared so a later empty click does report the error.
            If cboLotSN.Items.Count < 1 Then
                If Not m_LotType = "TRUE" Or Not m_FirstLogIn Then
                    m_oErrForm.RaiseError(1000124, "", "")
                End If
                cmdReset.PerformClick()
                m_FirstLogIn = False
                Exit Sub
            End If


            ' The lot is looked up again by its description text at item 0. When it is found, it
            ' is published as OBA_LOTSN and the form closes; when it is not found, control falls
            ' through to manual selection.
            If m_LotType.ToUpper = "TRUE" Then
                Dim oWIPAuditLot As FlexFlow.AuditLot

                oWIPAuditLot = FlexFlow.TestMgr.GetAuditLot(Trim(CStr(cboLotSN.Items(0))))

                If Not oWIPAuditLot Is Nothing Then

                    UtilityMgr.AddCustomData("OBA_LOTSN", oWIPAuditLot)

                    MyBase.AuditLot = oWIPAuditLot
                    MyBase.CloseSubForm()
                    oWIPAuditLot = Nothing
                    Exit Sub
                End If

            End If

            ' The operator now picks from the list, so the open button is hidden.
            cmdOpenBox.Visible = False
            cboLotSN.DropDownStyle = ComboBoxStyle.DropDown
            cboLotSN.Focus()
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex, "frmLotSN::cmdOpenBox_Click", _
                                                 "frmLotSN::cmdOpenBox_Click")
        Catch ex As System.Exception
            m_oErrForm.RaiseError(ex, "frmLotSN::cmdOpenBox_Click", _
                                                        "frmLotSN::cmdOpenBox_Click")
        End Try
    End Sub
    ''' <summary>
    ''' Returns the form to manual typing: the list and text are cleared, the Simple style shows no
    ''' drop-down, and the open button is shown again with the caption from code 1200130.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Try
            pnlInfor.Visible = False
            cboLotSN.Items.Clear()
            cboLotSN.Text = ""
            cboLotSN.Focus()
            cboLotSN.DropDownStyle = ComboBoxStyle.Simple
            cmdOpenBox.Text = ConfigurationMgr.GetLabelTextFromCode(1200130)
            cmdOpenBox.Visible = True
            cmdOpenBox.Enabled = True

            cboLotSN.Text = ""
            cboLotSN.Focus()
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex, "frmLotSN::cmdReset_Click", _
                                    "frmLotSN::cmdReset_Click")
        Catch ex As System.Exception
            m_oErrForm.RaiseError(ex, "frmLotSN::cmdReset_Click", _
                                    "frmLotSN::cmdReset_Click")
        End Try
    End Sub
    Private Sub cmdCloseBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCloseBox.Click

    End Sub
    Private Sub cboLotSN_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLotSN.SelectedIndexChanged
        Try

        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex, "frmLotSN::SelectedIndexChanged", "frmLotSN::SelectedIndexChanged")
        Catch ex As System.Exception
            m_oErrForm.RaiseError(ex, "frmLotSN::SelectedIndexChanged", "frmLotSN::SelectedIndexChanged")
        End Try
    End Sub
    ''' <summary>
    ''' Acts only on Enter with non-empty text. A serial that fails the pattern raises 1000038 and
    ''' the box is cleared. A lot that exists but whose status is not "AUDITING" raises 1103148 and
    ''' reloads the default task group. An auditing lot is published as an object. A lot that is not
    ''' found is published as the bare serial string with AuditLot set to Nothing, so consumers of
    ''' OBA_LOTSN get either type.
    ''' </summary>
    Private Sub cboLotSN_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboLotSN.KeyPress
        Try
            If KeyAscii(e) = Keys.Enter Then
                If cboLotSN.Text <> "" Then
                    m_LotSN = Trim(cboLotSN.Text)
                    If CheckPattern() Then
                        Dim oAuditLot As FlexFlow.AuditLot
                        oAuditLot = FlexFlow.TestMgr.GetAuditLot(m_LotSN)
                        If Not oAuditLot Is Nothing Then
                            If oAuditLot.AuditStatus.Description.ToUpper <> "AUDITING" Then
                                m_oErrForm.RaiseError(1103148, m_LotSN, "")
                                MyBase.ReloadDefaultTaskGroup()
                                Exit Sub
                            End If
                            UtilityMgr.AddCustomData("OBA_LOTSN", oAuditLot)

                            MyBase.AuditLot = oAuditLot
                            MyBase.CloseSubForm()
                        Else
                            UtilityMgr.AddCustomData("OBA_LOTSN", m_LotSN)

                            MyBase.AuditLot = Nothing
                            MyBase.CloseSubForm()
                        End If

                    Else
                        m_oErrForm.RaiseError(1000038, m_LotSN, "")
                        cboLotSN.Text = ""
                        cboLotSN.Focus()
                    End If
                    ' Set after both a pattern pass and a pattern failure, but not on the
                    ' non-auditing path, whose Exit Sub skips this line.
                    UtilityMgr.AddCustomData("RESETLOT", "TRUE")
                End If
            End If
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex, "frmLotSN::cboLotSN_KeyPress", "frmLotSN::cboLotSN_KeyPress")
        Catch ex As System.Exception
            m_oErrForm.RaiseError(ex, "frmLotSN::cboLotSN_KeyPress", "frmLotSN::cboLotSN_KeyPress")
        End Try
    End Sub
#End Region

#Region " Destructor Function "
    ''' <summary>
    ''' Called at the start of each ShowSubForm so that values from a previous show do not carry
    ''' over; it does not touch the controls or the base AuditLot.
    ''' </summary>
    Private Sub DisposeObject()
        Try
            m_LotSN = ""
            m_LotType = ""
            m_LotGenerateDT = ""
            m_FirstLogIn = False
        Catch ex As FFSystem.FFException
            m_oErrForm.RaiseError(ex, "frmLotSN::DisposeObject", "DisposeObject")
        Catch ex As System.Exception
            m_oErrForm.RaiseError(ex, "frmLotSN::DisposeObject", "DisposeObject")
        End Try
    End Sub
#End Region

End Class
End Namespace
