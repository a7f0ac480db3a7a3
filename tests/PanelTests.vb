' The panel tasks: generate panels with their boards, generate units, scan panels and boards, run
' through the example host.
Imports System.Reflection
Imports FlexFlow
Imports Input

''' <summary>
''' Drives the panel-building forms through StationDriver against the XML in Data, one station per
''' scenario. PGEN and MPGEN generate serials from formats, SCAN, SCANGEN and BOARDS take scanned
''' serials, and PGENBAD runs frmPN before a generation task that carries only a board count. Each
''' fact starts its station through Start, which sets the part the way frmPN would, then types into
''' controls and pumps the driver. It then checks units through UnitMgr, custom data through
''' UtilityMgr and the type of the current form. Variants of the data come from string Replace on
''' Data, so the replaced markers must stay in the XML exactly as written.
''' </summary>
Public Class PanelTests
    ''' <summary>
    ''' Formats P, A, B and U all have three digits and start at 1, so the first serials the tests
    ''' expect are P001, A001, B001 and U001. GENRATEPANEL is TRUE for every part except PNL-2,
    ''' which has its own FALSE setting. The board collections run in parallel, giving two BRD-A
    ''' boards on TOP and one BRD-B on BOTTOM. The text "&lt;unit serial='SP1'" is the anchor that
    ''' tests replace to add units ahead of SP1; SP9 carries a next station of TEST.
    ''' </summary>
    Private Const Data As String = "
