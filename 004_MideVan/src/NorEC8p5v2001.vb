''' <summary>
''' Norme di riferimento: <br/>
''' D.M. 16.01.1996 <br/>
''' Eurocodici 7 e 8 - UNI ENV 1997-1 e ENV 1998-5:2001
''' </summary>
''' <remarks></remarks>
Public Module NorEC8p5v2001

#Region "Enum"

  ''' <summary>
  ''' No member has the value 0, so a default-initialised variable matches no case: the names come
  ''' back empty and FattoreSuolo returns 0.
  ''' </summary>
  Public Enum TipoSpettro
    Tipo1 = 1
    Tipo2 = 2
  End Enum

  Public Enum CategoriaSuolo
    A = 1
    B = 2
    C = 3
    D = 4
    E = 5
    S1 = 6
    S2 = 7
  End Enum

#End Region

#Region "NomeTipoSpettro - NomeCategoriaSuolo"

  Public Function NomeTipoSpettro(ByVal ts As TipoSpettro) As String

    Select Case ts
      Case TipoSpettro.Tipo1
        Return "Spettro Tipo 1"
      Case TipoSpettro.Tipo2
        Return "Spettro Tipo 2"
    End Select

    Return String.Empty

  End Function

  Public Function NomeCategoriaSuolo(ByVal cs As CategoriaSuolo) As String

    Select Case cs
      Case CategoriaSuolo.A
        Return "Categoria A"
      Case CategoriaSuolo.B
        Return "Categoria B"
      Case CategoriaSuolo.C
        Return "Categoria C"
      Case CategoriaSuolo.D
        Return "Categoria D"
      Case CategoriaSuolo.E
        Return "Categoria E"
      Case CategoriaSuolo.S1
        Return "Categoria S1"
      Case CategoriaSuolo.S2
        Return "Categoria S2"
    End Select

    Return String.Empty

  End Function

#End Region

