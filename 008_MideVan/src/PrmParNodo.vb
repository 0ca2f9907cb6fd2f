' *******************************************************************************************
'   Descrizione di una procedura come un diagramma a blocchi
' *******************************************************************************************
Public MustInherit Class PrmParNodo
    Implements ICloneable
    Implements IXmlConvertibile

#Region "Tipi"

    ''' <summary>
    ''' Abstract node of a parameter tree; derived classes supply the parameters and child nodes,
    ''' and NodoPrecedente links each node to the one before it.
    ''' </summary>
    Public Enum TipoNodo
        Radice
        Ramo
        Foglia
    End Enum

#End Region

#Region "Proprieta"

    Public MustOverride ReadOnly Property Tipo As TipoNodo

    Default Public MustOverride ReadOnly Property Parametro(ByVal i As Integer) As PrmParametro

    Public MustOverride ReadOnly Property NumParametri As Integer

    Public MustOverride ReadOnly Property Nodo(ByVal i As Integer) As PrmParNodo

    Public MustOverride ReadOnly Property NumNodi As Integer

    'utilizzati solo dal nodo padre
    Friend MustOverride Sub AggiornaSucc()

    Friend MustOverride Sub AggiornaPrec()

    'Esegue il reimpostaValori di tutti i parametri nel nodo
    Friend MustOverride Sub ReimpostaValori()

    'Esegue lo svuotaValori di tutti i parametri nel nodo
    Friend MustOverride Sub SvuotaValori()

    ''' <summary>
    ''' AggiornaPrec runs only when the link actually changes; assigning the current node again does
    ''' nothing.
    ''' </summary>
    Friend Property NodoPrecedente As PrmParNodo
        Get
            NodoPrecedente = m_rad
        End Get
        Set(ByVal value As PrmParNodo)
            If m_rad IsNot value Then
                m_rad = value
                AggiornaPrec()
            End If
        End Set
    End Property

    'Restituisce il nodo radice della catena di nodi che contiene il nodo
    Friend Function NodoRadice() As PrmParNodo
        ' Follows the links until one is Nothing; the chain must end, otherwise this never
        ' returns.
        NodoRadice = Me
        Do While NodoRadice.NodoPrecedente IsNot Nothing
            NodoRadice = NodoRadice.NodoPrecedente
        Loop
    End Function

    Public ReadOnly Property Descrizione As String
        Get
            Return m_des
        End Get
    End Property

#End Region

