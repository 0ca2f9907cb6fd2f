' Defines typed program parameters whose current values live in a shared PrmParValori store,
' reached through the parameter's index. Each object keeps its own description, default, optional
' PrmConvalida validator and, for numbers, a unit dimension and convention. Public reads and
' writes go through the base class's ValoreParametro, which validates first and then calls the
' subclass's Valore to convert the value and put it in the store slot for that type. XML
' conversion is split in two: the base class handles the PrmParametro element, its attributes and
' the validator subtree, and each subclass writes or reads one nested element with its default and
' units. Cloning and equality follow the same split, and neither one looks at the values held in
' the store.
Imports System.Xml
Imports System.Drawing
Imports System.Reflection

''' <summary>
''' Classe base astratta per implementa i gruppi di parametri.
''' </summary>
Public MustInherit Class PrmParametro
   Implements ICloneable
   Implements IXmlConvertibile

#Region " Costanti "

   ''' <summary>
   ''' Tipologie di valori di parametro.
   ''' </summary>
   Public Enum TipoParametro As Int32
      ''' <summary>
      ''' Each member selects the one-letter prefix used by Id (I, D, S, B, C, R) and the type word
      ''' used by IdEstesa.
      ''' </summary>
      ValInteger
      ValDouble
      ValString
      ValBoolean
      ValRGBColor
      ValIndiceStringa
   End Enum

#End Region

#Region " Variabili membro "

   ''' <summary>
   ''' The store is held by reference and never copied here, so clones made through MemberwiseClone
   ''' keep pointing at the same store and see each other's writes.
   ''' </summary>
   Private m_val As PrmParValori ' Riferimento ai valori
   Private m_des As String       ' Descrizione del parametro
   ''' <summary>
   ''' Together with the subclass's store slot, this index is the only thing that locates the value,
   ''' so two parameters of the same type with the same index read and write one shared value.
   ''' </summary>
   Private m_ind As Int32        ' Indice del parametro nel gruppo
   ''' <summary>
   ''' Nothing means ValoreParametro stores values without any check.
   ''' </summary>
   Private m_con As PrmConvalida ' Convalida del parametro

#End Region

#Region " Costruttori "

   ''' <summary>
   ''' Chains to the full constructor with no validator.
   ''' </summary>
   Friend Sub New(ByVal val As PrmParValori, ByVal ind As Int32, ByVal des As String)
      Me.New(val, ind, des, Nothing)
   End Sub

   '''<summary>
   ''' Inizializza l'indice, descrizione e convalida di un parametro.
   '''</summary>
   Friend Sub New(ByVal val As PrmParValori, ByVal ind As Int32, ByVal des As String, ByVal con As PrmConvalida)
      ' Only references are kept; the store and the validator are not copied.
      m_val = val
      m_des = des
      m_ind = ind
      m_con = con
   End Sub

#End Region

#Region " Properties "

   '''<summary>
   ''' Riferimento ai valori aggregati.
   '''</summary>
   Protected Friend Property Valori() As PrmParValori
      Set(ByVal value As PrmParValori)
         ' Replacing the store sends every later read, write and default check to the new store,
         ' still at the same index.
         m_val = value
      End Set
      Get
         Valori = m_val
      End Get
   End Property

   '''<summary>
   ''' Convalida del parametro.
   '''</summary>
   Public Property Convalida() As PrmConvalida
      Set(ByVal value As PrmConvalida)
         ' Only later writes through ValoreParametro are checked against the new validator; a
         ' value already in the store is not checked again.
         m_con = value
      End Set
      Get
         Convalida = m_con
      End Get
   End Property

   '''<summary>
   ''' Identificativo del parametro. Viene usato per generare la chiave da
   ''' inserire nel file di properties.
   '''</summary>
   Public ReadOnly Property Id() As String
      Get
         ' The key is the type letter followed by the index, so a Double parameter with index 3
         ' gives "D3". Parameters of different types can therefore share an index and still have
         ' distinct keys.
         Select Case Me.Tipo
            Case TipoParametro.ValInteger : Return String.Format("I{0}", m_ind)
            Case TipoParametro.ValDouble : Return String.Format("D{0}", m_ind)
            Case TipoParametro.ValString : Return String.Format("S{0}", m_ind)
            Case TipoParametro.ValBoolean : Return String.Format("B{0}", m_ind)
            Case TipoParametro.ValRGBColor : Return String.Format("C{0}", m_ind)
            Case TipoParametro.ValIndiceStringa : Return String.Format("R{0}", m_ind)
            Case Else : Return "X"
         End Select
      End Get
   End Property

   '''<summary>
   ''' Identificativo esteso di un parametro.
   '''</summary>
   Public ReadOnly Property IdEstesa() As String
      Get
         ' Same selection as Id but with a readable label, so the Double parameter with index 3
         ' gives "Parametro Double 3".
         Select Case Me.Tipo
            Case TipoParametro.ValInteger : Return String.Format("Parametro Integer {0}", m_ind)
            Case TipoParametro.ValDouble : Return String.Format("Parametro Double {0}", m_ind)
            Case TipoParametro.ValString : Return String.Format("Parametro String {0}", m_ind)
            Case TipoParametro.ValBoolean : Return String.Format("Parametro Boolean {0}", m_ind)
            Case TipoParametro.ValRGBColor : Return String.Format("Parametro Color {0}", m_ind)
            Case TipoParametro.ValIndiceStringa : Return String.Format("Parametro Indice Stringa {0}", m_ind)
            Case Else : Return "X"
         End Select
      End Get
   End Property

   '''<summary>
   ''' Descrizione del parametro (testo).
   '''</summary>
   Public ReadOnly Property Descrizione() As String
      Get
         Descrizione = m_des
      End Get
   End Property

   '''<summary>
   ''' Indice del parametro.
   '''</summary>
   Friend ReadOnly Property Indice() As Int32
      Get
         Indice = m_ind
      End Get
   End Property

   '''<summary>
   ''' Valore corrente del parametro.
   '''</summary>
   Public Property ValoreParametro() As Object
      Set(ByVal value As Object)
         ' Validation runs only on this public path; Valore, ReimpostaValore and the store itself
         ' are not checked.
         If Not m_con Is Nothing Then
            Dim msg_err As String = String.Empty
            ' msg_err starts empty and is handed to the validator, and its content after the call
            ' becomes the exception message. When the validator refuses, the throw comes before
            ' Me.Valore, so the store keeps its old value.
            If Not m_con.Convalida(value, msg_err) Then
               Throw New ErrDatoInadattoException(msg_err)
            End If
         End If
         ' The subclass converts the object to its own type here, so a conversion failure can
         ' still throw after validation has passed.
         Me.Valore = value
      End Set
      Get
         ' Reading returns whatever the store holds, even a value that was written without
         ' validation.
         ValoreParametro = Me.Valore
      End Get
   End Property

   '''<summary>
   ''' Reimposta il valore predefinito del parametro.
   '''</summary>
   Public MustOverride Sub ReimpostaValore()

   '''<summary>
   ''' Testo che descrive il valore predefinito.
   '''</summary>
   Public MustOverride ReadOnly Property DescrizioneDefault() As String

   '''<summary>
   ''' Tipologia del parametro.
   '''</summary>
   Public MustOverride ReadOnly Property Tipo() As TipoParametro

   '''<summary>
   ''' Valore corrente.
   '''</summary>
   Protected MustOverride Property Valore() As Object

   '''<summary>
   ''' Determina se il valore corrente è quello predefinito.
   '''</summary>
   Friend MustOverride ReadOnly Property ValoreDefault() As Boolean

