' The production-order tasks: the order picker (manual and auto-run), its filter dialog, and the
' part-number check that a caller opens itself.
Imports FlexFlow
Imports Input

Public Class POFormsTests
    Private Const Data As String = "
<flexflow>
  <line id='1' description='Line 1'/>
  <line id='2' description='Line 2'/>
  <line id='3' description='Line 3'/>
  <employee id='1' name='operator' password='op'/>
  <station name='PO' line='1' employee='operator'>
    <task form='Input.frmPO'>
      <setting name='AUTORUN' value='FALSE'/><setting name='AutoRun' value='FALSE'/>
      <setting name='DisplayPOInfo' value='TRUE'/><setting name='FilterPO' value='TRUE'/>
      <setting name='ALLOWRESETPO' value='TRUE'/>
    </task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='AUTO' line='1' employee='operator'>
    <task form='Input.frmPO'><setting name='AUTORUN' value='TRUE'/><setting name='AutoRun' value='TRUE'/></task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='AUTOFULL' line='3' employee='operator'>
    <task form='Input.frmPO'><setting name='AUTORUN' value='TRUE'/><setting name='AutoRun' value='TRUE'/></task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='VALPN' line='1' employee='operator'>
    <task form='Input.frmMachine'><setting name='VALIDATEPNACTION' value='PROMPT'/></task>
  </station>
  <station name='VALSCAN' line='1' employee='operator'>
    <task form='Input.frmMachine'><setting name='FORCESCANPN' value='TRUE'/><setting name='VALIDATEPNACTION' value='REJECT'/></task>
  </station>
  <family name='Controllers' status='ACTIVE'>
    <part number='CTL-100' revision='A' status='ACTIVE'/>
    <part number='CTL-200' status='ACTIVE'/>
    <part number='CTL-300' status='ACTIVE' isunit='FALSE'/>
  </family>
  <family name='Obsolete' status='INACTIVE'><part number='OLD-1' status='INACTIVE'/></family>
  <machine description='SMT-01'/>
  <unit serial='U1' part='CTL-100' revision='A' line='1'/>
  <order id='1' number='PO-1' part='CTL-100' revision='A' quantity='100' status='ACTIVE' employee='1'
         created='2025-01-06 08:00' actualstart='2025-01-07 06:30'>
    <lineorder line='1' quantity='100' started='20' overbuild='5' priority='2'/>
  </order>
  <order id='2' number='PO-2' part='CTL-200' quantity='50' status='RELEASED' employee='1' created='2025-01-08 09:15'>
    <lineorder line='1' quantity='50' started='0' priority='1'/>
  </order>
  <order id='3' number='PO-3' part='CTL-100' revision='A' quantity='30' status='ACTIVE' employee='1' created='2025-01-09 10:00'>
    <lineorder line='1' quantity='30' started='30' priority='3'/>
    <lineorder line='2' quantity='20' started='5' priority='1'/>
  </order>
  <order id='4' number='PO-4' part='CTL-100' revision='A' quantity='10' status='CLOSED' employee='1' created='2024-12-02 08:00'>
    <lineorder line='1' quantity='10' started='10' priority='5'/>
  </order>
  <order id='5' number='PO-5' part='CTL-200' quantity='40' status='ACTIVE' employee='1' created='2025-01-09 11:00'>
    <lineorder line='3' quantity='40' started='40' priority='1'/>
  </order>
