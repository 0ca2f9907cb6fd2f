' Keeps a catalog of CtlProvaSpt tests together with m_spt_pred, the index of the default test or
' -1 for none. That index keeps pointing at the same test as tests are inserted, removed, cleared
' or sorted. The public Spt* methods and the IList(Of CtlProvaSpt) members share m_spt. Add,
' Insert, Remove, RemoveAt and Clear go through the Spt* methods, so the default index is
' maintained either way. The CtlCatalogo overrides expose the catalog as a single category named
' ProveSpt and sort it with the comparers CtlProvaSpt shadows. Persistence works like
' CtlProvaSpt's: keyed values through ISerializable, plus a versioned XML element holding the base
' element followed by each test.
Imports System.Xml

<Serializable()> _
Public NotInheritable Class CtlProveSpt
    Inherits CtlCatalogo
    Implements System.Collections.Generic.IEnumerable(Of CtlProvaSpt)
    Implements System.Collections.Generic.ICollection(Of CtlProvaSpt)
    Implements System.Collections.Generic.IList(Of CtlProvaSpt)
    Implements System.Runtime.Serialization.ISerializable

#Region "Proprietà"

#Region "Proprietà specifiche del catalogo"

    ''' <summary>
    ''' Tests in catalog order; m_spt_pred is an index into this list.
    ''' </summary>
    Private m_spt As List(Of CtlProvaSpt)

    ''' <summary>
    ''' -1 means no default; otherwise the setter and the edit methods keep it between 0 and Count -
    ''' 1.
    ''' </summary>
    Private m_spt_pred As Integer

#End Region

#End Region

#Region "Funzioni shared"

    ''' <summary>
    ''' Creazione di un oggetto contenente i valori predefiniti
    ''' </summary>
    ''' <returns>Oggetto creato</returns>
    Public Shared Function CreaPredefinito() As CtlProveSpt

        ' The sample catalog holds one test of 14 readings, from z 0 down to z -3000, with Nspt
        ' rising from 0 to 50. No default is set, so SptPredefinita stays -1.
        Dim spt As New CtlProveSpt

        ' PROVA DI ESEMPIO
        Dim p As New CtlProvaSpt
        p.Nome = "Esempio"
        p.Note = "Prova SPT di esempio"

        'SONDE
        p.SptAggiungi(0, 0)
        p.SptAggiungi(-100.0, 10)
        p.SptAggiungi(-250.0, 14)
        p.SptAggiungi(-500.0, 30)
        p.SptAggiungi(-750.0, 32)
        p.SptAggiungi(-1000.0, 39)
        p.SptAggiungi(-1250.0, 42)
        p.SptAggiungi(-1500.0, 43)
        p.SptAggiungi(-1750.0, 44)
        p.SptAggiungi(-2000.0, 45)
        p.SptAggiungi(-2250.0, 46)
        p.SptAggiungi(-2500.0, 47)
        p.SptAggiungi(-2750.0, 48)
        p.SptAggiungi(-3000.0, 50)

        ' AGGIUNGE LA PROVA AL CATALOGO
        spt.SptAggiungi(p)

        Return spt

    End Function ' CreaPredefinito

#End Region

#Region "Costruttori e serializzazione"

    ''' <summary>
    ''' Costruttore di default
    ''' </summary>
    Public Sub New()

        MyBase.New()

        m_spt = New List(Of CtlProvaSpt)
        m_spt_pred = -1

    End Sub ' New

    ''' <summary>
    ''' Costruttore per copia
    ''' </summary>
    ''' <param name="o">Oggetto da copiare</param>
    Public Sub New(ByVal o As CtlProveSpt)

        MyBase.New(o)

        ' Each test is copied through CtlProvaSpt's copy constructor, so the copy's tests are
        ' distinct objects, and the default index carries over as a position.
        m_spt = New List(Of CtlProvaSpt)(o.m_spt.Count)
        For Each p As CtlProvaSpt In o.m_spt
            m_spt.Add(New CtlProvaSpt(p))
        Next p

        m_spt_pred = o.m_spt_pred

    End Sub ' New

    ''' <summary>
    ''' Costruttore per deserializzazione
    ''' </summary>
    ''' <param name="info">Informazioni</param>
    ''' <param name="context">Contesto di lettura</param>
    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, _
                      ByVal context As Runtime.Serialization.StreamingContext)

        ' Reads NumProveSpt and then ProvaSpt0..ProvaSpt<n-1>, the keys GetObjectData writes; the
        ' default index is taken as stored.
        Dim num_spt As Integer = info.GetInt32("NumProveSpt")
        m_spt = New List(Of CtlProvaSpt)(num_spt)

        For i As Integer = 0 To num_spt - 1
            m_spt.Add(CType(info.GetValue("ProvaSpt" & i.ToString, GetType(CtlProvaSpt)), CtlProvaSpt))
        Next i

        m_spt_pred = info.GetInt32("ProvaSptPred")

    End Sub ' New

    ''' <summary>
    ''' Serializzazione
    ''' </summary>
    ''' <param name="info">Informazioni</param>
    ''' <param name="context">Contesto di scrittura</param>
    Private Sub GetObjectData(ByVal info As Runtime.Serialization.SerializationInfo, _
                              ByVal context As Runtime.Serialization.StreamingContext) Implements Runtime.Serialization.ISerializable.GetObjectData

        info.AddValue("NumProveSpt", m_spt.Count)
        For i As Integer = 0 To m_spt.Count - 1
            info.AddValue("ProvaSpt" & i.ToString, m_spt(i), GetType(CtlProvaSpt))
        Next i

        info.AddValue("ProvaSptPred", m_spt_pred)

    End Sub ' GetObjectData

