''' <summary>
''' Drives the program's file helpers against the folders that TestSetup.Ready prepares: the preview
''' writers, the open and save dialogs, image loading, the lock check and reading the program's
''' resources. The constructor resets the save and viewer choices and the quiz title, because every
''' writer reads these shared module fields and an earlier test can leave them changed. In each
''' Answering call, the first lambda answers the form that opens and the second runs the action that
''' opens it.
''' </summary>
Public Class FileAccessTests

    Public Sub New()
        TestSetup.Ready()
        ' These shared fields start each test in the plain case: no HTA blocking, no browser
        ' viewer, save option 0 and no SCORM.
        HTABlocker = False
        MyBrowserIE = False
        ViewerSelected = False
        SaveOption = 0
        SCORM = False
        ' The HTA check below expects this title inside its title tag.
        MCQuizObj.QuizTitle = "Capitals"
    End Sub

    <Fact>
    Public Sub SaveTempFileWritesThePreview()
        ' With every flag off, the preview goes to temp.html with a line end added, and its path
        ' is recorded both in TempHTMLFile and in the quiz.
        SaveTempFile("<p>quiz</p>")

        Assert.Equal("<p>quiz</p>" & Environment.NewLine, File.ReadAllText(Projects("temp.html")))
        Assert.Equal(UserProjectsFolder & "\temp.html", TempHTMLFile)
        Assert.Equal(TempHTMLFile, CurrentQuizObject.SavedFileToLocation)
    End Sub

    <Fact>
    Public Sub SaveTempFileWritesTheHTAForTheBrowserViewer()
        MyBrowserIE = True
        ViewerSelected = True
        ' The browser viewer wraps the preview in index.hta, and the FULL value in the text sets
        ' the window. FULL=2 gives a maximized window with no caption or system menu, FULL=1 a
        ' maximized window with a caption, and FULL=0 a normal window.
        SaveTempFile("FULL=2; parent.framer1.location")

        Dim hta = File.ReadAllText(Projects("index.hta"))
        Assert.Contains("<title>Capitals</title>", hta)
        Assert.Contains("WINDOWSTATE='maximize'", hta)
        Assert.Contains("CAPTION='no'", hta)
        Assert.Contains("SYSMENU='no'", hta)
        ' The page written beside the HTA is rewritten: FULL=2 becomes FULL=0 and
        ' parent.framer1.location becomes framer1.location.
        Assert.Equal("FULL=0; framer1.location" & Environment.NewLine, File.ReadAllText(Projects("temp.html")))
        Assert.Equal(UserProjectsFolder & "\index.hta", TempHTMLFile)
        Assert.False(ViewerSelected)

        ' Each call clears ViewerSelected, so it is set again before every further call.
        ViewerSelected = True
        SaveTempFile("FULL=1;")
        hta = File.ReadAllText(Projects("index.hta"))
        Assert.Contains("WINDOWSTATE='maximize'", hta)
        Assert.Contains("CAPTION='yes'", hta)

        ViewerSelected = True
        SaveTempFile("FULL=0;")
        Assert.Contains("WINDOWSTATE='normal'", File.ReadAllText(Projects("index.hta")))

        ' Either an HTA blocker or save option 8 stops the HTA. Each pass resets both, turns one
        ' on, and expects only temp.html.
        For Each blocked In {Sub() HTABlocker = True, Sub() SaveOption = 8}
            ' The old index.hta is deleted first, so its absence shows that this call wrote none.
            File.Delete(Projects("index.hta"))
            HTABlocker = False
            SaveOption = 0
            ViewerSelected = True
            blocked()
            SaveTempFile("FULL=1;")
            Assert.False(File.Exists(Projects("index.hta")))
            Assert.Equal(UserProjectsFolder & "\temp.html", TempHTMLFile)
        Next
    End Sub

    <Fact>
    Public Sub ThePlainWritersWriteWhereTheySay()
        ' Each of these writers has a fixed name: temp.txt, temp.xml and tempPHP.html in the
        ' projects folder. Only the PHP and coded writers are checked for moving
        ' SavedFileToLocation.
        SaveTextTempFile("text")
        SaveXMLTempFile("<x />")
        SaveTempPHPFile("<?php ?>")
        Assert.Equal(UserProjectsFolder & "\tempPHP.html", CurrentQuizObject.SavedFileToLocation)
        ' The coded writer writes temp.html into Resources\Temp as UTF-16 with its byte order
        ' mark. The others are read back as plain text ending in a line end.
        SaveCodedTempFile("coded")
        Assert.Equal(UserTempFolder & "\temp.html", CurrentQuizObject.SavedFileToLocation)
        ' These two writers take their target path from the caller.
        SaveSimpleText("simple", Projects("simple.txt"))
        SaveNewXMLFile("<new />", Projects("new.xml"))

        Dim line = Environment.NewLine
        Assert.Equal("text" & line, File.ReadAllText(Projects("temp.txt")))
        Assert.Equal("<x />" & line, File.ReadAllText(Projects("temp.xml")))
        Assert.Equal("<?php ?>" & line, File.ReadAllText(Projects("tempPHP.html")))
        Assert.Equal(New UnicodeEncoding().GetPreamble().Concat(New UnicodeEncoding().GetBytes("coded" & line)), File.ReadAllBytes(Projects("Resources", "Temp", "temp.html")))
        Assert.Equal("simple" & line, File.ReadAllText(Projects("simple.txt")))
        Assert.Equal("<new />" & line, File.ReadAllText(Projects("new.xml")))
    End Sub

    <Fact>
    Public Sub TheOpenDialogsGiveThePathOrCancel()
        ' An open dialog returns the chosen path, or the word Cancel when nothing is chosen.
        Dim quiz = Projects("Prepositions.MCQUIZ")
        Dim result As String = Nothing
        Answering(Of Form)(Sub(dialog) Choose(dialog, quiz), Sub() result = OpenQuizCommonDialog("MCQuiz", "", 1, "", UserProjectsFolder))
        Assert.Equal(quiz, result)

        Answering(Of Form)(Sub(dialog) Choose(dialog, Nothing), Sub() result = OpenXMLCommonDialog("xml", "", 1, "", UserProjectsFolder))
        Assert.Equal("Cancel", result)
    End Sub

    <Fact>
    Public Sub TheSaveDialogCleansTheNameAndKeepsAQuizInItsFolder()
        Dim offered As New List(Of String)
        Dim filters As New List(Of String)
        Dim message As String = Nothing
        Dim result As String = Nothing
        Answering(Of Form)(Sub(shown)
                               If TypeOf shown Is MessageFormOK Then
                                   message = DirectCast(shown, MessageFormOK).Label1.Text
                                   DirectCast(shown, MessageFormOK).Button1.PerformClick()
                                   Return
                               End If
                               offered.Add(BoxesOf(shown).Last().Text)
                               filters.Add(FilterOf(shown))
                               ' The first answer is a path in Templates, which is refused with a
                               ' MessageFormOK. The dialog then opens again and takes a path in
                               ' the projects folder.
                               Choose(shown, If(offered.Count = 1, Projects("Templates", "Quiz.MCQuiz"), Projects("Quiz.MCQuiz")))
                           End Sub,
                           Sub() result = SaveQuizCommonDialog("MCQuiz", "", 1, "C:\q\What?Quiz<1>.MCQuiz", UserProjectsFolder, True))

        ' The offered name is the last part of the given path with ?, < and > removed, so
        ' C:\q\What?Quiz<1>.MCQuiz gives WhatQuiz1.MCQuiz.
        Assert.Equal({"WhatQuiz1.MCQuiz", "WhatQuiz1.MCQuiz"}, offered)
        Assert.Equal("Mutiple Choice files (*.MCQuiz)", filters(0))
        Assert.Equal(ResourcesManager.GetString("MessCatchAllSeven.Text"), message)
        Assert.Equal(Projects("Quiz.MCQuiz"), result)
        Assert.Equal(result, SCORMPath)

        ' For other file kinds the filter follows the save choice: option 3 gives MHT and SCORM
        ' gives ZIP. A path in Templates is accepted in both cases.
        For Each choice In {New With {.Option = 3, .Scorm = False, .Filter = "MHT files (*.mht)"},
                            New With {.Option = 1, .Scorm = True, .Filter = "ZIP files (*.zip)"}}
            SaveOption = choice.Option
            SCORM = choice.Scorm
            filters.Clear()
            Answering(Of Form)(Sub(dialog)
                                   filters.Add(FilterOf(dialog))
                                   Choose(dialog, Projects("Templates", "Quiz.out"))
                               End Sub, Sub() result = SaveQuizCommonDialog("out", "", 1, "Quiz", UserProjectsFolder, True))
            Assert.Equal({choice.Filter}, filters)
            Assert.Equal(Projects("Templates", "Quiz.out"), result)
        Next
    End Sub

    <Fact>
    Public Sub ImagesLoadWithoutALockAndALockedFileIsReported()
        Dim picture = Path.Combine(Root, "picture.png")
        Using bm As New Bitmap(3, 2)
            bm.Save(picture, Imaging.ImageFormat.Png)
        End Using

        Dim image = GetImageFromFile(picture)
        Assert.Equal(New Size(3, 2), image.Size)
        ' A missing image gives the bundled missing.gif instead of failing. Sizes are compared
        ' because the two images are separate objects.
        Using missing = Image.FromStream(New MemoryStream(File.ReadAllBytes(Projects("Resources", "Images", "missing.gif"))))
            Using fallback = GetImageFromFile(Path.Combine(Root, "absent.png"))
                Assert.Equal(missing.Size, fallback.Size)
            End Using
        End Using
        ' An exclusive open succeeds only when nothing holds the file, so this shows that
        ' GetImageFromFile left no lock. IsFileOpen gives True for a free file.
        File.Open(picture, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
        Assert.True(IsFileOpen(picture))

        Dim captions As New List(Of String)
        ' While the file is held for reading, IsFileOpen gives False and shows a box whose caption
        ' is in the interface language just chosen.
        Using File.Open(picture, FileMode.Open, FileAccess.Read, FileShare.Read)
            For Each language In {"en", "de"}
                PutLangChoice("en", language, "en")
                InterfaceChange("LOTitle.Text", "")
                Dim result As Boolean = True
                Answering(Of Form)(Sub(box)
                                       captions.Add(box.Text)
                                       box.Close()
                                   End Sub, Sub() result = IsFileOpen(picture))
                Assert.False(result)
            Next
        End Using
        ' English is put back because the language choice outlives the test.
        PutLangChoice("en", "en", "en")
        Assert.Equal({"Error opening image file", "Fehler bei Eröffnung des Bildes"}, captions)
    End Sub

    <Fact>
    Public Sub GetResourceFileReadsTheProgramsResources()
        ' A known resource name gives the resource's content. An unknown name is expected to give
        ' the path of the program's executable.
        Assert.Contains("ResourceReader", GetResourceFile("FrmSound.resources"))
        Assert.EndsWith("\bin\Multiple Choice.exe", GetResourceFile("Absent.txt"))
        Assert.False(FindDefaultBrowser())
    End Sub

End Class
