Imports System.ComponentModel
Imports System.Xml
Imports System.Runtime.Serialization.Formatters.Soap




#Region "Singoli parametri di tipo valore"


''' <summary>
''' A parameter whose value is an index into a list of descriptive strings. The chosen index is
''' stored in m_Valori under Indice, while the list and the default index belong to this object
''' and are written to XML with it.
''' </summary>
Public NotInheritable Class PrmParIndiceStringa
    Inherits PrmParametro

#Region "Costruttori"

    ''' <summary>
    ''' Crea un parametro indicizzabile inizializzato a 0.
    ''' </summary>
    ''' <param name="val">
    ''' Riferimento all'oggetto che gestisce i valori dei parametri.
    ''' </param>
    ''' <param name="ind">
    ''' Indice con il quale compare nella tabella e le costanti per accedere
    ''' al suo valore restituito dalla proprietà Indice della parent class.
    ''' </param>
    ''' <param name="tes">Testo descrittivo.</param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal val As PrmParValori, ByVal ind As Integer, _
                   ByVal tes As String)
        ' The short constructor leaves an empty list and a default of -1. Before
        ' DescrizioneDefault is read, InsiemeStringhe and Predefinito must both be set,
        ' because that property looks up m_ist(m_vde).
        Me.New(val, ind, tes, New String() {}, -1)
    End Sub

    ''' <summary>
    ''' Crea un parametro indicizzabile inizializzato al valore di default.
    ''' </summary>
    ''' <param name="val">
    ''' Riferimento all'oggetto che gestisce i valori dei parametri.
    ''' </param>
    ''' <param name="ind">
    ''' Indice con il quale compare nella tabella e le costanti per accedere
    ''' al suo valore restituito dalla proprietà Indice della parent class.
    ''' </param>
    ''' <param name="tes">Testo descrittivo.</param>
    ''' <param name="ist">
    ''' Insieme delle stringhe che descrivono il valore.
    ''' </param>
    ''' <param name="vde">Valore di default.</param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal val As PrmParValori, ByVal ind As Integer, _
                   ByVal tes As String, ByVal ist As String(), ByVal vde As Integer)
        Me.New(val, ind, tes, ist, vde, Nothing)
    End Sub

    ''' <summary>
    ''' Crea un parametro indicizzabile inizializzato al valore di default.
    ''' </summary>
    ''' <param name="val">
    ''' Riferimento all'oggetto che gestisce i valori dei parametri.
    ''' </param>
    ''' <param name="ind">
    ''' Indice con il quale compare nella tabella e le costanti per accedere
    ''' al suo valore restituito dalla proprietà Indice della parent class.
    ''' </param>
    ''' <param name="tes">Testo descrittivo.</param>
    ''' <param name="ist">
    ''' Insieme delle stringhe che descrivono il valore.
    ''' </param>
    ''' <param name="vde">Valore di default.</param>
    ''' <param name="con">
    ''' Convalida associata al parametro; poò essere Nothing in assenza di 
    ''' convalida.
    ''' </param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal val As PrmParValori, ByVal ind As Integer, _
                   ByVal tes As String, ByVal ist As String(), ByVal vde As Integer, _
                   ByVal con As PrmConvalida)
        MyBase.New(val, ind, tes, con)
        m_vde = vde
        m_ist = ist
    End Sub

#End Region

#Region "Variabili d'istanza"

    ''' <summary>
    ''' L'indice del valore di default.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_vde As Integer

    ''' <summary>
    ''' L'insieme delle stringhe corrispondenti ai valori enumerativi.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ist() As String

#End Region

