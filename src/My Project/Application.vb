Namespace My
    ' The start: the compiler supplies MyApplication and its Main; this names Form1 as the main form.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.IconEdit.Form1
        End Sub
    End Class
End Namespace