#End Region

#Region " Metodi "

   '''<summary>
   ''' Converte ui parametro in formato Xml.
   '''</summary>
   Friend Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) _
                                                           Implements IXmlConvertibile.ConvertiInXml

      ' Writes one PrmParametro element containing, in order, the optional validator subtree and
      ' then the subclass's own element. ConvertiDaXml expects this same layout.
      wrt.WriteStartElement("PrmParametro", ns_uri)

      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      ' Records the runtime class name, for example "PrmParBoolean". ConvertiDaXml skips this
      ' attribute, so the object being read must already be of the matching subclass.
      wrt.WriteAttributeString("tipo", ns_uri, Me.GetType.Name)
      wrt.WriteAttributeString("descrizione", ns_uri, m_des)
      wrt.WriteAttributeString("indice", ns_uri, XmlConvert.ToString(m_ind))
      ' The flag tells the reader whether a validator element comes before the subclass element.
      wrt.WriteAttributeString("convalida", ns_uri, XmlConvert.ToString(Not m_con Is Nothing))

      ' [Note]
      ' Non salva m_val

      If Not m_con Is Nothing Then
         ' The validator must come before the subclass element because the reader takes the first
         ' child element as the validator whenever the flag is true.
         m_con.ConvertiInXml(wrt, ns_uri)
      End If

      ' The subclass writes its element nested inside PrmParametro, before the closing tag below.
      ConvertiDerivataInXml(wrt, ns_uri)

      wrt.WriteEndElement()

   End Sub

   '''<summary>
   ''' Completa la conversione in Xml.
   '''</summary>
   Protected MustOverride Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)

   '''<summary>
   ''' Converte un parametro da formato Xml.
   '''</summary>
   Friend Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) _
                                                         Implements IXmlConvertibile.ConvertiDaXml


      ' The flag defaults to False, so a missing convalida attribute is read as "no validator".
      Dim fglCon As Boolean = False
      Dim tipCon As String

      ' The reader must already be on the PrmParametro start element; this method does not search
      ' for it.
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "PrmParametro" Then
         Throw New ErrXmlConvNomeElementoException("PrmParametro", rdr.LocalName)
      End If

      ' versione has to be the first attribute, which matches the order used by ConvertiInXml. An
      ' element that carries versione in a later position is rejected.
      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
         Throw New ErrXmlConvAttributoMancanteException("PrmParametro", "versione")
      End If

      If rdr.Value <> "1.0" Then
         Throw New ErrXmlConvVersioneException("PrmParametro", rdr.Value)
      End If

      ' The other attributes may come in any order. Names that are not listed, such as tipo, are
      ' ignored, and any missing attribute leaves its field with its current value.
      Do While rdr.MoveToNextAttribute

         Select Case rdr.LocalName
            Case "indice" : m_ind = XmlConvert.ToInt32(rdr.Value)
            Case "descrizione" : m_des = rdr.Value
            Case "convalida" : fglCon = XmlConvert.ToBoolean(rdr.Value)
         End Select

      Loop

      ' Moves back from the attributes to the element so that Depth and Read work relative to
      ' PrmParametro.
      rdr.MoveToElement()

      ' Despite its name, this is the depth of the PrmParametro element itself; any node inside it
      ' is deeper.
      Dim ProfonditaPrimoNodoFiglio As Int32 = rdr.Depth
      rdr.Read()
      ' An empty element or one without children ends the read here. m_con and the subclass fields
      ' keep their current values, even when convalida was false.
      If rdr.Depth <= ProfonditaPrimoNodoFiglio Then Return

      If fglCon Then

         ' Viene cercato il nodo "PrmConvalida*"

         Do While rdr.NodeType <> XmlNodeType.Element
            ' Skips whitespace, comments and text until the first child element. Leaving the
            ' subtree ends the read.
            rdr.Read()
            If rdr.Depth <= ProfonditaPrimoNodoFiglio Then Return
         Loop
         ' The validator's class name comes from that child element's own tipo attribute in
         ' ns_uri.
         tipCon = rdr.GetAttribute("tipo", ns_uri)
         ' Type.GetType with a name that is not assembly-qualified searches only the calling
         ' assembly and the core library, and returns Nothing when the name does not match.
         Dim cnt As Type = Type.GetType("MideVan." & tipCon)
         Dim tmpTypes() As Type = Type.EmptyTypes
         ' Only a parameterless non-public instance constructor matches these flags; a public
         ' parameterless constructor is not found. It is then invoked with no arguments.
         Dim cnt0 As ConstructorInfo = cnt.GetConstructor(BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, tmpTypes, Nothing)
         Dim parValues() As Object = Nothing
         m_con = CType(cnt0.Invoke(parValues), PrmConvalida)
         ' The new validator reads its own subtree, and the loop below continues from wherever it
         ' leaves the cursor.
         m_con.ConvertiDaXml(rdr, ns_uri)

      Else

         ' With the flag false, any validator from an earlier state is dropped.
         m_con = Nothing
      End If

      ' Specializzazione...

      ' Il sottoalbero PrmConvalida* viene già stato disceso (se ce n'è).
      ' Il cursore si trova su un nodo figlio oppure ... (EOF) ...

      Do While rdr.NodeType <> XmlNodeType.Element

         ' ... per evitare la presenza di commenti o testo, viene cercato
         '     esplicitamente il nodo successivo al nodo PrmConvalida che
         '     deve essere di tipo PrmPar*.

         rdr.Read()
         ' When no further element lies inside PrmParametro, the subclass part is skipped and its
         ' fields keep their current values.
         If rdr.Depth <= ProfonditaPrimoNodoFiglio Then Return

      Loop

      ' The subclass checks its own element name, so XML written for another subclass throws
      ' ErrXmlConvNomeElementoException here. The same error occurs if a validator element is
      ' present while the flag says false.
      ConvertiDerivataDaXml(rdr, ns_uri)

      ' Passes the recorded PrmParametro depth so that the helper can work from this element's
      ' level once the subclass has read its part.
      XmlConv.XmlEsciDaElemento(rdr, ProfonditaPrimoNodoFiglio)

   End Sub

   '''<summary>
   ''' Completa la conversione da Xml (specializzazione della classe).
   '''</summary>
   Protected MustOverride Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)

   ''' <summary>
   ''' Combines the subclass's shallow copy with a separate copy of the validator. This path is the
   ''' one that copies a PrmParametro together with its validator.
   ''' </summary>
   Private Function ICloneable_Clone() As Object Implements ICloneable.Clone

      ' Me.Clone is the subclass's MemberwiseClone, so index, description, default and units are
      ' copied, and the value store is shared with the original.
      Dim par As PrmParametro = Me.Clone

      If Not m_con Is Nothing Then
         ' The clone gets its own validator object instead of sharing the original one.
         par.m_con = m_con.Clone
      Else
         par.m_con = Nothing
      End If

      Return par
   End Function

   '''<summary>
   ''' Clona il parametro.
   '''</summary>
   Protected Friend MustOverride Function Clone() As PrmParametro

   ''' <summary>
   ''' Compares only the definition (index, description, validator). Two parameters that hold
   ''' different current values in the store are still equal.
   ''' </summary>
   Public Overrides Function Equals(ByVal obj As Object) As Boolean
      If obj Is Nothing Then Return False
      If Not TypeOf obj Is PrmParametro Then Return False

      Dim par As PrmParametro = obj

      ' Confronto proprietà istanza (non in m_val)
      If m_ind <> par.m_ind Then Return False
      ' VB's string "<>" treats Nothing and an empty string as equal, so a missing description
      ' matches "".
      If m_des <> par.m_des Then Return False

      ' Object.Equals treats two Nothing values as equal and one Nothing as unequal; otherwise it
      ' calls the validator's own Equals.
      If Not Object.Equals(m_con, par.m_con) Then Return False

      Return True
   End Function

#End Region

End Class

''' <summary>
''' Parametro che contieme una variabile Integer
''' </summary>
Public NotInheritable Class PrmParInteger
   Inherits PrmParametro

