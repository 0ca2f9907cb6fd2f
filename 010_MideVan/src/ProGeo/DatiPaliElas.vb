' Stores a ModPaliElas model together with a DatiPaliElas settings object and saves or loads the
' pair as one file. DatiPaliElas has no fields, so its XML form is an empty element carrying only
' a versione attribute, and any two instances compare equal. DBPaliElas owns one model and one
' settings object and writes both through ModelSalvaXML under a fixed name. On load it gets both
' back through ModelApriXML and falls back to default settings when that call reports failure.
' Cloning always goes through copy constructors, and DBPaliElas clones both of its parts.
Imports MideVan, MideVan.Sdc, MideVan03

Namespace ProGeo

''' <summary>Dati per l'impostazione dei parametri di calcolo dei pali elastici</summary>
<Serializable()> _
Public NotInheritable Class DatiPaliElas
  Implements ICloneable, IXmlConvertibile

#Region " Costruttori "

  ''' <summary>Costruttore di <c>DatiPaliElas</c> senza parametri.</summary>
  Public Sub New()

  End Sub

  ''' <summary>Costruttore di copia di <c>DatiPaliElas</c>.</summary>
  Public Sub New(ByVal d As DatiPaliElas)

  End Sub

#End Region

#Region " ICloneable "

  ''' <summary>
  ''' Kept private so that code holding the class directly gets the typed Clone; both paths end in
  ''' the copy constructor.
  ''' </summary>
  Private Function IClone() As Object Implements ICloneable.Clone
    Return Clone()
  End Function

  ''' <summary>Clona l'oggetto.</summary>
  Public Function Clone() As DatiPaliElas
    ' The copy constructor copies nothing because the class has no fields, so the clone is simply
    ' a new default instance.
    Return New DatiPaliElas(Me)
  End Function

#End Region

