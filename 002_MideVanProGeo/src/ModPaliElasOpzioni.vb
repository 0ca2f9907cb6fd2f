' Holds the colour and size settings used to draw a pile foundation model, and moves them between
' three forms: the typed fields of this class, an indexed parameter tree (PrmParametri) and an XML
' element. CreaParametriDefault builds the parameter tree with the same defaults that
' ReimpostaValori puts into the fields. EseguiLetturaValori and EseguiScritturaValori copy fields
' from and to that tree by fixed Double and Color indices. ConvertiDerivataInXml and
' ConvertiDerivataDaXml write and read the same values as attributes, followed by the nested Campi
' element. EseguiControllo reports each non-positive size coefficient, and Equals and Clone treat
' all seventeen fields as the state of an instance.
Imports MideVan.Errori
Imports System.Xml
Imports MideVan.UMis
Imports MideVan.Norme

'*******************************************************************************************************************
'** Opzioni per disegno fondazione.
'*******************************************************************************************************************
<System.Serializable()> _
Public NotInheritable Class ModPaliElasOpzioni

    Inherits ModOpzioni

    '-------------------------------------------------------------------------------------------------------------------
    Public Shared Function CreaParametriDefault() As PrmParametri

        Dim cart As PrmParCartella
        ' Builds one branch, "Disegno", with five folders. The index given to each parameter is
        ' the slot that EseguiLetturaValori reads and EseguiScritturaValori writes, so the indices
        ' here and in those two methods must stay in step. Double slots 1 to 7 and colour slots 0
        ' to 9 are each used once, and each default equals the one set in ReimpostaValori.
        Dim ret As New PrmParametri("Opzioni PaliElas")
        With ret
            Dim dis As PrmParRamo = .AggiungiRamo("Disegno")
            cart = dis.AggiungiCartella("Terreno")
            ' Alpha values of 160 and 80 make both terrain gradient colours partly transparent;
            ' ReimpostaValori repeats the same ARGB values.
            cart.AggiungiParColor(0, "Colore 1 gradiente terreno.", System.Drawing.Color.FromArgb(160, 155, 59, 59))
            cart.AggiungiParColor(1, "Colore 2 gradiente terreno.", System.Drawing.Color.FromArgb(80, 217, 183, 183))
            cart = dis.AggiungiCartella("Fondazione")
            cart.AggiungiParDoubleConvalidaMin(1, "Scala retinatura.", Dimensione.Nessuna, 0.1, 0)
            cart = dis.AggiungiCartella("Pali")
            cart.AggiungiParDoubleConvalidaMin(2, "Scala retinatura.", Dimensione.Nessuna, 0.1, 0)
            ' Double slot 7 sits in the "Pali" folder and not at the end; only the index ties a
            ' parameter to its field, never the folder or the order of the calls.
            cart.AggiungiParDoubleConvalidaMin(7, "Coefficiente per altezza testi palo.", Dimensione.Nessuna, 3, 0)
            cart.AggiungiParColor(2, "Colore testi palo.", System.Drawing.Color.Black)
            cart.AggiungiParColor(3, "Colore sfondo testi palo.", System.Drawing.Color.LemonChiffon)
            cart.AggiungiParColor(4, "Colore bordo testi palo.", System.Drawing.Color.Black)
            cart = dis.AggiungiCartella("Riferimenti")
            cart.AggiungiParDoubleConvalidaMin(3, "Coefficiente per altezza testi quote.", Dimensione.Nessuna, 6, 0)
            cart.AggiungiParDoubleConvalidaMin(4, "Coefficiente per altezza testi vettori.", Dimensione.Nessuna, 4, 0)
            ' Colour slots 8 and 9 are added before slots 5 to 7, which again shows that the call
            ' order has no effect on the mapping.
            cart.AggiungiParColor(8, "Colore vettori riferimento.", System.Drawing.Color.Yellow)
            cart.AggiungiParColor(9, "Colore vettori azioni.", System.Drawing.Color.Magenta)
            cart.AggiungiParColor(5, "Colore testi vettori.", System.Drawing.Color.Black)
            cart.AggiungiParColor(6, "Colore sfondo testi vettori.", System.Drawing.Color.LemonChiffon)
            cart.AggiungiParColor(7, "Colore bordo testi vettori.", System.Drawing.Color.Black)
            cart.AggiungiParDoubleConvalidaMin(5, "Coefficiente per dimensione freccia vettori.", Dimensione.Nessuna, 4, 0)

            cart = dis.AggiungiCartella("Risultati")
            cart.AggiungiParDoubleConvalidaMin(6, "Coefficiente per altezza testi risultati.", Dimensione.Nessuna, 6, 0)

        End With
        Return ret

    End Function

    '-------------------------------------------------------------------------------------------------------------------
    Friend Sub New()

        ' Fills every field with the defaults, so a new instance never holds the zero sizes that
        ' EseguiControllo would reject.
        ReimpostaValori()

    End Sub

    '-------------------------------------------------------------------------------------------------------------------
    Public Property DisTerGrad0() As System.Drawing.Color
        Get
            Return m_dis_cgt0
        End Get
        Set(value As System.Drawing.Color)
            m_dis_cgt0 = value
        End Set
    End Property
    Private m_dis_cgt0 As System.Drawing.Color

    ''' <summary>
    ''' Colour slot 1, XML attribute dis_cgt1.
    ''' </summary>
    Public Property DisTerGrad1() As System.Drawing.Color
        Get
            Return m_dis_cgt1
        End Get
        Set(value As System.Drawing.Color)
            m_dis_cgt1 = value
        End Set
    End Property
    Private m_dis_cgt1 As System.Drawing.Color

    ''' <summary>
    ''' Double slot 1, XML attribute dis_spfo; EseguiControllo requires it to be greater than zero.
    ''' </summary>
    Public Property DisScaPiaFond() As Single
        Get
            Return m_dis_spfo
        End Get
        Set(value As Single)
            m_dis_spfo = value
        End Set
    End Property
    Private m_dis_spfo As Single

    ''' <summary>
    ''' Double slot 2, XML attribute dis_sppa; must be greater than zero.
    ''' </summary>
    Public Property DisScaPiaPali() As Single
        Get
            Return m_dis_sppa
        End Get
        Set(value As Single)
            m_dis_sppa = value
        End Set
    End Property
    Private m_dis_sppa As Single

    ''' <summary>
    ''' Double slot 3, XML attribute dis_atqu; must be greater than zero.
    ''' </summary>
    Public Property DisAltTesQuo() As Single
        Get
            Return m_dis_atqu
        End Get
        Set(value As Single)
            m_dis_atqu = value
        End Set
    End Property
    Private m_dis_atqu As Single

    ''' <summary>
    ''' Double slot 4, XML attribute dis_atve; must be greater than zero.
    ''' </summary>
    Public Property DisAltTesVet() As Single
        Get
            Return m_dis_atve
        End Get
        Set(value As Single)
            m_dis_atve = value
        End Set
    End Property
    Private m_dis_atve As Single

    ''' <summary>
    ''' Double slot 5, XML attribute dis_dfve; must be greater than zero.
    ''' </summary>
    Public Property DisDimFreVet() As Single
        Get
            Return m_dis_dfve
        End Get
        Set(value As Single)
            m_dis_dfve = value
        End Set
    End Property
    Private m_dis_dfve As Single

    ''' <summary>
    ''' Double slot 6, XML attribute dis_atri; must be greater than zero.
    ''' </summary>
    Public Property DisAltTesRis() As Single
        Get
            Return m_dis_atri
        End Get
        Set(value As Single)
            m_dis_atri = value
        End Set
    End Property
    Private m_dis_atri As Single

    ''' <summary>
    ''' Double slot 7, XML attribute dis_atpa; must be greater than zero.
    ''' </summary>
    Public Property DisAltTesPal() As Single
        Get
            Return m_dis_atpa
        End Get
        Set(value As Single)
            m_dis_atpa = value
        End Set
    End Property
    Private m_dis_atpa As Single

    ''' <summary>
    ''' Colour slot 2, XML attribute dis_ctp.
    ''' </summary>
    Public Property DisColTesPal() As System.Drawing.Color
        Get
            Return m_dis_ctp
        End Get
        Set(value As System.Drawing.Color)
            m_dis_ctp = value
        End Set
    End Property
    Private m_dis_ctp As System.Drawing.Color

    ''' <summary>
    ''' Colour slot 3, XML attribute dis_cstp.
    ''' </summary>
    Public Property DisColSfoTesPal() As System.Drawing.Color
        Get
            Return m_dis_cstp
        End Get
        Set(value As System.Drawing.Color)
            m_dis_cstp = value
        End Set
    End Property
    Private m_dis_cstp As System.Drawing.Color

    ''' <summary>
    ''' Colour slot 4, XML attribute dis_cbtp.
    ''' </summary>
    Public Property DisColBorTesPal() As System.Drawing.Color
        Get
            Return m_dis_cbtp
        End Get
        Set(value As System.Drawing.Color)
            m_dis_cbtp = value
        End Set
    End Property
    Private m_dis_cbtp As System.Drawing.Color


    ''' <summary>
    ''' Colour slot 8, XML attribute dis_cv0.
    ''' </summary>
    Public Property DisColVet0() As System.Drawing.Color
        Get
            Return m_dis_cv0
        End Get
        Set(value As System.Drawing.Color)
            m_dis_cv0 = value
        End Set
    End Property
    Private m_dis_cv0 As System.Drawing.Color

    ''' <summary>
    ''' Colour slot 9, XML attribute dis_cv1.
    ''' </summary>
    Public Property DisColVet1() As System.Drawing.Color
        Get
            Return m_dis_cv1
        End Get
        Set(value As System.Drawing.Color)
            m_dis_cv1 = value
        End Set
    End Property
    Private m_dis_cv1 As System.Drawing.Color

    ''' <summary>
    ''' Colour slot 5, XML attribute dis_ctv.
    ''' </summary>
    Public Property DisColTesVet() As System.Drawing.Color
        Get
            Return m_dis_ctv
        End Get
        Set(value As System.Drawing.Color)
            m_dis_ctv = value
        End Set
    End Property
    Private m_dis_ctv As System.Drawing.Color

    ''' <summary>
    ''' Colour slot 6, XML attribute dis_cstv.
    ''' </summary>
    Public Property DisColSfoTesVet() As System.Drawing.Color
        Get
            Return m_dis_cstv
        End Get
        Set(value As System.Drawing.Color)
            m_dis_cstv = value
        End Set
    End Property
    Private m_dis_cstv As System.Drawing.Color

    ''' <summary>
    ''' Colour slot 7, XML attribute dis_cbtv.
    ''' </summary>
    Public Property DisColBorTesVet() As System.Drawing.Color
        Get
            Return m_dis_cbtv
        End Get
        Set(value As System.Drawing.Color)
            m_dis_cbtv = value
        End Set
    End Property
    Private m_dis_cbtv As System.Drawing.Color

    '-------------------------------------------------------------------------------------------------------------------
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

        ' Nothing and an empty prefix both give the bare name; prefix "p" gives
        ' "p:ModPaliElasOpzioni". The local part must match the element that ConvertiDerivataInXml
        ' writes and ConvertiDerivataDaXml checks.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "ModPaliElasOpzioni"
        Else
            Return ns_prefix & ":ModPaliElasOpzioni"
        End If

    End Function

    '-------------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub EseguiControllo(aee As IErrAscoltatoreEsteso)

        ' Zero is rejected as well as negative values. Every check runs on its own, so two fill
        ' scales both at 0 produce two separate critical reports.
        If m_dis_spfo <= 0 Then
            aee.ErroreNumeroOltreLimiteInf("Scala piastrella retino fondazione non valida.", m_dis_spfo, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        End If

        If m_dis_sppa <= 0 Then
            aee.ErroreNumeroOltreLimiteInf("Scala piastrella retino pali non valida.", m_dis_sppa, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        End If

        If m_dis_atqu <= 0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi quote non valida.", m_dis_atqu, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        End If

        If m_dis_atve <= 0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi vettori non valida.", m_dis_atve, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        End If

        If m_dis_dfve <= 0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per dimensione frecce vettori non valida.", m_dis_dfve, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        End If

        If m_dis_atri <= 0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi risultati non valida.", m_dis_atri, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        End If

        If m_dis_atpa <= 0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi palo non valida.", m_dis_atpa, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
        End If

    End Sub

    '-------------------------------------------------------------------------------------------------------------------
    Public Overrides Sub ReimpostaValori()

        ' Must stay equal to the defaults in CreaParametriDefault; otherwise a reset instance and
        ' a fresh parameter tree would disagree.
        m_dis_cgt0 = System.Drawing.Color.FromArgb(160, 155, 59, 59)
        m_dis_cgt1 = System.Drawing.Color.FromArgb(80, 217, 183, 183)
        m_dis_spfo = 0.1F
        m_dis_sppa = 0.1F
        m_dis_atqu = 6.0F
        m_dis_atve = 4.0F
        m_dis_dfve = 4.0F
        m_dis_atri = 6.0F
        m_dis_atpa = 3.0F
        m_dis_ctp = System.Drawing.Color.Black
        m_dis_cstp = System.Drawing.Color.LemonChiffon
        m_dis_cbtp = System.Drawing.Color.Black
        m_dis_cv0 = System.Drawing.Color.Yellow
        m_dis_cv1 = System.Drawing.Color.Magenta
        m_dis_ctv = System.Drawing.Color.Black
        m_dis_cstv = System.Drawing.Color.LemonChiffon
        m_dis_cbtv = System.Drawing.Color.Black

    End Sub

    '-------------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub EseguiLetturaValori( _
                           ByVal prm As PrmParametri, _
                                 ByVal aee As IErrAscoltatoreEsteso)

        With prm

            ' The Double slots used run from 1 to 7 and the colour slots from 0 to 9, so the
            ' highest index of each type must reach 7 and 9. A shortfall is reported to aee as
            ' critical.
            If .IndiceMax(PrmParametro.TipoParametro.ValDouble) < 7 Then
                aee.Errore("Numero di parametri ""Double"" insufficiente.", Err.LivelloErrore.Critico)
            End If

            If .IndiceMax(PrmParametro.TipoParametro.ValRGBColor) < 9 Then
                aee.Errore("Numero di parametri ""Color"" insufficiente.", Err.LivelloErrore.Critico)
            End If

            ' The assignments follow the folder layout of the tree, not the index order; each slot
            ' feeds exactly one field.
            m_dis_cgt0 = .ParColor(0)
            m_dis_cgt1 = .ParColor(1)
            m_dis_spfo = .ParDouble(1)
            m_dis_sppa = .ParDouble(2)
            m_dis_atqu = .ParDouble(3)
            m_dis_atve = .ParDouble(4)
            m_dis_dfve = .ParDouble(5)
            m_dis_atri = .ParDouble(6)
            m_dis_atpa = .ParDouble(7)
            m_dis_ctp = .ParColor(2)
            m_dis_cstp = .ParColor(3)
            m_dis_cbtp = .ParColor(4)
            m_dis_cv0 = .ParColor(8)
            m_dis_cv1 = .ParColor(9)
            m_dis_ctv = .ParColor(5)
            m_dis_cstv = .ParColor(6)
            m_dis_cbtv = .ParColor(7)

        End With

    End Sub

    '-------------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub EseguiScritturaValori( _
                            ByVal prm As PrmParametri, _
                            ByVal aee As IErrAscoltatoreEsteso)

        With prm

            ' These are the same index checks as in EseguiLetturaValori, so both directions expect
            ' a tree shaped like the one CreaParametriDefault builds.
            If .IndiceMax(PrmParametro.TipoParametro.ValDouble) < 7 Then
                aee.Errore("Numero di parametri ""Double"" insufficiente.", Err.LivelloErrore.Critico)
            End If

            If .IndiceMax(PrmParametro.TipoParametro.ValRGBColor) < 9 Then
                aee.Errore("Numero di parametri ""Color"" insufficiente.", Err.LivelloErrore.Critico)
            End If

            ' Each field goes back into the slot from which EseguiLetturaValori reads it.
            .ParColor(0) = m_dis_cgt0
            .ParColor(1) = m_dis_cgt1
            .ParDouble(1) = m_dis_spfo
            .ParDouble(2) = m_dis_sppa
            .ParDouble(3) = m_dis_atqu
            .ParDouble(4) = m_dis_atve
            .ParDouble(5) = m_dis_dfve
            .ParDouble(6) = m_dis_atri
            .ParDouble(7) = m_dis_atpa
            .ParColor(2) = m_dis_ctp
            .ParColor(3) = m_dis_cstp
            .ParColor(4) = m_dis_cbtp
            .ParColor(8) = m_dis_cv0
            .ParColor(9) = m_dis_cv1
            .ParColor(5) = m_dis_ctv
            .ParColor(6) = m_dis_cstv
            .ParColor(7) = m_dis_cbtv


        End With

    End Sub

    '-------------------------------------------------------------------------------------------------------------------
    Public Overrides Function Clone() As ModOpzioni

        ' Every field declared here is a Single or a Color, both value types, so the shallow copy
        ' gives the clone its own values. Whatever ModOpzioni holds is copied the same shallow
        ' way.
        Return Me.MemberwiseClone()

    End Function

    '-------------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub ConvertiDerivataInXml( _
                                ByVal wrt As System.Xml.XmlWriter, _
                                ByVal ns_uri As String, _
                                ByVal c As Campi)

        ' The element name and the leading versione attribute are the first things
        ' ConvertiDerivataDaXml checks. Colours are written as signed ARGB integers: the default
        ' terrain colour FromArgb(160,155,59,59) is 0xA09B3B3B, which as an Int32 is -1600439493.
        wrt.WriteStartElement("ModPaliElasOpzioni", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("dis_cgt0", ns_uri, XmlConvert.ToString(m_dis_cgt0.ToArgb))
        wrt.WriteAttributeString("dis_cgt1", ns_uri, XmlConvert.ToString(m_dis_cgt1.ToArgb))
        ' XmlConvert writes a Single in culture-invariant form, so 0.1F becomes "0.1" whatever the
        ' locale of the machine.
        wrt.WriteAttributeString("dis_spfo", ns_uri, XmlConvert.ToString(m_dis_spfo))
        wrt.WriteAttributeString("dis_sppa", ns_uri, XmlConvert.ToString(m_dis_sppa))
        wrt.WriteAttributeString("dis_atqu", ns_uri, XmlConvert.ToString(m_dis_atqu))
        wrt.WriteAttributeString("dis_atve", ns_uri, XmlConvert.ToString(m_dis_atve))
        wrt.WriteAttributeString("dis_dfve", ns_uri, XmlConvert.ToString(m_dis_dfve))
        wrt.WriteAttributeString("dis_atri", ns_uri, XmlConvert.ToString(m_dis_atri))
        wrt.WriteAttributeString("dis_atpa", ns_uri, XmlConvert.ToString(m_dis_atpa))
        wrt.WriteAttributeString("dis_ctp", ns_uri, XmlConvert.ToString(m_dis_ctp.ToArgb))
        wrt.WriteAttributeString("dis_cstp", ns_uri, XmlConvert.ToString(m_dis_cstp.ToArgb))
        wrt.WriteAttributeString("dis_cbtp", ns_uri, XmlConvert.ToString(m_dis_cbtp.ToArgb))
        wrt.WriteAttributeString("dis_cv0", ns_uri, XmlConvert.ToString(m_dis_cv0.ToArgb))
        wrt.WriteAttributeString("dis_cv1", ns_uri, XmlConvert.ToString(m_dis_cv1.ToArgb))
        wrt.WriteAttributeString("dis_ctv", ns_uri, XmlConvert.ToString(m_dis_ctv.ToArgb))
        wrt.WriteAttributeString("dis_cstv", ns_uri, XmlConvert.ToString(m_dis_cstv.ToArgb))
        wrt.WriteAttributeString("dis_cbtv", ns_uri, XmlConvert.ToString(m_dis_cbtv.ToArgb))

        ' Campi is written after all attributes, as the only child element, which is where
        ' ConvertiDerivataDaXml looks for it.
        c.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()

    End Sub

    '-------------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub ConvertiDerivataDaXml( _
                                ByVal rdr As System.Xml.XmlReader, _
                                ByVal ns_uri As String, _
                                ByVal c As Campi)

        ' The reader must be on the start tag itself. Only the local name is compared, so the
        ' namespace prefix does not affect this check.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModPaliElasOpzioni" Then
            Throw New ErrXmlConvNomeElementoException("ModPaliElasOpzioni", rdr.LocalName)
        End If

        ' versione must be the first attribute, as ConvertiDerivataInXml writes it. Any other
        ' order fails here, even if versione appears later.
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("ModPaliElasOpzioni", "versione")
        End If

        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("ModPaliElasOpzioni", rdr.Value)
        End If

        ' The loop starts on the versione attribute, which matches no Case. Unknown attributes are
        ' skipped, and a missing attribute leaves its field at the current value, so a freshly
        ' built instance keeps its default there. A malformed number makes XmlConvert throw, and
        ' any fields read before it stay changed.
        Do
            Select Case rdr.LocalName
                ' FromArgb reverses ToArgb, so -1600439493 gives back alpha 160, red 155, green 59
                ' and blue 59. The result is always an unnamed colour, even if a named colour such
                ' as Black was written.
                Case "dis_cgt0" : m_dis_cgt0 = System.Drawing.Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cgt1" : m_dis_cgt1 = System.Drawing.Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_spfo" : m_dis_spfo = XmlConvert.ToSingle(rdr.Value)
                Case "dis_sppa" : m_dis_sppa = XmlConvert.ToSingle(rdr.Value)
                Case "dis_atqu" : m_dis_atqu = XmlConvert.ToSingle(rdr.Value)
                Case "dis_atve" : m_dis_atve = XmlConvert.ToSingle(rdr.Value)
                Case "dis_dfve" : m_dis_dfve = XmlConvert.ToSingle(rdr.Value)
                Case "dis_atri" : m_dis_atri = XmlConvert.ToSingle(rdr.Value)
                Case "dis_atpa" : m_dis_atpa = XmlConvert.ToSingle(rdr.Value)
                Case "dis_ctp" : m_dis_ctp = System.Drawing.Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cstp" : m_dis_cstp = System.Drawing.Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cbtp" : m_dis_cbtp = System.Drawing.Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cv0" : m_dis_cv0 = System.Drawing.Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cv1" : m_dis_cv1 = System.Drawing.Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_ctv" : m_dis_ctv = System.Drawing.Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cstv" : m_dis_cstv = System.Drawing.Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cbtv" : m_dis_cbtv = System.Drawing.Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
            End Select
        Loop While rdr.MoveToNextAttribute

        ' Returns from the attributes to the element node, so that Depth and Read work from the
        ' start tag.
        rdr.MoveToElement()

        Dim depth As Integer = rdr.Depth

        ' After one Read, a depth no greater than the element's means there is no content. This
        ' covers a self-closing element and an end tag that follows straight after the start tag.
        rdr.Read()

        If rdr.Depth <= depth Then Exit Sub

        ' Skips text, whitespace and comments until the first child element, hands it to Campi,
        ' then passes the saved depth to XmlEsciDaElemento. Only that first child element is read.
        ' If the content holds no element, the loop stops on reaching the closing depth.
        Do
            If rdr.NodeType = XmlNodeType.Element Then

                c.ConvertiDaXml(rdr, ns_uri)

                XmlConv.XmlEsciDaElemento(rdr, depth)
                Exit Do

            End If

            rdr.Read() : If rdr.Depth <= depth Then Exit Do
        Loop

    End Sub

    '-------------------------------------------------------------------------------------------------------------------
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        ' The base comparison runs first, so options that differ in what ModOpzioni keeps are
        ' unequal before any field here is checked.
        If Not MyBase.Equals(obj) Then Return False

        If obj Is Nothing Then Return False
        If Not TypeOf obj Is ModPaliElasOpzioni Then Return False

        Dim o As ModPaliElasOpzioni = obj

        ' Colours are compared by ARGB value rather than Color.Equals, so Color.Black and
        ' FromArgb(255,0,0,0) count as equal. This matters because colours read back from XML or
        ' ARGB are unnamed.
        If m_dis_cgt0.ToArgb <> o.m_dis_cgt0.ToArgb Then Return False
        If m_dis_cgt1.ToArgb <> o.m_dis_cgt1.ToArgb Then Return False
        ' Singles are compared exactly, with no tolerance, so 0.1F and a value that differs only
        ' in the last bit are unequal.
        If m_dis_spfo <> o.m_dis_spfo Then Return False
        If m_dis_sppa <> o.m_dis_sppa Then Return False
        If m_dis_atqu <> o.m_dis_atqu Then Return False
        If m_dis_atve <> o.m_dis_atve Then Return False
        If m_dis_dfve <> o.m_dis_dfve Then Return False
        If m_dis_atri <> o.m_dis_atri Then Return False
        If m_dis_atpa <> o.m_dis_atpa Then Return False
        If m_dis_ctp.ToArgb <> o.m_dis_ctp.ToArgb Then Return False
        If m_dis_cstp.ToArgb <> o.m_dis_cstp.ToArgb Then Return False
        If m_dis_cbtp.ToArgb <> o.m_dis_cbtp.ToArgb Then Return False
        If m_dis_cv0.ToArgb <> o.m_dis_cv0.ToArgb Then Return False
        If m_dis_cv1.ToArgb <> o.m_dis_cv1.ToArgb Then Return False
        If m_dis_ctv.ToArgb <> o.m_dis_ctv.ToArgb Then Return False
        If m_dis_cstv.ToArgb <> o.m_dis_cstv.ToArgb Then Return False
        If m_dis_cbtv.ToArgb <> o.m_dis_cbtv.ToArgb Then Return False

        Return True

    End Function

End Class