#Region " Variabili membro "

   ''' <summary>
   ''' Unit dimension and convention are only stored, compared and serialized here; they play no
   ''' part in converting the value.
   ''' </summary>
   Private m_ud As UMis.Dimensione
   Private m_uc As UMisConvenzioni.Tipologia
   ''' <summary>
   ''' The default that ReimpostaValore writes back and that ValoreDefault compares against.
   ''' </summary>
   Private m_vde As Int32

#End Region

#Region " Costruttori "

   '''<summary>
   ''' Inizializza valore e descrizione di un parametro intero.
   '''</summary>
   Friend Sub New(ByVal val As PrmParValori, _
                  ByVal ind As Int32, _
                  ByVal tes As String)
      ' With no units given, both dimension and convention are Nessuna, the default is 0 and there
      ' is no validator.
      Me.New(val, ind, tes, UMis.Dimensione.Nessuna, _
                            UMisConvenzioni.Tipologia.Nessuna, 0)
   End Sub

   '''<summary>
   ''' Inizializza valore, descrizione e unità di misura di un parametro intero.
   '''</summary>
   Friend Sub New(ByVal val As PrmParValori, _
                  ByVal ind As Int32, _
                  ByVal tes As String, _
                  ByVal ud As UMis.Dimensione, _
                  ByVal uc As UMisConvenzioni.Tipologia, _
                  ByVal vde As Int32)
      Me.New(val, ind, tes, ud, uc, vde, Nothing)
   End Sub

   '''<summary>
   ''' Inizializza valore, descrizione, unità di misura e
   ''' convalida di un parametro integer.
   '''</summary>
   Friend Sub New(ByVal val As PrmParValori, _
                  ByVal ind As Int32, _
                  ByVal tes As String, _
                  ByVal ud As UMis.Dimensione, _
                  ByVal uc As UMisConvenzioni.Tipologia, _
                  ByVal vde As Int32, _
                  ByVal con As PrmConvalida)

      ' The base constructor stores the store reference, index, description and validator before
      ' the subclass fields are set.
      MyBase.New(val, ind, tes, con)

      m_vde = vde
      m_ud = ud
      m_uc = uc
   End Sub

#End Region

#Region " Properties "

   ''' <summary>
   ''' Valore predefinito del parametro.
   ''' </summary>
   Friend Property Predefinito() As Int32
      Set(ByVal value As Int32)
         ' Changing the default does not touch the stored value; ValoreDefault then compares
         ' against the new default.
         m_vde = value
      End Set
      Get
         Predefinito = m_vde
      End Get
   End Property

   ''' <summary>
   ''' Unità di misura del parametro.
   ''' </summary>
   Public Property Dimensione() As UMis.Dimensione
      Set(ByVal value As UMis.Dimensione)
         m_ud = value
      End Set
      Get
         Dimensione = m_ud
      End Get
   End Property

   ''' <summary>
   ''' Tipo di convenzione del parametro. Viene usata su convenzioni definite
   ''' dal programma per diverse dimensioni di unità di misura.
   ''' </summary>
   Public Property Tipologia() As UMisConvenzioni.Tipologia
      Set(ByVal value As UMisConvenzioni.Tipologia)
         m_uc = value
      End Set
      Get
         Tipologia = m_uc
      End Get
   End Property

   Public Overrides ReadOnly Property Tipo() As TipoParametro
      Get
         Return TipoParametro.ValInteger
      End Get
   End Property

   Protected Overrides Property Valore() As Object
      Set(ByVal value As Object)
         ' Convert.ToInt32 rounds halves to the even neighbor, so 2.5 stores 2 and 3.5 stores 4.
         ' Values outside the Int32 range throw OverflowException, and strings are parsed.
         Valori(Indice) = Convert.ToInt32(value)
      End Set
      Get
         ' The integer slot is reached through the store's default indexed property rather than a
         ' named one like ParDouble.
         Valore = Valori(Indice)
      End Get
   End Property

   Friend Overrides ReadOnly Property ValoreDefault() As Boolean
      Get
         ' True only when the stored integer equals m_vde exactly.
         If Valori(Indice) = m_vde Then Return True
         Return False
      End Get
   End Property

   Public Overrides Sub ReimpostaValore()
      ' Writes the default directly, without going through the validator.
      Valori(Indice) = m_vde
   End Sub

   Public Overrides ReadOnly Property DescrizioneDefault() As String
      Get
         ' The message embeds the default formatted for the current culture.
         Return String.Format("Il valore di default è {0}", m_vde)

      End Get
   End Property

#End Region

#Region " Metodi "

   Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, _
                                                 ByVal ns_uri As String)

      ' The nested element holds only the subclass fields; the current value is not written.
      wrt.WriteStartElement("PrmParInteger", ns_uri)

      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      ' Enum values are written as their underlying integers, and XmlConvert keeps the text
      ' independent of culture.
      wrt.WriteAttributeString("dim", ns_uri, XmlConvert.ToString(CType(m_ud, Int32)))
      wrt.WriteAttributeString("tip", ns_uri, XmlConvert.ToString(CType(m_uc, Int32)))
      wrt.WriteAttributeString("def", ns_uri, XmlConvert.ToString(m_vde))


      wrt.WriteEndElement()

   End Sub

   Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, _
                                                 ByVal ns_uri As String)

      ' The reader must be on the PrmParInteger start element that ConvertiDaXml located.
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "PrmParInteger" Then
         Throw New ErrXmlConvNomeElementoException("PrmParInteger", rdr.LocalName)
      End If

      ' As in the base class, versione must be the first attribute and must be "1.0".
      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
         Throw New ErrXmlConvAttributoMancanteException("PrmParInteger", "versione")
      End If

      If rdr.Value <> "1.0" Then
         Throw New ErrXmlConvVersioneException("PrmParInteger", rdr.Value)
      End If

      Do While rdr.MoveToNextAttribute

         Select Case rdr.LocalName
            Case "dim"
               ' The dim and tip attributes are parsed with Int32.Parse and cast to the enum with
               ' no range check, so any integer is accepted; non-numeric text throws
               ' FormatException.
               m_ud = CType(Int32.Parse(rdr.Value), UMis.Dimensione)
            Case "tip"
               m_uc = CType(Int32.Parse(rdr.Value), UMisConvenzioni.Tipologia)
            Case "def"
               m_vde = XmlConvert.ToInt32(rdr.Value)
         End Select

      Loop

      ' Moves the reader past the PrmParInteger element before control goes back to ConvertiDaXml.
      rdr.Skip()

   End Sub

   Protected Friend Overrides Function Clone() As PrmParametro
      ' MemberwiseClone gives a shallow copy that shares the store and the validator; the base
      ' class's ICloneable path replaces the validator afterwards.
      Return CType(Me.MemberwiseClone, PrmParInteger)
   End Function

   Public Overrides Function Equals(ByVal obj As Object) As Boolean
      ' The base check runs first and handles Nothing and other types. The type test below then
      ' rejects a different subclass that has the same index and description.
      If Not MyBase.Equals(obj) Then Return False
      If obj Is Nothing Then Return False
      If Not TypeOf obj Is PrmParInteger Then Return False

      Dim par As PrmParInteger = obj

      ' Confronto proprietà istanza (non in valori)
      If m_vde <> par.m_vde Then Return False
      ' Unit fields are part of equality as well, so the same default with a different dimension
      ' gives False.
      If m_ud <> par.m_ud Then Return False
      If m_uc <> par.m_uc Then Return False

      Return True
   End Function

#End Region

End Class

''' <summary>
''' Parametro che contiene una variabile Double
''' </summary>
Public NotInheritable Class PrmParDouble
   Inherits PrmParametro