<flexflow>
  <line id='1' description='Line 1'/>
  <employee id='1' name='operator' password='op'/>
  <employee id='2' name='supervisor' password='sup'>
    <right type='Station' section='UnitCreation' operation='ResetPartNumber'/>
    <right type='Station' section='UnitCreation' operation='ResetProductionOrder'/>
  </employee>
  <station name='PGEN' line='1' employee='operator'>
    <task form='Input.frmPGenSN'>
      <setting name='GENRATEPANEL' value='TRUE'/>
      <setting name='GENRATEPANEL' part='PNL-2' value='FALSE'/>
      <setting name='SNFORMAT' value='P'/>
      <setting name='MAXGENSN' value='3'/>
      <collection name='GenNOofBOARD'><value>2</value><value>1</value></collection>
      <collection name='GenBOARDPART'><value>BRD-A</value><value>BRD-B</value></collection>
      <collection name='GenBOARDPARTREVISION'><value>*</value><value>*</value></collection>
      <collection name='GenBOARDSNFORMAT'><value>A</value><value>B</value></collection>
      <collection name='GenBOARDMASK'><value/><value/></collection>
      <collection name='GenBOARDFORMAT'><value/><value/></collection>
      <collection name='GenPBOARDUD'><value>TOP</value><value>BOTTOM</value></collection>
      <collection name='GenPBOARDUDreserved'><value>SIDE</value><value>SIDE</value></collection>
    </task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='PGENBAD' line='1' employee='operator'>
    <task form='Input.frmPN'/>
    <task form='Input.frmPGenSN'><collection name='GenNOofBOARD'><value>1</value></collection></task>
  </station>
  <station name='MPGEN' line='1' employee='operator'>
    <task form='Input.frmMPGenSN'>
      <setting name='GENRATEPANEL' value='TRUE'/>
      <setting name='SNFORMAT' value='U'/>
      <collection name='GenNOofBOARD'><value>1</value></collection>
      <collection name='GenBOARDPART'><value>BRD-A</value></collection>
      <collection name='GenBOARDPARTREVISION'><value>*</value></collection>
      <collection name='GenBOARDSNFORMAT'><value>A</value></collection>
    </task>
  </station>
  <station name='SCAN' line='1' employee='operator'>
    <task form='Input.frmMPUnitSN'>
      <setting name='PANELTYPE' value='Scan Panel SN'/>
      <setting name='GETPANELBOARDTYPE' value='FALSE'/>
      <collection name='UNITPATTERN'><value>SP*</value></collection>
      <collection name='BOARDUNITPATTERN'><value>SA*</value><value>SB*</value></collection>
      <collection name='SCANnoOfBOARD'><value>2</value><value>1</value></collection>
      <collection name='SCANBOARDPART'><value>BRD-A</value><value>BRD-B</value></collection>
      <collection name='SCANBOARDPARTREVISION'><value></value><value></value></collection>
      <collection name='ScanBOARDUD'><value>TOP</value><value>BOTTOM</value></collection>
      <collection name='ScanBOARDUDreserved'><value>SIDE</value><value>SIDE</value></collection>
    </task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='SCANGEN' line='1' employee='operator'>
    <task form='Input.frmMPUnitSN'>
      <setting name='PANELTYPE' value='scan panel sn'/>
      <setting name='GETPANELBOARDTYPE' value='TRUE'/>
      <collection name='UNITPATTERN'><value>SP*</value></collection>
      <collection name='ScanPNOofBOARD'><value>2</value><value>1</value></collection>
      <collection name='ScanPBoardPART'><value>BRD-A</value><value>BRD-B</value></collection>
      <collection name='ScanPBoardPARTREVISION'><value></value><value></value></collection>
      <collection name='ScanPBoardSNFORMAT'><value>A</value><value>B</value></collection>
      <collection name='ScanPBoardMASK'><value/><value/></collection>
      <collection name='ScanPBOARDFORMAT'><value/><value/></collection>
      <collection name='ScanPBOARDUD'><value>TOP</value><value>BOTTOM</value></collection>
      <collection name='ScanPBOARDUDreserved'><value>SIDE</value><value>SIDE</value></collection>
    </task>
    <task form='Input.frmMachine'/>
  </station>
  <station name='BOARDS' line='1' employee='operator'>
    <task form='Input.frmMPUnitSN'>
      <collection name='UNITPATTERN'><value>SA*</value></collection>
      <collection name='BOARDUNITPATTERN'><value>SA*</value></collection>
      <collection name='M_SCANBOARD'><value>2</value></collection>
      <collection name='M_SCANBOARDPART'><value>BRD-A</value></collection>
      <collection name='M_SCANBOARDPARTREVISION'><value></value></collection>
      <collection name='M_ScanBOARDUD'><value>TOP</value></collection>
      <collection name='M_ScanPBOARDUDreserved'><value>SIDE</value></collection>
    </task>
    <task form='Input.frmMachine'/>
  </station>
  <family name='Panels' status='ACTIVE'>
    <part number='PNL-1' status='ACTIVE'/>
    <part number='PNL-2' status='ACTIVE'/>
    <part number='BRD-A' status='ACTIVE'/>
    <part number='BRD-B' status='ACTIVE'/>
  </family>
  <order id='1' number='PO-1' part='PNL-1' quantity='10' status='ACTIVE'/>
  <machine description='M1'/>
  <format name='P' prefix='P' digits='3' next='1'/>
  <format name='A' prefix='A' digits='3' next='1'/>
  <format name='B' prefix='B' digits='3' next='1'/>
  <format name='U' prefix='U' digits='3' next='1'/>
  <unit serial='SP1' part='PNL-1'/>
  <unit serial='SA1' part='BRD-A' panel='SP1'/>
  <unit serial='SA2' part='BRD-A' panel='SP1'/>
  <unit serial='SP9' part='PNL-1' nextstation='TEST'/>
  <label code='1200260' text='Board'/>
