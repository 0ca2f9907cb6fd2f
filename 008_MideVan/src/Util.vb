Imports System.Xml
Imports System.IO
Imports System.Collections.Specialized
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Reflection
Imports System.Text

''' <summary>
''' Modulo di utilità generali.
''' </summary>
Public Module Util
	Public Enum Scala3Valori
		LivelloMinimo = 0
		LivelloMedio = 2
		LivelloMassimo = 4
	End Enum
	Public Enum Scala5Valori
		LivelloMinimo = 0
		LivelloBasso = 1
		LivelloMedio = 2
		LivelloAlto = 3
		LivelloMassimo = 4
	End Enum
	Public Enum Scala7Valori
		LivelloMinimo = 0
		LivelloBasso = 1
		LivelloMedioBasso = 2
		LivelloMedio = 3
		LivelloMedioAlto = 4
		LivelloAlto = 5
		LivelloMassimo = 6
	End Enum
	Public Function CoefficienteLivello(ByVal lvl As Scala3Valori) As Double
		Dim c As Double = 0.5
		Select Case lvl
			Case Scala3Valori.LivelloMinimo
				c = 0.0
			Case Scala3Valori.LivelloMedio
				c = 0.5
			Case Scala3Valori.LivelloMassimo
				c = 1.0
		End Select
		Return c
	End Function
	Public Function CoefficienteLivello(ByVal lvl As Scala5Valori) As Double
		Dim c As Double = 0.5
		Select Case lvl
			Case Scala5Valori.LivelloMinimo
				c = 0.0
			Case Scala5Valori.LivelloBasso
				c = 0.25
			Case Scala5Valori.LivelloMedio
				c = 0.5
			Case Scala5Valori.LivelloAlto
				c = 0.75
			Case Scala5Valori.LivelloMassimo
				c = 1.0
		End Select
		Return c
	End Function
	Public Function CoefficienteLivello(ByVal lvl As Scala7Valori) As Double
		Dim c As Double = 0.5
		Select Case lvl
			Case Scala7Valori.LivelloMinimo
				c = 0.0
			Case Scala7Valori.LivelloBasso
				c = 0.17
			Case Scala7Valori.LivelloMedioBasso
				c = 0.34
			Case Scala7Valori.LivelloMedio
				c = 0.5
			Case Scala7Valori.LivelloMedioAlto
				c = 0.66
			Case Scala7Valori.LivelloAlto
				c = 0.83
			Case Scala7Valori.LivelloMassimo
				c = 1.0
		End Select
		Return c
	End Function
	Public Function CalcolaLivello(ByVal vini As Double, ByVal vfin As Double, ByVal lvl As Scala3Valori) As Double
		Dim c As Double = CoefficienteLivello(lvl)
		Return vini + c * (vfin - vini)
	End Function
	Public Function CalcolaLivello(ByVal vini As Double, ByVal vfin As Double, ByVal lvl As Scala5Valori) As Double
		Dim c As Double = CoefficienteLivello(lvl)
		Return vini + c * (vfin - vini)
	End Function
	Public Function CalcolaLivello(ByVal vini As Double, ByVal vfin As Double, ByVal lvl As Scala7Valori) As Double
		Dim c As Double = CoefficienteLivello(lvl)
		Return vini + c * (vfin - vini)
	End Function

	Public Function PercorsoRelativo(ByVal daCartella As String, ByVal aPercorso As String) As String
		If (daCartella Is Nothing OrElse aPercorso Is Nothing) Then Return [String].Empty
		Dim m_nc As Integer = 0
		If (Path.IsPathRooted(daCartella) AndAlso Path.IsPathRooted(aPercorso)) Then
			m_nc = 1
		Else
			m_nc = 0
		End If
		If (m_nc <> 0) Then
			Dim m_rt_f As Boolean = ([String].Compare(Path.GetPathRoot(daCartella), Path.GetPathRoot(aPercorso), True) = 0)
			If Not (m_rt_f) Then Return aPercorso
		End If
		Dim m_cln As StringCollection = New StringCollection()
		Dim m_diraps() As String = daCartella.Split(Path.DirectorySeparatorChar)
		Dim m_filaps() As String = aPercorso.Split(Path.DirectorySeparatorChar)
		Dim m_nce As Integer = Math.Min(m_diraps.Length, m_filaps.Length)
		Dim maxCommon As Integer = -1
		Dim i As Integer
		For i = 0 To m_nce - 1
			If [String].Compare(m_diraps(i), m_filaps(i), True) <> 0 Then
				Exit For
			End If
			maxCommon = i
		Next i
		If (maxCommon = -1) Then Return aPercorso
		Dim j As Integer
		For j = maxCommon + 1 To m_diraps.Length - 1
			If (m_diraps(j).Length > 0) Then
				m_cln.Add("..")
			End If
		Next j
		Dim k As Integer
		For k = maxCommon + 1 To m_filaps.Length - 1
			m_cln.Add(m_filaps(k))
		Next k
		Dim m_nfa(m_cln.Count - 1) As String
		m_cln.CopyTo(m_nfa, 0)
		Return [String].Join(Path.DirectorySeparatorChar.ToString, m_nfa)
	End Function

	Public Sub ScriviDatiSoap(ByVal path As String, ByVal o As Object)
		Dim m_fs As New FileStream(path, FileMode.Create)
		Dim m_sc As New StreamingContext(StreamingContextStates.File)
		Dim m_sf As New SoapFormatter(Nothing, m_sc)
		m_sf.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
		Try
			m_sf.Serialize(m_fs, o)
		Finally
			m_fs.Close()
		End Try
	End Sub

	Public Function LeggiDatiSoap(ByVal path As String) As Object
		Dim m_ogg As Object = Nothing
		Dim m_fs As New FileStream(path, FileMode.Open)
		Dim m_sc As New StreamingContext(StreamingContextStates.File)
		Dim m_sf As New SoapFormatter(Nothing, m_sc)
		m_sf.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
		Try
			m_ogg = m_sf.Deserialize(m_fs)
		Catch ex As Exception
		End Try
		m_fs.Close()
		Return m_ogg
	End Function

	Public Sub ScriviDatiBin(ByVal path As String, ByVal o As Object)
		Dim m_fs As New FileStream(path, FileMode.Create)
		Dim m_sc As New StreamingContext(StreamingContextStates.File)
		Dim m_bf As New BinaryFormatter(Nothing, m_sc)
		m_bf.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
		Try
			m_bf.Serialize(m_fs, o)
		Finally
			m_fs.Close()
		End Try
	End Sub

	Public Function LeggiDatiBin(ByVal path As String) As Object
		Dim m_ogg As Object = Nothing
		Dim m_fs As New FileStream(path, FileMode.Open)
		Dim m_sc As New StreamingContext(StreamingContextStates.File)
		Dim m_bf As New BinaryFormatter(Nothing, m_sc)
		m_bf.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
		Try
			m_ogg = m_bf.Deserialize(m_fs)
		Catch ex As Exception
		End Try
		m_fs.Close()
		Return m_ogg
	End Function

	Public Function ClonaOggetto(ByVal obj As Object) As Object
		Dim m_ogg As Object = Nothing
		Dim m_ms As New MemoryStream(1000)
		Dim m_sc As New StreamingContext(StreamingContextStates.Clone)
		Dim m_bf As New BinaryFormatter(Nothing, m_sc)
		m_bf.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
		m_bf.Serialize(m_ms, obj)
		m_ms.Seek(0, SeekOrigin.Begin)
		Try
			m_ogg = m_bf.Deserialize(m_ms)
		Catch ex As Exception
		End Try
		m_ms.Close()
		Return m_ogg
	End Function

	Public Function RecuperaCampoPrivato(ByVal obj As Object, ByVal nc As String) As Object
		Dim tp As Type = obj.GetType
		Dim flds() As FieldInfo = tp.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
		If (Not flds Is Nothing) Then
			Dim mf As FieldInfo
			For Each mf In flds
				If (mf.Name = nc) Then
					Return mf.GetValue(obj)
				End If
			Next
		End If
		Return Nothing
	End Function

	''' <summary>Serve a "fondere" un array di righe in una stringa multiriga, separandole con ritorni a capo.</summary>
	Public Function StringaDaRighe(ByVal s As String()) As String
		Select Case s.Length
			Case 0 : Return String.Empty
			Case 1 : Return s(0)
			Case Else
				Dim sb As New StringBuilder(s(0))
				Dim i As Integer
				For i = 1 To s.Length - 1
					sb.AppendLine()
					sb.Append(s(i))
				Next
				Return sb.ToString()
		End Select
	End Function

	''' <summary>Ricostruisce una lista numerata a partire da un elenco di interi.</summary>
	''' <param name="ele">Elenco ordinato degli interi.</param>
	''' <param name="sep">Stringa di separazione fra gli interi (p.e.: virgola) quando non sono consecutivi.</param>
	''' <param name="sint">Stringa di intervallo fra gli interi (p.e.: trattino) quando sono consecutivi.</param>
	''' <param name="ord">TRUE se si desidera il riordinamento dell'elenco numerico.</param>
	Public Function StringaDaElencoInteriOrdinato(ByVal ele As Integer(), ByVal sep As String, ByVal sint As String, Optional ByVal ord As Boolean = False) As String
		Dim sb As New StringBuilder()
		If (ord) Then Array.Sort(ele)
		Dim i As Integer = 0, j As Integer = 0
		While (i < ele.Length)
			' determina le ricorrenze consecutive
			j = i
			Do While (j < ele.Length - 1)
				If (j < ele.Length - 1 AndAlso ele(j + 1) <> ele(j) + 1) Then Exit Do
				j += 1
			Loop
			' accodamento
			If (i > 0) Then sb.Append(sep)
			If (i <> j) Then
				sb.AppendFormat("{0}{1}{2}", ele(i), sint, ele(j))
			Else
				sb.AppendFormat("{0}", ele(i))
			End If
			' passaggio successivo
			i = j + 1
		End While
		Return sb.ToString
	End Function

	''' <summary>Suddivide la stringa in un array di stringhe con lunghezza massima specificata.</summary>
	''' <param name="s">Stringa da suddividere.</param>
	''' <param name="nc">Lunghezza massima delle stringhe dell'array (#caratteri).</param>
	''' <returns>Elenco delle stringhe, tutte di lunghezza massima data.</returns>
	Public Function SuddividiStringaLunghezza(ByVal s As String, ByVal nc As Integer) As String()
		' sanity check
		If ([String].IsNullOrEmpty(s) OrElse nc <= 0) Then
			Return New String() {}
		End If
		Dim pos As Integer = 0
		Dim mxc As Integer
		Dim sl As New List(Of String)()
		Do While (pos < s.Length)
			mxc = Math.Min(nc, s.Length - pos)
			sl.Add(s.Substring(pos, mxc))
			pos += mxc
		Loop
		Return sl.ToArray()
	End Function

	''' <summary>Suddivide la stringa con lunghezza indicativa specificata, inserendo
	''' i ritorni a capo in modo da rispettare parole intere. Non controlla che vi sia spazio per tutte le parole nella riga, quindi una riga può 
	''' superare la lunghezza prevista.</summary>
	''' <param name="s">Stringa da suddividere.</param>
	''' <param name="nc">Lunghezza indicativa delle righe (#caratteri).</param>
	''' <returns>Stringa suddivisa in righe.</returns>
	Public Function SuddividiStringaRighePerParole(ByVal s As String, ByVal nc As Integer) As String
		Dim separatori As Char() = Nothing
		Dim parole() As String = s.Split(separatori, StringSplitOptions.RemoveEmptyEntries)
		If (parole Is Nothing OrElse parole.Length <= 0) Then Return [String].Empty
		Dim sb As New StringBuilder()
		Dim ln As Integer = 0
		Dim i As Integer
		For i = 0 To parole.Length - 1
			If (ln >= nc) Then
				sb.AppendLine()
				ln = 0
			ElseIf (i > 0) Then
				sb.Append(" ")
			End If
			sb.Append(parole(i))
			ln += parole(i).Length
		Next i
		Return sb.ToString()
	End Function

	''' <summary>Converte una lista in array di stringhe.</summary>
	Public Function ParseLista(ByVal lis As String) As String()
		Return ParseLista(lis, System.Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator)
	End Function
	''' <summary>Converte una lista in array di stringhe.</summary>
	Public Function ParseLista(ByVal lis As String, ByVal sep As String) As String()
		Dim chs() As Char = sep.ToCharArray()
		Return lis.Split(chs)
	End Function

	''' <summary>Converte una lista di interi in un array di Integer. La stringa deve essere formata
	''' da elementi numerici separati dalla stringa sep e/o da interi separati dalla stringa sint.</summary>
	''' <param name="lis">Lista da elaborare.</param>
	''' <param name="sep">Separatore degli interi non consecutivi.</param>
	''' <param name="sint">Separatore degli interi consecutivi.</param>
	Public Function ParseListaInteri(ByVal lis As String, ByVal sep As String, ByVal sint As String) As Integer()
		Dim nis As Integer
		Dim eles() As String = ParseLista(lis, sep)
		Dim iele(-1) As Integer
		If (eles.Length <= 0) Then Return iele
		Dim i As Integer, j As Integer, k As Integer, vals() As String
		' calcolo numero totale elementi
		nis = 0
		If (sint = [String].Empty) Then
			For i = 0 To eles.Length - 1
				Try
					Integer.Parse(eles(i))
					nis += 1
				Catch ex As Exception
				End Try
			Next
		Else
			For i = 0 To eles.Length - 1
				If (eles(i).Contains(sint)) Then
					Try
						vals = ParseLista(eles(i), sint)
						If (vals.Length = 2) Then
							j = Integer.Parse(vals(0))
							k = Integer.Parse(vals(1))
							nis += Math.Max(0, k - j + 1)
						End If
					Catch ex As Exception
					End Try
				Else
					Try
						Integer.Parse(eles(i))
						nis += 1
					Catch ex As Exception
					End Try
				End If
			Next
		End If
		If (nis <= 0) Then Return iele
		' estrazione degli elementi
		ReDim iele(nis - 1)
		nis = 0
		If (sint = [String].Empty) Then
			For i = 0 To eles.Length - 1
				Try
					iele(nis) = Integer.Parse(eles(i))
					nis += 1
				Catch ex As Exception
				End Try
			Next
		Else
			For i = 0 To eles.Length - 1
				If (eles(i).Contains(sint)) Then
					Try
						vals = ParseLista(eles(i), sint)
						If (vals.Length = 2) Then
							j = Integer.Parse(vals(0))
							k = Integer.Parse(vals(1))
							For l As Integer = j To k
								iele(nis) = l
								nis += 1
							Next
						End If
					Catch ex As Exception
					End Try
				Else
					Try
						iele(nis) = Integer.Parse(eles(i))
						nis += 1
					Catch ex As Exception
					End Try
				End If
			Next
		End If
		Return iele
	End Function

	''' <summary>Converte una lista di numeri in un array di Double. La stringa deve essere formata
	''' da numeri separati dalla stringa sep.</summary>
	''' <param name="lis">Lista da elaborare.</param>
	''' <param name="sep">Separatore dei double.</param>
	Public Function ParseListaDouble(ByVal lis As String, ByVal sep As String) As Double()
		Dim ndb As Integer
		Dim eles() As String = ParseLista(lis, sep)
		Dim dele(-1) As Double
		If (eles.Length <= 0) Then Return dele
		Dim i As Integer
		' calcolo numero totale elementi
		ndb = 0
		For i = 0 To eles.Length - 1
			Try
				Double.Parse(eles(i))
				ndb += 1
			Catch ex As Exception
			End Try
		Next
		If (ndb <= 0) Then Return dele
		' estrazione degli elementi
		ReDim dele(ndb - 1)
		ndb = 0
		For i = 0 To eles.Length - 1
			Try
				dele(ndb) = Double.Parse(eles(i))
				ndb += 1
			Catch ex As Exception
			End Try
		Next
		Return dele
	End Function

	''' <summary>Riconosce in una stringa i componenti di una coppia di double.</summary>
	Public Sub ParseCoppiaDouble(ByVal s As String, ByVal sep As String, ByRef r1 As Double, ByRef r2 As Double)
		If (s Is Nothing) Then Throw New ArgumentNullException
		If (s.Length < 3) Then Throw New FormatException
		Dim i As Integer = s.IndexOf(sep)
		If (i < 0) Then Throw New FormatException
		Dim s1 As String = s.Substring(0, i)
		Dim s2 As String = s.Substring(i + sep.Length, s.Length - (i + sep.Length))
		If (s1.Length < 1 OrElse s2.Length < 1) Then Throw New FormatException
		r1 = Double.Parse(s1)
		r2 = Double.Parse(s2)
	End Sub

	''' <summary>Riconosce in una stringa i componenti di una coppia di double.</summary>
	Public Sub ParseCoppiaDouble(ByVal s As String, ByVal ns As System.Globalization.NumberStyles, ByVal fp As IFormatProvider, ByRef r1 As Double, ByRef r2 As Double)
		If (s Is Nothing) Then Throw New ArgumentNullException
		If (s.Length < 3) Then Throw New FormatException
		Dim sep As String = System.Globalization.NumberFormatInfo.GetInstance(fp).NumberGroupSeparator
		Dim i As Integer = s.IndexOf(sep)
		If (i < 0) Then Throw New FormatException
		Dim s1 As String = s.Substring(0, i)
		Dim s2 As String = s.Substring(i + 1, s.Length - (i + 1))
		If (s1.Length < 1 OrElse s2.Length < 1) Then Throw New FormatException
		r1 = Double.Parse(s1, ns, fp)
		r2 = Double.Parse(s2, ns, fp)
	End Sub

	''' <summary>Riconosce in una stringa i componenti di una terna di double.</summary>
	Public Sub ParseTernaDouble(ByVal s As String, ByVal sep As String, ByRef r1 As Double, ByRef r2 As Double, ByRef r3 As Double)
		If (s Is Nothing) Then Throw New ArgumentNullException
		If (s.Length < 5) Then Throw New FormatException
		Dim i As Integer = s.IndexOf(sep)
		If (i < 0) Then Throw New FormatException
		Dim j As Integer = s.IndexOf(sep, i + sep.Length)
		If (j < 0) Then Throw New FormatException
		Dim s1 As String = s.Substring(0, i)
		Dim s2 As String = s.Substring(i + sep.Length, j - i - sep.Length)
		Dim s3 As String = s.Substring(j + sep.Length, s.Length - (j + sep.Length))
		If (s1.Length < 1 OrElse s2.Length < 1 OrElse s3.Length < 1) Then Throw New FormatException
		r1 = Double.Parse(s1)
		r2 = Double.Parse(s2)
		r3 = Double.Parse(s3)
	End Sub

	''' <summary>Riconosce in una stringa i componenti di una terna di double.</summary>
	Public Sub ParseTernaDouble(ByVal s As String, ByVal ns As System.Globalization.NumberStyles, ByVal fp As IFormatProvider, ByRef r1 As Double, ByRef r2 As Double, ByRef r3 As Double)
		If (s Is Nothing) Then Throw New ArgumentNullException
		If (s.Length < 3) Then Throw New FormatException
		Dim sep As String = System.Globalization.NumberFormatInfo.GetInstance(fp).NumberGroupSeparator
		Dim i As Integer = s.IndexOf(sep)
		If (i < 0) Then Throw New FormatException
		Dim j As Integer = s.IndexOf(sep, i + 1)
		If (j < 0) Then Throw New FormatException
		Dim s1 As String = s.Substring(0, i)
		Dim s2 As String = s.Substring(i + 1, j - i - 1)
		Dim s3 As String = s.Substring(j + 1, s.Length - (j + 1))
		If (s1.Length < 1 OrElse s2.Length < 1 OrElse s3.Length < 1) Then Throw New FormatException
		r1 = Double.Parse(s1, ns, fp)
		r2 = Double.Parse(s2, ns, fp)
		r3 = Double.Parse(s3, ns, fp)
	End Sub

#Region "Operatori di incremento/decremento"
	''' <summary>Incremento di 1 i.e++ (e valore precedente)</summary>
	''' <param name="i">Intero 16-bit.</param>
	''' <returns>Valore precedente.</returns>
	Public Function OpValPiuPiu(ByRef i As Int16) As Int16
		OpValPiuPiu = i : i += 1
	End Function
	''' <summary>Incremento di 1 ++i (e valore finale)</summary>
	''' <param name="i">Intero 16-bit.</param>
	''' <returns>Valore finale.</returns>
	Public Function OpPiuPiuVal(ByRef i As Int16) As Int16
		i += 1 : OpPiuPiuVal = i
	End Function
	''' <summary>Decremento di 1 i.e-- (e valore precedente)</summary>
	''' <param name="i">Intero 16-bit.</param>
	''' <returns>Valore precedente.</returns>
	Public Function OpValMenoMeno(ByRef i As Int16) As Int16
		OpValMenoMeno = i : i -= 1
	End Function
	''' <summary>Decremento di 1 --i (e valore finale)</summary>
	''' <param name="i">Intero 16-bit.</param>
	''' <returns>Valore finale.</returns>
	Public Function OpMenoMenoVal(ByRef i As Int16) As Int16
		i -= 1 : OpMenoMenoVal = i
	End Function

	''' <summary>Incremento di 1 i.e++ (e valore precedente)</summary>
	Public Function OpValPiuPiu(ByRef i As Int32) As Int32
		OpValPiuPiu = i : i += 1
	End Function
	''' <summary>Incremento di 1 ++i (e valore finale)</summary>
	Public Function OpPiuPiuVal(ByRef i As Int32) As Int32
		i += 1 : OpPiuPiuVal = i
	End Function
	''' <summary>Decremento di 1 i.e-- (e valore precedente)</summary>
	Public Function OpValMenoMeno(ByRef i As Int32) As Int32
		OpValMenoMeno = i : i -= 1
	End Function
	''' <summary>Decremento di 1 --i (e valore finale)</summary>
	Public Function OpMenoMenoVal(ByRef i As Int32) As Int32
		i -= 1 : OpMenoMenoVal = i
	End Function

	''' <summary>Incremento di 1 i.e++ (e valore precedente)</summary>
	Public Function OpValPiuPiu(ByRef i As Int64) As Int64
		OpValPiuPiu = i : i += 1
	End Function
	''' <summary>Incremento di 1 ++i (e valore finale)</summary>
	Public Function OpPiuPiuVal(ByRef i As Int64) As Int64
		i += 1 : OpPiuPiuVal = i
	End Function
	''' <summary>Decremento di 1 i.e-- (e valore precedente)</summary>
	Public Function OpValMenoMeno(ByRef i As Int64) As Int64
		OpValMenoMeno = i : i -= 1
	End Function
	''' <summary>Decremento di 1 --i (e valore finale)</summary>
	Public Function OpMenoMenoVal(ByRef i As Int64) As Int64
		i -= 1 : OpMenoMenoVal = i
	End Function
#End Region

	''' <summary>Struttura marchio di fabbrica: si usa per testare validità e coerenza fra istanze.</summary>
	<Serializable()> _
	Public NotInheritable Class Marchio
		Implements ICloneable, IXmlConvertibile
		Dim m_v As Boolean
		Dim m_id As Guid
		Dim m_dm As Date

		Public Sub New()
			Genera()
		End Sub
		Public Property Valido() As Boolean
			Get
				Return m_v
			End Get
			Set(ByVal Value As Boolean)
				m_v = Value
			End Set
		End Property
		Public ReadOnly Property Id() As Guid
			Get
				Return m_id
			End Get
		End Property
		Public ReadOnly Property Data() As Date
			Get
				Return m_dm
			End Get
		End Property

		Public Sub Genera()
			m_v = True
			m_id = Guid.NewGuid()
			m_dm = Date.Now
		End Sub
		Public Sub Assegna(ByVal g As Guid, ByVal d As Date)
			m_id = g
			m_dm = d
			If (m_id.Equals(Guid.Empty)) Then m_v = False Else m_v = True
		End Sub

#Region "IXmlConvertibile"
		''' <summary>Esporta l'elemento al nodo XML corrente dell'<c>XmlWriter</c> specificato.</summary>
		''' <param name="wrt">Scrittore XML.</param>
		''' <param name="ns_uri">Targetnamespace dello schema XML.</param>
		Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
			wrt.WriteStartElement("Util_Marchio", ns_uri)
			wrt.WriteAttributeString("versione", ns_uri, "1.0")
			wrt.WriteAttributeString("v", ns_uri, XmlConvert.ToString(m_v))
			wrt.WriteAttributeString("id", ns_uri, XmlConvert.ToString(m_id))
			wrt.WriteAttributeString("dm", ns_uri, XmlConvert.ToString(m_dm, XmlDateTimeSerializationMode.Utc))
			wrt.WriteEndElement()
		End Sub
		''' <summary>Importa l'elemento dal nodo XML corrente del <c>XmlReader</c> specificato.</summary>
		''' <param name="rdr">Lettore XML.</param>
		''' <param name="ns_uri">Targetnamespace dello schema XML.</param>
		Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
			' apertura
			If (rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "Util_Marchio") Then Throw New ErrXmlConvNomeElementoException("Util_Marchio", rdr.LocalName)
			If (Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("Util_Marchio", "versione")
			If (rdr.Value <> "1.0") Then Throw New ErrXmlConvVersioneException("Util_Marchio", rdr.Value)
			Do While (rdr.MoveToNextAttribute())
				Select Case (rdr.LocalName)
					Case "v" : m_v = XmlConvert.ToBoolean(rdr.Value)
					Case "id" : m_id = XmlConvert.ToGuid(rdr.Value)
					Case "dm" : m_dm = XmlConvert.ToDateTime(rdr.Value, XmlDateTimeSerializationMode.Local)
				End Select
			Loop
			rdr.Skip()
		End Sub
#End Region

#Region "ICloneable e simili"
		Public Function Clone() As Marchio
			Return DirectCast(Me.MemberwiseClone(), Marchio)
		End Function
		Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
			Return Me.Clone()
		End Function

		Public Overrides Function Equals(ByVal obj As Object) As Boolean
			If (obj Is Nothing) Then Return False
			If Not (TypeOf obj Is Marchio) Then Return False
			Dim mrc As Marchio = CType(obj, Marchio)
			Return Equals(mrc.m_v, mrc.m_id, mrc.m_dm)
		End Function
		Public Overloads Function Equals(ByVal v As Boolean, ByVal id As Guid, ByVal d As Date) As Boolean
			If (m_v <> v) Then Return False
			If Not m_id.Equals(id) Then Return False
			If Not m_dm.Equals(d) Then Return False
			Return True
		End Function
		Public Overloads Shared Operator =(ByVal a As Marchio, ByVal b As Marchio) As Boolean
			If (CObj(a) Is Nothing) Then Return (CObj(b) Is Nothing)
			Return a.Equals(b)
		End Operator
		Public Overloads Shared Operator <>(ByVal a As Marchio, ByVal b As Marchio) As Boolean
			Return Not (a = b)
		End Operator
#End Region

	End Class

	''' <summary>Comparer che inverte le regole di ordinamento: <c>b.CompareTo(a)</c> al posto di <c>a.CompareTo(b)</c>.
	''' Usalo per invertire l'ordine naturale di Sort, per ottenere l'ordine inverso senza eseguire il reverse.</summary>
	Public NotInheritable Class ReverseComparer
		Implements System.Collections.IComparer

		Private cmp As IComparer = Nothing

		''' <summary>Costruttore senza parametri: confronta col criterio di default invertendo.</summary>
		Public Sub New()
		End Sub

		''' <summary>Costruttore col comparer specifico.</summary>
		Public Sub New(ByVal comparer As IComparer)
			cmp = comparer
		End Sub

		Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
			If (cmp IsNot Nothing) Then Return cmp.Compare(y, x)
			If (x IsNot Nothing AndAlso TypeOf x Is IComparable) Then Return -CType(x, IComparable).CompareTo(y)
			If (y IsNot Nothing AndAlso TypeOf y Is IComparable) Then Return CType(y, IComparable).CompareTo(x)
			Throw New ArgumentException("Neither argument supports the IComparable interface")
		End Function
	End Class
	''' <summary>Comparer che inverte le regole di ordinamento: <c>b.CompareTo(a)</c> al posto di <c>a.CompareTo(b)</c>.
	''' Usalo per invertire l'ordine naturale di Sort, per ottenere l'ordine inverso senza eseguire il reverse.</summary>
	Public NotInheritable Class ReverseComparer(Of T)
		Implements IComparer(Of T)

		Dim cmp As IComparer(Of T) = Nothing

		''' <summary>Costruttore senza parametri: confronta col criterio di default invertendo.</summary>
		Public Sub New()
		End Sub

		''' <summary>Costruttore col comparer specifico.</summary>
		Public Sub New(ByVal comparer As IComparer(Of T))
			cmp = comparer
		End Sub

		Public Function Compare(ByVal x As T, ByVal y As T) As Integer Implements System.Collections.Generic.IComparer(Of T).Compare
			If (cmp IsNot Nothing) Then Return cmp.Compare(y, x)
			If (x IsNot Nothing AndAlso TypeOf x Is IComparable(Of T)) Then Return -CType(x, IComparable(Of T)).CompareTo(y)
			If (y IsNot Nothing AndAlso TypeOf y Is IComparable(Of T)) Then Return CType(y, IComparable(Of T)).CompareTo(x)
			Throw New ArgumentException("Neither argument supports the IComparable(Of T) interface")
		End Function
	End Class

	''' <summary>Un Comparer che utilizza un valore fisso come "seconda parte", invece che il secondo <c>System.Object</c> o <c>System.Type</c>
	''' da confrontare: si confronta solo il parametro con un valore prefissato, senza dover esplicitare in ogni chiamata la seconda key.</summary>
	Public Interface IFixedComparer(Of T)
		''' <summary>Esegue il confronto.</summary>
		Function Compare(ByVal v As T) As Integer
	End Interface

	''' <summary>Uguaglianza fra oggetti in base ad un valore.</summary>
	Public Interface IFixedEqualityComparer(Of T)
		Function Equals(ByVal v As T) As Boolean
	End Interface

	''' <summary>Comparatore di double con margine costante.</summary>
	Public NotInheritable Class ConfrontaDoubleConDistanzaMax
		Implements IComparer
		Implements Collections.Generic.IComparer(Of Double)

		Private m_dmax As Double
		Public Sub New(ByVal dmax As Double)
			m_dmax = dmax
		End Sub

		''' <summary>Confronta due double in base ad un delta massimo prestabilito.</summary>
		''' <param name="a">Primo double.</param>
		''' <param name="b">Secondo double.</param>
		''' <returns>Zero se i due double sono considerati uguali, -1 se il primo
		''' e' minore del secondo oltre il delta, +1 se e' maggiore.</returns>
		Public Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
			If (a Is Nothing AndAlso b Is Nothing) Then Return 0
			If (a Is Nothing) Then Return -1
			If (b Is Nothing) Then Return +1
			Dim va As Double = DirectCast(a, Double)
			Dim vb As Double = DirectCast(b, Double)
			Return Compare(va, vb)
		End Function
		''' <summary>Confronta due double in base ad un delta massimo prestabilito.</summary>
		''' <param name="a">Primo double.</param>
		''' <param name="b">Secondo double.</param>
		''' <returns>Zero se i due double sono considerati uguali, -1 se il primo
		''' e' minore del secondo oltre il delta, +1 se e' maggiore.</returns>
		Public Overloads Function Compare(ByVal a As Double, ByVal b As Double) As Integer Implements IComparer(Of Double).Compare
			If (a < b - m_dmax) Then Return -1
			If (a > b + m_dmax) Then Return +1
			Return 0
		End Function
	End Class
	''' <summary>Uguaglianza fra double con margine costante.</summary>
	Public NotInheritable Class ComparaDoubleConDistanzaMax
		Implements IEqualityComparer
		Implements Collections.Generic.IEqualityComparer(Of Double)
		Private m_dmax As Double
		Public Sub New(ByVal dmax As Double)
			m_dmax = dmax
		End Sub

		''' <summary>Confronta due double in base al valore di distanza massima impostata nella classe.</summary>
		Public Overloads Function Equals(ByVal a As Object, ByVal b As Object) As Boolean Implements IEqualityComparer.Equals
			If (a Is Nothing AndAlso b Is Nothing) Then Return True
			If (a Is Nothing) Then Return False
			If (b Is Nothing) Then Return False
			Dim va As Double = DirectCast(a, Double)
			Dim vb As Double = DirectCast(b, Double)
			Return Equals(va, vb)
		End Function
		''' <summary>Confronta due double in base al valore di distanza massima impostata nella classe.</summary>
		Public Overloads Function Equals(ByVal a As Double, ByVal b As Double) As Boolean Implements Collections.Generic.IEqualityComparer(Of Double).Equals
			Dim d As Double = Math.Abs(a - b)
			If (d > m_dmax) Then Return False
			Return True
		End Function

		Public Overloads Function GetHashCode(ByVal obj As Object) As Integer Implements IEqualityComparer.GetHashCode
			If (obj Is Nothing) Then Return 0
			Dim v As Double = DirectCast(obj, Double)
			Return GetHashCode(v)
		End Function
		Public Overloads Function GetHashCode(ByVal obj As Double) As Integer Implements Collections.Generic.IEqualityComparer(Of Double).GetHashCode
			' l'uguaglianza con tolleranza non è transitiva: solo un hash costante è coerente con Equals
			Return 0
		End Function
	End Class

End Module
