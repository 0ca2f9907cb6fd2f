Imports System.Xml

Namespace Global.MideVan

    ''' <summary>
    ''' Catalogo delle tipologie di trefolo per i cavi da precompressione (un solo sotto-catalogo,
    ''' "Trefoli"), letto e scritto con g_dp.CtlLeggi/CtlScrivi.
    ''' </summary>
    ''' <remarks>
    ''' Written for DlgCatalogoCavi of CalveDex, its only caller; it lives here until the core
    ''' takes it.
    ''' </remarks>
    <Serializable()> Public NotInheritable Class CtlCaviCap
        Inherits CtlCatalogo

        ''' <summary>
        ''' The strand types in catalogue order. Ordina replaces this list with a newly sorted one,
        ''' and ConvertiDaXml replaces it with the list read back.
        ''' </summary>
        Private m_trf As New List(Of CtlTrefoloCap)
        ''' <summary>
        ''' Index into m_trf of the default choice, or -1 for none. TrfElimina, TrfSvuota, Ordina
        ''' and the setter of CtlCatPredefinito keep it at -1 or at a valid index.
        ''' </summary>
        Private m_trf_pred As Integer = -1

        ''' <summary>
        ''' Catalogo con i trefoli a sette fili di uso corrente (diametro [cm], area [cm²]).
        ''' </summary>
        Public Shared Function CreaPredefinito() As CtlCaviCap
            ' The entries get no default, so the new catalogue starts with CtlCatPredefinito at
            ' -1.
            Dim c As New CtlCaviCap
            c.TrfAggiungi("Trefolo 3/8"" (9.3 mm)", "Trefolo a 7 fili", 0.93, 0.52, Drawing.Color.Gold)
            c.TrfAggiungi("Trefolo 0.5"" (12.5 mm)", "Trefolo a 7 fili", 1.25, 0.93, Drawing.Color.Orange)
            c.TrfAggiungi("Trefolo 0.5"" super (12.9 mm)", "Trefolo a 7 fili", 1.29, 1.0, Drawing.Color.OrangeRed)
            c.TrfAggiungi("Trefolo 0.6"" (15.2 mm)", "Trefolo a 7 fili", 1.52, 1.39, Drawing.Color.Yellow)
            c.TrfAggiungi("Trefolo 0.6"" super (15.7 mm)", "Trefolo a 7 fili", 1.57, 1.5, Drawing.Color.YellowGreen)
            Return c
        End Function

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal o As CtlCaviCap)
            MyBase.New(o)
            ' Each strand is copied through its own copy constructor, so editing the clone's
            ' entries leaves this catalogue's entries unchanged.
            For Each t As CtlTrefoloCap In o.m_trf
                m_trf.Add(New CtlTrefoloCap(t))
            Next
            m_trf_pred = o.m_trf_pred
        End Sub

        Public ReadOnly Property Trefolo(ByVal i As Integer) As CtlTrefoloCap
            Get
                ' i goes straight to the list, which throws for an index outside 0 to TrfNumero -
                ' 1.
                Return m_trf(i)
            End Get
        End Property

        Public ReadOnly Property TrfNumero() As Integer
            Get
                Return m_trf.Count
            End Get
        End Property

        ''' <summary>
        ''' The instance itself is stored, not a copy, so later changes made through t show up in
        ''' the catalogue.
        ''' </summary>
        Public Sub TrfAggiungi(ByVal t As CtlTrefoloCap)
            m_trf.Add(t)
        End Sub

        Public Sub TrfAggiungi(ByVal nome As String, ByVal note As String, ByVal dn As Double, ByVal an As Double, ByVal col As Drawing.Color)
            m_trf.Add(New CtlTrefoloCap(nome, note, dn, an, col))
        End Sub

        ''' <summary>Elimina la tipologia i; la scelta predefinita segue lo spostamento degli indici.</summary>
        Public Sub TrfElimina(ByVal i As Integer)
            ' RemoveAt throws on a bad index before the default is touched. With the default on 3,
            ' removing 1 moves it to 2, so it stays on the same strand; removing 3 clears it to
            ' -1.
            m_trf.RemoveAt(i)
            If m_trf_pred = i Then
                m_trf_pred = -1
            ElseIf m_trf_pred > i Then
                m_trf_pred -= 1
            End If
        End Sub

        ''' <summary>Elimina l'ultima tipologia.</summary>
        Public Sub TrfRimuovi()
            ' On an empty list nothing happens.
            If m_trf.Count > 0 Then TrfElimina(m_trf.Count - 1)
        End Sub

        Public Sub TrfSvuota()
            m_trf.Clear()
            m_trf_pred = -1
        End Sub

        Public Sub CtlOrdinaPerNomeCres()
            Ordina(Function(x, y) String.Compare(x.Nome, y.Nome, StringComparison.CurrentCultureIgnoreCase))
        End Sub
        Public Sub CtlOrdinaPerNomeDecr()
            Ordina(Function(x, y) String.Compare(y.Nome, x.Nome, StringComparison.CurrentCultureIgnoreCase))
        End Sub
        Public Sub CtlOrdinaPerDiametroNominaleCres()
            Ordina(Function(x, y) x.DiametroNominale.CompareTo(y.DiametroNominale))
        End Sub
        Public Sub CtlOrdinaPerDiametroNominaleDecr()
            Ordina(Function(x, y) y.DiametroNominale.CompareTo(x.DiametroNominale))
        End Sub
        Public Overrides Sub CtlOrdinaPerNumeroScelteCres()
            Ordina(Function(x, y) x.CtlNumeroScelte.CompareTo(y.CtlNumeroScelte))
        End Sub
        Public Overrides Sub CtlOrdinaPerNumeroScelteDecr()
            Ordina(Function(x, y) y.CtlNumeroScelte.CompareTo(x.CtlNumeroScelte))
        End Sub
        Public Overrides Sub CtlOrdinaPerDataUltimaSceltaCres()
            Ordina(Function(x, y) x.CtlDataUltimaScelta.CompareTo(y.CtlDataUltimaScelta))
        End Sub
        Public Overrides Sub CtlOrdinaPerDataUltimaSceltaDecr()
            Ordina(Function(x, y) y.CtlDataUltimaScelta.CompareTo(x.CtlDataUltimaScelta))
        End Sub

        ''' <summary>Ordinamento stabile; la scelta predefinita resta sullo stesso trefolo.</summary>
        Private Sub Ordina(ByVal cfr As Comparison(Of CtlTrefoloCap))
            ' The default is held as an object rather than an index, because its index changes
            ' with the order.
            Dim pred As CtlTrefoloCap = If(m_trf_pred >= 0 AndAlso m_trf_pred < m_trf.Count, m_trf(m_trf_pred), Nothing)
            ' OrderBy is a stable sort, so strands that compare equal keep their relative order.
            ' The comparison is wrapped as an IComparer for it.
            m_trf = m_trf.OrderBy(Function(t) t, Comparer(Of CtlTrefoloCap).Create(cfr)).ToList()
            ' IndexOf goes through CtlTrefoloCap.Equals, which compares values, so among entries
            ' equal in every field the default lands on the first of them.
            m_trf_pred = If(pred Is Nothing, -1, m_trf.IndexOf(pred))
        End Sub

        Public Overrides ReadOnly Property CtlNomeEleXML() As String
            Get
                Return "CtlCaviCap"
            End Get
        End Property

        Public Overrides ReadOnly Property CtlCatNumero() As Integer
            Get
                Return 1
            End Get
        End Property

        Public Overrides ReadOnly Property CtlCatNome(ByVal i As Integer) As String
            Get
                ' There is a single sub-catalogue, so i is not looked at here or in
                ' CtlCatPredefinito.
                Return "Trefoli"
            End Get
        End Property

        Public Overrides Property CtlCatPredefinito(ByVal i As Integer) As Integer
            Get
                Return m_trf_pred
            End Get
            Set(ByVal value As Integer)
                ' Out-of-range values become -1 instead of failing: with 5 strands, both 5 and -3
                ' give -1.
                m_trf_pred = If(value < 0 OrElse value >= m_trf.Count, -1, value)
            End Set
        End Property

        Public Overrides Function Clone() As CtlCatalogo
            Return New CtlCaviCap(Me)
        End Function

        Public Overrides Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)
            wrt.WriteStartElement("CtlCaviCap", ns_uri)
            ' All attributes are written before any child, as XmlWriter requires. ntrf is not read
            ' back, because ConvertiDaXml counts the child elements instead.
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("ntrf", ns_uri, XmlConvert.ToString(m_trf.Count))
            wrt.WriteAttributeString("trfp", ns_uri, XmlConvert.ToString(m_trf_pred))
            ' The base catalogue data go first as a child element, then one CtlTrefoloCap element
            ' per strand in list order.
            MyBase.ConvertiInXml(wrt, ns_uri)
            For Each t As CtlTrefoloCap In m_trf
                t.ConvertiInXml(wrt, ns_uri)
            Next
            wrt.WriteEndElement()
        End Sub

        ''' <summary>Legge l'elemento "CtlCaviCap" e lascia il lettore sul nodo che lo segue.</summary>
        Public Overrides Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)
            ' The reader must sit on the CtlCaviCap start tag, and "versione" must be its first
            ' attribute and equal "1.0". Otherwise one of the three exceptions is thrown.
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "CtlCaviCap" Then Throw New ErrXmlConvNomeElementoException("CtlCaviCap", rdr.LocalName)
            If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("CtlCaviCap", "versione")
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("CtlCaviCap", rdr.Value)
            Dim pred As Integer = -1
            While rdr.MoveToNextAttribute()
                ' Other attributes, ntrf included, are ignored. A missing trfp leaves no default.
                If rdr.LocalName = "trfp" Then pred = XmlConvert.ToInt32(rdr.Value)
            End While
            rdr.MoveToElement()
            ' The old list is dropped before reading, so afterwards the catalogue holds only what
            ' the XML contains.
            m_trf = New List(Of CtlTrefoloCap)
            Dim v_d As Integer = rdr.Depth
            If rdr.IsEmptyElement Then
                rdr.Read()
            Else
                rdr.Read()
                ' Children are read until the depth falls back to that of CtlCaviCap, which means
                ' its end tag. Unknown elements are skipped whole, and text or whitespace nodes
                ' are stepped over one at a time.
                Do While rdr.Depth > v_d
                    If rdr.NodeType = XmlNodeType.Element AndAlso rdr.LocalName = "CtlCatalogo" Then
                        MyBase.ConvertiDaXml(rdr, ns_uri)
                    ElseIf rdr.NodeType = XmlNodeType.Element AndAlso rdr.LocalName = "CtlTrefoloCap" Then
                        Dim t As New CtlTrefoloCap
                        t.ConvertiDaXml(rdr, ns_uri)
                        m_trf.Add(t)
                    ElseIf rdr.NodeType = XmlNodeType.Element Then
                        rdr.Skip()
                    Else
                        rdr.Read()
                    End If
                Loop
                ' Steps past the end tag, leaving the reader on the following node.
                rdr.Read()
            End If
            ' The value is set through the property, so a trfp that points beyond the strands
            ' actually read becomes -1.
            CtlCatPredefinito(0) = pred
        End Sub

    End Class

End Namespace
