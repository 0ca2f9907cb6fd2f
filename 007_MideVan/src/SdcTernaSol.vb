Imports System.Xml

''' <summary>
''' Terna di sollecitazioni nel piano: forze (NorX, NorY) e momento MomZ.
''' </summary>
<Serializable()> Public NotInheritable Class SdcTernaSol
    Implements ICloneable, IXmlConvertibile

    Public Property NorX As Double
    Public Property NorY As Double
    Public Property MomZ As Double

    Public Sub New()
    End Sub

    Public Function Clone() As SdcTernaSol
        Return DirectCast(MemberwiseClone(), SdcTernaSol)
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim o As SdcTernaSol = TryCast(obj, SdcTernaSol)
        If o Is Nothing Then Return False
        Return NorX = o.NorX AndAlso NorY = o.NorY AndAlso MomZ = o.MomZ
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return NorX.GetHashCode()
    End Function

    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("SdcTernaSol", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("NorX", ns_uri, XmlConvert.ToString(NorX))
        wrt.WriteAttributeString("NorY", ns_uri, XmlConvert.ToString(NorY))
        wrt.WriteAttributeString("MomZ", ns_uri, XmlConvert.ToString(MomZ))
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If (rdr.NodeType <> XmlNodeType.Element) OrElse (rdr.LocalName <> "SdcTernaSol") Then Throw New ErrXmlConvNomeElementoException("SdcTernaSol", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse (rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("SdcTernaSol", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("SdcTernaSol", rdr.Value)
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "NorX" : NorX = XmlConvert.ToDouble(rdr.Value)
                Case "NorY" : NorY = XmlConvert.ToDouble(rdr.Value)
                Case "MomZ" : MomZ = XmlConvert.ToDouble(rdr.Value)
            End Select
        End While
        rdr.MoveToElement()
        ' Lascia il lettore sul nodo che segue l'elemento.
        rdr.Skip()
    End Sub

End Class
