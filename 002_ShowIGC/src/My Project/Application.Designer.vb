Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ShowIGC.frmShowIGC
        End Sub
    End Class
End Namespace
