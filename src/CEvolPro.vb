''' <summary>
''' Groups two strings, three ColBase collections and one ColRes collection into one serializable
''' object. The constructor creates all four collections empty, so callers can Add to them at once,
''' while the two strings start as Nothing.
''' </summary>
<Serializable()> Public Class CEvolPro
    Private m_Objective As String
    Private m_ObjFun As String
    Private m_DVS As ColBase
    Private m_CNS As ColBase
    Private m_OPS As ColBase
    Private m_RSS As ColRes

    Public Sub New()
        Me.m_DVS = New ColBase()
        Me.m_CNS = New ColBase()
        Me.m_OPS = New ColBase()
        Me.m_RSS = New ColRes()
    End Sub

    Public Property RSS() As ColRes
        Get
            Return Me.m_RSS
        End Get
        Set(ByVal Value As ColRes)
            Me.m_RSS = Value
        End Set
    End Property

    Public Property OPS() As ColBase
        Get
            Return Me.m_OPS
        End Get
        Set(ByVal Value As ColBase)
            ' As with RSS, the collection passed in is shared rather than copied, and a Nothing
            ' value replaces the empty collection built in the constructor.
            Me.m_OPS = Value
        End Set
    End Property

    Public Property CNS() As ColBase
        Get
            Return Me.m_CNS
        End Get
        Set(ByVal Value As ColBase)
            Me.m_CNS = Value
        End Set
    End Property


    Public Property DVS() As ColBase
        Get
            Return Me.m_DVS
        End Get
        Set(ByVal Value As ColBase)
            Me.m_DVS = Value
        End Set
    End Property

    Public Property ObjFun() As String
        Get
            Return Me.m_ObjFun
        End Get
        Set(ByVal Value As String)
            Me.m_ObjFun = Value
        End Set
    End Property

    Public Property Objective() As String
        Get
            Return Me.m_Objective
        End Get
        Set(ByVal Value As String)
            Me.m_Objective = Value
        End Set
    End Property
End Class
