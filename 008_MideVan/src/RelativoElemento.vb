' Models report elements: a heading with a level, an ordered set of inline items, a table of rows,
' and an image that points to a file. Each element's Esegui passes itself to an IRelScrittore
' writer, applying the RelOpzRelazione options first: a heading-level shift, or splitting a table
' into column pieces. Every class can produce a copy that does not share its rows, items or style
' with the original, and compares by value through Equals and the = and <> operators. Each class
' writes itself to XML as one element whose first attribute is versione with value 1.0. Its
' ConvertiDaXml reads attributes in a fixed leading order, then reads any child elements, tracking
' depth from the element's own start tag.
Option Explicit On
Option Strict On

Imports System.Xml

#Region "RelETitolo"
'''<summary>
''' Rappresenta un tituolo del documento relativo
''' </summary>
''' <remarks></remarks>
<XmlConv.XMLFactoryClass(GetType(RelETitolo))> _
Public NotInheritable Class RelETitolo
  Implements IRelElemento

#Region "Membri"
  ''' <summary>
  ''' Heading text, stored as given; the parameterless constructor starts it as an empty string.
  ''' </summary>
  Private m_str As String
  ''' <summary>
  ''' Heading level; the constructors and the Livello setter raise any value below 1 to 1.
  ''' </summary>
  Private m_liv As Integer
#End Region

  Public Sub New()
    Me.New(String.Empty, 1)
  End Sub

  Public Sub New(ByVal testo As String, ByVal liv As Integer)
    m_str = testo
    ' Levels below 1 become 1, so New("x", 0) and New("x", -3) both give level 1.
    m_liv = Math.Max(liv, 1)
  End Sub

  ''' <summary>
  ''' Builds the heading and registers this same instance with the container; rel must not be
  ''' Nothing or the call throws.
  ''' </summary>
  Public Sub New(ByVal testo As String, ByVal liv As Integer, ByVal rel As IRelInsElementi)
    Me.New(testo, liv)
    rel.Aggiungi(Me)
  End Sub

  Public Property Livello() As Integer
    Get
      Return m_liv
    End Get
    Set(ByVal value As Integer)
      m_liv = Math.Max(1, value)
    End Set
  End Property

  Public Property Stringa() As String
    Get
      Return m_str
    End Get
    Set(ByVal value As String)
      m_str = value
    End Set
  End Property

  ''' <summary>
  ''' The level is shifted only while ScriviTitolo runs and is then put back. For example, level 2
  ''' with ModLivTitoli = -3 is written as Max(-1, 1) = 1, and with +1 as 3.
  ''' </summary>
  Private Sub Esegui(ByVal s As IRelScrittore, ByVal o As RelOpzRelazione, ByVal ops As RelOpzScrittore) Implements IRelElemento.Esegui
    If o.ModLivTitoli = 0 Then
      s.ScriviTitolo(Me, ops)
    Else
      Dim l As Integer = m_liv
      m_liv = Math.Max(m_liv + o.ModLivTitoli, 1)
      s.ScriviTitolo(Me, ops)
      ' Restoring the stored level keeps repeated writes with the same options from adding up the
      ' shift.
      m_liv = l
    End If
  End Sub

  Private Function ICloneableClone() As Object Implements ICloneable.Clone
    Return Clone()
  End Function

  ''' <summary>
  ''' A shallow copy suffices because the only fields are a string and an integer.
  ''' </summary>
  Public Function Clone() As RelETitolo
    Return DirectCast(MemberwiseClone(), RelETitolo)
  End Function

  ''' <summary>
  ''' Equal when text and level match; VB string comparison treats Nothing and an empty string as
  ''' equal text.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If obj Is Nothing Then Return False
    If TypeOf obj IsNot RelETitolo Then Return False

    Dim ar As RelETitolo = DirectCast(obj, RelETitolo)

    If m_str <> ar.m_str Then Return False
    If m_liv <> ar.m_liv Then Return False

    Return True
  End Function

  ''' <summary>
  ''' A Nothing left operand gives True only when b is also Nothing. The same rule holds for the
  ''' other classes here.
  ''' </summary>
  Public Shared Operator =(ByVal a As RelETitolo, ByVal b As RelETitolo) As Boolean
    If a Is Nothing Then Return b Is Nothing
    Return a.Equals(b)
  End Operator

  Public Shared Operator <>(ByVal a As RelETitolo, ByVal b As RelETitolo) As Boolean
    Return Not a = b
  End Operator

