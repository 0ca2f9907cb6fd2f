''' <summary>
''' Elemento in linea della relazione che rappresenta un a capo
''' </summary>
<XmlConv.XMLFactoryClass(GetType(RelACapo))>
Public NotInheritable Class RelACapo
  Implements IRelInlinea


#Region "IRelInlinea"
  ''' <summary>
  ''' UsaACapo is the only flag that returns True, so this element is only a line break. Testo and
  ''' Immagine return Nothing because there is no text or image to give.
  ''' </summary>
  Private ReadOnly Property UsaTesto As Boolean Implements IRelInlinea.UsaTesto
    Get
      Return False
    End Get
  End Property

  Private ReadOnly Property Testo As RelTesto Implements IRelInlinea.Testo
    Get
      Return Nothing
    End Get
  End Property

  Private ReadOnly Property UsaImmagine As Boolean Implements IRelInlinea.UsaImmagine
    Get
      Return False
    End Get
  End Property

  Private ReadOnly Property Immagine As RelImmagine Implements IRelInlinea.Immagine
    Get
      Return Nothing
    End Get
  End Property

  Private ReadOnly Property UsaACapo As Boolean Implements IRelInlinea.UsaACapo
    Get
      Return True
    End Get
  End Property
#End Region

#Region "ICloneable"
  Public Function Clone() As RelACapo
    ' The class declares no fields, so the clone is just another instance of the same type.
    Return DirectCast(MemberwiseClone(), RelACapo)
  End Function

  Private Function IClone_Clone() As Object Implements ICloneable.Clone
    Return Me.Clone()
  End Function
#End Region

#Region "Equals"
  Public Overrides Function Equals(obj As Object) As Boolean
    ' Equality depends only on the type: any two non-Nothing RelACapo instances are equal, since
    ' every line break is the same.
    If obj Is Nothing Then Return False
    If Not TypeOf obj Is RelACapo Then Return False
    Return True
  End Function

  Public Shared Operator =(a As RelACapo, b As RelACapo) As Boolean
    ' A Nothing left operand is equal only to a Nothing right operand, so <> gives False for two
    ' Nothings.
    If a Is Nothing Then Return b Is Nothing
    Return a.Equals(b)
  End Operator

  Public Shared Operator <>(a As RelACapo, b As RelACapo) As Boolean
    Return Not (a = b)
  End Operator
#End Region

#Region "Converti In Xml"
  Public Sub ConvertiInXml(wrt As System.Xml.XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    ' Writes an empty element with exactly two attributes, versione then tipo. ConvertiDaXml
    ' checks for them in this same order.
    wrt.WriteStartElement("RelACapo", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("tipo", ns_uri, Me.GetType().FullName)
    wrt.WriteEndElement()
  End Sub
#End Region

#Region "Converte da Xml"
  ''' <summary>
  ''' Legge l'oggetto dall'xml
  ''' </summary>
  Public Sub ConvertiDaXml(rdr As System.Xml.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

    'Controlli
    If rdr.NodeType <> System.Xml.XmlNodeType.Element OrElse rdr.LocalName <> "RelACapo" Then Throw New ErrXmlConvNomeElementoException("RelACapo", rdr.LocalName)
    ' Attribute order matters: versione must be the first attribute and tipo the next, or the read
    ' throws even if both are present.
    If Not (rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione") Then Throw New ErrXmlConvAttributoMancanteException("RelACapo", "versione")
    ' Only version "1.0" is accepted; any other value throws rather than being read.
    If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("RelACapo", rdr.Value)
    If Not (rdr.MoveToNextAttribute() AndAlso rdr.LocalName = "tipo") Then Throw New ErrXmlConvAttributoMancanteException("RelACapo", "tipo")
    ' There is no content to load, because the element carries only the two checked attributes.
    ' Skip moves the reader on for the caller.
    rdr.Skip()

  End Sub

  ''' <summary>
  ''' Crea un'istanza di oggetto da xml
  ''' </summary>
  Public Shared Function CreaIstanzaDaXml(rdr As System.Xml.XmlReader, ns_uri As String) As Object
    ' Builds an empty instance and fills it from the reader. Any malformed element throws instead
    ' of returning an object.
    Dim istr As New RelACapo()
    istr.ConvertiDaXml(rdr, ns_uri)
    Return istr
  End Function
#End Region
End Class
