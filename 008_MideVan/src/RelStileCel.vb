Imports System.Drawing
Imports System.Xml

''' ---------------------------------------------------------------------------------------
''' <summary>
'''   Specifica lo stile di una cella di una tabella in un quadro di report.
''' </summary>
''' <remarks></remarks>
''' ---------------------------------------------------------------------------------------
Public NotInheritable Class RelStileCel
  Implements ICloneable
  Implements IXmlConvertibile

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Tipi fondamentali di allineamento e giustificazione delle celle.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  <Serializable()> _
  Public Enum RelAllCella
    ''' <summary>
    ''' These integers are what the XML stores. Renumbering or reordering the members changes the
    ''' meaning of saved styles.
    ''' </summary>
    VCentroHCentro = 0
    VCentroHSinistra = 1
    VCentroHDestra = 2
    VAltoHCentro = 3
    VAltoHSinistra = 4
    VAltoHDestra = 5
    VBassoHCentro = 6
    VBassoHSinistra = 7
    VBassoHDestra = 8
  End Enum

  ''' <summary>
  ''' Each setting is a value plus a Usa flag. Every value setter below also sets its flag to True,
  ''' so assigning a value marks it as specified rather than inherited. Setting the flag to False
  ''' afterwards keeps the value but marks it inherited again. Assign the flag after the value,
  ''' never before, or the value setter turns it back on.
  ''' </summary>
  Private m_al As RelAllCella = RelAllCella.VCentroHCentro
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Allineamento contenuto cella.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property Allineamento() As RelAllCella
    Get
      Return m_al
    End Get
    Set(ByVal value As RelAllCella)
      m_al = value
      UsaAllineamento = True
    End Set
  End Property

  Private m_al_def As Boolean = False
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Indica se usare l'allineamento contenuto cella.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property UsaAllineamento() As Boolean
    Get
      Return m_al_def
    End Get
    Set(ByVal value As Boolean)
      m_al_def = value
    End Set
  End Property

  Private m_riga_sup As Boolean = True
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Flag visibilità riga superiore cella.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property RigaSup() As Boolean
    Get
      Return m_riga_sup
    End Get
    Set(ByVal value As Boolean)
      m_riga_sup = value
      UsaRigaSup = True
    End Set
  End Property

  Private m_riga_sup_def As Boolean = False
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Indica se visibilità riga superiore cella specificata o ereditata.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property UsaRigaSup() As Boolean
    Get
      Return m_riga_sup_def
    End Get
    Set(ByVal value As Boolean)
      m_riga_sup_def = value
    End Set
  End Property

  Private m_riga_inf As Boolean = True
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Flag visibilità riga inferiore cella.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property RigaInf() As Boolean
    Get
      Return m_riga_inf
    End Get
    Set(ByVal value As Boolean)
      m_riga_inf = value
      UsaRigaInf = True
    End Set
  End Property

  Private m_riga_inf_def As Boolean = False
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Indica se visibilità riga inferiore cella specificata o ereditata.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property UsaRigaInf() As Boolean
    Get
      Return m_riga_inf_def
    End Get
    Set(ByVal value As Boolean)
      m_riga_inf_def = value
    End Set
  End Property

  Private m_riga_sin As Boolean = True
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Flag visibilità riga sinistra cella.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property RigaSin() As Boolean
    Get
      Return m_riga_sin
    End Get
    Set(ByVal value As Boolean)
      m_riga_sin = value
      UsaRigaSin = True
    End Set
  End Property

  Private m_riga_sin_def As Boolean = False
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Indica se visibilità riga sinistra cella specificata o ereditata.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property UsaRigaSin() As Boolean
    Get
      Return m_riga_sin_def
    End Get
    Set(ByVal value As Boolean)
      m_riga_sin_def = value
    End Set
  End Property

  Private m_riga_des As Boolean = True
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Flag visibilità riga destra cella.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property RigaDes() As Boolean
    Get
      Return m_riga_des
    End Get
    Set(ByVal value As Boolean)
      m_riga_des = value
      UsaRigaDes = True
    End Set
  End Property

  Private m_riga_des_def As Boolean = False
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Indica se visibilità riga destra cella specificata o ereditata.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property UsaRigaDes() As Boolean
    Get
      Return m_riga_des_def
    End Get
    Set(ByVal value As Boolean)
      m_riga_des_def = value
    End Set
  End Property

  Private m_cols As Color = Color.White
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Colore di sfondo cella.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property SfoColore() As Color
    Get
      Return m_cols
    End Get
    Set(ByVal value As Color)
      m_cols = value
      UsaSfoColore = True
    End Set
  End Property

  Private m_cols_def As Boolean = False
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Indica se colore di sfondo cella specificato o ereditato.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property UsaSfoColore() As Boolean
    Get
      Return m_cols_def
    End Get
    Set(ByVal value As Boolean)
      m_cols_def = value
    End Set
  End Property

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Restituisce le impostazioni predefinite per lo stile cella, con allineamento
  '''   verticale ed orizzontale al centro e visibilità di tutte le linee di contorno.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Shared ReadOnly Property Predefinito() As RelStileCel
    Get
      ' Returns a new instance on every call, so callers may modify the result without affecting
      ' later defaults. The defaults are all borders visible, centred alignment, a white
      ' background and every Usa flag False.
      Return New RelStileCel()
    End Get
  End Property

  Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
    Return Clone()
  End Function

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Esegue la copia profonda dello stile cella.
  ''' </summary>
  ''' <returns>Copia dell'oggetto.</returns>
  ''' ---------------------------------------------------------------------------------------
  Public Function Clone() As RelStileCel
    ' A shallow copy is complete here because every field is a value type: an enum, Booleans and a
    ' Color.
    Return DirectCast(MemberwiseClone(), RelStileCel)
  End Function

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Esegue il confronto per eguaglianza tra se stesso e un altro stile cella.
  ''' </summary>
  ''' <param name="obj">Stile cella da confrontare.</param>
  ''' <returns>True se gli oggetti sono uguali, False altrimenti.</returns>
  ''' ---------------------------------------------------------------------------------------
  Public Overrides Function [Equals](ByVal obj As Object) As Boolean
    If obj Is Nothing Then
      Return False
    End If
    If Not TypeOf obj Is RelStileCel Then
      Return False
    End If
    Dim il_oth As RelStileCel = DirectCast(obj, RelStileCel)
    ' Every value and its Usa flag take part. Two styles with the same values but a different
    ' specified or inherited state are not equal.
    If m_al <> il_oth.m_al Then
      Return False
    End If
    If m_al_def <> il_oth.m_al_def Then
      Return False
    End If
    If m_riga_sup <> il_oth.m_riga_sup Then
      Return False
    End If
    If m_riga_sup_def <> il_oth.m_riga_sup_def Then
      Return False
    End If
    If m_riga_inf <> il_oth.m_riga_inf Then
      Return False
    End If
    If m_riga_inf_def <> il_oth.m_riga_inf_def Then
      Return False
    End If
    If m_riga_sin <> il_oth.m_riga_sin Then
      Return False
    End If
    If m_riga_sin_def <> il_oth.m_riga_sin_def Then
      Return False
    End If
    If m_riga_des <> il_oth.m_riga_des Then
      Return False
    End If
    If m_riga_des_def <> il_oth.m_riga_des_def Then
      Return False
    End If
    ' Colours are compared through ToArgb because Color equality also checks whether the colour is
    ' named. Color.White and Color.FromArgb(-1) have the same ARGB but are not Color-equal.
    ' Loading from XML always produces the unnamed form, so this comparison keeps a saved and
    ' reloaded style equal to the original.
    If m_cols.ToArgb <> il_oth.m_cols.ToArgb Then
      Return False
    End If
    If m_cols_def <> il_oth.m_cols_def Then
      Return False
    End If
    Return True
  End Function

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Operatore di eguaglianza tra due oggetti.
  ''' </summary>
  ''' <param name="a">Primo stile cella</param>
  ''' <param name="b">Secondo stile cella</param>
  ''' <returns>True se gli oggetti sono uguali, False altrimenti.</returns>
  ''' ---------------------------------------------------------------------------------------
  Public Shared Operator =(ByVal a As RelStileCel, ByVal b As RelStileCel) As Boolean
    ' When a is Nothing the result is True only if b is also Nothing. So Nothing = Nothing is
    ' True and Nothing <> Nothing is False. When only b is Nothing, Equals returns False.
    If a Is Nothing Then
      Return b Is Nothing
    End If
    Return a.Equals(b)
  End Operator

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Operatore di diversità tra due oggetti.
  ''' </summary>
  ''' <param name="a">Primo stile cella</param>
  ''' <param name="b">Secondo stile cella</param>
  ''' <returns>True se gli oggetti sono uguali, False altrimenti.</returns>
  ''' ---------------------------------------------------------------------------------------
  Public Shared Operator <>(ByVal a As RelStileCel, ByVal b As RelStileCel) As Boolean
    Return Not (a = b)
  End Operator

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Converte lo stile cella in rappresentazione XML.
  ''' </summary>
  ''' <param name="wrt">Writer da usare per la scrittura.</param>
  ''' <param name="ns_uri">Uri per il namespace XML.</param>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    ' The attribute names are the stored format and must match the names tested in ConvertiDaXml.
    ' versione must be written first because the reader requires it as the first attribute.
    wrt.WriteStartElement("RelStileCel", ns_uri)
    ' Attributi
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    ' The enum is written as its integer value, for example VBassoHDestra as "8".
    wrt.WriteAttributeString("al", ns_uri, XmlConvert.ToString(m_al))
    wrt.WriteAttributeString("al_def", ns_uri, XmlConvert.ToString(m_al_def))
    wrt.WriteAttributeString("riga_sup", ns_uri, XmlConvert.ToString(m_riga_sup))
    wrt.WriteAttributeString("riga_sup_def", ns_uri, XmlConvert.ToString(m_riga_sup_def))
    wrt.WriteAttributeString("riga_inf", ns_uri, XmlConvert.ToString(m_riga_inf))
    wrt.WriteAttributeString("riga_inf_def", ns_uri, XmlConvert.ToString(m_riga_inf_def))
    wrt.WriteAttributeString("riga_sin", ns_uri, XmlConvert.ToString(m_riga_sin))
    wrt.WriteAttributeString("riga_sin_def", ns_uri, XmlConvert.ToString(m_riga_sin_def))
    wrt.WriteAttributeString("riga_des", ns_uri, XmlConvert.ToString(m_riga_des))
    wrt.WriteAttributeString("riga_des_def", ns_uri, XmlConvert.ToString(m_riga_des_def))
    ' The colour is stored as a signed ARGB integer, for example opaque white as "-1".
    wrt.WriteAttributeString("cols", ns_uri, XmlConvert.ToString(m_cols.ToArgb))
    wrt.WriteAttributeString("cols_def", ns_uri, XmlConvert.ToString(m_cols_def))
    wrt.WriteEndElement()
  End Sub

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Legge lo stile cella dalla rappresentazione XML.
  ''' </summary>
  ''' <param name="rdr">XmlReader posizionato sull'elemento di competenza.</param>
  ''' <param name="ns_uri">Uri per il namespace XML.</param>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    ' Only the local name is checked. Neither the element namespace nor the attribute namespaces
    ' are compared with ns_uri.
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "RelStileCel" Then
      Throw New ErrXmlConvNomeElementoException("RelStileCel", rdr.LocalName)
    End If
    ' Attributi
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("RelStileCel", "versione")
    End If
    If rdr.Value <> "1.0" Then
      Throw New ErrXmlConvVersioneException("RelStileCel", rdr.Value)
    End If
    ' Only the background colour is reset before reading. A missing cols or cols_def attribute
    ' therefore gives white and inherited. Any other attribute that is absent keeps the value this
    ' instance already had.
    m_cols = Color.White
    m_cols_def = False
    Do While rdr.MoveToNextAttribute
      ' Unknown attribute names are ignored. A malformed number or Boolean makes XmlConvert throw
      ' FormatException, and the attributes read before it stay applied.
      Select Case rdr.LocalName
        Case "al"
          m_al = CType(XmlConvert.ToInt32(rdr.Value), RelAllCella)
        Case "al_def"
          m_al_def = XmlConvert.ToBoolean(rdr.Value)
        Case "riga_sup"
          m_riga_sup = XmlConvert.ToBoolean(rdr.Value)
        Case "riga_sup_def"
          m_riga_sup_def = XmlConvert.ToBoolean(rdr.Value)
        Case "riga_inf"
          m_riga_inf = XmlConvert.ToBoolean(rdr.Value)
        Case "riga_inf_def"
          m_riga_inf_def = XmlConvert.ToBoolean(rdr.Value)
        Case "riga_sin"
          m_riga_sin = XmlConvert.ToBoolean(rdr.Value)
        Case "riga_sin_def"
          m_riga_sin_def = XmlConvert.ToBoolean(rdr.Value)
        Case "riga_des"
          m_riga_des = XmlConvert.ToBoolean(rdr.Value)
        Case "riga_des_def"
          m_riga_des_def = XmlConvert.ToBoolean(rdr.Value)
        Case "cols"
          m_cols = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
        Case "cols_def"
          m_cols_def = XmlConvert.ToBoolean(rdr.Value)
      End Select
    Loop
    ' The reader is still on the last attribute. Skip moves past the whole element, so the caller
    ' continues with the following node.
    rdr.Skip()
  End Sub

End Class
