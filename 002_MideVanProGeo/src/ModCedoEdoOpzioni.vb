' Holds the drawing and calculation options of the oedometric settlement analysis and moves them
' between three forms: a parameter tree built by CreaParametriDefault, the in-memory fields, and
' an XML element. The tree path uses fixed indices, colors 0 to 3 and Doubles 1 to 12, which
' CreaParametriDefault, EseguiLetturaValori and EseguiScritturaValori must keep aligned. The
' constructor calls ReimpostaValori, which sets the same defaults the tree offers. CalDzMin is the
' only property whose setter calls SegnalaModificaOpzioniCalcolo. Setters accept any value, and
' EseguiControllo reports out-of-range ones afterwards.
Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Math
Imports System.Xml

''' <summary>
''' Classe che mantiene i valori delle opzioni proprie dell'analisi cedimento edometrico.
''' </summary>
<Serializable> _
Public NotInheritable Class ModCedoEdoOpzioni
    Inherits ModOpzioni

    'Disegno
    Private m_dis_cgt0 As Color 'Colore 1 gradiente terreno.
    Private m_dis_cgt1 As Color 'Colore 2 gradiente terreno.
    Private m_dis_cgf0 As Color 'Colore 1 gradiente falda.
    Private m_dis_cgf1 As Color 'Colore 2 gradiente falda.
    ''' <summary>
    ''' m_dis_spfo through m_dis_dtst are unitless coefficients; EseguiControllo reports each one
    ''' that is zero or negative.
    ''' </summary>
    Private m_dis_spfo As Single 'Scala retino fondazione.
    Private m_dis_stcd As Single 'Spessore tratto contorno diagrammi.
    Private m_dis_stgd As Single 'Spessore tratto griglia diagrammi.
    Private m_dis_st1d As Single 'Spessore tratto stile 1 diagrammi.
    Private m_dis_st2d As Single 'Spessore tratto stile 2 diagrammi.
    Private m_dis_dtrd As Single 'Dimensione tratteggio diagrammi.
    ''' <summary>
    ''' m_dis_atqu is read and written at Double index 8 and m_dis_atrf at index 7, the reverse of
    ''' their declaration order here; all three index-based methods use that same mapping.
    ''' </summary>
    Private m_dis_atqu As Single 'Altezza testi quote.
    Private m_dis_atrf As Single 'Altezza testi riferimenti.
    Private m_dis_atri As Single 'Altezza testi risultati.
    Private m_dis_stst As Single 'Spessore tratto tratteggi strati.
    Private m_dis_dtst As Single 'Dimensione tratteggio strati.

    'Calcolo
    Private m_cal_dzmin As Double 'Differenza quote minima per calcolo.

    ''' <summary>
    ''' Builds a new tree on every call, so editing one returned tree leaves others untouched.
    ''' Colors go to indices 0 to 3 and Doubles to 1 to 12, with Double index 0 unused. Each numeric
    ''' default here equals the one set in ReimpostaValori.
    ''' </summary>
    Public Shared Function CreaParametriDefault() As PrmParametri
        Dim par As PrmParametri = New PrmParametri("Opzioni CedoEdo")
        Dim ram As PrmParRamo
        Dim cart As PrmParCartella

        ' Folders only group entries for display; an entry's index, not its folder, decides which
        ' field it feeds, so indices 10 and 11 for the layers sit under Terreno while 1 to 9 are
        ' spread over the other folders.
        ram = par.AggiungiRamo("Disegno")
        cart = ram.AggiungiCartella("Terreno")
        cart.AggiungiParColor(0, "Colore 1 gradiente terreno.", System.Drawing.Color.FromArgb(&HA0, &H9B, &H3B, &H3B))
        cart.AggiungiParColor(1, "Colore 2 gradiente terreno.", System.Drawing.Color.FromArgb(&H50, &HD9, &HB7, &HB7))
        cart.AggiungiParColor(2, "Colore 1 gradiente falda.", System.Drawing.Color.FromArgb(&H78, &H0, &H0, &HC8))
        cart.AggiungiParColor(3, "Colore 2 gradiente falda.", System.Drawing.Color.FromArgb(&H50, &H0, &HFF, &HFF))
        cart.AggiungiParDoubleConvalidaMin(10, "Coefficiente per spessore tratto strati.", UMis.Dimensione.Nessuna, 0.2, 0)        'Spessore tratto strati.
        cart.AggiungiParDoubleConvalidaMin(11, "Coefficiente per dimensione tratteggi strati.", UMis.Dimensione.Nessuna, 1, 0)        'Scala retinatura strati.
        cart = ram.AggiungiCartella("Fondazione")
        cart.AggiungiParDoubleConvalidaMin(1, "Scala retinatura.", UMis.Dimensione.Nessuna, 0.1, 0)        'Scala retinatura.
        cart = ram.AggiungiCartella("Diagrammi")
        cart.AggiungiParDoubleConvalidaMin(2, "Coefficiente per spessore tratto contorno.", UMis.Dimensione.Nessuna, 0.2, 0)      'Spessore tratto contorno diagrammi.
        cart.AggiungiParDoubleConvalidaMin(3, "Coefficiente per spessore tratto griglia.", UMis.Dimensione.Nessuna, 0.2, 0)        'Spessore tratto griglia diagrammi.
        cart.AggiungiParDoubleConvalidaMin(4, "Coefficiente per spessore tratto stile 1.", UMis.Dimensione.Nessuna, 0.7, 0)        'Spessore tratto stile 1 diagrammi.
        cart.AggiungiParDoubleConvalidaMin(5, "Coefficiente per spessore tratto stile 2.", UMis.Dimensione.Nessuna, 0.8, 0)        'Spessore tratto stile 2 diagrammi.
        cart.AggiungiParDoubleConvalidaMin(6, "Coefficiente per dimensione tratteggi.", UMis.Dimensione.Nessuna, 1, 0)       'Dimensione tratteggio diagrammi.
        cart = ram.AggiungiCartella("Riferimenti")
        cart.AggiungiParDoubleConvalidaMin(7, "Coefficiente per altezza testi riferimenti.", UMis.Dimensione.Nessuna, 2, 0)  'Altezza testi riferimenti.
        cart.AggiungiParDoubleConvalidaMin(8, "Coefficiente per altezza testi quote.", UMis.Dimensione.Nessuna, 2, 0)  'Altezza testi quote.
        cart = ram.AggiungiCartella("Risultati")
        cart.AggiungiParDoubleConvalidaMin(9, "Coefficiente per altezza testi risultati.", UMis.Dimensione.Nessuna, 6, 0)  'Altezza testi risultati.

        ram = par.AggiungiRamo("Calcolo")
        cart = ram.AggiungiCartella("Generale")
        ' Index 12 is the only entry with a unit and an upper bound: default 10, range 1/10 = 0.1
        ' to 1000 as a Lunghezza, the same limits EseguiControllo applies to m_cal_dzmin.
        cart.AggiungiParDoubleConvalidaMinMax(12, "Interasse minimo di calcolo.", UMis.Dimensione.Lunghezza, 10, 1 / 10, 1000)      'Differenza minima quote di calcolo.

        Return par
    End Function

    ''' <summary>
    ''' Friend, so only code in the same assembly creates instances; calling ReimpostaValori here
    ''' means a new object starts from the defaults and has already signalled one calculation
    ''' change.
    ''' </summary>
    Friend Sub New()
        ReimpostaValori()
    End Sub

    ''' <summary>
    ''' The color and Single properties store the value as given, with no range check and no change
    ''' signal; a bad value surfaces only when EseguiControllo runs.
    ''' </summary>
    Public Property DisTerGrad0() As Color
        Get
            Return m_dis_cgt0
        End Get
        Set(ByVal value As Color)
            m_dis_cgt0 = value
        End Set
    End Property

    Public Property DisTerGrad1() As Color
        Get
            Return m_dis_cgt1
        End Get
        Set(ByVal value As Color)
            m_dis_cgt1 = value
        End Set
    End Property

    Public Property DisFalGrad0() As Color
        Get
            Return m_dis_cgf0
        End Get
        Set(ByVal value As Color)
            m_dis_cgf0 = value
        End Set
    End Property

    Public Property DisFalGrad1() As Color
        Get
            Return m_dis_cgf1
        End Get
        Set(ByVal value As Color)
            m_dis_cgf1 = value
        End Set
    End Property

    Public Property DisScaPiaFond() As Single
        Get
            Return m_dis_spfo
        End Get
        Set(ByVal value As Single)
            m_dis_spfo = value
        End Set
    End Property

    Public Property DisDiaSpeCon() As Single
        Get
            Return m_dis_stcd
        End Get
        Set(ByVal value As Single)
            m_dis_stcd = value
        End Set
    End Property

    Public Property DisDiaSpeGri() As Single
        Get
            Return m_dis_stgd
        End Get
        Set(ByVal value As Single)
            m_dis_stgd = value
        End Set
    End Property

    Public Property DisDiaSpeSt1() As Single
        Get
            Return m_dis_st1d
        End Get
        Set(ByVal value As Single)
            m_dis_st1d = value
        End Set
    End Property

    Public Property DisDiaSpeSt2() As Single
        Get
            Return m_dis_st2d
        End Get
        Set(ByVal value As Single)
            m_dis_st2d = value
        End Set
    End Property

    Public Property DisDiaDimTra() As Single
        Get
            Return m_dis_dtrd
        End Get
        Set(ByVal value As Single)
            m_dis_dtrd = value
        End Set
    End Property

    Public Property DisAltTesQuo() As Single
        Get
            Return m_dis_atqu
        End Get
        Set(ByVal value As Single)
            m_dis_atqu = value
        End Set
    End Property

    Public Property DisAltTesRif() As Single
        Get
            Return m_dis_atrf
        End Get
        Set(ByVal value As Single)
            m_dis_atrf = value
        End Set
    End Property

    Public Property DisAltTesRis() As Single
        Get
            Return m_dis_atri
        End Get
        Set(ByVal value As Single)
            m_dis_atri = value
        End Set
    End Property

    Public Property DisStrSpeTra() As Single
        Get
            Return m_dis_stst
        End Get
        Set(ByVal value As Single)
            m_dis_stst = value
        End Set
    End Property

    Public Property DisStrDimTra() As Single
        Get
            Return m_dis_dtst
        End Get
        Set(ByVal value As Single)
            m_dis_dtst = value
        End Set
    End Property

    ''' <summary>
    ''' This setter notifies only when the value really changes: assigning 10 while the field holds
    ''' 10 sends nothing. The comparison is exact, so 10.0000001 after 10 does notify.
    ''' </summary>
    Public Property CalDzMin() As Double
        Get
            Return m_cal_dzmin
        End Get
        Set(ByVal value As Double)
            If m_cal_dzmin <> value Then
                m_cal_dzmin = value
                SegnalaModificaOpzioniCalcolo()
            End If
        End Set
    End Property

#Region " XML "

    ''' <summary>
    ''' A Nothing or empty prefix yields the bare ModCedoEdoOpzioni, and a prefix such as cd yields
    ''' cd:ModCedoEdoOpzioni. The local part matches the name ConvertiDerivataInXml writes and
    ''' ConvertiDerivataDaXml checks.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "ModCedoEdoOpzioni"
        Else
            Return ns_prefix & ":" & "ModCedoEdoOpzioni"
        End If
    End Function

#End Region 'XML

#Region " ModOpzioni "

    ''' <summary>
    ''' Each test is independent, so one call can report several critical errors, one per bad field.
    ''' The Single tests use &lt;= 0, so a coefficient of exactly 0 is reported even though 0 is the
    ''' minimum given in CreaParametriDefault.
    ''' </summary>
    Protected Overrides Sub EseguiControllo(ByVal aee As IErrAscoltatoreEsteso)
        If m_dis_spfo <= 0 Then aee.ErroreNumeroOltreLimiteInf("Scala piastrella retino fondazione non valida.", m_dis_spfo, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        If m_dis_stcd <= 0 Then aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore tratto contorno diagrammi non valido.", m_dis_stcd, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        If m_dis_stgd <= 0 Then aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore tratto griglia diagrammi non valido.", m_dis_stgd, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        If m_dis_st1d <= 0 Then aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore tratto stile 1 diagrammi non valido.", m_dis_st1d, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        If m_dis_st2d <= 0 Then aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore tratto stile 2 diagrammi non valido.", m_dis_st2d, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        If m_dis_dtrd <= 0 Then aee.ErroreNumeroOltreLimiteInf("Coefficiente per dimensione tratteggi diagrammi non valida.", m_dis_dtrd, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        If m_dis_atqu <= 0 Then aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi quote non valida.", m_dis_atqu, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        If m_dis_atrf <= 0 Then aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi riferimenti non valida.", m_dis_atrf, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        If m_dis_atri <= 0 Then aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi risultati non valida.", m_dis_atri, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        If m_dis_stst <= 0 Then aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore tratto strati non valido.", m_dis_stst, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        If m_dis_dtst <= 0 Then aee.ErroreNumeroOltreLimiteInf("Coefficiente per dimensione tratteggi strati non valida.", m_dis_dtst, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        ' Both limits are inclusive, as in the parameter tree. A value of exactly 0.1 or exactly
        ' 1000 passes, as does the default of 10; 0.09 and 1000.1 are reported.
        If m_cal_dzmin < 0.1 Or m_cal_dzmin > 1000 Then aee.ErroreNumeroOltreLimiti("Interasse minimo di calcolo non valido.", m_cal_dzmin, 1 / 10, 1000, UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico) 'Differenza minima tra le quote.
    End Sub

    ''' <summary>
    ''' Reimposta i valori di default dei campi delle opzioni.
    ''' </summary>
    Public Overrides Sub ReimpostaValori()
        ' The assignments go straight to the fields and bypass the CalDzMin comparison, so the
        ' closing SegnalaModificaOpzioniCalcolo fires on every reset, even when m_cal_dzmin
        ' already held 10.
        m_dis_cgt0 = Color.FromArgb(&HA0, &H9B, &H3B, &H3B)
        m_dis_cgt1 = Color.FromArgb(&H50, &HD9, &HB7, &HB7)
        m_dis_cgf0 = Color.FromArgb(&H78, &H0, &H0, &HC8)
        m_dis_cgf1 = Color.FromArgb(&H50, &H0, &HFF, &HFF)
        m_dis_spfo = 0.1
        m_dis_stcd = 0.2
        m_dis_stgd = 0.2
        m_dis_st1d = 0.7
        m_dis_st2d = 0.8
        m_dis_dtrd = 1
        m_dis_atqu = 2
        m_dis_atrf = 2
        m_dis_atri = 6
        m_dis_stst = 0.2
        m_dis_dtst = 1

        m_cal_dzmin = 10
        SegnalaModificaOpzioniCalcolo()
    End Sub

    ''' <summary>
    ''' Copies the tree into the fields by the indices fixed in CreaParametriDefault. Tree Doubles
    ''' are narrowed to Single for the drawing fields, so 0.1 arrives as the Single nearest to 0.1,
    ''' while m_cal_dzmin keeps full Double precision.
    ''' </summary>
    Protected Overrides Sub EseguiLetturaValori(ByVal prm As PrmParametri, ByVal aee As IErrAscoltatoreEsteso)
        ' The thresholds 12 and 3 are the highest Double and color indices this method reads.
        If CType(prm, PrmParNodo).IndiceMax(PrmParametro.TipoParametro.ValDouble) < 12 Then aee.Errore("Numero di parametri ""Double"" insufficiente.")
        If CType(prm, PrmParNodo).IndiceMax(PrmParametro.TipoParametro.ValRGBColor) < 3 Then aee.Errore("Numero di parametri ""Color"" insufficiente.")

        m_dis_cgt0 = prm.ParColor(0) 'Colore 1 gradiente terreno.
        m_dis_cgt1 = prm.ParColor(1) 'Colore 2 gradiente terreno.
        m_dis_cgf0 = prm.ParColor(2) 'Colore 1 gradiente falda.
        m_dis_cgf1 = prm.ParColor(3) 'Colore 2 gradiente falda.
        m_dis_spfo = CType(prm.ParDouble(1), Single)  'Scala retino fondazione.
        m_dis_stcd = CType(prm.ParDouble(2), Single)  'Spessore tratto contorno diagrammi.
        m_dis_stgd = CType(prm.ParDouble(3), Single)  'Spessore tratto griglia diagrammi.
        m_dis_st1d = CType(prm.ParDouble(4), Single)  'Spessore tratto stile 1 diagrammi.
        m_dis_st2d = CType(prm.ParDouble(5), Single)  'Spessore tratto stile 2 diagrammi.
        m_dis_dtrd = CType(prm.ParDouble(6), Single)  'Dimensione tratteggio diagrammi.
        m_dis_atrf = CType(prm.ParDouble(7), Single)  'Altezza testi riferimenti.
        m_dis_atqu = CType(prm.ParDouble(8), Single)  'Altezza testi quote.
        m_dis_atri = CType(prm.ParDouble(9), Single)  'Altezza testi risultati.
        m_dis_stst = CType(prm.ParDouble(10), Single) 'Spessore tratto tratteggi strati.
        m_dis_dtst = CType(prm.ParDouble(11), Single) 'Dimensione tratteggio strati.

        'Calcolo
        m_cal_dzmin = prm.ParDouble(12) 'Differenza quote minima per calcolo.

        ' Runs after every assignment, whether or not m_cal_dzmin changed, so anything reacting to
        ' the signal sees the complete new set of options.
        SegnalaModificaOpzioniCalcolo()
    End Sub

    ''' <summary>
    ''' Uses the same indices and the same swapped 7 and 8 mapping as EseguiLetturaValori. The
    ''' Single fields widen to Double on the way out, so a field set from 0.1 is written as
    ''' 0.10000000149011612 rather than 0.1.
    ''' </summary>
    Protected Overrides Sub EseguiScritturaValori(ByVal prm As PrmParametri, ByVal aee As IErrAscoltatoreEsteso)
        If CType(prm, PrmParNodo).IndiceMax(PrmParametro.TipoParametro.ValDouble) < 12 Then aee.Errore("Numero di parametri ""Double"" insufficiente.")
        If CType(prm, PrmParNodo).IndiceMax(PrmParametro.TipoParametro.ValRGBColor) < 3 Then aee.Errore("Numero di parametri ""Color"" insufficiente.")

        prm.ParColor(0) = m_dis_cgt0 'Colore 1 gradiente terreno.
        prm.ParColor(1) = m_dis_cgt1 'Colore 2 gradiente terreno.
        prm.ParColor(2) = m_dis_cgf0 'Colore 1 gradiente falda.
        prm.ParColor(3) = m_dis_cgf1 'Colore 2 gradiente falda.
        prm.ParDouble(1) = m_dis_spfo 'Scala retino fondazione.
        prm.ParDouble(2) = m_dis_stcd 'Spessore tratto contorno diagrammi.
        prm.ParDouble(3) = m_dis_stgd 'Spessore tratto griglia diagrammi.
        prm.ParDouble(4) = m_dis_st1d 'Spessore tratto stile 1 diagrammi.
        prm.ParDouble(5) = m_dis_st2d 'Spessore tratto stile 2 diagrammi.
        prm.ParDouble(6) = m_dis_dtrd 'Dimensione tratteggio diagrammi.
        prm.ParDouble(7) = m_dis_atrf 'Altezza testi riferimenti.
        prm.ParDouble(8) = m_dis_atqu 'Altezza testi quote.
        prm.ParDouble(9) = m_dis_atri 'Altezza testi risultati.
        prm.ParDouble(10) = m_dis_stst 'Spessore tratto tratteggi strati.
        prm.ParDouble(11) = m_dis_dtst 'Dimensione tratteggio strati.

        'Calcolo
        prm.ParDouble(12) = m_cal_dzmin 'Differenza quote minima per calcolo.
    End Sub

    ''' <summary>
    ''' Every field declared here is a value type (Color, Single or Double), so the memberwise copy
    ''' gives the clone its own copies, and changing the clone's options here leaves the original's
    ''' unchanged.
    ''' </summary>
    Public Overrides Function Clone() As ModOpzioni
        Return CType(Me.MemberwiseClone, ModCedoEdoOpzioni)
    End Function

    ''' <summary>
    ''' Writes versione as the first attribute, because ConvertiDerivataDaXml requires it in that
    ''' position, then one attribute per field, then lets c.ConvertiInXml write the base fields
    ''' before the element is closed; the reader takes them from the first child element. Colors are
    ''' stored as the signed 32-bit ARGB integer, so an alpha byte of &amp;H80 or more gives a
    ''' negative number. XmlConvert keeps the number text independent of culture.
    ''' </summary>
    Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String, ByVal c As ModOpzioni.Campi)
        wrt.WriteStartElement("ModCedoEdoOpzioni", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        wrt.WriteAttributeString("dis_cgt0", ns_uri, XmlConvert.ToString(m_dis_cgt0.ToArgb))
        wrt.WriteAttributeString("dis_cgt1", ns_uri, XmlConvert.ToString(m_dis_cgt1.ToArgb))
        wrt.WriteAttributeString("dis_cgf0", ns_uri, XmlConvert.ToString(m_dis_cgf0.ToArgb))
        wrt.WriteAttributeString("dis_cgf1", ns_uri, XmlConvert.ToString(m_dis_cgf1.ToArgb))
        wrt.WriteAttributeString("dis_spfo", ns_uri, XmlConvert.ToString(m_dis_spfo))
        wrt.WriteAttributeString("dis_stcd", ns_uri, XmlConvert.ToString(m_dis_stcd))
        wrt.WriteAttributeString("dis_stgd", ns_uri, XmlConvert.ToString(m_dis_stgd))
        wrt.WriteAttributeString("dis_st1d", ns_uri, XmlConvert.ToString(m_dis_st1d))
        wrt.WriteAttributeString("dis_st2d", ns_uri, XmlConvert.ToString(m_dis_st2d))
        wrt.WriteAttributeString("dis_dtrd", ns_uri, XmlConvert.ToString(m_dis_dtrd))
        wrt.WriteAttributeString("dis_atqu", ns_uri, XmlConvert.ToString(m_dis_atqu))
        wrt.WriteAttributeString("dis_atrf", ns_uri, XmlConvert.ToString(m_dis_atrf))
        wrt.WriteAttributeString("dis_atri", ns_uri, XmlConvert.ToString(m_dis_atri))
        wrt.WriteAttributeString("dis_stst", ns_uri, XmlConvert.ToString(m_dis_stst))
        wrt.WriteAttributeString("dis_dtst", ns_uri, XmlConvert.ToString(m_dis_dtst))
        wrt.WriteAttributeString("cal_dzmin", ns_uri, XmlConvert.ToString(m_cal_dzmin))

        c.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Accepts the reader only on an element whose local name is ModCedoEdoOpzioni; the namespace
    ''' is not compared and ns_uri is only passed on to c. Version 1.0 is the only one read, and any
    ''' other value throws ErrXmlConvVersioneException.
    ''' </summary>
    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String, ByVal c As ModOpzioni.Campi)
        If rdr.NodeType = XmlNodeType.Element AndAlso rdr.LocalName = "ModCedoEdoOpzioni" Then
            ' An element that has versione in any position other than first throws
            ' ErrXmlConvAttributoMancanteException, just as if the attribute were absent.
            If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModCedoEdoOpzioni", "versione")
            Select Case rdr.Value
                Case "1.0"
                    ' Attributes are matched by name in any order. Unknown names are skipped, and
                    ' a missing attribute leaves its field at the value it already had rather than
                    ' the default, so a partial element mixes read values with the earlier state.
                    ' Malformed numeric text makes XmlConvert throw part way, after earlier fields
                    ' have already been updated.
                    Do While rdr.MoveToNextAttribute
                        Select Case rdr.LocalName
                            Case "dis_cgt0" : m_dis_cgt0 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                            Case "dis_cgt1" : m_dis_cgt1 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                            Case "dis_cgf0" : m_dis_cgf0 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                            Case "dis_cgf1" : m_dis_cgf1 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                            Case "dis_spfo" : m_dis_spfo = XmlConvert.ToSingle(rdr.Value)
                            Case "dis_stcd" : m_dis_stcd = XmlConvert.ToSingle(rdr.Value)
                            Case "dis_stgd" : m_dis_stgd = XmlConvert.ToSingle(rdr.Value)
                            Case "dis_st1d" : m_dis_st1d = XmlConvert.ToSingle(rdr.Value)
                            Case "dis_st2d" : m_dis_st2d = XmlConvert.ToSingle(rdr.Value)
                            Case "dis_dtrd" : m_dis_dtrd = XmlConvert.ToSingle(rdr.Value)
                            Case "dis_atqu" : m_dis_atqu = XmlConvert.ToSingle(rdr.Value)
                            Case "dis_atrf" : m_dis_atrf = XmlConvert.ToSingle(rdr.Value)
                            Case "dis_atri" : m_dis_atri = XmlConvert.ToSingle(rdr.Value)
                            Case "dis_stst" : m_dis_stst = XmlConvert.ToSingle(rdr.Value)
                            Case "dis_dtst" : m_dis_dtst = XmlConvert.ToSingle(rdr.Value)
                            Case "cal_dzmin" : m_cal_dzmin = XmlConvert.ToDouble(rdr.Value)
                        End Select
                    Loop
                    ' Returns from the attributes to the element itself so that Depth below is the
                    ' element's own depth.
                    rdr.MoveToElement()

                    Dim lvl As Integer
                    ' lvl is the element's depth; its descendants all sit deeper, so the loop ends
                    ' once the reader comes back to lvl or above.
                    lvl = rdr.Depth
                    rdr.Read()
                    Do While rdr.Depth > lvl
                        If rdr.NodeType = XmlNodeType.Element Then
                            ' The first child element is taken as the base fields;
                            ' XmlEsciDaElemento, given this element's depth, then consumes what
                            ' remains before the method returns.
                            c.ConvertiDaXml(rdr, ns_uri)

                            'Legge quello che manca.
                            XmlConv.XmlEsciDaElemento(rdr, lvl)
                            Return
                        End If
                        ' Text, whitespace and comments before the first child element are passed
                        ' over. If the element has no child element, the loop ends when Depth
                        ' drops back to lvl and c is never read; for a self-closing element, Read
                        ' moves straight past it and the body never runs.
                        rdr.Read()
                    Loop
                Case Else : Throw New ErrXmlConvVersioneException("ModCedoEdoOpzioni", rdr.Value)
            End Select
        Else
            ' Reports the local name actually found, which is empty when the reader is on a text
            ' node instead of an element.
            Throw New ErrXmlConvNomeElementoException("ModCedoEdoOpzioni", rdr.LocalName)
        End If
    End Sub

#End Region 'ModOpzioni

#Region " Object "

    ''' <summary>
    ''' Base Equals runs first, so the base fields must match before any field here is compared.
    ''' Colors compare through ToArgb, so a named color and a FromArgb color with the same
    ''' components count as equal, which plain Color equality would not do. Singles and the Double
    ''' compare exactly, so values that differ only in the last bit are unequal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False

        ' Guards the cast below in case the base comparison lets Nothing or another type through.
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is ModCedoEdoOpzioni Then Return False

        Dim o As ModCedoEdoOpzioni
        o = CType(obj, ModCedoEdoOpzioni)

        If m_dis_cgt0.ToArgb <> o.m_dis_cgt0.ToArgb Then Return False
        If m_dis_cgt1.ToArgb <> o.m_dis_cgt1.ToArgb Then Return False
        If m_dis_cgf0.ToArgb <> o.m_dis_cgf0.ToArgb Then Return False
        If m_dis_cgf1.ToArgb <> o.m_dis_cgf1.ToArgb Then Return False
        If m_dis_spfo <> o.m_dis_spfo Then Return False
        If m_dis_stcd <> o.m_dis_stcd Then Return False
        If m_dis_stgd <> o.m_dis_stgd Then Return False
        If m_dis_st1d <> o.m_dis_st1d Then Return False
        If m_dis_st2d <> o.m_dis_st2d Then Return False
        If m_dis_dtrd <> o.m_dis_dtrd Then Return False
        If m_dis_atqu <> o.m_dis_atqu Then Return False
        If m_dis_atrf <> o.m_dis_atrf Then Return False
        If m_dis_atri <> o.m_dis_atri Then Return False
        If m_dis_stst <> o.m_dis_stst Then Return False
        If m_dis_dtst <> o.m_dis_dtst Then Return False
        If m_cal_dzmin <> o.m_cal_dzmin Then Return False

        Return True
    End Function

#End Region 'Object

End Class
