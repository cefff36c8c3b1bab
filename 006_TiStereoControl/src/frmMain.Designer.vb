<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.GestIRLib = New GestIRlib.frmMain()
        Me.FrmMain1 = New GestIRlib.frmMain()
        Me.SuspendLayout()
        '
        'GestIRLib
        '
        Me.GestIRLib.DebugMode = False
        resources.ApplyResources(Me.GestIRLib, "GestIRLib")
        Me.GestIRLib.FolderBckDB = "system"
        Me.GestIRLib.FolderName = Nothing
        Me.GestIRLib.FullPathUPDFrw = Nothing
        Me.GestIRLib.Log = False
        Me.GestIRLib.MaxCommandSelected = "0"
        Me.GestIRLib.Name = "GestIRLib"
        Me.GestIRLib.NoCheck = False
        Me.GestIRLib.NoCheckPlus = False
        '
        'FrmMain1
        '
        Me.FrmMain1.DebugMode = False
        resources.ApplyResources(Me.FrmMain1, "FrmMain1")
        Me.FrmMain1.FolderBckDB = "system"
        Me.FrmMain1.FolderName = Nothing
        Me.FrmMain1.FullPathUPDFrw = Nothing
        Me.FrmMain1.Log = False
        Me.FrmMain1.MaxCommandSelected = "0"
        Me.FrmMain1.Name = "FrmMain1"
        Me.FrmMain1.NoCheck = False
        Me.FrmMain1.NoCheckPlus = False
        '
        'frmMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GestIRLib)
        Me.Name = "frmMain"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GestIRLib As GestIRlib.frmMain
    Friend WithEvents FrmMain1 As GestIRlib.frmMain

End Class
