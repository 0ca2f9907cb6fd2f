Imports System.Collections.Generic
Imports System.Xml

''' ---------------------------------------------------------------------------------------
''' <summary>
'''   Specifica lo stile di un'immagine in un quadro di report.
''' </summary>
''' <remarks></remarks>
''' ---------------------------------------------------------------------------------------
Public NotInheritable Class RelStileImg
  Implements ICloneable
  Implements IComparable
  Implements IComparable(Of RelStileImg)
  Implements IXmlConvertibile

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Tipi di allineamento immagine.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  <Serializable()> _
  Public Enum RelAllImmagine
    ''' <summary>
    ''' The members have the implicit values 0, 1 and 2, and XML stores those integers. Reordering
    ''' them changes saved styles.
    ''' </summary>
    Sinistra
    Centro
    Destra
  End Enum

  Private m_nome As String = String.Empty
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Nome dello stile.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property Nome() As String
    Get
      Return m_nome
    End Get
    Set(ByVal value As String)
      m_nome = value
    End Set
  End Property

  Private m_all As RelAllImmagine = RelStileImg.RelAllImmagine.Centro
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Allineamento immagine.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property Allineamento() As RelAllImmagine
    Get
      Return m_all
    End Get
    Set(ByVal value As RelAllImmagine)
      m_all = value
    End Set
  End Property

  ''' <summary>
  ''' Each instance gets its own text style. Clone and ConvertiInXml call into it unconditionally,
  ''' so StileTesto must not be set to Nothing.
  ''' </summary>
  Private m_stt As New RelStileTes()
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Stile del testo della didascalia dell'immagine.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property StileTesto() As RelStileTes
    Get
      Return m_stt
    End Get
    Set(ByVal value As RelStileTes)
      m_stt = value
    End Set
  End Property

  ''' <summary>
  ''' Compares one fixed name with styles, ignoring case under the current culture. A Nothing name
  ''' equals only a Nothing style. Otherwise a Nothing name sorts after any style, and a Nothing
  ''' style sorts after any name.
  ''' </summary>
  Public Class ConfrontaPerNomeStringa
    Implements Util.IFixedComparer(Of RelStileImg)
    Private m_nome As String
    Public Sub New(ByVal nome As String)
      m_nome = nome
    End Sub
    Public Function Compare(ByVal v As RelStileImg) As Integer Implements Util.IFixedComparer(Of RelStileImg).Compare
      If m_nome Is Nothing AndAlso v Is Nothing Then
        Return 0
      End If
      If v Is Nothing Then
        Return -1
      End If
      If m_nome Is Nothing Then
        Return 1
      End If
      Return (String.Compare(m_nome, v.Nome, True))
    End Function
  End Class

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Restituisce le impostazioni predefinite per lo stile immagine, con allineamento
  '''   al centro.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Shared ReadOnly Property Predefinito() As RelStileImg
    Get
      Return New RelStileImg()
    End Get
  End Property

  Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
    Return Clone()
  End Function

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Esegue la copia profonda dello stile immagine.
  ''' </summary>
  ''' <returns>Copia dell'oggetto.</returns>
  ''' ---------------------------------------------------------------------------------------
  Public Function Clone() As RelStileImg
    Dim loc_img As RelStileImg = DirectCast(Me.MemberwiseClone, RelStileImg)
    ' MemberwiseClone alone would share the text style between the copy and the original. Cloning
    ' it keeps later edits of one from reaching the other. This throws if StileTesto was set to
    ' Nothing.
    loc_img.m_stt = m_stt.Clone()
    Return loc_img
  End Function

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
    If Not TypeOf obj Is RelStileImg Then
      Return False
    End If
    Dim loc_oth As RelStileImg = DirectCast(obj, RelStileImg)
    ' The name is compared with the VB string operator, which treats Nothing and "" as equal.
    ' CompareTo ignores case and looks at the name only. So CompareTo can return 0 for styles that
    ' Equals rejects, for example the same name with a different alignment.
    If m_nome <> loc_oth.m_nome Then
      Return False
    End If
    ' Object.Equals treats two Nothing text styles as equal and a single Nothing as different.
    ' Only when both are set does it call RelStileTes.Equals.
    If Not Object.Equals(m_stt, loc_oth.m_stt) Then
      Return False
    End If
    If m_all <> loc_oth.m_all Then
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
  Public Shared Operator =(ByVal a As RelStileImg, ByVal b As RelStileImg) As Boolean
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
  Public Shared Operator <>(ByVal a As RelStileImg, ByVal b As RelStileImg) As Boolean
    Return Not (a = b)
  End Operator

  Private Function IComparable_CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
    ' Any other type makes DirectCast throw InvalidCastException. Nothing passes through and
    ' yields 1.
    Dim loc_oth As RelStileImg = DirectCast(obj, RelStileImg)
    Return CompareTo(loc_oth)
  End Function

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Esegue il confronto tra se stesso e un oggetto dello stesso tipo.
  ''' </summary>
  ''' <param name="other">Oggetto da confrontare.</param>
  ''' <returns>Intero negativo, nullo o positivo se minore, eguale o maggiore.</returns>
  ''' ---------------------------------------------------------------------------------------
  Public Function CompareTo(ByVal other As RelStileImg) As Integer Implements IComparable(Of RelStileImg).CompareTo
    ' A non-null style sorts after Nothing. Only the name is used, ignoring case, so styles that
    ' differ only in alignment or text style compare as 0.
    If other Is Nothing Then
      Return 1
    End If
    Return (String.Compare(m_nome, other.m_nome, True))
  End Function

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Operatore di minore tra due oggetti.
  ''' </summary>
  ''' <param name="a">Primo stile immagine</param>
  ''' <param name="b">Secondo stile immagine</param>
  ''' <returns>True se il primo oggetto è minore del secondo, altrimenti False.</returns>
  ''' ---------------------------------------------------------------------------------------
  Public Shared Operator <(ByVal a As RelStileImg, ByVal b As RelStileImg) As Boolean
    Return Gen.OperatoreMinore(Of RelStileImg)(a, b)
  End Operator

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Operatore di maggiore tra due oggetti.
  ''' </summary>
  ''' <param name="a">Primo stile immagine</param>
  ''' <param name="b">Secondo stile immagine</param>
  ''' <returns>True se il primo oggetto è maggiore del secondo, altrimenti False.</returns>
  ''' ---------------------------------------------------------------------------------------
  Public Shared Operator >(ByVal a As RelStileImg, ByVal b As RelStileImg) As Boolean
    Return Gen.OperatoreMaggiore(Of RelStileImg)(a, b)
  End Operator

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Operatore minore-eguale tra due oggetti.
  ''' </summary>
  ''' <param name="a">Primo stile immagine</param>
  ''' <param name="b">Secondo stile immagine</param>
  ''' <returns>True se il primo oggetto è minore o eguale al secondo, altrimenti False.</returns>
  ''' ---------------------------------------------------------------------------------------
  Public Shared Operator <=(ByVal a As RelStileImg, ByVal b As RelStileImg) As Boolean
    Return Gen.OperatoreMinoreUguale(Of RelStileImg)(a, b)
  End Operator

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Operatore maggiore-eguale tra due oggetti.
  ''' </summary>
  ''' <param name="a">Primo stile immagine</param>
  ''' <param name="b">Secondo stile immagine</param>
  ''' <returns>True se il primo oggetto è maggiore o eguale al secondo, altrimenti False.</returns>
  ''' ---------------------------------------------------------------------------------------
  Public Shared Operator >=(ByVal a As RelStileImg, ByVal b As RelStileImg) As Boolean
    Return Gen.OperatoreMaggioreUguale(Of RelStileImg)(a, b)
  End Operator

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Converte lo stile immagine in rappresentazione XML.
  ''' </summary>
  ''' <param name="wrt">Writer da usare per la scrittura.</param>
  ''' <param name="ns_uri">Uri per il namespace XML.</param>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("RelStileImg", ns_uri)
    ' Attributi
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    ' Attributes must be written before the child text style element, because an XmlWriter cannot
    ' add attributes once element content has started.
    wrt.WriteAttributeString("nome", ns_uri, m_nome)
    wrt.WriteAttributeString("all", ns_uri, XmlConvert.ToString(m_all))
    ' Elementi
    m_stt.ConvertiInXml(wrt, ns_uri)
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
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "RelStileImg" Then
      Throw New ErrXmlConvNomeElementoException("RelStileImg", rdr.LocalName)
    End If
    ' Attributi
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("RelStileImg", "versione")
    End If
    If rdr.Value <> "1.0" Then
      Throw New ErrXmlConvVersioneException("RelStileImg", rdr.Value)
    End If
    ' Absent attributes leave the name and alignment at their current values, and unknown ones are
    ' ignored.
    Do While rdr.MoveToNextAttribute
      Select Case rdr.LocalName
        Case "nome"
          m_nome = rdr.Value
        Case "all"
          m_all = CType(XmlConvert.ToInt32(rdr.Value), RelAllImmagine)
      End Select
    Loop
    ' Elementi
    rdr.MoveToElement()
    ' L'elemento RelStileTes non svuota il reader
    Dim loc_prof As Integer = rdr.Depth
    ' Depth is taken on the element itself, after returning from the attributes. The first Read
    ' lands on the first child. For an element without children it lands on a node at the same
    ' depth or shallower, and the text style is left unchanged.
    rdr.Read()
    If rdr.Depth <= loc_prof Then
      Exit Sub
    End If
    Do
      ' Whitespace, comments and other non-element nodes are passed over. Only the first child
      ' element is read, into the existing text style instance, and no name check is made here.
      If rdr.NodeType = XmlNodeType.Element Then
        m_stt.ConvertiDaXml(rdr, ns_uri)
        XmlConv.XmlEsciDaElemento(rdr, loc_prof)
        Exit Sub
      End If
      rdr.Read()
    Loop While rdr.Depth > loc_prof

  End Sub

  Public Class ConfrontaPerNome
    Implements IComparer
    Implements IComparer(Of RelStileImg)

    Private Function IComparer_Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
      Dim loc_ra As RelStileImg = DirectCast(a, RelStileImg)
      Dim loc_rb As RelStileImg = DirectCast(b, RelStileImg)
      Return (Me.Compare(loc_ra, loc_rb))
    End Function

    ''' <summary>
    ''' Nothing sorts before any style. When only b is Nothing, CompareTo returns 1, so the order is
    ''' consistent in both directions.
    ''' </summary>
    Public Function Compare(ByVal a As RelStileImg, ByVal b As RelStileImg) As Integer Implements IComparer(Of RelStileImg).Compare
      If a Is Nothing AndAlso b Is Nothing Then
        Return 0
      End If
      If a Is Nothing Then
        Return -1
      End If
      Return (a.CompareTo(b))
    End Function

  End Class
End Class
