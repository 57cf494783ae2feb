Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            ' Main is the form the application framework creates and shows at start.
            Me.MainForm = Global.PelmeFen.Main
        End Sub

    End Class

End Namespace
