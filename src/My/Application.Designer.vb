Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.GX6000PID.frmMain
        End Sub
    End Class
End Namespace
