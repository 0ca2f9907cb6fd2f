Imports System.Xml
Imports MideVan.Geo

''' <summary>
''' Risultati del calcolo della resistenza di un palo sottoposto a carico verticale.
''' </summary>
''' <remarks></remarks>

<Serializable()> _
Public NotInheritable Class GeoDatiPaloResistenzaTr
    Implements ICloneable, IXmlConvertibile

    ' memorizzazione
    Private m_nc As Integer                 ' numero di strati coesivi
    Private m_nd As Integer                 ' numero di strati dissipativi
    Private m_nq As Integer                 ' numero di valori in QcPlc (anche valore a profondita' nulla, anc se non significativo)
    Private m_iqc0 As Integer               ' indice di QcPlc corrispondente profondita' nulla (valore comunque non significativo)
    Private m_met As MCalPaloTr             ' metodo di calcolo della resistenza laterale
    Private m_cq_plc()() As Double          ' resistenze laterali coesive ad ogni indice0 di profondita' (0=p.c.,1=base 1°strato...)
    Private m_c_trc() As Double             ' resistenze coesive di base ad ogni strato
    Private m_indc As Integer               ' indice dataset coesivo significativo
    Private m_coec_prove As Double          ' coefficiente parziale di prova per Rc
    Private m_coec_palo As Double           ' coefficiente parziale di soglia asperita palo

    ''' <summary>
    ''' Costruttore senza parametri
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Empty arrays rather than Nothing let Equals, the copy constructor, AzzeraResistenze
        ' and ConvertiInXml use Length without null checks.
        m_cq_plc = New Double(-1)() {}
        m_c_trc = New Double(-1) {}
        m_met = MCalPaloTr.Disattiva
        m_nc = 0
        m_nd = 0
        m_nq = 0
        m_iqc0 = 0
        m_indc = -1
        m_coec_prove = 1
        m_coec_palo = 1
    End Sub

    ''' <summary>
    ''' Costruttore
    ''' </summary>
    ''' <param name="met">Metodo utilizzato per il calcolo della resistenza</param>
    ''' <param name="ncu">Numero di strati coesivi definiti dall'indagine</param>
    ''' <param name="ncd">Numero di strati dissipativi definiti dall'indagine</param>
    ''' <param name="iqc0">indice in QcPlc corrispondente a profondita nulla</param>
    ''' <param name="nqc">Numero di valori in QcPlc</param>
    ''' <remarks></remarks>
    Public Sub New(met As MCalPaloTr, ncu As Integer, ncd As Integer, iqc0 As Integer, nqc As Integer)
        m_cq_plc = New Double(-1)() {}
        m_c_trc = New Double(-1) {}
        m_met = met
        m_nc = ncu
        m_nd = ncd
        m_nq = nqc
        m_iqc0 = iqc0
        ' One row per layer, with cohesive and dissipative layers counted together. Each row
        ' has nqc depth slots, and slot 0 corresponds to depth index m_iqc0.
        ReDim m_cq_plc(m_nc + m_nd - 1)
        Dim i As Integer
        For i = 0 To m_nc + m_nd - 1
            Dim qc(nqc - 1) As Double
            m_cq_plc(i) = qc
        Next i
        ReDim m_c_trc(m_nc + m_nd - 1)
        If m_nc + m_nd > 0 Then
            m_indc = 0
        Else
            m_indc = -1
        End If
        m_coec_prove = 1
        m_coec_palo = 1
    End Sub

    ''' <summary>
    ''' Costruttore di copia
    ''' </summary>
    ''' <param name="d"></param>
    ''' <remarks></remarks>
    Public Sub New(d As GeoDatiPaloResistenzaTr)
        m_cq_plc = New Double(-1)() {}
        m_c_trc = New Double(-1) {}
        m_met = d.m_met
        m_nc = d.m_nc
        m_nd = d.m_nd
        m_nq = d.m_nq
        m_iqc0 = d.m_iqc0
        ' Every row is copied value by value, so the copy shares no arrays with the source,
        ' and a change to one never shows in the other.
        ReDim m_cq_plc(d.m_cq_plc.Length - 1)
        Dim i, j As Integer
        For i = 0 To m_cq_plc.Length - 1
            ReDim m_cq_plc(i)(d.m_cq_plc(i).Length - 1)
            For j = 0 To m_cq_plc(i).Length - 1
                m_cq_plc(i)(j) = d.m_cq_plc(i)(j)
            Next j
        Next i
        ReDim m_c_trc(d.m_c_trc.Length - 1)
        For i = 0 To m_c_trc.Length - 1
            m_c_trc(i) = d.m_c_trc(i)
        Next i
        m_indc = d.m_indc
        m_coec_prove = d.m_coec_prove
        m_coec_palo = d.m_coec_palo
    End Sub

    ''' <summary>
    ''' Metodo utilizzato nel calcolo
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Metodo() As MCalPaloTr
        Get
            Return m_met
        End Get
        Set(value As MCalPaloTr)
            m_met = value
        End Set
    End Property

    ''' <summary>
    ''' Numero di strati coesivi definiti dall'indagine
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CuNumero() As Integer
        Get
            Return m_nc
        End Get
    End Property

    ''' <summary>
    ''' Numero di strati dissipativi definiti dall'indagine
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CdNumero() As Integer
        Get
            Return m_nd
        End Get
    End Property

    ''' <summary>
    ''' Numero di valori in QcPlc
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property QcNumero() As Integer
        Get
            Return m_nq
        End Get
    End Property

    ''' <summary>
    ''' Indice in Qc corrispondente agli array in QcPlc a profondita nulla
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property QcIndice0() As Integer
        Get
            Return m_iqc0
        End Get
    End Property

    ''' <summary>
    ''' Indice in Qc corrispondente agli array in QcPlc a profondita massima
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property QcIndice1() As Integer
        Get
            ' Last valid QcPlc index. Example: m_iqc0 = 2 and m_nq = 6 give 7, so QcPlc
            ' accepts indices 2 to 7.
            Return m_iqc0 + m_nq - 1
        End Get
    End Property

    ''' <summary>
    ''' Indice dello strato coesivo utilizzato nella verifica
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IndiceCuC() As Integer
        Get
            Return m_indc
        End Get
        Set(value As Integer)
            m_indc = value
        End Set
    End Property

    ''' <summary>
    ''' Coefficiente di sicurezza parziale per prove Cu
    ''' legato alla numerosita delle prove
    ''' Insito nei parametri geotecnici, per cui non ridondante con
    ''' CoeffCuCPalo
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CoeffCuCProve() As Double
        Get
            Return m_coec_prove
        End Get
        Set(value As Double)
            m_coec_prove = value
        End Set
    End Property

    ''' <summary>
    ''' Coefficiente di sicurezza parziale che esprime la soglia di
    ''' accettabilta delle asperita di attrito (su coesione e adesione
    ''' che modifico in base alle asperita accettata)
    ''' Può essere unico o legato al tipo di palo
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CoeffCuCPalo() As Double
        Get
            Return m_coec_palo
        End Get
        Set(value As Double)
            m_coec_palo = value
        End Set
    End Property

    ''' <summary>
    ''' Coeffciente di sicurezza parziale da applicare su Cu totale
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CoeffCuC() As Double
        Get
            ' Total coefficient is the product of the two partial factors. Example: 1.2 for
            ' the tests and 1.1 for the pile give 1.32. With both at their default of 1 the
            ' product is 1.
            Return m_coec_prove * m_coec_palo
        End Get
    End Property

    ''' <summary>
    ''' Resistenza laterale Rc alle profondita significative
    ''' </summary>
    ''' <param name="icu"></param>
    ''' <param name="iqc"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public Property Plc(icu As Integer, iqc As Integer) As Double
        Get
            Return m_cq_plc(icu)(iqc)
        End Get
        Set(value As Double)
            m_cq_plc(icu)(iqc) = value
        End Set
    End Property

    ''' <summary>
    ''' Resistenza laterale Rc su indice strato coesivo
    ''' alla profondita' specificata
    ''' </summary>
    ''' <param name="icu">Indice dataset coesivo</param>
    ''' <param name="iqc">Indice della quota</param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property QcPlc(icu As Integer, iqc As Integer) As Double
        Get
            ' QcPlc takes depth indices in the QcIndice0..QcIndice1 numbering and subtracts
            ' m_iqc0 to reach the array slot, while Plc takes the raw slot. Example: with
            ' m_iqc0 = 2, QcPlc(icu, 5) and Plc(icu, 3) address the same value.
            Return m_cq_plc(icu)(iqc - m_iqc0)
        End Get
        Set(value As Double)
            m_cq_plc(icu)(iqc - m_iqc0) = value
        End Set
    End Property

    ''' <summary>
    ''' Resistenza di base per uno strato coesivo
    ''' </summary>
    ''' <param name="icu"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Trc(icu As Integer) As Double
        Get
            Return m_c_trc(icu)
        End Get
        Set(value As Double)
            m_c_trc(icu) = value
        End Set
    End Property

    ''' <summary>
    ''' Resistenza laterale Rc alle profondita significative alla profondita' di calcolo
    ''' </summary>
    ''' <param name="iqc"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public ReadOnly Property Plc(iqc As Integer) As Double
        Get
            ' Reads the row of the significant layer m_indc, which must be a valid row index.
            ' After the parameterless constructor or Svuota it is -1, and these reads fail
            ' with an index error.
            Return m_cq_plc(m_indc)(iqc)
        End Get
    End Property

    ''' <summary>
    ''' Resistenza laterale Rc su indice strato coesivo alla profondita' di calcolo
    ''' </summary>
    ''' <param name="iqc">Indice della quota</param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property QcPlc(iqc As Integer) As Double
        Get
            ' Same precondition on m_indc as Plc(iqc), with the m_iqc0 offset of QcPlc.
            Return m_cq_plc(m_indc)(iqc - m_iqc0)
        End Get
    End Property

    ''' <summary>
    ''' Resistenza di base per lo strato coesivo significativo
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Trc() As Double
        Get
            ' Same precondition on m_indc as Plc(iqc).
            Return m_c_trc(m_indc)
        End Get
    End Property

    ''' <summary>
    ''' Imposta numero di coesivo, numero dissipativo, caratterizzazioni presenti e
    ''' numero di valori in QcPlc
    ''' </summary>
    ''' <param name="ncu"></param>
    ''' <param name="ncd"></param>
    ''' <param name="iqc0"></param>
    ''' <param name="nqc"></param>
    ''' <remarks></remarks>
    Public Sub Imposta(ncu As Integer, ncd As Integer, iqc0 As Integer, nqc As Integer)
        m_nc = ncu
        m_nd = ncd
        m_nq = nqc
        m_iqc0 = iqc0
        ' Arrays are reallocated only when their size changes. Rows that already have nqc
        ' values keep their old contents, so earlier results survive unless AzzeraResistenze
        ' is called. ReDim drops every row, and the loop below recreates them.
        If m_cq_plc.Length <> m_nc + m_nd Then
            ReDim m_cq_plc(m_nc + m_nd - 1)
        End If
        Dim i As Integer
        For i = 0 To m_cq_plc.Length - 1
            ' A row is replaced only when it is missing or has the wrong length, so after this
            ' loop every row has exactly nqc values.
            If m_cq_plc(i) Is Nothing OrElse m_cq_plc(i).Length <> nqc Then
                Dim qc(nqc - 1) As Double
                m_cq_plc(i) = qc
            End If
        Next i
        If m_c_trc.Length <> m_nc + m_nd Then
            ReDim m_c_trc(m_nc + m_nd - 1)
        End If
        ' Imposta also resets the significant layer to 0 and both partial coefficients to 1,
        ' so any values set earlier must be applied again afterwards.
        If m_nc + m_nd > 0 Then
            m_indc = 0
        Else
            m_indc = -1
        End If
        m_coec_prove = 1
        m_coec_palo = 1
    End Sub

    ''' <summary>
    ''' Azzera le resistenze  su tutti gli strati significativi
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub AzzeraResistenze()
        Dim i, j As Integer
        ' Zeroes the values in place; counts, array sizes, method, m_indc and the coefficients
        ' are left unchanged.
        For i = 0 To m_cq_plc.Length - 1
            For j = 0 To m_cq_plc(i).Length - 1
                m_cq_plc(i)(j) = 0
            Next j
        Next i
        For i = 0 To m_c_trc.Length - 1
            m_c_trc(i) = 0
        Next i
    End Sub

    ''' <summary>
    ''' Determina in valore minimo e massimo della resistenza laterale su strato significativo
    ''' </summary>
    ''' <param name="icu">Indice dataset significativo</param>
    ''' <param name="plc_min"></param>
    ''' <param name="plc_max"></param>
    ''' <remarks></remarks>
    Public Sub MinMaxPl(icu As Integer, ByRef plc_min As Double, ByRef plc_max As Double)
        Dim ipl_min, ipl_max As Integer
        MinMaxPl(icu, plc_min, plc_max, ipl_min, ipl_max)
    End Sub

    ''' <summary>
    ''' Determina in valore minimo e massimo della resistenza laterale su strato significativo
    ''' </summary>
    ''' <param name="icu">Indice dataset significativo</param>
    ''' <param name="plc_min"></param>
    ''' <param name="plc_max"></param>
    ''' <param name="iqc_plc_min">indice in Qc-Pl al valore minimo</param>
    ''' <param name="iqc_plc_max">indice in Qc-Pl al valore massimo</param>
    ''' <remarks></remarks>
    Public Sub MinMaxPl(icu As Integer, ByRef plc_min As Double, ByRef plc_max As Double, _
                        ByRef iqc_plc_min As Integer, ByRef iqc_plc_max As Integer)
        plc_min = 0
        plc_max = 0
        iqc_plc_min = -1
        iqc_plc_max = -1
        ' With no layers or no depth values the results stay 0 and the indices stay -1, which
        ' lets callers detect the empty case.
        If m_nc + m_nd <= 0 Then Return
        If m_nq <= 0 Then Return
        ' Precondition: icu must be a valid layer index, and row icu must hold at least m_nq
        ' values. The search starts from slot 0 and compares strictly, so on ties the lowest
        ' slot is kept.
        plc_min = m_cq_plc(icu)(0)
        plc_max = m_cq_plc(icu)(0)
        iqc_plc_min = m_iqc0
        iqc_plc_max = m_iqc0
        Dim i As Integer
        For i = 0 To m_nq - 1
            If plc_min > m_cq_plc(icu)(i) Then
                plc_min = m_cq_plc(icu)(i)
                ' Indices are reported in QcPlc numbering, not as raw slots. Example: with
                ' m_iqc0 = 2 and the smallest value in slot 3, iqc_plc_min is 5, usable
                ' directly with QcPlc(icu, 5).
                iqc_plc_min = i + m_iqc0
            End If
            If plc_max < m_cq_plc(icu)(i) Then
                plc_max = m_cq_plc(icu)(i)
                iqc_plc_max = i + m_iqc0
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Determina il valore minimo e quello masssimo delle resistenze laterali nei dataset significativi
    ''' </summary>
    ''' <param name="plc_min">Valore minimo della Resistenza laterale</param>
    ''' <param name="plc_max">Valore masssimo della Resistenza laterale</param>
    ''' <remarks></remarks>
    Public Sub MinMaxPl(ByRef plc_min As Double, ByRef plc_max As Double)
        Dim icu_plc_min As Integer
        Dim icu_plc_max As Integer
        Dim iqc_plc_min As Integer
        Dim iqc_plc_max As Integer
        MinMaxPl(plc_min, plc_max, icu_plc_min, iqc_plc_min, icu_plc_max, iqc_plc_max)
    End Sub

    ''' <summary>
    ''' Determina il valore minimo e quello masssimo delle resistenze laterali nei dataset significativi
    ''' </summary>
    ''' <param name="plc_min">Valore minimo della Resistenza laterale</param>
    ''' <param name="plc_max">Valore masssimo della Resistenza laterale</param>
    ''' <param name="icu_plc_min">Indice dataset significativo in cui si trova plc_min</param>
    ''' <param name="iqc_plc_min">Indice in QcPl alla profondita in cui e' presente il valore minimo</param>
    ''' <param name="icu_plc_max">Indice dataset significativo in cui si trova plc_max</param>
    ''' <param name="iqc_plc_max">Indice in QcPl alla profondita in cui e' presente il valore masssimo</param>
    ''' <remarks></remarks>
    Public Sub MinMaxPl(ByRef plc_min As Double, ByRef plc_max As Double, _
                        ByRef icu_plc_min As Integer, ByRef iqc_plc_min As Integer, _
                        ByRef icu_plc_max As Integer, ByRef iqc_plc_max As Integer)
        plc_min = 0
        plc_max = 0
        icu_plc_min = -1
        iqc_plc_min = -1
        icu_plc_max = -1
        iqc_plc_max = -1
        If m_nc + m_nd <= 0 Then Return
        If m_nq <= 0 Then Return
        icu_plc_min = 0
        icu_plc_max = 0
        ' Layer 0 seeds the search. A later layer replaces the result only when its value is
        ' strictly smaller or larger, so on ties the lowest layer index wins.
        MinMaxPl(0, plc_min, plc_max, iqc_plc_min, iqc_plc_max)
        Dim icu As Integer
        Dim plc_min_cu, plc_max_cu As Double
        Dim iqc_plc_min_cu, iqc_plc_max_cu As Integer
        For icu = 1 To m_nc + m_nd - 1
            MinMaxPl(icu, plc_min_cu, plc_max_cu, iqc_plc_min_cu, iqc_plc_max_cu)
            If plc_min > plc_min_cu Then
                plc_min = plc_min_cu
                icu_plc_min = icu
                iqc_plc_min = iqc_plc_min_cu
            End If
            If plc_max < plc_max_cu Then
                plc_max = plc_max_cu
                icu_plc_max = icu
                iqc_plc_max = iqc_plc_max_cu
            End If
        Next icu
    End Sub

    ''' <summary>
    ''' Svuota resistenze presenti nell'oggetto
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub Svuota()
        ' Unlike AzzeraResistenze, this drops the arrays and resets counts, method,
        ' significant layer and coefficients.
        m_nc = 0
        m_nd = 0
        m_nq = 0
        m_met = MCalPaloTr.Disattiva
        m_cq_plc = New Double(-1)() {}
        m_c_trc = New Double(-1) {}
        m_indc = -1
        m_coec_prove = 1
        m_coec_palo = 1
    End Sub

#Region " ICloneable, Equals "

    ''' <summary>
    ''' Confronta due oggetti GeoDatiPaloResistenzaTr
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If TypeOf obj Is GeoDatiPaloResistenzaTr Then
            Dim d = DirectCast(obj, GeoDatiPaloResistenzaTr)
            If m_met <> d.m_met Then Return False
            If m_nc <> d.m_nc Then Return False
            If m_nd <> d.m_nd Then Return False
            If m_nq <> d.m_nq Then Return False
            If m_iqc0 <> d.m_iqc0 Then Return False
            ' Equality needs the same array shapes as well as the same values. Two objects
            ' with equal numbers but rows of different length are unequal.
            If m_cq_plc.Length <> d.m_cq_plc.Length Then Return False
            Dim j As Integer
            For i = 0 To m_cq_plc.Length - 1
                If m_cq_plc(i).Length <> d.m_cq_plc(i).Length Then Return False
                For j = 0 To m_cq_plc(i).Length - 1
                    If m_cq_plc(i)(j) <> d.m_cq_plc(i)(j) Then Return False
                Next j
            Next i
            If m_c_trc.Length <> d.m_c_trc.Length Then Return False
            For i = 0 To m_c_trc.Length - 1
                If m_c_trc(i) <> d.m_c_trc(i) Then Return False
            Next i
            ' The significant layer and both coefficients take part in equality, so objects
            ' holding the same resistances but a different selected layer differ.
            If m_indc <> d.m_indc Then Return False
            If m_coec_prove <> d.m_coec_prove Then Return False
            If m_coec_palo <> d.m_coec_palo Then Return False

            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Clona l'oggetto
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    ''' <summary>
    ''' Clona l'oggetto
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Clone() As GeoDatiPaloResistenzaTr
        ' Delegates to the copy constructor, so the clone is deep.
        Return New GeoDatiPaloResistenzaTr(Me)
    End Function

#End Region

#Region " IXmlConvertibile "

    ''' <summary>
    ''' Scrive l'oggetto in un nodo XML
    ''' </summary>
    ''' <param name="wrt">Oggetto XmlWriter su cui scrivere</param>
    ''' <param name="ns_uri">Namespace da utilizzare (stringa vuota se namespace di default)</param>
    ''' <remarks></remarks>
    Public Sub ConvertiInXml(wrt As XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

        ' Scrittura dell'elemento iniziale
        wrt.WriteStartElement("GeoDatiPaloResistenzaTr", ns_uri)

        ' Scrittura degli attributi
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("nc", ns_uri, XmlConvert.ToString(m_nc))
        wrt.WriteAttributeString("nd", ns_uri, XmlConvert.ToString(m_nd))
        wrt.WriteAttributeString("nq", ns_uri, XmlConvert.ToString(m_nq))
        wrt.WriteAttributeString("iqc0", ns_uri, XmlConvert.ToString(m_iqc0))
        ' The method is stored as its integer value. On reading, DirectCast accepts any
        ' integer, so renumbering MCalPaloTr members changes the meaning of saved files.
        wrt.WriteAttributeString("met", ns_uri, XmlConvert.ToString(CInt(m_met)))
        wrt.WriteAttributeString("indc", ns_uri, XmlConvert.ToString(m_indc))
        ' XmlConvert formats doubles with the invariant culture, so saved values read back the
        ' same whatever the regional settings of the machine.
        wrt.WriteAttributeString("coec_prove", ns_uri, XmlConvert.ToString(m_coec_prove))
        wrt.WriteAttributeString("coec_palo", ns_uri, XmlConvert.ToString(m_coec_palo))

        ' Scrittura nodi array
        Dim i As Integer
        ' Writes one array element per row of m_cq_plc. ConvertiDaXml reads back nc+nd rows,
        ' so the two agree only while the row count equals nc+nd, as set by the constructor
        ' and Imposta.
        For i = 0 To m_cq_plc.Length - 1
            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_cq_plc(i))
        Next i
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_c_trc)

        ' Chiusura dell'ultimo elemento aperto (se valido)
        wrt.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Legge l'oggetto da un nodo XML
    ''' </summary>
    ''' <param name="rdr">Oggetto XmlReader da cui leggere</param>
    ''' <param name="ns_uri">Namespace da utilizzare (stringa vuota se namespace di default)</param>
    ''' <remarks></remarks>
    Public Sub ConvertiDaXml(rdr As XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

        ' Verifica se posizionato su nodo corretto
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoDatiPaloResistenzaTr" Then
            Throw New ErrXmlConvNomeElementoException("GeoDatiPaloResistenzaTr", rdr.LocalName)
        End If

        ' Verifica se esiste l'attributo versione
        '  (in questa prima implementazione non fa nulla, serve in caso di compatibilita verso il passato)
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("GeoDatiPaloResistenzaTr", "versione")
        ElseIf rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("GeoDatiPaloResistenzaTr", rdr.Value)
        End If

        ' Lettura dei rimanenti attributi
        Do While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "nc"
                    m_nc = XmlConvert.ToInt32(rdr.Value)
                Case "nd"
                    m_nd = XmlConvert.ToInt32(rdr.Value)
                Case "nq"
                    m_nq = XmlConvert.ToInt32(rdr.Value)
                Case "iqc0"
                    m_iqc0 = XmlConvert.ToInt32(rdr.Value)
                Case "met"
                    m_met = DirectCast(XmlConvert.ToInt32(rdr.Value), MCalPaloTr)
                Case "indc"
                    m_indc = XmlConvert.ToInt32(rdr.Value)
                Case "coec_prove"
                    m_coec_prove = XmlConvert.ToDouble(rdr.Value)
                Case "coec_palo"
                    m_coec_palo = XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop

        ' Posizionamento nodo corrente al livello del nodo elemento
        rdr.MoveToElement()
        ' The depth is taken after MoveToElement because attribute nodes report one level
        ' deeper. Every later node is compared against the element's own depth, so reaching
        ' that depth again means its closing tag has been reached.
        Dim elem_depth As Integer = rdr.Depth

        ' Verifica se elemento vuoto
        rdr.Read()
        ' An empty element ends the read after the attributes. The resistance arrays keep
        ' whatever they held before, even if nc, nd or nq have just changed.
        If rdr.Depth <= elem_depth Then Return

        ' Lettura matrice
        ReDim m_cq_plc(m_nc + m_nd - 1)
        Dim i As Integer
        For i = 0 To m_nc + m_nd - 1
            ' Whitespace, comments and other non-element nodes between arrays are skipped. If
            ' the closing tag comes before all nc+nd rows are found, the method returns, the
            ' rows not yet read stay Nothing, and XmlEsciDaElemento is not called on that
            ' path.
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= elem_depth Then Return
            Loop
            m_cq_plc(i) = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
        Next i

        ' Lettura nodo di vettore
        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= elem_depth Then Return
        Loop
        m_c_trc = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)

        ' Posizionamento del reader sul nodo di chiusura dell'elemento
        '  (in questo modo in caso di gestione con namespace di default rileva correttamente la chiusura)
        XmlConv.XmlEsciDaElemento(rdr, elem_depth)

    End Sub

    ''' <summary>
    ''' Restituisce il nome dell'elemento radice XML utilizzato per serializzare l'oggetto
    ''' </summary>
    ''' <param name="ns_prefix">Eventuale prefisso associato al namespace di utilizzo</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function NomeElementoXml(ns_prefix As String) As String
        ' With a prefix the name becomes prefix:GeoDatiPaloResistenzaTr. An empty or Nothing
        ' prefix gives the bare name. ConvertiDaXml checks only the local name, so either form
        ' reads back.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoDatiPaloResistenzaTr"
        Else
            Return ns_prefix & ":GeoDatiPaloResistenzaTr"
        End If
    End Function

