' Helpers for points and vectors in space, each stored as three Doubles in an array: arithmetic,
' normalization, dot, cross and triple products, angles, rotations, plane and intersection
' routines, the centre of a circle through three points, and a local axis triad for a straight
' member between two points. Most routines write into arrays the caller supplies rather than
' returning new ones. Several routines take an optional offset pi, so the three components can sit
' at pi..pi+2 inside a longer array. Degenerate input is reported through an optional ByRef
' ritorno (0 failed, 1 ok) or an integer return code, using the tolerance constants below as
' "zero". Higher routines chain the lower ones, and segment lengths, midpoint and circumradius
' come from VarieBanali.
Imports p_calsez.VarBan

Namespace v3d
Module VettoriSpazio_cond
    Private Const NULLOLOC_generico As Double = 0.0000001      'valore trascurabile per le applicazioni
    Private Const NULLOLOC_area As Double = 0.0001              '-------------------- geometrie piane
    ''' <summary>
    ''' Threshold for treating lengths, moduli and dot products as zero in most of the module.
    ''' </summary>
    Private Const NULLOLOC_geometria As Double = 0.0000001             'in generale
    Private Const NULLOLOC_angolo As Double = 0.0000001                    'in generale
    ''' <summary>
    ''' Ratio threshold for classifying a member: for example, a horizontal projection of 0.05 on a
    ''' length of 1000 gives 0.00005 &lt; 0.0001, so the member counts as vertical.
    ''' </summary>
    Private Const M3VERA As Double = 0.0001     'spessore che corrisponde al parallelo

    'trasforma un vettore ruotandolo attorno a un "versore" secondo un angolo
    Public Sub ruota_vettore_attorno_vettore(v() As Double, vettore() As Double, angolo As Double)
        ' The axis is copied first so the caller's vector is not normalized in place. A zero axis
        ' stays zero, and the rotation then reduces to v scaled by Cos(angolo).
        Dim versore(2) As Double
        Copia(vettore, versore)
        VersoreDaVettore(versore)
        ruota_vettore_attorno_versore(v, versore, angolo)
    End Sub
    ''' <summary>
    ''' Rodrigues rotation matrix: expects a unit axis and an angle in radians, positive
    ''' counterclockwise when seen from the axis tip. Example: axis (0,0,1), angle pi/2, v=(1,0,0)
    ''' gives C=0, S=1 and v=(0,1,0).
    ''' </summary>
    Public Sub ruota_vettore_attorno_versore(v() As Double, versore() As Double, angolo As Double)
        Dim ux As Double = versore(0)
        Dim uy As Double = versore(1)
        Dim uz As Double = versore(2)
        Dim C As Double = Math.Cos(angolo)
        Dim S As Double = Math.Sin(angolo)
        Dim appo(2) As Double
        ' v is overwritten component by component while later rows still need the original values,
        ' hence the copy.
        Copia(v, appo)
        v(0) = (ux ^ 2 + (1 - ux ^ 2) * C) * appo(0) + ((1 - C) * ux * uy - S * uz) * appo(1) + ((1 - C) * ux * uz + S * uy) * appo(2)
        v(1) = ((1 - C) * uy * ux + S * uz) * appo(0) + (uy ^ 2 + (1 - uy ^ 2) * C) * appo(1) + ((1 - C) * uy * uz - S * ux) * appo(2)
        v(2) = ((1 - C) * uz * ux - S * uy) * appo(0) + ((1 - C) * uz * uy + S * ux) * appo(1) + (uz ^ 2 + (1 - uz ^ 2) * C) * appo(2)
    End Sub

    ''' <summary>
    ''' cos = u·v / (|u||v|). The result is clamped to [-1,1] because rounding can push it slightly
    ''' past, and Math.Acos in callers would return NaN. A zero vector gives 0 with ritorno=0.
    ''' </summary>
    Public Function CosenoTraDueVettoriSpazio_(u() As Double, v() As Double, Optional ByRef ritorno As Integer = 1) As Double
        Dim moduli As Double = modulo_vettore_spazio_(u) * modulo_vettore_spazio_(v)
        If moduli < NULLOLOC_geometria Then
            ritorno = 0
            Return 0
        End If
        ritorno = 1
        CosenoTraDueVettoriSpazio_ = ProdottoScalare_(u, v) / moduli
        If CosenoTraDueVettoriSpazio_ > 1 Then
            CosenoTraDueVettoriSpazio_ = 1
        Else
            If CosenoTraDueVettoriSpazio_ < -1 Then CosenoTraDueVettoriSpazio_ = -1
        End If
    End Function

    Public Function AngoloTraDueVettori_(u() As Double, v() As Double, Optional ByRef ritorno As Integer = 1) As Double
        ' Result lies in [0, pi]. A zero vector yields Acos(0)=pi/2 with ritorno=0, so callers
        ' must check ritorno.
        AngoloTraDueVettori_ = Math.Acos(CosenoTraDueVettoriSpazio_(u, v, ritorno))
    End Function
    'angolo rispetto a pv un vettore V rispetto ad U girando antiorario (VERBO ANTIORARIO di RIFERIMENTO PV)
    Public Function AngoloTraDueVettorAntiorario_(u() As Double, v() As Double, pvista() As Double, Optional ByRef ritorno As Integer = 1) As Double
        ' Gives 0..2*pi. When (u×v)·pvista is negative the turn is the other way round, so 2*pi
        ' minus the angle is used. Example: u=(1,0,0), v=(0,-1,0), pvista=(0,0,1) gives pi/2,
        ' triple product -1, result 3*pi/2.
        AngoloTraDueVettorAntiorario_ = Math.Acos(CosenoTraDueVettoriSpazio_(u, v, ritorno))
        If ritorno = 0 Then Return 0
        Dim prodotto_misto As Double = ProdottoMisto_(u, v, pvista)
        If prodotto_misto < 0 Then
            AngoloTraDueVettorAntiorario_ = (Math.PI * 2) - AngoloTraDueVettorAntiorario_
        End If
    End Function
    Public Sub InvertiVersoVettoreSpazio(t() As Double)
        t(0) = -t(0)
        t(1) = -t(1)
        t(2) = -t(2)
    End Sub
    ''' <summary>
    ''' Rescales t to length lungh by multiplying it by lungh/|t|; a negative lungh also reverses
    ''' it. Example: t=(3,4,0), lungh=10 gives factor 2 and (6,8,0). A zero vector is left as is
    ''' with ritorno=0.
    ''' </summary>
    Public Sub fissa_lunghezza_vettore_spazio(t() As Double, ByRef lungh As Double, Optional ByRef ritorno As Integer = 1)
        Dim modulo As Double = modulo_vettore_spazio_(t)
        If Math.Abs(modulo) < NULLOLOC_geometria Then
            ritorno = 0
            Exit Sub
        Else
            ritorno = 1
        End If
        modulo = lungh / modulo
        t(0) = t(0) * modulo
        t(1) = t(1) * modulo
        t(2) = t(2) * modulo
    End Sub

    Public Function modulo_vettore_spazio_(t() As Double) As Double
        Return Math.Sqrt(t(0) * t(0) + t(1) * t(1) + t(2) * t(2))
    End Function

    ''' <summary>
    ''' With pi set, only elements pi..pi+2 of each array are read and written.
    ''' </summary>
    Public Sub sottrazione(u() As Double, v() As Double, t() As Double, Optional pi As Integer = 0)
        t(pi) = u(pi) - v(pi)
        t(pi + 1) = u(pi + 1) - v(pi + 1)
        t(pi + 2) = u(pi + 2) - v(pi + 2)
    End Sub
    Public Sub somma(u() As Double, v() As Double, t() As Double, Optional pi As Integer = 0)
        t(pi) = u(pi) + v(pi)
        t(pi + 1) = u(pi + 1) + v(pi + 1)
        t(pi + 2) = u(pi + 2) + v(pi + 2)
    End Sub
    Public Sub somma_con_moltiplicatori(u() As Double, moltiolicatore_u As Double, v() As Double, moltiolicatore_v As Double, t() As Double)
        t(0) = u(0) * moltiolicatore_u + v(0) * moltiolicatore_v
        t(1) = u(1) * moltiolicatore_u + v(1) * moltiolicatore_v
        t(2) = u(2) * moltiolicatore_u + v(2) * moltiolicatore_v
    End Sub
    Public Sub Assegna(v1 As Double, v2 As Double, v3 As Double, t() As Double, Optional pi As Integer = 0)
        t(pi) = v1
        t(pi + 1) = v2
        t(pi + 2) = v3
    End Sub
    ''' <summary>
    ''' Vector from p1 to p2, end minus start.
    ''' </summary>
    Public Sub vettore_da_segmento(p1() As Double, p2() As Double, v() As Double)
        vettore_da_segmento(p1(0), p1(1), p1(2), p2(0), p2(1), p2(2), v)
    End Sub
    Public Sub vettore_da_segmento(x0 As Double, y0 As Double, z0 As Double, x1 As Double, y1 As Double, z1 As Double, v() As Double)
        v(0) = x1 - x0
        v(1) = y1 - y0
        v(2) = z1 - z0
    End Sub
    Public Sub versore_da_segmento(p1() As Double, p2() As Double, v() As Double)
        versore_da_segmento(p1(0), p1(1), p1(2), p2(0), p2(1), p2(2), v)
    End Sub
    ''' <summary>
    ''' A zero-length segment leaves a zero vector, because VersoreDaVettore skips tiny lengths.
    ''' </summary>
    Public Sub versore_da_segmento(x0 As Double, y0 As Double, z0 As Double, x1 As Double, y1 As Double, z1 As Double, v() As Double)
        vettore_da_segmento(x0, y0, z0, x1, y1, z1, v)
        VersoreDaVettore(v)
    End Sub
    ''' <summary>
    ''' Elevation of the vector above the XY plane, in -pi/2..pi/2, as Atan(z / horizontal length).
    ''' Example: (3,4,5) gives horizontal 5 and pi/4. Vertical vectors are handled apart to avoid
    ''' dividing by zero; a zero vector gives pi/2.
    ''' </summary>
    Public Function inclinazione_vettore_(v() As Double) As Double
        Dim appo As Double = VarieBanali.lunghezza_segmento_piano_(0, 0, v(0), v(1))

        If appo < NULLOLOC_geometria Then
            If v(2) < 0 Then
                Return -Math.PI / 2 '-> angolo negativo
            Else
                Return Math.PI / 2
            End If
        End If

        Return Math.Atan(v(2) / appo)
    End Function

    'Copia vettori
    Public Sub Copia(u() As Double, t() As Double, Optional pi As Integer = 0)
        t(pi) = u(pi)
        t(pi + 1) = u(pi + 1)
        t(pi + 2) = u(pi + 2)
    End Sub
    Public Sub copia_vettore_e_fissa_lunghezza(u() As Double, t() As Double, lunghezza As Double)
        ' If u is degenerate, t stays an unscaled copy; the ritorno flag is not passed on.
        Copia(u, t)
        fissa_lunghezza_vettore_spazio(t, lunghezza)
    End Sub
    ''' <summary>
    ''' (u×v)·w is positive when w lies on the side of the right-hand normal of u and v.
    ''' </summary>
    Public Function ProdottoMisto_(u() As Double, v() As Double, w() As Double) As Double
        Dim vett_appoggio(2) As Double
        ProdottoVettoriale(u, v, vett_appoggio)
        ProdottoMisto_ = ProdottoScalare_(vett_appoggio, w)
    End Function

    Public Function ProdottoScalare_(t() As Double, v() As Double, Optional pi As Integer = 0) As Double
        Return t(pi) * v(pi) + t(pi + 1) * v(pi + 1) + t(pi + 2) * v(pi + 2)
    End Function
    ''' <summary>
    ''' Ris must be a different array from u and v: early components are written before later ones
    ''' read the inputs.
    ''' </summary>
    Public Sub ProdottoVettoriale(u() As Double, v() As Double, Ris() As Double, Optional pi As Integer = 0)
        Ris(pi + 0) = (u(pi + 1) * v(pi + 2)) - (u(pi + 2) * v(pi + 1))
        Ris(pi + 1) = (u(pi + 2) * v(pi + 0)) - (u(pi + 0) * v(pi + 2))
        Ris(pi + 2) = (u(pi + 0) * v(pi + 1)) - (u(pi + 1) * v(pi + 0))
    End Sub
    ''' <summary>
    ''' Outputs the point p0 + (p1-p0)×(p2-p0), off the plane of the three points along its normal,
    ''' at a distance equal to twice the triangle's area.
    ''' </summary>
    Public Sub ProdottoVettorialeDaPunti(p0() As Double, p1() As Double, p2() As Double, pv() As Double)
        Dim vett0(2) As Double
        Dim vett1(2) As Double
        Dim vettRis(2) As Double
        sottrazione(p1, p0, vett0)
        sottrazione(p2, p0, vett1)
        ProdottoVettoriale(vett0, vett1, vettRis)
        somma(p0, vettRis, pv)
    End Sub
    Public Sub puntopiuvettore(p0() As Double, p1() As Double, vettore() As Double)
        puntopiuvettore(p0(0), p0(1), p0(2), p1(0), p1(1), p1(2), vettore)
    End Sub
    ''' <summary>
    ''' p1 receives p0 + v through the ByRef coordinates; the array overload passes p1's elements,
    ''' so they are updated in place.
    ''' </summary>
    Public Sub puntopiuvettore(x0 As Double, y0 As Double, z0 As Double, ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, v() As Double)
        x1 = x0 + v(0)
        y1 = y0 + v(1)
        z1 = z0 + v(2)
    End Sub
    ''' <summary>
    ''' Vectors shorter than the tolerance are left unchanged, so callers may still hold a non-unit
    ''' vector.
    ''' </summary>
    Public Sub VersoreDaVettore(Vett() As Double)
        Dim L As Double
        L = Math.Sqrt((Vett(0) ^ 2) + (Vett(1) ^ 2) + (Vett(2) ^ 2))
        If L > NULLOLOC_geometria Then
            Vett(0) = Vett(0) / L
            Vett(1) = Vett(1) / L
            Vett(2) = Vett(2) / L
        End If
    End Sub
    Public Sub VettorePerScalare(sc As Double, u() As Double)
        u(0) *= sc
        u(1) *= sc
        u(2) *= sc
    End Sub
    ''' <summary>
    ''' The centre lies on the perpendicular to chord p0p1 through its midpoint pr, at distance
    ''' sqrt(r² - (l1/2)²), with r taken from the side lengths. vrp2 = (vr1×vr0)×vr0 lies in the
    ''' triangle's plane, at right angles to p0p1, and points away from p2's side.
    ''' </summary>
    Public Sub cerchio_per_tre_punti_centro(p0() As Double, p1() As Double, p2() As Double, pc() As Double, Optional ByRef ritorno As Integer = 1)
        Dim l1 As Double = VarieBanali.lunghezza_segmento_spazio_(p0, p1)
        Dim l2 As Double = VarieBanali.lunghezza_segmento_spazio_(p1, p2)
        Dim l3 As Double = VarieBanali.lunghezza_segmento_spazio_(p0, p2)
        Dim r As Double = VarieBanali.triangolo_raggio_cerchio_circoscritto_da_lati_(l1, l2, l3)
        Dim pr(2) As Double     'punto rif
        Dim d As Double
        Dim angolo As Double
        Dim vr0(2) As Double
        Dim vr1(2) As Double
        Dim vrp(2) As Double
        Dim vrp2(2) As Double

        ' A radius under the tolerance returns ritorno=0 without writing pc.
        ritorno = 1
        If r < NULLOLOC_geometria Then
            ritorno = 0
            Exit Sub
        End If

        vettore_da_segmento(p0, p1, vr0)
        vettore_da_segmento(p0, p2, vr1)
        ProdottoVettoriale(vr1, vr0, vrp)
        ProdottoVettoriale(vrp, vr0, vrp2)

        VarieBanali.punto_medio_spazio(p0, p1, pr)
        d = r ^ 2 - (l1 / 2) ^ 2
        ' A small negative d from rounding is clamped to 0; below -0.1 control falls through,
        ' giving ritorno=0 and pc=p2.
        If d < -0.1 Then
        Else

            If d < 0 Then d = 0
            d = d ^ 0.5

            Dim vENT0() As Double = {p1(0) - p2(0), p1(1) - p2(1), p1(2) - p2(2)}
            Dim vENT1() As Double = {p0(0) - p2(0), p0(1) - p2(1), p0(2) - p2(2)}
            ' The angle at p2 decides the side: the centre lies toward p2 unless that angle is
            ' obtuse, which only happens when l1 is the longest side.
            angolo = AngoloTraDueVettori_(vENT0, vENT1)

            If Not (l1 > l2 And l1 > l3 And angolo > Math.PI / 2) Then
                d = -d
            End If

            ' Example: p0=(0,0,0), p1=(2,0,0), p2=(0,2,0) gives r=sqrt(2), d=1 and a 45° angle, so
            ' d=-1. vrp2=(0,-8,0) scaled to -1 is (0,1,0), and pc=(1,1,0).
            fissa_lunghezza_vettore_spazio(vrp2, d)
            puntopiuvettore(pr, pc, vrp2)
            Exit Sub
        End If
        ritorno = 0
        Copia(p2, pc)
    End Sub
    ''' <summary>
    ''' Plane a*x+b*y+c*z+d=0, with t = -(n·p1+d)/(n·dir). Returns 0 when n·dir is under an absolute
    ''' 1e-4, -1 when the point falls outside the segment's coordinate box, else 1. Example: plane
    ''' z=0 and segment (0,0,-1)-(0,0,1) give t=0.5, point (0,0,0), result 1. xInt..zInt are also
    ''' set when -1 is returned.
    ''' </summary>
    Public Function IntersezioneSegmentoPiano_(x1 As Double, y1 As Double, z1 As Double, x2 As Double, Y2 As Double, z2 As Double, a As Double, b As Double, c As Double, d As Double,
ByRef xInt As Double, ByRef yInt As Double, ByRef zInt As Double) As Integer
        Dim vetDir(3) As Double
        Dim vetPiano(3) As Double
        vetDir(0) = x2 - x1
        vetDir(1) = Y2 - y1
        vetDir(2) = z2 - z1
        vetPiano(0) = a
        vetPiano(1) = b
        vetPiano(2) = c
        Dim appo As Double = ProdottoScalare_(vetPiano, vetDir)
        If Math.Abs(appo) < 1 / 10000 Then 'vettori paralleli
            Return 0
        End If

        appo = (-vetPiano(0) * x1 - vetPiano(1) * y1 - vetPiano(2) * z1 - d) / appo
        xInt = x1 + vetDir(0) * appo
        yInt = y1 + vetDir(1) * appo
        zInt = z1 + vetDir(2) * appo

        'verifica che il punto di intersezione non sia al di fuori dei punti del segmento
        If ((xInt < x1 - NULLOLOC_geometria) And (xInt < x2 - NULLOLOC_geometria)) Or ((xInt > x1 + NULLOLOC_geometria) And (xInt > x2 + NULLOLOC_geometria)) Then
            Return -1
        End If

        If ((yInt < y1 - NULLOLOC_geometria) And (yInt < Y2 - NULLOLOC_geometria)) Or ((yInt > y1 + NULLOLOC_geometria) And (yInt > Y2 + NULLOLOC_geometria)) Then
            Return -1
        End If

        If ((zInt < z1 - NULLOLOC_geometria) And (zInt < z2 - NULLOLOC_geometria)) Or ((zInt > z1 + NULLOLOC_geometria) And (zInt > z2 + NULLOLOC_geometria)) Then
            Return -1
        End If
        Return 1
    End Function
    ''' <summary>
    ''' The normal is (p3-p1)×(p2-p1), and dd makes p1 satisfy the equation. Collinear points give
    ''' all-zero coefficients.
    ''' </summary>
    Public Sub PianoDaTrePunti(p1() As Double, p2() As Double, p3() As Double, ByRef aa As Double, ByRef bb As Double, ByRef cc As Double, ByRef dd As Double)
        Dim vett1(2) As Double
        Dim vett2(2) As Double


        sottrazione(p3, p1, vett1)
        sottrazione(p2, p1, vett2)

        aa = vett1(1) * vett2(2) - vett1(2) * vett2(1)
        bb = vett1(2) * vett2(0) - vett1(0) * vett2(2)
        cc = vett1(0) * vett2(1) - vett1(1) * vett2(0)
        dd = -p1(0) * aa - p1(1) * bb - p1(2) * cc
    End Sub
    ''' <summary>
    ''' Intersects the infinite line through pr1 and pr2, with no segment check. For parallel input
    ''' or a degenerate plane, ritorno=0 and the output array pi is set to pp1.
    ''' </summary>
    Public Sub IntersezioneRettaPianoDaPunti(pp1() As Double, pp2() As Double, pp3() As Double, pr1() As Double, pr2() As Double, pi() As Double, Optional ByRef ritorno As Integer = 1)
        Dim aa, bb, cc, dd As Double
        Dim vett_retta(2) As Double

        sottrazione(pr2, pr1, vett_retta)
        PianoDaTrePunti(pp1, pp2, pp3, aa, bb, cc, dd)
        Dim temp As Double = aa * vett_retta(0) + bb * vett_retta(1) + cc * vett_retta(2)
        If Math.Abs(temp) < NULLOLOC_geometria Then
            ritorno = 0
            Copia(pp1, pi)
            Exit Sub
        End If
        temp = -(aa * pr1(0) + bb * pr1(1) + cc * pr1(2) + dd) / temp
        VettorePerScalare(temp, vett_retta)
        somma(pr1, vett_retta, pi)
    End Sub
    'restituisce 1 se l'asta è verticale
    Public Function cad3d_astaVerticale_(p0() As Double, p1() As Double) As Integer
        'asta verticale?
        Dim lung As Double = VarieBanali.lunghezza_segmento_spazio_(p0(0), p0(1), p0(2), p1(0), p1(1), p1(2))
        ' Vertical when the horizontal projection divided by the length is under M3VERA.
        ' Coincident points return 0.
        Dim lunghPr As Double = VarieBanali.lunghezza_segmento_piano_(p0(0), p0(1), p1(0), p1(1))

        If lung < NULLOLOC_geometria Then
            Return 0
        End If

        If lunghPr / lung < M3VERA Then
            Return 1
        End If

        Return 0
    End Function

    'restituisce:
    '   0=AstaNORMALE
    '   1=AstaVERTICALE
    '   2=AstaORIZZONTALE
    Public Function cad3d_astaVertOrizz_(p0() As Double, p1() As Double) As Integer
        'asta verticale?
        Dim lung As Double = VarieBanali.lunghezza_segmento_spazio_(p0(0), p0(1), p0(2), p1(0), p1(1), p1(2))
        ' The vertical test runs first; horizontal means |Δz|/length is under M3VERA. Coincident
        ' points return 0, like a normal member, so callers cannot tell them apart.
        Dim lunghPr As Double = VarieBanali.lunghezza_segmento_piano_(p0(0), p0(1), p1(0), p1(1))

        If lung < NULLOLOC_geometria Then
            Return 0    'asta ha punti coincidenti
        End If

        If lunghPr / lung < M3VERA Then
            Return 1    'asta verticale
        End If

        If Math.Abs(p1(2) - p0(2)) / lung < M3VERA Then
            Return 2    'asta ORIZZONTALE
        End If

        Return 0        'asta NORMALE
    End Function
    ''' <summary>
    ''' Local triad: X runs along p0-&gt;p1. Vertical members use Z = global -Y and Y = Z×X.
    ''' Horizontal members use Y = global Z and Z = X×Y. Other members use Z = (horizontal part of
    ''' X)×X and Y = Z×X. Then all three are normalized, and the triad is turned about X by orientam
    ''' degrees.
    ''' </summary>
    Public Sub cad3d_versoriSistemaLocalAsta(p0() As Double, p1() As Double, orientam As Double, versX() As Double, versY() As Double, versZ() As Double)
        Dim appo(2) As Double
        Dim appo2(2) As Double
        Dim tipo_asta As Integer

        '1)trova VERSO sistema locale Asta (+TIPO)
        sottrazione(p1, p0, versX)       'verso x locale = verso asta p0->p1;   (allunga e Ortonormalizza versore)
        ' Argument order does not matter here, since both lengths are symmetric.
        tipo_asta = cad3d_astaVertOrizz_(p1, p0)
        If tipo_asta = 1 Then
            'asta verticale
            versX(0) = 0
            ' The x and y of X are zeroed, so X is exactly ±global Z before normalization.
            versX(1) = 0
            versZ(0) = 0
            versZ(1) = -1
            versZ(2) = 0
            ProdottoVettoriale(versZ, versX, versY)
        ElseIf tipo_asta = 2 Then
            'asta orizzontale:  (allunga e Ortonormalizza versore)
            versX(2) = 0
            ' X's z was zeroed just above, so X is exactly horizontal and perpendicular to Y.
            versY(0) = 0
            versY(1) = 0
            versY(2) = 1
            ProdottoVettoriale(versX, versY, versZ)
        Else            'Asta normale
            ' Example: X=(1,0,1) gives appo=(1,0,0), Z=(0,-1,0) and Y=(-1,0,1), normalized below.
            appo(0) = versX(0)
            appo(1) = versX(1)
            appo(2) = 0
            ProdottoVettoriale(appo, versX, versZ)      'use asse Z globale come verso up-vector
            ProdottoVettoriale(versZ, versX, versY)
        End If
        VersoreDaVettore(versX)
        VersoreDaVettore(versY)
        VersoreDaVettore(versZ)
        ' When X points downward, Y and Z are both flipped; flipping two axes keeps the triad
        ' right-handed.
        If versX(2) < 0 Then
            'inverte versori Y e Z
            InvertiVersoVettoreSpazio(versY)
            InvertiVersoVettoreSpazio(versZ)
        End If

        '2)  applica l'orientamento  (ruotando Terna locale Asse)
        If Math.Abs(orientam) > NULLOLOC_angolo Then
            ' Degrees to radians; orientam is ByVal, so the caller's value is kept. Both
            ' temporaries use the original Y and Z: new Y = cos·Y + sin·Z, new Z = -sin·Y + cos·Z.
            ' For 90° this gives Y'=Z and Z'=-Y.
            orientam = (orientam * Math.PI) / 180
            somma_con_moltiplicatori(versY, Math.Cos(orientam), versZ, Math.Sin(orientam), appo2)
            somma_con_moltiplicatori(versY, -Math.Sin(orientam), versZ, Math.Cos(orientam), appo)
            Copia(appo2, versY)
            Copia(appo, versZ)
        End If
    End Sub
End Module
End Namespace