#Region " Variabili membro "

   Private m_ud As UMis.Dimensione
   Private m_uc As UMisConvenzioni.Tipologia
   ''' <summary>
   ''' Default value; the Double constructors use 0 when none is given.
   ''' </summary>
   Private m_vde As Double

#End Region

#Region " Costruttori "

   '''<summary>
   ''' Inizializza valore e descrizione di un parametro reale.
   '''</summary>
   Friend Sub New(ByVal val As PrmParValori, _
                  ByVal ind As Int32, _
                  ByVal tes As String)
      ' With no units given, both dimension and convention are Nessuna, the default is 0 and there
      ' is no validator.
      Me.New(val, ind, tes, UMis.Dimensione.Nessuna, _
                            UMisConvenzioni.Tipologia.Nessuna, 0)
   End Sub

   '''<summary>
   ''' Inizializza valore, descrizione e unità di misura di un parametro reale.
   '''</summary>
   Friend Sub New(ByVal val As PrmParValori, _
                  ByVal ind As Int32, _
                  ByVal tes As String, _
                  ByVal ud As UMis.Dimensione, _
                  ByVal uc As UMisConvenzioni.Tipologia, _
                  ByVal vde As Double)
      Me.New(val, ind, tes, ud, uc, vde, Nothing)
   End Sub

   '''<summary>
   ''' Inizializza valore, descrizione, unità di misura e
   ''' convalida di un parametro double.
   '''</summary>
   Friend Sub New(ByVal val As PrmParValori, _
                  ByVal ind As Int32, _
                  ByVal tes As String, _
                  ByVal ud As UMis.Dimensione, _
                  ByVal uc As UMisConvenzioni.Tipologia, _
                  ByVal vde As Double, _
                  ByVal con As PrmConvalida)
      MyBase.New(val, ind, tes, con)

      m_vde = vde
      m_ud = ud
      m_uc = uc
   End Sub

#End Region

#Region " Properties "

   ''' <summary>
   ''' Valore predefinito del parametro.
   ''' </summary>
   Friend Property Predefinito() As Double
      Set(ByVal value As Double)
         m_vde = value
      End Set
      Get
         Predefinito = m_vde
      End Get
   End Property

   ''' <summary>
   ''' Unità di misura del parametro.
   ''' </summary>
   Public Property Dimensione() As UMis.Dimensione
      Set(ByVal value As UMis.Dimensione)
         m_ud = value
      End Set
      Get
         Dimensione = m_ud
      End Get
   End Property

   ''' <summary>
   ''' Tipo di convenzione del parametro. Viene usata su convenzioni definite
   ''' dal programma per diverse dimensioni di unità di misura.
   ''' </summary>
   Public Property Tipologia() As UMisConvenzioni.Tipologia
      Set(ByVal value As UMisConvenzioni.Tipologia)
         m_uc = value
      End Set
      Get
         Tipologia = m_uc
      End Get
   End Property


   Public Overrides ReadOnly Property Tipo() As TipoParametro
      Get
         Return TipoParametro.ValDouble
      End Get
   End Property

   Protected Overrides Property Valore() As Object
      Set(ByVal value As Object)
         Valori.ParDouble(Indice) = Convert.ToDouble(value)
      End Set
      Get
         Valore = Valori.ParDouble(Indice)
      End Get
   End Property

   Friend Overrides ReadOnly Property ValoreDefault() As Boolean
      Get
         ' The comparison is exact, so a value computed as 0.1 + 0.2 does not count as the default
         ' 0.3.
         If Valori.ParDouble(Indice) = m_vde Then Return True
         Return False
      End Get
   End Property

   Public Overrides Sub ReimpostaValore()
      ' Writes the default directly, without going through the validator.
      Valori.ParDouble(Indice) = m_vde
   End Sub

   Public Overrides ReadOnly Property DescrizioneDefault() As String
      Get
         Return String.Format("Il valore di default è {0}", m_vde)
      End Get
   End Property

#End Region

#Region " Metodi "

   Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)
      wrt.WriteStartElement("PrmParDouble", ns_uri)

      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      wrt.WriteAttributeString("dim", ns_uri, XmlConvert.ToString(CType(m_ud, Int32)))
      wrt.WriteAttributeString("tip", ns_uri, XmlConvert.ToString(CType(m_uc, Int32)))
      ' XmlConvert writes the number independent of culture, so 2.5 always appears as "2.5".
      wrt.WriteAttributeString("def", ns_uri, XmlConvert.ToString(m_vde))

      wrt.WriteEndElement()
   End Sub

   Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)

      ' The reader must be on the PrmParDouble start element, with versione as its first
      ' attribute.
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "PrmParDouble" Then
         Throw New ErrXmlConvNomeElementoException("PrmParDouble", rdr.LocalName)
      End If

      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
         Throw New ErrXmlConvAttributoMancanteException("PrmParDouble", "versione")
      End If

      If rdr.Value <> "1.0" Then
         Throw New ErrXmlConvVersioneException("PrmParDouble", rdr.Value)
      End If

      Do While rdr.MoveToNextAttribute

         Select Case rdr.LocalName
            Case "dim"
               ' The dim and tip attributes are parsed with Int32.Parse and cast to the enum with
               ' no range check, as in PrmParInteger.
               m_ud = CType(Int32.Parse(rdr.Value), UMis.Dimensione)
            Case "tip"
               m_uc = CType(Int32.Parse(rdr.Value), UMisConvenzioni.Tipologia)
            Case "def"
               ' Reads the default back with XmlConvert, the counterpart of the
               ' culture-independent writer.
               m_vde = XmlConvert.ToDouble(rdr.Value)
         End Select

      Loop

      ' Moves the reader past the PrmParDouble element before control goes back to ConvertiDaXml.
      rdr.Skip()

   End Sub

   Protected Friend Overrides Function Clone() As PrmParametro
      ' Shallow copy that shares the store; the validator is replaced only on the ICloneable path.
      Return CType(Me.MemberwiseClone, PrmParDouble)
   End Function

   Public Overrides Function Equals(ByVal obj As Object) As Boolean
      If Not MyBase.Equals(obj) Then Return False
      If obj Is Nothing Then Return False
      If Not TypeOf obj Is PrmParDouble Then Return False

      Dim par As PrmParDouble = obj

      ' Confronto proprietà istanza (non in valori)
      If m_vde <> par.m_vde Then Return False
      ' Units count as well, so the same default with a different dimension gives False.
      If m_ud <> par.m_ud Then Return False
      If m_uc <> par.m_uc Then Return False

      Return True
   End Function

#End Region

End Class

''' <summary>
''' Parametro che contiene una variabile String
''' </summary>
Public NotInheritable Class PrmParString
   Inherits PrmParametro

