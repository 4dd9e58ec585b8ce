' Decides whether the program counts as registered and records the outcome in the RegisteredUser
' flag. RetrieveEntries reads a mail address and a code from lic.xml in the common application
' folder. It passes them, trimmed and with the code upper-cased, to RALRENORCheckKey, which
' compares the code with a key generated from the address and, for inputs without "@", with a key
' from the older generator. MonkeyRegCheck tries other sources in turn: first a saved Regkey
' setting plus a marker file in the Windows folder, then machine registry values checked by Form56
' together with a list file, and finally a session check.
Option Explicit On
Option Strict Off

Imports System.IO

Module mdlMCGCheck

    Const m_XMLPathSeperator As String = "/"
    ''' <summary>
    ''' Joined with the separator, these give XPath queries such as /Registration/MailAddress and
    ''' /Registration/Code.
    ''' </summary>
    Const m_XMLQuizStartElement As String = "Registration"
    Const m_XMLQuizElementQuizProperties As String = "Details"
    Const m_XMLMailAddress As String = "MailAddress"
    Const m_XMLCode As String = "Code"
    Const m_XMLRuns As String = "Runs"
    Const m_XMLUser As String = "User"

    'RALRENOR - Key algorythm
    Private Function RALRENORKeyGen(ByRef strIN_UsernameOrEmail As String) As String
    End Function
    'The Public function for more simple, better readable algorythm
    Public Function RALRENORCheckKey(ByRef strIN_UsernameOrEmail As String, ByRef strIN_SerialNumber As String) As Boolean
        ' A generated key only counts if it has dashes at positions 6 and 12, that is five
        ' characters, a dash, five more characters and a dash; the current generator is tried
        ' first for every input.
        Dim boolTemp As Boolean = False
        Dim strTemp As String = RALRENORKeyGen(strIN_UsernameOrEmail)
        If (Mid(strTemp, 6, 1) = "-") And (Mid(strTemp, 12, 1) = "-") Then
            If strTemp = strIN_SerialNumber Then
                boolTemp = True
                RegisteredUser = True
                Return boolTemp
            End If
        End If
        ' Only names without "@" get the older generator as a fallback; an address with "@" that
        ' fails the first test returns the default False and leaves RegisteredUser as it was.
        If InStr(strIN_UsernameOrEmail, "@") = 0 Then
            strTemp = OldRALRENORKeyGen(strIN_UsernameOrEmail)
            strTemp = Trim(strTemp)
            If Mid(strTemp, 6, 1) = "-" Then
                If Mid(strTemp, 12, 1) = "-" Then
                    If strTemp = strIN_SerialNumber Then
                        boolTemp = True
                        RegisteredUser = True
                        Return boolTemp
                    Else
                        boolTemp = False
                        Return boolTemp
                    End If
                Else
                    boolTemp = False
                End If
            Else
                boolTemp = False
            End If
            ' Reached only when a dash is missing; both failure paths end with False and a cleared
            ' RegisteredUser.
            RALRENORCheckKey = boolTemp
            If boolTemp Then
                RegisteredUser = True
            Else
                RegisteredUser = False
            End If
        End If
    End Function
    Public Function CheckIfProcede() As Boolean
    End Function
    ''' <summary>
    ''' The MailAddress and Code arguments are replaced by the values read from the file before the
    ''' check runs.
    ''' </summary>
    Public Function RetrieveEntries(ByVal MailAddress As String, ByVal Code As String, ByVal User As String) As Boolean
        Dim fs2 As New Scripting.FileSystemObjectClass
        Dim objXMLRoot As System.Xml.XmlNode
        Dim boolValidKey As Boolean
        'The XmlDocument holds the Xml-Structure to process the Xml-File
        Dim objXMlDoc As New System.Xml.XmlDocument
        'Declare the root element
        Dim strXMLRoot As String = m_XMLPathSeperator & m_XMLQuizStartElement & m_XMLPathSeperator
        Try
            'Load the Xml into objXMlDoc
            If fs2.FileExists(CommonApplicationFolder & "\Tornenor\lic.xml") Then
                ' A missing MailAddress or Code node leaves objXMLRoot as Nothing, so reading
                ' InnerText throws, and the Catch turns that into False with RegisteredUser
                ' cleared.
                objXMlDoc.Load(CommonApplicationFolder & "\Tornenor\lic.xml")
                'Retrieve the values needed to check the key
                objXMLRoot = objXMlDoc.SelectSingleNode(strXMLRoot & m_XMLMailAddress)
                MailAddress = objXMLRoot.InnerText
                objXMLRoot = objXMlDoc.SelectSingleNode(strXMLRoot & m_XMLCode)
                Code = objXMLRoot.InnerText
            Else
                RegisteredUser = False
                Return False
            End If
        Catch
            RegisteredUser = False
            Return False
        End Try
        'Check the key
        Dim LA As String = Trim(MailAddress)
        ' Only the code is upper-cased; the address keeps its case.
        Dim LC As String = Trim(UCase(Code))
        boolValidKey = RALRENORCheckKey(LA, LC)
        If boolValidKey Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function OldRALRENORKeyGen(ByRef strIN_UsernameOrEmail As String) As String
    End Function

    Private Function MonkeyRegCheck() As Boolean
        Dim strFileSize As String
        Dim strVarTemp As String = ""
        Dim fs2 As New Scripting.FileSystemObjectClass
        ' Starts unregistered; only the marker-file and list-file tests below set it True.
        RegisteredUser = False

        Dim strVersion As String, boolEntriesGood As Boolean, strTemp As String
        ' The default "xxx" marks a missing Regkey setting and skips straight to the registry
        ' checks.
        strVersion = GetSetting("Multiple Choice", "Version", "Regkey", "xxx")
        If strVersion = "xxx" Then GoTo No_Regkey_No_Look

        strTemp = "No"
        ' Passing "No" falls through to the Case Else test in IsOldStillCorrect, which inspects
        ' the saved setting itself.
        strTemp = IsOldStillCorrect(strTemp)
        If strTemp = "No" Then
            RegisteredUser = False
            GoTo No_Regkey_No_Look
        End If

        Dim strTempData As String, strFolder As String, fi As FileInfo, sr As StreamReader
        strFolder = System.Environment.GetEnvironmentVariable("windir")
        ' Now we check the fileproperties
        fi = New FileInfo(strFolder & "\mctt.vbx")
        If fi.Exists Then
            strFileSize = fi.Length.ToString
            ' Under Option Strict Off the length string is compared as a number, so the file must
            ' be exactly 71 bytes and contain the marker text for this path to pass.
            If strFileSize = 71 Then ' We want a file of 71 Bytes, no more no less
                sr = fi.OpenText
                strTempData = sr.ReadToEnd
                sr.Close()
                If InStr(strTempData, "-2E0-809-908-0E2-") > 0 Then
                    RegisteredUser = True
                    Exit Function
                End If
            End If
        End If

