Imports System.Xml

''' <summary>
''' Faccia rettangolare in 3 dimensioni.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class G3dFacciaRett
    Implements ICloneable, IEquatable(Of G3dFacciaRett), IXmlConvertibile

    'centro, indice normale e dimensioni 
    Private m_c As G3dPunto
    Private m_n As G3dVettore
    Private m_b As Double
    Private m_h As Double

#Region "PROPRIETA' E METODI PER L'INIZIALIZZAZIONE"

    ''' <summary>
    ''' Costruttore completo.
    ''' </summary>
    ''' <param name="c">centro della faccia</param>
    ''' <param name="n">normale alla faccia</param>
    ''' <param name="b">base della faccia</param>
    ''' <param name="h">altezza della faccia</param>
    ''' <remarks>
    ''' L'orientazione della base è data dalla direzione perpendicolare 
    ''' all'altezza che viene ottenuta da combinazione lineare della normale e dall'orientazione
    ''' verticale.
    ''' Tali componenti hanno un ruolo chiave in molte operazioni come ad esempio per calcolare i vertici
    ''' della faccia o stabilire la posizione reciproca tra facce.
    ''' </remarks>
    Public Sub New(ByVal c As G3dPunto, ByVal n As G3dVettore, ByVal b As Double, ByVal h As Double)
        m_c = c
        m_n = n
        m_b = b
        m_h = h
    End Sub

    ''' <summary>
    ''' Costruttore predefinito.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' A zero normal takes the vertical-normal branch in both direction functions, so this
        ' default face gets base along +x and height along +y.
        m_c = G3dPunto.Zero
        m_n = G3dVettore.Zero
        m_b = 0
        m_h = 0
    End Sub

    ''' <summary>
    ''' Centro della faccia.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Centro() As G3dPunto
        Get
            Return m_c
        End Get
        Set(ByVal value As G3dPunto)
            m_c = value
        End Set
    End Property

    ''' <summary>
    ''' Versore normale alla faccia.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property VersoreNormale() As G3dVettore
        Get
            Return m_n
        End Get
        Set(ByVal value As G3dVettore)
            m_n = value
        End Set
    End Property

    ''' <summary>
    ''' Dimensione della faccia orientata secondo congiungente i due vertici del lato maggiore.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Base() As Double
        Get
            Return m_b
        End Get
        Set(ByVal value As Double)
            m_b = value
        End Set
    End Property

    ''' <summary>
    ''' Dimensione della faccia orientata secondo congiungente i due vertici del lato minore.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Altezza() As Double
        Get
            Return m_h
        End Get
        Set(ByVal value As Double)
            m_h = value
        End Set
    End Property

    ''' <summary>
    ''' Versore parallelo alla base nel verso preferenzialmente orizzontale.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function VersoreParalleloBase() As MideVan.G3dVettore
        'se la normale è verticale considera semplicemente il verso x
        If m_n.u = 0 AndAlso m_n.v = 0 Then
            ' With a vertical normal the base is the x axis, flipped with the sign of n.w so
            ' that reversing the normal reverses the base too. A zero normal has w = 0 and
            ' takes +x.
            If (m_n.w < 0) Then
                Return -1 * G3dVettore.VersoreIx
            Else
                Return G3dVettore.VersoreIx
            End If
        End If
        '
        Return VersoreParalleloAltezza().ProdVett(m_n)
    End Function

    ''' <summary>
    ''' Versore parallelo all'altezza nel verso preferenzialmente verticale.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function VersoreParalleloAltezza() As MideVan.G3dVettore
        Dim rs, vk As MideVan.G3dVettore

        'se la normale è verticale sceglie semplicemente la direzione y
        If m_n.u = 0 AndAlso m_n.v = 0 Then
            If (m_n.w < 0) Then
                Return -1 * G3dVettore.VersoreJy
            Else
                Return G3dVettore.VersoreJy
            End If
        End If

        'se la normale è orizzontale sceglie semplicemente z
        If m_n.w = 0 Then
            ' A horizontal normal means a vertical face, so the height points straight up.
            Return G3dVettore.VersoreKz
        End If

        'se la normale è diretta generalmente impone il verso verticale
        'come combinazione lineare di n e kz
        rs = G3dVettore.VersoreKz.ProdVett(m_n) 'rs è parallelo al piano XY
        ' By the vector triple product vk = kz(n·n) − n(n·kz), a combination of kz and n that
        ' lies in the face plane.
        vk = m_n.ProdVett(rs) 'vk è verticale e diretta verso il basso
        If vk.w < 0 Then
            vk *= -1
        End If
        Return vk
    End Function

