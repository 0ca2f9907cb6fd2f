' Reads foundation data from XML, reads and writes a load case as XML, and holds per-item moment
' pairs with a ratio derived from each pair. Each ConvertiDaXml first checks the element name and
' a leading versione attribute. It then reads the remaining attributes in any order and walks the
' child elements in a fixed order, handing each to the owned object's own ConvertiDaXml. Finally
' it calls XmlEsciDaElemento with the element's starting depth. ModCaso keeps a names list and an
' SdcSestettoSol list side by side, so index i means the same entry in both. RisEquilibrioRett
' keeps ten equally sized arrays indexed by the same i.
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Schema
Imports MideVan.Norme
Imports MideVan.Geotecnica
Imports MideVan.Geotecnica.Verifiche

Partial Public NotInheritable Class ModIperFond
    Inherits ModModello

#Region "Fondazione"
    Partial Friend Class ModFondazione
        Implements System.ICloneable
        Implements IXmlConvertibile
        Implements IGeoFondSupRettangolare
        Implements IGeoFondSupCircolare

        ''' <summary>
        ''' Precondition: the reader must be on this element's start tag, or the name exception is
        ''' thrown. The reader then leaves through XmlEsciDaElemento, or stops on the first node at
        ''' or above the element's depth if the children end early.
        ''' </summary>
        Friend Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> NomeElementoXml(Nothing) Then
                Throw New ErrXmlConvNomeElementoException(NomeElementoXml(Nothing), rdr.LocalName)
            End If

            ' versione must be the first attribute. If it comes later or is absent, the
            ' missing-attribute exception is thrown even when the attribute exists. Only the value
            ' 1.0 is accepted.
            If rdr.MoveToFirstAttribute AndAlso rdr.LocalName = "versione" Then
                If rdr.Value <> "1.0" Then
                    Throw New ErrXmlConvVersioneException(NomeElementoXml(Nothing), rdr.Value)
                End If
            Else
                Throw New ErrXmlConvAttributoMancanteException(NomeElementoXml(Nothing), "versione")
            End If
            ' The loop starts on the versione attribute, which is still current, so the Select
            ' sees it again and ignores it, as it does any unknown name. A field whose attribute
            ' is absent keeps its current value.
            Do
                Select Case rdr.LocalName
                    Case "fo"
                        ' XmlConvert.ToInt32 throws on text that is not an integer. The cast to
                        ' the enum does not check that the number is a defined member, so any
                        ' integer is stored as it is.
                        m_fo = CType(XmlConvert.ToInt32(rdr.Value), G2d.Forma)
                    Case "frlx"
                        m_frlx = XmlConvert.ToDouble(rdr.Value)
                    Case "frly"
                        m_frly = XmlConvert.ToDouble(rdr.Value)
                    Case "frar"
                        m_frar = CType(XmlConvert.ToInt32(rdr.Value), G2d.AsseCartesiano)
                    Case "frtr"
                        m_frtr = XmlConvert.ToDouble(rdr.Value)
                    Case "fcd"
                        m_fcd = XmlConvert.ToDouble(rdr.Value)
                    Case "hz"
                        m_hz = XmlConvert.ToDouble(rdr.Value)
                    Case "sa"
                        m_sa = XmlConvert.ToDouble(rdr.Value)
                    Case "sf"
                        m_sf = XmlConvert.ToDouble(rdr.Value)
                    Case "gf"
                        m_gf = XmlConvert.ToDouble(rdr.Value)
                    Case "gs"
                        m_gs = XmlConvert.ToDouble(rdr.Value)
                End Select
            Loop While rdr.MoveToNextAttribute
            ' Returns from the attribute list to the element node, so that Depth and Read below
            ' act on the element itself.
            rdr.MoveToElement()

            ' d is this element's depth. Any node reached later at depth d or less means the
            ' element has closed, which is the exit test after every Read.
            Dim d As Integer = rdr.Depth

            ' si posiziona sul primo elemento figlio
            rdr.Read()
            ' For a self-closing or empty element, the node after Read is a sibling or parent at
            ' depth d or less. The method then returns with m_c and m_spas unchanged.
            If rdr.Depth <= d Then
                Exit Sub
            End If

            ' legge elemento m_c
            Do While rdr.NodeType <> XmlNodeType.Element
                ' Skips whitespace, comments and text before the next child element. Reaching
                ' depth d means the end tag came first, so the remaining children are left as they
                ' were.
                rdr.Read()
                If rdr.Depth <= d Then
                    Exit Sub
                End If
            Loop
            ' The first child element found goes to m_c without any name check here. The children
            ' must therefore come in this order: m_c first, then m_spas.
            m_c.ConvertiDaXml(rdr, ns_uri)

            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= d Then
                    Exit Sub
                End If
            Loop
            ' The second child element goes to m_spas. Any further children are passed over by
            ' XmlEsciDaElemento.
            m_spas.ConvertiDaXml(rdr, ns_uri)

            ' esce scrivendo eventuali elementi non letti
            XmlEsciDaElemento(rdr, d)
        End Sub

        ''' <summary>
        ''' Explicit IXmlConvertibile implementation that forwards to the Friend method, so both
        ''' entry points behave the same.
        ''' </summary>
        Private Sub IXmlConvertibile_ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            ConvertiDaXml(rdr, ns_uri)
        End Sub

        ''' <summary>
        ''' Returns the local element name, or prefix:name when a prefix is given; for example, p
        ''' gives p:ModIperFond_ModFondazione. The readers pass Nothing and compare with LocalName,
        ''' so they match the unprefixed form.
        ''' </summary>
        Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "ModIperFond_ModFondazione"
            Else
                Return ns_prefix & ":" & "ModIperFond_ModFondazione"
            End If
        End Function

    End Class
