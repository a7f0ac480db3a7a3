' Stand-in for the host framework's libraries: the station data that the stand-in's managers work
' on. It lives in memory and is loaded from one XML file (stubs/station.xml, or a test's own data).
Imports System.Globalization

Namespace FlexFlow
    Public NotInheritable Class StationData
        Friend Shared Lines As New List(Of Line)
        Friend Shared Stations As New List(Of Station)
        Friend Shared Employees As New List(Of Employee)
        Friend Shared Families As New List(Of PartFamily)
        Friend Shared Parts As New List(Of Part)
        Friend Shared Orders As New List(Of ProductionOrder)
        Friend Shared Machines As New List(Of Machine)
        Friend Shared RMAs As New List(Of RMA)
        Friend Shared AuditLots As New List(Of AuditLot)
        Friend Shared Formats As New Dictionary(Of String, SerialNumberFormat)
        Friend Shared Labels As New Dictionary(Of Long, String)
        Friend Shared Messages As New Dictionary(Of Long, String)
        Friend Shared Units As New List(Of Unit)
        Friend Shared Packages As New List(Of Package)
        Friend Shared CurrentStation As Station

        ''' <summary>Loads the data file and makes the named station (default: the first) current.</summary>
        Public Shared Sub Load(ByVal path As String, Optional ByVal stationName As String = Nothing)
            LoadRoot(XDocument.Load(path).Root, stationName)
        End Sub

        Public Shared Sub LoadXml(ByVal xml As String, Optional ByVal stationName As String = Nothing)
            LoadRoot(XDocument.Parse(xml).Root, stationName)
        End Sub

        Private Shared Sub LoadRoot(ByVal root As XElement, ByVal stationName As String)
            For Each list As IList In New IList() {Lines, Stations, Employees, Families, Parts, Orders, Machines, RMAs, AuditLots, Units, Packages}
                list.Clear()
            Next
            Formats.Clear() : Labels.Clear() : Messages.Clear()
            UtilityMgr.Clear()
            BaseForm.frmSubformBase.ResetStation()

            For Each e In root.Elements("line")
                Lines.Add(New Line With {.ID = Int(e, "id"), .Description = Text(e, "description")})
            Next
            For Each e In root.Elements("employee")
                Dim emp As New Employee With {.ID = Int(e, "id"), .Name = Text(e, "name"), .Password = Text(e, "password")}
                For Each r In e.Elements("right")
                    emp.Rights.Add(Text(r, "type") & "/" & Text(r, "section") & "/" & Text(r, "operation"))
                Next
                Employees.Add(emp)
            Next
            For Each e In root.Elements("station")
                Dim st As New Station With {.Name = Text(e, "name"), .TaskGroupXml = e,
                    .Line = FindLine(Text(e, "line")),
                    .CurrentEmployee = Employees.Find(Function(x) x.Name = Text(e, "employee"))}
                For Each c In e.Elements("config")
                    st.Config(Text(c, "name")) = Text(c, "value")
                Next
                Stations.Add(st)
            Next
            For Each e In root.Elements("family")
                Dim fam As New PartFamily With {.Name = Text(e, "name"), .Status = New StatusInfo(0, Text(e, "status"))}
                Families.Add(fam)
                For Each p In e.Elements("part")
                    Dim pt As New Part With {.ID = Parts.Count + 1, .PartNumber = Text(p, "number"), .Revision = Text(p, "revision"),
                        .Description = Text(p, "description"), .PartFamily = fam, .Status = New StatusInfo(0, Text(p, "status")),
                        .IsUnit = Text(p, "isunit").ToUpper <> "FALSE", .StructureXml = p}
                    For Each d In p.Elements("detail")
                        pt.Details.Add(New Detail With {.Key = Text(d, "key"), .Value = Text(d, "value")})
                    Next
                    Parts.Add(pt)
                Next
            Next
            For Each e In root.Elements("order")
                Dim po As New ProductionOrder With {.ID = Int(e, "id"), .ProductionOrderNumber = Text(e, "number"),
                    .Description = Text(e, "description"), .Part = PartMgr.GetPart(Text(e, "part"), Text(e, "revision")),
                    .OrderQuantity = Int(e, "quantity"), .Status = New StatusInfo(Int(e, "statusid"), Text(e, "status")),
                    .Priority = Int(e, "priority"), .UOM = Text(e, "uom"), .EmployeeID = Int(e, "employee"),
                    .CreationTime = Time(e, "created"), .RequestedStartTime = Time(e, "requestedstart"),
                    .RequestedFinishTime = Time(e, "requestedfinish"), .ActualStartTime = Time(e, "actualstart"),
                    .ActualFinishTime = Time(e, "actualfinish"), .ShippedTime = Time(e, "shipped")}
                For Each d In e.Elements("detail")
                    po.DetailValues(Text(d, "key")) = Text(d, "value")
                Next
                For Each l In e.Elements("lineorder")
                    po.LineOrders.Add(New LineOrder With {.Line = FindLine(Text(l, "line")), .LineQuantity = Int(l, "quantity"),
                        .StartedQuantity = Int(l, "started"), .ReadyQuantity = Int(l, "ready"),
                        .AllowOverBuild = Int(l, "overbuild"), .Priority = Int(l, "priority")})
                Next
                Orders.Add(po)
            Next
            For Each e In root.Elements("machine")
                Dim m As New Machine With {.Description = Text(e, "description")}
                For Each l In e.Elements("lot")
                    m.LotControls.Add(New LotControl With {.Machine = m, .Slot = New StatusInfo(0, Text(l, "slot")),
                        .Part = PartMgr.GetPart(Text(l, "part"), ""), .LotCode = Text(l, "lotcode"), .DateCode = Text(l, "datecode"),
                        .Supplier = Text(l, "supplier"), .Position = Text(l, "position"), .Quantity = Int(l, "quantity")})
                Next
                Machines.Add(m)
            Next
            For Each e In root.Elements("rma")
                RMAs.Add(New RMA With {.RMANumber = Text(e, "number"), .Quantity = Int(e, "quantity"), .Status = New StatusInfo(Int(e, "status"), "")})
            Next
            For Each e In root.Elements("auditlot")
                AuditLots.Add(New AuditLot With {.Description = Text(e, "description"), .AuditStatus = New StatusInfo(0, Text(e, "status"))})
            Next
            For Each e In root.Elements("format")
                Formats(Text(e, "name")) = New SerialNumberFormat With {.Prefix = Text(e, "prefix"), .Digits = Int(e, "digits"), .NextNumber = Int(e, "next")}
            Next
            For Each e In root.Elements("label")
                Labels(Int(e, "code")) = Text(e, "text")
            Next
            For Each e In root.Elements("message")
                Messages(Int(e, "code")) = Text(e, "text")
            Next
            ' Packages before units, so that a unit can name the package it is packed in.
            For Each e In root.Elements("package")
                Packages.Add(New Package With {.ID = Packages.Count + 1, .SerialNumber = Text(e, "serial"), .Stage = Int(e, "stage"),
                    .Status = New StatusInfo(0, Text(e, "status")), .Station = Stations.Find(Function(s) s.Name = Text(e, "station")),
                    .ParentID = FindPackageID(Text(e, "parent")), .CurrPart = PartMgr.GetPart(Text(e, "part"), Text(e, "revision")),
                    .CurrProductionOrder = Orders.Find(Function(o) o.ProductionOrderNumber = Text(e, "order"))})
            Next
            For Each e In root.Elements("unit")
                Dim u As New Unit With {.ID = Units.Count + 1, .SerialNumber = Text(e, "serial"),
                    .Part = PartMgr.GetPart(Text(e, "part"), Text(e, "revision")), .Status = Text(e, "status"),
                    .ProductionOrder = Orders.Find(Function(o) o.ProductionOrderNumber = Text(e, "order")),
                    .Line = FindLine(Text(e, "line")), .NextStation = Text(e, "nextstation"), .RMANumber = Text(e, "rma"),
                    .Panel = Units.Find(Function(x) x.SerialNumber = Text(e, "panel")), .PackageID = FindPackageID(Text(e, "package"))}
                For Each s In e.Elements("sn")
                    u.Serials(Text(s, "type")) = Text(s, "value")
                Next
                For Each d In e.Elements("detail")
                    u.Details(Text(d, "key")) = Text(d, "value")
                Next
                Units.Add(u)
            Next

            CurrentStation = If(stationName Is Nothing, Stations(0), Stations.Find(Function(s) s.Name = stationName))
            If CurrentStation Is Nothing Then Throw New ArgumentException("No station " & stationName & " in the data")
        End Sub

        Friend Shared Function Text(ByVal e As XElement, ByVal name As String) As String
            Dim a = e.Attribute(name)
            Return If(a Is Nothing, "", a.Value)
        End Function

        Private Shared Function Int(ByVal e As XElement, ByVal name As String) As Integer
            Dim value = Text(e, name)
            Return If(value = "", 0, Integer.Parse(value, CultureInfo.InvariantCulture))
        End Function

        Private Shared Function Time(ByVal e As XElement, ByVal name As String) As String
            Dim value = Text(e, name)
            Return If(value = "", "", Date.Parse(value, CultureInfo.InvariantCulture).ToString("yyyy-MM-dd HH:mm", CultureInfo.InvariantCulture))
        End Function

        Private Shared Function FindLine(ByVal id As String) As Line
            Return Lines.Find(Function(l) CStr(l.ID) = id)
        End Function

        Private Shared Function FindPackageID(ByVal serial As String) As Integer
            Dim p = Packages.Find(Function(x) x.SerialNumber = serial)
            Return If(p Is Nothing, 0, p.ID)
        End Function
    End Class
End Namespace
