' Holds one test: a name, notes, an ordered list of CtlDatoSpt readings with z and Nspt values,
' and a GeoDatiStrumentoSpt of instrument data, on top of the choice count and last-choice date
' kept by CtlElemento. The Spt* methods and the IList(Of CtlDatoSpt) members all edit the same
' m_d, so readings added one way are seen the other way. The object is persisted in two ways.
' ISerializable writes keyed values (NumDati, then Dato0, Dato1, ...) that the deserialization
' constructor reads back under the same keys. ConvertiInXml and ConvertiDaXml write and read an
' XML element whose children (base element, readings, instrument data) must come in the same order
' on both sides. Equality, which CtlProveSpt relies on, compares base data, instrument data, name,
' notes and every reading in order.
Imports System.Xml

<Serializable()> _
Public NotInheritable Class CtlProvaSpt
    Inherits CtlElemento
    Implements System.Collections.Generic.IEnumerable(Of CtlDatoSpt)
    Implements System.Collections.Generic.ICollection(Of CtlDatoSpt)
    Implements System.Collections.Generic.IList(Of CtlDatoSpt)
    Implements System.Runtime.Serialization.ISerializable


#Region "Implementazione delle interfacce"

    ' EVENTI DELL'INTERFACCIA: NESSUNO

    ' METODI DELL'INTERFACCIA: NESSUNO

    ' PROPRIETA' DELL'INTERFACCIA: NESSUNO

#End Region


#Region "Membri dati privati"

    Private m_nome As String
    Private m_note As String

    ''' <summary>
    ''' Readings in insertion order; AltezzaTotaleProva reads the first and last entries, so this
    ''' order matters.
    ''' </summary>
    Private m_d As List(Of CtlDatoSpt)

    ''' <summary>
    ''' Every constructor except the deserialization one creates this object, and ConvertiDaXml for
    ''' version 2.0 reads into the existing instance.
    ''' </summary>
    Private m_ds As GeoDatiStrumentoSpt

#End Region


