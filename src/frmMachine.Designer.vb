Namespace Input
Partial Class frmMachine
    Inherits BaseForm.frmSubformBase

#Region " Windows Form Designer generated code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblMachine = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cboMachineID = New FFComboBox.FFComboBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.pnlButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(720, 24)
        Me.lblHeader.Text = ""
        '
        'cmdReset
        '
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.TabIndex = 2
        '
        'pnlButton
        '
        Me.pnlButton.Controls.Add(Me.Panel2)
        Me.pnlButton.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlButton.Location = New System.Drawing.Point(0, 242)
        Me.pnlButton.Name = "pnlButton"
        Me.pnlButton.Size = New System.Drawing.Size(720, 24)
        Me.pnlButton.Controls.SetChildIndex(Me.Panel2, 0)
        '
        'lblMachine
        '
        Me.lblMachine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMachine.AutoSize = True
        Me.lblMachine.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMachine.Location = New System.Drawing.Point(16, 48)
        Me.lblMachine.Name = "lblMachine"
        Me.lblMachine.Size = New System.Drawing.Size(204, 27)
        Me.lblMachine.TabIndex = 91
        Me.lblMachine.Text = "Machine Description"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.Color.Black
        Me.cmdOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdOK.Location = New System.Drawing.Point(632, 80)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        '
        'cboMachineID
        '
        Me.cboMachineID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMachineID.ButtonColor = System.Drawing.SystemColors.Control
        Me.cboMachineID.Location = New System.Drawing.Point(16, 80)
        Me.cboMachineID.Name = "cboMachineID"
        Me.cboMachineID.Size = New System.Drawing.Size(600, 31)
        Me.cboMachineID.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(568, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(24, 24)
        Me.Panel2.TabIndex = 89
        '
        'frmMachine
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(11, 24)
        Me.ClientSize = New System.Drawing.Size(720, 266)
        Me.Controls.Add(Me.cboMachineID)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblMachine)
        Me.Font = New System.Drawing.Font("Verdana", 14.25!)
        Me.Name = "frmMachine"
        Me.Text = "frmMachine"
        Me.Controls.SetChildIndex(Me.pnlButton, 0)
        Me.Controls.SetChildIndex(Me.lblHeader, 0)
        Me.Controls.SetChildIndex(Me.lblMachine, 0)
        Me.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.Controls.SetChildIndex(Me.cboMachineID, 0)
        Me.pnlButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

#Region " Web Form Designer Generated Variables "

    Private components As System.ComponentModel.IContainer
    Friend WithEvents lblMachine As System.Windows.Forms.Label
    Protected WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cboMachineID As FFComboBox.FFComboBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel

#End Region

End Class
End Namespace
