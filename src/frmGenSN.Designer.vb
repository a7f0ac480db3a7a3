Namespace Input
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGenSN
    Inherits BaseForm.frmSubformBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents txtNoSN As System.Windows.Forms.TextBox
    Friend WithEvents pnlOpenPack As System.Windows.Forms.Panel
    Friend WithEvents cboPackageSN As FFComboBox.FFComboBox
    Friend WithEvents lblPackageSN As System.Windows.Forms.Label
    Friend WithEvents pnlGenSN As System.Windows.Forms.Panel
    Friend WithEvents pnlMeasurement As System.Windows.Forms.Panel
    Friend WithEvents pnlOBA As System.Windows.Forms.Panel
    Friend WithEvents cmdGenSN As System.Windows.Forms.Button
    Friend WithEvents cmdGenSNMeasurement As System.Windows.Forms.Button
    Friend WithEvents cmdGenSNobaLot As System.Windows.Forms.Button
    Friend WithEvents cmdOpenBox As System.Windows.Forms.Button
    Friend WithEvents cmdOpenMeasurementGroup As System.Windows.Forms.Button
    Friend WithEvents cmdOpenOBALot As System.Windows.Forms.Button
    Friend WithEvents lblNoSN As System.Windows.Forms.Label
    Friend WithEvents pnlNoOfSN As System.Windows.Forms.Panel
    Friend WithEvents lblPackedQty As System.Windows.Forms.Label
    Friend WithEvents cmdPackedUnit As System.Windows.Forms.Button
    Friend WithEvents lsbPackedUnit As System.Windows.Forms.ListBox
    Friend WithEvents lblSelectPN As System.Windows.Forms.Button
    Friend WithEvents lblSelectPO As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents pnlInfor As System.Windows.Forms.Panel
    Friend WithEvents cmdOpenOK As System.Windows.Forms.Button
    Friend WithEvents cmdCloseBox As System.Windows.Forms.Button
    Friend WithEvents cmdResetBUD As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGenSN))
        Me.txtNoSN = New System.Windows.Forms.TextBox()
        Me.pnlOpenPack = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cboPackageSN = New FFComboBox.FFComboBox()
        Me.lblPackageSN = New System.Windows.Forms.Label()
        Me.pnlInfor = New System.Windows.Forms.Panel()
        Me.cmdCloseBox = New System.Windows.Forms.Button()
        Me.lblPackedQty = New System.Windows.Forms.Label()
        Me.cmdPackedUnit = New System.Windows.Forms.Button()
        Me.lsbPackedUnit = New System.Windows.Forms.ListBox()
        Me.cmdOpenOK = New System.Windows.Forms.Button()
        Me.lblNoSN = New System.Windows.Forms.Label()
        Me.pnlGenSN = New System.Windows.Forms.Panel()
        Me.cmdOpenBox = New System.Windows.Forms.Button()
        Me.cmdGenSN = New System.Windows.Forms.Button()
        Me.pnlMeasurement = New System.Windows.Forms.Panel()
        Me.cmdOpenMeasurementGroup = New System.Windows.Forms.Button()
        Me.cmdGenSNMeasurement = New System.Windows.Forms.Button()
        Me.pnlOBA = New System.Windows.Forms.Panel()
        Me.cmdOpenOBALot = New System.Windows.Forms.Button()
        Me.cmdGenSNobaLot = New System.Windows.Forms.Button()
        Me.pnlNoOfSN = New System.Windows.Forms.Panel()
        Me.lblSelectPN = New System.Windows.Forms.Button()
        Me.lblSelectPO = New System.Windows.Forms.Button()
        Me.cmdResetBUD = New System.Windows.Forms.Button()
        Me.pnlNextOutGoingMaterialUnitStatus.SuspendLayout()
        Me.pnlNextOutGoingUnitState.SuspendLayout()
        Me.pnlButton.SuspendLayout()
        Me.pnlOpenPack.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnlInfor.SuspendLayout()
        Me.pnlGenSN.SuspendLayout()
        Me.pnlMeasurement.SuspendLayout()
        Me.pnlOBA.SuspendLayout()
        Me.pnlNoOfSN.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlNextOutGoingMaterialUnitStatus
        '
        Me.pnlNextOutGoingMaterialUnitStatus.Location = New System.Drawing.Point(0, 0)
        Me.pnlNextOutGoingMaterialUnitStatus.Size = New System.Drawing.Size(912, 504)
        '
        'pnlNextOutGoingUnitState
        '
        Me.pnlNextOutGoingUnitState.Location = New System.Drawing.Point(0, 0)
        Me.pnlNextOutGoingUnitState.Size = New System.Drawing.Size(912, 504)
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
        'pnlOpenPack
        '
        Me.pnlOpenPack.Controls.Add(Me.Panel3)
        Me.pnlOpenPack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlOpenPack.Location = New System.Drawing.Point(0, 0)
        Me.pnlOpenPack.Name = "pnlOpenPack"
        Me.pnlOpenPack.Size = New System.Drawing.Size(912, 504)
        Me.pnlOpenPack.TabIndex = 117
        Me.pnlOpenPack.Visible = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.cboPackageSN)
        Me.Panel3.Controls.Add(Me.lblPackageSN)
        Me.Panel3.Controls.Add(Me.pnlInfor)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(912, 504)
        Me.Panel3.TabIndex = 159
        '
        'cboPackageSN
        '
        Me.cboPackageSN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPackageSN.ButtonColor = System.Drawing.SystemColors.Control
        Me.cboPackageSN.Location = New System.Drawing.Point(24, 72)
        Me.cboPackageSN.Name = "cboPackageSN"
        Me.cboPackageSN.Size = New System.Drawing.Size(576, 26)
        Me.cboPackageSN.Sorted = True
        Me.cboPackageSN.TabIndex = 108
        '
        'lblPackageSN
        '
        Me.lblPackageSN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPackageSN.AutoSize = True
        Me.lblPackageSN.BackColor = System.Drawing.Color.Transparent
        Me.lblPackageSN.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPackageSN.ForeColor = System.Drawing.Color.Black
        Me.lblPackageSN.Location = New System.Drawing.Point(24, 40)
        Me.lblPackageSN.Name = "lblPackageSN"
        Me.lblPackageSN.Size = New System.Drawing.Size(238, 23)
        Me.lblPackageSN.TabIndex = 106
        Me.lblPackageSN.Text = "Package Serial Number "
        '
        'pnlInfor
        '
        Me.pnlInfor.Controls.Add(Me.cmdCloseBox)
        Me.pnlInfor.Controls.Add(Me.lblPackedQty)
        Me.pnlInfor.Controls.Add(Me.cmdPackedUnit)
        Me.pnlInfor.Controls.Add(Me.lsbPackedUnit)
        Me.pnlInfor.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlInfor.Location = New System.Drawing.Point(648, 0)
        Me.pnlInfor.Name = "pnlInfor"
        Me.pnlInfor.Size = New System.Drawing.Size(264, 504)
        Me.pnlInfor.TabIndex = 160
        '
        'cmdCloseBox
        '
        Me.cmdCloseBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.cmdCloseBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCloseBox.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseBox.ForeColor = System.Drawing.Color.Black
        Me.cmdCloseBox.Image = CType(resources.GetObject("cmdCloseBox.Image"), System.Drawing.Image)
        Me.cmdCloseBox.Location = New System.Drawing.Point(16, 232)
        Me.cmdCloseBox.Name = "cmdCloseBox"
        Me.cmdCloseBox.Size = New System.Drawing.Size(104, 24)
        Me.cmdCloseBox.TabIndex = 165
        Me.cmdCloseBox.Text = "Close Box"
        Me.cmdCloseBox.UseVisualStyleBackColor = False
        Me.cmdCloseBox.Visible = False
        '
        'lblPackedQty
        '
        Me.lblPackedQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPackedQty.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPackedQty.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblPackedQty.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPackedQty.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblPackedQty.Location = New System.Drawing.Point(16, 63)
        Me.lblPackedQty.Name = "lblPackedQty"
        Me.lblPackedQty.Size = New System.Drawing.Size(224, 24)
        Me.lblPackedQty.TabIndex = 159
        '
        'cmdPackedUnit
        '
        Me.cmdPackedUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPackedUnit.BackColor = System.Drawing.Color.CornflowerBlue
        Me.cmdPackedUnit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdPackedUnit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPackedUnit.ForeColor = System.Drawing.Color.White
        Me.cmdPackedUnit.Image = CType(resources.GetObject("cmdPackedUnit.Image"), System.Drawing.Image)
        Me.cmdPackedUnit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdPackedUnit.Location = New System.Drawing.Point(16, 40)
        Me.cmdPackedUnit.Name = "cmdPackedUnit"
        Me.cmdPackedUnit.Size = New System.Drawing.Size(224, 24)
        Me.cmdPackedUnit.TabIndex = 158
        Me.cmdPackedUnit.Text = "PACKED UNIT"
        Me.cmdPackedUnit.UseVisualStyleBackColor = False
        '
        'lsbPackedUnit
        '
        Me.lsbPackedUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsbPackedUnit.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.lsbPackedUnit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lsbPackedUnit.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsbPackedUnit.ItemHeight = 16
        Me.lsbPackedUnit.Location = New System.Drawing.Point(16, 86)
        Me.lsbPackedUnit.Name = "lsbPackedUnit"
        Me.lsbPackedUnit.Size = New System.Drawing.Size(224, 146)
        Me.lsbPackedUnit.TabIndex = 157
        '
        'cmdOpenOK
        '
        Me.cmdOpenOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdOpenOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOpenOK.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpenOK.Image = CType(resources.GetObject("cmdOpenOK.Image"), System.Drawing.Image)
        Me.cmdOpenOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdOpenOK.Location = New System.Drawing.Point(256, 0)
        Me.cmdOpenOK.Name = "cmdOpenOK"
        Me.cmdOpenOK.Size = New System.Drawing.Size(104, 24)
        Me.cmdOpenOK.TabIndex = 112
        Me.cmdOpenOK.Text = "Open Box"
        Me.cmdOpenOK.Visible = False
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
        'pnlGenSN
        '
        Me.pnlGenSN.Controls.Add(Me.cmdOpenBox)
        Me.pnlGenSN.Controls.Add(Me.cmdGenSN)
        Me.pnlGenSN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGenSN.Location = New System.Drawing.Point(0, 0)
        Me.pnlGenSN.Name = "pnlGenSN"
        Me.pnlGenSN.Size = New System.Drawing.Size(912, 504)
        Me.pnlGenSN.TabIndex = 118
        '
        'cmdOpenBox
        '
        Me.cmdOpenBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOpenBox.BackColor = System.Drawing.Color.White
        Me.cmdOpenBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOpenBox.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpenBox.ForeColor = System.Drawing.Color.DarkGreen
        Me.cmdOpenBox.Image = CType(resources.GetObject("cmdOpenBox.Image"), System.Drawing.Image)
        Me.cmdOpenBox.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdOpenBox.Location = New System.Drawing.Point(416, 160)
        Me.cmdOpenBox.Name = "cmdOpenBox"
        Me.cmdOpenBox.Size = New System.Drawing.Size(208, 48)
        Me.cmdOpenBox.TabIndex = 109
        Me.cmdOpenBox.Text = "Open Un-full Box"
        Me.cmdOpenBox.UseVisualStyleBackColor = False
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
        Me.cmdGenSN.Location = New System.Drawing.Point(416, 64)
        Me.cmdGenSN.Name = "cmdGenSN"
        Me.cmdGenSN.Size = New System.Drawing.Size(208, 48)
        Me.cmdGenSN.TabIndex = 108
        Me.cmdGenSN.Text = "New Serial Number"
        Me.cmdGenSN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdGenSN.UseVisualStyleBackColor = False
        '
        'pnlMeasurement
        '
        Me.pnlMeasurement.Controls.Add(Me.cmdOpenMeasurementGroup)
        Me.pnlMeasurement.Controls.Add(Me.cmdGenSNMeasurement)
        Me.pnlMeasurement.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMeasurement.Location = New System.Drawing.Point(0, 0)
        Me.pnlMeasurement.Name = "pnlMeasurement"
        Me.pnlMeasurement.Size = New System.Drawing.Size(912, 504)
        Me.pnlMeasurement.TabIndex = 118
        '
        'cmdOpenMeasurementGroup
        '
        Me.cmdOpenMeasurementGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOpenMeasurementGroup.BackColor = System.Drawing.Color.White
        Me.cmdOpenMeasurementGroup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOpenMeasurementGroup.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpenMeasurementGroup.ForeColor = System.Drawing.Color.DarkGreen
        Me.cmdOpenMeasurementGroup.Image = CType(resources.GetObject("cmdOpenMeasurementGroup.Image"), System.Drawing.Image)
        Me.cmdOpenMeasurementGroup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdOpenMeasurementGroup.Location = New System.Drawing.Point(416, 160)
        Me.cmdOpenMeasurementGroup.Name = "cmdOpenMeasurementGroup"
        Me.cmdOpenMeasurementGroup.Size = New System.Drawing.Size(208, 48)
        Me.cmdOpenMeasurementGroup.TabIndex = 139
        Me.cmdOpenMeasurementGroup.Text = "Open Un-full Group"
        Me.cmdOpenMeasurementGroup.UseVisualStyleBackColor = False
        '
        'cmdGenSNMeasurement
        '
        Me.cmdGenSNMeasurement.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGenSNMeasurement.BackColor = System.Drawing.Color.White
        Me.cmdGenSNMeasurement.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdGenSNMeasurement.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGenSNMeasurement.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmdGenSNMeasurement.Image = CType(resources.GetObject("cmdGenSNMeasurement.Image"), System.Drawing.Image)
        Me.cmdGenSNMeasurement.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdGenSNMeasurement.Location = New System.Drawing.Point(416, 64)
        Me.cmdGenSNMeasurement.Name = "cmdGenSNMeasurement"
        Me.cmdGenSNMeasurement.Size = New System.Drawing.Size(208, 48)
        Me.cmdGenSNMeasurement.TabIndex = 108
        Me.cmdGenSNMeasurement.Text = "New Serial Number"
        Me.cmdGenSNMeasurement.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdGenSNMeasurement.UseVisualStyleBackColor = False
        '
        'pnlOBA
        '
        Me.pnlOBA.Controls.Add(Me.cmdOpenOBALot)
        Me.pnlOBA.Controls.Add(Me.cmdGenSNobaLot)
        Me.pnlOBA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlOBA.Location = New System.Drawing.Point(0, 0)
        Me.pnlOBA.Name = "pnlOBA"
        Me.pnlOBA.Size = New System.Drawing.Size(912, 504)
        Me.pnlOBA.TabIndex = 128
        '
        'cmdOpenOBALot
        '
        Me.cmdOpenOBALot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOpenOBALot.BackColor = System.Drawing.Color.White
        Me.cmdOpenOBALot.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOpenOBALot.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpenOBALot.ForeColor = System.Drawing.Color.DarkGreen
        Me.cmdOpenOBALot.Image = CType(resources.GetObject("cmdOpenOBALot.Image"), System.Drawing.Image)
        Me.cmdOpenOBALot.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdOpenOBALot.Location = New System.Drawing.Point(416, 160)
        Me.cmdOpenOBALot.Name = "cmdOpenOBALot"
        Me.cmdOpenOBALot.Size = New System.Drawing.Size(208, 48)
        Me.cmdOpenOBALot.TabIndex = 199
        Me.cmdOpenOBALot.Text = "Open Un-full Group"
        Me.cmdOpenOBALot.UseVisualStyleBackColor = False
        '
        'cmdGenSNobaLot
        '
        Me.cmdGenSNobaLot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGenSNobaLot.BackColor = System.Drawing.Color.White
        Me.cmdGenSNobaLot.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdGenSNobaLot.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGenSNobaLot.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmdGenSNobaLot.Image = CType(resources.GetObject("cmdGenSNobaLot.Image"), System.Drawing.Image)
        Me.cmdGenSNobaLot.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdGenSNobaLot.Location = New System.Drawing.Point(416, 64)
        Me.cmdGenSNobaLot.Name = "cmdGenSNobaLot"
        Me.cmdGenSNobaLot.Size = New System.Drawing.Size(208, 48)
        Me.cmdGenSNobaLot.TabIndex = 198
        Me.cmdGenSNobaLot.Text = "New Serial Number"
        Me.cmdGenSNobaLot.UseVisualStyleBackColor = False
        '
        'pnlNoOfSN
        '
        Me.pnlNoOfSN.Controls.Add(Me.lblNoSN)
        Me.pnlNoOfSN.Controls.Add(Me.txtNoSN)
        Me.pnlNoOfSN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNoOfSN.Location = New System.Drawing.Point(0, 0)
        Me.pnlNoOfSN.Name = "pnlNoOfSN"
        Me.pnlNoOfSN.Size = New System.Drawing.Size(912, 504)
        Me.pnlNoOfSN.TabIndex = 110
        '
        'lblSelectPN
        '
        Me.lblSelectPN.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblSelectPN.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSelectPN.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectPN.Image = CType(resources.GetObject("lblSelectPN.Image"), System.Drawing.Image)
        Me.lblSelectPN.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSelectPN.Location = New System.Drawing.Point(360, 0)
        Me.lblSelectPN.Name = "lblSelectPN"
        Me.lblSelectPN.Size = New System.Drawing.Size(104, 24)
        Me.lblSelectPN.TabIndex = 110
        Me.lblSelectPN.Text = "Reset PN"
        Me.lblSelectPN.Visible = False
        '
        'lblSelectPO
        '
        Me.lblSelectPO.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblSelectPO.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSelectPO.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectPO.Image = CType(resources.GetObject("lblSelectPO.Image"), System.Drawing.Image)
        Me.lblSelectPO.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSelectPO.Location = New System.Drawing.Point(464, 0)
        Me.lblSelectPO.Name = "lblSelectPO"
        Me.lblSelectPO.Size = New System.Drawing.Size(104, 24)
        Me.lblSelectPO.TabIndex = 111
        Me.lblSelectPO.Text = "Reset PO"
        Me.lblSelectPO.Visible = False
        '
        'cmdResetBUD
        '
        Me.cmdResetBUD.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdResetBUD.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdResetBUD.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdResetBUD.Image = CType(resources.GetObject("cmdResetBUD.Image"), System.Drawing.Image)
        Me.cmdResetBUD.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdResetBUD.Location = New System.Drawing.Point(128, 0)
        Me.cmdResetBUD.Name = "cmdResetBUD"
        Me.cmdResetBUD.Size = New System.Drawing.Size(128, 24)
        Me.cmdResetBUD.TabIndex = 113
        Me.cmdResetBUD.Text = "Reset Unit Detail"
        Me.cmdResetBUD.Visible = False
        '
        'frmGenSN
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(9, 20)
        Me.ClientSize = New System.Drawing.Size(912, 504)
        Me.Controls.Add(Me.pnlOpenPack)
        Me.Controls.Add(Me.pnlNoOfSN)
        Me.Controls.Add(Me.pnlOBA)
        Me.Controls.Add(Me.pnlMeasurement)
        Me.Controls.Add(Me.pnlGenSN)
        Me.Name = "frmGenSN"
        Me.Controls.SetChildIndex(Me.pnlNextOutGoingUnitState, 0)
        Me.Controls.SetChildIndex(Me.pnlNextOutGoingMaterialUnitStatus, 0)
        Me.Controls.SetChildIndex(Me.pnlGenSN, 0)
        Me.Controls.SetChildIndex(Me.pnlMeasurement, 0)
        Me.Controls.SetChildIndex(Me.pnlOBA, 0)
        Me.Controls.SetChildIndex(Me.pnlNoOfSN, 0)
        Me.Controls.SetChildIndex(Me.pnlOpenPack, 0)
        Me.Controls.SetChildIndex(Me.pnlButton, 0)
        Me.Controls.SetChildIndex(Me.lblHeader, 0)
        Me.pnlNextOutGoingMaterialUnitStatus.ResumeLayout(False)
        Me.pnlNextOutGoingMaterialUnitStatus.PerformLayout()
        Me.pnlNextOutGoingUnitState.ResumeLayout(False)
        Me.pnlNextOutGoingUnitState.PerformLayout()
        Me.pnlButton.ResumeLayout(False)
        Me.pnlButton.PerformLayout()
        Me.pnlOpenPack.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.pnlInfor.ResumeLayout(False)
        Me.pnlGenSN.ResumeLayout(False)
        Me.pnlMeasurement.ResumeLayout(False)
        Me.pnlOBA.ResumeLayout(False)
        Me.pnlNoOfSN.ResumeLayout(False)
        Me.pnlNoOfSN.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
