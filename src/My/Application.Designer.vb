Namespace My

    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.mXRS_WSDA_VB.NET_Sample_Code.Main
        End Sub
    End Class
End Namespace
