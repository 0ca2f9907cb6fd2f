' Holds the input data for a wall report and converts it to and from XML. EstMuriDatiCaso is one
' load case: its name, its NTC18 case type, the multipliers for wall weight and for soil and falda
' loads, and the seismic switches. EstMuriDatiCasi holds an indexed buffer of such cases.
' EstMuriDati gathers title, version, norms, wall, stratigraphy, cases and piles. Each class
' writes one element that starts with a "versione" attribute of "1.0", and reads back only from a
' reader placed on that element; EstMuriDati reads its parts by position, in the order it writes
' them.
Imports System.Xml

Namespace Muri

    '***************************************************************************************
    '* Dati: Dati principali: titolo e versione corrente, norme, muri
    '***************************************************************************************

    ' Coefficienti per il caso
    <Serializable()> Public NotInheritable Class EstMuriDatiCaso
        Implements IXmlConvertibile

        ''' <summary>
        ''' A new case starts with Nothing strings, zero coefficients, False for seismic and the
        ''' first member of each enum, until properties or ConvertiDaXml set them.
        ''' </summary>
        Private m_nome As String                          ' nome del caso
        Private m_desc As String                          ' descrizione
        Private m_tipo18 As TipoCasoNTC18                 ' tipo NTC18
        Private m_cM_pp As Double                         ' coefficiente peso proprio del muro
        Private m_cM_terM As Double                       ' coefficiente peso del terreno nel prisma della mensola
        Private m_cM_fldM As Double                       ' coefficiente carico sulla falda sulla mensola
        Private m_cM_terC As Double                       ' coefficiente peso del terreno nel cuneo della spinta
        Private m_cM_fldC As Double                       ' coefficiente carico sulla falda nel cuneo della spinta
        Private m_Ssm_SI As Boolean                       ' abilitazione sisma
        Private m_Ssm_SI_sg As DirezioneSismaVerticale    ' segno sisma verticale

        ''' <summary>
        ''' Saved to XML as its integer value (Su=0, Giu=1, Nessuna=2), so reordering members
        ''' changes how existing files are read.
        ''' </summary>
        <Serializable()> Public Enum DirezioneSismaVerticale
            Su
            Giu
            Nessuna
        End Enum

        ' Norme NTC18
        ' =========================================

        ' Caso di carico
        <Serializable()> Public Enum TipoCasoNTC18
            ''' <summary>
            ''' Also saved by integer position; the trailing numbers show the stored value, so new
            ''' members belong at the end.
            ''' </summary>
            TensAmm  '  0-Tensioni ammissibili
            SLU      '  1-STR in NTC18
            Rara     '  2
            Frequente '  3 non usato (SLE)
            QuasiPerm '  4
            SLD       '  5
            NonUtiliz '  6
            SpoSis    '  7-Spostamento sistematico
            SluGeo    '  8-GEO  in NTC18 (precedentemente A1+M1+R3)
            SluEqu    '  9-EQU  in NTC18
            SLV       ' 10-Sisma in NTC18
            Altro     ' 11
        End Enum

        ' Proprieta' modificabili
        ' ---------------------------------------------

        Public Property Nome As String
            Get
                Return Me.m_nome
            End Get
            Set(value As String)
                Me.m_nome = value
            End Set
        End Property
        Public Property Descrizione As String
            Get
                Return Me.m_desc
            End Get
            Set(value As String)
                Me.m_desc = value
            End Set
        End Property
        Public Property TipoNTC18 As TipoCasoNTC18
            Get
                Return Me.m_tipo18
            End Get
            Set(value As TipoCasoNTC18)
                Me.m_tipo18 = value
            End Set
        End Property

        ''' <summary>
        ''' The coefficient properties store any Double as given, with no range check; their meaning
        ''' comes only from the code that uses them.
        ''' </summary>
        Public Property CoefPesoMuro As Double
            Get
                Return Me.m_cM_pp
            End Get
            Set(value As Double)
                Me.m_cM_pp = value
            End Set
        End Property
        Public Property CoefPesoTerrenoMensola As Double
            Get
                Return Me.m_cM_terM
            End Get
            Set(value As Double)
                Me.m_cM_terM = value
            End Set
        End Property
        Public Property CoefPesoFaldaMensola As Double
            Get
                Return Me.m_cM_fldM
            End Get
            Set(value As Double)
                Me.m_cM_fldM = value
            End Set
        End Property
        Public Property CoefPesoTerrenoCuneo As Double
            Get
                Return Me.m_cM_terC
            End Get
            Set(value As Double)
                Me.m_cM_terC = value
            End Set
        End Property
        Public Property CoefPesoFaldaCuneo As Double
            Get
                Return Me.m_cM_fldC
            End Get
            Set(value As Double)
                Me.m_cM_fldC = value
            End Set
        End Property
        ''' <summary>
        ''' SismaAttivo and SismaVerticale are set independently; nothing here ties the direction to
        ''' the switch.
        ''' </summary>
        Public Property SismaAttivo As Boolean
            Get
                Return Me.m_Ssm_SI
            End Get
            Set(value As Boolean)
                Me.m_Ssm_SI = value
            End Set
        End Property
        Public Property SismaVerticale As DirezioneSismaVerticale
            Get
                Return Me.m_Ssm_SI_sg
            End Get
            Set(value As DirezioneSismaVerticale)
                Me.m_Ssm_SI_sg = value
            End Set
        End Property

        ' Conversione in XML
        ' ---------------------------------------------
        Public Sub ConvertiInXml(wrt As XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            ' Numbers and booleans go through XmlConvert, which uses an invariant format, so a
            ' coefficient such as 1.35 is written as "1.35" on any system locale and reads back
            ' the same.
            wrt.WriteStartElement("EstMuriDatiCaso", ns_uri)
            ' Must stay the first attribute written, because ConvertiDaXml looks for "versione"
            ' only at the first attribute.
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("nome", ns_uri, Me.m_nome)
            wrt.WriteAttributeString("desc", ns_uri, Me.m_desc)
            wrt.WriteAttributeString("tipo18", ns_uri, XmlConvert.ToString(CInt(Me.m_tipo18)))
            wrt.WriteAttributeString("cM_pp", ns_uri, XmlConvert.ToString(Me.m_cM_pp))
            wrt.WriteAttributeString("cM_terM", ns_uri, XmlConvert.ToString(Me.m_cM_terM))
            wrt.WriteAttributeString("cM_fldM", ns_uri, XmlConvert.ToString(Me.m_cM_fldM))
            wrt.WriteAttributeString("cM_terC", ns_uri, XmlConvert.ToString(Me.m_cM_terC))
            wrt.WriteAttributeString("cM_fldC", ns_uri, XmlConvert.ToString(Me.m_cM_fldC))
            wrt.WriteAttributeString("Ssm_SI", ns_uri, XmlConvert.ToString(Me.m_Ssm_SI))
            wrt.WriteAttributeString("Ssm_SI_sg", ns_uri, XmlConvert.ToString(CInt(Me.m_Ssm_SI_sg)))
            wrt.WriteEndElement()
        End Sub

        Public Sub ConvertiDaXml(rdr As XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            ' Precondition: the reader is on the start of an EstMuriDatiCaso element; any other
            ' node or name throws.
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "EstMuriDatiCaso" Then Throw New ErrXmlConvNomeElementoException("EstMuriDatiCaso", rdr.LocalName)
            ' The version check applies only to the first attribute: an element whose first
            ' attribute is "nome" throws the missing-attribute exception even if "versione"
            ' follows later.
            If rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione" Then
                If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("EstMuriDatiCaso", rdr.Value)
            Else
                Throw New ErrXmlConvAttributoMancanteException("EstMuriDatiCaso", "versione")
            End If
            ' The remaining attributes may come in any order. Unknown names are ignored, and an
            ' absent attribute leaves the field's current value.
            Do While rdr.MoveToNextAttribute()
                Select Case rdr.LocalName
                    Case "nome"
                        Me.m_nome = rdr.Value
                    Case "desc"
                        Me.m_desc = rdr.Value
                    Case "tipo18"
                        ' CType does not range-check the integer, so tipo18="15" is stored as
                        ' value 15 with no exception.
                        Me.m_tipo18 = CType(XmlConvert.ToInt32(rdr.Value), EstMuriDatiCaso.TipoCasoNTC18)
                    Case "cM_pp"
                        Me.m_cM_pp = XmlConvert.ToDouble(rdr.Value)
                    Case "cM_terM"
                        Me.m_cM_terM = XmlConvert.ToDouble(rdr.Value)
                    Case "cM_fldM"
                        Me.m_cM_fldM = XmlConvert.ToDouble(rdr.Value)
                    Case "cM_terC"
                        Me.m_cM_terC = XmlConvert.ToDouble(rdr.Value)
                    Case "cM_fldC"
                        Me.m_cM_fldC = XmlConvert.ToDouble(rdr.Value)
                    Case "Ssm_SI"
                        Me.m_Ssm_SI = XmlConvert.ToBoolean(rdr.Value)
                    Case "Ssm_SI_sg"
                        Me.m_Ssm_SI_sg = CType(XmlConvert.ToInt32(rdr.Value), EstMuriDatiCaso.DirezioneSismaVerticale)
                End Select
            Loop
            ' The case has no child content to read; Skip moves the reader past this element so
            ' the caller can look for the next sibling.
            rdr.Skip()
        End Sub

        ''' <summary>
        ''' Builds the qualified element name: prefix "m" gives "m:EstMuriDatiCaso", while Nothing
        ''' or "" gives the bare name.
        ''' </summary>
        Public Shared Function NomeElementoXml(ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "EstMuriDatiCaso"
            Else
                Return ns_prefix & ":EstMuriDatiCaso"
            End If
        End Function

    End Class

    ' Insieme di casi
    <Serializable()> Public NotInheritable Class EstMuriDatiCasi
        Implements IXmlConvertibile

        ''' <summary>
        ''' Cases live in an SDaTBuffer, reached through the default indexer and NumeroCasi.
        ''' </summary>
        Private m_dcc As SDaTBuffer(Of EstMuriDatiCaso)

        ' Costruttore: vuoto
        ' ----------------------------------
        Public Sub New()
            Me.m_dcc = New SDaTBuffer(Of EstMuriDatiCaso)
        End Sub
        ''' <summary>
        ''' Creates the buffer through Imposta, already filled with ncc default cases.
        ''' </summary>
        Public Sub New(ncc As Integer)
            Me.Imposta(ncc)
        End Sub

        ''' <summary>
        ''' Default property, so callers can write casi(i); index checking is left to the buffer.
        ''' </summary>
        Default Public Property Caso(i As Integer) As EstMuriDatiCaso
            Get
                Return Me.m_dcc(i)
            End Get
            Set(value As EstMuriDatiCaso)
                Me.m_dcc(i) = value
            End Set
        End Property

        Public ReadOnly Property NumeroCasi As Integer
            Get
                Return Me.m_dcc.Numero
            End Get
        End Property

        ''' <summary>
        ''' Replaces the whole buffer, which drops the previous cases from this object, then adds
        ''' ncc new default cases; ncc of 0 or less leaves it empty.
        ''' </summary>
        Public Sub Imposta(ncc As Integer)
            Me.m_dcc = New SDaTBuffer(Of EstMuriDatiCaso)(ncc)
            For i As Integer = 0 To ncc - 1
                Me.m_dcc.Aggiungi(New EstMuriDatiCaso)
            Next i
        End Sub

        ' Conversione in XML
        ' ---------------------------------------------
        Public Sub ConvertiInXml(wrt As XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            ' The version attribute comes first, then XmlConv.XmlTCollectionSalva writes the
            ' buffer's items as child content.
            wrt.WriteStartElement("EstMuriDatiCasi", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            XmlConv.XmlTCollectionSalva(wrt, ns_uri, Me.m_dcc)
            wrt.WriteEndElement()
        End Sub

        Public Sub ConvertiDaXml(rdr As XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            ' Attributes other than "versione" are not read for this element.
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "EstMuriDatiCasi" Then Throw New ErrXmlConvNomeElementoException("EstMuriDatiCasi", rdr.LocalName)
            If rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione" Then
                If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("EstMuriDatiCasi", rdr.Value)
            Else
                Throw New ErrXmlConvAttributoMancanteException("EstMuriDatiCasi", "versione")
            End If
            ' Returns from the attribute to the element, so Depth gives the element's own level
            ' for the end checks below.
            rdr.MoveToElement()
            Dim depth0 As Integer = rdr.Depth
            ' Steps to the first child element, skipping other node types. If the depth falls back
            ' to depth0, the element has no children, for example <EstMuriDatiCasi
            ' versione="1.0"/>, and the sub returns with the existing cases untouched.
            rdr.Read()
            If rdr.Depth <= depth0 Then Exit Sub
            While (rdr.NodeType <> XmlNodeType.Element)
                rdr.Read()
                If rdr.Depth <= depth0 Then Exit Sub
            End While
            ' Existing cases are cleared only once a child element is found; XmlTCollectionLeggi
            ' then refills the buffer from the children.
            Me.m_dcc.Svuota()
            XmlConv.XmlTCollectionLeggi(rdr, ns_uri, Me.m_dcc)
            ' Given the starting depth so the reader leaves this element before the caller goes on
            ' to the next sibling.
            XmlConv.XmlEsciDaElemento(rdr, depth0)
        End Sub

        ''' <summary>
        ''' Same naming rule as the case class: a prefix is joined with ":", and Nothing or "" gives
        ''' the bare name.
        ''' </summary>
        Public Shared Function NomeElementoXml(ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "EstMuriDatiCasi"
            Else
                Return ns_prefix & ":EstMuriDatiCasi"
            End If
        End Function

    End Class

    ' Insieme dei dati specifici EST della relazione
    <Serializable()> Public NotInheritable Class EstMuriDati
        Implements IXmlConvertibile

        ''' <summary>
        ''' Strings start as String.Empty and every part is created up front, so a new instance can
        ''' be written to XML at once; ConvertiInXml calls each part directly, so none should be set
        ''' to Nothing first.
        ''' </summary>
        Private m_titprg As String = String.Empty                    ' titolo relazione
        Private m_verprg As String = String.Empty                    ' versione relazione
        Private m_ntc18 As New EstMuriDatiNormaNTC18                 ' norme
        Private m_mur As New EstMuriDatiMuro                         ' muro
        Private m_str As New EstMuriDatiStratigrafia                 ' stratigrafia
        Private m_casi As New EstMuriDatiCasi                        ' casi coefficienti
        Private m_pali As New EstMuriDatiPali                        ' specializzazione pali

        Public Property TitoloProg As String
            Get
                Return Me.m_titprg
            End Get
            Set(value As String)
                Me.m_titprg = value
            End Set
        End Property
        Public Property VersioneProg As String
            Get
                Return Me.m_verprg
            End Get
            Set(value As String)
                Me.m_verprg = value
            End Set
        End Property
        Public Property NormaNTC18 As EstMuriDatiNormaNTC18
            Get
                Return Me.m_ntc18
            End Get
            Set(value As EstMuriDatiNormaNTC18)
                Me.m_ntc18 = value
            End Set
        End Property
        Public Property Muro As EstMuriDatiMuro
            Get
                Return Me.m_mur
            End Get
            Set(value As EstMuriDatiMuro)
                Me.m_mur = value
            End Set
        End Property
        Public Property Stratigrafia As EstMuriDatiStratigrafia
            Get
                Return Me.m_str
            End Get
            Set(value As EstMuriDatiStratigrafia)
                Me.m_str = value
            End Set
        End Property
        Public Property Casi As EstMuriDatiCasi
            Get
                Return Me.m_casi
            End Get
            Set(value As EstMuriDatiCasi)
                Me.m_casi = value
            End Set
        End Property
        Public Property Pali As EstMuriDatiPali
            Get
                Return Me.m_pali
            End Get
            Set(value As EstMuriDatiPali)
                Me.m_pali = value
            End Set
        End Property

        ' Conversione in XML
        ' ---------------------------------------------
        Public Sub ConvertiInXml(wrt As XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            ' The report title and version are written as attributes next to "versione"; the parts
            ' follow as child elements.
            wrt.WriteStartElement("EstMuriDati", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("titprg", ns_uri, Me.m_titprg)
            wrt.WriteAttributeString("verprg", ns_uri, Me.m_verprg)

            ' The parts are written in a fixed order: norms, wall, stratigraphy, cases, piles.
            ' ConvertiDaXml hands the child elements to the parts in this same order without
            ' looking at their names, so the two sequences must change together.
            Me.m_ntc18.ConvertiInXml(wrt, ns_uri)
            Me.m_mur.ConvertiInXml(wrt, ns_uri)
            Me.m_str.ConvertiInXml(wrt, ns_uri)
            Me.m_casi.ConvertiInXml(wrt, ns_uri)
            Me.m_pali.ConvertiInXml(wrt, ns_uri)

            wrt.WriteEndElement()
        End Sub

        Public Sub ConvertiDaXml(rdr As XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "EstMuriDati" Then Throw New ErrXmlConvNomeElementoException("EstMuriDati", rdr.LocalName)
            If rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione" Then
                If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("EstMuriDati", rdr.Value)
            Else
                Throw New ErrXmlConvAttributoMancanteException("EstMuriDati", "versione")
            End If
            ' Only titprg and verprg are taken; other attributes are ignored, and missing ones
            ' keep the current strings.
            Do While (rdr.MoveToNextAttribute())
                Select Case rdr.LocalName
                    Case "titprg"
                        Me.m_titprg = rdr.Value
                    Case "verprg"
                        Me.m_verprg = rdr.Value
                End Select
            Loop
            ' Back on the element so depth0 is the element's level. The loop below reaches the
            ' first child element; an empty EstMuriDati returns early and leaves every part as it
            ' was.
            rdr.MoveToElement()
            Dim depth0 As Integer = rdr.Depth
            rdr.Read()
            If rdr.Depth <= depth0 Then Exit Sub
            While (rdr.NodeType <> XmlNodeType.Element)
                rdr.Read()
                If rdr.Depth <= depth0 Then Exit Sub
            End While
            ' The part checks the element name itself, as EstMuriDatiCasi does, so a child out of
            ' order raises ErrXmlConvNomeElementoException instead of being loaded into the wrong
            ' part.
            Me.m_ntc18.ConvertiDaXml(rdr, ns_uri)
            ' After each part the reader has passed that part's element. This loop skips
            ' whitespace and other nodes to the next element; reaching the parent's end returns
            ' early, so a file holding only norms and wall leaves stratigraphy, cases and piles
            ' unchanged.
            While (rdr.NodeType <> XmlNodeType.Element)
                rdr.Read()
                If rdr.Depth <= depth0 Then Exit Sub
            End While
            Me.m_mur.ConvertiDaXml(rdr, ns_uri)
            While (rdr.NodeType <> XmlNodeType.Element)
                rdr.Read()
                If rdr.Depth <= depth0 Then Exit Sub
            End While
            Me.m_str.ConvertiDaXml(rdr, ns_uri)
            While (rdr.NodeType <> XmlNodeType.Element)
                rdr.Read()
                If rdr.Depth <= depth0 Then Exit Sub
            End While
            Me.m_casi.ConvertiDaXml(rdr, ns_uri)
            While (rdr.NodeType <> XmlNodeType.Element)
                rdr.Read()
                If rdr.Depth <= depth0 Then Exit Sub
            End While
            ' Piles are last, so XmlEsciDaElemento then brings the reader out of EstMuriDati from
            ' depth0, including any further children.
            Me.m_pali.ConvertiDaXml(rdr, ns_uri)
            XmlConv.XmlEsciDaElemento(rdr, depth0)
        End Sub

        ''' <summary>
        ''' Qualified element name for this block: a prefix is joined with ":", and Nothing or ""
        ''' gives the bare name.
        ''' </summary>
        Public Shared Function NomeElementoXml(ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "EstMuriDati"
            Else
                Return ns_prefix & ":EstMuriDati"
            End If
        End Function

    End Class

End Namespace
