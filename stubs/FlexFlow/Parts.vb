' Stand-in for the host framework's libraries: part families, parts and their product structure,
' machines with their lot control, RMAs and audit lots.
Namespace FlexFlow
    Public Class PartFamily
        Public Property Name As String
        Public Property Status As StatusInfo

        Public Function GetParts() As PartCollection
            Dim result As New PartCollection
            result.AddRange(StationData.Parts.Where(Function(x) x.PartFamily Is Me))
            Return result
        End Function

        Public Function GetParts_ToLoad() As PartCollection
            Return GetParts()
        End Function
    End Class

    Public Class Part
        Public Property ID As Integer
        Public Property PartNumber As String
        Public Property Revision As String
        Public Property Description As String
        Public Property PartFamily As PartFamily
        Public Property Status As StatusInfo
        Public Property IsUnit As Boolean
        Public ReadOnly Property Details As New DetailCollection
        Friend StructureXml As XElement

        Public Overrides Function ToString() As String
            Return Trim(PartNumber & " " & Revision)
        End Function
    End Class

    Public Class Detail
        Public Property Key As String
        Public Property Value As String
    End Class

    Public Class ProductStructure
        Public Property PartNumber As String
        Public Property Part As Part

        Public Function GetChildren() As ProductStructureCollection
            Dim result As New ProductStructureCollection
            For Each c In Part.StructureXml.Elements("child")
                Dim childPart = PartMgr.GetPart(StationData.Text(c, "number"), StationData.Text(c, "revision"))
                result.Add(New ProductStructure With {.PartNumber = StationData.Text(c, "number"), .Part = childPart})
            Next
            Return result
        End Function
    End Class

    Public NotInheritable Class PartMgr
        ''' <summary>The part of that number and revision ("" takes the first of the number), or Nothing.</summary>
        Public Shared Function GetPart(ByVal partNumber As String, ByVal revision As String) As Part
            Return StationData.Parts.Find(Function(p) p.PartNumber = partNumber AndAlso (revision = "" OrElse p.Revision = revision))
        End Function

        Public Shared Function GetAllPartFamilies() As PartFamilyCollection
            Dim result As New PartFamilyCollection
            result.AddRange(StationData.Families)
            Return result
        End Function

        Public Shared Function GetProductStructure(ByVal part As Part) As ProductStructure
            Return New ProductStructure With {.PartNumber = part.PartNumber, .Part = part}
        End Function
    End Class

    Public Class Machine
        Public Property Description As String
        Friend LotControls As New List(Of LotControl)

        Public Overrides Function ToString() As String
            Return Description
        End Function
    End Class

    Public Class LotControl
        Public Property Machine As Machine
        Public Property Slot As StatusInfo
        Public Property Part As Part
        Public Property LotCode As String
        Public Property DateCode As String
        Public Property Supplier As String
        Public Property Position As String
        Public Property Quantity As Integer
    End Class

    Public NotInheritable Class LotControlMgr
        Public Shared Function GetMachines() As MachineCollection
            Dim result As New MachineCollection
            result.AddRange(StationData.Machines)
            Return result
        End Function

        Public Shared Function GetLotControlInfo(ByVal machine As Machine) As LotControlCollection
            Dim result As New LotControlCollection
            If machine IsNot Nothing Then result.AddRange(machine.LotControls)
            Return result
        End Function
    End Class

    Public Class RMA
        Public Property RMANumber As String
        Public Property Quantity As Integer
        Public Property Status As StatusInfo
    End Class

    Public NotInheritable Class RMAMgr
        Public Shared Function GetRMA(ByVal rmaNumber As String) As RMA
            Return StationData.RMAs.Find(Function(r) r.RMANumber = rmaNumber)
        End Function

        ''' <summary>The units received under the RMA.</summary>
        Public Shared Function GetRMAUnits(ByVal rma As RMA) As UnitCollection
            Dim result As New UnitCollection
            result.AddRange(StationData.Units.Where(Function(x) x.RMANumber = rma.RMANumber))
            Return result
        End Function

        Public Shared Function GetAllRMAs() As RMACollection
            Dim result As New RMACollection
            result.AddRange(StationData.RMAs)
            Return result
        End Function
    End Class

    Public Class AuditLot
        Public Property Description As String
        Public Property AuditStatus As StatusInfo
    End Class

    Public NotInheritable Class TestMgr
        ''' <summary>The lots that are not closed, in data order.</summary>
        Public Shared Function GetOpenAuditLots() As AuditLotCollection
            Dim result As New AuditLotCollection
            result.AddRange(StationData.AuditLots.Where(Function(l) l.AuditStatus.Description.ToUpper <> "CLOSED"))
            Return result
        End Function

        Public Shared Function GetAuditLot(ByVal description As String) As AuditLot
            Return StationData.AuditLots.Find(Function(l) l.Description = description)
        End Function
    End Class

    Public Class PartCollection
        Inherits FFCollection(Of Part)
    End Class

    Public Class PartFamilyCollection
        Inherits FFCollection(Of PartFamily)
    End Class

    Public Class DetailCollection
        Inherits FFCollection(Of Detail)
    End Class

    Public Class ProductStructureCollection
        Inherits FFCollection(Of ProductStructure)
    End Class

    Public Class MachineCollection
        Inherits FFCollection(Of Machine)
    End Class

    Public Class LotControlCollection
        Inherits FFCollection(Of LotControl)
    End Class

    Public Class RMACollection
        Inherits FFCollection(Of RMA)
    End Class

    Public Class AuditLotCollection
        Inherits FFCollection(Of AuditLot)
    End Class
End Namespace
