Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Fotocopy.barang
        End Sub
    End Class
End Namespace
