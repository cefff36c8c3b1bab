Imports System.Reflection
Imports GestIRlib
Imports GestIRlib.TiTotalIRDataSetTableAdapters

''' <summary>
''' The library's own dialogs and checks on a catalogue made from the template.
''' </summary>
Public Class FormsTests

    ''' <summary>
    ''' Start as 010 hosts the library (Test mode): the working catalogue is made from the shipped
    ''' template, signed by the library and bound to the grids, with no error shown.
    ''' </summary>
    <Fact>
    Public Sub Start_OpensWorkingCatalogueFromTemplate()
        Dim host As New System.Windows.Forms.Form
        Dim main As New frmMain
        main.OperatingMode = frmMain.enModeType.Test
        main.Dock = System.Windows.Forms.DockStyle.Fill
        host.Controls.Add(main)
        Using closer As New DialogCloser(host)
            host.Show()
            Assert.Empty(closer.Shown)
        End Using
        Try
            Assert.True(File.Exists(ModGen.glFileWork))
            Assert.Equal("GestIR.mdb", Path.GetFileName(ModGen.glFileWork))
            Assert.Equal(ConnectionState.Open, ModGen.glCNN.State)
            Dim signature As New ANA_DBTableAdapter With {.Connection = ModGen.glCNN}
            Assert.Equal("GestIRlib", signature.GetData()(0).KEY)
        Finally
            host.Close()
            host.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' frmNew (new brand): a name that the type already holds is refused with a warning and
    ''' nothing is written; another name is inserted and closes the dialog.
    ''' </summary>
    <Fact>
    Public Sub NewBrand_ExistingNameRefused_NewNameInserted()
        Using cat As New Catalogue
            Dim types As New ANA_TYPE_DEVICETableAdapter With {.Connection = cat.Connection}
            Dim brands As New ANA_BRANDTableAdapter With {.Connection = cat.Connection}
            Dim idType = Guid.NewGuid
            types.Insert(idType, "TV")
            brands.Insert(Guid.NewGuid, "Acme", idType)
            ModGen.glCNN = cat.Connection

            Dim f As New frmNew
            f.Show()
            Assert.True(f.optBrand.Checked)
            f.cmbTypology.SelectedValue = idType
            f.txtNew.Text = "Acme"
            Using closer As New DialogCloser(f)
                f.cmdSave.PerformClick()
                Assert.Equal(New String() {GestIRlib.My.Resources.Resources.WARNING}, closer.Shown.ToArray)
            End Using
            Assert.Equal(0, f.lcStatus)
            Assert.Equal(1L, cat.Scalar("SELECT COUNT(*) FROM ANA_BRAND WHERE DESCRI = 'Acme'"))

            f.txtNew.Text = "Other"
            f.cmdSave.PerformClick()
            Assert.Equal(-1, f.lcStatus)
            Assert.Equal(System.Windows.Forms.DialogResult.OK, f.DialogResult)
            Assert.Equal(1L, cat.Scalar("SELECT COUNT(*) FROM ANA_BRAND WHERE DESCRI = 'Other'"))
            f.Dispose()
        End Using
    End Sub

    ''' <summary>
    ''' Open (Apri_Click) accepts only a catalogue signed by this library: a file that is not a
    ''' database and a catalogue signed by another program are refused with their messages.
    ''' </summary>
    <Fact>
    Public Sub Open_RefusesFilesThatAreNotItsCatalogue()
        Dim main As New frmMain
        Dim validate As MethodInfo = GetType(frmMain).GetMethod("Validate_SignDB", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim notDb As String = Path.GetTempFileName()
        File.WriteAllText(notDb, "not a catalogue")
        Try
            Dim args() As Object = {notDb, False, ""}
            Assert.False(CBool(validate.Invoke(main, args)))
            Assert.Equal(GestIRlib.My.Resources.Resources.ERRNOTDB, args(2))

            Using cat As New Catalogue
                Dim args2() As Object = {cat.Path, False, ""}
                Assert.True(CBool(validate.Invoke(main, args2)))
                cat.Scalar("UPDATE ANA_DB SET KEY = 'OtherProgram'")
                cat.Connection.Close()
                Dim args3() As Object = {cat.Path, False, ""}
                Assert.False(CBool(validate.Invoke(main, args3)))
                Assert.Equal(GestIRlib.My.Resources.Resources.ERR_NOTFILEOK, args3(2))
            End Using
        Finally
            File.Delete(notDb)
            main.Dispose()
        End Try
    End Sub

End Class
