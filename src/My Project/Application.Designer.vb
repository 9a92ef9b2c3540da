Namespace My

    Partial Friend Class MyApplication

        'メインフォームを ProcessVersionInfoExplorer にします
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ProcessVersionInfoExplorer.ProcessVersionInfoExplorer
        End Sub

    End Class

End Namespace
