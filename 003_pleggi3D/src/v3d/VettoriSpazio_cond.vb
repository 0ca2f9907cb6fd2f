Option Strict On
Option Explicit On

Namespace v3d
Module VettoriSpazio_cond
    '
    '   Costanti per dichiarazione di nullo nei confronti dei
    '   valori assunti dalle variabili  in relazione a 
    '   errori di approssimazione dei  calcoli Farle uguali a quelle della routine utl.
    '
    Private Const NULLOLOC_generico As Double = 0.0000001
    ''' <summary>
    ''' NULLOLOC_area bounds the dot product in IntersezioneSegmentoPiano_, not an area. It is an
    ''' absolute value, so it does not scale with the coordinates.
    ''' </summary>
    Private Const NULLOLOC_area As Double = 0.0001
    Private Const NULLOLOC_geometria As Double = 0.0000001
    Private Const NULLOLOC_angolo As Double = 0.0000001
    '
    'Restituisce il coseno tra due vettori dello spazio .
    'ritorno è Zero se uno dei due vettori è nullo non si può calcolare
    Public Function CosenoTraDueVettoriSpazio_(ByVal u() As Double, ByVal v() As Double, Optional ByRef ritorno As Integer = 1) As Double
        '
        Dim temp As Double = modulo_vettore_spazio_(u) * modulo_vettore_spazio_(v)
        ' The test is on the product of the lengths: lengths 1e-4 and 1e-4 give 1e-8 and return 0.
        ' On success ritorno is not written, so callers must preset it.
        If temp < NULLOLOC_geometria Then
            ritorno = 0
            Return 0
        End If
        Return ProdottoScalare_(u, v) / temp
        '
    End Function

    Public Sub InvertiVersoVettoreSpazio(ByVal t() As Double)
        t(0) = -t(0)
        t(1) = -t(1)
        t(2) = -t(2)
    End Sub
    'se il vettore è nullo il valore restituito
    'nel parametro ritorno è zero ed il vettore non viene modificato
    Public Sub fissa_lunghezza_vettore_spazio(ByVal t() As Double, ByRef lungh As Double, Optional ByRef ritorno As Integer = 1)
        '
        Dim lung As Double = modulo_vettore_spazio_(t)
        ' lungh is only read. A negative lungh reverses the vector: (3,4,0) with lungh 10 gives
        ' factor 2 and (6,8,0).
        If Math.Abs(lung) < NULLOLOC_geometria Then
            ritorno = 0        'vettore nullo in impossibilitato ad allungarsi
            Exit Sub
        End If
        ritorno = 1
        lung = lungh / lung
        t(0) = t(0) * lung
        t(1) = t(1) * lung
        t(2) = t(2) * lung
        '
    End Sub

    Public Function modulo_vettore_spazio_(ByVal t() As Double) As Double
        '
        modulo_vettore_spazio_ = Math.Sqrt(t(0) * t(0) + t(1) * t(1) + t(2) * t(2))
        '
    End Function

    ''' <summary>
    ''' The same offset pi applies to u, v and t. t may be u or v because each element is read
    ''' before it is written.
    ''' </summary>
    Public Sub sottrazione(ByVal u() As Double, ByVal v() As Double, ByVal t() As Double, Optional ByVal pi As Integer = 0)
        '
        t(pi) = u(pi) - v(pi)
        t(pi + 1) = u(pi + 1) - v(pi + 1)
        t(pi + 2) = u(pi + 2) - v(pi + 2)
        '
    End Sub

    Public Sub somma(ByVal u() As Double, ByVal v() As Double, ByVal t() As Double, Optional ByVal pi As Integer = 0)
        '
        t(pi) = u(pi) + v(pi)
        t(pi + 1) = u(pi + 1) + v(pi + 1)
        t(pi + 2) = u(pi + 2) + v(pi + 2)
        '
    End Sub

    Public Sub Assegna(ByVal v1 As Double, ByVal v2 As Double, ByVal v3 As Double, ByVal t() As Double, Optional ByVal pi As Integer = 0)
        '
        t(pi) = v1
        t(pi + 1) = v2
        t(pi + 2) = v3
        '
    End Sub

    Public Sub vettore_da_segmento(ByVal x0 As Double, ByVal y0 As Double, ByVal z0 As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal v() As Double)
        '
        v(0) = x1 - x0
        v(1) = y1 - y0
        v(2) = z1 - z0
        '
    End Sub

    Public Sub versore_da_segmento(ByVal x0 As Double, ByVal y0 As Double, ByVal z0 As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal v() As Double)
        '
        vettore_da_segmento(x0, y0, z0, x1, y1, z1, v)
        ' A segment shorter than the tolerance leaves v as the raw difference, since
        ' VersoreDaVettore then does nothing.
        VersoreDaVettore(v)
        '
    End Sub

    Public Function inclinazione_vettore_(ByVal v() As Double) As Double
        '
        Dim lxy As Double = VarBan.VarieBanali.lunghezza_segmento_piano_(0, 0, v(0), v(1))
        ' With no horizontal extent, including the zero vector, the result is +pi/2 unless v(2) is
        ' negative. Otherwise the angle lies in (-pi/2, pi/2).
        If lxy < NULLOLOC_geometria Then
            If v(2) < 0 Then Return -(System.Math.PI / 2)
            Return System.Math.PI / 2
        End If
        Return Math.Atan(v(2) / lxy)
        '
    End Function

    Public Sub Copia(ByVal u() As Double, ByVal t() As Double, Optional ByVal pi As Integer = 0)
        '
        t(pi) = u(pi)
        t(pi + 1) = u(pi + 1)
        t(pi + 2) = u(pi + 2)
        '
    End Sub

    Public Function ProdottoScalare_(ByVal t() As Double, ByVal v() As Double, Optional ByVal pi As Integer = 0) As Double
        '
        Return t(pi) * v(pi) + t(pi + 1) * v(pi + 1) + t(pi + 2) * v(pi + 2)
        '
    End Function

    ''' <summary>
    ''' Ris must be a different array from u and v. Ris(pi) is written before u(pi) and v(pi) are
    ''' read again.
    ''' </summary>
    Public Sub ProdottoVettoriale(ByVal u() As Double, ByVal v() As Double, ByVal Ris() As Double, Optional ByVal pi As Integer = 0)
        '
        Ris(pi + 0) = u(pi + 1) * v(pi + 2) - u(pi + 2) * v(pi + 1)
        Ris(pi + 1) = u(pi + 2) * v(pi + 0) - u(pi + 0) * v(pi + 2)
        Ris(pi + 2) = u(pi + 0) * v(pi + 1) - u(pi + 1) * v(pi + 0)
        '
    End Sub

    ''' <summary>
    ''' pv is a point, p0 plus the normal. The normal's length is twice the triangle's area.
    ''' </summary>
    Public Sub ProdottoVettorialeDaPunti(ByVal p0() As Double, ByVal p1() As Double, ByVal p2() As Double, ByVal pv() As Double)
        Dim u(2), v(2), w(2) As Double
        sottrazione(p1, p0, u) '  vettore sullo spigolo 0-1 
        sottrazione(p2, p0, v) '  vettore sullo spigolo 0-2 
        '
        ProdottoVettoriale(u, v, w)
        '  ricavo punto prodotto sommando il vettore risultante dal prod vett al p0
        '
        somma(p0, w, pv)
        '
    End Sub

    Public Sub puntopiuvettore(ByVal x0 As Double, ByVal y0 As Double, ByVal z0 As Double, ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByVal v() As Double)
        '
        x1 = x0 + v(0)
        y1 = y0 + v(1)
        z1 = z0 + v(2)
        '
    End Sub

    Public Sub VersoreDaVettore(ByVal Vett() As Double)
        Dim mod_vett As Double = Math.Sqrt(Math.Pow(Vett(0), 2) + Math.Pow(Vett(1), 2) + Math.Pow(Vett(2), 2))
        ' Below the tolerance the vector is left unchanged with no flag, so callers cannot tell it
        ' was not normalised.
        If mod_vett > NULLOLOC_geometria Then
            Vett(0) = Vett(0) / mod_vett
            Vett(1) = Vett(1) / mod_vett
            Vett(2) = Vett(2) / mod_vett
        End If
        '
    End Sub

    Public Sub VettorePerScalare(ByVal sc As Double, ByVal u() As Double)
        '
        u(0) = u(0) * sc
        u(1) = u(1) * sc
        u(2) = u(2) * sc
        '
    End Sub

    Public Function IntersezioneSegmentoPiano_(ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal x2 As Double, ByVal Y2 As Double, ByVal z2 As Double, ByVal a As Double, ByVal b As Double, ByVal c As Double, ByVal d As Double, ByRef xInt As Double, ByRef yInt As Double, ByRef zInt As Double) As Integer
        '
        '  calcola  le coordinate al punto di intersezione del segmento con il piano di
        '  coefficienti a,b,c,d
        '  la funzione restutiisce: la tipologia di intersezione
        '   0 la retta è parallela al piano o appartene al piano
        '   1 il segmento interseca il piano
        '  -1 il punto sta fuori dal segmento
        '  I parametri x_,y_,z_ sono da intendersi come i punti del segmento
        '
        Dim tk As Double
        Dim v1(3), v2(3) As Double
        v1(0) = x2 - x1
        v1(1) = Y2 - y1
        v1(2) = z2 - z1
        v2(0) = a
        v2(1) = b
        v2(2) = c
        ' formula di soluzione : punto+tk*vettore=0
        tk = ProdottoScalare_(v2, v1)
        ' tk is the normal dotted with the segment direction. Near zero, the segment runs parallel
        ' to the plane.
        If Math.Abs(tk) < NULLOLOC_area Then Return 0
        '
        tk = (-v2(0) * x1 - v2(1) * y1 - v2(2) * z1 - d) / tk
        xInt = x1 + v1(0) * tk
        yInt = y1 + v1(1) * tk
        zInt = z1 + v1(2) * tk
        'esclude imprecisioni numeriche dovute al punto nodale 
        '
        'punto sul segmento
        If xInt < x1 - NULLOLOC_geometria And xInt < x2 - NULLOLOC_geometria Or xInt > x1 + NULLOLOC_geometria And xInt > x2 + NULLOLOC_geometria Then Return -1
        If yInt < y1 - NULLOLOC_geometria And yInt < Y2 - NULLOLOC_geometria Or yInt > y1 + NULLOLOC_geometria And yInt > Y2 + NULLOLOC_geometria Then Return -1
        If zInt < z1 - NULLOLOC_geometria And zInt < z2 - NULLOLOC_geometria Or zInt > z1 + NULLOLOC_geometria And zInt > z2 + NULLOLOC_geometria Then Return -1
        Return 1
        '
    End Function

    ''' <summary>
    ''' U1, V1, W1 are the local axes in global terms. Local to global uses the transpose, the
    ''' inverse only for orthonormal axes. A tipo other than 0 or 1 changes nothing.
    ''' </summary>
    Public Sub CambiaSistRif(ByVal U1() As Double, ByVal V1() As Double, ByVal W1() As Double, ByRef xOri As Double, ByRef yOri As Double, ByRef zOri As Double, ByRef tipo As Integer, ByRef x0 As Double, ByRef y0 As Double, ByRef z0 As Double, ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double)
        '
        '  tipo indica se trattasi di 
        '  0 proiezione global -> locale
        '  1 proiezione local  -> global
        '
        '  x0..,y0,z0 coordinate prima del cambiamento
        '  x1..,y1,z1 coordinate dopo il cambimento
        '
        If tipo = 0 Then '  global -> locale
            x1 = U1(0) * (x0 - xOri) + U1(1) * (y0 - yOri) + U1(2) * (z0 - zOri)
            y1 = V1(0) * (x0 - xOri) + V1(1) * (y0 - yOri) + V1(2) * (z0 - zOri)
            z1 = W1(0) * (x0 - xOri) + W1(1) * (y0 - yOri) + W1(2) * (z0 - zOri)
        ElseIf tipo = 1 Then '  local-> global
            x0 = U1(0) * x1 + V1(0) * y1 + W1(0) * z1 + xOri
            y0 = U1(1) * x1 + V1(1) * y1 + W1(1) * z1 + yOri
            z0 = U1(2) * x1 + V1(2) * y1 + W1(2) * z1 + zOri
        End If
        '
    End Sub

    Public Sub PianoDaTrePunti(ByVal p1() As Double, ByVal p2() As Double, ByVal p3() As Double, ByRef aa As Double, ByRef bb As Double, ByRef cc As Double, ByRef dd As Double)
        Dim V1(2), v2(2) As Double
        '  costruisce i coefficienti del piano passante per i punti indicati
        sottrazione(p3, p1, V1) ' vettore sullo spigolo 0-2 
        sottrazione(p2, p1, v2) ' vettore sullo spigolo 0-1
        '  coeff piano
        aa = V1(1) * v2(2) - V1(2) * v2(1)
        bb = V1(2) * v2(0) - V1(0) * v2(2)
        cc = V1(0) * v2(1) - V1(1) * v2(0)
        'termine noto
        dd = -p1(0) * aa - p1(1) * bb - p1(2) * cc
        '
    End Sub

    Public Sub IntersezioneRettaPianoDaPunti(ByVal pp1() As Double, ByVal pp2() As Double, ByVal pp3() As Double, ByVal pr1() As Double, ByVal pr2() As Double, ByVal pi() As Double, Optional ByRef ritorno As Integer = 1)
        '
        Dim VetDir(2) As Double, aa, bb, cc, dd, temp As Double
        '
        sottrazione(pr2, pr1, VetDir)
        Call PianoDaTrePunti(pp1, pp2, pp3, aa, bb, cc, dd)
        ' Works on the whole line through pr1 and pr2, not the segment. When parallel, or the
        ' plane is degenerate, pi gets pp1 and ritorno 0. On success ritorno is not written.
        temp = aa * VetDir(0) + bb * VetDir(1) + cc * VetDir(2)
        If System.Math.Abs(temp) < NULLOLOC_geometria Then
            ritorno = 0
            Copia(pp1, pi)
            Exit Sub
        End If
        temp = -(aa * pr1(0) + bb * pr1(1) + cc * pr1(2) + dd) / temp
        VettorePerScalare(temp, VetDir)
        somma(pr1, VetDir, pi)
        '
    End Sub

End Module
End Namespace