#Region "Coefficienti di rilevanza sismica"

  ''' <summary>
  ''' Restituisce il fattore del suolo tenendo conto del tipo di categoria e di spettro.
  ''' </summary>
  ''' <param name="ts">Tipo di spettro</param>
  ''' <param name="cs">Categoria del suolo</param>
  ''' <returns>Restituisce il coefficiente adimensionale: 1, 1.2, 1.15, 1.35, 1.4</returns>
  ''' <remarks></remarks>
  Public Function FattoreSuolo(ByVal ts As TipoSpettro, ByVal cs As CategoriaSuolo) As Double

    Select Case ts
      Case TipoSpettro.Tipo1
        Select Case cs
          Case CategoriaSuolo.A
            Return 1
          Case CategoriaSuolo.B
            Return 1.2
          Case CategoriaSuolo.C
            Return 1.15
          Case CategoriaSuolo.D
            Return 1.35
          ' Case Else covers E, S1, S2 and any undeclared integer value.
          Case Else
            Return 1.4
        End Select
      Case TipoSpettro.Tipo2
        Select Case cs
          Case CategoriaSuolo.A
            Return 1
          Case CategoriaSuolo.B
            Return 1.35
          Case CategoriaSuolo.C
            Return 1.5
          Case CategoriaSuolo.D
            Return 1.8
          Case Else
            Return 1.6
        End Select
      ' An unknown spectrum gives 0, which carries through to Kh, Kv and Fad as zero.
      Case Else
        Return 0
    End Select

  End Function

  ''' <summary>
  ''' Restituisce il coefficiente di spinta lineare kh.
  ''' </summary>
  ''' <param name="ts">Tipo di spettro</param>
  ''' <param name="cs">Categoria di suolo</param>
  ''' <param name="ag">Accelerazione sismica del suolo [m/sec2]</param>
  ''' <param name="r">Coefficiente sismico (r=2 per spettri di Tipo1 - r=1.5 per spettri di Tipo2)</param>
  ''' <returns>Restituisce il valore del coeff. kh</returns>
  ''' <remarks></remarks>
  Public Function Kh(ByVal ts As TipoSpettro, ByVal cs As CategoriaSuolo, ByVal ag As Double, ByVal r As Double) As Double

    ' Calcolo della accelerazione sismica ag in percentuale di g
    Dim aPerc As Double
    ' Example: ag = 2.45, Tipo1, category B, r = 2 gives 0.2497 × 1.2 / 2 ≈ 0.15. r must be
    ' non-zero.
    aPerc = ag / 9.81

    Return aPerc * FattoreSuolo(ts, cs) / r

  End Function

  ''' <summary>
  ''' Restituisce il coefficiente di spinta verticale kv.
  ''' </summary>
  ''' <param name="ts">Tipo di spettro</param>
  ''' <param name="cs">Categoria di suolo</param>
  ''' <param name="ag">Accelerazione sismica del suolo [m/sec2]</param>
  ''' <param name="r">Coefficiente sismico (r=2 per spettri di Tipo1 - r=1.5 per spettri di Tipo2)</param>
  ''' <returns>Restituisce il valore del coeff. kv</returns>
  ''' <remarks></remarks>
  Public Function Kv(ByVal ts As TipoSpettro, ByVal cs As CategoriaSuolo, ByVal ag As Double, ByVal r As Double) As Double

    ' Tipo1 gives kv = 0.5·kh and Tipo2 gives 0.33·kh. Any other spectrum reaches End Function and
    ' returns 0, the Double default.
    Select Case ts
      Case TipoSpettro.Tipo1
        Return 0.5 * Kh(ts, cs, ag, r)
      Case TipoSpettro.Tipo2
        Return 0.33 * Kh(ts, cs, ag, r)
    End Select

  End Function

#End Region

#Region "Calcoli coefficienti di spinta a riposo, attiva e passiva"

  ''' <summary>
  ''' Restituisce il coeff. di spinta attiva Ka come indicato dalla norma EC8 - 2001.
  ''' </summary>
  ''' <param name="fi">angolo di resistenza al taglio del terreno [°]</param>
  ''' <param name="psi">angolo di inclinazione della parete interna rispetto all'orizzontale [°]</param>
  ''' <param name="beta">angolo di inclinazione della superficie del terreno rispetto all'orizzontale [°]</param>
  ''' <param name="delta">angolo di attrito terra-struttura [°]</param>
  ''' <param name="tgteta">tg(teta) = kh / (1 - kv)</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcolaKa(ByVal fi As Double, ByVal psi As Double, ByVal beta As Double, _
                            ByVal delta As Double, ByVal tgteta As Double) As Double

    ' All angles are converted to radians, and the parameters are reused to hold the converted
    ' values.
    fi = fi * Math.PI / 180
    psi = psi * Math.PI / 180
    beta = beta * Math.PI / 180
    delta = delta * Math.PI / 180
    ' tgteta arrives as a tangent, kh / (1 - kv); Atan turns it into the angle teta, in radians.
    tgteta = Math.Atan(tgteta)

    Dim ka, tmp As Double

    tmp = Math.Sin(psi + fi - tgteta)
    ka = tmp * tmp

    ' This is zero when psi = 0 or psi = teta + delta, which makes ka infinite.
    tmp = Math.Cos(tgteta) * Math.Pow(Math.Sin(psi), 2) * Math.Sin(psi - tgteta - delta)
    ka = ka / tmp

    ' When beta exceeds fi - teta, sin(fi - beta - teta) is negative and Math.Sqrt would return
    ' NaN. The bracketed term is then left out and ka keeps only the first ratio.
    If beta <= fi - tgteta Then
      tmp = 1 + Math.Sqrt(Math.Sin(fi + delta) * Math.Sin(fi - beta - tgteta) / _
                          (Math.Sin(psi - tgteta - delta) * Math.Sin(psi + beta)))
      ka = ka / (tmp * tmp)
    End If

    Return ka

  End Function

  ''' <summary>
  ''' Restituisce il coeff. di spinta massimo (o passiva) Kp come indicato dalla norma EC8 - 2001.
  ''' </summary>
  ''' <param name="fi">angolo di resistenza al taglio del terreno [°]</param>
  ''' <param name="psi">angolo di inclinazione della parete interna rispetto all'orizzontale [°]</param>
  ''' <param name="beta">angolo di inclinazione della superficie del terreno rispetto all'orizzontale [°]</param>
  ''' <param name="tgteta">tg(teta) = kh / (1 - kv)</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcolaKp(ByVal fi As Double, ByVal psi As Double, ByVal beta As Double, _
                                 ByVal tgteta As Double) As Double

    ' No wall-friction angle enters this formula, and teta appears as psi + teta where CalcolaKa
    ' uses psi - teta - delta.
    fi = fi * Math.PI / 180
    psi = psi * Math.PI / 180
    beta = beta * Math.PI / 180
    tgteta = Math.Atan(tgteta)

    Dim kp, tmp As Double

    tmp = Math.Sin(psi + fi - tgteta)
    kp = tmp * tmp

    tmp = Math.Cos(tgteta) * Math.Pow(Math.Sin(psi), 2) * Math.Sin(psi + tgteta)
    kp = kp / tmp

    ' Unlike CalcolaKa, this term is always applied. A negative product under the root gives NaN,
    ' and a bracket equal to zero gives an infinite kp.
    tmp = 1 - Math.Sqrt(Math.Sin(fi) * Math.Sin(fi + beta - tgteta) / _
                        (Math.Sin(psi + tgteta) * Math.Sin(psi + beta)))
    kp = kp / (tmp * tmp)

    Return kp

  End Function

