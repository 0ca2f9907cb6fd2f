' Holds the settings for the lateral (shaft) capacity of a pile: which of fifteen calculation
' methods are active, their weights, each method's data object, and fifteen load-transfer curves
' keyed by soil class and execution type. CalcolaQs reads the active list from MetAttivi. It then
' zeroes the results, hands a single method to GeoPalo.CalcolaPortata, or runs every active method
' through CalcolaQsElenco and combines their per-method results in dp.Portate. Imposta resets
' activation and weights, then activates methods from their own Indicato verdicts. Each nested
' class writes its own XML element, and ConvertiDaXml reads the elements back in the same order.
Imports System.Math
Imports System.Drawing
Imports System.Xml
Imports System.Text
Imports MideVan.UMis
Imports MideVan.RelStile
Imports MideVan.RelParagrafo
Imports Microsoft.VisualBasic

''' <summary>
''' Specifica del metodo per il calcolo della portata laterale di un palo.
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoPaloInsMetQs
  Implements ICloneable
  Implements IErrAutoDiagnosi
  Implements IXmlConvertibile

  ''' <summary>
  ''' Everything comes from the field initializers: mode Media, every method inactive, every weight
  ''' 1, a default data object per method and the default curve set.
  ''' </summary>
  Public Sub New()
  End Sub
  ''' <summary>
  ''' Costruttore di copia.
  ''' </summary>
  ''' <param name="m">l'oggetto da cui copiare le proprietà.</param>
  Public Sub New(ByVal m As GeoPaloInsMetQs)
    ' The mode is an enum value and is simply assigned; every other member is rebuilt through its
    ' type's copy constructor, so the new instance holds new objects rather than the references
    ' held by m.
    m_mc = m.m_mc
    m_mat = New GeoPaloInsMetQs.MetAttivi(m.m_mat)
    m_mco = New GeoPaloInsMetQs.MetCoefficienti(m.m_mco)
    m_qs_asseg = New GeoPaloMetQsAssegnato(m.m_qs_asseg)
    m_qs_gener = New GeoPaloMetQsGenerale(m.m_qs_gener)
    m_qs_kulha = New GeoPaloMetQsKulhavy(m.m_qs_kulha)
    m_qs_meyer = New GeoPaloMetQsMeyerhof(m.m_qs_meyer)
    m_qs_debee = New GeoPaloMetQsDeBeer(m.m_qs_debee)
    m_qs_reese = New GeoPaloMetQsReese(m.m_qs_reese)
    m_qs_reone = New GeoPaloMetQsReeseONeill(m.m_qs_reone)
    m_qs_meard = New GeoPaloMetQsMeardi(m.m_qs_meard)
    m_qs_malfa = New GeoPaloMetQsAlfa(m.m_qs_malfa)
    m_qs_mbeta = New GeoPaloMetQsBeta(m.m_qs_mbeta)
    m_qs_busdo = New GeoPaloMetQsBustamanteDoix(m.m_qs_busdo)
    m_qs_asgit = New GeoPaloMetQsAgi(m.m_qs_asgit)
    m_qs_rocci = New GeoPaloMetQsRoccia(m.m_qs_rocci)
    m_qs_avvit = New GeoPaloMetQsAvvitato(m.m_qs_avvit)
    m_qs_busgi = New GeoPaloMetQsBustamanteGianeselli(m.m_qs_busgi)
    m_ct = New GeoPaloInsMetQs.CurveTrasferimento(m.m_ct)
  End Sub

  ''' <summary>
  ''' Only consulted by CalcolaQs and Descrizione when two or more methods are active; with exactly
  ''' one active method the mode is ignored. The value is saved as its integer in the "mc" XML
  ''' attribute, so reordering these members changes the meaning of files already written.
  ''' </summary>
  <Serializable()> _
  Public Enum MetCalPortata As Integer
    Media
    MediaPesata
    Minima
    Massima
    ''' <summary>Nessuna combinazione: con più metodi attivi la portata è trascurata.</summary>
    Nessuno
  End Enum
  ''' <summary>
  ''' Media is the default mode, and ConvertiDaXml keeps it when the saved element carries no "mc"
  ''' attribute.
  ''' </summary>
  Private m_mc As MetCalPortata = MetCalPortata.Media
  ''' <summary>
  ''' Le proprietà relative al metodo di calcolo usato per determinare la portata laterale.
  ''' </summary>
  Public Property Metodo() As MetCalPortata
    Get
      Return m_mc
    End Get
    Set(ByVal value As MetCalPortata)
      m_mc = value
    End Set
  End Property

  ''' <summary>
  ''' Shared activation flags: every Met...Attivo property below reads and writes this object, and
  ''' ElencoMetodiAttivi derives the active list from it.
  ''' </summary>
  Private m_mat As New GeoPaloInsMetQs.MetAttivi
  ''' <summary>
  ''' Shared weights, one per method, default 1; they affect the result only in the MediaPesata
  ''' mode, and Imposta resets them all to 1.
  ''' </summary>
  Private m_mco As New GeoPaloInsMetQs.MetCoefficienti

  ''' <summary>
  ''' Each method follows the same pattern: a data object exposed by a Dati property and returned by
  ''' DatiMetodoQs, plus Attivo and Coef properties that forward to m_mat and m_mco. ConvertiInXml,
  ''' Equals and Clone touch every data object whether or not the method is active, so the Dati
  ''' setters expect a non-Nothing value.
  ''' </summary>
  Private m_qs_asseg As New GeoPaloMetQsAssegnato
  ''' <summary>
  ''' Proprietà relative al metodo di calcolo usuale: Assegnato.
  ''' </summary>
  Public Property MetAssegnatoDati() As GeoPaloMetQsAssegnato
    Get
      ' Returns the held reference, so callers that change the returned object change this
      ' instance's Assegnato data directly.
      Return m_qs_asseg
    End Get
    Set(ByVal value As GeoPaloMetQsAssegnato)
      m_qs_asseg = value
    End Set
  End Property
  ''' <summary>
  ''' True il metodo di calcolo Assegnato deve essere usato, False altrimenti.
  ''' </summary>
  Public Property MetAssegnatoAttivo() As Boolean
    Get
      ' Forwards to the shared flags; Imposta never activates Assegnato on its own, since its
      ' automatic loop skips this method.
      Return m_mat.MetAssegnatoAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetAssegnatoAttivo = value
    End Set
  End Property
  ''' <summary>
  ''' Il peso del metodo Assegnato nella media pesata.
  ''' </summary>
  Public Property MetAssegnatoCoef() As Double
    Get
      ' Stored in m_mco; read only by CalcolaQsMediaPesata, both for the weight total and for the
      ' weight of each stored result.
      Return m_mco.MetAssegnatoCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetAssegnatoCoef = value
    End Set
  End Property
  ''' <summary>
  ''' Like Assegnato, Generale is excluded from the automatic activation loop in Imposta and is only
  ''' activated explicitly.
  ''' </summary>
  Private m_qs_gener As New GeoPaloMetQsGenerale
  ''' <summary>
  ''' Proprietà relative al metodo di calcolo usuale: Generale.
  ''' </summary>
  Public Property MetGeneraleDati() As GeoPaloMetQsGenerale
    Get
      Return m_qs_gener
    End Get
    Set(ByVal value As GeoPaloMetQsGenerale)
      m_qs_gener = value
    End Set
  End Property
  ''' <summary>
  ''' True il metodo di calcolo Generale deve essere usato, False altrimenti.
  ''' </summary>
  Public Property MetGeneraleAttivo() As Boolean
    Get
      Return m_mat.MetGeneraleAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetGeneraleAttivo = value
    End Set
  End Property
  ''' <summary>
  ''' Il peso del metodo Generale nella media pesata.
  ''' </summary>
  Public Property MetGeneraleCoef() As Double
    Get
      Return m_mco.MetGeneraleCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetGeneraleCoef = value
    End Set
  End Property
  ''' <summary>
  ''' Kulhavy is one of the methods Imposta may activate in its non-summary mode when its Indicato
  ''' verdict is Indicato.
  ''' </summary>
  Private m_qs_kulha As New GeoPaloMetQsKulhavy
  ''' <summary>
  ''' Proprietà relative al metodo di calcolo usuale: Kulhavy.
  ''' </summary>
  Public Property MetKulhavyDati() As GeoPaloMetQsKulhavy
    Get
      Return m_qs_kulha
    End Get
    Set(ByVal value As GeoPaloMetQsKulhavy)
      m_qs_kulha = value
    End Set
  End Property
  ''' <summary>
  ''' True il metodo di calcolo Kulhavy deve essere usato, False altrimenti.
  ''' </summary>
  Public Property MetKulhavyAttivo() As Boolean
    Get
      Return m_mat.MetKulhavyAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetKulhavyAttivo = value
    End Set
  End Property
  ''' <summary>
  ''' Il peso del metodo Kulhavy nella media pesata.
  ''' </summary>
  Public Property MetKulhavyCoef() As Double
    Get
      Return m_mco.MetKulhavyCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetKulhavyCoef = value
    End Set
  End Property
  ''' <summary>
  ''' Meyerhof data object; replaced by the setter below, copied by the copy constructor and
  ''' serialized in its fixed position after Kulhavy.
  ''' </summary>
  Private m_qs_meyer As New GeoPaloMetQsMeyerhof
  ''' <summary>
  ''' Proprietà relative al metodo di calcolo usuale: Meyerhof.
  ''' </summary>
  Public Property MetMeyerhofDati() As GeoPaloMetQsMeyerhof
    Get
      Return m_qs_meyer
    End Get
    Set(ByVal value As GeoPaloMetQsMeyerhof)
      m_qs_meyer = value
    End Set
  End Property
  ''' <summary>
  ''' True il metodo di calcolo Meyerhof deve essere usato, False altrimenti.
  ''' </summary>
  Public Property MetMeyerhofAttivo() As Boolean
    Get
      Return m_mat.MetMeyerhofAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetMeyerhofAttivo = value
    End Set
  End Property
  ''' <summary>
  ''' Il peso del metodo Meyerhof nella media pesata.
  ''' </summary>
  Public Property MetMeyerhofCoef() As Double
    Get
      Return m_mco.MetMeyerhofCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetMeyerhofCoef = value
    End Set
  End Property
  ''' <summary>
  ''' De Beer data object; its XML element follows Meyerhof's, and ConvertiDaXml relies on that
  ''' position.
  ''' </summary>
  Private m_qs_debee As New GeoPaloMetQsDeBeer
  ''' <summary>
  ''' Proprietà relative al metodo di calcolo usuale: De Beer.
  ''' </summary>
  Public Property MetDeBeerDati() As GeoPaloMetQsDeBeer
    Get
      Return m_qs_debee
    End Get
    Set(ByVal value As GeoPaloMetQsDeBeer)
      m_qs_debee = value
    End Set
  End Property
  ''' <summary>
  ''' True il metodo di calcolo De Beer deve essere usato, False altrimenti.
  ''' </summary>
  Public Property MetDeBeerAttivo() As Boolean
    Get
      Return m_mat.MetDeBeerAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetDeBeerAttivo = value
    End Set
  End Property
  ''' <summary>
  ''' Il peso del metodo De Beer nella media pesata.
  ''' </summary>
  Public Property MetDeBeerCoef() As Double
    Get
      Return m_mco.MetDeBeerCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetDeBeerCoef = value
    End Set
  End Property
  ''' <summary>
  ''' Reese data object; read back in ConvertiDaXml immediately after De Beer.
  ''' </summary>
  Private m_qs_reese As New GeoPaloMetQsReese
  ''' <summary>
  ''' Proprietà relative al metodo di calcolo usuale: Reese.
  ''' </summary>
  Public Property MetReeseDati() As GeoPaloMetQsReese
    Get
      Return m_qs_reese
    End Get
    Set(ByVal value As GeoPaloMetQsReese)
      m_qs_reese = value
    End Set
  End Property
  ''' <summary>
  ''' True il metodo di calcolo Reese deve essere usato, False altrimenti.
  ''' </summary>
  Public Property MetReeseAttivo() As Boolean
    Get
      Return m_mat.MetReeseAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetReeseAttivo = value
    End Set
  End Property
  ''' <summary>
  ''' Il peso del metodo Reese nella media pesata.
  ''' </summary>
  Public Property MetReeseCoef() As Double
    Get
      Return m_mco.MetReeseCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetReeseCoef = value
    End Set
  End Property
  ''' <summary>
  ''' Reese-O'Neill data object; DatiMetodoQs maps Geo.MCalPaloQs.ReeseONeill to this field.
  ''' </summary>
  Private m_qs_reone As New GeoPaloMetQsReeseONeill
  ''' <summary>
  ''' Proprietà relative al metodo di calcolo usuale: Reese-O'Neill.
  ''' </summary>
  Public Property MetReeseONeillDati() As GeoPaloMetQsReeseONeill
    Get
      Return m_qs_reone
    End Get
    Set(ByVal value As GeoPaloMetQsReeseONeill)
      m_qs_reone = value
    End Set
  End Property
  ''' <summary>
  ''' True il metodo di calcolo Reese-O'Neill deve essere usato, False altrimenti.
  ''' </summary>
  Public Property MetReeseONeillAttivo() As Boolean
    Get
      Return m_mat.MetReeseONeillAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetReeseONeillAttivo = value
    End Set
  End Property
  ''' <summary>
  ''' Il peso del metodo Reese-O'Neill nella media pesata.
  ''' </summary>
  Public Property MetReeseONeillCoef() As Double
    Get
      Return m_mco.MetReeseONeillCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetReeseONeillCoef = value
    End Set
  End Property
  ''' <summary>
  ''' Meardi data object; DatiMetodoQs maps Geo.MCalPaloQs.Meardi to this field.
  ''' </summary>
  Private m_qs_meard As New GeoPaloMetQsMeardi
  ''' <summary>
  ''' Proprietà relative al metodo di calcolo usuale: Meardi.
  ''' </summary>
  Public Property MetMeardiDati() As GeoPaloMetQsMeardi
    Get
      Return m_qs_meard
    End Get
    Set(ByVal value As GeoPaloMetQsMeardi)
      m_qs_meard = value
    End Set
  End Property
  ''' <summary>
  ''' True il metodo di calcolo Meardi deve essere usato, False altrimenti.
  ''' </summary>
  Public Property MetMeardiAttivo() As Boolean
    Get
      Return m_mat.MetMeardiAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetMeardiAttivo = value
    End Set
  End Property
  ''' <summary>
  ''' Il peso del metodo Meardi nella media pesata.
  ''' </summary>
  Public Property MetMeardiCoef() As Double
    Get
      Return m_mco.MetMeardiCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetMeardiCoef = value
    End Set
  End Property
  ''' <summary>
  ''' Data object for Geo.MCalPaloQs.MetodoAlfa; the enum member name differs from the property
  ''' name, and DatiMetodoQs joins the two.
  ''' </summary>
  Private m_qs_malfa As New GeoPaloMetQsAlfa
  ''' <summary>
  ''' Proprietà relative al metodo di calcolo usuale: Alfa.
  ''' </summary>
  Public Property MetAlfaDati() As GeoPaloMetQsAlfa
    Get
      Return m_qs_malfa
    End Get
    Set(ByVal value As GeoPaloMetQsAlfa)
      m_qs_malfa = value
    End Set
  End Property
  ''' <summary>
  ''' True il metodo di calcolo Alfa deve essere usato, False altrimenti.
  ''' </summary>
  Public Property MetAlfaAttivo() As Boolean
    Get
      Return m_mat.MetAlfaAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetAlfaAttivo = value
    End Set
  End Property
  ''' <summary>
  ''' Il peso del metodo Alfa nella media pesata.
  ''' </summary>
  Public Property MetAlfaCoef() As Double
    Get
      Return m_mco.MetAlfaCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetAlfaCoef = value
    End Set
  End Property
  ''' <summary>
  ''' Data object for Geo.MCalPaloQs.MetodoBeta, mapped by DatiMetodoQs and by MetAttivi.Attivo.
  ''' </summary>
  Private m_qs_mbeta As New GeoPaloMetQsBeta
  ''' <summary>
  ''' Proprietà relative al metodo di calcolo usuale: Beta.
  ''' </summary>
  Public Property MetBetaDati() As GeoPaloMetQsBeta
    Get
      Return m_qs_mbeta
    End Get
    Set(ByVal value As GeoPaloMetQsBeta)
      m_qs_mbeta = value
    End Set
  End Property
  ''' <summary>
  ''' True il metodo di calcolo Beta deve essere usato, False altrimenti.
  ''' </summary>
  Public Property MetBetaAttivo() As Boolean
    Get
      Return m_mat.MetBetaAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetBetaAttivo = value
    End Set
  End Property
  ''' <summary>
  ''' Il peso del metodo Beta nella media pesata.
  ''' </summary>
  Public Property MetBetaCoef() As Double
    Get
      Return m_mco.MetBetaCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetBetaCoef = value
    End Set
  End Property
  ''' <summary>
  ''' In summary mode Imposta activates Bustamante-Doix alone for a micropile in a Terreno entry,
  ''' and only when its verdict is exactly Indicato.
  ''' </summary>
  Private m_qs_busdo As New GeoPaloMetQsBustamanteDoix
  ''' <summary>
  ''' Proprietà relative al metodo di calcolo usuale: Bustamante-Doix.
  ''' </summary>
  Public Property MetBustamanteDoixDati() As GeoPaloMetQsBustamanteDoix
    Get
      Return m_qs_busdo
    End Get
    Set(ByVal value As GeoPaloMetQsBustamanteDoix)
      m_qs_busdo = value
    End Set
  End Property
  ''' <summary>
  ''' True il metodo di calcolo Bustamante-Doix deve essere usato, False altrimenti.
  ''' </summary>
  Public Property MetBustamanteDoixAttivo() As Boolean
    Get
      Return m_mat.MetBustamanteDoixAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetBustamanteDoixAttivo = value
    End Set
  End Property
  ''' <summary>
  ''' Il peso del metodo Bustamante-Doix nella media pesata.
  ''' </summary>
  Public Property MetBustamanteDoixCoef() As Double
    Get
      Return m_mco.MetBustamanteDoixCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetBustamanteDoixCoef = value
    End Set
  End Property
  ''' <summary>
  ''' In summary mode Imposta activates AGI alone for any pile type other than micropile and screw
  ''' pile in a Terreno entry, when its verdict is exactly Indicato.
  ''' </summary>
  Private m_qs_asgit As New GeoPaloMetQsAgi
  ''' <summary>
  ''' Proprietà relative al metodo di calcolo usuale: AGI.
  ''' </summary>
  Public Property MetAgiDati() As GeoPaloMetQsAgi
    Get
      Return m_qs_asgit
    End Get
    Set(ByVal value As GeoPaloMetQsAgi)
      m_qs_asgit = value
    End Set
  End Property
  ''' <summary>
  ''' True il metodo di calcolo A.G.I. deve essere usato, False altrimenti.
  ''' </summary>
  Public Property MetAgiAttivo() As Boolean
    Get
      Return m_mat.MetAgiAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetAgiAttivo = value
    End Set
  End Property
  ''' <summary>
  ''' Il peso del metodo A.G.I. nella media pesata.
  ''' </summary>
  Public Property MetAgiCoef() As Double
    Get
      Return m_mco.MetAgiCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetAgiCoef = value
    End Set
  End Property
  ''' <summary>
  ''' Roccia is the summary-mode choice for Roccia entries with every pile type. Micropiles and
  ''' screw piles accept any verdict except NonIndicato; the other types need exactly Indicato.
  ''' </summary>
  Private m_qs_rocci As New GeoPaloMetQsRoccia
  ''' <summary>
  ''' Proprietà relative al metodo di calcolo usuale: Roccia.
  ''' </summary>
  Public Property MetRocciaDati() As GeoPaloMetQsRoccia
    Get
      Return m_qs_rocci
    End Get
    Set(ByVal value As GeoPaloMetQsRoccia)
      m_qs_rocci = value
    End Set
  End Property
  ''' <summary>
  ''' True il metodo di calcolo Roccia deve essere usato, False altrimenti.
  ''' </summary>
  Public Property MetRocciaAttivo() As Boolean
    Get
      Return m_mat.MetRocciaAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetRocciaAttivo = value
    End Set
  End Property
  ''' <summary>
  ''' Il peso del metodo Roccia nella media pesata.
  ''' </summary>
  Public Property MetRocciaCoef() As Double
    Get
      Return m_mco.MetRocciaCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetRocciaCoef = value
    End Set
  End Property
  ''' <summary>
  ''' In summary mode Imposta activates Avvitato alone for a screw pile in a Terreno entry, when its
  ''' verdict is exactly Indicato; files older than version 3.0 carry no element for it.
  ''' </summary>
  Private m_qs_avvit As New GeoPaloMetQsAvvitato
  ''' <summary>
  ''' Proprietà relative al metodo di calcolo usuale: Avvitato.
  ''' </summary>
  Public Property MetAvvitatoDati() As GeoPaloMetQsAvvitato
    Get
      Return m_qs_avvit
    End Get
    Set(ByVal value As GeoPaloMetQsAvvitato)
      m_qs_avvit = value
    End Set
  End Property
  ''' <summary>
  ''' True il metodo di calcolo Avvitato deve essere usato, False altrimenti.
  ''' </summary>
  Public Property MetAvvitatoAttivo() As Boolean
    Get
      Return m_mat.MetAvvitatoAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetAvvitatoAttivo = value
    End Set
  End Property
  ''' <summary>
  ''' Il peso del metodo Avvitato nella media pesata.
  ''' </summary>
  Public Property MetAvvitatoCoef() As Double
    Get
      Return m_mco.MetAvvitatoCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetAvvitatoCoef = value
    End Set
  End Property
  ''' <summary>
  ''' Files older than version 4.0 carry no element for this method, and ConvertiDaXml substitutes a
  ''' new default object.
  ''' </summary>
  Private m_qs_busgi As New GeoPaloMetQsBustamanteGianeselli
  ''' <summary>
  ''' Proprietà relative al metodo di calcolo usuale: Bustamante-Gianeselli.
  ''' </summary>
  Public Property MetBustamanteGianeselliDati() As GeoPaloMetQsBustamanteGianeselli
    Get
      Return m_qs_busgi
    End Get
    Set(ByVal value As GeoPaloMetQsBustamanteGianeselli)
      m_qs_busgi = value
    End Set
  End Property
  ''' <summary>
  ''' True il metodo di calcolo Bustamante-Gianeselli deve essere usato, False altrimenti.
  ''' </summary>
  Public Property MetBustamanteGianeselliAttivo() As Boolean
    Get
      Return m_mat.MetBustamanteGianeselliAttivo
    End Get
    Set(ByVal value As Boolean)
      m_mat.MetBustamanteGianeselliAttivo = value
    End Set
  End Property
  ''' <summary>
  ''' Il peso del metodo Bustamante-Gianeselli nella media pesata.
  ''' </summary>
  Public Property MetBustamanteGianeselliCoef() As Double
    Get
      Return m_mco.MetBustamanteGianeselliCoef
    End Get
    Set(ByVal value As Double)
      m_mco.MetBustamanteGianeselliCoef = value
    End Set
  End Property

  ''' <summary>
  ''' Holds fifteen curves: three groups (Non, Coe, Roc) times five execution types.
  ''' DatiCurvaTrasferimento returns a Non curve for TerraAGranaGrossa, a Coe curve for
  ''' TerraAGranaFine and a Roc curve for rock. The suffixes 0 to 4 stand for Infisso, Trivellato,
  ''' ElicaContinua, Micropalo and Avvitato.
  ''' </summary>
  <Serializable()> _
  Public NotInheritable Class CurveTrasferimento
    Implements ICloneable
    Implements IXmlConvertibile

    ''' <summary>
    ''' Each curve gets its defaults from ImpostaQsNon, ImpostaQsCoe or ImpostaQsRoc called with its
    ''' execution type, so a default depends on both the group and the type.
    ''' </summary>
    Public Sub New()
      m_ct_non0 = New GeoPaloCurvaTrasf
      m_ct_non0.ImpostaQsNon(Geo.ModEsecPalo.Infisso)
      m_ct_non1 = New GeoPaloCurvaTrasf
      m_ct_non1.ImpostaQsNon(Geo.ModEsecPalo.Trivellato)
      m_ct_non2 = New GeoPaloCurvaTrasf
      m_ct_non2.ImpostaQsNon(Geo.ModEsecPalo.ElicaContinua)
      m_ct_non3 = New GeoPaloCurvaTrasf
      m_ct_non3.ImpostaQsNon(Geo.ModEsecPalo.Micropalo)
      m_ct_non4 = New GeoPaloCurvaTrasf
      m_ct_non4.ImpostaQsNon(Geo.ModEsecPalo.Avvitato)

      m_ct_coe0 = New GeoPaloCurvaTrasf
      m_ct_coe0.ImpostaQsCoe(Geo.ModEsecPalo.Infisso)
      m_ct_coe1 = New GeoPaloCurvaTrasf
      m_ct_coe1.ImpostaQsCoe(Geo.ModEsecPalo.Trivellato)
      m_ct_coe2 = New GeoPaloCurvaTrasf
      m_ct_coe2.ImpostaQsCoe(Geo.ModEsecPalo.ElicaContinua)
      m_ct_coe3 = New GeoPaloCurvaTrasf
      m_ct_coe3.ImpostaQsCoe(Geo.ModEsecPalo.Micropalo)
      m_ct_coe4 = New GeoPaloCurvaTrasf
      m_ct_coe4.ImpostaQsCoe(Geo.ModEsecPalo.Avvitato)

      m_ct_roc0 = New GeoPaloCurvaTrasf
      m_ct_roc0.ImpostaQsRoc(Geo.ModEsecPalo.Infisso)
      m_ct_roc1 = New GeoPaloCurvaTrasf
      m_ct_roc1.ImpostaQsRoc(Geo.ModEsecPalo.Trivellato)
      m_ct_roc2 = New GeoPaloCurvaTrasf
      m_ct_roc2.ImpostaQsRoc(Geo.ModEsecPalo.ElicaContinua)
      m_ct_roc3 = New GeoPaloCurvaTrasf
      m_ct_roc3.ImpostaQsRoc(Geo.ModEsecPalo.Micropalo)
      m_ct_roc4 = New GeoPaloCurvaTrasf
      m_ct_roc4.ImpostaQsRoc(Geo.ModEsecPalo.Avvitato)
    End Sub
    ''' <summary>
    ''' Builds fifteen new curves through the GeoPaloCurvaTrasf copy constructor, so the clone and m
    ''' never share curve objects.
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
    ''' The named Curva... properties give direct access per group and type; the setters store the
    ''' given reference as it is.
    ''' </summary>
    Private m_ct_non0 As GeoPaloCurvaTrasf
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
    ''' Looks up the Non curve by execution type; a value outside the five listed types yields
    ''' Nothing.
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
    ''' Stores the reference ct without copying it; an execution type outside the five listed ones
    ''' is ignored with no error.
    ''' </summary>
    Public Sub AssegnaCurvaNon(ByVal tp As Geo.ModEsecPalo, ByVal ct As GeoPaloCurvaTrasf)
      Select Case tp
        Case Geo.ModEsecPalo.Infisso : m_ct_non0 = ct
        Case Geo.ModEsecPalo.Trivellato : m_ct_non1 = ct
        Case Geo.ModEsecPalo.ElicaContinua : m_ct_non2 = ct
        Case Geo.ModEsecPalo.Micropalo : m_ct_non3 = ct
        Case Geo.ModEsecPalo.Avvitato : m_ct_non4 = ct
      End Select
    End Sub

    ''' <summary>
    ''' Coe curves, used by DatiCurvaTrasferimento for TerraAGranaFine.
    ''' </summary>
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
    ''' Same lookup as CurvaNon over the Coe group; unlisted types return Nothing.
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
    ''' Same rules as AssegnaCurvaNon: reference stored, unlisted types silently ignored.
    ''' </summary>
    Public Sub AssegnaCurvaCoe(ByVal tp As Geo.ModEsecPalo, ByVal ct As GeoPaloCurvaTrasf)
      Select Case tp
        Case Geo.ModEsecPalo.Infisso : m_ct_coe0 = ct
        Case Geo.ModEsecPalo.Trivellato : m_ct_coe1 = ct
        Case Geo.ModEsecPalo.ElicaContinua : m_ct_coe2 = ct
        Case Geo.ModEsecPalo.Micropalo : m_ct_coe3 = ct
        Case Geo.ModEsecPalo.Avvitato : m_ct_coe4 = ct
      End Select
    End Sub

    ''' <summary>
    ''' Roc curves, used by DatiCurvaTrasferimento whenever the soil Tipo is Roccia, whatever its
    ''' class.
    ''' </summary>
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
    ''' Same lookup over the Roc group; unlisted types return Nothing.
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
    ''' Reference stored as given; unlisted types leave all Roc curves unchanged.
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
    ''' Private explicit ICloneable implementation that returns the strongly typed copy from Clone.
    ''' </summary>
    Private Function CloneObj() As Object Implements ICloneable.Clone
      Return Clone()
    End Function
    ''' <summary>
    ''' Uses the copy constructor, so every curve in the result is a new object.
    ''' </summary>
    Public Function Clone() As CurveTrasferimento
      Return New CurveTrasferimento(Me)
    End Function
    ''' <summary>
    ''' Object.Equals treats two Nothing curves as equal and otherwise defers to
    ''' GeoPaloCurvaTrasf.Equals, so equality is by content across all fifteen curves.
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
    Public Overloads Shared Operator =(ByVal a As GeoPaloInsMetQs.CurveTrasferimento, ByVal b As GeoPaloInsMetQs.CurveTrasferimento) As Boolean
      If a Is Nothing Then Return b Is Nothing
      Return a.Equals(b)
    End Operator
    Public Overloads Shared Operator <>(ByVal a As GeoPaloInsMetQs.CurveTrasferimento, ByVal b As GeoPaloInsMetQs.CurveTrasferimento) As Boolean
      ' Defined as the negation of the = operator, so the two operators cannot disagree.
      Return Not a = b
    End Operator

    ''' <summary>
    ''' Writes the fifteen curves in the fixed order Non 0–4, Coe 0–4, Roc 0–4. ConvertiDaXml reads
    ''' them by position, not by name, so the two orders must change together.
    ''' </summary>
    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      wrt.WriteStartElement("GeoPaloInsMetQs_CurveTrasferimento", ns_uri)
      ' Version "2.0" is the first layout with five curves per group; ConvertiDaXml fills the
      ' fifth curve of each group by copying when it reads "1.0".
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
    ''' <summary>
    ''' The reader must sit on the start tag of this element, and versione must be the first
    ''' attribute. Only "1.0" and "2.0" are accepted; anything else throws before any curve is
    ''' touched.
    ''' </summary>
    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloInsMetQs_CurveTrasferimento" Then _
         Throw New ErrXmlConvNomeElementoException("GeoPaloInsMetQs_CurveTrasferimento", rdr.LocalName)
      If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then _
        Throw New ErrXmlConvAttributoMancanteException("GeoPaloInsMetQs_CurveTrasferimento", "versione")
      If rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0" Then _
        Throw New ErrXmlConvVersioneException("GeoPaloInsMetQs_CurveTrasferimento", rdr.Value)
      ' XmlConvert parses with the invariant format, so "2.0" gives 2.0 regardless of the current
      ' culture.
      Dim ver As Double = XmlConvert.ToDouble(rdr.Value)
      rdr.MoveToElement()

      ' d is the depth of this element. If the first Read already lands at depth d or above, the
      ' element is empty and every curve keeps its current value.
      Dim d As Integer = rdr.Depth
      rdr.Read()
      If rdr.Depth <= d Then Return
      ' Skips text, whitespace and comments until the next child element. If the parent element
      ' closes first, the method returns and the curves not yet read keep their previous values.
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= d Then Return
      Loop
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

      ' Version 1.0 files hold four curves per group, so the Avvitato curve becomes a copy of the
      ' Infisso curve just read; for example a "1.0" file leaves m_ct_non4 equal in content to
      ' m_ct_non0.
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

      ' Same fallback for the Coe group: without a fifth element the Avvitato curve copies the
      ' Infisso one.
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

      ' Same fallback for the Roc group, which completes the mapping of the four-curve layout.
      If ver < 2.0 Then
        m_ct_roc4 = New GeoPaloCurvaTrasf(m_ct_roc0)
      Else
        Do While rdr.NodeType <> XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= d Then Return
        Loop
        m_ct_roc4.ConvertiDaXml(rdr, ns_uri)
      End If

      ' Passes the starting depth d so XmlConv.XmlEsciDaElemento can finish the reader's pass over
      ' this element.
      XmlConv.XmlEsciDaElemento(rdr, d)
    End Sub

    ''' <summary>
    ''' Builds the same element name that ConvertiInXml writes, prefixed with ns_prefix and a colon
    ''' when a prefix is given.
    ''' </summary>
    Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
        Return "GeoPaloInsMetQs_CurveTrasferimento"
      Else
        Return ns_prefix & ":GeoPaloInsMetQs_CurveTrasferimento"
      End If
    End Function
  End Class
  ''' <summary>
  ''' Default curve set, replaced by ConvertiDaXml with a new default instance when the file is
  ''' older than version 2.0.
  ''' </summary>
  Private m_ct As New GeoPaloInsMetQs.CurveTrasferimento
  ''' <summary>
  ''' Visible only inside the assembly; the setter swaps the whole curve set, and later CTr... calls
  ''' then act on the new set.
  ''' </summary>
  Friend Property CTrCurve() As GeoPaloInsMetQs.CurveTrasferimento
    Get
      Return m_ct
    End Get
    Set(ByVal value As GeoPaloInsMetQs.CurveTrasferimento)
      m_ct = value
    End Set
  End Property
  ''' <summary>
  ''' The CTr... properties pass straight through to the matching Curva... property of m_ct, so they
  ''' always reflect the set currently held, including one replaced through CTrCurve.
  ''' </summary>
  Public Property CTrNonInf() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaNonInf
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaNonInf = value
    End Set
  End Property
  Public Property CTrNonTri() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaNonTri
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaNonTri = value
    End Set
  End Property
  Public Property CTrNonEli() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaNonEli
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaNonEli = value
    End Set
  End Property
  Public Property CTrNonMic() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaNonMic
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaNonMic = value
    End Set
  End Property
  Public Property CTrNonAvv() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaNonAvv
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaNonAvv = value
    End Set
  End Property
  Public Property CTrCoeInf() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaCoeInf
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaCoeInf = value
    End Set
  End Property
  Public Property CTrCoeTri() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaCoeTri
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaCoeTri = value
    End Set
  End Property
  Public Property CTrCoeEli() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaCoeEli
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaCoeEli = value
    End Set
  End Property
  Public Property CTrCoeMic() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaCoeMic
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaCoeMic = value
    End Set
  End Property
  Public Property CTrCoeAvv() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaCoeAvv
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaCoeAvv = value
    End Set
  End Property
  Public Property CTrRocInf() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaRocInf
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaRocInf = value
    End Set
  End Property
  Public Property CTrRocTri() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaRocTri
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaRocTri = value
    End Set
  End Property
  Public Property CTrRocEli() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaRocEli
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaRocEli = value
    End Set
  End Property
  Public Property CTrRocMic() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaRocMic
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaRocMic = value
    End Set
  End Property
  Public Property CTrRocAvv() As GeoPaloCurvaTrasf
    Get
      Return m_ct.CurvaRocAvv
    End Get
    Set(ByVal value As GeoPaloCurvaTrasf)
      m_ct.CurvaRocAvv = value
    End Set
  End Property

  ''' <summary>
  ''' Delegates to MetAttivi.Attivo, which answers False for any method value it does not map.
  ''' </summary>
  Public Function Attivo(ByVal m As Geo.MCalPaloQs) As Boolean
    Return m_mat.Attivo(m)
  End Function
  ''' <summary>
  ''' Delegates to MetCoefficienti.Coefficiente, which returns 0 for unmapped method values.
  ''' </summary>
  Public Function Coefficiente(ByVal m As Geo.MCalPaloQs) As Double
    Return m_mco.Coefficiente(m)
  End Function
  Public Sub Attiva(ByVal m As Geo.MCalPaloQs, ByVal at As Boolean)
    m_mat.Attiva(m, at)
  End Sub
  ''' <summary>
  ''' Writes the weight co even when at is False, so a disabled method keeps the new weight for a
  ''' later activation.
  ''' </summary>
  Public Sub Attiva(ByVal m As Geo.MCalPaloQs, ByVal at As Boolean, ByVal co As Double)
    m_mat.Attiva(m, at)
    m_mco.Assegna(m, co)
  End Sub
  ''' <summary>
  ''' Changes only the flags; the weights in m_mco stay as they are.
  ''' </summary>
  Public Sub AttivaTutti(ByVal at As Boolean)
    m_mat.AttivaTutti(at)
  End Sub
  Public Function NumeroMetodiAttivi() As Integer
    Return m_mat.NumeroMetodiAttivi
  End Function
  ''' <summary>
  ''' The array is built fresh in MetAttivi's fixed order. CalcolaQs, Descrizione, Indicato and
  ''' Controlla all iterate it, so this order decides the order of results and report text.
  ''' </summary>
  Public Function ElencoMetodiAttivi() As Geo.MCalPaloQs()
    Return m_mat.ElencoMetodiAttivi
  End Function

  ''' <summary>
  ''' Returns the data object for mc as the common base GeoPaloMetQs. Disattiva or any unmapped
  ''' value returns Nothing. Every caller here passes either an active method or an enum value other
  ''' than Disattiva, Assegnato and Generale.
  ''' </summary>
  Public Function DatiMetodoQs(ByVal mc As Geo.MCalPaloQs) As GeoPaloMetQs
    Select Case mc
      Case Geo.MCalPaloQs.Assegnato : Return m_qs_asseg
      Case Geo.MCalPaloQs.Generale : Return m_qs_gener
      Case Geo.MCalPaloQs.Kulhavy : Return m_qs_kulha
      Case Geo.MCalPaloQs.Meyerhof : Return m_qs_meyer
      Case Geo.MCalPaloQs.DeBeer : Return m_qs_debee
      Case Geo.MCalPaloQs.Reese : Return m_qs_reese
      Case Geo.MCalPaloQs.ReeseONeill : Return m_qs_reone
      Case Geo.MCalPaloQs.Meardi : Return m_qs_meard
      Case Geo.MCalPaloQs.MetodoAlfa : Return m_qs_malfa
      Case Geo.MCalPaloQs.MetodoBeta : Return m_qs_mbeta
      Case Geo.MCalPaloQs.BustamanteDoix : Return m_qs_busdo
      Case Geo.MCalPaloQs.AGI : Return m_qs_asgit
      Case Geo.MCalPaloQs.Roccia : Return m_qs_rocci
      Case Geo.MCalPaloQs.Avvitato : Return m_qs_avvit
      Case Geo.MCalPaloQs.BustamanteGianeselli : Return m_qs_busgi
    End Select
    Return Nothing
  End Function
  ''' <summary>
  ''' Takes the execution type from dp.Palo.Tipo and the soil from entry ist of dp.StTerreno, then
  ''' picks the curve with the overload below.
  ''' </summary>
  Public Function DatiCurvaTrasferimento(ByVal dp As GeoDatiPalo, ByVal ist As Integer) As GeoPaloCurvaTrasf
    Return DatiCurvaTrasferimento(dp.Palo.Tipo, dp.StTerreno(ist))
  End Function
  ''' <summary>
  ''' Example: a TerraAGranaGrossa soil with a Trivellato pile returns CurvaNonTri, and a Roccia
  ''' soil with a Micropalo returns CurvaRocMic. A Terreno in any other category, any other soil
  ''' Tipo or an unlisted execution type falls through and returns Nothing.
  ''' </summary>
  Public Function DatiCurvaTrasferimento(ByVal tp As Geo.ModEsecPalo, ByVal dt As GeoTerreno) As GeoPaloCurvaTrasf
    Select Case dt.Tipo
      Case Geo.TipoTerreno.Terreno
        Select Case dt.ClasseTerreno.Categoria
          Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
            Select Case tp
              Case Geo.ModEsecPalo.Infisso : Return m_ct.CurvaNonInf
              Case Geo.ModEsecPalo.Trivellato : Return m_ct.CurvaNonTri
              Case Geo.ModEsecPalo.ElicaContinua : Return m_ct.CurvaNonEli
              Case Geo.ModEsecPalo.Micropalo : Return m_ct.CurvaNonMic
              Case Geo.ModEsecPalo.Avvitato : Return m_ct.CurvaNonAvv
            End Select
          Case GeoClasseTerreno.SUCategoria.TerraAGranaFine
            Select Case tp
              Case Geo.ModEsecPalo.Infisso : Return m_ct.CurvaCoeInf
              Case Geo.ModEsecPalo.Trivellato : Return m_ct.CurvaCoeTri
              Case Geo.ModEsecPalo.ElicaContinua : Return m_ct.CurvaCoeEli
              Case Geo.ModEsecPalo.Micropalo : Return m_ct.CurvaCoeMic
              Case Geo.ModEsecPalo.Avvitato : Return m_ct.CurvaCoeAvv
            End Select
        End Select
      Case Geo.TipoTerreno.Roccia
        Select Case tp
          Case Geo.ModEsecPalo.Infisso : Return m_ct.CurvaRocInf
          Case Geo.ModEsecPalo.Trivellato : Return m_ct.CurvaRocTri
          Case Geo.ModEsecPalo.ElicaContinua : Return m_ct.CurvaRocEli
          Case Geo.ModEsecPalo.Micropalo : Return m_ct.CurvaRocMic
          Case Geo.ModEsecPalo.Avvitato : Return m_ct.CurvaRocAvv
        End Select
    End Select
    Return Nothing
  End Function
  ''' <summary>
  ''' Same calculation, with errors routed to the shared extended listener
  ''' Err.PattumieraErroriEsteso.
  ''' </summary>
  Public Function CalcolaQs(ByVal dp As GeoDatiPalo, _
                            ByVal ist As Integer, _
                            ByVal osic As GeoPalo.OpzCalcolo, _
                            ByVal orel As GeoPalo.OpzRelazione) As Boolean
    Return CalcolaQs(dp, ist, osic, orel, Err.PattumieraErroriEsteso)
  End Function
  ''' <summary>
  ''' Chooses the path from the number of active methods before looking at the mode. With none, the
  ''' capacity is zeroed. With exactly one, that method runs alone whatever m_mc says; for example,
  ''' mode Minima with only Kulhavy active calls CalcolaQsUno. With two or more, m_mc picks the
  ''' combination. The return value is True only when the chosen path succeeded.
  ''' </summary>
  Public Function CalcolaQs(ByVal dp As GeoDatiPalo, _
                            ByVal ist As Integer, _
                            ByVal osic As GeoPalo.OpzCalcolo, _
                            ByVal orel As GeoPalo.OpzRelazione, _
                            ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim lma() As Geo.MCalPaloQs = ElencoMetodiAttivi()
    If lma.Length <= 0 Then Return CalcolaQsNessuno(dp, ist, osic, orel, eer)
    If lma.Length = 1 Then Return CalcolaQsUno(lma(0), dp, ist, osic, orel, eer)
    Select Case m_mc
      Case MetCalPortata.Media : Return CalcolaQsMedia(lma, dp, ist, osic, orel, eer)
      Case MetCalPortata.MediaPesata : Return CalcolaQsMediaPesata(lma, dp, ist, osic, orel, eer)
      Case MetCalPortata.Minima : Return CalcolaQsMinima(lma, dp, ist, osic, orel, eer)
      Case MetCalPortata.Massima : Return CalcolaQsMassima(lma, dp, ist, osic, orel, eer)
      ' Nessuno, and any integer loaded from XML that is not one of the four combining modes,
      ' zeroes the capacity even though several methods are active.
      Case Else : Return CalcolaQsNessuno(dp, ist, osic, orel, eer)
    End Select
  End Function
  ''' <summary>
  ''' Counts the active methods by verdict. A unanimous NonIndicato, Cautela or Indicato is returned
  ''' as it is, and any mix returns Cautela. With no active methods all counts are 0 and the result
  ''' is Indicato. Example: two Indicato and one NonIndicato give ni=1, nx=2, so Cautela.
  ''' </summary>
  Public Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer) As Geo.MCalIndicazione
    Dim lma() As Geo.MCalPaloQs = ElencoMetodiAttivi
    Dim ni, nc, nx As Integer
    ' Each call walks the whole list, so every active method's Indicato runs three times, once per
    ' verdict counted.
    ni = IndicatiElenco(lma, dp, ist, Geo.MCalIndicazione.NonIndicato)
    nc = IndicatiElenco(lma, dp, ist, Geo.MCalIndicazione.Cautela)
    nx = IndicatiElenco(lma, dp, ist, Geo.MCalIndicazione.Indicato)
    If ni > 0 AndAlso nc <= 0 AndAlso nx <= 0 Then Return Geo.MCalIndicazione.NonIndicato
    If nc > 0 AndAlso ni <= 0 AndAlso nx <= 0 Then Return Geo.MCalIndicazione.Cautela
    If nx > 0 AndAlso ni <= 0 AndAlso nc <= 0 Then Return Geo.MCalIndicazione.Indicato
    ' Reached only for mixed verdicts, because each unanimous case returned above.
    If ni + nc + nx > 0 Then Return Geo.MCalIndicazione.Cautela
    Return Geo.MCalIndicazione.Indicato
  End Function
  ''' <summary>
  ''' Resets the set before choosing: mode becomes mcp, every method is deactivated, every weight
  ''' becomes 1. With sum True, at most one method is chosen from pile type and soil Tipo. With sum
  ''' False, every eligible method whose verdict is Indicato is activated. Returns how many methods
  ''' were activated; activated methods also get their data set through their own Imposta.
  ''' </summary>
  Public Function Imposta(ByVal dp As GeoDatiPalo, _
                          ByVal ist As Integer, _
                          ByVal sum As Boolean, _
                          ByVal mcp As MetCalPortata, _
                          ByVal liv As Util.Scala5Valori, _
                          ByVal rl As IRelInsElementi) As Integer
    ' The reset happens before any early exit, so a return of 0 still leaves the mode at mcp and
    ' no method active, and a later CalcolaQs then zeroes the capacity.
    m_mc = mcp
    m_mat.AttivaTutti(False)
    m_mco.AssegnaTutti(1.0#)
    Dim nimp As Integer = 0
    If sum Then
      ' With no soil entry at ist nothing is activated and 0 is returned.
      If dp.StTerreno(ist) Is Nothing Then GoTo lblVaiA
      ' Micropile: a Terreno needs Bustamante-Doix with exactly Indicato, while a Roccia accepts
      ' Roccia unless its verdict is NonIndicato, so Cautela still activates it. Any failed check
      ' jumps to the exit with 0.
      If dp.Palo.Tipo = Geo.ModEsecPalo.Micropalo Then
        Select Case dp.StTerreno(ist).Tipo
          Case Geo.TipoTerreno.Terreno
            If m_qs_busdo.Indicato(dp, ist, True, rl) <> Geo.MCalIndicazione.Indicato Then GoTo lblVaiA
            m_qs_busdo.Imposta(dp, ist, liv)
            m_mat.Attiva(Geo.MCalPaloQs.BustamanteDoix, True)
            nimp = 1
          Case Geo.TipoTerreno.Roccia
            If m_qs_rocci.Indicato(dp, ist, True, rl) = Geo.MCalIndicazione.NonIndicato Then GoTo lblVaiA
            m_qs_rocci.Imposta(dp, ist, liv)
            m_mat.Attiva(Geo.MCalPaloQs.Roccia, True)
            nimp = 1
          ' Any other soil Tipo activates nothing for a micropile.
          Case Else : GoTo lblVaiA
        End Select
      ElseIf dp.Palo.Tipo = Geo.ModEsecPalo.Avvitato Then
        ' Screw pile: same structure as the micropile branch, with Avvitato in place of
        ' Bustamante-Doix for Terreno.
        Select Case dp.StTerreno(ist).Tipo
          Case Geo.TipoTerreno.Terreno
            If m_qs_avvit.Indicato(dp, ist, True, rl) <> Geo.MCalIndicazione.Indicato Then GoTo lblVaiA
            m_qs_avvit.Imposta(dp, ist, liv)
            m_mat.Attiva(Geo.MCalPaloQs.Avvitato, True)
            nimp = 1
          Case Geo.TipoTerreno.Roccia
            If m_qs_rocci.Indicato(dp, ist, True, rl) = Geo.MCalIndicazione.NonIndicato Then GoTo lblVaiA
            m_qs_rocci.Imposta(dp, ist, liv)
            m_mat.Attiva(Geo.MCalPaloQs.Roccia, True)
            nimp = 1
          Case Else : GoTo lblVaiA
        End Select
      Else
        ' Other pile types: AGI for Terreno and Roccia for rock, both only on exactly Indicato.
        ' Other Tipo values match no Case and 0 is returned.
        Select Case dp.StTerreno(ist).Tipo
          Case Geo.TipoTerreno.Terreno
            If m_qs_asgit.Indicato(dp, ist, True, rl) = Geo.MCalIndicazione.Indicato Then
              m_qs_asgit.Imposta(dp, ist, liv)
              m_mat.Attiva(Geo.MCalPaloQs.AGI, True)
              nimp = 1
            End If
          Case Geo.TipoTerreno.Roccia
            If m_qs_rocci.Indicato(dp, ist, True, rl) = Geo.MCalIndicazione.Indicato Then
              m_qs_rocci.Imposta(dp, ist, liv)
              m_mat.Attiva(Geo.MCalPaloQs.Roccia, True)
              nimp = 1
            End If
        End Select
      End If
    Else
      ' Enum.GetValues lists the values in ascending order of their underlying numbers; the loop
      ' tries every method in that order.
      Dim ArrMC() As Geo.MCalPaloQs = CType(System.Enum.GetValues(GetType(Geo.MCalPaloQs)), Geo.MCalPaloQs())
      For k As Integer = 0 To ArrMC.Length - 1
        ' Disattiva, Assegnato and Generale are skipped, so Imposta never switches these on.
        If ArrMC(k) = Geo.MCalPaloQs.Disattiva _
        OrElse ArrMC(k) = Geo.MCalPaloQs.Assegnato _
        OrElse ArrMC(k) = Geo.MCalPaloQs.Generale _
        Then GoTo NextK
        ' This loop relies on DatiMetodoQs mapping every enum value not skipped above; adding a
        ' value to Geo.MCalPaloQs needs a matching case there, or mt is Nothing.
        Dim mt As GeoPaloMetQs = DatiMetodoQs(ArrMC(k))
        If mt.Indicato(dp, ist, True, rl) = Geo.MCalIndicazione.Indicato Then
          mt.Imposta(dp, ist, liv)
          m_mat.Attiva(ArrMC(k), True)
          ' Unlike the summary branch, any number of methods can be activated here, and the count
          ' becomes the return value.
          nimp = nimp + 1
        End If
NextK:
      Next k
    End If
' Shared exit for every branch, including the early jumps, which all return the count reached so
' far.
lblVaiA:
    Return nimp
  End Function
  ''' <summary>
  ''' Builds the description from the active list. None gives the neglected-capacity sentence; one
  ''' hands ino to that method's own Descrizione. Several give the mode sentence followed by the
  ''' GeoPalo.QsNome names, separated by commas and ending with a period.
  ''' </summary>
  Public Function Descrizione(ByVal ino As Boolean) As String
    Dim lma() As Geo.MCalPaloQs = ElencoMetodiAttivi()
    If lma.Length <= 0 Then
      Return "La portata laterale viene trascurata, posta pari a 0."
    ElseIf lma.Length = 1 Then
      Dim mt As GeoPaloMetQs = DatiMetodoQs(lma(0))
      Return mt.Descrizione(ino)
    Else
      Dim sb As New StringBuilder()
      ' The "Selezione " prefix is added only when several methods are combined.
      If ino Then
        sb.Append("Selezione")
        sb.Append(" ")
      End If
      Select Case m_mc
        Case MetCalPortata.Media : sb.Append("La portata laterale viene calcolata come media dei seguenti metodi: ")
        Case MetCalPortata.MediaPesata : sb.Append("La portata laterale viene calcolata come media pesata dei seguenti metodi: ")
        Case MetCalPortata.Minima : sb.Append("La portata laterale viene calcolata come valore minimo tra i risultati dei seguenti metodi: ")
        Case MetCalPortata.Massima : sb.Append("La portata laterale viene calcolata come valore massimo tra i risultati dei seguenti metodi: ")
        ' Nessuno, or an unknown mode, discards the prefix already appended and returns the same
        ' sentence as the no-method case, matching what CalcolaQsNessuno computes.
        Case Else : Return "La portata laterale viene trascurata, posta pari a 0."
      End Select
      For i As Integer = 0 To lma.Length - 1
        sb.Append(GeoPalo.QsNome(lma(i)))
        If i < lma.Length - 1 Then
          sb.Append(", ")
        Else
          sb.Append(".")
        End If
      Next i
      Return sb.ToString
    End If
  End Function
  ''' <summary>
  ''' Short label for the active set: "Disattivo" when none is active, the bare name for one, and a
  ''' comma-separated list ending in a period for several.
  ''' </summary>
  Public Function NomiMetodiAttivi() As String
    Dim lma() As Geo.MCalPaloQs = ElencoMetodiAttivi()
    If lma.Length <= 0 Then
      Return "Disattivo"
    ElseIf lma.Length = 1 Then
      Return GeoPalo.QsNome(lma(0))
    Else
      Dim sb As New StringBuilder()
      For i As Integer = 0 To lma.Length - 1
        sb.Append(GeoPalo.QsNome(lma(i)))
        If i < lma.Length - 1 Then
          sb.Append(", ")
        Else
          sb.Append(".")
        End If
      Next i
      Return sb.ToString
    End If
  End Function

  ''' <summary>
  ''' Clears every stored lateral result for entry ist: QscParz, QstParz, the per-depth QcFsc and
  ''' QcFst values and the s/D values. It always returns True, and with a report it adds a sentence
  ''' saying the capacity was neglected.
  ''' </summary>
  Private Function CalcolaQsNessuno(ByVal dp As GeoDatiPalo, _
                                    ByVal ist As Integer, _
                                    ByVal fsic As GeoPalo.OpzCalcolo, _
                                    ByVal rel As GeoPalo.OpzRelazione, _
                                    ByVal eer As IErrAscoltatoreEsteso) As Boolean

    dp.Portate.QscParz(ist) = 0
    dp.Portate.QstParz(ist) = 0
    ' The depth range of entry ist runs inclusively from StQc0(ist) to StQc1(ist); if the end is
    ' below the start, no depth value is touched.
    For jl As Integer = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
      dp.Portate.QcFsc(jl) = 0
      dp.Portate.QcFst(jl) = 0
    Next jl
    dp.Portate.QsSDcParz(ist) = 0
    dp.Portate.QsSDtParz(ist) = 0

    If Not rel Is Nothing Then
      Dim pr As New RelEParagrafo(rel.Relazione)
      pr.Inserisci("La portata laterale viene trascurata, posta pari a 0.")
    End If

    Return True
  End Function
  ''' <summary>
  ''' The single active method does all the work through GeoPalo.CalcolaPortata, which receives the
  ''' report options and listener unchanged.
  ''' </summary>
  Private Function CalcolaQsUno(ByVal mc As Geo.MCalPaloQs, _
                                ByVal dp As GeoDatiPalo, _
                                ByVal ist As Integer, _
                                ByVal fsic As GeoPalo.OpzCalcolo, _
                                ByVal rel As GeoPalo.OpzRelazione, _
                                ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim mt As GeoPaloMetQs = DatiMetodoQs(mc)
    Return GeoPalo.CalcolaPortata(mt, dp, ist, fsic, rel, eer)
  End Function
  ''' <summary>
  ''' Runs every method in mc and returns False if any failed or left no stored result. With a
  ''' report, it appends to one paragraph, for each method, its name followed by Qsc/CoeffCuC and,
  ''' in parentheses, Qst/CoeffCuT, or a red "errore". Those are the same scaled values the
  ''' combining modes use.
  ''' </summary>
  Private Function CalcolaQsElenco(ByVal mc() As Geo.MCalPaloQs, _
                                   ByVal dp As GeoDatiPalo, _
                                   ByVal ist As Integer, _
                                   ByVal fsic As GeoPalo.OpzCalcolo, _
                                   ByVal rel As GeoPalo.OpzRelazione, _
                                   ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim uot As OpzTesto = OpzTesto.Predefinito
    Dim tt As Boolean = True
    Dim pr As RelEParagrafo = Nothing
    If Not rel Is Nothing Then pr = New RelEParagrafo(rel.Relazione)
    For i As Integer = 0 To mc.Length - 1
      Dim mp As GeoPaloMetQs = DatiMetodoQs(mc(i))
      ' Nothing is passed in place of the report options, so the methods write no paragraphs of
      ' their own and only this method's summary appears.
      Dim tt1 As Boolean = mp.CalcolaQs(dp, ist, fsic, Nothing, eer)
      ' QsIndice gives the position of this method's stored result within entry ist; a negative
      ' value means no result was stored.
      Dim ix As Integer = dp.Portate.QsIndice(ist, mc(i))
      If Not rel Is Nothing Then
        ' From the second method on, a comma separator goes in front, so the names form one
        ' running list in the same paragraph.
        If i > 0 Then pr.Inserisci(", ")
        pr.Inserisci(String.Format(" {0} = ", mp.Nome(True)))
        If tt1 AndAlso ix >= 0 Then
          pr.Inserisci(dp.Portate.QsDati(ist, ix).Qsc / dp.Portate.QsDati(ist, ix).CoeffCuC, UMisConvenzioni.Tipologia.CarichiDiSuperficie, rel.UMConvenzioni, uot)
          pr.Inserisci(" (")
          pr.Inserisci(dp.Portate.QsDati(ist, ix).Qst / dp.Portate.QsDati(ist, ix).CoeffCuT, UMisConvenzioni.Tipologia.CarichiDiSuperficie, rel.UMConvenzioni, uot)
          pr.Inserisci(")")
        Else
          pr.Inserisci("errore", New RelStileTes(Color.Red))
        End If
      End If
      ' A failure clears tt but the loop goes on, so every method is still computed and listed in
      ' the report.
      If Not tt1 OrElse ix < 0 Then tt = False
    Next i
    Return tt
  End Function
  ''' <summary>
  ''' Arithmetic mean of the scaled results of all methods; if any method failed or the counts
  ''' disagree, every value is zeroed. Example: Qsc/CoeffCuC of 100 and 140 gives QscParz = 120.
  ''' Each method adds QcFsc only over its own QcIndice0 to QcIndice1 range, but the sum over StQc0
  ''' to StQc1 is divided by the full count.
  ''' </summary>
  Private Function CalcolaQsMedia(ByVal lma() As Geo.MCalPaloQs, _
                                  ByVal dp As GeoDatiPalo, _
                                  ByVal ist As Integer, _
                                  ByVal fsic As GeoPalo.OpzCalcolo, _
                                  ByVal rel As GeoPalo.OpzRelazione, _
                                  ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim uot As OpzTesto = OpzTesto.Predefinito
    Dim tt As Boolean
    Dim pr As RelEParagrafo = Nothing
    ' The opening sentence is written before CalcolaQsElenco runs, because that call appends the
    ' method list to the same paragraph.
    If Not rel Is Nothing Then
      pr = New RelEParagrafo(rel.Relazione)
      pr.Inserisci("La portata laterale è calcolata come media dei risultati ottenuti applicando i seguenti metodi: ")
    End If
    tt = CalcolaQsElenco(lma, dp, ist, fsic, rel, eer)
    Dim i, k, jl As Integer
    ' Averages only when every active method produced a result: a stored count of 0, or one
    ' different from lma.Length, takes the zeroing branch.
    If tt AndAlso dp.Portate.QsDatiNumero(ist) > 0 AndAlso dp.Portate.QsDatiNumero(ist) = lma.Length Then
      ' The values are cleared first because the loop below adds into them with +=.
      dp.Portate.QscParz(ist) = 0
      dp.Portate.QstParz(ist) = 0
      For jl = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcFsc(jl) = 0
        dp.Portate.QcFst(jl) = 0
      Next jl
      dp.Portate.QsSDcParz(ist) = 0
      dp.Portate.QsSDtParz(ist) = 0
      For i = 0 To dp.Portate.QsDatiNumero(ist) - 1
        dp.Portate.QscParz(ist) += dp.Portate.QsDati(ist, i).Qsc / dp.Portate.QsDati(ist, i).CoeffCuC
        dp.Portate.QstParz(ist) += dp.Portate.QsDati(ist, i).Qst / dp.Portate.QsDati(ist, i).CoeffCuT
        ' A method adds only over its own depth range; at a depth outside it, that method
        ' contributes 0 to the sum, which is still divided by the full count.
        For k = dp.Portate.QsDati(ist, i).QcIndice0 To dp.Portate.QsDati(ist, i).QcIndice1
          dp.Portate.QcFsc(k) += dp.Portate.QsDati(ist, i).QcFsc(k) / dp.Portate.QsDati(ist, i).CoeffCuC
          dp.Portate.QcFst(k) += dp.Portate.QsDati(ist, i).QcFst(k) / dp.Portate.QsDati(ist, i).CoeffCuT
        Next k
        ' The s/D values are scaled by CoeffCuCPalo and CoeffCuTPalo, not by the CoeffCuC and
        ' CoeffCuT used for the capacities.
        dp.Portate.QsSDcParz(ist) += dp.Portate.QsDati(ist, i).SDc / dp.Portate.QsDati(ist, i).CoeffCuCPalo
        dp.Portate.QsSDtParz(ist) += dp.Portate.QsDati(ist, i).SDt / dp.Portate.QsDati(ist, i).CoeffCuTPalo
      Next i
      ' One divisor for every total: the number of stored results, which the check above made
      ' equal to the number of active methods.
      dp.Portate.QscParz(ist) /= dp.Portate.QsDatiNumero(ist)
      dp.Portate.QstParz(ist) /= dp.Portate.QsDatiNumero(ist)
      For jl = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcFsc(jl) /= dp.Portate.QsDatiNumero(ist)
        dp.Portate.QcFst(jl) /= dp.Portate.QsDatiNumero(ist)
      Next jl
      dp.Portate.QsSDcParz(ist) /= dp.Portate.QsDatiNumero(ist)
      dp.Portate.QsSDtParz(ist) /= dp.Portate.QsDatiNumero(ist)
    Else
      ' Failure branch: results are zeroed rather than left partly computed, so later readers of
      ' dp.Portate see 0.
      dp.Portate.QscParz(ist) = 0
      dp.Portate.QstParz(ist) = 0
      For jl = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcFsc(jl) = 0
        dp.Portate.QcFst(jl) = 0
      Next jl
      dp.Portate.QsSDcParz(ist) = 0
      dp.Portate.QsSDtParz(ist) = 0
    End If
    ' The summary starts a new paragraph after the method list. s/D is printed times 100 with two
    ' decimals in the current culture, so 0.0123 appears as 1.23 with the culture's separator.
    If Not rel Is Nothing Then
      pr = New RelEParagrafo(rel.Relazione)
      If tt Then
        pr.Inserisci("Q")
        pr.Inserisci("sc,d", RelStileTes.RelPosTesto.Pedice)
        pr.Inserisci(String.Format(" media, su {0} metodi, vale ", dp.Portate.QsDatiNumero(ist)))
        pr.Inserisci(dp.Portate.QscParz(ist), UMisConvenzioni.Tipologia.CarichiDiSuperficie, rel.UMConvenzioni, uot)
        pr.Inserisci(String.Format(" (s/D={0:N2}%), ", dp.Portate.QsSDcParz(ist) * 100))
        pr.Inserisci("Q")
        pr.Inserisci("st,d", RelStileTes.RelPosTesto.Pedice)
        pr.Inserisci(dp.Portate.QstParz(ist), UMisConvenzioni.Tipologia.CarichiDiSuperficie, rel.UMConvenzioni, uot)
        pr.Inserisci(String.Format(" (s/D={0:N2}%).", dp.Portate.QsSDtParz(ist) * 100))
      Else
        pr.Inserisci("Non è possibile calcolare la portata laterale media, a causa degli errori.")
      End If
    End If
    Return tt
  End Function
  ''' <summary>
  ''' Weighted mean of the scaled results using the m_mco weights. Example: weights 2 and 1 with
  ''' values 90 and 120 give (2·90 + 1·120) / 3 = 100. A weight total of 0 or less zeroes
  ''' everything, as does any method failure, and the report says which of the two happened.
  ''' </summary>
  Private Function CalcolaQsMediaPesata(ByVal lma() As Geo.MCalPaloQs, _
                                        ByVal dp As GeoDatiPalo, _
                                        ByVal ist As Integer, _
                                        ByVal fsic As GeoPalo.OpzCalcolo, _
                                        ByVal rel As GeoPalo.OpzRelazione, _
                                        ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim uot As OpzTesto = OpzTesto.Predefinito
    Dim tt As Boolean
    Dim pr As RelEParagrafo = Nothing
    If Not rel Is Nothing Then
      pr = New RelEParagrafo(rel.Relazione)
      pr.Inserisci("La portata laterale è calcolata come media pesata dei risultati ottenuti applicando i seguenti metodi: ")
    End If
    tt = CalcolaQsElenco(lma, dp, ist, fsic, rel, eer)
    ' The total runs over the active list, while the loop below takes each weight from the stored
    ' result's own Metodo; both cover the same methods because the counts must match.
    Dim c As Double = 0
    For i As Integer = 0 To lma.Length - 1
      Dim co As Double = Coefficiente(lma(i))
      c = c + co
    Next i
    Dim k, jl As Integer
    ' Requires c > 0 as well: all weights 0 would divide by 0. Negative weights are allowed as
    ' long as the total stays positive.
    If tt AndAlso dp.Portate.QsDatiNumero(ist) > 0 AndAlso dp.Portate.QsDatiNumero(ist) = lma.Length AndAlso c > 0 Then
      dp.Portate.QscParz(ist) = 0
      dp.Portate.QstParz(ist) = 0
      For jl = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcFsc(jl) = 0
        dp.Portate.QcFst(jl) = 0
      Next jl
      dp.Portate.QsSDcParz(ist) = 0
      dp.Portate.QsSDtParz(ist) = 0
      For i As Integer = 0 To dp.Portate.QsDatiNumero(ist) - 1
        ' The weight is found from the method recorded in the stored result, so it stays right
        ' whatever order the results were stored in.
        Dim co As Double = Coefficiente(dp.Portate.QsDati(ist, i).Metodo)
        dp.Portate.QscParz(ist) += co * dp.Portate.QsDati(ist, i).Qsc / dp.Portate.QsDati(ist, i).CoeffCuC
        dp.Portate.QstParz(ist) += co * dp.Portate.QsDati(ist, i).Qst / dp.Portate.QsDati(ist, i).CoeffCuT
        For k = dp.Portate.QsDati(ist, i).QcIndice0 To dp.Portate.QsDati(ist, i).QcIndice1
          dp.Portate.QcFsc(k) += co * dp.Portate.QsDati(ist, i).QcFsc(k) / dp.Portate.QsDati(ist, i).CoeffCuC
          dp.Portate.QcFst(k) += co * dp.Portate.QsDati(ist, i).QcFst(k) / dp.Portate.QsDati(ist, i).CoeffCuT
        Next k
        dp.Portate.QsSDcParz(ist) += co * dp.Portate.QsDati(ist, i).SDc / dp.Portate.QsDati(ist, i).CoeffCuCPalo
        dp.Portate.QsSDtParz(ist) += co * dp.Portate.QsDati(ist, i).SDt / dp.Portate.QsDati(ist, i).CoeffCuTPalo
      Next i
      ' Dividing by the weight total rather than the count is what turns the weighted sum into a
      ' mean.
      dp.Portate.QscParz(ist) /= c
      dp.Portate.QstParz(ist) /= c
      For jl = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcFsc(jl) /= c
        dp.Portate.QcFst(jl) /= c
      Next jl
      dp.Portate.QsSDcParz(ist) /= c
      dp.Portate.QsSDtParz(ist) /= c
    Else
      dp.Portate.QscParz(ist) = 0
      dp.Portate.QstParz(ist) = 0
      For jl = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcFsc(jl) = 0
        dp.Portate.QcFst(jl) = 0
      Next jl
      dp.Portate.QsSDcParz(ist) = 0
      dp.Portate.QsSDtParz(ist) = 0
    End If
    If Not rel Is Nothing Then
      pr = New RelEParagrafo(rel.Relazione)
      ' A method error takes precedence in the message; the zero-total message appears only when
      ' every method succeeded.
      If tt Then
        If c > 0 Then
          pr.Inserisci("Q")
          pr.Inserisci("sc,d", RelStileTes.RelPosTesto.Pedice)
          pr.Inserisci(String.Format(" media pesata, su {0} metodi, vale ", dp.Portate.QsDatiNumero(ist)))
          pr.Inserisci(dp.Portate.QscParz(ist), UMisConvenzioni.Tipologia.CarichiDiSuperficie, rel.UMConvenzioni, uot)
          pr.Inserisci(String.Format(" (s/D={0:N2}%), ", dp.Portate.QsSDcParz(ist) * 100))
          pr.Inserisci("Q")
          pr.Inserisci("st,d", RelStileTes.RelPosTesto.Pedice)
          pr.Inserisci(dp.Portate.QstParz(ist), UMisConvenzioni.Tipologia.CarichiDiSuperficie, rel.UMConvenzioni, uot)
          pr.Inserisci(String.Format(" (s/D={0:N2}%).", dp.Portate.QsSDtParz(ist) * 100))
        Else
          pr.Inserisci("Non è possibile calcolare la portata laterale media pesata, la somma dei pesi è uguale a 0.")
        End If
      Else
        pr.Inserisci("Non è possibile calcolare la portata laterale media pesata, a causa degli errori.")
      End If
    End If
    Return tt
  End Function
  ''' <summary>
  ''' Minimum of the scaled results. Qsc and Qst are chosen independently: with A at Qsc 100, Qst 60
  ''' and B at Qsc 80, Qst 70, QscParz takes 80 from B and QstParz takes 60 from A. The QcFsc/QcFst
  ''' depth values and the s/D values follow their side's winner.
  ''' </summary>
  Private Function CalcolaQsMinima(ByVal lma() As Geo.MCalPaloQs, _
                                   ByVal dp As GeoDatiPalo, _
                                   ByVal ist As Integer, _
                                   ByVal fsic As GeoPalo.OpzCalcolo, _
                                   ByVal rel As GeoPalo.OpzRelazione, _
                                   ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim uot As OpzTesto = OpzTesto.Predefinito
    Dim tt As Boolean
    Dim pr As RelEParagrafo = Nothing
    If Not rel Is Nothing Then
      pr = New RelEParagrafo(rel.Relazione)
      pr.Inserisci("La portata laterale è calcolata scegliendo il valore minimo fra i risultati ottenuti applicando i seguenti metodi: ")
    End If
    tt = CalcolaQsElenco(lma, dp, ist, fsic, rel, eer)
    ' ic and it hold the index of the result that currently supplies the compression and the
    ' tension values; -1 means none was chosen.
    Dim ic As Integer = -1
    Dim it As Integer = -1
    Dim i, k, jl As Integer
    If tt AndAlso dp.Portate.QsDatiNumero(ist) > 0 AndAlso dp.Portate.QsDatiNumero(ist) = lma.Length Then
      ' The first stored result is the starting candidate for both sides.
      ic = 0 : it = 0
      dp.Portate.QscParz(ist) = dp.Portate.QsDati(ist, 0).Qsc / dp.Portate.QsDati(ist, 0).CoeffCuC
      dp.Portate.QstParz(ist) = dp.Portate.QsDati(ist, 0).Qst / dp.Portate.QsDati(ist, 0).CoeffCuT
      ' The seed writes depth values only over the first method's own range; depths outside it
      ' keep what was there before.
      For k = dp.Portate.QsDati(ist, 0).QcIndice0 To dp.Portate.QsDati(ist, 0).QcIndice1
        dp.Portate.QcFsc(k) = dp.Portate.QsDati(ist, 0).QcFsc(k) / dp.Portate.QsDati(ist, 0).CoeffCuC
        dp.Portate.QcFst(k) = dp.Portate.QsDati(ist, 0).QcFst(k) / dp.Portate.QsDati(ist, 0).CoeffCuT
      Next
      dp.Portate.QsSDcParz(ist) = dp.Portate.QsDati(ist, 0).SDc / dp.Portate.QsDati(ist, 0).CoeffCuCPalo
      dp.Portate.QsSDtParz(ist) = dp.Portate.QsDati(ist, 0).SDt / dp.Portate.QsDati(ist, 0).CoeffCuTPalo
      For i = 1 To dp.Portate.QsDatiNumero(ist) - 1
        ' A strict comparison, so when two methods give the same value the earlier one in storage
        ' order is kept.
        If dp.Portate.QscParz(ist) > dp.Portate.QsDati(ist, i).Qsc / dp.Portate.QsDati(ist, i).CoeffCuC Then
          dp.Portate.QscParz(ist) = dp.Portate.QsDati(ist, i).Qsc / dp.Portate.QsDati(ist, i).CoeffCuC
          ' Only depths inside the new winner's range are overwritten; entries outside it keep
          ' what an earlier step wrote.
          For k = dp.Portate.QsDati(ist, i).QcIndice0 To dp.Portate.QsDati(ist, i).QcIndice1
            dp.Portate.QcFsc(k) = dp.Portate.QsDati(ist, i).QcFsc(k) / dp.Portate.QsDati(ist, i).CoeffCuC
          Next
          dp.Portate.QsSDcParz(ist) = dp.Portate.QsDati(ist, i).SDc / dp.Portate.QsDati(ist, i).CoeffCuCPalo
          ic = i
        End If
        ' The tension side is compared on its own, so its winner may differ from the compression
        ' winner.
        If dp.Portate.QstParz(ist) > dp.Portate.QsDati(ist, i).Qst / dp.Portate.QsDati(ist, i).CoeffCuT Then
          dp.Portate.QstParz(ist) = dp.Portate.QsDati(ist, i).Qst / dp.Portate.QsDati(ist, i).CoeffCuT
          For k = dp.Portate.QsDati(ist, i).QcIndice0 To dp.Portate.QsDati(ist, i).QcIndice1
            dp.Portate.QcFst(k) = dp.Portate.QsDati(ist, i).QcFst(k) / dp.Portate.QsDati(ist, i).CoeffCuT
          Next
          dp.Portate.QsSDtParz(ist) = dp.Portate.QsDati(ist, i).SDt / dp.Portate.QsDati(ist, i).CoeffCuTPalo
          it = i
        End If
      Next i
    Else
      ' Failure or a count mismatch zeroes everything, as in the other combining modes.
      dp.Portate.QscParz(ist) = 0
      dp.Portate.QstParz(ist) = 0
      For jl = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcFsc(jl) = 0
        dp.Portate.QcFst(jl) = 0
      Next jl
      dp.Portate.QsSDcParz(ist) = 0
      dp.Portate.QsSDtParz(ist) = 0
    End If
    ' The summary paragraph reports the chosen values with their s/D and the number of stored
    ' results.
    If Not rel Is Nothing Then
      pr = New RelEParagrafo(rel.Relazione)
      If tt Then
        pr.Inserisci("Q")
        pr.Inserisci("sc,d", RelStileTes.RelPosTesto.Pedice)
        pr.Inserisci(String.Format(" minima, su {0} metodi, vale ", dp.Portate.QsDatiNumero(ist)))
        pr.Inserisci(dp.Portate.QscParz(ist), UMisConvenzioni.Tipologia.CarichiDiSuperficie, rel.UMConvenzioni, uot)
        pr.Inserisci(String.Format(" (s/D={0:N2}%), ", dp.Portate.QsSDcParz(ist) * 100))
        pr.Inserisci("Q")
        pr.Inserisci("st,d", RelStileTes.RelPosTesto.Pedice)
        pr.Inserisci(dp.Portate.QstParz(ist), UMisConvenzioni.Tipologia.CarichiDiSuperficie, rel.UMConvenzioni, uot)
        pr.Inserisci(String.Format(" (s/D={0:N2}%).", dp.Portate.QsSDtParz(ist) * 100))
      Else
        pr.Inserisci("Non è possibile calcolare la portata laterale minima, a causa degli errori.")
      End If
    End If
    Return tt
  End Function
  ''' <summary>
  ''' Mirror of CalcolaQsMinima with the comparisons reversed: it keeps the largest scaled Qsc and
  ''' Qst, chosen independently, with depth and s/D values following each side's winner.
  ''' </summary>
  Private Function CalcolaQsMassima(ByVal lma() As Geo.MCalPaloQs, _
                                    ByVal dp As GeoDatiPalo, _
                                    ByVal ist As Integer, _
                                    ByVal fsic As GeoPalo.OpzCalcolo, _
                                    ByVal rel As GeoPalo.OpzRelazione, _
                                    ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim uot As OpzTesto = OpzTesto.Predefinito
    Dim tt As Boolean
    Dim pr As RelEParagrafo = Nothing
    If Not rel Is Nothing Then
      pr = New RelEParagrafo(rel.Relazione)
      pr.Inserisci("La portata laterale è calcolata scegliendo il valore massimo fra i risultati ottenuti applicando i seguenti metodi: ")
    End If
    tt = CalcolaQsElenco(lma, dp, ist, fsic, rel, eer)
    Dim ic As Integer = -1
    Dim it As Integer = -1
    Dim i, k, jl As Integer
    If tt AndAlso dp.Portate.QsDatiNumero(ist) > 0 AndAlso dp.Portate.QsDatiNumero(ist) = lma.Length Then
      ic = 0 : it = 0
      ' Seeds both sides from the first stored result, exactly as the minimum does.
      dp.Portate.QscParz(ist) = dp.Portate.QsDati(ist, 0).Qsc / dp.Portate.QsDati(ist, 0).CoeffCuC
      dp.Portate.QstParz(ist) = dp.Portate.QsDati(ist, 0).Qst / dp.Portate.QsDati(ist, 0).CoeffCuT
      For k = dp.Portate.QsDati(ist, 0).QcIndice0 To dp.Portate.QsDati(ist, 0).QcIndice1
        dp.Portate.QcFsc(k) = dp.Portate.QsDati(ist, 0).QcFsc(k) / dp.Portate.QsDati(ist, 0).CoeffCuC
        dp.Portate.QcFst(k) = dp.Portate.QsDati(ist, 0).QcFst(k) / dp.Portate.QsDati(ist, 0).CoeffCuT
      Next
      dp.Portate.QsSDcParz(ist) = dp.Portate.QsDati(ist, 0).SDc / dp.Portate.QsDati(ist, 0).CoeffCuCPalo
      dp.Portate.QsSDtParz(ist) = dp.Portate.QsDati(ist, 0).SDt / dp.Portate.QsDati(ist, 0).CoeffCuTPalo
      For i = 1 To dp.Portate.QsDatiNumero(ist) - 1
        ' Strict comparison: on a tie the earlier result remains the maximum.
        If dp.Portate.QscParz(ist) < dp.Portate.QsDati(ist, i).Qsc / dp.Portate.QsDati(ist, i).CoeffCuC Then
          dp.Portate.QscParz(ist) = dp.Portate.QsDati(ist, i).Qsc / dp.Portate.QsDati(ist, i).CoeffCuC
          For k = dp.Portate.QsDati(ist, i).QcIndice0 To dp.Portate.QsDati(ist, i).QcIndice1
            dp.Portate.QcFsc(k) = dp.Portate.QsDati(ist, i).QcFsc(k) / dp.Portate.QsDati(ist, i).CoeffCuC
          Next
          dp.Portate.QsSDcParz(ist) = dp.Portate.QsDati(ist, i).SDc / dp.Portate.QsDati(ist, i).CoeffCuCPalo
          ic = i
        End If
        ' Tension maximum is tracked separately; example values 60 and 70 give 70 even if the
        ' compression maximum came from the other method.
        If dp.Portate.QstParz(ist) < dp.Portate.QsDati(ist, i).Qst / dp.Portate.QsDati(ist, i).CoeffCuT Then
          dp.Portate.QstParz(ist) = dp.Portate.QsDati(ist, i).Qst / dp.Portate.QsDati(ist, i).CoeffCuT
          For k = dp.Portate.QsDati(ist, i).QcIndice0 To dp.Portate.QsDati(ist, i).QcIndice1
            dp.Portate.QcFst(k) = dp.Portate.QsDati(ist, i).QcFst(k) / dp.Portate.QsDati(ist, i).CoeffCuT
          Next
          dp.Portate.QsSDtParz(ist) = dp.Portate.QsDati(ist, i).SDt / dp.Portate.QsDati(ist, i).CoeffCuTPalo
          it = i
        End If
      Next i
    Else
      ' Zeroing branch, taken on any method error or count mismatch.
      dp.Portate.QscParz(ist) = 0
      dp.Portate.QstParz(ist) = 0
      For jl = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcFsc(jl) = 0
        dp.Portate.QcFst(jl) = 0
      Next jl
      dp.Portate.QsSDcParz(ist) = 0
      dp.Portate.QsSDtParz(ist) = 0
    End If
    If Not rel Is Nothing Then
      pr = New RelEParagrafo(rel.Relazione)
      If tt Then
        pr.Inserisci("Q")
        pr.Inserisci("sc,d", RelStileTes.RelPosTesto.Pedice)
        pr.Inserisci(String.Format(" massima, su {0} metodi, vale ", dp.Portate.QsDatiNumero(ist)))
        pr.Inserisci(dp.Portate.QscParz(ist), UMisConvenzioni.Tipologia.CarichiDiSuperficie, rel.UMConvenzioni, uot)
        pr.Inserisci(String.Format(" (s/D={0:N2}%), ", dp.Portate.QsSDcParz(ist) * 100))
        pr.Inserisci("Q")
        pr.Inserisci("st,d", RelStileTes.RelPosTesto.Pedice)
        pr.Inserisci(dp.Portate.QstParz(ist), UMisConvenzioni.Tipologia.CarichiDiSuperficie, rel.UMConvenzioni, uot)
        pr.Inserisci(String.Format(" (s/D={0:N2}%).", dp.Portate.QsSDtParz(ist) * 100))
      Else
        pr.Inserisci("Non è possibile calcolare la portata laterale massima, a causa degli errori.")
      End If
    End If
    Return tt
  End Function
  ''' <summary>
  ''' Counts the methods in mc whose verdict equals i. It calls the three-argument Indicato, so no
  ''' report is involved.
  ''' </summary>
  Private Function IndicatiElenco(ByVal mc() As Geo.MCalPaloQs, _
                                  ByVal dp As GeoDatiPalo, _
                                  ByVal ist As Integer, _
                                  ByVal i As Geo.MCalIndicazione) As Integer
    Dim ni As Integer = 0
    For k As Integer = 0 To mc.Length - 1
      Dim mt As GeoPaloMetQs = DatiMetodoQs(mc(k))
      If mt.Indicato(dp, ist, False) = i Then ni = ni + 1
    Next k
    Return ni
  End Function

  ''' <summary>
  ''' Builds an ErrAscoltaEccezione listener and delegates to the overload below, returning its
  ''' count.
  ''' </summary>
  Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
    Dim aee As New ErrAscoltaEccezione(Nothing, False)
    Return Controlla(aee)
  End Function
  ''' <summary>
  ''' Checks only the active methods; inactive data objects are not examined. Returns the number of
  ''' errors added during this call, for example 5 − 3 = 2 when the listener already held 3.
  ''' </summary>
  Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
    Dim n0 As Integer = aee.NumeroErrori
    Dim lma() As Geo.MCalPaloQs = ElencoMetodiAttivi()
    For i As Integer = 0 To lma.Length - 1
      Dim mp As GeoPaloMetQs = DatiMetodoQs(lma(i))
      mp.Controlla(aee)
    Next i
    Return aee.NumeroErrori - n0
  End Function

  ''' <summary>
  ''' Private explicit ICloneable implementation that returns the typed copy.
  ''' </summary>
  Private Function CloneObj() As Object Implements ICloneable.Clone
    Return Clone()
  End Function
  ''' <summary>
  ''' The copy constructor builds new member objects, so the clone can be changed without touching
  ''' this instance.
  ''' </summary>
  Public Function Clone() As GeoPaloInsMetQs
    Return New GeoPaloInsMetQs(Me)
  End Function
  ''' <summary>
  ''' Compares the mode, flags, weights, every data object and the curves. Inactive methods count
  ''' too, so two sets that differ only in an unused method's data are not equal.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If obj Is Nothing Then Return False
    If Not (TypeOf obj Is GeoPaloInsMetQs) Then Return False
    Dim p As GeoPaloInsMetQs = CType(obj, GeoPaloInsMetQs)
    If m_mc <> p.m_mc Then Return False
    If Not Object.Equals(m_mat, p.m_mat) Then Return False
    If Not Object.Equals(m_mco, p.m_mco) Then Return False
    If Not Object.Equals(m_qs_asseg, p.m_qs_asseg) Then Return False
    If Not Object.Equals(m_qs_gener, p.m_qs_gener) Then Return False
    If Not Object.Equals(m_qs_kulha, p.m_qs_kulha) Then Return False
    If Not Object.Equals(m_qs_meyer, p.m_qs_meyer) Then Return False
    If Not Object.Equals(m_qs_debee, p.m_qs_debee) Then Return False
    If Not Object.Equals(m_qs_reese, p.m_qs_reese) Then Return False
    If Not Object.Equals(m_qs_reone, p.m_qs_reone) Then Return False
    If Not Object.Equals(m_qs_meard, p.m_qs_meard) Then Return False
    If Not Object.Equals(m_qs_malfa, p.m_qs_malfa) Then Return False
    If Not Object.Equals(m_qs_mbeta, p.m_qs_mbeta) Then Return False
    If Not Object.Equals(m_qs_busdo, p.m_qs_busdo) Then Return False
    If Not Object.Equals(m_qs_asgit, p.m_qs_asgit) Then Return False
    If Not Object.Equals(m_qs_rocci, p.m_qs_rocci) Then Return False
    If Not Object.Equals(m_qs_avvit, p.m_qs_avvit) Then Return False
    If Not Object.Equals(m_qs_busgi, p.m_qs_busgi) Then Return False
    If Not Object.Equals(m_ct, p.m_ct) Then Return False
    Return True
  End Function
  ''' <summary>
  ''' A Nothing left operand equals only a Nothing right operand, so Nothing &lt;&gt; Nothing is
  ''' False.
  ''' </summary>
  Public Overloads Shared Operator =(ByVal a As GeoPaloInsMetQs, ByVal b As GeoPaloInsMetQs) As Boolean
    If a Is Nothing Then Return b Is Nothing
    Return a.Equals(b)
  End Operator
  ''' <summary>
  ''' The negation of the = operator, so the two operators always agree, including for Nothing
  ''' operands.
  ''' </summary>
  Public Overloads Shared Operator <>(ByVal a As GeoPaloInsMetQs, ByVal b As GeoPaloInsMetQs) As Boolean
    Return Not a = b
  End Operator

  ''' <summary>
  ''' Converte l'oggetto in XML.
  ''' </summary>
  ''' <param name="wrt">writer da utilizzare per la conversione.</param>
  ''' <param name="ns_uri">namespace dell'XML.</param>
  Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    ' Writes version "4.0", the mode, then child elements in a fixed order: flags, weights,
    ' fifteen method data objects, curves. ConvertiDaXml reads children by position, so this
    ' sequence and the reader's must change together.
    wrt.WriteStartElement("GeoPaloInsMetQs", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "4.0")
    ' The mode is written as its integer value, through the invariant XmlConvert format.
    wrt.WriteAttributeString("mc", ns_uri, XmlConvert.ToString(CInt(m_mc)))
    m_mat.ConvertiInXml(wrt, ns_uri)
    m_mco.ConvertiInXml(wrt, ns_uri)
    m_qs_asseg.ConvertiInXml(wrt, ns_uri)
    m_qs_gener.ConvertiInXml(wrt, ns_uri)
    m_qs_kulha.ConvertiInXml(wrt, ns_uri)
    m_qs_meyer.ConvertiInXml(wrt, ns_uri)
    m_qs_debee.ConvertiInXml(wrt, ns_uri)
    m_qs_reese.ConvertiInXml(wrt, ns_uri)
    m_qs_reone.ConvertiInXml(wrt, ns_uri)
    m_qs_meard.ConvertiInXml(wrt, ns_uri)
    m_qs_malfa.ConvertiInXml(wrt, ns_uri)
    m_qs_mbeta.ConvertiInXml(wrt, ns_uri)
    m_qs_busdo.ConvertiInXml(wrt, ns_uri)
    m_qs_asgit.ConvertiInXml(wrt, ns_uri)
    m_qs_rocci.ConvertiInXml(wrt, ns_uri)
    m_qs_avvit.ConvertiInXml(wrt, ns_uri)
    m_qs_busgi.ConvertiInXml(wrt, ns_uri)
    m_ct.ConvertiInXml(wrt, ns_uri)
    wrt.WriteEndElement()
  End Sub
  ''' <summary>
  ''' Converte l'XML in oggetto.
  ''' </summary>
  ''' <param name="rdr">reader da utilizzare per la conversione.</param>
  Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    ' Accepts versions 1.0 to 4.0. Avvitato data appears from 3.0, Bustamante-Gianeselli from 4.0
    ' and the curves from 2.0; missing ones are replaced with new defaults. Example: a "3.0" file
    ' reads Avvitato, resets Bustamante-Gianeselli and reads the curves.
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloInsMetQs" Then
      Throw New ErrXmlConvNomeElementoException("GeoPaloInsMetQs", rdr.LocalName)
    End If
    If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("GeoPaloInsMetQs", "versione")
    End If
    If rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0" AndAlso rdr.Value <> "3.0" AndAlso rdr.Value <> "4.0" Then
      Throw New ErrXmlConvVersioneException("GeoPaloInsMetQs", rdr.Value)
    End If
    ' Parsed as a number so the version gates below can use < comparisons.
    Dim ver As Double = XmlConvert.ToDouble(rdr.Value)
    ' After versione, only "mc" is recognised; other attributes are ignored, and without "mc" the
    ' mode keeps its current value.
    While rdr.MoveToNextAttribute()
      Select Case rdr.LocalName
        ' The integer is cast without a range check; a number that matches no declared mode still
        ' loads and CalcolaQs then handles it in its Case Else.
        Case "mc" : m_mc = CType(XmlConvert.ToInt32(rdr.Value), MetCalPortata)
      End Select
    End While
    rdr.MoveToElement()
    ' Every early Exit Sub below leaves the members not yet read as they were before the call;
    ' they are not reset.
    Dim d As Integer = rdr.Depth
    rdr.Read()
    If rdr.Depth <= d Then Exit Sub
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= d Then Exit Sub
    Loop
    ' MetAttivi and MetCoefficienti come first, matching the order in which ConvertiInXml writes
    ' them.
    m_mat.ConvertiDaXml(rdr, ns_uri)
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= d Then Exit Sub
    Loop
    m_mco.ConvertiDaXml(rdr, ns_uri)
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= d Then Exit Sub
    Loop
    m_qs_asseg.ConvertiDaXml(rdr, ns_uri)
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= d Then Exit Sub
    Loop
    m_qs_gener.ConvertiDaXml(rdr, ns_uri)
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= d Then Exit Sub
    Loop
    m_qs_kulha.ConvertiDaXml(rdr, ns_uri)
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= d Then Exit Sub
    Loop
    m_qs_meyer.ConvertiDaXml(rdr, ns_uri)
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= d Then Exit Sub
    Loop
    m_qs_debee.ConvertiDaXml(rdr, ns_uri)
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= d Then Exit Sub
    Loop
    m_qs_reese.ConvertiDaXml(rdr, ns_uri)
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= d Then Exit Sub
    Loop
    m_qs_reone.ConvertiDaXml(rdr, ns_uri)
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= d Then Exit Sub
    Loop
    m_qs_meard.ConvertiDaXml(rdr, ns_uri)
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= d Then Exit Sub
    Loop
    m_qs_malfa.ConvertiDaXml(rdr, ns_uri)
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= d Then Exit Sub
    Loop
    m_qs_mbeta.ConvertiDaXml(rdr, ns_uri)
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= d Then Exit Sub
    Loop
    m_qs_busdo.ConvertiDaXml(rdr, ns_uri)
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= d Then Exit Sub
    Loop
    m_qs_asgit.ConvertiDaXml(rdr, ns_uri)
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= d Then Exit Sub
    Loop
    m_qs_rocci.ConvertiDaXml(rdr, ns_uri)
    ' Before version 3.0 there is no Avvitato element, so the next child is not consumed and a new
    ' default object is used.
    If ver < 3.0 Then
      m_qs_avvit = New GeoPaloMetQsAvvitato
    Else
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= d Then Exit Sub
      Loop
      m_qs_avvit.ConvertiDaXml(rdr, ns_uri)
    End If
    ' Before version 4.0 there is no Bustamante-Gianeselli element; a default object is used.
    If ver < 4.0 Then
      m_qs_busgi = New GeoPaloMetQsBustamanteGianeselli
    Else
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= d Then Exit Sub
      Loop
      m_qs_busgi.ConvertiDaXml(rdr, ns_uri)
    End If
    ' Before version 2.0 there is no curve element; a new default curve set replaces the current
    ' one.
    If ver < 2.0 Then
      m_ct = New GeoPaloInsMetQs.CurveTrasferimento
    Else
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= d Then Exit Sub
      Loop
      m_ct.ConvertiDaXml(rdr, ns_uri)
    End If
    ' The starting depth d goes to XmlConv.XmlEsciDaElemento to finish this element after its last
    ' known child.
    XmlConv.XmlEsciDaElemento(rdr, d)
  End Sub
  ''' <summary>
  ''' Restituisce il nome dell'elemento XML associato alla classe.
  ''' </summary>
  ''' <param name="ns_prefix">prefisso del namespace o stringa vuota.</param>
  Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' Returns the element name written by ConvertiInXml, prefixed when ns_prefix is neither
    ' Nothing nor empty.
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "GeoPaloInsMetQs"
    Else
      Return ns_prefix & ":GeoPaloInsMetQs"
    End If
  End Function

  ''' <summary>
  ''' Holds one Boolean per method, all False by default, serialized as attributes of a single
  ''' element with no children.
  ''' </summary>
  <Serializable()> _
  Public NotInheritable Class MetAttivi
    Implements ICloneable
    Implements IXmlConvertibile

    Public Sub New()
    End Sub
    ''' <summary>
    ''' All fifteen fields are Booleans, so assignment copies the flags fully.
    ''' </summary>
    Public Sub New(ByVal m As MetAttivi)
      m_qs_asseg_at = m.m_qs_asseg_at
      m_qs_gener_at = m.m_qs_gener_at
      m_qs_kulha_at = m.m_qs_kulha_at
      m_qs_meyer_at = m.m_qs_meyer_at
      m_qs_debee_at = m.m_qs_debee_at
      m_qs_reese_at = m.m_qs_reese_at
      m_qs_reone_at = m.m_qs_reone_at
      m_qs_meard_at = m.m_qs_meard_at
      m_qs_malfa_at = m.m_qs_malfa_at
      m_qs_mbeta_at = m.m_qs_mbeta_at
      m_qs_busdo_at = m.m_qs_busdo_at
      m_qs_asgit_at = m.m_qs_asgit_at
      m_qs_rocci_at = m.m_qs_rocci_at
      m_qs_avvit_at = m.m_qs_avvit_at
      m_qs_busgi_at = m.m_qs_busgi_at
    End Sub

    ''' <summary>
    ''' Each flag below defaults to False, so a new instance has no active method and CalcolaQs
    ''' would zero the capacity.
    ''' </summary>
    Private m_qs_asseg_at As Boolean = False
    Public Property MetAssegnatoAttivo() As Boolean
      Get
        Return m_qs_asseg_at
      End Get
      Set(ByVal value As Boolean)
        m_qs_asseg_at = value
      End Set
    End Property
    Private m_qs_gener_at As Boolean = False
    Public Property MetGeneraleAttivo() As Boolean
      Get
        Return m_qs_gener_at
      End Get
      Set(ByVal value As Boolean)
        m_qs_gener_at = value
      End Set
    End Property
    Private m_qs_kulha_at As Boolean = False
    Public Property MetKulhavyAttivo() As Boolean
      Get
        Return m_qs_kulha_at
      End Get
      Set(ByVal value As Boolean)
        m_qs_kulha_at = value
      End Set
    End Property
    Private m_qs_meyer_at As Boolean = False
    Public Property MetMeyerhofAttivo() As Boolean
      Get
        Return m_qs_meyer_at
      End Get
      Set(ByVal value As Boolean)
        m_qs_meyer_at = value
      End Set
    End Property
    Private m_qs_debee_at As Boolean = False
    Public Property MetDeBeerAttivo() As Boolean
      Get
        Return m_qs_debee_at
      End Get
      Set(ByVal value As Boolean)
        m_qs_debee_at = value
      End Set
    End Property
    Private m_qs_reese_at As Boolean = False
    Public Property MetReeseAttivo() As Boolean
      Get
        Return m_qs_reese_at
      End Get
      Set(ByVal value As Boolean)
        m_qs_reese_at = value
      End Set
    End Property
    Private m_qs_reone_at As Boolean = False
    Public Property MetReeseONeillAttivo() As Boolean
      Get
        Return m_qs_reone_at
      End Get
      Set(ByVal value As Boolean)
        m_qs_reone_at = value
      End Set
    End Property
    Private m_qs_meard_at As Boolean = False
    Public Property MetMeardiAttivo() As Boolean
      Get
        Return m_qs_meard_at
      End Get
      Set(ByVal value As Boolean)
        m_qs_meard_at = value
      End Set
    End Property
    Private m_qs_malfa_at As Boolean = False
    Public Property MetAlfaAttivo() As Boolean
      Get
        Return m_qs_malfa_at
      End Get
      Set(ByVal value As Boolean)
        m_qs_malfa_at = value
      End Set
    End Property
    Private m_qs_mbeta_at As Boolean = False
    Public Property MetBetaAttivo() As Boolean
      Get
        Return m_qs_mbeta_at
      End Get
      Set(ByVal value As Boolean)
        m_qs_mbeta_at = value
      End Set
    End Property
    Private m_qs_busdo_at As Boolean = False
    Public Property MetBustamanteDoixAttivo() As Boolean
      Get
        Return m_qs_busdo_at
      End Get
      Set(ByVal value As Boolean)
        m_qs_busdo_at = value
      End Set
    End Property
    Private m_qs_asgit_at As Boolean = False
    Public Property MetAgiAttivo() As Boolean
      Get
        Return m_qs_asgit_at
      End Get
      Set(ByVal value As Boolean)
        m_qs_asgit_at = value
      End Set
    End Property
    Private m_qs_rocci_at As Boolean = False
    Public Property MetRocciaAttivo() As Boolean
      Get
        Return m_qs_rocci_at
      End Get
      Set(ByVal value As Boolean)
        m_qs_rocci_at = value
      End Set
    End Property
    Private m_qs_avvit_at As Boolean = False
    Public Property MetAvvitatoAttivo() As Boolean
      Get
        Return m_qs_avvit_at
      End Get
      Set(ByVal value As Boolean)
        m_qs_avvit_at = value
      End Set
    End Property
    Private m_qs_busgi_at As Boolean = False
    Public Property MetBustamanteGianeselliAttivo() As Boolean
      Get
        Return m_qs_busgi_at
      End Get
      Set(ByVal value As Boolean)
        m_qs_busgi_at = value
      End Set
    End Property
    ''' <summary>
    ''' Any value without a case, such as Disattiva, reports False.
    ''' </summary>
    Public Function Attivo(ByVal m As Geo.MCalPaloQs) As Boolean
      Select Case m
        Case Geo.MCalPaloQs.Assegnato : Return m_qs_asseg_at
        Case Geo.MCalPaloQs.Generale : Return m_qs_gener_at
        Case Geo.MCalPaloQs.Kulhavy : Return m_qs_kulha_at
        Case Geo.MCalPaloQs.Meyerhof : Return m_qs_meyer_at
        Case Geo.MCalPaloQs.DeBeer : Return m_qs_debee_at
        Case Geo.MCalPaloQs.Reese : Return m_qs_reese_at
        Case Geo.MCalPaloQs.ReeseONeill : Return m_qs_reone_at
        Case Geo.MCalPaloQs.Meardi : Return m_qs_meard_at
        Case Geo.MCalPaloQs.MetodoAlfa : Return m_qs_malfa_at
        Case Geo.MCalPaloQs.MetodoBeta : Return m_qs_mbeta_at
        Case Geo.MCalPaloQs.BustamanteDoix : Return m_qs_busdo_at
        Case Geo.MCalPaloQs.AGI : Return m_qs_asgit_at
        Case Geo.MCalPaloQs.Roccia : Return m_qs_rocci_at
        Case Geo.MCalPaloQs.Avvitato : Return m_qs_avvit_at
        Case Geo.MCalPaloQs.BustamanteGianeselli : Return m_qs_busgi_at
      End Select
      Return False
    End Function
    ''' <summary>
    ''' Any value without a case is ignored, so Attiva(Disattiva, True) changes nothing.
    ''' </summary>
    Public Sub Attiva(ByVal m As Geo.MCalPaloQs, ByVal at As Boolean)
      Select Case m
        Case Geo.MCalPaloQs.Assegnato : m_qs_asseg_at = at
        Case Geo.MCalPaloQs.Generale : m_qs_gener_at = at
        Case Geo.MCalPaloQs.Kulhavy : m_qs_kulha_at = at
        Case Geo.MCalPaloQs.Meyerhof : m_qs_meyer_at = at
        Case Geo.MCalPaloQs.DeBeer : m_qs_debee_at = at
        Case Geo.MCalPaloQs.Reese : m_qs_reese_at = at
        Case Geo.MCalPaloQs.ReeseONeill : m_qs_reone_at = at
        Case Geo.MCalPaloQs.Meardi : m_qs_meard_at = at
        Case Geo.MCalPaloQs.MetodoAlfa : m_qs_malfa_at = at
        Case Geo.MCalPaloQs.MetodoBeta : m_qs_mbeta_at = at
        Case Geo.MCalPaloQs.BustamanteDoix : m_qs_busdo_at = at
        Case Geo.MCalPaloQs.AGI : m_qs_asgit_at = at
        Case Geo.MCalPaloQs.Roccia : m_qs_rocci_at = at
        Case Geo.MCalPaloQs.Avvitato : m_qs_avvit_at = at
        Case Geo.MCalPaloQs.BustamanteGianeselli : m_qs_busgi_at = at
      End Select
    End Sub
    ''' <summary>
    ''' Sets all fifteen flags at once; Imposta calls it with False before choosing methods.
    ''' </summary>
    Public Sub AttivaTutti(ByVal at As Boolean)
      m_qs_asseg_at = at
      m_qs_gener_at = at
      m_qs_kulha_at = at
      m_qs_meyer_at = at
      m_qs_debee_at = at
      m_qs_reese_at = at
      m_qs_reone_at = at
      m_qs_meard_at = at
      m_qs_malfa_at = at
      m_qs_mbeta_at = at
      m_qs_busdo_at = at
      m_qs_asgit_at = at
      m_qs_rocci_at = at
      m_qs_avvit_at = at
      m_qs_busgi_at = at
    End Sub
    ''' <summary>
    ''' Counts the same flags that ElencoMetodiAttivi lists, so its result equals that array's
    ''' length.
    ''' </summary>
    Public Function NumeroMetodiAttivi() As Integer
      Dim i As Integer = 0
      If m_qs_asseg_at Then i = i + 1
      If m_qs_gener_at Then i = i + 1
      If m_qs_kulha_at Then i = i + 1
      If m_qs_meyer_at Then i = i + 1
      If m_qs_debee_at Then i = i + 1
      If m_qs_reese_at Then i = i + 1
      If m_qs_reone_at Then i = i + 1
      If m_qs_meard_at Then i = i + 1
      If m_qs_malfa_at Then i = i + 1
      If m_qs_mbeta_at Then i = i + 1
      If m_qs_busdo_at Then i = i + 1
      If m_qs_asgit_at Then i = i + 1
      If m_qs_rocci_at Then i = i + 1
      If m_qs_avvit_at Then i = i + 1
      If m_qs_busgi_at Then i = i + 1
      Return i
    End Function
    ''' <summary>
    ''' The order is fixed by these checks, not by the order of activation; with Roccia and AGI
    ''' active the result is {AGI, Roccia}.
    ''' </summary>
    Public Function ElencoMetodiAttivi() As Geo.MCalPaloQs()
      Dim larr As New List(Of Geo.MCalPaloQs)
      If m_qs_asseg_at Then larr.Add(Geo.MCalPaloQs.Assegnato)
      If m_qs_gener_at Then larr.Add(Geo.MCalPaloQs.Generale)
      If m_qs_kulha_at Then larr.Add(Geo.MCalPaloQs.Kulhavy)
      If m_qs_meyer_at Then larr.Add(Geo.MCalPaloQs.Meyerhof)
      If m_qs_debee_at Then larr.Add(Geo.MCalPaloQs.DeBeer)
      If m_qs_reese_at Then larr.Add(Geo.MCalPaloQs.Reese)
      If m_qs_reone_at Then larr.Add(Geo.MCalPaloQs.ReeseONeill)
      If m_qs_meard_at Then larr.Add(Geo.MCalPaloQs.Meardi)
      If m_qs_malfa_at Then larr.Add(Geo.MCalPaloQs.MetodoAlfa)
      If m_qs_mbeta_at Then larr.Add(Geo.MCalPaloQs.MetodoBeta)
      If m_qs_busdo_at Then larr.Add(Geo.MCalPaloQs.BustamanteDoix)
      If m_qs_asgit_at Then larr.Add(Geo.MCalPaloQs.AGI)
      If m_qs_rocci_at Then larr.Add(Geo.MCalPaloQs.Roccia)
      If m_qs_avvit_at Then larr.Add(Geo.MCalPaloQs.Avvitato)
      If m_qs_busgi_at Then larr.Add(Geo.MCalPaloQs.BustamanteGianeselli)
      Return larr.ToArray
    End Function

    Private Function CloneObj() As Object Implements ICloneable.Clone
      Return Clone()
    End Function
    Public Function Clone() As MetAttivi
      Return New MetAttivi(Me)
    End Function
    ''' <summary>
    ''' Equal only when all fifteen flags match.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
      If obj Is Nothing Then Return False
      If Not (TypeOf obj Is MetAttivi) Then Return False
      Dim p As MetAttivi = CType(obj, MetAttivi)
      If m_qs_asseg_at <> p.m_qs_asseg_at Then Return False
      If m_qs_gener_at <> p.m_qs_gener_at Then Return False
      If m_qs_kulha_at <> p.m_qs_kulha_at Then Return False
      If m_qs_meyer_at <> p.m_qs_meyer_at Then Return False
      If m_qs_debee_at <> p.m_qs_debee_at Then Return False
      If m_qs_reese_at <> p.m_qs_reese_at Then Return False
      If m_qs_reone_at <> p.m_qs_reone_at Then Return False
      If m_qs_meard_at <> p.m_qs_meard_at Then Return False
      If m_qs_malfa_at <> p.m_qs_malfa_at Then Return False
      If m_qs_mbeta_at <> p.m_qs_mbeta_at Then Return False
      If m_qs_busdo_at <> p.m_qs_busdo_at Then Return False
      If m_qs_asgit_at <> p.m_qs_asgit_at Then Return False
      If m_qs_rocci_at <> p.m_qs_rocci_at Then Return False
      If m_qs_avvit_at <> p.m_qs_avvit_at Then Return False
      If m_qs_busgi_at <> p.m_qs_busgi_at Then Return False
      Return True
    End Function
    ''' <summary>
    ''' A Nothing left operand equals only a Nothing right one; otherwise the comparison goes to
    ''' Equals.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal a As MetAttivi, ByVal b As MetAttivi) As Boolean
      If a Is Nothing Then Return b Is Nothing
      Return a.Equals(b)
    End Operator
    Public Overloads Shared Operator <>(ByVal a As MetAttivi, ByVal b As MetAttivi) As Boolean
      Return Not a = b
    End Operator

    ''' <summary>
    ''' Converte l'oggetto in XML.
    ''' </summary>
    ''' <param name="wrt">writer da utilizzare per la conversione.</param>
    ''' <param name="ns_uri">namespace dell'XML.</param>
    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      ' Writes version "1.0" and one attribute per flag; XmlConvert writes Booleans as "true" or
      ' "false".
      wrt.WriteStartElement("GeoPaloInsMetQs_MetAttivi", ns_uri)
      wrt.WriteAttributeString("versione", ns_uri, "1.0")
      wrt.WriteAttributeString("qs_asseg_at", ns_uri, XmlConvert.ToString(m_qs_asseg_at))
      wrt.WriteAttributeString("qs_gener_at", ns_uri, XmlConvert.ToString(m_qs_gener_at))
      wrt.WriteAttributeString("qs_kulha_at", ns_uri, XmlConvert.ToString(m_qs_kulha_at))
      wrt.WriteAttributeString("qs_meyer_at", ns_uri, XmlConvert.ToString(m_qs_meyer_at))
      wrt.WriteAttributeString("qs_debee_at", ns_uri, XmlConvert.ToString(m_qs_debee_at))
      wrt.WriteAttributeString("qs_reese_at", ns_uri, XmlConvert.ToString(m_qs_reese_at))
      wrt.WriteAttributeString("qs_reone_at", ns_uri, XmlConvert.ToString(m_qs_reone_at))
      wrt.WriteAttributeString("qs_meard_at", ns_uri, XmlConvert.ToString(m_qs_meard_at))
      wrt.WriteAttributeString("qs_malfa_at", ns_uri, XmlConvert.ToString(m_qs_malfa_at))
      wrt.WriteAttributeString("qs_mbeta_at", ns_uri, XmlConvert.ToString(m_qs_mbeta_at))
      wrt.WriteAttributeString("qs_busdo_at", ns_uri, XmlConvert.ToString(m_qs_busdo_at))
      wrt.WriteAttributeString("qs_asgit_at", ns_uri, XmlConvert.ToString(m_qs_asgit_at))
      wrt.WriteAttributeString("qs_rocci_at", ns_uri, XmlConvert.ToString(m_qs_rocci_at))
      wrt.WriteAttributeString("qs_avvit_at", ns_uri, XmlConvert.ToString(m_qs_avvit_at))
      wrt.WriteAttributeString("qs_busgi_at", ns_uri, XmlConvert.ToString(m_qs_busgi_at))
      wrt.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Converte l'XML in oggetto.
    ''' </summary>
    ''' <param name="rdr">reader da utilizzare per la conversione.</param>
    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      ' Only version "1.0" exists for this element; versione must be the first attribute.
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloInsMetQs_MetAttivi" Then _
         Throw New ErrXmlConvNomeElementoException("GeoPaloInsMetQs_MetAttivi", rdr.LocalName)
      If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then _
        Throw New ErrXmlConvAttributoMancanteException("GeoPaloInsMetQs_MetAttivi", "versione")
      If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloInsMetQs_MetAttivi", rdr.Value)
      ' These two flags are cleared first because older files lack their attributes. Every other
      ' flag keeps its previous value when its attribute is absent.
      m_qs_avvit_at = False
      m_qs_busgi_at = False
      ' Reads the remaining attributes by name, so their order does not matter;
      ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0".
      While rdr.MoveToNextAttribute()
        Select Case rdr.LocalName
          Case "qs_asseg_at" : m_qs_asseg_at = XmlConvert.ToBoolean(rdr.Value)
          Case "qs_gener_at" : m_qs_gener_at = XmlConvert.ToBoolean(rdr.Value)
          Case "qs_kulha_at" : m_qs_kulha_at = XmlConvert.ToBoolean(rdr.Value)
          Case "qs_meyer_at" : m_qs_meyer_at = XmlConvert.ToBoolean(rdr.Value)
          Case "qs_debee_at" : m_qs_debee_at = XmlConvert.ToBoolean(rdr.Value)
          Case "qs_reese_at" : m_qs_reese_at = XmlConvert.ToBoolean(rdr.Value)
          Case "qs_reone_at" : m_qs_reone_at = XmlConvert.ToBoolean(rdr.Value)
          Case "qs_meard_at" : m_qs_meard_at = XmlConvert.ToBoolean(rdr.Value)
          Case "qs_malfa_at" : m_qs_malfa_at = XmlConvert.ToBoolean(rdr.Value)
          Case "qs_mbeta_at" : m_qs_mbeta_at = XmlConvert.ToBoolean(rdr.Value)
          Case "qs_busdo_at" : m_qs_busdo_at = XmlConvert.ToBoolean(rdr.Value)
          Case "qs_asgit_at" : m_qs_asgit_at = XmlConvert.ToBoolean(rdr.Value)
          Case "qs_rocci_at" : m_qs_rocci_at = XmlConvert.ToBoolean(rdr.Value)
          Case "qs_avvit_at" : m_qs_avvit_at = XmlConvert.ToBoolean(rdr.Value)
          Case "qs_busgi_at" : m_qs_busgi_at = XmlConvert.ToBoolean(rdr.Value)
        End Select
      End While
      ' The element carries only attributes; Skip moves past it so the parent's loop finds the
      ' next sibling element.
      rdr.Skip()
    End Sub
    ''' <summary>
    ''' Restituisce il nome dell'elemento XML associato alla classe.
    ''' </summary>
    ''' <param name="ns_prefix">prefisso del namespace o stringa vuota.</param>
    Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      ' Prefixed form of the element name when a namespace prefix is given.
      If String.IsNullOrEmpty(ns_prefix) Then
        Return "GeoPaloInsMetQs_MetAttivi"
      Else
        Return ns_prefix & ":GeoPaloInsMetQs_MetAttivi"
      End If
    End Function
  End Class

  ''' <summary>
  ''' Holds one weight per method, all 1 by default, used only by the weighted mean and serialized
  ''' as attributes of one element.
  ''' </summary>
  <Serializable()> _
  Public NotInheritable Class MetCoefficienti
    Implements ICloneable
    Implements IXmlConvertibile

    Public Sub New()
    End Sub
    ''' <summary>
    ''' All fields are Doubles, so assignment copies every weight.
    ''' </summary>
    Public Sub New(ByVal m As MetCoefficienti)
      m_qs_asseg_co = m.m_qs_asseg_co
      m_qs_gener_co = m.m_qs_gener_co
      m_qs_kulha_co = m.m_qs_kulha_co
      m_qs_meyer_co = m.m_qs_meyer_co
      m_qs_debee_co = m.m_qs_debee_co
      m_qs_reese_co = m.m_qs_reese_co
      m_qs_reone_co = m.m_qs_reone_co
      m_qs_meard_co = m.m_qs_meard_co
      m_qs_malfa_co = m.m_qs_malfa_co
      m_qs_mbeta_co = m.m_qs_mbeta_co
      m_qs_busdo_co = m.m_qs_busdo_co
      m_qs_asgit_co = m.m_qs_asgit_co
      m_qs_rocci_co = m.m_qs_rocci_co
      m_qs_avvit_co = m.m_qs_avvit_co
      m_qs_busgi_co = m.m_qs_busgi_co
    End Sub

    ''' <summary>
    ''' Each weight below starts at 1, so a weighted mean with untouched weights equals the plain
    ''' mean.
    ''' </summary>
    Private m_qs_asseg_co As Double = 1
    Public Property MetAssegnatoCoef() As Double
      Get
        Return m_qs_asseg_co
      End Get
      Set(ByVal value As Double)
        m_qs_asseg_co = value
      End Set
    End Property
    Private m_qs_gener_co As Double = 1
    Public Property MetGeneraleCoef() As Double
      Get
        Return m_qs_gener_co
      End Get
      Set(ByVal value As Double)
        m_qs_gener_co = value
      End Set
    End Property
    Private m_qs_kulha_co As Double = 1
    Public Property MetKulhavyCoef() As Double
      Get
        Return m_qs_kulha_co
      End Get
      Set(ByVal value As Double)
        m_qs_kulha_co = value
      End Set
    End Property
    Private m_qs_meyer_co As Double = 1
    Public Property MetMeyerhofCoef() As Double
      Get
        Return m_qs_meyer_co
      End Get
      Set(ByVal value As Double)
        m_qs_meyer_co = value
      End Set
    End Property
    Private m_qs_debee_co As Double = 1
    Public Property MetDeBeerCoef() As Double
      Get
        Return m_qs_debee_co
      End Get
      Set(ByVal value As Double)
        m_qs_debee_co = value
      End Set
    End Property
    Private m_qs_reese_co As Double = 1
    Public Property MetReeseCoef() As Double
      Get
        Return m_qs_reese_co
      End Get
      Set(ByVal value As Double)
        m_qs_reese_co = value
      End Set
    End Property
    Private m_qs_reone_co As Double = 1
    Public Property MetReeseONeillCoef() As Double
      Get
        Return m_qs_reone_co
      End Get
      Set(ByVal value As Double)
        m_qs_reone_co = value
      End Set
    End Property
    Private m_qs_meard_co As Double = 1
    Public Property MetMeardiCoef() As Double
      Get
        Return m_qs_meard_co
      End Get
      Set(ByVal value As Double)
        m_qs_meard_co = value
      End Set
    End Property
    Private m_qs_malfa_co As Double = 1
    Public Property MetAlfaCoef() As Double
      Get
        Return m_qs_malfa_co
      End Get
      Set(ByVal value As Double)
        m_qs_malfa_co = value
      End Set
    End Property
    Private m_qs_mbeta_co As Double = 1
    Public Property MetBetaCoef() As Double
      Get
        Return m_qs_mbeta_co
      End Get
      Set(ByVal value As Double)
        m_qs_mbeta_co = value
      End Set
    End Property
    Private m_qs_busdo_co As Double = 1
    Public Property MetBustamanteDoixCoef() As Double
      Get
        Return m_qs_busdo_co
      End Get
      Set(ByVal value As Double)
        m_qs_busdo_co = value
      End Set
    End Property
    Private m_qs_asgit_co As Double = 1
    Public Property MetAgiCoef() As Double
      Get
        Return m_qs_asgit_co
      End Get
      Set(ByVal value As Double)
        m_qs_asgit_co = value
      End Set
    End Property
    Private m_qs_rocci_co As Double = 1
    Public Property MetRocciaCoef() As Double
      Get
        Return m_qs_rocci_co
      End Get
      Set(ByVal value As Double)
        m_qs_rocci_co = value
      End Set
    End Property
    Private m_qs_avvit_co As Double = 1
    Public Property MetAvvitatoCoef() As Double
      Get
        Return m_qs_avvit_co
      End Get
      Set(ByVal value As Double)
        m_qs_avvit_co = value
      End Set
    End Property
    Private m_qs_busgi_co As Double = 1
    Public Property MetBustamanteGianeselliCoef() As Double
      Get
        Return m_qs_busgi_co
      End Get
      Set(ByVal value As Double)
        m_qs_busgi_co = value
      End Set
    End Property
    ''' <summary>
    ''' Unmapped values return 0, so such a method adds nothing to the weight total or to the
    ''' weighted sum.
    ''' </summary>
    Public Function Coefficiente(ByVal m As Geo.MCalPaloQs) As Double
      Select Case m
        Case Geo.MCalPaloQs.Assegnato : Return m_qs_asseg_co
        Case Geo.MCalPaloQs.Generale : Return m_qs_gener_co
        Case Geo.MCalPaloQs.Kulhavy : Return m_qs_kulha_co
        Case Geo.MCalPaloQs.Meyerhof : Return m_qs_meyer_co
        Case Geo.MCalPaloQs.DeBeer : Return m_qs_debee_co
        Case Geo.MCalPaloQs.Reese : Return m_qs_reese_co
        Case Geo.MCalPaloQs.ReeseONeill : Return m_qs_reone_co
        Case Geo.MCalPaloQs.Meardi : Return m_qs_meard_co
        Case Geo.MCalPaloQs.MetodoAlfa : Return m_qs_malfa_co
        Case Geo.MCalPaloQs.MetodoBeta : Return m_qs_mbeta_co
        Case Geo.MCalPaloQs.BustamanteDoix : Return m_qs_busdo_co
        Case Geo.MCalPaloQs.AGI : Return m_qs_asgit_co
        Case Geo.MCalPaloQs.Roccia : Return m_qs_rocci_co
        Case Geo.MCalPaloQs.Avvitato : Return m_qs_avvit_co
        Case Geo.MCalPaloQs.BustamanteGianeselli : Return m_qs_busgi_co
      End Select
      Return 0
    End Function
    ''' <summary>
    ''' Values without a case are ignored and no weight changes.
    ''' </summary>
    Public Sub Assegna(ByVal m As Geo.MCalPaloQs, ByVal co As Double)
      Select Case m
        Case Geo.MCalPaloQs.Assegnato : m_qs_asseg_co = co
        Case Geo.MCalPaloQs.Generale : m_qs_gener_co = co
        Case Geo.MCalPaloQs.Kulhavy : m_qs_kulha_co = co
        Case Geo.MCalPaloQs.Meyerhof : m_qs_meyer_co = co
        Case Geo.MCalPaloQs.DeBeer : m_qs_debee_co = co
        Case Geo.MCalPaloQs.Reese : m_qs_reese_co = co
        Case Geo.MCalPaloQs.ReeseONeill : m_qs_reone_co = co
        Case Geo.MCalPaloQs.Meardi : m_qs_meard_co = co
        Case Geo.MCalPaloQs.MetodoAlfa : m_qs_malfa_co = co
        Case Geo.MCalPaloQs.MetodoBeta : m_qs_mbeta_co = co
        Case Geo.MCalPaloQs.BustamanteDoix : m_qs_busdo_co = co
        Case Geo.MCalPaloQs.AGI : m_qs_asgit_co = co
        Case Geo.MCalPaloQs.Roccia : m_qs_rocci_co = co
        Case Geo.MCalPaloQs.Avvitato : m_qs_avvit_co = co
        Case Geo.MCalPaloQs.BustamanteGianeselli : m_qs_busgi_co = co
      End Select
    End Sub
    ''' <summary>
    ''' Imposta calls this with 1.0 so that automatically chosen methods count equally.
    ''' </summary>
    Public Sub AssegnaTutti(ByVal co As Double)
      m_qs_asseg_co = co
      m_qs_gener_co = co
      m_qs_kulha_co = co
      m_qs_meyer_co = co
      m_qs_debee_co = co
      m_qs_reese_co = co
      m_qs_reone_co = co
      m_qs_meard_co = co
      m_qs_malfa_co = co
      m_qs_mbeta_co = co
      m_qs_busdo_co = co
      m_qs_asgit_co = co
      m_qs_rocci_co = co
      m_qs_avvit_co = co
      m_qs_busgi_co = co
    End Sub

    Private Function CloneObj() As Object Implements ICloneable.Clone
      Return Clone()
    End Function
    Public Function Clone() As MetCoefficienti
      Return New MetCoefficienti(Me)
    End Function
    ''' <summary>
    ''' Compares the Doubles exactly with &lt;&gt;, so weights that differ only by rounding are
    ''' unequal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
      If obj Is Nothing Then Return False
      If Not (TypeOf obj Is MetCoefficienti) Then Return False
      Dim p As MetCoefficienti = CType(obj, MetCoefficienti)
      If m_qs_asseg_co <> p.m_qs_asseg_co Then Return False
      If m_qs_gener_co <> p.m_qs_gener_co Then Return False
      If m_qs_kulha_co <> p.m_qs_kulha_co Then Return False
      If m_qs_meyer_co <> p.m_qs_meyer_co Then Return False
      If m_qs_debee_co <> p.m_qs_debee_co Then Return False
      If m_qs_reese_co <> p.m_qs_reese_co Then Return False
      If m_qs_reone_co <> p.m_qs_reone_co Then Return False
      If m_qs_meard_co <> p.m_qs_meard_co Then Return False
      If m_qs_malfa_co <> p.m_qs_malfa_co Then Return False
      If m_qs_mbeta_co <> p.m_qs_mbeta_co Then Return False
      If m_qs_busdo_co <> p.m_qs_busdo_co Then Return False
      If m_qs_asgit_co <> p.m_qs_asgit_co Then Return False
      If m_qs_rocci_co <> p.m_qs_rocci_co Then Return False
      If m_qs_avvit_co <> p.m_qs_avvit_co Then Return False
      If m_qs_busgi_co <> p.m_qs_busgi_co Then Return False
      Return True
    End Function
    ''' <summary>
    ''' Same Nothing handling as the other operators here: Nothing equals only Nothing.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal a As MetCoefficienti, ByVal b As MetCoefficienti) As Boolean
      If a Is Nothing Then Return b Is Nothing
      Return a.Equals(b)
    End Operator
    Public Overloads Shared Operator <>(ByVal a As MetCoefficienti, ByVal b As MetCoefficienti) As Boolean
      Return Not a = b
    End Operator

    ''' <summary>
    ''' Converte l'oggetto in XML.
    ''' </summary>
    ''' <param name="wrt">writer da utilizzare per la conversione.</param>
    ''' <param name="ns_uri">namespace dell'XML.</param>
    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      wrt.WriteStartElement("GeoPaloInsMetQs_MetCoefficienti", ns_uri)
      wrt.WriteAttributeString("versione", ns_uri, "1.0")
      wrt.WriteAttributeString("qs_asseg_co", ns_uri, XmlConvert.ToString(m_qs_asseg_co))
      wrt.WriteAttributeString("qs_gener_co", ns_uri, XmlConvert.ToString(m_qs_gener_co))
      wrt.WriteAttributeString("qs_kulha_co", ns_uri, XmlConvert.ToString(m_qs_kulha_co))
      wrt.WriteAttributeString("qs_meyer_co", ns_uri, XmlConvert.ToString(m_qs_meyer_co))
      wrt.WriteAttributeString("qs_debee_co", ns_uri, XmlConvert.ToString(m_qs_debee_co))
      wrt.WriteAttributeString("qs_reese_co", ns_uri, XmlConvert.ToString(m_qs_reese_co))
      wrt.WriteAttributeString("qs_reone_co", ns_uri, XmlConvert.ToString(m_qs_reone_co))
      wrt.WriteAttributeString("qs_meard_co", ns_uri, XmlConvert.ToString(m_qs_meard_co))
      wrt.WriteAttributeString("qs_malfa_co", ns_uri, XmlConvert.ToString(m_qs_malfa_co))
      wrt.WriteAttributeString("qs_mbeta_co", ns_uri, XmlConvert.ToString(m_qs_mbeta_co))
      wrt.WriteAttributeString("qs_busdo_co", ns_uri, XmlConvert.ToString(m_qs_busdo_co))
      wrt.WriteAttributeString("qs_asgit_co", ns_uri, XmlConvert.ToString(m_qs_asgit_co))
      wrt.WriteAttributeString("qs_rocci_co", ns_uri, XmlConvert.ToString(m_qs_rocci_co))
      wrt.WriteAttributeString("qs_avvit_co", ns_uri, XmlConvert.ToString(m_qs_avvit_co))
      wrt.WriteAttributeString("qs_busgi_co", ns_uri, XmlConvert.ToString(m_qs_busgi_co))
      wrt.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Converte l'XML in oggetto.
    ''' </summary>
    ''' <param name="rdr">reader da utilizzare per la conversione.</param>
    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloInsMetQs_MetCoefficienti" Then _
         Throw New ErrXmlConvNomeElementoException("GeoPaloInsMetQs_MetCoefficienti", rdr.LocalName)
      If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then _
        Throw New ErrXmlConvAttributoMancanteException("GeoPaloInsMetQs_MetCoefficienti", "versione")
      ' Only version "1.0" is accepted; any other value throws before a weight is read.
      If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloInsMetQs_MetCoefficienti", rdr.Value)
      ' Newer weights default to 1 when an older file lacks their attributes; other weights keep
      ' their previous values if absent.
      m_qs_avvit_co = 1.0#
      m_qs_busgi_co = 1.0#
      ' Attributes are matched by name, and unknown names are ignored.
      While rdr.MoveToNextAttribute()
        Select Case rdr.LocalName
          Case "qs_asseg_co" : m_qs_asseg_co = XmlConvert.ToDouble(rdr.Value)
          Case "qs_gener_co" : m_qs_gener_co = XmlConvert.ToDouble(rdr.Value)
          Case "qs_kulha_co" : m_qs_kulha_co = XmlConvert.ToDouble(rdr.Value)
          Case "qs_meyer_co" : m_qs_meyer_co = XmlConvert.ToDouble(rdr.Value)
          Case "qs_debee_co" : m_qs_debee_co = XmlConvert.ToDouble(rdr.Value)
          Case "qs_reese_co" : m_qs_reese_co = XmlConvert.ToDouble(rdr.Value)
          Case "qs_reone_co" : m_qs_reone_co = XmlConvert.ToDouble(rdr.Value)
          Case "qs_meard_co" : m_qs_meard_co = XmlConvert.ToDouble(rdr.Value)
          Case "qs_malfa_co" : m_qs_malfa_co = XmlConvert.ToDouble(rdr.Value)
          Case "qs_mbeta_co" : m_qs_mbeta_co = XmlConvert.ToDouble(rdr.Value)
          Case "qs_busdo_co" : m_qs_busdo_co = XmlConvert.ToDouble(rdr.Value)
          Case "qs_asgit_co" : m_qs_asgit_co = XmlConvert.ToDouble(rdr.Value)
          Case "qs_rocci_co" : m_qs_rocci_co = XmlConvert.ToDouble(rdr.Value)
          Case "qs_avvit_co" : m_qs_avvit_co = XmlConvert.ToDouble(rdr.Value)
          Case "qs_busgi_co" : m_qs_busgi_co = XmlConvert.ToDouble(rdr.Value)
        End Select
      End While
      ' Moves past this attribute-only element so the parent continues with the next child.
      rdr.Skip()
    End Sub
    ''' <summary>
    ''' Restituisce il nome dell'elemento XML associato alla classe.
    ''' </summary>
    ''' <param name="ns_prefix">prefisso del namespace o stringa vuota.</param>
    Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      ' Returns the element name, with the prefix and a colon when ns_prefix is given.
      If String.IsNullOrEmpty(ns_prefix) Then
        Return "GeoPaloInsMetQs_MetCoefficienti"
      Else
        Return ns_prefix & ":GeoPaloInsMetQs_MetCoefficienti"
      End If
    End Function
  End Class

End Class
