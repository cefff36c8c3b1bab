Imports GestIRlib
Imports GestIRlib.TiTotalIRDataSetTableAdapters

''' <summary>
''' The catalogue's table adapters on a catalogue made from the shipped template, called in the
''' order frmMain and frmNew call them.
''' </summary>
Public Class CatalogueAdaptersTests

    Private Shared Function Adapter(Of T As {TableAdapterBase, New})(ByVal cat As Catalogue) As T
        Dim a As New T
        a.Connection = cat.Connection
        Return a
    End Function

    ''' <summary>
    ''' New type and brand (frmNew), new remote control with its carrier (GoACQ), a learned
    ''' command; the grids' fills by brand and remote; a rename written back as UpdateData does;
    ''' then the deletes as eliminaTLC_Click and eliminaMarche2_Click do them.
    ''' </summary>
    <Fact>
    Public Sub BrandRemoteAndCommand_AddedRenamedAndDeleted()
        Using cat As New Catalogue
            Dim types = Adapter(Of ANA_TYPE_DEVICETableAdapter)(cat)
            Dim brands = Adapter(Of ANA_BRANDTableAdapter)(cat)
            Dim remotes = Adapter(Of ANA_REMOTE_COMMANDTableAdapter)(cat)
            Dim commands = Adapter(Of ANA_COMMANDTableAdapter)(cat)
            Dim ds As New TiTotalIRDataSet
            Dim idType = Guid.NewGuid, idBrand = Guid.NewGuid, idRemote = Guid.NewGuid, idCmd = Guid.NewGuid

            types.Insert(idType, "TV")
            brands.Insert(idBrand, "Acme", idType)
            remotes.Insert(idRemote, "RC-1", "Living room", idBrand, "")
            remotes.UpdateParam4ID_REMOTE_COMMAND(38, 33, idRemote)
            commands.Insert(idCmd, "POWER", idRemote, New Byte() {1, 2, 3}, New Byte() {4, 5}, 38, 33, False)

            Assert.Equal("TV", types.GetDescri4BRAND(idBrand))
            Assert.Equal("Acme", brands.FillByID_BRAND(idBrand))
            Assert.Equal(38, CInt(remotes.GetFreq(idRemote)))
            Assert.Equal(1, remotes.FillByID_BRAND(ds.ANA_REMOTE_COMMAND, idBrand))
            Assert.Equal(0, remotes.FillByID_BRAND(New TiTotalIRDataSet.ANA_REMOTE_COMMANDDataTable, Guid.NewGuid))
            Assert.Equal(1, commands.FillByID_REMOTE_COMMAND(ds.ANA_COMMAND, idRemote))
            Assert.Equal(New Byte() {1, 2, 3}, ds.ANA_COMMAND(0).PARAM_DATA)
            Assert.Equal(1, commands.GetNumCMDbyFreqDuty(38, 33, idRemote))

            ' Rename in the grid, written back by UpdateData.
            types.Fill(ds.ANA_TYPE_DEVICE)
            brands.Fill(ds.ANA_BRAND)
            ds.ANA_BRAND(0).DESCRI = "Acme Corp"
            ds.ANA_REMOTE_COMMAND(0).MODEL = "RC-2"
            ds.ANA_COMMAND(0).DESCRI = "ON/OFF"
            brands.Update(ds.ANA_BRAND)
            remotes.Update(ds.ANA_REMOTE_COMMAND)
            commands.Update(ds.ANA_COMMAND)
            Assert.Equal("Acme Corp", brands.FillByID_BRAND(idBrand))
            Assert.Equal("RC-2", cat.Scalar("SELECT MODEL FROM ANA_REMOTE_COMMAND"))
            Assert.Equal("ON/OFF", cat.Scalar("SELECT DESCRI FROM ANA_COMMAND"))

            ' A brand with remotes and a type with brands are kept; a remote with commands goes
            ' with its commands.
            Assert.Equal(1, remotes.GetNumRemote4Brand(idBrand))
            Assert.Equal(1, brands.GetNumBrand4TypeDevice(idType))
            Assert.Equal(1, commands.GetNumCommand4RemoteCommand(idRemote))
            commands.Delete4RemoteCommand(idRemote)
            remotes.Delete4RemoteCommand(idRemote)
            Assert.Equal(0, remotes.GetNumRemote4Brand(idBrand))
            brands.Delete4Brand(idBrand)
            Assert.Equal(0, brands.GetNumBrand4TypeDevice(idType))
            types.Delete4TypeDevice(idType)
            Assert.Equal(0L, cat.Scalar("SELECT (SELECT COUNT(*) FROM ANA_TYPE_DEVICE) + (SELECT COUNT(*) FROM ANA_BRAND) + (SELECT COUNT(*) FROM ANA_REMOTE_COMMAND) + (SELECT COUNT(*) FROM ANA_COMMAND)"))
        End Using
    End Sub

    ''' <summary>
    ''' A command checked in the grid (grdCommand_RowCheckStateChanged) lands in the selection with
    ''' the catalogue's data; an imported command whose carrier differs is found and written back
    ''' (InsertIRCommand, Yes).
    ''' </summary>
    <Fact>
    Public Sub Selection_CarriesCatalogueData_AndImportedDifferencesUpdateTheCatalogue()
        Using cat As New Catalogue
            Dim types = Adapter(Of ANA_TYPE_DEVICETableAdapter)(cat)
            Dim brands = Adapter(Of ANA_BRANDTableAdapter)(cat)
            Dim remotes = Adapter(Of ANA_REMOTE_COMMANDTableAdapter)(cat)
            Dim commands = Adapter(Of ANA_COMMANDTableAdapter)(cat)
            Dim selected = Adapter(Of SELECTED_COMMANDTableAdapter)(cat)
            Dim idType = Guid.NewGuid, idBrand = Guid.NewGuid, idRemote = Guid.NewGuid, idCmd = Guid.NewGuid
            types.Insert(idType, "TV")
            brands.Insert(idBrand, "Acme", idType)
            remotes.Insert(idRemote, "RC-1", "", idBrand, "")
            commands.Insert(idCmd, "POWER", idRemote, New Byte() {1}, New Byte() {2}, 38, 33, False)

            selected.DeleteSELECT_COMMAND(idCmd)
            selected.InsertSELECT_COMMAND(idCmd)
            commands.UpdateSelected(True, idCmd)
            selected.UpdateALLData()
            Dim dt As New TiTotalIRDataSet.SELECTED_COMMANDDataTable
            selected.Fill(dt)
            Assert.Equal(1, selected.GetNumSelectedCmd)
            Assert.Equal("RC-1", dt(0).MODEL)
            Assert.Equal("Acme", dt(0).ANA_BRAND_DESCRI)
            Assert.Equal("TV", dt(0).ANA_TYPE_DEVICE_DESCRI)
            Assert.Equal("POWER", dt(0).ANA_COMMAND_DESCRI)
            Assert.Equal(38, dt(0).FREQUENCY)
            Assert.False(dt(0).IMPORTED)
            Assert.True(CBool(cat.Scalar("SELECT SELECTED FROM ANA_COMMAND")))

            ' Import: the same command with another carrier, plus one the catalogue lacks.
            selected.DeleteALL()
            commands.UpdateDeselectAll(False)
            selected.InsertImportData(idCmd, "POWER", "RC-1", "Acme", "TV", New Byte() {9}, New Byte() {8}, 40, 30, False)
            selected.InsertImportData(Guid.NewGuid, "MUTE", "RC-9", "Other", "TV", New Byte() {7}, New Byte() {6}, 36, 50, False)
            Assert.Equal(1, commands.GetNumFreqDutyDifferent)
            Assert.Equal(1, selected.FillByNewImport(dt))
            selected.UpdateCMDDB()
            Assert.Equal(0, commands.GetNumFreqDutyDifferent)
            Assert.Equal(40, CInt(commands.GetFreq(idCmd)))
            Assert.Equal(New Byte() {9}, commands.GetParamData(idCmd))
            commands.Select4Import(True)
            selected.UpdateALLData()
            selected.Fill(dt)
            Assert.Equal(1, dt.Select("IMPORTED = True").Length)
            Assert.True(CBool(cat.Scalar("SELECT SELECTED FROM ANA_COMMAND")))
        End Using
    End Sub

End Class
