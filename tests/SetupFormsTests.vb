' The setup tasks: machine, part number, RMA and OBA lot, run through the example host.
Imports FlexFlow
Imports Input

''' <summary>
''' Runs the setup forms frmMachine, frmPN, frmRMA and frmLotSN through StationDriver against the
''' XML in Data. Each station pairs the form under test with a following task, so a completed entry
''' shows up as that next form coming up. The tests type or pick into combo boxes and then check the
''' form's Machine, Part, ProductionOrder or AuditLot. They also check the custom data the forms
''' leave in UtilityMgr and the error code raised. Variants of the data are made by Replace on the
''' constant.
''' </summary>
Public Class SetupFormsTests
    ''' <summary>
    ''' The supervisor holds only ResetProductionOrder. R1 and R2 are units already on RMA-1 and
    ''' RMA-2, whose quantities are 2 and 1. The lots differ only by status, which is what the lot
    ''' tests filter on.
    ''' </summary>
    Private Const Data As String = "
<flexflow>
  <line id='1' description='Line 1'/>
  <employee id='1' name='operator' password='op'/>
  <employee id='2' name='supervisor' password='sup'>
    <right type='Station' section='UnitCreation' operation='ResetProductionOrder'/>
  </employee>
  <station name='MACHINE' line='1' employee='operator'>
    <task form='Input.frmMachine'/>
    <task form='Input.frmPN'/>
  </station>
  <station name='PN' line='1' employee='operator'>
    <task form='Input.frmPN'><setting name='AUTORUN' value='FALSE'/></task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='PNAUTO' line='1' employee='operator'>
    <task form='Input.frmPN'><setting name='AUTORUN' value='TRUE'/></task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='RMA' line='1' employee='operator'>
    <task form='Input.frmRMA'/>
    <task form='Input.frmMachine'/>
  </station>
  <station name='LOT' line='1' employee='operator'>
    <task form='Input.frmLotSN'>
      <collection name='LOTSNPATTERN'><value>LOT*</value></collection>
    </task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='LOTAUTO' line='1' employee='operator'>
    <task form='Input.frmLotSN'><setting name='LOTTYPE' value='TRUE'/></task>
    <task form='Input.frmMachine'/>
  </station>
  <family name='Controllers' status='ACTIVE'>
    <part number='CTL-100' revision='A' status='ACTIVE'/>
    <part number='CTL-200' status='ACTIVE'/>
  </family>
  <family name='Obsolete' status='INACTIVE'><part number='OLD-1' status='INACTIVE'/></family>
  <order id='1' number='PO-1' part='CTL-100' quantity='10' status='ACTIVE'/>
  <machine description='SMT-01'/>
  <machine description='SMT-02'/>
  <rma number='RMA-1' quantity='2' status='0'/>
  <rma number='RMA-2' quantity='1' status='4'/>
  <rma number='RMA-3' quantity='1' status='2'/>
  <unit serial='R1' part='CTL-100' rma='RMA-1'/>
  <unit serial='R2' part='CTL-100' rma='RMA-2'/>
  <auditlot description='LOT-1' status='AUDITING'/>
  <auditlot description='LOT-2' status='AUDITING'/>
  <auditlot description='LOT-3' status='PENDING'/>
  <auditlot description='LOT-4' status='CLOSED'/>
</flexflow>"

    <Fact>
    Public Sub MachineTypedOrPicked_IsSetAndTheNextTaskComesUp()
        Using d As New StationDriver(Data, "MACHINE")
            ' The machines are listed in the order they appear in the data.
            Assert.Equal({"SMT-01", "SMT-02"}, d.Control(Of ComboBox)("cboMachineID").Items.Cast(Of Object).Select(Function(m) m.ToString()))
            d.Enter("cboMachineID", "SMT-02")
            Assert.IsType(Of frmPN)(d.Form)
            Assert.Equal("SMT-02", d.Form.Machine.Description)
            ' With the machine set, the form closes at once in the next cycle.
            d.Form.ReloadDefaultTaskGroup()
            d.Pump()
            Assert.IsType(Of frmPN)(d.Form)
        End Using
    End Sub

    <Fact>
    Public Sub UnknownMachine_Raises1000031AndStays()
        Using d As New StationDriver(Data, "MACHINE")
            ' An unknown description raises 1000031, and the form stays with Machine left as
            ' Nothing.
            d.Enter("cboMachineID", "SMT-09")
            Assert.Equal(1000031, d.LastError)
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Null(d.Form.Machine)
        End Using
    End Sub

    <Fact>
    Public Sub ActiveFamilyThenPart_SetsPartAndPersistentEntry()
        Using d As New StationDriver(Data, "PN")
            ' Only the ACTIVE family is listed. A part with a revision shows as number_revision,
            ' so CTL-100 appears as CTL-100_A while CTL-200 has no suffix.
            Assert.Equal({"Controllers"}, d.Control(Of ComboBox)("cboPNFamily").Items.Cast(Of String))
            d.Choose("cboPNFamily", "Controllers")
            Assert.Equal({"CTL-100_A", "CTL-200"}, d.Control(Of ComboBox)("cboPN").Items.Cast(Of String))
            d.Enter("cboPN", "CTL-100_A")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal("CTL-100", d.Form.Part.PartNumber)
            ' ENTERPNTASK still holds the part after RemoveAllCustomData, so that key survives a
            ' clear. The host's lblPart shows the number and revision separated by a space.
            UtilityMgr.RemoveAllCustomData()
            Assert.Same(d.Form.Part, UtilityMgr.GetCustomData("ENTERPNTASK"))
            Assert.Contains("CTL-100 A", d.Host.Controls.Find("lblPart", True)(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub UnknownFamilyOrPart_Raises1000040()
        Using d As New StationDriver(Data, "PN")
            ' Obsolete is INACTIVE and so not listed, and typing it raises the same code as the
            ' unknown part CTL-300.
            d.Enter("cboPNFamily", "Obsolete")
            Assert.Equal(1000040, d.LastError)
            d.Enter("cboPNFamily", "Controllers")
            ErrorMessage_Form.frmErrorMessage.LastCode = 0
            d.Enter("cboPN", "CTL-300")
            Assert.Equal(1000040, d.LastError)
            Assert.IsType(Of frmPN)(d.Form)
        End Using
    End Sub

    <Fact>
    Public Sub AutoRun_ClosesAtOnceWithNoPart()
        ' With AUTORUN TRUE, frmPN closes at once with no part and sets GETPNFROMMASK.
        Using d As New StationDriver(Data, "PNAUTO")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Null(d.Form.Part)
            Assert.Equal("TRUE", UtilityMgr.GetCustomData("GETPNFROMMASK"))
        End Using
    End Sub

    <Fact>
    Public Sub OpenRMAPicked_IsStoredAndHeldWhileItsQuantityIsNotReached()
        Using d As New StationDriver(Data, "RMA")
            ' The host shows the form again; typing still completes the number once.
            d.Form.ShowSubForm()
            Dim cbo = d.Control(Of ComboBox)("cboRMANumber")
            ' Only RMA-1 and RMA-2 are listed, so RMA-3 with status 2 is left out.
            Assert.Equal({"RMA-1", "RMA-2"}, cbo.Items.Cast(Of String))
            ' Typing RMA- and releasing the minus key completes the text to the first match. The
            ' added 1 is left selected, so further typing replaces it.
            cbo.Text = "RMA-"
            d.KeyUp(cbo, Keys.OemMinus)
            Assert.Equal("1", cbo.SelectedText)
            d.Enter("cboRMANumber", "RMA-1")
            Assert.Equal("RMA-1", UtilityMgr.GetCustomData("RMA_NUMBER"))
            Assert.IsType(Of frmMachine)(d.Form)
            ' RMA-1 has one unit against a quantity of 2, so on reload it is kept and the form
            ' goes straight on to frmMachine.
            d.Form.ReloadDefaultTaskGroup()
            d.Pump()
            Assert.IsType(Of frmMachine)(d.Form)
        End Using
    End Sub

    <Fact>
    Public Sub RMAReachedOrUnknown_IsNotTaken()
        Using d As New StationDriver(Data, "RMA")
            ' RMA-3 is not in the list and raises 2200002.
            d.Enter("cboRMANumber", "RMA-3")
            Assert.Equal(2200002, d.LastError)
            d.Enter("cboRMANumber", "RMA-2")
            d.Form.ReloadDefaultTaskGroup()
            d.Pump()
            ' RMA-2 has all its units: it is dropped and the list is shown again.
            Assert.IsType(Of frmRMA)(d.Form)
            Assert.Null(UtilityMgr.GetCustomData("RMA_NUMBER"))
        End Using
    End Sub

    <Fact>
    Public Sub ResetPO_NeedsARightThenClearsCustomDataAndReloads()
        Using d As New StationDriver(Data, "RMA")
            d.Enter("cboRMANumber", "RMA-1")
            d.Form.ProductionOrder = ProductionOrderMgr.GetProductionOrder("PO-1")
            UtilityMgr.AddCustomData("ALLOWRESETPO", "TRUE")
            d.Form.ReloadDefaultTaskGroup()
            ' RMA_NUMBER is removed across the reload so frmRMA shows its list instead of closing.
            ' It is then put back so the reset's clearing can be seen.
            UtilityMgr.RemoveCustomData("RMA_NUMBER")
            d.Pump()
            UtilityMgr.AddCustomData("RMA_NUMBER", "RMA-1")
            Assert.True(d.Control(Of Button)("lblSelectPO").Visible)
            ' Cancel gives 1000006, and the operator, who lacks the right, gives 1000007 and
            ' leaves RMA_NUMBER in place. Only the supervisor clears the custom data and the order
            ' and brings frmRMA back.
            d.Answers.Enqueue("Cancel")
            d.Click("lblSelectPO")
            Assert.Equal(1000006, d.LastError)
            d.Answers.Enqueue("operator/op")
            d.Click("lblSelectPO")
            Assert.Equal(1000007, d.LastError)
            Assert.Equal("RMA-1", UtilityMgr.GetCustomData("RMA_NUMBER"))
            d.Answers.Enqueue("supervisor/sup")
            d.Click("lblSelectPO")
            d.Pump()
            Assert.Null(UtilityMgr.GetCustomData("RMA_NUMBER"))
            Assert.Null(d.Form.ProductionOrder)
            Assert.IsType(Of frmRMA)(d.Form)
        End Using
    End Sub

    <Fact>
    Public Sub AuditingLot_BecomesTheAuditLot()
        Using d As New StationDriver(Data, "LOT")
            ' LOT-1 matches LOT* and is AUDITING, so it becomes the AuditLot and the same object
            ' is stored under OBA_LOTSN.
            d.Enter("cboLotSN", "LOT-1")
            Assert.Equal("LOT-1", d.Form.AuditLot.Description)
            Assert.Same(d.Form.AuditLot, UtilityMgr.GetCustomData("OBA_LOTSN"))
            Assert.IsType(Of frmMachine)(d.Form)
        End Using
    End Sub

    <Fact>
    Public Sub LotChecks_PatternStatusAndUnknownLot()
        Using d As New StationDriver(Data, "LOT")
            ' XYZ-1 fails the pattern and sets RESETLOT. LOT-3 is PENDING and is refused, leaving
            ' no AuditLot.
            d.Enter("cboLotSN", "XYZ-1")
            Assert.Equal(1000038, d.LastError)
            Assert.Equal("TRUE", UtilityMgr.GetCustomData("RESETLOT"))
            d.Enter("cboLotSN", "LOT-3")
            Assert.Equal(1103148, d.LastError)
            Assert.Null(d.Form.AuditLot)
            Assert.IsType(Of frmLotSN)(d.Form)
            ' LOT-9 is not in the data but still passes. It is stored as a plain string under
            ' OBA_LOTSN, with AuditLot left as Nothing.
            d.Enter("cboLotSN", "LOT-9")
            Assert.Equal("LOT-9", UtilityMgr.GetCustomData("OBA_LOTSN"))
            Assert.Null(d.Form.AuditLot)
            Assert.IsType(Of frmMachine)(d.Form)
        End Using
    End Sub

    <Fact>
    Public Sub OpenLot_ListsTheOpenLots()
        Using d As New StationDriver(Data, "LOT")
            ' cmdOpenBox lists every lot except the CLOSED one, in the order of the data.
            d.Click("cmdOpenBox")
            Assert.Equal({"LOT-1", "LOT-2", "LOT-3"}, d.Control(Of ComboBox)("cboLotSN").Items.Cast(Of String))
            d.Enter("cboLotSN", "LOT-2")
            Assert.Equal("LOT-2", d.Form.AuditLot.Description)
        End Using
    End Sub

    <Fact>
    Public Sub LotTypeTrue_TakesTheLastOpenLotByItself()
        ' With LOTTYPE TRUE a lot is chosen without input: of the open LOT-1, LOT-2 and LOT-3, the
        ' last one, LOT-3, is taken.
        Using d As New StationDriver(Data, "LOTAUTO")
            Assert.Equal("LOT-3", d.Form.AuditLot.Description)
            Assert.IsType(Of frmMachine)(d.Form)
        End Using
        ' The only open lot is taken the same way.
        Using d As New StationDriver(Data.Replace("'AUDITING'", "'CLOSED'"), "LOTAUTO")
            Assert.Equal("LOT-3", d.Form.AuditLot.Description)
            Assert.IsType(Of frmMachine)(d.Form)
        End Using
    End Sub
End Class
