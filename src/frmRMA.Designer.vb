Namespace Input
Partial Public Class frmRMA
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

	Friend WithEvents lblPONumber As System.Windows.Forms.Label
	Protected WithEvents cmdOK As System.Windows.Forms.Button
	Protected WithEvents cmdRefresh As System.Windows.Forms.Button
	Friend WithEvents pnlWarning As System.Windows.Forms.Panel
	Friend WithEvents cboRMANumber As FFComboBox.FFComboBox
	Protected WithEvents lblSelectPO As System.Windows.Forms.Button

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRMA))
		Me.lblPONumber = New System.Windows.Forms.Label
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cboRMANumber = New FFComboBox.FFComboBox
		Me.cmdRefresh = New System.Windows.Forms.Button
		Me.pnlWarning = New System.Windows.Forms.Panel
		Me.lblSelectPO = New System.Windows.Forms.Button
		Me.pnlButton.SuspendLayout()
		Me.SuspendLayout()
		'
		'lblHeader
		'
		Me.lblHeader.BackColor = System.Drawing.Color.FromArgb((CType(236, Byte)), (CType(233, Byte)), (CType(216, Byte)))
		Me.lblHeader.Name = "lblHeader"
		Me.lblHeader.Size = New System.Drawing.Size(720, 24)
		Me.lblHeader.Text = ""
		'
		'cmdReset
		'
		Me.cmdReset.Name = "cmdReset"
		Me.cmdReset.TabIndex = 3
		'
		'pnlButton
		'
		Me.pnlButton.Controls.Add(Me.lblSelectPO)
		Me.pnlButton.Controls.Add(Me.cmdRefresh)
		Me.pnlButton.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pnlButton.Location = New System.Drawing.Point(0, 242)
		Me.pnlButton.Name = "pnlButton"
		Me.pnlButton.Size = New System.Drawing.Size(720, 24)
		Me.pnlButton.Controls.SetChildIndex(Me.cmdRefresh, 0)
		Me.pnlButton.Controls.SetChildIndex(Me.lblSelectPO, 0)
		'
		'lblPONumber
		'
		Me.lblPONumber.AutoSize = True
		Me.lblPONumber.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPONumber.Location = New System.Drawing.Point(16, 48)
		Me.lblPONumber.Name = "lblPONumber"
		Me.lblPONumber.Size = New System.Drawing.Size(135, 27)
		Me.lblPONumber.TabIndex = 89
		Me.lblPONumber.Text = "RMA Number"
		'
		'cmdOK
		'
		Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOK.BackColor = System.Drawing.Color.FromArgb((CType(236, Byte)), (CType(233, Byte)), (CType(216, Byte)))
		Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdOK.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.Color.Black
		Me.cmdOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
		Me.cmdOK.Location = New System.Drawing.Point(624, 88)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(88, 24)
		Me.cmdOK.TabIndex = 1
		Me.cmdOK.Text = "OK"
		'
		'cboRMANumber
		'
		Me.cboRMANumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cboRMANumber.ButtonColor = System.Drawing.SystemColors.Control
		Me.cboRMANumber.Location = New System.Drawing.Point(16, 80)
		Me.cboRMANumber.Name = "cboRMANumber"
		Me.cboRMANumber.Size = New System.Drawing.Size(600, 31)
		Me.cboRMANumber.TabIndex = 0
		'
		'cmdRefresh
		'
		Me.cmdRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdRefresh.BackColor = System.Drawing.Color.FromArgb((CType(236, Byte)), (CType(233, Byte)), (CType(216, Byte)))
		Me.cmdRefresh.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdRefresh.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdRefresh.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdRefresh.ForeColor = System.Drawing.Color.Black
		Me.cmdRefresh.ImageAlign = System.Drawing.ContentAlignment.TopCenter
		Me.cmdRefresh.Location = New System.Drawing.Point(472, 0)
		Me.cmdRefresh.Name = "cmdRefresh"
		Me.cmdRefresh.Size = New System.Drawing.Size(104, 24)
		Me.cmdRefresh.TabIndex = 2
		Me.cmdRefresh.Text = "Refresh"
		'
		'pnlWarning
		'
		Me.pnlWarning.Location = New System.Drawing.Point(0, 40)
		Me.pnlWarning.Name = "pnlWarning"
		Me.pnlWarning.Size = New System.Drawing.Size(712, 168)
		Me.pnlWarning.TabIndex = 90
		Me.pnlWarning.Visible = False
		'
		'lblSelectPO
		'
		Me.lblSelectPO.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblSelectPO.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblSelectPO.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSelectPO.Image = CType(resources.GetObject("lblSelectPO.Image"), System.Drawing.Image)
		Me.lblSelectPO.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.lblSelectPO.Location = New System.Drawing.Point(352, 0)
		Me.lblSelectPO.Name = "lblSelectPO"
		Me.lblSelectPO.Size = New System.Drawing.Size(104, 24)
		Me.lblSelectPO.TabIndex = 90
		Me.lblSelectPO.Text = "Reset PO"
		Me.lblSelectPO.Visible = False
		'
		'frmRMA
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(11, 24)
		Me.ClientSize = New System.Drawing.Size(720, 266)
		Me.Controls.Add(Me.cboRMANumber)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.lblPONumber)
		Me.Controls.Add(Me.pnlWarning)
		Me.Font = New System.Drawing.Font("Verdana", 14.25!)
		Me.Name = "frmRMA"
		Me.Text = "Form1"
		Me.Controls.SetChildIndex(Me.pnlWarning, 0)
		Me.Controls.SetChildIndex(Me.lblPONumber, 0)
		Me.Controls.SetChildIndex(Me.cmdOK, 0)
		Me.Controls.SetChildIndex(Me.cboRMANumber, 0)
		Me.Controls.SetChildIndex(Me.pnlButton, 0)
		Me.Controls.SetChildIndex(Me.lblHeader, 0)
		Me.pnlButton.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
End Namespace
