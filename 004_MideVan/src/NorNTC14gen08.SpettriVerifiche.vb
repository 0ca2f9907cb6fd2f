Imports System.Math


Partial Public Module NorNTC14gen08
#Region "7.11 AZIONE SISMICA"
#Region "7.11.2 Spettro di risposta elastico in accelerazione per le componenti orizzontali"
    ''' <summary>
    ''' Valore di Beta^ usato per lo spettro di risposta elastico in accelerazione per le componenti orizzontali
    ''' </summary>
    ''' <param name="ag">accelerazione orizzontale massima normalizzata</param>
    ''' <param name="cs">categoria del sottosuolo</param>
    ''' <returns>il valore di Beta^</returns>
    ''' <remarks>Usato in 7.11-3 e 7.11-4</remarks>
    Public Function CoefBetaEmmeCap7p11pII(ByVal ag As Double, ByVal cs As CategoriaSottosuolo) As Double
        ' The table is read with the converted value agc, not ag. Each threshold is an inclusive
        ' upper bound, so agc = 0.2 gives 0.29 for category A and 0.24 for B to E.
        Dim agc As Double

        agc = ConvertiAccelerazione(ag, UnitaAccelerazione.Gn, UnitaAccelerazione.MetroAlSecondo2)

        Select Case cs
            Case CategoriaSottosuolo.A
                If agc <= 0.1 Then
                    Return 0.20
                ElseIf agc <= 0.2 Then
                    Return 0.29
                ElseIf agc <= 0.4 Then
                    Return 0.31
                End If
            Case CategoriaSottosuolo.B, CategoriaSottosuolo.C, CategoriaSottosuolo.D, CategoriaSottosuolo.E
                If agc <= 0.1 Then
                    Return 0.18
                ElseIf agc <= 0.2 Then
                    Return 0.24
                ElseIf agc <= 0.4 Then
                    Return 0.31
                End If
        End Select

        ' Reached when agc is above 0.4 or the category is none of A to E. The neutral factor 1.0
        ' then leaves the product in the callers unchanged.
        Return 1.0
    End Function
#End Region

#Region "7.11.3.5.2 Spettro di progetto da utilizzare per gli stati limite ultimi"
    ''' <summary>
    ''' Valore di Beta da usare per il calcolo di Kh in presenza di zona instabile 
    ''' </summary>
    ''' <param name="htp">Altezza dnel pendio [m]</param>
    ''' <param name="cs">Categoria di sottosuolo</param>
    ''' <returns>il valore di Beta</returns>
    ''' <remarks>Usato in 7.11-8</remarks>
    Public Function CoefAlfaCap7p11p2(ByVal htp As Double, ByVal cs As CategoriaSottosuolo) As Double
        Dim r As Double

        ' Passo in %
        htp /= 100

        ' Controllo
        If htp <= 0 Then Return 1.0

        ' htp has already been divided by 100, so the breakpoints 16, 50, 8, 40, 5 and 20 apply to
        ' htp/100. Category C at htp/100 = 24 gives 1 + 16 × (−0.7)/32 = 0.65.
        Select Case cs
            Case CategoriaSottosuolo.A
                r = 1
            ' Category B has no upper plateau. The line from 1 at 16 towards 0.6 at 50 keeps
            ' falling past 50 (101 gives 0), and only the floor below stops it.
            Case CategoriaSottosuolo.B
                If htp < 16 Then
                    r = 1
                Else
                    r = 1 + (htp - 16) * (0.6 - 1) / (50 - 16)
                End If
            Case CategoriaSottosuolo.C
                If htp < 8 Then
                    r = 1
                ElseIf htp < 40 Then
                    r = 1 + (htp - 8) * (0.3 - 1) / (40 - 8)
                Else
                    r = 0.3
                End If
            Case CategoriaSottosuolo.D
                If htp < 5 Then
                    r = 1
                ElseIf htp < 20 Then
                    r = 1 + (htp - 5) * (0.3 - 1) / (20 - 5)
                Else
                    r = 0.3
                End If
            Case CategoriaSottosuolo.E
                r = 1
        End Select

        ' Floor applied after every branch, so no category returns less than 0.3. r starts at 0,
        ' so a category outside A to E also ends at 0.3.
        If r < 0.3 Then r = 0.3

        Return r
    End Function

    ''' <summary>
    ''' Valore di Beta da usare per il calcolo di Kh in presenza di zona instabile 
    ''' </summary>
    ''' <param name="htp">Altezza dell'opera di sostegno [m]</param>
    ''' <param name="us">Spostamento ultimo dell'opera di sostegno [m]</param>
    ''' <returns>il valore di Beta</returns>
    ''' <remarks>Usato in 7.11-9</remarks>
    Public Function CoefBetaCap7p11p3(ByVal htp As Double, ByVal us As Double) As Double
        ' Unità di misura congruenti: QUALUNQUE ma le stesse per entrambi gli input

        ' Controllo di validità dei dati
        If htp <= 0 Or us <= 0 Then Return 1.0

        ' Limito us a max 0.5% di htp
        If us > 0.005 * htp Then us = 0.005 * htp

        ' Passo us in %
        us /= 100

        ' Controllo
        If us <= 0 Then Return 1.0

        ' Calcolo in percentuale
        If us <= 0.0025 Then
            ' us arrives here capped at 0.005 × htp and then divided by 100. Each branch
            ' interpolates linearly between two table points, and adjacent branches meet at the
            ' shared breakpoint: us = 0.0025 gives 0.9 from either side.
            Return 1 + (us - 0) * (0.9 - 1) / (0.0025 - 0)
        ElseIf us <= 0.005 Then
            Return 0.9 + (us - 0.0025) * (0.8 - 0.9) / (0.005 - 0.0025)
        ElseIf us <= 0.01 Then
            Return 0.8 + (us - 0.005) * (0.7 - 0.8) / (0.01 - 0.005)
        ElseIf us <= 0.02 Then
            Return 0.7 + (us - 0.01) * (0.6 - 0.7) / (0.02 - 0.01)
        ElseIf us <= 0.04 Then
            ' us = 0.03 gives 0.6 + 0.01 × (−0.1)/0.02 = 0.55.
            Return 0.6 + (us - 0.02) * (0.5 - 0.6) / (0.04 - 0.02)
        ElseIf us <= 0.06 Then
            Return 0.5 + (us - 0.04) * (0.45 - 0.5) / (0.06 - 0.04)
        ElseIf us <= 0.08 Then
            Return 0.45 + (us - 0.06) * (0.42 - 0.45) / (0.08 - 0.06)
        ElseIf us <= 0.1 Then
            Return 0.42 + (us - 0.08) * (0.39 - 0.42) / (0.1 - 0.08)
        ElseIf us <= 0.14 Then
            Return 0.39 + (us - 0.1) * (0.375 - 0.39) / (0.14 - 0.1)
        ElseIf us <= 0.18 Then
            Return 0.375 + (us - 0.14) * (0.31 - 0.375) / (0.18 - 0.14)
        ElseIf us <= 0.22 Then
            Return 0.31 + (us - 0.18) * (0.29 - 0.31) / (0.22 - 0.18)
        ElseIf us <= 0.28 Then
            Return 0.29 + (us - 0.22) * (0.25 - 0.29) / (0.28 - 0.22)
        Else
            ' Above 0.28 the result is the constant 0.2, while the last segment ends at 0.25, so
            ' the value steps down just past 0.28.
            Return 0.2
        End If
    End Function
#End Region

#Region "7.11.3.5.2p3 Determinazione dell’azione sismica mediante spettri di progetto"
    ''' <summary>
    ''' Determinazione del coefficiente di intensità sismica Kh
    ''' </summary>
    ''' <param name="ct">categoria topografica</param>
    ''' <param name="cs">categoria di sottosuolo</param>
    ''' <param name="fo">fattore per la categoria topografica</param>
    ''' <param name="ag">accelerazione orizzontale massima sul sito di riferimento rigido orizzontale</param>
    ''' <returns>valore del coefficiente [unita`: m/s²]</returns>
    ''' <remarks>
    ''' normativa di rifermento NTC2014 cap 7.11.3.5.2p3
    ''' </remarks>
    Public Function CoeffKhPendiiCap7p11p3p5p2(ByVal ct As CategoriaTopografica, ByVal cs As CategoriaSottosuolo, ByVal fo As Double, ByVal ag As Double) As Double
        ' Se Beta=1 e' un sisma da combinazione semplice
        Const Beta As Double = 1.0

        Dim b As Double
        Dim am As Double
        Dim agM_g As Double

        ' Slopes take the factor from CoefBetaEsseCap7p11pI, while the wall version below uses
        ' CoefBetaEmmeCap7p11pII with the same arguments; keep the two apart when editing either.
        b = CoefBetaEsseCap7p11pI(ag, cs)
        am = AccelerazioneAmaxCap7p11(ct, cs, fo, ag)
        agM_g = ConvertiAccelerazione(am, UnitaAccelerazione.Gn, UnitaAccelerazione.MetroAlSecondo2)

        ' Factor times converted acceleration, with no further limit; a factor of 1.0 passes the
        ' acceleration through unchanged.
        Return b * agM_g   'm/s²
    End Function
