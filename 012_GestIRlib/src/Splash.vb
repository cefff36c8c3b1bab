''' <summary>
''' Splash and About window of the library: shown (Show) while main_Load prepares the catalogue
''' and modally (ShowDialog) by the About command. It shows the program's title and version and
''' closes on OK, a click or Esc.
''' </summary>
Public Class Splash
    Inherits System.Windows.Forms.Form

    Private lblTitle As System.Windows.Forms.Label
    Private lblVersion As System.Windows.Forms.Label
    ''' <summary>
    ''' WithEvents is needed because Splash_Click lists cmdOK.Click in its Handles clause.
    ''' </summary>
    Private WithEvents cmdOK As System.Windows.Forms.Button

    ''' <summary>
    ''' Controls are built in code, not by a designer. The labels span 12 to 368 in a 380-wide
    ''' client area, leaving 12 pixels each side. The button at 152 with width 76 has its centre at
    ''' 190, which is half of 380.
    ''' </summary>
    Public Sub New()
        lblTitle = New System.Windows.Forms.Label
        lblVersion = New System.Windows.Forms.Label
        cmdOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold)
        lblTitle.SetBounds(12, 20, 356, 40)
        lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        lblVersion.SetBounds(12, 66, 356, 24)
        lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        cmdOK.SetBounds(152, 110, 76, 26)
        cmdOK.Text = "OK"
        ' With DialogResult set, a modal ShowDialog ends and returns OK when the button is
        ' pressed, even before the Click handler runs.
        cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Controls.Add(lblTitle)
        Me.Controls.Add(lblVersion)
        Me.Controls.Add(cmdOK)
        ' The same button serves as both Accept and Cancel, so Enter and Esc both press OK and
        ' close the form.
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdOK
        Me.ClientSize = New System.Drawing.Size(380, 150)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        ' With no control box there is no close button in the title bar, so OK, Enter, Esc and a
        ' click are the only ways to close it.
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "Splash"
        Me.ResumeLayout(False)
    End Sub

    Private Sub Splash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim title As String = My.Application.Info.Title
        ' An empty assembly title falls back to the assembly name, so the caption is never blank
        ' for that reason.
        If title = "" Then title = My.Application.Info.AssemblyName
        lblTitle.Text = title
        Me.Text = title
        lblVersion.Text = "GestIRlib " & Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString & _
                          " - " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor
    End Sub

    ''' <summary>
    ''' One handler serves both a click on the form surface and the OK button. Close works the same
    ''' whether the form was opened with Show or with ShowDialog.
    ''' </summary>
    Private Sub Splash_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click, cmdOK.Click
        Me.Close()
    End Sub
End Class
