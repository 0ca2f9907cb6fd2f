' Supplies material properties and fixed constants for reinforced concrete, reinforcing bars and
' structural steel, as pure functions over the ClasseCLS, ClasseBar and ClasseAcc enumerations,
' plus a set of shared table objects. Stresses are in kg/cm2 throughout. Where a formula is
' defined in MPa, the code multiplies by 0.1 on entry and by 10 on exit, so it treats 1 MPa as 10
' kg/cm2. Concrete values form a chain: a class maps to Rck, Rck maps to fck by the factor 0.83,
' and fck then feeds fcm, fctm, Ecm, fcd and the strain limits. Rebar values chain the same way,
' from BarFyk through BarFtk and BarFyd to the percent strains. The only stored state is the table
' instances, which are created once and handed out by the Tab properties.
Partial Public Module NorNTC14gen08

#Region " Campi privati "

    ''' <summary>
    ''' Each table object is constructed once, when the module is first initialised. The following
    ''' fields work the same way, each read only through its matching property.
    ''' </summary>
    Private m_tab_cap2p5pi As New TabellaCap2p5pI
    Private m_tab_cap4p1piv As New TabellaCap4p1pIV
    Private m_tab_cap6p2pi As New TabellaCap6p2pI
    Private m_tab_cap6p2pii As New TabellaCap6p2pII
    Private m_tab_cap6p2piii As New TabellaCap6p2pIII
    Private m_tab_cap6p2piv As New TabellaCap6p2pIV
    Private m_tab_cap6p4pi As New TabellaCap6p4pI
    Private m_tab_cap6p4pii As New TabellaCap6p4pII
    Private m_tab_cap6p4piii As New TabellaCap6p4pIII
    Private m_tab_cap6p4piv As New TabellaCap6p4pIV
    Private m_tab_cap6p4pv As New TabellaCap6p4pV
    Private m_tab_cap6p4pvi As New TabellaCap6p4pVI
    Private m_tab_cap6p5pi As New TabellaCap6p5pI
    Private m_tab_cap6p6pi As New TabellaCap6p6pI
    Private m_tab_cap6p6pii As New TabellaCap6p6pII
    Private m_tab_cap6p6piii As New TabellaCap6p6pIII

#End Region

#Region " Cap.2.5.P - Tabelle di Tab.2.5.I "

    ''' <summary>
    ''' Returns the field created at initialisation rather than a new object, so every caller sees
    ''' the same instance; the other Tab properties behave identically.
    ''' </summary>
    Public ReadOnly Property TabCap2p5pI() As TabellaCap2p5pI
        Get
            Return m_tab_cap2p5pi
        End Get
    End Property

#End Region

#Region " Cap.4.1.P - Tabelle di Tab.4.1.IV "

    Public ReadOnly Property TabCap4p1pIV() As TabellaCap4p1pIV
        Get
            Return m_tab_cap4p1piv
        End Get
    End Property

#End Region

#Region " Cap.6.2.P - Tabelle di Tab.6.2.I "

    Public ReadOnly Property TabCap6p2pI() As TabellaCap6p2pI
        Get
            Return m_tab_cap6p2pi
        End Get
    End Property

#End Region

#Region " Cap.6.2.P - Tabelle di Tab.6.2.II "

    Public ReadOnly Property TabCap6p2pII() As TabellaCap6p2pII
        Get
            Return m_tab_cap6p2pii
        End Get
    End Property

#End Region

#Region " Cap.6.2.P - Tabelle di Tab.6.2.III "

    Public ReadOnly Property TabCap6p2pIII() As TabellaCap6p2pIII
        Get
            Return m_tab_cap6p2piii
        End Get
    End Property

#End Region

#Region " Cap.6.2.P - Tabelle di Tab.6.2.IV "

    Public ReadOnly Property TabCap6p2pIV() As TabellaCap6p2pIV
        Get
            Return m_tab_cap6p2piv
        End Get
    End Property

#End Region

#Region " Cap.6.4.P - Tabelle di Tab.6.4.I "

    Public ReadOnly Property TabCap6p4pI() As TabellaCap6p4pI
        Get
            Return m_tab_cap6p4pi
        End Get
    End Property

