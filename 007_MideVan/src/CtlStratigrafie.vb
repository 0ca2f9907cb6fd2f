Imports System.Xml

''' <summary>
''' Collezione gestita di stratigrafie.
''' </summary>
<Serializable()> _
Public NotInheritable Class CtlStratigrafie
	Inherits CtlCatalogo
    Implements Generic.IList(Of CtlStratigrafia), System.Runtime.Serialization.ISerializable
	''' <summary>
	''' Crea un catalogo predefinito contenete stratigrafie.
	''' </summary>
	Public Overloads Shared Function CreaPredefinito() As CtlStratigrafie
		' The sample is added but not made the default, so StrPredefinita stays -1.
		Dim st As New CtlStratigrafie
		' si carica una stratigrafia predefinita
		Dim str0 As New CtlStratigrafia
		str0.Nome = "Esempio"
		str0.Note = "Stratigrafia di esempio"
		' nota: se le informazioni su peso di volume, angolo di attrito eccetera
		'       sono accessibili, e' sempre meglio fornire esempi di stratigrafie
		'       facili da riconoscere, in modo che l'utente possa rapidamente
		'       modificare quella proposta.
		str0.StrAggiungi("Sabbia", 0.0, 30.0, 0.00185, 1000.0)
		st.StrAggiungi(str0)

		Return st
	End Function

	Sub New()
		m_st = New List(Of CtlStratigrafia)
		m_st_pred = -1
	End Sub

	''' <summary>
	''' Inizializza un nuovo catalogo di stratigrafie come copia di un altro.
	''' </summary>
	''' <param name="o">Oggetto da copiare.</param>
	Sub New(ByVal o As CtlStratigrafie)
		MyBase.New(o)
		' Each item is rebuilt through New CtlStratigrafia(s), so the two catalogues share no item
		' instances.
		Me.m_st = New List(Of CtlStratigrafia)(o.m_st.Count)
		Dim s As CtlStratigrafia
		For Each s In o.m_st
			Me.m_st.Add(New CtlStratigrafia(s))
		Next
		m_st_pred = o.m_st_pred
	End Sub

	Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		Dim i As Integer
		' Keys must match GetObjectData. With 3 items they are Stratigrafia0, Stratigrafia1 and
		' Stratigrafia2, plus NumStratigrafie and StratigrafiaPred.
		Dim n As Integer = info.GetInt32("NumStratigrafie")
		m_st = New List(Of CtlStratigrafia)(n)
		For i = 0 To n - 1
			m_st.Add(DirectCast(info.GetValue("Stratigrafia" + i.ToString, GetType(CtlStratigrafia)), CtlStratigrafia))
		Next
		m_st_pred = info.GetInt32("StratigrafiaPred")
	End Sub


	Private Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData
		info.AddValue("NumStratigrafie", m_st.Count)
		Dim i As Integer
		For i = 0 To m_st.Count - 1
			info.AddValue("Stratigrafia" + i.ToString, m_st(i), GetType(CtlStratigrafia))
		Next
		info.AddValue("StratigrafiaPred", m_st_pred)
	End Sub


    ''' <summary>
    ''' i-esima stratigrafia.
    ''' </summary>
    Default Public ReadOnly Property Stratigrafia(ByVal i As Integer) As CtlStratigrafia
        Get
            ' An index outside 0 to StrNumero - 1 throws ArgumentOutOfRangeException.
            Return m_st(i)
        End Get
    End Property

	''' <summary>
	''' Numero di stratigrafie.
	''' </summary>
	Public ReadOnly Property StrNumero() As Integer
		Get
			Return m_st.Count
		End Get
	End Property

	''' <summary>
	''' Stratigrafia predefinita dal punto di vista redazionale, -1 se non definita.
	''' </summary>
	Public Property StrPredefinita() As Integer
		Get
			Return Me.m_st_pred
		End Get
		Set(ByVal value As Integer)
			' Any index outside the list clears the default. With 3 items, 3 or -5 give -1 and 2
			' is kept. On an empty list the result is always -1.
			If value < 0 OrElse value > Me.m_st.Count - 1 Then
                Me.m_st_pred = -1
            Else
                Me.m_st_pred = value
            End If
        End Set
	End Property

	''' <summary>
	''' Aggiunge una stratigrafia vuota.
	''' </summary>
	Public Sub StrAggiungi()
		StrAggiungi(New CtlStratigrafia)
	End Sub

	''' <summary>
	''' Aggiunge una stratigrafia vuota con nome specificato.
	''' </summary>
	''' <param name="n">Nome della stratigrafia da aggiungere.</param>
	Public Sub StrAggiungi(ByVal n As String)
		StrAggiungi(New CtlStratigrafia(n))
	End Sub

	''' <summary>
	''' Aggiunge una stratigrafia alla collezione corrente.
	''' </summary>
	''' <param name="st">Stratigrafia da aggiungere.</param>
	Public Sub StrAggiungi(ByVal st As CtlStratigrafia)
		m_st.Add(st)
	End Sub

	''' <summary>
	''' Inserisce una stratigrafia in una specifica posizione.
	''' </summary>
	''' <param name="ind">Indice della posizione di inserimento.</param>
	''' <param name="st">Stratigrafia da inserire.</param>
	Public Sub StrInserisci(ByVal ind As Integer, ByVal st As CtlStratigrafia)
        ' Insert runs first, so a bad index throws before m_st_pred moves. Inserting at or before
        ' the default shifts it: with default 2, inserting at 1 gives 3.
        m_st.Insert(ind, st)
        If ind <= m_st_pred Then
            m_st_pred += 1
        End If
    End Sub

    Public Sub StrElimina(ByVal ind As Integer)
        ' RemoveAt runs first for the same reason. Removing the default clears it. Removing an
        ' earlier item shifts it down: with default 3, removing 1 gives 2.
        m_st.RemoveAt(ind)
        If ind = m_st_pred Then
            m_st_pred = -1
        ElseIf ind < m_st_pred Then
            m_st_pred -= 1
        End If
    End Sub
	''' <summary>
	''' Rimuove l'ultima stratigrafia dalla collezione corrente.
	''' </summary>
	Public Sub StrRimuovi()
		' Throws on an empty list. After removal Count equals the old last index, so a match means
		' the removed item was the default.
		m_st.RemoveAt(m_st.Count - 1)
		If Me.m_st_pred = m_st.Count Then
			Me.m_st_pred = -1
		End If
	End Sub

	''' <summary>
	''' Rimuove tutte le stratigrafie dalla collezione corrente.
	''' </summary>
	Public Sub StrSvuota()
		m_st.Clear()
		Me.m_st_pred = -1
	End Sub

    ''' <summary>
    ''' Ordina l'elenco delle stratigrafie presenti
    ''' </summary>
    ''' <param name="or_str">Criterio di ordinamento</param>
    Private Sub Ordina(ByVal or_str As System.Collections.Generic.IComparer(Of CtlStratigrafia))
        ' The default is remembered by reference and its index is looked up again after the sort.
        ' IndexOf uses Equals, so if an equal twin sorts ahead of it, the twin's index becomes the
        ' default. List.Sort is not stable, so equally ranked items may swap places.
        Dim st As CtlStratigrafia = Nothing
        If Me.m_st_pred >= 0 Then
            st = Me.m_st(Me.m_st_pred)
        End If
        m_st.Sort(or_str)
        If Not st Is Nothing Then
            Me.m_st_pred = m_st.IndexOf(st)
        End If
    End Sub
    ''' <summary>
    ''' Ordina l'elenco delle stratigrafie presenti
    ''' </summary>
    ''' <param name="or_str">Criterio di ordinamento</param>
    Private Sub Ordina(ByVal or_str As Comparison(Of CtlStratigrafia))
        Dim st As CtlStratigrafia = Nothing
        If Me.m_st_pred >= 0 Then
            st = Me.m_st(Me.m_st_pred)
        End If
        m_st.Sort(or_str)
        If Not st Is Nothing Then
            Me.m_st_pred = m_st.IndexOf(st)
        End If
    End Sub

	#Region "Gestione catalogo"
	''' <summary>
	''' Tag associato a questo catalogo per le connessioni a documenti esterni.
	''' </summary>
	Public Overrides ReadOnly Property CtlNomeEleXML() As String
		Get
			Return NomeElementoXml(Nothing)
		End Get
	End Property

	''' <summary>
	''' Numero di cataloghi omogenei gestiti.
	''' </summary>
	Public Overrides ReadOnly Property CtlCatNumero() As Integer
		Get
			Return 1
		End Get
	End Property

	''' <summary>
	''' Nome dell'i-esimo sotto catalogo gestito.
	''' </summary>
	''' <param name="i">Indice del sotto catalogo.</param>
	''' <remarks>
	''' Per il catalogo <see cref="CtlStratigrafie"/> deve essere 0.
	''' </remarks>
	Public Overrides ReadOnly Property CtlCatNome(ByVal i As Integer) As String
		Get
			Select Case i
				Case 0 : Return "Stratigrafie"
				Case Else : Return Nothing
			End Select
		End Get
	End Property

	''' <summary>
	''' Scelta predefinita per l'i-esimo sotto-catalogo.
	''' </summary>
	''' <param name="i">Indice del sotto catalogo.</param>
	''' <remarks>
	''' Per il catalogo <see cref="CtlStratigrafie"/> deve essere 0.
	''' </remarks>
	Public Overrides Property CtlCatPredefinito(ByVal i As Integer) As Integer
		Get
			' Only sub-catalogue 0 exists. Other indices read -1, and writes to them are ignored.
			Select Case i
				Case 0 : Return Me.StrPredefinita
				Case Else : Return -1
			End Select
		End Get
		Set(ByVal value As Integer)
			Select Case i
				Case 0 : Me.StrPredefinita = value
			End Select
		End Set
	End Property

	Public Overrides Sub CtlOrdinaPerNumeroScelteCres()
		Me.Ordina(AddressOf CtlStratigrafia.ConfrontaPerNumeroScelteCres)
	End Sub

	Public Overrides Sub CtlOrdinaPerNumeroScelteDecr()
		Me.Ordina(AddressOf CtlStratigrafia.ConfrontaPerNumeroScelteDecr)
	End Sub

	Public Overrides Sub CtlOrdinaPerDataUltimaSceltaCres()
		Me.Ordina(AddressOf CtlStratigrafia.ConfrontaPerDataUltimaSceltaCres)
	End Sub

	Public Overrides Sub CtlOrdinaPerDataUltimaSceltaDecr()
		Me.Ordina(AddressOf CtlStratigrafia.ConfrontaPerDataUltimaSceltaDecr)
	End Sub

	''' <summary>
	''' Crea una copia distinta dell'oggetto corrente.
	''' </summary>
	Public Overrides Function Clone() As CtlCatalogo
		Return New CtlStratigrafie(Me)
	End Function
	#End Region

	#Region "Algebra"
	''' <summary>
	''' Restituisce vero se <paramref name="obj"/> e' uguale a me, falso in caso contrario.
	''' </summary>
	''' <param name="obj">Oggetto da confrontare.</param>
	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		' The base class's Equals must hold too. Items are compared in order, so the same items in
		' another order are not equal.
		If MyBase.Equals(obj) = False Then
			Return False
		End If
		If obj Is Nothing Then
			Return False
		End If
		If Not (TypeOf obj Is CtlStratigrafie) Then
			Return False
		End If
		Dim o As CtlStratigrafie = DirectCast(obj, CtlStratigrafie)
		If m_st.Count <> o.m_st.Count Then
			Return False
		End If
		Dim i As Integer
		For i = 0 To m_st.Count - 1
			If m_st(i).Equals(o.m_st(i)) = False Then
				Return False
			End If
		Next
		If m_st_pred <> o.m_st_pred Then
			Return False
		End If
		Return True
	End Function

	''' <summary>
	''' Operatore di uguaglianza.
	''' </summary>
	Public Shared Operator =(ByVal a As CtlStratigrafie, ByVal b As CtlStratigrafie) As Boolean
		' A Nothing left operand is equal only to Nothing.
		If DirectCast(a, Object) Is Nothing Then
			Return DirectCast(b, Object) Is Nothing
		End If
		Return a.Equals(b)
	End Operator

	''' <summary>
	''' Operatore di diversita'.
	''' </summary>
	Public Shared Operator <>(ByVal a As CtlStratigrafie, ByVal b As CtlStratigrafie) As Boolean
		Return Not (a = b)
	End Operator
	#End Region

	#Region "Xml"
	Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
		wrt.WriteStartElement("CtlStratigrafie", ns_uri)
		wrt.WriteAttributeString("versione", ns_uri, "1.0")
		' The count tells the reader how many item elements to expect and sizes the new list.
		wrt.WriteAttributeString("nst", ns_uri, XmlConvert.ToString(m_st.Count))
		wrt.WriteAttributeString("stp", ns_uri, XmlConvert.ToString(m_st_pred))

		' Base content is written before the items, and ConvertiDaXml reads it back in the same
		' order.
		MyBase.ConvertiInXml(wrt, ns_uri)

		Dim i As Integer
		For i = 0 To m_st.Count - 1
			m_st(i).ConvertiInXml(wrt, ns_uri)
		Next

		wrt.WriteEndElement()
	End Sub

	Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "CtlStratigrafie" Then
			Throw New ErrXmlConvNomeElementoException("CtlStratigrafie", rdr.LocalName)
		End If
		Dim depth As Integer
		Dim parent_name As String = rdr.LocalName

		If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
			Throw New ErrXmlConvAttributoMancanteException("CtlStratigrafie", "versione")
		End If
		Select Case rdr.Value
			Case "1.0"
				' La versione e' corretta
			Case Else
				Throw New ErrXmlConvVersioneException("CtlStratigrafie", rdr.Value)
		End Select

        Dim nst As Integer
        ' "nst" must be the second attribute, right after "versione", which is the order
        ' ConvertiInXml writes them in.
        If Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> "nst" Then
            Throw New ErrXmlConvAttributoMancanteException("CtlStratigrafie", "nst")
        End If
        nst = XmlConvert.ToInt32(rdr.Value)

		Dim i As Integer
        Dim st As CtlStratigrafia
		Dim attrname As String
        Do While rdr.MoveToNextAttribute()
			attrname = rdr.LocalName

			Select Case attrname
                Case "stp"
                    ' "stp" may appear anywhere after "nst". If it is absent, m_st_pred keeps the
                    ' value it had before the call.
                    Me.m_st_pred = XmlConvert.ToInt32(rdr.Value)
            End Select
        Loop
		rdr.MoveToElement()

		depth = rdr.Depth
		rdr.Read()
		' A self-closing or childless element ends here. The reader is left on its end tag or on
		' the node after it.
		If rdr.Depth <= depth Then
			Return
		End If
		' Skips whitespace and comments to reach the first child element.
		Do While rdr.NodeType <> XmlNodeType.Element
			rdr.Read()
			If rdr.Depth <= depth Then
				Return
			End If
		Loop
		' The base-catalogue content must be the first child element, matching the order
		' ConvertiInXml writes.
		MyBase.ConvertiDaXml(rdr, ns_uri)

        ' The list is replaced only here. An empty element or a missing base-catalogue child
        ' returns earlier and leaves the previous items in place. A negative nst makes the List
        ' constructor throw.
        m_st = New List(Of CtlStratigrafia)(nst)
        For i = 0 To nst - 1
			' If fewer item elements than nst are present, the method returns holding only the
			' items already read.
			Do While rdr.NodeType <> XmlNodeType.Element
				rdr.Read()
				If rdr.Depth <= depth Then
					Return
				End If
			Loop

            st = New CtlStratigrafia
            st.ConvertiDaXml(rdr, ns_uri)
            m_st.Add(st)
        Next

		XmlConv.XmlEsciDaElemento(rdr, depth)
	End Sub

	''' <summary>
	''' Restituisce il nome dell'elemento XML associato a questa classe.
	''' </summary>
	Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "CtlStratigrafie"
        End If
        Return ns_prefix + ":" + "CtlStratigrafie"
    End Function
	#End Region

	#Region "Dati privati"
	Private m_st As List(Of CtlStratigrafia)
	Private m_st_pred As Integer
	#End Region

	#Region "Generic.IList"
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		Return Me.m_st.GetEnumerator()
	End Function

	Private Function GetEnumerator1() As System.Collections.Generic.IEnumerator(Of CtlStratigrafia) Implements System.Collections.Generic.IEnumerable(Of CtlStratigrafia).GetEnumerator
		Return Me.m_st.GetEnumerator()
	End Function

	''' <summary>
	''' The list interface members route through the Str methods so that m_st_pred stays consistent
	''' with the list.
	''' </summary>
	Private Sub Add(ByVal item As CtlStratigrafia) Implements System.Collections.Generic.ICollection(Of CtlStratigrafia).Add
		StrAggiungi(item)
	End Sub

	Private Sub Clear() Implements System.Collections.Generic.ICollection(Of CtlStratigrafia).Clear
		StrSvuota()
	End Sub

	Private Function Contains(ByVal item As CtlStratigrafia) As Boolean Implements System.Collections.Generic.ICollection(Of CtlStratigrafia).Contains
		Return Me.m_st.Contains(item)
	End Function

	Private Sub CopyTo(ByVal array() As CtlStratigrafia, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of CtlStratigrafia).CopyTo
		Me.m_st.CopyTo(array, arrayIndex)
	End Sub

	Private ReadOnly Property Count() As Integer Implements System.Collections.Generic.ICollection(Of CtlStratigrafia).Count
		Get
			Return Me.m_st.Count()
		End Get
	End Property

	Private ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of CtlStratigrafia).IsReadOnly
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' Removes the first item Equal to item, not necessarily the same instance. It goes through
	''' StrElimina so the default index stays in step.
	''' </summary>
	Private Function Remove(ByVal item As CtlStratigrafia) As Boolean Implements System.Collections.Generic.ICollection(Of CtlStratigrafia).Remove
		Dim ind As Integer = Me.m_st.IndexOf(item)
		If ind < 0 Then
			Return False
		End If
		StrElimina(ind)
		Return True
	End Function

	Private Function IndexOf(ByVal item As CtlStratigrafia) As Integer Implements System.Collections.Generic.IList(Of CtlStratigrafia).IndexOf
		Return Me.m_st.IndexOf(item)
	End Function

	Private Sub Insert(ByVal index As Integer, ByVal item As CtlStratigrafia) Implements System.Collections.Generic.IList(Of CtlStratigrafia).Insert
		StrInserisci(index, item)
	End Sub

	Private Property Item(ByVal index As Integer) As CtlStratigrafia Implements System.Collections.Generic.IList(Of CtlStratigrafia).Item
		Get
			Return Me.m_st(index)
		End Get
        Set(value As CtlStratigrafia)
            ' Replaces the item in place without touching m_st_pred. If index is the default, the
            ' new item becomes the default.
            Me.m_st(index) = value
        End Set
    End Property

	Private Sub RemoveAt(ByVal index As Integer) Implements System.Collections.Generic.IList(Of CtlStratigrafia).RemoveAt
		StrElimina(index)
    End Sub
	#End Region

End Class
