Imports System.Xml

''' <summary>
''' Sestetto di spostamenti: traslazioni (SpoX, SpoY, SpoZ) e rotazioni (RotX, RotY, RotZ).
''' </summary>
<Serializable()> Public NotInheritable Class SdcSestettoSpo
    Implements ICloneable, IXmlConvertibile

    ''' <summary>
    ''' The six components start at 0 with the parameterless constructor. They are plain Double
    ''' values, so MemberwiseClone in Clone gives a fully independent copy.
    ''' </summary>
    Public Property SpoX As Double
    Public Property SpoY As Double
    Public Property SpoZ As Double
    Public Property RotX As Double
    Public Property RotY As Double
    Public Property RotZ As Double

    Public Sub New()
    End Sub

    Public Function Clone() As SdcSestettoSpo
        Return DirectCast(MemberwiseClone(), SdcSestettoSpo)
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim o As SdcSestettoSpo = TryCast(obj, SdcSestettoSpo)
        If o Is Nothing Then Return False
        ' Every component is compared exactly with =. Because NaN = NaN is False, a sestetto with
        ' a NaN component is not equal even to itself.
        Return SpoX = o.SpoX AndAlso SpoY = o.SpoY AndAlso SpoZ = o.SpoZ AndAlso RotX = o.RotX AndAlso RotY = o.RotY AndAlso RotZ = o.RotZ
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Equal sestetti always share SpoX, so this hash agrees with Equals.
        Return SpoX.GetHashCode()
    End Function

    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' The sestetto is written as an empty element with the version and six attributes, all in
        ' ns_uri, in the form ConvertiDaXml reads back.
        wrt.WriteStartElement("SdcSestettoSpo", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("SpoX", ns_uri, XmlConvert.ToString(SpoX))
        wrt.WriteAttributeString("SpoY", ns_uri, XmlConvert.ToString(SpoY))
        wrt.WriteAttributeString("SpoZ", ns_uri, XmlConvert.ToString(SpoZ))
        wrt.WriteAttributeString("RotX", ns_uri, XmlConvert.ToString(RotX))
        wrt.WriteAttributeString("RotY", ns_uri, XmlConvert.ToString(RotY))
        wrt.WriteAttributeString("RotZ", ns_uri, XmlConvert.ToString(RotZ))
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If (rdr.NodeType <> XmlNodeType.Element) OrElse (rdr.LocalName <> "SdcSestettoSpo") Then Throw New ErrXmlConvNomeElementoException("SdcSestettoSpo", rdr.LocalName)
        ' versione must be the first attribute and equal "1.0". The others may follow in any
        ' order, unknown names are ignored, and a missing component keeps its current value.
        If Not rdr.MoveToFirstAttribute OrElse (rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("SdcSestettoSpo", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("SdcSestettoSpo", rdr.Value)
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "SpoX" : SpoX = XmlConvert.ToDouble(rdr.Value)
                Case "SpoY" : SpoY = XmlConvert.ToDouble(rdr.Value)
                Case "SpoZ" : SpoZ = XmlConvert.ToDouble(rdr.Value)
                Case "RotX" : RotX = XmlConvert.ToDouble(rdr.Value)
                Case "RotY" : RotY = XmlConvert.ToDouble(rdr.Value)
                Case "RotZ" : RotZ = XmlConvert.ToDouble(rdr.Value)
            End Select
        End While
        ' MoveToElement returns the reader from the attributes to the element itself, so the Skip
        ' that follows passes over the whole element, including any children.
        rdr.MoveToElement()
        ' Lascia il lettore sul nodo che segue l'elemento.
        rdr.Skip()
    End Sub

End Class
