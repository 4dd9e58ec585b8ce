<Assembly: CollectionBehavior(CollectionBehavior.CollectionPerAssembly)>
<Assembly: AssemblyFixture(GetType(MCQuizMakerSuite.Tests.TestRoot))>

''' <summary>
''' Removes the temporary root of all tests when they are done.
''' </summary>
Public NotInheritable Class TestRoot
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(Root) Then Directory.Delete(Root, True)
    End Sub

End Class

''' <summary>
''' Every test runs against folders under one temporary root, prepared once as the start
''' prepares them, and answers the program's modal windows from a timer.
''' </summary>
Friend Module TestSetup

    Friend ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "mcq-" & Guid.NewGuid().ToString("N"))
    Private prepared As Boolean

    ''' <summary>
    ''' The folders and settings of a first run, in Root\projects and Root\common; the setup
    ''' itself runs once.
    ''' </summary>
    Friend Sub Ready()
        MC_Quiz_Maker_Suite.My.MySettings.Default.UserCustomProjectsFolder = True
        MC_Quiz_Maker_Suite.My.MySettings.Default.UserProjectsFolder = Path.Combine(Root, "projects")
        SetFolders()
        CommonApplicationFolder = Path.Combine(Root, "common")
        If prepared Then Return
        prepared = True
        ' A failure inside a window's event ends the test instead of waiting on an error window.
        AddHandler Application.ThreadException, Sub(sender, e) Throw New InvalidOperationException("A window failed", e.Exception)
        PutLangChoice("en", "en", "en")
        PrepareRun()
    End Sub

    Friend Function Projects(ParamArray parts As String()) As String
        Return Path.Combine(UserProjectsFolder, Path.Combine(parts))
    End Function

    Friend Function Common(ParamArray parts As String()) As String
        Return Path.Combine(CommonApplicationFolder, Path.Combine(parts))
    End Function

    Friend Function Shipped(ParamArray parts As String()) As String
        Return File.ReadAllText(Path.Combine(Application.StartupPath, "QuizResources", Path.Combine(parts)))
    End Function

    ''' <summary>
    ''' Runs act; each form of type T that opens meanwhile is handed to respond once, from a
    ''' timer on this thread, so that a modal window is answered as a user would answer it.
    ''' </summary>
    Friend Sub Answering(Of T As Form)(ByVal respond As Action(Of T), ByVal act As Action)
        Dim handled As New List(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms
                    If TypeOf open Is T AndAlso open.Visible AndAlso Not handled.Contains(open) Then
                        handled.Add(open)
                        respond(CType(CObj(open), T))
                        Return
                    End If
                Next
            End Sub
        timer.Start()
        Try
            act()
        Finally
            timer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The text of the MessageFormOK that act shows, closed with its OK button; Nothing when none
    ''' is shown.
    ''' </summary>
    Friend Function MessageOf(ByVal act As Action) As String
        Dim text As String = Nothing
        Answering(Of MessageFormOK)(Sub(msg)
                                       text = msg.Label1.Text
                                       msg.Button1.PerformClick()
                                   End Sub, act)
        Return text
    End Function

    ''' <summary>
    ''' Types a path into a file dialog and presses Open or Save, or Cancel when path is Nothing.
    ''' </summary>
    Friend Sub Choose(ByVal dialog As Form, ByVal path As String)
        Dim buttons = dialog.Controls.OfType(Of Button)()
        If path Is Nothing Then
            buttons.First(Function(b) b.Text = "Cancel").PerformClick()
            Return
        End If
        BoxesOf(dialog).Last().Text = path
        buttons.First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
    End Sub

    ''' <summary>
    ''' The plain combo boxes of a file dialog: its filter first, its file name last.
    ''' </summary>
    Friend Function BoxesOf(ByVal dialog As Form) As IEnumerable(Of ComboBox)
        Return dialog.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox))
    End Function

    ''' <summary>
    ''' The filter a file dialog shows first.
    ''' </summary>
    Friend Function FilterOf(ByVal dialog As Form) As String
        Return BoxesOf(dialog).First().Text
    End Function

End Module
