Public Class frmNew
    Public lcID_TYPE_DEVICE As System.Guid
    Public lcStatus As Long
    Public lcID_BRAND As System.Guid
    ''' <summary>
    ''' Set to 0 by Save, 1 by Next and -1 by Prev just before saveData runs; saveData itself does
    ''' not read it.
    ''' </summary>
    Public lcAction As Integer

    ''' <summary>
    ''' Validates and inserts one typology or one brand, depending on the selected option. The form
    ''' closes only after a successful insert; every rejection or insert error leaves it open.
    ''' </summary>
    Private Sub saveData()
        'prepare record
        'save

        'Select case record type (typology or brand)

        Dim lcGuidNew As System.Guid
        Dim lcENCO As Integer
        Dim lcGuidEmp As System.Guid
        ' lcStatus stays 0 unless an insert succeeds, when it becomes -1.
        lcStatus = 0

        Try
            If optTypology.Checked Then
                'it's a typology
                'check if typology is empty or null

                If txtNew.Text = "" Then
                    MsgBox(My.Resources.EMPTYTYPOLOGY, vbInformation, My.Resources.WARNING)
                    txtNew.Focus()
                    Exit Sub
                End If

                'check if exists in Typologies table
                lcENCO = AnA_TYPE_DEVICETableAdapter.GetTypeDeviceFromDescri(txtNew.Text)

                ' Any non-zero result from the lookup means the description is already taken.
                If lcENCO = 0 Then
                    'typology dosen't exists, so you can add it

                    'add it
                    Try
                        lcGuidNew = System.Guid.NewGuid
                        'add the typology, using the generated GUID
                        AnA_TYPE_DEVICETableAdapter.Insert(lcGuidNew, txtNew.Text)

                        'Save GUID for return to main form
                        lcID_TYPE_DEVICE = lcGuidNew
                        lcStatus = -1
                    Catch ex As Exception
                        ' After a failed insert, lcStatus stays 0 and the user can correct the
                        ' entry and retry.
                        MsgBox(ex.Message, vbCritical, My.Resources.WARNING)
                        Exit Sub
                    End Try

                Else
                    'typology already exists
                    MsgBox(My.Resources.TYPOLOGYEXIST, vbInformation, My.Resources.WARNING)
                    Exit Sub
                End If

            Else
                'Is a Brand

                'check if a typology is selected
                If cmbTypology.SelectedValue Is Nothing Then
                    MsgBox(My.Resources.EMPTYTIPOLOGY, vbInformation, My.Resources.WARNING)
                    Exit Sub
                Else
                    'retrieved guid from the combo
                    lcGuidEmp = cmbTypology.SelectedValue
                End If

                'check if txt is not null
                If txtNew.Text = "" Then
                    MsgBox(My.Resources.EMPTYBRAND, vbInformation, My.Resources.WARNING)
                    txtNew.Focus()
                    Exit Sub
                End If

                ' The duplicate check is scoped to the chosen typology, so the same brand name can
                ' exist under another typology.
                lcENCO = AnA_BRANDTableAdapter.GetBrandFromDescri(txtNew.Text, lcGuidEmp)

                If lcENCO = 0 Then
                    'Brand doesn't exist

                    'add it
                    Try
                        lcGuidNew = System.Guid.NewGuid
                        'add the brand, using the generated GUID
                        AnA_BRANDTableAdapter.Insert(lcGuidNew, txtNew.Text, lcGuidEmp)

                        'Save GUID for return to main form
                        lcID_BRAND = lcGuidNew
                        lcStatus = -1
                    Catch ex As Exception
                        MsgBox(ex.Message, vbCritical, My.Resources.WARNING)
                        Exit Sub
                    End Try

                Else
                    'NEW Brand KO, 
                    'already exists
                    MsgBox(My.Resources.BRANDEXIST, vbInformation, My.Resources.WARNING)
                    Exit Sub

                End If

            End If

            'If Saved then quit
            Me.DialogResult = Windows.Forms.DialogResult.OK
            ' Both adapters were given glCNN in Load, so these two calls close the same shared
            ' connection.
            Me.AnA_TYPE_DEVICETableAdapter.Connection.Close()
            Me.AnA_BRANDTableAdapter.Connection.Close()
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, My.Resources.WARNING)

        End Try

    End Sub

    Private Sub ChangeMode()
        'From typology to brand
        'From brand to typology
        Try
            If optTypology.Checked Then
                'Typology enabled, becouse "TYPOLOGY" is selected
                'the user wants ADD a new TYPOLOGY 
                lblOpe.Text = My.Resources.NEWTYPOLOGYDESCRI
                lblNew.Text = My.Resources.NEWTYPOLOGY

                ' A new typology needs no parent, so the combo is hidden.
                lblTypology.Visible = False
                cmbTypology.Visible = False

                'set the textbox focused
                txtNew.Focus()

            Else
                'Brand Selected, becouse BRAND is selected
                'the user wants to ADD a BRAND
                lblOpe.Text = My.Resources.NEWBRANDDESCRI
                lblNew.Text = My.Resources.NEWBRAND

                'set the combo visibility to TRUE, and to the correct position
                lblTypology.Top = cmbTypology.Top

                ' The label has just been aligned with the combo before both are shown.
                lblTypology.Visible = True
                cmbTypology.Visible = True

                'set the textbox focused
                txtNew.Focus()

            End If
        Catch ex As Exception
        
        End Try
    End Sub

    Private Sub optTypology_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'change mode
        ChangeMode()
    End Sub

    ''' <summary>
    ''' The text box is refocused every time the dialog is activated.
    ''' </summary>
    Private Sub frmNew_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            'set the textbox focused
            txtNew.Focus()
        Catch ex As Exception
        
        End Try
        
    End Sub

    Private Sub frmNew_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'init

        'Data load

        'initial mode
        ChangeMode()
        'fill typology, refresh
        Me.AnA_TYPE_DEVICETableAdapter.Connection = glCNN
        Me.AnA_BRANDTableAdapter.Connection = glCNN
        ' The typologies must be filled before the combo text is matched and Items.Count is tested
        ' below.
        Me.AnA_TYPE_DEVICETableAdapter.Fill(Me.TiTotalIRDataSet.ANA_TYPE_DEVICE)

        'set combo to the PRE selected value
        If frmMain.DescriSelected <> "" Then
            ' With a DropDownList, assigning Text selects an item only if one matches; otherwise
            ' the selection is unchanged.
            cmbTypology.Text = frmMain.DescriSelected
        End If

        'set the Brand disabled if there aren't typologies
        If cmbTypology.Items.Count = 0 Then
            ' With no typologies a brand has no parent, so the form stays in typology mode.
            optBrand.Enabled = False
        Else
            'at least one typology is present, everytime is ok to define a Brand
            optBrand.Enabled = True
            ' Checking optBrand raises CheckedChanged, which reruns ChangeMode and shows the
            ' typology combo.
            optBrand.Checked = True
        End If

        'clear txtNew
        txtNew.Text = ""
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        'exit

        'close the form
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.AnA_TYPE_DEVICETableAdapter.Connection.Close()
        Me.AnA_BRANDTableAdapter.Connection.Close()
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        'save the record

        'Action IDA
        lcAction = 0
        saveData()

    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        'save the record and go to the next control

        'ACTION IDA
        lcAction = 1
        saveData()

    End Sub

    Private Sub cmdPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrev.Click
        'save the record and go to the prev control

        'action IDA
        lcAction = -1
        saveData()

    End Sub

    ''' <summary>
    ''' Switching options fires both handlers, so ChangeMode runs twice; it only reads the current
    ''' state.
    ''' </summary>
    Private Sub optBrand_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBrand.CheckedChanged
        ChangeMode()
    End Sub

    Private Sub optTypology_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optTypology.CheckedChanged
        ChangeMode()
    End Sub
End Class
