''' <summary>
''' Edits the population size held in the shared opt_nos_chrom setting. Typing marks the form dirty.
''' OK checks that the text is a number of at least 20, writes it and clears the flag before
''' closing, so the closing prompt is skipped. Any other close of a dirty form asks whether to save,
''' and writes the value only if it passes the same check.
''' </summary>
Public Class FPop

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Set by any text change and cleared only by a successful OK.
    ''' </summary>
    Dim isdirty As Boolean = False

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Not (IsNumeric(Me.txtPop.Text)) Then
            MsgBox("Numeric value is required.", MsgBoxStyle.Exclamation)
            Return
        End If
        If CInt(Me.txtPop.Text) < 20 Then
            MsgBox("Minimum size of population is 20.", MsgBoxStyle.Exclamation)
            Return
        End If
        opt_nos_chrom = CInt(Me.txtPop.Text)
        isdirty = False
        Me.Close()
    End Sub

    Private Sub txtPop_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPop.TextChanged
        isdirty = True
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        Dim answer As System.Windows.Forms.DialogResult
        If Me.isdirty Then
            answer = MsgBox("Save changes?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
            If answer = DialogResult.Yes Then
                If IsNumeric(Me.txtPop.Text) AndAlso CInt(Me.txtPop.Text) >= 20 Then
                    opt_nos_chrom = CInt(Me.txtPop.Text)
                End If
            End If
        End If
    End Sub
End Class
