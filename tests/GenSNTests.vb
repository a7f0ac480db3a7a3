' Serial numbers, units and package serials: frmGenSN (with clsPackage), run through the example host.
Imports FlexFlow
Imports Input

''' <summary>
''' Tests of the serial-number task, frmGenSN, each run through a StationDriver built on the Data
''' below for one named station. A test picks, types or clicks controls by name, queues the answers
''' to any prompts in Answers, and then checks the units, packages, audit lots, custom data and
''' error codes that are left. Reload restarts the default task group between cycles. Some tests
''' pass the driver an edited copy of Data made with Replace, which changes one setting or lot
''' status.
''' </summary>
Public Class GenSNTests
    ''' <summary>
    ''' The serial the tests expect a level-0 package task to hand on when there is no package, or
    ''' when the package already holds units, in place of a drawn serial.
    ''' </summary>
    Private Const Marker As String = "#!@CLOSEPACKAGEDETAIL@!#"
    ''' <summary>
    ''' The expected serials follow from the formats: prefix, then next padded to digits. For
    ''' example, U gives U-01, U-02 and so on, and B starts at B-05 because packages B-01 to B-04
    ''' already exist. UD starts at 4 so that it meets the existing units U-04 and U-06. L, with one
    ''' digit and next 5, gives LOT-5.
    ''' </summary>
    Private Const Data As String = "
