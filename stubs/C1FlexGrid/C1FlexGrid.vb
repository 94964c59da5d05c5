' Stand-in for the commercial C1FlexGrid grid control, which no package registry serves here.
' It holds only the members that EVOLPRO's forms call, written from those callers: a grid of cells
' drawn on a scrollable control, with selection, an in-place editor, clipboard text, cell styles,
' spill of long text into empty cells and printing.
Imports System.ComponentModel
Imports System.Drawing.Printing

Namespace C1.Win.C1FlexGrid

    Public Class C1FlexGrid
        Inherits ScrollableControl
        Implements ISupportInitialize

        Private m_cells(,) As Object = New Object(-1, -1) {}
        Private m_cellStyles(,) As CellStyle = New CellStyle(-1, -1) {}
        Private m_widths() As Integer = New Integer() {}
        Private m_defaultWidth As Integer = 64
        Private m_columnInfo As String = ""
        Private ReadOnly m_rows As RowCollection
        Private ReadOnly m_cols As ColumnCollection
        Private ReadOnly m_styles As New CellStyleCollection
        Private ReadOnly m_print As PrintParameters
        Private m_row, m_col, m_rowSel, m_colSel As Integer
        Private m_editor As Control
        Private m_editRow, m_editCol As Integer
        Private m_finishing As Boolean
        Private m_comboList As String = ""
        Private m_allowMerging As AllowMergingEnum

        Public Event BeforeEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
        Public Event ValidateEdit(ByVal sender As Object, ByVal e As ValidateEditEventArgs)
        Public Event AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.Selectable Or ControlStyles.ResizeRedraw, True)
            AutoScroll = True
            BackColor = SystemColors.Window
            TabStop = True
            m_rows = New RowCollection(Me)
            m_cols = New ColumnCollection(Me)
            m_print = New PrintParameters(Me)
            SetSize(50, 10)
        End Sub

        Public ReadOnly Property Rows() As RowCollection
            Get
                Return m_rows
            End Get
        End Property

        Public ReadOnly Property Cols() As ColumnCollection
            Get
                Return m_cols
            End Get
        End Property

        Public ReadOnly Property Styles() As CellStyleCollection
            Get
                Return m_styles
            End Get
        End Property

        Public ReadOnly Property PrintParameters() As PrintParameters
            Get
                Return m_print
            End Get
        End Property

        Public Property AllowMerging() As AllowMergingEnum
            Get
                Return m_allowMerging
            End Get
            Set(ByVal value As AllowMergingEnum)
                m_allowMerging = value
                Invalidate()
            End Set
        End Property

        ''' <summary>The editor that opens next is a drop-down list of these items, split at "|"; "" gives a text box.</summary>
        Public Property ComboList() As String
            Get
                Return m_comboList
            End Get
            Set(ByVal value As String)
                m_comboList = If(value, "")
            End Set
        End Property

        ''' <summary>
        ''' The designer's layout string: column count, fixed columns, three unused numbers and the
        ''' default width, then "Columns:" and per-column entries such as "0{Width:120;}" split by tabs.
        ''' </summary>
        Public Property ColumnInfo() As String
            Get
                Return m_columnInfo
            End Get
            Set(ByVal value As String)
                m_columnInfo = value
                Dim at As Integer = value.IndexOf("Columns:", StringComparison.Ordinal)
                Dim head() As String = If(at < 0, value, value.Substring(0, at)).Split(","c)
                If head.Length > 5 AndAlso head(5).Trim() <> "" Then m_defaultWidth = CInt(head(5))
                If head.Length > 1 AndAlso head(1).Trim() <> "" Then m_cols.m_fixed = CInt(head(1))
                SetSize(m_rows.Count, CInt(head(0)))
                For i As Integer = 0 To m_widths.Length - 1
                    m_widths(i) = m_defaultWidth
                Next
                If at < 0 Then Return
                For Each entry As String In value.Substring(at + 8).Split(ControlChars.Tab)
                    Dim brace As Integer = entry.IndexOf("{"c)
                    If brace <= 0 Then Continue For
                    Dim col As Integer = CInt(entry.Substring(0, brace))
                    For Each pair As String In entry.Substring(brace + 1).TrimEnd("}"c).Split(";"c)
                        Dim kv() As String = pair.Split(":"c)
                        If kv.Length = 2 AndAlso kv(0).Trim() = "Width" AndAlso col < m_widths.Length Then m_widths(col) = CInt(kv(1))
                    Next
                Next
                UpdateScrollSize()
            End Set
        End Property

        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Return m_cells(row, col)
            End Get
            Set(ByVal value As Object)
                m_cells(row, col) = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Read-only in this stub, so the current cell moves only through Select, a mouse click or
        ''' the arrow keys; the real grid also lets Row and Col be assigned.
        ''' </summary>
        Public ReadOnly Property Row() As Integer
            Get
                Return m_row
            End Get
        End Property

        Public ReadOnly Property Col() As Integer
            Get
                Return m_col
            End Get
        End Property

        Public Property RowSel() As Integer
            Get
                Return m_rowSel
            End Get
            Set(ByVal value As Integer)
                m_rowSel = value
                Invalidate()
            End Set
        End Property

        Public Property ColSel() As Integer
            Get
                Return m_colSel
            End Get
            Set(ByVal value As Integer)
                m_colSel = value
                Invalidate()
            End Set
        End Property

        ''' <summary>The open editor control, or Nothing when no cell is being edited.</summary>
        Public ReadOnly Property Editor() As Control
            Get
                Return m_editor
            End Get
        End Property

        Public Function GetCellRange(ByVal row As Integer, ByVal col As Integer) As CellRange
            Return New CellRange(Me, row, col, row, col)
        End Function

        Public Function GetCellRange(ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer) As CellRange
            Return New CellRange(Me, r1, c1, r2, c2)
        End Function

        ''' <summary>
        ''' The flags argument is ignored here. Every call wipes all cell values, all cell styles
        ''' and the named styles made through Styles.Add, whereas the real grid clears only what the
        ''' flags name.
        ''' </summary>
        Public Sub Clear(ByVal flags As ClearFlags)
            Array.Clear(m_cells, 0, m_cells.Length)
            Array.Clear(m_cellStyles, 0, m_cellStyles.Length)
            m_styles.Clear()
            Invalidate()
        End Sub

        Public Overloads Sub [Select](ByVal row As Integer, ByVal col As Integer)
            [Select](row, col, row, col, True)
        End Sub

        Public Overloads Sub [Select](ByVal row As Integer, ByVal col As Integer, ByVal show As Boolean)
            [Select](row, col, row, col, show)
        End Sub

        Public Overloads Sub [Select](ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer)
            [Select](r1, c1, r2, c2, True)
        End Sub

        Public Overloads Sub [Select](ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal show As Boolean)
            m_row = r1 : m_col = c1 : m_rowSel = r2 : m_colSel = c2
            If show Then ShowCell(r1, c1)
            Invalidate()
        End Sub

        ''' <summary>
        ''' Reading gives the selected cells, a tab between cells and a line break between rows.
        ''' Writing fills such text in from the top-left selected cell, inside the selection.
        ''' </summary>
        Public Property Clip() As String
            Get
                Dim r1, c1, r2, c2 As Integer
                SelectionBounds(r1, c1, r2, c2)
                Dim sb As New System.Text.StringBuilder
                For r As Integer = r1 To r2
                    For c As Integer = c1 To c2
                        If c > c1 Then sb.Append(ControlChars.Tab)
                        sb.Append(CellText(r, c))
                    Next
                    If r < r2 Then sb.Append(ControlChars.CrLf)
                Next
                Return sb.ToString()
            End Get
            Set(ByVal value As String)
                Dim r1, c1, r2, c2 As Integer
                SelectionBounds(r1, c1, r2, c2)
                Dim lines() As String = If(value, "").Replace(ControlChars.CrLf, ControlChars.Lf).Replace(ControlChars.Cr, ControlChars.Lf).Split(ControlChars.Lf)
                For i As Integer = 0 To lines.Length - 1
                    If r1 + i > r2 OrElse (i > 0 AndAlso i = lines.Length - 1 AndAlso lines(i) = "") Then Exit For
                    Dim parts() As String = lines(i).Split(ControlChars.Tab)
                    For j As Integer = 0 To Math.Min(parts.Length - 1, c2 - c1)
                        m_cells(r1 + i, c1 + j) = parts(j)
                    Next
                Next
                Invalidate()
            End Set
        End Property

        ''' <summary>Commits the open edit.</summary>
        Public Sub FinishEditing()
            FinishEditing(False)
        End Sub

        ''' <summary>
        ''' Closes the open editor. Unless cancel is True, ValidateEdit is raised while the editor is
        ''' still open; if it is not cancelled the text is stored and AfterEdit follows.
        ''' </summary>
        Public Sub FinishEditing(ByVal cancel As Boolean)
            If m_editor Is Nothing OrElse m_finishing Then Return
            m_finishing = True
            Dim r As Integer = m_editRow, c As Integer = m_editCol, stored As Boolean
            Try
                If Not cancel Then
                    Dim v As New ValidateEditEventArgs(r, c)
                    RaiseEvent ValidateEdit(Me, v)
                    If Not v.Cancel AndAlso r < m_cells.GetLength(0) AndAlso c < m_cells.GetLength(1) Then
                        m_cells(r, c) = m_editor.Text
                        stored = True
                    End If
                End If
                Controls.Remove(m_editor)
                m_editor.Dispose()
                m_editor = Nothing
            Finally
                m_finishing = False
            End Try
            Focus()
            Invalidate()
            If stored Then RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
        End Sub

        Public Sub PrintGrid(ByVal docName As String, ByVal flags As PrintGridFlags)
            Dim doc As PrintDocument = m_print.PrintDocument
            doc.DocumentName = docName
            ' A fresh controller each time: the print dialog wraps the one it finds, and the
            ' preview keeps one that a print dialog left.
            doc.PrintController = New StandardPrintController
            If (flags And PrintGridFlags.ShowPreviewDialog) <> 0 Then
                Using dlg As New PrintPreviewDialog
                    dlg.Document = doc
                    dlg.ShowDialog()
                End Using
            ElseIf (flags And PrintGridFlags.ShowPrintDialog) <> 0 Then
                Using dlg As New PrintDialog
                    dlg.Document = doc
                    If dlg.ShowDialog() = DialogResult.OK Then doc.Print()
                End Using
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        ''' <summary>Ends initialisation; an edit still open is committed.</summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If m_editor IsNot Nothing Then FinishEditing()
        End Sub

        '---------------------------------------------------------------- layout and storage

        Friend Sub SetSize(ByVal rows As Integer, ByVal cols As Integer)
            Dim cells(rows - 1, cols - 1) As Object
            Dim styles(rows - 1, cols - 1) As CellStyle
            For r As Integer = 0 To Math.Min(rows, m_cells.GetLength(0)) - 1
                For c As Integer = 0 To Math.Min(cols, m_cells.GetLength(1)) - 1
                    cells(r, c) = m_cells(r, c)
                    styles(r, c) = m_cellStyles(r, c)
                Next
            Next
            m_cells = cells
            m_cellStyles = styles
            Dim old As Integer = m_widths.Length
            ReDim Preserve m_widths(cols - 1)
            For c As Integer = old To cols - 1
                m_widths(c) = m_defaultWidth
            Next
            UpdateScrollSize()
        End Sub

        Friend ReadOnly Property RowCount() As Integer
            Get
                Return m_cells.GetLength(0)
            End Get
        End Property

        Friend ReadOnly Property ColCount() As Integer
            Get
                Return m_cells.GetLength(1)
            End Get
        End Property

        Friend Property ColWidth(ByVal col As Integer) As Integer
            Get
                Return m_widths(col)
            End Get
            Set(ByVal value As Integer)
                m_widths(col) = value
                UpdateScrollSize()
            End Set
        End Property

        Friend Function StyleAt(ByVal row As Integer, ByVal col As Integer) As CellStyle
            Return m_cellStyles(row, col)
        End Function

        Friend Sub ApplyStyle(ByVal range As CellRange, ByVal style As CellStyle)
            For r As Integer = Math.Max(0, range.r1) To Math.Min(range.r2, RowCount - 1)
                For c As Integer = Math.Max(0, range.c1) To Math.Min(range.c2, ColCount - 1)
                    m_cellStyles(r, c) = style
                Next
            Next
            Invalidate()
        End Sub

        Friend Sub UpdateScrollSize()
            Dim w As Integer = 0
            For Each cw As Integer In m_widths
                w += cw
            Next
            AutoScrollMinSize = New Size(w, RowCount * m_rows.DefaultSize)
            Invalidate()
        End Sub

        Private Function CellText(ByVal row As Integer, ByVal col As Integer) As String
            Return Convert.ToString(m_cells(row, col))
        End Function

        Private Sub SelectionBounds(ByRef r1 As Integer, ByRef c1 As Integer, ByRef r2 As Integer, ByRef c2 As Integer)
            r1 = Math.Max(0, Math.Min(m_row, m_rowSel)) : r2 = Math.Min(RowCount - 1, Math.Max(m_row, m_rowSel))
            c1 = Math.Max(0, Math.Min(m_col, m_colSel)) : c2 = Math.Min(ColCount - 1, Math.Max(m_col, m_colSel))
        End Sub

        ''' <summary>The cell's rectangle in grid coordinates, before scrolling.</summary>
        Private Function CellRect(ByVal row As Integer, ByVal col As Integer) As Rectangle
            Dim x As Integer = 0
            For c As Integer = 0 To col - 1
                x += m_widths(c)
            Next
            Return New Rectangle(x, row * m_rows.DefaultSize, m_widths(col), m_rows.DefaultSize)
        End Function

        Private Function HitTest(ByVal pt As Point, ByRef row As Integer, ByRef col As Integer) As Boolean
            Dim x As Integer = pt.X - AutoScrollPosition.X, y As Integer = pt.Y - AutoScrollPosition.Y
            row = y \ m_rows.DefaultSize
            If y < 0 OrElse row >= RowCount Then Return False
            For col = 0 To ColCount - 1
                If x < m_widths(col) Then Return True
                x -= m_widths(col)
            Next
            Return False
        End Function

        Private Sub ShowCell(ByVal row As Integer, ByVal col As Integer)
            If row < 0 OrElse col < 0 OrElse row >= RowCount OrElse col >= ColCount Then Return
            Dim rc As Rectangle = CellRect(row, col)
            Dim x As Integer = -AutoScrollPosition.X, y As Integer = -AutoScrollPosition.Y
            If rc.Top < y Then y = rc.Top
            If rc.Bottom > y + ClientSize.Height Then y = rc.Bottom - ClientSize.Height
            If rc.Left < x Then x = rc.Left
            If rc.Right > x + ClientSize.Width Then x = rc.Right - ClientSize.Width
            AutoScrollPosition = New Point(x, y)
        End Sub

        '---------------------------------------------------------------- drawing

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            ' The whole grid is shifted by the scroll offset, so fixed rows and columns scroll out
            ' of sight with the rest. The real grid keeps them in view as headers.
            e.Graphics.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y)
            Dim h As Integer = m_rows.DefaultSize
            Dim first As Integer = Math.Max(0, -AutoScrollPosition.Y \ h)
            Dim last As Integer = Math.Min(RowCount - 1, (ClientSize.Height - AutoScrollPosition.Y) \ h)
            DrawCells(e.Graphics, first, last, first * h, True)
        End Sub

        ''' <summary>
        ''' Draws rows r1 to r2 with the top of r1 at y. Styled cells take their back colour, fixed
        ''' rows and columns look like headers; on screen the selection and current cell show too.
        ''' </summary>
        Friend Sub DrawCells(ByVal g As Graphics, ByVal r1 As Integer, ByVal r2 As Integer, ByVal y As Integer, ByVal onScreen As Boolean)
            Dim h As Integer = m_rows.DefaultSize
            Dim sr1, sc1, sr2, sc2 As Integer
            SelectionBounds(sr1, sc1, sr2, sc2)
            Using sf As New StringFormat(StringFormatFlags.NoWrap), selBrush As New SolidBrush(Color.FromArgb(70, SystemColors.Highlight))
                sf.LineAlignment = StringAlignment.Center
                For r As Integer = r1 To r2
                    Dim x As Integer = 0
                    For c As Integer = 0 To ColCount - 1
                        Dim rc As New Rectangle(x, y, m_widths(c), h)
                        Dim st As CellStyle = m_cellStyles(r, c)
                        Dim back As Color = BackColor
                        If r < m_rows.Fixed OrElse c < m_cols.m_fixed Then
                            back = SystemColors.Control
                        ElseIf st IsNot Nothing AndAlso Not st.BackColor.IsEmpty Then
                            back = st.BackColor
                        End If
                        Using b As New SolidBrush(back)
                            g.FillRectangle(b, rc)
                        End Using
                        If onScreen AndAlso r >= sr1 AndAlso r <= sr2 AndAlso c >= sc1 AndAlso c <= sc2 Then g.FillRectangle(selBrush, rc)
                        g.DrawRectangle(SystemPens.ControlDark, rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
                        x += m_widths(c)
                    Next
                    x = 0
                    For c As Integer = 0 To ColCount - 1
                        Dim txt As String = CellText(r, c)
                        If txt <> "" Then
                            Dim st As CellStyle = m_cellStyles(r, c)
                            Dim left As Boolean = (st IsNot Nothing AndAlso st.TextAlign = TextAlignEnum.LeftCenter) OrElse TypeOf m_cells(r, c) Is String
                            Dim w As Integer = m_widths(c)
                            If left AndAlso m_allowMerging = AllowMergingEnum.Spill Then
                                Dim need As Single = g.MeasureString(txt, Font).Width + 4
                                Dim k As Integer = c + 1
                                While w < need AndAlso k < ColCount AndAlso CellText(r, k) = ""
                                    w += m_widths(k)
                                    k += 1
                                End While
                            End If
                            sf.Alignment = If(left, StringAlignment.Near, StringAlignment.Far)
                            g.DrawString(txt, Font, SystemBrushes.WindowText, New RectangleF(x + 2, y, w - 4, h), sf)
                        End If
                        x += m_widths(c)
                    Next
                    y += h
                Next
            End Using
            If onScreen AndAlso m_row >= r1 AndAlso m_row <= r2 AndAlso m_col >= 0 AndAlso m_col < ColCount Then
                Dim rc As Rectangle = CellRect(m_row, m_col)
                g.DrawRectangle(SystemPens.Highlight, rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
            End If
        End Sub

        '---------------------------------------------------------------- mouse, keys and editing

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            ' Only selection is handled here: dragging a column border in the header does not
            ' resize the column, as it does in the real grid by default.
            MyBase.OnMouseDown(e)
            If m_editor IsNot Nothing Then FinishEditing()
            Focus()
            Dim r, c As Integer
            If e.Button <> MouseButtons.Left OrElse Not HitTest(e.Location, r, c) Then Return
            If (ModifierKeys And Keys.Shift) = Keys.Shift Then
                RowSel = r : ColSel = c
            Else
                [Select](r, c, False)
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim r, c As Integer
            If e.Button = MouseButtons.Left AndAlso m_editor Is Nothing AndAlso HitTest(e.Location, r, c) AndAlso (r <> m_rowSel OrElse c <> m_colSel) Then
                RowSel = r : ColSel = c
            End If
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            StartEditing(Nothing)
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Return
            Dim r As Integer = If(e.Shift, m_rowSel, m_row), c As Integer = If(e.Shift, m_colSel, m_col)
            ' Only the arrow keys and F2 are handled. Home, End, Page Up and Page Down, which move
            ' the cursor in the real grid, do nothing here.
            Select Case e.KeyCode
                Case Keys.F2 : StartEditing(Nothing) : Return
                Case Keys.Up : r -= 1
                Case Keys.Down : r += 1
                Case Keys.Left : c -= 1
                Case Keys.Right : c += 1
                Case Else : Return
            End Select
            r = Math.Max(0, Math.Min(RowCount - 1, r)) : c = Math.Max(0, Math.Min(ColCount - 1, c))
            If e.Shift Then
                RowSel = r : ColSel = c : ShowCell(r, c)
            Else
                [Select](r, c)
            End If
            e.Handled = True
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) Then Return
            StartEditing(e.KeyChar.ToString())
            e.Handled = True
        End Sub

        ''' <summary>
        ''' Opens the editor on the current cell unless it is fixed or BeforeEdit cancels; typed text
        ''' replaces the cell's text, otherwise the editor starts with it.
        ''' </summary>
        Private Sub StartEditing(ByVal typed As String)
            If m_editor IsNot Nothing OrElse m_row < m_rows.Fixed OrElse m_col < m_cols.m_fixed OrElse m_row >= RowCount OrElse m_col >= ColCount Then Return
            Dim args As New RowColEventArgs(m_row, m_col)
            RaiseEvent BeforeEdit(Me, args)
            If args.Cancel Then Return
            m_editRow = m_row : m_editCol = m_col
            Dim txt As String = CellText(m_row, m_col)
            ' Any non-empty list opens as a fixed drop-down list, and a leading "|" only adds an
            ' empty first item. In the real grid, a leading "|" makes the list editable, and "..."
            ' gives a button instead of a list.
            If m_comboList <> "" Then
                Dim cb As New ComboBox
                cb.DropDownStyle = ComboBoxStyle.DropDownList
                cb.Items.AddRange(m_comboList.Split("|"c))
                cb.SelectedIndex = cb.Items.IndexOf(txt)
                m_editor = cb
            Else
                Dim tb As New TextBox
                tb.Text = If(typed, txt)
                tb.SelectionStart = tb.Text.Length
                m_editor = tb
            End If
            Dim rc As Rectangle = CellRect(m_row, m_col)
            rc.Offset(AutoScrollPosition)
            m_editor.Bounds = rc
            AddHandler m_editor.KeyDown, AddressOf Editor_KeyDown
            Controls.Add(m_editor)
            m_editor.Focus()
        End Sub

        Private Sub Editor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            ' Enter commits the edit and leaves the cursor on the same cell, while the real grid
            ' by default also moves it down a row.
            If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Escape Then
                e.Handled = True
                e.SuppressKeyPress = True
                FinishEditing(e.KeyCode = Keys.Escape)
            End If
        End Sub
    End Class

End Namespace
