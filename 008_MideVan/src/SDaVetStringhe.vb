Imports System.IO

<Serializable>
Public Class SDaVetStringhe
	Inherits SDaTVector(Of String)
	Implements ICloneable
	Implements IXmlConvertibile
	Implements IBinConvertibile

	''' <summary> Costruttore di base </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary> Costruttore </summary>
	Public Sub New(ByVal n As Integer)
		MyBase.New(n)
	End Sub

	''' <summary> Costruttore </summary>
	Public Sub New(ByVal v() As String, ByVal i As Integer, ByVal n As Integer)
		MyBase.New(v, i, n)
	End Sub

	''' <summary> Costruttore </summary>
	Public Sub New(ByVal v As SDaVetStringhe, ByVal i As Integer, ByVal n As Integer)
		MyBase.New(v, i, n)
	End Sub


	''' <summary> Ordinamento crescente </summary>
	Public Sub OrdCrescente()
		Call Sda.VetOrdinaCrescente(Of String)(Me.Buffer.Valori, Numero)
	End Sub

	''' <summary> Ordinamento decrescente </summary>
	Public Sub OrdDecrescente()
		Call Sda.VetOrdinaDecrescente(Of String)(Me.Buffer.Valori, Numero)
	End Sub


	''' <summary> Verifiche sull'ultimo elemento e nel caso cancellazione dei precedenti
	''' con uguale valore. Allocazione ridotta al numero di elementi assegnati.
	''' Restituisce il nuovo numero di elementi. </summary>
	Public Function OrdEliminaDoppi() As Integer
		Return Sda.VetEliminaDoppi(Of String)(Me.Buffer, 0, Numero)
	End Function

	''' <summary> Inserisce i nuovi valori mantenendo l'ordinamento crescente. </summary>
	Public Sub OrdInserisci(ByVal v As String, ByVal perdoppi As Boolean)
		' The list must already be in ascending order for the insert to keep it ordered.
		Call Sda.VetInserisci(Of String)(Me.Buffer, v, perdoppi)
	End Sub

	''' <summary> Trova in posizione ordinata </summary>
	Public Function OrdTrova(ByVal v As String) As Integer
		Return Sda.VetTrova(Of String)(Me.Buffer, v)
	End Function

	''' <summary> Trova in posizione ordinata </summary>
	Public Function OrdTrovaIntervallo(ByVal v As String, ByRef i0 As Integer, ByRef i1 As Integer) As Boolean
		Return Sda.VetTrovaIntervallo(Of String)(Me.Buffer, v, i0, i1)
	End Function


	''' <summary> Verifica l'uguaglianza elemento per elemento
	''' senza considerare la capacita presente </summary>
	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		If obj Is Nothing Then Return False
		' TypeOf also accepts derived classes, which are then compared only by their string
		' elements.
		If Not (TypeOf (obj) Is SDaVetStringhe) Then Return False
		Dim v As SDaVetStringhe = CType(obj, SDaVetStringhe)
		If Me.Numero <> v.Numero Then Return False
		For i = 0 To Me.Numero - 1
			If Me.Item(i) <> v(i) Then Return False
		Next
		Return True
	End Function

	''' <summary> Verifica l'uguaglianza elemento per elemento
	''' senza considerare la capacita presente </summary>
	Public Overloads Shared Operator =(ByVal a As SDaVetStringhe, ByVal b As SDaVetStringhe) As Boolean
		' A Nothing left operand is equal only to a Nothing right operand, so Nothing = Nothing is
		' True and Nothing <> Nothing is False.
		If a Is Nothing Then Return b Is Nothing
		Return a.Equals(b)
	End Operator

	''' <summary> Verifica la non uguaglianza elemento per elemento
	''' senza considerare la capacita presente </summary>
	Public Overloads Shared Operator <>(ByVal a As SDaVetStringhe, ByVal b As SDaVetStringhe) As Boolean
		Return (Not (a = b))
	End Operator


	''' <summary> Clone </summary>
	Protected Overridable Function CloneMe() As Object Implements System.ICloneable.Clone
		Return Me.Clone()
	End Function

	''' <summary> Clone </summary>
	Public Overloads Function Clone() As SDaVetStringhe
		' Copies only the elements 0 to Numero-1.
		Return New SDaVetStringhe(Me, 0, Numero)
	End Function


	''' <summary> Scrive tutte le proprietà dell'oggetto sul flusso binario
	''' mediante l'oggetto writer. </summary>
	Public Overridable Sub ConvertiInBin(ByVal wrt As BinaryWriter) Implements IBinConvertibile.ConvertiInBin
		' Layout is an Int16 version, an Int32 count, then the strings with their length prefixes.
		' ConvertiDaBin reads in the same order.
		wrt.Write(CType(1, Int16))									' Indicatore versione
		wrt.Write(Numero)													' Numero di stringhe
		For i% = 0 To Numero - 1
			wrt.Write(Item(i) & "")											' stringa i-esima
		Next
	End Sub

	''' <summary> Legge tutte le proprietà dell'oggetto mediante 
	''' l'oggetto reader e le inizializza. </summary>
	Public Overridable Sub ConvertiDaBin(ByVal rdr As BinaryReader) Implements IBinConvertibile.ConvertiDaBin
		Dim ver As Short = rdr.ReadInt16									' Indicatore versione
		' Only version 1 is accepted.
		If ver <> 1 Then Throw New ErrBinConvVersioneException(ver)
		Dim n As Integer = rdr.ReadInt32									' Numero di stringhe
		If n < 0 Then Throw New InvalidDataException()
		' Each string read back takes at least one byte for its length prefix, so a count above
		' the bytes left cannot be valid. Example: 10 bytes left and n = 20 fail here, before any
		' string is read. The check runs only on seekable streams.
		If rdr.BaseStream.CanSeek AndAlso n > rdr.BaseStream.Length - rdr.BaseStream.Position Then
			Throw New EndOfStreamException()
		End If
		' The count is set before the loop, which fills positions 0 to n-1 through Item.
		Me.Numero = n
		For i = 0 To Numero - 1
			Me.Item(i) = rdr.ReadString									' stringa i-esima
		Next
	End Sub


	''' <summary> Scrive tutte le proprietà dell'oggetto sul file XML
	''' mediante l'oggetto writer.
	''' N.B.: Deve scrivere il tag iniziale e finale dell'oggetto.  </summary>
