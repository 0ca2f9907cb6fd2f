''' <summary>
''' Implementazione della classe G2dQuadrilatero
''' </summary>
<Serializable()> _
Public NotInheritable Class G2dQuadrilatero
    Implements IG2dLineaChiusa
    Implements IXmlConvertibile

    Private m_v(3) As G2dPunto

#Region "Members IG2dLinea"
    Sub New(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal p2 As G2dPunto, ByVal p3 As G2dPunto)
        m_v(0) = p0
        m_v(1) = p1
        m_v(2) = p2
        m_v(3) = p3
    End Sub

    ''' <summary>
    ''' Rettangolo di base bas e altezza alt disposto rispetto al punto p0 secondo l'allineamento
    ''' all (Destra/Sopra: il rettangolo sta a destra/sopra di p0) e ruotato attorno a p0
    ''' dell'angolo ang (radianti, antiorario). Vertici in senso antiorario a partire da quello in
    ''' basso a sinistra del rettangolo non ruotato.
    ''' </summary>
    Sub New(ByVal p0 As G2dPunto, ByVal bas As Double, ByVal alt As Double, ByVal all As G2d.Allineamento, ByVal ang As Double)
        ' Offset of the first corner along the base direction. Destra puts the corner on p0 (0),
        ' Sinistra shifts it back by the whole base, and any other value centres it. For example,
        ' bas = 4 gives 0, -4 or -2.
        Dim x0 As Double = If(all.AllinOr = AllinOriz.Destra, 0.0, If(all.AllinOr = AllinOriz.Sinistra, -bas, -0.5 * bas))
        ' Offset along the height direction, chosen the same way: Sopra gives 0, Sotto gives -alt,
        ' and anything else gives -alt/2.
        Dim y0 As Double = If(all.AllinVe = AllinVert.Sopra, 0.0, If(all.AllinVe = AllinVert.Sotto, -alt, -0.5 * alt))
        ' Unit vector along the rotated base. With ang = 0 it is (1, 0). The height direction ua
        ' is this vector turned by 90 degrees.
        Dim ub As New G2dVettore(Math.Cos(ang), Math.Sin(ang))
        Dim ua As G2dVettore = ub.Ruotato90a
        ' Corner 0 is p0 moved x0 along the base and then y0 along the height. For example, with
        ' p0 = (10, 10), bas = 4, alt = 2, both alignments centred and ang = 0, the vertices come
        ' out as (8,9), (12,9), (12,11), (8,11).
        m_v(0) = New G2dPunto(New G2dPunto(p0, ub, x0), ua, y0)
        m_v(1) = New G2dPunto(m_v(0), ub, bas)
        m_v(2) = New G2dPunto(m_v(1), ua, alt)
        m_v(3) = New G2dPunto(m_v(0), ua, alt)
    End Sub

    ''' <summary>
    ''' Index must be 0 to 3. Any other value fails with the array's IndexOutOfRangeException. The
    ''' vertex order defines the four sides 0-1, 1-2, 2-3 and 3-0 that every other method walks.
    ''' </summary>
    Default Public Property Vertice(ByVal i As Integer) As G2dPunto
        Get
            Return m_v(i)
        End Get
        Set(ByVal value As G2dPunto)
            m_v(i) = value
        End Set
    End Property

    Public Property Vertici() As G2dPunto()
        Get
            ' Returns the internal array itself, so writing into the returned array changes this
            ' quadrilateral.
            Return m_v
        End Get
        Set(ByVal value As G2dPunto())
            ' Stores the given array as the vertex storage. Every other member indexes it from 0
            ' to 3.
            m_v = value
        End Set
    End Property

    Public Property Antiorario() As Boolean
        Get
            ' OriCalcola returns the turn sign at the lowest vertex. Only a positive value counts
            ' as counterclockwise, so zero (degenerate) reads as False.
            Dim ori As Integer = OriCalcola()
            If (ori > 0) Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' Reverses the vertex order only when the current orientation differs from the
            ' requested one, so setting the same value twice does nothing.
            If (Antiorario <> value) Then
                OriInverti()
            End If
        End Set
    End Property

    Public Sub Trasla(ByVal v As G2dVettore) Implements IG2dLinea.Trasla
        ' Each vertex is shifted by v through its own Somma call. No new points are created here.
        m_v(0).Somma(v)
        m_v(1).Somma(v)
        m_v(2).Somma(v)
        m_v(3).Somma(v)
    End Sub

    Public Sub Ruota(ByVal teta As Double, ByVal x0 As Double, ByVal y0 As Double) Implements IG2dLinea.Ruota
        ' One transformation is built from the angle and centre and then applied to each vertex in
        ' turn, exactly as Trasforma does with a caller-supplied G2dTrasf.
        Dim t As New G2dTrasf(teta, x0, y0)
        m_v(0) = t.Trasforma(m_v(0))
        m_v(1) = t.Trasforma(m_v(1))
        m_v(2) = t.Trasforma(m_v(2))
        m_v(3) = t.Trasforma(m_v(3))
    End Sub

    Public Sub Trasforma(ByVal t As G2dTrasf) Implements IG2dLinea.Trasforma
        m_v(0) = t.Trasforma(m_v(0))
        m_v(1) = t.Trasforma(m_v(1))
        m_v(2) = t.Trasforma(m_v(2))
        m_v(3) = t.Trasforma(m_v(3))
    End Sub

    Public ReadOnly Property Limitato() As Boolean Implements IG2dLinea.Limitato
        Get
            ' The four sides are finite segments, so the figure is bounded.
            Return True
        End Get
    End Property

    Public Function Limiti() As G2dRett Implements IG2dLinea.Limiti
        ' The box is seeded from the first two vertices and then grown with Includi to cover
        ' vertices 2 and 3.
        Dim lim As New G2dRett(m_v(0), m_v(1))
        lim.Positivo = True
        lim.Includi(m_v(2))
        lim.Includi(m_v(3))
        Return lim
    End Function

    Public Function Perimetro() As Double
        ' Each side length is the square root of the squared distance between its end vertices.
        ' The four lengths are summed in the order 0-1, 1-2, 2-3, 3-0.
        Dim per As Double = Math.Sqrt(G2d.DistanzaPuntoPunto2(m_v(0), m_v(1)))
        per += Math.Sqrt(G2d.DistanzaPuntoPunto2(m_v(1), m_v(2)))
        per += Math.Sqrt(G2d.DistanzaPuntoPunto2(m_v(2), m_v(3)))
        per += Math.Sqrt(G2d.DistanzaPuntoPunto2(m_v(3), m_v(0)))
        Return per
    End Function

    Private Function IG2dArea_Perimetro() As Double Implements IG2dLineaChiusa.Perimetro
        ' The closed-line perimeter member is answered by the public Perimetro.
        Return Me.Perimetro()
    End Function

    Private Function Lunghezza() As Double Implements IG2dLineaChiusa.Lunghezza
        ' For a closed line the length along the outline equals the perimeter.
        Return Me.Perimetro()
    End Function

    Public Function Area() As Double Implements IG2dArea.Area
        ' Half the absolute cross product of the two diagonals (v2 - v0) and (v3 - v1). For the
        ' unit square (0,0), (1,0), (1,1), (0,1), the product is 1*1 - (-1)*1 = 2, giving an area
        ' of 1. The absolute value makes the result independent of vertex order.
        Return 0.5 * Math.Abs((m_v(2).x - m_v(0).x) * (m_v(3).y - m_v(1).y) - (m_v(3).x - m_v(1).x) * (m_v(2).y - m_v(0).y))
    End Function

    Public Function Baricentro() As G2dPunto Implements IG2dArea.Baricentro
        Dim area As Double = Me.Area()
        Dim Sx As Double
        Dim Sy As Double
        ' Double.Epsilon is the smallest positive double, so only a zero (or subnormal) area falls
        ' back to returning vertex 0.
        If (area > Double.Epsilon) Then
            ' Moments are taken about the origin, so no reference-point shift is applied to them.
            MomStatici(New G2dPunto(0, 0), Sx, Sy)
            ' MomStatici works with the signed area, so the sign of the diagonal cross product
            ' (twice the signed area) is given back to the area before dividing. This keeps the
            ' ratios correct for clockwise vertices.
            If ((m_v(2).x - m_v(0).x) * (m_v(3).y - m_v(1).y) - (m_v(3).x - m_v(1).x) * (m_v(2).y - m_v(0).y) < 0) Then area = -area
            ' The x coordinate comes from the moment about the y axis (Sy) and the y coordinate
            ' from the moment about the x axis (Sx). For the unit square both are 0.5 / 1, so the
            ' result is (0.5, 0.5).
            Dim bari As New G2dPunto(Sy / area, Sx / area)
            Return bari
        Else
            Return m_v(0)
        End If
    End Function

    Public Sub MomStatici(ByVal p0 As G2dPunto, ByRef Sx As Double, ByRef Sy As Double) Implements IG2dArea.MomStatici
        ' Shoelace form of the first moments. Each fatt is the cross product of two consecutive
        ' vertices. The sums keep the sign of the vertex order, positive when counterclockwise.
        Dim area As Double = 0.0
        Sx = 0.0
        Sy = 0.0
        ' For the unit square the four fatt values are 0, 1, 1, 0. That gives area = 1 and Sx = Sy
        ' = 3 / 6 = 0.5.
        Dim fatt As Double = m_v(0).x * m_v(1).y - m_v(1).x * m_v(0).y
        area += fatt
        Sy += fatt * (m_v(0).x + m_v(1).x)
        Sx += fatt * (m_v(0).y + m_v(1).y)
        fatt = m_v(1).x * m_v(2).y - m_v(2).x * m_v(1).y
        area += fatt
        Sy += fatt * (m_v(1).x + m_v(2).x)
        Sx += fatt * (m_v(1).y + m_v(2).y)
        fatt = m_v(2).x * m_v(3).y - m_v(3).x * m_v(2).y
        area += fatt
        Sy += fatt * (m_v(2).x + m_v(3).x)
        Sx += fatt * (m_v(2).y + m_v(3).y)
        fatt = m_v(3).x * m_v(0).y - m_v(0).x * m_v(3).y
        area += fatt
        Sy += fatt * (m_v(3).x + m_v(0).x)
        Sx += fatt * (m_v(3).y + m_v(0).y)
        area /= 2.0
        Sx /= 6.0
        Sy /= 6.0
        ' Shifts the moments from the origin to axes through p0: Sx becomes relative to the
        ' horizontal line y = p0.y, and Sy to the vertical line x = p0.x.
        Sx = Sx - area * p0.y
        Sy = Sy - area * p0.x
    End Sub

    Public Sub MomInerziaCen(ByRef Jx As Double, ByRef Jy As Double, ByRef Jxy As Double) Implements IG2dArea.MomInerziaCen
        ' Second moments about the origin by the shoelace formulas, divided by 12 and by 24 for
        ' the product term. Like the area, the sums take the sign of the vertex order.
        Dim area As Double = 0.0
        Jx = 0.0
        Jy = 0.0
        Jxy = 0.0
        Dim fatt As Double = m_v(0).x * m_v(1).y - m_v(1).x * m_v(0).y
        area += fatt
        Jx += fatt * (m_v(0).y * m_v(0).y + m_v(0).y * m_v(1).y + m_v(1).y * m_v(1).y)
        Jy += fatt * (m_v(0).x * m_v(0).x + m_v(0).x * m_v(1).x + m_v(1).x * m_v(1).x)
        Jxy += fatt * (2.0 * m_v(0).x * m_v(0).y + m_v(0).x * m_v(1).y + m_v(1).x * m_v(0).y + 2.0 * m_v(1).x * m_v(1).y)
        fatt = m_v(1).x * m_v(2).y - m_v(2).x * m_v(1).y
        area += fatt
        Jx += fatt * (m_v(1).y * m_v(1).y + m_v(1).y * m_v(2).y + m_v(2).y * m_v(2).y)
        Jy += fatt * (m_v(1).x * m_v(1).x + m_v(1).x * m_v(2).x + m_v(2).x * m_v(2).x)
        Jxy += fatt * (2.0 * m_v(1).x * m_v(1).y + m_v(1).x * m_v(2).y + m_v(2).x * m_v(1).y + 2.0 * m_v(2).x * m_v(2).y)
        fatt = m_v(2).x * m_v(3).y - m_v(3).x * m_v(2).y
        area += fatt
        Jx += fatt * (m_v(2).y * m_v(2).y + m_v(2).y * m_v(3).y + m_v(3).y * m_v(3).y)
        Jy += fatt * (m_v(2).x * m_v(2).x + m_v(2).x * m_v(3).x + m_v(3).x * m_v(3).x)
        Jxy += fatt * (2.0 * m_v(2).x * m_v(2).y + m_v(2).x * m_v(3).y + m_v(3).x * m_v(2).y + 2.0 * m_v(3).x * m_v(3).y)
        fatt = m_v(3).x * m_v(0).y - m_v(0).x * m_v(3).y
        area += fatt
        Jx += fatt * (m_v(3).y * m_v(3).y + m_v(3).y * m_v(0).y + m_v(0).y * m_v(0).y)
        Jy += fatt * (m_v(3).x * m_v(3).x + m_v(3).x * m_v(0).x + m_v(0).x * m_v(0).x)
        Jxy += fatt * (2.0 * m_v(3).x * m_v(3).y + m_v(3).x * m_v(0).y + m_v(0).x * m_v(3).y + 2.0 * m_v(0).x * m_v(0).y)
        area /= 2.0
        Jx /= 12.0
        Jy /= 12.0
        Jxy /= 24.0
        ' The parallel-axis step moves the moments from the origin to the centroid. Baricentro is
        ' recomputed here, so the whole area and moment pass runs again.
        Dim bari As G2dPunto = Baricentro()
        Jx = Jx - area * bari.y * bari.y
        Jy = Jy - area * bari.x * bari.x
        Jxy = Jxy - area * bari.x * bari.y
    End Sub

    Public Function Contiene(ByVal p As G2dPunto) As Boolean Implements IG2dLineaChiusa.Contiene
        ' Ray casting towards +x. q counts the sides crossed to the right of p, and an odd count
        ' means inside.
        Dim q As Integer = 0
        Dim t As Double

        ' Half-open test: one end must be at or below p.y and the other strictly above. A
        ' horizontal side never passes, so the division that follows never has zero y difference.
        ' A vertex exactly at p.y is counted for only one of its two sides.
        If (m_v(0).y <= p.y And m_v(1).y > p.y) Or _
           (m_v(0).y > p.y And m_v(1).y <= p.y) Then
            t = (p.y - m_v(0).y) / (m_v(1).y - m_v(0).y)
            ' The crossing x is found by interpolating along the side at parameter t. For the unit
            ' square and p = (0.5, 0.5), side 1-2 crosses at x = 1 (counted) and side 3-0 crosses
            ' at x = 0 (not counted), so q = 1 and p is inside.
            If (p.x < m_v(0).x + t * (m_v(1).x - m_v(0).x)) Then
                q += 1
            End If
        End If
        If (m_v(1).y <= p.y And m_v(2).y > p.y) Or _
           (m_v(1).y > p.y And m_v(2).y <= p.y) Then
            t = (p.y - m_v(1).y) / (m_v(2).y - m_v(1).y)
            If (p.x < m_v(1).x + t * (m_v(2).x - m_v(1).x)) Then
                q += 1
            End If
        End If
        If (m_v(2).y <= p.y And m_v(3).y > p.y) Or _
           (m_v(2).y > p.y And m_v(3).y <= p.y) Then
            t = (p.y - m_v(2).y) / (m_v(3).y - m_v(2).y)
            If (p.x < m_v(2).x + t * (m_v(3).x - m_v(2).x)) Then
                q += 1
            End If
        End If
        If (m_v(3).y <= p.y And m_v(0).y > p.y) Or _
           (m_v(3).y > p.y And m_v(0).y <= p.y) Then
            t = (p.y - m_v(3).y) / (m_v(0).y - m_v(3).y)
            If (p.x < m_v(3).x + t * (m_v(0).x - m_v(3).x)) Then
                q += 1
            End If
        End If

        If (q Mod 2 = 0) Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function Punto(ByVal t As Double) As G2dPunto Implements IG2dLinea.Punto
        ' t is the fraction of the perimeter walked from vertex 0 along the sides in index order.
        ' Values outside 0 to 1 return vertex 0.
        If (t < 0 Or t > 1) Then
            Return m_v(0)
        End If
        Dim per As Double = Perimetro()
        Dim prevt As Double = 0.0
        Dim tl As Double = 0.0
        Dim llato As Double = Math.Sqrt(G2d.DistanzaPuntoPunto2(m_v(0), m_v(1)))
        ' tl accumulates each side's share of the perimeter. prevt holds the share reached before
        ' the current side.
        tl += llato / per
        If (tl >= t) Then
            ' The third argument is the fraction of the current side covered. For the unit square
            ' (perimeter 4) and t = 0.3, side 1-2 is selected because tl = 0.5. The fraction is 4
            ' * (0.3 - 0.25) / 1 = 0.2.
            Return G2d.PuntoMedio(m_v(0), m_v(1), per * (t - prevt) / llato)
        End If
        prevt = tl
        llato = Math.Sqrt(G2d.DistanzaPuntoPunto2(m_v(1), m_v(2)))
        tl += llato / per
        If (tl >= t) Then
            Return G2d.PuntoMedio(m_v(1), m_v(2), per * (t - prevt) / llato)
        End If
        prevt = tl
        llato = Math.Sqrt(G2d.DistanzaPuntoPunto2(m_v(2), m_v(3)))
        tl += llato / per
        If (tl >= t) Then
            Return G2d.PuntoMedio(m_v(2), m_v(3), per * (t - prevt) / llato)
        End If
        prevt = tl
        llato = Math.Sqrt(G2d.DistanzaPuntoPunto2(m_v(3), m_v(0)))
        tl += llato / per
        If (tl >= t) Then
            Return G2d.PuntoMedio(m_v(3), m_v(0), per * (t - prevt) / llato)
        End If
        prevt = tl
        ' Returned only when the summed shares end below t.
        Return m_v(0)
    End Function

    Private ReadOnly Property NumPC() As Integer Implements IG2dLinea.PcNum
        Get
            ' The control points of this line are its four vertices, read and written through the
            ' default Vertice property.
            Return 4
        End Get
    End Property

    Private Property IG2dLinea_Item(ByVal i As Integer) As G2dPunto Implements IG2dLinea.PcVal
        Get
            Return Me(i)
        End Get
        Set(ByVal value As G2dPunto)
            Me(i) = value
        End Set
    End Property

    Public Function Distanza(ByVal p As G2dPunto) As Double Implements IG2dLinea.Distanza
        Dim d2 As Double
        Dim lato As Integer
        ' Uses the squared distance to the nearest side and takes its square root only once.
        LatoVicino(p, lato, d2)
        If (lato > -1) Then
            Return Math.Sqrt(d2)
        End If
    End Function

    Public Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean Implements IG2dLinea.Proietta
        Dim d2 As Double
        Dim lato As Integer
        ' Projects onto whichever side LatoVicino reports as nearest, using that side's own
        ' segment projection.
        LatoVicino(p, lato, d2)
        Select Case lato
            Case 0  ' segmento tra vertici 0 e 1
                Return G2d.ProiettaPuntoSuSegmento(m_v(0), m_v(1), p, ppr)
            Case 1  ' segmento tra vertici 1 e 2
                Return G2d.ProiettaPuntoSuSegmento(m_v(1), m_v(2), p, ppr)
            Case 2  ' segmento tra vertici 2 e 3
                Return G2d.ProiettaPuntoSuSegmento(m_v(2), m_v(3), p, ppr)
            Case 3  ' segmento tra vertici 3 e 0
                Return G2d.ProiettaPuntoSuSegmento(m_v(3), m_v(0), p, ppr)
        End Select
        ' When no side is selected, ppr is set to a clone of p and False is returned.
        ppr = p.Clone
        Return False
    End Function
#End Region

#Region "Intersezione con segmento"
    Public Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As Boolean Implements IG2dLinea.Interseca
        Dim pint0 As G2dPunto
        Dim pint1 As G2dPunto
        ' Tests the sides in index order and stops at the first one that has any intersection with
        ' the segment p0-p1.
        If (G2d.IntersecaSegmenti(p0, p1, m_v(0), m_v(1), pint0, pint1) > 0) Then
            Return True
        End If
        If (G2d.IntersecaSegmenti(p0, p1, m_v(1), m_v(2), pint0, pint1) > 0) Then
            Return True
        End If
        If (G2d.IntersecaSegmenti(p0, p1, m_v(2), m_v(3), pint0, pint1) > 0) Then
            Return True
        End If
        If (G2d.IntersecaSegmenti(p0, p1, m_v(3), m_v(0), pint0, pint1) > 0) Then
            Return True
        End If
        Return False
    End Function

    Public Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti) As Integer Implements IG2dLinea.Interseca
        Dim pint0 As G2dPunto
        Dim pint1 As G2dPunto
        Dim tot As Integer = 0
        ' Every side is tested. Points are appended to ip as each side reports them, and the
        ' returned total is the sum of the per-side counts.
        Dim ni As Integer = G2d.IntersecaSegmenti(p0, p1, m_v(0), m_v(1), pint0, pint1)
        Select Case ni
            Case 1
                ip.Aggiungi(pint0)
            Case 2
                ip.Aggiungi(pint0)
                ip.Aggiungi(pint1)
        End Select
        tot += ni
        ni = G2d.IntersecaSegmenti(p0, p1, m_v(1), m_v(2), pint0, pint1)
        Select Case ni
            Case 1
                ip.Aggiungi(pint0)
            Case 2
                ip.Aggiungi(pint0)
                ip.Aggiungi(pint1)
        End Select
        tot += ni
        ni = G2d.IntersecaSegmenti(p0, p1, m_v(2), m_v(3), pint0, pint1)
        Select Case ni
            Case 1
                ip.Aggiungi(pint0)
            Case 2
                ip.Aggiungi(pint0)
                ip.Aggiungi(pint1)
        End Select
        tot += ni
        ni = G2d.IntersecaSegmenti(p0, p1, m_v(3), m_v(0), pint0, pint1)
        Select Case ni
            Case 1
                ip.Aggiungi(pint0)
            Case 2
                ip.Aggiungi(pint0)
                ip.Aggiungi(pint1)
        End Select
        tot += ni
        Return tot
    End Function
#End Region

#Region "Intersezione con raggio/retta"
    Public Function Interseca(ByVal pr As G2dPunto, ByVal vr As G2dVettore, Optional ByVal rag As Boolean = False) As Boolean Implements IG2dLinea.Interseca
        Dim pint0 As G2dPunto
        Dim pint1 As G2dPunto
        ' rag selects the ray test (from pr along vr only) instead of the full line through pr.
        If (rag = True) Then
            If (G2d.IntersecaSegmentoRaggio(m_v(0), m_v(1), pr, vr, pint0, pint1) > 0) Then
                Return True
            End If
            If (G2d.IntersecaSegmentoRaggio(m_v(1), m_v(2), pr, vr, pint0, pint1) > 0) Then
                Return True
            End If
            If (G2d.IntersecaSegmentoRaggio(m_v(2), m_v(3), pr, vr, pint0, pint1) > 0) Then
                Return True
            End If
            If (G2d.IntersecaSegmentoRaggio(m_v(3), m_v(0), pr, vr, pint0, pint1) > 0) Then
                Return True
            End If
        Else
            ' For a line only one output point is available, so this branch passes only pint0.
            If (G2d.IntersecaSegmentoRetta(m_v(0), m_v(1), pr, vr, pint0) > 0) Then
                Return True
            End If
            If (G2d.IntersecaSegmentoRetta(m_v(1), m_v(2), pr, vr, pint0) > 0) Then
                Return True
            End If
            If (G2d.IntersecaSegmentoRetta(m_v(2), m_v(3), pr, vr, pint0) > 0) Then
                Return True
            End If
            If (G2d.IntersecaSegmentoRetta(m_v(3), m_v(0), pr, vr, pint0) > 0) Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Same accumulation as the segment overload. The ray branch and the line branch add points in
    ''' different ways.
    ''' </summary>
    Public Function Interseca(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal ip As G2dInsPunti, _
        Optional ByVal rag As Boolean = False) As Integer Implements IG2dLinea.Interseca
        Dim pint0 As G2dPunto
        Dim pint1 As G2dPunto
        Dim tot As Integer = 0
        Dim ni As Integer
        If (rag = True) Then
            ni = G2d.IntersecaSegmentoRaggio(m_v(0), m_v(1), pr, vr, pint0, pint1)
            Select Case ni
                Case 1
                    ip.Aggiungi(pint0)
                Case 2
                    ip.Aggiungi(pint0)
                    ip.Aggiungi(pint1)
            End Select
            tot += ni
            ni = G2d.IntersecaSegmentoRaggio(m_v(1), m_v(2), pr, vr, pint0, pint1)
            Select Case ni
                Case 1
                    ip.Aggiungi(pint0)
                Case 2
                    ip.Aggiungi(pint0)
                    ip.Aggiungi(pint1)
            End Select
            tot += ni
            ni = G2d.IntersecaSegmentoRaggio(m_v(2), m_v(3), pr, vr, pint0, pint1)
            Select Case ni
                Case 1
                    ip.Aggiungi(pint0)
                Case 2
                    ip.Aggiungi(pint0)
                    ip.Aggiungi(pint1)
            End Select
            tot += ni
            ni = G2d.IntersecaSegmentoRaggio(m_v(3), m_v(0), pr, vr, pint0, pint1)
            Select Case ni
                Case 1
                    ip.Aggiungi(pint0)
                Case 2
                    ip.Aggiungi(pint0)
                    ip.Aggiungi(pint1)
            End Select
            tot += ni
        Else
            ni = G2d.IntersecaSegmentoRetta(m_v(0), m_v(1), pr, vr, pint0)
            Select Case ni
                Case 1
                    ip.Aggiungi(pint0)
                Case 2
                    ' A line test returning 2 supplies only one point, so the side's two end
                    ' vertices are added to ip instead.
                    ip.Aggiungi(m_v(0))
                    ip.Aggiungi(m_v(1))
            End Select
            tot += ni
            ni = G2d.IntersecaSegmentoRetta(m_v(1), m_v(2), pr, vr, pint0)
            Select Case ni
                Case 1
                    ip.Aggiungi(pint0)
                Case 2
                    ip.Aggiungi(m_v(1))
                    ip.Aggiungi(m_v(2))
            End Select
            tot += ni
            ni = G2d.IntersecaSegmentoRetta(m_v(2), m_v(3), pr, vr, pint0)
            Select Case ni
                Case 1
                    ip.Aggiungi(pint0)
                Case 2
                    ip.Aggiungi(m_v(2))
                    ip.Aggiungi(m_v(3))
            End Select
            tot += ni
            ni = G2d.IntersecaSegmentoRetta(m_v(3), m_v(0), pr, vr, pint0)
            Select Case ni
                Case 1
                    ip.Aggiungi(pint0)
                Case 2
                    ip.Aggiungi(m_v(3))
                    ip.Aggiungi(m_v(0))
            End Select
            tot += ni
        End If
        Return tot
    End Function
#End Region

#Region "Intersezione con arco"
    Public Function Interseca(ByVal c As G2dPunto, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As Boolean Implements IG2dLinea.Interseca
        Dim pint0 As G2dPunto
        Dim pint1 As G2dPunto
        ' Each side is tested against the arc given by centre c and end points p0 and p1. The loop
        ' stops at the first side with any hit.
        If (G2d.IntersecaSegmentoArco(m_v(0), m_v(1), c, p0, p1, pint0, pint1) > 0) Then
            Return True
        End If
        If (G2d.IntersecaSegmentoArco(m_v(1), m_v(2), c, p0, p1, pint0, pint1) > 0) Then
            Return True
        End If
        If (G2d.IntersecaSegmentoArco(m_v(2), m_v(3), c, p0, p1, pint0, pint1) > 0) Then
            Return True
        End If
        If (G2d.IntersecaSegmentoArco(m_v(3), m_v(0), c, p0, p1, pint0, pint1) > 0) Then
            Return True
        End If
        Return False
    End Function

    Public Function Interseca(ByVal c As G2dPunto, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti) As Integer Implements IG2dLinea.Interseca
        Dim pint0 As G2dPunto
        Dim pint1 As G2dPunto
        Dim tot As Integer = 0
        ' All four sides are tested. Reported points are appended to ip and the counts are summed.
        Dim ni As Integer = G2d.IntersecaSegmentoArco(m_v(0), m_v(1), c, p0, p1, pint0, pint1)
        Select Case ni
            Case 1
                ip.Aggiungi(pint0)
            Case 2
                ip.Aggiungi(pint0)
                ip.Aggiungi(pint1)
        End Select
        tot += ni
        ni = G2d.IntersecaSegmentoArco(m_v(1), m_v(2), c, p0, p1, pint0, pint1)
        Select Case ni
            Case 1
                ip.Aggiungi(pint0)
            Case 2
                ip.Aggiungi(pint0)
                ip.Aggiungi(pint1)
        End Select
        tot += ni
        ni = G2d.IntersecaSegmentoArco(m_v(2), m_v(3), c, p0, p1, pint0, pint1)
        Select Case ni
            Case 1
                ip.Aggiungi(pint0)
            Case 2
                ip.Aggiungi(pint0)
                ip.Aggiungi(pint1)
        End Select
        tot += ni
        ni = G2d.IntersecaSegmentoArco(m_v(3), m_v(0), c, p0, p1, pint0, pint1)
        Select Case ni
            Case 1
                ip.Aggiungi(pint0)
            Case 2
                ip.Aggiungi(pint0)
                ip.Aggiungi(pint1)
        End Select
        tot += ni
        Return tot
    End Function
#End Region

#Region "Intersezione con IG2dLinea"
    Public Function Interseca(ByVal lin As IG2dLinea) As Boolean Implements IG2dLinea.Interseca
        ' Delegates to the other line's segment test, passing each side in turn, so any IG2dLinea
        ' implementation can be tested against this quadrilateral.
        If (lin.Interseca(m_v(0), m_v(1))) Then Return True
        If (lin.Interseca(m_v(1), m_v(2))) Then Return True
        If (lin.Interseca(m_v(2), m_v(3))) Then Return True
        If (lin.Interseca(m_v(3), m_v(0))) Then Return True
        Return False
    End Function

    Public Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer Implements IG2dLinea.Interseca
        ' Each side is handed to the other line's counting segment overload, which appends into
        ' the same ip. The four counts are summed.
        Dim tot As Integer = lin.Interseca(m_v(0), m_v(1), ip)
        tot += lin.Interseca(m_v(1), m_v(2), ip)
        tot += lin.Interseca(m_v(2), m_v(3), ip)
        tot += lin.Interseca(m_v(3), m_v(0), ip)
        Return tot
    End Function
#End Region

#Region "Interfaccia IG2dLineaChiusa"
    Public Sub LatoVicino(ByVal p As G2dPunto, ByRef ind As Integer, ByRef d2 As Double) Implements IG2dLineaChiusa.LatoVicino
        ' Starting from Double.MaxValue with ind = -1, ind stays -1 only if no squared distance is
        ' below MaxValue.
        d2 = Double.MaxValue
        ind = -1
        Dim d As Double = G2d.DistanzaPuntoSegmento2(p, m_v(0), m_v(1))
        ' The comparison is strict, so on equal distances the lower side index is kept. Side i
        ' joins vertex i to vertex i+1, and side 3 closes back to vertex 0.
        If (d < d2) Then
            ind = 0
            d2 = d
        End If
        d = G2d.DistanzaPuntoSegmento2(p, m_v(1), m_v(2))
        If (d < d2) Then
            ind = 1
            d2 = d
        End If
        d = G2d.DistanzaPuntoSegmento2(p, m_v(2), m_v(3))
        If (d < d2) Then
            ind = 2
            d2 = d
        End If
        d = G2d.DistanzaPuntoSegmento2(p, m_v(3), m_v(0))
        If (d < d2) Then
            ind = 3
            d2 = d
        End If
    End Sub
#End Region

#Region "Operazioni private"
    Private Function OriCalcola() As Integer
        ' Finds the vertex with the lowest y, breaking ties by the lowest x. That vertex lies on
        ' the convex hull, so the turn sign there gives the orientation even for a non-convex
        ' quadrilateral.
        Dim tot As Integer = 0
        Dim i As Integer
        Dim x As Double = m_v(0).x
        Dim y As Double = m_v(0).y
        For i = 1 To 3
            If (m_v(i).y < y OrElse (m_v(i).y = y AndAlso m_v(i).x < x)) Then
                tot = i
                x = m_v(i).x
                y = m_v(i).y
            End If
        Next i
        ' The turn is measured with the previous and next vertices. Indices 0 and 3 wrap around
        ' explicitly because the array has no element -1 or 4.
        Select Case tot
            Case 0
                Return G2d.PosizionePuntoRetta(m_v(3), m_v(0), m_v(1))
            Case 3
                Return G2d.PosizionePuntoRetta(m_v(2), m_v(3), m_v(0))
            Case Else
                Return G2d.PosizionePuntoRetta(m_v(tot - 1), m_v(tot), m_v(tot + 1))
        End Select
    End Function

    Private Sub OriInverti()
        Dim tesi As G2dPunto
        ' The swaps 0↔3 and 1↔2 turn the order v0 v1 v2 v3 into v3 v2 v1 v0. This reverses the
        ' orientation and makes the old vertex 3 the new vertex 0.
        tesi = m_v(0).Clone
        m_v(0) = m_v(3)
        m_v(3) = tesi
        tesi = m_v(1).Clone
        m_v(1) = m_v(2)
        m_v(2) = tesi
    End Sub
#End Region

#Region "Clone"
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    Public Function Clone() As G2dQuadrilatero
        ' MemberwiseClone would leave both objects sharing one vertex array, so the copy is given
        ' its own array. Array.Clone copies the array shallowly.
        Dim q As G2dQuadrilatero = CType(MyBase.MemberwiseClone, G2dQuadrilatero)
        q.m_v = CType(m_v.Clone, G2dPunto())
        Return q
    End Function
#End Region

#Region "Membri interfaccia Object"
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If (obj Is Nothing) Then
            Return False
        End If
        If (Not TypeOf (obj) Is G2dQuadrilatero) Then
            Return False
        End If
        Dim q As G2dQuadrilatero = CType(obj, G2dQuadrilatero)
        ' Vertices are compared index by index. The same outline with a different starting vertex
        ' or the reverse order is not equal.
        If Not (Object.Equals(m_v(0), q.m_v(0))) Then Return False
        If Not (Object.Equals(m_v(1), q.m_v(1))) Then Return False
        If Not (Object.Equals(m_v(2), q.m_v(2))) Then Return False
        If Not (Object.Equals(m_v(3), q.m_v(3))) Then Return False
        Return True
    End Function
    Public Overloads Shared Operator =(ByVal a As G2dQuadrilatero, ByVal b As G2dQuadrilatero) As Boolean
        ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
        ' False.
        If (CObj(a) Is Nothing) Then
            Return (CObj(b) Is Nothing)
        End If
        Return a.Equals(b)
    End Operator
    Public Overloads Shared Operator <>(ByVal a As G2dQuadrilatero, ByVal b As G2dQuadrilatero) As Boolean
        ' Relies on the = operator's handling of Nothing on either side.
        Return Not (a = b)
    End Operator
#End Region

#Region "Interfaccia IXmlConvertibile"
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' Written as one element carrying the versione attribute, followed by the four vertex
        ' elements in index order. ConvertiDaXml reads them back in that same order.
        wrt.WriteStartElement("G2dQuadrilatero", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        Dim i As Integer
        For i = 0 To 3
            m_v(i).ConvertiInXml(wrt, ns_uri)
        Next i
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' The reader must be positioned on the quadrilateral's start element. Its first attribute
        ' must be versione with value 1.0.
        If (rdr.NodeType <> System.Xml.XmlNodeType.Element OrElse rdr.LocalName <> "G2dQuadrilatero") Then
            Throw New ErrXmlConvNomeElementoException("G2dQuadrilatero", rdr.LocalName)
        End If
        If (rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione") Then
            Throw New ErrXmlConvAttributoMancanteException("G2dQuadrilatero", "versione")
        End If
        If (rdr.Value <> "1.0") Then
            Throw New ErrXmlConvVersioneException("G2dQuadrilatero", rdr.Value)
        End If
        ' Moves back from the attribute to the element, so that Depth and Read work from the
        ' element itself.
        rdr.MoveToElement()

        Dim i As Integer
        Dim depth As Integer = rdr.Depth
        rdr.Read()
        ' If the element has no children, reading stops here and the vertices keep their current
        ' values.
        If (rdr.Depth <= depth) Then
            Return
        End If
        For i = 0 To 3
            Do
                ' Skips nodes that are not elements, such as whitespace, before each vertex. If
                ' the parent's depth is reached first, the method returns, and any vertices not
                ' yet read keep their current values.
                If (rdr.NodeType = System.Xml.XmlNodeType.Element) Then
                    Exit Do
                End If
                rdr.Read()
                If (rdr.Depth <= depth) Then
                    Return
                End If
            Loop
            ' Each vertex reads itself into the existing point object, so every m_v(i) must
            ' already exist before loading.
            m_v(i).ConvertiDaXml(rdr, ns_uri)
        Next i
        ' The depth recorded for the quadrilateral's own element is passed to XmlEsciDaElemento
        ' after the fourth vertex.
        XmlConv.XmlEsciDaElemento(rdr, depth)
    End Sub

    ''' <summary>
    ''' Restituisce il nome dell'elemento XML da utilizzare per memorizzare questo oggetto.
    ''' </summary>
    ''' <param name="ns_prefix">NameSpace prefix da utilizzare. Se è una stringa vuota o Nothing
    ''' non viene utilizzato.</param>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' Nothing and the empty string are both treated as no prefix.
        If (String.IsNullOrEmpty(ns_prefix)) Then Return "G2dQuadrilatero"
        Return ns_prefix & ":G2dQuadrilatero"
    End Function
#End Region
End Class