#End Region

#Region "Proprietà"

    Default Public ReadOnly Property ProvaSpt(ByVal i As Integer) As CtlProvaSpt
        Get
            ' Returns the stored test itself; the index must be 0..SptNumero-1, or the List
            ' throws.
            Return m_spt(i)
        End Get
    End Property ' ProvaSpt

    Public ReadOnly Property SptNumero() As Integer
        Get
            Return m_spt.Count
        End Get
    End Property ' SptNumero

    Public Property SptPredefinita() As Integer
        Get
            Return m_spt_pred
        End Get
        Set(ByVal Value As Integer)
            ' Out-of-range values clear the default instead of throwing: with 3 tests, 2 is kept,
            ' while 3 or -5 become -1.
            If Value < 0 OrElse Value > m_spt.Count - 1 Then
                m_spt_pred = -1
            Else
                m_spt_pred = Value
            End If
        End Set
    End Property ' SptPredefinita

#End Region

#Region "Metodi"

#Region "Gestione delle prove"

    Public Sub SptAggiungi()

        SptAggiungi(New CtlProvaSpt)

    End Sub ' SptAggiungi

    Public Sub SptAggiungi(ByVal n As String)

        SptAggiungi(New CtlProvaSpt(n))

    End Sub ' SptAggiungi

    Public Sub SptAggiungi(ByVal spt As CtlProvaSpt)

        ' Appending changes no existing index, so the default stays as it is; the reference is
        ' stored, not copied.
        m_spt.Add(spt)

    End Sub ' SptAggiungi

    Public Sub SptInserisci(ByVal ind As Integer, ByVal spt As CtlProvaSpt)

        m_spt.Insert(ind, spt)
        ' Keeps the default on the same test: with default 2, inserting at 1 or 2 moves it to 3,
        ' while inserting at 3 leaves it at 2. With no default (-1) nothing changes.
        If ind <= m_spt_pred Then m_spt_pred += 1

    End Sub ' SptInserisci

    Public Sub SptElimina(ByVal ind As Integer)

        m_spt.RemoveAt(ind)
        ' Deleting the default clears it; deleting before it shifts it down (default 2, ind 0
        ' gives 1); deleting after it changes nothing.
        If ind = m_spt_pred Then
            m_spt_pred = -1
        ElseIf ind < m_spt_pred Then
            m_spt_pred -= 1
        End If

    End Sub ' SptElimina

    Public Sub SptRimuovi()

        ' After the removal, Count equals the removed index, so this clears the default exactly
        ' when it was the last test. On an empty catalog, RemoveAt(-1) throws.
        m_spt.RemoveAt(m_spt.Count - 1)
        If m_spt_pred = m_spt.Count Then m_spt_pred = -1

    End Sub ' SptRimuovi

    Public Sub SptSvuota()

        m_spt.Clear()
        m_spt_pred = -1

    End Sub ' SptSvuota

