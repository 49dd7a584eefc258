Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            ' Naming the form class gives its default instance as main form.
            Me.MainForm = Global.System.WindowsNT.Registry.Editor.frmMain
        End Sub

    End Class

End Namespace
