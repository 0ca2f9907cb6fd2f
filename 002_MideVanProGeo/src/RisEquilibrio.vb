' Holds foundation check results and moves them to and from XML. RisEquilibrio keeps an optional
' rectangular and an optional circular equilibrium result, and here it is only read back from XML.
' RisPortate keeps four optional check results and supports equality, deep-style cloning and a
' full XML round trip. Both XML forms put a "versione" attribute equal to "1.0" first, followed by
' boolean "…null" attributes that say which child elements follow. The child elements appear in a
' fixed order, and the reader expects that same order. Two enums close the file, one of them a
' flags set of equilibrium checks.
Imports MideVan.Geotecnica
Imports MideVan.Norme
Imports System.Xml

Partial Public NotInheritable Class ModIperFond
    Inherits ModModello

#Region "Verifica Stabilita Equilibrio limite (GEO)"

    Partial Friend Class RisEquilibrio
        Implements IXmlConvertibile

        ''' <summary>
        ''' Risulati di verifica per una fondazione superficiale con plinto rettangolare
        ''' </summary>
        Private m_ver As ModIperFond.RisEquilibrioRett
        ''' <summary>
        ''' Risulati di verifica per una fondazione superficiale con plinto circolare
        ''' </summary>
        Private m_vec As ModIperFond.RisEquilibrioCirc

#Region "IXmlConvertibile"

        ''' <summary>
        ''' Converte da XML
        ''' </summary>
        ''' <param name="rdr">stream da cui legendere</param>
        ''' <param name="ns_uri">namespace</param>
        Friend Sub ConvertiDaXml(rdr As XmlReader, ns_uri As String)

            ' Precondition: the reader must sit on the start element itself. Only LocalName is
            ' compared, so any namespace prefix on the element is accepted.
            If (rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModIperFond_RisEquilibrio") Then
                Throw New ErrXmlConvNomeElementoException("ModIperFond_RisEquilibrio", rdr.LocalName)
            End If

            'Legge gli attributi
            If (Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione") Then
                Throw New ErrXmlConvAttributoMancanteException("ModIperFond_RisEquilibrio", "versione")
            ElseIf (rdr.Value <> "1.0") Then
                Throw New ErrXmlConvVersioneException("ModIperFond_RisEquilibrio", rdr.Value)
            End If
            ' Both flags default to True, so a missing attribute means the matching child is
            ' treated as absent. Attributes other than the two flags are ignored by the Select.
            Dim vernull As Boolean = True
            Dim vecnull As Boolean = True
            Do While rdr.MoveToNextAttribute()
                Select Case rdr.LocalName
                    Case "vernull"
                        vernull = XmlConvert.ToBoolean(rdr.Value)
                    Case "vecnull"
                        vecnull = XmlConvert.ToBoolean(rdr.Value)
                End Select
            Loop
            ' MoveToElement brings the reader back from the attributes to the element, so the
            ' Depth taken next is the element's own depth and Read moves into its content.
            rdr.MoveToElement()
            Dim depth As Integer = rdr.Depth 'Livello di profondità 

            'Legge gli elementi
            '------------------
            rdr.Read() 'Passa al sotto-nodo
            ' An empty element or one with no inner nodes makes Read land at the same or a
            ' shallower depth. The method then returns at once, before m_ver and m_vec are
            ' assigned, so both keep the values they had before the call.
            If (rdr.Depth <= depth) Then Return

            'Verifica rettangolare
            '---------------------
            m_ver = Nothing
            If Not vernull Then
                ' Skips non-element nodes such as whitespace or comments until the next child
                ' element. If the reader climbs back to the parent's depth first, the child is not
                ' there and the method exits with m_vec untouched.
                Do While (rdr.NodeType <> XmlNodeType.Element) 'si porta sull'elemento
                    rdr.Read()
                    If (rdr.Depth <= depth) Then Exit Sub 'non trovato!
                Loop
                ' The rectangular child is read before the circular one, so when both are present
                ' they must appear in that order in the XML.
                m_ver = New ModIperFond.RisEquilibrioRett()
                m_ver.ConvertiDaXml(rdr, ns_uri)
            End If

            'Verifica Circolare
            '------------------
            m_vec = Nothing
            If Not vecnull Then
                ' Same search as above, for the second child element, which holds the circular
                ' result.
                Do While (rdr.NodeType <> XmlNodeType.Element) 'si porta sull'elemento
                    rdr.Read()
                    If (rdr.Depth <= depth) Then Exit Sub 'non trovato!
                Loop
                m_vec = New ModIperFond.RisEquilibrioCirc()
                m_vec.ConvertiDaXml(rdr, ns_uri)
            End If

            'esce
            '----
            If vernull AndAlso vecnull Then
                ' With both flags set nothing was read, and the reader sits on the first inner
                ' node. Skip moves past it; otherwise XmlEsciDaElemento is given the saved depth
                ' to leave the element.
                rdr.Skip()
            Else
                XmlConv.XmlEsciDaElemento(rdr, depth)
            End If

        End Sub

        ''' <summary>
        ''' Explicit interface entry point that just delegates, so code in the assembly can call the
        ''' Friend method directly.
        ''' </summary>
        Private Sub IXmlConvertibile_ConvertiDaXml(rdr As XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            ConvertiDaXml(rdr, ns_uri)

        End Sub

        ''' <summary>
        ''' Nome XML dell'elemento
        ''' </summary>
        ''' <param name="ns_prefix">namespace prefix</param>
        ''' <returns>stringa</returns>
        Friend Shared Function NomeElementoXml(ns_prefix As String) As String
            ' The result must match the name checked in ConvertiDaXml. For example, prefix "m"
            ' gives "m:ModIperFond_RisEquilibrio", while Nothing or "" gives the bare name.
            If (String.IsNullOrEmpty(ns_prefix)) Then
                Return "ModIperFond_RisEquilibrio"
            Else
                Return ns_prefix & ":ModIperFond_RisEquilibrio"
            End If
        End Function
