Partial Public Module Geo

#Region "Capacità portante"

    ''' <summary>
    ''' Coefficiente di inclinazione del piano di posa di Brinch-Hansen
    ''' </summary>
    ''' <param name="fi">angolo di attrito interno, in [°]</param>
    ''' <param name="alpha">angolo formato dal piano di fondazione e l'orizzontale, in [°]</param>
    ''' <param name="bq">coefficiente inclinazione piano posa nel caso q</param>
    ''' <param name="bc">coefficiente inclinazione piano posa nel caso c</param>
    ''' <param name="bg">coefficiente inclinazione piano posa nel caso g</param>
    Public Sub BBrinchHansen(ByVal fi As Double, ByVal alpha As Double, _
                           ByRef bq As Double, ByRef bc As Double, ByRef bg As Double)
        ' tan(fi) is taken below, so fi must be in [0°, 90°). Outside that range an exception is
        ' thrown before any output is assigned.
        If fi < 0.0 Or fi >= 90.0 Then Throw New ErrNumeroOltreLimitiException(fi, 0.0, 90.0, UMisGrandezza.AngoloPiano)
        'fi > 0
        If fi > 0.0 Then
            ' bc is taken from alpha in degrees, so it must stay before the conversion below.
            ' Moved after it, bc would use radians. Example: alpha = 14.7° gives bc = 0.9.
            bc = 1.0 - alpha / 147.0
            ' fi and alpha are ByVal, so converting them in place does not change the caller's
            ' values; the same holds in the other factor routines.
            fi *= System.Math.PI / 180.0
            alpha *= System.Math.PI / 180.0
            ' Example: fi = 30° and alpha = 10° (0.1745 rad) give bq = exp(-0.2015) ≈ 0.818 and bg
            ' = exp(-0.2721) ≈ 0.762.
            bq = System.Math.Exp(-2.0 * alpha * System.Math.Tan(fi))
            bg = System.Math.Exp(-2.7 * alpha * System.Math.Tan(fi))
        Else
            ' With fi = 0 the two exponentials would equal 1, which is what this branch sets for
            ' bq and bg.
            bc = alpha / 147.0
            bq = 1.0
            bg = 1.0
        End If
    End Sub

    ''' <summary>
    ''' Coefficiente di inclinazione del piano di posa di Vesic
    ''' </summary>
    ''' <param name="fi">angolo di attrito interno, in [°]</param>
    ''' <param name="alpha">angolo formato dal piano di fondazione e l'orizzontale, in [°]</param>
    ''' <param name="Nc">coefficiente Nc</param>
    ''' <param name="bq">coefficiente inclinazione piano posa nel caso q</param>
    ''' <param name="bc">coefficiente inclinazione piano posa nel caso c</param>
    ''' <param name="bg">coefficiente inclinazione piano posa nel caso g</param>
    Public Sub BVesic(ByVal fi As Double, ByVal alpha As Double, ByVal Nc As Double, _
                        ByRef bq As Double, ByRef bc As Double, ByRef bg As Double)
        If fi < 0.0 Or fi >= 90.0 Then Throw New ErrNumeroOltreLimitiException(fi, 0.0, 90.0, UMisGrandezza.AngoloPiano)

        Dim ztanfi As Double

        fi *= System.Math.PI / 180.0
        alpha *= System.Math.PI / 180.0
        ztanfi = System.Math.Tan(fi)
        ' Example: fi = 30° and alpha = 10° give 1 - 0.1745·0.5774 = 0.899, so bq = bg ≈ 0.809.
        ' With Nc = 30.14, bc ≈ 0.809 - 0.191/17.40 ≈ 0.798.
        bq = (1.0 - alpha * ztanfi) ^ 2.0
        ' Double.Epsilon is the smallest positive Double, so this only catches a product that is
        ' zero or negative, as with fi = 0. bc then equals bq instead of dividing by zero.
        If Nc * ztanfi <= Double.Epsilon Then
            bc = bq
        Else
            bc = bq - (1.0 - bq) / (Nc * ztanfi)
        End If
        bg = bq
    End Sub

    ''' <summary>
    ''' Coefficiente di inclinazione della risultante di Brinch-Hansen
    ''' </summary>
    ''' <param name="fi">angolo di attrito interno, in [°]</param>
    ''' <param name="omega">angolo formato dalla risultante dei carichi esterni e-
    ''' sercitati in fondazione e la verticale, in [°]</param>
    ''' <param name="gq">coefficiente inclinazione carichi nel caso q</param>
    ''' <param name="gc">coefficiente inclinazione carichi nel caso c</param>
    ''' <param name="gg">coefficiente inclinazione carichi nel caso g</param>
    Public Sub GBrinchHansen(ByVal fi As Double, ByVal omega As Double, _
                             ByRef gq As Double, ByRef gc As Double, ByRef gg As Double)
        If fi < 0.0 Or fi >= 90.0 Then Throw New ErrNumeroOltreLimitiException(fi, 0.0, 90.0, UMisGrandezza.AngoloPiano)
        'fi > 0
        If fi > 0.0 Then
            ' As in BBrinchHansen, gc uses omega in degrees and must come before the conversion.
            ' Example: omega = 14.7° gives gc = 0.9.
            gc = 1.0 - omega / 147.0
            omega *= System.Math.PI / 180.0
            ' Example: omega = 10° gives tan = 0.1763 and gq = gg = 0.9118^5 ≈ 0.630. Above omega
            ' ≈ 63.4° the base turns negative and the odd power keeps the sign.
            gq = (1.0 - 0.5 * System.Math.Tan(omega)) ^ 5.0
            gg = gq
        Else
            gc = omega / 147.0
            gq = 1.0
            gg = 1.0
        End If
    End Sub

    ''' <summary>
    ''' Coefficiente di inclinazione della risultante di Vesic
    ''' </summary>
    ''' <param name="fi">angolo di attrito interno, in [°]</param>
    ''' <param name="omega">angolo formato dalla risultante dei carichi esterni e-
    ''' sercitati in fondazione e la verticale, in [°]</param>
    ''' <param name="Nc">coefficiente Nc</param>
    ''' <param name="gq">coefficiente inclinazione carichi nel caso q</param>
    ''' <param name="gc">coefficiente inclinazione carichi nel caso c</param>
    ''' <param name="gg">coefficiente inclinazione carichi nel caso g</param>
    Public Sub GVesic(ByVal fi As Double, ByVal omega As Double, ByVal Nc As Double, _
                      ByRef gq As Double, ByRef gc As Double, ByRef gg As Double)
        If fi < 0.0 Or fi >= 90.0 Then Throw New ErrNumeroOltreLimitiException(fi, 0.0, 90.0, UMisGrandezza.AngoloPiano)

        Dim ztanfi As Double, ztanom As Double

        fi *= System.Math.PI / 180.0
        omega *= System.Math.PI / 180.0
        ztanfi = System.Math.Tan(fi)
        ztanom = System.Math.Tan(omega)
        ' Example: omega = 10° gives gq = gg = (1 - 0.1763)^2 ≈ 0.678.
        gq = (1.0 - ztanom) ^ 2.0
        ' This is the same zero guard as in BVesic: with fi = 0 or Nc = 0, gc equals gq.
        If Nc * ztanfi <= Double.Epsilon Then
            gc = gq
        Else
            gc = gq - (1.0 - gq) / (Nc * ztanfi)
        End If
        gg = gq
    End Sub

    ''' <summary>
    ''' Carico limite secondo Brinch-Hansen (EC7), per fondazione superficiale
    ''' </summary>
    ''' <param name="B">larghezza (lato minore) della fondazione, in [L]</param>
    ''' <param name="L">lunghezza (lato maggiore) della fondazione, in [L]</param>
    ''' <param name="D">profondita' del piano di posa, in [L]</param>
    ''' <param name="alpha">angolo formato dal piano di fondazione e l'orizzontale, in [°]</param>
    ''' <param name="omega">angolo formato dalla risultante dei carichi esterni e-
    ''' sercitati in fondazione e la verticale, in [°]</param>
    ''' <param name="fi">angolo di attrito interno, in [°]</param>
    ''' <param name="coe">coesione, in [F/L^2]</param>
    ''' <param name="g1">peso specifico del terreno a valle del piano di posa, in [F/L^3]</param>
    ''' <param name="q1">sovraccarico laterale in ampiezza sul piano di posa, in [F/L^2]</param>
    ''' <param name="N">compressione verticale agente nella fondazione, in [F]</param>
    ''' <param name="M">momento con asse orizzontale e verso entrante nella fondazione, in [F L]</param>
    ''' <param name="H">componente orizzontale dei carichi esterni, in [F]</param>
    ''' <param name="qapp">pressione di contatto risultante sulla designation fondale, in [F/L]</param>
    ''' <param name="qlim">carico limite di punta, in [F/L^2]</param>
    Public Sub QlimBrinchHansen(ByVal B As Double, ByVal L As Double, ByVal D As Double, _
                                ByVal alpha As Double, ByVal omega As Double, _
                                ByVal fi As Double, ByVal coe As Double, _
                                ByVal g1 As Double, ByVal q1 As Double, _
                                ByVal N As Double, ByVal M As Double, ByVal H As Double, _
                                ByRef qapp As Double, ByRef qlim As Double)
        Dim em As Double
        Dim bq As Double, bc As Double, bg As Double, sq As Double, sc As Double, sg As Double
        Dim nq As Double, nc As Double, ng As Double, dq As Double, dc As Double, dg As Double
        Dim iq As Double, ic As Double, ig As Double
        Dim gq As Double, gc As Double, gg As Double
        Dim Bridotto As Double

        'calcolo eccentricita' e verifica capienza
        N = Math.Abs(N)
        ' The signs of N, H and M are dropped, so the result is the same for loads in either
        ' direction.
        H = Math.Abs(H)
        M = Math.Abs(M)
        em = M / N
        ' An eccentricity of at least B/2 leaves no effective width, so both outputs are 0 and
        ' nothing else is computed. N = 0 with M ≠ 0 makes em infinite and also lands here. Unlike
        ' QlimNonDren, qapp is 0 here, not infinity.
        If B / 2.0 - em <= Double.Epsilon Then
            qapp = 0.0
            qlim = 0.0
            Exit Sub
        End If
        ' The effective width is B' = B - 2e. Example: B = 2, M = 100 and N = 500 give e = 0.2 and
        ' B' = 1.6; with L = 3, qapp = 500/(3·1.6) ≈ 104.2.
        Bridotto = B - 2.0 * em

        ' carico applicato
        qapp = N / (L * Bridotto)

        ' coefficienti Nq Nc Ng
        nq = NqPrandtl(fi)
        ' nc is passed to the depth, inclination, base and load-inclination factors below, so it
        ' must be computed before them.
        nc = NcReissner(fi)
        ng = NgVesic(fi)

        ' coefficiente Sq Sc Sg
        SMeyerhof(fi, Bridotto, L, sq, sc, sg)

        ' coefficienti Dq Dc Dg
        If D > 0.0 Then
            DBrinchHansen(fi, Bridotto, D, nc, dq, dc, dg)
        Else
            dq = 1.0
            dc = 1.0
            dg = 1.0
        End If

        ' coefficienti iq ic ig
        If H > 0.0 Then
            IbVesic(fi, coe, Bridotto, L, N, H, nc, iq, ic, ig)
        Else
            iq = 1.0
            ic = 1.0
            ig = 1.0
        End If

        ' coefficienti bq bc bg
        alpha = Math.Abs(alpha)
        If alpha > 0.0 Then
            ' Base and load inclination use the Vesic forms, BVesic and GVesic, not BBrinchHansen
            ' or GBrinchHansen. An angle of 0 keeps all three factors at 1.
            BVesic(fi, alpha, nc, bq, bc, bg)
        Else
            bq = 1.0
            bc = 1.0
            bg = 1.0
        End If

        ' coefficienti gq gc gg
        omega = Math.Abs(omega)
        If omega > 0.0 Then
            GVesic(fi, omega, nc, gq, gc, gg)
        Else
            gq = 1.0
            gc = 1.0
            gg = 1.0
        End If

        ' Each of the three terms is its bearing factor times six corrections. A correction left
        ' at 1 by a skipped branch drops out of the product.
        qlim = 0.5 * g1 * Bridotto * ng * sg * dg * ig * bg * gg + _
                coe * nc * sc * dc * ic * bc * gc + _
                q1 * nq * sq * dq * iq * bq * gq
    End Sub

    ''' <summary>
    ''' Coefficiente Nc non drenato
    ''' </summary>
    ''' <returns>coefficiente Nc</returns>
    Public Function NcNonDren() As Double
        ' π + 2 ≈ 5.142. BcNonDren and GNonDren divide by the same constant.
        Return System.Math.PI + 2.0
    End Function

    ''' <summary>
    ''' Coefficiente di forma Sc non drenato
    ''' </summary>
    ''' <param name="B">larghezza (lato minore) della fondazione, in [L]</param>
    ''' <param name="L">lunghezza (lato maggiore) della fondazione, in [L]</param>
    ''' <returns>coefficiente di forma Sc</returns>
    Public Function ScNonDren(ByVal B As Double, ByVal L As Double) As Double
        ' The ratio used is always the smaller side over the larger, so the order of B and L does
        ' not matter. For positive sides the factor lies in (1, 1.2]. Example: a 2 by 4 base gives
        ' 1.1.
        If L < B Then
            Return 1.0 + 0.2 * L / B
        Else
            Return 1.0 + 0.2 * B / L
        End If
    End Function

    ''' <summary>
    ''' Coefficiente di profondita' Dc non drenato
    ''' </summary>
    ''' <param name="B">larghezza (lato minore) della fondazione, in [L]</param>
    ''' <param name="D">profondita' del piano di posa, in [L]</param>
    ''' <returns>coefficiente di profondita' Dc</returns>
    Public Function DcNonDren(ByVal B As Double, ByVal D As Double) As Double
        Dim zD As Double

        ' A negative depth returns 0, which zeroes any product it enters. QlimNonDren only calls
        ' this for D > 0.
        If D < 0.0 Then
            Return 0.0
        Else
            zD = D
        End If
        ' Example: D = B/2 gives 1.2. Beyond D = B the arctangent keeps the factor below 1 +
        ' 0.4·π/2 ≈ 1.628.
        If zD <= B Then
            Return 1.0 + 0.4 * zD / B
        Else
            Return 1.0 + 0.4 * System.Math.Atan(zD / B)
        End If
    End Function

    ''' <summary>
    ''' coefficiente inclinazione carichi Ci (Mayne-Kulhawy) non drenato
    ''' </summary>
    ''' <param name="su">coesione non drenata, in [F/L^2]</param>
    ''' <param name="B">larghezza (lato minore) della fondazione, in [L]</param>
    ''' <param name="L">lunghezza (lato maggiore) della fondazione, in [L]</param>
    ''' <param name="H">carico orizzontale agente in fondazione, in [F]</param>
    ''' <param name="Nc">coefficiente Nc caso coesivo</param>
    ''' <returns>coefficiente</returns>
    Public Function IbNonDren(ByVal su As Double, ByVal B As Double, ByVal L As Double, _
                              ByVal H As Double, ByVal Nc As Double) As Double
        Dim myalpha As Double, zrisu As Double

        ' myalpha runs from 1.5 for a square base up to 2 as B/L tends to 0. Example: B = 2, L =
        ' 4, su = 50, Nc = 5.142 and H = 100 give myalpha ≈ 1.667 and a factor of 1 - 166.7/2056 ≈
        ' 0.919.
        myalpha = (2.0 + B / L) / (1.0 + B / L)
        zrisu = 1.0 - myalpha * H / (B * L * su * Nc)
        ' Math.Max returns NaN when either argument is NaN, so NaN is mapped to 0 first. A 0/0,
        ' such as H = 0 with su = 0, would otherwise pass straight through.
        If Double.IsNaN(zrisu) Then zrisu = 0.0
        ' A horizontal load larger than the denominator would give a negative factor; it is
        ' floored at 0.
        Return System.Math.Max(zrisu, 0.0)
    End Function

    ''' <summary>
    ''' coefficiente inclinazione carichi Cl (Mayne-Kulhawy) non drenato
    ''' </summary>
    ''' <param name="su">coesione non drenata, in [F/L^2]</param>
    ''' <param name="B">larghezza (lato minore) della fondazione, in [L]</param>
    ''' <param name="L">lunghezza (lato maggiore) della fondazione, in [L]</param>
    ''' <param name="H">carico orizzontale agente in fondazione, in [F]</param>
    ''' <param name="Nc">coefficiente Nc caso coesivo</param>
    ''' <returns>coefficiente</returns>
    Public Function IlNonDren(ByVal su As Double, ByVal B As Double, ByVal L As Double, _
                              ByVal H As Double, ByVal Nc As Double) As Double
        Dim myalpha As Double, zrisu As Double

        ' Same as IbNonDren but with L/B, which is at least 1 for L ≥ B, so myalpha lies in (1,
        ' 1.5].
        myalpha = (2.0 + L / B) / (1.0 + L / B)
        zrisu = 1.0 - myalpha * H / (B * L * su * Nc)
        If Double.IsNaN(zrisu) Then zrisu = 0.0
        Return System.Math.Max(zrisu, 0.0)
    End Function

    ''' <summary>
    ''' coefficiente inclinazione piano posa non drenato
    ''' </summary>
    ''' <param name="alpha">angolo formato dal piano di fondazione e l'orizzontale, in [°]</param>
    ''' <returns>coefficiente di inclinazione piano di posa</returns>
    Public Function BcNonDren(ByVal alpha As Double) As Double
        alpha *= System.Math.PI / 180.0
        ' Example: alpha = 10° gives 1 - 0.349/5.142 ≈ 0.932. The divisor equals NcNonDren.
        Return 1.0 - 2.0 * alpha / (System.Math.PI + 2.0)
    End Function

    ''' <summary>
    ''' coefficiente inclinazione carichi Gc e Qg (Meyerhof) non drenato
    ''' </summary>
    ''' <param name="B">larghezza (lato minore) della fondazione, in [L]</param>
    ''' <param name="L">lunghezza (lato maggiore) della fondazione, in [L]</param>
    ''' <param name="gtot">peso specifico totale del terreno a monte del piano di posa; in [F/L^3]</param>
    ''' <param name="omega">angolo formato dalla risultante dei carichi esterni e-
    ''' sercitati in fondazione e la verticale, in [°]</param>
    ''' <param name="gc">coefficiente inclinazione carichi</param>
    ''' <param name="qg">coefficiente inclinazione piano di posa</param>
    Public Sub GNonDren(ByVal B As Double, ByVal L As Double, ByVal gtot As Double, _
                        ByVal omega As Double, ByRef gc As Double, ByRef qg As Double)
        Dim a As Double, zb As Double

        omega *= System.Math.PI / 180.0
        a = -2.0 * omega
        zb = 1.0 - 0.4 * B / L
        qg = 0.5 * gtot * B * a * zb
        qg = System.Math.Max(qg, 0.0)
        ' Same form as BcNonDren, applied to the load angle. Example: omega = 10° gives 0.932.
        gc = 1.0 - 2.0 * omega / (System.Math.PI + 2.0)
    End Sub

    ''' <summary>
    ''' Carico limite nel caso non drenato
    ''' </summary>
    ''' <param name="B">larghezza della fondazione, in [L]</param>
    ''' <param name="L">lunghezza della fondazione, in [L]</param>
    ''' <param name="D">profondita' del piano di posa, in [L]</param>
    ''' <param name="alpha">angolo formato dal piano di fondazione e l'orizzontale, in [°]</param>
    ''' <param name="omega">angolo formato dalla risultante dei carichi esterni e-
    ''' sercitati in fondazione e la verticale, in [°]</param>
    ''' <param name="su">coesione non drenata, in [F/L^2]</param>
    ''' <param name="gtot">peso specifico totale del terreno a monte del piano di posa, in [F/L^3]</param>
    ''' <param name="qtot">sovraccarico totale in ampiezza sul piano di posa, in [F/L^2]</param>
    ''' <param name="N">compressione verticale agente nella fondazione, in [F]</param>
    ''' <param name="M">momento flettente con asse orizzontale e verso entrante nella fondazione, in [F L]</param>
    ''' <param name="H">componente orizzontale dei carichi esterni, in [F]</param>
    ''' <param name="qapp">pressione di contatto risultante sulla designation fondale, in [F/L^2]</param>
    ''' <param name="qlim">carico limite di punta, in [F/L^2]</param>
    Public Sub QlimNonDren(ByVal B As Double, ByVal L As Double, ByVal D As Double, _
                           ByVal alpha As Double, ByVal omega As Double, ByVal su As Double, _
                           ByVal gtot As Double, ByVal qtot As Double, _
                           ByVal N As Double, ByVal M As Double, ByVal H As Double, _
                           ByRef qapp As Double, ByRef qlim As Double)
        Dim em As Double, Bridotto As Double
        Dim Nc As Double, Ibc As Double, Scc As Double, Dcc As Double, Bcc As Double, Gcc As Double, Qgg As Double

        'calcolo eccentricita' e verifica capienza
        N = Math.Abs(N)
        H = Math.Abs(H)
        ' Taking the absolute value of M/N ignores the sign of the moment. N = 0 with M ≠ 0 gives
        ' an infinite eccentricity and the early exit below.
        em = Math.Abs(M / N)
        ' Here qapp is set to +Infinity with qlim = 0, so qapp can never be below qlim.
        ' QlimBrinchHansen returns 0 for both outputs in the same case.
        If B / 2.0 - em <= Double.Epsilon Then
            qapp = Double.PositiveInfinity
            qlim = 0.0
            Exit Sub
        End If
        ' Shape, depth, inclination and load factors below all use the reduced width Bridotto, not
        ' B.
        Bridotto = B - 2.0 * em
        qapp = N / (L * Bridotto)

        ' coefficiente Nc
        Nc = NcNonDren()

        ' coefficiente Scc
        Scc = ScNonDren(Bridotto, L)

        ' coefficiente Dcc, solo per comp. verticale
        If D > 0.0 Then
            Dcc = DcNonDren(Bridotto, D)
        Else
            Dcc = 1.0
        End If

        ' coefficiente Ic, solo per comp. verticale
        If H > 0.0 Then
            Ibc = IbNonDren(su, Bridotto, L, H, Nc)
        Else
            Ibc = 1.0
        End If

        ' coefficiente Bcc
        alpha = Math.Abs(alpha)
        If alpha > 0.0 Then
            Bcc = BcNonDren(alpha)
        Else
            Bcc = 1.0
        End If

        ' coefficiente Gcc, Qgg
        omega = Math.Abs(omega)
        If omega > 0.0 Then
            GNonDren(Bridotto, L, gtot, omega, Gcc, Qgg)
        Else
            Gcc = 1.0
            ' Qgg is added to qlim outside the product, so its neutral value is 0 while the
            ' multiplicative factors default to 1. qtot is added the same way and no correction
            ' acts on it. Example: su = 50, all factors 1 and qtot = 20 give 50·5.142 + 20 ≈
            ' 277.1.
            Qgg = 0.0
        End If

        ' carico limite
        qlim = su * Nc * Scc * Dcc * Ibc * Bcc * Gcc + qtot + Qgg
    End Sub

