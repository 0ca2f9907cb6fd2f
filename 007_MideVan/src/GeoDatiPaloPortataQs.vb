' Stores the lateral capacity of a foundation pile for each soil thickness and depth step, in a
' compressed (c) and a tensioned (t) set. Two jagged arrays hold one row of nq values per
' thickness, and four flat arrays hold one value per thickness. The constructors, Imposta,
' AzzeraPortate and Svuota size, zero or empty these arrays. The accessors read them by depth
' offset, by absolute depth index (offset + iqc0), or through the selected thicknesses
' m_indc/m_indt. MinMaxFs scans the rows for extremes, and Equals, Clone and the XML pair compare,
' copy and round-trip the whole state.
Option Explicit On
Option Strict On

Imports System.Xml

''' <summary>
''' Dati relativi al palo di fondazione con portata laterale.
''' Contiene informazioni relative alla portata laterale, datta dal palo all’interno
''' dei vari strati nel terreno
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoDatiPaloPortataQs
    Implements IXmlConvertibile, ICloneable

#Region " Variabili "

    ''' <summary>
    ''' Count of compressed thicknesses; with m_nd it sets the outer length nc+nd of every
    ''' per-thickness array.
    ''' </summary>
    Private m_nc As Integer
    Private m_nd As Integer
    ''' <summary>
    ''' Number of depth steps, the length each row of m_cq_fsc/m_cq_fst is given. MinMaxFs loops to
    ''' this count, not to the row length.
    ''' </summary>
    Private m_nq As Integer

    ''' <summary>
    ''' Absolute depth index of the first stored step. The Qc* accessors subtract it to get the row
    ''' offset: with iqc0 = 5 and nq = 10, the absolute indices 5..14 map to offsets 0..9.
    ''' </summary>
    Private m_iqc0 As Integer

    ''' <summary>
    ''' Calculation method, set to Disattiva by the parameterless constructor and by Svuota; Imposta
    ''' leaves it unchanged.
    ''' </summary>
    Private m_met As Geo.MCalPaloQs

    ' Dati sulle portata laterali
    Private m_cq_fsc()() As Double
    ''' <summary>
    ''' Tensioned counterpart of m_cq_fsc, with the same [thickness][depth offset] layout.
    ''' </summary>
    Private m_cq_fst()() As Double

    ''' <summary>
    ''' One compressed value per thickness, read by Qsc(icu) or, for thickness m_indc, by Qsc().
    ''' </summary>
    Private m_c_qsc() As Double
    ''' <summary>
    ''' One tensioned value per thickness, read by Qst(icu) or, for thickness m_indt, by Qst().
    ''' </summary>
    Private m_c_qst() As Double

    ' Dati sulle i spostamenti medi del terreno
    Private m_c_sdc() As Double
    ''' <summary>
    ''' Tensioned counterpart of m_c_sdc, also one value per thickness.
    ''' </summary>
    Private m_c_sdt() As Double

    ''' <summary>
    ''' Thickness used by the parameterless compressed accessors; -1 when there are no thicknesses,
    ''' in which case those accessors throw IndexOutOfRangeException.
    ''' </summary>
    Private m_indc As Integer
    ''' <summary>
    ''' Thickness used by the parameterless tensioned accessors, with the same -1 convention as
    ''' m_indc.
    ''' </summary>
    Private m_indt As Integer

    ''' <summary>
    ''' The prove and palo factors combine by multiplication in CoeffCuC/CoeffCuT. Every reset sets
    ''' them to 1.0, so the default product is 1.
    ''' </summary>
    Private m_coec_prove As Double
    Private m_coec_palo As Double
    Private m_coet_prove As Double
    Private m_coet_palo As Double

#End Region

