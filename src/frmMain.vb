' Implements a registry editor form that browses the native registry from the \REGISTRY root
' through a tree of key nodes and a list of the selected key's values. Each tree node owns an open
' key handle, and releasing that handle removes the node from the tree. Subkeys are opened lazily
' when a node is first expanded. Menu handlers act on the selected node's key, for example to
' create, rename, delete, load, unload, save or restore it, and then refresh the tree or the value
' list. A search runs on a background thread and passes its tree and list updates back to the UI
' thread through Invoke.
Imports System.WindowsNT.IO
Imports System.ComponentModel

Public Class frmMain

#Region "Members"
    Private Const vbCrLf As String = ControlChars.CrLf 'prettier
    Private Const ERROR_MESSAGE_FORMAT As String = "{0}"
    ''' <summary>
    ''' Both name formats are filled with the lowest index, counting up from 1, that names no
    ''' existing key or value, so new items get names such as "New Key #3".
    ''' </summary>
    Private Const newKeyNameFormat As String = "New Key #{0}"
    Private Const newValueNameFormat As String = "New Value #{0}"
    ''' <summary>
    ''' Placeholder child that gives an unexpanded node an expand glyph. Registry key names cannot
    ''' contain a backslash, so this name cannot collide with a real subkey, and
    ''' PopulateChildKeyNodes clears it when the real children are loaded.
    ''' </summary>
    Private Const DUMMY_NAME As String = "\DUMMY\"

    ''' <summary>
    ''' Receives every exception passed to OnError. It is opened once in the constructor and kept
    ''' for the form's lifetime.
    ''' </summary>
    Private ReadOnly DebugFile As Global.System.IO.StreamWriter
    ''' <summary>
    ''' Tree root wrapping the key opened at \REGISTRY. Delete checks this reference so that the
    ''' root can never be deleted.
    ''' </summary>
    Private allRegistry As NtRegistryKeyTreeNode
#End Region

#Region "Constructors"
    ''' <summary>
    ''' The root node is the key opened at \REGISTRY; every error is logged to a file in the temp
    ''' folder.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        MakeDoubleBuffered(Me)

        ' Opens the log in append mode so earlier runs are kept. FileShare.ReadWrite lets other
        ' processes open the file while this writer holds it. AutoFlush writes each logged
        ' exception to disk immediately.
        DebugFile = New Global.System.IO.StreamWriter(New Global.System.IO.FileStream(Global.System.IO.Path.Combine(Global.System.IO.Path.GetTempPath(), "NtRegistryEditor.log"), Global.System.IO.FileMode.Append, Global.System.IO.FileAccess.Write, Global.System.IO.FileShare.ReadWrite)) With {.AutoFlush = True}
        ' Minimum time between batched result updates in Find. It is ReadOnly, so this constructor
        ' is the only place it can be set.
        UPDATE_INTERVAL = TimeSpan.FromMilliseconds(250)
        ' Opens the root with MaximumAllowed, which grants whatever access the caller's token
        ' permits instead of failing on a fixed access request.
        allRegistry = New NtRegistryKeyTreeNode(NtRegistryKey.OpenKey("\REGISTRY", KeyAccessMask.MaximumAllowed, AllowedObjectAttributes.CaseInsensitive))
    End Sub

    Private Shared Sub MakeDoubleBuffered(ByVal targetControl As Control)
        'Windows Form designer doesn't set the DoubleBuffered property for some reason, so here's a way to do it.

        Dim aProp As Reflection.PropertyInfo = _
          targetControl.GetType().GetProperty( _
            "DoubleBuffered", _
            Reflection.BindingFlags.Instance Or _
            Reflection.BindingFlags.NonPublic, _
            Nothing, _
            GetType(Boolean), _
            New Type() {}, _
            Nothing)

        ' Looks up a non-public instance property of type Boolean with no index parameters.
        ' Controls that have no such property, or only a read-only one, are left unchanged.
        If aProp IsNot Nothing AndAlso aProp.CanWrite Then
            aProp.SetValue(targetControl, True, Nothing)
        End If

        ' Recurses into child controls so that every nested control gets the same setting.
        For Each ctl As Control In targetControl.Controls
            MakeDoubleBuffered(ctl)
        Next

    End Sub

    ''' <summary>
    ''' As with any method call, both branch arguments are evaluated before the condition is tested,
    ''' so neither argument may rely on the condition being true. Because the function is generic,
    ''' it returns T instead of Object and needs no cast.
    ''' </summary>
    Public Shared Function IIf(Of T)(ByVal condition As Boolean, ByVal ifTrue As T, ByVal ifFalse As T) As T
        'inline if when no ternary operator

        If condition Then
            Return ifTrue
        Else
            Return ifFalse
        End If
    End Function

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Trace.AutoFlush = True
        ' The root is added and populated before Expand. Expand raises BeforeExpand, but
        ' IsPopulated is already set by then, so the root's children are not loaded a second time.
        treeViewKeys.Nodes.Add(allRegistry)
        Me.PopulateChildKeyNodes(allRegistry)

        allRegistry.Expand()

        ' Calls the base OnLoad after the tree is filled, so Load event handlers see the populated
        ' root.
        MyBase.OnLoad(e)

    End Sub
#End Region

#Region "Helper Methods"

    ''' <summary>
    ''' Uses the exception's own message as the status bar text.
    ''' </summary>
    Private Function OnError(ByVal ex As Exception) As Object
        'overload with default message

        Return OnError(ex, ex.Message)

    End Function

    ''' <summary>
    ''' Shows the given text in the status bar. WriteLine(Object) writes the exception's ToString,
    ''' which includes its type, message and stack trace, to the log file.
    ''' </summary>
    Private Function OnError(ByVal ex As Exception, ByVal statusBarText As String) As Object
        'generic error handler (don't need to assign informative message)

        stsBarMain.Text = statusBarText
        DebugFile.WriteLine(ex)
        Return New Object

    End Function
#End Region

