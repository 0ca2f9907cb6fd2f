' Root of a parameter tree: it owns the single PrmParValori store for the tree's values and an
' ordered list of child branches and folders. Adding a child here, or in a PrmParRamo below that
' forwards AggiornaSucc upward, makes the root resize the store for each value type. The typed
' Par* properties read and write that store by index, and Copia moves values shared with another
' tree. Clone and Equals cover both the store and the whole child list, and XML writing puts the
' store before the children, the order reading expects.
Imports System.Xml

Public NotInheritable Class PrmParametri
    Inherits PrmParNodo

    ' Valori di tutti i parametri dell'albero
    Private m_par As PrmParValori
    ' Rami e cartelle figli
    Private m_ram As ArrayList

    ''' <summary>
    ''' The root has no parent, since Nothing is passed to the base. It starts with a store built
    ''' with argument 0 and no children.
    ''' </summary>
    Public Sub New(ByVal des As String)
        MyBase.New(des, Nothing)
        m_par = New PrmParValori(0)
        m_ram = New ArrayList
    End Sub
    ''' <summary>
    ''' The branch gets this root as parent and is appended at the end of m_ram. AggiornaSucc then
    ''' resizes the store, and the caller gets the branch back to add further children.
    ''' </summary>
    Public Function AggiungiRamo(ByVal des As String) As PrmParRamo
        Dim ram As New PrmParRamo(des, Me)
        m_ram.Add(ram)
        AggiornaSucc()
        Return ram
    End Function
    ''' <summary>
    ''' Same sequence as AggiungiRamo, but for a folder. Its position in m_ram is the index Nodo
    ''' uses to return it.
    ''' </summary>
    Public Function AggiungiCartella(ByVal des As String) As PrmParCartella
        Dim car As New PrmParCartella(des, Me)
        m_ram.Add(car)
        AggiornaSucc()
        Return car
    End Function
    ''' <summary>
    ''' Default property, so par(i) reads or writes an integer. This and the other Par* properties
    ''' only forward i to m_par, so any index check happens there. Slots are addressed by type and
    ''' index, as Copia and DimensioneMin show.
    ''' </summary>
    Default Public Property ParInteger(ByVal i As Integer) As Integer
        Get
            Return m_par(i)
        End Get
        Set(ByVal Value As Integer)
            m_par(i) = Value
        End Set
    End Property
    Public Property ParDouble(ByVal i As Integer) As Double
        Get
            Return m_par.ParDouble(i)
        End Get
        Set(ByVal Value As Double)
            m_par.ParDouble(i) = Value
        End Set
    End Property
    Public Property ParString(ByVal i As Integer) As String
        Get
            Return m_par.ParString(i)
        End Get
        Set(ByVal Value As String)
            m_par.ParString(i) = Value
        End Set
    End Property
    Public Property ParBoolean(ByVal i As Integer) As Boolean
        Get
            Return m_par.ParBoolean(i)
        End Get
        Set(ByVal Value As Boolean)
            m_par.ParBoolean(i) = Value
        End Set
    End Property
    Public Property ParColor(ByVal i As Integer) As Drawing.Color
        Get
            Return m_par.ParColor(i)
        End Get
        Set(ByVal Value As Drawing.Color)
            m_par.ParColor(i) = Value
        End Set
    End Property
    Public Property ParIndiceStringa(ByVal i As Integer) As Integer
        Get
            Return m_par.ParIndiceStringa(i)
        End Get
        Set(ByVal Value As Integer)
            m_par.ParIndiceStringa(i) = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the store itself, so changes made through it affect this tree; Copia reads another
    ''' tree's store this way.
    ''' </summary>
    Public ReadOnly Property Valori() As PrmParValori
        Get
            Return m_par
        End Get
    End Property
    Public Overrides ReadOnly Property Tipo() As PrmParNodo.TipoNodo
        Get
            Return PrmParNodo.TipoNodo.Radice
        End Get
    End Property
    Public Overrides ReadOnly Property Nodo(ByVal i As Integer) As PrmParNodo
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
    ''' The root holds no PrmParametro entries of its own; parameters are reached through the
    ''' children returned by Nodo.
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
    ''' Runs after each child is added, here or from a PrmParRamo below. For each of the six value
    ''' types it asks IndiceMax for that type and passes the result to m_par.DimensioneMin. A type
    ''' left out of this list would not be resized.
    ''' </summary>
    Friend Overrides Sub AggiornaSucc()
        Dim maxi As Integer
        maxi = IndiceMax(PrmParametro.TipoParametro.ValInteger)
        m_par.DimensioneMin(PrmParametro.TipoParametro.ValInteger, maxi)
        maxi = IndiceMax(PrmParametro.TipoParametro.ValDouble)
        m_par.DimensioneMin(PrmParametro.TipoParametro.ValDouble, maxi)
        maxi = IndiceMax(PrmParametro.TipoParametro.ValString)
        m_par.DimensioneMin(PrmParametro.TipoParametro.ValString, maxi)
        maxi = IndiceMax(PrmParametro.TipoParametro.ValBoolean)
        m_par.DimensioneMin(PrmParametro.TipoParametro.ValBoolean, maxi)
        maxi = IndiceMax(PrmParametro.TipoParametro.ValRGBColor)
        m_par.DimensioneMin(PrmParametro.TipoParametro.ValRGBColor, maxi)
        maxi = IndiceMax(PrmParametro.TipoParametro.ValIndiceStringa)
        m_par.DimensioneMin(PrmParametro.TipoParametro.ValIndiceStringa, maxi)
    End Sub
    ''' <summary>
    ''' Does nothing at the root, whereas PrmParRamo passes this call down to its children.
    ''' </summary>
    Friend Overrides Sub AggiornaPrec()
    End Sub
    ''' <summary>
    ''' Only recurses into the children; unlike SvuotaValori, the root's own store is not touched
    ''' here.
    ''' </summary>
    Friend Overrides Sub ReimpostaValori()
        For Each nod As PrmParNodo In m_ram
            nod.ReimpostaValori()
        Next
    End Sub
    ''' <summary>
    ''' Public entry point for the Friend ReimpostaValori.
    ''' </summary>
    Public Sub Reimposta()
        ReimpostaValori()
    End Sub
    ''' <summary>
    ''' Empties the store, lets each child empty its subtree, and only then clears the list. Every
    ''' descendant therefore gets SvuotaValori before its reference is dropped, and NumNodi is 0
    ''' afterwards.
    ''' </summary>
    Friend Overrides Sub SvuotaValori()
        m_par.Svuota()
        For Each nod As PrmParNodo In m_ram
            nod.SvuotaValori()
        Next
        m_ram.Clear()
    End Sub
    Public Sub Svuota()
        SvuotaValori()
    End Sub
    ''' <summary>
    ''' For every member of TipoParametro, checks indices 0 up to the smaller of the two IndiceMax
    ''' values, inclusive. A slot is copied only when both trees use it. Example: with IndiceMax 5
    ''' here and 3 in par, indices 0 to 3 are checked; a limit of -1 copies nothing for that type.
    ''' Slots used on one side only keep their values.
    ''' </summary>
    Public Sub Copia(ByVal par As PrmParametri)
        Dim fin, i As Integer, tmp As Array
        Dim tipo As PrmParametro.TipoParametro
        tmp = System.Enum.GetValues(GetType(PrmParametro.TipoParametro))
        For Each tipo In tmp
            fin = Math.Min(IndiceMax(tipo), par.IndiceMax(tipo))
            For i = 0 To fin
                If (IndiceUsato(tipo, i)) AndAlso (par.IndiceUsato(tipo, i)) Then
                    ' par.Valori is passed so m_par.Copia can take the value for this type and
                    ' index from par's store.
                    m_par.Copia(tipo, i, par.Valori)
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Writes versione before nram and the store before the children, the order
    ''' ConvertiDerivataDaXml checks. nram records how many child elements follow.
    ''' </summary>
    Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)
        wrt.WriteStartElement("PrmParametri", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("nram", ns_uri, System.Xml.XmlConvert.ToString(m_ram.Count))
        m_par.ConvertiInXml(wrt, ns_uri)
        Dim xconv As IXmlConvertibile
        ' Children are written through IXmlConvertibile in list order, so reading rebuilds them in
        ' the same order.
        For Each xconv In m_ram
            xconv.ConvertiInXml(wrt, ns_uri)
        Next
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' An element with no content returns early and leaves the current store and children as they
    ''' were. Otherwise the first child element goes to the store, the list is cleared, and nram
    ''' children are built from their type names. If the content ends before nram children are
    ''' found, only those already read are kept.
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
        If (rdr.NodeType <> XmlNodeType.Element) OrElse (rdr.LocalName <> "PrmParametri") Then
            Throw New ErrXmlConvNomeElementoException("PrmParametri", rdr.LocalName)
        End If
        ' Attribute order matters: versione must come first and nram second, and both are matched
        ' by local name only.
        If (Not rdr.MoveToFirstAttribute) OrElse (rdr.LocalName <> "versione") Then
            Throw New ErrXmlConvAttributoMancanteException("PrmParametri", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("PrmParametri", rdr.Value)
        End If
        If (Not rdr.MoveToNextAttribute) OrElse (rdr.LocalName <> "nram") Then
            Throw New ErrXmlConvAttributoMancanteException("PrmParametri", "nram")
        End If
        ' nram fixes how many child elements are read; a non-integer value makes
        ' XmlConvert.ToInt32 throw.
        num = XmlConvert.ToInt32(rdr.Value)
        ' Moving back to the element makes Depth the element's own depth. Any later node at that
        ' depth or shallower means its content has ended.
        rdr.MoveToElement()
        ilim = rdr.Depth
        rdr.Read()
        If rdr.Depth <= ilim Then Exit Sub
        Do
            ' Non-element nodes such as whitespace are skipped; the first element found is the one
            ' read into the store.
            If rdr.NodeType = XmlNodeType.Element Then
                m_par.ConvertiDaXml(rdr, ns_uri)
                ' Old children are dropped only here, once the element is known to have content.
                m_ram.Clear()
                For ii = 0 To num - 1
                    Do
                        If rdr.NodeType = XmlNodeType.Element Then
                            id_ram = rdr.GetAttribute("tipo", ns_uri)
                            ' The tipo attribute holds a class name looked up in the MideVan
                            ' namespace. It must be a concrete PrmParNodo that also implements
                            ' IXmlConvertibile.
                            tipo_ram = System.Type.GetType("MideVan." & id_ram)
                            If (tipo_ram Is Nothing) OrElse tipo_ram.IsAbstract OrElse _
                               (Not GetType(PrmParNodo).IsAssignableFrom(tipo_ram)) OrElse _
                               (Not GetType(IXmlConvertibile).IsAssignableFrom(tipo_ram)) Then
                                Throw New ErrXmlConvNomeElementoException("PrmParNodo", id_ram)
                            End If
                            ' Finds a non-public instance constructor taking (String, PrmParNodo).
                            ' It is invoked with an empty description and this root as parent,
                            ' then ConvertiDaXml fills the node from its element.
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
                ' Reached after the last child, or straight away when nram is 0. The reader and
                ' the starting depth go to XmlEsciDaElemento, and the outer loop is left at once.
                XmlConv.XmlEsciDaElemento(rdr, ilim)
                Exit Sub
            End If
            rdr.Read()
        Loop While rdr.Depth > ilim
    End Sub
    ''' <summary>
    ''' MemberwiseClone copies fields shallowly, so both the store and the child list are replaced:
    ''' the store by its Clone, the list by clones of each child. Setting NodoPrecedente makes every
    ''' cloned child point at the copy instead of at this root.
    ''' </summary>
    Public Overrides Function Clone() As PrmParNodo
        Dim pa As PrmParametri
        pa = CType(MyBase.MemberwiseClone(), PrmParametri)
        pa.m_par = m_par.Clone()
        pa.m_ram = New ArrayList()
        Dim nod As PrmParNodo
        For Each nod In m_ram
            pa.m_ram.Add(nod.Clone)
            pa.Nodo(pa.m_ram.Count - 1).NodoPrecedente = pa
        Next
        Return pa
    End Function
    ''' <summary>
    ''' Two trees are equal only if the base check holds, the stores match by Object.Equals and the
    ''' children match pairwise in the same order. The same children in a different order compare
    ''' unequal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not (MyBase.Equals(obj)) Then
            Return False
        End If
        If obj Is Nothing Then
            Return False
        End If
        If Not (TypeOf obj Is PrmParametri) Then
            Return False
        End If
        Dim ii As Integer, pa As PrmParametri
        pa = CType(obj, PrmParametri)
        If Not (Object.Equals(m_par, pa.m_par)) Then
            Return False
        End If
        If m_ram.Count <> pa.m_ram.Count Then
            Return False
        End If
        For ii = 0 To m_ram.Count - 1
            If Not (Object.Equals(m_ram(ii), pa.m_ram(ii))) Then
                Return False
            End If
        Next
        Return True
    End Function
End Class