#Region " Inizializzazione e Dispose "

    ''' <summary>
    ''' Empty arrays rather than Nothing, so Length checks in Imposta, Equals, MinMaxFs and the copy
    ''' constructor work before any sizing.
    ''' </summary>
    Public Sub New()
        ReDim m_cq_fsc(-1)
        ReDim m_cq_fst(-1)
        ReDim m_c_qsc(-1)
        ReDim m_c_qst(-1)
        ReDim m_c_sdc(-1)
        ReDim m_c_sdt(-1)
        m_met = Geo.MCalPaloQs.Disattiva
        m_nc = 0
        m_nd = 0
        m_nq = 0
        m_iqc0 = 0
        m_indc = -1 : m_indt = -1
        m_coec_prove = 1.0 : m_coec_palo = 1.0 : m_coet_prove = 1.0 : m_coet_palo = 1.0
    End Sub

    ''' <summary>
    ''' Sizes every array for ncu+ncd thicknesses and nqc depth steps, all values 0.0. For example,
    ''' ncu = 2, ncd = 1 and nqc = 4 give three rows of four values and flat arrays of length 3.
    ''' </summary>
    Public Sub New(ByVal met As Geo.MCalPaloQs, ByVal ncu As Integer, ByVal ncd As Integer, ByVal iqc0 As Integer, ByVal nqc As Integer)
        ReDim m_cq_fsc(-1)
        ReDim m_cq_fst(-1)
        ReDim m_c_qsc(-1)
        ReDim m_c_qst(-1)
        ReDim m_c_sdc(-1)
        ReDim m_c_sdt(-1)

        m_met = met
        m_nc = ncu
        m_nd = ncd
        m_nq = nqc
        m_iqc0 = iqc0

        ' ReDim without Preserve replaces the empty arrays set above; each row then gets its own
        ' inner array so no two thicknesses share storage.
        ReDim m_cq_fsc(m_nc + m_nd - 1)
        ReDim m_cq_fst(m_nc + m_nd - 1)
        For i As Integer = 0 To m_nc + m_nd - 1
            ReDim m_cq_fsc(i)(nqc - 1)
            ReDim m_cq_fst(i)(nqc - 1)
        Next i

        ReDim m_c_qsc(m_nc + m_nd - 1)
        ReDim m_c_qst(m_nc + m_nd - 1)

        ReDim m_c_sdc(m_nc + m_nd - 1)
        ReDim m_c_sdt(m_nc + m_nd - 1)

        ' Selection indices point to the first thickness when any exists; the shortcut accessors
        ' need a valid index.
        If m_nc + m_nd > 0 Then
            m_indc = 0 : m_indt = 0
        Else
            m_indc = -1 : m_indt = -1
        End If

        m_coec_prove = 1.0 : m_coec_palo = 1.0 : m_coet_prove = 1.0 : m_coet_palo = 1.0
    End Sub

    ''' <summary>
    ''' Deep copy: every row and flat array is rebuilt and filled element by element, so the new
    ''' object shares no array with d. Sizes come from d's array lengths, not from its nc, nd and
    ''' nq.
    ''' </summary>
    Public Sub New(ByVal d As GeoDatiPaloPortataQs)
        ReDim m_cq_fsc(-1)
        ReDim m_cq_fst(-1)
        ReDim m_c_qsc(-1)
        ReDim m_c_qst(-1)
        ReDim m_c_sdc(-1)
        ReDim m_c_sdt(-1)

        m_met = d.m_met
        m_nc = d.m_nc
        m_nd = d.m_nd
        m_nq = d.m_nq
        m_iqc0 = d.m_iqc0

        ReDim m_cq_fsc(d.m_cq_fsc.Length - 1)
        For i1 As Integer = 0 To m_cq_fsc.Length - 1
            ReDim m_cq_fsc(i1)(d.m_cq_fsc(i1).Length - 1)
            For i2 As Integer = 0 To m_cq_fsc(i1).Length - 1
                m_cq_fsc(i1)(i2) = d.m_cq_fsc(i1)(i2)
            Next i2
        Next i1

        ReDim m_cq_fst(d.m_cq_fst.Length - 1)
        For i1 As Integer = 0 To m_cq_fst.Length - 1
            ReDim m_cq_fst(i1)(d.m_cq_fst(i1).Length - 1)
            For i2 As Integer = 0 To m_cq_fst(i1).Length - 1
                m_cq_fst(i1)(i2) = d.m_cq_fst(i1)(i2)
            Next i2
        Next i1

        ReDim m_c_qsc(d.m_c_qsc.Length - 1)
        For i As Integer = 0 To m_c_qsc.Length - 1
            m_c_qsc(i) = d.m_c_qsc(i)
        Next i

        ReDim m_c_qst(d.m_c_qst.Length - 1)
        For i As Integer = 0 To m_c_qst.Length - 1
            m_c_qst(i) = d.m_c_qst(i)
        Next i

        ReDim m_c_sdc(d.m_c_sdc.Length - 1)
        For i As Integer = 0 To m_c_sdc.Length - 1
            m_c_sdc(i) = d.m_c_sdc(i)
        Next i

        ReDim m_c_sdt(d.m_c_sdt.Length - 1)
        For i As Integer = 0 To m_c_sdt.Length - 1
            m_c_sdt(i) = d.m_c_sdt(i)
        Next i

        m_indc = d.m_indc
        m_indt = d.m_indt

        ' Selection indices and coefficient factors are copied as they are, not reset as in the
        ' sizing constructor.
        m_coec_prove = d.m_coec_prove : m_coec_palo = d.m_coec_palo : m_coet_prove = d.m_coet_prove : m_coet_palo = d.m_coet_palo
    End Sub

#End Region

#Region " Proprieta' "

    ''' <summary>
    ''' Metodo di calcolo utilizzato
    ''' </summary>
    Public Property Metodo() As Geo.MCalPaloQs
        Get
            Return m_met
        End Get
        Set(ByVal value As Geo.MCalPaloQs)
            m_met = value
        End Set
    End Property

    ''' <summary>
    ''' Numero di spessori del terreno in compressione
    ''' </summary>
    Public ReadOnly Property CuNumero() As Integer
        Get
            Return m_nc
        End Get
    End Property

    ''' <summary>
    ''' Numero di spessori del terreno in distensione
    ''' </summary>
    Public ReadOnly Property CdNumero() As Integer
        Get
            Return m_nd
        End Get
    End Property

    ''' <summary>
    ''' Numero di passi in profondita' per il palo
    ''' </summary>
    Public ReadOnly Property QcNumero() As Integer
        Get
            Return m_nq
        End Get
    End Property

    ''' <summary>
    ''' Indice in profondita' del primo punto in cui sono valutati i dati relativi al carico di punta
    ''' </summary>
    Public ReadOnly Property QcIndice0() As Integer
        Get
            Return m_iqc0
        End Get
    End Property

    ''' <summary>
    ''' Indice in profondita'  dell'ultimo punto in cui sono valutati i dati relativi al carico di punta
    ''' </summary>
    Public ReadOnly Property QcIndice1() As Integer
        Get
            ' Last absolute depth index; with nq = 0 it is iqc0 - 1, so the range iqc0..QcIndice1
            ' is empty.
            Return m_iqc0 + m_nq - 1
        End Get
    End Property

    ''' <summary>
    ''' Indice dello spessore compresso in cui e' localizzato
    ''' il valore massimo della portata laterale 
    ''' </summary>
    Public Property IndiceCuC() As Integer
        Get
            Return m_indc
        End Get
        Set(ByVal value As Integer)
            m_indc = value
        End Set
    End Property

    ''' <summary>
    ''' Indice dello spessore teso in cui e' localizzato
    ''' il valore massimo della portata laterale 
    ''' </summary>
    Public Property IndiceCuT() As Integer
        Get
            Return m_indt
        End Get
        Set(ByVal value As Integer)
            m_indt = value
        End Set
    End Property

    ''' <summary>
    ''' Compressed factor applied together with CoeffCuCPalo; only their product is exposed as a
    ''' combined value.
    ''' </summary>
    Public Property CoeffCuCProve() As Double
        Get
            Return m_coec_prove
        End Get
        Set(ByVal value As Double)
            m_coec_prove = value
        End Set
    End Property

    Public Property CoeffCuCPalo() As Double
        Get
            Return m_coec_palo
        End Get
        Set(ByVal value As Double)
            m_coec_palo = value
        End Set
    End Property

    ''' <summary>
    ''' Product of the two compressed factors: 0.9 and 0.8 give 0.72.
    ''' </summary>
    Public ReadOnly Property CoeffCuC As Double
        Get
            Return m_coec_prove * m_coec_palo
        End Get
    End Property

    ''' <summary>
    ''' Tensioned factor applied together with CoeffCuTPalo, as for the compressed pair.
    ''' </summary>
    Public Property CoeffCuTProve() As Double
        Get
            Return m_coet_prove
        End Get
        Set(ByVal value As Double)
            m_coet_prove = value
        End Set
    End Property

    Public Property CoeffCuTPalo() As Double
        Get
            Return m_coet_palo
        End Get
        Set(ByVal value As Double)
            m_coet_palo = value
        End Set
    End Property

    ''' <summary>
    ''' Product of the two tensioned factors, 1.0 after any reset.
    ''' </summary>
    Public ReadOnly Property CoeffCuT As Double
        Get
            Return m_coet_prove * m_coet_palo
        End Get
    End Property

    ''' <summary>
    ''' Valore della portata laterale compressa nel punto
    ''' indicato dagli indici (icu,iqc)
    ''' </summary>
    Default Public Property Fsc(ByVal icu As Integer, ByVal iqc As Integer) As Double
        Get
            ' iqc here is the row offset 0..nq-1, not the absolute depth index; use QcFsc for
            ' absolute indices.
            Return m_cq_fsc(icu)(iqc)
        End Get
        Set(ByVal value As Double)
            m_cq_fsc(icu)(iqc) = value
        End Set
    End Property

    ''' <summary>
    ''' Valore della portata laterale tesa nel punto
    ''' indicato dagli indici (icu,iqc)
    ''' </summary>
    Public Property Fst(ByVal icu As Integer, ByVal iqc As Integer) As Double
        Get
            ' Same offset convention as Fsc(icu, iqc), on the tensioned rows.
            Return m_cq_fst(icu)(iqc)
        End Get
        Set(ByVal value As Double)
            m_cq_fst(icu)(iqc) = value
        End Set
    End Property

    ''' <summary>
    ''' Valore della portata laterale compressa nel punto
    ''' indicato dagli indici (icu,iqc)
    ''' </summary>
    ''' <param name="iqc">Indice iquc in profondita'</param>
    Public Property QcFsc(ByVal icu As Integer, ByVal iqc As Integer) As Double
        Get
            ' Absolute index translated to an offset: with iqc0 = 5, iqc = 7 reads element 2 of
            ' row icu. Indices below iqc0 give a negative offset and throw.
            Return m_cq_fsc(icu)(iqc - m_iqc0)
        End Get
        Set(ByVal value As Double)
            m_cq_fsc(icu)(iqc - m_iqc0) = value
        End Set
    End Property

    ''' <summary>
    ''' Valore della portata laterale tesa nel punto
    ''' indicato dagli indici (icu,iqc)
    ''' </summary>
    ''' <param name="iqc">Indice iquc in profondita'</param>
    Public Property QcFst(ByVal icu As Integer, ByVal iqc As Integer) As Double
        Get
            ' Same translation as QcFsc, on the tensioned rows.
            Return m_cq_fst(icu)(iqc - m_iqc0)
        End Get
        Set(ByVal value As Double)
            m_cq_fst(icu)(iqc - m_iqc0) = value
        End Set
    End Property

    ''' <summary>
    ''' Valore massimo della portata laterale compressa in corrispondenza
    ''' dell'indice spessore CuIndT()
    ''' </summary>
    Public Property Qsc(ByVal icu As Integer) As Double
        Get
            ' Direct read/write by thickness index; no selection index is involved.
            Return m_c_qsc(icu)
        End Get
        Set(ByVal value As Double)
            m_c_qsc(icu) = value
        End Set
    End Property

    ''' <summary>
    ''' Valore massimo della portata laterale tesa in corrispondenza
    ''' dell'indice spessore CuIndT()
    ''' </summary>
    Public Property Qst(ByVal icu As Integer) As Double
        Get
            Return m_c_qst(icu)
        End Get
        Set(ByVal value As Double)
            m_c_qst(icu) = value
        End Set
    End Property

    ''' <summary>
    ''' Compressed per-thickness value from m_c_sdc, addressed like Qsc(icu).
    ''' </summary>
    Public Property SDc(ByVal icu As Integer) As Double
        Get
            Return m_c_sdc(icu)
        End Get
        Set(ByVal value As Double)
            m_c_sdc(icu) = value
        End Set
    End Property

    ''' <summary>
    ''' Tensioned per-thickness value from m_c_sdt, addressed like Qst(icu).
    ''' </summary>
    Public Property SDt(ByVal icu As Integer) As Double
        Get
            Return m_c_sdt(icu)
        End Get
        Set(ByVal value As Double)
            m_c_sdt(icu) = value
        End Set
    End Property

    ' Per alcune proprieta' sono previsto degli accessi semplificati

    ''' <summary>
    ''' Valore della portata laterale compressa nel punto
    ''' indicato dall'indice iq e sullo spessore compresso CuIndC()
    ''' </summary>
    Default Public ReadOnly Property Fsc(ByVal iqc As Integer) As Double
        Get
            ' Default overload with one argument: row m_indc at offset iqc, so IndiceCuC must be
            ' set to a valid thickness first.
            Return m_cq_fsc(m_indc)(iqc)
        End Get
    End Property

    ''' <summary>
    ''' Valore della portata laterale tesa nel punto
    ''' indicato dall'indice iq e sullo spessore teso CuIndT()
    ''' </summary>
    Public ReadOnly Property Fst(ByVal iqc As Integer) As Double
        Get
            ' Row m_indt at offset iqc.
            Return m_cq_fst(m_indt)(iqc)
        End Get
    End Property

    ''' <summary>
    ''' Valore della portata laterale compressa nel punto
    ''' indicato dall'indice iq e sullo spessore CuIndC()
    ''' </summary>
    ''' <param name="iqc">Indice iquc in profondita'</param>
    Public ReadOnly Property QcFsc(ByVal iqc As Integer) As Double
        Get
            ' Combines both shortcuts: row m_indc and absolute index minus iqc0.
            Return m_cq_fsc(m_indc)(iqc - m_iqc0)
        End Get
    End Property

    ''' <summary>
    ''' Valore della portata laterale tesa nel punto
    ''' indicato dall'indice iq e sullo spessore CuIndT()
    ''' </summary>
    ''' <param name="iqc">Indice iquc in profondita'</param>
    Public ReadOnly Property QcFst(ByVal iqc As Integer) As Double
        Get
            ' Row m_indt and absolute index minus iqc0.
            Return m_cq_fst(m_indt)(iqc - m_iqc0)
        End Get
    End Property

    ''' <summary>
    ''' Valore massimo della portata laterale compressa
    ''' </summary>
    Public ReadOnly Property Qsc() As Double
        Get
            ' Value for the thickness selected by IndiceCuC.
            Return m_c_qsc(m_indc)
        End Get
    End Property

    ''' <summary>
    ''' Valore massimo della portata laterale tesa
    ''' </summary>
    Public ReadOnly Property Qst() As Double
        Get
            ' Value for the thickness selected by IndiceCuT.
            Return m_c_qst(m_indt)
        End Get
    End Property

    ''' <summary>
    ''' m_c_sdc value for the thickness selected by IndiceCuC.
    ''' </summary>
    Public ReadOnly Property SDc() As Double
        Get
            Return m_c_sdc(m_indc)
        End Get
    End Property

    ''' <summary>
    ''' m_c_sdt value for the thickness selected by IndiceCuT.
    ''' </summary>
    Public ReadOnly Property SDt() As Double
        Get
            Return m_c_sdt(m_indt)
        End Get
    End Property

