' Holds drawing options as six gradient colours and six Single coefficients, each in a private
' field behind a plain property. The same values move three ways. CreaParametriDefault builds a
' PrmParametri tree, and EseguiLetturaValori and EseguiScritturaValori copy values to and from it
' through fixed Color and Double indices. ConvertiDerivataInXml and ConvertiDerivataDaXml write
' and read an XML element at version 1.0. ReimpostaValori restores the defaults and is the
' constructor's only step. EseguiControllo reports coefficients that are not above zero, and
' Equals compares every field after the base class check passes.
Imports System.Xml
Imports MideVan.UMis

<Serializable()> _
Public NotInheritable Class ModSuperFondOpzioni

    Inherits MideVan.ProGeo.ModOpzioni

#Region "Funzioni condivise"

    ' Crea parametri di default
    ' ***************************
    Public Shared Function CreaParametriDefault() As PrmParametri
        ' Defines Color indices 0 to 5 and Double indices 1 to 6 across four folders of the
        ' Disegno branch; Double index 0 is never created. EseguiLetturaValori and
        ' EseguiScritturaValori address these same indices, and the default values repeat those in
        ' ReimpostaValori, so a change here must be made in all three places.
        Dim par As New PrmParametri("Opzioni SuperFond")
        Dim ram As PrmParRamo
        Dim car As PrmParCartella
        ' ****
        ' Ramo: Disegno
        ' ****
        ram = par.AggiungiRamo("Disegno")
        car = ram.AggiungiCartella("Terreno")
        car.AggiungiParColor(0, "Colore 1 gradiente terreno.", Drawing.Color.FromArgb(160, 155, 59, 59))
        car.AggiungiParColor(1, "Colore 2 gradiente terreno.", Drawing.Color.FromArgb(80, 217, 183, 183))
        car.AggiungiParColor(2, "Colore 1 gradiente falda.", Drawing.Color.FromArgb(120, 0, 0, 200))
        car.AggiungiParColor(3, "Colore 2 gradiente falda.", Drawing.Color.FromArgb(80, 0, 255, 255))
        car.AggiungiParColor(4, "Colore 1 gradiente pressioni.", Drawing.Color.FromArgb(120, 200, 0, 0))
        car.AggiungiParColor(5, "Colore 2 gradiente pressioni.", Drawing.Color.FromArgb(80, 255, 255, 0))
        ' Double index 6, the pressure text coefficient, sits in the first folder although it is
        ' the highest index; the read and write methods pair it with m_dis_atpr by index, not by
        ' its place in the tree.
        car.AggiungiParDoubleConvalidaMin(6, "Coefficiente per altezza testi pressioni.", Dimensione.Nessuna, 1.0, 0.0)
        car = ram.AggiungiCartella("Fondazione")
        car.AggiungiParDoubleConvalidaMin(1, "Scala retinatura.", Dimensione.Nessuna, 0.02, 0.0)
        car = ram.AggiungiCartella("Riferimenti")
        ' Indices are added out of numeric order: 5 pairs with m_dis_atrf, 2 with m_dis_atqu and 3
        ' with m_dis_atve, as in EseguiLetturaValori.
        car.AggiungiParDoubleConvalidaMin(5, "Coefficiente per altezza testi riferimenti.", Dimensione.Nessuna, 2.0, 0.0)
        car.AggiungiParDoubleConvalidaMin(2, "Coefficiente per altezza testi quote.", Dimensione.Nessuna, 2.0, 0.0)
        car.AggiungiParDoubleConvalidaMin(3, "Coefficiente per altezza testi vettori.", Dimensione.Nessuna, 2.0, 0.0)
        car = ram.AggiungiCartella("Risultati")
        car.AggiungiParDoubleConvalidaMin(4, "Coefficiente per altezza testi risultati.", Dimensione.Nessuna, 12.0, 0.0)
        ' ****
        Return par
    End Function

#End Region

#Region "Costruttori"

    ' Inizializza i parametri di default
    ' ***************************
    Friend Sub New()
        ' Inizializza
        ReimpostaValori()
    End Sub

#End Region

