Namespace My

    'Starts the program: with MyType WindowsForms, MyApplication runs the main form set here.
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WinformHostsRibbonWPF.AppForm
        End Sub
    End Class
End Namespace
