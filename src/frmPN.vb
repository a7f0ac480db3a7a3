' Provides a subform for choosing a part number: it lists active part families, reloads the part
' list from the chosen family, and on confirmation stores the chosen Part and closes. ShowSubForm
' first decides whether to appear at all. Under the AUTORUN setting it writes custom-data flags,
' clears Part and closes, and an already set Part also closes it. Otherwise it fills the family
' combo, sets label text, shows itself and wires the autocomplete handlers. Picking a family, from
' the list or by Enter on typed text, calls GetPartByFamily. OK, or Enter in the part combo,
' checks the typed text, saves Part into persistent custom data, closes and refreshes the parent's
' product panel.
Option Strict Off
Option Explicit On

Imports Input.modMain
Imports FlexFlow
Imports ErrorMessage_Form
Imports FlexFlow.ffInterfaces
Imports FFSystem

Namespace Input
Public Class frmPN
    Inherits BaseForm.frmSubformBase
    ''' <summary>
    ''' Created once per instance, and every handler below sends both FFException and other
    ''' exceptions to this form.
    ''' </summary>
    Private m_ErrorForm As IFFErrorMessageForm = ErrorMessageFormLoader.GetErrorMessageForm()

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Has no Handles clause; ShowSubForm calls it directly on each show. Each handler is removed
    ''' before it is added, so there stays one subscription per event however often the form is
    ''' shown.
    ''' </summary>
    Private Sub frmPN_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveHandler cboPNFamily.KeyUp, AddressOf AutoCompleteCombo_KeyUp
        AddHandler cboPNFamily.KeyUp, AddressOf AutoCompleteCombo_KeyUp
        RemoveHandler cboPNFamily.Leave, AddressOf AutoCompleteCombo_Leave
        AddHandler cboPNFamily.Leave, AddressOf AutoCompleteCombo_Leave

        RemoveHandler cboPN.KeyUp, AddressOf AutoCompleteCombo_KeyUp
        AddHandler cboPN.KeyUp, AddressOf AutoCompleteCombo_KeyUp
        RemoveHandler cboPN.Leave, AddressOf AutoCompleteCombo_Leave
        AddHandler cboPN.Leave, AddressOf AutoCompleteCombo_Leave

        cboPNFamily.Focus()

    End Sub

	Public Overrides Sub ShowSubForm()
        Try
            DisposeObject()

            ' The ALLOWRESETPN flag is TRUE only when that setting is TRUE and AUTORUN is FALSE,
            ' compared without case. For example, ALLOWRESETPN "true" with AUTORUN "True" gives
            ' FALSE. An empty AUTORUN also gives FALSE.
            If (Task.GetSetting("ALLOWRESETPN").ToUpper = "TRUE" And Task.GetSetting("AUTORUN").ToUpper = "FALSE") Then
                UtilityMgr.AddCustomData("ALLOWRESETPN", "TRUE")
            Else
                UtilityMgr.AddCustomData("ALLOWRESETPN", "FALSE")
            End If

            ' In autorun no choice is made here: Part is cleared, GETPNFROMMASK is set for other
            ' code to read, and the form closes before any list is loaded.
            If (Task.GetSetting("AUTORUN").ToUpper = "TRUE") Then
                UtilityMgr.AddCustomData("ALLOWRESETPN", "FALSE")
                UtilityMgr.AddCustomData("GETPNFROMMASK", "TRUE")
                Part = Nothing
                CloseSubForm()
                Exit Sub
            End If

            ' Runs after the autorun check, so under autorun Part is always cleared rather than
            ' kept.
            If Not Part Is Nothing Then
                CloseSubForm()
                Exit Sub
            End If

            Dim oPartFamilyColl As PartFamilyCollection = PartMgr.GetAllPartFamilies()
            Dim oPartFamily As PartFamily
            cboPNFamily.Items.Clear()

            ' Lists only families with a non-null Status whose description is ACTIVE in any case.
            ' Each item's ItemData holds its PartFamily at NewIndex, which GetPartByFamily reads
            ' back.
            For Each oPartFamily In oPartFamilyColl
                If Not oPartFamily.Status Is Nothing Then
                    If oPartFamily.Status.Description.ToUpper = "ACTIVE" Then
                        cboPNFamily.Items.Add(oPartFamily.Name)
                        cboPNFamily.ItemData(cboPNFamily.NewIndex) = oPartFamily
                    End If
                End If
            Next

            SetControlText()
            MyBase.ShowSubForm()

            ' Runs after MyBase.ShowSubForm, so the handlers are attached once the form is
            ' displayed.
            frmPN_Load(Nothing, Nothing)
            ShiftFocus(cboPNFamily)

        Catch ex As FFException
            m_ErrorForm.RaiseError(ex, "frmPN::ShowSubForm", "frmPN::ShowSubForm")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "frmPN::ShowSubForm", "frmPN::ShowSubForm")
        End Try
    End Sub

    Private Sub frmPN_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.GotFocus
        If ActiveControl Is Nothing Then cboPNFamily.Focus()
    End Sub

    Private Sub cboPN_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboPN.KeyPress
        ' Enter in the part combo acts the same as clicking OK.
        If Asc(e.KeyChar) = Keys.Enter Then
            Call cmdOK_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub cboPN_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPN.SelectedIndexChanged
        Try
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        On Error Resume Next
        ' Clearing the family selection raises its SelectedIndexChanged. GetPartByFamily then
        ' exits at index -1, so the part items stay and only the part text is emptied. On Error
        ' Resume Next still lets the focus shift run if a step throws.
        cboPN.SelectedIndex = -1
        cboPNFamily.SelectedIndex = -1
        ShiftFocus(cboPNFamily)
    End Sub

    Private Sub SetControlText()
        Try
            ' Label texts are looked up in configuration by numeric code.
            cmdOK.Text = ConfigurationMgr.GetLabelTextFromCode(1200037)
            lblPartNumberFamily.Text = ConfigurationMgr.GetLabelTextFromCode(1200002)
            lblPartNumber.Text = ConfigurationMgr.GetLabelTextFromCode(1200033)
        Catch ex As FFException
            m_ErrorForm.RaiseError(ex, "frmPN::SetControlText", "frmPN::SetControlText")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "frmPN::SetControlText", "frmPN::SetControlText")
        End Try
    End Sub

    Private Sub cboPNFamily_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboPNFamily.KeyPress
        Try
            ' Enter commits the typed family only when SearchComboBox returns True, and then the
            ' part list is loaded. Any other key clears the part text, so the old part text does
            ' not stay after the family text changes.
            If Asc(e.KeyChar) = Keys.Enter Then
                If SearchComboBox(cboPNFamily, cboPNFamily.Text) Then
                    GetPartByFamily()
                    ShiftFocus(cboPN)
                Else
                    m_ErrorForm.RaiseError(1000040, "", "")
                    ShiftFocus(cboPNFamily)
                End If
            Else
                cboPN.Text = ""
            End If
        Catch ex As FFException
            m_ErrorForm.RaiseError(ex, "frmPN::cboPNFamily_KeyPress", "frmPN::cboPNFamily_KeyPress")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "frmPN::cboPNFamily_KeyPress", "frmPN::cboPNFamily_KeyPress")
        End Try
    End Sub

    Private Sub cboPNFamily_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPNFamily.SelectedIndexChanged
        Try
            GetPartByFamily()
            cboPN.Text = ""
        Catch ex As FFException
            m_ErrorForm.RaiseError(ex, "frmPN::cboPNFamily_SelectedIndexChanged", "frmPN::cboPNFamily_SelectedIndexChanged")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "frmPN::cboPNFamily_SelectedIndexChanged", "frmPN::cboPNFamily_SelectedIndexChanged")
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            ' Typed part text that SearchComboBox rejects raises error 1000040 and keeps focus in
            ' the part combo.
            If Not SearchComboBox(cboPN, cboPN.Text) Then
                m_ErrorForm.RaiseError(1000040, "", "")
                ShiftFocus(cboPN)
                Exit Sub
            End If

            ' The parent is captured before CloseSubForm so the refresh afterward still has a form
            ' to update. Part is read from ItemData at the current SelectedIndex.
            Dim frmParent As System.Windows.Forms.Form = ParentForm
            Part = cboPN.ItemData(cboPN.SelectedIndex)
            UtilityMgr.AddPersistentCustomData("ENTERPNTASK", Part)
            CloseSubForm()
            RefreshProductInfoPanel(frmParent)
        Catch ex As FFException
            m_ErrorForm.RaiseError(ex, "frmPN::cmdOK_Click", "frmPN::cmdOK_Click")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "frmPN::cmdOK_Click", "frmPN::cmdOK_Click")
        End Try
    End Sub

    Private Sub GetPartByFamily()
        Dim oPN As Part
        Dim oPartFamily As PartFamily

        Try
            ' With no family selected, for example after Reset, the part list is left as it is.
            If cboPNFamily.SelectedIndex = -1 Then Exit Sub
            oPartFamily = cboPNFamily.ItemData(cboPNFamily.SelectedIndex)

            Dim oPartColl As PartCollection = oPartFamily.GetParts_ToLoad()
            cboPN.Items.Clear()

            For Each oPN In oPartColl
                ' Display text is PartNumber_Revision, so part number A100 with revision B shows
                ' "A100_B", and an empty revision shows just "A100". The Part object sits in
                ' ItemData, so OK never parses this text.
                If Not oPN.Revision = "" Then
                    cboPN.Items.Add(oPN.PartNumber & "_" & oPN.Revision)
                Else
                    cboPN.Items.Add(oPN.PartNumber)
                End If
                cboPN.ItemData(cboPN.NewIndex) = oPN
            Next
        Catch ex As FFException
            m_ErrorForm.RaiseError(ex, "frmPN::GetPartByFamily", "frmPN::GetPartByFamily")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "frmPN::GetPartByFamily", "frmPN::GetPartByFamily")
        End Try
    End Sub

    Private Sub DisposeObject()
    End Sub

End Class
End Namespace
