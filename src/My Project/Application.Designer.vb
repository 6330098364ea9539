Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.H0315MH.frmH0315MH
        End Sub
    End Class
End Namespace
