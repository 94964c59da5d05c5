''' <summary>
''' OK and Cancel set DialogResult. At least two variables; constraints may be zero.
''' </summary>
Public Class FOptions

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub numDV_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numDV.ValueChanged

    End Sub

    Private Sub numCN_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numCN.ValueChanged

    End Sub

End Class
