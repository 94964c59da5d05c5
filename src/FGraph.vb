''' <summary>
''' Convergence graph of the latest run: FGrid.obj(0) to FGrid.obj(rowcount - 1), the best
''' objective value carried into each iteration, drawn against the iteration number.
''' </summary>
Public Class FGraph

    Private m_rowcount As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The number of results of the run to draw; setting it again redraws the graph.
    ''' </summary>
    Public Property rowcount() As Integer
        Get
            Return m_rowcount
        End Get
        Set(ByVal value As Integer)
            m_rowcount = value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        Dim n As Integer = Math.Min(m_rowcount, FGrid.obj.Length)
        Dim area As New Rectangle(80, 20, Me.ClientSize.Width - 100, Me.ClientSize.Height - 60)
        If n < 1 Or area.Width < 10 Or area.Height < 10 Then Exit Sub
        Dim ymin As Single = FGrid.obj(0), ymax As Single = FGrid.obj(0)
        For i As Integer = 1 To n - 1
            ymin = Math.Min(ymin, FGrid.obj(i)) : ymax = Math.Max(ymax, FGrid.obj(i))
        Next
        If ymax = ymin Then ymin -= 1 : ymax += 1
        Dim xmax As Integer = Math.Max(1, n - 1)
        g.DrawRectangle(Pens.Black, area)
        g.DrawString(ymax.ToString("G6"), Me.Font, Brushes.Black, 2, area.Top - 6)
        g.DrawString(ymin.ToString("G6"), Me.Font, Brushes.Black, 2, area.Bottom - 6)
        g.DrawString("0", Me.Font, Brushes.Black, area.Left, area.Bottom + 4)
        g.DrawString(xmax.ToString, Me.Font, Brushes.Black, area.Right - 20, area.Bottom + 4)
        g.DrawString("Iteration", Me.Font, Brushes.Black, area.Left + area.Width \ 2 - 20, area.Bottom + 4)
        g.DrawString("Best objective value", Me.Font, Brushes.Black, 2, area.Top + area.Height \ 2)
        Dim pts(n - 1) As PointF
        For i As Integer = 0 To n - 1
            pts(i) = New PointF(area.Left + CSng(area.Width * i / xmax), area.Bottom - CSng(area.Height * (FGrid.obj(i) - ymin) / (ymax - ymin)))
        Next
        If n = 1 Then
            g.FillEllipse(Brushes.Blue, pts(0).X - 3, pts(0).Y - 3, 6, 6)
        Else
            g.DrawLines(Pens.Blue, pts)
        End If
    End Sub

    ''' <summary>
    ''' Clears the shared frm_Fgraph reference when this window closes, so that the menu opens a new
    ''' one the next time.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        frm_Fgraph = Nothing
    End Sub
End Class
