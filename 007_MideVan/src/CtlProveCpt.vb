' Keeps a catalogue of CPT tests in a list, together with the index of the default test. The tests
' can be reached through the Cpt methods or through IList(Of CtlProvaCpt). Each method that adds,
' inserts, removes or sorts tests updates m_cpt_pred so that it keeps pointing at the same test,
' or sets it to -1 once that test is gone. The catalogue is stored in two ways. Binary
' serialization uses the keys NumProveCpt, ProvaCpt0 to ProvaCpt(n-1) and ProvaCptPred. XML uses a
' CtlProveCpt element that carries the count and the default as attributes, holds the CtlCatalogo
' element as its first child and then one element per test.
Imports System.Xml

''' <summary>
''' A catalogue of CPT tests plus the index of the default test, where -1 means none.
''' </summary>
<Serializable()> _
Public NotInheritable Class CtlProveCpt
    Inherits CtlCatalogo
    Implements System.Collections.Generic.IEnumerable(Of CtlProvaCpt)
    Implements System.Collections.Generic.ICollection(Of CtlProvaCpt)
    Implements System.Collections.Generic.IList(Of CtlProvaCpt)
    Implements System.Runtime.Serialization.ISerializable

#Region "Proprietà"

#Region "Proprietà specifiche del catalogo"

    ''' <summary>
    ''' The list belongs to this catalogue; the copy constructor builds a new list of new test
    ''' objects, so two catalogues never share this list.
    ''' </summary>
    Private m_cpt As List(Of CtlProvaCpt)

    ''' <summary>
    ''' The setter and the list methods keep this at -1 or a valid index into m_cpt. Values read
    ''' from a stream or from XML are taken exactly as stored.
    ''' </summary>
    Private m_cpt_pred As Integer

#End Region

#End Region

#Region "Funzioni shared"

    ''' <summary>
    ''' Creazione di un oggetto contenente i valori predefiniti
    ''' </summary>
    ''' <returns>Oggetto creato</returns>
    Public Shared Function CreaPredefinito() As CtlProveCpt

        ' A new catalogue starts with m_cpt_pred = -1 and CptAggiungi does not change it, so the
        ' returned catalogue has one test and no default.
        Dim cpt As New CtlProveCpt

        ' PROVA DI ESEMPIO
        Dim p As New CtlProvaCpt
        p.Nome = "Esempio"
        p.Note = "Prova CPT di esempio"

        'LETTURE: quota, resistenza alla punta qc e laterale fs, crescenti con la profondità.
        p.CptAggiungi(0, 0, 0)
        p.CptAggiungi(-100.0, 20, 0.4)
        p.CptAggiungi(-250.0, 28, 0.6)
        p.CptAggiungi(-500.0, 45, 0.9)
        p.CptAggiungi(-750.0, 52, 1.0)
        p.CptAggiungi(-1000.0, 60, 1.1)
        p.CptAggiungi(-1250.0, 68, 1.2)
        p.CptAggiungi(-1500.0, 75, 1.3)
        p.CptAggiungi(-1750.0, 82, 1.4)
        p.CptAggiungi(-2000.0, 90, 1.5)
        p.CptAggiungi(-2250.0, 96, 1.6)
        p.CptAggiungi(-2500.0, 104, 1.7)
        p.CptAggiungi(-2750.0, 110, 1.8)
        p.CptAggiungi(-3000.0, 120, 1.9)

        ' AGGIUNGE LA PROVA AL CATALOGO
        cpt.CptAggiungi(p)

        Return cpt

    End Function ' CreaPredefinito

#End Region

#Region "Costruttori e serializzazione"

    ''' <summary>
    ''' Costruttore di default
    ''' </summary>
    Public Sub New()

        MyBase.New()

        ' An empty list with no default is consistent, since -1 is the only valid index when there
        ' are no tests.
        m_cpt = New List(Of CtlProvaCpt)
        m_cpt_pred = -1

    End Sub ' New

    ''' <summary>
    ''' Costruttore per copia
    ''' </summary>
    ''' <param name="o">Oggetto da copiare</param>
    Public Sub New(ByVal o As CtlProveCpt)

        MyBase.New(o)

        ' The capacity is preset to the source count, and each test is rebuilt with the
        ' CtlProvaCpt copy constructor, so the two catalogues hold distinct test objects.
        m_cpt = New List(Of CtlProvaCpt)(o.m_cpt.Count)
        For Each p As CtlProvaCpt In o.m_cpt
            m_cpt.Add(New CtlProvaCpt(p))
        Next p

        ' The index is copied unchanged; it stays valid because the tests were copied in the same
        ' order.
        m_cpt_pred = o.m_cpt_pred

    End Sub ' New

    ''' <summary>
    ''' Costruttore per deserializzazione
    ''' </summary>
    ''' <param name="info">Informazioni</param>
    ''' <param name="context">Contesto di lettura</param>
    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, _
                      ByVal context As Runtime.Serialization.StreamingContext)

        ' The count is read first and then each test by its numbered key; a key that is not
        ' present makes the SerializationInfo getters throw.
        Dim num_cpt As Integer = info.GetInt32("NumProveCpt")
        m_cpt = New List(Of CtlProvaCpt)(num_cpt)

        For i As Integer = 0 To num_cpt - 1
            m_cpt.Add(CType(info.GetValue("ProvaCpt" & i.ToString, GetType(CtlProvaCpt)), CtlProvaCpt))
        Next i

        ' Stored directly, bypassing the range check in CptPredefinita.
        m_cpt_pred = info.GetInt32("ProvaCptPred")

    End Sub ' New

    ''' <summary>
    ''' Serializzazione
    ''' </summary>
    ''' <param name="info">Informazioni</param>
    ''' <param name="context">Contesto di scrittura</param>
    Private Sub GetObjectData(ByVal info As Runtime.Serialization.SerializationInfo, _
                              ByVal context As Runtime.Serialization.StreamingContext) Implements Runtime.Serialization.ISerializable.GetObjectData

        ' Key names must match the deserializing constructor: NumProveCpt first, then
        ' ProvaCpt0 up to ProvaCpt(n-1).
        info.AddValue("NumProveCpt", m_cpt.Count)
        For i As Integer = 0 To m_cpt.Count - 1
            info.AddValue("ProvaCpt" & i.ToString, m_cpt(i), GetType(CtlProvaCpt))
        Next i

        ' The default is written as stored, so -1 comes back as no default.
        info.AddValue("ProvaCptPred", m_cpt_pred)

    End Sub ' GetObjectData

