Imports System.Xml

Namespace Global.MideVan

    ''' <summary>
    ''' Tipologia di trefolo del catalogo cavi (CtlCaviCap): nome, note, diametro nominale [cm],
    ''' area nominale [cm²] e colore, più i dati di scelta di CtlElemento.
    ''' </summary>
    ''' <remarks>
    ''' Written for DlgCatalogoCavi of CalveDex, its only caller; it lives here until the core
    ''' takes it.
    ''' </remarks>
    <Serializable()> Public NotInheritable Class CtlTrefoloCap
        Inherits CtlElemento

        Private m_nome As String = "Nuovo trefolo"
        Private m_note As String = String.Empty
        ''' <summary>
        ''' The defaults for a new, blank strand type, 1.52 cm and 1.39 cm², are those of the 0.6"
        ''' entry in CtlCaviCap.CreaPredefinito.
        ''' </summary>
        Private m_dn As Double = 1.52
        Private m_an As Double = 1.39
        Private m_col As Drawing.Color = Drawing.Color.Yellow

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal nome As String, ByVal note As String, ByVal dn As Double, ByVal an As Double, ByVal col As Drawing.Color)
            MyBase.New()
            m_nome = nome
            m_note = note
            m_dn = dn
            m_an = an
            m_col = col
        End Sub

        Public Sub New(ByVal o As CtlTrefoloCap)
            ' The base copy constructor carries over the choice data of CtlElemento. Color is a
            ' value type, so the copied colour is independent.
            MyBase.New(o)
            m_nome = o.m_nome
            m_note = o.m_note
            m_dn = o.m_dn
            m_an = o.m_an
            m_col = o.m_col
        End Sub

        Public Property Nome() As String
            Get
                Return m_nome
            End Get
            Set(ByVal value As String)
                m_nome = value
            End Set
        End Property

        Public Property Note() As String
            Get
                Return m_note
            End Get
            Set(ByVal value As String)
                m_note = value
            End Set
        End Property

        ''' <summary>Diametro nominale [cm].</summary>
        Public Property DiametroNominale() As Double
            Get
                Return m_dn
            End Get
            Set(ByVal value As Double)
                m_dn = value
            End Set
        End Property

        ''' <summary>Area nominale [cm²].</summary>
        Public Property AreaNominale() As Double
            Get
                Return m_an
            End Get
            Set(ByVal value As Double)
                m_an = value
            End Set
        End Property

        ''' <summary>Diametro del cerchio di area pari all'area nominale [cm].</summary>
        Public ReadOnly Property DiametroDaAreaNominale() As Double
            Get
                ' This is the diameter of the circle with the same area, d = sqrt(4A/π). An area
                ' of 1.39 gives about 1.33 cm, against the nominal 1.52.
                Return Math.Sqrt(4.0 * m_an / Math.PI)
            End Get
        End Property

        Public Property Colore() As Drawing.Color
            Get
                Return m_col
            End Get
            Set(ByVal value As Drawing.Color)
                m_col = value
            End Set
        End Property

        Public Overrides Function Clone() As CtlElemento
            Return New CtlTrefoloCap(Me)
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim o As CtlTrefoloCap = TryCast(obj, CtlTrefoloCap)
            ' Beyond the type check, the base part (the choice data) must agree before the fields
            ' here are compared.
            If o Is Nothing OrElse Not MyBase.Equals(obj) Then Return False
            ' Colours are compared by ARGB value, so a named colour equals the same colour rebuilt
            ' with FromArgb, as ConvertiDaXml does. Doubles are compared exactly.
            Return m_nome = o.m_nome AndAlso m_note = o.m_note AndAlso m_dn = o.m_dn AndAlso m_an = o.m_an AndAlso m_col.ToArgb = o.m_col.ToArgb
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Only the base and the name are hashed. Objects that are equal under Equals share
            ' both, so they hash alike.
            Return MyBase.GetHashCode() Xor m_nome.GetHashCode()
        End Function

        Public Overrides Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)
            wrt.WriteStartElement("CtlTrefoloCap", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("nome", ns_uri, m_nome)
            wrt.WriteAttributeString("note", ns_uri, m_note)
            ' XmlConvert writes numbers independently of culture, so they read back the same under
            ' any regional settings.
            wrt.WriteAttributeString("dn", ns_uri, XmlConvert.ToString(m_dn))
            wrt.WriteAttributeString("an", ns_uri, XmlConvert.ToString(m_an))
            ' The colour is stored as its signed 32-bit ARGB value and is rebuilt with FromArgb
            ' when read.
            wrt.WriteAttributeString("col", ns_uri, XmlConvert.ToString(m_col.ToArgb))
            ' The base choice data go as a child element, after all the attributes.
            MyBase.ConvertiInXml(wrt, ns_uri)
            wrt.WriteEndElement()
        End Sub

        ''' <summary>Legge l'elemento "CtlTrefoloCap" e lascia il lettore sul nodo che lo segue.</summary>
        Public Overrides Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)
            ' These are the same checks as in CtlCaviCap: the reader must be on the start tag,
            ' with "versione" = "1.0" as the first attribute.
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "CtlTrefoloCap" Then Throw New ErrXmlConvNomeElementoException("CtlTrefoloCap", rdr.LocalName)
            If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("CtlTrefoloCap", "versione")
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("CtlTrefoloCap", rdr.Value)
            While rdr.MoveToNextAttribute()
                ' Unknown attributes are ignored. A missing attribute leaves its field as it was,
                ' which for a new object is the field default.
                Select Case rdr.LocalName
                    Case "nome" : m_nome = rdr.Value
                    Case "note" : m_note = rdr.Value
                    Case "dn" : m_dn = XmlConvert.ToDouble(rdr.Value)
                    Case "an" : m_an = XmlConvert.ToDouble(rdr.Value)
                    Case "col" : m_col = Drawing.Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                End Select
            End While
            rdr.MoveToElement()
            Dim v_d As Integer = rdr.Depth
            If rdr.IsEmptyElement Then
                rdr.Read()
                ' An empty element has no CtlElemento child, so the base data keep their current
                ' values.
                Return
            End If
            rdr.Read()
            ' Reads until the depth comes back to the element's own end tag. Only the CtlElemento
            ' child is read; other elements are skipped whole.
            Do While rdr.Depth > v_d
                If rdr.NodeType = XmlNodeType.Element AndAlso rdr.LocalName = "CtlElemento" Then
                    MyBase.ConvertiDaXml(rdr, ns_uri)
                ElseIf rdr.NodeType = XmlNodeType.Element Then
                    rdr.Skip()
                Else
                    rdr.Read()
                End If
            Loop
            ' Moves past the end tag, so the caller's loop goes on from the next sibling.
            rdr.Read()
        End Sub

    End Class

End Namespace
