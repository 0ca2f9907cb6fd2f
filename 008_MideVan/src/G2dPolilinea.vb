Option Strict On
Option Explicit On

Imports System.Math
Imports System.Xml

#Region "Polilinea"

''' <summary>Polilinea nel piano</summary>
<Serializable()> _
Public NotInheritable Class G2dPolilinea
   Implements IG2dLinea, Generic.IEnumerable(Of G2dPunto), ICollection(Of G2dPunto), IList(Of G2dPunto), IXmlConvertibile


#Region " Dati membro privati "

   ''' <summary>Insieme punti</summary>
   Private m_v As G2dInsPunti

#End Region


#Region " Creazione "

   ''' <summary>Crea una polilinea che rappresenta un lato di un diagramma lineare</summary>
   ''' <param name="p0">Inizio asse</param>
   ''' <param name="p1">Fine asse</param>
   ''' <param name="v0">Primo valore</param>
   ''' <param name="v1">Ultimo valore</param>
   ''' <param name="h">Valore da raffigurare</param>
   ''' <param name="allv">Allineamento verticale dell'asse X rispetto al valore h</param>
   Public Shared Function DiagrammaLineare(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                                           ByVal v0 As Double, ByVal v1 As Double, _
                                           ByVal h As Double, ByVal allv As G2d.AllinVert) As G2dPolilinea
      Dim p00 As G2dPunto, p10 As G2dPunto, vx As G2dVettore
      ' Returns Nothing when PuntiSuDiagramma fails.
      If Not G2d.PuntiSuDiagramma(p0, p1, v0, v1, h, allv, vx, p00, p10) Then Return Nothing
      Dim pl As New G2dPolilinea(2)
      pl(0) = p10
      pl(1) = p00
      DiagrammaLineare = pl
   End Function


   ''' <summary>Crea una polilinea che rappresenta un range di valori di un diagramma lineare</summary>
   ''' <param name="p0">Inizio asse</param>
   ''' <param name="p1">Fine asse</param>
   ''' <param name="x">Ascisse valore (unità relative rispetto al diagramma)</param>
   ''' <param name="v">Valori (unità reali)</param>
   ''' <param name="h">Altezza massimo diagramma</param>
   ''' <param name="inv">Inversione direzione diagramma</param>
   ''' <param name="allv">Allineamento verticale dell'asse X rispetto al diagramma</param>
   Public Shared Function DiagrammaLineare(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                                           ByVal x As IList(Of Double), ByVal v As IList(Of Double), _
                                           ByVal h As Double, ByVal inv As Boolean, ByVal allv As G2d.AllinVert) As G2dPolilinea
      ' Only the first min(x.Count, v.Count) pairs are used; extra entries in the longer list
      ' are ignored.
      Dim n As Integer = Math.Min(x.Count, v.Count)
      DiagrammaLineare = New G2dPolilinea(n)
      Dim vx As G2dVettore
      ' PuntiSuDiagramma fills the preallocated polyline in place. On failure Nothing is
      ' returned instead of a partly filled polyline.
      If Not G2d.PuntiSuDiagramma(p0, p1, x, v, h, inv, allv, vx, DiagrammaLineare) Then Return Nothing
   End Function


   ''' <summary>Crea una polilinea che rappresenta un range di valori di un diagramma lineare</summary>
   ''' <param name="p0">Inizio asse</param>
   ''' <param name="p1">Fine asse</param>
   ''' <param name="x">Ascisse valore (unità relative rispetto al diagramma)</param>
   ''' <param name="v">Valori (unità reali)</param>
   ''' <param name="cvp">Coefficiente per valori positivi</param>
   ''' <param name="cvn">Coefficiente per valori negativi</param>
   ''' <param name="allv">Allineamento verticale dell'asse X rispetto al diagramma</param>
   Public Shared Function DiagrammaLineare(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                                           ByVal x As IList(Of Double), ByVal v As IList(Of Double), _
                                           ByVal cvp As Double, ByVal cvn As Double, _
                                           ByVal allv As G2d.AllinVert) As G2dPolilinea
      ' Same pairing rule as above: the shorter of x and v sets the vertex count.
      Dim n As Integer = Math.Min(x.Count, v.Count)
      DiagrammaLineare = New G2dPolilinea(n)
      Dim vx As G2dVettore
      If Not G2d.PuntiSuDiagramma(p0, p1, x, v, cvp, cvn, allv, vx, DiagrammaLineare) Then Return Nothing
   End Function

   ''' <summary>Costruttore</summary>
   Public Sub New()
      m_v = New G2dInsPunti()
   End Sub

   ''' <summary>Costruttore</summary>
   ''' <param name="n">Capacità iniziale</param>
   Public Sub New(ByVal n As Integer)
      ' Fills n vertices with G2dPunto.Zero. The builders in this class then assign indices
      ' 0..n-1 directly, so they rely on n vertices existing.
      m_v = New G2dInsPunti(n, G2dPunto.Zero)
   End Sub

   ''' <summary>Costruttore</summary>
   ''' <param name="v">Vettore di punti</param>
   Public Sub New(ByVal v() As G2dPunto)
      m_v = New G2dInsPunti(v)
   End Sub

   ''' <summary>Costruttore</summary>
   ''' <param name="v">Vettore di punti</param>
   ''' <param name="i">Inidice di partenza dal vettore per assegnare i vertici</param>
   ''' <param name="n">Numero di vertici da assegnare</param>
   Public Sub New(ByVal v() As G2dPunto, ByVal i As Integer, ByVal n As Integer)
      m_v = New G2dInsPunti(v, i, n)
   End Sub

   ''' <summary>Costruttore</summary>
   ''' <param name="l">Lista di punti</param>
   Public Sub New(ByVal l As IList(Of G2dPunto))
      m_v = New G2dInsPunti(l)
   End Sub