#Region "XMLConvertibile"
  ''' <summary>
  ''' Writes one empty element with attributes versione, tipo (the runtime type's full name), str
  ''' and liv. ConvertiDaXml needs versione first and tipo second.
  ''' </summary>
  Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("RelETitolo", ns_uri)

    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("tipo", ns_uri, Me.GetType.FullName)

    wrt.WriteAttributeString("str", ns_uri, m_str)
    wrt.WriteAttributeString("liv", ns_uri, XmlConvert.ToString(m_liv))

    wrt.WriteEndElement()
  End Sub

  ''' <summary>
  ''' The reader must be on the RelETitolo start element. The first attribute must be versione with
  ''' value 1.0 and the second must be tipo; otherwise the matching ErrXmlConv exception is thrown.
  ''' Later attributes are matched by name in any order, unknown names are ignored, and a missing
  ''' str or liv keeps the current value.
  ''' </summary>
  Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    'Legge l'elemento iniziale
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "RelETitolo" Then Throw New ErrXmlConvNomeElementoException("RelETitolo", rdr.LocalName)

    'Legge il numero di versione
    If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("RelETitolo", "versione")
    If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("RelETitolo", rdr.Value)

    If rdr.MoveToNextAttribute() AndAlso rdr.LocalName = "tipo" Then
      Do
        Select Case rdr.LocalName
          Case "str"
            m_str = rdr.Value
          Case "liv"
            ' Unlike the constructors and the Livello setter, this assignment does not raise the
            ' value to 1.
            m_liv = XmlConvert.ToInt32(rdr.Value)
        End Select
      Loop While rdr.MoveToNextAttribute()
    Else
      Throw New ErrXmlConvAttributoMancanteException("RelETitolo", "tipo")
    End If

    ' Moves the reader beyond this element so the caller continues after it.
    rdr.Skip()
  End Sub

  ''' <summary>
  ''' Creates a default heading and fills it from the element at the reader's position.
  ''' </summary>
  Public Shared Function CreaIstanzaDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) As Object
    Dim ris As New RelETitolo
    ris.ConvertiDaXml(rdr, ns_uri)
    Return ris
  End Function
#End Region

End Class
#End Region

#Region "RelInsInlinea"
'''<summary>
''' Insieme di inlinea
''' </summary>
''' <remarks></remarks>
Friend NotInheritable Class RelInsInlinea
  Implements ICloneable, IXmlConvertibile

  ''' <summary>
  ''' Ordered inline items such as RelTesto or RelImmagine, indexed from zero. The class has no
  ''' public constructor, so only code in the same assembly builds it.
  ''' </summary>
  Private m_inl As New SDaTVector(Of IRelInlinea)

  Friend Sub New()
  End Sub

  ''' <summary>
  ''' Reads or replaces the item at a zero-based position.
  ''' </summary>
  Default Friend Property Inlinea(ByVal i As Integer) As IRelInlinea
    Get
      Return m_inl(i)
    End Get
    Set(ByVal value As IRelInlinea)
      m_inl(i) = value
    End Set
  End Property

  Friend ReadOnly Property Numero() As Integer
    Get
      Return m_inl.Numero
    End Get
  End Property

  Friend Sub Aggiungi(ByVal t As RelTesto)
    m_inl.Aggiungi(t)
  End Sub

  ''' <summary>
  ''' The string overloads wrap the text in a new RelTesto, with or without a style, and append it
  ''' at the end.
  ''' </summary>
  Friend Sub Aggiungi(ByVal testo As String)
    m_inl.Aggiungi(New RelTesto(testo))
  End Sub

  Friend Sub Aggiungi(ByVal testo As String, ByVal sti As RelStileTes)
    m_inl.Aggiungi(New RelTesto(testo, sti))
  End Sub

  Friend Sub Aggiungi(ByVal i As IRelInlinea)
    m_inl.Aggiungi(i)
  End Sub

  ''' <summary>
  ''' Removes and returns the last item, like a stack pop. The position used is Numero - 1, so the
  ''' collection must not be empty.
  ''' </summary>
  Friend Function Estrai() As IRelInlinea
    Dim i As IRelInlinea = m_inl(m_inl.Numero - 1)
    m_inl.Elimina(m_inl.Numero - 1)
    Return i
  End Function

  Friend Sub Elimina(ByVal i As Integer)
    m_inl.Elimina(i)
  End Sub

#Region "ICloneable"
  Private Function ICloneableClone() As Object Implements ICloneable.Clone
    Return Clone()
  End Function

  ''' <summary>
  ''' MemberwiseClone alone would share the vector, so a new one is built and filled with a clone of
  ''' each item. Changing an item in the copy does not touch the original.
  ''' </summary>
  Public Function Clone() As RelInsInlinea
    Dim ris As RelInsInlinea = DirectCast(MemberwiseClone(), RelInsInlinea)
    ris.m_inl = New SDaTVector(Of IRelInlinea)(m_inl.Numero)
    For i As Integer = 0 To m_inl.Numero - 1
      ris.m_inl(i) = DirectCast(m_inl(i).Clone(), IRelInlinea)
    Next i

    Return ris
  End Function
#End Region

#Region "Equals"
  ''' <summary>
  ''' Equal when the counts match and each pair at the same position is equal by Object.Equals,
  ''' which also counts two Nothing entries as equal.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If obj Is Nothing Then Return False
    If TypeOf obj IsNot RelInsInlinea Then Return False

    Dim ar As RelInsInlinea = DirectCast(obj, RelInsInlinea)

    If m_inl.Numero <> ar.m_inl.Numero Then Return False

    For i As Integer = 0 To m_inl.Numero - 1
      If Not Object.Equals(m_inl(i), ar.m_inl(i)) Then Return False
    Next i

    Return True
  End Function

  Public Shared Operator =(ByVal a As RelInsInlinea, ByVal b As RelInsInlinea) As Boolean
    If a Is Nothing Then Return b Is Nothing
    Return a.Equals(b)
  End Operator

  Public Shared Operator <>(ByVal a As RelInsInlinea, ByVal b As RelInsInlinea) As Boolean
    Return Not a = b
  End Operator
#End Region

#Region "XMLConvertibile"
  ''' <summary>
  ''' Writes versione and n (the item count) as attributes, then each item as a child element in
  ''' order. There is no tipo attribute, and the reader expects n right after versione.
  ''' </summary>
  Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("RelInsInlinea", ns_uri)

    wrt.WriteAttributeString("versione", ns_uri, "1.0")

    wrt.WriteAttributeString("n", ns_uri, XmlConvert.ToString(m_inl.Numero))
    For i As Integer = 0 To m_inl.Numero - 1
      m_inl(i).ConvertiInXml(wrt, ns_uri)
    Next i

    wrt.WriteEndElement()
  End Sub

  ''' <summary>
  ''' Reads n, returns to the element and walks its content. At the first child element it clears
  ''' the vector, sets its length to n and reads n child elements. Each one is created by
  ''' XmlConv.XmlEleFactoryLeggi from the element found and then filled by its own ConvertiDaXml.
  ''' Non-element nodes before each child are passed over.
  ''' </summary>
  Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    'Legge l'elemento iniziale
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "RelInsInlinea" Then Throw New ErrXmlConvNomeElementoException("RelInsInlinea", rdr.LocalName)

    'Legge il numero di versione
    If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("RelInsInlinea", "versione")
    If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("RelInsInlinea", rdr.Value)

    If rdr.MoveToNextAttribute() AndAlso rdr.LocalName = "n" Then
      ' The declared count, not the number of children actually present, sets the vector's length.
      Dim num As Integer = XmlConvert.ToInt32(rdr.Value)
      'In posizione nell'elemento corrente
      rdr.MoveToElement()

      'Legge il primo elemento
      Dim dep As Integer = rdr.Depth
      ' After Read, a depth greater than the start tag's means the element has content. An empty
      ' element loads nothing and keeps the current items.
      rdr.Read()
      If rdr.Depth > dep Then
        Do
          If rdr.NodeType = XmlNodeType.Element Then
            'verifica l'effettiva lunghezza e salva gli elementi letti
            m_inl.Svuota()
            m_inl.Numero = num

            For i As Integer = 0 To num - 1
              'Si posiziona sull'elemento successivo
              Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= dep Then Exit Sub
              Loop
              Dim inll As IRelInlinea
              ' The factory chooses the concrete type from the current element; DirectCast throws
              ' if that type does not implement IRelInlinea.
              inll = DirectCast(XmlConv.XmlEleFactoryLeggi(rdr, ns_uri), IRelInlinea)
              inll.ConvertiDaXml(rdr, ns_uri)
              m_inl(i) = inll
            Next i
            XmlConv.XmlEsciDaElemento(rdr, dep)
            Exit Do
          End If
          rdr.Read()
        Loop While rdr.Depth > dep
      End If
    Else
      Throw New ErrXmlConvAttributoMancanteException("RelInsInlinea", "n")
    End If

  End Sub
#End Region
End Class
#End Region

#Region "RelETabella"
'''<summary>
''' Rappresenta una tabella relativa
''' </summary>
''' <remarks></remarks>
<XmlConv.XMLFactoryClass(GetType(RelETabella))> _
Public NotInheritable Class RelETabella
  Implements IRelElemento

#Region "Membri"
  ''' <summary>
  ''' Rows in order. Rows may span different numbers of columns, and the table's width is the widest
  ''' row.
  ''' </summary>
  Private m_rig As SDaTVector(Of RelTabRiga)
  ''' <summary>
  ''' PreDef means the predefined style; Nome means the style named in m_stno.
  ''' </summary>
  Private m_stti As RelStiTabTipo
  Private m_stno As String
  ''' <summary>
  ''' m_divcol decides in Esegui whether the table may be split into column pieces when written.
  ''' </summary>
  Private m_divcol As Boolean
  Private m_divrig As Boolean
#End Region

  ''' <summary>
  ''' A new table has no rows, uses the predefined style and has both split flags off.
  ''' </summary>
  Public Sub New()
    m_stti = RelStiTabTipo.PreDef
    m_stno = String.Empty
    m_rig = New SDaTVector(Of RelTabRiga)
    m_divcol = False
    m_divrig = False
  End Sub

  Public Sub New(ByVal rel As IRelInsElementi)
    Me.New()
    rel.Aggiungi(Me)
  End Sub

#Region "GestioneStile"

  <Serializable()> Public Enum RelStiTabTipo
    PreDef
    Nome
  End Enum

  Public Property TipoStile() As RelStiTabTipo
    Get
      Return m_stti
    End Get
    Set(ByVal value As RelStiTabTipo)
      m_stti = value
    End Set
  End Property

  ''' <summary>
  ''' Assigning any name, even an empty one, also sets TipoStile to Nome. To go back to PreDef, set
  ''' TipoStile afterwards.
  ''' </summary>
  Public Property NomeStile() As String
    Get
      Return m_stno
    End Get
    Set(ByVal value As String)
      m_stno = value
      m_stti = RelStiTabTipo.Nome
    End Set
  End Property
#End Region

  Public Property DivisibilePerRighe() As Boolean
    Get
      Return m_divrig
    End Get
    Set(ByVal value As Boolean)
      m_divrig = value
    End Set
  End Property

  Public Property DivisibilePerColonne() As Boolean
    Get
      Return m_divcol
    End Get
    Set(ByVal value As Boolean)
      m_divcol = value
    End Set
  End Property

  ''' <summary>
  ''' IntervalloRighe and NumeroRighe both return the row count.
  ''' </summary>
  Public ReadOnly Property IntervalloRighe() As Integer
    Get
      Return m_rig.Numero
    End Get
  End Property

  Public ReadOnly Property NumeroRighe() As Integer
    Get
      Return m_rig.Numero
    End Get
  End Property

  ''' <summary>
  ''' Returns the widest row's IntervalloColonne, or 0 with no rows; for example, rows spanning 3, 5
  ''' and 4 columns give 5.
  ''' </summary>
  Public Function IntervalloColonne() As Integer
    Dim c As Integer
    Dim m As Integer = 0
    For Each r As RelTabRiga In m_rig
      c = r.IntervalloColonne
      If m < c Then m = c
    Next r
    Return m
  End Function

  Public Sub Inserisci(ByVal r As RelTabRiga)
    m_rig.Aggiungi(r)
  End Sub

  ''' <summary>
  ''' Removes and returns the last row; the table must have at least one row.
  ''' </summary>
  Public Function Estrai() As RelTabRiga
    Dim r As RelTabRiga = m_rig(m_rig.Numero - 1)
    m_rig.Rimuovi()
    Return r
  End Function

  Public Function LeggiInd(ByVal i As Integer) As RelTabRiga
    Return m_rig(i)
  End Function

  Public Sub EliminaInd(ByVal i As Integer)
    m_rig.Elimina(i)
  End Sub

  ''' <summary>
  ''' Takes row i, then asks that row for cell j by its own Cella rule.
  ''' </summary>
  Public Function Cella(ByVal i As Integer, ByVal j As Integer) As RelTabCella
    Dim r As RelTabRiga = m_rig(i)
    Return r.Cella(j)
  End Function

#Region "Sottotabella"
  'Indica se si può estrarre una sottotabella
  Private Function SottoTabellaEstraibile(ByVal i As Integer, ByVal j As Integer, ByVal n As Integer, ByVal m As Integer) As Boolean
    ' Rows i to i+n-1 and columns j to j+m-1 must lie inside the table. Every one of those rows
    ' must also give ColonnaAllineataInizio true at j and ColonnaAllineataFine true at j+m-1.
    Dim ct As Integer = Me.IntervalloRighe
    Dim cr As Integer = Me.IntervalloColonne
    Dim c As Integer

    #Region "Controlli"

    ' In a table of 4 rows and 6 columns, i=1, n=3, j=2, m=4 passes the range checks because 1+3
    ' <= 4 and 2+4 <= 6. With i=2 and n=3 it fails, because 5 > 4.
    If n <= 0 Or m <= 0 Then
      Return False
    End If

    If i < 0 Or i + n > ct Then
      Return False
    End If

    If j < 0 Or j + m > cr Then
      Return False
    End If

    For k As Integer = i To i + n - 1
      Dim r As RelTabRiga = m_rig(k)

      If Not r.ColonnaAllineataInizio(j) Then
        Return False
      End If

      If Not r.ColonnaAllineataFine(j + m - 1) Then
        Return False
      End If

    Next k
    #End Region

    Return True
  End Function

  'Estrae una sottotabella a partire
  'da uno pseudo rettangolo
  Private Function SottoTabella(ByVal i As Integer, ByVal j As Integer, ByVal n As Integer, ByVal m As Integer) As RelETabella
    ' Returns Nothing when the rectangle cannot be extracted. Otherwise the new table keeps this
    ' table's style and flags and takes the matching cells from each row in the range.
    If Not SottoTabellaEstraibile(i, j, n, m) Then Return Nothing
    Dim c1 As Integer
    Dim c2 As Integer

    #Region "Creazione"
    Dim ris As New RelETabella
    ' NomeStile is set first because its setter forces the type to Nome; the next line then
    ' restores the original type.
    ris.NomeStile = m_stno
    ris.TipoStile = m_stti
    ris.DivisibilePerRighe = m_divrig
    ris.DivisibilePerColonne = m_divcol

    For k As Integer = i To i + n - 1
      Dim rt As RelTabRiga = m_rig(k)
      ' IndiceColonna turns the column positions j and j+m-1 into the start and end indices that
      ' SottoRigaInd takes as a start and a count c2 - c1 + 1.
      c1 = rt.IndiceColonna(j)
      c2 = rt.IndiceColonna(j + m - 1)
      Dim nr As RelTabRiga = rt.SottoRigaInd(c1, c2 - c1 + 1)
      ris.Inserisci(nr)
    Next k
    #End Region

    Return ris
  End Function
#End Region

#Region "SottoTabelleVerticali"
  ''' <summary>
  ''' Counts the column pieces of width nc needed, which is cc divided by nc, rounded up. It returns
  ''' 1 when the table already fits, and 0 when the table is empty or any piece fails
  ''' SottoTabellaEstraibile over all rows. For example, cc = 10 and nc = 4 give 3 pieces of 4, 4
  ''' and 2 columns, starting at columns 0, 4 and 8. nc must be greater than zero, because \ and Mod
  ''' divide by it.
  ''' </summary>
  Private Function SuddivisioniVerticaliNum(ByVal nc As Integer) As Integer
    Dim ct As Integer = Me.IntervalloRighe
    Dim cc As Integer = Me.IntervalloColonne
    Dim nn As Integer
    Dim cr As Integer

    If ct <= 0 Or cc <= 0 Then
      Return 0
    End If

    'Le tabelle resta com'è un solo pezzo
    If cc <= nc Then
      Return 1
    End If

    If cc Mod nc = 0 Then
      nn = cc \ nc
    Else
      nn = cc \ nc + 1
    End If

    For i As Integer = 0 To nn - 1
      'numero di colonne del pezzo corrente
      If cc - nc * i >= nc Then
        cr = nc
      Else
        cr = cc - nc * i
      End If
      If Not SottoTabellaEstraibile(0, nc * i, ct, cr) Then
        Return 0
      End If
    Next i

    Return nn
  End Function

  ''' <summary>
  ''' Returns the zero-based piece ind of the same split: it starts at column nc*ind and is nc wide,
  ''' or the remainder for the last piece. For example, cc = 10, nc = 4, ind = 2 gives columns 8 and
  ''' 9. When the table fits, this same instance is returned rather than a copy.
  ''' </summary>
  Private Function SuddivisioneVerticaliInd(ByVal ind As Integer, ByVal nc As Integer) As RelETabella
    Dim ct As Integer = Me.IntervalloRighe
    Dim cc As Integer = Me.IntervalloColonne

    'Error if ct = 0 Or cc = 0
    If ct <= 0 Or cc <= 0 Then
      Return Nothing
    End If

    If cc <= nc Then
      Return Me
    End If

    Dim cp As Integer = nc * ind
    Dim cr As Integer

    If cc - nc * ind >= nc Then
      cr = nc
    Else
      cr = cc - nc * ind
    End If

    Return SottoTabella(0, cp, ct, cr)
  End Function
#End Region

#Region "EseguiRelativo"
  ''' <summary>
  ''' Splitting happens only when the options request it, DivisibilePerColonne allows it, and the
  ''' split gives more than one piece; each piece is then written as its own table, in order. A
  ''' count of 0 or 1 falls through to writing the whole table.
  ''' </summary>
  Private Sub Esegui(ByVal s As IRelScrittore, ByVal o As RelOpzRelazione, ByVal ops As RelOpzScrittore) Implements IRelElemento.Esegui
    'Se ammesso e necessario esegue la
    'suddivisione della tabella
    If o.UsaMaxColTabelle AndAlso _
       Me.DivisibilePerColonne Then

      Dim mc As Integer = o.MaxColTabelle
      Dim np As Integer = SuddivisioniVerticaliNum(mc)

      'Se necessario suddivide la tabella
      ' e la stamapa
      If np > 1 Then
        For i As Integer = 0 To np - 1
          Dim nt As RelETabella = SuddivisioneVerticaliInd(i, mc)
          s.ScriviTabella(nt, ops)
        Next i
        Exit Sub
      End If

    End If

    'La tabella non viene divisa
    s.ScriviTabella(Me, ops)
  End Sub
#End Region

#Region "ICloneable"
  Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
    Return Clone()
  End Function

  ''' <summary>
  ''' The style and flags are value fields copied by MemberwiseClone; the rows are cloned one by one
  ''' so the copy can be changed on its own.
  ''' </summary>
  Public Function Clone() As RelETabella
    'Deve effettuare anche una compia delle righe
    Dim ris As RelETabella = DirectCast(Me.MemberwiseClone(), RelETabella)
    ris.m_rig = New SDaTVector(Of RelTabRiga)(m_rig.Numero)
    For i As Integer = 0 To m_rig.Numero - 1
      ris.m_rig(i) = m_rig(i).Clone()
    Next i

    Return ris
  End Function
#End Region

#Region "Equals"
  ''' <summary>
  ''' Compares style, flags and then the row vectors through Object.Equals, so row equality is
  ''' whatever the vector's Equals defines.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If obj Is Nothing Then Return False
    If TypeOf obj IsNot RelETabella Then Return False

    Dim ar As RelETabella = DirectCast(obj, RelETabella)

    If m_stti <> ar.m_stti Then Return False
    If m_stno <> ar.m_stno Then Return False
    If m_divcol <> ar.m_divcol Then Return False
    If m_divrig <> ar.m_divrig Then Return False
    If Not Object.Equals(m_rig, ar.m_rig) Then Return False

    Return True
  End Function

  Public Shared Operator =(ByVal a As RelETabella, ByVal b As RelETabella) As Boolean
    If a Is Nothing Then Return b Is Nothing
    Return a.Equals(b)
  End Operator

  Public Shared Operator <>(ByVal a As RelETabella, ByVal b As RelETabella) As Boolean
    Return Not a = b
  End Operator
#End Region

#Region "XMLConvertibile"
  ''' <summary>
  ''' Writes versione, tipo, the style type as an integer, the style name and both flags as
  ''' attributes, then the rows through XmlConv.XmlTCollectionSalva inside the same element.
  ''' </summary>
  Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("RelETabella", ns_uri)

    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("tipo", ns_uri, Me.GetType.FullName)

    wrt.WriteAttributeString("stti", ns_uri, XmlConvert.ToString(CInt(m_stti)))
    wrt.WriteAttributeString("stno", ns_uri, m_stno)
    wrt.WriteAttributeString("divcol", ns_uri, XmlConvert.ToString(m_divcol))
    wrt.WriteAttributeString("divrig", ns_uri, XmlConvert.ToString(m_divrig))

    XmlConv.XmlTCollectionSalva(Of RelTabRiga)(wrt, ns_uri, m_rig)

    wrt.WriteEndElement()
  End Sub

  ''' <summary>
  ''' Attributes follow the RelETitolo rule: versione first, tipo second, then the rest by name. If
  ''' the element has content, the rows are cleared at the first child element and refilled by
  ''' XmlConv.XmlTCollectionLeggi. An empty element keeps the current rows.
  ''' </summary>
  Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    'Legge l'elemento iniziale
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "RelETabella" Then Throw New ErrXmlConvNomeElementoException("RelETabella", rdr.LocalName)

    'Legge il numero di versione
    If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("RelETabella", "versione")
    If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("RelETabella", rdr.Value)

    If rdr.MoveToNextAttribute() AndAlso rdr.LocalName = "tipo" Then
      Do
        Select Case rdr.LocalName
          Case "stti"
            ' The integer is the one written by ConvertiInXml: PreDef is 0 and Nome is 1.
            m_stti = CType(XmlConvert.ToInt32(rdr.Value), RelStiTabTipo)
          Case "stno"
            m_stno = rdr.Value
          Case "divcol"
            m_divcol = XmlConvert.ToBoolean(rdr.Value)
          Case "divrig"
            m_divrig = XmlConvert.ToBoolean(rdr.Value)
        End Select
      Loop While rdr.MoveToNextAttribute()
    Else
      Throw New ErrXmlConvAttributoMancanteException("RelETabella", "tipo")
    End If

    'In posizione nell'elemento corrente
    rdr.MoveToElement()

    'Legge il primo elemento
    Dim dep As Integer = rdr.Depth
    rdr.Read()
    If rdr.Depth > dep Then
      Do
        If rdr.NodeType = XmlNodeType.Element Then
          m_rig.Svuota()
          XmlConv.XmlTCollectionLeggi(Of RelTabRiga)(rdr, ns_uri, m_rig)
          XmlConv.XmlEsciDaElemento(rdr, dep)
          Exit Do
        End If
        rdr.Read()
      Loop While rdr.Depth > dep
    End If
  End Sub

  Public Shared Function CreaIstanzaDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) As Object
    Dim ris As New RelETabella
    ris.ConvertiDaXml(rdr, ns_uri)
    Return ris
  End Function
