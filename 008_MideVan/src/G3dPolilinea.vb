' A 3D polyline: an ordered list of vertices kept in one G3dInsPunti, with a side joining each
' vertex to the next. Editing, translating and transforming go straight to that vertex set. The
' geometric queries are built from these methods: LatoVicino finds the nearest side, and Distanza
' and Proietta use it, while Punto walks the sides using the total from Lunghezza. Clone makes a
' deep copy, and equality compares the vertex sets. XML conversion wraps the vertex set's own
' element in a versioned G3dPolilinea element.
Option Explicit On
Option Strict On

Imports System.Xml

<Serializable()> _
Public NotInheritable Class G3dPolilinea
  Implements IG3dLinea
  Implements IXmlConvertibile

#Region "Membri privati"
  ''' <summary>
  ''' The only state; Clone gives each copy its own instance, so copies never share vertices.
  ''' </summary>
  Private m_v As New G3dInsPunti()

#End Region

#Region "Costruttori"
  Public Sub New()

  End Sub
  Public Sub New(ByVal n As Integer)
    m_v = New G3dInsPunti(n, G3dPunto.Zero)
  End Sub
  Public Sub New(ByVal v() As G3dPunto)
    m_v = New G3dInsPunti(v)
  End Sub
  Public Sub New(ByVal v() As G3dPunto, ByVal i As Integer, ByVal n As Integer)
    m_v = New G3dInsPunti(v, i, n)
  End Sub

#End Region

#Region "Proprieta"
  Default Public Property Vertice(ByVal i As Integer) As G3dPunto
    Set(ByVal value As G3dPunto)
      m_v(i) = value
    End Set
    Get
      Return m_v(i)
    End Get
  End Property
  Public ReadOnly Property NumVertici() As Integer
    Get
      Return m_v.Numero
    End Get
  End Property

#End Region

#Region "Metodi pubblici"
  Public Sub Svuota()
    m_v.Svuota()
  End Sub
  Public Sub Imposta(ByVal i As Integer, ByVal x As Double, ByVal y As Double, ByVal z As Double)
    Vertice(i) = New G3dPunto(x, y, z)
  End Sub
  Public Sub Imposta(ByVal i As Integer, ByVal p As G3dPunto)
    Vertice(i) = p
  End Sub
  Public Sub Aggiungi(ByVal p As G3dPunto)
    m_v.Aggiungi(p)
  End Sub
  Public Sub Aggiungi(ByVal x As Double, ByVal y As Double, ByVal z As Double)
    m_v.Aggiungi(New G3dPunto(x, y, z))
  End Sub
  Public Sub Inserisci(ByVal p As G3dPunto, ByVal i As Integer)
    m_v.Inserisci(p, i)
  End Sub
  Public Sub Inserisci(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal i As Integer)
    m_v.Inserisci(New G3dPunto(x, y, z), i)
  End Sub
  Public Sub Rimuovi()
    m_v.Rimuovi()
  End Sub
  Public Sub Elimina(ByVal i As Integer)
    m_v.Elimina(i)
  End Sub
  Public Sub VerticeVicino(ByVal p As G3dPunto, ByRef ind As Integer, ByRef d2 As Double)
    m_v.PuntoVicino(p, ind, d2)
  End Sub
  ''' <summary>
  ''' Side i runs from vertex i to vertex i+1, so the loop covers the Numero-1 sides. With fewer
  ''' than two vertices no side exists and the method returns ind = -1 and d2 = Double.MaxValue. The
  ''' strict &lt; keeps the first of two equally near sides. d2 is the squared distance, since
  ''' Distanza takes its root.
  ''' </summary>
  Public Sub LatoVicino(ByVal p As G3dPunto, ByRef ind As Integer, ByRef d2 As Double)
    d2 = Double.MaxValue
    ind = -1
    For i As Integer = 0 To m_v.Numero - 2
      Dim d As Double = G3d.DistanzaPuntoSegmento2(p, m_v(i), m_v(i + 1))
      If d < d2 Then
        ind = i
        d2 = d
      End If
    Next
  End Sub
  ''' <summary>
  ''' indv is whichever end of the nearest side lies closer to p; on a tie it stays indl. When no
  ''' side exists, both indices are -1.
  ''' </summary>
  Public Sub LatoVicino(ByVal p As G3dPunto, ByRef indl As Integer, ByRef indv As Integer, ByRef d2 As Double)
    LatoVicino(p, indl, d2)
    indv = indl
    If indl >= 0 Then
      If G3d.DistanzaPuntoPunto2(p, m_v(indl)) > G3d.DistanzaPuntoPunto2(p, m_v(indl + 1)) Then
        indv = indl + 1
      End If
    End If
  End Sub
  Public Sub CambiaIndiceIniziale(ByVal ind As Integer)
    m_v.TraslaIndiceIniziale(ind)
  End Sub
  Public Sub EliminaVerticiConsecutiviUguali()
    m_v.EliminaConsecutiviUguali()
  End Sub
  Public Sub EliminaVerticiConsecutiviUguali(ByVal prec As Double)
    m_v.EliminaConsecutiviUguali(prec)
  End Sub
  Public Sub Trasla(ByVal v As G3dVettore) Implements IG3dLinea.Trasla
    m_v.Trasla(v)
  End Sub
  Public Sub Trasforma(ByVal t As G3dTrasf) Implements IG3dLinea.Trasforma
    m_v.Trasforma(t)
  End Sub

#End Region

#Region "Membri di IG3dLinea"
  Public ReadOnly Property Limitato() As Boolean Implements IG3dLinea.Limitato
    Get
      Return True
    End Get
  End Property
  Public Function Limiti() As G3dRett Implements IG3dLinea.Limiti
    Limiti = m_v.Limiti()
  End Function
  ''' <summary>
  ''' t is a share of the total length, not a vertex index. For example, take
  ''' (0,0,0),(3,0,0),(3,4,0) with total 7 and t = 0.5. Side 1 brings tk to 3/7 (about 0.43), which
  ''' is below 0.5, so tp becomes 3/7. Side 2 brings tk to 1, and 7*(0.5-3/7)/4 = 0.125 is passed as
  ''' the share along that side. Sides of zero length are skipped by the l &gt; 0 test, which avoids
  ''' dividing by zero.
  ''' </summary>
  Public Function Punto(ByVal t As Double) As G3dPunto Implements IG3dLinea.Punto
    Dim i As Integer
    Dim l, tp, tk As Double

    If t < 0 Then
      Return m_v(0)
    End If
    If t > 1 Then
      Return m_v(m_v.Numero - 1)
    End If
    Dim l1 As Double = Me.Lunghezza
    tp = 0
    tk = 0
    For i = 1 To m_v.Numero - 1
      l = Math.Sqrt(G3d.DistanzaPuntoPunto2(m_v(i - 1), m_v(i)))
      tk = tk + l / l1
      If tk >= t AndAlso l > 0 Then
        Return G3d.PuntoMedio(m_v(i - 1), m_v(i), l1 * (t - tp) / l)
      End If
      tp = tk
    Next
    ' If rounding stops tk just short of t, the last vertex is returned; with no vertices the
    ' function returns the default G3dPunto.
    If m_v.Numero > 0 Then
      Return m_v(m_v.Numero - 1)
    End If
  End Function
  Public Function Lunghezza() As Double Implements IG3dLinea.Lunghezza
    Lunghezza = 0
    For i As Integer = 1 To m_v.Numero - 1
      Lunghezza = Lunghezza + Math.Sqrt(G3d.DistanzaPuntoPunto2(m_v(i - 1), m_v(i)))
    Next
  End Function
  ''' <summary>
  ''' With fewer than two vertices, LatoVicino leaves d2 at Double.MaxValue and that value is
  ''' returned without a root.
  ''' </summary>
  Public Function Distanza(ByVal p As G3dPunto) As Double Implements IG3dLinea.Distanza
    Dim d2 As Double
    Dim ind As Integer
    LatoVicino(p, ind, d2)
    If ind > -1 Then
      d2 = Math.Sqrt(d2)
    End If
    Distanza = d2
  End Function
  ''' <summary>
  ''' Projects onto the nearest side only; with no side, ppr becomes a copy of p and the result is
  ''' False.
  ''' </summary>
  Public Function Proietta(ByVal p As G3dPunto, ByRef ppr As G3dPunto) As Boolean Implements IG3dLinea.Proietta
    Dim d2 As Double
    Dim ind As Integer
    LatoVicino(p, ind, d2)
    If ind > -1 Then
      Return G3d.ProiettaPuntoSuSegmento(m_v(ind), m_v(ind + 1), p, ppr)
    Else
      ppr = p.Clone
      Return False
    End If
  End Function

