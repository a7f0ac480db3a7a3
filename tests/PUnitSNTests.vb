' Panels by scan and depanelizing: frmPUnitSN with clsDepanel, run through the example host.
Imports FlexFlow
Imports Input

''' <summary>
''' Each test opens a StationDriver on the shared Data for one station and drives the forms by
''' typing into controls and clicking. It then reads the outcome back through UtilityMgr custom
''' data, UnitMgr and the form that is showing.
''' </summary>
Public Class PUnitSNTests
    ''' <summary>
    ''' Builds one collection element with a value element for each argument. For example, C("X",
    ''' "a", "b") gives "&lt;collection
    ''' name='X'&gt;&lt;value&gt;a&lt;/value&gt;&lt;value&gt;b&lt;/value&gt;&lt;/collection&gt;".
    ''' C("X", "") gives one empty value, not an empty collection. Nothing is escaped, so names and
    ''' values must not hold quotes or angle brackets.
    ''' </summary>
    Private Shared Function C(ByVal name As String, ParamArray values As String()) As String
        Return "<collection name='" & name & "'>" & String.Concat(values.Select(Function(v) "<value>" & v & "</value>")) & "</collection>"
    End Function

    ''' <summary>A station: frmPN first when withPN, then frmPUnitSN with the settings ("NAME=value")
    ''' and lists given, then frmMachine, which waits, so the unit handed on can be seen.</summary>
    Private Shared Function Station(ByVal name As String, ByVal withPN As Boolean, ByVal lists As String, ParamArray settings As String()) As String
        ' Each setting is split at "=" and only the first two pieces are used, so a value that
        ' contains "=" would be cut short. "PANELTYPE=Scan Panel SN" becomes name PANELTYPE with
        ' value "Scan Panel SN". Every frmPUnitSN task gets the same two patterns: panels must
        ' match P-*, and boards must match B-* or P-*.
        Return "<station name='" & name & "' line='1' employee='operator'>" &
            If(withPN, "<task form='Input.frmPN'><setting name='AUTORUN' value='FALSE'/><setting name='ALLOWRESETPN' value='TRUE'/></task>", "") &
            "<task form='Input.frmPUnitSN'>" & String.Concat(settings.Select(Function(s) "<setting name='" & s.Split("="c)(0) & "' value='" & s.Split("="c)(1) & "'/>")) &
            lists & C("UNITPATTERN", "P-*") & C("BOARDUNITPATTERN", "B-*", "P-*") & "</task><task form='Input.frmMachine'/></station>"
    End Function

    ''' <summary>
    ''' Lists for stations where boards are generated: two boards of part BRD, any revision, with
    ''' serials from format BSN. BSN has prefix B-, three digits and next 1, so the first two boards
    ''' are B-001 and B-002. "&lt;value&gt;2&lt;/value&gt;" occurs only once here, which is why the
    ''' TB station's Replace changes only the board count.
    ''' </summary>
    Private Shared ReadOnly Gen As String = C("ScanPNOofBOARD", "2") & C("ScanPBoardPART", "BRD") & C("ScanPBoardPARTREVISION", "*") &
        C("ScanPBoardSNFORMAT", "BSN") & C("ScanPBoardMASK", "") & C("ScanPBOARDFORMAT", "") & C("ScanPBOARDUD", "MAIN") & C("ScanPBOARDUDreserved", "Kind")
    ''' <summary>
    ''' Lists for stations where the boards are scanned rather than generated: two boards of BRD
    ''' revision A.
    ''' </summary>
    Private Shared ReadOnly Scan As String = C("SCANnoOfBOARD", "2") & C("SCANBOARDPART", "BRD") & C("SCANBOARDPARTREVISION", "A") &
        C("ScanBOARDUD", "MAIN") & C("ScanBOARDUDreserved", "Kind")
    ''' <summary>
    ''' Board lists under M_ names, used by the ONLY and DEPONLY stations, which pass no PANELTYPE
    ''' setting.
    ''' </summary>
    Private Shared ReadOnly Only As String = C("M_SCANBOARD", "2") & C("M_SCANBOARDPART", "BRD") & C("M_SCANBOARDPARTREVISION", "A") &
        C("M_ScanBOARDUD", "MAIN") & C("M_ScanPBOARDUDreserved", "Kind")
    ''' <summary>
    ''' Passed as a setting, this becomes PANELTYPE with the value "Scan Panel SN".
    ''' </summary>
    Private Const SP As String = "PANELTYPE=Scan Panel SN"

    ''' <summary>
    ''' The operator holds no rights, while the supervisor may reset part number and production
    ''' order. DEPGEN renames every "'Scan" collection to "'m_Scan", and GET has no lists at all.
    ''' SUB has PNL as its child, so PNL has a parent part and PNL4 has none. P-X and P-4 carry a
    ''' CrossBoardSeq detail of "2,". Q-5 is a four-board PNL4 with one board, B-5A. P-BOX lies in
    ''' package BOX-1, P-R is routed to ELSEWHERE, P-F already has two boards and P-H has one.
    ''' </summary>
    Private Shared ReadOnly Data As String = "<flexflow><line id='1' description='Line 1'/>
  <employee id='7' name='operator' password='op'/>
  <employee id='8' name='supervisor' password='sup'>
    <right type='Station' section='UnitCreation' operation='ResetPartNumber'/>
    <right type='Station' section='UnitCreation' operation='ResetProductionOrder'/>
  </employee>" &
        Station("GEN", True, Gen, SP, "GETPANELBOARDTYPE=TRUE") &
        Station("SCAN", True, Scan, SP, "GETPANELBOARDTYPE=FALSE", "CHANGESNINPUTNAME=TRUE", "SNTEXTCAPTION=Board please") &
        Station("ONLY", False, Only) &
        Station("DEP", False, Gen, SP, "GETPANELBOARDTYPE=TRUE", "FILLPANEL=TRUE", "GetPartFromPS=TRUE", "SKIPGENCROSSSN=TRUE") &
        Station("DEPSCAN", False, Scan, SP, "GETPANELBOARDTYPE=FALSE", "FILLPANEL=TRUE") &
        Station("DEPONLY", False, Only, "FILLPANEL=TRUE") &
        Station("TB", False, Gen.Replace("<value>2</value>", "<value>4</value>"), SP, "GETPANELBOARDTYPE=TRUE", "FILLPANEL=TRUE", "PanelConsumptionVeri=TRUE", "BlockContainedMU=TRUE") &
        Station("DEPGEN", False, Gen.Replace("'Scan", "'m_Scan"), "FILLPANEL=TRUE", "GETBOARDTYPE=TRUE") &
        Station("GET", False, "", "FILLPANEL=TRUE", "SCANPANELORBOARD=TRUE") & "
  <family name='Panels' status='ACTIVE'>
    <part number='PNL' revision='A' status='ACTIVE'><detail key='BoardQty' value='2'/></part>
    <part number='PNL4' revision='A' status='ACTIVE'><detail key='BoardQty' value='4'/></part>
    <part number='BRD' revision='A' status='ACTIVE'/>
    <part number='SUB' revision='B' status='ACTIVE'><child number='PNL' revision='A'/></part>
  </family>
  <order id='1' number='PO-1' part='PNL' revision='A' quantity='10' status='ACTIVE'/>
  <label code='1200261' text='Panel Serial Number'/>
  <label code='6000001' text='Top Panel Serial Number'/>
  <format name='BSN' prefix='B-' digits='3' next='1'/>
  <package serial='BOX-1' stage='1' status='OPEN'/>
  <unit serial='P-1' part='PNL' revision='A'/>
  <unit serial='P-2' part='PNL' revision='A'/>
  <unit serial='P-X' part='PNL' revision='A'><detail key='CrossBoardSeq' value='2,'/></unit>
  <unit serial='P-4' part='PNL4' revision='A'><detail key='CrossBoardSeq' value='2,'/></unit>
  <unit serial='Q-5' part='PNL4' revision='A'/>
  <unit serial='B-5A' part='BRD' revision='A' panel='Q-5'/>
  <unit serial='P-BOX' part='PNL' revision='A' package='BOX-1'/>
  <unit serial='P-R' part='PNL' revision='A' nextstation='ELSEWHERE'/>
  <unit serial='P-F' part='PNL' revision='A'/>
  <unit serial='B-F1' part='BRD' revision='A' panel='P-F'/>
  <unit serial='B-F2' part='BRD' revision='A' panel='P-F'/>
  <unit serial='P-H' part='PNL' revision='A'/>
  <unit serial='B-H1' part='BRD' revision='A' panel='P-H'/>