#Region "Event Handlers"

    Private Sub treeViewKeys_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeViewKeys.AfterSelect
        Dim node As NtRegistryKeyTreeNode = TryCast(e.Node, NtRegistryKeyTreeNode)

        stsBarMain.ResetText()

        ' Every selection change reloads the value list, so the list always reflects the key
        ' behind the selected node.
        If node IsNot Nothing Then PopulateValues(node)

    End Sub

    ''' <summary>
    ''' Loads one level of child nodes for a node. It runs only when the node is not yet populated
    ''' or force is set, and only when maxDepth is above zero, so passing maxDepth 0 does nothing. A
    ''' forced call closes and rebuilds all existing children.
    ''' </summary>
    Private Sub PopulateChildKeyNodes(ByVal node As NtRegistryKeyTreeNode, Optional ByVal maxDepth As UInteger = 1, Optional ByVal force As Boolean = False)

        If (Not node.IsPopulated OrElse force) And maxDepth > 0 Then
            Try
                ' The old child nodes' keys are closed before the nodes are dropped.
                NtRegistryKeyTreeNode.DisposeAll(node, disposeSelf:=False)
                ' DisposeAll has already removed the child key nodes, so this call clears whatever
                ' remains, such as the DUMMY_NAME placeholder.
                node.Nodes.Clear()

                Dim newNtRegistryKeyTreeNodes As New List(Of NtRegistryKeyTreeNode)

                For Each subKeyName As String In node.Key.SubKeys.GetNameEnumerator()
                    Try
                        ' OpenLink opens a symbolic link key as the link itself instead of its
                        ' target. OpenIf adds to the open request, so a subkey that disappeared
                        ' since enumeration may be created again rather than failing.
                        Dim subKey As NtRegistryKey = node.Key.SubKeys.Open(subKeyName, KeyAccessMask.MaximumAllowed, AllowedObjectAttributes.CaseInsensitive Or AllowedObjectAttributes.OpenIf Or AllowedObjectAttributes.OpenLink)

                        If subKey IsNot Nothing Then
                            Dim subKeyNode As New NtRegistryKeyTreeNode(subKey, updateToolTip:=False)

                            newNtRegistryKeyTreeNodes.Add(subKeyNode)
                            subKeyNode.SetToolTipText()

                            ' Only subkeys that have children of their own get the placeholder.
                            ' Leaf keys therefore show no expand glyph.
                            If subKeyNode.Key.SubKeys.Count > 0 Then subKeyNode.Nodes.Add(DUMMY_NAME, DUMMY_NAME)
                        Else
                            stsBarMain.Text = "Could not find subkey."
                        End If
                    Catch ex As Exception
                        ' A subkey that fails to open is reported and skipped, and enumeration
                        ' continues with the next name.
                        OnError(ex, String.Format("Subkey ""{0}"" open error: {1}", CStrings.CEscape(subKeyName), ex.Message))

                    End Try
                Next

                ' All new child nodes are added in one call, after the enumeration has finished.
                node.Nodes.AddRange(newNtRegistryKeyTreeNodes.ToArray())

            Catch ex As Exception
                OnError(ex, String.Format("Key ""{0}"" open error: {1}", CStrings.CEscape(node.Key.Name), ex.Message))

            End Try

            ' Set even when the outer Try failed, so a key whose subkeys could not be listed is
            ' not retried on the next expand. Only a forced call tries it again.
            node.IsPopulated = True
        End If

    End Sub

    ''' <summary>
    ''' Replaces the list contents with the node's values. A value that fails to read is passed to
    ''' OnError and left out, and the other values are still listed.
    ''' </summary>
    Private Sub PopulateValues(ByVal node As NtRegistryKeyTreeNode)
        With lvValues
            Try
                Dim selected As ListView.SelectedListViewItemCollection = .SelectedItems

                .Items.Clear()
                .Items.AddRange(node.ValuesToListViewItems(Sub(err As Exception) OnError(err)))

            Catch ex As Exception
                OnError(ex, String.Format("Could not populate values: {0}", ex.Message))
            End Try
        End With

    End Sub

    Private Sub treeViewKeys_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles treeViewKeys.BeforeLabelEdit

        ' Only nodes that wrap a key can be renamed.
        If Not TypeOf e.Node Is NtRegistryKeyTreeNode Then e.CancelEdit = True

    End Sub

    Private Sub treeViewKeys_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles treeViewKeys.AfterLabelEdit
        Dim node As NtRegistryKeyTreeNode = TryCast(e.Node, NtRegistryKeyTreeNode)
        Dim newName As String = Nothing

        ' Labels show escaped names, so the edited text is unescaped before it is compared or used
        ' as a key name. Label is Nothing when the user cancels the edit.
        If e.Label IsNot Nothing Then newName = CStrings.CUnescape(e.Label)

        ' A name that differs only in case is treated as unchanged, and the edit is cancelled.
        If node Is Nothing OrElse newName Is Nothing OrElse newName.Equals(node.Key.Name, StringComparison.CurrentCultureIgnoreCase) Then
            e.CancelEdit = True
        Else
            Try
                ' Renames the key itself. The key's NameChanged event then updates the node's
                ' Name, so later lookups by name find the node under its new name.
                node.Key.Name = newName
                node.SetToolTipText()

            Catch ex As Exception
                OnError(ex, String.Format("Could not rename: {0}", ex.Message))
                ' Cancelling the edit restores the old label, so the tree never shows a name the
                ' key does not have.
                e.CancelEdit = True
            End Try
        End If

    End Sub

    Private Sub treeViewKeys_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles treeViewKeys.BeforeExpand
        Dim node As NtRegistryKeyTreeNode = TryCast(e.Node, NtRegistryKeyTreeNode)

        ' Loads the children just before expansion. Nodes that are already populated are left as
        ' they are.
        If node IsNot Nothing Then PopulateChildKeyNodes(node)

    End Sub

    Private Sub tsmiKeyRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiKeyRename.Click
        ' The edit ends in treeViewKeys_AfterLabelEdit, which performs the actual rename.
        treeViewKeys.SelectedNode.BeginEdit()

    End Sub

    Private Sub tsmiKeyDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiKeyDelete.Click
        Dim node As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)

        ' Reference check against the root node, so only the \REGISTRY node is refused here. Any
        ' other selected key node reaches the confirmation prompt.
        If node IsNot allRegistry Then 'avoid bsod
            If node IsNot Nothing Then
                Dim result As DialogResult = MessageBox.Show( _
                    String.Format("Are you sure you want to delete the key named {0} and all of its subkeys?", node.Key.Name), _
                    "Confirm Key Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)

                If result = Windows.Forms.DialogResult.Yes Then
                    Try
                        ' The confirmation defaults to No (Button2), so pressing Enter does not
                        ' delete the key.
                        node.Delete()
                    Catch ex As Exception
                        OnError(ex)
                        MessageBox.Show( _
                            "Could not delete the key." & vbCrLf & _
                            String.Format(ERROR_MESSAGE_FORMAT, ex.Message), _
                            "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End If
        Else
            MessageBox.Show("Nice try... but doing this would give you a BSOD (which I doubt you'd like)!")
        End If

    End Sub

    Private Sub tsmiKeyRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiKeyRefresh.Click
        Dim node As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)

        If node IsNot Nothing Then
            ' Forced, so keys added or removed outside this program since the last load are
            ' reflected in the tree.
            PopulateChildKeyNodes(node, force:=True)
            PopulateValues(node)
        End If

    End Sub

    Private Sub tsmiKeyNewKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiKeyNewKey.Click
        CreateNewKey(RegCreateOptions.NonVolatile)

    End Sub

    Private Sub tsmiKeyNewVolatileKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiKeyNewVolatileKey.Click
        CreateNewKey(RegCreateOptions.Volatile)

    End Sub

    Private Sub tsmiKeyNewSymbolicLinkKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiKeyNewSymbolicLinkKey.Click
        CreateNewSymbolicLinkKey()

    End Sub

    Private Sub CreateNewSymbolicLinkKey()
        Dim node As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)

        If node IsNot Nothing Then
            ' The existing subkeys are loaded first, so the Expand below does not rebuild the
            ' children and drop the new node.
            PopulateChildKeyNodes(node)
            Dim keyNameIndex As UInteger = 1

            ' Looks for the first free index, so it can fill a gap. For example, with "New Key #1"
            ' and "New Key #3" present, it picks "New Key #2".
            Do While node.Key.SubKeys.Exists(String.Format(newKeyNameFormat, keyNameIndex))
                keyNameIndex += 1UI
            Loop

            Try
                ' InputBox returns an empty string when the user cancels, and the check below then
                ' creates nothing.
                Dim targetKeyPath As String = InputBox("Please enter the target key's PATH:")

                If Not String.IsNullOrEmpty(targetKeyPath) Then
                    Dim disposition As RegCreationDisposition
                    ' CreateLink makes the new key a symbolic link. OpenLink makes the returned
                    ' handle refer to the link key itself, so the link value can be written to it.
                    Dim key As NtRegistryKey = node.Key.SubKeys.Create(String.Format(newKeyNameFormat, keyNameIndex), KeyAccessMask.MaximumAllowed, AllowedObjectAttributes.CaseInsensitive Or AllowedObjectAttributes.OpenLink, RegCreateOptions.CreateLink, disposition)

                    If key IsNot Nothing Then
                        Try
                            ' The link target is stored in a value named SymbolicLinkValue, as a
                            ' Link holding the path the user entered.
                            key.Values.Item("SymbolicLinkValue") = New Link(targetKeyPath)
                            Dim subKeyNode As New NtRegistryKeyTreeNode(key, updateToolTip:=True)

                            node.Nodes.Add(subKeyNode)
                            node.Expand()
                            subKeyNode.EnsureVisible()
                            treeViewKeys.SelectedNode = subKeyNode
                            ' Starts a label edit, so the user can rename the new key at once
                            ' through treeViewKeys_AfterLabelEdit.
                            subKeyNode.BeginEdit()

                        Catch ex As Exception
                            ' The handle is closed before the exception is passed on to the outer
                            ' handler, which logs it and shows the error dialog.
                            key.Dispose()
                            Throw

                        End Try
                    Else
                        stsBarMain.Text = "Subkey could not be found."
                    End If

                End If

            Catch ex As Exception
                OnError(ex)
                MessageBox.Show( _
                        "Could not create the key." & vbCrLf & _
                        String.Format(ERROR_MESSAGE_FORMAT, ex.Message), _
                        "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Creates a subkey of the selected key under the first free "New Key #n" name. The options
    ''' value decides whether the key is volatile. The new node is then selected and put into label
    ''' edit.
    ''' </summary>
    Private Sub CreateNewKey(ByVal options As RegCreateOptions)
        Dim node As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)

        If node IsNot Nothing Then
            ' The existing subkeys are loaded first, so the Expand below does not rebuild the
            ' children and drop the new node.
            PopulateChildKeyNodes(node)
            Dim keyNameIndex As UInteger = 1

            Do While node.Key.SubKeys.Exists(String.Format(newKeyNameFormat, keyNameIndex))
                keyNameIndex += 1UI
            Loop

            Try
                Dim disposition As RegCreationDisposition
                Dim key As NtRegistryKey = node.Key.SubKeys.Create(String.Format(newKeyNameFormat, keyNameIndex), KeyAccessMask.MaximumAllowed, AllowedObjectAttributes.CaseInsensitive, options, disposition)

                If key IsNot Nothing Then
                    Try
                        Dim subKeyNode As New NtRegistryKeyTreeNode(key, updateToolTip:=True)

                        node.Nodes.Add(subKeyNode)
                        node.Expand()
                        subKeyNode.EnsureVisible()
                        treeViewKeys.SelectedNode = subKeyNode
                        subKeyNode.BeginEdit()

                    Catch ex As Exception
                        key.Dispose()
                        Throw

                    End Try
                Else
                    ' Reached when Create returns Nothing instead of throwing. The tree is left
                    ' unchanged in that case.
                    stsBarMain.Text = "Subkey could not be found."
                End If

            Catch ex As Exception
                OnError(ex)
                MessageBox.Show( _
                        "Could not create the key." & vbCrLf & _
                        String.Format(ERROR_MESSAGE_FORMAT, ex.Message), _
                        "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End Try

        End If

    End Sub

    Private Sub tsmiKeyLock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiKeyLock.Click
        Dim currentKeyNode As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)

        If currentKeyNode IsNot Nothing Then
            Try
                ' Lock, Compress and Compact all act on the selected key's open handle. Each
                ' handler logs a failure and also shows it in a dialog.
                currentKeyNode.Key.Lock()

            Catch ex As Exception
                OnError(ex)
                MessageBox.Show("Could not lock registry key because of error:" & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End If

    End Sub

    Private Sub tsmiKeyCompress_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiKeyCompress.Click
        If MessageBox.Show("Are you sure you want to compress this key? This may take a long time.", _
                           "Caution", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

            Dim currentKeyNode As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)

            If currentKeyNode IsNot Nothing Then
                Try
                    ' Runs only after the user confirms the warning above. The call runs on the UI
                    ' thread.
                    currentKeyNode.Key.Compress()

                Catch ex As Exception
                    OnError(ex)
                    MessageBox.Show("Could not compress registry key because of error:" & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            End If

        End If

    End Sub

    Private Sub tsmiKeyCompact_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiKeyCompact.Click
        If MessageBox.Show("Are you sure you want to compact this key? This may take a long time.", _
                           "Caution", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

            Dim currentKeyNode As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)

            If currentKeyNode IsNot Nothing Then
                Try
                    currentKeyNode.Key.Compact()

                Catch ex As Exception
                    OnError(ex)
                    MessageBox.Show("Could not compact registry key because of error:" & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            End If

        End If

    End Sub

    Private Sub lvValues_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lvValues.AfterLabelEdit
        Dim node As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)

        ' A name that differs only in case names the same value, so it counts as unchanged and
        ' the edit is cancelled; writing and then removing it would lose the value.
        If node IsNot Nothing AndAlso e.Label IsNot Nothing AndAlso Not e.Label.Equals(lvValues.Items.Item(e.Item).Name, StringComparison.CurrentCultureIgnoreCase) Then
            Try
                ' The overwrite prompt appears only when the new name already exists. It defaults
                ' to No.
                If (Not node.Key.Values.Contains(e.Label)) OrElse MessageBox.Show("This value name already exists. Are you sure you want to overwrite it?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                    ' The data is copied to the new name before the old name is removed, so at
                    ' every point the data exists under at least one name. The ListViewItem's Name
                    ' is then updated so later lookups by name find the renamed value.
                    node.Key.Values.Item(e.Label) = node.Key.Values.Item(lvValues.Items.Item(e.Item).Name)
                    node.Key.Values.Remove(lvValues.Items.Item(e.Item).Name)
                    lvValues.Items.Item(e.Item).Name = e.Label
                Else
                    ' The user declined the overwrite, so the list item keeps its old label.
                    e.CancelEdit = True
                End If

            Catch ex As Exception
                OnError(ex)
                e.CancelEdit = True
            End Try
        Else
            e.CancelEdit = True
        End If


    End Sub

    Private Sub lvValues_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvValues.DoubleClick
        Dim keyNode As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)

        If keyNode IsNot Nothing AndAlso lvValues.SelectedItems.Count > 0 Then
            ' Using disposes the edit dialog on every path, including the early Return below.
            Using editor As New frmEditValue
                With editor
                    Dim item As ListViewItem = lvValues.SelectedItems.Item(0)
                    Dim valueName As String = item.Name

                    .Text = valueName

                    Dim value As RegistryValueData = keyNode.Key.Values.Item(valueName)

                    Try
                        ' A value type that the editor cannot handle raises NotSupportedException.
                        ' That error is logged and the editor is never shown.
                        .SelectedType = value.Type
                    Catch ex As NotSupportedException
                        OnError(ex)
                        Return
                    End Try

                    ' Data is shown escaped, the same way as in the value list.
                    .txtMain.Text = CStrings.CEscape(value.ToString())

                    Try
                        .ShowDialog(Me)
                        ' Input stays Nothing when the dialog produced no new data, and then
                        ' nothing is written. Otherwise the value is overwritten and the list is
                        ' reloaded to show it.
                        If .Input IsNot Nothing Then
                            keyNode.Key.Values.Item(item.Name) = .Input
                            PopulateValues(keyNode)
                        End If

                    Catch ex As Exception
                        OnError(ex)

                    End Try

                End With

            End Using

        End If

    End Sub

    Private Sub tsmiValueNewStringSZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiValueNewStringSZ.Click
        ' Each New Value menu item passes an empty instance of its data type: an empty string,
        ' zero or an empty byte array.
        CreateNewValue(TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode), New SZ(String.Empty))

    End Sub

    Private Sub tsmiValueNewStringExpandSZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiValueNewStringExpandSZ.Click
        CreateNewValue(TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode), New ExpandSZ(String.Empty))

    End Sub

    Private Sub tsmiValueNewStringMultiSZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiValueNewStringMultiSZ.Click
        CreateNewValue(TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode), New MultiSZ(String.Empty))

    End Sub

    ''' <summary>
    ''' The plain DWORD menu item shares this handler, so it creates a little-endian DWORD.
    ''' </summary>
    Private Sub tsmiValueNewDWordLittleEndian_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiValueNewDWord.Click, tsmiValueNewDWordLittleEndian.Click
        CreateNewValue(TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode), New DWordLittleEndian(0I))

    End Sub

    Private Sub tsmiValueNewDWordBigEndian_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiValueNewDWordBigEndian.Click
        CreateNewValue(TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode), New DWordBigEndian(0I))

    End Sub

    Private Sub tsmiValueNewQWordLittleEndian_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiValueNewQWord.Click, tsmiValueNewQWordLittleEndian.Click
        CreateNewValue(TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode), New QWordLittleEndian(0L))

    End Sub

    Private Sub tsmiValueNewBinary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiValueNewBinary.Click
        CreateNewValue(TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode), New Binary(New Byte() {}))

    End Sub

    Private Sub tsmiValueNewLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiValueNewLink.Click
        CreateNewValue(TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode), New Link(New Byte() {}))

    End Sub

    Private Sub tsmiValueNewFullResourceDescriptor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiValueNewFullResourceDescriptor.Click
        CreateNewValue(TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode), New FullResourceDescriptor(New Byte() {}))

    End Sub

    Private Sub tsmiValueNewResourceList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiValueNewResourceList.Click
        CreateNewValue(TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode), New ResourceList(New Byte() {}))

    End Sub

    Private Sub tsmiValueNewResourceRequirementList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiValueNewResourceRequirementList.Click
        CreateNewValue(TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode), New ResourceRequirementList(New Byte() {}))

    End Sub

    Private Sub tsmiValueDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiValueDelete.Click
        DeleteSelectedValues(True)

        ' DeleteSelectedValues does not refill the list, so it is repopulated here, as on the
        ' Delete key.
        Dim keyNode As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)
        If keyNode IsNot Nothing Then PopulateValues(keyNode)

    End Sub

    ''' <summary>
    ''' With prompt False the values are removed without confirmation. Both callers shown pass True.
    ''' Removal uses each item's Name, which holds the unescaped value name.
    ''' </summary>
    Private Sub DeleteSelectedValues(ByVal prompt As Boolean)

        If Not prompt OrElse MessageBox.Show("Are you sure you want to delete the selected value(s)?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            Dim keyNode As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)

            If keyNode IsNot Nothing Then
                For Each item As ListViewItem In lvValues.SelectedItems
                    keyNode.Key.Values.Remove(item.Name)
                Next

            End If

        End If

    End Sub

    Private Sub lvValues_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvValues.KeyUp

        ' The selection count is checked first, so pressing Delete with nothing selected shows no
        ' prompt.
        If e.KeyCode = Keys.Delete AndAlso lvValues.SelectedIndices.Count > 0 Then
            DeleteSelectedValues(True)

            Dim keyNode As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)

            If keyNode IsNot Nothing Then
                PopulateValues(keyNode)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns the lowest index whose formatted name is not yet a value of the key. For example,
    ''' with "New Value #1" and "New Value #2" present, it returns 3.
    ''' </summary>
    Private Shared Function FindFirstNewValueName(ByVal node As NtRegistryKeyTreeNode) As Integer
        Dim valueNameIndex As Integer = 1

        Do While node.Key.Values.Contains(String.Format(newValueNameFormat, valueNameIndex))
            valueNameIndex += 1
        Loop

        Return valueNameIndex
    End Function

    Private Sub OnValueCreateError(ByVal ex As Exception)
        OnError(ex)
        MessageBox.Show("Could not create the value." & vbCrLf & _
                            String.Format(ERROR_MESSAGE_FORMAT, ex.Message), _
                            "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Sub CreateNewValue(ByVal node As NtRegistryKeyTreeNode, ByVal value As RegistryValueData)

        If node IsNot Nothing Then
            Dim newName As String = String.Format(newValueNameFormat, FindFirstNewValueName(node))

            Try
                ' The name was just found to be free, so the overwrite prompt can appear only if
                ' such a value was created in between.
                If (Not node.Key.Values.Contains(newName)) OrElse MessageBox.Show("The specified name already exists. Would you like to overwrite it?", _
                                                                                  "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
                    node.Key.Values.Item(newName) = value

                    'update contents of listView
                    PopulateValues(node)
                End If

            Catch ex As Exception
                OnValueCreateError(ex)
            End Try

        End If

    End Sub

    Private Sub tsmiKeyLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiKeyLoad.Click
        Dim currentNode As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)

        If currentNode IsNot Nothing Then
            With ofdMain
                Dim result As DialogResult = .ShowDialog(Me)

                If result = Windows.Forms.DialogResult.OK Then
                    Dim hiveName As String = InputBox("Please enter the hive name:", "Loaded Hive Name")

                    If Not String.IsNullOrEmpty(hiveName) Then
                        Try
                            ' Mounts the chosen hive file as a subkey named hiveName under the
                            ' selected key. The file path is first converted to its NT form.
                            currentNode.Key.Load(hiveName, Path.ToNTPath(.FileName), AllowedObjectAttributes.CaseInsensitive)
                            ' Forced, so the newly loaded hive appears among the children.
                            PopulateChildKeyNodes(currentNode, force:=True)

                        Catch ex As Exception
                            OnError(ex)
                            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    End If
                End If

            End With

        End If

    End Sub

    Private Sub tsmiKeyUnload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiKeyUnload.Click
        Dim currentNode As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)

        If currentNode IsNot Nothing AndAlso MessageBox.Show("Are you sure you want to unload this hive?", "Warning", _
                                                             MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' A node with no key node as parent is treated as top-level and is refused.
            Dim parentNode As NtRegistryKeyTreeNode = TryCast(currentNode.Parent, NtRegistryKeyTreeNode)

            If parentNode IsNot Nothing Then
                ' Read before DisposeAll closes the handle this name comes from.
                Dim keyName As String = currentNode.Key.Name

                ' Closes the node's own key and every key below it, so this tree holds no handles
                ' into the hive. Closing the node's key also removes the node from the tree.
                NtRegistryKeyTreeNode.DisposeAll(currentNode)

                Try
                    parentNode.Key.Unload(keyName)
                    ' The parent is rebuilt so that the unloaded hive no longer appears.
                    PopulateChildKeyNodes(parentNode, force:=True)

                Catch ex As Exception
                    OnError(ex)
                    MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            Else
                MessageBox.Show("A top-level key cannot be unloaded.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        End If

    End Sub

    Private Sub tsmiKeySecurityInformation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiKeySecurityInformation.Click
        Dim currentNode As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)

        If currentNode IsNot Nothing Then
            ' Requests all security information so the whole descriptor is displayed, in its
            ' one-line SDDL form.
            Dim sd As Global.System.Security.AccessControl.RawSecurityDescriptor = currentNode.Key.GetSecurityDescriptor(Security.SecurityInformation.All)
            ' Requests every security information class, so the full descriptor is shown as a
            ' single SDDL string.
            MessageBox.Show(sd.GetSddlForm(Global.System.Security.AccessControl.AccessControlSections.All))
        End If

    End Sub

    Private Sub tsmiWaitForNameChange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiWaitForNameChange.Click
        Dim currentNode As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)

        If currentNode IsNot Nothing Then
            ' Waits on the selected key for name or last-write changes. Only the first entry of
            ' the returned array is shown.
            Dim result As RegNotifyInformation() = currentNode.Key.WaitForChange(RegNotifyFilter.Name Or RegNotifyFilter.LastSet, True)
            MessageBox.Show(String.Format("Changed: {0}", result(0)))

        End If

    End Sub

    Private filterWindow As Filter
    Private Sub tsmiKeyFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiKeyFilter.Click
        ' Only one filter window is open at a time. A window that is still open is disposed before
        ' a new one is created.
        If Not (filterWindow Is Nothing OrElse filterWindow.IsDisposed) Then
            filterWindow.Dispose()
        End If

        filterWindow = New Filter()
        filterWindow.Show()

    End Sub

    Private Sub tsmiKeySymbolicLinksReopenTarget_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiKeySymbolicLinksReopenTarget.Click
        Dim node As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)

        If node IsNot Nothing Then
            ' Both the path and the parent are read before DisposeAll closes the key and removes
            ' the node.
            Dim keyPath As String = node.Key.FullPath
            Dim parentNode As NtRegistryKeyTreeNode = TryCast(node.Parent, NtRegistryKeyTreeNode)

            NtRegistryKeyTreeNode.DisposeAll(node)

            If parentNode IsNot Nothing Then
                ' Opened without OpenLink, so a symbolic link key now resolves to its target. The
                ' new node therefore wraps the target key instead of the link.
                Dim key As NtRegistryKey = NtRegistryKey.OpenKey(keyPath, KeyAccessMask.MaximumAllowed, AllowedObjectAttributes.CaseInsensitive)

                If key IsNot Nothing Then
                    Dim newNode As New NtRegistryKeyTreeNode(key)
                    parentNode.Nodes.Add(newNode)

                    Try
                        PopulateChildKeyNodes(newNode)
                        newNode.SetToolTipText()

                    Catch ex As Exception
                        OnError(ex)
                    End Try

                    ' Selecting the new node raises AfterSelect, which loads the target's values
                    ' into the list.
                    treeViewKeys.SelectedNode = newNode
                Else
                    MessageBox.Show("After closing the current key, the key could not be found.")
                End If
            End If

        End If

    End Sub

    Private Sub tsmiKeySave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiKeySave.Click
        Dim node As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)

        If node IsNot Nothing Then
            With Me.sfdMain
                Dim result As DialogResult = .ShowDialog(Me)

                If result = Windows.Forms.DialogResult.OK Then
                    Try
                        ' Using closes the file handle after Save has written the key to it, and
                        ' also closes it when Save throws.
                        Using hFile As New NtNonDirectoryFile(Path.ToNTPath(.FileName), FileAccessMask.MaximumAllowed, FileShare.Read Or FileShare.Write Or FileShare.Delete, FileCreateOptions.None)
                            node.Key.Save(hFile)
                        End Using
                    Catch ex As Exception
                        OnError(ex)
                        MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                End If

            End With
        End If

    End Sub

    Private Sub tsmiKeyRestore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiKeyRestore.Click
        Dim node As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)

        If node IsNot Nothing Then
            With ofdMain
                Dim result As DialogResult = .ShowDialog(Me)

                If result = Windows.Forms.DialogResult.OK Then
                    Try
                        Dim openInformation As FileOpenInformation
                        ' ErrorsNotToThrow.None is passed to the open call. A failure that
                        ' surfaces as an exception here is caught below, logged and shown.
                        Using hFile As NtFile = NtNonDirectoryFile.Open(Path.ToNTPath(.FileName), FileAccessMask.MaximumAllowed, AllowedObjectAttributes.CaseInsensitive, FileShare.Read Or FileShare.Write Or FileShare.Delete, FileCreateOptions.None, openInformation, ErrorsNotToThrow.None)
                            node.Key.Restore(hFile, KeyRestoreOptions.NoOptions)
                        End Using
                        ' Values are reloaded because the restore replaces the key's contents.
                        PopulateValues(node)
                        ' Forced, so subkeys that the restore replaced are dropped from the tree.
                        PopulateChildKeyNodes(node, force:=True)
                    Catch ex As Exception
                        OnError(ex)
                        MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                End If

            End With

        End If

    End Sub

    Private Sub tsmiKeyFlush_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiKeyFlush.Click
        Dim keyNode As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)

        If keyNode IsNot Nothing AndAlso MessageBox.Show("Are you sure you want to flush this key?", "Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Try
                ' A failure here is shown in a dialog only; it is not passed to OnError.
                keyNode.Key.Flush()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' The background thread running Find. It is kept so that tsbStopFind can abort it.
    ''' </summary>
    Private findThread As Global.System.Threading.Thread
    Private ReadOnly UPDATE_INTERVAL As TimeSpan

    ''' <summary>
    ''' Searches from the selected key on findThread, with the options chosen in the Find dialog.
    ''' A cancelled dialog starts no search.
    ''' </summary>
    Private Sub mnuEditFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditFind.Click
        Dim node As NtRegistryKeyTreeNode = TryCast(treeViewKeys.SelectedNode, NtRegistryKeyTreeNode)

        If node IsNot Nothing Then
            Dim result As frmFind.FindDialogResult? = frmFind.ShowForm(Me)

            If result.HasValue Then
                tsFind.Enabled = True
                ' IsBackground means a running search does not keep the process alive after the
                ' form closes.
                findThread = New Global.System.Threading.Thread(AddressOf Find) With {.IsBackground = True}
                ' Thread.Start passes a single Object, so the start key and the dialog options
                ' travel together in one FindArgument.
                findThread.Start(New FindArgument(node.Key, result.Value))
            End If
        End If

    End Sub

    Private Sub tsbStopFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbStopFind.Click

        If findThread IsNot Nothing AndAlso findThread.IsAlive Then
            ' Abort ends the search wherever it is. Matches that were still batched and not yet
            ' added to the list are lost.
            findThread.Abort()
            tsmiCurrentFind.Text = "Not Searching"
            tsFind.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Immutable holder for the search start key and the Find dialog options.
    ''' </summary>
    Private Class FindArgument
        Public ReadOnly Key As NtRegistryKey
        Public ReadOnly Result As frmFind.FindDialogResult

        Public Sub New(ByVal searchKey As NtRegistryKey, ByVal searchResult As frmFind.FindDialogResult)
            Me.Key = searchKey
            Me.Result = searchResult
        End Sub

    End Class

    ''' <summary>
    ''' Stored in each match's Tag. The Class constraint lets Value be Nothing.
    ''' </summary>
    Private Class FindTag(Of T As Class)
        Public Node As NtRegistryKeyTreeNode
        Public Value As T

        Public Sub New(ByVal tagNode As NtRegistryKeyTreeNode, Optional ByVal tagValue As T = Nothing)
            Me.Node = tagNode
            Me.Value = tagValue
        End Sub

    End Class
    ''' <summary>
    ''' Runs on findThread. Any argument that is not a FindArgument is ignored.
    ''' </summary>
    Public Sub Find(ByVal argument As Object)
        Dim findArg As FindArgument = TryCast(argument, FindArgument)
        If findArg IsNot Nothing Then
            Dim taskStart As DateTime = DateTime.Now
            Dim last As DateTime = taskStart
            Dim taskCurrent As DateTime

            Dim results As New List(Of ListViewItem)

            ' Clears the previous results on the UI thread before the new search begins.
            lvMatches.Invoke(Sub() lvMatches.Items.Clear())

            For Each result As NtRegistryKey.MatchResult In findArg.Key.GetMatches(findArg.Result.SearchKeys, findArg.Result.SearchValues, findArg.Result.SearchData, findArg.Result.SearchPattern, findArg.Result.Recursion, AllowedObjectAttributes.OpenLink)
                taskCurrent = DateTime.Now

                ' Element 0 is the root node's name. Each later element is one level down. The
                ' tree belongs to the UI thread, so each level is populated and its child looked
                ' up through Invoke.
                Dim ances As String() = Path.GetAncestory(result.KeyPath)

                ' The root is looked up by node Name. If it is not found, node stays Nothing and
                ' the walk below stops at once.
                Dim node As NtRegistryKeyTreeNode = CType(treeViewKeys.Invoke(Function() treeViewKeys.Nodes.Item(ances(0))), NtRegistryKeyTreeNode)

                For i As Integer = 1 To ances.Length - 1
                    If node Is Nothing Then
                        Exit For
                    Else
                        ' Populates each level before looking up the next name, so the walk can
                        ' reach keys the user never expanded. A missing level leaves node as
                        ' Nothing, and the match is then stored without a node.
                        treeViewKeys.Invoke(Sub() PopulateChildKeyNodes(node))
                        Dim name As String = ances(i)
                        node = TryCast(treeViewKeys.Invoke(Function() node.Nodes.Item(name)), NtRegistryKeyTreeNode)

                    End If
                Next

                ' Column 0 holds the value name and column 1 the key path. Name lets the item be
                ' looked up by value name.
                results.Add(New ListViewItem(New String() {result.ValueName, result.KeyPath}) _
                                With {.Tag = New FindTag(Of String)(node, result.ValueName), _
                                     .Name = result.ValueName})

                ' Matches are added in batches. For example, with matches at 0, 100 and 300 ms,
                ' the first two only accumulate, and at 300 ms (300 - 0 >= 250) all three are
                ' added together and last is reset.
                If taskCurrent - last >= UPDATE_INTERVAL Then
                    Me.Invoke(Sub() SetMatchText(result))

                    lvMatches.Invoke(Sub() lvMatches.Items.AddRange(results.ToArray()))

                    results.Clear()
                    System.Windows.Forms.Application.DoEvents()
                    last = DateTime.Now

                End If
            Next

            ' Adds whatever accumulated since the last batch, so the final matches are not lost
            ' when the search ends.
            lvMatches.Invoke(Sub() lvMatches.Items.AddRange(results.ToArray()))
            results.Clear()

        End If

    End Sub

    Private Function SetMatchText(ByVal m As NtRegistryKey.MatchResult) As Object
        ' A key match shows only its path. A value match shows the path followed by a backslash
        ' and the value name.
        tsmiCurrentFind.Text = IIf(Of String)(m.Type = NtRegistryKey.MatchType.Key, m.KeyPath, m.KeyPath & "\" & m.ValueName)
        Return Nothing

    End Function

    <DebuggerStepThrough()> _
    Private Shared Function DoAndReturn(Of T, TReturn)(ByVal func As Global.System.Action(Of T), ByVal arg As T, ByVal returnValue As TReturn) As TReturn
        func.Invoke(arg)
        Return returnValue
    End Function

    <DebuggerStepThrough()> _
    Private Shared Function DoAndReturn(Of TReturn)(ByVal func As Action, ByVal returnValue As TReturn) As TReturn
        func.Invoke()
        Return returnValue
    End Function

    <DebuggerStepThrough()> _
    Private Shared Function DoAndReturn(Of TReturn)(ByVal returnValue As TReturn, ByVal ParamArray funcs As Action()) As TReturn
        For Each func As Action In funcs
            func.Invoke()

        Next

        Return returnValue
    End Function

    Private Delegate Sub Action()

    ''' <summary>
    ''' Only the focused item counts, and only when it is also selected.
    ''' </summary>
    Private Sub lvMatches_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvMatches.MouseDoubleClick
        With lvMatches
            Dim item As ListViewItem = .FocusedItem

            If item IsNot Nothing AndAlso .SelectedItems.Contains(item) Then
                Dim tag As FindTag(Of String) = TryCast(item.Tag, FindTag(Of String))

                ' A match whose key has no node in the tree has nothing to select.
                If tag IsNot Nothing AndAlso tag.Node IsNot Nothing Then
                    ' Selecting the node raises AfterSelect, which fills lvValues. The value
                    ' lookup below therefore searches the matched key's values.
                    treeViewKeys.SelectedNode = tag.Node
                    With lvValues

                        ' When no listed value has the stored name, the key node is shown and
                        ' focused instead.
                        If tag.Value IsNot Nothing AndAlso .Items.ContainsKey(tag.Value) Then
                            Dim i As ListViewItem = .Items.Item(tag.Value)
                            i.Selected = True
                            i.Focused = True
                            i.EnsureVisible()
                            .Focus()
                        Else
                            treeViewKeys.SelectedNode.EnsureVisible()
                            treeViewKeys.Focus()
                        End If
                    End With
                End If
            End If
        End With
    End Sub

    Private Sub mnuEditGoTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditGoTo.Click
        Dim keyPath As String = InputBox("Please enter the path of the key you would like to go to.", "Path")

        If Not String.IsNullOrEmpty(keyPath) Then
            Dim ances() As String = Path.GetAncestory(keyPath)
            ' Looking up a missing name in TreeNodeCollection returns Nothing, which leads to the
            ' "not found" message.
            Dim node As TreeNode = treeViewKeys.Nodes(ances(0))

            If node IsNot Nothing Then
                Dim index As Integer

                ' Only nodes already loaded into the tree are matched, because nothing is
                ' populated here. A segment not found ends the walk, so its nearest loaded ancestor
                ' is selected rather than another key.
                For i As Integer = 1 To ances.Length - 1
                    index = node.Nodes.IndexOfKey(ances(i))

                    If index >= 0 Then
                        node = node.Nodes.Item(index)
                    Else
                        Exit For
                    End If
                Next

                treeViewKeys.SelectedNode = node
            Else
                ' Shown only when the first path segment matches no root node.
                MessageBox.Show("The specified path was not found." & vbNewLine & keyPath, "Path Not Found", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Tree node that owns an open registry key. Its Text is the escaped key name and its Name is
    ''' the raw name. The raw Name is what lookups such as Nodes.Item and IndexOfKey compare
    ''' against.
    ''' </summary>
    Private Class NtRegistryKeyTreeNode
        Inherits TreeNode

        Private _key As NtRegistryKey
        Private _isPopulated As Boolean = False

        Public Sub New(ByVal registryKey As NtRegistryKey, Optional ByVal displayName As String = Nothing, Optional ByVal updateToolTip As Boolean = True)
            ' An explicit displayName replaces the escaped key name as the label. Name is still
            ' set to the key's own name.
            MyBase.New(IIf(Of String)(displayName Is Nothing, CStrings.CEscape(registryKey.Name), displayName))

            Me.Name = registryKey.Name
            _key = registryKey

            If updateToolTip Then SetToolTipText()

            ' The handlers keep Name in step with renames and remove the node once its key's
            ' handle is released.
            AddHandler Key.NameChanged, AddressOf Key_NameChanged
            AddHandler Key.Handle.HandleReleased, AddressOf Key_Handle_HandleReleased
        End Sub

        Public Property Key() As NtRegistryKey
            <DebuggerHidden()> _
            Get
                Return _key
            End Get
            <DebuggerHidden()> _
            Set(ByVal value As NtRegistryKey)
                _key = value
            End Set
        End Property

        ''' <summary>
        ''' Keeps Name, which is used for lookups, equal to the current key name after a rename.
        ''' </summary>
        Private Sub Key_NameChanged(ByVal sender As Object, ByVal e As NameChangedEventArgs)
            Me.Name = Key.Name
        End Sub

        ''' <summary>
        ''' Post-order walk: children are closed before their parent. With disposeSelf False, only
        ''' the node's descendants are closed and the node's own key stays open. Nodes that are not
        ''' key nodes, such as the placeholder, are walked but not closed.
        ''' </summary>
        Public Shared Sub DisposeAll(ByVal node As TreeNode, Optional ByVal disposeSelf As Boolean = True)
            ' A copy is walked, because a disposed child's node removes itself from node.Nodes.
            For Each child As TreeNode In node.Nodes.Cast(Of TreeNode)().ToArray()
                DisposeAll(child)
            Next

            Dim keyNode As NtRegistryKeyTreeNode = TryCast(node, NtRegistryKeyTreeNode)

            If keyNode IsNot Nothing Then
                If disposeSelf Then keyNode.Key.Dispose()
            End If
        End Sub

        ''' <summary>
        ''' Runs when the key's handle is released, for example through DisposeAll. The node
        ''' unsubscribes from renames and removes itself from the tree, unless the tree is gone or
        ''' already disposed.
        ''' </summary>
        Public Sub Key_Handle_HandleReleased(ByVal sender As Object, ByVal e As EventArgs)
            RemoveHandler Key.NameChanged, AddressOf Key_NameChanged

            If TreeView IsNot Nothing AndAlso Not TreeView.IsDisposed Then Remove()
        End Sub

        ''' <summary>
        ''' Builds one row per value with name, type, stored size and escaped data. A value that
        ''' fails to read is passed to errorHandler and skipped, and the remaining values are still
        ''' listed.
        ''' </summary>
        Public Function ValuesToListViewItems(ByVal errorHandler As Global.System.Action(Of Exception)) As ListViewItem()
            Dim items As New List(Of ListViewItem)
            Dim names As List(Of String) = Key.Values.GetNames(True)

            For Each valueName As String In names
                Try
                    Dim info As RegValueInformation = Key.Values.GetExtendedInformation(valueName)
                    Dim item As New ListViewItem(New String() {valueName, info.Data.Type.ToString(), info.DataSize.ToString(), CStrings.CEscape(info.Data.ToString())})

                    ' Flags a stored size that differs from the size the parsed data would marshal
                    ' to. For example, data that marshals to 4 bytes but is stored in 6 shows as
                    ' "6 (Invalid)".
                    If info.DataSize <> info.Data.GetMarshaledSize() Then
                        With item.SubItems.Item(2)
                            .Text = String.Format("{0} (Invalid)", info.DataSize)
                        End With
                    End If

                    item.Name = valueName
                    items.Add(item)

                Catch ex As Exception
                    errorHandler.Invoke(ex)
                End Try
            Next

            Return items.ToArray()
        End Function

        Public Sub Delete()
            Key.DeleteKey()
        End Sub

        Public Sub SetToolTipText()
            With Key
                ' Four tooltip lines separated by CR LF: class, full path, user flags and last
                ' write time, all read from the key.
                Me.ToolTipText = String.Format("Class = ""{0}""" & vbCrLf & "Full Path = ""{1}""" & vbCrLf & "User Flags = {2}" & vbCrLf & "Last Write Time = {3}", _
                                               .Class, .FullPath, .UserFlags, .LastWriteTime)
            End With
        End Sub

        ''' <summary>
        ''' Set by PopulateChildKeyNodes once the node's children have been loaded. It stops later
        ''' expands from loading them again unless the call is forced.
        ''' </summary>
        Public Property IsPopulated() As Boolean
            Get
                Return _isPopulated
            End Get
            Set(ByVal value As Boolean)
                _isPopulated = value
            End Set
        End Property

    End Class

End Class
