Imports System.Text.RegularExpressions
Imports System.WindowsNT.Registry

''' <summary>
''' Find with its search thread, Stop Find and the matches list, Go To and the Filter window,
''' and the rules of the search and the Find dialog.
''' </summary>
Public Class FindTests
    Implements IDisposable

    Private ReadOnly keyPath As String = Ui.MakeKey()
    Private ReadOnly form As frmMain

    ''' <summary>
    ''' xUnit creates a new instance for each test, so every test starts from its own keyPath
    ''' holding alpha, with a subkey beta, a value whose name contains alpha and a value whose data
    ''' contains alpha, and Dispose closes that test's form.
    ''' </summary>
    Public Sub New()
        Dim alpha As String = Ui.MakeKey(keyPath, "alpha")
        Ui.MakeKey(alpha, "beta")
        Using key As NtRegistryKey = Ui.OpenKey(alpha)
            key.Values("alphaValue") = New SZ("x")
            key.Values("other") = New SZ("alpha text")
        End Using
        form = Ui.Open()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    ''' <summary>
    ''' Searches from the selected key through Edit > Find, and waits for the search thread while
    ''' the window handles its calls; the matches as "value name|key path".
    ''' </summary>
    Private Function Find(ByVal text As String, Optional ByVal recursion As String = "rbChildrenFirst") As String()
        ' The reply is set up before the click because the click shows the Find dialog and returns
        ' only after it closes; recursion must be one of the three radio button names used by the
        ' theory below.
        Ui.Answer(Ui.Press("Search", Sub(f)
                                         Ui.Type(f, text)
                                         CType(Ui.Field(f, "_" & recursion), RadioButton).Checked = True
                                     End Sub))
        form.mnuEditFind.PerformClick()
        Dim search As Threading.Thread = CType(Ui.Field(form, "findThread"), Threading.Thread)
        Do While search.IsAlive
            Application.DoEvents()
        Loop
        ' One more pass after the thread has ended lets the window handle what the thread queued
        ' last, so lvMatches is complete when it is read.
        Application.DoEvents()
        Return Ui.Items(form.lvMatches)
    End Function

    <Fact>
    Public Sub FindListsKeyValueNameAndDataMatches()
        Ui.Reveal(form, keyPath)

        ' The search text is upper case while the names and data are lower case, so any match here
        ' shows that the search ignores case.
        Dim found As String() = Find("ALPHA")

        ' Three hits in order: the key alpha itself, with an empty value name, then alphaValue by
        ' its name and other by its data; beta is not listed because its name holds no alpha.
        Assert.Equal({"|" & keyPath & "\alpha", "alphaValue|" & keyPath & "\alpha", "other|" & keyPath & "\alpha"}, found)
        ' The find toolbar stays enabled after a search that ran to its end, unlike after Stop
        ' Find.
        Assert.True(form.tsFind.Enabled)
    End Sub

    <Theory>
    <InlineData("rbNoRecursion", "1 2")>
    <InlineData("rbChildrenFirst", "1 11 111 2 21")>
    <InlineData("rbLevelByLevel", "1 2 11 21 111")>
    Public Sub EachRecursionOptionSearchesItsOwnOrderAndDepth(ByVal recursion As String, ByVal expected As String)
        ' Keys k1\k11\k111 and k2\k21: no recursion gives only the direct children, children first
        ' walks depth first, and level by level takes each depth in turn.
        Ui.MakeKey(Ui.MakeKey(Ui.MakeKey(keyPath, "k1"), "k11"), "k111")
        Ui.MakeKey(Ui.MakeKey(keyPath, "k2"), "k21")
        Ui.Reveal(form, keyPath)

        Dim found As String() = Find("k", recursion)

        ' Each match is cut to the text after its last \k, so a match ending in \k1\k11 reads 11,
        ' whatever keyPath holds before it.
        Assert.Equal(expected, String.Join(" ", found.Select(Function(m) m.Substring(m.LastIndexOf("\k") + 2))))
    End Sub

    <Fact>
    Public Sub StopFindEndsTheSearch()
        Ui.Reveal(form, keyPath)
        Ui.Answer(Ui.Press("Search", Sub(f) Ui.Type(f, "alpha")))
        form.mnuEditFind.PerformClick()
        Dim search As Threading.Thread = CType(Ui.Field(form, "findThread"), Threading.Thread)

        ' Stop is pressed at once, without pumping messages, so the search is stopped while it may
        ' still be running.
        CType(Ui.Field(form, "_tsbStopFind"), ToolStripButton).PerformClick()

        ' The thread has five seconds to end; the status text and the disabled toolbar then show
        ' that the form has left searching.
        Assert.True(search.Join(5000))
        Assert.Equal("Not Searching", form.tsmiCurrentFind.Text)
        Assert.False(form.tsFind.Enabled)
    End Sub

    <Fact>
    Public Sub DoubleClickingAMatchSelectsItsKeyAndValue()
        Ui.Reveal(form, keyPath)
        Find("alphaValue")
        Dim match As ListViewItem = form.lvMatches.Items(0)
        match.Selected = True
        match.Focused = True

        ' The double-click goes through the list view's protected handler, and the handler sees
        ' match as both the selected and the focused item.
        Ui.Run(form.lvMatches, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))

        ' TreeNode.FullPath has no leading backslash, so one is added before comparing it with
        ' keyPath, as REGISTRY\x\alpha becomes \REGISTRY\x\alpha.
        Assert.Equal(keyPath & "\alpha", "\" & form.treeViewKeys.SelectedNode.FullPath)
        Assert.True(form.lvValues.Items("alphaValue").Selected)
    End Sub

    <Fact>
    Public Sub AMatchWithNoNodeInTheTreeIsListedAndItsDoubleClickSelectsNothing()
        Ui.Reveal(form, keyPath & "\alpha")
        ' alphaLate is made after the tree has loaded keyPath's children, so the tree has no node
        ' for it.
        Ui.MakeKey(keyPath, "alphaLate")
        Dim root As TreeNode = Ui.Reveal(form, keyPath)
        ' UPDATE_INTERVAL is an instance field of frmMain, so setting it to zero by reflection
        ' changes only this test's form.
        GetType(frmMain).GetField("UPDATE_INTERVAL", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(form, TimeSpan.Zero)

        Assert.Contains("|" & keyPath & "\alphaLate", Find("alphaLate"))
        Dim match As ListViewItem = form.lvMatches.Items(0)
        match.Selected = True
        match.Focused = True
        Ui.Run(form.lvMatches, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))

        ' The selection stays on keyPath's node, which Reveal returned, because the match has no
        ' node to select.
        Assert.Same(root, form.treeViewKeys.SelectedNode)
    End Sub

    <Fact>
    Public Sub GoToSelectsTheLoadedNodeOnAPathOrSaysItIsNotFound()
        Ui.Reveal(form, keyPath & "\alpha")
        form.treeViewKeys.SelectedNode = form.treeViewKeys.Nodes(0)
        Dim caption As String = Nothing

        ' The first reply types an existing path, so Go To selects its node, already loaded by the
        ' Reveal above.
        Ui.Answer(Ui.Press("OK", Sub(f) Ui.Type(f, keyPath & "\alpha")))
        form.mnuEditGoTo.PerformClick()
        Assert.Equal(keyPath & "\alpha", "\" & form.treeViewKeys.SelectedNode.FullPath)

        ' Two replies in the order the windows appear: the path typed into Go To, then OK on the
        ' message box, whose caption is kept.
        Ui.Answer(Ui.Press("OK", Sub(f) Ui.Type(f, "\NOPE")), Ui.Press("OK", Sub(f) caption = f.Text))
        form.mnuEditGoTo.PerformClick()
        Assert.Equal("Path Not Found", caption)
    End Sub

    <Fact>
    Public Sub FilterShowsOneWindowAndDisposesTheEarlierOne()
        Ui.Reveal(form, keyPath)

        form.tsmiKeyFilter.PerformClick()
        ' filterWindow is read by reflection after each click to get the window that click left in
        ' place.
        Dim first As Form = CType(Ui.Field(form, "filterWindow"), Form)
        form.tsmiKeyFilter.PerformClick()
        Dim second As Form = CType(Ui.Field(form, "filterWindow"), Form)

        Assert.True(first.IsDisposed)
        Assert.True(second.Visible)
        Assert.Equal("Filter", second.Text)
        second.Dispose()
    End Sub

    <Theory>
    <InlineData(False, "a.b", "a.b", True)>
    <InlineData(False, "a.b", "axb", False)>
    <InlineData(True, "a.b", "axb", True)>
    Public Sub PlainTextIsEscapedUnlessRegularExpressionIsChecked(ByVal regularExpression As Boolean, ByVal text As String, ByVal name As String, ByVal matches As Boolean)
        ' With the box unchecked, a.b matches only itself, its dot taken literally; checked, the
        ' dot matches any character, so axb matches too.
        Ui.Answer(Ui.Press("Search", Sub(f)
                                         Ui.Type(f, text)
                                         CType(f, frmFind).chkRegEx.Checked = regularExpression
                                     End Sub))

        ' ShowForm returns a nullable result; pressing Search gives it a value, so Value is read
        ' without a check.
        Dim result As frmFind.FindDialogResult? = frmFind.ShowForm()

        Assert.Equal(matches, result.Value.SearchPattern.IsMatch(name))
    End Sub

    <Fact>
    Public Sub AnInvalidRegularExpressionKeepsTheFindDialogOpen()
        Dim shown As String = Nothing
        ' Three replies in turn: Search with the invalid pattern [, OK on the error message that
        ' quotes it, then Cancel on the dialog that is still open, which leaves the result empty.
        Ui.Answer(Ui.Press("Search", Sub(f)
                                         Ui.Type(f, "[")
                                         CType(f, frmFind).chkRegEx.Checked = True
                                     End Sub),
                  Ui.Press("OK", Sub(f) shown = Ui.Message(f)),
                  Ui.Press("Cancel"))

        Dim result As frmFind.FindDialogResult? = frmFind.ShowForm()

        Assert.False(result.HasValue)
        Assert.Contains("[", shown)
    End Sub
End Class
