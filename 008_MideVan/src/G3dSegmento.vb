''' <summary>
''' Segmento nello spazio
''' </summary>
<Serializable()> Partial Public Class G3dSegmento
    Implements IG3dLinea
    Implements IXmlConvertibile

    ''' <summary>
    ''' The two ends are the segment's whole state. Equals, the XML form and every geometric query
    ''' use only these two points.
    ''' </summary>
    Private m_p0 As G3dPunto ' Punto iniziale
    Private m_p1 As G3dPunto ' Punto finale

    ''' <summary>
    ''' Costruttore senza parametri
    ''' </summary>
    Public Sub New()
        ' A new segment is degenerate, with both ends at the origin. Its length is 0 until the
        ' ends are set.
        m_p0 = G3dPunto.Zero
        m_p1 = G3dPunto.Zero
    End Sub
    ''' <summary>
    ''' Costruttore con inizializzazione punti
    ''' </summary>
    Public Sub New(ByVal e0 As G3dPunto, ByVal e1 As G3dPunto)
        Imposta(e0, e1)
    End Sub
    ''' <summary>
    ''' Costruttore con inizializzazione punti
    ''' </summary>
    Public Sub New(ByVal x0 As Double, ByVal y0 As Double, ByVal z0 As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double)
        Imposta(x0, y0, z0, x1, y1, z1)
    End Sub

    ''' <summary>
    ''' Estremi
    ''' </summary>
    Public Property p0() As G3dPunto
        Get
            Return m_p0
        End Get
        Set(ByVal Value As G3dPunto)
            m_p0 = Value
        End Set
    End Property
    Public Property p1() As G3dPunto
        Get
            Return m_p1
        End Get
        Set(ByVal Value As G3dPunto)
            m_p1 = Value
        End Set
    End Property

    Public Property xe0() As Double
        Get
            Return m_p0.x
        End Get
        Set(ByVal Value As Double)
            m_p0.x = Value
        End Set
    End Property
    Public Property ye0() As Double
        Get
            Return m_p0.y
        End Get
        Set(ByVal Value As Double)
            m_p0.y = Value
        End Set
    End Property
    Public Property ze0() As Double
        Get
            Return m_p0.z
        End Get
        Set(ByVal Value As Double)
            m_p0.z = Value
        End Set
    End Property
    Public Property xe1() As Double
        Get
            Return m_p1.x
        End Get
        Set(ByVal Value As Double)
            m_p1.x = Value
        End Set
    End Property
    Public Property ye1() As Double
        Get
            Return m_p1.y
        End Get
        Set(ByVal Value As Double)
            m_p1.y = Value
        End Set
    End Property
    Public Property ze1() As Double
        Get
            Return m_p1.z
        End Get
        Set(ByVal Value As Double)
            m_p1.z = Value
        End Set
    End Property

    ''' <summary>
    ''' Impostazione punti
    ''' </summary>
    Public Sub Imposta(ByVal e0 As G3dPunto, ByVal e1 As G3dPunto)
        m_p0 = e0
        m_p1 = e1
    End Sub
    ''' <summary>
    ''' Impostazione punti dalle coordinate
    ''' </summary>
    Public Sub Imposta(ByVal x0 As Double, ByVal y0 As Double, ByVal z0 As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double)
        Imposta(New G3dPunto(x0, y0, z0), New G3dPunto(x1, y1, z1))
    End Sub
    ''' <summary>
    ''' Trasla 
    ''' </summary>
    Public Sub Trasla(ByVal v As G3dVettore) Implements IG3dFigura.Trasla
        ' Both ends move by the same vector, so length and direction stay the same.
        m_p0.Somma(v)
        m_p1.Somma(v)
    End Sub

    ''' <summary>
    ''' Trasforma con matrice
    ''' </summary>
    Public Sub Trasforma(ByVal t As G3dTrasf) Implements IG3dFigura.Trasforma
        ' Each end goes through the full matrix, translation included. Because the map is affine,
        ' the image of a segment is again a segment.
        m_p0 = t.Trasforma(m_p0)
        m_p1 = t.Trasforma(m_p1)
    End Sub

    ''' <summary>
    ''' True se il segmento è limitato
    ''' </summary>
    Public ReadOnly Property Limitato() As Boolean Implements IG3dFigura.Limitato
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Restituisce il rettangolo contenitore
    ''' </summary>
    Public Function Limiti() As G3dRett Implements IG3dFigura.Limiti
        ' A segment lies inside the box spanned by its two ends, so those two points are enough to
        ' bound it.
        Return New G3dRett(m_p0, m_p1) With {.Positivo = True}
    End Function

    ''' <summary>
    ''' Restituisce un punto sul segmento
    ''' </summary>
    Public Function Punto(ByVal t As Double) As G3dPunto Implements IG3dLinea.Punto
        Return G3d.PuntoSuSegmento(m_p0, m_p1, t)
    End Function

    ''' <summary>
    ''' Restituisce la lunghezza del segmento
    ''' </summary>
    Public Function Lunghezza() As Double Implements IG3dLinea.Lunghezza
        ' The helper's value is square-rooted here, so it is a squared distance. Example:
        ' (0,0,0)-(3,4,0) gives 25, so the length is 5.
        Return Math.Sqrt(G3d.DistanzaPuntoPunto2(m_p0, m_p1))
    End Function

    ''' <summary>
    ''' Distanza del punto dal segmento
    ''' </summary>
    Public Function Distanza(ByVal p As G3dPunto) As Double Implements IG3dLinea.Distanza
        ' Same pattern as Lunghezza: the squared distance is rooted before it is returned.
        Return Math.Sqrt(G3d.DistanzaPuntoSegmento2(p, m_p0, m_p1))
    End Function

    ''' <summary>
    ''' Proiezione di un punto sull'asse del segmento
    ''' </summary>
    Public Function Proietta(ByVal p As G3dPunto, ByRef ppr As G3dPunto) As Boolean Implements IG3dLinea.Proietta
        Return G3d.ProiettaPuntoSuSegmento(m_p0, m_p1, p, ppr)
    End Function

    ''' <summary>
    ''' Clona
    ''' </summary>
    Private Function CloneOggetto() As Object Implements System.ICloneable.Clone
        Return Me.Clone()
    End Function
    Public Function Clone() As G3dSegmento
        Return DirectCast(Me.MemberwiseClone(), G3dSegmento)
    End Function

    ''' <summary>
    ''' Uguaglianza
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Anything that is not a G3dSegmento, including Nothing, is unequal. Both ends must match
        ' in order, so a segment with its ends swapped counts as different.
        If ((obj Is Nothing) OrElse Not TypeOf obj Is G3dSegmento) Then
            Return False
        End If
        Dim s As G3dSegmento = CType(obj, G3dSegmento)
        If (Not Me.m_p0.Equals(s.m_p0)) Then
            Return False
        End If
        If (Not Me.m_p1.Equals(s.m_p1)) Then
            Return False
        End If
        Return True
    End Function

    Public Shared Operator =(ByVal a As G3dSegmento, ByVal b As G3dSegmento) As Boolean
        ' A null left operand equals only another null. A null right
        ' operand reaches Equals, which returns False.
        If System.Object.ReferenceEquals(a, Nothing) Then
            Return System.Object.ReferenceEquals(b, Nothing)
        End If
        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As G3dSegmento, ByVal b As G3dSegmento) As Boolean
        Return Not (a = b)
    End Operator

