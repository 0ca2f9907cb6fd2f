' Inner branch of a parameter tree: it keeps an ordered list of child branches and folders but no
' parameters or values of its own. Adding a child calls AggiornaSucc, which this class forwards to
' its parent, so the call climbs through branches until a node such as PrmParametri resizes its
' store. AggiornaPrec goes the other way, down to every child. Reset, empty, clone, equality and
' XML reading and writing all recurse through the child list in order.
Imports System.Xml

Public NotInheritable Class PrmParRamo
    Inherits PrmParNodo

    ' Rami e cartelle figli
    Private m_ram As ArrayList

    ''' <summary>
    ''' Friend, so branches come from AggiungiRamo on a root or another branch, which passes itself
    ''' as rad. The XML readers also find this (String, PrmParNodo) constructor through their
    ''' non-public reflection lookup.
    ''' </summary>
    Friend Sub New(ByVal des As String, ByVal rad As PrmParNodo)
        MyBase.New(des, rad)
        m_ram = New ArrayList
    End Sub
    ''' <summary>
    ''' Appends the branch and then calls AggiornaSucc, which travels up the parent chain so the
    ''' root can grow its store.
    ''' </summary>
    Public Function AggiungiRamo(ByVal des As String) As PrmParRamo
        Dim ram As New PrmParRamo(des, Me)
        m_ram.Add(ram)
        AggiornaSucc()
        Return ram
    End Function
    Public Function AggiungiCartella(ByVal des As String) As PrmParCartella
        Dim car As New PrmParCartella(des, Me)
        m_ram.Add(car)
        AggiornaSucc()
        Return car
    End Function
    Public Overrides ReadOnly Property Tipo() As PrmParNodo.TipoNodo
        Get
            Return PrmParNodo.TipoNodo.Ramo
        End Get
    End Property
    ''' <summary>
    ''' Default property: branch(i) returns the i-th child in insertion order. An index outside 0 to
    ''' NumNodi - 1 makes ArrayList throw.
    ''' </summary>
    Default Public Overrides ReadOnly Property Nodo(ByVal i As Integer) As PrmParNodo
        Get
            Return CType(m_ram.Item(i), PrmParNodo)
        End Get
    End Property
    Public Overrides ReadOnly Property NumNodi() As Integer
        Get
            Return m_ram.Count
        End Get
    End Property
    ''' <summary>
    ''' A branch holds no parameters itself; they are reached through its children.
    ''' </summary>
    Public Overrides ReadOnly Property Parametro(ByVal i As Integer) As PrmParametro
        Get
            Return Nothing
        End Get
    End Property
    Public Overrides ReadOnly Property NumParametri() As Integer
        Get
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Forwards to the parent, so NodoPrecedente must be set. Both AggiungiRamo and the XML readers
    ''' set it by passing the parent into the constructor.
    ''' </summary>
    Friend Overrides Sub AggiornaSucc()
        NodoPrecedente.AggiornaSucc()
    End Sub
    ''' <summary>
    ''' Passes the call to each child in order; the branch itself does nothing else.
    ''' </summary>
    Friend Overrides Sub AggiornaPrec()
        Dim nod As PrmParNodo
        For Each nod In m_ram
            nod.AggiornaPrec()
        Next
    End Sub
    Friend Overrides Sub ReimpostaValori()
        For Each nod As PrmParNodo In m_ram
            nod.ReimpostaValori()
        Next
    End Sub
    ''' <summary>
    ''' Children empty their subtrees before the list is cleared; unlike PrmParametri there is no
    ''' store to empty.
    ''' </summary>
    Friend Overrides Sub SvuotaValori()
        For Each nod As PrmParNodo In m_ram
            nod.SvuotaValori()
        Next
        m_ram.Clear()
    End Sub
    ''' <summary>
    ''' Same layout as PrmParametri but without a store: versione, nram, then each child in list
    ''' order.
    ''' </summary>
    Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)
        wrt.WriteStartElement("PrmParRamo", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("nram", ns_uri, System.Xml.XmlConvert.ToString(m_ram.Count))
        Dim xconv As IXmlConvertibile
        For Each xconv In m_ram
            xconv.ConvertiInXml(wrt, ns_uri)
        Next
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Works like the root's reader, minus the store. An element with no content returns before
    ''' m_ram is cleared, and non-element nodes are skipped. Each of the nram children is built from
    ''' its tipo attribute with an empty description and this branch as parent. If the content ends
    ''' early, only the children already read are kept.
    ''' </summary>
    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)
        Dim num As Integer, ilim As Integer
        Dim id_ram As String
        Dim ii As Integer
        Dim costr() As Type
        Dim inf As System.Reflection.ConstructorInfo
        Dim aram() As Object
        Dim xconv As IXmlConvertibile
        Dim tipo_ram As Type
        If (rdr.NodeType <> XmlNodeType.Element) OrElse (rdr.LocalName <> "PrmParRamo") Then
            Throw New ErrXmlConvNomeElementoException("PrmParRamo", rdr.LocalName)
        End If
        If (Not rdr.MoveToFirstAttribute) OrElse (rdr.LocalName <> "versione") Then
            Throw New ErrXmlConvAttributoMancanteException("PrmParRamo", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("PrmParRamo", rdr.Value)
        End If
        If (Not rdr.MoveToNextAttribute) OrElse (rdr.LocalName <> "nram") Then
            Throw New ErrXmlConvAttributoMancanteException("PrmParRamo", "nram")
        End If
        ' A non-integer nram makes XmlConvert.ToInt32 throw.
        num = XmlConvert.ToInt32(rdr.Value)
        rdr.MoveToElement()
        ilim = rdr.Depth
        rdr.Read()
        If rdr.Depth <= ilim Then Exit Sub
        m_ram.Clear()
        For ii = 0 To num - 1
            Do
                If rdr.NodeType = XmlNodeType.Element Then
                    id_ram = rdr.GetAttribute("tipo", ns_uri)
                    ' The type name is resolved in the MideVan namespace and must be a concrete
                    ' PrmParNodo implementing IXmlConvertibile.
                    tipo_ram = System.Type.GetType("MideVan." & id_ram)
                    If (tipo_ram Is Nothing) OrElse tipo_ram.IsAbstract OrElse _
                       (Not GetType(PrmParNodo).IsAssignableFrom(tipo_ram)) OrElse _
                       (Not GetType(IXmlConvertibile).IsAssignableFrom(tipo_ram)) Then
                        Throw New ErrXmlConvNomeElementoException("PrmParNodo", id_ram)
                    End If
                    ReDim costr(1)
                    costr(0) = GetType(String)
                    costr(1) = GetType(PrmParNodo)
                    inf = tipo_ram.GetConstructor(Reflection.BindingFlags.Instance Or _
                                                  Reflection.BindingFlags.NonPublic, Nothing, costr, Nothing)
                    ReDim aram(1)
                    aram(0) = String.Empty
                    aram(1) = Me
                    xconv = CType(inf.Invoke(aram), IXmlConvertibile)
                    xconv.ConvertiDaXml(rdr, ns_uri)
                    m_ram.Add(xconv)
                    Exit Do
                End If
                rdr.Read()
                If rdr.Depth <= ilim Then Exit Sub
            Loop
        Next
        ' Reached after all nram children, or at once when nram is 0; the reader and starting
        ' depth then go to XmlEsciDaElemento.
        XmlConv.XmlEsciDaElemento(rdr, ilim)
    End Sub

    ''' <summary>
    ''' Children are cloned one by one and re-parented to the copy. The copy's own NodoPrecedente
    ''' stays as MemberwiseClone left it until a parent's Clone reassigns it.
    ''' </summary>
    Public Overrides Function Clone() As PrmParNodo
        Dim r As PrmParRamo
        r = CType(MyBase.MemberwiseClone, PrmParRamo)
        r.m_ram = New ArrayList
        Dim nod As PrmParNodo
        For Each nod In m_ram
            r.m_ram.Add(nod.Clone)
            r.Nodo(r.m_ram.Count - 1).NodoPrecedente = r
        Next
        Return r
    End Function
    ''' <summary>
    ''' With no store to compare, equality after the base check depends only on the child count and
    ''' on pairwise equality of the children in order.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not (MyBase.Equals(obj)) Then
            Return False
        End If
        If obj Is Nothing Then
            Return False
        End If
        If Not (TypeOf obj Is PrmParRamo) Then
            Return False
        End If
        Dim ii As Integer, pr As PrmParRamo
        pr = CType(obj, PrmParRamo)
        If m_ram.Count <> pr.m_ram.Count Then
            Return False
        End If
        For ii = 0 To m_ram.Count - 1
            If Not (Object.Equals(m_ram(ii), pr.m_ram(ii))) Then
                Return False
            End If
        Next
        Return True
    End Function

End Class