#Region " Variabili membro "

   ''' <summary>
   ''' The one-argument-shorter constructor uses String.Empty for this default.
   ''' </summary>
   Private m_vde As String

#End Region

#Region " Costruttori "

   '''<summary>
   ''' Inizializza valore e descrizione di un parametro stringa.
   '''</summary>
   Friend Sub New(ByVal val As PrmParValori, _
                  ByVal ind As Int32, _
                  ByVal tes As String)
      ' Chains with String.Empty as the default and no validator.
      Me.New(val, ind, tes, String.Empty)
   End Sub

   '''<summary>
   ''' Inizializza valore e descrizione di un parametro stringa.
   '''</summary>
   Friend Sub New(ByVal val As PrmParValori, _
                  ByVal ind As Int32, _
                  ByVal tes As String, _
                  ByVal vde As String)
      Me.New(val, ind, tes, vde, Nothing)
   End Sub

   '''<summary>
   ''' Inizializza valore, descrizione e convalida di un parametro stringa.
   '''</summary>
   Friend Sub New(ByVal val As PrmParValori, _
                  ByVal ind As Int32, _
                  ByVal tes As String, _
                  ByVal vde As String, _
                  ByVal con As PrmConvalida)
      MyBase.New(val, ind, tes, con)
      ' The base constructor has already stored the store reference, index, description and
      ' validator.
      m_vde = vde
   End Sub

