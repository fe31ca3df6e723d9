Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.DX_MSMS_Match_MALDI.Form1
        End Sub
    End Class
End Namespace
