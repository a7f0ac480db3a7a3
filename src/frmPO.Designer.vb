Namespace Input
    Partial Class frmPO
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

        'NOTE: The following procedure is required by the Windows Form Designer
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.lblPONumber = New System.Windows.Forms.Label
            Me.cmdOK = New System.Windows.Forms.Button
            Me.cboPONumber = New FFComboBox.FFComboBox
            Me.cmdRefresh = New System.Windows.Forms.Button
            Me.pnlWarning = New System.Windows.Forms.Panel
            Me.cmdWarningOK = New System.Windows.Forms.Button
            Me.txtWarningMessage = New System.Windows.Forms.TextBox
            Me.gbPOInfo02 = New System.Windows.Forms.GroupBox
            Me.lblPOPriority = New System.Windows.Forms.Label
            Me.lblPriority = New System.Windows.Forms.Label
            Me.lblPOLine = New System.Windows.Forms.Label
            Me.lblLine = New System.Windows.Forms.Label
            Me.lblPOReadyQty = New System.Windows.Forms.Label
            Me.lblPOStartQty = New System.Windows.Forms.Label
            Me.lblPOLineQty = New System.Windows.Forms.Label
            Me.lblPOActualFinishTime = New System.Windows.Forms.Label
            Me.lblPOActualStartTime = New System.Windows.Forms.Label
            Me.lblReadyQty = New System.Windows.Forms.Label
            Me.lblStartQty = New System.Windows.Forms.Label
            Me.lblLineQty = New System.Windows.Forms.Label
            Me.lblActualFinishTime = New System.Windows.Forms.Label
            Me.lblActualStartTime = New System.Windows.Forms.Label
            Me.gbPOInfo01 = New System.Windows.Forms.GroupBox
            Me.lblPOOrderQty = New System.Windows.Forms.Label
            Me.lblPOStatus = New System.Windows.Forms.Label
            Me.lblPOPartDescription = New System.Windows.Forms.Label
            Me.lblPOPart = New System.Windows.Forms.Label
            Me.lblPOPartFamily = New System.Windows.Forms.Label
            Me.lblOrderQty = New System.Windows.Forms.Label
            Me.lblStatus = New System.Windows.Forms.Label
            Me.lblPORequStartTime = New System.Windows.Forms.Label
            Me.lblPartDescription = New System.Windows.Forms.Label
            Me.lblPORequFinishTime = New System.Windows.Forms.Label
            Me.lblPart = New System.Windows.Forms.Label
            Me.lblPartFamily = New System.Windows.Forms.Label
            Me.lblRequStartTime = New System.Windows.Forms.Label
            Me.lblRequFinishTime = New System.Windows.Forms.Label
            Me.cmdFilter = New System.Windows.Forms.Button
            Me.pnlNextOutGoingMaterialUnitStatus.SuspendLayout()
            Me.pnlNextOutGoingUnitState.SuspendLayout()
            Me.pnlButton.SuspendLayout()
            Me.pnlWarning.SuspendLayout()
            Me.gbPOInfo02.SuspendLayout()
            Me.gbPOInfo01.SuspendLayout()
            Me.SuspendLayout()
            '
            'pnlNextOutGoingMaterialUnitStatus
            '
            Me.pnlNextOutGoingMaterialUnitStatus.Location = New System.Drawing.Point(0, 0)
            Me.pnlNextOutGoingMaterialUnitStatus.Size = New System.Drawing.Size(742, 534)
            '
            'pnlNextOutGoingUnitState
            '
            Me.pnlNextOutGoingUnitState.Location = New System.Drawing.Point(0, 0)
            Me.pnlNextOutGoingUnitState.Size = New System.Drawing.Size(742, 534)
            '
            'lblHeader
            '
            Me.lblHeader.BackColor = System.Drawing.Color.FromArgb(CType(236, Byte), CType(233, Byte), CType(216, Byte))
            Me.lblHeader.Size = New System.Drawing.Size(742, 24)
            Me.lblHeader.Text = ""
            '
            'cmdReset
            '
            Me.cmdReset.TabIndex = 3
            '
            'pnlButton
            '
            Me.pnlButton.Controls.Add(Me.cmdRefresh)
            Me.pnlButton.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pnlButton.Location = New System.Drawing.Point(0, 510)
            Me.pnlButton.Size = New System.Drawing.Size(742, 24)
            Me.pnlButton.Controls.SetChildIndex(Me.cmdRefresh, 0)
            '
            'lblPONumber
            '
            Me.lblPONumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.lblPONumber.AutoSize = True
            Me.lblPONumber.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblPONumber.Location = New System.Drawing.Point(16, 48)
            Me.lblPONumber.Name = "lblPONumber"
            Me.lblPONumber.Size = New System.Drawing.Size(255, 23)
            Me.lblPONumber.TabIndex = 89
            Me.lblPONumber.Text = "Production Order Number"
            '
            'cmdOK
            '
            Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.cmdOK.BackColor = System.Drawing.Color.FromArgb(CType(236, Byte), CType(233, Byte), CType(216, Byte))
            Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.cmdOK.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cmdOK.ForeColor = System.Drawing.Color.Black
            Me.cmdOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
            Me.cmdOK.Location = New System.Drawing.Point(646, 88)
            Me.cmdOK.Name = "cmdOK"
            Me.cmdOK.Size = New System.Drawing.Size(88, 24)
            Me.cmdOK.TabIndex = 1
            Me.cmdOK.Text = "OK"
            Me.cmdOK.UseVisualStyleBackColor = False
            '
            'cboPONumber
            '
            Me.cboPONumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.cboPONumber.ButtonColor = System.Drawing.SystemColors.Control
            Me.cboPONumber.Location = New System.Drawing.Point(16, 80)
            Me.cboPONumber.Name = "cboPONumber"
            Me.cboPONumber.Size = New System.Drawing.Size(622, 31)
            Me.cboPONumber.TabIndex = 0
            '
            'cmdRefresh
            '
            Me.cmdRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.cmdRefresh.BackColor = System.Drawing.Color.FromArgb(CType(236, Byte), CType(233, Byte), CType(216, Byte))
            Me.cmdRefresh.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.cmdRefresh.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.cmdRefresh.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cmdRefresh.ForeColor = System.Drawing.Color.Black
            Me.cmdRefresh.ImageAlign = System.Drawing.ContentAlignment.TopCenter
            Me.cmdRefresh.Location = New System.Drawing.Point(494, 0)
            Me.cmdRefresh.Name = "cmdRefresh"
            Me.cmdRefresh.Size = New System.Drawing.Size(104, 24)
            Me.cmdRefresh.TabIndex = 2
            Me.cmdRefresh.Text = "Refresh"
            Me.cmdRefresh.UseVisualStyleBackColor = False
            '
            'pnlWarning
            '
            Me.pnlWarning.Controls.Add(Me.cmdWarningOK)
            Me.pnlWarning.Controls.Add(Me.txtWarningMessage)
            Me.pnlWarning.Location = New System.Drawing.Point(0, 40)
            Me.pnlWarning.Name = "pnlWarning"
            Me.pnlWarning.Size = New System.Drawing.Size(712, 168)
            Me.pnlWarning.TabIndex = 90
            Me.pnlWarning.Visible = False
            '
            'cmdWarningOK
            '
            Me.cmdWarningOK.BackColor = System.Drawing.Color.FromArgb(CType(236, Byte), CType(233, Byte), CType(216, Byte))
            Me.cmdWarningOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.cmdWarningOK.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.cmdWarningOK.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cmdWarningOK.ForeColor = System.Drawing.Color.Black
            Me.cmdWarningOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
            Me.cmdWarningOK.Location = New System.Drawing.Point(312, 120)
            Me.cmdWarningOK.Name = "cmdWarningOK"
            Me.cmdWarningOK.Size = New System.Drawing.Size(96, 24)
            Me.cmdWarningOK.TabIndex = 2
            Me.cmdWarningOK.Text = "OK"
            Me.cmdWarningOK.UseVisualStyleBackColor = False
            '
            'txtWarningMessage
            '
            Me.txtWarningMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.txtWarningMessage.BackColor = System.Drawing.Color.FromArgb(CType(236, Byte), CType(233, Byte), CType(216, Byte))
            Me.txtWarningMessage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.txtWarningMessage.Location = New System.Drawing.Point(56, 16)
            Me.txtWarningMessage.Multiline = True
            Me.txtWarningMessage.Name = "txtWarningMessage"
            Me.txtWarningMessage.ReadOnly = True
            Me.txtWarningMessage.Size = New System.Drawing.Size(600, 88)
            Me.txtWarningMessage.TabIndex = 0
            Me.txtWarningMessage.TabStop = False
            Me.txtWarningMessage.Text = "No production order with highest priority found.  Please reconfigure and click o" & _
                "n the button below to continue."
            Me.txtWarningMessage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
            '
            'gbPOInfo02
            '
            Me.gbPOInfo02.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.gbPOInfo02.Controls.Add(Me.lblPOPriority)
            Me.gbPOInfo02.Controls.Add(Me.lblPriority)
            Me.gbPOInfo02.Controls.Add(Me.lblPOLine)
            Me.gbPOInfo02.Controls.Add(Me.lblLine)
            Me.gbPOInfo02.Controls.Add(Me.lblPOReadyQty)
            Me.gbPOInfo02.Controls.Add(Me.lblPOStartQty)
            Me.gbPOInfo02.Controls.Add(Me.lblPOLineQty)
            Me.gbPOInfo02.Controls.Add(Me.lblPOActualFinishTime)
            Me.gbPOInfo02.Controls.Add(Me.lblPOActualStartTime)
            Me.gbPOInfo02.Controls.Add(Me.lblReadyQty)
            Me.gbPOInfo02.Controls.Add(Me.lblStartQty)
            Me.gbPOInfo02.Controls.Add(Me.lblLineQty)
            Me.gbPOInfo02.Controls.Add(Me.lblActualFinishTime)
            Me.gbPOInfo02.Controls.Add(Me.lblActualStartTime)
            Me.gbPOInfo02.Location = New System.Drawing.Point(374, 147)
            Me.gbPOInfo02.Name = "gbPOInfo02"
            Me.gbPOInfo02.Size = New System.Drawing.Size(351, 237)
            Me.gbPOInfo02.TabIndex = 106
            Me.gbPOInfo02.TabStop = False
            Me.gbPOInfo02.Visible = False
            '
            'lblPOPriority
            '
            Me.lblPOPriority.AutoSize = True
            Me.lblPOPriority.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblPOPriority.Location = New System.Drawing.Point(182, 208)
            Me.lblPOPriority.Name = "lblPOPriority"
            Me.lblPOPriority.Size = New System.Drawing.Size(36, 16)
            Me.lblPOPriority.TabIndex = 17
            Me.lblPOPriority.Text = "[dd]"
            '
            'lblPriority
            '
            Me.lblPriority.AutoSize = True
            Me.lblPriority.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblPriority.Location = New System.Drawing.Point(6, 208)
            Me.lblPriority.Name = "lblPriority"
            Me.lblPriority.Size = New System.Drawing.Size(66, 16)
            Me.lblPriority.TabIndex = 16
            Me.lblPriority.Text = "Priority:"
            '
            'lblPOLine
            '
            Me.lblPOLine.AutoSize = True
            Me.lblPOLine.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblPOLine.Location = New System.Drawing.Point(181, 88)
            Me.lblPOLine.Name = "lblPOLine"
            Me.lblPOLine.Size = New System.Drawing.Size(36, 16)
            Me.lblPOLine.TabIndex = 15
            Me.lblPOLine.Text = "[dd]"
            '
            'lblLine
            '
            Me.lblLine.AutoSize = True
            Me.lblLine.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblLine.Location = New System.Drawing.Point(6, 88)
            Me.lblLine.Name = "lblLine"
            Me.lblLine.Size = New System.Drawing.Size(43, 16)
            Me.lblLine.TabIndex = 14
            Me.lblLine.Text = "Line:"
            '
            'lblPOReadyQty
            '
            Me.lblPOReadyQty.AutoSize = True
            Me.lblPOReadyQty.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblPOReadyQty.Location = New System.Drawing.Point(181, 169)
            Me.lblPOReadyQty.Name = "lblPOReadyQty"
            Me.lblPOReadyQty.Size = New System.Drawing.Size(36, 16)
            Me.lblPOReadyQty.TabIndex = 13
            Me.lblPOReadyQty.Text = "[dd]"
            '
            'lblPOStartQty
            '
            Me.lblPOStartQty.AutoSize = True
            Me.lblPOStartQty.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblPOStartQty.Location = New System.Drawing.Point(181, 142)
            Me.lblPOStartQty.Name = "lblPOStartQty"
            Me.lblPOStartQty.Size = New System.Drawing.Size(36, 16)
            Me.lblPOStartQty.TabIndex = 12
            Me.lblPOStartQty.Text = "[dd]"
            '
            'lblPOLineQty
            '
            Me.lblPOLineQty.AutoSize = True
            Me.lblPOLineQty.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblPOLineQty.Location = New System.Drawing.Point(182, 114)
            Me.lblPOLineQty.Name = "lblPOLineQty"
            Me.lblPOLineQty.Size = New System.Drawing.Size(36, 16)
            Me.lblPOLineQty.TabIndex = 11
            Me.lblPOLineQty.Text = "[dd]"
            '
            'lblPOActualFinishTime
            '
            Me.lblPOActualFinishTime.AutoSize = True
            Me.lblPOActualFinishTime.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblPOActualFinishTime.Location = New System.Drawing.Point(182, 50)
            Me.lblPOActualFinishTime.Name = "lblPOActualFinishTime"
            Me.lblPOActualFinishTime.Size = New System.Drawing.Size(36, 16)
            Me.lblPOActualFinishTime.TabIndex = 10
            Me.lblPOActualFinishTime.Text = "[dd]"
            '
            'lblPOActualStartTime
            '
            Me.lblPOActualStartTime.AutoSize = True
            Me.lblPOActualStartTime.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblPOActualStartTime.Location = New System.Drawing.Point(182, 22)
            Me.lblPOActualStartTime.Name = "lblPOActualStartTime"
            Me.lblPOActualStartTime.Size = New System.Drawing.Size(36, 16)
            Me.lblPOActualStartTime.TabIndex = 9
            Me.lblPOActualStartTime.Text = "[dd]"
            '
            'lblReadyQty
            '
            Me.lblReadyQty.AutoSize = True
            Me.lblReadyQty.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblReadyQty.Location = New System.Drawing.Point(6, 169)
            Me.lblReadyQty.Name = "lblReadyQty"
            Me.lblReadyQty.Size = New System.Drawing.Size(125, 16)
            Me.lblReadyQty.TabIndex = 6
            Me.lblReadyQty.Text = "Ready Quantity:"
            '
            'lblStartQty
            '
            Me.lblStartQty.AutoSize = True
            Me.lblStartQty.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblStartQty.Location = New System.Drawing.Point(6, 142)
            Me.lblStartQty.Name = "lblStartQty"
            Me.lblStartQty.Size = New System.Drawing.Size(116, 16)
            Me.lblStartQty.TabIndex = 5
            Me.lblStartQty.Text = "Start Quantity:"
            '
            'lblLineQty
            '
            Me.lblLineQty.AutoSize = True
            Me.lblLineQty.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblLineQty.Location = New System.Drawing.Point(6, 114)
            Me.lblLineQty.Name = "lblLineQty"
            Me.lblLineQty.Size = New System.Drawing.Size(110, 16)
            Me.lblLineQty.TabIndex = 4
            Me.lblLineQty.Text = "Line Quantity:"
            '
            'lblActualFinishTime
            '
            Me.lblActualFinishTime.AutoSize = True
            Me.lblActualFinishTime.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblActualFinishTime.Location = New System.Drawing.Point(6, 50)
            Me.lblActualFinishTime.Name = "lblActualFinishTime"
            Me.lblActualFinishTime.Size = New System.Drawing.Size(145, 16)
            Me.lblActualFinishTime.TabIndex = 3
            Me.lblActualFinishTime.Text = "Actual Finish Time:"
            '
            'lblActualStartTime
            '
            Me.lblActualStartTime.AutoSize = True
            Me.lblActualStartTime.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblActualStartTime.Location = New System.Drawing.Point(6, 22)
            Me.lblActualStartTime.Name = "lblActualStartTime"
            Me.lblActualStartTime.Size = New System.Drawing.Size(138, 16)
            Me.lblActualStartTime.TabIndex = 2
            Me.lblActualStartTime.Text = "Actual Start Time:"
            '
            'gbPOInfo01
            '
            Me.gbPOInfo01.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.gbPOInfo01.Controls.Add(Me.lblPOOrderQty)
            Me.gbPOInfo01.Controls.Add(Me.lblPOStatus)
            Me.gbPOInfo01.Controls.Add(Me.lblPOPartDescription)
            Me.gbPOInfo01.Controls.Add(Me.lblPOPart)
            Me.gbPOInfo01.Controls.Add(Me.lblPOPartFamily)
            Me.gbPOInfo01.Controls.Add(Me.lblOrderQty)
            Me.gbPOInfo01.Controls.Add(Me.lblStatus)
            Me.gbPOInfo01.Controls.Add(Me.lblPORequStartTime)
            Me.gbPOInfo01.Controls.Add(Me.lblPartDescription)
            Me.gbPOInfo01.Controls.Add(Me.lblPORequFinishTime)
            Me.gbPOInfo01.Controls.Add(Me.lblPart)
            Me.gbPOInfo01.Controls.Add(Me.lblPartFamily)
            Me.gbPOInfo01.Controls.Add(Me.lblRequStartTime)
            Me.gbPOInfo01.Controls.Add(Me.lblRequFinishTime)
            Me.gbPOInfo01.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.gbPOInfo01.Location = New System.Drawing.Point(17, 149)
            Me.gbPOInfo01.Name = "gbPOInfo01"
            Me.gbPOInfo01.Size = New System.Drawing.Size(351, 237)
            Me.gbPOInfo01.TabIndex = 105
            Me.gbPOInfo01.TabStop = False
            Me.gbPOInfo01.Visible = False
            '
            'lblPOOrderQty
            '
            Me.lblPOOrderQty.AutoSize = True
            Me.lblPOOrderQty.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblPOOrderQty.Location = New System.Drawing.Point(223, 142)
            Me.lblPOOrderQty.Name = "lblPOOrderQty"
            Me.lblPOOrderQty.Size = New System.Drawing.Size(36, 16)
            Me.lblPOOrderQty.TabIndex = 9
            Me.lblPOOrderQty.Text = "[dd]"
            '
            'lblPOStatus
            '
            Me.lblPOStatus.AutoSize = True
            Me.lblPOStatus.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblPOStatus.Location = New System.Drawing.Point(223, 117)
            Me.lblPOStatus.Name = "lblPOStatus"
            Me.lblPOStatus.Size = New System.Drawing.Size(36, 16)
            Me.lblPOStatus.TabIndex = 8
            Me.lblPOStatus.Text = "[dd]"
            '
            'lblPOPartDescription
            '
            Me.lblPOPartDescription.AutoSize = True
            Me.lblPOPartDescription.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblPOPartDescription.Location = New System.Drawing.Point(223, 78)
            Me.lblPOPartDescription.Name = "lblPOPartDescription"
            Me.lblPOPartDescription.Size = New System.Drawing.Size(36, 16)
            Me.lblPOPartDescription.TabIndex = 7
            Me.lblPOPartDescription.Text = "[dd]"
            '
            'lblPOPart
            '
            Me.lblPOPart.AutoSize = True
            Me.lblPOPart.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblPOPart.Location = New System.Drawing.Point(223, 53)
            Me.lblPOPart.Name = "lblPOPart"
            Me.lblPOPart.Size = New System.Drawing.Size(36, 16)
            Me.lblPOPart.TabIndex = 6
            Me.lblPOPart.Text = "[dd]"
            '
            'lblPOPartFamily
            '
            Me.lblPOPartFamily.AutoSize = True
            Me.lblPOPartFamily.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblPOPartFamily.Location = New System.Drawing.Point(223, 28)
            Me.lblPOPartFamily.Name = "lblPOPartFamily"
            Me.lblPOPartFamily.Size = New System.Drawing.Size(36, 16)
            Me.lblPOPartFamily.TabIndex = 5
            Me.lblPOPartFamily.Text = "[dd]"
            '
            'lblOrderQty
            '
            Me.lblOrderQty.AutoSize = True
            Me.lblOrderQty.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblOrderQty.Location = New System.Drawing.Point(6, 141)
            Me.lblOrderQty.Name = "lblOrderQty"
            Me.lblOrderQty.Size = New System.Drawing.Size(121, 16)
            Me.lblOrderQty.TabIndex = 4
            Me.lblOrderQty.Text = "Order Quantity:"
            '
            'lblStatus
            '
            Me.lblStatus.AutoSize = True
            Me.lblStatus.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblStatus.Location = New System.Drawing.Point(6, 116)
            Me.lblStatus.Name = "lblStatus"
            Me.lblStatus.Size = New System.Drawing.Size(60, 16)
            Me.lblStatus.TabIndex = 3
            Me.lblStatus.Text = "Status:"
            '
            'lblPORequStartTime
            '
            Me.lblPORequStartTime.AutoSize = True
            Me.lblPORequStartTime.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblPORequStartTime.Location = New System.Drawing.Point(223, 182)
            Me.lblPORequStartTime.Name = "lblPORequStartTime"
            Me.lblPORequStartTime.Size = New System.Drawing.Size(36, 16)
            Me.lblPORequStartTime.TabIndex = 8
            Me.lblPORequStartTime.Text = "[dd]"
            '
            'lblPartDescription
            '
            Me.lblPartDescription.AutoSize = True
            Me.lblPartDescription.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblPartDescription.Location = New System.Drawing.Point(6, 77)
            Me.lblPartDescription.Name = "lblPartDescription"
            Me.lblPartDescription.Size = New System.Drawing.Size(129, 16)
            Me.lblPartDescription.TabIndex = 2
            Me.lblPartDescription.Text = "Part Description:"
            '
            'lblPORequFinishTime
            '
            Me.lblPORequFinishTime.AutoSize = True
            Me.lblPORequFinishTime.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblPORequFinishTime.Location = New System.Drawing.Point(223, 209)
            Me.lblPORequFinishTime.Name = "lblPORequFinishTime"
            Me.lblPORequFinishTime.Size = New System.Drawing.Size(36, 16)
            Me.lblPORequFinishTime.TabIndex = 7
            Me.lblPORequFinishTime.Text = "[dd]"
            '
            'lblPart
            '
            Me.lblPart.AutoSize = True
            Me.lblPart.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblPart.Location = New System.Drawing.Point(6, 52)
            Me.lblPart.Name = "lblPart"
            Me.lblPart.Size = New System.Drawing.Size(43, 16)
            Me.lblPart.TabIndex = 1
            Me.lblPart.Text = "Part:"
            '
            'lblPartFamily
            '
            Me.lblPartFamily.AutoSize = True
            Me.lblPartFamily.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblPartFamily.Location = New System.Drawing.Point(6, 27)
            Me.lblPartFamily.Name = "lblPartFamily"
            Me.lblPartFamily.Size = New System.Drawing.Size(92, 16)
            Me.lblPartFamily.TabIndex = 0
            Me.lblPartFamily.Text = "PartFamily:"
            '
            'lblRequStartTime
            '
            Me.lblRequStartTime.AutoSize = True
            Me.lblRequStartTime.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblRequStartTime.Location = New System.Drawing.Point(6, 181)
            Me.lblRequStartTime.Name = "lblRequStartTime"
            Me.lblRequStartTime.Size = New System.Drawing.Size(169, 16)
            Me.lblRequStartTime.TabIndex = 0
            Me.lblRequStartTime.Text = "Requested Start Time:"
            '
            'lblRequFinishTime
            '
            Me.lblRequFinishTime.AutoSize = True
            Me.lblRequFinishTime.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblRequFinishTime.Location = New System.Drawing.Point(6, 208)
            Me.lblRequFinishTime.Name = "lblRequFinishTime"
            Me.lblRequFinishTime.Size = New System.Drawing.Size(176, 16)
            Me.lblRequFinishTime.TabIndex = 1
            Me.lblRequFinishTime.Text = "Requested Finish Time:"
            '
            'cmdFilter
            '
            Me.cmdFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.cmdFilter.BackColor = System.Drawing.Color.FromArgb(CType(236, Byte), CType(233, Byte), CType(216, Byte))
            Me.cmdFilter.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.cmdFilter.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.cmdFilter.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cmdFilter.ForeColor = System.Drawing.Color.Black
            Me.cmdFilter.ImageAlign = System.Drawing.ContentAlignment.TopCenter
            Me.cmdFilter.Location = New System.Drawing.Point(646, 119)
            Me.cmdFilter.Name = "cmdFilter"
            Me.cmdFilter.Size = New System.Drawing.Size(88, 24)
            Me.cmdFilter.TabIndex = 103
            Me.cmdFilter.Text = "Filter"
            Me.cmdFilter.UseVisualStyleBackColor = False
            Me.cmdFilter.Visible = False
            '
            'frmPO
            '
            Me.AutoScaleBaseSize = New System.Drawing.Size(11, 24)
            Me.ClientSize = New System.Drawing.Size(742, 534)
            Me.Controls.Add(Me.gbPOInfo02)
            Me.Controls.Add(Me.gbPOInfo01)
            Me.Controls.Add(Me.cboPONumber)
            Me.Controls.Add(Me.cmdOK)
            Me.Controls.Add(Me.lblPONumber)
            Me.Controls.Add(Me.pnlWarning)
            Me.Controls.Add(Me.cmdFilter)
            Me.Font = New System.Drawing.Font("Verdana", 14.25!)
            Me.Name = "frmPO"
            Me.Text = "Form1"
            Me.Controls.SetChildIndex(Me.cmdFilter, 0)
            Me.Controls.SetChildIndex(Me.pnlNextOutGoingUnitState, 0)
            Me.Controls.SetChildIndex(Me.pnlNextOutGoingMaterialUnitStatus, 0)
            Me.Controls.SetChildIndex(Me.pnlWarning, 0)
            Me.Controls.SetChildIndex(Me.lblPONumber, 0)
            Me.Controls.SetChildIndex(Me.cmdOK, 0)
            Me.Controls.SetChildIndex(Me.cboPONumber, 0)
            Me.Controls.SetChildIndex(Me.pnlButton, 0)
            Me.Controls.SetChildIndex(Me.lblHeader, 0)
            Me.Controls.SetChildIndex(Me.gbPOInfo01, 0)
            Me.Controls.SetChildIndex(Me.gbPOInfo02, 0)
            Me.pnlNextOutGoingMaterialUnitStatus.ResumeLayout(False)
            Me.pnlNextOutGoingMaterialUnitStatus.PerformLayout()
            Me.pnlNextOutGoingUnitState.ResumeLayout(False)
            Me.pnlNextOutGoingUnitState.PerformLayout()
            Me.pnlButton.ResumeLayout(False)
            Me.pnlButton.PerformLayout()
            Me.pnlWarning.ResumeLayout(False)
            Me.pnlWarning.PerformLayout()
            Me.gbPOInfo02.ResumeLayout(False)
            Me.gbPOInfo02.PerformLayout()
            Me.gbPOInfo01.ResumeLayout(False)
            Me.gbPOInfo01.PerformLayout()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub

        Friend WithEvents lblPONumber As System.Windows.Forms.Label
        Protected WithEvents cmdOK As System.Windows.Forms.Button
        Friend WithEvents cboPONumber As FFComboBox.FFComboBox
        Protected WithEvents cmdRefresh As System.Windows.Forms.Button
        Friend WithEvents pnlWarning As System.Windows.Forms.Panel
        Friend WithEvents txtWarningMessage As System.Windows.Forms.TextBox
        Protected WithEvents cmdWarningOK As System.Windows.Forms.Button
        Friend WithEvents gbPOInfo02 As System.Windows.Forms.GroupBox
        Friend WithEvents lblPOPriority As System.Windows.Forms.Label
        Friend WithEvents lblPriority As System.Windows.Forms.Label
        Friend WithEvents lblPOLine As System.Windows.Forms.Label
        Friend WithEvents lblLine As System.Windows.Forms.Label
        Friend WithEvents lblPOReadyQty As System.Windows.Forms.Label
        Friend WithEvents lblPOStartQty As System.Windows.Forms.Label
        Friend WithEvents lblPOLineQty As System.Windows.Forms.Label
        Friend WithEvents lblPOActualFinishTime As System.Windows.Forms.Label
        Friend WithEvents lblPOActualStartTime As System.Windows.Forms.Label
        Friend WithEvents lblReadyQty As System.Windows.Forms.Label
        Friend WithEvents lblStartQty As System.Windows.Forms.Label
        Friend WithEvents lblLineQty As System.Windows.Forms.Label
        Friend WithEvents lblActualFinishTime As System.Windows.Forms.Label
        Friend WithEvents lblActualStartTime As System.Windows.Forms.Label
        Friend WithEvents gbPOInfo01 As System.Windows.Forms.GroupBox
        Friend WithEvents lblPOOrderQty As System.Windows.Forms.Label
        Friend WithEvents lblPOStatus As System.Windows.Forms.Label
        Friend WithEvents lblPOPartDescription As System.Windows.Forms.Label
        Friend WithEvents lblPOPart As System.Windows.Forms.Label
        Friend WithEvents lblPOPartFamily As System.Windows.Forms.Label
        Friend WithEvents lblOrderQty As System.Windows.Forms.Label
        Friend WithEvents lblStatus As System.Windows.Forms.Label
        Friend WithEvents lblPORequStartTime As System.Windows.Forms.Label
        Friend WithEvents lblPartDescription As System.Windows.Forms.Label
        Friend WithEvents lblPORequFinishTime As System.Windows.Forms.Label
        Friend WithEvents lblPart As System.Windows.Forms.Label
        Friend WithEvents lblPartFamily As System.Windows.Forms.Label
        Friend WithEvents lblRequStartTime As System.Windows.Forms.Label
        Friend WithEvents lblRequFinishTime As System.Windows.Forms.Label
        Protected WithEvents cmdFilter As System.Windows.Forms.Button

    End Class
End Namespace
