Option Strict On
Option Explicit On
Option Infer Off
Namespace ProGeo
''' <summary>
''' Dati specifici delle CarTer
''' </summary>
<System.SerializableAttribute()> Public NotInheritable Class DatiCarTer
  Implements ICloneable
  Implements IXmlConvertibile

  ''' <summary>
  ''' Costruttore di default
  ''' </summary>
  Public Sub New()
  End Sub
  ''' <summary>
  ''' Costruttore di copia
  ''' </summary>
  Public Sub New(ByVal d As DatiCarTer)
  End Sub

#Region "Interfaccia ICloneable"
  Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
    Return Me.Clone()
  End Function
  Public Function Clone() As DatiCarTer
    Return New DatiCarTer(Me)
  End Function
#End Region

#Region "Overload funzioni condivise"
  ''' <summary>
  ''' Uguaglianza
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' Instances hold no data, so any two DatiCarTer compare equal. Only the type is checked.
    If obj Is Nothing Then Return False
    If Not (TypeOf (obj) Is DatiCarTer) Then Return False
    Dim d As DatiCarTer = DirectCast(obj, DatiCarTer)
    Return True
  End Function
  ''' <summary>
  ''' Uguaglianza
  ''' </summary>
  Public Shared Operator =(ByVal a As DatiCarTer, ByVal b As DatiCarTer) As Boolean
    ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is False.
    ' Nothing on the right reaches Equals, which returns False.
    If a Is Nothing Then Return b Is Nothing
    Return (a.Equals(CType(b, Object)))
  End Operator
  Public Shared Operator <>(ByVal a As DatiCarTer, ByVal b As DatiCarTer) As Boolean
    Return Not (a = b)
  End Operator
#End Region

