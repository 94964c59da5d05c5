''' <summary>
''' Pairs a ColBase with a Single value and an Integer rank, storing each as given with no checks;
''' the ColBase is kept by reference, and ColChrom collects these objects. Unlike the other data
''' classes here, it has no Serializable attribute, so formatters that require that attribute reject
''' it.
''' </summary>
Public Class CChrom
    Private m_Chrom As ColBase
    Private m_ChromObjVal As Single
    Private m_ChromRank As Integer

    Public Sub New()

    End Sub

    Public Sub New(ByVal mChrom As ColBase, ByVal mChromObjVal As Single, ByVal mChromRank As Integer)
        Me.m_Chrom = mChrom
        Me.m_ChromObjVal = mChromObjVal
        Me.m_ChromRank = mChromRank
    End Sub

    Public Property Chrom() As ColBase
        Get
            Return Me.m_Chrom
        End Get
        Set(ByVal Value As ColBase)
            Me.m_Chrom = Value
        End Set
    End Property

    Public Property ChromObjVal() As Single
        Get
            Return Me.m_ChromObjVal
        End Get
        Set(ByVal Value As Single)
            Me.m_ChromObjVal = Value
        End Set
    End Property

    Public Property ChromRank() As Integer
        Get
            Return Me.m_ChromRank
        End Get
        Set(ByVal Value As Integer)
            Me.m_ChromRank = Value
        End Set
    End Property

End Class
