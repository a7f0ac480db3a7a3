Namespace Input
''' <summary>
''' What frmPOFilters hands back to frmPO: the filter controls last applied (put back into the
''' dialog when it opens again, for the life of the process) and the orders they found.
''' </summary>
Module ModulePOFilters
    Public FilterList As New List(Of Control)
    Public SearchResult As New DataTable
End Module
End Namespace
