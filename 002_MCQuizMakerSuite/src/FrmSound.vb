' Lets the user pick one .wav file and attach it to MCQuizObj.SoundOne, SoundTwo or both. The
' three radio buttons make that choice, and Label1, Label2 and Label3 show it. Load reads the
' current sounds into TxtFile and the labels. BtnFile and the radio clicks change them, and
' CheckIt validates TxtFile on each radio click. Button2 writes the visible labels back as
' Resources/Sounds/ paths, so label visibility is the state it decides from. Button3 clears the
' quiz sounds at once and marks TxtFile with "-", which Button2 treats as removal.
Option Explicit On

Public Class FrmSound

    Private Sub FrmSound_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed


    End Sub

    Private Sub FrmSound_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Runs on every close, whether from Button2, Button4 or the title bar, so the position is
        ' kept even when nothing is stored.
        My.Settings.frmSoundLocation = Me.Location
        My.Settings.Save()
    End Sub

    Private Sub FrmSound_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim caption As String = ""
        Dim fso As New Scripting.FileSystemObject

        ' A saved point off the primary screen falls back to (10, 10), for example X = -5, or X =
        ' 2000 on a 1920-pixel-wide screen. Only the top-left corner is tested.
        If My.Settings.frmSoundLocation.X > Screen.PrimaryScreen.Bounds.Width Or My.Settings.frmSoundLocation.Y > Screen.PrimaryScreen.Bounds.Height Or My.Settings.frmSoundLocation.X < 0 Or My.Settings.frmSoundLocation.Y < 0 Then
            Me.Location = New Point(10, 10)
        Else
            Me.Location = My.Settings.frmSoundLocation
        End If

        'Fill UI 
        caption = ResourcesManager.GetString("frmSounds.Text")
        Me.Text = caption

        caption = ResourcesManager.GetString("btnSoundFile.Text")
        BtnFile.Text = caption

        caption = ResourcesManager.GetString("btnSoundPlay.Text")
        Button1.Text = caption

        caption = ResourcesManager.GetString("soundRB1.Text")
        SoundRadioButton1.Text = caption

        caption = ResourcesManager.GetString("soundRB2.Text")
        SoundRadioButton2.Text = caption

        caption = ResourcesManager.GetString("soundRB3.Text")
        SoundRadioButton3.Text = caption

        caption = ResourcesManager.GetString("btnSoundRemove.Text")
        Button3.Text = caption

        caption = ResourcesManager.GetString("btnSoundOK.Text")
        Button2.Text = caption

        caption = ResourcesManager.GetString("btnCancel1.Text")
        Button4.Text = caption

        caption = ResourcesManager.GetString("lblSelectFile.Text")
        LblSelectFile.Text = caption

        caption = ""

        Label3.Visible = False
        Label2.Visible = False
        Label1.Visible = False

        ' When both sounds are set, the SoundTwo block runs second, so TxtFile ends up holding the
        ' SoundTwo path.
        If MCQuizObj.SoundOne <> "" Then
            TxtFile.Text = UserProjectsFolder + "/" + MCQuizObj.SoundOne
            Label1.Text = fso.GetFileName(MCQuizObj.SoundOne)
            Label1.Visible = True
            SoundRadioButton1.Checked = True
        End If

        If MCQuizObj.SoundTwo <> "" Then
            TxtFile.Text = UserProjectsFolder + "/" + MCQuizObj.SoundTwo
            Label2.Text = fso.GetFileName(MCQuizObj.SoundTwo)
            Label2.Visible = True
            SoundRadioButton2.Checked = True
        End If

        ' Equal file names mean one file serves both, e.g. SoundOne and SoundTwo both
        ' Resources/Sounds/a.wav. Label3 then replaces the two labels and the third radio button
        ' is checked, matching how Button2 stores Label3 into both fields.
        If Label1.Text = Label2.Text Then
            Label3.Text = Label1.Text
            Label1.Visible = False
            Label2.Visible = False
            Label3.Visible = True
            SoundRadioButton3.Checked = True
        End If

        fso = Nothing
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim player As New System.Media.SoundPlayer
        Dim fso As New Scripting.FileSystemObject
        Dim sound As String


        sound = TxtFile.Text

        ' A missing path plays nothing and shows no message. Play returns at once while the sound
        ' continues.
        If fso.FileExists(sound) = True Then
            player.SoundLocation = sound
            player.Play()
        End If

        player = Nothing
        fso = Nothing
    End Sub

    Private Sub BtnFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFile.Click
        Dim ofd As New OpenFileDialog()
        Dim caption As String = ""
        Dim DialogOK As String

        ' Clearing the choice forces a radio button click after a new file, so a click handler
        ' validates it and updates the labels before Button2 accepts it.
        SoundRadioButton1.Checked = False
        SoundRadioButton2.Checked = False
        SoundRadioButton3.Checked = False
        caption = ResourcesManager.GetString("CaptionOpenSoundFile.Text")
        ofd.Filter = "Wave Files (*.wav)|*.wav"
        ofd.Title = caption
        ofd.InitialDirectory = UserProjectsFolder & "\" & "Resources\Sounds\"
        DialogOK = ofd.ShowDialog()

        ' Only OK copies the chosen path. Cancelling the dialog leaves TxtFile as it was, while
        ' the radio buttons stay cleared.
        If DialogOK = vbOK Then

            Dim FileName As String
            FileName = ofd.FileName
            TxtFile.Text = FileName

        End If
        ofd.Dispose()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        SoundRadioButton1.Checked = False
        SoundRadioButton2.Checked = False
        SoundRadioButton3.Checked = False
        ' The "-" marker tells Button2 to store no sounds. The quiz fields are already cleared
        ' here, so pressing Button4 afterwards does not restore them.
        TxtFile.Text = "-"

        MCQuizObj.SoundOne = ""
        MCQuizObj.SoundTwo = ""

        Label1.Visible = False
        Label2.Visible = False
        Label3.Visible = False

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        If TxtFile.Text = "-" Then
            MCQuizObj.SoundOne = ""
            MCQuizObj.SoundTwo = ""
            Me.Close()
            Exit Sub
        End If

        Dim fso As New Scripting.FileSystemObject
        Dim msg As New MessageFormOK
        Dim msgText As String = ""

        If TxtFile.Text = "" Then
            msgText = ResourcesManager.GetString("soundMessage1.Text")
            msg.Label1.Text = msgText
            msg.ShowDialog()
            SoundRadioButton1.Checked = False
            SoundRadioButton2.Checked = False
            SoundRadioButton3.Checked = False
            msg = Nothing
            fso = Nothing
            Exit Sub
        End If

        ' The path is lowercased and searched anywhere, so C:\A.WAV passes, and so does a name
        ' like a.wav.bak.
        If InStr(LCase(TxtFile.Text), ".wav", CompareMethod.Binary) = 0 Then
            msgText = ResourcesManager.GetString("soundMessage2.Text")
            msg.Label1.Text = msgText
            msg.ShowDialog()
            SoundRadioButton1.Checked = False
            SoundRadioButton2.Checked = False
            SoundRadioButton3.Checked = False
            msg = Nothing
            fso = Nothing
            Exit Sub
        End If

        If fso.FileExists(TxtFile.Text) = False Then
            msgText = ResourcesManager.GetString("soundMessage3.Text")
            msg.Label1.Text = msgText
            msg.ShowDialog()
            SoundRadioButton1.Checked = False
            SoundRadioButton2.Checked = False
            SoundRadioButton3.Checked = False
            msg = Nothing
            fso = Nothing
            Exit Sub
        End If

        ' Reached only when TxtFile names an existing file. The radio buttons may have been
        ' cleared by BtnFile, by a failed check above, or by CheckIt.
        If SoundRadioButton1.Checked = False And SoundRadioButton2.Checked = False And SoundRadioButton3.Checked = False Then
            msgText = ResourcesManager.GetString("soundMessage4.Text")
            msg.Label1.Text = msgText
            msg.ShowDialog()
            msg = Nothing
            fso = Nothing
            Exit Sub
        End If

        ' Only the file name in each label is stored, under Resources/Sounds/, whatever folder
        ' TxtFile pointed to. Nothing here copies the file there.
        If Label1.Visible = True Then
            MCQuizObj.SoundOne = "Resources/Sounds/" & Label1.Text
        End If

        If Label1.Visible = False Then
            MCQuizObj.SoundOne = ""
        End If

        If Label2.Visible = True Then
            MCQuizObj.SoundTwo = "Resources/Sounds/" & Label2.Text
        End If

        If Label2.Visible = False Then
            MCQuizObj.SoundTwo = ""
        End If

        ' These run last so that, when Label3 is visible, its name overwrites both fields after
        ' the blocks above set them to empty from the hidden Label1 and Label2.
        If Label3.Visible = True Then
            MCQuizObj.SoundOne = "Resources/Sounds/" & Label3.Text
        End If

        If Label3.Visible = True Then
            MCQuizObj.SoundTwo = "Resources/Sounds/" & Label3.Text
        End If

        fso = Nothing
        msg = Nothing
        Me.Close()

    End Sub

    ''' <summary>
    ''' Bound to Click, not CheckedChanged, so the Checked assignments in Load do not run this
    ''' handler or CheckIt. The other answer shows, and keeps, the sound the quiz has for it.
    ''' </summary>
    Private Sub SoundRadioButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SoundRadioButton1.Click
        Dim fso As New Scripting.FileSystemObject
        CheckIt()
        ' CheckIt clears the choice when it refuses the file.
        If SoundRadioButton1.Checked = False Then Exit Sub
        Label1.Visible = True
        Label2.Text = fso.GetFileName(MCQuizObj.SoundTwo)
        Label2.Visible = MCQuizObj.SoundTwo <> ""
        Label3.Visible = False
        ' Read after CheckIt has passed, so the label names an existing .wav file.
        Label1.Text = fso.GetFileName(TxtFile.Text)
        fso = Nothing
    End Sub

    ''' <summary>
    ''' Shared validator for the radio clicks, with the same three tests, order and messages as
    ''' Button2. It reports failure only by clearing all three radio buttons, which is why each
    ''' caller tests its own button afterwards. It changes neither the labels nor MCQuizObj.
    ''' </summary>
    Private Sub CheckIt()
        Dim fso As New Scripting.FileSystemObject
        Dim msg As New MessageFormOK
        Dim msgText As String = ""

        If TxtFile.Text = "" Then
            msgText = ResourcesManager.GetString("soundMessage1.Text")
            msg.Label1.Text = msgText
            msg.ShowDialog()
            SoundRadioButton1.Checked = False
            SoundRadioButton2.Checked = False
            SoundRadioButton3.Checked = False
            fso = Nothing
            Exit Sub
        End If

        If InStr(LCase(TxtFile.Text), ".wav", CompareMethod.Binary) = 0 Then
            msgText = ResourcesManager.GetString("soundMessage2.Text")
            msg.Label1.Text = msgText
            msg.ShowDialog()
            SoundRadioButton1.Checked = False
            SoundRadioButton2.Checked = False
            SoundRadioButton3.Checked = False
            fso = Nothing
            Exit Sub
        End If

        If fso.FileExists(TxtFile.Text) = False Then
            msgText = ResourcesManager.GetString("soundMessage3.Text")
            msg.Label1.Text = msgText
            msg.ShowDialog()
            SoundRadioButton1.Checked = False
            SoundRadioButton2.Checked = False
            SoundRadioButton3.Checked = False
            fso = Nothing
            Exit Sub
        End If
        fso = Nothing
    End Sub

    Private Sub SoundRadioButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SoundRadioButton2.Click
        Dim fso As New Scripting.FileSystemObject
        CheckIt()
        If SoundRadioButton2.Checked = False Then Exit Sub
        Label3.Visible = False
        Label2.Visible = True
        Label1.Text = fso.GetFileName(MCQuizObj.SoundOne)
        ' Label1 hides when the quiz has no SoundOne, so Button2 then stores SoundOne as empty.
        Label1.Visible = MCQuizObj.SoundOne <> ""
        Label2.Text = fso.GetFileName(TxtFile.Text)
        fso = Nothing
    End Sub

    Private Sub SoundRadioButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SoundRadioButton3.Click
        Dim fso As New Scripting.FileSystemObject

        CheckIt()
        If SoundRadioButton3.Checked = False Then Exit Sub

        Label3.Visible = True
        Label2.Visible = False
        Label1.Visible = False
        Label3.Text = fso.GetFileName(TxtFile.Text)
        fso = Nothing

        ' Repeats the checks that already passed above. With TxtFile and the file unchanged, it
        ' shows nothing and leaves the choice checked.
        CheckIt()

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Closes without writing to MCQuizObj. Changes made earlier by Button3 remain, and
        ' FormClosing still saves the position.
        Me.Close()
    End Sub

    Private Sub SoundRadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SoundRadioButton1.CheckedChanged

    End Sub
End Class