#End Region

End Class
#End Region

#Region "RelImmagine"
'''<summary>
''' Rappresenta una Immagine relativa
''' </summary>
''' <remarks></remarks>
<XmlConv.XMLFactoryClass(GetType(RelImmagine))> _
Public NotInheritable Class RelImmagine
  Implements IRelInlinea

  ''' =================================================================MEMBRI

  Private m_ffor As RelImgFormato
  ''' <summary>
  ''' The file name is kept in three parts as split by CreaNomi: the directory, the name without
  ''' extension, and the extension with its dot. FileNomeCompleto joins them back together.
  ''' </summary>
  Private m_pf As String
  Private m_nf As String
  Private m_ef As String
  ''' <summary>
  ''' Optional style of this image; Nothing means the image has none, which StileProprio reports.
  ''' </summary>
  Private m_sti As RelStileImm

  ''' <summary>
  ''' A new image has an unknown format, empty name parts and no style.
  ''' </summary>
  Public Sub New()
    m_ffor = RelImgFormato.Ignoto
    m_nf = String.Empty
    m_pf = String.Empty
    m_ef = String.Empty
    m_sti = Nothing
  End Sub

  Public Sub New(ByVal nomefile As String, ByVal f As RelImgFormato)
    Me.New()
    ' Splits nomefile into its parts and sets the format; this overload leaves the image without
    ' its own style.
    Assegna(nomefile, f)
    m_sti = Nothing
  End Sub

  Public Sub New(ByVal nomefile As String, ByVal f As RelImgFormato, ByVal sti As RelStileImm)
    Me.New()
    Assegna(nomefile, f)
    m_sti = sti
  End Sub

  ''' ========================================================PROPRIETA'\METODI

