Imports System.WindowsNT
Imports System.WindowsNT.Registry

''' <summary>
''' Save, restore, load, unload, flush, lock, compress, compact, security and symbolic links,
''' through the key menu.
''' </summary>
Public Class HiveTests
    Implements IDisposable

    ''' <summary>
    ''' Fields are set in order: the test's key, a handle open on it, a unique file name in the temp
    ''' folder, then the form, so the key exists before the window opens.
    ''' </summary>
    Private ReadOnly keyPath As String = Ui.MakeKey()
    Private ReadOnly key As NtRegistryKey = Ui.OpenKey(keyPath)
    Private ReadOnly file As String = Global.System.IO.Path.Combine(Global.System.IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    Private ReadOnly form As frmMain = Ui.Open()

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        key.Dispose()
        ' File.Delete does not throw when the file does not exist, so tests that never write the
        ' file still clean up.
        Global.System.IO.File.Delete(file)
    End Sub

    ''' <summary>
    ''' A key with a value, a subkey and a volatile subkey; its full path.
    ''' </summary>
    Private Function MakeSample() As String
        Dim sourcePath As String = Ui.MakeKey()
        Using source As NtRegistryKey = Ui.OpenKey(sourcePath)
            source.Values("v") = New DWordLittleEndian(7)
        End Using
        Ui.MakeKey(sourcePath, "kept")
        ' A volatile subkey is kept in memory only, so a save leaves it out; the save and restore
        ' test counts on that.
        Ui.MakeKey(sourcePath, "volatile", RegCreateOptions.Volatile)
        Return sourcePath
    End Function

    ''' <summary>
    ''' Saves the sample to the file and loads it under the test's key as H, before the tree shows
    ''' the key, then changes it; the hive's handle.
    ''' </summary>
    Private Function LoadChangedHive() As NtRegistryKey
        Using source As NtRegistryKey = Ui.OpenKey(MakeSample()), saved As New IO.NtNonDirectoryFile(IO.Path.ToNTPath(file), IO.FileAccessMask.MaximumAllowed, IO.FileShare.Read, IO.FileCreateOptions.None)
            source.Save(saved)
        End Using
        key.Load("H", IO.Path.ToNTPath(file), AllowedObjectAttributes.CaseInsensitive)
        Dim hive As NtRegistryKey = Ui.OpenKey(keyPath & "\H")
        ' The hive was saved with v = 7 and now holds 8 in memory, so finding 8 in the file later
        ' shows it was written back.
        hive.Values("v") = New DWordLittleEndian(8)
        Return hive
    End Function

    ''' <summary>
    ''' Clicks the item, answers the dialogs before, and returns the text of the last one, which is
    ''' closed with the button.
    ''' </summary>
    Private Function Message(ByVal item As ToolStripItem, ByVal button As String, ByVal ParamArray before As Ui.Reply()) As String
        Dim shown As String = Nothing
        ' The final reply is appended after the given ones, since the dialogs come in that order
        ' and the text is caught from the last.
        Ui.Answer(before.Concat({Ui.Press(button, Sub(f) shown = Ui.Message(f))}).ToArray())
        item.PerformClick()
        Application.DoEvents()
        Return shown
    End Function

    <Fact>
    Public Sub SaveThenRestoreCopiesValuesAndNonVolatileSubkeys()
        ' old exists under the test's key before the restore; the restore must replace the key's
        ' contents, not merge with them.
        Ui.MakeKey(keyPath, "old")
        Ui.Reveal(form, MakeSample())
        Ui.Answer(Ui.PickFile("Save", file))
        form.tsmiKeySave.PerformClick()
        ' The test's node is expanded so its children are in the tree, and the missing old node
        ' then shows the tree was reloaded after the restore.
        Ui.Reveal(form, keyPath).Expand()

        Ui.Answer(Ui.PickFile("Open", file))
        form.tsmiKeyRestore.PerformClick()

        ' Each item reads name|type|size|data: the DWord 7 takes 4 bytes; the volatile subkey is
        ' gone and only kept is restored.
        Assert.Equal({"v|DWord|4|7"}, Ui.Items(form.lvValues))
        Assert.Equal({"kept"}, key.SubKeys.GetNameEnumerator())
        Assert.NotNull(form.treeViewKeys.SelectedNode.Nodes("kept"))
        Assert.Null(form.treeViewKeys.SelectedNode.Nodes("old"))
    End Sub

    <Fact>
    Public Sub RestoreAndLoadRefuseAFileThatIsNotAHive()
        ' A text file cannot be read as a hive; both commands must leave the key as it was, with
        ' its one value and no subkey.
        Global.System.IO.File.WriteAllText(file, "plain text")
        key.Values("kept") = New SZ("")
        Ui.Reveal(form, keyPath)

        Assert.Equal("The file is not a registry hive file.", Message(form.tsmiKeyRestore, "OK", Ui.PickFile("Open", file)))
        ' Load needs a second reply, the name to mount the hive under, before its error message
        ' appears.
        Assert.Equal("The file is not a registry hive file.", Message(form.tsmiKeyLoad, "OK", Ui.PickFile("Open", file), Ui.Press("OK", Sub(f) Ui.Type(f, "H"))))
        Assert.Equal({"kept"}, key.Values.GetNames(False))
        Assert.Equal(0, key.SubKeys.Count)
    End Sub

    <Fact>
    Public Sub LoadMountsAHiveFileUnderTheTypedName()
        ' The hive is loaded, changed to 8, its handle closed and then unloaded, so the file holds
        ' 8 when the menu loads it again.
        LoadChangedHive().Dispose()
        key.Unload("H")
        Ui.Reveal(form, keyPath)

        Ui.Answer(Ui.PickFile("Open", file), Ui.Press("OK", Sub(f) Ui.Type(f, "H")))
        form.tsmiKeyLoad.PerformClick()
        Dim hive As TreeNode = Ui.Reveal(form, keyPath & "\H")

        Assert.Equal({"v|DWord|4|8"}, Ui.Items(form.lvValues))
        hive.Expand()
        Assert.NotNull(hive.Nodes("kept"))
    End Sub

    Private Function SavedData() As String
        ' The file is restored into a new scratch key to read back what was written to it, without
        ' touching the test's key or a loaded hive.
        Using copy As NtRegistryKey = Ui.OpenKey(Ui.MakeKey())
            Using saved As IO.NtFile = IO.NtNonDirectoryFile.Open(IO.Path.ToNTPath(file), IO.FileAccessMask.MaximumAllowed, AllowedObjectAttributes.CaseInsensitive, IO.FileShare.Read, IO.FileCreateOptions.None, Nothing, ErrorsNotToThrow.None)
                copy.Restore(saved, KeyRestoreOptions.NoOptions)
            End Using
            Return copy.Values("v").ToString()
        End Using
    End Function

    <Theory>
    <InlineData("tsmiKeyFlush")>
    <InlineData("tsmiKeyCompress")>
    <InlineData("tsmiKeyCompact")>
    Public Sub FlushCompressAndCompactWriteTheHiveBackToItsFile(ByVal menuItem As String)
        LoadChangedHive().Dispose()
        Ui.Reveal(form, keyPath & "\H")

        ' Yes is queued for the confirmation each of the three commands is expected to ask before
        ' writing the hive.
        Ui.Answer(Ui.Press("Yes"))
        CType(Ui.Field(form, "_" & menuItem), ToolStripItem).PerformClick()

        ' 8 and not the 7 first saved shows that the in-memory change reached the file.
        Assert.Equal("8", SavedData())
    End Sub

    <Fact>
    Public Sub UnloadWritesTheHiveBackAndRemovesItsNode()
        LoadChangedHive().Dispose()
        Dim hive As TreeNode = Ui.Reveal(form, keyPath & "\H")
        hive.Expand()

        Ui.Answer(Ui.Press("Yes"))
        form.tsmiKeyUnload.PerformClick()

        ' A node taken out of its tree has a null TreeView; no subkey is left under the test's key
        ' once the hive is unloaded.
        Assert.Null(hive.TreeView)
        Assert.Equal(0, key.SubKeys.Count)
        Assert.Equal("8", SavedData())
    End Sub

    <Fact>
    Public Sub UnloadRefusesAKeyThatIsNotAHive()
        Ui.MakeKey(keyPath, "plain")
        Ui.Reveal(form, keyPath & "\plain")

        ' Yes answers the confirmation before the refusal, and the plain subkey must still exist
        ' after it.
        Assert.Equal("""plain"" is not a loaded hive.", Message(form.tsmiKeyUnload, "OK", Ui.Press("Yes")))
        Assert.True(key.SubKeys.Exists("plain"))

        ' The first top-level node is selected for the second refusal.
        form.treeViewKeys.SelectedNode = form.treeViewKeys.Nodes(0)
        Assert.Equal("A top-level key cannot be unloaded.", Message(form.tsmiKeyUnload, "OK", Ui.Press("Yes")))
    End Sub

    <Fact>
    Public Sub ALockedKeyRefusesChanges()
        Ui.Reveal(form, keyPath)
        form.tsmiKeyLock.PerformClick()

        ' Once locked, creating a value fails with the lock's error text under the command's
        ' message, and renaming through the handle throws.
        Assert.Equal("Could not create the value." & vbCrLf & "The key is locked.", Message(form.tsmiValueNewStringSZ, "OK"))
        Assert.Equal(0, key.Values.GetNames(False).Count)
        Assert.Throws(Of InvalidOperationException)(Sub() key.Name = "renamed")
    End Sub

    <Fact>
    Public Sub SecurityInformationShowsTheDescriptorInSddlForm()
        Ui.Reveal(form, keyPath)

        Dim shown As String = Message(form.tsmiKeySecurityInformation, "OK")

        ' The shown text is compared with the descriptor's SDDL form read straight from the key
        ' with all sections; it starts with the owner part O:.
        Assert.Equal(key.GetSecurityDescriptor(Security.SecurityInformation.All).GetSddlForm(Global.System.Security.AccessControl.AccessControlSections.All), shown)
        Assert.StartsWith("O:", shown)
    End Sub

    <Fact>
    Public Sub ANewSymbolicLinkIsShownAsItselfAndResolvesToItsTarget()
        Dim target As String = Ui.MakeKey(keyPath, "target")
        Ui.Reveal(form, keyPath)

        Ui.Answer(Ui.Press("OK", Sub(f) Ui.Type(f, target)))
        form.tsmiKeyNewSymbolicLinkKey.PerformClick()
        ' New keys are numbered from #1, so the link made in an empty key is New Key #1.
        Dim link As String = keyPath & "\New Key #1"

        Assert.Equal("New Key #1", form.treeViewKeys.SelectedNode.Text)
        ' Opening the link by path follows it to the target, while OpenLink opens the link key
        ' itself, whose path stays its own.
        Assert.Equal(target, Ui.OpenKey(link).FullPath)
        Assert.Equal(link, NtRegistryKey.OpenKey(link, KeyAccessMask.MaximumAllowed, AllowedObjectAttributes.OpenLink).FullPath)
    End Sub

    <Fact>
    Public Sub ReopenAsTargetPutsTheTargetInTheLinksPlace()
        Dim target As String = Ui.MakeKey(keyPath, "target")
        Ui.MakeKey(target, "inner")
        ' A link is a key made with CreateLink and OpenLink whose SymbolicLinkValue holds the
        ' target's path as a Link value.
        Using link As NtRegistryKey = key.SubKeys.Create("link", KeyAccessMask.MaximumAllowed, AllowedObjectAttributes.OpenLink, RegCreateOptions.CreateLink, Nothing)
            link.Values("SymbolicLinkValue") = New Link(target)
        End Using
        Dim linkNode As TreeNode = Ui.Reveal(form, keyPath & "\link")
        Dim parent As TreeNode = linkNode.Parent

        form.tsmiKeySymbolicLinksReopenTarget.PerformClick()

        ' The link's node leaves the tree and a node for target takes its place under the same
        ' parent, with target's own subkey inner loaded.
        Assert.Null(linkNode.TreeView)
        Assert.Same(parent, form.treeViewKeys.SelectedNode.Parent)
        Assert.Equal("target", form.treeViewKeys.SelectedNode.Text)
        Assert.NotNull(form.treeViewKeys.SelectedNode.Nodes("inner"))
    End Sub
End Class
