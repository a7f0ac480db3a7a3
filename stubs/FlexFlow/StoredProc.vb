' Stand-in for the host framework's libraries: the stored-procedure runner, with the three
' procedures of depanelizing (clsDepanel) written against the stand-in's data. Each procedure
' declares its parameters: an input left out is NULL (read as "", False or 0), an output starts NULL
' whatever value was added for it and reads back as Nothing while NULL. A procedure that refuses
' its input raises an FFException, as the database's errors reach the host.
Imports System.Data
Imports FFSystem

Namespace FlexFlow
    Public Class StoredProcBuilder
        ''' <summary>The parameters of each procedure; an output's name ends in " OUTPUT".</summary>
        Private Shared ReadOnly s_Parameters As New Dictionary(Of String, String()) From {
            {"uspTSKDepanelValidation", {"@TopPanelSN", "@BottomPanelSN", "@BlockContainedMU", "@PanelBoardInfo OUTPUT", "@CrossBoardSeq OUTPUT", "@BoardQty OUTPUT"}},
            {"uspTSKGetPanelParentPart", {"@PanelID", "@ParentPartNumber OUTPUT", "@ParentPartRevision OUTPUT"}},
            {"uspTSKDepanel", {"@TopPanelSN", "@BottomPanelSN", "@xmlPanel", "@ScanTopNBottomPanelSN", "@UpdUnitPanelID", "@RetainWastedSN",
                               "@AssignToPO", "@xmlStation", "@EmployeeID", "@EnterTime", "@ExitTime", "@BlockContainedMU",
                               "@RetriveAllCreatedBoards", "@PanelBoardInfo", "@CrossBoardSeq", "@MinusPOStartQty"}}}

        Private ReadOnly m_Values As New Dictionary(Of String, Object)
        Private m_ReturnValue As Integer
        Private m_DataSet As New DataSet

        Public Property StoredProcName As String

        Public Sub AddParameter(ByVal name As String, ByVal value As Object)
            m_Values(name) = value
        End Sub

        ''' <summary>The procedure's RETURN code.</summary>
        Public ReadOnly Property ReturnValue As Integer
            Get
                Return m_ReturnValue
            End Get
        End Property

        Public ReadOnly Property ReturnDataSet As DataSet
            Get
                Return m_DataSet
            End Get
        End Property

        ''' <summary>The parameter's value after Execute; Nothing while it is NULL.</summary>
        Public Function GetOutPutParameter(ByVal name As String) As Object
            Dim value As Object = Nothing
            m_Values.TryGetValue(name, value)
            Return value
        End Function

        Public Sub Execute()
            Dim declared As String() = Nothing
            If StoredProcName Is Nothing OrElse Not s_Parameters.TryGetValue(StoredProcName, declared) Then
                Throw New FFException("Could not find stored procedure '" & StoredProcName & "'")
            End If
            Dim names = declared.Select(Function(d) d.Split(" "c)(0)).ToList()
            For Each name In m_Values.Keys
                If Not names.Contains(name) Then Throw New FFException(name & " is not a parameter for procedure " & StoredProcName)
            Next
            For Each d In declared.Where(Function(x) x.EndsWith(" OUTPUT"))
                m_Values.Remove(d.Split(" "c)(0))
            Next
            m_DataSet = New DataSet
            Try
                Select Case StoredProcName
                    Case "uspTSKDepanelValidation" : m_ReturnValue = DepanelValidation()
                    Case "uspTSKGetPanelParentPart" : m_ReturnValue = GetPanelParentPart()
                    Case Else : m_ReturnValue = Depanel()
                End Select
            Catch ex As Exception When Not TypeOf ex Is FFException
                Throw New FFException(StoredProcName & ": " & ex.Message)
            End Try
        End Sub

        Private Function Text(ByVal name As String) As String
            Dim value = GetOutPutParameter(name)
            Return If(value Is Nothing OrElse value Is DBNull.Value, "", CStr(value))
        End Function

        Private Function Bit(ByVal name As String) As Boolean
            Return Text(name) <> "" AndAlso CBool(m_Values(name))
        End Function

        ''' <summary>The number of boards on a panel: its part's detail BoardQty, 0 when not given.</summary>
        Private Shared Function BoardQty(ByVal panel As Unit) As Integer
            Dim d = If(panel.Part Is Nothing, Nothing, panel.Part.Details.FirstOrDefault(Function(x) x.Key = "BoardQty"))
            Return If(d Is Nothing, 0, CInt(d.Value))
        End Function

        ''' <summary>uspTSKDepanelValidation: may the top panel (or the panel of a board scanned in its
        ''' place), with the bottom panel when one is given, be depanelized? It refuses a bottom panel
        ''' that is unknown, is the top panel or holds boards already, and with @BlockContainedMU a
        ''' panel that is packed or holds a packed board. It gives each panel's number of boards in
        ''' @PanelBoardInfo ("serial=boards" joined by ";"), their sum in @BoardQty and the top panel's
        ''' cross boards (its detail CrossBoardSeq, "2,5,") in @CrossBoardSeq. A top serial that is no
        ''' unit passes with NULL outputs: the form reports the missing panel itself.</summary>
        Private Function DepanelValidation() As Integer
            Dim top = UnitMgr.GetUnit(Text("@TopPanelSN"))
            If top Is Nothing Then Return 0
            If top.Panel IsNot Nothing Then top = top.Panel
            Dim panels As New List(Of Unit) From {top}
            If Text("@BottomPanelSN") <> "" Then
                Dim bottom = UnitMgr.GetUnit(Text("@BottomPanelSN"))
                If bottom Is Nothing Then Throw New FFException("Bottom panel " & Text("@BottomPanelSN") & " not found")
                If bottom Is top Then Throw New FFException("The bottom panel is the top panel " & top.SerialNumber)
                If bottom.GetChildren().Count > 0 Then Throw New FFException("The bottom panel " & bottom.SerialNumber & " holds boards already")
                panels.Add(bottom)
            End If
            If Bit("@BlockContainedMU") Then
                For Each p In panels
                    If p.PackageID <> 0 OrElse p.GetChildren().Any(Function(b) b.PackageID <> 0) Then
                        Throw New FFException("Panel " & p.SerialNumber & " is packed or holds a packed board")
                    End If
                Next
            End If
            m_Values("@PanelBoardInfo") = String.Join(";", panels.Select(Function(p) p.SerialNumber & "=" & BoardQty(p)))
            m_Values("@BoardQty") = panels.Sum(Function(p) BoardQty(p))
            If top.Details.ContainsKey("CrossBoardSeq") Then m_Values("@CrossBoardSeq") = top.Details("CrossBoardSeq")
            Return 0
        End Function

        ''' <summary>uspTSKGetPanelParentPart: the part whose product structure holds the part of the
        ''' panel (the part its boards are made as). It returns 1 for an unknown panel; the outputs stay
        ''' NULL when no part holds the panel's part.</summary>
        Private Function GetPanelParentPart() As Integer
            Dim panel = StationData.Units.Find(Function(u) u.ID = CInt(Val(Text("@PanelID"))))
            If panel Is Nothing Then Return 1
            If panel.Part Is Nothing Then Return 0
            Dim parent = StationData.Parts.Find(Function(p) p.StructureXml IsNot Nothing AndAlso p.StructureXml.Elements("child").Any(
                Function(c) StationData.Text(c, "number") = panel.Part.PartNumber AndAlso
                            (StationData.Text(c, "revision") = "" OrElse StationData.Text(c, "revision") = panel.Part.Revision)))
            If parent IsNot Nothing Then
                m_Values("@ParentPartNumber") = parent.PartNumber
                m_Values("@ParentPartRevision") = parent.Revision
            End If
            Return 0
        End Function

        ''' <summary>uspTSKDepanel: creates the boards of @xmlPanel (PanelBuilder.ToXMLString) on the
        ''' top panel: the serials listed, or for a panel part without any, its quantity drawn from its
        ''' format. A listed serial that is a unit already is kept as it is, and moved to the panel only
        ''' with @UpdUnitPanelID. With @ScanTopNBottomPanelSN the top panel takes as many boards as
        ''' @PanelBoardInfo gives it (all when none) and the bottom panel the rest, printed second.
        ''' @AssignToPO starts the new boards on the order of the XML, and @MinusPOStartQty then takes
        ''' the panel's own start off that order. With @RetriveAllCreatedBoards it only gives back the
        ''' boards the panel holds (RETURN 1 when none). The result table has rows (SerialNumber,
        ''' PrintSeq). Serials drawn for a call that fails go back to their pool unless @RetainWastedSN.
        ''' The stand-in keeps no history, so @xmlStation, @EmployeeID, the times, @BlockContainedMU
        ''' (checked by the validation) and @CrossBoardSeq (the form skips cross boards itself, by
        ''' SKIPGENCROSSSN) are taken and not written anywhere.</summary>
        Private Function Depanel() As Integer
            Dim top = UnitMgr.GetUnit(Text("@TopPanelSN"))
            If top Is Nothing Then Throw New FFException("Panel " & Text("@TopPanelSN") & " not found")
            Dim table = m_DataSet.Tables.Add("Boards")
            table.Columns.Add("SerialNumber", GetType(String))
            table.Columns.Add("PrintSeq", GetType(Integer))
            If Bit("@RetriveAllCreatedBoards") Then
                For Each b In top.GetChildren()
                    table.Rows.Add(b.SerialNumber, 1)
                Next
                Return If(table.Rows.Count = 0, 1, 0)
            End If

            Dim bottom As Unit = Nothing, topBoards = 0
            If Bit("@ScanTopNBottomPanelSN") AndAlso Text("@BottomPanelSN") <> "" Then
                bottom = UnitMgr.GetUnit(Text("@BottomPanelSN"))
                If bottom Is Nothing Then Throw New FFException("Bottom panel " & Text("@BottomPanelSN") & " not found")
                For Each entry In Text("@PanelBoardInfo").Split(";"c).Select(Function(x) x.Split("="c))
                    If entry.Length = 2 AndAlso entry(0) = top.SerialNumber Then topBoards = CInt(entry(1))
                Next
            End If
            If Text("@xmlPanel") = "" Then Throw New FFException("No panel XML")
            Dim xml = XElement.Parse(Text("@xmlPanel"))
            Dim po = ProductionOrderMgr.GetProductionOrder(StationData.Text(xml, "ProductionOrder"))

            ' First every serial, so that nothing is created when one cannot be had.
            Dim boards As New List(Of KeyValuePair(Of String, XElement)), drawn As New List(Of SerialNumber)
            Try
                For Each pp In xml.Elements("PanelPart").OrderBy(Function(p) CInt(StationData.Text(p, "Sequence")))
                    Dim serials = pp.Elements("Unit").Select(Function(u) StationData.Text(u, "SerialNumber")).ToList()
                    If serials.Count = 0 Then
                        For i = 1 To CInt(StationData.Text(pp, "Quantity"))
                            drawn.Add(FlexFlowMgr.GetNewSerialNumber(StationData.Text(pp, "SNFormat"), False, Nothing, po, Nothing))
                            serials.Add(drawn.Last().SerialNumber)
                            If UnitMgr.GetUnit(serials.Last()) IsNot Nothing Then
                                Throw New FFException(UnitMgr.DuplicateSerialNumber, "Serial number " & serials.Last() & " already exists")
                            End If
                        Next
                    End If
                    boards.AddRange(serials.Select(Function(sn) New KeyValuePair(Of String, XElement)(sn, pp)))
                Next
            Catch
                If Not Bit("@RetainWastedSN") Then drawn.ForEach(Sub(s) s.ReuseSerialNumber())
                Throw
            End Try

            For i = 0 To boards.Count - 1
                Dim pp = boards(i).Value
                Dim onTop = bottom Is Nothing OrElse topBoards = 0 OrElse i < topBoards
                Dim board = UnitMgr.GetUnit(boards(i).Key)
                If board Is Nothing Then
                    board = UnitMgr.CreateUnit(boards(i).Key, "SerialNumber", PartMgr.GetPart(StationData.Text(pp, "PartNumber"), StationData.Text(pp, "Revision")),
                                               po, Bit("@AssignToPO"), If(onTop, top, bottom))
                ElseIf Bit("@UpdUnitPanelID") Then
                    board.Panel = If(onTop, top, bottom)
                End If
                For Each d In pp.Elements("Detail")
                    board.Details(StationData.Text(d, "Field")) = StationData.Text(d, "Value")
                Next
                table.Rows.Add(board.SerialNumber, If(onTop, 1, 2))
            Next
            If Bit("@AssignToPO") AndAlso Bit("@MinusPOStartQty") AndAlso po IsNot Nothing AndAlso po.GetLineOrder4CurrentLine IsNot Nothing Then
                po.GetLineOrder4CurrentLine.StartedQuantity -= 1
            End If
            Return 0
        End Function
    End Class
End Namespace
