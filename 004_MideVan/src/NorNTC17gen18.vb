' Holds a set of structural design values for concrete, reinforcing bars and structural steel,
' plus display names for topographic and subsoil categories. It also exposes one shared instance
' of each of a series of table classes. Stresses are in daN/cm2, unit weights in daN/cm3 and
' strains in percent: an epsilon of 0.35 means 0.35 %. Class-based functions first map an enum to
' a base value, such as Rck or fyk, then hand it to overloads that take a plain Double, and the
' tensile, modulus and strain formulas call ClsFck and ClsFcm. Formulas written for N/mm2 scale
' their input by 0.1 and their result by 10.
Partial Public Module NorNTC17gen18
    ''' <summary>
    ''' Each table object is created once when the module is first used, and the read-only property
    ''' returns that same instance on every call, so any state inside a table is shared by all
    ''' callers.
    ''' </summary>
    Private ReadOnly m_tab_cap2p5pi As New TabellaCap2p5pI
    Public ReadOnly Property TabCap2p5pI As TabellaCap2p5pI
        Get
            Return m_tab_cap2p5pi
        End Get
    End Property

    Private ReadOnly m_tab_cap4p1piv As New TabellaCap4p1pIV
    Public ReadOnly Property TabCap4p1pIV As TabellaCap4p1pIV
        Get
            Return m_tab_cap4p1piv
        End Get
    End Property

    Private ReadOnly m_tab_cap6p2pi As New TabellaCap6p2pI
    Public ReadOnly Property TabCap6p2pI As TabellaCap6p2pI
        Get
            Return m_tab_cap6p2pi
        End Get
    End Property

    Private ReadOnly m_tab_cap6p2pii As New TabellaCap6p2pII
    Public ReadOnly Property TabCap6p2pII As TabellaCap6p2pII
        Get
            Return m_tab_cap6p2pii
        End Get
    End Property

    Private ReadOnly m_tab_cap6p2piii As New TabellaCap6p2pIII
    Public ReadOnly Property TabCap6p2pIII As TabellaCap6p2pIII
        Get
            Return m_tab_cap6p2piii
        End Get
    End Property

    ''' <summary>
    ''' The type comes from NorNTC14gen08, but this module still builds and holds its own instance.
    ''' </summary>
    Private ReadOnly m_tab_cap6p2piv As New NorNTC14gen08.TabellaCap6p2pIV
    Public ReadOnly Property TabCap6p2pIV As NorNTC14gen08.TabellaCap6p2pIV
        Get
            Return m_tab_cap6p2piv
        End Get
    End Property

    Private ReadOnly m_tab_cap6p4pi As New TabellaCap6p4pI
    Public ReadOnly Property TabCap6p4pI As TabellaCap6p4pI
        Get
            Return m_tab_cap6p4pi
        End Get
    End Property

    Private ReadOnly m_tab_cap6p4pii As New TabellaCap6p4pII
    Public ReadOnly Property TabCap6p4pII As TabellaCap6p4pII
        Get
            Return m_tab_cap6p4pii
        End Get
    End Property

    Private ReadOnly m_tab_cap6p4piii As New TabellaCap6p4pIII
    Public ReadOnly Property TabCap6p4pIII As TabellaCap6p4pIII
        Get
            Return m_tab_cap6p4piii
        End Get
    End Property

    Private ReadOnly m_tab_cap6p4piv As New TabellaCap6p4pIV
    Public ReadOnly Property TabCap6p4pIV As TabellaCap6p4pIV
        Get
            Return m_tab_cap6p4piv
        End Get
    End Property

    ''' <summary>
    ''' As with TabCap6p4pIV's neighbour above, the type is taken from NorNTC14gen08 while the
    ''' instance belongs to this module.
    ''' </summary>
    Private ReadOnly m_tab_cap6p4pv As New NorNTC14gen08.TabellaCap6p4pV
    Public ReadOnly Property TabCap6p4pV As NorNTC14gen08.TabellaCap6p4pV
        Get
            Return m_tab_cap6p4pv
        End Get
    End Property

    Private ReadOnly m_tab_cap6p4pvi As New TabellaCap6p4pVI
    Public ReadOnly Property TabCap6p4pVI As TabellaCap6p4pVI
        Get
            Return m_tab_cap6p4pvi
        End Get
    End Property

    Private ReadOnly m_tab_cap6p5pi As New TabellaCap6p5pI
    Public ReadOnly Property TabCap6p5pI As TabellaCap6p5pI
        Get
            Return m_tab_cap6p5pi
        End Get
    End Property

    Private ReadOnly m_tab_cap6p6pi As New TabellaCap6p6pI
    Public ReadOnly Property TabCap6p6pI As TabellaCap6p6pI
        Get
            Return m_tab_cap6p6pi
        End Get
    End Property

    Private ReadOnly m_tab_cap6p6pii As New TabellaCap6p6pII
    Public ReadOnly Property TabCap6p6pII As TabellaCap6p6pII
        Get
            Return m_tab_cap6p6pii
        End Get
    End Property

    Private ReadOnly m_tab_cap6p6piii As New TabellaCap6p6pIII
    Public ReadOnly Property TabCap6p6pIII As TabellaCap6p6pIII
        Get
            Return m_tab_cap6p6piii
        End Get
    End Property

    Private ReadOnly m_tab_cap7p11pii As New TabellaCap7p11pII
    Public ReadOnly Property TabCap7p11pII As TabellaCap7p11pII
        Get
            Return m_tab_cap7p11pii
        End Get
    End Property


    Private ReadOnly m_tab_cap7p11piii As New TabellaCap7p11pIII
    Public ReadOnly Property TabCap7p11pIII As TabellaCap7p11pIII
        Get
            Return m_tab_cap7p11piii
        End Get
    End Property


    '''<summary>
    ''' Nome della categoria
    '''</summary>
    Public Function NomeCategoria(ct As CategoriaTopografica) As String
        ' Any value outside T1 to T4 yields an empty string rather than an error, so callers must
        ' treat "" as "no category".
        Select Case ct
            Case CategoriaTopografica.T1
                Return "Categoria T1"
            Case CategoriaTopografica.T2
                Return "Categoria T2"
            Case CategoriaTopografica.T3
                Return "Categoria T3"
            Case CategoriaTopografica.T4
                Return "Categoria T4"
            Case Else
                Return String.Empty
        End Select
    End Function

    '''<summary>
    ''' Nome della categoria
    '''</summary>
    Public Function NomeCategoria(cs As CategoriaSottosuolo) As String
        ' Only A to E have a text; any other value falls to String.Empty.
        Select Case cs
            Case CategoriaSottosuolo.A
                Return "Categoria A"
            Case CategoriaSottosuolo.B 
                Return "Categoria B"
            Case CategoriaSottosuolo.C
                Return "Categoria C"
            Case CategoriaSottosuolo.D
                Return "Categoria D"
            Case CategoriaSottosuolo.E
                Return "Categoria E"
            Case Else
                Return String.Empty
        End Select
    End Function