#End Region

#Region "Proprietà"

    Default Public ReadOnly Property ProvaCpt(ByVal i As Integer) As CtlProvaCpt
        Get
            ' An index outside 0 to CptNumero - 1 throws ArgumentOutOfRangeException from List(Of
            ' T).
            Return m_cpt(i)
        End Get
    End Property ' ProvaCpt

    Public ReadOnly Property CptNumero() As Integer
        Get
            Return m_cpt.Count
        End Get
    End Property ' CptNumero

    Public Property CptPredefinita() As Integer
        Get
            Return m_cpt_pred
        End Get
        Set(ByVal Value As Integer)
            ' A value outside the list clears the default instead of throwing. With 3 tests, 2 is
            ' kept, while 3 or -5 become -1. With an empty list, every value gives -1.
            If Value < 0 OrElse Value > m_cpt.Count - 1 Then
                m_cpt_pred = -1
            Else
                m_cpt_pred = Value
            End If
        End Set
    End Property ' CptPredefinita

#End Region

#Region "Metodi"

#Region "Gestione delle prove"

    Public Sub CptAggiungi()

        CptAggiungi(New CtlProvaCpt)

    End Sub ' CptAggiungi

    Public Sub CptAggiungi(ByVal n As String)

        CptAggiungi(New CtlProvaCpt(n))

    End Sub ' CptAggiungi

    Public Sub CptAggiungi(ByVal cpt As CtlProvaCpt)

        ' The test is appended at the end, so no index at or before the default moves and
        ' m_cpt_pred needs no change.
        m_cpt.Add(cpt)

    End Sub ' CptAggiungi

    Public Sub CptInserisci(ByVal ind As Integer, ByVal cpt As CtlProvaCpt)

        m_cpt.Insert(ind, cpt)
        ' An insertion at or before the default moves it one place on. With default 2, inserting
        ' at 1 or 2 makes it 3, while inserting at 3 leaves it at 2. With no default (-1), the
        ' test fails for every index that List.Insert accepts.
        If ind <= m_cpt_pred Then m_cpt_pred += 1

    End Sub ' CptInserisci

    Public Sub CptElimina(ByVal ind As Integer)

        ' RemoveAt runs first, so an index out of range throws before m_cpt_pred is touched.
        m_cpt.RemoveAt(ind)
        ' Removing the default itself clears it, and removing an earlier test shifts it back. With
        ' default 2, removing 2 gives -1, removing 0 gives 1, and removing 4 leaves 2.
        If ind = m_cpt_pred Then
            m_cpt_pred = -1
        ElseIf ind < m_cpt_pred Then
            m_cpt_pred -= 1
        End If

    End Sub ' CptElimina

    Public Sub CptRimuovi()

        ' Removes the last test; on an empty list Count - 1 is -1 and RemoveAt throws
        ' ArgumentOutOfRangeException.
        m_cpt.RemoveAt(m_cpt.Count - 1)
        ' After the removal, Count equals the old last index, so this clears the default only when
        ' it was the test just removed. For example, with 4 tests and default 3, Count becomes 3
        ' and the default becomes -1.
        If m_cpt_pred = m_cpt.Count Then m_cpt_pred = -1

    End Sub ' CptRimuovi

    Public Sub CptSvuota()

        m_cpt.Clear()
        m_cpt_pred = -1

    End Sub ' CptSvuota