#End Region

#Region " Properties "

   ''' <summary>
   ''' Valore predefinito del parametro.
   ''' </summary>
   Friend Property Predefinito() As String
      Set(ByVal value As String)
         ' Changing the default does not touch the stored text.
         m_vde = value
      End Set
      Get
         Predefinito = m_vde
      End Get
   End Property

   Public Overrides ReadOnly Property Tipo() As TipoParametro
      Get
         Return TipoParametro.ValString
      End Get
   End Property

   Protected Overrides Property Valore() As Object
      Set(ByVal value As Object)
         ' Convert.ToString turns Nothing into String.Empty and formats numbers for the current
         ' culture, so 2.5 may be stored as "2,5".
         Valori.ParString(Indice) = Convert.ToString(value)
      End Set
      Get
         Valore = Valori.ParString(Indice)
      End Get
   End Property

   Friend Overrides ReadOnly Property ValoreDefault() As Boolean
      Get
         ' VB's string "=" treats Nothing and "" as equal, so with the default String.Empty an
         ' unset slot counts as the default.
         If Valori.ParString(Indice) = m_vde Then Return True
         Return False
      End Get
   End Property

   Public Overrides Sub ReimpostaValore()
      ' Writes the default directly, without going through the validator.
      Valori.ParString(Indice) = m_vde
   End Sub

   Public Overrides ReadOnly Property DescrizioneDefault() As String
      Get
         ' Quotes the default so that an empty default is still visible in the message.
         Return String.Format("Il valore di default è ""{0}""", m_vde)
      End Get
   End Property

#End Region

#Region " Metodi "

   Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, _
                                                 ByVal ns_uri As String)

      wrt.WriteStartElement("PrmParString", ns_uri)

      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      ' The default is written as plain attribute text; XmlWriter escapes characters such as
      ' quotes and angle brackets.
      wrt.WriteAttributeString("def", ns_uri, m_vde)

      wrt.WriteEndElement()

   End Sub

   Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, _
                                                 ByVal ns_uri As String)

      ' The reader must be on the PrmParString start element, with versione as its first
      ' attribute.
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "PrmParString" Then
         Throw New ErrXmlConvNomeElementoException("PrmParString", rdr.LocalName)
      End If

      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
         Throw New ErrXmlConvAttributoMancanteException("PrmParString", "versione")
      End If

      If rdr.Value <> "1.0" Then
         Throw New ErrXmlConvVersioneException("PrmParString", rdr.Value)
      End If

      Do While rdr.MoveToNextAttribute

         Select Case rdr.LocalName
            ' Any other attribute is ignored; without def, the current default stays.
            Case "def" : m_vde = rdr.Value
         End Select

      Loop

      ' Moves the reader past the PrmParString element before control goes back to ConvertiDaXml.
      rdr.Skip()

   End Sub

   Protected Friend Overrides Function Clone() As PrmParametro
      ' Shallow copy; the string reference is shared, which is harmless because strings are
      ' immutable.
      Return CType(Me.MemberwiseClone, PrmParString)
   End Function

   Public Overrides Function Equals(ByVal obj As Object) As Boolean
      If Not MyBase.Equals(obj) Then Return False
      If obj Is Nothing Then Return False
      If Not TypeOf obj Is PrmParString Then Return False

      Dim par As PrmParString = obj

      ' Confronto proprietà istanza (non in valori)
      If m_vde <> par.m_vde Then Return False

      Return True
   End Function

#End Region

End Class

'''<summary>
''' Parametro che contiene una variabile Boolean
''' </summary>
Public NotInheritable Class PrmParBoolean
   Inherits PrmParametro