#End Region

#Region " Altri metodi "

    ''' <summary>
    ''' Resizes only the arrays whose length differs from the new counts. ReDim without Preserve
    ''' zeroes those it touches, while rows and arrays already of the right size keep their old
    ''' values. The method is left unchanged, but the selections and factors are always reset.
    ''' </summary>
    Public Sub Imposta(ByVal ncu As Integer, ByVal ncd As Integer, ByVal iqc0 As Integer, ByVal nqc As Integer)
        m_nc = ncu
        m_nd = ncd
        m_nq = nqc
        m_iqc0 = iqc0

        ' Outer length must equal nc+nd; after this ReDim every row is Nothing, which the loop
        ' below handles.
        If m_cq_fsc.Length <> m_nc + m_nd Then
            ReDim m_cq_fsc(m_nc + m_nd - 1)
        End If
        For i As Integer = 0 To m_cq_fsc.Length - 1
            ' The Nothing test covers rows freshly created by the ReDim above; OrElse stops
            ' .Length from being read on Nothing.
            If m_cq_fsc(i) Is Nothing OrElse m_cq_fsc(i).Length <> nqc Then
                ReDim m_cq_fsc(i)(nqc - 1)
            End If
        Next i

        If m_cq_fst.Length <> m_nc + m_nd Then
            ReDim m_cq_fst(m_nc + m_nd - 1)
        End If
        For i As Integer = 0 To m_cq_fst.Length - 1
            If m_cq_fst(i) Is Nothing OrElse m_cq_fst(i).Length <> nqc Then
                ReDim m_cq_fst(i)(nqc - 1)
            End If
        Next i

        If m_c_qsc.Length <> m_nc + m_nd Then
            ReDim m_c_qsc(m_nc + m_nd - 1)
        End If

        If m_c_qst.Length <> m_nc + m_nd Then
            ReDim m_c_qst(m_nc + m_nd - 1)
        End If

        If m_c_sdc.Length <> m_nc + m_nd Then
            ReDim m_c_sdc(m_nc + m_nd - 1)
        End If

        If m_c_sdt.Length <> m_nc + m_nd Then
            ReDim m_c_sdt(m_nc + m_nd - 1)
        End If

        ' Selections return to the first thickness, or to -1 when the counts are zero, as in the
        ' sizing constructor.
        If m_nc + m_nd > 0 Then
            m_indc = 0 : m_indt = 0
        Else
            m_indc = -1 : m_indt = -1
        End If
        ' Factors go back to 1.0 even when no array was resized.
        m_coec_prove = 1.0 : m_coec_palo = 1.0 : m_coet_prove = 1.0 : m_coet_palo = 1.0
    End Sub

    ''' <summary>
    ''' Zeroes every stored value but keeps array sizes, counts, method, selections and factors.
    ''' Rows are dereferenced, so each must be non-Nothing.
    ''' </summary>
    Friend Sub AzzeraPortate()
        For icu As Integer = 0 To m_cq_fsc.Length - 1
            For iq As Integer = 0 To m_cq_fsc(icu).Length - 1
                m_cq_fsc(icu)(iq) = 0.0
            Next iq
        Next icu

        For icu As Integer = 0 To m_cq_fst.Length - 1
            For iq As Integer = 0 To m_cq_fst(icu).Length - 1
                m_cq_fst(icu)(iq) = 0.0
            Next iq
        Next icu

        For icu As Integer = 0 To m_c_qsc.Length - 1
            m_c_qsc(icu) = 0.0
        Next icu

        For icu As Integer = 0 To m_c_qst.Length - 1
            m_c_qst(icu) = 0.0
        Next icu

        For icu As Integer = 0 To m_c_sdc.Length - 1
            m_c_sdc(icu) = 0.0
        Next icu

        For icu As Integer = 0 To m_c_sdt.Length - 1
            m_c_sdt(icu) = 0.0
        Next icu
    End Sub

    ''' <summary>
    ''' Estremi della portata laterale in un certo spessore
    ''' </summary>
    Public Sub MinMaxFs(ByVal icu As Integer, ByRef fsc_min As Double, ByRef fsc_max As Double, ByRef fst_min As Double, ByRef fst_max As Double)
        ' Convenience overload that discards the depth positions of the extremes.
        Dim iqcfsc_min, iqcfsc_max As Integer, iqcfst_min, iqcfst_max As Integer
        MinMaxFs(icu, fsc_min, fsc_max, fst_min, fst_max, iqcfsc_min, iqcfsc_max, iqcfst_min, iqcfst_max)
    End Sub

    ''' <summary>
    ''' Seeds each extreme with offset 0 of row icu, then scans offsets 0..nq-1. The comparisons are
    ''' strict, so ties keep the first depth found. Positions are returned as absolute indices
    ''' (offset + iqc0): a row [3, 1, 4, 1] with iqc0 = 10 gives min 1 at 11 (not 13) and max 4 at
    ''' 12.
    ''' </summary>
    Public Sub MinMaxFs(ByVal icu As Integer, ByRef fsc_min As Double, ByRef fsc_max As Double, ByRef fst_min As Double, ByRef fst_max As Double, _
                        ByRef iqc_fsc_min As Integer, ByRef iqc_fsc_max As Integer, ByRef iqc_fst_min As Integer, ByRef iqc_fst_max As Integer)
        ' Defaults returned when there is nothing to scan: values 0.0 and positions -1.
        fsc_min = 0.0 : fsc_max = 0.0 : fst_min = 0.0 : fst_max = 0.0
        iqc_fsc_min = -1 : iqc_fsc_max = -1 : iqc_fst_min = -1 : iqc_fst_max = -1
        If m_nc + m_nd > 0 Then
            ' With no depth steps the defaults above are kept, avoiding a read of element 0 of an
            ' empty row.
            If m_nq <= 0 Then Exit Sub
            fsc_min = m_cq_fsc(icu)(0) : fsc_max = m_cq_fsc(icu)(0)
            fst_min = m_cq_fst(icu)(0) : fst_max = m_cq_fst(icu)(0)
            iqc_fsc_min = m_iqc0 : iqc_fsc_max = m_iqc0
            iqc_fst_min = m_iqc0 : iqc_fst_max = m_iqc0
            For i As Integer = 0 To m_nq - 1
                If fsc_min > m_cq_fsc(icu)(i) Then
                    fsc_min = m_cq_fsc(icu)(i) : iqc_fsc_min = i + m_iqc0
                End If
                If fsc_max < m_cq_fsc(icu)(i) Then
                    fsc_max = m_cq_fsc(icu)(i) : iqc_fsc_max = i + m_iqc0
                End If
                If fst_min > m_cq_fst(icu)(i) Then
                    fst_min = m_cq_fst(icu)(i) : iqc_fst_min = i + m_iqc0
                End If
                If fst_max < m_cq_fst(icu)(i) Then
                    fst_max = m_cq_fst(icu)(i) : iqc_fst_max = i + m_iqc0
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Convenience overload returning only the four global extreme values.
    ''' </summary>
    Public Sub MinMaxFs(ByRef fsc_min As Double, ByRef fsc_max As Double, ByRef fst_min As Double, ByRef fst_max As Double)
        Dim icufsc_min, icufsc_max As Integer, icufst_min, icufst_max As Integer
        Dim iqcfsc_min, iqcfsc_max As Integer, iqcfst_min, iqcfst_max As Integer

        ' Arguments follow the pairwise order (thickness, depth) of the full overload, for each of
        ' the four extremes.
        MinMaxFs(fsc_min, fsc_max, fst_min, fst_max, icufsc_min, iqcfsc_min, icufsc_max, iqcfsc_max, icufst_min, iqcfst_min, icufst_max, iqcfst_max)
    End Sub

    ''' <summary>
    ''' Estremi della portata laterale, relativi a tutte gli spessori e a tutte
    ''' le profondita'
    ''' </summary>
    Public Sub MinMaxFs(ByRef fsc_min As Double, ByRef fsc_max As Double, ByRef fst_min As Double, ByRef fst_max As Double, _
                        ByRef icu_fsc_min As Integer, ByRef iqc_fsc_min As Integer, ByRef icu_fsc_max As Integer, ByRef iqc_fsc_max As Integer, _
                        ByRef icu_fst_min As Integer, ByRef iqc_fst_min As Integer, ByRef icu_fst_max As Integer, ByRef iqc_fst_max As Integer)
        ' Global extremes over every thickness and depth, each returned with its thickness index
        ' and absolute depth index. The four extremes are tracked independently, so they can come
        ' from different thicknesses.
        fsc_min = 0.0 : fsc_max = 0.0 : fst_min = 0.0 : fst_max = 0.0
        icu_fsc_min = -1 : iqc_fsc_min = -1 : icu_fsc_max = -1 : iqc_fsc_max = -1 : icu_fst_min = -1 : iqc_fst_min = -1 : icu_fst_max = -1 : iqc_fst_max = -1
        If m_nc + m_nd > 0 Then
            If m_nq <= 0 Then Exit Sub
            ' Thickness 0 is the starting candidate, matching the per-thickness call on the next
            ' lines.
            icu_fsc_min = 0 : icu_fsc_max = 0 : icu_fst_min = 0 : icu_fst_max = 0
            Dim fsc_min1 As Double, fsc_max1 As Double, fst_min1 As Double, fst_max1 As Double
            Dim iqcfsc_min1 As Integer, iqcfsc_max1 As Integer, iqcfst_min1 As Integer, iqcfst_max1 As Integer

            ' Seeds values and depth positions from thickness 0; the loop then starts at 1.
            MinMaxFs(0, fsc_min, fsc_max, fst_min, fst_max, iqc_fsc_min, iqc_fsc_max, iqc_fst_min, iqc_fst_max)
            For icu As Integer = 1 To m_nc + m_nd - 1
                MinMaxFs(icu, fsc_min1, fsc_max1, fst_min1, fst_max1, iqcfsc_min1, iqcfsc_max1, iqcfst_min1, iqcfst_max1)
                ' A later thickness replaces the current value only when strictly smaller, so ties
                ' keep the earliest thickness and its depth.
                If fsc_min > fsc_min1 Then
                    fsc_min = fsc_min1
                    icu_fsc_min = icu
                    iqc_fsc_min = iqcfsc_min1
                End If
                If fsc_max < fsc_max1 Then
                    fsc_max = fsc_max1
                    icu_fsc_max = icu
                    iqc_fsc_max = iqcfsc_max1
                End If
                If fst_min > fst_min1 Then
                    fst_min = fst_min1
                    icu_fst_min = icu
                    iqc_fst_min = iqcfst_min1
                End If
                If fst_max < fst_max1 Then
                    fst_max = fst_max1
                    icu_fst_max = icu
                    iqc_fst_max = iqcfst_max1
                End If
            Next icu

        End If
    End Sub

    ''' <summary>
    ''' Returns to the empty state of the parameterless constructor, except that m_iqc0 keeps its
    ''' current value.
    ''' </summary>
    Friend Sub Svuota()
        m_nc = 0 : m_nd = 0 : m_nq = 0

        m_met = Geo.MCalPaloQs.Disattiva

        ReDim m_cq_fsc(-1)
        ReDim m_cq_fst(-1)
        ReDim m_c_qsc(-1)
        ReDim m_c_qst(-1)
        ReDim m_c_sdc(-1)
        ReDim m_c_sdt(-1)

        m_indc = -1 : m_indt = -1 : m_coec_prove = 1.0 : m_coec_palo = 1.0 : m_coet_prove = 1.0 : m_coet_palo = 1.0
    End Sub

#End Region

#Region " IXmlConvertibile "

    ''' <summary>
    ''' Value equality over every field, with scalars compared first so mismatched sizes exit before
    ''' any array scan. Doubles are compared with &lt;&gt;, so values must match exactly.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing = True Then Return False
        If TypeOf obj Is GeoDatiPaloPortataQs = False Then Return False

        Dim d As GeoDatiPaloPortataQs = CType(obj, GeoDatiPaloPortataQs)

        If m_met <> d.m_met Then Return False
        If m_nc <> d.m_nc Then Return False
        If m_nd <> d.m_nd Then Return False
        If m_nq <> d.m_nq Then Return False
        If m_iqc0 <> d.m_iqc0 Then Return False

        If m_cq_fsc.Length <> d.m_cq_fsc.Length Then Return False
        For i1 As Integer = 0 To m_cq_fsc.Length - 1
            ' Row lengths are compared before elements so the inner loop never indexes past d's
            ' row.
            If m_cq_fsc(i1).Length <> d.m_cq_fsc(i1).Length Then Return False
            For i2 As Integer = 0 To m_cq_fsc(i1).Length - 1
                If m_cq_fsc(i1)(i2) <> d.m_cq_fsc(i1)(i2) Then Return False
            Next i2
        Next i1

        If m_cq_fst.Length <> d.m_cq_fst.Length Then Return False
        For i1 As Integer = 0 To m_cq_fst.Length - 1
            If m_cq_fst(i1).Length <> d.m_cq_fst(i1).Length Then Return False
            For i2 As Integer = 0 To m_cq_fst(i1).Length - 1
                If m_cq_fst(i1)(i2) <> d.m_cq_fst(i1)(i2) Then Return False
            Next i2
        Next i1

        If m_c_qsc.Length <> d.m_c_qsc.Length Then Return False
        For i As Integer = 0 To m_c_qsc.Length - 1
            If m_c_qsc(i) <> d.m_c_qsc(i) Then Return False
        Next i

        If m_c_qst.Length <> d.m_c_qst.Length Then Return False
        For i As Integer = 0 To m_c_qst.Length - 1
            If m_c_qst(i) <> d.m_c_qst(i) Then Return False
        Next i

        If m_c_sdc.Length <> d.m_c_sdc.Length Then Return False
        For i As Integer = 0 To m_c_sdc.Length - 1
            If m_c_sdc(i) <> d.m_c_sdc(i) Then Return False
        Next i

        If m_c_sdt.Length <> d.m_c_sdt.Length Then Return False
        For i As Integer = 0 To m_c_sdt.Length - 1
            If m_c_sdt(i) <> d.m_c_sdt(i) Then Return False
        Next i

        ' Selections and factors take part in equality too, so two objects with the same data but
        ' different selected thicknesses differ.
        If m_indc <> d.m_indc Then Return False
        If m_indt <> d.m_indt Then Return False
        If m_coec_prove <> d.m_coec_prove Then Return False
        If m_coec_palo <> d.m_coec_palo Then Return False
        If m_coet_prove <> d.m_coet_prove Then Return False
        If m_coet_palo <> d.m_coet_palo Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Delegates to the typed Clone, so both paths produce the deep copy built by the copy
    ''' constructor.
    ''' </summary>
    Private Function Clone1() As Object Implements System.ICloneable.Clone
        'Esplicita l'implementazione di ICloneable e ne fa un'implementazione privata
        Return Clone()
    End Function

    ''' <summary>
    ''' Crea una copia della classe
    ''' </summary>
    Public Function Clone() As GeoDatiPaloPortataQs
        ' Goes through the copy constructor, so the copy owns all its arrays.
        Return New GeoDatiPaloPortataQs(Me)
    End Function

    ''' <summary>
    ''' Scrive l'oggetto come xml
    ''' </summary>
    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' Writes one element: scalars as attributes, then child arrays in a fixed order
        ' (compressed rows, tensioned rows, qsc, qst, sdc, sdt). ConvertiDaXml reads the children
        ' in that order and takes the row count from nc+nd.
        wrt.WriteStartElement("GeoDatiPaloPortataQs", ns_uri)
        ' versione is written first because ConvertiDaXml requires it to be the first attribute.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        wrt.WriteAttributeString("nc", ns_uri, XmlConvert.ToString(m_nc))
        wrt.WriteAttributeString("nd", ns_uri, XmlConvert.ToString(m_nd))
        wrt.WriteAttributeString("nq", ns_uri, XmlConvert.ToString(m_nq))
        wrt.WriteAttributeString("iqc0", ns_uri, XmlConvert.ToString(m_iqc0))
        ' The method is stored as its integer value and cast back to the enum on reading.
        wrt.WriteAttributeString("met", ns_uri, XmlConvert.ToString(CInt(m_met)))
        wrt.WriteAttributeString("indc", ns_uri, XmlConvert.ToString(m_indc))
        wrt.WriteAttributeString("indt", ns_uri, XmlConvert.ToString(m_indt))
        wrt.WriteAttributeString("coec_prove", ns_uri, XmlConvert.ToString(m_coec_prove))
        wrt.WriteAttributeString("coec_palo", ns_uri, XmlConvert.ToString(m_coec_palo))
        wrt.WriteAttributeString("coet_prove", ns_uri, XmlConvert.ToString(m_coet_prove))
        wrt.WriteAttributeString("coet_palo", ns_uri, XmlConvert.ToString(m_coet_palo))

        ' One child per row, in thickness order; the reader expects exactly nc+nd rows for each
        ' set.
        For isp As Integer = 0 To m_cq_fsc.Length - 1
            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_cq_fsc(isp))
        Next isp

        For isp As Integer = 0 To m_cq_fst.Length - 1
            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_cq_fst(isp))
        Next isp

        ' Flat per-thickness arrays follow the rows, each as a single child.
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_c_qsc)
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_c_qst)

        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_c_sdc)
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_c_sdt)

        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Legge l'oggetto da un reader che si devo gia' trovare posizionato
    ''' sul tag iniziale corretto
    ''' </summary>
    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' The reader must already sit on the start element; any other node or name throws before
        ' anything is changed.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoDatiPaloPortataQs" Then Throw New ErrXmlConvNomeElementoException("GeoDatiPaloPortataQs", rdr.LocalName)

        ' versione must be the first attribute, and only 1.0 is accepted.
        If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoDatiPaloPortataQs", "versione")
        Select Case rdr.Value
            Case "1.0"

            Case Else
                Throw New ErrXmlConvVersioneException("GeoDatiPaloPortataQs", rdr.Value)
        End Select
        ' The loop starts on versione, which matches no case and is skipped. Unknown attributes
        ' are ignored, and absent ones leave their fields unchanged.
        Do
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
                    m_met = CType(XmlConvert.ToInt32(rdr.Value), Geo.MCalPaloQs)
                Case "indc"
                    m_indc = XmlConvert.ToInt32(rdr.Value)
                Case "indt"
                    m_indt = XmlConvert.ToInt32(rdr.Value)
                Case "coec_prove"
                    m_coec_prove = XmlConvert.ToDouble(rdr.Value)
                Case "coec_palo"
                    m_coec_palo = XmlConvert.ToDouble(rdr.Value)
                Case "coet_prove"
                    m_coet_prove = XmlConvert.ToDouble(rdr.Value)
                Case "coet_palo"
                    m_coet_palo = XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop While rdr.MoveToNextAttribute()


        ' Back on the element to record its depth; after Read, a depth not greater than depth0
        ' means the element has no content, and the arrays are left as they were.
        rdr.MoveToElement()
        Dim depth0 As Integer = rdr.Depth
        rdr.Read()
        If rdr.Depth <= depth0 Then Exit Sub

        ' Row count comes from the nc and nd attributes just read. Non-element nodes are skipped
        ' before each row, and reaching the element's end leaves unread rows as Nothing and later
        ' arrays unchanged.
        ReDim m_cq_fsc(m_nc + m_nd - 1)
        For isp As Integer = 0 To m_nc + m_nd - 1
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth0 Then Exit Sub
            Loop
            ' The next skip loop starts from wherever XmlArrayDoubleLeggi leaves the reader.
            m_cq_fsc(isp) = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
        Next isp

        ReDim m_cq_fst(m_nc + m_nd - 1)
        For isp As Integer = 0 To m_nc + m_nd - 1
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth0 Then Exit Sub
            Loop
            m_cq_fst(isp) = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
        Next isp

        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth0 Then Exit Sub
        Loop
        ' Flat arrays are replaced by the arrays read, so their lengths come from the XML content
        ' rather than from nc+nd.
        m_c_qsc = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)

        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth0 Then Exit Sub
        Loop
        m_c_qst = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)

        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth0 Then Exit Sub
        Loop
        m_c_sdc = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)

        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth0 Then Exit Sub
        Loop
        m_c_sdt = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)

        ' The helper receives the start element's depth captured before reading the children.
        XmlConv.XmlEsciDaElemento(rdr, depth0)
    End Sub

    ''' <summary>
    ''' Element name with an optional prefix: Nothing or empty gives the bare name, and "geo" gives
    ''' "geo:GeoDatiPaloPortataQs". The local part matches the name used by ConvertiInXml and
    ''' checked by ConvertiDaXml.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) = True Then
            Return "GeoDatiPaloPortataQs"
        Else
            Return ns_prefix & ":GeoDatiPaloPortataQs"
        End If
    End Function

#End Region

End Class
