''' <summary>
''' The main window: one button for each screen.
''' </summary>
Public Class FrmMain

    ''' <summary>
    ''' The button captions come from the interface strings, so they follow the interface language
    ''' loaded at start.
    ''' </summary>
    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BtnSounds.Text = InterfaceChange("frmSounds.Text", "")
        BtnLanguages.Text = InterfaceChange("LOTitle.Text", "")
    End Sub

    ''' <summary>
    ''' Each button opens its screen modally, so the main window waits until that screen closes.
    ''' </summary>
    Private Sub BtnSounds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSounds.Click
        Dim frm As New FrmSound
        frm.ShowDialog()
    End Sub

    Private Sub BtnLanguages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLanguages.Click
        Dim frm As New LanguageOptions
        frm.ShowDialog()
    End Sub

End Class
