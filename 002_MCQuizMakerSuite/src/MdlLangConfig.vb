''' <summary>
''' Reads and saves the three language choices in My.Settings. Each getter falls back to "en" when
''' its setting is Nothing or empty, since VB's = treats both as equal to vbNullString.
''' PutLangChoice writes all three choices together and persists them with a single Save.
''' </summary>
Module MdlLangConfig

    Public ConfigPathname As String = Application.ExecutablePath + ".Settings"

    Public Function GetLangChoice() As String
        Dim LangChoice As String

        LangChoice = My.Settings.LangChoice

        If LangChoice = vbNullString Then

            LangChoice = "en"

        End If

        Return LangChoice

    End Function

    Public Function GetLangChoiceInterface() As String
        Dim LangChoiceInterface As String

        LangChoiceInterface = My.Settings.LangChoiceInterface

        If LangChoiceInterface = vbNullString Then

            LangChoiceInterface = "en"

        End If

        Return LangChoiceInterface


    End Function

    Public Function GetLangChoiceQuiz() As String
        Dim LangChoiceQuiz As String

        LangChoiceQuiz = My.Settings.LangChoiceQuiz

        If LangChoiceQuiz = vbNullString Then

            LangChoiceQuiz = "en"

        End If

        Return LangChoiceQuiz

    End Function

    Public Function PutLangChoice(ByVal LangChoice As String, ByVal LangChoiceInterface As String, ByVal LangChoiceQuiz As String) As String

        My.Settings.LangChoice = LangChoice
        My.Settings.LangChoiceInterface = LangChoiceInterface
        My.Settings.LangChoiceQuiz = LangChoiceQuiz
        My.Settings.Save()

        ' Always returns Nothing, so callers get no result from it.
        Return Nothing
    End Function


End Module
