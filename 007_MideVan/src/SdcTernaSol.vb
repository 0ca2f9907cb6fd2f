Imports System.Xml

''' <summary>
''' Terna di sollecitazioni nel piano: sforzo normale Nor, taglio Tag e momento flettente Mom.
''' </summary>
<Serializable()> Public NotInheritable Class SdcTernaSol
    Implements ICloneable, IXmlConvertibile

    ''' <summary>Sforzo normale.</summary>
    Public Property Nor As Double
    ''' <summary>Taglio.</summary>
    Public Property Tag As Double
    ''' <summary>Momento flettente.</summary>
    Public Property Mom As Double

    Public Sub New()
    End Sub

    Public Sub New(ByVal n As Double, ByVal t As Double, ByVal m As Double)
        Nor = n : Tag = t : Mom = m
    End Sub

    ''' <summary>Terna nulla (tutte le componenti a zero), restituita quando manca un risultato.</summary>
    Public Shared ReadOnly Property Nulla As SdcTernaSol
        Get
            Return New SdcTernaSol()
        End Get
    End Property

    ''' <summary>Componente della terna indicata da sol.</summary>
    Public Function Componente(ByVal sol As Sdc.CarSol2d) As Double
        Select Case sol
            Case Sdc.CarSol2d.Normale : Return Nor
            Case Sdc.CarSol2d.Taglio : Return Tag
            Case Else : Return Mom
        End Select
    End Function

    ''' <summary>
    ''' Confronta le componenti sol di a e b: negativo quando b è più gravosa di a (maggiore, o
    ''' minore se neg), positivo nel caso opposto, zero se uguali. Una terna Nothing è la meno
    ''' gravosa.
    ''' </summary>
    Public Shared Function Confronta(ByVal a As SdcTernaSol, ByVal b As SdcTernaSol, ByVal sol As Sdc.CarSol2d, ByVal neg As Boolean) As Integer
        If a Is Nothing AndAlso b Is Nothing Then Return 0
        If a Is Nothing Then Return -1
        If b Is Nothing Then Return 1
        Dim c As Integer = a.Componente(sol).CompareTo(b.Componente(sol))
        Return If(neg, -c, c)
    End Function

    Public Function Clone() As SdcTernaSol
        Return DirectCast(MemberwiseClone(), SdcTernaSol)
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim o As SdcTernaSol = TryCast(obj, SdcTernaSol)
        If o Is Nothing Then Return False
        Return Nor = o.Nor AndAlso Tag = o.Tag AndAlso Mom = o.Mom
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Nor.GetHashCode()
    End Function

    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("SdcTernaSol", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("Nor", ns_uri, XmlConvert.ToString(Nor))
        wrt.WriteAttributeString("Tag", ns_uri, XmlConvert.ToString(Tag))
        wrt.WriteAttributeString("Mom", ns_uri, XmlConvert.ToString(Mom))
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If (rdr.NodeType <> XmlNodeType.Element) OrElse (rdr.LocalName <> "SdcTernaSol") Then Throw New ErrXmlConvNomeElementoException("SdcTernaSol", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse (rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("SdcTernaSol", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("SdcTernaSol", rdr.Value)
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "Nor" : Nor = XmlConvert.ToDouble(rdr.Value)
                Case "Tag" : Tag = XmlConvert.ToDouble(rdr.Value)
                Case "Mom" : Mom = XmlConvert.ToDouble(rdr.Value)
            End Select
        End While
        rdr.MoveToElement()
        ' Lascia il lettore sul nodo che segue l'elemento.
        rdr.Skip()
    End Sub

End Class