#End Region

#End Region

#Region "Metodi non accessibili pubblicamente"

#Region "Ordinamento"

    Private Sub Ordina(ByVal or_cpt As IComparer(Of CtlProvaCpt))

        ' CPTO PREDEFINITO PRE-ORDINAMENTO
        Dim cpt_pred As CtlProvaCpt = Nothing
        ' The default test object is taken before sorting and looked up again afterwards, so the
        ' default follows the test and not its old position; with no default the index stays -1.
        If m_cpt_pred >= 0 Then
            cpt_pred = m_cpt(m_cpt_pred)
        End If

        ' ORDINA LA LISTA
        m_cpt.Sort(or_cpt)

        ' RICOSTRUISCE L'INDICE PREDEFINITO POST-ORDINAMENTO
        If cpt_pred IsNot Nothing Then
            ' IndexOf returns the first element equal to cpt_pred under the default equality of
            ' CtlProvaCpt.
            m_cpt_pred = m_cpt.IndexOf(cpt_pred)
        End If

    End Sub ' Ordina

    ''' <summary>
    ''' Same steps for a Comparison delegate; the four CtlOrdina methods reach this overload through
    ''' AddressOf.
    ''' </summary>
    Private Sub Ordina(ByVal or_cpt As Comparison(Of CtlProvaCpt))

        ' CPTO PREDEFINITO PRE-ORDINAMENTO
        Dim cpt_pred As CtlProvaCpt = Nothing
        If m_cpt_pred >= 0 Then
            cpt_pred = m_cpt(m_cpt_pred)
        End If

        ' ORDINA LA LISTA
        m_cpt.Sort(or_cpt)

        ' RICOSTRUISCE L'INDICE PREDEFINITO POST-ORDINAMENTO
        If cpt_pred IsNot Nothing Then
            m_cpt_pred = m_cpt.IndexOf(cpt_pred)
        End If

    End Sub ' Ordina

#End Region


