' Holds one load case: a list of SdcSestettoSol values, each with a name, one shared G3dPunto
' position, horizontal seismic coefficients along X and Y, and four groups of factors, each
' switched on by its own flag. The values and their names live in two index-aligned lists, and the
' methods that add or remove loads change both together. Controlla reports problems to an error
' listener, checking the seismic coefficients and each factor group only when the matching flag is
' set. Clone goes through the copy constructor. ConvertiInXml and ConvertiDaXml write and read the
' same attributes and the same fixed sequence of child elements, so their orders must stay in
' step.
Imports System.Xml

' Rappresenta i casi di carico con quali verificare le condizioni agli stati limite
<Serializable()> Public NotInheritable Class GeoDatiFondSupCasoCarico
    Implements ICloneable, IXmlConvertibile, IErrAutoDiagnosi

    Private m_nome As String = String.Empty
    ''' <summary>
    ''' Kept parallel with m_ns: index i of both lists describes the same load. SolAggiungi,
    ''' SolElimina, SolSvuota and the SolNumero setter change both lists together.
    ''' </summary>
    Private m_vs As New List(Of SdcSestettoSol)() ' sono le solecitazioni
    Private m_ns As New List(Of String)()  ' sono i nomi delle sollecitazioni
    Private m_ps As G3dPunto = G3dPunto.Zero ' sono la posizioni delle sollecitazioni
    ''' <summary>
    ''' When True, Controlla requires m_sikhx and m_sikhy not to be negative; when False they are
    ''' still stored, compared and serialized but not checked.
    ''' </summary>
    Private m_sism As Boolean = False
    Private m_sikhx As Double = 0.0
    Private m_sikhy As Double = 0.0

    ''' <summary>
    ''' m_aa, m_at, m_af and m_ae switch on validation in Controlla of m_fa, m_ft, m_ff and m_fe
    ''' respectively. All four factor objects are copied, compared and serialized whatever their
    ''' flag.
    ''' </summary>
    Private m_aa As Boolean = False
    Private m_fa As Geo.FsAzioni = Geo.FsAzioni.Unitari()
    Private m_at As Boolean = False
    Private m_ft As New Geo.FsTerreno()
    Private m_af As Boolean = False
    Private m_ff As New Geo.FsFondSup()
    Private m_ae As Boolean = False
    Private m_fe As Geo.FsEquIdr = Geo.FsEquIdr.Unitari()

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Costruttori e distruttori
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Each SdcSestettoSol is duplicated through its Clone, and the four factor objects through
    ''' their own copy constructors, read via the public properties. Both lists are rebuilt as new
    ''' lists, so adding or removing loads on the copy leaves the source's lists untouched.
    ''' </summary>
    Public Sub New(ByVal o As GeoDatiFondSupCasoCarico)
        Me.m_nome = o.m_nome
        Me.m_vs = New List(Of SdcSestettoSol)(o.m_vs.Count)
        For i As Integer = 0 To o.m_vs.Count - 1
            Me.m_vs.Add(o.m_vs(i).Clone())
        Next
        Me.m_ns = New List(Of String)(o.m_ns.Count)
        For i As Integer = 0 To o.m_ns.Count - 1
            Me.m_ns.Add(o.m_ns(i))
        Next
        Me.m_ps = o.m_ps
        Me.m_sism = o.m_sism
        Me.m_sikhx = o.m_sikhx
        Me.m_sikhy = o.m_sikhy
        Me.m_aa = o.m_aa
        Me.m_fa = New Geo.FsAzioni(o.FsAzioni)
        Me.m_at = o.m_at
        Me.m_ft = New Geo.FsTerreno(o.FsTerreno)
        Me.m_af = o.m_af
        Me.m_ff = New Geo.FsFondSup(o.FsFondSup)
        Me.m_ae = o.m_ae
        Me.m_fe = New Geo.FsEquIdr(o.FsEquIdr)
    End Sub


    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '   proprieta 

    Public Property Nome() As String
        Get
            Return Me.m_nome
        End Get
        Set(ByVal value As String)
            Me.m_nome = value
        End Set
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '   leggi o imposta una delle sollecitazioni
    Public Property SolNumero() As Integer
        Get
            Return Me.m_vs.Count
        End Get
        Set(ByVal value As Integer)
            ' Resizing works at the tail. Shrinking drops the last entries from both lists;
            ' growing appends empty-named, default-constructed values through SolAggiungi.
            ' Example: with 5 loads and value 3, rm_c is 2 and rm_i is 5, so RemoveRange starts at
            ' index 3 and drops items 3 and 4 from both lists. A negative value gives a negative
            ' start index, and RemoveRange throws.
            If (Me.m_vs.Count > value) Then
                Dim rm_c As Integer = Me.m_vs.Count - value
                Dim rm_i As Integer = Me.m_vs.Count
                Me.m_vs.RemoveRange(rm_i - rm_c, rm_c)
                Me.m_ns.RemoveRange(rm_i - rm_c, rm_c)
            ElseIf (Me.m_vs.Count < value) Then
                Dim i As Integer = value - Me.m_vs.Count
                For k As Integer = 0 To i - 1
                    Me.SolAggiungi()
                Next
            End If
        End Set
    End Property
    ''' <summary>
    ''' Default property: indexing the object directly, as caso(i), reads or writes the name of load
    ''' i. i must lie between 0 and SolNumero - 1 or the list throws.
    ''' </summary>
    Default Public Property SolNome(ByVal i As Integer) As String
        Get
            Return Me.m_ns(i)
        End Get
        Set(ByVal value As String)
            Me.m_ns(i) = value
        End Set
    End Property
    Public Property SolValore(ByVal i As Integer) As SdcSestettoSol
        Get
            Return Me.m_vs(i)
        End Get
        Set(ByVal value As SdcSestettoSol)
            ' Replaces only the value. The name at the same index and the load count stay
            ' unchanged.
            Me.m_vs(i) = value
        End Set
    End Property

    Public Property SolPunto() As G3dPunto ' necessaria per il 7
        Get
            Return Me.m_ps
        End Get
        Set(ByVal value As G3dPunto)
            Me.m_ps = value
        End Set
    End Property

    Public Property Sisma() As Boolean
        Get
            Return Me.m_sism
        End Get
        Set(ByVal value As Boolean)
            Me.m_sism = value
        End Set
    End Property

    Public Property SismaKhX() As Double
        Get
            Return Me.m_sikhx
        End Get
        Set(ByVal value As Double)
            Me.m_sikhx = value
        End Set
    End Property

    Public Property SismaKhY() As Double
        Get
            Return Me.m_sikhy
        End Get
        Set(ByVal value As Double)
            Me.m_sikhy = value
        End Set
    End Property

    Public Property UsaFsAzioni() As Boolean
        Get
            Return Me.m_aa
        End Get
        Set(ByVal value As Boolean)
            Me.m_aa = value
        End Set
    End Property

    Public Property FsAzioni() As Geo.FsAzioni
        Get
            Return Me.m_fa
        End Get
        Set(ByVal value As Geo.FsAzioni)
            Me.m_fa = value
        End Set
    End Property

    Public Property UsaFsTerreno() As Boolean
        Get
            Return Me.m_at
        End Get
        Set(ByVal value As Boolean)
            Me.m_at = value
        End Set
    End Property

    Public Property FsTerreno() As Geo.FsTerreno
        Get
            Return Me.m_ft
        End Get
        Set(ByVal value As Geo.FsTerreno)
            Me.m_ft = value
        End Set
    End Property

    Public Property UsaFsFondSup() As Boolean
        Get
            Return Me.m_af
        End Get
        Set(ByVal value As Boolean)
            Me.m_af = value
        End Set
    End Property

    Public Property FsFondSup() As Geo.FsFondSup
        Get
            Return Me.m_ff
        End Get
        Set(ByVal value As Geo.FsFondSup)
            Me.m_ff = value
        End Set
    End Property

    Public Property UsaFsEquIdr() As Boolean
        Get
            Return Me.m_ae
        End Get
        Set(ByVal value As Boolean)
            Me.m_ae = value
        End Set
    End Property

    Public Property FsEquIdr() As Geo.FsEquIdr
        Get
            Return Me.m_fe
        End Get
        Set(ByVal value As Geo.FsEquIdr)
            Me.m_fe = value
        End Set
    End Property

