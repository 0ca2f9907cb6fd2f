Imports System.Xml

''' <summary>
''' Catalogo di elementi (stratigrafie, prove...): uno o più sotto-cataloghi, ciascuno con una
''' scelta predefinita, ordinabili per numero di scelte o per data dell'ultima scelta.
''' </summary>
<Serializable()> Public MustInherit Class CtlCatalogo
    Implements ICloneable, IXmlConvertibile

    Protected Sub New()
    End Sub

    Protected Sub New(ByVal o As CtlCatalogo)
    End Sub

    ''' <summary>Nome dell'elemento xml del catalogo.</summary>
    Public MustOverride ReadOnly Property CtlNomeEleXML() As String
    ''' <summary>Numero di sotto-cataloghi.</summary>
    Public MustOverride ReadOnly Property CtlCatNumero() As Integer
    ''' <summary>Nome dell'i-esimo sotto-catalogo.</summary>
    Public MustOverride ReadOnly Property CtlCatNome(ByVal i As Integer) As String
    ''' <summary>Scelta predefinita dell'i-esimo sotto-catalogo (-1 nessuna).</summary>
    Public MustOverride Property CtlCatPredefinito(ByVal i As Integer) As Integer

    Public MustOverride Sub CtlOrdinaPerNumeroScelteCres()
    Public MustOverride Sub CtlOrdinaPerNumeroScelteDecr()
    Public MustOverride Sub CtlOrdinaPerDataUltimaSceltaCres()
    Public MustOverride Sub CtlOrdinaPerDataUltimaSceltaDecr()

    Public MustOverride Function Clone() As CtlCatalogo

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return TypeOf obj Is CtlCatalogo
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return CtlNomeEleXML.GetHashCode()
    End Function

    ''' <summary>Scrive l'elemento "CtlCatalogo" (parte comune del catalogo).</summary>
    Public Overridable Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("CtlCatalogo", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteEndElement()
    End Sub

    ''' <summary>Legge l'elemento "CtlCatalogo" e lascia il lettore sul nodo che lo segue.</summary>
    Public Overridable Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If (rdr.NodeType <> XmlNodeType.Element) OrElse (rdr.LocalName <> "CtlCatalogo") Then Throw New ErrXmlConvNomeElementoException("CtlCatalogo", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse (rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("CtlCatalogo", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("CtlCatalogo", rdr.Value)
        rdr.MoveToElement()
        rdr.Skip()
    End Sub

End Class
