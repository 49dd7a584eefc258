<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditValue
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
        Dim pnlInput As System.Windows.Forms.Panel
        Me.chkHexadecimal = New System.Windows.Forms.CheckBox()
        Me.txtMain = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.flpTypes = New System.Windows.Forms.FlowLayoutPanel()
        Me.rbDWord = New System.Windows.Forms.RadioButton()
        Me.rbDWordLittleEndian = New System.Windows.Forms.RadioButton()
        Me.rbDWordBigEndian = New System.Windows.Forms.RadioButton()
        Me.rbSZ = New System.Windows.Forms.RadioButton()
        Me.rbQWord = New System.Windows.Forms.RadioButton()
        Me.rbQWordLittleEndian = New System.Windows.Forms.RadioButton()
        Me.rbMultiSZ = New System.Windows.Forms.RadioButton()
        Me.rbExpandSZ = New System.Windows.Forms.RadioButton()
        Me.rbBinary = New System.Windows.Forms.RadioButton()
        Me.rbLink = New System.Windows.Forms.RadioButton()
        Me.rbResourceList = New System.Windows.Forms.RadioButton()
        Me.rbResourceRequirementList = New System.Windows.Forms.RadioButton()
        Me.rbFullResourceDescriptor = New System.Windows.Forms.RadioButton()
        pnlInput = New System.Windows.Forms.Panel()
        pnlInput.SuspendLayout()
        Me.flpTypes.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlInput
        '
        pnlInput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        pnlInput.Controls.Add(Me.chkHexadecimal)
        pnlInput.Controls.Add(Me.txtMain)
        pnlInput.Controls.Add(Me.btnOK)
        pnlInput.Controls.Add(Me.btnCancel)
        pnlInput.Location = New System.Drawing.Point(12, 92)
        pnlInput.Name = "pnlInput"
        pnlInput.Size = New System.Drawing.Size(525, 237)
        pnlInput.TabIndex = 0
        '
        'chkHexadecimal
        '
        Me.chkHexadecimal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkHexadecimal.AutoSize = True
        Me.chkHexadecimal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkHexadecimal.Location = New System.Drawing.Point(3, 217)
        Me.chkHexadecimal.Name = "chkHexadecimal"
        Me.chkHexadecimal.Size = New System.Drawing.Size(93, 18)
        Me.chkHexadecimal.TabIndex = 10
        Me.chkHexadecimal.Text = "&Hexadecimal"
        Me.chkHexadecimal.UseVisualStyleBackColor = True
        '
        'txtMain
        '
        Me.txtMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtMain.Location = New System.Drawing.Point(3, 3)
        Me.txtMain.MaxLength = 0
        Me.txtMain.Multiline = True
        Me.txtMain.Name = "txtMain"
        Me.txtMain.Size = New System.Drawing.Size(519, 205)
        Me.txtMain.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(365, 214)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(447, 214)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'flpTypes
        '
        Me.flpTypes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.flpTypes.AutoScroll = True
        Me.flpTypes.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpTypes.Controls.Add(Me.rbDWord)
        Me.flpTypes.Controls.Add(Me.rbDWordLittleEndian)
        Me.flpTypes.Controls.Add(Me.rbDWordBigEndian)
        Me.flpTypes.Controls.Add(Me.rbSZ)
        Me.flpTypes.Controls.Add(Me.rbQWord)
        Me.flpTypes.Controls.Add(Me.rbQWordLittleEndian)
        Me.flpTypes.Controls.Add(Me.rbMultiSZ)
        Me.flpTypes.Controls.Add(Me.rbExpandSZ)
        Me.flpTypes.Controls.Add(Me.rbBinary)
        Me.flpTypes.Controls.Add(Me.rbLink)
        Me.flpTypes.Controls.Add(Me.rbResourceList)
        Me.flpTypes.Controls.Add(Me.rbResourceRequirementList)
        Me.flpTypes.Controls.Add(Me.rbFullResourceDescriptor)
        Me.flpTypes.Location = New System.Drawing.Point(12, 12)
        Me.flpTypes.Name = "flpTypes"
        Me.flpTypes.Size = New System.Drawing.Size(525, 74)
        Me.flpTypes.TabIndex = 1
        '
        'rbDWord
        '
        Me.rbDWord.AutoSize = True
        Me.rbDWord.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbDWord.Location = New System.Drawing.Point(3, 3)
        Me.rbDWord.Name = "rbDWord"
        Me.rbDWord.Size = New System.Drawing.Size(65, 18)
        Me.rbDWord.TabIndex = 2
        Me.rbDWord.TabStop = True
        Me.rbDWord.Text = "&DWord"
        Me.rbDWord.UseVisualStyleBackColor = True
        '
        'rbDWordLittleEndian
        '
        Me.rbDWordLittleEndian.AutoSize = True
        Me.rbDWordLittleEndian.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbDWordLittleEndian.Location = New System.Drawing.Point(74, 3)
        Me.rbDWordLittleEndian.Name = "rbDWordLittleEndian"
        Me.rbDWordLittleEndian.Size = New System.Drawing.Size(132, 18)
        Me.rbDWordLittleEndian.TabIndex = 3
        Me.rbDWordLittleEndian.TabStop = True
        Me.rbDWordLittleEndian.Text = "&DWord (&Little Endian)"
        Me.rbDWordLittleEndian.UseVisualStyleBackColor = True
        '
        'rbDWordBigEndian
        '
        Me.rbDWordBigEndian.AutoSize = True
        Me.rbDWordBigEndian.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbDWordBigEndian.Location = New System.Drawing.Point(212, 3)
        Me.rbDWordBigEndian.Name = "rbDWordBigEndian"
        Me.rbDWordBigEndian.Size = New System.Drawing.Size(125, 18)
        Me.rbDWordBigEndian.TabIndex = 4
        Me.rbDWordBigEndian.TabStop = True
        Me.rbDWordBigEndian.Text = "DWord (&Big Endian)"
        Me.rbDWordBigEndian.UseVisualStyleBackColor = True
        '
        'rbSZ
        '
        Me.rbSZ.AutoSize = True
        Me.rbSZ.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbSZ.Location = New System.Drawing.Point(343, 3)
        Me.rbSZ.Name = "rbSZ"
        Me.rbSZ.Size = New System.Drawing.Size(81, 18)
        Me.rbSZ.TabIndex = 5
        Me.rbSZ.TabStop = True
        Me.rbSZ.Text = "String (&SZ)"
        Me.rbSZ.UseVisualStyleBackColor = True
        '
        'rbQWord
        '
        Me.rbQWord.AutoSize = True
        Me.rbQWord.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbQWord.Location = New System.Drawing.Point(430, 3)
        Me.rbQWord.Name = "rbQWord"
        Me.rbQWord.Size = New System.Drawing.Size(65, 18)
        Me.rbQWord.TabIndex = 6
        Me.rbQWord.TabStop = True
        Me.rbQWord.Text = "&QWord"
        Me.rbQWord.UseVisualStyleBackColor = True
        '
        'rbQWordLittleEndian
        '
        Me.rbQWordLittleEndian.AutoSize = True
        Me.rbQWordLittleEndian.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbQWordLittleEndian.Location = New System.Drawing.Point(3, 27)
        Me.rbQWordLittleEndian.Name = "rbQWordLittleEndian"
        Me.rbQWordLittleEndian.Size = New System.Drawing.Size(132, 18)
        Me.rbQWordLittleEndian.TabIndex = 7
        Me.rbQWordLittleEndian.TabStop = True
        Me.rbQWordLittleEndian.Text = "QWord (Little &Endian)"
        Me.rbQWordLittleEndian.UseVisualStyleBackColor = True
        '
        'rbMultiSZ
        '
        Me.rbMultiSZ.AutoSize = True
        Me.rbMultiSZ.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbMultiSZ.Location = New System.Drawing.Point(141, 27)
        Me.rbMultiSZ.Name = "rbMultiSZ"
        Me.rbMultiSZ.Size = New System.Drawing.Size(120, 18)
        Me.rbMultiSZ.TabIndex = 8
        Me.rbMultiSZ.TabStop = True
        Me.rbMultiSZ.Text = "String (&Multiple SZ)"
        Me.rbMultiSZ.UseVisualStyleBackColor = True
        '
        'rbExpandSZ
        '
        Me.rbExpandSZ.AutoSize = True
        Me.rbExpandSZ.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbExpandSZ.Location = New System.Drawing.Point(267, 27)
        Me.rbExpandSZ.Name = "rbExpandSZ"
        Me.rbExpandSZ.Size = New System.Drawing.Size(120, 18)
        Me.rbExpandSZ.TabIndex = 9
        Me.rbExpandSZ.TabStop = True
        Me.rbExpandSZ.Text = "String (&Expand SZ)"
        Me.rbExpandSZ.UseVisualStyleBackColor = True
        '
        'rbBinary
        '
        Me.rbBinary.AutoSize = True
        Me.rbBinary.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbBinary.Location = New System.Drawing.Point(393, 27)
        Me.rbBinary.Name = "rbBinary"
        Me.rbBinary.Size = New System.Drawing.Size(60, 18)
        Me.rbBinary.TabIndex = 10
        Me.rbBinary.TabStop = True
        Me.rbBinary.Text = "&Binary"
        Me.rbBinary.UseVisualStyleBackColor = True
        '
        'rbLink
        '
        Me.rbLink.AutoSize = True
        Me.rbLink.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLink.Location = New System.Drawing.Point(459, 27)
        Me.rbLink.Name = "rbLink"
        Me.rbLink.Size = New System.Drawing.Size(51, 18)
        Me.rbLink.TabIndex = 10
        Me.rbLink.TabStop = True
        Me.rbLink.Text = "&Link"
        Me.rbLink.UseVisualStyleBackColor = True
        '
        'rbResourceList
        '
        Me.rbResourceList.AutoSize = True
        Me.rbResourceList.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbResourceList.Location = New System.Drawing.Point(3, 51)
        Me.rbResourceList.Name = "rbResourceList"
        Me.rbResourceList.Size = New System.Drawing.Size(96, 18)
        Me.rbResourceList.TabIndex = 10
        Me.rbResourceList.TabStop = True
        Me.rbResourceList.Text = "&Resource List"
        Me.rbResourceList.UseVisualStyleBackColor = True
        '
        'rbResourceRequirementList
        '
        Me.rbResourceRequirementList.AutoSize = True
        Me.rbResourceRequirementList.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbResourceRequirementList.Location = New System.Drawing.Point(105, 51)
        Me.rbResourceRequirementList.Name = "rbResourceRequirementList"
        Me.rbResourceRequirementList.Size = New System.Drawing.Size(159, 18)
        Me.rbResourceRequirementList.TabIndex = 10
        Me.rbResourceRequirementList.TabStop = True
        Me.rbResourceRequirementList.Text = "R&esource Requirement List"
        Me.rbResourceRequirementList.UseVisualStyleBackColor = True
        '
        'rbFullResourceDescriptor
        '
        Me.rbFullResourceDescriptor.AutoSize = True
        Me.rbFullResourceDescriptor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbFullResourceDescriptor.Location = New System.Drawing.Point(270, 51)
        Me.rbFullResourceDescriptor.Name = "rbFullResourceDescriptor"
        Me.rbFullResourceDescriptor.Size = New System.Drawing.Size(147, 18)
        Me.rbFullResourceDescriptor.TabIndex = 10
        Me.rbFullResourceDescriptor.TabStop = True
        Me.rbFullResourceDescriptor.Text = "Full Resource &Descriptor"
        Me.rbFullResourceDescriptor.UseVisualStyleBackColor = True
        '
        'frmEditValue
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(549, 341)
        Me.Controls.Add(pnlInput)
        Me.Controls.Add(Me.flpTypes)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditValue"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Edit Value"
        pnlInput.ResumeLayout(False)
        pnlInput.PerformLayout()
        Me.flpTypes.ResumeLayout(False)
        Me.flpTypes.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtMain As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rbQWordLittleEndian As System.Windows.Forms.RadioButton
    Friend WithEvents rbQWord As System.Windows.Forms.RadioButton
    Friend WithEvents rbMultiSZ As System.Windows.Forms.RadioButton
    Friend WithEvents rbDWordBigEndian As System.Windows.Forms.RadioButton
    Friend WithEvents rbExpandSZ As System.Windows.Forms.RadioButton
    Friend WithEvents rbDWordLittleEndian As System.Windows.Forms.RadioButton
    Friend WithEvents rbSZ As System.Windows.Forms.RadioButton
    Friend WithEvents rbDWord As System.Windows.Forms.RadioButton
    Friend WithEvents chkHexadecimal As System.Windows.Forms.CheckBox
    Friend WithEvents flpTypes As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents rbBinary As System.Windows.Forms.RadioButton
    Friend WithEvents rbLink As System.Windows.Forms.RadioButton
    Friend WithEvents rbResourceList As System.Windows.Forms.RadioButton
    Friend WithEvents rbResourceRequirementList As System.Windows.Forms.RadioButton
    Friend WithEvents rbFullResourceDescriptor As System.Windows.Forms.RadioButton
End Class
