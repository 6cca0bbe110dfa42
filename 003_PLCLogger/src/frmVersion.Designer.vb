<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVersion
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVersion))
        Me.lblVersion = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblSoftEdition = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lnkWebsite = New System.Windows.Forms.LinkLabel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblLicInfo2 = New System.Windows.Forms.Label
        Me.lblLicInfo1 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lnkLicense = New System.Windows.Forms.LinkLabel
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblTagNo = New System.Windows.Forms.Label
        Me.lblMultiApp = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(169, 22)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(188, 18)
        Me.lblVersion.TabIndex = 0
        Me.lblVersion.Text = "PLC Logger version"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 529)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(245, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Copyright © Brarovia Company 2008."
        '
        'lblSoftEdition
        '
        Me.lblSoftEdition.AutoSize = True
        Me.lblSoftEdition.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSoftEdition.Location = New System.Drawing.Point(168, 43)
        Me.lblSoftEdition.Name = "lblSoftEdition"
        Me.lblSoftEdition.Size = New System.Drawing.Size(134, 17)
        Me.lblSoftEdition.TabIndex = 3
        Me.lblSoftEdition.Text = "(Lite Edition)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(247, 529)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(147, 15)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "All rights reserved."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(28, 91)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(320, 16)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Developers : Brarovia Automation Group."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(131, 115)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(128, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Bluefield Partners."
        '
        'lnkWebsite
        '
        Me.lnkWebsite.AutoSize = True
        Me.lnkWebsite.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkWebsite.Location = New System.Drawing.Point(132, 146)
        Me.lnkWebsite.Name = "lnkWebsite"
        Me.lnkWebsite.Size = New System.Drawing.Size(256, 16)
        Me.lnkWebsite.TabIndex = 8
        Me.lnkWebsite.TabStop = True
        Me.lnkWebsite.Text = "http://www.plclogger.example"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblLicInfo2)
        Me.GroupBox1.Controls.Add(Me.lblLicInfo1)
        Me.GroupBox1.Location = New System.Drawing.Point(23, 179)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(453, 96)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "License"
        '
        'lblLicInfo2
        '
        Me.lblLicInfo2.AutoSize = True
        Me.lblLicInfo2.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicInfo2.Location = New System.Drawing.Point(73, 51)
        Me.lblLicInfo2.Name = "lblLicInfo2"
        Me.lblLicInfo2.Size = New System.Drawing.Size(152, 17)
        Me.lblLicInfo2.TabIndex = 12
        Me.lblLicInfo2.Text = "a free software."
        '
        'lblLicInfo1
        '
        Me.lblLicInfo1.AutoSize = True
        Me.lblLicInfo1.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicInfo1.Location = New System.Drawing.Point(12, 28)
        Me.lblLicInfo1.Name = "lblLicInfo1"
        Me.lblLicInfo1.Size = New System.Drawing.Size(368, 17)
        Me.lblLicInfo1.TabIndex = 11
        Me.lblLicInfo1.Text = "Note: PLC Logger (Lite Edition) is "
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(99, 449)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(336, 16)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "copyright law and international treaties."
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(19, 427)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(392, 16)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "Warning : This computer program is protected by "
        '
        'lnkLicense
        '
        Me.lnkLicense.AutoSize = True
        Me.lnkLicense.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkLicense.Location = New System.Drawing.Point(99, 474)
        Me.lnkLicense.Name = "lnkLicense"
        Me.lnkLicense.Size = New System.Drawing.Size(144, 16)
        Me.lnkLicense.TabIndex = 14
        Me.lnkLicense.TabStop = True
        Me.lnkLicense.Text = "License agreement"
        '
        'picLogo
        '
        Me.picLogo.Image = My.Resources.Resources.brarovia
        Me.picLogo.Location = New System.Drawing.Point(42, 15)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(114, 47)
        Me.picLogo.TabIndex = 1
        Me.picLogo.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblTagNo)
        Me.GroupBox2.Controls.Add(Me.lblMultiApp)
        Me.GroupBox2.Location = New System.Drawing.Point(23, 286)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(453, 92)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "System Info"
        '
        'lblTagNo
        '
        Me.lblTagNo.AutoSize = True
        Me.lblTagNo.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTagNo.Location = New System.Drawing.Point(13, 27)
        Me.lblTagNo.Name = "lblTagNo"
        Me.lblTagNo.Size = New System.Drawing.Size(170, 17)
        Me.lblTagNo.TabIndex = 16
        Me.lblTagNo.Text = "Total OPC tags: 0."
        '
        'lblMultiApp
        '
        Me.lblMultiApp.AutoSize = True
        Me.lblMultiApp.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMultiApp.Location = New System.Drawing.Point(12, 55)
        Me.lblMultiApp.Name = "lblMultiApp"
        Me.lblMultiApp.Size = New System.Drawing.Size(233, 17)
        Me.lblMultiApp.TabIndex = 11
        Me.lblMultiApp.Text = "Multiple instances :  No."
        '
        'frmVersion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(495, 553)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.lnkLicense)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lnkWebsite)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblSoftEdition)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.lblVersion)
        Me.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVersion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PLC Logger"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSoftEdition As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lnkWebsite As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblLicInfo2 As System.Windows.Forms.Label
    Friend WithEvents lblLicInfo1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lnkLicense As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblMultiApp As System.Windows.Forms.Label
    Friend WithEvents lblTagNo As System.Windows.Forms.Label
End Class
