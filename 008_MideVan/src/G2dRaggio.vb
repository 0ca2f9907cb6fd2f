Imports System.Xml

''' -----------------------------------------------------------------------------------
''' <summary>
''' Rappresenta un raggio nello spazio 2D.
''' E' definito da un punto e una direzione.
''' In testa ha le coordinate del punto. 
''' </summary>
''' <remarks></remarks>
''' -----------------------------------------------------------------------------------
<Serializable()> Partial Public NotInheritable Class G2dRaggio
    Implements IG2dLinea
    Implements IXmlConvertibile

#Region "Variabili"
    ''' <summary>
    ''' A ray is stored as its origin m_p and its direction m_v. Nothing here normalises m_v or
    ''' rejects a zero direction, so every routine below uses the vector exactly as given.
    ''' </summary>
    Private m_p As G2dPunto
    Private m_v As G2dVettore
#End Region

#Region "Creazione"
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Crea un raggio nello spazio 2D
    ''' </summary>
    ''' <param name="p">punto di applicazione</param>
    ''' <param name="v">vettore direzionale</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub New(p As G2dPunto, v As G2dVettore)
        ' Both constructors go through Imposta, so any rule added there also applies to new rays.
        Me.Imposta(p, v)
    End Sub

    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Crea un raggio nello spazio 2D
    ''' </summary>
    ''' <param name="x0">coordinata x del punto di origine</param>
    ''' <param name="y0">coordinata y del punto di origine</param>
    ''' <param name="u">coordinata u del vettore direzionale</param>
    ''' <param name="v">coordinata v del vettore direzionale</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub New(x0 As Double, y0 As Double, u As Double, v As Double)
        Me.Imposta(x0, y0, u, v)
    End Sub

#End Region

#Region "Proprieta'"
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Punto di appoggio del raggio 
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Property p0() As G2dPunto
        Get
            Return Me.m_p
        End Get
        Set
            Me.m_p = Value
        End Set
    End Property
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Vettore direzionale del raggio
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Property v0() As G2dVettore
        Get
            Return Me.m_v
        End Get
        Set
            Me.m_v = Value
        End Set
    End Property
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Coordinata 'x' di appoggio del raggio 
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Property xp0() As Double
        Get
            ' The coordinate setters write straight into the fields, so changing xp0, yp0, uv0 or
            ' vv0 alters this ray without going through Imposta.
            Return Me.m_p.x
        End Get
        Set
            Me.m_p.x = Value
        End Set
    End Property
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Coordinata 'y' di appoggio del raggio 
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Property yp0() As Double
        Get
            Return Me.m_p.y
        End Get
        Set
            Me.m_p.y = Value
        End Set
    End Property
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Componente 'u' del vettore direzionale del raggio
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Property uv0() As Double
        Get
            Return Me.m_v.u
        End Get
        Set
            Me.m_v.u = Value
        End Set
    End Property
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Componente 'v' del vettore direzionale del raggio
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Property vv0() As Double
        Get
            Return Me.m_v.v
        End Get
        Set
            Me.m_v.v = Value
        End Set
    End Property
#End Region

