Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.平方根計算.Form1
        End Sub
    End Class
End Namespace
