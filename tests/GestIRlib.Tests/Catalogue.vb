Imports Mono.Data.Sqlite

''' <summary>
''' Test helper: a working catalogue copied from the template the library ships
''' (system/GestIR.bck beside GestIRlib.dll), as NewDB copies it.
''' </summary>
Friend NotInheritable Class Catalogue
    Implements IDisposable

    Public ReadOnly Path As String
    Public ReadOnly Connection As SqliteConnection

    Public Sub New()
        Dim template As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(GestIRlib.frmMain).Assembly.Location), "system", "GestIR.bck")
        Path = IO.Path.Combine(IO.Path.GetTempPath(), "GestIRtest_" & Guid.NewGuid.ToString("N") & ".mdb")
        File.Copy(template, Path)
        Connection = New SqliteConnection("Data Source=" & Path & ";Version=3")
        Connection.Open()
    End Sub

    Public Function Scalar(ByVal sql As String) As Object
        ' The library closes the shared connection after some dialogs (frmNew); reopen it.
        If Connection.State = ConnectionState.Closed Then Connection.Open()
        Using cmd As New SqliteCommand(sql, Connection)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Connection.Close()
        File.Delete(Path)
    End Sub
End Class
