' Holds the drawing options for the foundation program: fifteen colours, nine dimensionless Single
' coefficients and one Boolean flag, all kept in private fields. CreaParametriDefault builds a
' parameter tree with the defaults, and ReimpostaValori writes the same defaults straight into the
' fields. EseguiLetturaValori and EseguiScritturaValori copy between the fields and a PrmParametri
' through fixed per-type indices that must match the tree. XML conversion writes every field as an
' attribute of one ModIperFondOpzioni element at version 1.0, followed by the Campi content, and
' reading accepts the value attributes in any order. EseguiControllo reports each coefficient that
' is not above zero, and Equals compares colours by ARGB value.
Imports MideVan.ProGeo.UMisExt
Imports MideVan.ProGeo.UMis
Imports System.Drawing
Imports System.Xml

''' <summary> Classe per la gestione della opzioni di IperFond. </summary>
<Serializable()> _
Public NotInheritable Class ModIperFondOpzioni
  Inherits ModOpzioni

#Region " Costruttori "

  ''' <summary> Crea i parametri per le opzioni con valori di default. </summary>
  Public Shared Function CreaParametriDefault() As PrmParametri
    ' Parameter indices are numbered separately per type: Color uses 0 to 14, Double uses 1 to 9
    ' and Boolean uses 0. EseguiLetturaValori and EseguiScritturaValori address parameters by
    ' these numbers, so an index changed here must be changed there too.
    Dim pr As New PrmParametri("Opzioni IperFond")
    Dim rm As PrmParRamo = pr.AggiungiRamo("Disegno")
    Dim cr As PrmParCartella

    cr = rm.AggiungiCartella("Terreno")
    ' Colour indices are grouped by folder rather than in sequence. This folder holds Color 2 to 7
    ' and Double 1, while the foundation folder holds Color 0, 1 and 8. The default values here
    ' must stay equal to those in ReimpostaValori.
    cr.AggiungiParColor(2, "Colore per terreni non coesivi.", AppColoriStandard.ColoreTerrenoNonCoesivo)
    cr.AggiungiParColor(3, "Colore per terreni coesivi.", AppColoriStandard.ColoreTerrenoCoesivo)
    cr.AggiungiParColor(4, "Colore per rocce.", AppColoriStandard.ColoreRoccia)
    cr.AggiungiParColor(5, "Colore per terreni organici o altro.", AppColoriStandard.ColoreTerrenoOrganico)
    cr.AggiungiParColor(6, "Colore 1 gradiente falda.", Color.FromArgb(0, 0, 200))
    cr.AggiungiParColor(7, "Colore 2 gradiente falda.", Color.FromArgb(0, 255, 255))
    ' The trailing 0 matches the lower limit of zero that EseguiControllo reports for this
    ' coefficient.
    cr.AggiungiParDoubleConvalidaMin(1, "Coefficiente per spessore tratto strati.", UMis.Dimensione.Nessuna, 0.01, 0)

    cr = rm.AggiungiCartella("Fondazione")
    cr.AggiungiParColor(0, "Colore 1 gradiente fondazione.", Color.FromArgb(200, 200, 200))
    cr.AggiungiParColor(1, "Colore 2 gradiente fondazione.", Color.FromArgb(100, 100, 100))
    cr.AggiungiParColor(8, "Colore sottofondo fondazione.", Color.FromArgb(230, 230, 230))
    cr.AggiungiParDoubleConvalidaMin(2, "Coefficiente per spessore tratto fondazione.", UMis.Dimensione.Nessuna, 0.01, 0)

    cr = rm.AggiungiCartella("Pressioni")
    cr.AggiungiParDoubleConvalidaMin(3, "Coefficiente per spessore tratto area carico e cuneo di rottura.", UMis.Dimensione.Nessuna, 0.005, 0)
    ' Indices 9 and 10 share the same description, but EseguiLetturaValori maps 9 to the load area
    ' colour (m_dis_cac) and 10 to the failure wedge colour (m_dis_ccr).
    cr.AggiungiParColor(9, "Colore area carico e cuneo di rottura.", Color.BlueViolet)
    cr.AggiungiParColor(10, "Colore area carico e cuneo di rottura.", Color.LimeGreen)

    ' Boolean 0 sits in the pressures folder and feeds m_dis_soto. False draws only the stress
    ' components, not the totals.
    cr.AggiungiParBoolean(0, "Disegna le sollecitazioni totali.", False)

    cr = rm.AggiungiCartella("Testi e quote")
    ' This folder holds the six remaining coefficients, Double 4 to 9, together with Color 11 to
    ' 14.
    cr.AggiungiParDoubleConvalidaMin(4, "Coefficiente per altezza testi quote principali.", UMis.Dimensione.Nessuna, 0.1, 0)
    cr.AggiungiParDoubleConvalidaMin(5, "Coefficiente per altezza testi quote secondarie.", UMis.Dimensione.Nessuna, 0.04, 0)
    cr.AggiungiParDoubleConvalidaMin(6, "Coefficiente per spessore tratto quote.", UMis.Dimensione.Nessuna, 0.005, 0)
    cr.AggiungiParColor(11, "Colore testi quote.", Color.LemonChiffon)
    cr.AggiungiParDoubleConvalidaMin(7, "Coefficiente per altezza testi sollecitazioni.", UMis.Dimensione.Nessuna, 0.08, 0)
    cr.AggiungiParDoubleConvalidaMin(8, "Coefficiente per spessore tratto sollecitazioni.", UMis.Dimensione.Nessuna, 0.01, 0)
    cr.AggiungiParColor(12, "Colore testi sollecitazioni.", Color.LemonChiffon)
    cr.AggiungiParDoubleConvalidaMin(9, "Coefficiente per altezza testi risultati.", UMis.Dimensione.Nessuna, 0.2, 0)
    cr.AggiungiParColor(13, "Colore titoli risultati.", Color.Green)
    cr.AggiungiParColor(14, "Colore testi risultati.", Color.Lavender)

    Return pr
  End Function

  ''' <summary>
  ''' Friend restricts creation to this assembly. ReimpostaValori fills every field, so a new
  ''' instance starts with the same values as the tree from CreaParametriDefault.
  ''' </summary>
  Friend Sub New()

    ReimpostaValori()

  End Sub

