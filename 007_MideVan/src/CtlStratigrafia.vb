''' <summary>
''' Holds a soil profile made of a top elevation, a list of layers stacked downward from that top, a
''' list of aquifers given by absolute top and bottom elevations, and four numeric parameters. Layer
''' elevations are never stored. QuoteStrato, StratoQuota and QuotaInferioreTerreno derive them by
''' subtracting layer heights from m_z0, so changing m_z0 or any height moves every layer below it.
''' Sbanca and Trasla edit the profile in place so that layers and aquifers stay consistent with a
''' new top. State is saved both through ISerializable and through XML, and each form writes a count
''' before the layers and the aquifers so the reader knows how many children follow. The generic
''' IList implementations for layers and aquifers are thin wrappers that act directly on the same
''' two lists.
''' </summary>
<Serializable()> _
Public NotInheritable Class CtlStratigrafia
    Inherits CtlElemento
    Implements IEnumerable(Of CtlStrato)
    Implements ICollection(Of CtlStrato)
    Implements IList(Of CtlStrato)
    Implements IEnumerable(Of CtlFalda)
    Implements ICollection(Of CtlFalda)
    Implements IList(Of CtlFalda)
    Implements Runtime.Serialization.ISerializable

#Region "Membri dati"
    Private m_nome As String
    Private m_note As String
    Private m_z0 As Double
    ''' <summary>
    ''' Layers ordered top to bottom: index 0 starts at m_z0, and each later layer starts where the
    ''' previous one ends, so list order defines depth.
    ''' </summary>
    Private m_str As List(Of CtlStrato)
    ''' <summary>
    ''' Aquifers with absolute top z0 and bottom z1, where z0 &gt;= z1 as FaldaQuota tests; the list
    ''' keeps insertion order and is not sorted by elevation.
    ''' </summary>
    Private m_fal As List(Of CtlFalda)
    Private m_ctu As Double
    Private m_cta As Double
    Private m_ctl As Double
    Private m_pfd As Double
#End Region

#Region "Funzioni statiche"
    ''' <summary>
    ''' These shared comparers have the Comparison(Of CtlStratigrafia) shape, so they can be passed
    ''' straight to List.Sort; each one only delegates to the matching CtlElemento comparer.
    ''' </summary>
    Protected Friend Shared Function ConfrontaPerNumeroScelteCres(x As CtlStratigrafia, y As CtlStratigrafia) As Integer
        Return CtlElemento.ConfrontaPerNumeroScelteCres(x, y)
    End Function
    Protected Friend Shared Function ConfrontaPerNumeroScelteDecr(x As CtlStratigrafia, y As CtlStratigrafia) As Integer
        Return CtlElemento.ConfrontaPerNumeroScelteDecr(x, y)
    End Function
    Protected Friend Shared Function ConfrontaPerDataUltimaSceltaCres(x As CtlStratigrafia, y As CtlStratigrafia) As Integer
        Return CtlElemento.ConfrontaPerDataUltimaSceltaCres(x, y)
    End Function
    Protected Friend Shared Function ConfrontaPerDataUltimaSceltaDecr(x As CtlStratigrafia, y As CtlStratigrafia) As Integer
        Return CtlElemento.ConfrontaPerDataUltimaSceltaDecr(x, y)
    End Function
#End Region

#Region "Costruttore e serializzazione"
    Public Sub New()
        m_nome = String.Empty
        m_note = String.Empty
        m_z0 = 0.0
        m_str = New List(Of CtlStrato)
        m_fal = New List(Of CtlFalda)
        ' m_cta is set first because the other two are fixed multiples of it: with 4.0, m_ctl
        ' becomes 5.0 and m_ctu becomes 6.0.
        m_cta = 4.0
        m_ctl = 1.25 * m_cta
        m_ctu = 1.5 * m_cta
        m_pfd = 0.0
    End Sub
    ''' <summary>
    ''' Uses the same defaults as the parameterless constructor and only takes the name from the
    ''' caller.
    ''' </summary>
    Public Sub New(ByVal n As String)
        m_nome = n
        m_note = String.Empty
        m_z0 = 0.0
        m_str = New List(Of CtlStrato)
        m_fal = New List(Of CtlFalda)
        m_cta = 4.0
        m_ctl = 1.25 * m_cta
        m_ctu = 1.5 * m_cta
        m_pfd = 0.0
    End Sub
    ''' <summary>
    ''' Both lists are rebuilt rather than shared, so adding or removing entries on the copy leaves
    ''' the source's lists unchanged.
    ''' </summary>
    Public Sub New(o As CtlStratigrafia)
        MyBase.New(o)
        m_nome = o.m_nome
        m_note = o.m_note
        m_z0 = o.m_z0
        m_str = New List(Of CtlStrato)(o.m_str.Count)
        For Each s As CtlStrato In o.m_str
            ' Each source layer goes through the CtlStrato constructor that takes a CtlStrato,
            ' instead of putting the same reference into the new list.
            m_str.Add(New CtlStrato(s))
        Next
        m_fal = New List(Of CtlFalda)(o.m_fal.Count)
        For Each f As CtlFalda In o.m_fal
            m_fal.Add(New CtlFalda(f))
        Next
        m_cta = o.m_cta
        m_ctl = o.m_ctl
        m_ctu = o.m_ctu
        m_pfd = o.m_pfd
    End Sub
    ''' <summary>
    ''' Reads exactly the keys written by GetObjectData, so key names and the count-then-indexed
    ''' pattern must change in both places together; base state is restored only through
    ''' CtlNumeroScelte and CtlDataUltimaScelta at the end.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Proprietà e membri dati
        m_nome = info.GetString("Nome")
        m_note = info.GetString("Note")
        m_z0 = info.GetDouble("Z0")
        ' The count is read first and drives the keys "Strato0" up to "Strato" & (ns - 1); a
        ' stored count of 0 gives an empty list.
        Dim ns As Integer = info.GetInt32("NumStrati")
        m_str = New List(Of CtlStrato)(ns)
        For i As Integer = 0 To ns - 1
            m_str.Add(CType(info.GetValue("Strato" & i.ToString, GetType(CtlStrato)), CtlStrato))
        Next
        Dim nf As Integer = info.GetInt32("NumFalde")
        m_fal = New List(Of CtlFalda)(nf)
        For i As Integer = 0 To nf - 1
            m_fal.Add(CType(info.GetValue("Falda" & i.ToString, GetType(CtlFalda)), CtlFalda))
        Next
        m_cta = info.GetDouble("CedimTotSleImm")
        m_ctl = info.GetDouble("CedimTotSleLun")
        m_ctu = info.GetDouble("CedimTotSlu")
        m_pfd = info.GetDouble("PeriFond")
        CtlNumeroScelte = info.GetInt32("NumeroScelte")
        CtlDataUltimaScelta = info.GetDateTime("DataUltimaScelta")
    End Sub
    ''' <summary>
    ''' Writes every field plus the base counters under fixed keys; the constructor that takes a
    ''' SerializationInfo reads them back in the same order.
    ''' </summary>
    Private Sub Runtime_Serialization_ISerializable_GetObjectData(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext) Implements Runtime.Serialization.ISerializable.GetObjectData
        ' Proprietà e membri dati
        info.AddValue("Nome", m_nome)
        info.AddValue("Note", m_note)
        info.AddValue("Z0", m_z0)
        ' The count has to be stored before the indexed items because SerializationInfo cannot be
        ' enumerated by key prefix on read.
        info.AddValue("NumStrati", m_str.Count)
        For i As Integer = 0 To m_str.Count - 1
            info.AddValue("Strato" & i.ToString, m_str.Item(i), GetType(CtlStrato))
        Next
        info.AddValue("NumFalde", m_fal.Count)
        For i As Integer = 0 To m_fal.Count - 1
            info.AddValue("Falda" & i.ToString, m_fal.Item(i), GetType(CtlFalda))
        Next
        info.AddValue("CedimTotSleImm", m_cta)
        info.AddValue("CedimTotSleLun", m_ctl)
        info.AddValue("CedimTotSlu", m_ctu)
        info.AddValue("PeriFond", m_pfd)
        info.AddValue("NumeroScelte", CtlNumeroScelte)
        info.AddValue("DataUltimaScelta", CtlDataUltimaScelta)
    End Sub
#End Region

#Region "Proprietà/Metodi di IList(Of CtlStrato)"

#Region "Proprietà"
    Public Property Nome() As String
        Get
            Return m_nome
        End Get
        Set(value As String)
            m_nome = value
        End Set
    End Property
    Public Property Note() As String
        Get
            Return m_note
        End Get
        Set(value As String)
            m_note = value
        End Set
    End Property
    Public Property z0() As Double
        Get
            Return m_z0
        End Get
        Set(value As Double)
            m_z0 = value
        End Set
    End Property
    ''' <summary>
    ''' Default property, so an instance indexed as s(i) returns layer i; an out-of-range index
    ''' throws from the underlying List.
    ''' </summary>
    Default Public ReadOnly Property Strato(ByVal i As Integer) As CtlStrato
        Get
            Return m_str(i)
        End Get
    End Property
    Public ReadOnly Property StrNumero() As Integer
        Get
            Return m_str.Count
        End Get
    End Property
    Public ReadOnly Property Falda(ByVal i As Integer) As CtlFalda
        Get
            Return m_fal(i)
        End Get
    End Property
    Public ReadOnly Property FalNumero() As Integer
        Get
            Return m_fal.Count
        End Get
    End Property
    Public Property CedimTotSlu() As Double
        Get
            Return m_ctu
        End Get
        Set(value As Double)
            m_ctu = value
        End Set
    End Property
    Public Property CedimTotSleImm() As Double
        Get
            Return m_cta
        End Get
        Set(value As Double)
            m_cta = value
        End Set
    End Property
    Public Property CedimTotSleLun() As Double
        Get
            Return m_ctl
        End Get
        Set(value As Double)
            m_ctl = value
        End Set
    End Property
    Public Property PeriodoFondamentale() As Double
        Get
            Return m_pfd
        End Get
        Set(value As Double)
            m_pfd = value
        End Set
    End Property
#End Region

#Region "Aggiungi"
    'Aggiunge un elemento a fine elenco
    Public Sub StrAggiungi()
        StrAggiungi(New CtlStrato)
    End Sub
    Public Sub StrAggiungi(ByVal st As CtlStrato)
        m_str.Add(st)
    End Sub
    ''' <summary>
    ''' The overload is picked by argument count: five values here and four in the next overload,
    ''' each passed unchanged to the CtlStrato constructor with the same shape.
    ''' </summary>
    Public Sub StrAggiungi(ByVal n As String, ByVal c As Double, ByVal fi As Double, ByVal gd As Double, ByVal h As Double)
        m_str.Add(New CtlStrato(n, c, fi, gd, h))
    End Sub
    Public Sub StrAggiungi(ByVal n As String, ByVal su As Double, ByVal gd As Double, ByVal h As Double)
        m_str.Add(New CtlStrato(n, su, gd, h))
    End Sub
    'Inserisce un elemento nella posizione specificata
    Public Sub StrInserisci(ByVal ind As Integer, ByVal st As CtlStrato)
        m_str.Insert(ind, st)
    End Sub
    Public Sub StrInserisci(ByVal ind As Integer, ByVal n As String, ByVal c As Double, ByVal fi As Double, ByVal gd As Double, ByVal h As Double)
        m_str.Insert(ind, New CtlStrato(n, c, fi, gd, h))
    End Sub
    Public Sub StrInserisci(ByVal ind As Integer, ByVal n As String, ByVal su As Double, ByVal gd As Double, ByVal h As Double)
        m_str.Insert(ind, New CtlStrato(n, su, gd, h))
    End Sub
    'Elimina un elemento nella posizione specificata
    Public Sub StrElimina(ByVal ind As Integer)
        m_str.RemoveAt(ind)
    End Sub
    'Rimuove l'ultimo elemento
    Public Sub StrRimuovi()
        ' On an empty list Count - 1 is -1, and RemoveAt throws ArgumentOutOfRangeException.
        m_str.RemoveAt(m_str.Count - 1)
    End Sub
    'Svuota la lista
    Public Sub StrSvuota()
        m_str.Clear()
    End Sub

    'Sposta il nodo più su
    Public Sub StrSpostaSu(ByVal ind As Integer)
        ' Swaps layer ind with the one above it; ind = 0 does nothing, and ind must be below Count
        ' or the indexer throws.
        If m_str.Count > 1 AndAlso ind > 0 Then
            Dim st As CtlStrato = m_str(ind - 1)
            m_str(ind - 1) = m_str(ind)
            m_str(ind) = st
        End If
    End Sub
    'Sposta il nodo più giù
    Public Sub StrSpostaGiu(ByVal ind As Integer)
        ' Swaps layer ind with the one below it; the last index does nothing, and a negative ind
        ' throws from the indexer.
        If m_str.Count > 1 AndAlso ind < m_str.Count - 1 Then
            Dim st As CtlStrato = m_str(ind + 1)
            m_str(ind + 1) = m_str(ind)
            m_str(ind) = st
        End If
    End Sub
#End Region

#End Region

#Region "Proprietà/Metodi di IList(Of CtlFalda)"

#Region "Aggiungi"
    'Aggiunge un elemento a fine elenco
    Public Sub FalAggiungi()
        ' The first aquifer spans from the profile top down by the total soil height, but at least
        ' 400: with layers totalling 300 and m_z0 = 0 it runs from 0 to -400.
        If m_fal.Count <= 0 Then
            Dim at As Double = AltezzaTotaleTerreno()
            at = Math.Max(at, 400.0)
            FalAggiungi(New CtlFalda(m_z0, m_z0 - at))
        Else
            ' Later aquifers start 50 below the last aquifer's bottom and are 400 thick: after a
            ' bottom of -400 the new one spans -450 to -850.
            Dim z As Double = m_fal(m_fal.Count - 1).z1
            FalAggiungi(New CtlFalda(z - 50.0, z - 450.0))
        End If
    End Sub
    Public Sub FalAggiungi(ByVal fl As CtlFalda)
        m_fal.Add(fl)
    End Sub
    Public Sub FalAggiungi(ByVal z0 As Double, ByVal z1 As Double)
        m_fal.Add(New CtlFalda(z0, z1))
    End Sub
    'Inserisce un elemento nella posizione specificata
    Public Sub FalInserisci(ByVal ind As Integer, ByVal fl As CtlFalda)
        m_fal.Insert(ind, fl)
    End Sub
    Public Sub FalInserisci(ByVal ind As Integer, ByVal z0 As Double, ByVal z1 As Double)
        m_fal.Insert(ind, New CtlFalda(z0, z1))
    End Sub
    'Elimina un elemento nella posizione specificata
    Public Sub FalElimina(ByVal ind As Integer)
        m_fal.RemoveAt(ind)
    End Sub
    'Rimuove l'ultimo elemento
    Public Sub FalRimuovi()
        m_fal.RemoveAt(m_fal.Count - 1)
    End Sub
    'Svuota la lista
    Public Sub FalSvuota()
        m_fal.Clear()
    End Sub
#End Region

#End Region

#Region "Metodi propri"
    'Verifica l'uguaglianza di due oggetti di tipo CtlStratigrafia
    Public Function StrUguali(b As CtlStratigrafia) As Boolean
        ' Compares fields one by one and stops at the first difference; base-class state is not
        ' checked here, so Equals checks it separately.
        If m_nome <> b.m_nome Then Return False
        If m_note <> b.m_note Then Return False
        If m_z0 <> b.m_z0 Then Return False
        If m_str.Count <> b.m_str.Count Then Return False
        For i As Integer = 0 To m_str.Count - 1
            ' Order matters: two profiles with the same layers in a different order are not equal.
            If Not m_str(i).Equals(b.m_str(i)) Then Return False
        Next
        If m_fal.Count <> b.m_fal.Count Then Return False
        For i As Integer = 0 To m_fal.Count - 1
            If Not m_fal(i).Equals(b.m_fal(i)) Then Return False
        Next
        If m_cta <> b.m_cta Then Return False
        If m_ctl <> b.m_ctl Then Return False
        If m_ctu <> b.m_ctu Then Return False
        If m_pfd <> b.m_pfd Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Sums the layer heights; with no layers it returns 0.
    ''' </summary>
    Public Function AltezzaTotaleTerreno() As Double
        Dim htot As Double = 0
        For Each s As CtlStrato In m_str
            htot += s.Altezza
        Next
        Return htot
    End Function

    Public Function QuotaInferioreTerreno() As Double
        ' With m_z0 = 10 and heights 3 and 5, the bottom of the profile is 10 - 8 = 2.
        Return m_z0 - AltezzaTotaleTerreno()
    End Function
    ''' <summary>
    ''' Walks down from m_z0 through layers 0 to ist. With m_z0 = 10 and heights 3 and 5, ist = 1
    ''' gives zsup = 7 and zinf = 2. Layer 0 is always read, so an empty list throws, and ist must
    ''' be below StrNumero.
    ''' </summary>
    Public Sub QuoteStrato(ByVal ist As Integer, ByRef zsup As Double, ByRef zinf As Double)
        zsup = m_z0
        zinf = m_z0 - m_str(0).Altezza
        For i As Integer = 1 To ist
            zsup = zinf
            zinf = zinf - m_str(i).Altezza
        Next
    End Sub
    ''' <summary>
    ''' Returns the index of the layer that contains z, using the same stacking. With m_z0 = 10 and
    ''' heights 3 and 5: z = 8 gives 0; z = 7 gives 1, because a shared boundary belongs to the
    ''' lower layer; z = 12 gives -1 because it is above the top.
    ''' </summary>
    Public Function StratoQuota(ByVal z As Double) As Integer
        Dim i As Integer = 0
        Dim zs As Double = m_z0
        For i = 0 To m_str.Count - 1
            If zs < z Then Exit For
            zs = zs - m_str(i).Altezza
        Next
        ' After the loop runs to completion, i equals Count. This test separates z below the
        ' profile bottom (z = 1 gives -1) from z exactly on the bottom (z = 2 gives the last
        ' layer). An empty list always gives -1.
        If i = m_str.Count AndAlso z < zs Then Return -1
        Return i - 1
    End Function
    Public Function FaldaQuota(ByVal z As Double) As Integer
        For i As Integer = 0 To m_fal.Count - 1
            ' Both bounds are inclusive, and the first matching aquifer in list order wins when
            ' aquifers overlap.
            If m_fal(i).z0 >= z AndAlso m_fal(i).z1 <= z Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Cuts the profile down to elevation zs. Aquifers that lie wholly above zs are dropped, and
    ''' those crossing it have their top lowered to zs. Layers above zs are removed and the layer
    ''' containing zs is shortened.
    ''' </summary>
    Public Sub Sbanca(ByVal zs As Double)
        Dim i As Integer = 0
        While i < m_fal.Count
            If m_fal(i).z0 > zs Then
                ' The bottom is at or above zs, so the whole aquifer would sit in removed ground;
                ' i is not advanced because RemoveAt shifts the next aquifer into slot i.
                If m_fal(i).z1 >= zs Then
                    m_fal.RemoveAt(i)
                Else
                    m_fal(i).z0 = zs
                    i += 1
                End If
            Else
                i += 1
            End If
        End While
        ' A cut level at or above the current top leaves layers and m_z0 unchanged, so raising zs
        ' never adds soil; the aquifer clipping above has already run.
        If zs >= m_z0 Then Return
        i = 0
        Dim zi As Double = m_z0
        While i < m_str.Count
            Dim zp As Double = zi - m_str(i).Altezza
            ' A layer whose bottom is at or above zs lies wholly in the removed part; i stays the
            ' same because the next layer moves into slot i.
            If zp >= zs Then
                m_str.RemoveAt(i)
            Else
                ' With m_z0 = 10, heights 3 and 5, and zs = 6: layer 0 (bottom 7) is removed, and
                ' the next layer (bottom 2) is cut to 6 - 2 = 4.
                m_str(i).Altezza = zs - zp
                m_z0 = zs
                Exit While
            End If
            zi = zp
        End While
        ' Also covers a cut below the whole profile, where every layer was removed and the top
        ' still moves to zs.
        m_z0 = zs
    End Sub
    ''' <summary>
    ''' Moves the whole profile so that its top is at zpc. Layers are stored as heights and need no
    ''' change, while aquifer elevations are absolute and get the same offset: from m_z0 = 10 to zpc
    ''' = 12, each aquifer's z0, z1 and zp rise by 2.
    ''' </summary>
    Public Sub Trasla(ByVal zpc As Double)
        Dim spo As Double = zpc - m_z0
        m_z0 += spo
        For i As Integer = 0 To m_fal.Count - 1
            m_fal(i).z0 += spo
            m_fal(i).z1 += spo
            m_fal(i).zp += spo
        Next
    End Sub