#Region "FlagFormato"
  <Serializable()> Public Enum RelImgFormato
    Ignoto
    Bmp
    Jpg
  End Enum

  Public ReadOnly Property Formato() As RelImgFormato
    Get
      Return Me.m_ffor
    End Get
  End Property
#End Region

#Region "File"

  Public ReadOnly Property FileEstensione() As String
    Get
      Return m_ef
    End Get
  End Property

  Public ReadOnly Property FileNome() As String
    Get
      Return m_nf
    End Get
  End Property

  Public ReadOnly Property FilePercorso() As String
    Get
      Return m_pf
    End Get
  End Property

#End Region

#Region "Stile"
  Public Property Stile() As RelStileImm
    Get
      Return m_sti
    End Get
    Set(ByVal value As RelStileImm)
      m_sti = value
    End Set
  End Property

  Public ReadOnly Property StileProprio() As Boolean
    Get
      Return Not m_sti Is Nothing
    End Get
  End Property
#End Region

#Region "Assegna"

  ''' <summary>
  ''' Sets the format and replaces all three name parts from nomefile.
  ''' </summary>
  Public Sub Assegna(ByVal nomefile As String, ByVal f As RelImgFormato)
    m_ffor = f
    CreaNomi(nomefile)
  End Sub

#End Region

#Region "FileMetodi"
  ''' <summary>
  ''' Joins directory, separator, name and extension. With no name the result is empty even if a
  ''' directory or extension is stored. With no directory, only name and extension are joined; for
  ''' example, parts "img", "logo", ".bmp" give "img", the separator, then "logo.bmp".
  ''' </summary>
  Public Function FileNomeCompleto() As String
    If m_pf <> String.Empty Then
      If m_nf <> String.Empty Then
        If m_ef <> String.Empty Then
          Return m_pf & System.IO.Path.DirectorySeparatorChar & m_nf & m_ef
        Else
          Return m_pf & System.IO.Path.DirectorySeparatorChar & m_nf
        End If
      Else
        Return String.Empty
      End If
    Else
      If m_nf <> String.Empty Then
        If m_ef <> String.Empty Then
          Return m_nf & m_ef
        Else
          Return m_nf
        End If
      Else
        Return String.Empty
      End If
    End If
  End Function

  ''' <summary>
  ''' Tests the joined path; File.Exists resolves a relative path against the current directory and
  ''' returns False for an empty one.
  ''' </summary>
  Public Function FileEsiste() As Boolean
    Return System.IO.File.Exists(Me.FileNomeCompleto)
  End Function

  ''' <summary>
  ''' Copies the image file to nomefile, overwriting any existing file. Any exception, such as a
  ''' missing source, makes the method return False instead of propagating.
  ''' </summary>
  Public Function FileCopia(ByVal nomefile As String) As Boolean
    Try
      IO.File.Copy(FileNomeCompleto, nomefile, True)
      Return True
    Catch
      Return False
    End Try
  End Function