#Region "Proprietà"

    ''' <summary>
    ''' Recupera o imposta l'indice del valore di default.
    ''' </summary>
    ''' <value>
    ''' Indice del valore di default.
    ''' </value>
    ''' <remarks></remarks>
    Friend Property Predefinito() As Integer
        Get
            Return m_vde
        End Get
        Set(ByVal value As Integer)
            m_vde = value
        End Set
    End Property


    ''' <summary>
    ''' Recupera o imposta l'insieme delle stringhe che descrivono i valori.
    ''' </summary>
    ''' <value>
    ''' Insieme delle stringhe descrittive.
    ''' </value>
    ''' <remarks></remarks>
    Public Property InsiemeStringhe() As String()
        Get
            Return m_ist
        End Get
        Set(ByVal value As String())
            m_ist = value
        End Set
    End Property

    ''' <summary>
    ''' Restituisce il tipo di parametro in forma enumerativa.
    ''' </summary>
    ''' <value>
    ''' Tipo ValIndiceStringa.
    ''' </value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Tipo() As TipoParametro
        Get
            ' This value is used in place of a type check to tell which kind of parameter this
            ' is.
            Return TipoParametro.ValIndiceStringa
        End Get
    End Property

    ''' <summary>
    ''' Recupera o imposta il valore dell'oggetto.
    ''' </summary>
    ''' <value>
    ''' Un intero che descrive l'oggetto.
    ''' </value>
    ''' <remarks></remarks>
    Protected Overrides Property Valore() As Object
        Get
            Return _
                Valori.ParIndiceStringa(Indice)
        End Get
        Set(ByVal value As Object)
            ' Convert.ToInt32 accepts numbers, numeric strings and Nothing, which becomes 0.
            ' Doubles are rounded to the nearest even integer, so 2.5 is stored as 2 and 3.5
            ' as 4. The result is not checked against the length of InsiemeStringhe here.
            Valori.ParIndiceStringa(Indice) = _
                Convert.ToInt32(value)
        End Set
    End Property

    ''' <summary>
    ''' Recupera un valore logico che indica se il parametro è impostato al
    ''' valore di default.
    ''' </summary>
    ''' <value>
    ''' True se il valore corrisponde a quello di default, False altrimenti.
    ''' </value>
    ''' <remarks></remarks>
    Friend Overrides ReadOnly Property ValoreDefault() As Boolean
        Get
            ' Only the stored index is compared; the strings play no part in deciding whether
            ' the value is the default.
            If Valori.ParIndiceStringa(Indice) = m_vde Then _
                Return True
            Return False
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Reimposta il valore di default del parametro.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub ReimpostaValore()
        ' Only the stored index is reset; the list of strings is left as it is.
        Valori.ParIndiceStringa(Indice) = m_vde
    End Sub

    ''' <summary>
    ''' Restituisce un testo descrittivo del valore di default.
    ''' </summary>
    ''' <value>
    ''' Un testo che descrive l'eventuale valore di default.
    ''' </value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property DescrizioneDefault() As String
        Get
            ' m_vde must be a valid index into m_ist, that is from 0 to Length - 1. For
            ' example, with {"A","B"} and default 1 the text names "B".
            Return String.Format("Il valore di default è ""{0}""", m_ist(m_vde))
        End Get
    End Property

    ''' <summary>
    ''' Converte un oggetto derivato in XML.
    ''' </summary>
    ''' <param name="ns_uri">
    ''' Proprietà NamespaceURI dell'elemento associato al nodo corrente.
    ''' </param>
    ''' <remarks></remarks>
    Protected Overrides Sub ConvertiDerivataInXml( _
ByVal wrt As XmlWriter, ByVal ns_uri As String)

        wrt.WriteStartElement("PrmParIndiceStringa", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        ' def is written before nst, and nst before the strings, because the reader expects
        ' exactly this order. For example, {"A","B"} with default 1 is written as def="1"
        ' nst="2" ist_0="A" ist_1="B".
        wrt.WriteAttributeString("def", ns_uri, _
                XmlConvert.ToString(m_vde))

        wrt.WriteAttributeString("nst", ns_uri, _
                XmlConvert.ToString(m_ist.Length))

        Dim i As Integer
        ' m_ist must not be Nothing here. An empty array writes nst="0" and no ist_
        ' attributes.
        For i = 0 To m_ist.Length - 1
            wrt.WriteAttributeString( _
                    String.Format("ist_{0}", i), ns_uri, _
                    m_ist(i))
        Next

        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Converte un oggetto derivato da XML.
    ''' </summary>
    ''' <param name="ns_uri">
    ''' Proprietà NamespaceURI dell'elemento associato al nodo corrente.
    ''' </param>
    ''' <remarks></remarks>
    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, _
                                                  ByVal ns_uri As String)

        If rdr.NodeType <> XmlNodeType.Element OrElse _
           rdr.LocalName <> "PrmParIndiceStringa" Then
            Throw New ErrXmlConvNomeElementoException( _
                    "PrmParIndiceStringa", rdr.LocalName)
        End If

        ' The attributes are read by position and must come in the order the writer emits
        ' them: versione, then def, then nst. The same attributes in another order are
        ' rejected as missing.
        If Not rdr.MoveToFirstAttribute OrElse _
           rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException( _
                    "PrmParIndiceStringa", "versione")
        ElseIf rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException( _
                    "PrmParIndiceStringa", rdr.Value)
        End If

        ' def must be an integer in XmlConvert form, or the conversion throws.
        If Not rdr.MoveToNextAttribute OrElse _
           rdr.LocalName <> "def" Then
            Throw New ErrXmlConvAttributoMancanteException( _
                    "PrmParIndiceStringa", "def")
        End If
        m_vde = XmlConvert.ToInt32(rdr.Value)

        Dim j As Integer
        ' nst is the number of strings and must be zero or more.
        If Not rdr.MoveToNextAttribute OrElse _
           rdr.LocalName <> "nst" Then
            Throw New ErrXmlConvAttributoMancanteException( _
                    "PrmParIndiceStringa", "nst")
        End If
        j = XmlConvert.ToInt32(rdr.Value)

        ' ReDim takes the upper bound, not the length, so nst="3" gives slots 0 to 2 and
        ' nst="0" gives an empty array. Every ist_N attribute read below must have N less than
        ' nst, and any slot with no matching attribute stays Nothing.
        ReDim m_ist(j - 1)

        Dim i As Integer
        Dim nom As String
        ' After nst, every remaining attribute whose name starts with "ist_" fills one slot,
        ' in any order. Attributes with other names are ignored.
        Do While rdr.MoveToNextAttribute
            nom = rdr.LocalName
            If nom.StartsWith("ist_") Then
                ' This drops the four characters of "ist_", so "ist_12" becomes "12" and fills
                ' slot 12.
                nom = nom.Substring(4, nom.Length - 4)
                i = Int32.Parse(nom)
                m_ist(i) = rdr.Value
            End If
        Loop

        ' Skip moves the reader past this element.
        rdr.Skip()
    End Sub

    ''' <summary>
    ''' Effettua una copia dell'oggetto.
    ''' </summary>
    ''' <returns>
    ''' Una copia superficiale dell'oggetto.
    ''' </returns>
    ''' <remarks>
    ''' Se la classe derivata comprende variabili di tipo riferimento o puntatore
    ''' che non vengono copiate dal comportamento generale del metodo,
    ''' deve fare l'overriding di questo metodo e convalidare la proprietà
    ''' possibilmente accedendo a eventuali metodi di utilità chiamati da
    ''' ReferenceEquals o da Equals.
    ''' </remarks>
    Protected Friend Overrides Function Clone() As PrmParametro
        ' MemberwiseClone copies the array reference m_ist, not the strings it holds. The
        ' clone and the original share one array, so changing an element through
        ' InsiemeStringhe on either one is seen by both. Assigning a whole new array to
        ' InsiemeStringhe affects only that object.
        Return DirectCast(MemberwiseClone, PrmParIndiceStringa)
    End Function

    ''' <summary>
    ''' Determina se l'oggetto indicato è uguale all'oggetto corrente.
    ''' </summary>
    ''' <param name="obj">
    ''' Oggetto da confrontare con l'oggetto corrente.
    ''' </param>
    ''' <returns>
    ''' True se gli oggetti sono uguali, False altrimenti.
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False

        If obj Is Nothing Then Return False
        If Not TypeOf obj Is PrmParIndiceStringa Then Return False

        Dim altro As PrmParIndiceStringa = DirectCast(obj, PrmParIndiceStringa)

        If m_vde <> altro.m_vde Then Return False

        ' The strings are compared position by position, so the same strings in a different
        ' order make the objects unequal.
        If m_ist.Length <> altro.m_ist.Length Then Return False
        Dim i As Integer
        For i = 0 To m_ist.Length - 1
            If m_ist(i) <> altro.m_ist(i) Then Return False
        Next


        Return True
    End Function
End Class

#End Region

#Region "Convalida"

''' <summary>
''' Definisce le funzionalità per convalidare i valori associati ai parametri.
''' </summary>
''' <remarks>
''' Ogni classe derivata verifica un diverso criterio di convalida.
''' </remarks>


Public MustInherit Class PrmConvalida
    Implements ICloneable, IXmlConvertibile

    ''' <summary>
    ''' Only derived classes can construct a rule; each derived class supplies its own check,
    ''' description and XML element.
    ''' </summary>
    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Definisce se il valore indicato rispetta le regole di convalida.
    ''' </summary>
    ''' <param name="val">
    ''' Il valore da convalidare.
    ''' </param>
    ''' <returns>
    ''' True se la convalida ha dato risultato positivo, False altrimenti.
    ''' </returns>
    ''' <remarks></remarks>
    Friend MustOverride Function Convalida(ByVal val As Object) As Boolean

    ''' <summary>
    ''' Definisce se il valore indicato rispetta le regole di convalida.
    ''' </summary>
    ''' <param name="val">
    ''' Il valore da convalidare.
    ''' </param>
    ''' <param name="msg">
    ''' Stringa descrittiva del risultato.
    ''' </param>
    ''' <returns>
    ''' True se la convalida ha dato risultato positivo, False altrimenti.
    ''' </returns>
    ''' <remarks></remarks>
    Friend MustOverride Function Convalida( _
ByVal val As Object, ByRef msg As String) As Boolean

    ''' <summary>
    ''' Restituisce un messaggio descrittivo della convalida.
    ''' </summary>
    ''' <value>
    ''' Una stringa descrittiva.
    ''' </value>
    ''' <remarks>
    ''' La stringa descrive le condizioni perchè la convalida abbia risulto 
    ''' positivo.
    ''' </remarks>
    Public MustOverride ReadOnly Property Descrizione() As String

    ''' <summary>
    ''' Converte un oggetto derivato in XML.
    ''' </summary>
    ''' <param name="ns_uri">
    ''' Proprietà NamespaceURI dell'elemento associato al nodo corrente.
    ''' </param>
    ''' <remarks></remarks>
    Protected MustOverride Sub ConvertiDerivataInXml( _
ByVal wrt As XmlWriter, ByVal ns_uri As String)

    ''' <summary>
    ''' Converte un oggetto derivato da XML.
    ''' </summary>
    ''' <param name="ns_uri">
    ''' Proprietà NamespaceURI dell'elemento associato al nodo corrente.
    ''' </param>
    ''' <remarks></remarks>
    Protected MustOverride Sub ConvertiDerivataDaXml( _
ByVal rdr As XmlReader, ByVal ns_uri As String)

    ''' <summary>
    ''' Effettua una copia dell'oggetto.
    ''' </summary>
    ''' <returns>
    ''' Una copia dell'oggetto.
    ''' </returns>
    ''' <remarks>
    ''' Se la classe derivata comprende variabili di tipo riferimento o puntatore
    ''' che non vengono copiate dal comportamento generale del metodo,
    ''' deve fare l'overriding di questo metodo e convalidare la proprietà
    ''' possibilmente accedendo a eventuali metodi di utilità chiamati da
    ''' ReferenceEquals o da Equals.
    ''' </remarks>
    Friend MustOverride Function Clone() As PrmConvalida

    ''' <summary>
    ''' Converte l'oggetto in XML.
    ''' </summary>
    ''' <param name="wrt"></param>
    ''' <param name="ns_uri"></param>
    ''' <remarks></remarks>
    Friend Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)

        ' A complete rule is written as a wrapper element holding the derived element, for
        ' example <PrmConvalida versione="1.0" tipo="PrmConvMinInteger"><PrmConvMinInteger
        ' versione="1.0" min="5"/></PrmConvalida>. ConvertiDaXml expects this same layout.
        wrt.WriteStartElement("PrmConvalida", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        ' tipo holds the short runtime class name, for example "PrmConvMinInteger". This
        ' method does not read it back; the derived reader checks its own element name
        ' instead.
        wrt.WriteAttributeString( _
                "tipo", ns_uri, Me.GetType.Name)
        ConvertiDerivataInXml(wrt, ns_uri)

        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' The interface member is private and forwards to the Friend method, so interface callers
    ''' and internal callers follow the same path.
    ''' </summary>
    Private Sub ConvertiInXml1( _
ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements _
                    IXmlConvertibile.ConvertiInXml
        ConvertiInXml(wrt, ns_uri)
    End Sub

    ''' <summary>
    ''' Converte l'oggetto da XML.
    ''' </summary>
    ''' <param name="rdr"></param>
    ''' <param name="ns_uri"></param>
    ''' <remarks></remarks>
    Friend Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)
        If rdr.NodeType <> XmlNodeType.Element OrElse _
           rdr.LocalName <> "PrmConvalida" Then
            Throw New ErrXmlConvNomeElementoException( _
                "PrmConvalida", rdr.LocalName)
        End If

        If Not rdr.MoveToFirstAttribute OrElse _
           rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException( _
                "PrmConvalida", "versione")
        ElseIf rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException( _
                "PrmConvalida", rdr.Value)
        End If
        ' The reader was left on the versione attribute. Moving back to the element makes
        ' Depth the element's own depth, which marks where its children end.
        rdr.MoveToElement()

        Dim r As Integer = rdr.Depth

        ' Stepping into the content. If the next node is not deeper than the wrapper, the
        ' element has no children (for example an empty <PrmConvalida/>), and the derived
        ' fields keep the values set by the constructor.
        rdr.Read()
        If rdr.Depth <= r Then Exit Sub

        Do
            ' Whitespace, comments and other non-element nodes before the first child element
            ' are stepped over. Only the first child element is handed to the derived class.
            If rdr.NodeType = XmlNodeType.Element Then
                ConvertiDerivataDaXml(rdr, ns_uri)
                ' This runs after the derived reader has finished with its own element and
                ' before returning to the caller, and it is given the wrapper's depth r.
                XmlConv.XmlEsciDaElemento(rdr, r)
                Exit Do
            End If
            ' The loop ends when the reader climbs back to the wrapper's depth without finding
            ' a child element.
            rdr.Read()
            If rdr.Depth <= r Then Exit Do
        Loop
    End Sub

    Private Sub ConvertiDaXml1( _
        ByVal rdr As XmlReader, ByVal ns_uri As String) Implements _
                            IXmlConvertibile.ConvertiDaXml
        ConvertiDaXml(rdr, ns_uri)
    End Sub

    ''' <summary>
    ''' ICloneable returns Object; this forwards to the typed Clone that each rule overrides.
    ''' </summary>
    Private Function Clone1() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

    ''' <summary>
    ''' The base class checks only that obj is a rule. Each derived class adds its own type
    ''' check and field comparison.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is PrmConvalida Then Return False
        Return True
    End Function

End Class

#Region "PrmConvMinInteger"

''' <summary>
''' Convalida dei valori in forma intera tali per cui non sia inferiore
''' a un valore fissato.
''' </summary>
''' <remarks></remarks>
Friend NotInheritable Class PrmConvMinInteger
    Inherits PrmConvalida

    Friend Sub New()
        ' With no argument the minimum is 0, so only values of zero or more pass.
        Me.New(0)
    End Sub

    Friend Sub New(ByVal vmin As Integer)
        m_min = vmin
    End Sub

#Region "Variabili d'istanza"

    ''' <summary>
    ''' Il valore minimo consentito.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_min As Integer

#End Region

#Region "Proprietà"

    ''' <summary>
    ''' Recupera o imposta il valore minimo.
    ''' </summary>
    ''' <value>
    ''' Il valore intero minimo.
    ''' </value>
    ''' <remarks></remarks>
    Friend Property Minimo() As Integer
        Get
            Return m_min
        End Get
        Set(ByVal value As Integer)
            m_min = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Definisce se il valore indicato rispetta le regole di convalida.
    ''' </summary>
    ''' <param name="val">Il valore da convalidare.</param>
    ''' <returns>
    ''' True se la convalida ha dato risultato positivo, False altrimenti.
    ''' </returns>
    ''' <remarks></remarks>
    Friend Overrides Function Convalida( _
ByVal val As Object) As Boolean
        Dim i As Integer

        Try
            ' Convert.ToInt32 turns Nothing into 0, rounds doubles to the nearest even integer
            ' (2.5 becomes 2) and parses strings with the current culture. Anything that
            ' cannot be converted or does not fit in Int32 fails the check instead of
            ' throwing.
            i = Convert.ToInt32(val)
        Catch ex As System.Exception
            Return False
        End Try

        ' The bound is inclusive: a value equal to the minimum passes.
        If i < m_min Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Definisce se il valore indicato rispetta le regole di convalida.
    ''' </summary>
    ''' <param name="val">
    ''' Il valore da convalidare.
    ''' </param>
    ''' <param name="msg">
    ''' Stringa descrittiva del risultato.
    ''' </param>
    ''' <returns>
    ''' True se la convalida ha dato risultato positivo, False altrimenti.
    ''' </returns>
    ''' <remarks></remarks>
    Friend Overrides Function Convalida( _
ByVal val As Object, ByRef msg As String) As Boolean
        Dim i As Integer

        Try
            i = Convert.ToInt32(val)
        Catch ex As System.Exception
            ' On a conversion failure, the message is the exception text, not a message about
            ' the bound.
            msg = ex.Message
            Return False
        End Try

        If i < m_min Then
            msg = String.Format( _
                    "Il valore non può essere minore di {0}.", m_min)

            Return False
        End If
        ' msg is always assigned, and on success it is the empty string, so callers can show
        ' it without checking for Nothing.
        msg = String.Empty

        Return True
    End Function

    ''' <summary>
    ''' Restituisce una stringa descrittiva della convalida.
    ''' </summary>
    ''' <value>
    ''' Una stringa descrittiva.
    ''' </value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Descrizione() As String
        Get
            Return String.Format( _
                       "Il parametro non può essere minore di {0}.", m_min)
        End Get
    End Property

    ''' <summary>
    ''' Converte un oggetto derivato in XML.
    ''' </summary>
    ''' <param name="ns_uri">
    ''' Proprietà NamespaceURI dell'elemento associato al nodo corrente.
    ''' </param>
    ''' <remarks></remarks>
    Protected Overrides Sub ConvertiDerivataInXml( _
ByVal wrt As XmlWriter, ByVal ns_uri As String)

        wrt.WriteStartElement("PrmConvMinInteger", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        wrt.WriteAttributeString("min", ns_uri, _
                XmlConvert.ToString(m_min))

        wrt.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Converte un oggetto derivato da XML.
    ''' </summary>
    ''' <param name="ns_uri">
    ''' Proprietà NamespaceURI dell'elemento associato al nodo corrente.
    ''' </param>
    ''' <remarks></remarks>
    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, _
                                                  ByVal ns_uri As String)

        If rdr.NodeType <> XmlNodeType.Element OrElse _
           rdr.LocalName <> "PrmConvMinInteger" Then
            Throw New ErrXmlConvNomeElementoException( _
                    "PrmConvMinInteger", rdr.LocalName)
        End If

        If Not rdr.MoveToFirstAttribute OrElse _
           rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException( _
                    "PrmConvMinInteger", "versione")
        ElseIf rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException( _
                    "PrmConvMinInteger", rdr.Value)
        End If

        ' After versione, the attributes may come in any order, and unknown names are ignored.
        ' If min is missing, the value set by the constructor is kept.
        Do While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "min" : m_min = _
                         XmlConvert.ToInt32(rdr.Value)
            End Select
        Loop

        rdr.Skip()
    End Sub

    ''' <summary>
    ''' Effettua una copia dell'oggetto.
    ''' </summary>
    ''' <returns>
    ''' Una copia dell'oggetto.
    ''' </returns>
    ''' <remarks>
    ''' Se la classe derivata comprende variabili di tipo riferimento o puntatore
    ''' che non vengono copiate dal comportamento generale del metodo,
    ''' deve fare l'overriding di questo metodo e convalidare la proprietà
    ''' possibilmente accedendo a eventuali metodi di utilità chiamati da
    ''' ReferenceEquals o da Equals.
    ''' </remarks>
    Friend Overrides Function Clone() As PrmConvalida
        ' The class holds only value-type fields, so the memberwise copy is fully independent
        ' of the original.
        Return DirectCast(MyBase.MemberwiseClone, PrmConvMinInteger)
    End Function

    ''' <summary>
    ''' Determina se l'oggetto indicato è uguale all'oggetto corrente.
    ''' </summary>
    ''' <param name="obj">
    ''' Oggetto da confrontare con l'oggetto corrente.
    ''' </param>
    ''' <returns>
    ''' True se gli oggetti sono uguali, False altrimenti.
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' MyBase.Equals already returns False for Nothing and for objects that are not rules.
        ' The class is NotInheritable, so the TypeOf test below matches only this exact class.
        If Not MyBase.Equals(obj) Then Return False

        If obj Is Nothing Then Return False
        If Not TypeOf obj Is PrmConvMinInteger Then Return False

        Dim altro As PrmConvMinInteger = DirectCast(obj, PrmConvMinInteger)

        If m_min <> altro.m_min Then Return False

        Return True
    End Function

End Class

#End Region

#Region "PrmConvMaxInteger"

''' <summary>
''' Convalida dei valori in forma intera tali per cui non sia superiore
''' a un valore fissato.
''' </summary>
''' <remarks></remarks>
Friend NotInheritable Class PrmConvMaxInteger
    Inherits PrmConvalida

    Friend Sub New()
        ' With no argument the maximum is 0, so only values of zero or less pass.
        Me.New(0)
    End Sub

    Friend Sub New(ByVal vmax As Integer)
        m_max = vmax
    End Sub

#Region "Variabili d'istanza"

    ''' <summary>
    ''' Il valore massimo del parametro.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_max As Integer

#End Region

#Region "Proprietà"

    ''' <summary>
    ''' Recupera o imposta il valore massimo.
    ''' </summary>
    ''' <value>
    ''' Il valore intero massimo.
    ''' </value>
    ''' <remarks></remarks>
    Friend Property Massimo() As Integer
        Get
            Return m_max
        End Get
        Set(ByVal value As Integer)
            m_max = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Definisce se il valore indicato rispetta le regole di convalida.
    ''' </summary>
    ''' <param name="val">Il valore da convalidare.</param>
    ''' <returns>
    ''' True se la convalida ha dato risultato positivo, False altrimenti.
    ''' </returns>
    ''' <remarks></remarks>
    Friend Overrides Function Convalida( _
ByVal val As Object) As Boolean
        Dim i As Integer

        Try
            i = Convert.ToInt32(val)
        Catch ex As System.Exception
            Return False
        End Try

        ' The bound is inclusive: a value equal to the maximum passes.
        If i > m_max Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Definisce se il valore indicato rispetta le regole di convalida.
    ''' </summary>
    ''' <param name="val">
    ''' Il valore da convalidare.
    ''' </param>
    ''' <param name="msg">
    ''' Stringa descrittiva del risultato.
    ''' </param>
    ''' <returns>
    ''' True se la convalida ha dato risultato positivo, False altrimenti.
    ''' </returns>
    ''' <remarks></remarks>
    Friend Overrides Function Convalida( _
ByVal val As Object, ByRef msg As String) As Boolean
        Dim i As Integer

        Try
            i = Convert.ToInt32(val)
        Catch ex As System.Exception
            msg = ex.Message
            Return False
        End Try

        If i > m_max Then
            msg = String.Format( _
                    "Il valore non può essere maggiore di {0}.", m_max)
            Return False
        End If
        msg = String.Empty

        Return True
    End Function

    ''' <summary>
    ''' Restituisce una stringa descrittiva della convalida.
    ''' </summary>
    ''' <value>
    ''' Una stringa descrittiva.
    ''' </value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Descrizione() As String
        Get
            Return String.Format( _
                       "Il parametro non può essere maggiore di {0}.", m_max)
        End Get
    End Property

    ''' <summary>
    ''' Converte un oggetto derivato in XML.
    ''' </summary>
    ''' <param name="ns_uri">
    ''' Proprietà NamespaceURI dell'elemento associato al nodo corrente.
    ''' </param>
    ''' <remarks></remarks>
    Protected Overrides Sub ConvertiDerivataInXml( _
ByVal wrt As XmlWriter, ByVal ns_uri As String)

        wrt.WriteStartElement("PrmConvMaxInteger", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        wrt.WriteAttributeString("max", ns_uri, _
                XmlConvert.ToString(m_max))

        wrt.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Converte un oggetto derivato da XML.
    ''' </summary>
    ''' <param name="ns_uri">
    ''' Proprietà NamespaceURI dell'elemento associato al nodo corrente.
    ''' </param>
    ''' <remarks></remarks>
    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, _
                                                  ByVal ns_uri As String)

        If rdr.NodeType <> XmlNodeType.Element OrElse _
           rdr.LocalName <> "PrmConvMaxInteger" Then
            Throw New ErrXmlConvNomeElementoException( _
                    "PrmConvMaxInteger", rdr.LocalName)
        End If

        If Not rdr.MoveToFirstAttribute OrElse _
           rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException( _
                    "PrmConvMaxInteger", "versione")
        ElseIf rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException( _
                    "PrmConvMaxInteger", rdr.Value)
        End If

        Do While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "max" : m_max = XmlConvert.ToInt32(rdr.Value)
            End Select
        Loop

        rdr.Skip()
    End Sub

    ''' <summary>
    ''' Effettua una copia dell'oggetto.
    ''' </summary>
    ''' <returns>
    ''' Una copia dell'oggetto.
    ''' </returns>
    ''' <remarks>
    ''' Se la classe derivata comprende variabili di tipo riferimento o puntatore
    ''' che non vengono copiate dal comportamento generale del metodo,
    ''' deve fare l'overriding di questo metodo e convalidare la proprietà
    ''' possibilmente accedendo a eventuali metodi di utilità chiamati da
    ''' ReferenceEquals o da Equals.
    ''' </remarks>
    Friend Overrides Function Clone() As PrmConvalida
        Return DirectCast(MyBase.MemberwiseClone, PrmConvMaxInteger)
    End Function

    ''' <summary>
    ''' Determina se l'oggetto indicato è uguale all'oggetto corrente.
    ''' </summary>
    ''' <param name="obj">
    ''' Oggetto da confrontare con l'oggetto corrente.
    ''' </param>
    ''' <returns>
    ''' True se gli oggetti sono uguali, False altrimenti.
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False

        If obj Is Nothing Then Return False
        If Not TypeOf obj Is PrmConvMaxInteger Then Return False

        Dim altro As PrmConvMaxInteger = DirectCast(obj, PrmConvMaxInteger)

        If m_max <> altro.m_max Then Return False

        Return True
    End Function

End Class

#End Region

#Region "PrmConvMinMaxInteger"

''' <summary>
''' Convalida dei valori in forma intera tali per cui non sia inferiore
''' o superiore a un determinato intervallo.
''' </summary>
''' <remarks></remarks>
Friend NotInheritable Class PrmConvMinMaxInteger
    Inherits PrmConvalida

    Friend Sub New()
        ' With no arguments the range covers every Int32, so any value that converts passes,
        ' and the description reads "between -2147483648 and 2147483647".
        Me.New(Integer.MinValue, Integer.MaxValue)
    End Sub

    Friend Sub New(ByVal vmin As Integer, ByVal vmax As Integer)
        m_min = vmin
        m_max = vmax
    End Sub

#Region "Variabili d'istanza"

    ''' <summary>
    ''' Il valore minimo del parametro.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_min As Integer

    ''' <summary>
    ''' Il valore massimo del parametro.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_max As Integer

#End Region

#Region "Proprietà"

    ''' <summary>
    ''' Recupera o imposta il valore minimo.
    ''' </summary>
    ''' <value>
    ''' Il valore intero minimo.
    ''' </value>
    ''' <remarks></remarks>
    Friend Property Minimo() As Integer
        Get
            Return m_min
        End Get
        Set(ByVal value As Integer)
            m_min = value
        End Set
    End Property

    ''' <summary>
    ''' Recupera o imposta il valore massimo.
    ''' </summary>
    ''' <value>
    ''' Il valore intero massimo.
    ''' </value>
    ''' <remarks></remarks>
    Friend Property Massimo() As Integer
        Get
            Return m_max
        End Get
        Set(ByVal value As Integer)
            m_max = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Definisce se il valore indicato rispetta le regole di convalida.
    ''' </summary>
    ''' <param name="val">Il valore da convalidare.</param>
    ''' <returns>
    ''' True se la convalida ha dato risultato positivo, False altrimenti.
    ''' </returns>
    ''' <remarks></remarks>
    Friend Overrides Function Convalida( _
ByVal val As Object) As Boolean
        Dim i As Integer

        Try
            i = Convert.ToInt32(val)
        Catch ex As System.Exception
            Return False
        End Try

        ' The minimum is tested first, so for a value below the minimum the message always
        ' names the minimum.
        If i < m_min Then Return False
        If i > m_max Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Definisce se il valore indicato rispetta le regole di convalida.
    ''' </summary>
    ''' <param name="val">
    ''' Il valore da convalidare.
    ''' </param>
    ''' <param name="msg">
    ''' Stringa descrittiva del risultato.
    ''' </param>
    ''' <returns>
    ''' True se la convalida ha dato risultato positivo, False altrimenti.
    ''' </returns>
    ''' <remarks></remarks>
    Friend Overrides Function Convalida( _
ByVal val As Object, ByRef msg As String) As Boolean
        Dim i As Integer

        Try
            i = Convert.ToInt32(val)
        Catch ex As System.Exception
            msg = ex.Message
            Return False
        End Try

        ' Same order as the check without a message: the minimum test comes first.
        If i < m_min Then
            msg = String.Format( _
                    "Il valore non può essere minore di {0}.", m_min)
            Return False
        End If

        If i > m_max Then
            msg = String.Format( _
                    "Il valore non può essere maggiore di {0}.", m_max)
            Return False
        End If
        msg = String.Empty

        Return True
    End Function

    ''' <summary>
    ''' Restituisce una stringa descrittiva della convalida.
    ''' </summary>
    ''' <value>
    ''' Una stringa descrittiva.
    ''' </value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Descrizione() As String
        Get
            ' The range is inclusive at both ends; for example, 1 to 10 accepts both 1 and 10.
            Return String.Format( _
                       "Il parametro deve essere compreso fra {0} e {1}.", _
                       m_min, m_max)
        End Get
    End Property

    ''' <summary>
    ''' Converte un oggetto derivato in XML.
    ''' </summary>
    ''' <param name="ns_uri">
    ''' Proprietà NamespaceURI dell'elemento associato al nodo corrente.
    ''' </param>
    ''' <remarks></remarks>
    Protected Overrides Sub ConvertiDerivataInXml( _
ByVal wrt As XmlWriter, ByVal ns_uri As String)

        wrt.WriteStartElement("PrmConvMinMaxInteger", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        wrt.WriteAttributeString("min", ns_uri, _
                XmlConvert.ToString(m_min))

        wrt.WriteAttributeString("max", ns_uri, _
                XmlConvert.ToString(m_max))

        wrt.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Converte un oggetto derivato da XML.
    ''' </summary>
    ''' <param name="ns_uri">
    ''' Proprietà NamespaceURI dell'elemento associato al nodo corrente.
    ''' </param>
    ''' <remarks></remarks>
    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, _
                                                  ByVal ns_uri As String)

        If rdr.NodeType <> XmlNodeType.Element OrElse _
           rdr.LocalName <> "PrmConvMinMaxInteger" Then
            Throw New ErrXmlConvNomeElementoException( _
                    "PrmConvMinMaxInteger", rdr.LocalName)
        End If

        If Not rdr.MoveToFirstAttribute OrElse _
           rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException( _
                    "PrmConvMinMaxInteger", "versione")
        ElseIf rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException( _
                    "PrmConvMinMaxInteger", rdr.Value)
        End If

        ' min and max are each optional and may come in either order. A missing one keeps the
        ' constructor's value.
        Do While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "min" : m_min = _
                         XmlConvert.ToInt32(rdr.Value)
                Case "max" : m_max = _
                         XmlConvert.ToInt32(rdr.Value)
            End Select
        Loop

        rdr.Skip()
    End Sub

    ''' <summary>
    ''' Effettua una copia dell'oggetto.
    ''' </summary>
    ''' <returns>
    ''' Una copia dell'oggetto.
    ''' </returns>
    ''' <remarks>
    ''' Se la classe derivata comprende variabili di tipo riferimento o puntatore
    ''' che non vengono copiate dal comportamento generale del metodo,
    ''' deve fare l'overriding di questo metodo e convalidare la proprietà
    ''' possibilmente accedendo a eventuali metodi di utilità chiamati da
    ''' ReferenceEquals o da Equals.
    ''' </remarks>
    Friend Overrides Function Clone() As PrmConvalida
        Return DirectCast(MyBase.MemberwiseClone, PrmConvMinMaxInteger)
    End Function

    ''' <summary>
    ''' Determina se l'oggetto indicato è uguale all'oggetto corrente.
    ''' </summary>
    ''' <param name="obj">
    ''' Oggetto da confrontare con l'oggetto corrente.
    ''' </param>
    ''' <returns>
    ''' True se gli oggetti sono uguali, False altrimenti.
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False

        If obj Is Nothing Then Return False
        ' Because the class is NotInheritable, only another PrmConvMinMaxInteger can match.
        If Not TypeOf obj Is PrmConvMinMaxInteger Then Return False

        Dim altro As PrmConvMinMaxInteger = DirectCast(obj, PrmConvMinMaxInteger)

        If m_min <> altro.m_min Then Return False
        ' Both bounds must match; equal minimums with different maximums make the rules
        ' unequal.
        If m_max <> altro.m_max Then Return False

        Return True
    End Function

End Class


#End Region

#Region "PrmConvMinDouble"

''' <summary>
''' Convalida dei valori in forma reale tali per cui non sia inferiore
''' a un valore fissato.
''' </summary>
''' <remarks></remarks>
Friend NotInheritable Class PrmConvMinDouble
    Inherits PrmConvalida

    Friend Sub New()
        ' With no argument the minimum is 0.0, so only values of zero or more pass.
        Me.New(0)
    End Sub

    Friend Sub New(ByVal vmin As Double)
        m_min = vmin
    End Sub

#Region "Variabili d'istanza"

    ''' <summary>
    ''' Il valore minimo consentito.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_min As Double

#End Region


#Region "Proprietà"

    ''' <summary>
    ''' Recupera o imposta il valore minimo.
    ''' </summary>
    ''' <value>
    ''' Il valore double minimo.
    ''' </value>
    ''' <remarks></remarks>
    Friend Property Minimo() As Double
        Get
            Return m_min
        End Get
        Set(ByVal value As Double)
            m_min = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Definisce se il valore indicato rispetta le regole di convalida.
    ''' </summary>
    ''' <param name="val">Il valore da convalidare.</param>
    ''' <returns>
    ''' True se la convalida ha dato risultato positivo, False altrimenti.
    ''' </returns>
    ''' <remarks></remarks>
    Friend Overrides Function Convalida( _
ByVal val As Object) As Boolean
        Dim d As Double

        Try
            d = Convert.ToDouble(val)
        Catch ex As System.Exception
            Return False
        End Try

        ' If either the value or the minimum is NaN, the comparison is False, so the value
        ' passes.
        If d < m_min Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Definisce se il valore indicato rispetta le regole di convalida.
    ''' </summary>
    ''' <param name="val">
    ''' Il valore da convalidare.
    ''' </param>
    ''' <param name="msg">
    ''' Stringa descrittiva del risultato.
    ''' </param>
    ''' <returns>
    ''' True se la convalida ha dato risultato positivo, False altrimenti.
    ''' </returns>
    ''' <remarks></remarks>
    Friend Overrides Function Convalida( _
ByVal val As Object, ByRef msg As String) As Boolean
        Dim d As Double

        Try
            d = Convert.ToDouble(val)
        Catch ex As System.Exception
            msg = ex.Message
            Return False
        End Try

        If d < m_min Then
            ' String.Format uses the current culture, so the message may show 0,5 while the
            ' XML holds 0.5.
            msg = String.Format( _
                    "Il valore non può essere minore di {0}.", m_min)
            Return False
        End If
        msg = String.Empty

        Return True
    End Function

    ''' <summary>
    ''' Restituisce una stringa descrittiva della convalida.
    ''' </summary>
    ''' <value>
    ''' Una stringa descrittiva.
    ''' </value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Descrizione() As String
        Get
            Return String.Format( _
                       "Il parametro non può essere minore di {0}.", m_min)
        End Get
    End Property

    ''' <summary>
    ''' Converte un oggetto derivato in XML.
    ''' </summary>
    ''' <param name="ns_uri">
    ''' Proprietà NamespaceURI dell'elemento associato al nodo corrente.
    ''' </param>
    ''' <remarks></remarks>
    Protected Overrides Sub ConvertiDerivataInXml( _
ByVal wrt As XmlWriter, ByVal ns_uri As String)

        wrt.WriteStartElement("PrmConvMinDouble", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        ' XmlConvert writes with the invariant culture, so the stored text does not depend on
        ' the machine's regional settings.
        wrt.WriteAttributeString("min", ns_uri, _
                XmlConvert.ToString(m_min))

        wrt.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Converte un oggetto derivato da XML.
    ''' </summary>
    ''' <param name="ns_uri">
    ''' Proprietà NamespaceURI dell'elemento associato al nodo corrente.
    ''' </param>
    ''' <remarks></remarks>
    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, _
                                                  ByVal ns_uri As String)

        If rdr.NodeType <> XmlNodeType.Element OrElse _
           rdr.LocalName <> "PrmConvMinDouble" Then
            Throw New ErrXmlConvNomeElementoException( _
                    "PrmConvMinDouble", rdr.LocalName)
        End If

        If Not rdr.MoveToFirstAttribute OrElse _
           rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException( _
                    "PrmConvMinDouble", "versione")
        ElseIf rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException( _
                    "PrmConvMinDouble", rdr.Value)
        End If

        Do While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "min" : m_min = _
                         XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop

        rdr.Skip()
    End Sub

    ''' <summary>
    ''' Effettua una copia dell'oggetto.
    ''' </summary>
    ''' <returns>
    ''' Una copia dell'oggetto.
    ''' </returns>
    ''' <remarks>
    ''' Se la classe derivata comprende variabili di tipo riferimento o puntatore
    ''' che non vengono copiate dal comportamento generale del metodo,
    ''' deve fare l'overriding di questo metodo e convalidare la proprietà
    ''' possibilmente accedendo a eventuali metodi di utilità chiamati da
    ''' ReferenceEquals o da Equals.
    ''' </remarks>
    Friend Overrides Function Clone() As PrmConvalida
        Return DirectCast(MyBase.MemberwiseClone, PrmConvMinDouble)
    End Function

    ''' <summary>
    ''' Determina se l'oggetto indicato è uguale all'oggetto corrente.
    ''' </summary>
    ''' <param name="obj">
    ''' Oggetto da confrontare con l'oggetto corrente.
    ''' </param>
    ''' <returns>
    ''' True se gli oggetti sono uguali, False altrimenti.
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False

        If obj Is Nothing Then Return False
        If Not TypeOf obj Is PrmConvMinDouble Then Return False

        Dim altro As PrmConvMinDouble = DirectCast(obj, PrmConvMinDouble)

        ' The bounds are compared exactly, with no tolerance.
        If m_min <> altro.m_min Then Return False

        Return True
    End Function

End Class

#End Region

#Region "PrmConvMaxDouble"

''' <summary>
''' Convalida dei valori in forma reale tali per cui non sia superiore
''' a un valore fissato.
''' </summary>
''' <remarks></remarks>
Friend NotInheritable Class PrmConvMaxDouble
    Inherits PrmConvalida

    Friend Sub New()
        ' With no argument the maximum is 0.0, so only values of zero or less pass.
        Me.New(0)
    End Sub
    Friend Sub New(ByVal vmax As Double)
        m_max = vmax
    End Sub

#Region "Variabili d'istanza"

    ''' <summary>
    ''' Il valore massimo del parametro.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_max As Double

#End Region

#Region "Proprietà"

    ''' <summary>
    ''' Recupera o imposta il valore massimo.
    ''' </summary>
    ''' <value>
    ''' Il valore double massimo.
    ''' </value>
    ''' <remarks></remarks>
    Friend Property Massimo() As Double
        Get
            Return m_max
        End Get
        Set(ByVal value As Double)
            m_max = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Definisce se il valore indicato rispetta le regole di convalida.
    ''' </summary>
    ''' <param name="val">Il valore da convalidare.</param>
    ''' <returns>
    ''' True se la convalida ha dato risultato positivo, False altrimenti.
    ''' </returns>
    ''' <remarks></remarks>
    Friend Overrides Function Convalida( _
ByVal val As Object) As Boolean
        Dim d As Double

        Try
            d = Convert.ToDouble(val)
        Catch ex As System.Exception
            Return False
        End Try

        ' If either the value or the maximum is NaN, the comparison is False, so the value
        ' passes.
        If d > m_max Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Definisce se il valore indicato rispetta le regole di convalida.
    ''' </summary>
    ''' <param name="val">
    ''' Il valore da convalidare.
    ''' </param>
    ''' <param name="msg">
    ''' Stringa descrittiva del risultato.
    ''' </param>
    ''' <returns>
    ''' True se la convalida ha dato risultato positivo, False altrimenti.
    ''' </returns>
    ''' <remarks></remarks>
    Friend Overrides Function Convalida( _
ByVal val As Object, ByRef msg As String) As Boolean
        Dim d As Double

        Try
            d = Convert.ToDouble(val)
        Catch ex As System.Exception
            msg = ex.Message
            Return False
        End Try

        If d > m_max Then
            msg = String.Format( _
                    "Il valore non può essere maggiore di {0}.", m_max)
            Return False
        End If
        msg = String.Empty

        Return True
    End Function

    ''' <summary>
    ''' Restituisce una stringa descrittiva della convalida.
    ''' </summary>
    ''' <value>
    ''' Una stringa descrittiva.
    ''' </value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Descrizione() As String
        Get
            Return String.Format( _
                       "Il parametro non può essere maggiore di {0}.", m_max)
        End Get
    End Property

    ''' <summary>
    ''' Converte un oggetto derivato in XML.
    ''' </summary>
    ''' <param name="ns_uri">
    ''' Proprietà NamespaceURI dell'elemento associato al nodo corrente.
    ''' </param>
    ''' <remarks></remarks>
    Protected Overrides Sub ConvertiDerivataInXml( _
ByVal wrt As XmlWriter, ByVal ns_uri As String)

        wrt.WriteStartElement("PrmConvMaxDouble", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        wrt.WriteAttributeString("max", ns_uri, _
                XmlConvert.ToString(m_max))

        wrt.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Converte un oggetto derivato da XML.
    ''' </summary>
    ''' <param name="ns_uri">
    ''' Proprietà NamespaceURI dell'elemento associato al nodo corrente.
    ''' </param>
    ''' <remarks></remarks>
    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, _
                                                  ByVal ns_uri As String)

        If rdr.NodeType <> XmlNodeType.Element OrElse _
           rdr.LocalName <> "PrmConvMaxDouble" Then
            Throw New ErrXmlConvNomeElementoException( _
                    "PrmConvMaxDouble", rdr.LocalName)
        End If

        If Not rdr.MoveToFirstAttribute OrElse _
           rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException( _
                    "PrmConvMaxDouble", "versione")
        ElseIf rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException( _
                    "PrmConvMaxDouble", rdr.Value)
        End If

        Do While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "max" : m_max = _
                         XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop

        rdr.Skip()
    End Sub

    ''' <summary>
    ''' Effettua una copia dell'oggetto.
    ''' </summary>
    ''' <returns>
    ''' Una copia dell'oggetto.
    ''' </returns>
    ''' <remarks>
    ''' Se la classe derivata comprende variabili di tipo riferimento o puntatore
    ''' che non vengono copiate dal comportamento generale del metodo,
    ''' deve fare l'overriding di questo metodo e convalidare la proprietà
    ''' possibilmente accedendo a eventuali metodi di utilità chiamati da
    ''' ReferenceEquals o da Equals.
    ''' </remarks>
    Friend Overrides Function Clone() As PrmConvalida
        Return DirectCast(MyBase.MemberwiseClone, PrmConvMaxDouble)
    End Function

    ''' <summary>
    ''' Determina se l'oggetto indicato è uguale all'oggetto corrente.
    ''' </summary>
    ''' <param name="obj">
    ''' Oggetto da confrontare con l'oggetto corrente.
    ''' </param>
    ''' <returns>
    ''' True se gli oggetti sono uguali, False altrimenti.
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False

        If obj Is Nothing Then Return False
        If Not TypeOf obj Is PrmConvMaxDouble Then Return False

        Dim altro As PrmConvMaxDouble = DirectCast(obj, PrmConvMaxDouble)

        If m_max <> altro.m_max Then Return False

        Return True
    End Function

End Class

#End Region

#End Region