#End Region

#Region " Cap.6.4.P - Tabelle di Tab.6.4.II "

    Public ReadOnly Property TabCap6p4pII() As TabellaCap6p4pII
        Get
            Return m_tab_cap6p4pii
        End Get
    End Property

#End Region

#Region " Cap.6.4.P - Tabelle di Tab.6.4.III "

    Public ReadOnly Property TabCap6p4pIII() As TabellaCap6p4pIII
        Get
            Return m_tab_cap6p4piii
        End Get
    End Property

#End Region

#Region " Cap.6.4.P - Tabelle di Tab.6.4.IV "

    Public ReadOnly Property TabCap6p4pIV() As TabellaCap6p4pIV
        Get
            Return m_tab_cap6p4piv
        End Get
    End Property

#End Region

#Region " Cap.6.4.P - Tabelle di Tab.6.4.V "

    Public ReadOnly Property TabCap6p4pV() As TabellaCap6p4pV
        Get
            Return m_tab_cap6p4pv
        End Get
    End Property

#End Region

#Region " Cap.6.4.P - Tabelle di Tab.6.4.VI "

    Public ReadOnly Property TabCap6p4pVI() As TabellaCap6p4pVI
        Get
            Return m_tab_cap6p4pvi
        End Get
    End Property

#End Region

#Region " Cap.6.5.P - Tabelle di Tab.6.5.I "

    Public ReadOnly Property TabCap6p5pI() As TabellaCap6p5pI
        Get
            Return m_tab_cap6p5pi
        End Get
    End Property

#End Region

#Region " Cap.6.6.P - Tabelle di Tab.6.6.I "

    Public ReadOnly Property TabCap6p6pI() As TabellaCap6p6pI
        Get
            Return m_tab_cap6p6pi
        End Get
    End Property

#End Region

#Region " Cap.6.6.P - Tabelle di Tab.6.6.II "

    Public ReadOnly Property TabCap6p6pII() As TabellaCap6p6pII
        Get
            Return m_tab_cap6p6pii
        End Get
    End Property

#End Region

#Region " Cap.6.6.P - Tabelle di Tab.6.6.III "

    Public ReadOnly Property TabCap6p6pIII() As TabellaCap6p6pIII
        Get
            Return m_tab_cap6p6piii
        End Get
    End Property

#End Region

#Region " Categorie Topografiche "

    ''' <summary>
    ''' Nome della categoria
    ''' </summary>
    Public Function NomeCategoria(ct As CategoriaTopografica) As String
        ' Values outside T1 to T4 fall to Case Else and give an empty string, so an empty result
        ' marks an unmapped value.
        Select Case ct
            Case CategoriaTopografica.T1 : Return "Categoria T1"
            Case CategoriaTopografica.T2 : Return "Categoria T2"
            Case CategoriaTopografica.T3 : Return "Categoria T3"
            Case CategoriaTopografica.T4 : Return "Categoria T4"
            Case Else : Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Nome della categoria
    ''' </summary>
    Public Function NomeCategoria(cs As CategoriaSottosuolo) As String
        ' Overload chosen by argument type: a CategoriaSottosuolo lands here rather than in the
        ' topographic version; unmapped values give an empty string.
        Select Case cs
            Case CategoriaSottosuolo.A : Return "Categoria A"
            Case CategoriaSottosuolo.B : Return "Categoria B"
            Case CategoriaSottosuolo.C : Return "Categoria C"
            Case CategoriaSottosuolo.D : Return "Categoria D"
            Case CategoriaSottosuolo.E : Return "Categoria E"
            Case CategoriaSottosuolo.S1 : Return "Categoria S1"
            Case CategoriaSottosuolo.S2 : Return "Categoria S2"
            Case Else : Return String.Empty
        End Select
    End Function

#End Region

