Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Backup.frmBackup
        End Sub
    End Class
End Namespace
