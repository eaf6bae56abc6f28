Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.def2bbrd.FF
        End Sub
    End Class
End Namespace
