''' <summary>
''' Checks a first start against fresh folders. After Ready turns on the custom projects folder, the
''' setting is pointed at a new subfolder, and SetFolders makes UserProjectsFolder follow it.
''' PrepareRun must then create the resource and template folders, the HTML template and the English
''' resource file, leave no user registered, and load the strings that the main window's buttons
''' show.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartMakesTheFoldersAndReadsTheInterfaceStrings()
        TestSetup.Ready()
        MC_Quiz_Maker_Suite.My.MySettings.Default.UserProjectsFolder = Path.Combine(Root, "start")
        SetFolders()
        Assert.Equal(Path.Combine(Root, "start"), UserProjectsFolder)
        CommonApplicationFolder = Path.Combine(Root, "start common")

        PrepareRun()

        For Each folder In {"Resources/Database", "Resources/Images", "Resources/MyEBook/AddFiles", "Resources/Sounds", "Resources/Temp", "Templates"}
            Assert.True(Directory.Exists(Projects(folder)), folder)
        Next
        Assert.True(File.Exists(Projects("Templates", "MCTemplate.html")))
        Assert.True(File.Exists(Common("Tornenor", "language", "en", "Resource.xml")))
        Assert.Equal("Sounds", ResourcesManager.GetString("frmSounds.Text"))
        Assert.False(RegisteredUser)
        Dim main As New FrmMain
        main.Show()
        Assert.Equal("Sounds", main.BtnSounds.Text)
        Assert.Equal("Language Options", main.BtnLanguages.Text)
        main.Close()
    End Sub

End Class
