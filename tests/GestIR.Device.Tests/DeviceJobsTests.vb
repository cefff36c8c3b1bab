Imports GestIRlib
Imports GestIRlib.TiTotalIRDataSetTableAdapters
Imports Janus.Windows.GridEX

''' <summary>
''' The IR device jobs of the catalogue library as GestIR (010) runs them: frmMain in Test mode
''' on its working catalogue, a remote learned through frmACQ (GoACQ) and a command tried from
''' the command grid (TRY, frmTest), on the simulated learner.
''' </summary>
Public Class DeviceJobsTests

    Public Sub New()
        Environment.SetEnvironmentVariable("GESTIR_SIM_TICKMS", "1")
        Environment.SetEnvironmentVariable("GESTIR_SIM_KEYS", "POWER")
        Environment.SetEnvironmentVariable("GESTIR_SIM_COMPORT", Nothing)
    End Sub

    ''' <summary>
    ''' frmMain loaded as 010 loads it, a type and brand added, and one remote learned with the
    ''' command POWER through the wizard (GoACQ); disposing it takes the rows out again.
    ''' </summary>
    Private NotInheritable Class LearnedRemote
        Implements IDisposable

        Public ReadOnly Main As New GestIRlib.frmMain
        Public ReadOnly IdRemote As Guid
        Private ReadOnly _host As New Form
        Private ReadOnly _idType As Guid = Guid.NewGuid
        Private ReadOnly _idBrand As Guid = Guid.NewGuid

        Public Sub New()
            Main.OperatingMode = GestIRlib.frmMain.enModeType.Test
            _host.Controls.Add(Main)
            ' Loaded as the host's Show loads it, without creating the window.
            Using New User(DialogResult.OK)
                User.Invoke(Main, "main_Load", Main, EventArgs.Empty)
            End Using
            Call New ANA_TYPE_DEVICETableAdapter With {.Connection = ModGen.glCNN}.Insert(_idType, "TV " & _idType.ToString)
            Call New ANA_BRANDTableAdapter With {.Connection = ModGen.glCNN}.Insert(_idBrand, "Acme", _idType)
            ModGen.glID_BRAND = _idBrand
            Dim model As String = "RC " & _idBrand.ToString
            Using New User(DialogResult.OK, Sub(f) PlayAcquisition(DirectCast(f, frmACQ), model))
                User.Invoke(Main, "GoACQ", False)
            End Using
            Dim table As New TiTotalIRDataSet.ANA_REMOTE_COMMANDDataTable
            Call New ANA_REMOTE_COMMANDTableAdapter With {.Connection = ModGen.glCNN}.FillByID_BRAND(table, _idBrand)
            Assert.Equal(1, table.Count)
            IdRemote = table(0).ID_REMOTE_COMMAND
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Call New ANA_COMMANDTableAdapter With {.Connection = ModGen.glCNN}.Delete4RemoteCommand(IdRemote)
            Call New ANA_REMOTE_COMMANDTableAdapter With {.Connection = ModGen.glCNN}.Delete4RemoteCommand(IdRemote)
            Call New ANA_BRANDTableAdapter With {.Connection = ModGen.glCNN}.Delete4Brand(_idBrand)
            Call New ANA_TYPE_DEVICETableAdapter With {.Connection = ModGen.glCNN}.Delete4TypeDevice(_idType)
            _host.Dispose()
        End Sub
    End Class

    ''' <summary>The user in the acquisition wizard: model, description, carrier, then POWER.</summary>
    Private Shared Sub PlayAcquisition(ByVal acq As frmACQ, ByVal model As String)
        If User.Ctl(acq, "grpStep0").Visible Then
            User.Ctl(acq, "txtModel").Text = model
            acq.NextStep()
        ElseIf User.Ctl(acq, "grpStep1").Visible Then
            User.Ctl(acq, "txtDescription").Text = "Living room"
            acq.NextStep()
        ElseIf acq.myCMDs.Any(Function(c) c.Valid) Then
            DirectCast(User.Ctl(acq, "cmdCancel"), Button).PerformClick()
        ElseIf User.Ctl(acq, "txtCommandName").Visible Then
            User.Ctl(acq, "txtCommandName").Text = "POWER"
            acq.NextStep()
        Else
            acq.NextStep()
        End If
    End Sub

    ''' <summary>
    ''' The user picks the remote and its command and presses TRY; returns what frmTest shows once
    ''' it has sent.
    ''' </summary>
    Private Shared Function TryCommand(ByVal main As GestIRlib.frmMain) As String
        Dim shown As String = Nothing
        Dim grid As GridEX = DirectCast(User.Member(main, "grdCommand"), GridEX)
        DirectCast(User.Member(main, "grdRemoteCommand"), GridEX).Row = 0
        grid.Row = 0
        Using New User(DialogResult.OK, Sub(f)
                                            shown = User.Ctl(f, "lblResult").Text
                                            DirectCast(User.Ctl(f, "cmdClose"), Button).PerformClick()
                                        End Sub)
            User.Invoke(main, "grdCommand_ColumnButtonClick", grid, New ColumnActionEventArgs(New GridEXColumn With {.Key = "TRY"}))
        End Using
        Return shown
    End Function

    ''' <summary>
    ''' New remote (GoACQ): the learned command is in the catalogue with the carrier the device
    ''' measured, its frequency and duty also on the remote.
    ''' </summary>
    <Fact>
    Public Sub Acquire_StoresCommandWithFrequencyAndDuty()
        Using learned As New LearnedRemote
            Dim table As New TiTotalIRDataSet.ANA_COMMANDDataTable
            Call New ANA_COMMANDTableAdapter With {.Connection = ModGen.glCNN}.FillByID_REMOTE_COMMAND(table, learned.IdRemote)
            Assert.Equal(1, table.Count)
            Assert.Equal("POWER", table(0).DESCRI)
            Dim param() As Byte = table(0).PARAM_DATA
            Assert.NotEqual(0, CInt(param(12)))
            Assert.Equal(CInt(param(12)), table(0).FREQUENCY)
            Assert.Equal(CInt(param(13)), table(0).DUTY)
            Dim remotes As New ANA_REMOTE_COMMANDTableAdapter With {.Connection = ModGen.glCNN}
            Assert.Equal(CInt(param(12)), CInt(remotes.GetFreq(learned.IdRemote)))
            Assert.Equal(CInt(param(13)), CInt(remotes.GetDuty(learned.IdRemote)))
        End Using
    End Sub

    ''' <summary>TRY sends the stored command; the device answers complete.</summary>
    <Fact>
    Public Sub Try_SendsStoredCommand_AnsweredComplete()
        Using learned As New LearnedRemote
            Dim shown As String = Nothing
            Assert.Equal({"POWER"}, User.Sent(Sub() shown = TryCommand(learned.Main)))
            Assert.Equal(ModGen.MakeMSGERR(GestIR.enAnswer.AnsComplete), shown)
        End Using
    End Sub

    ''' <summary>
    ''' TRY with no device on the configured port: the port stays closed and frmTest says so.
    ''' </summary>
    <Fact>
    Public Sub Try_PortClosed_ShowsPortError()
        Using learned As New LearnedRemote
            Environment.SetEnvironmentVariable("GESTIR_SIM_COMPORT", CStr(ModGen.glCommPort + 1))
            Dim notOpen As Object = User.Member(GetType(ModGen).Assembly.GetType("GestIRlib.My.Resources.Resources"), "NOTOPENPORT")
            Assert.Equal(CStr(notOpen), TryCommand(learned.Main))
        End Using
    End Sub

End Class
