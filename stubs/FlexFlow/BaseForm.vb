' Stand-in for the host framework's libraries: the base of the task sub-forms. It holds the
' station's shared state and tells the host (through events) when a task is done, when the task
' group is to start again and when an information panel is to be shown.
Namespace BaseForm
    Public Class frmSubformBase
        Inherits Form

        ' Last across cycles.
        Private Shared s_Part As FlexFlow.Part
        Private Shared s_ProductionOrder As FlexFlow.ProductionOrder
        Private Shared s_Machine As FlexFlow.Machine
        Private Shared s_AuditLot As FlexFlow.AuditLot
        ' Reset by the host at each new cycle.
        Private Shared s_Unit As FlexFlow.Unit
        Private Shared s_Packages As New FlexFlow.PackageCollection
        Private Shared s_SerialNumber As FlexFlow.SerialNumber
        Private Shared s_GeneratedSerialNumber As String
        Private Shared s_PackageSerialNumber As String

        Protected lblHeader As Label
        Protected pnlButton As Panel
        Protected WithEvents cmdReset As Button
        Protected pnlNextOutGoingMaterialUnitStatus As Panel
        Protected pnlNextOutGoingUnitState As Panel

        ''' <summary>Raised by CloseSubForm: the task is done.</summary>
        Public Event SubFormClosed As EventHandler
        ''' <summary>Raised by ReloadDefaultTaskGroup: the cycle is abandoned.</summary>
        Public Event TaskGroupReloaded As EventHandler
        ''' <summary>Raised by DisplayInforPanel: the panel goes to the host's information area.</summary>
        Public Event InforPanelDisplayed(ByVal sender As Object, ByVal panel As Panel)

        Public Sub New()
            Font = New Font("Verdana", 12.0!)
            lblHeader = New Label With {.Name = "lblHeader", .Dock = DockStyle.Top, .Height = 24}
            cmdReset = New Button With {.Name = "cmdReset", .Text = "Reset", .Dock = DockStyle.Left, .Width = 80}
            pnlButton = New Panel With {.Name = "pnlButton", .Dock = DockStyle.Bottom, .Height = 24}
            pnlButton.Controls.Add(cmdReset)
            pnlNextOutGoingMaterialUnitStatus = New Panel With {.Name = "pnlNextOutGoingMaterialUnitStatus", .Visible = False}
            pnlNextOutGoingUnitState = New Panel With {.Name = "pnlNextOutGoingUnitState", .Visible = False}
            Controls.AddRange(New Control() {lblHeader, pnlButton, pnlNextOutGoingMaterialUnitStatus, pnlNextOutGoingUnitState})
        End Sub

        Public Property Task As FlexFlow.Task
        Public Property IncompleteEventArgs As EventArgs

        Public Property Part As FlexFlow.Part
            Get
                Return s_Part
            End Get
            Set(ByVal value As FlexFlow.Part)
                s_Part = value
            End Set
        End Property

        Public Property ProductionOrder As FlexFlow.ProductionOrder
            Get
                Return s_ProductionOrder
            End Get
            Set(ByVal value As FlexFlow.ProductionOrder)
                s_ProductionOrder = value
            End Set
        End Property

        Public Property Machine As FlexFlow.Machine
            Get
                Return s_Machine
            End Get
            Set(ByVal value As FlexFlow.Machine)
                s_Machine = value
            End Set
        End Property

        Public Property AuditLot As FlexFlow.AuditLot
            Get
                Return s_AuditLot
            End Get
            Set(ByVal value As FlexFlow.AuditLot)
                s_AuditLot = value
            End Set
        End Property

        Public Property Unit As FlexFlow.Unit
            Get
                Return s_Unit
            End Get
            Set(ByVal value As FlexFlow.Unit)
                s_Unit = value
            End Set
        End Property

        Public Property Packages As FlexFlow.PackageCollection
            Get
                Return s_Packages
            End Get
            Set(ByVal value As FlexFlow.PackageCollection)
                s_Packages = value
            End Set
        End Property

        Public Property SerialNumber As FlexFlow.SerialNumber
            Get
                Return s_SerialNumber
            End Get
            Set(ByVal value As FlexFlow.SerialNumber)
                s_SerialNumber = value
            End Set
        End Property

        Public Property GeneratedSerialNumber As String
            Get
                Return s_GeneratedSerialNumber
            End Get
            Set(ByVal value As String)
                s_GeneratedSerialNumber = value
            End Set
        End Property

        Public Property PackageSerialNumber As String
            Get
                Return s_PackageSerialNumber
            End Get
            Set(ByVal value As String)
                s_PackageSerialNumber = value
            End Set
        End Property

        ''' <summary>Called by the host when a new cycle of the task group begins.</summary>
        Public Shared Sub NewCycle()
            s_Unit = Nothing
            s_Packages = New FlexFlow.PackageCollection
            s_SerialNumber = Nothing
            s_GeneratedSerialNumber = Nothing
            s_PackageSerialNumber = Nothing
        End Sub

        Friend Shared Sub ResetStation()
            NewCycle()
            s_Part = Nothing
            s_ProductionOrder = Nothing
            s_Machine = Nothing
            s_AuditLot = Nothing
        End Sub

        Public Overridable Sub ShowSubForm()
            If Not Modal Then Show()
        End Sub

        Public Sub CloseSubForm()
            RaiseEvent SubFormClosed(Me, EventArgs.Empty)
        End Sub

        Public Sub ReloadDefaultTaskGroup()
            RaiseEvent TaskGroupReloaded(Me, EventArgs.Empty)
        End Sub

        Public Sub DisplayInforPanel(ByVal panel As Panel)
            RaiseEvent InforPanelDisplayed(Me, panel)
        End Sub

        Public Sub ResetParentlayout()
            If ParentForm IsNot Nothing Then ParentForm.PerformLayout()
        End Sub
    End Class
End Namespace