#End Region

#End Region

#Region "Metodi non accessibili pubblicamente"

#Region "Ordinamento"

    Private Sub Ordina(ByVal or_spt As IComparer(Of CtlProvaSpt))

        ' SPTO PREDEFINITO PRE-ORDINAMENTO
        Dim spt_pred As CtlProvaSpt = Nothing
        ' Keeps a reference to the default test, because sorting moves it.
        If m_spt_pred >= 0 Then
            spt_pred = m_spt(m_spt_pred)
        End If

        ' ORDINA LA LISTA
        m_spt.Sort(or_spt)

        ' RICOSTRUISCE L'INDICE PREDEFINITO POST-ORDINAMENTO
        If spt_pred IsNot Nothing Then
            ' Finds the default test's new position. List.Sort is not stable, so tests with equal
            ' keys may change their relative order.
            m_spt_pred = m_spt.IndexOf(spt_pred)
        End If

    End Sub ' Ordina

    ''' <summary>
    ''' Same as the IComparer overload, but for a Comparison delegate, which the CtlOrdina* methods
    ''' pass via AddressOf.
    ''' </summary>
    Private Sub Ordina(ByVal or_spt As Comparison(Of CtlProvaSpt))

        ' SPTO PREDEFINITO PRE-ORDINAMENTO
        Dim spt_pred As CtlProvaSpt = Nothing
        If m_spt_pred >= 0 Then
            spt_pred = m_spt(m_spt_pred)
        End If

        ' ORDINA LA LISTA
        m_spt.Sort(or_spt)

        ' RICOSTRUISCE L'INDICE PREDEFINITO POST-ORDINAMENTO
        If spt_pred IsNot Nothing Then
            m_spt_pred = m_spt.IndexOf(spt_pred)
        End If

    End Sub ' Ordina

#End Region


