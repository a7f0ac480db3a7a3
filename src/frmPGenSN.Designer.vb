Namespace Input
Partial Class frmPGenSN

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

    Friend WithEvents cmdResetBUD As System.Windows.Forms.Button
    Friend WithEvents lblSelectPN As System.Windows.Forms.Button
    Friend WithEvents lblSelectPO As System.Windows.Forms.Button
    Friend WithEvents cmdOpenOK As System.Windows.Forms.Button
    Friend WithEvents lblNoSN As System.Windows.Forms.Label
    Public WithEvents txtNoSN As System.Windows.Forms.TextBox
    Friend WithEvents pnlNoOfSN As System.Windows.Forms.Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdOpenOK = New System.Windows.Forms.Button
        Me.lblSelectPN = New System.Windows.Forms.Button
        Me.lblSelectPO = New System.Windows.Forms.Button
        Me.lblNoSN = New System.Windows.Forms.Label
        Me.txtNoSN = New System.Windows.Forms.TextBox
        Me.pnlNoOfSN = New System.Windows.Forms.Panel
        Me.cmdResetBUD = New System.Windows.Forms.Button
        Me.pnlButton.SuspendLayout()
        Me.pnlNoOfSN.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Me.lblHeader.Size = New System.Drawing.Size(912, 37)
        Me.lblHeader.Visible = False
        '
        'pnlButton
        '
        Me.pnlButton.Controls.Add(Me.cmdResetBUD)
        Me.pnlButton.Controls.Add(Me.cmdOpenOK)
        Me.pnlButton.Controls.Add(Me.lblSelectPN)
        Me.pnlButton.Controls.Add(Me.lblSelectPO)
        Me.pnlButton.Location = New System.Drawing.Point(0, 480)
        Me.pnlButton.Size = New System.Drawing.Size(912, 24)
        Me.pnlButton.Controls.SetChildIndex(Me.lblSelectPO, 0)
        Me.pnlButton.Controls.SetChildIndex(Me.lblSelectPN, 0)
        Me.pnlButton.Controls.SetChildIndex(Me.cmdOpenOK, 0)
        Me.pnlButton.Controls.SetChildIndex(Me.cmdResetBUD, 0)
        '
        'cmdOpenOK
        '
        Me.cmdOpenOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOpenOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOpenOK.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpenOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdOpenOK.Location = New System.Drawing.Point(664, 0)
        Me.cmdOpenOK.Name = "cmdOpenOK"
        Me.cmdOpenOK.Size = New System.Drawing.Size(104, 24)
        Me.cmdOpenOK.TabIndex = 112
        Me.cmdOpenOK.Text = "Open Box"
        Me.cmdOpenOK.Visible = False
        '
        'lblSelectPN
        '
        Me.lblSelectPN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSelectPN.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSelectPN.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectPN.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSelectPN.Location = New System.Drawing.Point(664, 0)
        Me.lblSelectPN.Name = "lblSelectPN"
        Me.lblSelectPN.Size = New System.Drawing.Size(104, 24)
        Me.lblSelectPN.TabIndex = 110
        Me.lblSelectPN.Text = "Reset PN"
        Me.lblSelectPN.Visible = False
        '
        'lblSelectPO
        '
        Me.lblSelectPO.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSelectPO.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSelectPO.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectPO.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSelectPO.Location = New System.Drawing.Point(665, 0)
        Me.lblSelectPO.Name = "lblSelectPO"
        Me.lblSelectPO.Size = New System.Drawing.Size(104, 24)
        Me.lblSelectPO.TabIndex = 111
        Me.lblSelectPO.Text = "Reset PO"
        Me.lblSelectPO.Visible = False
        '
        'lblNoSN
        '
        Me.lblNoSN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNoSN.AutoSize = True
        Me.lblNoSN.BackColor = System.Drawing.Color.Transparent
        Me.lblNoSN.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoSN.ForeColor = System.Drawing.Color.Black
        Me.lblNoSN.Location = New System.Drawing.Point(48, 64)
        Me.lblNoSN.Name = "lblNoSN"
        Me.lblNoSN.Size = New System.Drawing.Size(154, 23)
        Me.lblNoSN.TabIndex = 109
        Me.lblNoSN.Text = "Serial Number "
        '
        'txtNoSN
        '
        Me.txtNoSN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNoSN.BackColor = System.Drawing.SystemColors.Window
        Me.txtNoSN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNoSN.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNoSN.ForeColor = System.Drawing.Color.Black
        Me.txtNoSN.Location = New System.Drawing.Point(48, 104)
        Me.txtNoSN.Name = "txtNoSN"
        Me.txtNoSN.Size = New System.Drawing.Size(536, 31)
        Me.txtNoSN.TabIndex = 102
        '
        'pnlNoOfSN
        '
        Me.pnlNoOfSN.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.pnlNoOfSN.Controls.Add(Me.lblNoSN)
        Me.pnlNoOfSN.Controls.Add(Me.txtNoSN)
        Me.pnlNoOfSN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNoOfSN.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlNoOfSN.Location = New System.Drawing.Point(0, 0)
        Me.pnlNoOfSN.Name = "pnlNoOfSN"
        Me.pnlNoOfSN.Size = New System.Drawing.Size(912, 504)
        Me.pnlNoOfSN.TabIndex = 110
        '
        'cmdResetBUD
        '
        Me.cmdResetBUD.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdResetBUD.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdResetBUD.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdResetBUD.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdResetBUD.Location = New System.Drawing.Point(536, 0)
        Me.cmdResetBUD.Name = "cmdResetBUD"
        Me.cmdResetBUD.Size = New System.Drawing.Size(126, 24)
        Me.cmdResetBUD.TabIndex = 113
        Me.cmdResetBUD.Text = "Reset Unit Detail"
        Me.cmdResetBUD.Visible = False
        '
        'frmPGenSN
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(9, 20)
        Me.ClientSize = New System.Drawing.Size(912, 504)
        Me.Controls.Add(Me.pnlNoOfSN)
        Me.Name = "frmPGenSN"
        Me.Controls.SetChildIndex(Me.pnlNoOfSN, 0)
        Me.Controls.SetChildIndex(Me.pnlButton, 0)
        Me.Controls.SetChildIndex(Me.lblHeader, 0)
        Me.pnlButton.ResumeLayout(False)
        Me.pnlButton.PerformLayout()
        Me.pnlNoOfSN.ResumeLayout(False)
        Me.pnlNoOfSN.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
