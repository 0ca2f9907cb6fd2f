Imports System.Xml

''' <summary>
''' Dati dello strumento di una prova CPT: tipo di punta e aree (m²). Il rapporto delle aree della punta è AreaPuntaNetta / AreaPunta.
''' </summary>
<Serializable()> Public NotInheritable Class GeoDatiStrumentoCpt
    Implements ICloneable, IXmlConvertibile

    ''' <summary>
    ''' m_tp backs TipoPunta and is saved as its integer value in the "tp" attribute, so renumbering
    ''' the members of Geo.CptTipoPunta would change what existing XML loads as.
    ''' </summary>
    Private m_tp As Geo.CptTipoPunta = Geo.CptTipoPunta.Indefinito
    ''' <summary>
    ''' The default areas give RapportoAreePunta = 0.0008 / 0.001 = 0.8 on a new object, while both
    ''' sleeve-end areas start at zero.
    ''' </summary>
    Private m_ac As Double = 0.001R
    Private m_an As Double = 0.0008R
    Private m_as As Double = 0.015R
    Private m_asb As Double = 0.0R
    Private m_ast As Double = 0.0R

    ''' <summary>
    ''' Every field keeps its initializer default.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>Copia.</summary>
    Public Sub New(ByVal o As GeoDatiStrumentoCpt)
        CopiaDa(o)
    End Sub

    ''' <summary>Copia in questo oggetto i dati di d.</summary>
    Public Sub CopiaDa(ByVal d As GeoDatiStrumentoCpt)
        ' Copies every field one by one; a field added to the class must also be added here, in
        ' Equals and in both XML methods, or copies, comparisons and saved data will drop it. d
        ' must not be Nothing.
        m_tp = d.m_tp
        m_ac = d.m_ac
        m_an = d.m_an
        m_as = d.m_as
        m_asb = d.m_asb
        m_ast = d.m_ast
    End Sub

    Public Property TipoPunta() As Geo.CptTipoPunta
        Get
            Return m_tp
        End Get
        Set(ByVal value As Geo.CptTipoPunta)
            m_tp = value
        End Set
    End Property

    Public Property AreaPunta() As Double
        Get
            Return m_ac
        End Get
        Set(ByVal value As Double)
            m_ac = value
        End Set
    End Property

    Public Property AreaPuntaNetta() As Double
        Get
            Return m_an
        End Get
        Set(ByVal value As Double)
            m_an = value
        End Set
    End Property

    Public Property AreaManicotto() As Double
        Get
            Return m_as
        End Get
        Set(ByVal value As Double)
            m_as = value
        End Set
    End Property

    Public Property AreaManicottoInf() As Double
        Get
            Return m_asb
        End Get
        Set(ByVal value As Double)
            m_asb = value
        End Set
    End Property

    Public Property AreaManicottoSup() As Double
        Get
            Return m_ast
        End Get
        Set(ByVal value As Double)
            m_ast = value
        End Set
    End Property

    ''' <summary>Rapporto delle aree della punta (area netta / area della punta).</summary>
    Public ReadOnly Property RapportoAreePunta() As Double
        Get
            ' A zero tip area returns 0 instead of letting the Double division give Infinity or
            ' NaN; for example ac = 0 and an = 0.0008 returns 0.
            If m_ac = 0.0R Then Return 0.0R
            Return m_an / m_ac
        End Get
    End Property

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim d As GeoDatiStrumentoCpt = TryCast(obj, GeoDatiStrumentoCpt)
        If d Is Nothing Then Return False
        ' Exact Double comparison of all six fields; a field holding NaN makes an object unequal
        ' even to its own clone.
        Return m_tp = d.m_tp AndAlso m_ac = d.m_ac AndAlso m_an = d.m_an AndAlso m_as = d.m_as AndAlso m_asb = d.m_asb AndAlso m_ast = d.m_ast
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Only the tip area is hashed, so objects that are Equal always share a hash, while
        ' objects differing only in other fields collide.
        Return m_ac.GetHashCode()
    End Function

    Public Function Clone() As GeoDatiStrumentoCpt
        Return New GeoDatiStrumentoCpt(Me)
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("GeoDatiStrumentoCpt", ns_uri)
        ' versione must be the first attribute written, because ConvertiDaXml rejects an element
        ' whose first attribute is anything else.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("tp", ns_uri, XmlConvert.ToString(CInt(m_tp)))
        ' XmlConvert writes Doubles in invariant, round-trip form, so a value read back compares
        ' equal in Equals whatever the machine's regional settings.
        wrt.WriteAttributeString("ac", ns_uri, XmlConvert.ToString(m_ac))
        wrt.WriteAttributeString("an", ns_uri, XmlConvert.ToString(m_an))
        wrt.WriteAttributeString("as", ns_uri, XmlConvert.ToString(m_as))
        wrt.WriteAttributeString("asb", ns_uri, XmlConvert.ToString(m_asb))
        wrt.WriteAttributeString("ast", ns_uri, XmlConvert.ToString(m_ast))
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If (rdr.NodeType <> XmlNodeType.Element) OrElse (rdr.LocalName <> "GeoDatiStrumentoCpt") Then Throw New ErrXmlConvNomeElementoException("GeoDatiStrumentoCpt", rdr.LocalName)
        ' Only the first attribute is checked for the version; if versione appears later, the
        ' element is refused as missing it.
        If Not rdr.MoveToFirstAttribute OrElse (rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("GeoDatiStrumentoCpt", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoDatiStrumentoCpt", rdr.Value)
        ' The remaining attributes may come in any order and unknown names are ignored; an absent
        ' attribute leaves its field unchanged, so loading into a reused object can keep old
        ' values rather than the defaults.
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "tp" : m_tp = CType(XmlConvert.ToInt32(rdr.Value), Geo.CptTipoPunta)
                Case "ac" : m_ac = XmlConvert.ToDouble(rdr.Value)
                Case "an" : m_an = XmlConvert.ToDouble(rdr.Value)
                Case "as" : m_as = XmlConvert.ToDouble(rdr.Value)
                Case "asb" : m_asb = XmlConvert.ToDouble(rdr.Value)
                Case "ast" : m_ast = XmlConvert.ToDouble(rdr.Value)
            End Select
        End While
        ' The reader sits on the last attribute read; returning to the element lets Skip step over
        ' the whole element instead of from inside its attributes.
        rdr.MoveToElement()
        ' Lascia il lettore sul nodo che segue l'elemento.
        rdr.Skip()
    End Sub

End Class
