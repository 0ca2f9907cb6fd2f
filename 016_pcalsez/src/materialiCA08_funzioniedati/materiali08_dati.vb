Namespace materialiCA08_funzioniedati
Public Class materiali08_dati 'versione classe 2

#Region "Dichiarazione delle variabili"
    ''' <summary>
    ''' Tolerance for table comparisons and for near-zero divisors; guarded divisions return 1
    ''' instead of dividing.
    ''' </summary>
    Private Const NULLOLOC_generico As Double = 0.000001

    '---------------dati da memorizzare ------------------------------------------------------------------+++++++++++++++++++
    Public m81_ambiente As Integer, m81_alfa As Double, m81_EoltreLimiteCLS As Double = 40000#, m81_EoltreLimiteACC As Double = 65000#

    'sezione legata ALLE CARATTERISTICHE DEL CALCESTRUZZO E DELL'ACCIAI
    '<--   CALCESTRUZZO  -->
    Public m81_puncla As Integer
    'questi dati possono essere modificati dall'utente ed hanno effetto sui calcoli
    Public m81_ClADes As String, m81_ClAfck As Double, m81_ClAec2 As Double, m81_ClAecu As Double, m81_ClAgammaC As Double, m81_alfacc As Double, m81_cmin As Double

    '<--  ACCIAIO  -->
    Public m81_TipAcc As Integer
    ''' <summary>
    ''' Indexed directly by m81_TipAcc, so TipAcc must stay within 0–2. Slots 0 and 1 are always
    ''' reset to 1.05 and 1.15; only slot 2 takes AcAK.
    ''' </summary>
    Public m81_AccK(2) As Double
    'questi dati possono essere modificati dall'utente ed hanno effetto sui calcoli
    Public m81_AcADes As String, m81_AcAfyk As Double, m81_AcAEs As Double, m81_AcAEuk As Double, m81_AcAgammaS As Double, m81_AcAomog As Double, m81_AcASammTA As Double
#End Region

    Sub New()
        m83_impostaMateriale()
    End Sub

#Region "Funzioni di comodo"

