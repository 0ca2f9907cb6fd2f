Imports System.Xml

''' <summary>
''' Metodi per la portata di base (e degli allargamenti anulari) scelti per uno strato: i dati di
''' ogni metodo, quali sono attivi, il peso di ciascuno, come combinare i risultati di più metodi
''' e le curve di trasferimento. È l'analogo di GeoPaloInsMetQs per la base.
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoPaloInsMetQb
  Implements ICloneable
  Implements IErrAutoDiagnosi
  Implements IXmlConvertibile

  ''' <summary>
  ''' The integer values of this enum are written to XML as the "mc" attribute and cast back on
  ''' reading, so reordering or inserting members changes the meaning of saved files.
  ''' </summary>
  <Serializable()> _
  Public Enum MetCalPortata As Integer
    ''' <summary>
    ''' Arithmetic mean, taken separately for capacity, Pl and s/D over all active methods; for
    ''' example, capacities 300 and 600 give 450. Calcola also falls back to it for any value not
    ''' handled by another case.
    ''' </summary>
    Media
    ''' <summary>
    ''' Each method's results are multiplied by its weight from Coefficiente, and the total is
    ''' divided by the sum of the weights.
    ''' </summary>
    MediaPesata
    ''' <summary>
    ''' Picks the one method with the lowest capacity and takes its Pl and s/D too, even when
    ''' another method has a lower Pl.
    ''' </summary>
    Minima
    ''' <summary>
    ''' Works like Minima but uses the highest capacity. On a tie, the first method in m_tutti order
    ''' wins.
    ''' </summary>
    Massima
    ''' <summary>Nessuna combinazione: con più metodi attivi la portata è trascurata.</summary>
    Nessuno
  End Enum

  ''' <summary>
  ''' Matters only when two or more methods are active. With exactly one, that method's own
  ''' calculation is used unchanged.
  ''' </summary>
  Private m_mc As MetCalPortata = MetCalPortata.Media
  ''' <summary>
  ''' A method with no key counts as inactive, so a new object has every method off until Attiva,
  ''' AttivaTutti, Imposta or XML reading sets it.
  ''' </summary>
  Private m_att As New Dictionary(Of Geo.MCalPaloQb, Boolean)
  ''' <summary>
  ''' A method with no key weighs 1. Imposta and ConvertiDaXml clear this dictionary, so any weight
  ''' they do not set again goes back to 1.
  ''' </summary>
  Private m_coe As New Dictionary(Of Geo.MCalPaloQb, Double)
  ''' <summary>
  ''' One data object per method, each made by its parameterless constructor. These objects are kept
  ''' whether or not the method is active, so turning a method off does not lose its input data.
  ''' </summary>
  Private m_qb_assegnato As New GeoPaloMetQbAssegnato
  Private m_qb_vesic As New GeoPaloMetQbVesic
  Private m_qb_provaspt As New GeoPaloMetQbProvaSPT
  Private m_qb_provacpt As New GeoPaloMetQbProvaCPT
  Private m_qb_jamlan As New GeoPaloMetQbJamLan
  Private m_qb_reeseoneill As New GeoPaloMetQbReeseONeill
  Private m_qb_berezantzev As New GeoPaloMetQbBerezantzev
  Private m_qb_coesivo As New GeoPaloMetQbCoesivo
  Private m_qb_agi As New GeoPaloMetQbAgi
  Private m_qb_roccia As New GeoPaloMetQbRoccia
  Private m_qb_avvitato As New GeoPaloMetQbAvvitato
  ''' <summary>
  ''' Holds the transfer curves. ConvertiDaXml replaces this object with a new instance before
  ''' reading the curves element.
  ''' </summary>
  Private m_ct As New GeoPaloInsMetQb.CurveTrasferimento

  Public Sub New()
  End Sub

  ''' <summary>
  ''' Deep copy: both dictionaries are rebuilt from m's entries, and every method's data and the
  ''' curves go through their copy constructors, so changing the copy does not affect m.
  ''' </summary>
  Public Sub New(ByVal m As GeoPaloInsMetQb)
    m_mc = m.m_mc
    m_att = New Dictionary(Of Geo.MCalPaloQb, Boolean)(m.m_att)
    m_coe = New Dictionary(Of Geo.MCalPaloQb, Double)(m.m_coe)
    m_qb_assegnato = New GeoPaloMetQbAssegnato(m.m_qb_assegnato)
    m_qb_vesic = New GeoPaloMetQbVesic(m.m_qb_vesic)
    m_qb_provaspt = New GeoPaloMetQbProvaSPT(m.m_qb_provaspt)
    m_qb_provacpt = New GeoPaloMetQbProvaCPT(m.m_qb_provacpt)
    m_qb_jamlan = New GeoPaloMetQbJamLan(m.m_qb_jamlan)
    m_qb_reeseoneill = New GeoPaloMetQbReeseONeill(m.m_qb_reeseoneill)
    m_qb_berezantzev = New GeoPaloMetQbBerezantzev(m.m_qb_berezantzev)
    m_qb_coesivo = New GeoPaloMetQbCoesivo(m.m_qb_coesivo)
    m_qb_agi = New GeoPaloMetQbAgi(m.m_qb_agi)
    m_qb_roccia = New GeoPaloMetQbRoccia(m.m_qb_roccia)
    m_qb_avvitato = New GeoPaloMetQbAvvitato(m.m_qb_avvitato)
    m_ct = New GeoPaloInsMetQb.CurveTrasferimento(m.m_ct)
  End Sub

  Public Property Metodo() As MetCalPortata
    Get
      Return m_mc
    End Get
    Set(ByVal value As MetCalPortata)
      m_mc = value
    End Set
  End Property

  ''' <summary>
  ''' The setter stores the given object itself, so the caller and this object then share it. The
  ''' same holds for every other Dati property.
  ''' </summary>
  Public Property MetAssegnatoDati() As GeoPaloMetQbAssegnato
    Get
      Return m_qb_assegnato
    End Get
    Set(ByVal value As GeoPaloMetQbAssegnato)
      m_qb_assegnato = value
    End Set
  End Property
  ''' <summary>
  ''' Reads and writes through Attivo and Attiva, so the flag lives in m_att beside those set by
  ''' AttivaTutti. Every other Attivo property follows this pattern with its own key.
  ''' </summary>
  Public Property MetAssegnatoAttivo() As Boolean
    Get
      Return Attivo(Geo.MCalPaloQb.Assegnato)
    End Get
    Set(ByVal value As Boolean)
      Attiva(Geo.MCalPaloQb.Assegnato, value)
    End Set
  End Property
  ''' <summary>
  ''' The setter writes m_coe directly, like every Coef setter. Any value, zero or negative
  ''' included, is stored as given and later used as the weight in MediaPesata.
  ''' </summary>
  Public Property MetAssegnatoCoef() As Double
    Get
      Return Coefficiente(Geo.MCalPaloQb.Assegnato)
    End Get
    Set(ByVal value As Double)
      m_coe(Geo.MCalPaloQb.Assegnato) = value
    End Set
  End Property

  Public Property MetVesicDati() As GeoPaloMetQbVesic
    Get
      Return m_qb_vesic
    End Get
    Set(ByVal value As GeoPaloMetQbVesic)
      m_qb_vesic = value
    End Set
  End Property
  Public Property MetVesicAttivo() As Boolean
    Get
      Return Attivo(Geo.MCalPaloQb.Vesic)
    End Get
    Set(ByVal value As Boolean)
      Attiva(Geo.MCalPaloQb.Vesic, value)
    End Set
  End Property
  Public Property MetVesicCoef() As Double
    Get
      Return Coefficiente(Geo.MCalPaloQb.Vesic)
    End Get
    Set(ByVal value As Double)
      m_coe(Geo.MCalPaloQb.Vesic) = value
    End Set
  End Property

  Public Property MetProvaSPTDati() As GeoPaloMetQbProvaSPT
    Get
      Return m_qb_provaspt
    End Get
    Set(ByVal value As GeoPaloMetQbProvaSPT)
      m_qb_provaspt = value
    End Set
  End Property
  Public Property MetProvaSPTAttivo() As Boolean
    Get
      Return Attivo(Geo.MCalPaloQb.ProvaSPT)
    End Get
    Set(ByVal value As Boolean)
      Attiva(Geo.MCalPaloQb.ProvaSPT, value)
    End Set
  End Property
  Public Property MetProvaSPTCoef() As Double
    Get
      Return Coefficiente(Geo.MCalPaloQb.ProvaSPT)
    End Get
    Set(ByVal value As Double)
      m_coe(Geo.MCalPaloQb.ProvaSPT) = value
    End Set
  End Property

  Public Property MetProvaCPTDati() As GeoPaloMetQbProvaCPT
    Get
      Return m_qb_provacpt
    End Get
    Set(ByVal value As GeoPaloMetQbProvaCPT)
      m_qb_provacpt = value
    End Set
  End Property
  Public Property MetProvaCPTAttivo() As Boolean
    Get
      Return Attivo(Geo.MCalPaloQb.ProvaCPT)
    End Get
    Set(ByVal value As Boolean)
      Attiva(Geo.MCalPaloQb.ProvaCPT, value)
    End Set
  End Property
  Public Property MetProvaCPTCoef() As Double
    Get
      Return Coefficiente(Geo.MCalPaloQb.ProvaCPT)
    End Get
    Set(ByVal value As Double)
      m_coe(Geo.MCalPaloQb.ProvaCPT) = value
    End Set
  End Property

  Public Property MetJamLanDati() As GeoPaloMetQbJamLan
    Get
      Return m_qb_jamlan
    End Get
    Set(ByVal value As GeoPaloMetQbJamLan)
      m_qb_jamlan = value
    End Set
  End Property
  Public Property MetJamLanAttivo() As Boolean
    Get
      Return Attivo(Geo.MCalPaloQb.JamiolkowskiLancellotta)
    End Get
    Set(ByVal value As Boolean)
      Attiva(Geo.MCalPaloQb.JamiolkowskiLancellotta, value)
    End Set
  End Property
  Public Property MetJamLanCoef() As Double
    Get
      Return Coefficiente(Geo.MCalPaloQb.JamiolkowskiLancellotta)
    End Get
    Set(ByVal value As Double)
      m_coe(Geo.MCalPaloQb.JamiolkowskiLancellotta) = value
    End Set
  End Property

  Public Property MetReeseONeillDati() As GeoPaloMetQbReeseONeill
    Get
      Return m_qb_reeseoneill
    End Get
    Set(ByVal value As GeoPaloMetQbReeseONeill)
      m_qb_reeseoneill = value
    End Set
  End Property
  Public Property MetReeseONeillAttivo() As Boolean
    Get
      Return Attivo(Geo.MCalPaloQb.ReeseONeill)
    End Get
    Set(ByVal value As Boolean)
      Attiva(Geo.MCalPaloQb.ReeseONeill, value)
    End Set
  End Property
  Public Property MetReeseONeillCoef() As Double
    Get
      Return Coefficiente(Geo.MCalPaloQb.ReeseONeill)
    End Get
    Set(ByVal value As Double)
      m_coe(Geo.MCalPaloQb.ReeseONeill) = value
    End Set
  End Property

  Public Property MetBerezantzevDati() As GeoPaloMetQbBerezantzev
    Get
      Return m_qb_berezantzev
    End Get
    Set(ByVal value As GeoPaloMetQbBerezantzev)
      m_qb_berezantzev = value
    End Set
  End Property
  Public Property MetBerezantzevAttivo() As Boolean
    Get
      Return Attivo(Geo.MCalPaloQb.Berezantzev)
    End Get
    Set(ByVal value As Boolean)
      Attiva(Geo.MCalPaloQb.Berezantzev, value)
    End Set
  End Property
  Public Property MetBerezantzevCoef() As Double
    Get
      Return Coefficiente(Geo.MCalPaloQb.Berezantzev)
    End Get
    Set(ByVal value As Double)
      m_coe(Geo.MCalPaloQb.Berezantzev) = value
    End Set
  End Property

  Public Property MetCoesivoDati() As GeoPaloMetQbCoesivo
    Get
      Return m_qb_coesivo
    End Get
    Set(ByVal value As GeoPaloMetQbCoesivo)
      m_qb_coesivo = value
    End Set
  End Property
  Public Property MetCoesivoAttivo() As Boolean
    Get
      Return Attivo(Geo.MCalPaloQb.Coesivo)
    End Get
    Set(ByVal value As Boolean)
      Attiva(Geo.MCalPaloQb.Coesivo, value)
    End Set
  End Property
  Public Property MetCoesivoCoef() As Double
    Get
      Return Coefficiente(Geo.MCalPaloQb.Coesivo)
    End Get
    Set(ByVal value As Double)
      m_coe(Geo.MCalPaloQb.Coesivo) = value
    End Set
  End Property

  Public Property MetAgiDati() As GeoPaloMetQbAgi
    Get
      Return m_qb_agi
    End Get
    Set(ByVal value As GeoPaloMetQbAgi)
      m_qb_agi = value
    End Set
  End Property
  Public Property MetAgiAttivo() As Boolean
    Get
      Return Attivo(Geo.MCalPaloQb.AGI)
    End Get
    Set(ByVal value As Boolean)
      Attiva(Geo.MCalPaloQb.AGI, value)
    End Set
  End Property
  Public Property MetAgiCoef() As Double
    Get
      Return Coefficiente(Geo.MCalPaloQb.AGI)
    End Get
    Set(ByVal value As Double)
      m_coe(Geo.MCalPaloQb.AGI) = value
    End Set
  End Property

  Public Property MetRocciaDati() As GeoPaloMetQbRoccia
    Get
      Return m_qb_roccia
    End Get
    Set(ByVal value As GeoPaloMetQbRoccia)
      m_qb_roccia = value
    End Set
  End Property
  Public Property MetRocciaAttivo() As Boolean
    Get
      Return Attivo(Geo.MCalPaloQb.Roccia)
    End Get
    Set(ByVal value As Boolean)
      Attiva(Geo.MCalPaloQb.Roccia, value)
    End Set
  End Property
  Public Property MetRocciaCoef() As Double
    Get
      Return Coefficiente(Geo.MCalPaloQb.Roccia)
    End Get
    Set(ByVal value As Double)
      m_coe(Geo.MCalPaloQb.Roccia) = value
    End Set
  End Property

  Public Property MetAvvitatoDati() As GeoPaloMetQbAvvitato
    Get
      Return m_qb_avvitato
    End Get
    Set(ByVal value As GeoPaloMetQbAvvitato)
      m_qb_avvitato = value
    End Set
  End Property
  Public Property MetAvvitatoAttivo() As Boolean
    Get
      Return Attivo(Geo.MCalPaloQb.Avvitato)
    End Get
    Set(ByVal value As Boolean)
      Attiva(Geo.MCalPaloQb.Avvitato, value)
    End Set
  End Property
  Public Property MetAvvitatoCoef() As Double
    Get
      Return Coefficiente(Geo.MCalPaloQb.Avvitato)
    End Get
    Set(ByVal value As Double)
      m_coe(Geo.MCalPaloQb.Avvitato) = value
    End Set
  End Property

  ''' <summary>
  ''' Holds fifteen transfer curves, one for each pair of ground kind (Non, Coe, Roc) and pile type
  ''' (five kinds). DatiCurvaTrasferimento picks one of them for a stratum.
  ''' </summary>
  Public NotInheritable Class CurveTrasferimento
    Implements ICloneable
    Implements IXmlConvertibile

    ''' <summary>
    ''' Each curve starts from the defaults that its Imposta routine sets for that stratum kind
    ''' and pile type.
    ''' </summary>
    Public Sub New()
      m_ct_non0 = New GeoPaloCurvaTrasf
      m_ct_non0.ImpostaQbNon(Geo.ModEsecPalo.Infisso)
      m_ct_non1 = New GeoPaloCurvaTrasf
      m_ct_non1.ImpostaQbNon(Geo.ModEsecPalo.Trivellato)
      m_ct_non2 = New GeoPaloCurvaTrasf
      m_ct_non2.ImpostaQbNon(Geo.ModEsecPalo.ElicaContinua)
      m_ct_non3 = New GeoPaloCurvaTrasf
      m_ct_non3.ImpostaQbNon(Geo.ModEsecPalo.Micropalo)
      m_ct_non4 = New GeoPaloCurvaTrasf
      m_ct_non4.ImpostaQbNon(Geo.ModEsecPalo.Avvitato)

      m_ct_coe0 = New GeoPaloCurvaTrasf
      m_ct_coe0.ImpostaQbCoe(Geo.ModEsecPalo.Infisso)
      m_ct_coe1 = New GeoPaloCurvaTrasf
      m_ct_coe1.ImpostaQbCoe(Geo.ModEsecPalo.Trivellato)
      m_ct_coe2 = New GeoPaloCurvaTrasf
      m_ct_coe2.ImpostaQbCoe(Geo.ModEsecPalo.ElicaContinua)
      m_ct_coe3 = New GeoPaloCurvaTrasf
      m_ct_coe3.ImpostaQbCoe(Geo.ModEsecPalo.Micropalo)
      m_ct_coe4 = New GeoPaloCurvaTrasf
      m_ct_coe4.ImpostaQbCoe(Geo.ModEsecPalo.Avvitato)

      m_ct_roc0 = New GeoPaloCurvaTrasf
      m_ct_roc0.ImpostaQbRoc(Geo.ModEsecPalo.Infisso)
      m_ct_roc1 = New GeoPaloCurvaTrasf
      m_ct_roc1.ImpostaQbRoc(Geo.ModEsecPalo.Trivellato)
      m_ct_roc2 = New GeoPaloCurvaTrasf
      m_ct_roc2.ImpostaQbRoc(Geo.ModEsecPalo.ElicaContinua)
      m_ct_roc3 = New GeoPaloCurvaTrasf
      m_ct_roc3.ImpostaQbRoc(Geo.ModEsecPalo.Micropalo)
      m_ct_roc4 = New GeoPaloCurvaTrasf
      m_ct_roc4.ImpostaQbRoc(Geo.ModEsecPalo.Avvitato)
    End Sub
    ''' <summary>
    ''' Each curve is rebuilt through GeoPaloCurvaTrasf's copy constructor rather than shared with
    ''' m.
    ''' </summary>
    Public Sub New(ByVal m As CurveTrasferimento)
      m_ct_non0 = New GeoPaloCurvaTrasf(m.m_ct_non0)
      m_ct_non1 = New GeoPaloCurvaTrasf(m.m_ct_non1)
      m_ct_non2 = New GeoPaloCurvaTrasf(m.m_ct_non2)
      m_ct_non3 = New GeoPaloCurvaTrasf(m.m_ct_non3)
      m_ct_non4 = New GeoPaloCurvaTrasf(m.m_ct_non4)

      m_ct_coe0 = New GeoPaloCurvaTrasf(m.m_ct_coe0)
      m_ct_coe1 = New GeoPaloCurvaTrasf(m.m_ct_coe1)
      m_ct_coe2 = New GeoPaloCurvaTrasf(m.m_ct_coe2)
      m_ct_coe3 = New GeoPaloCurvaTrasf(m.m_ct_coe3)
      m_ct_coe4 = New GeoPaloCurvaTrasf(m.m_ct_coe4)

      m_ct_roc0 = New GeoPaloCurvaTrasf(m.m_ct_roc0)
      m_ct_roc1 = New GeoPaloCurvaTrasf(m.m_ct_roc1)
      m_ct_roc2 = New GeoPaloCurvaTrasf(m.m_ct_roc2)
      m_ct_roc3 = New GeoPaloCurvaTrasf(m.m_ct_roc3)
      m_ct_roc4 = New GeoPaloCurvaTrasf(m.m_ct_roc4)
    End Sub

    ''' <summary>
    ''' The digit at the end of each field name follows ModEsecPalo as the constructors set it up: 0
    ''' Infisso, 1 Trivellato, 2 ElicaContinua, 3 Micropalo, 4 Avvitato. The coe and roc fields use
    ''' the same numbering.
    ''' </summary>
    Private m_ct_non0 As GeoPaloCurvaTrasf
    ''' <summary>
    ''' The setter accepts any curve, Nothing included, and keeps the reference it is given.
    ''' </summary>
    Public Property CurvaNonInf() As GeoPaloCurvaTrasf
      Get
        Return m_ct_non0
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_non0 = value
      End Set
    End Property
    Private m_ct_non1 As GeoPaloCurvaTrasf
    Public Property CurvaNonTri() As GeoPaloCurvaTrasf
      Get
        Return m_ct_non1
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_non1 = value
      End Set
    End Property
    Private m_ct_non2 As GeoPaloCurvaTrasf
    Public Property CurvaNonEli() As GeoPaloCurvaTrasf
      Get
        Return m_ct_non2
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_non2 = value
      End Set
    End Property
    Private m_ct_non3 As GeoPaloCurvaTrasf
    Public Property CurvaNonMic() As GeoPaloCurvaTrasf
      Get
        Return m_ct_non3
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_non3 = value
      End Set
    End Property
    Private m_ct_non4 As GeoPaloCurvaTrasf
    Public Property CurvaNonAvv() As GeoPaloCurvaTrasf
      Get
        Return m_ct_non4
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_non4 = value
      End Set
    End Property
    ''' <summary>
    ''' Returns Nothing for a pile type without its own curve.
    ''' </summary>
    Public Function CurvaNon(ByVal tp As Geo.ModEsecPalo) As GeoPaloCurvaTrasf
      Select Case tp
        Case Geo.ModEsecPalo.Infisso : Return m_ct_non0
        Case Geo.ModEsecPalo.Trivellato : Return m_ct_non1
        Case Geo.ModEsecPalo.ElicaContinua : Return m_ct_non2
        Case Geo.ModEsecPalo.Micropalo : Return m_ct_non3
        Case Geo.ModEsecPalo.Avvitato : Return m_ct_non4
      End Select
      Return Nothing
    End Function
    ''' <summary>
    ''' A pile type without its own slot is ignored, and every curve stays unchanged.
    ''' </summary>
    Public Sub AssegnaCurvaNon(ByVal tp As Geo.ModEsecPalo, ByVal ct As GeoPaloCurvaTrasf)
      ' The curve is stored by reference, so later changes made through ct also change this slot.
      ' Pass a new GeoPaloCurvaTrasf built with the copy constructor when the two must stay
      ' independent.
      Select Case tp
        Case Geo.ModEsecPalo.Infisso : m_ct_non0 = ct
        Case Geo.ModEsecPalo.Trivellato : m_ct_non1 = ct
        Case Geo.ModEsecPalo.ElicaContinua : m_ct_non2 = ct
        Case Geo.ModEsecPalo.Micropalo : m_ct_non3 = ct
        Case Geo.ModEsecPalo.Avvitato : m_ct_non4 = ct
      End Select
    End Sub

    Private m_ct_coe0 As GeoPaloCurvaTrasf
    Public Property CurvaCoeInf() As GeoPaloCurvaTrasf
      Get
        Return m_ct_coe0
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_coe0 = value
      End Set
    End Property
    Private m_ct_coe1 As GeoPaloCurvaTrasf
    Public Property CurvaCoeTri() As GeoPaloCurvaTrasf
      Get
        Return m_ct_coe1
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_coe1 = value
      End Set
    End Property
    Private m_ct_coe2 As GeoPaloCurvaTrasf
    Public Property CurvaCoeEli() As GeoPaloCurvaTrasf
      Get
        Return m_ct_coe2
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_coe2 = value
      End Set
    End Property
    Private m_ct_coe3 As GeoPaloCurvaTrasf
    Public Property CurvaCoeMic() As GeoPaloCurvaTrasf
      Get
        Return m_ct_coe3
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_coe3 = value
      End Set
    End Property
    Private m_ct_coe4 As GeoPaloCurvaTrasf
    Public Property CurvaCoeAvv() As GeoPaloCurvaTrasf
      Get
        Return m_ct_coe4
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_coe4 = value
      End Set
    End Property
    ''' <summary>
    ''' Returns Nothing for a pile type without its own curve.
    ''' </summary>
    Public Function CurvaCoe(ByVal tp As Geo.ModEsecPalo) As GeoPaloCurvaTrasf
      Select Case tp
        Case Geo.ModEsecPalo.Infisso : Return m_ct_coe0
        Case Geo.ModEsecPalo.Trivellato : Return m_ct_coe1
        Case Geo.ModEsecPalo.ElicaContinua : Return m_ct_coe2
        Case Geo.ModEsecPalo.Micropalo : Return m_ct_coe3
        Case Geo.ModEsecPalo.Avvitato : Return m_ct_coe4
      End Select
      Return Nothing
    End Function
    ''' <summary>
    ''' A pile type without its own slot is ignored.
    ''' </summary>
    Public Sub AssegnaCurvaCoe(ByVal tp As Geo.ModEsecPalo, ByVal ct As GeoPaloCurvaTrasf)
      ' Same reference rule as AssegnaCurvaNon.
      Select Case tp
        Case Geo.ModEsecPalo.Infisso : m_ct_coe0 = ct
        Case Geo.ModEsecPalo.Trivellato : m_ct_coe1 = ct
        Case Geo.ModEsecPalo.ElicaContinua : m_ct_coe2 = ct
        Case Geo.ModEsecPalo.Micropalo : m_ct_coe3 = ct
        Case Geo.ModEsecPalo.Avvitato : m_ct_coe4 = ct
      End Select
    End Sub

    Private m_ct_roc0 As GeoPaloCurvaTrasf
    Public Property CurvaRocInf() As GeoPaloCurvaTrasf
      Get
        Return m_ct_roc0
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_roc0 = value
      End Set
    End Property
    Private m_ct_roc1 As GeoPaloCurvaTrasf
    Public Property CurvaRocTri() As GeoPaloCurvaTrasf
      Get
        Return m_ct_roc1
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_roc1 = value
      End Set
    End Property
    Private m_ct_roc2 As GeoPaloCurvaTrasf
    Public Property CurvaRocEli() As GeoPaloCurvaTrasf
      Get
        Return m_ct_roc2
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_roc2 = value
      End Set
    End Property
    Private m_ct_roc3 As GeoPaloCurvaTrasf
    Public Property CurvaRocMic() As GeoPaloCurvaTrasf
      Get
        Return m_ct_roc3
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_roc3 = value
      End Set
    End Property
    Private m_ct_roc4 As GeoPaloCurvaTrasf
    Public Property CurvaRocAvv() As GeoPaloCurvaTrasf
      Get
        Return m_ct_roc4
      End Get
      Set(ByVal value As GeoPaloCurvaTrasf)
        m_ct_roc4 = value
      End Set
    End Property
    ''' <summary>
    ''' Returns Nothing for a pile type without its own curve.
    ''' </summary>
    Public Function CurvaRoc(ByVal tp As Geo.ModEsecPalo) As GeoPaloCurvaTrasf
      Select Case tp
        Case Geo.ModEsecPalo.Infisso : Return m_ct_roc0
        Case Geo.ModEsecPalo.Trivellato : Return m_ct_roc1
        Case Geo.ModEsecPalo.ElicaContinua : Return m_ct_roc2
        Case Geo.ModEsecPalo.Micropalo : Return m_ct_roc3
        Case Geo.ModEsecPalo.Avvitato : Return m_ct_roc4
      End Select
      Return Nothing
    End Function
    ''' <summary>
    ''' A pile type without its own slot is ignored.
    ''' </summary>
    Public Sub AssegnaCurvaRoc(ByVal tp As Geo.ModEsecPalo, ByVal ct As GeoPaloCurvaTrasf)
      Select Case tp
        Case Geo.ModEsecPalo.Infisso : m_ct_roc0 = ct
        Case Geo.ModEsecPalo.Trivellato : m_ct_roc1 = ct
        Case Geo.ModEsecPalo.ElicaContinua : m_ct_roc2 = ct
        Case Geo.ModEsecPalo.Micropalo : m_ct_roc3 = ct
        Case Geo.ModEsecPalo.Avvitato : m_ct_roc4 = ct
      End Select
    End Sub

    ''' <summary>
    ''' Kept private so ICloneable callers get an Object, while direct callers use the typed Clone.
    ''' </summary>
    Private Function CloneObj() As Object Implements ICloneable.Clone
      Return Clone()
    End Function
    ''' <summary>
    ''' Goes through the copy constructor, so each of the fifteen curves is copied, not shared.
    ''' </summary>
    Public Function Clone() As CurveTrasferimento
      Return New CurveTrasferimento(Me)
    End Function
    ''' <summary>
    ''' Compares all fifteen curves with Object.Equals, so two Nothing curves count as equal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
      If obj Is Nothing Then Return False
      If Not (TypeOf obj Is CurveTrasferimento) Then Return False
      Dim p As CurveTrasferimento = CType(obj, CurveTrasferimento)
      If Not Object.Equals(m_ct_non0, p.m_ct_non0) Then Return False
      If Not Object.Equals(m_ct_non1, p.m_ct_non1) Then Return False
      If Not Object.Equals(m_ct_non2, p.m_ct_non2) Then Return False
      If Not Object.Equals(m_ct_non3, p.m_ct_non3) Then Return False
      If Not Object.Equals(m_ct_non4, p.m_ct_non4) Then Return False
      If Not Object.Equals(m_ct_coe0, p.m_ct_coe0) Then Return False
      If Not Object.Equals(m_ct_coe1, p.m_ct_coe1) Then Return False
      If Not Object.Equals(m_ct_coe2, p.m_ct_coe2) Then Return False
      If Not Object.Equals(m_ct_coe3, p.m_ct_coe3) Then Return False
      If Not Object.Equals(m_ct_coe4, p.m_ct_coe4) Then Return False
      If Not Object.Equals(m_ct_roc0, p.m_ct_roc0) Then Return False
      If Not Object.Equals(m_ct_roc1, p.m_ct_roc1) Then Return False
      If Not Object.Equals(m_ct_roc2, p.m_ct_roc2) Then Return False
      If Not Object.Equals(m_ct_roc3, p.m_ct_roc3) Then Return False
      If Not Object.Equals(m_ct_roc4, p.m_ct_roc4) Then Return False
      Return True
    End Function
    ''' <summary>
    ''' A Nothing left operand equals only a Nothing right operand, so Nothing &lt;&gt; Nothing is
    ''' False.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal a As GeoPaloInsMetQb.CurveTrasferimento, ByVal b As GeoPaloInsMetQb.CurveTrasferimento) As Boolean
      If a Is Nothing Then Return b Is Nothing
      Return a.Equals(b)
    End Operator
    Public Overloads Shared Operator <>(ByVal a As GeoPaloInsMetQb.CurveTrasferimento, ByVal b As GeoPaloInsMetQb.CurveTrasferimento) As Boolean
      Return Not a = b
    End Operator

    ''' <summary>
    ''' Curves are written in a fixed order: Non, Coe, Roc, each from 0 to 4. ConvertiDaXml reads
    ''' them back by position in this order.
    ''' </summary>
    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      wrt.WriteStartElement("GeoPaloInsMetQb_CurveTrasferimento", ns_uri)
      ' Version 2.0 carries fifteen curves. ConvertiDaXml still accepts content marked 1.0, which
      ' has no Avvitato curves.
      wrt.WriteAttributeString("versione", ns_uri, "2.0")

      m_ct_non0.ConvertiInXml(wrt, ns_uri)
      m_ct_non1.ConvertiInXml(wrt, ns_uri)
      m_ct_non2.ConvertiInXml(wrt, ns_uri)
      m_ct_non3.ConvertiInXml(wrt, ns_uri)
      m_ct_non4.ConvertiInXml(wrt, ns_uri)

      m_ct_coe0.ConvertiInXml(wrt, ns_uri)
      m_ct_coe1.ConvertiInXml(wrt, ns_uri)
      m_ct_coe2.ConvertiInXml(wrt, ns_uri)
      m_ct_coe3.ConvertiInXml(wrt, ns_uri)
      m_ct_coe4.ConvertiInXml(wrt, ns_uri)

      m_ct_roc0.ConvertiInXml(wrt, ns_uri)
      m_ct_roc1.ConvertiInXml(wrt, ns_uri)
      m_ct_roc2.ConvertiInXml(wrt, ns_uri)
      m_ct_roc3.ConvertiInXml(wrt, ns_uri)
      m_ct_roc4.ConvertiInXml(wrt, ns_uri)
      wrt.WriteEndElement()
    End Sub
    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloInsMetQb_CurveTrasferimento" Then _
         Throw New ErrXmlConvNomeElementoException("GeoPaloInsMetQb_CurveTrasferimento", rdr.LocalName)
      ' versione must be the first attribute; ConvertiInXml always writes it first.
      If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then _
        Throw New ErrXmlConvAttributoMancanteException("GeoPaloInsMetQb_CurveTrasferimento", "versione")
      If rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0" Then _
        Throw New ErrXmlConvVersioneException("GeoPaloInsMetQb_CurveTrasferimento", rdr.Value)
      ' XmlConvert parses independently of the current culture, so "2.0" reads as 2 on every
      ' system.
      Dim ver As Double = XmlConvert.ToDouble(rdr.Value)
      ' Moves the reader back from the attribute to the element itself, so that Depth and Read
      ' below start from the element.
      rdr.MoveToElement()

      ' d is the depth of this element; any node at depth d or less means its content has ended.
      Dim d As Integer = rdr.Depth
      rdr.Read()
      ' If the element ends before all curves are read, the remaining curves keep their current
      ' values. The method returns with the reader on the first node at depth d or less.
      If rdr.Depth <= d Then Return
      ' Text, whitespace and comments between children are skipped. Children are matched by
      ' position, not by name, so their order must follow ConvertiInXml.
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= d Then Return
      Loop
      ' The first child element is read as the Infisso curve for coarse-grained soil, whatever its
      ' name.
      m_ct_non0.ConvertiDaXml(rdr, ns_uri)

      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= d Then Return
      Loop
      m_ct_non1.ConvertiDaXml(rdr, ns_uri)

      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= d Then Return
      Loop
      m_ct_non2.ConvertiDaXml(rdr, ns_uri)

      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= d Then Return
      Loop
      m_ct_non3.ConvertiDaXml(rdr, ns_uri)

      ' A version 1.0 file has no screw-pile curve, so one is copied from the Infisso curve just
      ' read. This step must stay after reading m_ct_non0. The copy is a separate instance, not
      ' the same reference.
      If ver < 2.0 Then
        m_ct_non4 = New GeoPaloCurvaTrasf(m_ct_non0)
      Else
        Do While rdr.NodeType <> XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= d Then Return
        Loop
        m_ct_non4.ConvertiDaXml(rdr, ns_uri)
      End If

      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= d Then Return
      Loop
      ' The fine-grained curves begin at the sixth child in a 2.0 file and at the fifth in a 1.0
      ' file.
      m_ct_coe0.ConvertiDaXml(rdr, ns_uri)

      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= d Then Return
      Loop
      m_ct_coe1.ConvertiDaXml(rdr, ns_uri)

      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= d Then Return
      Loop
      m_ct_coe2.ConvertiDaXml(rdr, ns_uri)

      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= d Then Return
      Loop
      m_ct_coe3.ConvertiDaXml(rdr, ns_uri)

      ' Same rule as for the Non curves: a 1.0 file gets a copy of the Infisso curve read just
      ' above.
      If ver < 2.0 Then
        m_ct_coe4 = New GeoPaloCurvaTrasf(m_ct_coe0)
      Else
        Do While rdr.NodeType <> XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= d Then Return
        Loop
        m_ct_coe4.ConvertiDaXml(rdr, ns_uri)
      End If

      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= d Then Return
      Loop
      ' The rock curves begin at the eleventh child in version 2.0 and at the ninth in version
      ' 1.0.
      m_ct_roc0.ConvertiDaXml(rdr, ns_uri)

      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= d Then Return
      Loop
      m_ct_roc1.ConvertiDaXml(rdr, ns_uri)

      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= d Then Return
      Loop
      m_ct_roc2.ConvertiDaXml(rdr, ns_uri)

      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= d Then Return
      Loop
      m_ct_roc3.ConvertiDaXml(rdr, ns_uri)

      ' Same rule again for rock: a 1.0 file gets a copy of the Infisso rock curve.
      If ver < 2.0 Then
        m_ct_roc4 = New GeoPaloCurvaTrasf(m_ct_roc0)
      Else
        Do While rdr.NodeType <> XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= d Then Return
        Loop
        m_ct_roc4.ConvertiDaXml(rdr, ns_uri)
      End If

      ' Reached only when every expected curve was read. The reader leaves this element through
      ' XmlConv using its depth d, so any children after the last curve are not loaded as curves.
      XmlConv.XmlEsciDaElemento(rdr, d)
    End Sub

    ''' <summary>
    ''' A Nothing or empty prefix gives the unqualified element name.
    ''' </summary>
    Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
        Return "GeoPaloInsMetQb_CurveTrasferimento"
      Else
        ' For example, prefix "g" gives "g:GeoPaloInsMetQb_CurveTrasferimento".
        Return ns_prefix & ":GeoPaloInsMetQb_CurveTrasferimento"
      End If
    End Function
  End Class

  ''' <summary>
  ''' Gives code in the same assembly direct access to the curves object. The setter keeps the given
  ''' reference, so the caller and this object share it.
  ''' </summary>
  Friend Property CTrCurve() As GeoPaloInsMetQb.CurveTrasferimento
    Get
      Return m_ct
    End Get
    Set(ByVal value As GeoPaloInsMetQb.CurveTrasferimento)
      m_ct = value
    End Set
  End Property

  ''' <summary>
  ''' Fixed list and order of the eleven selectable methods, Disattiva excluded. This order sets the
  ''' order of active-method lists, reports, XML output and Equals checks, and the priority Imposta
  ''' uses when only one method is wanted.
  ''' </summary>
  Private Shared ReadOnly m_tutti As Geo.MCalPaloQb() = {Geo.MCalPaloQb.Assegnato, Geo.MCalPaloQb.Vesic, Geo.MCalPaloQb.ProvaSPT, Geo.MCalPaloQb.ProvaCPT, Geo.MCalPaloQb.JamiolkowskiLancellotta, Geo.MCalPaloQb.ReeseONeill, Geo.MCalPaloQb.Berezantzev, Geo.MCalPaloQb.Coesivo, Geo.MCalPaloQb.AGI, Geo.MCalPaloQb.Roccia, Geo.MCalPaloQb.Avvitato}

  ''' <summary>Disattiva e i valori senza indicazione risultano non attivi.</summary>
  Public Function Attivo(ByVal m As Geo.MCalPaloQb) As Boolean
    ' TryGetValue sets b to False when the key is missing, so a method never activated reads as
    ' inactive.
    Dim b As Boolean = False
    m_att.TryGetValue(m, b)
    Return b
  End Function
  ''' <summary>Peso del metodo nella media pesata (1 se non assegnato).</summary>
  Public Function Coefficiente(ByVal m As Geo.MCalPaloQb) As Double
    Dim c As Double = 1.0#
    If m_coe.TryGetValue(m, c) Then Return c
    Return 1.0#
  End Function
  Public Sub Attiva(ByVal m As Geo.MCalPaloQb, ByVal at As Boolean)
    ' Disattiva is never stored as a key, so it can never read as active.
    If m <> Geo.MCalPaloQb.Disattiva Then m_att(m) = at
  End Sub
  Public Sub AttivaTutti(ByVal at As Boolean)
    ' Touches only the keys in m_tutti, and gives every one an explicit entry even when at is
    ' False.
    For Each m As Geo.MCalPaloQb In m_tutti
      m_att(m) = at
    Next
  End Sub
  Public Function NumeroMetodiAttivi() As Integer
    ' The list is built again on each call, so the count always follows the current m_att.
    Return ElencoMetodiAttivi().Length
  End Function
  Public Function ElencoMetodiAttivi() As Geo.MCalPaloQb()
    ' Filters m_tutti rather than the keys of m_att, so the result is in m_tutti order and only
    ' keys from m_tutti can appear.
    Return m_tutti.Where(Function(m) Attivo(m)).ToArray()
  End Function

  ''' <summary>
  ''' Returns Nothing for Disattiva or for any key not listed here. Callers in this class pass keys
  ''' taken from m_tutti or read from XML.
  ''' </summary>
  Public Function DatiMetodoQb(ByVal mc As Geo.MCalPaloQb) As GeoPaloMetQb
    Select Case mc
      Case Geo.MCalPaloQb.Assegnato : Return m_qb_assegnato
      Case Geo.MCalPaloQb.Vesic : Return m_qb_vesic
      Case Geo.MCalPaloQb.ProvaSPT : Return m_qb_provaspt
      Case Geo.MCalPaloQb.ProvaCPT : Return m_qb_provacpt
      Case Geo.MCalPaloQb.JamiolkowskiLancellotta : Return m_qb_jamlan
      Case Geo.MCalPaloQb.ReeseONeill : Return m_qb_reeseoneill
      Case Geo.MCalPaloQb.Berezantzev : Return m_qb_berezantzev
      Case Geo.MCalPaloQb.Coesivo : Return m_qb_coesivo
      Case Geo.MCalPaloQb.AGI : Return m_qb_agi
      Case Geo.MCalPaloQb.Roccia : Return m_qb_roccia
      Case Geo.MCalPaloQb.Avvitato : Return m_qb_avvitato
    End Select
    Return Nothing
  End Function

  Public Function DatiCurvaTrasferimento(ByVal dp As GeoDatiPalo, ByVal ist As Integer) As GeoPaloCurvaTrasf
    ' Takes the pile type from dp.Palo.Tipo and the stratum from dp.StTerreno(ist), then hands
    ' both to the overload below.
    Return DatiCurvaTrasferimento(dp.Palo.Tipo, dp.StTerreno(ist))
  End Function
  ''' <summary>
  ''' Curva di trasferimento per il tipo di palo tp nello strato dt: Non per le terre a grana
  ''' grossa, Coe per quelle a grana fine, Roc per la roccia; Nothing negli altri casi.
  ''' </summary>
  Public Function DatiCurvaTrasferimento(ByVal tp As Geo.ModEsecPalo, ByVal dt As GeoTerreno) As GeoPaloCurvaTrasf
    ' A Terreno stratum whose category is neither coarse nor fine finds no match in the inner
    ' Select and reaches the final Return Nothing. Stratum kinds other than Terreno and Roccia do
    ' the same.
    Select Case dt.Tipo
      Case Geo.TipoTerreno.Terreno
        Select Case dt.ClasseTerreno.Categoria
          Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
            Return m_ct.CurvaNon(tp)
          Case GeoClasseTerreno.SUCategoria.TerraAGranaFine
            Return m_ct.CurvaCoe(tp)
        End Select
      Case Geo.TipoTerreno.Roccia
        Return m_ct.CurvaRoc(tp)
    End Select
    Return Nothing
  End Function

  Public Function CalcolaQb(ByVal dp As GeoDatiPalo, ByVal osic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione) As Boolean
    ' Passes Err.PattumieraErroriEsteso as the error listener.
    Return CalcolaQb(dp, osic, orel, Err.PattumieraErroriEsteso)
  End Function
  ''' <summary>
  ''' Calcola la portata di base con i metodi attivi: nessuno la trascura, uno la calcola
  ''' direttamente, più metodi sono combinati secondo <see cref="Metodo"/>.
  ''' </summary>
  Public Function CalcolaQb(ByVal dp As GeoDatiPalo, ByVal osic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
    ' An index of -1 selects the base rather than an enlargement.
    Return Calcola(dp, -1, osic, orel, eer)
  End Function

  ''' <summary>Come <see cref="CalcolaQb"/>, per l'allargamento anulare iaac.</summary>
  Public Function CalcolaQaac(ByVal dp As GeoDatiPalo, ByVal iaac As Integer, ByVal osic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
    ' iaac must be zero or more; a negative value would compute the base instead.
    Return Calcola(dp, iaac, osic, orel, eer)
  End Function

  ''' <summary>Calcolo comune: iaac minore di 0 per la base, altrimenti l'allargamento anulare iaac.</summary>
  Private Function Calcola(ByVal dp As GeoDatiPalo, ByVal iaac As Integer, ByVal osic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
    ' Computed once, so every branch below sees the same set and order of methods.
    Dim lma() As Geo.MCalPaloQb = ElencoMetodiAttivi()
    ' With exactly one active method, that method's own calculation writes the result and the
    ' report. Neither Metodo (Nessuno included) nor the method's weight is used.
    If lma.Length = 1 Then
      If iaac < 0 Then Return GeoPalo.CalcolaPortata(DatiMetodoQb(lma(0)), dp, osic, orel, eer)
      Return GeoPalo.CalcolaPortata(DatiMetodoQb(lma(0)), dp, iaac, osic, orel, eer)
    End If
    ' Zero methods, or two or more with Nessuno, set all three results to 0 and count as success.
    If lma.Length = 0 OrElse m_mc = MetCalPortata.Nessuno Then
      Assegna(dp, iaac, 0.0#, 0.0#, 0.0#)
      If Not orel Is Nothing Then
        Dim pr As New RelEParagrafo(orel.Relazione)
        pr.Inserisci("La portata di base viene trascurata, posta pari a 0.")
      End If
      Return True
    End If
    ' Ogni metodo è calcolato senza relazione propria; i risultati, ridotti dei coefficienti
    ' CoeffCuC, sono combinati qui.
    Dim tt As Boolean = True
    ' Parallel lists: index n of qb, pl, sd and pe all belong to the same method.
    Dim qb As New List(Of Double), pl As New List(Of Double), sd As New List(Of Double), pe As New List(Of Double)
    Dim pr0 As RelEParagrafo = Nothing
    ' One paragraph gathers every method's name and value in order, in the form "name = value,
    ' name = value".
    If Not orel Is Nothing Then pr0 = New RelEParagrafo(orel.Relazione)
    For i As Integer = 0 To lma.Length - 1
      Dim mt As GeoPaloMetQb = DatiMetodoQb(lma(i))
      Dim ok As Boolean
      Dim ix As Integer
      Dim dq As GeoDatiPaloPortataQb = Nothing
      If iaac < 0 Then
        ok = mt.CalcolaQb(dp, osic, Nothing, eer)
        ' The result is looked up in dp.Portate by method key. An index below 0 leaves dq as
        ' Nothing, which counts as an error even when the calculation returned True.
        ix = dp.Portate.QbIndice(lma(i))
        If ix >= 0 Then dq = dp.Portate.QbDati(ix)
      Else
        ok = mt.CalcolaQaac(dp, iaac, osic, Nothing, eer)
        ' For an enlargement, the lookup uses both the enlargement index and the method key.
        ix = dp.Portate.QaacIndice(iaac, lma(i))
        If ix >= 0 Then dq = dp.Portate.QaacDati(iaac, ix)
      End If
      If Not pr0 Is Nothing Then
        If i > 0 Then pr0.Inserisci(", ")
        pr0.Inserisci(String.Format(" {0} = ", mt.Nome(True)))
      End If
      ' Values go into the lists only when the calculation succeeded and its result was found.
      If ok AndAlso Not dq Is Nothing Then
        qb.Add(dq.Qbc / dq.CoeffCuC)
        pl.Add(dq.Plc / dq.CoeffCuC)
        ' s/D is divided by CoeffCuCPalo, whereas capacity and Pl use CoeffCuC.
        sd.Add(dq.SDc / dq.CoeffCuCPalo)
        pe.Add(Coefficiente(lma(i)))
        ' The report shows the capacity after division, the same value used in the combination.
        If Not pr0 Is Nothing Then pr0.Inserisci(String.Format("{0:0.###}", qb(qb.Count - 1)))
      Else
        tt = False
        ' A failed method still gets its name in the report, followed by "errore" in red.
        If Not pr0 Is Nothing Then pr0.Inserisci("errore", New RelStileTes(Color.Red))
      End If
    Next
    ' One failure discards every result. For example, with three methods and one error, all three
    ' outputs become 0 and the function returns False.
    If Not tt OrElse qb.Count = 0 Then
      Assegna(dp, iaac, 0.0#, 0.0#, 0.0#)
      If Not orel Is Nothing Then
        Dim pr As New RelEParagrafo(orel.Relazione)
        pr.Inserisci("Non è possibile combinare i risultati dei metodi, a causa degli errori.")
      End If
      Return tt
    End If
    ' k stays -1 for averaged results. Minima and Massima set it to the index of the chosen
    ' method.
    Dim k As Integer = -1
    Dim vq, vp, vs As Double
    Dim testo As String
    Select Case m_mc
      Case MetCalPortata.MediaPesata
        Dim sp As Double = pe.Sum()
        ' When the weights sum to 0, the divisor becomes 1 to avoid dividing by zero, so weights 0
        ' and 0 give 0 for all three results.
        If sp = 0.0# Then sp = 1.0#
        For i As Integer = 0 To qb.Count - 1
          ' For example, weights 2 and 1 with capacities 300 and 600 give (600 + 600) / 3 = 400.
          vq += pe(i) * qb(i) : vp += pe(i) * pl(i) : vs += pe(i) * sd(i)
        Next
        vq /= sp : vp /= sp : vs /= sp
        testo = "media pesata"
      Case MetCalPortata.Minima
        ' IndexOf returns the first match, so with capacities 300, 200, 200 the index k is 1.
        k = qb.IndexOf(qb.Min())
        testo = "minima"
      Case MetCalPortata.Massima
        k = qb.IndexOf(qb.Max())
        testo = "massima"
      Case Else
        ' Average would throw on an empty list; here qb.Count is at least 1 after the check above.
        ' Media and any unlisted value land in this case.
        vq = qb.Average() : vp = pl.Average() : vs = sd.Average()
        testo = "media"
    End Select
    If k >= 0 Then
      ' For example, capacities 300 and 500 with Pl 40 and 20: Minima gives k = 0, so the result
      ' is capacity 300 with Pl 40.
      vq = qb(k) : vp = pl(k) : vs = sd(k)
    End If
    Assegna(dp, iaac, vq, vp, vs)
    If Not orel Is Nothing Then
      Dim pr As New RelEParagrafo(orel.Relazione)
      ' s/D is printed as a percentage: vs = 0.0125 appears as 1.25, with the current culture's
      ' decimal separator.
      pr.Inserisci(String.Format("La portata {0}, su {1} metodi, vale {2:0.###} (s/D={3:N2}%).", testo, qb.Count, vq, vs * 100))
    End If
    Return True
  End Function

  ''' <summary>
  ''' A negative iaac writes the base fields; otherwise the entry iaac of the enlargement arrays.
  ''' The values are stored as given.
  ''' </summary>
  Private Shared Sub Assegna(ByVal dp As GeoDatiPalo, ByVal iaac As Integer, ByVal q As Double, ByVal pl As Double, ByVal sd As Double)
    If iaac < 0 Then
      dp.Portate.Qbc = q
      dp.Portate.Plc = pl
      dp.Portate.QbSDc = sd
    Else
      dp.Portate.QaacParz(iaac) = q
      dp.Portate.PlaacParz(iaac) = pl
      dp.Portate.QaacSDcParz(iaac) = sd
    End If
  End Sub

  ''' <summary>
  ''' Combina le indicazioni dei metodi attivi per lo strato ist: se concordano si ha quel livello,
  ''' altrimenti Cautela; senza metodi attivi Indicato.
  ''' </summary>
  Public Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer) As Geo.MCalIndicazione
    Dim liv As New List(Of Geo.MCalIndicazione)
    ' Uses the same order as ElencoMetodiAttivi.
    For Each m As Geo.MCalPaloQb In ElencoMetodiAttivi()
      ' Passes False as the third argument, whereas Imposta passes True together with rl.
      liv.Add(DatiMetodoQb(m).Indicato(dp, ist, False))
    Next
    If liv.Count = 0 Then Return Geo.MCalIndicazione.Indicato
    ' For example, Indicato and Indicato give Indicato, while Indicato and Cautela give Cautela.
    If liv.Distinct().Count() = 1 Then Return liv(0)
    Return Geo.MCalIndicazione.Cautela
  End Function

  ''' <summary>
  ''' Sostituisce la scelta: imposta mcp come Metodo, disattiva tutti i metodi con peso 1 e attiva
  ''' quelli indicati per lo strato ist (con sum solo il primo), impostandone i dati dal
  ''' sottosuolo. Restituisce il numero di metodi attivati.
  ''' </summary>
  Public Function Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal sum As Boolean, ByVal mcp As MetCalPortata, _
                          ByVal liv As Util.Scala5Valori, ByVal rl As IRelInsElementi) As Integer
    ' Metodo, the flags and the weights change before the stratum check. So even a missing stratum
    ' leaves every method inactive with weight 1.
    m_mc = mcp
    AttivaTutti(False)
    m_coe.Clear()
    Dim nimp As Integer = 0
    If dp.StTerreno(ist) Is Nothing Then Return 0
    For Each m As Geo.MCalPaloQb In m_tutti
      ' Assegnato is never chosen here; it can only be turned on explicitly.
      If m = Geo.MCalPaloQb.Assegnato Then Continue For
      Dim mt As GeoPaloMetQb = DatiMetodoQb(m)
      ' Only the Indicato level counts. Any other level leaves the method off and its data
      ' unchanged.
      If mt.Indicato(dp, ist, True, rl) = Geo.MCalIndicazione.Indicato Then
        ' The method's data is filled from the stratum before the method is activated.
        mt.Imposta(dp, ist, liv)
        Attiva(m, True)
        nimp += 1
        ' With sum True, the first indicated method in m_tutti order wins and the returned count
        ' is at most 1.
        If sum Then Exit For
      End If
    Next
    Return nimp
  End Function

  ''' <summary>Descrizione dei metodi attivi.</summary>
  Public Function Descrizione(ByVal ino As Boolean) As String
    Dim lma() As Geo.MCalPaloQb = ElencoMetodiAttivi()
    ' Same sentence that Calcola writes to the report when no method is active.
    If lma.Length = 0 Then Return "La portata di base viene trascurata, posta pari a 0."
    ' Each active method adds its own description, in m_tutti order, separated by a single space.
    Return String.Join(" ", lma.Select(Function(m) DatiMetodoQb(m).Descrizione(ino)))
  End Function

  ''' <summary>Nomi dei metodi attivi separati da virgole.</summary>
  Public Function NomiMetodiAttivi() As String
    ' Returns an empty string when no method is active.
    Return String.Join(", ", ElencoMetodiAttivi().Select(Function(m) DatiMetodoQb(m).Nome(True)))
  End Function

  Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
    ' Runs the check with a new ErrAscoltaEccezione listener.
    Return Controlla(New ErrAscoltaEccezione(Nothing, False))
  End Function
  Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
    ' The count is taken as a difference, so errors aee already held are not counted. Only active
    ' methods are checked.
    Dim err0 As Integer = aee.NumeroErrori
    For Each m As Geo.MCalPaloQb In ElencoMetodiAttivi()
      DatiMetodoQb(m).Controlla(aee)
    Next
    Return aee.NumeroErrori - err0
  End Function

  Private Function CloneObj() As Object Implements ICloneable.Clone
    Return Clone()
  End Function
  Public Function Clone() As GeoPaloInsMetQb
    Return New GeoPaloInsMetQb(Me)
  End Function

  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' TryCast gives Nothing both for Nothing and for another type, so both cases return False.
    Dim m As GeoPaloInsMetQb = TryCast(obj, GeoPaloInsMetQb)
    If m Is Nothing Then Return False
    If m_mc <> m.m_mc Then Return False
    For Each mc As Geo.MCalPaloQb In m_tutti
      ' Compares through Attivo and Coefficiente rather than the dictionaries, so a missing key
      ' equals an explicit False or weight 1. For example, an object that never touched Vesic
      ' equals one where Vesic was set inactive with weight 1.
      If Attivo(mc) <> m.Attivo(mc) OrElse Coefficiente(mc) <> m.Coefficiente(mc) Then Return False
      ' Data objects are compared even for inactive methods.
      If Not Object.Equals(DatiMetodoQb(mc), m.DatiMetodoQb(mc)) Then Return False
    Next
    Return Object.Equals(m_ct, m.m_ct)
  End Function

  Public Overrides Function GetHashCode() As Integer
    ' Uses only Metodo, which Equals also requires to match, so equal objects get equal hash
    ' codes.
    Return m_mc.GetHashCode()
  End Function

  Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("GeoPaloInsMetQb", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    ' Metodo is stored as its integer value.
    wrt.WriteAttributeString("mc", ns_uri, XmlConvert.ToString(CInt(m_mc)))
    ' Every method in m_tutti is written, inactive ones included, with its flag, weight and data.
    ' Reading back therefore restores the data of methods that are off.
    For Each m As Geo.MCalPaloQb In m_tutti
      wrt.WriteStartElement("metodo", ns_uri)
      wrt.WriteAttributeString("m", ns_uri, XmlConvert.ToString(CInt(m)))
      wrt.WriteAttributeString("attivo", ns_uri, XmlConvert.ToString(Attivo(m)))
      ' The weight comes from Coefficiente, so an unset weight is written as 1.
      wrt.WriteAttributeString("coef", ns_uri, XmlConvert.ToString(Coefficiente(m)))
      DatiMetodoQb(m).ConvertiInXml(wrt, ns_uri)
      wrt.WriteEndElement()
    Next
    ' The curves come last, after the eleven metodo elements.
    m_ct.ConvertiInXml(wrt, ns_uri)
    wrt.WriteEndElement()
  End Sub

  Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    If (rdr.NodeType <> XmlNodeType.Element) OrElse (rdr.LocalName <> "GeoPaloInsMetQb") Then Throw New ErrXmlConvNomeElementoException("GeoPaloInsMetQb", rdr.LocalName)
    If Not rdr.MoveToFirstAttribute OrElse (rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("GeoPaloInsMetQb", "versione")
    ' Only version 1.0 is accepted here, whereas the curves element accepts both 1.0 and 2.0.
    If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloInsMetQb", rdr.Value)
    While rdr.MoveToNextAttribute
      ' Other attributes are ignored. Without mc, the current Metodo is kept.
      If rdr.LocalName = "mc" Then m_mc = CType(XmlConvert.ToInt32(rdr.Value), MetCalPortata)
    End While
    rdr.MoveToElement()
    ' Cleared before reading, so methods missing from the file come back inactive with weight 1.
    m_att.Clear()
    m_coe.Clear()
    Dim depth As Integer = rdr.Depth
    ' An empty element leaves flags and weights cleared and keeps the current data objects and
    ' curves.
    If rdr.IsEmptyElement Then
      rdr.Read()
      Return
    End If
    rdr.Read()
    ' Nodes deeper than the element are its content, so the loop ends at its end tag.
    While rdr.Depth > depth
      If rdr.NodeType = XmlNodeType.Element AndAlso rdr.LocalName = "metodo" Then
        Dim m As Geo.MCalPaloQb = CType(XmlConvert.ToInt32(rdr.GetAttribute("m", ns_uri)), Geo.MCalPaloQb)
        ' The flag and weight come from attributes, read before the reader enters the element.
        m_att(m) = XmlConvert.ToBoolean(rdr.GetAttribute("attivo", ns_uri))
        m_coe(m) = XmlConvert.ToDouble(rdr.GetAttribute("coef", ns_uri))
        Dim dm As Integer = rdr.Depth
        rdr.Read()
        ' Skips whitespace, comments and text inside the metodo element to reach its first child
        ' element.
        Do While rdr.Depth > dm AndAlso rdr.NodeType <> XmlNodeType.Element
          rdr.Read()
        Loop
        If rdr.Depth > dm Then
          ' The method's data is read from that child. The reader then leaves the metodo element
          ' through XmlConv using its depth dm.
          DatiMetodoQb(m).ConvertiDaXml(rdr, ns_uri)
          XmlConv.XmlEsciDaElemento(rdr, dm)
        Else
          ' When there is no child element, the reader moves one node further.
          rdr.Read()
        End If
        Continue While
      ElseIf rdr.NodeType = XmlNodeType.Element Then
        ' Any other element is taken as the curves. A fresh object with default curves is created
        ' first, so curves absent from the file keep those defaults rather than the previous
        ' values.
        m_ct = New GeoPaloInsMetQb.CurveTrasferimento
        m_ct.ConvertiDaXml(rdr, ns_uri)
        Continue While
      End If
      ' Nodes at this level that are not elements are skipped one at a time.
      rdr.Read()
    End While
    ' Steps past the end tag of GeoPaloInsMetQb.
    rdr.Read()
  End Sub

End Class
