Option Explicit On 

Namespace Input
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMPUnitSN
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
    Friend WithEvents lblUnitSN As System.Windows.Forms.Label
    Public WithEvents txtUnitSN As System.Windows.Forms.TextBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblUnitSN = New System.Windows.Forms.Label()
        Me.txtUnitSN = New System.Windows.Forms.TextBox()
        Me.lblSelectPN = New System.Windows.Forms.Button()
        Me.lblSelectPO = New System.Windows.Forms.Button()
        Me.pnlButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButton
        '
        Me.pnlButton.Controls.Add(Me.lblSelectPO)
        Me.pnlButton.Controls.Add(Me.lblSelectPN)
        Me.pnlButton.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlButton.Location = New System.Drawing.Point(0, 464)
        Me.pnlButton.Name = "pnlButton"
        Me.pnlButton.Size = New System.Drawing.Size(840, 24)
        Me.pnlButton.Controls.SetChildIndex(Me.lblSelectPN, 0)
        Me.pnlButton.Controls.SetChildIndex(Me.lblSelectPO, 0)
        '
        'cmdReset
        '
        Me.cmdReset.Name = "cmdReset"
        '
        'lblHeader
        '
        Me.lblHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.lblHeader.ForeColor = System.Drawing.Color.Black
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(840, 24)
        Me.lblHeader.Text = ""
        Me.lblHeader.Visible = False
        '
        'lblUnitSN
        '
        Me.lblUnitSN.AutoSize = True
        Me.lblUnitSN.BackColor = System.Drawing.Color.Transparent
        Me.lblUnitSN.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnitSN.ForeColor = System.Drawing.Color.Black
        Me.lblUnitSN.Location = New System.Drawing.Point(24, 64)
        Me.lblUnitSN.Name = "lblUnitSN"
        Me.lblUnitSN.Size = New System.Drawing.Size(201, 27)
        Me.lblUnitSN.TabIndex = 101
        Me.lblUnitSN.Text = "Unit Serial Number "
        '
        'txtUnitSN
        '
        Me.txtUnitSN.BackColor = System.Drawing.SystemColors.Window
        Me.txtUnitSN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUnitSN.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUnitSN.ForeColor = System.Drawing.Color.Black
        Me.txtUnitSN.Location = New System.Drawing.Point(24, 96)
        Me.txtUnitSN.Name = "txtUnitSN"
        Me.txtUnitSN.Size = New System.Drawing.Size(544, 31)
        Me.txtUnitSN.TabIndex = 100
        Me.txtUnitSN.Text = ""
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
        'frmMPUnitSN
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(9, 20)
        Me.ClientSize = New System.Drawing.Size(840, 488)
        Me.Controls.Add(Me.lblUnitSN)
        Me.Controls.Add(Me.txtUnitSN)
        Me.Name = "frmMPUnitSN"
        Me.Controls.SetChildIndex(Me.pnlButton, 0)
        Me.Controls.SetChildIndex(Me.lblHeader, 0)
        Me.Controls.SetChildIndex(Me.txtUnitSN, 0)
        Me.Controls.SetChildIndex(Me.lblUnitSN, 0)
        Me.pnlButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblSelectPN As System.Windows.Forms.Button
    Friend WithEvents lblSelectPO As System.Windows.Forms.Button
End Class
End Namespace
