' Holds the drawing options of the CedoGran module: six colours for soil types and the water-table
' gradient, and thirteen Single coefficients for line widths, hatch scale and text heights. The
' same values travel three ways. The first is a PrmParametri tree, built by CreaParametriDefault
' and read or written by index in EseguiLetturaValori and EseguiScritturaValori. The second is an
' XML element with one attribute per field and the Campi content nested inside. The third is Clone
' and Equals. ReimpostaValori, called from the constructor, supplies the defaults that
' CreaParametriDefault also declares, and EseguiControllo rejects any coefficient that is not
' strictly positive.
Imports System.Xml
Imports System
Imports System.Drawing

''' <summary>
''' Classe contenente le impostazioni relative al modulo CedoGran.
''' </summary>
<Serializable()> _
Public NotInheritable Class ModCedoGranOpzioni
    Inherits ModOpzioni
    '
    ' Parametri del Modulo "ModCedoGran.MParDisegno"
    '
    ' Terreni:
    Private m_dis_cte0 As Color
    ''' <summary>
    ''' Index mapping for the soil colours: m_dis_cte0..m_dis_cte3 are stored at ParColor indices 4,
    ''' 5, 6 and 7 in both EseguiLetturaValori and EseguiScritturaValori.
    ''' </summary>
    Private m_dis_cte1 As Color
    Private m_dis_cte2 As Color
    Private m_dis_cte3 As Color
    '
    ' Falda:
    Private m_dis_cgf0 As Color
    ''' <summary>
    ''' The two water-table colours sit at ParColor indices 2 and 3. Their defaults carry alpha 120
    ''' and 80, so both are partly transparent.
    ''' </summary>
    Private m_dis_cgf1 As Color
    '
    ' Altro (regolaCalcoloSpessoreTrattoStrati)
    Private m_dis_stst As Single
    '
    ' Fondazione (normMFond.MRetinoFondazioneSpessoriTratti, MRetinoFondazione)
    Private m_dis_spfo As Single
    '
    ' Diagrammi (normMParametriDisegno.MRegolaCalcoloSpessoriTrattoConturi)
    Private m_dis_stcd As Single
    ''' <summary>
    ''' Each diagram coefficient must stay above zero, or EseguiControllo reports it. Their
    ''' ParDouble indices are 2, 3, 4, 5, 6, 10 and 11, in the order declared here.
    ''' </summary>
    Private m_dis_stgd As Single
    Private m_dis_st1d As Single
    Private m_dis_st2d As Single
    Private m_dis_dtrd As Single
    Private m_dis_at1d As Single
    Private m_dis_at2d As Single
    '
    ' Testi:
    Private m_dis_atqu As Single 'normMParametriDisegno.MParametriQuote
    Private m_dis_atrf As Single 'normMParametriDisegno.MParametriRiferimenti
    Private m_dis_atri As Single '(normMParametriDisegno.MParametriRisultati)

    ' metodo per la creazione dei parametri di default
    Public Shared Function CreaParametriDefault() As PrmParametri
        ' Builds one branch, "Disegno", with five folders. The integer passed first to each
        ' AggiungiPar call is the index that EseguiLetturaValori and EseguiScritturaValori use, so
        ' changing one here means changing both of those methods. Colours use indices 2–7 and
        ' doubles 1–12, scattered across the folders rather than in order.
        Dim prm_par As New PrmParametri("Opzioni CedoGran")

        ' Ramo rel.DisegnoCedo
        Dim prm_ram_disegno_cedo As PrmParRamo = prm_par.AggiungiRamo("Disegno")
        Dim prm_car As PrmParCartella

        ' Terreno
        prm_car = prm_ram_disegno_cedo.AggiungiCartella("Terreno")
        ' The Color defaults here come from AppColoriStandard, the same sources ReimpostaValori
        ' uses, so a fresh tree and a fresh instance agree.
        prm_car.AggiungiParColor(4, "Colore per terreni non coesivi.", AppColoriStandard.ColoreTerrenoNonCoesivo)
        prm_car.AggiungiParColor(5, "Colore per terreni coesivi.", AppColoriStandard.ColoreTerrenoCoesivo)
        prm_car.AggiungiParColor(6, "Colore per rocce.", AppColoriStandard.ColoreRoccia)
        prm_car.AggiungiParColor(7, "Colore per terreni organici o altro.", AppColoriStandard.ColoreTerrenoOrganico)
        ' These ARGB defaults must match the literals in ReimpostaValori. For example, (120, 0, 0,
        ' 200) gives an ARGB integer of 120·2^24 + 200 = 2013266120.
        prm_car.AggiungiParColor(2, "Colore 1 gradiente falda.", Color.FromArgb(120, 0, 0, 200))
        prm_car.AggiungiParColor(3, "Colore 2 gradiente falda.", Color.FromArgb(80, 0, 255, 255))
        ' Double index 12 belongs to m_dis_stst even though it is listed in the Terreno folder.
        ' The fourth argument, 0.01, is the same default as in ReimpostaValori.
        prm_car.AggiungiParDoubleConvalidaMin(12, "Coefficiente per spessore tratto strati.", UMis.Dimensione.Nessuna, 0.01, 0)
        'Fondazione
        prm_car = prm_ram_disegno_cedo.AggiungiCartella("Fondazione")
        ' Double index 1 maps to m_dis_spfo, the fondazione hatch scale, with default 0.1.
        prm_car.AggiungiParDoubleConvalidaMin(1, "Scala retinatura.", UMis.Dimensione.Nessuna, 0.1, 0)
        'Diagrammi
        prm_car = prm_ram_disegno_cedo.AggiungiCartella("Diagrammi")
        prm_car.AggiungiParDoubleConvalidaMin(2, "Coefficiente per spessore tratto contorno.", UMis.Dimensione.Nessuna, 0.15, 0)
        prm_car.AggiungiParDoubleConvalidaMin(3, "Coefficiente per spessore tratto griglia.", UMis.Dimensione.Nessuna, 0.08, 0)
        prm_car.AggiungiParDoubleConvalidaMin(4, "Coefficiente per spessore tratto stile 1.", UMis.Dimensione.Nessuna, 0.2, 0)
        prm_car.AggiungiParDoubleConvalidaMin(5, "Coefficiente per spessore tratto stile 2.", UMis.Dimensione.Nessuna, 0.25, 0)
        prm_car.AggiungiParDoubleConvalidaMin(6, "Coefficiente per dimensione tratteggi.", UMis.Dimensione.Nessuna, 0.4, 0)
        prm_car.AggiungiParDoubleConvalidaMin(10, "Coefficiente per altezza testi 1.", UMis.Dimensione.Nessuna, 1, 0)
        prm_car.AggiungiParDoubleConvalidaMin(11, "Coefficiente per altezza testi 2.", UMis.Dimensione.Nessuna, 0.5, 0)
        ' Riferimenti
        prm_car = prm_ram_disegno_cedo.AggiungiCartella("Riferimenti")
        ' Index 7 is read into m_dis_atrf (riferimenti) and index 8 into m_dis_atqu (quote).
        ' Fields and XML list quote first, so take care not to swap these two when editing.
        prm_car.AggiungiParDoubleConvalidaMin(7, "Coefficiente per altezza testi riferimenti.", UMis.Dimensione.Nessuna, 2, 0)
        prm_car.AggiungiParDoubleConvalidaMin(8, "Coefficiente per altezza testi quote.", UMis.Dimensione.Nessuna, 2, 0)
        ' Risultati
        prm_car = prm_ram_disegno_cedo.AggiungiCartella("Risultati")
        prm_car.AggiungiParDoubleConvalidaMin(9, "Coefficiente per altezza testi risultati.", UMis.Dimensione.Nessuna, 6, 0)

        ' The caller receives a tree filled with defaults; this class's fields are not touched
        ' here.
        Return prm_par
    End Function

    Friend Sub New()
        ' A new instance starts with the defaults, so any attribute missing later from XML keeps
        ' these values. The class is NotInheritable, so the overridable call cannot reach a
        ' derived override.
        ReimpostaValori()
    End Sub

    ' Disegno del terreno: colore terreno non coesivo
    Public Property DisTerCol0() As Color
        Get
            Return m_dis_cte0
        End Get
        Set(ByVal value As Color)
            ' Setters store any value, including zero or negatives. Such values are flagged only
            ' when EseguiControllo runs.
            m_dis_cte0 = value
        End Set
    End Property

    ' Disegno del terreno: colore terreno coesivo
    Public Property DisTerCol1() As Color
        Get
            Return m_dis_cte1
        End Get
        Set(ByVal value As Color)
            m_dis_cte1 = value
        End Set
    End Property

    ' Disegno della roccia: colore
    Public Property DisTerCol2() As Color
        Get
            Return m_dis_cte2
        End Get
        Set(ByVal value As Color)
            m_dis_cte2 = value
        End Set
    End Property

    ' Disegno del terreno organico o altro: colore
    Public Property DisTerCol3() As Color
        Get
            Return m_dis_cte3
        End Get
        Set(ByVal value As Color)
            m_dis_cte3 = value
        End Set
    End Property

    ' Disegno della falda acquifera: colore 0
    Public Property DisFalGrad0() As Color
        Get
            Return m_dis_cgf0
        End Get
        Set(ByVal value As Color)
            m_dis_cgf0 = value
        End Set
    End Property

    ' Disegno della falda acquifera: colore 1
    Public Property DisFalGrad1() As Color
        Get
            Return m_dis_cgf1
        End Get
        Set(ByVal value As Color)
            m_dis_cgf1 = value
        End Set
    End Property

    ' Altro: coefficiente per lo spessore del tratto degli strati
    Public Property DisStrSpeTra() As Single
        Get
            Return m_dis_stst
        End Get
        Set(ByVal value As Single)
            ' The coefficient stored here is written to and read from ParDouble(12).
            m_dis_stst = value
        End Set
    End Property

    ' Disegno della fondazione: scala del retino
    Public Property DisScaPiaFond() As Single
        Get
            Return m_dis_spfo
        End Get
        Set(ByVal value As Single)
            ' This value is written to and read from ParDouble(1), and must be greater than zero
            ' to pass EseguiControllo.
            m_dis_spfo = value
        End Set
    End Property

    ' Disegno dei diagrammi: spessore dei tratti dei contorni
    Public Property DisDiaSpeCon() As Single
        Get
            Return m_dis_stcd
        End Get
        Set(ByVal value As Single)
            m_dis_stcd = value
        End Set
    End Property

    ' Disegno dei diagrammi: spessore dei tratti delle griglie
    Public Property DisDiaSpeGri() As Single
        Get
            Return m_dis_stgd
        End Get
        Set(ByVal value As Single)
            m_dis_stgd = value
        End Set
    End Property

    ' Disegno dei diagrammi: spessore dei tratti di stile 1
    Public Property DisDiaSpeSt1() As Single
        Get
            Return m_dis_st1d
        End Get
        Set(ByVal value As Single)
            m_dis_st1d = value
        End Set
    End Property

    ' Disegno dei diagrammi: spessore dei tratti di stile 2
    Public Property DisDiaSpeSt2() As Single
        Get
            Return m_dis_st2d
        End Get
        Set(ByVal value As Single)
            m_dis_st2d = value
        End Set
    End Property

    ' Disegno dei diagrammi: dimensione dei tratteggi
    Public Property DisDiaDimTra() As Single
        Get
            Return m_dis_dtrd
        End Get
        Set(ByVal value As Single)
            m_dis_dtrd = value
        End Set
    End Property

    ' Disegno dei diagrammi: altezza dei testi 1
    Public Property DisDiaAltTs1() As Single
        Get
            Return m_dis_at1d
        End Get
        Set(ByVal value As Single)
            m_dis_at1d = value
        End Set
    End Property

    ' Disegno dei diagrammi: altezza dei testi 2
    Public Property DisDiaAltTs2() As Single
        Get
            Return m_dis_at2d
        End Get
        Set(ByVal value As Single)
            m_dis_at2d = value
        End Set
    End Property

    ' Disegno dell'altezza testi delle quote
    Public Property DisAltTesQuo() As Single
        Get
            Return m_dis_atqu
        End Get
        Set(ByVal value As Single)
            ' This value is mapped to ParDouble(8), while the riferimenti text height below uses
            ' ParDouble(7).
            m_dis_atqu = value
        End Set
    End Property

    ' Disegno dell'altezza testi dei riferimenti
    Public Property DisAltTesRif() As Single
        Get
            Return m_dis_atrf
        End Get
        Set(ByVal value As Single)
            m_dis_atrf = value
        End Set
    End Property

    ' Disegno dell'altezza testi dei risultati
    Public Property DisAltTesRis() As Single
        Get
            Return m_dis_atri
        End Get
        Set(ByVal value As Single)
            m_dis_atri = value
        End Set
    End Property

    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' With a prefix "p" the result is "p:ModCedoGranOpzioni". With Nothing or "" it is the
        ' bare local name, which is the name ConvertiDerivataInXml writes and
        ' ConvertiDerivataDaXml checks.
        If (String.IsNullOrEmpty(ns_prefix)) Then
            Return "ModCedoGranOpzioni"
        Else
            Return ns_prefix + ":ModCedoGranOpzioni"
        End If
    End Function

    Protected Overrides Sub EseguiControllo(ByVal aee As IErrAscoltatoreEsteso)
        ' Each of the thirteen Single fields is checked independently with no early exit, so
        ' several bad values yield several reports. Zero counts as invalid because the test is <=
        ' 0. The colours are not checked.
        If (m_dis_stst <= 0) Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore tratto strati non valido.", _
                                           m_dis_stst, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
        End If
        ' Fondazione
        If (m_dis_spfo <= 0) Then
            aee.ErroreNumeroOltreLimiteInf("Scala piastrella retino fondazione non valida.", _
                                           m_dis_spfo, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
        End If
        ' Diagrammi
        If (m_dis_stcd <= 0) Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore tratto contorno diagrammi non valido.", _
                                           m_dis_stcd, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
        End If
        If (m_dis_stgd <= 0) Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore tratto griglia diagrammi non valido.", _
                                           m_dis_stgd, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
        End If
        If (m_dis_st1d <= 0) Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore tratto stile 1 diagrammi non valido.", _
                                           m_dis_st1d, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
        End If
        If (m_dis_st2d <= 0) Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore tratto stile 2 diagrammi non valido.", _
                                           m_dis_st2d, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
        End If
        If (m_dis_dtrd <= 0) Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per dimensione tratteggi diagrammi non valida.", _
                                           m_dis_dtrd, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
        End If
        If (m_dis_at1d <= 0) Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza 1 testi diagrammi non valida.", _
                                           m_dis_at1d, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
        End If
        If (m_dis_at2d <= 0) Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza 2 testi diagrammi non valida.", _
                                           m_dis_at2d, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
        End If
        If (m_dis_atqu <= 0) Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi quote non valida.", _
                                           m_dis_atqu, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
        End If
        If (m_dis_atrf <= 0) Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi riferimenti non valida.", _
                                           m_dis_atrf, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
        End If
        If (m_dis_atri <= 0) Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi risultati non valida.", _
                                           m_dis_atri, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
        End If
    End Sub

    ''' <summary>
    ''' Reimposta ai valori di default tutti i parametri.
    ''' </summary>
    Public Overrides Sub ReimpostaValori()
        'ModCedoGran.MParDisegno
        ' Disegno: terreno
        m_dis_cte0 = AppColoriStandard.ColoreTerrenoNonCoesivo
        m_dis_cte1 = AppColoriStandard.ColoreTerrenoCoesivo
        m_dis_cte2 = AppColoriStandard.ColoreRoccia
        m_dis_cte3 = AppColoriStandard.ColoreTerrenoOrganico
        ' Disegno: falda acquifera
        m_dis_cgf0 = Color.FromArgb(120, 0, 0, 200)
        m_dis_cgf1 = Color.FromArgb(80, 0, 255, 255)
        ' Altro
        m_dis_stst = 0.01
        ' Disegno della fondazione
        m_dis_spfo = 0.1
        ' Disegno dei diagrammi
        m_dis_stcd = 0.15
        m_dis_stgd = 0.08
        m_dis_st1d = 0.2
        m_dis_st2d = 0.25
        m_dis_dtrd = 0.4
        m_dis_at1d = 1
        m_dis_at2d = 0.5
        ' Disegno dei testi (quote)
        m_dis_atqu = 2
        ' Disegno dei testi (riferimenti)
        m_dis_atrf = 2
        ' Disegno dei testi (risultati)
        m_dis_atri = 6
    End Sub

    Protected Overrides Sub EseguiLetturaValori(ByVal prm As PrmParametri, ByVal aee As IErrAscoltatoreEsteso)
        ' Before any index is read, the highest index present for doubles and colours is compared
        ' with fixed thresholds (11 and 3), and a shortfall is reported through aee.
        If (prm.IndiceMax(PrmParametro.TipoParametro.ValDouble) < 11) Then
            aee.Errore("Numero di parametri ""Double"" insufficiente.", Err.LivelloErrore.Normale)
        End If
        If (prm.IndiceMax(PrmParametro.TipoParametro.ValRGBColor) < 3) Then
            aee.Errore("Numero di parametri ""Color"" insufficiente.", Err.LivelloErrore.Normale)
        End If
        ' Disegno della stratigrafia
        ' terreno
        m_dis_cte0 = prm.ParColor(4)
        m_dis_cte1 = prm.ParColor(5)
        m_dis_cte2 = prm.ParColor(6)
        m_dis_cte3 = prm.ParColor(7)
        ' falda
        m_dis_cgf0 = prm.ParColor(2)
        m_dis_cgf1 = prm.ParColor(3)

        ' CSng narrows the stored Double to Single. For example, 0.1 becomes the nearest Single,
        ' and writing it back later widens it to about 0.100000001490116 rather than exactly 0.1.
        m_dis_stst = CSng(prm.ParDouble(12))

        ' Disegno della fondazione
        m_dis_spfo = CSng(prm.ParDouble(1))

        ' Disegno dei diagrammi
        m_dis_stcd = CSng(prm.ParDouble(2))
        m_dis_stgd = CSng(prm.ParDouble(3))
        m_dis_st1d = CSng(prm.ParDouble(4))
        m_dis_st2d = CSng(prm.ParDouble(5))
        m_dis_dtrd = CSng(prm.ParDouble(6))
        m_dis_at1d = CSng(prm.ParDouble(10))
        m_dis_at2d = CSng(prm.ParDouble(11))
        ' Disegno dei testi
        m_dis_atrf = CSng(prm.ParDouble(7))
        m_dis_atqu = CSng(prm.ParDouble(8))
        m_dis_atri = CSng(prm.ParDouble(9))
    End Sub

    ''' <summary>
    ''' This mirrors EseguiLetturaValori with the same indices and the same threshold checks. Any
    ''' index change must be made in both methods and in CreaParametriDefault.
    ''' </summary>
    Protected Overrides Sub EseguiScritturaValori(ByVal prm As PrmParametri, ByVal aee As IErrAscoltatoreEsteso)
        If (prm.IndiceMax(PrmParametro.TipoParametro.ValDouble) < 11) Then
            aee.Errore("Numero di parametri ""Double"" insufficiente.", Err.LivelloErrore.Normale)
        End If
        If (prm.IndiceMax(PrmParametro.TipoParametro.ValRGBColor) < 3) Then
            aee.Errore("Numero di parametri ""Color"" insufficiente.", Err.LivelloErrore.Normale)
        End If
        ' Disegno della stratigrafia
        ' terreno
        prm.ParColor(4) = m_dis_cte0
        prm.ParColor(5) = m_dis_cte1
        prm.ParColor(6) = m_dis_cte2
        prm.ParColor(7) = m_dis_cte3
        ' falda
        prm.ParColor(2) = m_dis_cgf0
        prm.ParColor(3) = m_dis_cgf1

        ' The Single is widened to Double here, so the stored value is the Single's exact binary
        ' value, not the decimal literal of the default.
        prm.ParDouble(12) = m_dis_stst

        ' Disegno della fondazione
        prm.ParDouble(1) = m_dis_spfo

        ' Disegno dei diagrammi
        prm.ParDouble(2) = m_dis_stcd
        prm.ParDouble(3) = m_dis_stgd
        prm.ParDouble(4) = m_dis_st1d
        prm.ParDouble(5) = m_dis_st2d
        prm.ParDouble(6) = m_dis_dtrd
        prm.ParDouble(10) = m_dis_at1d
        prm.ParDouble(11) = m_dis_at2d
        ' Disegno dei testi
        prm.ParDouble(7) = m_dis_atrf
        prm.ParDouble(8) = m_dis_atqu
        prm.ParDouble(9) = m_dis_atri
    End Sub

    Public Overrides Function Clone() As ModOpzioni
        ' MemberwiseClone copies the fields shallowly. Every field declared in this class is a
        ' value type (Color is a structure, the rest are Single), so the clone does not share them
        ' with the original.
        Return CType(MemberwiseClone(), ModCedoGranOpzioni)
    End Function

    Protected Overrides Sub ConvertiDerivataInXml(wrt As XmlWriter, ByVal ns_uri As String, ByVal c As Campi)
        ' The element is written without a prefix argument. The local name must stay identical to
        ' the one ConvertiDerivataDaXml checks.
        wrt.WriteStartElement("ModCedoGranOpzioni", ns_uri)
        ' "versione" is written first on purpose, because the reader requires it as the very first
        ' attribute and rejects any value other than "1.0".
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' Disegno della stratigrafia
        wrt.WriteAttributeString("dis_cte0", ns_uri, XmlConvert.ToString(m_dis_cte0.ToArgb))
        wrt.WriteAttributeString("dis_cte1", ns_uri, XmlConvert.ToString(m_dis_cte1.ToArgb))
        wrt.WriteAttributeString("dis_cte2", ns_uri, XmlConvert.ToString(m_dis_cte2.ToArgb))
        wrt.WriteAttributeString("dis_cte3", ns_uri, XmlConvert.ToString(m_dis_cte3.ToArgb))
        wrt.WriteAttributeString("dis_cgf0", ns_uri, XmlConvert.ToString(m_dis_cgf0.ToArgb))
        wrt.WriteAttributeString("dis_cgf1", ns_uri, XmlConvert.ToString(m_dis_cgf1.ToArgb))

        ' XmlConvert formats independently of the current culture, so the decimal separator is
        ' always a point, matching XmlConvert.ToSingle on read.
        wrt.WriteAttributeString("dis_stst", ns_uri, XmlConvert.ToString(m_dis_stst))

        ' Disegno della fondazione
        wrt.WriteAttributeString("dis_spfo", ns_uri, XmlConvert.ToString(m_dis_spfo))

        ' Disegno dei diagrammi
        wrt.WriteAttributeString("dis_stcd", ns_uri, XmlConvert.ToString(m_dis_stcd))
        wrt.WriteAttributeString("dis_stgd", ns_uri, XmlConvert.ToString(m_dis_stgd))
        wrt.WriteAttributeString("dis_st1d", ns_uri, XmlConvert.ToString(m_dis_st1d))
        wrt.WriteAttributeString("dis_st2d", ns_uri, XmlConvert.ToString(m_dis_st2d))
        wrt.WriteAttributeString("dis_dtrd", ns_uri, XmlConvert.ToString(m_dis_dtrd))
        wrt.WriteAttributeString("dis_at1d", ns_uri, XmlConvert.ToString(m_dis_at1d))
        wrt.WriteAttributeString("dis_at2d", ns_uri, XmlConvert.ToString(m_dis_at2d))
        ' Disegno dei testi
        wrt.WriteAttributeString("dis_atqu", ns_uri, XmlConvert.ToString(m_dis_atqu))
        wrt.WriteAttributeString("dis_atrf", ns_uri, XmlConvert.ToString(m_dis_atrf))
        wrt.WriteAttributeString("dis_atri", ns_uri, XmlConvert.ToString(m_dis_atri))

        ' The Campi content goes inside this element after all attributes, because attributes
        ' cannot be written once child content has started.
        c.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub

    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String, ByVal c As Campi)
        ' The reader must already be on the start tag of this element. Only the local name is
        ' compared, so any namespace prefix is accepted.
        If (rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModCedoGranOpzioni") Then
            Throw New ErrXmlConvNomeElementoException("ModCedoGranOpzioni", rdr.LocalName)
        End If
        Dim lv As Integer

        ' MoveToFirstAttribute both tests that attributes exist and positions the reader, so
        ' "versione" must come first in document order, not merely be present.
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            ' Errore: attributo mancante.
            Throw New ErrXmlConvAttributoMancanteException("ModCedoGranOpzioni", "versione")
        ElseIf rdr.Value <> "1.0" Then
            ' Errore: attributo non corretto.
            Throw New ErrXmlConvVersioneException("ModCedoGranOpzioni", rdr.Value)
        Else
            ' The Do loop starts on the "versione" attribute itself, which matches no Case and is
            ' skipped. Unknown attributes are ignored, and absent ones leave the current field
            ' values as they were. Attributes are matched by local name only, ignoring their
            ' namespace.
            Do
                Select Case rdr.LocalName
                    ' A malformed or out-of-range integer makes XmlConvert.ToInt32 throw. No
                    ' partial-read recovery exists here, so fields already assigned keep their new
                    ' values.
                    Case "dis_cte0" : m_dis_cte0 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                    Case "dis_cte1" : m_dis_cte1 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                    Case "dis_cte2" : m_dis_cte2 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                    Case "dis_cte3" : m_dis_cte3 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                    Case "dis_cgf0" : m_dis_cgf0 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                    Case "dis_cgf1" : m_dis_cgf1 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))

                    Case "dis_stst" : m_dis_stst = XmlConvert.ToSingle(rdr.Value)
                        ' Disegno della fondazione
                    Case "dis_spfo" : m_dis_spfo = XmlConvert.ToSingle(rdr.Value)
                        ' Disegno dei diagrammi
                    Case "dis_stcd" : m_dis_stcd = XmlConvert.ToSingle(rdr.Value)
                    Case "dis_stgd" : m_dis_stgd = XmlConvert.ToSingle(rdr.Value)
                    Case "dis_st1d" : m_dis_st1d = XmlConvert.ToSingle(rdr.Value)
                    Case "dis_st2d" : m_dis_st2d = XmlConvert.ToSingle(rdr.Value)
                    Case "dis_dtrd" : m_dis_dtrd = XmlConvert.ToSingle(rdr.Value)
                    Case "dis_at1d" : m_dis_at1d = XmlConvert.ToSingle(rdr.Value)
                    Case "dis_at2d" : m_dis_at2d = XmlConvert.ToSingle(rdr.Value)
                        ' Disegno dei testi
                    Case "dis_atqu" : m_dis_atqu = XmlConvert.ToSingle(rdr.Value)
                    Case "dis_atrf" : m_dis_atrf = XmlConvert.ToSingle(rdr.Value)
                    Case "dis_atri" : m_dis_atri = XmlConvert.ToSingle(rdr.Value)
                End Select
            Loop While rdr.MoveToNextAttribute
        End If

        ' MoveToElement returns from the attributes to the start tag, so the depth recorded in lv
        ' is the element's own depth.
        rdr.MoveToElement()
        lv = rdr.Depth
        rdr.Read()
        ' For a self-closing element, Read moves straight to a node at depth lv or shallower, so
        ' there is no child content and nothing further is read.
        If rdr.Depth <= lv Then
            Exit Sub
        End If

        ' Non-element nodes such as whitespace or comments are skipped until the first child
        ' element. Only that element is handed to Campi, then XmlEsciDaElemento is called with lv.
        While True
            If rdr.NodeType = XmlNodeType.Element Then
                c.ConvertiDaXml(rdr, ns_uri)
                XmlConv.XmlEsciDaElemento(rdr, lv)
                Exit Sub
            Else
                ' If the reader climbs back to depth lv without meeting a child element, the
                ' element had no Campi content and the method returns.
                rdr.Read()
                If rdr.Depth <= lv Then
                    Exit Sub
                End If
            End If
        End While
    End Sub

    Public Overrides Function Equals(obj As Object) As Boolean
        ' The base comparison runs first, so base-class state must match before any field here is
        ' compared.
        If Not MyBase.Equals(obj) Then
            Return False
        End If
        If obj Is Nothing Then
            Return False
        End If
        If Not TypeOf obj Is ModCedoGranOpzioni Then
            Return False
        End If
        Dim p As ModCedoGranOpzioni = CType(obj, ModCedoGranOpzioni)
        ' Colours are compared through ToArgb, so a named colour and an unnamed colour with the
        ' same ARGB value count as equal, unlike Color's own equality.
        If m_dis_cte0.ToArgb <> p.m_dis_cte0.ToArgb Then Return False
        If m_dis_cte1.ToArgb <> p.m_dis_cte1.ToArgb Then Return False
        If m_dis_cte2.ToArgb <> p.m_dis_cte2.ToArgb Then Return False
        If m_dis_cte3.ToArgb <> p.m_dis_cte3.ToArgb Then Return False
        ' The Single fields are compared exactly. Values that came from the same Double through
        ' CSng, or from the same XML text, compare equal, but values computed differently may
        ' differ in the last bit.
        If m_dis_stst <> p.m_dis_stst Then Return False
        If m_dis_cgf0.ToArgb <> p.m_dis_cgf0.ToArgb Then Return False
        If m_dis_cgf1.ToArgb <> p.m_dis_cgf1.ToArgb Then Return False

        If m_dis_spfo <> p.m_dis_spfo Then Return False

        If m_dis_stcd <> p.m_dis_stcd Then Return False
        If m_dis_stgd <> p.m_dis_stgd Then Return False
        If m_dis_st1d <> p.m_dis_st1d Then Return False
        If m_dis_st2d <> p.m_dis_st2d Then Return False
        If m_dis_dtrd <> p.m_dis_dtrd Then Return False
        If m_dis_at1d <> p.m_dis_at1d Then Return False
        If m_dis_at2d <> p.m_dis_at2d Then Return False

        If m_dis_atqu <> p.m_dis_atqu Then Return False
        If m_dis_atrf <> p.m_dis_atrf Then Return False
        If m_dis_atri <> p.m_dis_atri Then Return False
        Return True
    End Function

End Class
