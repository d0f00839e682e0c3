Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Reps_Comercial_Prem.frmMenu
        End Sub
    End Class
End Namespace