</flexflow>"

    ''' <summary>
    ''' GEN and SCAN open on frmPN, so the Panels family and part PNL_A are chosen first. The other
    ''' stations open on frmPUnitSN directly, and the assert makes every test start from that form
    ''' either way.
    ''' </summary>
    Private Shared Function Driver(ByVal station As String) As StationDriver
        Dim d As New StationDriver(Data, station)
        If TypeOf d.Form Is frmPN Then
            d.Choose("cboPNFamily", "Panels")
            d.Enter("cboPN", "PNL_A")
        End If
        Assert.IsType(Of frmPUnitSN)(d.Form)
        Return d
    End Function

    ''' <summary>
    ''' The key must hold a UnitCollection. The result keeps the collection's order, which the
    ''' asserts compare against exactly.
    ''' </summary>
    Private Shared Function Serials(ByVal key As String) As String()
        Return CType(UtilityMgr.GetCustomData(key), UnitCollection).Select(Function(u) u.SerialNumber).ToArray()
    End Function

    ''' <summary>
    ''' Serials of the panel's children in the order GetChildren returns them. The asserts compare
    ''' these in order too.
    ''' </summary>
    Private Shared Function Children(ByVal panel As String) As String()
        Return UnitMgr.GetUnit(panel).GetChildren().Select(Function(u) u.SerialNumber).ToArray()
    End Function

    <Fact>
    Public Sub NewPanelScanned_ItsBoardsAreGeneratedAndItIsHandedOn()
        Using d = Driver("GEN")
            Assert.NotNull(d.Control(Of Button)("btnContinue").Image)
            Assert.Equal("Panel Serial Number", d.Control(Of Label)("lblUnitSN").Text)
            ' The lower-case entry is stored as P-NEW, and the assert below checks that.
            d.Enter("txtUnitSN", "p-new")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal("P-NEW", d.Form.Unit.SerialNumber)
            Assert.Equal("PNL", d.Form.Unit.Part.PartNumber)
            ' Boards come from the BSN format, so a fresh panel gets B-001 and B-002. The
            ' generated boards are both the print list and the new panel's children.
            Assert.Equal({"B-001", "B-002"}, Serials("PRINTPANELSERIALNUMBER"))
            Assert.Equal({"B-001", "B-002"}, Children("P-NEW"))
            Assert.Equal("BRD", UnitMgr.GetUnit("B-001").Part.PartNumber)
        End Using
    End Sub

    <Fact>
    Public Sub UnitWithBoards_IsHandedOnAsItIs()
        Using d = Driver("GEN")
            ' P-F already has boards B-F1 and B-F2. It is handed on as it is, with SNTYPE "ANY",
            ' and no print list is stored.
            d.Enter("txtUnitSN", "P-F")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal("P-F", d.Form.Unit.SerialNumber)
            Assert.Same(d.Form.Unit, UtilityMgr.GetCustomData("UNIT"))
            Assert.Equal("ANY", UtilityMgr.GetCustomData("SNTYPE"))
            Assert.Null(UtilityMgr.GetCustomData("PRINTPANELSERIALNUMBER"))
        End Using
    End Sub

    <Fact>
    Public Sub PanelThenEachBoard_MakeThePanel()
        Using d = Driver("SCAN")
            ' With GETPANELBOARDTYPE=FALSE the boards are scanned. CHANGESNINPUTNAME swaps the
            ' input caption to the SNTEXTCAPTION value once the panel is accepted.
            d.Enter("txtUnitSN", "P-NEW")
            Assert.Equal("Board please", d.Control(Of Label)("lblUnitSN").Text)
            d.Enter("txtUnitSN", "B-71")
            ' One board of the two configured is in, so the form keeps waiting. The second board
            ' completes the panel.
            Assert.IsType(Of frmPUnitSN)(d.Form)
            d.Enter("txtUnitSN", "B-72")
            Assert.Equal("P-NEW", d.Form.Unit.SerialNumber)
            Assert.Same(d.Form.Unit, UtilityMgr.GetCustomData("UNIT"))
            Assert.Equal({"B-71", "B-72"}, Children("P-NEW"))
        End Using
    End Sub

    <Fact>
    Public Sub BoardScans_PatternExistingAndTwiceAreRefused()
        Using d = Driver("SCAN")
            ' X-1 matches neither pattern. The refusal is the same before a panel is scanned and
            ' after one, as X-2 shows.
            d.Enter("txtUnitSN", "X-1")
            Assert.Equal(1000038, d.LastError)
            d.Enter("txtUnitSN", "P-NEW")
            d.Enter("txtUnitSN", "X-2")
            Assert.Equal(1000038, d.LastError)
            ' B-F1 already belongs to panel P-F.
            d.Enter("txtUnitSN", "B-F1")
            Assert.Equal(1000099, d.LastError)
            ' LastCode is cleared so that the next assert proves P-F raises 1000099 itself, rather
            ' than the code carrying over from B-F1.
            ErrorMessage_Form.frmErrorMessage.LastCode = 0
            d.Enter("txtUnitSN", "P-F")
            Assert.Equal(1000099, d.LastError)
            d.Enter("txtUnitSN", "B-71")
            ' A board scanned twice is refused with 1000101 and listed only once in lstBoardSN.
            d.Enter("txtUnitSN", "B-71")
            Assert.Equal(1000101, d.LastError)
            Assert.Equal({"B-71"}, d.Control(Of ListBox)("lstBoardSN").Items.Cast(Of String))
            d.Enter("txtUnitSN", "B-72")
            Assert.Equal({"B-71", "B-72"}, Children("P-NEW"))
        End Using
    End Sub

    <Fact>
    Public Sub BoardsOnly_GetAPanelOfTheirOwn()
        Using d = Driver("ONLY")
            ' Without PANELTYPE only boards are scanned. After the second board a panel is made
            ' for them, and UnitMgr.GetPanel finds that panel from a board, while the form's part
            ' is the board part BRD.
            d.Enter("txtUnitSN", "B-81")
            d.Enter("txtUnitSN", "B-82")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Same(UnitMgr.GetPanel("B-81"), d.Form.Unit)
            Assert.Equal({"B-81", "B-82"}, d.Form.Unit.GetChildren().Select(Function(u) u.SerialNumber))
            Assert.Equal("BRD", d.Form.Part.PartNumber)
        End Using
    End Sub

    <Fact>
    Public Sub EmptyInputRoutingAndCloseBox()
        Using d = Driver("GEN")
            ' An empty entry gives 1000012. P-R is routed to another station and gives 1000020; no
            ' boards are generated for it, so B-001 does not exist.
            d.Enter("txtUnitSN", "")
            Assert.Equal(1000012, d.LastError)
            d.Enter("txtUnitSN", "P-R")
            Assert.Equal(1000020, d.LastError)
            Assert.Null(UnitMgr.GetUnit("B-001"))
            ' The typed command "close box" sets CLOSEBOX to "TRUE" and hands on to frmMachine
            ' without any unit.
            d.Enter("txtUnitSN", "close box")
            Assert.Equal("TRUE", UtilityMgr.GetCustomData("CLOSEBOX"))
            Assert.IsType(Of frmMachine)(d.Form)
        End Using
    End Sub

    <Fact>
    Public Sub Depanelize_BoardsGetTheParentPartAndCrossBoardsAreSkipped()
        Using d = Driver("DEP")
            ' FILLPANEL depanelizes the scanned panel. With GetPartFromPS the boards get the
            ' parent part SUB instead of BRD; the test checks this on B-002.
            d.Enter("txtUnitSN", "P-1")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal("P-1", d.Form.Unit.SerialNumber)
            Assert.Equal({"B-001", "B-002"}, Serials("PRINTPANELSERIALNUMBER"))
            Assert.Equal({"B-001", "B-002"}, Children("P-1"))
            Assert.Equal("SUB", UnitMgr.GetUnit("B-002").Part.PartNumber)
            ' The reload and pump bring the panel form back for the next panel, and the BSN
            ' counter continues at B-003.
            d.Form.ReloadDefaultTaskGroup()
            d.Pump()
            ' P-X has a cross board: SKIPGENCROSSSN generates one board less.
            d.Enter("txtUnitSN", "P-X")
            ' P-X has CrossBoardSeq "2,", so one of its two boards is skipped. Only B-003 is
            ' generated.
            Assert.Equal({"B-003"}, Children("P-X"))
        End Using
    End Sub

    <Fact>
    Public Sub Depanelize_RefusesPanelWithBoardsNoParentPartAndTooManyBoards()
        Using d = Driver("DEP")
            ' P-F already has boards and gives 1000183. P-4 is a PNL4, which has no parent part
            ' and needs four boards where two are configured; it gives 1000224 and gets no
            ' children.
            d.Enter("txtUnitSN", "P-F")
            Assert.Equal(1000183, d.LastError)
            d.Enter("txtUnitSN", "P-4")
            Assert.Equal(1000224, d.LastError)
            Assert.Empty(Children("P-4"))
            ' The next panel starts afresh, without P-4's cross board.
            d.Enter("txtUnitSN", "P-1")
            Assert.Equal({"B-001", "B-002"}, Children("P-1"))
            ' A board serial taken already: the depanelize fails and P-2 is not handed on.
            d.Form.ReloadDefaultTaskGroup()
            d.Pump()
            ' B-003 is the next serial the BSN format would give, so creating it here makes the
            ' generated board clash.
            UnitMgr.CreateUnit("B-003", "SerialNumber", PartMgr.GetPart("BRD", "A"), Nothing)
            d.Enter("txtUnitSN", "P-2")
            ' The failed depanelize leaves the panel form showing and P-2 without children.
            Assert.IsType(Of frmPUnitSN)(d.Form)
            Assert.Empty(Children("P-2"))
        End Using
    End Sub

    <Fact>
    Public Sub DepanelizeScanned_BoardsJoinTheExistingPanel()
        Using d = Driver("DEPSCAN")
            ' P-9 does not exist. It gives 1000184 and is not created.
            d.Enter("txtUnitSN", "P-9")
            Assert.Equal(1000184, d.LastError)
            Assert.Null(UnitMgr.GetUnit("P-9"))
            ' The next panel starts afresh: it is validated again.
            d.Enter("txtUnitSN", "P-4")
            ' Both boards are scanned before 1000226 is raised for P-4. P-4's BoardQty is 4 while
            ' two boards are configured, so nothing is attached.
            d.Enter("txtUnitSN", "B-91")
            d.Enter("txtUnitSN", "B-92")
            Assert.Equal(1000226, d.LastError)
            Assert.IsType(Of frmPUnitSN)(d.Form)
            Assert.Empty(Children("P-4"))
            ' No rescan can fit P-4: the form starts afresh for the next panel.
            d.Enter("txtUnitSN", "P-2")
            d.Enter("txtUnitSN", "B-21")
            d.Enter("txtUnitSN", "B-22")
            Assert.Equal("P-2", d.Form.Unit.SerialNumber)
            ' On this station the print list is the scanned boards themselves, not generated
            ' serials.
            Assert.Equal({"B-21", "B-22"}, Serials("PRINTPANELSERIALNUMBER"))
            Assert.Equal({"B-21", "B-22"}, Children("P-2"))
        End Using
    End Sub

    <Fact>
    Public Sub DepanelizeByBoards_TheFirstMustBeABoardOfThePanel()
        Using d = Driver("DEPONLY")
            ' B-99 is no unit at all, so it gives 1000184.
            d.Enter("txtUnitSN", "B-99")
            Assert.Equal(1000184, d.LastError)
            ' Q-5 needs more boards than configured: refused, and the form starts afresh.
            d.Enter("txtUnitSN", "B-5A")
            d.Enter("txtUnitSN", "B-77")
            Assert.Equal(1000226, d.LastError)
            ' B-H1 already sits on P-H, so the panel comes from that board and B-H2 is added as
            ' its second board.
            d.Enter("txtUnitSN", "B-H1")
            d.Enter("txtUnitSN", "B-H2")
            Assert.Equal("P-H", d.Form.Unit.SerialNumber)
            Assert.Equal({"B-H1", "B-H2"}, Children("P-H"))
            Assert.Equal({"B-H1", "B-H2"}, Serials("PRINTPANELSERIALNUMBER"))
        End Using
    End Sub

    <Fact>
    Public Sub DepanelizeByOneBoard_TheOthersAreGenerated()
        Using d = Driver("DEPGEN")
            ' Q-5 needs 4 boards, more than the 2 configured: refused, and the form starts afresh.
            d.Enter("txtUnitSN", "B-5A")
            Assert.Equal(1000226, d.LastError)
            Assert.IsType(Of frmPUnitSN)(d.Form)
            ' B-H1 identifies P-H, and the remaining board is generated from BSN as B-001.
            d.Enter("txtUnitSN", "B-H1")
            Assert.Equal("P-H", d.Form.Unit.SerialNumber)
            Assert.Equal({"B-H1", "B-001"}, Children("P-H"))
        End Using
    End Sub

    <Fact>
    Public Sub TopAndBottomPanels_TheSecondSideIsPrintedThroughContinue()
        Using d = Driver("TB")
            ' The panel label uses label 6000001 here. With a board count of 4, the boards are
            ' shared across top and bottom panels.
            Assert.Equal("Top Panel Serial Number", d.Control(Of Label)("lblUnitSN").Text)
            ' P-9 is no known unit, and as a top panel it gives 1000140.
            d.Enter("txtUnitSN", "P-9")
            Assert.Equal(1000140, d.LastError)
            d.Enter("txtUnitSN", "P-1")
            Assert.True(d.Control(Of TextBox)("txtBottomPanel").Visible)
            ' An empty bottom panel gives 1000225, and the bottom box stays open for another try.
            d.Enter("txtBottomPanel", "")
            Assert.Equal(1000225, d.LastError)
            d.Enter("txtBottomPanel", "P-2")
            Assert.IsType(Of frmMachine)(d.Form)
            ' The first print list is the top panel with B-001 and B-002. The bottom panel P-2
            ' receives B-003 and B-004.
            Assert.Equal({"P-1", "B-001", "B-002"}, Serials("PRINTPANELSERIALNUMBER"))
            Assert.Equal({"B-003", "B-004"}, Children("P-2"))
            ' After closing the machine form, the form comes back showing only Continue. The print
            ' list now holds the top panel with the bottom panel's boards.
            d.Form.CloseSubForm()
            d.Pump()
            Assert.True(d.Control(Of Button)("btnContinue").Visible)
            Assert.False(d.Control(Of TextBox)("txtUnitSN").Visible)
            Assert.Equal({"P-1", "B-003", "B-004"}, Serials("PRINTPANELSERIALNUMBER"))
            d.Click("btnContinue")
            Assert.IsType(Of frmMachine)(d.Form)
            d.Form.CloseSubForm()
            d.Pump()
            ' Once Continue has handed the second side on, the next return shows serial input
            ' again.
            Assert.True(d.Control(Of TextBox)("txtUnitSN").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Verification_RefusesBottomPanelsItCannotConsumeAndPackedPanels()
        Using d = Driver("TB")
            ' The candidates are an unknown unit, the top panel itself, a panel that already has
            ' boards, and a panel that lies in a package.
            For Each bottom In {"P-9", "P-1", "P-F", "P-BOX"}
                d.Enter("txtUnitSN", "P-1")
                d.Enter("txtBottomPanel", bottom)
                ' The message for the packed panel contains "packed". The others contain "ottom
                ' panel", a match that holds whether the word is capitalised or not.
                Assert.Contains(If(bottom = "P-BOX", "packed", "ottom panel"), ErrorMessage_Form.frmErrorMessage.LastMessage)
                ' The form starts again from the top panel.
                Assert.False(d.Control(Of TextBox)("txtBottomPanel").Visible)
                Assert.Equal("", d.Control(Of TextBox)("txtUnitSN").Text)
            Next
            ' Every bottom panel was refused, so P-1 never received boards.
            Assert.Empty(Children("P-1"))
        End Using
    End Sub

    <Fact>
    Public Sub Retrieve_GivesBackTheBoardsOfAPanelOrOfABoardsPanel()
        Using d = Driver("GET")
            ' With SCANPANELORBOARD an unknown unit gives 1000227, and P-1, which has no boards,
            ' gives 1000228.
            d.Enter("txtUnitSN", "P-9")
            Assert.Equal(1000227, d.LastError)
            d.Enter("txtUnitSN", "P-1")
            Assert.Equal(1000228, d.LastError)
            ' Q-5 exists but matches neither P-* nor B-*.
            d.Enter("txtUnitSN", "Q-5")
            Assert.Equal(1000038, d.LastError)
            Assert.IsType(Of frmPUnitSN)(d.Form)
            ' A board gives back its panel P-F together with all of that panel's boards.
            d.Enter("txtUnitSN", "B-F2")
            Assert.Equal("P-F", d.Form.Unit.SerialNumber)
            Assert.Equal({"B-F1", "B-F2"}, Serials("PRINTPANELSERIALNUMBER"))
            Assert.Equal({"B-F1", "B-F2"}, Children("P-F"))
        End Using
    End Sub

    <Fact>
    Public Sub ClsDepanel_ErrorsAndNonZeroReturnsGiveNothingOrAnEmptyCollection()
        Using d = Driver("GET")
            Dim dp As New clsDepanel, failed As Boolean
            ' P-1 is a PNL, which SUB contains. P-4 is a PNL4, which no part contains, and id -1
            ' matches no unit; both give Nothing.
            Assert.Equal("SUB", dp.GetParentPart(UnitMgr.GetUnit("P-1").ID).PartNumber)
            Assert.Null(dp.GetParentPart(UnitMgr.GetUnit("P-4").ID))
            Assert.Null(dp.GetParentPart(-1))
            ' With no builder, and with an unknown panel, Depanelize returns an empty collection
            ' and sets failed. The second call's message names the panel.
            Assert.Equal(0, dp.Depanelize("P-1", "", Nothing, False, 7, False, True, False, False, "", "", failed, False).Count)
            Assert.True(failed)
            Assert.Equal(0, dp.Depanelize("P-9", "", New PanelBuilder, False, 7, False, False, False, False, "", "", failed, False).Count)
            Assert.True(failed)
            Assert.Contains("P-9", ErrorMessage_Form.frmErrorMessage.LastMessage)
        End Using
    End Sub

    <Fact>
    Public Sub ResetPNAndPO_NeedTheRightOrALogin()
        Using d = Driver("SCAN")
            d.Enter("txtUnitSN", "P-NEW")
            ' Each queued answer is consumed by the login prompt that the next click raises. A
            ' cancelled login gives 1000006.
            d.Answers.Enqueue("Cancel")
            d.Click("lblSelectPN")
            Assert.Equal(1000006, d.LastError)
            d.Answers.Enqueue("operator/op")
            d.Click("lblSelectPN")
            ' The operator lacks the right and gets 1000007. The caption shows the scanned panel
            ' is still in progress.
            Assert.Equal(1000007, d.LastError)
            Assert.Equal("Board please", d.Control(Of Label)("lblUnitSN").Text)
            d.Answers.Enqueue("supervisor/sup")
            d.Click("lblSelectPN")
            ' The part is asked for again.
            Assert.IsType(Of frmPN)(d.Form)
            Assert.Null(d.Form.Part)
            d.Form.Part = PartMgr.GetPart("PNL", "A")
            d.Form.ProductionOrder = ProductionOrderMgr.GetProductionOrder("PO-1")
            ' The flag is set directly so that the reloaded form offers the production order
            ' reset.
            UtilityMgr.AddCustomData("ALLOWRESETPO", "TRUE")
            d.Form.ReloadDefaultTaskGroup()
            d.Pump()
            Assert.False(d.Control(Of Button)("lblSelectPN").Visible)
            d.Answers.Enqueue("supervisor/sup")
            d.Click("lblSelectPO")
            ' The supervisor's reset consumes ALLOWRESETPO and clears the production order, while
            ' the panel form stays.
            Assert.Null(UtilityMgr.GetCustomData("ALLOWRESETPO"))
            Assert.Null(d.Form.ProductionOrder)
            Assert.IsType(Of frmPUnitSN)(d.Form)
        End Using
    End Sub

    <Fact>
    Public Sub ResetAndResetUnitDetail()
        Using d = Driver("SCAN")
            UtilityMgr.AddCustomData("ALLOWRESETBUD", "TRUE")
            ' A package stored under key "1" is shown in the header after the reload.
            UtilityMgr.AddCustomData("1", PackageMgr.GetPackage("BOX-1"))
            d.Form.ReloadDefaultTaskGroup()
            d.Pump()
            Assert.Equal("BOX-1", d.Control(Of Label)("lblHeader").Text)
            d.Click("cmdResetBUD")
            ' Resetting the unit detail disables its own button and sets ISRESETBUD.
            Assert.False(d.Control(Of Button)("cmdResetBUD").Enabled)
            Assert.True(CBool(UtilityMgr.GetCustomData("ISRESETBUD")))
            d.Enter("txtUnitSN", "P-NEW")
            d.Click("cmdReset")
            ' cmdReset sets RESET to "TRUE" and drops the held package under "1".
            Assert.Equal("TRUE", UtilityMgr.GetCustomData("RESET"))
            Assert.Null(UtilityMgr.GetCustomData("1"))
            ' The reload shows the form again: ISRESETBUD is gone, the panel in progress too.
            Assert.Null(UtilityMgr.GetCustomData("ISRESETBUD"))
            Assert.Equal("Panel Serial Number", d.Control(Of Label)("lblUnitSN").Text)
            UtilityMgr.AddCustomData("FULLRESETUNITSN", "TRUE")
            d.Enter("txtUnitSN", "P-NEW")
            d.Click("cmdReset")
            ' FULLRESETUNITSN is consumed by the reset, and the panel caption is shown again.
            Assert.Null(UtilityMgr.GetCustomData("FULLRESETUNITSN"))
            Assert.Equal("Panel Serial Number", d.Control(Of Label)("lblUnitSN").Text)
        End Using
    End Sub
End Class
