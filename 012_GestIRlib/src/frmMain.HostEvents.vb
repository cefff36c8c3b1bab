Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.UserControl

    Enum enModeType As Integer
        StandAlone = 1
        IRRead = 2
        IRReadWriteCS = 3
        StereoControl = 4
        ' Spellings used by the host programs and the library itself.
        Test = StandAlone
        REMOTECONTROL = IRRead
        STEREO = StereoControl
        AppFromFile = StereoControl
    End Enum
    Enum enBrand As Integer
        BrandCalravia = 10 '0A
        BrandCalberix = 20 '14
        ' Spellings used by the callers. Each is set over the constructor's default brand
        ' (BrandCalravia), so each names the other vendor: ZENTEVIK gets its red group box,
        ' WSTLBR (the stereo program's brand) its folder and firmware-updater option.
        ZENTEVIK = BrandCalberix
        WSTLBR = BrandCalberix
    End Enum
    ''' <summary>
    ''' The library's modes as PresetApp and ReloadRes name them: the catalogue program on its own
    ''' (menus, status bar), the reader hosted in another program (selection panel) and the
    ''' stereo controller.
    ''' </summary>
    Enum eOperatingMode As Integer
        Release = enModeType.StandAlone
        Development = enModeType.IRRead
        Preview = enModeType.StereoControl
    End Enum
    Enum enOperatingMode As Integer
        enOperatingMulti = enModeType.IRRead
        enOperatingStereo = enModeType.StereoControl
    End Enum
    ''' <summary>frmNew.lcAction: Save (0) ends after the insert, Next (1) goes on to the next level.</summary>
    Enum enActionData As Integer
        NewBrand = 0
        NewTypeDevice = 1
    End Enum

    Public Delegate Sub AppEndEventHandler(ByVal Forced As Boolean)
    Public Delegate Sub OnIrCmdNoSelectedEventHandler()
    Public Delegate Sub OnIrCmdSelectedEventHandler(ByVal IRCmdCollection As Collection)
    Public Delegate Sub OnupdFrwqInActionEventHandler(ByVal Action As Boolean)

#Region "SUPPORT"

#End Region

    Private Sub updfrw_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles updfrw.Click
        Dim Parametri As String
        Dim MyCulture As String
        If System.IO.File.Exists(glFullPathUPDFrw) Then
            Parametri = ""
            If glLog Then
                Parametri = Parametri & " /LOG" & " "
            End If
            If glNoCheck Then
                Parametri = Parametri & " /NOCHECK" & " "
            End If
            If glNoCheckPlus Then
                Parametri = Parametri & " /NOCHECKPLUS" & " "
            End If


            If glDebugMode Then
                Parametri = Parametri & " /D" & " "
            End If

            Parametri = Parametri & " /COM=" & glCommPort & " "

            ' A specific culture is matched through its neutral parent, so "it" and "it-IT" both
            ' give ITA.
            Select Case UCase(If(My.Application.UICulture.IsNeutralCulture, My.Application.UICulture, My.Application.UICulture.Parent).ToString)
                Case "IT"
                    MyCulture = "ITA"
                Case "FR"
                    MyCulture = "FRA"
                Case "EN"
                    MyCulture = "ENG"
                Case "NL"
                    MyCulture = "FIA"
                Case "ES"
                    MyCulture = "SPA"
                Case "DE"
                    MyCulture = "GER"
                Case "PT"
                    MyCulture = "POR"
                Case "AR"
                    MyCulture = "ARA"
                Case "ZH-CHS"
                    MyCulture = "CHS"
                Case "ZH-CHT"
                    MyCulture = "CHT"
                Case Else
                    MyCulture = "ENG"
            End Select
            Parametri = Parametri & " /L=" & MyCulture & " "

            ' Only Calberix adds a brand option; the constructor makes Calravia the default, which
            ' sends none.
            If mvar_Brand = enBrand.BrandCalberix Then
                Parametri = Parametri & "/BRAND=CALBERIX" & " "
            End If

            ' Each option is padded with spaces, so with glLog set and glCommPort 3 the arguments
            ' read " /LOG  /COM=3  /L=ENG ".
            Dim startInfo As New System.Diagnostics.ProcessStartInfo(glFullPathUPDFrw, Parametri)
            startInfo.WindowStyle = ProcessWindowStyle.Normal
            myProcessUpdFRW = System.Diagnostics.Process.Start(startInfo)

            ' Listeners get True before the wait and False after it, so the False call comes only
            ' once the tool has exited.
            RaiseEvent OnupdFrwqInAction(True)
            ' This blocks the calling thread, and with it the control's UI, until the update tool
            ' closes.
            myProcessUpdFRW.WaitForExit()
            RaiseEvent OnupdFrwqInAction(False)
        Else
            MsgBox(My.Resources.NOFRW, MsgBoxStyle.Critical, My.Resources.WARNING)
        End If
    End Sub