#Region "Implementazione MustOverride"

    Public Overrides ReadOnly Property CtlNomeEleXML() As String
        Get
            ' Passing Nothing gives the tag name with no prefix. The CtlCatalogo GetHashCode
            ' hashes this name and is not overridden here, so all CtlProveCpt instances give the
            ' same hash.
            Return NomeElementoXml(Nothing)
        End Get
    End Property

    ''' <summary>
    ''' One sub-catalogue only, at index 0, named "ProveCpt".
    ''' </summary>
    Public Overrides ReadOnly Property CtlCatNumero() As Integer
        Get
            Return 1
        End Get
    End Property

    Public Overrides ReadOnly Property CtlCatNome(ByVal i As Integer) As String
        Get
            ' Any index other than 0 gives Nothing instead of throwing.
            Select Case i

                Case 0
                    Return "ProveCpt"

                Case Else
                    Return Nothing

            End Select
        End Get
    End Property

    Public Overrides Property CtlCatPredefinito(ByVal i As Integer) As Integer
        Get
            ' Index 0 reads the default test; any other index reports -1, meaning no default.
            Select Case i

                Case 0
                    Return CptPredefinita

                Case Else
                    Return -1

            End Select
        End Get
        Set(ByVal value As Integer)
            ' Assignments to indices other than 0 are ignored.
            Select Case i

                Case 0
                    ' Goes through CptPredefinita so the range check applies.
                    CptPredefinita = value

            End Select
        End Set
    End Property

    Public Overrides Sub CtlOrdinaPerNumeroScelteCres()

        ' Each sort leaves the ordering to a shared comparison of CtlProvaCpt and lets Ordina keep
        ' the default on the same test.
        Ordina(AddressOf CtlProvaCpt.ConfrontaPerNumeroScelteCres)

    End Sub

    Public Overrides Sub CtlOrdinaPerNumeroScelteDecr()

        Ordina(AddressOf CtlProvaCpt.ConfrontaPerNumeroScelteDecr)

    End Sub

    Public Overrides Sub CtlOrdinaPerDataUltimaSceltaCres()

        Ordina(AddressOf CtlProvaCpt.ConfrontaPerDataUltimaSceltaCres)

    End Sub

    Public Overrides Sub CtlOrdinaPerDataUltimaSceltaDecr()

        Ordina(AddressOf CtlProvaCpt.ConfrontaPerDataUltimaSceltaDecr)

    End Sub

    Public Overrides Function Clone() As CtlCatalogo

        Return New CtlProveCpt(Me)

    End Function ' Clone

    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        ' The base check only requires a CtlCatalogo, so a Nothing obj already returns False here.
        If Not MyBase.Equals(obj) Then Return False

        If obj Is Nothing Then Return False

        If Not (TypeOf (obj) Is CtlProveCpt) Then Return False

        Dim o As CtlProveCpt = CType(obj, CtlProveCpt)

        ' Tests are compared pairwise in order, so the same tests in a different order are not
        ' equal; the default index is compared last.
        If m_cpt.Count <> o.m_cpt.Count Then Return False
        For i As Integer = 0 To m_cpt.Count - 1
            If Not m_cpt.Item(i).Equals(o.m_cpt.Item(i)) Then Return False
        Next i

        If m_cpt_pred <> o.m_cpt_pred Then Return False

        Return True

    End Function ' Equals

    Public Shared Operator =(ByVal a As CtlProveCpt, ByVal b As CtlProveCpt) As Boolean

        ' Two Nothing values are equal. Nothing against an object is not equal, and when only b is
        ' Nothing, Equals returns False.
        If a Is Nothing Then
            ' Se anche b è Nothing restituisce true, 
            ' altrimenti false
            Return b Is Nothing
        Else
            Return a.Equals(b)
        End If

    End Operator ' =

    Public Shared Operator <>(ByVal a As CtlProveCpt, ByVal b As CtlProveCpt) As Boolean

        Return Not (a = b)

    End Operator ' <>

    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)

        'SCRIVE TAG PRINCIPALE
        wrt.WriteStartElement("CtlProveCpt", ns_uri)

        'SCRIVE ATTRIBUTI DELL'OGGETTO
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' Count and default go in attributes ahead of the children, so the reader can size the
        ' list before reading the tests.
        wrt.WriteAttributeString("nspt", ns_uri, XmlConvert.ToString(m_cpt.Count))
        wrt.WriteAttributeString("sptp", ns_uri, XmlConvert.ToString(m_cpt_pred))

        'SCRIVE IL TAG PADRE
        MyBase.ConvertiInXml(wrt, ns_uri)

        'SCRIVE GLI EVENTUALI TAG DEI SOTTO-ELEMENTI:
        For i As Integer = 0 To m_cpt.Count - 1
            ' The CtlCatalogo child is written before the test elements, and ConvertiDaXml reads
            ' them in that order.
            m_cpt(i).ConvertiInXml(wrt, ns_uri)
        Next i

        'TAG FINALE
        wrt.WriteEndElement()

    End Sub ' ConvertiInXml


    Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)

        'VERIFICA CORRETTEZZA TAG PRINCIPALE
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "CtlProveCpt" Then Throw New ErrXmlConvNomeElementoException("CtlProveCpt", rdr.LocalName)

        'LEGGE ATTRIBUTI DELL'OGGETTO
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("CtlProveCpt", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("CtlProveCpt", rdr.Value)
        ' Attribute order matters: versione must come first and nspt second. The attributes after
        ' them are scanned, and only sptp is used.
        If Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> "nspt" Then Throw New ErrXmlConvAttributoMancanteException("CtlProveCpt", "nspt")
        Dim nu_cpt As Integer = XmlConvert.ToInt32(rdr.Value)

        Dim attr As String
        While rdr.MoveToNextAttribute()
            attr = rdr.LocalName
            Select Case attr
                ' sptp is optional; when it is absent, m_cpt_pred keeps the value it had before
                ' the call.
                Case "sptp" : m_cpt_pred = XmlConvert.ToInt32(rdr.Value)
            End Select
        End While
        ' Returns to the element node, so that Depth below is the depth of CtlProveCpt itself.
        rdr.MoveToElement()

        'STABILISCE LIVELLO DI PROFONDITA'
        Dim v_d As Integer = rdr.Depth

        'LETTURA TAG PADRE
        Do
            ' Moves to the first child element, which must be CtlCatalogo; if the element closes
            ' first, the method returns with m_cpt unchanged.
            rdr.Read()
            If rdr.Depth <= v_d Then Exit Sub
        Loop While rdr.NodeType <> XmlNodeType.Element
        MyBase.ConvertiDaXml(rdr, ns_uri)

        'LETTURA SOTTO-ELEMENTI
        m_cpt = New List(Of CtlProvaCpt)(nu_cpt)
        ' Reads nu_cpt test elements and skips non-element nodes between them; if the element ends
        ' early, the method returns with only the tests read so far.
        For i As Integer = 0 To nu_cpt - 1
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= v_d Then Exit Sub
            Loop
            Dim p As New CtlProvaCpt
            p.ConvertiDaXml(rdr, ns_uri)
            m_cpt.Add(p)
        Next i

        'CONTROLLA RAGGIUNGIMENTO TAG DI FINE OGGETTO
        XmlConv.XmlEsciDaElemento(rdr, v_d)

    End Sub ' ConvertiDaXml


    ''' <summary>
    ''' Must match the tag written by ConvertiInXml. Nothing or "" gives "CtlProveCpt"; "p"
    ''' gives "p:CtlProveCpt".
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

        If String.IsNullOrEmpty(ns_prefix) Then
            Return "CtlProveCpt"
        Else
            Return ns_prefix & ":" & "CtlProveCpt"
        End If

    End Function

