Namespace My

    Partial Friend Class MyApplication

        ' Runs before the main window is made: the folders, first-run setup, the interface
        ' strings and the licence check.
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            SetFolders()
            PrepareRun()
        End Sub

    End Class

End Namespace