#Region "STEREO CONTROL"

    ''' <summary>
    ''' Stores the command chosen in grdCommand as the only row of SELECTED_COMMAND, then assigns it
    ''' to the current stereo event.
    ''' </summary>
    Private Sub SelectCMD4SteroControl()
        Dim mythis_ID_Command_INT As Integer = -1
        Dim myResponse As Integer = -1
        Dim lcItem As Integer = -1

        ' From here on, any failing statement is skipped and execution continues with the next
        ' one.
        On Error Resume Next

        If grdEventStereo.CurrentRow Is Nothing Then Exit Sub
        'veriphico se nella riga corrente ho già una selezone, questo sta a vedere se è la prima volta in cui viene richiamato o meno
        If grdEventStereo.CurrentRow.Cells("valido").Value = True Then
            myResponse = MsgBox(My.Resources.OVERWRITECMD, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.WARNING)
            If myResponse = vbYes Then
                ' True stored in this Integer becomes -1, and the later tests against True compare
                ' with -1.
                myResponse = True
            Else
                myResponse = False
            End If
        Else
            myResponse = True
        End If

        Dim NewrowView As DataRow = Nothing
        Dim GRDCommandSelected As TiTotalIRDataSet.SELECTED_COMMANDDataTable
        Dim ID_Command As Guid

        If myResponse = True Then
            ' The message only informs; the assignment still goes ahead.
            If lcThereIsCommand = False Then
                MsgBox(My.Resources.FIRSTCMD, MsgBoxStyle.Information, My.Resources.WARNING)
            End If

            If grdCommand.CurrentRow Is Nothing Then Exit Sub
            ' When the cell is empty, ID_Command keeps its default, the all-zero Guid.
            If Not grdCommand.CurrentRow.Cells("ID_COMMAND").Value Is Nothing Then
                mythis_ID_Command_INT = grdCommand.CurrentRow.Cells("ID_COMMAND").Value
                ID_Command = CType(grdCommand.CurrentRow.Cells("ID_COMMAND").Value, Guid)
            End If
            Err.Clear()
            ' Deleting first leaves the inserted command as the only row in the table.
            SelecteD_COMMANDTableAdapter.DeleteALL()
            If Err.Number <> 0 Then Exit Sub
            SelecteD_COMMANDTableAdapter.InsertSELECT_COMMAND(ID_Command)
            If Err.Number <> 0 Then Exit Sub
            SelecteD_COMMANDTableAdapter.UpdateALLData()
            If Err.Number <> 0 Then Exit Sub


            GRDCommandSelected = New TiTotalIRDataSet.SELECTED_COMMANDDataTable()
            ' Only the first reloaded row is passed on.
            SelecteD_COMMANDTableAdapter.Fill(GRDCommandSelected)
            If GRDCommandSelected.Rows.Count > 0 Then
                NewrowView = GRDCommandSelected.Rows(0)
                myResponse = UpdateStereoCommand(NewrowView)
                If myResponse = True Then
                    ' The grid is reloaded only when UpdateStereoCommand reports success.
                    LoadGRDStereoConfig(TWStereo.SelectedNode.Name)
                End If
            End If
        End If
    End Sub

#End Region

    Public Sub New()

        Call GetUICulture()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        mvar_Brand = enBrand.BrandCalravia
        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent()

        ' Mono's TreeNode keeps neither Name nor child nodes through the resources: the stereo
        ' tree's nodes get the names the code selects them by (ON, OFF, then each source with its
        ' command and cycle events).
        Dim lcNodeNames() As String = {"NON", "NOFF", "NSOURCE1", "NSOURCE2", "NSOURCE3", "NSOURCE4"}
        For i As Integer = 0 To Math.Min(TWStereo.Nodes.Count, lcNodeNames.Length) - 1
            TWStereo.Nodes(i).Name = lcNodeNames(i)
            If i >= 2 Then
                TWStereo.Nodes(i).Nodes.Clear()
                TWStereo.Nodes(i).Nodes.Add("NCOMMAND" & (i - 1), My.Resources.EVENT_COMMAND)
                TWStereo.Nodes(i).Nodes.Add("NCYCLE" & (i - 1), My.Resources.EVENT_CYCLE)
            End If
        Next

    End Sub

End Class