#Region "Interfaccia IXmlConvertibile"
  ''' <summary>
  ''' Converte l'oggetto in Xml
  ''' </summary>
  ''' <param name="wrt">Stream di scrittura xml</param>
  ''' <param name="ns_uri">Tutti gli elementi all'interno dei namespace
  ''' della classe madre che vengono scritti nello stream utilizzano il
  ''' namespace designato dalla stringa</param>
  Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    ' Writes an element that carries only the format version, e.g. <DatiCarTer versione="1.0"/> in
    ' the ns_uri namespace.
    wrt.WriteStartElement("DatiCarTer", ns_uri)

    ' --- Versione formato
    wrt.WriteAttributeString("versione", ns_uri, "1.0")

    wrt.WriteEndElement()
  End Sub
  ''' <summary>
  ''' Inizializza l'oggetto da Xml
  ''' </summary>
  ''' <param name="rdr">Stream di lettura xml</param>
  ''' <param name="ns_uri">Namespace da utilizzare</param>
  ''' <remarks>Alla fine della chiamata la posizione del reader
  ''' dev'essere la stessa di quando la funzione è stata chiamata</remarks>
  Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    If rdr.NodeType <> System.Xml.XmlNodeType.Element OrElse rdr.LocalName <> "DatiCarTer" Then
      Throw New ErrXmlConvNomeElementoException("DatiCarTer", rdr.LocalName)
    End If

    ' --- Versione formato
    If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
      ' The writer puts versione first, so it must be the first attribute. A document with any
      ' other attribute first is rejected here.
      Throw New ErrXmlConvAttributoMancanteException("DatiCarTer", "versione")
    End If
    ' Only version 1.0 is accepted. Any other value, including a higher one, throws.
    If (rdr.Value <> "1.0") Then
      Throw New ErrXmlConvVersioneException("DatiCarTer", rdr.Value)
    End If
    ' Skip from an attribute leaves the whole element, so the reader ends on the node after
    ' DatiCarTer.
    rdr.Skip()

  End Sub
  ''' <summary>
  ''' Nome dell'elemento Xml corrispondente alla classe
  ''' </summary>
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' A null or empty prefix gives the bare name. For example, "pg" gives "pg:DatiCarTer".
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "DatiCarTer"
    Else
      Return ns_prefix & ":DatiCarTer"
    End If
  End Function
#End Region

End Class
''' <summary>
''' Database del tipo CarichiTerrapieno
''' </summary>
<System.SerializableAttribute()> Public NotInheritable Class DBCarTer
  Implements ICloneable

  ' --- Nome
  Private Const s_nome As String = "IS_CarTer"

  ' --- Dati
  Private m_mod As ModCarTer
  Private m_du As DatiCarTer

  ''' <summary>
  ''' Un database CarTer vuoto: i dati sono vuoti ma impostati alla
  ''' versione attuale
  ''' </summary>
  Public Sub New()
    m_mod = New ModCarTer()
    m_du = New DatiCarTer()
  End Sub

  ''' <summary>
  ''' DB a partire da modello
  ''' </summary>
  Public Sub New(ByVal m As ModCarTer)
    Me.New(m, New DatiCarTer())
  End Sub

  ''' <summary>
  ''' DB a partire da Modello e Dati
  ''' </summary>
  Public Sub New(ByVal m As ModCarTer, ByVal du As DatiCarTer)
    ' Both arguments are stored as given, not copied, so the caller shares them with this DB.
    m_mod = m
    m_du = du
  End Sub
  ''' <summary>
  ''' Costruttore di copia
  ''' </summary>
  Public Sub New(ByVal db As DBCarTer)
    ' This copies both parts deeply. db.m_mod and db.m_du must not be Nothing here.
    m_mod = DirectCast(db.m_mod.Clone(), ModCarTer)
    m_du = db.m_du.Clone()
  End Sub

  ''' <summary>
  ''' Il modello
  ''' </summary>
  Public Property Modello() As ModCarTer
    Get
      Return m_mod
    End Get
    Set(ByVal value As ModCarTer)
      m_mod = value
    End Set
  End Property

  ''' <summary>
  ''' I dati aggiuntivi
  ''' </summary>
  Public Property Dati() As DatiCarTer
    Get
      Return m_du
    End Get
    Set(ByVal value As DatiCarTer)
      m_du = value
    End Set
  End Property

#Region "Aprifile / Salvafile"
  ''' <summary>
  ''' Salva il modello su file
  ''' </summary>
  Public Sub SalvaFile(ByVal fn As String, ByVal dp As EstDatiProgramma)
    ' dp is used without a check here, so it must not be Nothing.
    AppMod.ModelSalvaXML(m_mod, fn, s_nome, dp.Release, Nothing, m_du)
  End Sub
    ''' <summary>
    ''' Apre il modello da file
    ''' </summary>
    Public Sub ApriFile(ByVal fn As String, ByVal dp As EstDatiProgramma)
        ' A missing dp is allowed here and passes an empty release string.
        Dim v As String = String.Empty
        If (Not dp Is Nothing) Then
            v = dp.Release
        End If
        ' When ModelApriXML returns False, the extra data falls back to a new default instance.
        If Not AppMod.ModelApriXML(m_mod, fn, s_nome, v, m_du) Then
            m_du = New DatiCarTer()
        End If
    End Sub
#End Region

#Region "Interfaccia ICloneable"
  Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
    Return Me.Clone()
  End Function
  Public Function Clone() As DBCarTer
    Return New DBCarTer(Me)
  End Function
#End Region

#Region "Overload funzioni condivise"
  ''' <summary>
  ''' Uguaglianza
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If obj Is Nothing Then Return False
    If Not (TypeOf (obj) Is DBCarTer) Then Return False
    Dim db As DBCarTer = DirectCast(obj, DBCarTer)
    ' Object.Equals treats two Nothing fields as equal and otherwise calls Equals on the first.
    If Not Object.Equals(m_mod, db.m_mod) Then Return False
    If Not Object.Equals(m_du, db.m_du) Then Return False
    Return True
  End Function
  ''' <summary>
  ''' Uguaglianza
  ''' </summary>
  Public Shared Operator =(ByVal a As DBCarTer, ByVal b As DBCarTer) As Boolean
    If a Is Nothing Then Return b Is Nothing
    Return (a.Equals(CType(b, Object)))
  End Operator
  Public Shared Operator <>(ByVal a As DBCarTer, ByVal b As DBCarTer) As Boolean
    Return Not (a = b)
  End Operator
#End Region

End Class
End Namespace