#End Region

#Region "7.11.6.2 Opere e sistemi geotecnici"
    ''' <summary>
    ''' Determinazione delcoefficiente di intensità sismica Kh per le espressioni di cap.7.11.6 NTC2014
    ''' </summary>
    ''' <param name="ct">categoria topografica</param>
    ''' <param name="cs">categoria di sottosuolo</param>
    ''' <param name="fo">fattore per la categoria topografica</param>
    ''' <param name="ag">accelerazione orizzontale massima sul sito di riferimento rigido orizzontale</param>
    ''' <returns>valore del coefficiente [unita`: m/s²]</returns>
    ''' <remarks>
    ''' normativa di rifermento NTC2014 cap 7.11.6.2.1
    ''' </remarks>
    Public Function CoeffKhMuriCap7p11p6p2p1(ByVal ct As CategoriaTopografica, ByVal cs As CategoriaSottosuolo, ByVal fo As Double, ByVal ag As Double) As Double
        Dim esse As Double
        Dim kh As Double
        Dim khm_g As Double

        ' esse is at most 1.0: table values run from 0.18 to 0.31 and 1.0 is the fallback. So Kh
        ' for walls never exceeds the converted acceleration.
        esse = CoefBetaEmmeCap7p11pII(ag, cs)
        kh = AccelerazioneAmaxCap7p11(ct, cs, fo, ag)
        khm_g = ConvertiAccelerazione(kh, UnitaAccelerazione.Gn, UnitaAccelerazione.MetroAlSecondo2)

        Return esse * khm_g   'm/s²
    End Function

    ''' <summary>
    ''' Valore di Kh per le paratie in presenza di zona stabile
    ''' </summary>
    ''' <param name="htp">Altezza delle paratie[m]</param>
    ''' <param name="cs">Categorie di sottosuolo</param>
    ''' <returns>Il valore di Kh da utilizzare</returns>
    ''' <remarks>Usato in 7.11.6.3.1 e valido per paratie e muri liberi di ruotare</remarks>
    Public Function CoeffKhParatieCap7p11p6p3p1(ByVal ct As CategoriaTopografica, ByVal cs As CategoriaSottosuolo, ByVal fo As Double, ByVal ag As Double,
                                 ByVal htp As Double, ByVal us As Double) As Double
        Dim alfa As Double
        Dim beta As Double
        Dim kh As Double
        Dim khm_g As Double

        ' htp goes to both factors. CoefAlfaCap7p11p2 divides it by 100 itself, and
        ' CoefBetaCap7p11p3 uses it to cap us at 0.005 × htp, so pass it unscaled and in the same
        ' unit as us.
        alfa = CoefAlfaCap7p11p2(htp, cs)
        beta = CoefBetaCap7p11p3(htp, us)
        kh = AccelerazioneAmaxCap7p11(ct, cs, fo, ag)
        khm_g = ConvertiAccelerazione(kh, UnitaAccelerazione.Gn, UnitaAccelerazione.MetroAlSecondo2)

        Dim ris As Double
        ' The product is raised to at least 0.2 even though alfa alone can be 0.3 and beta 0.2:
        ' alfa 0.3 with beta 0.2 gives 0.06, which becomes 0.2.
        ris = Math.Max(alfa * beta, 0.2)   'alfa*beta>=0.2
        Return ris * khm_g   'm/s²
    End Function

#End Region
#End Region




#Region "ANALISI DELLA SICUREZZA INTRINSECA"
#Region "8.3.1. Azioni"
    ''' <summary>
    ''' Calcolo probabilita' che il periodo di ritorno sia >= di Tr
    ''' </summary>
    ''' <param name="vr">periodo di riferimento della sezione in [anni]</param>
    ''' <param name="pvr">probabilità che il periodo di ritorno sia maggiore di quello di riferimento in [%]</param>
    ''' <returns>il periodo di ritorno da utilizzare</returns>
    Public Function TempoRitornoAllA(ByVal vr As Double, ByVal pvr As Double) As Double
        ' SOLUZIONE DELL'EQ. 3.2.2 NTC08

        Return (-vr) / Log(1 - pvr / 100)
    End Function
#End Region
#End Region

#Region "VERIFICA ALLO STATO LIMITE ULTIMO DELLE SEZIONI: SOLLECITAZIONI TAGLIANTI"
#Region "Calcolo delle resistenze"
#Region "4.1.2.3.5.1 verifica delle travi con armatura trasversale resistente a taglio "
    ''' <summary>
    ''' Calcolo della Vrd nel caso di elementi senza armature trasversali resistenti a taglio
    ''' </summary>
    ''' <param name="fck">resistenza caratteristica cilindrica del calcestruzzo [unita`: MPa]</param>
    ''' <param name="gammac">fattore parziale dei materiali [unita`: adimensionale]</param>
    ''' <param name="Asl">armatura di trazione efficace [unita`: cm²]</param>
    ''' <param name="bw">larghezza minima della sezione [unita`: mm]</param>
    ''' <param name="d">altezza utile della sezione [unita`: mm]</param>
    ''' <param name="sigcp">tensione media di compressione nella sezione [unita`: MPa]</param>
    ''' <returns>valore della resistenza [unita`: kN]</returns>
    Public Function SluTagNoArmVrd(ByVal fck As Double, ByVal gammac As Double,
                                   ByVal Asl As Double, ByVal bw As Double, ByVal d As Double,
                                   Optional sigcp As Double = 0.0) As Double
        Dim f As Double
        Dim fc As Double
        Dim k As Double
        Dim r1 As Double
        Dim r2 As Double
        Dim v As Double

        ' In mm
        d *= 10
        ' d and bw get the same factor, so the product bw × d used in the ratio and in both
        ' resistances stays consistent.
        bw *= 10

        ' In cm2
        Asl *= 100

        ' fcd in MPa e poi la metto in kN/cm2
        fc = ClsFcd(fck, gammac) * 0.1

        ' in MPa e poi la metto in kN/cm2
        fck *= 0.1
        ' sigcp is scaled by the same 0.1 as fc, so the cap at 0.2 × fc just below compares like
        ' units.
        sigcp *= 0.1

        ' coeff K
        k = 1 + Math.Sqrt(200 / d)
        ' Size factor capped at 2: any scaled d of 200 or less hits the cap, and d = 400 gives 1 +
        ' √0.5 ≈ 1.71.
        If k > 2 Then k = 2

        ' VA IN KN/CM2 !!!!!
        f = 0.035 * k ^ 1.5 * Math.Sqrt(fck)

        ' VA IN %. E' adimensionale
        v = Asl / (bw * d)

        ' Reinforcement ratio capped at 0.02, so tension steel beyond that does not raise r1.
        If v > 0.02 Then v = 0.02

        ' VA LIMITATO COME IN MPa !!!!!
        If sigcp > 0.2 * fc Then sigcp = 0.2 * fc

        ' Nella seconda c'e' un ampliamento della prima, quindi se cade la prima cade anche la seconda
        r2 = (f + 0.15 * sigcp) * bw * d
        ' gammac divides only the cube-root term; the sigcp term and the minimum r2 are not
        ' divided by it here.
        r1 = (0.18 * k * ((100 * v * fck) ^ (1 / 3) / gammac) + 0.15 * sigcp) * bw * d


        ' The larger of the two expressions wins. With no steel r1 drops to the sigcp term alone,
        ' so r2 acts as the lower bound.
        If r1 < r2 Then r1 = r2

        ' mettendo d e bw in cm, il risultato viene in kN
        Return r1 * 0.1
    End Function

    ''' <summary>
    ''' Calcolo della Vrsd nel caso di elementi con armature trasversali resistenti a taglio
    ''' </summary>
    ''' <param name="fyk">tensione caratteristica di snervamento dell'armatura trasversale [unita`: daN/cm²]</param>
    ''' <param name="gammas">fattore parziale dei materiali [unita`: adimensionale]</param>
    ''' <param name="Asw">area dell'armatura trasversale [unita`: cm²]</param>
    ''' <param name="s">passo delle armature trasversali [unita`: cm]</param>
    ''' <param name="d">altezza utile della sezione [unita`: cm]</param>
    ''' <param name="alpha">angolo di inclinazione dell'armatura trasversale rispetto all'asse della trave[unita`: sessagesimali]</param>
    ''' <param name="teta">angolo di inclinazione delle bielle di cls rispetto all'asse della trave[unita`: sessagesimali]</param>
    ''' <returns>valore della resistenza [unita`: daN]</returns>
    Public Function SluTagArmVrsd(ByVal fyk As Double, ByVal gammas As Double,
                                    ByVal Asw As Double, ByVal s As Double, ByVal d As Double,
                                    Optional alpha As Double = 90.0, Optional teta As Double = 45.0) As Double
        Dim b As Double
        Dim c As Double
        Dim f As Double
        Dim fd As Double
        Dim r As Double
        Dim z As Double

        ' Da daN/cm2 in MPa
        fyk *= 0.1

        ' In mm2
        Asw *= 100

        ' In mm
        s *= 10
        d *= 10

        ' Sessagesimali in radianti
        z = alpha * PI / 180
        ' r holds teta in radians only until the cotangent is taken; it is overwritten by the
        ' resistance below.
        r = teta * PI / 180
        ' b = cot alpha, c = sin alpha, f = cot teta. With the default alpha of 90° b is about 0
        ' rather than exactly 0; alpha near 0° or 180° makes b unbounded.
        b = 1 / Tan(z)
        c = Sin(z)
        f = 1 / Tan(r)

        ' cot teta is kept between 1 and 2.5, so teta outside about 21.8° to 45° gives the same
        ' result as the nearer bound.
        If f < 1 Then f = 1
        If f > 2.5 Then f = 2.5

        ' IN MPa !!!!
        fd = fyk / gammas

        ' With alpha 90° and teta 45° the angular term (b + f) × c is 1, leaving 0.9 × d × (Asw/s)
        ' × fd.
        r = 0.9 * d * (Asw / s) * fd * (b + f) * c

        ' con d e s in mm, Asw in mm2 e fd in MPa il risultato viene in N, per 0.1 in daN
        Return r * 0.1
    End Function

    ''' <summary>
    ''' Calcolo della Vrcd nel caso di elementi con armature trasversali resistenti a taglio
    ''' </summary>
    ''' <param name="fck">resistenza caratteristica cilindrica del calcestruzzo [unita`: MPa]</param>
    ''' <param name="gammac">fattore parziale dei materiali [unita`: adimensionale]</param>
    ''' <param name="bw">larghezza minima della sezione [unita`: mm]</param>
    ''' <param name="d">altezza utile della sezione [unita`: mm]</param>
    ''' <param name="alpha">angolo di inclinazione dell'armatura trasversale rispetto all'asse della trave[unita`: sessagesimali]</param>
    ''' <param name="teta">angolo di inclinazione delle bielle di cls rispetto all'asse della trave[unita`: sessagesimali]</param>
    ''' <param name="sigcp">tensione media di compressione nella sezione [unita`: MPa]</param>
    ''' <returns>valore della resistenza [unita`: kN]</returns>
    Public Function SluTagArmVrcd(ByVal fck As Double, ByVal gammac As Double,
                                    ByVal bw As Double, ByVal d As Double,
                                    Optional alpha As Double = 90.0, Optional teta As Double = 45.0, Optional sigcp As Double = 0.0) As Double
        Dim a As Double
        Dim c As Double
        Dim fc As Double
        Dim fcw As Double
        Dim r As Double
        Dim v As Double
        Dim ve As Double
        Dim z As Double

        ' fcd in MPa e poi un kN/cm2
        fc = ClsFcd(fck, gammac) * 0.1

        ' in MPa e poi in kN/cm2
        fck *= 0.1

        ' In mm
        bw *= 10
        d *= 10

        ' In MPa e poi in kN/cm2
        sigcp *= 0.1

        ' Sessagesimali in radianti
        z = alpha * PI / 180
        v = teta * PI / 180
        a = 1 / Tan(z)
        c = 1 / Tan(v)

        ve = 0.5 * fc

        ' Same cot teta range as SluTagArmVrsd, so both sides of the teta search in SluTagArmVrd
        ' see identical angles.
        If c < 1 Then c = 1
        If c > 2.5 Then c = 2.5


        ' VA IN KN/CM2
        If sigcp > fc Then sigcp = fc
        ' fcw is continuous. It is 1 at zero, rises as 1 + sigcp/fc to 1.25 at 0.25 fc, stays at
        ' 1.25 up to 0.5 fc, then falls to 0 at fc; sigcp = 0.75 fc gives 0.625. At exactly fc no
        ' branch runs and fcw keeps its initial 0, so the resistance is 0. Negative sigcp is
        ' treated as zero.
        If sigcp <= 0 Then
            fcw = 1.0
        ElseIf sigcp < 0.25 * fc Then
            fcw = 1 + sigcp / fc
        ElseIf sigcp <= 0.5 * fc Then
            fcw = 5 / 4
        ElseIf sigcp < fc Then
            fcw = 2.5 * (1 - sigcp / fc)
        End If

        ' mettendo d e bw in cm, v in kN/cm2, il risultato viene in kN
        r = 0.9 * d * bw * fcw * ve * (a + c) / (1 + c * c)

        ' With the defaults a ≈ 0 and c = 1, so the strut term is 0.45 × d × bw × fcw × ve before
        ' this factor.
        Return r * 0.1
    End Function
#End Region


#Region "Interfaccia spinotaglio di media qualita`"
    ''' <summary>
    ''' Calcolo della Vrd con le formule normative con spinotaglio di media qualita`
    ''' </summary>
    ''' <param name="d">altezza utile della sezione [unita`: mm]</param>
    ''' <param name="alpha">angolo di inclinazione dell'armatura trasversale rispetto all'asse della trave[unita`: sessagesimali]</param>
    ''' <param name="teta">angolo di inclinazione delle bielle di cls rispetto all'asse della trave[unita`: sessagesimali]</param>
    ''' <returns>valore della resistenza [unita`: kN]</returns>
    Public Function SluTagArmA1(ByVal d As Double,
                                 Optional alpha As Double = 90.0, Optional teta As Double = 45.0) As Double

        ' mf is fixed at 0.5, the bottom of the range given in the note; no argument changes it.
        Const mf As Double = 0.5  'm=0.5   (0.5<=m<=1) con m=(vEd -vRd3-)/(vRd2-vRd3-)

        Dim b As Double
        Dim c As Double
        Dim r As Double
        Dim z As Double

        ' Sessagesimali in radianti
        z = alpha * PI / 180
        r = teta * PI / 180
        b = 1 / Tan(z)
        c = 1 / Tan(r)

        If c < 1 Then c = 1
        If c > 2.5 Then c = 2.5

        ' d is used as passed, without the ×10 scaling of the other shear functions, so the result
        ' carries the unit of d. Defaults give 0.9 × d × 0.5 × 1 = 0.45 × d.
        r = 0.9 * d * mf * (c - b)
        ' Negative when cot alpha exceeds the clamped cot teta: alpha 30° with teta 45° gives 1 −
        ' 1.732. Such cases return 0.
        If r < 0 Then r = 0
        Return r
    End Function

    ''' <summary>
    ''' Calcolo della Vrd con le formule normative
    ''' </summary>
    ''' <param name="fck">resistenza caratteristica cilindrica del calcestruzzo [unita`: MPa]</param>
    ''' <param name="gammac">fattore parziale dei materiali [unita`: adimensionale]</param>
    ''' <param name="fyk">tensione caratteristica di snervamento dell'armatura trasversale [unita`: MPa]</param>
    ''' <param name="gammas">fattore parziale dei materiali [unita`: adimensionale]</param>
    ''' <param name="Asw">area dell'armatura trasversale [unita`: cm²]</param>
    ''' <param name="s">passo delle armature trasversali [unita`: ]</param>
    ''' <param name="bw">larghezza minima della sezione [unita`: mm]</param>
    ''' <param name="d">altezza utile della sezione [unita`: mm]</param>
    ''' <param name="alpha">angolo di inclinazione dell'armatura trasversale rispetto all'asse della trave[unita`: sessagesimali]</param>
    ''' <param name="sigcp"> cmedia di compressione nella sezione [unita`: MPa]</param>
    ''' <param name="teta">angolo di inclinazione delle bielle di cls rispetto all'asse della trave[unita`: sessagesimali]</param>
    '''  <param name="Vrsd">taglio resistente dell'armatura [unita`: kN]</param>
    '''  <param name="Vrcd">taglio resistente del cls [unita`: kN]</param>
    ''' <returns>valore della resistenza [unita`: kN]</returns>
    Public Function SluTagArmVrd(ByVal fck As Double, ByVal gammac As Double,
                                   ByVal fyk As Double, ByVal gammas As Double,
                                   ByVal Asw As Double, ByVal s As Double,
                                   ByVal bw As Double, ByVal d As Double,
                                   ByVal alpha As Double, ByVal sigcp As Double,
                                   ByRef teta As Double, ByRef Vrsd As Double, ByRef Vrcd As Double) As Double

        Dim tetamin As Double
        Dim tetamax As Double
        Dim istep As Double
        Dim Vrd As Double
        Dim tetai As Double
        Dim VrsdI As Double
        Dim VrcdI As Double
        Dim VrsdI_VrcdI As Double

        'I limiti dell’inclinazione sono così stabiliti:
        ' 1 ≤ ctgθ ≤ 2.5 per membrature senza armatura a taglio specificamente dimensionata
        '=> per ctgθ ≤ 2.5 => 21.8°≤ θ ≤ 45°       
        tetamin = Atan(1 / 2.5) * 180 / PI  'sessagesimali
        ' Search bounds in degrees: atan(1/2.5) ≈ 21.80° and 45°, i.e. cot teta from 2.5 down to
        ' 1, the same range the two resistance functions clamp to.
        tetamax = Atan(1) * 180 / PI  'sessagesimali

        ' 100 steps of about 0.232°. i = 100 lands on tetamax, so 101 angles are tried counting
        ' the start.
        istep = (tetamax - tetamin) / 100.0

        'Valore di primo tentativo teta=tetamin
        teta = tetamin
        ' teta, Vrsd and Vrcd are outputs only: the values passed in are overwritten before being
        ' read.
        Vrsd = SluTagArmVrsd(fyk, gammas, Asw, s, d, alpha, teta) 'kN
        Vrcd = SluTagArmVrcd(fck, gammac, bw, d, alpha, teta, sigcp) 'kN
        ' At each angle the smaller of steel and concrete resistance counts; the loop keeps the
        ' angle where that minimum is largest.
        Vrd = Min(Vrsd, Vrcd) 'kN

        'aumento teta e poi verifico
        For i As Integer = 1 To 100

            tetai = tetamin + i * istep

            VrsdI = SluTagArmVrsd(fyk, gammas, Asw, s, d, alpha, tetai) 'kN
            VrcdI = SluTagArmVrcd(fck, gammac, bw, d, alpha, tetai, sigcp) 'kN
            VrsdI_VrcdI = Min(VrsdI, VrcdI) 'kN

            ' Strict comparison: on a tie the smaller teta found first is kept. The three outputs
            ' always describe the same angle.
            If VrsdI_VrcdI > Vrd Then
                'se è vero...
                Vrd = VrsdI_VrcdI
                teta = tetai
                Vrsd = VrsdI
                Vrcd = VrcdI
            End If

        Next i

        Return Vrd 'kN
    End Function

