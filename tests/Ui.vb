Imports System.Reflection
Imports System.WindowsNT
Imports System.WindowsNT.Registry

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the editor as a user would: opens its window, answers its dialogs and raises the events
''' of its controls.
''' </summary>
Friend Module Ui
    Private Const AllMembers As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>
    ''' One answer to a dialog: fill sets its controls, then the button with that text is clicked.
    ''' </summary>
    Friend Class Reply
        Public Button As String
        Public Fill As Action(Of Form)
    End Class

    ''' <summary>
    ''' The timer of the latest Answer; a new Answer ends it, so no reply outlives its test.
    ''' </summary>
    Private answering As Timer

    Friend Function Press(ByVal button As String, Optional ByVal fill As Action(Of Form) = Nothing) As Reply
        Return New Reply With {.Button = button, .Fill = fill}
    End Function

    ''' <summary>
    ''' Answers the dialogs that open from now on, one reply each, in order.
    ''' </summary>
    Friend Sub Answer(ByVal ParamArray replies As Reply())
        Dim pending As New Queue(Of Reply)(replies)
        Dim last As Form = Nothing
        If answering IsNot Nothing Then answering.Dispose()
        Dim timer As New Timer With {.Interval = 50}
        answering = timer

        AddHandler timer.Tick,
            Sub()
                Dim dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                If dialog Is Nothing OrElse dialog Is last Then Return

                Dim reply As Reply = pending.Dequeue()
                If pending.Count = 0 Then timer.Dispose()
                last = dialog
                If reply.Fill IsNot Nothing Then reply.Fill(dialog)
                Dim button As Button = Controls(dialog).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = reply.Button)
                dialog.BeginInvoke(New MethodInvoker(AddressOf button.PerformClick))
            End Sub
        timer.Start()
    End Sub

    Friend Function Controls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

    ''' <summary>
    ''' The text of a dialog: a message box's message, or the typed text of an input box.
    ''' </summary>
    Friend Function Message(ByVal dialog As Form) As String
        Dim text As FieldInfo = dialog.GetType().GetField("msgbox_text", AllMembers)
        Return If(text Is Nothing, dialog.Text, CStr(text.GetValue(dialog)))
    End Function

    Friend Sub Type(ByVal dialog As Form, ByVal text As String)
        Controls(dialog).OfType(Of TextBox)().First().Text = text
    End Sub

    ''' <summary>
    ''' Edits a tree node's label as a user would: the edit box opens, the text is typed and the
    ''' edit is ended.
    ''' </summary>
    Friend Sub EditLabel(ByVal node As TreeNode, ByVal text As String)
        node.BeginEdit()
        Controls(node.TreeView).OfType(Of TextBox)().First().Text = text
        node.EndEdit(False)
    End Sub

    ''' <summary>
    ''' Types a file name into an open or save dialog and clicks its button.
    ''' </summary>
    Friend Function PickFile(ByVal button As String, ByVal fileName As String) As Reply
        Return Press(button, Sub(f) Controls(f).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName)
    End Function

    Friend Function Open() As frmMain
        Dim form As New frmMain()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' Creates a key under the parent, by default one under \REGISTRY\MACHINE with a name no other
    ''' test uses; its full path.
    ''' </summary>
    Friend Function MakeKey(Optional ByVal parentPath As String = "\REGISTRY\MACHINE", Optional ByVal name As String = Nothing, Optional ByVal options As RegCreateOptions = RegCreateOptions.NonVolatile) As String
        Using parent As NtRegistryKey = OpenKey(parentPath)
            Using key As NtRegistryKey = parent.SubKeys.Create(If(name, "T" & Guid.NewGuid().ToString("N")), KeyAccessMask.MaximumAllowed, AllowedObjectAttributes.CaseInsensitive, options, Nothing)
                Return key.FullPath
            End Using
        End Using
    End Function

    Friend Function OpenKey(ByVal keyPath As String) As NtRegistryKey
        Return NtRegistryKey.OpenKey(keyPath, KeyAccessMask.MaximumAllowed, AllowedObjectAttributes.CaseInsensitive)
    End Function

    ''' <summary>
    ''' Expands the tree down to the key and selects its node.
    ''' </summary>
    Friend Function Reveal(ByVal form As frmMain, ByVal keyPath As String) As TreeNode
        Dim node As TreeNode = Nothing
        For Each name As String In keyPath.Split("\"c).Skip(1)
            If node IsNot Nothing Then node.Expand()
            node = If(node Is Nothing, form.treeViewKeys.Nodes, node.Nodes)(name)
        Next
        form.treeViewKeys.SelectedNode = node
        Return node
    End Function

    ''' <summary>
    ''' Calls a method of any access, such as a control's OnDoubleClick or a form's handler.
    ''' </summary>
    Friend Function Run(ByVal target As Object, ByVal method As String, ByVal ParamArray args As Object()) As Object
        Return target.GetType().GetMethods(AllMembers).First(Function(m) m.Name = method AndAlso m.GetParameters().Length = args.Length).Invoke(target, args)
    End Function

    Friend Function Field(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, AllMembers).GetValue(target)
    End Function

    Friend Function Items(ByVal list As ListView) As String()
        Return list.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToArray()
    End Function
End Module
