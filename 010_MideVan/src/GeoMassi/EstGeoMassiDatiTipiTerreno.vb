Imports System.Xml


Namespace GeoMassi

  ''' <summary>
  ''' Tipi di terreno geotecnico
  ''' </summary>
  Public Class EstGeoMassiDatiTipiTerreno
    Implements IXmlConvertibile

    ''' <summary>
    ''' tipo terreno
    ''' </summary>
    Private m_dtt As SDaTBuffer(Of EstGeoMassiDatiTipoTerreno)

    ''' <summary>
    ''' Costruisce array senza elementi
    ''' </summary>
    Public Sub New()
      m_dtt = New SDaTBuffer(Of EstGeoMassiDatiTipoTerreno)
    End Sub

    ''' <summary>
    ''' Costruisce array di NumeroTipiTerreno
    ''' </summary>
    ''' <param name="ntt">numero di tipi di terreno</param>
    Public Sub New(ByVal ntt As Integer)
      Imposta(ntt)
    End Sub

    ''' <summary>
    ''' Tipo di terreno i-esimo
    ''' </summary>
    ''' <param name="i">indice</param>
    ''' <value>dato terreno</value>
    ''' <returns>tipo di terreno</returns>
    Default Public Property TipoDiTerreno(ByVal i As Integer) As EstGeoMassiDatiTipoTerreno
      Get
        Return m_dtt(i)
      End Get
      Set(ByVal value As EstGeoMassiDatiTipoTerreno)
        m_dtt(i) = value
      End Set
    End Property

    ''' <summary>
    ''' Numero tipi di terreno
    ''' </summary>
    Public ReadOnly Property NumeroTipiDiTerreno() As Integer
      Get
        Return m_dtt.Numero
      End Get
    End Property

    ''' <summary>
    ''' Imposta tipi di terreno
    ''' </summary>
    ''' <param name="ntt">numero tipi di terreno</param>
    Public Sub Imposta(ByVal ntt As Integer)
      Dim i As Integer
      ' Fills the buffer with ntt new default items, so NumeroTipiDiTerreno equals ntt; with zero
      ' it stays empty.
      m_dtt = New SDaTBuffer(Of EstGeoMassiDatiTipoTerreno)(ntt)
      For i = 0 To ntt - 1
        m_dtt.Aggiungi(New EstGeoMassiDatiTipoTerreno)
      Next
    End Sub

    '<comment>
    'sub ConvertiInXml da IXmlConvertibile
    '</comment>
    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      'inizio elemento
      wrt.WriteStartElement("EstGeoMassiDatiTipiTerreno", ns_uri)

      'versione
      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      'variabili
      XmlConv.XmlTCollectionSalva(wrt, ns_uri, Me.m_dtt)

      'fine elemento
      wrt.WriteEndElement()
    End Sub

    '<comment>
    'sub ConvertiDaXml da IXmlConvertibile
    '</comment>
    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      Dim pdepth As Integer

      ' The reader must be positioned on this element's start tag.
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "EstGeoMassiDatiTipiTerreno" Then
        Throw New ErrXmlConvNomeElementoException("EstGeoMassiDatiTipiTerreno", rdr.LocalName)
      End If

      'risale gli attributi (versione)
      If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
        Throw New ErrXmlConvAttributoMancanteException("EstGeoMassiDatiTipiTerreno", "versione")
      End If

      'controlla versione
      If rdr.Value <> "1.0" Then
        Throw New ErrXmlConvVersioneException("EstGeoMassiDatiTipiTerreno", rdr.Value)
      End If

      'torna all'elemento
      rdr.MoveToElement()

      '----------------------------variabili------------------------------
      pdepth = rdr.Depth
      rdr.Read()
      ' Nothing follows at a deeper level (an empty element), so the current items stay unchanged.
      If rdr.Depth <= pdepth Then
        Exit Sub
      End If

      Do
        If rdr.NodeType = XmlNodeType.Element Then
          ' Clears current items so loaded data replaces the ones created by Imposta instead of
          ' being appended to them.
          m_dtt.Svuota()

          XmlConv.XmlTCollectionLeggi(rdr, ns_uri, Me.m_dtt)

          ' Only the first child element is read; this then moves the reader out of this element
          ' at depth pdepth.
          XmlConv.XmlEsciDaElemento(rdr, pdepth)
          Exit Sub
        Else
          rdr.Read()
        End If

        If rdr.Depth <= pdepth Then
          Exit Sub
        End If
      Loop
    End Sub

    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      ' A null or empty prefix gives the bare name; "geo" gives "geo:EstGeoMassiDatiTipiTerreno".
      If String.IsNullOrEmpty(ns_prefix) Then
        Return "EstGeoMassiDatiTipiTerreno"
      End If
      Return ns_prefix & ":" & "EstGeoMassiDatiTipiTerreno"
    End Function

  End Class

End Namespace
