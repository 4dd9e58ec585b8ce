''' <summary>
''' The open quiz: its title, its two sounds and where its preview was last written.
''' </summary>
Public Class MCQuiz

    Public Property QuizTitle As String
    ''' <summary>
    ''' Played with a correct answer; relative to UserProjectsFolder, "/" as separator.
    ''' </summary>
    Public Property SoundOne As String
    ''' <summary>
    ''' Played with an incorrect answer.
    ''' </summary>
    Public Property SoundTwo As String
    Public Property SavedFileToLocation As String

End Class
