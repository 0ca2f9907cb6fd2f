Imports System.Xml

Namespace Plinti


   ''' <summary>
   ''' Dati generali per la definizione delle caratteristiche di un Punto Maglia all'interno della progettazione delle fondazioni Plinto
   ''' </summary>
<Serializable()> _
Public NotInheritable Class EstPlintiDatiPuntoMaglia
   Implements IXmlConvertibile

   ''' <summary>
   ''' Saved files store this enum as its integer (tipo_plinto), so an existing member must keep its
   ''' number or files already written will load as a different footing type.
   ''' </summary>
   Public Enum TipologiaPlinto
      Nessuno = 0
      Quadrato = 1
      Rettangolare = 2
   End Enum

   ''' <summary>
   ''' Saved as tipo_pilas by integer value, so existing members must keep their numbers for saved
   ''' files to keep their meaning.
   ''' </summary>
   Public Enum TipologiaPilastro
      Nessuno = 0
      BicchiereRastremato = 1
      PilastroQuadrato = 2
      PilastroRettangolare = 3
      PilastroCircolare = 4
      FormaLibera = 5
   End Enum

   '      dati_pm totali...................350
   '      dati_pm per ciascun pm...........
   '         - tipo di plinto (int).....................1
   '         - puntat al plinto (int)...................1
   '         - nome del plinto (string)...............33
   '         - Nodo3D al plinto (int)...................1
   '         - xy del plinto (reali doppi)..............2
   '         - rotaz plinto (real doppi)................2
   '         - tipo pilastro (int)......................1
   '         - rotaz pilastro (real doppi)..............2

   Private m_tipo_plinto As TipologiaPlinto
   ''' <summary>
   ''' No field has an initializer. A new point therefore starts with both types at Nessuno, every
   ''' index at 0, all coordinates and rotations at 0.0, and NomePlinto at Nothing rather than an
   ''' empty string.
   ''' </summary>
   Private m_puntat_plinto As Integer
   Private m_nome_plinto As String
   Private m_Nodo3D_plinto As Integer
   Private m_x_plinto As Double
   Private m_y_plinto As Double
   Private m_z_plinto As Double
   Private m_rotaz_plinto As Double
   Private m_rotaz_pilas As Double
   Private m_tipo_pilas As TipologiaPilastro
   Private m_puntat_pilas As Integer
   Private m_puntat_stra As Integer


   ''' <summary>
   ''' Tipo di Plinto
   ''' <list type="bullet">
   '''  <item>0 : Nessuno</item>
   '''  <item>1 : Quadrato</item>
   '''  <item>2 : Rettangolare</item>
   ''' </list>
   ''' <para>Il tipo verrà impostato automaticamente dall'oggetto successivamente con l'accoppiamento tra Plinto e Punto Maglia</para>
   ''' </summary>
   ''' <value>Ritorna il codice del tipo di plinto, 0..2 (int). Se il plinto non è stato ancora scelto il valore 0 indica appunto un plinto nullo</value>
   ''' <remarks>Ogni nuovo punto maglia ha come modello un plinto non scelto quindi il tipo di fondazione è nessuno. Scegliendo un plinto dalla lista l'oggetto chiamante modificherà automaticamente questo valore
   ''' </remarks>
   Public Property TipoPlinto As TipologiaPlinto
      Get
         Return m_tipo_plinto
      End Get
      Set(ByVal value As TipologiaPlinto)
         m_tipo_plinto = value
      End Set
   End Property

   ''' <summary>
   ''' Indice del plinto presente nella maglia, -1 indica un plinto nullo
   ''' </summary>
   ''' <value>Intero indice che individua il tipo di plinto all'interno dell'elenco dei plinti definito nel Progetto</value>
   ''' <returns>Il metodo ritorna in output tale indice del plinto assegnato al punto maglia</returns>
   ''' <remarks>Ad ogni nuovo punto maglia il plinto è indicato come un plinto nullo, non di tipo reale. Con la scelta del plinto viene indicato il numero del plinto (indice) presente nella lista economica
   ''' e il numero 0 rappresenta un plinto che non è stato ancora selezionato.</remarks>
   Public Property IndicePlinto As Integer
      Get
         Return m_puntat_plinto
      End Get
      Set(ByVal value As Integer)
         m_puntat_plinto = value
      End Set
   End Property

   ''' <summary>
   ''' Nome del Plinto
   ''' <para>Il nome del plinto magarari potrebbe essere utilizzato per riportare sui grafici il tipo di plinto</para>
   ''' </summary>
   ''' <value>Restituisce una stringa contenente il nome del plinto. Se non è stato ancora selezionato un plinto la stringa è vuota</value>
   ''' <returns>Viene restituito la stringa contenente il nome del plinto</returns>
   Public Property NomePlinto As String
      Get
         Return m_nome_plinto
      End Get
      Set(ByVal value As String)
         m_nome_plinto = value
      End Set
   End Property

   ''' <summary>
   ''' Indice del Nodo 3D associato al plinto
   ''' </summary>
   ''' <value>Restituisce l'identificativo univoco relativo al plinto nell'elenco dei plinti suddivisi per tipo</value>
   ''' <returns>Restituisce l'identificativo univoco relativo al plinto nell'elenco dei plinti suddivisi per tipo</returns>
   ''' <remarks>All'interno della lista dei plinti, nella definizione della tipologia di fondazione, i plinti vengono classificati per tipo e all'interno dei plinti
   ''' viene identificato univocamente un plinto con un ID. Se non è stato definito ancora il plinto il codice è zero, il plinto è nullo</remarks>
   Public Property Nodo3dPlinto As Integer
      Get
         Return m_Nodo3D_plinto
      End Get
      Set(ByVal value As Integer)
         m_Nodo3D_plinto = value
      End Set
   End Property

   ''' <summary>
   ''' Coordinata X del punto Maglia
   ''' </summary>
   ''' <value>Restituisce il valore della coordinata X del punto maglia come valore reale doppia precisione</value>
   ''' <returns>Coordinata X come elemento reale doppia precisione</returns>
   Public Property CoordX As Double
      Get
         Return m_x_plinto
      End Get
      Set(ByVal value As Double)
         m_x_plinto = value
      End Set
   End Property
   ''' <summary>
   ''' Coordinata Y del punto Maglia
   ''' </summary>
   ''' <value>Restituisce il valore della coordinata Y come valore reale doppia precisione</value>
   ''' <returns>Coordinata Y come elemento reale doppia precisione</returns>
   Public Property CoordY As Double
      Get
         Return m_y_plinto
      End Get
      Set(ByVal value As Double)
         m_y_plinto = value
      End Set
   End Property

   ''' <summary>
   ''' Coordinata Z del punto Maglia
   ''' <para>Per la progettazione statica del plinto la coordinata Z di tutti i punti maglia è posto uguale a 0.0</para>
   ''' </summary>
   ''' <value>Restituisce la Z quando viene letta dal file per le successive modifiche</value>
   ''' <returns>Restituisce la coordinata Z</returns>
   Public Property CoordZ As Double
      Get
         Return m_z_plinto
      End Get
      Set(ByVal value As Double)
         m_z_plinto = value
      End Set
   End Property


   ''' <summary>
   ''' Valore della rotazione del plinto
   ''' </summary>
   ''' <value>Il valore reale doppieisione rappresenta il valore della rotazione, in gradi, del plinto dal punto di vista dei carichi sollecitanti e delle armature</value>
   ''' <returns>La rotazione viene restituita in gradi 0-180°</returns>
   ''' <remarks>Il valore iniziale della rotazione viene posto uguale alla rotazione del muro. La rotazione non deve comunque superare il valore di 180°</remarks>
   Public Property RotazionePlinto As Double
      Get
         Return m_rotaz_plinto
      End Get
      Set(ByVal value As Double)
         m_rotaz_plinto = value
      End Set
   End Property

   ''' <summary>
   ''' Rotazione del Pilastro
   ''' <para>La rotazione del Pilastro non dovrebbe essere distinta dalla rotazione del plinto, tuttavia se serve conoscere la direzione principale
   ''' del pilastro lo si definisce con l'angolo ruotato rispetto all'asse principale del Plinto</para>
   ''' </summary>
   ''' <value>valore della rotazione</value>
   ''' <returns>Restituisce il valore della rotazione del pilastro rispetto al plinto</returns>
   Public Property RotazionePilastro As Double
      Get
         Return m_rotaz_pilas
      End Get
      Set(ByVal value As Double)
         m_rotaz_pilas = value
      End Set
   End Property


   ''' <summary>
   ''' Tipo di Pilastro Associato, generalmente può essere uno solo per la progettazione strutturale plinto muro
   ''' <list type="bullet">
   ''' <item> 0 nessuno</item>
   ''' <item> 1 bicchiere rastremato</item>
   ''' <item> 2 pilastro quadrato</item>
   ''' <item> 3 pilastro rettangolare</item>
   ''' <item> 4 pilastro circolare</item>
   ''' <item> 5 forma libera</item>
   ''' </list>
   ''' </summary>
   ''' <value>Valore intero positivo indicante il tipo di Pilastro</value>
   ''' <returns>Valore intero positivo che individua il tipo di pilastro sovrastante il plinto</returns>
   ''' <remarks>Generalmente la tipologia di pilastro sovrastante il plinto è una sola e quindi tale valore è posto fisso, salvo poi abilitare la modifica qualora altri
   ''' plinti possono essere utilizzati per altri tipi di fondazioni.
   ''' </remarks>
   Public Property TipoPilastro As TipologiaPilastro
      Get
         Return m_tipo_pilas
      End Get
      Set(ByVal value As TipologiaPilastro)
         m_tipo_pilas = value
      End Set
   End Property
   ''' <summary>
   ''' Indice del pilastro associato alla maglia
   ''' <para>Tale indice individua un particolare pilastro della specifica classificazione (elencato all'interno della classificazione specifica per un plinto)</para>
   ''' </summary>
   ''' <value>Intero positivo indicante il numero del pilastro associato al punto maglia</value>
   ''' <returns>Ritorna il numero del pilastro associato al punto maglia</returns>
   ''' <remarks>Nella progettazione strutturale plinto muro la forza dei pilastri da tenere in considerazione è solo una fissata nella sezione muro inserita all'interno del file
   ''' quindi in questo contesto di validità applicativa l'indice pilastro viene posto uguale ad 1. Solo successivi sviluppi proggettuali potrebbero rendere modificabile
   ''' questo valore di indice che indica il numero del pilastro all'interno dell'elenco classificato in base alle tipologie di pilastri stabilite
   ''' </remarks>
   Public Property IndicePilastro As Integer
      Get
         Return m_puntat_pilas
      End Get
      Set(ByVal value As Integer)
         m_puntat_pilas = value
      End Set
   End Property

   ''' <summary>
   ''' Indice della Stratigrafia Utilizzata
   ''' <para>Parametro dimensianle che viene inserito in file in attesa di dover decidere strategie di interpolazione per valori intermedi</para>
   ''' </summary>
   ''' <value>Indice della stratigrafia definita nella lista delle stratigrafie del progetto associato al punto maglia. Il valore viene impostato automaticamente e visualizzato solo ne nel GridControl</value>
   ''' <returns>Ritorna il numero della stratigrafia individuata alla coordinata del punto maglia</returns>
   Public Property IndiceStratigrafia As Integer
      Get
         Return m_puntat_stra
      End Get
      Set(ByVal value As Integer)
         m_puntat_stra = value
      End Set
   End Property

   ''' <summary>
   ''' Writes one element whose data is held entirely in attributes, with no child content.
   ''' ConvertiDaXml relies on that, because it reads attributes only and then skips the element.
   ''' </summary>
   Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      ' NomeElementoXml(Nothing) gives the bare local name, and the namespace comes only from
      ' ns_uri.
      wrt.WriteStartElement([EstPlintiDatiPuntoMaglia].NomeElementoXml(Nothing), ns_uri)

      ' versione must stay the first attribute written, because ConvertiDaXml rejects the element
      ' unless the first attribute it finds is versione.
      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      ' XmlConvert formats numbers with invariant rules. Doubles are written with a '.' separator
      ' under any Windows locale, and they read back to the same value.
      wrt.WriteAttributeString("tipo_plinto", ns_uri, XmlConvert.ToString(CInt(m_tipo_plinto)))
      wrt.WriteAttributeString("puntat_plinto", ns_uri, XmlConvert.ToString(m_puntat_plinto))
      wrt.WriteAttributeString("nome_plinto", ns_uri, m_nome_plinto)
      wrt.WriteAttributeString("Nodo3D_plinto", ns_uri, XmlConvert.ToString(m_Nodo3D_plinto))
      wrt.WriteAttributeString("x_plinto", ns_uri, XmlConvert.ToString(m_x_plinto))
      wrt.WriteAttributeString("y_plinto", ns_uri, XmlConvert.ToString(m_y_plinto))
      wrt.WriteAttributeString("z_plinto", ns_uri, XmlConvert.ToString(m_z_plinto))
      wrt.WriteAttributeString("rotaz_plinto", ns_uri, XmlConvert.ToString(m_rotaz_plinto))
      wrt.WriteAttributeString("rotaz_pilas", ns_uri, XmlConvert.ToString(m_rotaz_pilas))
      wrt.WriteAttributeString("tipo_pilas", ns_uri, XmlConvert.ToString(CInt(m_tipo_pilas)))
      wrt.WriteAttributeString("puntat_pilas", ns_uri, XmlConvert.ToString(m_puntat_pilas))
      wrt.WriteAttributeString("puntat_stra", ns_uri, XmlConvert.ToString(m_puntat_stra))
      wrt.WriteEndElement()
   End Sub

   Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      ' Only LocalName is compared, so the prefix and namespace are not checked. A reader that is
      ' not on an element start fails here, before any field changes.
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> [EstPlintiDatiPuntoMaglia].NomeElementoXml(Nothing) Then Throw New ErrXmlConvNomeElementoException([EstPlintiDatiPuntoMaglia].NomeElementoXml(Nothing), rdr.LocalName)

      ' Only "1.0" is accepted. Any other text throws ErrXmlConvVersioneException, and an absent
      ' or non-first versione throws ErrXmlConvAttributoMancanteException. Both happen before any
      ' field is modified, and a new format version needs its own Case here before its files can
      ' load.
      If rdr.MoveToFirstAttribute AndAlso rdr.LocalName = "versione" Then
         Select Case rdr.Value
            Case "1.0"
            Case Else
               Throw New ErrXmlConvVersioneException([EstPlintiDatiPuntoMaglia].NomeElementoXml(Nothing), rdr.Value)
         End Select
      Else
         Throw New ErrXmlConvAttributoMancanteException([EstPlintiDatiPuntoMaglia].NomeElementoXml(Nothing), "versione")
      End If

      ' Attributes are matched by local name, in any order, and unknown names are ignored. An
      ' attribute that is absent leaves its field at the value it already held, so loading into a
      ' used instance can mix old and new data. A malformed or out-of-range number makes
      ' XmlConvert throw partway through, and fields read before it stay overwritten.
      Do While (rdr.MoveToNextAttribute())
         Select Case rdr.LocalName
            ' CType does not check the range, so an integer that matches no member of
            ' TipologiaPlinto is stored as it is.
            Case "tipo_plinto" : m_tipo_plinto = CType(XmlConvert.ToInt32(rdr.Value), TipologiaPlinto)
            Case "puntat_plinto" : m_puntat_plinto = XmlConvert.ToInt32(rdr.Value)
            Case "nome_plinto" : m_nome_plinto = rdr.Value
            Case "Nodo3D_plinto" : m_Nodo3D_plinto = XmlConvert.ToInt32(rdr.Value)
            Case "x_plinto" : m_x_plinto = XmlConvert.ToDouble(rdr.Value)
            Case "y_plinto" : m_y_plinto = XmlConvert.ToDouble(rdr.Value)
            Case "z_plinto" : m_z_plinto = XmlConvert.ToDouble(rdr.Value)
            Case "rotaz_plinto" : m_rotaz_plinto = XmlConvert.ToDouble(rdr.Value)
            Case "rotaz_pilas" : m_rotaz_pilas = XmlConvert.ToDouble(rdr.Value)
            ' The same applies here: any integer is accepted as a TipologiaPilastro.
            Case "tipo_pilas" : m_tipo_pilas = CType(XmlConvert.ToInt32(rdr.Value), TipologiaPilastro)
            Case "puntat_pilas" : m_puntat_pilas = XmlConvert.ToInt32(rdr.Value)
            Case "puntat_stra" : m_puntat_stra = XmlConvert.ToInt32(rdr.Value)
         End Select
      Loop

      ' The reader is still on an attribute at this point. Skip returns to the element and moves
      ' past it, content included, so the caller resumes at the following node.
      rdr.Skip()
   End Sub

   ''' <summary>
   ''' For example, Nothing or "" gives "EstPlintiDatiPuntoMaglia", and "p" gives
   ''' "p:EstPlintiDatiPuntoMaglia". Reading always compares against the unprefixed form.
   ''' </summary>
   Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
         Return "EstPlintiDatiPuntoMaglia"
      Else
         Return ns_prefix + ":" + "EstPlintiDatiPuntoMaglia"
      End If
   End Function
End Class

End Namespace
