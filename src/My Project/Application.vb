Namespace My
    ' The VB application framework: Main (from MyType WindowsForms) runs this, which starts
    ' Form1 and saves My.Settings when the program ends.
    Partial Friend Class MyApplication
        Public Sub New()
            Me.SaveMySettingsOnExit = True
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.FolderBrowser.Form1
        End Sub

        Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown
            If SaveMySettingsOnExit Then My.Settings.Save()
        End Sub
    End Class
End Namespace
