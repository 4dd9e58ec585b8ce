''' <summary>
''' Returns interface text from ResourcesManager by key, and reloads the three language settings
''' into module fields on every InterfaceChange call; LangChoiceInterface is public to other code.
''' </summary>
Module MdlLangInterface

	Dim LangChoice As String
	Public LangChoiceInterface As String
	Dim LangChoiceQuiz As String

	Public Function InterfaceChange(ByVal Control As String, ByVal NewText As String) As String
        ReadConfigValues()

		LangChoice = LangChoiceInterface
        NewText = ResourcesManager.GetString(Control)

		Return NewText
	End Function


	Private Sub ReadConfigValues()
        LangChoice = My.Settings.LangChoice
        LangChoiceInterface = My.Settings.LangChoiceInterface
        LangChoiceQuiz = My.Settings.LangChoiceQuiz
	End Sub
End Module