#End Region

#Region "Overrides/Overloads/Operatori"
    ''' <summary>
    ''' Builds the new object with the copy constructor, so the clone gets its own layer and aquifer
    ''' lists.
    ''' </summary>
    Public Overrides Function Clone() As CtlElemento
        Return New CtlStratigrafia(Me)
    End Function

    ''' <summary>
    ''' Equality requires the base-class Equals to pass first, then the type check, then StrUguali
    ''' on all of this class's fields.
    ''' </summary>
    Public Overloads Overrides Function Equals(obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not (TypeOf (obj) Is CtlStratigrafia) Then
            Return False
        Else
            Dim b As CtlStratigrafia = CType(obj, CtlStratigrafia)
            Return StrUguali(b)
        End If
    End Function
    ''' <summary>
    ''' When a is Nothing, returns True only if b is also Nothing.
    ''' </summary>
    Public Overloads Shared Operator =(a As CtlStratigrafia, b As CtlStratigrafia) As Boolean
        If CObj(a) Is Nothing Then Return CObj(b) Is Nothing
        Return a.Equals(b)
    End Operator
    ''' <summary>
    ''' The negation of =.
    ''' </summary>
    Public Overloads Shared Operator <>(a As CtlStratigrafia, b As CtlStratigrafia) As Boolean
        Return Not (a = b)
    End Operator
#End Region

#Region "Dichiarazioni Xml"
    ''' <summary>
    ''' Writes all scalar fields as attributes, then the base content, then nstr layer elements and
    ''' nfal aquifer elements. ConvertiDaXml expects exactly this child order.
    ''' </summary>
    Public Overrides Sub ConvertiInXml(wrt As Xml.XmlWriter, ns_uri As String)
        wrt.WriteStartElement("CtlStratigrafia", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("nome", ns_uri, m_nome)
        wrt.WriteAttributeString("note", ns_uri, m_note)
        wrt.WriteAttributeString("z0", ns_uri, Xml.XmlConvert.ToString(m_z0))
        wrt.WriteAttributeString("nstr", ns_uri, Xml.XmlConvert.ToString(m_str.Count))
        wrt.WriteAttributeString("nfal", ns_uri, Xml.XmlConvert.ToString(m_fal.Count))
        wrt.WriteAttributeString("cta", ns_uri, Xml.XmlConvert.ToString(m_cta))
        wrt.WriteAttributeString("ctl", ns_uri, Xml.XmlConvert.ToString(m_ctl))
        wrt.WriteAttributeString("ctu", ns_uri, Xml.XmlConvert.ToString(m_ctu))
        wrt.WriteAttributeString("pfd", ns_uri, Xml.XmlConvert.ToString(m_pfd))
        ' Base content comes before the children, and ConvertiDaXml reads it as the first child
        ' element.
        MyBase.ConvertiInXml(wrt, ns_uri)
        For i As Integer = 0 To m_str.Count - 1
            m_str(i).ConvertiInXml(wrt, ns_uri)
        Next
        For i As Integer = 0 To m_fal.Count - 1
            m_fal(i).ConvertiInXml(wrt, ns_uri)
        Next
        wrt.WriteEndElement()
    End Sub
    Public Overrides Sub ConvertiDaXml(rdr As Xml.XmlReader, ns_uri As String)
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "CtlStratigrafia" Then Throw New ErrXmlConvNomeElementoException("CtlStratigrafia", rdr.LocalName)
        ' The version attribute must be the first attribute on the element; otherwise reading
        ' stops with an exception even if the attribute appears later.
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("CtlStratigrafia", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("CtlStratigrafia", rdr.Value)
        ' A file without a ctl attribute ends up with 5.0, which is the same as the constructor
        ' default of 1.25 * 4.0; other fields not in the file keep their current values.
        m_ctl = 5.0 'Importante per la forward-compatibility
        Dim nstr As Integer = 0
        Dim nfal As Integer = 0
        ' Attributes are read in any order after the version, and unknown names are ignored.
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "nome"
                    m_nome = rdr.Value
                Case "note"
                    m_note = rdr.Value
                Case "z0"
                    m_z0 = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "nstr"
                    nstr = Xml.XmlConvert.ToInt32(rdr.Value)
                Case "nfal"
                    nfal = Xml.XmlConvert.ToInt32(rdr.Value)
                Case "cta"
                    m_cta = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "ctl"
                    m_ctl = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "ctu"
                    m_ctu = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "pfd"
                    m_pfd = Xml.XmlConvert.ToDouble(rdr.Value)
            End Select
        End While
        rdr.MoveToElement() 'Rimette il reader sul nodo element nel caso che gli attributi siano terminati
        ' The element's depth marks its end: once a read reaches this depth or less, the reader
        ' has left the element's children.
        Dim d As Integer = rdr.Depth
        rdr.Read()
        ' An element with no children returns here, and the existing layers and aquifers are left
        ' as they were.
        If rdr.Depth <= d Then Exit Sub
        While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= d Then Exit Sub
        End While
        MyBase.ConvertiDaXml(rdr, ns_uri)
        ' The nstr and nfal counts from the attributes decide how many child elements are read as
        ' layers and then as aquifers, so they must match the children written by ConvertiInXml.
        m_str = New List(Of CtlStrato)(nstr)
        For i As Integer = 0 To nstr - 1
            While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                ' If the element ends before all expected children are read, the method returns
                ' with the entries read so far.
                If rdr.Depth <= d Then Exit Sub
            End While
            Dim st As New CtlStrato
            st.ConvertiDaXml(rdr, ns_uri)
            m_str.Add(st)
        Next
        m_fal = New List(Of CtlFalda)(nfal)
        For i As Integer = 0 To nfal - 1
            While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= d Then Exit Sub
            End While
            Dim fl As New CtlFalda
            fl.ConvertiDaXml(rdr, ns_uri)
            m_fal.Add(fl)
        Next
        ' Called with the starting depth d after the last aquifer is read.
        XmlConv.XmlEsciDaElemento(rdr, d)
    End Sub
    ''' <summary>
    ''' Gives the element name with an optional prefix: "g" gives "g:CtlStratigrafia", while Nothing
    ''' or an empty prefix gives the bare name.
    ''' </summary>
    Public Overloads Shared Function NomeElementoXml(ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "CtlStratigrafia"
        Else
            Return ns_prefix & ":CtlStratigrafia"
        End If
    End Function
#End Region

#Region "Iterator methods"
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Nothing
    End Function
    ''' <summary>
    ''' Enumerates the layer list directly, so adding or removing layers during a For Each over the
    ''' layers throws from the List enumerator.
    ''' </summary>
    Private Function IEnumerable_GetEnumerator() As IEnumerator(Of CtlStrato) Implements IEnumerable(Of CtlStrato).GetEnumerator
        Return m_str.GetEnumerator
    End Function

    ' ICollection (Of CtlStrato)
    Private Sub ICollection_Add(item As CtlStrato) Implements ICollection(Of CtlStrato).Add
        m_str.Add(item)
    End Sub
    Private Sub ICollection_Clear() Implements ICollection(Of CtlStrato).Clear
        m_str.Clear()
    End Sub
    Private Function ICollection_Contains(item As CtlStrato) As Boolean Implements ICollection(Of CtlStrato).Contains
        Return m_str.Contains(item)
    End Function
    Private Sub ICollection_CopyTo(array() As CtlStrato, arrayIndex As Integer) Implements ICollection(Of CtlStrato).CopyTo
        m_str.CopyTo(array, arrayIndex)
    End Sub
    Private ReadOnly Property ICollection_Count As Integer Implements ICollection(Of CtlStrato).Count
        Get
            Return m_str.Count
        End Get
    End Property
    ''' <summary>
    ''' Always reports the list as writable, matching the Add, Insert and Remove members that change
    ''' m_str.
    ''' </summary>
    Private ReadOnly Property ICollection_IsReadOnly As Boolean Implements ICollection(Of CtlStrato).IsReadOnly
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Removes the first layer for which the default equality comparer returns True and reports
    ''' whether one was found.
    ''' </summary>
    Private Function ICollection_Remove(item As CtlStrato) As Boolean Implements ICollection(Of CtlStrato).Remove
        Return m_str.Remove(item)
    End Function

    ' IList (Of CtlStrato)
    Private Function IList_IndexOf(item As CtlStrato) As Integer Implements IList(Of CtlStrato).IndexOf
        Return m_str.IndexOf(item)
    End Function
    Private Sub IList_Insert(index As Integer, item As CtlStrato) Implements IList(Of CtlStrato).Insert
        m_str.Insert(index, item)
    End Sub
    Private Property IList_Item(index As Integer) As CtlStrato Implements IList(Of CtlStrato).Item
        Get
            Return m_str(index)
        End Get
        Set(value As CtlStrato)
            m_str(index) = value
        End Set
    End Property
    Private Sub IList_RemoveAt(index As Integer) Implements IList(Of CtlStrato).RemoveAt
        m_str.RemoveAt(index)
    End Sub

    ''' <summary>
    ''' Enumerates the aquifer list directly, so changing that list during enumeration throws from
    ''' the List enumerator.
    ''' </summary>
    Private Function IEnumerable_GetEnumerator1() As IEnumerator(Of CtlFalda) Implements IEnumerable(Of CtlFalda).GetEnumerator
        Return m_fal.GetEnumerator
    End Function

    ' ICollection (Of CtlFalda)
    Private Sub ICollection_Add1(item As CtlFalda) Implements ICollection(Of CtlFalda).Add
        m_fal.Add(item)
    End Sub
    Private Sub ICollection_Clear1() Implements ICollection(Of CtlFalda).Clear
        m_fal.Clear()
    End Sub
    Private Function ICollection_Contains1(item As CtlFalda) As Boolean Implements ICollection(Of CtlFalda).Contains
        Return m_fal.Contains(item)
    End Function
    Private Sub ICollection_CopyTo1(array() As CtlFalda, arrayIndex As Integer) Implements ICollection(Of CtlFalda).CopyTo
        m_fal.CopyTo(array, arrayIndex)
    End Sub
    Private ReadOnly Property ICollection_Count1 As Integer Implements ICollection(Of CtlFalda).Count
        Get
            Return m_fal.Count
        End Get
    End Property
    Private ReadOnly Property ICollection_IsReadOnly1 As Boolean Implements ICollection(Of CtlFalda).IsReadOnly
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Removes the first aquifer that matches under the default equality comparer, the same way
    ''' layer removal does.
    ''' </summary>
    Private Function ICollection_Remove1(item As CtlFalda) As Boolean Implements ICollection(Of CtlFalda).Remove
        Return m_fal.Remove(item)
    End Function

    ' IList (Of CtlFalda)
    Private Function IList_IndexOf1(item As CtlFalda) As Integer Implements IList(Of CtlFalda).IndexOf
        Return m_fal.IndexOf(item)
    End Function
    Private Sub IList_Insert1(index As Integer, item As CtlFalda) Implements IList(Of CtlFalda).Insert
        m_fal.Insert(index, item)
    End Sub
    Private Property IList_Item1(index As Integer) As CtlFalda Implements IList(Of CtlFalda).Item
        Get
            Return m_fal(index)
        End Get
        Set(value As CtlFalda)
            m_fal(index) = value
        End Set
    End Property
    Private Sub IList_RemoveAt1(index As Integer) Implements IList(Of CtlFalda).RemoveAt
        m_fal.RemoveAt(index)
    End Sub
#End Region

End Class