#Region " Materiali cls dell'NTC14 "

    ''' <summary>
    ''' Peso volumetrico del cls armato in kg/cm3
    ''' </summary>
    Public ReadOnly Property ClsPesoVol() As Double
        Get
            ' Density in kg/cm3, so 0.0025 corresponds to 2500 kg/m3; multiplying by a volume in
            ' cm3 gives a weight in kg.
            Return 0.0025
        End Get
    End Property


    ''' <summary>
    ''' Nome della classe del CLS, es.: C25/30
    ''' </summary>
    Public Function ClsNome(pcla As ClasseCLS) As String
        ' The label carries fck/Rck in MPa, which ClsRck restates in kg/cm2 (C25/30 gives 300).
        ' Personalizzato has a label here but no resistance in ClsRck.
        Select Case pcla
            Case ClasseCLS.C_8_10 : Return "C8/10"
            Case ClasseCLS.C_12_15 : Return "C12/15"
            Case ClasseCLS.C_16_20 : Return "C16/20"
            Case ClasseCLS.C_20_25 : Return "C20/25"
            Case ClasseCLS.C_25_30 : Return "C25/30"
            Case ClasseCLS.C_28_35 : Return "C28/35"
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

    ''' <summary>
    ''' Resistenza cilindrica caratteristica [kg/cm2]
    ''' </summary>
    Public Function ClsFck(pcla As ClasseCLS) As Double
        ' A class that ClsRck does not map, including Personalizzato, yields Rck 0 and therefore
        ' fck 0. Custom concrete must go through the Double overload with a user value.
        Dim rck As Double = ClsRck(pcla)
        Return ClsFck(rck)
    End Function

    ''' <summary>
    ''' Resistenza cilindrica caratteristica [kg/cm2]
    ''' </summary>
    Public Function ClsFck(rck As Double) As Double
        ' Example: Rck 300 kg/cm2 (C25/30) gives fck 0.83 * 300 = 249 kg/cm2; ClsRck(Double)
        ' inverts this exactly.
        Return 0.83 * rck
    End Function

    ''' <summary>
    ''' Resistenza cilindrica media a compressione uniassiale [kg/cm2]
    ''' </summary>
    Public Function ClsFcm(fck As Double) As Double
        ' The 80 kg/cm2 offset is 8 MPa under the module's conversion; fck 249 gives fcm 329
        ' kg/cm2.
        Return fck + 80.0
    End Function

    ''' <summary>
    ''' Resistenza cubica caratteristica [kg/cm2]
    ''' </summary>
    Public Function ClsRck(pcla As ClasseCLS) As Double
        ' Each value is ten times the second MPa figure of the class name (C55/67 gives 670);
        ' Personalizzato and unknown values return 0.
        Select Case pcla
            Case ClasseCLS.C_8_10 : Return 100.0
            Case ClasseCLS.C_12_15 : Return 150.0
            Case ClasseCLS.C_16_20 : Return 200.0
            Case ClasseCLS.C_20_25 : Return 250.0
            Case ClasseCLS.C_25_30 : Return 300.0
            Case ClasseCLS.C_28_35 : Return 350.0
            Case ClasseCLS.C_32_40 : Return 400.0
            Case ClasseCLS.C_35_45 : Return 450.0
            Case ClasseCLS.C_40_50 : Return 500.0
            Case ClasseCLS.C_45_55 : Return 550.0
            Case ClasseCLS.C_50_60 : Return 600.0
            Case ClasseCLS.C_55_67 : Return 670.0
            Case ClasseCLS.C_60_75 : Return 750.0
            Case ClasseCLS.C_70_85 : Return 850.0
            Case ClasseCLS.C_80_95 : Return 950.0
            Case ClasseCLS.C_90_105 : Return 1050.0
            Case Else : Return 0.0
        End Select
    End Function

    ''' <summary>
    ''' Resistenza cubica caratteristica [kg/cm2]
    ''' </summary>
    Public Function ClsRck(fck As Double) As Double
        ' Inverse of ClsFck(Double): 249 / 0.83 gives back 300, and fck 0 returns 0.
        Return fck / 0.83
    End Function

    ''' <summary>
    ''' Coefficiente parziale di sicurezza relativo al cls
    ''' </summary>
    Public ReadOnly Property ClsGammac() As Double
        Get
            ' Default factor taken by the one-argument ClsFcd overload.
            Return 1.5
        End Get
    End Property

    ''' <summary>
    ''' Coefficiente riduttivo per le resistenze di lunga durata
    ''' </summary>
    Public ReadOnly Property ClsAlfacc() As Double
        Get
            ' Default reduction used by the one- and two-argument ClsFcd overloads.
            Return 0.85
        End Get
    End Property

    ''' <summary>
    ''' Resistenza di progetto a compressione uniassiale [kg/cm2]
    ''' </summary>
    Public Function ClsFcd(fck As Double) As Double
        ' The overloads chain towards the three-argument form, filling any omitted value from
        ' ClsGammac and ClsAlfacc.
        Dim gammac As Double = ClsGammac
        Return ClsFcd(fck, gammac, ClsAlfacc)
    End Function

    ''' <summary>
    ''' Resistenza di progetto a compressione uniassiale [kg/cm2]
    ''' </summary>
    Public Function ClsFcd(fck As Double, gammac As Double) As Double
        Return ClsFcd(fck, gammac, ClsAlfacc)
    End Function

    ''' <summary>
    ''' Resistenza di progetto a compressione uniassiale [kg/cm2]
    ''' </summary>
    Public Function ClsFcd(fck As Double, gammac As Double, acc As Double) As Double
        ' Example: fck 249 with the defaults gives 0.85 * 249 / 1.5 ≈ 141.1 kg/cm2. A gammac of 0
        ' gives infinity by Double division instead of an exception.
        Return acc * fck / gammac
    End Function

    ''' <summary>
    ''' Resistenza media a trazione semplice [kg/cm2]
    ''' </summary>
    Public Function ClsFctm(fck As Double) As Double
        ' fck arrives in kg/cm2 and is reassigned to MPa here, so the threshold 50 below compares
        ' MPa (500 kg/cm2).
        fck *= 0.1
        Dim ris As Double = 0
        If (fck <= 50) Then
            ' Example: C25/30, fck 249 kg/cm2 = 24.9 MPa, gives 0.3 * 24.9^(2/3) ≈ 2.56 MPa,
            ' returned as about 25.6 kg/cm2.
            ris = 0.3 * fck ^ (2 / 3)
        Else
            ' fck is already in MPa here, so it is scaled back to kg/cm2 before ClsFcm adds its 80
            ' kg/cm2 offset, then converted to MPa again. For C55/67, fck 55.6 MPa gives fcm 63.6
            ' MPa and 2.12 * ln(7.36) ≈ 4.23 MPa.
            Dim fcm As Double = ClsFcm(fck * 10) * 0.1
            ris = 2.12 * Math.Log(1 + fcm / 10)
        End If
        ' Both branches produce MPa, so one conversion back to kg/cm2 serves either.
        Return ris * 10
    End Function

    ''' <summary>
    ''' Resistenza caratteristica a trazione semplice [kg/cm2]
    ''' </summary>
    Public Function ClsFctk(fck As Double) As Double
        ' fctm 25.6 kg/cm2 gives fctk about 17.9 kg/cm2.
        Return 0.7 * ClsFctm(fck)
    End Function

    ''' <summary>
    ''' Modulo di elasticità normale [kg/cm2]
    ''' </summary>
    Public Function ClsEcm(fck As Double) As Double
        ' Example: fck 249 gives fcm 329 kg/cm2 = 32.9 MPa, and 22000 * 3.29^0.3 ≈ 31450 MPa,
        ' returned as about 314500 kg/cm2.
        Dim fcm As Double = ClsFcm(fck) ' [kg/cm2]
        fcm *= 0.1 ' [Mpa]
        Dim ris As Double = 22000 * (fcm / 10) ^ 0.3
        Return ris * 10
    End Function

    ''' <summary>
    ''' Coefficiente di Poisson per il cls integro
    ''' </summary>
    Public ReadOnly Property ClsNuInt() As Double
        Get
            Return 0.2
        End Get
    End Property

    ''' <summary>
    ''' Coefficiente di Poisson per il cls fessurato
    ''' </summary>
    Public ReadOnly Property ClsNuFes() As Double
        Get
            Return 0.0
        End Get
    End Property

    ''' <summary>
    ''' Modulo di elasticità tangenziale
    ''' </summary>
    Public Function ClsG(modE As Double, coeNu As Double) As Double
        ' A negative Poisson ratio is replaced by ClsNuInt (0.2); ClsNuFes (0.0) gives E / 2.
        ' For example, modE 314400 with ClsNuInt gives 314400 / 2.4 = 131000.
        If (coeNu < 0) Then coeNu = ClsNuInt
        Return modE / (2 * (1 + coeNu))
    End Function

    ''' <summary>
    ''' Resistenza di progetto a trazione semplice
    ''' </summary>
    Public Function ClsFctd(fctk As Double, gammac As Double) As Double
        ' No default factor is applied here; the caller supplies gammac, e.g. fctk 17.9 / 1.5 ≈
        ' 11.9 kg/cm2.
        Return fctk / gammac
    End Function

    ''' <summary>
    ''' Resistenza di progetto ad aderenza
    ''' </summary>
    Public Function ClsFbk(fctk As Double) As Double
        ' No partial factor is applied, so ClsFbd(fctk, g) equals ClsFbk(fctk) / g; fctk 17.9
        ' gives 40.3 kg/cm2.
        Return 2.25 * fctk
    End Function

    ''' <summary>
    ''' Resistenza di progetto ad aderenza
    ''' </summary>
    Public Function ClsFbd(fctk As Double, gammac As Double) As Double
        ' With fctk 17.9 and gammac 1.5, 2.25 * 17.9 / 1.5 ≈ 26.9 kg/cm2.
        Return 2.25 * fctk / gammac
    End Function

    ''' <summary>
    ''' Deformazione per il raggiungimento della massima resistenza
    ''' </summary>
    Public Function ClsEpsc2(fck As Double) As Double
        ' The strain functions return percent, so 0.2 means 0.002. The 500 threshold is fck in
        ' kg/cm2 (50 MPa), and fck is converted for the MPa formula only above it.
        If (fck <= 500) Then Return 0.2 ' [%]
        fck = fck * 0.1 ' [Mpa]
        ' Example: fck 600 kg/cm2 = 60 MPa gives 0.2 + 0.0085 * 10^0.53 ≈ 0.229 %.
        Return 0.2 + 0.0085 * ((fck - 50) ^ 0.53)
    End Function

    ''' <summary>
    ''' Deformazione limite in condizioni di rottura
    ''' </summary>
    Public Function ClsEpsc3(fck As Double) As Double
        If (fck <= 500) Then Return 0.175 ' [%]
        fck = fck * 0.1 ' [Mpa]
        ' Linear growth above 50 MPa: fck 600 kg/cm2 gives 0.175 + 0.055 * 10 / 40 ≈ 0.189 %.
        Return 0.175 + 0.055 * (fck - 50) / 40
    End Function

    ''' <summary>
    ''' Deformazione corrispondente alla metà della tensione massima
    ''' </summary>
    Public Function ClsEpsc4(fck As Double) As Double
        If (fck <= 500) Then Return 0.07 ' [%]
        ' Above the threshold the value is tied to ClsEpscu, which receives fck still in kg/cm2 as
        ' it expects. fck 600 gives 0.2 * 0.288 ≈ 0.058 %.
        Return 0.2 * ClsEpscu(fck)
    End Function

    ''' <summary>
    ''' Deformazione ultima
    ''' </summary>
    Public Function ClsEpscu(fck As Double) As Double
        ' At fck 500 the formula below would give 0.26 + 3.5 * 0.4^4 ≈ 0.3496, so this constant
        ' meets it with almost no step.
        If (fck <= 500) Then Return 0.35 ' [%]
        ' At 90 MPa the formula term vanishes. Beyond it, (90 - fck) turns negative and its fourth
        ' power would make the curve rise again, so the value is held at 0.26 from fck 900 kg/cm2.
        If (fck >= 900) Then Return 0.26
        fck = fck * 0.1 ' [Mpa]
        ' Example: fck 600 kg/cm2 = 60 MPa gives 0.26 + 3.5 * 0.3^4 ≈ 0.288 %.
        Return 0.26 + 3.5 * (((90 - fck) / 100) ^ 4)
    End Function

    ''' <summary>
    ''' Tensione ammissibile di compressione
    ''' </summary>
    Public Function ClsTensAmm(rck As Double) As Double
        ' Linear in Rck, starting from 60 kg/cm2 at Rck 150; Rck 300 gives 60 + 150 / 4 = 97.5
        ' kg/cm2. Below Rck 150 the result drops under 60, and nothing clamps it.
        Return 60.0 + (rck - 150.0) / 4 ' [kg/cm2]
    End Function

    ''' <summary>
    ''' Tangential stress limit in kg/cm2, linear in Rck from 4 at Rck 150; Rck 300 gives 4 + 150 /
    ''' 75 = 6. ClsTauB is built on this value.
    ''' </summary>
    Public Function ClsTauC0(rck As Double) As Double
        Return 4 + (rck - 150.0) / 75.0 ' [kg/cm2]
    End Function

    ''' <summary>
    ''' Tensione tangenziale massima
    ''' </summary>
    Public Function ClsTauC1(rck As Double) As Double
        ' Rck 300 gives 14 + 150 / 35 ≈ 18.3 kg/cm2.
        Return 14 + (rck - 150.0) / 35.0 ' [kg/cm2]
    End Function

    ''' <summary>
    ''' Tensione tangenziale corrisp. all'apertura della fessura di 0.05mm
    ''' </summary>
    Public Function ClsTauB(rck As Double) As Double
        ' Three times ClsTauC0, so Rck 300 gives 18 kg/cm2.
        Return 3 * ClsTauC0(rck) ' [kg/cm2]
    End Function

