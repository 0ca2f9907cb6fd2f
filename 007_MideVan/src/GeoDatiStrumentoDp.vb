Imports System.Xml

''' <summary>
''' Dati dello strumento di una prova penetrometrica dinamica DP.
''' </summary>
<Serializable()> Public NotInheritable Class GeoDatiStrumentoDp
    Implements ICloneable, IXmlConvertibile

    ''' <summary>
    ''' m_ts backs TipoStrumento and travels as its integer value in the "ts" attribute, so
    ''' renumbering Geo.DpTipoStrumento would change what existing XML loads as.
    ''' </summary>
    Private m_ts As Geo.DpTipoStrumento = Geo.DpTipoStrumento.Indefinito
    ''' <summary>
    ''' Every numeric field starts at zero, so a new object carries no instrument values until they
    ''' are set through the properties or read from XML.
    ''' </summary>
    Private m_mm As Double = 0.0R
    Private m_hc As Double = 0.0R
    Private m_mt As Double = 0.0R
    Private m_dp As Double = 0.0R
    Private m_ap As Double = 0.0R
    Private m_ma As Double = 0.0R
    Private m_da As Double = 0.0R
    Private m_pp As Double = 0.0R
    Private m_er As Double = 0.0R

    ''' <summary>
    ''' All ten fields keep their defaults: type Indefinito and every number zero.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>Copia.</summary>
    Public Sub New(ByVal o As GeoDatiStrumentoDp)
        ' Construction goes through CopiaDa, so Clone stays complete as long as CopiaDa copies
        ' every field.
        CopiaDa(o)
    End Sub

    ''' <summary>Copia in questo oggetto i dati di d.</summary>
    Public Sub CopiaDa(ByVal d As GeoDatiStrumentoDp)
        ' Copies all ten fields; a field added to the class must also be added here, in Equals and
        ' in both XML methods, or it will be lost on copy, ignored in comparisons and missing from
        ' saved data. d must not be Nothing.
        m_ts = d.m_ts
        m_mm = d.m_mm
        m_hc = d.m_hc
        m_mt = d.m_mt
        m_dp = d.m_dp
        m_ap = d.m_ap
        m_ma = d.m_ma
        m_da = d.m_da
        m_pp = d.m_pp
        m_er = d.m_er
    End Sub

    Public Property TipoStrumento() As Geo.DpTipoStrumento
        Get
            Return m_ts
        End Get
        Set(ByVal value As Geo.DpTipoStrumento)
            m_ts = value
        End Set
    End Property

    Public Property MassaMaglio() As Double
        Get
            Return m_mm
        End Get
        Set(ByVal value As Double)
            m_mm = value
        End Set
    End Property

    Public Property CadutaMaglio() As Double
        Get
            Return m_hc
        End Get
        Set(ByVal value As Double)
            m_hc = value
        End Set
    End Property

    Public Property MassaTesta() As Double
        Get
            Return m_mt
        End Get
        Set(ByVal value As Double)
            m_mt = value
        End Set
    End Property

    Public Property DiametroPunta() As Double
        Get
            Return m_dp
        End Get
        Set(ByVal value As Double)
            m_dp = value
        End Set
    End Property

    Public Property AreaPunta() As Double
        Get
            Return m_ap
        End Get
        Set(ByVal value As Double)
            m_ap = value
        End Set
    End Property

    Public Property MassaAste() As Double
        Get
            Return m_ma
        End Get
        Set(ByVal value As Double)
            m_ma = value
        End Set
    End Property

    Public Property DiametroAste() As Double
        Get
            Return m_da
        End Get
        Set(ByVal value As Double)
            m_da = value
        End Set
    End Property

    Public Property Penetrazione() As Double
        Get
            Return m_pp
        End Get
        Set(ByVal value As Double)
            m_pp = value
        End Set
    End Property

    Public Property Rendimento() As Double
        Get
            Return m_er
        End Get
        Set(ByVal value As Double)
            m_er = value
        End Set
    End Property

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim d As GeoDatiStrumentoDp = TryCast(obj, GeoDatiStrumentoDp)
        If d Is Nothing Then Return False
        ' Exact Double comparison of all ten fields; a NaN in any of them makes the object unequal
        ' even to its own clone, since NaN never equals NaN.
        Return m_ts = d.m_ts AndAlso m_mm = d.m_mm AndAlso m_hc = d.m_hc AndAlso m_mt = d.m_mt AndAlso m_dp = d.m_dp AndAlso m_ap = d.m_ap AndAlso m_ma = d.m_ma AndAlso m_da = d.m_da AndAlso m_pp = d.m_pp AndAlso m_er = d.m_er
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Only the hammer mass is hashed, which keeps the hash consistent with Equals; freshly
        ' built objects all have mass 0 and so share one hash until it is set.
        Return m_mm.GetHashCode()
    End Function

    Public Function Clone() As GeoDatiStrumentoDp
        ' Returns a separate object holding the same values, built through the copy constructor.
        Return New GeoDatiStrumentoDp(Me)
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("GeoDatiStrumentoDp", ns_uri)
        ' The version goes first because ConvertiDaXml demands it as the very first attribute.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' The enum is written as its integer, and ConvertiDaXml casts it back the same way.
        wrt.WriteAttributeString("ts", ns_uri, XmlConvert.ToString(CInt(m_ts)))
        ' XmlConvert writes each Double in invariant, round-trip form, so the decimal separator
        ' does not depend on regional settings and the value read back is identical.
        wrt.WriteAttributeString("mm", ns_uri, XmlConvert.ToString(m_mm))
        wrt.WriteAttributeString("hc", ns_uri, XmlConvert.ToString(m_hc))
        wrt.WriteAttributeString("mt", ns_uri, XmlConvert.ToString(m_mt))
        wrt.WriteAttributeString("dp", ns_uri, XmlConvert.ToString(m_dp))
        wrt.WriteAttributeString("ap", ns_uri, XmlConvert.ToString(m_ap))
        wrt.WriteAttributeString("ma", ns_uri, XmlConvert.ToString(m_ma))
        wrt.WriteAttributeString("da", ns_uri, XmlConvert.ToString(m_da))
        wrt.WriteAttributeString("pp", ns_uri, XmlConvert.ToString(m_pp))
        wrt.WriteAttributeString("er", ns_uri, XmlConvert.ToString(m_er))
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If (rdr.NodeType <> XmlNodeType.Element) OrElse (rdr.LocalName <> "GeoDatiStrumentoDp") Then Throw New ErrXmlConvNomeElementoException("GeoDatiStrumentoDp", rdr.LocalName)
        ' If the first attribute is not versione, the element is rejected as lacking it, even when
        ' versione appears further on.
        If Not rdr.MoveToFirstAttribute OrElse (rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("GeoDatiStrumentoDp", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoDatiStrumentoDp", rdr.Value)
        ' Other attributes are accepted in any order and unknown ones are skipped; a missing
        ' attribute leaves its field as it was, which for a new object means zero.
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "ts" : m_ts = CType(XmlConvert.ToInt32(rdr.Value), Geo.DpTipoStrumento)
                Case "mm" : m_mm = XmlConvert.ToDouble(rdr.Value)
                Case "hc" : m_hc = XmlConvert.ToDouble(rdr.Value)
                Case "mt" : m_mt = XmlConvert.ToDouble(rdr.Value)
                Case "dp" : m_dp = XmlConvert.ToDouble(rdr.Value)
                Case "ap" : m_ap = XmlConvert.ToDouble(rdr.Value)
                Case "ma" : m_ma = XmlConvert.ToDouble(rdr.Value)
                Case "da" : m_da = XmlConvert.ToDouble(rdr.Value)
                Case "pp" : m_pp = XmlConvert.ToDouble(rdr.Value)
                Case "er" : m_er = XmlConvert.ToDouble(rdr.Value)
            End Select
        End While
        ' Puts the reader back on the element after the attribute loop so that Skip moves past the
        ' whole element.
        rdr.MoveToElement()
        ' Lascia il lettore sul nodo che segue l'elemento.
        rdr.Skip()
    End Sub

End Class