#End Region

End Class

''' <summary>
''' Risultati del calcolo della resistenza di un palo con metodi semi-empirici
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public NotInheritable Class GeoDatiPaloResistenzaRa
    Implements ICloneable, IXmlConvertibile

    ' Memorizzazione
    Private m_nc As Integer                 ' numero di strati coesivi
    Private m_nd As Integer                 ' numero di strati dissipativi
    Private m_met As MCalPaloRa             ' metodo di calcolo della resistenza
    Private m_c_rat() As Double             ' resistenze di attrito ad ogni strato significativo
    Private m_c_sdt() As Double             ' (pick-up) resistenze primo sollevamento ad ogni indice0 significativo
    Private m_indt As Integer               ' indice dataset significativo
    Private m_coet_prove As Double          ' Coefficiente di sicurezza parziale dalle prove
    Private m_coet_anco As Double           ' Coefficiente di sicurezza parziale per meno ancoraggi

    ''' <summary>
    ''' Costruttore senza parametri
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Empty arrays rather than Nothing let Equals, the copy constructor and ConvertiInXml
        ' use Length without null checks.
        m_c_rat = New Double(-1) {}
        m_c_sdt = New Double(-1) {}
        m_met = MCalPaloRa.Disattiva
        m_nc = 0
        m_nd = 0
        m_indt = -1
        m_coet_prove = 1
        m_coet_anco = 1
    End Sub

    ''' <summary>
    ''' Costruttore
    ''' </summary>
    ''' <param name="met"></param>
    ''' <param name="ncu"></param>
    ''' <param name="ncd"></param>
    ''' <remarks></remarks>
    Public Sub New(met As MCalPaloRa, ncu As Integer, ncd As Integer)
        m_c_rat = New Double(-1) {}
        m_c_sdt = New Double(-1) {}
        m_met = met
        m_nc = ncu
        m_nd = ncd
        ' Both arrays hold one value per layer, with cohesive and dissipative layers counted
        ' together.
        ReDim m_c_rat(m_nc + m_nd - 1)
        ReDim m_c_sdt(m_nc + m_nd - 1)
        If ncu + ncd > 0 Then
            m_indt = 0
        Else
            m_indt = -1
        End If
        m_coet_prove = 1
        m_coet_anco = 1
    End Sub

    ''' <summary>
    ''' Costruttore di copia
    ''' </summary>
    ''' <param name="d"></param>
    ''' <remarks></remarks>
    Public Sub New(d As GeoDatiPaloResistenzaRa)
        m_c_rat = New Double(-1) {}
        m_c_sdt = New Double(-1) {}
        m_met = d.m_met
        m_nc = d.m_nc
        m_nd = d.m_nd
        ' Values are copied one by one, so the copy shares no array with the source.
        ReDim m_c_rat(d.m_c_rat.Length - 1)
        Dim i As Integer
        For i = 0 To m_c_rat.Length - 1
            m_c_rat(i) = d.m_c_rat(i)
        Next i
        ReDim m_c_sdt(d.m_c_sdt.Length - 1)
        For i = 0 To m_c_sdt.Length - 1
            m_c_sdt(i) = d.m_c_sdt(i)
        Next i
        m_indt = d.m_indt
        m_coet_prove = d.m_coet_prove
        m_coet_anco = d.m_coet_anco
    End Sub

    ''' <summary>
    ''' Metodo utilizzato nel calcolo
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Metodo() As MCalPaloRa
        Get
            Return m_met
        End Get
        Set(value As MCalPaloRa)
            m_met = value
        End Set
    End Property

    ''' <summary>
    ''' Numero di strati coesivi definiti dall'indagine
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CuNumero() As Integer
        Get
            Return m_nc
        End Get
    End Property

    ''' <summary>
    ''' Numero di strati dissipativi definiti dall'indagine
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CdNumero() As Integer
        Get
            Return m_nd
        End Get
    End Property

    ''' <summary>
    ''' Indice dello strato utilizzato nella verifica
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IndiceCuT() As Integer
        Get
            Return m_indt
        End Get
        Set(value As Integer)
            m_indt = value
        End Set
    End Property

    ''' <summary>
    ''' Coefficiente di sicurezza parziale per prove Cu
    ''' legato alla numerosita delle prove
    ''' Insito nei parametri geotecnici, per cui non ridondante con
    ''' CoeffCuTAncoraggio
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CoeffCuTProve() As Double
        Get
            Return m_coet_prove
        End Get
        Set(value As Double)
            m_coet_prove = value
        End Set
    End Property

    ''' <summary>
    ''' Coefficiente di sicurezza parziale che esprime il grado 
    ''' minimo di ancoraggio richiesto
    ''' Puo essere unico o legato al tipo di palo
    ''' Può essere maggiore di 1 quando si affidi solo parzialmente
    ''' il ruolo di ancoraggio ma si utilizzi l'attrito laterale
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CoeffCuTAncoraggio() As Double
        Get
            Return m_coet_anco
        End Get
        Set(value As Double)
            m_coet_anco = value
        End Set
    End Property

    ''' <summary>
    ''' Coefficiente di sicurezza parziale da applicare su Cu totale
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CoeffCuT() As Double
        Get
            ' Product of the test and anchorage factors. Example: 1.25 and 1.2 give 1.5.
            Return m_coet_prove * m_coet_anco
        End Get
    End Property

    ''' <summary>
    ''' Indicizzatore predefinito: la resistenza Rat(icu), come la leggono i metodi di calcolo.
    ''' </summary>
    Default Public Property Valore(ByVal icu As Integer) As Double
        Get
            Return m_c_rat(icu)
        End Get
        Set(ByVal value As Double)
            m_c_rat(icu) = value
        End Set
    End Property
    ''' <summary>
    ''' Attrito laterale con metodi semi-empirici
    ''' </summary>
    ''' <param name="icu"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Rat(icu As Integer) As Double
        Get
            Return m_c_rat(icu)
        End Get
        Set(value As Double)
            m_c_rat(icu) = value
        End Set
    End Property

    ''' <summary>
    ''' Attrito laterale Rat su indice strato coesivo significativo
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Rat() As Double
        Get
            ' Requires m_indt to be a valid layer index. It is -1 after the parameterless
            ' constructor and after Svuota.
            Return m_c_rat(m_indt)
        End Get
    End Property

    ''' <summary>
    ''' Resistenza al primo sollevamento per uno strato specifico
    ''' Ra e Sd equivalenti
    ''' </summary>
    ''' <param name="icu"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SDt(icu As Integer) As Double
        Get
            Return m_c_sdt(icu)
        End Get
        Set(value As Double)
            m_c_sdt(icu) = value
        End Set
    End Property

    ''' <summary>
    ''' Resistenza al primo sollevamento per lo strato coesivo significativo
    ''' Ra e Sd equivalenti
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SDt() As Double
        Get
            ' Same precondition on m_indt as Rat().
            Return m_c_sdt(m_indt)
        End Get
    End Property

    ''' <summary>
    ''' Sets the layer counts and resizes each array only when its length differs from ncu +
    ''' ncd. Arrays already of the right size keep their values. Also resets the significant
    ''' layer to 0 and both coefficients to 1.
    ''' </summary>
    Public Sub Imposta(ncu As Integer, ncd As Integer)
        m_nc = ncu
        m_nd = ncd
        If m_c_rat.Length <> m_nc + m_nd Then
            ReDim m_c_rat(m_nc + m_nd - 1)
        End If
        If m_c_sdt.Length <> m_nc + m_nd Then
            ReDim m_c_sdt(m_nc + m_nd - 1)
        End If
        If m_nc + m_nd > 0 Then
            m_indt = 0
        Else
            m_indt = -1
        End If
        m_coet_prove = 1
        m_coet_anco = 1
    End Sub

    ''' <summary>
    ''' Azzera le resistenze presenti
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub AzzeraPortate()
        Dim i As Integer
        For i = 0 To m_c_rat.Length - 1
            m_c_rat(i) = 0
        Next i
        For i = 0 To m_c_sdt.Length - 1
            m_c_sdt(i) = 0
        Next i
    End Sub

    ''' <summary>
    ''' Determina in valore minimo e massimo dell'attrito laterale nei dataset significativi
    ''' </summary>
    ''' <param name="rat_min">Valore minimo dell'attrito laterale</param>
    ''' <param name="rat_max">Valore masssimo dell'attrito laterale</param>
    ''' <remarks></remarks>
    Public Sub MinMaxRat(ByRef rat_min As Double, ByRef rat_max As Double)
        Dim icu_rat_min, icu_rat_max As Integer
        MinMaxRat(rat_min, rat_max, icu_rat_min, icu_rat_max)
    End Sub

    ''' <summary>
    ''' Determina in valore minimo e massimo dell'attrito laterale nei dataset significativi
    ''' </summary>
    ''' <param name="rat_min">Valore minimo dell'attrito laterale</param>
    ''' <param name="rat_max">Valore masssimo dell'attrito laterale</param>
    ''' <param name="icu_rat_min">Indice dataset significativo in cui si trova rat_min</param>
    ''' <param name="icu_rat_max">Indice dataset significativo in cui si trova rat_max</param>
    ''' <remarks></remarks>
    Public Sub MinMaxRat(ByRef rat_min As Double, ByRef rat_max As Double, _
                         ByRef icu_rat_min As Integer, ByRef icu_rat_max As Integer)
        rat_min = 0
        rat_max = 0
        icu_rat_min = -1
        icu_rat_max = -1
        ' With no layers the results stay 0 and the indices -1.
        If m_nc + m_nd <= 0 Then Return
        ' Seeded from layer 0 with strict comparisons, so on ties the lowest layer index is
        ' kept.
        rat_min = m_c_rat(0)
        rat_max = m_c_rat(0)
        icu_rat_min = 0
        icu_rat_max = 0
        Dim iuc As Integer
        ' Loops over nc + nd entries, so m_c_rat must hold at least that many values.
        For iuc = 0 To m_nc + m_nd - 1
            If rat_min > m_c_rat(iuc) Then
                rat_min = m_c_rat(iuc)
                icu_rat_min = iuc
            End If
            If rat_max < m_c_rat(iuc) Then
                rat_max = m_c_rat(iuc)
                icu_rat_max = iuc
            End If
        Next iuc
    End Sub

    ''' <summary>
    ''' Svuota resistenze presenti nell'oggetto
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub Svuota()
        ' Drops both arrays and resets counts, method, significant layer and coefficients;
        ' AzzeraPortate instead only zeroes the values.
        m_nc = 0
        m_nd = 0
        m_met = MCalPaloRa.Disattiva
        m_c_rat = New Double(-1) {}
        m_c_sdt = New Double(-1) {}
        m_indt = -1
        m_coet_prove = 1
        m_coet_anco = 1
    End Sub

#Region " ICloneable, Equals "

    ''' <summary>
    ''' Confronta due oggetti GeoDatiPaloResistenzaRa
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If TypeOf obj Is GeoDatiPaloResistenzaRa Then
            Dim d = DirectCast(obj, GeoDatiPaloResistenzaRa)
            If m_met <> d.m_met Then Return False
            If m_nc <> d.m_nc Then Return False
            If m_nd <> d.m_nd Then Return False
            ' Equality requires equal lengths, equal values, the same significant layer and
            ' the same coefficients.
            If m_c_rat.Length <> d.m_c_rat.Length Then Return False
            For i = 0 To m_c_rat.Length - 1
                If m_c_rat(i) <> d.m_c_rat(i) Then Return False
            Next i
            If m_c_sdt.Length <> d.m_c_sdt.Length Then Return False
            For i = 0 To m_c_sdt.Length - 1
                If m_c_sdt(i) <> d.m_c_sdt(i) Then Return False
            Next i
            If m_indt <> d.m_indt Then Return False
            If m_coet_prove <> d.m_coet_prove Then Return False
            If m_coet_anco <> d.m_coet_anco Then Return False
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Clona l'oggetto
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    ''' <summary>
    ''' Clona l'oggetto
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Clone() As GeoDatiPaloResistenzaRa
        Return New GeoDatiPaloResistenzaRa(Me)
    End Function

#End Region

#Region " IXmlConvertibile "

    ''' <summary>
    ''' Scrive l'oggetto in un nodo XML
    ''' </summary>
    ''' <param name="wrt">Oggetto XmlWriter su cui scrivere</param>
    ''' <param name="ns_uri">Namespace da utilizzare (stringa vuota se namespace di default)</param>
    ''' <remarks></remarks>
    Public Sub ConvertiInXml(wrt As XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

        ' Scrittura dell'elemento iniziale
        wrt.WriteStartElement("GeoDatiPaloResistenzaRa", ns_uri)

        ' Scrittura degli attributi
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("nc", ns_uri, XmlConvert.ToString(m_nc))
        wrt.WriteAttributeString("nd", ns_uri, XmlConvert.ToString(m_nd))
        ' Stored as an integer; on reading, any integer is accepted as an MCalPaloRa value.
        wrt.WriteAttributeString("met", ns_uri, XmlConvert.ToString(CInt(m_met)))
        wrt.WriteAttributeString("indt", ns_uri, XmlConvert.ToString(m_indt))
        wrt.WriteAttributeString("coet_prove", ns_uri, XmlConvert.ToString(m_coet_prove))
        wrt.WriteAttributeString("coet_anco", ns_uri, XmlConvert.ToString(m_coet_anco))

        ' Scrittura nodi array
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_c_rat)
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_c_sdt)

        ' Chiusura dell'ultimo elemento aperto (se valido)
        wrt.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Legge l'oggetto da un nodo XML
    ''' </summary>
    ''' <param name="rdr">Oggetto XmlReader da cui leggere</param>
    ''' <param name="ns_uri">Namespace da utilizzare (stringa vuota se namespace di default)</param>
    ''' <remarks></remarks>
    Public Sub ConvertiDaXml(rdr As XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

        ' Verifica se posizionato su nodo corretto
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoDatiPaloResistenzaRa" Then
            Throw New ErrXmlConvNomeElementoException("GeoDatiPaloResistenzaRa", rdr.LocalName)
        End If

        ' Verifica se esiste l'attributo versione
        '  (in questa prima implementazione non fa nulla, serve in caso di compatibilita verso il passato)
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("GeoDatiPaloResistenzaRa", "versione")
        ElseIf rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("GeoDatiPaloResistenzaRa", rdr.Value)
        End If

        ' Lettura dei rimanenti attributi
        Do While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "nc"
                    m_nc = XmlConvert.ToInt32(rdr.Value)
                Case "nd"
                    m_nd = XmlConvert.ToInt32(rdr.Value)
                Case "met"
                    m_met = DirectCast(XmlConvert.ToInt32(rdr.Value), MCalPaloRa)
                Case "indt"
                    m_indt = XmlConvert.ToInt32(rdr.Value)
                Case "coet_prove"
                    m_coet_prove = XmlConvert.ToDouble(rdr.Value)
                Case "coet_anco"
                    m_coet_anco = XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop

        ' Posizionamento nodo corrente al livello del nodo elemento
        rdr.MoveToElement()
        Dim elem_depth As Integer = rdr.Depth

        ' Verifica se elemento vuoto
        rdr.Read()
        ' An empty element ends the read after the attributes, and both arrays keep their
        ' previous contents.
        If rdr.Depth <= elem_depth Then Return

        ' Lettura nodi di vettori
        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= elem_depth Then Return
        Loop
        ' Friction values come first and pick-up values second, matching the order
        ' ConvertiInXml writes. Changing the order on one side only swaps the two results on
        ' load.
        m_c_rat = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)

        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= elem_depth Then Return
        Loop
        m_c_sdt = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)

        ' Posizionamento del reader sul nodo di chiusura dell'elemento
        '  (in questo modo in caso di gestione con namespace di default rileva correttamente la chiusura)
        XmlConv.XmlEsciDaElemento(rdr, elem_depth)

    End Sub

    ''' <summary>
    ''' Restituisce il nome dell'elemento radice XML utilizzato per serializzare l'oggetto
    ''' </summary>
    ''' <param name="ns_prefix">Eventuale prefisso associato al namespace di utilizzo</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function NomeElementoXml(ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoDatiPaloResistenzaRa"
        Else
            Return ns_prefix & ":GeoDatiPaloResistenzaRa"
        End If
    End Function

#End Region

End Class