#Region "Costruttori e serializzazione"

    ''' <summary>
    ''' Confronto fra due oggetti (ordine per numero di scelte in ordine crescente)
    ''' </summary>
    ''' <param name="x">Primo oggetto da confrontare</param>
    ''' <param name="y">Secondo oggetto da confrontare</param>
    ''' <returns>Valore di confronto (numero di scelte)</returns>
    Protected Friend Shared Shadows Function ConfrontaPerNumeroScelteCres(ByVal x As CtlProvaSpt, _
                                                                          ByVal y As CtlProvaSpt) As Integer

        ' Typed on CtlProvaSpt so that CtlProveSpt can pass AddressOf to List.Sort as a
        ' Comparison(Of CtlProvaSpt); the ordering itself comes from CtlElemento's comparer, as in
        ' the three functions below.
        Return CtlElemento.ConfrontaPerNumeroScelteCres(x, y)

    End Function ' ConfrontaPerNumeroScelteCres


    ''' <summary>
    ''' Confronto fra due oggetti (ordine per numero di scelte in ordine decrescente)
    ''' </summary>
    ''' <param name="x">Primo oggetto da confrontare</param>
    ''' <param name="y">Secondo oggetto da confrontare</param>
    ''' <returns>Valore di confronto (numero di scelte)</returns>
    Protected Friend Shared Shadows Function ConfrontaPerNumeroScelteDecr(ByVal x As CtlProvaSpt, _
                                                                          ByVal y As CtlProvaSpt) As Integer

        Return CtlElemento.ConfrontaPerNumeroScelteDecr(x, y)

    End Function ' ConfrontaPerNumeroScelteDecr


    ''' <summary>
    ''' Confronto fra due oggetti (ordine per data dell'ultima scelta in ordine crescente)
    ''' </summary>
    ''' <param name="x">Primo oggetto da confrontare</param>
    ''' <param name="y">Secondo oggetto da confrontare</param>
    ''' <returns>Valore di confronto (data dell'ultima scelta)</returns>
    Protected Friend Shared Shadows Function ConfrontaPerDataUltimaSceltaCres(ByVal x As CtlProvaSpt, _
                                                                              ByVal y As CtlProvaSpt) As Integer

        Return CtlElemento.ConfrontaPerDataUltimaSceltaCres(x, y)

    End Function ' ConfrontaPerDataUltimaSceltaCres

    ''' <summary>
    ''' Confronto fra due oggetti (ordine per data dell'ultima scelta in ordine decrescente)
    ''' </summary>
    ''' <param name="x">Primo oggetto da confrontare</param>
    ''' <param name="y">Secondo oggetto da confrontare</param>
    ''' <returns>Valore di confronto (data dell'ultima scelta)</returns>
    Protected Friend Shared Shadows Function ConfrontaPerDataUltimaSceltaDecr(ByVal x As CtlProvaSpt, _
                                                                              ByVal y As CtlProvaSpt) As Integer

        Return CtlElemento.ConfrontaPerDataUltimaSceltaDecr(x, y)

    End Function ' ConfrontaPerDataUltimaSceltaDecr

    ''' <summary>
    ''' Costruttore di default
    ''' </summary>
    Public Sub New()

        MyBase.New()

        m_nome = String.Empty
        m_note = String.Empty

        ' Sonda
        m_d = New List(Of CtlDatoSpt)

        ' Strumento
        m_ds = New GeoDatiStrumentoSpt

    End Sub

    ''' <summary>
    ''' Costruttore per assegnazione di nome
    ''' </summary>
    Public Sub New(ByVal n As String)

        MyBase.New()

        ' The name is stored as given, Nothing included.
        m_nome = n
        m_note = String.Empty

        ' Sonda
        m_d = New List(Of CtlDatoSpt)

        ' Strumento
        m_ds = New GeoDatiStrumentoSpt

    End Sub

    ''' <summary>
    ''' Costruttore per copia
    ''' </summary>
    ''' <param name="o">Oggetto da copiare</param>
    Public Sub New(ByVal o As CtlProvaSpt)

        MyBase.New(o)

        m_nome = o.m_nome
        m_note = o.m_note

        ' Each reading is copied through CtlDatoSpt's copy constructor, so the two lists share no
        ' reading objects, and Clone depends on this.
        m_d = New List(Of CtlDatoSpt)(o.m_d.Count)
        For Each d As CtlDatoSpt In o.m_d
            m_d.Add(New CtlDatoSpt(d))
        Next d

        ' The instrument data is likewise copied rather than shared.
        m_ds = New GeoDatiStrumentoSpt(o.m_ds)

    End Sub

    ''' <summary>
    ''' Costruttore per deserializzazione
    ''' </summary>
    ''' <param name="info">Informazioni</param>
    ''' <param name="context">Contesto di lettura</param>
    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, _
                      ByVal context As Runtime.Serialization.StreamingContext)

        ' The base's choice count and date are read at the end, as GetObjectData writes them.
        MyBase.New()

        m_nome = info.GetString("Nome")
        m_note = info.GetString("Note")

        ' NumDati tells how many Dato<i> keys follow: for example, 3 means Dato0, Dato1 and Dato2,
        ' the same keys GetObjectData writes.
        Dim num_d As Integer = info.GetInt32("NumDati")
        m_d = New List(Of CtlDatoSpt)(num_d)

        For i As Integer = 0 To num_d - 1
            m_d.Add(CType(info.GetValue("Dato" & i.ToString, GetType(CtlDatoSpt)), CtlDatoSpt))
        Next i

        m_ds = CType(info.GetValue("DatiStrumento", GetType(GeoDatiStrumentoSpt)), GeoDatiStrumentoSpt)
        CtlNumeroScelte = info.GetInt32("NumeroScelte")
        CtlDataUltimaScelta = info.GetDateTime("DataUltimaScelta")


    End Sub ' New


    ''' <summary>
    ''' Serializzazione
    ''' </summary>
    ''' <param name="info">Informazioni</param>
    ''' <param name="context">Contesto di scrittura</param>
    Private Sub GetObjectData(ByVal info As Runtime.Serialization.SerializationInfo, _
                              ByVal context As Runtime.Serialization.StreamingContext) Implements Runtime.Serialization.ISerializable.GetObjectData

        ' These key names must stay identical to the ones the deserialization constructor reads,
        ' or stored data can no longer be read back.
        info.AddValue("Nome", m_nome)
        info.AddValue("Note", m_note)

        info.AddValue("NumDati", m_d.Count)
        For i As Integer = 0 To m_d.Count - 1
            info.AddValue("Dato" & i.ToString, m_d(i), GetType(CtlDatoSpt))
        Next i

        info.AddValue("DatiStrumento", m_ds, GetType(GeoDatiStrumentoSpt))
        info.AddValue("NumeroScelte", CtlNumeroScelte)
        info.AddValue("DataUltimaScelta", CtlDataUltimaScelta)

    End Sub


#End Region


#Region "Proprietà"

    Public Property Nome() As String
        Get
            Return m_nome
        End Get
        Set(ByVal value As String)
            m_nome = value
        End Set
    End Property

    Public Property Note() As String
        Get
            Return m_note
        End Get
        Set(ByVal value As String)
            m_note = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored reading itself, so editing its fields changes this test; an index outside
    ''' 0..SptNumero-1 makes the List throw.
    ''' </summary>
    Default Public ReadOnly Property Dato(ByVal i As Integer) As CtlDatoSpt
        Get
            Return m_d(i)
        End Get
    End Property

    Public ReadOnly Property SptNumero() As Integer
        Get
            Return m_d.Count
        End Get
    End Property

    Public ReadOnly Property DatiStrumento() As GeoDatiStrumentoSpt
        Get
            Return m_ds
        End Get
    End Property

#End Region


#Region "Metodi"

#Region "Gestione della sonda"

    Public Sub SptAggiungi()

        ' Appends a reading made by CtlDatoSpt's default constructor.
        SptAggiungi(New CtlDatoSpt)

    End Sub

    Public Sub SptAggiungi(ByVal d As CtlDatoSpt)

        ' Stores the caller's reference, not a copy, so later edits by the caller show up here.
        m_d.Add(d)

    End Sub

    Public Sub SptAggiungi(ByVal z As Double, ByVal n As Double)

        m_d.Add(New CtlDatoSpt(z, n))

    End Sub

    Public Sub SptInserisci(ByVal ind As Integer, ByVal d As CtlDatoSpt)

        ' ind may equal SptNumero, which appends; List.Insert throws for anything outside
        ' 0..Count.
        m_d.Insert(ind, d)

    End Sub

    Public Sub SptInserisci(ByVal ind As Integer, ByVal z As Double, ByVal n As Double)

        m_d.Insert(ind, New CtlDatoSpt(z, n))

    End Sub

    Public Sub SptElimina(ByVal ind As Integer)

        m_d.RemoveAt(ind)

    End Sub

    Public Sub SptRimuovi()

        ' Removes the last reading; on an empty list Count - 1 is -1 and List.RemoveAt throws.
        m_d.RemoveAt(m_d.Count - 1)

    End Sub

    Public Sub SptSvuota()

        m_d.Clear()

    End Sub

    ''' <summary>
    ''' Compares name, notes and readings pairwise in order, but not instrument data or base data,
    ''' which Equals adds. The same readings in a different order make the tests unequal.
    ''' </summary>
    Public Function SptUguali(ByVal b As CtlProvaSpt) As Boolean

        If m_nome <> b.m_nome Then Return False
        If m_note <> b.m_note Then Return False

        If m_d.Count <> b.m_d.Count Then Return False
        For i As Integer = 0 To m_d.Count - 1
            If Not m_d.Item(i).Equals(b.m_d.Item(i)) Then Return False
        Next i

        Return True

    End Function

    Public Function AltezzaTotaleProva() As Double

        ' At least two readings are needed. The result is the first z minus the last z, so
        ' readings from z 0 down to z -3000 give 3000; stored in the opposite order they give
        ' -3000.
        If m_d.Count > 1 Then
            Return m_d(0).z - m_d(m_d.Count - 1).z
        Else
            Return 0.0
        End If

    End Function

    Public Sub SptMinMax(ByRef Nmin As Double, ByRef Nmax As Double)

        Nmin = 0.0
        Nmax = 0.0

        ' With no readings both outputs stay 0.0.
        If m_d.Count <= 0 Then Exit Sub

        ' Seeding with the first reading keeps zero out of the range unless a reading has it: Nspt
        ' 10, 14 and 30 give Nmin 10 and Nmax 30, not 0 and 30.
        Nmin = m_d(0).Nspt
        Nmax = m_d(0).Nspt
        For i As Integer = 0 To m_d.Count - 1
            Nmin = Math.Min(m_d(i).Nspt, Nmin)
            Nmax = Math.Max(m_d(i).Nspt, Nmax)
        Next i

    End Sub

    Public Sub Trasla(ByVal dz As Double)

        For i As Integer = 0 To m_d.Count - 1
            ' Shifts each reading's z in place; AltezzaTotaleProva is unchanged because both ends
            ' move by the same dz.
            m_d(i).z += dz
        Next i

    End Sub

#End Region


#Region "Implementazione MustOverride"

    Public Overrides Function Clone() As CtlElemento

        ' Deep copy through the copy constructor, returned as CtlElemento to fit the base
        ' signature.
        Return New CtlProvaSpt(Me)

    End Function ' Clone

    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        ' The base comparison of its own data runs before the Nothing and type checks.
        If Not MyBase.Equals(obj) Then Return False

        If obj Is Nothing Then Return False

        If Not (TypeOf (obj) Is CtlProvaSpt) Then Return False

        Dim o As CtlProvaSpt = CType(obj, CtlProvaSpt)

        ' Object.Equals returns False when only one side is Nothing and otherwise calls
        ' GeoDatiStrumentoSpt's Equals.
        If Not Object.Equals(Me.m_ds, o.m_ds) Then Return False

        Return SptUguali(o)

    End Function ' Equals

    Public Shared Operator =(ByVal a As CtlProvaSpt, ByVal b As CtlProvaSpt) As Boolean

        If a Is Nothing Then
            ' Se anche b è Nothing restituisce true, 
            ' altrimenti false
            Return b Is Nothing
        Else
            ' a.Equals does the full value comparison, so two distinct objects with the same
            ' content are equal under =.
            Return a.Equals(b)
        End If

    End Operator ' =

    Public Shared Operator <>(ByVal a As CtlProvaSpt, ByVal b As CtlProvaSpt) As Boolean

        Return Not (a = b)

    End Operator ' <>

    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)

        'SCRIVE TAG PRINCIPALE
        wrt.WriteStartElement("CtlProvaSpt", ns_uri)

        'SCRIVE ATTRIBUTI DELL'OGGETTO
        wrt.WriteAttributeString("versione", ns_uri, "2.0")
        wrt.WriteAttributeString("nome", ns_uri, m_nome)
        wrt.WriteAttributeString("note", ns_uri, m_note)
        ' nd tells the reader how many reading elements to expect after the base element; versione
        ' 2.0 signals that an instrument-data element follows them.
        wrt.WriteAttributeString("nd", ns_uri, XmlConvert.ToString(m_d.Count))

        'SCRIVE IL TAG PADRE
        MyBase.ConvertiInXml(wrt, ns_uri)

        'SCRIVE GLI EVENTUALI TAG DEI SOTTO-ELEMENTI:
        For i As Integer = 0 To m_d.Count - 1
            ' Children are written in a fixed order (base element, readings, instrument data)
            ' because ConvertiDaXml reads them by position.
            m_d(i).ConvertiInXml(wrt, ns_uri)
        Next i

        ' DATI DELLO STRUMENTO
        m_ds.ConvertiInXml(wrt, ns_uri)

        ' TAG FINALE
        wrt.WriteEndElement()

    End Sub ' ConvertiInXml

    Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)

        'VERIFICA CORRETTEZZA TAG PRINCIPALE
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "CtlProvaSpt" Then Throw New ErrXmlConvNomeElementoException("CtlProvaSpt", rdr.LocalName)

        'LEGGE ATTRIBUTI DELL'OGGETTO
        Dim vers As Double

        ' versione must be the first attribute. Version 1.0 elements have no instrument-data
        ' child, while 2.0 elements have one.
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("CtlProvaSpt", "versione")
        If rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0" Then Throw New ErrXmlConvVersioneException("CtlProvaSpt", rdr.Value)
        ' vers is 1.0 or 2.0 here and is used only to decide below whether an instrument-data
        ' element is read.
        vers = XmlConvert.ToDouble(rdr.Value)

        Dim attr As String, num_d As Integer = 0
        ' The remaining attributes may come in any order, and unknown ones are ignored. A missing
        ' nome or note keeps the current value, and a missing nd leaves num_d at 0, so no readings
        ' are read.
        While rdr.MoveToNextAttribute()
            attr = rdr.LocalName
            Select Case attr
                Case "nome" : m_nome = rdr.Value
                Case "note" : m_note = rdr.Value
                Case "nd" : num_d = XmlConvert.ToInt32(rdr.Value)
            End Select
        End While
        ' Returns to the element node so that Depth reports the element's own depth.
        rdr.MoveToElement()

        'STABILISCE LIVELLO DI PROFONDITA'
        Dim v_d As Integer = rdr.Depth

        'LETTURA TAG PADRE
        Do
            ' Skips non-element nodes to the first child, which must be the base element. Reaching
            ' depth v_d or less means the element has closed, and the method returns with only the
            ' fields read so far.
            rdr.Read()
            If rdr.Depth <= v_d Then Exit Sub
        Loop While rdr.NodeType <> XmlNodeType.Element
        MyBase.ConvertiDaXml(rdr, ns_uri)

        'LETTURA SOTTO-ELEMENTI
        m_d = New List(Of CtlDatoSpt)(num_d)
        ' Reads exactly nd reading elements in sequence, replacing any earlier readings; each
        ' CtlDatoSpt.ConvertiDaXml call starts positioned on that reading's element.
        For i As Integer = 0 To num_d - 1
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= v_d Then Exit Sub
            Loop
            Dim d As New CtlDatoSpt
            d.ConvertiDaXml(rdr, ns_uri)
            m_d.Add(d)
        Next i

        ' LETTURA DATI DELLO STRUMENTO
        If vers < 2 Then
            ' For version 1.0 the instrument data is reset to defaults.
            m_ds = New GeoDatiStrumentoSpt
        Else
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= v_d Then Exit Sub
            Loop
            ' Reads into the existing m_ds rather than a new instance.
            m_ds.ConvertiDaXml(rdr, ns_uri)
        End If

        'CONTROLLA RAGGIUNGIMENTO TAG DI FINE OGGETTO
        XmlConv.XmlEsciDaElemento(rdr, v_d)

    End Sub ' ConvertiDaXml

    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

        ' For example, prefix "p" gives "p:CtlProvaSpt", while Nothing or "" gives the bare name.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "CtlProvaSpt"
        Else
            Return ns_prefix & ":" & "CtlProvaSpt"
        End If

    End Function

#End Region

#End Region


#Region "Metodi dell'interfaccia"

    ''' <summary>
    ''' Public non-generic enumerator over the readings; the generic one below is reached through
    ''' the interface. Changing the list while enumerating makes the List enumerator throw.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_d.GetEnumerator
    End Function

    Private Function GetEnumeratorSpt() As System.Collections.Generic.IEnumerator(Of CtlDatoSpt) Implements System.Collections.Generic.IEnumerable(Of CtlDatoSpt).GetEnumerator
        Return m_d.GetEnumerator
    End Function

    Private Sub ICollADD(ByVal item As CtlDatoSpt) Implements System.Collections.Generic.ICollection(Of CtlDatoSpt).Add
        m_d.Add(item)
    End Sub

    Private Sub ICollClear() Implements System.Collections.Generic.ICollection(Of CtlDatoSpt).Clear
        m_d.Clear()
    End Sub

    Private Function ICollContains(ByVal item As CtlDatoSpt) As Boolean Implements System.Collections.Generic.ICollection(Of CtlDatoSpt).Contains
        ' Contains, Remove and IndexOf match through the List's default equality, which here is
        ' CtlDatoSpt's Equals.
        Return m_d.Contains(item)
    End Function

    Private Sub ICollCopyTo(ByVal array() As CtlDatoSpt, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of CtlDatoSpt).CopyTo
        m_d.CopyTo(array, arrayIndex)
    End Sub

    Private ReadOnly Property ICollCount() As Integer Implements System.Collections.Generic.ICollection(Of CtlDatoSpt).Count
        Get
            Return m_d.Count
        End Get
    End Property

    Private ReadOnly Property ICollisReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of CtlDatoSpt).IsReadOnly
        Get
            ' Reports the collection as writable, in line with the Add, Insert and Remove members
            ' that edit m_d.
            Return False
        End Get
    End Property

    Private Function ICollRemove(ByVal item As CtlDatoSpt) As Boolean Implements System.Collections.Generic.ICollection(Of CtlDatoSpt).Remove
        Return m_d.Remove(item)
    End Function

    Private Function IListIndexOf(ByVal item As CtlDatoSpt) As Integer Implements System.Collections.Generic.IList(Of CtlDatoSpt).IndexOf
        Return m_d.IndexOf(item)
    End Function

    Private Sub IListInsert(ByVal index As Integer, ByVal item As CtlDatoSpt) Implements System.Collections.Generic.IList(Of CtlDatoSpt).Insert
        m_d.Insert(index, item)
    End Sub

    Private Property IListItem(ByVal index As Integer) As CtlDatoSpt Implements System.Collections.Generic.IList(Of CtlDatoSpt).Item
        Get
            Return m_d.Item(index)
        End Get
        Set(ByVal value As CtlDatoSpt)
            ' Replaces the stored reading reference at index.
            m_d.Item(index) = value
        End Set
    End Property

    Private Sub IListRemoveAt(ByVal index As Integer) Implements System.Collections.Generic.IList(Of CtlDatoSpt).RemoveAt
        m_d.RemoveAt(index)
    End Sub

#End Region

End Class ' CtlProvaSpt
