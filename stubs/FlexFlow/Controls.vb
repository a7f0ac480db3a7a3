' Stand-in for the host framework's libraries: its combo box and the pack information panel.
Imports System.Runtime.CompilerServices

Namespace FFComboBox
    ''' <summary>A combo box that keeps an object beside each item (the item data).</summary>
    Public Class FFComboBox
        Inherits ComboBox

        Private ReadOnly m_ItemData As New ConditionalWeakTable(Of Object, Object)

        Public Property ButtonColor As Color

        ''' <summary>The index of the item added last.</summary>
        Public ReadOnly Property NewIndex() As Integer
            Get
                Return Items.Count - 1
            End Get
        End Property

        Public Property ItemData(ByVal index As Integer) As Object
            Get
                Dim value As Object = Nothing
                If index >= 0 AndAlso index < Items.Count Then m_ItemData.TryGetValue(Items(index), value)
                Return value
            End Get
            Set(ByVal value As Object)
                m_ItemData.Remove(Items(index))
                m_ItemData.Add(Items(index), value)
            End Set
        End Property
    End Class
End Namespace

Namespace Packout
    ''' <summary>Shows the packing configuration it is given, one for each pack level (a box and its
    ''' pallet), and the packing state of the package held for that level in custom data.</summary>
    Public Class frmPackInfor
        Inherits Form

        Private ReadOnly lstInfo As New ListBox With {.Name = "lstInfo", .Dock = DockStyle.Fill, .IntegralHeight = False}
        ''' <summary>A copy of each configuration given, by its PACKAGELEVEL.</summary>
        Private ReadOnly m_Levels As New SortedList

        Public Sub New()
            FormBorderStyle = FormBorderStyle.None
            Controls.Add(lstInfo)
        End Sub

        Public Property Packout As Form
        Public Property PackoutParent As Form

        Public Sub SetConfiguration(ByVal settings As SortedList)
            m_Levels(CStr(settings("PACKAGELEVEL"))) = New SortedList(settings)
            RefreshData()
        End Sub

        Public Sub ResetPackingInformation()
            m_Levels.Clear()
            lstInfo.Items.Clear()
        End Sub

        Public Sub RefreshData()
            lstInfo.Items.Clear()
            For Each level As DictionaryEntry In m_Levels
                Dim configuration = CType(level.Value, SortedList)
                For Each entry As DictionaryEntry In configuration
                    lstInfo.Items.Add(entry.Key & ": " & CStr(entry.Value))
                Next
                Dim pkg = TryCast(FlexFlow.UtilityMgr.GetCustomData(CStr(level.Key)), FlexFlow.Package)
                If pkg IsNot Nothing Then
                    pkg.Refresh()
                    lstInfo.Items.Add("Package: " & pkg.SerialNumber)
                    lstInfo.Items.Add("Status: " & pkg.Status.Description)
                    lstInfo.Items.Add("Packed: " & pkg.CurrentCount & " / " & CStr(configuration("QUANTITYPERPACK")))
                End If
            Next
        End Sub
    End Class
End Namespace
