Namespace Input
Partial Class frmPackageSN
    Inherits BaseForm.frmSubformBase

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents cmdOpenBox As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lsbPackedUnit As System.Windows.Forms.ListBox
    Friend WithEvents cmdPackedUnit As System.Windows.Forms.Button
    Friend WithEvents lblPackedQty As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents cboPackageSN As FFComboBox.FFComboBox
    Friend WithEvents lblPackageSN As System.Windows.Forms.Label

    Friend WithEvents pnlInfor As System.Windows.Forms.Panel
    Friend WithEvents cmdCloseBox As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPackageSN))
        Me.cmdOpenBox = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.pnlInfor = New System.Windows.Forms.Panel
        Me.cmdCloseBox = New System.Windows.Forms.Button
        Me.lsbPackedUnit = New System.Windows.Forms.ListBox
        Me.cmdPackedUnit = New System.Windows.Forms.Button
        Me.lblPackedQty = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.cboPackageSN = New FFComboBox.FFComboBox
        Me.lblPackageSN = New System.Windows.Forms.Label
        Me.pnlButton.SuspendLayout()
        Me.pnlInfor.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Me.lblHeader.BackColor = System.Drawing.Color.FromArgb(CType(236, Byte), CType(233, Byte), CType(216, Byte))
        Me.lblHeader.Size = New System.Drawing.Size(824, 37)
        Me.lblHeader.Visible = False
        '
        'pnlButton
        '
        Me.pnlButton.Controls.Add(Me.cmdCancel)
        Me.pnlButton.Controls.Add(Me.cmdOpenBox)
        Me.pnlButton.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlButton.Location = New System.Drawing.Point(0, 376)
        Me.pnlButton.Size = New System.Drawing.Size(824, 24)
        Me.pnlButton.Controls.SetChildIndex(Me.cmdOpenBox, 0)
        Me.pnlButton.Controls.SetChildIndex(Me.cmdCancel, 0)
        '
        'cmdOpenBox
        '
        Me.cmdOpenBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOpenBox.BackColor = System.Drawing.Color.FromArgb(CType(236, Byte), CType(233, Byte), CType(216, Byte))
        Me.cmdOpenBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOpenBox.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpenBox.ForeColor = System.Drawing.Color.Black
        Me.cmdOpenBox.Image = CType(resources.GetObject("cmdOpenBox.Image"), System.Drawing.Image)
        Me.cmdOpenBox.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdOpenBox.Location = New System.Drawing.Point(576, 0)
        Me.cmdOpenBox.Name = "cmdOpenBox"
        Me.cmdOpenBox.Size = New System.Drawing.Size(104, 24)
        Me.cmdOpenBox.TabIndex = 104
        Me.cmdOpenBox.Text = "Open Box"
        Me.cmdOpenBox.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(2145, -19)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(158, 37)
        Me.cmdCancel.TabIndex = 87
        Me.cmdCancel.Text = "Cancel"
        '
        'pnlInfor
        '
        Me.pnlInfor.Controls.Add(Me.cmdCloseBox)
        Me.pnlInfor.Controls.Add(Me.lsbPackedUnit)
        Me.pnlInfor.Controls.Add(Me.cmdPackedUnit)
        Me.pnlInfor.Controls.Add(Me.lblPackedQty)
        Me.pnlInfor.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlInfor.Location = New System.Drawing.Point(560, 0)
        Me.pnlInfor.Name = "pnlInfor"
        Me.pnlInfor.Size = New System.Drawing.Size(264, 339)
        Me.pnlInfor.TabIndex = 164
        '
        'cmdCloseBox
        '
        Me.cmdCloseBox.BackColor = System.Drawing.Color.FromArgb(CType(236, Byte), CType(233, Byte), CType(216, Byte))
        Me.cmdCloseBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCloseBox.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseBox.ForeColor = System.Drawing.Color.Black
        Me.cmdCloseBox.Image = CType(resources.GetObject("cmdCloseBox.Image"), System.Drawing.Image)
        Me.cmdCloseBox.Location = New System.Drawing.Point(16, 283)
        Me.cmdCloseBox.Name = "cmdCloseBox"
        Me.cmdCloseBox.Size = New System.Drawing.Size(104, 24)
        Me.cmdCloseBox.TabIndex = 164
        Me.cmdCloseBox.Text = "Close Box"
        Me.cmdCloseBox.UseVisualStyleBackColor = False
        Me.cmdCloseBox.Visible = False
        '
        'lsbPackedUnit
        '
        Me.lsbPackedUnit.BackColor = System.Drawing.Color.FromArgb(CType(236, Byte), CType(233, Byte), CType(216, Byte))
        Me.lsbPackedUnit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lsbPackedUnit.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsbPackedUnit.ItemHeight = 16
        Me.lsbPackedUnit.Location = New System.Drawing.Point(16, 56)
        Me.lsbPackedUnit.Name = "lsbPackedUnit"
        Me.lsbPackedUnit.Size = New System.Drawing.Size(224, 226)
        Me.lsbPackedUnit.TabIndex = 160
        '
        'cmdPackedUnit
        '
        Me.cmdPackedUnit.BackColor = System.Drawing.Color.LightSteelBlue
        Me.cmdPackedUnit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdPackedUnit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPackedUnit.ForeColor = System.Drawing.Color.White
        Me.cmdPackedUnit.Image = CType(resources.GetObject("cmdPackedUnit.Image"), System.Drawing.Image)
        Me.cmdPackedUnit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdPackedUnit.Location = New System.Drawing.Point(16, 16)
        Me.cmdPackedUnit.Name = "cmdPackedUnit"
        Me.cmdPackedUnit.Size = New System.Drawing.Size(224, 24)
        Me.cmdPackedUnit.TabIndex = 161
        Me.cmdPackedUnit.Text = "PACKED UNIT"
        Me.cmdPackedUnit.UseVisualStyleBackColor = False
        '
        'lblPackedQty
        '
        Me.lblPackedQty.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPackedQty.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblPackedQty.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPackedQty.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblPackedQty.Location = New System.Drawing.Point(16, 38)
        Me.lblPackedQty.Name = "lblPackedQty"
        Me.lblPackedQty.Size = New System.Drawing.Size(224, 24)
        Me.lblPackedQty.TabIndex = 162
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.cboPackageSN)
        Me.Panel5.Controls.Add(Me.lblPackageSN)
        Me.Panel5.Controls.Add(Me.pnlInfor)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(0, 37)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(824, 339)
        Me.Panel5.TabIndex = 163
        '
        'cboPackageSN
        '
        Me.cboPackageSN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPackageSN.ButtonColor = System.Drawing.SystemColors.Control
        Me.cboPackageSN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.cboPackageSN.Location = New System.Drawing.Point(24, 56)
        Me.cboPackageSN.Name = "cboPackageSN"
        Me.cboPackageSN.Size = New System.Drawing.Size(512, 24)
        Me.cboPackageSN.Sorted = True
        Me.cboPackageSN.TabIndex = 105
        '
        'lblPackageSN
        '
        Me.lblPackageSN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPackageSN.AutoSize = True
        Me.lblPackageSN.BackColor = System.Drawing.Color.Transparent
        Me.lblPackageSN.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPackageSN.ForeColor = System.Drawing.Color.Black
        Me.lblPackageSN.Location = New System.Drawing.Point(24, 24)
        Me.lblPackageSN.Name = "lblPackageSN"
        Me.lblPackageSN.Size = New System.Drawing.Size(238, 23)
        Me.lblPackageSN.TabIndex = 103
        Me.lblPackageSN.Text = "Package Serial Number "
        '
        'frmPackageSN
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(9, 20)
        Me.ClientSize = New System.Drawing.Size(824, 400)
        Me.Controls.Add(Me.Panel5)
        Me.Name = "frmPackageSN"
        Me.Controls.SetChildIndex(Me.pnlButton, 0)
        Me.Controls.SetChildIndex(Me.lblHeader, 0)
        Me.Controls.SetChildIndex(Me.Panel5, 0)
        Me.pnlButton.ResumeLayout(False)
        Me.pnlButton.PerformLayout()
        Me.pnlInfor.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
