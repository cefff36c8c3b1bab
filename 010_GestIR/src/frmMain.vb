''' <summary>
''' Sets the embedded Main1 control to test mode, passes it the startup flags and shows the
''' major.minor version in the title. Closing asks the user to confirm and is cancelled on No,
''' unless Main1 raises AppEnd with Forced true. The AppEnd handler stores that flag before calling
''' Close, so FormClosing can read it.
''' </summary>
Public Class frmMain
    Dim ForceClose As Boolean

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        Main1.OperatingMode = GestIRlib.frmMain.enModeType.Test
        Main1.Log = My.Application.glLog
        Main1.NoCheck = My.Application.glNoCheck
        Main1.NoCheckPlus = My.Application.glNoCheckPlus
        Text = "GestIR " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor
        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent()

    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not ForceClose Then
            If MsgBox(My.Resources.APPEND, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.WARNING) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub Main1_AppEnd1(ByVal Forced As Boolean) Handles Main1.AppEnd
        ForceClose = Forced
        Me.Close()
    End Sub

End Class
