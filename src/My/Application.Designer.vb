Namespace My

    ' Makes Form1 the main form and saves My.Settings when the program shuts down.
    Partial Friend Class MyApplication

        Public Sub New()
            Me.SaveMySettingsOnExit = True
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.PiccoPi.Form1
        End Sub
    End Class
End Namespace
