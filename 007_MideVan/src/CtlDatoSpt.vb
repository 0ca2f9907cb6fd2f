Imports System.Xml

''' <summary>
''' Dato SPT, composto dal numero di colpi Nspt e dalla profondita' z.
''' </summary>
<Serializable()> _
Public Class CtlDatoSpt
	Implements System.ICloneable, IXmlConvertibile, IErrAutoDiagnosi
	''' <summary>
	''' Crea un nuovo dato SPT.
	''' </summary>
	Sub New()
		' A new reading starts at depth 0 with 0 blows, a pair that Controlla accepts.
		Me.New(0.0, 0.0)
	End Sub

	''' <summary>
	''' Crea un nuovo dato SPT con quota z e numero di colpi Nspt specificati.
	''' </summary>
	''' <param name="z">Quota in cui e' stato misurato il dato SPT.</param>
	''' <param name="n">Numero di colpi Nspt.</param>
	Sub New(ByVal z As Double, ByVal n As Double)
		m_z = z
		m_n = n
	End Sub

	''' <summary>
	''' Inizializza un nuovo oggetto dato SPT come copia di un altro.
	''' </summary>
	''' <param name="o">Oggetto da copiare.</param>
	Sub New(ByVal o As CtlDatoSpt)
		' Both fields are value types, so the copy is independent of o. A Nothing argument throws
		' NullReferenceException.
		m_z = o.m_z
		m_n = o.m_n
	End Sub

	''' <summary>
	''' Quota z.
	''' </summary>
	Public Property z() As Double
		Get
			Return Me.m_z
		End Get
		Set(ByVal value As Double)
			Me.m_z = value
		End Set
	End Property


	''' <summary>
	''' Numero di colpi SPT Nspt.
	''' </summary>
	Public Property Nspt() As Double
		Get
			Return Me.m_n
		End Get
		Set(ByVal value As Double)
			Me.m_n = value
		End Set
	End Property


	''' <summary>
	''' Implementa <see cref="Controlla(IErrAscoltatoreEsteso)"/> e 
	''' ripristina i parametri fuori dal range accettato.<P>
	''' Per altri dettagli consultare l'implementazione del metodo Controlla(IErrAscoltatoreEsteso)
	''' redatta dalla classe che implementa l'interfaccia <see cref="IErrAutoDiagnosi"/>.
	''' </summary>
	Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
		Dim aee As New ErrAscoltaEccezione(Nothing, False)
		Return Me.Controlla(aee)
	End Function

	''' <summary>
	''' Metodo standard per il controllo e il ripristino dei dati di input. 	<P>
	''' Controlla la coerenza dei dati mediante l'applicazione dei vincoli,
	''' e se possibile per quelli non coerenti esegue il ripristino del corrispondente valore.<P>
	''' Per ottenere il tipo di errore specifico, passare l'interfaccia di tipo
	''' IErrAscoltatoreEsteso per successive analisi e gestioni dettagliate;
	''' se l'errore non viene gestito lo ToString della classe di errore deve
	''' fornire un messaggio sufficientemente esplicito, per ragioni diagnostiche,
	''' assieme ai valori dei dati contenuti nell'oggetto diagnosticato.
	''' </summary>
	''' <param name="aee">Ascoltatore degli errori generati dal metodo (Set diagnostici).</param>
	Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
		' Only a negative Nspt is reported; z is not checked and no value is restored.
		Dim nerr As Integer = aee.NumeroErrori
		If m_n < 0.0 Then
			aee.ErroreNumeroOltreLimiteInf("Numero di colpi Nspt negativo.", m_n, 0.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
		End If
		Return aee.NumeroErrori - nerr
	End Function

	''' <summary>
	''' Interfaccia di <see cref="System.ICloneable"/> per
	''' restituire una copia distinta dell'oggetto corrente.
	''' </summary>
	Private Function System_ICloneable_Clone() As Object Implements System.ICloneable.Clone
		Return Me.Clone()
	End Function

	''' <summary>
	''' Crea una copia distinta dell'oggetto corrente.
	''' </summary>
	Public Shadows Function Clone() As CtlDatoSpt
		Return New CtlDatoSpt(Me)
	End Function

	''' <summary>
	''' Restituisce vero se <paramref name="obj"/> e' uguale a me, falso in caso contrario.
	''' </summary>
	''' <param name="obj">Oggetto da confrontare.</param>
	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		If obj Is Nothing Then
			Return False
		End If
		If Not (TypeOf obj Is CtlDatoSpt) Then
			Return False
		End If
		Dim o As CtlDatoSpt = DirectCast(obj, CtlDatoSpt)
		' Comparison is exact, with no tolerance. 0.1 + 0.2 and 0.3 differ, and a NaN field makes
		' an object unequal to itself.
		If m_z <> o.m_z Then
			Return False
		End If
		If m_n <> o.m_n Then
			Return False
		End If
		Return True
	End Function


	''' <summary>
	''' Operatore di uguaglianza.
	''' </summary>
	Public Shared Operator =(ByVal a As CtlDatoSpt, ByVal b As CtlDatoSpt) As Boolean
		' A Nothing left operand is equal only to a Nothing right operand.
		If DirectCast(a, Object) Is Nothing Then
			Return DirectCast(b, Object) Is Nothing
		End If
		Return a.Equals(b)
	End Operator

	''' <summary>
	''' Operatore di diversita'.
	''' </summary>
	Public Shared Operator <>(ByVal a As CtlDatoSpt, ByVal b As CtlDatoSpt) As Boolean
		Return Not (a = b)
	End Operator

	''' ---------------------------------------------------------------------------------------
	''' <summary>
	''' Crea un frammento XML che rappresenta la classe.
	''' </summary>
	''' <param name="wrt">Scrittore da utilizzare.</param>
	''' <param name="ns_uri">Uri associato al namespace in cui creare gli elementi XML.</param>
	''' ---------------------------------------------------------------------------------------
	Friend Overloads Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
		wrt.WriteStartElement("CtlDatoSpt", ns_uri)
		' "versione" must stay the first attribute written. ConvertiDaXml rejects the element
		' unless "versione" is the first attribute it reads.
		wrt.WriteAttributeString("versione", ns_uri, "1.0")
		wrt.WriteAttributeString("z", ns_uri, XmlConvert.ToString(Me.m_z))
		wrt.WriteAttributeString("n", ns_uri, XmlConvert.ToString(Me.m_n))
		wrt.WriteEndElement()
	End Sub

    Private Sub System_IXmlConvertibile_ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        Me.ConvertiInXml(wrt, ns_uri)
    End Sub

	''' <summary>
	''' Legge un frammento XML che rappresenta la classe.
	''' </summary>
	''' <param name="rdr">Lettore da utilizzare.</param>
	''' <param name="ns_uri">Uri associato al namespace in cui leggere gli elementi XML.</param>
	Friend Overloads Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
        ' The reader must sit on the CtlDatoSpt start tag itself, not on whitespace or another
        ' node before it.
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "CtlDatoSpt" Then
            Throw New ErrXmlConvNomeElementoException( _
                     "CtlDatoSpt", rdr.LocalName)
        End If

        Dim parent_name As String = rdr.LocalName

        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException( _
                      "CtlDatoSpt", "versione")
        End If
        Select Case rdr.Value
            Case "1.0"
                ' La versione e' corretta
            Case Else
                Throw New ErrXmlConvVersioneException( _
                         "CtlDatoSpt", rdr.Value)
        End Select

        Dim attr_name As String
        ' The loop starts on the "versione" attribute already read, which matches no case. Unknown
        ' attributes are ignored. A missing z or n keeps the value held before the call.
        Do
            attr_name = rdr.LocalName
            Select Case attr_name
                Case "z"
                    m_z = XmlConvert.ToDouble(rdr.Value)
                Case "n"
                    m_n = XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop While rdr.MoveToNextAttribute()

		' The reader is still on an attribute here. Skip then passes the whole element and leaves
		' the reader on the node after it.
		rdr.Skip()
	End Sub

    Private Sub System_IXmlConvertibile_ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        Me.ConvertiDaXml(rdr, ns_uri)
    End Sub

	''' <summary>
	''' Restituisce il nome dell'elemento XML associato a questa classe.
	''' </summary>
	Friend Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' With prefix "geo" this gives "geo:CtlDatoSpt"; Nothing or an empty prefix gives the bare
        ' name.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "CtlDatoSpt"
        End If
        Return ns_prefix + ":" + "CtlDatoSpt"
    End Function
	
	
	' dati private
	Private m_z As Double       ' profondita'
	Private m_n As Double       ' numero di colpi SPT

End Class