#Region "Realizzazioni"
    ''' <summary>
    ''' The untyped ICloneable.Clone delegates to the typed Clone that each derived class supplies.
    ''' </summary>
    Private Function cloneObject() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

    'Converte l'oggetto corrente in xml
    Public Sub ConvertiInXml(wrt As System.Xml.XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        'avvia l'elemento di classe
        wrt.WriteStartElement("PrmParNodo", ns_uri)

        'imposta la versione
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        'imposta il tipo derivato
        wrt.WriteAttributeString("tipo", ns_uri, Me.GetType().Name)

        'imposta descrizione
        wrt.WriteAttributeString("descrizione", ns_uri, m_des)

        'converte dati della classe derivata
        ConvertiDerivataInXml(wrt, ns_uri)

        'termina elemento della classe
        wrt.WriteEndElement()
    End Sub

    'Converte gli attributi propri della classe derivata in xml
    Protected MustOverride Sub ConvertiDerivataInXml(wrt As System.Xml.XmlWriter, ns_uri As String)

    'Riempie l'oggetto corrente convertendo da xml
    Public Sub ConvertiDaXml(rdr As System.Xml.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        Dim dep As Integer

        'verifica di essere posizionato sull'elemento corretto
        If ((rdr.NodeType <> Xml.XmlNodeType.Element) OrElse (rdr.LocalName <> "PrmParNodo")) Then
            Throw New ErrXmlConvNomeElementoException("PrmParNodo", rdr.LocalName)
        End If

        ' "versione" must be the first attribute, as ConvertiInXml writes it; the same attributes
        ' in another order are rejected.
        If Not rdr.MoveToFirstAttribute() OrElse (rdr.LocalName <> "versione") Then
            Throw New ErrXmlConvAttributoMancanteException("PrmParNodo", "versione")
        End If
        If (rdr.Value <> "1.0") Then
            Throw New ErrXmlConvVersioneException("PrmParNodo", rdr.Value)
        End If

        'converte gli attributi della classe
        Do While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "descrizione"
                    m_des = rdr.Value
            End Select
        Loop

        'si posiziona nuovamente sull'elemento
        rdr.MoveToElement()
        ' dep is the depth of this element; after Read a depth of dep or less means it was empty
        ' or already closed.
        dep = rdr.Depth
        rdr.Read()

        'se era vuoto esce
        If rdr.Depth <= dep Then Exit Sub

        'cerca il primo elemento figlio
        Do While rdr.NodeType <> Xml.XmlNodeType.Element
            ' Skips text, whitespace and comments; if the element closes first,
            ' ConvertiDerivataDaXml is never called.
            rdr.Read()
            If rdr.Depth <= dep Then Exit Sub
        Loop

        'converte i parametri della classe derivata
        ConvertiDerivataDaXml(rdr, ns_uri)
        'esce dall'elemento
        XmlConv.XmlEsciDaElemento(rdr, dep)
    End Sub

    'Converte gli attributi propri della classe derivata da xml
    Protected MustOverride Sub ConvertiDerivataDaXml(rdr As System.Xml.XmlReader, ns_uri As String)

    'Crea una copia di se stesso esattamente uguale in tutto
    Public MustOverride Function Clone() As PrmParNodo

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim prm As PrmParNodo
        If (obj Is Nothing) Then Return False
        If Not TypeOf (obj) Is PrmParNodo Then Return False
        prm = DirectCast(obj, PrmParNodo)
        ' Only the description is compared, and nodes of different derived types can be equal;
        ' derived classes must compare their own data.
        If (m_des <> prm.m_des) Then Return False
        Return True
    End Function

    'Determina il più grande indice usato da parametri di un certo tipo all'interno del nodo e dei suoi sottonodi, restituisce -1 se nessuno
    Public Function IndiceMax(tip As PrmParametro.TipoParametro) As Integer
        ' Stays -1 when no parameter of this type exists in the node or its subnodes.
        Dim im As Integer = -1
        Dim ii As Integer
        Dim pr As PrmParametro
        Dim nn As PrmParNodo

        'Verifica i parametri locali
        For i As Integer = 0 To NumParametri - 1
            pr = Me.Parametro(i)
            If pr.Tipo = tip AndAlso pr.Indice > im Then im = pr.Indice
        Next

        'Verifica i parametri dei sottonodi
        For i As Integer = 0 To NumNodi - 1
            nn = Me.Nodo(i)
            ii = nn.IndiceMax(tip)
            If ii > im Then im = ii
        Next

        Return im
    End Function

    'Verifica se un indice è usato all'interno del nodo o dei suoi sottonodi
    Public Function IndiceUsato(tip As PrmParametro.TipoParametro, ind As Integer) As Boolean
        Dim pr As PrmParametro
        Dim nn As PrmParNodo
        'Verifica i parametri locali
        For i As Integer = 0 To NumParametri - 1
            pr = Me.Parametro(i)
            If pr.Tipo = tip AndAlso pr.Indice = ind Then Return True
        Next
        'Verifica i parametri dei sottonodi
        For i As Integer = 0 To NumNodi - 1
            nn = Me.Nodo(i)
            If nn.IndiceUsato(tip, ind) Then Return True
        Next
        Return False
    End Function

    'Trova il primo indice libero
    Public Function IndiceLibero(tip As PrmParametro.TipoParametro) As Integer
        Dim i1 As Integer
        Dim i2 As Integer
        ' Example: with indices 0, 1 and 3 in use, the maximum is 3 and 2 is returned; with 0, 1
        ' and 2 it returns 3; with none, the loop is empty and it returns 0.
        i2 = IndiceMax(tip)
        For i1 = 0 To i2
            If Not IndiceUsato(tip, i1) Then Return i1
        Next
        Return i2 + 1
    End Function

#End Region

#Region "Dati privati"
    Private m_rad As PrmParNodo
    Private m_des As String
#End Region

#Region "Inizializzazione"

    ''' <summary>
    ''' The link is set directly, so AggiornaPrec is not called during construction.
    ''' </summary>
    Friend Sub New(des As String, rad As PrmParNodo)
        m_des = des
        m_rad = rad
    End Sub

#End Region

End Class
