Imports System.Xml

''' <summary>
''' Dati dello strumento di una prova SPT (valori predefiniti dello standard: punta 5.1 cm, maglio 63.5 kg da 76 cm, 30 cm di penetrazione, rendimento 60%, foro 10 cm).
''' </summary>
<Serializable()> Public NotInheritable Class GeoDatiStrumentoSpt
    Implements ICloneable, IXmlConvertibile

    ''' <summary>
    ''' m_tp backs TipoPunta and is saved as its integer value in "tp"; renumbering Geo.SptTipoPunta
    ''' would change what existing XML loads as.
    ''' </summary>
    Private m_tp As Geo.SptTipoPunta = Geo.SptTipoPunta.Indefinito
    ''' <summary>
    ''' Defaults use the units of the class summary, centimetres and kilograms; the efficiency is
    ''' stored as 60, a percentage, not as the fraction 0.6.
    ''' </summary>
    Private m_dp As Double = 5.1R
    Private m_mm As Double = 63.5R
    Private m_hc As Double = 76.0R
    Private m_pp As Double = 30.0R
    Private m_er As Double = 60.0R
    Private m_df As Double = 10.0R

    ''' <summary>
    ''' Every field keeps the default values set in the declarations above.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>Copia.</summary>
    Public Sub New(ByVal o As GeoDatiStrumentoSpt)
        CopiaDa(o)
    End Sub

    ''' <summary>Copia in questo oggetto i dati di d.</summary>
    Public Sub CopiaDa(ByVal d As GeoDatiStrumentoSpt)
        ' Copies all seven fields; a field added to the class must also be added here, in Equals
        ' and in both XML methods, or copies, comparisons and saved data will miss it. d must not
        ' be Nothing.
        m_tp = d.m_tp
        m_dp = d.m_dp
        m_mm = d.m_mm
        m_hc = d.m_hc
        m_pp = d.m_pp
        m_er = d.m_er
        m_df = d.m_df
    End Sub

    Public Property TipoPunta() As Geo.SptTipoPunta
        Get
            Return m_tp
        End Get
        Set(ByVal value As Geo.SptTipoPunta)
            m_tp = value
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

    Public Property DiametroForo() As Double
        Get
            Return m_df
        End Get
        Set(ByVal value As Double)
            m_df = value
        End Set
    End Property

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim d As GeoDatiStrumentoSpt = TryCast(obj, GeoDatiStrumentoSpt)
        If d Is Nothing Then Return False
        ' Exact Double comparison of all seven fields; a NaN in any field makes Equals false even
        ' against the object's own clone.
        Return m_tp = d.m_tp AndAlso m_dp = d.m_dp AndAlso m_mm = d.m_mm AndAlso m_hc = d.m_hc AndAlso m_pp = d.m_pp AndAlso m_er = d.m_er AndAlso m_df = d.m_df
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Only the tip diameter is hashed, which stays consistent with Equals; all objects left at
        ' the defaults share the hash of 5.1.
        Return m_dp.GetHashCode()
    End Function

    Public Function Clone() As GeoDatiStrumentoSpt
        ' A new, separate object with the same values, built through the copy constructor.
        Return New GeoDatiStrumentoSpt(Me)
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("GeoDatiStrumentoSpt", ns_uri)
        ' versione must be written before every other attribute, since ConvertiDaXml accepts it
        ' only as the first one.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' The enum goes out as its integer value.
        wrt.WriteAttributeString("tp", ns_uri, XmlConvert.ToString(CInt(m_tp)))
        ' XmlConvert uses invariant, round-trip formatting, so 5.1 is written with a dot on every
        ' machine and reads back as the same Double.
        wrt.WriteAttributeString("dp", ns_uri, XmlConvert.ToString(m_dp))
        wrt.WriteAttributeString("mm", ns_uri, XmlConvert.ToString(m_mm))
        wrt.WriteAttributeString("hc", ns_uri, XmlConvert.ToString(m_hc))
        wrt.WriteAttributeString("pp", ns_uri, XmlConvert.ToString(m_pp))
        wrt.WriteAttributeString("er", ns_uri, XmlConvert.ToString(m_er))
        wrt.WriteAttributeString("df", ns_uri, XmlConvert.ToString(m_df))
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If (rdr.NodeType <> XmlNodeType.Element) OrElse (rdr.LocalName <> "GeoDatiStrumentoSpt") Then Throw New ErrXmlConvNomeElementoException("GeoDatiStrumentoSpt", rdr.LocalName)
        ' A version attribute anywhere but first is reported as missing.
        If Not rdr.MoveToFirstAttribute OrElse (rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("GeoDatiStrumentoSpt", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoDatiStrumentoSpt", rdr.Value)
        ' Attributes after the version may come in any order and unknown names are ignored; an
        ' absent one leaves its field untouched, so a new object read from XML falls back to the
        ' default values for anything missing from the file.
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "tp" : m_tp = CType(XmlConvert.ToInt32(rdr.Value), Geo.SptTipoPunta)
                Case "dp" : m_dp = XmlConvert.ToDouble(rdr.Value)
                Case "mm" : m_mm = XmlConvert.ToDouble(rdr.Value)
                Case "hc" : m_hc = XmlConvert.ToDouble(rdr.Value)
                Case "pp" : m_pp = XmlConvert.ToDouble(rdr.Value)
                Case "er" : m_er = XmlConvert.ToDouble(rdr.Value)
                Case "df" : m_df = XmlConvert.ToDouble(rdr.Value)
            End Select
        End While
        ' Returns from the last attribute to the element so that Skip moves past the element as a
        ' whole.
        rdr.MoveToElement()
        ' Lascia il lettore sul nodo che segue l'elemento.
        rdr.Skip()
    End Sub

End Class