#End Region ' Costruttori

#Region " ModOpzioni "

#Region " Proprieta' "

  ''' <summary> Colore gradiente 0 fondazione. </summary>
  Public Property DisFonGrad0 As Color
    Get
      ' Every property reads and writes its backing field directly with no validation. A
      ' non-positive coefficient set here is reported only when EseguiControllo runs.
      Return m_dis_cgf0
    End Get
    Set(ByVal value As Color)
      m_dis_cgf0 = value
    End Set
  End Property

  ''' <summary> Colore gradiente 1 fondazione. </summary>
  Public Property DisFonGrad1 As Color
    Get
      Return m_dis_cgf1
    End Get
    Set(ByVal value As Color)
      m_dis_cgf1 = value
    End Set
  End Property

  ''' <summary> Colore sottofondo di fondazione. </summary>
  Public Property DisSotCol As Color
    Get
      Return m_dis_csff
    End Get
    Set(ByVal value As Color)
      m_dis_csff = value
    End Set
  End Property

  ''' <summary> Colore proprieta' <see cref="Engine.ModTerreno">Terreno</see> che non sono ne coesivi ne rocciosi. </summary>
  Public Property DisTerCol0 As Color
    Get
      Return m_dis_cte0
    End Get
    Set(ByVal value As Color)
      m_dis_cte0 = value
    End Set
  End Property

  ''' <summary> Colore proprieta' <see cref="Engine.ModTerreno">Terreno</see> coesivi. </summary>
  Public Property DisTerCol1 As Color
    Get
      Return m_dis_cte1
    End Get
    Set(ByVal value As Color)
      m_dis_cte1 = value
    End Set
  End Property

  ''' <summary> Colore proprieta' <see cref="Engine.ModTerreno">Terreno</see> rocciosi. </summary>
  Public Property DisTerCol2 As Color
    Get
      Return m_dis_cte2
    End Get
    Set(ByVal value As Color)
      m_dis_cte2 = value
    End Set
  End Property

  ''' <summary> Colore proprieta' <see cref="Engine.ModTerreno">Terreno</see> organici. </summary>
  Public Property DisTerCol3 As Color
    Get
      Return m_dis_cte3
    End Get
    Set(ByVal value As Color)
      m_dis_cte3 = value
    End Set
  End Property

  ''' <summary> Colore area carico. </summary>
  Public Property DisAcaCol As Color
    Get
      Return m_dis_cac
    End Get
    Set(ByVal value As Color)
      m_dis_cac = value
    End Set
  End Property

  ''' <summary> Colore cuneo di rottura. </summary>
  Public Property DisCroCol As Color
    Get
      Return m_dis_ccr
    End Get
    Set(ByVal value As Color)
      m_dis_ccr = value
    End Set
  End Property

  ''' <summary> Colore testi quote. </summary>
  Public Property DisTesQuoCol As Color
    Get
      Return m_dis_ctq
    End Get
    Set(ByVal value As Color)
      m_dis_ctq = value
    End Set
  End Property

  ''' <summary> Colore testi sollecitazioni. </summary>
  Public Property DisTesSolCol As Color
    Get
      Return m_dis_cts
    End Get
    Set(ByVal value As Color)
      m_dis_cts = value
    End Set
  End Property

  ''' <summary> Colore dei testi dei titoli dei risultati. </summary>
  Public Property DisTitRisCol As Color
    Get
      Return m_dis_ctr
    End Get
    Set(ByVal value As Color)
      m_dis_ctr = value
    End Set
  End Property

  ''' <summary> Colore dei testi dei risultati. </summary>
  Public Property DisTesRisCol As Color
    Get
      Return m_dis_crr
    End Get
    Set(ByVal value As Color)
      m_dis_crr = value
    End Set
  End Property

  ''' <summary> Colore per il convesso delle <see cref="Engine.ModFalda">Falde idrauliche</see>. </summary>
  Public Property DisFalGrad0 As Color
    Get
      Return m_dis_cga0
    End Get
    Set(ByVal value As Color)
      m_dis_cga0 = value
    End Set
  End Property

  ''' <summary> Colore per il concavo delle <see cref="Engine.ModFalda">Falde idrauliche</see>. </summary>
  Public Property DisFalGrad1 As Color
    Get
      Return m_dis_cga1
    End Get
    Set(ByVal value As Color)
      m_dis_cga1 = value
    End Set
  End Property

  ''' <summary> Coefficiente per calcolo spessore tratto strati. </summary>
  Public Property DisStrSpeTra As Single
    Get
      ' Coefficients are stored as Single even though the parameter tree and its defaults use
      ' Double. A value such as 0.1 is therefore kept as the nearest Single, and Equals compares
      ' these Single values.
      Return m_dis_stst
    End Get
    Set(ByVal value As Single)
      m_dis_stst = value
    End Set
  End Property

  ''' <summary> Coefficiente per calcolo spessore tratto fondazione. </summary>
  Public Property DisFonSpeTra As Single
    Get
      Return m_dis_stfo
    End Get
    Set(ByVal value As Single)
      m_dis_stfo = value
    End Set
  End Property

  ''' <summary> Coefficiente per calcolo spessore tratto area carico. </summary>
  Public Property DisAcaSpeTra As Single
    Get
      Return m_dis_stac
    End Get
    Set(ByVal value As Single)
      m_dis_stac = value
    End Set
  End Property

  ''' <summary> Coefficiente per calcolo altezza testo quote principali. </summary>
  Public Property DisAltTesQuoPri As Single
    Get
      Return m_dis_atqp
    End Get
    Set(ByVal value As Single)
      m_dis_atqp = value
    End Set
  End Property

  ''' <summary> Coefficiente per calcolo altezza testo quote secondarie. </summary>
  Public Property DisAltTesQuoSec As Single
    Get
      Return m_dis_atqs
    End Get
    Set(ByVal value As Single)
      m_dis_atqs = value
    End Set
  End Property

  ''' <summary> Coefficiente per calcolo spessore tratto quote. </summary>
  Public Property DisSpeTraQuo As Single
    Get
      Return m_dis_stqu
    End Get
    Set(ByVal value As Single)
      m_dis_stqu = value
    End Set
  End Property

  ''' <summary> Coefficiente per calcolo altezza testo sollecitazioni. </summary>
  Public Property DisAltTesSol As Single
    Get
      Return m_dis_atso
    End Get
    Set(ByVal value As Single)
      m_dis_atso = value
    End Set
  End Property

  ''' <summary> Coefficiente per calcolo spessore tratto sollecitazioni. </summary>
  Public Property DisSpeTraSol As Single
    Get
      Return m_dis_stso
    End Get
    Set(ByVal value As Single)
      m_dis_stso = value
    End Set
  End Property

  ''' <summary> Coefficiente per calcolo altezza testo risultati. </summary>
  Public Property DisAltTesRis As Single
    Get
      Return m_dis_atri
    End Get
    Set(ByVal value As Single)
      m_dis_atri = value
    End Set
  End Property

  ''' <summary> Lo stato dell'opzione che determina la disegnabilita' assieme dei valori totali delle pressioni o solo delle componenti. </summary>
  Public Property DisSolTotali As Boolean
    Get
      Return m_dis_soto
    End Get
    Set(ByVal value As Boolean)
      m_dis_soto = value
    End Set
  End Property

#End Region ' Proprieta'

#Region " Friend "

  ''' <summary>
  ''' Builds the qualified element name. For example, "ns" gives "ns:ModIperFondOpzioni", while
  ''' Nothing or "" gives the bare name. The local part must stay equal to the name written by
  ''' ConvertiDerivataInXml and checked by ConvertiDerivataDaXml.
  ''' </summary>
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

    If String.IsNullOrEmpty(ns_prefix) Then
      Return "ModIperFondOpzioni"
    Else
      Return ns_prefix & ":ModIperFondOpzioni"
    End If

  End Function

