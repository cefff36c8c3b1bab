' Reads command-line switches at startup into shared flags that the main form later copies into
' the IR library. Unrecognised arguments are ignored, and each flag stays False unless its switch
' appears.
Namespace My

    Partial Friend Class MyApplication

        Public Shared glLog As Boolean
        Public Shared glNoCheck As Boolean
        Public Shared glNoCheckPlus As Boolean
        Public Shared glDebugMode As Boolean

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            If e.CommandLine.Count > 0 Then
                For Each itm As String In e.CommandLine
                    ' UCase makes the match case-insensitive, so "/log" and "/Log" both count, and
                    ' a repeated switch just sets the same flag again.
                    Select Case UCase(itm)
                        Case "/LOG"
                            glLog = True
                        Case "/NOCHECK"
                            glNoCheck = True
                        Case "/NOCHECKPLUS"
                            glNoCheckPlus = True
                        Case "/DEBUG"
                            glDebugMode = True
                    End Select
                Next
            End If
        End Sub
    End Class


End Namespace
