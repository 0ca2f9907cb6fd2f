' Holds the data of one case (name, description, weight coefficient, type, seismic flag and an
' array of strings indexed per quintetto) and saves or loads it as XML. Scalar values go into
' attributes of a single element, and the string array goes into one child element through
' XmlConv. Imposta sets the size of the array; ConvertiDaXml sets only what the XML holds and
' leaves everything else unchanged.
Imports System.Xml

Namespace Plinti
<Serializable()> _
Public NotInheritable Class EstPlintiDatiCaso
   Implements IXmlConvertibile

   'dati
   Private m_nome As String
   Private m_desc As String
   ''' <summary>
   ''' Exposed as CoefPeso; written and read with XmlConvert, so the text in the XML does not depend
   ''' on the current culture.
   ''' </summary>
   Private m_coeffMolt As Double
   Private m_tipo As TipoCaso
   Private m_sism As Boolean
   ''' <summary>
   ''' Per-quintetto descriptions; NumeroQuintetti is its length and DescrizioneQuintetto(iq)
   ''' indexes it directly, so iq must be between 0 and NumeroQuintetti - 1.
   ''' </summary>
   Private m_descQuint As String()


   ''' <summary>
   ''' Stored in XML as its integer value, so each member's position fixes its meaning in saved
   ''' files; inserting or reordering members would change how existing files are read.
   ''' </summary>
   Public Enum TipoCaso
      TensAmm
      SLU
      Rara
      Frequente
      QuasiPerm
      SLD
      NonUtiliz
      SpoSis
      SLU_TU_GeoA1 ' Non più utilizzato. Rimasto ai fini della retrocompatibilità
      SLU_TU_GeoA2 ' Non più utilizzato. Rimasto ai fini della retrocompatibilità
      SluGeo
      SluEqu
      Altro
      SLV
   End Enum

   '
   Public Sub New()
      ' Starts as an empty array rather than Nothing, so NumeroQuintetti returns 0 before Imposta
      ' is called.
      m_descQuint = New String() {}
   End Sub
   '
   Public Sub New(ByVal nqt As Integer)
      m_descQuint = New String() {}
      '
      Call Imposta(nqt)
   End Sub
   '
   Public Property Nome() As String
      Get
         Return m_nome
      End Get
      Set(ByVal Value As String)
         m_nome = Value
      End Set
   End Property
   '
   Public Property Descrizione() As String
      Get
         Return m_desc
      End Get
      Set(ByVal Value As String)
         m_desc = Value
      End Set
   End Property
   '
   Public Property CoefPeso() As Double
      Get
         Return m_coeffMolt
      End Get
      Set(ByVal Value As Double)
         m_coeffMolt = Value
      End Set
   End Property
   '
   Public Property Tipo() As TipoCaso
      Get
         Return m_tipo
      End Get
      Set(ByVal Value As TipoCaso)
         m_tipo = Value
      End Set
   End Property
   '
   Public Property SismaAttivo() As Boolean
      Get
         Return m_sism
      End Get
      Set(ByVal Value As Boolean)
         m_sism = Value
      End Set
   End Property
   '
   Public ReadOnly Property NumeroQuintetti() As Integer
      Get
         Return m_descQuint.Length
      End Get
   End Property
   '
   Default Public Property DescrizioneQuintetto(ByVal iq As Integer) As String
      Get
         Return m_descQuint(iq)
      End Get
      Set(ByVal Value As String)
         m_descQuint(iq) = Value
      End Set
   End Property
   '
   Public Sub Imposta(ByVal nqt As Integer)
      ' Without Preserve, every old description is discarded and each slot becomes Nothing. For
      ' example, nqt = 3 gives indexes 0 to 2, while nqt = 0 gives the bounds 0 To -1, an empty
      ' array.
      ReDim m_descQuint(0 To nqt - 1)
   End Sub

   '
   Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      wrt.WriteStartElement("EstPlintiDatiCaso", ns_uri)
      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      wrt.WriteAttributeString("nome", ns_uri, m_nome)
      wrt.WriteAttributeString("desc", ns_uri, m_desc)
      wrt.WriteAttributeString("coeffMolt", ns_uri, XmlConvert.ToString(m_coeffMolt))
      ' The enum is cast to its integer value, for example SLU is written as "1".
      wrt.WriteAttributeString("tipo", ns_uri, XmlConvert.ToString(CInt(m_tipo)))
      wrt.WriteAttributeString("sism", ns_uri, XmlConvert.ToString(m_sism))

      XmlConv.XmlArrayStringSalva(wrt, ns_uri, m_descQuint)

      wrt.WriteEndElement()
   End Sub

   '
   Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      Dim nodo_depth As Integer

      ' leggo l'elemento radice
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "EstPlintiDatiCaso" Then
         Throw New ErrXmlConvNomeElementoException("EstPlintiDatiCaso", rdr.LocalName)
      End If

      ' leggo gli attributi dell'elemento
      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("EstPlintiDatiCaso", "versione")
      If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("EstPlintiDatiCaso", rdr.Value)

      ' The reader is still on the versione attribute here, so the loop starts from it and then
      ' visits the rest. Names that are not listed are ignored, and any attribute missing from the
      ' element leaves its field as it was.
      Do
         Select Case rdr.LocalName
            Case "nome" : m_nome = rdr.Value
            Case "desc" : m_desc = rdr.Value
            Case "coeffMolt" : m_coeffMolt = XmlConvert.ToDouble(rdr.Value)
            ' CType does not check the number against the enum, so an integer with no matching
            ' member is kept as it is.
            Case "tipo" : m_tipo = CType(XmlConvert.ToInt32(rdr.Value), TipoCaso)
            Case "sism" : m_sism = XmlConvert.ToBoolean(rdr.Value)
         End Select
      Loop While rdr.MoveToNextAttribute

      ' ritorno sull'elemento radice e mi preparo a leggere gli elementi interni
      ' Se EmptyElement = True non ci sono elementi interni da leggere, quindi mi fermo subito
      rdr.MoveToElement()
      nodo_depth = rdr.Depth
      rdr.Read()
      If rdr.Depth <= nodo_depth Then Exit Sub

      ' leggo gli elementi interni
      Do
         If rdr.NodeType <> XmlNodeType.Element Then
            rdr.Read()
            If rdr.Depth <= nodo_depth Then Exit Do
         Else
            ' The new array replaces the old reference only when a child element exists; an
            ' element with no child keeps the previous descriptions.
            m_descQuint = XmlConv.XmlArrayStringLeggi(rdr, ns_uri)
            '
            ' gestisco la fine della lettura e mi assicuro di stare sull'elemento di chiusura
            XmlConv.XmlEsciDaElemento(rdr, nodo_depth)
            Exit Do
         End If
      Loop

   End Sub

   '
   Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
         Return "EstPlintiDatiCaso"
      Else
         Return ns_prefix & ":" & "EstPlintiDatiCaso"
      End If
   End Function
End Class
End Namespace
