Namespace Input
Partial Class frmPUnitSN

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
    Friend WithEvents lblUnitSN As System.Windows.Forms.Label
    Public WithEvents txtUnitSN As System.Windows.Forms.TextBox
    Friend WithEvents lblBottomPanel As System.Windows.Forms.Label
    Public WithEvents txtBottomPanel As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnContinue As System.Windows.Forms.Button
    Friend WithEvents lstBoardSN As System.Windows.Forms.ListBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents lblSelectPN As System.Windows.Forms.Button
    Friend WithEvents lblSelectPO As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblUnitSN = New System.Windows.Forms.Label
        Me.txtUnitSN = New System.Windows.Forms.TextBox
        Me.lblSelectPN = New System.Windows.Forms.Button
        Me.lblSelectPO = New System.Windows.Forms.Button
        Me.cmdResetBUD = New System.Windows.Forms.Button
        Me.lblBottomPanel = New System.Windows.Forms.Label
        Me.txtBottomPanel = New System.Windows.Forms.TextBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.btnContinue = New System.Windows.Forms.Button
        Me.lstBoardSN = New System.Windows.Forms.ListBox
        Me.pnlNextOutGoingMaterialUnitStatus.SuspendLayout()
        Me.pnlNextOutGoingUnitState.SuspendLayout()
        Me.pnlButton.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlNextOutGoingMaterialUnitStatus
        '
        Me.pnlNextOutGoingMaterialUnitStatus.Location = New System.Drawing.Point(0, 0)
        Me.pnlNextOutGoingMaterialUnitStatus.Size = New System.Drawing.Size(840, 488)
        Me.pnlNextOutGoingMaterialUnitStatus.Visible = True
        '
        'pnlNextOutGoingUnitState
        '
        Me.pnlNextOutGoingUnitState.Location = New System.Drawing.Point(0, 0)
        Me.pnlNextOutGoingUnitState.Size = New System.Drawing.Size(840, 488)
        '
        'lblHeader
        '
        Me.lblHeader.BackColor = System.Drawing.Color.FromArgb(CType(236, Byte), CType(233, Byte), CType(216, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.Black
        Me.lblHeader.Size = New System.Drawing.Size(840, 24)
        Me.lblHeader.Text = ""
        Me.lblHeader.Visible = False
        '
        'pnlButton
        '
        Me.pnlButton.Controls.Add(Me.cmdResetBUD)
        Me.pnlButton.Controls.Add(Me.lblSelectPO)
        Me.pnlButton.Controls.Add(Me.lblSelectPN)
        Me.pnlButton.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlButton.Location = New System.Drawing.Point(0, 464)
        Me.pnlButton.Size = New System.Drawing.Size(840, 24)
        Me.pnlButton.Controls.SetChildIndex(Me.lblSelectPN, 0)
        Me.pnlButton.Controls.SetChildIndex(Me.lblSelectPO, 0)
        Me.pnlButton.Controls.SetChildIndex(Me.cmdResetBUD, 0)
        '
        'lblUnitSN
        '
        Me.lblUnitSN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUnitSN.AutoSize = True
        Me.lblUnitSN.BackColor = System.Drawing.Color.Transparent
        Me.lblUnitSN.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnitSN.ForeColor = System.Drawing.Color.Black
        Me.lblUnitSN.Location = New System.Drawing.Point(24, 64)
        Me.lblUnitSN.Name = "lblUnitSN"
        Me.lblUnitSN.Size = New System.Drawing.Size(200, 23)
        Me.lblUnitSN.TabIndex = 101
        Me.lblUnitSN.Text = "Unit Serial Number "
        '
        'txtUnitSN
        '
        Me.txtUnitSN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUnitSN.BackColor = System.Drawing.SystemColors.Window
        Me.txtUnitSN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUnitSN.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUnitSN.ForeColor = System.Drawing.Color.Black
        Me.txtUnitSN.Location = New System.Drawing.Point(24, 94)
        Me.txtUnitSN.Name = "txtUnitSN"
        Me.txtUnitSN.Size = New System.Drawing.Size(632, 31)
        Me.txtUnitSN.TabIndex = 100
        '
        'lblSelectPN
        '
        Me.lblSelectPN.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSelectPN.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectPN.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSelectPN.Location = New System.Drawing.Point(560, 0)
        Me.lblSelectPN.Name = "lblSelectPN"
        Me.lblSelectPN.Size = New System.Drawing.Size(104, 24)
        Me.lblSelectPN.TabIndex = 1
        Me.lblSelectPN.Text = "Reset PN"
        Me.lblSelectPN.Visible = False
        '
        'lblSelectPO
        '
        Me.lblSelectPO.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblSelectPO.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSelectPO.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectPO.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSelectPO.Location = New System.Drawing.Point(560, 0)
        Me.lblSelectPO.Name = "lblSelectPO"
        Me.lblSelectPO.Size = New System.Drawing.Size(104, 24)
        Me.lblSelectPO.TabIndex = 2
        Me.lblSelectPO.Text = "Reset PO"
        Me.lblSelectPO.Visible = False
        '
        'cmdResetBUD
        '
        Me.cmdResetBUD.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdResetBUD.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdResetBUD.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdResetBUD.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdResetBUD.Location = New System.Drawing.Point(408, 0)
        Me.cmdResetBUD.Name = "cmdResetBUD"
        Me.cmdResetBUD.Size = New System.Drawing.Size(128, 24)
        Me.cmdResetBUD.TabIndex = 90
        Me.cmdResetBUD.Text = "Reset Unit Detail"
        Me.cmdResetBUD.Visible = False
        '
        'lblBottomPanel
        '
        Me.lblBottomPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBottomPanel.AutoSize = True
        Me.lblBottomPanel.BackColor = System.Drawing.Color.Transparent
        Me.lblBottomPanel.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBottomPanel.ForeColor = System.Drawing.Color.Black
        Me.lblBottomPanel.Location = New System.Drawing.Point(24, 148)
        Me.lblBottomPanel.Name = "lblBottomPanel"
        Me.lblBottomPanel.Size = New System.Drawing.Size(171, 23)
        Me.lblBottomPanel.TabIndex = 104
        Me.lblBottomPanel.Text = "Bottom Panel SN"
        Me.lblBottomPanel.Visible = False
        '
        'txtBottomPanel
        '
        Me.txtBottomPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBottomPanel.BackColor = System.Drawing.SystemColors.Window
        Me.txtBottomPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBottomPanel.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBottomPanel.ForeColor = System.Drawing.Color.Black
        Me.txtBottomPanel.Location = New System.Drawing.Point(24, 177)
        Me.txtBottomPanel.Name = "txtBottomPanel"
        Me.txtBottomPanel.Size = New System.Drawing.Size(632, 31)
        Me.txtBottomPanel.TabIndex = 105
        Me.txtBottomPanel.Visible = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.btnContinue)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 24)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(840, 440)
        Me.Panel3.TabIndex = 103
        '
        'btnContinue
        '
        Me.btnContinue.Image = My.Resources.Resources.printer
        Me.btnContinue.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnContinue.Location = New System.Drawing.Point(249, 118)
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.Size = New System.Drawing.Size(236, 107)
        Me.btnContinue.TabIndex = 0
        Me.btnContinue.Text = "Button1"
        Me.btnContinue.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnContinue.UseVisualStyleBackColor = True
        Me.btnContinue.Visible = False
        '
        'lstBoardSN
        '
        Me.lstBoardSN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstBoardSN.FormattingEnabled = True
        Me.lstBoardSN.ItemHeight = 18
        Me.lstBoardSN.Location = New System.Drawing.Point(24, 350)
        Me.lstBoardSN.Name = "lstBoardSN"
        Me.lstBoardSN.Size = New System.Drawing.Size(260, 110)
        Me.lstBoardSN.TabIndex = 103
        Me.lstBoardSN.Visible = False
        '
        'frmPUnitSN
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(9, 20)
        Me.ClientSize = New System.Drawing.Size(840, 488)
        Me.Controls.Add(Me.lblBottomPanel)
        Me.Controls.Add(Me.lblUnitSN)
        Me.Controls.Add(Me.lstBoardSN)
        Me.Controls.Add(Me.txtUnitSN)
        Me.Controls.Add(Me.txtBottomPanel)
        Me.Controls.Add(Me.Panel3)
        Me.Name = "frmPUnitSN"
        Me.Controls.SetChildIndex(Me.pnlNextOutGoingMaterialUnitStatus, 0)
        Me.Controls.SetChildIndex(Me.pnlNextOutGoingUnitState, 0)
        Me.Controls.SetChildIndex(Me.pnlButton, 0)
        Me.Controls.SetChildIndex(Me.lblHeader, 0)
        Me.Controls.SetChildIndex(Me.Panel3, 0)
        Me.Controls.SetChildIndex(Me.txtBottomPanel, 0)
        Me.Controls.SetChildIndex(Me.txtUnitSN, 0)
        Me.Controls.SetChildIndex(Me.lstBoardSN, 0)
        Me.Controls.SetChildIndex(Me.lblUnitSN, 0)
        Me.Controls.SetChildIndex(Me.lblBottomPanel, 0)
        Me.pnlNextOutGoingMaterialUnitStatus.ResumeLayout(False)
        Me.pnlNextOutGoingMaterialUnitStatus.PerformLayout()
        Me.pnlNextOutGoingUnitState.ResumeLayout(False)
        Me.pnlNextOutGoingUnitState.PerformLayout()
        Me.pnlButton.ResumeLayout(False)
        Me.pnlButton.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
