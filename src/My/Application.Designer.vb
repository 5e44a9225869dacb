Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.fPlot.fPlotform
        End Sub

    End Class

End Namespace
