Imports System.Xml

''' <summary>
''' Elemento di un catalogo (stratigrafia, prova CPT, prova SPT...): conta quante volte è stato
''' scelto e quando, per ordinare il catalogo secondo l'uso.
''' </summary>
<Serializable()> Public MustInherit Class CtlElemento
    Implements ICloneable, IXmlConvertibile

    ''' <summary>
    ''' Stays 0 unless set, and any Integer is accepted, including negative values.
    ''' </summary>
    Private m_ns As Integer
    ''' <summary>
    ''' Stays at the Date default until set, so an element never chosen sorts first by ascending
    ''' date.
    ''' </summary>
    Private m_du As Date

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Copies both catalogue fields, so a copy sorts and compares like its source.
    ''' </summary>
    Protected Sub New(ByVal o As CtlElemento)
        m_ns = o.m_ns
        m_du = o.m_du
    End Sub

    ''' <summary>Numero di volte in cui l'elemento è stato scelto.</summary>
    Public Property CtlNumeroScelte As Integer
        Get
            Return m_ns
        End Get
        Set(ByVal value As Integer)
            m_ns = value
        End Set
    End Property

    ''' <summary>Data dell'ultima scelta.</summary>
    Public Property CtlDataUltimaScelta As Date
        Get
            Return m_du
        End Get
        Set(ByVal value As Date)
            m_du = value
        End Set
    End Property

    ''' <summary>
    ''' These match the Comparison signature passed to a catalogue sort. With counts 3 and 5, this
    ''' gives a negative result, so 3 comes first.
    ''' </summary>
    Protected Friend Shared Function ConfrontaPerNumeroScelteCres(ByVal x As CtlElemento, ByVal y As CtlElemento) As Integer
        Return x.m_ns.CompareTo(y.m_ns)
    End Function
    ''' <summary>
    ''' Swaps the arguments instead of negating the result, so 5 now comes before 3.
    ''' </summary>
    Protected Friend Shared Function ConfrontaPerNumeroScelteDecr(ByVal x As CtlElemento, ByVal y As CtlElemento) As Integer
        Return y.m_ns.CompareTo(x.m_ns)
    End Function
    ''' <summary>
    ''' Earlier dates come first. Swapping the arguments below puts the most recent choice first.
    ''' </summary>
    Protected Friend Shared Function ConfrontaPerDataUltimaSceltaCres(ByVal x As CtlElemento, ByVal y As CtlElemento) As Integer
        Return x.m_du.CompareTo(y.m_du)
    End Function
    Protected Friend Shared Function ConfrontaPerDataUltimaSceltaDecr(ByVal x As CtlElemento, ByVal y As CtlElemento) As Integer
        Return y.m_du.CompareTo(x.m_du)
    End Function

    Public MustOverride Function Clone() As CtlElemento

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    ''' <summary>Uguaglianza dei dati di catalogo (scelte e data).</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Any object that is not a CtlElemento, including Nothing, is unequal. Fields added by
        ' derived classes are not compared here.
        Dim o As CtlElemento = TryCast(obj, CtlElemento)
        If o Is Nothing Then Return False
        Return m_ns = o.m_ns AndAlso m_du = o.m_du
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Equal counts and dates give equal hashes, which keeps this consistent with Equals.
        Return m_ns.GetHashCode() Xor m_du.GetHashCode()
    End Function

    ''' <summary>Scrive l'elemento "CtlElemento" con i dati di catalogo.</summary>
    Public Overridable Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("CtlElemento", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("ns", ns_uri, XmlConvert.ToString(m_ns))
        ' RoundtripKind keeps the DateTimeKind, so reading the value back gives the same date and
        ' kind.
        wrt.WriteAttributeString("du", ns_uri, XmlConvert.ToString(m_du, XmlDateTimeSerializationMode.RoundtripKind))
        wrt.WriteEndElement()
    End Sub

    ''' <summary>Legge l'elemento "CtlElemento" e lascia il lettore sul nodo che lo segue.</summary>
    Public Overridable Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If (rdr.NodeType <> XmlNodeType.Element) OrElse (rdr.LocalName <> "CtlElemento") Then Throw New ErrXmlConvNomeElementoException("CtlElemento", rdr.LocalName)
        ' "versione" must be the first attribute.
        If Not rdr.MoveToFirstAttribute OrElse (rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("CtlElemento", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("CtlElemento", rdr.Value)
        ' The remaining attributes may come in any order, and unknown ones are ignored. If "ns" or
        ' "du" is missing, that field keeps its current value.
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "ns" : m_ns = XmlConvert.ToInt32(rdr.Value)
                Case "du" : m_du = XmlConvert.ToDateTime(rdr.Value, XmlDateTimeSerializationMode.RoundtripKind)
            End Select
        End While
        ' Returns from the attributes to the element so that Skip moves past the whole element.
        rdr.MoveToElement()
        rdr.Skip()
    End Sub

End Class