#End Region


#Region " Accesso informazioni "

   ''' <summary>Vertice i-esimo</summary>
   ''' <param name="i">Indice</param>
   Default Public Property Vertice(ByVal i As Integer) As G2dPunto
      Get
         Vertice = m_v(i)
      End Get
      Set(ByVal v As G2dPunto)
         m_v(i) = v
      End Set
   End Property

   ''' <summary>Numero vertici della polilinea</summary>
   Public ReadOnly Property NumVertici() As Integer
      Get
         NumVertici = m_v.Numero
      End Get
   End Property

#End Region


#Region " Modifica "

   ''' <summary>Svuota l'insieme</summary>
   Public Sub Svuota()
      m_v.Svuota()
   End Sub

   ''' <summary>Imposta il vertice i-esimo</summary>
   ''' <param name="i">Indice</param>
   ''' <param name="x">Coordinata X nuovo vertice</param>
   ''' <param name="y">Coordinata Y nuovo vertice</param>
   Public Sub Imposta(ByVal i As Integer, ByVal x As Double, ByVal y As Double)
      Vertice(i) = New G2dPunto(x, y)
   End Sub

   ''' <summary>Imposta il vertice i-esimo</summary>
   ''' <param name="i">Indice</param>
   ''' <param name="p">Nuovo vertice</param>
   Public Sub Imposta(ByVal i As Integer, ByVal p As G2dPunto)
      Vertice(i) = p
   End Sub

   ''' <summary>Aggiunge un vertice alla polilinea</summary>
   ''' <param name="x">Coordinata X vertice</param>
   ''' <param name="y">Coordinata Y vertice</param>
   Public Sub Aggiungi(ByVal x As Double, ByVal y As Double)
      m_v.Aggiungi(New G2dPunto(x, y))
   End Sub

   ''' <summary>Aggiunge un vertice alla polilinea</summary>
   ''' <param name="p">Vertice</param>
   Public Sub Aggiungi(ByVal p As G2dPunto)
      m_v.Aggiungi(p)
   End Sub

   ''' <summary>Aggiunge una collezione di vertici alla polilinea</summary>
   ''' <param name="c">Collezione</param>
   Public Sub Aggiungi(ByVal c As ICollection(Of G2dPunto))
      m_v.Aggiungi(c)
   End Sub

   ''' <summary>Inserisce un vertice in una certa posizione della polilinea</summary>
   ''' <param name="x">Coordinata X vertice</param>
   ''' <param name="y">Coordinata Y vertice</param>
   ''' <param name="i">Indice di inserimento</param>
   Public Sub Inserisci(ByVal x As Double, ByVal y As Double, ByVal i As Integer)
      m_v.Inserisci(New G2dPunto(x, y), i)
   End Sub

   ''' <summary>Inserisce un vertice in una certa posizione della polilinea</summary>
   ''' <param name="p">Vertice</param>
   ''' <param name="i">Indice di inserimento</param>
   Public Sub Inserisci(ByVal p As G2dPunto, ByVal i As Integer)
      m_v.Inserisci(p, i)
   End Sub

   ''' <summary>Inserisce una collezione di vertici in una certa posizione della polilinea</summary>
   ''' <param name="c">Collezione di vertici</param>
   ''' <param name="i">Indice di inserimento</param>
   Public Sub Inserisci(ByVal c As ICollection(Of G2dPunto), ByVal i As Integer)
      m_v.Inserisci(c, i)
   End Sub

   ''' <summary>Rimuove l'ultimo vertice</summary>
   Public Sub Rimuovi()
      m_v.Rimuovi()
   End Sub

   ''' <summary>Elimina un vertice dalla polilinea</summary>
   ''' <param name="i">Indice vertice da eliminare</param>
   Public Sub Elimina(ByVal i As Integer)
      m_v.Elimina(i)
   End Sub

   ''' <summary>Taglia la polilinea col segmento e restituisce la o le polilinee alla sinistra del segmento</summary>
   ''' <param name="p0">Inizio segmento</param>
   ''' <param name="p1">Fine segmento</param>
   Public Function Taglia(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As G2dPolilinea()
      Dim ar As New ArrayList()
      ' An empty polyline gives an empty array.
      If m_v.Numero <= 0 Then Return New G2dPolilinea() {}
      Dim numint As Integer
      Dim pint0 As G2dPunto, pint1 As G2dPunto
      Dim pini As G2dPunto = m_v(0)
      Dim pl As G2dPolilinea
      Dim sini As Integer = 0
      ' Example with vertices v0..v3 and one crossing q on side 1: the pieces are (v0, v1, q)
      ' and (q, v2, v3).
      For i As Integer = 0 To m_v.Numero - 2
         ' Only a single-point crossing cuts. A two-point overlap along a collinear side is
         ' ignored. If a crossing through a shared vertex is reported again by the next side,
         ' that piece has zero length and is dropped.
         numint = G2d.IntersecaSegmenti(p0, p1, m_v(i), m_v(i + 1), pint0, pint1)
         If numint = 1 Then
            pl = CreaPolilineaDaTaglio(sini, pini, i, pint0)
            If pl IsNot Nothing Then ar.Add(pl)
            pini = pint0
            ' When the cut lands exactly on the side's end vertex, the next piece starts at
            ' side i+1. CreaPolilineaDaTaglio copies the vertices from sini+1 onward, so with
            ' sini = i that vertex would follow pini a second time. Otherwise side i still
            ' holds the rest of its own segment.
            If pint0.Equals(m_v(i + 1)) Then
               sini = i + 1
            Else
               sini = i
            End If
         End If
      Next
      ' The tail from the last cut to the final vertex is added only after at least one cut, so
      ' a polyline the segment does not cross yields an empty array, not a copy of itself.
      ' There is no tail when the last cut falls on the final vertex, because sini then equals
      ' the vertex count minus 1.
      If ar.Count > 0 And sini < m_v.Numero - 1 Then
         pl = CreaPolilineaDaTaglio(sini, pini, m_v.Numero - 2, m_v(m_v.Numero - 1))
         If pl IsNot Nothing Then ar.Add(pl)
      End If
      Dim tg(ar.Count - 1) As G2dPolilinea
      For i As Integer = 0 To ar.Count - 1
         tg(i) = CType(ar(i), G2dPolilinea)
      Next
      Taglia = tg
   End Function

   ''' <summary>Taglia la polilinea con la linea e restituisce le polilinee alla sinistra delle intersezioni della linea con la polilinea</summary>
   ''' <param name="lin">Linea</param>
   Public Function Taglia(ByVal lin As IG2dLinea) As G2dPolilinea()
      Dim ar As New ArrayList(), ipini As New G2dInsPunti()
      If m_v.Numero <= 0 Then Return New G2dPolilinea() {}
      Dim numint As Integer
      Dim pini As G2dPunto = m_v(0)
      Dim pl As G2dPolilinea
      Dim sini As Integer = 0
      For i As Integer = 0 To m_v.Numero - 2
         ipini.Svuota()
         numint = lin.Interseca(m_v(i), m_v(i + 1), ipini)
         ' Several crossings on one side are ordered by distance from the side's start, so
         ' consecutive pieces follow the polyline direction.
         If numint > 1 Then ipini.OrdinaDistanzaCres(m_v(i))
         For j As Integer = 0 To numint - 1
            pl = CreaPolilineaDaTaglio(sini, pini, i, ipini(j))
            ' After the first crossing on a side, later pieces on that side are two-point
            ' segments between successive crossings (sini = sint = i).
            sini = i
            pini = ipini(j)
            If pl IsNot Nothing Then ar.Add(pl)
         Next
         If numint > 0 Then
            ' As in the segment cut, a last crossing on the end vertex moves the start to the
            ' next side so that vertex is not duplicated.
            If ipini(numint - 1).Equals(m_v(i + 1)) Then sini = i + 1
         End If
      Next
      ' Same tail rule as the segment cut: with no crossing the result is an empty array.
      If ar.Count > 0 And sini < m_v.Numero - 1 Then
         pl = CreaPolilineaDaTaglio(sini, pini, m_v.Numero - 2, m_v(m_v.Numero - 1))
         If pl IsNot Nothing Then ar.Add(pl)
      End If
      Dim tg(ar.Count - 1) As G2dPolilinea
      For i As Integer = 0 To ar.Count - 1
         tg(i) = CType(ar(i), G2dPolilinea)
      Next
      Taglia = tg
   End Function


   ''' <summary>Spezza la polilinea nell'intersezione col segmento</summary>
   Public Sub Spezza(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto)
      Dim i As Integer
      Dim ip0 As G2dPunto, ip1 As G2dPunto
      Dim n As Integer, d0, d1 As Double
      ' The vertex count is reread on every pass because insertions grow the list; i starts at
      ' the default 0.
      Do While (i < m_v.Numero - 1)
         n = G2d.IntersecaSegmenti(p0, p1, m_v(i), m_v(i + 1), ip0, ip1)
         If n = 1 Then
            ' Together with the step at the end of the loop, this skips both sub-sides created
            ' by the insertion, so they are not tested against the segment again.
            m_v.Inserisci(ip0, i + 1)
            i += 1
         ElseIf n = 2 Then
            d0 = G2d.DistanzaPuntoPunto2(m_v(i), ip0)
            d1 = G2d.DistanzaPuntoPunto2(m_v(i), ip1)
            ' Both points go in at i+1, the farther one first, so the nearer ends up right
            ' after vertex i. Example: d0 < d1 gives v(i), ip0, ip1, v(i+1).
            If d0 < d1 Then
               m_v.Inserisci(ip1, i + 1)
               m_v.Inserisci(ip0, i + 1)
            Else
               m_v.Inserisci(ip0, i + 1)
               m_v.Inserisci(ip1, i + 1)
            End If
            ' Skips the three sub-sides created by the two insertions.
            i += 2
         End If
         i += 1
      Loop
   End Sub

   ''' <summary>Restituisce una polilinea trasportata</summary>
   ''' <param name="l">Lunghezza</param>
   ''' <param name="dx">Direzione</param>
   Public Function Trasportato(ByVal l As Double, ByVal dx As Boolean) As G2dPolilinea
      ' Fewer than 2 vertices gives Nothing.
      If NumVertici < 2 Then Return Nothing
      Trasportato = New G2dPolilinea(NumVertici)
      ' Returns Nothing when TrasportaPunti does not produce every vertex, so a partial result
      ' is never returned.
      If G2d.TrasportaPunti(m_v, Trasportato.m_v, NumVertici, l, dx) <> NumVertici Then Return Nothing
   End Function

   ''' <summary>Cerca il vertice più vicino al punto</summary>
   ''' <param name="p">Punto</param>
   ''' <param name="ind">Indice del vertice più vicino</param>
   ''' <param name="d2">Distanza al quadrato dal vertice più vicino</param>
   Public Sub VerticeVicino(ByVal p As G2dPunto, ByRef ind As Integer, ByRef d2 As Double)
      m_v.PuntoVicino(p, ind, d2)
   End Sub

   ''' <summary>Cerca il lato più vicino al punto</summary>
   ''' <param name="p">Punto</param>
   ''' <param name="ind">Indice del lato più vicino</param>
   ''' <param name="d2">Distanza al quadrato dal lato più vicino</param>
   Public Sub LatoVicino(ByVal p As G2dPunto, ByRef ind As Integer, ByRef d2 As Double)
      ' With fewer than 2 vertices, ind stays -1 and d2 stays Double.MaxValue; callers test ind
      ' for this.
      d2 = Double.MaxValue
      ind = -1
      For i As Integer = 0 To m_v.Numero - 2
         Dim d2i As Double = G2d.DistanzaPuntoSegmento2(p, m_v(i), m_v(i + 1))
         ' The strict comparison keeps the first side when distances tie.
         If d2i < d2 Then ind = i : d2 = d2i
      Next
   End Sub

   ''' <summary>Cerca il lato e il vertice i cui segmenti da p immediatamente precedenti sono i più vicini</summary>
   ''' <param name="p">Punto</param>
   ''' <param name="indl">Indice del lato più vicino</param>
   ''' <param name="indv">Indici del vertice tra quelli del lato che appartiene ad un segmento immediatamente precedente p</param>
   ''' <param name="d2">Distanza al quadrato dal lato più vicino</param>
   Public Sub LatoVicino(ByVal p As G2dPunto, ByRef indl As Integer, ByRef indv As Integer, ByRef d2 As Double)
      LatoVicino(p, indl, d2)
      indv = indl
      If indl >= 0 Then
         ' indv is the nearer endpoint of the nearest side, and on equal distance the start
         ' vertex is kept. With no side, indv is -1 as well.
         If (G2d.DistanzaPuntoPunto2(p, m_v(indl)) > G2d.DistanzaPuntoPunto2(p, m_v(indl + 1))) Then indv = indl + 1
      End If
   End Sub

   ''' <summary>Indice del vertice inferiore destro</summary>
   Public Function VerticeInfDes() As Integer
      Return m_v.PuntoInfDes()
   End Function

   ''' <summary>Indice del vertice inferiore sinistro</summary>
   Public Function VerticeInfSin() As Integer
      Return m_v.PuntoInfSin()
   End Function

   ''' <summary>Indice del vertice superiore destro</summary>
   Public Function VerticeSupDes() As Integer
      Return m_v.PuntoSupDes()
   End Function

   ''' <summary>Indice del vertice superiore sinistro</summary>
   Public Function VerticeSupSin() As Integer
      Return m_v.PuntoSupSin()
   End Function

   ''' <summary>Indice del vertice destro inferiore</summary>
   Public Function VerticeDesInf() As Integer
      Return m_v.PuntoDesInf()
   End Function

   ''' <summary>Indice del vertice sinistro inferiore</summary>
   Public Function VerticeSinInf() As Integer
      Return m_v.PuntoSinInf()
   End Function

   ''' <summary>Indice del vertice destro superiore</summary>
   Public Function VerticeDesSup() As Integer
      Return m_v.PuntoDesSup()
   End Function

   ''' <summary>Indice del vertice sinistro superiore</summary>
   Public Function VerticeSinSup() As Integer
      Return m_v.PuntoSinSup()
   End Function

   ''' <summary>Elimina i vertici eguali consecutivi</summary>
   Public Sub EliminaVerticiConsecutiviUguali()
      m_v.EliminaConsecutiviUguali()
   End Sub

   ''' <summary>Elimina i vertici eguali consecutivi</summary>
   ''' <param name="prec">Precisione relativa</param>
   Public Sub EliminaVerticiConsecutiviUguali(ByVal prec As Double)
      m_v.EliminaConsecutiviUguali(prec)
   End Sub

   ''' <summary>Elimina i vertici allineati</summary>
   Public Sub EliminaVerticiAllineati()
      ' With this default tolerance, only triangles whose area is at or below this tiny value
      ' count as aligned.
      EliminaVerticiAllineati(1.401298464324817E-45)
   End Sub

   ''' <summary>Elimina i vertici allineati</summary>
   ''' <param name="prec">Precisione come area dei triangoli per considerare allineati</param>
   Public Sub EliminaVerticiAllineati(ByVal prec As Double)
      Dim i As Integer = 1
      ' Stops once fewer than 3 vertices remain. The last vertex is never tested, so it always
      ' stays.
      Do While i < m_v.Numero - 1 AndAlso m_v.Numero >= 3
         ' Testing starts at i = 1, so the first vertex is never tested and always stays.
         Dim prv As Integer = i - 1 : If (prv < 0) Then prv = m_v.Numero + prv
         Dim pns As Integer = i + 1 : If (pns > m_v.Numero - 1) Then pns = pns - m_v.Numero
         ' The absolute value makes the test independent of the turn direction.
         Dim a As Double = Abs(G2d.AreaTriangolo2(m_v(prv), m_v(pns), m_v(i)))
         If a <= prec Then
            ' i is not advanced: the vertex that moves into position i is tested against the
            ' same previous vertex.
            m_v.Elimina(i)
         Else
            i += 1
         End If
      Loop
   End Sub

   ''' <summary>Trasla la polilinea</summary>
   Public Sub Trasla(ByVal v As G2dVettore) Implements IG2dFigura.Trasla
      m_v.Trasla(v)
   End Sub

   ''' <summary>Ruota i vertici attorno ad un punto di un angolo teta</summary>
   ''' <param name="teta">Angolo</param>
   ''' <param name="x0">Coordinata X del punto attorno a cui ruotare</param>
   ''' <param name="y0">Coordinata Y del punto attorno a cui ruotare</param>
   Public Sub Ruota(ByVal teta As Double, ByVal x0 As Double, ByVal y0 As Double) Implements IG2dFigura.Ruota
      m_v.Ruota(teta, x0, y0)
   End Sub

   ''' <summary>Trasforma la polilinea mediante una trasformazione 2d</summary>
   ''' <param name="t">Trasformazione 2d</param>
   Public Sub Trasforma(ByVal t As G2dTrasf) Implements IG2dFigura.Trasforma
      m_v.Trasforma(t)
   End Sub

#End Region


#Region " Interfaccia IG2dLinea "

#Region " Proprietà "

   Public ReadOnly Property Limitato() As Boolean Implements IG2dFigura.Limitato
      Get
         ' A polyline is always bounded.
         Limitato = True
      End Get
   End Property

#End Region


#Region " Metodi "

   ''' <summary>Interno contenitore della linea</summary>
   Public Function Limiti() As G2dRett Implements IG2dFigura.Limiti
      Limiti = m_v.Limiti()
   End Function

   ''' <summary>Punto della polilinea corrispondente al parametro t (0 ini., 1 fin.)</summary>
   Public Function Punto(ByVal t As Double) As G2dPunto Implements IG2dLinea.Punto
      ' t is clamped: below 0 gives the first vertex, above 1 the last.
      If t < 0 Then Return m_v(0)
      If t > 1 Then Return m_v(m_v.Numero - 1)
      Dim l As Double = Lunghezza(), d As Double, tpre, tpost As Double
      tpre = 0 : tpost = 0
      For i As Integer = 1 To m_v.Numero - 1
         d = Sqrt(G2d.DistanzaPuntoPunto2(m_v(i - 1), m_v(i)))
         ' Each side covers a share of t proportional to its length. Example: sides of length 3
         ' and 1 give l = 4, so the first side covers t from 0 to 0.75.
         tpost += d / l
         If tpost >= t AndAlso d > 0 Then Return G2d.PuntoMedio(m_v(i - 1), m_v(i), l * (t - tpre) / d)
         tpre = tpost
      Next
      If m_v.Numero > 0 Then Return m_v(m_v.Numero - 1)
   End Function

#End Region


#Region " Ereditari "

   ''' <summary>Numero di punti che definiscono la curva</summary>
   Private ReadOnly Property PcNum() As Integer Implements IG2dLinea.PcNum
      Get
         ' The vertices serve as the defining points of the curve.
         Return NumVertici
      End Get
   End Property

   ''' <summary>i-esimo punto che definisce la curva (0..n-1)</summary>
   Private Property Pc(ByVal i As Integer) As G2dPunto Implements IG2dLinea.PcVal
      Get
         Return Vertice(i)
      End Get
      Set(ByVal pc As G2dPunto)
         Vertice(i) = pc
      End Set
   End Property

#End Region

#End Region


#Region " Proprietà "

   ''' <summary>Restituisce la lunghezza della polilinea</summary>
   Public Function Lunghezza() As Double
      Lunghezza = 0
      ' Sum of the side lengths, 0 with fewer than 2 vertices. Example: (0,0), (3,4), (3,5)
      ' gives 5 + 1 = 6.
      For i As Integer = 1 To m_v.Numero - 1
         Lunghezza += Sqrt(G2d.DistanzaPuntoPunto2(m_v(i - 1), m_v(i)))
      Next
   End Function

   ''' <summary>Restituisce la distanza tra la polilinea e un punto</summary>
   Public Function Distanza(ByVal p As G2dPunto) As Double Implements IG2dLinea.Distanza
      Dim d2 As Double, i As Integer
      LatoVicino(p, i, d2)
      ' With fewer than 2 vertices there is no side, and Double.MaxValue is returned as is, not
      ' square-rooted.
      If i > -1 Then d2 = Sqrt(d2)
      Return d2
   End Function

   ''' <summary>Proietta un punto sulla polilinea</summary>
   Public Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean Implements IG2dLinea.Proietta
      Dim i As Integer, d2 As Double
      LatoVicino(p, i, d2)
      If i > -1 Then
         Return G2d.ProiettaPuntoSuSegmento(m_v(i), m_v(i + 1), p, ppr)
      Else
         ' With fewer than 2 vertices there is no side to project on; ppr gets a clone of p and
         ' the result is False.
         ppr = p.Clone()
         Return False
      End If
   End Function

#End Region


#Region " Intersezione "

   ''' <summary>Interseca la polilinea con un segmento</summary>
   ''' <param name="p0">Primo punto segmento</param>
   ''' <param name="p1">Secondo punto segmento</param>
   Public Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As Boolean Implements IG2dLinea.Interseca
      Dim pi0 As G2dPunto, pi1 As G2dPunto
      For i As Integer = 1 To m_v.Numero - 1
         If G2d.IntersecaSegmenti(p0, p1, m_v(i - 1), m_v(i), pi0, pi1) > 0 Then Return True
      Next
      Return False
   End Function

   ''' <summary>Interseca la polilinea con un segmento</summary>
   ''' <param name="p0">Primo punto segmento</param>
   ''' <param name="p1">Secondo punto segmento</param>
   ''' <param name="ip">Intersezioni</param>
   Public Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti) As Integer Implements IG2dLinea.Interseca
      Dim count As Integer = 0, num As Integer
      Dim pi0 As G2dPunto, pi1 As G2dPunto
      For i As Integer = 1 To m_v.Numero - 1
         num = G2d.IntersecaSegmenti(p0, p1, m_v(i - 1), m_v(i), pi0, pi1)
         Select Case num
            ' num is replaced by the number of points actually added, so count matches the
            ' points put in ip.
            Case 1 : num = AggiungiIntersezione(i - 1, pi0, ip)
            Case 2 : num = AggiungiIntersezione(i - 1, pi0, pi1, ip)
         End Select
         count += num
      Next
      Return count
   End Function

   ''' <summary>Interseca la polilinea con un raggio</summary>
   ''' <param name="pr">Punto iniziale del raggio</param>
   ''' <param name="vr">Direzione del raggio</param>
   Public Function Interseca(ByVal pr As G2dPunto, ByVal vr As G2dVettore, Optional ByVal rag As Boolean = False) As Boolean Implements IG2dLinea.Interseca
      Dim pi0 As G2dPunto, pi1 As G2dPunto
      ' With rag the half-line from pr is used; otherwise the whole line through pr along vr is
      ' used.
      If rag Then
         For i As Integer = 1 To m_v.Numero - 1
            If G2d.IntersecaSegmentoRaggio(m_v(i - 1), m_v(i), pr, vr, pi0, pi1) > 0 Then Return True
         Next
      Else
         For i As Integer = 1 To m_v.Numero - 1
            If G2d.IntersecaSegmentoRetta(m_v(i - 1), m_v(i), pr, vr, pi0) > 0 Then Return True
         Next
      End If
      Return False
   End Function

   ''' <summary>Interseca la polilinea con un raggio</summary>
   ''' <param name="pr">Punto iniziale del raggio</param>
   ''' <param name="vr">Direzione del raggio</param>
   ''' <param name="ip">Intersezioni</param>
   Public Function Interseca(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal ip As G2dInsPunti, Optional ByVal rag As Boolean = False) As Integer Implements IG2dLinea.Interseca
      Dim count As Integer = 0, num As Integer
      Dim pi0 As G2dPunto, pi1 As G2dPunto

      If rag Then
         For i As Integer = 1 To m_v.Numero - 1
            num = G2d.IntersecaSegmentoRaggio(m_v(i - 1), m_v(i), pr, vr, pi0, pi1)
            Select Case num
               Case 1 : num = AggiungiIntersezione(i - 1, pi0, ip)
               Case 2 : num = AggiungiIntersezione(i - 1, pi0, pi1, ip)
            End Select
            count += num
         Next
      Else
         For i As Integer = 1 To m_v.Numero - 1
            num = G2d.IntersecaSegmentoRetta(m_v(i - 1), m_v(i), pr, vr, pi0)
            Select Case num
               Case 1 : num = AggiungiIntersezione(i - 1, pi0, ip)
               Case 2
                  If i <> m_v.Numero - 1 Then ' aggiunge solo l'inizio del segmento, l'altro vertice sarà certamente ripetuto
                     ip.Aggiungi(m_v(i - 1))
                     num = 1
                  Else
                     ip.Aggiungi(m_v(i - 1))                 ' aggiunge entrambi i vertici, in quanto l'ultimo potrebbe non essere ripetuto
                     ip.Aggiungi(m_v(i))
                  End If
            End Select
            count += num
         Next
      End If
      Return count
   End Function

   ''' <summary>Interseca la polilinea con un arco</summary>
   ''' <param name="c">Centro arco</param>
   ''' <param name="p0">Punto primo estremo arco</param>
   ''' <param name="p1">Punto secondo estremo arco</param>
   Public Function Interseca(ByVal c As G2dPunto, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As Boolean Implements IG2dLinea.Interseca
      Dim pi0 As G2dPunto, pi1 As G2dPunto
      For i As Integer = 1 To m_v.Numero - 1
         If G2d.IntersecaSegmentoArco(m_v(i - 1), m_v(i), c, p0, p1, pi0, pi1) > 0 Then Return True
      Next
      Return False
   End Function

   ''' <summary>Interseca la polilinea con un arco</summary>
   ''' <param name="c">Centro arco</param>
   ''' <param name="p0">Punto primo estremo arco</param>
   ''' <param name="p1">Punto secondo estremo arco</param>
   ''' <param name="ip">Intersezioni</param>
   Public Function Interseca(ByVal c As G2dPunto, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti) As Integer Implements IG2dLinea.Interseca
      Dim count As Integer = 0, num As Integer
      Dim pi0 As G2dPunto, pi1 As G2dPunto
      For i As Integer = 1 To m_v.Numero - 1
         num = G2d.IntersecaSegmentoArco(m_v(i - 1), m_v(i), c, p0, p1, pi0, pi1)
         Select Case num
            Case 1 : num = AggiungiIntersezione(i - 1, pi0, ip)
            Case 2 : num = AggiungiIntersezione(i - 1, pi0, pi1, ip)
         End Select
         count += num
      Next
      Return count
   End Function

   ''' <summary>Interseca la polilinea con un'altra linea</summary>
   Public Function Interseca(ByVal lin As IG2dLinea) As Boolean Implements IG2dLinea.Interseca
      For i As Integer = 1 To m_v.Numero - 1
         ' Returns at the first side that lin crosses.
         If lin.Interseca(m_v(i - 1), m_v(i)) Then Return True
      Next
      Return False
   End Function

   ''' <summary>Interseca la polilinea con un'altra linea</summary>
   Public Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer Implements IG2dLinea.Interseca
      Dim count As Integer = 0
      Dim num As Integer, i0 As Integer
      For i As Integer = 1 To m_v.Numero - 1
         num = lin.Interseca(m_v(i - 1), m_v(i), ip)
         If i <> m_v.Numero - 1 Then
            ' Cancella eventuale vertice ripetuto
            i0 = Math.Max(ip.Numero - num, 0)
            Do While i0 < ip.Numero
               If m_v(i).Equals(ip(i0)) Then
                  ip.Elimina(i0)
                  num -= 1
               Else
                  i0 += 1
               End If
            Loop
         End If
         count += num
      Next
      Return count
   End Function

   ''' <summary>Aggiunge l'intersezione p all'insieme ip, soltanto se e' la prima intersezione o comunque diversa dal punto precedente</summary>
   Private Function AggiungiIntersezione(ByVal i As Integer, ByVal pi0 As G2dPunto, ByVal ip As G2dInsPunti) As Integer
      ' A hit on the end vertex of any side but the last is skipped, because the following side
      ' begins at that vertex. A crossing through a shared vertex is thus counted once. Returns
      ' the number of points added.
      If i <> m_v.Numero - 2 AndAlso pi0.Equals(m_v(i + 1)) Then Return 0
      ip.Aggiungi(pi0) : Return 1
   End Function

   ''' <summary>Aggiunge le intersezioni pi0 e pi1 della polilinea all'insieme ip, soltanto se e' la prima intersezione o comunque diversa dal punto precedente</summary>
   Private Function AggiungiIntersezione(ByVal i As Integer, ByVal pi0 As G2dPunto, ByVal pi1 As G2dPunto, ByVal ip As G2dInsPunti) As Integer
      Dim ipc As Integer = 2
      ' Two distinct points are each checked against the end vertex, and coincident points are
      ' added at most once. The return value is how many went into ip, which the callers add to
      ' their count.
      If Not pi0.Equals(pi1) Then
         If i = m_v.Numero - 2 OrElse Not pi0.Equals(m_v(i + 1)) Then
            ip.Aggiungi(pi0)
         Else
            ipc = ipc - 1
         End If
         If i = m_v.Numero - 2 OrElse Not pi1.Equals(m_v(i + 1)) Then
            ip.Aggiungi(pi1)
         Else
            ipc = ipc - 1
         End If
      Else
         If i = m_v.Numero - 2 OrElse Not pi0.Equals(m_v(i + 1)) Then
            ip.Aggiungi(pi0) : ipc = 1         ' 1 - Pi0 aggiunto
         Else
            ipc = 0                           ' 0 - Nessun punto aggiunto
         End If
      End If
      Return ipc
   End Function

   ''' <summary>Crea una polilinea da taglio della polilinea corrente</summary>
   Private Function CreaPolilineaDaTaglio(ByVal sini As Integer, ByVal pini As G2dPunto, ByVal sint As Integer, ByVal pint As G2dPunto) As G2dPolilinea
      ' Returns Nothing for a reversed range or a zero-length piece; callers skip Nothing.
      If sini > sint OrElse pini.Equals(pint) Then Return Nothing
      Dim pl As G2dPolilinea
      If sini = sint Then
         pl = New G2dPolilinea(2)
         pl(0) = pini
         pl(1) = pint
      Else
         ' The vertices are pini, then the original vertices sini+1..sint, then pint. Example:
         ' sini = 1, sint = 3 gives 4 vertices: pini, v2, v3, pint.
         pl = New G2dPolilinea(2 + sint - sini)
         pl(0) = pini
         pl(pl.NumVertici - 1) = pint
         For i As Integer = 0 To pl.NumVertici - 3
            pl(1 + i) = m_v(sini + 1 + i)
         Next
      End If
      Return pl
   End Function

#End Region


#Region " Clone - Uguaglianza - Altre funzioni pubbliche "

   ''' <summary>Crea una copia dell'oggetto</summary>
   Private Function Clonea() As Object Implements ICloneable.Clone
      Return Clone()
   End Function

   ''' <summary>Crea una copia dell'oggetto</summary>
   Public Function Clone() As G2dPolilinea
      Clone = CType(MemberwiseClone(), G2dPolilinea)
      ' MemberwiseClone copies only the reference to m_v. Replacing it with m_v.Clone() gives
      ' the copy its own vertex set instead of the original's.
      Clone.m_v = m_v.Clone()
   End Function

   ''' <summary>Uguaglianza tra oggetti</summary>
   Public Overrides Function Equals(ByVal obj As Object) As Boolean
      If obj Is Nothing Then Return False
      If Not TypeOf obj Is G2dPolilinea Then Return False
      Dim p As G2dPolilinea = CType(obj, G2dPolilinea)

      ' Equality is decided by the two vertex sets through their own Equals.
      If Not Object.Equals(m_v, p.m_v) Then Return False
      Return True
   End Function

   ''' <summary>Uguaglianza tra oggetti</summary>
   Public Shared Operator =(ByVal a As G2dPolilinea, ByVal b As G2dPolilinea) As Boolean
      ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is False.
      If a Is Nothing Then Return b Is Nothing
      Return a.Equals(b)
   End Operator

   ''' <summary>Disuguaglianza tra oggetti</summary>
   Public Shared Operator <>(ByVal a As G2dPolilinea, ByVal b As G2dPolilinea) As Boolean
      Return Not a = b
   End Operator