#End Region

#Region "StileMetodi"
  ''' <summary>
  ''' Replaces any existing style with a new default RelStileImm.
  ''' </summary>
  Public Sub StileCrea()
    m_sti = New RelStileImm
  End Sub

  Public Sub StileDistruggi()
    m_sti = Nothing
  End Sub
#End Region

  ''' <summary>
  ''' For "photos" + separator + "logo.jpg" it gives m_pf "photos", m_nf "logo" and m_ef ".jpg".
  ''' GetDirectoryName may return Nothing, which VB string comparison treats like an empty string
  ''' both here and in FileNomeCompleto. The result is False only when all three parts are empty.
  ''' </summary>
  Private Function CreaNomi(ByVal nomefile As String) As Boolean
    m_ef = System.IO.Path.GetExtension(nomefile)
    m_nf = System.IO.Path.GetFileNameWithoutExtension(nomefile)
    m_pf = System.IO.Path.GetDirectoryName(nomefile)

    If m_ef = String.Empty And m_nf = String.Empty And m_pf = String.Empty Then
      Return False
    Else
      Return True
    End If
  End Function

#Region "ElementoRelativo"

  ''' <summary>
  ''' These IRelInlinea members mark the item as an image: both text flags are False, Testo returns
  ''' Nothing, and Immagine returns this instance.
  ''' </summary>
  Private ReadOnly Property UsaTesto() As Boolean Implements IRelInlinea.UsaTesto
    Get
      Return False
    End Get
  End Property

  Private ReadOnly Property Testo() As RelTesto Implements IRelInlinea.Testo
    Get
      Return Nothing
    End Get
  End Property

  Private ReadOnly Property UsaImmagine() As Boolean Implements IRelInlinea.UsaImmagine
    Get
      Return True
    End Get
  End Property

  Private ReadOnly Property Immagine() As RelImmagine Implements IRelInlinea.Immagine
    Get
      Return Me
    End Get
  End Property

  Private ReadOnly Property UsaACapo() As Boolean Implements IRelInlinea.UsaACapo
    Get
      Return False
    End Get
  End Property

