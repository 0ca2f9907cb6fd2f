Option Strict On
Option Explicit On

Imports System.Xml

''' <summary>
''' Cerchio
''' </summary>
''' <remarks>
''' Ha come riferimenti un centro ed un diametro. 
''' </remarks>
<Serializable()> _
Public NotInheritable Class G2dCerchio
    Implements IG2dLineaChiusa, IXmlConvertibile

    '''<summary>Centro del cerchio</summary>
    Private m_c As G2dPunto
    '''<summary>Diametro del cerchio</summary>
    Private m_d As Double


    ''' <summary>Costruttore dalle coordinate del centro (xc, yc) e dal diametro d</summary>
    Public Sub New(ByVal xc As Double, ByVal yc As Double, ByVal d As Double)
        Me.New(New G2dPunto(xc, yc), d)
    End Sub
    ''' <summary>Costruttore</summary>
    ''' <param name="c">Centro</param>
    ''' <param name="d">Diametro</param>
    Public Sub New(ByVal c As G2dPunto, ByVal d As Double)

        ' The diameter is stored as given, with no sign check. Radius and circumference are always
        ' derived from it.
        m_c = c
        m_d = d

    End Sub

    ''' <summary>Centro del cerchio</summary>
    Public Property Centro() As G2dPunto
        Get
            Return m_c
        End Get
        Set(ByVal Value As G2dPunto)
            m_c = Value
        End Set
    End Property

    ''' <summary>Diametro del cerchio. Mantiene costante il centro del cerchio.
    ''' </summary>
    Public Property Diametro() As Double
        Get
            Return m_d
        End Get
        Set(ByVal Value As Double)
            m_d = Value

        End Set
    End Property

    ''' <summary>Raggio del cerchio. Mantiene costante il centro del cerchio.</summary>
    Public Property Raggio() As Double
        Get
            Return 0.5 * m_d
        End Get
        Set(ByVal Value As Double)
            ' Radius and diameter share one field. For example a radius of 3 stores 6.
            m_d = 2.0 * Value

        End Set
    End Property

    ''' <summary>Circonferenza del cerchio. Mantiene costante il centro del cerchio.</summary>
    Public Property Circonferenza() As Double
        Get
            Return m_d * Math.PI
        End Get
        Set(ByVal Value As Double)
            ' For example a circumference of 10π stores a diameter of 10.
            m_d = Value / Math.PI
        End Set
    End Property
    
    ''' <summary>Limitato.</summary>
    Public ReadOnly Property Limitato() As Boolean Implements IG2dLinea.Limitato
        Get
            Return True

        End Get
    End Property

    ''' <summary>Rettangolo contenente il cerchio</summary>
    ''' <returns>Il rettangolo contenente il cerchio.</returns>
    Public Function Limiti() As G2dRett Implements IG2dLinea.Limiti
        Dim r As Double

        'Raggio
        r = 0.5 * m_d
        ' The rectangle is the centre plus and minus the radius on both axes. For example centre
        ' (1, 2) and d = 4 give (-1, 0)-(3, 4).
        Limiti = New G2dRett(m_c.x - r, _
                             m_c.y - r, _
                             m_c.x + r, _
                             m_c.y + r)
    End Function


    ''' <summary>
    ''' Ruota il cerchio.
    ''' </summary>
    ''' <param name="teta">Angolo di rotazione (in radianti)</param>
    ''' <param name="x0">Coordinata x del centro di rotazione</param>
    ''' <param name="y0">Coordinata y del centro di rotazione</param>
    Public Sub Ruota(ByVal teta As Double, ByVal x0 As Double, ByVal y0 As Double) Implements IG2dLinea.Ruota
        'Sposta il centro; il diametro non cambia
        Dim t As New G2dTrasf(teta, x0, y0)
        ' Only the centre moves. A rotation leaves the diameter unchanged.
        m_c = t.Trasforma(m_c)
    End Sub


    ''' <summary>
    ''' Trasforma il cerchio
    ''' </summary>
    ''' <param name="t"> trasformazione da eseguire.</param>
    Public Sub Trasforma(ByVal t As G2dTrasf) Implements IG2dLinea.Trasforma
        m_c = t.Trasforma(m_c)
        ' Unlike Ruota, a general transformation also maps the diameter, through the scalar
        ' overload of Trasforma.
        m_d = t.Trasforma(m_d)
    End Sub


    ''' <summary>
    ''' Trasla il cerchio.
    ''' </summary>
    ''' <param name="v">Vettore di traslazione.</param>
    Public Sub Trasla(ByVal v As G2dVettore) Implements IG2dLinea.Trasla
        ' Only the centre moves. The diameter is unchanged.
        m_c.Somma(v)
    End Sub

    ''' <summary>Distanza tra un punto e il cerchio.</summary>
    ''' <param name="p">punto dato.</param>
    ''' <returns>La distanza dalla circonferenza.</returns>
    Public Function Distanza(ByVal p As G2dPunto) As Double _
        Implements IG2dLinea.Distanza
        Dim r As Double

        'Distanza dal centro
        r = Math.Sqrt(G2d.DistanzaPuntoPunto2(m_c, p))
        ' Distance from the circumference, not the disc, so inner points are positive too. For
        ' example r = 5 with a point 3 from the centre gives 2, and the centre itself gives r.
        Return Math.Abs(r - 0.5 * m_d)

    End Function

    ''' <summary>
    ''' Verifica la presenza di intersezioni con un segmento.
    ''' </summary>
    ''' <param name="p0">Punto iniziale del segmento</param>
    ''' <param name="p1">Punto finale del segmento</param>
    ''' <returns>Valore di verita', a seconda del successo della ricerca</returns>
    Public Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As Boolean Implements IG2dLinea.Interseca

        Dim i0, i1 As G2dPunto

        ' The intersection points are discarded. Only a positive count matters.
        If G2d.IntersecaSegmentoCerchio(p0, p1, _
                                         m_c, m_d, _
                                         i0, i1) > 0 Then
            Return True
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' Interseca il cerchio con un segmento.
    ''' </summary>
    ''' <param name="p0">Punto iniziale del segmento</param>
    ''' <param name="p1">Punto finale del segmento</param>
    ''' <param name="ip">Punti di intersezione; dovranno essere inizializzati percio
    ''' possano essere aggiunti punti.</param>
    ''' <returns>Numero di punti di intersezione</returns>
    Public Function Interseca(ByVal p0 As G2dPunto, _
                              ByVal p1 As G2dPunto, _
                              ByVal ip As G2dInsPunti) As Integer _
                                     Implements IG2dLinea.Interseca


        Dim n As Integer
        Dim i0, i1 As G2dPunto
        n = G2d.IntersecaSegmentoCerchio(p0, p1, _
                                         m_c, m_d, _
                                         i0, i1)

        ' ip is touched only for 1 or 2 points, so it may be Nothing when nothing is found. Other
        ' counts are returned unchanged.
        Select Case n
            Case 1
                ip.Aggiungi(i0)
            Case 2
                ip.Aggiungi(i0)
                ip.Aggiungi(i1)
        End Select

        Return n

    End Function


    ''' <summary>
    ''' Interseca il cerchio e una retta/raggio
    ''' </summary>
    ''' <param name="pr">Origine della retta o raggio</param>
    ''' <param name="vr">Direzione della retta o raggio</param>
    ''' <param name="rag">Indica se considerare solo la parte positiva del raggio</param>
    ''' <returns>Valore di verita', a seconda del successo</returns>
    Public Function Interseca(ByVal pr As G2dPunto, _
                              ByVal vr As G2dVettore, _
                              Optional ByVal rag As Boolean = False) As Boolean _
            Implements IG2dLinea.Interseca

        Dim i0, i1 As G2dPunto

        ' With rag True only the half-line in the direction of vr counts.
        If rag Then
            'Solo raggio
            If G2d.IntersecaRaggioCerchio(pr, vr, _
                                           m_c, m_d, _
                                           i0, i1) > 0 Then
                Return True
            Else
                Return False
            End If

        Else
            'Retta
            If G2d.IntersecaRettaCerchio(pr, vr, _
                                           m_c, m_d, _
                                           i0, i1) > 0 Then
                Return True
            Else
                Return False
            End If

        End If


    End Function


    ''' <summary>
    ''' Interseca un cerchio e una retta/raggio.
    ''' </summary>
    ''' <param name="pr">Origine della retta o raggio</param>
    ''' <param name="vr">Direzione della retta o raggio</param>
    ''' <param name="ip">Punti di intersezione; dovranno essere inizializzati percio
    ''' possano essere aggiunti punti.</param>
    ''' <param name="rag">Indica se considerare solo la parte positiva del raggio.</param>
    ''' <returns>Numero di punti di intersezione.</returns>
    Public Function Interseca(ByVal pr As G2dPunto, _
                              ByVal vr As G2dVettore, _
                              ByVal ip As G2dInsPunti, _
                              Optional ByVal rag As Boolean = False) As Integer _
                                Implements IG2dLinea.Interseca

        Dim n As Integer
        Dim i0, i1 As G2dPunto

        If rag Then
            n = G2d.IntersecaRaggioCerchio(pr, vr, _
                                           m_c, m_d, _
                                           i0, i1)

        Else
            n = G2d.IntersecaRettaCerchio(pr, vr, _
                                           m_c, m_d, _
                                           i0, i1)
        End If

        ' Same rule as the segment overload: only counts of 1 or 2 add points.
        Select Case n
            Case 1
                ip.Aggiungi(i0)
            Case 2
                ip.Aggiungi(i0)
                ip.Aggiungi(i1)
        End Select
        Interseca = n


    End Function

    
    ''' <summary>
    ''' Verifica la presenza di intersezioni con un arco
    ''' </summary>
    ''' <param name="c">Centro</param>
    ''' <param name="p0">Punto iniziale</param>
    ''' <param name="p1">Punto finale</param>
    ''' <returns>Valore di verita', a seconda del successo</returns>
    Public Function Interseca(ByVal c As G2dPunto, _
                              ByVal p0 As G2dPunto, _
                              ByVal p1 As G2dPunto) As Boolean _
                                    Implements IG2dLinea.Interseca
        Dim i0, i1 As G2dPunto

        If G2d.IntersecaArcoCerchio(c, p0, p1, _
                                    m_c, m_d, _
                                    i0, i1) > 0 Then
            'Interseca
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Interseca arco e cerchio
    ''' </summary>
    ''' <param name="c">Centro</param>
    ''' <param name="p0">Punto iniziale</param>
    ''' <param name="p1">Punto finale</param>
    ''' <param name="ip">Punti di intersezione; dovranno essere inizializzati perchè possano essere aggiunti punti.</param>
    ''' <returns>Numero di punti di intersezione</returns>
    Public Function Interseca(ByVal c As G2dPunto, _
                              ByVal p0 As G2dPunto, _
                              ByVal p1 As G2dPunto, _
                              ByVal ip As G2dInsPunti) As Integer _
                                  Implements IG2dLinea.Interseca
        Dim i0, i1 As G2dPunto
        Dim n As Integer

        n = G2d.IntersecaArcoCerchio(c, p0, p1, _
                                     m_c, m_d, _
                                     i0, i1)
        ' Only counts of 1 or 2 add points. Any other count is returned unchanged.
        Select Case n
            Case 1
                ip.Aggiungi(i0)
            Case 2
                ip.Aggiungi(i0)
                ip.Aggiungi(i1)
        End Select

        Return n

    End Function

    ''' <summary>
    ''' Interseca il cerchio ed un Lin
    ''' </summary>
    ''' <param name="lin">Linea interrogata per determinare la
    ''' presenza o meno di intersezione con il cerchio.</param>
    ''' <returns>Valore di verita', a seconda del successo</returns>
    ''' <remarks>
    ''' Parametri che definiscono il cerchio da intersecare:
    ''' c: centro del cerchio
    ''' d: diametro del cerchio
    ''' </remarks>
    Public Function Interseca(ByVal lin As IG2dLinea) As Boolean _
            Implements IG2dLinea.Interseca


        ' The circle is passed as an arc whose start and end are both the point at angle 0.
        ' G2dArco treats coincident ends as a full turn.
        Dim p As New G2dPunto(m_c.x + 0.5 * m_d, m_c.y)
        'interseca
        Return lin.Interseca(m_c, p, p)

    End Function

    ''' <summary>
    ''' Interseca il cerchio ed un Lin.
    ''' </summary>
    ''' <param name="lin">Lin da  intersecare per determinare la
    ''' presenza o meno di intersezione con il cerchio.</param>
    ''' <param name="ip">Punti di intersezione; dovranno essere inizializzati percio
    ''' possano essere aggiunti punti.</param>
    ''' <returns>Numero di punti di intersezione.</returns>
    Public Function Interseca(ByVal lin As IG2dLinea, _
                              ByVal ip As G2dInsPunti) As Integer _
                                  Implements IG2dLinea.Interseca

        ' Same full-turn encoding as the Boolean overload: start and end coincide on the positive
        ' x side of the centre.
        Dim p As New G2dPunto(m_c.x + 0.5 * m_d, m_c.y)

        'interseca il cerchio con il lin
        Return lin.Interseca(m_c, p, p, ip)
    End Function

    ''' <summary>
    ''' Lunghezza del cerchio
    ''' </summary>
    ''' <returns>lunghezza della circonferenza.</returns>
    ''' <remarks></remarks>
    Private Function Lunghezza() As Double Implements IG2dLineaChiusa.Lunghezza, IG2dLineaChiusa.Perimetro

        ' The length is the full circumference, πd.
        Return Circonferenza()
    End Function

    ''' <summary>
    ''' Proietta sul cerchio un punto esterno.
    ''' </summary>
    ''' <param name="p">Il punto dato.</param>
    ''' <param name="ppr"> Punto proiettato.</param>
    ''' <returns>Valore di verita', a seconda del successo
    ''' </returns>
    Public Function Proietta(ByVal p As G2dPunto, _
                             ByRef ppr As G2dPunto) As Boolean _
                                Implements IG2dLinea.Proietta

        ' Callers always receive True.
        G2d.ProiettaPuntoSuCerchio(m_c, m_d, p, ppr)
        Return True

    End Function

    ''' <summary>
    ''' Rileva il punto a distanza t dall'estremo iniziale
    ''' </summary>
    ''' <param name="t">Frazione della circonferenza. da 0 a 1 (compreso).
    ''' Se si superano i limiti il punto viene ricalcolato
    ''' in modo modulare
    ''' </param>
    ''' <returns>Il punto trovato.</returns>
    Public Function Punto(ByVal t As Double) As G2dPunto Implements IG2dLinea.Punto
        'La frazione della circonferenza.

        Return G2d.PuntoSuCerchio(m_c, m_d, t)

    End Function

    '---------------------
    'Adattatore e IG2dLinea
    '---------------------
    ''' <summary>
    ''' Numero di punti costituenti il cerchio (1)
    ''' </summary>
    Private ReadOnly Property PcNum() As Integer Implements IG2dLinea.PcNum
        Get
            ' Only the centre is exposed through Item. The diameter is reachable only through its
            ' properties.
            Return 1
        End Get
    End Property
    ''' <summary>
    ''' Estrae il centro del cerchio
    ''' </summary>
    ''' <remarks></remarks>
    Private Property DefItem(ByVal i As Integer) As G2dPunto Implements IG2dLinea.PcVal
        Get
            Select Case i
                Case 0
                    ' Index 0 is the only valid index. Setting it moves the circle and keeps the
                    ' diameter.
                    Return m_c
                Case Else
                    Throw New ErrIndiceInadattoException(i)
            End Select
        End Get
        Set(ByVal value As G2dPunto)
            Select Case i
                Case 0
                    m_c = value
                Case Else
                    Throw New ErrIndiceInadattoException(i)
            End Select
        End Set
    End Property

    '--------------
    'IG2dArea
    '--------------
    ''' <summary>
    ''' Area del cerchio
    ''' </summary>
    ''' <returns>L'area del cerchio.</returns>
    ''' <remarks></remarks>
    Public Function Area() As Double Implements IG2dArea.Area
        'Area del cerchio
        Return G2d.AreaCerchio(m_d)
    End Function

    ''' <summary>
    ''' Baricentro del cerchio.
    ''' </summary>
    ''' <returns>Il centro del cerchio.</returns>
    Public Function Baricentro() As G2dPunto Implements IG2dArea.Baricentro
        Return m_c
    End Function

    ''' <summary>
    ''' Verifica se il cerchio include il punto.
    ''' </summary>
    ''' <param name="p">il punto da controllare.</param>
    ''' <returns>il risultato del controllo.</returns>
    ''' <remarks></remarks>
    Public Function Contiene(ByVal p As G2dPunto) As Boolean Implements IG2dArea.Contiene

        Return G2d.PuntoInCerchio(m_c, m_d, p)

    End Function

    ''' <summary>
    ''' Lato piu' vicino al punto: il cerchio ha un solo lato (indice 0), d2 e' il quadrato della
    ''' distanza del punto dalla circonferenza.
    ''' </summary>
    Public Sub LatoVicino(ByVal p As G2dPunto, ByRef ind As Integer, ByRef d2 As Double) Implements IG2dLineaChiusa.LatoVicino
        Dim d As Double = G2d.DistanzaPuntoPunto(m_c, p) - 0.5 * m_d
        ind = 0
        d2 = d * d
    End Sub

    ''' <summary>
    ''' Momenti d'inerzia del cerchio
    ''' </summary>
    ''' <param name="Jx">Momento rispetto all'asse orizzontale.</param>
    ''' <param name="Jy">Momento rispetto all'asse verticale.</param>
    ''' <param name="Jxy">Momento misto.</param>
    ''' <remarks></remarks>
    Public Sub MomInerziaCen(ByRef Jx As Double, _
                             ByRef Jy As Double, _
                             ByRef Jxy As Double) Implements IG2dArea.MomInerziaCen

        'Momenti del cerchio rispetto un asse passante per il baricentro
        Jx = G2d.MomJCerchio(m_d)
        ' Jx and Jy are equal by symmetry, and Jxy is zero about the centre.
        Jy = Jx
        Jxy = 0.0#
        'Jxy sempre 0 per simmetria
        'Aggiunta dei termini di trasporto
        Dim Area As Double
        ' The transport terms below use the centre coordinates, so the results refer to the origin
        ' rather than the centre.
        Area = Me.Area
        Jx = Jx + Area * m_c.y * m_c.y
        Jy = Jy + Area * m_c.x * m_c.x
        Jxy = Jxy + Area * m_c.x * m_c.y

    End Sub

    ''' <summary>
    ''' Momento statico di una figura rispetto ad assi passanti per il punto
    ''' specificato.
    ''' </summary>
    ''' <param name="p0">Punto di riferimento.</param>
    ''' <param name="Sx">Momento rispetto all'asse orizzontale.</param>
    ''' <param name="Sy">Momento rispetto all'asse verticale.</param>
    ''' <remarks></remarks>
    Public Sub MomStatici(ByVal p0 As G2dPunto, _
                          ByRef Sx As Double, _
                          ByRef Sy As Double) Implements IG2dArea.MomStatici

        'Momenti statici del cerchio
        Sx = 0.0#
        Sy = 0.0#
        Dim Area As Double
        Area = Me.Area
        ' Each static moment is the area times a centre coordinate measured from p0.
        Sx = Sx + Area * (m_c.y - p0.y)
        Sy = Sy + Area * (m_c.x - p0.x)

    End Sub

    '-------------
    'Utenti
    '-------------

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
    Public Function Clone() As G2dCerchio
        ' MemberwiseClone copies the centre field and the diameter as stored.
        Clone = CType(MyBase.MemberwiseClone(), G2dCerchio)
    End Function

    ''' <summary>
    ''' Definisce un'uguaglianza dimensionale.
    ''' </summary>
    ''' <param name="obj">L'oggetto da confrontare.</param>
    ''' <returns>La condizione di uguaglianza.</returns>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean


        If obj Is Nothing Then Return False

        If Not TypeOf (obj) Is G2dCerchio Then Return False

        Dim o As G2dCerchio
        o = CType(obj, G2dCerchio)

        If m_c.Equals(o.m_c) = False Then Return False
        ' Diameters are compared exactly, with no tolerance.
        If m_d <> o.m_d Then Return False

        Return True

    End Function

#Region " Equality "

    ''' <summary>
    ''' Uguaglianza dimensionale.
    ''' </summary>
    ''' <param name="a">Cerchio da confrontare.</param>
    ''' <param name="b">Cerchio da confrontare.</param>
    ''' <returns>true se i due cerchi sono uguali.</returns>
    Public Shared Operator =(ByVal a As G2dCerchio, ByVal b As G2dCerchio) As Boolean
        ' A Nothing left operand returns before Equals is reached, so it never throws here.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    ''' <summary>
    ''' Diversita' dimensionale.
    ''' </summary>
    ''' <param name="a">Cerchio da confrontare.</param>
    ''' <param name="b">Cerchio da confrontare.</param>
    ''' <returns>false se i due cerchi sono uguali.</returns>
    Public Shared Operator <>(ByVal a As G2dCerchio, ByVal b As G2dCerchio) As Boolean
        Return Not a = b
    End Operator

#End Region


    '---------------
    ' XML
    '---------------

    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, _
                             ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

        ' Elemento
        wrt.WriteStartElement("G2dCerchio", ns_uri)

        ' Forzo il numerico in modo da non essere influenzato dalle impostazioni locali
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        ' XmlConvert writes the diameter independently of local number settings, and ConvertiDaXml
        ' reads it back the same way.
        wrt.WriteAttributeString("d", ns_uri, XmlConvert.ToString(m_d))

        ' Scrivo i componenti.
        m_c.ConvertiInXml(wrt, ns_uri)

        ' Elemento
        wrt.WriteEndElement()

    End Sub


    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, _
                             ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

        Dim lvl As Integer

        ' Controlla che questo elemento sia competenza di questa classe.
        If rdr.NodeType <> XmlNodeType.Element OrElse _
           rdr.LocalName <> "G2dCerchio" Then

            Throw New ErrXmlConvNomeElementoException("G2dCerchio", _
                                                      rdr.LocalName)
        End If

        ' Verifica la versione
        If Not rdr.MoveToFirstAttribute OrElse _
           rdr.LocalName <> "versione" Then

            Throw New ErrXmlConvAttributoMancanteException("G2dCerchio", _
                                                           "versione")

        ElseIf rdr.Value <> "1.0" Then

            Throw New ErrXmlConvVersioneException("G2dCerchio", _
                                                  rdr.Value)

        End If

        ' The diameter must be the attribute right after the version. The reader does not search
        ' for it.
        If Not rdr.MoveToNextAttribute OrElse _
           rdr.LocalName <> "d" Then
            Throw New ErrXmlConvAttributoMancanteException("G2dCerchio", _
                                                           "d")
        End If
        ' The diameter is set before the child is read, so an element without a centre still
        ' changes d.
        m_d = XmlConvert.ToDouble(rdr.Value)


        rdr.MoveToElement()

        ' Ora inizia a leggere gli elementi.

        lvl = rdr.Depth
        rdr.Read()
        ' An element with no children leaves the centre unchanged.
        If rdr.Depth <= lvl Then Exit Sub

        ' Legge il sotto elemento del centro.
        Do While Not (rdr.NodeType = XmlNodeType.Element)
            rdr.Read()
            ' Text, whitespace and comments are skipped up to the centre element. If the parent
            ' closes first, the centre keeps its old value.
            If rdr.Depth <= lvl Then Exit Sub
        Loop

        m_c.ConvertiDaXml(rdr, ns_uri)

        ' Esce dall'elemento nel caso in cui il reader
        ' sia stato spostato (in caso di errori di schema).
        Call XmlConv.XmlEsciDaElemento(rdr, lvl)

    End Sub

    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

        If String.IsNullOrEmpty(ns_prefix) Then
            ' Without a prefix the bare element name is used, with no colon.
            Return "G2dCerchio"
        Else
            Return ns_prefix & ":" & "G2dCerchio"
        End If

    End Function

End Class
