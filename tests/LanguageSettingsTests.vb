''' <summary>
''' Checks that the three stored language choices (general, interface and quiz) read back as put,
''' and that the interface strings follow the interface choice once PrepareRun reloads them.
''' </summary>
Public Class LanguageSettingsTests

    Public Sub New()
        TestSetup.Ready()
    End Sub

    <Fact>
    Public Sub TheChoicesAreKeptAndAnEmptyOneReadsEnglish()
        PutLangChoice("de", "de", "fr")
        Assert.Equal({"de", "de", "fr"}, {GetLangChoice(), GetLangChoiceInterface(), GetLangChoiceQuiz()})

        ' An empty choice reads back as en.
        PutLangChoice("", "", "")
        Assert.Equal({"en", "en", "en"}, {GetLangChoice(), GetLangChoiceInterface(), GetLangChoiceQuiz()})
    End Sub

    <Fact>
    Public Sub TheInterfaceSpeaksTheChosenLanguage()
        Try
            PutLangChoice("en", "de", "en")
            PrepareRun()
            Assert.Equal("Sprachoptionen", InterfaceChange("LOTitle.Text", "Language Options"))
        Finally
            ' English is restored and reloaded because both the setting and the loaded strings
            ' outlive this test.
            PutLangChoice("en", "en", "en")
            PrepareRun()
        End Try
        Assert.Equal("Language Options", InterfaceChange("LOTitle.Text", ""))
    End Sub

End Class
