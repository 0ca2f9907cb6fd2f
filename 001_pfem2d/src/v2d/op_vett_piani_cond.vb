' Plane geometry helpers work on two-element Double arrays, with index 0 as the first coordinate
' and index 1 as the second, and on loose coordinate pairs. They cover vector angles, rotation and
' scaling, circles from three points or from a chord and radius, arcs, line, arc and circle
' intersections, lines written as a·x+b·y+c=0, projections and distances. Array routines write
' into the caller's arrays even when the array is passed ByVal, and many report success through a
' ByRef ritorno of 1 or 0. Higher routines chain lower ones: a segment–arc test builds a line,
' cuts it with the full circle, filters by angular span, then by segment membership.
Imports p_fem2d.VarBan

Namespace v2d


Module op_vett_piani_cond

    ''' <summary>
    ''' Absolute tolerances in model units: generico for lengths, line coefficients and
    ''' discriminants, geometria for coincidence, cross products and determinants, angolo for angle
    ''' comparisons; none is scaled to the size of the input.
    ''' </summary>
    Private Const NULLOLOC_generico As Double = 0.0000001
    Private Const NULLOLOC_geometria As Double = 0.0000001
    Private Const NULLOLOC_angolo As Double = 0.0000001

    ''' <summary>
    ''' Points on an axis go to the quadrant on its non-negative side: (0,0) gives 1, (-1,0) gives 2
    ''' and (0,-1) gives 4.
    ''' </summary>
    Function quadranteVettore_(ByVal u() As Double) As Integer
        If u(0) >= 0 And u(1) >= 0 Then
            Return 1
        ElseIf u(0) < 0 And u(1) >= 0 Then
            Return 2
        ElseIf u(0) < 0 And u(1) < 0 Then
            Return 3
        Else
            Return 4
        End If
    End Function

    ''' <summary>
    ''' Returns 1 when angle ai lies on the counterclockwise span from a1 to a2, with all angles in
    ''' [0, 2π). When a2 &lt; a1 the span wraps through zero, so ai must lie in [0, a2) or past a1;
    ''' for example a1 = 5.5, a2 = 0.5, ai = 0.2 gives 1.
    ''' </summary>
    Function vettore_interno_da_angoli_(ByVal a1 As Double, ByVal a2 As Double, ByVal ai As Double) As Integer

        Dim sino As Integer = 0

        ' Non-wrapping span, widened by the angle tolerance at both ends.
        If a2 >= a1 And ai < a2 + NULLOLOC_angolo And ai > a1 - NULLOLOC_angolo Then
            sino = 1
        ElseIf a2 < a1 Then
            ' And binds tighter than Or in Visual Basic, so this reads as (ai below a2 and not
            ' negative) or (ai at or past a1 and not above 2π).
            If ai < a2 And ai > -NULLOLOC_angolo Or ai > a1 - NULLOLOC_angolo And ai < 2 * Math.PI + NULLOLOC_angolo Then
                sino = 1
            End If
        Else
            Return sino
        End If

        Return sino

    End Function

    ''' <summary>
    ''' Counterclockwise turn from u to v in [0, 2π); u at 6.109 rad and v at 0.1745 rad give -5.93,
    ''' which becomes 0.349 after adding 2π.
    ''' </summary>
    Function angolo_travettori_(ByVal u() As Double, ByVal v() As Double) As Double
        Dim angolo As Double
        angolo = angolo_vettore_(v) - angolo_vettore_(u)
        If angolo < 0 Then angolo = angolo + 2 * Math.PI
        Return angolo
    End Function

    ''' <summary>
    ''' Polar angle in [0, 2π). Atan only covers (-π/2, π/2), so the quadrant is restored from the
    ''' signs; a nearly vertical vector is handled apart to avoid dividing by a tiny x, and the zero
    ''' vector falls into that branch and gets 3π/2.
    ''' </summary>
    Function angolo_vettore_(ByVal v() As Double) As Double

        Dim angolo As Double

        If Math.Abs(v(0)) < NULLOLOC_angolo Then
            If v(1) > 0 Then
                angolo = Math.PI / 2
            Else
                angolo = (3 * Math.PI) / 2
            End If
        Else
            ' Example: (-1,-1) gives Atan(1) = π/4, and the negative x adds π for 5π/4; (1,-1)
            ' gives -π/4 plus 2π, that is 7π/4.
            angolo = Math.Atan(v(1) / v(0))
            If v(0) < 0 Then
                angolo = angolo + Math.PI
            ElseIf v(1) < 0 Then
                angolo = angolo + 2 * Math.PI
            End If
        End If

        Return angolo

    End Function

    ''' <summary>
    ''' The ritorno flag from fissa_lunghezza_vettore only updates this Sub's own ByVal copy, so the
    ''' caller cannot see whether v was degenerate.
    ''' </summary>
    Sub ruota_vettore_e_fissa_lunghezza(ByVal v() As Double, _
                                        ByVal ang As Double, _
                                        ByVal lunghezza As Double, _
                                        Optional ByVal ritorno As Integer = 1)
        ruota_vettore(v, ang)
        fissa_lunghezza_vettore(v, lunghezza, ritorno)
    End Sub

    ''' <summary>
    ''' Rotates counterclockwise by going to polar form: the length stays and ang is added to the
    ''' current angle. A zero vector stays zero because its length is 0.
    ''' </summary>
    Sub ruota_vettore(ByVal v() As Double, ByVal ang As Double)

        Dim Modulo As Double
        Modulo = modulo_vettore_(v)
        ang = angolo_vettore_(v) + ang
        v(0) = Modulo * Math.Cos(ang)
        v(1) = Modulo * Math.Sin(ang)

    End Sub

    Sub vettore_per_scalare(ByVal t() As Double, ByVal scalare As Double)
        t(0) = t(0) * scalare
        t(1) = t(1) * scalare
    End Sub

    ''' <summary>
    ''' Rescales t in place to length lungh; a negative lungh also reverses it. Example: (3,4) has
    ''' length 5, so lungh 10 multiplies by 2 and gives (6,8). A vector shorter than the tolerance
    ''' has no direction, so it becomes (0,0) and ritorno is 0.
    ''' </summary>
    Sub fissa_lunghezza_vettore(ByVal t() As Double, ByVal lungh As Double, Optional ByRef ritorno As Integer = 0)

        Dim modt As Double
        modt = modulo_vettore_(t)

        If Math.Abs(modt) < NULLOLOC_generico Then
            t(0) = 0
            t(1) = 0
            ritorno = 0
        Else
            ritorno = 1
            modt = lungh / modt
            t(0) = t(0) * modt
            t(1) = t(1) * modt
        End If

    End Sub

    ''' <summary>
    ''' Only dest is changed; ritorno ends as 0 when ori is too short to scale.
    ''' </summary>
    Sub copia_vettore_e_fissa_lunghezza(ByVal ori() As Double, _
                                        ByVal dest() As Double, _
                                        ByVal lungh As Double, _
                                        Optional ByRef ritorno As Integer = 1)
        dest(0) = ori(0)
        dest(1) = ori(1)
        ritorno = 1
        fissa_lunghezza_vettore(dest, lungh, ritorno)
    End Sub

    Sub copia_vettore(ByVal ori() As Double, ByVal dest() As Double)
        dest(0) = ori(0)
        dest(1) = ori(1)
    End Sub

    Sub invertiversovettore(ByVal t() As Double)
        t(0) = -t(0)
        t(1) = -t(1)
    End Sub

    Function modulo_vettore_(ByVal t() As Double) As Double
        Return Math.Sqrt(t(0) * t(0) + t(1) * t(1))
    End Function

    ''' <summary>
    ''' Translates point (z0,y0) by v; the sum is returned through z1 and y1.
    ''' </summary>
    Sub puntopiuvettore(ByVal z0 As Double, ByVal y0 As Double, ByRef z1 As Double, ByRef y1 As Double, ByVal v() As Double)
        z1 = z0 + v(0)
        y1 = y0 + v(1)
    End Sub

    Sub puntomenovettore(ByVal z0 As Double, ByVal y0 As Double, ByRef z1 As Double, ByRef y1 As Double, ByVal v() As Double)
        z1 = z0 - v(0)
        y1 = y0 - v(1)
    End Sub

    ''' <summary>
    ''' Sign of the 2D cross product, reported inverted: w clockwise from u gives 1,
    ''' counterclockwise gives -1, nearly parallel gives 0. Example: u = (1,0) and w = (0,1) give a
    ''' cross product of 1, so the result is -1.
    ''' </summary>
    Function segno_prodotto_vettoriale(ByVal u() As Double, ByVal w() As Double) As Integer

        Dim pvet As Double
        pvet = (u(0) * w(1) - u(1) * w(0))

        If Math.Abs(pvet) < NULLOLOC_geometria Then
            Return 0
        ElseIf pvet < 0 Then
            Return 1
        Else
            Return -1
        End If

    End Function

    Sub somma_vettori(ByVal u() As Double, ByVal v() As Double, ByVal t() As Double)
        t(0) = u(0) + v(0)
        t(1) = u(1) + v(1)
    End Sub

    ''' <summary>
    ''' Builds v from length and angle; a negative Modulo points it the opposite way.
    ''' </summary>
    Sub vettore_da_angolo(ByVal Modulo As Double, ByVal ang As Double, ByVal v() As Double)
        v(0) = Modulo * Math.Cos(ang)
        v(1) = Modulo * Math.Sin(ang)
    End Sub

    ''' <summary>
    ''' Vector from the first point to the second, written into v.
    ''' </summary>
    Sub vettore_da_segmento(ByVal z0 As Double, ByVal y0 As Double, ByVal z1 As Double, ByVal y1 As Double, ByVal v() As Double)
        v(0) = z1 - z0
        v(1) = y1 - y0
    End Sub

    ''' <summary>
    ''' The literal 0 passed to ritorno discards the success flag; a zero-length segment leaves v as
    ''' (0,0).
    ''' </summary>
    Sub vettore_da_segmento_e_fissa_lunghezza(ByVal z0 As Double, ByVal y0 As Double, ByVal z1 As Double, ByVal y1 As Double, ByVal v() As Double, ByVal lunghezza As Double)
        v(0) = z1 - z0
        v(1) = y1 - y0
        fissa_lunghezza_vettore(v, lunghezza, 0)
    End Sub

    ''' <summary>
    ''' Unit direction of the segment, or (0,0) when its ends coincide.
    ''' </summary>
    Sub versore_da_segmento(ByVal z0 As Double, ByVal y0 As Double, ByVal z1 As Double, ByVal y1 As Double, ByVal v() As Double)
        v(0) = z1 - z0
        v(1) = y1 - y0
        fissa_lunghezza_vettore(v, 1.0#, 0)
    End Sub

    ''' <summary>
    ''' Turns v 90° counterclockwise: (1,0) becomes (0,1). t must be a different array from v; with
    ''' the same array (1,2) the first write changes v(0) and the result is (-2,-2).
    ''' </summary>
    Sub vettoreortogonale(ByVal v() As Double, ByVal t() As Double)
        t(0) = -v(1)
        t(1) = v(0)
    End Sub

    ''' <summary>
    ''' Result is v turned 90° counterclockwise and scaled to lunghezza; ritorno keeps its default,
    ''' so a degenerate v is not reported.
    ''' </summary>
    Sub vettoreortogonale_e_fissa_lunghezza(ByVal v() As Double, ByVal t() As Double, ByVal lunghezza As Double)
        vettoreortogonale(v, t)
        t(0) = -v(1)
        t(1) = v(0)
        fissa_lunghezza_vettore(t, lunghezza)
    End Sub

    ''' <summary>
    ''' The local u keeps v apart from the intermediate unit vector, so the normal points left of
    ''' the direction from the first point to the second and has length 1.
    ''' </summary>
    Sub vettore_ortogonale_da_segmento(ByVal z0 As Double, ByVal y0 As Double, ByVal z1 As Double, ByVal y1 As Double, ByVal v() As Double)
        Dim u(1) As Double
        versore_da_segmento(z0, y0, z1, y1, u)
        vettoreortogonale(u, v)
    End Sub

    ''' <summary>
    ''' The normal is built at unit length and then rescaled to lunghezza.
    ''' </summary>
    Sub vettore_ortogonale_da_segmento_e_fissa_lunghezza(ByVal z0 As Double, ByVal y0 As Double, ByVal z1 As Double, ByVal y1 As Double, ByVal v() As Double, ByVal lunghezza As Double)
        vettore_ortogonale_da_segmento(z0, y0, z1, y1, v)
        fissa_lunghezza_vettore(v, lunghezza)
    End Sub

    Function prodottoscalare_(ByVal u() As Double, ByVal v() As Double) As Double
        Return (u(0) * v(0) + u(1) * v(1))
    End Function

    ''' <summary>
    ''' Centre of the circle through three points. App is reused: the first two matrices pair the
    ''' column x²+y² with y or x and a column of ones, and the third replaces it with x, y, 1. The
    ''' order of the overwrites matters, because column 0 must hold x again before ap is taken.
    ''' </summary>
    Sub centro_cerchio(ByVal x1 As Double, ByVal y1 As Double, _
                       ByVal x2 As Double, ByVal y2 As Double, _
                       ByVal x3 As Double, ByVal y3 As Double, _
                       ByRef xc As Double, ByRef yc As Double)
        Dim ap, ap_x, ap_y As Double
        Dim App(2, 2) As Double

        App(0, 0) = x1 * x1 + y1 * y1
        App(1, 0) = x2 * x2 + y2 * y2
        App(2, 0) = x3 * x3 + y3 * y3
        App(0, 1) = y1
        App(1, 1) = y2
        App(2, 1) = y3
        App(0, 2) = 1.0#
        App(1, 2) = 1.0#
        App(2, 2) = 1.0#

        ' This sign flip works together with the -ap_x/(2·ap) formula below.
        ap_x = -determin3_(App)

        App(0, 1) = x1
        App(1, 1) = x2
        App(2, 1) = x3
        ap_y = determin3_(App)

        App(0, 0) = x1
        App(1, 0) = x2
        App(2, 0) = x3
        App(0, 1) = y1
        App(1, 1) = y2
        App(2, 1) = y3
        ap = determin3_(App)

        ' A near-zero ap means the three points give no usable centre, so a chord midpoint is
        ' returned instead of dividing. The test is 1e-20, far below the other tolerances. If the
        ' first two points coincide, the midpoint of points 1 and 3 is used.
        If Math.Abs(ap) < 1.0E-20 Then
            If lunghezza_segmento_piano_(x1, y1, x2, y2) < NULLOLOC_geometria Then
                punto_medio_segmento(x1, y1, x3, y3, xc, yc)
            Else
                punto_medio_segmento(x1, y1, x2, y2, xc, yc)
            End If
        Else
            xc = -ap_x / (2.0# * ap)
            yc = -ap_y / (2.0# * ap)
        End If

    End Sub

    ''' <summary>
    ''' Centre of a circle through two points with a signed radius. The code goes to the chord
    ''' midpoint, then moves perpendicular by √(r² − h²), where h is the half chord. Example: (0,0),
    ''' (2,0), r = √2 gives h = 1 and an offset of 1, so the centre is (1,-1); r = -√2 gives (1,1).
    ''' </summary>
    Sub centro_cerchio(ByVal x1 As Double, ByVal y1 As Double, _
                       ByVal x2 As Double, ByVal y2 As Double, _
                       ByVal raggio As Double, _
                       ByRef xc As Double, ByRef yc As Double, _
                       Optional ByRef ritorno As Integer = 1)

        ritorno = 1

        Dim lun_mezzi_segmento, a, b As Double
        Dim v(1) As Double
        Dim w(1) As Double
        ' h; when |raggio| is below it the two points do not fit on the circle.
        lun_mezzi_segmento = lunghezza_segmento_piano_(x1, y1, x2, y2) / 2.0#

        If Math.Abs(raggio) < lun_mezzi_segmento Then
            ' impossibile fissare il centro cerchio
            ritorno = 0
            punto_medio_segmento(x1, y1, x2, y2, xc, yc)
        Else
            ' v runs along the chord with length h, so adding it to the first point lands on the
            ' midpoint (a,b).
            vettore_da_segmento_e_fissa_lunghezza(x1, y1, x2, y2, v, lun_mezzi_segmento)
            puntopiuvettore(x1, y1, a, b, v)
            ' The variable is reused for the other leg of the right triangle, the distance from
            ' the midpoint to the centre.
            lun_mezzi_segmento = Math.Sqrt(raggio * raggio - lun_mezzi_segmento * lun_mezzi_segmento)
            '
            ' Ruotando il vettore v devo farlo al contrario tanto è lo stesso.
            '
            ruota_vettore_e_fissa_lunghezza(v, -Math.PI / 2 * Math.Sign(raggio), lun_mezzi_segmento, 1)
            puntopiuvettore(a, b, xc, yc, v)
        End If

    End Sub

    ''' <summary>
    ''' Length of the arc as radius times opening angle, so it takes the sign of raggio. When no
    ''' centre exists the local angape stays 0 and the result is 0.
    ''' </summary>
    Function lunghezzaArco_(ByVal x1 As Double, _
                            ByVal y1 As Double, _
                            ByVal x2 As Double, _
                            ByVal y2 As Double, _
                            ByVal raggio As Double) As Double

        Dim xc, yc, angpar, angape As Double
        arco_per_due_punti_e_raggio(x1, y1, x2, y2, raggio, xc, yc, angpar, angape)

        Return raggio * angape

    End Function

    ''' <summary>
    ''' With a positive radius the arc starts at the end (x2,y2) and opens counterclockwise to
    ''' (x1,y1); with a negative radius it starts at (x1,y1). Example: (0,0), (2,0), r = √2 gives
    ''' centre (1,-1), angPar = π/4 and angApe = π/2.
    ''' </summary>
    Sub arco_per_due_punti_e_raggio(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal raggio As Double, _
                                    ByRef xc As Double, ByRef yc As Double, ByRef angPar As Double, ByRef angApe As Double, _
                                    Optional ByRef ritorno As Integer = 1)

        Dim v1(1) As Double
        Dim v2(1) As Double

        centro_cerchio(x1, y1, x2, y2, raggio, xc, yc, ritorno)

        ' On failure the centre is the chord midpoint, and angPar and angApe keep whatever the
        ' caller passed in.
        If ritorno = 0 Then

        Else

            vettore_da_segmento(xc, yc, x2, y2, v1)
            vettore_da_segmento(xc, yc, x1, y1, v2)

            If raggio > 0.0# Then
                angPar = angolo_vettore_(v1)
                angApe = angolo_travettori_(v1, v2)
            Else
                angPar = angolo_vettore_(v2)
                angApe = angolo_travettori_(v2, v1)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Inverse of arco_per_due_punti_e_raggio: the start point sits at angPar from the centre and
    ''' the end point at angPar + angApe. The radius acts as a signed x offset, so a negative raggio
    ''' puts both points on the opposite side.
    ''' </summary>
    Sub arco_per_dolmenplan(ByVal raggio As Double, ByVal xc As Double, ByVal yc As Double, ByVal angPar As Double, ByVal angApe As Double, _
                            ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double)

        Dim v(1) As Double

        vettore_da_segmento(xc, yc, xc + raggio, yc, v)
        ruota_vettore(v, angPar)
        puntopiuvettore(xc, yc, x1, y1, v)

        ' v has already been rotated by angPar, so this rotation adds up to angPar + angApe.
        ruota_vettore(v, angApe)
        puntopiuvettore(xc, yc, x2, y2, v)

    End Sub

    ''' <summary>
    ''' Intersects the full circle, then keeps only points whose polar angle around the centre lies
    ''' within [angPar, angPar + angApe]. xint and yint need at least two slots. Only the first
    ''' nroInt entries are meaningful; the rest may hold rejected points.
    ''' </summary>
    Sub intersezioni_retta_arco(ByVal a1 As Double, ByVal b1 As Double, ByVal c1 As Double, _
                                ByVal xc As Double, ByVal yc As Double, ByVal Raggio As Double, _
                                ByVal angPar As Double, ByVal angApe As Double, _
                                ByRef xint() As Double, ByRef yint() As Double, ByRef nroInt As Integer, _
                                Optional ByRef ritorno As Double = 1.0#)

        nroInt = 0
        Dim v(1) As Double
        Dim ang As Double
        Dim j, nint As Integer
        intersezioni_retta_cerchio(a1, b1, c1, xc, yc, Raggio, xint, yint, nint, ritorno)
        ' ritorno 0 means the line coefficients were both near zero.
        If ritorno = 0.0# Then Exit Sub
        If nint = 0 Then Exit Sub
        For j = 0 To nint - 1
            vettore_da_segmento(xc, yc, xint(j), yint(j), v)
            ang = angolo_vettore_(v)
            ' The second test covers arcs that cross angle zero. Example: angPar = 5.5 and angApe
            ' = 1.0 end at 6.5; a point at 0.2 fails the first test, but 0.2 + 2π = 6.48 passes.
            If (ang < (angPar + angApe + NULLOLOC_angolo) And ang > (angPar - NULLOLOC_angolo)) Or (ang + 2.0# * Math.PI < (angPar + angApe + NULLOLOC_angolo) And ang + 2.0# * Math.PI > (angPar - NULLOLOC_angolo)) Then
                nroInt = nroInt + 1
                ' If the first point was rejected and the second kept, the second is moved into
                ' slot 0.
                If nroInt = 1 And j = 1 Then
                    xint(0) = xint(1) : yint(0) = yint(1)
                End If
            End If
        Next j
    End Sub


    ''' <summary>
    ''' Builds the line through the segment, takes its intersections with the arc, then keeps those
    ''' that also lie on the segment, moving a kept second point into slot 0 as above.
    ''' </summary>
    Sub intersezioni_segmento_arco(ByVal x1 As Double, ByVal y1 As Double, _
                                   ByVal x2 As Double, ByVal y2 As Double, _
                                   ByVal xc As Double, ByVal yc As Double, ByVal Raggio As Double, _
                                   ByVal angPar As Double, ByVal angApe As Double, _
                                   ByRef xint() As Double, ByRef yint() As Double, ByRef nroInt As Integer, _
                                   Optional ByRef ritorno As Double = 1.0#)

        Dim a1, b1, c1 As Double
        Dim j, nint As Integer
        Dim v(1) As Double

        nroInt = 0
        retta_per_due_punti(x1, y1, x2, y2, a1, b1, c1)
        intersezioni_retta_arco(a1, b1, c1, xc, yc, Raggio, angPar, angApe, xint, yint, nint, ritorno)
        If ritorno = 0.0# Then Exit Sub
        For j = 0 To nint - 1
            If punto_su_segmento_(x1, y1, x2, y2, xint(j), yint(j)) = 1 Then
                nroInt = nroInt + 1
                If nroInt = 1 And j = 1 Then
                    xint(0) = xint(1) : yint(0) = yint(1)
                End If
            End If
        Next j
    End Sub

    ''' <summary>
    ''' Intersects a·x+b·y+c=0 with a circle. With a and b both near zero there is no line, so
    ''' ritorno is 0. A tangent point is written to both slots, so callers may read index 1 whenever
    ''' nroInt is at least 1.
    ''' </summary>
    Sub intersezioni_retta_cerchio(ByVal a1 As Double, ByVal b1 As Double, ByVal c1 As Double, _
                                   ByVal xc As Double, ByVal yc As Double, ByVal Raggio As Double, _
                                   ByRef xint() As Double, ByRef yint() As Double, ByRef nroInt As Integer, _
                                   Optional ByRef ritorno As Double = 1.0#)

        Dim A, b, c, d, m1, q1, c1k As Double

        ritorno = 1.0#

        If Math.Abs(a1) < NULLOLOC_generico And Math.Abs(b1) < NULLOLOC_generico Then
            nroInt = 0
            ritorno = 0.0#
        ElseIf Math.Abs(b1) < NULLOLOC_generico Then
            c1k = -c1 / a1
            d = (Raggio * Raggio - ((c1k - xc) ^ 2.0#))
            If d < -NULLOLOC_generico Then
                nroInt = 0
            ElseIf d < NULLOLOC_generico Then
                nroInt = 1
                xint(0) = c1k : yint(0) = yc
                xint(1) = xint(0) : yint(1) = yint(0)
            Else
                nroInt = 2
                xint(0) = c1k : yint(0) = yc + Math.Sqrt(d)
                xint(1) = c1k : yint(1) = yc - Math.Sqrt(d)
            End If
        Else
            ' Calcoli ausiliari 
            m1 = -a1 / b1
            q1 = -c1 / b1
            ' Substituting y = m·x + q into the circle gives A·x² + b·x + c = 0. Example: line y =
            ' 0 with the unit circle at the origin gives A = 1, b = 0, c = -1 and d = 4, so x =
            ' ±1.
            A = m1 * m1 + 1.0#
            b = 2.0# * m1 * q1 - 2.0# * m1 * yc - 2.0# * xc
            c = q1 * q1 + yc * yc - 2.0# * q1 * yc + xc * xc - Raggio * Raggio
            d = b * b - 4 * A * c
            ' Calcolo coordinate intersezione
            If d < -NULLOLOC_generico Then
                nroInt = 0
            ElseIf d < NULLOLOC_generico Then
                nroInt = 1
                xint(0) = -b / (2.0# * A) : yint(0) = m1 * xint(0) + q1
                xint(1) = xint(0) : yint(1) = yint(0)
            Else
                nroInt = 2
                xint(0) = (-b + Math.Sqrt(d)) / (2.0# * A) : yint(0) = m1 * xint(0) + q1
                xint(1) = (-b - Math.Sqrt(d)) / (2.0# * A) : yint(1) = m1 * xint(1) + q1
            End If
        End If

    End Sub

    ''' <summary>
    ''' Circle–circle intersection. Coincident centres give 0 intersections whatever the radii.
    ''' Tangency is tested before the disjoint case, so near-tangent circles return one point
    ''' instead of none.
    ''' </summary>
    Sub intersezioni_cerchi(ByVal xc1 As Double, ByVal yc1 As Double, ByVal rc1 As Double, _
                            ByVal xc2 As Double, ByVal yc2 As Double, ByVal rc2 As Double, _
                            ByRef xint() As Double, ByRef yint() As Double, ByRef nroInt As Integer)

        Dim dist, gamma As Double
        Dim v(1) As Double
        Dim w(1) As Double
        nroInt = 0
        dist = lunghezza_segmento_piano_(xc1, yc1, xc2, yc2)

        If (dist < NULLOLOC_geometria) Then
            ' I due centri coincidono => o non esiste intersezione o esistono infinite
            nroInt = 0

        ElseIf Math.Abs(dist - (rc1 + rc2)) < NULLOLOC_geometria Then
            ' tangenza esterna
            vettore_da_segmento_e_fissa_lunghezza(xc1, yc1, xc2, yc2, v, rc1)
            puntopiuvettore(xc1, yc1, xint(0), yint(0), v)
            nroInt = 1
            xint(1) = xint(0) : yint(1) = yint(0)

        ElseIf Math.Abs(rc2 - (rc1 + dist)) < NULLOLOC_geometria Then
            ' tangenza interna
            vettore_da_segmento_e_fissa_lunghezza(xc2, yc2, xc1, yc1, v, rc2)
            puntopiuvettore(xc2, yc2, xint(0), yint(0), v)
            nroInt = 1
            xint(1) = xint(0) : yint(1) = yint(0)

        ElseIf Math.Abs(rc1 - (rc2 + dist)) < NULLOLOC_geometria Then
            ' tangenza interna
            vettore_da_segmento_e_fissa_lunghezza(xc1, yc1, xc2, yc2, v, rc1)
            puntopiuvettore(xc1, yc1, xint(0), yint(0), v)
            nroInt = 1
            xint(1) = xint(0) : yint(1) = yint(0)

        ElseIf dist > rc1 + rc2 Or rc2 > dist + rc1 Or rc1 > dist + rc2 Then
            '
            ' distanza tra i due centri è maggiore della somma
            ' dei raggi o la differenza marginale è maggiore dell'intera differenza.
            ' => non esiste intersezione
            nroInt = 0

        Else
            '
            ' Intersezione
            '
            dist = lunghezza_segmento_piano_(xc1, yc1, xc2, yc2)
            ' Law of cosines for the angle at centre 1 between the line to centre 2 and an
            ' intersection. Example: (0,0) with r = 5 and (8,0) with r = 5 give cos γ = 64/80 =
            ' 0.8, so the points are (4,3) and (4,-3).
            gamma = Math.Acos((rc1 * rc1 + dist * dist - rc2 * rc2) / (2 * rc1 * dist))
            vettore_da_segmento_e_fissa_lunghezza(xc1, yc1, xc2, yc2, v, rc1)
            copia_vettore(v, w)
            ruota_vettore(v, gamma)
            ruota_vettore(w, -gamma)
            ' Slot 0 holds the point counterclockwise from the line of centres, as seen from
            ' centre 1.
            nroInt = 2
            puntopiuvettore(xc1, yc1, xint(0), yint(0), v)
            puntopiuvettore(xc1, yc1, xint(1), yint(1), w)
        End If

    End Sub

    ''' <summary>
    ''' Bounding box of an arc through two points. The radius sign picks the arc and |raggio| sets
    ''' its size. aggiornaValori = 0 starts a new box; any other value grows the box already in xmin
    ''' to ymax, so several arcs can be added up.
    ''' </summary>
    Sub limitiArcPerDuePunti(ByVal x1 As Double, _
                             ByVal y1 As Double, _
                             ByVal x2 As Double, _
                             ByVal y2 As Double, _
                             ByVal raggio As Double, _
                             Optional ByRef xmin As Double = 0, _
                             Optional ByRef xmax As Double = 0, _
                             Optional ByRef ymin As Double = 0, _
                             Optional ByRef ymax As Double = 0, _
                             Optional ByVal aggiornaValori As Integer = 0)

        Dim xc, yc, angpar, angape As Double
        arco_per_due_punti_e_raggio(x1, y1, x2, y2, raggio, xc, yc, angpar, angape)

        limitiArco(xc, yc, Math.Abs(raggio), angpar, angape, xmin, xmax, ymin, ymax, aggiornaValori)

    End Sub

    ''' <summary>
    ''' The box comes from the two end points plus each axis extreme (top, left, bottom, right)
    ''' whose direction lies on the arc. Example: start 5.5 and opening 1.0 end at 0.217 after
    ''' wrapping; end &lt; start, so xc + raggio is included, while π/2 is outside the span.
    ''' </summary>
    Sub limitiArco(ByVal xc As Double, _
                   ByVal yc As Double, _
                   ByVal raggio As Double, _
                   ByVal angIni As Double, _
                   ByVal angApe As Double, _
                   Optional ByRef xmin As Double = 0, _
                   Optional ByRef xmax As Double = 0, _
                   Optional ByRef ymin As Double = 0, _
                   Optional ByRef ymax As Double = 0, _
                   Optional ByVal aggiornaValori As Integer = 0)

        Dim angIni2, x, y As Double

        ' Only one 2π is removed, so start angles must be below 4π to land in range.
        If angIni > 2.0# * Math.PI Then angIni = angIni - 2.0# * Math.PI

        angIni2 = angIni + angApe
        If angIni2 > 2.0# * Math.PI Then angIni2 = angIni2 - 2.0# * Math.PI

        ' Valuto gli estremi torvando i punti
        x = xc + raggio * Math.Cos(angIni)
        y = yc + raggio * Math.Sin(angIni)
        If aggiornaValori = 0 Then
            xmin = x : ymin = y : xmax = xmin : ymax = ymin
        Else
            xmin = Math.Min(xmin, x)
            ymin = Math.Min(ymin, y)
            xmax = Math.Max(xmax, x)
            ymax = Math.Max(ymax, y)
        End If

        x = xc + raggio * Math.Cos(angIni2)
        y = yc + raggio * Math.Sin(angIni2)
        xmin = Math.Min(xmin, x)
        ymin = Math.Min(ymin, y)
        xmax = Math.Max(xmax, x)
        ymax = Math.Max(ymax, y)

        ' Valuto i quattro punti principali
        If vettore_interno_da_angoli_(angIni, angIni2, Math.PI / 2.0#) = 1 Then
            ymax = Math.Max(ymax, yc + raggio)
        End If

        If vettore_interno_da_angoli_(angIni, angIni2, Math.PI) = 1 Then
            xmin = Math.Min(xmin, xc - raggio)
        End If

        If vettore_interno_da_angoli_(angIni, angIni2, 3 * Math.PI / 2.0#) = 1 Then
            ymin = Math.Min(ymin, yc - raggio)
        End If

        ' Angle 0 is on the arc only when the span wraps, which shows up as the end angle being
        ' below the start.
        If angIni < (2.0# * Math.PI) And angIni2 > (0.0#) And angIni2 < angIni Then
            xmax = Math.Max(xmax, xc + raggio)
        End If

    End Sub

#Region "Retta"
    Sub punto_medio_segmento(ByVal x1 As Double, _
                             ByVal y1 As Double, _
                             ByVal x2 As Double, _
                             ByVal y2 As Double, _
                             ByRef xm As Double, _
                             ByRef ym As Double)

        ' Midpoint of the two points, returned through xm and ym.
        xm = (x1 + x2) / 2.0#
        ym = (y1 + y2) / 2.0#

    End Sub

    Sub retta_per_due_punti(ByVal x1 As Double, _
                            ByVal y1 As Double, _
                            ByVal x2 As Double, _
                            ByVal y2 As Double, _
                            ByRef a1 As Double, _
                            ByRef b1 As Double, _
                            ByRef c1 As Double)

        ' (a1,b1) is the line's normal, pointing right of the direction from point 1 to point 2;
        ' c1 puts point 1 on the line. Example: (0,0) and (1,1) give x − y = 0. Coincident points
        ' give a1 = b1 = 0.
        a1 = y2 - y1
        b1 = x1 - x2
        c1 = -b1 * y1 - a1 * x1

    End Sub

    Sub intersezione_rette(ByVal a1 As Double, _
                           ByVal b1 As Double, _
                           ByVal c1 As Double, _
                           ByVal a2 As Double, _
                           ByVal b2 As Double, _
                           ByVal c2 As Double, _
                           ByRef xint As Double, _
                           ByRef yint As Double, _
                           Optional ByRef parallele As Integer = 0)

        Dim A As Double
        ' Cramer's rule. Example: x − y = 0 and x + y − 2 = 0 give A = 2 and the point (1,1). When
        ' the lines are parallel, xint and yint are left untouched, and parallele is never reset
        ' to 0, so callers must start it at 0.
        A = (a1 * b2 - a2 * b1)
        If System.Math.Abs(A) < NULLOLOC_geometria Then
            parallele = 1
        Else
            xint = (c2 * b1 - c1 * b2) / A
            yint = (c1 * a2 - c2 * a1) / A
        End If

    End Sub

    Sub intersezione_rette(ByVal xp1 As Double, _
                           ByVal yp1 As Double, _
                           ByVal xp2 As Double, _
                           ByVal yp2 As Double, _
                           ByVal xs1 As Double, _
                           ByVal ys1 As Double, _
                           ByVal xs2 As Double, _
                           ByVal ys2 As Double, _
                           ByRef xint As Double, _
                           ByRef yint As Double, _
                           Optional ByRef parallele As Integer = 0)

        Dim a1, b1, c1, a2, b2, c2 As Double
        ' Overload that first turns each point pair into line coefficients.
        retta_per_due_punti(xp1, yp1, xp2, yp2, a1, b1, c1)
        retta_per_due_punti(xs1, ys1, xs2, ys2, a2, b2, c2)
        intersezione_rette(a1, b1, c1, a2, b2, c2, xint, yint, parallele)

    End Sub

    Function intersezione_segmenti_(ByVal xp1 As Double, _
                                    ByVal yp1 As Double, _
                                    ByVal xp2 As Double, _
                                    ByVal yp2 As Double, _
                                    ByVal xs1 As Double, _
                                    ByVal ys1 As Double, _
                                    ByVal xs2 As Double, _
                                    ByVal ys2 As Double, _
                                    Optional ByRef xint As Double = 0, _
                                    Optional ByRef yint As Double = 0, _
                                    Optional ByRef parallele As Integer = 0, _
                                    Optional ByRef estremi As Integer = 0) As Integer

        Dim d1, d2 As Double

        ' An end of either segment lying on the other counts as an intersection and is stored in
        ' xint and yint first.
        estremi = 0    ' Punto estire non coincidenti
        If distanza_punto_segmento_(xp1, yp1, xp2, yp2, xs1, ys1) < NULLOLOC_geometria Then
            ' Primo punto del secondo segmento sul primo segmento
            estremi = 1
            xint = xs1
            yint = ys1
        ElseIf distanza_punto_segmento_(xp1, yp1, xp2, yp2, xs2, ys2) < NULLOLOC_geometria Then
            ' Secondo punto del secondo segmento sul primo segmento
            estremi = 1
            xint = xs2
            yint = ys2
        ElseIf distanza_punto_segmento_(xs1, ys1, xs2, ys2, xp1, yp1) < NULLOLOC_geometria Then
            ' Primo punto sul secondo segmento
            estremi = 1
            xint = xp1
            yint = yp1
        ElseIf distanza_punto_segmento_(xs1, ys1, xs2, ys2, xp2, yp2) < NULLOLOC_geometria Then
            ' Secondo punto sul secondo segmento
            estremi = 1
            xint = xp2
            yint = yp2
        End If

        ' Rette parallele?
        intersezione_rette(xp1, yp1, xp2, yp2, xs1, ys1, xs2, ys2, xint, yint, parallele)

        ' With no touching end, a crossing of the lines counts only if it lies on both segments.
        If estremi = 0 Then
            ' Sono su due segmenti paralleli?
            If (parallele = 0) Then
                ' Verifico che il punto intersezione giaccia su entrambi i segmenti
                d1 = distanza_punto_segmento_(xp1, yp1, xp2, yp2, xint, yint)
                d2 = distanza_punto_segmento_(xs1, ys1, xs2, ys2, xint, yint)
                If d1 < NULLOLOC_geometria AndAlso d2 < NULLOLOC_geometria Then
                    Return 1
                Else
                    Return 0
                End If
            Else
                Return 0
            End If
        Else
            Return 1
        End If

    End Function

    Sub retta_perpendicolare_per_punto(ByVal a1 As Double, _
                                       ByVal b1 As Double, _
                                       ByVal c1 As Double, _
                                       ByVal x1 As Double, _
                                       ByVal y1 As Double, _
                                       ByRef a2 As Double, _
                                       ByRef b2 As Double, _
                                       ByRef c2 As Double)

        ' Normal (b1, -a1) turns the line's normal 90°; c2 makes b1·x1 − a1·y1 + c2 equal zero, so
        ' the new line passes through (x1,y1).
        a2 = b1
        b2 = -a1
        c2 = a1 * y1 - b1 * x1

    End Sub

    Sub retta_parallela(ByVal x1 As Double, _
                        ByVal y1 As Double, _
                        ByVal x2 As Double, _
                        ByVal y2 As Double, _
                        ByVal distanza As Double, _
                        ByRef a1 As Double, _
                        ByRef b1 As Double, _
                        ByRef c1 As Double, _
                        Optional ByVal dove As Integer = 0)

        retta_per_due_punti(x1, y1, x2, y2, a1, b1, c1)
        If dove = 1 Then distanza = -distanza
        ' For any point on the original line, a1·x + b1·y + c1 comes to distanza·|n|, which puts
        ' the new line at that distance. A positive distance with dove = 0 lies left of the
        ' direction from point 1 to point 2. Example: (0,0) to (1,0) with distance 1 gives −y + 1
        ' = 0, that is y = 1.
        c1 = distanza * Math.Sqrt(a1 * a1 + b1 * b1) - (a1 * x1 + b1 * y1)

    End Sub

    ''' <summary>
    ''' The gap between the folded angles, taken modulo π, is compared against angToll. Example: 0.1 and π + 0.05 fold to
    ''' 0.1 and 0.05, so the result is True.
    ''' </summary>
    Function rette_quasi_parallele_(ByVal ang1 As Double, _
                                    ByVal ang2 As Double, _
                                    Optional ByVal angToll As Double = (Math.PI / 4.0#)) As Boolean

        Dim diff As Double
        diff = Math.Abs(normalizza_angolo_retta_(ang1) - normalizza_angolo_retta_(ang2))
        ' Folded angles 1.5 and −1.5 differ by 3.0, but the lines are only π − 3.0 ≈ 0.14 apart,
        ' hence the Min.
        diff = Math.Min(diff, Math.PI - diff)
        If diff <= angToll Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Folds a line direction into (−π/2, π/2] by steps of π, so 2.0 becomes 2.0 − π ≈ −1.14. After
    ''' four steps the loop stops, so only inputs up to about 4π beyond that interval are fully
    ''' folded.
    ''' </summary>
    Function normalizza_angolo_retta_(ByVal angolo As Double) As Double
        For ind = 0 To 3
            If angolo <= (-Math.PI / 2.0#) Then
                angolo = angolo + Math.PI
            ElseIf angolo > (Math.PI / 2.0#) Then
                angolo = angolo - Math.PI
            Else
                Exit For
            End If
        Next ind
        Return angolo
    End Function

    Sub proiezione_punto_su_retta(ByVal a1 As Double, _
                                  ByVal b1 As Double, _
                                  ByVal c1 As Double, _
                                  ByVal xpun As Double, _
                                  ByVal ypun As Double, _
                                  ByRef xint As Double, _
                                  ByRef yint As Double)

        Dim a2, b2, c2 As Double
        ' retta perpendicolare con passaggio per il punto (xpun,ypun)
        retta_perpendicolare_per_punto(a1, b1, c1, xpun, ypun, a2, b2, c2)
        ' The foot of the perpendicular is where the original line and its perpendicular through
        ' the point meet.
        intersezione_rette(a1, b1, c1, a2, b2, c2, xint, yint)

    End Sub

    Sub proiezione_punto_su_retta(ByVal x1 As Double, _
                                  ByVal y1 As Double, _
                                  ByVal x2 As Double, _
                                  ByVal y2 As Double, _
                                  ByVal xpun As Double, _
                                  ByVal ypun As Double, _
                                  ByRef xint As Double, _
                                  ByRef yint As Double)

        Dim a1, b1, c1, a2, b2, c2 As Double
        ' Overload for a line given by two points.
        retta_per_due_punti(x1, y1, x2, y2, a1, b1, c1)
        ' retta perpendicolare con passaggio per il punto (xpun,ypun)
        retta_perpendicolare_per_punto(a1, b1, c1, xpun, ypun, a2, b2, c2)
        intersezione_rette(a1, b1, c1, a2, b2, c2, xint, yint)

    End Sub

    Function distanza_punto_retta_(ByVal a1 As Double, _
                                   ByVal b1 As Double, _
                                   ByVal c1 As Double, _
                                   ByVal xpun As Double, _
                                   ByVal ypun As Double) As Double

        Dim x, y As Double
        ' Distance measured as the length to the projected foot, not by the closed formula.
        proiezione_punto_su_retta(a1, b1, c1, xpun, ypun, x, y)
        Return lunghezza_segmento_piano_(xpun, ypun, x, y)

    End Function

    Function distanza_punto_retta_(ByVal x1 As Double, _
                                   ByVal y1 As Double, _
                                   ByVal x2 As Double, _
                                   ByVal y2 As Double, _
                                   ByVal xpun As Double, _
                                   ByVal ypun As Double) As Double

        Dim x, y, c1, a1, b1 As Double
        ' Overload for a line given by two points.
        retta_per_due_punti(x1, y1, x2, y2, a1, b1, c1)
        proiezione_punto_su_retta(a1, b1, c1, xpun, ypun, x, y)
        Return lunghezza_segmento_piano_(xpun, ypun, x, y)

    End Function

    Function distanza_punto_segmento_(ByVal x1 As Double, _
                                      ByVal y1 As Double, _
                                      ByVal x2 As Double, _
                                      ByVal y2 As Double, _
                                      ByVal xpun As Double, _
                                      ByVal ypun As Double, _
                                      Optional ByRef xint As Double = 0, _
                                      Optional ByRef yint As Double = 0) As Double
        '
        ' Se il punto ricade esternamente al segmento allora viene ritornata la distanza
        ' dall'estremo più vicino
        '
        Dim a1, b1, c1 As Double
        Dim d0, d1, d2 As Double

        ' Individuo i valori della retta associata al segmento
        retta_per_due_punti(x1, y1, x2, y2, a1, b1, c1)
        ' Recupero il punto di intersezione (proiezione di xpun, ypun sul segmento )
        proiezione_punto_su_retta(a1, b1, c1, xpun, ypun, xint, yint)
        ' calcolo le distanze tra il punto iniziale e intersezione e punto finale e intersezione
        d1 = lunghezza_segmento_piano_(xint, yint, x1, y1)
        d2 = lunghezza_segmento_piano_(xint, yint, x2, y2)
        ' calcolo la lunghezza del segmento
        d0 = lunghezza_segmento_piano_(x1, y1, x2, y2)
        ' The foot lies between the ends when its distances to both ends add up to the segment
        ' length. Example: segment (0,0)–(4,0) with point (5,3) has its foot at (5,0), with 5 + 1
        ' ≠ 4, so the nearest end (4,0) is used at distance √10. xint and yint return that nearest
        ' point.
        If Math.Abs(d0 - (d1 + d2)) < NULLOLOC_geometria Then
            ' Se le precedenti distanze sommate sono pari alla lunghezza del segmento allora 
            ' l'intersezione ricade tra i due punti
            ' calcolo e ritorno la distanza effettiva
            d2 = lunghezza_segmento_piano_(xpun, ypun, xint, yint)
            Return d2
        Else
            '
            ' L'intersezione è esterna => ritorno il punto estremo piu vicino
            d1 = lunghezza_segmento_piano_(xpun, ypun, x1, y1)
            d2 = lunghezza_segmento_piano_(xpun, ypun, x2, y2)
            If d1 < d2 Then
                xint = x1 : yint = y1
                Return d1
            Else
                xint = x2 : yint = y2
                Return d2
            End If
        End If

    End Function

    Function punto_su_segmento_(ByVal x1 As Double, _
                                ByVal y1 As Double, _
                                ByVal x2 As Double, _
                                ByVal y2 As Double, _
                                ByVal xpun As Double, _
                                ByVal ypun As Double) As Integer

        Dim dist As Double
        ' Membership test: the point counts as on the segment within the geometric tolerance, ends
        ' included.
        dist = distanza_punto_segmento_(x1, y1, x2, y2, xpun, ypun)

        If dist < NULLOLOC_geometria Then
            Return 1
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' The arguments are ByRef, so the exchange happens in the caller's variables. Returns 1 when
    ''' the ends are passed to scambio, 0 otherwise. A segment with rising x and falling y is kept,
    ''' since y decides only when x barely changes.
    ''' </summary>
    Function orientaSegmento_(ByRef x1 As Double, _
                              ByRef y1 As Double, _
                              ByRef x2 As Double, _
                              ByRef y2 As Double) As Integer
        ' Orienta il segmento scambiando gli estremi se il finale ha x chiaramente minore
        ' oppure, a x quasi uguali, se il finale ha y minore
        Dim oriz As Integer

        ' Example: (3,0)–(1,5) is swapped because x clearly falls; (1,0)–(1.00000005,−2) is
        ' swapped because x barely changes and y falls.
        If Math.Abs(x2 - x1) > NULLOLOC_generico AndAlso x2 < x1 Then
            oriz = 1
        ElseIf Math.Abs(x2 - x1) <= NULLOLOC_generico AndAlso y2 < y1 Then
            oriz = 1
        Else
            oriz = 0
        End If

        If oriz = 1 Then
            scambio(x1, x2)
            scambio(y1, y2)
            Return 1
        Else
            Return 0
        End If

    End Function

#End Region

End Module
End Namespace
