Imports System.WindowsNT
Imports System.WindowsNT.IO
Imports System.WindowsNT.Registry

''' <summary>
''' The values list, new, rename, edit and delete values, and the rules of parsing, sizes,
''' escaping and the Edit Value dialog's input.
''' </summary>
Public Class ValueTests
    Implements IDisposable

    ''' <summary>
    ''' Tests of the values list and the Edit Value dialog. xUnit builds a new instance for each
    ''' test, so every test gets its own key with a fresh GUID-based name and its own main window,
    ''' and Dispose closes both handles. Tests write values straight through the registry API, call
    ''' Ui.Reveal to select the key so the list loads, then drive the window through the Ui helpers.
    ''' They check the stored values and the list rows, which Ui.Items flattens to
    ''' "name|type|size|data".
    ''' </summary>
    Private ReadOnly keyPath As String = Ui.MakeKey()
    Private ReadOnly key As NtRegistryKey = Ui.OpenKey(keyPath)
    Private ReadOnly form As frmMain = Ui.Open()

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        key.Dispose()
    End Sub

    ''' <summary>
    ''' Finds a row by its Name key; the indexer gives Nothing when no row has that name.
    ''' </summary>
    Private Function Item(ByVal name As String) As ListViewItem
        Return form.lvValues.Items(name)
    End Function

    <Fact>
    Public Sub SelectingAKeyListsItsValues()
        ' Written as b then a but listed as a then b, so the list order does not follow write
        ' order. The size of "text" is 10: four UTF-16 characters plus a terminator, at two bytes
        ' each.
        key.Values("b") = New DWordLittleEndian(7)
        key.Values("a") = New SZ("text")

        Ui.Reveal(form, keyPath)

        Assert.Equal({"a|SZ|10|text", "b|DWord|4|7"}, Ui.Items(form.lvValues))
    End Sub

    <Fact>
    Public Sub ValuesAreParsedFromTheirStoredBytesAndOddSizesFlagged()
        ' Writes a hive in text form, whose V records are restored into the key. The hex column
        ' has two digits per byte, so the listed size is half its length: "long dword" has 12
        ' digits, giving 6 bytes. That is not the 4 a DWord needs, so it shows "6 (Invalid)" but
        ' still displays a value read from its bytes.
        Dim file As String = Global.System.IO.Path.GetTempFileName()
        Global.System.IO.File.WriteAllText(file, String.Join(vbLf, "NT REGISTRY STAND-IN HIVE", "K" & vbTab & "0" & vbTab & "-" & vbTab & "x",
            "V" & vbTab & "4" & vbTab & "long dword" & vbTab & "010000000000",
            "V" & vbTab & "1" & vbTab & "unterminated" & vbTab & "61006200",
            "V" & vbTab & "7" & vbTab & "multi" & vbTab & "610000006200090000000000",
            "V" & vbTab & "5" & vbTab & "big endian" & vbTab & "00000100",
            "V" & vbTab & "11" & vbTab & "short qword" & vbTab & "FF",
            "V" & vbTab & "3" & vbTab & "binary" & vbTab & "41004200"))
        ' The file is opened only for the restore and closed by Using right after it.
        Using hive As NtFile = NtNonDirectoryFile.Open(Path.ToNTPath(file), FileAccessMask.MaximumAllowed, AllowedObjectAttributes.CaseInsensitive, FileShare.Read, FileCreateOptions.None, Nothing, ErrorsNotToThrow.None)
            key.Restore(hive, KeyRestoreOptions.NoOptions)
        End Using

        Ui.Reveal(form, keyPath)

        Assert.Equal({"big endian|DWordBigEndian|4|256",
                      "binary|Binary|4|AB",
                      "long dword|DWord|6 (Invalid)|1",
                      "multi|MultiSZ|12|a\0b\t",
                      "short qword|QWordLittleEndian|1 (Invalid)|255",
                      "unterminated|SZ|4 (Invalid)|ab"}, Ui.Items(form.lvValues))
    End Sub

    <Fact>
    Public Sub EachNewValueItemMakesTheNextNumberedValueOfItsType()
        Ui.Reveal(form, keyPath)

        ' Clicks each item of the New submenu once. Values are numbered #1 to #13 in click order,
        ' so the expected array follows the menu order; the repeated types show that some items
        ' create the same type.
        For Each menuItem As ToolStripItem In form.tsmiValueNew.DropDownItems
            menuItem.PerformClick()
        Next

        Assert.Equal({RegValueType.Binary, RegValueType.DWord, RegValueType.DWord, RegValueType.DWordBigEndian,
                      RegValueType.FullResourceDescriptor, RegValueType.Link, RegValueType.QWordLittleEndian,
                      RegValueType.QWordLittleEndian, RegValueType.ResourceList, RegValueType.ResourceRequirementList,
                      RegValueType.ExpandSZ, RegValueType.MultiSZ, RegValueType.SZ},
                     Enumerable.Range(1, 13).Select(Function(i) key.Values("New Value #" & i).Type).ToArray())
        Assert.Equal(13, form.lvValues.Items.Count)
    End Sub

    <Fact>
    Public Sub RenamingAValueMovesItsDataAndAsksBeforeOverwriting()
        key.Values("a") = New SZ("first")
        key.Values("b") = New SZ("second")
        Ui.Reveal(form, keyPath)

        ' Runs the protected OnAfterLabelEdit through reflection to finish a label edit without
        ' opening the edit box. No value is named c yet, so no prompt appears.
        Ui.Run(form.lvValues, "OnAfterLabelEdit", New LabelEditEventArgs(Item("a").Index, "c"))
        Assert.NotNull(Item("c"))
        ' The reply is armed before the call because the overwrite prompt is modal and blocks the
        ' call until the timer clicks No.
        Ui.Answer(Ui.Press("No"))
        Dim refused As New LabelEditEventArgs(Item("b").Index, "c")
        Ui.Run(form.lvValues, "OnAfterLabelEdit", refused)

        ' Refusing cancels the edit, so the row stays b and both values survive.
        Assert.True(refused.CancelEdit)
        Assert.Equal({"b", "c"}, key.Values.GetNames(True))
        Assert.Equal("first", key.Values("c").ToString())

        Ui.Answer(Ui.Press("Yes"))
        Ui.Run(form.lvValues, "OnAfterLabelEdit", New LabelEditEventArgs(Item("b").Index, "c"))
        Assert.Equal({"c"}, key.Values.GetNames(True))
        Assert.Equal("second", key.Values("c").ToString())

        Ui.Answer(Ui.Press("Yes"))
        ' c and C name the same value in a case-insensitive key, so the edit must be cancelled and
        ' the data kept, even though a Yes reply is armed.
        Dim sameName As New LabelEditEventArgs(Item("c").Index, "C")
        Ui.Run(form.lvValues, "OnAfterLabelEdit", sameName)
        Assert.True(sameName.CancelEdit)
        Assert.Equal("second", key.Values("c").ToString())
    End Sub

    <Fact>
    Public Sub DoubleClickEditsTheValueAndStoresTheTypedData()
        key.Values("d") = New DWordLittleEndian(1)
        key.Values("s") = New SZ("tab" & vbTab)
        key.Values("m") = New MultiSZ("")
        Ui.Reveal(form, keyPath)
        Dim shown As String = Nothing

        ' Only one row is selected at a time, so each double-click opens the dialog for that
        ' value.
        Item("s").Selected = True
        ' Reads the dialog before typing. The stored tab shows as the escape \t, and the typed \n
        ' is stored as a line feed.
        Ui.Answer(Ui.Press("OK", Sub(f)
                                    shown = CType(f, frmEditValue).SelectedType & " " & CType(f, frmEditValue).txtMain.Text
                                    Ui.Type(f, "line\nnext")
                                End Sub))
        Ui.Run(form.lvValues, "OnDoubleClick", EventArgs.Empty)
        Item("s").Selected = False
        Item("d").Selected = True
        Ui.Answer(Ui.Press("OK", Sub(f) Ui.Type(f, "255")))
        Ui.Run(form.lvValues, "OnDoubleClick", EventArgs.Empty)
        Item("d").Selected = False
        Item("m").Selected = True
        ' In a MultiSZ the typed line feed splits the strings. They are stored null-separated,
        ' giving (3+1+3+1+1)×2 = 18 bytes with the final terminator.
        Ui.Answer(Ui.Press("OK", Sub(f) Ui.Type(f, "one" & vbLf & "two")))
        Ui.Run(form.lvValues, "OnDoubleClick", EventArgs.Empty)

        Assert.Equal(RegValueType.SZ & " tab\t", shown)
        Assert.Equal("line" & vbLf & "next", key.Values("s").ToString())
        Assert.Equal("255", key.Values("d").ToString())
        Assert.Contains("d|DWord|4|255", Ui.Items(form.lvValues))
        Assert.Equal("one" & vbNullChar & "two", key.Values("m").ToString())
        Assert.Contains("m|MultiSZ|18|one\0two", Ui.Items(form.lvValues))
    End Sub

    <Theory>
    <InlineData(RegValueType.DWord, False, "abc", "An invalid value has been specified.", Nothing)>
    <InlineData(RegValueType.DWord, False, "4294967296", "The specified value was not in the allowed range of -2147483648 to 2147483647.", Nothing)>
    <InlineData(RegValueType.DWord, True, "FFFFFFFF", Nothing, "-1")>
    <InlineData(RegValueType.DWordBigEndian, True, "-1", "An invalid value has been specified.", Nothing)>
    <InlineData(RegValueType.QWordLittleEndian, False, "9223372036854775808", "The specified value was not in the allowed range of -9223372036854775808 to 9223372036854775807.", Nothing)>
    <InlineData(RegValueType.SZ, False, "bad\q", """\q"" is not a valid escape sequence.", Nothing)>
    <InlineData(RegValueType.ExpandSZ, False, "bad\q", """\q"" is not a valid escape sequence.", Nothing)>
    <InlineData(RegValueType.MultiSZ, False, "bad\q", """\q"" is not a valid escape sequence.", Nothing)>
    <InlineData(RegValueType.None, False, "1", "No type was selected.", Nothing)>
    Public Sub TheEditDialogKeepsBadInputOpenWithItsError(ByVal type As RegValueType, ByVal hexadecimal As Boolean, ByVal text As String, ByVal expectedError As String, ByVal expectedData As String)
        Dim shownError As String = Nothing
        ' The dialog is tested alone, without the main window. For rows with an expected error,
        ' the reply records the message box text and dismisses it; the dialog stays open and Input
        ' stays Nothing.
        Using editor As New frmEditValue()
            ' For the None row SelectedType is left unset, which yields "No type was selected."
            If type <> RegValueType.None Then editor.SelectedType = type
            editor.chkHexadecimal.Checked = hexadecimal
            editor.txtMain.Text = text
            editor.Show()

            If expectedError IsNot Nothing Then Ui.Answer(Ui.Press("OK", Sub(f) shownError = Ui.Message(f)))
            editor.btnOK.PerformClick()
            ' Handles messages still queued after the click before asserting.
            Application.DoEvents()

            Assert.Equal(expectedError, shownError)
            ' With hexadecimal on, FFFFFFFF read as a signed 32-bit DWord gives -1.
            Assert.Equal(expectedData, If(editor.Input Is Nothing, Nothing, editor.Input.ToString()))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteItemAndDeleteKeyRemoveTheSelectedValues()
        key.Values("a") = New SZ("")
        key.Values("b") = New SZ("")
        key.Values("c") = New SZ("")
        Ui.Reveal(form, keyPath)

        Item("a").Selected = True
        ' Deleting asks for confirmation, so Yes is armed before the click.
        Ui.Answer(Ui.Press("Yes"))
        form.tsmiValueDelete.PerformClick()
        Assert.Equal({"b", "c"}, key.Values.GetNames(True))
        Assert.Equal(2, form.lvValues.Items.Count)

        Item("b").Selected = True
        Ui.Answer(Ui.Press("Yes"))
        ' The Delete key released in the list takes the same confirm-and-delete path as the menu
        ' item.
        Ui.Run(form.lvValues, "OnKeyUp", New KeyEventArgs(Keys.Delete))
        Assert.Equal({"c"}, key.Values.GetNames(True))
        Assert.Equal({"c"}, form.lvValues.Items.Cast(Of ListViewItem)().Select(Function(i) i.Name))
    End Sub
End Class
