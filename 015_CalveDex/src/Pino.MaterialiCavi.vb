' Derives concrete, reinforcing-bar and cable properties from the data in g_db, and uses them to
' decide which cables and bars count in a section at a given progressive. Concrete classes up to
' 16 take their strength from the p_calsez tables, and higher classes take user values. On shear
' (Taglio) steps the strength can be scaled by nr3_MolRck_, and that scaling flows through rck,
' fck, fctm and Ecm into the stress limits. Anchorage lengths come from the global parameters in
' g_dp.ParGlo(0). cv3_PresenteInProgreData_ uses them to decide whether a cable is present and how
' much of its area counts, and the area and centroid sums build on that decision. SettaMaxCav and
' SettaMaxMinFes keep, in the g_db.ve2 arrays, the largest value per slot along with the indices
' that produced it.
Imports p_calsez
Partial Module Pino

    Public Function nr3_N08_clT_acc_(Optional db1 As Integer = 0) As Double
        ' Classes up to 16 use the fixed 0.85; higher classes use the user coefficient.
        If (g_db.nr2_N08_ClT_Classe(db1) <= 16) Then
            Return 0.85
        Else
            Return g_db.nr2_N08_ClT_Alfacc(db1)
        End If

    End Function
    Public Function nr3_N08_clT_fck_(Optional pstep As Integer = -1, Optional db1 As Integer = 0) As Double
        ' For table classes fck is rck times 0.83, so it includes any reduction from nr3_MolRck_.
        ' User classes store fck directly as Afck, scaled by the same factor.
        If (g_db.nr2_N08_ClT_Classe(db1) <= 16) Then
            Return nr3_N08_clT_rck_(pstep, db1) * 0.83
        Else
            Return g_db.nr2_N08_ClT_Afck(db1) * nr3_MolRck_(pstep, db1)
        End If
    End Function

    Public Function nr3_N08_ClT_Ecm_(Optional pstep As Integer = -1, Optional db1 As Integer = 0, Optional solorealidarck As Integer = 0) As Double

        ' A non-zero solorealidarck skips both user overrides and always returns the modulus
        ' computed from rck.
        If solorealidarck = 0 Then

            ' The shear-step override is checked first, so it wins over the general user modulus.
            ' It needs a real step index, because sp2_tipo(-1) must not be read.
            If pstep >= 0 AndAlso g_db.sp2_tipo(pstep) = TipoStep.Taglio Then
                If g_db.nr2_RckRid(db1) = 1 AndAlso g_db.nr2_N08_clT_EtaglioCome(db1) = 1 Then
                    Return g_db.nr2_N08_clT_EtaglioUte(db1)
                End If
            End If

            If g_db.nr2_N08_clT_Ecome(db1) = 1 Then
                Return g_db.nr2_N08_clT_Eute(db1)
            End If

        End If

        Dim rck As Double
        Dim fck As Double

        rck = nr3_N08_clT_rck_(pstep, db1)
        fck = rck * 0.83

        ' (fck+80)/10/10 gives a ratio near 3. Example: rck 300 gives fck 249, then 3.29^0.3 ≈
        ' 1.43, so Ecm ≈ 314,500.
        Return 220000 * ((fck + 80) / 10 / 10) ^ 0.3

    End Function

    Public Function nr3_N08_OmogCA_() As Double '07 credo che non si usi
        ' Ratio of the moduli of the two concrete sets, both computed with default step and index.
        Return nr3_N08_ClG_Ecm_() / nr3_N08_ClT_Ecm_()
    End Function
    '07
    Public Function nr3_N08_OmogCavi_(Optional pstep As Integer = -1) As Double

        ' Cable modulus over the step's concrete modulus, so a reduced rck on a shear step raises
        ' the ratio.
        Return nr3_N08_cav_Es_() / nr3_N08_ClT_Ecm_(pstep)

    End Function
    '07
    Public Function nr3_N08_OmogFerri_(Optional pstep As Integer = -1, Optional soloreale As Integer = 0) As Double

        ' With stored ratios off, or when only the real value is wanted, the ratio is recomputed
        ' from the default bar modulus. Otherwise the stored ratio of entry 0 is returned.
        ' nr3_N08_fer_Es_ multiplies that same ratio back by Ecm, so the two stay consistent.
        If soloreale = 1 Or g_db.nr2_N08_Fer_UsaN(0) = 0 Then
            Return EFERRIPREDEFINITO / nr3_N08_ClT_Ecm_(pstep)
        Else
            Return g_db.nr2_N08_Fer_Omogen(0)
        End If

    End Function

    Public Function nr3_N08_clT_EseRaraComp_Sc_(Optional pstep As Integer = -1, Optional db1 As Integer = 0, Optional ByRef coeff As Double = 0, Optional RiduzioneRck As Integer = 1) As Double
        ' The coefficient is chosen from the step passed in, before RiduzioneRck can clear pstep.
        ' So a shear step keeps 0.7 even when the strength reduction is switched off. The
        ' coefficient also goes back to the caller through coeff.
        If pstep = -1 OrElse g_db.sp2_tipo(pstep) <> TipoStep.Taglio Then
            coeff = 0.6
        Else
            coeff = 0.7
        End If


        If RiduzioneRck = 0 Then
            pstep = -1
        End If

        ' Example: shear step, table class with rck 300, thin-section flag set: 0.8 × 0.7 × 249 ≈
        ' 139.4, times the rck factor if reduction applies.
        Return nr3_SpeMin5cmMolt_(db1) * coeff * nr3_N08_clT_fck_(pstep, db1)
    End Function
    Public Function nr3_N08_clG_EseRaraComp_Sc_(Optional db1 As Integer = 0, Optional ByRef coeff As Double = 0) As Double
        'qua non metto quelli da f18n400.o08
        coeff = 0.6
        ' Uses the fixed 0.6 with no section-thickness factor and no step dependence.
        Return coeff * nr3_N08_clG_fck_(db1)
    End Function

    Public Function nr3_N08_clT_fesFreqTraz_Sc_(Optional pstep As Integer = -1, Optional db1 As Integer = 0) As Double
        'di default con N08 c'è sempre parzializzazione, te compreso...

        Dim cond As TipoAmbiente_N08
        ' Only the very aggressive environment gets a finite tensile limit for frequent loads.
        ' Every other environment returns GRsigAmmInfinita.
        cond = g_db.nr2_N08_ambiente(db1)

        If cond = TipoAmbiente_N08.molto_aggressive Then
            Return nr3_N08_clT_stff_(pstep, db1) 'la parz è inclusa nel tipo di ambiente
        End If

        Return GRsigAmmInfinita

    End Function
    Public Function nr3_N08_clT_fesQpTraz_Sc_(Optional db1 As Integer = 0) As Double
        'di default con N08 c'è sempre parzializzazione, te compreso...

        Dim cond As TipoAmbiente_N08
        cond = g_db.nr2_N08_ambiente(db1)

        ' For quasi-permanent loads, aggressive and very aggressive environments allow zero
        ' tension. Ordinary ones return GRsigAmmInfinita.
        If cond = TipoAmbiente_N08.aggressive Or cond = TipoAmbiente_N08.molto_aggressive Then
            Return 0
        End If

        Return GRsigAmmInfinita

    End Function

    Public Function nr3_N08_clT_fesRareTraz_Sc_(Optional pstep As Integer = -1, Optional db1 As Integer = 0) As Double

        'qua la modifica alla parzializzazione che suggerisce in alcuni casi di avere cmq lo stato fessurato
        If g_db.nr2_N08_parzializzazione(db1) = 0 Then
            ' A parzializzazione flag of 0 gives the concrete limit stff. Any other value gives
            ' GRsigAmmInfinita.
            Return nr3_N08_clT_stff_(pstep, db1)
        End If

        Return GRsigAmmInfinita

    End Function

    Public Function nr3_N08_fes_Freq_wd_(Optional db1 As Integer = 0) As Double
        'di default con N08 c'è sempre parzializzazione, te compreso...

        Dim cond As TipoAmbiente_N08
        cond = g_db.nr2_N08_ambiente(db1)

        ' The very aggressive environment returns 999999, and the callers use it as the width
        ' limit. Ordinary gives 0.3, and every other environment 0.2.
        If cond = TipoAmbiente_N08.molto_aggressive Then
            Return 999999

        End If

        If cond = TipoAmbiente_N08.ordinarie Then
            Return 0.3
        End If

        Return 0.2

    End Function

    Public Function nr3_N08_fes_QP_wd_(Optional db1 As Integer = 0) As Double
        'di default con N08 c'è sempre parzializzazione, te compreso...

        Dim cond As TipoAmbiente_N08
        cond = g_db.nr2_N08_ambiente(db1)

        ' Here both aggressive environments return 999999, and only the remaining ones get 0.2.
        If cond = TipoAmbiente_N08.aggressive Or cond = TipoAmbiente_N08.molto_aggressive Then
            Return 999999
        End If

        Return 0.2

    End Function


    Public Function nr3_SpeMin5cmMolt_(Optional db1 As Integer = 0) As Double
        Dim i As Integer

        i = g_db.nr2_N08_SpeMin5cm(db1)
        ' A flag value of 1 cuts the compressive limits to 80 %. Any other value leaves them
        ' unchanged.
        If i = 1 Then
            Return 0.8
        Else
            Return 1
        End If

    End Function
    Public Function nr3_N08_clT_EseQPComp_Sc_(Optional pstep As Integer = -1, Optional db1 As Integer = 0, Optional ByRef coeff As Double = 0) As Double
        ' The same 0.45 applies on every step; only fck still follows pstep.
        coeff = 0.45
        Return nr3_SpeMin5cmMolt_(db1) * coeff * nr3_N08_clT_fck_(pstep, db1)
    End Function

    Public Function nr3_N08_clG_EseQPComp_Sc_(Optional db1 As Integer = 0, Optional ByRef coeff As Double = 0) As Double
        coeff = 0.45
        Return coeff * nr3_N08_clG_fck_(db1)
    End Function

    Public Function nr3_N08_clT_rck_(Optional pstep As Integer = -1, Optional db1 As Integer = 0) As Double
        ' For user classes rck is worked back from Afck by dividing by 0.83, so that
        ' nr3_N08_clT_fck_ gets Afck times the factor again.
        If g_db.nr2_N08_ClT_Classe(db1) >= 17 Then
            Return g_db.nr2_N08_ClT_Afck(db1) * nr3_MolRck_(pstep, db1) / 0.83
        Else
            ' Table classes look up rck by class index and apply the step reduction factor.
            Return p_calsez.materialiCA08_funzioniedati.module1.m85_rck_(g_db.nr2_N08_ClT_Classe(db1)) * nr3_MolRck_(pstep, db1)
        End If
    End Function
    Public Function nr3_N08_clT_des_(Optional db1 As Integer = 0) As String
        Dim i1 As Integer
        i1 = g_db.nr2_N08_ClT_Classe(db1)
        ' The thresholds 16 and 17 split the same integer range, so every class takes exactly one
        ' branch.
        If g_db.nr2_N08_ClT_Classe(db1) <= 16 Then
            Return p_calsez.materialiCA08_funzioniedati.module1.m85_NomCla_(i1)
        Else
            Return g_db.nr2_N08_ClT_ADes(db1)
        End If
    End Function
    Public Function nr3_MolRck_(Optional pstep As Integer = -1, Optional db1 As Integer = 0) As Double
        '08 come 85


        If pstep = -1 OrElse g_db.nr2_RckRid(db1) = 0 OrElse g_db.sp2_tipo(pstep) <> TipoStep.Taglio Then
            Return 1
        Else
            Return g_db.nr2_RckMol(db1)
        End If

    End Function

    Public Function nr3_N08_clT_ec2_(Optional db1 As Integer = 0) As Double

        Dim ec2 As Double

        ' User classes take their own value. Table classes switch formula above rck 600, using the
        ' unreduced strength because no step is passed.
        If g_db.nr2_N08_ClT_Classe(db1) >= 17 Then
            'ultima classe:

            ec2 = g_db.nr2_N08_ClT_Aec2(db1)

        Else

            If nr3_N08_clT_rck_(, db1) <= 600 Then
                ec2 = 0.002
            Else
                ' Example: rck 700 gives fck 581, so 8.1^0.53 ≈ 3.03 and ec2 ≈ 0.002258 after
                ' rounding to six decimals.
                ec2 = 0.002 + 0.000085 * (nr3_N08_clT_fck_(, db1) / 10 - 50) ^ 0.53
                ec2 = Math.Round(ec2, 6)
            End If

        End If


        Return ec2

    End Function

    Public Function nr3_N08_clT_ecu_(Optional db1 As Integer = 0) As Double
        'ec2cu dei condotti N2 e N3
        'a rigore noi qui dovremmo usare la classe del cls per dire se usare ecu oppure ecu1

        Dim ecu As Double

        If g_db.nr2_N08_ClT_Classe(db1) >= 17 Then
            'ultima classe:
            ecu = g_db.nr2_N08_ClT_Aecu(db1)
        Else

            If nr3_N08_clT_rck_(, db1) <= 600 Then
                ecu = 0.0035
            Else
                ' Example: fck 581 gives ((90 - 58.1)/100)^4 ≈ 0.01036, so ecu ≈ 0.0026 + 0.000362
                ' = 0.002962.
                ecu = 0.0026 + 0.035 * ((90 - nr3_N08_clT_fck_(, db1) / 10) / 100) ^ 4
                ecu = Math.Round(ecu, 6)
            End If

        End If



        Return ecu

    End Function

    Public Function nr3_N08_clT_fcm_(Optional pstep As Integer = -1, Optional db1 As Integer = 0) As Double
        'N2 e N3
        nr3_N08_clT_fcm_ = nr3_N08_clT_fck_(pstep, db1) + 80
    End Function

    Public Function nr3_N08_clG_fcm_(Optional db1 As Integer = 0) As Double
        'N2 e N3
        nr3_N08_clG_fcm_ = nr3_N08_clG_fck_(db1) + 80
    End Function

    Public Function nr3_N08_clT_fctm_(Optional pstep As Integer = -1, Optional db1 As Integer = 0) As Double
        Dim frm As Double
        ' The formula is chosen from the unreduced rck, while the value itself uses the step's
        ' fck. So a reduced strength never changes which branch is used.
        If nr3_N08_clT_rck_(, db1) <= 600 Then
            ' Example: fck 249 gives 24.9^(2/3) ≈ 8.53, so fctm ≈ 10 × 0.3 × 8.53 ≈ 25.6.
            frm = 10 * (0.3 * ((nr3_N08_clT_fck_(pstep, db1) / 10) ^ (2 / 3)))
        Else
            ' Example: fck 581 gives fcm 661, so 21.2 × ln(7.61) ≈ 43.0.
            frm = 21.200000000000003 * Math.Log(1 + (nr3_N08_clT_fcm_(pstep, db1) / 10) / 10)
        End If
        Return frm
    End Function

    Public Function nr3_N08_clT_fctk_(Optional pstep As Integer = -1, Optional db1 As Integer = 0) As Double
        ' With fctm 25.6 this gives fctk ≈ 17.9, and fctd divides that by the user gammac.
        Return 0.7 * nr3_N08_clT_fctm_(pstep, db1)

    End Function

    Public Function nr3_N08_EC2_Taglio_ni_(Optional pstep As Integer = -1, Optional db1 As Integer = 0) As Double
        ' Example: fck 249 gives 0.6 * (1 - 24.9 / 250), about 0.540.
        '9.2.3 in cui al posto di fck/250 c'e' Rck/200 ma sembra sia un errore
        Return 0.6 * (1 - nr3_N08_clT_fck_(pstep, db1) / 10 / 250)

    End Function


    Public Function nr3_N08_clT_fctd_(Optional pstep As Integer = -1, Optional db1 As Integer = 0) As Double
        Return nr3_N08_clT_fctk_(pstep, db1) / g_db.nr2_N08_ClT_Gammac(db1)

    End Function

    Public Function nr3_N08_clT_stff_(Optional pstep As Integer = -1, Optional db1 As Integer = 0) As Double
        ' With fctm 25.6 the limit is about 21.3. The cracking checks above use it as the finite
        ' tensile limit.
        Return nr3_N08_clT_fctm_(pstep, db1) / 1.2
    End Function

    Public Function nr3_N08_clT_fcd_(Optional pstep As Integer = -1, Optional db1 As Integer = 0) As Double

        ' For table classes rck times 0.83 equals fck, so this is fck times acc over gammac, step
        ' reduction included.
        Return nr3_N08_clT_rck_(pstep, db1) * nr3_N08_clT_acc_(db1) * 0.83 / g_db.nr2_N08_ClT_Gammac(db1)

    End Function

    Public Function nr3_N08_fer_des_(Optional db1 As Integer = 0) As String
        Dim i1 As Integer
        i1 = g_db.nr2_N08_Fer_Tipo(db1)
        ' Bar types 0 and 1 take their name from the p_calsez table; higher types take the user
        ' description.
        If g_db.nr2_N08_Fer_Tipo(db1) <= 1 Then
            Return p_calsez.materialiCA08_funzioniedati.module1.m85_NomAcc_(i1)
        Else
            Return g_db.nr2_N08_fer_ADes(db1)
        End If
    End Function

    Public Function nr3_N08_fer_Es_(Optional pstep As Integer = -1, Optional db1 As Integer = 0, Optional soloreale As Integer = 0) As Double
        'qua c'è scritto che si può prendere come 2e6 se non è precisato (cosa che verifichiamo sempre)
        If soloreale = 1 Or g_db.nr2_N08_Fer_UsaN(db1) = 0 Then
            If g_db.nr2_N08_Fer_Tipo(db1) <= 1 Then
                'preDef
                Return EFERRIPREDEFINITO
            Else
                Return g_db.nr2_N08_Fer_AEs(db1)
            End If
        Else
            Return nr3_N08_ClT_Ecm_(pstep) * g_db.nr2_N08_Fer_Omogen(db1)
        End If
    End Function

    Public Function nr3_N08_fer_k_(Optional db1 As Integer = 0) As Double
        ' Kappa is held per index and per bar type, so changing the type picks another column.
        Return g_db.nr2_N08_Fer_Kappa(db1, g_db.nr2_N08_Fer_Tipo(db1))
    End Function

    Public Function nr3_N08_fer_fyk_(Optional db1 As Integer = 0) As Double
        ' Both built-in bar grades give 4500; any other type reads the user value.
        If g_db.nr2_N08_Fer_Tipo(db1) = TipoFerri_N08.B450A Then
            Return 4500
        ElseIf g_db.nr2_N08_Fer_Tipo(db1) = TipoFerri_N08.B450C Then
            Return 4500
        Else
            Return g_db.nr2_N08_Fer_Afyk(db1)
        End If
    End Function

    Public Function nr3_N08_fer_gammas_(Optional db1 As Integer = 0) As Double
        If g_db.nr2_N08_Fer_Tipo(db1) <= 1 Then
            Return 1.15
        Else
            Return g_db.nr2_N08_Fer_AGammas(db1)
        End If
    End Function

    Public Function nr3_N08_fer_eyd_(Optional db1 As Integer = 0) As Double
        'siccome è un parametrica secondario ci metto sottintesa la sovraresistenza
        Return nr3_N08_fer_fyd_(db1) / nr3_N08_fer_Es_(, db1, 1)
    End Function

    Public Function nr3_N08_fer_fyd_(Optional db1 As Integer = 0) As Double
        'siccome è un parametrica secondario ci metto sottintesa la sovraresistenza
        Return nr3_N08_fer_fyk_(db1) / nr3_N08_fer_gammas_(db1)
    End Function

    Public Function nr3_N08_fer_eud_(Optional db1 As Integer = 0) As Double
        ' Example: B450C gives 0.9 × 0.075 = 0.0675.
        Return nr3_N08_fer_euk_(db1) * 0.9
    End Function

    Public Function nr3_N08_fer_fud_(Optional db1 As Integer = 0) As Double
        Dim eyd As Double
        Dim euk As Double
        Dim fyk As Double
        Dim ftk As Double
        Dim ftd As Double
        Dim gammas As Double
        Dim eud As Double

        fyk = nr3_N08_fer_fyk_(db1)
        ftk = nr3_N08_fer_ftk_(db1)
        gammas = nr3_N08_fer_gammas_(db1)
        eud = nr3_N08_fer_eud_(db1)
        eyd = nr3_N08_fer_eyd_(db1)
        euk = nr3_N08_fer_euk_(db1)
        ' Evaluates the straight line from (eyd, fyk) to (euk, ftk) at eud, then divides by
        ' gammas, giving the design stress at the design ultimate strain.
        Return (ftk * (eud - eyd) + fyk * (euk - eud)) / (euk - eyd) / gammas
    End Function

    Public Function nr3_N08_fer_euk_(Optional db1 As Integer = 0) As Double
        'verificato che euk e' superiore a 2 punto per qualsiasi fyk consentito
        If g_db.nr2_N08_Fer_Tipo(db1) = TipoFerri_N08.B450A Then
            Return 0.025
        ElseIf g_db.nr2_N08_Fer_Tipo(db1) = TipoFerri_N08.B450C Then
            Return 0.075
        Else
            Return g_db.nr2_N08_Fer_Aeuk(db1)
        End If


    End Function

    Public Function nr3_N08_fer_ftk_(Optional db1 As Integer = 0) As Double
        ' ftk is fyk times the stored Kappa, which is the upper end of the hardening line in
        ' nr3_N08_fer_fud_.
        Return nr3_N08_fer_fyk_(db1) * nr3_N08_fer_k_(db1)
    End Function

    Public Function nr3_N08_fer_ftd_(Optional db1 As Integer = 0) As Double
        Return nr3_N08_fer_ftk_(db1) / nr3_N08_fer_gammas_(db1)
    End Function

    Public Function nr3_N08_fer_sRa_(Optional db1 As Integer = 0) As Double
        'dovremmo togliere la parte di sovrasvr
        Return 0.8 * nr3_N08_fer_fyk_(db1)
    End Function

    Public Function nr3_N08_cav_fyd_(Optional db1 As Integer = 0) As Double
        ' Unlike bars, cable fyk and gammas always come straight from the stored data.
        Return g_db.nr2_N08_Cav_fyk(db1) / g_db.nr2_N08_Cav_Gammas(db1)
    End Function
    '07
    Public Function nr3_N08_anc_fbpt_(Optional pstep As Integer = -1, Optional db1 As Integer = 0) As Double
        'Δfbpt Δ lbpt lpt0

        Return g_dp.ParGlo(0).ParDouble(39) * g_dp.ParGlo(0).ParDouble(40) * nr3_N08_clT_fctd_(pstep, db1)


    End Function
    '07
    Public Function nr3_N08_anc_lpt0_(diametro As Double, spm0 As Double, Optional pstep As Integer = -1, Optional db1 As Integer = 0) As Double

        'qua si va un po' a braccio
        'quello minore anche perchè di solito è noto il diagramma delle tenzioni nell'acciaio
        'la lunghezza di trasferimento ...
        'qua non selezioniamo il minore, impostiamo il lpt0 e poi il resto lo facciamo in proporzione o con un altro

        Return g_dp.ParGlo(0).ParDouble(41) * g_dp.ParGlo(0).ParDouble(42) * diametro * spm0 / nr3_N08_anc_fbpt_(pstep, db1)

    End Function
    '07
    Public Function nr3_N08_anc_lpt1_(diametro As Double, spm0 As Double, Optional pstep As Integer = -1, Optional db1 As Integer = 0) As Double

        ' lpt1 and lpt2 are 0.8 and 1.2 times lpt0. cv3_PresenteInProgreData_ uses lpt1 for mode 1
        ' and lpt2 for modes 2 and 3.
        Return 0.8 * nr3_N08_anc_lpt0_(diametro, spm0, pstep, db1)

    End Function
    '07
    Public Function nr3_N08_anc_lpt2_(diametro As Double, spm0 As Double, Optional pstep As Integer = -1, Optional db1 As Integer = 0) As Double

        Return 1.2 * nr3_N08_anc_lpt0_(diametro, spm0, pstep, db1)

    End Function
    '07
    Public Function nr3_N08_anc_fbpd_(Optional db1 As Integer = 0) As Double
        'Δfbpd Δ lbpd lpd
        'Δfbpd Δ lbpd
        Return g_dp.ParGlo(0).ParDouble(43) * g_dp.ParGlo(0).ParDouble(40) * nr3_N08_clT_fctd_(, db1)

    End Function
    '07

    Public Function nr3_N08_anc_lbpd_(diametro As Double, spm_infinito As Double, spd As Double, Optional db1 As Integer = 0) As Double

        ' lpt2 is computed at spm_infinito with default step and index. The added length carries
        ' the stress rise from spm_infinito to spd over the fbpd bond value, so spd equal to
        ' spm_infinito gives lbpd = lpt2.
        Return nr3_N08_anc_lpt2_(diametro, spm_infinito) + g_dp.ParGlo(0).ParDouble(42) * diametro * (spd - spm_infinito) / nr3_N08_anc_fbpd_(db1)

    End Function
    '07 EuroCode
    Public Function nr3_N08_cav_ssi_(Optional db1 As Integer = 0, Optional usaSovraresistenza As Integer = -1) As Double

        Dim ssi As Double
        ' -1 means read the overstrength flag stored for this index; 0 or 1 forces it off or on.
        If usaSovraresistenza = -1 Then
            usaSovraresistenza = g_db.nr2_N08_Cav_usaSvr(db1)
        End If

        ' Example: fyk 16700 and fptk 18600 give min(15030, 14880) = 14880, and overstrength adds
        ' 835, for 15715.
        ssi = Math.Min(0.9 * g_db.nr2_N08_Cav_fyk(db1), 0.8 * g_db.nr2_N08_Cav_fptk(db1))

        If usaSovraresistenza = 1 Then
            ssi += nr3_N08_cav_svr_(db1)
        End If

        Return ssi

    End Function

    Public Function nr3_N08_cav_svr_(Optional db1 As Integer = 0) As Double
        Return 0.05 * g_db.nr2_N08_Cav_fyk(db1)
    End Function

    Public Function nr3_N08_cav_sRa_(Optional db1 As Integer = 0) As Double
        'dovremmo togliere la parte di sovrasvr
        Return 0.8 * g_db.nr2_N08_Cav_fyk(db1)
    End Function


    Public Function nr3_N08_cav_ftd_(Optional db1 As Integer = 0) As Double

        ' DiaIncl = 1 uses fptk as the tensile value; otherwise the yield value is used again.
        If g_db.nr2_N08_Cav_DiaIncl(db1) = 1 Then
            Return g_db.nr2_N08_Cav_fptk(db1) / g_db.nr2_N08_Cav_Gammas(db1)
        Else
            Return g_db.nr2_N08_Cav_fyk(db1) / g_db.nr2_N08_Cav_Gammas(db1)

        End If

    End Function

    Public Function nr3_N08_cav_fud_(Optional db1 As Integer = 0) As Double
        Dim eyd As Double
        Dim euk As Double
        Dim fyk As Double
        Dim ftk As Double
        Dim ftd As Double
        Dim gammas As Double
        Dim eud As Double

        ' Without the inclined diagram the cable is perfectly plastic and fud equals fyd.
        ' Otherwise the same hardening line as for bars is used, with fptk as the upper stress.
        If g_db.nr2_N08_Cav_DiaIncl(db1) = 0 Then
            Return nr3_N08_cav_fyd_(db1)
        End If


        fyk = g_db.nr2_N08_Cav_fyk(db1)
        ftk = g_db.nr2_N08_Cav_fptk(db1)
        gammas = g_db.nr2_N08_Cav_Gammas(db1)
        eud = nr3_N08_cav_eud_(db1)
        eyd = nr3_N08_cav_eyd_(db1)
        euk = nr3_N08_cav_euk_(db1)
        Return (ftk * (eud - eyd) + fyk * (euk - eud)) / (euk - eyd) / gammas

    End Function



    Public Function nr3_N08_cav_euk_(Optional db1 As Integer = 0) As Double
        'verificato che euk e' superiore a 2 punto per qualsiasi fyk consentito
        Return 0.035

    End Function

    Public Function nr3_N08_cav_eud_(Optional db1 As Integer = 0) As Double
        Return nr3_N08_cav_euk_(db1) * 0.9

    End Function

    Public Function nr3_N08_cav_eyd_(Optional db1 As Integer = 0) As Double
        ' Always divides by the default cable modulus, the same one used by nr3_N08_OmogCavi_.
        Return nr3_N08_cav_fyd_(db1) / nr3_N08_cav_Es_()

    End Function

    Public Function nr3_N08_cav_csi_(Optional db1 As Integer = 0) As Double
        'utile per capire l'ancoraggio
        If g_db.nr2_N08_Cav_Tipo(db1) = TipoCavi_N08.Filo_Trafilato Then
            'come da 1097del 1993, mat. da C.A. e C.A.P.
            Return 0.7
        Else 'treccia
            ' Every cable type other than Filo_Trafilato gets 0.6.
            Return 0.6
        End If

    End Function
    Public Function nr3_N08_cav_Es_() As Double
        Return ECAVIPREDEFINITO
    End Function

    Public Function nr3_N08_EpsRitiro_() As Double

        ' Shrinkage strain and creep factor both read only entry 0 of their stored arrays.
        Return g_db.pe2_epsCS(0)

    End Function

    Public Function nr3_N08_MoltEpsFluage_() As Double
        Return g_db.pe2_fiFluage(0)
    End Function

    Public Function nr3_N08_CoeffRilass_(mu As Double, Optional db1 As Integer = 0) As Double
        'EC2 3.3.2 Nelle formule co ro1000 si intende 1-sc/fptk nel punto 11.1.1  dei "General Rules and rules for buildings" (1-1)
        'qui siamo in time zero, quindi va bene tutto

        Dim ro1000 As Double
        Dim sigmap0 As Double
        ' Cable class 0 reads column 0 of ro1000 and uses 5.39 and 6.7; any other class reads
        ' column 1 and uses 0.66 and 9.1. Both scale by 500^(0.75(1-mu)) and NULLOLOC_progre.
        If g_db.pe2_classecavi(db1) = 0 Then
            ro1000 = g_db.pe2_ro1000(db1, 0) 'TEFOR       A500
            sigmap0 = 5.39 * ro1000 * Math.Exp(6.7 * mu) * Math.Pow(500, 0.75 * (1 - mu)) * NULLOLOC_progre
        Else
            ro1000 = g_db.pe2_ro1000(db1, 1) 'STRESSED   Y1770
            sigmap0 = 0.66 * ro1000 * Math.Exp(9.1 * mu) * Math.Pow(500, 0.75 * (1 - mu)) * NULLOLOC_progre
        End If
        Return sigmap0

    End Function

    Public Function tc3_SigmaDaTiro_(puntip As Integer) As Double


        '03

        Return g_db.tc2_tens(puntip)

    End Function

    Public Function tc3_Sspi_(PunTipCav As Integer) As Double

        ' Identical to tc3_SigmaDaTiro_: both return the stored tension of a cable type. cv3_Sspi_
        ' below first maps a cable to its type through cv2_puntip.
        Return g_db.tc2_tens(PunTipCav)

    End Function

    Public Function cv3_Sspi_(PunCav As Integer) As Double

        Return g_db.tc2_tens(g_db.cv2_puntip(PunCav))

    End Function

    Public Function cv3_SspiMax_() As Double
        Dim i1 As Integer
        Dim sspi As Double

        ' Starting at 0 means no cables returns 0 and negative tensions never become the maximum.
        sspi = 0
        For i1 = 0 To g_db.cv2_nrocav - 1
            sspi = Math.Max(sspi, cv3_Sspi_(i1))
        Next i1
        Return sspi

    End Function

    Public Sub cv3_Ycaviestremi(ByRef Ycavsup As Double, ByRef Ycavinf As Double, ByRef ritorno As Integer)

        Dim i1 As Integer
        Dim j As Integer
        ritorno = 1
        j = 0
        For i1 = 0 To g_db.cv2_nrocav - 1
            'Nota il pfd=-1 è presente solo per ritrovare gli elementi che non devono andare in paramFem...
            If g_db.cv2_PunPfd(i1) <> -1 Then
                If j = 0 Then
                    Ycavsup = g_db.cv2_Ycav(i1)
                    Ycavinf = g_db.cv2_Ycav(i1)
                Else
                    Ycavsup = Math.Max(g_db.cv2_Ycav(i1), Ycavsup)
                    Ycavinf = Math.Min(g_db.cv2_Ycav(i1), Ycavinf)
                End If
                j = j + 1
            End If
        Next i1

        ' With no included cables ritorno is 0 and Ycavsup and Ycavinf keep the caller's values.
        If j = 0 Then
            ritorno = 0
        End If

    End Sub

    Public Sub SettaMaxCav(sigma As Double, PunStp As Integer, PunCom As Integer, PunPro As Integer, SopraoSotto As Integer, PunCas As Integer, PunSes As Integer, PunCav As Integer)
        ' -1 in slot 0 marks an empty entry, so the first value is always stored. After that only
        ' a strictly larger sigma replaces it, and on a tie the first case, section and cable
        ' indices stay.
        If g_db.ve2_SiR_Cav(PunStp, PunCom, PunPro, SopraoSotto, 0) = -1 Or g_db.ve2_Sig_Cav(PunStp, PunCom, PunPro, SopraoSotto) < sigma Then
            g_db.ve2_Sig_Cav(PunStp, PunCom, PunPro, SopraoSotto) = sigma
            g_db.ve2_SiR_Cav(PunStp, PunCom, PunPro, SopraoSotto, 0) = PunCas
            g_db.ve2_SiR_Cav(PunStp, PunCom, PunPro, SopraoSotto, 1) = PunSes
            g_db.ve2_SiR_Cav(PunStp, PunCom, PunPro, SopraoSotto, 2) = PunCav
        End If
    End Sub

    Public Function cv3_PresenteInProgreData_(PunCav As Integer, Progre As Double, Prodov As Integer, Optional riduzionetestate As Integer = 0, Optional ByRef riduzionearea As Double = 1) As Integer

        'un cavo esiste in progre data in 3 casi: 
        'a) per progre>inizio fine e fine<dove finisce il cavo
        'b) se inizio<progre e il cavo finisce con lui
        'c) se inizio<progre e il cavo non si è ancora staccato
        'occhio all'implementazione di NOTNITI v3_DaTrovoFinoaTrovoCavi e l'etichetta click

        Dim Diametro As Double
        Dim lpd As Double
        Dim lpt2 As Double


        Diametro = g_db.tc2_diam(g_db.cv2_puntip(PunCav))

        ' With cable anchorage switched off globally, the requested reduction is ignored and the
        ' full area is used.
        If pn3_ancoraggiocavi = False Then
            riduzionetestate = 0
        End If

        ' Mode 0 means no reduction. Modes 1 and 2 use lpt1 or lpt2 as a single length. Mode 3
        ' adds lbpd as a second length, computed from the stored Spminf and Spd. Any other value
        ' leaves both lengths at 0, so riduzionearea becomes 1.
        If riduzionetestate = 0 Then
            lpt2 = 0
            lpd = 0
        ElseIf riduzionetestate = 1 Then
            lpt2 = nr3_N08_anc_lpt1_(Diametro, g_db.an2_Spm0)
            lpd = lpt2
        ElseIf riduzionetestate = 2 Then
            lpt2 = nr3_N08_anc_lpt2_(Diametro, g_db.an2_Spm0)
            lpd = lpt2
        ElseIf riduzionetestate = 3 Then
            lpt2 = nr3_N08_anc_lpt2_(Diametro, g_db.an2_Spm0)
            lpd = nr3_N08_anc_lbpd_(Diametro, g_db.an2_Spminf, g_db.an2_Spd)
        End If

        ' A cable counts only if it is active and the progressive lies between the end of the left
        ' gap and length of its gua and the final progressive minus the right ones. Prodov is
        ' passed through to the overlap check.
        If g_db.cv2_attivo(PunCav) = 1 AndAlso vb1_progressivaDentroIntervallo_(Progre, Prodov, g_db.gu2_VuotSx(g_db.cv2_pungua(PunCav)) + g_db.gu2_LungSx(g_db.cv2_pungua(PunCav)), g_db.ln2_progr(g_db.ln2_ninter) - g_db.gu2_LungDx(g_db.cv2_pungua(PunCav)) - g_db.gu2_VuotDx(g_db.cv2_pungua(PunCav))) = 1 Then
            If riduzionetestate <> 0 Then
                Dim l1 As Double
                Dim r As Double

                ' l1 is the distance to the nearer bare end of the cable, so both ends get the
                ' same reduction profile.
                l1 = Math.Min(Progre - g_db.cv3_inizio_cavo_nudo_x_(PunCav), g_db.cv3_fine_cavo_nudo_x_(PunCav) - Progre)
                If riduzionetestate = 3 Then
                    If l1 < lpt2 - NULLOLOC_progre Then
                        'suppongo di avere fpd a zero all'inizio del cavo mi resta il triangolo rettangolo

                        Dim f1 As Double

                        ' Below lpt2 the force is taken from the points 0 → 0 and lpt2 → Spminf at
                        ' l1, then divided by Spd. Example with lpt2 100, Spminf 1000, Spd 1400:
                        ' l1 50 gives 500, so 0.357.
                        f1 = VarieFunzioni.interpola_valore_linearmente(0, lpt2, 0, g_db.an2_Spminf, l1)
                        'ora mi serve l'area di un cavo v_spForza_mancante*area
                        riduzionearea = f1 / g_db.an2_Spd
                    ElseIf l1 < lpd - NULLOLOC_progre Then
                        'qui qualcuno dice che lineare non va bene ma molto conservativo
                        Dim f1 As Double

                        ' Between lpt2 and lpd the force runs from Spminf to Spd. With lpd 250, l1
                        ' 175 gives 1200, so 0.857.
                        f1 = VarieFunzioni.interpola_valore_linearmente(lpt2, lpd, g_db.an2_Spminf, g_db.an2_Spd, l1)
                        'ora mi serve l'area di un cavo v_spForza_mancante*area
                        riduzionearea = f1 / g_db.an2_Spd
                    Else
                        riduzionearea = 1
                    End If

                Else
                    ' In modes 1 and 2 the area grows in proportion to the distance. Example: lpt2
                    ' 60 and l1 15 give 0.25.
                    If l1 < lpt2 - NULLOLOC_progre Then
                        'qui qualcuno dice che lineare non va bene ma molto conservativo
                        riduzionearea = l1 / lpt2
                    Else
                        riduzionearea = 1
                    End If
                End If


            Else

                'qua intero
                riduzionearea = 1
            End If
            'anticipo una parziale disattivazione...

            If riduzionearea < NULLO_generico Then 'cosi faccio uscire tutti gli elementi con riduzione totale....
                ' A cable whose area is almost fully reduced counts as absent, for example right
                ' at a bare end where l1 is 0.
                Return 0
            End If

            Return 1


        End If


        ' When the cable is inactive or outside the interval, riduzionearea is not written, so the
        ' caller's value stays.
        Return 0

    End Function
    Public Function cv3_AreaInSezionePerIntervalloDato_(xpro As Double, ymin As Double, ymax As Double, Optional prodov As Integer = 0) As Double
        Dim i1 As Integer
        Dim a As Double
        Dim lamina As Double
        a = 0
        For i1 = 0 To g_db.cv2_nrocav - 1
            ' Presence is checked with the default mode 0, so this total always uses full cable
            ' areas with no anchorage reduction.
            If cv3_PresenteInProgreData_(i1, xpro, prodov) = 1 Then
                ' The band is widened by NULLO_generico on both sides, so cables exactly on ymin
                ' or ymax are counted.
                If g_db.cv2_Ycav(i1) > ymin - NULLO_generico And g_db.cv2_Ycav(i1) < ymax + NULLO_generico Then
                    lamina = vb1_area_cerchio_(g_db.tc2_diam(g_db.cv2_puntip(i1)))
                    a = a + lamina
                End If
            End If

        Next i1
        Return a
    End Function

    Public Sub cv3_AreaeBaricentroInSezione_(xpro As Double, puntip As Integer, ByRef acav As Double, ByRef zcav As Double, ByRef ycav As Double, ByRef ritorno As Integer, Optional prodov As Integer = 0)
        Dim i1 As Integer
        Dim acava As Double
        Dim mzcava As Double
        Dim mycava As Double
        Dim lamina As Double
        mycava = 0
        mzcava = 0
        acava = 0
        ritorno = 1
        For i1 = 0 To g_db.cv2_nrocav - 1
            ' puntip = -1 takes every cable type; any other value restricts the sums to cables of
            ' that type.
            If puntip = -1 Or puntip = g_db.cv2_puntip(i1) Then
                If cv3_PresenteInProgreData_(i1, xpro, prodov) = 1 Then
                    lamina = vb1_area_cerchio_(g_db.tc2_diam(g_db.cv2_puntip(i1)))
                    acava = acava + lamina
                    mycava = mycava + lamina * g_db.cv2_Ycav(i1)
                    mzcava = mzcava + lamina * g_db.cv2_Zcav(i1)
                End If
            End If
        Next i1
        ' The centroid is the area-weighted mean of Zcav and Ycav. If the summed area is not above
        ' NULLO_generico, all outputs are zero and ritorno is 0.
        If acava > NULLO_generico Then
            acav = acava
            zcav = mzcava / acava
            ycav = mycava / acava

        Else
            ritorno = 0
            acav = 0
            zcav = 0
            ycav = 0

        End If
    End Sub
    Public Sub cv3_baricentrocavi(puntip As Integer, ByRef zcav As Double, ByRef ycav As Double, ByRef ritorno As Integer)

        Dim i1 As Integer
        Dim acava As Double
        Dim mzcava As Double
        Dim mycava As Double
        Dim lamina As Double
        mycava = 0
        mzcava = 0
        acava = 0
        ritorno = 1
        For i1 = 0 To g_db.cv2_nrocav - 1
            ' Unlike cv3_AreaeBaricentroInSezione_, there is no presence check, so the centroid
            ' covers every cable of the type wherever it lies along the axis.
            If puntip = -1 Or puntip = g_db.cv2_puntip(i1) Then
                lamina = vb1_area_cerchio_(g_db.tc2_diam(g_db.cv2_puntip(i1)))
                acava = acava + lamina
                mycava = mycava + lamina * g_db.cv2_Ycav(i1)
                mzcava = mzcava + lamina * g_db.cv2_Zcav(i1)
            End If
        Next i1
        If acava > NULLO_generico Then
            zcav = mzcava / acava
            ycav = mycava / acava

        Else
            ritorno = 0
            zcav = 0
            ycav = 0

        End If

    End Sub

    Public Sub SettaMaxMinFes(wd As Double, PunStp As Integer, PunCom As Integer, PunPro As Integer, SopraoSotto As Integer, PunCas As Integer, PunSes As Integer)
        ' Same rule as SettaMaxCav for crack width: an empty slot or a strictly larger wd replaces
        ' the stored value and its case and section indices.
        If g_db.ve2_FsR_ClT(PunStp, PunCom, PunPro, SopraoSotto, 0) = -1 OrElse g_db.ve2_Fes_ClT(PunStp, PunCom, PunPro, SopraoSotto) < wd Then
            g_db.ve2_Fes_ClT(PunStp, PunCom, PunPro, SopraoSotto) = wd
            g_db.ve2_FsR_ClT(PunStp, PunCom, PunPro, SopraoSotto, 0) = PunCas
            g_db.ve2_FsR_ClT(PunStp, PunCom, PunPro, SopraoSotto, 1) = PunSes
        End If
    End Sub

    Public Function fe3_AreaInSezionePerIntervalloDato_(xpro As Double, ymin As Double, ymax As Double, Optional prodov As Integer = 0) As Double
        Dim i1 As Integer
        Dim a As Double
        Dim ypunfe As Double
        a = 0
        For i1 = 0 To g_db.fr2_nrofer - 1
            If g_db.fr2_attivo(i1) = 1 Then
                ' The bar's extent is taken as min to max of Xfe1 and Xfe2, so bars entered in
                ' either direction are found.
                If vb1_progressivaDentroIntervallo_(xpro, prodov, Math.Min(g_db.fr2_Xfe1(i1), g_db.fr2_Xfe2(i1)), Math.Max(g_db.fr2_Xfe1(i1), g_db.fr2_Xfe2(i1))) = 1 Then
                    ' The bar's height is read at this progressive, so sloped bars are sorted into
                    ' the band by their local y.
                    ypunfe = fr3_Yfer_(i1, xpro)
                    If ypunfe > ymin - NULLO_generico And ypunfe < ymax + NULLO_generico Then
                        a = a + vb1_area_cerchio_(g_db.fr2_Dfer(i1))
                    End If


                End If
            End If
        Next i1
        Return a

    End Function

    Public Function fr3_Zfer_(pf As Integer, Xsez As Double) As Double

        Dim Zfe1 As Double
        Dim Zfe2 As Double
        '        TESTVANI DA CONSIDERARE CON I PROGR.D'OVERLAP
        If Math.Abs(g_db.fr2_Xfe2(pf) - g_db.fr2_Xfe1(pf)) < NULLOLOC_progre Then
            Return g_db.fr2_Zfe1(pf)
        End If

        Zfe1 = g_db.fr2_Zfe1(pf)
        Zfe2 = g_db.fr2_Zfe2(pf)
        ' Linear interpolation between the two ends. Example: X 0 to 10, Z 2 to 6, Xsez 2.5 gives
        ' (2 × 7.5 + 6 × 2.5)/10 = 3.
        Return (Zfe1 * (g_db.fr2_Xfe2(pf) - Xsez) + Zfe2 * (Xsez - g_db.fr2_Xfe1(pf))) / (g_db.fr2_Xfe2(pf) - g_db.fr2_Xfe1(pf))


    End Function

End Module
