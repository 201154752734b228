<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVarBulkCreate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVarBulkCreate))
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnAbout = New System.Windows.Forms.Button()
        Me.grpAddVars = New System.Windows.Forms.GroupBox()
        Me.btnRemoveAction = New System.Windows.Forms.Button()
        Me.lstActions = New System.Windows.Forms.ListView()
        Me.btnAddAction = New System.Windows.Forms.Button()
        Me.cmbCriteria = New System.Windows.Forms.ComboBox()
        Me.cmbCriteriaValue = New System.Windows.Forms.ComboBox()
        Me.lblCriteriaValue = New System.Windows.Forms.Label()
        Me.lblCriteria = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbReleaseStates = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtInsertTopicID = New System.Windows.Forms.TextBox()
        Me.rdoTopicEmbed = New System.Windows.Forms.RadioButton()
        Me.rdoTopicInsert = New System.Windows.Forms.RadioButton()
        Me.lblStyleForPara = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmbStyleForPara = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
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
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(408, 485)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "&Go"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(489, 485)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "&Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnAbout
        '
        Me.btnAbout.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAbout.Location = New System.Drawing.Point(16, 485)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(75, 23)
        Me.btnAbout.TabIndex = 19
        Me.btnAbout.Text = "About"
        Me.btnAbout.UseVisualStyleBackColor = True
        '
        'grpAddVars
        '
        Me.grpAddVars.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpAddVars.Controls.Add(Me.btnRemoveAction)
        Me.grpAddVars.Controls.Add(Me.lstActions)
        Me.grpAddVars.Controls.Add(Me.btnAddAction)
        Me.grpAddVars.Controls.Add(Me.cmbCriteria)
        Me.grpAddVars.Controls.Add(Me.cmbCriteriaValue)
        Me.grpAddVars.Controls.Add(Me.lblCriteriaValue)
        Me.grpAddVars.Controls.Add(Me.lblCriteria)
        Me.grpAddVars.Location = New System.Drawing.Point(16, 48)
        Me.grpAddVars.Name = "grpAddVars"
        Me.grpAddVars.Size = New System.Drawing.Size(557, 204)
        Me.grpAddVars.TabIndex = 23
        Me.grpAddVars.TabStop = False
        Me.grpAddVars.Text = "Create with the following variant critiera:"
        '
        'btnRemoveAction
        '
        Me.btnRemoveAction.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveAction.Location = New System.Drawing.Point(457, 168)
        Me.btnRemoveAction.Name = "btnRemoveAction"
        Me.btnRemoveAction.Size = New System.Drawing.Size(94, 23)
        Me.btnRemoveAction.TabIndex = 26
        Me.btnRemoveAction.Text = "Remove Criteria"
        Me.btnRemoveAction.UseVisualStyleBackColor = True
        '
        'lstActions
        '
        Me.lstActions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstActions.FullRowSelect = True
        Me.lstActions.GridLines = True
        Me.lstActions.HideSelection = False
        Me.lstActions.Location = New System.Drawing.Point(9, 53)
        Me.lstActions.MultiSelect = False
        Me.lstActions.Name = "lstActions"
        Me.lstActions.Size = New System.Drawing.Size(542, 109)
        Me.lstActions.TabIndex = 25
        Me.lstActions.UseCompatibleStateImageBehavior = False
        Me.lstActions.View = System.Windows.Forms.View.Details
        '
        'btnAddAction
        '
        Me.btnAddAction.Location = New System.Drawing.Point(476, 24)
        Me.btnAddAction.Name = "btnAddAction"
        Me.btnAddAction.Size = New System.Drawing.Size(75, 23)
        Me.btnAddAction.TabIndex = 22
        Me.btnAddAction.Text = "Add Criteria"
        Me.btnAddAction.UseVisualStyleBackColor = True
        '
        'cmbCriteria
        '
        Me.cmbCriteria.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCriteria.FormattingEnabled = True
        Me.cmbCriteria.Location = New System.Drawing.Point(54, 24)
        Me.cmbCriteria.Name = "cmbCriteria"
        Me.cmbCriteria.Size = New System.Drawing.Size(165, 21)
        Me.cmbCriteria.TabIndex = 0
        '
        'cmbCriteriaValue
        '
        Me.cmbCriteriaValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCriteriaValue.FormattingEnabled = True
        Me.cmbCriteriaValue.Location = New System.Drawing.Point(303, 24)
        Me.cmbCriteriaValue.Name = "cmbCriteriaValue"
        Me.cmbCriteriaValue.Size = New System.Drawing.Size(165, 21)
        Me.cmbCriteriaValue.TabIndex = 3
        '
        'lblCriteriaValue
        '
        Me.lblCriteriaValue.AutoSize = True
        Me.lblCriteriaValue.Location = New System.Drawing.Point(225, 27)
        Me.lblCriteriaValue.Name = "lblCriteriaValue"
        Me.lblCriteriaValue.Size = New System.Drawing.Size(72, 13)
        Me.lblCriteriaValue.TabIndex = 2
        Me.lblCriteriaValue.Text = "Criteria Value:"
        '
        'lblCriteria
        '
        Me.lblCriteria.AutoSize = True
        Me.lblCriteria.Location = New System.Drawing.Point(6, 27)
        Me.lblCriteria.Name = "lblCriteria"
        Me.lblCriteria.Size = New System.Drawing.Size(43, 13)
        Me.lblCriteria.TabIndex = 1
        Me.lblCriteria.Text = "Variant:"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(18, 464)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(29, 13)
        Me.LinkLabel1.TabIndex = 24
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Help"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(22, 405)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(133, 13)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Create with Release State:"
        '
        'cmbReleaseStates
        '
        Me.cmbReleaseStates.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbReleaseStates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReleaseStates.FormattingEnabled = True
        Me.cmbReleaseStates.Location = New System.Drawing.Point(161, 402)
        Me.cmbReleaseStates.Name = "cmbReleaseStates"
        Me.cmbReleaseStates.Size = New System.Drawing.Size(162, 21)
        Me.cmbReleaseStates.TabIndex = 29
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "Topic Code:"
        '
        'txtInsertTopicID
        '
        Me.txtInsertTopicID.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtInsertTopicID.Location = New System.Drawing.Point(82, 25)
        Me.txtInsertTopicID.Name = "txtInsertTopicID"
        Me.txtInsertTopicID.Size = New System.Drawing.Size(85, 20)
        Me.txtInsertTopicID.TabIndex = 31
        '
        'rdoTopicEmbed
        '
        Me.rdoTopicEmbed.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rdoTopicEmbed.AutoSize = True
        Me.rdoTopicEmbed.Location = New System.Drawing.Point(82, 51)
        Me.rdoTopicEmbed.Name = "rdoTopicEmbed"
        Me.rdoTopicEmbed.Size = New System.Drawing.Size(58, 17)
        Me.rdoTopicEmbed.TabIndex = 32
        Me.rdoTopicEmbed.TabStop = True
        Me.rdoTopicEmbed.Text = "Embed"
        Me.rdoTopicEmbed.UseVisualStyleBackColor = True
        '
        'rdoTopicInsert
        '
        Me.rdoTopicInsert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rdoTopicInsert.AutoSize = True
        Me.rdoTopicInsert.Location = New System.Drawing.Point(82, 95)
        Me.rdoTopicInsert.Name = "rdoTopicInsert"
        Me.rdoTopicInsert.Size = New System.Drawing.Size(130, 17)
        Me.rdoTopicInsert.TabIndex = 33
        Me.rdoTopicInsert.TabStop = True
        Me.rdoTopicInsert.Text = "Insert (""Insert as text"")"
        Me.rdoTopicInsert.UseVisualStyleBackColor = True
        '
        'lblStyleForPara
        '
        Me.lblStyleForPara.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblStyleForPara.AutoSize = True
        Me.lblStyleForPara.Location = New System.Drawing.Point(99, 71)
        Me.lblStyleForPara.Name = "lblStyleForPara"
        Me.lblStyleForPara.Size = New System.Drawing.Size(100, 13)
        Me.lblStyleForPara.TabIndex = 34
        Me.lblStyleForPara.Text = "Style for Paragraph:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.cmbStyleForPara)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.lblStyleForPara)
        Me.GroupBox1.Controls.Add(Me.txtInsertTopicID)
        Me.GroupBox1.Controls.Add(Me.rdoTopicInsert)
        Me.GroupBox1.Controls.Add(Me.rdoTopicEmbed)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 258)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(551, 135)
        Me.GroupBox1.TabIndex = 35
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Insert topic at beginning of topic objects:"
        '
        'cmbStyleForPara
        '
        Me.cmbStyleForPara.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbStyleForPara.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStyleForPara.FormattingEnabled = True
        Me.cmbStyleForPara.Location = New System.Drawing.Point(202, 68)
        Me.cmbStyleForPara.Name = "cmbStyleForPara"
        Me.cmbStyleForPara.Size = New System.Drawing.Size(196, 21)
        Me.cmbStyleForPara.TabIndex = 35
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(285, 13)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Use this window to create variants for the selected objects."
        '
        'frmVarBulkCreate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(584, 529)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmbReleaseStates)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.grpAddVars)
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(600, 566)
        Me.Name = "frmVarBulkCreate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bulk Variant Create"
        Me.grpAddVars.ResumeLayout(False)
        Me.grpAddVars.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnAbout As System.Windows.Forms.Button
    Friend WithEvents grpAddVars As System.Windows.Forms.GroupBox
    Friend WithEvents cmbCriteriaValue As System.Windows.Forms.ComboBox
    Friend WithEvents lblCriteriaValue As System.Windows.Forms.Label
    Friend WithEvents lblCriteria As System.Windows.Forms.Label
    Friend WithEvents cmbCriteria As System.Windows.Forms.ComboBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents btnAddAction As System.Windows.Forms.Button
    Friend WithEvents lstActions As System.Windows.Forms.ListView
    Friend WithEvents btnRemoveAction As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbReleaseStates As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtInsertTopicID As TextBox
    Friend WithEvents rdoTopicEmbed As RadioButton
    Friend WithEvents rdoTopicInsert As RadioButton
    Friend WithEvents lblStyleForPara As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents cmbStyleForPara As ComboBox
    Friend WithEvents Label1 As Label
End Class
