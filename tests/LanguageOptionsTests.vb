''' <summary>
''' Drives the language options screen. A language is picked in the first list by the code at the
''' same index in the second list; its translation is then opened in the editor, or created from the
''' bundled QEmergency text when missing. The messages for no choice are also checked. Translations
''' are QResource.xml files under Tornenor/language/&lt;code&gt; in the common folder, and TextsOf
''' reads back their values to show what was saved.
''' </summary>
Public Class LanguageOptionsTests

    Public Sub New()
        TestSetup.Ready()
    End Sub

    ''' <summary>
    ''' The options screen, shown, with the language of the given code selected.
    ''' </summary>
    Private Function Opened(ByVal code As String) As LanguageOptions
        Dim options As New LanguageOptions
        options.Show()
        ' The two lists run in step, so the index of a code in CheckedListBox2 selects the
        ' matching name in CheckedListBox1. A Nothing code leaves no selection.
        If code IsNot Nothing Then options.CheckedListBox1.SelectedIndex = options.CheckedListBox2.Items.IndexOf(code)
        Return options
    End Function

    Private Function TextsOf(ByVal file As String) As List(Of String)
        Dim doc As New XmlDocument
        doc.LoadXml(IO.File.ReadAllText(file))
        Return doc.SelectNodes("/root/data/value").Cast(Of XmlNode)().Select(Function(n) n.InnerText).ToList()
    End Function

    <Fact>
    Public Sub OpenAnExistingTranslationAndSaveAChangedText()
        Dim options = Opened("de")
        Assert.True(options.CheckedListBox1.GetItemChecked(options.CheckedListBox1.SelectedIndex))
        ' Switching the names clears the list, which leaves no selection. Under .NET the clearing
        ' raises SelectedIndexChanged; under Mono it does not, so the test clears the selection.
        options.CheckedListBox1.SelectedIndex = -1
        Assert.Contains("Deutsch", options.CheckedListBox1.Items.Cast(Of String)())
        ' Button3 shows the names in English and Button4 back in their own language. The selection
        ' is made again afterwards because switching cleared it.
        options.LanguageOptionsButton3.PerformClick()
        Assert.Contains("German", options.CheckedListBox1.Items.Cast(Of String)())
        options.LanguageOptionsButton4.PerformClick()
        options.CheckedListBox1.SelectedIndex = options.CheckedListBox2.Items.IndexOf("de")
        Dim file = Common("Tornenor", "language", "de", "QResource.xml")

        Dim title As String = Nothing
        Dim shown As Object = Nothing
        ' Button2 opens the editor on the selected translation. The editor's title adds the
        ' language name and its first row shows the stored text. Save writes the changed text and
        ' the options screen closes too.
        Answering(Of NewXMLReader)(Sub(editor)
                                       title = editor.Text
                                       shown = editor.DataGridView1.Rows(0).Cells(1).Value
                                       editor.DataGridView1.Rows(0).Cells(1).Value = "Die Frage"
                                       editor.Button1.PerformClick()
                                   End Sub, Sub() options.LanguageOptionsButton2.PerformClick())

        Assert.Equal("Translation - Deutsch", title)
        Assert.Equal("Frage", shown)
        ' xmlFileName may hold backslashes, so they become slashes before comparing.
        Assert.Equal(file, xmlFileName.Replace("\", "/"))
        Assert.Equal("Die Frage", TextsOf(file)(0))
        Assert.False(options.Visible)

        Answering(Of NewXMLReader)(Sub(editor)
                                       shown = editor.DataGridView1.Rows(0).Cells(1).Value
                                       editor.DataGridView1.Rows(0).Cells(1).Value = "Nicht gespeichert"
                                       editor.Button2.PerformClick()
                                   End Sub, Sub() Call New NewXMLReader().ShowDialog())
        Assert.Equal("Die Frage", shown)
        Assert.Equal("Die Frage", TextsOf(file)(0))
    End Sub

    <Fact>
    Public Sub CreateAMissingTranslationFromTheTemplate()
        ' French has no translation, so Button6 offers to create one instead of sharing Button2's
        ' caption.
        Dim options = Opened("fr")
        Assert.Equal("Create translation", options.LanguageOptionsButton6.Text)
        Assert.NotEqual(options.LanguageOptionsButton2.Text, options.LanguageOptionsButton6.Text)
        Dim rows As Integer = 0
        Dim asked As String = Nothing

        Answering(Of MessageForm)(Sub(question)
                                      asked = question.Label1.Text
                                      question.Button1.PerformClick()
                                  End Sub,
                                  Sub() Answering(Of NewXMLReader)(Sub(editor)
                                                                       rows = editor.DataGridView1.Rows.Count
                                                                       editor.Button2.PerformClick()
                                                                   End Sub, Sub() options.LanguageOptionsButton6.PerformClick()))

        Dim file = Common("Tornenor", "language", "fr", "QResource.xml")
        Assert.Equal(ResourcesManager.GetString("LanguageOptionsMessage4.Text"), asked)
        Assert.Equal(MC_Quiz_Maker_Suite.My.Resources.QEmergency & Environment.NewLine, IO.File.ReadAllText(file))
        Assert.Equal(6, rows)
        Assert.False(options.Visible)
    End Sub

    <Fact>
    Public Sub NoSelectionNoTranslationAndNoAnswerChangeNothing()
        Dim options = Opened(Nothing)
        Dim noLanguage = ResourcesManager.GetString("LOMessage2.Text")
        Assert.Equal(noLanguage, MessageOf(Sub() options.LanguageOptionsButton2.PerformClick()))
        Assert.Equal(noLanguage, MessageOf(Sub() options.LanguageOptionsButton6.PerformClick()))

        ' Italian has no translation. Opening it gives LOmessage1, and answering No to creating it
        ' leaves FeedBack False, no folder and the screen open.
        options.CheckedListBox1.SelectedIndex = options.CheckedListBox2.Items.IndexOf("it")
        Assert.Equal(ResourcesManager.GetString("LOmessage1.Text"), MessageOf(Sub() options.LanguageOptionsButton2.PerformClick()))

        Answering(Of MessageForm)(Sub(question) question.Button2.PerformClick(), Sub() options.LanguageOptionsButton6.PerformClick())
        Assert.False(FeedBack)
        Assert.False(Directory.Exists(Common("Tornenor", "language", "it")))
        Assert.True(options.Visible)
        options.Close()
    End Sub

End Class