#End Region

#Region "Torsione"
    ''' <summary>
    ''' Calcolo della resistenza a torsione delle bielle compresse di calcestruzzo
    ''' </summary>
    ''' <param name="fck">resistenza caratteristica cilindrica del calcestruzzo [unita`: MPa]</param>
    ''' <param name="gammac">fattore parziale dei materiali [unita`: adimensionale]</param>
    ''' <param name="A">area racchiusa dalla fibra media del profilo periferico [unita`: cm²]</param>
    ''' <param name="t">spessore della sezione cava [unita`: mm]</param>
    ''' <param name="teta">angolo di inclinazione delle bielle di cls rispetto all'asse della trave[unita`: sessagesimali]</param>
    ''' <returns>valore della resistenza [unita`: kNm]</returns>
    Public Function SluTorTrcd(ByVal fck As Double, ByVal gammac As Double,
                               ByVal A As Double, ByVal t As Double,
                               Optional teta As Double = 45.0) As Double
        Dim c As Double
        Dim fc As Double
        Dim r As Double
        Dim ve As Double

        ' fcd in MPa e poi in kN/cm2
        fc = ClsFcd(fck, gammac) * 0.1

        ' in MPa e poi in kN/cm2
        fck *= 0.1

        ' In cm2
        A *= 100

        ' In mm
        t *= 10

        ' Sessagesimali in radianti
        c = 1 / Tan(teta * PI / 180)

        ' Torsion allows cot teta down to 0.4, unlike the shear functions, which stop at 1.
        If c < 0.4 Then c = 0.4
        If c > 2.5 Then c = 2.5

        ve = 0.5 * fc

        ' At teta 45° c = 1 and c/(1 + c²) is 0.5, giving A × t × ve. The term is largest there
        ' and drops on either side.
        r = 2 * A * t * ve * c / (1 + c * c)

        Return r * 0.1
    End Function

    ''' <summary>
    ''' Calcolo della resistenza a torsione delle staffe trasversali
    ''' </summary>
    ''' <param name="fyk">tensione caratteristica di snervamento dell'armatura trasversale [unita`: MPa]</param>
    ''' <param name="gammas">fattore parziale dei materiali [unita`: adimensionale]</param>
    ''' <param name="A">area racchiusa dalla fibra media del profilo periferico [unita`: cm²]</param>
    ''' <param name="Asw">area delle staffe [unita`: cm²]</param>
    ''' <param name="s">passo delle staffe [unita`: ]</param>
    ''' <param name="teta">angolo di inclinazione delle bielle di cls rispetto all'asse della trave[unita`: sessagesimali]</param>
    ''' <returns>valore della resistenza [unita`: kNm]</returns>
    Public Function SluTorTrsd(ByVal fyk As Double, ByVal gammas As Double,
                               ByVal A As Double, ByVal Asw As Double, ByVal s As Double,
                               Optional teta As Double = 45.0) As Double
        Dim c As Double
        Dim r As Double

        ' In MPa e poi in kN/cm2
        fyk *= 0.1

        ' In cm2
        A *= 100
        Asw *= 100

        ' In mm
        s *= 10

        ' Sessagesimali in radianti
        c = 1 / Tan(teta * PI / 180)

        ' Same clamp as SluTorTrcd. Pass the same teta to all three torsion functions so they
        ' refer to one strut angle.
        If c < 0.4 Then c = 0.4
        If c > 2.5 Then c = 2.5

        ' The stirrup share grows with cot teta here, while SluTorTr1d divides by it. Raising teta
        ' therefore moves resistance from stirrups to longitudinal bars.
        r = 2 * A * (Asw / s) * (fyk / gammas) * c

        Return r * 0.1
    End Function

    ''' <summary>
    ''' Calcolo della resistenza a torsione dell'armatura longitudinale
    ''' </summary>
    ''' <param name="fyk">tensione caratteristica di snervamento dell'armatura longitudinale [unita`: MPa]</param>
    ''' <param name="gammas">fattore parziale dei materiali [unita`: adimensionale]</param>
    ''' <param name="A">area racchiusa dalla fibra media del profilo periferico [unita`: cm²]</param>
    ''' <param name="A1">area complessiva delle barre longitudinali [unita`: cm²]</param>
    ''' <param name="um">perimetro medio del nucleo resistente [unita`: ]</param>
    ''' <param name="teta">angolo di inclinazione delle bielle di cls rispetto all'asse della trave[unita`: sessagesimali]</param>
    ''' <returns>valore della resistenza [unita`: kNm]</returns>
    Public Function SluTorTr1d(ByVal fyk As Double, ByVal gammas As Double,
                               ByVal A As Double, ByVal A1 As Double, ByVal um As Double,
                               Optional teta As Double = 45.0) As Double
        Dim c As Double
        Dim r As Double

        ' In MPa e poi in kN/cm2
        fyk *= 0.1

        ' In cm2
        A *= 100
        A1 *= 100

        ' In mm
        um *= 10

        ' Sessagesimali in radianti
        c = 1 / Tan(teta * PI / 180)

        If c < 0.4 Then c = 0.4
        If c > 2.5 Then c = 2.5

        r = 2 * A * (A1 / um) * (fyk / gammas) / c

        Return r * 0.1
    End Function
#End Region
#End Region
#End Region

#Region "STATI LIMITI DI ESERCIZIO E SISMA"
#Region "4.1.2.2.5 VERIFICHE AGLI STATI LIMITI DI ESERCIZIO SLE  (SLE)"
#Region "4.1.2.2.5.1 Tensioni di esercizio "
    Public Function SleTensEseClsRara(ByVal fck As Double) As Double
        ' Rare combination limit: fck 25 gives 15 in the same unit.
        Return 0.6 * fck
    End Function

    Public Function SleTensEseClsQPerm(ByVal fck As Double) As Double
        ' Quasi-permanent limit: fck 25 gives 11.25 in the same unit.
        Return 0.45 * fck
    End Function

#End Region
#End Region

#Region "4.1.2.2.3 VERIFICA AGLI STATI LIMITI DI FESSURAZIONE (SLE-SLU)"
#Region "TENSIONI DI ESERCIZIO"
    ''' <summary>
    ''' Calcolo della massima tensione normale di trazione alle condizioni SLE nelle armature tese per la combinazione rara
    ''' </summary>
    ''' <param name="fyk">tensione caratteristica di snervamento a trazione dell’armatura tesa [unita`: MPa]</param>
    ''' <param name="fsr">valore della tensione massima di trazione nell'acciaio nella sezione fessurata alle condizioni SLE per la combinazione rara ( atteso progetto)[unita`: MPa]</param>
    ''' <returns>valore della verifica soddisfatta</returns>
    ''' <remarks>alpha=0.8</remarks>
    Public Function SleTensEseBarRara(ByVal fyk As Double) As Double
        Const alpha As Double = 0.8  'Rapporto tra tensione in esercizio e quella di snervamento nelle barre
        ' fyk 450 gives 360 in the unit of fyk.
        Return alpha * fyk
    End Function
