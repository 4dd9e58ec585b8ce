''' <summary>
''' The registration form's checks that mdlMCGCheck calls. Both go through the key check of
''' mdlMCGCheck and report a registration only when it passes.
''' </summary>
Public Class Form56
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True when RegKey is the key of the registered name or address.
    ''' </summary>
    Public Function ExamineEntries(ByVal RegKey As String, ByVal Registered As String) As Boolean
        Return RALRENORCheckKey(Registered, RegKey)
    End Function

    ''' <summary>
    ''' The session check's answer, "True" or "False".
    ''' </summary>
    Public Function CheckSessionEntries(ByVal Value As String) As String
        Return CStr(CheckIfProcede())
    End Function

End Class
