Imports System.Xml

Namespace GeoMassi
''' <summary>
''' Un tipo di terreno del pendio per la caduta massi: nome, colore e coefficienti di
''' restituzione e di rotolamento con le loro deviazioni standard (gli stessi dati di
''' GeoCadutaMassi2D.DatiTerreno).
''' </summary>
Public Class EstGeoMassiDatiTipoTerreno : Implements IXmlConvertibile

  ''' <summary>
  ''' Nome del tipo di terreno
  ''' </summary>
  Public Property Descrizione As String = String.Empty
  ''' <summary>
  ''' Colore
  ''' </summary>
  Public Property Colore As Color
  ''' <summary>
  ''' Coefficiente di restituzione tangenziale e sua deviazione standard
  ''' </summary>
  Public Property Rt As Double
  Public Property RtSdev As Double
  ''' <summary>
  ''' Coefficiente di restituzione normale e sua deviazione standard
  ''' </summary>
  Public Property Rn As Double
  Public Property RnSdev As Double
  ''' <summary>
  ''' Scabrezza del terreno
  ''' </summary>
  Public Property Sr As Double
  ''' <summary>
  ''' Angolo di attrito al rotolamento e sua deviazione standard
  ''' </summary>
  Public Property Delta As Double
  Public Property DeltaSdev As Double

  Public Sub New()

  End Sub

  ''' <summary>
  ''' Scrive l'elemento corrente XML nel writer, come EstGeoMassiDatiTipoForesta: la versione è
  ''' il primo attributo.
  ''' </summary>
  Public Sub ConvertiInXml(wrt As System.Xml.XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("EstGeoMassiDatiTipoTerreno", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("descrizione", ns_uri, _Descrizione)
    wrt.WriteAttributeString("colore", ns_uri, XmlConvert.ToString(_Colore.ToArgb))
    wrt.WriteAttributeString("rt", ns_uri, XmlConvert.ToString(_Rt))
    wrt.WriteAttributeString("rtsdev", ns_uri, XmlConvert.ToString(_RtSdev))
    wrt.WriteAttributeString("rn", ns_uri, XmlConvert.ToString(_Rn))
    wrt.WriteAttributeString("rnsdev", ns_uri, XmlConvert.ToString(_RnSdev))
    wrt.WriteAttributeString("sr", ns_uri, XmlConvert.ToString(_Sr))
    wrt.WriteAttributeString("delta", ns_uri, XmlConvert.ToString(_Delta))
    wrt.WriteAttributeString("deltasdev", ns_uri, XmlConvert.ToString(_DeltaSdev))
    wrt.WriteEndElement()
  End Sub

  ''' <summary>
  ''' Legge i dati dell'elemento corrente dall'Xml; gli attributi assenti lasciano il valore attuale.
  ''' </summary>
  Public Sub ConvertiDaXml(rdr As System.Xml.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "EstGeoMassiDatiTipoTerreno" Then
      Throw New ErrXmlConvNomeElementoException("EstGeoMassiDatiTipoTerreno", rdr.LocalName)
    End If
    If rdr.MoveToFirstAttribute AndAlso rdr.LocalName = "versione" Then
      If rdr.Value <> "1.0" Then
        Throw New ErrXmlConvVersioneException("EstGeoMassiDatiTipoTerreno", rdr.Value)
      End If
    Else
      Throw New ErrXmlConvAttributoMancanteException("EstGeoMassiDatiTipoTerreno", "versione")
    End If
    Do
      Select Case rdr.LocalName
        Case "descrizione" : _Descrizione = rdr.Value
        Case "colore" : _Colore = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
        Case "rt" : _Rt = XmlConvert.ToDouble(rdr.Value)
        Case "rtsdev" : _RtSdev = XmlConvert.ToDouble(rdr.Value)
        Case "rn" : _Rn = XmlConvert.ToDouble(rdr.Value)
        Case "rnsdev" : _RnSdev = XmlConvert.ToDouble(rdr.Value)
        Case "sr" : _Sr = XmlConvert.ToDouble(rdr.Value)
        Case "delta" : _Delta = XmlConvert.ToDouble(rdr.Value)
        Case "deltasdev" : _DeltaSdev = XmlConvert.ToDouble(rdr.Value)
      End Select
    Loop While rdr.MoveToNextAttribute
    rdr.Skip()
  End Sub

  ''' <summary>
  ''' Restituisce il nome xml dell'elemento
  ''' </summary>
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "EstGeoMassiDatiTipoTerreno"
    End If
    Return ns_prefix & ":EstGeoMassiDatiTipoTerreno"
  End Function

End Class

End Namespace