#End Region

#Region "PROPRIETA' E METODI GEOMETRICI"

    Public Function Area() As Double
        Return m_b * m_h
    End Function

    ''' <summary>
    ''' Vettore ordinato dei vertici della faccia.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Vertice(ByVal i As Integer) As G3dPunto
        ' Vertices run 0..3 at (−b/2,−h/2), (+b/2,−h/2), (+b/2,+h/2), (−b/2,+h/2) in the
        ' base/height frame. For example, b=4, h=2, centre at the origin and normal along +z
        ' give vertex 0 = (−2,−1,0) and vertex 2 = (2,1,0). Vertici must keep the same order.
        Dim vb, va As G3dVettore

        'determina l'orientazione della base e dell'altezza
        vb = VersoreParalleloBase()
        va = VersoreParalleloAltezza()
        '
        Select Case i
            Case 0
                Vertice = m_c.Traslato(vb, -0.5 * m_b)
                Vertice = Vertice.Traslato(va, -0.5 * m_h)
            Case 1
                Vertice = m_c.Traslato(vb, 0.5 * m_b)
                Vertice = Vertice.Traslato(va, -0.5 * m_h)
            Case 2
                Vertice = m_c.Traslato(vb, 0.5 * m_b)
                Vertice = Vertice.Traslato(va, 0.5 * m_h)
            Case 3
                Vertice = m_c.Traslato(vb, -0.5 * m_b)
                Vertice = Vertice.Traslato(va, 0.5 * m_h)
            Case Else
                ' Only indices 0 to 3 are valid.
                Throw New ErrIndiceInadattoException(i)
        End Select
    End Function

    ''' <summary>
    ''' Vettore ordinato dei vertici della faccia.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Vertici() As G3dPunto()
        Dim v() As G3dPunto
        Dim vb, va As G3dVettore

        'dimensiona il vettore dei vertici
        ReDim v(3)

        'determina l'orientazione della base e dell'altezza
        vb = VersoreParalleloBase()
        va = VersoreParalleloAltezza()

        v(0) = m_c.Traslato(vb, -0.5 * m_b)
        v(0) = v(0).Traslato(va, -0.5 * m_h)

        v(1) = m_c.Traslato(vb, 0.5 * m_b)
        v(1) = v(1).Traslato(va, -0.5 * m_h)

        v(2) = m_c.Traslato(vb, 0.5 * m_b)
        v(2) = v(2).Traslato(va, 0.5 * m_h)

        v(3) = m_c.Traslato(vb, -0.5 * m_b)
        v(3) = v(3).Traslato(va, 0.5 * m_h)

        Return v
    End Function

    ''' <summary>
    ''' Punto medio del lato con condizione y negativa.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function PuntoMedioLatoYNeg() As G3dPunto
        ' Vertices 0 and 1 share the −h/2 offset along the height. The x/y names hold for a
        ' normal along +z; with a normal along −z both directions flip.
        Return G3d.PuntoMedio(Vertice(0), Vertice(1), 0.5)
    End Function

    ''' <summary>
    ''' Punto medio del lato con condizione y positiva.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function PuntoMedioLatoYPos() As G3dPunto
        Return G3d.PuntoMedio(Vertice(2), Vertice(3), 0.5)
    End Function

    ''' <summary>
    ''' Punto medio del lato con condizione x negativa.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function PuntoMedioLatoXNeg() As G3dPunto
        ' Vertices 3 and 0 share the −b/2 offset along the base.
        Return G3d.PuntoMedio(Vertice(3), Vertice(0), 0.5)
    End Function

    ''' <summary>
    ''' Punto medio del lato con condizione x positiva.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function PuntoMedioLatoXPos() As G3dPunto
        Return G3d.PuntoMedio(Vertice(1), Vertice(2), 0.5)
    End Function

    ''' <summary>
    ''' Minore quota raggiunta dalla faccia.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ZMin() As Double
        Dim va As G3dVettore

        ' Only the height direction has a z component, so the z extent is c.z ± 0.5·h·|va.w|.
        ' For example, c.z=10, h=2 and va.w=0.6 give ZMin 9.4 and ZMax 10.6. A vertical normal
        ' gives va.w = 0, so ZMin = ZMax = c.z.
        va = VersoreParalleloAltezza()
        If va.w < 0 Then
            Return m_c.z + 0.5 * m_h * va.w
        Else
            Return m_c.z - 0.5 * m_h * va.w
        End If
    End Function

    ''' <summary>
    ''' Maggiore quota raggiunta dalla faccia.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ZMax() As Double
        Dim va As G3dVettore

        va = VersoreParalleloAltezza()
        ' Mirror of ZMin: both branches equal c.z + 0.5·h·|va.w|.
        If va.w < 0 Then
            Return m_c.z - 0.5 * m_h * va.w
        Else
            Return m_c.z + 0.5 * m_h * va.w
        End If
    End Function

    ''' <summary>
    ''' Taglia la faccia mediante il piano XY alla quota specificata. I segmenti
    ''' le cui estremità giacciono in spazi diversi rispetto al piano XY vengono
    ''' mantenuti, che si trovino su tale piano oppure no.
    ''' Nel caso di faccia parallela al piano con quota zp l'estremo restituito è uno solo
    ''' </summary>
    ''' <param name="zp"></param>
    ''' <param name="prec"></param>
    ''' <returns>
    ''' Null se non ci sono intersezioni
    ''' </returns>
    ''' <remarks>Il punto medio tra i vertici del lato corto giacente sul piano</remarks>
    Public Function TagliaPianoXY(ByVal zp As Double, ByVal prec As Double) As G3dFacciaRett()
        Dim fac() As G3dFacciaRett
        Dim vert() As G3dPunto
        Dim ql, qh As Double
        Dim v10p, v32p As G3dPunto
        Dim d32, d10 As Double
        Dim pm32, pm10 As G3dPunto

        'elimina i casi semplici in cui la normale alla faccia è perpendicolare a quella dell'asse z
        If Math.Abs(m_n.w) <= prec Then
            Return Nothing
        End If

        'determina la posizione rispetto al piano delle due facce
        ql = ZMin()
        qh = ZMax()

        ' Together with the next check, this lets through only ZMin + prec < zp < ZMax − prec.
        ' A plane touching the top or bottom within prec counts as no intersection.
        If zp - qh >= -prec Then
            Return Nothing
        End If

        ' No zp passes both checks when ZMin equals ZMax. So the z differences of the height
        ' edges divided by below are never zero.
        If ql - zp >= -prec Then
            Return Nothing
        End If

        'trova i punti di intersezione della faccia con il piano
        vert = Vertici()

        'intersezione sul lato corto 32
        v32p = vert(0) + (vert(3) - vert(0)) * ((zp - vert(0).z) / (vert(3).z - vert(0).z))

        'intersezione su lato breve 10
        v10p = vert(1) + (vert(2) - vert(1)) * ((zp - vert(1).z) / (vert(2).z - vert(1).z))

        pm32 = G3d.PuntoMedio(vert(1), v32p, 0.5)
        d32 = G3d.DistanzaPuntoPunto(vert(0), v32p)

        pm10 = G3d.PuntoMedio(vert(3), v10p, 0.5)
        d10 = G3d.DistanzaPuntoPunto(vert(3), v32p)

        'crea le due facce tagliate
        ReDim fac(1)
        ' Both pieces keep the normal and base of this face; only centre and height change.
        fac(0) = New G3dFacciaRett(pm32, m_n, m_b, d32)
        fac(1) = New G3dFacciaRett(pm10, m_n, m_b, d10)

        Return fac
    End Function

