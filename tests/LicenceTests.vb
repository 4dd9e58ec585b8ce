''' <summary>
''' Checks that every licence file and key tried here is turned down and leaves RegisteredUser
''' False.
''' </summary>
Public Class LicenceTests

    Public Sub New()
        TestSetup.Ready()
        RegisteredUser = False
    End Sub

    <Fact>
    Public Sub RetrieveEntriesRefusesEveryLicenceFile()
        Dim lic = Common("Tornenor", "lic.xml")
        Try
            ' The cases are no lic.xml, an address without a code, and an address with a made-up
            ' code. Finally deletes the file so later tests see none.
            For Each content In {Nothing,
                                 "<Registration><MailAddress>user@example.com</MailAddress></Registration>",
                                 "<Registration><MailAddress>user@example.com</MailAddress><Code>ABCDE-FGHIJ-KLMNO</Code></Registration>"}
                If content IsNot Nothing Then File.WriteAllText(lic, content)
                Assert.False(RetrieveEntries("", "", ""), If(content, "no lic.xml"))
                Assert.False(RegisteredUser)
            Next
        Finally
            File.Delete(lic)
        End Try
    End Sub

    <Fact>
    Public Sub RALRENORCheckKeyRefusesANameAndAnAddress()
        ' A name and an address are each tried with a key and with an empty key.
        For Each user In {"Jane Smith", "jane@example.com"}
            Assert.False(RALRENORCheckKey(user, "ABCDE-FGHIJ-KLMNO"), user)
            Assert.False(RALRENORCheckKey(user, ""), user)
        Next
        Assert.False(RegisteredUser)
    End Sub

End Class