#End Region ' Friend

#Region " Protected "

  ''' <summary>
  ''' Checks the nine coefficients one by one without returning early, so every failing coefficient
  ''' is reported to aee with a lower limit of 0. Zero itself fails: a stroke coefficient of 0
  ''' produces an error. Colours and the Boolean flag are not checked.
  ''' </summary>
  Protected Overrides Sub EseguiControllo(ByVal aee As IErrAscoltatoreEsteso)

    If m_dis_stst <= 0.0# Then
      aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore tratto strati non valido.", m_dis_stst, 0, UMisGrandezza.Nessuna)
    End If

    If m_dis_stfo <= 0.0# Then
      aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore tratto fondazione non valido.", m_dis_stfo, 0, UMisGrandezza.Nessuna)
    End If

    If m_dis_stac <= 0.0# Then
      aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore tratto area carico non valido.", m_dis_stac, 0, UMisGrandezza.Nessuna)
    End If

    If m_dis_atqp <= 0.0# Then
      aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi quote principali non valido.", m_dis_atqp, 0, UMisGrandezza.Nessuna)
    End If

    If m_dis_atqs <= 0.0# Then
      aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi quote secondarie non valido.", m_dis_atqs, 0, UMisGrandezza.Nessuna)
    End If

    If m_dis_stqu <= 0.0# Then
      aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore tratti quote non valido.", m_dis_stqu, 0, UMisGrandezza.Nessuna)
    End If

    If m_dis_atso <= 0.0# Then
      aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi sollecitazioni non valido.", m_dis_atso, 0, UMisGrandezza.Nessuna)
    End If

    If m_dis_stso <= 0.0# Then
      aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore tratti sollecitazioni non valido.", m_dis_stso, 0, UMisGrandezza.Nessuna)
    End If

    If m_dis_atri <= 0.0# Then
      aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi risultati non valido.", m_dis_atri, 0, UMisGrandezza.Nessuna)
    End If

  End Sub

  ''' <summary> Reimposta le opzioni ai valori di default. </summary>
  Public Overrides Sub ReimpostaValori()

    ' These defaults mirror those in CreaParametriDefault value for value, for example foundation
    ' gradient 0 is (200,200,200) in both places. Changing one without the other makes a reset
    ' object differ from a freshly built parameter tree.
    m_dis_cgf0 = Color.FromArgb(200, 200, 200)
    m_dis_cgf1 = Color.FromArgb(100, 100, 100)
    m_dis_csff = Color.FromArgb(230, 230, 230)

    m_dis_cte0 = AppColoriStandard.ColoreTerrenoNonCoesivo
    m_dis_cte1 = AppColoriStandard.ColoreTerrenoCoesivo
    m_dis_cte2 = AppColoriStandard.ColoreRoccia
    m_dis_cte3 = AppColoriStandard.ColoreTerrenoOrganico
    m_dis_cac = Color.BlueViolet
    m_dis_ccr = Color.LimeGreen
    m_dis_ctq = Color.LemonChiffon
    m_dis_cts = Color.LemonChiffon
    m_dis_ctr = Color.Green
    m_dis_crr = Color.Lavender
    m_dis_cga0 = Color.FromArgb(0, 0, 200)
    m_dis_cga1 = Color.FromArgb(0, 255, 255)

    ' The Double literals are narrowed to the Single fields, so 0.005 is stored as the nearest
    ' Single.
    m_dis_stst = 0.01
    m_dis_stfo = 0.01
    m_dis_stac = 0.005
    m_dis_atqp = 0.1
    m_dis_atqs = 0.04
    m_dis_stqu = 0.005
    m_dis_atso = 0.08
    m_dis_stso = 0.01
    m_dis_atri = 0.2

    m_dis_soto = False

  End Sub

  ''' <summary>
  ''' Copies values from the tree into the fields using the same index mapping as
  ''' CreaParametriDefault. The three guards compare the highest index present for each type with
  ''' the highest index read here. A tree from CreaParametriDefault has maxima of Double 9, Color 14
  ''' and Boolean 0, so none of the errors is raised. The guards only report to aee and have no
  ''' Exit, so the reads below follow in any case.
  ''' </summary>
  Protected Overrides Sub EseguiLetturaValori(ByVal prm As PrmParametri, ByVal aee As IErrAscoltatoreEsteso)

    If prm.IndiceMax(PrmParametro.TipoParametro.ValDouble) < 9 Then aee.Errore("Numero di parametri ""Double"" insufficiente.")
    If prm.IndiceMax(PrmParametro.TipoParametro.ValRGBColor) < 14 Then aee.Errore("Numero di parametri ""Color"" insufficiente.")
    If prm.IndiceMax(PrmParametro.TipoParametro.ValBoolean) < 0 Then aee.Errore("Numero di parametri ""Boolean"" insufficiente.")

    m_dis_cgf0 = prm.ParColor(0)
    m_dis_cgf1 = prm.ParColor(1)
    m_dis_csff = prm.ParColor(8)

    m_dis_cte0 = prm.ParColor(2)
    m_dis_cte1 = prm.ParColor(3)
    m_dis_cte2 = prm.ParColor(4)
    m_dis_cte3 = prm.ParColor(5)
    m_dis_cac = prm.ParColor(9)
    m_dis_ccr = prm.ParColor(10)
    m_dis_ctq = prm.ParColor(11)
    m_dis_cts = prm.ParColor(12)
    m_dis_ctr = prm.ParColor(13)
    m_dis_crr = prm.ParColor(14)
    m_dis_cga0 = prm.ParColor(6)
    m_dis_cga1 = prm.ParColor(7)

    ' Double values from the tree are narrowed to the Single fields.
    m_dis_stst = prm.ParDouble(1)
    m_dis_stfo = prm.ParDouble(2)
    m_dis_stac = prm.ParDouble(3)
    m_dis_atqp = prm.ParDouble(4)
    m_dis_atqs = prm.ParDouble(5)
    m_dis_stqu = prm.ParDouble(6)
    m_dis_atso = prm.ParDouble(7)
    m_dis_stso = prm.ParDouble(8)
    m_dis_atri = prm.ParDouble(9)

    m_dis_soto = prm.ParBoolean(0)

  End Sub

  ''' <summary>
  ''' Writes the fields back into an existing tree using the same indices as EseguiLetturaValori. It
  ''' does not add parameters, so prm must already contain them, as a tree from CreaParametriDefault
  ''' does. Missing indices are reported to aee before the writes.
  ''' </summary>
  Protected Overrides Sub EseguiScritturaValori(ByVal prm As PrmParametri, ByVal aee As IErrAscoltatoreEsteso)

    If prm.IndiceMax(PrmParametro.TipoParametro.ValDouble) < 9 Then aee.Errore("Numero di parametri ""Double"" insufficiente.")
    If prm.IndiceMax(PrmParametro.TipoParametro.ValRGBColor) < 14 Then aee.Errore("Numero di parametri ""Color"" insufficiente.")
    If prm.IndiceMax(PrmParametro.TipoParametro.ValBoolean) < 0 Then aee.Errore("Numero di parametri ""Boolean"" insufficiente.")

    prm.ParColor(0) = m_dis_cgf0
    prm.ParColor(1) = m_dis_cgf1
    prm.ParColor(8) = m_dis_csff

    prm.ParColor(2) = m_dis_cte0
    prm.ParColor(3) = m_dis_cte1
    prm.ParColor(4) = m_dis_cte2
    prm.ParColor(5) = m_dis_cte3
    prm.ParColor(9) = m_dis_cac
    prm.ParColor(10) = m_dis_ccr
    prm.ParColor(11) = m_dis_ctq
    prm.ParColor(12) = m_dis_cts
    prm.ParColor(13) = m_dis_ctr
    prm.ParColor(14) = m_dis_crr
    prm.ParColor(6) = m_dis_cga0
    prm.ParColor(7) = m_dis_cga1

    prm.ParDouble(1) = m_dis_stst
    prm.ParDouble(2) = m_dis_stfo
    prm.ParDouble(3) = m_dis_stac
    prm.ParDouble(4) = m_dis_atqp
    prm.ParDouble(5) = m_dis_atqs
    prm.ParDouble(6) = m_dis_stqu
    prm.ParDouble(7) = m_dis_atso
    prm.ParDouble(8) = m_dis_stso
    prm.ParDouble(9) = m_dis_atri

    prm.ParBoolean(0) = m_dis_soto

  End Sub

  ''' <summary>
  ''' MemberwiseClone makes a shallow copy, and Option Strict Off converts its Object result to
  ''' ModOpzioni. The fields declared here are all value types (Color, Single and Boolean), so the
  ''' copy's option values are independent of the original's.
  ''' </summary>
  Public Overrides Function Clone() As ModOpzioni

    Return MemberwiseClone()

  End Function

  ''' <summary>
  ''' Colours are written as the signed integer returned by ToArgb, alpha included. For example,
  ''' opaque (200,200,200) is &amp;HFFC8C8C8, written as -3618616. Coefficients and the flag go
  ''' through XmlConvert, so the text does not depend on the current culture.
  ''' </summary>
  Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal c As Campi)

    With wrt
      .WriteStartElement("ModIperFondOpzioni", ns_uri)
      ' The version must be the first attribute, because ConvertiDerivataDaXml reads it with
      ' MoveToFirstAttribute before any other.
      .WriteAttributeString("versione", ns_uri, "1.0")
      .WriteAttributeString("dis_cgf0", ns_uri, XmlConvert.ToString(m_dis_cgf0.ToArgb))
      .WriteAttributeString("dis_cgf1", ns_uri, XmlConvert.ToString(m_dis_cgf1.ToArgb))
      .WriteAttributeString("dis_csff", ns_uri, XmlConvert.ToString(m_dis_csff.ToArgb))
      .WriteAttributeString("dis_cte0", ns_uri, XmlConvert.ToString(m_dis_cte0.ToArgb))
      .WriteAttributeString("dis_cte1", ns_uri, XmlConvert.ToString(m_dis_cte1.ToArgb))
      .WriteAttributeString("dis_cte2", ns_uri, XmlConvert.ToString(m_dis_cte2.ToArgb))
      .WriteAttributeString("dis_cte3", ns_uri, XmlConvert.ToString(m_dis_cte3.ToArgb))
      .WriteAttributeString("dis_cac", ns_uri, XmlConvert.ToString(m_dis_cac.ToArgb))
      .WriteAttributeString("dis_ccr", ns_uri, XmlConvert.ToString(m_dis_ccr.ToArgb))
      .WriteAttributeString("dis_ctq", ns_uri, XmlConvert.ToString(m_dis_ctq.ToArgb))
      .WriteAttributeString("dis_cts", ns_uri, XmlConvert.ToString(m_dis_cts.ToArgb))
      .WriteAttributeString("dis_ctr", ns_uri, XmlConvert.ToString(m_dis_ctr.ToArgb))
      .WriteAttributeString("dis_crr", ns_uri, XmlConvert.ToString(m_dis_crr.ToArgb))
      .WriteAttributeString("dis_cga0", ns_uri, XmlConvert.ToString(m_dis_cga0.ToArgb))
      .WriteAttributeString("dis_cga1", ns_uri, XmlConvert.ToString(m_dis_cga1.ToArgb))
      .WriteAttributeString("dis_stst", ns_uri, XmlConvert.ToString(m_dis_stst))
      .WriteAttributeString("dis_stfo", ns_uri, XmlConvert.ToString(m_dis_stfo))
      .WriteAttributeString("dis_stac", ns_uri, XmlConvert.ToString(m_dis_stac))
      .WriteAttributeString("dis_atqp", ns_uri, XmlConvert.ToString(m_dis_atqp))
      .WriteAttributeString("dis_atqs", ns_uri, XmlConvert.ToString(m_dis_atqs))
      .WriteAttributeString("dis_stqu", ns_uri, XmlConvert.ToString(m_dis_stqu))
      .WriteAttributeString("dis_atso", ns_uri, XmlConvert.ToString(m_dis_atso))
      .WriteAttributeString("dis_stso", ns_uri, XmlConvert.ToString(m_dis_stso))
      .WriteAttributeString("dis_atri", ns_uri, XmlConvert.ToString(m_dis_atri))
      .WriteAttributeString("dis_soto", ns_uri, XmlConvert.ToString(m_dis_soto))

      ' The Campi content is written inside this element before it is closed. The reader hands the
      ' first child element back to c.ConvertiDaXml.
      c.ConvertiInXml(wrt, ns_uri)

      .WriteEndElement()
    End With

  End Sub

  ''' <summary>
  ''' Expects rdr to be positioned on the ModIperFondOpzioni start element. Fields whose attribute
  ''' is missing keep their current values, so the caller decides whether to reset them first.
  ''' </summary>
  Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String, ByVal c As Campi)

    Dim di As Integer

    ' A wrong node type or name raises an exception before any field is changed.
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModIperFondOpzioni" Then
      Throw New ErrXmlConvNomeElementoException("ModIperFondOpzioni", rdr.LocalName)
    End If

    ' The version must be the very first attribute and must equal "1.0" exactly. Any other
    ' position or value raises an exception.
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("ModIperFondOpzioni", "versione")
    ElseIf rdr.Value <> "1.0" Then
      Throw New ErrXmlConvVersioneException("ModIperFondOpzioni", rdr.Value)
    End If

    ' The remaining attributes are matched by local name only, in any order, and unknown names are
    ' skipped. A malformed number makes XmlConvert throw partway through, leaving the earlier
    ' fields already updated.
    Do While rdr.MoveToNextAttribute
      Select Case rdr.LocalName
        ' Color.FromArgb(Integer) rebuilds the colour with its alpha, so it is the inverse of the
        ' ToArgb written on output; -3618616 gives back opaque (200,200,200).
        Case "dis_cgf0" : m_dis_cgf0 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
        Case "dis_cgf1" : m_dis_cgf1 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
        Case "dis_csff" : m_dis_csff = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
        Case "dis_cte0" : m_dis_cte0 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
        Case "dis_cte1" : m_dis_cte1 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
        Case "dis_cte2" : m_dis_cte2 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
        Case "dis_cte3" : m_dis_cte3 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
        Case "dis_cac" : m_dis_cac = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
        Case "dis_ccr" : m_dis_ccr = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
        Case "dis_ctq" : m_dis_ctq = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
        Case "dis_cts" : m_dis_cts = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
        Case "dis_ctr" : m_dis_ctr = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
        Case "dis_crr" : m_dis_crr = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
        Case "dis_cga0" : m_dis_cga0 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
        Case "dis_cga1" : m_dis_cga1 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
        Case "dis_stst" : m_dis_stst = XmlConvert.ToSingle(rdr.Value)
        Case "dis_stfo" : m_dis_stfo = XmlConvert.ToSingle(rdr.Value)
        Case "dis_stac" : m_dis_stac = XmlConvert.ToSingle(rdr.Value)
        Case "dis_atqp" : m_dis_atqp = XmlConvert.ToSingle(rdr.Value)
        Case "dis_atqs" : m_dis_atqs = XmlConvert.ToSingle(rdr.Value)
        Case "dis_stqu" : m_dis_stqu = XmlConvert.ToSingle(rdr.Value)
        Case "dis_atso" : m_dis_atso = XmlConvert.ToSingle(rdr.Value)
        Case "dis_stso" : m_dis_stso = XmlConvert.ToSingle(rdr.Value)
        Case "dis_atri" : m_dis_atri = XmlConvert.ToSingle(rdr.Value)
        Case "dis_soto" : m_dis_soto = XmlConvert.ToBoolean(rdr.Value)
      End Select
    Loop

    ' Returns from the attributes to the element and records its depth. If the next node is not
    ' deeper, the element had no content, so Campi is not read at all.
    rdr.MoveToElement()
    di = rdr.Depth
    rdr.Read()
    If rdr.Depth <= di Then Exit Sub

    ' Skips non-element nodes such as whitespace until the first child element and passes only
    ' that one to Campi. XmlEsciDaElemento is then called with the recorded depth. If no child
    ' element exists, the loop ends when the depth returns to di.
    Do
      If rdr.NodeType = XmlNodeType.Element Then
        c.ConvertiDaXml(rdr, ns_uri)
        XmlConv.XmlEsciDaElemento(rdr, di)
        Exit Sub
      End If
      rdr.Read()
    Loop While rdr.Depth > di

  End Sub

  ''' <summary>
  ''' The base comparison runs first, then the type test, so an object of another type is never
  ''' equal.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean

    If Not MyBase.Equals(obj) Then Return False

    If obj Is Nothing Then Return False
    If Not TypeOf obj Is ModIperFondOpzioni Then Return False
    Dim mdo As ModIperFondOpzioni = obj

    ' Colours are compared by ARGB value rather than with Color equality. A named colour such as
    ' Color.LimeGreen therefore equals an unnamed colour with the same ARGB, for example one read
    ' back from XML.
    If m_dis_cgf0.ToArgb <> mdo.m_dis_cgf0.ToArgb Then Return False
    If m_dis_cgf1.ToArgb <> mdo.m_dis_cgf1.ToArgb Then Return False
    If m_dis_csff.ToArgb <> mdo.m_dis_csff.ToArgb Then Return False
    If m_dis_cte0.ToArgb <> mdo.m_dis_cte0.ToArgb Then Return False
    If m_dis_cte1.ToArgb <> mdo.m_dis_cte1.ToArgb Then Return False
    If m_dis_cte2.ToArgb <> mdo.m_dis_cte2.ToArgb Then Return False
    If m_dis_cte3.ToArgb <> mdo.m_dis_cte3.ToArgb Then Return False
    If m_dis_cac.ToArgb <> mdo.m_dis_cac.ToArgb Then Return False
    If m_dis_ccr.ToArgb <> mdo.m_dis_ccr.ToArgb Then Return False
    If m_dis_ctq.ToArgb <> mdo.m_dis_ctq.ToArgb Then Return False
    If m_dis_cts.ToArgb <> mdo.m_dis_cts.ToArgb Then Return False
    If m_dis_ctr.ToArgb <> mdo.m_dis_ctr.ToArgb Then Return False
    If m_dis_crr.ToArgb <> mdo.m_dis_crr.ToArgb Then Return False

    If m_dis_cga0.ToArgb <> mdo.m_dis_cga0.ToArgb Then Return False
    If m_dis_cga1.ToArgb <> mdo.m_dis_cga1.ToArgb Then Return False

    ' Coefficients are compared exactly as Single values, with no tolerance.
    If m_dis_stst <> mdo.m_dis_stst Then Return False
    If m_dis_stfo <> mdo.m_dis_stfo Then Return False
    If m_dis_stac <> mdo.m_dis_stac Then Return False
    If m_dis_atqp <> mdo.m_dis_atqp Then Return False
    If m_dis_atqs <> mdo.m_dis_atqs Then Return False
    If m_dis_stqu <> mdo.m_dis_stqu Then Return False
    If m_dis_atso <> mdo.m_dis_atso Then Return False
    If m_dis_stso <> mdo.m_dis_stso Then Return False
    If m_dis_atri <> mdo.m_dis_atri Then Return False

    If m_dis_soto <> mdo.m_dis_soto Then Return False

    Return True

  End Function

#End Region ' Protected

#End Region ' ModOpzioni

#Region " private "

  ''' <summary>
  ''' Colour fields, each mapped to a fixed Color index in the parameter tree and to an attribute of
  ''' the same name without the m_ prefix in XML.
  ''' </summary>
  Private m_dis_cgf0 As Color
  Private m_dis_cgf1 As Color
  Private m_dis_csff As Color
  Private m_dis_cga0 As Color
  Private m_dis_cga1 As Color
  Private m_dis_cte0 As Color
  Private m_dis_cte1 As Color
  Private m_dis_cte2 As Color
  Private m_dis_cte3 As Color
  Private m_dis_cac As Color
  Private m_dis_ccr As Color
  Private m_dis_ctq As Color
  Private m_dis_cts As Color
  Private m_dis_ctr As Color
  Private m_dis_crr As Color
  ''' <summary>
  ''' Dimensionless coefficients (UMis.Dimensione.Nessuna in the tree). The XML attributes carry the
  ''' same names without the m_ prefix.
  ''' </summary>
  Private m_dis_stst As Single
  Private m_dis_stfo As Single
  Private m_dis_stac As Single
  Private m_dis_atqp As Single
  Private m_dis_atqs As Single
  Private m_dis_stqu As Single
  Private m_dis_atso As Single
  Private m_dis_stso As Single
  Private m_dis_atri As Single
  ''' <summary>
  ''' True draws the total stresses. The default False draws only their components.
  ''' </summary>
  Private m_dis_soto As Boolean

#End Region ' private

End Class ' ModIperFondOpzioni
