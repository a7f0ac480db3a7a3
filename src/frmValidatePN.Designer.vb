Namespace Input
Partial Class frmValidatePN
    Inherits BaseForm.frmSubformBase

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblPartNumberFamily As System.Windows.Forms.Label
    Friend WithEvents lblPartNumber As System.Windows.Forms.Label
    Friend WithEvents cboPN As FFComboBox.FFComboBox
    Friend WithEvents cboPNFamily As FFComboBox.FFComboBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblPartNumberFamily = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lblPartNumber = New System.Windows.Forms.Label
        Me.cboPNFamily = New FFComboBox.FFComboBox
        Me.cboPN = New FFComboBox.FFComboBox
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Me.lblHeader.BackColor = System.Drawing.Color.FromArgb(CType(236, Byte), CType(233, Byte), CType(216, Byte))
        Me.lblHeader.Size = New System.Drawing.Size(720, 24)
        Me.lblHeader.Text = ""
        '
        'cmdReset
        '
        Me.cmdReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdReset.Dock = System.Windows.Forms.DockStyle.None
        Me.cmdReset.Location = New System.Drawing.Point(608, 132)
        Me.cmdReset.TabIndex = 5
        '
        'pnlButton
        '
        Me.pnlButton.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlButton.Location = New System.Drawing.Point(0, 234)
        Me.pnlButton.Size = New System.Drawing.Size(720, 32)
        '
        'lblPartNumberFamily
        '
        Me.lblPartNumberFamily.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPartNumberFamily.AutoSize = True
        Me.lblPartNumberFamily.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPartNumberFamily.Location = New System.Drawing.Point(16, 48)
        Me.lblPartNumberFamily.Name = "lblPartNumberFamily"
        Me.lblPartNumberFamily.Size = New System.Drawing.Size(199, 23)
        Me.lblPartNumberFamily.TabIndex = 3
        Me.lblPartNumberFamily.Text = "Part Number Family"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.BackColor = System.Drawing.Color.FromArgb(CType(236, Byte), CType(233, Byte), CType(216, Byte))
        Me.cmdOK.CausesValidation = False
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.Color.Black
        Me.cmdOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdOK.Location = New System.Drawing.Point(632, 168)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'lblPartNumber
        '
        Me.lblPartNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPartNumber.AutoSize = True
        Me.lblPartNumber.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPartNumber.Location = New System.Drawing.Point(16, 128)
        Me.lblPartNumber.Name = "lblPartNumber"
        Me.lblPartNumber.Size = New System.Drawing.Size(129, 23)
        Me.lblPartNumber.TabIndex = 4
        Me.lblPartNumber.Text = "Part Number"
        '
        'cboPNFamily
        '
        Me.cboPNFamily.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPNFamily.ButtonColor = System.Drawing.SystemColors.Control
        Me.cboPNFamily.Location = New System.Drawing.Point(16, 80)
        Me.cboPNFamily.Name = "cboPNFamily"
        Me.cboPNFamily.Size = New System.Drawing.Size(600, 31)
        Me.cboPNFamily.TabIndex = 0
        '
        'cboPN
        '
        Me.cboPN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPN.ButtonColor = System.Drawing.SystemColors.Control
        Me.cboPN.Location = New System.Drawing.Point(16, 160)
        Me.cboPN.Name = "cboPN"
        Me.cboPN.Size = New System.Drawing.Size(600, 31)
        Me.cboPN.TabIndex = 1
        '
        'frmValidatePN
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(11, 24)
        Me.ClientSize = New System.Drawing.Size(720, 266)
        Me.Controls.Add(Me.cboPN)
        Me.Controls.Add(Me.cboPNFamily)
        Me.Controls.Add(Me.lblPartNumber)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblPartNumberFamily)
        Me.Font = New System.Drawing.Font("Verdana", 14.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmValidatePN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Validate Part Number"
        Me.Controls.SetChildIndex(Me.pnlButton, 0)
        Me.Controls.SetChildIndex(Me.lblPartNumberFamily, 0)
        Me.Controls.SetChildIndex(Me.lblHeader, 0)
        Me.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.Controls.SetChildIndex(Me.lblPartNumber, 0)
        Me.Controls.SetChildIndex(Me.cboPNFamily, 0)
        Me.Controls.SetChildIndex(Me.cboPN, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
