' Holds the options of a pile bearing-capacity module: drawing colours, line-thickness and
' text-height coefficients, diagram toggles, and the numeric settings handed to the pile
' calculation. One set of fields travels through several routes that must stay aligned. These are
' the PrmParametri tree built by CreaParametriDefault and read or written by index in
' EseguiLetturaValori and EseguiScritturaValori, the XML attributes of ConvertiDerivataInXml and
' ConvertiDerivataDaXml, the field-by-field comparison in Equals, and the defaults in
' ReimpostaValori. Only the calculation settings call SegnalaModificaOpzioniCalcolo when they
' change, and DatiImpostaOpzioni copies them onto a GeoPalo.OpzCalcolo, spreading each ratio over
' the pile execution types. EseguiControllo reports out-of-range values to an error listener and
' does not alter them.
Imports MideVan.Norme.PalifiatePali
Imports MideVan.Geotecnica
Imports MideVan.Risorse
Imports MideVan.Base.UMis
Imports MideVan.Base

''' <summary>
''' Sealed and serializable; every field below is a value type (Color, Single, Double, Boolean), so
''' the member-wise copy made by Clone gives an instance whose own fields change independently of
''' the source.
''' </summary>
<Serializable>
Public NotInheritable Class ModPortaPalOpzioni
    Inherits ModOpzioni

#Region "Member variables"
    ' Variabili: Disegno
    Private m_dis_cgf0 As Color             ' Colore fasce gradiente 1
    Private m_dis_cgf1 As Color             ' Colore fasce gradiente 2
    Private m_dis_cgp0 As Color             ' Colore sezione palo 1
    Private m_dis_cgp1 As Color             ' Colore sezione palo 2
    Private m_dis_czip As Color             ' Colore influenza portata di base
    Private m_dis_ctit As Color             ' Colore titoli
    Private m_dis_csti As Color             ' Colore sottotitoli
    Private m_dis_cpqb As Color             ' Colore portata di base
    Private m_dis_cpqs As Color             ' Colore portata laterale
    Private m_dis_cpqt As Color             ' Colore portata totale
    Private m_dis_cte0 As Color             ' Colore terreno non coesivo
    Private m_dis_cte1 As Color             ' Colore terreno coesivo
    Private m_dis_cte2 As Color             ' Colore roccia
    Private m_dis_cte3 As Color             ' Colore terreno organico o altro
    Private m_dis_cbod As Color             ' Colore bordo
    Private m_dis_csfd As Color             ' Colore sfondo

    ''' <summary>
    ''' These Single coefficients are stored as Double parameters in the PrmParametri tree and as
    ''' Single values in XML; EseguiControllo requires each one to be strictly greater than zero.
    ''' </summary>
    Private m_dis_stst As Single            ' Coefficiente spessore tratto strati
    Private m_dis_stcd As Single            ' Coefficiente spessore tratto contorno diagrammi
    Private m_dis_stgd As Single            ' Coefficiente spessore tratto griglia diagrammi
    Private m_dis_st1dv As Single           ' Coefficiente spessore tratto stile 1 diagrammi valori
    Private m_dis_st2dv As Single           ' Coefficiente spessore tratto stile 2 diagrammi valori
    Private m_dis_st1dp As Single           ' Coefficiente spessore tratto stile 1 diagrammi portate
    Private m_dis_st2dp As Single           ' Coefficiente spessore tratto stile 2 diagrammi portate
    Private m_dis_st3dp As Single           ' Coefficiente spessore tratto stile 3 diagrammi portate
    Private m_dis_st4dp As Single           ' Coefficiente spessore tratto stile 4 diagrammi portate
    ''' <summary>
    ''' The four toggles map, in declaration order, to Boolean parameter indices 0 to 3.
    ''' </summary>
    Private m_dis_qndg As Boolean           ' Disegna quote notevoli
    Private m_dis_qddg As Boolean           ' Disegna quote dati
    Private m_dis_ddpp As Boolean           ' Disegna diagrammi parziali
    Private m_dis_ddte As Boolean           ' Disegna diagrammi delle tensioni
    Private m_dis_atda As Single            ' Coefficiente di altezza testi dati
    Private m_dis_atri As Single            ' Coefficiente di altezza testi risultati
    Private m_dis_atnd As Single            ' Coefficiente di altezza testi nomi diagrammi

    ' Variabili: Calcolo
    Private m_cal_dzmax As Double
    Private m_cal_qscit As Double
    Private m_cal_qdnds As Double
    Private m_cal_qdndi As Double
    Private m_cal_sdibpi As Double
    Private m_cal_sdibpt As Double
    Private m_cal_sdibro As Double
    Private m_cal_sdilat As Double
    Private m_cal_uct As Boolean
#End Region

