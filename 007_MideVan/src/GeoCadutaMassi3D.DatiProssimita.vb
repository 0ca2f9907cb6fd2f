Partial Public NotInheritable Class GeoCadutaMassi3D

  ''' <summary>
  ''' Adiacenze di un triangolo del profilo: per ciascuno dei tre lati, il triangolo adiacente
  ''' (dp(k), -1 sul bordo) e l'indice dello stesso lato nel triangolo adiacente (Lato(k)).
  ''' </summary>
  <Serializable()> Public NotInheritable Class DatiProssimita

    Private ReadOnly m_t(2) As Integer
    Private ReadOnly m_l(2) As Integer

    Public Sub New(ByVal ta As Integer, ByVal tb As Integer, ByVal tc As Integer, ByVal la As Integer, ByVal lb As Integer, ByVal lc As Integer)
      m_t(0) = ta : m_t(1) = tb : m_t(2) = tc
      m_l(0) = la : m_l(1) = lb : m_l(2) = lc
    End Sub

    ''' <summary>Triangolo adiacente al lato k.</summary>
    Default Public Property Triangolo(ByVal k As Integer) As Integer
      Get
        Return m_t(k)
      End Get
      Set(ByVal value As Integer)
        m_t(k) = value
      End Set
    End Property

    ''' <summary>Indice del lato k nel triangolo adiacente.</summary>
    Public Property Lato(ByVal k As Integer) As Integer
      Get
        Return m_l(k)
      End Get
      Set(ByVal value As Integer)
        m_l(k) = value
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Isolinea di un valore definito nei vertici del profilo: le polilinee lungo cui il valore,
  ''' interpolato linearmente su ogni triangolo, vale Livello.
  ''' </summary>
  <Serializable()> Public NotInheritable Class DatiIsolinea

    Private m_liv As Double
    Private m_lin As New List(Of G3dPolilinea)

    Public Sub New()
    End Sub

    Public Sub New(ByVal lvl As Double, ByVal il As IList(Of G3dPolilinea))
      m_liv = lvl
      m_lin = New List(Of G3dPolilinea)(il)
    End Sub

    Public ReadOnly Property Livello As Double
      Get
        Return m_liv
      End Get
    End Property

    Public ReadOnly Property NumeroLinee As Integer
      Get
        Return m_lin.Count
      End Get
    End Property

    Default Public ReadOnly Property Linea(ByVal i As Integer) As G3dPolilinea
      Get
        Return m_lin(i)
      End Get
    End Property

    ''' <summary>
    ''' Calcola l'isolinea di livello lv dei valori vl (uno per vertice del profilo): un segmento
    ''' per ogni triangolo attraversato, poi i segmenti con estremi distanti meno di prec sono
    ''' uniti in polilinee (chiuse quando tornano al punto di partenza).
    ''' </summary>
    Public Sub Calcola(ByVal dpr As DatiProfilo, ByVal vl() As Double, ByVal lv As Double, ByVal prec As Double)
      m_liv = lv
      m_lin = New List(Of G3dPolilinea)
      Dim seg As New List(Of G3dPunto())
      Dim ind(2) As Integer
      Dim pt(2) As G3dPunto
      For it As Integer = 0 To dpr.NumTriangoli - 1
        dpr.DatiTriangolo(it, ind)
        dpr.DatiTriangolo(it, pt)
        Dim cr As New List(Of G3dPunto)
        For k As Integer = 0 To 2
          Dim a As Integer = k, b As Integer = (k + 1) Mod 3
          Dim va As Double = vl(ind(a)), vb As Double = vl(ind(b))
          If (va < lv) <> (vb < lv) Then
            Dim t As Double = (lv - va) / (vb - va)
            cr.Add(New G3dPunto(pt(a).x + t * (pt(b).x - pt(a).x), pt(a).y + t * (pt(b).y - pt(a).y), pt(a).z + t * (pt(b).z - pt(a).z)))
          End If
        Next
        If cr.Count = 2 Then seg.Add(New G3dPunto() {cr(0), cr(1)})
      Next
      Dim usato(seg.Count - 1) As Boolean
      Dim p2 As Double = prec * prec
      For s As Integer = 0 To seg.Count - 1
        If usato(s) Then Continue For
        usato(s) = True
        Dim lin As New List(Of G3dPunto) From {seg(s)(0), seg(s)(1)}
        Dim esteso As Boolean = True
        Do While esteso
          esteso = False
          For q As Integer = 0 To seg.Count - 1
            If usato(q) Then Continue For
            Dim fine As G3dPunto = lin(lin.Count - 1), inizio As G3dPunto = lin(0)
            If G3d.DistanzaPuntoPunto2(fine, seg(q)(0)) <= p2 Then
              lin.Add(seg(q)(1))
            ElseIf G3d.DistanzaPuntoPunto2(fine, seg(q)(1)) <= p2 Then
              lin.Add(seg(q)(0))
            ElseIf G3d.DistanzaPuntoPunto2(inizio, seg(q)(1)) <= p2 Then
              lin.Insert(0, seg(q)(0))
            ElseIf G3d.DistanzaPuntoPunto2(inizio, seg(q)(0)) <= p2 Then
              lin.Insert(0, seg(q)(1))
            Else
              Continue For
            End If
            usato(q) = True
            esteso = True
          Next
        Loop
        m_lin.Add(New G3dPolilinea(lin.ToArray()))
      Next
    End Sub

  End Class

End Class
