Imports GestIRlib

''' <summary>
''' The stereo-project jobs of the catalogue library as TiStereoControl (006) runs them: its main
''' form hosting frmMain in AppFromFile mode, commands learned on the simulated IR device.
''' </summary>
Public Class StereoProjectTests

    Public Sub New()
        Environment.SetEnvironmentVariable("GESTIR_SIM_TICKMS", "1")
        Environment.SetEnvironmentVariable("GESTIR_SIM_COMPORT", Nothing)
    End Sub

    ''' <summary>Shows 006's main form; returns the library control it hosts.</summary>
    Private Shared Function Start(ByRef host As TiStereoControl.frmMain) As GestIRlib.frmMain
        host = New TiStereoControl.frmMain
        Using New User(DialogResult.OK)
            host.Show()
            Application.DoEvents()
        End Using
        Return host.GestIRLib
    End Function

    ''' <summary>
    ''' Puts a command learned from the simulated remote in a slot, as UpdateStereoCommand does
    ''' with a catalogue command.
    ''' </summary>
    Private Shared Sub Learn(ByVal slot As cCommandStereo, ByVal key As String)
        Dim ir As GestIR.IRManager = ModGen.IRManager
        Environment.SetEnvironmentVariable("GESTIR_SIM_KEYS", key)
        Dim par As Array = Nothing, raw As Array = Nothing, parOut As Array = Nothing, dataOut As Array = Nothing
        ir.ComPort = 1
        Assert.True(ir.OpenComm())
        ir.ReqSignalMem()
        ir.ReqSignalDlbMem()
        ir.ReqAskPar(par)
        ir.ReqAskData(raw)
        Assert.Equal(GestIR.enAnswer.AnsComplete, ir.MakeMap(par, raw, parOut, dataOut))
        ir.CloseComm()
        slot.CLSID = Guid.NewGuid
        slot.Tipo = "Stereo"
        slot.Marca = "Acme"
        slot.Modello = "RC-" & key
        slot.Comando = key
        slot.Descrizione = key & " key"
        slot.ParamData = DirectCast(parOut, Byte())
        slot.RowData = DirectCast(dataOut, Byte())
        slot.Freq = slot.ParamData(12)
        slot.Duty = slot.ParamData(13)
        slot.Potenza = 7
        slot.Delay = 1
        slot.Valid = True
    End Sub

    ''' <summary>A string of the library's table (My.Resources of 012).</summary>
    Private Shared Function Text(ByVal main As GestIRlib.frmMain, ByVal name As String) As String
        Return New Resources.ResourceManager("GestIRlib.Resources", main.GetType().Assembly).GetString(name)
    End Function

    ''' <summary>A project with commands in the ON event and in source 2's events.</summary>
    Private Shared Sub MakeProject(ByVal main As GestIRlib.frmMain)
        ModGen.glStereoCommand = New cStereoCommand
        With ModGen.glStereoCommand
            .Sorgente2.Descrizione = "DVD"
            Learn(.Evento_ON.evCommand1, "POWER")
            Learn(.Evento_ON.evCommand2, "VOL_UP")
            Learn(.Sorgente2.CommandEvent.evCommand1, "PLAY")
            Learn(.Sorgente2.CycleEvent.evCommand3, "NEXT")
        End With
        User.Invoke(main, "GetSteroCommandNumber")
    End Sub

    ''' <summary>Every source description and the 40 command slots, as text.</summary>
    Private Shared Function Snapshot(ByVal main As GestIRlib.frmMain) As List(Of String)
        Dim g = ModGen.glStereoCommand
        Dim lines As New List(Of String) From {g.Sorgente1.Descrizione, g.Sorgente2.Descrizione, g.Sorgente3.Descrizione, g.Sorgente4.Descrizione}
        For i As Integer = 1 To 40
            Dim c As cCommandStereo = User.Invoke(main, "getCommandStereo", i)
            If c.Valid Then
                lines.Add(String.Join("|", i, c.CLSID, c.Ordine, c.Tipo, c.Marca, c.Modello, c.Comando, c.Descrizione, c.Freq, c.Duty,
                                      Convert.ToBase64String(c.ParamData), Convert.ToBase64String(c.RowData), c.Potenza, c.Delay))
            Else
                lines.Add(i & "|" & c.Ordine)
            End If
        Next
        Return lines
    End Function

    ''' <summary>
    ''' Save (MakeXMLPrjStereo) then open (ReadXMLPrjStereo) of a stereo project gives back the
    ''' same sources, commands and events, the Base64 parameter and raw data included; a source
    ''' description edited in its grid names the source in the tree.
    ''' </summary>
    <Fact>
    Public Sub SavedProject_OpensWithSameSourcesCommandsAndEvents()
        Dim host As TiStereoControl.frmMain = Nothing
        Dim main As GestIRlib.frmMain = Start(host)
        Dim file As String = Path.Combine(Path.GetTempPath(), "stereo_" & Guid.NewGuid.ToString("N") & ".xml")
        Try
            MakeProject(main)
            Dim saved As List(Of String) = Snapshot(main)
            User.Invoke(main, "MakeXMLPrjStereo", file)
            Assert.Contains("<Param_Data>" & Convert.ToBase64String(ModGen.glStereoCommand.Evento_ON.evCommand1.ParamData) & "</Param_Data>", IO.File.ReadAllText(file))

            ModGen.glStereoCommand = New cStereoCommand
            Assert.True(CBool(User.Invoke(main, "ReadXMLPrjStereo", file)))
            Assert.Equal(saved, Snapshot(main))

            ' A description edited in the source's grid names the source in the tree, braces and all.
            Dim tree As TreeView = main.Controls.Find("TWStereo", True)(0)
            Dim descri As Janus.Windows.GridEX.GridEX = main.Controls.Find("grdStereoDescri", True)(0)
            User.Invoke(main, "GetSteroCommandNumber")
            tree.SelectedNode = tree.Nodes("NSOURCE2")
            User.Invoke(main, "LoadGRDStereoConfig", "NSOURCE2")
            descri.CurrentRow.Cells("descri").Value = "DVD {HD}"
            User.Invoke(main, "grdStereoDescri_CellUpdated", descri, Nothing)
            Assert.Equal("DVD {HD} (1,1)", tree.Nodes("NSOURCE2").Text)
        Finally
            IO.File.Delete(file)
            host.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' A damaged project file (cut short, without its key, with parameter data that is not
    ''' Base64) is refused with the open error and the read reports failure; opened from the menu,
    ''' it leaves the edited project unsaved.
    ''' </summary>
    <Fact>
    Public Sub DamagedProjectFile_IsRefusedWithItsError()
        Dim host As TiStereoControl.frmMain = Nothing
        Dim main As GestIRlib.frmMain = Start(host)
        Dim file As String = Path.Combine(Path.GetTempPath(), "stereo_" & Guid.NewGuid.ToString("N") & ".xml")
        Try
            MakeProject(main)
            User.Invoke(main, "MakeXMLPrjStereo", file)
            Dim good As String = IO.File.ReadAllText(file)
            Dim param As String = Convert.ToBase64String(ModGen.glStereoCommand.Evento_ON.evCommand1.ParamData)
            For Each damaged As String In {good.Substring(0, good.Length \ 2),
                                           good.Replace("<Key>TISTEREOCONTROL</Key>", ""),
                                           good.Replace(param, "not*base64")}
                IO.File.WriteAllText(file, damaged, System.Text.Encoding.Unicode)
                Using user As New User(DialogResult.OK)
                    Assert.False(CBool(User.Invoke(main, "ReadXMLPrjStereo", file)))
                    Assert.Single(user.Messages)
                    Assert.StartsWith(Text(main, "ERROROPENPRJSTREO"), user.Messages(0))
                End Using
            Next

            ' Opened from the menu, not saved first (No): the edits stay unsaved when the read fails.
            ModGen.glStereoCommand.Saved = False
            Using user As New User(DialogResult.No, User.PickFile(file))
                User.Invoke(main, "apriStereoPrj_Click", Nothing, Nothing)
                Assert.Equal(2, user.Messages.Count)
            End Using
            Assert.False(ModGen.glStereoCommand.Saved)
        Finally
            IO.File.Delete(file)
            host.Dispose()
        End Try
    End Sub

    ''' <summary>The result frmTest shows for the handler's download or event test, answered Yes.</summary>
    Private Shared Function Played(ByVal main As GestIRlib.frmMain, ByVal handler As String) As String
        Dim shown As String = Nothing
        Using New User(DialogResult.Yes, Sub(f)
                                             shown = f.Controls.Find("lblResult", True)(0).Text
                                             f.Close()
                                         End Sub)
            User.Invoke(main, handler, Nothing, Nothing)
        End Using
        Return shown
    End Function

    ''' <summary>
    ''' Download to the controller (dwnctrl, Yes): frmTest stores every event's commands in the
    ''' device, which then plays the ON event and source 2's command event.
    ''' </summary>
    <Fact>
    Public Sub Download_StoresTheEventsInTheController()
        Dim host As TiStereoControl.frmMain = Nothing
        Dim main As GestIRlib.frmMain = Start(host)
        Try
            MakeProject(main)
            Assert.Equal(ModGen.MakeMSGERR(GestIR.enAnswer.AnsComplete), Played(main, "dwnctrl_Click"))

            Dim ir As GestIR.IRManager = ModGen.IRManager
            Assert.True(ir.OpenComm())
            Assert.Equal({"POWER", "VOL_UP", "PLAY", "NEXT"}, User.Sent(Sub()
                                                                  Assert.Equal(GestIR.enAnswer.AnsComplete, ir.ReqTestCmdExt(1, 1, 2, 0))
                                                                  Assert.Equal(GestIR.enAnswer.AnsComplete, ir.ReqTestCmdExt(4, 2, 1, 0))
                                                                  Assert.Equal(GestIR.enAnswer.AnsComplete, ir.ReqTestCmdExt(3, 2, 1, 0))
                                                              End Sub))
            ir.CloseComm()
        Finally
            host.Dispose()
        End Try
    End Sub

    ''' <summary>A catalogue command learned from the simulated remote, as SELECTED_COMMAND holds it.</summary>
    Private Shared Function Selected(ByVal key As String) As DataRow
        Dim c As New cCommandStereo
        Learn(c, key)
        Return New TiTotalIRDataSet.SELECTED_COMMANDDataTable().Rows.Add(c.Modello, c.CLSID, c.Tipo, c.Marca, c.Comando, False, c.ParamData, c.RowData, c.Freq, c.Duty)
    End Function

    ''' <summary>
    ''' The ON event filled from its grid (a command goes to the current row's slot, the reloaded
    ''' grid moves to the next free one), its second command moved up with UP and back with DOWN,
    ''' then the event test (cmdTestEventi) plays it on the device.
    ''' </summary>
    <Fact>
    Public Sub EventTest_PlaysTheSelectedEvent()
        Dim host As TiStereoControl.frmMain = Nothing
        Dim main As GestIRlib.frmMain = Start(host)
        Try
            ModGen.glStereoCommand = New cStereoCommand
            Dim tree As TreeView = main.Controls.Find("TWStereo", True)(0)
            Dim grid As Janus.Windows.GridEX.GridEX = main.Controls.Find("grdEventStereo", True)(0)
            tree.SelectedNode = tree.Nodes("NON")
            User.Invoke(main, "LoadGRDStereoConfig", "NON")
            For Each key As String In {"POWER", "VOL_UP"}
                Assert.True(CBool(User.Invoke(main, "UpdateStereoCommand", Selected(key))))
                User.Invoke(main, "LoadGRDStereoConfig", "NON")
            Next
            Dim ev As cStereoEvent = ModGen.glStereoCommand.Evento_ON
            Assert.Equal({"POWER", "VOL_UP"}, {ev.evCommand1.Comando, ev.evCommand2.Comando})
            Assert.Equal(4, grid.RowCount)

            For Each move As String In {"UP", "DOWN"}
                grid.Row = If(move = "UP", 1, 0)
                User.Invoke(main, "grdEventStereo_ColumnButtonClick", grid, New Janus.Windows.GridEX.ColumnActionEventArgs(grid.RootTable.Columns(move)))
                Assert.Equal(If(move = "UP", {"VOL_UP", "POWER"}, {"POWER", "VOL_UP"}), {ev.evCommand1.Comando, ev.evCommand2.Comando})
                Assert.Equal("VOL_UP", grid.CurrentRow.Cells("command").Value)
            Next

            Dim shown As String = Nothing
            Assert.Equal({"POWER", "VOL_UP"}, User.Sent(Sub() shown = Played(main, "cmdTestEventi_Click")))
            Assert.Equal(ModGen.MakeMSGERR(GestIR.enAnswer.AnsComplete), shown)
        Finally
            host.Dispose()
        End Try
    End Sub

End Class
