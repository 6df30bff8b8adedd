Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.JK_Import_DorreLor_PP.Form1
        End Sub
    End Class
End Namespace
