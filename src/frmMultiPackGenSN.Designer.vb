Namespace Input
Partial Class frmMultiPackGenSN
    Inherits BaseForm.frmSubformBase

#Region " Windows Form Designer generated code "
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlGenSN As System.Windows.Forms.Panel
    Friend WithEvents cmdGenSN As System.Windows.Forms.Button
    Friend WithEvents lblPackedQty As System.Windows.Forms.Label
    Friend WithEvents cmdPackedUnit As System.Windows.Forms.Button
    Friend WithEvents lsbPackedUnit As System.Windows.Forms.ListBox
    Friend WithEvents pnlOpenPack As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents cboPackageSN As FFComboBox.FFComboBox
    Friend WithEvents lblPackageSN As System.Windows.Forms.Label
    Friend WithEvents pnlInfor As System.Windows.Forms.Panel
    Friend WithEvents cmdOpenOK As System.Windows.Forms.Button
    Friend WithEvents cmdCloseBox As System.Windows.Forms.Button
    Friend WithEvents cboPalletSN As FFComboBox.FFComboBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMultiPackGenSN))
        Me.pnlGenSN = New System.Windows.Forms.Panel()
        Me.cmdGenSN = New System.Windows.Forms.Button()
        Me.lblPackedQty = New System.Windows.Forms.Label()
        Me.cmdPackedUnit = New System.Windows.Forms.Button()
        Me.lsbPackedUnit = New System.Windows.Forms.ListBox()
        Me.pnlOpenPack = New System.Windows.Forms.Panel()
        Me.pnlInfor = New System.Windows.Forms.Panel()
        Me.cmdCloseBox = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.cboPackageSN = New FFComboBox.FFComboBox()
        Me.lblPackageSN = New System.Windows.Forms.Label()
        Me.cboPalletSN = New FFComboBox.FFComboBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cmdOpenOK = New System.Windows.Forms.Button()
        Me.pnlButton.SuspendLayout()
        Me.pnlGenSN.SuspendLayout()
        Me.pnlOpenPack.SuspendLayout()
        Me.pnlInfor.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Me.lblHeader.Size = New System.Drawing.Size(824, 37)
        Me.lblHeader.Visible = False
        '
        'pnlButton
        '
        Me.pnlButton.Controls.Add(Me.cmdOpenOK)
        Me.pnlButton.Location = New System.Drawing.Point(0, 328)
        Me.pnlButton.Size = New System.Drawing.Size(824, 24)
        Me.pnlButton.Controls.SetChildIndex(Me.cmdOpenOK, 0)
        '
        'pnlGenSN
        '
        Me.pnlGenSN.Controls.Add(Me.cmdGenSN)
        Me.pnlGenSN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGenSN.Location = New System.Drawing.Point(0, 0)
        Me.pnlGenSN.Name = "pnlGenSN"
        Me.pnlGenSN.Size = New System.Drawing.Size(824, 352)
        Me.pnlGenSN.TabIndex = 118
        '
        'cmdGenSN
        '
        Me.cmdGenSN.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGenSN.BackColor = System.Drawing.Color.White
        Me.cmdGenSN.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdGenSN.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGenSN.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmdGenSN.Image = CType(resources.GetObject("cmdGenSN.Image"), System.Drawing.Image)
        Me.cmdGenSN.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdGenSN.Location = New System.Drawing.Point(328, 64)
        Me.cmdGenSN.Name = "cmdGenSN"
        Me.cmdGenSN.Size = New System.Drawing.Size(208, 48)
        Me.cmdGenSN.TabIndex = 108
        Me.cmdGenSN.Text = "New Serial Number"
        Me.cmdGenSN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdGenSN.UseVisualStyleBackColor = False
        '
        'lblPackedQty
        '
        Me.lblPackedQty.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPackedQty.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPackedQty.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblPackedQty.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPackedQty.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblPackedQty.Location = New System.Drawing.Point(32, 59)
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
        Me.cmdPackedUnit.Location = New System.Drawing.Point(32, 35)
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
        Me.lsbPackedUnit.Location = New System.Drawing.Point(32, 83)
        Me.lsbPackedUnit.Name = "lsbPackedUnit"
        Me.lsbPackedUnit.Size = New System.Drawing.Size(456, 114)
        Me.lsbPackedUnit.TabIndex = 157
        '
        'pnlOpenPack
        '
        Me.pnlOpenPack.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.pnlOpenPack.Controls.Add(Me.pnlInfor)
        Me.pnlOpenPack.Controls.Add(Me.Panel4)
        Me.pnlOpenPack.Controls.Add(Me.Panel3)
        Me.pnlOpenPack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlOpenPack.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlOpenPack.Location = New System.Drawing.Point(0, 0)
        Me.pnlOpenPack.Name = "pnlOpenPack"
        Me.pnlOpenPack.Size = New System.Drawing.Size(824, 352)
        Me.pnlOpenPack.TabIndex = 117
        Me.pnlOpenPack.Visible = False
        '
        'pnlInfor
        '
        Me.pnlInfor.Controls.Add(Me.cmdCloseBox)
        Me.pnlInfor.Controls.Add(Me.cmdPackedUnit)
        Me.pnlInfor.Controls.Add(Me.lblPackedQty)
        Me.pnlInfor.Controls.Add(Me.lsbPackedUnit)
        Me.pnlInfor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInfor.Location = New System.Drawing.Point(0, 104)
        Me.pnlInfor.Name = "pnlInfor"
        Me.pnlInfor.Size = New System.Drawing.Size(824, 248)
        Me.pnlInfor.TabIndex = 161
        '
        'cmdCloseBox
        '
        Me.cmdCloseBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCloseBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.cmdCloseBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCloseBox.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseBox.ForeColor = System.Drawing.Color.Black
        Me.cmdCloseBox.Image = CType(resources.GetObject("cmdCloseBox.Image"), System.Drawing.Image)
        Me.cmdCloseBox.Location = New System.Drawing.Point(496, 173)
        Me.cmdCloseBox.Name = "cmdCloseBox"
        Me.cmdCloseBox.Size = New System.Drawing.Size(104, 24)
        Me.cmdCloseBox.TabIndex = 166
        Me.cmdCloseBox.Text = "Close Box"
        Me.cmdCloseBox.UseVisualStyleBackColor = False
        Me.cmdCloseBox.Visible = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.cboPackageSN)
        Me.Panel4.Controls.Add(Me.lblPackageSN)
        Me.Panel4.Controls.Add(Me.cboPalletSN)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 32)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(824, 72)
        Me.Panel4.TabIndex = 160
        '
        'cboPackageSN
        '
        Me.cboPackageSN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPackageSN.ButtonColor = System.Drawing.SystemColors.Control
        Me.cboPackageSN.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPackageSN.ItemHeight = 18
        Me.cboPackageSN.Location = New System.Drawing.Point(32, 40)
        Me.cboPackageSN.Name = "cboPackageSN"
        Me.cboPackageSN.Size = New System.Drawing.Size(512, 26)
        Me.cboPackageSN.TabIndex = 110
        '
        'lblPackageSN
        '
        Me.lblPackageSN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPackageSN.AutoSize = True
        Me.lblPackageSN.BackColor = System.Drawing.Color.Transparent
        Me.lblPackageSN.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPackageSN.ForeColor = System.Drawing.Color.Black
        Me.lblPackageSN.Location = New System.Drawing.Point(24, 8)
        Me.lblPackageSN.Name = "lblPackageSN"
        Me.lblPackageSN.Size = New System.Drawing.Size(238, 23)
        Me.lblPackageSN.TabIndex = 109
        Me.lblPackageSN.Text = "Package Serial Number "
        '
        'cboPalletSN
        '
        Me.cboPalletSN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPalletSN.ButtonColor = System.Drawing.SystemColors.Control
        Me.cboPalletSN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.cboPalletSN.Location = New System.Drawing.Point(32, 41)
        Me.cboPalletSN.Name = "cboPalletSN"
        Me.cboPalletSN.Size = New System.Drawing.Size(512, 26)
        Me.cboPalletSN.Sorted = True
        Me.cboPalletSN.TabIndex = 111
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(824, 32)
        Me.Panel3.TabIndex = 159
        '
        'cmdOpenOK
        '
        Me.cmdOpenOK.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdOpenOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.cmdOpenOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOpenOK.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpenOK.ForeColor = System.Drawing.Color.Black
        Me.cmdOpenOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdOpenOK.Location = New System.Drawing.Point(568, 0)
        Me.cmdOpenOK.Name = "cmdOpenOK"
        Me.cmdOpenOK.Size = New System.Drawing.Size(104, 24)
        Me.cmdOpenOK.TabIndex = 108
        Me.cmdOpenOK.Text = "Open Box"
        Me.cmdOpenOK.UseVisualStyleBackColor = False
        '
        'frmMultiPackGenSN
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(9, 20)
        Me.ClientSize = New System.Drawing.Size(824, 352)
        Me.Controls.Add(Me.pnlOpenPack)
        Me.Controls.Add(Me.pnlGenSN)
        Me.Name = "frmMultiPackGenSN"
        Me.Controls.SetChildIndex(Me.pnlGenSN, 0)
        Me.Controls.SetChildIndex(Me.pnlOpenPack, 0)
        Me.Controls.SetChildIndex(Me.pnlButton, 0)
        Me.Controls.SetChildIndex(Me.lblHeader, 0)
        Me.pnlButton.ResumeLayout(False)
        Me.pnlButton.PerformLayout()
        Me.pnlGenSN.ResumeLayout(False)
        Me.pnlOpenPack.ResumeLayout(False)
        Me.pnlInfor.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
End Namespace
