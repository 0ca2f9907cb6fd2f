' Holds a CPT test as six parallel value arrays (depth z, qc, fs, u1, u2, u3) sharing one reading
' index, plus a name and instrument data. Every method that adds, inserts, removes, resizes or
' clears readings applies the same change to all six arrays, so they stay the same length and
' aligned by index. Readings are expected in strictly decreasing depth order: Controlla reports
' any violation, and InserisciSondaggioQuota keeps that order when inserting by depth. Data moves
' to and from a CtlProvaCpt, which carries only z, qc and fs. The test is also cloned, compared
' field by field, and saved to or loaded from XML.
Imports System.Xml

''' <summary>
''' Prova CPT.
''' </summary>
<Serializable> _
Public NotInheritable Class GeoProvaCPT
	Implements ICloneable, IGeoProvaCPT, IErrAutoDiagnosi, IXmlConvertibile
	' membri
	Private m_nome As String= String.Empty
	''' <summary>
	''' Depth of each reading; index 0 is the highest value, and each following index must be
	''' strictly lower for Controlla to pass.
	''' </summary>
	Private m_z As new SDaVetDouble()
	Private m_qc As new SDaVetDouble()
	Private m_fs As new SDaVetDouble()
	Private m_u1 As new SDaVetDouble()
	Private m_u2 As new SDaVetDouble()
	Private m_u3 As new SDaVetDouble()
	''' <summary>
	''' Instrument data; replaced by CopiaDatiDaCtl, written as the last XML child, and read back
	''' only from version 2.0 files.
	''' </summary>
	Private m_ds As New GeoDatiStrumentoCpt()

	''' <summary>
	''' Costruttore.
	''' </summary>
	Public Sub New()
	End Sub


	Default Public ReadOnly Property Rf (ByVal i As Integer) As Double
		Get
			' Ratio fs/qc for reading i, not scaled to a percentage; a qc of zero or below gives 0
			' instead of dividing. Example: qc = 5, fs = 0.1 gives 0.02.
			Return If(m_qc(i) <= 0, 0, m_fs(i) / m_qc(i))
		End Get
	End Property


	''' <summary>
	''' Copia dati da un controllo CtlProvaCpt.
	''' </summary>
	Public Sub CopiaDatiDaCtl(ByVal pc As CtlProvaCpt)
		' All six arrays are sized to the control's count before the indexed writes below. The
		' control has no pore pressures, so u1, u2 and u3 are zeroed.
		m_nome = pc.Nome
		m_z.Numero = pc.CptNumero
		m_qc.Numero = pc.CptNumero
		m_fs.Numero = pc.CptNumero
		m_u1.Numero= pc.CptNumero
		m_u2.Numero= pc.CptNumero
		m_u3.Numero= pc.CptNumero
		For i As Integer = 0 To pc.CptNumero - 1
			m_z(i) = pc(i).z
			m_qc(i) = pc(i).Qc
			m_fs(i) = pc(i).Fs
			m_u1(i) = 0
			m_u2(i) = 0
			m_u3(i) = 0
		Next
		' Builds a new instrument object from the control's data rather than keeping the control's
		' own object.
		m_ds = New GeoDatiStrumentoCpt(pc.DatiStrumento)
	End Sub


	''' <summary>
	''' Copia dati in un controllo CtlProvaCpt.
	''' </summary>
	Public Sub CopiaDatiInCtl(ByVal pc As CtlProvaCpt)
		pc.Nome = m_nome
		' The control is emptied and then refilled in order. Only z, qc and fs are passed, so u1
		' to u3 are lost on a round trip through the control.
		pc.CptSvuota()
		For i As Integer = 0 To m_z.Numero - 1
			pc.CptAggiungi (m_z(i), m_qc(i), m_fs(i))
		Next
		pc.DatiStrumento.CopiaDa (m_ds)
	End Sub


	''' <summary>
	''' Aggiunge un sondaggio.
	''' </summary>
	Public Sub AggiungiSondaggio(ByVal z As Double, ByVal qc As Double, ByVal fs As Double, ByVal u1 As Double, ByVal u2 As Double, ByVal u3 As Double)
		' Appends without checking depth order; a depth not below the last one makes Controlla
		' report an ordering error.
		m_z.Aggiungi (z)
		m_qc.Aggiungi (qc)
		m_fs.Aggiungi (fs)
		m_u1.Aggiungi (u1)
		m_u2.Aggiungi (u2)
		m_u3.Aggiungi (u3)
	End Sub


	''' <summary>
	''' Inserisce un sondaggio in un indice.
	''' </summary>
	Public Sub InserisciSondaggioInd(ByVal i As Integer, ByVal z As Double, ByVal qc As Double, ByVal fs As Double, ByVal u1 As Double, ByVal u2 As Double, ByVal u3 As Double)
		' With no readings, the index i is ignored and the reading is simply appended.
		If m_z.Numero <= 0 Then
			AggiungiSondaggio(z, qc, fs, u1, u2, u3)
			Return
		End If
		' Inserts at position i in every array; depth order is not checked.
		m_z.Inserisci(z, i)
		m_qc.Inserisci(qc, i)
		m_fs.Inserisci(fs, i)
		m_u1.Inserisci(u1, i)
		m_u2.Inserisci(u2, i)
		m_u3.Inserisci(u3, i)
	End Sub


	''' <summary>
	''' Inserisce un sondaggio rispettando l'ordinamento.
	''' </summary>
	Public Function InserisciSondaggioQuota(ByVal z As Double, ByVal qc As Double, ByVal fs As Double, ByVal u1 As Double, ByVal u2 As Double, ByVal u3 As Double) As Integer
		' Returns the index where the reading ends up.
		If m_z.Numero <= 0 Then
			' non ci sono sondaggi
			AggiungiSondaggio(z, qc, fs, u1, u2, u3)
			Return 0
		End If
		Dim i0 As Integer, i1 As Integer
		' A failed search means z lies outside the stored range. Example with depths [10, 8, 6]: z
		' = 12 goes to index 0 and returns 0, while z = 4 is appended and returns 3.
		If Not m_z.OrdTrovaIntervallo(z, i0, i1) Then
			' l'intervallo non esiste
			If z > m_z(0) Then
				' inserisce all'inizio
				m_z.Inserisci (z, 0)
				m_qc.Inserisci (qc, 0)
				m_fs.Inserisci (fs, 0)
				m_u1.Inserisci (u1, 0)
				m_u2.Inserisci (u2, 0)
				m_u3.Inserisci (u3, 0)
				Return 0
			ElseIf z <  m_z(m_z.Numero - 1) Then
				' inserisce fine
				m_z.Aggiungi (z)
				m_qc.Aggiungi (qc)
				m_fs.Aggiungi (fs)
				m_u1.Aggiungi (u1)
				m_u2.Aggiungi (u2)
				m_u3.Aggiungi (u3)
				Return m_z.Numero - 1
			End If
			' Reached when the search fails but z is neither above the first depth nor below the
			' last. The arrays are left unchanged.
			Throw New ErrNumeroInadattoException( z, UMisGrandezza.Lunghezza)
		ElseIf i0 = i1 Then
			' modifica i parametri e ritorna
			m_qc(i0) = qc
			m_fs(i0) = fs
			m_u1(i0) = u1
			m_u2(i0) = u2
			m_u3(i0) = u3
			Return i0
		End If
		' inserisce nuovo sondaggio
		m_z.Inserisci (z, i1)
		m_qc.Inserisci (qc, i1)
		m_fs.Inserisci (fs, i1)
		m_u1.Inserisci (u1, i1)
		m_u2.Inserisci (u2, i1)
		m_u3.Inserisci (u3, i1)
		Return i1
	End Function


	''' <summary>
	''' Elimina un sondaggio.
	''' </summary>
	Public Sub EliminaSondaggio(i As Integer)
		' The same index is removed from all six arrays to keep them aligned.
		m_z.Elimina(i)
		m_qc.Elimina(i)
		m_fs.Elimina(i)
		m_u1.Elimina(i)
		m_u2.Elimina(i)
		m_u3.Elimina(i)
	End Sub


	''' <summary>
	''' Svuota tutti i sondaggi.
	''' </summary>
	Public Sub Svuota()
		m_z.Svuota()
		m_qc.Svuota()
		m_fs.Svuota()
		m_u1.Svuota()
		m_u2.Svuota()
		m_u3.Svuota()
	End Sub


	''' <summary>
	''' Imposta i sondaggi a partire da z0 con passo dz. L'indice i-esimo corrispondera' a z = z0 - ABS(i * dz)
	''' </summary>
	Public Sub ImpostaSondaggiPasso(ByVal n As Integer, ByVal z0 As Double, ByVal dz As Double)
		' Math.Abs makes depth decrease with the index whatever the sign of dz. Example: n = 3, z0
		' = 0, dz = -0.5 gives 0, -0.5, -1. With dz = 0 all depths are equal, which Controlla
		' reports as out of order. Any previous values are overwritten with zeros.
		m_z.Numero = n
		m_qc.Numero = n
		m_fs.Numero = n
		m_u1.Numero = n
		m_u2.Numero = n
		m_u3.Numero = n
		For i As Integer = 0 To n - 1
			m_z(i) = z0 - Math.Abs(i * dz)
			m_qc(i) = 0
			m_fs(i) = 0
			m_u1(i) = 0
			m_u2(i) = 0
			m_u3(i) = 0
		Next
	End Sub


	''' <summary>
	''' Nome.
	''' </summary>
	Public Property Nome() As String Implements IGeoProvaCPT.Nome
		Get
			Return m_nome
		End Get
		Set (ByVal Value As String)
			m_nome = Value
		End Set
	End Property


	''' <summary>
	''' Quota i-esimo sondaggio.
	''' </summary>
	Public Property Z(ByVal i As Integer) As Double Implements IGeoProvaCPT.Z
		Get
			Return m_z(i)
		End Get
		Set (ByVal Value As Double)
			m_z(i) = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Qc i-esimo sondaggio.
	''' </summary>
	Public Property Qc(ByVal i As Integer) As Double Implements IGeoProvaCPT.Qc
		Get
			Return m_qc(i)
		End Get
		Set (ByVal Value As Double)
			m_qc(i) = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Fs i-esimo sondaggio.
	''' </summary>
	Public Property Fs(ByVal i As Integer) As Double Implements IGeoProvaCPT.Fs
		Get
			Return m_fs(i)
		End Get
		Set (ByVal Value As Double)
			m_fs(i) = Value
		End Set
	End Property
	
	
	''' <summary>
	''' U1 i-esimo sondaggio.
	''' </summary>
	Public Property U1(ByVal i As Integer) As Double Implements IGeoProvaCPT.U1
		Get
			Return m_u1(i)
		End Get
		Set (ByVal Value As Double)
			m_u1(i) = Value
		End Set
	End Property
	
	
	''' <summary>
	''' U2 i-esimo sondaggio.
	''' </summary>
	Public Property U2(ByVal i As Integer) As Double Implements IGeoProvaCPT.U2
		Get
			Return m_u2(i)
		End Get
		Set (ByVal Value As Double)
			m_u2(i) = Value
		End Set
	End Property
	
	
	''' <summary>
	''' U3 i-esimo sondaggio.
	''' </summary>
	Public Property U3(ByVal i As Integer) As Double Implements IGeoProvaCPT.U3
		Get
			Return m_u3(i)
		End Get
		Set (ByVal Value As Double)
			m_u3(i) = Value
		End Set
	End Property


	''' <summary>
	''' Numero di sondaggi.
	''' </summary>
	Public Property NumeroSondaggi() As Integer Implements IGeoProvaCPT.NumeroSondaggi
		Get
			' Reads only the depth array's length, relying on the six arrays staying aligned.
			Return m_z.Numero
		End Get
		Set (ByVal value As Integer)
			' Resizes all six arrays together so the index stays valid in each of them.
			m_z.Numero = value
			m_qc.Numero = value
			m_fs.Numero = value
			m_u1.Numero = value
			m_u2.Numero = value
			m_u3.Numero = value
		End Set
	End Property


	''' <summary>
	''' Dati strumento.
	''' </summary>
	Public ReadOnly Overloads Property DatiStrumento() As GeoDatiStrumentoCpt Implements IGeoProvaCPT.DatiStrumento
		Get
			Return m_ds
		End Get
	End Property


	''' <summary>
	''' Trova intervallo di profondita' z.
	''' </summary>
	Public Function TrovaIntervallo(z As Double, ByRef i0 As Integer, ByRef i1 As Integer) As Boolean Implements IGeoProvaCPT.TrovaIntervallo
		' Same search that InserisciSondaggioQuota uses to place a reading by depth.
		Return m_z.OrdTrovaIntervallo(z, i0, i1)
	End Function


	''' <summary>
	''' Controllo congruenza dei dati.
	''' </summary>
	Public Overloads Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
		' Passes a newly made ErrAscoltaEccezione to the listener overload and returns its count.
		Dim aee As New ErrAscoltaEccezione(Nothing, False)
		Return Controlla(aee)
	End Function


	''' <summary>
	''' Controllo congruenza dei dati.
	''' </summary>
	Public Overloads Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
		' The count is taken first so the result covers only errors added by this check. Example:
		' a listener already holding 2 errors that ends with 5 returns 3.
		Dim errinit As Integer= aee.NumeroErrori
		For i As Integer = 0 To m_z.Numero - 1
			' Compares each reading with the next one, so the last index is skipped. Messages use
			' 1-based numbers: equal depths at indices 0 and 1 report "sondaggi 1,2".
			If (i < m_z.Numero - 1 AndAlso m_z(i) <= m_z(i + 1)) Then
				aee.ErroreNumeroOltreLimiteInf(String.Format("Prova CPT: sondaggi {0},{1} in ordine errato.", i + 1, i + 2), m_z(i), m_z(i + 1), UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)
			End If
			' Qc(i) is the property over m_qc, so this reads the same value as the other checks
			' read directly.
			If (Qc(i) < 0) Then
				aee.ErroreNumeroOltreLimiteInf(String.Format("Prova CPT: qc {0} non valido.", (i + 1)), Qc(i), 0, UMisGrandezza.Pressione, Err.LivelloErrore.Normale)
			End If
			If (m_fs(i) < 0) Then
				aee.ErroreNumeroOltreLimiteInf(String.Format("Prova CPT: fs {0} non valido.", (i + 1)), m_fs(i), 0, UMisGrandezza.Pressione, Err.LivelloErrore.Normale)
			End If
			If (m_u1(i) < 0) Then
				aee.ErroreNumeroOltreLimiteInf(String.Format("Prova CPT: u1 {0} non valido.", (i + 1)), m_u1(i), 0, UMisGrandezza.Pressione, Err.LivelloErrore.Normale)
			End If
			If (m_u2(i) < 0) Then
				aee.ErroreNumeroOltreLimiteInf(String.Format("Prova CPT: u2 {0} non valido.", (i + 1)), m_u2(i), 0, UMisGrandezza.Pressione, Err.LivelloErrore.Normale)
			End If
			If (m_u3(i) < 0) Then
				aee.ErroreNumeroOltreLimiteInf(String.Format("Prova CPT: u3 {0} non valido.", (i + 1)), m_u3(i), 0, UMisGrandezza.Pressione, Err.LivelloErrore.Normale)
			End If
		Next
		Return aee.NumeroErrori - errinit
	End Function


	''' <summary>
	''' Clona l'oggetto.
	''' </summary>
	Private Function _Clone() As Object Implements ICloneable.Clone
		' The ICloneable entry point returns the typed Clone.
		Return Clone()
	End Function


	''' <summary>
	''' Clona l'oggetto.
	''' </summary>
	Public Shadows Function Clone() As GeoProvaCPT
		Dim cln As GeoProvaCPT
		' MemberwiseClone copies the name reference, which is harmless because strings are
		' immutable. Each array and the instrument data are then replaced by their own Clone, so
		' the copy does not hold the same objects.
		cln = CType(MemberwiseClone(), GeoProvaCPT)
		cln.m_z = m_z.Clone()
		cln.m_qc = m_qc.Clone()
		cln.m_fs = m_fs.Clone()
		cln.m_u1 = m_u1.Clone()
		cln.m_u2 = m_u2.Clone()
		cln.m_u3 = m_u3.Clone()
		cln.m_ds = m_ds.Clone()
		Return cln
	End Function


	''' <summary>
	''' Uguaglianza.
	''' </summary>
	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		' Values of another type, or Nothing, are never equal.
		If (obj Is Nothing) Then
			Return False
		ElseIf (Not (TypeOf (obj) Is GeoProvaCPT)) Then
			Return False
		End If
		Dim p As GeoProvaCPT = CType(obj, GeoProvaCPT)
		If (m_nome <> p.m_nome) Then
			Return False
		End If
		' Each array comparison is delegated to that array's own Equals.
		If (Not object.Equals (m_z, p.m_z)) Then
			Return False
		End If
		If (Not object.Equals (m_qc, p.m_qc)) Then
			Return False
		End If
		If (Not object.Equals (m_fs, p.m_fs)) Then
			Return False
		End If
		If (Not object.Equals (m_u1, p.m_u1)) Then
			Return False
		End If
		If (Not object.Equals (m_u2, p.m_u2)) Then
			Return False
		End If
		If (Not object.Equals (m_u3, p.m_u3)) Then
			Return False
		End If
		If (Not object.Equals (m_ds, p.m_ds)) Then
			Return False
		End If
		Return True
	End Function 'Equals


	''' <summary>
	''' Operatore di uguaglianza.
	''' </summary>
	Public Overloads Shared Operator  = (ByVal a As GeoProvaCPT, ByVal b As GeoProvaCPT) As Boolean
		' Two Nothing values are equal, and Nothing never equals an instance. Otherwise Equals
		' handles the case where b is Nothing.
		If (a Is Nothing) Then
			Return b Is Nothing
		End If
		Return a.Equals(b)
	End Operator


	''' <summary>
	''' Operatore di disuguaglianza.
	''' </summary>
	Public Overloads Shared Operator <> (ByVal a As GeoProvaCPT, ByVal b As GeoProvaCPT) As Boolean
		Return Not(a = b)
	End Operator


	''' <summary>
	''' Xml: salva.
	''' </summary>
	Public Sub ConvertiInXml (ByVal  wrt As System.Xml.XmlWriter, ByVal  ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
		' Always writes version 2.0. The seven children are written in a fixed order (z, qc, fs,
		' u1, u2, u3, instrument data), and ConvertiDaXml reads them back by position, so both
		' methods must keep the same order.
		wrt.WriteStartElement("GeoProvaCPT", ns_uri)
		wrt.WriteAttributeString("versione", ns_uri, "2.0")
		wrt.WriteAttributeString("nome", ns_uri, m_nome)
		m_z.ConvertiInXml (wrt, ns_uri)
		m_qc.ConvertiInXml (wrt, ns_uri)
		m_fs.ConvertiInXml (wrt, ns_uri)
		m_u1.ConvertiInXml (wrt, ns_uri)
		m_u2.ConvertiInXml (wrt, ns_uri)
		m_u3.ConvertiInXml (wrt, ns_uri)
		m_ds.ConvertiInXml (wrt, ns_uri)
		wrt.WriteEndElement()
	End Sub


	''' <summary>
	''' Xml: carica.
	''' </summary>
	Public Sub ConvertiDaXml (ByVal  rdr As System.Xml.XmlReader, ByVal  ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
		If (rdr.NodeType <> System.Xml.XmlNodeType.Element) OrElse (rdr.LocalName <> "GeoProvaCPT") Then
			Throw New ErrXmlConvNomeElementoException("GeoProvaCPT", rdr.LocalName)
		End If
		' "versione" must be the first attribute; anything else is treated as missing.
		If (Not rdr.MoveToFirstAttribute()) OrElse (rdr.LocalName <> "versione") Then
			Throw New ErrXmlConvAttributoMancanteException("GeoProvaCPT", "versione")
		End If
		If (rdr.Value <> "1.0") AndAlso (rdr.Value <> "2.0") Then
			Throw New ErrXmlConvVersioneException("GeoProvaCPT", rdr.Value)
		End If
		' Version 1.0 has no instrument child, so m_ds keeps its current contents. This branch
		' resets the name to empty before reading attributes; the 2.0 branch keeps the previous
		' name if "nome" is absent.
		If (XmlConvert.ToDouble(rdr.Value) < 2) Then
			m_nome = String.Empty
			Do While (rdr.MoveToNextAttribute())
				Select Case rdr.LocalName
					Case "nome"
						m_nome = rdr.Value
				End Select
			Loop
			rdr.MoveToElement()
			' The element's depth is recorded. Any read that comes back to this depth or above
			' means the element has ended: the method returns early, and arrays not yet read keep
			' their previous contents.
			Dim depth As Integer= rdr.Depth
			rdr.Read()
			If (rdr.Depth <= depth) Then Return
			' The loop repeats only to skip non-element nodes before the first child; once the
			' children are read, Exit Do ends it.
			Do
				If (rdr.NodeType <> System.Xml.XmlNodeType.Element) Then
					rdr.Read()
					If (rdr.Depth <= depth) Then Return
					Continue Do
				End If
				' Children are read by position, not by name. Each array reads one child, and the
				' non-element nodes between children are skipped.
				m_z.ConvertiDaXml(rdr, ns_uri)
				Do While (rdr.NodeType <> System.Xml.XmlNodeType.Element)
					rdr.Read()
					If (rdr.Depth <= depth) Then Return
				Loop
				m_qc.ConvertiDaXml(rdr, ns_uri)
				Do While (rdr.NodeType <> System.Xml.XmlNodeType.Element)
					rdr.Read()
					If (rdr.Depth <= depth) Then Return
				Loop
				m_fs.ConvertiDaXml(rdr, ns_uri)
				Do While (rdr.NodeType <> System.Xml.XmlNodeType.Element)
					rdr.Read()
					If (rdr.Depth <= depth) Then Return
				Loop
				m_u1.ConvertiDaXml(rdr, ns_uri)
				Do While (rdr.NodeType <> System.Xml.XmlNodeType.Element)
					rdr.Read()
					If (rdr.Depth <= depth) Then Return
				Loop
				m_u2.ConvertiDaXml(rdr, ns_uri)
				Do While (rdr.NodeType <> System.Xml.XmlNodeType.Element)
					rdr.Read()
					If (rdr.Depth <= depth) Then Return
				Loop
				m_u3.ConvertiDaXml(rdr, ns_uri)
				' Passes the recorded depth to XmlEsciDaElemento to leave the GeoProvaCPT element.
				XmlConv.XmlEsciDaElemento(rdr, depth)
				Exit Do
			Loop
		Else
			Do While (rdr.MoveToNextAttribute())
				Select Case rdr.LocalName
					Case "nome"
						m_nome = rdr.Value
				End Select
			Loop
			rdr.MoveToElement()
			Dim depth As Integer= rdr.Depth
			rdr.Read()
			If (rdr.Depth <= depth) Then Return
			Do
				If (rdr.NodeType <> System.Xml.XmlNodeType.Element) Then
					rdr.Read()
					If (rdr.Depth <= depth) Then Return
					Continue Do
				End If
				m_z.ConvertiDaXml(rdr, ns_uri)
				Do While (rdr.NodeType <> System.Xml.XmlNodeType.Element)
					rdr.Read()
					If (rdr.Depth <= depth) Then Return
				Loop
				m_qc.ConvertiDaXml(rdr, ns_uri)
				Do While (rdr.NodeType <> System.Xml.XmlNodeType.Element)
					rdr.Read()
					If (rdr.Depth <= depth) Then Return
				Loop
				m_fs.ConvertiDaXml(rdr, ns_uri)
				Do While (rdr.NodeType <> System.Xml.XmlNodeType.Element)
					rdr.Read()
					If (rdr.Depth <= depth) Then Return
				Loop
				m_u1.ConvertiDaXml(rdr, ns_uri)
				Do While (rdr.NodeType <> System.Xml.XmlNodeType.Element)
					rdr.Read()
					If (rdr.Depth <= depth) Then Return
				Loop
				m_u2.ConvertiDaXml(rdr, ns_uri)
				Do While (rdr.NodeType <> System.Xml.XmlNodeType.Element)
					rdr.Read()
					If (rdr.Depth <= depth) Then Return
				Loop
				m_u3.ConvertiDaXml(rdr, ns_uri)
				Do While (rdr.NodeType <> System.Xml.XmlNodeType.Element)
					rdr.Read()
					If (rdr.Depth <= depth) Then Return
				Loop
				' Only version 2.0 reads the instrument data, as the seventh child.
				m_ds.ConvertiDaXml(rdr, ns_uri)
				XmlConv.XmlEsciDaElemento(rdr, depth)
				Exit Do
			Loop
		End If
	End Sub


	''' <summary>
	''' Nome elemento xml.
	''' </summary>
	Public Shared Function NomeElementoXml (ByVal  ns_prefix As String) As String
		' A missing or empty prefix gives the bare name. Example: prefix "geo" gives
		' "geo:GeoProvaCPT".
		If (String.IsNullOrEmpty (ns_prefix)) Then
			Return "GeoProvaCPT"
		End If
		Return ns_prefix & ":" & "GeoProvaCPT"
	End Function

End Class	' class GeoProvaCPT
