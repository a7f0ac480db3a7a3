' The form has the operator pick or scan a part number, checks it against the part of the unit
' and/or import unit the caller handed in, and records pass or fail in ValidatePNResult. On load,
' LoadInfo fills the family list with active families and reads the FORCESCANPN and
' VALIDATEPNACTION settings from the task. Picking a family fills the part list with active unit
' parts. Enter or OK runs ValidateInput and then ValidatePN. The caller must set the task before
' the form loads, because the settings are read from it.
Imports System
Imports FlexFlow
Imports FFComboBox
Imports ErrorMessage_Form
Imports FFSystem

Namespace Input
Public Class frmValidatePN
    Inherits BaseForm.frmSubformBase

#Region "Variable Declaration"
    Private m_ErrorForm As ffInterfaces.IFFErrorMessageForm
    Private m_MyBaseUnit As Unit
    Private m_MyBaseImportUnit As ImportUnit
    Private m_MyBasePart As Part
    Private m_MyBaseTask As FlexFlow.Task
    ''' <summary>
    ''' Holds the trimmed, uppercased FORCESCANPN setting. Only the exact value "TRUE" turns on scan
    ''' mode, so the default "FALSE" and any other value keep list mode.
    ''' </summary>
    Private m_ForceScanPN As String = "FALSE"
    ''' <summary>
    ''' Holds the trimmed, uppercased VALIDATEPNACTION setting. ValidatePN may overwrite it with
    ''' "CREATE" or "REJECT" depending on which of the unit and import unit are present.
    ''' </summary>
    Private m_ValidatePNAction As String = ""
    ''' <summary>
    ''' Stored as Boolean but exposed through a String property, so every read and write goes
    ''' through implicit conversion.
    ''' </summary>
    Private m_ValidatePNResult As Boolean
#End Region

#Region "Constructor"

    Public Sub New()
        MyBase.New()
        m_ErrorForm = ErrorMessageFormLoader.GetErrorMessageForm

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub
#End Region