#End Region

#End Region

#Region "Metodi dell'interfaccia"

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Both enumerators come straight from the list, so changing the catalogue during a For
        ' Each makes the List(Of T) enumerator throw.
        Return m_cpt.GetEnumerator
    End Function

    Private Function GetEnumeratorCpt() As System.Collections.Generic.IEnumerator(Of CtlProvaCpt) Implements System.Collections.Generic.IEnumerable(Of CtlProvaCpt).GetEnumerator
        Return m_cpt.GetEnumerator
    End Function

    ''' <summary>
    ''' The interface members go through the Cpt methods so the default index stays aligned.
    ''' </summary>
    Private Sub ICollADD(ByVal item As CtlProvaCpt) Implements System.Collections.Generic.ICollection(Of CtlProvaCpt).Add
        CptAggiungi(item)
    End Sub

    Private Sub ICollClear() Implements System.Collections.Generic.ICollection(Of CtlProvaCpt).Clear
        CptSvuota()
    End Sub

    Private Function ICollContains(ByVal item As CtlProvaCpt) As Boolean Implements System.Collections.Generic.ICollection(Of CtlProvaCpt).Contains
        Return m_cpt.Contains(item)
    End Function

    Private Sub ICollCopyTo(ByVal array() As CtlProvaCpt, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of CtlProvaCpt).CopyTo
        m_cpt.CopyTo(array, arrayIndex)
    End Sub

    Private ReadOnly Property ICollCount() As Integer Implements System.Collections.Generic.ICollection(Of CtlProvaCpt).Count
        Get
            Return m_cpt.Count
        End Get
    End Property

    Private ReadOnly Property ICollisReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of CtlProvaCpt).IsReadOnly
        Get
            ' The catalogue can be changed through the interface, so this reports False.
            Return False
        End Get
    End Property

    Private Function ICollRemove(ByVal item As CtlProvaCpt) As Boolean Implements System.Collections.Generic.ICollection(Of CtlProvaCpt).Remove
        ' Removes the first match found by IndexOf and goes through CptElimina so that the default
        ' index is adjusted; it returns False when there is no match.
        Dim by_ind As Integer = m_cpt.IndexOf(item)
        If by_ind < 0 Then Return False
        CptElimina(by_ind)
        Return True
    End Function

    Private Function IListIndexOf(ByVal item As CtlProvaCpt) As Integer Implements System.Collections.Generic.IList(Of CtlProvaCpt).IndexOf
        Return m_cpt.IndexOf(item)
    End Function

    Private Sub IListInsert(ByVal index As Integer, ByVal item As CtlProvaCpt) Implements System.Collections.Generic.IList(Of CtlProvaCpt).Insert
        CptInserisci(index, item)
    End Sub

    Private Property IListItem(ByVal index As Integer) As CtlProvaCpt Implements System.Collections.Generic.IList(Of CtlProvaCpt).Item
        Get
            Return m_cpt.Item(index)
        End Get
        Set(ByVal value As CtlProvaCpt)
            ' Replaces the test in place without touching m_cpt_pred, so a default at this index
            ' now refers to the new test.
            m_cpt.Item(index) = value
        End Set
    End Property

    Private Sub IListRemoveAt(ByVal index As Integer) Implements System.Collections.Generic.IList(Of CtlProvaCpt).RemoveAt
        CptElimina(index)
    End Sub

#End Region

End Class ' CtlProveCpt