#End Region

#Region "Verifica indiretta della fessurazione"
    ''' <summary>
    ''' Determina il diametro massimo e la spaziatura massima delle barre per il controllo indiretto della fessurazione
    ''' </summary>
    ''' <param name="sigs">tensione nell'acciaio</param>
    ''' <param name="wmax">apertura massima delle fessure</param>
    ''' <param name="fimax">diametro massimo delle barre</param>
    ''' <param name="spmax">spaziatura massima delle barre</param>
    ''' <returns>True se esistono valori ammissibili</returns>
    Public Function SleFessEseIndiretta(ByVal sigs As Double, ByVal wmax As Double, ByRef fimax As Double, ByRef spmax As Double) As Boolean
        ' Outputs are cleared first, so every False return leaves both at 0.
        fimax = 0
        spmax = 0

        ' Controllo
        If sigs > 3600 OrElse wmax < 0.02 Then Return False

        ' sigs bands are inclusive upper bounds of 1600, 2000, 2400, 2800, 3200 and 3600. The wmax
        ' columns are below 0.03, below 0.04 and the rest, so wmax = 0.03 falls in the middle
        ' column. sigs 2200 with wmax 0.035 gives 1.6 and 20.
        If sigs <= 1600 Then
            If wmax < 0.03 Then
                fimax = 2.5
                spmax = 20
            ElseIf wmax < 0.04 Then
                fimax = 3.2
                spmax = 30
            Else
                fimax = 4
                spmax = 30
            End If
        ElseIf sigs <= 2000 Then
            If wmax < 0.03 Then
                fimax = 1.6
                spmax = 15
            ElseIf wmax < 0.04 Then
                fimax = 2.5
                spmax = 25
            Else
                fimax = 3.2
                spmax = 30
            End If
        ElseIf sigs <= 2400 Then
            If wmax < 0.03 Then
                fimax = 1.2
                spmax = 10
            ElseIf wmax < 0.04 Then
                fimax = 1.6
                spmax = 20
            Else
                fimax = 2
                spmax = 25
            End If
        ElseIf sigs <= 2800 Then
            If wmax < 0.03 Then
                fimax = 0.8
                spmax = 5
            ElseIf wmax < 0.04 Then
                fimax = 1.2
                spmax = 15
            Else
                fimax = 1.6
                spmax = 20
            End If
        ElseIf sigs <= 3200 Then
            If wmax < 0.03 Then
                ' No admissible pair exists for sigs above 2800 with wmax below 0.03.
                Return False
            ElseIf wmax < 0.04 Then
                fimax = 1
                spmax = 10
            Else
                fimax = 1.2
                spmax = 15
            End If
        Else
            If wmax < 0.03 Then
                Return False
            ElseIf wmax < 0.04 Then
                fimax = 0.8
                spmax = 5
            Else
                fimax = 1
                spmax = 10
            End If
        End If

        Return True
    End Function