#End Region

#Region " Materiali barre dell'NTC14 "

    ''' <summary>
    ''' Nome della classe delle Barre
    ''' </summary>
    Public Function BarNome(pcla As ClasseBar) As String
        ' Unmapped values give an empty string, as in the other naming functions.
        Select Case pcla
            Case ClasseBar.B450A : Return "B450A"
            Case ClasseBar.B450C : Return "B450C"
            Case ClasseBar.Personalizzato : Return "Personalizzato"
            Case Else : Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Peso volumetrico dell'acciaio in kg/cm3
    ''' </summary>
    Public ReadOnly Property BarPesoVol() As Double
        Get
            ' 0.00785 kg/cm3 corresponds to 7850 kg/m3, the same figure as AccPesoVol.
            Return 0.00785
        End Get
    End Property

    ''' <summary>
    ''' Tensione caratteristica di snervamento
    ''' </summary>
    Public Function BarFyk(pcla As ClasseBar) As Double
        ' Both B450 classes share 4500 kg/cm2 (450 MPa). Personalizzato and any other value give
        ' 0, so a custom bar needs a user-supplied fyk in the later functions.
        Select Case pcla
            Case ClasseBar.B450A, ClasseBar.B450C
                Return 4500.0
            Case Else
                Return 0.0
        End Select
    End Function

    ''' <summary>
    ''' Coefficiente parziale di sicurezza relativo all'acciaio
    ''' </summary>
    Public ReadOnly Property BarGammas() As Double
        Get
            ' No overload supplies this factor by default, so callers pass it to BarFyd and BarFtd
            ' explicitly.
            Return 1.15
        End Get
    End Property

    ''' <summary>
    ''' Tensione di progetto
    ''' </summary>
    Public Function BarFyd(fyk As Double, gammas As Double) As Double
        ' Example: 4500 / 1.15 ≈ 3913 kg/cm2.
        Return fyk / gammas
    End Function

    ''' <summary>
    ''' Tensione di progetto ultima
    ''' </summary>
    Public Function BarFtd(ftk As Double, gammas As Double) As Double
        Return ftk / gammas
    End Function

    ''' <summary>
    ''' Tensione caratteristica di rottura
    ''' </summary>
    Public Function BarFtk(fyk As Double, ftfyk As Double, pcla As ClasseBar) As Double

        ' ftfyk is a multiplier on fyk chosen by the caller; the class then clamps the product.
        Dim ris As Double = fyk * ftfyk

        Select Case pcla
            Case ClasseBar.B450A
                ' B450A has only a lower bound: with fyk 4500 the result is at least 4725, so
                ' ftfyk 1.0 yields 4725.
                ris = Math.Max(ris, fyk * 1.05)
            Case ClasseBar.B450C
                ' B450C is kept between 1.15 and 1.35 times fyk. With fyk 4500, ftfyk 1.10 gives
                ' 4950, which is raised to 5175, and 1.50 gives 6750, which is cut to 6075. Other
                ' classes keep the raw product.
                ris = Math.Min(ris, fyk * 1.35)
                ris = Math.Max(ris, fyk * 1.15)
        End Select

        Return ris
    End Function

    ''' <summary>
    ''' Allungamento a rottura per acciaio teso (%)
    ''' </summary>
    Public Function BarEpsuk(pcla As ClasseBar) As Double
        Select Case pcla
            ' Values are percent strains. Only the two named classes have one; others give 0,
            ' which BarEpsud passes through as 0.
            Case ClasseBar.B450A : Return 2.5
            Case ClasseBar.B450C : Return 7.5
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Deforazionio a snervamento per acciaio teso (%)
    ''' </summary>
    Public Function BarEpsyd(fyd As Double, modEl As Double) As Double
        ' Multiplying by 100 matches the percent units of the other strain functions. For example,
        ' fyd 3913 with modEl 2000000 kg/cm2 gives about 0.196 %; a modEl of 0 gives infinity by
        ' Double division.
        Return 100 * fyd / modEl
    End Function

    ''' <summary>
    ''' Allungamento ultimo per acciaio teso (%)
    ''' </summary>
    Public Function BarEpsud(pcla As ClasseBar) As Double
        ' Routes through BarEpsuk, so B450C gives 0.9 * 7.5 = 6.75 % and B450A gives 2.25 %.
        Dim epsuk As Double = BarEpsuk(pcla)
        Return BarEpsud(epsuk)
    End Function

    ''' <summary>
    ''' Allungamento ultimo per acciaio teso (%)
    ''' </summary>
    Public Function BarEpsud(epsuk As Double) As Double
        ' Also usable for custom bars, since it takes a user epsuk directly rather than a class.
        Return 0.9 * epsuk
    End Function

#End Region

#Region " Tensioni ammissibili per tensioni normali e tangenziali - Barre "

    ''' <summary>
    ''' Tensione ammissibile di trazione [kg/cm2]
    ''' </summary>
    Public Function BarTensAmm() As Double
        ' A fixed value, independent of bar class, in the same kg/cm2 units as ClsTensAmm.
        Return 2550.0
    End Function

