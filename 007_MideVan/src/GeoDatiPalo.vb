' Holds the input for one pile analysis (a pile, a stratigraphy and lists of SPT and CPT tests)
' and turns it into computed results through Calcola. Calcola validates the input, samples the
' stratigraphy at one plan point of the pile to get a vertical profile, and passes pile, profile,
' tests and options to a GeoDatiPaloValori instance. After that it builds GeoDatiPaloPortate from
' those values. Most accessors (the Qc, Pa, Qaac, Raat, St and Fal families) forward to that
' values object, while the ones returning GeoTerreno or GeoFluido resolve stored indices against
' the vertical profile. The averaging functions combine per-interval values over an index range,
' so their results reflect the state left by the last Calcola.
Imports MideVan.Geo
Imports MideVan.Cu
Imports MideVan.PatchPol

'*** ATTENZIONE!!! MODIFICARE ANCHE LA RELATIVA WYSIWYG DELLO STESSO TEMPLATE
'*** O NELLA WYSIWYG DEL TEMPLATE PRADRE LE MODIFICHE APPORTATE NON SARANNO PIĦ
'*** RICONOSCIUTE (SU BASE NOME)
#Region "TDATI_PALO"
''' <summary>
''' Serializable covers every field, so the vertical profile and the computed result objects are
''' saved together with the input pile, stratigraphy and tests.
''' </summary>
<Serializable()>
Public NotInheritable Class GeoDatiPalo
  Implements IErrAutoDiagnosi

  '*****************************************************
  '* dati memorizzati
  '*****************************************************
  '~ IGeoPalo  '@1
  Private m_pa              As IGeoPalo
  '~ IGeoStratigrafia '@1
  Private m_st              As IGeoStratigrafia
  '~ GeoProvaSPT*  '@4
  Private m_pspt            As List(Of IGeoProvaSPT)
  '~ GeoProvaCPT*  '@4
  Private m_pcpt            As List(Of IGeoProvaCPT)
  '~ Double 1.E-10 '@3
  Private m_dzeps           As Double
  '*****************************************************
  '* dati calcolati
  '*****************************************************
  Private m_so              As IGeoSondaggioVerticale
  ''' <summary>
  ''' Per-interval values read by nearly every accessor below; this instance is never replaced, only
  ''' refilled by Calcola or emptied by Svuota.
  ''' </summary>
  Private m_vpt             As GeoDatiPaloValori
  ''' <summary>
  ''' Replaced by a new instance built from m_vpt after each successful Calcola, and emptied in
  ''' place when a calculation fails.
  ''' </summary>
  Private m_pop             As GeoDatiPaloPortate
  ''' <summary>
  ''' Replaced by a fresh empty instance on each successful Calcola, so no curve survives a
  ''' recalculation.
  ''' </summary>
  Private m_cmb             As GeoDatiPaloCurvaDiMobilitazione

  '*****************************************************
  '* Public Interface
  '*****************************************************
  '-----------------------------------------------------------------------------------------------Costrutt
  Public Sub New(ByVal p As IGeoPalo, ByVal s As IGeoStratigrafia) ' @5
    ' A null pile or stratigraphy is accepted here; Controlla reports them, and Calcola refuses to
    ' run until both are set.
    m_pa = p
    m_st = s
    m_pspt = New List(Of IGeoProvaSPT)
    m_pcpt = New List(Of IGeoProvaCPT)
    ' Tolerance used by QcZAppr to reduce limit coordinates to plain numbers; Controlla rejects
    ' zero or negative values.
    m_dzeps = 1.0E-10

    ' No vertical profile exists until Calcola samples the stratigraphy, so every accessor that
    ' reads m_so needs a prior Calcola.
    m_so = Nothing
    ' Result objects start empty, so count properties can be read before any calculation.
    m_vpt = New GeoDatiPaloValori
    m_pop = New GeoDatiPaloPortate
    m_cmb = New GeoDatiPaloCurvaDiMobilitazione
  End Sub
  '-----------------------------------------------------------------------------------------------Palo
  Public Property Palo() As IGeoPalo
    Get
      Return m_pa
    End Get
    Set(ByVal value As IGeoPalo)
      ' Replacing the pile does not refresh any result; Calcola must run again for values to match
      ' the new pile.
      m_pa = value
    End Set
  End Property
  '-----------------------------------------------------------------------------------------------Strati
  Public Property Stratigrafia() As IGeoStratigrafia
    Get
      Return m_st
    End Get
    Set(ByVal value As IGeoStratigrafia)
      ' Replacing the stratigraphy leaves m_so as the old profile until the next Calcola.
      m_st = value
    End Set
  End Property
  '-----------------------------------------------------------------------------------------------ProvaSPT
  Public ReadOnly Property ProvaSPTNumero() As Integer
    Get
      Return m_pspt.Count
    End Get
  End Property
  ''' <summary>
  ''' Default property, so indexing the object directly returns an SPT test; indices follow List
  ''' rules, and an out-of-range index throws.
  ''' </summary>
  Default Public Property ProvaSPT(ByVal i As Integer) As IGeoProvaSPT
    Get
      Return m_pspt.Item(i)
    End Get
    Set(ByVal value As IGeoProvaSPT)
      m_pspt.Item(i) = value
    End Set
  End Property
  '-----------------------------------------------------------------------------------------------ProvaCPT
  Public ReadOnly Property ProvaCPTNumero() As Integer
    Get
      Return m_pcpt.Count
    End Get
  End Property
  ''' <summary>
  ''' Not a default property, so CPT tests must be reached through this name; same List indexing
  ''' rules as ProvaSPT.
  ''' </summary>
  Public Property ProvaCPT(ByVal i As Integer) As IGeoProvaCPT
    Get
      Return m_pcpt.Item(i)
    End Get
    Set(ByVal value As IGeoProvaCPT)
      m_pcpt.Item(i) = value
    End Set
  End Property
  '-----------------------------------------------------------------------------------------------QUOTE E VALORI
  Public Property DzEps() As Double
    Get
      Return m_dzeps
    End Get
    Set(ByVal value As Double)
      ' No check here; a value of zero or below is only caught by Controlla at the next Calcola or
      ' CalcolaSoloValori.
      m_dzeps = value
    End Set
  End Property

  Public ReadOnly Property Valori() As GeoDatiPaloValori
    Get
      Return m_vpt
    End Get
  End Property
  Public ReadOnly Property Portate() As GeoDatiPaloPortate
    Get
      Return m_pop
    End Get
  End Property
  Public ReadOnly Property CurvaDiMobilitazione() As GeoDatiPaloCurvaDiMobilitazione
    Get
      Return m_cmb
    End Get
  End Property
  '---------------------------------------------------------------------------------------------Qc
  Public ReadOnly Property QcNumero() As Integer
    Get
      ' Number of computed intervals along the pile that every Qc-indexed accessor below refers
      ' to.
      Return m_vpt.QcNumero
    End Get
  End Property
  '@@@@@ ESTESO 160207 
  Public ReadOnly Property QcZ(ByVal i As Integer) As MatCoordLim
    Get
      Return m_vpt.QcZ(i)
    End Get
  End Property
  '@@@@@ ESTESO 160207  - fine

  Public ReadOnly Property QcZAppr(ByVal i As Integer) As Double
    Get
      ' Same coordinate as QcZ, turned into a number by MatCoordLim.Valore with the DzEps
      ' tolerance, so changing DzEps changes this result without recalculating.
      Return m_vpt.QcZ(i).Valore(m_dzeps)
    End Get
  End Property
  Public ReadOnly Property QcDiamPalo() As Double
    Get
      Return m_vpt.QcDiamPalo()
    End Get
  End Property
  Public ReadOnly Property QcDiamPaloQb() As Double
    Get
      Return m_vpt.QcDiamPaloQb()
    End Get
  End Property
  Public ReadOnly Property QcDiamPaloQscMed() As Double
    Get
      Return m_vpt.QcDiamPaloQscMed()
    End Get
  End Property
  Public ReadOnly Property QcDiamPaloQstMed() As Double
    Get
      Return m_vpt.QcDiamPaloQstMed()
    End Get
  End Property
  '@@@@@ ESTESO STI 150609
  Public ReadOnly Property QcMatAttritoQsc(ByVal i As Integer) As TipoMatAttrito
    Get
      Return m_vpt.QcMatAttritoQsc(i)
    End Get
  End Property
  '@@@@@ ESTESO STI 150609
  Public ReadOnly Property QcMatAttritoQst(ByVal i As Integer) As TipoMatAttrito
    Get
      Return m_vpt.QcMatAttritoQst(i)
    End Get
  End Property
  '
  Public ReadOnly Property QcDiamPaloQsc(ByVal i As Integer) As Double
    Get
      Return m_vpt.QcDiamPaloQsc(i)
    End Get
  End Property
  Public ReadOnly Property QcDiamPaloQst(ByVal i As Integer) As Double
    Get
      Return m_vpt.QcDiamPaloQst(i)
    End Get
  End Property
  '
  Public ReadOnly Property QcDiamPaloPlMed() As Double
    Get
      Return m_vpt.QcDiamPaloPlMed()
    End Get
  End Property
  '
  Public ReadOnly Property QcDiamPaloTr(ByVal i As Integer) As Double
    Get
      Return m_vpt.QcDiamPaloTr(i)
    End Get
  End Property
  '
  Public ReadOnly Property QcTensSigmav(ByVal i As Integer) As Double
    Get
      Return m_vpt.QcTensSigmav(i)
    End Get
  End Property
  Public ReadOnly Property QcTensPressNeut(ByVal i As Integer) As Double
    Get
      Return m_vpt.QcTensPressNeut(i)
    End Get
  End Property
  '
  Public ReadOnly Property QcStrato(ByVal i As Integer) As GeoTerreno
    Get
      ' Only a stratum index is stored per interval; a negative index means no soil there and
      ' yields Nothing, otherwise it is resolved against the profile built by Calcola.
      Dim ist As Integer = m_vpt.QcStratoInd(i)
      If ist < 0 Then Return Nothing
      Return m_so.StratoInd(ist)
    End Get
  End Property
  Public ReadOnly Property QcFalda(ByVal i As Integer) As GeoFluido
    Get
      ' A negative fluid index means no fluid at this interval and yields Nothing; otherwise the
      ' index is resolved against the vertical profile.
      Dim ifa As Integer = m_vpt.QcFaldaInd(i)
      If ifa < 0 Then Return Nothing
      Return m_so.FaldaInd(m_vpt.QcFaldaInd(i))
    End Get
  End Property
  Public ReadOnly Property QcStratoInd(ByVal i As Integer) As Integer
    Get
      Return m_vpt.QcStratoInd(i)
    End Get
  End Property
  Public ReadOnly Property QcFaldaInd(ByVal i As Integer) As Integer
    Get
      Return m_vpt.QcFaldaInd(i)
    End Get
  End Property
  '
  Public ReadOnly Property QcNSpt(ByVal ip As Integer, ByVal iqc As Integer) As Double
    Get
      Return m_vpt.QcNSpt(ip, iqc)
    End Get
  End Property
  Public ReadOnly Property QcQcCpt(ByVal ip As Integer, ByVal iqc As Integer) As Double
    Get
      Return m_vpt.QcQcCpt(ip, iqc)
    End Get
  End Property
  '
  Public ReadOnly Property QcLiqCRR(ByVal i As Integer) As Double
    Get
      Return m_vpt.QcLiqCRR(i)
    End Get
  End Property
  Public ReadOnly Property QcLiqCSR(ByVal i As Integer) As Double
    Get
      Return m_vpt.QcLiqCSR(i)
    End Get
  End Property
  Public ReadOnly Property QcLiqFs(ByVal i As Integer) As Double
    Get
      Return m_vpt.QcLiqFs(i)
    End Get
  End Property
  Public ReadOnly Property QcLiqOk(ByVal i As Integer) As Boolean
    Get
      Return m_vpt.QcLiqOk(i)
    End Get
  End Property
  ''' <summary>
  ''' PaQc0 and PaQc1 bound the pile's intervals; QcMedPalQsc and QcMedPalQst clamp their ranges to
  ''' these two indices.
  ''' </summary>
  Public ReadOnly Property PaQc0() As Integer
    Get
      Return m_vpt.PaQc0
    End Get
  End Property
  Public ReadOnly Property PaQc1() As Integer
    Get
      Return m_vpt.PaQc1
    End Get
  End Property
  Public ReadOnly Property PaQcTer0() As Integer
    Get
      Return m_vpt.PaQcTer0
    End Get
  End Property
  Public ReadOnly Property PaQcTer1() As Integer
    Get
      Return m_vpt.PaQcTer1
    End Get
  End Property
  Public ReadOnly Property PaQcZInfQb0() As Integer
    Get
      Return m_vpt.PaQcZInfQb0
    End Get
  End Property
  Public ReadOnly Property PaQcZInfQb1() As Integer
    Get
      Return m_vpt.PaQcZInfQb1
    End Get
  End Property
  ''' <summary>
  ''' Depth bounds matching the interval indices above, read from the same values object.
  ''' </summary>
  Public ReadOnly Property PaZ0() As Double
    Get
      Return m_vpt.PaZ0
    End Get
  End Property
  '
  Public ReadOnly Property PaZ1() As Double
    Get
      Return m_vpt.PaZ1
    End Get
  End Property
  '
  Public ReadOnly Property PaTerZ0() As Double
    Get
      Return m_vpt.PaTerZ0
    End Get
  End Property
  '
  Public ReadOnly Property PaTerZ1() As Double
    Get
      Return m_vpt.PaTerZ1
    End Get
  End Property
  '
  Public ReadOnly Property PaZInfQb0() As Double
    Get
      Return m_vpt.PaZInfQb0
    End Get
  End Property
  '
  Public ReadOnly Property PaZInfQb1() As Double
    Get
      Return m_vpt.PaZInfQb1
    End Get
  End Property
  '--==actio==--
  Public ReadOnly Property QaacNumero() As Integer
    Get
      ' Counts and per-item data for the Qaac group, all computed by m_vpt during Calcola.
      Return m_vpt.QaacNumero
    End Get
  End Property
  Public ReadOnly Property QaacQc(ByVal i As Integer) As Integer
    Get
      Return m_vpt.QaacQc(i)
    End Get
  End Property
  Public ReadOnly Property QaacQcQb0(ByVal i As Integer) As Integer
    Get
      Return m_vpt.QaacQcQb0(i)
    End Get
  End Property
  '
  Public ReadOnly Property QaacQcQb1(ByVal i As Integer) As Integer
    Get
      Return m_vpt.QaacQcQb1(i)
    End Get
  End Property
  Public ReadOnly Property QaacQcDistQc(ByVal i As Integer) As Integer
    Get
      Return m_vpt.QaacQcDistQc(i)
    End Get
  End Property
  Public ReadOnly Property QaacZ(ByVal i As Integer) As Double
    Get
      Return m_vpt.QaacZ(i)
    End Get
  End Property
  '
  Public ReadOnly Property QaacZQb0(ByVal i As Integer) As Double
    Get
      Return m_vpt.QaacZQb0(i)
    End Get
  End Property
  Public ReadOnly Property QaacZQb1(ByVal i As Integer) As Double
    Get
      Return m_vpt.QaacZQb1(i)
    End Get
  End Property
  '
  Public ReadOnly Property QaacZDistQc(ByVal i As Integer) As Double
    Get
      Return m_vpt.QaacZDistQc(i)
    End Get
  End Property
  '
  Public ReadOnly Property QaacDi(ByVal i As Integer) As Double
    Get
      Return m_vpt.QaacDi(i)
    End Get
  End Property
  '
  Public ReadOnly Property QaacDe(ByVal i As Integer) As Double
    Get
      Return m_vpt.QaacDe(i)
    End Get
  End Property
  Public ReadOnly Property QaacEf(ByVal i As Integer) As Boolean
    Get
      Return m_vpt.QaacEf(i)
    End Get
  End Property
  '
  Public ReadOnly Property QaacAb(ByVal i As Integer) As Double
    Get
      Return m_vpt.QaacAb(i)
    End Get
  End Property
  '--=roccia=--
  Public ReadOnly Property RaatNumero() As Integer
    Get
      ' Counts and per-item data for the Raat group, likewise taken as computed by m_vpt.
      Return m_vpt.RaatNumero
    End Get
  End Property
  '
  Public ReadOnly Property RaatQc(ByVal i As Integer) As Integer
    Get
      Return m_vpt.RaatQc(i)
    End Get
  End Property
  '
  Public ReadOnly Property RaatQcDistQt(ByVal i As Integer) As Integer
    Get
      Return m_vpt.RaatQcDistQt(i)
    End Get
  End Property
  '
  Public ReadOnly Property RaatZ(ByVal i As Integer) As Double
    Get
      Return m_vpt.RaatZ(i)
    End Get
  End Property
  '
  Public ReadOnly Property RaatZDistQt(ByVal i As Integer) As Double
    Get
      Return m_vpt.RaatZDistQt(i)
    End Get
  End Property
  '
  Public ReadOnly Property RaatDi(ByVal i As Integer) As Double
    Get
      Return m_vpt.RaatDi(i)
    End Get
  End Property
  '
  Public ReadOnly Property RaatDe(ByVal i As Integer) As Double
    Get
      Return m_vpt.RaatDe(i)
    End Get
  End Property
  Public ReadOnly Property RaatIs(ByVal i As Integer) As Boolean
    Get
      Return m_vpt.RaatIs(i)
    End Get
  End Property
  '
  Public ReadOnly Property RaatAb(ByVal i As Integer) As Double
    Get
      Return m_vpt.RaatAb(i)
    End Get
  End Property
  '--==strati==--
  Public ReadOnly Property StNumero() As Integer
    Get
      ' Stratum count and interval bounds as seen by m_vpt, which may differ from DatiStNumero
      ' read straight from the profile.
      Return m_vpt.StNumero
    End Get
  End Property
  Public ReadOnly Property StId(ByVal i As Integer) As String
    Get
      Return m_vpt.StId(i)
    End Get
  End Property
  Public ReadOnly Property StTerreno(ByVal i As Integer) As GeoTerreno
    Get
      ' Unlike QcStrato, i indexes the profile's strata directly and is not mapped through m_vpt.
      Return m_so.StratoInd(i)
    End Get
  End Property
  '
  Public ReadOnly Property StQc0(ByVal i As Integer) As Integer
    Get
      Return m_vpt.StQc0(i)
    End Get
  End Property
  '
  Public ReadOnly Property StQc1(ByVal i As Integer) As Integer
    Get
      Return m_vpt.StQc1(i)
    End Get
  End Property
  '--==falde==--
  Public ReadOnly Property FalNumero() As Integer
    Get
      Return m_vpt.FalNumero
    End Get
  End Property
  '
  Public ReadOnly Property FalId(ByVal i As Integer) As String
    Get
      Return m_vpt.FalId(i)
    End Get
  End Property
  '
  Public ReadOnly Property FalFluido(ByVal i As Integer) As GeoFluido
    Get
      ' i indexes the profile's fluids directly, as StTerreno does for strata.
      Return m_so.FaldaInd(i)
    End Get
  End Property
  '
  Public ReadOnly Property FalQc0(ByVal i As Integer) As Integer
    Get
      Return m_vpt.FalQc0(i)
    End Get
  End Property
  '
  Public ReadOnly Property FalQc1(ByVal i As Integer) As Integer
    Get
      Return m_vpt.FalQc1(i)
    End Get
  End Property
  '
  Public Sub ProvaSPTAggiungi(ByVal p As IGeoProvaSPT)
    ' Adding or removing tests changes only the input lists; computed values keep the old tests
    ' until the next Calcola or CalcolaSoloValori.
    m_pspt.Add(p)
  End Sub
  Public Sub ProvaSPTElimina(ByVal i As Integer)
    m_pspt.RemoveAt(i)
  End Sub
  Public Sub ProveSPTSvuota()
    m_pspt.Clear()
  End Sub
  '
  Public Sub ProvaCPTAggiungi(ByVal p As IGeoProvaCPT)
    m_pcpt.Add(p)
  End Sub
  Public Sub ProvaCPTElimina(ByVal i As Integer)
    m_pcpt.RemoveAt(i)
  End Sub
  Public Sub ProveCPTSvuota()
    m_pcpt.Clear()
  End Sub
  '
  Public Function QcTensSigma1v(ByVal i As Integer) As Double ' @04.11.5
    Return m_vpt.QcTensSigma1v(i)
  End Function
  ''' <summary>
  ''' Averages the positive QcDiamPaloQsc values over iqc0..iqc1 after clamping that range to the
  ''' pile's intervals.
  ''' </summary>
  Public Function QcMedPalQsc(ByVal iqc0 As Integer, Byval iqc1 As Integer) As Double
    Dim m As Double = 0
    ' Clamping keeps the average inside the pile: with PaQc0 = 2, PaQc1 = 5 and a request for
    ' 0..10, only intervals 2..5 are read.
    iqc0 = Math.Max( iqc0, PaQc0)
    iqc1 = Math.Min( iqc1, PaQc1)
    ' When the clamped range is empty the loop below does not run, nqc stays 0, and the result is
    ' 0.
    If iqc0 > iqc1 Then QcMedPalQsc = 0.0
    Dim nqc As Integer = 0
    Dim d As Double
    Dim iqc As Integer
    For iqc = iqc0 To iqc1
      d = QcDiamPaloQsc(iqc)
      ' Only positive values count, so a zero interval leaves both sum and divisor unchanged:
      ' values 0.6, 0, 0.6, 0.8 give 2.0 / 3 ≈ 0.667.
      If d > 0 Then
        m += d
        nqc = nqc + 1
      End If
    Next
    ' The guard keeps a range with no positive value at 0 instead of dividing by zero.
    If nqc > 0 Then m /= nqc
    QcMedPalQsc = m
  End Function
  ''' <summary>
  ''' Same clamping and positive-only average as QcMedPalQsc, applied to QcDiamPaloQst.
  ''' </summary>
  Public Function QcMedPalQst(ByVal iqc0 As Integer, Byval iqc1 As Integer) As Double
    Dim m As Double = 0
    iqc0 = Math.Max( iqc0, PaQc0)
    iqc1 = Math.Min( iqc1, PaQc1)
    If iqc0 > iqc1 Then QcMedPalQst = 0.0
    Dim nqc As Integer = 0
    Dim d As Double
    Dim iqc As Integer
    For iqc = iqc0 To iqc1
      d = QcDiamPaloQst(iqc)
      If d > 0 Then
        m += d
        nqc = nqc + 1
      End If
    Next
    If nqc > 0 Then m /= nqc
    QcMedPalQst = m
  End Function
  ''' <summary>
  ''' Averages ter.Coe(icoe) over iqc0..iqc1 with no clamping to the pile. Intervals without soil
  ''' add nothing but still count in the divisor: Coe 10, no soil, 20 over three intervals gives 30
  ''' / 3 = 10.
  ''' </summary>
  Public Function QcMedTerCoe( ByVal iqc0 As Integer, Byval iqc1 As Integer, Byval icoe As Integer) As Double
    Dim t As Double = 0.0
    Dim iqc As Integer
    Dim ter As GeoTerreno
    For iqc = iqc0 to iqc1
      ter = QcStrato(iqc)
      If Not ter Is Nothing Then
        t = t + ter.Coe( icoe)
      End If
    Next
    ' The divisor is the range length, not the number of intervals that had a stratum.
    t = t / ( iqc1 - iqc0 + 1)
    QcMedTerCoe = t
  End Function
  '---lun 95 06 5
  Public Function QcMedTerFi( ByVal iqc0 As Integer, Byval iqc1 As Integer, Byval ifi As Integer) As Double
    Dim t As Double = 0.0
    Dim iqc As Integer
    Dim ter As GeoTerreno
    For iqc = iqc0 to iqc1
      ter = QcStrato(iqc)
      If Not ter Is Nothing Then
        t = t + ter.Fi( ifi)
      End If
    Next
    t = t / ( iqc1 - iqc0 + 1)
    QcMedTerFi = t
  End Function
  '---lun 95 06 5
  Public Function QcMedTerSu( ByVal iqc0 As Integer, Byval iqc1 As Integer, Byval isu As Integer) As Double
    Dim t As Double = 0.0
    Dim iqc As Integer
    Dim ter As GeoTerreno
    For iqc = iqc0 To iqc1
      ter = QcStrato(iqc)
      If Not ter Is Nothing Then
        t = t + ter.Su( isu)
      End If
    Next
    t = t / ( iqc1 - iqc0 + 1)
    QcMedTerSu = t
  End Function
  '---lun 95 06 5
  Public Function QcMedTerQu( ByVal iqc0 As Integer, Byval iqc1 As Integer, Byval iqu As Integer) As Double
    Dim t As Double = 0.0
    Dim iqc As Integer
    Dim ter As GeoTerreno
    For iqc = iqc0 To iqc1
      ter = QcStrato(iqc)
      If Not ter Is Nothing Then
        t = t + ter.Qu( iqu)
      End If
    Next
    t = t / ( iqc1 - iqc0 + 1)
    QcMedTerQu = t
  End Function
  '---lun 95 06 5
  Public Function QcMedTerModE1( ByVal iqc0 As Integer, Byval iqc1 As Integer) As Double
    Dim t As Double = 0.0
    Dim iqc As Integer
    Dim ter As GeoTerreno
    For iqc = iqc0 To iqc1
      ter = QcStrato(iqc)
      If Not ter Is Nothing Then
        t = t + ter.ModE1
      End If
    Next
    t = t / ( iqc1 - iqc0 + 1)
    QcMedTerModE1 = t
  End Function
  '---lun 2005 04 2
  Public Function QcMedTerModG1( ByVal iqc0 As Integer, Byval iqc1 As Integer) As Double
    Dim t As Double = 0.0
    Dim iqc As Integer
    Dim ter As GeoTerreno
    For iqc = iqc0 To iqc1
      ter = QcStrato(iqc)
      If Not ter Is Nothing Then
        t = t + ter.ModG1
      End If
    Next
    t = t / ( iqc1 - iqc0 + 1)
    QcMedTerModG1 = t
  End Function
  '---lun 2005 04 2
  Public Function QcMedTerCoefNu1( ByVal iqc0 As Integer, Byval iqc1 As Integer) As Double
    Dim t As Double = 0.0
    Dim iqc As Integer
    Dim ter As GeoTerreno
    For iqc = iqc0 To iqc1
      ter = QcStrato(iqc)
      If Not ter Is Nothing Then
        t = t + ter.CoefNu1
      End If
    Next
    t = t / ( iqc1 - iqc0 + 1)
    QcMedTerCoefNu1 = t
  End Function
  '---lun 96 10 28
  Public Function QcMedTerModEu( ByVal iqc0 As Integer, Byval iqc1 As Integer) As Double
    Dim t As Double = 0.0
    Dim iqc As Integer
    Dim ter As GeoTerreno
    For iqc = iqc0 To iqc1
      ter = QcStrato(iqc)
      If Not ter Is Nothing Then
        t = t + ter.ModEu
      End If
    Next
    t = t / ( iqc1 - iqc0 + 1)
    QcMedTerModEu = t
  End Function
  '---lun 2005 04 2
  Public Function QcMedTerModGu( ByVal iqc0 As Integer, Byval iqc1 As Integer) As Double
    Dim t As Double = 0.0
    Dim iqc As Integer
    Dim ter As GeoTerreno
    For iqc = iqc0 To iqc1
      ter = QcStrato(iqc)
      If Not ter Is Nothing Then
        t = t + ter.ModGu
      End If
    Next
    t = t / ( iqc1 - iqc0 + 1)
    QcMedTerModGu = t
  End Function
  '---lun 97 04 01
  Public Function QcMedNSpt( ByVal iqc0 As Integer, Byval iqc1 As Integer, Byval ip As Integer) As Double
    Dim t As Double = 0.0
    Dim iqc As Integer
    For iqc = iqc0 To iqc1
      t = t + QcNSpt(ip, iqc)
    Next
    t = t / ( iqc1 - iqc0 + 1)
    QcMedNSpt = t
  End Function
  ''' <summary>
  ''' Plain mean of QcQcCpt over the range, built like QcMedNSpt.
  ''' </summary>
  Public Function QcMedQcCpt( ByVal iqc0 As Integer, Byval iqc1 As Integer, Byval ip As Integer) As Double
    Dim t As Double = 0.0
    Dim iqc As Integer
    For iqc = iqc0 To iqc1
      t = t + QcQcCpt(ip, iqc)
    Next
    t = t / ( iqc1 - iqc0 + 1)
    QcMedQcCpt = t
  End Function
  '---lun 2005 04 3
  Public Function QcMedLiqFs(ByVal iqc0 As Integer, Byval iqc1 As Integer) As Double
    Dim t As Double = 0.0
    Dim iqc As Integer
    For iqc = iqc0 To iqc1
      t = t + QcLiqFs(iqc)
    Next
    t = t / ( iqc1 - iqc0 + 1)
    QcMedLiqFs = t
  End Function
  ''' <summary>
  ''' True only if every interval in the range passes QcLiqOk; an empty range (iqc0 &gt; iqc1)
  ''' returns True because the loop never runs.
  ''' </summary>
  Public Function QcMedLiqOk(ByVal iqc0 As Integer, Byval iqc1 As Integer) As Boolean
    Dim iqc As Integer
    For iqc = iqc0 To iqc1
      If Not QcLiqOk(iqc) Then Return False
    Next
    Return True
  End Function
  'Funzioni esterne per individuare gli indici interni corrispondenti ai vari riferimenti
  Public Function StIndDaId(ByVal ids As String) As Integer
    Return m_vpt.StIndDaId(ids)
  End Function
  ''' <summary>
  ''' The ByRef indices are filled by m_vpt, and the Boolean result comes from the same call.
  ''' </summary>
  Public Function StIndiciPaloBase(ByRef iqc0 As Integer, ByRef iqc1 As Integer, ByRef iqcb As Integer) As Boolean
    Return m_vpt.StIndiciPaloBase(iqc0, iqc1, iqcb)
  End Function
  Public Function StIndiciPaloAlAnc(ByVal iaac As Integer, ByRef iqc0 As Integer, ByRef iqc1 As Integer, ByRef iqcaa As Integer) As Boolean
    Return m_vpt.StIndiciPaloAlAnc(iaac, iqc0, iqc1, iqcaa)
  End Function
  ''' <summary>
  ''' This overload returns the index set as an array instead of filling ByRef arguments.
  ''' </summary>
  Public Function StIndiciPaloAlAnc(ByVal ist As Integer) As Integer()
    Return m_vpt.StIndiciPaloAlAnc(ist)
  End Function
  Public Function StIndiciPaloAlAnt(ByVal iaac As Integer, ByRef iqc0 As Integer, ByRef iqc1 As Integer, ByRef iqcaa As Integer) As Boolean
    Return m_vpt.StIndiciPaloAlAnt(iaac, iqc0, iqc1, iqcaa)
  End Function
  Public Function StIndiciPaloAlAnt(ByVal ist As Integer) As Integer()
    Return m_vpt.StIndiciPaloAlAnt(ist)
  End Function
  Public Function StIndiciPaloFusto(ByVal ist As Integer, ByRef iqc0 As Integer, ByRef iqc1 As Integer) As Boolean
    Return m_vpt.StIndiciPaloFusto(ist, iqc0, iqc1)
  End Function
  Public Function StIndDaQc(ByVal iqc As Integer, ByRef ist As Integer, ByRef iqc0 As Integer, ByRef iqc1 As Integer) As Boolean
    Return m_vpt.StIndDaQc(iqc, ist, iqc0, iqc1)
  End Function
  'Funzioni accesso diretto ai dati del profilo verticale
  Public Function DatiStNumero() As Integer
    ' Reads the vertical profile directly, so it depends on m_so from a prior Calcola.
    Return m_so.NumeroStrati()
  End Function
  Public Function DatiStId(ByVal i As Integer) As String
    Return m_so.IdStratoInd(i)
  End Function
  Public Function DatiTensSigmav(ByVal z As Double) As Double
    ' Evaluated by the profile at any depth z, not only at interval points, using the CoeffGt and
    ' CoeffGf coefficients held by m_vpt.
    Return m_so.TensSigmav(z, m_vpt.CoeffGt, m_vpt.CoeffGf)
  End Function
  Public Function DatiTensSigma1v(ByVal z As Double) As Double
    Return m_so.TensSigma1v(z, m_vpt.CoeffGt, m_vpt.CoeffGf)
  End Function
  Public Function DatiTensPressNeut(ByVal z As Double) As Double
    Return m_so.TensPressNeut(z, m_vpt.CoeffGt, m_vpt.CoeffGf)
  End Function
  Public Function DatiTerreno(ByVal z As MatCoordLim) As GeoTerreno
    Dim iter As Integer
    Dim ifal As Integer
    Dim zter As Double
    Dim zfal As Double
    ' DatiQuotaZ fills all four ByRef outputs; only the stratum index is used here, with a
    ' negative value meaning no soil at z.
    m_so.DatiQuotaZ(z, zfal, zter, iter, ifal)
    If iter < 0 Then Return Nothing
    Return m_so.StratoInd(iter)
  End Function
  Public Function DatiFalda(ByVal z As MatCoordLim) As GeoFluido
    Dim iter As Integer
    Dim ifal As Integer
    Dim zter As Double
    Dim zfal As Double
    m_so.DatiQuotaZ(z, zfal, zter, iter, ifal)
    ' Same lookup as DatiTerreno, but the fluid index is used, and a negative value yields
    ' Nothing.
    If ifal < 0 Then Return Nothing
    Return m_so.FaldaInd(ifal)
  End Function
  Public Sub DatiQuota(ByVal z As MatCoordLim, ByRef sv As Double, ByRef pn As Double, ByRef ter As GeoTerreno, ByRef fal As GeoFluido)
    Dim iter As Integer
    Dim ifal As Integer
    m_so.DatiQuotaZ(z, sv, pn, iter, ifal)

    ' Negative indices from DatiQuotaZ are reported as Nothing for the stratum and for the fluid
    ' independently.
    If iter < 0 Then
      ter = Nothing
    Else
      ter = m_so.StratoInd(iter)
    End If
    If ifal < 0 Then
      fal = Nothing
    Else
      fal = m_so.FaldaInd(ifal)
    End If
  End Sub
  Public Function DatiSptN(ByVal i As Integer, ByVal z As Double) As Double
    If Not m_pspt Is Nothing Then
      ' Geo.NQuota evaluates test i at depth z; i follows List indexing, so an out-of-range i
      ' throws.
      Return Geo.NQuota(m_pspt(i), z)
    End If
    Return 0.0
  End Function
  Public Function DatiCptQc(ByVal i As Integer, ByVal z As Double) As Double
    If Not m_pcpt Is Nothing Then
      ' Geo.QcQuota evaluates CPT test i at depth z, under the same indexing rules as DatiSptN.
      Return Geo.QcQuota(m_pcpt(i), z)
    End If
    Return 0.0
  End Function
  '
  'OPERAZIONI
  '
  Public Function Calcola(ByVal opzc As GeoPalo.OpzCalcolo) As Boolean
    ' Convenience overload that sends messages to Err.PattumieraErroriEsteso.
    Return Calcola(opzc, Err.PattumieraErroriEsteso)
  End Function
  Public Function Calcola(ByVal opzc As GeoPalo.OpzCalcolo, ByVal eer As IErrAscoltatoreEsteso) As Boolean
    '-----------------------------------------------------------------------------Controlli
    Try
      ' Both this object and the options are checked, and any error clears all three result
      ' objects so no stale results stay readable. OrElse skips the options check once this object
      ' already reports errors.
      If Controlla(eer) > 0 OrElse opzc.Controlla(eer) > 0 Then
        m_vpt.Svuota()
        m_pop.Svuota()
        m_cmb.Svuota()
        Return False
      End If
    Catch ex As System.Exception
      ' An exception raised while checking returns False without clearing, so results from an
      ' earlier calculation stay in place.
      Return False
    End Try

    '-----------------------------------------------------------------------------Stratigrafia
    Dim pm As G3dPunto = G3d.PuntoMedio(m_pa.P0, m_pa.P1, 0.5)
    m_so = m_st.SondaggioVerticale(pm.x, pm.y)
    '-----------------------------------------------------------------------------Vettore
    If Not m_vpt.Calcola(m_pa, m_so, m_pspt, m_pcpt, opzc) Then
      eer.Errore("DatiPalo: impossibile calcolare gli intervalli lungo il palo.", Err.LivelloErrore.Normale)
      m_vpt.Svuota()
      m_pop.Svuota()
      m_cmb.Svuota()
      Return False
    End If
    '-----------------------------------------------------------------------------Portate
    m_pop = New GeoDatiPaloPortate(m_vpt)
    '
    m_cmb = New GeoDatiPaloCurvaDiMobilitazione
    '
    Return True
  End Function
  ''' <summary>
  ''' Convenience overload that sends messages to Err.PattumieraErroriEsteso.
  ''' </summary>
  Public Function CalcolaSoloValori(ByVal opzc As GeoPalo.OpzCalcolo) As Boolean
    Return CalcolaSoloValori(opzc, Err.PattumieraErroriEsteso)
  End Function
  ''' <summary>
  ''' Recomputes only the per-interval values and resets capacities and curve instead of rebuilding
  ''' them. It skips the options check and reuses m_so without resampling, so Calcola must have run
  ''' before to build the profile.
  ''' </summary>
  Public Function CalcolaSoloValori(ByVal opzc As GeoPalo.OpzCalcolo, ByVal eer As IErrAscoltatoreEsteso) As Boolean
    '-----------------------------------------------------------------------------Controlli
    Try
      If Controlla(eer) > 0 Then
        m_vpt.Svuota()
        m_pop.Svuota()
        m_cmb.Svuota()
        Return False
      End If
    Catch ex As System.Exception
      Return False
    End Try
    '----------------------------------------------------------------------------Calcolo limitato
    m_pop.AzzeraPortate(True)
    '
    m_cmb.AzzeraCurva()
    '
    Return m_vpt.CalcolaSoloValori(m_pa, m_so, m_pspt, m_pcpt, opzc)
  End Function
  Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
    ' Parameterless form required by IErrAutoDiagnosi; it checks through a new ErrAscoltaEccezione
    ' listener.
    Return Controlla(New ErrAscoltaEccezione(Nothing, False))
  End Function
  Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
    ' Errors are counted as the change in the listener's total, so a listener already holding
    ' errors still yields only the new ones; 0 means no problem was found.
    Dim ner0 As Integer = aee.NumeroErrori
    If m_pa Is Nothing Then aee.Errore("DatiPalo: il palo non è definito.", Err.LivelloErrore.Normale)
    If m_st Is Nothing Then aee.Errore("DatiPalo: la stratigrafia non è definita.", Err.LivelloErrore.Normale)
    ' Zero is rejected as well as negative values, because QcZAppr needs a positive tolerance.
    If m_dzeps <= 0.0 Then aee.Errore("DatiPalo: dz infinitesimo negativo.", Err.LivelloErrore.Normale)
    Return aee.NumeroErrori - ner0
  End Function
End Class
#End Region