#End Region

    End Class

#End Region

    ''' <summary>
    ''' Risultati nella verifica della fondazione soggetta a portate
    ''' <remarks>Dati finali della fondazione superficiale</remarks>
    ''' </summary>
    <Serializable()> _
    Friend Class RisPortate
        Implements ICloneable
        Implements IXmlConvertibile

        ''' <summary>
        ''' The four fields are independent and each may be Nothing. A Nothing field is written as a
        ''' "…null" attribute equal to true, with no child element.
        ''' </summary>
        Private m_vdr As GeoDatiFondSupVerDrenRett
        Private m_vndr As GeoDatiFondSupVerNonDrenRett
        Private m_vdc As GeoDatiFondSupVerDrenCirc
        Private m_vndc As GeoDatiFondSupVerNonDrenCirc

        Friend Sub New()
            m_vdr = Nothing
            m_vndr = Nothing
            m_vdc = Nothing
            m_vndc = Nothing
        End Sub

        ''' <summary>
        ''' Stores the four references exactly as passed, with no copying. Clone is where separate
        ''' instances are made.
        ''' </summary>
        Friend Sub New(vdr As GeoDatiFondSupVerDrenRett, vndr As GeoDatiFondSupVerNonDrenRett, _
                       vdc As GeoDatiFondSupVerDrenCirc, vndc As GeoDatiFondSupVerNonDrenCirc)

            m_vdr = vdr
            m_vndr = vndr
            m_vdc = vdc
            m_vndc = vndc
        End Sub

        ''' <summary>
        ''' Risultati di verifica per una fondazione superficiale con falda a piano campagna e plinto rettangolare
        ''' </summary>
        Friend Property DatiFondSupVerDrenRett() As GeoDatiFondSupVerDrenRett
            Get
                Return m_vdr
            End Get
            Set(vdr As GeoDatiFondSupVerDrenRett)
                m_vdr = vdr
            End Set
        End Property

        ''' <summary>
        ''' Risultati di verifica per una fondazione superficiale con condizioni di
        ''' drenaggio non drenato e plinto rettangolare
        ''' </summary>
        Friend Property DatiFondSupVerNonDrenRett() As GeoDatiFondSupVerNonDrenRett
            Get
                Return m_vndr
            End Get
            Set(vndr As GeoDatiFondSupVerNonDrenRett)
                m_vndr = vndr
            End Set
        End Property

        ''' <summary>
        ''' Risultati di verifica per una fondazione superficiale con falda a piano campagna e plinto circolare
        ''' </summary>
        Friend Property DatiFondSupVerDrenCirc() As GeoDatiFondSupVerDrenCirc
            Get
                Return m_vdc
            End Get
            Set(vdc As GeoDatiFondSupVerDrenCirc)
                m_vdc = vdc
            End Set
        End Property

        ''' <summary>
        ''' Risultati di verifica per una fondazione superficiale con condizioni di
        ''' drenaggio non drenato e plinto circolare
        ''' </summary>
        Friend Property DatiFondSupVerNonDrenCirc() As GeoDatiFondSupVerNonDrenCirc
            Get
                Return m_vndc
            End Get
            Set(vndc As GeoDatiFondSupVerNonDrenCirc)
                m_vndc = vndc
            End Set
        End Property

        ''' <summary>
        ''' Object.Equals treats two Nothing fields as equal, and otherwise defers to the field
        ''' type's Equals. An instance of a derived type passes the TypeOf test.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean

            If (obj Is Nothing) Then Return False
            If Not (TypeOf obj Is RisPortate) Then Return False

            Dim ris As RisPortate = CType(obj, RisPortate)

            If Not Object.Equals(m_vdr, ris.m_vdr) Then Return False
            If Not Object.Equals(m_vndr, ris.m_vndr) Then Return False
            If Not Object.Equals(m_vdc, ris.m_vdc) Then Return False
            If Not Object.Equals(m_vndc, ris.m_vndc) Then Return False
            Return True

        End Function

#Region "IClonable"
        ''' <summary>
        ''' Explicit ICloneable implementation that returns the typed Clone result as Object.
        ''' </summary>
        Private Function IClonable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function

        ''' <summary>
        ''' MemberwiseClone copies the four references. Each non-Nothing field is then replaced by
        ''' the result of its own Clone, so the copy does not keep the original's references.
        ''' </summary>
        Public Function Clone() As RisPortate
            'Shallow copy
            Dim clo As RisPortate = DirectCast(Me.MemberwiseClone(), RisPortate)

            'Deep copy
            clo.m_vdr = Nothing
            If Not (m_vdr Is Nothing) Then
                clo.m_vdr = m_vdr.Clone()
            End If

            clo.m_vndr = Nothing
            If Not (m_vndr Is Nothing) Then
                clo.m_vndr = m_vndr.Clone()
            End If

            clo.m_vdc = Nothing
            If Not (m_vdc Is Nothing) Then
                clo.m_vdc = m_vdc.Clone()
            End If

            clo.m_vndc = Nothing
            If Not (m_vndc Is Nothing) Then
                clo.m_vndc = m_vndc.Clone()
            End If

            Return clo
        End Function