#End Region

    ''' <summary>
    ''' One load case: a name, four factor sets each with a use flag, an effect setting, two seismic
    ''' coefficients with an on flag, a list of named SdcSestettoSol entries and several options.
    ''' Equals compares every field, and Clone rebuilds each reference member.
    ''' </summary>
    <Serializable()> _
    Friend Class ModCaso
        Implements System.ICloneable
        Implements IXmlConvertibile

        Private m_n As String
        ''' <summary>
        ''' Each use flag pairs with a factor set: m_aa with m_fa, m_at with m_ft, m_af with m_ff
        ''' and m_ae with m_fe. They are exposed through the matching Usa properties.
        ''' </summary>
        Private m_aa As Boolean

        Private m_fa As Geo.FsAzioni
        Private m_at As Boolean
        Private m_ft As Geo.FsTerreno
        Private m_af As Boolean
        Private m_ff As Geo.FsFondSup
        Private m_ae As Boolean
        Private m_fe As Geo.FsEquIdr

        Private m_tepp As ModTipoEffetto

        Private m_sismat As Boolean
        Private m_sismkhx As Double
        Private m_sismkhy As Double

        ''' <summary>
        ''' m_sol_nome(i) names m_sol_val(i). SolAggiungi, SolElimina, SolSvuota and SolNumero
        ''' always change both lists together, so their counts stay equal.
        ''' </summary>
        Private m_sol_nome As List(Of String)
        Private m_sol_val As List(Of SdcSestettoSol)
        Private m_sol_app As Boolean
        Private m_sol_apm As Boolean
        Private m_sol_tv As Geo.Comportamento
        Private m_sol_ve As ModTipoVerificaEqu

        ''' <summary>
        ''' These defaults also apply to any attribute missing from an XML file. ConvertiDaXml does
        ''' not reset them, except for the fields it forces for versions below 2.1.
        ''' </summary>
        Friend Sub New()
            m_n = "Portata Limite"
            m_aa = False
            m_fa = Geo.FsAzioni.Unitari
            m_at = False
            m_ft = Geo.FsTerreno.Unitari
            m_af = False
            m_ff = Geo.FsFondSup.Unitari
            m_ae = False
            m_fe = Geo.FsEquIdr.Unitari
            m_sismat = False
            m_tepp = ModTipoEffetto.Sfavorevole
            m_sismkhx = 0
            m_sismkhy = 0
            m_sol_nome = New List(Of String)
            m_sol_val = New List(Of SdcSestettoSol)
            m_sol_app = True
            m_sol_apm = True
            m_sol_tv = Geo.Comportamento.Drenato
            m_sol_ve = ModTipoVerificaEqu.Nessuna
        End Sub
        Friend Property Nome() As String
            Get
                Return m_n
            End Get
            Set(ByVal value As String)
                m_n = value
            End Set
        End Property

        Friend Property FsAzioni() As Geo.FsAzioni
            Get
                Return m_fa
            End Get
            Set(ByVal value As Geo.FsAzioni)
                m_fa = value
            End Set
        End Property
        Friend Property UsaFsAzioni() As Boolean
            Get
                Return m_aa
            End Get
            Set(ByVal value As Boolean)
                m_aa = value
            End Set
        End Property

        Friend Property FsTerreno() As Geo.FsTerreno
            Get
                Return m_ft
            End Get
            Set(ByVal value As Geo.FsTerreno)
                m_ft = value
            End Set
        End Property
        Friend Property UsaFsTerreno() As Boolean
            Get
                Return m_at
            End Get
            Set(ByVal value As Boolean)
                m_at = value
            End Set
        End Property

        Friend Property FsFondSup() As Geo.FsFondSup
            Get
                Return m_ff
            End Get
            Set(ByVal value As Geo.FsFondSup)
                m_ff = value
            End Set
        End Property
        Friend Property UsaFsFondSup() As Boolean
            Get
                Return m_af
            End Get
            Set(ByVal value As Boolean)
                m_af = value
            End Set
        End Property

        Friend Property FsEquIdr() As Geo.FsEquIdr
            Get
                Return m_fe
            End Get
            Set(ByVal value As Geo.FsEquIdr)
                m_fe = value
            End Set
        End Property
        Friend Property UsaFsEquIdr() As Boolean
            Get
                Return m_ae
            End Get
            Set(ByVal value As Boolean)
                m_ae = value
            End Set
        End Property


        Friend Property EffettoPesoProprio() As ModTipoEffetto
            Get
                Return m_tepp
            End Get
            Set(ByVal value As ModTipoEffetto)
                m_tepp = value
            End Set
        End Property

        ''' <summary>
        ''' Only an on/off flag. The two coefficients are kept, compared and written to XML whether
        ''' it is on or off.
        ''' </summary>
        Friend Property SismaAttivo() As Boolean
            Get
                Return m_sismat
            End Get
            Set(ByVal value As Boolean)
                m_sismat = value
            End Set
        End Property
        Friend Property SismaKhX() As Double
            Get
                Return m_sismkhx
            End Get
            Set(ByVal value As Double)
                m_sismkhx = value
            End Set
        End Property
        Friend Property SismaKhY() As Double
            Get
                Return m_sismkhy
            End Get
            Set(ByVal value As Double)
                m_sismkhy = value
            End Set
        End Property

        ''' <summary>
        ''' Shrinking removes entries from the end of both lists. For example, with 5 entries and
        ''' value 3, n = 2 and c = 5, so indices 3 and 4 are removed. Growing appends entries with
        ''' an empty name and a new SdcSestettoSol through SolAggiungi. A negative value makes
        ''' RemoveRange start at a negative index and throw.
        ''' </summary>
        Friend Property SolNumero() As Integer
            Get
                Return m_sol_nome.Count
            End Get
            Set(ByVal value As Integer)
                If m_sol_nome.Count > value Then
                    Dim n As Integer = m_sol_nome.Count - value
                    Dim c As Integer = m_sol_nome.Count
                    m_sol_nome.RemoveRange(c - n, n)
                    m_sol_val.RemoveRange(c - n, n)
                ElseIf m_sol_nome.Count < value Then
                    Dim n As Integer = value - m_sol_nome.Count
                    For i As Integer = 0 To n - 1
                        SolAggiungi()
                    Next
                End If
            End Set
        End Property
        ''' <summary>
        ''' Default indexer, so caso(i) returns the name at i. An index outside 0 to SolNumero - 1
        ''' throws ArgumentOutOfRangeException from the list.
        ''' </summary>
        Default Friend Property SolNome(ByVal i As Integer) As String
            Get
                Return m_sol_nome(i)
            End Get
            Set(ByVal value As String)
                m_sol_nome(i) = value
            End Set
        End Property
        ''' <summary>
        ''' Replaces the entry at i by reference, so later changes to the passed object are visible
        ''' through this case.
        ''' </summary>
        Friend Property SolValori(ByVal i As Integer) As SdcSestettoSol
            Get
                Return m_sol_val(i)
            End Get
            Set(ByVal value As SdcSestettoSol)
                m_sol_val(i) = value
            End Set
        End Property
        Friend Property AggiungiPesoProprioFondazione() As Boolean
            Get
                Return m_sol_app
            End Get
            Set(ByVal value As Boolean)
                m_sol_app = value
            End Set
        End Property
        Friend Property AggiungiPesoProprioSottofondo() As Boolean
            Get
                Return m_sol_apm
            End Get
            Set(ByVal value As Boolean)
                m_sol_apm = value
            End Set
        End Property
        Friend Property TipoVerificaGeo() As Geo.Comportamento
            Get
                Return m_sol_tv
            End Get
            Set(ByVal value As Geo.Comportamento)
                m_sol_tv = value
            End Set
        End Property
        Friend Property TipoVerificaEqu() As ModTipoVerificaEqu
            Get
                Return m_sol_ve
            End Get
            Set(ByVal value As ModTipoVerificaEqu)
                m_sol_ve = value
            End Set
        End Property

        Friend Sub SolAggiungi()
            SolAggiungi([String].Empty, New SdcSestettoSol)
        End Sub
        ''' <summary>
        ''' Appends to both lists at the same new index. Names are not checked, so empty or
        ''' duplicate names are allowed.
        ''' </summary>
        Friend Sub SolAggiungi(ByVal ns As String, ByVal v As SdcSestettoSol)
            m_sol_nome.Add(ns)
            m_sol_val.Add(v)
        End Sub
        ''' <summary>
        ''' Removes index i from both lists, and every later entry moves down by one in both.
        ''' </summary>
        Friend Sub SolElimina(ByVal i As Integer)
            m_sol_nome.RemoveAt(i)
            m_sol_val.RemoveAt(i)
        End Sub
        Friend Sub SolSvuota()
            m_sol_nome.Clear()
            m_sol_val.Clear()
        End Sub

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Me.Clone
        End Function
        ''' <summary>
        ''' MemberwiseClone copies the value fields and the name string. The four factor sets are
        ''' then cloned, and both lists are rebuilt with each SdcSestettoSol cloned, so adding,
        ''' removing or replacing entries on the copy leaves the original's lists unchanged.
        ''' </summary>
        Public Function Clone() As ModCaso
            Dim res As ModCaso = DirectCast(Me.MemberwiseClone(), ModCaso)
            res.m_fa = Me.m_fa.Clone
            res.m_ft = Me.m_ft.Clone
            res.m_ff = Me.m_ff.Clone
            res.m_fe = Me.m_fe.Clone
            res.m_sol_nome = New List(Of String)(Me.m_sol_nome.Count)
            For i As Integer = 0 To Me.m_sol_nome.Count - 1
                res.m_sol_nome.Add(Me.m_sol_nome(i))
            Next
            res.m_sol_val = New List(Of SdcSestettoSol)(Me.m_sol_val.Count)
            For i As Integer = 0 To Me.m_sol_val.Count - 1
                res.m_sol_val.Add(Me.m_sol_val(i).Clone)
            Next
            Return res
        End Function
        ''' <summary>
        ''' Two cases are equal only when every field matches, including the order of the solution
        ''' entries. The two-argument Equals calls resolve to the shared Object.Equals, which treats
        ''' two Nothing values as equal. In the name comparison, VB string comparison treats Nothing
        ''' and an empty string as equal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If (obj Is Nothing) Then Return False
            If Not (TypeOf obj Is ModCaso) Then Return False

            Dim o As ModCaso = DirectCast(obj, ModCaso)

            If m_n <> o.m_n Then Return False

            If m_aa <> o.m_aa Then Return False
            If Not Equals(m_fa, o.m_fa) Then Return False

            If m_at <> o.m_at Then Return False
            If Not Equals(m_ft, o.m_ft) Then Return False

            If m_af <> o.m_af Then Return False
            If Not Equals(m_ff, o.m_ff) Then Return False

            If m_ae <> o.m_ae Then Return False
            If Not Equals(m_fe, o.m_fe) Then Return False

            If m_tepp <> o.m_tepp Then Return False

            If m_sismat <> o.m_sismat Then Return False
            ' With doubles, a NaN coefficient compares unequal to itself, so a case holding NaN
            ' here is not Equal even to its own clone.
            If m_sismkhx <> o.m_sismkhx Then Return False
            If m_sismkhy <> o.m_sismkhy Then Return False

            If m_sol_nome.Count <> o.m_sol_nome.Count Then Return False
            For i As Integer = 0 To m_sol_nome.Count - 1
                If m_sol_nome(i) <> o.m_sol_nome(i) Then Return False
            Next
            If m_sol_val.Count <> o.m_sol_val.Count Then Return False
            For i As Integer = 0 To m_sol_val.Count - 1
                If Not Equals(m_sol_val(i), o.m_sol_val(i)) Then Return False
            Next
            If m_sol_app <> o.m_sol_app Then Return False
            If m_sol_apm <> o.m_sol_apm Then Return False
            If m_sol_tv <> o.m_sol_tv Then Return False
            If m_sol_ve <> o.m_sol_ve Then Return False

            Return True
        End Function

        ''' <summary>
        ''' Always writes versione 2.1 as the first attribute, since ConvertiDaXml requires it to be
        ''' first. Enums are written as their integer values. Child elements go out in the order
        ''' m_fa, m_ft, m_ff, m_fe, names, values, and the reader depends on that order because it
        ''' reads them by position.
        ''' </summary>
        Friend Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
            wrt.WriteStartElement(NomeElementoXml(Nothing), ns_uri)
            ' scrive attributi propri dell'elemento
            wrt.WriteAttributeString("versione", ns_uri, "2.1")
            wrt.WriteAttributeString("n", ns_uri, m_n)
            wrt.WriteAttributeString("aa", ns_uri, XmlConvert.ToString(m_aa))

            wrt.WriteAttributeString("at", ns_uri, XmlConvert.ToString(m_at))
            wrt.WriteAttributeString("af", ns_uri, XmlConvert.ToString(m_af))
            wrt.WriteAttributeString("ae", ns_uri, XmlConvert.ToString(m_ae))

            wrt.WriteAttributeString("tepp", ns_uri, XmlConvert.ToString(CInt(m_tepp)))

            wrt.WriteAttributeString("sismat", ns_uri, XmlConvert.ToString(m_sismat))
            wrt.WriteAttributeString("sismkhx", ns_uri, XmlConvert.ToString(m_sismkhx))
            wrt.WriteAttributeString("sismkhy", ns_uri, XmlConvert.ToString(m_sismkhy))

            wrt.WriteAttributeString("sol_app", ns_uri, XmlConvert.ToString(m_sol_app))
            wrt.WriteAttributeString("sol_apm", ns_uri, XmlConvert.ToString(m_sol_apm))
            wrt.WriteAttributeString("sol_tv", ns_uri, XmlConvert.ToString(CInt(m_sol_tv)))
            wrt.WriteAttributeString("sol_ve", ns_uri, XmlConvert.ToString(CInt(m_sol_ve)))

            ' scrive sotto elementi
            m_fa.ConvertiInXml(wrt, ns_uri)
            m_ft.ConvertiInXml(wrt, ns_uri)
            m_ff.ConvertiInXml(wrt, ns_uri)
            m_fe.ConvertiInXml(wrt, ns_uri)

            ' Names and values are written as two separate elements, and on reading each list is
            ' filled from its own element.
            XmlArrayStringSalva(wrt, ns_uri, m_sol_nome.ToArray)
            XmlTCollectionSalva(wrt, ns_uri, m_sol_val)

            wrt.WriteEndElement()
        End Sub
        Private Sub IXmlConvertibile_ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            ConvertiInXml(wrt, ns_uri)
        End Sub
        ''' <summary>
        ''' Accepts versions 1.0, 2.0 and 2.1. The parsed version number decides which attribute
        ''' defaults are forced, which old attributes are honoured and which child elements are
        ''' expected.
        ''' </summary>
        Friend Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> NomeElementoXml(Nothing) Then
                Throw New ErrXmlConvNomeElementoException(NomeElementoXml(Nothing), rdr.LocalName)
            End If

            Dim versione As Double
            If rdr.MoveToFirstAttribute AndAlso rdr.LocalName = "versione" Then
                If rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0" AndAlso rdr.Value <> "2.1" Then
                    Throw New ErrXmlConvVersioneException(NomeElementoXml(Nothing), rdr.Value)
                End If
                ' The version is parsed as a number so the tests below compare by value. For
                ' example, 1.0 gives 1, which is below both 2 and 2.1, while 2.0 gives 2, which is
                ' below 2.1 only. The value check above limits the text to exactly those three
                ' strings.
                versione = XmlConvert.ToDouble(rdr.Value)
                If versione < 2 Then
                    ' For 1.0, m_aa is set True before the attribute loop runs, so it stays True
                    ' unless an aa attribute later overrides it.
                    m_aa = True
                End If
                If versione < 2.1 Then
                    ' Below 2.1 these fields are set to the constructor defaults, not left from
                    ' earlier state. The attribute loop that follows can still overwrite them.
                    m_sol_ve = ModTipoVerificaEqu.Nessuna
                    m_ae = False
                    m_tepp = ModTipoEffetto.Sfavorevole
                End If
            Else
                Throw New ErrXmlConvAttributoMancanteException(NomeElementoXml(Nothing), "versione")
            End If
            ' Apart from versione, the attributes may come in any order. Unknown names are
            ' ignored, and versione is visited a second time and skipped.
            Do
                Select Case rdr.LocalName
                    Case "n"
                        m_n = rdr.Value
                    Case "aa"
                        m_aa = XmlConvert.ToBoolean(rdr.Value)
                    Case "at"
                        m_at = XmlConvert.ToBoolean(rdr.Value)
                    Case "af"
                        m_af = XmlConvert.ToBoolean(rdr.Value)
                    Case "ae"
                        m_ae = XmlConvert.ToBoolean(rdr.Value)
                    Case "tepp"
                        m_tepp = CType(XmlConvert.ToInt32(rdr.Value), ModTipoEffetto)
                    Case "sismat"
                        m_sismat = XmlConvert.ToBoolean(rdr.Value)
                    Case "sismkhx"
                        m_sismkhx = XmlConvert.ToDouble(rdr.Value)
                    Case "sismkhy"
                        m_sismkhy = XmlConvert.ToDouble(rdr.Value)
                    Case "sol_app"
                        m_sol_app = XmlConvert.ToBoolean(rdr.Value)
                        If versione < 2.1 Then
                            ' Below 2.1 the sol_app value is copied into m_sol_apm when sol_app is
                            ' read. A sol_apm attribute appearing after it would still overwrite
                            ' the copy.
                            m_sol_apm = m_sol_app
                        End If
                    Case "sol_apm"
                        m_sol_apm = XmlConvert.ToBoolean(rdr.Value)
                    Case "sol_cppf"
                        ' sol_cppf and sol_cpps are used only below version 2, where they go into
                        ' m_fa, because such files have no m_fa child. In later versions they are
                        ' ignored.
                        If versione < 2 Then
                            m_fa.GammaG1Fav = XmlConvert.ToDouble(rdr.Value)
                        End If
                    Case "sol_cpps"
                        If versione < 2 Then
                            m_fa.GammaG1Sfa = XmlConvert.ToDouble(rdr.Value)
                        End If
                    Case "sol_tv"
                        m_sol_tv = CType(XmlConvert.ToInt32(rdr.Value), Geo.Comportamento)
                    Case "sol_ve"
                        m_sol_ve = CType(XmlConvert.ToInt32(rdr.Value), ModTipoVerificaEqu)
                End Select
            Loop While rdr.MoveToNextAttribute
            rdr.MoveToElement()

            Dim d As Integer = rdr.Depth

            ' si posiziona sul primo elemento figlio
            rdr.Read()
            ' An empty element leaves every child-based member as it was, including both solution
            ' lists.
            If rdr.Depth <= d Then
                Exit Sub
            End If

            ' legge elemento m_fa
            If versione > 1 Then
                ' Only versions above 1 carry an m_fa child. For 1.0 the first child element goes
                ' to m_ft, and m_fa keeps what the attributes set.
                Do While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then
                        Exit Sub
                    End If
                Loop
                m_fa.ConvertiDaXml(rdr, ns_uri)
            End If

            ' legge elemento m_ft
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= d Then
                    Exit Sub
                End If
            Loop
            ' m_ft is read for every version, as is m_ff below.
            m_ft.ConvertiDaXml(rdr, ns_uri)

            ' legge elemento m_ff
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= d Then
                    Exit Sub
                End If
            Loop
            m_ff.ConvertiDaXml(rdr, ns_uri)

            ' legge elemento m_fe
            If versione < 2.1 Then
                ' Versions below 2.1 have no m_fe child, so the element after m_ff is the names
                ' array and m_fe is reset to Unitari.
                m_fe = Geo.FsEquIdr.Unitari
            Else
                Do While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then
                        Exit Sub
                    End If
                Loop
                m_fe.ConvertiDaXml(rdr, ns_uri)
            End If

            ' legge elemento m_sol_nome
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= d Then
                    Exit Sub
                End If
            Loop
            ' The list is cleared only once its element has been found, so an early exit keeps the
            ' previous names. The two lists are refilled from separate elements, so their counts
            ' match only when the two XML arrays have the same length.
            m_sol_nome.Clear()
            m_sol_nome.AddRange(XmlArrayStringLeggi(rdr, ns_uri))

            ' legge elemento m_sol_val
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= d Then
                    Exit Sub
                End If
            Loop
            ' XmlTCollectionLeggi fills the existing list in place, so the list object held by
            ' this case is kept and only its contents change.
            m_sol_val.Clear()
            XmlTCollectionLeggi(rdr, ns_uri, m_sol_val)

            ' esce scrivendo eventuali elementi non letti
            XmlEsciDaElemento(rdr, d)
        End Sub
        Private Sub IXmlConvertibile_ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            ConvertiDaXml(rdr, ns_uri)
        End Sub

        ''' <summary>
        ''' Same naming rule as in ModFondazione. The readers pass Nothing and compare with
        ''' LocalName.
        ''' </summary>
        Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "ModIperFond_ModCaso"
            Else
                Return ns_prefix & ":" & "ModIperFond_ModCaso"
            End If
        End Function
    End Class

#Region "Risultati"
    <Serializable()> _
        Partial Friend Class RisEquilibrioRett
        Implements System.ICloneable
        Implements IXmlConvertibile

        ''' <summary>
        ''' All ten arrays are indexed by the same item i and are sized alike by every constructor.
        ''' Each of the four pairs here backs one Mrib property and one Msta property, for Fond and
        ''' Sott in X and Y, and each pair feeds one MomFs ratio.
        ''' </summary>
        Private m_sfmrx() As Double
        Private m_sfmsx() As Double
        Private m_ssmrx() As Double
        Private m_ssmsx() As Double
        Private m_sfmry() As Double
        Private m_sfmsy() As Double
        Private m_ssmry() As Double
        Private m_ssmsy() As Double

        ''' <summary>
        ''' m_usns and m_usnu are sized and copied together with the moment arrays.
        ''' </summary>
        Private m_usns() As Double
        Private m_usnu() As Double

        ''' <summary>
        ''' ReDim to -1 creates zero-length arrays, not Nothing, so DatiNumero returns 0 and loops
        ''' over Length run zero times.
        ''' </summary>
        Friend Sub New()
            ReDim m_sfmrx(-1)
            ReDim m_sfmsx(-1)
            ReDim m_ssmrx(-1)
            ReDim m_ssmsx(-1)
            ReDim m_sfmry(-1)
            ReDim m_sfmsy(-1)
            ReDim m_ssmry(-1)
            ReDim m_ssmsy(-1)
            ReDim m_usns(-1)
            ReDim m_usnu(-1)
        End Sub
        ''' <summary>
        ''' Creates nr zero-filled elements per array. With nr = 0 the result is the same as the
        ''' empty constructor. Every moment ratio starts at 1, because every Mrib value is zero.
        ''' </summary>
        Friend Sub New(ByVal nr As Integer)
            ReDim m_sfmrx(nr - 1)
            ReDim m_sfmsx(nr - 1)
            ReDim m_ssmrx(nr - 1)
            ReDim m_ssmsx(nr - 1)
            ReDim m_sfmry(nr - 1)
            ReDim m_sfmsy(nr - 1)
            ReDim m_ssmry(nr - 1)
            ReDim m_ssmsy(nr - 1)
            ReDim m_usns(nr - 1)
            ReDim m_usnu(nr - 1)
        End Sub
        ''' <summary>
        ''' Copy constructor that sizes all ten arrays from o's m_sfmrx length and copies each
        ''' element into new arrays, so later changes to o do not show here. Precondition: o's ten
        ''' arrays have equal length, or indexing a shorter one throws IndexOutOfRangeException.
        ''' </summary>
        Friend Sub New(ByVal o As RisEquilibrioRett)
            ReDim m_sfmrx(o.m_sfmrx.Length - 1)
            ReDim m_sfmsx(o.m_sfmrx.Length - 1)
            ReDim m_ssmrx(o.m_sfmrx.Length - 1)
            ReDim m_ssmsx(o.m_sfmrx.Length - 1)
            ReDim m_sfmry(o.m_sfmrx.Length - 1)
            ReDim m_sfmsy(o.m_sfmrx.Length - 1)
            ReDim m_ssmry(o.m_sfmrx.Length - 1)
            ReDim m_ssmsy(o.m_sfmrx.Length - 1)
            ReDim m_usns(o.m_sfmrx.Length - 1)
            ReDim m_usnu(o.m_sfmrx.Length - 1)
            For i As Integer = 0 To o.m_sfmrx.Length - 1
                m_sfmrx(i) = o.m_sfmrx(i)
                m_sfmsx(i) = o.m_sfmsx(i)
                m_ssmrx(i) = o.m_ssmrx(i)
                m_ssmsx(i) = o.m_ssmsx(i)
                m_sfmry(i) = o.m_sfmry(i)
                m_sfmsy(i) = o.m_sfmsy(i)
                m_ssmry(i) = o.m_ssmry(i)
                m_ssmsy(i) = o.m_ssmsy(i)
                m_usns(i) = o.m_usns(i)
                m_usnu(i) = o.m_usnu(i)
            Next
        End Sub

        ''' <summary>
        ''' Default indexer, so ris(i) is FondMribX(i). Any i outside 0 to DatiNumero - 1 throws
        ''' IndexOutOfRangeException.
        ''' </summary>
        Default Public Property FondMribX(ByVal i As Integer) As Double
            Get
                Return m_sfmrx(i)
            End Get
            Set(ByVal value As Double)
                m_sfmrx(i) = value
            End Set
        End Property
        Public Property FondMstaX(ByVal i As Integer) As Double
            Get
                Return m_sfmsx(i)
            End Get
            Set(ByVal value As Double)
                m_sfmsx(i) = value
            End Set
        End Property
        ''' <summary>
        ''' Returns m_sfmsx(i) / m_sfmrx(i), with two special cases. A zero Mrib value returns 1,
        ''' and opposite signs or a zero Msta value return 0. For example, 30 and 45 give 1.5, -30
        ''' and -45 also give 1.5, and 30 and -45 give 0. A NaN input passes both tests and yields
        ''' NaN.
        ''' </summary>
        Public ReadOnly Property FondMomFsX(ByVal i As Integer) As Double
            Get
                'non c'è momento ribaltante
                If m_sfmrx(i) = 0 Then Return 1
                'almeno un momento non concorde, non verificato
                If m_sfmrx(i) * m_sfmsx(i) <= 0 Then Return 0
                'momenti concordi, FS
                Return m_sfmsx(i) / m_sfmrx(i)
            End Get
        End Property
        Public Property SottMribX(ByVal i As Integer) As Double
            Get
                Return m_ssmrx(i)
            End Get
            Set(ByVal value As Double)
                m_ssmrx(i) = value
            End Set
        End Property
        Public Property SottMstaX(ByVal i As Integer) As Double
            Get
                Return m_ssmsx(i)
            End Get
            Set(ByVal value As Double)
                m_ssmsx(i) = value
            End Set
        End Property
        ''' <summary>
        ''' Same rule applied to the Sott pair in X. For example, Mrib 20 with Msta 0 gives 0, and
        ''' Mrib 0 gives 1 whatever the Msta value.
        ''' </summary>
        Public ReadOnly Property SottMomFsX(ByVal i As Integer) As Double
            Get
                'non c'è momento ribaltante
                If m_ssmrx(i) = 0 Then Return 1
                'almeno un momento non concorde, non verificato
                If m_ssmrx(i) * m_ssmsx(i) <= 0 Then Return 0
                'momenti concordi, FS
                Return m_ssmsx(i) / m_ssmrx(i)
            End Get
        End Property

        Public Property FondMribY(ByVal i As Integer) As Double
            Get
                Return m_sfmry(i)
            End Get
            Set(ByVal value As Double)
                m_sfmry(i) = value
            End Set
        End Property
        Public Property FondMstaY(ByVal i As Integer) As Double
            Get
                Return m_sfmsy(i)
            End Get
            Set(ByVal value As Double)
                m_sfmsy(i) = value
            End Set
        End Property
        ''' <summary>
        ''' Same rule for the Fond pair in Y, so 0 always means the two moments have opposite signs
        ''' or Msta is zero.
        ''' </summary>
        Public ReadOnly Property FondMomFsY(ByVal i As Integer) As Double
            Get
                'non c'è momento ribaltante
                If m_sfmry(i) = 0 Then Return 1
                'almeno un momento non concorde, non verificato
                If m_sfmry(i) * m_sfmsy(i) <= 0 Then Return 0
                'momenti concordi, FS
                Return m_sfmsy(i) / m_sfmry(i)
            End Get
        End Property
        Public Property SottMribY(ByVal i As Integer) As Double
            Get
                Return m_ssmry(i)
            End Get
            Set(ByVal value As Double)
                m_ssmry(i) = value
            End Set
        End Property
        Public Property SottMstaY(ByVal i As Integer) As Double
            Get
                Return m_ssmsy(i)
            End Get
            Set(ByVal value As Double)
                m_ssmsy(i) = value
            End Set
        End Property
        ''' <summary>
        ''' Same rule for the Sott pair in Y.
        ''' </summary>
        Public ReadOnly Property SottMomFsY(ByVal i As Integer) As Double
            Get
                'non c'è momento ribaltante
                If m_ssmry(i) = 0 Then Return 1
                'almeno un momento non concorde, non verificato
                If m_ssmry(i) * m_ssmsy(i) <= 0 Then Return 0
                'momenti concordi, FS
                Return m_ssmsy(i) / m_ssmry(i)
            End Get
        End Property

        ''' <summary>
        ''' Read from m_sfmrx only. This counts the items in every array because all constructors
        ''' size the ten arrays alike.
        ''' </summary>
        Public ReadOnly Property DatiNumero() As Integer
            Get
                Return m_sfmrx.Length
            End Get
        End Property

    End Class
#End Region

End Class