#End Region

#Region " Materiali acciai per strutture metalliche "

    ''' <summary>
    ''' Peso volumetrico dell'acciaio strutturale [kg/cm3]
    ''' </summary>
    Public ReadOnly Property AccPesoVol() As Double
        Get
            ' Same density as BarPesoVol, 7850 kg/m3.
            Return 0.00785
        End Get
    End Property

    ''' <summary>
    ''' Nome della classe degli acciai
    ''' </summary>
    Public Function AccNome(pcla As ClasseAcc) As String
        ' Several classes share a label across standards (S 235 H appears for both 10210-1 and
        ' 10219-1), so the name alone does not identify a class. AccNomeNorma supplies the
        ' standard that tells them apart.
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
            Case ClasseAcc.Personalizzato : Return "Personalizzato"
            Case Else : Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Norma di riferimento della classe degli acciai
    ''' </summary>
    Public Function AccNomeNorma(pcla As ClasseAcc) As String
        ' Each standard string matches the middle of the enum name, e.g. UNI_EN_10025_2_S235 gives
        ' UNI EN 10025-2. Personalizzato returns its own label and unmapped values return an empty
        ' string.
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
            Case ClasseAcc.Personalizzato : Return "Personalizzato"
            Case Else : Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Tipo di profilo della classe degli acciai
    ''' </summary>
    Public Function AccTipoProfilo(pcla As ClasseAcc) As TipoProfiloAcc
        ' Classes from the 10025 parts map to SezioneAperta, and those from 10210-1 and 10219-1
        ' map to SezioneCava. Personalizzato and any unmapped value default to SezioneAperta
        ' rather than failing.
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
            Case ClasseAcc.Personalizzato : Return TipoProfiloAcc.SezioneAperta
            Case Else : Return TipoProfiloAcc.SezioneAperta
        End Select
    End Function

#End Region

End Module
