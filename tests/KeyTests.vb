Imports System.WindowsNT
Imports System.WindowsNT.Registry

''' <summary>
''' Start, browse, and the key menu's new, rename, delete and refresh.
''' </summary>
Public Class KeyTests
    Implements IDisposable

    ' The test's key is made before the window opens, so MACHINE shows that it has subkeys.
    Private ReadOnly path As String = Ui.MakeKey()
    Private ReadOnly form As frmMain = Ui.Open()

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    <Fact>
    Public Sub StartOpensTheMainWindowWithTheRootExpanded()
        ' The application object is built directly, its protected OnCreateMainForm run by name,
        ' then its MainForm read through the property's getter, get_MainForm.
        Dim app As New Global.System.WindowsNT.Registry.Editor.My.MyApplication()
        Ui.Run(app, "OnCreateMainForm")
        Dim main As Form = CType(Ui.Run(app, "get_MainForm"), Form)

        Assert.IsType(Of frmMain)(main)
        ' The root is checked only after Show, so the tree must be filled and expanded by the time
        ' the window is shown.
        main.Show()
        Dim root As TreeNode = CType(main, frmMain).treeViewKeys.Nodes("REGISTRY")
        Assert.Equal("NT Registry Editor", main.Text)
        Assert.True(root.IsExpanded)
        Assert.NotNull(root.Nodes("MACHINE"))
        Assert.NotNull(root.Nodes("USER"))
        main.Dispose()
    End Sub

    <Fact>
    Public Sub ExpandingAKeyLoadsOneLevelWithToolTips()
        ' child has a subkey grandchild, so expanding only path shows what one level of loading
        ' gives.
        Ui.MakeKey(Ui.MakeKey(path, "child"), "grandchild")

        Dim node As TreeNode = Ui.Reveal(form, path)
        node.Expand()
        Dim child As TreeNode = node.Nodes("child")

        Assert.Contains("Full Path = """ & path & "\child""", child.ToolTipText)
        Assert.Contains("Last Write Time = ", child.ToolTipText)
        ' Before it is expanded, child holds one node that is not grandchild, enough for the tree
        ' to show that child can be expanded; expanding it brings in the real subkey.
        Assert.Equal(1, child.Nodes.Count)
        Assert.Null(child.Nodes("grandchild"))
        child.Expand()
        Assert.Equal({"grandchild"}, child.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
    End Sub

    <Fact>
    Public Sub NewKeysAreNumberedSelectedAndOpenForRenaming()
        Ui.Reveal(form, path)

        form.tsmiKeyNewKey.PerformClick()
        Dim first As TreeNode = form.treeViewKeys.SelectedNode
        Assert.True(first.IsEditing)
        ' The parent is selected again because the new key took the selection; the numbering goes
        ' on across plain and volatile keys, giving #1 then #2.
        Ui.Reveal(form, path)
        form.tsmiKeyNewVolatileKey.PerformClick()

        Assert.Equal("New Key #1", first.Text)
        Assert.Equal("New Key #2", form.treeViewKeys.SelectedNode.Text)
        Assert.Same(first.Parent, form.treeViewKeys.SelectedNode.Parent)
        Using key As NtRegistryKey = Ui.OpenKey(path)
            Assert.Equal(2, key.SubKeys.Count)
        End Using
    End Sub

    <Fact>
    Public Sub RenamingAKeyAppliesTheUnescapedLabelOrReportsAClash()
        Ui.MakeKey(path, "a")
        Ui.MakeKey(path, "b")
        Dim node As TreeNode = Ui.Reveal(form, path & "\a")

        ' Names are compared without case, so B clashes with the existing b and the status bar
        ' names b.
        Ui.EditLabel(node, "B")
        Assert.Equal("Could not rename: A key named ""b"" already exists.", form.stsBarMain.Text)

        ' A typed \t becomes a tab in the key's name while the label keeps the escaped text; the
        ' key a is renamed, not copied.
        Ui.EditLabel(node, "tab\there")
        Assert.Equal("tab\there", node.Text)
        Assert.Equal("tab" & vbTab & "here", node.Name)
        Using key As NtRegistryKey = Ui.OpenKey(path)
            Assert.True(key.SubKeys.Exists("tab" & vbTab & "here"))
            Assert.False(key.SubKeys.Exists("a"))
        End Using
    End Sub

    <Fact>
    Public Sub DeletingAKeyRemovesItsNodeAfterConfirmation()
        Ui.MakeKey(path, "sub")
        Dim node As TreeNode = Ui.Reveal(form, path)
        Dim parent As TreeNode = node.Parent

        ' No leaves the key and its node in place; Yes deletes the key with its subkey sub and
        ' takes the node out of the tree.
        Ui.Answer(Ui.Press("No"))
        form.tsmiKeyDelete.PerformClick()
        Assert.Same(parent, node.Parent)

        Ui.Answer(Ui.Press("Yes"))
        form.tsmiKeyDelete.PerformClick()
        Assert.Null(node.TreeView)
        Assert.Null(Ui.OpenKey(path))
    End Sub

    <Fact>
    Public Sub DeletingTheRootIsRefused()
        Dim message As String = Nothing
        form.treeViewKeys.SelectedNode = form.treeViewKeys.Nodes("REGISTRY")

        Ui.Answer(Ui.Press("OK", Sub(f) message = Ui.Message(f)))
        form.tsmiKeyDelete.PerformClick()

        Assert.StartsWith("Nice try", message)
        Assert.NotNull(Ui.OpenKey("\REGISTRY\MACHINE"))
        Assert.NotNull(form.treeViewKeys.Nodes("REGISTRY"))
    End Sub

    <Fact>
    Public Sub RefreshShowsSubkeysAndValuesMadeElsewhere()
        Dim node As TreeNode = Ui.Reveal(form, path)
        node.Expand()
        Ui.MakeKey(path, "later")
        Using key As NtRegistryKey = Ui.OpenKey(path)
            ' The subkey and value are made after the node was expanded, so only the refresh can
            ' show them; x with its null terminator is 4 bytes in UTF-16.
            key.Values("v") = New SZ("x")
        End Using

        form.tsmiKeyRefresh.PerformClick()

        Assert.NotNull(node.Nodes("later"))
        Assert.Equal({"v|SZ|4|x"}, Ui.Items(form.lvValues))
    End Sub

    <Fact>
    Public Sub WaitForNameChangeReportsTheNextChangeBelowTheKey()
        Dim shown As String = Nothing
        Ui.Reveal(form, path)
        ' The change is made half a second later on another thread, while the handler called below
        ' waits for it on this one.
        Dim change As New Threading.Thread(Sub()
                                               Threading.Thread.Sleep(500)
                                               Ui.MakeKey(path, "later")
                                           End Sub)
        change.Start()

        Ui.Answer(Ui.Press("OK", Sub(f) shown = Ui.Message(f)))
        ' The Click handler is run by name with the menu item as sender; the reply catches the
        ' message it shows once the change arrives.
        Ui.Run(form, "tsmiWaitForNameChange_Click", form.tsmiWaitForNameChange, EventArgs.Empty)

        Assert.Equal("Changed: Name in " & path, shown)
    End Sub
End Class
