<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTest
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTest))
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblTypology = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblBrand = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblModel = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblCommand = New System.Windows.Forms.Label
        Me.chkProlungata = New System.Windows.Forms.CheckBox
        Me.prbCountDown = New System.Windows.Forms.ProgressBar
        Me.lblsec = New System.Windows.Forms.Label
        Me.lblResult = New System.Windows.Forms.Label
        Me.cmdRetry = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'lblTypology
        '
        Me.lblTypology.AccessibleDescription = Nothing
        Me.lblTypology.AccessibleName = Nothing
        resources.ApplyResources(Me.lblTypology, "lblTypology")
        Me.lblTypology.Font = Nothing
        Me.lblTypology.ForeColor = System.Drawing.Color.Blue
        Me.lblTypology.Name = "lblTypology"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'lblBrand
        '
        Me.lblBrand.AccessibleDescription = Nothing
        Me.lblBrand.AccessibleName = Nothing
        resources.ApplyResources(Me.lblBrand, "lblBrand")
        Me.lblBrand.Font = Nothing
        Me.lblBrand.ForeColor = System.Drawing.Color.Blue
        Me.lblBrand.Name = "lblBrand"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'lblModel
        '
        Me.lblModel.AccessibleDescription = Nothing
        Me.lblModel.AccessibleName = Nothing
        resources.ApplyResources(Me.lblModel, "lblModel")
        Me.lblModel.Font = Nothing
        Me.lblModel.ForeColor = System.Drawing.Color.Blue
        Me.lblModel.Name = "lblModel"
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        '
        'lblCommand
        '
        Me.lblCommand.AccessibleDescription = Nothing
        Me.lblCommand.AccessibleName = Nothing
        resources.ApplyResources(Me.lblCommand, "lblCommand")
        Me.lblCommand.Font = Nothing
        Me.lblCommand.ForeColor = System.Drawing.Color.Blue
        Me.lblCommand.Name = "lblCommand"
        '
        'chkProlungata
        '
        Me.chkProlungata.AccessibleDescription = Nothing
        Me.chkProlungata.AccessibleName = Nothing
        resources.ApplyResources(Me.chkProlungata, "chkProlungata")
        Me.chkProlungata.BackgroundImage = Nothing
        Me.chkProlungata.Font = Nothing
        Me.chkProlungata.Name = "chkProlungata"
        Me.chkProlungata.UseVisualStyleBackColor = True
        '
        'prbCountDown
        '
        Me.prbCountDown.AccessibleDescription = Nothing
        Me.prbCountDown.AccessibleName = Nothing
        resources.ApplyResources(Me.prbCountDown, "prbCountDown")
        Me.prbCountDown.BackgroundImage = Nothing
        Me.prbCountDown.Font = Nothing
        Me.prbCountDown.Name = "prbCountDown"
        '
        'lblsec
        '
        Me.lblsec.AccessibleDescription = Nothing
        Me.lblsec.AccessibleName = Nothing
        resources.ApplyResources(Me.lblsec, "lblsec")
        Me.lblsec.Font = Nothing
        Me.lblsec.Name = "lblsec"
        '
        'lblResult
        '
        Me.lblResult.AccessibleDescription = Nothing
        Me.lblResult.AccessibleName = Nothing
        resources.ApplyResources(Me.lblResult, "lblResult")
        Me.lblResult.Font = Nothing
        Me.lblResult.Name = "lblResult"
        '
        'cmdRetry
        '
        Me.cmdRetry.AccessibleDescription = Nothing
        Me.cmdRetry.AccessibleName = Nothing
        resources.ApplyResources(Me.cmdRetry, "cmdRetry")
        Me.cmdRetry.BackgroundImage = Nothing
        Me.cmdRetry.Font = Nothing
        Me.cmdRetry.Name = "cmdRetry"
        Me.cmdRetry.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.AccessibleDescription = Nothing
        Me.cmdClose.AccessibleName = Nothing
        resources.ApplyResources(Me.cmdClose, "cmdClose")
        Me.cmdClose.BackgroundImage = Nothing
        Me.cmdClose.Font = Nothing
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'frmTest
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.cmdClose
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdRetry)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.lblsec)
        Me.Controls.Add(Me.prbCountDown)
        Me.Controls.Add(Me.chkProlungata)
        Me.Controls.Add(Me.lblCommand)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblModel)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblBrand)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblTypology)
        Me.Controls.Add(Me.Label1)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTest"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblTypology As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblBrand As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblModel As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblCommand As System.Windows.Forms.Label
    Friend WithEvents chkProlungata As System.Windows.Forms.CheckBox
    Friend WithEvents prbCountDown As System.Windows.Forms.ProgressBar
    Friend WithEvents lblsec As System.Windows.Forms.Label
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents cmdRetry As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
End Class
