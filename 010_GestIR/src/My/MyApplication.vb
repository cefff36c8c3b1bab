' Reads command-line switches at startup into shared Boolean flags. The main form's constructor
' later copies these flags into its embedded Main1 control, so they must be set before that form
' is built.
Namespace My
Partial Class MyApplication
    Public Shared glLog, glNoCheck, glNoCheckPlus As Boolean

    Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
        Dim Parms As String
        If e.CommandLine.Count > 0 Then
            For Each Parms In e.CommandLine

                ' UCase makes the match case-insensitive, so "/log" also counts. Unrecognised
                ' arguments are silently ignored, and a repeated switch just sets the same flag
                ' again.
                Select Case UCase(Parms)
                    Case "/LOG"
                        glLog = True
                    Case "/NOCHECK"
                        glNoCheck = True
                    Case "/NOCHECKPLUS"
                        glNoCheckPlus = True
                End Select
            Next
        End If
    End Sub
End Class

End Namespace
