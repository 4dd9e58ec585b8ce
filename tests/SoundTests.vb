''' <summary>
''' Drives the sound screen, which sets the correct and incorrect answer sounds of the shared
''' MCQuizObj. Sounds are stored relative to the projects folder with "/" as separator and shown by
''' file name. SoundRadioButton1, 2 and 3 pick the correct answer, the incorrect answer or both.
''' Button2 is OK, Button3 removes both sounds, and Button4 closes the screen and keeps its position
''' in the settings.
''' </summary>
Public Class SoundTests

    Public Sub New()
        TestSetup.Ready()
        ' Both sounds start empty because MCQuizObj is shared by every test.
        MCQuizObj.SoundOne = Nothing
        MCQuizObj.SoundTwo = Nothing
    End Sub

    Private Function Opened() As FrmSound
        Dim frm As New FrmSound
        frm.Show()
        Return frm
    End Function

    <Fact>
    Public Sub LoadFileChooseAnAnswerAndOKStoresTheSound()
        Dim frm = Opened()
        Dim shown As New List(Of String)
        Answering(Of Form)(Sub(dialog)
                               ' The open dialog is expected to be titled for sound files, filter
                               ' wave files and start in the Sounds folder.
                               shown.AddRange({dialog.Text, FilterOf(dialog), dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType().Name = "DirComboBox").Text})
                               Choose(dialog, Projects("Resources", "Sounds", "bonus.wav"))
                           End Sub, Sub() frm.BtnFile.PerformClick())
        Assert.Equal({"Open sound file", "Wave Files (*.wav)", "Sounds"}, shown)
        Assert.Equal(Projects("Resources", "Sounds", "bonus.wav"), frm.TxtFile.Text)

        frm.SoundRadioButton1.PerformClick()
        frm.Button1.PerformClick()
        frm.Button2.PerformClick()

        ' Only the picked answer gets the file, stored as Resources/Sounds/bonus.wav. The other
        ' sound becomes an empty string, not Nothing.
        Assert.Equal("Resources/Sounds/bonus.wav", MCQuizObj.SoundOne)
        Assert.Equal("", MCQuizObj.SoundTwo)
        Assert.False(frm.Visible)
    End Sub

    <Fact>
    Public Sub OKRefusesAMissingOrWrongFileAndAMissingChoice()
        MCQuizObj.SoundOne = "Resources/Sounds/old.wav"
        Dim frm = Opened()
        ' An existing correct-answer sound preselects button 1 and shows its file name.
        Assert.True(frm.SoundRadioButton1.Checked)
        Assert.Equal("old.wav", frm.Label1.Text)

        ' The checks run in this order: no file, a file that is not a wav, a wav that does not
        ' exist, then an existing wav with no answer picked. Each failure unchecks the radio
        ' button, so the last attempt reaches soundMessage4.
        For Each attempt In {New With {.File = "", .Key = "soundMessage1.Text"},
                             New With {.File = Projects("sound.mp3"), .Key = "soundMessage2.Text"},
                             New With {.File = Projects("Resources", "Sounds", "absent.wav"), .Key = "soundMessage3.Text"},
                             New With {.File = Projects("Resources", "Sounds", "car.wav"), .Key = "soundMessage4.Text"}}
            frm.TxtFile.Text = attempt.File
            Assert.Equal(ResourcesManager.GetString(attempt.Key), MessageOf(Sub() frm.Button2.PerformClick()))
            Assert.False(frm.SoundRadioButton1.Checked)
        Next

        Assert.True(frm.Visible)
        ' The failed attempts leave the stored sound untouched and the screen open.
        Assert.Equal("Resources/Sounds/old.wav", MCQuizObj.SoundOne)
        frm.Close()
    End Sub

    <Fact>
    Public Sub TheSameSoundForBothAnswersShowsAndStoresBoth()
        MCQuizObj.SoundOne = "Resources/Sounds/bonus.wav"
        MCQuizObj.SoundTwo = "Resources/Sounds/bonus.wav"
        Dim frm = Opened()
        ' The same sound for both answers preselects button 3 and shows Label3 instead of Label1.
        Assert.True(frm.SoundRadioButton3.Checked)
        Assert.True(frm.Label3.Visible)
        Assert.False(frm.Label1.Visible)

        frm.TxtFile.Text = Projects("Resources", "Sounds", "car.wav")
        frm.SoundRadioButton3.PerformClick()
        frm.Button2.PerformClick()

        Assert.Equal("Resources/Sounds/car.wav", MCQuizObj.SoundOne)
        Assert.Equal("Resources/Sounds/car.wav", MCQuizObj.SoundTwo)
    End Sub

    <Fact>
    Public Sub ANewSoundForOneAnswerKeepsTheOtherAnswersSound()
        MCQuizObj.SoundOne = "Resources/Sounds/bonus.wav"
        MCQuizObj.SoundTwo = "Resources/Sounds/car.wav"
        Dim frm = Opened()

        frm.TxtFile.Text = Projects("Resources", "Sounds", "cuckoo.wav")
        ' Clicking button 1 and then button 2 leaves only the incorrect answer picked, so the
        ' correct answer keeps bonus.wav.
        frm.SoundRadioButton1.PerformClick()
        frm.SoundRadioButton2.PerformClick()
        Assert.Equal("bonus.wav", frm.Label1.Text)
        frm.Button2.PerformClick()

        Assert.Equal("Resources/Sounds/bonus.wav", MCQuizObj.SoundOne)
        Assert.Equal("Resources/Sounds/cuckoo.wav", MCQuizObj.SoundTwo)
    End Sub

    <Fact>
    Public Sub RemoveSoundClearsBothSounds()
        MCQuizObj.SoundOne = "Resources/Sounds/bonus.wav"
        MCQuizObj.SoundTwo = "Resources/Sounds/car.wav"
        Dim frm = Opened()
        Assert.Equal("car.wav", frm.Label2.Text)

        ' Remove clears both sounds, and OK then stores empty strings and closes.
        frm.Button3.PerformClick()
        frm.Button2.PerformClick()

        Assert.Equal("", MCQuizObj.SoundOne)
        Assert.Equal("", MCQuizObj.SoundTwo)
        Assert.False(frm.Visible)
    End Sub

    <Fact>
    Public Sub TheWindowPositionIsKeptAndAnOffScreenOneResets()
        ' A saved position with a negative x is treated as off screen, so the window opens at
        ' 10,10 instead.
        MC_Quiz_Maker_Suite.My.MySettings.Default.frmSoundLocation = New Point(-5, 40)
        Dim frm = Opened()
        Assert.Equal(New Point(10, 10), frm.Location)

        frm.Location = New Point(50, 60)
        frm.Button4.PerformClick()
        Assert.False(frm.Visible)
        ' Button4 saves the current position, and the next opening restores it.
        Assert.Equal(New Point(50, 60), MC_Quiz_Maker_Suite.My.MySettings.Default.frmSoundLocation)

        frm = Opened()
        Assert.Equal(New Point(50, 60), frm.Location)
        frm.Close()
    End Sub

End Class
