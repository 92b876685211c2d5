Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New Global.SolviTor.BluEasy
        End Sub
    End Class
End Namespace
