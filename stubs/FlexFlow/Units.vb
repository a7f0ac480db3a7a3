' Stand-in for the host framework's libraries: units and panels, serial numbers drawn from the
' formats of the data, and the builders the forms hand to the unit manager.
Imports FFSystem

Namespace FlexFlow
    Public Class Unit
        Public Property ID As Integer
        Public Property SerialNumber As String
        Public Property Part As Part
        Public Property ProductionOrder As ProductionOrder
        Public Property Line As Line
        ''' <summary>The panel the unit sits on, or Nothing.</summary>
        Public Property Panel As Unit
        Friend Status As String
        Friend NextStation As String
        Friend RMANumber As String
        Friend PackageID As Integer
        Friend Serials As New Dictionary(Of String, String)
        Friend Details As New Dictionary(Of String, String)

        ''' <summary>The units on this panel.</summary>
        Public Function GetChildren() As UnitCollection
            Dim result As New UnitCollection
            result.AddRange(StationData.Units.Where(Function(x) x.Panel Is Me))
            Return result
        End Function

        ''' <summary>The other units on the same panel.</summary>
        Public Function GetPanelSiblings() As UnitCollection
            Dim result As New UnitCollection
            If Panel IsNot Nothing Then
                result.AddRange(Panel.GetChildren().Where(Function(x) x IsNot Me))
            End If
            Return result
        End Function
    End Class

    Public Class UnitCollection
        Inherits FFCollection(Of Unit)
    End Class

    Public NotInheritable Class UnitMgr
        Public Const DuplicateSerialNumber As Integer = 280000030

        ''' <summary>The unit with that serial number, or with that serial of the given type ("ANY":
        ''' of any type); Nothing when there is none.</summary>
        Public Shared Function GetUnit(ByVal serialNumber As String, Optional ByVal snType As String = "ANY", Optional ByVal location As String = "") As Unit
            If serialNumber = "" Then Return Nothing
            Return StationData.Units.Find(Function(u) u.SerialNumber = serialNumber OrElse
                (snType = "ANY" AndAlso u.Serials.ContainsValue(serialNumber)) OrElse
                (u.Serials.ContainsKey(snType) AndAlso u.Serials(snType) = serialNumber))
        End Function

        ''' <summary>Creates the unit on the current line. A serial number that exists throws
        ''' DuplicateSerialNumber, unless loopers are allowed: then the unit is taken again. Starting
        ''' to the order counts the unit in the order's line order.</summary>
        ''' <param name="reserved1">passed by the callers, not used by the stand-in (also reserved2, reserved3)</param>
        Public Shared Function CreateUnit(ByVal serialNumber As String, ByVal snType As String, ByVal part As Part, ByVal po As ProductionOrder,
                                          Optional ByVal startToPO As Boolean = False, Optional ByVal panel As Unit = Nothing,
                                          Optional ByVal allowLooper As Boolean = False, Optional ByVal reserved1 As Boolean = False,
                                          Optional ByVal reserved2 As Boolean = False, Optional ByVal reserved3 As String = "") As Unit
            If serialNumber = "" Then Throw New FFException("The serial number is empty")
            Dim existing = GetUnit(serialNumber)
            If existing IsNot Nothing Then
                If allowLooper Then Return existing
                Throw New FFException(DuplicateSerialNumber, "Serial number " & serialNumber & " already exists")
            End If
            If part Is Nothing AndAlso po IsNot Nothing Then part = po.Part
            Dim u As New Unit With {.ID = StationData.Units.Count + 1, .SerialNumber = serialNumber, .Part = part, .ProductionOrder = po,
                                    .Line = LineMgr.GetCurrentLine, .Panel = panel, .Status = "ACTIVE", .NextStation = "", .RMANumber = ""}
            If startToPO AndAlso po IsNot Nothing AndAlso po.GetLineOrder4CurrentLine IsNot Nothing Then
                po.GetLineOrder4CurrentLine.StartedQuantity += 1
            End If
            StationData.Units.Add(u)
            Return u
        End Function

        ''' <summary>The unit's serial number of that type ("", "ANY" or "SerialNumber": its own); "" when it has none.</summary>
        Public Shared Function GetSerialNumber(ByVal unit As Unit, ByVal snType As String) As String
            If unit Is Nothing Then Return ""
            If snType = "" OrElse snType = "ANY" OrElse snType = "SerialNumber" Then Return unit.SerialNumber
            Return If(unit.Serials.ContainsKey(snType), unit.Serials(snType), "")
        End Function

        ''' <summary>True when the unit is routed to this station (or to no station in particular).</summary>
        Public Shared Function RoutingOK(ByVal unit As Unit) As Boolean
            Return unit.NextStation = "" OrElse unit.NextStation = StationData.CurrentStation.Name
        End Function

        ''' <summary>The panel of a board, the panel itself for a panel, Nothing otherwise.</summary>
        Public Shared Function GetPanel(ByVal serialNumber As String) As Unit
            Dim u = GetUnit(serialNumber)
            If u Is Nothing Then Return Nothing
            If u.Panel IsNot Nothing Then Return u.Panel
            Return If(u.GetChildren().Count > 0, u, Nothing)
        End Function

        ''' <summary>Creates the boards of the builder's panel parts: the scanned serials, or as many
        ''' as the quantity drawn from the part's format. Filling a panel takes existing boards too.
        ''' Without a panel the boards get a new panel unit of their own. On an error the drawn
        ''' serials go back to their pool when reuseSN is set.</summary>
        Public Shared Function FillPanel(ByVal builder As PanelBuilder, ByVal reuseSN As Boolean, ByVal startToPO As Boolean, ByVal fillExisting As Boolean) As UnitCollection
            Dim result As New UnitCollection
            Dim drawn As New List(Of SerialNumber)
            Dim panel = builder.Panel
            Try
                If panel Is Nothing Then
                    panel = New Unit With {.ID = StationData.Units.Count + 1, .SerialNumber = "", .ProductionOrder = builder.ProductionOrder,
                                           .Line = LineMgr.GetCurrentLine, .Status = "ACTIVE", .NextStation = "", .RMANumber = ""}
                    StationData.Units.Add(panel)
                End If
                For Each pp In builder.PanelParts.OrderBy(Function(p) p.Sequence)
                    Dim serials As New List(Of String)(pp.Units)
                    If serials.Count = 0 Then
                        For i = 1 To pp.Quantity
                            drawn.Add(FlexFlowMgr.GetNewSerialNumber(pp.SNFormat, False, pp.Part, builder.ProductionOrder, Nothing))
                            serials.Add(drawn(drawn.Count - 1).SerialNumber)
                        Next
                    End If
                    For Each sn In serials
                        Dim board = If(fillExisting, GetUnit(sn), Nothing)
                        If board Is Nothing Then board = CreateUnit(sn, "SerialNumber", pp.Part, builder.ProductionOrder, startToPO)
                        board.Panel = panel
                        If panel.Part Is Nothing Then panel.Part = board.Part
                        For Each d In pp.Details
                            board.Details(d.Key) = d.Value
                        Next
                        result.Add(board)
                    Next
                Next
            Catch
                If reuseSN Then drawn.ForEach(Sub(s) s.ReuseSerialNumber())
                Throw
            End Try
            Return result
        End Function
    End Class

    Friend Class SerialNumberFormat
        Friend Prefix As String
        Friend Digits As Integer
        Friend NextNumber As Integer
        ''' <summary>Serial numbers given back, by station name ("" when not kept by station).</summary>
        Friend Pool As New Dictionary(Of String, List(Of String))
    End Class

    Public Class SerialNumber
        Private m_Format As SerialNumberFormat
        Private m_PoolKey As String

        Public Property SerialNumber As String

        ''' <summary>Gives the number back, so that it is drawn again next.</summary>
        Public Sub ReuseSerialNumber()
            If Not m_Format.Pool.ContainsKey(m_PoolKey) Then m_Format.Pool(m_PoolKey) = New List(Of String)
            m_Format.Pool(m_PoolKey).Add(SerialNumber)
        End Sub

        Friend Shared Function Draw(ByVal format As SerialNumberFormat, ByVal poolKey As String) As SerialNumber
            Dim result As New SerialNumber With {.m_Format = format, .m_PoolKey = poolKey}
            If format.Pool.ContainsKey(poolKey) AndAlso format.Pool(poolKey).Count > 0 Then
                result.SerialNumber = format.Pool(poolKey)(0)
                format.Pool(poolKey).RemoveAt(0)
            Else
                result.SerialNumber = format.Prefix & format.NextNumber.ToString(New String("0"c, format.Digits))
                format.NextNumber += 1
            End If
            Return result
        End Function
    End Class

    Public NotInheritable Class FlexFlowMgr
        ''' <summary>The next serial number of the format: one given back first (by this station, when
        ''' reuseByStation), else the next of its sequence.</summary>
        Public Shared Function GetNewSerialNumber(ByVal format As String, ByVal reuseByStation As Boolean, ByVal part As Part,
                                                  ByVal po As ProductionOrder, ByVal details As XMLDetailBuilder) As SerialNumber
            If Not StationData.Formats.ContainsKey(format) Then Throw New FFException("The serial number format '" & format & "' is not defined")
            Return SerialNumber.Draw(StationData.Formats(format), If(reuseByStation, StationData.CurrentStation.Name, ""))
        End Function
    End Class

    Public Class XMLDetailBuilder
        Friend ReadOnly Values As New Dictionary(Of String, String)

        Public Sub Add(ByVal key As String, ByVal value As String)
            Values(key) = value
        End Sub
    End Class

    Public Class PanelBuilder
        Public Property Panel As Unit
        Public Property ProductionOrder As ProductionOrder
        Friend ReadOnly PanelParts As New List(Of PanelPart)

        Public Class PanelPart
            Public Property Sequence As Integer
            Public Property Quantity As Integer
            Public Property Part As Part
            Public Property SNFormat As String
            Public Property Mask As String
            Public Property Format As String
            Friend ReadOnly Units As New List(Of String)
            Friend ReadOnly Details As New Dictionary(Of String, String)

            Public Sub Addunit(ByVal serialNumber As String)
                Units.Add(serialNumber)
            End Sub

            Public Sub AddUnitDetail(ByVal field As String, ByVal value As String)
                Details(field) = value
            End Sub
        End Class

        Public Function CreatePanelPart() As PanelPart
            Return New PanelPart
        End Function

        Public Sub AddPanelPart(ByVal part As PanelPart)
            PanelParts.Add(part)
        End Sub

        Public Function ToXMLString() As String
            Dim xml As New XElement("Panel",
                New XAttribute("SerialNumber", If(Panel Is Nothing, "", Panel.SerialNumber)),
                New XAttribute("ProductionOrder", If(ProductionOrder Is Nothing, "", ProductionOrder.ProductionOrderNumber)))
            For Each pp In PanelParts
                xml.Add(New XElement("PanelPart", New XAttribute("Sequence", pp.Sequence), New XAttribute("Quantity", pp.Quantity),
                    New XAttribute("PartNumber", If(pp.Part Is Nothing, "", pp.Part.PartNumber)),
                    New XAttribute("Revision", If(pp.Part Is Nothing, "", pp.Part.Revision)),
                    New XAttribute("SNFormat", If(pp.SNFormat, "")), New XAttribute("Mask", If(pp.Mask, "")), New XAttribute("Format", If(pp.Format, "")),
                    pp.Units.Select(Function(sn) New XElement("Unit", New XAttribute("SerialNumber", sn))),
                    pp.Details.Select(Function(d) New XElement("Detail", New XAttribute("Field", d.Key), New XAttribute("Value", If(d.Value, ""))))))
            Next
            Return xml.ToString()
        End Function
    End Class
End Namespace
