' Stand-in for the commercial C1FlexGrid grid control (see C1FlexGrid.vb): the rows, columns,
' ranges, styles, event arguments, printing settings and enumerations that its callers use.
Imports System.Drawing.Printing

Namespace C1.Win.C1FlexGrid

    Public Enum AllowMergingEnum
        None
        ''' <summary>Text runs on into empty cells to its right.</summary>
        Spill
    End Enum

    Public Enum ClearFlags
        ''' <summary>Cell values and styles.</summary>
        All = 3
    End Enum

    Public Enum TextAlignEnum
        ''' <summary>The default: text to the left, numbers to the right.</summary>
        GeneralCenter
        LeftCenter
    End Enum

    <Flags()> Public Enum PrintGridFlags
        ShowPreviewDialog = 1
        ShowPrintDialog = 2
    End Enum

    Public Class RowCollection
        Private ReadOnly m_grid As C1FlexGrid
        Private m_fixed As Integer = 1
        Private m_defaultSize As Integer = 17

        Friend Sub New(ByVal grid As C1FlexGrid)
            m_grid = grid
        End Sub

        ''' <summary>Setting the count resizes the grid and keeps the cells that remain.</summary>
        Public Property Count() As Integer
            Get
                Return m_grid.RowCount
            End Get
            Set(ByVal value As Integer)
                m_grid.SetSize(value, m_grid.ColCount)
            End Set
        End Property

        ''' <summary>Leading rows shown as headers, which take no edits.</summary>
        Public Property Fixed() As Integer
            Get
                Return m_fixed
            End Get
            Set(ByVal value As Integer)
                m_fixed = value
                m_grid.Invalidate()
            End Set
        End Property

        ''' <summary>The height of every row.</summary>
        Public Property DefaultSize() As Integer
            Get
                Return m_defaultSize
            End Get
            Set(ByVal value As Integer)
                m_defaultSize = value
                m_grid.UpdateScrollSize()
            End Set
        End Property
    End Class

    Public Class ColumnCollection
        Private ReadOnly m_grid As C1FlexGrid
        Friend m_fixed As Integer

        Friend Sub New(ByVal grid As C1FlexGrid)
            m_grid = grid
        End Sub

        Public Property Count() As Integer
            Get
                Return m_grid.ColCount
            End Get
            Set(ByVal value As Integer)
                m_grid.SetSize(m_grid.RowCount, value)
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return New Column(m_grid, index)
            End Get
        End Property
    End Class

    Public Class Column
        Private ReadOnly m_grid As C1FlexGrid
        Private ReadOnly m_index As Integer

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal index As Integer)
            m_grid = grid
            m_index = index
        End Sub

        Public Property Width() As Integer
            Get
                Return m_grid.ColWidth(m_index)
            End Get
            Set(ByVal value As Integer)
                m_grid.ColWidth(m_index) = value
            End Set
        End Property
    End Class

    Public Class CellStyle
        Private m_backColor As Color = Color.Empty
        Private m_textAlign As TextAlignEnum

        Public Property BackColor() As Color
            Get
                Return m_backColor
            End Get
            Set(ByVal value As Color)
                m_backColor = value
            End Set
        End Property

        Public Property TextAlign() As TextAlignEnum
            Get
                Return m_textAlign
            End Get
            Set(ByVal value As TextAlignEnum)
                m_textAlign = value
            End Set
        End Property
    End Class

    Public Class CellStyleCollection
        Private ReadOnly m_styles As New Dictionary(Of String, CellStyle)

        ''' <summary>A new style under that name; one added before under it is replaced.</summary>
        Public Function Add(ByVal name As String) As CellStyle
            Dim st As New CellStyle
            m_styles(name) = st
            Return st
        End Function

        Friend Sub Clear()
            m_styles.Clear()
        End Sub
    End Class

    ''' <summary>A block of cells from r1, c1 to r2, c2.</summary>
    Public Structure CellRange
        Public r1, c1, r2, c2 As Integer
        Private ReadOnly m_grid As C1FlexGrid

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
            m_grid = grid
            r1 = row1 : c1 = col1 : r2 = row2 : c2 = col2
        End Sub

        Public Function Contains(ByVal row As Integer, ByVal col As Integer) As Boolean
            Return row >= r1 AndAlso row <= r2 AndAlso col >= c1 AndAlso col <= c2
        End Function

        ''' <summary>Setting it paints every cell of the range in that style.</summary>
        Public Property Style() As CellStyle
            Get
                Return m_grid.StyleAt(r1, c1)
            End Get
            Set(ByVal value As CellStyle)
                m_grid.ApplyStyle(Me, value)
            End Set
        End Property
    End Structure

    Public Class RowColEventArgs
        Inherits EventArgs
        Private ReadOnly m_row, m_col As Integer
        Private m_cancel As Boolean

        Friend Sub New(ByVal row As Integer, ByVal col As Integer)
            m_row = row
            m_col = col
        End Sub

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

        Public Property Cancel() As Boolean
            Get
                Return m_cancel
            End Get
            Set(ByVal value As Boolean)
                m_cancel = value
            End Set
        End Property
    End Class

    Public Class ValidateEditEventArgs
        Inherits RowColEventArgs

        Friend Sub New(ByVal row As Integer, ByVal col As Integer)
            MyBase.New(row, col)
        End Sub
    End Class

    ''' <summary>The grid's PrintDocument, which prints its cells page by page within the margins.</summary>
    Public Class PrintParameters
        Private ReadOnly m_grid As C1FlexGrid
        Private ReadOnly m_doc As New PrintDocument
        Private m_nextRow As Integer

        Friend Sub New(ByVal grid As C1FlexGrid)
            m_grid = grid
            AddHandler m_doc.BeginPrint, Sub(s, e) m_nextRow = 0
            AddHandler m_doc.PrintPage, AddressOf PrintPage
        End Sub

        Public ReadOnly Property PrintDocument() As PrintDocument
            Get
                Return m_doc
            End Get
        End Property

        Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            Dim area As Rectangle = e.MarginBounds
            Dim fit As Integer = Math.Max(1, area.Height \ m_grid.Rows.DefaultSize)
            Dim last As Integer = Math.Min(m_grid.Rows.Count - 1, m_nextRow + fit - 1)
            ' Mono's printer graphics places text in points whatever the page unit, so a printed
            ' page is drawn in points, scaled from hundredths of an inch; a preview draws as is.
            If Not m_doc.PrintController.IsPreview Then
                e.Graphics.PageUnit = GraphicsUnit.Point
                e.Graphics.ScaleTransform(0.72F, 0.72F)
            End If
            e.Graphics.TranslateTransform(area.Left, area.Top)
            m_grid.DrawCells(e.Graphics, m_nextRow, last, 0, False)
            e.Graphics.ResetTransform()
            m_nextRow = last + 1
            e.HasMorePages = m_nextRow < m_grid.Rows.Count
        End Sub
    End Class

End Namespace
