' Represents a triangle as three vertices kept in an array, and implements closed-line and area
' behaviour on it. Moves and transforms rewrite the vertices in place, while perimeter, area,
' centroid, first moments and inertia moments come from closed formulas on the vertex coordinates.
' Distance and projection both go through LatoVicino, which picks the nearest side. Every
' intersection overload tests the sides in the order 0-1, 1-2, 2-0 and adds found points to a
' G2dInsPunti when one is given. Orientation is read from where v2 lies relative to line v0-v1,
' and it is reversed by swapping v0 and v2. XML output writes the three vertices as child
' elements, and reading fills the existing vertices in that same order.
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Convert
Imports System.Math

<Serializable()> _
Public NotInheritable Class G2dTriangolo
    Implements IG2dLineaChiusa, IXmlConvertibile
    '---------------------- VARIABILI DI ISTANZA -------------------
    Private m_v() As G2dPunto
    '---------------------- COSTRUTTORI ----------------------------
    Public Sub New(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal p2 As G2dPunto)
        ' The other members read m_v(0) through m_v(2), so the array needs three elements; ReDim
        ' m_v(2) creates exactly that many.
        ReDim m_v(2)
        m_v(0) = p0
        m_v(1) = p1
        m_v(2) = p2
    End Sub
    '-------------------- PROPERTY --------------------------------
    Default Public Property Vertice(ByVal i As Integer) As G2dPunto
        Get
            ' i goes straight to the array, so a value outside 0..2 raises the array's index
            ' exception.
            Return m_v(i)
        End Get
        Set(ByVal value As G2dPunto)
            m_v(i) = value
        End Set
    End Property
    Public Property Vertici() As G2dPunto()
        Get
            ' Returns the internal array itself, so writes into the returned array change this
            ' triangle.
            Return m_v
        End Get
        Set(ByVal value As G2dPunto())
            ' The assigned array becomes the storage directly, and the other members expect at
            ' least three elements in it.
            m_v = value
        End Set
    End Property
    Public Property Antiorario() As Boolean
        Get
            Dim ori As Integer
            ' OriCalcola yields 1, 0 or -1; only a positive value counts as counterclockwise, so a
            ' flat triangle reads False.
            ori = OriCalcola()
            If ori > 0 Then Return True
            Return False
        End Get
        Set(ByVal anti As Boolean)
            ' Reverses only when the requested direction differs; on a flat triangle, setting True
            ' still swaps v0 and v2, but the result still reads False.
            If Antiorario <> anti Then OriInverti()
        End Set
    End Property
    '----------------------- TRASLA --------------------------------
    Public Sub Trasla(ByVal v As G2dVettore) Implements IG2dLinea.Trasla
        ' Each vertex is shifted in place by Somma, so side lengths and area stay unchanged.
        m_v(0).Somma(v)
        m_v(1).Somma(v)
        m_v(2).Somma(v)
    End Sub
    '--------------------- RUOTA -----------------------------------
    ' ruota attorno ad un punto con un certo angolo
    Public Sub Ruota(ByVal teta As Double, ByVal x0 As Double, ByVal y0 As Double) Implements IG2dLinea.Ruota
        ' One G2dTrasf built from the angle and the point (x0, y0) is applied to all three
        ' vertices, so they turn together.
        Dim rot As New G2dTrasf(teta, x0, y0)
        m_v(0) = rot.Trasforma(m_v(0))
        m_v(1) = rot.Trasforma(m_v(1))
        m_v(2) = rot.Trasforma(m_v(2))
    End Sub
    '------------------- TRASFORMA ---------------------------------
    Public Sub Trasforma(ByVal t As G2dTrasf) Implements IG2dLinea.Trasforma
        m_v(0) = t.Trasforma(m_v(0))
        m_v(1) = t.Trasforma(m_v(1))
        m_v(2) = t.Trasforma(m_v(2))
    End Sub
    '----------------- LIMITATO --------------------------------
    ' restituisce un valore True se è limitata
    Public ReadOnly Property Limitato() As Boolean Implements IG2dLinea.Limitato
        Get
            ' A triangle is bounded whatever its vertices are.
            Return True
        End Get
    End Property
    Public Function Limiti() As G2dRett Implements IG2dLinea.Limiti
        ' The box starts from the first two vertices, is set positive, then grows to take in the
        ' third; for (0,0), (4,0), (0,3) it covers x 0..4 and y 0..3.
        Dim rett As New G2dRett(m_v(0), m_v(1))
        rett.Positivo = True
        rett.Includi(m_v(2))
        Return rett
    End Function
    '----------------- PERIMETRO -------------------------------
    Public Function Perimetro() As Double
        Dim L As Double
        ' Each side length is the square root of the squared distance from G2d; for (0,0), (4,0),
        ' (0,3) the sides are 4, 5 and 3, so L is 12.
        L = Sqrt(G2d.DistanzaPuntoPunto2(m_v(0), m_v(1)))
        L += Sqrt(G2d.DistanzaPuntoPunto2(m_v(1), m_v(2)))
        L += Sqrt(G2d.DistanzaPuntoPunto2(m_v(2), m_v(0)))
        Return L
    End Function
    Private Function IG2dArea_Perimetro() As Double Implements IG2dLineaChiusa.Perimetro
        Return Perimetro()
    End Function
    ''' <summary>
    ''' The contour length of a closed triangle is its perimeter, so both interface members reuse
    ''' Perimetro.
    ''' </summary>
    Private Function IG2dLinea_Lunghezza() As Double Implements IG2dLineaChiusa.Lunghezza
        Return Perimetro()
    End Function
    '------------------ AREA -----------------------------------
    Public Function Area() As Double Implements IG2dArea.Area
        Dim A As Double
        ' Half the absolute cross product of sides v0->v1 and v0->v2, so the result does not
        ' depend on vertex order; for (0,0), (4,0), (0,3) the product is 4*3 - 0*0 = 12, so A is
        ' 6.
        A = 0.5 * Abs((m_v(1).x - m_v(0).x) * (m_v(2).y - m_v(0).y) - _
        (m_v(1).y - m_v(0).y) * (m_v(2).x - m_v(0).x))
        Return A
    End Function
    '-------------------- BARICENTRO ----------------------------
    Public Function Baricentro() As G2dPunto Implements IG2dArea.Baricentro
        ' Mean of the three vertices; for the example triangle this is (4/3, 1).
        Dim pb As New G2dPunto((m_v(0).x + m_v(1).x + m_v(2).x) / 3, (m_v(0).y + m_v(1).y + m_v(2).y) / 3)
        Return pb
    End Function
    '---------------- MOMENTI STATICI ---------------------------
    Public Sub MomStatici(ByVal p0 As G2dPunto, ByRef Sx As Double, ByRef Sy As Double) Implements IG2dArea.MomStatici
        Dim k As Double, Area As Double
        Area = 0
        Sx = 0
        Sy = 0
        ' Each k is the cross term of one directed side, as in the shoelace formula; Area, Sx and
        ' Sy stay signed here, so a clockwise vertex order gives negative values, unlike Area().
        k = m_v(0).x * m_v(1).y - m_v(1).x * m_v(0).y
        Area += k
        Sy += k * (m_v(0).x + m_v(1).x)
        Sx += k * (m_v(0).y + m_v(1).y)

        k = m_v(1).x * m_v(2).y - m_v(2).x * m_v(1).y
        Area += k
        Sy += k * (m_v(1).x + m_v(2).x)
        Sx += k * (m_v(1).y + m_v(2).y)

        k = m_v(2).x * m_v(0).y - m_v(0).x * m_v(2).y
        Area += k
        Sy += k * (m_v(2).x + m_v(0).x)
        Sx += k * (m_v(2).y + m_v(0).y)

        ' For (0,0), (4,0), (0,3) only side 1-2 gives a nonzero k = 12, so Area = 6, Sx = 36/6 = 6
        ' and Sy = 48/6 = 8 about the origin.
        Area = Area / 2
        Sx = Sx / 6
        Sy = Sy / 6
        ' Subtracting Area times p0's coordinates moves the origin moments to axes through p0.
        Sx = Sx - Area * p0.y
        Sy = Sy - Area * p0.x
    End Sub
    '-------------- MOMENTI DI INERZIA BARICENTRICI --------------
    Public Sub MomInerziaCen(ByRef Jx As Double, ByRef Jy As Double, ByRef Jxy As Double) Implements IG2dArea.MomInerziaCen
        Dim k As Double, Area As Double
        Dim pb As G2dPunto
        Area = 0
        Jx = 0
        Jy = 0
        Jxy = 0
        ' Uses the same side-by-side sums as MomStatici, with quadratic terms; the totals are
        ' about the origin and carry the sign of the vertex order until the shift below.
        k = m_v(0).x * m_v(1).y - m_v(1).x * m_v(0).y
        Area += k
        Jx += k * (m_v(0).y * m_v(0).y + m_v(0).y * m_v(1).y + m_v(1).y * m_v(1).y)
        Jy += k * (m_v(0).x * m_v(0).x + m_v(0).x * m_v(1).x + m_v(1).x * m_v(1).x)
        Jxy += k * (2 * m_v(0).x * m_v(0).y + m_v(0).x * m_v(1).y + m_v(1).x * m_v(0).y + 2 * m_v(1).x * m_v(1).y)

        k = m_v(1).x * m_v(2).y - m_v(2).x * m_v(1).y
        Area += k
        Jx += k * (m_v(1).y * m_v(1).y + m_v(1).y * m_v(2).y + m_v(2).y * m_v(2).y)
        Jy += k * (m_v(1).x * m_v(1).x + m_v(1).x * m_v(2).x + m_v(2).x * m_v(2).x)
        Jxy += k * (2 * m_v(1).x * m_v(1).y + m_v(1).x * m_v(2).y + m_v(2).x * m_v(1).y + 2 * m_v(2).x * m_v(2).y)

        k = m_v(2).x * m_v(0).y - m_v(0).x * m_v(2).y
        Area += k
        Jx += k * (m_v(2).y * m_v(2).y + m_v(2).y * m_v(0).y + m_v(0).y * m_v(0).y)
        Jy += k * (m_v(2).x * m_v(2).x + m_v(2).x * m_v(0).x + m_v(0).x * m_v(0).x)
        Jxy += k * (2 * m_v(2).x * m_v(2).y + m_v(2).x * m_v(0).y + m_v(0).x * m_v(2).y + 2 * m_v(0).x * m_v(0).y)

        ' The divisors 12, 12 and 24 complete the origin moments; for (0,0), (4,0), (0,3) they
        ' give Jx = 108/12 = 9, Jy = 192/12 = 16 and Jxy = 144/24 = 6.
        Area = Area / 2
        Jx = Jx / 12
        Jy = Jy / 12
        Jxy = Jxy / 24

        ' Parallel-axis shift to the centroid (4/3, 1) with Area 6 gives Jx = 9 - 6 = 3, Jy = 16 -
        ' 32/3 ≈ 5.33 and Jxy = 6 - 8 = -2.
        pb = Baricentro()
        Jx = Jx - Area * pb.y * pb.y
        Jy = Jy - Area * pb.x * pb.x
        Jxy = Jxy - Area * pb.x * pb.y
    End Sub
    '------------------ CONTIENE -------------------------------------
    ' verifica se un punto è all'interno del triangolo
    Public Function Contiene(ByVal p As G2dPunto) As Boolean Implements IG2dArea.Contiene
        ' Hands the whole test to G2d.PuntoInTriangolo with the vertices in their stored order.
        Return G2d.PuntoInTriangolo(m_v(0), m_v(1), m_v(2), p)
    End Function
    '------------------- PUNTO ---------------------------------
    ' calcola un punto sul contorno corrispondente ad un certo parametro (0-1)
    Public Function Punto(ByVal t As Double) As G2dPunto Implements IG2dLinea.Punto
        ' A parameter outside 0..1 returns the first vertex rather than raising.
        If t < 0 Or t > 1 Then Return m_v(0)
        Dim Ls, Li, L As Double
        Dim vel As Double

        ' t is a share of the perimeter measured from v0 along v0->v1->v2->v0; Ls is the share
        ' reached at the end of each side, and Li is the share at its start.
        vel = Perimetro()
        Li = 0
        Ls = 0
        L = Sqrt(G2d.DistanzaPuntoPunto2(m_v(0), m_v(1)))
        Ls += L / vel
        If Ls >= t Then
            Return G2d.PuntoMedio(m_v(0), m_v(1), vel * (t - Li) / L)
        End If
        Li = Ls
        L = Sqrt(G2d.DistanzaPuntoPunto2(m_v(1), m_v(2)))
        Ls += L / vel
        If Ls >= t Then
            ' vel * (t - Li) is the length already covered on this side, and dividing by L gives
            ' its share; for the 4-5-3 triangle with t = 0.5, side 0-1 ends at 1/3 and side 1-2 at
            ' 0.75, so the share passed here is 12 * (0.5 - 1/3) / 5 = 0.4.
            Return G2d.PuntoMedio(m_v(1), m_v(2), vel * (t - Li) / L)
        End If
        Li = Ls
        L = Sqrt(G2d.DistanzaPuntoPunto2(m_v(2), m_v(0)))
        Ls += L / vel
        If Ls >= t Then
            Return G2d.PuntoMedio(m_v(2), m_v(0), vel * (t - Li) / L)
        End If
        Li = Ls
        ' Reached when rounding leaves the running sum just below t, or when a zero perimeter
        ' makes every share NaN so no comparison holds.
        Return m_v(0)
    End Function
    Private ReadOnly Property IG2dLinea_PcNum() As Integer Implements IG2dLinea.PcNum
        Get
            ' The three vertices serve as the control points, in index order.
            Return 3
        End Get
    End Property
    ' restituisce o imposta il punto di controllo in un certo indice
    Private Property IG2dLinea_PuntoControllo(i As Integer) As G2dPunto Implements IG2dLinea.PcVal
        Get
            ' Goes through Vertice, so the index range is the same 0..2.
            Return Me.Vertice(i)
        End Get
        Set(value As G2dPunto)
            Me.Vertice(i) = value
        End Set
    End Property
    '---------------------- DISTANZA ------------------------------
    ' distanza minima di un punto dal contorno del triangolo
    Public Function Distanza(ByVal p As G2dPunto) As Double Implements IG2dLinea.Distanza
        Dim d2 As Double
        Dim ind As Integer
        LatoVicino(p, ind, d2)
        ' LatoVicino works in squared distances, so the root is taken once, and only if a side was
        ' chosen; otherwise Double.MaxValue is returned as is.
        If ind > -1 Then d2 = Sqrt(d2)
        Return d2
    End Function
    '---------------------- PROIETTA ------------------------------
    ' proietta un punto sul lato più vicino
    Public Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean Implements IG2dLinea.Proietta
        Dim d2 As Double
        Dim ind As Integer
        LatoVicino(p, ind, d2)
        ' ind follows LatoVicino's side numbering, so the point is projected onto the nearest
        ' side, and G2d's success flag is returned unchanged.
        Select Case ind
            Case 0
                Return G2d.ProiettaPuntoSuSegmento(m_v(0), m_v(1), p, ppr)
            Case 1
                Return G2d.ProiettaPuntoSuSegmento(m_v(1), m_v(2), p, ppr)
            Case 2
                Return G2d.ProiettaPuntoSuSegmento(m_v(2), m_v(0), p, ppr)
            Case Else
                ' With no side chosen, ppr gets a copy of p and the call reports failure.
                ppr = p.Clone()
                Return False
        End Select
    End Function
    '---------------------- SEGMENTO VICINO AD UN PUNTO ------------
    ' determina il segmento più vicino legato a un punto
    ' ind = 0 -> segmento 0 - 1
    ' ind = 1 -> segmento 1 - 2
    ' ind = 2 -> segmento 2 - 0
    Public Sub LatoVicino(ByVal p As G2dPunto, ByRef ind As Integer, ByRef d2 As Double) Implements IG2dLineaChiusa.LatoVicino
        ' Starting from Double.MaxValue and -1 lets the first finite distance win; the strict <
        ' keeps the lower index on ties, so a point at v1 goes to side 0-1.
        d2 = Double.MaxValue
        ind = -1
        Dim k As Double
        'Quale tra i lati è a distanza minima dal punto?
        k = G2d.DistanzaPuntoSegmento2(p, m_v(0), m_v(1))
        If k < d2 Then
            ind = 0
            d2 = k
        End If
        k = G2d.DistanzaPuntoSegmento2(p, m_v(1), m_v(2))
        If k < d2 Then
            ind = 1
            d2 = k
        End If
        k = G2d.DistanzaPuntoSegmento2(p, m_v(2), m_v(0))
        If k < d2 Then
            ind = 2
            d2 = k
        End If
    End Sub

    '----------------- ORI CALCOLA -----------------------------
    ' calcola il senso degli elementi del triangolo
    ' 1 = antiorario - 0 = piatto - -1 orario
    ' (il calcolo va eseguito su una coppia di segmenti adiacenti)
    Private Function OriCalcola() As Integer
        ' The side on which v2 falls, relative to the line through v0 and v1, fixes the turning
        ' direction of the whole triangle.
        Return G2d.PosizionePuntoRetta(m_v(0), m_v(1), m_v(2))
    End Function

    '------------------ ORI INVERTI -----------------------------
    ' inverte l'orientazione del triangolo
    Private Sub OriInverti()
        Dim pt As G2dPunto
        ' Swapping v0 and v2 while v1 stays reverses the vertex order; v0 is held in pt before its
        ' slot is overwritten.
        pt = m_v(0).Clone()
        m_v(0) = m_v(2)
        m_v(2) = pt
    End Sub

    '**************** VARIE ****************************************************
    '-------------------------------------------------
    ' restituisce un clone dell'oggetto
    '--------------------------------------------------
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        ' The ICloneable form returns the typed Clone, so both give the clone its own vertex
        ' array.
        Return Clone()
    End Function
    '-----------------------------------------------------
    ' crea una copia dell'oggetto
    '---------------------------------------------------
    Public Overloads Function Clone() As G2dTriangolo
        ' MemberwiseClone copies the reference to m_v, so the clone gets its own copy of the
        ' vertex array; assigning Vertice on either does not show in the other.
        Dim t As G2dTriangolo = DirectCast(Me.MemberwiseClone(), G2dTriangolo)
        If m_v IsNot Nothing Then t.m_v = DirectCast(m_v.Clone(), G2dPunto())
        Return t
    End Function
    '-----------------------------------------------
    ' verifica uguaglianza
    '-----------------------------------------------
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is G2dTriangolo) Then Return False
        Dim t As G2dTriangolo = DirectCast(obj, G2dTriangolo)
        ' Vertices are compared position by position, so the same triangle listed from another
        ' start vertex or in reverse order is not equal.
        If Not Object.Equals(m_v(0), t.m_v(0)) Then Return False
        If Not Object.Equals(m_v(1), t.m_v(1)) Then Return False
        If Not Object.Equals(m_v(2), t.m_v(2)) Then Return False
        Return True
    End Function
    ''' <summary>
    ''' A Nothing left operand gives True only when both are Nothing; &lt;&gt; then gives
    ''' False for two Nothings.
    ''' </summary>
    Public Shared Operator =(ByVal a As G2dTriangolo, ByVal b As G2dTriangolo) As Boolean
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator
    Public Shared Operator <>(ByVal a As G2dTriangolo, ByVal b As G2dTriangolo) As Boolean
        Return Not (a = b)
    End Operator

    '********************* INTERSEZIONI ************************************
    '--------------------- INTERSECA (punto,punto) -------------------
    ' verifica se il triangolo interseca un segmento
    Public Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As Boolean Implements IG2dLinea.Interseca
        Dim pi0 As G2dPunto, pi1 As G2dPunto

        ' Stops at the first side where G2d reports any intersection; pi0 and pi1 are not used.
        If G2d.IntersecaSegmenti(p0, p1, m_v(0), m_v(1), pi0, pi1) > 0 Then Return True
        If G2d.IntersecaSegmenti(p0, p1, m_v(1), m_v(2), pi0, pi1) > 0 Then Return True
        If G2d.IntersecaSegmenti(p0, p1, m_v(2), m_v(0), pi0, pi1) > 0 Then Return True
        Return False
    End Function
    '-------------------- INTERSECA (punto punto insPunti) --------------
    ' interseca un triangolo con un segmento e aggiunge le intersezioni a un insieme di punti
    ' restituisce il numero di intersezioni trovate
    Public Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti) As Integer Implements IG2dLinea.Interseca
        Dim num As Integer
        Dim ns As Integer
        Dim pi0 As G2dPunto, pi1 As G2dPunto
        num = 0

        '--- interseca primo lato
        ns = G2d.IntersecaSegmenti(p0, p1, m_v(0), m_v(1), pi0, pi1)
        ' For each side, a count of 1 adds pi0 and a count of 2 adds pi0 and pi1; the returned
        ' total is the sum of the three counts.
        Select Case ns
            Case 1
                ip.Aggiungi(pi0)
            Case 2
                ip.Aggiungi(pi0)
                ip.Aggiungi(pi1)
        End Select
        num += ns
        '--- interseca secondo lato
        ns = G2d.IntersecaSegmenti(p0, p1, m_v(1), m_v(2), pi0, pi1)
        Select Case ns
            Case 1
                ip.Aggiungi(pi0)
            Case 2
                ip.Aggiungi(pi0)
                ip.Aggiungi(pi1)
        End Select
        num += ns
        '--- interseca terzo lato
        ns = G2d.IntersecaSegmenti(p0, p1, m_v(2), m_v(0), pi0, pi1)
        Select Case ns
            Case 1
                ip.Aggiungi(pi0)
            Case 2
                ip.Aggiungi(pi0)
                ip.Aggiungi(pi1)
        End Select
        num += ns
        Return num
    End Function
    '---------------------- INTERSECA (pr,vr,rag) ------------------------------
    ' intersezione tra una retta o un raggio e un triangolo
    Public Function Interseca(ByVal pr As G2dPunto, ByVal vr As G2dVettore, Optional ByVal rag As Boolean = False) As Boolean Implements IG2dLinea.Interseca
        Dim ns As Integer, pi0 As G2dPunto, pi1 As G2dPunto
        ' rag selects the ray helper, which can give two points per side; otherwise the line
        ' helper, which has a single output point, is used.
        If rag Then
            ns = G2d.IntersecaSegmentoRaggio(m_v(0), m_v(1), pr, vr, pi0, pi1)
            If ns > 0 Then Return True
            ns = G2d.IntersecaSegmentoRaggio(m_v(1), m_v(2), pr, vr, pi0, pi1)
            If ns > 0 Then Return True
            ns = G2d.IntersecaSegmentoRaggio(m_v(2), m_v(0), pr, vr, pi0, pi1)
            If ns > 0 Then Return True
            Return False
        Else
            ns = G2d.IntersecaSegmentoRetta(m_v(0), m_v(1), pr, vr, pi0)
            If ns > 0 Then Return True
            ns = G2d.IntersecaSegmentoRetta(m_v(1), m_v(2), pr, vr, pi0)
            If ns > 0 Then Return True
            ns = G2d.IntersecaSegmentoRetta(m_v(2), m_v(0), pr, vr, pi0)
            If ns > 0 Then Return True
            Return False
        End If
    End Function
    '------------------------- INTERSECA (pr,vr,ip,rag) -------------------
    ' Interseca il triangolo con una retta o un raggio e aggiunge i punti di intersezione al gruppo
    ' Se un lato giace sulla retta vengono aggiunti i suoi estremi
    Public Function Interseca(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal ip As G2dInsPunti, Optional ByVal rag As Boolean = False) As Integer Implements IG2dLinea.Interseca
        Dim ns As Integer, pi0 As G2dPunto, pi1 As G2dPunto
        Dim num As Integer
        num = 0
        If rag Then
            ns = G2d.IntersecaSegmentoRaggio(m_v(0), m_v(1), pr, vr, pi0, pi1)
            Select Case ns
                Case 1
                    ip.Aggiungi(pi0)
                Case 2
                    ip.Aggiungi(pi0)
                    ip.Aggiungi(pi1)
            End Select
            num += ns
            ns = G2d.IntersecaSegmentoRaggio(m_v(1), m_v(2), pr, vr, pi0, pi1)
            Select Case ns
                Case 1
                    ip.Aggiungi(pi0)
                Case 2
                    ip.Aggiungi(pi0)
                    ip.Aggiungi(pi1)
            End Select
            num += ns
            ns = G2d.IntersecaSegmentoRaggio(m_v(2), m_v(0), pr, vr, pi0, pi1)
            Select Case ns
                Case 1
                    ip.Aggiungi(pi0)
                Case 2
                    ip.Aggiungi(pi0)
                    ip.Aggiungi(pi1)
            End Select
            num += ns
        Else
            ns = G2d.IntersecaSegmentoRetta(m_v(0), m_v(1), pr, vr, pi0)
            Select Case ns
                Case 1
                    ip.Aggiungi(pi0)
                ' The line helper returns only pi0, so for a count of 2 the side's own vertices
                ' are added in its place, in side order.
                Case 2
                    ip.Aggiungi(m_v(0))
                    ip.Aggiungi(m_v(1))
            End Select
            num += ns
            ns = G2d.IntersecaSegmentoRetta(m_v(1), m_v(2), pr, vr, pi0)
            Select Case ns
                Case 1
                    ip.Aggiungi(pi0)
                Case 2
                    ip.Aggiungi(m_v(1))
                    ip.Aggiungi(m_v(2))
            End Select
            num += ns
            ns = G2d.IntersecaSegmentoRetta(m_v(2), m_v(0), pr, vr, pi0)
            Select Case ns
                Case 1
                    ip.Aggiungi(pi0)
                Case 2
                    ip.Aggiungi(m_v(2))
                    ip.Aggiungi(m_v(0))
            End Select
            num += ns
        End If
        Return num
    End Function
    '----------------------------- INTERSECA (c,p0,p1) ---------------------------
    ' verifica se un triangolo interseca un arco
    ' restituisce un valore vero se un punto di intersezione è stato trovato
    Public Function Interseca(ByVal c As G2dPunto, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As Boolean Implements IG2dLinea.Interseca
        Dim ns As Integer, pi0 As G2dPunto, pi1 As G2dPunto
        ' Each side is tested against the arc described by c, p0 and p1, and the first hit ends
        ' the search.
        ns = G2d.IntersecaSegmentoArco(m_v(0), m_v(1), c, p0, p1, pi0, pi1)
        If ns > 0 Then Return True
        ns = G2d.IntersecaSegmentoArco(m_v(1), m_v(2), c, p0, p1, pi0, pi1)
        If ns > 0 Then Return True
        ns = G2d.IntersecaSegmentoArco(m_v(2), m_v(0), c, p0, p1, pi0, pi1)
        If ns > 0 Then Return True
        Return False
    End Function
    '-------------------------- INTERSECA (c,p0,p1,ip) -----------------------------
    ' interseca un triangolo con un arco e aggiunge i punti di intersezione trovati a un gruppo
    ' restituisce il numero di intersezioni trovate
    Public Function Interseca(ByVal c As G2dPunto, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti) As Integer Implements IG2dLinea.Interseca
        Dim num As Integer, ns As Integer, pi0 As G2dPunto, pi1 As G2dPunto
        num = 0
        ns = G2d.IntersecaSegmentoArco(m_v(0), m_v(1), c, p0, p1, pi0, pi1)
        Select Case ns
            Case 1
                ip.Aggiungi(pi0)
            Case 2
                ip.Aggiungi(pi0)
                ip.Aggiungi(pi1)
        End Select
        num += ns
        ns = G2d.IntersecaSegmentoArco(m_v(1), m_v(2), c, p0, p1, pi0, pi1)
        Select Case ns
            Case 1
                ip.Aggiungi(pi0)
            Case 2
                ip.Aggiungi(pi0)
                ip.Aggiungi(pi1)
        End Select
        num += ns
        ns = G2d.IntersecaSegmentoArco(m_v(2), m_v(0), c, p0, p1, pi0, pi1)
        Select Case ns
            Case 1
                ip.Aggiungi(pi0)
            Case 2
                ip.Aggiungi(pi0)
                ip.Aggiungi(pi1)
        End Select
        num += ns
        Return num
    End Function
    '--------------------------- INTERSECA (lin) --------------------------
    ' verifica se un triangolo interseca una linea qualsiasi
    Public Function Interseca(ByVal lin As IG2dLinea) As Boolean Implements IG2dLinea.Interseca
        ' Each side is handed to lin as a segment, so lin's own segment test decides, and any hit
        ' ends the search.
        If lin.Interseca(m_v(0), m_v(1)) Then Return True
        If lin.Interseca(m_v(1), m_v(2)) Then Return True
        If lin.Interseca(m_v(2), m_v(0)) Then Return True
        Return False
    End Function
    '---------------------------- INTERSECA (lin,ip) ----------------------
    ' interseca un triangolo con una linea qualsiasi e aggiunge le eventuali intersezioni trovate
    ' al gruppo ip
    ' restituisce il numero di intersezioni trovate
    Public Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer Implements IG2dLinea.Interseca
        Dim num As Integer
        ' lin adds the points for each side to ip, and the three returned counts are summed.
        num = lin.Interseca(m_v(0), m_v(1), ip)
        num += lin.Interseca(m_v(1), m_v(2), ip)
        num += lin.Interseca(m_v(2), m_v(0), ip)
        Return num
    End Function

    '********************* XML ************************************
    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' Writes versione 1.0 and then the three vertices as children in index order, which is the
        ' order ConvertiDaXml reads back.
        wrt.WriteStartElement("G2dTriangolo", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        For i As Integer = 0 To 2
            m_v(i).ConvertiInXml(wrt, ns_uri)
        Next
        wrt.WriteEndElement()
    End Sub
    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' The reader must be on a G2dTriangolo element whose first attribute is versione with
        ' value 1.0; a wrong name, a missing attribute or another version raises the matching
        ' exception.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "G2dTriangolo" Then Throw New ErrXmlConvNomeElementoException("G2dTriangolo", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("G2dTriangolo", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("G2dTriangolo", rdr.Value)
        rdr.MoveToElement()
        Dim i As Integer
        ' depth records the element's level, so each later Read can tell when it has left the
        ' element.
        Dim depth As Integer = rdr.Depth
        rdr.Read() ' scende di livello
        ' An element with no content leaves all vertices unchanged.
        If rdr.Depth <= depth Then Exit Sub
        For i = 0 To 2
            ' Skips non-element nodes before each vertex; if the element ends first, the remaining
            ' vertices keep their current values.
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop
            ' Each vertex reads itself into its existing array slot, so m_v must already hold
            ' three entries, which the constructor provides.
            m_v(i).ConvertiDaXml(rdr, ns_uri)
        Next
        ' Passes the recorded depth to XmlConv.XmlEsciDaElemento to finish with the triangle
        ' element.
        XmlConv.XmlEsciDaElemento(rdr, depth)
    End Sub
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' With prefix "g" the result is "g:G2dTriangolo"; a null or empty prefix gives the bare
        ' name.
        If String.IsNullOrEmpty(ns_prefix) Then Return "G2dTriangolo" Else Return ns_prefix & ":G2dTriangolo"
    End Function

End Class