#Region "Implementazione MustOverride"

    Public Overrides ReadOnly Property CtlNomeEleXML() As String
        Get
            Return NomeElementoXml(Nothing)
        End Get
    End Property

    Public Overrides ReadOnly Property CtlCatNumero() As Integer
        Get
            ' The catalog exposes a single category, index 0, named ProveSpt.
            Return 1
        End Get
    End Property

    Public Overrides ReadOnly Property CtlCatNome(ByVal i As Integer) As String
        Get
            Select Case i

                Case 0
                    Return "ProveSpt"

                Case Else
                    Return Nothing

            End Select
        End Get
    End Property

    Public Overrides Property CtlCatPredefinito(ByVal i As Integer) As Integer
        Get
            ' Category 0 maps to SptPredefinita; any other index reads -1, and writes to it are
            ' ignored.
            Select Case i

                Case 0
                    Return SptPredefinita

                Case Else
                    Return -1

            End Select
        End Get
        Set(ByVal value As Integer)
            Select Case i

                Case 0
                    ' Goes through SptPredefinita, so out-of-range values become -1.
                    SptPredefinita = value

            End Select
        End Set
    End Property

    Public Overrides Sub CtlOrdinaPerNumeroScelteCres()

        ' Each ordering uses the CtlProvaSpt comparer, which in turn defers to CtlElemento's, and
        ' keeps the default test through Ordina.
        Ordina(AddressOf CtlProvaSpt.ConfrontaPerNumeroScelteCres)

    End Sub

    Public Overrides Sub CtlOrdinaPerNumeroScelteDecr()

        Ordina(AddressOf CtlProvaSpt.ConfrontaPerNumeroScelteDecr)

    End Sub

    Public Overrides Sub CtlOrdinaPerDataUltimaSceltaCres()

        Ordina(AddressOf CtlProvaSpt.ConfrontaPerDataUltimaSceltaCres)

    End Sub

    Public Overrides Sub CtlOrdinaPerDataUltimaSceltaDecr()

        Ordina(AddressOf CtlProvaSpt.ConfrontaPerDataUltimaSceltaDecr)

    End Sub

    Public Overrides Function Clone() As CtlCatalogo

        ' Deep copy through the copy constructor.
        Return New CtlProveSpt(Me)

    End Function ' Clone

    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        If Not MyBase.Equals(obj) Then Return False

        If obj Is Nothing Then Return False

        If Not (TypeOf (obj) Is CtlProveSpt) Then Return False

        Dim o As CtlProveSpt = CType(obj, CtlProveSpt)

        ' Tests are compared pairwise in order with CtlProvaSpt.Equals, which covers each test's
        ' readings and instrument data. The same tests in another order, or a different default
        ' index, make the catalogs unequal.
        If m_spt.Count <> o.m_spt.Count Then Return False
        For i As Integer = 0 To m_spt.Count - 1
            If Not m_spt.Item(i).Equals(o.m_spt.Item(i)) Then Return False
        Next i

        If m_spt_pred <> o.m_spt_pred Then Return False

        Return True

    End Function ' Equals

    Public Shared Operator =(ByVal a As CtlProveSpt, ByVal b As CtlProveSpt) As Boolean

        If a Is Nothing Then
            ' Se anche b è Nothing restituisce true, 
            ' altrimenti false
            Return b Is Nothing
        Else
            Return a.Equals(b)
        End If

    End Operator ' =

    Public Shared Operator <>(ByVal a As CtlProveSpt, ByVal b As CtlProveSpt) As Boolean

        Return Not (a = b)

    End Operator ' <>

    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)

        'SCRIVE TAG PRINCIPALE
        wrt.WriteStartElement("CtlProveSpt", ns_uri)

        'SCRIVE ATTRIBUTI DELL'OGGETTO
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' nspt must come right after versione, since ConvertiDaXml reads it as the second
        ' attribute; sptp may follow anywhere later.
        wrt.WriteAttributeString("nspt", ns_uri, XmlConvert.ToString(m_spt.Count))
        wrt.WriteAttributeString("sptp", ns_uri, XmlConvert.ToString(m_spt_pred))

        'SCRIVE IL TAG PADRE
        MyBase.ConvertiInXml(wrt, ns_uri)

        'SCRIVE GLI EVENTUALI TAG DEI SOTTO-ELEMENTI:
        For i As Integer = 0 To m_spt.Count - 1
            ' Each test writes its own CtlProvaSpt element at version 2.0, so its instrument data
            ' is included.
            m_spt(i).ConvertiInXml(wrt, ns_uri)
        Next i

        'TAG FINALE
        wrt.WriteEndElement()

    End Sub ' ConvertiInXml


    Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)

        'VERIFICA CORRETTEZZA TAG PRINCIPALE
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "CtlProveSpt" Then Throw New ErrXmlConvNomeElementoException("CtlProveSpt", rdr.LocalName)

        'LEGGE ATTRIBUTI DELL'OGGETTO
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("CtlProveSpt", "versione")
        ' Only version 1.0 is accepted for the catalog element.
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("CtlProveSpt", rdr.Value)
        ' nspt is required and must be the second attribute.
        If Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> "nspt" Then Throw New ErrXmlConvAttributoMancanteException("CtlProveSpt", "nspt")
        Dim nu_spt As Integer = XmlConvert.ToInt32(rdr.Value)

        Dim attr As String
        ' sptp is optional. If it is absent, m_spt_pred keeps its current value, which is -1 on a
        ' new catalog. The value read is stored without the range check SptPredefinita applies.
        While rdr.MoveToNextAttribute()
            attr = rdr.LocalName
            Select Case attr
                Case "sptp" : m_spt_pred = XmlConvert.ToInt32(rdr.Value)
            End Select
        End While
        rdr.MoveToElement()

        'STABILISCE LIVELLO DI PROFONDITA'
        Dim v_d As Integer = rdr.Depth

        'LETTURA TAG PADRE
        Do
            ' Moves to the first child element, the base element; if the depth drops to v_d or
            ' below first, the method returns and no tests are read.
            rdr.Read()
            If rdr.Depth <= v_d Then Exit Sub
        Loop While rdr.NodeType <> XmlNodeType.Element
        MyBase.ConvertiDaXml(rdr, ns_uri)

        'LETTURA SOTTO-ELEMENTI
        m_spt = New List(Of CtlProvaSpt)(nu_spt)
        ' Reads exactly nspt test elements, and the new list replaces any earlier tests.
        For i As Integer = 0 To nu_spt - 1
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= v_d Then Exit Sub
            Loop
            ' A fresh CtlProvaSpt reads its own element, including its 1.0/2.0 version handling.
            Dim p As New CtlProvaSpt
            p.ConvertiDaXml(rdr, ns_uri)
            m_spt.Add(p)
        Next i

        'CONTROLLA RAGGIUNGIMENTO TAG DI FINE OGGETTO
        XmlConv.XmlEsciDaElemento(rdr, v_d)

    End Sub ' ConvertiDaXml


    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

        ' For example, prefix "p" gives "p:CtlProveSpt", while Nothing or "" gives the bare name.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "CtlProveSpt"
        Else
            Return ns_prefix & ":" & "CtlProveSpt"
        End If

    End Function