#End Region

#Region "IXmlConvertibile"
        Private Sub IXmlConvertibile_ConvertiInXml(wrt As XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            ConvertiInXml(wrt, ns_uri)
        End Sub

        ''' <summary>
        ''' Writes the children in the order vdr, vndr, vdc, vndc, which is the order ConvertiDaXml
        ''' reads them. Changing the order or adding a field means changing both methods the same
        ''' way.
        ''' </summary>
        Friend Sub ConvertiInXml(wrt As XmlWriter, ns_uri As String)

            'Scrive elemento
            '---------------
            wrt.WriteStartElement("ModIperFond_RisPortate", ns_uri)

            'Scrive gli attributi
            '--------------------
            wrt.WriteAttributeString("versione", ns_uri, "1.0") 'versione del formato
            ' XmlConvert.ToString yields "true" or "false". For example, with only m_vdc set, the
            ' flags are vdrnull=true, vndrnull=true, vdcnull=false, vndcnull=true, and a single
            ' child element follows.
            wrt.WriteAttributeString("vdrnull", ns_uri, XmlConvert.ToString(m_vdr Is Nothing))
            wrt.WriteAttributeString("vndrnull", ns_uri, XmlConvert.ToString(m_vndr Is Nothing))
            wrt.WriteAttributeString("vdcnull", ns_uri, XmlConvert.ToString(m_vdc Is Nothing))
            wrt.WriteAttributeString("vndcnull", ns_uri, XmlConvert.ToString(m_vndc Is Nothing))

            'Scrive i risultati di verifica se non sono null
            If (Not m_vdr Is Nothing) Then m_vdr.ConvertiInXml(wrt, ns_uri)
            If (Not m_vndr Is Nothing) Then m_vndr.ConvertiInXml(wrt, ns_uri)
            If (Not m_vdc Is Nothing) Then m_vdc.ConvertiInXml(wrt, ns_uri)
            If (Not m_vndc Is Nothing) Then m_vndc.ConvertiInXml(wrt, ns_uri)


            'Chiude elemento
            '---------------
            wrt.WriteEndElement()

        End Sub

        Private Sub IXmlConvertibile_ConvertiDaXml(rdr As XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            ConvertiDaXml(rdr, ns_uri)

        End Sub

        Friend Sub ConvertiDaXml(rdr As XmlReader, ns_uri As String)

            ' Precondition: the reader is on the start element named ModIperFond_RisPortate. Only
            ' LocalName is checked, so the prefix is free.
            If (rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModIperFond_RisPortate") Then
                Throw New ErrXmlConvNomeElementoException("ModIperFond_RisPortate", rdr.LocalName)
            End If

            'Legge gli attributi
            If (Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione") Then
                Throw New ErrXmlConvAttributoMancanteException("ModIperFond_RisPortate", "versione")
            ElseIf (rdr.Value <> "1.0") Then
                Throw New ErrXmlConvVersioneException("ModIperFond_RisPortate", rdr.Value)
            End If
            ' Defaults of True mean a flag missing from the XML is read as "no child for this
            ' field". Unknown attributes fall through the Select and are ignored.
            Dim vdrnull As Boolean = True
            Dim vndrnull As Boolean = True
            Dim vdcnull As Boolean = True
            Dim vndcnull As Boolean = True
            Do While rdr.MoveToNextAttribute()
                Select Case rdr.LocalName
                    Case "vdrnull"
                        vdrnull = XmlConvert.ToBoolean(rdr.Value)
                    Case "vndrnull"
                        vndrnull = XmlConvert.ToBoolean(rdr.Value)
                    Case "vdcnull"
                        vdcnull = XmlConvert.ToBoolean(rdr.Value)
                    Case "vndcnull"
                        vndcnull = XmlConvert.ToBoolean(rdr.Value)

                End Select
            Loop
            rdr.MoveToElement()
            Dim depth As Integer = rdr.Depth 'Livello di profondità dell'elemento

            'Legge gli elementi
            '------------------
            rdr.Read() 'Passa al sotto-nodo
            ' An empty element returns here before any field is reset, so all four fields keep
            ' their earlier values.
            If (rdr.Depth <= depth) Then Return

            'Legge la sezione 
            '---------------------------------------------
            m_vdr = Nothing
            ' Each flag that is false consumes the next child element in sequence. Tracing the
            ' example above: m_vdr and m_vndr become Nothing, the first child element is read into
            ' m_vdc, and m_vndc becomes Nothing.
            If Not vdrnull Then
                Do While (rdr.NodeType <> XmlNodeType.Element) 'si porta sull'elemento
                    rdr.Read()
                    ' If the reader leaves the element before finding the expected child, the
                    ' method exits, and the fields after this one keep the values they had before
                    ' the call.
                    If (rdr.Depth <= depth) Then Exit Sub 'non trovato!
                Loop
                m_vdr = New GeoDatiFondSupVerDrenRett()
                m_vdr.ConvertiDaXml(rdr, ns_uri)
            End If

            'Legge la sezione 
            '---------------------------------------------
            m_vndr = Nothing
            If Not vndrnull Then
                ' Searches for the second expected child, the undrained rectangular result, after
                ' any earlier child has been read.
                Do While (rdr.NodeType <> XmlNodeType.Element) 'si porta sull'elemento
                    rdr.Read()
                    If (rdr.Depth <= depth) Then Exit Sub 'non trovato!
                Loop
                m_vndr = New GeoDatiFondSupVerNonDrenRett()
                m_vndr.ConvertiDaXml(rdr, ns_uri)
            End If

            'Legge la sezione 
            '---------------------------------------------
            m_vdc = Nothing
            If Not vdcnull Then
                ' Searches for the child holding the drained circular result, which must follow
                ' the rectangular ones.
                Do While (rdr.NodeType <> XmlNodeType.Element) 'si porta sull'elemento
                    rdr.Read()
                    If (rdr.Depth <= depth) Then Exit Sub 'non trovato!
                Loop
                m_vdc = New GeoDatiFondSupVerDrenCirc()
                m_vdc.ConvertiDaXml(rdr, ns_uri)
            End If

            'Legge la sezione 
            '---------------------------------------------
            m_vndc = Nothing
            If Not vndcnull Then
                ' Searches for the last possible child, the undrained circular result.
                Do While (rdr.NodeType <> XmlNodeType.Element) 'si porta sull'elemento
                    rdr.Read()
                    If (rdr.Depth <= depth) Then Exit Sub 'non trovato!
                Loop
                m_vndc = New GeoDatiFondSupVerNonDrenCirc()
                m_vndc.ConvertiDaXml(rdr, ns_uri)
            End If

            'esce
            '----
            If (vdrnull AndAlso vndrnull AndAlso vdcnull AndAlso vndcnull) Then
                ' With all four flags true no child was read, and the reader is on the first inner
                ' node, which Skip moves past. Otherwise XmlEsciDaElemento uses the saved depth to
                ' leave the element.
                rdr.Skip()
            Else
                XmlConv.XmlEsciDaElemento(rdr, depth)
            End If
        End Sub

        ''' <summary>
        ''' Nome XML dell'elemento
        ''' </summary>
        ''' <param name="ns_prefix">namespace prefix</param>
        ''' <returns>stringa</returns>
        Friend Shared Function NomeElementoXml(ns_prefix As String) As String
            ' Must stay equal to the element name used by ConvertiInXml and ConvertiDaXml. For
            ' example, prefix "p" gives "p:ModIperFond_RisPortate".
            If (String.IsNullOrEmpty(ns_prefix)) Then
                Return "ModIperFond_RisPortate"
            Else
                Return ns_prefix & ":ModIperFond_RisPortate"
            End If
        End Function
#End Region

    End Class

#Region "Enum"

    ''' <summary>
    ''' Values are implicit: Indefinito is 0, so it is the default of an unassigned variable,
    ''' Favorevole is 1 and Sfavorevole is 2.
    ''' </summary>
    Public Enum ModTipoEffetto
        Indefinito
        Favorevole
        Sfavorevole
    End Enum

    ''' <summary>
    ''' Verifiche di Equilibrio richieste.
    ''' <remarks>Enum gestita <c>Flag</c></remarks>
    ''' </summary>
    <Serializable(), Flags()> _
    Public Enum ModTipoVerificaEqu
        ''' <summary>
        ''' Non richiesta
        ''' </summary>
        Nessuna = 0
        ''' <summary>
        ''' verifica richiesta
        ''' </summary>
        Ribaltamento = 1
        ''' <summary>
        ''' verifica richiesta
        ''' </summary>
        Sollevamento = 2

    End Enum
#End Region

End Class
