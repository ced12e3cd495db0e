Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.AutomateDeploymentTool.frmMain
        End Sub
    End Class
End Namespace