#If NETFRAMEWORK_4_0 Then
	Public Overridable Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
#Else
	Public Overridable Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
#End If
		'***TAGINIZIO ============================================
		wrt.WriteStartElement("SDaVetStringhe", ns_uri)

		'***ATTRIBUTO versione ===================================
		wrt.WriteAttributeString("versione", ns_uri, "1.0")

		'***ATTRIBUTO numero di stringhe =========================
		wrt.WriteAttributeString("nv", ns_uri, Xml.XmlConvert.ToString(Me.Numero))

		'***ATTRIBUTI stringhe ===================================
		For i = 0 To Me.Numero - 1
			' Values are written with EncodeName and read back with DecodeName, so the two sides
			' must change together.
			wrt.WriteAttributeString($"v{i}", ns_uri, Xml.XmlConvert.EncodeName(Me.Item(i)))
		Next

		'***TAGFINE ==============================================
		wrt.WriteEndElement()
	End Sub

	''' <summary> Legge tutte le proprietà dell'oggetto mediante 
	''' l'oggetto reader e le inizializza.
	''' N.B.: Deve leggere il tag iniziale e finale dell'oggetto.  </summary>
#If NETFRAMEWORK_4_0 Then
	Public Overridable Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
#Else
	Public Overridable Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
#End If
		'***TAGINIZIO ============================================
		If (rdr.NodeType <> Xml.XmlNodeType.Element) OrElse (rdr.LocalName <> "SDaVetStringhe") Then
         Throw New ErrXmlConvNomeElementoException("SDaVetStringhe", rdr.LocalName)
		End If

		'***ATTRIBUTO versione ===================================
		If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then
         Throw New ErrXmlConvAttributoMancanteException("SDaVetStringhe", "versione")
		End If
		If rdr.Value <> "1.0" Then
         Throw New ErrXmlConvVersioneException("SDaVetStringhe", rdr.Value)
		End If

		'***ATTRIBUTO numero di stringhe =========================
		If rdr.MoveToNextAttribute = False OrElse rdr.LocalName <> "nv" Then
         Throw New ErrXmlConvAttributoMancanteException("SDaVetStringhe", "nv")
		End If
      ' A value that is not an integer makes ToInt32 throw.
      Dim n% = Xml.XmlConvert.ToInt32(rdr.Value)
      If n < 0 Then
         Throw New Xml.XmlException()
      End If
      ' The versione and nv attributes take two places, so at most AttributeCount - 2 values can
      ' follow. Example: 5 attributes allow n up to 3; n = 4 reports v3 as missing. Math.Max keeps
      ' the reported name from going below v0.
      If n > rdr.AttributeCount - 2 Then
         Throw New ErrXmlConvAttributoMancanteException("SDaVetStringhe", $"v{Math.Max(rdr.AttributeCount - 2, 0)}")
      End If
      Me.Numero = n

      '***ATTRIBUTI stringhe ===================================
		For i = 0 To n - 1
			If rdr.MoveToNextAttribute = False OrElse rdr.LocalName <> $"v{i}" Then
            Throw New ErrXmlConvAttributoMancanteException("SDaVetStringhe", $"v{i}")
			End If
			Me.Item(i) = Xml.XmlConvert.DecodeName(rdr.Value)
		Next

		'***TAGFINE ==============================================
		rdr.Skip() ' Legge il tag finale
	End Sub
		
	''' <summary> Restituisce il nome da utilizzare per chiamare
	''' l'elemento generato dalla classe nel file XML. 
	''' Il prefisso utilizzato per il namespace
	''' può essere, secondo la preferenza, o "is", oppure una stringa vuota.
	''' </summary>
	Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix$) As String
		' With no prefix the name is used without a colon. For example, "is" gives
		' "is:SDaVetStringhe".
		If String.IsNullOrEmpty(ns_prefix) Then
			Return "SDaVetStringhe"
		End If
		Return ns_prefix & ":SDaVetStringhe"
	End Function

End Class
