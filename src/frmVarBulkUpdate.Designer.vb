<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVarBulkUpdate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVarBulkUpdate))
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnAbout = New System.Windows.Forms.Button()
        Me.rdoRemoveVars = New System.Windows.Forms.RadioButton()
        Me.rdoAddVars = New System.Windows.Forms.RadioButton()
        Me.grpAddVars = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnAddAction = New System.Windows.Forms.Button()
        Me.cmbCriteria = New System.Windows.Forms.ComboBox()
        Me.cmbCriteriaValue = New System.Windows.Forms.ComboBox()
        Me.lblCriteriaValue = New System.Windows.Forms.Label()
        Me.lblCriteria = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.lstActions = New System.Windows.Forms.ListView()
        Me.btnRemoveAction = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.grpAddVars.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dlgOpen
        '
        Me.dlgOpen.FileName = "AuthorIT Objects.xml"
        Me.dlgOpen.Filter = "AuthorIT XML (*.xml)|*.xml|All files (*.*)|*.*"
        '
        'dlgSave
        '
        Me.dlgSave.DefaultExt = "xml"
        Me.dlgSave.Filter = "AuthorIT XML (*.xml)|*.xml|All files (*.*)|*.*"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(551, 608)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(100, 28)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "&Go"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(659, 608)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 28)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "&Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnAbout
        '
        Me.btnAbout.Location = New System.Drawing.Point(28, 608)
        Me.btnAbout.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(100, 28)
        Me.btnAbout.TabIndex = 19
        Me.btnAbout.Text = "About"
        Me.btnAbout.UseVisualStyleBackColor = True
        '
        'rdoRemoveVars
        '
        Me.rdoRemoveVars.AutoSize = True
        Me.rdoRemoveVars.Location = New System.Drawing.Point(156, 23)
        Me.rdoRemoveVars.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdoRemoveVars.Name = "rdoRemoveVars"
        Me.rdoRemoveVars.Size = New System.Drawing.Size(81, 21)
        Me.rdoRemoveVars.TabIndex = 20
        Me.rdoRemoveVars.TabStop = True
        Me.rdoRemoveVars.Text = "Remove"
        Me.rdoRemoveVars.UseVisualStyleBackColor = True
        '
        'rdoAddVars
        '
        Me.rdoAddVars.AutoSize = True
        Me.rdoAddVars.Location = New System.Drawing.Point(251, 22)
        Me.rdoAddVars.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdoAddVars.Name = "rdoAddVars"
        Me.rdoAddVars.Size = New System.Drawing.Size(104, 21)
        Me.rdoAddVars.TabIndex = 21
        Me.rdoAddVars.TabStop = True
        Me.rdoAddVars.Text = "Add/Update"
        Me.rdoAddVars.UseVisualStyleBackColor = True
        '
        'grpAddVars
        '
        Me.grpAddVars.Controls.Add(Me.Label1)
        Me.grpAddVars.Controls.Add(Me.btnAddAction)
        Me.grpAddVars.Controls.Add(Me.cmbCriteria)
        Me.grpAddVars.Controls.Add(Me.cmbCriteriaValue)
        Me.grpAddVars.Controls.Add(Me.lblCriteriaValue)
        Me.grpAddVars.Controls.Add(Me.rdoAddVars)
        Me.grpAddVars.Controls.Add(Me.lblCriteria)
        Me.grpAddVars.Controls.Add(Me.rdoRemoveVars)
        Me.grpAddVars.Location = New System.Drawing.Point(16, 15)
        Me.grpAddVars.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpAddVars.Name = "grpAddVars"
        Me.grpAddVars.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpAddVars.Size = New System.Drawing.Size(743, 167)
        Me.grpAddVars.TabIndex = 23
        Me.grpAddVars.TabStop = False
        Me.grpAddVars.Text = "Add/Remove Variant Action"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 28)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 17)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Action:"
        '
        'btnAddAction
        '
        Me.btnAddAction.Location = New System.Drawing.Point(359, 119)
        Me.btnAddAction.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAddAction.Name = "btnAddAction"
        Me.btnAddAction.Size = New System.Drawing.Size(100, 28)
        Me.btnAddAction.TabIndex = 22
        Me.btnAddAction.Text = "Add Action"
        Me.btnAddAction.UseVisualStyleBackColor = True
        '
        'cmbCriteria
        '
        Me.cmbCriteria.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCriteria.FormattingEnabled = True
        Me.cmbCriteria.Location = New System.Drawing.Point(156, 53)
        Me.cmbCriteria.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbCriteria.Name = "cmbCriteria"
        Me.cmbCriteria.Size = New System.Drawing.Size(301, 24)
        Me.cmbCriteria.TabIndex = 0
        '
        'cmbCriteriaValue
        '
        Me.cmbCriteriaValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCriteriaValue.FormattingEnabled = True
        Me.cmbCriteriaValue.Location = New System.Drawing.Point(156, 86)
        Me.cmbCriteriaValue.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbCriteriaValue.Name = "cmbCriteriaValue"
        Me.cmbCriteriaValue.Size = New System.Drawing.Size(301, 24)
        Me.cmbCriteriaValue.TabIndex = 3
        '
        'lblCriteriaValue
        '
        Me.lblCriteriaValue.AutoSize = True
        Me.lblCriteriaValue.Location = New System.Drawing.Point(23, 90)
        Me.lblCriteriaValue.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCriteriaValue.Name = "lblCriteriaValue"
        Me.lblCriteriaValue.Size = New System.Drawing.Size(97, 17)
        Me.lblCriteriaValue.TabIndex = 2
        Me.lblCriteriaValue.Text = "Criteria Value:"
        '
        'lblCriteria
        '
        Me.lblCriteria.AutoSize = True
        Me.lblCriteria.Location = New System.Drawing.Point(23, 57)
        Me.lblCriteria.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCriteria.Name = "lblCriteria"
        Me.lblCriteria.Size = New System.Drawing.Size(57, 17)
        Me.lblCriteria.TabIndex = 1
        Me.lblCriteria.Text = "Criteria:"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(31, 582)
        Me.LinkLabel1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(37, 17)
        Me.LinkLabel1.TabIndex = 24
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Help"
        '
        'lstActions
        '
        Me.lstActions.FullRowSelect = True
        Me.lstActions.GridLines = True
        Me.lstActions.HideSelection = False
        Me.lstActions.Location = New System.Drawing.Point(8, 23)
        Me.lstActions.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lstActions.MultiSelect = False
        Me.lstActions.Name = "lstActions"
        Me.lstActions.Size = New System.Drawing.Size(717, 253)
        Me.lstActions.TabIndex = 25
        Me.lstActions.UseCompatibleStateImageBehavior = False
        Me.lstActions.View = System.Windows.Forms.View.Details
        '
        'btnRemoveAction
        '
        Me.btnRemoveAction.Location = New System.Drawing.Point(12, 284)
        Me.btnRemoveAction.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnRemoveAction.Name = "btnRemoveAction"
        Me.btnRemoveAction.Size = New System.Drawing.Size(125, 28)
        Me.btnRemoveAction.TabIndex = 26
        Me.btnRemoveAction.Text = "Remove Action"
        Me.btnRemoveAction.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lstActions)
        Me.GroupBox1.Controls.Add(Me.btnRemoveAction)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 190)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(735, 325)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Actions to perform:"
        '
        'frmVarBulkUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(776, 641)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.grpAddVars)
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(794, 688)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(794, 688)
        Me.Name = "frmVarBulkUpdate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bulk Variant Critiera Update"
        Me.grpAddVars.ResumeLayout(False)
        Me.grpAddVars.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnAbout As System.Windows.Forms.Button
    Friend WithEvents rdoRemoveVars As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAddVars As System.Windows.Forms.RadioButton
    Friend WithEvents grpAddVars As System.Windows.Forms.GroupBox
    Friend WithEvents cmbCriteriaValue As System.Windows.Forms.ComboBox
    Friend WithEvents lblCriteriaValue As System.Windows.Forms.Label
    Friend WithEvents lblCriteria As System.Windows.Forms.Label
    Friend WithEvents cmbCriteria As System.Windows.Forms.ComboBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents btnAddAction As System.Windows.Forms.Button
    Friend WithEvents lstActions As ListView
    Friend WithEvents btnRemoveAction As Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
End Class
