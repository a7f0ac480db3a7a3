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
    ''' <summary>Shows the packing configuration it is given and the packing state of the package
    ''' held for that level in custom data.</summary>
    Public Class frmPackInfor
        Inherits Form

        Private ReadOnly lstInfo As New ListBox With {.Name = "lstInfo", .Dock = DockStyle.Fill, .IntegralHeight = False}
        Private m_Configuration As SortedList

        Public Sub New()
            FormBorderStyle = FormBorderStyle.None
            Controls.Add(lstInfo)
        End Sub

        Public Property Packout As Form
        Public Property PackoutParent As Form

        Public Sub SetConfiguration(ByVal settings As SortedList)
            m_Configuration = settings
            RefreshData()
        End Sub

        Public Sub ResetPackingInformation()
            m_Configuration = Nothing
            lstInfo.Items.Clear()
        End Sub

        Public Sub RefreshData()
            lstInfo.Items.Clear()
            If m_Configuration Is Nothing Then Exit Sub
            For Each entry As DictionaryEntry In m_Configuration
                lstInfo.Items.Add(entry.Key & ": " & CStr(entry.Value))
            Next
            Dim pkg = TryCast(FlexFlow.UtilityMgr.GetCustomData(CStr(m_Configuration("PACKAGELEVEL"))), FlexFlow.Package)
            If pkg IsNot Nothing Then
                pkg.Refresh()
                lstInfo.Items.Add("Package: " & pkg.SerialNumber)
                lstInfo.Items.Add("Status: " & pkg.Status.Description)
                lstInfo.Items.Add("Packed: " & pkg.CurrentCount & " / " & CStr(m_Configuration("QUANTITYPERPACK")))
            End If
        End Sub
    End Class
End Namespace
