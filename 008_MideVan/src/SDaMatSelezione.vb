Imports System.Xml

''' <summary>
''' Coordinate della selezione in una matrice di dati
''' </summary>
<Serializable()> Public Structure SDaMatSelezione
  Implements ICloneable, IEquatable(Of SDaMatSelezione), IXmlConvertibile

  ''' <summary>
  ''' Selezione di riga
  ''' </summary>
  ''' <remarks>Non usare direttamente</remarks>
  Private m_r As SDaVetSelezione
  ''' <summary>
  ''' Selezione di colonna
  ''' </summary>
  ''' <remarks>Non usare direttamente</remarks>
  Private m_c As SDaVetSelezione

  ''' <summary>Selezione nulla</summary>
  Public Shared ReadOnly Property Nulla() As SDaMatSelezione
    Get
      ' The null selection uses index -1 with zero rows and zero columns. A new value is built
      ' on every read.
      Dim s As New SDaMatSelezione(-1, -1, 0, 0)
      Return s
    End Get
  End Property

  ''' <summary>
  ''' Calcola intersezione tra due selezioni
  ''' </summary>
  Public Shared Function Intersezione(ByVal s0 As SDaMatSelezione, ByVal s1 As SDaMatSelezione) As SDaMatSelezione
    ' The intersection is computed separately on each axis. If either axis does not overlap,
    ' Vuota returns True for the result.
    Return New SDaMatSelezione With {.m_r = SDaVetSelezione.Intersezione(s0.m_r, s1.m_r), _
                                     .m_c = SDaVetSelezione.Intersezione(s0.m_c, s1.m_c)}
  End Function

  ''' <summary>
  ''' Crea selezione definita mediante indice e numero
  ''' </summary>
  Public Sub New(ByVal irig As Integer, ByVal icol As Integer, ByVal nrig As Integer, ByVal ncol As Integer)
    ImpostaNumero(irig, icol, nrig, ncol)
  End Sub

  ''' <summary>
  ''' Ritorna o imposta l'indice di riga
  ''' </summary>
  Public Property IRig() As Integer
    Get
      Return m_r.Indice
    End Get
    Set(ByVal value As Integer)
      m_r.Indice = value
    End Set
  End Property

  ''' <summary>
  ''' Ritorna o imposta l'indice di colonna
  ''' </summary>
  Public Property ICol() As Integer
    Get
      Return m_c.Indice
    End Get
    Set(ByVal value As Integer)
      m_c.Indice = value
    End Set
  End Property

  ''' <summary>
  ''' Ritorna o imposta il numero di righe
  ''' </summary>
  Public Property NumRig() As Integer
    Get
      Return m_r.Numero
    End Get
    Set(ByVal value As Integer)
      m_r.Numero = value
    End Set
  End Property

  ''' <summary>
  ''' Ritorna o imposta il numero di colonne
  ''' </summary>
  Public Property NumCol() As Integer
    Get
      Return m_c.Numero
    End Get
    Set(ByVal value As Integer)
      m_c.Numero = value
    End Set
  End Property


  ''' <summary>
  ''' Ritorna o imposta indice minimo
  ''' </summary>
  Public Overloads Property IMin() As Integer
    Get
      ' IMin and IMax read and write the row range only. JMin and JMax are the column
      ' counterparts.
      Return m_r.IMin
    End Get
    Set(ByVal value As Integer)
      m_r.IMin = value
    End Set
  End Property

  ''' <summary>
  ''' Ritorna o imposta indice massimo
  ''' </summary>
  Public Overloads Property IMax() As Integer
    Get
      Return m_r.IMax
    End Get
    Set(ByVal value As Integer)
      m_r.IMax = value
    End Set
  End Property

  ''' <summary>
  ''' Ritorna o imposta indice minimo
  ''' </summary>
  Public Property JMin() As Integer
    Get
      Return m_c.IMin
    End Get
    Set(ByVal value As Integer)
      m_c.IMin = value
    End Set
  End Property

  ''' <summary>
  ''' Ritorna o imposta indice massimo
  ''' </summary>
  Public Property JMax() As Integer
    Get
      Return m_c.IMax
    End Get
    Set(ByVal value As Integer)
      m_c.IMax = value
    End Set
  End Property

  ''' <summary>
  ''' Flag selezione vuota
  ''' </summary>
  Public Function Vuota() As Boolean
    ' One empty axis is enough to make the whole selection empty. For example, 0 rows by 5
    ' columns covers no cell.
    If m_r.Vuota OrElse m_c.Vuota Then Return True
    Return False
  End Function


  ''' <summary>
  ''' Flag contenimento indici nella selezione
  ''' </summary>
  Public Function Contiene(ByVal i As Integer, ByVal j As Integer) As Boolean
    ' A cell (i, j) is contained only when i falls in the row range and j falls in the column
    ' range.
    If Not m_r.Contiene(i) OrElse _
       Not m_c.Contiene(j) Then Return False
    Return True
  End Function

  ''' <summary>
  ''' Imposta estremi selezione
  ''' </summary>
  Public Sub ImpostaEstremi(ByVal imin As Integer, ByVal imax As Integer, _
                            ByVal jmin As Integer, ByVal jmax As Integer)
    ' Row bounds go only to the row range and column bounds only to the column range. The two
    ' axes do not interact.
    m_r.ImpostaEstremi(imin, imax)
    m_c.ImpostaEstremi(jmin, jmax)
  End Sub

  ''' <summary>
  ''' Imposta indice e numero per riga e colonna
  ''' </summary>
  Public Sub ImpostaNumero(ByVal irig As Integer, ByVal icol As Integer, _
                           ByVal nrig As Integer, ByVal ncol As Integer)
    m_r.ImpostaNumero(irig, nrig)
    m_c.ImpostaNumero(icol, ncol)
  End Sub


  ''' <summary>
  ''' Estende la selezione con un coordinata se questa è esterna alla selezione
  ''' </summary>
  Public Sub Includi(ByVal i As Integer, ByVal j As Integer)
    ' Each axis grows on its own. Including (i, j) can widen the rows, the columns, both or
    ' neither.
    m_r.Includi(i)
    m_c.Includi(j)
  End Sub

  ''' <summary>
  ''' Se un ingresso è fuori dalla selezione corrente assume il valore della selezione
  ''' </summary>
  Public Sub Assorbi(ByRef i As Integer, ByRef j As Integer)
    ' i and j are passed ByRef, so the caller's variables may be changed in place, one per axis.
    m_r.Assorbi(i)
    m_c.Assorbi(j)
  End Sub


  ''' <summary>Copia</summary>
  Private Function CloneMe() As Object Implements ICloneable.Clone
    Return Clone()
  End Function

  Public Function Clone() As SDaMatSelezione
    ' The copy is rebuilt from index and count on each axis. This goes through ImpostaNumero,
    ' just like the public constructor.
    Dim s As New SDaMatSelezione(m_r.Indice, m_c.Indice, m_r.Numero, m_c.Numero)
    Return s
  End Function


  ''' <summary>
  ''' Flag uguaglianza
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' Any object that is not a selection compares unequal, and this includes Nothing.
    If Not TypeOf (obj) Is SDaMatSelezione Then Return False
    Return Equals(CType(obj, SDaMatSelezione))
  End Function
  ''' <summary>
  ''' Flag uguaglianza
  ''' </summary>
  Public Overloads Function Equals(ByVal s As SDaMatSelezione) As Boolean Implements IEquatable(Of SDaMatSelezione).Equals
    ' Two selections are equal only when both the row range and the column range compare equal.
    If Me.m_r <> s.m_r Or Me.m_c <> s.m_c Then Return False
    Return True
  End Function

  ''' <summary>
  ''' Uguaglianza
  ''' </summary>
  Public Overloads Shared Operator =(ByVal a As SDaMatSelezione, ByVal b As SDaMatSelezione) As Boolean
    Return a.Equals(b)
  End Operator
  ''' <summary>
  ''' Disuguaglianza
  ''' </summary>
  Public Overloads Shared Operator <>(ByVal a As SDaMatSelezione, ByVal b As SDaMatSelezione) As Boolean
    Return Not (a = b)
  End Operator

  ''' <summary>
  ''' Converte in documento XML
  ''' </summary>
  Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    ' Attributes are written as versione, ri, rn, ci, cn. The reader only requires versione to
    ' come first.
    wrt.WriteStartElement("SDaMatSelezione", ns_uri)               ' <SDaMatSelezione> 
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("ri", ns_uri, XmlConvert.ToString(m_r.Indice))
    wrt.WriteAttributeString("rn", ns_uri, XmlConvert.ToString(m_r.Numero))
    wrt.WriteAttributeString("ci", ns_uri, XmlConvert.ToString(m_c.Indice))
    wrt.WriteAttributeString("cn", ns_uri, XmlConvert.ToString(m_c.Numero))
    wrt.WriteEndElement()                                          ' </SDaMatSelezione>
  End Sub

  ''' <summary>
  ''' Converte da documento XML
  ''' </summary>
  ''' <param name="rdr">reader posizionato sulla dichiarazione dell'oggetto</param>
  Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "SDaMatSelezione" Then Throw New ErrXmlConvNomeElementoException("SDaMatSelezione", rdr.LocalName)  ' <SDaMatSelezione ... >
    ' The first attribute must be versione with value "1.0". A missing, misplaced or different
    ' version throws before any field is changed.
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("SDaMatSelezione", "versione")
    If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("SDaMatSelezione", rdr.Value)
    ' The loop starts on the versione attribute, which matches no case. After it, ri, rn, ci and
    ' cn are accepted in any order. Unknown attributes are ignored, and an attribute that is
    ' absent leaves that field as it was before the call.
    Do
      Select Case rdr.LocalName
        Case "ri" : m_r.Indice = XmlConvert.ToInt32(rdr.Value)
        Case "rn" : m_r.Numero = XmlConvert.ToInt32(rdr.Value)
        Case "ci" : m_c.Indice = XmlConvert.ToInt32(rdr.Value)
        Case "cn" : m_c.Numero = XmlConvert.ToInt32(rdr.Value)
      End Select
    Loop While rdr.MoveToNextAttribute
    ' The reader is on an attribute here. Skip moves past the whole owning element, so the
    ' caller continues at the following node.
    rdr.Skip()    ' </SDaMatSelezione>
  End Sub

  ''' <summary>
  ''' Nome elemento xml
  ''' </summary>
  Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' A Nothing or empty prefix gives the bare element name. Otherwise the result is
    ' "prefix:SDaMatSelezione".
    If String.IsNullOrEmpty(ns_prefix) Then Return "SDaMatSelezione"
    Return ns_prefix + ":SDaMatSelezione"
  End Function


End Structure