</flexflow>"

    ''' <summary>Starts the station with the part set, as frmPN leaves it.</summary>
    Private Shared Function Start(ByVal station As String, Optional ByVal part As String = "PNL-1", Optional ByVal xml As String = Data) As StationDriver
        Dim d As New StationDriver(xml, station)
        ' Passing an empty part leaves the form as the station opens it, which the no-part tests
        ' use to reach the checks made without a part or order.
        If part <> "" Then
            d.Form.Part = PartMgr.GetPart(part, "")
            ' Reloading after the part is set starts the task group again with the part in place,
            ' and Pump lets that reload run before the driver is returned.
            d.Form.ReloadDefaultTaskGroup()
            d.Pump()
        End If
        Return d
    End Function

    ''' <summary>The unit detail the host keeps for a board.</summary>
    Private Shared Function Detail(ByVal u As Unit, ByVal field As String) As String
        ' Details is a private instance field of Unit and is read by reflection, so renaming it
        ' breaks this helper at run time. A missing key gives Nothing, so a board without the
        ' detail fails the comparison in AssertBoards instead of throwing.
        Dim details = CType(GetType(Unit).GetField("Details", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(u), Dictionary(Of String, String))
        Return If(details.ContainsKey(field), details(field), Nothing)
    End Function

    Private Shared Function Serials(ByVal units As IEnumerable(Of Unit)) As String()
        Return units.Select(Function(u) u.SerialNumber).ToArray()
    End Function

    ''' <summary>Asserts the panel holds two BRD-A and one BRD-B boards with their unit details.</summary>
    Private Shared Sub AssertBoards(ByVal panel As Unit, ByVal a1 As String, ByVal a2 As String, ByVal b1 As String)
        ' Children are compared by position, so the two BRD-A boards must come before the BRD-B
        ' board, in the order of the board collections. The SIDE key matches the name in the
        ' UDreserved collections, and TOP or BOTTOM matches the values in the UD collections.
        Dim boards = panel.GetChildren()
        Assert.Equal({a1, a2, b1}, Serials(boards))
        Assert.Equal({"BRD-A", "BRD-A", "BRD-B"}, boards.Select(Function(u) u.Part.PartNumber))
        Assert.Equal({"TOP", "TOP", "BOTTOM"}, boards.Select(Function(u) Detail(u, "SIDE")))
    End Sub

    <Fact>
    Public Sub PGenSN_GeneratesTheCountOfPanelsWithTheirBoardsOverTheCycles()
        Using d = Start("PGEN")
            ' A count of 2 with board counts 2 and 1 means the first cycle builds P001 with A001,
            ' A002 and B001. It then moves on to frmMachine before any machine is picked.
            d.Enter("txtNoSN", "2")
            ' The first pass made panel P001 and handed it on; the next task waits for a machine.
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal("P001", d.Form.Unit.SerialNumber)
            AssertBoards(d.Form.Unit, "A001", "A002", "B001")
            ' The print collection holds three units after the first panel.
            Assert.Equal(3, CType(UtilityMgr.GetCustomData("PRINTPANELSERIALNUMBER"), UnitCollection).Count)
            ' Picking the machine ends frmMachine, and the pump lets the second cycle build P002
            ' with the next serial from each format. Control then comes back to frmPGenSN with
            ' SNQTY cleared and no P003 drawn.
            d.Enter("cboMachineID", "M1")
            d.Pump(1000)
            AssertBoards(UnitMgr.GetUnit("P002"), "A003", "A004", "B002")
            Assert.IsType(Of frmPGenSN)(d.Form)
            Assert.Null(UtilityMgr.GetCustomData("SNQTY"))
            Assert.Null(UnitMgr.GetUnit("P003"))
        End Using
        ' The second of three panels fails on an existing board; a count of 1 entered then builds one panel.
        Using d = Start("PGEN", xml:=Data.Replace("<unit serial='SP1'", "<unit serial='A003' part='BRD-A'/><unit serial='SP1'"))
            d.Enter("txtNoSN", "3")
            d.Enter("cboMachineID", "M1")
            d.Pump(500)
            Assert.Equal(0, UnitMgr.GetUnit("P002").GetChildren().Count)
            d.Enter("txtNoSN", "1")
            d.Pump(1000)
            AssertBoards(UnitMgr.GetUnit("P003"), "A005", "A006", "B002")
            Assert.Null(UnitMgr.GetUnit("P004"))
            Assert.IsType(Of frmPGenSN)(d.Form)
        End Using
    End Sub

    <Fact>
    Public Sub PGenSN_WithoutPanelSerial_HandsOnThePanelItsBoardsWereGivenTo()
        ' PNL-2 has GENRATEPANEL set to FALSE by its part setting, so no P serial is drawn. The
        ' unit handed to frmMachine is the panel that UnitMgr.GetPanel finds for board A001.
        Using d = Start("PGEN", "PNL-2")
            d.Enter("txtNoSN", "1")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Null(UnitMgr.GetUnit("P001"))
            Assert.Same(UnitMgr.GetPanel("A001"), d.Form.Unit)
            AssertBoards(d.Form.Unit, "A001", "A002", "B001")
        End Using
    End Sub

    <Fact>
    Public Sub PGenSN_GeneratedPanelSerialExists_YesSkipsItNoStops()
        ' P001 and P004 exist before the run. The first answer skips P001, which stays without
        ' boards, and P002 becomes the panel. In the second run P003 gets A003, A004 and B002,
        ' then the No given at the existing P004 ends the run before P005.
        Dim xml = Data.Replace("<unit serial='SP1'", "<unit serial='P001' part='PNL-1'/><unit serial='P004' part='PNL-1'/><unit serial='SP1'")
        Using d = Start("PGEN", xml:=xml)
            ' The queued answer is taken by the question raised when the generated P001 is found
            ' to exist already.
            d.Answers.Enqueue("Yes")
            d.Enter("txtNoSN", "1")
            Assert.Equal(0, UnitMgr.GetUnit("P001").GetChildren().Count)
            AssertBoards(d.Form.Unit, "A001", "A002", "B001")
            Assert.Equal("P002", d.Form.Unit.SerialNumber)
            d.Enter("cboMachineID", "M1")
            d.Pump(500)
            ' No on the second panel of a run of two stops the run.
            d.Answers.Enqueue("No")
            d.Enter("txtNoSN", "2")
            d.Pump(1500)
            AssertBoards(UnitMgr.GetUnit("P003"), "A003", "A004", "B002")
            Assert.Equal(0, UnitMgr.GetUnit("P004").GetChildren().Count)
            Assert.Null(UnitMgr.GetUnit("P005"))
            Assert.IsType(Of frmPGenSN)(d.Form)
        End Using
        ' Yes on P001, then No on P002 as well: the run stops, no boards on either.
        Using d = Start("PGEN", xml:=Data.Replace("<unit serial='SP1'", "<unit serial='P001' part='PNL-1'/><unit serial='P002' part='PNL-1'/><unit serial='SP1'"))
            ' Yes skips P001 and No at P002 ends the run before any board serial is drawn, so A001
            ' is never created.
            d.Answers.Enqueue("Yes")
            d.Answers.Enqueue("No")
            d.Enter("txtNoSN", "1")
            d.Pump(500)
            Assert.Equal(0, UnitMgr.GetUnit("P002").GetChildren().Count)
            Assert.Null(UnitMgr.GetUnit("A001"))
            Assert.IsType(Of frmPGenSN)(d.Form)
        End Using
    End Sub

    <Fact>
    Public Sub PGenSN_CountOutOfRange_NoPartOrOrder_MissingSettings()
        Using d = Start("PGEN", "")
            ' With no part set, each of 0, a non-number and an empty entry raises the same code
            ' and puts 1 back in the box.
            For Each count In {"0", "x", ""}
                ' LastCode is cleared before each entry, so the assertion sees the code raised by
                ' this entry rather than one left from the previous entry.
                ErrorMessage_Form.frmErrorMessage.LastCode = 0
                d.Enter("txtNoSN", count)
                Assert.Equal(1000054, d.LastError)
                Assert.Equal("1", d.Control(Of TextBox)("txtNoSN").Text)
            Next
            ' A valid count gets past the count check and then stops on the missing part or order,
            ' so no panel is made.
            d.Enter("txtNoSN", "1")
            Assert.Equal(1000015, d.LastError)
            Assert.Null(UnitMgr.GetUnit("P001"))
        End Using
        Using d = Start("PGENBAD", "")
            ' The reload after the error starts the task again; the part asked for again stops it at frmPN.
            UtilityMgr.AddCustomData("SHOWSELECTPN", "TRUE")
            ' Closing frmPN with the part set moves on to the frmPGenSN task, which is configured
            ' here with only a board count. The error it raises is checked next.
            d.Form.Part = PartMgr.GetPart("PNL-1", "")
            d.Form.CloseSubForm()
            d.Pump()
            Assert.Equal(1000086, d.LastError)
            Assert.IsType(Of frmPN)(d.Form)
        End Using
        ' A panel serial format that is not defined: the error is shown and no panel is made.
        Using d = Start("PGEN", xml:=Data.Replace("name='SNFORMAT' value='P'", "name='SNFORMAT' value='X'"))
            d.Enter("txtNoSN", "1")
            Assert.StartsWith("The serial number format 'X'", ErrorMessage_Form.frmErrorMessage.LastMessage)
            Assert.Null(UnitMgr.GetUnit("A001"))
        End Using
    End Sub

    <Fact>
    Public Sub PGenSN_ResetUnitDetailAndResetPN()
        Using d = Start("PGEN")
            ' cmdResetBUD stays hidden until ALLOWRESETBUD is set and the task group is reloaded.
            Assert.False(d.Control(Of Button)("cmdResetBUD").Visible)
            UtilityMgr.AddCustomData("ALLOWRESETBUD", "TRUE")
            UtilityMgr.AddCustomData("ALLOWRESETPN", "TRUE")
            d.Form.ReloadDefaultTaskGroup()
            d.Pump()
            d.Click("cmdResetBUD")
            Assert.False(d.Control(Of Button)("cmdResetBUD").Enabled)
            ' ISRESETBUD is still True after RemoveAllCustomData, so that key survives a clear but
            ' is gone after the next reload.
            UtilityMgr.RemoveAllCustomData()
            Assert.Equal(True, UtilityMgr.GetCustomData("ISRESETBUD"))
            ' ALLOWRESETPN is added again because the clear above removed it, and the reload needs
            ' it for the part reset.
            UtilityMgr.AddCustomData("ALLOWRESETPN", "TRUE")
            d.Form.ReloadDefaultTaskGroup()
            d.Pump()
            Assert.Null(UtilityMgr.GetCustomData("ISRESETBUD"))
            ' The supervisor holds the ResetPartNumber right, so the login clears the part while
            ' the form stays frmPGenSN.
            d.Answers.Enqueue("supervisor/sup")
            d.Click("lblSelectPN")
            Assert.Null(d.Form.Part)
            Assert.IsType(Of frmPGenSN)(d.Form)
        End Using
    End Sub

    <Fact>
    Public Sub MPGenSN_CreatesTheCountOfUnitsOnePerCycle()
        Using d = Start("MPGEN")
            ' Each cycle makes one U serial for the current part, so a count of 3 gives U001 to
            ' U003 over three cycles. The form stays visible afterwards with SNQTY cleared.
            d.Enter("txtNoSN", "3")
            d.Pump(1500)
            Assert.Equal({"PNL-1", "PNL-1", "PNL-1"}, {"U001", "U002", "U003"}.Select(Function(sn) UnitMgr.GetUnit(sn).Part.PartNumber))
            Assert.Null(UnitMgr.GetUnit("U004"))
            Assert.IsType(Of frmMPGenSN)(d.Form)
            Assert.True(d.Form.Visible)
            Assert.Null(UtilityMgr.GetCustomData("SNQTY"))
        End Using
        ' The second of three units exists; a count of 1 entered then makes one unit.
        Using d = Start("MPGEN", xml:=Data.Replace("<unit serial='SP1'", "<unit serial='U002' part='PNL-1'/><unit serial='SP1'"))
            d.Enter("txtNoSN", "3")
            d.Pump(1000)
            d.Enter("txtNoSN", "1")
            d.Pump(1000)
            Assert.NotNull(UnitMgr.GetUnit("U003"))
            Assert.Null(UnitMgr.GetUnit("U004"))
            Assert.IsType(Of frmMPGenSN)(d.Form)
        End Using
    End Sub

    <Fact>
    Public Sub MPGenSN_CountOver20_NoPartOrOrder()
        Using d = Start("MPGEN", "")
            ' A count of 21 is refused with 1000054 before the missing part is reached. A count of
            ' 2 gets past that check and then stops on the missing part or order.
            d.Enter("txtNoSN", "21")
            Assert.Equal(1000054, d.LastError)
            d.Enter("txtNoSN", "2")
            Assert.Equal(1000015, d.LastError)
            Assert.Null(UnitMgr.GetUnit("U001"))
        End Using
    End Sub

    <Fact>
    Public Sub MPUnitSN_ScanPanelThenBoards_BuildsAndHandsOnThePanel()
        Using d = Start("SCAN")
            ' Lower-case sp100 is accepted against the SP* pattern and kept as SP100. The box is
            ' cleared and the prompt switches to the Board text given by the label entry in the
            ' data.
            d.Enter("txtUnitSN", "sp100")
            Assert.Equal("", d.Control(Of TextBox)("txtUnitSN").Text)
            Assert.Equal("Board", d.Control(Of Label)("lblUnitSN").Text)
            ' Two SA boards and one SB board match the two board patterns in the counts 2 and 1.
            ' The last scan completes the panel, and frmMachine comes up with the panel as its
            ' unit and in UNIT custom data.
            For Each sn In {"SA100", "SA101", "SB100"}
                d.Enter("txtUnitSN", sn)
            Next
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal("SP100", d.Form.Unit.SerialNumber)
            Assert.Same(d.Form.Unit, UtilityMgr.GetCustomData("UNIT"))
            Assert.Equal("PNL-1", d.Form.Part.PartNumber)
            AssertBoards(d.Form.Unit, "SA100", "SA101", "SB100")
        End Using
    End Sub

    <Fact>
    Public Sub MPUnitSN_ScanPanelAndGenerateBoards_BuildsAndHandsOnThePanel()
        Using d = Start("SCANGEN")
            ' PANELTYPE is given in lower case here and still selects the panel scan. With
            ' GETPANELBOARDTYPE TRUE the boards are drawn from formats A and B instead of being
            ' scanned, so one entry finishes the panel.
            d.Enter("txtUnitSN", "SP100")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal("SP100", d.Form.Unit.SerialNumber)
            AssertBoards(d.Form.Unit, "A001", "A002", "B001")
        End Using
    End Sub

    <Fact>
    Public Sub MPUnitSN_BoardsOnly_HandsOnThePanelOfTheBoards()
        Using d = Start("BOARDS")
            ' Two SA scans complete the entry. The unit handed on is the panel GetPanel finds for
            ' SA100, and the form's part becomes that panel's part.
            d.Enter("txtUnitSN", "SA100")
            d.Enter("txtUnitSN", "SA101")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Same(UnitMgr.GetPanel("SA100"), d.Form.Unit)
            Assert.Equal({"SA100", "SA101"}, Serials(d.Form.Unit.GetChildren()))
            Assert.Same(d.Form.Unit.Part, d.Form.Part)
        End Using
    End Sub

    <Fact>
    Public Sub MPUnitSN_ExistingPanelMember_IsHandedOnAsItIs()
        Using d = Start("BOARDS")
            ' SA1 already belongs to SP1, so it is handed on as itself with part BRD-A, and SP1
            ' keeps its two children.
            d.Enter("txtUnitSN", "SA1")
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Equal("SA1", d.Form.Unit.SerialNumber)
            Assert.Same(d.Form.Unit, UtilityMgr.GetCustomData("UNIT"))
            Assert.Equal("BRD-A", d.Form.Part.PartNumber)
            Assert.Equal(2, UnitMgr.GetUnit("SP1").GetChildren().Count)
        End Using
    End Sub

    <Fact>
    Public Sub MPUnitSN_CloseBoxTyped_SetsCloseBoxAndCloses()
        Using d = Start("SCAN")
            ' The text Close Box is taken as a command and not as a serial: CLOSEBOX is set and
            ' the form closes with no unit.
            d.Enter("txtUnitSN", "Close Box")
            Assert.Equal("TRUE", UtilityMgr.GetCustomData("CLOSEBOX"))
            Assert.IsType(Of frmMachine)(d.Form)
            Assert.Null(d.Form.Unit)
        End Using
    End Sub

    <Fact>
    Public Sub MPUnitSN_ResetPNAndPO_AskForThePartOrTheOrderAgain()
        Using d = Start("SCAN")
            ' The order is set directly. The first supervisor login clears only the part, and the
            ' second login, made after ALLOWRESETPO is set, clears the order while frmMPUnitSN
            ' stays up.
            d.Form.ProductionOrder = ProductionOrderMgr.GetProductionOrder("PO-1")
            UtilityMgr.AddCustomData("ALLOWRESETPN", "TRUE")
            d.Form.ReloadDefaultTaskGroup()
            d.Pump()
            d.Answers.Enqueue("supervisor/sup")
            d.Click("lblSelectPN")
            Assert.Null(d.Form.Part)
            Assert.NotNull(d.Form.ProductionOrder)
            UtilityMgr.AddCustomData("ALLOWRESETPO", "TRUE")
            d.Form.ReloadDefaultTaskGroup()
            d.Pump()
            d.Answers.Enqueue("supervisor/sup")
            d.Click("lblSelectPO")
            Assert.Null(d.Form.ProductionOrder)
            Assert.IsType(Of frmMPUnitSN)(d.Form)
        End Using
    End Sub

    <Fact>
    Public Sub MPUnitSN_Checks_PatternRoutingBoardTwiceAndEmpty()
        Using d = Start("SCAN")
            ' The checks run in turn: an empty entry raises its own code, and a board serial
            ' scanned before any panel fails the SP* pattern. SP9, whose next station is TEST,
            ' raises a different code.
            d.Enter("txtUnitSN", "")
            Assert.Equal(1000012, d.LastError)
            d.Enter("txtUnitSN", "SA100")
            Assert.Equal(1000038, d.LastError)
            d.Enter("txtUnitSN", "SP9")
            Assert.Equal(1000020, d.LastError)
            ' LastCode is cleared so the following zero shows that SP100 raised nothing.
            ErrorMessage_Form.frmErrorMessage.LastCode = 0
            d.Enter("txtUnitSN", "SP100")
            Assert.Equal(0, d.LastError)
            ' Once a panel is open, a second panel serial fails the board patterns, and entering
            ' the same board twice raises its own code. No board is saved because the panel was
            ' never completed.
            d.Enter("txtUnitSN", "SP101")
            Assert.Equal(1000038, d.LastError)
            d.Enter("txtUnitSN", "SA100")
            d.Enter("txtUnitSN", "SA100")
            Assert.Equal(1000043, d.LastError)
            Assert.IsType(Of frmMPUnitSN)(d.Form)
            Assert.Null(UnitMgr.GetUnit("SA100"))
        End Using
    End Sub
End Class
