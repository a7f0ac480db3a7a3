' The package tasks: package serials scanned for one level (frmPackageSN), scanned for boxes and
' pallets (frmMultiPackSN) and generated for them (frmMultiPackGenSN), run through the example host.
Imports FlexFlow
Imports Input

Public Class PackagingTests
    ' Every station ends with frmMachine, which waits, so what a package task hands on can be read.
    Private Const Data As String = "
<flexflow>
  <line id='1' description='Line 1'/>
  <line id='2' description='Line 2'/>
  <employee id='1' name='operator' password='op'/>
  <employee id='2' name='supervisor' password='sup'>
    <right type='Station' section='Package' operation='OpenBox'/>
  </employee>
  <station name='BOX' line='1' employee='operator'>
    <config name='CHECKLINE' value='True'/>
    <task form='Input.frmPackageSN'>
      <setting name='PACKAGELEVEL' value='1'/>
      <setting name='CHECKPKGSTATUS' value='FALSE'/>
      <setting name='QUANTITYPERPACK' value='4'/>
      <collection name='PACKAGESNPATTERN'><value>BX-####</value></collection>
    </task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='LINE2' line='2' employee='operator'/>
  <station name='CHECK' line='1' employee='operator'>
    <config name='CHECKLINE' value='True'/>
    <task form='Input.frmPackageSN'>
      <setting name='PACKAGELEVEL' value='2'/>
      <setting name='CHECKPKGSTATUS' value='TRUE'/>
      <setting name='CHECKUNITSTATUS' value='TRUE'/>
      <collection name='CHECKPKGLIST'><value>CLOSED</value></collection>
      <collection name='CHECKUNITLIST'><value>ACTIVE</value></collection>
      <collection name='PACKAGESNPATTERN'><value>PL-####</value><value>BX-####</value></collection>
    </task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='MULTI' line='1' employee='operator'>
    <config name='CHECKLINE' value='True'/>
    <task form='Input.frmMultiPackSN'>
      <setting name='PACKAGELEVEL' value='1'/>
      <collection name='PACKAGESNPATTERN'><value>BX-####</value></collection>
    </task>
    <task form='Input.frmMultiPackSN'>
      <setting name='PACKAGELEVEL' value='2'/>
      <collection name='PACKAGESNPATTERN'><value>PL-####</value></collection>
    </task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='GEN' line='1' employee='operator'>
    <config name='CHECKLINE' value='True'/>
    <task form='Input.frmMultiPackGenSN'>
      <setting name='PACKAGELEVEL' value='2'/>
      <setting name='AUTOGENERATESN' value='FALSE'/>
      <setting name='SNFORMAT' value='PAL'/>
    </task>
    <task form='Input.frmMultiPackGenSN'>
      <setting name='PACKAGELEVEL' value='1'/>
      <setting name='AUTOGENERATESN' value='TRUE'/>
      <setting name='SNFORMAT' value='BOX'/>
    </task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='PICK' line='1' employee='operator'>
    <config name='CHECKLINE' value='True'/>
    <task form='Input.frmPackageSN'>
      <setting name='PACKAGELEVEL' value='2'/>
      <setting name='CHECKPKGSTATUS' value='FALSE'/>
      <collection name='PACKAGESNPATTERN'><value>PL-####</value></collection>
    </task>
    <task form='Input.frmMultiPackGenSN'>
      <setting name='PACKAGELEVEL' value='2'/>
      <setting name='AUTOGENERATESN' value='TRUE'/>
      <setting name='SNFORMAT' value='BOX'/>
    </task>
    <task form='Input.frmMultiPackGenSN'>
      <setting name='PACKAGELEVEL' value='1'/>
      <setting name='AUTOGENERATESN' value='TRUE'/>
      <setting name='SNFORMAT' value='BOX'/>
    </task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='NOLEVEL' line='1' employee='operator'>
    <config name='CHECKLINE' value='True'/>
    <task form='Input.frmPackageSN'>
      <collection name='PACKAGESNPATTERN'><value>BX-####</value></collection>
    </task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='MULTINOLEVEL' line='1' employee='operator'>
    <config name='CHECKLINE' value='True'/>
    <task form='Input.frmMultiPackSN'>
      <collection name='PACKAGESNPATTERN'><value>BX-####</value></collection>
    </task>
    <task form='Input.frmMultiPackSN'/>
    <task form='Input.frmMachine'/>
  </station>
  <station name='GENNOLEVEL' line='1' employee='operator'>
    <task form='Input.frmMultiPackGenSN'>
      <setting name='SNFORMAT' value='BOX'/>
    </task>
    <task form='Input.frmMachine'/>
  </station>
  <machine description='SMT-01'/>
  <format name='BOX' prefix='BX-' digits='4' next='5001'/>
  <format name='PAL' prefix='PL-' digits='4' next='5001'/>
  <package serial='BX-0001' stage='1' status='OPEN' station='BOX'/>
  <package serial='BX-0002' stage='1' status='CLOSED' station='BOX'/>
  <package serial='BX-0901' stage='1' status='OPEN' station='LINE2'/>
  <package serial='PL-0001' stage='2' status='OPEN' station='MULTI'/>
  <package serial='BX-0101' stage='1' status='CLOSED' station='MULTI' parent='PL-0001'/>
  <package serial='BX-0102' stage='1' status='OPEN' station='MULTI' parent='PL-0001'/>
  <package serial='PL-0002' stage='2' status='OPEN' station='MULTI'/>
  <package serial='PL-0003' stage='2' status='CLOSED' station='MULTI'/>
  <package serial='BX-0301' stage='1' status='CLOSED' station='MULTI' parent='PL-0003'/>
  <package serial='PL-0004' stage='2' status='CLOSED' station='MULTI'/>
  <package serial='BX-0401' stage='1' status='CLOSED' station='MULTI' parent='PL-0004'/>
  <package serial='PL-0005' stage='2' status='CLOSED' station='MULTI'/>
  <package serial='BX-0501' stage='1' status='CLOSED' station='MULTI' parent='PL-0005'/>
  <unit serial='U1' status='ACTIVE' package='BX-0001'/>
  <unit serial='U2' status='ACTIVE' package='BX-0001'/>
  <unit serial='U3' status='ACTIVE' package='BX-0101'/>
  <unit serial='U5' status='ACTIVE' package='BX-0301' nextstation='CHECK'/>
  <unit serial='U6' status='ACTIVE' package='BX-0301' nextstation='CHECK'/>
  <unit serial='U7' status='HOLD' package='BX-0501' nextstation='CHECK'/>
  <label code='1200037' text='OK'/>
  <label code='1200126' text='Box'/>
  <label code='1200127' text='Packed Quantity'/>
  <label code='1200130' text='Open Box'/>
  <label code='1200216' text='Pallet'/>
