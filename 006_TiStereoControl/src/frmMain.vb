''' <summary>
''' Hosts the GestIRLib control as the main window and configures it from the startup flags. On
''' close it asks the user to confirm, unless the library has requested a forced end. It lists any
''' selected IR commands before passing them to the library, and it hides while the firmware updater
''' runs.
''' </summary>
Public Class frmMain
    Dim ForceClose As Boolean
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        GestIRLib.OperatingMode = Global.GestIRlib.frmMain.enModeType.AppFromFile
        GestIRLib.Log = My.MyApplication.glLog
        GestIRLib.NoCheck = My.MyApplication.glNoCheck
        GestIRLib.NoCheckPlus = My.MyApplication.glNoCheckPlus
        GestIRLib.DebugMode = My.MyApplication.glDebugMode
        GestIRLib.Brand = Global.GestIRlib.frmMain.enBrand.WSTLBR
        ' The updater path is resolved next to the running assembly, so the executable must sit in
        ' the same folder.
        GestIRLib.FullPathUPDFrw = IO.Path.Combine(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location), "UpdFrwStereoCtrl.exe")
        Me.Text = "TiStereoControl " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only AppEnd sets ForceClose, so a forced end skips both the prompt and QueryToClose,
        ' while an unforced AppEnd still asks.
        If ForceClose = False Then
            Dim Result As MsgBoxResult = MsgBox(My.Resources.APPEND, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.WARNING)
            If Result = MsgBoxResult.No Then
                e.Cancel = True
            Else
                ' Runs only after the user answers Yes.
                GestIRLib.QueryToClose()
            End If
        End If
    End Sub

    Private Sub GestIRLib_AppEnd(ByVal Forced As Boolean) Handles GestIRLib.AppEnd
        ForceClose = Forced
        Me.Close()
    End Sub

    Private Sub GestIRLib_OnIrCmdSelected(ByVal IRCmdCollection As Microsoft.VisualBasic.Collection) Handles GestIRLib.OnIrCmdSelected
        Dim strCaption As String = ""
        ' An empty collection shows no message but is still passed to InsertIRCommand.
        If IRCmdCollection.Count > 0 Then
            For Each IRStruct As GestIRlib.IRCommand In IRCmdCollection
                strCaption = strCaption & IRStruct.CLID.ToString & " - " & IRStruct.Brand & " - " & IRStruct.Model & " - " & IRStruct.Name & vbCr
            Next
            MsgBox("ESPORAZIONE:" & vbCr & strCaption, MsgBoxStyle.Information, My.Resources.WARNING)
        End If
        GestIRLib.InsertIRCommand(IRCmdCollection)
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub GestIRLib_OnupdFrwqInAction(ByVal Action As Boolean) Handles GestIRLib.OnupdFrwqInAction
        If Action = True Then
            Me.Visible = False
            ' Mono hands the hide to the display only while messages are processed, and the
            ' library blocks until the updater exits.
            Application.DoEvents()
        Else
            Me.Visible = True
        End If
    End Sub
End Class