#End Region

#Region "Calcola Kew"

  Public Function CalcolaKew(ByVal kh As Double) As Double

    ' Example: kh = 0.12 gives 0.12 × 7 / 12 = 0.07.
    Return kh * 7 / 12

  End Function

#End Region

#Region "Carico Limite Coe"

  ''' <summary>
  ''' Calcola il carico limite per fondazioni dirette su terreni coesivi secondo la formula trinomia.
  ''' <para/>
  ''' Se l'azione sismica è agente, adotta coeff. parziali locali.
  ''' </summary>
  ''' <param name="su">Coesione efficacie in condizioni non drenate</param>
  ''' <param name="gsu">Fattore parziale del coeff. di coesione non drenata (variabile da approccio ad approccio)</param>
  ''' <param name="ro">Densità del terreno</param>
  ''' <param name="ag">Accelerazione sismica del suolo [m/sec2]</param>
  ''' <param name="ts">Tipo di spettro - D.M. 96</param>
  ''' <param name="cs">Categoria di suolo - D.M. 96</param>
  ''' <param name="B">Larghezza della fondazione. Se e!=0 è la larghezza ridotta</param>
  ''' <param name="asens">Indica se l'azione sismica è agente (secondo D.M. 96)</param>
  ''' <param name="Ned">Carico assiale [kN]</param>
  ''' <param name="Ved">Carico orizzontale [kN]</param>
  ''' <param name="Med">Momento ribaltante [kNm]</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcolaQlimCoe(ByVal su As Double, ByVal gsu As Double, ByVal ro As Double, _
                                 ByVal ag As Double, ByVal ts As TipoSpettro, ByVal cs As CategoriaSuolo, _
                                 ByVal B As Double, ByVal asens As Boolean, _
                                 ByVal Ned As Double, ByVal Ved As Double, ByVal Med As Double) As Double

    Dim gmON As Double
    ' With seismic action, all three loads are amplified by 1.15 before they are normalised.
    If asens = True Then
      gmON = 1.15
    Else
      gmON = 1
    End If

    ' Calcolo Nmax, Vmax, Mmax
    Dim Nmax, Ns, Vs, Ms As Double
    ' Example: su = 50, gsu = 1.4, B = 2 gives Nmax = 5.1416 × 35.71 × 2 ≈ 367.3; with Ned = 200
    ' and asens True, Ns ≈ 0.63. su and B must be non-zero, or the ratios below divide by zero.
    Nmax = NmaxQlimCoe(su, gsu, B)
    ' The signs of the loads are dropped, so only magnitudes enter the check.
    Ns = gmON * Math.Abs(Ned) / Nmax
    Vs = gmON * Math.Abs(Ved) / Nmax
    Dim ecc As Double
    ' The moment is normalised by B·Nmax, so Ms is dimensionless like Ns and Vs.
    ecc = gmON * Math.Abs(Med) / (B * Nmax)
    Ms = ecc

    '' Calcolo Fad
    Dim Fad As Double
    Fad = FadQlimCoe(su, ro, ag, ts, cs, B)

    Return CalcolaQlim(Ns, Vs, Ms, Fad, True)

  End Function

#End Region

