Namespace Input
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMultiPackSN
#Region "Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMultiPackSN))
        Me.lblPackageSN = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cboPackageSN = New FFComboBox.FFComboBox
        Me.lblPackedQty = New System.Windows.Forms.Label
        Me.cmdPackedUnit = New System.Windows.Forms.Button
        Me.lsbPackedUnit = New System.Windows.Forms.ListBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.cboPalletSN = New FFComboBox.FFComboBox
        Me.pnlInfor = New System.Windows.Forms.Panel
        Me.cmdCloseBox = New System.Windows.Forms.Button
        Me.cmdOpenBox = New System.Windows.Forms.Button
        pnlButton.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnlInfor.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Me.lblHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.lblHeader.Size = New System.Drawing.Size(824, 37)
        Me.lblHeader.Visible = False
        '
        'pnlButton
        '
        Me.pnlButton.Controls.Add(Me.cmdOpenBox)
        Me.pnlButton.Controls.Add(Me.cmdCancel)
        Me.pnlButton.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlButton.Location = New System.Drawing.Point(0, 376)
        Me.pnlButton.Size = New System.Drawing.Size(824, 24)
        Me.pnlButton.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButton.Controls.SetChildIndex(Me.cmdOpenBox, 0)
        '
        'lblPackageSN
        '
        Me.lblPackageSN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPackageSN.AutoSize = True
        Me.lblPackageSN.BackColor = System.Drawing.Color.Transparent
        Me.lblPackageSN.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPackageSN.ForeColor = System.Drawing.Color.Black
        Me.lblPackageSN.Location = New System.Drawing.Point(40, 16)
        Me.lblPackageSN.Name = "lblPackageSN"
        Me.lblPackageSN.Size = New System.Drawing.Size(238, 23)
        Me.lblPackageSN.TabIndex = 103
        Me.lblPackageSN.Text = "Package Serial Number "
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
        'cboPackageSN
        '
        Me.cboPackageSN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPackageSN.ButtonColor = System.Drawing.SystemColors.Control
        Me.cboPackageSN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.cboPackageSN.Location = New System.Drawing.Point(40, 56)
        Me.cboPackageSN.Name = "cboPackageSN"
        Me.cboPackageSN.Size = New System.Drawing.Size(512, 24)
        Me.cboPackageSN.Sorted = True
        Me.cboPackageSN.TabIndex = 105
        '
        'lblPackedQty
        '
        Me.lblPackedQty.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPackedQty.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPackedQty.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblPackedQty.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPackedQty.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblPackedQty.Location = New System.Drawing.Point(40, 30)
        Me.lblPackedQty.Name = "lblPackedQty"
        Me.lblPackedQty.Size = New System.Drawing.Size(456, 24)
        Me.lblPackedQty.TabIndex = 159
        '
        'cmdPackedUnit
        '
        Me.cmdPackedUnit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPackedUnit.BackColor = System.Drawing.Color.CornflowerBlue
        Me.cmdPackedUnit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdPackedUnit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPackedUnit.ForeColor = System.Drawing.Color.White
        Me.cmdPackedUnit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdPackedUnit.Location = New System.Drawing.Point(40, 7)
        Me.cmdPackedUnit.Name = "cmdPackedUnit"
        Me.cmdPackedUnit.Size = New System.Drawing.Size(456, 24)
        Me.cmdPackedUnit.TabIndex = 158
        Me.cmdPackedUnit.Text = "PACKED UNIT"
        Me.cmdPackedUnit.UseVisualStyleBackColor = False
        '
        'lsbPackedUnit
        '
        Me.lsbPackedUnit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsbPackedUnit.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.lsbPackedUnit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lsbPackedUnit.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsbPackedUnit.ItemHeight = 16
        Me.lsbPackedUnit.Location = New System.Drawing.Point(40, 53)
        Me.lsbPackedUnit.Name = "lsbPackedUnit"
        Me.lsbPackedUnit.Size = New System.Drawing.Size(456, 146)
        Me.lsbPackedUnit.TabIndex = 157
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lblPackageSN)
        Me.Panel3.Controls.Add(Me.cboPackageSN)
        Me.Panel3.Controls.Add(Me.cboPalletSN)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 37)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(824, 91)
        Me.Panel3.TabIndex = 158
        '
        'cboPalletSN
        '
        Me.cboPalletSN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPalletSN.ButtonColor = System.Drawing.SystemColors.Control
        Me.cboPalletSN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.cboPalletSN.Location = New System.Drawing.Point(40, 56)
        Me.cboPalletSN.Name = "cboPalletSN"
        Me.cboPalletSN.Size = New System.Drawing.Size(512, 24)
        Me.cboPalletSN.Sorted = True
        Me.cboPalletSN.TabIndex = 106
        '
        'pnlInfor
        '
        Me.pnlInfor.Controls.Add(Me.cmdCloseBox)
        Me.pnlInfor.Controls.Add(Me.lsbPackedUnit)
        Me.pnlInfor.Controls.Add(Me.cmdPackedUnit)
        Me.pnlInfor.Controls.Add(Me.lblPackedQty)
        Me.pnlInfor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInfor.Location = New System.Drawing.Point(0, 128)
        Me.pnlInfor.Name = "pnlInfor"
        Me.pnlInfor.Size = New System.Drawing.Size(824, 248)
        Me.pnlInfor.TabIndex = 159
        Me.pnlInfor.Visible = False
        '
        'cmdCloseBox
        '
        Me.cmdCloseBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.cmdCloseBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCloseBox.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseBox.ForeColor = System.Drawing.Color.Black
        Me.cmdCloseBox.Image = CType(resources.GetObject("cmdCloseBox.Image"), System.Drawing.Image)
        Me.cmdCloseBox.Location = New System.Drawing.Point(40, 199)
        Me.cmdCloseBox.Name = "cmdCloseBox"
        Me.cmdCloseBox.Size = New System.Drawing.Size(104, 24)
        Me.cmdCloseBox.TabIndex = 165
        Me.cmdCloseBox.Text = "Close Box"
        Me.cmdCloseBox.UseVisualStyleBackColor = False
        Me.cmdCloseBox.Visible = False
        '
        'cmdOpenBox
        '
        Me.cmdOpenBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOpenBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.cmdOpenBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOpenBox.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpenBox.ForeColor = System.Drawing.Color.Black
        Me.cmdOpenBox.Image = CType(resources.GetObject("cmdOpenBox.Image"), System.Drawing.Image)
        Me.cmdOpenBox.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdOpenBox.Location = New System.Drawing.Point(576, 0)
        Me.cmdOpenBox.Name = "cmdOpenBox"
        Me.cmdOpenBox.Size = New System.Drawing.Size(104, 24)
        Me.cmdOpenBox.TabIndex = 105
        Me.cmdOpenBox.Text = "Open Box"
        Me.cmdOpenBox.UseVisualStyleBackColor = False
        '
        'frmMultiPackSN
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(9, 20)
        Me.ClientSize = New System.Drawing.Size(824, 400)
        Me.Controls.Add(Me.pnlInfor)
        Me.Controls.Add(Me.Panel3)
        Me.Name = "frmMultiPackSN"
        Me.Controls.SetChildIndex(Me.pnlButton, 0)
        Me.Controls.SetChildIndex(Me.lblHeader, 0)
        Me.Controls.SetChildIndex(Me.Panel3, 0)
        Me.Controls.SetChildIndex(Me.pnlInfor, 0)
        pnlButton.ResumeLayout(False)
        pnlButton.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.pnlInfor.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents lblPackageSN As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cboPackageSN As FFComboBox.FFComboBox
    Friend WithEvents lblPackedQty As System.Windows.Forms.Label
    Friend WithEvents cmdPackedUnit As System.Windows.Forms.Button
    Friend WithEvents lsbPackedUnit As System.Windows.Forms.ListBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents pnlInfor As System.Windows.Forms.Panel
    Friend WithEvents cmdOpenBox As System.Windows.Forms.Button
    Friend WithEvents cboPalletSN As FFComboBox.FFComboBox
    Friend WithEvents cmdCloseBox As System.Windows.Forms.Button
#End Region
End Class
End Namespace