#End Region

#Region "ICloneable"
  Private Function ICloneableClone() As Object Implements ICloneable.Clone
    Return Clone()
  End Function

  ''' <summary>
  ''' Format and name parts are copied by MemberwiseClone; the style, if any, is cloned so the
  ''' copy's style is independent.
  ''' </summary>
  Public Function Clone() As RelImmagine
    Dim ris As RelImmagine = DirectCast(MemberwiseClone(), RelImmagine)
    If Not m_sti Is Nothing Then
      ris.m_sti = m_sti.Clone
    End If
    Return ris
  End Function
#End Region

  ''' <summary>
  ''' Equal when the format, the three name parts and the style all match; Object.Equals treats two
  ''' images without a style as equal on that point.
  ''' </summary>
  Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
    If obj Is Nothing Then Return False
    If TypeOf obj IsNot RelImmagine Then Return False

    Dim ar As RelImmagine = DirectCast(obj, RelImmagine)

    If m_ffor <> ar.m_ffor Then Return False
    If m_pf <> ar.m_pf Then Return False
    If m_nf <> ar.m_nf Then Return False
    If m_ef <> ar.m_ef Then Return False
    If Not Object.Equals(m_sti, ar.m_sti) Then Return False

    Return True
  End Function

  Public Shared Operator =(ByVal a As RelImmagine, ByVal b As RelImmagine) As Boolean
    If a Is Nothing Then Return b Is Nothing
    Return a.Equals(b)
  End Operator

  Public Shared Operator <>(ByVal a As RelImmagine, ByVal b As RelImmagine) As Boolean
    Return Not a = b
  End Operator