#Region "Creazione parametri specifici"
    ''' <summary>
    ''' Builds the default parameter tree with two branches, Disegno and Calcolo, split into
    ''' folders. The first argument of each AggiungiPar call is an index within that value type, and
    ''' it is the key EseguiLetturaValori and EseguiScritturaValori use. A new option therefore
    ''' needs the same index in all three places. Indices do not follow the order of addition:
    ''' colours appear as 7, 8, 9, 13, 0, 1, and so on.
    ''' </summary>
    Public Shared Function CreaParametriDefault() As PrmParametri
    '
    Dim pr As PrmParametri  ' Radice
    Dim rm As PrmParRamo    ' Ramo
    Dim cr As PrmParCartella
    '
    pr = New PrmParametri("Opzioni PortaPal")
    ' === Disegno ===
    rm = pr.AggiungiRamo("Disegno")
    ' Strati
    cr = rm.AggiungiCartella("Terreno")
    ' Colour indices 7, 8, 9 and 13 are the four soil classes, read into m_dis_cte0 through
    ' m_dis_cte3 in that order.
    cr.AggiungiParColor(7, "Colore per terreni non coesivi.", AppColoriStandard.ColoreTerrenoNonCoesivo)
    cr.AggiungiParColor(8, "Colore per terreni coesivi.", AppColoriStandard.ColoreTerrenoCoesivo)
    cr.AggiungiParColor(9, "Colore per rocce.", AppColoriStandard.ColoreRoccia)
    cr.AggiungiParColor(13, "Colore per terreni organici o altro.", AppColoriStandard.ColoreTerrenoOrganico)
    ' Colour indices 0 and 1 are the two ends of the water-table gradient, with the same RGB
    ' values ReimpostaValori assigns.
    cr.AggiungiParColor(0, "Colore 1 gradiente falda.", Color.FromArgb(0, 0, 200))
    cr.AggiungiParColor(1, "Colore 2 gradiente falda.", Color.FromArgb(0, 255, 255))
    ' For the Min variant, the numbers after Dimensione are the default and then the lower limit:
    ' here 0.2 with limit 0, the same bound EseguiControllo applies to m_dis_stst.
    cr.AggiungiParDoubleConvalidaMin(1, "Coefficiente per spessore tratto strati.", Dimensione.Nessuna, 0.2, 0)
    ' Palo
    cr = rm.AggiungiCartella("Palo")
    cr.AggiungiParColor(2, "Colore 1 gradiente palo.", Color.FromArgb(200, 200, 200))
    cr.AggiungiParColor(3, "Colore 2 gradiente palo.", Color.FromArgb(100, 100, 100))
    cr.AggiungiParColor(12, "Colore dell'area di influenza della portata di base.", Color.LightSteelBlue)
    ' Diagrammi
    cr = rm.AggiungiCartella("Diagrammi")
    cr.AggiungiParColor(10, "Colore bordo diagrammi.", Color.Black)
    cr.AggiungiParColor(11, "Colore sfondo diagrammi.", Color.White)
    cr.AggiungiParColor(15, "Colore dei titoli.", Color.Green)
    cr.AggiungiParColor(4, "Colore dei sottotitoli.", Color.LemonChiffon)
    cr.AggiungiParColor(5, "Colore per la portata di base.", Color.PeachPuff)
    cr.AggiungiParColor(6, "Colore per la portata laterale.", Color.Lavender)
    cr.AggiungiParColor(14, "Colore per la portata totale.", Color.MintCream)
    ' Double indices 2 to 9 follow the field order m_dis_stcd through m_dis_st4dp, and their
    ' defaults equal those set in ReimpostaValori.
    cr.AggiungiParDoubleConvalidaMin(2, "Coefficiente per spessore tratto contorno.", Dimensione.Nessuna, 0.2, 0)
    cr.AggiungiParDoubleConvalidaMin(3, "Coefficiente per spessore tratto griglia.", Dimensione.Nessuna, 0.05, 0)
    cr.AggiungiParDoubleConvalidaMin(4, "Coefficiente per spessore tratto valori stile 1.", Dimensione.Nessuna, 0.2, 0)
    cr.AggiungiParDoubleConvalidaMin(5, "Coefficiente per spessore tratto valori stile 2.", Dimensione.Nessuna, 0.4, 0)
    cr.AggiungiParDoubleConvalidaMin(6, "Coefficiente per spessore tratto portate stile 1.", Dimensione.Nessuna, 0.3, 0)
    cr.AggiungiParDoubleConvalidaMin(7, "Coefficiente per spessore tratto portate stile 2.", Dimensione.Nessuna, 0.3, 0)
    cr.AggiungiParDoubleConvalidaMin(8, "Coefficiente per spessore tratto portate stile 3.", Dimensione.Nessuna, 0.1, 0)
    cr.AggiungiParDoubleConvalidaMin(9, "Coefficiente per spessore tratto portate stile 4.", Dimensione.Nessuna, 0.1, 0)
    ' Boolean indices 0 to 3 are the drawing toggles; index 4 is added later in the Calcolo
    ' branch.
    cr.AggiungiParBoolean(0, "Disegna quote notevoli (quote di calcolo)", False)
    cr.AggiungiParBoolean(1, "Disegna quote dei dati (strati, palo, ecc.)", True)
    cr.AggiungiParBoolean(2, "Disegna i diagrammi parziali, per le portate", True)
    cr.AggiungiParBoolean(3, "Disegna i diagrammi delle tensioni", True)
    ' Risultati
    cr = rm.AggiungiCartella("Risultati")
    ' The text-height coefficients take Double indices 12, 10 and 20, out of sequence. Index 20 is
    ' the highest Double index, which is the threshold the count checks in EseguiLetturaValori and
    ' EseguiScritturaValori compare against.
    cr.AggiungiParDoubleConvalidaMin(12, "Coefficiente per altezza testi dati.", Dimensione.Nessuna, 1.5, 0)
    cr.AggiungiParDoubleConvalidaMin(10, "Coefficiente per altezza testi risultati.", Dimensione.Nessuna, 2.5, 0)
    cr.AggiungiParDoubleConvalidaMin(20, "Coefficiente per altezza testi nomi nei diagrammi.", Dimensione.Nessuna, 0.75, 0)
    '
    ' === Calcolo ===
    rm = pr.AggiungiRamo("Calcolo")
    cr = rm.AggiungiCartella("Generale")
    ' This is the only option with Dimensione.Lunghezza. The default is 5 and the limits are 0.1
    ' and 1000, the same inclusive range EseguiControllo tests.
    cr.AggiungiParDoubleConvalidaMinMax(11, "Interasse massimo di calcolo.", Dimensione.Lunghezza, 5, 0.1, 1000)
    ' The limits are 0.1 and 1; DatiImpostaOpzioni passes this value to QsCoeffTraz.
    cr.AggiungiParDoubleConvalidaMinMax(13, "Coefficiente per portata laterale in trazione da valore in compressione.", Dimensione.Nessuna, 0.7, 0.1, 1)
    ' The upward influence coefficient has limits 0 to 10 and the downward one (next line) 0 to 5,
    ' mirrored in EseguiControllo; DatiImpostaOpzioni sends each to both the Qb and the Qaac
    ' influence properties.
    cr.AggiungiParDoubleConvalidaMinMax(14, "Coefficiente per zona influenza portata di base, verso l'alto.", Dimensione.Nessuna, 2.0, 0.0, 10.0)
    cr.AggiungiParDoubleConvalidaMinMax(15, "Coefficiente per zona influenza portata di base, verso il basso.", Dimensione.Nessuna, 1.0, 0.0, 5.0)
    ' DatiImpostaOpzioni spreads the three base ratios by execution type: index 16 feeds Infisso
    ' and Avvitato, index 17 feeds Trivellato, ElicaContinua and Micropalo, and index 18 feeds
    ' every type on SDbMobilRoc.
    cr.AggiungiParDoubleConvalidaMin(16, "Rapporto s/D INDICATIVO per la completa mobilitazione della portata di base, per pali infissi.", Dimensione.Nessuna, 0.1, 0)
    cr.AggiungiParDoubleConvalidaMin(17, "Rapporto s/D INDICATIVO per la completa mobilitazione della portata di base, per pali trivellati.", Dimensione.Nessuna, 0.3, 0)
    cr.AggiungiParDoubleConvalidaMin(18, "Rapporto s/D INDICATIVO per la completa mobilitazione della portata di base, per pali in roccia.", Dimensione.Nessuna, 0.001, 0)
    ' Index 19 is the single lateral ratio, copied to all fifteen SDsMobil entries (three
    ' properties times five execution types).
    cr.AggiungiParDoubleConvalidaMin(19, "Rapporto s/D INDICATIVO per la completa mobilitazione della portata laterale.", Dimensione.Nessuna, 0.005, 0)
    cr.AggiungiParBoolean(4, "Utilizza le curve di trasferimento", False)
    '
    Return pr
    '
  End Function

#End Region

  ''' <summary>
  ''' Only code in this assembly can construct instances directly. They start from the
  ''' ReimpostaValori defaults, which also sends the calculation-change notification once.
  ''' </summary>
  Friend Sub New()
    ReimpostaValori()
  End Sub

#Region "Proprietà: Costanti"
#End Region

#Region "Proprietà: Disegno"

  ' Colori per oggetto
  Public Property DisColTit As Color
    Get
      ' Drawing properties are plain pass-throughs with no range check and no change notification,
      ' so a zero or negative coefficient set here is only reported when EseguiControllo runs.
      Return m_dis_ctit
    End Get
    Set(value As Color)
      m_dis_ctit = value
    End Set
  End Property
  Public Property DisColSotTit As Color
    Get
      Return m_dis_csti
    End Get
    Set(value As Color)
      m_dis_csti = value
    End Set
  End Property
  Public Property DisColQb As Color
    Get
      Return m_dis_cpqb
    End Get
    Set(value As Color)
      m_dis_cpqb = value
    End Set
  End Property
  Public Property DisColQs As Color
    Get
      Return m_dis_cpqs
    End Get
    Set(value As Color)
      m_dis_cpqs = value
    End Set
  End Property
  Public Property DisColQt As Color
    Get
      Return m_dis_cpqt
    End Get
    Set(value As Color)
      m_dis_cpqt = value
    End Set
  End Property
  ''' <summary>
  ''' The suffix 0 to 3 matches m_dis_cte0 to m_dis_cte3 and colour parameter indices 7, 8, 9 and
  ''' 13.
  ''' </summary>
  Public Property DisTerCol0 As Color
    Get
      Return m_dis_cte0
    End Get
    Set(value As Color)
      m_dis_cte0 = value
    End Set
  End Property
  Public Property DisTerCol1 As Color
    Get
      Return m_dis_cte1
    End Get
    Set(value As Color)
      m_dis_cte1 = value
    End Set
  End Property
  Public Property DisTerCol2 As Color
    Get
      Return m_dis_cte2
    End Get
    Set(value As Color)
      m_dis_cte2 = value
    End Set
  End Property
  Public Property DisTerCol3 As Color
    Get
      Return m_dis_cte3
    End Get
    Set(value As Color)
      m_dis_cte3 = value
    End Set
  End Property
  ''' <summary>
  ''' The water-table gradient ends are stored under colour indices 0 and 1.
  ''' </summary>
  Public Property DisFalGrad0 As Color
    Get
      Return m_dis_cgf0
    End Get
    Set(value As Color)
      m_dis_cgf0 = value
    End Set
  End Property
  Public Property DisFalGrad1 As Color
    Get
      Return m_dis_cgf1
    End Get
    Set(value As Color)
      m_dis_cgf1 = value
    End Set
  End Property
  ''' <summary>
  ''' The pile-section gradient ends are stored under colour indices 2 and 3.
  ''' </summary>
  Public Property DisPalGrad0 As Color
    Get
      Return m_dis_cgp0
    End Get
    Set(value As Color)
      m_dis_cgp0 = value
    End Set
  End Property
  Public Property DisPalGrad1 As Color
    Get
      Return m_dis_cgp1
    End Get
    Set(value As Color)
      m_dis_cgp1 = value
    End Set
  End Property
  Public Property DisPalColInfQb As Color
    Get
      Return m_dis_czip
    End Get
    Set(value As Color)
      m_dis_czip = value
    End Set
  End Property

  ' Spessore tratto strati
  Public Property DisStrSpeTra As Single
    Get
      Return m_dis_stst
    End Get
    Set(value As Single)
      m_dis_stst = value
    End Set
  End Property
  ' Spessore tratto diagrammi
  Public Property DisDiaSpeCon As Single
    Get
      ' Contour and grid thickness are Double indices 2 and 3; the grid default of 0.05 is the
      ' thinnest of all the drawing coefficients.
      Return m_dis_stcd
    End Get
    Set(value As Single)
      m_dis_stcd = value
    End Set
  End Property
  Public Property DisDiaSpeGri As Single
    Get
      Return m_dis_stgd
    End Get
    Set(value As Single)
      m_dis_stgd = value
    End Set
  End Property
  ''' <summary>
  ''' Value-diagram styles 1 and 2 are Double indices 4 and 5, and capacity-diagram styles 1 to 4
  ''' are indices 6 to 9.
  ''' </summary>
  Public Property DisDiaValSpeSt1 As Single
    Get
      Return m_dis_st1dv
    End Get
    Set(value As Single)
      m_dis_st1dv = value
    End Set
  End Property
  Public Property DisDiaValSpeSt2 As Single
    Get
      Return m_dis_st2dv
    End Get
    Set(value As Single)
      m_dis_st2dv = value
    End Set
  End Property
  Public Property DisDiaPorSpeSt1 As Single
    Get
      Return m_dis_st1dp
    End Get
    Set(value As Single)
      m_dis_st1dp = value
    End Set
  End Property
  Public Property DisDiaPorSpeSt2 As Single
    Get
      Return m_dis_st2dp
    End Get
    Set(value As Single)
      m_dis_st2dp = value
    End Set
  End Property
  Public Property DisDiaPorSpeSt3 As Single
    Get
      Return m_dis_st3dp
    End Get
    Set(value As Single)
      m_dis_st3dp = value
    End Set
  End Property
  Public Property DisDiaPorSpeSt4 As Single
    Get
      Return m_dis_st4dp
    End Get
    Set(value As Single)
      m_dis_st4dp = value
    End Set
  End Property

  ' Altro
  Public Property DisDiaQuoNot As Boolean
    Get
      ' These toggles are written to XML through XmlConvert.ToString, so they appear in the file
      ' as the literals true or false.
      Return m_dis_qndg
    End Get
    Set(value As Boolean)
      m_dis_qndg = value
    End Set
  End Property
  Public Property DisDiaQuoDat As Boolean
    Get
      Return m_dis_qddg
    End Get
    Set(value As Boolean)
      m_dis_qddg = value
    End Set
  End Property
  Public Property DisDiaPorParz As Boolean
    Get
      Return m_dis_ddpp
    End Get
    Set(value As Boolean)
      m_dis_ddpp = value
    End Set
  End Property
  Public Property DisDiaTensioni As Boolean
    Get
      Return m_dis_ddte
    End Get
    Set(value As Boolean)
      m_dis_ddte = value
    End Set
  End Property

  Public Property DisDiaColBor As Color
    Get
      Return m_dis_cbod
    End Get
    Set(value As Color)
      m_dis_cbod = value
    End Set
  End Property
  Public Property DisDiaColSfo As Color
    Get
      Return m_dis_csfd
    End Get
    Set(value As Color)
      m_dis_csfd = value
    End Set
  End Property
  ''' <summary>
  ''' The text-height coefficients are Double indices 12 (data), 10 (results) and 20 (diagram
  ''' names).
  ''' </summary>
  Public Property DisAltTesDat As Single
    Get
      Return m_dis_atda
    End Get
    Set(value As Single)
      m_dis_atda = value
    End Set
  End Property
  Public Property DisAltTesRis As Single
    Get
      Return m_dis_atri
    End Get
    Set(value As Single)
      m_dis_atri = value
    End Set
  End Property
  Public Property DisAltTesNdg As Single
    Get
      Return m_dis_atnd
    End Get
    Set(value As Single)
      m_dis_atnd = value
    End Set
  End Property
#End Region

#Region "Proprietà: Calcolo"

  Public Property CalDzMax As Double
    Get
      Return m_cal_dzmax
    End Get
    Set(value As Double)
      ' Returning early on an equal value means no notification is sent when nothing changed; for
      ' example, assigning 10.0 while the field already holds 10.0 does nothing. The test is exact
      ' Double equality, so 10.0 and 10.0000001 count as a change.
      If m_cal_dzmax = value Then Exit Property
      '
      m_cal_dzmax = value
      ' The field is updated before the call, so it already holds the new value when the base
      ' notification runs.
      SegnalaModificaOpzioniCalcolo()
    End Set
  End Property
  Public Property CalQsCoeffTraz As Double
    Get
      Return m_cal_qscit
    End Get
    Set(value As Double)
      If m_cal_qscit = value Then Exit Property
      '
      m_cal_qscit = value
      SegnalaModificaOpzioniCalcolo()
    End Set
  End Property
  Public Property CalQbNDInfluSup As Double
    Get
      Return m_cal_qdnds
    End Get
    Set(value As Double)
      ' No range is enforced on assignment; only EseguiControllo applies the 0 to 10 limits.
      If m_cal_qdnds = value Then Exit Property
      '
      m_cal_qdnds = value
      SegnalaModificaOpzioniCalcolo()
    End Set
  End Property
  Public Property CalQbNDInfluInf As Double
    Get
      Return m_cal_qdndi
    End Get
    Set(value As Double)
      ' Only EseguiControllo enforces the 0 to 5 range.
      If m_cal_qdndi = value Then Exit Property
      '
      m_cal_qdndi = value
      SegnalaModificaOpzioniCalcolo()
    End Set
  End Property
  Public Property CalQbSDPalInf As Double
    Get
      Return m_cal_sdibpi
    End Get
    Set(value As Double)
      ' DatiImpostaOpzioni uses this value for Infisso and Avvitato in both SDbMobilNon and
      ' SDbMobilCoe.
      If m_cal_sdibpi = value Then Exit Property
      '
      m_cal_sdibpi = value
      SegnalaModificaOpzioniCalcolo()
    End Set
  End Property
  Public Property CalQbSDPalTri As Double
    Get
      Return m_cal_sdibpt
    End Get
    Set(value As Double)
      ' This value is shared by Trivellato, ElicaContinua and Micropalo in SDbMobilNon and
      ' SDbMobilCoe.
      If m_cal_sdibpt = value Then Exit Property
      '
      m_cal_sdibpt = value
      SegnalaModificaOpzioniCalcolo()
    End Set
  End Property
  Public Property CalQbSDRoc As Double
    Get
      Return m_cal_sdibro
    End Get
    Set(value As Double)
      ' This value is applied to every execution type on SDbMobilRoc.
      If m_cal_sdibro = value Then Exit Property
      '
      m_cal_sdibro = value
      SegnalaModificaOpzioniCalcolo()
    End Set
  End Property
  Public Property CalQsSD As Double
    Get
      Return m_cal_sdilat
    End Get
    Set(value As Double)
      ' One value covers every lateral mobilisation entry, whatever the soil property or execution
      ' type.
      If m_cal_sdilat = value Then Exit Property
      '
      m_cal_sdilat = value
      SegnalaModificaOpzioniCalcolo()
    End Set
  End Property
  Public Property CalCTrAttiva As Boolean
    Get
      Return m_cal_uct
    End Get
    Set(value As Boolean)
      ' DatiImpostaOpzioni copies this to CurMobUsaCTr. It is also the only option forced to False
      ' before the XML attributes are read.
      If m_cal_uct = value Then Exit Property
      '
      m_cal_uct = value
      SegnalaModificaOpzioniCalcolo()
    End Set
  End Property

#End Region

#Region "Metodi di Modulo"
  ''' <summary>
  ''' A null or empty prefix gives the bare name. Otherwise the result is prefix:ModPortaPalOpzioni,
  ''' whose local part is what ConvertiDerivataDaXml checks on the reader.
  ''' </summary>
  Public Shared Function NomeElementoXml(ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) Then Return "ModPortaPalOpzioni"
    Return CStr(ns_prefix + ":ModPortaPalOpzioni")
  End Function

  ''' <summary>
  ''' Copies only the calculation options onto ocal and leaves the drawing fields out. Each stored
  ''' ratio is spread per ModEsecPalo value: with the defaults, a Micropalo gets SDbMobilCoe 0.3
  ''' while an Avvitato gets 0.1, and both get SDbMobilRoc 0.001.
  ''' </summary>
  Public Sub DatiImpostaOpzioni(ocal As GeoPalo.OpzCalcolo)
    With ocal
      .QsCoeffTraz = m_cal_qscit
      .DzMax = m_cal_dzmax
      ' Pali gettati
      .QbNDInfluSup = m_cal_qdnds
      .QbNDInfluInf = m_cal_qdndi
      ' Pali infissi
      .QaacNDInfluSup = m_cal_qdnds
      .QaacNDInfluInf = m_cal_qdndi
      ' Problemi
      .QaacNDDistuQc = 3
      .QaatNDDistuQt = 3
      '
      ' Sd mobilizzazione
      .SDbMobilNon(ModEsecPalo.Infisso) = m_cal_sdibpi
      .SDbMobilNon(ModEsecPalo.Trivellato) = m_cal_sdibpt
      .SDbMobilNon(ModEsecPalo.ElicaContinua) = m_cal_sdibpt
      .SDbMobilNon(ModEsecPalo.Micropalo) = m_cal_sdibpt
      .SDbMobilNon(ModEsecPalo.Avvitato) = m_cal_sdibpi
      '
      .SDbMobilCoe(ModEsecPalo.Infisso) = m_cal_sdibpi
      .SDbMobilCoe(ModEsecPalo.Trivellato) = m_cal_sdibpt
      .SDbMobilCoe(ModEsecPalo.ElicaContinua) = m_cal_sdibpt
      .SDbMobilCoe(ModEsecPalo.Micropalo) = m_cal_sdibpt
      .SDbMobilCoe(ModEsecPalo.Avvitato) = m_cal_sdibpi
      '
      .SDbMobilRoc(ModEsecPalo.Infisso) = m_cal_sdibro
      .SDbMobilRoc(ModEsecPalo.Trivellato) = m_cal_sdibro
      .SDbMobilRoc(ModEsecPalo.ElicaContinua) = m_cal_sdibro
      .SDbMobilRoc(ModEsecPalo.Micropalo) = m_cal_sdibro
      .SDbMobilRoc(ModEsecPalo.Avvitato) = m_cal_sdibro
      '
      .SDsMobilNon(ModEsecPalo.Infisso) = m_cal_sdilat
      .SDsMobilNon(ModEsecPalo.Trivellato) = m_cal_sdilat
      .SDsMobilNon(ModEsecPalo.ElicaContinua) = m_cal_sdilat
      .SDsMobilNon(ModEsecPalo.Micropalo) = m_cal_sdilat
      .SDsMobilNon(ModEsecPalo.Avvitato) = m_cal_sdilat
      .SDsMobilCoe(ModEsecPalo.Infisso) = m_cal_sdilat
      .SDsMobilCoe(ModEsecPalo.Trivellato) = m_cal_sdilat
      .SDsMobilCoe(ModEsecPalo.ElicaContinua) = m_cal_sdilat
      .SDsMobilCoe(ModEsecPalo.Micropalo) = m_cal_sdilat
      .SDsMobilCoe(ModEsecPalo.Avvitato) = m_cal_sdilat
      .SDsMobilRoc(ModEsecPalo.Infisso) = m_cal_sdilat
      .SDsMobilRoc(ModEsecPalo.Trivellato) = m_cal_sdilat
      .SDsMobilRoc(ModEsecPalo.ElicaContinua) = m_cal_sdilat
      .SDsMobilRoc(ModEsecPalo.Micropalo) = m_cal_sdilat
      .SDsMobilRoc(ModEsecPalo.Avvitato) = m_cal_sdilat
      ' Curve transferimento
      .CurMobUsaCTr = m_cal_uct
    End With
  End Sub
