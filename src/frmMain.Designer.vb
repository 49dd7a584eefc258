<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim colValueName As System.Windows.Forms.ColumnHeader
        Dim colType As System.Windows.Forms.ColumnHeader
        Dim colSize As System.Windows.Forms.ColumnHeader
        Dim colData As System.Windows.Forms.ColumnHeader
        Dim cmsKey As System.Windows.Forms.ContextMenuStrip
        Dim cmsValue As System.Windows.Forms.ContextMenuStrip
        Dim tsmiKeyNew As System.Windows.Forms.ToolStripMenuItem
        Me.tsmiKeyNewKey = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiKeyNewVolatileKey = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiKeyNewSymbolicLinkKey = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiKeyCompact = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiKeyCompress = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiKeyDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiKeyFilter = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiKeyFlush = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiKeyLoad = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiKeyLock = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiKeyRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiKeyRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiKeyRestore = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiKeySave = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiKeySecurityInformation = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiKeySymbolicLinks = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiKeySymbolicLinksReopenTarget = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiKeyUnload = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiWaitForNameChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiValueDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiValueNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiValueNewBinary = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiValueNewDWord = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiValueNewDWordLittleEndian = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiValueNewDWordBigEndian = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiValueNewFullResourceDescriptor = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiValueNewLink = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiValueNewQWord = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiValueNewQWordLittleEndian = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiValueNewResourceList = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiValueNewResourceRequirementList = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiValueNewStringExpandSZ = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiValueNewStringMultiSZ = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiValueNewStringSZ = New System.Windows.Forms.ToolStripMenuItem()
        Me.ofdMain = New System.Windows.Forms.OpenFileDialog()
        Me.stsBarMain = New System.Windows.Forms.StatusBar()
        Me.clnName = New System.Windows.Forms.ColumnHeader()
        Me.clnType = New System.Windows.Forms.ColumnHeader()
        Me.clnData = New System.Windows.Forms.ColumnHeader()
        Me.sfdMain = New System.Windows.Forms.SaveFileDialog()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.scMain = New System.Windows.Forms.SplitContainer()
        Me.scKeyValue = New System.Windows.Forms.SplitContainer()
        Me.treeViewKeys = New System.Windows.Forms.TreeView()
        Me.lvValues = New System.Windows.Forms.ListView()
        Me.tscFind = New System.Windows.Forms.ToolStripContainer()
        Me.lvMatches = New System.Windows.Forms.ListView()
        Me.colName = New System.Windows.Forms.ColumnHeader()
        Me.colPath = New System.Windows.Forms.ColumnHeader()
        Me.tsFind = New System.Windows.Forms.ToolStrip()
        Me.tsbStopFind = New System.Windows.Forms.ToolStripButton()
        Me.tsmiCurrentFind = New System.Windows.Forms.ToolStripLabel()
        Me.mainMenu = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuEdit = New System.Windows.Forms.MenuItem()
        Me.mnuEditFind = New System.Windows.Forms.MenuItem()
        Me.mnuEditGoTo = New System.Windows.Forms.MenuItem()
        tsmiKeyNew = New System.Windows.Forms.ToolStripMenuItem()
        cmsKey = New System.Windows.Forms.ContextMenuStrip(Me.components)
        cmsValue = New System.Windows.Forms.ContextMenuStrip(Me.components)
        colValueName = New System.Windows.Forms.ColumnHeader()
        colType = New System.Windows.Forms.ColumnHeader()
        colSize = New System.Windows.Forms.ColumnHeader()
        colData = New System.Windows.Forms.ColumnHeader()
        cmsKey.SuspendLayout()
        cmsValue.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.scMain.Panel1.SuspendLayout()
        Me.scMain.Panel2.SuspendLayout()
        Me.scMain.SuspendLayout()
        Me.scKeyValue.Panel1.SuspendLayout()
        Me.scKeyValue.Panel2.SuspendLayout()
        Me.scKeyValue.SuspendLayout()
        Me.tscFind.ContentPanel.SuspendLayout()
        Me.tscFind.TopToolStripPanel.SuspendLayout()
        Me.tscFind.SuspendLayout()
        Me.tsFind.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsmiKeyNew
        '
        tsmiKeyNew.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiKeyNewKey, Me.tsmiKeyNewVolatileKey, Me.tsmiKeyNewSymbolicLinkKey})
        tsmiKeyNew.Name = "tsmiKeyNew"
        tsmiKeyNew.Size = New System.Drawing.Size(181, 22)
        tsmiKeyNew.Text = "&New"
        '
        'tsmiKeyNewKey
        '
        Me.tsmiKeyNewKey.Name = "tsmiKeyNewKey"
        Me.tsmiKeyNewKey.Size = New System.Drawing.Size(178, 22)
        Me.tsmiKeyNewKey.Text = "&Key (Non-Volatile)"
        '
        'tsmiKeyNewVolatileKey
        '
        Me.tsmiKeyNewVolatileKey.Name = "tsmiKeyNewVolatileKey"
        Me.tsmiKeyNewVolatileKey.Size = New System.Drawing.Size(178, 22)
        Me.tsmiKeyNewVolatileKey.Text = "Key (&Volatile)"
        '
        'tsmiKeyNewSymbolicLinkKey
        '
        Me.tsmiKeyNewSymbolicLinkKey.Name = "tsmiKeyNewSymbolicLinkKey"
        Me.tsmiKeyNewSymbolicLinkKey.Size = New System.Drawing.Size(178, 22)
        Me.tsmiKeyNewSymbolicLinkKey.Text = "Key (Symbolic &Link)"
        '
        'cmsKey
        '
        cmsKey.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiKeyCompact, Me.tsmiKeyCompress, Me.tsmiKeyDelete, Me.tsmiKeyFilter, Me.tsmiKeyFlush, Me.tsmiKeyLoad, Me.tsmiKeyLock, tsmiKeyNew, Me.tsmiKeyRename, Me.tsmiKeyRefresh, Me.tsmiKeyRestore, Me.tsmiKeySave, Me.tsmiKeySecurityInformation, Me.tsmiKeySymbolicLinks, Me.tsmiKeyUnload, Me.tsmiWaitForNameChange})
        cmsKey.Name = "cmsKey"
        cmsKey.ShowImageMargin = False
        cmsKey.Size = New System.Drawing.Size(182, 356)
        '
        'tsmiKeyCompact
        '
        Me.tsmiKeyCompact.Name = "tsmiKeyCompact"
        Me.tsmiKeyCompact.Size = New System.Drawing.Size(181, 22)
        Me.tsmiKeyCompact.Text = "Com&pact"
        '
        'tsmiKeyCompress
        '
        Me.tsmiKeyCompress.Name = "tsmiKeyCompress"
        Me.tsmiKeyCompress.Size = New System.Drawing.Size(181, 22)
        Me.tsmiKeyCompress.Text = "&Compress"
        '
        'tsmiKeyDelete
        '
        Me.tsmiKeyDelete.Name = "tsmiKeyDelete"
        Me.tsmiKeyDelete.Size = New System.Drawing.Size(181, 22)
        Me.tsmiKeyDelete.Text = "&Delete"
        '
        'tsmiKeyFilter
        '
        Me.tsmiKeyFilter.Name = "tsmiKeyFilter"
        Me.tsmiKeyFilter.Size = New System.Drawing.Size(181, 22)
        Me.tsmiKeyFilter.Text = "&Filter"
        '
        'tsmiKeyFlush
        '
        Me.tsmiKeyFlush.Name = "tsmiKeyFlush"
        Me.tsmiKeyFlush.Size = New System.Drawing.Size(181, 22)
        Me.tsmiKeyFlush.Text = "Flush"
        '
        'tsmiKeyLoad
        '
        Me.tsmiKeyLoad.Name = "tsmiKeyLoad"
        Me.tsmiKeyLoad.Size = New System.Drawing.Size(181, 22)
        Me.tsmiKeyLoad.Text = "L&oad..."
        '
        'tsmiKeyLock
        '
        Me.tsmiKeyLock.Name = "tsmiKeyLock"
        Me.tsmiKeyLock.Size = New System.Drawing.Size(181, 22)
        Me.tsmiKeyLock.Text = "&Lock"
        '
        'tsmiKeyRename
        '
        Me.tsmiKeyRename.Name = "tsmiKeyRename"
        Me.tsmiKeyRename.Size = New System.Drawing.Size(181, 22)
        Me.tsmiKeyRename.Text = "&Rename"
        '
        'tsmiKeyRefresh
        '
        Me.tsmiKeyRefresh.Name = "tsmiKeyRefresh"
        Me.tsmiKeyRefresh.Size = New System.Drawing.Size(181, 22)
        Me.tsmiKeyRefresh.Text = "Re&fresh Key and Subkeys"
        '
        'tsmiKeyRestore
        '
        Me.tsmiKeyRestore.Name = "tsmiKeyRestore"
        Me.tsmiKeyRestore.Size = New System.Drawing.Size(181, 22)
        Me.tsmiKeyRestore.Text = "&Restore..."
        '
        'tsmiKeySave
        '
        Me.tsmiKeySave.Name = "tsmiKeySave"
        Me.tsmiKeySave.Size = New System.Drawing.Size(181, 22)
        Me.tsmiKeySave.Text = "Sa&ve..."
        '
        'tsmiKeySecurityInformation
        '
        Me.tsmiKeySecurityInformation.Name = "tsmiKeySecurityInformation"
        Me.tsmiKeySecurityInformation.Size = New System.Drawing.Size(181, 22)
        Me.tsmiKeySecurityInformation.Text = "&Security Information"
        '
        'tsmiKeySymbolicLinks
        '
        Me.tsmiKeySymbolicLinks.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiKeySymbolicLinksReopenTarget})
        Me.tsmiKeySymbolicLinks.Name = "tsmiKeySymbolicLinks"
        Me.tsmiKeySymbolicLinks.Size = New System.Drawing.Size(181, 22)
        Me.tsmiKeySymbolicLinks.Text = "Symbolic Links"
        '
        'tsmiKeySymbolicLinksReopenTarget
        '
        Me.tsmiKeySymbolicLinksReopenTarget.Name = "tsmiKeySymbolicLinksReopenTarget"
        Me.tsmiKeySymbolicLinksReopenTarget.Size = New System.Drawing.Size(172, 22)
        Me.tsmiKeySymbolicLinksReopenTarget.Text = "Re-open As Target"
        '
        'tsmiKeyUnload
        '
        Me.tsmiKeyUnload.Name = "tsmiKeyUnload"
        Me.tsmiKeyUnload.Size = New System.Drawing.Size(181, 22)
        Me.tsmiKeyUnload.Text = "&Unload"
        '
        'tsmiWaitForNameChange
        '
        Me.tsmiWaitForNameChange.Enabled = False
        Me.tsmiWaitForNameChange.Name = "tsmiWaitForNameChange"
        Me.tsmiWaitForNameChange.Size = New System.Drawing.Size(181, 22)
        Me.tsmiWaitForNameChange.Text = "Wait For Name Change..."
        '
        'cmsValue
        '
        cmsValue.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiValueDelete, Me.tsmiValueNew})
        cmsValue.Name = "cmsValue"
        cmsValue.ShowImageMargin = False
        cmsValue.Size = New System.Drawing.Size(83, 48)
        '
        'tsmiValueDelete
        '
        Me.tsmiValueDelete.Name = "tsmiValueDelete"
        Me.tsmiValueDelete.Size = New System.Drawing.Size(82, 22)
        Me.tsmiValueDelete.Text = "&Delete"
        '
        'tsmiValueNew
        '
        Me.tsmiValueNew.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiValueNewBinary, Me.tsmiValueNewDWord, Me.tsmiValueNewDWordLittleEndian, Me.tsmiValueNewDWordBigEndian, Me.tsmiValueNewFullResourceDescriptor, Me.tsmiValueNewLink, Me.tsmiValueNewQWord, Me.tsmiValueNewQWordLittleEndian, Me.tsmiValueNewResourceList, Me.tsmiValueNewResourceRequirementList, Me.tsmiValueNewStringExpandSZ, Me.tsmiValueNewStringMultiSZ, Me.tsmiValueNewStringSZ})
        Me.tsmiValueNew.Name = "tsmiValueNew"
        Me.tsmiValueNew.Size = New System.Drawing.Size(82, 22)
        Me.tsmiValueNew.Text = "&New"
        '
        'tsmiValueNewBinary
        '
        Me.tsmiValueNewBinary.Name = "tsmiValueNewBinary"
        Me.tsmiValueNewBinary.Size = New System.Drawing.Size(225, 22)
        Me.tsmiValueNewBinary.Text = "Binary"
        '
        'tsmiValueNewDWord
        '
        Me.tsmiValueNewDWord.Name = "tsmiValueNewDWord"
        Me.tsmiValueNewDWord.Size = New System.Drawing.Size(225, 22)
        Me.tsmiValueNewDWord.Text = "DWord (32-bit)"
        '
        'tsmiValueNewDWordLittleEndian
        '
        Me.tsmiValueNewDWordLittleEndian.Name = "tsmiValueNewDWordLittleEndian"
        Me.tsmiValueNewDWordLittleEndian.Size = New System.Drawing.Size(225, 22)
        Me.tsmiValueNewDWordLittleEndian.Text = "DWord (32-bit, Little Endian)"
        '
        'tsmiValueNewDWordBigEndian
        '
        Me.tsmiValueNewDWordBigEndian.Name = "tsmiValueNewDWordBigEndian"
        Me.tsmiValueNewDWordBigEndian.Size = New System.Drawing.Size(225, 22)
        Me.tsmiValueNewDWordBigEndian.Text = "DWord (32-bit, Big Endian)"
        '
        'tsmiValueNewFullResourceDescriptor
        '
        Me.tsmiValueNewFullResourceDescriptor.Name = "tsmiValueNewFullResourceDescriptor"
        Me.tsmiValueNewFullResourceDescriptor.Size = New System.Drawing.Size(225, 22)
        Me.tsmiValueNewFullResourceDescriptor.Text = "Full Resource Descriptor"
        '
        'tsmiValueNewLink
        '
        Me.tsmiValueNewLink.Name = "tsmiValueNewLink"
        Me.tsmiValueNewLink.Size = New System.Drawing.Size(225, 22)
        Me.tsmiValueNewLink.Text = "Link"
        '
        'tsmiValueNewQWord
        '
        Me.tsmiValueNewQWord.Name = "tsmiValueNewQWord"
        Me.tsmiValueNewQWord.Size = New System.Drawing.Size(225, 22)
        Me.tsmiValueNewQWord.Text = "QWord (64-bit)"
        '
        'tsmiValueNewQWordLittleEndian
        '
        Me.tsmiValueNewQWordLittleEndian.Name = "tsmiValueNewQWordLittleEndian"
        Me.tsmiValueNewQWordLittleEndian.Size = New System.Drawing.Size(225, 22)
        Me.tsmiValueNewQWordLittleEndian.Text = "QWord (64-bit, Little Endian)"
        '
        'tsmiValueNewResourceList
        '
        Me.tsmiValueNewResourceList.Name = "tsmiValueNewResourceList"
        Me.tsmiValueNewResourceList.Size = New System.Drawing.Size(225, 22)
        Me.tsmiValueNewResourceList.Text = "Resource List"
        '
        'tsmiValueNewResourceRequirementList
        '
        Me.tsmiValueNewResourceRequirementList.Name = "tsmiValueNewResourceRequirementList"
        Me.tsmiValueNewResourceRequirementList.Size = New System.Drawing.Size(225, 22)
        Me.tsmiValueNewResourceRequirementList.Text = "Resource Requirement List"
        '
        'tsmiValueNewStringExpandSZ
        '
        Me.tsmiValueNewStringExpandSZ.Name = "tsmiValueNewStringExpandSZ"
        Me.tsmiValueNewStringExpandSZ.Size = New System.Drawing.Size(225, 22)
        Me.tsmiValueNewStringExpandSZ.Text = "String (Expand SZ)"
        '
        'tsmiValueNewStringMultiSZ
        '
        Me.tsmiValueNewStringMultiSZ.Name = "tsmiValueNewStringMultiSZ"
        Me.tsmiValueNewStringMultiSZ.Size = New System.Drawing.Size(225, 22)
        Me.tsmiValueNewStringMultiSZ.Text = "String (Multi-SZ)"
        '
        'tsmiValueNewStringSZ
        '
        Me.tsmiValueNewStringSZ.Name = "tsmiValueNewStringSZ"
        Me.tsmiValueNewStringSZ.Size = New System.Drawing.Size(225, 22)
        Me.tsmiValueNewStringSZ.Text = "String (SZ [Default])"
        '
        'colValueName
        '
        colValueName.Text = "Value Name"
        colValueName.Width = 143
        '
        'colType
        '
        colType.Text = "Type"
        colType.Width = 100
        '
        'colSize
        '
        colSize.Text = "Size (Bytes)"
        colSize.Width = 97
        '
        'colData
        '
        colData.Text = "Data"
        colData.Width = 270
        '
        'ofdMain
        '
        Me.ofdMain.Filter = "Hive Files|*"
        Me.ofdMain.RestoreDirectory = True
        Me.ofdMain.ShowHelp = True
        Me.ofdMain.SupportMultiDottedExtensions = True
        Me.ofdMain.Title = "Load File..."
        '
        'stsBarMain
        '
        Me.stsBarMain.Location = New System.Drawing.Point(0, 428)
        Me.stsBarMain.Name = "stsBarMain"
        Me.stsBarMain.Size = New System.Drawing.Size(861, 22)
        Me.stsBarMain.TabIndex = 1
        '
        'clnName
        '
        Me.clnName.Text = "Name"
        Me.clnName.Width = 152
        '
        'clnType
        '
        Me.clnType.Text = "Type"
        Me.clnType.Width = 87
        '
        'clnData
        '
        Me.clnData.Text = "Data"
        Me.clnData.Width = 283
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.scMain)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(861, 428)
        Me.pnlMain.TabIndex = 2
        '
        'scMain
        '
        Me.scMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.scMain.Location = New System.Drawing.Point(3, 3)
        Me.scMain.Name = "scMain"
        Me.scMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scMain.Panel1
        '
        Me.scMain.Panel1.Controls.Add(Me.scKeyValue)
        '
        'scMain.Panel2
        '
        Me.scMain.Panel2.Controls.Add(Me.tscFind)
        Me.scMain.Size = New System.Drawing.Size(855, 419)
        Me.scMain.SplitterDistance = 303
        Me.scMain.TabIndex = 2
        '
        'scKeyValue
        '
        Me.scKeyValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scKeyValue.Location = New System.Drawing.Point(0, 0)
        Me.scKeyValue.Name = "scKeyValue"
        '
        'scKeyValue.Panel1
        '
        Me.scKeyValue.Panel1.Controls.Add(Me.treeViewKeys)
        '
        'scKeyValue.Panel2
        '
        Me.scKeyValue.Panel2.Controls.Add(Me.lvValues)
        Me.scKeyValue.Size = New System.Drawing.Size(855, 303)
        Me.scKeyValue.SplitterDistance = 299
        Me.scKeyValue.SplitterWidth = 3
        Me.scKeyValue.TabIndex = 1
        Me.scKeyValue.TabStop = False
        '
        'treeViewKeys
        '
        Me.treeViewKeys.ContextMenuStrip = cmsKey
        Me.treeViewKeys.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeViewKeys.FullRowSelect = True
        Me.treeViewKeys.LabelEdit = True
        Me.treeViewKeys.Location = New System.Drawing.Point(0, 0)
        Me.treeViewKeys.Name = "treeViewKeys"
        Me.treeViewKeys.ShowNodeToolTips = True
        Me.treeViewKeys.Size = New System.Drawing.Size(299, 303)
        Me.treeViewKeys.TabIndex = 1
        '
        'lvValues
        '
        Me.lvValues.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {colValueName, colType, colSize, colData})
        Me.lvValues.ContextMenuStrip = cmsValue
        Me.lvValues.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvValues.FullRowSelect = True
        Me.lvValues.GridLines = True
        Me.lvValues.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvValues.LabelEdit = True
        Me.lvValues.Location = New System.Drawing.Point(0, 0)
        Me.lvValues.Name = "lvValues"
        Me.lvValues.Size = New System.Drawing.Size(553, 303)
        Me.lvValues.TabIndex = 1
        Me.lvValues.UseCompatibleStateImageBehavior = False
        Me.lvValues.View = System.Windows.Forms.View.Details
        '
        'tscFind
        '
        '
        'tscFind.ContentPanel
        '
        Me.tscFind.ContentPanel.Controls.Add(Me.lvMatches)
        Me.tscFind.ContentPanel.Size = New System.Drawing.Size(855, 90)
        Me.tscFind.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tscFind.Location = New System.Drawing.Point(0, 0)
        Me.tscFind.Name = "tscFind"
        Me.tscFind.Size = New System.Drawing.Size(855, 112)
        Me.tscFind.TabIndex = 1
        Me.tscFind.Text = "ToolStripContainer1"
        '
        'tscFind.TopToolStripPanel
        '
        Me.tscFind.TopToolStripPanel.Controls.Add(Me.tsFind)
        '
        'lvMatches
        '
        Me.lvMatches.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName, Me.colPath})
        Me.lvMatches.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvMatches.FullRowSelect = True
        Me.lvMatches.GridLines = True
        Me.lvMatches.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvMatches.Location = New System.Drawing.Point(0, 0)
        Me.lvMatches.MultiSelect = False
        Me.lvMatches.Name = "lvMatches"
        Me.lvMatches.Size = New System.Drawing.Size(855, 90)
        Me.lvMatches.TabIndex = 1
        Me.lvMatches.UseCompatibleStateImageBehavior = False
        Me.lvMatches.View = System.Windows.Forms.View.Details
        '
        'colName
        '
        Me.colName.Text = "Name"
        Me.colName.Width = 174
        '
        'colPath
        '
        Me.colPath.Text = "Path"
        Me.colPath.Width = 613
        '
        'tsFind
        '
        Me.tsFind.AllowItemReorder = True
        Me.tsFind.Dock = System.Windows.Forms.DockStyle.None
        Me.tsFind.Enabled = False
        Me.tsFind.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbStopFind, Me.tsmiCurrentFind})
        Me.tsFind.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.tsFind.Location = New System.Drawing.Point(0, 0)
        Me.tsFind.Name = "tsFind"
        Me.tsFind.Size = New System.Drawing.Size(855, 22)
        Me.tsFind.Stretch = True
        Me.tsFind.TabIndex = 0
        '
        'tsbStopFind
        '
        Me.tsbStopFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbStopFind.Name = "tsbStopFind"
        Me.tsbStopFind.Size = New System.Drawing.Size(61, 19)
        Me.tsbStopFind.Text = "Stop Find"
        Me.tsbStopFind.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'tsmiCurrentFind
        '
        Me.tsmiCurrentFind.Name = "tsmiCurrentFind"
        Me.tsmiCurrentFind.Size = New System.Drawing.Size(82, 15)
        Me.tsmiCurrentFind.Text = "Not Searching"
        '
        'mainMenu
        '
        Me.mainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuEdit})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.Text = "&File"
        '
        'mnuEdit
        '
        Me.mnuEdit.Index = 1
        Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditFind, Me.mnuEditGoTo})
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuEditFind
        '
        Me.mnuEditFind.Index = 0
        Me.mnuEditFind.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        Me.mnuEditFind.Text = "&Find"
        '
        'mnuEditGoTo
        '
        Me.mnuEditGoTo.Index = 1
        Me.mnuEditGoTo.Text = "Go &To..."
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(861, 450)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.stsBarMain)
        Me.DoubleBuffered = True
        Me.Menu = Me.mainMenu
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "NT Registry Editor"
        cmsKey.ResumeLayout(False)
        cmsValue.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.scMain.Panel1.ResumeLayout(False)
        Me.scMain.Panel2.ResumeLayout(False)
        Me.scMain.ResumeLayout(False)
        Me.scKeyValue.Panel1.ResumeLayout(False)
        Me.scKeyValue.Panel2.ResumeLayout(False)
        Me.scKeyValue.ResumeLayout(False)
        Me.tscFind.ContentPanel.ResumeLayout(False)
        Me.tscFind.TopToolStripPanel.ResumeLayout(False)
        Me.tscFind.TopToolStripPanel.PerformLayout()
        Me.tscFind.ResumeLayout(False)
        Me.tscFind.PerformLayout()
        Me.tsFind.ResumeLayout(False)
        Me.tsFind.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ofdMain As System.Windows.Forms.OpenFileDialog
    Friend WithEvents stsBarMain As System.Windows.Forms.StatusBar
    Friend WithEvents clnName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clnType As System.Windows.Forms.ColumnHeader
    Friend WithEvents clnData As System.Windows.Forms.ColumnHeader
    Friend WithEvents tsmiKeyRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiKeyDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiKeyRefresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiKeyNewKey As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiKeyLock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiKeyCompress As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiKeyCompact As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiValueNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiValueNewStringSZ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiValueNewDWordLittleEndian As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiValueNewQWordLittleEndian As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiValueDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiValueNewDWordBigEndian As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiValueNewStringExpandSZ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiValueNewStringMultiSZ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiValueNewBinary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiValueNewFullResourceDescriptor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiValueNewResourceList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiValueNewResourceRequirementList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiValueNewQWord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiValueNewDWord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiValueNewLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiKeyLoad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiKeyUnload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiKeySecurityInformation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiWaitForNameChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiKeyNewVolatileKey As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiKeyNewSymbolicLinkKey As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiKeyFilter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiKeySymbolicLinks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiKeySymbolicLinksReopenTarget As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiKeySave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sfdMain As System.Windows.Forms.SaveFileDialog
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents tsmiKeyRestore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiKeyFlush As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditFind As System.Windows.Forms.MenuItem
    Friend WithEvents scMain As System.Windows.Forms.SplitContainer
    Friend WithEvents scKeyValue As System.Windows.Forms.SplitContainer
    Friend WithEvents treeViewKeys As System.Windows.Forms.TreeView
    Friend WithEvents lvValues As System.Windows.Forms.ListView
    Friend WithEvents tscFind As System.Windows.Forms.ToolStripContainer
    Friend WithEvents lvMatches As System.Windows.Forms.ListView
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents tsFind As System.Windows.Forms.ToolStrip
    Private WithEvents tsbStopFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuEditGoTo As System.Windows.Forms.MenuItem
    Friend WithEvents tsmiCurrentFind As System.Windows.Forms.ToolStripLabel

End Class
