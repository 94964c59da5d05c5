''' <summary>
''' Typed ArrayList wrapper for CChrom items, built like ColBase: Add accepts only CChrom, so the
''' Item cast fails only on an out-of-range index, and an added Nothing comes back as Nothing.
''' </summary>
Public Class ColChrom
    Implements System.Collections.IEnumerable
    Private m_col As ArrayList

    Public Sub New()
        m_col = New ArrayList
    End Sub

    Public Sub Add(ByVal cn As CChrom)
        Me.m_col.Add(cn)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        Me.m_col.RemoveAt(index)
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return Me.m_col.Count
        End Get
    End Property

    Public Sub RemoveAll()
        Me.m_col.Clear()
    End Sub

    ''' <summary>
    ''' Changing the collection during a For Each makes the next MoveNext throw
    ''' InvalidOperationException.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Me.m_col.GetEnumerator
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As CChrom
        Get
            Return CType(Me.m_col.Item(index), CChrom)
        End Get
    End Property

End Class
