Namespace My
    ' The start-up a Windows Forms project's application designer writes: frmWizard is the main form.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.QstWizard.frmWizard
        End Sub
    End Class
End Namespace