#End Region
#End Region
#End Region

#Region "11.3.10 COSTRUZIONI DI ACCIAIO"
#Region "11.3.10.4.1 CLASSIFICAZIONE DELLE SEZIONI TRASVERSALI"
    ''' <summary>
    ''' Restituisce la classe di sezione dei profilati tubolari 
    ''' </summary>
    ''' <param name="d">diametro geometrico del profilo [unita`: mm]</param>
    ''' <param name="t">spessore del profilo [unita`: mm]</param>
    ''' <param name="fyk">tensione di snervamento a trazione dell’acciaio[unita`: MPa]</param>
    ''' <returns>classe ottenuta o Nessuno in caso di errore</returns>
    Public Function SluAccClasseSezioneTubolare(ByVal d As Double, ByVal t As Double, ByVal fyk As Double) As ClasseSezioneAcc
        Dim eps As Double
        Dim div As Double

        ' Non-positive inputs give Nessuno instead of a division by zero.
        If d <= 0 OrElse t <= 0 OrElse fyk <= 0 Then Return ClasseSezioneAcc.Nessuno

        'coeff di λo
        eps = 2350 / fyk

        'calcolo d/t
        div = d / t

        ' Limits are inclusive and scale with eps = 2350/fyk. fyk 3550 gives eps ≈ 0.662, so d/t =
        ' 40 exceeds 50 × eps ≈ 33.1 but not 70 × eps ≈ 46.3, and the section is Classe2.
        If d / t <= 50 * eps Then
            Return ClasseSezioneAcc.Classe1
        ElseIf d / t <= 70 * eps Then
            Return ClasseSezioneAcc.Classe2
        ElseIf d / t <= 90 * eps Then
            Return ClasseSezioneAcc.Classe3
        Else
            Return ClasseSezioneAcc.Classe4
        End If

    End Function
