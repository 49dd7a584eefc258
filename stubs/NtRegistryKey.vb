' Stand-in for the native-API library System.WindowsNT and the NT registry itself: one registry
' per process, kept in memory, whose keys are saved to and loaded from files in a plain format of
' this stand-in's own. Every member works under one lock, so several threads may use it at once.
Imports System.Security.AccessControl
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.WindowsNT.IO
Imports System.WindowsNT.Security

Namespace System.WindowsNT.Registry

    Public Enum KeyAccessMask
        MaximumAllowed = &H2000000
    End Enum

    Public Enum RegCreateOptions
        NonVolatile = 0
        Volatile = 1
        CreateLink = 2
    End Enum

    Public Enum RegCreationDisposition
        CreatedNewKey = 1
        OpenedExistingKey = 2
    End Enum

    Public Enum KeyRestoreOptions
        NoOptions = 0
    End Enum

    ''' <summary>
    ''' Name: a subkey was created, renamed or deleted. LastSet: a value was set or removed.
    ''' </summary>
    <Flags()> _
    Public Enum RegNotifyFilter
        Name = 1
        LastSet = 4
    End Enum

    Public Class RegNotifyInformation
        Public ReadOnly Change As RegNotifyFilter
        Public ReadOnly KeyPath As String

        Friend Sub New(ByVal change As RegNotifyFilter, ByVal keyPath As String)
            Me.Change = change
            Me.KeyPath = keyPath
        End Sub

        Public Overrides Function ToString() As String
            Return String.Format("{0} in {1}", Change, KeyPath)
        End Function
    End Class

    Public Class RegValueInformation
        Public ReadOnly Data As RegistryValueData
        Public ReadOnly DataSize As Integer

        Friend Sub New(ByVal data As RegistryValueData, ByVal dataSize As Integer)
            Me.Data = data
            Me.DataSize = dataSize
        End Sub
    End Class

    Friend Structure StoredValue
        Public ReadOnly Type As RegValueType
        Public ReadOnly Data As Byte()

        Public Sub New(ByVal type As RegValueType, ByVal data As Byte())
            Me.Type = type
            Me.Data = data
        End Sub
    End Structure

    ''' <summary>
    ''' One key of the in-memory registry. Subkeys are kept sorted, and all names are compared
    ''' without case but keep the case they were given.
    ''' </summary>
    Friend Class KeyNode
        Public Name As String
        Public Parent As KeyNode
        Public ReadOnly SubKeys As New SortedDictionary(Of String, KeyNode)(StringComparer.OrdinalIgnoreCase)
        Public ReadOnly Values As New Dictionary(Of String, StoredValue)(StringComparer.OrdinalIgnoreCase)
        Public Volatile As Boolean
        Public IsLink As Boolean
        Public Locked As Boolean
        Public Deleted As Boolean
        ''' <summary>The file of a loaded hive, on its top key only.</summary>
        Public HiveFile As String
        ''' <summary>The security descriptor, in SDDL form.</summary>
        Public Security As String
        Public LastWriteTime As DateTime = DateTime.Now

        Public Function FullPath() As String
            Return If(Parent Is Nothing, "", Parent.FullPath()) & "\" & Name
        End Function

        Public Function AddChild(ByVal childName As String) As KeyNode
            Dim child As New KeyNode With {.Name = childName, .Parent = Me, .Security = Security}
            SubKeys.Add(childName, child)
            Return child
        End Function

        Public Sub MarkDeleted()
            Deleted = True
            For Each child As KeyNode In SubKeys.Values
                child.MarkDeleted()
            Next
        End Sub
    End Class

    ''' <summary>
    ''' An open handle to a key of the registry.
    ''' </summary>
    Public Class NtRegistryKey
        Implements IDisposable

        Public Enum RecursionOptions
            NoRecursion
            ChildrenFirst
            LevelByLevel
        End Enum

        Public Enum MatchType
            Key
            Value
            Data
        End Enum

        ''' <summary>
        ''' A match of GetMatches: a key name (ValueName is Nothing), a value name or value data.
        ''' </summary>
        Public Class MatchResult
            Public ReadOnly Type As MatchType
            Public ReadOnly KeyPath As String
            Public ReadOnly ValueName As String

            Friend Sub New(ByVal type As MatchType, ByVal keyPath As String, ByVal valueName As String)
                Me.Type = type
                Me.KeyPath = keyPath
                Me.ValueName = valueName
            End Sub
        End Class

        Private Class ChangeWaiter
            Public Node As KeyNode
            Public Filter As RegNotifyFilter
            Public Subtree As Boolean
            Public Result As RegNotifyInformation
        End Class

        Private Const HiveHeader As String = "NT REGISTRY STAND-IN HIVE"
        Private Const NotAHive As String = "The file is not a registry hive file."
        Private Const LinkValueName As String = "SymbolicLinkValue"

        Private Shared ReadOnly Sync As New Object
        Private Shared ReadOnly Root As KeyNode = CreateRoot()
        Private Shared ReadOnly Waiters As New List(Of ChangeWaiter)

        Private ReadOnly _node As KeyNode
        Private ReadOnly _handle As New NtHandle
        Private ReadOnly _subKeys As SubKeyCollection
        Private ReadOnly _values As ValueCollection

        Public Event NameChanged As EventHandler(Of NameChangedEventArgs)

        Private Sub New(ByVal node As KeyNode)
            _node = node
            _subKeys = New SubKeyCollection(Me)
            _values = New ValueCollection(Me)
        End Sub

        Private Shared Function CreateRoot() As KeyNode
            Dim registry As New KeyNode With {.Name = "REGISTRY", .Security = "O:SYG:SYD:(A;CI;KA;;;SY)(A;CI;KA;;;BA)(A;CI;KR;;;WD)"}
            registry.AddChild("MACHINE")
            registry.AddChild("USER")
            Return registry
        End Function

        ''' <summary>
        ''' Opens the key at a full path such as \REGISTRY\MACHINE; Nothing when there is none.
        ''' Links on the way are followed, and so is the last one unless OpenLink is given.
        ''' </summary>
        Public Shared Function OpenKey(ByVal keyPath As String, ByVal access As KeyAccessMask, ByVal attributes As AllowedObjectAttributes) As NtRegistryKey
            ' The access mask is ignored and the key's security is never checked, so opening
            ' cannot be denied here, unlike NtOpenKey, which fails with access denied when the
            ' caller lacks the asked rights.
            SyncLock Sync
                Dim node As KeyNode = Find(keyPath, (attributes And AllowedObjectAttributes.OpenLink) <> 0)
                Return If(node Is Nothing, Nothing, New NtRegistryKey(node))
            End SyncLock
        End Function

        Private Shared Function Find(ByVal keyPath As String, ByVal openLink As Boolean) As KeyNode
            Dim names As String() = Path.GetAncestory(If(keyPath, ""))
            If names.Length = 0 OrElse Not names(0).Equals(Root.Name, StringComparison.OrdinalIgnoreCase) Then Return Nothing

            Dim node As KeyNode = Root
            For i As Integer = 1 To names.Length - 1
                node = Resolve(node, names(i), openLink AndAlso i = names.Length - 1)
                If node Is Nothing Then Return Nothing
            Next
            Return node
        End Function

        Private Shared Function Resolve(ByVal parent As KeyNode, ByVal name As String, ByVal openLink As Boolean) As KeyNode
            Dim child As KeyNode = Nothing
            If Not parent.SubKeys.TryGetValue(name, child) Then Return Nothing
            Return If(child.IsLink AndAlso Not openLink, LinkTarget(child), child)
        End Function

        Private Shared Function LinkTarget(ByVal link As KeyNode) As KeyNode
            Dim target As StoredValue = Nothing
            If Not link.Values.TryGetValue(LinkValueName, target) Then Return Nothing
            Return Find(Encoding.Unicode.GetString(target.Data), False)
        End Function

        Private Shared Sub CheckName(ByVal name As String)
            ' Only empty names and backslashes are refused here; the NT registry also rejects key
            ' names longer than 255 characters.
            If String.IsNullOrEmpty(name) OrElse name.Contains("\") Then Throw New ArgumentException("A key name cannot be empty or hold a backslash.")
        End Sub

        ''' <summary>
        ''' Records a change to a key and wakes the WaitForChange calls that it fits. Called under
        ''' the lock.
        ''' </summary>
        Private Shared Sub Changed(ByVal node As KeyNode, ByVal change As RegNotifyFilter)
            node.LastWriteTime = DateTime.Now

            For Each waiter As ChangeWaiter In Waiters
                Dim within As KeyNode = node
                Do Until within Is Nothing OrElse within Is waiter.Node OrElse Not waiter.Subtree
                    within = within.Parent
                Loop
                If waiter.Result Is Nothing AndAlso (waiter.Filter And change) <> 0 AndAlso within Is waiter.Node Then
                    waiter.Result = New RegNotifyInformation(change, node.FullPath())
                End If
            Next
            Monitor.PulseAll(Sync)
        End Sub

        ''' <summary>
        ''' The key's node; fails once the handle is closed or the key deleted.
        ''' </summary>
        Private Function Node() As KeyNode
            If _handle.IsReleased Then Throw New ObjectDisposedException(GetType(NtRegistryKey).Name)
            If _node.Deleted Then Throw New InvalidOperationException("The key has been deleted.")
            Return _node
        End Function

        Private Function Writable() As KeyNode
            If Node().Locked Then Throw New InvalidOperationException("The key is locked.")
            Return _node
        End Function

        Private Function WritableChild() As KeyNode
            If Writable().Parent Is Nothing Then Throw New InvalidOperationException("The root key cannot be changed.")
            Return _node
        End Function

        Public ReadOnly Property Handle() As NtHandle
            Get
                Return _handle
            End Get
        End Property

        Public Property Name() As String
            Get
                SyncLock Sync
                    Return Node().Name
                End SyncLock
            End Get
            Set(ByVal value As String)
                SyncLock Sync
                    Dim node As KeyNode = WritableChild()
                    Dim other As KeyNode = Nothing
                    CheckName(value)
                    If node.Parent.SubKeys.TryGetValue(value, other) AndAlso other IsNot node Then
                        Throw New InvalidOperationException(String.Format("A key named ""{0}"" already exists.", other.Name))
                    End If
                    node.Parent.SubKeys.Remove(node.Name)
                    node.Name = value
                    node.Parent.SubKeys.Add(value, node)
                    Changed(node.Parent, RegNotifyFilter.Name)
                End SyncLock
                RaiseEvent NameChanged(Me, New NameChangedEventArgs())
            End Set
        End Property

        Public ReadOnly Property FullPath() As String
            Get
                SyncLock Sync
                    Return Node().FullPath()
                End SyncLock
            End Get
        End Property

        ''' <summary>
        ''' Keys are created without a class here, so this is always empty.
        ''' </summary>
        Public ReadOnly Property [Class]() As String
            Get
                Node()
                Return String.Empty
            End Get
        End Property

        ''' <summary>
        ''' Nothing sets user flags here, so they are always 0.
        ''' </summary>
        Public ReadOnly Property UserFlags() As Integer
            Get
                Node()
                Return 0
            End Get
        End Property

        Public ReadOnly Property LastWriteTime() As DateTime
            Get
                SyncLock Sync
                    Return Node().LastWriteTime
                End SyncLock
            End Get
        End Property

        Public ReadOnly Property SubKeys() As SubKeyCollection
            Get
                Return _subKeys
            End Get
        End Property

        Public ReadOnly Property Values() As ValueCollection
            Get
                Return _values
            End Get
        End Property

        ''' <summary>
        ''' Deletes the key with all its subkeys, and closes this handle.
        ''' </summary>
        Public Sub DeleteKey()
            ' The whole subtree is removed at once here, while NtDeleteKey refuses a key that
            ' still has subkeys (STATUS_CANNOT_DELETE).
            SyncLock Sync
                Detach(WritableChild())
            End SyncLock
            Dispose()
        End Sub

        Private Shared Sub Detach(ByVal node As KeyNode)
            node.Parent.SubKeys.Remove(node.Name)
            node.MarkDeleted()
            Changed(node.Parent, RegNotifyFilter.Name)
        End Sub

        ''' <summary>
        ''' After this, every change to the key fails.
        ''' </summary>
        Public Sub Lock()
            SyncLock Sync
                Node().Locked = True
            End SyncLock
        End Sub

        Public Sub Flush()
            WriteHive()
        End Sub

        ''' <summary>
        ''' Compress and Compact only rewrite the hive file here, as Flush does; NtCompressKey
        ''' compacts the hive itself.
        ''' </summary>
        Public Sub Compress()
            WriteHive()
        End Sub

        Public Sub Compact()
            WriteHive()
        End Sub

        ''' <summary>
        ''' Writes the loaded hive that holds this key back to its file, whole. A key in no loaded
        ''' hive lives in memory only, and there is nothing to write.
        ''' </summary>
        Private Sub WriteHive()
            SyncLock Sync
                Dim hive As KeyNode = Node()
                Do Until hive Is Nothing OrElse hive.HiveFile IsNot Nothing
                    hive = hive.Parent
                Loop
                If hive IsNot Nothing Then Global.System.IO.File.WriteAllText(hive.HiveFile, Serialize(hive))
            End SyncLock
        End Sub

        ''' <summary>
        ''' Mounts a saved hive file as a new subkey, and remembers the file for Flush and Unload.
        ''' </summary>
        Public Sub Load(ByVal hiveName As String, ByVal ntPath As String, ByVal attributes As AllowedObjectAttributes)
            ' No privilege is checked, and the file is read once and not held open; NtLoadKey
            ' needs the restore privilege and keeps the hive file open while it is loaded.
            Dim fileName As String = Path.ToLocalPath(ntPath)
            Dim text As String = Global.System.IO.File.ReadAllText(fileName)

            SyncLock Sync
                Dim node As KeyNode = Writable()
                CheckName(hiveName)
                If node.SubKeys.ContainsKey(hiveName) Then Throw New InvalidOperationException(String.Format("A key named ""{0}"" already exists.", hiveName))

                Dim hive As KeyNode = Deserialize(text, node.Security)
                hive.Name = hiveName
                hive.Parent = node
                hive.HiveFile = fileName
                node.SubKeys.Add(hiveName, hive)
                Changed(node, RegNotifyFilter.Name)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Writes the loaded hive under the given subkey name back to its file and removes it.
        ''' </summary>
        Public Sub Unload(ByVal name As String)
            SyncLock Sync
                Dim hive As KeyNode = Nothing
                If Not Writable().SubKeys.TryGetValue(name, hive) OrElse hive.HiveFile Is Nothing Then
                    Throw New InvalidOperationException(String.Format("""{0}"" is not a loaded hive.", name))
                End If
                Global.System.IO.File.WriteAllText(hive.HiveFile, Serialize(hive))
                Detach(hive)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Writes the key and its non-volatile subkeys to the file, in place of what it held.
        ''' </summary>
        Public Sub Save(ByVal file As NtFile)
            Dim bytes As Byte()
            SyncLock Sync
                ' No privilege is checked here, while NtSaveKey needs the backup privilege.
                bytes = Encoding.UTF8.GetBytes(Serialize(Node()))
            End SyncLock
            file.Stream.SetLength(0)
            file.Stream.Write(bytes, 0, bytes.Length)
            file.Stream.Flush()
        End Sub

        ''' <summary>
        ''' Replaces the key's values and subkeys with those of a saved file.
        ''' </summary>
        Public Sub Restore(ByVal file As NtFile, ByVal options As KeyRestoreOptions)
            ' The options are ignored and no privilege is checked, while NtRestoreKey needs the
            ' restore privilege.
            Dim text As String = New Global.System.IO.StreamReader(file.Stream, Encoding.UTF8).ReadToEnd()

            SyncLock Sync
                Dim node As KeyNode = Writable()
                Dim saved As KeyNode = Deserialize(text, node.Security)

                For Each child As KeyNode In node.SubKeys.Values
                    child.MarkDeleted()
                Next
                node.SubKeys.Clear()
                node.Values.Clear()
                For Each pair As KeyValuePair(Of String, StoredValue) In saved.Values
                    node.Values.Add(pair.Key, pair.Value)
                Next
                For Each child As KeyNode In saved.SubKeys.Values
                    child.Parent = node
                    node.SubKeys.Add(child.Name, child)
                Next
                Changed(node, RegNotifyFilter.Name Or RegNotifyFilter.LastSet)
            End SyncLock
        End Sub

        ''' <summary>
        ''' The file format: a header line, then a line a key ("K", depth, "L" for a link or "-",
        ''' name) each followed by a line a value ("V", type number, name, data in hexadecimal),
        ''' fields split by tabs and names escaped.
        ''' </summary>
        Private Shared Function Serialize(ByVal hive As KeyNode) As String
            Dim text As New StringBuilder(HiveHeader & vbLf)
            Serialize(hive, 0, text)
            Return text.ToString()
        End Function

        Private Shared Sub Serialize(ByVal node As KeyNode, ByVal depth As Integer, ByVal text As StringBuilder)
            text.Append(String.Join(vbTab, "K", depth, If(node.IsLink, "L", "-"), CStrings.CEscape(node.Name))).Append(vbLf)
            For Each pair As KeyValuePair(Of String, StoredValue) In node.Values
                text.Append(String.Join(vbTab, "V", CInt(pair.Value.Type), CStrings.CEscape(pair.Key), BitConverter.ToString(pair.Value.Data).Replace("-", ""))).Append(vbLf)
            Next
            For Each child As KeyNode In node.SubKeys.Values
                If Not child.Volatile Then Serialize(child, depth + 1, text)
            Next
        End Sub

        Private Shared Function Deserialize(ByVal text As String, ByVal security As String) As KeyNode
            Dim lines As String() = text.Replace(vbCr, "").Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            Dim path As New List(Of KeyNode)
            If lines.Length < 2 OrElse lines(0) <> HiveHeader Then Throw New Global.System.IO.InvalidDataException(NotAHive)

            Try
                For Each line As String In lines.Skip(1)
                    Dim fields As String() = line.Split(ControlChars.Tab)
                    Dim number As Integer = Integer.Parse(fields(1))

                    If fields(0) = "K" AndAlso number = 0 AndAlso path.Count = 0 Then
                        path.Add(New KeyNode With {.Name = CStrings.CUnescape(fields(3)), .Security = security, .IsLink = fields(2) = "L"})
                    ElseIf fields(0) = "K" AndAlso number > 0 AndAlso number <= path.Count Then
                        path.RemoveRange(number, path.Count - number)
                        path.Add(path(number - 1).AddChild(CStrings.CUnescape(fields(3))))
                        path(number).IsLink = fields(2) = "L"
                    ElseIf fields(0) = "V" AndAlso path.Count > 0 AndAlso number >= RegValueType.SZ AndAlso number <= RegValueType.QWordLittleEndian Then
                        Dim data(fields(3).Length \ 2 - 1) As Byte
                        For i As Integer = 0 To data.Length - 1
                            data(i) = Convert.ToByte(fields(3).Substring(2 * i, 2), 16)
                        Next
                        path(path.Count - 1).Values.Add(CStrings.CUnescape(fields(2)), New StoredValue(CType(number, RegValueType), data))
                    Else
                        Throw New FormatException(line)
                    End If
                Next
            Catch ex As Exception
                Throw New Global.System.IO.InvalidDataException(NotAHive, ex)
            End Try

            Return path(0)
        End Function

        Public Function GetSecurityDescriptor(ByVal information As SecurityInformation) As RawSecurityDescriptor
            SyncLock Sync
                ' The information argument is ignored, so the whole descriptor comes back whatever
                ' was asked, while NtQuerySecurityObject returns only the requested parts.
                Return New RawSecurityDescriptor(Node().Security)
            End SyncLock
        End Function

        ''' <summary>
        ''' Blocks until a change that fits the filter happens in the key, or with watchSubtree
        ''' anywhere below it.
        ''' </summary>
        Public Function WaitForChange(ByVal filter As RegNotifyFilter, ByVal watchSubtree As Boolean) As RegNotifyInformation()
            SyncLock Sync
                Dim waiter As New ChangeWaiter With {.Node = Node(), .Filter = filter, .Subtree = watchSubtree}
                Waiters.Add(waiter)
                Do While waiter.Result Is Nothing
                    Monitor.Wait(Sync)
                Loop
                Waiters.Remove(waiter)
                Return New RegNotifyInformation() {waiter.Result}
            End SyncLock
        End Function

        ''' <summary>
        ''' Searches the key's values and the names of its subkeys; with ChildrenFirst each subkey's
        ''' values and subtree follow its name, depth first, and with LevelByLevel one level is
        ''' searched after the other. Subkeys are opened with the given attributes, so links are
        ''' followed unless OpenLink.
        ''' </summary>
        Public Iterator Function GetMatches(ByVal keys As Boolean, ByVal valueNames As Boolean, ByVal valueData As Boolean, ByVal pattern As Regex, ByVal recursion As RecursionOptions, ByVal attributes As AllowedObjectAttributes) As IEnumerable(Of MatchResult)
            Dim start As KeyNode
            SyncLock Sync
                start = Node()
            End SyncLock
            Dim pending As New List(Of KeyNode) From {start}

            Do While pending.Count > 0
                Dim node As KeyNode = pending(0)
                Dim children As New List(Of KeyNode)
                Dim matches As New List(Of MatchResult)
                pending.RemoveAt(0)

                SyncLock Sync
                    If node IsNot start AndAlso keys AndAlso Not node.Deleted AndAlso pattern.IsMatch(node.Name) Then matches.Add(New MatchResult(MatchType.Key, node.FullPath(), Nothing))

                    If Not node.Deleted AndAlso (node Is start OrElse recursion <> RecursionOptions.NoRecursion) Then
                        Dim keyPath As String = node.FullPath()
                        For Each pair As KeyValuePair(Of String, StoredValue) In node.Values
                            If valueNames AndAlso pattern.IsMatch(pair.Key) Then matches.Add(New MatchResult(MatchType.Value, keyPath, pair.Key))
                            If valueData AndAlso pattern.IsMatch(RegistryValueData.Parse(pair.Value.Type, pair.Value.Data).ToString()) Then matches.Add(New MatchResult(MatchType.Data, keyPath, pair.Key))
                        Next
                        For Each name As String In node.SubKeys.Keys
                            Dim child As KeyNode = Resolve(node, name, (attributes And AllowedObjectAttributes.OpenLink) <> 0)
                            If child IsNot Nothing Then children.Add(child)
                        Next
                    End If
                End SyncLock

                For Each match As MatchResult In matches
                    Yield match
                Next

                If recursion = RecursionOptions.LevelByLevel Then
                    pending.AddRange(children)
                Else
                    pending.InsertRange(0, children)
                End If
            Loop
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            _handle.Release(Me)
        End Sub

        Public Class SubKeyCollection
            Private ReadOnly _key As NtRegistryKey

            Friend Sub New(ByVal key As NtRegistryKey)
                _key = key
            End Sub

            Public Function GetNameEnumerator() As IEnumerable(Of String)
                SyncLock Sync
                    Return _key.Node().SubKeys.Values.Select(Function(child) child.Name).ToList()
                End SyncLock
            End Function

            Public ReadOnly Property Count() As Integer
                Get
                    SyncLock Sync
                        Return _key.Node().SubKeys.Count
                    End SyncLock
                End Get
            End Property

            Public Function Exists(ByVal name As String) As Boolean
                SyncLock Sync
                    Return _key.Node().SubKeys.ContainsKey(name)
                End SyncLock
            End Function

            ''' <summary>
            ''' Opens a subkey; Nothing when there is none. A link is followed unless OpenLink.
            ''' </summary>
            Public Function Open(ByVal name As String, ByVal access As KeyAccessMask, ByVal attributes As AllowedObjectAttributes) As NtRegistryKey
                SyncLock Sync
                    Dim child As KeyNode = Resolve(_key.Node(), name, (attributes And AllowedObjectAttributes.OpenLink) <> 0)
                    Return If(child Is Nothing, Nothing, New NtRegistryKey(child))
                End SyncLock
            End Function

            ''' <summary>
            ''' Opens the subkey, or creates it with the options when there is none.
            ''' </summary>
            Public Function Create(ByVal name As String, ByVal access As KeyAccessMask, ByVal attributes As AllowedObjectAttributes, ByVal options As RegCreateOptions, ByRef disposition As RegCreationDisposition) As NtRegistryKey
                SyncLock Sync
                    If Exists(name) Then
                        disposition = RegCreationDisposition.OpenedExistingKey
                        Return Open(name, access, attributes)
                    End If

                    CheckName(name)
                    Dim parent As KeyNode = _key.Writable()
                    Dim child As KeyNode = parent.AddChild(name)
                    ' A non-volatile child of a volatile key is accepted here; the NT registry
                    ' refuses it with STATUS_CHILD_MUST_BE_VOLATILE.
                    child.Volatile = (options And RegCreateOptions.Volatile) <> 0
                    child.IsLink = (options And RegCreateOptions.CreateLink) <> 0
                    Changed(parent, RegNotifyFilter.Name)
                    disposition = RegCreationDisposition.CreatedNewKey
                    Return New NtRegistryKey(child)
                End SyncLock
            End Function
        End Class

        Public Class ValueCollection
            Private ReadOnly _key As NtRegistryKey

            Friend Sub New(ByVal key As NtRegistryKey)
                _key = key
            End Sub

            Private Function Stored(ByVal name As String) As StoredValue
                Dim value As StoredValue = Nothing
                If Not _key.Node().Values.TryGetValue(name, value) Then Throw New KeyNotFoundException(String.Format("There is no value named ""{0}"".", name))
                Return value
            End Function

            ''' <summary>
            ''' The value's data, parsed from its stored bytes by its type.
            ''' </summary>
            Default Public Property Item(ByVal name As String) As RegistryValueData
                Get
                    Return GetExtendedInformation(name).Data
                End Get
                Set(ByVal value As RegistryValueData)
                    SyncLock Sync
                        Dim node As KeyNode = _key.Writable()
                        node.Values(name) = New StoredValue(value.Type, value.ToBytes())
                        Changed(node, RegNotifyFilter.LastSet)
                    End SyncLock
                End Set
            End Property

            Public Sub Remove(ByVal name As String)
                SyncLock Sync
                    Stored(name)
                    Dim node As KeyNode = _key.Writable()
                    node.Values.Remove(name)
                    Changed(node, RegNotifyFilter.LastSet)
                End SyncLock
            End Sub

            Public Function Contains(ByVal name As String) As Boolean
                SyncLock Sync
                    Return _key.Node().Values.ContainsKey(name)
                End SyncLock
            End Function

            Public Function GetNames(ByVal sorted As Boolean) As List(Of String)
                SyncLock Sync
                    Dim names As New List(Of String)(_key.Node().Values.Keys)
                    If sorted Then names.Sort(StringComparer.OrdinalIgnoreCase)
                    Return names
                End SyncLock
            End Function

            ''' <summary>
            ''' The parsed data with the size of the bytes actually stored.
            ''' </summary>
            Public Function GetExtendedInformation(ByVal name As String) As RegValueInformation
                Dim value As StoredValue = Nothing
                SyncLock Sync
                    value = Stored(name)
                End SyncLock
                Return New RegValueInformation(RegistryValueData.Parse(value.Type, value.Data), value.Data.Length)
            End Function
        End Class

    End Class

End Namespace