#Region "PROPERTIES"

    ''' <summary>
    ''' Each of these setters stores a value only while its field is still Nothing, so the first
    ''' object assigned sticks and later assignments are silently ignored. The Object is converted
    ''' to the field type at assignment.
    ''' </summary>
    Public WriteOnly Property ValidatePN_MyBaseTask() As Object
        Set(ByVal Value As Object)
            If m_MyBaseTask Is Nothing Then
                m_MyBaseTask = Value
            End If
        End Set
    End Property

    Public WriteOnly Property ValidatePN_MyBaseUnit() As Object
        Set(ByVal Value As Object)
            If m_MyBaseUnit Is Nothing Then
                m_MyBaseUnit = Value
            End If
        End Set
    End Property

    Public WriteOnly Property ValidatePN_MyBaseImportUnit() As Object
        Set(ByVal Value As Object)
            If m_MyBaseImportUnit Is Nothing Then
                m_MyBaseImportUnit = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Set by ValidateInput in scan mode or by ValidatePN in list mode, so it holds the chosen part
    ''' only after OK has been processed.
    ''' </summary>
    Public ReadOnly Property ValidatePN_MyBasePart() As Object
        Get
            Return m_MyBasePart
        End Get
    End Property

    ''' <summary>
    ''' Get returns the Boolean as text ("True" or "False"). Set converts the string back, so text
    ''' that is not a Boolean throws at assignment.
    ''' </summary>
    Public Property ValidatePNResult() As String
        Get
            Return m_ValidatePNResult
        End Get
        Set(ByVal Value As String)
            m_ValidatePNResult = Value
        End Set
    End Property
#End Region

#Region "EVENT PROCESS"


    ''' <summary>
    ''' ShowSubForm runs first, then the auto-complete handlers are attached, then LoadInfo fills
    ''' the lists and reads the settings that decide the input mode.
    ''' </summary>
    Private Sub frmValidatePN_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ShowSubForm()
        ' Set autocompletable combo boxes
        AddHandler cboPNFamily.KeyUp, AddressOf AutoCompleteCombo_KeyUp
        AddHandler cboPNFamily.Leave, AddressOf AutoCompleteCombo_Leave
        AddHandler cboPN.KeyUp, AddressOf AutoCompleteCombo_KeyUp
        AddHandler cboPN.Leave, AddressOf AutoCompleteCombo_Leave

        ShiftFocus(cboPNFamily)

        LoadInfo()
    End Sub

    Public Sub LoadInfo()
        Try

            ' Families are loaded only when the list is empty, so LoadInfo can be called again
            ' without duplicating entries, while the settings and labels are refreshed on every
            ' call.
            If cboPNFamily.Items.Count = 0 Then
                Dim _AllPartFamilies As PartFamilyCollection = PartMgr.GetAllPartFamilies
                Dim _PartFamily As PartFamily
                cboPNFamily.Items.Clear()
                For Each _PartFamily In _AllPartFamilies
                    ' Families with no status or with a status other than ACTIVE
                    ' (case-insensitive) are skipped. ItemData keeps each family object at the
                    ' same index as its name, and GetPartByFamily reads it back from there.
                    If Not _PartFamily.Status Is Nothing AndAlso _PartFamily.Status.Description.ToUpper = "ACTIVE" Then
                        cboPNFamily.Items.Add(_PartFamily.Name)
                        cboPNFamily.ItemData(cboPNFamily.NewIndex) = _PartFamily
                    End If
                Next
            End If
            GetGlobalSetting()
            ' In scan mode the family list is disabled and the part box becomes a plain text
            ' field, so the operator types or scans a part number instead of choosing one.
            If m_ForceScanPN = "TRUE" Then
                cboPNFamily.Enabled = False
                cboPN.DropDownStyle = ComboBoxStyle.Simple
                cboPN.Height = 31
            End If

            SetControlText()
            ShiftFocus(cboPNFamily)

        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex, "frmValidatePN::ShowSubForm", "frmValidatePN::ShowSubForm")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "frmValidatePN::ShowSubForm", "frmValidatePN::ShowSubForm")
        End Try
    End Sub

    Private Sub GetGlobalSetting()
        Try
            ' If the task was never set, this throws, the error form reports it, and the defaults
            ' ("FALSE" and "") stay in effect.
            m_ForceScanPN = m_MyBaseTask.GetSetting("FORCESCANPN").Trim.ToUpper
            m_ValidatePNAction = m_MyBaseTask.GetSetting("VALIDATEPNACTION").Trim.ToUpper

        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex, "frmValidatePN::cboPNFamily_KeyPress", "frmValidatePN::cboPNFamily_KeyPress")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "frmValidatePN::cboPNFamily_KeyPress", "frmValidatePN::cboPNFamily_KeyPress")
        End Try
    End Sub

    Private Sub frmValidatePN_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus

        ' Focus moves to the family box only when no control already holds it, so a field the user
        ' was working in keeps focus.
        If Me.ActiveControl Is Nothing Then
            ShiftFocus(cboPNFamily)
        End If

    End Sub

    Private Sub cboPN_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboPN.KeyPress
        Try
            ' Enter submits. An empty part number is ignored so that a stray Enter does not
            ' raise an error.
            If Asc(e.KeyChar) = Keys.Enter Then
                If cboPN.Text = "" Then
                    Exit Try
                End If
                cmdOK_Click(Nothing, Nothing)
            End If


        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex, "frmValidatePN::cboPN_KeyPress", "frmValidatePN::cboPN_KeyPress")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "frmValidatePN::cboPN_KeyPress", "frmValidatePN::cboPN_KeyPress")
        End Try
    End Sub

    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        ' Any error while clearing selections or moving focus is ignored. Setting the family index
        ' to -1 fires SelectedIndexChanged, and GetPartByFamily then exits early, so the old part
        ' items stay in the list.
        On Error Resume Next
        cboPN.SelectedIndex = -1
        cboPNFamily.SelectedIndex = -1
        ShiftFocus(cboPNFamily)
    End Sub

    Private Sub SetControlText()
        Try
            cmdOK.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200037)
            lblPartNumberFamily.Text  = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200002)
            lblPartNumber.Text  = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200033)


        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex, "frmValidatePN::SetControlText", "frmValidatePN::SetControlText")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "frmValidatePN::SetControlText", "frmValidatePN::SetControlText")
        End Try
    End Sub

    Private Sub cboPNFamily_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboPNFamily.KeyPress
        Try
            ' Enter moves on to the part box only when SearchComboBox reports a match for the
            ' typed family. Any other key clears the part text, so a part from a previous family
            ' is not carried over.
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

        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex, "frmValidatePN::cboPNFamily_KeyPress", "frmValidatePN::cboPNFamily_KeyPress")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "frmValidatePN::cboPNFamily_KeyPress", "frmValidatePN::cboPNFamily_KeyPress")
        End Try
    End Sub

    ''' <summary>
    ''' Each selection change rebuilds the part list for the new family and clears any part text
    ''' already entered.
    ''' </summary>
    Private Sub cboPNFamily_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPNFamily.SelectedIndexChanged

        Try

            GetPartByFamily()
            cboPN.Text = ""

        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex, "frmValidatePN::cboPNFamily_SelectedIndexChanged", "frmValidatePN::cboPNFamily_SelectedIndexChanged")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "frmValidatePN::cboPNFamily_SelectedIndexChanged", "frmValidatePN::cboPNFamily_SelectedIndexChanged")
        End Try
    End Sub

    ''' <summary>
    ''' ValidateInput must run first: in scan mode it looks up m_MyBasePart, and in list mode it
    ''' confirms the text matches an item before ValidatePN reads the selected item. On failure both
    ''' texts are cleared and focus goes to the field that matches the current mode.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            If Not ValidateInput() Then
                Exit Sub
            End If

            If ValidatePN() Then
                m_ValidatePNResult = True
                Me.Close()

            Else
                m_ValidatePNResult = False
                cboPNFamily.Text = ""
                cboPN.Text = ""

                If m_ForceScanPN = "TRUE" Then
                    ShiftFocus(cboPN)
                Else
                    ShiftFocus(cboPNFamily)
                End If
            End If



        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex, "frmValidatePN::cmdOK_Click", "frmValidatePN::cmdOK_Click")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "frmValidatePN::cmdOK_Click", "frmValidatePN::cmdOK_Click")
        End Try
    End Sub

#End Region

#Region "METHOD PROCESS"
    Private Sub GetPartByFamily()
        Try
            Dim _Part As Part
            Dim _PartFamily As PartFamily
            Dim _PartCollection As PartCollection

            ' With no family selected, the part list is left as it is rather than cleared.
            If cboPNFamily.SelectedIndex = -1 Then
                Exit Try
            End If

            _PartFamily = CType(cboPNFamily.ItemData(cboPNFamily.SelectedIndex), PartFamily)
            _PartCollection = _PartFamily.GetParts
            cboPN.Items.Clear()

            For Each _Part In _PartCollection
                ' Only parts flagged as units with ACTIVE status are listed. Display text is
                ' PartNumber_Revision, for example part A100 with revision B shows as "A100_B",
                ' and a part with no revision shows as "A100". ItemData stores the Part for
                ' ValidatePN.
                If _Part.IsUnit Then
                    If Not _Part.Status Is Nothing AndAlso _Part.Status.Description.ToUpper = "ACTIVE" Then
                        If _Part.Revision <> "" Then
                            cboPN.Items.Add(_Part.PartNumber & "_" & _Part.Revision)
                        Else
                            cboPN.Items.Add(_Part.PartNumber)
                        End If
                        cboPN.ItemData(cboPN.NewIndex) = _Part
                    End If
                End If
            Next

        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex, "frmValidatePN::GetPartByFamily", "frmValidatePN::GetPartByFamily")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "frmValidatePN::GetPartByFamily", "frmValidatePN::GetPartByFamily")
        End Try
    End Sub

    Private Function ValidatePN() As Boolean
        Try
            Dim _UnitPN As String
            Dim _ImportUnitPN As String
            Dim _PartPN As String
            If m_ForceScanPN <> "TRUE" Then
                m_MyBasePart = CType(cboPN.ItemData(cboPN.SelectedIndex), Part)
            End If

            _UnitPN = ""
            _ImportUnitPN = ""
            _PartPN = ""
            If Not m_MyBaseUnit Is Nothing Then
                ' Every key is built the same way: trimmed, uppercased, with an underscore only
                ' when the revision is non-empty. For example, "a100 " with revision " b" becomes
                ' "A100_B", while an empty revision gives just "A100".
                _UnitPN = m_MyBaseUnit.Part.PartNumber.Trim.ToUpper + IIf(m_MyBaseUnit.Part.Revision.Trim.ToUpper = "", "", "_") + m_MyBaseUnit.Part.Revision.Trim.ToUpper
            End If

            If Not m_MyBaseImportUnit Is Nothing Then
                _ImportUnitPN = m_MyBaseImportUnit.PartNumber.Trim.ToUpper + IIf(m_MyBaseImportUnit.Revision.Trim.ToUpper = "", "", "_") + m_MyBaseImportUnit.Revision.Trim.ToUpper
            End If

            If Not m_MyBasePart Is Nothing Then
                _PartPN = m_MyBasePart.PartNumber.Trim.ToUpper + IIf(m_MyBasePart.Revision.Trim.ToUpper = "", "", "_") + m_MyBasePart.Revision.Trim.ToUpper
            End If


            ' The configured action is overridden here. With neither a unit nor an import unit,
            ' the action becomes CREATE. With a unit, it becomes REJECT. With only an import unit,
            ' the setting from the task stays in force.
            If _UnitPN = "" Then
                If _ImportUnitPN = "" Then
                    m_ValidatePNAction = "CREATE"
                End If
            Else
                m_ValidatePNAction = "REJECT"
            End If
            ' REJECT compares the part number keys. With only an import unit, it must equal the
            ' part. With only a unit, the unit must equal the part. With both, the unit must equal
            ' both the part and the import unit; for example unit "A100_B", import "A100_B" and
            ' part "A100" fails.
            Select Case m_ValidatePNAction
                Case "REJECT"
                    If _UnitPN = "" Then
                        If _ImportUnitPN = "" Then

                        ElseIf _ImportUnitPN <> _PartPN Then
                            m_ErrorForm.RaiseError(1000040, "m_UnitSN", "frmValidatePN::RMA_Process")
                            Return False
                        End If

                    Else
                        If _ImportUnitPN = "" Then
                            If _UnitPN = _PartPN Then

                            Else
                                m_ErrorForm.RaiseError(1000040, "m_UnitSN", "frmValidatePN::RMA_Process")
                                Return False
                            End If
                        Else
                            If _UnitPN <> _PartPN Or _UnitPN <> _ImportUnitPN Then
                                m_ErrorForm.RaiseError(1000040, "m_UnitSN", "frmValidatePN::RMA_Process")
                                Return False
                            End If
                        End If
                    End If


                    Return True


                ' PROMPT is reached only when there is an import unit and no unit. The part number
                ' is not compared; the operator's Yes or No decides the result.
                Case "PROMPT"
                    If MsgBox("Create RMA Unit Based On This Part?", MsgBoxStyle.YesNo, "Create RMA Unit Based On This Part") = MsgBoxResult.No Then
                        Return False
                    Else
                        Return True
                    End If
                ' CREATE accepts any part, and is reached either from the setting or when there is
                ' neither a unit nor an import unit.
                Case "CREATE"
                    Return True
            End Select

        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex, "frmValidatePN::ValidatePN", "frmValidatePN::ValidatePN")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "frmValidatePN::ValidatePN", "frmValidatePN::ValidatePN")
        End Try

        ' An unrecognised action, such as an empty setting, falls through to False without raising
        ' an error, as does any caught exception.
        Return False
    End Function

    Private Function ValidateInput() As Boolean
        Try
            ' The result starts as False, so each early exit through Exit Try or an exception
            ' returns False.
            ValidateInput = False
            If m_ForceScanPN = "TRUE" Then
                ' In scan mode the typed text is looked up as a part with an empty revision
                ' argument. If nothing is found, an error is raised and focus returns to the part
                ' box.
                m_MyBasePart = PartMgr.GetPart(cboPN.Text, "")
                If m_MyBasePart Is Nothing Then
                    m_ErrorForm.RaiseError(1000040, "", "")
                    ShiftFocus(cboPN)
                    Exit Try
                End If
            Else
                ' In list mode the check only confirms that the text matches an entry in the part
                ' list; the actual part is read later in ValidatePN.
                If SearchComboBox(cboPN, cboPN.Text) = False Then
                    m_ErrorForm.RaiseError(1000040, "", "")
                    ShiftFocus(cboPN)
                    Exit Try
                End If
            End If


            ValidateInput = True

        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex, "frmValidatePN::ValidateInput", "frmValidatePN::ValidateInput")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "frmValidatePN::ValidateInput", "frmValidatePN::ValidateInput")
        End Try

    End Function

    Private Sub DisposeObject()
        Try


        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex, "frmValidatePN::DisposeObject", "DisposeObject")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "frmValidatePN::DisposeObject", "DisposeObject")
        End Try
    End Sub


#End Region

End Class
End Namespace
