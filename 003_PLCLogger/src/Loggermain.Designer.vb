<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Loggermain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Loggermain))
        Me.mnuMain = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLoad = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCloseProj = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTagBrowse = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuDatabase = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuActionMain = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuStart = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuStop = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSoftware = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuLicAgree = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuWebsite = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUpdates = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEmail = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSerial = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UserManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tmrLog = New System.Windows.Forms.Timer(Me.components)
        Me.imTree = New System.Windows.Forms.ImageList(Me.components)
        Me.diaSave = New System.Windows.Forms.SaveFileDialog
        Me.diaOpen = New System.Windows.Forms.OpenFileDialog
        Me.nIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.mnuIcon = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuShowMain = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAction = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuIconStart = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuIconStop = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuIconAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuIcoVersion = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuIcoLic = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuIcoWebsite = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuIcoUpdate = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuIcoEMail = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuIcon_Serial = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.HelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.UserManualToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuIconExit = New System.Windows.Forms.ToolStripMenuItem
        Me.treeXML = New System.Windows.Forms.TreeView
        Me.lblConfig = New System.Windows.Forms.Label
        Me.grpFolder = New System.Windows.Forms.GroupBox
        Me.txtSQLFolder = New System.Windows.Forms.TextBox
        Me.cmdSQLFolder = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtFolder = New System.Windows.Forms.TextBox
        Me.cmdFolder = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.grpOptions = New System.Windows.Forms.GroupBox
        Me.lblDiskSpace = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkSpaceMin = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtHD = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdApply = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.fldBrowser = New System.Windows.Forms.FolderBrowserDialog
        Me.grpMode = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtInterval = New System.Windows.Forms.TextBox
        Me.rdInterval = New System.Windows.Forms.RadioButton
        Me.rdChanged = New System.Windows.Forms.RadioButton
        Me.Label8 = New System.Windows.Forms.Label
        Me.tmrDisk = New System.Windows.Forms.Timer(Me.components)
        Me.st_Message = New System.Windows.Forms.StatusStrip
        Me.st_Disk = New System.Windows.Forms.ToolStripStatusLabel
        Me.st_MinDiskSpace = New System.Windows.Forms.ToolStripStatusLabel
        Me.mnuMain.SuspendLayout()
        Me.mnuIcon.SuspendLayout()
        Me.grpFolder.SuspendLayout()
        Me.grpOptions.SuspendLayout()
        Me.grpMode.SuspendLayout()
        Me.st_Message.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuActionMain, Me.mnuAbout, Me.HelpToolStripMenuItem})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(517, 24)
        Me.mnuMain.TabIndex = 0
        Me.mnuMain.Text = "MainMenu"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLoad, Me.mnuCloseProj, Me.ToolStripSeparator1, Me.mnuSave, Me.mnuSaveAs, Me.ToolStripMenuItem2, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(35, 20)
        Me.mnuFile.Text = "File"
        '
        'mnuLoad
        '
        Me.mnuLoad.Image = Global.PLC_Logger.My.Resources.Resources.Open
        Me.mnuLoad.Name = "mnuLoad"
        Me.mnuLoad.Size = New System.Drawing.Size(153, 22)
        Me.mnuLoad.Text = "Load project file"
        '
        'mnuCloseProj
        '
        Me.mnuCloseProj.Enabled = False
        Me.mnuCloseProj.Name = "mnuCloseProj"
        Me.mnuCloseProj.Size = New System.Drawing.Size(153, 22)
        Me.mnuCloseProj.Text = "Close project"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(150, 6)
        '
        'mnuSave
        '
        Me.mnuSave.Enabled = False
        Me.mnuSave.Image = Global.PLC_Logger.My.Resources.Resources.Save
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(153, 22)
        Me.mnuSave.Text = "Save project"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Enabled = False
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Size = New System.Drawing.Size(153, 22)
        Me.mnuSaveAs.Text = "Save project As "
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(150, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(153, 22)
        Me.mnuExit.Text = "Exit"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTagBrowse, Me.ToolStripMenuItem3, Me.mnuDatabase})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(37, 20)
        Me.mnuEdit.Text = "Edit"
        '
        'mnuTagBrowse
        '
        Me.mnuTagBrowse.Image = Global.PLC_Logger.My.Resources.Resources.tag
        Me.mnuTagBrowse.Name = "mnuTagBrowse"
        Me.mnuTagBrowse.Size = New System.Drawing.Size(158, 22)
        Me.mnuTagBrowse.Text = "OPC Tag Browser"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(155, 6)
        '
        'mnuDatabase
        '
        Me.mnuDatabase.Image = Global.PLC_Logger.My.Resources.Resources.Config
        Me.mnuDatabase.Name = "mnuDatabase"
        Me.mnuDatabase.Size = New System.Drawing.Size(158, 22)
        Me.mnuDatabase.Text = "Configuration"
        '
        'mnuActionMain
        '
        Me.mnuActionMain.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuStart, Me.mnuStop})
        Me.mnuActionMain.Name = "mnuActionMain"
        Me.mnuActionMain.Size = New System.Drawing.Size(49, 20)
        Me.mnuActionMain.Text = "Action"
        '
        'mnuStart
        '
        Me.mnuStart.Enabled = False
        Me.mnuStart.Image = Global.PLC_Logger.My.Resources.Resources.On1
        Me.mnuStart.Name = "mnuStart"
        Me.mnuStart.Size = New System.Drawing.Size(98, 22)
        Me.mnuStart.Text = "Start"
        '
        'mnuStop
        '
        Me.mnuStop.Enabled = False
        Me.mnuStop.Image = Global.PLC_Logger.My.Resources.Resources.Off
        Me.mnuStop.Name = "mnuStop"
        Me.mnuStop.Size = New System.Drawing.Size(98, 22)
        Me.mnuStop.Text = "Stop"
        '
        'mnuAbout
        '
        Me.mnuAbout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSoftware, Me.ToolStripMenuItem4, Me.mnuLicAgree, Me.ToolStripSeparator7, Me.mnuWebsite, Me.mnuUpdates, Me.ToolStripSeparator12, Me.mnuEmail, Me.ToolStripSeparator9, Me.mnuSerial})
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(48, 20)
        Me.mnuAbout.Text = "About"
        '
        'mnuSoftware
        '
        Me.mnuSoftware.Image = Global.PLC_Logger.My.Resources.Resources.Logo2
        Me.mnuSoftware.Name = "mnuSoftware"
        Me.mnuSoftware.Size = New System.Drawing.Size(185, 22)
        Me.mnuSoftware.Text = "Software version"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(182, 6)
        '
        'mnuLicAgree
        '
        Me.mnuLicAgree.Name = "mnuLicAgree"
        Me.mnuLicAgree.Size = New System.Drawing.Size(185, 22)
        Me.mnuLicAgree.Text = "License agreement"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(182, 6)
        '
        'mnuWebsite
        '
        Me.mnuWebsite.Image = Global.PLC_Logger.My.Resources.Resources.Logo
        Me.mnuWebsite.Name = "mnuWebsite"
        Me.mnuWebsite.Size = New System.Drawing.Size(185, 22)
        Me.mnuWebsite.Text = "Developer website"
        '
        'mnuUpdates
        '
        Me.mnuUpdates.Image = Global.PLC_Logger.My.Resources.Resources.update3
        Me.mnuUpdates.Name = "mnuUpdates"
        Me.mnuUpdates.Size = New System.Drawing.Size(185, 22)
        Me.mnuUpdates.Text = "Check product updates"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(182, 6)
        '
        'mnuEmail
        '
        Me.mnuEmail.Name = "mnuEmail"
        Me.mnuEmail.Size = New System.Drawing.Size(185, 22)
        Me.mnuEmail.Text = "Email Brightline team"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(182, 6)
        '
        'mnuSerial
        '
        Me.mnuSerial.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSerial.ForeColor = System.Drawing.Color.Black
        Me.mnuSerial.Name = "mnuSerial"
        Me.mnuSerial.Size = New System.Drawing.Size(185, 22)
        Me.mnuSerial.Text = "Upgrade software"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UserManualToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'UserManualToolStripMenuItem
        '
        Me.UserManualToolStripMenuItem.Name = "UserManualToolStripMenuItem"
        Me.UserManualToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.UserManualToolStripMenuItem.Text = "User manual"
        '
        'tmrLog
        '
        Me.tmrLog.Interval = 1000
        '
        'imTree
        '
        Me.imTree.ImageStream = CType(resources.GetObject("imTree.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imTree.TransparentColor = System.Drawing.Color.Transparent
        Me.imTree.Images.SetKeyName(0, "opcserver.ico")
        Me.imTree.Images.SetKeyName(1, "sub1.ico")
        Me.imTree.Images.SetKeyName(2, "opc.ico")
        Me.imTree.Images.SetKeyName(3, "Group.ico")
        Me.imTree.Images.SetKeyName(4, "tag.ico")
        Me.imTree.Images.SetKeyName(5, "group.bmp")
        '
        'diaSave
        '
        Me.diaSave.FileName = "PLCLogger1"
        '
        'diaOpen
        '
        Me.diaOpen.FileName = "PLCLogger1"
        '
        'nIcon
        '
        Me.nIcon.ContextMenuStrip = Me.mnuIcon
        Me.nIcon.Icon = CType(resources.GetObject("nIcon.Icon"), System.Drawing.Icon)
        Me.nIcon.Visible = True
        '
        'mnuIcon
        '
        Me.mnuIcon.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowMain, Me.ToolStripSeparator6, Me.mnuAction, Me.ToolStripSeparator2, Me.mnuIconAbout, Me.ToolStripSeparator11, Me.HelpToolStripMenuItem1, Me.ToolStripSeparator8, Me.mnuIconExit})
        Me.mnuIcon.Name = "mnuIcon"
        Me.mnuIcon.Size = New System.Drawing.Size(149, 138)
        '
        'mnuShowMain
        '
        Me.mnuShowMain.Enabled = False
        Me.mnuShowMain.Image = Global.PLC_Logger.My.Resources.Resources.Logo2
        Me.mnuShowMain.Name = "mnuShowMain"
        Me.mnuShowMain.Size = New System.Drawing.Size(148, 22)
        Me.mnuShowMain.Text = "Show Interface"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(145, 6)
        '
        'mnuAction
        '
        Me.mnuAction.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuIconStart, Me.mnuIconStop})
        Me.mnuAction.Name = "mnuAction"
        Me.mnuAction.Size = New System.Drawing.Size(148, 22)
        Me.mnuAction.Text = "Action"
        '
        'mnuIconStart
        '
        Me.mnuIconStart.Enabled = False
        Me.mnuIconStart.Image = Global.PLC_Logger.My.Resources.Resources.On1
        Me.mnuIconStart.Name = "mnuIconStart"
        Me.mnuIconStart.Size = New System.Drawing.Size(98, 22)
        Me.mnuIconStart.Text = "Start"
        '
        'mnuIconStop
        '
        Me.mnuIconStop.Enabled = False
        Me.mnuIconStop.Image = Global.PLC_Logger.My.Resources.Resources.Off
        Me.mnuIconStop.Name = "mnuIconStop"
        Me.mnuIconStop.Size = New System.Drawing.Size(98, 22)
        Me.mnuIconStop.Text = "Stop"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(145, 6)
        '
        'mnuIconAbout
        '
        Me.mnuIconAbout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuIcoVersion, Me.ToolStripSeparator4, Me.mnuIcoLic, Me.ToolStripSeparator3, Me.mnuIcoWebsite, Me.mnuIcoUpdate, Me.ToolStripSeparator10, Me.mnuIcoEMail, Me.ToolStripSeparator5, Me.mnuIcon_Serial})
        Me.mnuIconAbout.Name = "mnuIconAbout"
        Me.mnuIconAbout.Size = New System.Drawing.Size(148, 22)
        Me.mnuIconAbout.Text = "About"
        '
        'mnuIcoVersion
        '
        Me.mnuIcoVersion.Image = Global.PLC_Logger.My.Resources.Resources.Logo2
        Me.mnuIcoVersion.Name = "mnuIcoVersion"
        Me.mnuIcoVersion.Size = New System.Drawing.Size(210, 22)
        Me.mnuIcoVersion.Text = "Software version"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(207, 6)
        '
        'mnuIcoLic
        '
        Me.mnuIcoLic.Name = "mnuIcoLic"
        Me.mnuIcoLic.Size = New System.Drawing.Size(210, 22)
        Me.mnuIcoLic.Text = "License agreement"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(207, 6)
        '
        'mnuIcoWebsite
        '
        Me.mnuIcoWebsite.Image = Global.PLC_Logger.My.Resources.Resources.Logo
        Me.mnuIcoWebsite.Name = "mnuIcoWebsite"
        Me.mnuIcoWebsite.Size = New System.Drawing.Size(210, 22)
        Me.mnuIcoWebsite.Text = "Developer website"
        '
        'mnuIcoUpdate
        '
        Me.mnuIcoUpdate.Image = Global.PLC_Logger.My.Resources.Resources.update3
        Me.mnuIcoUpdate.Name = "mnuIcoUpdate"
        Me.mnuIcoUpdate.Size = New System.Drawing.Size(210, 22)
        Me.mnuIcoUpdate.Text = "Check updates"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(207, 6)
        '
        'mnuIcoEMail
        '
        Me.mnuIcoEMail.Name = "mnuIcoEMail"
        Me.mnuIcoEMail.Size = New System.Drawing.Size(210, 22)
        Me.mnuIcoEMail.Text = "Email technical support team"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(207, 6)
        '
        'mnuIcon_Serial
        '
        Me.mnuIcon_Serial.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuIcon_Serial.ForeColor = System.Drawing.Color.Black
        Me.mnuIcon_Serial.Name = "mnuIcon_Serial"
        Me.mnuIcon_Serial.Size = New System.Drawing.Size(210, 22)
        Me.mnuIcon_Serial.Text = "Upgrade software"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(145, 6)
        '
        'HelpToolStripMenuItem1
        '
        Me.HelpToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UserManualToolStripMenuItem1})
        Me.HelpToolStripMenuItem1.Name = "HelpToolStripMenuItem1"
        Me.HelpToolStripMenuItem1.Size = New System.Drawing.Size(148, 22)
        Me.HelpToolStripMenuItem1.Text = "Help"
        '
        'UserManualToolStripMenuItem1
        '
        Me.UserManualToolStripMenuItem1.Name = "UserManualToolStripMenuItem1"
        Me.UserManualToolStripMenuItem1.Size = New System.Drawing.Size(133, 22)
        Me.UserManualToolStripMenuItem1.Text = "User manual"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(145, 6)
        '
        'mnuIconExit
        '
        Me.mnuIconExit.Name = "mnuIconExit"
        Me.mnuIconExit.Size = New System.Drawing.Size(148, 22)
        Me.mnuIconExit.Text = "Exit"
        '
        'treeXML
        '
        Me.treeXML.ImageIndex = 0
        Me.treeXML.ImageList = Me.imTree
        Me.treeXML.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.treeXML.Location = New System.Drawing.Point(-1, 24)
        Me.treeXML.Name = "treeXML"
        Me.treeXML.SelectedImageIndex = 0
        Me.treeXML.ShowNodeToolTips = True
        Me.treeXML.Size = New System.Drawing.Size(62, 43)
        Me.treeXML.TabIndex = 4
        '
        'lblConfig
        '
        Me.lblConfig.BackColor = System.Drawing.Color.Silver
        Me.lblConfig.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConfig.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblConfig.Location = New System.Drawing.Point(3, 24)
        Me.lblConfig.Name = "lblConfig"
        Me.lblConfig.Size = New System.Drawing.Size(476, 58)
        Me.lblConfig.TabIndex = 5
        Me.lblConfig.Text = "  Configuration"
        Me.lblConfig.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblConfig.Visible = False
        '
        'grpFolder
        '
        Me.grpFolder.Controls.Add(Me.txtSQLFolder)
        Me.grpFolder.Controls.Add(Me.cmdSQLFolder)
        Me.grpFolder.Controls.Add(Me.Label6)
        Me.grpFolder.Controls.Add(Me.txtFolder)
        Me.grpFolder.Controls.Add(Me.cmdFolder)
        Me.grpFolder.Controls.Add(Me.Label1)
        Me.grpFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFolder.Location = New System.Drawing.Point(6, 85)
        Me.grpFolder.Name = "grpFolder"
        Me.grpFolder.Size = New System.Drawing.Size(470, 109)
        Me.grpFolder.TabIndex = 6
        Me.grpFolder.TabStop = False
        Me.grpFolder.Text = "Datalogging folder"
        Me.grpFolder.Visible = False
        '
        'txtSQLFolder
        '
        Me.txtSQLFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQLFolder.Location = New System.Drawing.Point(95, 63)
        Me.txtSQLFolder.Name = "txtSQLFolder"
        Me.txtSQLFolder.Size = New System.Drawing.Size(313, 21)
        Me.txtSQLFolder.TabIndex = 5
        '
        'cmdSQLFolder
        '
        Me.cmdSQLFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSQLFolder.Location = New System.Drawing.Point(418, 63)
        Me.cmdSQLFolder.Name = "cmdSQLFolder"
        Me.cmdSQLFolder.Size = New System.Drawing.Size(36, 25)
        Me.cmdSQLFolder.TabIndex = 4
        Me.cmdSQLFolder.Text = "..."
        Me.cmdSQLFolder.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(9, 66)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(83, 15)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "SQL location :"
        '
        'txtFolder
        '
        Me.txtFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFolder.Location = New System.Drawing.Point(95, 21)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(313, 21)
        Me.txtFolder.TabIndex = 2
        '
        'cmdFolder
        '
        Me.cmdFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFolder.Location = New System.Drawing.Point(418, 21)
        Me.cmdFolder.Name = "cmdFolder"
        Me.cmdFolder.Size = New System.Drawing.Size(36, 25)
        Me.cmdFolder.TabIndex = 1
        Me.cmdFolder.Text = "..."
        Me.cmdFolder.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "File location :"
        '
        'grpOptions
        '
        Me.grpOptions.Controls.Add(Me.lblDiskSpace)
        Me.grpOptions.Controls.Add(Me.Label4)
        Me.grpOptions.Controls.Add(Me.chkSpaceMin)
        Me.grpOptions.Controls.Add(Me.Label3)
        Me.grpOptions.Controls.Add(Me.txtHD)
        Me.grpOptions.Controls.Add(Me.Label2)
        Me.grpOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpOptions.Location = New System.Drawing.Point(6, 197)
        Me.grpOptions.Name = "grpOptions"
        Me.grpOptions.Size = New System.Drawing.Size(250, 139)
        Me.grpOptions.TabIndex = 7
        Me.grpOptions.TabStop = False
        Me.grpOptions.Text = "Option"
        Me.grpOptions.Visible = False
        '
        'lblDiskSpace
        '
        Me.lblDiskSpace.AutoSize = True
        Me.lblDiskSpace.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiskSpace.Location = New System.Drawing.Point(129, 108)
        Me.lblDiskSpace.Name = "lblDiskSpace"
        Me.lblDiskSpace.Size = New System.Drawing.Size(56, 15)
        Me.lblDiskSpace.TabIndex = 6
        Me.lblDiskSpace.Text = "0 Mbytes"
        Me.lblDiskSpace.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(4, 108)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(125, 15)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Disk space available :"
        '
        'chkSpaceMin
        '
        Me.chkSpaceMin.AutoSize = True
        Me.chkSpaceMin.Location = New System.Drawing.Point(11, 56)
        Me.chkSpaceMin.Name = "chkSpaceMin"
        Me.chkSpaceMin.Size = New System.Drawing.Size(225, 19)
        Me.chkSpaceMin.TabIndex = 4
        Me.chkSpaceMin.Text = "Enable minimun disk space warning"
        Me.chkSpaceMin.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(181, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 15)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Mbytes."
        '
        'txtHD
        '
        Me.txtHD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHD.Location = New System.Drawing.Point(117, 26)
        Me.txtHD.Name = "txtHD"
        Me.txtHD.Size = New System.Drawing.Size(62, 21)
        Me.txtHD.TabIndex = 2
        Me.txtHD.Text = "100"
        Me.txtHD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Min. disk space :"
        '
        'cmdApply
        '
        Me.cmdApply.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdApply.Location = New System.Drawing.Point(148, 352)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(77, 32)
        Me.cmdApply.TabIndex = 8
        Me.cmdApply.Text = "&Apply"
        Me.cmdApply.UseVisualStyleBackColor = True
        Me.cmdApply.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(273, 352)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(78, 32)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "&Close"
        Me.cmdCancel.UseVisualStyleBackColor = True
        Me.cmdCancel.Visible = False
        '
        'grpMode
        '
        Me.grpMode.Controls.Add(Me.Label5)
        Me.grpMode.Controls.Add(Me.txtInterval)
        Me.grpMode.Controls.Add(Me.rdInterval)
        Me.grpMode.Controls.Add(Me.rdChanged)
        Me.grpMode.Controls.Add(Me.Label8)
        Me.grpMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpMode.Location = New System.Drawing.Point(262, 197)
        Me.grpMode.Name = "grpMode"
        Me.grpMode.Size = New System.Drawing.Size(214, 139)
        Me.grpMode.TabIndex = 8
        Me.grpMode.TabStop = False
        Me.grpMode.Text = "Mode"
        Me.grpMode.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(184, 78)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(26, 16)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "ms"
        '
        'txtInterval
        '
        Me.txtInterval.Enabled = False
        Me.txtInterval.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInterval.Location = New System.Drawing.Point(117, 75)
        Me.txtInterval.Name = "txtInterval"
        Me.txtInterval.Size = New System.Drawing.Size(66, 22)
        Me.txtInterval.TabIndex = 4
        Me.txtInterval.Text = "10"
        Me.txtInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rdInterval
        '
        Me.rdInterval.AutoSize = True
        Me.rdInterval.Location = New System.Drawing.Point(10, 75)
        Me.rdInterval.Name = "rdInterval"
        Me.rdInterval.Size = New System.Drawing.Size(107, 19)
        Me.rdInterval.TabIndex = 2
        Me.rdInterval.Text = "At time interval "
        Me.rdInterval.UseVisualStyleBackColor = True
        '
        'rdChanged
        '
        Me.rdChanged.AutoSize = True
        Me.rdChanged.Checked = True
        Me.rdChanged.Location = New System.Drawing.Point(10, 49)
        Me.rdChanged.Name = "rdChanged"
        Me.rdChanged.Size = New System.Drawing.Size(170, 19)
        Me.rdChanged.TabIndex = 1
        Me.rdChanged.TabStop = True
        Me.rdChanged.Text = "When item value changed."
        Me.rdChanged.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(8, 25)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(82, 15)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Log OPC tag :"
        '
        'st_Message
        '
        Me.st_Message.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.st_Disk, Me.st_MinDiskSpace})
        Me.st_Message.Location = New System.Drawing.Point(0, 396)
        Me.st_Message.Name = "st_Message"
        Me.st_Message.Size = New System.Drawing.Size(517, 22)
        Me.st_Message.TabIndex = 10
        Me.st_Message.Text = "StatusStrip1"
        '
        'st_Disk
        '
        Me.st_Disk.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.st_Disk.Name = "st_Disk"
        Me.st_Disk.Size = New System.Drawing.Size(104, 17)
        Me.st_Disk.Text = "Disk space: 0 Bytes."
        Me.st_Disk.ToolTipText = "Disk space available in your system..."
        '
        'st_MinDiskSpace
        '
        Me.st_MinDiskSpace.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.st_MinDiskSpace.ForeColor = System.Drawing.Color.Blue
        Me.st_MinDiskSpace.Name = "st_MinDiskSpace"
        Me.st_MinDiskSpace.Size = New System.Drawing.Size(398, 17)
        Me.st_MinDiskSpace.Spring = True
        Me.st_MinDiskSpace.Text = "Min. disk space required : 0 bytes."
        Me.st_MinDiskSpace.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.st_MinDiskSpace.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        Me.st_MinDiskSpace.ToolTipText = "OPC Logger will be stopped when disk space is lower/equal to this value..."
        '
        'Loggermain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(517, 418)
        Me.Controls.Add(Me.st_Message)
        Me.Controls.Add(Me.grpMode)
        Me.Controls.Add(Me.grpOptions)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.grpFolder)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.treeXML)
        Me.Controls.Add(Me.lblConfig)
        Me.Controls.Add(Me.mnuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnuMain
        Me.MaximizeBox = False
        Me.Name = "Loggermain"
        Me.Text = "PLC Logger (Main)"
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.mnuIcon.ResumeLayout(False)
        Me.grpFolder.ResumeLayout(False)
        Me.grpFolder.PerformLayout()
        Me.grpOptions.ResumeLayout(False)
        Me.grpOptions.PerformLayout()
        Me.grpMode.ResumeLayout(False)
        Me.grpMode.PerformLayout()
        Me.st_Message.ResumeLayout(False)
        Me.st_Message.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTagBrowse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLoad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSoftware As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDatabase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLicAgree As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrLog As System.Windows.Forms.Timer
    Friend WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents imTree As System.Windows.Forms.ImageList
    Friend WithEvents mnuActionMain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents diaSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuCloseProj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents diaOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents nIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents mnuIcon As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuAction As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuIconStart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowMain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuIconStop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuIconAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuIcoVersion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuIcoLic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuIcoWebsite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuIcoUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuWebsite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUpdates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSerial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuIcon_Serial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents treeXML As System.Windows.Forms.TreeView
    Friend WithEvents lblConfig As System.Windows.Forms.Label
    Friend WithEvents grpFolder As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents cmdFolder As System.Windows.Forms.Button
    Friend WithEvents grpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents txtHD As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents chkSpaceMin As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblDiskSpace As System.Windows.Forms.Label
    Friend WithEvents fldBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents mnuIconExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents grpMode As System.Windows.Forms.GroupBox
    Friend WithEvents rdInterval As System.Windows.Forms.RadioButton
    Friend WithEvents rdChanged As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtInterval As System.Windows.Forms.TextBox
    Friend WithEvents txtSQLFolder As System.Windows.Forms.TextBox
    Friend WithEvents cmdSQLFolder As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tmrDisk As System.Windows.Forms.Timer
    Friend WithEvents st_Message As System.Windows.Forms.StatusStrip
    Friend WithEvents st_Disk As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents st_MinDiskSpace As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEmail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuIcoEMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UserManualToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UserManualToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator

End Class