#End Region


#Region " Conversione Xml "

   ''' <summary>
   ''' Converte in xml
   ''' </summary>
   Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      wrt.WriteStartElement("G2dPolilinea", ns_uri)
      ' The version written here must match the "1.0" that ConvertiDaXml checks, or reading
      ' back throws.
      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      m_v.ConvertiInXml(wrt, ns_uri)

      wrt.WriteEndElement()
   End Sub


   ''' <summary>
   ''' Converte da xml
   ''' </summary>
   Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "G2dPolilinea" Then Throw New ErrXmlConvNomeElementoException("G2dPolilinea", rdr.LocalName)

      ' versione must be the first attribute. If another attribute comes first, the
      ' missing-attribute error is thrown even when versione is present.
      If rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione" Then
         If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("G2dPolilinea", rdr.Value)
      Else
         Throw New ErrXmlConvAttributoMancanteException("G2dPolilinea", "versione")
      End If
      ' Returns to the element node so that Depth refers to the element itself.
      rdr.MoveToElement()

      Dim annid As Integer = rdr.Depth
      rdr.Read()
      ' An empty element with no children leaves the current vertices unchanged.
      If rdr.Depth <= annid Then Exit Sub

      Do
         ' Text, whitespace and comments before the first child element are skipped. Only that
         ' first child element is read as the vertex set, then the reader is handed to
         ' XmlEsciDaElemento with this element's depth.
         If rdr.NodeType = XmlNodeType.Element Then
            m_v.ConvertiDaXml(rdr, ns_uri)
            XmlConv.XmlEsciDaElemento(rdr, annid)
            Exit Do
         Else
            rdr.Read()
            If rdr.Depth <= annid Then Exit Do
         End If
      Loop
   End Sub


   ''' <summary>
   ''' Restituisce il nome dell'elemento xml con prefisso ns_prefix
   ''' </summary>
   Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      ' A null or empty prefix gives the unprefixed name.
      If String.IsNullOrEmpty(ns_prefix) Then Return "G2dPolilinea"
      Return ns_prefix & ":G2dPolilinea"
   End Function

#End Region

#Region " Enumeratore "

   Private Function IEnumerable_GetEnumerator() As System.Collections.IEnumerator Implements IEnumerable.GetEnumerator
      ' The cast reaches the IList implementation of the vertex set. Every collection member
      ' below forwards to m_v, so list edits change this polyline's vertices directly.
      Return CType(m_v, Generic.IList(Of G2dPunto)).GetEnumerator()
   End Function

   Private Function GetEnumerator() As Generic.IEnumerator(Of G2dPunto) Implements Generic.IEnumerable(Of G2dPunto).GetEnumerator
      Return CType(m_v, Generic.IList(Of G2dPunto)).GetEnumerator()
   End Function

   Private Sub LI_Add(ByVal it As G2dPunto) Implements ICollection(Of G2dPunto).Add
      CType(m_v, Generic.IList(Of G2dPunto)).Add(it)
   End Sub

   Private Sub LI_Clear() Implements ICollection(Of G2dPunto).Clear
      CType(m_v, Generic.IList(Of G2dPunto)).Clear()
   End Sub

   Private Function LI_Contains(ByVal it As G2dPunto) As Boolean Implements ICollection(Of G2dPunto).Contains
      Return CType(m_v, Generic.IList(Of G2dPunto)).Contains(it)
   End Function

   Private Sub LI_CopyTo(ByVal arr() As G2dPunto, ByVal arrIndex As Integer) Implements ICollection(Of G2dPunto).CopyTo
      CType(m_v, Generic.IList(Of G2dPunto)).CopyTo(arr, arrIndex)
   End Sub

   Private ReadOnly Property LI_Count() As Integer Implements ICollection(Of G2dPunto).Count
      Get
         Return CType(m_v, Generic.IList(Of G2dPunto)).Count
      End Get
   End Property

   Private ReadOnly Property LI_IsReadOnly() As Boolean Implements ICollection(Of G2dPunto).IsReadOnly
      Get
         Return CType(m_v, Generic.IList(Of G2dPunto)).IsReadOnly
      End Get
   End Property

   Private Function LI_Remove(ByVal it As G2dPunto) As Boolean Implements ICollection(Of G2dPunto).Remove
      Return CType(m_v, Generic.IList(Of G2dPunto)).Remove(it)
   End Function

   Private Function LI_IndexOf(ByVal it As G2dPunto) As Integer Implements IList(Of G2dPunto).IndexOf
      Return CType(m_v, Generic.IList(Of G2dPunto)).IndexOf(it)
   End Function

   Private Sub LI_Insert(ByVal ind As Integer, ByVal it As G2dPunto) Implements IList(Of G2dPunto).Insert
      CType(m_v, Generic.IList(Of G2dPunto)).Insert(ind, it)
   End Sub

   Private Property LI_Item(ByVal ind As Integer) As G2dPunto Implements IList(Of G2dPunto).Item
      Get
         Return CType(m_v, Generic.IList(Of G2dPunto)).Item(ind)
      End Get
      Set(ByVal value As G2dPunto)
         CType(m_v, Generic.IList(Of G2dPunto)).Item(ind) = value
      End Set
   End Property

   Private Sub LI_RemoveAt(ByVal ind As Integer) Implements IList(Of G2dPunto).RemoveAt
      CType(m_v, Generic.IList(Of G2dPunto)).RemoveAt(ind)
   End Sub


#End Region

End Class

#End Region
