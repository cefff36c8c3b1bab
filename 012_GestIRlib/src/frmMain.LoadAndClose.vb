' Exposes the control's settings as properties and runs its startup and shutdown; most properties
' only read and write shared module-level globals. On load it shows a splash unless in
' remote-control mode, prepares the application and resources, builds the language menu, then
' creates and opens the database and binds the Janus grids to tables of one shared dataset. Any
' failure during load shows a message and raises AppEnd(True), while the exit command saves
' registry keys and raises AppEnd(False). On disposal it closes the shared connection if open and
' then calls SetUICulture.
Option Strict Off
Option Explicit On
Partial Public Class frmMain
    Inherits System.Windows.Forms.UserControl


#Region "Event Declarations"
#End Region
    ''' <summary>
    ''' processo che effettua e gestisce l'aggiornamento del frw
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents myProcessUpdFRW As Process

    ''' <summary>
    ''' The setter stores the new brand before applying colours, so the getter returns the new value
    ''' even when no colour change follows.
    ''' </summary>
    Property Brand() As enBrand
        Get
            Return mvar_Brand
        End Get
        Set(ByVal value As enBrand)
            Dim R As Color
            mvar_Brand = value
            ' Only ZENTEVIK changes the colours; any other brand keeps the group box's current
            ' colours.
            Select Case mvar_Brand
                Case enBrand.ZENTEVIK
                    R = System.Drawing.Color.FromArgb(237, 28, 36)
                    UiGroupBox1.FormatStyle.BackColor = R
                    UiGroupBox1.FormatStyle.BackColorGradient = R
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Reading gives the running application's UI culture name; writing first stores the value
    ''' under the UICULTURE config key and only then calls GetUICulture.
    ''' </summary>
    Property UICulture() As String
        Get
            Return My.Application.UICulture.ToString
        End Get
        Set(ByVal value As String)
            WriteKeyConfig("UICULTURE", value)
            GetUICulture()
        End Set
    End Property


    Property OperatingMode() As enModeType
        Get
            Return mvar_OperatingMode
        End Get
        Set(ByVal value As enModeType)
            mvar_OperatingMode = value
        End Set
    End Property


    ''' <summary>
    ''' This property and the switches below forward straight to shared globals, so a value set here
    ''' is what every other reader of those globals sees.
    ''' </summary>
    Property Log() As Boolean
        Get
            Return glLog
        End Get
        Set(ByVal value As Boolean)
            glLog = value
        End Set
    End Property

    Property NoCheck() As Boolean
        Get
            Return glNoCheck
        End Get
        Set(ByVal value As Boolean)
            glNoCheck = value
        End Set
    End Property

    Property NoCheckPlus() As Boolean
        Get
            Return glNoCheckPlus
        End Get
        Set(ByVal value As Boolean)
            glNoCheckPlus = value
        End Set
    End Property

    Property FullPathUPDFrw() As String
        Get
            Return glFullPathUPDFrw
        End Get
        Set(ByVal value As String)
            glFullPathUPDFrw = value
        End Set
    End Property
    Property DebugMode() As Boolean
        Get
            Return glDebugMode
        End Get
        Set(ByVal value As Boolean)
            glDebugMode = value
        End Set
    End Property

    Property FolderName() As String
        Get
            Return glFolderName
        End Get
        Set(ByVal value As String)
            glFolderName = value
        End Set
    End Property
    Property FolderBckDB() As String
        Get
            Return glFolderBckDB
        End Get
        Set(ByVal value As String)
            glFolderBckDB = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as a string and passed unchanged to glMaxSelectedCMD, with no parsing or range check
    ''' here.
    ''' </summary>
    Property MaxCommandSelected() As String
        Get
            Return glMaxSelectedCMD
        End Get
        Set(ByVal value As String)
            glMaxSelectedCMD = value
        End Set
    End Property

    Private Sub about1_Click(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles about1.Click
        Splash.ShowDialog()
    End Sub


    ''' <summary>
    ''' Registry keys are saved before AppEnd is raised; the False argument marks this as a normal
    ''' exit, unlike the True raised when loading fails.
    ''' </summary>
    Private Sub esci1_Click(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles esci1.Click
        SaveRegKey()
        RaiseEvent AppEnd(False)
    End Sub

    ''' <summary>
    ''' It asks only in STEREO mode with an unsaved stereo command; Yes saves the project and No
    ''' goes on without saving, since nothing here can cancel the close.
    ''' </summary>
    Public Sub QueryToClose()
        Dim mRet As Integer
        If mvar_OperatingMode = enModeType.STEREO Then
            If Not glStereoCommand.Saved Then
                mRet = MsgBox(My.Resources.SAVEPRJSTEREO, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.WARNING)

                If mRet = vbYes Then
                    Call SavePrj()
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Closes the shared connection only when it is open, then calls SetUICulture.
    ''' </summary>
    Private Sub frmMain_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If glCNN.State = ConnectionState.Open Then
            glCNN.Close()
        End If
        SetUICulture()

    End Sub

    Private Sub main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim errMsg As String = ""
        ' Any runtime error below is reported by the handler at the end, which also closes the
        ' splash.
        On Error GoTo ErrLoad

        ' The splash appears only outside remote-control mode, and the same test guards each Close
        ' below, so the splash is closed only when it was shown. Refresh paints it before the long
        ' setup work.
        If mvar_OperatingMode <> enModeType.REMOTECONTROL Then
            Splash.Show()
            Splash.Refresh()
        End If

        PresetApp()
        Call InitRes()


        MakeLAngMenu()

        ' NewDB returns -1 on success; on any other result errMsg carries the reason, which is
        ' appended to the message in the outer Else.
        If NewDB(errMsg) = -1 Then

            If OpenCurDB() = True Then
                ' The brand grid's focus-cell colours are saved into shared globals before the
                ' grid is bound.
                glColorBckBrand = grdBrand.FocusCellFormatStyle.BackColor
                glColorforeBrand = grdBrand.FocusCellFormatStyle.ForeColor
                ' All four grids bind to the same dataset and differ only in DataMember; three of
                ' them use CellUpdate mode, and the selected-command grid keeps its default.
                grdBrand.DataSource = TiTotalIRDataSet
                grdBrand.UpdateMode = Janus.Windows.GridEX.UpdateMode.CellUpdate
                grdBrand.DataMember = "ANA_TYPE_DEVICE"

                grdRemoteCommand.UpdateMode = Janus.Windows.GridEX.UpdateMode.CellUpdate
                grdRemoteCommand.DataSource = TiTotalIRDataSet
                grdRemoteCommand.DataMember = "ANA_REMOTE_COMMAND"
                grdCommand.UpdateMode = Janus.Windows.GridEX.UpdateMode.CellUpdate
                grdCommand.DataSource = TiTotalIRDataSet
                grdCommand.DataMember = "ANA_COMMAND"
                grdSelectedCommand.DataSource = TiTotalIRDataSet
                grdSelectedCommand.DataMember = "SELECTED_COMMAND"

                ResetStatusBarInfo()
                Call SetPrjName()


                ' In STEREO mode the first tree node is selected, its configuration is loaded by
                ' node name, and the stereo event grid starts at row 0. This requires the tree to
                ' have at least one node.
                If mvar_OperatingMode = enModeType.STEREO Then
                    TWStereo.SelectedNode = TWStereo.Nodes(0)
                    LoadGRDStereoConfig(TWStereo.SelectedNode.Name)
                    grdEventStereo.Row = 0
                End If
            Else
                MsgBox(My.Resources.NOTOPENDBSYS, MsgBoxStyle.Critical, My.Resources.WARNING)
                ' Execution continues after AppEnd, so the splash below is still closed.
                RaiseEvent AppEnd(True)
            End If
        Else
            MsgBox(My.Resources.NODBSYS & vbCr & errMsg, MsgBoxStyle.Critical, My.Resources.WARNING)
            RaiseEvent AppEnd(True)
        End If
        If mvar_OperatingMode <> enModeType.REMOTECONTROL Then
            Splash.Close()
        End If
        Exit Sub

' Reached on a runtime error anywhere above, including inside NewDB or OpenCurDB; the splash is
' closed here as well, because the normal Close above was skipped.
ErrLoad:
        MsgBox(Err.Description, MsgBoxStyle.Critical, My.Resources.WARNING)
        If mvar_OperatingMode <> enModeType.REMOTECONTROL Then
            Splash.Close()
        End If
        RaiseEvent AppEnd(True)

    End Sub

    Private Sub Button1_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim P As Byte()
        P = AnA_COMMANDTableAdapter.GetParamData(grdCommand.CurrentRow.Cells("ID_COMMAND").Value)

    End Sub

    Private Sub uiPnlTelecomandi_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles uiPnlTelecomandi.Resize

    End Sub


    ''' <summary>
    ''' Refills the remote-command table with the rows for the given brand, then keeps that brand in
    ''' glID_BRAND.
    ''' </summary>
    Private Sub LoadRemoteCommand(ByVal ID_BRAND As System.Guid)
        Me.AnA_REMOTE_COMMANDTableAdapter.FillByID_BRAND(Me.TiTotalIRDataSet.ANA_REMOTE_COMMAND, ID_BRAND)
        glID_BRAND = ID_BRAND
    End Sub


    ''' <summary>
    ''' Runs for each row as the grid loads it: the IMPORTED column sets both the image and the
    ''' value of the Import cell, so the two stay in agreement for every loaded row.
    ''' </summary>
    Private Sub grdSelectedCommand_LoadingRow(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles grdSelectedCommand.LoadingRow
        If e.Row.Cells("IMPORTED").Value = True Then
            e.Row.Cells("Import").Image = ImageList16.Images(11)
            e.Row.Cells("Import").Value = True
        Else
            e.Row.Cells("Import").Image = ImageList16.Images(7)
            e.Row.Cells("Import").Value = False
        End If

    End Sub



End Class