</flexflow>"

    ''' <summary>
    ''' Packages are held under keys such as "1" and "2". Anything else under the key, or nothing at
    ''' all, gives Nothing.
    ''' </summary>
    Private Shared Function Held(ByVal key As String) As String
        Dim pkg = TryCast(UtilityMgr.GetCustomData(key), Package)
        Return If(pkg Is Nothing, Nothing, pkg.SerialNumber)
    End Function

    ''' <summary>
    ''' Finds lstInfo anywhere inside the form stored under "frmPackInfor". It throws if that form
    ''' or list is absent.
    ''' </summary>
    Private Shared Function PackInfo() As String()
        Dim form = CType(UtilityMgr.GetCustomData("frmPackInfor"), Form)
        Return CType(form.Controls.Find("lstInfo", True)(0), ListBox).Items.Cast(Of String).ToArray()
    End Function

    ''' <summary>
    ''' The answer must be queued before the click, because the click raises the login prompt that
    ''' consumes it.
    ''' </summary>
    Private Shared Sub OpenBoxAsSupervisor(ByVal d As StationDriver, ByVal button As String)
        d.Answers.Enqueue("supervisor/sup")
        d.Click(button)
    End Sub

    <Fact>
    Public Sub PackageSN_NewSerialCreatesAnOpenPackage_HeldUntilItIsClosed()
        Using d As New StationDriver(Data, "BOX")
            ' The entry is upper-cased to BX-1234, which fits BX-####. It is created at stage 1
            ' with count 0 and status OPEN, and held under key "1".
            d.Enter("cboPackageSN", "bx-1234")
            Assert.IsType(Of frmMachine)(d.Form)
            Dim box = PackageMgr.GetPackage("BX-1234")
            Assert.Equal({1, 0}, {box.Stage, box.CurrentCount})
            Assert.Equal("OPEN", box.Status.Description)
            Assert.Same(box, UtilityMgr.GetCustomData("1"))
            ' While the box is open the task closes by itself; once it is closed the task asks again.
            d.Form.ReloadDefaultTaskGroup()
            d.Pump()
            Assert.IsType(Of frmMachine)(d.Form)
            PackageMgr.UpdatePackageStatus(box, "CLOSED")
            d.Form.ReloadDefaultTaskGroup()
            d.Pump()
            Assert.IsType(Of frmPackageSN)(d.Form)
            Assert.Null(UtilityMgr.GetCustomData("1"))
        End Using
    End Sub

    <Fact>
    Public Sub PackageSN_ScannedSerial_PatternLineAndStatusChecked_OpenOneTaken()
        Using d As New StationDriver(Data, "BOX")
            d.Enter("cboPackageSN", "PL-0001")
            Assert.Equal(1000038, d.LastError)
            d.Enter("cboPackageSN", "BX-0901")
            Assert.Equal(1000017, d.LastError)
            d.Enter("cboPackageSN", "BX-0002")
            Assert.Equal(1000045, d.LastError)
            Assert.IsType(Of frmPackageSN)(d.Form)
            ' BX-0001 is open on this line, so it is taken and PackedDetail is set to "TRUE".
            d.Enter("cboPackageSN", "BX-0001")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal("BX-0001", Held("1"))
            Assert.Equal("TRUE", UtilityMgr.GetCustomData("PackedDetail"))
        End Using
        ' With no level or status-check setting the task packs boxes, and a closed one is refused.
        Using d As New StationDriver(Data, "NOLEVEL")
            d.Enter("cboPackageSN", "BX-0002")
            Assert.Equal(1000045, d.LastError)
            d.Enter("cboPackageSN", "BX-0001")
            Assert.Equal("BX-0001", Held("1"))
        End Using
    End Sub

    <Fact>
    Public Sub PackageSN_CheckPkgStatus_HandsOnTheFirstUnitOfTheClosedPallet()
        Using d As New StationDriver(Data, "CHECK")
            ' PL-0003 is CLOSED, its box BX-0301 holds U5 and U6, and both units are ACTIVE. U5 is
            ' handed on and the pallet is held under "2".
            d.Enter("cboPackageSN", "PL-0003")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal("U5", d.Form.Unit.SerialNumber)
            Assert.Equal("PL-0003", Held("2"))
        End Using
    End Sub

    <Fact>
    Public Sub PackageSN_CheckPkgStatus_RejectsUnknownPackedEmptyAndWrongStatus()
        Using d As New StationDriver(Data, "CHECK")
            ' An unknown pallet is refused with 1102043 and not created.
            d.Enter("cboPackageSN", "PL-0099")
            Assert.Equal(1102043, d.LastError)
            Assert.Null(PackageMgr.GetPackage("PL-0099"))
            ' BX-0301 is packed inside PL-0003 and gives 1000083. PL-0004's only box holds no
            ' unit, and it gives 1103142.
            d.Enter("cboPackageSN", "BX-0301")
            Assert.Equal(1000083, d.LastError)
            d.Enter("cboPackageSN", "PL-0004")
            Assert.Equal(1103142, d.LastError)
            ' The unit held in the pallet's box has a status the list does not allow.
            d.Enter("cboPackageSN", "PL-0005")
            Assert.Contains("UNT status HOLD", ErrorMessage_Form.frmErrorMessage.LastMessage)
            ' PL-0001 is OPEN, which CHECKPKGLIST does not list.
            d.Enter("cboPackageSN", "PL-0001")
            Assert.Contains("PKG status OPEN", ErrorMessage_Form.frmErrorMessage.LastMessage)
            Assert.IsType(Of frmPackageSN)(d.Form)
            Assert.Null(d.Form.Unit)
        End Using
    End Sub

    <Fact>
    Public Sub PackageSN_OpenBox_LoginListsPreviewsAndTakesTheBoxWithItsInfoPanel()
        Using d As New StationDriver(Data, "BOX")
            ' The host shows the form again for the next package.
            d.Form.ShowSubForm()
            ' A cancelled login gives 1000006, and the operator, who lacks the right, gets
            ' 1000007.
            d.Answers.Enqueue("Cancel")
            d.Click("cmdOpenBox")
            Assert.Equal(1000006, d.LastError)
            d.Answers.Enqueue("operator/op")
            d.Click("cmdOpenBox")
            Assert.Equal(1000007, d.LastError)
            OpenBoxAsSupervisor(d, "cmdOpenBox")
            ' Open boxes of this line only (CHECKLINE).
            Dim cbo = d.Control(Of ComboBox)("cboPackageSN")
            Assert.Equal({"BX-0001", "BX-0102"}, cbo.Items.Cast(Of String))
            cbo.Text = "BX-01"
            ' The typed "BX-01" is completed to BX-0102, and the added characters "02" are left
            ' selected.
            d.KeyUp(cbo, Keys.D1)
            Assert.Equal("02", cbo.SelectedText)
            d.Choose("cboPackageSN", "BX-0001")
            ' Choosing a box previews its units and packed quantity before the second click takes
            ' it.
            Assert.Equal({"U1", "U2"}, d.Control(Of ListBox)("lsbPackedUnit").Items.Cast(Of String))
            Assert.EndsWith("    2", d.Control(Of Label)("lblPackedQty").Text)
            d.Click("cmdOpenBox")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal("BX-0001", Held("1"))
            ' "2 / 4" pairs the box's two units with QUANTITYPERPACK 4.
            Assert.Contains("Packed: 2 / 4", PackInfo())
            Assert.True(d.Host.Controls.Find("pnlInfo", True)(0).Visible)
        End Using
    End Sub

    <Fact>
    Public Sub PackageSN_TypedOpen_WithNoOpenBoxOnTheLine_Raises1000066()
        Using d As New StationDriver(Data, "BOX")
            PackageMgr.UpdatePackageStatus(PackageMgr.GetPackage("BX-0001"), "CLOSED")
            PackageMgr.UpdatePackageStatus(PackageMgr.GetPackage("BX-0102"), "CLOSED")
            d.Answers.Enqueue("supervisor/sup")
            ' With both line-1 open boxes closed, typing "open" gives 1000066. The button caption
            ' returns to label 1200130.
            d.Enter("cboPackageSN", "open")
            Assert.Equal(1000066, d.LastError)
            Assert.Equal("Open Box", d.Control(Of Button)("cmdOpenBox").Text)
            Assert.IsType(Of frmPackageSN)(d.Form)
        End Using
    End Sub

    <Fact>
    Public Sub PackageSN_OpenBoxPickup_HandsThePalletToTheAutoGenerateTask_WhichGoesOnInItsOpenBox()
        Using d As New StationDriver(Data, "PICK")
            OpenBoxAsSupervisor(d, "cmdOpenBox")
            ' At level 2 Open Box lists the open pallets, and choosing one previews its boxes
            ' instead of units.
            Assert.Equal({"PL-0001", "PL-0002"}, d.Control(Of ComboBox)("cboPackageSN").Items.Cast(Of String))
            d.Choose("cboPackageSN", "PL-0001")
            Assert.Equal({"BX-0101", "BX-0102"}, d.Control(Of ListBox)("lsbPackedUnit").Items.Cast(Of String))
            d.Click("cmdOpenBox")
            ' Taking the pallet only stores it under OPENBOXPACKAGE. The serial still has to be
            ' entered on frmPackageSN.
            Assert.IsType(Of frmPackageSN)(d.Form)
            Assert.Equal("PL-0001", Held("OPENBOXPACKAGE"))
            d.Enter("cboPackageSN", "PL-0001")
            Assert.IsType(Of frmMachine)(d.Form)
            ' The generate tasks continue in the pallet's open box BX-0102 rather than generating
            ' a new one, and OPENBOXPACKAGE is consumed.
            Assert.Equal({"BX-0102", "PL-0001", "PL-0001"}, {Held("1"), Held("2"), Held("MULTIPACK_PALLET")})
            Assert.Null(UtilityMgr.GetCustomData("OPENBOXPACKAGE"))
        End Using
    End Sub

    <Fact>
    Public Sub MultiPackGenSN_OpenBoxPalletWithoutOpenBox_GetsANewGeneratedBox()
        Using d As New StationDriver(Data, "PICK")
            Dim pallet = PackageMgr.GetPackage("PL-0002")
            ' PL-0002 contains no box, so the reload must generate one.
            UtilityMgr.AddCustomData("2", pallet)
            UtilityMgr.AddCustomData("OPENBOXPACKAGE", pallet)
            d.Form.ReloadDefaultTaskGroup()
            d.Pump()
            Assert.IsType(Of frmMachine)(d.Form)
            ' The BOX format's next number is 5001, so the new box is BX-5001 at stage 1.
            Assert.Equal({"BX-5001", "PL-0002"}, {Held("1"), Held("MULTIPACK_PALLET")})
            Assert.Equal(1, PackageMgr.GetPackage("BX-5001").Stage)
            Assert.Null(UtilityMgr.GetCustomData("OPENBOXPACKAGE"))
        End Using
    End Sub

    <Fact>
    Public Sub MultiPackSN_NewSerials_CreateTheBoxThenThePalletAtTheirTaskLevels()
        Using d As New StationDriver(Data, "MULTI")
            ' After the box, the same task shows the pallet caption, label 1200216.
            d.Enter("cboPackageSN", "BX-3001")
            Assert.Equal("Pallet", d.Control(Of Label)("lblPackageSN").Text)
            d.Enter("cboPackageSN", "PL-3001")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal({"BX-3001", "PL-3001"}, {Held("1"), Held("2")})
            Assert.Equal({1, 2}, {PackageMgr.GetPackage("BX-3001").Stage, PackageMgr.GetPackage("PL-3001").Stage})
            ' MULTIPACKLEVEL is stored as the number 2, not a string.
            Assert.Equal(2, UtilityMgr.GetCustomData("MULTIPACKLEVEL"))
        End Using
        ' With no level set a new serial is a box.
        Using d As New StationDriver(Data, "MULTINOLEVEL")
            d.Enter("cboPackageSN", "BX-3001")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal(1, PackageMgr.GetPackage("BX-3001").Stage)
            Assert.Equal("BX-3001", Held("1"))
        End Using
        ' Open Box with no level set on the second task lists the pallets.
        Using d As New StationDriver(Data, "MULTINOLEVEL")
            OpenBoxAsSupervisor(d, "cmdOpenBox")
            Assert.Equal({"PL-0001", "PL-0002"}, d.Control(Of ComboBox)("cboPalletSN").Items.Cast(Of String))
        End Using
    End Sub

    <Fact>
    Public Sub MultiPackSN_ExistingOrMismatchedSerial_IsRejected()
        Using d As New StationDriver(Data, "MULTI")
            d.Enter("cboPackageSN", "PL-3001")
            Assert.Equal(1000038, d.LastError)
            d.Enter("cboPackageSN", "BX-0901")
            Assert.Equal(1000017, d.LastError)
            d.Enter("cboPackageSN", "BX-0002")
            Assert.Equal(1000045, d.LastError)
            d.Enter("cboPackageSN", "BX-0001")
            Assert.Equal(1000053, d.LastError)
            Assert.IsType(Of frmMultiPackSN)(d.Form)
            Assert.Null(UtilityMgr.GetCustomData("1"))
        End Using
    End Sub

    <Fact>
    Public Sub MultiPackSN_OpenBox_TakesAnOpenPalletAndGoesOnInItsOpenBox()
        Using d As New StationDriver(Data, "MULTI")
            ' A refused login puts the box back in front: a pallet typed then is no box serial.
            d.Answers.Enqueue("Cancel")
            d.Click("cmdOpenBox")
            ' The first control in cboPackageSN's container receives the entry. After the
            ' cancelled login it still expects a box, so PL-0001 fails the BX-#### pattern.
            d.Enter(d.Control(Of Control)("cboPackageSN").Parent.Controls(0).Name, "PL-0001")
            Assert.Equal(1000038, d.LastError)
            Assert.Null(Held("2"))
            OpenBoxAsSupervisor(d, "cmdOpenBox")
            Assert.Equal({"PL-0001", "PL-0002"}, d.Control(Of ComboBox)("cboPalletSN").Items.Cast(Of String))
            d.Choose("cboPalletSN", "PL-0001")
            ' Choosing PL-0001 previews its boxes, and taking it continues in its open box
            ' BX-0102.
            Assert.Equal({"BX-0101", "BX-0102"}, d.Control(Of ListBox)("lsbPackedUnit").Items.Cast(Of String))
            d.Click("cmdOpenBox")
            ' The pallet task closes by itself: the pallet is held.
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal({"BX-0102", "PL-0001", "PL-0001"}, {Held("1"), Held("2"), Held("MULTIPACK_PALLET")})
        End Using
    End Sub

    <Fact>
    Public Sub MultiPackSN_Reset_DropsTheHeldPackagesAndStartsAgain()
        Using d As New StationDriver(Data, "MULTI")
            d.Enter("cboPackageSN", "BX-3001")
            ' The reset drops the box just created from key "1" and from Packages, and returns to
            ' the box caption.
            d.Click("cmdReset")
            Assert.Equal("Box", d.Control(Of Label)("lblPackageSN").Text)
            Assert.Null(UtilityMgr.GetCustomData("1"))
            Assert.Equal(0, d.Form.Packages.Count)
        End Using
    End Sub

    <Fact>
    Public Sub MultiPackGenSN_NewSerialNumber_CreatesThePalletAndTheAutoTaskItsBox()
        Using d As New StationDriver(Data, "GEN")
            ' The first task, level 2 with AUTOGENERATESN FALSE, generates PL-5001 from PAL when
            ' the button is clicked. The level-1 task then generates BX-5001 by itself.
            d.Click("cmdGenSN")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal({"BX-5001", "PL-5001"}, {Held("1"), Held("2")})
            Assert.Equal({1, 2}, {PackageMgr.GetPackage("BX-5001").Stage, PackageMgr.GetPackage("PL-5001").Stage})
            ' PACKLEVEL1 holds the box serial as a string, not the Package.
            Assert.Equal("BX-5001", UtilityMgr.GetCustomData("PACKLEVEL1"))
            Assert.NotNull(UtilityMgr.GetCustomData("AUTOGENERATESN"))
        End Using
        ' With no level or auto-generate setting, New Serial Number generates a box.
        Using d As New StationDriver(Data, "GENNOLEVEL")
            d.Click("cmdGenSN")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal(1, PackageMgr.GetPackage("BX-5001").Stage)
            Assert.Equal("BX-5001", Held("1"))
        End Using
    End Sub

    <Fact>
    Public Sub MultiPackGenSN_OpenBox_TakesAnOpenPalletWithBothLevelsOnTheInfoPanel()
        Using d As New StationDriver(Data, "GEN")
            ' A refused login takes the pallet box away again.
            d.Answers.Enqueue("Cancel")
            ' A cancelled login on cmdOpenOK hides pnlOpenPack again.
            d.Click("cmdOpenOK")
            Assert.False(d.Control(Of Panel)("pnlOpenPack").Visible)
            OpenBoxAsSupervisor(d, "cmdOpenOK")
            Assert.Equal({"PL-0001", "PL-0002"}, d.Control(Of ComboBox)("cboPalletSN").Items.Cast(Of String))
            d.Choose("cboPalletSN", "PL-0001")
            d.Click("cmdOpenOK")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal({"BX-0102", "PL-0001", "PL-0001"}, {Held("1"), Held("2"), Held("MULTIPACK_PALLET")})
            ' The info panel lists both the box and the pallet.
            Assert.Contains("Package: BX-0102", PackInfo())
            Assert.Contains("Package: PL-0001", PackInfo())
        End Using
    End Sub

    <Fact>
    Public Sub MultiPackGenSN_Reset_ReturnsToNewSerialNumber()
        Using d As New StationDriver(Data, "GEN")
            OpenBoxAsSupervisor(d, "cmdOpenOK")
            Dim before = d.Form
            ' The reset builds a new form instance showing the generate panel, and drops the
            ' pallet held under "2".
            d.Click("cmdReset")
            Assert.NotSame(before, d.Form)
            Assert.True(d.Control(Of Panel)("pnlGenSN").Visible)
            Assert.False(d.Control(Of Panel)("pnlOpenPack").Visible)
            Assert.Null(UtilityMgr.GetCustomData("2"))
        End Using
    End Sub
End Class