#End Region

#End Region

#Region "Metodi dell'interfaccia"

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Enumerates m_spt directly; changing the catalog during enumeration makes the List
        ' enumerator throw.
        Return m_spt.GetEnumerator
    End Function

    Private Function GetEnumeratorSpt() As System.Collections.Generic.IEnumerator(Of CtlProvaSpt) Implements System.Collections.Generic.IEnumerable(Of CtlProvaSpt).GetEnumerator
        Return m_spt.GetEnumerator
    End Function

    Private Sub ICollADD(ByVal item As CtlProvaSpt) Implements System.Collections.Generic.ICollection(Of CtlProvaSpt).Add
        ' Routed through SptAggiungi so interface callers get the same behaviour as the public
        ' methods.
        SptAggiungi(item)
    End Sub

    Private Sub ICollClear() Implements System.Collections.Generic.ICollection(Of CtlProvaSpt).Clear
        ' Clearing through SptSvuota also resets the default to -1.
        SptSvuota()
    End Sub

    Private Function ICollContains(ByVal item As CtlProvaSpt) As Boolean Implements System.Collections.Generic.ICollection(Of CtlProvaSpt).Contains
        ' Contains and IndexOf match with CtlProvaSpt's overridden Equals, so an equal copy counts
        ' as found.
        Return m_spt.Contains(item)
    End Function

    Private Sub ICollCopyTo(ByVal array() As CtlProvaSpt, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of CtlProvaSpt).CopyTo
        m_spt.CopyTo(array, arrayIndex)
    End Sub

    Private ReadOnly Property ICollCount() As Integer Implements System.Collections.Generic.ICollection(Of CtlProvaSpt).Count
        Get
            Return m_spt.Count
        End Get
    End Property

    Private ReadOnly Property ICollisReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of CtlProvaSpt).IsReadOnly
        Get
            Return False
        End Get
    End Property

    Private Function ICollRemove(ByVal item As CtlProvaSpt) As Boolean Implements System.Collections.Generic.ICollection(Of CtlProvaSpt).Remove
        ' Removes the first test equal to item and adjusts the default through SptElimina; when
        ' nothing matches, it returns False without changes.
        Dim by_ind As Integer = m_spt.IndexOf(item)
        If by_ind < 0 Then Return False
        SptElimina(by_ind)
        Return True
    End Function

    Private Function IListIndexOf(ByVal item As CtlProvaSpt) As Integer Implements System.Collections.Generic.IList(Of CtlProvaSpt).IndexOf
        Return m_spt.IndexOf(item)
    End Function

    Private Sub IListInsert(ByVal index As Integer, ByVal item As CtlProvaSpt) Implements System.Collections.Generic.IList(Of CtlProvaSpt).Insert
        SptInserisci(index, item)
    End Sub

    Private Property IListItem(ByVal index As Integer) As CtlProvaSpt Implements System.Collections.Generic.IList(Of CtlProvaSpt).Item
        Get
            Return m_spt.Item(index)
        End Get
        Set(ByVal value As CtlProvaSpt)
            ' Replaces the test in place without touching m_spt_pred, so a default at this index
            ' then refers to the new test.
            m_spt.Item(index) = value
        End Set
    End Property

    Private Sub IListRemoveAt(ByVal index As Integer) Implements System.Collections.Generic.IList(Of CtlProvaSpt).RemoveAt
        ' Gets the same default-index upkeep as SptElimina.
        SptElimina(index)
    End Sub

#End Region

End Class ' CtlProveSpt