#End Region

#Region "4.2.4.1.2.1 SOLLECITAZIONI NORMALI"
#Region "4.2.4.1.2.1.1 Verifiche di resistenza"
    ''' <summary>
    ''' Funzione di verifica della tensione combinata per sezione di classe 1 e 2
    ''' </summary>
    ''' <param name="sigxEd">componente x del valore di progetto della tensione normale, calcolata utilizzando caratteristiche efficaci per sezione effettivamente sollecitata a flessione composta retta [MPa]</param>
    ''' <param name="sigzEd">componente z del valore di progetto della tensione normale, calcolata utilizzando caratteristiche efficaci per sezione effettivamente sollecitata a flessione composta retta [MPa]</param>
    ''' <param name="tauEd">tensione tangenziale di progetto [MPa]</param>
    ''' <param name="fyk">valore nominale della tensione di snervamento del materiale della sezione [MPa]</param>
    ''' <param name="gm0">coefficiente parziale di sicurezza [-]</param>
    ''' <returns>verifica soddisfatta?</returns>
    Public Function SluAccTensione(ByVal sigxEd As Double, ByVal sigzEd As Double, ByVal tauEd As Double, ByVal fyk As Double, ByVal gm0 As Double, ByRef sigE As Double, ByRef sigR As Double) As Boolean

        'Controllo i parametri
        If fyk <= 0 OrElse gm0 <= 0 Then Return False

        ' sigma confronto sez 1 o 2 SIGMAxEd ^2 + SIGMAzEd ^2- SIGMAzEd* SIGMAxEd+ 3 * TAUxzEd^2
        sigE = sigxEd * sigxEd + sigzEd * sigzEd - sigzEd * sigxEd + 3 * tauEd * tauEd
        ' The radicand σx² + σz² − σxσz + 3τ² is never negative for real inputs, so Sqrt cannot
        ' yield NaN. σx 200, σz 0, τ 50 gives √47500 ≈ 217.9.
        sigE = Sqrt(sigE)

        ' Reached only with positive fyk and gm0; the early False return leaves sigE and sigR as
        ' the caller passed them.
        sigR = fyk / gm0

        ' Verifica
        Return (sigE <= sigR)
    End Function
#Region "4.2.4.1.2.1.1.1 Verifica allo snervamento"
    ''' <summary>
    ''' Funzione per calcolo della resistenza a snervamento di una sezione soggetta a sola sollecitazione normale di trazione
    ''' </summary>
    ''' <param name="asez">area della sezione retta della membrature [unita`: cm²]</param>
    ''' <param name="fyk">resistenza a snervamento del materiale[unita`: MPa]</param>
    ''' <param name="gm0">coefficiente moltiplicativo</param>
    ''' <returns>il valore della resistenza [unita`: kN]</returns>
    Public Function SluAccNorPlRd(ByVal asez As Double, ByVal fyk As Double, ByVal gm0 As Double) As Double
        Return asez * fyk / gm0
    End Function