<flexflow>
  <line id='1' description='Line 1'/>
  <line id='2' description='Line 2'/>
  <employee id='1' name='operator' password='op'/>
  <employee id='2' name='supervisor' password='sup'>
    <right type='Station' section='Package' operation='OpenBox'/>
    <right type='Station' section='UnitCreation' operation='ResetPartNumber'/>
    <right type='Station' section='UnitCreation' operation='ResetProductionOrder'/>
  </employee>
  <station name='BATCH' line='1' employee='operator'>
    <task form='Input.frmGenSN'>
      <setting name='ALLOWCREATE' value='TRUE'/><setting name='SNFORMAT' value='U'/>
      <setting name='MINGENSN' value='2'/><setting name='MAXGENSN' value='3'/>
    </task>
  </station>
  <station name='DUP' line='1' employee='operator'>
    <task form='Input.frmGenSN'>
      <setting name='ALLOWCREATE' value='TRUE'/><setting name='SNFORMAT' value='UD'/><setting name='AUTOGENERATESN' value='False'/>
    </task>
  </station>
  <station name='UNITS' line='1' employee='operator'>
    <config name='ALLOWRESETBUD' value='TRUE'/>
    <task form='Input.frmPN'><setting name='AUTORUN' value='FALSE'/><setting name='ALLOWRESETPN' value='TRUE'/></task>
    <task form='Input.frmGenSN'>
      <setting name='ALLOWCREATE' value='TRUE'/><setting name='CHOOSESNTYPE' value='UNIT SN'/>
      <setting name='SNFORMAT' value='U'/><setting name='AUTOGENERATESN' value='False'/>
    </task>
    <task form='Input.frmGenSN'>
      <setting name='ALLOWCREATE' value='FALSE'/><setting name='CHOOSESNTYPE' value='UNIT SN'/>
      <setting name='SNFORMAT' value='MAC'/><setting name='AUTOGENERATESN' value='False'/>
    </task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='NOUNIT' line='1' employee='operator'>
    <task form='Input.frmGenSN'>
      <setting name='CHOOSESNTYPE' value='MEASUREMENT'/><setting name='SNFORMAT' value='M'/><setting name='AUTOGENERATESN' value='False'/>
    </task>
    <task form='Input.frmGenSN'>
      <setting name='ALLOWCREATE' value='FALSE'/><setting name='CHOOSESNTYPE' value='UNIT SN'/>
      <setting name='SNFORMAT' value='MAC'/><setting name='AUTOGENERATESN' value='False'/>
    </task>
  </station>
  <station name='MEASURE' line='1' employee='operator'>
    <task form='Input.frmGenSN'>
      <setting name='CHOOSESNTYPE' value='MEASUREMENT'/><setting name='SNFORMAT' value='M'/><setting name='AUTOGENERATESN' value='False'/>
    </task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='OBA' line='1' employee='operator'>
    <task form='Input.frmGenSN'>
      <setting name='CHOOSESNTYPE' value='OBA SN'/><setting name='SNFORMAT' value='L'/><setting name='AUTOGENERATESN' value='False'/>
    </task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='OBAAUTO' line='1' employee='operator'>
    <task form='Input.frmGenSN'>
      <setting name='CHOOSESNTYPE' value='OBA SN'/><setting name='LOTTYPE' value='TRUE'/>
      <setting name='SNFORMAT' value='L'/><setting name='AUTOGENERATESN' value='False'/>
    </task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='BOX' line='1' employee='operator'>
    <config name='CHECKLINE' value='True'/>
    <task form='Input.frmGenSN'>
      <setting name='CHOOSESNTYPE' value='PACKAGE SN'/><setting name='PACKAGELEVEL' value='1'/>
      <setting name='SNFORMAT' value='B'/><setting name='AUTOGENERATESN' value='False'/>
      <setting name='PACKAGINGTYPE' value='FULL'/><setting name='QUANTITYPERPACK' value='4'/>
      <setting name='QUANTITYPERPACK' part='CTL-100' value='3'/>
    </task>
    <task form='Input.frmGenSN'>
      <setting name='CHOOSESNTYPE' value='PACKAGE SN'/><setting name='PACKAGELEVEL' value='0'/>
      <setting name='SNFORMAT' value='D'/><setting name='AUTOGENERATESN' value='False'/>
    </task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='CLOSE0' line='1' employee='operator'>
    <task form='Input.frmGenSN'>
      <setting name='CHOOSESNTYPE' value='PACKAGE SN'/><setting name='PACKAGELEVEL' value='0'/>
      <setting name='SNFORMAT' value='D'/><setting name='AUTOGENERATESN' value='False'/>
    </task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='PALLET' line='2' employee='operator'>
    <config name='CHECKLINE' value='False'/>
    <task form='Input.frmGenSN'>
      <setting name='CHOOSESNTYPE' value='PACKAGE SN'/><setting name='PACKAGELEVEL' value='2'/>
      <setting name='SNFORMAT' value='P'/><setting name='AUTOGENERATESN' value='True'/>
    </task>
    <task form='Input.frmMachine'/>
  </station>
  <family name='Controllers' status='ACTIVE'><part number='CTL-100' status='ACTIVE'/></family>
  <order id='1' number='PO-1' part='CTL-100' quantity='10' status='ACTIVE'/>
  <format name='U' prefix='U-' digits='2' next='1'/>
  <format name='UD' prefix='U-' digits='2' next='4'/>
  <format name='MAC' prefix='MAC-' digits='2' next='1'/>
  <format name='M' prefix='M-' digits='2' next='1'/>
  <format name='L' prefix='LOT-' digits='1' next='5'/>
  <format name='B' prefix='B-' digits='2' next='5'/>
  <format name='D' prefix='D-' digits='2' next='1'/>
  <format name='P' prefix='P-' digits='2' next='2'/>
  <package serial='B-01' stage='1' status='OPEN' station='BOX' part='CTL-100'/>
  <package serial='B-02' stage='1' status='OPEN' station='BOX'/>
  <package serial='B-03' stage='1' status='OPEN' station='PALLET'/>
  <package serial='B-04' stage='1' status='CLOSED' station='BOX'/>
  <unit serial='U-04' part='CTL-100'/>
  <unit serial='U-06' part='CTL-100'/>
  <unit serial='U-11' part='CTL-100' package='B-01'/>
  <unit serial='U-12' part='CTL-100' package='B-01'/>
  <auditlot description='LOT-1' status='AUDITING'/>
  <auditlot description='LOT-2' status='AUDITING'/>
  <auditlot description='LOT-3' status='CLOSED'/>
