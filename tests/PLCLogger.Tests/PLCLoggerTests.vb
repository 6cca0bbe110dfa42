Imports PLC_Logger

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class PLCLoggerTests

    <Fact>
    Public Sub FirstStartRunsAsLiteShowsTheConfigurationDefaultsAndMakesTheFolders()
        UI.Run(Sub()
                   Dim main As Loggermain = App.Start(configured:=False)
                   Assert.Equal(CInt(LICENSE_TYPE.Lite), LicType)
                   Assert.Equal(10, main.mTagDim)
                   Assert.Contains("PLC logger failed to read the system configuration. Please check and save the logger configuration !", UI.Messages)
                   Assert.Equal(1, main.mConfig)
                   Assert.Equal(App.Folder & "\CSVLog", main.txtFolder.Text)
                   Assert.Equal(App.Folder & "\SQLLog", main.txtSQLFolder.Text)
                   Assert.Equal("10", main.txtHD.Text)
                   For Each name As String In {"CSVLog", "SQLLog", "projects"}
                       Assert.True(Directory.Exists(App.InFolder(name)), name)
                   Next
                   Assert.True(main.nIcon.Visible)
                   Assert.Equal("OPC Logger engine is started.", main.nIcon.BalloonTipText)
                   ' The form goes to the tray at the first tick of the disk timer.
                   Assert.True(UI.Pump(3, Function() Not main.Visible))
               End Sub)
    End Sub

    <Fact>
    Public Sub ConfigurationApplyRefusesBadMinimumsWritesTheFileAndCancelReloadsIt()
        UI.Run(Sub()
                   Dim main As Loggermain = App.Start(configured:=False)
                   For Each bad As String In {"abc", "5"}
                       main.txtHD.Text = bad
                       main.cmdApply.PerformClick()
                       Assert.Equal("Invalid configuration entry found !", UI.Messages.Last())
                   Next
                   Assert.False(File.Exists(App.InFolder("plcinit.xml")))

                   main.txtHD.Text = "50"
                   main.chkSpaceMin.Checked = True
                   main.cmdApply.PerformClick()
                   Assert.Equal("Save OPC logger configuration ?", UI.Messages.Last())
                   Assert.Equal(50, mDiskMin)
                   Assert.True(mDiskMinActive)

                   main.txtHD.Text = "99"
                   main.cmdCancel.PerformClick()
                   Assert.Equal("50", main.txtHD.Text)
                   Assert.Equal(0, main.mConfig)

                   ' A new start reads the file that Apply wrote.
                   UI.Messages.Clear()
                   PLC_Logger.My.MyProject.Forms.Loggermain = Nothing
                   main = PLC_Logger.My.MyProject.Forms.Loggermain
                   main.Show()
                   Assert.Empty(UI.Messages)
                   Assert.Equal("50", main.txtHD.Text)
                   main.mnuDatabase.PerformClick()
                   Assert.True(UI.Pump(3, Function() main.lblDiskSpace.Text.EndsWith(" MBytes")))
               End Sub)
    End Sub
End Class