#End Region

#Region "Icloneable"
  Private Function CloneObject() As Object Implements System.ICloneable.Clone
    Return Clone()
  End Function
  Public Function Clone() As G3dPolilinea
    ' MemberwiseClone alone would leave both objects on the same vertex set, so the next line
    ' replaces it with a clone.
    Clone = CType(Me.MemberwiseClone, G3dPolilinea)
    Clone.m_v = m_v.Clone()
  End Function
#End Region

#Region "Equals e =="
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If obj Is Nothing Then
      Return False
    End If
    If Not TypeOf obj Is G3dPolilinea Then
      Return False
    End If
    Dim p2 As G3dPolilinea = CType(obj, G3dPolilinea)
    ' Equality rests entirely on how the vertex-set type defines Equals.
    If Not Object.Equals(m_v, p2.m_v) Then Return False
    Equals = True
  End Function
  Public Overloads Shared Operator =(ByVal a As G3dPolilinea, ByVal b As G3dPolilinea) As Boolean
    ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is False.
    If a Is Nothing Then
      Return b Is Nothing
    End If
    Return a.Equals(b)
  End Operator
  Public Overloads Shared Operator <>(ByVal a As G3dPolilinea, ByVal b As G3dPolilinea) As Boolean
    Return Not (a = b)
  End Operator