</flexflow>"

    ''' <summary>
    ''' Returns the same driver so that a test can chain calls, as in Reload(d).Click or
    ''' Reload(d).Form.
    ''' </summary>
    Private Shared Function Reload(ByVal d As StationDriver) As StationDriver
        d.Form.ReloadDefaultTaskGroup()
        d.Pump()
        Return d
    End Function

    <Fact>
    Public Sub CreateUnits_OnePerCycleWithGeneratedSerials()
        Using d As New StationDriver(Data, "BATCH")
            ' BATCH's MINGENSN of 2 is expected as the count box's starting text.
            Assert.Equal("2", d.Control(Of TextBox)("txtNoSN").Text)
            d.Form.Part = PartMgr.GetPart("CTL-100", "")
            ' A count of 3 lies within MINGENSN 2 to MAXGENSN 3, so three units are drawn from
            ' format U: U-01, U-02 and U-03. Each of them carries the form's part.
            d.Enter("txtNoSN", "3")
            For Each sn In {"U-01", "U-02", "U-03"}
                Assert.Same(d.Form.Part, UnitMgr.GetUnit(sn, "ANY", "").Part)
            Next
            Assert.Null(UnitMgr.GetUnit("U-05", "ANY", ""))
            ' After the batch there is no SNQTY custom data, and the same form stays up with its
            ' count box, ready for the next batch.
            Assert.Null(UtilityMgr.GetCustomData("SNQTY"))
            Assert.IsType(Of frmGenSN)(d.Form)
            Assert.True(d.Control(Of TextBox)("txtNoSN").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub CountOutOfRangeOrNotANumber_Raises1000054_NoPartNorOrder1000015()
        Using d As New StationDriver(Data, "BATCH")
            ' 1 and 4 fall outside the range 2 to 3, and x and the empty entry are not numbers.
            ' Each of them is expected to give 1000054. LastCode is cleared before each entry.
            For Each count In {"1", "4", "x", ""}
                ErrorMessage_Form.frmErrorMessage.LastCode = 0
                d.Enter("txtNoSN", count)
                Assert.Equal(1000054, d.LastError)
            Next
            ' A count in range is still refused, with 1000015, while the form has neither a part
            ' nor an order.
            d.Enter("txtNoSN", "2")
            Assert.Equal(1000015, d.LastError)
            ' With PO-1 set, a count of 2 creates U-01 and U-02 on that order. U-03 staying absent
            ' shows that the refused entries drew no serials from format U.
            d.Form.ProductionOrder = ProductionOrderMgr.GetProductionOrder("PO-1")
            d.Enter("txtNoSN", "2")
            Assert.Same(d.Form.ProductionOrder, UnitMgr.GetUnit("U-02", "ANY", "").ProductionOrder)
            Assert.Null(UnitMgr.GetUnit("U-03", "ANY", ""))
        End Using
    End Sub

    <Fact>
    Public Sub ExistingSerial_YesSkipsIt_NoStopsTheBatch()
        Using d As New StationDriver(Data, "DUP")
            d.Form.Part = PartMgr.GetPart("CTL-100", "")
            ' UD draws U-04, which exists, so the first answer, Yes, skips it. Next U-05 is
            ' created. Then U-06 exists, and the second answer, No, stops the batch, so U-07 is
            ' never drawn.
            d.Answers.Enqueue("Yes")
            d.Answers.Enqueue("No")
            d.Enter("txtNoSN", "3")
            Assert.NotNull(UnitMgr.GetUnit("U-05", "ANY", ""))
            Assert.Null(UnitMgr.GetUnit("U-07", "ANY", ""))
            Assert.IsType(Of frmGenSN)(d.Form)
            Assert.Null(UtilityMgr.GetCustomData("SNQTY"))
        End Using
    End Sub

    <Fact>
    Public Sub UnitSerial_IsDrawnForTheUnitAndHandedOn()
        Using d As New StationDriver(Data, "UNITS")
            ' The frmPN task, with AUTORUN FALSE, waits for the family and the part. The first
            ' frmGenSN then creates U-01 for a count of 1. The second frmGenSN, with ALLOWCREATE
            ' FALSE and format MAC, draws MAC-01 for that unit, and frmMachine receives both.
            d.Choose("cboPNFamily", "Controllers")
            d.Enter("cboPN", "CTL-100")
            d.Enter("txtNoSN", "1")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal("U-01", d.Form.Unit.SerialNumber)
            Assert.Equal("MAC-01", d.Form.GeneratedSerialNumber)
            Assert.Equal("MAC-01", d.Form.SerialNumber.SerialNumber)
            Assert.Equal("FALSE", UtilityMgr.GetCustomData("REUSESN"))
        End Using
    End Sub

    <Fact>
    Public Sub UnitSerialWithoutUnit_Raises1000077()
        Using d As New StationDriver(Data, "NOUNIT")
            ' The MEASUREMENT task is handled first. The UNIT SN task that follows may not create
            ' a unit and finds none, so 1000077 is expected.
            d.Click("cmdGenSNMeasurement")
            Assert.Equal(1000077, d.LastError)
            ' The task group starts again: the first task's screen is back.
            Assert.True(d.Control(Of Button)("cmdGenSNMeasurement").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Measurement_DrawsASerial()
        Using d As New StationDriver(Data, "MEASURE")
            ' The MEASUREMENT task draws M-01 from format M and hands it to frmMachine.
            d.Click("cmdGenSNMeasurement")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal("M-01", d.Form.GeneratedSerialNumber)
        End Using
        ' A setting that cannot be read: the task is skipped.
        Using d As New StationDriver(Data.Replace("value='M'/><setting name='AUTOGENERATESN' value='False'", "value='M'/><setting name='AUTOGENERATESN' value='Yes'"), "MEASURE")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Null(d.Form.GeneratedSerialNumber)
        End Using
    End Sub

    <Fact>
    Public Sub OBA_NewLotSerialOrAnOpenLot()
        Using d As New StationDriver(Data, "OBA")
            ' A new lot serial is drawn from L as LOT-5 and kept in OBA_LOTSN as plain text, while
            ' AuditLot stays Nothing.
            d.Click("cmdGenSNobaLot")
            Assert.Equal("LOT-5", UtilityMgr.GetCustomData("OBA_LOTSN"))
            Assert.Null(d.Form.AuditLot)
            Reload(d).Click("cmdOpenOBALot")
            ' Only the AUDITING lots are offered: LOT-1 and LOT-2, not the closed LOT-3. The entry
            ' lot-2 in lower case is then expected to match LOT-2.
            Assert.Equal({"LOT-1", "LOT-2"}, d.Control(Of ComboBox)("cboPackageSN").Items.Cast(Of String))
            d.Enter("cboPackageSN", "lot-2")
            Assert.Equal("LOT-2", d.Form.AuditLot.Description)
            ' Once a lot is opened, OBA_LOTSN holds the lot object itself in place of text, and
            ' RESETLOT is set to TRUE.
            Assert.Same(d.Form.AuditLot, UtilityMgr.GetCustomData("OBA_LOTSN"))
            Assert.Equal("TRUE", UtilityMgr.GetCustomData("RESETLOT"))
            Assert.IsType(Of frmMachine)(Reload(d).Form)
        End Using
    End Sub

    <Fact>
    Public Sub OBA_OpenLotWithLotTypeTakesTheLast_NoneOpenRaises1000124()
        Using d As New StationDriver(Data, "OBAAUTO")
            ' With LOTTYPE TRUE no list is shown: the last auditing lot, LOT-2, is taken. Once
            ' LOT-2 is closed, LOT-1 is taken instead.
            d.Click("cmdOpenOBALot")
            Assert.Equal("LOT-2", d.Form.AuditLot.Description)
        End Using
        Using d As New StationDriver(Data.Replace("'LOT-2' status='AUDITING'", "'LOT-2' status='CLOSED'"), "OBAAUTO")
            d.Click("cmdOpenOBALot")
            Assert.Equal("LOT-1", d.Form.AuditLot.Description)
        End Using
        ' Replace closes every lot. Opening one at OBA then gives 1000124, and the form stays on
        ' frmGenSN.
        Using d As New StationDriver(Data.Replace("AUDITING", "CLOSED"), "OBA")
            d.Click("cmdOpenOBALot")
            Assert.Equal(1000124, d.LastError)
            Assert.Null(d.Form.AuditLot)
            Assert.IsType(Of frmGenSN)(d.Form)
        End Using
    End Sub

    <Fact>
    Public Sub PackageSerial_NewBoxIsCreatedAndKeptOpenForTheNextCycles()
        Using d As New StationDriver(Data, "BOX")
            ' B-05 is the next serial of format B. The box is kept as the level-1 package in
            ' custom data "1", and its serial in PACKLEVEL1.
            d.Click("cmdGenSN")
            Dim box = PackageMgr.GetPackage("B-05")
            Assert.Equal(1, box.Stage)
            Assert.Equal("OPEN", box.Status.Description)
            Assert.Equal(1, box.Station.Line.ID)
            Assert.Same(box, UtilityMgr.GetCustomData("1"))
            Assert.Equal("B-05", UtilityMgr.GetCustomData("PACKLEVEL1"))
            Assert.Same(box, d.Form.Packages(1))
            ' The new box is empty: the level-0 task draws a plain serial, not the close marker.
            Assert.Equal("D-01", d.Form.GeneratedSerialNumber)
            ' On the next cycle the open box is reused, so B-06 is never drawn.
            Assert.IsType(Of frmMachine)(Reload(d).Form)
            Assert.Same(box, d.Form.Packages(1))
            Assert.Null(PackageMgr.GetPackage("B-06"))
            ' A box closed meanwhile is dropped, and a new one is offered.
            PackageMgr.UpdatePackageStatus(box, "CLOSED")
            ' After the box is closed, its custom data "1" is gone, Packages is empty, and
            ' frmGenSN asks for a new box.
            Assert.IsType(Of frmGenSN)(Reload(d).Form)
            Assert.Null(UtilityMgr.GetCustomData("1"))
            Assert.Equal(0, d.Form.Packages.Count)
        End Using
    End Sub

    <Fact>
    Public Sub PackageSerial_AutoGenerated()
        ' AUTOGENERATESN True takes the station straight to frmMachine. It does so after drawing
        ' P-02 (next 2 of format P) as a stage-2 package, for PACKAGELEVEL 2.
        Using d As New StationDriver(Data, "PALLET")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal(2, PackageMgr.GetPackage("P-02").Stage)
            Assert.Equal(True, UtilityMgr.GetCustomData("AUTOGENERATESN"))
        End Using
    End Sub

    <Fact>
    Public Sub OpenUnfullBox_ListsTheLineBoxesShowsTheUnitsAndTheInfoPanel()
        Using d As New StationDriver(Data, "BOX")
            ' The supervisor holds the Package OpenBox right. The open boxes of station BOX are
            ' B-01 and B-02. B-03 belongs to PALLET and B-04 is closed.
            d.Answers.Enqueue("supervisor/sup")
            d.Click("cmdOpenBox")
            Assert.Equal({"B-01", "B-02"}, d.Control(Of ComboBox)("cboPackageSN").Items.Cast(Of String))
            d.Choose("cboPackageSN", "B-01")
            ' B-01 holds U-11 and U-12, so the packed count ends in 2.
            Assert.EndsWith(" 2", d.Control(Of Label)("lblPackedQty").Text)
            Assert.Equal({"U-11", "U-12"}, d.Control(Of ListBox)("lsbPackedUnit").Items.Cast(Of String))
            d.Click("cmdOpenOK")
            Dim box = PackageMgr.GetPackage("B-01")
            Assert.Same(box, UtilityMgr.GetCustomData("1"))
            Assert.Same(box, UtilityMgr.GetCustomData("Label"))
            Assert.Null(UtilityMgr.GetCustomData("RESETPACKINFO"))
            Dim info = d.Host.Controls.Find("pnlInfo", True)(0)
            Assert.True(info.Visible)
            Dim lines = info.Controls.Find("lstInfo", True)(0)
            ' B-01's part CTL-100 picks the part-specific QUANTITYPERPACK of 3 over the general 4,
            ' which gives Packed: 2 / 3.
            Assert.Contains("QUANTITYPERPACK: 3", CType(lines, ListBox).Items.Cast(Of String))
            Assert.Contains("Packed: 2 / 3", CType(lines, ListBox).Items.Cast(Of String))
            ' The same box goes on: the level-0 task sees its units and hands on the close marker.
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal(Marker, d.Form.GeneratedSerialNumber)
        End Using
    End Sub

    <Fact>
    Public Sub OpenUnfullBox_AccessAndLineChecks()
        Using d As New StationDriver(Data, "BOX")
            ' Cancel at the login gives 1000006. The operator, who lacks OpenBox, gives 1000007,
            ' and the open panel stays hidden.
            d.Answers.Enqueue("Cancel")
            d.Click("cmdOpenBox")
            Assert.Equal(1000006, d.LastError)
            d.Answers.Enqueue("operator/op")
            d.Click("cmdOpenBox")
            Assert.Equal(1000007, d.LastError)
            Assert.False(d.Control(Of Panel)("pnlOpenPack").Visible)
            d.Answers.Enqueue("supervisor/sup")
            d.Click("cmdOpenBox")
            d.Enter("cboPackageSN", "B-03")
            Assert.Equal(1000017, d.LastError)
            Assert.IsType(Of frmGenSN)(d.Form)
            Assert.Null(UtilityMgr.GetCustomData("1"))
            ' A box that does not exist is not opened.
            d.Enter("cboPackageSN", "B-99")
            ' An unknown serial gives 1000042, and no Label custom data is set.
            Assert.Equal(1000042, d.LastError)
            Assert.IsType(Of frmGenSN)(d.Form)
            Assert.Null(UtilityMgr.GetCustomData("Label"))
        End Using
    End Sub

    <Fact>
    Public Sub LevelZero_WithNoPackage_HandsOnTheCloseMarker()
        Using d As New StationDriver(Data, "CLOSE0")
            ' CLOSE0 has no package at level 0, so the marker reaches frmMachine without any
            ' prompt.
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal(Marker, d.Form.GeneratedSerialNumber)
        End Using
    End Sub

    <Fact>
    Public Sub ResetPNOrPO_NeedsARightThenAsksAgain()
        Using d As New StationDriver(Data, "UNITS")
            d.Choose("cboPNFamily", "Controllers")
            d.Enter("cboPN", "CTL-100")
            ' ALLOWRESETPN TRUE shows the reset-part button once a part is chosen.
            Assert.True(d.Control(Of Button)("lblSelectPN").Visible)
            d.Answers.Enqueue("Cancel")
            ' Cancel gives 1000006 and keeps the part. The supervisor's ResetPartNumber right then
            ' clears the part and returns to frmPN.
            d.Click("lblSelectPN")
            Assert.Equal(1000006, d.LastError)
            Assert.NotNull(d.Form.Part)
            d.Answers.Enqueue("supervisor/sup")
            d.Click("lblSelectPN")
            Assert.IsType(Of frmPN)(d.Form)
            Assert.Null(d.Form.Part)
            d.Form.Part = PartMgr.GetPart("CTL-100", "")
            d.Form.ProductionOrder = ProductionOrderMgr.GetProductionOrder("PO-1")
            ' ALLOWRESETPO is supplied as custom data before the reload, so that the form can
            ' offer the order reset.
            UtilityMgr.AddCustomData("ALLOWRESETPO", "TRUE")
            Assert.False(Reload(d).Control(Of Button)("lblSelectPN").Visible)
            d.Answers.Enqueue("operator/op")
            ' The operator lacks ResetProductionOrder and gets 1000007. The supervisor then clears
            ' the order but keeps the part.
            d.Click("lblSelectPO")
            Assert.Equal(1000007, d.LastError)
            d.Answers.Enqueue("supervisor/sup")
            d.Click("lblSelectPO")
            Assert.Null(d.Form.ProductionOrder)
            Assert.NotNull(d.Form.Part)
        End Using
    End Sub

    <Fact>
    Public Sub ResetUnitDetail_SetsThePersistentFlagOnceAShow()
        Using d As New StationDriver(Data, "UNITS")
            d.Form.Part = PartMgr.GetPart("CTL-100", "")
            ' The station config ALLOWRESETBUD TRUE shows cmdResetBUD once a part is set.
            Dim button = Reload(d).Control(Of Button)("cmdResetBUD")
            Assert.True(button.Visible)
            ' Clicking the button disables it and stores ISRESETBUD as True for the tasks that
            ' follow.
            d.Click("cmdResetBUD")
            Assert.False(button.Enabled)
            Assert.Equal(True, UtilityMgr.GetCustomData("ISRESETBUD"))
            ' The same form shown again offers the reset again.
            d.Form.ShowSubForm()
            Assert.True(button.Enabled)
            ' A reload of the task group clears ISRESETBUD again.
            Reload(d)
            Assert.Null(UtilityMgr.GetCustomData("ISRESETBUD"))
        End Using
    End Sub
End Class
