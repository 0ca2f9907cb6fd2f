Option Explicit On
Option Strict On
Option Infer Off

Imports System
Imports System.Xml

Partial Public Module Geo

  ''' <summary>
  ''' Returns, through mrib and msta, the overturning and stabilizing moments about the axis vrot
  ''' for whichever of prot_p and prot_n governs.
  ''' </summary>
  Public Sub EquilibrioRibaltamento(sol As SdcSestettoSol, psol As G3dPunto, vrot As G3dVettore, _
    prot_p As G3dPunto, prot_n As G3dPunto, fsequ As FsEquIdr, _
    ByRef mrib As Double, ByRef msta As Double)
    Dim tq, trp, tqn, trpn As Double
    ' calcola i momenti rib. e stab. rispetto al polo
    tq = sol.ComponenteMomenti(vrot, psol, prot_p, False)
    trp = -sol.ComponenteMomenti(vrot, psol, prot_p, True)
    ' Only the stabilizing moments are divided by GammaRequ; with fsequ Nothing they enter
    ' unfactored.
    If Not fsequ Is Nothing Then trp /= fsequ.GammaRequ
    tqn = -sol.ComponenteMomenti(vrot, psol, prot_n, True)
    trpn = sol.ComponenteMomenti(vrot, psol, prot_n, False)
    If Not fsequ Is Nothing Then trpn /= fsequ.GammaRequ
    ' A zero overturning moment about one pole would make its ratio divide by zero, so the other
    ' pole is used directly. When both are zero the positive pole is returned.
    If tqn = 0.0 Then
      mrib = tq
      msta = trp
    ElseIf tq = 0.0 Then
      mrib = tqn
      msta = trpn
    Else
      ' The governing pole is the one with the lower stabilizing-to-overturning ratio. Example: tq
      ' = 100, trp = 300 (ratio 3) against tqn = 50, trpn = 100 (ratio 2) selects the negative
      ' pole.
      If trpn / tqn < trp / tq Then
        mrib = tqn
        msta = trpn
      Else
        mrib = tq
        msta = trp
      End If
    End If
  End Sub


#Region "Liquefazione - critical cyclic stress ratio (CSR)"

  ' calcola il critical stress ratio per terremoti di progetto in accordo alla procedura
  ' seed and idriss (1971), citata da Seed e Idriss (1982)
  ' amaxs = accelerazione massima in superficie
  ' sigv0 = tensione verticale iniziale
  ' sig1v0 = tensione verticale iniziale efficace
  ' rd = fattore di riduzione - stress reduction factor
  ' msf = fattore di normalizzazione della magnitudo (1 se le curve sono giá normalizzate)
  ' dati non validi: restituisce valore nullo
  Public Function LiqCSRSeedIdriss71(amaxs As Double, sigv0 As Double, sig1v0 As Double, rd As Double, msf As Double) As Double
    Dim ams, rams, csr As Double

    If amaxs <= 0 OrElse sigv0 <= 0 OrElse sig1v0 <= 0 Then Return 0

    ams = UMis.ConvertiAccelerazione(amaxs, UMis.UnitaAccelerazione.MetroAlSecondo2, UMis.UnitaAccelerazione.Gn)
    rams = sigv0 / sig1v0
    ' Example: about 2.45 m/s2 is 0.25 g. With sigv0 = 100, sig1v0 = 60, rd = 1 and msf = 1, csr =
    ' 0.65 * 0.25 * 1.667 = 0.271. msf is not checked here and must be nonzero.
    csr = 0.65 * ams * rams * rd / msf
    Return csr
  End Function

  ' calcola il critical stress ratio per terremoti di progetto in accordo alla procedura
  ' idriss (1999), citato da Idriss e Boulanger (2004)
  ' amaxs = accelerazione massima in superficie
  ' mw = magnitudo
  ' sigv0 = tensione verticale iniziale
  ' sig1v0 = tensione verticale iniziale efficace
  ' z = profondita
  ' dati non validi: restituisce valore nullo
  Public Function LiqCSRIdrissBoulanger04(amaxs As Double, mw As Double, sigv0 As Double, sig1v0 As Double, z As Double) As Double
    Dim csr As Double
    Dim rd, msf, lz, amf, bmf As Double

    ' Only mw and z are checked here; the other inputs are checked by LiqCSRSeedIdriss71, which
    ' returns 0 for them.
    If mw <= 0 OrElse z <= 0 Then Return 0

    ' Depth is divided by 100 before the rd terms; e.g. z = 500 gives lz = 5.
    lz = z / 100
    rd = 1.0
    amf = -1.012 - 1.126 * Math.Sin(5.133 + lz / 11.73)
    bmf = 0.106 + 0.118 * Math.Sin(5.142 + lz / 11.28)
    rd = Math.Exp(amf + bmf * mw)

    msf = 1.0
    msf = 6.9 * Math.Exp(-mw / 4) - 0.058
    ' mw = 7.5 gives msf of about 1.0, while mw = 5 would give 1.92 before the cap of 1.8.
    msf = Math.Min(msf, 1.8)
    csr = LiqCSRSeedIdriss71(amaxs, sigv0, sig1v0, rd, msf)

    Return csr
  End Function

#End Region