#Region "Modifica"
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Imposta un raggio nello spazio 2D
    ''' </summary>
    ''' <param name="p">punto di applicazione</param>
    ''' <param name="v">vettore direzionale</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub Imposta(p As G2dPunto, v As G2dVettore)
        Me.m_p = p
        Me.m_v = v
    End Sub
    Public Sub Imposta(x0 As Double, y0 As Double, u As Double, v As Double)
        Me.Imposta(New G2dPunto(x0, y0), New G2dVettore(u, v))
    End Sub
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Trasla un raggio
    ''' </summary>
    ''' <param name="v"></param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub Trasla(v As G2dVettore) Implements IG2dFigura.Trasla
        ' Only the origin is moved; a translation leaves the direction as it is.
        Me.m_p.Somma(v)
    End Sub
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Ruota un raggio attorno a una punto
    ''' </summary>
    ''' <param name="teta"></param>
    ''' <param name="x0"></param>
    ''' <param name="y0"></param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub Ruota(teta As Double, x0 As Double, y0 As Double) Implements IG2dFigura.Ruota
        Dim tr As G2dTrasf
        tr = New G2dTrasf(teta, x0, y0)
        ' Rotation is built as a transform so that it follows the same path as Trasforma.
        Me.Trasforma(tr)
    End Sub
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Trasforma un raggio con una trasformazione assegnata
    ''' </summary>
    ''' <param name="t">Trasformazione</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub Trasforma(t As G2dTrasf) Implements IG2dFigura.Trasforma
        ' The origin and the direction go through separate overloads of t.Trasforma, so each is
        ' mapped by the rule for its own type.
        Me.m_p = t.Trasforma(Me.m_p)
        Me.m_v = t.Trasforma(Me.m_v)
    End Sub
#End Region

#Region "Geometria"
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Proprieta' di limitatezza
    ''' </summary>
    ''' <returns>False</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public ReadOnly Property Limitato() As Boolean Implements IG2dFigura.Limitato
        Get
            ' A ray never has a finite extent, so this is a constant.
            Return False
        End Get
    End Property
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Restituisce il rettangolo che inscrive il raggio.
    ''' Dato che il raggio è sempre illimitato la proprietà restituisce G2dRett.Illimitato
    ''' </summary>
    ''' <returns>Rettangolo</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function Limiti() As G2dRett Implements IG2dFigura.Limiti
        ' Callers that merge bounds always get the unbounded rectangle back for a ray.
        Limiti = G2dRett.Illimitato
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Restituisce la lunghezza del raggio.
    ''' Dato che il raggio è sempre illimitato la proprietà restituisce +INF
    ''' </summary>
    ''' <returns>Lunghezza o +INF se illimitato</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function Lunghezza() As Double
        Lunghezza = Double.PositiveInfinity
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Restituisce il punto relativo al parametro t
    ''' </summary>
    ''' <param name="t">parametro reale</param>
    ''' <returns>punto di coordinate t</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function Punto(t As Double) As G2dPunto Implements IG2dLinea.Punto
        Dim p1 As G2dPunto
        p1 = Me.m_p
        ' The second point is built from the origin and the direction, and t is passed unchanged
        ' to PuntoSuSegmento. Its scale therefore follows that second point rather than unit
        ' length, and no clamp to t >= 0 is applied here.
        Dim p2 As G2dPunto = New G2dPunto(Me.m_p, Me.m_v)
        Return G2d.PuntoSuSegmento(p1, p2, t)
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Restituisce il numero di punti che caratterizzano il raggio che è 1 (il punto di appoggio)
    ''' </summary>
    ''' <value>1</value>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Private ReadOnly Property nump() As Integer Implements IG2dLinea.PcNum
        Get
            ' Reachable only through IG2dLinea.PcNum. A ray has one editable point, its origin.
            Return 1
        End Get
    End Property
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Forniscepro riferimento al punto di posizione i-esima 
    ''' utilizzato per modificare il punto di appoggio del raggio.
    ''' Soltant i=0 è ammesso. Altrimenti viene sollevata l'eccezione ErrIndiceInadatto
    ''' </summary>
    ''' <param name="i">indice 0-based</param>
    ''' <returns>Il punto di appoggio</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Private Property pc(i As Integer) As G2dPunto Implements IG2dLinea.PcVal
        Get
            ' Index 0 is the only valid position for both reading and writing; any other index
            ' throws ErrIndiceInadattoException.
            Select Case i
                Case 0 : Return Me.m_p
                Case Else : Throw New ErrIndiceInadattoException(i)
            End Select
        End Get
        Set
            Select Case i
                Case 0 : Me.m_p = Value
                Case Else : Throw New ErrIndiceInadattoException(i)
            End Select
        End Set
    End Property
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Restituisce la distanza minima tra un punto e il raggio.
    ''' la distanza e` sempre >=0
    ''' </summary>
    ''' <param name="p">punto di cui calcolare la distanza</param>
    ''' <returns>distanza</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function Distanza(p As G2dPunto) As Double Implements IG2dLinea.Distanza
        ' The helper works with the squared distance. The root is taken once here, so the result
        ' is never negative.
        Distanza = Math.Sqrt(G2d.DistanzaPuntoRaggio2(p, Me.m_p, Me.m_v))
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Proietta un punto sulla linea orientata (quindi anche sul prolungamento della linea).
    ''' La funzione ritorna True, il punto di proiezione è ppr.
    ''' </summary>
    ''' <param name="p">punto da proiettare</param>
    ''' <param name="ppr">punto di proiezione (di uscita)</param>
    ''' <returns>True</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function Proietta(p As G2dPunto, ByRef ppr As G2dPunto) As Boolean Implements IG2dLinea.Proietta
        ' The result is always True and the projected point comes back through ppr. Callers cannot
        ' tell from the return value where the point fell.
        Call G2d.ProiettaPuntoSuRaggio(Me.m_p, Me.m_v, p, ppr)
        Proietta = True
    End Function

    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica l'intersezione tra il raggio e un segmento di linea suggeriti
    ''' </summary>
    ''' <param name="p0">primo punto di estremità del segmento</param>
    ''' <param name="p1">secondo punto di estremità del segmento</param>
    ''' <returns>True se si intersecano</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function Interseca( _
        p0 As G2dPunto, _
        p1 As G2dPunto _
    ) As Boolean Implements IG2dLinea.Interseca
        Dim p1r As G2dPunto
        ' p1r and p2r only receive the helper's output points; this overload keeps just the count.
        p1r = New G2dPunto
        Dim p2r As G2dPunto
        p2r = New G2dPunto
        ' Any positive count, one point or two, counts as an intersection.
        If G2d.IntersecaSegmentoRaggio(p0, p1, Me.m_p, Me.m_v, p1r, p2r) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica l'intersezione tra il raggio e un segmento di linea suggeriti
    ''' ritorna gli eventuali punti di intersezione
    ''' </summary>
    ''' <param name="p0">primo punto di estremità del segmento</param>
    ''' <param name="p1">secondo punto di estremità del segmento</param>
    ''' <param name="ip">oggetto Intersezione prove utilizzato a scopo di ritorno</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function Interseca( _
        p0 As G2dPunto, _
        p1 As G2dPunto, _
        ip As G2dInsPunti _
    ) As Integer Implements IG2dLinea.Interseca
        Dim p1r As G2dPunto
        p1r = New G2dPunto
        Dim p2r As G2dPunto
        p2r = New G2dPunto
        Dim res As Integer
        res = G2d.IntersecaSegmentoRaggio(p0, p1, Me.m_p, Me.m_v, p1r, p2r)
        ' A count of 1 adds p1r, and a count of 2 adds p1r then p2r. Any other code adds nothing
        ' and is returned unchanged.
        Select Case res
            Case 1
                ip.Aggiungi(p1r)
            Case 2
                ip.Aggiungi(p1r)
                ip.Aggiungi(p2r)
        End Select
        Interseca = res
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica l'intersezione tra la linea e un altro raggio
    ''' </summary>
    ''' <param name="pr">punto base dell'altro raggio</param>
    ''' <param name="vr">direzione dell'altro raggio</param>
    ''' <param name="rag">Se omesso o false vengono verificati i punti di intersezione reali
    ''' indipendentemente dalla loro collocazione nel raggio (tra principio e fine).
    ''' Se true vengono eslusi i punti di intersezione più esterni agli estremi</param>
    ''' <returns>True se si intersecano</returns>
    ''' -----------------------------------------------------------------------------------
    Public Function Interseca( _
        pr As G2dPunto, _
        vr As G2dVettore, _
        Optional rag As Boolean = False _
    ) As Boolean Implements IG2dLinea.Interseca
        Dim p As G2dPunto
        p = New G2dPunto
        ' When rag is True the other line is treated as a ray too. When it is False the other line
        ' is unbounded, so only this ray's origin limits the result.
        If rag Then
            If G2d.IntersecaRaggi(pr, vr, Me.m_p, Me.m_v, p) > 0 Then
                Return True
            Else
                Return False
            End If
        Else
            If G2d.IntersecaRaggioRetta(Me.m_p, Me.m_v, pr, vr, p) > 0 Then
                Return True
            Else
                Return False
            End If
        End If
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica l'intersezione del raggio con un'altra retta e ritorna il punto trovato
    ''' </summary>
    ''' <param name="pr">Punto base dell'altra retta</param>
    ''' <param name="vr">Vettore direzione dell'altra retta</param>
    ''' <param name="ip">Intersezioni trovate</param>
    ''' <param name="rag">Se omesso o false vengono verificati i punti di intersezione reali
    ''' indipendentemente dalla loro collocazione nel raggio (tra principio e fine).
    ''' Se true vengono eslusi i punti di intersezione più esterni agli estremi</param>
    ''' <returns>Numero di intersezioni trovate (0 se non ci sono)</returns>
    ''' <remarks></remarks>
    Public Function Interseca( _
        pr As G2dPunto, _
        vr As G2dVettore, _
        ip As G2dInsPunti, _
        Optional rag As Boolean = False _
    ) As Integer Implements IG2dLinea.Interseca
        Dim p As G2dPunto
        p = New G2dPunto
        Dim res As Integer
        ' In ray mode, codes 3 and 4 each stand for a single shared origin, so they are rewritten
        ' to 1 after adding Me.m_p or pr. Code 2 adds both origins. The value returned therefore
        ' equals the number of points added to ip.
        If rag Then
            res = G2d.IntersecaRaggi(Me.m_p, Me.m_v, pr, vr, p)
            Select Case res
                Case 1 : ip.Aggiungi(p)
                Case 2 : ip.Aggiungi(Me.m_p) : ip.Aggiungi(pr)
                Case 3 : res = 1 : ip.Aggiungi(Me.m_p)
                Case 4 : res = 1 : ip.Aggiungi(pr)
            End Select
        Else
            ' In line mode, code 2 adds the other line's point first and then this origin, which
            ' is the reverse of the order used in ray mode.
            res = G2d.IntersecaRaggioRetta(Me.m_p, Me.m_v, pr, vr, p)
            Select Case res
                Case 1 : ip.Aggiungi(p)
                Case 2 : ip.Aggiungi(pr) : ip.Aggiungi(Me.m_p)
            End Select
        End If
        Return res
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica l'intersezione tra il raggio e un arco di circonferenza
    ''' </summary>
    ''' <param name="c">punto centrale</param>
    ''' <param name="p0">punto iniziale dell'arco</param>
    ''' <param name="p1">punto finale dell'arco</param>
    ''' <returns>True se si intersecano</returns>
    ''' <remarks></remarks>
    Public Function Interseca( _
        c As G2dPunto, p0 As G2dPunto, p1 As G2dPunto _
    ) As Boolean Implements IG2dLinea.Interseca
        Dim p1r As G2dPunto
        p1r = New G2dPunto
        Dim p2r As G2dPunto
        p2r = New G2dPunto
        ' A positive count from the helper means at least one point in common with the arc from p0
        ' to p1.
        If G2d.IntersecaRaggioArco(Me.m_p, Me.m_v, c, p0, p1, p1r, p2r) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica l'intersezione tra il raggio e un arco di circonferenza. Ritorna
    ''' eventualmente punti di intersezione trovati.
    ''' </summary>
    ''' <param name="c">punto centrale</param>
    ''' <param name="p0">punto iniziale dell'arco</param>
    ''' <param name="p1">punto finale dell'arco</param>
    ''' <param name="ip">oggetto intersezione prove</param>
    ''' <returns>Numero di intersezioni trovate (0 se non ci sono)</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function Interseca( _
        c As G2dPunto, p0 As G2dPunto, p1 As G2dPunto, ip As G2dInsPunti _
    ) As Integer Implements IG2dLinea.Interseca
        Dim p1r As G2dPunto
        p1r = New G2dPunto
        Dim p2r As G2dPunto
        p2r = New G2dPunto
        Dim res As Integer
        res = G2d.IntersecaRaggioArco(Me.m_p, Me.m_v, c, p0, p1, p1r, p2r)
        ' Same mapping as the segment case: a count of 1 adds p1r, and a count of 2 adds p1r then
        ' p2r.
        Select Case res
            Case 1 : ip.Aggiungi(p1r)
            Case 2 : ip.Aggiungi(p1r) : ip.Aggiungi(p2r)
        End Select
        Return res
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica l'intersezione tra il raggio e una linea suggerita.
    ''' Legge la proprietà rag della linea suggerita se applicabile e assume la relativa modalità
    ''' </summary>
    ''' <param name="lin">linea da considerare</param>
    ''' <returns>True se si intersecano</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function Interseca(lin As IG2dLinea) As Boolean Implements IG2dLinea.Interseca
        ' This ray is passed to lin as origin and direction with rag set to True, so lin evaluates
        ' it as a ray and not as a full line.
        Interseca = lin.Interseca(Me.m_p, Me.m_v, True)
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica l'intersezione tra il raggio e una linea suggerita e ritorna gli eventuali
    ''' punti trovati.
    ''' Legge la proprietà rag della linea suggerita se applicabile e assume la relativa modalità
    ''' </summary>
    ''' <param name="lin">linea da considerare</param>
    ''' <param name="ip">oggetto intersezione prove</param>
    ''' <returns>Numero di intersezioni trovate (0 se non ci sono)</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function Interseca( _
        lin As IG2dLinea, ip As G2dInsPunti _
    ) As Integer Implements IG2dLinea.Interseca
        ' Same call as the boolean overload, with lin adding the points it finds to ip.
        Return lin.Interseca(Me.m_p, Me.m_v, ip, True)
    End Function
#End Region

#Region "Copia, Clono, Confronto"
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.Clone()
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Clona il raggio
    ''' </summary>
    ''' <returns>Raggio clonato</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function Clone() As G2dRaggio
        ' MemberwiseClone copies the two fields as they stand; no separate copy of the point or
        ' vector is made here.
        Clone = DirectCast(Me.MemberwiseClone, G2dRaggio)
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Confronta il raggio con un altro
    ''' </summary>
    ''' <param name="obj">oggetto Raggio che funge da riferimento </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Nothing, and objects of any other type, are never equal to a ray.
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is G2dRaggio Then Return False
        Dim ref As G2dRaggio
        Dim res As Boolean
        ref = CType(obj, G2dRaggio)
        ' Two rays are equal only when both origin and direction match. The same half-line with a
        ' scaled direction therefore compares as different.
        res = Me.m_p.Equals(ref.m_p) AndAlso _
              Me.m_v.Equals(ref.m_v)
        Return res
    End Function

    Public Shared Operator =(ByVal a As G2dRaggio, ByVal b As G2dRaggio) As Boolean
        ' With a Nothing left operand the result is True only when the right operand is also
        ' Nothing. As a result, Nothing <> Nothing yields False.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As G2dRaggio, ByVal b As G2dRaggio) As Boolean
        ' Defined as the negation of =, so it inherits the same rule for Nothing.
        Return Not (a = b)
    End Operator

#End Region

#Region "Serializzazione in Xml"
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Converte l'oggetto in xml.
    ''' </summary>
    ''' <param name="wrt">scrittore xml su cui scrivere l'oggetto</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Overloads Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' The origin is written before the direction. ConvertiDaXml reads the two children in this
        ' same order, so the two methods must change together.
        wrt.WriteStartElement("G2dRaggio", ns_uri)
        ' The version written here must match the only value ConvertiDaXml accepts.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        Me.m_p.ConvertiInXml(wrt, ns_uri)
        Me.m_v.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub

    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Converte l'oggetto da xml.
    ''' </summary>
    ''' <param name="rdr">lettore xml da cui leggere l'oggetto</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Overloads Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' controllo di essere posizionati sul nodo corretto
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "G2dRaggio" Then Throw New ErrXmlConvNomeElementoException("G2dRaggio", rdr.LocalName)
        ' controllo della versione del formato
        If rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione" Then
            ' versione must be the first attribute and must equal "1.0". Any other value, or a
            ' different first attribute, throws.
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("G2dRaggio", rdr.Value)
        Else
            Throw New ErrXmlConvAttributoMancanteException("G2dRaggio", "versione")
        End If
        ' Moves back from the attribute to the element, so Depth below is measured from the
        ' element itself.
        rdr.MoveToElement()

        Dim livello_partenza As Integer = rdr.Depth
        rdr.Read() ' alla prima chiamata dovrebbe leggere il prossimo nodo
        ' An element with no child nodes leaves the current origin and direction unchanged.
        If rdr.Depth <= livello_partenza Then Exit Sub
        Do
            If rdr.NodeType = XmlNodeType.Element Then
                ' Children are taken by position: the first element found fills the origin and the
                ' next one fills the direction.
                Me.m_p.ConvertiDaXml(rdr, ns_uri)
                Do Until rdr.NodeType = XmlNodeType.Element
                    rdr.Read()
                    ' If the parent element closes before a second element appears, the method
                    ' returns with only the origin updated.
                    If rdr.Depth <= livello_partenza Then Exit Sub
                Loop
                Me.m_v.ConvertiDaXml(rdr, ns_uri)
                ' Moves the reader past the rest of this element so the caller continues after it.
                Call XmlConv.XmlEsciDaElemento(rdr, livello_partenza)
                Exit Do
            End If
            rdr.Read()
        Loop Until rdr.Depth <= livello_partenza
    End Sub
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Genera il nome dell'elemento Xml così come verrà salvato, includendo il prefisso 
    ''' del namespace, se assegnato.
    ''' </summary>
    ''' <param name="ns_prefix">Prefisso del name space</param>
    ''' <returns>Nome Elemento</returns>
    ''' -----------------------------------------------------------------------------------
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' A null or empty prefix gives the bare name; otherwise the result is "prefix:G2dRaggio".
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "G2dRaggio"
        Else
            Return ns_prefix & ":" & "G2dRaggio"
        End If
    End Function
#End Region

End Class
