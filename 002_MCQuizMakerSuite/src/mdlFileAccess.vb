' Gives the rest of the program its file dialogs, its temporary output files and its first-run
' setup, which unpacks embedded resources to disk. Dialog functions return the chosen path, or the
' literal "Cancel". The Save* helpers write generated text to fixed file names and record the
' result in shared state: TempHTMLFile, CurrentQuizObject.SavedFileToLocation and SCORMPath.
' FirstorNewRun, mustBeThereFiles, UpdateLanguageFiles and UpdateTemplates copy images, sounds,
' sample quizzes, a database, HTML templates and language files into UserProjectsFolder and into a
' shared folder under CommonApplicationFolder. Folder existence is the only record of earlier
' setup. GetImageFromFile and IsFileOpen work as a pair: an image is read into memory only after
' an exclusive open succeeds, and missing.gif is used otherwise.
Option Explicit On
Imports System.Reflection
Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.Security.Permissions
Imports Scripting

Module mdlFileAccess
    ''' <summary>
    ''' Set and read only by GetResourceFile, so it holds whichever assembly that function loaded
    ''' most recently.
    ''' </summary>
    Dim m_TargetAssembly As [Assembly]
    ''' <summary>
    ''' Shows an Open dialog for quiz files and returns the full path the user picked. If the user
    ''' cancels, it returns the string "Cancel", so callers must test for that value and not for an
    ''' empty string. The filter list is fixed inside the function, so the Filter argument has no
    ''' effect. FilterIndex is 1-based over that fixed list: 1 selects *.MCQuiz and 2 selects the
    ''' older *MC.html files.
    ''' </summary>
    Public Function OpenQuizCommonDialog(ByVal Extension As String, ByVal Filter As String, ByVal FilterIndex As Integer, ByVal Filename As String, ByVal InitialFolder As String) As String

        Dim ofdFile As New OpenFileDialog
        Dim Result As DialogResult

        With ofdFile
            .AddExtension = True
            .CheckPathExists = True
            .DefaultExt = Extension
            .FileName = Filename
            ' Each description|pattern pair is one entry in the dialog's type list, and
            ' FilterIndex chooses among these pairs in the order written.
            .Filter = "Mutiple Choice files (*.MCQuiz)|*.MCQuiz|Old Multiple Choice Files (*MC.html)|*MC.html"

            .FilterIndex = FilterIndex
            .InitialDirectory = InitialFolder
            .Title = "Open Quiz"

            ' Only Cancel is treated specially. Any other result, normally OK, falls through and
            ' returns the selected FileName.
            Result = .ShowDialog
            If Result = Windows.Forms.DialogResult.Cancel Then
                .Dispose()
                Return "Cancel"
            End If
            ' Lets the owning form repaint the area the closed dialog covered before the caller
            ' starts what may be a long load.
            Application.DoEvents()

            Return .FileName
        End With
    End Function
    ''' <summary>
    ''' Shows a Save dialog and returns the chosen path, or "Cancel". For native quiz files
    ''' (SaveOption 0) the file must go directly into InitialFolder. If the user picks any other
    ''' folder, a message is shown and the dialog opens again, until the user cancels or the folder
    ''' matches. Every accepted path is also stored in SCORMPath. The Extension and Filter arguments
    ''' are only defaults: SaveOption and SCORM can replace the filter.
    ''' </summary>
    Public Function SaveQuizCommonDialog(ByVal Extension As String, ByVal Filter As String, ByVal FilterIndex As Integer, ByVal Filename As String, ByVal InitialFolder As String, ByVal OverwritePrompt As Boolean) As String
        Dim sfdFile As SaveFileDialog
        Dim Result As DialogResult
        Dim correctName As String
        Dim FSO As FileSystemObjectClass
        ' Each pass builds a new FileSystemObject and a new dialog, so a rejected choice does not
        ' carry over into the next attempt.
        Do
            FSO = New FileSystemObjectClass
            sfdFile = New SaveFileDialog
            With sfdFile
                ' The suggested name is reduced to a bare, legal file name, so only
                ' InitialDirectory decides the starting folder. For example,
                ' "C:\q\My:Quiz?.MCQuiz" becomes "MyQuiz.MCQuiz". Filename is reassigned, so later
                ' passes start from the cleaned name.
                correctName = FileNameCheck(Filename)
                Filename = correctName
                .AddExtension = True
                .CheckPathExists = True
                .DefaultExt = Extension
                .FileName = Filename
                ' The filter is chosen by SaveOption: 0 gives MCQuiz, 1 and 2 give HTML, 3 gives
                ' MHT, 4 and 5 give PHP, and 8 and 15 give EXE. Any other value keeps the Filter
                ' argument. SCORM is checked last, so it wins: with SaveOption 1 and SCORM True,
                ' the dialog offers ZIP.
                If SaveOption = 0 Then Filter = "Mutiple Choice files (*.MCQuiz)|*.MCQuiz"

                If SaveOption = 1 Then Filter = "HTML files (*.html)|*.html"
                If SaveOption = 2 Then Filter = "HTML files (*.html)|*.html"
                If SaveOption = 3 Then Filter = "MHT files (*.mht)|*.mht"
                If SaveOption = 4 Then Filter = "PHP files (*.php)|*.php"
                If SaveOption = 5 Then Filter = "PHP files (*.php)|*.php"
                If SaveOption = 15 Then Filter = "EXE files (*.exe)|*.exe"
                If SaveOption = 8 Then Filter = "EXE files (*.exe)|*.exe"
                If SCORM Then Filter = "ZIP files (*.zip)|*.zip"
                .Filter = Filter
                .FilterIndex = FilterIndex
                .InitialDirectory = InitialFolder
                ' When True, the dialog itself asks before replacing an existing file, so this
                ' function never needs to check for that.
                .OverwritePrompt = OverwritePrompt
                .Title = "Save Quiz"

                Result = .ShowDialog
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Return "Cancel"
                End If
                ' Only native quiz saves are tied to InitialFolder. Every other format leaves the
                ' loop as soon as a name is accepted.
                If SaveOption <> 0 Then Exit Do
                Dim pAbs As String
                Dim pParent As String
                ' The chosen path is made absolute and its folder taken out. That folder is
                ' compared to InitialFolder with ordinary string equality, so InitialFolder must
                ' be written in the same form. For example, "C:\Quizzes\a.MCQuiz" gives
                ' "C:\Quizzes", which does not equal "C:\Quizzes\".
                pAbs = FSO.GetAbsolutePathName(.FileName)
                pParent = FSO.GetParentFolderName(pAbs)
                If pParent = InitialFolder Then Exit Do
                Dim msg As New MessageFormOK
                Dim msgText As String
                ' The warning text comes from the localized resource key, and the modal message
                ' must be closed before the dialog opens again.
                msgText = ResourcesManager.GetString("MessCatchAllSeven.Text")
                msg.Label1.Text = msgText
                msg.ShowDialog()
            End With
            ' Runs only on the retry path. Exit Do jumps past this line, so after the loop sfdFile
            ' still refers to the dialog that produced the accepted name.
            sfdFile = Nothing
        Loop

        ' Set for every accepted save, whatever the format, not only when SCORM is True.
        SCORMPath = sfdFile.FileName
        Return sfdFile.FileName
    End Function

    ''' <summary>
    ''' Writes Text to temp.html in UserProjectsFolder and records that path in TempHTMLFile and on
    ''' the current quiz object. In the HTA preview case it also writes index.hta from the embedded
    ''' template and then records index.hta instead. That case needs HTABlocker off, MyBrowserIE
    ''' True, and SaveOption neither 8 nor 9. Building the HTA also requires ViewerSelected True.
    ''' </summary>
    Public Function SaveTempFile(ByVal Text As String) As String

        Dim UsrQuizFolder As String = UserProjectsFolder
        Dim strTempHTML As String
        Dim file As String
        Dim hasIndex As String
        Dim writeIndex As StreamWriter
        file = UsrQuizFolder & "\temp.html"
        ' With HTABlocker True, no HTA work is done, and only temp.html is written and recorded.
        If HTABlocker Then
        Else
            If MyBrowserIE = True And ViewerSelected = True Then
                If SaveOption <> 8 Then
                    If SaveOption <> 9 Then
                        ' Cleared as soon as the HTA is built, so later calls keep the existing
                        ' index.hta. The second block below does not test ViewerSelected, so those
                        ' later calls still point TempHTMLFile at index.hta.
                        ViewerSelected = False
                        ' Loaded through My.Resources and not ResourcesManager, as the note says.
                        ' The HTA markup then has placeholder text replaced by plain string
                        ' substitution.
                        hasIndex = My.Resources.index ' cannot use ResourcesManager.GetString
                        ' Every occurrence of the placeholder title in the HTA markup becomes the
                        ' current quiz title.
                        hasIndex = Replace(hasIndex, "My HTML Application", MCQuizObj.QuizTitle)
                        ' The FULL markers are searched case-insensitively, since both sides are
                        ' lowercased. FULL=1 maximizes the HTA window. FULL=2 maximizes it and
                        ' also turns off the caption and the system menu, which is the second
                        ' FULL=2 test below.
                        If InStr(LCase(Text), LCase("FULL=1")) <> 0 Then
                            hasIndex = Replace(hasIndex, "normal", "maximize")
                        End If
                        If InStr(LCase(Text), LCase("FULL=2")) <> 0 Then
                            hasIndex = Replace(hasIndex, "normal", "maximize")
                        End If
                        If InStr(LCase(Text), LCase("FULL=2")) <> 0 Then
                            hasIndex = Replace(hasIndex, "CAPTION='yes'", "CAPTION='no'")
                            hasIndex = Replace(hasIndex, "SYSMENU='yes'", "SYSMENU='no'")
                        End If
                        ' Once the page runs inside the HTA, it refers to framer1 directly and not
                        ' through parent. Its own FULL setting is rewritten to 0, which leaves the
                        ' window mode to the HTA attributes set above. These Replace calls are
                        ' case-sensitive and need the trailing semicolon.
                        Text = Replace(Text, "parent.framer1", "framer1")
                        Text = Replace(Text, "FULL=1;", "FULL=0;")
                        Text = Replace(Text, "FULL=2;", "FULL=0;")
                        strTempHTML = UsrQuizFolder & "\index.hta"


                        ' Any earlier index.hta is removed before a new writer creates it fresh.
                        If My.Computer.FileSystem.FileExists(strTempHTML) Then
                            My.Computer.FileSystem.DeleteFile(strTempHTML)
                        End If
                        writeIndex = New StreamWriter(strTempHTML)
                        writeIndex.WriteLine(hasIndex)
                        writeIndex.Close()
                    End If
                End If
            End If
        End If
        Dim sW As StreamWriter

        ' A StreamWriter on a path creates the file, or overwrites it, with UTF-8 text. WriteLine
        ' adds a trailing line break after Text.
        sW = New StreamWriter(file)
        sW.WriteLine(Text)
        sW.Close()
        TempHTMLFile = file

        ' Errors here are swallowed, for example when no quiz object exists, so TempHTMLFile is
        ' still updated and the caller goes on.
        Try
            CurrentQuizObject.SavedFileToLocation = file
        Catch
        End Try
        ' The same test as above, minus ViewerSelected. When it holds, the HTA becomes the file
        ' recorded for opening, even though the page content itself is in temp.html.
        If HTABlocker Then
        Else
            If MyBrowserIE = True Then
                If SaveOption <> 8 Then
                    If SaveOption <> 9 Then

                        file = UsrQuizFolder & "\index.hta"
                        TempHTMLFile = file
                        Try
                            CurrentQuizObject.SavedFileToLocation = file
                        Catch
                        End Try

                    End If
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' Overwrites temp.txt in UserProjectsFolder with Text plus a line break. Nothing is recorded
    ''' in shared state, so callers must know the fixed name.
    ''' </summary>
    Public Function SaveTextTempFile(ByVal Text As String) As String
        Dim UsrQuizFolder As String = UserProjectsFolder
        Dim file As String = UsrQuizFolder & "\temp.txt"
        Dim sW As StreamWriter
        sW = New StreamWriter(file)
        sW.WriteLine(Text)
        sW.Close()
    End Function
    ''' <summary>
    ''' Writes Text as UTF-16 (UnicodeEncoding, with byte order mark) to temp.html in
    ''' UserTempFolder, not in the projects folder, and records that path on the quiz object. Unlike
    ''' SaveTempFile, no Try guards that assignment, so CurrentQuizObject must already be set.
    ''' </summary>
    Public Function SaveCodedTempFile(ByVal Text As String) As String
        Dim UsrQuizFolder As String = UserProjectsFolder
        Dim file As String = UserTempFolder & "\temp.html"
        Dim sW As StreamWriter
        ' The False argument means overwrite, not append.
        sW = New StreamWriter(file, False, _
        New UnicodeEncoding())
        sW.WriteLine(Text)
        sW.Close()
        CurrentQuizObject.SavedFileToLocation = file
    End Function
    ''' <summary>
    ''' Writes Text to tempPHP.html in UserProjectsFolder and records that path on the current quiz
    ''' object. As in SaveCodedTempFile, the assignment is unguarded, so a quiz object must exist.
    ''' </summary>
    Public Function SaveTempPHPFile(ByVal Text As String) As String

        Dim UsrQuizFolder As String = UserProjectsFolder

        Dim file As String

        file = UsrQuizFolder & "\tempPHP.html"

        Dim sW As StreamWriter
        sW = New StreamWriter(file)
        sW.WriteLine(Text)
        sW.Close()
        CurrentQuizObject.SavedFileToLocation = file

    End Function

    ''' <summary>
    ''' Returns the text of an embedded resource, read from an executable in a bin folder that is
    ''' found relative to StartupPath. The last three characters of StartupPath are cut off before
    ''' "\bin\" and the file name are added. For example, "C:\Work\bin" becomes "C:\Work\" plus
    ''' "\bin\...". The resource is looked up under a fixed namespace prefix plus ResourceName, with
    ''' dots between parts, so ResourceName must be given in that dotted form.
    ''' </summary>
    Public Function GetResourceFile(ByVal ResourceName As String) As String
        Dim strName As String = ResourceName
        Dim dll As String 'The assembly
        dll = Application.StartupPath
        dll = dll.Substring(0, dll.Length - 3)
        dll = dll & "\bin\Multiple Choice.exe"

        ' LoadFile takes the exact path and throws if the file is missing or is not an assembly.
        ' There is no Try here, so the exception reaches the caller.
        m_TargetAssembly = [Assembly].LoadFile(dll)

        Dim tfile As Stream 'File object
        tfile = m_TargetAssembly.GetManifestResourceStream("MC_Quiz_Maker_Suite." & strName)
        Application.DoEvents()
        If Not tfile Is Nothing Then
            'Try to get the text stream
            Dim sr As StreamReader
            ' StreamReader uses a byte order mark if there is one and otherwise reads the resource
            ' as UTF-8.
            sr = New StreamReader(tfile)
            dll = sr.ReadToEnd()
            sr.Close()

        End If
        Return dll
    End Function
    ''' <summary>
    ''' Same contract as OpenQuizCommonDialog, including the "Cancel" return value and the ignored
    ''' Filter argument, but the fixed filter lists only language XML files.
    ''' </summary>
    Public Function OpenXMLCommonDialog(ByVal Extension As String, ByVal Filter As String, ByVal FilterIndex As Integer, ByVal Filename As String, ByVal InitialFolder As String) As String

        Dim ofdFile As New OpenFileDialog
        Dim Result As DialogResult

        With ofdFile
            .AddExtension = True
            .CheckPathExists = True
            .DefaultExt = Extension
            .FileName = Filename
            .Filter = "Quiz language files (*.xml)|*.xml"

            .FilterIndex = FilterIndex
            .InitialDirectory = InitialFolder
            .Title = "Open Quiz"

            Result = .ShowDialog
            If Result = Windows.Forms.DialogResult.Cancel Then
                .Dispose()
                Return "Cancel"
            End If
            Application.DoEvents()

            Return .FileName
        End With
    End Function
    ''' <summary>
    ''' Overwrites FileLocation with Text plus a line break. Exceptions, for example a missing
    ''' folder or a read-only file, reach the caller.
    ''' </summary>
    Public Function SaveNewXMLFile(ByVal Text As String, ByVal FileLocation As String) As String

        Dim sW As StreamWriter

        sW = New StreamWriter(FileLocation)
        sW.WriteLine(Text)
        sW.Close()

    End Function
    ''' <summary>
    ''' First-run setup. The existence of UserProjectsFolder is the only marker: if it exists, every
    ''' image, sound, sample quiz, database and template copy is skipped by jumping to
    ''' SkipProjectFiles. The shared language folder under CommonApplicationFolder follows the same
    ''' rule and is skipped via SkipLanguageFiles when it exists. The function never sets a return
    ''' value, so it always returns False.
    ''' </summary>
    Public Function FirstorNewRun() As Boolean
        Dim FSO As New FileSystemObjectClass()
        Dim sFile As String
        Dim resourceStream As IO.Stream
        Dim b() As Byte
        Dim sFileContent As String

        Dim mSR As StreamWriter
        Dim mSR2 As StreamWriter
        Dim mSR3 As StreamWriter
        Dim mSR5 As StreamWriter

        sFile = Application.StartupPath + "multiple choice quiz maker.exe"
        Try
            ' Creating the folders is tried twice: first through the scripting FileSystemObject,
            ' then through My.Computer.FileSystem if the first attempt throws. If the first
            ' attempt created the root folder before failing, the fallback sees that folder and
            ' jumps to SkipProjectFiles, so no content is copied. If both attempts fail, the user
            ' gets a critical message and the process ends.
            If Not FSO.FolderExists(UserProjectsFolder) Then
                FSO.CreateFolder(UserProjectsFolder)
                FSO.CreateFolder(UserProjectsFolder & "\Resources")
                FSO.CreateFolder(UserProjectsFolder & "\Resources\Database")
                FSO.CreateFolder(UserProjectsFolder & "\Resources\Images")
                FSO.CreateFolder(UserProjectsFolder & "\Resources\MyEBook")
                FSO.CreateFolder(UserProjectsFolder & "\Resources\MyEBook\AddFiles")
                FSO.CreateFolder(UserProjectsFolder & "\Resources\Sounds")
                FSO.CreateFolder(UserProjectsFolder & "\Resources\Temp")
                ' Folders are created parent first, because FileSystemObject.CreateFolder fails
                ' when the parent folder does not exist yet.
                FSO.CreateFolder(UserProjectsFolder & "\Templates")
            Else
                GoTo SkipProjectFiles
            End If
        Catch
            Try
                If Not My.Computer.FileSystem.DirectoryExists(UserProjectsFolder) Then
                    ' My.Computer.FileSystem.CreateDirectory also creates missing parent folders,
                    ' so this order matters less here, but it matches the first attempt.
                    My.Computer.FileSystem.CreateDirectory(UserProjectsFolder)
                    My.Computer.FileSystem.CreateDirectory(UserProjectsFolder & "\Resources")
                    My.Computer.FileSystem.CreateDirectory(UserProjectsFolder & "\Resources\Database")
                    My.Computer.FileSystem.CreateDirectory(UserProjectsFolder & "\Resources\Images")
                    My.Computer.FileSystem.CreateDirectory(UserProjectsFolder & "\Resources\MyEBook")
                    My.Computer.FileSystem.CreateDirectory(UserProjectsFolder & "\Resources\MyEBook\AddFiles")
                    My.Computer.FileSystem.CreateDirectory(UserProjectsFolder & "\Resources\Sounds")
                    My.Computer.FileSystem.CreateDirectory(UserProjectsFolder & "\Resources\Temp")
                    My.Computer.FileSystem.CreateDirectory(UserProjectsFolder & "\Templates")
                Else
                    GoTo SkipProjectFiles
                End If
            Catch
                ' The End statement that follows stops the application at once: no further code in
                ' this function or in the callers runs, and forms get no normal close.
                MsgBox("There has been a serious problem creating the files required by the Quiz Maker. Please check that you have the necessary user rights to run the program. You are recommended to contact support@quizmaker.example if the problem persists", MsgBoxStyle.Critical)
                End
            End Try
        End Try

        ' Writes the 80 background images, numbered 1 to 40 and 01 to 040, through
        ' TransferResourceFile. That function matches on the file name only, and skips any image
        ' it cannot save without stopping.
        TransferResourceFile("Resources/Images/bkground1.gif")
        TransferResourceFile("Resources/Images/bkground01.gif")
        TransferResourceFile("Resources/Images/bkground2.gif")
        TransferResourceFile("Resources/Images/bkground02.gif")
        TransferResourceFile("Resources/Images/bkground3.gif")
        TransferResourceFile("Resources/Images/bkground03.gif")
        TransferResourceFile("Resources/Images/bkground4.gif")
        TransferResourceFile("Resources/Images/bkground04.gif")
        TransferResourceFile("Resources/Images/bkground5.gif")
        TransferResourceFile("Resources/Images/bkground05.gif")
        TransferResourceFile("Resources/Images/bkground6.gif")
        TransferResourceFile("Resources/Images/bkground06.gif")
        TransferResourceFile("Resources/Images/bkground7.gif")
        TransferResourceFile("Resources/Images/bkground07.gif")
        TransferResourceFile("Resources/Images/bkground8.gif")
        TransferResourceFile("Resources/Images/bkground08.gif")
        TransferResourceFile("Resources/Images/bkground9.gif")
        TransferResourceFile("Resources/Images/bkground09.gif")
        TransferResourceFile("Resources/Images/bkground10.gif")
        TransferResourceFile("Resources/Images/bkground010.gif")
        TransferResourceFile("Resources/Images/bkground11.gif")
        TransferResourceFile("Resources/Images/bkground011.gif")
        TransferResourceFile("Resources/Images/bkground12.gif")
        TransferResourceFile("Resources/Images/bkground012.gif")
        TransferResourceFile("Resources/Images/bkground13.gif")
        TransferResourceFile("Resources/Images/bkground013.gif")
        TransferResourceFile("Resources/Images/bkground14.gif")
        TransferResourceFile("Resources/Images/bkground014.gif")
        TransferResourceFile("Resources/Images/bkground15.jpg")
        TransferResourceFile("Resources/Images/bkground015.gif")
        TransferResourceFile("Resources/Images/bkground16.gif")
        TransferResourceFile("Resources/Images/bkground016.gif")
        TransferResourceFile("Resources/Images/bkground17.gif")
        TransferResourceFile("Resources/Images/bkground017.gif")
        TransferResourceFile("Resources/Images/bkground18.gif")
        TransferResourceFile("Resources/Images/bkground018.gif")
        TransferResourceFile("Resources/Images/bkground19.gif")
        TransferResourceFile("Resources/Images/bkground019.gif")
        TransferResourceFile("Resources/Images/bkground20.jpg")
        TransferResourceFile("Resources/Images/bkground020.gif")
        TransferResourceFile("Resources/Images/bkground21.gif")
        TransferResourceFile("Resources/Images/bkground021.gif")
        TransferResourceFile("Resources/Images/bkground22.gif")
        TransferResourceFile("Resources/Images/bkground022.gif")
        TransferResourceFile("Resources/Images/bkground23.gif")
        TransferResourceFile("Resources/Images/bkground023.gif")
        TransferResourceFile("Resources/Images/bkground24.gif")
        TransferResourceFile("Resources/Images/bkground024.gif")
        TransferResourceFile("Resources/Images/bkground25.gif")
        TransferResourceFile("Resources/Images/bkground025.gif")
        TransferResourceFile("Resources/Images/bkground26.gif")
        TransferResourceFile("Resources/Images/bkground026.gif")
        TransferResourceFile("Resources/Images/bkground27.gif")
        TransferResourceFile("Resources/Images/bkground027.gif")
        TransferResourceFile("Resources/Images/bkground28.gif")
        TransferResourceFile("Resources/Images/bkground028.gif")
        TransferResourceFile("Resources/Images/bkground29.gif")
        TransferResourceFile("Resources/Images/bkground029.gif")
        TransferResourceFile("Resources/Images/bkground30.gif")
        TransferResourceFile("Resources/Images/bkground030.gif")
        TransferResourceFile("Resources/Images/bkground31.gif")
        TransferResourceFile("Resources/Images/bkground031.gif")
        TransferResourceFile("Resources/Images/bkground32.gif")
        TransferResourceFile("Resources/Images/bkground032.gif")
        TransferResourceFile("Resources/Images/bkground33.gif")
        TransferResourceFile("Resources/Images/bkground033.gif")
        TransferResourceFile("Resources/Images/bkground34.gif")
        TransferResourceFile("Resources/Images/bkground034.gif")
        TransferResourceFile("Resources/Images/bkground35.gif")
        TransferResourceFile("Resources/Images/bkground035.gif")
        TransferResourceFile("Resources/Images/bkground36.gif")
        TransferResourceFile("Resources/Images/bkground036.gif")
        TransferResourceFile("Resources/Images/bkground37.gif")
        TransferResourceFile("Resources/Images/bkground037.gif")
        TransferResourceFile("Resources/Images/bkground38.gif")
        TransferResourceFile("Resources/Images/bkground038.gif")
        TransferResourceFile("Resources/Images/bkground39.gif")
        TransferResourceFile("Resources/Images/bkground039.gif")
        TransferResourceFile("Resources/Images/bkground40.gif")
        TransferResourceFile("Resources/Images/bkground040.gif")


        Dim objFSInfo As System.IO.FileInfo
        Dim sSfiles() As String

        Dim sw As FileStream

        Try
            ' Every sound, sample quiz, database and language file uses the same pattern. The
            ' whole embedded stream is read into a byte array sized to its length, for example
            ' Length 1000 gives b(999), which holds 1000 bytes. The bytes are then written with
            ' FileMode.Create, which replaces any existing file. Each block has its own empty
            ' Catch, so one failed file does not stop the rest.
            resourceStream = My.Resources.cuckoo
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            sw = New FileStream(UserProjectsFolder & "\Resources\Sounds\cuckoo.wav", FileMode.Create)
            With sw
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.bonus
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            sw = New FileStream(UserProjectsFolder & "\Resources\Sounds\bonus.wav", FileMode.Create)
            With sw
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw = Nothing
        Catch
        End Try
        ' Unlike its neighbours, this block has no Try. An exception while writing camera.wav
        ' leaves FirstorNewRun and skips all later sounds, quizzes, templates and language files.
        resourceStream = My.Resources.camera
        ReDim b(CInt(resourceStream.Length) - 1)
        resourceStream.Read(b, 0, b.Length)
        Dim sw2 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\camera.wav", FileMode.Create)
        With sw2
            .Write(b, 0, b.Length)
            .Close()
            .Dispose()
        End With
        sw2 = Nothing
        Try
            resourceStream = My.Resources.car
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw3 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\car.wav", FileMode.Create)
            With sw3
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw3 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.cash
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw4 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\cash.wav", FileMode.Create)
            With sw4
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw4 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.cavalry
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw5 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\cavalry.wav", FileMode.Create)
            With sw5
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw5 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.chimes
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw6 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\chimes.wav", FileMode.Create)
            With sw6
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw6 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.creak
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw7 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\creak.wav", FileMode.Create)
            With sw7
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw7 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.ding
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw8 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\ding.wav", FileMode.Create)
            With sw8
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw8 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.doorbell
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw9 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\doorbell.wav", FileMode.Create)
            With sw9
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw9 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.drive
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw10 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\drive.wav", FileMode.Create)
            With sw10
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw10 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.doorbell
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw11 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\doorbell.wav", FileMode.Create)
            With sw11
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw11 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.drum
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw12 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\drum.wav", FileMode.Create)
            With sw12
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw12 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources._end
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw13 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\end.wav", FileMode.Create)
            With sw13
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw13 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.evilaff
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw14 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\evilaff.wav", FileMode.Create)
            With sw14
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw14 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.explode
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw15 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\explode.wav", FileMode.Create)
            With sw15
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw15 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.glass
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw16 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\glass.wav", FileMode.Create)
            With sw16
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw16 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.gong
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw17 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\gong.wav", FileMode.Create)
            With sw17
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw17 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.good
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw18 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\good.wav", FileMode.Create)
            With sw18
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw18 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.gun
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw19 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\gun.wav", FileMode.Create)
            With sw19
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw19 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.kiss
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw20 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\kiss.wav", FileMode.Create)
            With sw20
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw20 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.luja
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw21 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\luja.wav", FileMode.Create)
            With sw21
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw21 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.magun
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw22 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\magun.wav", FileMode.Create)
            With sw22
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw22 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.moo
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw23 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\moo.wav", FileMode.Create)
            With sw23
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw23 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.no
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw24 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\no.wav", FileMode.Create)
            With sw24
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw24 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.phone
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw25 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\phone.wav", FileMode.Create)
            With sw25
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw25 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.ringout
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw26 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\ringout.wav", FileMode.Create)
            With sw26
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw26 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.scream
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw27 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\scream.wav", FileMode.Create)
            With sw27
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw27 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.sheep
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw28 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\sheep.wav", FileMode.Create)
            With sw28
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw28 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.snore
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw29 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\snore.wav", FileMode.Create)
            With sw29
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw29 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.tt
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw30 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\tt.wav", FileMode.Create)
            With sw30
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw30 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.whoosh
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw31 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\whoosh.wav", FileMode.Create)
            With sw31
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw31 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.wow
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw32 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\wow.wav", FileMode.Create)
            With sw32
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw32 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.zish
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw33 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\zish.wav", FileMode.Create)
            With sw33
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw33 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.Days
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            ' The sample quizzes go straight into the root of UserProjectsFolder, next to the
            ' user's own quizzes, and not under Resources.
            Dim sw36 As FileStream = New FileStream(UserProjectsFolder & "\Days of the Week.MCQUIZ", FileMode.Create)
            With sw36
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw36 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.Flags
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw37 As FileStream = New FileStream(UserProjectsFolder & "\Flags of the World.MCQUIZ", FileMode.Create)
            With sw37
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw37 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.Prepositions
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw38 As FileStream = New FileStream(UserProjectsFolder & "\Prepositions.MCQUIZ", FileMode.Create)
            With sw38
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw38 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.Bible
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw39 As FileStream = New FileStream(UserProjectsFolder & "\The Bible.MCQUIZ", FileMode.Create)
            With sw39
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw39 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.JamesBond
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw40 As FileStream = New FileStream(UserProjectsFolder & "\James Bond.MCQUIZ", FileMode.Create)
            With sw40
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw40 = Nothing
        Catch
        End Try

        objFSInfo = New System.IO.FileInfo(sFile)
        ' Directory.GetFiles throws if there is no QuizResources folder beside the running
        ' executable. That stops the function before the database, the templates and the language
        ' setup.
        sSfiles = System.IO.Directory.GetFiles(Application.StartupPath & "\QuizResources")
        Try
            resourceStream = My.Resources.mc
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            ' The database file goes under Resources\Database and, like the other binary files,
            ' replaces any file already there.
            Dim sw35 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Database\mc.mdb", FileMode.Create)
            With sw35
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw35 = Nothing
        Catch
        End Try
        ' Templates are text resources written through StreamWriter (UTF-8, with a line break
        ' added). They have no Try, so a failure at one template skips the remaining templates and
        ' the whole language section.
        sFileContent = My.Resources.MCTemplate
        mSR = New StreamWriter(UserProjectsFolder & "\Templates\MCTemplate.html")
        mSR.WriteLine(sFileContent)
        mSR.Close()
        mSR.Dispose()
        sFileContent = My.Resources.MCTemplatePHP
        mSR2 = New StreamWriter(UserProjectsFolder & "\Templates\MCTemplatePHP.html")
        mSR2.WriteLine(sFileContent)
        mSR2.Close()
        mSR2.Dispose()
        sFileContent = My.Resources.MCTemplatePHP2
        mSR5 = New StreamWriter(UserProjectsFolder & "\Templates\MCTemplatePHP2.html")
        mSR5.WriteLine(sFileContent)
        mSR5.Close()
        mSR5.Dispose()
        sFileContent = My.Resources.PTTemplate
        mSR3 = New StreamWriter(UserProjectsFolder & "\Templates\PTTemplate.html")
        mSR3.WriteLine(sFileContent)
        mSR3.Close()
        mSR3.Dispose()
        sFileContent = My.Resources.RMCTemplate
        Dim mSR4 As StreamWriter = New StreamWriter(UserProjectsFolder & "\Templates\RMCTemplate.html")
        mSR4.WriteLine(sFileContent)
        mSR4.Close()
        mSR4.Dispose()
        sFileContent = My.Resources.SMCTemplate
        Dim mSR6 As StreamWriter = New StreamWriter(UserProjectsFolder & "\Templates\SMCTemplate.html")
        mSR6.WriteLine(sFileContent)
        mSR6.Close()
        mSR6.Dispose()
        sFileContent = My.Resources.SMCTemplatePHP

        Dim mSR7 As StreamWriter = New StreamWriter(UserProjectsFolder & "\Templates\SMCTemplatePHP.html")
        mSR7.WriteLine(sFileContent)
        mSR7.Close()
        mSR7.Dispose()
        sFileContent = My.Resources.SMCTemplatePHP2

        Dim mSR8 As StreamWriter = New StreamWriter(UserProjectsFolder & "\Templates\SMCTemplatePHP2.html")
        mSR8.WriteLine(sFileContent)
        mSR8.Close()
        mSR8.Dispose()
        sFileContent = My.Resources.TMDefault

        Dim mSR9 As StreamWriter = New StreamWriter(UserProjectsFolder & "\Templates\TMDefault.html")
        mSR9.WriteLine(sFileContent)
        mSR9.Close()
        mSR9.Dispose()
        'end of resources
        sFileContent = My.Resources.TMTemplate

        Dim mSR10 As StreamWriter = New StreamWriter(UserProjectsFolder & "\Templates\TMTemplate.html")
        mSR10.WriteLine(sFileContent)
        mSR10.Close()
        mSR10.Dispose()
' Reached either after full extraction or directly when UserProjectsFolder already existed. The
' language setup below therefore runs in both cases, guarded only by its own folder test.
SkipProjectFiles:

        Try
            ' Same two-attempt pattern as the project folders, under the shared application
            ' folder. The tree is a language folder with eight language-code subfolders (en, bg,
            ' de, el, es, nl, pt, cs) plus a List folder. If the root already exists, every
            ' language file is skipped, even ones that are missing.
            If Not FSO.FolderExists(CommonApplicationFolder & "\Tornenor") Then
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor")
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor\language")
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor\language\en")
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor\language\bg")
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor\language\de")
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor\language\el")
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor\language\es")
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor\language\nl")
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor\language\pt")
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor\language\cs")
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor\List")
            Else
                GoTo SkipLanguageFiles
            End If
        Catch
            Try
                If Not My.Computer.FileSystem.DirectoryExists(CommonApplicationFolder & "\Tornenor") Then
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor")
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\language")
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\language\en")
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\language\bg")
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\language\de")
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\language\el")
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\language\es")
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\language\nl")
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\language\pt")
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\language\cs")
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\List")
                Else
                    GoTo SkipLanguageFiles
                End If
            Catch
                ' As with the project folders, both attempts failing shows a critical message and
                ' ends the application.
                MsgBox("There has been a serious problem creating the language files required by the Quiz Maker. Please check that you have the necessary user rights to run the program. You are recommended to contact support@quizmaker.example if the problem persists", MsgBoxStyle.Critical)
                End
            End Try
        End Try
        ' Only en and de get both QResource.xml and Resource.xml. The other six languages get only
        ' QResource.xml.
        Try
            resourceStream = My.Resources.QResourceen
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw41 As FileStream = New FileStream( _
            CommonApplicationFolder & "\Tornenor\language\en\QResource.xml", FileMode.Create)
            With sw41
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw41 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.Resourceen
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw42 As FileStream = New FileStream( _
            CommonApplicationFolder & "\Tornenor\language\en\Resource.xml", FileMode.Create)
            With sw42
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw42 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.QResourcede
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw43 As FileStream = New FileStream( _
            CommonApplicationFolder & "\Tornenor\language\de\QResource.xml", FileMode.Create)
            With sw43
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw43 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.Resourcede
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw44 As FileStream = New FileStream( _
            CommonApplicationFolder & "\Tornenor\language\de\Resource.xml", FileMode.Create)
            With sw44
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw44 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.QResourcebg
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw45 As FileStream = New FileStream( _
            CommonApplicationFolder & "\Tornenor\language\bg\QResource.xml", FileMode.Create)
            With sw45
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw45 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.QResourceel
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw46 As FileStream = New FileStream( _
            CommonApplicationFolder & "\Tornenor\language\el\QResource.xml", FileMode.Create)
            With sw46
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw46 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.QResourcees
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw47 As FileStream = New FileStream( _
            CommonApplicationFolder & "\Tornenor\language\es\QResource.xml", FileMode.Create)
            With sw47
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw47 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.QResourcenl
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw48 As FileStream = New FileStream( _
            CommonApplicationFolder & "\Tornenor\language\nl\QResource.xml", FileMode.Create)
            With sw48
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw48 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.QResourcept
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw49 As FileStream = New FileStream( _
            CommonApplicationFolder & "\Tornenor\language\pt\QResource.xml", FileMode.Create)
            With sw49
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw49 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.QResourcecs
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw482 As FileStream = New FileStream( _
            CommonApplicationFolder & "\Tornenor\language\cs\QResource.xml", FileMode.Create)
            With sw482
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw482 = Nothing
        Catch
        End Try
        ' The List folder gets three .mc files from embedded resources: CorrectAnswer,
        ' QuizTypeNames and Reserve2.
        Try
            resourceStream = My.Resources.CorrectAnswer
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw50 As FileStream = New FileStream( _
           CommonApplicationFolder & "\Tornenor\List\CorrectAnswer.mc", FileMode.Create)
            With sw50
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw50 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.QuizTypeNames1
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw51 As FileStream = New FileStream( _
           CommonApplicationFolder & "\Tornenor\List\QuizTypeNames.mc", FileMode.Create)
            With sw51
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw51 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.Reserve2
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw52 As FileStream = New FileStream( _
           CommonApplicationFolder & "\Tornenor\List\Reserve2.mc", FileMode.Create)
            With sw52
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw52 = Nothing
        Catch
        End Try
' Reached after the last list file or directly when the shared folder already existed. Either way
' the function ends without setting a return value.
SkipLanguageFiles:
    End Function
    ''' <summary>
    ''' Deletes FileLocation and then its whole parent folder, with force, so read-only items go
    ''' too, along with every other file in that folder. For example,
    ''' "...\language\nl\QResource.xml" removes the entire nl folder. When the file does not exist,
    ''' nothing is deleted. No return value is set, so the result is always False.
    ''' </summary>
    Public Function RemoveLanguageFile(ByVal FileLocation As String) As Boolean
        Dim FSO As New FileSystemObjectClass
        Dim folderPath As String = FSO.GetParentFolderName(FileLocation)
        If FSO.FileExists(FileLocation) Then
            FSO.DeleteFile(FileLocation, True)
            FSO.DeleteFolder(folderPath, True)
        End If
    End Function

    ''' <summary>
    ''' Saves one embedded background image into Resources\Images under UserProjectsFolder. Only the
    ''' file-name part of ResourceName counts, so "Resources/Images/bkground5.gif" and
    ''' "bkground5.gif" behave the same. Nothing and "" return at once. Save errors are swallowed,
    ''' and no return value is set.
    ''' </summary>
    Public Function TransferResourceFile(ByVal ResourceName As String) As Boolean
        Dim FSO As New FileSystemObjectClass()
        Dim bm As Bitmap
        ' For a String, comparing with Nothing is the same as comparing with "", so this test
        ' already covers the next line.
        If ResourceName = Nothing Then Exit Function
        If ResourceName = "" Then Exit Function
        Dim fName As String = FSO.GetFileName(ResourceName)
        ' Default bitmap. The If chain below is exact and case-sensitive, so a name that contains
        ' "bkground" but matches no line, such as "bkground99.gif" or "BKground5.gif", is saved
        ' with the picture of bkground1.
        bm = My.Resources.bkground1
        If fName = "bkground1.gif" Then bm = My.Resources.bkground1
        If fName = "bkground10.gif" Then bm = My.Resources.bkground10
        If fName = "bkground11.gif" Then bm = My.Resources.bkground11
        If fName = "bkground12.gif" Then bm = My.Resources.bkground12
        If fName = "bkground13.gif" Then bm = My.Resources.bkground13
        If fName = "bkground14.gif" Then bm = My.Resources.bkground14
        If fName = "bkground15.jpg" Then bm = My.Resources.bkground15
        If fName = "bkground16.gif" Then bm = My.Resources.bkground16
        If fName = "bkground17.gif" Then bm = My.Resources.bkground17
        If fName = "bkground18.gif" Then bm = My.Resources.bkground18
        If fName = "bkground19.gif" Then bm = My.Resources.bkground19
        If fName = "bkground2.gif" Then bm = My.Resources.bkground2
        If fName = "bkground20.jpg" Then bm = My.Resources.bkground20
        If fName = "bkground21.gif" Then bm = My.Resources.bkground21
        If fName = "bkground39.gif" Then bm = My.Resources.bkground39
        If fName = "bkground38.gif" Then bm = My.Resources.bkground38
        If fName = "bkground37.gif" Then bm = My.Resources.bkground37
        If fName = "bkground36.gif" Then bm = My.Resources.bkground36
        If fName = "bkground35.gif" Then bm = My.Resources.bkground35
        If fName = "bkground34.gif" Then bm = My.Resources.bkground34
        If fName = "bkground33.gif" Then bm = My.Resources.bkground33
        If fName = "bkground32.gif" Then bm = My.Resources.bkground32
        If fName = "bkground3.gif" Then bm = My.Resources.bkground3
        If fName = "bkground31.gif" Then bm = My.Resources.bkground31
        If fName = "bkground30.gif" Then bm = My.Resources.bkground30
        If fName = "bkground29.gif" Then bm = My.Resources.bkground29
        If fName = "bkground28.gif" Then bm = My.Resources.bkground28
        If fName = "bkground27.gif" Then bm = My.Resources.bkground27
        If fName = "bkground26.gif" Then bm = My.Resources.bkground26
        If fName = "bkground25.gif" Then bm = My.Resources.bkground25
        If fName = "bkground24.gif" Then bm = My.Resources.bkground24
        If fName = "bkground23.gif" Then bm = My.Resources.bkground23
        If fName = "bkground22.gif" Then bm = My.Resources.bkground22
        If fName = "bkground4.gif" Then bm = My.Resources.bkground4
        If fName = "bkground40.gif" Then bm = My.Resources.bkground40
        If fName = "bkground5.gif" Then bm = My.Resources.bkground5
        If fName = "bkground6.gif" Then bm = My.Resources.bkground6
        If fName = "bkground7.gif" Then bm = My.Resources.bkground7
        If fName = "bkground8.gif" Then bm = My.Resources.bkground8
        If fName = "bkground9.gif" Then bm = My.Resources.bkground9
        If fName = "bkground01.gif" Then bm = My.Resources.bkground01
        If fName = "bkground010.gif" Then bm = My.Resources.bkground010
        If fName = "bkground011.gif" Then bm = My.Resources.bkground011
        If fName = "bkground012.gif" Then bm = My.Resources.bkground012
        If fName = "bkground013.gif" Then bm = My.Resources.bkground013
        If fName = "bkground014.gif" Then bm = My.Resources.bkground014
        If fName = "bkground015.gif" Then bm = My.Resources.bkground015
        If fName = "bkground016.gif" Then bm = My.Resources.bkground016
        If fName = "bkground017.gif" Then bm = My.Resources.bkground017
        If fName = "bkground018.gif" Then bm = My.Resources.bkground018
        If fName = "bkground019.gif" Then bm = My.Resources.bkground019
        If fName = "bkground02.gif" Then bm = My.Resources.bkground02
        If fName = "bkground020.gif" Then bm = My.Resources.bkground020
        If fName = "bkground021.gif" Then bm = My.Resources.bkground021
        If fName = "bkground039.gif" Then bm = My.Resources.bkground039
        If fName = "bkground038.gif" Then bm = My.Resources.bkground038
        If fName = "bkground037.gif" Then bm = My.Resources.bkground037
        If fName = "bkground036.gif" Then bm = My.Resources.bkground036
        If fName = "bkground035.gif" Then bm = My.Resources.bkground035
        If fName = "bkground034.gif" Then bm = My.Resources.bkground034
        If fName = "bkground033.gif" Then bm = My.Resources.bkground033
        If fName = "bkground032.gif" Then bm = My.Resources.bkground032
        If fName = "bkground03.gif" Then bm = My.Resources.bkground03
        If fName = "bkground031.gif" Then bm = My.Resources.bkground031
        If fName = "bkground030.gif" Then bm = My.Resources.bkground030
        If fName = "bkground029.gif" Then bm = My.Resources.bkground029
        If fName = "bkground028.gif" Then bm = My.Resources.bkground028
        If fName = "bkground027.gif" Then bm = My.Resources.bkground027
        If fName = "bkground026.gif" Then bm = My.Resources.bkground026
        If fName = "bkground025.gif" Then bm = My.Resources.bkground025
        If fName = "bkground024.gif" Then bm = My.Resources.bkground024
        If fName = "bkground023.gif" Then bm = My.Resources.bkground023
        If fName = "bkground022.gif" Then bm = My.Resources.bkground022
        If fName = "bkground04.gif" Then bm = My.Resources.bkground04
        If fName = "bkground040.gif" Then bm = My.Resources.bkground040
        If fName = "bkground05.gif" Then bm = My.Resources.bkground05
        If fName = "bkground06.gif" Then bm = My.Resources.bkground06
        If fName = "bkground07.gif" Then bm = My.Resources.bkground07
        If fName = "bkground08.gif" Then bm = My.Resources.bkground08
        If fName = "bkground09.gif" Then bm = My.Resources.bkground09
        ' InStr returns the 1-based position, or 0 when the text is absent, and any nonzero value
        ' counts as True. For example, "bkground7.gif" gives 1, while a name such as "logo.gif"
        ' gives 0 and nothing is written.
        If InStr(fName, "bkground") Then
            Try
                ' The path mixes forward slashes with the folder path. Windows file APIs accept
                ' both separators, so this names the same file that the backslash paths elsewhere
                ' name.
                bm.Save(UserProjectsFolder & "/Resources/Images/" & fName)
            Catch
            End Try
        End If
    End Function
    ''' <summary>
    ''' Restores a fixed set of UI, flag and example images one by one, writing only those that are
    ''' missing, so files the user replaced are kept. A second run writes nothing if everything is
    ''' present. The Save calls are unguarded, so the first failure stops the remaining checks.
    ''' Finally, a missing English Resource.xml is copied from the installed QuizResources folder
    ''' rather than from an embedded resource. No return value is set.
    ''' </summary>
    Public Function mustBeThereFiles() As Boolean
        ' CreateDirectory also builds Resources and UserProjectsFolder if they are missing, so the
        ' later Save calls have a folder to write into.
        If Not My.Computer.FileSystem.DirectoryExists(UserProjectsFolder & "\Resources\Images") Then
            My.Computer.FileSystem.CreateDirectory(UserProjectsFolder & "\Resources\Images")
        End If
        ' The existence check uses backslashes and the Save below uses forward slashes. Both name
        ' the same file on Windows, so the check and the write stay in step.
        If Not My.Computer.FileSystem.FileExists( _
        UserProjectsFolder & "\Resources\Images\correct.gif") Then

            Dim bm As Bitmap
            bm = My.Resources.correct
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/correct.gif")
        End If

        If Not My.Computer.FileSystem.FileExists( _
        UserProjectsFolder & "\Resources\Images\incorrect.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.incorrect
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/incorrect.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\arrow1.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.arrow1
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/arrow1.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\answer.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.answer
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/answer.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\f.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.f
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/f.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\info.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.info
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/info.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\missing.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.missing
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/missing.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\scroller_up.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.scroller_up
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/scroller_up.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\scroller_up_button.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.scroller_up_button
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/scroller_up_button.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\scroller_down.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.scroller_down
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/scroller_down.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\scroller_down_button.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.scroller_down_button
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/scroller_down_button.gif")
        End If

        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\malta.gif") Then

            Dim bm As Bitmap
            bm = My.Resources.malta
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/malta.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\mexico.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.mexico
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/mexico.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\monaco.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.monaco
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/monaco.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\nepal.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.nepal
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/nepal.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\newzeal.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.newzeal
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/newzeal.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\norway.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.norway
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/norway.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\portugal.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.portugal
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/portugal.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\russia.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.russia
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/russia.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\safrica.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.safrica
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/safrica.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\seychell.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.seychell
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/seychell.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\tunisia.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.tunisia
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/tunisia.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\un.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.un
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/un.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\vatican.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.vatican
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/vatican.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\vietnam.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.vietnam
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/vietnam.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\zimbabwe.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.zimbabwe
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/zimbabwe.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\img6.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.img6
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/img6.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\1a.gif") Then
            Dim bm As Bitmap
            bm = My.Resources._1a
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/1a.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\2a.gif") Then
            Dim bm As Bitmap
            bm = My.Resources._2a
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/2a.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\3a.gif") Then
            Dim bm As Bitmap
            bm = My.Resources._3a
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/3a.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\bulb.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.bulb
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/bulb.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\money2.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.money2
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/money2.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\p1.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.p1
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/p1.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\p2.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.p2
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/p2.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\p3.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.p3
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/p3.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\p4.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.p4
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/p4.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\p5.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.p5
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/p5.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\play1.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.play1
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/play1.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\play2.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.play2
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/play2.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\quest.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.quest
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/quest.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\w1.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.w1
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/w1.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\w2.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.w2
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/w2.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\w3.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.w3
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/w3.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\w4.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.w4
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/w4.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\w5.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.w5
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/w5.gif")
        End If
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\w6.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.w6
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/w6.gif")
        End If
        ' bkground1.gif is the only background restored here. The other backgrounds are written
        ' only during first-run setup.
        If Not My.Computer.FileSystem.FileExists( _
UserProjectsFolder & "\Resources\Images\bkground1.gif") Then
            Dim bm As Bitmap
            bm = My.Resources.bkground1
            bm.Save(UserProjectsFolder & _
            "/Resources/Images/bkground1.gif")
        End If
        ' The copy uses overwrite True and runs only when the target is missing. A missing source
        ' file, or a missing language folder under the shared folder, is swallowed by the empty
        ' Catch.
        If Not My.Computer.FileSystem.FileExists( _
        CommonApplicationFolder & "\Tornenor\language\en\Resource.xml") Then
            Dim strFile As String
            Try
                Dim FSO As New FileSystemObjectClass
                strFile = System.Windows.Forms.Application.StartupPath & "\QuizResources\language\en\Resource.xml"
                FSO.CopyFile(strFile, CommonApplicationFolder & "\Tornenor\language\en\" & FSO.GetFileName(strFile), True)
            Catch

            End Try
        End If
    End Function
    ''' <summary>
    ''' Keeps only the file-name part and removes \ / : * ? " &lt; &gt; |. For example
    ''' "Quiz&lt;1&gt;?.MCQuiz" becomes "Quiz1.MCQuiz". An empty input gives an empty result.
    ''' </summary>
    Private Function FileNameCheck(ByVal fileName As String) As String

        Dim illegalChars As String
        Dim FSO As New FileSystemObjectClass
        illegalChars = "\/:*?""<>|"
        ' clean filename
        FileNameCheck = FSO.GetFileName(fileName)

        FileNameCheck = Replace(FileNameCheck, "\", "")
        FileNameCheck = Replace(FileNameCheck, "/", "")
        FileNameCheck = Replace(FileNameCheck, ":", "")
        FileNameCheck = Replace(FileNameCheck, "*", "")
        FileNameCheck = Replace(FileNameCheck, "?", "")
        FileNameCheck = Replace(FileNameCheck, "<", "")
        FileNameCheck = Replace(FileNameCheck, """", "")
        FileNameCheck = Replace(FileNameCheck, ">", "")
        FileNameCheck = Replace(FileNameCheck, "|", "")
    End Function
    Public Function SaveSimpleText(ByVal Text As String, ByVal FilePath As String) As String
        Dim UsrQuizFolder As String = UserProjectsFolder

        Dim file As String
        file = FilePath
        Dim sW As StreamWriter

        sW = New StreamWriter(file)
        sW.WriteLine(Text)
        sW.Close()

    End Function
    ''' <summary>
    ''' Rebuilds the shared language folder from the embedded resources. It first deletes the whole
    ''' folder, including any edited or added language files, then recreates the same folders and
    ''' files that first-run setup writes. It returns False on every path that does not end the
    ''' application.
    ''' </summary>
    Public Function UpdateLanguageFiles() As Boolean
        Dim sFile As String
        Dim sSfiles() As String
        Dim FSO As New FileSystemObjectClass()
        sFile = System.Windows.Forms.Application.StartupPath & "multiple choice quiz maker.exe"

        Dim objFSInfo As New System.IO.FileInfo(sFile)

        ' GetFiles throws when the QuizResources folder is missing. It runs before the delete, so
        ' in that case the existing language files are left untouched.
        sSfiles = System.IO.Directory.GetFiles(Application.StartupPath & _
        "\QuizResources")
        Dim b() As Byte
        If FSO.FolderExists(CommonApplicationFolder & "\Tornenor") Then
            ' DeleteFolder with force True also removes read-only files and subfolders.
            FSO.DeleteFolder(CommonApplicationFolder & "\Tornenor", True)
        End If

        Dim resourceStream As IO.Stream

        Try
            ' Right after the delete this test normally finds no folder, so extraction goes ahead.
            ' SkipExtraction is reached directly only when the folder still exists at this point.
            If Not FSO.FolderExists(CommonApplicationFolder & "\Tornenor") Then
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor")
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor\language")
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor\language\en")
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor\language\bg")
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor\language\de")
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor\language\el")
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor\language\es")
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor\language\nl")
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor\language\pt")
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor\language\cs")
                FSO.CreateFolder(CommonApplicationFolder & "\Tornenor\List")
            Else
                GoTo SkipExtraction
            End If
        Catch
            Try
                If Not My.Computer.FileSystem.DirectoryExists(CommonApplicationFolder & "\Tornenor") Then
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor")
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\language")
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\language\en")
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\language\bg")
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\language\de")
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\language\el")
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\language\es")
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\language\nl")
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\language\pt")
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\language\cs")
                    My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\List")
                Else
                    GoTo SkipExtraction
                End If
            Catch
                ' Both creation attempts failing ends the application, as in FirstorNewRun, and
                ' leaves the shared folder missing or partly built.
                MsgBox("There has been a serious problem creating the language files required by the Quiz Maker. Please check that you have the necessary user rights to run the program. You are recommended to contact support@quizmaker.example if the problem persists", MsgBoxStyle.Critical)
                End
            End Try
        End Try

        ' Each file is written in its own Try, so one failed write leaves that file missing but
        ' does not stop the others.
        Try
            resourceStream = My.Resources.QResourceen
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw41 As FileStream = New FileStream( _
            CommonApplicationFolder & "\Tornenor\language\en\QResource.xml", FileMode.Create)
            With sw41
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw41 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.Resourceen
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw42 As FileStream = New FileStream( _
            CommonApplicationFolder & "\Tornenor\language\en\Resource.xml", FileMode.Create)
            With sw42
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw42 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.QResourcede
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw43 As FileStream = New FileStream( _
            CommonApplicationFolder & "\Tornenor\language\de\QResource.xml", FileMode.Create)
            With sw43
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw43 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.Resourcede
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw44 As FileStream = New FileStream( _
            CommonApplicationFolder & "\Tornenor\language\de\Resource.xml", FileMode.Create)
            With sw44
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw44 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.QResourcebg
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw45 As FileStream = New FileStream( _
            CommonApplicationFolder & "\Tornenor\language\bg\QResource.xml", FileMode.Create)
            With sw45
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw45 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.QResourceel
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw46 As FileStream = New FileStream( _
            CommonApplicationFolder & "\Tornenor\language\el\QResource.xml", FileMode.Create)
            With sw46
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw46 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.QResourcees
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw47 As FileStream = New FileStream( _
            CommonApplicationFolder & "\Tornenor\language\es\QResource.xml", FileMode.Create)
            With sw47
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw47 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.QResourcenl
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw48 As FileStream = New FileStream( _
            CommonApplicationFolder & "\Tornenor\language\nl\QResource.xml", FileMode.Create)
            With sw48
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw48 = Nothing
        Catch
        End Try
        Try

            resourceStream = My.Resources.QResourcept
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw49 As FileStream = New FileStream( _
            CommonApplicationFolder & "\Tornenor\language\pt\QResource.xml", FileMode.Create)
            With sw49
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw49 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.QResourcecs
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw482 As FileStream = New FileStream( _
            CommonApplicationFolder & "\Tornenor\language\cs\QResource.xml", FileMode.Create)
            With sw482
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw482 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.CorrectAnswer
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw50 As FileStream = New FileStream( _
           CommonApplicationFolder & "\Tornenor\List\CorrectAnswer.mc", FileMode.Create)
            With sw50
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw50 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.QuizTypeNames1
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw51 As FileStream = New FileStream( _
           CommonApplicationFolder & "\Tornenor\List\QuizTypeNames.mc", FileMode.Create)
            With sw51
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw51 = Nothing
        Catch
        End Try
        Try
            resourceStream = My.Resources.Reserve2
            ReDim b(CInt(resourceStream.Length) - 1)
            resourceStream.Read(b, 0, b.Length)
            Dim sw52 As FileStream = New FileStream( _
           CommonApplicationFolder & "\Tornenor\List\Reserve2.mc", FileMode.Create)
            With sw52
                .Write(b, 0, b.Length)
                .Close()
                .Dispose()
            End With
            sw52 = Nothing
        Catch
        End Try
SkipExtraction:
        Return False

    End Function

    ''' <summary>
    ''' Replaces the Templates folder under UserProjectsFolder with copies of every file in the
    ''' installed QuizResources\Templates folder, taken from disk and not from embedded resources.
    ''' It returns False on every path that does not throw.
    ''' </summary>
    Public Function UpdateTemplates() As Boolean
        Dim sFile As String
        Dim sSfiles() As String
        Dim FSO As New FileSystemObjectClass()
        sFile = System.Windows.Forms.Application.StartupPath & "multiple choice.exe"

        Dim objFSInfo As New System.IO.FileInfo(sFile)
        ' This listing is replaced a few lines down. Its effect is that a missing QuizResources
        ' folder throws before the existing Templates folder is deleted.
        sSfiles = System.IO.Directory.GetFiles(Application.StartupPath & _
        "\QuizResources")
        If FSO.FolderExists(UserProjectsFolder & "\Templates") Then
            FSO.DeleteFolder(UserProjectsFolder & "\Templates", True)
        End If
        ' CreateFolder needs UserProjectsFolder to exist, so this function depends on first-run
        ' setup having happened.
        FSO.CreateFolder(UserProjectsFolder & "\Templates")
        ' Throws if the installed Templates folder is missing, and by then the user's old
        ' Templates folder has already been deleted.
        sSfiles = System.IO.Directory.GetFiles(Application.StartupPath & _
               "\QuizResources\Templates")
        'use this routine to remove read only attributes.
        For Each sFile In sSfiles
            objFSInfo = New System.IO.FileInfo(sFile)
            ' And Not clears only the ReadOnly bit and keeps the other flags. For example,
            ' ReadOnly plus Archive becomes Archive alone. The bit is changed on the installed
            ' source file before it is copied.
            objFSInfo.Attributes = objFSInfo.Attributes And Not _
               System.IO.FileAttributes.ReadOnly
            ' Overwrite True. Each copy keeps the source file name inside the freshly created
            ' Templates folder.
            FSO.CopyFile(sFile, (UserProjectsFolder & "\Templates\" & FSO.GetFileName(sFile)), True)
        Next
        ' Leaves sSfiles empty before the function returns.
        ReDim sSfiles(0)
        sSfiles(0) = Nothing
        Erase sSfiles
        Return False

    End Function
    ''' <summary>
    ''' Reads the shell command registered for http under HKEY_CLASSES_ROOT and trims it to the
    ''' executable path. For example, "\"c:\apps\x.exe\" -url \"%1\"" is cut after the character at
    ''' InStrRev(".exe") + 3, giving "\"c:\apps\x.exe", and the quote is then removed. A missing key
    ''' makes OpenSubKey return Nothing, and the error from the next call is swallowed. No return
    ''' value is set.
    ''' </summary>
    Public Function FindDefaultBrowser() As Boolean
        Try
            Dim browser As String = LCase( _
             My.Computer.Registry.ClassesRoot.OpenSubKey( _
             "http\shell\open\command", False).GetValue(Nothing))
            'remove path to the .exe file only Return value
            browser = Replace(Left(browser, InStrRev( _
             browser, ".exe") + 3), """", "")
        Catch
        End Try

    End Function
    ''' <summary>
    ''' Loads an image without keeping its file locked. If sFile does not exist, or cannot be opened
    ''' exclusively, missing.gif from the projects folder is returned instead. When the exclusive
    ''' open fails, IsFileOpen shows a message to the user first. The fallback comes from
    ''' Image.FromFile, which keeps missing.gif open while that image is alive. If missing.gif
    ''' itself is absent, FromFile throws to the caller.
    ''' </summary>
    Public Function GetImageFromFile(ByVal sFile As String) As System.Drawing.Image
        Dim b() As Byte
        Dim fStream As FileStream
        Dim mStream As MemoryStream
        Dim objImageFromStream As System.Drawing.Image
        If Not My.Computer.FileSystem.FileExists(sFile) Then
            sFile = UserProjectsFolder & _
            "\Resources\Images\missing.gif"
            Return System.Drawing.Image.FromFile(UserProjectsFolder & _
            "/Resources/Images/missing.gif")

        End If

        ' IsFileOpen returns True when the file could be opened exclusively, so True here means
        ' usable and False means go to the fallback.
        Dim openedCorrectly As Boolean = IsFileOpen(sFile)
        If openedCorrectly = False Then
            sFile = UserProjectsFolder & _
            "\Resources\Images\missing.gif"
            Return System.Drawing.Image.FromFile(UserProjectsFolder & _
            "/Resources/Images/missing.gif")
        End If

        'open the file specified using a filestream
        fStream = New FileStream(sFile, FileMode.Open, FileAccess.Read)

        'size the buffer to hold the entire file
        ReDim b(Convert.ToInt32(fStream.Length))

        'read the entire file
        fStream.Read(b, 0, Convert.ToInt32(fStream.Length))

        'close and destroy the stream
        fStream.Close()
        ' The source stream is closed before the image is built from the in-memory copy. After
        ' this line the original file can be replaced or deleted.
        fStream.Dispose()

        'while the source file is in use we have it loaded.  Attach an image to the memorystream
        'based off of the bytes we read 
        mStream = New MemoryStream(b)

        'sets the image.  the underlying bits are no longer dependant on the source file
        objImageFromStream = System.Drawing.Image.FromStream(mStream)
        ' The MemoryStream is returned with the image and not disposed, because an Image made by
        ' FromStream needs its stream to stay open for as long as the image is used.
        Return objImageFromStream
    End Function
    ''' <summary>
    ''' Overwrites temp.xml in UserProjectsFolder with Text plus a line break. No path is recorded,
    ''' so callers rely on the fixed name.
    ''' </summary>
    Public Function SaveXMLTempFile(ByVal Text As String) As String
        Dim UsrQuizFolder As String = UserProjectsFolder
        Dim file As String = UsrQuizFolder & "\temp.xml"
        Dim sW As StreamWriter
        sW = New StreamWriter(file)
        sW.WriteLine(Text)
        sW.Close()
    End Function
    ''' <summary>
    ''' Checks whether fileIdent can be opened for reading with FileShare.None, which fails if
    ''' another handle is open in a way that conflicts. It returns True on success and closes the
    ''' handle again at once. On an IOException, such as a sharing violation, it shows a localized
    ''' message with the system error text. Any other exception, such as access denied or a bad
    ''' path, shows a short generic message. Both failure cases return False.
    ''' </summary>
    Public Function IsFileOpen(ByVal fileIdent As String) As Boolean
        Dim retValue As Boolean

        Dim filePath As String

        filePath = fileIdent

        'This code checks if the file is already opened 
        Try
            Dim fs As System.IO.FileStream
            fs = System.IO.File.Open(filePath, _
             System.IO.FileMode.Open, System.IO.FileAccess.Read, _
             System.IO.FileShare.None)

            'close the filestream
            fs.Close()
            fs.Dispose()
            fs = Nothing
            retValue = True
        Catch ex As System.IO.IOException
            Dim thisMessage As String = ""
            Dim thisCaption As String = ""
            ' "de" gets the German message and caption, and every other interface language gets
            ' English.
            If LangChoiceInterface = "de" Then
                thisMessage = "Es ist im Moment nicht möglich das Bild zu importieren. " & vbCrLf & "Bitte prüfen Sie ob die vorhandene Datei schon geöffnet" & vbCrLf & "oder mit Schreibschutz gespeichert ist." & vbCrLf & "Sie können auch versuchen das vorhandene Bild zuerst zu löschen und dann den Vorgang wiederholen." & vbCrLf & vbCrLf & "Die Fehlermeldung lautet:"
                thisCaption = "Fehler bei Eröffnung des Bildes"
            Else
                thisMessage = "There was an error while copying the image file to your resource image folder. " & vbCrLf & "Please verify that the existing image is not opened by any other programs" & vbCrLf & "and that the read only attribute is not set." & vbCrLf & "Alternatively you can delete the existing file manually and then try again" & vbCrLf & "to include your new image." & vbCrLf & vbCrLf & "The error description is:"
                thisCaption = "Error opening image file"
            End If

            ' The system's own error description is appended after the localized explanation, so
            ' the user sees both.
            MsgBox(thisMessage & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, thisCaption)
            retValue = False

        Catch ex As System.Exception

            ' Covers non-IO failures, for example UnauthorizedAccessException or ArgumentException
            ' for a malformed path, with a fixed English text.
            MessageBox.Show("Unknown error occured" + Environment.NewLine + ex.Message)
            retValue = False
        End Try

        Return retValue

    End Function

End Module