#Region "Liquefazione - critical cyclic resistance ratio (CRR da SPT)"

  ' calcola il critical stress ratio da prove SPT 
  ' in accordo alla procedura Tokimatsu e Yoshimi 1983 citata in Seed e Idriss 1988
  ' n78 = numero di colpi SPT normalizzati dalla standard GT78
  ' sig1v0 = tensione verticale iniziale efficace
  ' fc = contenuto percentuale di fine
  Public Function LiqCRRSptTokimatsuYoshimi83(n78 As Double, sig1v0 As Double, fc As Double) As Double
    Dim fineq, nq, dm, stmdn As Double

    ' tsf (short ton-force per square foot) = 2000 psf
    sig1v0 = UMis.ConvertiPressione(sig1v0, UMis.UnitaPressione.KiloPascal, UMis.UnitaPressione.PoundForceAlFoot2) / 2000.0
    ' fattore di correzione contenuto di fine
    fineq = 0.0
    ' No correction is added below 5% fines; fc = 10 adds 5 to the sum under the root.
    If fc >= 5.0 Then fineq = 0.1 * fc + 4.0

    dm = n78 * (1.7 / (0.7 + sig1v0))
    stmdn = fineq + dm
    ' A negative sum gives NaN; n78 = 0 with fc < 5 gives a result of 0.
    nq = Math.Sqrt(stmdn)
    LiqCRRSptTokimatsuYoshimi83 = 0.2565 * ((16 * nq / 100) + Math.Pow(16 * nq / 75, 14))

  End Function

  Public Function LiqCRRSptIdrissBoulanger04(n60 As Double, sig1v0 As Double, fc As Double) As Double
    Dim fnq, fp, n160cs, cmsr, nq As Double
    Dim it As Integer

    If n60 <= 0 OrElse sig1v0 <= 0 Then Return 0

    fnq = n60
    fp = 1 / sig1v0
    nq = Math.Pow(fp, (0.784 - 0.0768 * Math.Sqrt(fnq)))
    it = 0
    ' The exponent of the overburden factor depends on the corrected count it produces, so it is
    ' found by fixed-point iteration. It stops at 0.1% relative change or after 20 passes. fp =
    ' 1/sig1v0 takes the reference stress as 1, so sig1v0 must already be expressed relative to
    ' it.
    Do While (Math.Abs((fnq - n60 * nq) / n60) > 0.001) AndAlso (it < 20)
      it += 1
      fnq = n60 * nq
      nq = Math.Pow(fp, (0.784 - 0.0768 * Math.Sqrt(fnq)))
    Loop
    ' The 1.7 cap is applied after convergence, so small sig1v0 cannot inflate the corrected count
    ' beyond 1.7 times n60.
    nq = Math.Min(nq, 1.7)
    fnq = n60 * nq

    ' fc is a divisor in the fines term. fc = 35 adds about 5.5 blows, fc = 5 adds almost nothing,
    ' and fc = 0 adds nothing.
    n160cs = fnq + If(fc > 0, Math.Exp(1.63 + 9.7 / fc - Math.Pow(15.7 / fc, 2)), 0.0)
    cmsr = Math.Exp(n160cs / 14.1 + Math.Pow(n160cs / 126, 2) - Math.Pow(n160cs / 23.6, 3) + Math.Pow(n160cs / 25.4, 4) - 2.8)

    Return cmsr
  End Function

#End Region

#Region "Liquefazione - critical cyclic resistance ratio (CRR da CPT)"

  Public Function LiqCRRCptRobertsonWride97(qc As Double, fs As Double, sigv0 As Double, sig1v0 As Double) As Double
    ' qc = resistenza alla punta del penetrometro
    ' fs = fs resistenza laterale
    Dim ic, cn, fnq, fnqp, fic, fncs, fnc, fcsr, fr, cds, fcfs As Double
    Dim it As Integer

    ' Inputs are taken in kPa and converted to kg/cm2 before the empirical expressions.
    qc = UMis.ConvertiPressione(qc, UMis.UnitaPressione.KiloPascal, UMis.UnitaPressione.KiloGrammoForzaAlCentimetro2)
    fs = UMis.ConvertiPressione(fs, UMis.UnitaPressione.KiloPascal, UMis.UnitaPressione.KiloGrammoForzaAlCentimetro2)
    sigv0 = UMis.ConvertiPressione(sigv0, UMis.UnitaPressione.KiloPascal, UMis.UnitaPressione.KiloGrammoForzaAlCentimetro2)
    sig1v0 = UMis.ConvertiPressione(sig1v0, UMis.UnitaPressione.KiloPascal, UMis.UnitaPressione.KiloGrammoForzaAlCentimetro2)
    ' fr and the logarithms need qc above sigv0; otherwise fr is zero, negative or infinite and
    ' the log terms give NaN or infinities.
    fr = 100 * fs / (qc - sigv0) ' ( da cui si risale alla classificazione del terreno )

    fic = Math.Pow((Math.Log10(fr) + 1.22), 2)
    cn = 1.0
    fnq = (qc - sigv0) / 100
    fnqp = 100 / sig1v0
    fnc = fnq * fnqp
    cds = Math.Pow((Math.Log10(fnc) - 3.47), 2)
    ic = Math.Sqrt(fic + cds)

    If sig1v0 < 300 Then
      Dim cn0, de As Double
      cn0 = 0.5
      ' cn0 is 0.5 up to ic = 1.64 and grows linearly to 0.3012 * 1.66 + 0.5 = 1.0 at ic = 3.3. It
      ' therefore joins the constant 1.0 used beyond that point.
      If ic > 1.64 AndAlso ic <= 3.3 Then cn0 = 0.3012 * (ic - 1.64) + 0.5
      If ic > 3.3 Then cn0 = 1.0
      de = Math.Abs(cn0 - cn)
      it = 0
      ' ic depends on the exponent cn, and the next exponent depends on ic. The loop repeats until
      ' cn changes by no more than 0.01, or for at most 100 passes.
      Do While (de > 0.01) AndAlso (it < 100)
        it += 1
        cn = cn0
        fnqp = Math.Pow((100 / sig1v0), cn)
        fnc = fnq * fnqp
        cds = Math.Pow((Math.Log10(fnc) - 3.47), 2)
        ic = Math.Sqrt(fic + cds)
        cn0 = 0.5
        If ic > 1.64 AndAlso ic <= 3.3 Then cn0 = 0.3012 * (ic - 1.64) + 0.5
        If ic > 3.3 Then cn0 = 1.0
        de = Math.Abs(cn0 - cn)
      Loop
    End If

    ' limite superiore 1.7
    fnqp = Math.Min(fnqp, 1.7)
    ' resistenza cn(qc-sigv0)
    fnc = fnq * fnqp

    fcsr = 1.0
    ' At or below ic = 1.64 the factor stays 1. At ic >= 2.6 the function returns +Infinity to
    ' mark a non-liquefiable soil, so callers must handle an infinite ratio.
    If ic > 1.64 AndAlso ic < 2.6 Then
      fcsr = -0.403 * Math.Pow(ic, 4) + 5.581 * Math.Pow(ic, 3) - 21.63 * Math.Pow(ic, 2) + 33.75 * ic - 17.88
    ElseIf ic >= 2.6 Then
      ' non si puó liquefare
      Return Double.PositiveInfinity
    End If

    fcfs = fcsr * fnc

    ' stima del rapporto delle tensioni cicliche in condizioni di liquefazione
    fncs = 0
    ' Outside 0 < fcfs <= 160 the result is 0, a different signal from the +Infinity returned for
    ' ic >= 2.6. Example: fcfs = 40 gives 0.083, and fcfs = 100 gives 0.173.
    If fcfs > 0 AndAlso fcfs < 50 Then
      fncs = 0.833 * (fcfs / 1000) + 0.05
    ElseIf fcfs >= 50 AndAlso fcfs <= 160 Then
      fncs = 93 * Math.Pow(fcfs / 1000, 3) + 0.08
    End If

    Return fncs
  End Function

  Public Function LiqCRRCptIdrissBoulanger04(qc As Double, sig1v0 As Double) As Double
    Dim cq, fn, qcs, cmsr As Double
    Dim it As Integer

    If qc <= 0 OrElse sig1v0 <= 0 Then Return 0

    fn = qc / 1
    cq = Math.Pow((1 / sig1v0), (1.338 - 0.249 * Math.Pow(fn, 0.264)))
    it = 0
    ' Same fixed-point scheme as the SPT version: 0.1% relative tolerance, at most 20 passes. The
    ' division by 1 leaves qc unchanged, so qc must already be in the normalized units the
    ' exponent expects.
    Do While (Math.Abs((fn - cq * qc / 1) / qc) > 0.001) AndAlso (it < 20)
      it += 1
      fn = cq * qc / 1
      cq = Math.Pow((1 / sig1v0), (1.338 - 0.249 * Math.Pow(fn, 0.264)))
    Loop
    cq = Math.Min(cq, 1.7)
    fn = cq * qc / 1
    qcs = fn / 540 + Math.Pow(fn / 67, 2) - Math.Pow(fn / 80, 3) + Math.Pow(fn / 114, 4)
    ' Example: fn = 100 gives qcs of about 1.05 and cmsr of about 0.143.
    cmsr = Math.Exp(qcs - 3)

    Return cmsr
  End Function