#Region "Carico Limite NonCoe"

  ''' <summary>
  ''' Calcola il carico limite per fondazioni dirette su terreni incoerenti secondo la formula trinomia.
  ''' <para/>
  ''' Se l'azione sismica è agente, adotta coeff. parziali locali.
  ''' </summary>
  ''' <param name="fi">Angolo di resistenza a taglio del terreno [°]</param>
  ''' <param name="gfi">Fattore parziale del coeff. di resistenza a taglio secondo le varie verifiche (variabile da approccio ad approccio)</param>
  ''' <param name="ro">Densità del terreno [T/mc]</param>
  ''' <param name="ag">Accelerazione del terreno [m/s2] - Se asens=False definire nullo</param>
  ''' <param name="B">Larghezza della fondazione. Se e!=0 è la larghezza ridotta</param>
  ''' <param name="tsab">Tipo di sollecitazione</param>
  ''' <param name="Ned">Azione assiale [kN]</param>
  ''' <param name="Ved">Azione tagliante [kN]</param>
  ''' <param name="Med">Azione momento ribaltante [kNm]</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcolaQlimNonCoe(ByVal fi As Double, ByVal gfi As Double, ByVal ro As Double, ByVal ag As Double, _
                                    ByVal B As Double, ByVal tsab As Integer,
                                    ByVal Ned As Double, ByVal Ved As Double, ByVal Med As Double) As Double

    Dim gmON As Double = 1
    ' tsab 0 gives 1, tsab 1 gives 1.15, and any other value, negatives included, gives 1.5.
    If tsab = 0 Then
      gmON = 1
    ElseIf tsab = 1 Then
      gmON = 1.15
    Else
      gmON = 1.5
    End If

    ' Calcolo Nmax, Vmax, Mmax
    Dim Nmax, Ns, Vs, Ms As Double
    ' Both the design friction angle and ag feed Nmax; a larger ag raises Nmax through the factor
    ' 1 + 0.5·ag/9.81.
    Nmax = NmaxQlimNonCoe(fi, gfi, ro, ag, B)
    Ns = gmON * Math.Abs(Ned) / Nmax
    Vs = gmON * Math.Abs(Ved) / Nmax
    Dim ecc As Double
    ecc = gmON * Math.Abs(Med) / (B * Nmax)
    Ms = ecc

    '' Calcolo Fad
    Dim Fad As Double
    ' Fad uses the same design ratio tan(fi)/gfi as Nmax, so gfi must be non-zero and fi must stay
    ' below 90°.
    Fad = FadQlimNonCoe(fi, gfi, ag)

    Return CalcolaQlim(Ns, Vs, Ms, Fad, False)

  End Function

#End Region

#Region "Calcola Qlim"

  ''' <summary>
  ''' Esegue il calcolo del carico limite.
  ''' </summary>
  ''' <param name="Ns">Ned / Nmax</param>
  ''' <param name="Vs">Ved / Nmax</param>
  ''' <param name="Ms">Med / (B * Nmax)</param>
  ''' <param name="Fad">Dato in input</param>
  ''' <param name="coe">Indica se il terreno è coesivo o meno</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function CalcolaQlim(ByVal Ns As Double, ByVal Vs As Double, ByVal Ms As Double, ByVal Fad As Double, _
                               ByVal coe As Boolean) As Double

    Dim aa, bb, c, d, e, f, m, k, k1, ct, cm, c1m, beta, gamma As Double

    ' The coefficient set depends on the soil type and comes back into these locals ByRef.
    If coe = True Then
      ParamQlimCoe(aa, bb, c, d, e, f, m, k, k1, ct, cm, c1m, beta, gamma)
    Else
      ParamQlimNonCoe(aa, bb, c, d, e, f, m, k, k1, ct, cm, c1m, beta, gamma)
    End If

    If coe = True Then
      ' With k1 = 1 for cohesive soil, the limit is Ns > 1 - 0.21·Fad^1.22. Beyond it, the fixed value
      ' 2 is returned and the expression is not evaluated.
      If Ns > (1 - m * Fad ^ k) ^ k1 Then
        Return 2
      End If
    Else
      ' With Ns > (1 - m·Fad^k)^k1 the bracket ((1 - m·Fad^k)^k1 - Ns) is negative, and raising it to the
      ' non-integer exponent bb gives NaN. The fixed value 2 is returned instead.
      If Ns > (1 - m * Fad ^ k) ^ k1 Or Vs > 1 Then
        Return 2
      End If
    End If

    Dim tmp1, tmp2, tmp3, tmp4 As Double

    ' Ns = 0 makes tmp2 and tmp4 zero, so the result is infinite, or NaN when the matching
    ' numerator is also zero. Ned must therefore be non-zero.
    tmp1 = (1 - e * Fad) ^ ct * (beta * Vs) ^ ct
    tmp2 = Ns ^ aa * ((1 - m * Fad ^ k) ^ k1 - Ns) ^ bb

    ' c1m applies to the f·Fad bracket and cm to the moment term; for cohesive soil they differ (1
    ' and 2).
    tmp3 = (1 - f * Fad) ^ c1m * (gamma * Ms) ^ cm
    tmp4 = Ns ^ c * ((1 - m * Fad ^ k) ^ k1 - Ns) ^ d

    Return tmp1 / tmp2 + tmp3 / tmp4

  End Function