#Region "/* ----- Calcestruzzo ----- */"

    ''' <summary>
    ''' Unit weight of concrete, in the same daN/cm3 unit as BarPesoVol, so 0.0025 daN/cm3
    ''' corresponds to 2500 kg/m3.
    ''' </summary>
    Public ReadOnly Property ClsPesoVol As Double
        Get
            Return 0.0025
        End Get
    End Property

    '''<summary>
    ''' Nome della classe del cls normalizzato
    '''</summary>
    Public Function ClsNome(pcla As ClasseCLS) As String
        ' Personalizzato gets a fixed label, and any value not listed gives an empty string.
        Select Case pcla
            Case ClasseCLS.C_8_10 : Return "C8/10"
            Case ClasseCLS.C_12_15 : Return "C12/15"
            Case ClasseCLS.C_16_20 : Return "C16/20"
            Case ClasseCLS.C_20_25 : Return "C20/25"
            Case ClasseCLS.C_25_30 : Return "C25/30"
            Case ClasseCLS.C_28_35 : Return "C28/35"
            Case ClasseCLS.C_30_37 : Return "C30/37"
            Case ClasseCLS.C_32_40 : Return "C32/40"
            Case ClasseCLS.C_35_45 : Return "C35/45"
            Case ClasseCLS.C_40_50 : Return "C40/50"
            Case ClasseCLS.C_45_55 : Return "C45/55"
            Case ClasseCLS.C_50_60 : Return "C50/60"
            Case ClasseCLS.C_55_67 : Return "C55/67"
            Case ClasseCLS.C_60_75 : Return "C60/75"
            Case ClasseCLS.C_70_85 : Return "C70/85"
            Case ClasseCLS.C_80_95 : Return "C80/95"
            Case ClasseCLS.C_90_105 : Return "C90/105"
            Case ClasseCLS.Personalizzato : Return "Personalizzato"
            Case Else : Return String.Empty
        End Select
    End Function

    '''<summary>
    ''' Resistenza caratteristica a compressione fck
    '''</summary>
    Public Function ClsFck(pcla As ClasseCLS) As Double
        ' Goes through the cube strength: C25/30 gives Rck 300, then fck = 0.83 * 300 = 249
        ' daN/cm2; Personalizzato and unknown classes give Rck 0 and therefore fck 0.
        Dim rck As Double = ClsRck(pcla)
        Return ClsFck(rck)
    End Function

    '''<summary>
    ''' Resistenza caratteristica a compressione fck
    '''</summary>
    Public Function ClsFck(Rck As Double) As Double
        ' Inverse of ClsRck(Double); the 0.83 factor must stay identical in both, or a round trip
        ' fck to Rck to fck drifts.
        Return 0.83 * Rck
    End Function


    '''<summary>
    ''' Resistenza media f_cm
    '''</summary>
    Public Function ClsFcm(fck As Double) As Double
        ' Adds 80 daN/cm2 (8 N/mm2) to fck, for example 249 gives 329; ClsFctm and ClsEcm rely on
        ' this offset.
        Return fck + 80.0
    End Function

    '''<summary>
    ''' Resistenza cubica nominale Rck
    '''</summary>
    Public Function ClsRck(pcla As ClasseCLS) As Double
        ' Values are in daN/cm2, ten times the second number of the class name (C20/25 gives 250).
        ' Personalizzato and unknown classes return 0, which propagates as zero strength through
        ' ClsFck.
        Select Case pcla
            Case ClasseCLS.C_8_10 : Return 100
            Case ClasseCLS.C_12_15 : Return 150
            Case ClasseCLS.C_16_20 : Return 200
            Case ClasseCLS.C_20_25 : Return 250
            Case ClasseCLS.C_25_30 : Return 300
            Case ClasseCLS.C_28_35 : Return 350
            Case ClasseCLS.C_30_37 : Return 370
            Case ClasseCLS.C_32_40 : Return 400
            Case ClasseCLS.C_35_45 : Return 450
            Case ClasseCLS.C_40_50 : Return 500
            Case ClasseCLS.C_45_55 : Return 550
            Case ClasseCLS.C_50_60 : Return 600
            Case ClasseCLS.C_55_67 : Return 670
            Case ClasseCLS.C_60_75 : Return 750
            Case ClasseCLS.C_70_85 : Return 850
            Case ClasseCLS.C_80_95 : Return 950
            Case ClasseCLS.C_90_105 : Return 1050
            Case Else : Return 0
        End Select
    End Function

    '''<summary>
    ''' Resistenza cubica nominale Rck
    '''</summary>
    Public Function ClsRck(fck As Double) As Double
        ' Exact inverse of ClsFck(Double): 249 / 0.83 = 300.
        Return fck / 0.83
    End Function

    '''<summary>
    ''' Coefficiente parziale di sicurezza gamma_c del calcestruzzo
    '''</summary>
    Public ReadOnly Property ClsGammac As Double
        Get
            ' Default used by the one-argument ClsFcd.
            Return 1.5
        End Get
    End Property

    '''<summary>
    ''' Coefficiente alfa_cc del calcestruzzo per resistenza a mesi
    '''</summary>
    Public ReadOnly Property ClsAlfacc() As Double
        Get
            ' Default used by the one- and two-argument ClsFcd overloads.
            Return 0.85
        End Get
    End Property

    '''<summary>
    ''' Resistenza di calcolo per stato limite ultimo del calcestruzzo
    '''</summary>
    Public Function ClsFcd(fck As Double) As Double
        ' With the defaults, fck 249 gives 0.85 * 249 / 1.5 = 141.1 daN/cm2.
        Return ClsFcd(fck, ClsGammac, ClsAlfacc)
    End Function
    '''<summary>
    ''' Resistenza di calcolo per stato limite ultimo del calcestruzzo
    '''</summary>
    Public Function ClsFcd(fck As Double, gammac As Double) As Double
        Return ClsFcd(fck, gammac, ClsAlfacc)
    End Function
    '''<summary>
    ''' Resistenza di calcolo per stato limite ultimo del calcestruzzo
    '''</summary>
    Public Function ClsFcd(fck As Double, gammac As Double, acc As Double) As Double
        ' No check on gammac: zero gives infinity.
        Return acc * fck / gammac
    End Function


    '''<summary>
    ''' Resistenza media a Trazione f_ctm
    '''</summary>
    Public Function ClsFctm(fck As Double) As Double
        ' Splits at class C50/60: at or below it, fctm grows as fck^(2/3); above it, a logarithm
        ' of fcm is used. The work is done in N/mm2 and converted back.
        Dim ris As Double = 0.0
        ' Converts daN/cm2 to N/mm2, so the comparison below also scales the limit by 0.1 (498
        ' becomes 49.8).
        fck *= 0.1
        If (fck <= ClsFck(ClasseCLS.C_50_60) * 0.1) Then
            ' Example: fck 249 daN/cm2 gives 24.9 N/mm2, 0.3 * 24.9^(2/3) = 2.558, returned as
            ' 25.58 daN/cm2.
            ris = 0.3 * (fck ^ (2.0 / 3.0))
        Else
            ' fck is rescaled to daN/cm2 before ClsFcm because that function adds 80 in daN/cm2;
            ' the result comes back in N/mm2. Example fck 622.5 daN/cm2: fcm = 70.25 N/mm2, 2.12 *
            ' ln(1 + 7.025) = 4.415, returned as 44.15.
            Dim fcm As Double = ClsFcm(fck * 10.0) * 0.1
            ris = 2.12 * Math.Log(1.0 + fcm / 10.0)
        End If
        Return ris * 10.0
    End Function

    '''<summary>
    ''' Resistenza caratteristica a Trazione f_ctk
    '''</summary>
    Public Function ClsFctk(fck As Double) As Double
        ' Takes 70 % of the mean: 25.58 gives 17.91 daN/cm2 for fck 249.
        Return 0.7 * ClsFctm(fck)
    End Function

    '''<summary>
    ''' Modulo Elastico tra calcestruzzo di classe diversa
    '''</summary>
    Public Function ClsEcm(fck As Double) As Double
        ' Adds 80 to fck in daN/cm2, then converts to N/mm2 for the power law and multiplies the
        ' result by 10. Example fck 249: fcm 32.9 N/mm2, 22000 * 3.29^0.3 = 31447 N/mm2, returned
        ' as about 314470 daN/cm2.
        Dim fcm As Double = ClsFcm(fck)
        fcm *= 0.1
        Dim ris As Double = 22000.0 * ((fcm / 10) ^ 0.3)
        Return ris * 10.0
    End Function

    '''<summary>
    ''' Coefficiente di Poisson per calcestruzzo non fessurato
    '''</summary>
    Public ReadOnly Property ClsNuInt As Double
        Get
            Return 0.2
        End Get
    End Property

    '''<summary>
    ''' Coefficiente di Poisson per calcestruzzo fessurato
    '''</summary>
    Public ReadOnly Property ClsNuFes As Double
        Get
            ' Passed to ClsG as the Poisson ratio for cracked concrete; ClsG then divides E by 2.
            Return 0.0
        End Get
    End Property

    '''<summary>
    ''' Modulo di elasticità tagliante G
    '''</summary>
    Public Function ClsG(modE As Double, coeNu As Double) As Double
        ' A negative Poisson ratio is replaced by 0.2. Passing ClsNuFes (0.0) therefore
        ' gives G = E / 2, while ClsNuInt gives G = E / 2.4.
        If coeNu < 0.0 Then coeNu = 0.2
        ' Example: E 314470 daN/cm2 with ClsNuInt (0.2) gives G = 131029 daN/cm2.
        Return modE / (2.0 * (1.0 + coeNu))
    End Function

    '''<summary>
    ''' Resistenza f_ctd per stato limite ultimo del calcestruzzo
    '''</summary>
    Public Function ClsFctd(fctk As Double, gammac As Double) As Double
        ' Divides the characteristic tensile strength, normally from ClsFctk, by gammac: 17.91 /
        ' 1.5 = 11.94 daN/cm2.
        Return fctk / gammac
    End Function
    
    '''<summary>
    ''' Resistenza f_bk per stato limite ultimo del calcestruzzo
    '''</summary>
    Public Function ClsFbk(fctk As Double, eta1 As Double, eta2 As Double) As Double
        ' Bond strength before the safety factor; with eta1 = eta2 = 1 and fctk 17.91 it gives
        ' 40.29 daN/cm2.
        Return 2.25 * eta1 * eta2 * fctk
    End Function

    '''<summary>
    ''' Resistenza f_bd per stato limite ultimo della aderenza calcestruzzo-acciaio
    '''</summary>
    Public Function ClsFbd(fctk As Double, eta1 As Double, eta2 As Double, gammac As Double) As Double
        ' Same product as ClsFbk divided by gammac, so 40.29 / 1.5 = 26.86 daN/cm2; the two must
        ' keep the same 2.25 factor.
        Return 2.25 * eta1 * eta2 * fctk / gammac
    End Function

    '''<summary>
    ''' Coefficiente epsilon_c2
    '''</summary>
    Public Function ClsEpsc2(fck As Double) As Double
        ' Up to the C50/60 fck (498 daN/cm2) a constant 0.2 % is used; above it the formula works
        ' in N/mm2.
        Dim lim As Double = ClsFck(ClasseCLS.C_50_60)
        If fck <= lim Then Return 0.2
        fck *= 0.1
        ' Math.Max keeps the base of the fractional power from going negative for fck between 49.8
        ' and 50 N/mm2, where a negative base would give NaN. Example fck 62.25 N/mm2: 0.2 +
        ' 0.0085 * 12.25^0.53 = 0.232 %.
        Return 0.2 + 0.0085 * (Math.Max(fck - 50.0, 0.0) ^ 0.53)
    End Function

    '''<summary>
    ''' Coefficiente epsilon_c3
    '''</summary>
    Public Function ClsEpsc3(fck As Double) As Double
        ' Constant 0.175 % up to fck 498 daN/cm2; above it the value rises linearly in N/mm2.
        Dim lim As Double = ClsFck(ClasseCLS.C_50_60)
        If fck <= lim Then Return 0.175
        fck *= 0.1
        ' Example fck 62.25 N/mm2: 0.175 + 0.055 * 12.25 / 40 = 0.192 %.
        Return 0.175 + 0.055 * (fck - 50.0) / 40.0
    End Function

    '''<summary>
    ''' Coefficiente epsilon_c4
    '''</summary>
    Public Function ClsEpsc4(fck As Double) As Double
        ' The unscaled fck is passed on because ClsEpscu does its own conversion to N/mm2.
        Dim lim As Double = ClsFck(ClasseCLS.C_50_60)
        If fck <= lim Then Return 0.07
        ' Example fck 622.5 daN/cm2: 0.2 * 0.2808 = 0.0562 %.
        Return 0.2 * ClsEpscu(fck)
    End Function

    '''<summary>
    ''' Coefficiente epsilon_cu = eps_cu
    '''</summary>
    Public Function ClsEpscu(fck As Double) As Double
        ' Three ranges: 0.35 % up to C50/60 (fck 498), 0.26 % from the C90/105 fck (871.5 daN/cm2)
        ' upward, and a fourth-power curve between them.
        Dim lim As Double = ClsFck(ClasseCLS.C_50_60)
        If fck <= lim Then Return 0.35
        Dim mxx As Double = ClsFck(ClasseCLS.C_90_105)
        If fck >= mxx Then Return 0.26
        fck *= 0.1
        ' Example fck 622.5 daN/cm2 becomes 62.25 N/mm2: (27.75 / 100)^4 = 0.00593, times 3.5 is
        ' 0.0208, giving 0.2808 %.
        Return 0.26 + 3.5 * (((90.0 - fck) / 100.0) ^ 4.0)
    End Function

