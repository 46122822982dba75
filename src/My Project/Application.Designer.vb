Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.SyraRia.F_App
        End Sub

    End Class

End Namespace
