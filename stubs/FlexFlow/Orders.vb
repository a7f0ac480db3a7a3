' Stand-in for the host framework's libraries: production orders, their line orders and lines.
Namespace FlexFlow
    Public Class ProductionOrder
        Public Property ID As Integer
        Public Property ProductionOrderNumber As String
        Public Property Description As String
        Public Property Part As Part
        Public Property OrderQuantity As Integer
        Public Property Status As StatusInfo
        Public Property Priority As Integer
        Public Property UOM As String
        Public Property EmployeeID As Integer
        ' The times as the forms show them (yyyy-MM-dd HH:mm), "" when unset.
        Public Property CreationTime As String
        Public Property RequestedStartTime As String
        Public Property RequestedFinishTime As String
        Public Property ActualStartTime As String
        Public Property ActualFinishTime As String
        Public Property ShippedTime As String
        Friend DetailValues As New Dictionary(Of String, String)
        Friend LineOrders As New List(Of LineOrder)

        ''' <summary>The value of the order's detail, or "" when it has none.</summary>
        Public Function Details(ByVal key As String) As String
            Dim value As String = Nothing
            Return If(DetailValues.TryGetValue(key, value), value, "")
        End Function

        ''' <summary>The stand-in hands out its stored orders themselves, so an order is always current.</summary>
        Public Sub Refresh()
        End Sub

        Public Function GetLineOrder4CurrentLine() As LineOrder
            Return GetLineOrder(LineMgr.GetCurrentLine)
        End Function

        ''' <summary>The order's line order on that line; Nothing gives its first line order that still
        ''' has room, or its first when none has.</summary>
        Public Function GetLineOrder(ByVal line As Line) As LineOrder
            If line Is Nothing Then Return If(LineOrders.Find(Function(l) l.StartedQuantity < l.LineQuantity + l.AllowOverBuild), LineOrders.FirstOrDefault())
            Return LineOrders.Find(Function(l) l.Line IsNot Nothing AndAlso l.Line.ID = line.ID)
        End Function

        Public Overrides Function ToString() As String
            Return ProductionOrderNumber
        End Function
    End Class

    Public Class LineOrder
        Public Property Line As Line
        Public Property LineQuantity As Integer
        Public Property StartedQuantity As Integer
        Public Property ReadyQuantity As Integer
        Public Property AllowOverBuild As Integer
        Public Property Priority As Integer
    End Class

    Public Class ProductionOrderCounter
    End Class

    Public Class ProductionOrderCollection
        Inherits FFCollection(Of ProductionOrder)
    End Class

    Public Class ImportUnit
        Public Property PartNumber As String
        Public Property Revision As String
    End Class

    Public NotInheritable Class LineMgr
        Public Shared Function GetCurrentLine() As Line
            Return StationData.CurrentStation.Line
        End Function
    End Class

    Public NotInheritable Class ProductionOrderMgr
        Private Shared Function IsOpen(ByVal po As ProductionOrder) As Boolean
            Return po.Status.Description.ToUpper = "ACTIVE" OrElse po.Status.Description.ToUpper = "RELEASED"
        End Function

        ''' <summary>The open (active or released) orders with a line order on the line (Nothing: the
        ''' current line); Nothing when there are none.</summary>
        Public Shared Function GetActiveProductionOrders4Line_ToLoad(ByVal line As Line) As ProductionOrderCollection
            If line Is Nothing Then line = LineMgr.GetCurrentLine
            Dim result As New ProductionOrderCollection
            result.AddRange(StationData.Orders.Where(Function(o) IsOpen(o) AndAlso o.GetLineOrder(line) IsNot Nothing))
            Return If(result.Count = 0, Nothing, result)
        End Function

        ''' <summary>The open order of the current line whose line order has room, with the
        ''' highest priority (the lowest number); Nothing when there is none.</summary>
        Public Shared Function GetProdOrderWithHighestPriority() As ProductionOrder
            Return StationData.Orders.Where(Function(o) IsOpen(o) AndAlso o.GetLineOrder4CurrentLine IsNot Nothing AndAlso
                    o.GetLineOrder4CurrentLine.StartedQuantity < o.GetLineOrder4CurrentLine.LineQuantity + o.GetLineOrder4CurrentLine.AllowOverBuild) _
                .OrderBy(Function(o) o.GetLineOrder4CurrentLine.Priority).FirstOrDefault()
        End Function

        Public Shared Function GetProductionOrderCounters(ByVal po As ProductionOrder, ByVal line As Line) As ProductionOrderCounter
            Return New ProductionOrderCounter
        End Function

        Public Shared Function GetProductionOrder(ByVal productionOrderNumber As String) As ProductionOrder
            Return StationData.Orders.Find(Function(o) o.ProductionOrderNumber = productionOrderNumber)
        End Function

        Public Shared Function GetProductionOrder(ByVal id As Integer) As ProductionOrder
            Return StationData.Orders.Find(Function(o) o.ID = id)
        End Function
    End Class
End Namespace