#Region " Interfaccia comune per conversione da e verso xml "

    ''' <summary>
    ''' Produce la stringa xml equivalente a questo oggetto
    ''' </summary>
    ''' <param name="ns_uri">corrisponde a xmlns o xmlns:prefisso</param>
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' Writing p0 before p1 is part of the format, because ConvertiDaXml assigns the children
        ' by position.
        wrt.WriteStartElement("G3dSegmento", ns_uri)
        ' ConvertiDaXml requires versione to be the first attribute. Any attribute added later
        ' must be written after it.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' Comprende punti
        m_p0.ConvertiInXml(wrt, ns_uri)
        m_p1.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Imposta questo oggetto leggendo la stringa xml fornita
    ''' </summary>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' Only the local name is checked. The namespace in ns_uri is not compared.
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "G3dSegmento" Then Throw New ErrXmlConvNomeElementoException("G3dSegmento", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("G3dSegmento", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("G3dSegmento", rdr.Value)
        ' Moves back from the attribute to the element, so that Depth and Read below work relative
        ' to the element itself.
        rdr.MoveToElement()

        Dim depth As Integer = rdr.Depth
        rdr.Read()
        ' An element with no children leaves both ends at their current values.
        If rdr.Depth <= depth Then Return
        Do
            ' Text, whitespace and comment nodes are skipped until the first child element, which
            ' is read as p0.
            If rdr.NodeType = Xml.XmlNodeType.Element Then
                ' Coordinate punto 0
                m_p0.ConvertiDaXml(rdr, ns_uri)
                ' Prosegue cercando tag successivo
                Do While rdr.NodeType <> Xml.XmlNodeType.Element
                    rdr.Read()
                    ' If the element closes after a single child, p1 keeps its previous value.
                    If rdr.Depth <= depth Then Exit Sub
                Loop
                ' Coordinate punto 1
                m_p1.ConvertiDaXml(rdr, ns_uri)
                XmlConv.XmlEsciDaElemento(rdr, depth)
                Return
            End If
            rdr.Read()
        Loop While rdr.Depth > depth
    End Sub

    ''' <summary>
    ''' Restituisce il nome che questo oggetto assume come elemento xml aprendo il namespace indicato
    ''' </summary>
    ''' <param name="ns_prefix">prefisso con cui si apre il namespace in uso. Vuoto se namespace aperto senza prefisso</param>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' A null or empty prefix yields the unprefixed name.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "G3dSegmento"
        Else
            Return ns_prefix & ":G3dSegmento"
        End If
    End Function

#End Region

End Class
