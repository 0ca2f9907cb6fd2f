' Holds the parameter values of one object in six parallel arrays, one per value kind: integer,
' double, string, boolean, color stored as an ARGB integer, and the integer behind
' ParIndiceStringa. The indexed properties read and write single slots. Copia, DimensioneMin and
' Svuota copy, grow or empty the slots kind by kind, so after use the arrays may have different
' lengths. Clone and Equals work through all six arrays in a fixed order. ConvertiInXml writes a
' PrmParValori element whose count attributes are followed by six child elements carrying v0, v1…
' attributes, and ConvertiDaXml reads that layout back strictly in the same order, also accepting
' version "1.0", which lacks the last kind.
Imports System.Xml

Public NotInheritable Class PrmParValori
   Implements Icloneable
   Implements IXmlConvertibile

   ' dati delle info di un oggetto grafico
   Private m_parinteger() As Integer
   Private m_pardouble() As Double
   Private m_parstring() As String
   Private m_parboolean() As Boolean
   ''' <summary>
   ''' Colors are kept as ARGB integers, so Equals and the XML code treat them like plain integers;
   ''' ParColor converts on every access.
   ''' </summary>
   Private m_parcolor() As Integer
   Private m_parindst() As Integer

   '----------------------------------------------------------------------------
   Friend Sub New(ByVal npar As Integer)
      ' Every kind starts with npar slots, so the same index is valid for all six arrays until
      ' DimensioneMin or Svuota changes one of them; npar = 0 yields empty arrays, not Nothing.
      ReDim m_parinteger(0 To (npar - 1))
      ReDim m_pardouble(0 To (npar - 1))
      ReDim m_parstring(0 To (npar - 1))
      ReDim m_parboolean(0 To (npar - 1))
      ReDim m_parcolor(0 To (npar - 1))
      ReDim m_parindst(0 To (npar - 1))
   End Sub

   '----------------------------------------------------------------------------
   Default Public Property ParInteger(ByVal i As Integer) As Integer
      Get
         ' Default property, so instance(i) reads or writes the integer slot; an index outside the
         ' array throws IndexOutOfRangeException, as in every accessor below.
         Return m_parinteger(i)
      End Get
      Set(ByVal Value As Integer)
         m_parinteger(i) = Value
      End Set
   End Property

   '----------------------------------------------------------------------------
   Public Property ParDouble(ByVal i As Integer) As Double
      Get
         Return m_pardouble(i)
      End Get
      Set(ByVal Value As Double)
         m_pardouble(i) = Value
      End Set
   End Property

   '----------------------------------------------------------------------------
   Public Property ParString(ByVal i As Integer) As String
      Get
         Return m_parstring(i)
      End Get
      Set(ByVal Value As String)
         m_parstring(i) = Value
      End Set
   End Property

   '----------------------------------------------------------------------------
   Public Property ParBoolean(ByVal i As Integer) As Boolean
      Get
         Return m_parboolean(i)
      End Get
      Set(ByVal Value As Boolean)
         m_parboolean(i) = Value
      End Set
   End Property

   '----------------------------------------------------------------------------
   Public Property ParColor(ByVal i As Integer) As System.Drawing.Color
      Get
         ' FromArgb rebuilds the Color from the stored integer only, so a known color set here
         ' comes back with the same ARGB value but without its known-color name.
         Return Drawing.Color.FromArgb(m_parcolor(i))
      End Get
      Set(ByVal Value As System.Drawing.Color)
         m_parcolor(i) = Value.ToArgb()
      End Set
   End Property

   '----------------------------------------------------------------------------
   Public Property ParIndiceStringa(ByVal i As Integer) As Integer
      Get
         Return m_parindst(i)
      End Get
      Set(ByVal Value As Integer)
         m_parindst(i) = Value
      End Set
   End Property

   '--------------------------------------------------------------------------------
   Friend Sub Copia(ByVal tip As PrmParametro.TipoParametro, ByVal ind As Integer, ByVal val As PrmParValori)
      ' Copies only slot ind of the selected kind from val; both instances must already have that
      ' index for that kind, and the other five arrays are left untouched. A type value not listed
      ' does nothing.
      Select Case tip
         Case PrmParametro.TipoParametro.ValInteger : Me.m_parinteger(ind) = val.m_parinteger(ind)
         Case PrmParametro.TipoParametro.ValDouble : Me.m_pardouble(ind) = val.m_pardouble(ind)
         Case PrmParametro.TipoParametro.ValString : Me.m_parstring(ind) = val.m_parstring(ind)
         Case PrmParametro.TipoParametro.ValBoolean : Me.m_parboolean(ind) = val.m_parboolean(ind)
         Case PrmParametro.TipoParametro.ValRGBColor : Me.m_parcolor(ind) = val.m_parcolor(ind)
         Case PrmParametro.TipoParametro.ValIndiceStringa : Me.m_parindst(ind) = val.m_parindst(ind)
      End Select
   End Sub

   '--------------------------------------------------------------------------------
   Friend Sub DimensioneMin(ByVal tip As PrmParametro.TipoParametro, ByVal ind As Integer)
      ' Grows one array just enough to hold index ind, keeping existing values; it never shrinks.
      ' Example: integer array of length 3 and ind = 5 gives length 6, with slots 3 to 5 set to 0
      ' (Nothing for strings, False for booleans). With length 6 and ind = 5 nothing happens.
      Select Case tip
         Case PrmParametro.TipoParametro.ValInteger : If (Me.m_parinteger.Length <= ind) Then ReDim Preserve Me.m_parinteger(0 To ind)
         Case PrmParametro.TipoParametro.ValDouble : If (Me.m_pardouble.Length <= ind) Then ReDim Preserve Me.m_pardouble(0 To ind)
         Case PrmParametro.TipoParametro.ValString : If (Me.m_parstring.Length <= ind) Then ReDim Preserve Me.m_parstring(0 To ind)
         Case PrmParametro.TipoParametro.ValBoolean : If (Me.m_parboolean.Length <= ind) Then ReDim Preserve Me.m_parboolean(0 To ind)
         Case PrmParametro.TipoParametro.ValRGBColor : If (Me.m_parcolor.Length <= ind) Then ReDim Preserve Me.m_parcolor(0 To ind)
         Case PrmParametro.TipoParametro.ValIndiceStringa : If (Me.m_parindst.Length <= ind) Then ReDim Preserve Me.m_parindst(0 To ind)
      End Select
   End Sub

   '--------------------------------------------------------------------------------
   Friend Sub Svuota()
      ' Bounds 0 To -1 give zero-length arrays rather than Nothing, so the Length-based loops in
      ' Clone, Equals and the XML methods keep working on an emptied instance.
      ReDim Me.m_parinteger(0 To -1)
      ReDim Me.m_pardouble(0 To -1)
      ReDim Me.m_parstring(0 To -1)
      ReDim Me.m_parboolean(0 To -1)
      ReDim Me.m_parcolor(0 To -1)
      ReDim Me.m_parindst(0 To -1)
   End Sub

   '---------------------------------------------------------------
   Private Function Clone1() As Object Implements ICloneable.Clone
      ' Explicit ICloneable implementation, forwarding to the typed Clone so both return the same
      ' deep copy.
      Return Clone()
   End Function

   '---------------------------------------------------------------
   Friend Function Clone() As PrmParValori
      ' MemberwiseClone alone would leave the copy sharing the six arrays with the original, so
      ' each array is reallocated below and filled element by element; afterwards writing a slot
      ' in one instance does not affect the other.
      Dim copia As PrmParValori = Me.MemberwiseClone()

      ReDim copia.m_parinteger(0 To (Me.m_parinteger.Length - 1))
      For i As Integer = 0 To (Me.m_parinteger.Length - 1)
         copia.m_parinteger(i) = Me.m_parinteger(i)
      Next

      ReDim copia.m_pardouble(0 To (Me.m_pardouble.Length - 1))
      For i As Integer = 0 To (Me.m_pardouble.Length - 1)
         copia.m_pardouble(i) = Me.m_pardouble(i)
      Next

      ReDim copia.m_parstring(0 To (Me.m_parstring.Length - 1))
      For i As Integer = 0 To (Me.m_parstring.Length - 1)
         ' Copying string references is enough because strings are immutable.
         copia.m_parstring(i) = Me.m_parstring(i)
      Next

      ReDim copia.m_parboolean(0 To (Me.m_parboolean.Length - 1))
      For i As Integer = 0 To (Me.m_parboolean.Length - 1)
         copia.m_parboolean(i) = Me.m_parboolean(i)
      Next

      ReDim copia.m_parcolor(0 To (Me.m_parcolor.Length - 1))
      For i As Integer = 0 To (Me.m_parcolor.Length - 1)
         copia.m_parcolor(i) = Me.m_parcolor(i)
      Next

      ReDim copia.m_parindst(0 To (Me.m_parindst.Length - 1))
      For i As Integer = 0 To (Me.m_parindst.Length - 1)
         copia.m_parindst(i) = Me.m_parindst(i)
      Next

      Return copia
   End Function

   '--------------------------------------------------------------------------------
   ' metodo che verifica se due oggetti sono uguali
   Public Overrides Function Equals(ByVal obj As Object) As Boolean
      ' verifica di tipo nullo e uguaglianza di puntatori
      If (MyBase.Equals(obj)) Then Return True
      ' Reached only when obj is not this same instance; MyBase.Equals has already returned True
      ' for that case.
      If (obj Is Nothing) Then Return False

      ' verifica che l'oggetto sia del tipo voluto
      If (obj.GetType IsNot Me.GetType()) Then Return False

      ' cast e verifica
      Dim valori As PrmParValori = obj

      ' Each kind compares its length before its elements, so two instances whose values agree but
      ' where one has extra trailing default slots from DimensioneMin are not equal.
      If (Me.m_parinteger.Length <> valori.m_parinteger.Length) Then Return False
      For i As Integer = 0 To (Me.m_parinteger.Length - 1)
         If (Me.m_parinteger(i) <> valori.m_parinteger(i)) Then Return False
      Next
      If (Me.m_pardouble.Length <> valori.m_pardouble.Length) Then Return False
      For i As Integer = 0 To (Me.m_pardouble.Length - 1)
         If (Me.m_pardouble(i) <> valori.m_pardouble(i)) Then Return False
      Next
      If (Me.m_parstring.Length <> valori.m_parstring.Length) Then Return False
      For i As Integer = 0 To (Me.m_parstring.Length - 1)
         ' VB's string <> treats Nothing and "" as equal, so a slot never set and a slot set to ""
         ' compare as equal here.
         If (Me.m_parstring(i) <> valori.m_parstring(i)) Then Return False
      Next
      If (Me.m_parboolean.Length <> valori.m_parboolean.Length) Then Return False
      For i As Integer = 0 To (Me.m_parboolean.Length - 1)
         If (Me.m_parboolean(i) <> valori.m_parboolean(i)) Then Return False
      Next
      If (Me.m_parcolor.Length <> valori.m_parcolor.Length) Then Return False
      For i As Integer = 0 To (Me.m_parcolor.Length - 1)
         If (Me.m_parcolor(i) <> valori.m_parcolor(i)) Then Return False
      Next
      If (Me.m_parindst.Length <> valori.m_parindst.Length) Then Return False
      For i As Integer = 0 To (Me.m_parindst.Length - 1)
         If (Me.m_parindst(i) <> valori.m_parindst(i)) Then Return False
      Next
      Return True
   End Function

   '----------------------------------------------------------------------------
   Friend Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)
      ' Always writes version "2.0" and the six count attributes in this fixed order, because
      ' ConvertiDaXml reads attributes by position and checks each name.
      wrt.WriteStartElement("PrmParValori", ns_uri)                                  ' <PrmParValori>
      wrt.WriteAttributeString("versione", ns_uri, "2.0")                        ' versione=
      wrt.WriteAttributeString("ninteger", ns_uri, XmlConvert.ToString(Me.m_parinteger.Length))
      wrt.WriteAttributeString("ndouble", ns_uri, XmlConvert.ToString(Me.m_pardouble.Length))
      wrt.WriteAttributeString("nstring", ns_uri, XmlConvert.ToString(Me.m_parstring.Length))
      wrt.WriteAttributeString("nboolean", ns_uri, XmlConvert.ToString(Me.m_parboolean.Length))
      wrt.WriteAttributeString("ncolor", ns_uri, XmlConvert.ToString(Me.m_parcolor.Length))
      wrt.WriteAttributeString("nindst", ns_uri, XmlConvert.ToString(Me.m_parindst.Length))

      ' Child element names use the AppParValori_ prefix while the parent uses PrmParValori, and
      ' the reader checks exactly these names. An empty array still produces its child element,
      ' with no attributes.
      wrt.WriteStartElement("AppParValori_parinteger", ns_uri)                        ' <AppParValori_parinteger>
      For i As Integer = 0 To (Me.m_parinteger.Length - 1)
         ' XmlConvert gives culture-independent text, so for example 1.5 is written as "1.5"
         ' whatever the current locale.
         wrt.WriteAttributeString(String.Format("v{0}", i), ns_uri, XmlConvert.ToString(Me.m_parinteger(i)))   ' v0=
      Next
      wrt.WriteEndElement()                                                           ' </AppParValori_parinteger>

      wrt.WriteStartElement("AppParValori_pardouble", ns_uri)                         ' <AppParValori_pardouble>
      For i As Integer = 0 To (Me.m_pardouble.Length - 1)
         wrt.WriteAttributeString(String.Format("v{0}", i), ns_uri, XmlConvert.ToString(Me.m_pardouble(i)))   ' v0=
      Next
      wrt.WriteEndElement()                                                           ' </AppParValori_pardouble>

      wrt.WriteStartElement("AppParValori_parstring", ns_uri)                         ' <AppParValori_parstring>
      For i As Integer = 0 To (Me.m_parstring.Length - 1)
         wrt.WriteAttributeString(String.Format("v{0}", i), ns_uri, Me.m_parstring(i))   ' v0=
      Next
      wrt.WriteEndElement()                                                           ' </AppParValori_parstring>

      wrt.WriteStartElement("AppParValori_parboolean", ns_uri)                        ' <AppParValori_parboolean>
      For i As Integer = 0 To (Me.m_parboolean.Length - 1)
         wrt.WriteAttributeString(String.Format("v{0}", i), ns_uri, XmlConvert.ToString(Me.m_parboolean(i)))   ' v0=
      Next
      wrt.WriteEndElement()                                                           ' </AppParValori_parboolean>

      wrt.WriteStartElement("AppParValori_parcolor", ns_uri)                          ' <AppParValori_parcolor>
      For i As Integer = 0 To (Me.m_parcolor.Length - 1)
         ' The color is written as its signed ARGB integer, so an opaque color, whose alpha byte
         ' is 255, appears as a negative number.
         wrt.WriteAttributeString(String.Format("v{0}", i), ns_uri, XmlConvert.ToString(Me.m_parcolor(i)))   ' v0=
      Next
      wrt.WriteEndElement()                                                           ' </AppParValori_parcolor>

      wrt.WriteStartElement("AppParValori_parindst", ns_uri)                          ' <AppParValori_parindst>
      For i As Integer = 0 To (Me.m_parindst.Length - 1)
         wrt.WriteAttributeString(String.Format("v{0}", i), ns_uri, XmlConvert.ToString(Me.m_parindst(i)))   ' v0=
      Next
      wrt.WriteEndElement()                                                           ' </AppParValori_parindst>

      wrt.WriteEndElement()                                                         ' </PrmParValori>
   End Sub
   ''' <summary>
   ''' Explicit IXmlConvertibile implementation, forwarding to the Friend method.
   ''' </summary>
   Private Sub ConvertiInXml1(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      ConvertiInXml(wrt, ns_uri)
   End Sub
   '----------------------------------------------------------------------------
   Friend Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)
      Dim i As Integer
      Dim prof As Integer
      Dim attr_versione As Double

      ' The reader must already be positioned on the PrmParValori start element, and versione must
      ' be its first attribute.
      If (rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "PrmParValori") Then Throw New ErrXmlConvNomeElementoException("PrmParValori", rdr.LocalName)
      If (Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("PrmParValori", "versione")
      ' The version is checked as text before conversion, so only the exact strings "1.0" and
      ' "2.0" are accepted; "2" is rejected.
      If (rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0") Then Throw New ErrXmlConvVersioneException("PrmParValori", rdr.Value)

      ' Converted to a number so later steps can test >= 2.0 to decide whether the parindst data
      ' is expected.
      attr_versione = XmlConvert.ToDouble(rdr.Value)

      ' Each count attribute must follow the previous one in exactly the written order; a missing
      ' or reordered attribute throws with that attribute's name.
      If (Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> "ninteger") Then Throw New ErrXmlConvAttributoMancanteException("PrmParValori", "ninteger")
      Dim ninteger As Integer = XmlConvert.ToInt32(rdr.Value)
      ' Each array is replaced as soon as its count is read, so if a later step throws, the
      ' instance keeps the new arrays, only partly filled, and the old values are lost.
      ReDim m_parinteger(0 To (ninteger - 1))

      If (Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> "ndouble") Then Throw New ErrXmlConvAttributoMancanteException("PrmParValori", "ndouble")
      Dim ndouble As Integer = XmlConvert.ToInt32(rdr.Value)
      ReDim m_pardouble(0 To (ndouble - 1))

      If (Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> "nstring") Then Throw New ErrXmlConvAttributoMancanteException("PrmParValori", "nstring")
      Dim nstring As Integer = XmlConvert.ToInt32(rdr.Value)
      ReDim m_parstring(0 To (nstring - 1))

      If (Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> "nboolean") Then Throw New ErrXmlConvAttributoMancanteException("PrmParValori", "nboolean")
      Dim nboolean As Integer = XmlConvert.ToInt32(rdr.Value)
      ReDim m_parboolean(0 To (nboolean - 1))

      If (Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> "ncolor") Then Throw New ErrXmlConvAttributoMancanteException("PrmParValori", "ncolor")
      Dim ncolor As Integer = XmlConvert.ToInt32(rdr.Value)
      ReDim m_parcolor(0 To (ncolor - 1))

      Dim nindst As Integer
      ' Version "1.0" data carries no nindst attribute; its count becomes 0, which gives an empty
      ' array through the 0 To -1 bounds below.
      If (attr_versione >= 2.0) Then
         If (Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> "nindst") Then Throw New ErrXmlConvAttributoMancanteException("PrmParValori", "nindst")
         nindst = XmlConvert.ToInt32(rdr.Value)
      Else
         nindst = 0
      End If
      ReDim m_parindst(0 To (nindst - 1))

      ' Returns from the attributes to the element node so that Depth and Read below work from the
      ' element itself.
      rdr.MoveToElement()

      ' prof is the depth of PrmParValori; after Read, any depth <= prof means the element has
      ' ended (an end tag, or nothing follows a self-closing element), and the method returns with
      ' the arrays at their defaults. Example: parent at depth 1, children at depth 2, its end tag
      ' at depth 1, so reaching that tag exits.
      prof = rdr.Depth
      rdr.Read()
      ' These early exits return without calling XmlEsciDaElemento, leaving the reader on
      ' whichever node ended the element.
      If (rdr.Depth <= prof) Then Exit Sub
      ' Skips whitespace, comments and other non-element nodes between children.
      Do While (rdr.NodeType <> XmlNodeType.Element)
         rdr.Read()
         If (rdr.Depth <= prof) Then Exit Sub
      Loop

      ' Children must appear in the written order; any other element name here throws rather than
      ' being skipped.
      If (rdr.LocalName <> "AppParValori_parinteger") Then Throw New ErrXmlConvNomeElementoException("AppParValori_parinteger", rdr.LocalName)
      For i = 0 To (Me.m_parinteger.Length - 1)
         ' Attributes must be v0, v1… in sequence, and their number comes from the parent's count
         ' attribute. Fewer attributes or a wrong name throws; extra attributes after the last
         ' expected one are ignored.
         If (Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> String.Format("v{0}", i)) Then Throw New ErrXmlConvAttributoMancanteException("AppParValori_parinteger", String.Format("v{0}", i))
         Me.m_parinteger(i) = XmlConvert.ToInt32(rdr.Value)
      Next
      rdr.MoveToElement()                                    ' torno a elemento

      ' The same skip-to-next-child pattern repeats for every following child, each with the same
      ' early exit when the parent ends.
      rdr.Read()
      If (rdr.Depth <= prof) Then Exit Sub
      Do While (rdr.NodeType <> XmlNodeType.Element)
         rdr.Read()
         If (rdr.Depth <= prof) Then Exit Sub
      Loop

      If (rdr.LocalName <> "AppParValori_pardouble") Then Throw New ErrXmlConvNomeElementoException("AppParValori_pardouble", rdr.LocalName)
      For i = 0 To (Me.m_pardouble.Length - 1)
         If (Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> String.Format("v{0}", i)) Then Throw New ErrXmlConvAttributoMancanteException("AppParValori_pardouble", String.Format("v{0}", i))
         Me.m_pardouble(i) = XmlConvert.ToDouble(rdr.Value)
      Next
      rdr.MoveToElement()                                    ' torno a elemento

      rdr.Read()
      If (rdr.Depth <= prof) Then Exit Sub
      Do While (rdr.NodeType <> XmlNodeType.Element)
         rdr.Read()
         If (rdr.Depth <= prof) Then Exit Sub
      Loop

      If (rdr.LocalName <> "AppParValori_parstring") Then Throw New ErrXmlConvNomeElementoException("AppParValori_parstring", rdr.LocalName)
      For i = 0 To (Me.m_parstring.Length - 1)
         If (Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> String.Format("v{0}", i)) Then Throw New ErrXmlConvAttributoMancanteException("AppParValori_parstring", String.Format("v{0}", i))
         ' Strings are taken exactly as read, with no conversion.
         Me.m_parstring(i) = rdr.Value
      Next
      rdr.MoveToElement()                                    ' torno a elemento

      rdr.Read()
      If (rdr.Depth <= prof) Then Exit Sub
      Do While (rdr.NodeType <> XmlNodeType.Element)
         rdr.Read()
         If (rdr.Depth <= prof) Then Exit Sub
      Loop

      If (rdr.LocalName <> "AppParValori_parboolean") Then Throw New ErrXmlConvNomeElementoException("AppParValori_parboolean", rdr.LocalName)
      For i = 0 To (Me.m_parboolean.Length - 1)
         If (Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> String.Format("v{0}", i)) Then Throw New ErrXmlConvAttributoMancanteException("AppParValori_parboolean", String.Format("v{0}", i))
         ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0"; other text throws
         ' FormatException.
         Me.m_parboolean(i) = XmlConvert.ToBoolean(rdr.Value)
      Next
      rdr.MoveToElement()                                    ' torno a elemento

      rdr.Read()
      If (rdr.Depth <= prof) Then Exit Sub
      Do While (rdr.NodeType <> XmlNodeType.Element)
         rdr.Read()
         If (rdr.Depth <= prof) Then Exit Sub
      Loop

      If (rdr.LocalName <> "AppParValori_parcolor") Then Throw New ErrXmlConvNomeElementoException("AppParValori_parcolor", rdr.LocalName)
      For i = 0 To (Me.m_parcolor.Length - 1)
         If (Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> String.Format("v{0}", i)) Then Throw New ErrXmlConvAttributoMancanteException("AppParValori_parcolor", String.Format("v{0}", i))
         ' Read back as a signed integer, matching how ConvertiInXml wrote the ARGB value.
         Me.m_parcolor(i) = XmlConvert.ToInt32(rdr.Value)
      Next
      rdr.MoveToElement()                                    ' torno a elemento

      ' Only version 2.0 has the parindst child; for 1.0 the array stays empty and the reader goes
      ' straight to leaving the element.
      If (attr_versione >= 2.0) Then
         rdr.Read()
         If (rdr.Depth <= prof) Then Exit Sub
         Do While (rdr.NodeType <> XmlNodeType.Element)
            rdr.Read()
            If (rdr.Depth <= prof) Then Exit Sub
         Loop

         If (rdr.LocalName <> "AppParValori_parindst") Then Throw New ErrXmlConvNomeElementoException("AppParValori_parindst", rdr.LocalName)
         For i = 0 To (Me.m_parindst.Length - 1)
            If (Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> String.Format("v{0}", i)) Then Throw New ErrXmlConvAttributoMancanteException("AppParValori_parindst", String.Format("v{0}", i))
            Me.m_parindst(i) = XmlConvert.ToInt32(rdr.Value)
         Next
         rdr.MoveToElement()                                    ' torno a elemento
      End If

      ' Called only on the path that read every expected child, with the depth recorded at the
      ' element's start.
      XmlConv.XmlEsciDaElemento(rdr, prof)                             ' esce di livello
   End Sub
   ''' <summary>
   ''' Explicit IXmlConvertibile implementation, forwarding to the Friend method.
   ''' </summary>
   Private Sub ConvertiDaXml1(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      ConvertiDaXml(rdr, ns_uri)
   End Sub

End Class
