Namespace Input
Partial Class frmLotSN
    Inherits BaseForm.frmSubformBase

    Friend WithEvents cmdOpenBox As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdLotSNUnit As System.Windows.Forms.Button
    Friend WithEvents lblPackedQty As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents cboLotSN As FFComboBox.FFComboBox
    Friend WithEvents lblLotSN As System.Windows.Forms.Label
    Friend WithEvents pnlInfor As System.Windows.Forms.Panel
    Friend WithEvents cmdCloseBox As System.Windows.Forms.Button
    Friend WithEvents lsbLotUnit As System.Windows.Forms.ListBox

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdOpenBox = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.pnlInfor = New System.Windows.Forms.Panel()
        Me.cmdCloseBox = New System.Windows.Forms.Button()
        Me.lsbLotUnit = New System.Windows.Forms.ListBox()
        Me.cmdLotSNUnit = New System.Windows.Forms.Button()
        Me.lblPackedQty = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.cboLotSN = New FFComboBox.FFComboBox()
        Me.lblLotSN = New System.Windows.Forms.Label()
        Me.pnlButton.SuspendLayout()
        Me.pnlInfor.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Me.lblHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(824, 37)
        Me.lblHeader.Visible = False
        '
        'cmdReset
        '
        Me.cmdReset.Name = "cmdReset"
        '
        'pnlButton
        '
        Me.pnlButton.Controls.Add(Me.cmdCancel)
        Me.pnlButton.Controls.Add(Me.cmdOpenBox)
        Me.pnlButton.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlButton.Location = New System.Drawing.Point(0, 376)
        Me.pnlButton.Name = "pnlButton"
        Me.pnlButton.Size = New System.Drawing.Size(824, 24)
        Me.pnlButton.Controls.SetChildIndex(Me.cmdOpenBox, 0)
        Me.pnlButton.Controls.SetChildIndex(Me.cmdCancel, 0)
        '
        'cmdOpenBox
        '
        Me.cmdOpenBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOpenBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.cmdOpenBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOpenBox.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpenBox.ForeColor = System.Drawing.Color.Black
        Me.cmdOpenBox.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdOpenBox.Location = New System.Drawing.Point(576, 0)
        Me.cmdOpenBox.Name = "cmdOpenBox"
        Me.cmdOpenBox.Size = New System.Drawing.Size(104, 24)
        Me.cmdOpenBox.TabIndex = 104
        Me.cmdOpenBox.Text = "Open Lot"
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
        Me.pnlInfor.Controls.Add(Me.lsbLotUnit)
        Me.pnlInfor.Controls.Add(Me.cmdLotSNUnit)
        Me.pnlInfor.Controls.Add(Me.lblPackedQty)
        Me.pnlInfor.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlInfor.Location = New System.Drawing.Point(560, 0)
        Me.pnlInfor.Name = "pnlInfor"
        Me.pnlInfor.Size = New System.Drawing.Size(264, 339)
        Me.pnlInfor.TabIndex = 164
        '
        'cmdCloseBox
        '
        Me.cmdCloseBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.cmdCloseBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCloseBox.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseBox.ForeColor = System.Drawing.Color.Black
        Me.cmdCloseBox.Location = New System.Drawing.Point(16, 283)
        Me.cmdCloseBox.Name = "cmdCloseBox"
        Me.cmdCloseBox.Size = New System.Drawing.Size(104, 24)
        Me.cmdCloseBox.TabIndex = 164
        Me.cmdCloseBox.Text = "Close Lot"
        '
        'lsbLotUnit
        '
        Me.lsbLotUnit.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.lsbLotUnit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lsbLotUnit.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsbLotUnit.ItemHeight = 16
        Me.lsbLotUnit.Location = New System.Drawing.Point(16, 56)
        Me.lsbLotUnit.Name = "lsbLotUnit"
        Me.lsbLotUnit.Size = New System.Drawing.Size(224, 226)
        Me.lsbLotUnit.TabIndex = 160
        '
        'cmdLotSNUnit
        '
        Me.cmdLotSNUnit.BackColor = System.Drawing.Color.LightSteelBlue
        Me.cmdLotSNUnit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdLotSNUnit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLotSNUnit.ForeColor = System.Drawing.Color.White
        Me.cmdLotSNUnit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdLotSNUnit.Location = New System.Drawing.Point(16, 16)
        Me.cmdLotSNUnit.Name = "cmdLotSNUnit"
        Me.cmdLotSNUnit.Size = New System.Drawing.Size(224, 24)
        Me.cmdLotSNUnit.TabIndex = 161
        Me.cmdLotSNUnit.Text = "LOT UNIT"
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
        Me.Panel5.Controls.Add(Me.cboLotSN)
        Me.Panel5.Controls.Add(Me.lblLotSN)
        Me.Panel5.Controls.Add(Me.pnlInfor)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(0, 37)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(824, 339)
        Me.Panel5.TabIndex = 163
        '
        'cboLotSN
        '
        Me.cboLotSN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLotSN.ButtonColor = System.Drawing.SystemColors.Control
        Me.cboLotSN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.cboLotSN.Location = New System.Drawing.Point(19, 56)
        Me.cboLotSN.Name = "cboLotSN"
        Me.cboLotSN.Size = New System.Drawing.Size(512, 24)
        Me.cboLotSN.Sorted = True
        Me.cboLotSN.TabIndex = 105
        '
        'lblLotSN
        '
        Me.lblLotSN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLotSN.AutoSize = True
        Me.lblLotSN.BackColor = System.Drawing.Color.Transparent
        Me.lblLotSN.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLotSN.ForeColor = System.Drawing.Color.Black
        Me.lblLotSN.Location = New System.Drawing.Point(19, 24)
        Me.lblLotSN.Name = "lblLotSN"
        Me.lblLotSN.Size = New System.Drawing.Size(192, 27)
        Me.lblLotSN.TabIndex = 103
        Me.lblLotSN.Text = "Lot Serial Number "
        '
        'frmLotSN
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(9, 20)
        Me.ClientSize = New System.Drawing.Size(824, 400)
        Me.Controls.Add(Me.Panel5)
        Me.Name = "frmLotSN"
        Me.Controls.SetChildIndex(Me.pnlButton, 0)
        Me.Controls.SetChildIndex(Me.lblHeader, 0)
        Me.Controls.SetChildIndex(Me.Panel5, 0)
        Me.pnlButton.ResumeLayout(False)
        Me.pnlInfor.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