#End Region

#Region "Liquefazione - critical cyclic resistance ratio (CRR da Vs)"

  Public Function LiqCRRVsIdrissBoulanger04(vs As Double, sig1v0 As Double, fc As Double) As Double
    Dim cvs1, vs1, cmsr, gpl, ncrong As Double

    If vs <= 0 OrElse sig1v0 <= 0 Then Return 0

    cvs1 = Math.Pow((1 / sig1v0), 0.25)
    ' The stress correction is capped at 1.4 before it scales vs.
    cvs1 = Math.Min(cvs1, 1.4)
    vs1 = cvs1 * vs
    ncrong = 1.0
    ' The limiting vs1 falls linearly from 215 at fc = 5 to 200 at fc = 35, so the three ranges
    ' join without jumps.
    If fc <= 5.0 Then
      ncrong = 215
    ElseIf fc <= 35.0 Then
      ncrong = 215 - 0.5 * (fc - 5.0)
    Else
      ncrong = 200
    End If
    gpl = 0.022 * Math.Pow((vs1 / 100), 2)
    ' vs1 must stay below ncrong: at equality the term divides by zero, and above it the term
    ' turns negative. Example: vs1 = 150 with ncrong = 215 gives gpl = 0.0495 and cmsr of about
    ' 0.080.
    cmsr = gpl + 2.8 * (1 / (ncrong - vs1) - 1 / ncrong)

    Return cmsr
  End Function

#End Region

#Region "Interferenza con condotte interrate"

  ' dp = diametro tubo
  ' lp = lunghezza tubo
  ' ht1 = rapporto costipamento terreno sopra il tubo
  ' et1 = spessore terreno sopra il tubo
  ' rot1 = peso specifico terreno sopra il tubo
  ' vst1 = velocitá misurata sul terreno sopra il tubo
  ' vst2 = velocitá misurata sul terreno sotto il tubo
  Public Function IcpNikolaouMmax(amaxs As Double, _
      dp As Double, lp As Double, ep As Double, _
      ht1 As Double, et1 As Double, rot1 As Double, _
      vst1 As Double, vst2 As Double) As Double
    Dim mc0, mmax As Double
    dp /= 100 : lp /= 100 : ep /= 10
    ht1 /= 100 : et1 /= 10 : rot1 *= 1000000
    mc0 = amaxs * rot1 * ht1
    ' vst1 and et1 are divisors, so zero values give an infinite moment. The result is scaled by
    ' 10 on return.
    mmax = 0.042 * mc0 * (dp * dp * dp) * Math.Pow((lp / dp), 0.3) * Math.Pow((ep / et1), 0.65) * Math.Pow((vst2 / vst1), 0.5)
    Return mmax * 10
  End Function

#End Region

#Region "Interferenza con condotte incassate"

  Public Function IcpSeedNceq(mw As Double) As Double
    If mw < 5.25 Then Return 2.5
    ' Piecewise linear in mw and continuous at the breakpoints: 5 cycles at 6, 8 at 6.5, 12 at 7,
    ' 15 at 7.5 and 20 at 8. It is clamped to 2.5 below 5.25 and to 20 above 8. Example: mw = 6.75
    ' gives 10.
    If mw <= 6 Then Return 2.5 + (mw - 5.25) * 2.5 / 0.75
    If mw <= 6.5 Then Return 5 + (mw - 6) * 3 / 0.5
    If mw <= 7 Then Return 8 + (mw - 6.5) * 4 / 0.5
    If mw <= 7.5 Then Return 12 + (mw - 7) * 3 / 0.5
    If mw <= 8 Then Return 15 + (mw - 7.5) * 5 / 0.5
    Return 20
  End Function

#End Region

