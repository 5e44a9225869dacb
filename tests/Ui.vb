Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the real fPlotform the way a user does: shown forms, raised mouse events, and dialogs
''' answered by a timer that keeps ticking inside their modal loops.
''' </summary>
Friend Module Ui

    ''' <summary>A shown fPlotform whose picture is Width x Height pixels, already plotted.</summary>
    Function Sized(Width As String, Height As String) As fPlotform
        Dim f As New fPlotform()
        f.Show()
        Application.DoEvents()
        f.txtPicWidth.Text = Width
        f.txtPicHeight.Text = Height
        f.btnCustomSize.PerformClick()
        Return f
    End Function

    ''' <summary>Raises a protected On... event method of a control, so its Handles run.</summary>
    Sub Raise(Target As Control, Name As String, e As EventArgs)
        Target.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {e})
    End Sub

    Sub Move(f As fPlotform, X As Integer, Y As Integer)
        Raise(f.picGraph, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, X, Y, 0))
    End Sub

    ''' <summary>Runs Act, pressing the accept button of each dialog it opens; returns their count.</summary>
    Function Answered(Act As Action) As Integer
        Dim Count As Integer
        Using Ticker As New Timer With {.Interval = 50}
            AddHandler Ticker.Tick, Sub()
                                        For Each Open As Form In Application.OpenForms
                                            If Not TypeOf Open Is fPlotform Then
                                                Count += 1
                                                Open.AcceptButton.PerformClick()
                                                Exit For
                                            End If
                                        Next
                                    End Sub
            Ticker.Start()
            Act()
        End Using
        Return Count
    End Function

End Module
