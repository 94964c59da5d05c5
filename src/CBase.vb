' Holds one serializable record of two strings, two Single values and one Integer, exposed through
' read-write properties that do no validation. An instance is built either empty or in one call
' through the five-argument constructor, and ColBase collects these records.
Option Strict On

<Serializable()> Public Class CBase
    Private m_StrVal1 As String
    Private m_SinVal1 As Single
    Private m_IntVal As Integer
    Private m_StrVal2 As String
    Private m_SinVal2 As Single

    ''' <summary>
    ''' Leaves both strings Nothing and the three numeric fields zero until the properties are set.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Arguments arrive in the order string, Single, Integer, string, Single, which differs from
    ''' the order of the assignments below, so callers must follow this parameter list rather than
    ''' the field layout.
    ''' </summary>
    Public Sub New(ByVal mStrVal1 As String, ByVal mSinVal1 As Single, ByVal mIntVal As Integer, ByVal mStrVal2 As String, ByVal mSinVal2 As Single)
        Me.m_StrVal1 = mStrVal1
        Me.m_SinVal1 = mSinVal1
        Me.m_StrVal2 = mStrVal2
        Me.m_SinVal2 = mSinVal2
        Me.m_IntVal = mIntVal
    End Sub

    Public Property StrVal2() As String
        Get
            Return Me.m_StrVal2
        End Get
        Set(ByVal Value As String)
            Me.m_StrVal2 = Value
        End Set
    End Property

    Public Property SinVal2() As Single
        Get
            Return Me.m_SinVal2
        End Get
        Set(ByVal Value As Single)
            Me.m_SinVal2 = Value
        End Set
    End Property


    Public Property StrVal1() As String
        Get
            Return Me.m_StrVal1
        End Get
        Set(ByVal Value As String)
            Me.m_StrVal1 = Value
        End Set
    End Property

    Public Property SinVal1() As Single
        Get
            Return Me.m_SinVal1
        End Get
        Set(ByVal Value As Single)
            Me.m_SinVal1 = Value
        End Set
    End Property

    Public Property IntVal() As Integer
        Get
            Return Me.m_IntVal
        End Get
        Set(ByVal Value As Integer)
            Me.m_IntVal = Value
        End Set
    End Property
End Class