#End Region

#Region "Metodi specifici"
  ' Esegue un controllo di integrità dei dati
  ' o dei parametri appartenenti all'oggetto
  Protected Overrides Sub EseguiControllo(aee As IErrAscoltatoreEsteso)
    ' Disegno
    If m_dis_stst <= 0 Then aee.ErroreNumeroOltreLimiteInf( _
    "Coefficiente per spessore tratto strati non valido.", _
    m_dis_stst, 0, UMisGrandezza.Nessuna, LivelloErrore.Normale)
    ' Every drawing coefficient must be strictly positive, so zero itself is reported: m_dis_stcd
    ' = 0 raises ErroreNumeroOltreLimiteInf with limit 0. The checks are independent Ifs, so every
    ' bad value is reported, not just the first.
    If m_dis_stcd <= 0 Then aee.ErroreNumeroOltreLimiteInf( _
    "Coefficiente per spessore tratto contorno diagrammi non valido.", _
    m_dis_stcd, 0, UMisGrandezza.Nessuna, LivelloErrore.Normale)
    If m_dis_stgd <= 0 Then aee.ErroreNumeroOltreLimiteInf( _
    "Coefficiente per spessore tratto griglia diagrammi non valido.", _
    m_dis_stgd, 0, UMisGrandezza.Nessuna, LivelloErrore.Normale)
    If m_dis_st1dv <= 0 Then aee.ErroreNumeroOltreLimiteInf( _
    "Coefficiente per spessore tratto stile 1 diagrammi valori non valido.", _
    m_dis_st1dv, 0, UMisGrandezza.Nessuna, LivelloErrore.Normale)
    If m_dis_st2dv <= 0 Then aee.ErroreNumeroOltreLimiteInf( _
    "Coefficiente per spessore tratto stile 2 diagrammi valori non valido.", _
    m_dis_st2dv, 0, UMisGrandezza.Nessuna, LivelloErrore.Normale)
    If m_dis_st1dp <= 0 Then aee.ErroreNumeroOltreLimiteInf( _
    "Coefficiente per spessore tratto stile 1 diagrammi portate non valido.", _
    m_dis_st1dp, 0, UMisGrandezza.Nessuna, LivelloErrore.Normale)
    If m_dis_st2dp <= 0 Then aee.ErroreNumeroOltreLimiteInf( _
    "Coefficiente per spessore tratto stile 2 diagrammi portate non valido.", _
    m_dis_st2dp, 0, UMisGrandezza.Nessuna, LivelloErrore.Normale)
    If m_dis_st3dp <= 0 Then aee.ErroreNumeroOltreLimiteInf( _
    "Coefficiente per spessore tratto stile 3 diagrammi portate non valido.", _
    m_dis_st3dp, 0, UMisGrandezza.Nessuna, LivelloErrore.Normale)
    If m_dis_st4dp <= 0 Then aee.ErroreNumeroOltreLimiteInf( _
    "Coefficiente per spessore tratto stile 4 diagrammi portate non valido.", _
    m_dis_st4dp, 0, UMisGrandezza.Nessuna, LivelloErrore.Normale)
    ' The text-height coefficients follow the same strictly-positive rule.
    If m_dis_atda <= 0 Then aee.ErroreNumeroOltreLimiteInf( _
    "Coefficiente per altezza testi dati non valida.", _
    m_dis_atda, 0, UMisGrandezza.Nessuna, LivelloErrore.Normale)
    If m_dis_atri <= 0 Then aee.ErroreNumeroOltreLimiteInf( _
    "Coefficiente per altezza testi risultati non valida.", _
    m_dis_atri, 0, UMisGrandezza.Nessuna, LivelloErrore.Normale)
    If m_dis_atnd <= 0 Then aee.ErroreNumeroOltreLimiteInf( _
    "Coefficiente per altezza testi nomi diagrammi non valida.", _
    m_dis_atnd, 0, UMisGrandezza.Nessuna, LivelloErrore.Normale)
    ' Calcolo
    If m_cal_dzmax < 0.1 Or m_cal_dzmax > 1000 Then aee.ErroreNumeroOltreLimiti( _
    "Interasse massimo di calcolo non valido.", _
    m_cal_dzmax, 0.1, 1000, UMisGrandezza.Lunghezza, LivelloErrore.Normale)
    ' The interval coefficient above must lie within 0.1 to 1000 inclusive. This one accepts (0,
    ' 1]: 1.0 passes, while 0 and 1.05 are reported. VB Or evaluates both comparisons, which is
    ' harmless here.
    If m_cal_qscit <= 0 Or m_cal_qscit > 1 Then aee.ErroreNumeroOltreLimiti( _
    "Coefficiente per portata laterale in trazione da valore in compressione non valido.", _
    m_cal_qscit, 0.1, 1.0, UMisGrandezza.Nessuna, LivelloErrore.Normale)
    ' 0.0 <= x <= 10.0
    If m_cal_qdnds < 0 Or m_cal_qdnds > 10 Then aee.ErroreNumeroOltreLimiti( _
    "Coefficiente per zona influenza portata di base (verso l'alto) non valido.", _
    m_cal_qdnds, 0, 10, UMisGrandezza.Nessuna, LivelloErrore.Normale)
    ' 0.0 <= x <= 5.0
    If m_cal_qdndi < 0 Or m_cal_qdndi > 5 Then aee.ErroreNumeroOltreLimiti( _
    "Coefficiente per zona influenza portata di base (verso il basso) non valido.", _
    m_cal_qdndi, 0, 5, UMisGrandezza.Nessuna, LivelloErrore.Normale)
    ' Mobilizzazione
    If m_cal_sdibpi < 0 Then aee.ErroreNumeroOltreLimiteInf( _
    "Rapporto s/D INDICATIVO per la completa mobilitazione " & _
    "della portata di base, per pali infissi, non valido.", _
    m_cal_sdibpi, 0, UMisGrandezza.Nessuna, LivelloErrore.Normale)
    ' Mobilisation ratios accept zero; only negative values are reported.
    If m_cal_sdibpt < 0 Then aee.ErroreNumeroOltreLimiteInf( _
    "Rapporto s/D INDICATIVO per la completa mobilitazione " & _
    "della portata di base, per pali trivellati, non valido.", _
    m_cal_sdibpt, 0, UMisGrandezza.Nessuna, LivelloErrore.Normale)
    If m_cal_sdibro < 0 Then aee.ErroreNumeroOltreLimiteInf( _
    "Rapporto s/D INDICATIVO per la completa mobilitazione " & _
    "della portata di base, per pali in roccia, non valido.", _
    m_cal_sdibro, 0, UMisGrandezza.Nessuna, LivelloErrore.Normale)
    If m_cal_sdilat < 0 Then aee.ErroreNumeroOltreLimiteInf( _
    "Rapporto s/D INDICATIVO per la completa mobilitazione " & _
    "della portata laterale, non valido.", _
    m_cal_sdilat, 0, UMisGrandezza.Nessuna, LivelloErrore.Normale)
  End Sub
  ' Reimposta i valori ai default
  Public Overrides Sub ReimpostaValori()
    ' Disegno
    m_dis_cgf0 = Color.FromArgb(0, 0, 200)                    ' Colore base fasce gradiente
    ' Colour and drawing defaults are the same as those declared in CreaParametriDefault.
    m_dis_cgf1 = Color.FromArgb(0, 255, 255)                  ' Increm. colore
    m_dis_cgp0 = Color.FromArgb(200, 200, 200)
    m_dis_cgp1 = Color.FromArgb(100, 100, 100)
    m_dis_czip = Color.LightSteelBlue
    m_dis_ctit = Color.Green
    m_dis_csti = Color.LemonChiffon
    m_dis_cpqb = Color.PeachPuff
    m_dis_cpqs = Color.Lavender
    m_dis_cpqt = Color.MintCream

    ' Soil colours come from AppColoriStandard, the same source the default parameter tree uses.
    m_dis_cte0 = AppColoriStandard.ColoreTerrenoNonCoesivo
    m_dis_cte1 = AppColoriStandard.ColoreTerrenoCoesivo
    m_dis_cte2 = AppColoriStandard.ColoreRoccia
    m_dis_cte3 = AppColoriStandard.ColoreTerrenoOrganico
    m_dis_cbod = Color.Black
    m_dis_csfd = Color.White
    ' Spessori tratti
    m_dis_stst = 0.2
    ' Thickness defaults range from 0.05 (grid) to 0.4 (value style 2).
    m_dis_stcd = 0.2
    m_dis_stgd = 0.05
    m_dis_st1dv = 0.2
    m_dis_st2dv = 0.4
    m_dis_st1dp = 0.3
    m_dis_st2dp = 0.3
    m_dis_st3dp = 0.1
    m_dis_st4dp = 0.1
    ' Altro
    m_dis_qndg = False
    ' Only the key-dimension toggle starts off; data dimensions, partial diagrams and stress
    ' diagrams start on.
    m_dis_qddg = True
    m_dis_ddpp = True
    m_dis_ddte = True
    m_dis_atda = 1.5
    m_dis_atri = 2.5
    m_dis_atnd = 0.75
    ' Calcolo
    m_cal_dzmax = 10.0                                        ' Interasse massimo di calcolo
    m_cal_qscit = 0.7                                         ' Coefficiente portata laterale in trazione
    m_cal_qdnds = 2.0                                         ' Zona influente sulla portata di base, verso l'alto
    m_cal_qdndi = 1.0                                         ' Zona influente sulla portata di base, verso il basso
    ' Calculation fields are assigned directly, bypassing the setters and their equality checks,
    ' so the single call at the end is the only notification, and it is sent even when the values
    ' were already at their defaults.
    m_cal_sdibpi = 0.1
    m_cal_sdibpt = 0.3
    m_cal_sdibro = 0.001
    m_cal_sdilat = 0.005
    m_cal_uct = False
    '
    SegnalaModificaOpzioniCalcolo()
  End Sub
  ' Metodi specifici di scrittura/lettura elemento xml
  Protected Overrides Sub EseguiLetturaValori(prm As PrmParametri, aee As IErrAscoltatoreEsteso)
    ' Controlli rischiesti:
    ' - presenza dei valori.
    If prm.IndiceMax(PrmParametro.TipoParametro.ValDouble) < 20 Then
      ' The checks compare the highest index stored per type with a fixed minimum and report
      ' shortfalls through aee. The reads below use Double indices up to 20, Color up to 15 and
      ' Boolean up to 4.
      aee.Errore("Numero di parametri ""Double"" insufficiente.", LivelloErrore.Normale)
    End If
    If prm.IndiceMax(PrmParametro.TipoParametro.ValRGBColor) < 14 Then
      aee.Errore("Numero di parametri ""Color"" insufficiente.", LivelloErrore.Normale)
    End If
    If prm.IndiceMax(PrmParametro.TipoParametro.ValBoolean) < 4 Then
      aee.Errore("Numero di parametri ""Boolean"" insufficiente.", LivelloErrore.Normale)
    End If
    ' - lettura dei valori.
    m_dis_cgf0 = prm.ParColor(0)
    m_dis_cgf1 = prm.ParColor(1)
    m_dis_cgp0 = prm.ParColor(2)
    m_dis_cgp1 = prm.ParColor(3)
    ' Colour indices are read out of sequence (12, 15, 4, ...) because each follows the index
    ' CreaParametriDefault gave that option, not the field order.
    m_dis_czip = prm.ParColor(12)
    m_dis_ctit = prm.ParColor(15)
    m_dis_csti = prm.ParColor(4)
    m_dis_cpqb = prm.ParColor(5)
    m_dis_cpqs = prm.ParColor(6)
    m_dis_cpqt = prm.ParColor(14)
    m_dis_cte0 = prm.ParColor(7)
    m_dis_cte1 = prm.ParColor(8)
    m_dis_cte2 = prm.ParColor(9)
    m_dis_cte3 = prm.ParColor(13)
    m_dis_cbod = prm.ParColor(10)
    m_dis_csfd = prm.ParColor(11)

    ' Each Double parameter is converted to the Single field it fills.
    m_dis_stst = prm.ParDouble(1)
    m_dis_stcd = prm.ParDouble(2)
    m_dis_stgd = prm.ParDouble(3)
    m_dis_st1dv = prm.ParDouble(4)
    m_dis_st2dv = prm.ParDouble(5)
    m_dis_st1dp = prm.ParDouble(6)
    m_dis_st2dp = prm.ParDouble(7)
    m_dis_st3dp = prm.ParDouble(8)
    m_dis_st4dp = prm.ParDouble(9)
    m_dis_qndg = prm.ParBoolean(0)
    m_dis_qddg = prm.ParBoolean(1)
    m_dis_ddpp = prm.ParBoolean(2)
    m_dis_ddte = prm.ParBoolean(3)

    m_dis_atda = prm.ParDouble(12)
    m_dis_atri = prm.ParDouble(10)
    m_dis_atnd = prm.ParDouble(20)

    ' Assigning the fields directly skips the per-property notifications; the single call after
    ' the reads covers all calculation changes.
    m_cal_dzmax = prm.ParDouble(11)
    m_cal_qscit = prm.ParDouble(13)
    m_cal_qdnds = prm.ParDouble(14)
    m_cal_qdndi = prm.ParDouble(15)
    m_cal_sdibpi = prm.ParDouble(16)
    m_cal_sdibpt = prm.ParDouble(17)
    m_cal_sdibro = prm.ParDouble(18)
    m_cal_sdilat = prm.ParDouble(19)
    m_cal_uct = prm.ParBoolean(4)
    '
    SegnalaModificaOpzioniCalcolo()
  End Sub
  ''' <summary>
  ''' Inverse of EseguiLetturaValori: it runs the same count checks and then writes every field
  ''' under the index it is read from. Unlike reading, it sends no calculation-change notification.
  ''' </summary>
  Protected Overrides Sub EseguiScritturaValori(prm As PrmParametri, aee As IErrAscoltatoreEsteso)
    ' Controlli rischiesti:
    ' - presenza dei valori.
    If prm.IndiceMax(PrmParametro.TipoParametro.ValDouble) < 20 Then
      aee.Errore("Numero di parametri ""Double"" insufficiente.", LivelloErrore.Normale)
    End If
    If prm.IndiceMax(PrmParametro.TipoParametro.ValRGBColor) < 14 Then
      aee.Errore("Numero di parametri ""Color"" insufficiente.", LivelloErrore.Normale)
    End If
    If prm.IndiceMax(PrmParametro.TipoParametro.ValBoolean) < 4 Then
      aee.Errore("Numero di parametri ""Boolean"" insufficiente.", LivelloErrore.Normale)
    End If
    ' - scrittura dei valori.
    prm.ParColor(0) = m_dis_cgf0
    prm.ParColor(1) = m_dis_cgf1
    prm.ParColor(2) = m_dis_cgp0
    prm.ParColor(3) = m_dis_cgp1
    prm.ParColor(12) = m_dis_czip
    prm.ParColor(15) = m_dis_ctit
    prm.ParColor(4) = m_dis_csti
    prm.ParColor(5) = m_dis_cpqb
    prm.ParColor(6) = m_dis_cpqs
    prm.ParColor(14) = m_dis_cpqt
    prm.ParColor(7) = m_dis_cte0
    prm.ParColor(8) = m_dis_cte1
    prm.ParColor(9) = m_dis_cte2
    prm.ParColor(13) = m_dis_cte3
    prm.ParColor(10) = m_dis_cbod
    prm.ParColor(11) = m_dis_csfd

    prm.ParDouble(1) = m_dis_stst
    prm.ParDouble(2) = m_dis_stcd
    prm.ParDouble(3) = m_dis_stgd
    prm.ParDouble(4) = m_dis_st1dv
    prm.ParDouble(5) = m_dis_st2dv
    prm.ParDouble(6) = m_dis_st1dp
    prm.ParDouble(7) = m_dis_st2dp
    prm.ParDouble(8) = m_dis_st3dp
    prm.ParDouble(9) = m_dis_st4dp
    prm.ParBoolean(0) = m_dis_qndg
    prm.ParBoolean(1) = m_dis_qddg
    prm.ParBoolean(2) = m_dis_ddpp
    prm.ParBoolean(3) = m_dis_ddte

    ' Writes address parameters by index, so their order is irrelevant; only the index attached to
    ' each field must match the reader.
    prm.ParDouble(10) = m_dis_atri
    prm.ParDouble(12) = m_dis_atda
    prm.ParDouble(20) = m_dis_atnd

    prm.ParDouble(11) = m_cal_dzmax
    prm.ParDouble(13) = m_cal_qscit
    prm.ParDouble(14) = m_cal_qdnds
    prm.ParDouble(15) = m_cal_qdndi
    prm.ParDouble(16) = m_cal_sdibpi
    prm.ParDouble(17) = m_cal_sdibpt
    prm.ParDouble(18) = m_cal_sdibro
    prm.ParDouble(19) = m_cal_sdilat
    prm.ParBoolean(4) = m_cal_uct
  End Sub

  Public Overrides Function Clone() As ModOpzioni
    ' MemberwiseClone copies every field declared in this class by value, so changing a colour or
    ' coefficient on the clone leaves the source unchanged.
    Return CType(MemberwiseClone(), ModPortaPalOpzioni)
  End Function
  ' Aggiunge i valori specifici della classe derivata all'elemento XML
  Protected Overrides Sub ConvertiDerivataInXml(
  wrt As Xml.XmlWriter, ns_uri As String, c As ModOpzioni.Campi)
    ' Scrittura dell'elemento Xml
    wrt.WriteStartElement("ModPortaPalOpzioni", ns_uri)

    ' Scrittura degli attributi Xml
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    ' Aggiunta per verione 1.0
    wrt.WriteAttributeString("dis_cgf0", ns_uri, Xml.XmlConvert.ToString(m_dis_cgf0.ToArgb()))
    ' versione is written before every other attribute because ConvertiDerivataDaXml requires it
    ' to be the first one. Colours go out as signed ARGB integers from ToArgb; for example, opaque
    ' white becomes -1.
    wrt.WriteAttributeString("dis_cgf1", ns_uri, Xml.XmlConvert.ToString(m_dis_cgf1.ToArgb()))
    wrt.WriteAttributeString("dis_cgp0", ns_uri, Xml.XmlConvert.ToString(m_dis_cgp0.ToArgb()))
    wrt.WriteAttributeString("dis_cgp1", ns_uri, Xml.XmlConvert.ToString(m_dis_cgp1.ToArgb()))
    wrt.WriteAttributeString("dis_czip", ns_uri, Xml.XmlConvert.ToString(m_dis_czip.ToArgb()))
    wrt.WriteAttributeString("dis_ctit", ns_uri, Xml.XmlConvert.ToString(m_dis_ctit.ToArgb()))
    wrt.WriteAttributeString("dis_csti", ns_uri, Xml.XmlConvert.ToString(m_dis_csti.ToArgb()))
    wrt.WriteAttributeString("dis_cpqb", ns_uri, Xml.XmlConvert.ToString(m_dis_cpqb.ToArgb()))
    wrt.WriteAttributeString("dis_cpqs", ns_uri, Xml.XmlConvert.ToString(m_dis_cpqs.ToArgb()))
    wrt.WriteAttributeString("dis_cpqt", ns_uri, Xml.XmlConvert.ToString(m_dis_cpqt.ToArgb()))

    wrt.WriteAttributeString("dis_cte0", ns_uri, Xml.XmlConvert.ToString(m_dis_cte0.ToArgb()))
    wrt.WriteAttributeString("dis_cte1", ns_uri, Xml.XmlConvert.ToString(m_dis_cte1.ToArgb()))
    wrt.WriteAttributeString("dis_cte2", ns_uri, Xml.XmlConvert.ToString(m_dis_cte2.ToArgb()))
    wrt.WriteAttributeString("dis_cte3", ns_uri, Xml.XmlConvert.ToString(m_dis_cte3.ToArgb()))

    wrt.WriteAttributeString("dis_cbod", ns_uri, Xml.XmlConvert.ToString(m_dis_cbod.ToArgb()))
    wrt.WriteAttributeString("dis_csfd", ns_uri, Xml.XmlConvert.ToString(m_dis_csfd.ToArgb()))
    ' XmlConvert formats numbers and booleans independently of the current culture, so the same
    ' text reads back under any regional settings.
    wrt.WriteAttributeString("dis_stst", ns_uri, Xml.XmlConvert.ToString(m_dis_stst))
    wrt.WriteAttributeString("dis_stcd", ns_uri, Xml.XmlConvert.ToString(m_dis_stcd))
    wrt.WriteAttributeString("dis_stgd", ns_uri, Xml.XmlConvert.ToString(m_dis_stgd))
    wrt.WriteAttributeString("dis_st1dv", ns_uri, Xml.XmlConvert.ToString(m_dis_st1dv))
    wrt.WriteAttributeString("dis_st2dv", ns_uri, Xml.XmlConvert.ToString(m_dis_st2dv))
    wrt.WriteAttributeString("dis_st1dp", ns_uri, Xml.XmlConvert.ToString(m_dis_st1dp))
    wrt.WriteAttributeString("dis_st2dp", ns_uri, Xml.XmlConvert.ToString(m_dis_st2dp))
    wrt.WriteAttributeString("dis_st3dp", ns_uri, Xml.XmlConvert.ToString(m_dis_st3dp))
    wrt.WriteAttributeString("dis_st4dp", ns_uri, Xml.XmlConvert.ToString(m_dis_st4dp))
    wrt.WriteAttributeString("dis_qndg", ns_uri, Xml.XmlConvert.ToString(m_dis_qndg))
    wrt.WriteAttributeString("dis_qddg", ns_uri, Xml.XmlConvert.ToString(m_dis_qddg))
    wrt.WriteAttributeString("dis_ddpp", ns_uri, Xml.XmlConvert.ToString(m_dis_ddpp))
    wrt.WriteAttributeString("dis_ddte", ns_uri, Xml.XmlConvert.ToString(m_dis_ddte))

    wrt.WriteAttributeString("dis_atda", ns_uri, Xml.XmlConvert.ToString(m_dis_atda))
    wrt.WriteAttributeString("dis_atri", ns_uri, Xml.XmlConvert.ToString(m_dis_atri))
    ' The key here is the literal m_dis_atnd, and the reader matches that same literal, so the two
    ' must change together.
    wrt.WriteAttributeString("m_dis_atnd", ns_uri, Xml.XmlConvert.ToString(m_dis_atnd))

    ' m_cal_dzmax is written under the key cal_dzmin, and ConvertiDerivataDaXml reads that same
    ' key back into m_cal_dzmax; renaming either side alone would lose the value on load.
    wrt.WriteAttributeString("cal_dzmin", ns_uri, Xml.XmlConvert.ToString(m_cal_dzmax))
    wrt.WriteAttributeString("cal_qscit", ns_uri, Xml.XmlConvert.ToString(m_cal_qscit))
    wrt.WriteAttributeString("cal_qdnds", ns_uri, Xml.XmlConvert.ToString(m_cal_qdnds))
    wrt.WriteAttributeString("cal_qdndi", ns_uri, Xml.XmlConvert.ToString(m_cal_qdndi))
    wrt.WriteAttributeString("cal_sdibpi", ns_uri, Xml.XmlConvert.ToString(m_cal_sdibpi))
    wrt.WriteAttributeString("cal_sdibpt", ns_uri, Xml.XmlConvert.ToString(m_cal_sdibpt))
    wrt.WriteAttributeString("cal_sdibro", ns_uri, Xml.XmlConvert.ToString(m_cal_sdibro))
    wrt.WriteAttributeString("cal_sdilat", ns_uri, Xml.XmlConvert.ToString(m_cal_sdilat))
    ' After the attributes, c.ConvertiInXml writes the base-class content inside this element, and
    ' the element is then closed.
    wrt.WriteAttributeString("cal_uct", ns_uri, Xml.XmlConvert.ToString(m_cal_uct))

    ' Scrittura della classe base
    c.ConvertiInXml(wrt, ns_uri)

    ' Chiusura dell'elemento xml
    wrt.WriteEndElement()
  End Sub
  ' Legge le variabili specifiche da un elemento xml e
  ' inizializza l'oggetto con quei valori.
  Protected Overrides Sub ConvertiDerivataDaXml(
  rdr As Xml.XmlReader, ns_uri As String, c As ModOpzioni.Campi)
    ' Depth of this element, used below to tell where its children end.
    Dim d As Integer

    ' Controllo stato iniziale
    If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModPortaPalOpzioni" Then _
    Throw New ErrXmlConvNomeElementoException("ModPortaPalOpzioni", rdr.LocalName)

    ' Lettura dei valori di attributo
    If Not rdr.MoveToFirstAttribute OrElse _
    rdr.LocalName <> "versione" Then Throw New _
    ErrXmlConvAttributoMancanteException("ModPortaPalOpzioni", "versione")
    ' Only version 1.0 is accepted. Any other string throws before a single field has changed.
    If rdr.Value <> "1.0" Then Throw New _
    ErrXmlConvVersioneException("ModPortaPalOpzioni", rdr.Value)
    ' Inizializzazione parziale
    m_cal_uct = False
    '
    Do While rdr.MoveToNextAttribute
      ' Attributes are matched by local name, so their namespace prefix does not matter. Unknown
      ' names fall through and are ignored. A missing attribute leaves its field as it was, such
      ' as the constructor defaults, except m_cal_uct, which was just reset to False.
      Select Case rdr.LocalName
        'Aggiunta per la versione 1.0
        Case "dis_cgf0" : m_dis_cgf0 = Color.FromArgb(Xml.XmlConvert.ToInt32(rdr.Value))
        ' Colours are rebuilt with Color.FromArgb from the stored Int32 and carry no known-colour
        ' name, which is why Equals compares ToArgb values.
        Case "dis_cgf1" : m_dis_cgf1 = Color.FromArgb(Xml.XmlConvert.ToInt32(rdr.Value))
        Case "dis_cgp0" : m_dis_cgp0 = Color.FromArgb(Xml.XmlConvert.ToInt32(rdr.Value))
        Case "dis_cgp1" : m_dis_cgp1 = Color.FromArgb(Xml.XmlConvert.ToInt32(rdr.Value))
        Case "dis_czip" : m_dis_czip = Color.FromArgb(Xml.XmlConvert.ToInt32(rdr.Value))
        Case "dis_ctit" : m_dis_ctit = Color.FromArgb(Xml.XmlConvert.ToInt32(rdr.Value))
        Case "dis_csti" : m_dis_csti = Color.FromArgb(Xml.XmlConvert.ToInt32(rdr.Value))
        Case "dis_cpqb" : m_dis_cpqb = Color.FromArgb(Xml.XmlConvert.ToInt32(rdr.Value))
        Case "dis_cpqs" : m_dis_cpqs = Color.FromArgb(Xml.XmlConvert.ToInt32(rdr.Value))
        Case "dis_cpqt" : m_dis_cpqt = Color.FromArgb(Xml.XmlConvert.ToInt32(rdr.Value))

        Case "dis_cte0" : m_dis_cte0 = Color.FromArgb(Xml.XmlConvert.ToInt32(rdr.Value))
        Case "dis_cte1" : m_dis_cte1 = Color.FromArgb(Xml.XmlConvert.ToInt32(rdr.Value))
        Case "dis_cte2" : m_dis_cte2 = Color.FromArgb(Xml.XmlConvert.ToInt32(rdr.Value))
        Case "dis_cte3" : m_dis_cte3 = Color.FromArgb(Xml.XmlConvert.ToInt32(rdr.Value))

        Case "dis_cbod" : m_dis_cbod = Color.FromArgb(Xml.XmlConvert.ToInt32(rdr.Value))
        Case "dis_csfd" : m_dis_csfd = Color.FromArgb(Xml.XmlConvert.ToInt32(rdr.Value))
        Case "dis_stst" : m_dis_stst = Xml.XmlConvert.ToSingle(rdr.Value)
        Case "dis_stcd" : m_dis_stcd = Xml.XmlConvert.ToSingle(rdr.Value)
        Case "dis_stgd" : m_dis_stgd = Xml.XmlConvert.ToSingle(rdr.Value)
        Case "dis_st1dv" : m_dis_st1dv = Xml.XmlConvert.ToSingle(rdr.Value)
        Case "dis_st2dv" : m_dis_st2dv = Xml.XmlConvert.ToSingle(rdr.Value)
        Case "dis_st1dp" : m_dis_st1dp = Xml.XmlConvert.ToSingle(rdr.Value)
        Case "dis_st2dp" : m_dis_st2dp = Xml.XmlConvert.ToSingle(rdr.Value)
        Case "dis_st3dp" : m_dis_st3dp = Xml.XmlConvert.ToSingle(rdr.Value)
        Case "dis_st4dp" : m_dis_st4dp = Xml.XmlConvert.ToSingle(rdr.Value)
        Case "dis_qndg" : m_dis_qndg = Xml.XmlConvert.ToBoolean(rdr.Value)
        Case "dis_qddg" : m_dis_qddg = Xml.XmlConvert.ToBoolean(rdr.Value)
        Case "dis_ddpp" : m_dis_ddpp = Xml.XmlConvert.ToBoolean(rdr.Value)
        Case "dis_ddte" : m_dis_ddte = Xml.XmlConvert.ToBoolean(rdr.Value)

        Case "dis_atda" : m_dis_atda = Xml.XmlConvert.ToSingle(rdr.Value)
        Case "dis_atri" : m_dis_atri = Xml.XmlConvert.ToSingle(rdr.Value)
        Case "m_dis_atnd" : m_dis_atnd = Xml.XmlConvert.ToSingle(rdr.Value)

        ' The key cal_dzmin loads m_cal_dzmax, matching the writer.
        Case "cal_dzmin" : m_cal_dzmax = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "cal_qscit" : m_cal_qscit = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "cal_qdnds" : m_cal_qdnds = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "cal_qdndi" : m_cal_qdndi = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "cal_sdibpi" : m_cal_sdibpi = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "cal_sdibpt" : m_cal_sdibpt = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "cal_sdibro" : m_cal_sdibro = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "cal_sdilat" : m_cal_sdilat = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "cal_uct" : m_cal_uct = Xml.XmlConvert.ToBoolean(rdr.Value)
      End Select
    Loop
    ' Moves the reader from its last attribute back to the element node, so that Depth and Read
    ' below start from the element.
    rdr.MoveToElement()

    ' Lettura della classe base
    d = rdr.Depth
    ' For an empty or self-closing element the next node is at depth d or less, so there is no
    ' base-class content and the method returns.
    rdr.Read()
    If rdr.Depth <= d Then Return

    ' Skips non-element nodes such as whitespace until the first child element, hands it to
    ' c.ConvertiDaXml, and then lets XmlEsciDaElemento move past this element using depth d. Only
    ' that first child element reaches the base fields.
    Do While rdr.Depth > d
      ' Cerca elementi XML corrispondenti ai campi base
      If rdr.NodeType = Xml.XmlNodeType.Element Then
        c.ConvertiDaXml(rdr, ns_uri)
        XmlConv.XmlEsciDaElemento(rdr, d)
        Exit Do
      End If

      rdr.Read()
    Loop
  End Sub
  ' Oggetto di uguaglianza dell'oggetto derivato
  Public Overrides Function Equals(obj As Object) As Boolean
    ' Base equality is checked first, then the type, then every field of this class.
    Dim p As ModPortaPalOpzioni

    ' Controllo uguaglianza della classe base
    If Not MyBase.Equals(obj) Then Return False

    ' Controlli di base
    If obj Is Nothing Then Return False
    ' The class is NotInheritable, so this TypeOf test matches only this exact type.
    If Not (TypeOf obj Is ModPortaPalOpzioni) Then Return False
    p = CType(obj, ModPortaPalOpzioni)

    ' Controlli proprietà
    If m_dis_cgf0.ToArgb <> p.m_dis_cgf0.ToArgb Then Return False
    ' Comparing ToArgb instead of using Color equality lets a named colour such as Color.Green
    ' equal the same ARGB value loaded from XML, which carries no name.
    If m_dis_cgf1.ToArgb <> p.m_dis_cgf1.ToArgb Then Return False
    If m_dis_cgp0.ToArgb <> p.m_dis_cgp0.ToArgb Then Return False
    If m_dis_cgp1.ToArgb <> p.m_dis_cgp1.ToArgb Then Return False
    If m_dis_czip.ToArgb <> p.m_dis_czip.ToArgb Then Return False
    If m_dis_ctit.ToArgb <> p.m_dis_ctit.ToArgb Then Return False
    If m_dis_csti.ToArgb <> p.m_dis_csti.ToArgb Then Return False
    If m_dis_cpqb.ToArgb <> p.m_dis_cpqb.ToArgb Then Return False
    If m_dis_cpqs.ToArgb <> p.m_dis_cpqs.ToArgb Then Return False
    If m_dis_cpqt.ToArgb <> p.m_dis_cpqt.ToArgb Then Return False

    If m_dis_cte0.ToArgb <> p.m_dis_cte0.ToArgb Then Return False
    If m_dis_cte1.ToArgb <> p.m_dis_cte1.ToArgb Then Return False
    If m_dis_cte2.ToArgb <> p.m_dis_cte2.ToArgb Then Return False
    If m_dis_cte3.ToArgb <> p.m_dis_cte3.ToArgb Then Return False

    If m_dis_cbod.ToArgb <> p.m_dis_cbod.ToArgb Then Return False
    If m_dis_csfd.ToArgb <> p.m_dis_csfd.ToArgb Then Return False
    ' Singles and Doubles are compared exactly, with no tolerance.
    If m_dis_stst <> p.m_dis_stst Then Return False
    If m_dis_stcd <> p.m_dis_stcd Then Return False
    If m_dis_stgd <> p.m_dis_stgd Then Return False
    If m_dis_st1dv <> p.m_dis_st1dv Then Return False
    If m_dis_st2dv <> p.m_dis_st2dv Then Return False
    If m_dis_st1dp <> p.m_dis_st1dp Then Return False
    If m_dis_st2dp <> p.m_dis_st2dp Then Return False
    If m_dis_st3dp <> p.m_dis_st3dp Then Return False
    If m_dis_st4dp <> p.m_dis_st4dp Then Return False
    If m_dis_qndg <> p.m_dis_qndg Then Return False
    If m_dis_qddg <> p.m_dis_qddg Then Return False
    If m_dis_ddpp <> p.m_dis_ddpp Then Return False
    If m_dis_ddte <> p.m_dis_ddte Then Return False

    If m_dis_atda <> p.m_dis_atda Then Return False
    If m_dis_atri <> p.m_dis_atri Then Return False
    If m_dis_atnd <> p.m_dis_atnd Then Return False

    ' All nine calculation fields take part, the same set that is written to XML and to the
    ' parameter tree.
    If m_cal_dzmax <> p.m_cal_dzmax Then Return False
    If m_cal_qscit <> p.m_cal_qscit Then Return False
    If m_cal_qdnds <> p.m_cal_qdnds Then Return False
    If m_cal_qdndi <> p.m_cal_qdndi Then Return False
    If m_cal_sdibpi <> p.m_cal_sdibpi Then Return False
    If m_cal_sdibpt <> p.m_cal_sdibpt Then Return False
    If m_cal_sdibro <> p.m_cal_sdibro Then Return False
    If m_cal_sdilat <> p.m_cal_sdilat Then Return False
    If m_cal_uct <> p.m_cal_uct Then Return False
    '
    Return True
  End Function

#End Region

End Class