#Region "Proprieta'"

    ''' <summary>
    ''' Each field has one index in the parameter tree and one XML attribute whose name is the field
    ''' name without the m_ prefix; the digit 0 or 1 marks the first or second colour of a gradient
    ''' pair.
    ''' </summary>
    Private m_dis_cgt0 As Drawing.Color
    Private m_dis_cgt1 As Drawing.Color
    Private m_dis_cgf0 As Drawing.Color
    Private m_dis_cgf1 As Drawing.Color
    Private m_dis_cgp0 As Drawing.Color
    Private m_dis_cgp1 As Drawing.Color
    ''' <summary>
    ''' The coefficients are Single, so values read from the Double parameters are narrowed with
    ''' Convert.ToSingle and may come back as the nearest Single rather than the exact Double.
    ''' </summary>
    Private m_dis_atpr As Single
    Private m_dis_spfo As Single
    Private m_dis_atqu As Single
    Private m_dis_atve As Single
    Private m_dis_atrf As Single
    Private m_dis_atri As Single
    ' ***************************
    Public Property DisTerGrad0() As Drawing.Color
        Get
            Return m_dis_cgt0
        End Get
        Set(ByVal value As Drawing.Color)
            m_dis_cgt0 = value
        End Set
    End Property
    ' ****
    Public Property DisTerGrad1() As Drawing.Color
        Get
            Return m_dis_cgt1
        End Get
        Set(ByVal value As Drawing.Color)
            m_dis_cgt1 = value
        End Set
    End Property
    ' ***************************
    Public Property DisFalGrad0() As Drawing.Color
        Get
            Return m_dis_cgf0
        End Get
        Set(ByVal value As Drawing.Color)
            m_dis_cgf0 = value
        End Set
    End Property
    ' ****
    Public Property DisFalGrad1() As Drawing.Color
        Get
            Return m_dis_cgf1
        End Get
        Set(ByVal value As Drawing.Color)
            m_dis_cgf1 = value
        End Set
    End Property
    ' ***************************
    Public Property DisPreGrad0() As Drawing.Color
        Get
            Return m_dis_cgp0
        End Get
        Set(ByVal value As Drawing.Color)
            m_dis_cgp0 = value
        End Set
    End Property
    ' ****
    Public Property DisPreGrad1() As Drawing.Color
        Get
            Return m_dis_cgp1
        End Get
        Set(ByVal value As Drawing.Color)
            m_dis_cgp1 = value
        End Set
    End Property
    ' ***************************
    Public Property DisAltTesPre() As Single
        Get
            Return m_dis_atpr
        End Get
        Set(ByVal value As Single)
            ' Setters store any value unchecked; a zero or negative coefficient set through a
            ' property is only reported when EseguiControllo runs.
            m_dis_atpr = value
        End Set
    End Property
    ' ***************************
    Public Property DisScaPiaFond() As Single
        Get
            Return m_dis_spfo
        End Get
        Set(ByVal value As Single)
            m_dis_spfo = value
        End Set
    End Property
    ' ***************************
    Public Property DisAltTesQuo() As Single
        Get
            Return m_dis_atqu
        End Get
        Set(ByVal value As Single)
            m_dis_atqu = value
        End Set
    End Property
    ' ***************************
    Public Property DisAltTesVet() As Single
        Get
            Return m_dis_atve
        End Get
        Set(ByVal value As Single)
            m_dis_atve = value
        End Set
    End Property
    ' ***************************
    Public Property DisAltTesRif() As Single
        Get
            Return m_dis_atrf
        End Get
        Set(ByVal value As Single)
            m_dis_atrf = value
        End Set
    End Property
    ' ***************************
    Public Property DisAltTesRis() As Single
        Get
            Return m_dis_atri
        End Get
        Set(ByVal value As Single)
            m_dis_atri = value
        End Set
    End Property
    ' ***************************

#End Region

    ' ***************************
    Public Shared Shadows Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' For ns_prefix "sf" the result is "sf:ModSuperFondOpzioni"; for Nothing or an empty
        ' prefix it is the bare name. The method hides the base version, so the result depends on
        ' the declared type used for the call.
        If (String.IsNullOrEmpty(ns_prefix)) Then
            Return "ModSuperFondOpzioni"
        Else
            Return ns_prefix & ":" & "ModSuperFondOpzioni"
        End If
    End Function

#Region "Public"

    ' ***************************
    Protected Overrides Sub EseguiControllo(ByVal aee As IErrAscoltatoreEsteso)
        ' Each coefficient must be strictly above zero, so an exact 0 is reported as well, with
        ' 0.0 given as the lower limit. The colours are not checked, since any ARGB value is
        ' accepted.
        If (m_dis_spfo <= 0) Then
            aee.ErroreNumeroOltreLimiteInf("Scala piastrella retino fondazione non valida.", m_dis_spfo, 0.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        End If
        ' ****
        If (m_dis_atpr <= 0) Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi pressioni non valida.", m_dis_atpr, 0.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        End If
        ' ****
        If (m_dis_atqu <= 0) Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi quote non valida.", m_dis_atqu, 0.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        End If
        ' ****
        If (m_dis_atve <= 0) Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi vettori non valida.", m_dis_atve, 0.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        End If
        ' ****
        If (m_dis_atrf <= 0) Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi riferimenti non valida.", m_dis_atrf, 0.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        End If
        ' ****
        If (m_dis_atri <= 0) Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi risultati non valida.", m_dis_atri, 0.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        End If
        ' ****
    End Sub

    ' ***************************
    Public Overrides Sub ReimpostaValori()
        ' These defaults must stay equal to those in CreaParametriDefault, so that a fresh
        ' instance and a freshly built parameter tree agree.
        m_dis_cgt0 = Drawing.Color.FromArgb(160, 155, 59, 59)
        m_dis_cgt1 = Drawing.Color.FromArgb(80, 217, 183, 183)
        m_dis_cgf0 = Drawing.Color.FromArgb(120, 0, 0, 200)
        m_dis_cgf1 = Drawing.Color.FromArgb(80, 0, 255, 255)
        m_dis_cgp0 = Drawing.Color.FromArgb(120, 200, 0, 0)
        m_dis_cgp1 = Drawing.Color.FromArgb(80, 255, 255, 0)
        m_dis_atpr = 1.0F
        m_dis_spfo = 0.02F
        m_dis_atqu = 2.0F
        m_dis_atve = 2.0F
        m_dis_atrf = 2.0F
        m_dis_atri = 12.0F
    End Sub

    ' ***************************
    Protected Overrides Sub EseguiLetturaValori(ByVal prm As PrmParametri, ByVal aee As IErrAscoltatoreEsteso)
        ' The highest index read below is 6 for Doubles and 5 for Colours, so IndiceMax must reach
        ' at least those values for every read to have a matching parameter.
        If (prm.IndiceMax(PrmParametro.TipoParametro.ValDouble) < 6) Then
            aee.Errore("Numero di parametri ""Double"" insufficiente.", Err.LivelloErrore.Critico)
        End If
        If (prm.IndiceMax(PrmParametro.TipoParametro.ValRGBColor) < 5) Then
            aee.Errore("Numero di parametri ""Color"" insufficiente.", Err.LivelloErrore.Critico)
        End If
        ' ****
        m_dis_cgt0 = prm.ParColor(0)
        m_dis_cgt1 = prm.ParColor(1)
        m_dis_cgf0 = prm.ParColor(2)
        m_dis_cgf1 = prm.ParColor(3)
        m_dis_cgp0 = prm.ParColor(4)
        m_dis_cgp1 = prm.ParColor(5)
        ' The Double indices do not follow field order: 6, 1, 2, 3, 5 and 4 feed the pressure,
        ' scale, quote, vector, reference and result fields. Each value is narrowed to Single.
        m_dis_atpr = Convert.ToSingle(prm.ParDouble(6))
        m_dis_spfo = Convert.ToSingle(prm.ParDouble(1))
        m_dis_atqu = Convert.ToSingle(prm.ParDouble(2))
        m_dis_atve = Convert.ToSingle(prm.ParDouble(3))
        m_dis_atrf = Convert.ToSingle(prm.ParDouble(5))
        m_dis_atri = Convert.ToSingle(prm.ParDouble(4))
        ' ****
    End Sub

    ' ***************************
    Protected Overrides Sub EseguiScritturaValori(ByVal prm As PrmParametri, ByVal aee As IErrAscoltatoreEsteso)
        ' Uses the same index mapping as EseguiLetturaValori in the other direction, so a write
        ' followed by a read gives back every field. Each Single widens to Double without loss.
        If (prm.IndiceMax(PrmParametro.TipoParametro.ValDouble) < 6) Then
            aee.Errore("Numero di parametri ""Double"" insufficiente.", Err.LivelloErrore.Critico)
        End If
        If (prm.IndiceMax(PrmParametro.TipoParametro.ValRGBColor) < 5) Then
            aee.Errore("Numero di parametri ""Color"" insufficiente.", Err.LivelloErrore.Critico)
        End If
        ' ****
        prm.ParColor(0) = m_dis_cgt0
        prm.ParColor(1) = m_dis_cgt1
        prm.ParColor(2) = m_dis_cgf0
        prm.ParColor(3) = m_dis_cgf1
        prm.ParColor(4) = m_dis_cgp0
        prm.ParColor(5) = m_dis_cgp1
        prm.ParDouble(6) = m_dis_atpr
        prm.ParDouble(1) = m_dis_spfo
        prm.ParDouble(2) = m_dis_atqu
        prm.ParDouble(3) = m_dis_atve
        prm.ParDouble(5) = m_dis_atrf
        prm.ParDouble(4) = m_dis_atri
        ' ****
    End Sub

    ' ***************************
    Public Overrides Function Clone() As ModOpzioni
        ' Every field of this class is a value type (Color or Single), so the memberwise copy
        ' gives an independent set of display values.
        ' ****
        Return CType(MemberwiseClone(), ModSuperFondOpzioni)
    End Function


    ' ***************************
    Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal c As ModOpzioni.Campi)
        ' Attributes go on this element and the base class content from c follows as a child,
        ' nested before WriteEndElement. ConvertiDerivataDaXml expects that content as the first
        ' child element.
        wrt.WriteStartElement("ModSuperFondOpzioni", ns_uri)
        ' versione must be the first attribute written, because the reader requires it in first
        ' position.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' ToArgb packs alpha into the high byte, so colours with alpha of 128 or more give
        ' negative numbers. For example, (160, 155, 59, 59) is written as -1600439493, and
        ' FromArgb(Int32) rebuilds the same components.
        wrt.WriteAttributeString("dis_cgt0", ns_uri, XmlConvert.ToString(m_dis_cgt0.ToArgb))
        wrt.WriteAttributeString("dis_cgt1", ns_uri, XmlConvert.ToString(m_dis_cgt1.ToArgb))
        wrt.WriteAttributeString("dis_cgf0", ns_uri, XmlConvert.ToString(m_dis_cgf0.ToArgb))
        wrt.WriteAttributeString("dis_cgf1", ns_uri, XmlConvert.ToString(m_dis_cgf1.ToArgb))
        wrt.WriteAttributeString("dis_cgp0", ns_uri, XmlConvert.ToString(m_dis_cgp0.ToArgb))
        wrt.WriteAttributeString("dis_cgp1", ns_uri, XmlConvert.ToString(m_dis_cgp1.ToArgb))
        ' XmlConvert formats the Single independently of the current culture, which
        ' XmlConvert.ToSingle on read relies on.
        wrt.WriteAttributeString("dis_atpr", ns_uri, XmlConvert.ToString(m_dis_atpr))
        wrt.WriteAttributeString("dis_spfo", ns_uri, XmlConvert.ToString(m_dis_spfo))
        wrt.WriteAttributeString("dis_atqu", ns_uri, XmlConvert.ToString(m_dis_atqu))
        wrt.WriteAttributeString("dis_atve", ns_uri, XmlConvert.ToString(m_dis_atve))
        wrt.WriteAttributeString("dis_atrf", ns_uri, XmlConvert.ToString(m_dis_atrf))
        wrt.WriteAttributeString("dis_atri", ns_uri, XmlConvert.ToString(m_dis_atri))
        ' ****
        c.ConvertiInXml(wrt, ns_uri)
        ' ****
        wrt.WriteEndElement()
    End Sub

    ' ***************************
    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String, ByVal c As ModOpzioni.Campi)
        ' Only LocalName is compared, so an element with the right name in any namespace is
        ' accepted.
        If (rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModSuperFondOpzioni") Then
            Throw New ErrXmlConvNomeElementoException("ModSuperFondOpzioni", rdr.LocalName)
        End If
        ' ****
        If (Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione") Then
            ' Fails if there are no attributes or if the first one is not versione. Any version
            ' text other than "1.0" raises a version exception.
            Throw New ErrXmlConvAttributoMancanteException("ModSuperFondOpzioni", "versione")
        Else
            Select Case rdr.Value
                Case "1.0"
                Case Else
                    Throw New ErrXmlConvVersioneException("ModSuperFondOpzioni", rdr.Value)
            End Select
        End If
        ' ****
        Do While (rdr.MoveToNextAttribute())
            ' Unknown attributes are skipped. Absent ones leave the field as it was, so a partial
            ' element keeps the defaults or earlier values for the rest.
            Select Case rdr.LocalName
                Case "dis_cgt0"
                    m_dis_cgt0 = Drawing.Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cgt1"
                    m_dis_cgt1 = Drawing.Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cgf0"
                    m_dis_cgf0 = Drawing.Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cgf1"
                    m_dis_cgf1 = Drawing.Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cgp0"
                    m_dis_cgp0 = Drawing.Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cgp1"
                    m_dis_cgp1 = Drawing.Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_atpr"
                    m_dis_atpr = XmlConvert.ToSingle(rdr.Value)
                Case "dis_spfo"
                    m_dis_spfo = XmlConvert.ToSingle(rdr.Value)
                Case "dis_atqu"
                    m_dis_atqu = XmlConvert.ToSingle(rdr.Value)
                Case "dis_atve"
                    m_dis_atve = XmlConvert.ToSingle(rdr.Value)
                Case "dis_atrf"
                    m_dis_atrf = XmlConvert.ToSingle(rdr.Value)
                Case "dis_atri"
                    m_dis_atri = XmlConvert.ToSingle(rdr.Value)
            End Select
        Loop
        ' Returns from the attributes to the element node, so the Depth taken next is the
        ' element's own depth.
        rdr.MoveToElement()
        ' ****
        Dim dpt As Integer = rdr.Depth
        ' Advances through child nodes such as whitespace and comments. The first child Element is
        ' passed to c, then XmlConv.XmlEsciDaElemento is called with the starting depth and the
        ' search stops, so later child elements are not read here. For a self-closing element,
        ' Read moves to a node no deeper than dpt, the loop is skipped and c reads nothing.
        rdr.Read()
        Do While (rdr.Depth > dpt)
            If (rdr.NodeType = XmlNodeType.Element) Then
                c.ConvertiDaXml(rdr, ns_uri)
                XmlConv.XmlEsciDaElemento(rdr, dpt)
                Exit Do
            End If
            rdr.Read()
        Loop
        ' ****
    End Sub

    ' ***************************
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' The base fields are compared first, so two instances with equal drawing options but
        ' different base values are unequal.
        If (Not MyBase.Equals(obj)) Then
            Return False
        End If
        ' ****
        If (obj Is Nothing) Then
            Return False
        End If
        ' ****
        If (Not (TypeOf obj Is ModSuperFondOpzioni)) Then
            ' Requires the exact type rather than only a ModOpzioni, so the field access through
            ' t_cm below is valid.
            Return False
        End If
        ' ****
        Dim t_cm As ModSuperFondOpzioni = CType(obj, ModSuperFondOpzioni)
        ' ****
        If (Not m_dis_cgt0.ToArgb = t_cm.m_dis_cgt0.ToArgb) Then
            Return False
        End If
        ' Colours are compared by ToArgb, not by Color equality, so a named colour and an ARGB
        ' colour with the same components count as equal. This matches how XML stores them as
        ' plain ARGB integers.
        If (Not m_dis_cgt1.ToArgb = t_cm.m_dis_cgt1.ToArgb) Then
            Return False
        End If
        If (Not m_dis_cgf0.ToArgb = t_cm.m_dis_cgf0.ToArgb) Then
            Return False
        End If
        If (Not m_dis_cgf1.ToArgb = t_cm.m_dis_cgf1.ToArgb) Then
            Return False
        End If
        If (Not m_dis_cgp0.ToArgb = t_cm.m_dis_cgp0.ToArgb) Then
            Return False
        End If
        If (Not m_dis_cgp1.ToArgb = t_cm.m_dis_cgp1.ToArgb) Then
            Return False
        End If
        ' Coefficients are compared exactly with no tolerance, so values that differ only in the
        ' last bit of the Single make the instances unequal.
        If (Not m_dis_atpr = t_cm.m_dis_atpr) Then
            Return False
        End If
        If (Not m_dis_spfo = t_cm.m_dis_spfo) Then
            Return False
        End If
        If (Not m_dis_atqu = t_cm.m_dis_atqu) Then
            Return False
        End If
        If (Not m_dis_atve = t_cm.m_dis_atve) Then
            Return False
        End If
        If (Not m_dis_atrf = t_cm.m_dis_atrf) Then
            Return False
        End If
        If (Not m_dis_atri = t_cm.m_dis_atri) Then
            Return False
        End If
        ' ****
        Return True
    End Function


#End Region

End Class
