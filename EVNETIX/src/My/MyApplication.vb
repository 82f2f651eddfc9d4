' At startup, stores the first command-line argument, if present and non-empty, as the project
' file name in modProject.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            If e.CommandLine.Count > 0 Then
                If e.CommandLine(0) <> "" Then Global.EVNETIX.modProject.FileName = e.CommandLine(0)
            End If
        End Sub

    End Class

End Namespace
