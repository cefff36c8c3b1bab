Imports GestIRlib

''' <summary>
''' TiStereoControl (006) as it runs: its Main, the firmware updater it starts and its exit.
''' </summary>
Public Class ProgramTests

    ''' <summary>
    ''' Main with /NOCHECK /DEBUG; Tools > Update firmware starts UpdFrwStereoCtrl.exe from the
    ''' program's folder with those switches, the port, language and brand, the form hidden until
    ''' it ends; File > Exit (Yes) on an edited project asks to save it (QueryToClose), saves it
    ''' where the user says and closes.
    ''' </summary>
    <Fact>
    Public Sub Main_UpdatesFirmware_ExitSavesTheProject()
        Dim file As String = Path.Combine(Path.GetTempPath(), "stereo_" & Guid.NewGuid.ToString("N") & ".xml")
        User.Run(Of TiStereoControl.frmMain)(
            Sub(form)
                Dim updater As Process = Nothing, hidden As Boolean
                AddHandler form.GestIRLib.OnupdFrwqInAction, Sub(running)
                                                                 If Not running Then Return
                                                                 hidden = Not form.Visible
                                                                 updater = User.Member(form.GestIRLib, "myProcessUpdFRW")
                                                                 updater.Kill()
                                                             End Sub
                User.Click(form.GestIRLib, "updfrw")
                Assert.True(hidden)
                Assert.True(form.Visible)
                Assert.Equal(Path.Combine(Path.GetDirectoryName(form.GetType().Assembly.Location), "UpdFrwStereoCtrl.exe"), updater.StartInfo.FileName)
                Assert.Equal({"/NOCHECK", "/D", "/COM=" & ModGen.glCommPort, "/L=ENG", "/BRAND=CALBERIX"}, updater.StartInfo.Arguments.Split({" "c}, StringSplitOptions.RemoveEmptyEntries))

                ModGen.glStereoCommand.Sorgente1.Descrizione = "DVD"
                Using user As New User(DialogResult.Yes, User.PickFile(file))
                    User.Click(form.GestIRLib, "esci1")
                    Assert.Equal(2, user.Messages.Count)
                End Using
            End Sub, "/NOCHECK", "/DEBUG")
        Try
            Assert.Contains("<Descrizione>DVD</Descrizione>", IO.File.ReadAllText(file))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

End Class
