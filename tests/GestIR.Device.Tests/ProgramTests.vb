''' <summary>
''' GestIR (010) as it runs: its Main, the library it hosts and its exit.
''' </summary>
Public Class ProgramTests

    ''' <summary>
    ''' Main with /NOCHECK shows the main form hosting the library in Test mode on its working
    ''' catalogue, the switch passed on; File > Exit asks first: No keeps the program open, Yes
    ''' closes it.
    ''' </summary>
    <Fact>
    Public Sub Main_StartsInTestMode_ExitAsksFirst()
        User.Run(Of GestIR.frmMain)(
            Sub(form)
                Dim main As GestIRlib.frmMain = User.Member(form, "Main1")
                Assert.Equal(GestIRlib.frmMain.enModeType.Test, main.OperatingMode)
                Assert.True(main.NoCheck)
                Assert.Equal(ConnectionState.Open, GestIRlib.ModGen.glCNN.State)
                Dim append As String = User.Member(form.GetType().Assembly.GetType("GestIR.My.Resources.Resources"), "APPEND")
                For Each answer As DialogResult In {DialogResult.No, DialogResult.Yes}
                    Using user As New User(answer)
                        User.Click(main, "esci1")
                        Assert.Equal({append}, user.Messages)
                    End Using
                    Assert.Equal(answer = DialogResult.No, form.Visible)
                Next
            End Sub, "/NOCHECK")
    End Sub

End Class