#Region "XMLConvertibile"

  ''' <summary>
  ''' Writes versione, tipo and usastile, then the format and name parts as attributes, and the
  ''' style as a child element when one is present. The reader checks that the first three come in
  ''' exactly this order.
  ''' </summary>
  Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

    wrt.WriteStartElement("RelImmagine", ns_uri)

    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("tipo", ns_uri, Me.GetType.FullName)

    wrt.WriteAttributeString("usastile", ns_uri, XmlConvert.ToString(Not m_sti Is Nothing))

    wrt.WriteAttributeString("ffor", ns_uri, XmlConvert.ToString(CInt(m_ffor)))
    wrt.WriteAttributeString("pf", ns_uri, m_pf)
    wrt.WriteAttributeString("nf", ns_uri, m_nf)
    wrt.WriteAttributeString("ef", ns_uri, m_ef)

    If Not m_sti Is Nothing Then
      m_sti.ConvertiInXml(wrt, ns_uri)
    End If

    wrt.WriteEndElement()
  End Sub

  ''' <summary>
  ''' Requires versione 1.0, then tipo, then usastile, and takes the remaining attributes by name.
  ''' Without a style the element is skipped and any style held before is dropped. With a style, the
  ''' first child element is read into the existing style or into a new RelStileImm.
  ''' </summary>
  Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

    'Legge l'elemento iniziale
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "RelImmagine" Then Throw New ErrXmlConvNomeElementoException("RelImmagine", rdr.LocalName)

    'Legge il numero di versione
    If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("RelImmagine", "versione")
    If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("RelImmagine", rdr.Value)

    If Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> "tipo" Then Throw New ErrXmlConvAttributoMancanteException("RelImmagine", "tipo")

    If Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> "usastile" Then Throw New ErrXmlConvAttributoMancanteException("RelImmagine", "usastile")
    ' Read before the other attributes because it decides below whether a child element must be
    ' parsed.
    Dim usastile As Boolean = XmlConvert.ToBoolean(rdr.Value)

    'legge tutti gli altri attributi
    While rdr.MoveToNextAttribute()
      Select Case rdr.LocalName
        Case "ffor"
          m_ffor = CType(XmlConvert.ToInt32(rdr.Value), RelImgFormato)
        Case "pf"
          m_pf = rdr.Value
        Case "nf"
          m_nf = rdr.Value
        Case "ef"
          m_ef = rdr.Value
      End Select
    End While

    If Not usastile Then
      'Se non usa uno stile specifico
      'Cancella gli eventuali riferimenti
      m_sti = Nothing
      rdr.Skip()
    Else
      'In posizione nell'elemento corrente
      rdr.MoveToElement()

      'Legge il primo elemento
      Dim dep As Integer = rdr.Depth
      rdr.Read()
      If rdr.Depth > dep Then
        Do
          If rdr.NodeType = XmlNodeType.Element Then
            'Legge gli attributi del nodo corrente
            If m_sti Is Nothing Then
              ' An existing style object is reused and overwritten rather than replaced.
              m_sti = New RelStileImm
            End If
            m_sti.ConvertiDaXml(rdr, ns_uri)
            XmlConv.XmlEsciDaElemento(rdr, dep)
            Exit Do
          End If
          rdr.Read()
        Loop While rdr.Depth > dep
      End If

    End If

  End Sub

  ''' <summary>
  ''' Creates an image with unknown format and fills it from the element at the reader's position.
  ''' </summary>
  Public Shared Function CreaIstanzaDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) As Object
    Dim ris As New RelImmagine
    ris.ConvertiDaXml(rdr, ns_uri)
    Return ris
  End Function
#End Region
End Class
#End Region
