Imports System.Xml

''' ---------------------------------------------------------------------------------------
''' <summary>
'''   Specifica lo stile delle dimensioni di un'immagine in un quadro di report.
''' </summary>
''' <remarks></remarks>
''' ---------------------------------------------------------------------------------------
Public NotInheritable Class RelStileImm
  Implements ICloneable
  Implements IXmlConvertibile

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Tipi di dimensioni immagine.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  <Serializable()> _
  Public Enum RelDimImmagine
    ''' <summary>
    ''' The members have the implicit values 0 to 6, and XML stores those integers. Reordering them
    ''' changes saved styles.
    ''' </summary>
    NonSpecificate
    Esatte
    BaseEsatta
    AltezzaEsatta
    Massime
    BaseMassima
    AltezzaMassima
  End Enum

  Private m_md As RelDimImmagine = RelDimImmagine.NonSpecificate
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Modalita' determinazione dimensioni immagine.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property MetodoDimensioni() As RelDimImmagine
    Get
      Return m_md
    End Get
    Set(ByVal value As RelDimImmagine)
      m_md = value
    End Set
  End Property

  ''' <summary>
  ''' Both sizes default to 0. The setters and the valued constructor store whatever they are given.
  ''' </summary>
  Private m_bcm As Single = 0.0!
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Base in cm dell'immagine.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property Base() As Single
    Get
      Return m_bcm
    End Get
    Set(ByVal value As Single)
      m_bcm = value
    End Set
  End Property

  Private m_hcm As Single = 0.0!
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Altezza in cm dell'immagine.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property Altezza() As Single
    Get
      Return m_hcm
    End Get
    Set(ByVal value As Single)
      m_hcm = value
    End Set
  End Property

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Restituisce le impostazioni predefinite per lo stile Immagine dimensioni
  '''   non specificate.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Shared ReadOnly Property Predefinito() As RelStileImm
    Get
      ' Predefinito depends on the explicitly declared parameterless constructor, since declaring
      ' the valued one removes the implicit default. Each call returns a new instance with mode
      ' NonSpecificate and both sizes 0.
      Return New RelStileImm()
    End Get
  End Property

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Inizializzatore.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Sub New()
    ' Default, nulla
  End Sub

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Inizializzatore con valore.
  ''' </summary>
  ''' <param name="md">Modalità dimensioni.</param>
  ''' <param name="bcm">Base.</param>
  ''' <param name="hcm">Altezza.</param>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Sub New(ByVal md As RelDimImmagine, ByVal bcm As Single, ByVal hcm As Single)
    m_md = md
    m_bcm = bcm
    m_hcm = hcm
  End Sub

#Region "Implementazione interfaccia ICloneable"

  Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
    Return Clone()
  End Function

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Esegue la copia profonda dello stile immagine dimensioni.
  ''' </summary>
  ''' <returns>Copia dell'oggetto.</returns>
  ''' ---------------------------------------------------------------------------------------
  Public Function Clone() As RelStileImm
    ' Every field is a value type, so the shallow copy is already complete.
    Return DirectCast(Me.MemberwiseClone, RelStileImm)
  End Function

#End Region

#Region "Confronto per eguaglianza e relazione d'ordine"

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Esegue il confronto per eguaglianza tra se stesso e un altro stile immagine.
  ''' </summary>
  ''' <param name="obj">Stile immagine da confrontare.</param>
  ''' <returns>True se gli oggetti sono uguali, False altrimenti.</returns>
  ''' ---------------------------------------------------------------------------------------
  Public Overrides Function [Equals](ByVal obj As Object) As Boolean
    If obj Is Nothing Then
      Return False
    End If
    If Not TypeOf obj Is RelStileImm Then
      Return False
    End If
    Dim loc_oth As RelStileImm = DirectCast(obj, RelStileImm)
    If m_md <> loc_oth.m_md Then
      Return False
    End If
    ' Sizes are compared exactly as Single values. A NaN size never equals anything, not even the
    ' same style's clone. Sizes that differ only in their last bit are unequal.
    If m_bcm <> loc_oth.m_bcm Then
      Return False
    End If
    If m_hcm <> loc_oth.m_hcm Then
      Return False
    End If
    Return True
  End Function

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Operatore di eguaglianza tra due oggetti.
  ''' </summary>
  ''' <param name="a">Primo stile immagine</param>
  ''' <param name="b">Secondo stile immagine</param>
  ''' <returns>True se gli oggetti sono uguali, False altrimenti.</returns>
  ''' ---------------------------------------------------------------------------------------
  Public Shared Operator =(ByVal a As RelStileImm, ByVal b As RelStileImm) As Boolean
    ' When a is Nothing the result is True only if b is also Nothing.
    If a Is Nothing Then
      Return b Is Nothing
    End If
    Return a.Equals(b)
  End Operator

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Operatore di diversità tra due oggetti.
  ''' </summary>
  ''' <param name="a">Primo stile immagine</param>
  ''' <param name="b">Secondo stile immagine</param>
  ''' <returns>True se gli oggetti sono uguali, False altrimenti.</returns>
  ''' ---------------------------------------------------------------------------------------
  Public Shared Operator <>(ByVal a As RelStileImm, ByVal b As RelStileImm) As Boolean
    Return Not (a = b)
  End Operator

#End Region

#Region "Implementazione interfaccia IXmlConvertibile"

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Converte lo stile immagine in rappresentazione XML.
  ''' </summary>
  ''' <param name="wrt">Writer da usare per la scrittura.</param>
  ''' <param name="ns_uri">Uri per il namespace XML.</param>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("RelStileImm", ns_uri)
    ' Attributi
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("md", ns_uri, XmlConvert.ToString(m_md))
    ' XmlConvert writes sizes in invariant form whatever the current culture, for example 2.5 as
    ' "2.5" and never "2,5". NaN and the infinities are written as "NaN", "INF" and "-INF", and
    ' ToSingle reads those back.
    wrt.WriteAttributeString("bcm", ns_uri, XmlConvert.ToString(m_bcm))
    wrt.WriteAttributeString("hcm", ns_uri, XmlConvert.ToString(m_hcm))
    wrt.WriteEndElement()
  End Sub

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Legge lo stile immagine dalla rappresentazione XML.
  ''' </summary>
  ''' <param name="rdr">XmlReader posizionato sull'elemento di competenza.</param>
  ''' <param name="ns_uri">Uri per il namespace XML.</param>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    ' Only the local name is checked, not the namespace. The version must also be the first
    ' attribute, and only "1.0" is accepted.
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "RelStileImm" Then
      Throw New ErrXmlConvNomeElementoException("RelStileImm", rdr.LocalName)
    End If
    ' Attributi
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("RelStileImm", "versione")
    End If
    If rdr.Value <> "1.0" Then
      Throw New ErrXmlConvVersioneException("RelStileImm", rdr.Value)
    End If
    ' Missing attributes keep the current values, and unknown ones are ignored. A malformed number
    ' makes XmlConvert throw FormatException, and attributes read before it stay applied.
    Do While rdr.MoveToNextAttribute
      Select Case rdr.LocalName
        Case "md"
          m_md = CType(XmlConvert.ToInt32(rdr.Value), RelDimImmagine)
        Case "bcm"
          m_bcm = XmlConvert.ToSingle(rdr.Value)
        Case "hcm"
          m_hcm = XmlConvert.ToSingle(rdr.Value)
      End Select
    Loop
    ' Skip returns from the attributes and moves past the whole element, so the caller continues
    ' with the following node.
    rdr.Skip()
  End Sub

#End Region

End Class
