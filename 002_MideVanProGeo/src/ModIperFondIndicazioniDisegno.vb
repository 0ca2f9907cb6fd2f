' Holds drawing-indication settings that extend IndicazioniDisegno with two flags and two integer
' indices. Copying, cloning and equality all account for these four extra values.
Imports MideVan.Model

<Serializable()> _
Public Class ModIperFondIndicazioniDisegno
    Inherits IndicazioniDisegno

    ''' <summary>
    ''' The defaults are True, -1, -1 and False. An instance built from a plain IndicazioniDisegno
    ''' keeps these defaults.
    ''' </summary>
    Private m_dsp As Boolean = True
    Private m_icas As Integer = -1
    Private m_isol As Integer = -1
    Private m_nondr As Boolean = False

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Overloads are picked by the argument's compile-time type. A ModIperFondIndicazioniDisegno
    ''' passed as IndicazioniDisegno lands here, so its four extra fields are not copied.
    ''' </summary>
    Public Sub New(ByVal id As IndicazioniDisegno)
        MyBase.New(id)
    End Sub

    Public Sub New(ByVal id As ModIperFondIndicazioniDisegno)
        ' The base state is copied first, then each extra field, so a copy compares equal to its
        ' source.
        MyBase.New(id)
        m_dsp = id.m_dsp
        m_icas = id.m_icas
        m_isol = id.m_isol
        m_nondr = id.m_nondr
    End Sub

    Public Property CercaSituazionePeggiore() As Boolean
        Get
            Return Me.m_dsp
        End Get
        Set(ByVal Value As Boolean)
            Me.m_dsp = Value
        End Set
    End Property

    Public Property IndiceCaso() As Integer
        Get
            Return Me.m_icas
        End Get
        Set(ByVal Value As Integer)
            Me.m_icas = Value
        End Set
    End Property

    Public Property IndiceSollecitazione() As Integer
        Get
            Return Me.m_isol
        End Get
        Set(ByVal Value As Integer)
            Me.m_isol = Value
        End Set
    End Property

    Public Property CondizioniNonDrenate() As Boolean
        Get
            Return Me.m_nondr
        End Get
        Set(ByVal Value As Boolean)
            Me.m_nondr = Value
        End Set
    End Property

    Public Overrides Function Clone() As MideVan.Model.IndicazioniBase
        ' Me has the derived static type, so the derived copy constructor runs and the clone keeps
        ' all four fields.
        Return New ModIperFondIndicazioniDisegno(Me)
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        ' Base equality is checked first. After that the type check and each extra field must also
        ' match.
        If MyBase.Equals(obj) = False Then Return False
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is ModIperFondIndicazioniDisegno Then Return False
        Dim oID As ModIperFondIndicazioniDisegno = CType(obj, ModIperFondIndicazioniDisegno)
        If (Me.m_dsp <> oID.m_dsp) Then Return False
        If (Me.m_icas <> oID.m_icas) Then Return False
        If (Me.m_isol <> oID.m_isol) Then Return False
        If (Me.m_nondr <> oID.m_nondr) Then Return False
        Return True
    End Function

    Public Overloads Shared Operator =(a As ModIperFondIndicazioniDisegno, b As ModIperFondIndicazioniDisegno) As Boolean
        ' A Nothing left side is equal only to a Nothing right side, without calling Equals.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    Public Overloads Shared Operator <>(a As ModIperFondIndicazioniDisegno, b As ModIperFondIndicazioniDisegno) As Boolean
        ' Defined through =, so two Nothing operands are never unequal.
        Return Not (a = b)
    End Operator

End Class
