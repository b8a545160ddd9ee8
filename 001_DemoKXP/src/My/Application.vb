Namespace My

    ' The start: the main window of the program.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.DemoKXP.frmDemoKXP
        End Sub
    End Class

End Namespace