#End Region

#Region "4.2.4.1.2.1.1.2 Verifica alla rottura"
    ''' <summary>
    ''' Funzione per calcolo della resistenza a rottura di una sezione soggetta a sola sollecitazione normale di trazione
    ''' </summary>
    ''' <param name="anet">area netta della sezione della membrature [unita`: cm²]</param>
    ''' <param name="ftk">resistenza a snervamento del materiale[unita`: MPa]</param>
    ''' <param name="gm2">coefficiente moltiplicativo</param>
    ''' <returns>il valore della resistenza [unita`: kN]</returns>
    Public Function SluAccNorURd(ByVal anet As Double, ByVal ftk As Double, ByVal gm2 As Double) As Double
        Const beta2 As Double = 0.9 'Valore di beta2 secondo lo schema della Tab. 4.2.XV NTC08
        Return 0.9 * anet * ftk / gm2
    End Function

#End Region

#End Region
#End Region

#Region "4.2.4.1.2.2 FLESSIONE"
    ''' <summary>
    ''' Funzione per calcolo della resistenza a snervamento a flessione di una sezione soggetta a sola sollecitazione normale di trazione
    ''' </summary>
    ''' <param name="asez">area della sezione retta della membrature [unita`: cm²]</param>
    ''' <param name="fyk">resistenza a snervamento del materiale[unita`: MPa]</param>
    ''' <param name="gm0">coefficiente moltiplicativo</param>
    ''' <returns>il valore della resistenza [unita`: kN]</returns>
    Public Function SluAccNorCRd(ByVal asez As Double, ByVal fyk As Double, ByVal gm0 As Double) As Double
        Return asez * fyk / gm0
    End Function
    ''' <summary>
    ''' Funzione per calcolo della resistenza a flessione plastica di una sezione di classe 1 e 2
    ''' </summary>
    ''' <param name="wpl">modulo di resistenza plastico [unita`: cm^3]</param>
    ''' <param name="fyk">resistenza a snervamento del materiale[unita`: MPa]</param>
    ''' <param name="gm0">coefficiente moltiplicativo</param>
    ''' <returns>il valore della resistenza [unita`: kN]</returns>
    Public Function SluAccMomPlRd(ByVal wpl As Double, ByVal fyk As Double, ByVal gm0 As Double) As Double
        Return wpl * fyk / gm0
    End Function

    ''' <summary>
    ''' Funzione per calcolo della resistenza a flessione elastica di una sezione di classe 3
    ''' </summary>
    ''' <param name="wel">modulo di resistenza elastico [unita`: cm^3]</param>
    ''' <param name="fyk">resistenza a snervamento del materiale[unita`: MPa]</param>
    ''' <param name="gm0">coefficiente moltiplicativo</param>
    ''' <returns>il valore della resistenza [unita`: kN]</returns>
    Public Function SluAccMomElRd(ByVal wel As Double, ByVal fyk As Double, ByVal gm0 As Double) As Double
        Return wel * fyk / gm0
    End Function
#End Region

#Region "4.2.4.1.2.3 TAGLIO"
    Public Function SluAccTagCRd(ByVal av As Double, ByVal fyk As Double, ByVal gm0 As Double) As Double
        ' Shear yield stress is fyk/√3 ≈ 0.577 fyk before gm0 is applied.
        Return av * fyk / (Sqrt(3) * gm0)
    End Function
    Public Function SluAccAvIeHAnima(ByVal area As Double, ByVal b As Double, ByVal tf As Double, ByVal tw As Double, ByVal r As Double) As Double
        Return area - 2 * b * tf + (tw + 2 * r) * tf
    End Function
    Public Function SluAccAvCeUAnima(ByVal area As Double, ByVal b As Double, ByVal tf As Double, ByVal tw As Double, ByVal r As Double) As Double
        ' Channel variant: only one root radius is added back.
        Return area - 2 * b * tf + (tw + r) * tf
    End Function
    Public Function SluAccAvTAnima(ByVal area As Double, ByVal b As Double, ByVal tf As Double) As Double
        Return 0.9 * (area - b * tf)
    End Function
    Public Function SluAccAvTubiCirc(ByVal area As Double) As Double
        ' Circular tubes: 2A/π ≈ 0.637 A.
        Return 2 * area / PI
    End Function
#End Region
#Region "4.2.4.1.2.4 FLESSIONE E TAGLIO"
    Public Function SluAccMomTagRo(ByVal ved As Double, ByVal vcrd As Double) As Double
        ' Below half the shear resistance there is no reduction. At 0.5 × vcrd the formula also
        ' gives 0, so the two pieces join; ved = 0.75 × vcrd gives 0.25 and ved = vcrd gives 1.
        If ved < 0.5 * vcrd Then Return 0
        Return ((2 * ved / vcrd) - 1) ^ 2
    End Function
#End Region



#End Region
End Module
