Option Strict On
Option Explicit On


Namespace My

    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            ' Mono leaves out the text of a bordered label unless the form draws its text with GDI+.
            Global.System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(True)
            Me.MainForm = Global.WindowsApplication1.Form1
        End Sub
    End Class
End Namespace
