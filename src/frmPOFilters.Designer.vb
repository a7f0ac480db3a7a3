Namespace Input
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPOFilters
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.flpFilters = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdAddFilter = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdDiscard = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.lblHint = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'flpFilters
        '
        Me.flpFilters.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.flpFilters.AutoScroll = True
        Me.flpFilters.Location = New System.Drawing.Point(12, 41)
        Me.flpFilters.Name = "flpFilters"
        Me.flpFilters.Size = New System.Drawing.Size(489, 314)
        Me.flpFilters.TabIndex = 0
        '
        'cmdAddFilter
        '
        Me.cmdAddFilter.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.cmdAddFilter.FlatAppearance.MouseDownBackColor = System.Drawing.Color.RoyalBlue
        Me.cmdAddFilter.FlatAppearance.MouseOverBackColor = System.Drawing.Color.CornflowerBlue
        Me.cmdAddFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddFilter.Location = New System.Drawing.Point(12, 12)
        Me.cmdAddFilter.Name = "cmdAddFilter"
        Me.cmdAddFilter.Size = New System.Drawing.Size(82, 23)
        Me.cmdAddFilter.TabIndex = 1
        Me.cmdAddFilter.Text = "Add Filter"
        Me.cmdAddFilter.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(349, 361)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(75, 23)
        Me.cmdSave.TabIndex = 2
        Me.cmdSave.Text = "Apply"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdDiscard
        '
        Me.cmdDiscard.Location = New System.Drawing.Point(430, 361)
        Me.cmdDiscard.Name = "cmdDiscard"
        Me.cmdDiscard.Size = New System.Drawing.Size(75, 23)
        Me.cmdDiscard.TabIndex = 3
        Me.cmdDiscard.Text = "Cancel"
        Me.cmdDiscard.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(12, 361)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(75, 23)
        Me.cmdClear.TabIndex = 4
        Me.cmdClear.Text = "Clear Filters"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'lblHint
        '
        Me.lblHint.AutoSize = True
        Me.lblHint.ForeColor = System.Drawing.Color.DimGray
        Me.lblHint.Location = New System.Drawing.Point(353, 17)
        Me.lblHint.Name = "lblHint"
        Me.lblHint.Size = New System.Drawing.Size(147, 13)
        Me.lblHint.TabIndex = 5
        Me.lblHint.Text = "Double click a box to delete it"
        '
        'frmPOFilters
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(517, 396)
        Me.Controls.Add(Me.lblHint)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdDiscard)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdAddFilter)
        Me.Controls.Add(Me.flpFilters)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPOFilters"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PO Selection Filters"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents flpFilters As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmdAddFilter As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdDiscard As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents lblHint As System.Windows.Forms.Label
End Class
End Namespace
