<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNew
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNew))
        Me.TiTotalIRDataSet = New GestIRlib.TiTotalIRDataSet
        Me.AnA_TYPE_DEVICETableAdapter = New GestIRlib.TiTotalIRDataSetTableAdapters.ANA_TYPE_DEVICETableAdapter
        Me.AnA_BRANDTableAdapter = New GestIRlib.TiTotalIRDataSetTableAdapters.ANA_BRANDTableAdapter
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdPrev = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdNext = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.lblTypology = New System.Windows.Forms.Label
        Me.cmbTypology = New System.Windows.Forms.ComboBox
        Me.optBrand = New System.Windows.Forms.RadioButton
        Me.optTypology = New System.Windows.Forms.RadioButton
        Me.lblNew = New System.Windows.Forms.Label
        Me.txtNew = New System.Windows.Forms.TextBox
        Me.lblOpe = New System.Windows.Forms.Label
        CType(Me.TiTotalIRDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TiTotalIRDataSet
        '
        Me.TiTotalIRDataSet.DataSetName = "TiTotalIRDataSet"
        Me.TiTotalIRDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'AnA_TYPE_DEVICETableAdapter
        '
        Me.AnA_TYPE_DEVICETableAdapter.ClearBeforeFill = True
        '
        'AnA_BRANDTableAdapter
        '
        Me.AnA_BRANDTableAdapter.ClearBeforeFill = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdPrev
        '
        resources.ApplyResources(Me.cmdPrev, "cmdPrev")
        Me.cmdPrev.Name = "cmdPrev"
        Me.cmdPrev.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        resources.ApplyResources(Me.cmdSave, "cmdSave")
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdNext
        '
        resources.ApplyResources(Me.cmdNext, "cmdNext")
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PictureBox2)
        Me.GroupBox1.Controls.Add(Me.lblTypology)
        Me.GroupBox1.Controls.Add(Me.cmbTypology)
        Me.GroupBox1.Controls.Add(Me.optBrand)
        Me.GroupBox1.Controls.Add(Me.optTypology)
        Me.GroupBox1.Controls.Add(Me.lblNew)
        Me.GroupBox1.Controls.Add(Me.txtNew)
        Me.GroupBox1.Controls.Add(Me.lblOpe)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'lblTypology
        '
        resources.ApplyResources(Me.lblTypology, "lblTypology")
        Me.lblTypology.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTypology.Name = "lblTypology"
        '
        'cmbTypology
        '
        Me.cmbTypology.DataSource = Me.TiTotalIRDataSet.ANA_TYPE_DEVICE
        Me.cmbTypology.DisplayMember = "DESCRI"
        Me.cmbTypology.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTypology.FormattingEnabled = True
        resources.ApplyResources(Me.cmbTypology, "cmbTypology")
        Me.cmbTypology.Name = "cmbTypology"
        Me.cmbTypology.ValueMember = "ID_TYPE_DEVICE"
        '
        'optBrand
        '
        resources.ApplyResources(Me.optBrand, "optBrand")
        Me.optBrand.Name = "optBrand"
        Me.optBrand.UseVisualStyleBackColor = True
        '
        'optTypology
        '
        resources.ApplyResources(Me.optTypology, "optTypology")
        Me.optTypology.Checked = True
        Me.optTypology.Name = "optTypology"
        Me.optTypology.TabStop = True
        Me.optTypology.UseVisualStyleBackColor = True
        '
        'lblNew
        '
        resources.ApplyResources(Me.lblNew, "lblNew")
        Me.lblNew.Name = "lblNew"
        '
        'txtNew
        '
        resources.ApplyResources(Me.txtNew, "txtNew")
        Me.txtNew.Name = "txtNew"
        '
        'lblOpe
        '
        resources.ApplyResources(Me.lblOpe, "lblOpe")
        Me.lblOpe.ForeColor = System.Drawing.Color.Blue
        Me.lblOpe.Name = "lblOpe"
        '
        'frmNew
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdPrev)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdNext)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNew"
        Me.ShowInTaskbar = False
        CType(Me.TiTotalIRDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TiTotalIRDataSet As GestIRlib.TiTotalIRDataSet
    Friend WithEvents AnA_TYPE_DEVICETableAdapter As GestIRlib.TiTotalIRDataSetTableAdapters.ANA_TYPE_DEVICETableAdapter
    Friend WithEvents AnA_BRANDTableAdapter As GestIRlib.TiTotalIRDataSetTableAdapters.ANA_BRANDTableAdapter
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdPrev As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTypology As System.Windows.Forms.Label
    Friend WithEvents cmbTypology As System.Windows.Forms.ComboBox
    Friend WithEvents optBrand As System.Windows.Forms.RadioButton
    Friend WithEvents optTypology As System.Windows.Forms.RadioButton
    Friend WithEvents lblNew As System.Windows.Forms.Label
    Friend WithEvents txtNew As System.Windows.Forms.TextBox
    Friend WithEvents lblOpe As System.Windows.Forms.Label
End Class
