''' <summary>
''' Prova CPT
''' </summary>
<Serializable()> _
Public NotInheritable Class CtlProvaCpt
  Inherits CtlElemento
  Implements System.Collections.Generic.IEnumerable(Of CtlDatoCpt)
  Implements System.Collections.Generic.ICollection(Of CtlDatoCpt)
  Implements System.Collections.Generic.IList(Of CtlDatoCpt)
  Implements Runtime.Serialization.ISerializable

  ''' <summary>
  ''' Typed wrappers for the base-class comparers, so that each one has the signature of a
  ''' Comparison(Of CtlProvaCpt) and can sort lists of tests directly; the ordering itself comes
  ''' entirely from CtlElemento.
  ''' </summary>
  Protected Friend Shared Shadows Function ConfrontaPerNumeroScelteCres(ByVal x As CtlProvaCpt, ByVal y As CtlProvaCpt) As Int32
    Return CtlElemento.ConfrontaPerNumeroScelteCres(x, y)
  End Function
  Protected Friend Shared Shadows Function ConfrontaPerNumeroScelteDecr(ByVal x As CtlProvaCpt, ByVal y As CtlProvaCpt) As Int32
    Return CtlElemento.ConfrontaPerNumeroScelteDecr(x, y)
  End Function
  Protected Friend Shared Shadows Function ConfrontaPerDataUltimaSceltaCres(ByVal x As CtlProvaCpt, ByVal y As CtlProvaCpt) As Int32
    Return CtlElemento.ConfrontaPerDataUltimaSceltaCres(x, y)
  End Function
  Protected Friend Shared Shadows Function ConfrontaPerDataUltimaSceltaDecr(ByVal x As CtlProvaCpt, ByVal y As CtlProvaCpt) As Int32
    Return CtlElemento.ConfrontaPerDataUltimaSceltaDecr(x, y)
  End Function

  ''' <summary>
  ''' Nome associato alla prova (X es. S1, BH3...)
  ''' </summary>
  Private m_nome As String = String.Empty
  ''' <summary>
  ''' Note sulla prova
  ''' </summary>
  Private m_note As String = String.Empty
  ''' <summary>
  ''' Dati della prova (profondità, resistenza, ...)
  ''' </summary>
  Private m_d As New List(Of CtlDatoCpt)
  ''' <summary>
  ''' Info su strumento che ha preso i dati
  ''' </summary>
  Private m_ds As New GeoDatiStrumentoCpt

  Public Sub New()
  End Sub
  Public Sub New(ByVal n As String)
    m_nome = n
  End Sub
  ''' <summary>
  ''' Deep copy: each datum and the instrument information are duplicated, so changing the copy
  ''' never changes the points of the source test; Clone relies on this.
  ''' </summary>
  Public Sub New(ByVal o As CtlProvaCpt)
    MyBase.New(o)
    m_nome = o.m_nome
    m_note = o.m_note
    m_d = New List(Of CtlDatoCpt)(o.m_d.Count)
    For Each d As CtlDatoCpt In o.m_d
      m_d.Add(New CtlDatoCpt(d))
    Next
    m_ds = New GeoDatiStrumentoCpt(o.m_ds)
  End Sub

  ''' <summary>
  ''' Deserialization counterpart of GetObjectData: keys and types must stay identical on both
  ''' sides, and NumDati must be read before the loop because it gives how many "DatoN" keys exist,
  ''' from "Dato0" to "Dato" &amp; (n - 1).
  ''' </summary>
  Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
    m_nome = info.GetString("Nome")
    m_note = info.GetString("Note")
    Dim n As Int32 = info.GetInt32("NumDati")
    m_d = New List(Of CtlDatoCpt)(n)
    For i As Int32 = 0 To n - 1
      m_d.Add(CType(info.GetValue("Dato" & i.ToString, GetType(CtlDatoCpt)), CtlDatoCpt))
    Next
    m_ds = CType(info.GetValue("DatiStrumento", GetType(GeoDatiStrumentoCpt)), GeoDatiStrumentoCpt)
    CtlNumeroScelte = info.GetInt32("NumeroScelte")
    CtlDataUltimaScelta = info.GetDateTime("DataUltimaScelta")
  End Sub
  ''' <summary>
  ''' Writes the count before the items so the reading constructor knows how many indexed keys to
  ''' fetch; the base-class selection data are stored under their own keys here.
  ''' </summary>
  Private Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData
    info.AddValue("Nome", m_nome)
    info.AddValue("Note", m_note)
    info.AddValue("NumDati", m_d.Count)
    For i As Int32 = 0 To m_d.Count - 1
      info.AddValue("Dato" & i.ToString, m_d(i), GetType(CtlDatoCpt))
    Next
    info.AddValue("DatiStrumento", m_ds, GetType(GeoDatiStrumentoCpt))
    info.AddValue("NumeroScelte", CtlNumeroScelte)
    info.AddValue("DataUltimaScelta", CtlDataUltimaScelta)
  End Sub

  Property Nome() As String
    Get
      Return m_nome
    End Get
    Set(ByVal value As String)
      m_nome = value
    End Set
  End Property
  Property Note() As String
    Get
      Return m_note
    End Get
    Set(ByVal value As String)
      m_note = value
    End Set
  End Property

  ''' <summary>
  ''' Returns the stored instance, not a copy, so setting its properties changes the test; an index
  ''' outside 0 to CptNumero - 1 throws like List(Of T).
  ''' </summary>
  Default ReadOnly Property Dato(ByVal i As Int32) As CtlDatoCpt
    Get
      Return m_d(i)
    End Get
  End Property

  ''' <summary>Numero di dati di cui è composta la prova.</summary>
  Public ReadOnly Property CptNumero() As Int32
    Get
      Return m_d.Count
    End Get
  End Property
  Public ReadOnly Property DatiStrumento() As GeoDatiStrumentoCpt
    Get
      Return m_ds
    End Get
  End Property

  Public Sub CptAggiungi()
    Me.CptAggiungi(New CtlDatoCpt)
  End Sub
  Public Sub CptAggiungi(ByVal d As CtlDatoCpt)
    m_d.Add(d)
  End Sub
  Public Sub CptAggiungi(ByVal z As Double, ByVal qc As Double, ByVal fs As Double)
    m_d.Add(New CtlDatoCpt(z, qc, fs))
  End Sub
  Public Sub CptInserisci(ByVal ind As Int32, ByVal d As CtlDatoCpt)
    m_d.Insert(ind, d)
  End Sub
  Public Sub CptInserisci(ByVal ind As Int32, ByVal z As Double, ByVal qc As Double, ByVal fs As Double)
    m_d.Insert(ind, New CtlDatoCpt(z, qc, fs))
  End Sub
  Public Sub CptElimina(ByVal ind As Int32)
    m_d.RemoveAt(ind)
  End Sub
  ''' <summary>
  ''' Removes the last datum; on an empty test the index is -1 and List.RemoveAt throws
  ''' ArgumentOutOfRangeException.
  ''' </summary>
  Public Sub CptRimuovi()
    m_d.RemoveAt(m_d.Count - 1)
  End Sub
  Public Sub CptSvuota()
    m_d.Clear()
  End Sub
  ''' <summary>
  ''' Compares name, notes and data point by point in list order with CtlDatoCpt.Equals; it ignores
  ''' the instrument information and base-class data, which Equals adds on top.
  ''' </summary>
  Public Function CptUguali(ByVal b As CtlProvaCpt) As Boolean
    If m_nome <> b.m_nome Then Return False
    If m_note <> b.m_note Then Return False
    If m_d.Count <> b.m_d.Count Then Return False
    For i As Int32 = 0 To m_d.Count - 1
      If Not (m_d(i).Equals(b.m_d(i))) Then Return False
    Next
    Return True
  End Function
  ''' <summary>
  ''' Restituisce la differenza tra le profondità del primo e dell'ultimo punto dell'indagine.
  ''' </summary>
  Public Function AltezzaTotaleProva() As Double
    ' With zero or one point there is no height and 0 is returned. Otherwise the first depth minus
    ' the last: points from z = 0 to z = -12.5 give 12.5, while depths increasing from 0 to 12.5
    ' give -12.5, so the sign follows the list order.
    If (m_d.Count <= 1) Then
      Return 0
    Else
      Return (m_d(0).z - m_d(m_d.Count - 1).z)
    End If
  End Function
  ''' <summary>
  ''' Restituisce la resistenza alla punta massima e minima registrate durante la prova.
  ''' </summary>
  Public Sub QcMinMax(ByRef Qcmin As Double, ByRef Qcmax As Double)
    ' Both outputs are 0 for an empty test. Otherwise they start from the first qc rather than
    ' from 0, so all-negative values still give a correct maximum: qc 3e6, 1e6, 5e6 give Qcmin =
    ' 1e6 and Qcmax = 5e6.
    Qcmin = 0.0
    Qcmax = 0.0
    If m_d.Count > 0 Then
      Qcmin = m_d(0).Qc
      Qcmax = m_d(0).Qc
      For i As Int32 = 0 To m_d.Count - 1
        Qcmin = Math.Min(m_d(i).Qc, Qcmin)
        Qcmax = Math.Max(m_d(i).Qc, Qcmax)
      Next
    End If
  End Sub
  ''' <summary>
  ''' Trasla tutti i punti della prova di una quantità dz lungo la verticale.
  ''' </summary>
  Public Sub Trasla(ByVal dz As Double)
    ' Each datum is a class instance, so the property setter acts on the stored object; with dz =
    ' -1.5 a point at z = 2.0 moves to 0.5.
    For i As Int32 = 0 To m_d.Count - 1
      m_d(i).z += dz
    Next
  End Sub

  Public Overrides Function Clone() As CtlElemento
    Return New CtlProvaCpt(Me)
  End Function
  ''' <summary>
  ''' Equality requires the base-class data, the instrument information (via Object.Equals, so two
  ''' Nothing values match) and every datum in order to be equal.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If MyBase.Equals(obj) = False Then Return False
    If obj Is Nothing Then Return False
    If TypeOf obj Is CtlProvaCpt = False Then Return False
    Dim o As CtlProvaCpt = CType(obj, CtlProvaCpt)
    If Not Object.Equals(m_ds, o.m_ds) Then Return False
    Return CptUguali(o)
  End Function
  Public Shared Operator =(ByVal a As CtlProvaCpt, ByVal b As CtlProvaCpt) As Boolean
    ' A Nothing left operand is equal only to a Nothing right operand.
    If a Is Nothing Then Return b Is Nothing
    Return a.Equals(b)
  End Operator
  Public Shared Operator <>(ByVal a As CtlProvaCpt, ByVal b As CtlProvaCpt) As Boolean
    Return Not (a = b)
  End Operator

  ''' <summary>
  ''' The versione attribute must be written first because ConvertiDaXml reads it as the first
  ''' attribute. Child elements follow a fixed order, base data, then the nd data elements, then the
  ''' instrument, which the reader depends on.
  ''' </summary>
  Public Overrides Sub ConvertiInXml(wrt As Xml.XmlWriter, ns_uri As String)
    wrt.WriteStartElement("CtlProvaCpt", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "2.0")
    wrt.WriteAttributeString("nome", ns_uri, m_nome)
    wrt.WriteAttributeString("note", ns_uri, m_note)
    wrt.WriteAttributeString("nd", ns_uri, Xml.XmlConvert.ToString(m_d.Count))
    MyBase.ConvertiInXml(wrt, ns_uri)
    For i As Int32 = 0 To m_d.Count - 1
      m_d(i).ConvertiInXml(wrt, ns_uri)
    Next
    m_ds.ConvertiInXml(wrt, ns_uri)
    wrt.WriteEndElement()
  End Sub
  Public Overrides Sub ConvertiDaXml(rdr As Xml.XmlReader, ns_uri As String)
    ' Only the local name is checked, so namespace prefixes don't matter. Versions "1.0" and "2.0"
    ' are accepted; "1.0" files have no instrument element.
    If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "CtlProvaCpt" Then
      Throw New ErrXmlConvNomeElementoException("CtlProvaCpt", rdr.LocalName)
    End If
    If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then _
      Throw New ErrXmlConvAttributoMancanteException("CtlProvaCpt", "versione")
    If rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0" Then _
      Throw New ErrXmlConvVersioneException("CtlProvaCpt", rdr.Value)
    ' The version text was already checked to be "1.0" or "2.0", so it converts to 1 or 2 and
    ' later picks whether an instrument element is expected. Attributes other than nome, note and
    ' nd are ignored; a missing nd leaves n at 0 and no data are read.
    Dim vx As Double = Xml.XmlConvert.ToDouble(rdr.Value), n As Int32 = 0
    While rdr.MoveToNextAttribute()
      Select Case rdr.LocalName
        Case "nome" : m_nome = rdr.Value
        Case "note" : m_note = rdr.Value
        Case "nd" : n = Xml.XmlConvert.ToInt32(rdr.Value)
      End Select
    End While
    rdr.MoveToElement() 'Ritorna all'elemento perché si potrebbe essere posizionati su un attributo
    ' The element's depth marks its end: any later read that returns to this depth or shallower
    ' has left the element, which ends the parse. An element with no children, including a
    ' self-closing one, exits here and keeps only the attribute values.
    Dim dp As Int32 = rdr.Depth
    rdr.Read()
    If rdr.Depth <= dp Then Exit Sub
    ' Elementi
    While True
      ' Text, whitespace and comments are skipped until the first child element, which is handed
      ' to the base class without a name check. This works only because ConvertiInXml writes the
      ' base data first.
      If rdr.NodeType = Xml.XmlNodeType.Element Then
        MyBase.ConvertiDaXml(rdr, ns_uri)
        ' dati
        Dim d As CtlDatoCpt
        ' The list is replaced, not appended to, so data already in the object are discarded. If
        ' the element ends before n data have been read, Exit While leaves the test with fewer
        ' points and skips the instrument.
        m_d = New List(Of CtlDatoCpt)(n)
        For i As Int32 = 0 To n - 1
          ' CtlDatoCpt.ConvertiDaXml ends with Skip, which leaves the reader on the next sibling
          ' node, possibly whitespace; this loop advances to the next element.
          Do Until rdr.NodeType = Xml.XmlNodeType.Element
            rdr.Read() : If rdr.Depth <= dp Then Exit While
          Loop
          d = New CtlDatoCpt
          d.ConvertiDaXml(rdr, ns_uri)
          Me.m_d.Add(d)
        Next
        ' Version 1 files carry no instrument data, so a default object is used; for version 2 the
        ' next child element is read into the existing m_ds instance.
        If vx < 2 Then
          m_ds = New GeoDatiStrumentoCpt
        Else
          Do Until rdr.NodeType = Xml.XmlNodeType.Element
            rdr.Read() : If rdr.Depth <= dp Then Exit While
          Loop
          m_ds.ConvertiDaXml(rdr, ns_uri)
        End If
        ' The reader and the recorded depth are passed to XmlConv.XmlEsciDaElemento before
        ' returning, so the caller continues from the depth at which this element started.
        XmlConv.XmlEsciDaElemento(rdr, dp)
        Exit Sub
      Else
        rdr.Read() : If rdr.Depth <= dp Then Exit Sub
      End If
    End While
  End Sub
  ''' <summary>
  ''' With prefix "g" the result is "g:CtlProvaCpt"; Nothing or an empty string gives the bare name.
  ''' </summary>
  Public Shared Shadows Function NomeElementoXml(ByVal ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) = True Then Return "CtlProvaCpt"
    Return ns_prefix & ":CtlProvaCpt"
  End Function

  Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
    Return m_d.GetEnumerator
  End Function
  ''' <summary>
  ''' This member and the others below are Private and are reached only through the IList(Of
  ''' CtlDatoCpt) interface. They pass straight through to m_d, so the items they add or replace are
  ''' stored by reference, not copied.
  ''' </summary>
  Private Function GetEnumerator1() As System.Collections.Generic.IEnumerator(Of CtlDatoCpt) Implements System.Collections.Generic.IEnumerable(Of CtlDatoCpt).GetEnumerator
    Return m_d.GetEnumerator
  End Function
  Private Sub Add(ByVal item As CtlDatoCpt) Implements System.Collections.Generic.ICollection(Of CtlDatoCpt).Add
    m_d.Add(item)
  End Sub
  Private Sub Clear() Implements System.Collections.Generic.ICollection(Of CtlDatoCpt).Clear
    m_d.Clear()
  End Sub
  Private Function Contains(ByVal item As CtlDatoCpt) As Boolean Implements System.Collections.Generic.ICollection(Of CtlDatoCpt).Contains
    Return m_d.Contains(item)
  End Function
  Private Sub CopyTo(ByVal array() As CtlDatoCpt, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of CtlDatoCpt).CopyTo
    m_d.CopyTo(array, arrayIndex)
  End Sub
  Private ReadOnly Property Count() As Integer Implements System.Collections.Generic.ICollection(Of CtlDatoCpt).Count
    Get
      Return m_d.Count
    End Get
  End Property
  ''' <summary>
  ''' Always False: callers using the interface may add, insert and remove data freely.
  ''' </summary>
  Private ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of CtlDatoCpt).IsReadOnly
    Get
      Return False
    End Get
  End Property
  Private Function Remove(ByVal item As CtlDatoCpt) As Boolean Implements System.Collections.Generic.ICollection(Of CtlDatoCpt).Remove
    Return m_d.Remove(item)
  End Function
  Private Function IndexOf(ByVal item As CtlDatoCpt) As Integer Implements System.Collections.Generic.IList(Of CtlDatoCpt).IndexOf
    Return m_d.IndexOf(item)
  End Function
  Private Sub Insert(ByVal index As Integer, ByVal item As CtlDatoCpt) Implements System.Collections.Generic.IList(Of CtlDatoCpt).Insert
    m_d.Insert(index, item)
  End Sub
  Private Property Item(ByVal index As Integer) As CtlDatoCpt Implements System.Collections.Generic.IList(Of CtlDatoCpt).Item
    Get
      Return m_d.Item(index)
    End Get
    Set(ByVal value As CtlDatoCpt)
      m_d.Item(index) = value
    End Set
  End Property
  Private Sub RemoveAt(ByVal index As Integer) Implements System.Collections.Generic.IList(Of CtlDatoCpt).RemoveAt
    m_d.RemoveAt(index)
  End Sub
