' Builds a SQL WHERE clause for production orders from filter rows the user adds to a flow panel,
' runs the search with it, and keeps the rows for the next time the dialog opens. Each row is a
' GroupBox holding a field combo. Once a field is chosen, the row also gets an operand combo and a
' value control, and all three are found later by the row name plus a fixed suffix. An AND/OR join
' combo sits in the panel ahead of every row except the first. On Load the rows kept in FilterList
' are put back and given this dialog's handlers, and FormClosed takes those handlers off again.
' Save checks every row, turns the panel into the clause in panel order, stores the rows in
' FilterList and the result in SearchResult, then closes.
Imports FlexFlow
Imports FFSystem
Imports ErrorMessage_Form

Namespace Input
''' <summary>
''' The dialog keeps its filter state in the panel's controls themselves. A row's GroupBox Tag holds
''' its SQL column and its Text holds the chosen field name. Each child control's name is the row
''' name plus a suffix such as _Operand or _ValueList, so every lookup here depends on row names
''' staying unique in the panel.
''' </summary>
Public Class frmPOFilters
    ''' <summary>
    ''' Shows the exception when the search in Save fails; the dialog still closes afterwards.
    ''' </summary>
    Dim m_ErrorForm As New frmErrorMessage
    ''' <summary>
    ''' Set in Load from FFApplication; both the status lookup in cboSelectionChanged and the search
    ''' in Save go through it.
    ''' </summary>
    Private m_db As DatabaseWrapper
    ''' <summary>
    ''' Status descriptions, cached the first time any row picks the status field so later rows
    ''' reuse them without another query. It starts as an empty table, which the row-count check
    ''' treats as not yet loaded.
    ''' </summary>
    Private m_POStatus As New DataTable
    ''' <summary>
    ''' Numeric suffix for the next row name. It counts every control placed in the panel, join
    ''' combos and restored controls included, and nothing here lowers it, so names are not reused
    ''' after deletes or Clear. For example, restoring a row, a join and a row gives 3, so the next
    ''' row is FilterBox3.
    ''' </summary>
    Private FilterCount As Integer = 0
    ''' <summary>
    ''' Line whose orders the search is limited to; it stays 0 unless SetLineID is called.
    ''' </summary>
    Private m_LineID As Integer

    ''' <summary>
    ''' Adds one empty filter row. Its name must be unique in the panel, because later lookups use
    ''' Controls.Find by name across all children.
    ''' </summary>
    Private Sub cmdAddFilter_Click(sender As Object, e As EventArgs) Handles cmdAddFilter.Click
        Dim NewFilterBox As New GroupBox
        Dim NewFieldSelect As ComboBox
        Dim NewFilterJoin As ComboBox

        NewFilterBox.Name = "FilterBox" & FilterCount.ToString
        ' Save rejects any row still showing this caption. cboSelectionChanged replaces it with
        ' the field name, so the two strings must stay the same.
        NewFilterBox.Text = "Select Criteria!"
        NewFilterBox.Width = flpFilters.Width - 23
        NewFilterBox.Height = 55
        NewFilterBox.Location = New Point(0, 5)
        ' Double-clicking the box frame deletes the row together with its own join combo.
        AddHandler NewFilterBox.DoubleClick, AddressOf DeleteGroupBox_DoubleClick

        NewFieldSelect = New ComboBox
        NewFieldSelect.Name = NewFilterBox.Name & "_cboFilterBox"
        NewFieldSelect.Width = 200
        ' These entries must match the Case labels in cboSelectionChanged exactly. An entry with
        ' no matching Case only renames the box and creates no operand or value control, and Save
        ' looks up both for every row.
        NewFieldSelect.DataSource = New String() {"[Please Select]", "Production Order Number", "Description", _
                                                  "Part Number", "Order Quantity", "Creation Time", "Production Order Status",
                                                  "Requested Start Time", "Actual Start Time", "Requested Finish Time",
                                                  "Actual Finish Time", "Shipped Time", "UOM", "Priority by ERP"}
        NewFieldSelect.Location = New Point(8, 20)
        ' The handler is attached only after DataSource is set, and it ignores the placeholder, so
        ' the initial selection builds no controls.
        AddHandler NewFieldSelect.SelectedIndexChanged, AddressOf cboSelectionChanged

        NewFilterBox.Controls.Add(NewFieldSelect)

        ' A join combo is placed only when the panel already has controls, so the first row gets
        ' none. The join goes in ahead of the new row and is named after that row, which is how
        ' DeleteGroupBox_DoubleClick finds the join that belongs to a row.
        If flpFilters.Controls.Count <> 0 Then
            NewFilterJoin = New ComboBox
            NewFilterJoin.Items.Add("AND")
            NewFilterJoin.Items.Add("OR")
            ' Setting Text does not select an item. Save still accepts it, because ListedItemText
            ' matches the text against the listed items.
            NewFilterJoin.Text = "AND"
            NewFilterJoin.Width = 50
            NewFilterJoin.Name = NewFilterBox.Name & "_cboFilterAppend"
            flpFilters.Controls.Add(NewFilterJoin)
        End If

        flpFilters.Controls.Add(NewFilterBox)
        FilterCount += 1
    End Sub

    ''' <summary>
    ''' Rebuilds a row's operand and value controls when its field changes. Each Case sets the
    ''' caption and a Tag holding the SQL column, then reuses the row's _Operand combo (cleared and
    ''' refilled) or creates one 205 pixels right of the field combo. It then replaces any
    ''' _ValueList control with a new one. The kind of value control (text box, checked list or date
    ''' picker) decides how Save formats the value.
    ''' </summary>
    Private Sub cboSelectionChanged(sender As Object, e As EventArgs)
        Dim sourceCombo As ComboBox = CType(sender, ComboBox)
        Dim NewSelection As String = sourceCombo.Text
        Dim NewCompDropdown As ComboBox
        Dim NewStrListbox As CheckedListBox
        Dim NewStrText As TextBox
        Dim NewTimePicker As DateTimePicker

        ' Returning to the placeholder keeps whatever operand and value controls the row already
        ' has.
        If NewSelection = "[Please Select]" Then
            Exit Sub
        End If

        ' The caption also marks the row as defined for Save's check against "Select Criteria!".
        CType(sourceCombo.Parent, GroupBox).Text = NewSelection
        'Changes what is shown based on the value chosen
        Select Case NewSelection
            Case "Production Order Status"
                ' Status rows compare the status description text, so the list below shows
                ' descriptions and Save puts the checked ones into a bracketed list.
                CType(sourceCombo.Parent, GroupBox).Tag = "POStatus.Description"

                ' The row is taller here to fit the 55-pixel checked list. Every other Case sets
                ' 55 again when the field changes.
                CType(sourceCombo.Parent, GroupBox).Height = 75

                Dim FoundControls() = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_Operand", True)
                ' Only IN and NOT IN are offered, because this row's value is always a bracketed
                ' list.
                If FoundControls.Length <> 0 Then
                    NewCompDropdown = CType(FoundControls(0), ComboBox)
                    NewCompDropdown.Items.Clear()
                    NewCompDropdown.Text = "IN"
                    NewCompDropdown.Items.Add("IN")
                    NewCompDropdown.Items.Add("NOT IN")
                    NewCompDropdown.Width = 60
                Else
                    NewCompDropdown = New ComboBox
                    NewCompDropdown.Name = CType(sourceCombo.Parent, GroupBox).Name & "_Operand"
                    NewCompDropdown.Text = "IN"
                    NewCompDropdown.Items.Add("IN")
                    NewCompDropdown.Items.Add("NOT IN")
                    NewCompDropdown.Width = 60
                    NewCompDropdown.Location = New Point(sourceCombo.Location.X + 205, sourceCombo.Location.Y)
                    CType(sourceCombo.Parent, GroupBox).Controls.Add(NewCompDropdown)
                End If

                ' Queries the status table only when nothing is cached yet. Because the field
                ' starts as an empty table, the first status row triggers the query and later
                ' status rows reuse the result.
                If m_POStatus Is Nothing Or m_POStatus.Rows.Count = 0 Then
                    m_POStatus = m_db.GetTable("luProductionOrderStatus", String.Empty, "*")
                End If

                FoundControls = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_ValueList", True)
                ' The old value control is removed rather than reused, because its kind may differ
                ' from what this field needs.
                If FoundControls.Length <> 0 Then CType(sourceCombo.Parent, GroupBox).Controls.Remove(FoundControls(0))

                NewStrListbox = New CheckedListBox
                NewStrListbox.Name = CType(sourceCombo.Parent, GroupBox).Name & "_ValueList"
                ' Placed 65 pixels right of the operand, which is the operand's width of 60 plus a
                ' 5-pixel gap. With the field combo at X 8, the operand sits at 213 and the list
                ' at 278.
                NewStrListbox.Location = New Point(NewCompDropdown.Location.X + 65, NewCompDropdown.Location.Y)
                NewStrListbox.Width = 180
                NewStrListbox.Height = 55
                ' Adds one unchecked entry per status row, read from its Description column.
                For Each row As DataRow In m_POStatus.Rows
                    NewStrListbox.Items.Add(row("Description").ToString, False)
                Next row

                CType(sourceCombo.Parent, GroupBox).Controls.Add(NewStrListbox)

            ' For text fields, = and <> compare exactly. LIKE and NOT LIKE use the typed text
            ' after Save turns each * into %.
            Case "Production Order Number"
                CType(sourceCombo.Parent, GroupBox).Tag = "PO.ProductionOrderNumber"

                CType(sourceCombo.Parent, GroupBox).Height = 55

                Dim FoundControls() = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_Operand", True)
                If FoundControls.Length <> 0 Then
                    NewCompDropdown = CType(FoundControls(0), ComboBox)
                    NewCompDropdown.Items.Clear()
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("LIKE")
                    NewCompDropdown.Items.Add("NOT LIKE")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Width = 60
                Else
                    NewCompDropdown = New ComboBox
                    NewCompDropdown.Name = CType(sourceCombo.Parent, GroupBox).Name & "_Operand"
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("LIKE")
                    NewCompDropdown.Items.Add("NOT LIKE")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Width = 60
                    NewCompDropdown.Location = New Point(sourceCombo.Location.X + 205, sourceCombo.Location.Y)
                    CType(sourceCombo.Parent, GroupBox).Controls.Add(NewCompDropdown)
                End If

                FoundControls = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_ValueList", True)
                If FoundControls.Length <> 0 Then CType(sourceCombo.Parent, GroupBox).Controls.Remove(FoundControls(0))

                ' A free-text value. Save wraps it in single quotes and doubles any single quote
                ' inside it.
                NewStrText = New TextBox
                NewStrText.Name = CType(sourceCombo.Parent, GroupBox).Name & "_ValueList"
                NewStrText.Location = New Point(NewCompDropdown.Location.X + 65, NewCompDropdown.Location.Y)
                NewStrText.Width = 180
                CType(sourceCombo.Parent, GroupBox).Controls.Add(NewStrText)

            ' Same operators and text box as Production Order Number; only the column in Tag
            ' differs.
            Case "Part Number"
                CType(sourceCombo.Parent, GroupBox).Tag = "Part.PartNumber"

                CType(sourceCombo.Parent, GroupBox).Height = 55

                Dim FoundControls() = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_Operand", True)
                If FoundControls.Length <> 0 Then
                    NewCompDropdown = CType(FoundControls(0), ComboBox)
                    NewCompDropdown.Items.Clear()
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("LIKE")
                    NewCompDropdown.Items.Add("NOT LIKE")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Width = 60
                Else
                    NewCompDropdown = New ComboBox
                    NewCompDropdown.Name = CType(sourceCombo.Parent, GroupBox).Name & "_Operand"
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("LIKE")
                    NewCompDropdown.Items.Add("NOT LIKE")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Width = 60
                    NewCompDropdown.Location = New Point(sourceCombo.Location.X + 205, sourceCombo.Location.Y)
                    CType(sourceCombo.Parent, GroupBox).Controls.Add(NewCompDropdown)
                End If

                FoundControls = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_ValueList", True)
                If FoundControls.Length <> 0 Then CType(sourceCombo.Parent, GroupBox).Controls.Remove(FoundControls(0))

                NewStrText = New TextBox
                NewStrText.Name = CType(sourceCombo.Parent, GroupBox).Name & "_ValueList"
                NewStrText.Location = New Point(NewCompDropdown.Location.X + 65, NewCompDropdown.Location.Y)
                NewStrText.Width = 180
                CType(sourceCombo.Parent, GroupBox).Controls.Add(NewStrText)

            ' Numeric operators are offered, but Save still writes the typed value inside quotes,
            ' as for any text box value.
            Case "Order Quantity"
                CType(sourceCombo.Parent, GroupBox).Tag = "PO.OrderQuantity"

                CType(sourceCombo.Parent, GroupBox).Height = 55

                Dim FoundControls() = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_Operand", True)
                If FoundControls.Length <> 0 Then
                    NewCompDropdown = CType(FoundControls(0), ComboBox)
                    NewCompDropdown.Items.Clear()
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Items.Add("<")
                    NewCompDropdown.Items.Add("<=")
                    NewCompDropdown.Items.Add(">")
                    NewCompDropdown.Items.Add(">=")
                    NewCompDropdown.Width = 60
                Else
                    NewCompDropdown = New ComboBox
                    NewCompDropdown.Name = CType(sourceCombo.Parent, GroupBox).Name & "_Operand"
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Items.Add("<")
                    NewCompDropdown.Items.Add("<=")
                    NewCompDropdown.Items.Add(">")
                    NewCompDropdown.Items.Add(">=")
                    NewCompDropdown.Width = 60
                    NewCompDropdown.Location = New Point(sourceCombo.Location.X + 205, sourceCombo.Location.Y)
                    CType(sourceCombo.Parent, GroupBox).Controls.Add(NewCompDropdown)
                End If

                FoundControls = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_ValueList", True)
                If FoundControls.Length <> 0 Then CType(sourceCombo.Parent, GroupBox).Controls.Remove(FoundControls(0))

                NewStrText = New TextBox
                NewStrText.Name = CType(sourceCombo.Parent, GroupBox).Name & "_ValueList"
                NewStrText.Location = New Point(NewCompDropdown.Location.X + 65, NewCompDropdown.Location.Y)
                NewStrText.Width = 180
                CType(sourceCombo.Parent, GroupBox).Controls.Add(NewStrText)

            ' Date fields use a narrower 40-pixel operand, so the picker sits 45 pixels to its
            ' right, at X 258 when the operand is at 213.
            Case "Creation Time"
                CType(sourceCombo.Parent, GroupBox).Tag = "PO.CreationTime"

                CType(sourceCombo.Parent, GroupBox).Height = 55

                Dim FoundControls() = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_Operand", True)
                If FoundControls.Length <> 0 Then
                    NewCompDropdown = CType(FoundControls(0), ComboBox)
                    NewCompDropdown.Items.Clear()
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Items.Add("<")
                    NewCompDropdown.Items.Add("<=")
                    NewCompDropdown.Items.Add(">")
                    NewCompDropdown.Items.Add(">=")
                    NewCompDropdown.Width = 40
                Else
                    NewCompDropdown = New ComboBox
                    NewCompDropdown.Name = CType(sourceCombo.Parent, GroupBox).Name & "_Operand"
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Items.Add("<")
                    NewCompDropdown.Items.Add("<=")
                    NewCompDropdown.Items.Add(">")
                    NewCompDropdown.Items.Add(">=")
                    NewCompDropdown.Width = 40
                    NewCompDropdown.Location = New Point(sourceCombo.Location.X + 205, sourceCombo.Location.Y)
                    CType(sourceCombo.Parent, GroupBox).Controls.Add(NewCompDropdown)
                End If

                FoundControls = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_ValueList", True)
                If FoundControls.Length <> 0 Then CType(sourceCombo.Parent, GroupBox).Controls.Remove(FoundControls(0))

                ' Save recognises this row as a date by the picker's type and compares only the
                ' date part of the column.
                NewTimePicker = New DateTimePicker
                NewTimePicker.Name = CType(sourceCombo.Parent, GroupBox).Name & "_ValueList"
                NewTimePicker.Location = New Point(NewCompDropdown.Location.X + 45, NewCompDropdown.Location.Y)
                NewTimePicker.Width = 200
                CType(sourceCombo.Parent, GroupBox).Controls.Add(NewTimePicker)

            ' Same operators, widths and date picker as Creation Time; only the column in Tag
            ' differs.
            Case "Requested Start Time"
                CType(sourceCombo.Parent, GroupBox).Tag = "PO.RequestedStartTime"

                CType(sourceCombo.Parent, GroupBox).Height = 55

                Dim FoundControls() = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_Operand", True)
                If FoundControls.Length <> 0 Then
                    NewCompDropdown = CType(FoundControls(0), ComboBox)
                    NewCompDropdown.Items.Clear()
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Items.Add("<")
                    NewCompDropdown.Items.Add("<=")
                    NewCompDropdown.Items.Add(">")
                    NewCompDropdown.Items.Add(">=")
                    NewCompDropdown.Width = 40
                Else
                    NewCompDropdown = New ComboBox
                    NewCompDropdown.Name = CType(sourceCombo.Parent, GroupBox).Name & "_Operand"
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Items.Add("<")
                    NewCompDropdown.Items.Add("<=")
                    NewCompDropdown.Items.Add(">")
                    NewCompDropdown.Items.Add(">=")
                    NewCompDropdown.Width = 40
                    NewCompDropdown.Location = New Point(sourceCombo.Location.X + 205, sourceCombo.Location.Y)
                    CType(sourceCombo.Parent, GroupBox).Controls.Add(NewCompDropdown)
                End If

                FoundControls = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_ValueList", True)
                If FoundControls.Length <> 0 Then CType(sourceCombo.Parent, GroupBox).Controls.Remove(FoundControls(0))

                NewTimePicker = New DateTimePicker
                NewTimePicker.Name = CType(sourceCombo.Parent, GroupBox).Name & "_ValueList"
                NewTimePicker.Location = New Point(NewCompDropdown.Location.X + 45, NewCompDropdown.Location.Y)
                NewTimePicker.Width = 200
                CType(sourceCombo.Parent, GroupBox).Controls.Add(NewTimePicker)

            ' Date field laid out like Creation Time, filtering on the actual start column.
            Case "Actual Start Time"
                CType(sourceCombo.Parent, GroupBox).Tag = "PO.ActualStartTime"

                CType(sourceCombo.Parent, GroupBox).Height = 55

                Dim FoundControls() = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_Operand", True)
                If FoundControls.Length <> 0 Then
                    NewCompDropdown = CType(FoundControls(0), ComboBox)
                    NewCompDropdown.Items.Clear()
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Items.Add("<")
                    NewCompDropdown.Items.Add("<=")
                    NewCompDropdown.Items.Add(">")
                    NewCompDropdown.Items.Add(">=")
                    NewCompDropdown.Width = 40
                Else
                    NewCompDropdown = New ComboBox
                    NewCompDropdown.Name = CType(sourceCombo.Parent, GroupBox).Name & "_Operand"
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Items.Add("<")
                    NewCompDropdown.Items.Add("<=")
                    NewCompDropdown.Items.Add(">")
                    NewCompDropdown.Items.Add(">=")
                    NewCompDropdown.Width = 40
                    NewCompDropdown.Location = New Point(sourceCombo.Location.X + 205, sourceCombo.Location.Y)
                    CType(sourceCombo.Parent, GroupBox).Controls.Add(NewCompDropdown)
                End If

                FoundControls = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_ValueList", True)
                If FoundControls.Length <> 0 Then CType(sourceCombo.Parent, GroupBox).Controls.Remove(FoundControls(0))

                NewTimePicker = New DateTimePicker
                NewTimePicker.Name = CType(sourceCombo.Parent, GroupBox).Name & "_ValueList"
                NewTimePicker.Location = New Point(NewCompDropdown.Location.X + 45, NewCompDropdown.Location.Y)
                NewTimePicker.Width = 200
                CType(sourceCombo.Parent, GroupBox).Controls.Add(NewTimePicker)

            ' Date field laid out like Creation Time, filtering on the requested finish column.
            Case "Requested Finish Time"
                CType(sourceCombo.Parent, GroupBox).Tag = "PO.RequestedFinishTime"

                CType(sourceCombo.Parent, GroupBox).Height = 55

                Dim FoundControls() = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_Operand", True)
                If FoundControls.Length <> 0 Then
                    NewCompDropdown = CType(FoundControls(0), ComboBox)
                    NewCompDropdown.Items.Clear()
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Items.Add("<")
                    NewCompDropdown.Items.Add("<=")
                    NewCompDropdown.Items.Add(">")
                    NewCompDropdown.Items.Add(">=")
                    NewCompDropdown.Width = 40
                Else
                    NewCompDropdown = New ComboBox
                    NewCompDropdown.Name = CType(sourceCombo.Parent, GroupBox).Name & "_Operand"
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Items.Add("<")
                    NewCompDropdown.Items.Add("<=")
                    NewCompDropdown.Items.Add(">")
                    NewCompDropdown.Items.Add(">=")
                    NewCompDropdown.Width = 40
                    NewCompDropdown.Location = New Point(sourceCombo.Location.X + 205, sourceCombo.Location.Y)
                    CType(sourceCombo.Parent, GroupBox).Controls.Add(NewCompDropdown)
                End If

                FoundControls = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_ValueList", True)
                If FoundControls.Length <> 0 Then CType(sourceCombo.Parent, GroupBox).Controls.Remove(FoundControls(0))

                NewTimePicker = New DateTimePicker
                NewTimePicker.Name = CType(sourceCombo.Parent, GroupBox).Name & "_ValueList"
                NewTimePicker.Location = New Point(NewCompDropdown.Location.X + 45, NewCompDropdown.Location.Y)
                NewTimePicker.Width = 200
                CType(sourceCombo.Parent, GroupBox).Controls.Add(NewTimePicker)

            ' Date field laid out like Creation Time, filtering on the actual finish column.
            Case "Actual Finish Time"
                CType(sourceCombo.Parent, GroupBox).Tag = "PO.ActualFinishTime"

                CType(sourceCombo.Parent, GroupBox).Height = 55

                Dim FoundControls() = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_Operand", True)
                If FoundControls.Length <> 0 Then
                    NewCompDropdown = CType(FoundControls(0), ComboBox)
                    NewCompDropdown.Items.Clear()
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Items.Add("<")
                    NewCompDropdown.Items.Add("<=")
                    NewCompDropdown.Items.Add(">")
                    NewCompDropdown.Items.Add(">=")
                    NewCompDropdown.Width = 40
                Else
                    NewCompDropdown = New ComboBox
                    NewCompDropdown.Name = CType(sourceCombo.Parent, GroupBox).Name & "_Operand"
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Items.Add("<")
                    NewCompDropdown.Items.Add("<=")
                    NewCompDropdown.Items.Add(">")
                    NewCompDropdown.Items.Add(">=")
                    NewCompDropdown.Width = 40
                    NewCompDropdown.Location = New Point(sourceCombo.Location.X + 205, sourceCombo.Location.Y)
                    CType(sourceCombo.Parent, GroupBox).Controls.Add(NewCompDropdown)
                End If

                FoundControls = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_ValueList", True)
                If FoundControls.Length <> 0 Then CType(sourceCombo.Parent, GroupBox).Controls.Remove(FoundControls(0))

                NewTimePicker = New DateTimePicker
                NewTimePicker.Name = CType(sourceCombo.Parent, GroupBox).Name & "_ValueList"
                NewTimePicker.Location = New Point(NewCompDropdown.Location.X + 45, NewCompDropdown.Location.Y)
                NewTimePicker.Width = 200
                CType(sourceCombo.Parent, GroupBox).Controls.Add(NewTimePicker)

            ' Date field laid out like Creation Time, filtering on the shipped column.
            Case "Shipped Time"
                CType(sourceCombo.Parent, GroupBox).Tag = "PO.ShippedTime"

                CType(sourceCombo.Parent, GroupBox).Height = 55

                Dim FoundControls() = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_Operand", True)
                If FoundControls.Length <> 0 Then
                    NewCompDropdown = CType(FoundControls(0), ComboBox)
                    NewCompDropdown.Items.Clear()
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Items.Add("<")
                    NewCompDropdown.Items.Add("<=")
                    NewCompDropdown.Items.Add(">")
                    NewCompDropdown.Items.Add(">=")
                    NewCompDropdown.Width = 40
                Else
                    NewCompDropdown = New ComboBox
                    NewCompDropdown.Name = CType(sourceCombo.Parent, GroupBox).Name & "_Operand"
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Items.Add("<")
                    NewCompDropdown.Items.Add("<=")
                    NewCompDropdown.Items.Add(">")
                    NewCompDropdown.Items.Add(">=")
                    NewCompDropdown.Width = 40
                    NewCompDropdown.Location = New Point(sourceCombo.Location.X + 205, sourceCombo.Location.Y)
                    CType(sourceCombo.Parent, GroupBox).Controls.Add(NewCompDropdown)
                End If

                FoundControls = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_ValueList", True)
                If FoundControls.Length <> 0 Then CType(sourceCombo.Parent, GroupBox).Controls.Remove(FoundControls(0))

                NewTimePicker = New DateTimePicker
                NewTimePicker.Name = CType(sourceCombo.Parent, GroupBox).Name & "_ValueList"
                NewTimePicker.Location = New Point(NewCompDropdown.Location.X + 45, NewCompDropdown.Location.Y)
                NewTimePicker.Width = 200
                CType(sourceCombo.Parent, GroupBox).Controls.Add(NewTimePicker)

            ' UOM uses the text operators and a text box, like Part Number.
            Case "UOM"
                CType(sourceCombo.Parent, GroupBox).Tag = "PO.UOM"

                CType(sourceCombo.Parent, GroupBox).Height = 55

                Dim FoundControls() = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_Operand", True)
                If FoundControls.Length <> 0 Then
                    NewCompDropdown = CType(FoundControls(0), ComboBox)
                    NewCompDropdown.Items.Clear()
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("LIKE")
                    NewCompDropdown.Items.Add("NOT LIKE")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Width = 60
                Else
                    NewCompDropdown = New ComboBox
                    NewCompDropdown.Name = CType(sourceCombo.Parent, GroupBox).Name & "_Operand"
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("LIKE")
                    NewCompDropdown.Items.Add("NOT LIKE")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Width = 60
                    NewCompDropdown.Location = New Point(sourceCombo.Location.X + 205, sourceCombo.Location.Y)
                    CType(sourceCombo.Parent, GroupBox).Controls.Add(NewCompDropdown)
                End If

                FoundControls = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_ValueList", True)
                If FoundControls.Length <> 0 Then CType(sourceCombo.Parent, GroupBox).Controls.Remove(FoundControls(0))

                NewStrText = New TextBox
                NewStrText.Name = CType(sourceCombo.Parent, GroupBox).Name & "_ValueList"
                NewStrText.Location = New Point(NewCompDropdown.Location.X + 65, NewCompDropdown.Location.Y)
                NewStrText.Width = 180
                CType(sourceCombo.Parent, GroupBox).Controls.Add(NewStrText)

            ' Numeric operators with a 60-pixel operand and a text box; the typed value is still
            ' quoted in the clause.
            Case "Priority by ERP"
                CType(sourceCombo.Parent, GroupBox).Tag = "PO.PriorityByERP"

                CType(sourceCombo.Parent, GroupBox).Height = 55

                Dim FoundControls() = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_Operand", True)
                If FoundControls.Length <> 0 Then
                    NewCompDropdown = CType(FoundControls(0), ComboBox)
                    NewCompDropdown.Items.Clear()
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Items.Add("<")
                    NewCompDropdown.Items.Add("<=")
                    NewCompDropdown.Items.Add(">")
                    NewCompDropdown.Items.Add(">=")
                    NewCompDropdown.Width = 60
                Else
                    NewCompDropdown = New ComboBox
                    NewCompDropdown.Name = CType(sourceCombo.Parent, GroupBox).Name & "_Operand"
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Items.Add("<")
                    NewCompDropdown.Items.Add("<=")
                    NewCompDropdown.Items.Add(">")
                    NewCompDropdown.Items.Add(">=")
                    NewCompDropdown.Width = 60
                    NewCompDropdown.Location = New Point(sourceCombo.Location.X + 205, sourceCombo.Location.Y)
                    CType(sourceCombo.Parent, GroupBox).Controls.Add(NewCompDropdown)
                End If

                FoundControls = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_ValueList", True)
                If FoundControls.Length <> 0 Then CType(sourceCombo.Parent, GroupBox).Controls.Remove(FoundControls(0))

                NewStrText = New TextBox
                NewStrText.Name = CType(sourceCombo.Parent, GroupBox).Name & "_ValueList"
                NewStrText.Location = New Point(NewCompDropdown.Location.X + 65, NewCompDropdown.Location.Y)
                NewStrText.Width = 180
                CType(sourceCombo.Parent, GroupBox).Controls.Add(NewStrText)

            ' Filters on the order's own description, not the status description that the
            ' Production Order Status row uses.
            Case "Description"
                CType(sourceCombo.Parent, GroupBox).Tag = "PO.Description"

                CType(sourceCombo.Parent, GroupBox).Height = 55

                Dim FoundControls() = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_Operand", True)
                If FoundControls.Length <> 0 Then
                    NewCompDropdown = CType(FoundControls(0), ComboBox)
                    NewCompDropdown.Items.Clear()
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("LIKE")
                    NewCompDropdown.Items.Add("NOT LIKE")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Width = 60
                Else
                    NewCompDropdown = New ComboBox
                    NewCompDropdown.Name = CType(sourceCombo.Parent, GroupBox).Name & "_Operand"
                    NewCompDropdown.Text = "="
                    NewCompDropdown.Items.Add("=")
                    NewCompDropdown.Items.Add("LIKE")
                    NewCompDropdown.Items.Add("NOT LIKE")
                    NewCompDropdown.Items.Add("<>")
                    NewCompDropdown.Width = 60
                    NewCompDropdown.Location = New Point(sourceCombo.Location.X + 205, sourceCombo.Location.Y)
                    CType(sourceCombo.Parent, GroupBox).Controls.Add(NewCompDropdown)
                End If

                FoundControls = CType(sourceCombo.Parent, GroupBox).Controls.Find(CType(sourceCombo.Parent, GroupBox).Name & "_ValueList", True)
                If FoundControls.Length <> 0 Then CType(sourceCombo.Parent, GroupBox).Controls.Remove(FoundControls(0))

                NewStrText = New TextBox
                NewStrText.Name = CType(sourceCombo.Parent, GroupBox).Name & "_ValueList"
                NewStrText.Location = New Point(NewCompDropdown.Location.X + 65, NewCompDropdown.Location.Y)
                NewStrText.Width = 180
                CType(sourceCombo.Parent, GroupBox).Controls.Add(NewStrText)

        End Select
    End Sub

    Private Sub frmPOFilters_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Both the status lookup and the search in Save use this context.
        m_db = FFApplication.GetDBContext

        For Each PortedControl As Control In FilterList 'If the local filterlist has anything in it, add that to the filter flow layout
            If TypeOf PortedControl Is GroupBox Then
                ' Controls(key) returns the child whose Name equals the key, which is the row name
                ' plus _cboFilterBox as set when the row was created.
                Dim FieldSelect As ComboBox = PortedControl.Controls(PortedControl.Name & "_cboFilterBox")
                ' The dialog that kept these boxes took its handlers off them when it closed, so
                ' this dialog's are attached here.
                AddHandler PortedControl.DoubleClick, AddressOf DeleteGroupBox_DoubleClick
                AddHandler FieldSelect.SelectedIndexChanged, AddressOf cboSelectionChanged
            End If
            ' Join combos are restored too, in their saved order, so Save reads the panel in the
            ' same sequence as when the filters were saved.
            flpFilters.Controls.Add(PortedControl)
            ' Counting the restored controls keeps new row names from clashing with restored ones.
            FilterCount += 1 'Increase the name counter
        Next

        ' When nothing was restored, one empty row is added so the user starts with a row to fill
        ' in.
        If FilterCount = 0 Then
            cmdAddFilter_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Closes without touching FilterList or SearchResult, so the next dialog restores the last
    ''' saved filters, even after Clear or deletions here.
    ''' </summary>
    Private Sub cmdDiscard_Click(sender As Object, e As EventArgs) Handles cmdDiscard.Click
        Me.Close() 'Exit the form
    End Sub

    ''' <summary>
    ''' The controls in FilterList outlive this dialog, however it closes, so its handlers are
    ''' taken off them here; the next dialog's Load attaches its own.
    ''' </summary>
    Private Sub frmPOFilters_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Only controls held in FilterList are handled; rows added here but never saved are not in
        ' that list.
        For Each PortedControl As Control In FilterList
            If TypeOf PortedControl Is GroupBox Then
                Dim FieldSelect As ComboBox = PortedControl.Controls(PortedControl.Name & "_cboFilterBox")
                RemoveHandler PortedControl.DoubleClick, AddressOf DeleteGroupBox_DoubleClick
                RemoveHandler FieldSelect.SelectedIndexChanged, AddressOf cboSelectionChanged
            End If
        Next
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Dim FilterString As String = String.Empty
        Dim FilterField As String = String.Empty
        Dim FilterValue As String = String.Empty
        Dim FilterOperand As String = String.Empty

        ' The filters go into FilterList only once every check below has passed.
        Dim NewFilters As New List(Of Control)

        For Each control As Control In flpFilters.Controls
            If TypeOf control Is GroupBox Then
                With CType(control, GroupBox)
                    'If Combobox has no data quit with error
                    If .Text = "Select Criteria!" Then MessageBox.Show("Please define all criterias!", "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub
                    ' The operand must be one of the listed items. ListedItemText returns the
                    ' listed spelling or Nothing, so typed text that is not in the list never
                    ' reaches the clause.
                    FilterOperand = ListedItemText(CType(.Controls.Find(.Name & "_Operand", True)(0), ComboBox))
                    If FilterOperand Is Nothing Then MessageBox.Show("Please select a comparison from the list!", "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub
                    ' NewFilters is local, so if a later row fails its check, the rows gathered so
                    ' far are dropped and FilterList keeps its old contents.
                    NewFilters.Add(control)
                    ' Tag holds the SQL column that cboSelectionChanged set for the chosen field.
                    FilterField = .Tag

                    ' The kind of value control decides how the value is written: date, bracketed
                    ' list, or quoted text.
                    If TypeOf .Controls.Find(.Name & "_ValueList", True)(0) Is DateTimePicker Then
                        ' The picker's date is written as yyyy/MM/dd with the invariant culture,
                        ' so the result does not depend on local date settings.
                        FilterValue = "'" & CType(.Controls.Find(.Name & "_ValueList", True)(0), DateTimePicker).Value.ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture) & "'"
                        ' In SQL Server, CONVERT style 111 renders the column as yyyy/mm/dd,
                        ' matching the value above. The comparison therefore ignores the time, and
                        ' because the fields are fixed-width and zero-padded, string order follows
                        ' date order.
                        FilterField = "CONVERT(VARCHAR(10)," & FilterField & ", 111)"
                    ElseIf TypeOf .Controls.Find(.Name & "_ValueList", True)(0) Is CheckedListBox Then
                        FilterValue = String.Empty
                        ' Checked items become a comma-separated list of quoted descriptions in
                        ' brackets, with single quotes doubled. Two checked items A and B give
                        ' ('A', 'B').
                        If CType(.Controls.Find(.Name & "_ValueList", True)(0), CheckedListBox).CheckedItems.Count > 0 Then
                            For Each item In CType(.Controls.Find(.Name & "_ValueList", True)(0), CheckedListBox).CheckedItems
                                If FilterValue = String.Empty Then
                                    FilterValue = "('" & item.ToString.Replace("'", "''") & "'"
                                Else
                                    FilterValue &= ", '" & item.ToString.Replace("'", "''") & "'"
                                End If
                            Next
                            FilterValue &= ")"
                        Else
                            ' With nothing checked the value is (''), which keeps the IN or NOT IN
                            ' syntax complete.
                            FilterValue = String.Format("('')")
                        End If

                    Else
                        ' The text is quoted with single quotes doubled, then every * becomes %.
                        ' Typing AB* with LIKE therefore gives LIKE 'AB%'.
                        FilterValue = "'" & .Controls.Find(.Name & "_ValueList", True)(0).Text.Replace("'", "''") & "'"
                        FilterValue = FilterValue.Replace("*", "%")
                    End If
                    ' The first row opens the bracket that is closed after the loop.
                    If FilterString = String.Empty Then
                        FilterString = "WHERE (" & FilterField & " " & FilterOperand & " " & FilterValue
                    Else
                        FilterString = FilterString & " " & FilterField & " " & FilterOperand & " " & FilterValue
                    End If
                End With
            ElseIf TypeOf control Is ComboBox Then
                With CType(control, ComboBox)
                    ' The join text must match AND or OR from the list, in any case and with
                    ' surrounding spaces ignored.
                    Dim JoinText As String = ListedItemText(CType(control, ComboBox))
                    If JoinText Is Nothing Then MessageBox.Show("Please select AND or OR from the list!", "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub
                    RemoveHandler .SelectedIndexChanged, AddressOf cboSelectionChanged
                    NewFilters.Add(control)
                    ' A join met before any row text is dropped, so the clause never starts with
                    ' AND or OR.
                    If FilterString <> String.Empty Then FilterString = FilterString & " " & JoinText
                End With
            End If
        Next
        FilterList.Clear() 'Clear the shared FilterList collection to house our new filters
        ' Stored in panel order, joins included, so the next Load rebuilds the same sequence.
        FilterList.AddRange(NewFilters)
        ' Closes the parenthesis opened by the first box. The AND/OR joins between boxes stay
        ' grouped, and the line condition applies to the whole group. With no box, the line
        ' condition alone follows WHERE.
        If FilterString <> "" Then FilterString = FilterString & ") AND " Else FilterString = "WHERE "
        ' m_LineID is appended as a number and is 0 unless SetLineID was called.
        FilterString = FilterString & " LO.LINEID = " & m_LineID

        Try
            ' Joins the order with its part, employee, status and line-order rows, and returns the
            ' listed columns, including the employee's first and last name joined by a space.
            ' SearchResult is assigned only when GetTable returns. On an exception it keeps its
            ' previous value and the error form is shown; the dialog closes either way.
            SearchResult = m_db.GetTable("ffProductionOrder PO JOIN ffPart Part on PO.PartID = Part.ID JOIN ffEmployee Emp on PO.EmployeeID = Emp.ID JOIN luProductionOrderStatus POStatus on PO.StatusID = POStatus.ID JOIN ffLineOrder LO on PO.ID = LO.ProductionOrderID ", _
                                         FilterString, "PO.ID, PO.ProductionOrderNumber, PO.Description, Part.PartNumber, PO.OrderQuantity, Emp.Firstname + ' ' + Emp.Lastname, PO.CreationTime, PO.LastUpdate, POStatus.Description as Status, PO.RequestedStartTime, PO.ActualStartTime, PO.RequestedFinishTime, PO.ActualFinishTime, PO.ShippedTime, PO.UOM, PO.PriorityByERP, PO.IsLotAuditCompleted")
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, "", "")
        End Try

        Me.Close()
    End Sub

    Private Sub cmdClear_Click(sender As System.Object, e As System.EventArgs) Handles cmdClear.Click
        ' Only the panel is emptied. FilterCount keeps new row names unique, and FilterList still
        ' holds the saved rows, so Discard after Clear restores them next time. Saving an empty
        ' panel gives just WHERE  LO.LINEID = n.
        flpFilters.Controls.Clear()
    End Sub


    ''' <summary>
    ''' Double-clicking empty panel space adds a row, the same as the Add button.
    ''' </summary>
    Private Sub flpFilters_DoubleClick(sender As Object, e As System.EventArgs) Handles flpFilters.DoubleClick
        cmdAddFilter_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Removes a row together with the one join that belongs to it. A row after the first owns the
    ''' join ahead of it, found by its name plus _cboFilterAppend. The first row has no such join,
    ''' so the join after it, if any, is removed instead. For rows A, join, B, deleting A removes
    ''' the join and leaves B first with nothing in front.
    ''' </summary>
    Private Sub DeleteGroupBox_DoubleClick(sender As Object, e As EventArgs)
        With CType(sender, GroupBox)
            Dim FoundControls() = flpFilters.Controls.Find(.Name & "_cboFilterAppend", True)
            If FoundControls.Length <> 0 Then
                Dim AppendCombo As ComboBox = CType(FoundControls(0), ComboBox)
                flpFilters.Controls.Remove(AppendCombo)
            Else
                ' This branch runs for the row with no join of its own, which is the first one, so
                ' the control after it is the next row's join when another row follows.
                If flpFilters.Controls.Count > 1 Then
                    Dim childIndex = flpFilters.Controls.GetChildIndex(sender)
                    Dim nextControl As Control = flpFilters.Controls.Item(childIndex + 1)
                    If TypeOf nextControl Is ComboBox Then
                        flpFilters.Controls.Remove(nextControl)
                    End If
                End If
            End If
            flpFilters.Controls.Remove(sender)
        End With
    End Sub

    ''' <summary>
    ''' Call this before Save; the value becomes the LO.LINEID condition that every search includes.
    ''' </summary>
    Public Sub SetLineID(LineID As Integer)
        m_LineID = LineID
    End Sub

    ''' <summary>
    ''' Returns the item whose text equals the combo's text, trimmed and compared ignoring case,
    ''' spelled as the item is. For example, " and " gives "AND" and "not like" gives "NOT LIKE".
    ''' Returns Nothing when no item matches, including for empty text, which Save reports as an
    ''' invalid choice.
    ''' </summary>
    Private Function ListedItemText(box As ComboBox) As String
        Dim entered As String = box.Text.Trim()
        For Each item As Object In box.Items
            If String.Equals(item.ToString(), entered, StringComparison.OrdinalIgnoreCase) Then Return item.ToString()
        Next
        Return Nothing
    End Function
End Class
End Namespace
