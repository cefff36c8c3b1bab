Imports System.Reflection
Imports GestIRlib
Imports GestIRlib.TiTotalIRDataSetTableAdapters

''' <summary>
''' The library's own dialogs and checks on a catalogue made from the template.
''' </summary>
Public Class FormsTests

    ''' <summary>Shows the library as 010 hosts it (Test mode); no message on the way.</summary>
    Private Shared Function Start(ByVal main As frmMain) As System.Windows.Forms.Form
        Dim host As New System.Windows.Forms.Form
        main.OperatingMode = frmMain.enModeType.Test
        main.Dock = System.Windows.Forms.DockStyle.Fill
        host.Controls.Add(main)
        Using user As New User(System.Windows.Forms.DialogResult.OK)
            host.Show()
            Assert.Empty(user.Messages)
        End Using
        Return host
    End Function

    ''' <summary>
    ''' Start as 010 hosts the library (Test mode): the working catalogue is made from the shipped
    ''' template, signed by the library and bound to the grids, with no error shown.
    ''' </summary>
    <Fact>
    Public Sub Start_OpensWorkingCatalogueFromTemplate()
        Using Start(New frmMain)
            Assert.True(File.Exists(ModGen.glFileWork))
            Assert.Equal("GestIR.mdb", Path.GetFileName(ModGen.glFileWork))
            Assert.Equal(ConnectionState.Open, ModGen.glCNN.State)
            Dim signature As New ANA_DBTableAdapter With {.Connection = ModGen.glCNN}
            Assert.Equal("GestIRlib", signature.GetData()(0).KEY)
        End Using
    End Sub

    ''' <summary>
    ''' File > New, Yes: the working catalogue is emptied and opened again, in the grids' data and
    ''' named in the status bar.
    ''' </summary>
    <Fact>
    Public Sub NewCatalogue_EmptiesAndOpensTheWorkingCatalogue()
        Dim main As New frmMain
        Using Start(main)
            main.AnA_TYPE_DEVICETableAdapter.Insert(Guid.NewGuid, "TV")
            main.AnA_TYPE_DEVICETableAdapter.Fill(main.TiTotalIRDataSet.ANA_TYPE_DEVICE)
            Using user As New User(System.Windows.Forms.DialogResult.Yes)
                User.Click(main, "new2")
                Assert.Equal({GestIRlib.My.Resources.Resources.MAKENEW}, user.Messages)
            End Using
            Assert.Equal(ConnectionState.Open, ModGen.glCNN.State)
            Assert.Empty(main.TiTotalIRDataSet.ANA_TYPE_DEVICE)
            Assert.Equal("File:" & ModGen.glFileWork, main.UiStatusBar1.Panels(1).Text)
        End Using
    End Sub

    ''' <summary>
    ''' File > Save as: the open catalogue is copied, with its rows, to the file the user names, and
    ''' stays open.
    ''' </summary>
    <Fact>
    Public Sub SaveAs_CopiesTheOpenCatalogue()
        Dim main As New frmMain
        Dim saved As String = Path.Combine(Path.GetTempPath(), "saved_" & Guid.NewGuid.ToString("N") & ".mdb")
        Dim id As Guid = Guid.NewGuid
        Using Start(main)
            main.AnA_TYPE_DEVICETableAdapter.Insert(id, "TV")
            Using New User(System.Windows.Forms.DialogResult.OK, User.PickFile(saved))
                User.Click(main, "saveas")
            End Using
            Assert.Equal(ConnectionState.Open, ModGen.glCNN.State)
            main.AnA_TYPE_DEVICETableAdapter.Delete4TypeDevice(id)
        End Using
        Assert.True(File.Exists(saved))
        Using cnn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & saved & ";Version=3")
            Dim types As New TiTotalIRDataSet.ANA_TYPE_DEVICEDataTable
            Call New ANA_TYPE_DEVICETableAdapter With {.Connection = cnn}.Fill(types)
            Assert.Equal("TV", types.FindByID_TYPE_DEVICE(id).DESCRI)
        End Using
        File.Delete(saved)
    End Sub

    ''' <summary>Language > Italiano, then English: the captions follow (File > Esci, Exit).</summary>
    <Fact>
    Public Sub Language_ChangesTheCaptions()
        ' The menu lists the cultures of the program's satellites, the program being what
        ' My.Application.Info names (the entry assembly): the library's own in place of the runner.
        Dim app As Object = User.Member(GetType(frmMain).Assembly.GetType("GestIRlib.My.MyProject"), "Application")
        GetType(ApplicationServices.ApplicationBase).GetField("m_AssemblyInfo", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(app, New ApplicationServices.AssemblyInfo(GetType(frmMain).Assembly))
        Dim main As New frmMain
        Using Start(main)
            For Each lang As String() In {({"it", "Esci"}), ({"en", "Exit"})}
                User.Invoke(main.lang.Commands("LANG_" & lang(0)), "PerformClick")
                Assert.Equal(lang(1), main.esci5.Text)
            Next
        End Using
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
            Using user As New User(System.Windows.Forms.DialogResult.OK)
                f.cmdSave.PerformClick()
                Assert.Equal({GestIRlib.My.Resources.Resources.BRANDEXIST}, user.Messages)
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
