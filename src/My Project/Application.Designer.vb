Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' The program starts at FormMain's default instance, the one the dialogs reach as FormMain.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.PlanetWheelShortcuts.FormMain
        End Sub

    End Class

End Namespace