#End Region

#Region "OVERRIDE"

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.Clone
    End Function

    Public Function Clone() As MideVan.G3dFacciaRett
        ' The clone is built from the same four components through the full constructor.
        Return New MideVan.G3dFacciaRett(m_c, m_n, m_b, m_h)
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not TypeOf obj Is MideVan.G3dFacciaRett Then
            Return False
        End If

        Return Equals(DirectCast(obj, MideVan.G3dFacciaRett))
    End Function

    Public Overloads Function Equals(ByVal obj As MideVan.G3dFacciaRett) As Boolean Implements System.IEquatable(Of MideVan.G3dFacciaRett).Equals
        If obj Is Nothing Then
            Return False
        End If

        ' Comparisons are exact, with no tolerance, so faces differing by rounding are not
        ' equal.
        If m_c <> obj.m_c Then
            Return False
        End If

        If m_n <> obj.m_n Then
            Return False
        End If

        If m_b <> obj.m_b Then
            Return False
        End If

        If m_h <> obj.m_h Then
            Return False
        End If

        Return True
    End Function

    Public Shared Operator =(ByVal a As MideVan.G3dFacciaRett, ByVal b As MideVan.G3dFacciaRett) As Boolean
        ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
        ' False.
        If a Is Nothing Then
            Return b Is Nothing
        End If
        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As MideVan.G3dFacciaRett, ByVal b As MideVan.G3dFacciaRett) As Boolean
        Return Not a = b
    End Operator

