''' <summary>
''' Progress window of a run. The run reads suspend_opt between its steps and ends when it is True;
''' Stop, or closing the window while the run goes on, sets it.
''' </summary>
Public Class FEvent

    Public suspend_opt As Boolean = False
    Public my_sender As FGrid

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        suspend_opt = True
    End Sub

    ''' <summary>
    ''' Stopped while offspring are made: cp.RSS holds the results up to the last finished
    ''' iteration, which the data window shows with the code ABORTED before it closes this window.
    ''' </summary>
    Public Sub AbortWhileOffSpring()
        my_sender.UpdateResults(True)
    End Sub

    ''' <summary>
    ''' Stopped before the first population is complete. cp.RSS holds only the placeholder result;
    ''' it is shown as ABORTED when the user stopped the run, and as it is (NONE) when aborted is
    ''' False, after the user gave up on finding a feasible start. The window closes either way.
    ''' </summary>
    Public Sub AbortWhileInit(Optional ByVal aborted As Boolean = True)
        my_sender.UpdateResults(aborted)
    End Sub

    ''' <summary>
    ''' Closing the window while the run goes on counts as Stop: the run sees suspend_opt and
    ''' closes the window itself once its results are in the data window.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        If Not suspend_opt Then
            suspend_opt = True
            e.Cancel = True
        End If
    End Sub
End Class
