Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.AppExplorer.frmAppExplorer
        End Sub

    End Class

End Namespace
