' Shows a modal find dialog that turns the user's text into a case-insensitive regular expression
' and bundles it with the chosen search targets and recursion mode. ShowForm opens the form,
' btnFind_Click compiles the pattern and closes the form, and ShowForm then reads the pattern and
' controls. A closed dialog without a compiled pattern yields an empty nullable.
Imports System.Text.RegularExpressions
Imports System.WindowsNT.Registry

Public Class frmFind

    Public Structure FindDialogResult
        Public SearchPattern As Regex
        Public SearchKeys As Boolean
        Public SearchValues As Boolean
        Public SearchData As Boolean
        Public Recursion As NtRegistryKey.RecursionOptions

        Public Sub New(ByVal searchPattern As Regex, ByVal searchKeys As Boolean, _
                ByVal searchValues As Boolean, ByVal searchData As Boolean, _
                ByVal recursion As NtRegistryKey.RecursionOptions)
            Me.SearchPattern = searchPattern
            Me.SearchKeys = searchKeys
            Me.SearchValues = searchValues
            Me.SearchData = searchData
            Me.Recursion = recursion
        End Sub
    End Structure

    ''' <summary>
    ''' Private, so instances come only from ShowForm.
    ''' </summary>
    Private Sub New()
        InitializeComponent()
    End Sub

    Shared Public Function ShowForm(Optional owner As IWin32Window = Nothing, Optional title As String = Nothing) As FindDialogResult?
        ' A dialog shown modally is not disposed when it closes, so Using disposes it.
        Using dlg As New frmFind
            With dlg
                If title IsNot Nothing Then
                    .Text = title
                End If
            End With
            Call dlg.ShowDialog(owner)
            ' Stays Nothing when the window is closed without a successful Find, so the caller
            ' gets HasValue = False.
            If dlg._regex Is Nothing Then
                Return New FindDialogResult?
            Else
                Dim opts As NtRegistryKey.RecursionOptions
                ' With neither radio button checked, only the starting key is searched.
                If dlg.rbChildrenFirst.Checked Then
                    opts = NtRegistryKey.RecursionOptions.ChildrenFirst
                ElseIf dlg.rbLevelByLevel.Checked Then
                    opts = NtRegistryKey.RecursionOptions.LevelByLevel
                Else
                    opts = NtRegistryKey.RecursionOptions.NoRecursion
                End If
                Dim result = New FindDialogResult(dlg._regex, _
                                    dlg.chkKeys.Checked, _
                                    dlg.chkValueNames.Checked, _
                                    dlg.chkValueData.Checked, _
                                    opts)
                Return New FindDialogResult?(result)
            End If
        End Using
    End Function

    ''' <summary>
    ''' Set only by a successful btnFind_Click and read by ShowForm after ShowDialog returns.
    ''' </summary>
    Private _regex As Regex

    Private Sub btnFind_Click(sender As Object, e As EventArgs) Handles btnFind.Click
        Dim pattern = txtFind.Text
        ' Escaping makes characters such as "." match literally, so "a.b" becomes "a\.b".
        If Not chkRegEx.Checked Then
            pattern = Regex.Escape(pattern)
        End If
        Try
            _regex = New Regex(pattern, RegexOptions.IgnoreCase)
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
