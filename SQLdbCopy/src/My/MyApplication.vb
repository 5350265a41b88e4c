Namespace My

    ' Makes Main the form that starts with the application.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.SQLdbCopy.Main
        End Sub

    End Class

End Namespace
