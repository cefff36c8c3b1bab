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
    ''' Shows frmMain as 010 does, adds a type and brand and learns one remote with the command
    ''' POWER through the wizard; returns the host form (frmMain is its only control).
    ''' </summary>
    Private Shared Function LearnRemote(ByRef idRemote As Guid) As Form
        Dim host As New Form
        Dim main As New frmMain
        main.OperatingMode = frmMain.enModeType.Test
        host.Controls.Add(main)
        Using New UserRobot(Sub(f) f.Close())
            host.Show()
        End Using
        Dim types As New ANA_TYPE_DEVICETableAdapter With {.Connection = ModGen.glCNN}
        Dim brands As New ANA_BRANDTableAdapter With {.Connection = ModGen.glCNN}
        Dim idType = Guid.NewGuid, idBrand = Guid.NewGuid
        types.Insert(idType, "TV " & idType.ToString)
        brands.Insert(idBrand, "Acme", idType)
        ModGen.glID_BRAND = idBrand
        Dim model As String = "RC " & idBrand.ToString

        Using New UserRobot(Sub(f) PlayAcquisition(DirectCast(f, frmACQ), model))
            UserRobot.Invoke(main, "GoACQ", False)
        End Using
        Dim remotes As New ANA_REMOTE_COMMANDTableAdapter With {.Connection = ModGen.glCNN}
        Dim table As New TiTotalIRDataSet.ANA_REMOTE_COMMANDDataTable
        remotes.FillByID_BRAND(table, idBrand)
        Assert.Equal(1, table.Count)
        idRemote = table(0).ID_REMOTE_COMMAND
        Return host
    End Function

    ''' <summary>The user in the acquisition wizard: model, description, carrier, then POWER.</summary>
    Private Shared Sub PlayAcquisition(ByVal acq As frmACQ, ByVal model As String)
        If UserRobot.Ctl(acq, "grpStep0").Visible Then
            UserRobot.Ctl(acq, "txtModel").Text = model
            acq.NextStep()
        ElseIf UserRobot.Ctl(acq, "grpStep1").Visible Then
            UserRobot.Ctl(acq, "txtDescription").Text = "Living room"
            acq.NextStep()
        ElseIf acq.myCMDs.Any(Function(c) c.Valid) Then
            DirectCast(UserRobot.Ctl(acq, "cmdCancel"), Button).PerformClick()
        ElseIf UserRobot.Ctl(acq, "txtCommandName").Visible Then
            UserRobot.Ctl(acq, "txtCommandName").Text = "POWER"
            acq.NextStep()
        Else
            acq.NextStep()
        End If
    End Sub

    ''' <summary>
    ''' TRY on the command grid's current row; returns what frmTest shows once it has sent.
    ''' </summary>
    Private Shared Function TryCommand(ByVal host As Form, ByVal idRemote As Guid) As String
        Dim main As frmMain = DirectCast(host.Controls(0), frmMain)
        Dim shown As String = Nothing
        Dim grid As GridEX = DirectCast(UserRobot.Member(main, "grdCommand"), GridEX)
        UserRobot.Invoke(main, "LoadCommand", idRemote)
        grid.Row = 0
        Using New UserRobot(Sub(f)
                                shown = UserRobot.Ctl(f, "lblResult").Text
                                DirectCast(UserRobot.Ctl(f, "cmdClose"), Button).PerformClick()
                            End Sub)
            UserRobot.Invoke(main, "grdCommand_ColumnButtonClick", grid, New ColumnActionEventArgs(New GridEXColumn With {.Key = "TRY"}))
        End Using
        Return shown
    End Function

    ''' <summary>
    ''' New remote (GoACQ): the learned command is in the catalogue with the carrier the device
    ''' measured, its frequency and duty also on the remote.
    ''' </summary>
    <Fact>
    Public Sub Acquire_StoresCommandWithFrequencyAndDuty()
        Dim idRemote As Guid
        Dim host As Form = LearnRemote(idRemote)
        Try
            Dim commands As New ANA_COMMANDTableAdapter With {.Connection = ModGen.glCNN}
            Dim table As New TiTotalIRDataSet.ANA_COMMANDDataTable
            commands.FillByID_REMOTE_COMMAND(table, idRemote)
            Assert.Equal(1, table.Count)
            Assert.Equal("POWER", table(0).DESCRI)
            Dim param() As Byte = table(0).PARAM_DATA
            Assert.NotEqual(0, CInt(param(12)))
            Assert.Equal(CInt(param(12)), table(0).FREQUENCY)
            Assert.Equal(CInt(param(13)), table(0).DUTY)
            Dim remotes As New ANA_REMOTE_COMMANDTableAdapter With {.Connection = ModGen.glCNN}
            Assert.Equal(CInt(param(12)), CInt(remotes.GetFreq(idRemote)))
            Assert.Equal(CInt(param(13)), CInt(remotes.GetDuty(idRemote)))
        Finally
            host.Dispose()
        End Try
    End Sub

    ''' <summary>TRY sends the stored command; the device answers complete.</summary>
    <Fact>
    Public Sub Try_SendsStoredCommand_AnsweredComplete()
        Dim idRemote As Guid
        Dim host As Form = LearnRemote(idRemote)
        Try
            Assert.Equal(ModGen.MakeMSGERR(GestIR.enAnswer.AnsComplete), TryCommand(host, idRemote))
            Assert.Equal("POWER", ModGen.IRManager.LastSent)
        Finally
            host.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' TRY with no device on the configured port: the port stays closed and frmTest says so.
    ''' </summary>
    <Fact>
    Public Sub Try_PortClosed_ShowsPortError()
        Dim idRemote As Guid
        Dim host As Form = LearnRemote(idRemote)
        Try
            Environment.SetEnvironmentVariable("GESTIR_SIM_COMPORT", CStr(ModGen.glCommPort + 1))
            Dim shown As String = TryCommand(host, idRemote)
            Assert.Equal(CStr(UserRobot.Member(GetType(ModGen).Assembly.GetType("GestIRlib.My.Resources.Resources"), "NOTOPENPORT")), shown)
        Finally
            host.Dispose()
        End Try
    End Sub

End Class
