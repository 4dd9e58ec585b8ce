''' <summary>
''' Exercises the first-run and repair steps that fill the projects folder and the common Tornenor
''' folder from the program's bundled files. Each test starts from TestSetup.Ready, then changes or
''' deletes files and checks which ones a step puts back, keeps or removes. Shipped gives the
''' bundled text to compare against.
''' </summary>
Public Class SetupTests

    Public Sub New()
        TestSetup.Ready()
    End Sub

    <Fact>
    Public Sub FirstRunFillsNewFoldersAndLeavesExistingOnes()
        ' New folder paths that do not exist yet make FirstorNewRun act as a first run.
        UserProjectsFolder = Path.Combine(Root, "first run")
        CommonApplicationFolder = Path.Combine(Root, "first common")

        FirstorNewRun()

        Assert.Equal(33, Directory.GetFiles(Projects("Resources", "Sounds"), "*.wav").Length)
        Assert.Equal(5, Directory.GetFiles(UserProjectsFolder, "*.MCQUIZ").Length)
        Assert.True(File.Exists(Projects("Resources", "Database", "mc.mdb")))
        Assert.Equal(10, Directory.GetFiles(Projects("Templates")).Length)
        Assert.True(Directory.Exists(Projects("Resources", "MyEBook", "AddFiles")))
        For Each code In {"en", "bg", "de", "el", "es", "nl", "pt", "cs"}
            Assert.True(File.Exists(Common("Tornenor", "language", code, "QResource.xml")), code)
        Next
        Assert.Equal(Shipped("language", "de", "Resource.xml"), File.ReadAllText(Common("Tornenor", "language", "de", "Resource.xml")))
        Assert.Equal(3, Directory.GetFiles(Common("Tornenor", "List"), "*.mc").Length)

        ' Once the folders exist, a second run does not restore a deleted sample quiz or
        ' translation.
        File.Delete(Projects("Prepositions.MCQUIZ"))
        File.Delete(Common("Tornenor", "language", "bg", "QResource.xml"))
        FirstorNewRun()
        Assert.False(File.Exists(Projects("Prepositions.MCQUIZ")))
        Assert.False(File.Exists(Common("Tornenor", "language", "bg", "QResource.xml")))
    End Sub

    <Fact>
    Public Sub MustBeThereFilesRestoresTheInterfaceStringsAndBackgroundsGoByName()
        ' mustBeThereFiles restores the interface strings and a missing image but keeps a changed
        ' image.
        File.Delete(Common("Tornenor", "language", "en", "Resource.xml"))
        File.Delete(Projects("Resources", "Images", "missing.gif"))
        File.WriteAllText(Projects("Resources", "Images", "correct.gif"), "mine")

        mustBeThereFiles()

        Assert.True(File.Exists(Projects("Resources", "Images", "missing.gif")))
        Assert.Equal("mine", File.ReadAllText(Projects("Resources", "Images", "correct.gif")))
        ' A backslash inside a file name would mean a Windows-style path was used as one name on a
        ' system with another separator.
        Assert.DoesNotContain(Directory.GetFiles(Root, "*", SearchOption.AllDirectories), Function(f) Path.GetFileName(f).Contains("\"))
        Assert.Equal(Shipped("language", "en", "Resource.xml"), File.ReadAllText(Common("Tornenor", "language", "en", "Resource.xml")))

        ' TransferResourceFile takes a path relative to the projects folder. Of these two names,
        ' only bkground777.gif is written.
        TransferResourceFile("Resources/Images/bkground777.gif")
        TransferResourceFile("Resources/Images/landscape777.gif")
        Assert.True(File.Exists(Projects("Resources", "Images", "bkground777.gif")))
        Assert.False(File.Exists(Projects("Resources", "Images", "landscape777.gif")))
    End Sub

    <Fact>
    Public Sub UpdateLanguageFilesPutsBackTheShippedFiles()
        ' A translation that is not shipped is removed with its folder. A changed shipped file is
        ' put back, and the other shipped files stay.
        Dim added = Common("Tornenor", "language", "fr", "QResource.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(added))
        File.WriteAllText(added, "<root />")
        File.WriteAllText(Common("Tornenor", "language", "en", "QResource.xml"), "<root />")

        UpdateLanguageFiles()

        Assert.False(Directory.Exists(Path.GetDirectoryName(added)))
        Assert.Equal(Shipped("language", "en", "QResource.xml"), File.ReadAllText(Common("Tornenor", "language", "en", "QResource.xml")))
        Assert.True(File.Exists(Common("Tornenor", "language", "en", "Resource.xml")))
        Assert.True(File.Exists(Common("Tornenor", "language", "es", "QResource.xml")))
    End Sub

    <Fact>
    Public Sub UpdateTemplatesPutsBackTheShippedTemplates()
        ' UpdateTemplates restores a changed template and deletes the user's own file, leaving the
        ' 10 shipped templates.
        File.WriteAllText(Projects("Templates", "MCTemplate.html"), "changed")
        File.WriteAllText(Projects("Templates", "Mine.html"), "mine")

        UpdateTemplates()

        Assert.Equal(Shipped("Templates", "MCTemplate.html"), File.ReadAllText(Projects("Templates", "MCTemplate.html")))
        Assert.False(File.Exists(Projects("Templates", "Mine.html")))
        Assert.Equal(10, Directory.GetFiles(Projects("Templates")).Length)
    End Sub

    <Fact>
    Public Sub RemoveLanguageFileDeletesTheFileAndItsFolder()
        Dim file = Common("Tornenor", "language", "xx", "QResource.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, "<root />")

        ' A missing file in an existing folder comes first; it must neither fail nor remove the de
        ' folder.
        RemoveLanguageFile(Common("Tornenor", "language", "de", "Absent.xml"))
        RemoveLanguageFile(file)

        Assert.False(Directory.Exists(Path.GetDirectoryName(file)))
        Assert.True(Directory.Exists(Common("Tornenor", "language", "de")))
    End Sub

End Class