#End Region

#Region "Coefficienti in condizioni sismiche"

    ''' <summary>
    ''' coefficienti Z standard per le varie condizioni sismiche
    ''' elaborati da Paolucci-Pecker
    ''' </summary>
    ''' <param name="fi">angolo di attrito interno, in [°]</param>
    ''' <param name="kh">coefficiente sismico orizzontale</param>
    ''' <param name="zq">coefficiente Zq</param>
    ''' <param name="zc">coefficiente Zc</param>
    ''' <param name="zg">coefficiente Zg</param>
    Public Sub ZPaolucciPecker(ByVal fi As Double, ByVal kh As Double, _
                               ByRef zq As Double, ByRef zc As Double, ByRef zg As Double)
        Dim tanfi As Double

        If fi < 0.0 Or fi >= 90.0 Then Throw New ErrNumeroOltreLimitiException(fi, 0.0, 90.0, UMisGrandezza.AngoloPiano)
        ' A zero or negative kh means no seismic reduction, so all three factors are 1. This check
        ' comes after the fi check.
        If kh <= 0.0 Then
            zq = 1.0
            zc = 1.0
            zg = 1.0
            Exit Sub
        End If

        fi *= System.Math.PI / 180.0
        tanfi = System.Math.Tan(fi)
        ' kh ≥ tan fi, which includes fi = 0 with kh > 0, gives 0 for zq and zg and avoids
        ' dividing by tan 0. Example: fi = 30°, kh = 0.1 gives (1 - 0.1732)^0.35 ≈ 0.936.
        If kh < tanfi Then
            zq = (1.0 - kh / tanfi) ^ 0.35
            zg = zq
        Else
            zq = 0.0
            zg = 0.0
        End If
        ' zc drops to 0 from kh = 3.125 on. Example: kh = 0.1 gives 0.968.
        If 0.32 * kh < 1.0 Then
            zc = 1.0 - 0.32 * kh
        Else
            zc = 0.0
        End If
    End Sub

    ''' <summary>
    ''' coefficienti Zc, Zq, Zg di Novita'
    ''' </summary>
    ''' <param name="fi">angolo di attrito interno, in [°]</param>
    ''' <param name="kh">coefficiente sismico orizzontale</param>
    ''' <param name="hqf">coefficiente Hqf</param>
    ''' <param name="hcf">coefficiente Hcf</param>
    ''' <param name="hgf">coefficiente Hgf</param>
    Public Sub HfMaugeriNovita(ByVal fi As Double, ByVal kh As Double, _
                               ByRef hqf As Double, ByRef hcf As Double, ByRef hgf As Double)
        Dim coefa As Double, coefb As Double, coefc As Double, coefd As Double, coefe As Double, coeff As Double
        Dim cuba As Double
        Dim tf As Double, tf2 As Double, tf3 As Double

        If fi < 0.0 Or fi >= 90.0 Then Throw New ErrNumeroOltreLimitiException(fi, 0.0, 90.0, UMisGrandezza.AngoloPiano)
        If kh <= 0.0 Then
            hqf = 1.0
            hcf = 1.0
            hgf = 1.0
            Exit Sub
        End If

        fi *= System.Math.PI / 180.0
        tf = System.Math.Tan(fi)
        tf2 = tf * tf
        tf3 = tf2 * tf
        coefa = -70.51 * tf3 + 143.84 * tf2 - 98.79 * tf + 27.64
        coefb = 12.9 * tf3 - 35.04 * tf2 + 30.27 * tf - 12.48
        coefc = 70.06 * tf3 - 171.07 * tf2 + 129.9 * tf - 29.61
        coefd = -1.27 * tf - 1.07
        coefe = 63.69 * tf3 - 154.31 * tf2 + 117.7 * tf - 26.34
        coeff = -4.49 * tf3 + 10.58 * tf2 - 8.48 * tf - 0.22
        ' cuba holds kh squared. Each factor is a quadratic in kh whose coefficients are cubics in
        ' tan fi, and each equals 1 at kh = 0.
        cuba = kh * kh

        ' hgf uses coefa and coefb, hcf uses coefc and coefd, and hqf uses coefe and coeff.
        ' Example: fi = 30° gives coefc ≈ 1.848 and coefd ≈ -1.803, so at kh = 0.1 hcf ≈ 0.838.
        hgf = coefa * cuba + coefb * kh + 1.0
        hcf = coefc * cuba + coefd * kh + 1.0
        hqf = coefe * cuba + coeff * kh + 1.0
        ' A negative quadratic is floored at 0.
        hgf = System.Math.Max(hgf, 0.0)
        hcf = System.Math.Max(hcf, 0.0)
        hqf = System.Math.Max(hqf, 0.0)
    End Sub

#End Region

#Region "Coefficienti in condizioni idrauliche"

    ''' <summary>
    ''' indice rigidita' di Vesic
    ''' </summary>
    ''' <param name="coe">coesione, in [F/L^2]</param>
    ''' <param name="fi">angolo di attrito interno, in [°]</param>
    ''' <param name="G">modulo di deformazione tangenziale medio, in [F/L^2]</param>
    ''' <param name="s1v0">sforzo geostatico verticale, in [F/L^2]</param>
    ''' <returns>indice di rigidita'</returns>
    Public Function IrVesic(ByVal coe As Double, ByVal fi As Double, ByVal G As Double, ByVal s1v0 As Double) As Double
        ' Example: G = 5000, coe = 10, s1v0 = 100 and fi = 30° give 5000/(10 + 57.7) ≈ 73.8. With
        ' coe = 0 and either fi = 0 or s1v0 = 0 the denominator is 0, and the Double result is
        ' infinite or NaN.
        Return G / (coe + s1v0 * System.Math.Tan(fi * System.Math.PI / 180.0))
    End Function

    ''' <summary>
    ''' indice rigidita' critico di Vesic
    ''' </summary>
    ''' <param name="fi">angolo di attrito interno, in [°]</param>
    ''' <param name="B">larghezza (lato minore) della fondazione, in [L]</param>
    ''' <param name="L">lunghezza (lato maggiore) della fondazione, in [L]</param>
    ''' <returns>indice critico di rigidita'</returns>
    Public Function IrCritVesic(ByVal fi As Double, ByVal B As Double, ByVal L As Double) As Double
        fi *= System.Math.PI / 180.0
        ' Example: fi = 30° with B = L gives cot 30° ≈ 1.732 and an exponent of 2.85·1.732 ≈
        ' 4.936, so the result is ≈ 69.6.
        Return 0.5 * System.Math.Exp((3.3 - 0.45 * B / L) * (1.0 / System.Math.Tan(System.Math.PI / 4.0 - 0.5 * fi)))
    End Function

    ''' <summary>
    ''' coefficiente di riduzione psi di Vesic
    ''' </summary>
    ''' <param name="coe">coesione, in [F/L^2]</param>
    ''' <param name="fi">angolo di attrito interno, in [°]</param>
    ''' <param name="G">modulo tangenziale medio, in [F/L^2]</param>
    ''' <param name="B">larghezza (lato minore) della fondazione, in [L]</param>
    ''' <param name="L">lunghezza (lato maggiore) della fondazione, in [L]</param>
    ''' <param name="s1v0">sforzo geostatico verticale, in [F/L^2]</param>
    ''' <param name="Nq">coefficiente Nq</param>
    ''' <param name="psiq">coefficiente psi caso q</param>
    ''' <param name="psic">coefficiente psi caso c</param>
    ''' <param name="psig">coefficiente psi caso g</param>
    Public Sub PsiVesic(ByVal coe As Double, ByVal fi As Double, ByVal G As Double, _
                        ByVal B As Double, ByVal L As Double, ByVal s1v0 As Double, ByVal Nq As Double, _
                        ByRef psiq As Double, ByRef psic As Double, ByRef psig As Double)
        Dim Ir As Double, ea As Double, eb As Double

        If fi < 0.0 Or fi >= 90.0 Then Throw New ErrNumeroOltreLimitiException(fi, 0.0, 90.0, UMisGrandezza.AngoloPiano)

        ' IrVesic converts fi from degrees itself, so it is called before fi is turned into
        ' radians below.
        Ir = IrVesic(coe, fi, G, s1v0)
        If fi > 0.0 Then
            fi *= System.Math.PI / 180.0
            ea = (0.6 * B / L - 4.4) * System.Math.Tan(fi)
            ' log10(2·Ir) needs Ir > 0.
            eb = 3.07 * System.Math.Sin(fi) * System.Math.Log10(2.0 * Ir) / (1.0 + System.Math.Sin(fi))
            psiq = System.Math.Exp(ea + eb)
            ' The division needs a nonzero Nq. tan fi is positive because this branch runs only
            ' for fi > 0.
            psic = psiq - (1.0 - psiq) / (Nq * System.Math.Tan(fi))
            psig = psiq
        Else
            psiq = 1.0
            ' The fi = 0 branch uses log10(Ir), so Ir must be positive.
            psic = 0.32 + 0.12 * (B / L) + 0.6 * System.Math.Log10(Ir)
            psig = psiq
        End If
    End Sub

#End Region

#Region "Pali"

    ''' <summary>
    ''' Restituisce il nome del tipo di palo secondo la normativa italiana (solo per pali infissi e pali trivellati)
    ''' </summary>
    ''' <param name="mes">Tipo di palo</param>
    ''' <returns>Stringa esplicativa</returns>
    Public Function DescrizioneTipoPalo(ByVal mes As ModEsecPalo) As String
        Select Case mes
            Case ModEsecPalo.Infisso
                Return "Infisso"
            Case ModEsecPalo.Trivellato
                Return "Trivellato"
            Case ModEsecPalo.ElicaContinua
                Return "A elica continua"
            Case ModEsecPalo.Micropalo
                Return "Micropalo"
            Case ModEsecPalo.Avvitato
                Return "Avvitato"
            Case Else
                ' Any value not listed returns an empty string rather than throwing.
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' coefficiente NqVesic per pali profondi
    ''' </summary>
    ''' <param name="fi">angolo di attrito interno, in [°]</param>
    ''' <returns>coefficiente NqVesic</returns>
    Public Function NqVesic(ByVal fi As Double) As Double
        Dim rfi As Double, TanFi As Double, expTan As Double, tt As Double

        rfi = fi * System.Math.PI / 180.0
        TanFi = System.Math.Tan(rfi)
        expTan = Math.Exp(System.Math.PI * TanFi)
        tt = Math.Tan(System.Math.PI / 4.0 + rfi / 2.0)
        ' Example: fi = 30° gives 1.577·exp(1.814)·tan²(60°) ≈ 1.577·6.13·3 ≈ 29.0.
        Return (1.0 + TanFi) * expTan * tt * tt
    End Function

    ''' <summary>
    ''' coefficiente Nq per pali infissi
    ''' </summary>
    ''' <param name="fi">angolo di attrito interno, in [°]</param>
    ''' <returns>coefficiente Nq secondo Berezantzev</returns>
    Public Function NqBerezantzev(ByVal fi As Double) As Double
        ' pagg.340-  o 374+ Manuale Geotecnico Terzaghi
        Dim mynq1 As Double, mynq2 As Double, myfi1 As Double, myfi2 As Double

        ' This is piecewise linear interpolation between tabulated (fi, Nq) pairs. Each interval's
        ' end value is the next one's start, so the curve has no jumps.
        If fi >= 25.0 And fi < 26.6 Then
            mynq1 = 7.5
            mynq2 = 20.0
            myfi1 = 25.0
            myfi2 = 26.6
        ElseIf fi >= 26.6 And fi < 29.4 Then
            mynq1 = 20.0
            mynq2 = 30.0
            myfi1 = 26.6
            myfi2 = 29.4
        ElseIf fi >= 29.4 And fi < 31.3 Then
            mynq1 = 30.0
            mynq2 = 40.0
            myfi1 = 29.4
            myfi2 = 31.3
        ElseIf fi >= 31.3 And fi < 32.7 Then
            mynq1 = 40.0
            mynq2 = 50.0
            myfi1 = 31.3
            myfi2 = 32.7
        ElseIf fi >= 32.7 And fi < 33.8 Then
            mynq1 = 50.0
            mynq2 = 60.0
            myfi1 = 32.7
            myfi2 = 33.8
        ElseIf fi >= 33.8 And fi < 34.8 Then
            mynq1 = 60.0
            mynq2 = 70.0
            myfi1 = 33.8
            myfi2 = 34.8
        ElseIf fi >= 34.8 And fi < 35.4 Then
            mynq1 = 70.0
            mynq2 = 80.0
            myfi1 = 34.8
            myfi2 = 35.4
        ElseIf fi >= 35.4 And fi < 36.1 Then
            mynq1 = 80.0
            mynq2 = 90.0
            myfi1 = 35.4
            myfi2 = 36.1
        ElseIf fi >= 36.1 And fi < 36.8 Then
            mynq1 = 90.0
            mynq2 = 100.0
            myfi1 = 36.1
            myfi2 = 36.8
        ElseIf fi >= 36.8 And fi < 40.3 Then
            mynq1 = 100.0
            mynq2 = 200.0
            myfi1 = 36.8
            myfi2 = 40.3
        ElseIf fi >= 40.3 And fi < 42.6 Then
            mynq1 = 200.0
            mynq2 = 300.0
            myfi1 = 40.3
            myfi2 = 42.6
        ElseIf fi >= 42.6 And fi < 44.1 Then
            mynq1 = 300.0
            mynq2 = 400.0
            myfi1 = 42.6
            myfi2 = 44.1
        ElseIf fi >= 44.1 And fi <= 45.0 Then
            mynq1 = 400.0
            mynq2 = 500.0
            myfi1 = 44.1
            myfi2 = 45.0
        ElseIf (fi > 45.0) Then
            Return 500.0
        Else
            ' Below 25°, and for NaN since every comparison above is False, the result is 0. Above
            ' 45° it is held at 500.
            Return 0.0
        End If
        ' Example: fi = 30° lies in [29.4, 31.3), giving 30 + 0.6·10/1.9 ≈ 33.2.
        Return mynq1 + (fi - myfi1) * (mynq2 - mynq1) / (myfi2 - myfi1)
    End Function

    ''' <summary>
    ''' Rigidezza torsionale di un palo
    ''' </summary>
    ''' <param name="lp">Lunghezza del palo, in [L]</param>
    ''' <param name="Gt">Modulo tangenziale iniziale del terreno circostante, in [F/L^2]</param>
    ''' <returns>Rigidezza torsionale, in [F*L]</returns>
    Public Function PaloKl(ByVal lp As Double, ByVal Gt As Double) As Double
        Return System.Math.PI / 2.0 * lp * Gt
    End Function

    ''' <summary>
    ''' Rigidezza assiale di un palo
    ''' </summary>
    ''' <param name="dp">Diametro del palo, in [L]</param>
    ''' <param name="Gt">Modulo tangenziale iniziale del terreno circostante, in [F/L^2]</param>
    ''' <param name="nut">Coefficiente di Poisson volumetrico del terreno circostante</param>
    ''' <returns>Rigidezza assiale, in [F/L]</returns>
    Public Function PaloKb(ByVal dp As Double, ByVal Gt As Double, ByVal nut As Double) As Double
        ' nut = 1 divides by zero. Example: dp = 0.6, Gt = 1e4 and nut = 0.25 give 16000.
        Return 2.0 * dp * Gt / (1.0 - nut)
    End Function

    ''' <summary>
    ''' Spostamento medio dovuto all'azione laterale di un palo
    ''' </summary>
    ''' <param name="za">Sommita' del palo a partire dalla superficie del terreno, in [L]</param>
    ''' <param name="ba">Lunghezza d'infissione del palo, in [L]</param>
    ''' <param name="ha">Altezza di infissione del palo, in [L]</param>
    ''' <param name="qa">Azione laterale, in [F/L]</param>
    ''' <param name="Gt">Modulo tangenziale iniziale del terreno intorno al palo, in [F/L^2]</param>
    ''' <param name="nut">Coefficiente di Poisson volumetrico del terreno intorno al palo</param>
    ''' <param name="roxs">Spostamento in sommita', in [L]</param>
    ''' <param name="roxi">Spostamento in base, in [L]</param>
    Public Sub PaloSpostLat(ByVal za As Double, ByVal ba As Double, ByVal ha As Double, ByVal qa As Double, ByVal Gt As Double, ByVal nut As Double, _
                            ByRef roxs As Double, ByRef roxi As Double)
        Dim w1 As Double, w2 As Double, A1 As Double, A2 As Double
        Dim fa1 As Double, fa2 As Double, fa3 As Double, fa4 As Double, fa5 As Double, fa6 As Double, fa7 As Double
        Dim x1 As Double, x2 As Double, d1 As Double, d2 As Double

        ' w1 and w2 are the lower and upper ends of a loaded stretch of height ha centred at za.
        ' x1 and x2 are those ends divided by ba/2.
        w1 = za - 0.5 * ha
        w2 = za + 0.5 * ha
        x1 = 2.0 * w2 / ba
        x2 = 2.0 * w1 / ba
        A1 = x1 - x2
        A2 = x1 + x2
        d1 = System.Math.Sqrt(4.0 + (x1 - x2) ^ 2.0)
        d2 = System.Math.Sqrt(4.0 + (x1 + x2) ^ 2.0)
        ' fa3 to fa7 take logarithms of x1, x2, A1 and A2 and divide by them, so all must be
        ' positive: ha > 0, ba > 0 and za > ha/2. With za = ha/2, x2 is 0 and NaN reaches both
        ' outputs.
        fa1 = System.Math.Sqrt(1 + x1 * x1)
        fa2 = System.Math.Sqrt(1 + x2 * x2)
        fa3 = -A1 * System.Math.Log(A1 / (2.0 + d1)) - 2.0 * System.Math.Log(2.0 / (A1 + d1))
        fa4 = 2.0 * System.Math.Log(2.0 * (x1 + fa1) / (A2 + d2)) + A1 * System.Math.Log((2.0 + d2) / A2) - x1 * x1 * (d2 / A2 - fa1 / x1)
        fa5 = -2.0 * x1 * System.Math.Log(x1 / (1 + fa1)) + A2 * System.Math.Log(A2 / (2.0 + d2)) - System.Math.Log((A2 + d2) / (2.0 * (x1 + fa1))) + A2 / 4.0 * (d2 - A2) - x1 * (fa1 - x1)
        fa6 = -2.0 * System.Math.Log(2.0 * (x2 + fa2) / (A2 + d2)) + A1 * System.Math.Log((2.0 + d2) / A2) + x2 * x2 * (d2 / A2 - fa2 / x2)
        fa7 = 2.0 * x2 * System.Math.Log(x2 / (1.0 + fa2)) - A2 * System.Math.Log(A2 / (2.0 + d2)) + System.Math.Log((A2 + d2) / (2.0 * (x2 + fa2))) - A2 / 4.0 * (d2 - A2) - x2 * (x2 - fa2)
        ' roxs and roxi share the prefactor and the fa3 term; roxs adds fa6 and fa7, while roxi
        ' adds fa4 and fa5. nut = 1 divides by zero in the prefactor.
        roxs = qa * ba / (32.0 * System.Math.PI * Gt * (1.0 - nut)) * ((3.0 - 4.0 * nut) * fa3 + fa6 + 4.0 * (1.0 - 2.0 * nut) * (1.0 - nut) * fa7)
        roxi = qa * ba / (32.0 * System.Math.PI * Gt * (1.0 - nut)) * ((3.0 - 4.0 * nut) * fa3 + fa4 + 4.0 * (1.0 - 2.0 * nut) * (1.0 - nut) * fa5)
    End Sub

    ''' <summary>
    ''' Lunghezza di contenimento Lr in condizioni elastiche
    ''' (Randolph)
    ''' </summary>
    ''' <returns>Lunghezza di contenimento, in [L]</returns>
    Public Function PaloRandolphLc(ByVal dp As Double, ByVal Ep As Double, ByVal Gt As Double, ByVal dGt As Double, ByVal nut As Double) As Double
        Dim Glr As Double, Lrc As Double
        Dim myL As Double, DiffL As Double

        ' With constant G the length has a closed form. Example: dp = 0.6, Ep = 30e6, Gt = 1e4 and
        ' nut = 0.25 give Ep/(Gt·1.1875) ≈ 2526. Raised to 2/7 that is ≈ 9.38, so Lrc ≈ 5.63.
        If dGt = 0.0 Then
            ' caso elastico
            Glr = Gt
            Lrc = dp * (Ep / (Glr * (1.0 + 0.75 * nut))) ^ (2.0 / 7.0)
        Else
            ' caso non lineare, iterativo
            myL = 10.0 * dp
            ' DiffL starts equal to myL, so the ratio is 1 and the loop runs at least once. Each
            ' pass takes G at half the current length and recomputes the length. It stops once the
            ' change is under 1% of the new length, and the last length computed is returned.
            DiffL = myL
            Do While DiffL / myL > 0.01
                Glr = Gt + dGt * 0.5 * myL
                DiffL = myL
                myL = dp * (Ep / (Glr * (1.0 + 0.75 * nut))) ^ (2.0 / 7.0)
                DiffL = Math.Abs(myL - DiffL)
            Loop
            Lrc = myL
        End If
        Return Lrc
    End Function

    ''' <summary>
    ''' Rapporto delle coppie di Gt a quota 0.25Lrc ed a quota 0.5Lrc
    ''' </summary>
    ''' <returns>Rapporto, adimensionale</returns>
    Public Function PaloRandolphRo(ByVal dp As Double, ByVal Ep As Double, ByVal Gt As Double, ByVal dGt As Double, ByVal nut As Double) As Double
        Dim Lrc As Double
        Dim Glo1 As Double, Glo2 As Double

        ' With constant G the ratio is 1 and Lrc is not computed. For Gt > 0 and dGt > 0 the ratio
        ' lies in (0.5, 1); with Gt = 0 it is exactly 0.5.
        If dGt = 0.0 Then
            ' caso elastico
            Return 1.0
        Else
            ' caso non lineare
            Lrc = PaloRandolphLc(dp, Ep, Gt, dGt, nut)
            Glo1 = Gt + dGt * 0.25 * Lrc
            Glo2 = Gt + dGt * 0.5 * Lrc
            Return Glo1 / Glo2
        End If
    End Function

    ''' <summary>
    ''' Coefficiente f di Randolph, utilizzato per determinare le costanti di rigidezza K
    ''' </summary>
    ''' <returns>f, in [L/F]</returns>
    Public Function PaloRandolphF(ByVal dp As Double, ByVal Ep As Double, ByVal Gt As Double, ByVal dGt As Double, ByVal nut As Double) As Double
        Dim Glc As Double, Gl0 As Double, Lrc As Double, ro As Double, f1 As Double, f2 As Double
        Dim fr As Double

        Lrc = PaloRandolphLc(dp, Ep, Gt, dGt, nut)
        ro = PaloRandolphRo(dp, Ep, Gt, dGt, nut)
        Gl0 = Gt + dGt * 0.5 * Lrc
        ' Gl0 is G at half of Lrc, the same depth PaloRandolphLc uses. fr = (Ep/(Gl0·(1 +
        ' 0.75·nut)))^(1/7) / (ro·Gl0·(1 + 0.75·nut)).
        f1 = (Ep / (Gl0 * (1.0 + 0.75 * nut))) ^ (1.0 / 7.0)
        Glc = ro * Gl0
        f2 = Glc * (1.0 + 0.75 * nut)
        fr = f1 / f2

        Return fr
    End Function

    ''' <summary>
    ''' Lunghezza di contenimento Lp in condizioni elastiche
    ''' (Fleming)
    ''' </summary>
    ''' <returns>Lunghezza di contenimento, in [L]</returns>
    Public Function PaloFlemingLa(ByVal dp As Double, ByVal Ep As Double, ByVal Gt As Double, ByVal dGt As Double) As Double
        Dim ap As Double, Lac As Double, Lae As Double, Gla As Double
        Dim DiffL As Double

        ap = 0.5 * dp
        If dGt = 0 Then
            ' La = 3·ap·sqrt(Ep/Gt) = 1.5·dp·sqrt(Ep/Gt). Example: dp = 0.6 with Ep/Gt = 3000
            ' gives 0.9·54.77 ≈ 49.3.
            Lac = 3.0 * ap * System.Math.Sqrt(Ep / Gt)
        Else
            Lae = 10.0 * dp
            ' This is the same fixed point as in PaloRandolphLc, but G is taken at the full
            ' current length rather than at half of it.
            DiffL = Lae
            Do While DiffL / Lae > 0.01
                Gla = Gt + dGt * Lae
                DiffL = Lae
                Lae = 3.0 * ap * System.Math.Sqrt(Ep / Gla)
                DiffL = Math.Abs(Lae - DiffL)
            Loop
            Lac = Lae
        End If
        Return Lac
    End Function

    ''' <summary>
    ''' Rigidezze del palo
    ''' </summary>
    ''' <param name="k11">Modulo assile K11, in [F/L]</param>
    ''' <param name="k22">Modulo flessione K22, in [F*L]</param>
    ''' <param name="k33">Modulo torsione K33, in [F*L]</param>
    ''' <param name="k12">Modulo misto K12, in [F]</param>
    Public Sub PaloElasRigidezza(ByVal dp As Double, ByVal lp As Double, ByVal Ep As Double, _
                                 ByVal Gt As Double, ByVal dGt As Double, ByVal nut As Double, _
                                 ByVal cer As Boolean, ByRef k11 As Double, ByRef k22 As Double, _
                                 ByRef k33 As Double, ByRef k12 As Double)
        Dim Lrc As Double, ap As Double, Lrr As Double, Glr As Double, G0r As Double
        Dim L2 As Double, K2 As Double, ro As Double, fr As Double
        Dim rovr As Double

        Lrc = PaloRandolphLc(dp, Ep, Gt, dGt, nut)
        ro = PaloRandolphRo(dp, Ep, Gt, dGt, nut)
        fr = PaloRandolphF(dp, Ep, Gt, dGt, nut)
        rovr = System.Math.Sqrt(ro)
        If cer Then
            ' sezione cerchiata o circolare
            K11 = 0.5 * Lrc / (fr * (0.27 - 0.11 / rovr))
            K11 = K11 - Lrc * (6.4 * rovr - 2.66) / (fr * (2.88 * rovr - 1.2) ^ 2.0)
            ' In this branch K12 and K22 are 0, and K11 carries a second term built from the same
            ' rovr expressions.
            K12 = 0.0
            K22 = 0.0
        Else
            ' "forma generica"
            K11 = 0.5 * Lrc / (fr * (0.27 - 0.11 / rovr))
            K12 = Lrc * Lrc / (fr * (2.88 * rovr - 1.2))
            K22 = Lrc * Lrc * Lrc / (fr * (6.4 * rovr - 2.66))
        End If

        ' rigidezza torsionale del palo
        ap = 0.5 * dp
        Lrr = PaloFlemingLa(dp, Ep, Gt, dGt)
        Glr = Gt + Lrr * dGt
        G0r = Gt + 0.5 * Lrr * dGt
        L2 = System.Math.PI * ap * G0r * Math.Sqrt(Ep / (2.0 * Glr))
        ' Glr and G0r are reused. Their values at Lrr feed L2 above; here they are overwritten
        ' with the values at the pile length for K2, so L2 must be computed before these two
        ' lines.
        Glr = Gt + lp * dGt
        G0r = Gt + 0.5 * lp * dGt
        K2 = System.Math.PI / 2.0 * lp * G0r + 4.0 * ap * Glr / (1.0 - nut)
        ' K33 is L2 for lp ≥ Lrr, K2 for lp ≤ Lrr/6, and linear in between. At lp = Lrr/6 the
        ' formula gives K2 and at lp = Lrr it gives L2, so there is no jump at either end.
        If lp >= Lrr Then
            K33 = L2
        ElseIf lp <= Lrr / 6.0 Then
            K33 = K2
        Else
            K33 = K2 + (lp - Lrr / 6.0) * (L2 - K2) / (5.0 * Lrr / 6.0)
        End If
    End Sub

#End Region

#Region "Micropali"

    ''' <summary>
    ''' Restituisce il coefficiente di attrito KM medio (KN/m3) tra il terreno di valle e la cementazione
    ''' </summary>
    ''' <param name="tm">Tipo delle pareti del vano entrostante la cementazione a monte</param>
    ''' <param name="tt">Tipo di terreno di valle</param>
    ''' <param name="ra">Rapporto K di aderenza tra interfaccia di valle e terreno circostante</param>
    ''' <returns>Coefficiente KM</returns>
    Public Function PaloCoefKMedio(ByVal tm As TipoMatAttrito, ByVal tt As Integer, ByVal ra As Double) As Double
        Dim km As Double = 0.0

        Select Case tm
            Case TipoMatAttrito.ClsPrefabbricato, TipoMatAttrito.ClsInOpera, TipoMatAttrito.ClsMaltaIGU, TipoMatAttrito.ClsMaltaIRS
                Select Case tt
                    Case 0  ' sabbia molto addensata
                        km = 6000.0
                    Case 1  ' sabbia addensata
                        km = 2000.0
                    Case 2  ' sabbia sciolta
                        km = 300.0
                    Case 3  ' limo compatto
                        km = 500.0
                    Case 4  ' limo sciolto
                        km = 500.0
                End Select
            Case TipoMatAttrito.Acciaio, TipoMatAttrito.SpiraViteAcciaio
                Select Case tt
                    Case 0
                        km = 60000.0
                    Case 1
                        km = 20000.0
                    Case 2
                        km = 3000.0
                    Case 3
                        km = 5000.0
                    Case 4
                        km = 5000.0
                End Select
            Case TipoMatAttrito.Legno
                Select Case tt
                    Case 0
                        km = 3000.0
                    Case 1
                        km = 1000.0
                    Case 2
                        km = 150.0
                    Case 3
                        km = 750.0
                    Case 4
                        km = 250.0
                End Select
            Case TipoMatAttrito.Terreno
                km = 1.0
        End Select
        ' The result scales with ra. A tt outside 0 to 4, or a tm not listed, leaves km at 0 and
        ' returns 0. Terreno ignores tt and returns ra.
        Return km * ra
    End Function

    ''' <summary>
    ''' Coefficiente e' di efficienza (g di perdita nella valutazione
    ''' dell'incremento di sforzo normale in una micropalificata)
    ''' </summary>
    ''' <param name="l_su_d">Rapporto lunghezza del micropalo su diametro di perforazione, adimensionale</param>
    ''' <param name="eb_su_es">Rapporto tra modulo elastico del blocco elementare e quello della singola asta, adim.</param>
    ''' <param name="k">Rapporto tra modulo elastico della singola asta e quello del terreno circostante, adim.</param>
    ''' <returns>Coefficiente efficienza</returns>
    Public Function PaloEffeE(ByVal l_su_d As Double, ByVal eb_su_es As Double, ByVal k As Double) As Double

        ' This interpolates linearly in l_su_d between the tables at 10, 25, 50 and 100; outside
        ' that range the nearest table is used. At each breakpoint the two branches give the same
        ' value. Example: l_su_d = 15 lies one third of the way from the 10 table to the 25 table.
        If l_su_d <= 10.0 Then
            Return PaloEffeE_lsud10(eb_su_es, k)
        ElseIf l_su_d <= 25.0 Then
            Return PaloEffeE_lsud10(eb_su_es, k) + (l_su_d - 10.0) * (PaloEffeE_lsud25(eb_su_es, k) - PaloEffeE_lsud10(eb_su_es, k)) / 15.0
        ElseIf l_su_d <= 50.0 Then
            Return PaloEffeE_lsud25(eb_su_es, k) + (l_su_d - 25.0) * (PaloEffeE_lsud50(eb_su_es, k) - PaloEffeE_lsud25(eb_su_es, k)) / 25.0
        ElseIf l_su_d < 100.0 Then
            Return PaloEffeE_lsud50(eb_su_es, k) + (l_su_d - 50.0) * (PaloEffeE_lsud100(eb_su_es, k) - PaloEffeE_lsud50(eb_su_es, k)) / 50.0
        Else
            Return PaloEffeE_lsud100(eb_su_es, k)
        End If
    End Function

    ''' <summary>
    ''' Coefficiente e' di efficienza per l_su_d &lt;= 10
    ''' </summary>
    ''' <param name="eb_su_es">Rapporto tra modulo elastico del blocco elementare e quello della singola asta, adim.</param>
    ''' <param name="k">Rapporto tra modulo elastico della singola asta e quello del terreno circostante, adim.</param>
    ''' <returns>Coefficiente efficienza</returns>
    Private Function PaloEffeE_lsud10(ByVal eb_su_es As Double, ByVal k As Double) As Double

        ' This interpolates in k between curves at 10, 1000 and 10000; the divisors 990 and 9000
        ' are the interval widths. k ≤ 10 and k ≥ 10000 clamp to the end curves.
        If k <= 10.0 Then
            Return PaloEffeE_lsud10_K10(eb_su_es)
        ElseIf k <= 1000.0 Then
            Return PaloEffeE_lsud10_K10(eb_su_es) + (k - 10.0) * (PaloEffeE_lsud10_K1000(eb_su_es) - PaloEffeE_lsud10_K10(eb_su_es)) / 990.0
        ElseIf k < 10000.0 Then
            Return PaloEffeE_lsud10_K1000(eb_su_es) + (k - 1000.0) * (PaloEffeE_lsud10_K10000(eb_su_es) - PaloEffeE_lsud10_K1000(eb_su_es)) / 9000.0
        Else
            Return PaloEffeE_lsud10_K10000(eb_su_es)
        End If
    End Function

    ''' <summary>
    ''' Coefficiente e' di efficienza per l_su_d &lt;= 10 e k &lt;= 10
    ''' </summary>
    ''' <param name="eb_su_es">Rapporto tra modulo elastico del blocco elementare e quello della singola asta, adim.</param>
    ''' <returns>Coefficiente efficienza</returns>
    Private Function PaloEffeE_lsud10_K10(ByVal eb_su_es As Double) As Double

        ' The curve is piecewise linear in eb_su_es itself, not its logarithm, through the
        ' tabulated points. It is 0 at or below 1 and 1 from 10000 on. Example: eb_su_es = 5 gives
        ' 0.23 + 2·0.35/7 = 0.33.
        If eb_su_es <= 1.0 Then
            Return 0.0
        ElseIf eb_su_es <= 3.0 Then
            Return 0.0 + (eb_su_es - 1.0) * (0.23 - 0.0) / 2.0
        ElseIf eb_su_es <= 10.0 Then
            Return 0.23 + (eb_su_es - 3.0) * (0.58 - 0.23) / 7.0
        ElseIf eb_su_es <= 100.0 Then
            Return 0.58 + (eb_su_es - 10.0) * (0.96 - 0.58) / 90.0
        ElseIf eb_su_es <= 1000.0 Then
            Return 0.96 + (eb_su_es - 100.0) * (0.99 - 0.96) / 900.0
        ElseIf eb_su_es < 10000.0 Then
            Return 0.99 + (eb_su_es - 1000.0) * (1.0 - 0.99) / 9000.0
        Else
            Return 1.0
        End If
    End Function

    ''' <summary>
    ''' Coefficiente e' di efficienza per l_su_d &lt;= 10 e 10 &lt; k &lt;= 1000
    ''' </summary>
    ''' <param name="eb_su_es">Rapporto tra modulo elastico del blocco elementare e quello della singola asta, adim.</param>
    ''' <returns>Coefficiente efficienza</returns>
    Private Function PaloEffeE_lsud10_K1000(ByVal eb_su_es As Double) As Double

        If eb_su_es <= 1.0 Then
            Return 0.0
        ElseIf eb_su_es <= 3.0 Then
            Return 0.0 + (eb_su_es - 1.0) * (0.23 - 0.0) / 2.0
        ElseIf eb_su_es <= 10.0 Then
            Return 0.23 + (eb_su_es - 3.0) * (0.47 - 0.23) / 7.0
        ElseIf eb_su_es <= 100.0 Then
            Return 0.47 + (eb_su_es - 10.0) * (0.725 - 0.47) / 90.0
        ElseIf eb_su_es <= 1000.0 Then
            Return 0.725 + (eb_su_es - 100.0) * (0.96 - 0.725) / 900.0
        ElseIf eb_su_es < 10000.0 Then
            Return 0.96 + (eb_su_es - 1000.0) * (1.0 - 0.96) / 9000.0
        Else
            Return 1.0
        End If
    End Function

    ''' <summary>
    ''' Coefficiente e' di efficienza per l_su_d &lt;= 10 e 1000 &lt; k &lt;= 10000
    ''' </summary>
    ''' <param name="eb_su_es">Rapporto tra modulo elastico del blocco elementare e quello della singola asta, adim.</param>
    ''' <returns>Coefficiente efficienza</returns>
    Private Function PaloEffeE_lsud10_K10000(ByVal eb_su_es As Double) As Double

        If eb_su_es <= 1.0 Then
            Return 0.0
        ElseIf eb_su_es <= 3.0 Then
            Return 0.0 + (eb_su_es - 1.0) * (0.2 - 0.0) / 2.0
        ElseIf eb_su_es <= 10.0 Then
            Return 0.2 + (eb_su_es - 3.0) * (0.425 - 0.2) / 7.0
        ElseIf eb_su_es <= 100.0 Then
            Return 0.425 + (eb_su_es - 10.0) * (0.62 - 0.425) / 90.0
        ElseIf eb_su_es <= 1000.0 Then
            Return 0.62 + (eb_su_es - 100.0) * (0.84 - 0.62) / 900.0
        ElseIf eb_su_es < 10000.0 Then
            Return 0.84 + (eb_su_es - 1000.0) * (1.0 - 0.84) / 9000.0
        Else
            Return 1.0
        End If
    End Function

    ''' <summary>
    ''' Coefficiente e' di efficienza per l_su_d &lt;= 25
    ''' </summary>
    ''' <param name="eb_su_es">Rapporto tra modulo elastico del blocco elementare e quello della singola asta, adim.</param>
    ''' <param name="k">Rapporto tra modulo elastico della singola asta e quello del terreno circostante, adim.</param>
    ''' <returns>Coefficiente efficienza</returns>
    Private Function PaloEffeE_lsud25(ByVal eb_su_es As Double, ByVal k As Double) As Double

        ' Same scheme, with curves at k = 10, 100 and 1000.
        If k <= 10.0 Then
            Return PaloEffeE_lsud25_K10(eb_su_es)
        ElseIf k <= 100.0 Then
            Return PaloEffeE_lsud25_K10(eb_su_es) + (k - 10.0) * (PaloEffeE_lsud25_K100(eb_su_es) - PaloEffeE_lsud25_K10(eb_su_es)) / 90.0
        ElseIf k < 1000.0 Then
            Return PaloEffeE_lsud25_K100(eb_su_es) + (k - 100.0) * (PaloEffeE_lsud25_K1000(eb_su_es) - PaloEffeE_lsud25_K100(eb_su_es)) / 900.0
        Else
            Return PaloEffeE_lsud25_K1000(eb_su_es)
        End If
    End Function

    ''' <summary>
    ''' Coefficiente e' di efficienza per l_su_d &lt;= 25  e k &lt;= 10
    ''' </summary>
    ''' <param name="eb_su_es">Rapporto tra modulo elastico del blocco elementare e quello della singola asta, adim.</param>
    ''' <returns>Coefficiente efficienza</returns>
    Private Function PaloEffeE_lsud25_K10(ByVal eb_su_es As Double) As Double

        ' After 10 the tests switch from <= to <. Adjacent segments share end values, so the
        ' result at a breakpoint is the same either way. The curve saturates at 1 from 250 on.
        If eb_su_es <= 1.0 Then
            Return 0.0
        ElseIf eb_su_es <= 2.5 Then
            Return 0.0 + (eb_su_es - 1.0) * (0.7 - 0.0) / 1.5
        ElseIf eb_su_es <= 5.0 Then
            Return 0.7 + (eb_su_es - 2.5) * (0.82 - 0.7) / 2.5
        ElseIf eb_su_es <= 7.5 Then
            Return 0.82 + (eb_su_es - 5.0) * (0.89 - 0.82) / 2.5
        ElseIf eb_su_es <= 10.0 Then
            Return 0.89 + (eb_su_es - 7.5) * (0.91 - 0.89) / 2.5
        ElseIf eb_su_es < 25.0 Then
            Return 0.91 + (eb_su_es - 10.0) * (0.93 - 0.91) / 15.0
        ElseIf eb_su_es < 50.0 Then
            Return 0.93 + (eb_su_es - 25.0) * (0.95 - 0.93) / 25.0
        ElseIf eb_su_es < 75.0 Then
            Return 0.95 + (eb_su_es - 50.0) * (0.975 - 0.95) / 25.0
        ElseIf eb_su_es < 100.0 Then
            Return 0.975 + (eb_su_es - 75.0) * (0.995 - 0.975) / 25.0
        ElseIf eb_su_es < 250.0 Then
            Return 0.995 + (eb_su_es - 100.0) * (1.0 - 0.995) / 150.0
        Else
            Return 1.0
        End If
    End Function

    ''' <summary>
    ''' Coefficiente e' di efficienza per l_su_d &lt;= 25  e 10 &lt; k &lt;= 100
    ''' </summary>
    ''' <param name="eb_su_es">Rapporto tra modulo elastico del blocco elementare e quello della singola asta, adim.</param>
    ''' <returns>Coefficiente efficienza</returns>
    Private Function PaloEffeE_lsud25_K100(ByVal eb_su_es As Double) As Double

        If eb_su_es <= 1.0 Then
            Return 0.0
        ElseIf eb_su_es <= 2.5 Then
            Return 0.0 + (eb_su_es - 1.0) * (0.09 - 0.0) / 1.5
        ElseIf eb_su_es <= 5.0 Then
            Return 0.09 + (eb_su_es - 2.5) * (0.245 - 0.09) / 2.5
        ElseIf eb_su_es <= 7.5 Then
            Return 0.245 + (eb_su_es - 5.0) * (0.48 - 0.245) / 2.5
        ElseIf eb_su_es <= 10.0 Then
            Return 0.48 + (eb_su_es - 7.5) * (0.475 - 0.48) / 2.5
        ElseIf eb_su_es < 25.0 Then
            Return 0.475 + (eb_su_es - 10.0) * (0.71 - 0.475) / 15.0
        ElseIf eb_su_es < 50.0 Then
            Return 0.71 + (eb_su_es - 25.0) * (0.835 - 0.71) / 25.0
        ElseIf eb_su_es < 75.0 Then
            Return 0.835 + (eb_su_es - 50.0) * (0.93 - 0.835) / 25.0
        ElseIf eb_su_es < 100.0 Then
            Return 0.93 + (eb_su_es - 75.0) * (0.97 - 0.93) / 25.0
        ElseIf eb_su_es < 250.0 Then
            Return 0.97 + (eb_su_es - 100.0) * (0.99 - 0.97) / 150.0
        ElseIf eb_su_es < 500.0 Then
            Return 0.99 + (eb_su_es - 250.0) * (1.0 - 0.99) / 250.0
        Else
            Return 1.0
        End If
    End Function

    ''' <summary>
    ''' Coefficiente e' di efficienza per l_su_d &lt;= 25  e 100 &lt; k &lt;= 1000
    ''' </summary>
    ''' <param name="eb_su_es">Rapporto tra modulo elastico del blocco elementare e quello della singola asta, adim.</param>
    ''' <returns>Coefficiente efficienza</returns>
    Private Function PaloEffeE_lsud25_K1000(ByVal eb_su_es As Double) As Double

        If eb_su_es <= 1.0 Then
            Return 0.0
        ElseIf eb_su_es <= 2.5 Then
            Return 0.0 + (eb_su_es - 1.0) * (0.11 - 0.0) / 1.5
        ElseIf eb_su_es <= 5.0 Then
            Return 0.11 + (eb_su_es - 2.5) * (0.23 - 0.11) / 2.5
        ElseIf eb_su_es <= 7.5 Then
            Return 0.23 + (eb_su_es - 5.0) * (0.365 - 0.23) / 2.5
        ElseIf eb_su_es <= 10.0 Then
            Return 0.365 + (eb_su_es - 7.5) * (0.51 - 0.365) / 2.5
        ElseIf eb_su_es < 25.0 Then
            Return 0.51 + (eb_su_es - 10.0) * (0.65 - 0.51) / 15.0
        ElseIf eb_su_es < 50.0 Then
            Return 0.65 + (eb_su_es - 25.0) * (0.76 - 0.65) / 25.0
        ElseIf eb_su_es < 75.0 Then
            Return 0.76 + (eb_su_es - 50.0) * (0.84 - 0.76) / 25.0
        ElseIf eb_su_es < 100.0 Then
            Return 0.84 + (eb_su_es - 75.0) * (0.89 - 0.84) / 25.0
        ElseIf eb_su_es < 250.0 Then
            Return 0.89 + (eb_su_es - 100.0) * (0.93 - 0.89) / 150.0
        ElseIf eb_su_es < 500.0 Then
            Return 0.93 + (eb_su_es - 250.0) * (0.97 - 0.93) / 250.0
        ElseIf eb_su_es < 750.0 Then
            Return 0.97 + (eb_su_es - 500.0) * (0.98 - 0.97) / 250.0
        ElseIf eb_su_es < 1000.0 Then
            Return 0.98 + (eb_su_es - 750.0) * (1.0 - 0.98) / 250.0
        Else
            Return 1.0
        End If
    End Function

    ''' <summary>
    ''' Coefficiente e' di efficienza per l_su_d &lt;= 50
    ''' </summary>
    ''' <param name="eb_su_es">Rapporto tra modulo elastico del blocco elementare e quello della singola asta, adim.</param>
    ''' <param name="k">Rapporto tra modulo elastico della singola asta e quello del terreno circostante, adim.</param>
    ''' <returns>Coefficiente efficienza</returns>
    Private Function PaloEffeE_lsud50(ByVal eb_su_es As Double, ByVal k As Double) As Double

        ' Same scheme as for l_su_d ≤ 25, with curves at k = 10, 100 and 1000.
        If k <= 10.0 Then
            Return PaloEffeE_lsud50_K10(eb_su_es)
        ElseIf k <= 100.0 Then
            Return PaloEffeE_lsud50_K10(eb_su_es) + (k - 10.0) * (PaloEffeE_lsud50_K100(eb_su_es) - PaloEffeE_lsud50_K10(eb_su_es)) / 90.0
        ElseIf k < 1000.0 Then
            Return PaloEffeE_lsud50_K100(eb_su_es) + (k - 100.0) * (PaloEffeE_lsud50_K1000(eb_su_es) - PaloEffeE_lsud50_K100(eb_su_es)) / 900.0
        Else
            Return PaloEffeE_lsud50_K1000(eb_su_es)
        End If
    End Function

#End Region

End Module
