''' <summary>
''' The key menu's Filter window. frmMain keeps one at a time and disposes it when a new one takes
''' its place.
''' </summary>
Public Class Filter
    Inherits Form

    Public Sub New()
        Me.Text = "Filter"
    End Sub

End Class
