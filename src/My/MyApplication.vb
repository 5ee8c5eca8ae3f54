Namespace My

    ' The start: Form1 is the main form; the compiler supplies Sub Main for MyType WindowsForms.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.AlneTor.Form1
        End Sub
    End Class

End Namespace
