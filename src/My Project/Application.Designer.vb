Namespace My

    ' The start: My.Application runs the main form and ends when it closes.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.BS_AircraftListConfigurer.BS_ALCFormMain
        End Sub
    End Class

End Namespace
