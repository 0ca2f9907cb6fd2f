' Stores a set of Kso values for a contiguous range of Qc indices that begins at an offset, plus a
' calculation-method selector and one extra value exposed as KsoMed. It supports copying,
' equality, a min/max search and XML round-tripping. The array is zero-based internally: QcKso
' subtracts the start offset from an absolute Qc index, while the default property takes the array
' position directly. The parameterless constructor leaves the array unallocated, so the sized
' constructor or Imposta must run before any element access. ConvertiInXml writes the scalars as
' attributes and the array as one child element, and ConvertiDaXml reads that same layout back.
Imports System.Xml

<Serializable()> Public NotInheritable Class GeoDatiPaloModuloKs
Implements ICloneable, IXmlConvertibile

    Private m_nq As Integer
    Private m_iqc0 As Integer
    Private m_met As Geo.MCalPaloKs
    ''' <summary>
    ''' Stays Nothing after the parameterless constructor; the sized constructor and Imposta
    ''' allocate it with exactly m_nq elements.
    ''' </summary>
    Private m_cq_kso As Double()
    Private m_c_mrm As Double

    Public Sub New()
        m_met = Geo.MCalPaloKs.Disattiva
        m_nq = 0
        m_iqc0 = 0
        m_c_mrm = 0
    End Sub

    Public Sub New(met As Geo.MCalPaloKs, iqc0 As Integer, nqc As Integer)
        m_met = met
        m_nq = nqc
        m_iqc0 = iqc0
        ' ReDim with nqc - 1 yields nqc elements, so nqc = 0 gives an empty array.
        ReDim m_cq_kso(nqc - 1)
        m_c_mrm = 0
    End Sub

    Public Sub New(d As GeoDatiPaloModuloKs)
        m_met = d.m_met
        m_nq = d.m_nq
        m_iqc0 = d.m_iqc0
        If d.m_cq_kso IsNot Nothing Then
            ' The copy gets its own array, so later edits to one instance's values do not show in
            ' the other.
            ReDim m_cq_kso(d.m_cq_kso.Length - 1)
            For i As Integer = 0 To m_cq_kso.Length - 1
                m_cq_kso(i) = d.m_cq_kso(i)
            Next
        End If
        m_c_mrm = d.m_c_mrm
    End Sub

    Public Property Metodo() As Geo.MCalPaloKs
        Get
            Return m_met
        End Get
        Set(ByVal value As Geo.MCalPaloKs)
            m_met = value
        End Set
    End Property

    Public ReadOnly Property QcNumero() As Integer
        Get
            Return m_nq
        End Get
    End Property

    Public ReadOnly Property QcIndice0() As Integer
        Get
            Return m_iqc0
        End Get
    End Property

    Public ReadOnly Property QcIndice1() As Integer
        Get
            ' Inclusive last absolute index: start 5 with 3 values gives 7, and with 0 values the
            ' result is one below the start.
            Return m_iqc0 + m_nq - 1
        End Get
    End Property

    Default Public Property Kso(ByVal iqc As Integer) As Double
        Get
            ' Zero-based array position, unlike QcKso, which takes an absolute Qc index.
            Return m_cq_kso(iqc)
        End Get
        Set(ByVal value As Double)
            m_cq_kso(iqc) = value
        End Set
    End Property

    Public Property QcKso(iqc As Integer) As Double
        Get
            ' With start 5, absolute index 7 reads array element 2.
            Return m_cq_kso(iqc - m_iqc0)
        End Get
        Set(ByVal value As Double)
            m_cq_kso(iqc - m_iqc0) = value
        End Set
    End Property

    Public Property KsoMed() As Double
        Get
            Return m_c_mrm
        End Get
        Set(ByVal value As Double)
            m_c_mrm = value
        End Set
    End Property

    Public Sub Imposta(iqc0 As Integer, nqc As Integer)
        ' Reallocating discards all previous values; Metodo and KsoMed keep their values.
        m_nq = nqc
        m_iqc0 = iqc0
        ReDim m_cq_kso(nqc - 1)
    End Sub

    ''' <summary>
    ''' Keeps the array size and index range and only zeroes the values.
    ''' </summary>
    Friend Sub AzzeraRigidezze()
        If m_cq_kso IsNot Nothing Then
            For i As Integer = 0 To m_cq_kso.Length - 1
                m_cq_kso(i) = 0
            Next
        End If
        m_c_mrm = 0
    End Sub

    Public Sub MinMaxKso(ByRef kso_min As Double, ByRef kso_max As Double)
        Dim iqc_kso_min, iqc_kso_max As Integer
        MinMaxKso(kso_min, kso_max, iqc_kso_min, iqc_kso_max)
    End Sub

    Public Sub MinMaxKso(ByRef kso_min As Double, ByRef kso_max As Double, ByRef iqc_kso_min As Integer, ByRef iqc_kso_max As Integer)
        ' With a count of zero, both values are 0 and both indices are -1.
        kso_min = 0
        kso_max = 0
        iqc_kso_min = -1
        iqc_kso_max = -1
        If m_nq <= 0 Then Return
        kso_min = m_cq_kso(0)
        kso_max = m_cq_kso(0)
        iqc_kso_min = m_iqc0
        iqc_kso_max = m_iqc0
        For i As Integer = 0 To m_nq - 1
            ' Strict comparisons keep the first occurrence on ties: values {3, 1, 1} starting at
            ' index 10 give a minimum of 1 at index 11 and a maximum of 3 at index 10.
            If kso_min > m_cq_kso(i) Then
                kso_min = m_cq_kso(i)
                iqc_kso_min = i + m_iqc0
            End If
            If kso_max < m_cq_kso(i) Then
                kso_max = m_cq_kso(i)
                iqc_kso_max = i + m_iqc0
            End If
        Next
    End Sub

    Friend Sub Svuota()
        m_nq = 0
        m_met = Geo.MCalPaloKs.Disattiva
        ' Replaces the array with an empty one rather than Nothing. Equals therefore tells this
        ' state apart from a freshly built instance, and m_iqc0 and KsoMed are left as they were.
        ReDim m_cq_kso(-1)
    End Sub

    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is GeoDatiPaloModuloKs Then Return False
        Dim a As GeoDatiPaloModuloKs = CType(obj, GeoDatiPaloModuloKs)
        If m_met <> a.m_met Then Return False
        If m_nq <> a.m_nq Then Return False
        If m_iqc0 <> a.m_iqc0 Then Return False
        If (m_cq_kso Is Nothing) <> (a.m_cq_kso Is Nothing) Then Return False
        If m_cq_kso IsNot Nothing Then
            If m_cq_kso.Length <> a.m_cq_kso.Length Then Return False
            For i As Integer = 0 To m_cq_kso.Length - 1
                ' Exact Double comparison with no tolerance.
                If m_cq_kso(i) <> a.m_cq_kso(i) Then Return False
            Next
        End If
        If m_c_mrm <> a.m_c_mrm Then Return False
        Return True
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

    Public Function Clone() As GeoDatiPaloModuloKs
        Return New GeoDatiPaloModuloKs(Me)
    End Function

    Public Sub ConvertiInXml(wrt As System.Xml.XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("GeoDatiPaloModuloKs", ns_uri)
        ' The reader requires this attribute to come first and to equal "1.0".
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("nq", ns_uri, XmlConvert.ToString(CType(m_nq, Integer)))
        wrt.WriteAttributeString("iqc0", ns_uri, XmlConvert.ToString(CType(m_iqc0, Integer)))
        wrt.WriteAttributeString("met", ns_uri, XmlConvert.ToString(CType(m_met, Integer)))
        wrt.WriteAttributeString("mrm", ns_uri, XmlConvert.ToString(m_c_mrm))
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_cq_kso)
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(rdr As System.Xml.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoDatiPaloModuloKs" Then Throw New ErrXmlConvNomeElementoException("GeoDatiPaloModuloKs", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoDatiPaloModuloKs", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoDatiPaloModuloKs", rdr.Value)
        ' After the version check, the remaining attributes may appear in any order, and unknown
        ' names are ignored.
        Do
            Select Case rdr.LocalName
                Case "nq" : m_nq = XmlConvert.ToInt32(rdr.Value)
                Case "iqc0" : m_iqc0 = XmlConvert.ToInt32(rdr.Value)
                Case "met" : m_met = CType(XmlConvert.ToInt32(rdr.Value), Geo.MCalPaloKs)
                Case "mrm" : m_c_mrm = XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop While rdr.MoveToNextAttribute
        rdr.MoveToElement()
        ' Depth is taken on the element itself, so any node at this depth or shallower marks the
        ' end of its content.
        Dim depth0 As Integer = rdr.Depth
        rdr.Read()
        ' An empty element has no child, so the array keeps whatever value it already had.
        If rdr.Depth <= depth0 Then Return
        Do
            If rdr.NodeType = XmlNodeType.Element Then
                ' The first child element is read as the Kso array; XmlEsciDaElemento then
                ' receives the starting depth.
                m_cq_kso = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                XmlConv.XmlEsciDaElemento(rdr, depth0)
                Return
            End If
            rdr.Read()
        Loop While rdr.Depth > depth0
    End Sub

    Public Shared Function NomeElementoXml(ns_prefix As String) As String
        ' A null or empty prefix gives the bare element name, and otherwise
        ' "prefix:GeoDatiPaloModuloKs".
        If String.IsNullOrEmpty(ns_prefix) Then Return "GeoDatiPaloModuloKs"
        Return ns_prefix & ":GeoDatiPaloModuloKs"
    End Function
End Class
