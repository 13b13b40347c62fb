Public Class MainWindowTests
    <Fact>
    Public Sub FirstStartWritesTheNineDevicesAndOpensEmpty()
        Dim main As frmMain = StartMain()
        Try
            Assert.Equal("9", ConfigOpt.GetOption("no_devices"))
            Assert.StartsWith("Backup%", ConfigOpt.GetOption("device8"))
            Assert.True(IO.File.Exists(IO.Path.Combine(frmMain.MyAppDataFolderPath, "Option.cfg")))
            Assert.Equal(0, main.ListView1.Items.Count)
            Assert.Equal("Default", frmMain.current_devicename)
            Assert.Equal(800, frmMain.exp_width)
        Finally
            CloseMain(main)
        End Try
    End Sub
End Class
