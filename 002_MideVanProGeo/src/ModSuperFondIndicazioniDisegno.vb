' Adds three settings to the base drawing indications: a flag that starts True, an integer
' condition index that starts at -1, and a flag that starts False. The copy constructor and Clone
' carry all three over, and equality compares them only after the base comparison has passed.
Imports [IS].Geotecnica.MathGeo
Imports MideVan.Model

<System.Serializable()> _
Public Class ModSuperFondIndicazioniDisegno
    Inherits IndicazioniDisegno

    Private m_dsp As Boolean = True
    Private m_icnd As Integer = -1
    Private m_nondr As Boolean = False

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies only the base part, so the three settings keep their defaults (True, -1, False).
    ''' </summary>
    Public Sub New(ByVal id As IndicazioniDisegno)
        MyBase.New(id)
    End Sub

    ''' <summary>
    ''' Copies the base part and then the three settings, so a copy made this way compares equal to
    ''' its source.
    ''' </summary>
    Public Sub New(ByVal id As ModSuperFondIndicazioniDisegno)
        MyBase.New(id)
        Me.m_dsp = id.m_dsp
        Me.m_icnd = id.m_icnd
        Me.m_nondr = id.m_nondr
    End Sub

    ''' <summary>
    ''' Goes through the typed copy constructor, so a clone keeps the three settings rather than
    ''' only the base fields.
    ''' </summary>
    Public Overrides Function Clone() As Model.IndicazioniBase
        Return New ModSuperFondIndicazioniDisegno(Me)
    End Function

    Public Property CercaSituazionePeggiore() As Boolean
        Get
            Return Me.m_dsp
        End Get
        Set(ByVal dsp As Boolean)
            ' The guard only skips an assignment of the same value; nothing else reacts to the
            ' change.
            If Me.m_dsp <> dsp Then
                Me.m_dsp = dsp
            End If
        End Set
    End Property

    Public Property IndiceCondizione() As Integer
        Get
            Return Me.m_icnd
        End Get
        Set(ByVal icnd As Integer)
            If Me.m_icnd <> icnd Then
                Me.m_icnd = icnd
            End If
        End Set
    End Property

    Public Property CondizioniNonDrenate() As Boolean
        Get
            Return Me.m_nondr
        End Get
        Set(ByVal nd As Boolean)
            If Me.m_nondr <> nd Then
                Me.m_nondr = nd
            End If
        End Set
    End Property

    ''' <summary>
    ''' The base comparison runs first, so two objects that differ only in base fields are unequal
    ''' before the three settings are checked. The type test then makes an object of another class
    ''' unequal.
    ''' </summary>
    Public Overloads Overrides Function equals(ByVal obj As Object) As Boolean
        If MyBase.equals(obj) = False OrElse obj Is Nothing OrElse Not (TypeOf obj Is ModSuperFondIndicazioniDisegno) _
                    Then Return False
        Dim typ As ModSuperFondIndicazioniDisegno = DirectCast(obj, ModSuperFondIndicazioniDisegno)
        If Me.m_dsp <> typ.m_dsp Then Return False
        If Me.m_icnd <> typ.m_icnd Then Return False
        If Me.m_nondr <> typ.m_nondr Then Return False
        Return True
    End Function

    ''' <summary>
    ''' A null left operand is equal only to a null right operand, so Nothing = Nothing is True
    ''' and Nothing &lt;&gt; Nothing is False.
    ''' </summary>
    Public Shared Shadows Operator =(ByVal a As ModSuperFondIndicazioniDisegno, ByVal b As ModSuperFondIndicazioniDisegno) As Boolean
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    Public Shared Shadows Operator <>(ByVal a As ModSuperFondIndicazioniDisegno, ByVal b As ModSuperFondIndicazioniDisegno) As Boolean
        ' Defined as the negation of =, so the Nothing handling there also holds here.
        Return Not (a = b)
    End Operator

End Class
