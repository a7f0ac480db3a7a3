Namespace Input
''' <summary>
''' Helpers shared by the task sub-forms: auto-completion of the combo boxes, the list search, the
''' focus shift and the refresh of the host's product information.
''' </summary>
Module modMain
    ''' <summary>
    ''' Completes the typed text with the first item that starts with it; the completed part is
    ''' left selected, so typing on replaces it.
    ''' </summary>
    Public Sub AutoCompleteCombo_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        Dim cbo As ComboBox = CType(sender, ComboBox)
        Select Case e.KeyCode
            Case Keys.Back, Keys.Delete, Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Home, Keys.End,
                 Keys.Enter, Keys.Tab, Keys.ShiftKey, Keys.ControlKey, Keys.Menu
                Exit Sub
        End Select
        Dim typed As String = cbo.Text
        If typed = "" Then Exit Sub
        Dim index As Integer = cbo.FindString(typed)
        If index >= 0 Then
            Dim found As String = cbo.GetItemText(cbo.Items(index))
            cbo.Text = found
            cbo.Select(typed.Length, found.Length - typed.Length)
        End If
    End Sub

    ''' <summary>
    ''' On leaving, text that names an item selects that item.
    ''' </summary>
    Public Sub AutoCompleteCombo_Leave(ByVal sender As Object, ByVal e As EventArgs)
        Dim cbo As ComboBox = CType(sender, ComboBox)
        Dim index As Integer = cbo.FindStringExact(cbo.Text)
        If index >= 0 AndAlso index <> cbo.SelectedIndex Then cbo.SelectedIndex = index
    End Sub

    ''' <summary>
    ''' True when the text names an item of the list, which is then selected; False for empty or
    ''' unknown text.
    ''' </summary>
    Public Function SearchComboBox(ByVal cbo As ComboBox, ByVal text As String) As Boolean
        If text = "" Then Return False
        Dim index As Integer = cbo.FindStringExact(text)
        If index < 0 Then Return False
        If cbo.SelectedIndex <> index Then cbo.SelectedIndex = index
        Return True
    End Function

    Public Sub ShiftFocus(ByVal ctl As Control)
        ctl.Focus()
        If TypeOf ctl Is TextBox Then CType(ctl, TextBox).SelectAll()
        If TypeOf ctl Is ComboBox Then CType(ctl, ComboBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Brings the host window's product information (part, order) up to date.
    ''' </summary>
    Public Sub RefreshProductInfoPanel(ByVal parentForm As Form)
        If Not parentForm Is Nothing Then parentForm.Refresh()
    End Sub
End Module
End Namespace