End Class

''' <summary>
''' DATO registrato in una prova CPT.
''' </summary>
''' <remarks>
''' CONTROLLI:
''' Viene controllato che resistenza alla punta e attrito laterale non siano negativi: qc >= 0 ; fs >= 0.
''' </remarks>
<Serializable()> _
Public Class CtlDatoCpt
  Implements ICloneable, IErrAutoDiagnosi, IXmlConvertibile

  ''' <summary>
  ''' Profondità della punta [m]
  ''' </summary>
  Private m_z As Double
  ''' <summary>
  ''' Resistenza alla punta [Pa]
  ''' </summary>
  Private m_qc As Double
  ''' <summary>
  ''' Attrito laterale [Pa]
  ''' </summary>
  Private m_fs As Double

  Public Sub New()
    Me.New(0.0, 0.0, 0.0)
  End Sub
  Public Sub New(ByVal z As Double, ByVal qc As Double, ByVal fs As Double)
    m_z = z
    m_qc = qc
    m_fs = fs
  End Sub
  Public Sub New(ByVal o As CtlDatoCpt)
    m_z = o.m_z
    m_qc = o.m_qc
    m_fs = o.m_fs
  End Sub

  Property z() As Double
    Get
      Return m_z
    End Get
    Set(ByVal value As Double)
      m_z = value
    End Set
  End Property
  Property Qc() As Double
    Get
      Return m_qc
    End Get
    Set(ByVal value As Double)
      m_qc = value
    End Set
  End Property
  Property Fs() As Double
    Get
      Return m_fs
    End Get
    Set(ByVal value As Double)
      m_fs = value
    End Set
  End Property

  ''' <summary>
  ''' Builds a default listener and passes it to the overload below, which holds all the checks.
  ''' </summary>
  Public Function Controlla() As Int32 Implements IErrAutoDiagnosi.Controlla
    Dim aee As New ErrAscoltaEccezione(Nothing, False)
    Return Me.Controlla(aee)
  End Function
  Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Int32 Implements IErrAutoDiagnosi.Controlla
    ' The listener may already hold errors from other objects, so only the difference in its count
    ' is returned: 0, 1 or 2, one for each negative value among qc and fs. Depth z isn't checked.
    Dim nerr As Integer = aee.NumeroErrori
    If m_qc < 0.0 Then aee.ErroreNumeroOltreLimiteInf("Resistenza alla punta qc negativa.", m_qc, 0.0, UMisGrandezza.Pressione, Err.LivelloErrore.Normale)
    If m_fs < 0.0 Then aee.ErroreNumeroOltreLimiteInf("Attrito laterale fs negativo.", m_fs, 0.0, UMisGrandezza.Pressione, Err.LivelloErrore.Normale)
    Return aee.NumeroErrori - nerr
  End Function

  ''' <summary>
  ''' The ICloneable entry point goes to the typed Clone, so both return an independent copy with
  ''' the same three values.
  ''' </summary>
  Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
    Return Clone()
  End Function
  Shadows Function Clone() As CtlDatoCpt
    Return New CtlDatoCpt(Me)
  End Function
  ''' <summary>
  ''' The three values are compared exactly with &lt;&gt;, with no tolerance. A NaN is never equal
  ''' to anything, itself included, so a datum holding NaN isn't equal even to its own copy.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If obj Is Nothing Then Return False
    If TypeOf obj Is CtlDatoCpt = False Then Return False
    Dim o As CtlDatoCpt = CType(obj, CtlDatoCpt)
    If m_z <> o.m_z Then Return False
    If m_qc <> o.m_qc Then Return False
    If m_fs <> o.m_fs Then Return False
    Return True
  End Function
  Public Shared Operator =(ByVal a As CtlDatoCpt, ByVal b As CtlDatoCpt) As Boolean
    ' A Nothing left operand is equal only to a Nothing right operand.
    If a Is Nothing Then Return b Is Nothing
    Return a.Equals(b)
  End Operator
  Public Shared Operator <>(ByVal a As CtlDatoCpt, ByVal b As CtlDatoCpt) As Boolean
    Return Not (a = b)
  End Operator

  Friend Sub ConvertiInXml(wrt As Xml.XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    ' Numbers are written with XmlConvert, so the text doesn't depend on the current culture, and
    ' ConvertiDaXml reads it back the same way.
    wrt.WriteStartElement("CtlDatoCpt", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("z", ns_uri, Xml.XmlConvert.ToString(m_z))
    wrt.WriteAttributeString("qc", ns_uri, Xml.XmlConvert.ToString(m_qc))
    wrt.WriteAttributeString("fs", ns_uri, Xml.XmlConvert.ToString(m_fs))
    wrt.WriteEndElement()
  End Sub
  Friend Sub ConvertiDaXml(rdr As Xml.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "CtlDatoCpt" Then
      Throw New ErrXmlConvNomeElementoException("CtlDatoCpt", rdr.LocalName)
    End If
    Dim xml_nome As String = rdr.LocalName
    If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then _
      Throw New ErrXmlConvAttributoMancanteException("CtlDatoCpt", "versione")
    ' Only version "1.0" exists for a datum. The version must be the first attribute, which
    ' ConvertiInXml guarantees.
    If rdr.Value <> "1.0" Then _
      Throw New ErrXmlConvVersioneException("CtlDatoCpt", rdr.Value)
    ' Attributes that are missing keep the value the object already had, 0 for a new datum, and
    ' unknown attributes are ignored.
    While rdr.MoveToNextAttribute()
      Select Case rdr.LocalName
        Case "z" : m_z = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "qc" : m_qc = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "fs" : m_fs = Xml.XmlConvert.ToDouble(rdr.Value)
      End Select
    End While
    ' Skip moves the reader past the whole element, including any children, so
    ' CtlProvaCpt.ConvertiDaXml can look for the next sibling.
    rdr.Skip()
  End Sub
  Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) = True Then Return "CtlDatoCpt"
    Return ns_prefix & ":CtlDatoCpt"
  End Function
End Class
