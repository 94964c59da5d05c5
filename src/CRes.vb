' Records one serializable result: an Integer count, a Single value, a code string and a ColBase.
' These are set together through the four-argument constructor or one at a time through the
' properties.
Option Strict On

<Serializable()> Public Class CRes
    Private m_cntIter As Integer
    Private m_objVal As Single
    Private m_RDVS As ColBase
    Private m_ResCode As String

    ''' <summary>
    ''' Leaves RDVS and ResCode Nothing, so readers must check RDVS before enumerating it.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Takes the code string before the ColBase, though the fields are declared in the opposite
    ''' order; the ColBase is kept by reference, not copied.
    ''' </summary>
    Public Sub New(ByVal mCntIter As Integer, ByVal mObjVal As Single, ByVal mResCode As String, ByVal mRDVS As ColBase)
        Me.m_cntIter = mCntIter
        Me.m_objVal = mObjVal
        Me.m_RDVS = mRDVS
        Me.m_ResCode = mResCode
    End Sub

    Public Property ResCode() As String
        Get
            Return Me.m_ResCode
        End Get
        Set(ByVal Value As String)
            Me.m_ResCode = Value
        End Set
    End Property


    Public Property ObjVal() As Single
        Get
            Return Me.m_objVal
        End Get
        Set(ByVal Value As Single)
            Me.m_objVal = Value
        End Set
    End Property

    Public Property CntIter() As Integer
        Get
            Return Me.m_cntIter
        End Get
        Set(ByVal Value As Integer)
            Me.m_cntIter = Value
        End Set
    End Property

    Public Property RDVS() As ColBase
        Get
            Return Me.m_RDVS
        End Get
        Set(ByVal Value As ColBase)
            Me.m_RDVS = Value
        End Set
    End Property

End Class