#End Region

#Region "Private"

  ''' <summary>
  ''' Restiutisce il fattore ad azioni sismiche per carichi limite in terreni coesivi.
  ''' </summary>
  ''' <param name="su">Coesione efficacie in condizioni non drenate</param>
  ''' <param name="ro">Densità del terreno</param>
  ''' <param name="ag">Accelerazione sismica del suolo [m/sec2]</param>
  ''' <param name="ts">Tipo di spettro - D.M. 96</param>
  ''' <param name="cs">Categoria di suolo - D.M. 96</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function FadQlimCoe(ByVal su As Double, ByVal ro As Double, ByVal ag As Double, _
                              ByVal ts As TipoSpettro, ByVal cs As CategoriaSuolo, _
                              ByVal B As Double) As Double

    ' Fad grows linearly with ro, ag and B and inversely with su; su = 0 divides by zero.
    Return ro * (ag * 100) * FattoreSuolo(ts, cs) * B / su

  End Function

  ''' <summary>
  ''' Restituisce il fattore ad azioni sismiche per carichi limite in terreni incoerenti.
  ''' </summary>
  ''' <param name="fi">Angolo di resistenza al taglio del terreno</param>
  ''' <param name="gfi">Fattore parziale per l'angolo di resistenza al taglio del terreno</param>
  ''' <param name="ag">Accelerazione sismica del suolo [m/sec2]</param>
  ''' <returns>fi* / g, con fi* in plaxo (D10.158)</returns>
  ''' <remarks></remarks>
  Private Function FadQlimNonCoe(ByVal fi As Double, ByVal gfi As Double, ByVal ag As Double) As Double

    ' Example: ag = 2.45, fi = 30°, gfi = 1.25 gives 0.2497 / (0.5774 / 1.25) ≈ 0.54.
    Return (ag / 9.81) / (Math.Tan(fi * Math.PI / 180) / gfi)

  End Function

  Private Function NmaxQlimCoe(ByVal su As Double, ByVal gsu As Double, ByVal B As Double) As Double

    Return (Math.PI + 2) * (su / gsu) * B

  End Function

  Private Function NmaxQlimNonCoe(ByVal fi As Double, ByVal gfi As Double, _
                               ByVal ro As Double, ByVal ag As Double, ByVal B As Double) As Double

    ' This is the design angle atan(tan fi / gfi) in radians, converted back to degrees for the
    ' Geo.NgVesic call. Example: 30° with gfi = 1.25 becomes about 24.8°.
    fi = Math.Atan(Math.Tan(fi * Math.PI / 180) / gfi)
    Dim Nq As Double = Geo.NgVesic(fi * 180 / Math.PI)

    Return 0.5 * ro * 981 * (1 + 0.5 * ag / 9.81) * B * B * Nq

  End Function

  Private Sub ParamQlimCoe(ByRef a As Double, ByRef b As Double, ByRef c As Double, ByRef d As Double, _
                            ByRef e As Double, ByRef f As Double, ByRef m As Double, ByRef k As Double, _
                            ByRef k1 As Double, ByRef ct As Double, ByRef cm As Double, ByRef c1m As Double, _
                            ByRef beta As Double, ByRef gamma As Double)

    a = 0.7
    b = 1.29
    c = 2.14
    d = 1.81
    e = 0.21
    f = 0.44
    m = 0.21
    k = 1.22
    k1 = 1
    ct = 2
    cm = 2
    c1m = 1
    beta = 2.57
    gamma = 1.85

  End Sub

  Private Sub ParamQlimNonCoe(ByRef a As Double, ByRef b As Double, ByRef c As Double, ByRef d As Double, _
                              ByRef e As Double, ByRef f As Double, ByRef m As Double, ByRef k As Double, _
                              ByRef k1 As Double, ByRef ct As Double, ByRef cm As Double, ByRef c1m As Double, _
                              ByRef beta As Double, ByRef gamma As Double)

    ' Since a = c and b = d, tmp2 and tmp4 in CalcolaQlim are equal for cohesionless soil.
    a = 0.92
    b = 1.25
    c = 0.92
    d = 1.25
    e = 0.41
    f = 0.32
    m = 0.96
    k = 1
    k1 = 0.39
    ct = 1.14
    cm = 1.01
    c1m = 1.01
    beta = 2.9
    gamma = 2.8

  End Sub

#End Region

End Module