#Region " Identificazione "

  ''' <summary>Determina se l'oggetto coincide con quello specificato.</summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' With no fields to compare, any two DatiPaliElas instances are equal; only Nothing or an
    ' object of another type gives False.
    If obj Is Nothing Then Return False
    If Not TypeOf obj Is DatiPaliElas Then Return False
    Dim da2 As DatiPaliElas = CType(obj, DatiPaliElas)

    Return True
  End Function

  ''' <summary>Determina se due oggetti sono uguali.</summary>
  Public Shared Operator =(ByVal a As DatiPaliElas, ByVal b As DatiPaliElas) As Boolean
    ' Nothing on both sides is equal and Nothing against an instance is not; a Nothing right
    ' operand reaches Equals, which returns False.
    If CObj(a) Is Nothing Then Return CObj(b) Is Nothing
    Return a.Equals(b)
  End Operator

  ''' <summary>Determina se due oggetti sono diversi.</summary>
  Public Shared Operator <>(ByVal a As DatiPaliElas, ByVal b As DatiPaliElas) As Boolean
    Return Not (a = b)
  End Operator

#End Region

#Region " IXMLConvertibile "

  ''' <summary>Converte in XML</summary>
  Public Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    ' The versione attribute is the only content and the only thing ConvertiDaXml checks.
    wrt.WriteStartElement("DatiPaliElas", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteEndElement()
  End Sub

  ''' <summary>Converte da XML</summary>
  Public Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    ' The reader must be on the DatiPaliElas start element, otherwise this throws before any
    ' attribute is read.
    If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "DatiPaliElas" Then
      Throw New ErrXmlConvNomeElementoException("DatiPaliElas", rdr.LocalName)
    End If

    ' versione must be the first attribute; an element that puts another attribute first is
    ' rejected even if versione comes later.
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("DatiPaliElas", "versione")
    End If
    If rdr.Value <> "1.0" Then _
      Throw New ErrXmlConvVersioneException("DatiPaliElas", rdr.Value)

    ' Moves the caller's reader on past this element so that reading continues with what follows
    ' it.
    rdr.Skip()
  End Sub

  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' Example: prefix "pg" gives "pg:DatiPaliElas", while Nothing or an empty prefix gives the
    ' bare name.
    If String.IsNullOrEmpty(ns_prefix) Then Return "DatiPaliElas"
    Return ns_prefix & ":" & "DatiPaliElas"
  End Function

#End Region

End Class

''' <summary>Database dei pali elastici.</summary>
<Serializable()> _
Public NotInheritable Class DBPaliElas
  Implements ICloneable

#Region " Membri di istanza "

  ''' <summary>Modello</summary>
  Private m_mod As ModPaliElas
  ''' <summary>Dati</summary>
  Private m_du As DatiPaliElas

#End Region

#Region " Membri statici "

  ''' <summary>Nome del file</summary>
  Private Const s_nome As String = "IS_PaliElas"

#End Region

#Region " Costruttori "

  ''' <summary>Costruttore senza parametri.</summary>
  Public Sub New()
    ' The copy constructor dereferences both fields of its source, so instances built here can
    ' always be copied.
    m_mod = New ModPaliElas()
    m_du = New DatiPaliElas()
  End Sub

  ''' <summary>Costruttore parziale.</summary>
  Public Sub New(ByVal m As ModPaliElas)
    ' Pairs the given model with fresh default settings.
    Me.New(m, New DatiPaliElas)
  End Sub

  ''' <summary>Costruttore completo.</summary>
  Public Sub New(ByVal m As ModPaliElas, ByVal du As DatiPaliElas)
    ' Stores the given instances without cloning them, so the caller and this object share them;
    ' Nothing is accepted here but then breaks the copy constructor.
    m_mod = m
    m_du = du
  End Sub

  ''' <summary>Costruttore di copia.</summary>
  Public Sub New(ByVal db As DBPaliElas)
    ' Deep copy: the model is cloned through its untyped Clone and cast back, and the settings
    ' through their typed Clone.
    m_mod = CType(db.m_mod.Clone, ModPaliElas)
    m_du = db.m_du.Clone
  End Sub

#End Region

#Region " Proprieta' "

  Public Property Modello() As ModPaliElas
    Get
      Return m_mod
    End Get
    Set(ByVal Value As ModPaliElas)
      m_mod = Value
    End Set
  End Property

  Public Property Dati() As DatiPaliElas
    Get
      Return m_du
    End Get
    Set(ByVal Value As DatiPaliElas)
      m_du = Value
    End Set
  End Property

#End Region

#Region " Operazioni IO "

  ''' <summary>Salva su file il database.</summary>
  ''' <param name="fn">Filename</param>
  ''' <param name="dp">Info dati programma estesi</param>
  Public Sub SalvaFile(ByVal fn As String, ByVal dp As EstDatiProgramma)
    ' Passes Nothing where DBPaliSol passes project info, so only the model, the settings and the
    ' release are stored; dp must not be Nothing here.
    ModelSalvaXML(m_mod, fn, s_nome, dp.Release, Nothing, m_du)
  End Sub

  ''' <summary>Carica da file il database.</summary>
  ''' <param name="fn">Filename</param>
  ''' <param name="dp">Info dati programma estesi</param>
  Public Sub ApriFile(ByVal fn As String, ByVal dp As EstDatiProgramma)
    ' Unlike SalvaFile, this accepts a Nothing dp and then passes an empty release string.
    Dim rel As String = String.Empty
    If Not dp Is Nothing Then rel = dp.Release
    ' On a reported failure only the settings are reset to defaults; the model stays as
    ' ModelApriXML left it.
    If Not ModelApriXML(m_mod, fn, s_nome, rel, m_du) Then _
      m_du = New DatiPaliElas
  End Sub

#End Region

#Region " ICloneable "

  Private Function IClone() As Object Implements ICloneable.Clone
    Return Clone()
  End Function

  ''' <summary>Clona l'oggetto.</summary>
  Public Function Clone() As DBPaliElas
    Return New DBPaliElas(Me)
  End Function

#End Region

#Region " Identificazione "

  ''' <summary>Determina se l'oggetto coincide con quello specificato.</summary>
  <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", _
      "CA2218:OverrideGetHashCodeOnOverridingEquals")> _
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If obj Is Nothing Then Return False
    If Not TypeOf obj Is DBPaliElas Then Return False
    Dim db2 As DBPaliElas = CType(obj, DBPaliElas)
    ' Object.Equals treats two Nothing fields as equal; otherwise it defers to the model's and the
    ' settings' own Equals.
    If Not Object.Equals(m_mod, db2.m_mod) Then Return False
    If Not Object.Equals(m_du, db2.m_du) Then Return False
    Return True
  End Function

  ''' <summary>Determina se due oggetti sono uguali.</summary>
  Public Shared Operator =(ByVal db1 As DBPaliElas, ByVal db2 As DBPaliElas) As Boolean
    ' Same Nothing handling as in DatiPaliElas: only two Nothing operands are equal without
    ' calling Equals.
    If CObj(db1) Is Nothing Then Return CObj(db2) Is Nothing
    Return db1.Equals(db2)
  End Operator

  ''' <summary>Determina se due oggetti sono diversi.</summary>
  Public Shared Operator <>(ByVal db1 As DBPaliElas, ByVal db2 As DBPaliElas) As Boolean
    Return Not (db1 = db2)
  End Operator

#End Region

End Class

End Namespace
