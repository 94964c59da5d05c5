''' <summary>
''' Shows a read-only grid whose cells can still be copied: every edit is cancelled before it
''' starts, Ctrl+C or Ctrl+Insert puts the grid's current selection on the clipboard, and Ctrl+A
''' selects every cell.
''' </summary>
Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub grd2_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grd2.BeforeEdit
        e.Cancel = True
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Clears the shared reference so that code holding frm_form1 sees this window as gone.
        frm_form1 = Nothing
    End Sub

    Private Sub grd2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grd2.KeyDown
        Dim cFlag As Boolean
        Dim aFlag As Boolean
        If e.Control Then
            If e.KeyCode = Keys.C Or e.KeyCode = Keys.Insert Then
                cFlag = True
            End If
            If e.KeyCode = Keys.A Then
                aFlag = True
            End If
        End If
        If cFlag Then
            Clipboard.SetDataObject(grd2.Clip)
        End If
        If aFlag Then
            grd2.Select(0, 0, grd2.Rows.Count - 1, grd2.Cols.Count - 1)
        End If
    End Sub
End Class
