Option Strict On
Option Explicit On


Namespace My

    'The project's own part of My.MyApplication: the compiler supplies the rest, with Sub Main,
    'once MyType is WindowsForms.
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.TransParentGif.Form1
        End Sub
    End Class
End Namespace