#End Region

#Region "CONVERSIONE TRAMITE XML"

    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("G3dFacciaRett", ns_uri)
        ' The reader requires versione as the first attribute, so it is written first.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("b", ns_uri, System.Xml.XmlConvert.ToString(m_b))
        wrt.WriteAttributeString("h", ns_uri, System.Xml.XmlConvert.ToString(m_h))
        ' Centre before normal: ConvertiDaXml reads the first child element as the centre and
        ' the next one as the normal.
        m_c.ConvertiInXml(wrt, ns_uri)
        m_n.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        Dim d As Integer

        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "G3dFacciaRett" Then
            Throw New ErrXmlConvNomeElementoException("G3dFacciaRett", rdr.LocalName)
        End If

        ' versione must be the first attribute; any other order is rejected.
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("G3dFacciaRett", "versione")
        End If
        'legge solo gli attributi conformi alla versione
        Select Case rdr.Value
            Case "1.0"
                'legge i vari attributi
                Do While rdr.MoveToNextAttribute
                    Select Case rdr.LocalName
                        Case "b"
                            m_b = XmlConvert.ToDouble(rdr.Value)
                        Case "h"
                            m_h = XmlConvert.ToDouble(rdr.Value)
                    End Select
                Loop

                ' Goes back to the element so that Depth below is the element's own depth.
                rdr.MoveToElement()
            Case Else
                Throw New ErrXmlConvVersioneException("G3dFacciaRett", rdr.Value)
        End Select
        d = rdr.Depth
        rdr.Read()
        ' An empty element leaves the reader at depth ≤ d; centre and normal are left
        ' unchanged.
        If rdr.Depth <= d Then Exit Sub

        'legge eventuali elementi successivi
        Do
            If rdr.NodeType = Xml.XmlNodeType.Element Then
                m_c.ConvertiDaXml(rdr, ns_uri)
                ' Skips non-element nodes between centre and normal, and stops if the parent
                ' element closes first.
                Do Until rdr.NodeType = Xml.XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                Loop
                m_n.ConvertiDaXml(rdr, ns_uri)
                Exit Do
            Else
                rdr.Read()
                If rdr.Depth <= d Then Exit Sub
            End If
        Loop

        'esce dall'elemento corrente e si posiziona sul successivo
        XmlConv.XmlEsciDaElemento(rdr, d)
    End Sub
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' Nothing or an empty prefix gives the bare element name.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "G3dFacciaRett"
        Else
            Return ns_prefix & ":" & "G3dFacciaRett"
        End If
    End Function

#End Region

End Class
