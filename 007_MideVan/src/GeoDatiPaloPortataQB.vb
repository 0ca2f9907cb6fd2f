Imports System.Xml

''' <summary>
''' Dati di un palo per le prove di portata verticale Qb
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoDatiPaloPortataQb
    Implements ICloneable
    Implements IXmlConvertibile

    Dim m_nc As Integer
    Dim m_nd As Integer
    Dim m_met As Geo.MCalPaloQb
    ' array di carichi in testa (nc)
    Dim m_c_plc(-1) As Double
    ' array di carichi di base (nc + nd)
    Dim m_c_qbc(-1) As Double
    ' array di cedimenti delle prove o carico di riferimento (nc + nd)
    Dim m_c_sdc(-1) As Double
    ' indice corrente del carico Qbc 0<=indc<nc+nd
    Dim m_indc As Integer
    ' coeff. di omogeneizzazione CuCpalo2prove = coec_prove * coec_palo
    Dim m_coec_prove As Double
    Dim m_coec_palo As Double

    ''' <summary>
    ''' Nuove istanze
    ''' </summary>
    Sub New()

        ' The arrays stay empty and the index stays -1 until Imposta or the sized constructor is
        ' used.
        m_met = Geo.MCalPaloQb.Disattiva
        m_nc = 0
        m_nd = 0
        m_indc = -1
        m_coec_prove = 1.0
        m_coec_palo = 1.0
    End Sub

    Sub New(ByVal met As Geo.MCalPaloQb, ByVal ncu As Integer, ByVal ncd As Integer)

        m_met = met
        m_nc = ncu
        m_nd = ncd
        ' All three arrays get nc+nd entries, head loads included. With ncu+ncd = 0 they are
        ' empty.
        ReDim m_c_plc(0 To m_nc + m_nd - 1)
        ReDim m_c_qbc(0 To m_nc + m_nd - 1)
        ReDim m_c_sdc(0 To m_nc + m_nd - 1)
        ' With zero tests the index is -1 on empty arrays, so the current-value properties
        ' need at least one test.
        If ncu + ncd > 0 Then
            m_indc = 0
        Else
            m_indc = -1
        End If
        m_coec_prove = 1.0
        m_coec_palo = 1.0
    End Sub

    Sub New(ByVal d As GeoDatiPaloPortataQb)
        m_met = d.m_met
        m_nc = d.m_nc
        m_nd = d.m_nd
        ' Each array is copied element by element, so the copy and the source never share storage.
        ' Lengths come from the source arrays, not from nc+nd.
        ReDim m_c_plc(0 To d.m_c_plc.Length - 1)
        For i = 0 To m_c_plc.Length - 1
            m_c_plc(i) = d.m_c_plc(i)
        Next
        ReDim m_c_qbc(0 To d.m_c_qbc.Length - 1)
        For i = 0 To m_c_qbc.Length - 1
            m_c_qbc(i) = d.m_c_qbc(i)
        Next
        ReDim m_c_sdc(0 To d.m_c_sdc.Length - 1)
        For i = 0 To m_c_sdc.Length - 1
            m_c_sdc(i) = d.m_c_sdc(i)
        Next
        m_indc = d.m_indc
        m_coec_prove = d.m_coec_prove
        m_coec_palo = d.m_coec_palo
    End Sub

    ''' <summary>
    ''' Metodo utilizzato per il calcolo del palo
    ''' </summary>
    Public Property Metodo As Geo.MCalPaloQb
        Get
            Return m_met
        End Get
        Set(value As Geo.MCalPaloQb)
            m_met = value
        End Set
    End Property

    ''' <summary>
    ''' Numero prove in testa 
    ''' </summary>
    ReadOnly Property CuNumero() As Integer
        Get
            Return m_nc
        End Get
    End Property
    ''' <summary>
    ''' Numero di prove in punta
    ''' </summary>
    ReadOnly Property CdNumero() As Integer
        Get
            Return m_nd
        End Get
    End Property
    ''' <summary>
    ''' Indice delle prove in testa
    ''' </summary>
    Property IndiceCuC() As Integer
        Get
            Return m_indc
        End Get
        Set(ByVal value As Integer)
            m_indc = value
        End Set
    End Property
    ''' <summary>
    ''' Coefficiente di omogenizzazione delle prove alla profondita corrente
    ''' </summary>
    Property CoeffCuCProve() As Double
        Get
            Return m_coec_prove
        End Get
        Set(ByVal value As Double)
            m_coec_prove = value
        End Set
    End Property
    ''' <summary>
    ''' Coefficiente di riduzione per shape effect
    ''' </summary>
    Property CoeffCuCPalo() As Double
        Get
            Return m_coec_palo
        End Get
        Set(ByVal value As Double)
            m_coec_palo = value
        End Set
    End Property
    ''' <summary>
    ''' Coefficiente di omogenizzazione delle prove alla profondita corrente per tenere conto dello shape effect
    ''' </summary>
    Public ReadOnly Property CoeffCuC As Double
        Get
            ' The coefficient used in calculations is the product of the two. For example, 0.9 *
            ' 0.8 = 0.72.
            Return m_coec_prove * m_coec_palo
        End Get
    End Property
    ''' <summary>
    ''' Array di carichi in testa  0<=icu<nc
    ''' </summary>
    Property Plc(ByVal icu As Integer) As Double
        Get
            Return m_c_plc(icu)
        End Get
        Set(ByVal value As Double)
            m_c_plc(icu) = value
        End Set
    End Property
    ''' <summary>
    ''' Indicizzatore predefinito: la pressione di base Plc(icu), come la leggono i metodi di calcolo.
    ''' </summary>
    Default Public Property Valore(ByVal icu As Integer) As Double
        Get
            Return m_c_plc(icu)
        End Get
        Set(ByVal value As Double)
            m_c_plc(icu) = value
        End Set
    End Property
    ''' <summary>
    ''' Carico di testa corrente Cuc
    ''' </summary>
    ReadOnly Property Plc() As Double
        Get
            ' The current-value properties need 0 <= m_indc < array length. After New() or Svuota
            ' the index is -1 and the access throws.
            Return m_c_plc(m_indc)
        End Get
    End Property
    ''' <summary>
    ''' Array di carichi di base  0<=icu<nc+nd
    ''' </summary>
    Property Qbc(ByVal icu As Integer) As Double
        Get
            Return m_c_qbc(icu)
        End Get
        Set(ByVal value As Double)
            m_c_qbc(icu) = value
        End Set
    End Property
    ''' <summary>
    ''' Carico di base corrente Cdc
    ''' </summary>
    ReadOnly Property Qbc() As Double
        Get
            Return m_c_qbc(m_indc)
        End Get
    End Property
    ''' <summary>
    ''' Array di cedimenti di riferimento o delle prove alla punta  0<=icu<nc+nd
    ''' </summary>
    Property SDc(ByVal icu As Integer) As Double
        Get
            Return m_c_sdc(icu)
        End Get
        Set(ByVal value As Double)
            m_c_sdc(icu) = value
        End Set
    End Property
    ''' <summary>
    ''' cedimento di riferimento corrente SDc
    ''' </summary>
    ReadOnly Property SDc() As Double
        Get
            Return m_c_sdc(m_indc)
        End Get
    End Property
    ''' <summary>
    ''' determina i nuovi dati del palo
    ''' </summary>
    ''' <param name="ncu">numero di prove in testa</param>
    ''' <param name="ncd">numero di prove in punta</param>
    Public Sub Imposta(ByVal ncu As Integer, ByVal ncd As Integer)
        m_nc = ncu
        m_nd = ncd
        ' Arrays are reallocated, and so zeroed, only when their size changes. With the same
        ' total, for example Imposta(3,2) after (2,3), the old values are kept, while the index
        ' and coefficients are still reset.
        If m_c_plc.Length <> m_nc + m_nd Then
            ReDim m_c_plc(0 To m_nc + m_nd - 1)
        End If
        If m_c_qbc.Length <> m_nc + m_nd Then
            ReDim m_c_qbc(0 To m_nc + m_nd - 1)
        End If
        If m_c_sdc.Length <> m_nc + m_nd Then
            ReDim m_c_sdc(0 To m_nc + m_nd - 1)
        End If
        If m_nc + m_nd > 0 Then
            m_indc = 0
        Else
            m_indc = -1
        End If
        m_coec_prove = 1.0
        m_coec_palo = 1.0
    End Sub
    ''' <summary>
    ''' Azzera i carichi e i cedimenti
    ''' </summary>
    Friend Sub AzzeraPortate()
        ' Only the values are cleared. Sizes, counts, index, method and coefficients are kept.
        For i = 0 To m_c_plc.Length - 1
            m_c_plc(i) = 0.0
        Next
        For i = 0 To m_c_qbc.Length - 1
            m_c_qbc(i) = 0.0
        Next
        For i = 0 To m_c_sdc.Length - 1
            m_c_sdc(i) = 0.0
        Next
    End Sub
    ''' <summary>
    ''' restituisce il minimo e massimo delle prove in testa
    ''' </summary>
    ''' <param name="plc_min">minimo</param>
    ''' <param name="plc_max">massimo</param>
    Public Sub MinMaxPlc(ByRef plc_min As Double, ByRef plc_max As Double)
        Dim icu_plc_min As Integer
        Dim icu_plc_max As Integer
        MinMaxPlc(plc_min, plc_max, icu_plc_min, icu_plc_max)
    End Sub
    ''' <summary>
    ''' restituisce il minimo e massimo delle prove in testa
    ''' </summary>
    ''' <param name="plc_min">minimo</param>
    ''' <param name="plc_max">massimo</param>
    ''' <param name="icu_plc_min">indice minimo</param>
    ''' <param name="icu_plc_max">indice massimo</param>
    Public Sub MinMaxPlc(ByRef plc_min As Double, ByRef plc_max As Double, ByRef icu_plc_min As Integer, ByRef icu_plc_max As Integer)

        plc_min = 0.0
        plc_max = 0.0
        icu_plc_min = -1
        icu_plc_max = -1
        ' With no tests the outputs stay at 0 with index -1. Callers tell "empty" from a real zero
        ' load by the index.
        If m_nc + m_nd <= 0 Then
            Return
        End If
        ' Seeded from element 0 with strict comparisons, so ties keep the lowest index. For
        ' example, {5,2,2} gives min 2 at index 1 and max 5 at index 0.
        plc_min = m_c_plc(0)
        plc_max = m_c_plc(0)
        icu_plc_min = 0
        icu_plc_max = 0
        ' Scans nc+nd entries, so the array must hold at least that many.
        For icu = 0 To m_nc + m_nd - 1
            If plc_min > m_c_plc(icu) Then
                plc_min = m_c_plc(icu)
                icu_plc_min = icu
            End If
            If plc_max < m_c_plc(icu) Then
                plc_max = m_c_plc(icu)
                icu_plc_max = icu
            End If
        Next
    End Sub
    ''' <summary>
    ''' restituisce il minimo e massimo delle prove di punta
    ''' </summary>
    ''' <param name="qbc_min">minimo</param>
    ''' <param name="qbc_max">massimo</param>
    Public Sub MinMaxQbc(ByRef qbc_min As Double, ByRef qbc_max As Double)
        Dim icu_qbc_min As Integer
        Dim icu_qbc_max As Integer
        MinMaxQbc(qbc_min, qbc_max, icu_qbc_min, icu_qbc_max)
    End Sub
    ''' <summary>
    ''' restituisce il minimo e massimo delle prove di base
    ''' </summary>
    ''' <param name="qbc_min">minimo</param>
    ''' <param name="qbc_max">massimo</param>
    ''' <param name="icu_qbc_min">indice minimo</param>
    ''' <param name="icu_qbc_max">indice massimo</param>
    Public Sub MinMaxQbc(ByRef qbc_min As Double, ByRef qbc_max As Double, ByRef icu_qbc_min As Integer, ByRef icu_qbc_max As Integer)

        qbc_min = 0.0
        qbc_max = 0.0
        icu_qbc_min = -1
        icu_qbc_max = -1
        ' With no tests the outputs stay at 0 with index -1.
        If m_nc + m_nd <= 0 Then
            Return
        End If
        ' Seeded from element 0 with strict comparisons, so ties keep the lowest index.
        qbc_min = m_c_qbc(0)
        qbc_max = m_c_qbc(0)
        icu_qbc_min = 0
        icu_qbc_max = 0
        ' Scans nc+nd entries, so the array must hold at least that many.
        For icu = 0 To m_nc + m_nd - 1
            If qbc_min > m_c_qbc(icu) Then
                qbc_min = m_c_qbc(icu)
                icu_qbc_min = icu
            End If
            If qbc_max < m_c_qbc(icu) Then
                qbc_max = m_c_qbc(icu)
                icu_qbc_max = icu
            End If
        Next
    End Sub

    ''' <summary>
    ''' Brings the object back to the same state as New().
    ''' </summary>
    Friend Sub Svuota()
        m_nc = 0
        m_nd = 0
        m_met = Geo.MCalPaloQb.Disattiva
        ReDim m_c_plc(-1)
        ReDim m_c_qbc(-1)
        ReDim m_c_sdc(-1)
        m_indc = -1
        m_coec_prove = 1.0
        m_coec_palo = 1.0
    End Sub
    ''' <summary>
    ''' Verifica l'uguaglianza dei dati del palo
    ''' </summary>
    ''' <param name="obj">secondo oggetto</param>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        If obj Is Nothing Then
            Return False
        End If
        ' The class is NotInheritable, so this check accepts only this exact type.
        If Not (TypeOf (obj) Is GeoDatiPaloPortataQb) Then
            Return False
        End If
        Dim pb As GeoDatiPaloPortataQb = CType(obj, GeoDatiPaloPortataQb)
        If m_met <> pb.m_met Then
            Return False
        End If
        If m_nc <> pb.m_nc Then
            Return False
        End If
        If m_nd <> pb.m_nd Then
            Return False
        End If
        ' Lengths are compared before the loop, so the element loop never indexes past the shorter
        ' array.
        If m_c_plc.Length <> pb.m_c_plc.Length Then
            Return False
        End If
        For i = 0 To m_c_plc.Length - 1
            ' Exact comparison: doubles that differ only by rounding are unequal.
            If m_c_plc(i) <> pb.m_c_plc(i) Then
                Return False
            End If
        Next
        If m_c_qbc.Length <> pb.m_c_qbc.Length Then
            Return False
        End If
        For i = 0 To m_c_qbc.Length - 1
            If m_c_qbc(i) <> pb.m_c_qbc(i) Then
                Return False
            End If
        Next
        If m_c_sdc.Length <> pb.m_c_sdc.Length Then
            Return False
        End If
        For i = 0 To m_c_sdc.Length - 1
            If m_c_sdc(i) <> pb.m_c_sdc(i) Then
                Return False
            End If
        Next
        If m_indc <> pb.m_indc Then
            Return False
        End If
        If m_coec_prove <> pb.m_coec_prove Then
            Return False
        End If
        If m_coec_palo <> pb.m_coec_palo Then
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' crea una copia dell'oggetto
    ''' </summary>
    Private Function _Clone() As Object Implements System.ICloneable.Clone
        ' ICloneable needs an Object return; the public Clone gives the typed copy.
        Return Clone()
    End Function
    ''' <summary>
    ''' crea una copia dell'oggetto
    ''' </summary>
    Public Function Clone() As GeoDatiPaloPortataQb
        Return New GeoDatiPaloPortataQb(Me)
    End Function

    ''' <summary>
    ''' Converte l'oggetto in XML
    ''' </summary>
    ''' <param name="wrt">writer</param>
    ''' <param name="ns_uri">namespace</param>
    Public Sub ConvertiInXml(wrt As Xml.XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("GeoDatiPaloPortataQb", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("nc", ns_uri, XmlConvert.ToString(m_nc))
        wrt.WriteAttributeString("nd", ns_uri, XmlConvert.ToString(m_nd))
        wrt.WriteAttributeString("met", ns_uri, XmlConvert.ToString(CInt(m_met)))
        wrt.WriteAttributeString("indc", ns_uri, XmlConvert.ToString(m_indc))
        ' XmlConvert writes doubles in invariant form, so the decimal separator does not depend on
        ' the machine's culture.
        wrt.WriteAttributeString("coec_prove", ns_uri, XmlConvert.ToString(m_coec_prove))
        wrt.WriteAttributeString("coec_palo", ns_uri, XmlConvert.ToString(m_coec_palo))
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_c_plc)
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_c_qbc)
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_c_sdc)
        wrt.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Restituisce l'oggetto da XML
    ''' </summary>
    ''' <param name="rdr">reader</param>
    ''' <param name="ns_uri">namespace</param>
    Public Sub ConvertiDaXml(rdr As Xml.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoDatiPaloPortataQb" Then
            Throw New ErrXmlConvNomeElementoException("GeoDatiPaloPortataQb", rdr.LocalName)
        End If
        ' The version attribute must be the first one written, because only the first attribute is
        ' checked for it.
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("GeoDatiPaloPortataQb", "versione")
        End If
        ' Only version "1.0" is accepted; any other value throws.
        If rdr.Value = "1.0" Then
            ' Attributes are matched by local name only. Unknown ones are ignored, and missing
            ' ones leave the current field values as they were.
            Do While rdr.MoveToNextAttribute
                Select Case rdr.LocalName
                    Case "nc"
                        m_nc = XmlConvert.ToInt32(rdr.Value)
                    Case "nd"
                        m_nd = XmlConvert.ToInt32(rdr.Value)
                    Case "met"
                        ' CType from an integer does not check that the value is a defined member
                        ' of the enum.
                        m_met = CType(XmlConvert.ToInt32(rdr.Value), Geo.MCalPaloQb)
                    Case "indc"
                        m_indc = XmlConvert.ToInt32(rdr.Value)
                    Case "coec_prove"
                        m_coec_prove = XmlConvert.ToDouble(rdr.Value)
                    Case "coec_palo"
                        m_coec_palo = XmlConvert.ToDouble(rdr.Value)
                End Select
            Loop
            ' Returns from the attributes to the element, so that Depth and Read work on the
            ' element itself.
            rdr.MoveToElement()
            Dim d0 As Integer = rdr.Depth
            ' A self-closing element, or one with no children, exits here and leaves all three
            ' arrays unchanged.
            rdr.Read()
            If rdr.Depth <= d0 Then
                Exit Sub
            End If
            ' Skips whitespace and other non-element nodes. If the element closes first, this
            ' array and the ones after it keep their previous contents.
            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= d0 Then
                    Exit Sub
                End If
            Loop
            ' The three arrays are read by position, not by name, so they must stay written in the
            ' order plc, qbc, sdc.
            m_c_plc = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= d0 Then
                    Exit Sub
                End If
            Loop
            m_c_qbc = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= d0 Then
                    Exit Sub
                End If
            Loop
            m_c_sdc = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
            XmlConv.XmlEsciDaElemento(rdr, d0)
        Else
            Throw New ErrXmlConvVersioneException("GeoDatiPaloPortataQb", rdr.Value)
        End If
    End Sub
    ''' <summary>
    ''' Restituisce il nome dell'elemento XML
    ''' </summary>
    ''' <param name="ns_prefix">prefisso del namespace</param>
    ''' <returns>stringa</returns>
    Public Shared Function NomeElementoXml(ns_prefix As String) As String
        ' Nothing or an empty prefix gives the bare element name.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoDatiPaloPortataQb"
        Else
            Return ns_prefix & ":GeoDatiPaloPortataQb"
        End If
    End Function

End Class
