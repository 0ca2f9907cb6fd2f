Imports System.Xml
Imports MideVan.Geo

''' <summary>
''' Oggetto dati finale utilizzato in fase di modellazione per indicare le portate associate ad un palo in verticale
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public NotInheritable Class GeoDatiPaloPortate
    Implements ICloneable, IXmlConvertibile

    'Dimensione coordinate pali
    Private m_qc As List(Of MatCoordLim)
    'Punta del palo
    Private m_ipa0, m_ipa1 As Integer
    'Punta del palo effettiva (all'interno del terreno)
    Private m_ipat0, m_ipat1 As Integer
    'Attrito laterale nei tratti in aria
    ' numero di tratti
    Private m_naac As Integer
    ' per ogni tratto: indice QC
    Private m_aac_iz() As Integer = {}
    'Attrito laterale nei tratti nel terreno
    ' numero di tratti
    Private m_naat As Integer
    ' per ogni tratto: indice QC
    Private m_aat_iz() As Integer = {}
    'Attrito laterale per lo strato
    Private m_nst As Integer
    ''' <summary>
    ''' These arrays run parallel, indexed by layer, each with length m_nst: ID, then start and
    ''' end indices into m_qc. A negative index means the layer has no coordinate on the pile.
    ''' </summary>
    Private m_st_id() As String = {}
    Private m_st_i0() As Integer = {}
    Private m_st_i1() As Integer = {}
    'Falde
    ' numero
    Private m_nfl As Integer
    ' per ogni falda: ID
    Private m_fl_id() As String = {}
    ' per ogni falda: indice QC
    Private m_fl_i0() As Integer = {}
    ''' <summary>
    ''' End coordinate index of each fault, parallel to m_fl_id and m_fl_i0 and of length m_nfl.
    ''' </summary>
    Private m_fl_i1() As Integer = {}
    ' per ogni QC dati tratto palo attrito strato
    Private m_st_dcqs() As List(Of GeoDatiPaloPortataQs) = {}
    ' per ogni QC dati tratto palo nel vuoto
    Private m_aac_dcqb() As List(Of GeoDatiPaloPortataQb) = {}
    ' per ogni QC dati tratto palo aderenza terreno
    Private m_aat_dcra() As List(Of GeoDatiPaloResistenzaRa) = {}
    ' per ogni QC dati punta palo
    Private m_st_dcqb As List(Of GeoDatiPaloPortataQb)
    ' per ogni QC dati tratto palo resistenza terreno
    Private m_st_dctr() As List(Of GeoDatiPaloResistenzaTr) = {}
    ' eventuali moduli suolo
    Private m_st_dcks() As List(Of GeoDatiPaloModuloKs) = {}
    ' per ogni QC valori fs, ft calcolati
    Private m_qc_fsc() As Double = {}, m_qc_fst() As Double = {}
    ' Strato: Qsc, Qst parziale
    Private m_st_qsc() As Double = {}, m_st_qst() As Double = {}
    ' Strato: shear distribution factor in compressione e trazione
    Private m_st_sdc() As Double = {}, m_st_sdt() As Double = {}
    ' Tratto palo aria: Plc, Qac parziale
    Private m_aac_plc() As Double = {}, m_aac_qbc() As Double = {}
    ' Tratto palo aria: shear distribution factor in compressione
    Private m_aac_sdc() As Double = {}
    ' Tratto palo terreno: Raat, Rat parziale
    Private m_aat_rat() As Double = {}, m_aat_sdt() As Double = {}
    ' Palo : Plc, Qbc, shear distribution factor in compressione
    Private m_plc As Double, m_qbc As Double, m_sdc As Double
    ' Per ogni QC: valore Plc calcolato
    Private m_qc_plc() As Double = {}
    '' Comportamento trazione: per ogni strato attivo, trc
    Private m_st_trc() As Double = {}
    '' Comportamento trazione: eventuali traslazioni e rotazioni del diagramma
    Private m_trtr As Double, m_trrl As Double
    '' Moduli di sottofondo: coefficienti di sottofondo e modulo di reazione media
    Private m_qc_kso() As Double = {}, m_st_mrm() As Double = {}

    ''' <summary>
    ''' Costruttore di default: inizializza un oggetto vuoto
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Indices of -1 mean the pile end and the embedded part are not set. All arrays keep
        ' their empty initial values. Any per-layer or per-coordinate call therefore throws
        ' until the object is filled by ConvertiDaXml or built with another constructor.
        m_qc = New List(Of MatCoordLim)
        m_ipa0 = -1
        m_ipa1 = -1
        m_ipat0 = -1
        m_ipat1 = -1
        m_naac = 0
        m_naat = 0
        m_nst = 0
        m_nfl = 0
        m_st_dcqb = New List(Of GeoDatiPaloPortataQb)
        m_plc = 0.0
        m_qbc = 0.0
        m_sdc = 0.0
        m_trtr = 0.0
        m_trrl = 0.0
    End Sub

    ''' <summary>
    ''' Costruttore "ridotto": dimensiona gli array in base ai valori immessi nel parametro e inizializza tutti i dati contenuti a valori nulli
    ''' </summary>
    ''' <param name="v">Oggetto le cui dimensioni verranno utilizzate per oggetto corrente</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal v As GeoDatiPaloValori)
        ' All sizes come from v: coordinates, air and ground segments, layers and faults.
        ' Every method list starts empty. Every computed value starts at 0.0 through ReDim.
        Dim i As Integer

        ' Copia dimensioni palo e coordinate numeriche 
        m_qc = New List(Of MatCoordLim)(v.QcNumero)
        ' Coordinates are taken in the same order, so any index into v remains a valid index
        ' here.
        For i = 0 To v.QcNumero - 1
            m_qc.Add(v.QcZ(i))
        Next
        m_ipa0 = v.PaQc0
        m_ipa1 = v.PaQc1
        m_ipat0 = v.PaQcTer0
        m_ipat1 = v.PaQcTer1
        ' Attrito laterale nel vuoto
        m_naac = v.QaacNumero
        ' ReDim with an upper bound of -1 gives an empty array, so a count of 0 needs no
        ' special case.
        ReDim m_aac_iz(m_naac - 1)
        For i = 0 To m_aac_iz.Length - 1
            m_aac_iz(i) = v.QaacQc(i)
        Next
        ' - attrito laterale nel terreno
        m_naat = v.RaatNumero
        ReDim m_aat_iz(m_naat - 1)
        For i = 0 To m_aat_iz.Length - 1
            m_aat_iz(i) = v.RaatQc(i)
        Next
        ' Numero e indici strati
        m_nst = v.StNumero
        ReDim m_st_id(m_nst - 1)
        For i = 0 To m_st_id.Length - 1
            m_st_id(i) = v.StId(i)
        Next
        ReDim m_st_i0(m_nst - 1)
        For i = 0 To m_st_i0.Length - 1
            m_st_i0(i) = v.StQc0(i)
        Next
        ReDim m_st_i1(m_nst - 1)
        For i = 0 To m_st_i1.Length - 1
            m_st_i1(i) = v.StQc1(i)
        Next
        ' Numero e indici falde
        m_nfl = v.FalNumero
        ReDim m_fl_id(m_nfl - 1)
        For i = 0 To m_fl_id.Length - 1
            m_fl_id(i) = v.FalId(i)
        Next
        ReDim m_fl_i0(m_nfl - 1)
        For i = 0 To m_fl_i0.Length - 1
            m_fl_i0(i) = v.FalQc0(i)
        Next
        ReDim m_fl_i1(m_nfl - 1)
        For i = 0 To m_fl_i1.Length - 1
            m_fl_i1(i) = v.FalQc1(i)
        Next
        ' One list per layer, per air segment and per ground segment. The Aggiungi functions
        ' index these lists directly, so they must exist before any data is added.
        ReDim m_st_dcqs(m_nst - 1)
        For i = 0 To m_nst - 1
            m_st_dcqs(i) = New List(Of GeoDatiPaloPortataQs)
        Next
        ReDim m_aac_dcqb(m_naac - 1)
        For i = 0 To m_naac - 1
            m_aac_dcqb(i) = New List(Of GeoDatiPaloPortataQb)
        Next
        ReDim m_aat_dcra(m_naat - 1)
        For i = 0 To m_naat - 1
            m_aat_dcra(i) = New List(Of GeoDatiPaloResistenzaRa)
        Next
        ' The tip list is a single list for the whole pile.
        m_st_dcqb = New List(Of GeoDatiPaloPortataQb)
        ReDim m_st_dctr(m_nst - 1)
        For i = 0 To m_nst - 1
            m_st_dctr(i) = New List(Of GeoDatiPaloResistenzaTr)
        Next
        ReDim m_st_dcks(m_nst - 1)
        For i = 0 To m_nst - 1
            m_st_dcks(i) = New List(Of GeoDatiPaloModuloKs)
        Next
        ' Per-coordinate arrays are sized to m_qc.Count, so any index held in the index fields
        ' addresses them directly.
        ReDim m_qc_fsc(m_qc.Count - 1)
        ReDim m_qc_fst(m_qc.Count - 1)
        ' Per-layer arrays share the length m_nst with the layer ID and index arrays, so one
        ' layer index reaches all of them.
        ReDim m_st_qsc(m_nst - 1)
        ReDim m_st_qst(m_nst - 1)
        ReDim m_st_sdc(m_nst - 1)
        ReDim m_st_sdt(m_nst - 1)
        ' Per-segment arrays follow m_naac and m_naat, so a segment index reaches its values
        ' and its method list alike.
        ReDim m_aac_plc(m_naac - 1)
        ReDim m_aac_qbc(m_naac - 1)
        ReDim m_aac_sdc(m_naac - 1)
        ReDim m_aat_rat(m_naat - 1)
        ReDim m_aat_sdt(m_naat - 1)
        m_plc = 0.0
        m_qbc = 0.0
        m_sdc = 0.0
        ReDim m_qc_plc(m_qc.Count - 1)
        ReDim m_st_trc(m_nst - 1)
        m_trtr = 0.0
        m_trrl = 0.0
        ' Subgrade coefficients are per coordinate. The mean reaction modulus is per layer.
        ReDim m_qc_kso(m_qc.Count - 1)
        ReDim m_st_mrm(m_nst - 1)
    End Sub

    ''' <summary>
    ''' Costruttore di clonazione da un oggetto esistente.
    ''' NB: viene creata una copia dei dati, in altre parole gli oggetti non fanno riferimento gli uni all'altri.
    ''' </summary>
    ''' <param name="d">Oggetto di partenza</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal d As GeoDatiPaloPortate)
        ' Array sizes come from the source arrays' Length, not from the stored counts. The new
        ' object therefore mirrors the source exactly, counts and lengths included.
        Dim i, j As Integer

        ' Copia dimensioni palo e coordinate numeriche 
        Me.m_qc = New List(Of MatCoordLim)(d.m_qc.Count)
        For i = 0 To d.m_qc.Count - 1
            Me.m_qc.Add(d.m_qc.Item(i))
        Next
        Me.m_ipa0 = d.m_ipa0
        Me.m_ipa1 = d.m_ipa1
        Me.m_ipat0 = d.m_ipat0
        Me.m_ipat1 = d.m_ipat1
        ' Attrito laterale nel vuoto
        Me.m_naac = d.m_naac
        ReDim Me.m_aac_iz(d.m_aac_iz.Length - 1)
        For i = 0 To Me.m_aac_iz.Length - 1
            Me.m_aac_iz(i) = d.m_aac_iz(i)
        Next
        ' - attrito laterale nel terreno
        Me.m_naat = d.m_naat
        ReDim Me.m_aat_iz(d.m_aat_iz.Length - 1)
        For i = 0 To Me.m_aat_iz.Length - 1
            Me.m_aat_iz(i) = d.m_aat_iz(i)
        Next
        ' Numero e indici strati
        Me.m_nst = d.m_nst
        ReDim Me.m_st_id(d.m_st_id.Length - 1)
        For i = 0 To Me.m_st_id.Length - 1
            Me.m_st_id(i) = d.m_st_id(i)
        Next
        ReDim Me.m_st_i0(d.m_st_i0.Length - 1)
        For i = 0 To Me.m_st_i0.Length - 1
            Me.m_st_i0(i) = d.m_st_i0(i)
        Next
        ReDim Me.m_st_i1(d.m_st_i1.Length - 1)
        For i = 0 To Me.m_st_i1.Length - 1
            Me.m_st_i1(i) = d.m_st_i1(i)
        Next
        ' Numero e indici falde
        Me.m_nfl = d.m_nfl
        ReDim Me.m_fl_id(d.m_fl_id.Length - 1)
        For i = 0 To Me.m_fl_id.Length - 1
            Me.m_fl_id(i) = d.m_fl_id(i)
        Next
        ReDim Me.m_fl_i0(d.m_fl_i0.Length - 1)
        For i = 0 To Me.m_fl_i0.Length - 1
            Me.m_fl_i0(i) = d.m_fl_i0(i)
        Next
        ReDim Me.m_fl_i1(d.m_fl_i1.Length - 1)
        For i = 0 To Me.m_fl_i1.Length - 1
            Me.m_fl_i1(i) = d.m_fl_i1(i)
        Next
        ' Portate e resistenze
        ReDim Me.m_st_dcqs(d.m_st_dcqs.Length - 1)
        ' Each method entry is replaced by the result of its own Clone, and each list is a new
        ' instance. Adding, removing or replacing entries on one object leaves the other
        ' unchanged.
        For i = 0 To Me.m_st_dcqs.Length - 1
            Me.m_st_dcqs(i) = New List(Of GeoDatiPaloPortataQs)(d.m_st_dcqs(i).Count)
            For j = 0 To d.m_st_dcqs(i).Count - 1
                Me.m_st_dcqs(i).Add(d.m_st_dcqs(i).Item(j).Clone)
            Next
        Next
        ReDim Me.m_aac_dcqb(d.m_aac_dcqb.Length - 1)
        For i = 0 To Me.m_aac_dcqb.Length - 1
            Me.m_aac_dcqb(i) = New List(Of GeoDatiPaloPortataQb)(d.m_aac_dcqb(i).Count)
            For j = 0 To d.m_aac_dcqb(i).Count - 1
                Me.m_aac_dcqb(i).Add(d.m_aac_dcqb(i).Item(j).Clone)
            Next
        Next
        ReDim Me.m_aat_dcra(d.m_aat_dcra.Length - 1)
        For i = 0 To Me.m_aat_dcra.Length - 1
            Me.m_aat_dcra(i) = New List(Of GeoDatiPaloResistenzaRa)(d.m_aat_dcra(i).Count)
            For j = 0 To d.m_aat_dcra(i).Count - 1
                Me.m_aat_dcra(i).Add(d.m_aat_dcra(i).Item(j).Clone)
            Next
        Next
        ' The single tip list is rebuilt the same way, entry by entry through Clone.
        Me.m_st_dcqb = New List(Of GeoDatiPaloPortataQb)(d.m_st_dcqb.Count)
        For j = 0 To d.m_st_dcqb.Count - 1
            Me.m_st_dcqb.Add(d.m_st_dcqb.Item(j).Clone)
        Next
        ReDim Me.m_st_dctr(d.m_st_dctr.Length - 1)
        For i = 0 To Me.m_st_dctr.Length - 1
            Me.m_st_dctr(i) = New List(Of GeoDatiPaloResistenzaTr)(d.m_st_dctr(i).Count)
            For j = 0 To d.m_st_dctr(i).Count - 1
                Me.m_st_dctr(i).Add(d.m_st_dctr(i).Item(j).Clone)
            Next
        Next
        ReDim Me.m_st_dcks(d.m_st_dcks.Length - 1)
        For i = 0 To Me.m_st_dcks.Length - 1
            Me.m_st_dcks(i) = New List(Of GeoDatiPaloModuloKs)(d.m_st_dcks(i).Count)
            For j = 0 To d.m_st_dcks(i).Count - 1
                Me.m_st_dcks(i).Add(d.m_st_dcks(i).Item(j).Clone)
            Next
        Next
        ' Valori fs e ft calcolati
        ReDim Me.m_qc_fsc(d.m_qc_fsc.Length - 1)
        For i = 0 To Me.m_qc_fsc.Length - 1
            Me.m_qc_fsc(i) = d.m_qc_fsc(i)
        Next
        ReDim Me.m_qc_fst(d.m_qc_fst.Length - 1)
        For i = 0 To Me.m_qc_fst.Length - 1
            Me.m_qc_fst(i) = d.m_qc_fst(i)
        Next
        ReDim Me.m_st_qsc(d.m_st_qsc.Length - 1)
        For i = 0 To Me.m_st_qsc.Length - 1
            Me.m_st_qsc(i) = d.m_st_qsc(i)
        Next
        ReDim Me.m_st_qst(d.m_st_qst.Length - 1)
        For i = 0 To Me.m_st_qst.Length - 1
            Me.m_st_qst(i) = d.m_st_qst(i)
        Next
        ReDim Me.m_st_sdc(d.m_st_sdc.Length - 1)
        For i = 0 To Me.m_st_sdc.Length - 1
            Me.m_st_sdc(i) = d.m_st_sdc(i)
        Next
        ReDim Me.m_st_sdt(d.m_st_sdt.Length - 1)
        For i = 0 To Me.m_st_sdt.Length - 1
            Me.m_st_sdt(i) = d.m_st_sdt(i)
        Next
        ReDim Me.m_aac_plc(d.m_aac_plc.Length - 1)
        For i = 0 To Me.m_aac_plc.Length - 1
            Me.m_aac_plc(i) = d.m_aac_plc(i)
        Next
        ReDim Me.m_aac_qbc(d.m_aac_qbc.Length - 1)
        For i = 0 To Me.m_aac_qbc.Length - 1
            Me.m_aac_qbc(i) = d.m_aac_qbc(i)
        Next
        ReDim Me.m_aac_sdc(d.m_aac_sdc.Length - 1)
        For i = 0 To Me.m_aac_sdc.Length - 1
            Me.m_aac_sdc(i) = d.m_aac_sdc(i)
        Next
        ReDim Me.m_aat_rat(d.m_aat_rat.Length - 1)
        For i = 0 To Me.m_aat_rat.Length - 1
            Me.m_aat_rat(i) = d.m_aat_rat(i)
        Next
        ReDim Me.m_aat_sdt(d.m_aat_sdt.Length - 1)
        For i = 0 To Me.m_aat_sdt.Length - 1
            Me.m_aat_sdt(i) = d.m_aat_sdt(i)
        Next
        Me.m_plc = d.m_plc
        Me.m_qbc = d.m_qbc
        Me.m_sdc = d.m_sdc
        ReDim Me.m_qc_plc(d.m_qc_plc.Length - 1)
        For i = 0 To Me.m_qc_plc.Length - 1
            Me.m_qc_plc(i) = d.m_qc_plc(i)
        Next
        ReDim Me.m_st_trc(d.m_st_trc.Length - 1)
        For i = 0 To Me.m_st_trc.Length - 1
            Me.m_st_trc(i) = d.m_st_trc(i)
        Next
        Me.m_trtr = d.m_trtr
        Me.m_trrl = d.m_trrl
        ReDim Me.m_qc_kso(d.m_qc_kso.Length - 1)
        For i = 0 To Me.m_qc_kso.Length - 1
            Me.m_qc_kso(i) = d.m_qc_kso(i)
        Next
        ReDim Me.m_st_mrm(d.m_st_mrm.Length - 1)
        For i = 0 To Me.m_st_mrm.Length - 1
            Me.m_st_mrm(i) = d.m_st_mrm(i)
        Next
    End Sub

    ''' <summary>
    ''' Numero coordinate lungo la lunghezza del palo
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property QcNumero() As Integer
        Get
            Return m_qc.Count
        End Get
    End Property

    ''' <summary>
    ''' Accede ad una coordinata (sola lettura)
    ''' </summary>
    ''' <param name="i"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Default ReadOnly Property QcZ(ByVal i As Integer) As MatCoordLim
        Get
            ' Default property, so obj(i) reads coordinate i. i must lie in 0..QcNumero-1,
            ' otherwise the list throws.
            Return m_qc.Item(i)
        End Get
    End Property

    ''' <summary>
    ''' Indice della coordinata che rappresenta l'inizio palo nel vuoto 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PaQc0() As Integer
        Get
            Return m_ipa0
        End Get
    End Property

    ''' <summary>
    ''' Indice della coordinata che rappresenta la fine palo
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PaQc1() As Integer
        Get
            Return m_ipa1
        End Get
    End Property

    ''' <summary>
    ''' Indice iniziale coordinata effettiva palo (all'interno del terreno)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PaQcTer0() As Integer
        Get
            Return m_ipat0
        End Get
    End Property

    ''' <summary>
    ''' Indice finale coordinata effettiva palo (all'interno del terreno)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PaQcTer1() As Integer
        Get
            Return m_ipat1
        End Get
    End Property

    ''' <summary>
    ''' Numero dei tratti palo in aria
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property QaacNumero() As Integer
        Get
            Return m_naac
        End Get
    End Property

    ''' <summary>
    ''' Indice della coordinata che rappresenta l'inizio tratto palo in aria
    ''' </summary>
    ''' <param name="i">Indice tratto palo in aria</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property QaacQc(ByVal i As Integer) As Integer
        Get
            Return m_aac_iz(i)
        End Get
    End Property

    ''' <summary>
    ''' Numero dei tratti palo in terreno
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property RaatNumero() As Integer
        Get
            Return m_naat
        End Get
    End Property

    ''' <summary>
    ''' Indice della coordinata che rappresenta l'inizio tratto palo in terreno
    ''' </summary>
    ''' <param name="i">Indice tratto palo in aria</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property RaatQc(ByVal i As Integer) As Integer
        Get
            Return m_aat_iz(i)
        End Get
    End Property

    ''' <summary>
    ''' Numero strati archiviati
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property StNumero() As Integer
        Get
            Return m_nst
        End Get
    End Property

    ''' <summary>
    ''' ID strato
    ''' </summary>
    ''' <param name="i">Indice strato</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property StId(ByVal i As Integer) As String
        Get
            Return m_st_id(i)
        End Get
    End Property

    ''' <summary>
    ''' Indice della coordinata che rappresenta l'inizio dello strato nella coordinata
    ''' </summary>
    ''' <param name="i">Indice strato in aria</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property StQc0(ByVal i As Integer) As Integer
        Get
            Return m_st_i0(i)
        End Get
    End Property

    ''' <summary>
    ''' Indice della coordinata che rappresenta la fine dello strato nel terreno
    ''' </summary>
    ''' <param name="i">Indice strato terreno</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property StQc1(ByVal i As Integer) As Integer
        Get
            Return m_st_i1(i)
        End Get
    End Property

    ''' <summary>
    ''' Numero delle falde pertinenti al palo
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FalNumero() As Integer
        Get
            Return m_nfl
        End Get
    End Property

    ''' <summary>
    ''' ID della falda
    ''' </summary>
    ''' <param name="i">Indice falda</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FalId(ByVal i As Integer) As String
        Get
            Return m_fl_id(i)
        End Get
    End Property

    ''' <summary>
    ''' Indice della coordinata che rappresenta l'inizio della falda
    ''' </summary>
    ''' <param name="i">Indice falda</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FalQc0(ByVal i As Integer) As Integer
        Get
            Return m_fl_i0(i)
        End Get
    End Property

    ''' <summary>
    ''' Indice della coordinata che rappresenta la fine della falda
    ''' </summary>
    ''' <param name="i">Indice falda</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FalQc1(ByVal i As Integer) As Integer
        Get
            Return m_fl_i1(i)
        End Get
    End Property

    ''' <summary>
    ''' Numero dei valori  di attrito laterale definiti per lo strato specificato
    ''' </summary>
    ''' <param name="ist"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property QsDatiNumero(ByVal ist As Integer) As Integer
        Get
            Return m_st_dcqs(ist).Count
        End Get
    End Property

    ''' <summary>
    ''' Accede ad un elenco di valori di attrito laterale per lo strato specificato
    ''' </summary>
    ''' <param name="ist">Indice dello strato</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property QsDati(ByVal ist As Integer, ByVal ida As Integer) As GeoDatiPaloPortataQs
        Get
            Return m_st_dcqs(ist)(ida)
        End Get
        Friend Set(ByVal Value As GeoDatiPaloPortataQs)
            ' The setter replaces an existing entry and cannot append. New entries come from
            ' QsAggiungi. Setters are Friend, so code outside this assembly can only read.
            m_st_dcqs(ist)(ida) = Value
        End Set
    End Property

    ''' <summary>
    ''' Numero dei valori di attrito laterale definiti per il tratto palo in aria specificato
    ''' </summary>
    ''' <param name="iaac">Indice tratto palo in aria</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property QaacDatiNumero(ByVal iaac As Integer) As Integer
        Get
            Return m_aac_dcqb(iaac).Count
        End Get
    End Property

    ''' <summary>
    ''' Accede ad un elenco di valori di attrito laterale per il tratto palo in aria specificato
    ''' </summary>
    ''' <param name="iaac">Indice tratto palo in aria</param>
    ''' <returns>Elenco dei dati geotecnici</returns>
    ''' <remarks></remarks>
    Public Property QaacDati(ByVal iaac As Integer, ByVal ida As Integer) As GeoDatiPaloPortataQb
        Get
            Return m_aac_dcqb(iaac)(ida)
        End Get
        Friend Set(ByVal Value As GeoDatiPaloPortataQb)
            ' Replaces the entry at position ida. The position must already exist in the
            ' segment's list.
            m_aac_dcqb(iaac)(ida) = Value
        End Set
    End Property

    ''' <summary>
    ''' Numero dei valori di attrito laterale definiti per il tratto palo in terreno specificato
    ''' </summary>
    ''' <param name="iaat">Indice tratto palo in terreno</param>
    ''' <returns>Elenco dei dati geotecnici</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property RaatDatiNumero(ByVal iaat As Integer) As Integer
        Get
            Return m_aat_dcra(iaat).Count
        End Get
    End Property

    ''' <summary>
    ''' Accede ad un elenco di dati geotecnici per il tratto palo in terreno specificato
    ''' </summary>
    ''' <param name="iaat">Indice tratto palo in terreno</param>
    ''' <returns>Elenco dei dati geotecnici</returns>
    ''' <remarks></remarks>
    Public Property RaatDati(ByVal iaat As Integer, ByVal ida As Integer) As GeoDatiPaloResistenzaRa
        Get
            Return m_aat_dcra(iaat)(ida)
        End Get
        Friend Set(ByVal Value As GeoDatiPaloResistenzaRa)
            ' Replaces the entry at position ida. The position must already exist in the
            ' segment's list.
            m_aat_dcra(iaat)(ida) = Value
        End Set
    End Property

    ''' <summary>
    ''' Numero dei valori di attrito laterale definiti per la punta palo
    ''' </summary>
    ''' <returns>Elenco dei dati geotecnici</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property QbDatiNumero() As Integer
        Get
            Return m_st_dcqb.Count
        End Get
    End Property

    ''' <summary>
    ''' Accede al set di valori di portata e di verticale per la punta del palo
    ''' </summary>
    ''' <param name="ida">Indice di accesso al dato</param>
    ''' <returns>Oggetto contentente i dati geotecnici</returns>
    ''' <remarks></remarks>
    Public Property QbDati(ByVal ida As Integer) As GeoDatiPaloPortataQb
        Get
            Return m_st_dcqb(ida)
        End Get
        Friend Set(ByVal Value As GeoDatiPaloPortataQb)
            ' Replaces an existing tip entry. New ones come from QbAggiungi.
            m_st_dcqb(ida) = Value
        End Set
    End Property

    ''' <summary>
    ''' Numero dei dati di trazione per un lo strato specificato
    ''' </summary>
    ''' <param name="ist">Indice strato</param>
    ''' <returns>Numero dei valori</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property TrDatiNumero(ByVal ist As Integer) As Integer
        Get
            Return m_st_dctr(ist).Count
        End Get
    End Property

    ''' <summary>
    ''' Accede ad un set di dati per la capacità portante dello strato:
    ''' Nota come coefficiente di trazione indicale obbligatorio ist utilizzi piuttosto che i_c
    ''' </summary>
    ''' <param name="ist">Indice strato</param>
    ''' <param name="ida">Indice di accesso al dato</param>
    ''' <returns>Dati geotecnici</returns>
    ''' <remarks></remarks>
    Public Property TrDati(ByVal ist As Integer, ByVal ida As Integer) As GeoDatiPaloResistenzaTr
        Get
            Return m_st_dctr(ist)(ida)
        End Get
        Friend Set(ByVal Value As GeoDatiPaloResistenzaTr)
            ' Replaces an existing tension entry of layer ist. New ones come from TrAggiungi.
            m_st_dctr(ist)(ida) = Value
        End Set
    End Property

    ''' <summary>
    ''' Numero dei dati di coefficiente di sottofondo o modulo di reazione lungo una verticale di palo per lo strato assegnato
    ''' </summary>
    ''' <param name="ist">Indice di accesso allo strato</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property KsDatiNumero(ByVal ist As Integer) As Integer
        Get
            Return m_st_dcks(ist).Count
        End Get
    End Property

    ''' <summary>
    ''' Accede ad un insieme di valori di coefficiente di sottofondo o modulo di reazione lungo una verticale di palo per lo strato assegnato
    ''' </summary>
    ''' <param name="ist">Indice di accesso allo strato</param>
    ''' <param name="ida">Indice di accesso al dato</param>
    ''' <returns>Dati</returns>
    ''' <remarks></remarks>
    Public Property KsDati(ByVal ist As Integer, ByVal ida As Integer) As GeoDatiPaloModuloKs
        Get
            Return m_st_dcks(ist)(ida)
        End Get
        Friend Set(ByVal Value As GeoDatiPaloModuloKs)
            ' Replaces an existing Ks entry of layer ist. New ones come from KsAggiungi.
            m_st_dcks(ist)(ida) = Value
        End Set
    End Property

    ''' <summary>
    ''' Valore fs calcolato per la coordinata specificata
    ''' </summary>
    ''' <param name="i">Indice coordinata</param>
    ''' <returns>Valore</returns>
    ''' <remarks></remarks>
    Public Property QcFsc(ByVal i As Integer) As Double
        Get
            Return m_qc_fsc(i)
        End Get
        Friend Set(ByVal Value As Double)
            ' i is a coordinate index. The array has QcNumero elements, so indices from
            ' PaQcTer0..PaQcTer1 address it directly.
            m_qc_fsc(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Valore ft calcolato per la coordinata specificata
    ''' </summary>
    ''' <param name="i">Indice coordinata</param>
    ''' <returns>Valore</returns>
    ''' <remarks></remarks>
    Public Property QcFst(ByVal i As Integer) As Double
        Get
            Return m_qc_fst(i)
        End Get
        Friend Set(ByVal Value As Double)
            m_qc_fst(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Portata laterale complessiva in compressione dello strato corrente
    ''' </summary>
    ''' <param name="i">Indice dello strato</param>
    ''' <returns>Valore</returns>
    ''' <remarks></remarks>
    Public Property QscParz(ByVal i As Integer) As Double
        Get
            Return m_st_qsc(i)
        End Get
        Friend Set(ByVal Value As Double)
            ' i is a layer index in 0..StNumero-1. Qsc sums these values.
            m_st_qsc(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Portata laterale complessiva in trazione dello strato corrente
    ''' </summary>
    ''' <param name="i">Indice dello strato</param>
    ''' <returns>Valore</returns>
    ''' <remarks></remarks>
    Public Property QstParz(ByVal i As Integer) As Double
        Get
            Return m_st_qst(i)
        End Get
        Friend Set(ByVal Value As Double)
            m_st_qst(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Coefficiente di base dello strato, Sdc
    ''' </summary>
    ''' <param name="i">Indice dello strato</param>
    ''' <returns>Valore</returns>
    ''' <remarks></remarks>
    Public Property QsSDcParz(ByVal i As Integer) As Double
        Get
            Return m_st_sdc(i)
        End Get
        Friend Set(ByVal Value As Double)
            m_st_sdc(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Coefficiente di base dello strato, Sdt
    ''' </summary>
    ''' <param name="i">Indice dello strato</param>
    ''' <returns>Valore</returns>
    ''' <remarks></remarks>
    Public Property QsSDtParz(ByVal i As Integer) As Double
        Get
            Return m_st_sdt(i)
        End Get
        Friend Set(ByVal Value As Double)
            m_st_sdt(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Portata complessiva in compressione per il tratto palo in aria specificato
    ''' </summary>
    ''' <param name="i">Indice del tratto palo in aria</param>
    ''' <returns>Valore</returns>
    ''' <remarks></remarks>
    Public Property PlaacParz(ByVal i As Integer) As Double
        Get
            Return m_aac_plc(i)
        End Get
        Friend Set(ByVal Value As Double)
            ' i is an air segment index in 0..QaacNumero-1.
            m_aac_plc(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Portata complessiva in compressione per il tratto palo in terreno specificato
    ''' </summary>
    ''' <param name="i">Indice del tratto palo in terreno</param>
    ''' <returns>Valore</returns>
    ''' <remarks></remarks>
    Public Property QaacParz(ByVal i As Integer) As Double
        Get
            Return m_aac_qbc(i)
        End Get
        Friend Set(ByVal Value As Double)
            m_aac_qbc(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Coefficiente di base in compressione del tratto palo in aria
    ''' </summary>
    ''' <param name="i">Indice di accesso al tratto palo in aria</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property QaacSDcParz(ByVal i As Integer) As Double
        Get
            Return m_aac_sdc(i)
        End Get
        Friend Set(ByVal Value As Double)
            m_aac_sdc(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Resistenza laterale complessiva in trazione dello strato corrente
    ''' </summary>
    ''' <param name="i">Indice dello strato</param>
    ''' <returns>Valore</returns>
    ''' <remarks></remarks>
    Public Property RaatParz(ByVal i As Integer) As Double
        Get
            Return m_aat_rat(i)
        End Get
        Friend Set(ByVal Value As Double)
            ' i is a ground segment index in 0..RaatNumero-1. Raat sums these values.
            m_aat_rat(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Coefficiente di base dello strato, Sdt
    ''' </summary>
    ''' <param name="i">Indice dello strato</param>
    ''' <returns>Valore</returns>
    ''' <remarks></remarks>
    Public Property RaatSDtParz(ByVal i As Integer) As Double
        Get
            Return m_aat_sdt(i)
        End Get
        Friend Set(ByVal Value As Double)
            m_aat_sdt(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Portata complessiva in compressione per la base del palo
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Plc() As Double
        Get
            Return m_plc
        End Get
        Friend Set(ByVal Value As Double)
            m_plc = Value
        End Set
    End Property

    ''' <summary>
    ''' Resistenza complessiva della punta del palo
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Qbc() As Double
        Get
            Return m_qbc
        End Get
        Friend Set(ByVal Value As Double)
            m_qbc = Value
        End Set
    End Property

    ''' <summary>
    ''' Coefficiente di base del palo, Sdc
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property QbSDc() As Double
        Get
            Return m_sdc
        End Get
        Friend Set(ByVal Value As Double)
            m_sdc = Value
        End Set
    End Property

    ''' <summary>
    ''' Valore di insieme di punta palo calcolato per la coordinata specificata
    ''' </summary>
    ''' <param name="i">Indice coordinata</param>
    ''' <returns>Valore</returns>
    ''' <remarks></remarks>
    Public Property QcPlc(ByVal i As Integer) As Double
        Get
            Return m_qc_plc(i)
        End Get
        Friend Set(ByVal Value As Double)
            m_qc_plc(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Coefficiente di trazione complessivo dello strato corrente.
    ''' Se non definito acccede a m_st_trc(i)
    ''' </summary>
    ''' <param name="i">Indice dello strato</param>
    ''' <returns>Valore</returns>
    ''' <remarks></remarks>
    Public Property TrcParz(ByVal i As Integer) As Double
        Get
            Return m_st_trc(i)
        End Get
        Friend Set(ByVal Value As Double)
            m_st_trc(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Ritorna eventuali traslazioni dovute al comportamento trazione
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TrcTrasl() As Double
        Get
            Return m_trtr
        End Get
        Friend Set(ByVal Value As Double)
            m_trtr = Value
        End Set
    End Property

    ''' <summary>
    ''' Ritorna eventuali rotazioni in trazione del diagramma delle resistenze
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TrcRotaz() As Double
        Get
            Return m_trrl
        End Get
        Friend Set(ByVal Value As Double)
            m_trrl = Value
        End Set
    End Property

    ''' <summary>
    ''' Coefficiente di sottofondo calcolato in ogni coordinata Qc
    ''' </summary>
    ''' <param name="i">Indice della coordinata Qc</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property QcKso(ByVal i As Integer) As Double
        Get
            Return m_qc_kso(i)
        End Get
        Friend Set(ByVal Value As Double)
            m_qc_kso(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Modulo di reazione media per ogni strato
    ''' </summary>
    ''' <param name="i">Indice dello strato</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property KsoMed(ByVal i As Integer) As Double
        Get
            Return m_st_mrm(i)
        End Get
        Friend Set(ByVal Value As Double)
            m_st_mrm(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Portata laterale complessiva in compressione per tutti gli strati
    ''' </summary>
    ''' <returns>Valore</returns>
    ''' <remarks></remarks>
    Public Function Qsc() As Double
        Dim v As Double
        Dim i As Integer

        v = 0.0
        ' Only the first m_nst values are summed, so the array must be at least that long.
        ' With no layers the total is 0.0.
        For i = 0 To m_nst - 1
            v += m_st_qsc(i)
        Next
        Return v
    End Function

    ''' <summary>
    ''' Portata laterale complessiva in trazione per tutti gli strati
    ''' </summary>
    ''' <returns>Valore</returns>
    ''' <remarks></remarks>
    Public Function Qst() As Double
        Dim v As Double
        Dim i As Integer

        v = 0.0
        For i = 0 To m_nst - 1
            v += m_st_qst(i)
        Next
        Return v
    End Function

    ''' <summary>
    ''' Ritorna il coefficiente maggiore di base Sdc tra quelli calcolati
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function QsSDc() As Double
        Dim v As Double
        Dim i As Integer

        ' With no layers the result is 0.0 rather than a read of element 0 of an empty array.
        If m_nst <= 0 Then Return 0.0
        v = m_st_sdc(0)
        For i = 1 To m_nst - 1
            v = Math.Max(m_st_sdc(i), v)
        Next
        Return v
    End Function

    ''' <summary>
    ''' Ritorna il coefficiente maggiore di base Sdt tra quelli calcolati
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function QsSDt() As Double
        Dim v As Double
        Dim i As Integer

        If m_nst <= 0 Then Return 0.0
        v = m_st_sdt(0)
        For i = 1 To m_nst - 1
            v = Math.Max(m_st_sdt(i), v)
        Next
        Return v
    End Function

    ''' <summary>
    ''' Portata laterale complessiva in compressione di tutti i tratti in aria
    ''' </summary>
    ''' <returns>Valore</returns>
    ''' <remarks></remarks>
    Public Function Qaac() As Double
        Dim v As Double
        Dim i As Integer

        v = 0.0
        ' Sums the per-segment values stored through QaacParz. With no air segments the total
        ' is 0.0.
        For i = 0 To m_naac - 1
            v += m_aac_qbc(i)
        Next
        Return v
    End Function

    ''' <summary>
    ''' Ritorna il coefficiente di base Sdc maggiore dei tratti palo in aria
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function QaacSDc() As Double
        Dim v As Double
        Dim i As Integer

        ' With no air segments the result is 0.0 rather than a read of an empty array.
        If m_naac <= 0 Then Return 0.0
        v = m_aac_sdc(0)
        For i = 1 To m_naac - 1
            v = Math.Max(m_aac_sdc(i), v)
        Next
        Return v
    End Function

    ''' <summary>
    ''' Portata laterale complessiva in trazione di tutti i tratti in terreno
    ''' </summary>
    ''' <returns>Valore</returns>
    ''' <remarks></remarks>
    Public Function Raat() As Double
        Dim v As Double
        Dim i As Integer

        v = 0.0
        ' Sums the per-segment values stored through RaatParz. With no ground segments the
        ' total is 0.0.
        For i = 0 To m_naat - 1
            v += m_aat_rat(i)
        Next
        Return v
    End Function

    ''' <summary>
    ''' Ritorna il coefficiente di base Sdt maggiore dei tratti palo in terreno
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RaatSDt() As Double
        Dim v As Double
        Dim i As Integer

        ' With no ground segments the result is 0.0 rather than a read of an empty array.
        If m_naat <= 0 Then Return 0.0
        v = m_aat_sdt(0)
        For i = 1 To m_naat - 1
            v = Math.Max(m_aat_sdt(i), v)
        Next
        Return v
    End Function

    ''' <summary>
    ''' Portata reale complessiva del palo in compressione
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Qtc() As Double
        ' Total compression is layer friction plus air segment values plus the stored tip
        ' value Qbc. Plc is not included. Example: Qsc 300, Qaac 20 and Qbc 150 give 470.
        Return (Me.Qsc + Me.Qaac + Me.Qbc)
    End Function

    ''' <summary>
    ''' Portata reale complessiva del palo in trazione
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Qtt() As Double
        ' The tension total has no tip term: layer tension plus ground segment values.
        Return (Me.Qst + Me.Raat)
    End Function

    ''' <summary>
    ''' Coefficiente di base complessivo maggiore a compressione, Sdc
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function QtSDc() As Double
        ' A group with no entries reports 0.0. Whenever any group is empty, the result is
        ' therefore never below 0.0.
        Return Math.Max(Me.QsSDc, Math.Max(Me.QaacSDc, Me.QbSDc))
    End Function

    ''' <summary>
    ''' Coefficiente di base complessivo maggiore a trazione, Sdt
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function QtSDt() As Double
        ' As for compression, an empty group contributes 0.0 to the maximum.
        Return Math.Max(Me.QsSDt, Me.RaatSDt)
    End Function

    ''' <summary>
    ''' Coefficiente di sottofondo complessivo
    ''' </summary>
    ''' <returns>Valore</returns>
    ''' <remarks></remarks>
    Public Function Kso() As Double
        Dim mr, s, m As Double
        Dim i As Integer

        m = 0.0
        s = 0.0

        Dim i0, i1 As Integer
        For i = 0 To m_nst - 1
            ' A layer whose start or end index is negative has no coordinate on the pile and
            ' is left out of the mean.
            If m_st_i0(i) >= 0 AndAlso m_st_i1(i) >= 0 Then
                i0 = m_st_i0(i)
                i1 = m_st_i1(i)
                ' Each layer is weighted by the difference between the coordinates at its
                ' start and end indices. The result is a length-weighted mean of the per-layer
                ' average modulus. Example: KsoMed 10 over a span of 2 and KsoMed 20 over a
                ' span of 3 give (10*2 + 20*3) / 5 = 16.
                mr = m_qc(i0).Coordinata - m_qc(i1).Coordinata
                s += m_st_mrm(i) * mr
                m += mr
            End If
        Next
        ' If the layers give no positive total span, the result is 0.0 and no division takes
        ' place.
        If m > 0.0 Then Return (s / m)
        Return 0.0
    End Function

#Region "Intervento sui dati"
    ''' <summary>
    ''' Imposta gli indici per accedere alle coordinate più rappresentative per uno strato: QC iniziale e finale del tratto
    ''' </summary>
    ''' <param name="ist">Indice strato</param>
    ''' <param name="iqc0">Indice coordinata che rappresenta l'inizio dello strato</param>
    ''' <param name="iqc1">Indice coordinata che rappresenta la fine dello strato</param>
    ''' <returns>Vero se strato presente, falso altrimenti</returns>
    ''' <remarks></remarks>
    Public Function StIndiciPaloFusto(ByVal ist As Integer, ByRef iqc0 As Integer, ByRef iqc1 As Integer) As Boolean
        ' Both outputs stay at -1 whenever the function returns False. ist must lie in
        ' 0..StNumero-1, otherwise the array access throws.
        iqc0 = -1
        iqc1 = -1
        ' A layer counts only if it overlaps the embedded part of the pile. Touching at one
        ' index is not enough. With the embedded part at 3..10, a layer at 10..14 is rejected
        ' because ipat1 is not greater than the layer's start index.
        If m_ipat0 >= m_st_i1(ist) OrElse m_ipat1 <= m_st_i0(ist) Then
            Return False
        End If
        ' The usable range is the intersection of the embedded part and the layer. Example:
        ' embedded part 3..10 and layer 0..5 give iqc0 = 3 and iqc1 = 5.
        iqc0 = Math.Max(m_ipat0, m_st_i0(ist))
        iqc1 = Math.Min(m_ipat1, m_st_i1(ist))
        Return True
    End Function

    ''' <summary>
    ''' Aggiunge dati relativamente alla portata del fusto laterale
    ''' </summary>
    ''' <param name="ist">Indice a cui aggiungere il dato</param>
    ''' <param name="mqs">Metodo da utilizzare</param>
    ''' <param name="ncu">Coefficiente da scegliere per terreni coesivi a breve termine (condizioni non drenate)</param>
    ''' <param name="ncd">Coefficiente da scegliere per terreni coesivi a lungo termine (condizioni drenate)</param>
    ''' <param name="pd">Pulisce i dati di portata</param>
    ''' <returns>Indice dato oppure -1 se strato non attivo</returns>
    ''' <remarks></remarks>
    Friend Function QsAggiungi(ByVal ist As Integer, ByVal mqs As MCalPaloQs, ByVal ncu As Integer, ByVal ncd As Integer, ByVal pd As Boolean) As Integer
        Dim id As Integer
        Dim iqc0 As Integer
        Dim iqc1 As Integer
        Dim nq As Integer

        'Controlla validità 
        If Not Me.StIndiciPaloFusto(ist, iqc0, iqc1) Then
            ' A layer that no longer overlaps the embedded pile loses all its side friction
            ' entries. Data from an earlier geometry therefore does not remain on it.
            m_st_dcqs(ist).Clear()
            Return -1
        End If

        'Aggiungi
        nq = iqc1 - iqc0 + 1
        ' The count includes both ends: iqc0 = 3 and iqc1 = 5 give nq = 3. This path returns
        ' -1 but, unlike the overlap test above, keeps the layer's existing entries.
        If nq <= 0 Then Return -1
        id = -1
        ' With pd False, an entry that already holds the same method is updated in place with
        ' the new coefficients and range. With pd True, a new entry is always appended. The
        ' same method can then appear more than once, and QsIndice finds only the first
        ' occurrence.
        If Not pd Then id = Me.QsIndice(ist, mqs)
        If id >= 0 Then
            m_st_dcqs(ist)(id).Imposta(ncu, ncd, iqc0, nq)
        Else
            Dim dati As New GeoDatiPaloPortataQs(mqs, ncu, ncd, iqc0, nq)
            m_st_dcqs(ist).Add(dati)
            id = m_st_dcqs(ist).Count - 1
        End If
        ' The index is a position in the layer's list. It stays valid only until that list is
        ' cleared, for example by AzzeraPortate with edp True or by a failed overlap test.
        Return id
    End Function

    ''' <summary>
    ''' Controlla se il metodo è attivo
    ''' </summary>
    ''' <param name="ist">Indice strato attivo</param>
    ''' <param name="mqs">Metodo da utilizzare</param>
    ''' <returns>Vero se attivo, falso altrimenti</returns>
    ''' <remarks></remarks>
    Friend Function QsAttivo(ByVal ist As Integer, ByVal mqs As MCalPaloQs) As Boolean
        Dim id As Integer
        ' True when at least one entry on that layer uses the method, even if its computed
        ' values are still zero.
        id = Me.QsIndice(ist, mqs)
        If id < 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Ritorna l'indice del dato associato al metodo
    ''' </summary>
    ''' <param name="ist">Indice strato attivo</param>
    ''' <param name="mqs">Metodo da utilizzare</param>
    ''' <returns>Indice del dato, -1 se non presente</returns>
    ''' <remarks></remarks>
    Friend Function QsIndice(ByVal ist As Integer, ByVal mqs As MCalPaloQs) As Integer
        Dim i As Integer

        'Cerca in elenco
        For i = 0 To m_st_dcqs(ist).Count - 1
            ' Linear search. When a method occurs more than once, the first matching entry
            ' wins.
            If m_st_dcqs(ist)(i).Metodo = mqs Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Riporta l'elenco dei metodi definiti per un certo strato
    ''' </summary>
    ''' <param name="ist">Indice dello strato</param>
    ''' <returns>Elenco dei metodi utilizzati</returns>
    ''' <remarks></remarks>
    Friend Function QsMetodi(ByVal ist As Integer) As MCalPaloQs()
        Dim v As New List(Of MCalPaloQs)
        Dim i As Integer
        For i = 0 To m_st_dcqs(ist).Count - 1
            ' Entries added with pd True can repeat a method, so duplicates are dropped here.
            ' The array keeps the order in which each method first appears.
            If Not v.Contains(m_st_dcqs(ist)(i).Metodo) Then
                v.Add(m_st_dcqs(ist)(i).Metodo)
            End If
        Next
        Return v.ToArray
    End Function

    ''' <summary>
    ''' Aggiunge dati relativamente alla portata laterale del palo in aria
    ''' </summary>
    ''' <param name="iaac">Indice a cui aggiungere il dato</param>
    ''' <param name="mqb">Metodo da utilizzare</param>
    ''' <param name="ncu">Coefficiente da scegliere per terreni coesivi a breve termine (condizioni non drenate)</param>
    ''' <param name="ncd">Coefficiente da scegliere per terreni coesivi a lungo termine (condizioni drenate)</param>
    ''' <param name="pd">Pulisce i dati di portata</param>
    ''' <returns>Indice dato oppure -1 se strato non attivo</returns>
    ''' <remarks></remarks>
    Friend Function QaacAggiungi(ByVal iaac As Integer, ByVal mqb As MCalPaloQb, ByVal ncu As Integer, ByVal ncd As Integer, ByVal pd As Boolean) As Integer
        Dim id As Integer

        'Controlla validità 
        If m_aac_iz(iaac) < 0 Then
            m_aac_dcqb(iaac).Clear()
            Return -1
        End If

        'Aggiungi
        id = -1
        ' The pd rule is the same as for side friction: False reuses the entry for the method,
        ' True always appends.
        If Not pd Then id = Me.QaacIndice(iaac, mqb)
        If id >= 0 Then
            m_aac_dcqb(iaac)(id).Imposta(ncu, ncd)
        Else
            Dim dati As New GeoDatiPaloPortataQb(mqb, ncu, ncd)
            m_aac_dcqb(iaac).Add(dati)
            id = m_aac_dcqb(iaac).Count - 1
        End If
        Return id
    End Function

    ''' <summary>
    ''' Controlla se il metodo è attivo
    ''' </summary>
    ''' <param name="iaac">Indice tratto palo attivo</param>
    ''' <param name="mqb">Metodo da utilizzare</param>
    ''' <returns>Vero se attivo, falso altrimenti</returns>
    ''' <remarks></remarks>
    Friend Function QaacAttivo(ByVal iaac As Integer, ByVal mqb As MCalPaloQb) As Boolean
        Dim id As Integer
        id = Me.QaacIndice(iaac, mqb)
        If id < 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Ritorna l'indice del dato associato al metodo
    ''' </summary>
    ''' <param name="iaac">Indice tratto palo attivo</param>
    ''' <param name="mqb">Metodo da utilizzare</param>
    ''' <returns>Indice del dato, -1 se non presente</returns>
    ''' <remarks></remarks>
    Friend Function QaacIndice(ByVal iaac As Integer, ByVal mqb As MCalPaloQb) As Integer
        Dim i As Integer

        'Cerca in elenco
        For i = 0 To m_aac_dcqb(iaac).Count - 1
            If m_aac_dcqb(iaac)(i).Metodo = mqb Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Riporta l'elenco dei metodi definiti per un certo tratto palo in aria
    ''' </summary>
    ''' <param name="iaac">Indice del tratto palo</param>
    ''' <returns>Elenco dei metodi utilizzati</returns>
    ''' <remarks></remarks>
    Friend Function QaacMetodi(ByVal iaac As Integer) As MCalPaloQb()
        Dim v As New List(Of MCalPaloQb)
        Dim i As Integer
        For i = 0 To m_aac_dcqb(iaac).Count - 1
            If Not v.Contains(m_aac_dcqb(iaac)(i).Metodo) Then
                v.Add(m_aac_dcqb(iaac)(i).Metodo)
            End If
        Next
        Return v.ToArray
    End Function

    ''' <summary>
    ''' Aggiunge dati relativamente alla portata del tratto palo in terreno
    ''' </summary>
    ''' <param name="iaat">Indice a cui aggiungere il dato</param>
    ''' <param name="mra">Metodo da utilizzare</param>
    ''' <param name="ncu">Coefficiente da scegliere per terreni coesivi a breve termine (condizioni non drenate)</param>
    ''' <param name="ncd">Coefficiente da scegliere per terreni coesivi a lungo termine (condizioni drenate)</param>
    ''' <param name="pd">Pulisce i dati di portata</param>
    ''' <returns>Indice dato oppure -1 se strato non attivo</returns>
    ''' <remarks></remarks>
    Friend Function RaatAggiungi(ByVal iaat As Integer, ByVal mra As MCalPaloRa, ByVal ncu As Integer, ByVal ncd As Integer, ByVal pd As Boolean) As Integer
        Dim id As Integer

        'Controlla validità 
        If m_aat_iz(iaat) < 0 Then
            m_aat_dcra(iaat).Clear()
            Return -1
        End If

        'Aggiungi
        id = -1
        If Not pd Then id = Me.RaatIndice(iaat, mra)
        If id >= 0 Then
            m_aat_dcra(iaat)(id).Imposta(ncu, ncd)
        Else
            Dim dati As New GeoDatiPaloResistenzaRa(mra, ncu, ncd)
            m_aat_dcra(iaat).Add(dati)
            id = m_aat_dcra(iaat).Count - 1
        End If
        Return id
    End Function

    ''' <summary>
    ''' Controlla se il metodo è attivo
    ''' </summary>
    ''' <param name="iaat">Indice tratto palo in terreno attivo</param>
    ''' <param name="mra">Metodo da utilizzare</param>
    ''' <returns>Vero se attivo, falso altrimenti</returns>
    ''' <remarks></remarks>
    Friend Function RaatAttivo(ByVal iaat As Integer, ByVal mra As MCalPaloRa) As Boolean
        Dim id As Integer
        id = Me.RaatIndice(iaat, mra)
        If id < 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Ritorna l'indice del dato associato al metodo
    ''' </summary>
    ''' <param name="iaat">Indice strato attivo</param>
    ''' <param name="mra">Metodo da utilizzare</param>
    ''' <returns>Indice del dato, -1 se non presente</returns>
    ''' <remarks></remarks>
    Friend Function RaatIndice(ByVal iaat As Integer, ByVal mra As MCalPaloRa) As Integer
        Dim i As Integer

        'Cerca in elenco
        For i = 0 To m_aat_dcra(iaat).Count - 1
            If m_aat_dcra(iaat)(i).Metodo = mra Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Riporta l'elenco dei metodi definiti per un certo tratto palo
    ''' </summary>
    ''' <param name="iaat">Indice del tratto palo</param>
    ''' <returns>Elenco dei metodi utilizzati</returns>
    ''' <remarks></remarks>
    Friend Function RaatMetodi(ByVal iaat As Integer) As MCalPaloRa()
        Dim v As New List(Of MCalPaloRa)
        Dim i As Integer
        For i = 0 To m_aat_dcra(iaat).Count - 1
            If Not v.Contains(m_aat_dcra(iaat)(i).Metodo) Then
                v.Add(m_aat_dcra(iaat)(i).Metodo)
            End If
        Next
        Return v.ToArray
    End Function

    ''' <summary>
    ''' Aggiunge dati relativamente alla portata del fusto inferiore
    ''' </summary>
    ''' <param name="mqb">Metodo da utilizzare</param>
    ''' <param name="ncu">Coefficiente da scegliere per terreni coesivi a breve termine (condizioni non drenate)</param>
    ''' <param name="ncd">Coefficiente da scegliere per terreni coesivi a lungo termine (condizioni drenate)</param>
    ''' <param name="pd">Pulisce i dati di portata</param>
    ''' <returns>Indice dato oppure -1 se strato non attivo</returns>
    ''' <remarks></remarks>
    Friend Function QbAggiungi(ByVal mqb As MCalPaloQb, ByVal ncu As Integer, ByVal ncd As Integer, ByVal pd As Boolean) As Integer
        Dim id As Integer

        'Controlla validità 
        If m_ipa1 < 0 OrElse m_ipa1 <> m_ipat1 Then
            m_st_dcqb.Clear()
            Return -1
        End If

        'Aggiungi
        id = -1
        ' Tip entries follow the same pd rule. There is one list for the whole pile, not one
        ' per layer.
        If Not pd Then id = Me.QbIndice(mqb)
        If id >= 0 Then
            m_st_dcqb(id).Imposta(ncu, ncd)
        Else
            Dim dati As New GeoDatiPaloPortataQb(mqb, ncu, ncd)
            m_st_dcqb.Add(dati)
            id = m_st_dcqb.Count - 1
        End If
        Return id
    End Function

    ''' <summary>
    ''' Controlla se il metodo è attivo
    ''' </summary>
    ''' <param name="mqb">Metodo da utilizzare</param>
    ''' <returns>Vero se attivo, falso altrimenti</returns>
    ''' <remarks></remarks>
    Friend Function QbAttivo(ByVal mqb As MCalPaloQb) As Boolean
        Dim id As Integer
        id = Me.QbIndice(mqb)
        If id < 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Ritorna l'indice del dato associato al metodo
    ''' </summary>
    ''' <param name="mqb">Metodo da utilizzare</param>
    ''' <returns>Indice del dato, -1 se non presente</returns>
    ''' <remarks></remarks>
    Friend Function QbIndice(ByVal mqb As MCalPaloQb) As Integer
        Dim i As Integer

        'Cerca in elenco
        For i = 0 To m_st_dcqb.Count - 1
            If m_st_dcqb(i).Metodo = mqb Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Riporta l'elenco dei metodi definiti
    ''' </summary>
    ''' <returns>Elenco dei metodi</returns>
    ''' <remarks></remarks>
    Friend Function QbMetodi() As MCalPaloQb()
        Dim v As New List(Of MCalPaloQb)
        Dim i As Integer
        For i = 0 To m_st_dcqb.Count - 1
            If Not v.Contains(m_st_dcqb(i).Metodo) Then
                v.Add(m_st_dcqb(i).Metodo)
            End If
        Next
        Return v.ToArray
    End Function

    ''' <summary>
    ''' Aggiunge dati relativamente alla resistenza di trazione per uno strato
    ''' </summary>
    ''' <param name="ist">Indice a cui aggiungere il dato</param>
    ''' <param name="mpl">Metodo da utilizzare</param>
    ''' <param name="ncu">Coefficiente da scegliere per terreni coesivi a breve termine (condizioni non drenate)</param>
    ''' <param name="ncd">Coefficiente da scegliere per terreni coesivi a lungo termine (condizioni drenate)</param>
    ''' <param name="pd">Pulisce i dati di portata</param>
    ''' <returns>Indice del dato aggiunto oppure con valore -1 se strato non attivo </returns>
    ''' <remarks></remarks>
    Friend Function TrAggiungi(ByVal ist As Integer, ByVal mpl As MCalPaloTr, ByVal ncu As Integer, ByVal ncd As Integer, ByVal pd As Boolean) As Integer
        Dim id As Integer
        Dim iqc0 As Integer
        Dim iqc1 As Integer
        Dim nq As Integer

        'Controlla validità 
        If Not Me.StIndiciPaloFusto(ist, iqc0, iqc1) Then
            m_st_dctr(ist).Clear()
            Return -1
        End If

        'Aggiungi
        nq = iqc1 - iqc0 + 1
        If nq <= 0 Then Return -1
        id = -1
        If Not pd Then id = Me.TrIndice(ist, mpl)
        If id >= 0 Then
            m_st_dctr(ist)(id).Imposta(ncu, ncd, iqc0, nq)
        Else
            Dim dati As New GeoDatiPaloResistenzaTr(mpl, ncu, ncd, iqc0, nq)
            m_st_dctr(ist).Add(dati)
            id = m_st_dctr(ist).Count - 1
        End If
        Return id
    End Function

    ''' <summary>
    ''' Controlla se il metodo è attivo
    ''' </summary>
    ''' <param name="ist">Indice strato attivo</param>
    ''' <param name="mpl">Metodo da utilizzare</param>
    ''' <returns>Vero se attivo, falso altrimenti</returns>
    ''' <remarks></remarks>
    Friend Function TrAttivo(ByVal ist As Integer, ByVal mpl As MCalPaloTr) As Boolean
        Dim id As Integer
        id = Me.TrIndice(ist, mpl)
        If id < 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Ritorna l'indice del dato associato al metodo
    ''' </summary>
    ''' <param name="ist">Indice strato attivo</param>
    ''' <param name="mpl">Metodo da utilizzare</param>
    ''' <returns>Indice del dato, -1 se non presente</returns>
    ''' <remarks></remarks>
    Friend Function TrIndice(ByVal ist As Integer, ByVal mpl As MCalPaloTr) As Integer
        Dim i As Integer

        'Cerca in elenco
        For i = 0 To m_st_dctr(ist).Count - 1
            If m_st_dctr(ist)(i).Metodo = mpl Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Riporta l'elenco dei metodi definiti per uno strato
    ''' </summary>
    ''' <param name="ist">Indice a cui aggiungere il dato</param>
    ''' <returns>Elenco dei metodi</returns>
    ''' <remarks></remarks>
    Friend Function TrMetodi(ByVal ist As Integer) As MCalPaloTr()
        Dim v As New List(Of MCalPaloTr)
        Dim i As Integer
        For i = 0 To m_st_dctr(ist).Count - 1
            If Not v.Contains(m_st_dctr(ist)(i).Metodo) Then
                v.Add(m_st_dctr(ist)(i).Metodo)
            End If
        Next
        Return v.ToArray
    End Function

    ''' <summary>
    ''' Aggiunge dati relativamente al coefficiente di sottofondo o modulo di reazione
    ''' </summary>
    ''' <param name="ist">Indice a cui aggiungere il dato</param>
    ''' <param name="mks">Metodo da utilizzare</param>
    ''' <param name="pd">Pulisce i dati di portata</param>
    ''' <returns>Indice del dato aggiunto oppure con valore -1 se strato non attivo</returns>
    ''' <remarks></remarks>
    Friend Function KsAggiungi(ByVal ist As Integer, ByVal mks As MCalPaloKs, ByVal pd As Boolean) As Integer
        Dim id As Integer
        Dim iqc0 As Integer
        Dim iqc1 As Integer
        Dim nq As Integer

        'Controlla validità 
        If Not Me.StIndiciPaloFusto(ist, iqc0, iqc1) Then
            m_st_dcks(ist).Clear()
            Return -1
        End If

        'Aggiungi
        nq = iqc1 - iqc0 + 1
        If nq <= 0 Then Return -1
        id = -1
        If Not pd Then id = Me.KsIndice(ist, mks)
        If id >= 0 Then
            ' Ks entries hold no soil coefficients, so only the coordinate start and count are
            ' refreshed.
            m_st_dcks(ist)(id).Imposta(iqc0, nq)
        Else
            Dim dati As New GeoDatiPaloModuloKs(mks, iqc0, nq)
            m_st_dcks(ist).Add(dati)
            id = m_st_dcks(ist).Count - 1
        End If
        Return id
    End Function

    ''' <summary>
    ''' Controlla se il metodo è attivo
    ''' </summary>
    ''' <param name="ist">Indice strato attivo</param>
    ''' <param name="mks">Metodo da utilizzare</param>
    ''' <returns>Vero se attivo, falso altrimenti</returns>
    ''' <remarks></remarks>
    Friend Function KsAttivo(ByVal ist As Integer, ByVal mks As MCalPaloKs) As Boolean
        Dim id As Integer
        id = Me.KsIndice(ist, mks)
        If id < 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Ritorna l'indice del dato associato al metodo
    ''' </summary>
    ''' <param name="ist">Indice strato attivo</param>
    ''' <param name="mks">Metodo da utilizzare</param>
    ''' <returns>Indice del dato, -1 se non presente</returns>
    ''' <remarks></remarks>
    Friend Function KsIndice(ByVal ist As Integer, ByVal mks As MCalPaloKs) As Integer
        Dim i As Integer

        'Cerca in elenco
        For i = 0 To m_st_dcks(ist).Count - 1
            If m_st_dcks(ist)(i).Metodo = mks Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Riporta l'elenco dei metodi definiti per uno strato
    ''' </summary>
    ''' <param name="ist">Indice a cui aggiungere il dato</param>
    ''' <returns>Elenco dei metodi</returns>
    ''' <remarks></remarks>
    Friend Function KsMetodi(ByVal ist As Integer) As MCalPaloKs()
        Dim v As New List(Of MCalPaloKs)
        Dim i As Integer
        For i = 0 To m_st_dcks(ist).Count - 1
            If Not v.Contains(m_st_dcks(ist)(i).Metodo) Then
                v.Add(m_st_dcks(ist)(i).Metodo)
            End If
        Next
        Return v.ToArray
    End Function
#End Region

#Region "Funzioni di verifica dei dati"
    ''' <summary>
    ''' Calcola il massimo e minimo degli indici fs e ft per uno strato intero
    ''' </summary>
    ''' <param name="ist">Indice dello strato</param>
    ''' <param name="fsc_min">Minimo indice compressione fs</param>
    ''' <param name="fsc_max">Massimo indice compressione fs</param>
    ''' <param name="fst_min">Minimo indice trazione ft</param>
    ''' <param name="fst_max">Massimo indice trazione ft</param>
    ''' <returns>Vero se calcolato, falso se non attivo</returns>
    ''' <remarks></remarks>
    Public Function MinMaxQsFsParz(ByVal ist As Integer, ByRef fsc_min As Double, ByRef fsc_max As Double, ByRef fst_min As Double, ByRef fst_max As Double) As Boolean
        Dim ida_fsc_min, ida_fsc_max, ida_fst_min, ida_fst_max As Integer
        Dim iqc_fsc_min, iqc_fsc_max, iqc_fst_min, iqc_fst_max As Integer
        ' The Public overload discards the position outputs. They are computed by the Friend
        ' overload.
        Return MinMaxQsFsParz(ist, fsc_min, fsc_max, fst_min, fst_max, ida_fsc_min, iqc_fsc_min, ida_fsc_max, iqc_fsc_max, ida_fst_min, iqc_fst_min, ida_fst_max, iqc_fst_max)
    End Function

    ''' <summary>
    ''' Calcola il massimo e minimo degli indici fs e ft per uno strato intero
    ''' </summary>
    ''' <param name="ist">Indice dello strato</param>
    ''' <param name="fsc_min">Minimo indice compressione fs</param>
    ''' <param name="fsc_max">Massimo indice compressione fs</param>
    ''' <param name="fst_min">Minimo indice trazione ft</param>
    ''' <param name="fst_max">Massimo indice trazione ft</param>
    ''' <param name="ida_fsc_min">Indice dell'accesso al dato fsc minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_fsc_min">Indice della coordinata di richiamo fsc minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="ida_fsc_max">Indice dell'accesso al dato fsc massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_fsc_max">Indice della coordinata di richiamo fsc massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="ida_fst_min">Indice dell'accesso al dato fst minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_fst_min">Indice della coordinata di richiamo fst minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="ida_fst_max">Indice dell'accesso al dato fst massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_fst_max">Indice della coordinata di richiamo fst massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <returns>Vero se calcolato, falso se non disponibile</returns>
    ''' <remarks></remarks>
    Friend Function MinMaxQsFsParz(ByVal ist As Integer, ByRef fsc_min As Double, ByRef fsc_max As Double, ByRef fst_min As Double, ByRef fst_max As Double, _
                           ByRef ida_fsc_min As Integer, ByRef iqc_fsc_min As Integer, ByRef ida_fsc_max As Integer, ByRef iqc_fsc_max As Integer, _
                           ByRef ida_fst_min As Integer, ByRef iqc_fst_min As Integer, ByRef ida_fst_max As Integer, ByRef iqc_fst_max As Integer) As Boolean
        Dim c_fsc_min, c_fsc_max, c_fst_min, c_fst_max As Double
        Dim cda_fsc_min, cda_fsc_max, cda_fst_min, cda_fst_max As Integer
        Dim ccda_fsc_min, ccda_fsc_max, ccda_fst_min, ccda_fst_max As Integer
        Dim ciqc_fsc_min, ciqc_fsc_max, ciqc_fst_min, ciqc_fst_max As Integer
        Dim i As Integer
        fsc_min = 0.0
        fsc_max = 0.0
        fst_min = 0.0
        fst_max = 0.0
        ida_fsc_min = -1 : iqc_fsc_min = -1 : ida_fsc_max = -1 : iqc_fsc_max = -1
        ida_fst_min = -1 : iqc_fst_min = -1 : ida_fst_max = -1 : iqc_fst_max = -1
        ' If the layer has no entries, the outputs keep 0.0 and -1 and the function returns
        ' False.
        If m_st_dcqs(ist).Count <= 0 Then Return False
        ' The first entry seeds all four values. The results therefore always come from
        ' existing entries and never from the 0.0 defaults.
        ida_fsc_min = 0 : ida_fsc_max = 0 : ida_fst_min = 0 : ida_fst_max = 0
        m_st_dcqs(ist)(0).MinMaxFs(fsc_min, fsc_max, fst_min, fst_max, cda_fsc_min, iqc_fsc_min, cda_fsc_max, iqc_fsc_max, cda_fst_min, iqc_fst_min, cda_fst_max, iqc_fst_max)
        ' Compression values of each entry are divided by its CoeffCuC, and tension values by
        ' its CoeffCuT, before any comparison. Entries are therefore ranked on the scaled
        ' values. Example: an fsc maximum of 120 with CoeffCuC 1.2 is compared as 100. A
        ' coefficient of 0 gives an infinite or NaN Double, not an exception.
        fsc_min = fsc_min / m_st_dcqs(ist)(0).CoeffCuC
        fsc_max = fsc_max / m_st_dcqs(ist)(0).CoeffCuC
        fst_min = fst_min / m_st_dcqs(ist)(0).CoeffCuT
        fst_max = fst_max / m_st_dcqs(ist)(0).CoeffCuT
        For i = 1 To m_st_dcqs(ist).Count - 1
            m_st_dcqs(ist)(i).MinMaxFs(c_fsc_min, c_fsc_max, c_fst_min, c_fst_max, ccda_fsc_min, ciqc_fsc_min, ccda_fsc_max, ciqc_fsc_max, ccda_fst_min, ciqc_fst_min, ccda_fst_max, ciqc_fst_max)
            c_fsc_min = c_fsc_min / m_st_dcqs(ist)(i).CoeffCuC
            c_fsc_max = c_fsc_max / m_st_dcqs(ist)(i).CoeffCuC
            c_fst_min = c_fst_min / m_st_dcqs(ist)(i).CoeffCuT
            c_fst_max = c_fst_max / m_st_dcqs(ist)(i).CoeffCuT
            ' Comparisons are strict, so when two scaled values are equal the earlier entry is
            ' kept.
            If fsc_min > c_fsc_min Then
                fsc_min = c_fsc_min
                ida_fsc_min = i
                cda_fsc_min = ccda_fsc_min
                iqc_fsc_min = ciqc_fsc_min
            End If
            If fsc_max < c_fsc_max Then
                fsc_max = c_fsc_max
                ida_fsc_max = i
                cda_fsc_max = ccda_fsc_max
                iqc_fsc_max = ciqc_fsc_max
            End If
            If fst_min > c_fst_min Then
                fst_min = c_fst_min
                ida_fst_min = i
                cda_fst_min = ccda_fst_min
                iqc_fst_min = ciqc_fst_min
            End If
            If fst_max < c_fst_max Then
                fst_max = c_fst_max
                ida_fst_max = i
                cda_fst_max = ccda_fst_max
                iqc_fst_max = ciqc_fst_max
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Calcola il massimo e minimo degli indici fs e ft lungo la lunghezza palo, limitatamente all'interno del terreno
    ''' </summary>
    ''' <param name="fsc_min">Minimo interno indice compressione fs</param>
    ''' <param name="fsc_max">Massimo interno indice compressione fs</param>
    ''' <param name="fst_min">Minimo interno indice trazione ft</param>
    ''' <param name="fst_max">Massimo interno indice trazione ft</param>
    ''' <returns>Se calcolato, falso se non disponibile</returns>
    ''' <remarks></remarks>
    Public Function MinMaxQsFsParz(ByRef fsc_min As Double, ByRef fsc_max As Double, ByRef fst_min As Double, ByRef fst_max As Double) As Boolean
        Dim cist_fsc_min, cist_fsc_max, cist_fst_min, cist_fst_max As Integer
        Dim cida_fsc_min, cida_fsc_max, cida_fst_min, cida_fst_max As Integer
        Dim ciqc_fsc_min, ciqc_fsc_max, ciqc_fst_min, ciqc_fst_max As Integer
        ' The Public overload returns only the values. Layer, entry and coordinate positions
        ' are computed and dropped.
        Return MinMaxQsFsParz(fsc_min, fsc_max, fst_min, fst_max, cist_fsc_min, cida_fsc_min, ciqc_fsc_min, cist_fsc_max, cida_fsc_max, ciqc_fsc_max, cist_fst_min, cida_fst_min, ciqc_fst_min, cist_fst_max, cida_fst_max, ciqc_fst_max)
    End Function

    ''' <summary>
    ''' Calcola il massimo e minimo degli indici fs e ft lungo la lunghezza palo, limitatamente all'interno del terreno
    ''' </summary>
    ''' <param name="fsc_min">Minimo interno indice compressione fs</param>
    ''' <param name="fsc_max">Massimo interno indice compressione fs</param>
    ''' <param name="fst_min">Minimo interno indice trazione ft</param>
    ''' <param name="fst_max">Massimo interno indice trazione ft</param>
    ''' <param name="ist_fsc_min">Indice dell'accesso al dato fsc minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="ida_fsc_min">Indice dell'accesso al dato fsc minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_fsc_min">Indice della coordinata di richiamo fsc minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="ist_fsc_max">Indice dell'accesso al dato fsc massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="ida_fsc_max">Indice dell'accesso al dato fsc massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_fsc_max">Indice della coordinata di richiamo fsc massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="ist_fst_min">Indice dell'accesso al dato fst minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="ida_fst_min">Indice dell'accesso al dato fst minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_fst_min">Indice della coordinata di richiamo fst minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="ist_fst_max">Indice dell'accesso al dato fst massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="ida_fst_max">Indice dell'accesso al dato fst massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_fst_max">Indice della coordinata di richiamo fst massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <returns>Se calcolato, falso se non disponibile</returns>
    ''' <remarks></remarks>
    Friend Function MinMaxQsFsParz(ByRef fsc_min As Double, ByRef fsc_max As Double, ByRef fst_min As Double, ByRef fst_max As Double, _
                           ByRef ist_fsc_min As Integer, ByRef ida_fsc_min As Integer, ByRef iqc_fsc_min As Integer, ByRef ist_fsc_max As Integer, ByRef ida_fsc_max As Integer, ByRef iqc_fsc_max As Integer, _
                           ByRef ist_fst_min As Integer, ByRef ida_fst_min As Integer, ByRef iqc_fst_min As Integer, ByRef ist_fst_max As Integer, ByRef ida_fst_max As Integer, ByRef iqc_fst_max As Integer) As Boolean
        Dim c_fsc_min, c_fsc_max, c_fst_min, c_fst_max As Double
        Dim ciqc_fsc_min, ciqc_fsc_max, ciqc_fst_min, ciqc_fst_max As Integer
        Dim cida_fsc_min, cida_fsc_max, cida_fst_min, cida_fst_max As Integer
        Dim ist, nst As Integer
        Dim found As Boolean

        fsc_min = 0.0
        fsc_max = 0.0
        fst_min = 0.0
        fst_max = 0.0
        ist_fsc_min = -1 : ida_fsc_min = -1 : iqc_fsc_min = -1
        ist_fsc_max = -1 : ida_fsc_max = -1 : iqc_fsc_max = -1
        ist_fst_min = -1 : ida_fst_min = -1 : iqc_fst_min = -1
        ist_fst_max = -1 : ida_fst_max = -1 : iqc_fst_max = -1
        nst = Me.m_nst
        If nst <= 0 Then Return False

        'Cerca il primo dato e lo assegna come valore iniziale
        found = False
        ' The first layer with any side friction data seeds all four values and their indices
        ' in one call. Later comparisons are strict, so on ties the earliest layer is kept.
        For ist = 0 To nst - 1
            If MinMaxQsFsParz(ist, fsc_min, fsc_max, fst_min, fst_max, _
                           ida_fsc_min, iqc_fsc_min, ida_fsc_max, iqc_fsc_max, _
                           ida_fst_min, iqc_fst_min, ida_fst_max, iqc_fst_max) Then
                'Valori indice di strato iniziali
                ist_fsc_min = ist : ist_fsc_max = ist : ist_fst_min = ist : ist_fst_max = ist
                'Dati trovati
                found = True
                Exit For
            End If
        Next
        If Not found Then Return False

        'Cerca i dati successivi
        For ist = ist + 1 To nst - 1
            If MinMaxQsFsParz(ist, c_fsc_min, c_fsc_max, c_fst_min, c_fst_max, _
                           cida_fsc_min, ciqc_fsc_min, cida_fsc_max, ciqc_fsc_max, _
                           cida_fst_min, ciqc_fst_min, cida_fst_max, ciqc_fst_max) Then
                If fsc_min > c_fsc_min Then
                    fsc_min = c_fsc_min
                    ist_fsc_min = ist
                    ida_fsc_min = cida_fsc_min
                    iqc_fsc_min = ciqc_fsc_min
                End If
                If fsc_max < c_fsc_max Then
                    fsc_max = c_fsc_max
                    ist_fsc_max = ist
                    ida_fsc_max = cida_fsc_max
                    iqc_fsc_max = ciqc_fsc_max
                End If
                If fst_min > c_fst_min Then
                    fst_min = c_fst_min
                    ist_fst_min = ist
                    ida_fst_min = cida_fst_min
                    iqc_fst_min = ciqc_fst_min
                End If
                If fst_max < c_fst_max Then
                    fst_max = c_fst_max
                    ist_fst_max = ist
                    ida_fst_max = cida_fst_max
                    iqc_fst_max = ciqc_fst_max
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Calcola il massimo e minimo degli indici fs e ft globalmente dove definiti
    ''' e priottetizzando la punta del palo
    ''' </summary>
    ''' <param name="fsc_min">Minimo indice compressione fs</param>
    ''' <param name="fsc_max">Massimo indice compressione fs</param>
    ''' <param name="fst_min">Minimo indice trazione ft</param>
    ''' <param name="fst_max">Massimo indice trazione ft</param>
    ''' <returns>Vero se calcolato, falso altrimenti</returns>
    ''' <remarks></remarks>
    Public Function MinMaxQsFsDef(ByRef fsc_min As Double, ByRef fsc_max As Double, ByRef fst_min As Double, ByRef fst_max As Double) As Boolean
        Dim ciqc_fsc_min, ciqc_fsc_max, ciqc_fst_min, ciqc_fst_max As Integer
        Return MinMaxQsFsDef(fsc_min, fsc_max, fst_min, fst_max, ciqc_fsc_min, ciqc_fsc_max, ciqc_fst_min, ciqc_fst_max)
    End Function

    ''' <summary>
    ''' Calcola il massimo e minimo degli indici fs e ft globalmente dove definiti
    ''' e priottetizzando la punta del palo
    ''' </summary>
    ''' <param name="fsc_min">Minimo indice compressione fs</param>
    ''' <param name="fsc_max">Massimo indice compressione fs</param>
    ''' <param name="fst_min">Minimo indice trazione ft</param>
    ''' <param name="fst_max">Massimo indice trazione ft</param>
    ''' <param name="iqc_fsc_min">Indice della coordinata di richiamo fsc minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_fsc_max">Indice della coordinata di richiamo fsc massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_fst_min">Indice della coordinata di richiamo fst minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_fst_max">Indice della coordinata di richiamo fst massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <returns>Vero se calcolato, falso altrimenti</returns>
    ''' <remarks></remarks>
    Friend Function MinMaxQsFsDef(ByRef fsc_min As Double, ByRef fsc_max As Double, ByRef fst_min As Double, ByRef fst_max As Double, _
                         ByRef iqc_fsc_min As Integer, ByRef iqc_fsc_max As Integer, ByRef iqc_fst_min As Integer, ByRef iqc_fst_max As Integer) As Boolean
        Dim i As Integer
        fsc_min = 0.0
        fsc_max = 0.0
        fst_min = 0.0
        fst_max = 0.0
        iqc_fsc_min = -1 : iqc_fsc_max = -1 : iqc_fst_min = -1 : iqc_fst_max = -1
        ' The scan covers the per-coordinate arrays over the embedded part only, ipat0..ipat1
        ' inclusive, so those arrays need at least ipat1+1 elements. If ipat0 is greater than
        ' ipat1, the loop does not run and the value at ipat0 is returned.
        If m_qc.Count <= 0 OrElse m_ipat0 < 0 OrElse m_ipat1 < 0 Then Return False
        ' The scan is seeded at ipat0 and later comparisons are strict. On ties, the lowest
        ' coordinate index is therefore reported.
        fsc_min = m_qc_fsc(m_ipat0) : fsc_max = m_qc_fsc(m_ipat0)
        fst_min = m_qc_fst(m_ipat0) : fst_max = m_qc_fst(m_ipat0)
        iqc_fsc_min = m_ipat0 : iqc_fsc_max = m_ipat0
        iqc_fst_min = m_ipat0 : iqc_fst_max = m_ipat0
        For i = m_ipat0 + 1 To m_ipat1
            If fsc_min > m_qc_fsc(i) Then fsc_min = m_qc_fsc(i) : iqc_fsc_min = i
            If fsc_max < m_qc_fsc(i) Then fsc_max = m_qc_fsc(i) : iqc_fsc_max = i
            If fst_min > m_qc_fst(i) Then fst_min = m_qc_fst(i) : iqc_fst_min = i
            If fst_max < m_qc_fst(i) Then fst_max = m_qc_fst(i) : iqc_fst_max = i
        Next
        Return True
    End Function

    ''' <summary>
    ''' Calcola il massimo e minimo dei movimenti laterali per uno strato intero
    ''' </summary>
    ''' <param name="ist">Indice dello strato</param>
    ''' <param name="plc_min">Minimo indice compressione plc</param>
    ''' <param name="plc_max">Massimo indice compressione plc</param>
    ''' <returns>Vero se calcolato, falso se non attivo</returns>
    ''' <remarks></remarks>
    Public Function MinMaxTrPlParz(ByVal ist As Integer, ByRef plc_min As Double, ByRef plc_max As Double) As Boolean
        Dim ida_plc_min As Integer
        Dim iqc_plc_min, ida_plc_max, iqc_plc_max As Integer
        Return MinMaxTrPlParz(ist, plc_min, plc_max, ida_plc_min, iqc_plc_min, ida_plc_max, iqc_plc_max)
    End Function

    ''' <summary>
    ''' Calcola il massimo e minimo degli indici plc per uno strato intero
    ''' </summary>
    ''' <param name="ist">Indice dello strato</param>
    ''' <param name="plc_min">Minimo indice compressione plc</param>
    ''' <param name="plc_max">Massimo indice compressione plc</param>
    ''' <param name="ida_plc_min">Indice dell'accesso al dato plc minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_plc_min">Indice della coordinata di richiamo plc minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="ida_plc_max">Indice dell'accesso al dato plc massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_plc_max">Indice della coordinata di richiamo plc massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <returns>Vero se calcolato, falso se non attivo</returns>
    ''' <remarks></remarks>
    Friend Function MinMaxTrPlParz(ByVal ist As Integer, ByRef plc_min As Double, ByRef plc_max As Double, ByRef ida_plc_min As Integer, ByRef iqc_plc_min As Integer, ByRef ida_plc_max As Integer, ByRef iqc_plc_max As Integer) As Boolean
        Dim c_plc_min, c_plc_max As Double
        Dim cda_plc_min, cda_plc_max As Integer
        Dim ccda_plc_min, ccda_plc_max As Integer
        Dim ciqc_plc_min, ciqc_plc_max As Integer
        Dim i As Integer
        plc_min = 0.0
        plc_max = 0.0
        ida_plc_min = -1 : iqc_plc_min = -1 : ida_plc_max = -1 : iqc_plc_max = -1
        ' A layer without tension entries returns False with 0.0 values and -1 indices.
        If m_st_dctr(ist).Count <= 0 Then Return False
        ida_plc_min = 0 : ida_plc_max = 0
        m_st_dctr(ist)(0).MinMaxPl(plc_min, plc_max, cda_plc_min, iqc_plc_min, cda_plc_max, iqc_plc_max)
        ' Only CoeffCuC scales the values here, for both minimum and maximum.
        plc_min = plc_min / m_st_dctr(ist)(0).CoeffCuC
        plc_max = plc_max / m_st_dctr(ist)(0).CoeffCuC
        For i = 1 To m_st_dctr(ist).Count - 1
            m_st_dctr(ist)(i).MinMaxPl(c_plc_min, c_plc_max, ccda_plc_min, ciqc_plc_min, ccda_plc_max, ciqc_plc_max)
            c_plc_min = c_plc_min / m_st_dctr(ist)(i).CoeffCuC
            c_plc_max = c_plc_max / m_st_dctr(ist)(i).CoeffCuC
            If plc_min > c_plc_min Then plc_min = c_plc_min : ida_plc_min = i : cda_plc_min = ccda_plc_min : iqc_plc_min = ciqc_plc_min
            If plc_max < c_plc_max Then plc_max = c_plc_max : ida_plc_max = i : cda_plc_max = ccda_plc_max : iqc_plc_max = ciqc_plc_max
        Next
        Return True
    End Function

    ''' <summary>
    ''' Calcola il massimo e minimo degli indici plc (globalmente dove definiti)
    ''' </summary>
    ''' <param name="plc_min">Minimo indice compressione plc</param>
    ''' <param name="plc_max">Massimo indice compressione plc</param>
    ''' <returns>Vero se calcolati, falso altrimenti</returns>
    ''' <remarks></remarks>
    Public Function MinMaxTrPlParz(ByRef plc_min As Double, ByRef plc_max As Double) As Boolean
        Dim cist_plc_min, cist_plc_max As Integer
        Dim ida_plc_min, ida_plc_max As Integer
        Dim iqc_plc_min, iqc_plc_max As Integer
        Return MinMaxTrPlParz(plc_min, plc_max, cist_plc_min, ida_plc_min, iqc_plc_min, cist_plc_max, ida_plc_max, iqc_plc_max)
    End Function

    ''' <summary>
    ''' Calcola il massimo e minimo degli indici plc (globalmente dove definiti)
    ''' </summary>
    ''' <param name="plc_min">Minimo indice compressione plc</param>
    ''' <param name="plc_max">Massimo indice compressione plc</param>
    ''' <param name="ist_plc_min">Indice dell'accesso al dato plc minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="ida_plc_min">Indice dell'accesso al dato plc minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_plc_min">Indice della coordinata di richiamo plc minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="ist_plc_max">Indice dell'accesso al dato plc massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="ida_plc_max">Indice dell'accesso al dato plc massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_plc_max">Indice della coordinata di richiamo plc massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <returns>Vero se calcolati, falso altrimenti</returns>
    ''' <remarks></remarks>
    Friend Function MinMaxTrPlParz(ByRef plc_min As Double, ByRef plc_max As Double, _
                               ByRef ist_plc_min As Integer, ByRef ida_plc_min As Integer, ByRef iqc_plc_min As Integer, _
                               ByRef ist_plc_max As Integer, ByRef ida_plc_max As Integer, ByRef iqc_plc_max As Integer) As Boolean
        Dim c_plc_min, c_plc_max As Double
        Dim ciqc_plc_min, ciqc_plc_max As Integer
        Dim cda_plc_min, cda_plc_max As Integer
        Dim ist, nst As Integer
        Dim found As Boolean

        'Inizializza
        plc_min = 0.0
        plc_max = 0.0
        ist_plc_min = -1 : ida_plc_min = -1 : iqc_plc_min = -1
        ist_plc_max = -1 : ida_plc_max = -1 : iqc_plc_max = -1
        nst = Me.m_nst
        If nst <= 0 Then Return False

        'Primo dato valido
        found = False
        ' The first layer with tension data seeds both values. Layers before it have no data
        ' and take no part.
        For ist = 0 To nst - 1
            If MinMaxTrPlParz(ist, plc_min, plc_max, ida_plc_min, iqc_plc_min, ida_plc_max, iqc_plc_max) Then
                ist_plc_min = ist : ist_plc_max = ist
                found = True
                Exit For
            End If
        Next
        If Not found Then Return False

        'Dati successivi
        For ist = ist + 1 To nst - 1
            If Not MinMaxTrPlParz(ist, c_plc_min, c_plc_max, cda_plc_min, ciqc_plc_min, cda_plc_max, ciqc_plc_max) Then
                Continue For
            End If
            If plc_min > c_plc_min Then
                plc_min = c_plc_min
                ist_plc_min = ist : ida_plc_min = cda_plc_min : iqc_plc_min = ciqc_plc_min
            End If
            If plc_max < c_plc_max Then
                plc_max = c_plc_max
                ist_plc_max = ist : ida_plc_max = cda_plc_max : iqc_plc_max = ciqc_plc_max
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Calcola il massimo e minimo degli indici Qc plc (globalmente dove definiti e con priorità alla punta)
    ''' </summary>
    ''' <param name="plc_min">Minimo indice compressione plc</param>
    ''' <param name="plc_max">Massimo indice compressione plc</param>
    ''' <returns>Vero se calcolato, falso altrimenti</returns>
    ''' <remarks></remarks>
    Public Function MinMaxTrPlDef(ByRef plc_min As Double, ByRef plc_max As Double) As Boolean
        Dim iqc_plc_min, iqc_plc_max As Integer
        Return MinMaxTrPlDef(plc_min, plc_max, iqc_plc_min, iqc_plc_max)
    End Function

    ''' <summary>
    ''' Calcola il massimo e minimo degli indici Qc plc (globalmente dove definiti e con priorità alla punta)
    ''' </summary>
    ''' <param name="plc_min">Minimo indice compressione plc</param>
    ''' <param name="plc_max">Massimo indice compressione plc</param>
    ''' <param name="iqc_plc_min">Indice della coordinata di richiamo plc minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_plc_max">Indice della coordinata di richiamo plc massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <returns>Vero se calcolato, falso altrimenti</returns>
    ''' <remarks></remarks>
    Friend Function MinMaxTrPlDef(ByRef plc_min As Double, ByRef plc_max As Double, _
                         ByRef iqc_plc_min As Integer, ByRef iqc_plc_max As Integer) As Boolean
        Dim i As Integer
        plc_min = 0.0
        plc_max = 0.0
        iqc_plc_min = -1 : iqc_plc_max = -1
        ' Same range and seeding rules as the fs/ft scan, applied to the per-coordinate plc
        ' values.
        If m_qc.Count <= 0 OrElse m_ipat0 < 0 OrElse m_ipat1 < 0 Then Return False
        plc_min = m_qc_plc(m_ipat0)
        plc_max = m_qc_plc(m_ipat0)
        iqc_plc_min = m_ipat0
        iqc_plc_max = m_ipat0
        For i = m_ipat0 + 1 To m_ipat1
            If plc_min > m_qc_plc(i) Then plc_min = m_qc_plc(i) : iqc_plc_min = i
            If plc_max < m_qc_plc(i) Then plc_max = m_qc_plc(i) : iqc_plc_max = i
        Next
        Return True
    End Function

    ''' <summary>
    ''' Calcola il massimo e minimo dei movimenti laterali dove definiti
    ''' e ponendo la priorità sulla punta del palo
    ''' </summary>
    ''' <param name="plc_min">Minimo indice compressione plc</param>
    ''' <param name="plc_max">Massimo indice compressione plc</param>
    ''' <returns>Vero se calcolato, falso altrimenti</returns>
    ''' <remarks></remarks>
    Friend Function MinMaxQcPlParz(ByRef plc_min As Double, ByRef plc_max As Double) As Boolean
        Dim ida_plc_min, ida_plc_max As Integer
        Return MinMaxQcPlParz(plc_min, plc_max, ida_plc_min, ida_plc_max)
    End Function

    ''' <summary>
    ''' Calcola il massimo e minimo degli indici plc (globalmente dove definiti)
    ''' </summary>
    ''' <param name="plc_min">Minimo indice compressione plc</param>
    ''' <param name="plc_max">Massimo indice compressione plc</param>
    ''' <param name="ida_plc_min">Indice dell'accesso al dato plc minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="ida_plc_max">Indice dell'accesso al dato plc massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <returns>Vero se calcolati, falso altrimenti</returns>
    ''' <remarks></remarks>
    Friend Function MinMaxQcPlParz(ByRef plc_min As Double, ByRef plc_max As Double, _
                                   ByRef ida_plc_min As Integer, ByRef ida_plc_max As Integer) As Boolean
        Dim c_plc_min, c_plc_max As Double
        Dim ciqc_plc_min, ciqc_plc_max As Integer
        Dim cda_plc_min, cda_plc_max As Integer
        Dim i As Integer

        'Inizializza
        plc_min = 0.0
        plc_max = 0.0
        ida_plc_min = -1 : ida_plc_max = -1
        ' If there are no tip entries, the result is False with 0.0 values.
        If m_st_dcqb.Count <= 0 Then Return False

        'Primo dato valido
        ida_plc_min = 0 : ida_plc_max = 0
        m_st_dcqb(0).MinMaxPlc(plc_min, plc_max, ciqc_plc_min, ciqc_plc_max)
        ' Tip entries are scaled by their own CoeffCuC like layer entries. The ida outputs are
        ' positions in the single tip list.
        plc_min = plc_min / m_st_dcqb(0).CoeffCuC
        plc_max = plc_max / m_st_dcqb(0).CoeffCuC
        For i = 1 To m_st_dcqb.Count - 1
            m_st_dcqb(i).MinMaxPlc(c_plc_min, c_plc_max, cda_plc_min, cda_plc_max)
            c_plc_min = c_plc_min / m_st_dcqb(i).CoeffCuC
            c_plc_max = c_plc_max / m_st_dcqb(i).CoeffCuC
            If plc_min > c_plc_min Then plc_min = c_plc_min : ida_plc_min = i : ciqc_plc_min = cda_plc_min
            If plc_max < c_plc_max Then plc_max = c_plc_max : ida_plc_max = i : ciqc_plc_max = cda_plc_max
        Next
        Return True
    End Function

    ''' <summary>
    ''' Calcola il massimo e minimo degli indici kso
    ''' </summary>
    ''' <param name="ist">Indice dello strato</param>
    ''' <param name="kso_min">Minimo interno indice compressione fs</param>
    ''' <param name="kso_max">Massimo interno indice compressione fs</param>
    ''' <returns>Vero se calcolato, falso se non attivo</returns>
    ''' <remarks></remarks>
    Public Function MinMaxKsParz(ByVal ist As Integer, ByRef kso_min As Double, ByRef kso_max As Double) As Boolean
        Dim ida_kso_min, ida_kso_max As Integer
        Dim iqc_kso_min, iqc_kso_max As Integer
        Return MinMaxKsParz(ist, kso_min, kso_max, ida_kso_min, iqc_kso_min, ida_kso_max, iqc_kso_max)
    End Function

    ''' <summary>
    ''' Calcola il massimo e minimo degli indici kso per uno strato intero
    ''' </summary>
    ''' <param name="ist">Indice dello strato</param>
    ''' <param name="kso_min">Minimo indice compressione kso</param>
    ''' <param name="kso_max">Massimo indice compressione kso</param>
    ''' <param name="ida_kso_min">Indice dell'accesso al dato kso minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_kso_min">Indice della coordinata di richiamo kso minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="ida_kso_max">Indice dell'accesso al dato kso massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_kso_max">Indice della coordinata di richiamo kso massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <returns>Vero se calcolato, falso se non attivo</returns>
    ''' <remarks></remarks>
    Friend Function MinMaxKsParz(ByVal ist As Integer, ByRef kso_min As Double, ByRef kso_max As Double, ByRef ida_kso_min As Integer, ByRef iqc_kso_min As Integer, ByRef ida_kso_max As Integer, ByRef iqc_kso_max As Integer) As Boolean
        Dim c_kso_min, c_kso_max As Double
        Dim ciqc_kso_min, ciqc_kso_max As Integer
        Dim i As Integer
        kso_min = 0.0
        kso_max = 0.0
        ida_kso_min = -1 : iqc_kso_min = -1 : ida_kso_max = -1 : iqc_kso_max = -1
        ' A layer without Ks entries returns False with 0.0 values and -1 indices.
        If m_st_dcks(ist).Count <= 0 Then Return False
        ida_kso_min = 0 : ida_kso_max = 0
        ' Unlike the friction and plc searches, Ks values are compared without scaling.
        m_st_dcks(ist)(0).MinMaxKso(kso_min, kso_max, iqc_kso_min, iqc_kso_max)
        For i = 1 To m_st_dcks(ist).Count - 1
            m_st_dcks(ist)(i).MinMaxKso(c_kso_min, c_kso_max, ciqc_kso_min, ciqc_kso_max)
            If kso_min > c_kso_min Then kso_min = c_kso_min : ida_kso_min = i : iqc_kso_min = ciqc_kso_min
            If kso_max < c_kso_max Then kso_max = c_kso_max : ida_kso_max = i : iqc_kso_max = ciqc_kso_max
        Next
        Return True
    End Function

    ''' <summary>
    ''' Calcola il massimo e minimo degli indici kso (globalmente dove definiti)
    ''' </summary>
    ''' <param name="kso_min">Minimo interno indice compressione kso</param>
    ''' <param name="kso_max">Massimo interno indice compressione kso</param>
    ''' <returns>Vero se calcolato, falso se nessun dato disponibile</returns>
    ''' <remarks></remarks>
    Public Function MinMaxKsParz(ByRef kso_min As Double, ByRef kso_max As Double) As Boolean
        Dim ist_kso_min, ist_kso_max As Integer
        Dim ida_kso_min, ida_kso_max As Integer
        Dim iqc_kso_min, iqc_kso_max As Integer
        Return MinMaxKsParz(kso_min, kso_max, ist_kso_min, ida_kso_min, iqc_kso_min, ist_kso_max, ida_kso_max, iqc_kso_max)
    End Function

    ''' <summary>
    ''' Calcola il massimo e minimo degli indici kso (globalmente dove definiti)
    ''' </summary>
    ''' <param name="kso_min">Minimo interno indice compressione kso</param>
    ''' <param name="kso_max">Massimo interno indice compressione kso</param>
    ''' <param name="ist_kso_min">Indice dell'accesso allo strato al dato kso minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="ida_kso_min">Indice dell'accesso al dato kso minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_kso_min">Indice della coordinata di richiamo kso minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="ist_kso_max">Indice dell'accesso allo strato all'accesso al dato kso massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="ida_kso_max">Indice dell'accesso al dato kso massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_kso_max">Indice della coordinata di richiamo kso massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <returns>Vero se calcolato, falso se nessun dato disponibile</returns>
    ''' <remarks></remarks>
    Friend Function MinMaxKsParz(ByRef kso_min As Double, ByRef kso_max As Double, _
                                 ByRef ist_kso_min As Integer, ByRef ida_kso_min As Integer, ByRef iqc_kso_min As Integer, _
                                 ByRef ist_kso_max As Integer, ByRef ida_kso_max As Integer, ByRef iqc_kso_max As Integer) As Boolean
        Dim c_kso_min, c_kso_max As Double
        Dim cda_kso_min, cda_kso_max As Integer
        Dim ciqc_kso_min, ciqc_kso_max As Integer
        Dim ist, nst As Integer
        Dim found As Boolean

        kso_min = 0.0
        kso_max = 0.0
        ist_kso_min = -1 : ida_kso_min = -1 : iqc_kso_min = -1
        ist_kso_max = -1 : ida_kso_max = -1 : iqc_kso_max = -1
        nst = Me.m_nst
        If nst <= 0 Then Return False

        'Cerca il primo dato e lo assegna come valore iniziale
        found = False
        ' The first layer with Ks data seeds minimum and maximum together with their layer,
        ' entry and coordinate indices.
        For ist = 0 To nst - 1
            If MinMaxKsParz(ist, kso_min, kso_max, ida_kso_min, iqc_kso_min, ida_kso_max, iqc_kso_max) Then
                'Valori indice di strato iniziali
                ist_kso_min = ist : ist_kso_max = ist
                'Dati trovati
                found = True
                Exit For
            End If
        Next
        If Not found Then Return False

        'Cerca i dati successivi
        For ist = ist + 1 To nst - 1
            If MinMaxKsParz(ist, c_kso_min, c_kso_max, cda_kso_min, ciqc_kso_min, cda_kso_max, ciqc_kso_max) Then
                If kso_min > c_kso_min Then
                    kso_min = c_kso_min
                    ist_kso_min = ist : ida_kso_min = cda_kso_min : iqc_kso_min = ciqc_kso_min
                End If
                If kso_max < c_kso_max Then
                    kso_max = c_kso_max
                    ist_kso_max = ist : ida_kso_max = cda_kso_max : iqc_kso_max = ciqc_kso_max
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Calcola il massimo e minimo degli indici kso globalmente dove definiti
    ''' e priottetizzando la punta del palo
    ''' </summary>
    ''' <param name="kso_min">Minimo indice compressione kso</param>
    ''' <param name="kso_max">Massimo indice compressione kso</param>
    ''' <returns>Vero se calcolato, falso altrimenti</returns>
    ''' <remarks></remarks>
    Public Function MinMaxKsDef(ByRef kso_min As Double, ByRef kso_max As Double) As Boolean
        Dim iqc_kso_min, iqc_kso_max As Integer
        Return MinMaxKsDef(kso_min, kso_max, iqc_kso_min, iqc_kso_max)
    End Function

    ''' <summary>
    ''' Calcola il massimo e minimo degli indici kso globalmente dove definiti
    ''' e priottetizzando la punta del palo
    ''' </summary>
    ''' <param name="kso_min">Minimo indice compressione kso</param>
    ''' <param name="kso_max">Massimo indice compressione kso</param>
    ''' <param name="iqc_kso_min">Indice della coordinata di richiamo kso minimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <param name="iqc_kso_max">Indice della coordinata di richiamo kso massimo.<br/>
    ''' Se non inizializzato con valore negativo, il dato viene ritornato alla prima chiamata, altrimenti vengono utilizzati i parametri in input</param>
    ''' <returns>Vero se calcolato, falso altrimenti</returns>
    ''' <remarks></remarks>
    Friend Function MinMaxKsDef(ByRef kso_min As Double, ByRef kso_max As Double, _
                         ByRef iqc_kso_min As Integer, ByRef iqc_kso_max As Integer) As Boolean
        Dim i As Integer
        kso_min = 0.0
        kso_max = 0.0
        iqc_kso_min = -1 : iqc_kso_max = -1
        ' Same range and seeding rules as the fs/ft scan, applied to the per-coordinate
        ' subgrade coefficients.
        If m_qc.Count <= 0 OrElse m_ipat0 < 0 OrElse m_ipat1 < 0 Then Return False
        kso_min = m_qc_kso(m_ipat0)
        kso_max = m_qc_kso(m_ipat0)
        iqc_kso_min = m_ipat0
        iqc_kso_max = m_ipat0
        For i = m_ipat0 + 1 To m_ipat1
            If kso_min > m_qc_kso(i) Then kso_min = m_qc_kso(i) : iqc_kso_min = i
            If kso_max < m_qc_kso(i) Then kso_max = m_qc_kso(i) : iqc_kso_max = i
        Next
        Return True
    End Function
#End Region

#Region "Funzioni di gestione"
    ''' <summary>
    ''' Annulla il contenuto dei valori di portata alla compressione e trazione
    ''' e resistenza a trazione
    ''' </summary>
    ''' <param name="edp">Ritorna cancellando interamente i dati di portata e resistenza</param>
    ''' <remarks></remarks>
    Friend Sub AzzeraPortate(ByVal edp As Boolean)
        Dim ist, i As Integer
        Dim iaac, j As Integer
        Dim iaat, k As Integer

        'Fusto
        For ist = 0 To m_nst - 1
            ' With edp True the entries are removed, so the next Aggiungi call appends new
            ' ones. With edp False the entries and their methods stay, and each is reset by
            ' its own AzzeraPortate. Aggiungi with pd False can then update them in place.
            If edp Then
                m_st_dcqs(ist).Clear()
            Else
                For i = 0 To m_st_dcqs(ist).Count - 1
                    m_st_dcqs(ist)(i).AzzeraPortate()
                Next
            End If
        Next

        ' Attrito laterale nel vuoto
        For iaac = 0 To m_naac - 1
            If edp Then
                m_aac_dcqb(iaac).Clear()
            Else
                For j = 0 To m_aac_dcqb(iaac).Count - 1
                    m_aac_dcqb(iaac)(j).AzzeraPortate()
                Next
            End If
        Next

        ' Attrito laterale in terreno
        For iaat = 0 To m_naat - 1
            If edp Then
                m_aat_dcra(iaat).Clear()
            Else
                For k = 0 To m_aat_dcra(iaat).Count - 1
                    m_aat_dcra(iaat)(k).AzzeraPortate()
                Next
            End If
        Next

        ' Punta
        If edp Then
            m_st_dcqb.Clear()
        Else
            For i = 0 To m_st_dcqb.Count - 1
                m_st_dcqb(i).AzzeraPortate()
            Next
        End If

        'Resistenze
        For ist = 0 To m_nst - 1
            If edp Then
                m_st_dctr(ist).Clear()
            Else
                For i = 0 To m_st_dctr(ist).Count - 1
                    ' Tension entries keep their method and are reset through
                    ' AzzeraResistenze.
                    m_st_dctr(ist)(i).AzzeraResistenze()
                Next
            End If
        Next

        'Segna come risultati inattivi
        For i = 0 To m_qc_fsc.Length - 1
            m_qc_fsc(i) = 0.0
        Next
        For i = 0 To m_qc_fst.Length - 1
            m_qc_fst(i) = 0.0
        Next
        For i = 0 To m_st_qsc.Length - 1
            m_st_qsc(i) = 0.0
        Next
        For i = 0 To m_st_qst.Length - 1
            m_st_qst(i) = 0.0
        Next
        For i = 0 To m_st_sdc.Length - 1
            m_st_sdc(i) = 0.0
        Next
        For i = 0 To m_st_sdt.Length - 1
            m_st_sdt(i) = 0.0
        Next
        For i = 0 To m_aac_plc.Length - 1
            m_aac_plc(i) = 0.0
        Next
        For i = 0 To m_aac_qbc.Length - 1
            m_aac_qbc(i) = 0.0
        Next
        For i = 0 To m_aac_sdc.Length - 1
            m_aac_sdc(i) = 0.0
        Next
        For i = 0 To m_aat_rat.Length - 1
            m_aat_rat(i) = 0.0
        Next
        For i = 0 To m_aat_sdt.Length - 1
            m_aat_sdt(i) = 0.0
        Next
        ' The whole-pile values return to 0.0, so Qtc and QtSDc report no tip contribution
        ' until recomputed.
        m_plc = 0.0
        m_qbc = 0.0
        m_sdc = 0.0
        For i = 0 To m_qc_plc.Length - 1
            m_qc_plc(i) = 0.0
        Next
        For i = 0 To m_st_trc.Length - 1
            m_st_trc(i) = 0.0
        Next
        m_trtr = 0.0
        m_trrl = 0.0
        For i = 0 To m_qc_kso.Length - 1
            m_qc_kso(i) = 0.0
        Next
        For i = 0 To m_st_mrm.Length - 1
            m_st_mrm(i) = 0.0
        Next
    End Sub

    ''' <summary>
    ''' Svuota contenuto
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub Svuota()
        'Dimensione coordinate pali
        m_qc.Clear()
        'Punta del palo
        m_ipa0 = -1
        ' Indices go back to -1 as in the parameterless constructor. Every overlap test and
        ' Def scan then reports nothing.
        m_ipa1 = -1
        m_ipat0 = -1
        m_ipat1 = -1
        'Attrito laterale nei tratti in aria
        ' numero di tratti
        m_naac = 0
        ' per ogni tratto: indice QC
        ReDim m_aac_iz(-1)
        'Attrito laterale nei tratti nel terreno
        ' numero di tratti
        m_naat = 0
        ' per ogni tratto: indice QC
        ReDim m_aat_iz(-1)
        'Attrito laterale per lo strato
        m_nst = 0
        ' ReDim with -1 leaves zero-length arrays rather than Nothing. Length, the For loops
        ' and Equals keep working on an emptied object.
        ReDim m_st_id(-1)
        ReDim m_st_i0(-1)
        ReDim m_st_i1(-1)
        'Falde
        ' numero
        m_nfl = 0
        ' per ogni falda: ID
        ReDim m_fl_id(-1)
        ' per ogni falda: indice QC
        ReDim m_fl_i0(-1)
        ReDim m_fl_i1(-1)
        ' per ogni QC dati tratto palo attrito strato
        ReDim m_st_dcqs(-1)
        ' per ogni QC dati tratto palo nel vuoto
        ReDim m_aac_dcqb(-1)
        ' per ogni QC dati tratto palo aderenza terreno
        ReDim m_aat_dcra(-1)
        ' per ogni QC dati punta palo
        m_st_dcqb.Clear()
        ' per ogni QC dati tratto palo resistenza terreno
        ReDim m_st_dctr(-1)
        ' per ogni QC valori fs, ft calcolati
        ReDim m_qc_fsc(-1)
        ReDim m_qc_fst(-1)
        ' Strato: Qsc, Qst parziale
        ReDim m_st_qsc(-1)
        ReDim m_st_qst(-1)
        ' Strato: shear distribution factor in compressione e trazione
        ReDim m_st_sdc(-1)
        ReDim m_st_sdt(-1)
        ' Palo : valori condensati
        m_plc = 0.0
        m_qbc = 0.0
        m_sdc = 0.0
        ReDim m_qc_plc(-1)
        ReDim m_st_trc(-1)
        m_trtr = 0.0
        m_trrl = 0.0
        ReDim m_qc_kso(-1)
        ReDim m_st_mrm(-1)
    End Sub
#End Region

#Region "Metodi di interfaccia"
    ''' <summary>
    ''' Compares field by field and stops at the first difference. Doubles are compared exactly,
    ''' so results that differ only by rounding make two objects unequal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If Not TypeOf (obj) Is GeoDatiPaloPortate Then Return False
        Dim o2 As GeoDatiPaloPortate = DirectCast(obj, GeoDatiPaloPortate)

        'Confronta dimensioni coordinate pali
        If m_qc.Count <> o2.m_qc.Count Then Return False
        Dim i, j As Integer

        For i = 0 To m_qc.Count - 1
            ' Coordinates are compared by position with the <> operator of MatCoordLim.
            If m_qc(i) <> o2.m_qc(i) Then Return False
        Next
        ' Punta palo
        If m_ipa0 <> o2.m_ipa0 Then Return False
        If m_ipa1 <> o2.m_ipa1 Then Return False
        If m_ipat0 <> o2.m_ipat0 Then Return False
        If m_ipat1 <> o2.m_ipat1 Then Return False
        ' Attrito laterale nel vuoto
        If m_naac <> o2.m_naac Then Return False
        ' Each length is checked before its element loop, so the loop never indexes past the
        ' shorter array.
        If m_aac_iz.Length <> o2.m_aac_iz.Length Then Return False
        For i = 0 To m_aac_iz.Length - 1
            If m_aac_iz(i) <> o2.m_aac_iz(i) Then Return False
        Next
        ' - attrito laterale nel terreno
        If m_naat <> o2.m_naat Then Return False
        If m_aat_iz.Length <> o2.m_aat_iz.Length Then Return False
        For i = 0 To m_aat_iz.Length - 1
            If m_aat_iz(i) <> o2.m_aat_iz(i) Then Return False
        Next
        ' Numero e indici strati
        If m_nst <> o2.m_nst Then Return False
        If m_st_id.Length <> o2.m_st_id.Length Then Return False
        For i = 0 To m_st_id.Length - 1
            If m_st_id(i) <> o2.m_st_id(i) Then Return False
        Next
        If m_st_i0.Length <> o2.m_st_i0.Length Then Return False
        For i = 0 To m_st_i0.Length - 1
            If m_st_i0(i) <> o2.m_st_i0(i) Then Return False
        Next
        If m_st_i1.Length <> o2.m_st_i1.Length Then Return False
        For i = 0 To m_st_i1.Length - 1
            If m_st_i1(i) <> o2.m_st_i1(i) Then Return False
        Next
        ' Numero e indici falde
        If m_nfl <> o2.m_nfl Then Return False
        If m_fl_id.Length <> o2.m_fl_id.Length Then Return False
        For i = 0 To m_fl_id.Length - 1
            If m_fl_id(i) <> o2.m_fl_id(i) Then Return False
        Next
        If m_fl_i0.Length <> o2.m_fl_i0.Length Then Return False
        For i = 0 To m_fl_i0.Length - 1
            If m_fl_i0(i) <> o2.m_fl_i0(i) Then Return False
        Next
        If m_fl_i1.Length <> o2.m_fl_i1.Length Then Return False
        For i = 0 To m_fl_i1.Length - 1
            If m_fl_i1(i) <> o2.m_fl_i1(i) Then Return False
        Next
        ' Portate e resistenze
        If m_st_dcqs.Length <> o2.m_st_dcqs.Length Then Return False
        For i = 0 To m_st_dcqs.Length - 1
            If m_st_dcqs(i).Count <> o2.m_st_dcqs(i).Count Then Return False
            For j = 0 To m_st_dcqs(i).Count - 1
                ' Object.Equals treats two Nothing entries as equal and otherwise calls the
                ' entry's own Equals. Entries are matched by position, so the same methods in
                ' a different order compare unequal.
                If Not Object.Equals(m_st_dcqs(i)(j), o2.m_st_dcqs(i)(j)) Then Return False
            Next
        Next
        If m_aac_dcqb.Length <> o2.m_aac_dcqb.Length Then Return False
        For i = 0 To m_aac_dcqb.Length - 1
            If m_aac_dcqb(i).Count <> o2.m_aac_dcqb(i).Count Then Return False
            For j = 0 To m_aac_dcqb(i).Count - 1
                If Not Object.Equals(m_aac_dcqb(i)(j), o2.m_aac_dcqb(i)(j)) Then Return False
            Next
        Next
        If m_aat_dcra.Length <> o2.m_aat_dcra.Length Then Return False
        For i = 0 To m_aat_dcra.Length - 1
            If m_aat_dcra(i).Count <> o2.m_aat_dcra(i).Count Then Return False
            For j = 0 To m_aat_dcra(i).Count - 1
                If Not Object.Equals(m_aat_dcra(i)(j), o2.m_aat_dcra(i)(j)) Then Return False
            Next
        Next
        If m_st_dcqb.Count <> o2.m_st_dcqb.Count Then Return False
        For i = 0 To m_st_dcqb.Count - 1
            If Not Object.Equals(m_st_dcqb(i), o2.m_st_dcqb(i)) Then Return False
        Next
        If m_st_dctr.Length <> o2.m_st_dctr.Length Then Return False
        For i = 0 To m_st_dctr.Length - 1
            If m_st_dctr(i).Count <> o2.m_st_dctr(i).Count Then Return False
            For j = 0 To m_st_dctr(i).Count - 1
                If Not Object.Equals(m_st_dctr(i)(j), o2.m_st_dctr(i)(j)) Then Return False
            Next
        Next
        If m_st_dcks.Length <> o2.m_st_dcks.Length Then Return False
        For i = 0 To m_st_dcks.Length - 1
            If m_st_dcks(i).Count <> o2.m_st_dcks(i).Count Then Return False
            For j = 0 To m_st_dcks(i).Count - 1
                If Not Object.Equals(m_st_dcks(i)(j), o2.m_st_dcks(i)(j)) Then Return False
            Next
        Next
        ' Valori fs e ft calcolati
        If m_qc_fsc.Length <> o2.m_qc_fsc.Length Then Return False
        For i = 0 To m_qc_fsc.Length - 1
            If m_qc_fsc(i) <> o2.m_qc_fsc(i) Then Return False
        Next
        If m_qc_fst.Length <> o2.m_qc_fst.Length Then Return False
        For i = 0 To m_qc_fst.Length - 1
            If m_qc_fst(i) <> o2.m_qc_fst(i) Then Return False
        Next
        ' Valori st qsc e st qst calcolati
        If m_st_qsc.Length <> o2.m_st_qsc.Length Then Return False
        For i = 0 To m_st_qsc.Length - 1
            If m_st_qsc(i) <> o2.m_st_qsc(i) Then Return False
        Next
        If m_st_qst.Length <> o2.m_st_qst.Length Then Return False
        For i = 0 To m_st_qst.Length - 1
            If m_st_qst(i) <> o2.m_st_qst(i) Then Return False
        Next
        If m_st_sdc.Length <> o2.m_st_sdc.Length Then Return False
        For i = 0 To m_st_sdc.Length - 1
            If m_st_sdc(i) <> o2.m_st_sdc(i) Then Return False
        Next
        If m_st_sdt.Length <> o2.m_st_sdt.Length Then Return False
        For i = 0 To m_st_sdt.Length - 1
            If m_st_sdt(i) <> o2.m_st_sdt(i) Then Return False
        Next
        If m_aac_plc.Length <> o2.m_aac_plc.Length Then Return False
        For i = 0 To m_aac_plc.Length - 1
            If m_aac_plc(i) <> o2.m_aac_plc(i) Then Return False
        Next
        If m_aac_qbc.Length <> o2.m_aac_qbc.Length Then Return False
        For i = 0 To m_aac_qbc.Length - 1
            If m_aac_qbc(i) <> o2.m_aac_qbc(i) Then Return False
        Next
        If m_aac_sdc.Length <> o2.m_aac_sdc.Length Then Return False
        For i = 0 To m_aac_sdc.Length - 1
            If m_aac_sdc(i) <> o2.m_aac_sdc(i) Then Return False
        Next
        If m_aat_rat.Length <> o2.m_aat_rat.Length Then Return False
        For i = 0 To m_aat_rat.Length - 1
            If m_aat_rat(i) <> o2.m_aat_rat(i) Then Return False
        Next
        If m_aat_sdt.Length <> o2.m_aat_sdt.Length Then Return False
        For i = 0 To m_aat_sdt.Length - 1
            If m_aat_sdt(i) <> o2.m_aat_sdt(i) Then Return False
        Next
        ' Valori complessivi
        If m_plc <> o2.m_plc Then Return False
        If m_qbc <> o2.m_qbc Then Return False
        If m_sdc <> o2.m_sdc Then Return False
        If m_qc_plc.Length <> o2.m_qc_plc.Length Then Return False
        For i = 0 To m_qc_plc.Length - 1
            If m_qc_plc(i) <> o2.m_qc_plc(i) Then Return False
        Next
        If m_st_trc.Length <> o2.m_st_trc.Length Then Return False
        For i = 0 To m_st_trc.Length - 1
            If m_st_trc(i) <> o2.m_st_trc(i) Then Return False
        Next
        If m_trtr <> o2.m_trtr Then Return False
        If m_trrl <> o2.m_trrl Then Return False
        ' Moduli di sottofondo
        If m_qc_kso.Length <> o2.m_qc_kso.Length Then Return False
        For i = 0 To m_qc_kso.Length - 1
            If m_qc_kso(i) <> o2.m_qc_kso(i) Then Return False
        Next
        If m_st_mrm.Length <> o2.m_st_mrm.Length Then Return False
        For i = 0 To m_st_mrm.Length - 1
            If m_st_mrm(i) <> o2.m_st_mrm(i) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Private explicit implementation of ICloneable. The public Clone can then return the
    ''' typed object.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.Clone
    End Function

    ''' <summary>
    ''' Clonazione di oggetto
    ''' </summary>
    ''' <returns>Oggetto clonato</returns>
    ''' <remarks>Clona il contenuto ma non gli eventuali riferimenti esterni</remarks>
    Public Function Clone() As GeoDatiPaloPortate
        ' Delegates to the copy constructor, so both paths produce the same copy.
        Return New GeoDatiPaloPortate(Me)
    End Function

    ''' <summary>
    ''' Scrive l'oggetto su wrt
    ''' </summary>
    ''' <param name="wrt">XmlWriter su cui scrivere i dati</param>
    ''' <param name="ns_uri">NameSpece da applicare per la lettura; <br />
    ''' se Nothing oppure stringa vuota, non imposta un NameSpace</param>
    ''' <remarks></remarks>
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        Dim i As Integer

        ' The element name must match NomeElementoXml and the name checked at the start of
        ' ConvertiDaXml.
        wrt.WriteStartElement("GeoDatiPaloPortate", ns_uri)
        'Versione
        wrt.WriteAttributeString("versione", ns_uri, "3.0")
        'Altri attributi
        wrt.WriteAttributeString("ipa0", ns_uri, XmlConvert.ToString(m_ipa0))
        ' versione, written just above, must stay the first attribute because ConvertiDaXml
        ' rejects the element otherwise. The remaining attributes may come in any order, since
        ' the reader matches them by name.
        wrt.WriteAttributeString("ipa1", ns_uri, XmlConvert.ToString(m_ipa1))
        wrt.WriteAttributeString("ipat0", ns_uri, XmlConvert.ToString(m_ipat0))
        wrt.WriteAttributeString("ipat1", ns_uri, XmlConvert.ToString(m_ipat1))
        wrt.WriteAttributeString("naac", ns_uri, XmlConvert.ToString(m_naac))
        wrt.WriteAttributeString("naat", ns_uri, XmlConvert.ToString(m_naat))
        ' nst, naac and naat must be attributes written before the children. The reader uses
        ' them to know how many per-layer and per-segment collections follow.
        wrt.WriteAttributeString("nst", ns_uri, XmlConvert.ToString(m_nst))
        wrt.WriteAttributeString("nfl", ns_uri, XmlConvert.ToString(m_nfl))
        wrt.WriteAttributeString("plc", ns_uri, XmlConvert.ToString(m_plc))
        wrt.WriteAttributeString("qbc", ns_uri, XmlConvert.ToString(m_qbc))
        wrt.WriteAttributeString("sdc", ns_uri, XmlConvert.ToString(m_sdc))
        wrt.WriteAttributeString("trtr", ns_uri, XmlConvert.ToString(m_trtr))
        wrt.WriteAttributeString("trrl", ns_uri, XmlConvert.ToString(m_trrl))
        ' Child order is positional. ConvertiDaXml reads the children in exactly this order
        ' without checking their names, so any change here must be mirrored there.
        XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_qc)
        XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_aac_iz)
        XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_aat_iz)
        XmlConv.XmlArrayStringSalva(wrt, ns_uri, m_st_id)
        XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_st_i0)
        XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_st_i1)
        XmlConv.XmlArrayStringSalva(wrt, ns_uri, m_fl_id)
        XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_fl_i0)
        XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_fl_i1)
        ' Exactly m_nst collections are written, one per layer, so m_st_dcqs must hold at
        ' least m_nst lists.
        For i = 0 To m_nst - 1
            XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_st_dcqs(i))
        Next
        ' m_naac and m_naat set the number of segment collections in the same way, matching
        ' what version 3 readers expect.
        For i = 0 To m_naac - 1
            XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_aac_dcqb(i))
        Next
        For i = 0 To m_naat - 1
            XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_aat_dcra(i))
        Next
        ' The single tip collection sits between the segment collections and the per-layer
        ' tension collections. The reader expects it there in every version.
        XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_st_dcqb)
        For i = 0 To m_nst - 1
            XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_st_dctr(i))
        Next
        ' Computed arrays are written with their own length. No attribute records it, and the
        ' reader takes the length from the data.
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_qc_fsc)
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_qc_fst)
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_st_qsc)
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_st_qst)
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_st_sdc)
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_st_sdt)
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_qc_plc)
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_st_trc)
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_qc_kso)
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_st_mrm)
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Legge l'oggetto da rdr.
    ''' Se l'elemento corrente di rdr non è del tipo richiesto, emette un'eccezione
    ''' </summary>
    ''' <param name="rdr">XmlReader da cui leggere i dati</param>
    ''' <param name="ns_uri">NameSpece da applicare per la lettura;<br />
    ''' se Nothing oppure stringa vuota, non imposta un NameSpace</param>
    ''' <remarks></remarks>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        Dim startdepth As Integer
        Dim versione As Double
        Dim j As Integer

        ' The reader must be positioned on the element itself. Any other node or name raises
        ' the element name exception.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoDatiPaloPortate" Then
            Throw New ErrXmlConvNomeElementoException("GeoDatiPaloPortate", rdr.LocalName)
        End If

        'Primo attributo -> versione
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("GeoDatiPaloPortate", "versione")
        End If
        ' Only these three exact strings are accepted. "3" or "3.00" is rejected even though
        ' it would parse to the same number.
        If rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0" AndAlso rdr.Value <> "3.0" Then
            Throw New ErrXmlConvVersioneException("GeoDatiPaloPortate", rdr.Value)
        End If
        ' XmlConvert parses independently of culture, so "2.0" gives 2 whatever the local
        ' decimal separator is.
        versione = XmlConvert.ToDouble(rdr.Value)
        'Assegna i valori inizializzati se non forniti
        m_nfl = 0
        m_trtr = 0.0
        m_trrl = 0.0
        m_naac = 0
        m_naat = 0

        'Legge gli attributi
        Dim nome As String
        ' Unknown attributes are ignored. Attributes missing from the file, such as the pile
        ' indices or nst, keep the values the object held before the call.
        While rdr.MoveToNextAttribute
            nome = rdr.LocalName
            If nome = "ipa0" Then
                m_ipa0 = XmlConvert.ToInt32(rdr.Value)
            ElseIf nome = "ipa1" Then
                m_ipa1 = XmlConvert.ToInt32(rdr.Value)
            ElseIf nome = "ipat0" Then
                m_ipat0 = XmlConvert.ToInt32(rdr.Value)
            ElseIf nome = "ipat1" Then
                m_ipat1 = XmlConvert.ToInt32(rdr.Value)
            ElseIf nome = "naac" Then
                m_naac = XmlConvert.ToInt32(rdr.Value)
            ElseIf nome = "naat" Then
                m_naat = XmlConvert.ToInt32(rdr.Value)
            ElseIf nome = "nst" Then
                m_nst = XmlConvert.ToInt32(rdr.Value)
            ElseIf nome = "nfl" Then
                m_nfl = XmlConvert.ToInt32(rdr.Value)
            ElseIf nome = "plc" Then
                m_plc = XmlConvert.ToDouble(rdr.Value)
            ElseIf nome = "qbc" Then
                m_qbc = XmlConvert.ToDouble(rdr.Value)
            ElseIf nome = "sdc" Then
                m_sdc = XmlConvert.ToDouble(rdr.Value)
            ElseIf nome = "trtr" Then
                m_trtr = XmlConvert.ToDouble(rdr.Value)
            ElseIf nome = "trrl" Then
                m_trrl = XmlConvert.ToDouble(rdr.Value)
            End If
        End While
        ' Moves back to the element so that Depth is the element's own depth. Every loop below
        ' stops when the reader returns to that depth.
        rdr.MoveToElement()
        startdepth = rdr.Depth
        ReDim m_aac_plc(m_naac - 1)
        ReDim m_aac_qbc(m_naac - 1)
        ReDim m_aac_sdc(m_naac - 1)
        ReDim m_aat_rat(m_naat - 1)
        ReDim m_aat_sdt(m_naat - 1)
        ReDim m_st_dcks(m_nst - 1)
        For j = 0 To m_nst - 1
            m_st_dcks(j) = New List(Of GeoDatiPaloModuloKs)
        Next

        'Trova nodo interno
        rdr.Read()
        ' An element with no children ends here. Only the values taken from attributes and
        ' the arrays sized from them have changed.
        If rdr.Depth <= startdepth Then Exit Sub

        'Legge le coordinate
        Do While rdr.Depth > startdepth
            'Legge il nodo corrente
            If rdr.NodeType = XmlNodeType.Element Then
                'Coordinate 
                m_qc.Clear()
                ' The coordinate list is cleared just before, so the read does not add to
                ' coordinates already held. The first child element is always taken as the
                ' coordinate collection.
                XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_qc)

                'Numero di coordinate dipende dalla versione
                If versione >= 3 Then
                    ' Each of these loops skips whitespace and other non-element nodes up to
                    ' the next child. If the element closes early, Exit Sub leaves every field
                    ' not yet read with its previous value and does not call
                    ' XmlEsciDaElemento.
                    Do While rdr.NodeType <> XmlNodeType.Element
                        rdr.Read()
                        If rdr.Depth <= startdepth Then Exit Sub
                    Loop
                    m_aac_iz = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
                Else
                    ' Files before version 3 have no air segment index array. It is sized from
                    ' naac and filled with 0.
                    ReDim m_aac_iz(m_naac - 1)
                End If
                If versione >= 3 Then
                    Do While rdr.NodeType <> XmlNodeType.Element
                        rdr.Read()
                        If rdr.Depth <= startdepth Then Exit Sub
                    Loop
                    m_aat_iz = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
                Else
                    ' Files before version 3 have no ground segment index array. It is sized
                    ' from naat and filled with 0.
                    ReDim m_aat_iz(m_naat - 1)
                End If

                'Array strati
                Do While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= startdepth Then Exit Sub
                Loop
                ' Layer IDs, start indices and end indices are present in every version, in
                ' this order.
                m_st_id = XmlConv.XmlArrayStringLeggi(rdr, ns_uri)
                Do While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= startdepth Then Exit Sub
                Loop
                m_st_i0 = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
                Do While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= startdepth Then Exit Sub
                Loop
                m_st_i1 = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)

                'Array falde, a seconda della versione
                If versione >= 3 Then
                    Do While rdr.NodeType <> XmlNodeType.Element
                        rdr.Read()
                        If rdr.Depth <= startdepth Then Exit Sub
                    Loop
                    m_fl_id = XmlConv.XmlArrayStringLeggi(rdr, ns_uri)
                    Do While rdr.NodeType <> XmlNodeType.Element
                        rdr.Read()
                        If rdr.Depth <= startdepth Then Exit Sub
                    Loop
                    m_fl_i0 = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
                    Do While rdr.NodeType <> XmlNodeType.Element
                        rdr.Read()
                        If rdr.Depth <= startdepth Then Exit Sub
                    Loop
                    m_fl_i1 = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
                Else
                    ' Files before version 3 have no fault arrays. They are sized from nfl,
                    ' with IDs left Nothing and indices 0.
                    ReDim m_fl_id(m_nfl - 1)
                    ReDim m_fl_i0(m_nfl - 1)
                    ReDim m_fl_i1(m_nfl - 1)
                End If

                'Attrito strato
                If m_st_dcqs.Length <> m_nst Then
                    ReDim m_st_dcqs(m_nst - 1)
                    For j = 0 To m_nst - 1
                        m_st_dcqs(j) = New List(Of GeoDatiPaloPortataQs)
                    Next
                Else
                    For j = 0 To m_nst - 1
                        m_st_dcqs(j).Clear()
                    Next
                End If
                ' Reads exactly nst collections, matching the loop in ConvertiInXml.
                For j = 0 To m_nst - 1
                    Do While rdr.NodeType <> XmlNodeType.Element
                        rdr.Read()
                        If rdr.Depth <= startdepth Then Exit Sub
                    Loop
                    XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_st_dcqs(j))
                Next
                'Array punta
                If m_aac_dcqb.Length <> m_naac Then
                    ReDim m_aac_dcqb(m_naac - 1)
                    For j = 0 To m_naac - 1
                        m_aac_dcqb(j) = New List(Of GeoDatiPaloPortataQb)
                    Next
                Else
                    For j = 0 To m_naac - 1
                        m_aac_dcqb(j).Clear()
                    Next
                End If
                ' Before version 3 there are no air segment collections, so these lists stay
                ' empty.
                If versione >= 3 Then
                    For j = 0 To m_naac - 1
                        Do While rdr.NodeType <> XmlNodeType.Element
                            rdr.Read()
                            If rdr.Depth <= startdepth Then Exit Sub
                        Loop
                        XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_aac_dcqb(j))
                    Next
                End If
                If m_aat_dcra.Length <> m_naat Then
                    ReDim m_aat_dcra(m_naat - 1)
                    For j = 0 To m_naat - 1
                        m_aat_dcra(j) = New List(Of GeoDatiPaloResistenzaRa)
                    Next
                Else
                    For j = 0 To m_naat - 1
                        m_aat_dcra(j).Clear()
                    Next
                End If
                ' Before version 3 there are no ground segment collections, so these lists
                ' stay empty.
                If versione >= 3 Then
                    For j = 0 To m_naat - 1
                        Do While rdr.NodeType <> XmlNodeType.Element
                            rdr.Read()
                            If rdr.Depth <= startdepth Then Exit Sub
                        Loop
                        XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_aat_dcra(j))
                    Next
                End If
                Do While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= startdepth Then Exit Sub
                Loop
                ' The tip collection is present in every version. It is cleared first for the
                ' same reason as the coordinates.
                m_st_dcqb.Clear()
                XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_st_dcqb)

                'Resistenza strato
                If m_st_dctr.Length <> m_nst Then
                    ReDim m_st_dctr(m_nst - 1)
                    For j = 0 To m_nst - 1
                        m_st_dctr(j) = New List(Of GeoDatiPaloResistenzaTr)
                    Next
                Else
                    For j = 0 To m_nst - 1
                        m_st_dctr(j).Clear()
                    Next
                End If
                ' Version 1 files have no tension collections. The lists are created or
                ' cleared but stay empty.
                If versione > 1 Then
                    For j = 0 To m_nst - 1
                        Do While rdr.NodeType <> XmlNodeType.Element
                            rdr.Read()
                            If rdr.Depth <= startdepth Then Exit Sub
                        Loop
                        XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_st_dctr(j))
                    Next
                End If

                'Fs e ft calcolati
                Do While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= startdepth Then Exit Sub
                Loop
                ' Computed arrays take the length stored in the file, not one derived from the
                ' counts.
                m_qc_fsc = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Do While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= startdepth Then Exit Sub
                Loop
                m_qc_fst = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)

                'Qsc, Qst calcolato
                Do While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= startdepth Then Exit Sub
                Loop
                m_st_qsc = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Do While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= startdepth Then Exit Sub
                Loop
                m_st_qst = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)

                'Sdc, Sdt calcolato
                Do While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= startdepth Then Exit Sub
                Loop
                m_st_sdc = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Do While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= startdepth Then Exit Sub
                Loop
                m_st_sdt = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)

                'Resistenza palo su Qc
                If versione > 1 Then
                    Do While rdr.NodeType <> XmlNodeType.Element
                        rdr.Read()
                        If rdr.Depth <= startdepth Then Exit Sub
                    Loop
                    m_qc_plc = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Else
                    ' Version 1 files lack per-coordinate plc. The array is zero-filled to the
                    ' coordinate count so index-based access keeps working.
                    ReDim m_qc_plc(m_qc.Count - 1)
                End If

                'Resistenza trasl/rotaz a trazione
                If versione > 1 Then
                    Do While rdr.NodeType <> XmlNodeType.Element
                        rdr.Read()
                        If rdr.Depth <= startdepth Then Exit Sub
                    Loop
                    m_st_trc = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Else
                    ' Version 1 files lack per-layer trc. The array is zero-filled to nst.
                    ReDim m_st_trc(m_nst - 1)
                End If

                'Modulo di sottofondo
                If versione > 1 Then
                    Do While rdr.NodeType <> XmlNodeType.Element
                        rdr.Read()
                        If rdr.Depth <= startdepth Then Exit Sub
                    Loop
                    m_qc_kso = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Else
                    ' Version 1 files lack subgrade coefficients. The array is zero-filled to
                    ' the coordinate count.
                    ReDim m_qc_kso(m_qc.Count - 1)
                End If
                If versione > 1 Then
                    Do While rdr.NodeType <> XmlNodeType.Element
                        rdr.Read()
                        If rdr.Depth <= startdepth Then Exit Sub
                    Loop
                    m_st_mrm = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Else
                    ' Version 1 files lack mean reaction moduli. The array is zero-filled to
                    ' nst, so Kso returns 0.0.
                    ReDim m_st_mrm(m_nst - 1)
                End If


                ' All children are consumed while handling the first element, so the loop ends
                ' after one pass.
                Exit Do
            End If

            'nodo successivo
            rdr.Read()
            ' Reached only while skipping non-element nodes before the first child. An element
            ' that holds no child element ends here.
            If rdr.Depth <= startdepth Then Exit Sub
        Loop

        'Esce dal blocco corrente
        XmlConv.XmlEsciDaElemento(rdr, startdepth)
    End Sub

    ''' <summary>
    ''' Ritorna la stringa associata con il nome elemento XML utilizzato in Omnia per serializzare l'oggetto
    ''' </summary>
    ''' <param name="ns_prefix">Se indicato aggiunge un prefisso ai nomi</param>
    ''' <returns>Stringa</returns>
    ''' <remarks></remarks>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' Without a prefix the bare element name is returned. With a prefix the result is
        ' "prefix:GeoDatiPaloPortate".
        If String.IsNullOrEmpty(ns_prefix) Then Return "GeoDatiPaloPortate"
        Return (ns_prefix & ":GeoDatiPaloPortate")
    End Function
#End Region
End Class
