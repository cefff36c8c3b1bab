<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.Main1 = New GestIRlib.frmMain
        Me.SuspendLayout()
        '
        'Main1
        '
        Me.Main1.DebugMode = False
        resources.ApplyResources(Me.Main1, "Main1")
        Me.Main1.FolderBckDB = "system"
        Me.Main1.FolderName = Nothing
        Me.Main1.FullPathUPDFrw = Nothing
        Me.Main1.Log = False
        Me.Main1.MaxCommandSelected = "0"
        Me.Main1.Name = "Main1"
        Me.Main1.NoCheck = False
        Me.Main1.NoCheckPlus = False
        '
        'frmMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Main1)
        Me.Name = "frmMain"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Main1 As GestIRlib.frmMain
End Class