No_Regkey_No_Look:
        ' Check the Registry Keys
        Dim strRegistered As String, strRegKey As String
        strRegistered = ""
        strRegKey = ""
        RegisteredUser = False
        ' An absent value gives "xxx" and an empty one is mapped to "xxx", so both pass through
        ' the empty If branch to the session check.
        strRegistered = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\TorneNor\MC Quiz Maker Global\", "Registered", "xxx")
        If strRegistered = "" Then strRegistered = "xxx"
        If strRegistered = "xxx" Then
        Else
            strRegKey = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\TorneNor\MC Quiz Maker Global\", "RegKey", "xxx")
            If strRegKey = "" Then strRegKey = "xxx"
            If strRegKey = "xxx" Then GoTo No_Registry_Look
            ' After the entries pass, RegisteredUser becomes True only when QuizTypeNames.mc
            ' exists, is not 32 bytes long and contains MCQ; a missing list file or a 32-byte one
            ' ends the check without trying the session entries.
            boolEntriesGood = Form56.ExamineEntries(strRegKey, strRegistered)
            If boolEntriesGood Then
                strFolder = Application.StartupPath & "\List\QuizTypeNames.mc"
                If fs2.FileExists(strFolder) Then
                    Dim fi1 As FileInfo
                    ' Now we check the filesize
                    fi1 = New FileInfo(strFolder)
                    If fi1.Exists Then
                        strFileSize = fi1.Length.ToString
                        If strFileSize <> "32" Then ' We want any size but 32 Bytes
                            Dim sr1 As StreamReader
                            sr1 = fi1.OpenText
                            strTempData = sr1.ReadToEnd
                            sr1.Close()
                            If InStr(strTempData, "MCQ") > 0 Then RegisteredUser = True
                        End If
                        Exit Function
                    End If
                Else
                    Exit Function
                End If
            Else
                Exit Function
            End If
        End If
No_Registry_Look:
        ' The result of CheckIfProcede is discarded; here only the session entries from Form56
        ' affect the flag, and CBool converts the returned string, so it must read as a Boolean
        ' value such as "True" or "False".
        CheckIfProcede()
        strVarTemp = Form56.CheckSessionEntries(strVarTemp)
        If Not CBool(strVarTemp) Then RegisteredUser = False
    End Function
    ''' <summary>
    ''' The two literal cases return "No". Any other argument checks the saved Regkey setting and
    ''' returns "Yes" only if its 5th character is 3, its 11th is 6 and its 15th is Z in either
    ''' case; for example, a setting with 4 at position 5 jumps to NotCorrect and yields "No".
    ''' </summary>
    Private Function IsOldStillCorrect(ByVal Yes As String) As String
        Dim AC As String, AD As String, answer As String, AE As String
        AC = "No"
        Select Case LCase(Yes)
            Case "5pg73-g4ks6-c8z2f"
            Case "e4g33-aska6-c8z2f"
            Case Else
                Dim strVersion As String
                strVersion = GetSetting("Multiple Choice", "Version", "Regkey", "xxx")
                AD = "3"
                AE = Mid(strVersion, 5, 1)
                If AE <> AD Then GoTo NotCorrect
                AD = "6"
                AE = Mid(strVersion, 11, 1)
                If AE <> AD Then GoTo NotCorrect
                AD = "Z"
                answer = "z"
                AE = Mid(strVersion, 15, 1)
                If AE <> AD And AE <> answer Then GoTo NotCorrect
                AC = "Yes"
NotCorrect:
        End Select
        Return AC
    End Function

End Module
