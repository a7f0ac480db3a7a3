' Stand-in for the host framework's libraries: its database context. The stand-in's orders, parts,
' employees, statuses and line orders are copied into an in-memory SQLite database, where the SQL
' Server statements of the callers run as they are written (with VARCHAR and CONVERT added).
Imports System.Globalization
Imports Mono.Data.Sqlite

Namespace FlexFlow
    Public NotInheritable Class FFApplication
        ''' <summary>A database filled from the station data as it is now.</summary>
        Public Shared Function GetDBContext() As DatabaseWrapper
            Return New DatabaseWrapper
        End Function
    End Class

    Public Class DatabaseWrapper
        Private ReadOnly m_Connection As New SqliteConnection("Data Source=:memory:")

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(VarcharFunction))
            SqliteFunction.RegisterFunction(GetType(ConvertFunction))
        End Sub

        Friend Sub New()
            m_Connection.Open()
            Execute("CREATE TABLE ffPart (ID INTEGER, PartNumber TEXT)")
            Execute("CREATE TABLE ffEmployee (ID INTEGER, Firstname TEXT, Lastname TEXT)")
            Execute("CREATE TABLE luProductionOrderStatus (ID INTEGER, Description TEXT)")
            Execute("CREATE TABLE ffLineOrder (ProductionOrderID INTEGER, LineID INTEGER)")
            Execute("CREATE TABLE ffProductionOrder (ID INTEGER, ProductionOrderNumber TEXT, Description TEXT, PartID INTEGER, " &
                    "OrderQuantity INTEGER, EmployeeID INTEGER, CreationTime DATETIME, LastUpdate DATETIME, StatusID INTEGER, " &
                    "RequestedStartTime DATETIME, ActualStartTime DATETIME, RequestedFinishTime DATETIME, ActualFinishTime DATETIME, " &
                    "ShippedTime DATETIME, UOM TEXT, PriorityByERP INTEGER, IsLotAuditCompleted INTEGER)")
            For Each p In StationData.Parts
                Execute("INSERT INTO ffPart VALUES (@1, @2)", p.ID, p.PartNumber)
            Next
            For Each e In StationData.Employees
                Execute("INSERT INTO ffEmployee VALUES (@1, @2, @3)", e.ID, e.Name, "")
            Next
            ' The statuses are those the orders carry, numbered in the order they first appear.
            Dim statuses As New List(Of String)
            For Each po In StationData.Orders
                If Not statuses.Contains(po.Status.Description) Then
                    statuses.Add(po.Status.Description)
                    Execute("INSERT INTO luProductionOrderStatus VALUES (@1, @2)", statuses.Count, po.Status.Description)
                End If
                Execute("INSERT INTO ffProductionOrder VALUES (@1, @2, @3, @4, @5, @6, @7, @8, @9, @10, @11, @12, @13, @14, @15, @16, @17)",
                        po.ID, po.ProductionOrderNumber, po.Description, If(po.Part Is Nothing, 0, po.Part.ID), po.OrderQuantity,
                        po.EmployeeID, Time(po.CreationTime), Nothing, statuses.IndexOf(po.Status.Description) + 1,
                        Time(po.RequestedStartTime), Time(po.ActualStartTime), Time(po.RequestedFinishTime),
                        Time(po.ActualFinishTime), Time(po.ShippedTime), po.UOM, po.Priority, 0)
                For Each lo In po.LineOrders.Where(Function(l) l.Line IsNot Nothing)
                    Execute("INSERT INTO ffLineOrder VALUES (@1, @2)", po.ID, lo.Line.ID)
                Next
            Next
        End Sub

        ''' <summary>Runs SELECT columns FROM tables whereClause (the clause carries its WHERE).</summary>
        Public Function GetTable(ByVal tables As String, ByVal whereClause As String, ByVal columns As String) As DataTable
            Dim result As New DataTable
            Using adapter As New SqliteDataAdapter("SELECT " & columns & " FROM " & tables & " " & whereClause, m_Connection)
                adapter.Fill(result)
            End Using
            Return result
        End Function

        Private Sub Execute(ByVal sql As String, ByVal ParamArray values As Object())
            Using cmd As New SqliteCommand(sql, m_Connection)
                For i = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@" & (i + 1), If(values(i), DBNull.Value))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>A time as the database keeps it; an unset time is NULL.</summary>
        Private Shared Function Time(ByVal value As String) As Object
            Return If(value = "", Nothing, value)
        End Function
    End Class

    ''' <summary>VARCHAR(n), the type argument of CONVERT: gives its length.</summary>
    <SqliteFunction(Name:="VARCHAR", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class VarcharFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return args(0)
        End Function
    End Class

    ''' <summary>CONVERT(VARCHAR(n), value, style): the value as text of at most n characters; a
    ''' time in style 111 is written yyyy/MM/dd.</summary>
    <SqliteFunction(Name:="CONVERT", Arguments:=3, FuncType:=FunctionType.Scalar)>
    Friend Class ConvertFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(1) Is Nothing OrElse TypeOf args(1) Is DBNull Then Return DBNull.Value
            Dim text As String = Convert.ToString(args(1), CultureInfo.InvariantCulture)
            If Convert.ToInt32(args(2)) = 111 Then
                text = Date.Parse(text, CultureInfo.InvariantCulture).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
            End If
            Return Left(text, Convert.ToInt32(args(0)))
        End Function
    End Class
End Namespace
