''' <summary>
''' Indici statistici di un insieme di valori: numerosità, indici di posizione (media, minimo,
''' massimo) e di variabilità (scarto quadratico medio con divisore N e N-1). I valori restano
''' disponibili per gli istogrammi.
''' </summary>
<Serializable()> Public NotInheritable Class StatIndici
    Implements ICloneable

    ''' <summary>Indici di posizione.</summary>
    <Serializable()> Public NotInheritable Class Posizione
        Public Property MediaAritmetica As Double
        Public Property Minimo As Double
        Public Property Massimo As Double
    End Class

    ''' <summary>Indici di variabilità.</summary>
    <Serializable()> Public NotInheritable Class Variabilita
        ''' <summary>Scarto quadratico medio della popolazione (divisore N).</summary>
        Public Property ScartoQuadraticoMedioN As Double
        ''' <summary>Scarto quadratico medio corretto del campione (divisore N-1).</summary>
        Public Property ScartoQuadraticoMedioN1 As Double
    End Class

    Private m_val As New List(Of Double)
    Private m_pos As New Posizione
    Private m_var As New Variabilita

    Public Sub New()
    End Sub

    ''' <summary>Calcola gli indici dei valori da i0 a i1 compresi.</summary>
    Public Sub Calcola(ByVal valori As IList(Of Double), ByVal i0 As Integer, ByVal i1 As Integer)
        Calcola(Function(i) valori(i), i0, i1)
    End Sub

    ''' <summary>Calcola gli indici dei valori f(i), con i da i0 a i1 compresi.</summary>
    Public Sub Calcola(ByVal f As Func(Of Integer, Double), ByVal i0 As Integer, ByVal i1 As Integer)
        m_val = New List(Of Double)
        For i As Integer = i0 To i1
            m_val.Add(f(i))
        Next
        m_pos = New Posizione
        m_var = New Variabilita
        Dim n As Integer = m_val.Count
        If n = 0 Then Return
        Dim s As Double = 0.0R
        m_pos.Minimo = m_val(0) : m_pos.Massimo = m_val(0)
        For Each v As Double In m_val
            s += v
            If v < m_pos.Minimo Then m_pos.Minimo = v
            If v > m_pos.Massimo Then m_pos.Massimo = v
        Next
        Dim m As Double = s / n
        m_pos.MediaAritmetica = m
        Dim sq As Double = 0.0R
        For Each v As Double In m_val
            sq += (v - m) * (v - m)
        Next
        m_var.ScartoQuadraticoMedioN = Math.Sqrt(sq / n)
        If n > 1 Then m_var.ScartoQuadraticoMedioN1 = Math.Sqrt(sq / (n - 1))
    End Sub

    ''' <summary>Numero di valori.</summary>
    Public ReadOnly Property Numerosita As Integer
        Get
            Return m_val.Count
        End Get
    End Property

    ''' <summary>Valori su cui sono calcolati gli indici.</summary>
    Public ReadOnly Property Valori As IList(Of Double)
        Get
            Return m_val.AsReadOnly()
        End Get
    End Property

    ''' <summary>Valori in ordine crescente.</summary>
    Public ReadOnly Property CampioneOrdinato As IList(Of Double)
        Get
            Dim l As New List(Of Double)(m_val)
            l.Sort()
            Return l
        End Get
    End Property

    ''' <summary>
    ''' Quantile empirico di ordine p (0..1), interpolando linearmente fra i valori ordinati;
    ''' 0 senza valori.
    ''' </summary>
    Public Function Quantile(ByVal p As Double) As Double
        Dim l As IList(Of Double) = CampioneOrdinato
        If l.Count = 0 Then Return 0.0R
        If l.Count = 1 Then Return l(0)
        Dim h As Double = Math.Max(0.0R, Math.Min(1.0R, p)) * (l.Count - 1)
        Dim i As Integer = CInt(Math.Floor(h))
        If i >= l.Count - 1 Then Return l(l.Count - 1)
        Return l(i) + (h - i) * (l(i + 1) - l(i))
    End Function

    Public ReadOnly Property IndiciPosizione As Posizione
        Get
            Return m_pos
        End Get
    End Property

    Public ReadOnly Property IndiciVariabilita As Variabilita
        Get
            Return m_var
        End Get
    End Property

    Public Function Clone() As StatIndici
        Dim c As New StatIndici
        c.m_val = New List(Of Double)(m_val)
        c.m_pos = New Posizione With {.MediaAritmetica = m_pos.MediaAritmetica, .Minimo = m_pos.Minimo, .Massimo = m_pos.Massimo}
        c.m_var = New Variabilita With {.ScartoQuadraticoMedioN = m_var.ScartoQuadraticoMedioN, .ScartoQuadraticoMedioN1 = m_var.ScartoQuadraticoMedioN1}
        Return c
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

End Class
