' Builds command sequences from the stereo configuration in the TWStereo tree and the
' grdEventStereo grid, then runs them in frmTest. Both command handlers follow the same path: they
' ask for confirmation, commit the grid, reset frmTest.myCMDSeqs, and fill it through
' LoadStruct4Dwn. They open frmTest modally only when at least one entry is Valid.
' getCommandStereo flattens the glStereoCommand hierarchy into indexes 1 to 40.
Imports System.Data.OleDb
Imports Janus.Windows.UI.Dock
Imports Janus.Windows.GridEX

Partial Public Class frmMain
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Indexes map onto glStereoCommand in blocks. 1 to 4 are the ON event commands and 5 to 8 the
    ''' OFF ones. After that, each of the four sources takes eight indexes: four CommandEvent
    ''' followed by four CycleEvent. An index outside 1 to 40 matches no case, so the function
    ''' returns the default value of cCommandStereo.
    ''' </summary>
    Private Function getCommandStereo(ByVal Index As Integer) As cCommandStereo
        Select Case Index
            Case 1
                Return glStereoCommand.Evento_ON.evCommand1
            Case 2
                Return glStereoCommand.Evento_ON.evCommand2
            Case 3
                Return glStereoCommand.Evento_ON.evCommand3
            Case 4
                Return glStereoCommand.Evento_ON.evCommand4
            Case 5
                Return glStereoCommand.Evento_OFF.evCommand1
            Case 6
                Return glStereoCommand.Evento_OFF.evCommand2
            Case 7
                Return glStereoCommand.Evento_OFF.evCommand3
            Case 8
                Return glStereoCommand.Evento_OFF.evCommand4
            Case 9
                Return glStereoCommand.Sorgente1.CommandEvent.evCommand1
            Case 10
                Return glStereoCommand.Sorgente1.CommandEvent.evCommand2
            Case 11
                Return glStereoCommand.Sorgente1.CommandEvent.evCommand3
            Case 12
                Return glStereoCommand.Sorgente1.CommandEvent.evCommand4
            Case 13
                Return glStereoCommand.Sorgente1.CycleEvent.evCommand1
            Case 14
                Return glStereoCommand.Sorgente1.CycleEvent.evCommand2
            Case 15
                Return glStereoCommand.Sorgente1.CycleEvent.evCommand3
            Case 16
                Return glStereoCommand.Sorgente1.CycleEvent.evCommand4
            Case 17
                Return glStereoCommand.Sorgente2.CommandEvent.evCommand1
            Case 18
                Return glStereoCommand.Sorgente2.CommandEvent.evCommand2
            Case 19
                Return glStereoCommand.Sorgente2.CommandEvent.evCommand3
            Case 20
                Return glStereoCommand.Sorgente2.CommandEvent.evCommand4
            Case 21
                Return glStereoCommand.Sorgente2.CycleEvent.evCommand1
            Case 22
                Return glStereoCommand.Sorgente2.CycleEvent.evCommand2
            Case 23
                Return glStereoCommand.Sorgente2.CycleEvent.evCommand3
            Case 24
                Return glStereoCommand.Sorgente2.CycleEvent.evCommand4
            ' For example, index 27 falls in the source 3 block that starts at 25, so offset 2
            ' selects CommandEvent.evCommand3. Index 30 has offset 5, which is past the first
            ' four, so it selects CycleEvent.evCommand2.
            Case 25
                Return glStereoCommand.Sorgente3.CommandEvent.evCommand1
            Case 26
                Return glStereoCommand.Sorgente3.CommandEvent.evCommand2
            Case 27
                Return glStereoCommand.Sorgente3.CommandEvent.evCommand3
            Case 28
                Return glStereoCommand.Sorgente3.CommandEvent.evCommand4
            Case 29
                Return glStereoCommand.Sorgente3.CycleEvent.evCommand1
            Case 30
                Return glStereoCommand.Sorgente3.CycleEvent.evCommand2
            Case 31
                Return glStereoCommand.Sorgente3.CycleEvent.evCommand3
            Case 32
                Return glStereoCommand.Sorgente3.CycleEvent.evCommand4
            Case 33
                Return glStereoCommand.Sorgente4.CommandEvent.evCommand1
            Case 34
                Return glStereoCommand.Sorgente4.CommandEvent.evCommand2
            Case 35
                Return glStereoCommand.Sorgente4.CommandEvent.evCommand3
            Case 36
                Return glStereoCommand.Sorgente4.CommandEvent.evCommand4
            Case 37
                Return glStereoCommand.Sorgente4.CycleEvent.evCommand1
            Case 38
                Return glStereoCommand.Sorgente4.CycleEvent.evCommand2
            Case 39
                Return glStereoCommand.Sorgente4.CycleEvent.evCommand3
            Case 40
                Return glStereoCommand.Sorgente4.CycleEvent.evCommand4
        End Select
    End Function

    ''' <summary>
    ''' For each row the grid loads, the toimport cell is set to the opposite of the import cell,
    ''' with an icon to match. An import of False gives toimport True and image 11; any other value
    ''' gives False and image 7.
    ''' </summary>
    Private Sub grdEventStereo_LoadingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles grdEventStereo.LoadingRow
        If e.Row.Cells("import").Value = False Then
            e.Row.Cells("toimport").Image = ImageList16.Images(11)
            e.Row.Cells("toimport").Value = True
        Else
            e.Row.Cells("toimport").Image = ImageList16.Images(7)
            e.Row.Cells("toimport").Value = False
        End If
    End Sub

    ''' <summary>
    ''' This handler serves three download commands and builds the sequences from the whole tree,
    ''' not from the current selection.
    ''' </summary>
    Private Sub dwnctrl_Click(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles dwnctrl.Click, dwnconfig.Click, DwnPRJ.Click
        Dim i As Long
        Dim NEvent As Long
        Dim bOk As Boolean = False
        Dim Risp As Integer

        Dim nodoR As TreeNode
        Dim nodo As TreeNode
        Dim Sord As Integer
        Dim myTimeOut As Integer

        Risp = MsgBox(My.Resources.QUESTIONDWN, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.WARNING)
        If Risp = MsgBoxResult.Yes Then
            ' Commits any pending cell edit so the grid's data is current before the sequences are
            ' built.
            grdEventStereo.UpdateData()
            frmTest.myCMDSeqs = Nothing
            ' An upper bound of 50 gives 51 slots, indexes 0 to 50. Without Preserve, whatever an
            ' earlier run left in the array is gone.
            ReDim frmTest.myCMDSeqs(50)
            ' The same Sord and myTimeOut variables go to every LoadStruct4Dwn call below, with
            ' Sord starting at -1.
            Sord = -1
            For Each nodoR In TWStereo.Nodes
                'di sicuro ci sono solo nodi livello 0 e 1
                Call LoadStruct4Dwn(nodoR.Name, Sord, myTimeOut)
                If Not nodoR.Nodes.Count <= 0 Then
                    For Each nodo In nodoR.Nodes
                        Call LoadStruct4Dwn(nodo.Name, Sord, myTimeOut)
                    Next
                End If
            Next
            ' The scan stops at the first Valid entry, so it tells whether anything was loaded,
            ' not how many entries were.
            For i = LBound(frmTest.myCMDSeqs) To UBound(frmTest.myCMDSeqs)
                If frmTest.myCMDSeqs(i).Valid Then
                    bOk = True
                    NEvent = NEvent + 1
                    Exit For
                End If
            Next
            If bOk = True Then
                frmTest.Text = My.Resources.DWNSEQ
                frmTest.lblCommand.Text = ""
                frmTest.lblBrand.Text = ""
                frmTest.lblModel.Text = ""
                frmTest.lblTypology.Text = ""
                ' The labels are cleared and Tag is set to "DWN" before ShowDialog so the dialog
                ' opens with that mode string. The test handler uses "SEQ" instead.
                frmTest.Tag = "DWN"
                frmTest.ShowDialog()
                ' A form shown with ShowDialog is not disposed when it closes, so it is released
                ' here once the dialog returns.
                frmTest.Dispose()
            Else
                MsgBox(My.Resources.NOCMD4SEQ, MsgBoxStyle.Information, My.Resources.WARNING)
            End If
        End If
    End Sub

    ''' <summary>
    ''' This handler serves two test commands and, unlike the download handler, loads only the node
    ''' selected in TWStereo.
    ''' </summary>
    Private Sub cmdTestEventi_Click(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles cmdTestEventi.Click, TestPRJ.Click
        Dim i As Long
        Dim NEvent As Long
        Dim myTimeOut As Integer
        Dim Sord As Integer
        Dim bOk As Boolean = False
        Dim Risp As Integer

        If TWStereo.SelectedNode Is Nothing Then Exit Sub
        ' UCase makes the match case-insensitive. The four source group nodes are rejected with
        ' the SELECTTYPE message.
        Select Case UCase(TWStereo.SelectedNode.Name)
            Case "NSOURCE1", "NSOURCE2", "NSOURCE3", "NSOURCE4"
                MsgBox(My.Resources.SELECTTYPE, MsgBoxStyle.Information, My.Resources.WARNING)
            Case Else
                Risp = MsgBox(My.Resources.QUESTIONDWN, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.WARNING)
                If Risp = MsgBoxResult.Yes Then
                    grdEventStereo.UpdateData()
                    frmTest.myCMDSeqs = Nothing
                    ReDim frmTest.myCMDSeqs(50)
                    Sord = -1
                    ' Only the selected node is loaded here; its children are not walked the way
                    ' the download handler walks them.
                    Call LoadStruct4Dwn(TWStereo.SelectedNode.Name, Sord, myTimeOut)

                    'se trova qualcosa da caricare setta a true alla fine del for
                    For i = LBound(frmTest.myCMDSeqs) To UBound(frmTest.myCMDSeqs)
                        If frmTest.myCMDSeqs(i).Valid Then
                            bOk = True
                            NEvent = NEvent + 1
                            Exit For
                        End If
                    Next
                    If bOk = True Then
                        frmTest.Text = My.Resources.TESTEVENTO
                        frmTest.lblCommand.Text = ""
                        frmTest.lblBrand.Text = ""
                        frmTest.lblModel.Text = ""
                        frmTest.lblTypology.Text = ""
                        ' The dialog's time-out is the myTimeOut value held after LoadStruct4Dwn
                        ' plus 5, so 10 becomes 15.
                        frmTest.myTimeOut4Test = myTimeOut + 5
                        frmTest.Tag = "SEQ"
                        frmTest.ShowDialog()
                        frmTest.Dispose()
                    Else
                        MsgBox(My.Resources.NOCMD4TEST, MsgBoxStyle.Information, My.Resources.WARNING)
                    End If
                End If
        End Select
    End Sub

End Class
