' Declares the designer-maintained half of a Windows Forms user control: a Janus grid, a group box
' with a label, a set of Janus command-bar commands, one private flag, one shared string and four
' public events. Every control field is declared WithEvents, so a method in the class can
' subscribe to its events with a Handles clause, and reassigning the field moves that subscription
' to the new object. The Friend access lets code anywhere in the same assembly reach these
' controls directly.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.UserControl

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents grdStereoDescri As Janus.Windows.GridEX.GridEX
    Friend WithEvents saveas6 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents dummy2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents dummy3 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dwnconfig As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents dwnconfig1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdSelect4Seq As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdSelect4Seq1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdProgetto1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDB1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdProgetto As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDB As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents newPRJ1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents OpenPRJ1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator16 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents SavePrj1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents new10 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents apri8 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator20 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents save8 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents newPRJ As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents OpenPRJ As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents SavePrj2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents DwnPRJ As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents TestPRJ As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents DwnPRJ1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents TestPRJ1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator21 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator22 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents langITA1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents langITA As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents RefreshCom As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents RefreshCom1 As Janus.Windows.UI.CommandBars.UICommand

    ''' <summary>
    ''' A Boolean field with no initializer, so it starts as False for each new instance of the
    ''' control.
    ''' </summary>
    Private lcThereIsCommand As Boolean
    ''' <summary>
    ''' Shared, so a single value is seen by every instance of the control and by outside code
    ''' without an instance; it is Nothing until something assigns it.
    ''' </summary>
    Public Shared DescriSelected As String

    ''' <summary>
    ''' Each event is typed by a delegate named after it, which fixes the arguments a RaiseEvent
    ''' must pass; raising an event with no subscribers does nothing.
    ''' </summary>
    Public Event AppEnd As AppEndEventHandler
    Public Event OnIrCmdSelected As OnIrCmdSelectedEventHandler
    Public Event OnIrCmdNoSelected As OnIrCmdNoSelectedEventHandler
    Public Event OnupdFrwqInAction As OnupdFrwqInActionEventHandler

End Class
