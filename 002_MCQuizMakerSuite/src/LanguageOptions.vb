' Lets the user pick a language from the installed .NET cultures and open its QResource.xml in the
' NewXMLReader dialog. Two checked lists are filled in step: one holds display names and the other
' holds two-letter ISO codes, so an index in the first finds the code in the second. The handlers
' build a folder path under CommonApplicationFolder from that code and assign the chosen name and
' path to xmlLanguage and xmlFileName before the reader opens. One button requires the file to
' exist already, and the other can first create it from the built-in QEmergency resource.
Imports System.Globalization

Public Class LanguageOptions

    Private Sub LanguageOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ChangeInterface()

        Dim Culture As CultureInfo
        Dim NewCultures As CultureInfo()

        NewCultures = CultureInfo.GetCultures(CultureTypes.AllCultures)

        For Each Culture In NewCultures

            ' Skips any culture whose English name contains ')', as names with a region or script
            ' in parentheses do, such as "English (United States)"; plain names such as "English"
            ' are listed.
            If InStr(Culture.EnglishName, ")") = 0 Then

                CheckedListBox1.Items.Add(Culture.NativeName)

                ' The code is added in the same iteration as the name, so item i in each list
                ' belongs to the same culture; both OK handlers rely on this to map a chosen name
                ' to its code.
                CheckedListBox2.Items.Add(Culture.TwoLetterISOLanguageName)
 
            End If

        Next Culture

    End Sub

    Private Sub LanguageOptionsButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LanguageOptionsButton2.Click

        Dim objLanguage As NewXMLReader
        Dim objFileSystemObject As New Scripting.FileSystemObject
        Dim Language As String

        Language = CheckedListBox1.SelectedItem

        ' SelectedItem is Nothing when no row is selected, and VB string comparison treats Nothing
        ' as equal to vbNullString, so this catches the empty choice.
        If Language = vbNullString Then

            Dim Form As New MessageFormOK

            Dim xString = ResourcesManager.GetString("LOMessage2.Text")
            Form.Label1.Text = xString

            Form.ShowDialog()

            Exit Sub

        End If

        xmlLanguage = CheckedListBox1.SelectedItem
        ' Selecting the same index in the code list gives the ISO code of the chosen name; for
        ' example, the row "français" yields "fr" and the path
        ' ...\Tornenor\language\fr\QResource.xml.
        CheckedListBox2.SelectedIndex = CheckedListBox1.SelectedIndex

        Dim LangChosen As String = CheckedListBox2.SelectedItem
        xmlFileName = CommonApplicationFolder & "\Tornenor\language\" & LangChosen & "\QResource.xml"


        ' Stops with a message when no file exists yet for this language; LanguageOptionsButton6
        ' is the path that can create one.
        If objFileSystemObject.FileExists(xmlFileName) = False Then

            Dim Form As New MessageFormOK

            Dim xString = ResourcesManager.GetString("LOmessage1.Text")
            Form.Label1.Text = xString

            Form.ShowDialog()

            Exit Sub

        End If

        objLanguage = New NewXMLReader

        objLanguage.ShowDialog()


        ' ShowDialog is modal, so this form closes only after the reader dialog returns.
        Me.Close()

    End Sub

    Private Sub LanguageOptionsButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LanguageOptionsButton1.Click
        Me.Close()

    End Sub

    Private Sub LanguageOptionsButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LanguageOptionsButton3.Click


        Dim NewCultures As CultureInfo()
        Dim Culture As CultureInfo

        NewCultures = CultureInfo.GetCultures(CultureTypes.AllCultures)

        ' Only the name list is cleared and refilled, here with English names; the code list is
        ' appended to again, and the handlers read it by the first list's index.
        CheckedListBox1.Items.Clear()

        For Each Culture In NewCultures

            If InStr(Culture.EnglishName, ")") = 0 Then

                CheckedListBox1.Items.Add(Culture.EnglishName)

                CheckedListBox2.Items.Add(Culture.TwoLetterISOLanguageName)

            End If

        Next Culture


        ' The buttons are swapped so that the visible one switches back to native names.
        LanguageOptionsButton4.Visible = True
        LanguageOptionsButton3.Visible = False


    End Sub

    Private Sub LanguageOptionsButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LanguageOptionsButton4.Click

        Dim NewCultures As CultureInfo()
        Dim Culture As CultureInfo

        NewCultures = CultureInfo.GetCultures(CultureTypes.AllCultures)

        CheckedListBox1.Items.Clear()


        For Each Culture In NewCultures

            If InStr(Culture.EnglishName, ")") = 0 Then

                CheckedListBox1.Items.Add(Culture.NativeName)


                CheckedListBox2.Items.Add(Culture.TwoLetterISOLanguageName)

            End If

        Next Culture

        LanguageOptionsButton3.Visible = True
        LanguageOptionsButton4.Visible = False

    End Sub


    Private Sub ChangeInterface()

        Dim NewText As String = ""

        ' Each call looks up the key "<control name>.Text"; InterfaceChange returns the resource
        ' string without reading the NewText passed in, so passing the previous result has no
        ' effect.
        NewText = InterfaceChange("LanguageOptionsButton1.Text", NewText)
        LanguageOptionsButton1.Text = NewText
        NewText = InterfaceChange("LanguageOptionsButton2.Text", NewText)
        LanguageOptionsButton2.Text = NewText
        NewText = InterfaceChange("LanguageOptionsLabel1.Text", NewText)
        LanguageOptionsLabel1.Text = NewText
        NewText = InterfaceChange("LanguageOptionsButton3.Text", NewText)
        LanguageOptionsButton3.Text = NewText
        NewText = InterfaceChange("LanguageOptionsButton4.Text", NewText)
        LanguageOptionsButton4.Text = NewText
        NewText = InterfaceChange("LanguageOptionsButton6.Text", NewText)
        LanguageOptionsButton6.Text = NewText

        NewText = InterfaceChange("LOTitle.Text", NewText)
        Me.Text = NewText

    End Sub

    Private Sub LanguageOptionsLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LanguageOptionsLabel1.Click

    End Sub

    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged


        ' At most one language is checked, and the check mark follows the selection; with no
        ' selection, as when the list is cleared, none is checked.
        For i = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(i, False)
        Next i
        If CheckedListBox1.SelectedIndex > -1 Then CheckedListBox1.SetItemChecked(CheckedListBox1.SelectedIndex, True)


    End Sub

    Private Sub LanguageOptionsButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LanguageOptionsButton6.Click

        Dim objLanguage As NewXMLReader
        Dim objFileSystemObject As New Scripting.FileSystemObject
        Dim EmergencyFile As String = ""
        Dim Language As String

        Language = CheckedListBox1.SelectedItem

        If Language = vbNullString Then

            Dim Form As New MessageFormOK

            Dim xString = ResourcesManager.GetString("LOMessage2.Text")
            Form.Label1.Text = xString

            Form.ShowDialog()

            Exit Sub

        End If

        objLanguage = New NewXMLReader

        xmlLanguage = CheckedListBox1.SelectedItem

        CheckedListBox2.SelectedIndex = CheckedListBox1.SelectedIndex

        Dim LangChosen As String = CheckedListBox2.SelectedItem
        xmlFileName = CommonApplicationFolder & "\Tornenor\language\" & LangChosen & "\QResource.xml"

        ' When the file already exists, the reader opens at once and this form stays open
        ' afterwards, unlike on the creation path below.
        If objFileSystemObject.FileExists(xmlFileName) = True Then

            objLanguage.ShowDialog()

            Exit Sub

        End If


        If objFileSystemObject.FileExists(xmlFileName) = False Then

            Dim Form As New MessageForm

            Dim xString = ResourcesManager.GetString("LanguageOptionsMessage4.Text")
            Form.Label1.Text = xString

            ' FeedBack is reset before the question is shown, so a True left over from an earlier
            ' dialog cannot let the code go on; only a value set during this dialog counts.
            FeedBack = False

            Form.ShowDialog()

            If FeedBack = False Then

                Exit Sub

            End If

        End If


        ' CreateDirectory also makes any missing parent folders and does nothing if the folder
        ' already exists.
        My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\Tornenor\language\" & LangChosen)

        EmergencyFile = My.Resources.QEmergency

        ' Writes the built-in QEmergency template to the expected path, so the reader has a file
        ' to open.
        SaveNewXMLFile(EmergencyFile, xmlFileName)

        objLanguage.ShowDialog()


        Me.Close()
    End Sub

End Class
