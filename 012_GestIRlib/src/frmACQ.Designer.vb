<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmACQ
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmACQ))
        Me.grpStep0 = New System.Windows.Forms.GroupBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtModel = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblBrand = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblTypology = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdNext = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdPrev = New System.Windows.Forms.Button
        Me.grpStep1 = New System.Windows.Forms.GroupBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.txtNote = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.grpStep2 = New System.Windows.Forms.GroupBox
        Me.lblsec = New System.Windows.Forms.Label
        Me.lblCommandNameSelect = New System.Windows.Forms.Label
        Me.txtCommandName = New System.Windows.Forms.TextBox
        Me.lblCommandName = New System.Windows.Forms.Label
        Me.prbCountDown = New System.Windows.Forms.ProgressBar
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblOpeStep2 = New System.Windows.Forms.Label
        Me.lblModelStep2 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.grpStep3 = New System.Windows.Forms.GroupBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblModelStep3 = New System.Windows.Forms.Label
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdAbort = New System.Windows.Forms.Button
        Me.grpStep0.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpStep1.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpStep2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpStep3.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpStep0
        '
        Me.grpStep0.AccessibleDescription = Nothing
        Me.grpStep0.AccessibleName = Nothing
        resources.ApplyResources(Me.grpStep0, "grpStep0")
        Me.grpStep0.BackgroundImage = Nothing
        Me.grpStep0.Controls.Add(Me.PictureBox2)
        Me.grpStep0.Controls.Add(Me.Label6)
        Me.grpStep0.Controls.Add(Me.txtModel)
        Me.grpStep0.Controls.Add(Me.Label5)
        Me.grpStep0.Controls.Add(Me.lblBrand)
        Me.grpStep0.Controls.Add(Me.Label4)
        Me.grpStep0.Controls.Add(Me.lblTypology)
        Me.grpStep0.Controls.Add(Me.Label1)
        Me.grpStep0.Font = Nothing
        Me.grpStep0.Name = "grpStep0"
        Me.grpStep0.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.AccessibleDescription = Nothing
        Me.PictureBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.BackgroundImage = Nothing
        Me.PictureBox2.Font = Nothing
        Me.PictureBox2.ImageLocation = Nothing
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'Label6
        '
        Me.Label6.AccessibleDescription = Nothing
        Me.Label6.AccessibleName = Nothing
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Font = Nothing
        Me.Label6.ForeColor = System.Drawing.Color.Blue
        Me.Label6.Name = "Label6"
        '
        'txtModel
        '
        Me.txtModel.AccessibleDescription = Nothing
        Me.txtModel.AccessibleName = Nothing
        resources.ApplyResources(Me.txtModel, "txtModel")
        Me.txtModel.BackgroundImage = Nothing
        Me.txtModel.Font = Nothing
        Me.txtModel.Name = "txtModel"
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = Nothing
        Me.Label5.AccessibleName = Nothing
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Font = Nothing
        Me.Label5.Name = "Label5"
        '
        'lblBrand
        '
        Me.lblBrand.AccessibleDescription = Nothing
        Me.lblBrand.AccessibleName = Nothing
        resources.ApplyResources(Me.lblBrand, "lblBrand")
        Me.lblBrand.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBrand.Font = Nothing
        Me.lblBrand.Name = "lblBrand"
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        '
        'lblTypology
        '
        Me.lblTypology.AccessibleDescription = Nothing
        Me.lblTypology.AccessibleName = Nothing
        resources.ApplyResources(Me.lblTypology, "lblTypology")
        Me.lblTypology.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTypology.Font = Nothing
        Me.lblTypology.Name = "lblTypology"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'cmdNext
        '
        Me.cmdNext.AccessibleDescription = Nothing
        Me.cmdNext.AccessibleName = Nothing
        resources.ApplyResources(Me.cmdNext, "cmdNext")
        Me.cmdNext.BackgroundImage = Nothing
        Me.cmdNext.Font = Nothing
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.AccessibleDescription = Nothing
        Me.cmdSave.AccessibleName = Nothing
        resources.ApplyResources(Me.cmdSave, "cmdSave")
        Me.cmdSave.BackgroundImage = Nothing
        Me.cmdSave.Font = Nothing
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdPrev
        '
        Me.cmdPrev.AccessibleDescription = Nothing
        Me.cmdPrev.AccessibleName = Nothing
        resources.ApplyResources(Me.cmdPrev, "cmdPrev")
        Me.cmdPrev.BackgroundImage = Nothing
        Me.cmdPrev.Font = Nothing
        Me.cmdPrev.Name = "cmdPrev"
        Me.cmdPrev.UseVisualStyleBackColor = True
        '
        'grpStep1
        '
        Me.grpStep1.AccessibleDescription = Nothing
        Me.grpStep1.AccessibleName = Nothing
        resources.ApplyResources(Me.grpStep1, "grpStep1")
        Me.grpStep1.BackgroundImage = Nothing
        Me.grpStep1.Controls.Add(Me.PictureBox3)
        Me.grpStep1.Controls.Add(Me.txtNote)
        Me.grpStep1.Controls.Add(Me.Label9)
        Me.grpStep1.Controls.Add(Me.Label7)
        Me.grpStep1.Controls.Add(Me.txtDescription)
        Me.grpStep1.Controls.Add(Me.Label8)
        Me.grpStep1.Font = Nothing
        Me.grpStep1.Name = "grpStep1"
        Me.grpStep1.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.AccessibleDescription = Nothing
        Me.PictureBox3.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.BackgroundImage = Nothing
        Me.PictureBox3.Font = Nothing
        Me.PictureBox3.ImageLocation = Nothing
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'txtNote
        '
        Me.txtNote.AccessibleDescription = Nothing
        Me.txtNote.AccessibleName = Nothing
        resources.ApplyResources(Me.txtNote, "txtNote")
        Me.txtNote.BackgroundImage = Nothing
        Me.txtNote.Font = Nothing
        Me.txtNote.Name = "txtNote"
        '
        'Label9
        '
        Me.Label9.AccessibleDescription = Nothing
        Me.Label9.AccessibleName = Nothing
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Font = Nothing
        Me.Label9.Name = "Label9"
        '
        'Label7
        '
        Me.Label7.AccessibleDescription = Nothing
        Me.Label7.AccessibleName = Nothing
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Font = Nothing
        Me.Label7.ForeColor = System.Drawing.Color.Blue
        Me.Label7.Name = "Label7"
        '
        'txtDescription
        '
        Me.txtDescription.AccessibleDescription = Nothing
        Me.txtDescription.AccessibleName = Nothing
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.BackgroundImage = Nothing
        Me.txtDescription.Font = Nothing
        Me.txtDescription.Name = "txtDescription"
        '
        'Label8
        '
        Me.Label8.AccessibleDescription = Nothing
        Me.Label8.AccessibleName = Nothing
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Font = Nothing
        Me.Label8.Name = "Label8"
        '
        'grpStep2
        '
        Me.grpStep2.AccessibleDescription = Nothing
        Me.grpStep2.AccessibleName = Nothing
        resources.ApplyResources(Me.grpStep2, "grpStep2")
        Me.grpStep2.BackgroundImage = Nothing
        Me.grpStep2.Controls.Add(Me.lblsec)
        Me.grpStep2.Controls.Add(Me.lblCommandNameSelect)
        Me.grpStep2.Controls.Add(Me.txtCommandName)
        Me.grpStep2.Controls.Add(Me.lblCommandName)
        Me.grpStep2.Controls.Add(Me.prbCountDown)
        Me.grpStep2.Controls.Add(Me.Label10)
        Me.grpStep2.Controls.Add(Me.lblOpeStep2)
        Me.grpStep2.Controls.Add(Me.lblModelStep2)
        Me.grpStep2.Controls.Add(Me.PictureBox1)
        Me.grpStep2.Font = Nothing
        Me.grpStep2.Name = "grpStep2"
        Me.grpStep2.TabStop = False
        '
        'lblsec
        '
        Me.lblsec.AccessibleDescription = Nothing
        Me.lblsec.AccessibleName = Nothing
        resources.ApplyResources(Me.lblsec, "lblsec")
        Me.lblsec.Font = Nothing
        Me.lblsec.Name = "lblsec"
        '
        'lblCommandNameSelect
        '
        Me.lblCommandNameSelect.AccessibleDescription = Nothing
        Me.lblCommandNameSelect.AccessibleName = Nothing
        resources.ApplyResources(Me.lblCommandNameSelect, "lblCommandNameSelect")
        Me.lblCommandNameSelect.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCommandNameSelect.Font = Nothing
        Me.lblCommandNameSelect.Name = "lblCommandNameSelect"
        '
        'txtCommandName
        '
        Me.txtCommandName.AccessibleDescription = Nothing
        Me.txtCommandName.AccessibleName = Nothing
        resources.ApplyResources(Me.txtCommandName, "txtCommandName")
        Me.txtCommandName.BackgroundImage = Nothing
        Me.txtCommandName.Font = Nothing
        Me.txtCommandName.Name = "txtCommandName"
        '
        'lblCommandName
        '
        Me.lblCommandName.AccessibleDescription = Nothing
        Me.lblCommandName.AccessibleName = Nothing
        resources.ApplyResources(Me.lblCommandName, "lblCommandName")
        Me.lblCommandName.Font = Nothing
        Me.lblCommandName.Name = "lblCommandName"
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
        'Label10
        '
        Me.Label10.AccessibleDescription = Nothing
        Me.Label10.AccessibleName = Nothing
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Font = Nothing
        Me.Label10.Name = "Label10"
        '
        'lblOpeStep2
        '
        Me.lblOpeStep2.AccessibleDescription = Nothing
        Me.lblOpeStep2.AccessibleName = Nothing
        resources.ApplyResources(Me.lblOpeStep2, "lblOpeStep2")
        Me.lblOpeStep2.Font = Nothing
        Me.lblOpeStep2.Name = "lblOpeStep2"
        '
        'lblModelStep2
        '
        Me.lblModelStep2.AccessibleDescription = Nothing
        Me.lblModelStep2.AccessibleName = Nothing
        resources.ApplyResources(Me.lblModelStep2, "lblModelStep2")
        Me.lblModelStep2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblModelStep2.Font = Nothing
        Me.lblModelStep2.Name = "lblModelStep2"
        '
        'PictureBox1
        '
        Me.PictureBox1.AccessibleDescription = Nothing
        Me.PictureBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.BackgroundImage = Nothing
        Me.PictureBox1.Font = Nothing
        Me.PictureBox1.ImageLocation = Nothing
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'grpStep3
        '
        Me.grpStep3.AccessibleDescription = Nothing
        Me.grpStep3.AccessibleName = Nothing
        resources.ApplyResources(Me.grpStep3, "grpStep3")
        Me.grpStep3.BackgroundImage = Nothing
        Me.grpStep3.Controls.Add(Me.Label11)
        Me.grpStep3.Controls.Add(Me.Label2)
        Me.grpStep3.Controls.Add(Me.lblModelStep3)
        Me.grpStep3.Controls.Add(Me.PictureBox4)
        Me.grpStep3.Font = Nothing
        Me.grpStep3.Name = "grpStep3"
        Me.grpStep3.TabStop = False
        '
        'Label11
        '
        Me.Label11.AccessibleDescription = Nothing
        Me.Label11.AccessibleName = Nothing
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Font = Nothing
        Me.Label11.Name = "Label11"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'lblModelStep3
        '
        Me.lblModelStep3.AccessibleDescription = Nothing
        Me.lblModelStep3.AccessibleName = Nothing
        resources.ApplyResources(Me.lblModelStep3, "lblModelStep3")
        Me.lblModelStep3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblModelStep3.Font = Nothing
        Me.lblModelStep3.Name = "lblModelStep3"
        '
        'PictureBox4
        '
        Me.PictureBox4.AccessibleDescription = Nothing
        Me.PictureBox4.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.BackgroundImage = Nothing
        Me.PictureBox4.Font = Nothing
        Me.PictureBox4.ImageLocation = Nothing
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabStop = False
        '
        'cmdCancel
        '
        Me.cmdCancel.AccessibleDescription = Nothing
        Me.cmdCancel.AccessibleName = Nothing
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.BackgroundImage = Nothing
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = Nothing
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdAbort
        '
        Me.cmdAbort.AccessibleDescription = Nothing
        Me.cmdAbort.AccessibleName = Nothing
        resources.ApplyResources(Me.cmdAbort, "cmdAbort")
        Me.cmdAbort.BackgroundImage = Nothing
        Me.cmdAbort.Font = Nothing
        Me.cmdAbort.Name = "cmdAbort"
        Me.cmdAbort.UseVisualStyleBackColor = True
        '
        'frmACQ
        '
        Me.AcceptButton = Me.cmdNext
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.cmdCancel
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdAbort)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.grpStep3)
        Me.Controls.Add(Me.grpStep2)
        Me.Controls.Add(Me.grpStep1)
        Me.Controls.Add(Me.cmdPrev)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.grpStep0)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmACQ"
        Me.ShowInTaskbar = False
        Me.grpStep0.ResumeLayout(False)
        Me.grpStep0.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpStep1.ResumeLayout(False)
        Me.grpStep1.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpStep2.ResumeLayout(False)
        Me.grpStep2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpStep3.ResumeLayout(False)
        Me.grpStep3.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpStep0 As System.Windows.Forms.GroupBox
    Friend WithEvents txtModel As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblBrand As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblTypology As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdPrev As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents grpStep1 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents txtNote As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents grpStep2 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents grpStep3 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblModelStep3 As System.Windows.Forms.Label
    Friend WithEvents lblOpeStep2 As System.Windows.Forms.Label
    Friend WithEvents lblModelStep2 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents prbCountDown As System.Windows.Forms.ProgressBar
    Friend WithEvents txtCommandName As System.Windows.Forms.TextBox
    Friend WithEvents lblCommandName As System.Windows.Forms.Label
    Friend WithEvents lblCommandNameSelect As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblsec As System.Windows.Forms.Label
    Friend WithEvents cmdAbort As System.Windows.Forms.Button
End Class
