<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFind
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblFind = New System.Windows.Forms.Label()
        Me.txtFind = New System.Windows.Forms.TextBox()
        Me.chkKeys = New System.Windows.Forms.CheckBox()
        Me.chkValueNames = New System.Windows.Forms.CheckBox()
        Me.chkValueData = New System.Windows.Forms.CheckBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnFind = New System.Windows.Forms.Button()
        Me.rbNoRecursion = New System.Windows.Forms.RadioButton()
        Me.rbLevelByLevel = New System.Windows.Forms.RadioButton()
        Me.gbRecursion = New System.Windows.Forms.GroupBox()
        Me.rbChildrenFirst = New System.Windows.Forms.RadioButton()
        Me.gbSearch = New System.Windows.Forms.GroupBox()
        Me.chkRegEx = New System.Windows.Forms.CheckBox()
        Me.gbRecursion.SuspendLayout()
        Me.gbSearch.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFind
        '
        Me.lblFind.AutoSize = True
        Me.lblFind.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFind.Location = New System.Drawing.Point(12, 9)
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Size = New System.Drawing.Size(30, 13)
        Me.lblFind.TabIndex = 0
        Me.lblFind.Text = "Find:"
        '
        'txtFind
        '
        Me.txtFind.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFind.Location = New System.Drawing.Point(48, 6)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(294, 20)
        Me.txtFind.TabIndex = 1
        '
        'chkKeys
        '
        Me.chkKeys.AutoSize = True
        Me.chkKeys.Checked = True
        Me.chkKeys.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKeys.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkKeys.Location = New System.Drawing.Point(6, 19)
        Me.chkKeys.Name = "chkKeys"
        Me.chkKeys.Size = New System.Drawing.Size(86, 18)
        Me.chkKeys.TabIndex = 4
        Me.chkKeys.Text = "&Key Names"
        Me.chkKeys.UseVisualStyleBackColor = True
        '
        'chkValueNames
        '
        Me.chkValueNames.AutoSize = True
        Me.chkValueNames.Checked = True
        Me.chkValueNames.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkValueNames.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkValueNames.Location = New System.Drawing.Point(6, 43)
        Me.chkValueNames.Name = "chkValueNames"
        Me.chkValueNames.Size = New System.Drawing.Size(95, 18)
        Me.chkValueNames.TabIndex = 5
        Me.chkValueNames.Text = "&Value Names"
        Me.chkValueNames.UseVisualStyleBackColor = True
        '
        'chkValueData
        '
        Me.chkValueData.AutoSize = True
        Me.chkValueData.Checked = True
        Me.chkValueData.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkValueData.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkValueData.Location = New System.Drawing.Point(6, 67)
        Me.chkValueData.Name = "chkValueData"
        Me.chkValueData.Size = New System.Drawing.Size(85, 18)
        Me.chkValueData.TabIndex = 6
        Me.chkValueData.Text = "Value &Data"
        Me.chkValueData.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(267, 61)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnFind
        '
        Me.btnFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFind.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFind.Location = New System.Drawing.Point(267, 32)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(75, 23)
        Me.btnFind.TabIndex = 7
        Me.btnFind.Text = "&Search"
        Me.btnFind.UseVisualStyleBackColor = True
        '
        'rbNoRecursion
        '
        Me.rbNoRecursion.AutoSize = True
        Me.rbNoRecursion.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbNoRecursion.Location = New System.Drawing.Point(6, 19)
        Me.rbNoRecursion.Name = "rbNoRecursion"
        Me.rbNoRecursion.Size = New System.Drawing.Size(96, 18)
        Me.rbNoRecursion.TabIndex = 0
        Me.rbNoRecursion.TabStop = True
        Me.rbNoRecursion.Text = "No Recursion"
        Me.rbNoRecursion.UseVisualStyleBackColor = True
        '
        'rbLevelByLevel
        '
        Me.rbLevelByLevel.AutoSize = True
        Me.rbLevelByLevel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLevelByLevel.Location = New System.Drawing.Point(6, 42)
        Me.rbLevelByLevel.Name = "rbLevelByLevel"
        Me.rbLevelByLevel.Size = New System.Drawing.Size(100, 18)
        Me.rbLevelByLevel.TabIndex = 0
        Me.rbLevelByLevel.TabStop = True
        Me.rbLevelByLevel.Text = "Level-by-Level"
        Me.rbLevelByLevel.UseVisualStyleBackColor = True
        '
        'gbRecursion
        '
        Me.gbRecursion.AutoSize = True
        Me.gbRecursion.Controls.Add(Me.rbNoRecursion)
        Me.gbRecursion.Controls.Add(Me.rbChildrenFirst)
        Me.gbRecursion.Controls.Add(Me.rbLevelByLevel)
        Me.gbRecursion.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbRecursion.Location = New System.Drawing.Point(119, 32)
        Me.gbRecursion.Name = "gbRecursion"
        Me.gbRecursion.Size = New System.Drawing.Size(140, 103)
        Me.gbRecursion.TabIndex = 9
        Me.gbRecursion.TabStop = False
        Me.gbRecursion.Text = "Recursion"
        '
        'rbChildrenFirst
        '
        Me.rbChildrenFirst.AutoSize = True
        Me.rbChildrenFirst.Checked = True
        Me.rbChildrenFirst.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbChildrenFirst.Location = New System.Drawing.Point(6, 66)
        Me.rbChildrenFirst.Name = "rbChildrenFirst"
        Me.rbChildrenFirst.Size = New System.Drawing.Size(128, 18)
        Me.rbChildrenFirst.TabIndex = 0
        Me.rbChildrenFirst.TabStop = True
        Me.rbChildrenFirst.Text = "Search Children First"
        Me.rbChildrenFirst.UseVisualStyleBackColor = True
        '
        'gbSearch
        '
        Me.gbSearch.AutoSize = True
        Me.gbSearch.Controls.Add(Me.chkKeys)
        Me.gbSearch.Controls.Add(Me.chkValueData)
        Me.gbSearch.Controls.Add(Me.chkValueNames)
        Me.gbSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbSearch.Location = New System.Drawing.Point(12, 32)
        Me.gbSearch.Name = "gbSearch"
        Me.gbSearch.Size = New System.Drawing.Size(107, 104)
        Me.gbSearch.TabIndex = 10
        Me.gbSearch.TabStop = False
        Me.gbSearch.Text = "Search..."
        '
        'chkRegEx
        '
        Me.chkRegEx.AutoSize = True
        Me.chkRegEx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRegEx.Location = New System.Drawing.Point(12, 142)
        Me.chkRegEx.Name = "chkRegEx"
        Me.chkRegEx.Size = New System.Drawing.Size(123, 18)
        Me.chkRegEx.TabIndex = 11
        Me.chkRegEx.Text = "Regular Expression"
        Me.chkRegEx.UseVisualStyleBackColor = True
        '
        'frmFind
        '
        Me.AcceptButton = Me.btnFind
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(354, 169)
        Me.Controls.Add(Me.chkRegEx)
        Me.Controls.Add(Me.gbSearch)
        Me.Controls.Add(Me.gbRecursion)
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblFind)
        Me.Controls.Add(Me.txtFind)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MinimizeBox = False
        Me.Name = "frmFind"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Find"
        Me.gbRecursion.ResumeLayout(False)
        Me.gbRecursion.PerformLayout()
        Me.gbSearch.ResumeLayout(False)
        Me.gbSearch.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFind As System.Windows.Forms.Label
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
    Friend WithEvents chkKeys As System.Windows.Forms.CheckBox
    Friend WithEvents chkValueNames As System.Windows.Forms.CheckBox
    Friend WithEvents chkValueData As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents rbNoRecursion As System.Windows.Forms.RadioButton
    Friend WithEvents rbLevelByLevel As System.Windows.Forms.RadioButton
    Friend WithEvents gbRecursion As System.Windows.Forms.GroupBox
    Friend WithEvents gbSearch As System.Windows.Forms.GroupBox
    Friend WithEvents rbChildrenFirst As System.Windows.Forms.RadioButton
    Friend WithEvents chkRegEx As System.Windows.Forms.CheckBox
End Class