</flexflow>"

    ''' <summary>
    ''' Counts the forms other than the dialog under test that the driver is asked to show during a
    ''' WithDialog call. WithDialog resets it at the start of each call.
    ''' </summary>
    Private Shared s_Boxes As Integer

    <Fact>
    Public Sub ChosenOrder_IsSetStoredAndShown_AndKeptWhileItsLineOrderHasRoom()
        Using d As New StationDriver(Data, "PO")
            Assert.Equal({"PO-1", "PO-2", "PO-3"}, Orders(d))
            Assert.Equal("TRUE", UtilityMgr.GetCustomData("ALLOWRESETPO"))
            d.Enter("cboPONumber", "PO-2")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal("PO-2", d.Form.ProductionOrder.ToString())
            ' ENTERPOTASK has to survive RemoveAllCustomData, and Assert.Same checks that it is
            ' the same order object the form holds.
            UtilityMgr.RemoveAllCustomData()
            Assert.Same(d.Form.ProductionOrder, UtilityMgr.GetCustomData("ENTERPOTASK"))
            Assert.Contains("PO-2", d.Host.Controls.Find("lblOrder", True)(0).Text)
            ' The next cycle keeps the order without showing the list.
            d.Form.ReloadDefaultTaskGroup()
            d.Pump()
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal("PO-2", d.Form.ProductionOrder.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub OrderDetails_ShowTheChoice_UnknownTextRaises1000018AndHidesThem()
        Using d As New StationDriver(Data, "PO")
            d.Choose("cboPONumber", "PO-1")
            Assert.True(d.Control(Of GroupBox)("gbPOInfo01").Visible)
            ' The text is the order's part number followed by its revision in brackets, from
            ' PO-1's CTL-100 and A.
            Assert.Equal("CTL-100 [A]", d.Control(Of Label)("lblPOPart").Text)
            ' The actual start is shown as yyyy-MM-dd HH:mm. PO-1 has no actual finish, so that
            ' label is empty.
            Assert.Equal("2025-01-07 06:30", d.Control(Of Label)("lblPOActualStartTime").Text)
            Assert.Equal("", d.Control(Of Label)("lblPOActualFinishTime").Text)
            ' PO-3 is full on this line: its line order that still has room is shown.
            d.Choose("cboPONumber", "PO-3")
            Assert.Equal("20", d.Control(Of Label)("lblPOLineQty").Text)
            Assert.Equal("5", d.Control(Of Label)("lblPOStartQty").Text)
            ' PO-9 is not in the data, so the entry fails with 1000018, the details box is hidden
            ' and no order is kept.
            d.Enter("cboPONumber", "PO-9")
            Assert.Equal(1000018, d.LastError)
            Assert.False(d.Control(Of GroupBox)("gbPOInfo01").Visible)
            Assert.IsType(Of frmPO)(d.Form)
            Assert.Null(d.Form.ProductionOrder)
        End Using
    End Sub

    <Fact>
    Public Sub OrderWhoseLineOrderIsFull_Raises1000070AndIsDroppedWithPartAndSNQTY()
        Using d As New StationDriver(Data, "PO")
            d.Enter("cboPONumber", "PO-3")
            ' The part and SNQTY are set only to show that the next cycle clears them together
            ' with the order.
            d.Form.Part = PartMgr.GetPart("CTL-100", "A")
            UtilityMgr.AddCustomData("SNQTY", 5)
            d.Form.ReloadDefaultTaskGroup()
            d.Pump()
            ' StartsWith is used because the shown text begins with the configured message and may
            ' carry more after it.
            Assert.StartsWith(ConfigurationMgr.GetMessageFromCode(1000070), ErrorMessage_Form.frmErrorMessage.LastMessage)
            Assert.IsType(Of frmPO)(d.Form)
            Assert.Null(d.Form.ProductionOrder)
            Assert.Null(d.Form.Part)
            Assert.Null(UtilityMgr.GetCustomData("SNQTY"))
            Assert.Equal({"PO-1", "PO-2", "PO-3"}, Orders(d))
        End Using
    End Sub

    <Fact>
    Public Sub AutoRun_TakesTheHighestPriorityOrderWithRoomWithoutShowingTheList()
        Using d As New StationDriver(Data, "AUTO")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal("PO-2", d.Form.ProductionOrder.ToString())
            ' Unlike a manual pick, the auto-run path leaves ALLOWRESETPO at FALSE and stores no
            ' ENTERPOTASK.
            Assert.Equal("FALSE", UtilityMgr.GetCustomData("ALLOWRESETPO"))
            Assert.Null(UtilityMgr.GetCustomData("ENTERPOTASK"))
        End Using
    End Sub

    <Fact>
    Public Sub AutoRun_WithNoOrder_Raises1000030AndTheWarningOKTriesAgain()
        Using d As New StationDriver(Data, "AUTOFULL")
            Assert.Equal(1000030, d.LastError)
            Assert.IsType(Of frmPO)(d.Form)
            Assert.True(d.Control(Of Panel)("pnlWarning").Visible)
            Assert.False(d.Control(Of ComboBox)("cboPONumber").Visible)
            ' The last code is reset so that the next check proves the retry raised 1000030 again.
            ErrorMessage_Form.frmErrorMessage.LastCode = 0
            d.Click("cmdWarningOK")
            Assert.Equal(1000030, d.LastError)
            Assert.IsType(Of frmPO)(d.Form)
            ' With 39 of 40 started there is room for one, so the next OK finds PO-5 and moves on
            ' to frmMachine.
            ProductionOrderMgr.GetProductionOrder("PO-5").GetLineOrder4CurrentLine.StartedQuantity = 39
            d.Click("cmdWarningOK")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal("PO-5", d.Form.ProductionOrder.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub Filter_ListsExactlyTheMatchingOrdersOfTheLine_AndComesBackOnReopening()
        Using d As New StationDriver(Data, "PO")
            WithDialog(Of frmPOFilters)(d, Sub() d.Click("cmdFilter"),
                Sub(dlg)
                    ' Clear removes any saved criteria first, so the dialog starts from an empty
                    ' panel.
                    Press(dlg, "cmdClear")
                    Press(dlg, "cmdAddFilter")
                    Criterion(dlg, "Part Number", "LIKE", "CTL-1*")
                    Press(dlg, "cmdAddFilter")
                    Criterion(dlg, "Production Order Status", "IN", "CLOSED")
                    Press(dlg, "cmdAddFilter")
                    ' Each criterion after the first is preceded by a join combobox. Only the join
                    ' before the Creation Time box is set to OR.
                    Joins(dlg).Last().Text = "OR"
                    ' A VB date literal is month/day/year, so this is 9 January 2025.
                    Criterion(dlg, "Creation Time", ">=", #1/9/2025#)
                    Press(dlg, "cmdAddFilter")
                    Criterion(dlg, "Order Quantity", ">", "9")
                    ' Applied where the date separator is "." and not "/".
                    Dim culture = Threading.Thread.CurrentThread.CurrentCulture
                    Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                    Try
                        Press(dlg, "cmdSave")
                    Finally
                        ' The culture is restored in Finally so that a failing Save cannot leave
                        ' later code running under de-DE.
                        Threading.Thread.CurrentThread.CurrentCulture = culture
                    End Try
                End Sub)
            ' (CTL-1* and CLOSED) or (created on 2025-01-09 or later and more than 9), on line 1 only.
            Assert.Equal({"PO-3", "PO-4"}, Orders(d).OrderBy(Function(o) o))
            WithDialog(Of frmPOFilters)(d, Sub() d.Click("cmdFilter"),
                Sub(dlg)
                    ' Seven controls means four criterion boxes with three joins between them.
                    Assert.Equal(7, Panel(dlg).Controls.Count)
                    Press(dlg, "cmdAddFilter")
                    Press(dlg, "cmdSave")
                    Assert.Equal(1, s_Boxes) ' the new box has no field
                    ' Discard closes the dialog without applying, so the refused empty box is not
                    ' kept.
                    Press(dlg, "cmdDiscard")
                End Sub)
            ' The filters applied last come back once more, and a double-click deletes a box of them.
            WithDialog(Of frmPOFilters)(d, Sub() d.Click("cmdFilter"),
                Sub(dlg)
                    Assert.Equal(7, Panel(dlg).Controls.Count)
                    ' The double-click removes the box together with the join that follows it, so
                    ' 7 controls become 5.
                    DoubleClick(Panel(dlg).Controls(0))
                    Assert.Equal(5, Panel(dlg).Controls.Count)
                    Press(dlg, "cmdDiscard")
                End Sub)
            ' The order list is unchanged after the double-click and Discard.
            Assert.Equal({"PO-3", "PO-4"}, Orders(d).OrderBy(Function(o) o))
            ' A CLOSED order taken from the filtered list is accepted as the production order.
            d.Enter("cboPONumber", "PO-4")
            Assert.Equal("PO-4", d.Form.ProductionOrder.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub IncompleteFilter_IsStoppedByItsChecks_AndAnEmptyPanelAppliesNoFilter()
        Using d As New StationDriver(Data, "PO")
            WithDialog(Of frmPOFilters)(d, Sub() d.Click("cmdFilter"),
                Sub(dlg)
                    Press(dlg, "cmdClear")
                    Press(dlg, "cmdAddFilter")
                    Press(dlg, "cmdSave")
                    Assert.Equal(1, s_Boxes) ' a box with no field
                    ' The first box is now completed, so the next refusal can only come from the
                    ' second criterion.
                    Criterion(dlg, "UOM", "=", "EA")
                    Press(dlg, "cmdAddFilter")
                    Joins(dlg).Last().Text = "XOR"
                    Criterion(dlg, "Description", "=", "x")
                    Press(dlg, "cmdSave")
                    Assert.Equal(2, s_Boxes) ' a join that is not AND or OR
                    ' A lower-case "or" leaves only the bad operand to stop the next Save, which
                    ' adds one more box.
                    Joins(dlg).Last().Text = "or"
                    Dim first = Panel(dlg).Controls.OfType(Of GroupBox)().First()
                    first.Controls(first.Name & "_Operand").Text = "~"
                    Press(dlg, "cmdSave")
                    Assert.Equal(3, s_Boxes) ' an operand not in the list
                    ' A refused Save keeps the dialog open with its criteria in place.
                    Assert.True(dlg.Visible)
                    DoubleClick(first) ' the stopped Apply left the boxes deletable
                    ' The three controls (box, join, box) drop to one, because the first box goes
                    ' together with the join after it.
                    Assert.Equal(1, Panel(dlg).Controls.Count)
                    Press(dlg, "cmdClear")
                    Assert.Equal(0, Panel(dlg).Controls.Count)
                    Press(dlg, "cmdSave")
                    Assert.Equal(3, s_Boxes) ' no filter and no error
                End Sub)
            Assert.Equal({"PO-1", "PO-2", "PO-3"}, Orders(d))
        End Using
    End Sub

    <Fact>
    Public Sub ValidatePN_WithAUnit_TakesOnlyTheUnitsPart()
        Using d As New StationDriver(Data, "VALPN")
            Dim dlg As New frmValidatePN
            ' The task supplies the station's settings, and the unit supplies the part that the
            ' choice is checked against.
            dlg.ValidatePN_MyBaseTask = d.Form.Task
            dlg.ValidatePN_MyBaseUnit = UnitMgr.GetUnit("U1")
            WithDialog(Of frmValidatePN)(d, Sub() dlg.ShowDialog(),
                Sub(f)
                    ' Obsolete is left out of the family list, because it is the INACTIVE family.
                    Assert.Equal({"Controllers"}, Find(Of ComboBox)(f, "cboPNFamily").Items.Cast(Of String))
                    Type(d, f, "cboPNFamily", "Controllers")
                    ' Items are shown as the number, or as number_revision when the part has a
                    ' revision. CTL-300, marked isunit FALSE, is not listed.
                    Assert.Equal({"CTL-100_A", "CTL-200"}, Find(Of ComboBox)(f, "cboPN").Items.Cast(Of String))
                    Type(d, f, "cboPN", "CTL-200")
                    ' U1 is a CTL-100 revision A unit, so choosing CTL-200 fails with 1000040, the
                    ' part box is cleared and the dialog stays open.
                    Assert.Equal(1000040, d.LastError)
                    Assert.Equal("", Find(Of ComboBox)(f, "cboPN").Text)
                    Assert.True(f.Visible)
                    Type(d, f, "cboPNFamily", "Controllers")
                    Type(d, f, "cboPN", "CTL-100_A")
                End Sub)
            ' The result is kept as the string "True", and the accepted part is stored as the
            ' dialog's part.
            Assert.Equal("True", dlg.ValidatePNResult)
            Assert.Equal("CTL-100", CType(dlg.ValidatePN_MyBasePart, Part).PartNumber)
        End Using
    End Sub

    <Fact>
    Public Sub ValidatePN_WithAnImportUnitOnly_AsksWhenTheActionIsPrompt()
        Using d As New StationDriver(Data, "VALPN")
            Dim dlg As New frmValidatePN
            dlg.ValidatePN_MyBaseTask = d.Form.Task
            ' Only an import unit is given, with no unit, so a mismatch is handled by the PROMPT
            ' action.
            dlg.ValidatePN_MyBaseImportUnit = New ImportUnit With {.PartNumber = "CTL-100", .Revision = "A"}
            WithDialog(Of frmValidatePN)(d, Sub() dlg.ShowDialog(),
                Sub(f)
                    Type(d, f, "cboPNFamily", "Controllers")
                    ' The driver answers the next message box from this queue. "No" turns down the
                    ' mismatch, so the result is "False" and the dialog stays open.
                    d.Answers.Enqueue("No")
                    Type(d, f, "cboPN", "CTL-200")
                    Assert.Equal("False", dlg.ValidatePNResult)
                    Assert.True(f.Visible)
                    Type(d, f, "cboPNFamily", "Controllers")
                    ' "Yes" accepts CTL-200 even though the import unit is CTL-100.
                    d.Answers.Enqueue("Yes")
                    Type(d, f, "cboPN", "CTL-200")
                End Sub)
            Assert.Equal("True", dlg.ValidatePNResult)
            Assert.Equal("CTL-200", CType(dlg.ValidatePN_MyBasePart, Part).PartNumber)
        End Using
    End Sub

    <Fact>
    Public Sub ValidatePN_ScanMode_LooksUpThePartAndCreatesWhenThereIsNoUnit()
        Using d As New StationDriver(Data, "VALSCAN")
            Dim dlg As New frmValidatePN
            dlg.ValidatePN_MyBaseTask = d.Form.Task
            WithDialog(Of frmValidatePN)(d, Sub() dlg.ShowDialog(),
                Sub(f)
                    ' With FORCESCANPN on, the family box is disabled and the part box takes
                    ' typed, scanned text.
                    Assert.False(Find(Of ComboBox)(f, "cboPNFamily").Enabled)
                    Assert.Equal(ComboBoxStyle.Simple, Find(Of ComboBox)(f, "cboPN").DropDownStyle)
                    ' CTL-999 is not a part in the data, so the entry fails with 1000040.
                    Type(d, f, "cboPN", "CTL-999")
                    Assert.Equal(1000040, d.LastError)
                    Assert.True(f.Visible)
                    Type(d, f, "cboPN", "CTL-200")
                End Sub)
            Assert.Equal("True", dlg.ValidatePNResult)
            Assert.Equal("CTL-200", CType(dlg.ValidatePN_MyBasePart, Part).PartNumber)
        End Using
    End Sub

    Private Shared Function Orders(ByVal d As StationDriver) As IEnumerable(Of String)
        ' Item texts are returned in list order, and tests that don't depend on that order sort
        ' them first.
        Return d.Control(Of ComboBox)("cboPONumber").Items.Cast(Of Object).Select(Function(o) o.ToString()).ToList()
    End Function

    ''' <summary>Does the action, which brings up a modal T, and works T with the steps on the UI thread
    ''' but outside the driver's timer, so that the driver answers the boxes the steps bring up
    ''' (counted in s_Boxes). A failure in the steps closes T and is thrown here.</summary>
    Private Shared Sub WithDialog(Of T As Form)(ByVal d As StationDriver, ByVal action As Action, ByVal steps As Action(Of T))
        Dim shown As Form = Nothing
        Dim failure As Exception = Nothing
        ' The count is reset so that each call counts only its own boxes.
        s_Boxes = 0
        ' Forms that are not a T are counted and returned as False so that the driver answers
        ' them. The dialog under test is returned as True and kept open.
        d.Dialog = Function(f)
                       If Not TypeOf f Is T Then
                           s_Boxes += 1
                           Return False
                       End If
                       ' Only the first showing of a T queues the steps.
                       If shown Is Nothing Then
                           shown = f
                           ' BeginInvoke posts the steps to the UI thread, where they run once the
                           ' modal loop of ShowDialog is pumping messages.
                           f.BeginInvoke(New Action(Sub()
                                                        Try
                                                            steps(CType(f, T))
                                                        Catch ex As Exception
                                                            failure = ex
                                                            ' Closing the dialog ends ShowDialog, so the action
                                                            ' returns and the failure is rethrown below.
                                                            f.Close()
                                                        End Try
                                                    End Sub))
                       End If
                       Return True
                   End Function
        action()
        ' The hook is cleared so that forms shown after this call are not routed through it.
        d.Dialog = Nothing
        ' Mono's finalizer of a form left undisposed (frmPO leaves its filter dialog so) parts it from
        ' its owner and its message boxes, which fails off the UI thread: that is done here instead.
        If shown IsNot Nothing Then
            For Each box In shown.OwnedForms
                box.Owner = Nothing
            Next
            shown.Owner = Nothing
        End If
        ' The original exception is kept as the inner exception.
        If failure IsNot Nothing Then Throw New Exception("In the dialog: " & failure.Message, failure)
    End Sub

    Private Shared Function Find(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        ' Controls.Find with True searches nested children, and taking element 0 fails when no
        ' control has that name.
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Sub Press(ByVal f As Form, ByVal name As String)
        Find(Of Button)(f, name).PerformClick()
    End Sub

    Private Shared Sub Type(ByVal d As StationDriver, ByVal f As Form, ByVal name As String, ByVal text As String)
        Dim ctl = Find(Of Control)(f, name)
        ctl.Text = text
        ' The forms accept typed text on a carriage-return key, which the driver sends to the
        ' control.
        d.Key(ctl, ControlChars.Cr)
    End Sub

    Private Shared Sub DoubleClick(ByVal c As Control)
        ' OnDoubleClick is protected, so it is invoked through reflection to raise DoubleClick
        ' without a mouse.
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Private Shared Function Panel(ByVal f As Form) As FlowLayoutPanel
        Return Find(Of FlowLayoutPanel)(f, "flpFilters")
    End Function

    Private Shared Function Joins(ByVal f As Form) As IEnumerable(Of ComboBox)
        ' The joins are the panel's direct ComboBox children, while the criteria are its
        ' GroupBoxes.
        Return Panel(f).Controls.OfType(Of ComboBox)()
    End Function

    ''' <summary>Picks the field of the last criterion box, then its operand and value (a date, a
    ''' status to check, or text).</summary>
    Private Shared Sub Criterion(ByVal f As Form, ByVal field As String, ByVal operand As String, ByVal value As Object)
        Dim box = Panel(f).Controls.OfType(Of GroupBox)().Last()
        ' A box's inner controls are named after the box, with _cboFilterBox, _Operand and
        ' _ValueList appended.
        Dim fieldBox = CType(box.Controls(box.Name & "_cboFilterBox"), ComboBox)
        fieldBox.SelectedIndex = fieldBox.FindStringExact(field)
        box.Controls(box.Name & "_Operand").Text = operand
        Dim valueBox = box.Controls(box.Name & "_ValueList")
        ' The kind of value control depends on the chosen field, so the value is applied to
        ' whichever control the box now holds.
        If TypeOf valueBox Is DateTimePicker Then
            CType(valueBox, DateTimePicker).Value = CDate(value)
        ElseIf TypeOf valueBox Is CheckedListBox Then
            Dim list = CType(valueBox, CheckedListBox)
            list.SetItemChecked(list.Items.IndexOf(value), True)
        Else
            valueBox.Text = CStr(value)
        End If
    End Sub
End Class
