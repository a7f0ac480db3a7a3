' Stand-in for the host framework's libraries: packages (boxes, pallets) and their checks.
Imports FFSystem

Namespace FlexFlow
    Public Class Package
        Public Property ID As Integer
        Public Property SerialNumber As String
        ''' <summary>The pack level: 1 for a box of units, 2 for a pallet of boxes.</summary>
        Public Property Stage As Integer
        Public Property Status As StatusInfo
        Public Property Station As Station
        Public Property CurrPart As Part
        Public Property CurrProductionOrder As ProductionOrder
        Friend ParentID As Integer

        ''' <summary>The package this one is packed in; a package with ID 0 when there is none.</summary>
        Public ReadOnly Property Parent() As Package
            Get
                Return If(StationData.Packages.Find(Function(p) p.ID = ParentID AndAlso ParentID <> 0), New Package)
            End Get
        End Property

        ''' <summary>The units and packages packed in it.</summary>
        Public ReadOnly Property CurrentCount() As Integer
            Get
                Return StationData.Units.Where(Function(u) u.PackageID = ID).Count() + StationData.Packages.Where(Function(p) p.ParentID = ID).Count()
            End Get
        End Property

        ''' <summary>The stand-in hands out its stored packages themselves, so a package is always current.</summary>
        Public Sub Refresh()
        End Sub
    End Class

    Public Class PackageCollection
        Inherits FFCollection(Of Package)
    End Class

    Public Class StatusBuilder
        ''' <summary>The statuses allowed, by kind: UNT (units), PDO (order), PST (part), PKG (package).</summary>
        Friend ReadOnly Allowed As New Dictionary(Of String, List(Of String))

        Public Sub AddStatus(ByVal statusType As String, ByVal status As String)
            If Not Allowed.ContainsKey(statusType) Then Allowed(statusType) = New List(Of String)
            Allowed(statusType).Add(status.ToUpper)
        End Sub
    End Class

    Public NotInheritable Class PackageMgr
        Public Shared Function GetPackage(ByVal serialNumber As String) As Package
            Return StationData.Packages.Find(Function(p) p.SerialNumber = serialNumber AndAlso serialNumber <> "")
        End Function

        ''' <summary>The open packages of that level, from all lines.</summary>
        Public Shared Function GetAllOpenPackages(ByVal level As Integer) As PackageCollection
            Return Collect(StationData.Packages.Where(Function(p) p.Stage = level AndAlso p.Status.Description.ToUpper = "OPEN"))
        End Function

        Public Shared Function GetChildPackagesFromPackage(ByVal pkg As Package) As PackageCollection
            Return Collect(StationData.Packages.Where(Function(p) p.ParentID = pkg.ID))
        End Function

        Public Shared Function GetChildUnitsFromPackage(ByVal pkg As Package) As UnitCollection
            Dim result As New UnitCollection
            result.AddRange(StationData.Units.Where(Function(x) x.PackageID = pkg.ID))
            Return result
        End Function

        ''' <summary>Creates an open package at this station, at the level the details give (PACKAGELEVEL).</summary>
        Public Shared Sub CreatePackage(ByVal serialNumber As String, ByVal details As XMLDetailBuilder)
            If serialNumber = "" Then Throw New FFException("The package serial number is empty")
            If GetPackage(serialNumber) IsNot Nothing Then Throw New FFException("Package " & serialNumber & " already exists")
            Dim level As String = Nothing
            details.Values.TryGetValue("PACKAGELEVEL", level)
            StationData.Packages.Add(New Package With {.ID = StationData.Packages.Count + 1, .SerialNumber = serialNumber,
                .Stage = CInt(Val(level)), .Status = New StatusInfo(0, "OPEN"), .Station = StationData.CurrentStation})
        End Sub

        Public Shared Sub UpdatePackageStatus(ByVal pkg As Package, ByVal status As String)
            GetPackage(pkg.SerialNumber).Status = New StatusInfo(0, status)
        End Sub

        ''' <summary>True when the package, the units packed in it (also through its child packages),
        ''' its order and its part have allowed statuses; a status that is not allowed throws an FFException that names it.</summary>
        Public Shared Function StatusOK(ByVal pkg As Package, ByVal statuses As StatusBuilder) As Boolean
            Dim checks As New List(Of KeyValuePair(Of String, String))
            checks.Add(New KeyValuePair(Of String, String)("PKG", pkg.Status.Description))
            For Each u In PackedUnits(pkg)
                checks.Add(New KeyValuePair(Of String, String)("UNT", u.Status))
            Next
            If pkg.CurrProductionOrder IsNot Nothing Then checks.Add(New KeyValuePair(Of String, String)("PDO", pkg.CurrProductionOrder.Status.Description))
            If pkg.CurrPart IsNot Nothing Then checks.Add(New KeyValuePair(Of String, String)("PST", pkg.CurrPart.Status.Description))
            For Each c In checks
                If statuses.Allowed.ContainsKey(c.Key) AndAlso Not statuses.Allowed(c.Key).Contains(c.Value.ToUpper) Then
                    Throw New FFException("Package " & pkg.SerialNumber & ": " & c.Key & " status " & c.Value & " is not allowed")
                End If
            Next
            Return True
        End Function

        ''' <summary>The units packed in the package and in the packages packed in it.</summary>
        Private Shared Function PackedUnits(ByVal pkg As Package) As IEnumerable(Of Unit)
            Return GetChildUnitsFromPackage(pkg).Concat(GetChildPackagesFromPackage(pkg).SelectMany(Function(p) PackedUnits(p)))
        End Function

        Private Shared Function Collect(ByVal packages As IEnumerable(Of Package)) As PackageCollection
            Dim result As New PackageCollection
            result.AddRange(packages)
            Return result
        End Function
    End Class
End Namespace
