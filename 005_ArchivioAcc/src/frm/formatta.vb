' Holds the factors that turn a value in one unit into the same quantity in another, as public
' Double constants of the formatta module, each named frm_<from>_<to>. frm_m_cm (100) turns metres
' into centimetres, and frm_cm_m is its reciprocal. Groups cover lengths, areas, volumes, fourth
' powers, forces, moments and the compound units listed in the header.
' format_convertiunitadastringa reads a (CU_...) token from an operations string and finds the
' matching constant by name through reflection. It multiplies the value by that factor and shifts
' a decimal count by the factor's order of magnitude, so renaming a constant turns its token into
' a no-op.
Imports ArchivioAcc.frm_strut.frm
Imports p_gest

Namespace frm
Partial Module formatta

    ''' <summary>
    ''' Threshold on the factor's magnitude below which format_convertiunitadastringa leaves
    ''' spessore unchanged; it also keeps Math.Log away from zero. The test is a strict &gt;, so a
    ''' factor of exactly 0.000001, such as frm_daN8cm_MN8mm or frm_daN8m3_daN8cm3, scales the value
    ''' but does not touch the decimal count.
    ''' </summary>
    Private Const FR1_NULLO As Double = 0.000001


    '*******************************************************************************
    '   SERIE  1 - UNITA' DI MISURA LINEARI E DELLE AREE
    '   SERIE  2 - UNITA' DI MISURA DI FORZA
    '   SERIE  3 - UNITA' DI MISURA DI DISTRIBUITO
    '   SERIE  4 - UNITA' DI MISURA DEL MOMENTO
    '   SERIE  5 - UNITA' DI MISURA DEL MOMENTO FLETTENTE DISTRIBUITO
    '	SERIE  6 - UNITA' DI MISURA DELLE TENSIONI
    '	SERIE  7 - UNITA' DI MISURA DELLE VELOCITA'
    '	SERIE  8 - UNITA' DI MISURA DELLE TENSIONI TANGENZIALI
    '	SERIE   - UNITA' DI MISURA DI PESO
    '*******************************************************************************


    ' ****************************************
    ' *
    ' * SERIE  1 	UNITA' DI MISURA LINEARI
    ' *
    ' ****************************************
    Public Const frm_gg As Double = 9.80665
    ''' <summary>
    ''' Sits beside frm_gg, whose 9.80665 is the kgf-to-newton factor that frm_kgf_n, frm_kgfcm_ncm,
    ''' frm_kgf8cm_N8cm and others reuse; none of the factors in this module is built from this
    ''' round 10.
    ''' </summary>
    Public Const frm_gn As Double = 10

    Public Const frm_m_cm As Double = 100
    ''' <summary>
    ''' Writing one member of a pair as 1 / its partner keeps the two exact inverses when the
    ''' partner is edited; pairs written as two literals, like frm_cm_in and frm_in_cm, are inverse
    ''' only to the digits given.
    ''' </summary>
    Public Const frm_cm_m As Double = 1 / frm_m_cm
    '
    Public Const frm_cm_in As Double = 0.39370079
    Public Const frm_in_cm As Double = 2.539999983236
    Public Const frm_cm_ft As Double = 0.032808399
    Public Const frm_ft_cm As Double = 30.479999953670397     ' NEL BW ERA errato
    '
    Public Const frm_m_mm As Double = 1000
    Public Const frm_mm_m As Double = 1 / frm_m_mm
    '
    Public Const frm_cm_mm As Double = 10
    Public Const frm_mm_cm As Double = 1 / frm_cm_mm

    ' ****************************************
    ' *
    ' * SERIE  1 	UNITA' DI MISURA AREE
    ' *
    ' ****************************************
    Public Const frm_cm2_m2 As Double = 1 / 10000
    ''' <summary>
    ''' Evaluates to 1 / (1 / 10000) = 10000, and is reused further down as frm_kgf8cm2_kgf8m2 and
    ''' frm_daN8cm2_daN8m2.
    ''' </summary>
    Public Const frm_m2_cm2 As Double = 1 / frm_cm2_m2
    '
    Public Const frm_cm2_mm2 As Double = 100
    Public Const frm_mm2_cm2 As Double = 1 / frm_cm2_mm2
    '
    Public Const frm_cm2_in2 As Double = 0.15500031
    Public Const frm_in2_cm2 As Double = 6.4516
    Public Const frm_cm2_ft2 As Double = 0.001076387
    Public Const frm_ft2_cm2 As Double = 929.0304

    ' ****************************************
    ' *
    ' * SERIE  1 	UNITA' DI MISURA VOLUMI
    ' *
    ' ****************************************
    Public Const frm_cm3_m3 As Double = 1 / 1000000
    Public Const frm_m3_cm3 As Double = 1 / frm_cm3_m3

    ' ****************************************
    ' *
    ' * SERIE  1 	UNITA' DI MISURA QUARTE POTENZE NEGLI STAMPATI
    ' *
    ' ****************************************
    Public Const frm_cm4_m4 As Double = 1 / 100000000 '10 ^ -8
    ''' <summary>
    ''' 1 / 0.0001 evaluates to 10000, which is the 10 mm per cm ratio raised to the fourth power,
    ''' while frm_cm4_m4 is 10^-8; that one is below FR1_NULLO, so it scales a value without
    ''' changing spessore.
    ''' </summary>
    Public Const frm_cm4_mm4 As Double = 1 / 0.0001   '10 ^ 4
    '
    ' ****************************************
    ' *
    ' * SERIE  2       UNITA' DI MISURA DI FORZA (PESO)
    ' *
    ' ****************************************
    Public Const frm_n_kgf As Double = 0.10197162129779283
    ''' <summary>
    ''' Reuses frm_gg, so 1 kgf becomes 9.80665 N; frm_kgf_daN on the next line is the same number
    ''' divided by ten.
    ''' </summary>
    Public Const frm_kgf_n As Double = frm_gg
    Public Const frm_kgf_daN As Double = 0.9806649999999999
    Public Const frm_daN_kgf As Double = 1.0197162129779282
    '
    Public Const frm_kn_kgf As Double = 101.97162129779284
    Public Const frm_kgf_kn As Double = 0.00980665

    '
    Public Const frm_kgf_mn As Double = 9.806649999999999E-06
    Public Const frm_mn_kgf As Double = 101971.62129779284
    '
    Public Const frm_kgf_gf As Double = 1000
    Public Const frm_gf_kgf As Double = 1 / frm_kgf_gf
    '
    Public Const frm_kgf_tf As Double = 0.001
    Public Const frm_tf_kgf As Double = 1 / frm_kgf_tf
    '
    Public Const frm_kgf_lbf As Double = 2.2046223
    Public Const frm_lbf_kgf As Double = 0.45359243
    '
    ' ****************************************
    ' *
    ' * SERIE  3 UNITA' DI MISURA DI FORZA DISTRIBUIT*
    ' *
    ' ****************************************
    Public Const frm_n_daN As Double = 0.1
    ''' <summary>
    ''' 1 / 0.1 evaluates to 10; this factor is reused below as frm_daNcm_ncm, frm_daN8cm_N8cm and
    ''' frm_daN8cm2_n8cm2, so editing it moves all of them.
    ''' </summary>
    Public Const frm_daN_n As Double = 1 / frm_n_daN
    '
    Public Const frm_kn_daN As Double = 100
    Public Const frm_daN_kn As Double = 1 / frm_kn_daN

    '
    Public Const frm_daN_mn As Double = 0.00001
    Public Const frm_mn_daN As Double = 100000
    '
    Public Const frm_daN_gf As Double = 1019.7162129779282
    Public Const frm_gf_daN As Double = 0.000980665
    '
    Public Const frm_daN_tf As Double = 0.0010197162129779282



    Public Const frm_tf_daN As Double = 980.665
    '
    Public Const frm_daN_lbf As Double = 2.24808910280269
    Public Const frm_lbf_daN As Double = 0.44482222036595
    '
    ' ****************************************
    ' *
    ' * SERIE  4       UNITA' DI MISURA DEL MOMENTO
    ' *
    ' ****************************************
    Public Const frm_kgfcm_knm As Double = 0.0000980665
    Public Const frm_knm_kgfcm As Double = 10197.162129779283
    '
    Public Const frm_kgfcm_kncm As Double = frm_kgf_kn
    Public Const frm_kncm_kgfcm As Double = frm_kn_kgf
    '
    Public Const frm_kgfcm_kgfm As Double = 0.01
    Public Const frm_kgfm_kgfcm As Double = 100
    '
    Public Const frm_kgfcm_ncm As Double = frm_gg
    Public Const frm_ncm_kgfcm As Double = frm_n_kgf
    '
    Public Const frm_kgfcm_nm As Double = 0.0980665
    Public Const frm_nm_kgfcm As Double = 10.197162129779283
    '
    Public Const frm_kgfcm_lbfin As Double = 0.8679615411616171
    Public Const frm_lbfin_kgfcm As Double = 1.1521247722
    '
    Public Const frm_kgfcm_lbfft As Double = 0.0723301280626977
    Public Const frm_lbfft_kgfcm As Double = 13.8254972664
    '
    ' ****************************************
    ' *
    ' * SERIE  5 	UNITA' DI MISURA MOMENTO FL*
    ' *
    ' ****************************************
    '---------------------------------------------------------------------------
    '------------------ Fattori di conversione
    '---------------------------------------------------------------------------

    Public Const frm_daNcm_knm As Double = 0.0001
    Public Const frm_knm_daNcm As Double = 1 / frm_daNcm_knm
    '
    Public Const frm_daNcm_kncm As Double = frm_daN_kn
    ''' <summary>
    ''' Evaluates to 1 / frm_daN_kn = 1 / 0.01 = 100, the same value as frm_kn_daN.
    ''' </summary>
    Public Const frm_kncm_daNcm As Double = 1 / frm_daNcm_kncm
    '
    Public Const frm_daNcm_daNm As Double = 0.01
    Public Const frm_daNm_daNcm As Double = 1 / frm_daNcm_daNm
    '
    Public Const frm_daNcm_ncm As Double = frm_daN_n
    Public Const frm_Ncm_daNcm As Double = 1 / frm_daNcm_ncm
    '
    Public Const frm_daNcm_nm As Double = (frm_daNcm_ncm / frm_m_cm)
    ''' <summary>
    ''' frm_daNcm_nm is built as frm_daNcm_ncm / frm_m_cm = 10 / 100 = 0.1, so this reciprocal
    ''' evaluates to 10; a change to frm_daN_n or frm_m_cm moves both.
    ''' </summary>
    Public Const frm_nm_daNcm As Double = 1 / frm_daNcm_nm

    '
    Public Const frm_daNcm_kgfcm As Double = frm_daN_kgf
    Public Const frm_kgfcm_daNcm As Double = frm_kgf_daN
    '
    Public Const frm_daNcm_kgfm As Double = 0.010197162129779282
    Public Const frm_kgfm_daNcm As Double = 98.06649999999999
    '
    Public Const frm_daNcm_tfm As Double = 1.0197162129779282E-05
    Public Const frm_tfm_daNcm As Double = 98066.5
    '
    Public Const frm_daNcm_lbfin As Double = 0.8850744557638104
    Public Const frm_lbfin_daNcm As Double = 1.129848439729513
    '
    Public Const frm_daNcm_lbfft As Double = 0.07375620427230267
    Public Const frm_lbfft_daNcm As Double = 13.558181276754155
    '
    ' ****************************************
    ' *
    ' * SERIE 6  UNITA' DI MISURA DELLE TENSIONI
    ' *
    ' ****************************************
    Public Const frm_kgf8cm_kn8m As Double = frm_kgf_daN
    ''' <summary>
    ''' Reuses frm_daN_kgf (1.0197...), so this pair follows any later change to the force constants
    ''' rather than holding its own digits.
    ''' </summary>
    Public Const frm_kn8m_kgf8cm As Double = frm_daN_kgf

    Public Const frm_kgf8cm_kgf8m As Double = 100
    Public Const frm_kgf8m_kgf8cm As Double = 1 / frm_kgf8cm_kgf8m

    Public Const frm_kgf8cm_N8mm As Double = frm_kgf_daN
    Public Const frm_N8mm_kgf8cm As Double = frm_daN_kgf

    Public Const frm_kgf8cm_N8cm As Double = frm_gg
    Public Const frm_N8cm_kgf8cm As Double = frm_n_kgf

    ''' <summary>
    ''' 980.665 is frm_kgf_n (9.80665) times 100; format_convertiunitadastringa lowers spessore by 3
    ''' for it, because log10 gives 2.9915, minus 0.19897 is 2.79, and that rounds to 3.
    ''' </summary>
    Public Const frm_kgf8cm_N8m As Double = 980.665
    Public Const frm_N8m_kgf8cm As Double = 0.0010197162129779282

    Public Const frm_kgf8cm_KN8mm As Double = 0.000980665
    Public Const frm_KN8mm_kgf8cm As Double = 1019.7162129779283

    Public Const frm_kgf8cm_KN8cm As Double = frm_kgf_kn
    Public Const frm_KN8cm_kgf8cm As Double = frm_kn_kgf

    Public Const frm_Kgf8cm_MN8mm As Double = 9.806649999999999E-07
    Public Const frm_MN8mm_Kgf8cm As Double = 1019716.2129779283

    Public Const frm_Kgf8cm_MN8cm As Double = frm_kgf_mn
    Public Const frm_MN8cm_Kgf8cm As Double = frm_mn_kgf

    Public Const frm_Kgf8cm_MN8m As Double = 0.000980665
    Public Const frm_MN8m_Kgf8cm As Double = 1019.7162129779283


    Public Const frm_Kgf8cm_lbf8in As Double = 5.599740605041712
    Public Const frm_lbf8in_Kgf8cm As Double = 0.17857969685039368
    Public Const frm_Kgf8cm_lbf8ft As Double = 67.19688760186072
    Public Const frm_lbf8ft_Kgf8cm As Double = 0.014881641404199475


    ''' <summary>
    ''' Exactly 1, so the value is unchanged; in format_convertiunitadastringa log10(1) - 0.19897
    ''' rounds to 0, so spessore is kept as well.
    ''' </summary>
    Public Const frm_daN8cm_kn8m As Double = 1
    Public Const frm_kn8m_daN8cm As Double = 1 / frm_daN8cm_kn8m

    ''' <summary>
    ''' Reuses frm_kn_daN (100): the value is multiplied by 100, and spessore drops by 2 because 2 -
    ''' 0.19897 rounds to 2.
    ''' </summary>
    Public Const frm_daN8cm_daN8m As Double = frm_kn_daN
    Public Const frm_daN8m_daN8cm As Double = 1 / frm_daN8cm_daN8m

    Public Const frm_daN8cm_N8mm As Double = 1
    Public Const frm_N8mm_daN8cm As Double = 1 / frm_daN8cm_N8mm


    Public Const frm_daN8cm_N8cm As Double = frm_daN_n
    Public Const frm_N8cm_daN8cm As Double = 1 / frm_daN8cm_N8cm

    Public Const frm_daN8cm_N8m As Double = 1000
    Public Const frm_N8m_daN8cm As Double = 1 / frm_daN8cm_N8m

    Public Const frm_daN8cm_KN8mm As Double = 0.001
    Public Const frm_KN8mm_daN8cm As Double = 1 / frm_daN8cm_KN8mm

    Public Const frm_daN8cm_KN8cm As Double = frm_daN_kn
    Public Const frm_KN8cm_daN8cm As Double = 1 / frm_daN8cm_KN8cm

    Public Const frm_daN8cm_MN8mm As Double = 0.000001
    Public Const frm_MN8mm_daN8cm As Double = 1 / frm_daN8cm_MN8mm

    Public Const frm_daN8cm_MN8cm As Double = frm_daN_mn
    Public Const frm_MN8cm_daN8cm As Double = 100000

    Public Const frm_daN8cm_MN8m As Double = 0.001
    Public Const frm_MN8m_daN8cm As Double = 1 / frm_daN8cm_MN8m

    '---------------------------------------------------------------------------
    '------------------ Nuove UDM su richiesta (radiatore di sinistra)
    '---------------------------------------------------------------------------
    Public Const frm_kgf8cm_daN8cm As Double = frm_kgf_daN
    Public Const frm_daN8cm_kgf8cm As Double = frm_daN_kgf

    Public Const frm_kgf8m_daN8cm As Double = 0.009806649999999998
    ''' <summary>
    ''' Reuses frm_kn_kgf (101.97...), so the value grows about a hundredfold and spessore drops by
    ''' 2 (2.0085 - 0.19897 rounds to 2).
    ''' </summary>
    Public Const frm_daN8cm_kgf8m As Double = frm_kn_kgf

    Public Const frm_tf8m_daN8cm As Double = 9.806649999999998
    Public Const frm_daN8cm_tf8m As Double = frm_n_kgf

    Public Const frm_daN8cm_lbf8in As Double = 5.710146283431866
    Public Const frm_lbf8in_daN8cm As Double = 0.17512685841179132

    Public Const frm_daN8cm_lbf8ft As Double = 68.52175574927291
    Public Const frm_lbf8ft_daN8cm As Double = 0.014593904867649278

    '---------------------------------------------------------------------------

    ' ****************************************
    ' *
    ' * SERIE  7 	UNITA' DI MISURA DELLE VELOCITA*
    ' *
    ' ****************************************
    Public Const frm_cm8s_m8s As Double = 1 / 100
    Public Const frm_m8s_cm8s As Double = 1 / frm_cm8s_m8s

    Public Const frm_cm8s_km8h As Double = 0.036
    Public Const frm_km8h_cm8s As Double = 27.77777777777778

    Public Const frm_cm8s_ft8s As Double = 0.032808399
    Public Const frm_ft8s_cm8s As Double = 30.48

    Public Const frm_cm8s_in8s As Double = 0.39370079
    Public Const frm_in8s_cm8s As Double = 2.54


    ' ****************************************
    ' *
    ' * SERIE  6 	UNITA' DI MISURA DELLE TENSIONI 
    ' *
    ' ****************************************
    Public Const frm_kgf8cm2_kgf8m2 As Double = frm_m2_cm2
    Public Const frm_kgf8m2_kgf8cm2 As Double = 1 / frm_kgf8cm2_kgf8m2

    Public Const frm_kgf8cm2_tf8cm2 As Double = frm_kgf_tf
    Public Const frm_tf8cm2_kgf8cm2 As Double = 1 / frm_kgf8cm2_tf8cm2

    Public Const frm_kgf8cm2_tf8m2 As Double = 10
    Public Const frm_tf8m2_kgf8cm2 As Double = 1 / frm_kgf8cm2_tf8m2

    Public Const frm_kgf8cm2_n8mm2 As Double = 0.0980665
    Public Const frm_n8mm2_kgf8cm2 As Double = 10.197162129779283   '------- EX FORMATTA
    Public Const frm_kgf8cm2_n8cm2 As Double = frm_gg
    Public Const frm_n8cm2_kgf8cm2 As Double = frm_n_kgf

    Public Const frm_kgf8cm2_n8m2 As Double = 98066.5
    Public Const frm_pa_kgf8cm2 As Double = 1.0197162129779284E-05
    ''' <summary>
    ''' Pa and n8m2 share one factor (98066.5), so a token naming either gives the same result;
    ''' frm_n8m2_kgf8cm2 likewise reuses frm_pa_kgf8cm2.
    ''' </summary>
    Public Const frm_kgf8cm2_pa As Double = frm_kgf8cm2_n8m2
    '
    Public Const frm_pa_kgf8m2 As Double = frm_n_kgf

    Public Const frm_n8m2_kgf8cm2 As Double = frm_pa_kgf8cm2

    Public Const frm_kgf8cm2_kn8mm2 As Double = 0.0000980665
    Public Const frm_kn8mm2_kgf8cm2 As Double = 10197.162129779283
    ''' <summary>
    ''' The gpa, mpa and kpa constants are aliases of the kn8mm2, n8mm2 and kn8m2 factors, so each
    ''' prefixed pressure stays tied to one literal.
    ''' </summary>
    Public Const frm_kgf8cm2_gpa As Double = frm_kgf8cm2_kn8mm2
    Public Const frm_gpa_kgf8cm2 As Double = frm_kn8mm2_kgf8cm2
    Public Const frm_kgf8cm2_kn8cm2 As Double = frm_kgf_kn
    Public Const frm_kn8cm2_kgf8cm2 As Double = frm_kn_kgf

    Public Const frm_kgf8cm2_kn8m2 As Double = 98.06649999999999
    Public Const frm_kn8m2_kgf8cm2 As Double = 0.010197162129779284

    Public Const frm_kgf8cm2_kpa As Double = frm_kgf8cm2_kn8m2
    Public Const frm_kpa_kgf8cm2 As Double = frm_kn8m2_kgf8cm2

    ''' <summary>
    ''' 9.80665E-08 is below FR1_NULLO, so a (CU_kgf8cm2_mn8mm2) token multiplies the value but
    ''' leaves spessore unchanged, although the reverse factor 10197162.13 lowers it by 7.
    ''' </summary>
    Public Const frm_kgf8cm2_mn8mm2 As Double = 9.80665E-08
    Public Const frm_mn8mm2_kgf8cm2 As Double = 10197162.129779283

    Public Const frm_kgf8cm2_mn8cm2 As Double = frm_kgf_mn
    Public Const frm_mn8cm2_kgf8cm2 As Double = frm_mn_kgf

    Public Const frm_kgf8cm2_mpa As Double = frm_kgf8cm2_n8mm2
    Public Const frm_mpa_kgf8cm2 As Double = frm_n8mm2_kgf8cm2

    Public Const frm_kgf8cm2_mn8m2 As Double = frm_kgf8cm2_mpa
    Public Const frm_mn8m2_kgf8cm2 As Double = frm_mpa_kgf8cm2

    Public Const frm_kgf8cm2_atm As Double = 0.96784
    Public Const frm_atm_kgf8cm2 As Double = 1.033228632831873


    Public Const frm_kgf8cm2_lbf8in2 As Double = 14.223
    Public Const frm_lbf8in2_kgf8cm2 As Double = 0.07030865499542993

    Public Const frm_kgf8cm2_lbf8ft2 As Double = 2048.1614
    Public Const frm_lbf8ft2_kgf8cm2 As Double = 0.00048824277227370853

    Public Const frm_kgf8cm2_klbf8ft2 As Double = 2.0481614
    Public Const frm_klbf8ft2_kgf8cm2 As Double = 0.4882427722737085

    ''' <summary>
    ''' The largest kgf8cm2 factor: log10 gives 9.9915, minus 0.19897 is 9.79, which rounds to 10.
    ''' spessore therefore drops by 10, and with no clamp in format_convertiunitadastringa it can go
    ''' below zero.
    ''' </summary>
    Public Const frm_kgf8cm2_dyn8m2 As Double = 9806650000
    Public Const frm_dyn8m2_kgf8cm2 As Double = 1.0197162129779282E-10
    '
    '-------- daN/cmq
    Public Const frm_daN8cm2_daN8mm2 As Double = 0.01
    Public Const frm_daN8mm2_daN8cm2 As Double = 1 / frm_daN8cm2_daN8mm2

    ''' <summary>
    ''' Reuses frm_m2_cm2 (10000); its reciprocal on the next line is 1e-4, which is above FR1_NULLO
    ''' and raises spessore by 4.
    ''' </summary>
    Public Const frm_daN8cm2_daN8m2 As Double = frm_m2_cm2
    Public Const frm_daN8m2_daN8cm2 As Double = 1 / frm_daN8cm2_daN8m2

    Public Const frm_daN8cm2_kgf8m2 As Double = 10197.162129779283
    Public Const frm_kgf8m2_daN8cm2 As Double = 0.0000980665

    Public Const frm_daN8cm2_tf8cm2 As Double = frm_daN_tf
    Public Const frm_tf8cm2_daN8cm2 As Double = frm_tf_daN

    Public Const frm_daN8cm2_tf8m2 As Double = 10.197162129779283
    Public Const frm_tf8m2_daN8cm2 As Double = 0.0980665

    Public Const frm_daN8cm2_n8mm2 As Double = frm_n_daN
    Public Const frm_n8mm2_daN8cm2 As Double = 1 / frm_daN8cm2_n8mm2

    Public Const frm_daN8cm2_n8cm2 As Double = frm_daN_n
    Public Const frm_n8cm2_daN8cm2 As Double = 1 / frm_daN8cm2_n8cm2

    Public Const frm_daN8cm2_n8m2 As Double = 100000
    ''' <summary>
    ''' A separate literal, 1 / 100000, rather than 1 / frm_daN8cm2_n8m2; both evaluate to the same
    ''' 1e-5. frm_n8m2_daN8cm2 reuses it below.
    ''' </summary>
    Public Const frm_pa_daN8cm2 As Double = 1 / 100000
    Public Const frm_daN8cm2_pa As Double = frm_daN8cm2_n8m2
    '
    Public Const frm_pa_daN8m2 As Double = frm_n_daN

    Public Const frm_n8m2_daN8cm2 As Double = frm_pa_daN8cm2

    Public Const frm_daN8cm2_kn8mm2 As Double = 0.0001
    Public Const frm_kn8mm2_daN8cm2 As Double = 1 / frm_daN8cm2_kn8mm2
    '
    Public Const frm_daN8cm2_gpa As Double = frm_daN8cm2_kn8mm2
    Public Const frm_gpa_daN8cm2 As Double = 1 / frm_daN8cm2_gpa

    Public Const frm_daN8cm2_kn8cm2 As Double = frm_daN_kn
    Public Const frm_kn8cm2_daN8cm2 As Double = 1 / frm_daN8cm2_kn8cm2


    '----------------------------------'----------------------------------
    '  NUOVE UDM PER RIUNIONE 291107
    '----------------------------------'----------------------------------
    '----------------------------------'----------------------------------
    '-------------- Radiatore Dx   ---------------------------------------
    '----------------------------------'----------------------------------
    Public Const frm_daN8cm2_kn8m2 As Double = 100
    Public Const frm_kn8m2_daN8cm2 As Double = 1 / frm_daN8cm2_kn8m2
    '
    Public Const frm_daN8cm2_kpa As Double = frm_daN8cm2_kn8m2
    Public Const frm_kpa_daN8cm2 As Double = 1 / frm_daN8cm2_kpa
    '------ fine conto Radiatore destro----------------------------

    '----------------------------------'----------------------------------
    '-------------- Radiatore sinistro  ----------------------------
    '----------------------------------'----------------------------------

    Public Const frm_daN8cm2_mn8mm2 As Double = 0.0000001
    ''' <summary>
    ''' The forward factor 0.0000001 is below FR1_NULLO and leaves spessore alone, whereas this
    ''' reverse 10000000 lowers it by 7 (7 - 0.19897 rounds to 7).
    ''' </summary>
    Public Const frm_mn8mm2_daN8cm2 As Double = 10000000

    Public Const frm_daN8cm2_mn8cm2 As Double = frm_daN_mn
    Public Const frm_mn8cm2_daN8cm2 As Double = 100000

    Public Const frm_daN8cm2_mpa As Double = frm_n_daN
    Public Const frm_mpa_daN8cm2 As Double = 1 / frm_daN8cm2_mpa
    '
    Public Const frm_daN8cm2_mn8m2 As Double = frm_daN8cm2_mpa
    Public Const frm_mn8m2_daN8cm2 As Double = 1 / frm_daN8cm2_mn8m2

    Public Const frm_daN8cm2_atm As Double = 0.9869221395685581
    Public Const frm_atm_daN8cm2 As Double = 1.0132511572160687


    Public Const frm_daN8cm2_lbf8in2 As Double = 14.503423697185074
    Public Const frm_lbf8in2_daN8cm2 As Double = 0.06894923715109329

    Public Const frm_daN8cm2_lbf8ft2 As Double = 2088.5433863755716
    Public Const frm_lbf8ft2_daN8cm2 As Double = 0.0004788025982717964

    Public Const frm_daN8cm2_klbf8ft2 As Double = 2.088543386375572
    Public Const frm_klbf8ft2_daN8cm2 As Double = 0.47880259827179633

    ''' <summary>
    ''' 10000000000 lowers spessore by 10; its reciprocal, 1e-10, is below FR1_NULLO and leaves
    ''' spessore untouched.
    ''' </summary>
    Public Const frm_daN8cm2_dyn8m2 As Double = 10000000000
    Public Const frm_dyn8m2_daN8cm2 As Double = 1 / frm_daN8cm2_dyn8m2

    ' ****************************************
    ' *
    ' * NUOVE UDM su richiesta
    ' *
    ' ****************************************
    Public Const frm_kgf8m3_kgf8cm3 As Double = 1 / 1000000
    Public Const frm_gf8cm3_kgf8cm3 As Double = 1 / 1000
    ''' <summary>
    ''' 0.000000001 is below FR1_NULLO, so this conversion, like frm_kgf8m3_kgf8cm3 (1e-6, caught by
    ''' the strict test), scales the value without adjusting spessore.
    ''' </summary>
    Public Const frm_gf8m3_kgf8cm3 As Double = 0.000000001
    Public Const frm_tf8cm3_kgf8cm3 As Double = 1000
    Public Const frm_tf8m3_kgf8cm3 As Double = 0.001

    Public Const frm_n8cm3_kgf8cm3 As Double = frm_n_kgf
    Public Const frm_n8m3_kgf8cm3 As Double = 1.0197162129779283E-07
    Public Const frm_kn8cm3_kgf8cm3 As Double = frm_kn_kgf
    Public Const frm_kn8m3_kgf8cm3 As Double = 0.00010197162129779283
    Public Const frm_mn8cm3_kgf8cm3 As Double = frm_mn_kgf
    Public Const frm_mn8m3_kgf8cm3 As Double = frm_n_kgf
    Public Const frm_lbf8in3_kgf8cm3 As Double = 0.027679905
    Public Const frm_lbf8ft3_kgf8cm3 As Double = 0.000016018463

    ''' <summary>
    ''' Reverse direction of the block above. Entries are literals, aliases of force constants, or a
    ''' product; only frm_kgf8cm3_tf8cm3 is written as 1 / its partner.
    ''' </summary>
    Public Const frm_kgf8cm3_kgf8m3 As Double = 1000000
    Public Const frm_kgf8cm3_gf8cm3 As Double = 1000
    ''' <summary>
    ''' Product of the volume and force factors: 1000000 * 1000 = 1e9, so spessore drops by 9 in
    ''' format_convertiunitadastringa.
    ''' </summary>
    Public Const frm_kgf8cm3_gf8m3 As Double = frm_kgf8cm3_kgf8m3 * frm_kgf_gf
    Public Const frm_kgf8cm3_tf8cm3 As Double = 1 / frm_tf8cm3_kgf8cm3
    Public Const frm_kgf8cm3_tf8m3 As Double = 1000
    Public Const frm_kgf8cm3_n8cm3 As Double = frm_gg
    Public Const frm_kgf8cm3_n8m3 As Double = 9806650
    Public Const frm_kgf8cm3_kn8cm3 As Double = frm_kgf_kn
    Public Const frm_kgf8cm3_kn8m3 As Double = 9806.65
    Public Const frm_kgf8cm3_mn8cm3 As Double = frm_kgf_mn
    Public Const frm_kgf8cm3_mn8m3 As Double = frm_gg
    Public Const frm_kgf8cm3_lbf8in3 As Double = 36.12729162184625
    Public Const frm_kgf8cm3_lbf8ft3 As Double = 62427.96203356089


    '-------------- daN/m3 e le altre  ----------------------------
    Public Const frm_daN8m3_daN8cm3 As Double = 1 / frm_m3_cm3
    Public Const frm_gf8cm3_daN8cm3 As Double = 0.000980665
    Public Const frm_gf8m3_daN8cm3 As Double = 9.806650000000001E-10
    Public Const frm_tf8cm3_daN8cm3 As Double = frm_tf_daN
    Public Const frm_tf8m3_daN8cm3 As Double = 0.000980665
    Public Const frm_n8cm3_daN8cm3 As Double = 1 / frm_daN_n
    Public Const frm_n8m3_daN8cm3 As Double = 1.0000000000000001E-07
    Public Const frm_kn8cm3_daN8cm3 As Double = 1 / frm_daN_kn
    ''' <summary>
    ''' Evaluated left to right: (1 / 0.01) / 1000000 = 100 / 1e6 = 1e-4.
    ''' </summary>
    Public Const frm_kn8m3_daN8cm3 As Double = 1 / frm_daN_kn / frm_m3_cm3
    Public Const frm_mn8cm3_daN8cm3 As Double = 100000
    Public Const frm_mn8m3_daN8cm3 As Double = 0.1
    Public Const frm_lbf8in3_daN8cm3 As Double = 0.027144714036825
    Public Const frm_lbf8ft3_daN8cm3 As Double = 0.000015708746017895

    Public Const frm_daN8cm3_daN8m3 As Double = frm_m3_cm3
    Public Const frm_daN8cm3_gf8cm3 As Double = frm_daN_gf
    Public Const frm_daN8cm3_gf8m3 As Double = 1019716212.9779283
    Public Const frm_daN8cm3_tf8cm3 As Double = frm_daN_tf
    Public Const frm_daN8cm3_tf8m3 As Double = 1019.7162129779282
    Public Const frm_daN8cm3_n8cm3 As Double = frm_daN_n
    Public Const frm_daN8cm3_n8m3 As Double = 10000000
    Public Const frm_daN8cm3_kn8cm3 As Double = 1 / frm_kn_daN
    ''' <summary>
    ''' The parentheses make this 1 / (100 / 1e6) = 1e4, the inverse of frm_kn8m3_daN8cm3.
    ''' </summary>
    Public Const frm_daN8cm3_kn8m3 As Double = 1 / (frm_kn_daN / frm_m3_cm3)
    Public Const frm_daN8cm3_mn8cm3 As Double = 1 / frm_mn_daN
    Public Const frm_daN8cm3_mn8m3 As Double = 10
    Public Const frm_daN8cm3_lbf8in3 As Double = 36.83958499777829
    Public Const frm_daN8cm3_lbf8ft3 As Double = 63658.805028792594

    '
    Public Const frm_kgf8cm3_daN8cm3 As Double = frm_kgf_daN
    Public Const frm_daN8cm3_kgf8cm3 As Double = frm_daN_kgf
    Public Const frm_kgf8m3_daN8cm3 As Double = 9.806649999999999E-07
    Public Const frm_daN8cm3_kgf8m3 As Double = 1019716.2129779282

    '---------------------------------------------
    Public Const frm_W8mK_W8cmK As Double = frm_cm_m
    ''' <summary>
    ''' Equal to frm_cm_m (0.01); the reciprocal on the next line evaluates to 100.
    ''' </summary>
    Public Const frm_W8cmK_W8mK As Double = 1 / frm_W8mK_W8cmK

    ''' <summary>
    ''' (CU_x_y) in operazioni: multiplies valore by the factor frm_x_y of this module (for example
    ''' (CU_cm_m) by frm_cm_m) and moves the decimals by its power of ten, as formatta2_ does for
    ''' its multiplier. An unknown unit leaves valore as it is.
    ''' </summary>
    Sub format_convertiunitadastringa(ByRef valore As Double, ByVal operazioni As String, ByRef spessore As Integer)
        ' LCase together with CompareMethod.Text makes the search case-insensitive. x is the
        ' 1-based start of the first "(cu_" and 0 when it is absent; only this first token is ever
        ' applied.
        Dim x As Integer = InStr(1, LCase(operazioni), "(cu_", CompareMethod.Text)
        ' Searches for the first ")" after the four characters of "(cu_". With "(CU_cm_m)" x is 1
        ' and y is 9.
        Dim y As Integer = InStr(x + 4, operazioni, ")")
        ' A missing marker returns valore and spessore untouched. When x is 0 the search above
        ' starts at position 4, but this test exits either way.
        If x < 1 Or y < 1 Then Exit Sub
        ' Mid takes the y - x - 4 characters between prefix and ")" (4 characters, cm_m, in the
        ' example) and prepends frm_. IgnoreCase lets (CU_CM_M) match frm_cm_m, and VB names
        ' cannot differ only by case, so no two constants collide. The Public flag keeps FR1_NULLO
        ' out of reach. "(cu_)" yields just frm_, which is no field, so the next line exits.
        Dim f As Reflection.FieldInfo = GetType(formatta).GetField("frm_" & Mid(operazioni, x + 4, y - x - 4), Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.IgnoreCase)
        If f Is Nothing Then Exit Sub
        ' The constants are static literal fields, so GetValue with no target object returns the
        ' declared value.
        Dim fattore As Double = CDbl(f.GetValue(Nothing))
        valore = valore * fattore
        ' Subtracts the factor's rounded decimal order, shifted by 0.19897. frm_cm_m (0.01) gives
        ' -2.199, which rounds to -2, so spessore grows by 2. frm_kgf_n (9.80665) gives 0.792,
        ' which rounds to 1, so it drops by 1. 2.54 gives 0.206 and leaves it alone. 4.9 gives
        ' 0.491 and rounds to 0, while 5.1 gives 0.509 and rounds to 1. Math.Round uses banker's
        ' rounding at exact halves.
        If Math.Abs(fattore) > FR1_NULLO Then spessore = spessore - CInt(Math.Round((Math.Log(Math.Abs(fattore)) / Math.Log(10)) - 0.19897))
    End Sub

End Module

End Namespace