#End Region
#Region "/* ----- Barre ----- */"

    '''<summary>
    ''' Nome della classe delle barre  B450A
    '''</summary>
    Public Function BarNome(pcla As ClasseBar) As String
        ' Any class outside the listed three returns an empty string.
        Select Case pcla
            Case ClasseBar.B450A : Return "B450A"
            Case ClasseBar.B450C : Return "B450C"
            Case ClasseBar.Personalizzato : Return "Personalizzato"
            Case Else : Return String.Empty
        End Select
    End Function

    '''<summary>
    ''' Peso specifico delle barre in daN/cm3
    '''</summary>
    Public ReadOnly Property BarPesoVol As Double
        Get
            ' Same value as AccPesoVol; the two are kept as separate properties.
            Return 0.00785
        End Get
    End Property

    '''<summary>
    ''' Tensione caratteristica di snervamento f_yk delle barre in daN/cm2
    '''</summary>
    Public Function BarFyk(pcla As ClasseBar) As Double
        ' Both listed classes share fyk 4500 daN/cm2; Personalizzato and unknown classes give 0,
        ' so BarFyd on them also yields 0.
        Select Case pcla
            Case ClasseBar.B450A, ClasseBar.B450C
                Return 4500
            Case Else
                Return 0.0
        End Select
    End Function

    '''<summary>
    ''' Coefficiente gamma_s
    '''</summary>
    Public ReadOnly Property BarGammas As Double
        Get
            ' Partial factor used by callers of BarFyd and BarFtd; those functions do not read it
            ' themselves.
            Return 1.15
        End Get
    End Property

    '''<summary>
    ''' Tensione f_yd di progetto da snervamento
    '''</summary>
    Public Function BarFyd(fyk As Double, gammas As Double) As Double
        ' Example: 4500 / 1.15 = 3913 daN/cm2.
        Return fyk / gammas
    End Function

    '''<summary>
    ''' Tensione f_td di progetto da rottura
    '''</summary>
    Public Function BarFtd(ftk As Double, gammas As Double) As Double
        ' Divides whatever tensile strength is passed, usually the result of BarFtk.
        Return ftk / gammas
    End Function

    '''<summary>
    ''' Tensione f_tk caratteristica a Rottura
    '''</summary>
    Public Function BarFtk(fyk As Double, ftfyk As Double, pcla As ClasseBar) As Double
        ' Starts from the given ftk/fyk ratio and then clamps it by class. B450A only gets a floor
        ' of 1.05 * fyk. B450C is limited to between 1.15 and 1.35 * fyk. Other classes keep the
        ' raw product. Example: fyk 4500 with ratio 1.10 on B450C gives 4950, raised to 5175.
        Dim ris As Double = fyk * ftfyk
        Select Case pcla
            Case ClasseBar.B450A : ris = Math.Max(ris, fyk * 1.05)
            Case ClasseBar.B450C
                ' Min is applied before Max, so with both limits active the lower bound wins last.
                ris = Math.Min(ris, fyk * 1.35)
                ris = Math.Max(ris, fyk * 1.15)
            Case Else
        End Select
        Return ris
    End Function

    '''<summary>
    ''' Deformazione caratteristica epsilon_uk
    '''</summary>
    Public Function BarEpsuk(pcla As ClasseBar) As Double
        ' Percent values, so 7.5 means 7.5 %; Personalizzato and unknown classes give 0.
        Select Case pcla
            Case ClasseBar.B450A : Return 2.5
            Case ClasseBar.B450C : Return 7.5
            Case Else : Return 0.0
        End Select
    End Function

    '''<summary>
    ''' Deformazione epsilon_yd dello snervamento di progetto
    ''' fyd: tensione di snervamento di progetto
    ''' modEl: Modulo Elastico in daN/cm2
    '''</summary>
    Public Function BarEpsyd(fyd As Double, modEl As Double) As Double
        ' Multiplies by 100 to return a percent. Example: fyd 3913 daN/cm2 with E 2100000 daN/cm2
        ' gives 0.186 %.
        Return 100.0 * fyd / modEl
    End Function

    '''<summary>
    ''' Deformazione epsilon_ud ultima
    ''' pcla: Classe di acciaio da cui ricavare l'epsilon_uk caratteristico
    '''</summary>
    Public Function BarEpsud(pcla As ClasseBar) As Double
        ' Looks up epsilon_uk for the class and passes it to the Double overload, so B450C gives
        ' 0.9 * 7.5 = 6.75 %.
        Dim epsuk As Double = BarEpsuk(pcla)
        Return BarEpsud(epsuk)
    End Function

    '''<summary>
    ''' Deformazione epsilon_ud ultima
    ''' epsuk: Deformazione ultima caratteristica
    '''</summary>
    Public Function BarEpsud(epsuk As Double) As Double
        ' Takes 90 % of the characteristic value; B450A becomes 2.25 %.
        Return 0.9 * epsuk
    End Function

#End Region
#Region "/* ----- Acciaio ----- */"

    '''<summary>
    ''' Peso specifico dell'acciaio in daN/cm3
    '''</summary>
    Public ReadOnly Property AccPesoVol As Double
        Get
            Return 0.00785
        End Get
    End Property

    '''<summary>
    ''' Nome della classe dell'acciaio strutturale
    '''</summary>
    Public Function AccNome(pcla As ClasseAcc) As String
        ' Classes from UNI EN 10210-1 and UNI EN 10219-1 share identical display texts, so
        ' AccNomeNorma is needed to tell them apart.
        Select Case pcla
            Case ClasseAcc.UNI_EN_10025_2_S235 : Return "S 235"
            Case ClasseAcc.UNI_EN_10025_2_S275 : Return "S 275"
            Case ClasseAcc.UNI_EN_10025_2_S355 : Return "S 355"
            Case ClasseAcc.UNI_EN_10025_2_S450 : Return "S 450"
            Case ClasseAcc.UNI_EN_10025_3_S275NNL : Return "S 275 N/NL"
            Case ClasseAcc.UNI_EN_10025_3_S355NNL : Return "S 355 N/NL"
            Case ClasseAcc.UNI_EN_10025_3_S420NNL : Return "S 420 N/NL"
            Case ClasseAcc.UNI_EN_10025_3_S460NNL : Return "S 460 N/NL"
            Case ClasseAcc.UNI_EN_10025_4_S275MML : Return "S 275 M/ML"
            Case ClasseAcc.UNI_EN_10025_4_S355MML : Return "S 355 M/ML"
            Case ClasseAcc.UNI_EN_10025_4_S420MML : Return "S 420 M/ML"
            Case ClasseAcc.UNI_EN_10025_4_S460MML : Return "S 460 M/ML"
            Case ClasseAcc.UNI_EN_10025_4_S460QQLQL1 : Return "S 460 Q/QL/QL1"
            Case ClasseAcc.UNI_EN_10025_5_S235W : Return "S 235 W"
            Case ClasseAcc.UNI_EN_10025_5_S355W : Return "S 355 W"
            Case ClasseAcc.UNI_EN_10210_1_S235H : Return "S 235 H"
            Case ClasseAcc.UNI_EN_10210_1_S275H : Return "S 275 H"
            Case ClasseAcc.UNI_EN_10210_1_S355H : Return "S 355 H"
            Case ClasseAcc.UNI_EN_10210_1_S275NHNLH : Return "S 275 NH/NLH"
            Case ClasseAcc.UNI_EN_10210_1_S355NHNLH : Return "S 355 NH/NLH"
            Case ClasseAcc.UNI_EN_10210_1_S420NHNLH : Return "S 420 NH/NLH"
            Case ClasseAcc.UNI_EN_10210_1_S460NHNLH : Return "S 460 NH/NLH"
            Case ClasseAcc.UNI_EN_10219_1_S235H : Return "S 235 H"
            Case ClasseAcc.UNI_EN_10219_1_S275H : Return "S 275 H"
            Case ClasseAcc.UNI_EN_10219_1_S355H : Return "S 355 H"
            Case ClasseAcc.UNI_EN_10219_1_S275NHNLH : Return "S 275 NH/NLH"
            Case ClasseAcc.UNI_EN_10219_1_S355NHNLH : Return "S 355 NH/NLH"
            Case ClasseAcc.UNI_EN_10219_1_S275MHMLH : Return "S 275 MH/MLH"
            Case ClasseAcc.UNI_EN_10219_1_S355MHMLH : Return "S 355 MH/MLH"
            Case ClasseAcc.UNI_EN_10219_1_S420MHMLH : Return "S 420 MH/MLH"
            Case ClasseAcc.UNI_EN_10219_1_S460MHMLH : Return "S 460 MH/MLH"
            ' This text matches the 10210-1 counterpart ("NH/NLH").
            Case ClasseAcc.UNI_EN_10219_1_S460NHNLH : Return "S 460 NH/NLH"
            Case ClasseAcc.Personalizzato : Return "Personalizzato"
            Case Else : Return String.Empty
        End Select
    End Function

    '''<summary>
    ''' Norma di riferimento della classe dell'acciaio strutturale
    '''</summary>
    Public Function AccNomeNorma(pcla As ClasseAcc) As String
        ' Each class maps to the standard named in its enum member; Personalizzato gets its own
        ' label and unknown values an empty string.
        Select Case pcla
            Case ClasseAcc.UNI_EN_10025_2_S235 : Return "UNI EN 10025-2"
            Case ClasseAcc.UNI_EN_10025_2_S275 : Return "UNI EN 10025-2"
            Case ClasseAcc.UNI_EN_10025_2_S355 : Return "UNI EN 10025-2"
            Case ClasseAcc.UNI_EN_10025_2_S450 : Return "UNI EN 10025-2"
            Case ClasseAcc.UNI_EN_10025_3_S275NNL : Return "UNI EN 10025-3"
            Case ClasseAcc.UNI_EN_10025_3_S355NNL : Return "UNI EN 10025-3"
            Case ClasseAcc.UNI_EN_10025_3_S420NNL : Return "UNI EN 10025-3"
            Case ClasseAcc.UNI_EN_10025_3_S460NNL : Return "UNI EN 10025-3"
            Case ClasseAcc.UNI_EN_10025_4_S275MML : Return "UNI EN 10025-4"
            Case ClasseAcc.UNI_EN_10025_4_S355MML : Return "UNI EN 10025-4"
            Case ClasseAcc.UNI_EN_10025_4_S420MML : Return "UNI EN 10025-4"
            Case ClasseAcc.UNI_EN_10025_4_S460MML : Return "UNI EN 10025-4"
            Case ClasseAcc.UNI_EN_10025_4_S460QQLQL1 : Return "UNI EN 10025-4"
            Case ClasseAcc.UNI_EN_10025_5_S235W : Return "UNI EN 10025-5"
            Case ClasseAcc.UNI_EN_10025_5_S355W : Return "UNI EN 10025-5"
            Case ClasseAcc.UNI_EN_10210_1_S235H : Return "UNI EN 10210-1"
            Case ClasseAcc.UNI_EN_10210_1_S275H : Return "UNI EN 10210-1"
            Case ClasseAcc.UNI_EN_10210_1_S355H : Return "UNI EN 10210-1"
            Case ClasseAcc.UNI_EN_10210_1_S275NHNLH : Return "UNI EN 10210-1"
            Case ClasseAcc.UNI_EN_10210_1_S355NHNLH : Return "UNI EN 10210-1"
            Case ClasseAcc.UNI_EN_10210_1_S420NHNLH : Return "UNI EN 10210-1"
            Case ClasseAcc.UNI_EN_10210_1_S460NHNLH : Return "UNI EN 10210-1"
            Case ClasseAcc.UNI_EN_10219_1_S235H : Return "UNI EN 10219-1"
            Case ClasseAcc.UNI_EN_10219_1_S275H : Return "UNI EN 10219-1"
            Case ClasseAcc.UNI_EN_10219_1_S355H : Return "UNI EN 10219-1"
            Case ClasseAcc.UNI_EN_10219_1_S275NHNLH : Return "UNI EN 10219-1"
            Case ClasseAcc.UNI_EN_10219_1_S355NHNLH : Return "UNI EN 10219-1"
            Case ClasseAcc.UNI_EN_10219_1_S275MHMLH : Return "UNI EN 10219-1"
            Case ClasseAcc.UNI_EN_10219_1_S355MHMLH : Return "UNI EN 10219-1"
            Case ClasseAcc.UNI_EN_10219_1_S420MHMLH : Return "UNI EN 10219-1"
            Case ClasseAcc.UNI_EN_10219_1_S460MHMLH : Return "UNI EN 10219-1"
            Case ClasseAcc.UNI_EN_10219_1_S460NHNLH : Return "UNI EN 10219-1"
            Case ClasseAcc.Personalizzato : Return "Personalizzato"
            Case Else : Return String.Empty
        End Select
    End Function

    '''<summary>
    ''' Tipo di profilo dell'acciaio strutturale
    '''</summary>
    Public Function AccTipoProfilo(pcla As ClasseAcc) As TipoProfiloAcc
        ' Classes under UNI EN 10025 map to open sections, and those under UNI EN 10210-1 and
        ' 10219-1 to hollow sections.
        Select Case pcla
            Case ClasseAcc.UNI_EN_10025_2_S235 : Return TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.UNI_EN_10025_2_S275 : Return TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.UNI_EN_10025_2_S355 : Return TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.UNI_EN_10025_2_S450 : Return TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.UNI_EN_10025_3_S275NNL : Return TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.UNI_EN_10025_3_S355NNL : Return TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.UNI_EN_10025_3_S420NNL : Return TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.UNI_EN_10025_3_S460NNL : Return TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.UNI_EN_10025_4_S275MML : Return TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.UNI_EN_10025_4_S355MML : Return TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.UNI_EN_10025_4_S420MML : Return TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.UNI_EN_10025_4_S460MML : Return TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.UNI_EN_10025_4_S460QQLQL1 : Return TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.UNI_EN_10025_5_S235W : Return TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.UNI_EN_10025_5_S355W : Return TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.UNI_EN_10210_1_S235H : Return TipoProfiloAcc.SezioneCava
            Case ClasseAcc.UNI_EN_10210_1_S275H : Return TipoProfiloAcc.SezioneCava
            Case ClasseAcc.UNI_EN_10210_1_S355H : Return TipoProfiloAcc.SezioneCava
            Case ClasseAcc.UNI_EN_10210_1_S275NHNLH : Return TipoProfiloAcc.SezioneCava
            Case ClasseAcc.UNI_EN_10210_1_S355NHNLH : Return TipoProfiloAcc.SezioneCava
            Case ClasseAcc.UNI_EN_10210_1_S420NHNLH : Return TipoProfiloAcc.SezioneCava
            Case ClasseAcc.UNI_EN_10210_1_S460NHNLH : Return TipoProfiloAcc.SezioneCava
            Case ClasseAcc.UNI_EN_10219_1_S235H : Return TipoProfiloAcc.SezioneCava
            Case ClasseAcc.UNI_EN_10219_1_S275H : Return TipoProfiloAcc.SezioneCava
            Case ClasseAcc.UNI_EN_10219_1_S355H : Return TipoProfiloAcc.SezioneCava
            Case ClasseAcc.UNI_EN_10219_1_S275NHNLH : Return TipoProfiloAcc.SezioneCava
            Case ClasseAcc.UNI_EN_10219_1_S355NHNLH : Return TipoProfiloAcc.SezioneCava
            Case ClasseAcc.UNI_EN_10219_1_S275MHMLH : Return TipoProfiloAcc.SezioneCava
            Case ClasseAcc.UNI_EN_10219_1_S355MHMLH : Return TipoProfiloAcc.SezioneCava
            Case ClasseAcc.UNI_EN_10219_1_S420MHMLH : Return TipoProfiloAcc.SezioneCava
            Case ClasseAcc.UNI_EN_10219_1_S460MHMLH : Return TipoProfiloAcc.SezioneCava
            Case ClasseAcc.UNI_EN_10219_1_S460NHNLH : Return TipoProfiloAcc.SezioneCava
            ' Personalizzato and any unlisted value fall back to an open section rather than
            ' signalling an unknown type.
            Case ClasseAcc.Personalizzato : Return TipoProfiloAcc.SezioneAperta
            Case Else : Return TipoProfiloAcc.SezioneAperta
        End Select
    End Function


#End Region

End Module