#End Region

#Region "IXmlConvertibile"

  Public Sub ConvertiInXml(wrt As XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("G3dPolilinea", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    m_v.ConvertiInXml(wrt, ns_uri)
    wrt.WriteEndElement()
  End Sub

  ''' <summary>
  ''' The reader must be on the G3dPolilinea start element, with versione as its first attribute.
  ''' Only the first child element is read, as the vertex set, and XmlEsciDaElemento is then given
  ''' the saved depth. For an element with no children, the method returns right after the first
  ''' Read.
  ''' </summary>
  Public Sub ConvertiDaXml(rdr As XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "G3dPolilinea" Then
      Throw New ErrXmlConvNomeElementoException("G3dPolilinea", rdr.LocalName)
    End If
    If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("G3dPolilinea", "versione")
    End If
    If rdr.Value <> "1.0" Then
      Throw New ErrXmlConvVersioneException("G3dPolilinea", rdr.Value)
    End If
    rdr.MoveToElement()
    Dim depth As Integer = rdr.Depth
    rdr.Read()
    If rdr.Depth <= depth Then Exit Sub
    Do
      If rdr.NodeType = XmlNodeType.Element Then
        m_v.ConvertiDaXml(rdr, ns_uri)
        XmlConv.XmlEsciDaElemento(rdr, depth)
        Exit Sub
      End If
      rdr.Read()
    Loop While rdr.Depth > depth
  End Sub

  ''' <summary>
  ''' Builds the qualified name used by the writer, adding the prefix only when one is given.
  ''' </summary>
  Public Shared Function NomeElementoXml(ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) Then Return "G3dPolilinea"
    Return ns_prefix & ":G3dPolilinea"
  End Function

#End Region

End Class