#Region " Variabili membro "

   Private m_vde As Boolean

#End Region

#Region " Costruttori "

   '''<summary>
   ''' Inizializza valore e descrizione di un parametro boolean.
   '''</summary>
   Friend Sub New(ByVal val As PrmParValori, _
                  ByVal ind As Int32, _
                  ByVal tes As String)
      ' Chains with False as the default and no validator.
      Me.New(val, ind, tes, False)
   End Sub

   '''<summary>
   ''' Inizializza valore e descrizione di un parametro boolean.
   '''</summary>
   Friend Sub New(ByVal val As PrmParValori, _
                  ByVal ind As Int32, _
                  ByVal tes As String, _
                  ByVal vde As Boolean)
      Me.New(val, ind, tes, vde, Nothing)
   End Sub

   '''<summary>
   ''' Inizializza valore, descrizione e convalida di un parametro boolean.
   '''</summary>
   Friend Sub New(ByVal val As PrmParValori, _
                  ByVal ind As Int32, _
                  ByVal tes As String, _
                  ByVal vde As Boolean, _
                  ByVal con As PrmConvalida)
      MyBase.New(val, ind, tes, con)
      ' The base constructor has already stored the store reference, index, description and
      ' validator.
      m_vde = vde
   End Sub

#End Region

#Region " Properties "

   ''' <summary>
   ''' Valore predefinito del parametro.
   ''' </summary>
   Friend Property Predefinito() As Boolean
      Set(ByVal value As Boolean)
         ' Changing the default does not touch the stored flag.
         m_vde = value
      End Set
      Get
         Predefinito = m_vde
      End Get
   End Property

   Public Overrides ReadOnly Property Tipo() As TipoParametro
      Get
         Return TipoParametro.ValBoolean
      End Get
   End Property

   Protected Overrides Property Valore() As Object
      Set(ByVal value As Object)
         ' Convert.ToBoolean maps any non-zero number to True and accepts the strings "True" and
         ' "False" in any letter case. A string such as "1" throws FormatException.
         Valori.ParBoolean(Indice) = Convert.ToBoolean(value)
      End Set
      Get
         Valore = Valori.ParBoolean(Indice)
      End Get
   End Property

   Friend Overrides ReadOnly Property ValoreDefault() As Boolean
      Get
         ' True when the stored flag matches the default.
         If Valori.ParBoolean(Indice) = m_vde Then Return True
         Return False
      End Get
   End Property

   Public Overrides Sub ReimpostaValore()
      ' Writes the default directly, without going through the validator.
      Valori.ParBoolean(Indice) = m_vde
   End Sub

   Public Overrides ReadOnly Property DescrizioneDefault() As String
      Get
         Return String.Format("Il valore di default è {0}", m_vde)
      End Get
   End Property

#End Region

#Region " Metodi "

   Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, _
                                                 ByVal ns_uri As String)

      wrt.WriteStartElement("PrmParBoolean", ns_uri)

      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      ' XmlConvert writes the lowercase "true" or "false".
      wrt.WriteAttributeString("def", ns_uri, XmlConvert.ToString(m_vde))

      wrt.WriteEndElement()

   End Sub

   Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, _
                                                 ByVal ns_uri As String)

      ' The reader must be on the PrmParBoolean start element, with versione as its first
      ' attribute.
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "PrmParBoolean" Then
         Throw New ErrXmlConvNomeElementoException("PrmParBoolean", rdr.LocalName)
      End If

      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
         Throw New ErrXmlConvAttributoMancanteException("PrmParBoolean", "versione")
      End If

      If rdr.Value <> "1.0" Then
         Throw New ErrXmlConvVersioneException("PrmParBoolean", rdr.Value)
      End If

      Do While rdr.MoveToNextAttribute

         Select Case rdr.LocalName
            ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0"; any other text throws.
            Case "def" : m_vde = XmlConvert.ToBoolean(rdr.Value)
         End Select

      Loop

      ' Moves the reader past the PrmParBoolean element before control goes back to ConvertiDaXml.
      rdr.Skip()

   End Sub

   Protected Friend Overrides Function Clone() As PrmParametro
      ' Shallow copy that shares the store with the original.
      Return CType(Me.MemberwiseClone, PrmParBoolean)
   End Function

   Public Overrides Function Equals(ByVal obj As Object) As Boolean
      If Not MyBase.Equals(obj) Then Return False
      If obj Is Nothing Then Return False
      If Not TypeOf obj Is PrmParBoolean Then Return False

      Dim par As PrmParBoolean = obj

      ' Confronto proprietà istanza (non in valori)
      If m_vde <> par.m_vde Then Return False

      Return True
   End Function