#Region "Spinta passiva"

  ' sig1v     = tensione verticale [kN/mq]
  ' coe       = coesione [kN/mq] (coesione empirica in condizioni drenate senza attrito)
  ' fi        = angolo di attrito [gradi] (fi empirico in condizioni drenate senza attrito)
  ' d1        = premessa 
  ' d2        = premessa   < d1

  ' restituisce tensione orizzontale [kN/mq]
  Public Function ItoMatsuiPz(sig1v As Double, coe As Double, fi As Double, d1 As Double, d2 As Double) As Double

    Dim fbet, rbet, rdel, p1, fic, fin As Double
    Dim p0del, f0del, f0rot, f1del, pn As Double

    ' espressione originale in kgf/cmq
    coe = coe * 100
    ' The constant is pi/180, converting fi from degrees to radians.
    fi = fi * 0.017453292519943295
    d1 = d1 / 100
    d2 = d2 / 100
    sig1v = sig1v * 100

    pn = 0

    fic = Math.Tan(fi)
    fin = Math.Tan(Math.PI / 8 + 0.25 * fi)
    ' d2 must be positive and below d1: rbet and the powers of d1/d2 divide by d2, and the
    ' cohesive branch takes Log(d1/d2).
    rbet = (d1 - d2) / d2
    fbet = Math.Pow(Math.Tan(Math.PI / 4 + 0.5 * fi), 2)
    ' With fi = 0, fic is 0 and fbet is 1, so the denominator of rdel and the factor 1/(fbet*fic)
    ' would both be zero. The purely cohesive case therefore has its own closed form.
    If fi > 0.0 Then
      rdel = (2.0 * fic + 2.0 * Math.Sqrt(fbet) + Math.Pow(fbet, -0.5)) / (Math.Sqrt(fbet) * fic + fbet - 1.0)
      p1 = Math.Exp(rbet * fbet * fic * fin)

      p0del = d1 * Math.Pow((d1 / d2), (Math.Sqrt(fbet) * fic + fbet - 1))
      f0del = 0
      f0rot = 0
      ' A negative cohesion leaves both cohesive terms at 0, so it acts as zero cohesion.
      If coe >= 0 Then
        f0del = p0del * coe * ((1 / (fbet * fic)) * (p1 - 2 * Math.Sqrt(fbet) * fic - 1) + rdel)
        f0rot = coe * (d1 * rdel - 2 * d2 * Math.Pow(fbet, -0.5))
      End If

      f1del = sig1v / fbet * (p0del * p1 - d2)
      pn = f0del - f0rot + f1del
    Else
      pn = sig1v * (d1 - d2) + coe * (d1 * (3 * System.Math.Log(d1 / d2) + rbet * Math.Tan(Math.PI / 8)) - 2 * (d1 - d2))
    End If

    ' da kgf/cmq a kPa
    pn /= d1
    pn /= 100

    Return pn
  End Function


  ' In "Passive pressure against poorly graded sand"
  '    GeotÈcnica, De Beer (1945)
  '    GeotÈcnica, Carpentier (1955)

  '   Carpentier combina uno schema di avzellamento (proposto da De Beer) con uno schema di traslazione
  '   stabiliendo una equazione analitica. I risultati sono validi solo quando l'attrito pu6 essere
  '   considerato costante.

  ' In "Discussion : Passive pressure against poorly graded sand"
  '    GeotÈcnica, Vol 6, 1956, p. 236
  '    A. J. Brinch Hansen

  '   Apporta ai precedenti lavori le correzioni di frattura curvilinea e quella di Graf (rotta per attrito)

  ' Ottenuroun diagramma mappa, sull'asse y si risale al fattore Nq, sull'asse x si hanno delle funzioni
  ' a parametri. Di ogni funzione pu6 essere calcolato il valore del parametro dato l'angolo di attrito (coi
  ' i grafici a pagina 237). Ogni funzione rappresenta un rapporto d2/d1.

  ' sig1v     = tensione verticale [kN/mq]
  ' coe       = coesione [kN/mq]
  ' fi        = angolo di attrito [gradi]
  ' d1        = premessa 
  ' d2        = premessa   < d1

  ' restituisce tensione orizzontale [kN/mq]
  Public Function DeBeerCarpentierPz(sig1v As Double, coe As Double, fi As Double, d1 As Double, d2 As Double) As Double
    ' espressione originale in kgf/cmq
    coe = coe * 100
    fi = fi * 0.017453292519943295
    d1 = d1 / 100
    d2 = d2 / 100
    sig1v = sig1v * 100

    Dim fic, fin, fsi, rbet, rwed, factor, linelk, fwed, delta, fh, fca, pz, pzk As Double

    fic = Math.Tan(fi)
    fsi = Math.Sin(fi)
    fin = Math.Tan(Math.PI / 8 + 0.25 * fi)
    rbet = (d1 - d2) / d2
    rwed = Math.Pow(Math.Tan(Math.PI / 4 + 0.5 * fi), 2)
    ' Example for fi = 30 degrees: rwed = 3 and delta = 1.0, then factor = 0.6 and fh = 1.75.
    delta = Math.Sqrt(rwed) * (1.0 - fsi) * fic + rwed * (1.0 - fsi) - 1.0
    factor = (1.0 - fsi * fsi) / (1.0 + fsi * fsi)
    linelk = factor * fic * fin
    fwed = rbet * linelk

    fca = Math.Exp(fwed)
    fh = 1 + 0.5 * fsi * rwed
    pz = ((sig1v / rwed) * fh * (d1 * Math.Pow((d1 / d2), delta) * fca - d2))
    ' There is no fi = 0 branch here. coe/fic divides by tan(fi), so fi = 0 gives an infinite or
    ' NaN result even with zero cohesion.
    pzk = (coe / fic) * (d1 * (Math.Pow((d1 / d2), delta) / rwed) * fh * fca - d1 - d2 * (fh / rwed) + d2)

    pz = pz + pzk

    pz /= d1
    pz /= 100 ' trasforma da kgf/cmq a kPa

    Return pz

  End Function

#End Region

#Region "Penetrazione proiettili e formulazione di Kar"

  ' Calcola la penetrazione in [cm]
  ' d         = diametro proiettile [cm]
  ' m         = massa proiettile [kg]
  ' v         = velocità in ingresso [m/s]
  ' e         = interasse tra i proiettili [cm]
  ' es        = spessore delle barre [cm]
  ' n         = numero di barre interessate all'impatto
  ' y         = massa volumica [Kg/mc]

  Public Function KarPenetrazioneTerreno(d As Double, m As Double, v As Double, e As Double, es As Double, n As Double, y As Double) As Double
    Dim x, xj, xs, p, pu As Double
    Dim p2, p3 As Boolean

    If d <= 0 OrElse v <= 0 OrElse e <= 0 Then Return 0

    ' conversione
    y *= 100 : e *= 100 : es *= 100
    v /= 100
    x = 27183 / System.Math.Sqrt(y) * n * (e / es) ^ 1.25 * (m / d ^ 2.31) * (v / 1000) ^ 1.25
    xj = System.Math.Sqrt(x) * 2 * d
    xs = (x + 1) * d

    p2 = (xj / d) <= 2
    p3 = (xs / d) > 2.0
    ' For finite x, p2 holds exactly when x <= 1 and p3 exactly when x > 1. Both forms give 2d at
    ' x = 1, so penetration is continuous: x = 0.25 gives p = d, and x = 3 gives p = 4d. A
    ' negative or NaN x passes neither test and yields 0.
    If p2 AndAlso p3 Then
      p = System.Math.Max(xj, xs)
    ElseIf p2 Then
      p = xj
    ElseIf p3 Then
      p = xs
    Else
      p = 0.0
    End If
    pu = p

    Return pu
  End Function
  Public Function KarPenetrazioneCls(d As Double, m As Double, v As Double, e As Double, es As Double, n As Double, y As Double) As Double
    Dim x, xj, xs, p, pu As Double
    Dim p2, p3 As Boolean

    If d <= 0 OrElse v <= 0 OrElse e <= 0 Then Return 0

    ' conversione
    y *= 100 : e *= 100 : es *= 100
    v /= 100
    x = 1202328 / System.Math.Sqrt(y) * n * (e / es) ^ 1.25 * (m / d ^ 2.8) * (v / 1000) ^ 1.8
    xj = System.Math.Sqrt(x) * 2 * d
    xs = (x + 1) * d

    p2 = (xj / d) <= 2
    p3 = (xs / d) > 2.0
    ' Same branch rule as KarPenetrazioneTerreno: p2 for x <= 1, p3 for x > 1, and 0 when x is
    ' negative or NaN.
    If p2 AndAlso p3 Then
      p = System.Math.Max(xj, xs)
    ElseIf p2 Then
      p = xj
    ElseIf p3 Then
      p = xs
    Else
      p = 0.0
    End If
    pu = p

    Return pu
  End Function

#End Region

#Region "Penetrazione proiettili e formulazione Berezantsev"

  ' Calcola la penetrazione in [cm]  (ARMY STRUCTURES TO RESIST IMPACT AND BLASTS - U.S. Army Corps of Engineers -)
  '   d     = diametro proiettile [cm]
  '   l     = lunghezza proiettile [cm]
  '   m     = massa proiettile [kg]
  '   vs    = velocitá di impatto [m/s]  (ad una distanza tra 1.5 e 2.5*d dal punto di impatto vs sorpassa vc risulta
  '           molto vicina a vs (entro il 5%). altrimenti, per proiettili non rigidi, si puó prendere in considerazione un vc ridotto)
  '   teta  = angolo di impatto rispetto alla normale [gradi]
  '   csi   = parametro di capeggiamento :
  '             1.0 = proiettili rigidi ( sign < 50 N/mq)
  '             0.3 = proiettìli non rigidi [tubi in acciaio riempiti... acm < 50 N/mq, flessione non sign. nella corta distanza di penetrazione]
  '   gam   = massa volumica [kg/mc]   (da 1900 a 2000 nella sabbia, 2500 per terreni minerari e sabbie granitiche, 2700 per terreni molto duri)

  Public Function BerezanPenetrazioneTerreno(d As Double, l As Double, m As Double, vs As Double, teta As Double, csi As Double, gam As Double) As Double
    ' note: 
    '   Berezantsev fissa una penetrazione limite tra 1.39 e 1.62 tempi d, la formula da un risultato piú accurato
    '   di quella di Poncelet a velocitá maggiori di 550-700 m/s.

    Dim bz, berefcc As Double

    If d <= 0 OrElse vs <= 0 Then Return 0

    ' conversione
    d /= 100 : l /= 100 : vs /= 100
    teta *= Math.PI / 180
    vs /= 1000

    ' gam enters without conversion, unlike d, l and vs.
    bz = 2.8 * d ^ (1 / 3) - 1.3 * Math.Sqrt(d)
    bz *= 0.5 + 0.4 * (l / d) ^ (2 / 3)
    berefcc = bz * gam * m * vs / (1000 * d * d * d)
    ' The angle factor is 1 for normal impact. At teta of 90 degrees or more, Sqrt(Cos(teta)) is
    ' zero or NaN.
    berefcc *= Math.Cos(csi * teta) / Math.Sqrt(Math.Cos(teta))

    Return Math.Max(berefcc * d * 100, 0)
  End Function

#End Region

#Region "Penetrazione proiettili e formulazione Young"
  ' Calcola la penetrazione in [cm]
  '     d     = diametro proiettili [cm]
  '     ln    = lunghezza del corpo cilindrico del proiettile [cm]
  '     fp    = forma della punta del proiettile 
  '               =0 acuto
  '               =1 ogiva, allumeggiator butt, flat ignd. Triangular seat
  '     m     = massa proiettile [kg]
  '     v     = velocità in ingresso [m/s]
  ' Usata per beton e roccia - strato indefinito
  Public Function YoungPenetrazioneCls(d As Double, ln As Double, fp As Integer, m As Double, vs As Double, carm As Boolean, fc As Double, b As Double, tc As Double, kd As Double) As Double
    Dim s, ak, kp, fs, di, re, p As Double

    If d <= 0 OrElse vs <= 0 Then Return 0

    ' conversione
    d /= 100 : ln /= 100 : vs /= 100
    fc /= 10 ' da kg/cmq a N/mmq
    b /= 100

    vs /= 1000 ' da m/s a Km/sec

    ln /= d ' quindi ln indice di calibro

    b /= d ' per calcolare lo spessore dell'elemento [calibro]

    tc = System.Math.Min(tc, 1)

    ' fattore di forma - calcolo attendibile nei casi di : flatnose-projectiles , d
    '                                                    nose-projectiles di acciaio con lunghezza 3 calibri, velocit
    s = 0.56 + (If(fp = 1, 0.18, 0.25)) * ln
    ' fattore di massa
    kp = m
    ' At m = 182 the two mass laws give about 38.4 and 38.2, so kp is nearly continuous across the
    ' switch.
    If m < 182 Then
      kp = 0.46 * System.Math.Pow(m, 0.85)
    Else
      kp = System.Math.Pow(m, 0.7)
    End If
    ' fattore di resistenza
    ak = If(carm, 30, 20)
    ' The resistance factor is halved once element thickness exceeds 2 calibers, and di is kept at
    ' 1 or more.
    fs = If(b <= 2, 1, 0.5)
    di = System.Math.Max(System.Math.Pow((fs * ak / b), 0.3), 1)
    re = 0.247 * di * (11 - kd) / (System.Math.Pow((tc * b), 0.06) * System.Math.Pow(fc, 0.3))
    ' calcolo la penetrazione
    ' per prendere in esame la penetrazione dell'ogiva o del proiettile ?
    Dim ko As Double
    Dim kv, kv2 As Double
    kv = (-4.95 * vs * vs + 0 * vs + 0.196) * vs * vs
    kv2 = 0.0213 * (vs - 0.0305)
    ' The two velocity laws meet near vs = 0.0813, where kv2 and kv both give about 0.00108. kv2
    ' is negative below vs = 0.0305 and kv turns negative above about 0.199, so outside that range
    ' the final Max returns 0.
    ko = If(vs < 0.0813, kv2, kv)
    p = ko * re * s * kp / System.Math.Pow(d, 2.4)

    ' da indice di calibro a cm
    p *= d
    Return System.Math.Max(p * 100, 0)
  End Function

  Public Function YoungPenetrazioneRoccia(d As Double, ln As Double, fp As Integer, m As Double, vs As Double, qc As Double, kq As Double) As Double
    Dim s, kp, re, p As Double

    If d <= 0 OrElse vs <= 0 Then Return 0

    ' conversione
    d /= 100 : ln /= 100 : vs /= 100
    qc /= 10 ' da kg/cmq a N/mmq
    vs /= 1000 ' da m/s a Km/sec

    ln /= d ' quindi ln indice di calibro

    ' fattore di forma
    s = 0.56 + (If(fp = 1, 0.18, 0.25)) * ln
    ' fattore di massa
    kp = m
    If m < 182 Then
      kp = 0.46 * System.Math.Pow(m, 0.85)
    Else
      kp = System.Math.Pow(m, 0.7)
    End If
    ' fattore di resistenza
    re = 2.7 / System.Math.Pow((kq * qc), 0.3)
    ' calcolo la penetrazione
    ' per prendere in esame la penetrazione dell'ogiva o del proiettile ?
    Dim ko As Double
    Dim kv, kv2 As Double
    kv = (-4.95 * vs * vs + 0 * vs + 0.196) * vs * vs
    kv2 = 0.0213 * (vs - 0.0305)
    ' Same velocity law as YoungPenetrazioneCls; outside the scaled range 0.0305 to about 0.199
    ' the result is clamped to 0.
    ko = If(vs < 0.0813, kv2, kv)
    p = ko * re * s * kp / System.Math.Pow(d, 2.4)

    ' da indice di calibro a cm
    p *= d
    Return System.Math.Max(p * 100, 0)
  End Function

  Public Function YoungPenetrazioneTerreno(d As Double, ln As Double, fp As Integer, m As Double, vs As Double, ks As Double) As Double
    Dim s, kp, p As Double

    If d <= 0 OrElse vs <= 0 Then Return 0

    ' conversione
    d /= 100 : ln /= 100 : vs /= 100
    vs /= 1000 ' da m/s a Km/sec

    ln /= d ' quindi ln indice di calibro

    ' fattore di forma
    s = 0.56 + (If(fp = 1, 0.18, 0.25)) * ln
    ' fattore di massa
    kp = m
    ' At m = 27 the two mass laws give about 10.1 and 10.0.
    If m < 27 Then
      kp = 0.27 * System.Math.Pow(m, 1.1)
    Else
      kp = System.Math.Pow(m, 0.7)
    End If
    ' calcolo la penetrazione
    ' per prendere in esame la penetrazione dell'ogiva o del proiettile ?
    Dim ko As Double
    Dim kv, kv2 As Double
    kv = (-4.95 * vs * vs + 0 * vs + 0.196) * vs * vs
    kv2 = 0.0213 * (vs - 0.0305)
    ' Same velocity law and clamping as the concrete and rock versions.
    ko = If(vs < 0.0813, kv2, kv)
    p = ko * ks * s * kp / System.Math.Pow(d, 2.4)

    ' da indice di calibro a cm
    p *= d
    Return System.Math.Max(p * 100, 0)
  End Function

#End Region

#Region "Classi"

  ''' <summary>
  ''' Calcolo di portanza del sistema fondazione superficiale Cap Por Dren - caratteristiche del calcolo
  ''' </summary>
  ''' <remarks>
  ''' Calcolo limite ultimo con i fattori di capacitá portante aggiornati a Vesic, Hanse Brinch
  ''' Caratteristiche standard di calcolo
  ''' </remarks>
  <Serializable()> _
  Public Class McFondSupCapPorDren
    Implements IXmlConvertibile, ICloneable

    ''' <summary>
    ''' Holds the formula chosen for each bearing-capacity factor group. A new field must be added
    ''' to the copy constructor, Equals, ConvertiInXml and ConvertiDaXml.
    ''' </summary>
    Private m_mc_nq As Geo.MCalFondSupFattoreNq
    Private m_mc_nc As Geo.MCalFondSupFattoreNc
    Private m_mc_ng As Geo.MCalFondSupFattoreNg
    Private m_mc_ffo As Geo.MCalFondSupFattoriForma
    Private m_mc_fpf As Geo.MCalFondSupFattoriProfondita
    Private m_mc_fic As Geo.MCalFondSupFattoriIncliCar
    Private m_mc_fif As Geo.MCalFondSupFattoriIncliFon
    Private m_mc_fit As Geo.MCalFondSupFattoriIncliTer
    Private m_mc_fsi As Geo.MCalFondSupFattoriSisma

    Public Shared Function Standard() As Geo.McFondSupCapPorDren
      Return New Geo.McFondSupCapPorDren()
    End Function

    Public Sub New()
      ' A new instance starts from the Brinch Hansen/Vesic preset, which is therefore what
      ' Standard returns.
      Me.ImpostaBrinchHansenVesic()
    End Sub

    Public Sub New(mc As Geo.McFondSupCapPorDren)
      Me.m_mc_nq = mc.m_mc_nq : Me.m_mc_nc = mc.m_mc_nc : Me.m_mc_ng = mc.m_mc_ng
      Me.m_mc_ffo = mc.m_mc_ffo : Me.m_mc_fpf = mc.m_mc_fpf : Me.m_mc_fic = mc.m_mc_fic
      Me.m_mc_fif = mc.m_mc_fif : Me.m_mc_fit = mc.m_mc_fit : Me.m_mc_fsi = mc.m_mc_fsi
    End Sub

#Region "Proprieta"

    Public Property McNq() As Geo.MCalFondSupFattoreNq
      Get
        Return Me.m_mc_nq
      End Get
      Set(ByVal value As Geo.MCalFondSupFattoreNq)
        Me.m_mc_nq = value
      End Set
    End Property

    Public Property McNc() As Geo.MCalFondSupFattoreNc
      Get
        Return Me.m_mc_nc
      End Get
      Set(ByVal value As Geo.MCalFondSupFattoreNc)
        Me.m_mc_nc = value
      End Set
    End Property

    Public Property McNg() As Geo.MCalFondSupFattoreNg
      Get
        Return Me.m_mc_ng
      End Get
      Set(ByVal value As Geo.MCalFondSupFattoreNg)
        Me.m_mc_ng = value
      End Set
    End Property

    Public Property McForma() As Geo.MCalFondSupFattoriForma
      Get
        Return Me.m_mc_ffo
      End Get
      Set(ByVal value As Geo.MCalFondSupFattoriForma)
        Me.m_mc_ffo = value
      End Set
    End Property

    Public Property McApprofondimento() As Geo.MCalFondSupFattoriProfondita
      Get
        Return Me.m_mc_fpf
      End Get
      Set(ByVal value As Geo.MCalFondSupFattoriProfondita)
        Me.m_mc_fpf = value
      End Set
    End Property

    Public Property McInclinazioneCarico() As Geo.MCalFondSupFattoriIncliCar
      Get
        Return Me.m_mc_fic
      End Get
      Set(ByVal value As Geo.MCalFondSupFattoriIncliCar)
        Me.m_mc_fic = value
      End Set
    End Property

    Public Property McInclinazioneFondazione() As Geo.MCalFondSupFattoriIncliFon
      Get
        Return Me.m_mc_fif
      End Get
      Set(ByVal value As Geo.MCalFondSupFattoriIncliFon)
        Me.m_mc_fif = value
      End Set
    End Property

    Public Property McInclinazioneTerreno() As Geo.MCalFondSupFattoriIncliTer
      Get
        Return Me.m_mc_fit
      End Get
      Set(ByVal value As Geo.MCalFondSupFattoriIncliTer)
        Me.m_mc_fit = value
      End Set
    End Property

    Public Property McSisma() As Geo.MCalFondSupFattoriSisma
      Get
        Return Me.m_mc_fsi
      End Get
      Set(ByVal value As Geo.MCalFondSupFattoriSisma)
        Me.m_mc_fsi = value
      End Set
    End Property

#End Region

#Region "Impostazione modelli calcolo"

    Public Sub ImpostaBrinchHansenVesic()
      Me.m_mc_nq = Geo.MCalFondSupFattoreNq.Prandtl
      Me.m_mc_nc = Geo.MCalFondSupFattoreNc.Reissner
      Me.m_mc_ng = Geo.MCalFondSupFattoreNg.Vesic

      Me.m_mc_ffo = Geo.MCalFondSupFattoriForma.Meyerhof

      Me.m_mc_fpf = Geo.MCalFondSupFattoriProfondita.BrinchHansen
      Me.m_mc_fic = Geo.MCalFondSupFattoriIncliCar.Vesic
      Me.m_mc_fif = Geo.MCalFondSupFattoriIncliFon.Vesic
      Me.m_mc_fit = Geo.MCalFondSupFattoriIncliTer.Vesic

      Me.m_mc_fsi = Geo.MCalFondSupFattoriSisma.MaugeriNovita
    End Sub

    Public Sub ImpostaMeyerhof()
      Me.m_mc_nq = Geo.MCalFondSupFattoreNq.Meyerhof
      Me.m_mc_nc = Geo.MCalFondSupFattoreNc.Meyerhof
      Me.m_mc_ng = Geo.MCalFondSupFattoreNg.Meyerhof

      Me.m_mc_ffo = Geo.MCalFondSupFattoriForma.Meyerhof

      Me.m_mc_fpf = Geo.MCalFondSupFattoriProfondita.Meyerhof
      Me.m_mc_fic = Geo.MCalFondSupFattoriIncliCar.Meyerhof
      Me.m_mc_fif = Geo.MCalFondSupFattoriIncliFon.Nessuno
      Me.m_mc_fit = Geo.MCalFondSupFattoriIncliTer.Nessuno

      Me.m_mc_fsi = Geo.MCalFondSupFattoriSisma.MaugeriNovita
    End Sub

    Public Sub ImpostaStaggZienkiewicz()
      ' Stagg e Zienkiewicz, 1968, "Rock Mechanics in Engineering Practice", John Wiley and Sons, 5.4
      Me.m_mc_nq = Geo.MCalFondSupFattoreNq.StaggZienkiewicz
      Me.m_mc_nc = Geo.MCalFondSupFattoreNc.StaggZienkiewicz
      Me.m_mc_ng = Geo.MCalFondSupFattoreNg.StaggZienkiewicz

      Me.m_mc_ffo = Geo.MCalFondSupFattoriForma.Terzaghi

      Me.m_mc_fpf = Geo.MCalFondSupFattoriProfondita.Nessuno
      Me.m_mc_fic = Geo.MCalFondSupFattoriIncliCar.Nessuno
      Me.m_mc_fif = Geo.MCalFondSupFattoriIncliFon.Nessuno
      Me.m_mc_fit = Geo.MCalFondSupFattoriIncliTer.Nessuno

      Me.m_mc_fsi = Geo.MCalFondSupFattoriSisma.PaolucciPecker
    End Sub

#End Region

#Region "Equality, clone"

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
      Return Me.Clone()
    End Function

    Public Function Clone() As Geo.McFondSupCapPorDren
      Return New Geo.McFondSupCapPorDren(Me)
    End Function

    Public Overloads Overrides Function Equals(obj As Object) As Boolean
      If obj Is Nothing Then Return False
      If (Not TypeOf obj Is Geo.McFondSupCapPorDren) Then Return False
      Dim oth As Geo.McFondSupCapPorDren = CType(obj, Geo.McFondSupCapPorDren)
      If Me.m_mc_nq <> oth.m_mc_nq Then Return False
      If Me.m_mc_nc <> oth.m_mc_nc Then Return False
      If Me.m_mc_ng <> oth.m_mc_ng Then Return False
      If Me.m_mc_ffo <> oth.m_mc_ffo Then Return False
      If Me.m_mc_fpf <> oth.m_mc_fpf Then Return False
      If Me.m_mc_fic <> oth.m_mc_fic Then Return False
      If Me.m_mc_fif <> oth.m_mc_fif Then Return False
      If Me.m_mc_fit <> oth.m_mc_fit Then Return False
      If Me.m_mc_fsi <> oth.m_mc_fsi Then Return False
      Return True
    End Function

    ''' <summary>
    ''' A Nothing left operand equals only a Nothing right operand, so Nothing &lt;&gt; Nothing is
    ''' False.
    ''' </summary>
    Public Overloads Shared Operator =(a As Geo.McFondSupCapPorDren, b As Geo.McFondSupCapPorDren) As Boolean
      If a Is Nothing Then Return b Is Nothing
      Return a.Equals(b)
    End Operator

    Public Overloads Shared Operator <>(a As Geo.McFondSupCapPorDren, b As Geo.McFondSupCapPorDren) As Boolean
      Return Not (a = b)
    End Operator

#End Region

#Region "Conversione"


    Public Sub ConvertiInXml(wrt As XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      Const IdVersione As String = "1.0"

      wrt.WriteStartElement("Geo_McFondSupCapPorDren", ns_uri)
      wrt.WriteAttributeString("versione", ns_uri, IdVersione)

      ' Each choice is stored as its integer value, so renumbering an enum member changes the
      ' meaning of stored files.
      wrt.WriteAttributeString("mc_nq", ns_uri, XmlConvert.ToString(CType(m_mc_nq, Integer)))
      wrt.WriteAttributeString("mc_nc", ns_uri, XmlConvert.ToString(CType(m_mc_nc, Integer)))
      wrt.WriteAttributeString("mc_ng", ns_uri, XmlConvert.ToString(CType(m_mc_ng, Integer)))
      wrt.WriteAttributeString("mc_ffo", ns_uri, XmlConvert.ToString(CType(m_mc_ffo, Integer)))
      wrt.WriteAttributeString("mc_fpf", ns_uri, XmlConvert.ToString(CType(m_mc_fpf, Integer)))
      wrt.WriteAttributeString("mc_fic", ns_uri, XmlConvert.ToString(CType(m_mc_fic, Integer)))
      wrt.WriteAttributeString("mc_fif", ns_uri, XmlConvert.ToString(CType(m_mc_fif, Integer)))
      wrt.WriteAttributeString("mc_fit", ns_uri, XmlConvert.ToString(CType(m_mc_fit, Integer)))
      wrt.WriteAttributeString("mc_fsi", ns_uri, XmlConvert.ToString(CType(m_mc_fsi, Integer)))

      wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(rdr As XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      Const IdVersione As String = "1.0"

      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "Geo_McFondSupCapPorDren" Then
        Throw New ErrXmlConvNomeElementoException("Geo_McFondSupCapPorDren", rdr.LocalName)
      End If
      ' The version attribute must be the first attribute and equal "1.0". The others are matched
      ' by local name in any order; unknown ones are ignored, and missing ones keep their current
      ' values.
      If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then
        Throw New ErrXmlConvAttributoMancanteException("Geo_McFondSupCapPorDren", "versione")
      End If
      If rdr.Value <> IdVersione Then Throw New ErrXmlConvVersioneException("Geo_McFondSupCapPorDren", rdr.Value)
      Do While rdr.MoveToNextAttribute()
        Select Case rdr.LocalName
          ' XmlConvert.ToInt32 throws FormatException for text that is not an integer.
          Case "mc_nq" : m_mc_nq = CType(XmlConvert.ToInt32(rdr.Value), Geo.MCalFondSupFattoreNq)
          Case "mc_nc" : m_mc_nc = CType(XmlConvert.ToInt32(rdr.Value), Geo.MCalFondSupFattoreNc)
          Case "mc_ng" : m_mc_ng = CType(XmlConvert.ToInt32(rdr.Value), Geo.MCalFondSupFattoreNg)
          Case "mc_ffo" : m_mc_ffo = CType(XmlConvert.ToInt32(rdr.Value), Geo.MCalFondSupFattoriForma)
          Case "mc_fpf" : m_mc_fpf = CType(XmlConvert.ToInt32(rdr.Value), Geo.MCalFondSupFattoriProfondita)
          Case "mc_fic" : m_mc_fic = CType(XmlConvert.ToInt32(rdr.Value), Geo.MCalFondSupFattoriIncliCar)
          Case "mc_fif" : m_mc_fif = CType(XmlConvert.ToInt32(rdr.Value), Geo.MCalFondSupFattoriIncliFon)
          Case "mc_fit" : m_mc_fit = CType(XmlConvert.ToInt32(rdr.Value), Geo.MCalFondSupFattoriIncliTer)
          Case "mc_fsi" : m_mc_fsi = CType(XmlConvert.ToInt32(rdr.Value), Geo.MCalFondSupFattoriSisma)
        End Select
      Loop
      rdr.Skip()
    End Sub

    Public Shared Function NomeElementoXml(ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
        Return "Geo_McFondSupCapPorDren"
      Else
        Return ns_prefix + ":" + "Geo_McFondSupCapPorDren"
      End If
    End Function

#End Region

  End Class

  ''' <summary>
  ''' Calcolo di portanza del sistema fondazione superficiale - Elementi caratterizzanti il coefficiente di sicurezza
  ''' </summary>
  ''' <remarks></remarks>
  <Serializable()> _
  Partial Public Class FsAzioni
    Implements IXmlConvertibile, ICloneable, IErrAutoDiagnosi

    Private m_gg1_fav As Double  ' gamma G1 favorevole
    Private m_gg1_sfa As Double  ' gamma G1 sfavorevole
    Private m_gg2_fav As Double ' gamma G2 favorevole
    Private m_gg2_sfa As Double ' gamma G2 sfavorevole
    Private m_gqi_fav As Double  ' gamma Q1 favorevole
    Private m_gqi_sfa As Double  ' gamma Q1 sfavorevole

    Public Shared Function Unitari() As Geo.FsAzioni
      Return New Geo.FsAzioni()
    End Function

    ''' <summary>
    ''' All partial factors start at 1, so actions are unfactored until set; Unitari returns this
    ''' state.
    ''' </summary>
    Public Sub New()
      Me.m_gg1_fav = 1
      Me.m_gg1_sfa = 1
      Me.m_gg2_fav = 1
      Me.m_gg2_sfa = 1
      Me.m_gqi_fav = 1
      Me.m_gqi_sfa = 1
    End Sub

    ''' <summary>
    ''' Copies all six factors; a new factor must be added here as well.
    ''' </summary>
    Public Sub New(fs As Geo.FsAzioni)
      Me.m_gg1_fav = fs.m_gg1_fav
      Me.m_gg1_sfa = fs.m_gg1_sfa
      Me.m_gg2_fav = fs.m_gg2_fav
      Me.m_gg2_sfa = fs.m_gg2_sfa
      Me.m_gqi_fav = fs.m_gqi_fav
      Me.m_gqi_sfa = fs.m_gqi_sfa
    End Sub

  End Class

#End Region


End Module
