' Lets the operator pick a machine from a combo box and stores the choice in the inherited Machine
' property. ShowSubForm rewires the autocomplete handlers and records the ALLOWRESETMACHINE
' setting as custom data. If a machine is already set, it closes at once; otherwise it fills the
' combo from LotControlMgr.GetMachines, sets the label text and shows the base form. Pressing
' Enter or clicking OK checks the typed text against the list before assigning Machine and
' closing.
Namespace Input
Public Class frmMachine
    Inherits BaseForm.frmSubformBase

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()

    End Sub

#End Region

#Region " Declarations "

    ''' <summary>
    ''' Obtained once when the form is created and shared by every handler for reporting errors.
    ''' </summary>
    Private m_ErrorForm As FlexFlow.ffInterfaces.IFFErrorMessageForm = ErrorMessage_Form.ErrorMessageFormLoader.GetErrorMessageForm

#End Region

#Region " Sub Control Procedures "
    Private Sub SetControlText()
        Try

            Me.cmdOK.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200037)
            Me.lblMachine.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200145)
        Catch oFFEx As FFSystem.FFException
            m_ErrorForm.RaiseError(oFFEx, "frmMachine::SetControlText", "frmMachine::SetControlText")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "frmMachine::SetControlText", "frmMachine::SetControlText")
        End Try
    End Sub

#End Region

#Region " Private Event Procedures "
    Private Sub cboMachineID_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboMachineID.KeyPress
        ' Enter runs the same validation as the OK button, passing Nothing for sender and
        ' arguments, which cmdOK_Click does not read.
        If Asc(e.KeyChar) = Keys.Enter Then
            Call cmdOK_Click(Nothing, Nothing)
        End If
    End Sub

#End Region

#Region " Public Procedures "
    Public Overrides Sub ShowSubForm()
        Dim col As FlexFlow.MachineCollection
        Dim currentMachine As FlexFlow.Machine

        DisposeObject()
        ' Removing before adding keeps exactly one subscription of each handler when ShowSubForm
        ' runs more than once.
        RemoveHandler cboMachineID.KeyUp, AddressOf AutoCompleteCombo_KeyUp
        AddHandler cboMachineID.KeyUp, AddressOf AutoCompleteCombo_KeyUp
        RemoveHandler cboMachineID.Leave, AddressOf AutoCompleteCombo_Leave
        AddHandler cboMachineID.Leave, AddressOf AutoCompleteCombo_Leave
        ' The comparison ignores case, so "true" also stores "TRUE"; any other value stores
        ' "FALSE".
        If Task.GetSetting("ALLOWRESETMACHINE").ToUpper = "TRUE" Then
            FlexFlow.UtilityMgr.AddCustomData("ALLOWRESETMACHINE", "TRUE")
        Else
            FlexFlow.UtilityMgr.AddCustomData("ALLOWRESETMACHINE", "FALSE")
        End If

        ' This runs after the handlers and custom data are set, so those are refreshed even when
        ' the form closes without showing.
        If Not Machine Is Nothing Then
            CloseSubForm()
            Exit Sub
        End If

        Try
            col = FlexFlow.LotControlMgr.GetMachines
            ' Clearing first stops a repeated show from listing each machine twice.
            cboMachineID.Items.Clear()
            For Each currentMachine In col
                Me.cboMachineID.Items.Add(currentMachine)
            Next
            SetControlText()
            MyBase.ShowSubForm()

        Catch oFFEx As FFSystem.FFException
            m_ErrorForm.RaiseError(oFFEx, "frmMachine::ShowSubForm", "frmMachine::ShowSubForm")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "frmMachine::ShowSubForm", "frmMachine::ShowSubForm")
        End Try

        ShiftFocus(Me.cboMachineID)
    End Sub

#End Region

#Region " Private Procedures "
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' If SearchComboBox does not find the typed text, error 1000031 is raised with that text
        ' and the form stays open.
        If Not SearchComboBox(Me.cboMachineID, Me.cboMachineID.Text) Then
            m_ErrorForm.RaiseError(1000031, Me.cboMachineID.Text, "")
            ShiftFocus(Me.cboMachineID)
            Exit Sub
        End If
        Try
            Machine = CType(cboMachineID.SelectedItem, FlexFlow.Machine)
            Call CloseSubForm()
        Catch oFFEx As FFSystem.FFException
            m_ErrorForm.RaiseError(oFFEx, "frmMachine::cmdOK_Click", "frmMachine::cmdOK_Click")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "frmMachine::cmdOK_Click", "frmMachine::cmdOK_Click")
        End Try
        ShiftFocus(Me.cboMachineID)
    End Sub

    Private Sub DisposeObject()

    End Sub

#End Region

End Class
End Namespace
