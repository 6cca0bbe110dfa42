<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PLCTag_view
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PLCTag_view))
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.cmdDisconnect = New System.Windows.Forms.Button
        Me.txtOPCNode = New System.Windows.Forms.TextBox
        Me.lblOPCNodeName = New System.Windows.Forms.Label
        Me.lstOPC = New System.Windows.Forms.ListBox
        Me.cmdConnectOPC = New System.Windows.Forms.Button
        Me.fraOPCGroup = New System.Windows.Forms.GroupBox
        Me.RemoveOPCGroup = New System.Windows.Forms.Button
        Me.AddOPCGroup = New System.Windows.Forms.Button
        Me.GroupActiveState = New System.Windows.Forms.CheckBox
        Me.GroupDeadBand = New System.Windows.Forms.TextBox
        Me.GroupUpdateRate = New System.Windows.Forms.TextBox
        Me.OPCGroupName = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.treeTag = New System.Windows.Forms.TreeView
        Me.lstTagId = New System.Windows.Forms.ListBox
        Me.lstAddTag = New System.Windows.Forms.ListBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdremove = New System.Windows.Forms.Button
        Me.lblTotalTag = New System.Windows.Forms.Label
        Me.cmdApply = New System.Windows.Forms.Button
        Me.lblOPC = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.cmdClose = New System.Windows.Forms.Button
        Me.tmrEditPLC = New System.Windows.Forms.Timer(Me.components)
        Me.Frame1.SuspendLayout()
        Me.fraOPCGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cmdRefresh)
        Me.Frame1.Controls.Add(Me.cmdDisconnect)
        Me.Frame1.Controls.Add(Me.txtOPCNode)
        Me.Frame1.Controls.Add(Me.lblOPCNodeName)
        Me.Frame1.Controls.Add(Me.lstOPC)
        Me.Frame1.Controls.Add(Me.cmdConnectOPC)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(2, 3)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(264, 171)
        Me.Frame1.TabIndex = 97
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "OPC Server"
        '
        'cmdRefresh
        '
        Me.cmdRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefresh.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRefresh.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRefresh.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRefresh.Location = New System.Drawing.Point(193, 19)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRefresh.Size = New System.Drawing.Size(65, 25)
        Me.cmdRefresh.TabIndex = 103
        Me.cmdRefresh.Text = "&Refresh"
        Me.cmdRefresh.UseVisualStyleBackColor = False
        '
        'cmdDisconnect
        '
        Me.cmdDisconnect.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDisconnect.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDisconnect.Enabled = False
        Me.cmdDisconnect.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDisconnect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDisconnect.Location = New System.Drawing.Point(151, 137)
        Me.cmdDisconnect.Name = "cmdDisconnect"
        Me.cmdDisconnect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDisconnect.Size = New System.Drawing.Size(86, 25)
        Me.cmdDisconnect.TabIndex = 102
        Me.cmdDisconnect.Text = "&Disconnect"
        Me.cmdDisconnect.UseVisualStyleBackColor = False
        '
        'txtOPCNode
        '
        Me.txtOPCNode.AcceptsReturn = True
        Me.txtOPCNode.BackColor = System.Drawing.SystemColors.Window
        Me.txtOPCNode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOPCNode.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOPCNode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOPCNode.Location = New System.Drawing.Point(75, 104)
        Me.txtOPCNode.MaxLength = 0
        Me.txtOPCNode.Name = "txtOPCNode"
        Me.txtOPCNode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOPCNode.Size = New System.Drawing.Size(178, 22)
        Me.txtOPCNode.TabIndex = 97
        '
        'lblOPCNodeName
        '
        Me.lblOPCNodeName.BackColor = System.Drawing.SystemColors.Control
        Me.lblOPCNodeName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOPCNodeName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOPCNodeName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOPCNodeName.Location = New System.Drawing.Point(10, 108)
        Me.lblOPCNodeName.Name = "lblOPCNodeName"
        Me.lblOPCNodeName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOPCNodeName.Size = New System.Drawing.Size(64, 17)
        Me.lblOPCNodeName.TabIndex = 98
        Me.lblOPCNodeName.Text = "Node Name"
        '
        'lstOPC
        '
        Me.lstOPC.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstOPC.FormattingEnabled = True
        Me.lstOPC.ItemHeight = 15
        Me.lstOPC.Location = New System.Drawing.Point(6, 19)
        Me.lstOPC.Name = "lstOPC"
        Me.lstOPC.Size = New System.Drawing.Size(181, 79)
        Me.lstOPC.TabIndex = 96
        '
        'cmdConnectOPC
        '
        Me.cmdConnectOPC.BackColor = System.Drawing.SystemColors.Control
        Me.cmdConnectOPC.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdConnectOPC.Enabled = False
        Me.cmdConnectOPC.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConnectOPC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdConnectOPC.Location = New System.Drawing.Point(28, 137)
        Me.cmdConnectOPC.Name = "cmdConnectOPC"
        Me.cmdConnectOPC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdConnectOPC.Size = New System.Drawing.Size(86, 25)
        Me.cmdConnectOPC.TabIndex = 6
        Me.cmdConnectOPC.Text = "&Connect"
        Me.cmdConnectOPC.UseVisualStyleBackColor = False
        '
        'fraOPCGroup
        '
        Me.fraOPCGroup.BackColor = System.Drawing.SystemColors.Control
        Me.fraOPCGroup.Controls.Add(Me.RemoveOPCGroup)
        Me.fraOPCGroup.Controls.Add(Me.AddOPCGroup)
        Me.fraOPCGroup.Controls.Add(Me.GroupActiveState)
        Me.fraOPCGroup.Controls.Add(Me.GroupDeadBand)
        Me.fraOPCGroup.Controls.Add(Me.GroupUpdateRate)
        Me.fraOPCGroup.Controls.Add(Me.OPCGroupName)
        Me.fraOPCGroup.Controls.Add(Me.Label6)
        Me.fraOPCGroup.Controls.Add(Me.Label5)
        Me.fraOPCGroup.Controls.Add(Me.Label1)
        Me.fraOPCGroup.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOPCGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOPCGroup.Location = New System.Drawing.Point(272, 3)
        Me.fraOPCGroup.Name = "fraOPCGroup"
        Me.fraOPCGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraOPCGroup.Size = New System.Drawing.Size(260, 171)
        Me.fraOPCGroup.TabIndex = 100
        Me.fraOPCGroup.TabStop = False
        Me.fraOPCGroup.Text = "Add OPC Group"
        '
        'RemoveOPCGroup
        '
        Me.RemoveOPCGroup.BackColor = System.Drawing.SystemColors.Control
        Me.RemoveOPCGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.RemoveOPCGroup.Enabled = False
        Me.RemoveOPCGroup.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RemoveOPCGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RemoveOPCGroup.Location = New System.Drawing.Point(138, 136)
        Me.RemoveOPCGroup.Name = "RemoveOPCGroup"
        Me.RemoveOPCGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RemoveOPCGroup.Size = New System.Drawing.Size(93, 26)
        Me.RemoveOPCGroup.TabIndex = 16
        Me.RemoveOPCGroup.Text = "Remove Group"
        Me.RemoveOPCGroup.UseVisualStyleBackColor = False
        '
        'AddOPCGroup
        '
        Me.AddOPCGroup.BackColor = System.Drawing.SystemColors.Control
        Me.AddOPCGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.AddOPCGroup.Enabled = False
        Me.AddOPCGroup.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddOPCGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AddOPCGroup.Location = New System.Drawing.Point(24, 137)
        Me.AddOPCGroup.Name = "AddOPCGroup"
        Me.AddOPCGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AddOPCGroup.Size = New System.Drawing.Size(91, 26)
        Me.AddOPCGroup.TabIndex = 15
        Me.AddOPCGroup.Text = "Add Group"
        Me.AddOPCGroup.UseVisualStyleBackColor = False
        '
        'GroupActiveState
        '
        Me.GroupActiveState.BackColor = System.Drawing.SystemColors.Control
        Me.GroupActiveState.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.GroupActiveState.Checked = True
        Me.GroupActiveState.CheckState = System.Windows.Forms.CheckState.Checked
        Me.GroupActiveState.Cursor = System.Windows.Forms.Cursors.Default
        Me.GroupActiveState.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupActiveState.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupActiveState.Location = New System.Drawing.Point(31, 101)
        Me.GroupActiveState.Name = "GroupActiveState"
        Me.GroupActiveState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupActiveState.Size = New System.Drawing.Size(103, 17)
        Me.GroupActiveState.TabIndex = 14
        Me.GroupActiveState.Text = "Group Active"
        Me.GroupActiveState.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.GroupActiveState.UseVisualStyleBackColor = False
        '
        'GroupDeadBand
        '
        Me.GroupDeadBand.AcceptsReturn = True
        Me.GroupDeadBand.BackColor = System.Drawing.SystemColors.Window
        Me.GroupDeadBand.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.GroupDeadBand.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupDeadBand.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GroupDeadBand.Location = New System.Drawing.Point(112, 65)
        Me.GroupDeadBand.MaxLength = 0
        Me.GroupDeadBand.Name = "GroupDeadBand"
        Me.GroupDeadBand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupDeadBand.Size = New System.Drawing.Size(121, 22)
        Me.GroupDeadBand.TabIndex = 13
        Me.GroupDeadBand.Text = "0"
        '
        'GroupUpdateRate
        '
        Me.GroupUpdateRate.AcceptsReturn = True
        Me.GroupUpdateRate.BackColor = System.Drawing.SystemColors.Window
        Me.GroupUpdateRate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.GroupUpdateRate.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupUpdateRate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GroupUpdateRate.Location = New System.Drawing.Point(112, 42)
        Me.GroupUpdateRate.MaxLength = 0
        Me.GroupUpdateRate.Name = "GroupUpdateRate"
        Me.GroupUpdateRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupUpdateRate.Size = New System.Drawing.Size(121, 22)
        Me.GroupUpdateRate.TabIndex = 11
        Me.GroupUpdateRate.Text = "10"
        '
        'OPCGroupName
        '
        Me.OPCGroupName.AcceptsReturn = True
        Me.OPCGroupName.BackColor = System.Drawing.SystemColors.Window
        Me.OPCGroupName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.OPCGroupName.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OPCGroupName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.OPCGroupName.Location = New System.Drawing.Point(112, 19)
        Me.OPCGroupName.MaxLength = 0
        Me.OPCGroupName.Name = "OPCGroupName"
        Me.OPCGroupName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPCGroupName.Size = New System.Drawing.Size(121, 22)
        Me.OPCGroupName.TabIndex = 9
        Me.OPCGroupName.Text = "Group1"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(18, 67)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(80, 17)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Deadband  (%)"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(16, 42)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(96, 17)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Update Rate (ms.)"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(3, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(81, 17)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Group Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'treeTag
        '
        Me.treeTag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.treeTag.Location = New System.Drawing.Point(2, 180)
        Me.treeTag.Name = "treeTag"
        Me.treeTag.Size = New System.Drawing.Size(264, 173)
        Me.treeTag.TabIndex = 101
        '
        'lstTagId
        '
        Me.lstTagId.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTagId.FormattingEnabled = True
        Me.lstTagId.IntegralHeight = False
        Me.lstTagId.ItemHeight = 16
        Me.lstTagId.Location = New System.Drawing.Point(273, 180)
        Me.lstTagId.Name = "lstTagId"
        Me.lstTagId.Size = New System.Drawing.Size(260, 173)
        Me.lstTagId.TabIndex = 102
        '
        'lstAddTag
        '
        Me.lstAddTag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstAddTag.FormattingEnabled = True
        Me.lstAddTag.ItemHeight = 16
        Me.lstAddTag.Location = New System.Drawing.Point(3, 382)
        Me.lstAddTag.Name = "lstAddTag"
        Me.lstAddTag.Size = New System.Drawing.Size(430, 116)
        Me.lstAddTag.TabIndex = 103
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(5, 362)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(99, 14)
        Me.Label2.TabIndex = 104
        Me.Label2.Text = "OPC Tag selected :"
        '
        'cmdremove
        '
        Me.cmdremove.BackColor = System.Drawing.SystemColors.Control
        Me.cmdremove.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdremove.Enabled = False
        Me.cmdremove.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdremove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdremove.Location = New System.Drawing.Point(441, 384)
        Me.cmdremove.Name = "cmdremove"
        Me.cmdremove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdremove.Size = New System.Drawing.Size(86, 25)
        Me.cmdremove.TabIndex = 106
        Me.cmdremove.Text = "&Remove"
        Me.cmdremove.UseVisualStyleBackColor = False
        '
        'lblTotalTag
        '
        Me.lblTotalTag.AutoSize = True
        Me.lblTotalTag.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalTag.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTotalTag.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalTag.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalTag.Location = New System.Drawing.Point(438, 480)
        Me.lblTotalTag.Name = "lblTotalTag"
        Me.lblTotalTag.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTotalTag.Size = New System.Drawing.Size(37, 14)
        Me.lblTotalTag.TabIndex = 107
        Me.lblTotalTag.Text = "Tag: 0"
        '
        'cmdApply
        '
        Me.cmdApply.BackColor = System.Drawing.SystemColors.Control
        Me.cmdApply.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdApply.Enabled = False
        Me.cmdApply.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdApply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdApply.Location = New System.Drawing.Point(139, 528)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdApply.Size = New System.Drawing.Size(86, 25)
        Me.cmdApply.TabIndex = 108
        Me.cmdApply.Text = "&Apply"
        Me.cmdApply.UseVisualStyleBackColor = False
        '
        'lblOPC
        '
        Me.lblOPC.AutoSize = True
        Me.lblOPC.BackColor = System.Drawing.SystemColors.Control
        Me.lblOPC.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOPC.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOPC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOPC.Location = New System.Drawing.Point(5, 539)
        Me.lblOPC.Name = "lblOPC"
        Me.lblOPC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOPC.Size = New System.Drawing.Size(0, 14)
        Me.lblOPC.TabIndex = 109
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(5, 515)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatus.Size = New System.Drawing.Size(11, 14)
        Me.lblStatus.TabIndex = 110
        Me.lblStatus.Text = "*"
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(276, 528)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(86, 25)
        Me.cmdClose.TabIndex = 111
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'tmrEditPLC
        '
        '
        'PLCTag_view
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(537, 565)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblOPC)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.lblTotalTag)
        Me.Controls.Add(Me.cmdremove)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lstAddTag)
        Me.Controls.Add(Me.lstTagId)
        Me.Controls.Add(Me.treeTag)
        Me.Controls.Add(Me.fraOPCGroup)
        Me.Controls.Add(Me.Frame1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PLCTag_view"
        Me.Text = "OPC Tag Browser"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.fraOPCGroup.ResumeLayout(False)
        Me.fraOPCGroup.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents cmdConnectOPC As System.Windows.Forms.Button
    Friend WithEvents lstOPC As System.Windows.Forms.ListBox
    Public WithEvents txtOPCNode As System.Windows.Forms.TextBox
    Public WithEvents lblOPCNodeName As System.Windows.Forms.Label
    Public WithEvents fraOPCGroup As System.Windows.Forms.GroupBox
    Public WithEvents RemoveOPCGroup As System.Windows.Forms.Button
    Public WithEvents AddOPCGroup As System.Windows.Forms.Button
    Public WithEvents GroupActiveState As System.Windows.Forms.CheckBox
    Public WithEvents GroupDeadBand As System.Windows.Forms.TextBox
    Public WithEvents GroupUpdateRate As System.Windows.Forms.TextBox
    Public WithEvents OPCGroupName As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdDisconnect As System.Windows.Forms.Button
    Public WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents treeTag As System.Windows.Forms.TreeView
    Friend WithEvents lstTagId As System.Windows.Forms.ListBox
    Friend WithEvents lstAddTag As System.Windows.Forms.ListBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents cmdremove As System.Windows.Forms.Button
    Public WithEvents lblTotalTag As System.Windows.Forms.Label
    Public WithEvents cmdApply As System.Windows.Forms.Button
    Public WithEvents lblOPC As System.Windows.Forms.Label
    Public WithEvents lblStatus As System.Windows.Forms.Label
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents tmrEditPLC As System.Windows.Forms.Timer
End Class
