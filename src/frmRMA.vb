' Lets the operator pick an RMA number from a combo box and records the choice as the shared
' custom data value "RMA_NUMBER" before closing the sub-form. ShowSubForm is the entry point. It
' attaches the auto-complete handlers, sets the reset flags, and skips the form when a previously
' stored RMA can still take units. Otherwise it fills the list with eligible RMAs and shows the
' form. OK or Enter checks the typed text against the list. The reset-PO label checks the user's
' access, possibly through a login prompt, then clears custom data and reloads the task group.
Imports FlexFlow.ffInterfaces
Imports FlexFlow.FFException
Imports FlexFlow
Namespace Input
Partial Public Class frmRMA

	''' <summary>
	''' Every handler's Catch blocks report through this error form, passing the failing method's
	''' name.
	''' </summary>
	Private m_ErrorForm As IFFErrorMessageForm = ErrorMessage_Form.ErrorMessageFormLoader.GetErrorMessageForm()

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
	End Sub

	Private Sub cmdRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
		LoadRMANumber()
	End Sub

	Private Sub cmdReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset.Click
		cboRMANumber.SelectedIndex = -1
		ShiftFocus(cboRMANumber)
	End Sub

	Private Sub cboRMANumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboRMANumber.KeyPress
		' Enter in the combo submits the same way as the OK button; cmdOK_Click ignores its sender
		' and args, so Nothing is passed.
		If Asc(e.KeyChar) = Keys.Enter Then
			cmdOK_Click(Nothing, Nothing)
		End If
	End Sub

	Private Sub SetControlText()
		Try
			cmdOK.Text = ConfigurationMgr.GetLabelTextFromCode(1200037)
			cmdRefresh.Text = ConfigurationMgr.GetLabelTextFromCode(1200234)
		Catch fe As FFSystem.FFException
			m_ErrorForm.RaiseError(fe, "frmRMA::SetControlText", "frmRMA::SetControlText")
		Catch ex As Exception

			m_ErrorForm.RaiseError(ex, "frmRMA::SetControlText", "frmRMA::SetControlText")

		End Try
	End Sub

	Public Overrides Sub ShowSubForm()
		Try
			DisposeObject()

			' Removing before adding keeps repeated ShowSubForm calls from attaching each handler
			' more than once.
			RemoveHandler cboRMANumber.KeyUp, AddressOf modMain.AutoCompleteCombo_KeyUp
			AddHandler cboRMANumber.KeyUp, AddressOf modMain.AutoCompleteCombo_KeyUp
			RemoveHandler cboRMANumber.Leave, AddressOf modMain.AutoCompleteCombo_Leave
			AddHandler cboRMANumber.Leave, AddressOf modMain.AutoCompleteCombo_Leave

			Dim allowReset As String = CType(UtilityMgr.GetCustomData("ALLOWRESETPO"), String)
			If UCase(allowReset) = "TRUE" Then
				lblSelectPO.Visible = True
			Else
				lblSelectPO.Visible = False
			End If

			' "ALLOWRESETRMA" is stored as TRUE only when the task setting allows it and the task
			' is not set to autorun; otherwise it is FALSE. Both settings are read because And
			' does not short-circuit.
			If Task.GetSetting("ALLOWRESETRMA").ToUpper = "TRUE" And Task.GetSetting("AUTORUN").ToUpper <> "TRUE" Then
				UtilityMgr.AddCustomData("ALLOWRESETRMA", "TRUE")
			Else
				UtilityMgr.AddCustomData("ALLOWRESETRMA", "FALSE")
			End If

			'Check If Already selected a RMA
			If Not UtilityMgr.GetCustomData("RMA_NUMBER") Is Nothing Then
				Dim selectedRMA As RMA = RMAMgr.GetRMA(CType(UtilityMgr.GetCustomData("RMA_NUMBER"), String))
				' A stored RMA with fewer units than its quantity is still open, so the form
				' closes at once and keeps it. For example, a quantity of 5 with 3 units closes
				' the form. With 5 and 5 the selection is dropped and the user picks again; more
				' units than quantity keeps it but still shows the form.
				If selectedRMA.Quantity > RMAMgr.GetRMAUnits(selectedRMA).Count Then
					CloseSubForm()
					Exit Sub
				Else
					If selectedRMA.Quantity = RMAMgr.GetRMAUnits(selectedRMA).Count Then
						UtilityMgr.RemoveCustomData("RMA_NUMBER")
					End If
				End If
			End If

			' The list and labels are set up before the base class shows the form. frmRMA_Load is
			' called directly because no Handles clause ties it to the Load event.
			LoadRMANumber()
			SetControlText()
			MyBase.ShowSubForm()
			frmRMA_Load(Nothing, Nothing)
		Catch fe As FFSystem.FFException
			m_ErrorForm.RaiseError(fe, "frmRMA::ShowSubForm", "frmRMA::ShowSubForm")
		Catch ex As Exception
			m_ErrorForm.RaiseError(ex, "frmRMA::ShowSubForm", "frmRMA::ShowSubForm")
		End Try
		' Runs even after an error, so focus always returns to the combo.
		ShiftFocus(cboRMANumber)
	End Sub

	Private Sub frmRMA_Load(ByVal sender As Object, ByVal e As System.EventArgs)
		Try
			cmdReset.Visible = True
			cboRMANumber.Focus()
		Catch fe As FFSystem.FFException
			m_ErrorForm.RaiseError(fe, "frmRMA::Load", "frmRMA::Load")
		Catch ex As Exception

			m_ErrorForm.RaiseError(ex, "frmRMA::Load", "frmRMA::Load")

		End Try
	End Sub

	Private Sub LoadRMANumber()
		Try

			' Clearing first stops Refresh from adding duplicate entries.
			cboRMANumber.Items.Clear()
			'Load all active RMAs
			Dim rmaColl As RMACollection = RMAMgr.GetAllRMAs()
			If rmaColl Is Nothing Then
				' A Nothing collection raises the error code and leaves the list empty.
				m_ErrorForm.RaiseError(2200001, "", "")
				Exit Sub
			End If

			Dim currentRMA As RMA

			For Each currentRMA In rmaColl
				' Only RMAs whose status ID is 0 or 4 are listed. ItemData at NewIndex keeps the
				' RMA object beside the number just added.
				If currentRMA.Status.ID = 0 Or _
				 currentRMA.Status.ID = 4 Then
					cboRMANumber.Items.Add(currentRMA.RMANumber)
					cboRMANumber.ItemData(cboRMANumber.NewIndex) = currentRMA
				End If
			Next

		Catch fe As FFSystem.FFException
			m_ErrorForm.RaiseError(fe, "frmRMA::LoadRMANumber", "frmRMA::LoadRMANumber")
		Catch ex As Exception

			m_ErrorForm.RaiseError(ex, "frmRMA::LoadRMANumber", "frmRMA::LoadRMANumber")

		End Try
	End Sub
	''' <summary>
	''' Tries the current employee first and shows a login dialog only if that employee is refused.
	''' Denial or cancel returns False, and any other login result or a caught exception also ends
	''' with the default False.
	''' </summary>
	Private Function CheckAccess(ByVal AppType As String, ByVal AppSection As String, ByVal AppOperation As String) As Boolean
		Dim HasAccess As Boolean
		Try

			Dim currentLogin As FFLogin = New FFLogin
			'Check Current User
			HasAccess = EmployeeMgr.CurrentEmployee().HasAccess(AppType, AppSection, AppOperation)

			If HasAccess Then
				CheckAccess = True
				Exit Function
			End If

			'Current User Not Authorized, Login
			currentLogin.ShowLogin()

			If currentLogin.Result = FFLogin.LoginResult.OK Then

				HasAccess = currentLogin.LoginEmployee.HasAccess(AppType, AppSection, AppOperation)
				If HasAccess Then
					CheckAccess = True
					Exit Function
				Else
					m_ErrorForm.RaiseError(1000007, "", "")
					Return False
				End If

			ElseIf currentLogin.Result = FFLogin.LoginResult.UserCancel Then

				m_ErrorForm.RaiseError(1000006, "", "")
				Return False

			End If

		Catch fe As FFSystem.FFException
			m_ErrorForm.RaiseError(fe, "frmRMA::CheckAccess", "frmRMA::CheckAccess")
		Catch ex As Exception

			m_ErrorForm.RaiseError(ex, "frmRMA::CheckAccess", "frmRMA::CheckAccess")

		End Try
	End Function

	Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		Try

			'Check if RMA is in list
			If Not SearchComboBox(cboRMANumber, cboRMANumber.Text) Then
				m_ErrorForm.RaiseError(2200002, cboRMANumber.Text, "")
				ShiftFocus(cboRMANumber)
				Exit Sub
			End If

			' This is the value ShowSubForm reads the next time it is shown.
			UtilityMgr.AddCustomData("RMA_NUMBER", cboRMANumber.Text)

			CloseSubForm()
			Exit Sub

		Catch fe As FFSystem.FFException
			m_ErrorForm.RaiseError(fe, "frmRMA::cmdOK_Click", "frmRMA::cmdOK_Click")
		Catch ex As Exception

			m_ErrorForm.RaiseError(ex, "frmRMA::cmdOK_Click", "frmRMA::cmdOK_Click")

		End Try
		ShiftFocus(cboRMANumber)
	End Sub

	Private Sub lblSelectPO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSelectPO.Click
		Try
			If CheckAccess("Station", "UnitCreation", "ResetProductionOrder") Then
				' All custom data is wiped, including RMA_NUMBER, and SHOWSELECTPO is set before
				' the reload so the reloaded task group can see it.
				UtilityMgr.RemoveAllCustomData()
				UtilityMgr.AddCustomData("SHOWSELECTPO", "TRUE")
				Me.ReloadDefaultTaskGroup()
			Else
				' On refused access the typed text is cleared and focus returns to the combo.
				cboRMANumber.Text = ""
				cboRMANumber.Focus()
				Exit Sub
			End If

		Catch fe As FFSystem.FFException
			m_ErrorForm.RaiseError(fe, "frmRMA::lblSelectPO_Click", "frmRMA::lblSelectPO_Click")
		Catch ex As Exception

			m_ErrorForm.RaiseError(ex, "frmRMA::lblSelectPO_Click", "frmRMA::lblSelectPO_Click")

		End Try
	End Sub


	'************************************************
	'CHANGE/ADD CODE BELOW THIS LINE ONLY 
	'************************************************
	Private Sub DisposeObject()
	End Sub

End Class
End Namespace