#Region "Memorizzazzione dai dati dei materiali"
    ''' <summary>
    ''' User material values only take effect when puncla is 17 or more, or TipAcc is 2 or more.
    ''' Below those thresholds the getters return fixed tabulated values, except alfa, ambiente and
    ''' cmin.
    ''' </summary>
    Public Sub m83_impostaMateriale(Optional ByVal ambiente As Integer = 0, Optional ByVal alfa As Double = 0.000012,
                                    Optional ByVal puncla As Integer = 5, Optional ByVal gammac As Double = 1.5, Optional ByVal ClADes As String = "Altro", Optional ByVal ClAfck As Double = 230, Optional ByVal ClAec2 As Double = 0.002, Optional ByVal ClAecu As Double = 0.0035, Optional ByVal alfacc As Double = 0.85, Optional ByVal cmin As Double = 1,
                                     Optional ByVal TipAcc As Integer = 1, Optional ByVal AcAgammaS As Double = 1.15, Optional ByVal AcADes As String = "Altro", Optional ByVal AcAfyk As Double = 4500, Optional ByVal AcAEs As Double = 2000000, Optional ByVal AcAK As Double = 1.15, Optional ByVal AcAEuk As Double = 0.075, Optional ByVal AcAomog As Double = 15, Optional ByVal AcASammTA As Double = 2550
                                    )

        '---------------impostazioni dell'ambiente
        m81_ambiente = ambiente
        '<-- COEFFICIENTE DI DILATAZIONE TERMICA-->
        m81_alfa = alfa

        '==========================================================================================================
        '<--   CALCESTRUZZO  -->
        '==========================================================================================================
        m81_puncla = puncla
        m81_ClAgammaC = gammac
        m81_ClADes = ClADes  'per le classi diverse da quelle tabellate delle NTC2018
        m81_ClAfck = ClAfck
        m81_ClAec2 = ClAec2
        m81_ClAecu = ClAecu
        m81_alfacc = alfacc
        m81_cmin = cmin

        '==========================================================================================================
        '<--  ACCIAIO  -->
        '==========================================================================================================
        m81_TipAcc = TipAcc
        m81_AcAgammaS = AcAgammaS
        m81_AcADes = AcADes 'per le classi diverse da quelle tabellate delle NTC2018
        m81_AcAfyk = AcAfyk
        m81_AcAEs = AcAEs
        m81_AccK(0) = 1.05
        m81_AccK(1) = 1.15
        m81_AccK(2) = AcAK
        m81_AcAEuk = AcAEuk
        m81_AcAomog = AcAomog
        m81_AcASammTA = AcASammTA
    End Sub

    Public Function m83_punclaDaRck_(ByVal rck As Double) As Integer
        Dim punclaRestit As Integer = 14
        Dim i As Integer
        For i = 1 To 16
            ' Returns one less than the first tabulated class whose Rck the value falls short of;
            ' the 1e-6 margin lets a value equal to a table entry count as reaching it. If no
            ' class among 1–16 is above the value, the top class 14 is returned. The classes
            ' are scanned in strength order: 15 and 16 (Rck 350 and 400) lie between 4, 5 and 6.
            If rck < (m82_rck_(m85_ordineResistenza(i)) - NULLOLOC_generico) Then
                punclaRestit = m85_ordineResistenza(i - 1)
                Exit For
            End If
        Next
        Return punclaRestit
    End Function
    Public Function m83_punclaDafck_(ByVal fck As Double) As Integer
        Dim punclaRestit As Integer = 14
        Dim i As Integer
        For i = 1 To 16
            ' Same search as the Rck version, but against fck = 0.83·Rck for each tabulated class;
            ' unmatched values also fall back to 14.
            If fck < (m82_fck_(m85_ordineResistenza(i)) - NULLOLOC_generico) Then
                punclaRestit = m85_ordineResistenza(i - 1)
                Exit For
            End If
        Next
        Return punclaRestit
    End Function
#End Region


#Region "Lettura delle proprietà "
    'Ambiente
    Public Function m82_AmbienDes_() As String
        If m81_ambiente = 0 Then Return "ordinario"
        If m81_ambiente = 1 Then Return "aggressivo"
        Return "molto aggressivo"
    End Function
  
    Public Function m82_Ambiente_() As Integer
        Return m81_ambiente
    End Function

    'Nomi delle qualità presenti in tabella dell'Ec2
    Public Function m82_NomCla_(Optional ByVal pcla As Integer = -1) As String
        ' -1 selects the stored class.
        If pcla = -1 Then pcla = m81_puncla
        Return m85_NomCla_(pcla)
    End Function

    Public Function m82_NomAcc_(Optional ByVal pacc As Integer = -1) As String
        If pacc = -1 Then pacc = m81_TipAcc
        Return m85_NomAcc_(pacc)
    End Function

    'Lettura delle proprietà calcestruzzo_________________________________________________________
    Public Function m82_rck_(Optional ByVal pcla As Integer = -1) As Double
        If pcla = -1 Then pcla = m81_puncla
        ' Classes 17 and above are user-defined, so Rck is back-derived from fck with the same
        ' 0.83 used by m82_fck_.
        If pcla >= 17 Then Return m82_fck_() / 0.83
        Return m85_rck_(pcla)
    End Function

    Public Function m82_ec2_() As Double
        Dim ec2 As Double
        If m81_puncla >= 17 Then
            ec2 = m81_ClAec2
        Else
            If m85_rck_(m81_puncla) <= 600 Then
                ec2 = 0.002
            Else
                ' Stored strengths are ten times the formula units, hence fck/10. For Rck 700: fck
                ' 581, (58.1-50)^0.53≈3.03, ec2≈0.002258.
                ec2 = 0.002 + (8.5 / 100000) * ((m82_fck_() / 10 - 50) ^ 0.53)
                ec2 = Math.Round(ec2, 6)
            End If
        End If
        Return ec2
    End Function

    Public Function m82_ecu_() As Double
        Dim ecu As Double
        If m81_puncla >= 17 Then
            ecu = m81_ClAecu
        Else
            If m85_rck_(m81_puncla) <= 600 Then
                ecu = 0.0035
            Else
                ' For fck 581: ((90-58.1)/100)^4≈0.010355, ecu≈0.002962.
                ecu = 0.0026 + 0.035 * (((90 - m82_fck_() / 10) / 100) ^ 4)
                ecu = Math.Round(ecu, 6)
            End If
        End If
        Return ecu
    End Function

    Public Function m82_gammac_() As Double
        If m81_puncla <= 16 Then Return 1.5
        Return m81_ClAgammaC
    End Function
    Public Function m82_alfacc_() As Double
        If m81_puncla <= 16 Then Return 0.85
        Return m81_alfacc
    End Function
    'determina la resistenza a compressione calcestruzzo a cilindri
    Public Function m82_fck_(Optional ByVal pcla As Integer = -1) As Double
        If pcla = -1 Then pcla = m81_puncla
        If pcla <= 16 Then
            Return m82_rck_(pcla) * 0.83
        Else
            Return m81_ClAfck
        End If
    End Function

    'Calcola la resistenza caratteristica a snervamento dell'acciaio-----------------------------------
    Public Function m82_fyk_() As Double
        If m81_TipAcc < 2 Then
            Return 4500
        Else
            Return m81_AcAfyk
        End If
    End Function

    'Calcola la sollecitazione di accettabilità dell'acciaio
    Public Function m82_SammAccTA_() As Double
        'calcola la sollecitazione massima nell'acciaio in esercizio al fine di limitare la larghezza delle fessure
        If m81_TipAcc < 2 Then
            Return 2550
        Else
            Return m81_AcASammTA
        End If
    End Function

    Public Function m82_omog_() As Double
        If m81_TipAcc < 2 Then
            Return 15
        Else
            Return m81_AcAomog
        End If
    End Function

    'Calcola la resistenza ultima a snervamento dell'acciaio
    Public Function m82_ftk_() As Double
        ' Example for TipAcc 1: 4500·1.15 = 5175.
        Return m82_fyk_() * m82_kacc_()
    End Function

    'Calcola la resistenza di progetto a snervamento dell'acciaio allo stato limite ultimo-------------
    Public Function m82_fyd_() As Double
        If m82_gsacc_() > NULLOLOC_generico Then
            ' Example: 4500/1.15 ≈ 3913.04.
            Return m82_fyk_() / m82_gsacc_()
        Else
            Return 1
        End If
    End Function
    Public Function m82_ftd_() As Double
        If m82_gsacc_() > NULLOLOC_generico Then
            Return m82_ftk_() / m82_gsacc_()
        Else
            Return 1
        End If
    End Function
    Public Function m82_fud_() As Double
        Dim gammas As Double = m82_gsacc_()
        If gammas < NULLOLOC_generico Then
            Return 1
        Else
            ' Linear interpolation from fyk at eyd to ftk at euk, taken at eud and then divided by
            ' gammaS. With TipAcc 1: eyd≈0.0018634, eud=0.0675, giving ≈5105.8/1.15 ≈ 4439.8.
            Dim fudRet As Double = (m82_ftk_() * (m82_eudacc_() - m82_eydacc_()) + m82_fyk_() * (m82_eukacc_() - m82_eudacc_())) / (m82_eukacc_() - m82_eydacc_())
            fudRet /= gammas
            Return fudRet
        End If
    End Function

    Public Function m82_kacc_() As Double
        Return m81_AccK(m81_TipAcc)
    End Function

    Public Function m82_gsacc_() As Double
        If m81_TipAcc < 2 Then Return 1.15
        Return m81_AcAgammaS
    End Function

    Public Function m82_esacc_() As Double
        ' Tabulated types use 2100000 regardless of m81_AcAEs.
        If m81_TipAcc < 2 Then Return 2100000
        Return m81_AcAEs
    End Function

    Public Function m82_eukacc_() As Double
        ' TipAcc 0 and 1 share fyk, Es and gammaS but differ in k and euk.
        If m81_TipAcc < 1 Then
            Return 0.025
        ElseIf m81_TipAcc < 2 Then
            Return 0.075
        Else
            Return m81_AcAEuk
        End If
    End Function
    Public Function m82_eudacc_() As Double
        ' Design ultimate strain is 90% of euk; for TipAcc 1 that gives 0.0675.
        Return m82_eukacc_() * 0.9
    End Function
    Public Function m82_eydacc_() As Double
        If m82_esacc_() > NULLOLOC_generico Then
            Return m82_fyd_() / m82_esacc_()
        Else
            Return 1
        End If
    End Function

    Public Function m82_fcd_() As Double
        Dim gammac As Double = m82_gammac_()
        If gammac < NULLOLOC_generico Then
            Return 1
        Else
            Return m82_fck_() * m82_alfacc_() / gammac
        End If
    End Function

    'calcola la sollecitazione di accettabilità del calcestruzzo al fine di limitare le fessure
    Public Function m82_SammClsRara_() As Double
        Return 0.6 * m82_fck_()
    End Function

    'calcola la deformazione di accettabilità del calcestruzzo al fine di limitare le fessure
    Public Function m82_SammClsTA_() As Double
        ' For Rck 250: 60 + 100/4 = 85.
        Return 60 + (m82_rck_() - 150) / 4
    End Function
    ''' <summary>
    ''' For Rck 250: 4 + 100/75 ≈ 5.33.
    ''' </summary>
    Public Function m82_TauC0TA_() As Double
        Return 4 + (m82_rck_() - 150) / 75
    End Function
    ''' <summary>
    ''' For Rck 250: 14 + 100/35 ≈ 16.86.
    ''' </summary>
    Public Function m82_TauC1TA_() As Double
        Return 14 + (m82_rck_() - 150) / 35
    End Function
    Public Function m82_TauBTA_() As Double
        Return m82_TauC0TA_() * 3 'ridotto per le barre lisce il valore anza 6 2.25 invece di 4.5
    End Function

    'calcola la deformazione di accettabilità del calcestruzzo al fine di limitare le fessure per progetti non a taglio
    Public Function m82_SammClsQp_() As Double
        Return 0.45 * m82_fck_()
    End Function

    'calcola la SammAccTARara di accettabilità dell'acciaio al fine di limitare le fessure, amento il 40%
    Public Function m82_SammAccRara_() As Double
        Return 0.8 * m82_fyk_()
    End Function


    'aderenza arrotondato al valore meno critico
    Public Function m82_fbdese_() As Double
        'arrotondato al valore meno critico
        Return m82_fbd_()
    End Function

    'Verifica ampiezza limite della fessura
    Public Function m82_WdFrequenteMax_() As Double
        ' Index 0 is ordinary and 1 is aggressive; any other value is treated as very aggressive,
        ' matching m82_AmbienDes_.
        If m82_Ambiente_() = 0 Then Return 0.4
        If m82_Ambiente_() = 1 Then Return 0.3
        Return 0.2
    End Function


    Public Function m82_WdQPMax_() As Double
        If m82_Ambiente_() = 0 Then Return 0.3
        If m82_Ambiente_() = 1 Then Return 0.2
        Return 0.2
    End Function

    'Calcola la resistenza media a compressione -------------------------------------------------------------
    Public Function m82_fcm_() As Double
        ' The +80 is +8 in formula units, matching the /10 scaling.
        Return m82_fck_() + 80
    End Function

    'Calcola la resistenza media a trazione
    Public Function m82_fctm_() As Double
        Dim fck1 As Double = m82_fck_()
        If fck1 <= 500 Then
            ' For fck 249: 10·0.3·24.9^(2/3) ≈ 25.6.
            Return 10 * (0.3 * ((fck1 / 10) ^ 0.66666666666666663))
        Else
            Return 10 * 2.12 * Math.Log(1 + (m82_fcm_() / 10 / 10))
        End If
    End Function

    'calcola la resistenza media a trazione per flessione
    Public Function m82_fcfm_() As Double
        Return m82_fctm_() * 1.2
    End Function

    'STIMA STATISTICA//////////////////////////////////////////////////////////////////////////////////
    'calcola la resistenza a trazione desunta da progetto con X% di probblità
    Public Function m82_stff_() As Double
        Return m82_fctm_() / 1.2
    End Function

    ''' <summary>
    ''' Bond strength is 2.25·fctk; for fctm 25.6 that gives 2.25·17.9 ≈ 40.3.
    ''' </summary>
    Public Function m82_fbk_() As Double
        'calcola la resistenza a trazione desunta da progetto
        Return 2.25 * m82_fctk_()
    End Function

    Public Function m82_fbd_() As Double
        'calcola la resistenza a trazione desunta da progetto
        Dim gammac As Double = m82_gammac_()
        If gammac < NULLOLOC_generico Then
            Return 1
        Else
            Return m82_fbk_() / gammac
        End If
    End Function
    Public Function m82_fbtd_() As Double
        'calcola la resistenza a trazione desunta da progetto
        Return m82_fbd_() / 1.5
    End Function


    'Calcola il modulo elastico medio------------------------------------------------
    Public Function m82_ecm_() As Double
        ' For fcm 329: 220000·3.29^0.3 ≈ 314,500.
        Return 220000 * ((m82_fcm_() / 10 / 10) ^ 0.3)
    End Function

    'Calcola la resistenza caratteristica a trazione -------------------------------------------------------------
    Public Function m82_fctk_() As Double
        ' For fctm 25.6: fctk ≈ 17.9.
        Return m82_fctm_() * 0.7
    End Function


    Public Function m82_cmin_() As Double
        Return m81_cmin
    End Function
    Public Function m82_alfa_() As Double
        Return m81_alfa
    End Function

    Public Function m82_fctd_() As Double
        'calcola la resistenza caratteristica a trazione media dello stato limite ultimo-------------------
        Dim gammac As Double = m82_gammac_()
        If gammac < NULLOLOC_generico Then
            Return 1
        Else
            Return m82_fctk_() / gammac
        End If
    End Function


    'descrizione--------------------------------------------------------------------------------
    Public Function m82_DesCls_() As String
        ' Below 17 the tabulated name is shown and m81_ClADes is ignored.
        If m81_puncla < 17 Then Return m82_NomCla_()
        Return m81_ClADes
    End Function

    Public Function m82_DesAcc_() As String
        If m81_TipAcc < 2 Then Return m82_NomAcc_()
        Return m81_AcADes
    End Function

    ''' <summary>
    ''' 0 asks for the ultimate strain; any other value asks for the elastic-limit strain.
    ''' </summary>
    Public Function m82_epsLimiteCls_(Optional ByVal limiteElastico As Integer = 0) As Double
        If limiteElastico = 0 Then
            Return m82_ecu_()
        Else
            Return m82_ec2_()
        End If
    End Function
    Public Function m82_epsLimiteAcc_(Optional ByVal limiteElastico As Integer = 0) As Double
        If limiteElastico = 0 Then
            Return m82_eudacc_()
        Else
            Return m82_eydacc_()
        End If
    End Function


#End Region


#Region "Sforzi legati alla deformazione del materiale"

    'Restituisce il valore di tensione (negativa) che ha il punto identificativo dalla deformazione dataTA
    Public Function m86_SigmaClsDaEpsilonSL_(ByVal eps As Double) As Double

        Dim fcd As Double = m82_fcd_()
        Dim ec2 As Double = m82_ec2_()
        Dim ecu As Double = m82_ecu_()
        Dim sig As Double

        If eps >= 0 Then
            sig = 0
        ElseIf eps <= -ecu Then
            ' Past -ecu the stress keeps growing along m81_EoltreLimiteCLS, starting from -fcd, so
            ' the law stays continuous.
            sig = -fcd - (-ecu - eps) * m81_EoltreLimiteCLS
        ElseIf eps <= -ec2 Then
            sig = -fcd
        Else
            ' Parabola through the origin that reaches -fcd with zero slope at -ec2, so it joins
            ' the flat branch; compression strains and stresses are negative, and tension gives 0.
            sig = (fcd / ec2 / ec2) * eps * eps + (2 * fcd / ec2) * eps
        End If
        Return sig
    End Function

    'traduce l'epsilon in una sigma coerente con le proprità del materiale
    Public Function m86_SigmaClsDaEpsilonTA_(ByVal eps As Double, Optional ByVal anchetrazione As Integer = 0) As Double
        Dim sig As Double
        ' Tension is only carried when anchetrazione is non-zero; otherwise positive strains give
        ' 0.
        If eps >= 0 And anchetrazione = 0 Then
            sig = 0
        Else
            sig = m82_ecm_() * eps
        End If
        Return sig
    End Function

    'permette di calcolare il valore massimo di sforzo con riferimento alla legge sforzo/deformazione
    Public Function m86_SigmaAcciaioDaEpsilonSL_(ByVal eps As Double) As Double
        ' The law is symmetric, so it works on |eps| and restores the sign at the end. The elastic
        ' branch ends at Es·eyd = fyd.
        Dim eps1 As Double = Math.Abs(eps)
        Dim sig1 As Double
        If eps1 > m82_eudacc_() Then
            sig1 = m82_fud_() + (eps1 - m82_eudacc_()) * m81_EoltreLimiteACC
        ElseIf eps1 > m82_eydacc_() Then
            ' The hardening slope runs from fyd at eyd to ftd at euk. At eud this gives exactly
            ' m82_fud_, so the branch beyond eud continues without a jump.
            sig1 = (m82_ftd_() - m82_fyd_()) / (m82_eukacc_() - m82_eydacc_())
            sig1 = m82_fyd_() + (eps1 - m82_eydacc_()) * sig1
        Else
            sig1 = eps1 * m82_esacc_()
        End If
        Return sig1 * Math.Sign(eps)
    End Function

    Public Function m86_SigmaAcciaioDaEpsilonTA_(ByVal eps As Double) As Double
        ' Uses omog·Ecm rather than Es, so the steel stress is n times the concrete stress at the
        ' same strain.
        Return m82_omog_() * m82_ecm_() * eps
    End Function

#End Region

#End Region

End Class


End Namespace
