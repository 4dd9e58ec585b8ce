''' <summary>
''' State shared by the screens and modules: the folders, the open quiz, the save and preview
''' choices, the interface strings and the answers of the message forms.
''' </summary>
Module mdlGlobals

    Public UserProjectsFolder As String
    Public CommonApplicationFolder As String
    Public UserTempFolder As String
    Public ResourcesManager As System.Resources.ResXResourceSet
    Public MCQuizObj As New MCQuiz
    ''' <summary>
    ''' The same open quiz as MCQuizObj.
    ''' </summary>
    Public CurrentQuizObject As MCQuiz = MCQuizObj
    Public SaveOption As Integer
    Public SCORM As Boolean
    Public SCORMPath As String
    Public HTABlocker As Boolean
    Public MyBrowserIE As Boolean
    Public ViewerSelected As Boolean
    Public TempHTMLFile As String
    Public xmlLanguage As String
    Public xmlFileName As String
    Public FeedBack As Boolean
    Public RegisteredUser As Boolean

    ''' <summary>
    ''' The user's projects folder is the one set in the settings when UserCustomProjectsFolder is
    ''' on, else a folder in the user's documents.
    ''' </summary>
    Public Sub SetFolders()
        If My.Settings.UserCustomProjectsFolder Then
            UserProjectsFolder = My.Settings.UserProjectsFolder
        Else
            UserProjectsFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/Multiple Choice Projects"
        End If
        CommonApplicationFolder = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        UserTempFolder = UserProjectsFolder & "\Resources\Temp"
    End Sub

    ''' <summary>
    ''' First-run setup, the interface strings of the chosen interface language and the licence
    ''' check, in the order the start needs them.
    ''' </summary>
    Public Sub PrepareRun()
        FirstorNewRun()
        mustBeThereFiles()
        ResourcesManager = New System.Resources.ResXResourceSet(CommonApplicationFolder & "\Tornenor\language\" & GetLangChoiceInterface() & "\Resource.xml")
        RetrieveEntries("", "", "")
    End Sub

End Module