#End Region
End Class

''' <summary>
''' Parametro che contiene una variabile Color
''' </summary>
Public NotInheritable Class PrmParColor
   Inherits PrmParametro

#Region " Variabili membro "

   ''' <summary>
   ''' The default is kept as a packed ARGB integer rather than a Color, so it compares and
   ''' serializes as a plain number.
   ''' </summary>
   Private m_vde As Int32

#End Region

#Region " Costruttori "

   '''<summary>
   ''' Inizializza valore e descrizione di un parametro color.
   '''</summary>
   Friend Sub New(ByVal val As PrmParValori, _
                  ByVal ind As Int32, _
                  ByVal tes As String)
      ' Chains with Color.White as the default and no validator.
      Me.New(val, ind, tes, Color.White)
   End Sub

   '''<summary>
   ''' Inizializza valore e descrizione di un parametro color.
   '''</summary>
   Friend Sub New(ByVal val As PrmParValori, _
                  ByVal ind As Int32, _
                  ByVal tes As String, _
                  ByVal vde As Color)
      Me.New(val, ind, tes, vde, Nothing)
   End Sub

   '''<summary>
   ''' Inizializza valore, descrizione e convalida di un parametro color.
   '''</summary>
   Friend Sub New(ByVal val As PrmParValori, _
                  ByVal ind As Int32, _
                  ByVal tes As String, _
                  ByVal vde As Color, _
                  ByVal con As PrmConvalida)
      MyBase.New(val, ind, tes, con)
      ' ToArgb packs alpha, red, green and blue into one Int32; Color.White, with all four at 255,
      ' becomes -1.
      m_vde = vde.ToArgb
   End Sub

#End Region

#Region " Properties "

   ''' <summary>
   ''' Valore predefinito del parametro.
   ''' </summary>
   Friend Property Predefinito() As Color
      Set(ByVal value As Color)
         ' Stores only the ARGB numbers, so the color's name is not kept; the getter returns an
         ' unnamed color with the same channels.
         m_vde = value.ToArgb
      End Set
      Get
         Predefinito = Color.FromArgb(m_vde)
      End Get
   End Property

   Public Overrides ReadOnly Property Tipo() As TipoParametro
      Get
         Return TipoParametro.ValRGBColor
      End Get
   End Property

   Protected Overrides Property Valore() As Object
      Set(ByVal value As Object)
         ' Unlike the other subclasses, no Convert call is made: the object is handed unchanged to
         ' the store's color slot.
         Valori.ParColor(Indice) = value
      End Set
      Get
         Valore = Valori.ParColor(Indice)
      End Get
   End Property

   Friend Overrides ReadOnly Property ValoreDefault() As Boolean
      Get
         ' Comparing ARGB numbers ignores color names, so a stored Color.FromArgb(255, 255, 255,
         ' 255) matches the default Color.White.
         If Valori.ParColor(Indice).ToArgb = m_vde Then Return True
         Return False
      End Get
   End Property

   Public Overrides Sub ReimpostaValore()
      ' Writes the default as an unnamed color, directly and without validation.
      Valori.ParColor(Indice) = Color.FromArgb(m_vde)
   End Sub

   Public Overrides ReadOnly Property DescrizioneDefault() As String
      Get
         Dim cr As Color = Color.FromArgb(m_vde)
         ' Alpha is left out of the message, so the default White reads "R255, G255, B255".
         Return String.Format("Il valore di default è R{0}, G{1}, B{2}", cr.R, cr.G, cr.B)

      End Get
   End Property

#End Region

#Region " Metodi "

   Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, _
                                                 ByVal ns_uri As String)

      wrt.WriteStartElement("PrmParColor", ns_uri)

      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      ' Written as the signed ARGB integer, so the default White appears as "-1".
      wrt.WriteAttributeString("def", ns_uri, XmlConvert.ToString(m_vde))

      wrt.WriteEndElement()

   End Sub

   Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, _
                                                 ByVal ns_uri As String)

      ' The reader must be on the PrmParColor start element, with versione as its first attribute.
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "PrmParColor" Then
         Throw New ErrXmlConvNomeElementoException("PrmParColor", rdr.LocalName)
      End If

      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
         Throw New ErrXmlConvAttributoMancanteException("PrmParColor", "versione")
      End If

      If rdr.Value <> "1.0" Then
         Throw New ErrXmlConvVersioneException("PrmParColor", rdr.Value)
      End If

      Do While rdr.MoveToNextAttribute

         Select Case rdr.LocalName
            ' Reads the packed ARGB integer back; text that is not a valid Int32 throws.
            Case "def" : m_vde = XmlConvert.ToInt32(rdr.Value)
         End Select

      Loop

      ' Moves the reader past the PrmParColor element before control goes back to ConvertiDaXml.
      rdr.Skip()
   End Sub

   Protected Friend Overrides Function Clone() As PrmParametro
      ' Shallow copy that shares the store with the original.
      Return CType(Me.MemberwiseClone, PrmParColor)
   End Function

   Public Overrides Function Equals(ByVal obj As Object) As Boolean
      If Not MyBase.Equals(obj) Then Return False
      If obj Is Nothing Then Return False
      If Not TypeOf obj Is PrmParColor Then Return False

      Dim par As PrmParColor = obj

      ' Confronto proprietà istanza (non in valori)
      If m_vde <> par.m_vde Then Return False

      Return True
   End Function

#End Region

End Class