#Region "Aggiunta e cancellazione delle sollecitazioni"

    Friend Sub SolAggiungi()
        Me.SolAggiungi(String.Empty)
    End Sub

    ''' <summary>
    ''' Appends to both lists in the same call, which keeps a name and its value at the same index.
    ''' The new value is a default-constructed SdcSestettoSol.
    ''' </summary>
    Friend Sub SolAggiungi(ByVal ns As String)
        Me.m_ns.Add(ns)
        Me.m_vs.Add(New SdcSestettoSol())
    End Sub

    ''' <summary>
    ''' Removes index i from both lists so later loads shift down in step. An out-of-range i throws
    ''' at the first RemoveAt, before either list changes.
    ''' </summary>
    Friend Sub SolElimina(ByVal i As Integer)
        Me.m_ns.RemoveAt(i)
        Me.m_vs.RemoveAt(i)
    End Sub

    Friend Sub SolSvuota()
        Me.m_ns.Clear()
        Me.m_vs.Clear()
    End Sub

#End Region

    ' controlla validita
    Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
        ' Builds its own ErrAscoltaEccezione listener with arguments Nothing and False and
        ' delegates to the listener overload.
        Dim aee As New ErrAscoltaEccezione(Nothing, False)
        Return Me.Controlla(DirectCast(aee, IErrAscoltatoreEsteso))
    End Function
    Public Function Controlla(aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
        ' Snapshot of the listener's error count: the result is only the errors added by this
        ' call. A listener already holding 2 errors that receives 3 more makes the function return
        ' 3.
        Dim n_errori = aee.NumeroErrori

        ' Only strictly negative coefficients are reported, so zero passes. Both axes are checked
        ' independently, so one call can add two errors.
        If (Me.m_sism) Then
            If (Me.m_sikhx < 0) Then
                aee.Errore("Coefficiente sismico orizzontale lungo X minore di 0.", Err.LivelloErrore.Normale)
            End If
            If (Me.m_sikhy < 0) Then
                aee.Errore("Coefficiente sismico orizzontale lungo Y minore di 0.", Err.LivelloErrore.Normale)
            End If
        End If

        ' Each enabled factor group validates itself into the same listener, so its errors count
        ' toward this function's result.
        If (Me.m_aa) Then
            Me.m_fa.Controlla(aee)
        End If
        If (Me.m_at) Then
            Me.m_ft.Controlla(aee)
        End If
        If (Me.m_af) Then
            Me.m_ff.Controlla(aee)
        End If
        If (Me.m_ae) Then
            Me.m_fe.Controlla(aee)
        End If

        Return (aee.NumeroErrori - n_errori)
    End Function


    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '   ICloneable 

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function

    Public Function Clone() As GeoDatiFondSupCasoCarico
        Return New GeoDatiFondSupCasoCarico(Me)
    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '  Overloads/overrides
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Every field is compared, name included, returning False at the first difference. Values
        ' and factor objects use Object.Equals, which also treats two Nothing references as equal.
        If (obj Is Nothing) Then Return False
        If (Not TypeOf obj Is GeoDatiFondSupCasoCarico) Then Return False
        Dim f As GeoDatiFondSupCasoCarico = DirectCast(obj, GeoDatiFondSupCasoCarico)

        If (Me.m_nome <> f.m_nome) Then Return False

        If (Me.m_vs.Count <> f.m_vs.Count) Then Return False
        For i As Integer = 0 To Me.m_vs.Count - 1
            If (Not Object.Equals(Me.m_vs(i), f.m_vs(i))) Then Return False
        Next
        If (Me.m_ns.Count <> f.m_ns.Count) Then Return False
        For i As Integer = 0 To Me.m_ns.Count - 1
            If (Me.m_ns(i) <> f.m_ns(i)) Then Return False
        Next

        If (m_ps <> f.m_ps) Then Return False
        If (Me.m_sism <> f.m_sism) Then Return False
        If (Me.m_sikhx <> f.m_sikhx) Then Return False
        If (Me.m_sikhy <> f.m_sikhy) Then Return False
        If (Me.m_aa <> f.m_aa) Then Return False
        If (Not Object.Equals(Me.m_fa, f.m_fa)) Then Return False
        If (Me.m_at <> f.m_at) Then Return False
        If (Not Object.Equals(Me.m_ft, f.m_ft)) Then Return False
        If (Me.m_af <> f.m_af) Then Return False
        If (Not Object.Equals(Me.m_ff, f.m_ff)) Then Return False
        If (Me.m_ae <> f.m_ae) Then Return False
        If (Not Object.Equals(Me.m_fe, f.m_fe)) Then Return False

        Return True
    End Function

    Public Shared Operator =(ByVal a As GeoDatiFondSupCasoCarico, ByVal b As GeoDatiFondSupCasoCarico) As Boolean
        ' A Nothing left operand equals only a Nothing right operand, decided before Equals is
        ' called, which avoids calling a method on Nothing.
        If (DirectCast(a, Object) Is Nothing) Then Return (DirectCast(b, Object) Is Nothing)
        Return a.Equals(b)
    End Operator
    Public Shared Operator <>(ByVal a As GeoDatiFondSupCasoCarico, ByVal b As GeoDatiFondSupCasoCarico) As Boolean
        ' Defined through =, so both operators agree, including the handling of Nothing.
        Return Not (a = b)
    End Operator

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' IXmlConvertibile

    Private Const versionexml As String = "1.0"

    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' The versione attribute is written first because ConvertiDaXml rejects the element unless
        ' versione is its first attribute.
        wrt.WriteStartElement("GeoDatiFondSupCasoCarico", ns_uri)

        ' attributi
        wrt.WriteAttributeString("versione", ns_uri, versionexml)
        wrt.WriteAttributeString("nome", ns_uri, Me.m_nome)
        wrt.WriteAttributeString("sism", ns_uri, XmlConvert.ToString(Me.m_sism))
        wrt.WriteAttributeString("sikhx", ns_uri, XmlConvert.ToString(Me.m_sikhx))
        wrt.WriteAttributeString("sikhy", ns_uri, XmlConvert.ToString(Me.m_sikhy))
        wrt.WriteAttributeString("aa", ns_uri, XmlConvert.ToString(Me.m_aa))
        wrt.WriteAttributeString("at", ns_uri, XmlConvert.ToString(Me.m_at))
        wrt.WriteAttributeString("af", ns_uri, XmlConvert.ToString(Me.m_af))
        wrt.WriteAttributeString("ae", ns_uri, XmlConvert.ToString(Me.m_ae))
        ' figli
        XmlConv.XmlTCollectionSalva(wrt, ns_uri, Me.m_vs)
        XmlConv.XmlArrayStringSalva(wrt, ns_uri, Me.m_ns.ToArray())
        Me.m_ps.ConvertiInXml(wrt, ns_uri)
        Me.m_fa.ConvertiInXml(wrt, ns_uri)
        Me.m_ft.ConvertiInXml(wrt, ns_uri)
        Me.m_ff.ConvertiInXml(wrt, ns_uri)
        Me.m_fe.ConvertiInXml(wrt, ns_uri)
        ' fine
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' Precondition: the reader must be positioned on this element's start tag.
        If (rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoDatiFondSupCasoCarico") Then
            Throw New ErrXmlConvNomeElementoException("GeoDatiFondSupCasoCarico", rdr.LocalName)
        End If

        ' attributi
        If Not (rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione") Then
            Throw New ErrXmlConvAttributoMancanteException("GeoDatiFondSupCasoCarico", "versione")
        End If
        ' Only version "1.0" is accepted; any other value throws before any field is changed.
        If (rdr.Value <> versionexml) Then
            Throw New ErrXmlConvVersioneException("GeoDatiFondSupCasoCarico", rdr.Value)
        End If
        ' The loop starts on versione, which no Case matches. Unknown attributes are skipped, and
        ' missing ones leave the current field values as they were.
        Do
            Select Case rdr.LocalName
                Case "nome"
                    Me.m_nome = rdr.Value
                Case "sism"
                    Me.m_sism = XmlConvert.ToBoolean(rdr.Value)
                Case "sikhx"
                    Me.m_sikhx = XmlConvert.ToDouble(rdr.Value)
                Case "sikhy"
                    Me.m_sikhy = XmlConvert.ToDouble(rdr.Value)
                Case "aa"
                    Me.m_aa = XmlConvert.ToBoolean(rdr.Value)
                Case "at"
                    Me.m_at = XmlConvert.ToBoolean(rdr.Value)
                Case "af"
                    Me.m_af = XmlConvert.ToBoolean(rdr.Value)
                Case "ae"
                    Me.m_ae = XmlConvert.ToBoolean(rdr.Value)
            End Select
        Loop Until Not rdr.MoveToNextAttribute()
        ' Returns to the element so that Depth below is the element's own depth and Read moves
        ' into its content.
        rdr.MoveToElement()

        ' imposta il reader al primo figlio
        Dim depth As Integer = rdr.Depth
        rdr.Read() ' vai al primo figlio
        ' If the depth did not grow, the element has no children, as with an empty element. The
        ' method then returns, leaving the lists, point and factor objects unchanged.
        If (rdr.Depth <= depth) Then Exit Sub

        ' figli
        While (rdr.NodeType <> XmlNodeType.Element)
            rdr.Read()
            If (rdr.Depth <= depth) Then Exit Sub
        End While
        ' Cleared first so the loaded values replace the current loads rather than being appended
        ' to them.
        Me.m_vs.Clear()
        XmlConv.XmlTCollectionLeggi(rdr, ns_uri, Me.m_vs)
        While (rdr.NodeType <> XmlNodeType.Element)
            rdr.Read()
            If (rdr.Depth <= depth) Then Exit Sub
        End While
        ' Cleared first so the loaded names replace the current ones rather than being appended to
        ' them.
        Me.m_ns.Clear()
        Me.m_ns.AddRange(XmlConv.XmlArrayStringLeggi(rdr, ns_uri))
        While (rdr.NodeType <> XmlNodeType.Element)
            rdr.Read()
            If (rdr.Depth <= depth) Then Exit Sub
        End While
        Me.m_ps.ConvertiDaXml(rdr, ns_uri)
        While (rdr.NodeType <> XmlNodeType.Element)
            rdr.Read()
            If (rdr.Depth <= depth) Then Exit Sub
        End While
        Me.m_fa.ConvertiDaXml(rdr, ns_uri)
        While (rdr.NodeType <> XmlNodeType.Element)
            rdr.Read()
            If (rdr.Depth <= depth) Then Exit Sub
        End While
        Me.m_ft.ConvertiDaXml(rdr, ns_uri)
        While (rdr.NodeType <> XmlNodeType.Element)
            rdr.Read()
            If (rdr.Depth <= depth) Then Exit Sub
        End While
        Me.m_ff.ConvertiDaXml(rdr, ns_uri)
        While (rdr.NodeType <> XmlNodeType.Element)
            rdr.Read()
            If (rdr.Depth <= depth) Then Exit Sub
        End While
        Me.m_fe.ConvertiDaXml(rdr, ns_uri)

        ' esce
        XmlConv.XmlEsciDaElemento(rdr, depth)
    End Sub

    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' A null or empty prefix gives the bare name. Example: prefix "geo" gives
        ' "geo:GeoDatiFondSupCasoCarico".
        If (String.IsNullOrEmpty(ns_prefix)) Then Return "GeoDatiFondSupCasoCarico"
        Return (ns_prefix & ":GeoDatiFondSupCasoCarico")
    End Function
End Class
