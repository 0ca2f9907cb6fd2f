' Holds the results of the wall-thrust module: point sets taken from the wall model, per-point
' vectors sized on those sets, single result vectors, and check values with their pass flags. The
' constructor links the data and options, then calls Imposta, which asks the wall for each point
' set and sizes the per-point arrays to match. Clone, Equals, ConvertiDerivataInXml and
' ConvertiDerivataDaXml all walk the same fields in the same order. The XML reader relies on that
' order to match each child element to its field. The link to data and options is kept apart from
' the results themselves: Clone drops it, and DatiCollegati and OpzioniCollegate hand it to the
' base class.
Imports MideVan.ProGeo.XmlConv
Imports MideVan.ProGeo.DxfDwgConv
Imports MideVan.Geo

Imports System.Security.Permissions
Imports System.Xml

''' <summary>
''' Classe che contiene i risultati della <see cref="ModSpintaMuro"/>.
''' </summary>
<Serializable()> _
Public NotInheritable Class ModSpintaMuroRisultati : Inherits ModRisultati

#Region "Membri privati"

    ''' <summary>
    ''' Linked input data, handed to the base class by DatiCollegati. Clone sets it to Nothing in
    ''' the copy, so a copy must be relinked through Dati.
    ''' </summary>
    Private m_d As ModSpintaMuroDati

    ''' <summary>
    ''' Linked options, handed to the base class by OpzioniCollegate. Clone clears it in the copy
    ''' just as it clears m_d.
    ''' </summary>
    Private m_o As ModSpintaMuroOpzioni

    ''' <summary>
    ''' Point sets built by Imposta from the wall. Their Numero fixes the length of the per-point
    ''' arrays below: m_gm_aspa sizes five of them, m_gm_aspp sizes two, and m_gm_appm, m_gm_appv
    ''' and m_gm_apbm size one each.
    ''' </summary>
    Private m_gm_aspa As G2dInsVettApp
    Private m_gm_appm As G2dInsVettApp
    Private m_gm_aspp As G2dInsVettApp
    Private m_gm_appv As G2dInsVettApp
    Private m_gm_apbm As G2dInsVettApp
    ''' <summary>
    ''' This field and the next three form one group created together for PuntiMensolaVerticale. The
    ''' mm and mv groups below have the same shape and are created for PuntiMensolaMonte and
    ''' PuntiMensolaValle. No per-point array is sized on any of these three groups.
    ''' </summary>
    Private m_gm_mesn As G2dInsVettApp
    Private m_gm_mep0 As G2dInsPunti
    Private m_gm_mep1 As G2dInsPunti
    Private m_gm_meat As SDaVetDouble
    Private m_gm_mmsn As G2dInsVettApp
    Private m_gm_mmp0 As G2dInsPunti
    Private m_gm_mmp1 As G2dInsPunti
    Private m_gm_mmat As SDaVetDouble
    Private m_gm_mvsn As G2dInsVettApp
    Private m_gm_mvp0 As G2dInsPunti
    Private m_gm_mvp1 As G2dInsPunti
    Private m_gm_mvat As SDaVetDouble

    ''' <summary>
    ''' Per-point vectors, one element per point of the set Imposta sized the array on. Right after
    ''' Imposta, each length equals that set's Numero, and a set with no points gives an empty
    ''' array.
    ''' </summary>
    Private m_vs_tstata() As G2dVettApp
    Private m_vs_tdina() As G2dVettApp
    Private m_vs_astata() As G2dVettApp
    Private m_vs_adina() As G2dVettApp
    Private m_vs_carm() As G2dVettApp
    Private m_vs_tstatp() As G2dVettApp
    Private m_vs_astatp() As G2dVettApp
    Private m_vs_pprom() As G2dVettApp
    Private m_vs_pprov() As G2dVettApp
    Private m_vs_ssidr() As G2dVettApp

    ''' <summary>
    ''' Single result vectors and one Double. Neither the constructor nor Imposta assigns them, so
    ''' until a setter or the XML reader runs they keep their type's default value.
    ''' </summary>
    Private m_ris_tsa As G2dVettApp
    Private m_ris_asa As G2dVettApp
    Private m_ris_tda As G2dVettApp
    Private m_ris_ada As G2dVettApp
    Private m_ris_csm As G2dVettApp
    Private m_ris_tsp As G2dVettApp
    Private m_ris_asp As G2dVettApp
    Private m_ris_ppm As G2dVettApp
    Private m_ris_ppv As G2dVettApp
    Private m_ris_ssi As G2dVettApp
    Private m_ris_mm As Double

    ''' <summary>
    ''' Check results: vectors, the values behind three pass flags, and the flags themselves. Like
    ''' the m_ris_ fields, in this file they change only through their setters or the XML reader.
    ''' </summary>
    Private m_ver_tsa As G2dVettApp
    Private m_ver_asa As G2dVettApp
    Private m_ver_tda As G2dVettApp
    Private m_ver_ada As G2dVettApp
    Private m_ver_csm As G2dVettApp
    Private m_ver_tsp As G2dVettApp
    Private m_ver_asp As G2dVettApp
    Private m_ver_ppm As G2dVettApp
    Private m_ver_ppv As G2dVettApp
    Private m_ver_ssi As G2dVettApp
    Private m_ver_ms As G2dVettApp
    Private m_ver_md As G2dVettApp
    Private m_ver_rt As G2dVettApp
    ''' <summary>
    ''' Created empty by the constructor. Its length is not tied to any point set, and Equals
    ''' compares it with SequenceEqual instead of an index loop.
    ''' </summary>
    Private m_ver_pt() As G2dVettApp
    Private m_ver_mm As Double
    Private m_ver_msta As Double
    Private m_ver_mdes As Double
    Private m_ver_mom_ok As Boolean
    Private m_ver_qapp As Double
    Private m_ver_qamm As Double
    Private m_ver_qlim_ok As Boolean
    Private m_ver_happ As Double
    Private m_ver_hamm As Double
    Private m_ver_hlim_ok As Boolean
    ''' <summary>
    ''' Nine arrays created empty by the constructor. Unlike the m_vs_ arrays, Imposta gives them no
    ''' length. Equals requires the same length and the same elements for each of them.
    ''' </summary>
    Private m_ver_nmen() As Double
    Private m_ver_tmen() As Double
    Private m_ver_mmen() As Double
    Private m_ver_nmem() As Double
    Private m_ver_tmem() As Double
    Private m_ver_mmem() As Double
    Private m_ver_nmev() As Double
    Private m_ver_tmev() As Double
    Private m_ver_mmev() As Double

#End Region

#Region "Interfaccia Internal"

    ''' <summary>
    ''' Links data and options and sets the empty results of the data's wall: Clone, Equals and the
    ''' XML methods need every point set and array set.
    ''' </summary>
    Friend Sub New(d As ModSpintaMuroDati, o As ModSpintaMuroOpzioni)
        m_d = d
        m_o = o
        ' Results not yet computed are saved, copied, compared and read from a file like computed
        ' ones: the point sets sized on the wall, the checks' arrays empty.
        Imposta(d.Muro, d.InterasseCalcolo, d.LarghezzaRif)
        ' Imposta builds the point sets and the m_vs_ arrays but not these ten arrays, so the
        ' constructor creates them here with Length 0.
        m_ver_pt = New G2dVettApp() {}
        m_ver_nmen = New Double() {} : m_ver_tmen = New Double() {} : m_ver_mmen = New Double() {}
        m_ver_nmem = New Double() {} : m_ver_tmem = New Double() {} : m_ver_mmem = New Double() {}
        m_ver_nmev = New Double() {} : m_ver_tmev = New Double() {} : m_ver_mmev = New Double() {}
    End Sub

    ''' <summary>
    ''' Clone leaves this Nothing in the copy, and setting it relinks the copy. DatiCollegati
    ''' returns the same field to the base class.
    ''' </summary>
    Friend Property Dati As ModSpintaMuroDati
        Get
            Return m_d
        End Get
        Set(ByVal value As ModSpintaMuroDati)
            m_d = value
        End Set
    End Property

    ''' <summary>
    ''' Clone leaves this Nothing in the copy, and setting it relinks the copy. OpzioniCollegate
    ''' returns the same field to the base class.
    ''' </summary>
    Friend Property Opzioni As ModSpintaMuroOpzioni
        Get
            Return m_o
        End Get
        Set(ByVal value As ModSpintaMuroOpzioni)
            m_o = value
        End Set
    End Property

    ''' <summary>
    ''' Replacing this set does not resize the five arrays Imposta sized on it. Nothing in this file
    ''' checks that their lengths stay equal to its Numero.
    ''' </summary>
    Friend Property GmAspa As G2dInsVettApp
        Get
            Return m_gm_aspa
        End Get
        Set(ByVal value As G2dInsVettApp)
            m_gm_aspa = value
        End Set
    End Property

    Friend Property GmAppm As G2dInsVettApp
        Get
            Return m_gm_appm
        End Get
        Set(ByVal value As G2dInsVettApp)
            m_gm_appm = value
        End Set
    End Property

    ''' <summary>
    ''' As with GmAspa, replacing this set leaves the lengths of m_vs_tstatp and m_vs_astatp
    ''' unchanged.
    ''' </summary>
    Friend Property GmAspp As G2dInsVettApp
        Get
            Return m_gm_aspp
        End Get
        Set(ByVal value As G2dInsVettApp)
            m_gm_aspp = value
        End Set
    End Property

    Friend Property GmAppv As G2dInsVettApp
        Get
            Return m_gm_appv
        End Get
        Set(ByVal value As G2dInsVettApp)
            m_gm_appv = value
        End Set
    End Property

    ''' <summary>
    ''' Replacing this set leaves m_vs_ssidr at the length Imposta gave it.
    ''' </summary>
    Friend Property GmApbm As G2dInsVettApp
        Get
            Return m_gm_apbm
        End Get
        Set(ByVal value As G2dInsVettApp)
            m_gm_apbm = value
        End Set
    End Property

    Friend Property GmMesn As G2dInsVettApp
        Get
            Return m_gm_mesn
        End Get
        Set(ByVal value As G2dInsVettApp)
            m_gm_mesn = value
        End Set
    End Property

    ''' <summary>
    ''' One of the two point sets in the PuntiMensolaVerticale group. Replacing it alone leaves the
    ''' rest of the group as Imposta built it.
    ''' </summary>
    Friend Property GmMep0 As G2dInsPunti
        Get
            Return m_gm_mep0
        End Get
        Set(ByVal value As G2dInsPunti)
            m_gm_mep0 = value
        End Set
    End Property

    Friend Property GmMep1 As G2dInsPunti
        Get
            Return m_gm_mep1
        End Get
        Set(ByVal value As G2dInsPunti)
            m_gm_mep1 = value
        End Set
    End Property

    ''' <summary>
    ''' Clone copies this vector through its own Clone, and Equals compares it through
    ''' Object.Equals.
    ''' </summary>
    Friend Property GmMeat As SDaVetDouble
        Get
            Return m_gm_meat
        End Get
        Set(ByVal value As SDaVetDouble)
            m_gm_meat = value
        End Set
    End Property

    Friend Property GmMmsn As G2dInsVettApp
        Get
            Return m_gm_mmsn
        End Get
        Set(ByVal value As G2dInsVettApp)
            m_gm_mmsn = value
        End Set
    End Property

    Friend Property GmMmp0 As G2dInsPunti
        Get
            Return m_gm_mmp0
        End Get
        Set(ByVal value As G2dInsPunti)
            m_gm_mmp0 = value
        End Set
    End Property

    Friend Property GmMmp1 As G2dInsPunti
        Get
            Return m_gm_mmp1
        End Get
        Set(ByVal value As G2dInsPunti)
            m_gm_mmp1 = value
        End Set
    End Property

    Friend Property GmMmat As SDaVetDouble
        Get
            Return m_gm_mmat
        End Get
        Set(ByVal value As SDaVetDouble)
            m_gm_mmat = value
        End Set
    End Property

    Friend Property GmMvsn As G2dInsVettApp
        Get
            Return m_gm_mvsn
        End Get
        Set(ByVal value As G2dInsVettApp)
            m_gm_mvsn = value
        End Set
    End Property

    Friend Property GmMvp0 As G2dInsPunti
        Get
            Return m_gm_mvp0
        End Get
        Set(ByVal value As G2dInsPunti)
            m_gm_mvp0 = value
        End Set
    End Property

    Friend Property GmMvp1 As G2dInsPunti
        Get
            Return m_gm_mvp1
        End Get
        Set(ByVal value As G2dInsPunti)
            m_gm_mvp1 = value
        End Set
    End Property

    Friend Property GmMvat As SDaVetDouble
        Get
            Return m_gm_mvat
        End Get
        Set(ByVal value As SDaVetDouble)
            m_gm_mvat = value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the array reference as given, with no copy and no length check. If it is
    ''' given Nothing, Clone and Equals fail with a null reference when they call Clone or read
    ''' Length on it.
    ''' </summary>
    Friend Property VsTstata As G2dVettApp()
        Get
            Return m_vs_tstata
        End Get
        Set(ByVal value As G2dVettApp())
            m_vs_tstata = value
        End Set
    End Property

    Friend Property VsTdina As G2dVettApp()
        Get
            Return m_vs_tdina
        End Get
        Set(ByVal value As G2dVettApp())
            m_vs_tdina = value
        End Set
    End Property

    Friend Property VsAstata As G2dVettApp()
        Get
            Return m_vs_astata
        End Get
        Set(ByVal value As G2dVettApp())
            m_vs_astata = value
        End Set
    End Property

    Friend Property VsAdina As G2dVettApp()
        Get
            Return m_vs_adina
        End Get
        Set(ByVal value As G2dVettApp())
            m_vs_adina = value
        End Set
    End Property

    ''' <summary>
    ''' Sized by Imposta on m_gm_aspa, together with the four t/a arrays above it. Equals requires
    ''' the same length element by element.
    ''' </summary>
    Friend Property VsCarm As G2dVettApp()
        Get
            Return m_vs_carm
        End Get
        Set(ByVal value As G2dVettApp())
            m_vs_carm = value
        End Set
    End Property

    Friend Property VsTstatp As G2dVettApp()
        Get
            Return m_vs_tstatp
        End Get
        Set(ByVal value As G2dVettApp())
            m_vs_tstatp = value
        End Set
    End Property

    Friend Property VsAstatp As G2dVettApp()
        Get
            Return m_vs_astatp
        End Get
        Set(ByVal value As G2dVettApp())
            m_vs_astatp = value
        End Set
    End Property

    Friend Property VsPprom As G2dVettApp()
        Get
            Return m_vs_pprom
        End Get
        Set(ByVal value As G2dVettApp())
            m_vs_pprom = value
        End Set
    End Property

    Friend Property VsPprov As G2dVettApp()
        Get
            Return m_vs_pprov
        End Get
        Set(ByVal value As G2dVettApp())
            m_vs_pprov = value
        End Set
    End Property

    Friend Property VsSsidr As G2dVettApp()
        Get
            Return m_vs_ssidr
        End Get
        Set(ByVal value As G2dVettApp())
            m_vs_ssidr = value
        End Set
    End Property

    ''' <summary>
    ''' Equals compares it with Object.Equals, so two results holding Nothing here on both sides
    ''' count as equal for this field.
    ''' </summary>
    Friend Property RisTsa As G2dVettApp
        Get
            Return m_ris_tsa
        End Get
        Set(ByVal value As G2dVettApp)
            m_ris_tsa = value
        End Set
    End Property

    Friend Property RisAsa As G2dVettApp
        Get
            Return m_ris_asa
        End Get
        Set(ByVal value As G2dVettApp)
            m_ris_asa = value
        End Set
    End Property

    Friend Property RisTda As G2dVettApp
        Get
            Return m_ris_tda
        End Get
        Set(ByVal value As G2dVettApp)
            m_ris_tda = value
        End Set
    End Property

    Friend Property RisAda As G2dVettApp
        Get
            Return m_ris_ada
        End Get
        Set(ByVal value As G2dVettApp)
            m_ris_ada = value
        End Set
    End Property

    Friend Property RisCsm As G2dVettApp
        Get
            Return m_ris_csm
        End Get
        Set(ByVal value As G2dVettApp)
            m_ris_csm = value
        End Set
    End Property

    Friend Property RisTsp As G2dVettApp
        Get
            Return m_ris_tsp
        End Get
        Set(ByVal value As G2dVettApp)
            m_ris_tsp = value
        End Set
    End Property

    Friend Property RisAsp As G2dVettApp
        Get
            Return m_ris_asp
        End Get
        Set(ByVal value As G2dVettApp)
            m_ris_asp = value
        End Set
    End Property

    Friend Property RisPpm As G2dVettApp
        Get
            Return m_ris_ppm
        End Get
        Set(ByVal value As G2dVettApp)
            m_ris_ppm = value
        End Set
    End Property

    Friend Property RisPpv As G2dVettApp
        Get
            Return m_ris_ppv
        End Get
        Set(ByVal value As G2dVettApp)
            m_ris_ppv = value
        End Set
    End Property

    Friend Property RisSsi As G2dVettApp
        Get
            Return m_ris_ssi
        End Get
        Set(ByVal value As G2dVettApp)
            m_ris_ssi = value
        End Set
    End Property

    ''' <summary>
    ''' Equals compares it with &lt;&gt;, so NaN here makes two results unequal even when both hold
    ''' NaN.
    ''' </summary>
    Friend Property RisMm As Double
        Get
            Return m_ris_mm
        End Get
        Set(ByVal value As Double)
            m_ris_mm = value
        End Set
    End Property

    Friend Property VerTsa As G2dVettApp
        Get
            Return m_ver_tsa
        End Get
        Set(ByVal value As G2dVettApp)
            m_ver_tsa = value
        End Set
    End Property

    Friend Property VerAsa As G2dVettApp
        Get
            Return m_ver_asa
        End Get
        Set(ByVal value As G2dVettApp)
            m_ver_asa = value
        End Set
    End Property

    Friend Property VerTda As G2dVettApp
        Get
            Return m_ver_tda
        End Get
        Set(ByVal value As G2dVettApp)
            m_ver_tda = value
        End Set
    End Property

    Friend Property VerAda As G2dVettApp
        Get
            Return m_ver_ada
        End Get
        Set(ByVal value As G2dVettApp)
            m_ver_ada = value
        End Set
    End Property

    Friend Property VerCsm As G2dVettApp
        Get
            Return m_ver_csm
        End Get
        Set(ByVal value As G2dVettApp)
            m_ver_csm = value
        End Set
    End Property

    Friend Property VerTsp As G2dVettApp
        Get
            Return m_ver_tsp
        End Get
        Set(ByVal value As G2dVettApp)
            m_ver_tsp = value
        End Set
    End Property

    Friend Property VerAsp As G2dVettApp
        Get
            Return m_ver_asp
        End Get
        Set(ByVal value As G2dVettApp)
            m_ver_asp = value
        End Set
    End Property

    Friend Property VerPpm As G2dVettApp
        Get
            Return m_ver_ppm
        End Get
        Set(ByVal value As G2dVettApp)
            m_ver_ppm = value
        End Set
    End Property

    Friend Property VerPpv As G2dVettApp
        Get
            Return m_ver_ppv
        End Get
        Set(ByVal value As G2dVettApp)
            m_ver_ppv = value
        End Set
    End Property

    Friend Property VerSsi As G2dVettApp
        Get
            Return m_ver_ssi
        End Get
        Set(ByVal value As G2dVettApp)
            m_ver_ssi = value
        End Set
    End Property

    Friend Property VerMs As G2dVettApp
        Get
            Return m_ver_ms
        End Get
        Set(ByVal value As G2dVettApp)
            m_ver_ms = value
        End Set
    End Property

    Friend Property VerMd As G2dVettApp
        Get
            Return m_ver_md
        End Get
        Set(ByVal value As G2dVettApp)
            m_ver_md = value
        End Set
    End Property

    Friend Property VerRt As G2dVettApp
        Get
            Return m_ver_rt
        End Get
        Set(ByVal value As G2dVettApp)
            m_ver_rt = value
        End Set
    End Property

    ''' <summary>
    ''' Its length is free. Equals compares it with SequenceEqual, which also returns False when the
    ''' lengths differ.
    ''' </summary>
    Friend Property VerPt As G2dVettApp()
        Get
            Return m_ver_pt
        End Get
        Set(ByVal value As G2dVettApp())
            m_ver_pt = value
        End Set
    End Property

    Friend Property VerMm As Double
        Get
            Return m_ver_mm
        End Get
        Set(ByVal value As Double)
            m_ver_mm = value
        End Set
    End Property

    Friend Property VerMsta As Double
        Get
            Return m_ver_msta
        End Get
        Set(ByVal value As Double)
            m_ver_msta = value
        End Set
    End Property

    Friend Property VerMdes As Double
        Get
            Return m_ver_mdes
        End Get
        Set(ByVal value As Double)
            m_ver_mdes = value
        End Set
    End Property

    ''' <summary>
    ''' This file never derives the flag from VerMsta or VerMdes. It holds whatever the setter or
    ''' the XML reader last gave it.
    ''' </summary>
    Friend Property VerMomOk As Boolean
        Get
            Return m_ver_mom_ok
        End Get
        Set(ByVal value As Boolean)
            m_ver_mom_ok = value
        End Set
    End Property

    Friend Property VerQapp As Double
        Get
            Return m_ver_qapp
        End Get
        Set(ByVal value As Double)
            m_ver_qapp = value
        End Set
    End Property

    Friend Property VerQamm As Double
        Get
            Return m_ver_qamm
        End Get
        Set(ByVal value As Double)
            m_ver_qamm = value
        End Set
    End Property

    ''' <summary>
    ''' It is not computed here from VerQapp and VerQamm. It is stored, cloned, written and compared
    ''' like any other Boolean.
    ''' </summary>
    Friend Property VerQlimOk As Boolean
        Get
            Return m_ver_qlim_ok
        End Get
        Set(ByVal value As Boolean)
            m_ver_qlim_ok = value
        End Set
    End Property

    Friend Property VerHapp As Double
        Get
            Return m_ver_happ
        End Get
        Set(ByVal value As Double)
            m_ver_happ = value
        End Set
    End Property

    Friend Property VerHamm As Double
        Get
            Return m_ver_hamm
        End Get
        Set(ByVal value As Double)
            m_ver_hamm = value
        End Set
    End Property

    ''' <summary>
    ''' It is not computed here from VerHapp and VerHamm. Like the other two flags, it holds only
    ''' what was last assigned.
    ''' </summary>
    Friend Property VerHlimOk As Boolean
        Get
            Return m_ver_hlim_ok
        End Get
        Set(ByVal value As Boolean)
            m_ver_hlim_ok = value
        End Set
    End Property

    ''' <summary>
    ''' First of nine Double arrays, grouped by the suffixes en, em and ev. The file ties none of
    ''' their lengths to a point set, so the setter or the XML reader decides each length.
    ''' </summary>
    Friend Property VerNmen As Double()
        Get
            Return m_ver_nmen
        End Get
        Set(ByVal value As Double())
            m_ver_nmen = value
        End Set
    End Property

    Friend Property VerTmen As Double()
        Get
            Return m_ver_tmen
        End Get
        Set(ByVal value As Double())
            m_ver_tmen = value
        End Set
    End Property

    Friend Property VerMmen As Double()
        Get
            Return m_ver_mmen
        End Get
        Set(ByVal value As Double())
            m_ver_mmen = value
        End Set
    End Property

    Friend Property VerNmem As Double()
        Get
            Return m_ver_nmem
        End Get
        Set(ByVal value As Double())
            m_ver_nmem = value
        End Set
    End Property

    Friend Property VerTmem As Double()
        Get
            Return m_ver_tmem
        End Get
        Set(ByVal value As Double())
            m_ver_tmem = value
        End Set
    End Property

    Friend Property VerMmem As Double()
        Get
            Return m_ver_mmem
        End Get
        Set(ByVal value As Double())
            m_ver_mmem = value
        End Set
    End Property

    Friend Property VerNmev As Double()
        Get
            Return m_ver_nmev
        End Get
        Set(ByVal value As Double())
            m_ver_nmev = value
        End Set
    End Property

    Friend Property VerTmev As Double()
        Get
            Return m_ver_tmev
        End Get
        Set(ByVal value As Double())
            m_ver_tmev = value
        End Set
    End Property

    Friend Property VerMmev As Double()
        Get
            Return m_ver_mmev
        End Get
        Set(ByVal value As Double())
            m_ver_mmev = value
        End Set
    End Property

#End Region

#Region "Interfaccia Friend"

    ''' <summary>
    ''' Imposta le geometrie dei casi di carico e inizializza le variabili dei risultati.
    ''' </summary>
    ''' <param name="mur">Modello del muro.</param>
    ''' <param name="dzsp">Discretizzazione dello spessore del muro.</param>
    ''' <param name="lsp">Lunghezza da considerare del muro.</param>
    Friend Sub Imposta(mur As ModSpintaMuro.ModMuro, dzsp As Double, lsp As Double)
        ' A fresh set is created on every call. Calling Imposta again therefore drops the previous
        ' points and rebuilds every per-point array with default elements at the new size.
        m_gm_aspa = New G2dInsVettApp
        mur.PuntiAzioneSpintaAttiva(m_gm_aspa, dzsp, lsp)
        ' ReDim to Numero - 1 gives Numero elements: with 12 points the arrays run from index 0 to
        ' 11, and with 0 points ReDim x(-1) gives an empty array. ReDim without Preserve discards
        ' any earlier contents.
        ReDim m_vs_tstata(m_gm_aspa.Numero - 1)
        ReDim m_vs_tdina(m_gm_aspa.Numero - 1)
        ReDim m_vs_astata(m_gm_aspa.Numero - 1)
        ReDim m_vs_adina(m_gm_aspa.Numero - 1)
        ReDim m_vs_carm(m_gm_aspa.Numero - 1)

        ' This set from PuntiAzioneSpintaPassiva sizes only m_vs_tstatp and m_vs_astatp. Its count
        ' can differ from m_gm_aspa's, so index i in those arrays need not match index i in
        ' m_vs_tstata.
        m_gm_aspp = New G2dInsVettApp
        mur.PuntiAzioneSpintaPassiva(m_gm_aspp, dzsp, lsp)
        ReDim m_vs_tstatp(m_gm_aspp.Numero - 1)
        ReDim m_vs_astatp(m_gm_aspp.Numero - 1)

        m_gm_appm = New G2dInsVettApp
        mur.PuntiAzionePesoMonte(m_gm_appm, dzsp, lsp)
        ReDim m_vs_pprom(m_gm_appm.Numero - 1)

        m_gm_appv = New G2dInsVettApp
        mur.PuntiAzionePesoValle(m_gm_appv, dzsp, lsp)
        ReDim m_vs_pprov(m_gm_appv.Numero - 1)

        ' The set from PuntiBaseInferiore sizes m_vs_ssidr alone.
        m_gm_apbm = New G2dInsVettApp
        mur.PuntiBaseInferiore(m_gm_apbm, dzsp, lsp)
        ReDim m_vs_ssidr(m_gm_apbm.Numero - 1)

        ' The three groups below share one shape: a vector set, two point sets and an
        ' SDaVetDouble, all created here and passed to the wall method. None of them sizes a
        ' per-point array.
        m_gm_mesn = New G2dInsVettApp
        m_gm_mep0 = New G2dInsPunti
        m_gm_mep1 = New G2dInsPunti
        m_gm_meat = New SDaVetDouble
        ' This group gets five times dzsp, and the two groups below get twice dzsp. For example,
        ' with dzsp = 0.1 these calls receive 0.5 and 0.2, while the sets above receive 0.1.
        mur.PuntiMensolaVerticale(m_gm_mesn, m_gm_mep0, m_gm_mep1, m_gm_meat, 5 * dzsp, lsp)

        m_gm_mmsn = New G2dInsVettApp
        m_gm_mmp0 = New G2dInsPunti
        m_gm_mmp1 = New G2dInsPunti
        m_gm_mmat = New SDaVetDouble
        mur.PuntiMensolaMonte(m_gm_mmsn, m_gm_mmp0, m_gm_mmp1, m_gm_mmat, 2 * dzsp, lsp)

        m_gm_mvsn = New G2dInsVettApp
        m_gm_mvp0 = New G2dInsPunti
        m_gm_mvp1 = New G2dInsPunti
        m_gm_mvat = New SDaVetDouble
        ' After this call every point set of the class exists. The m_ris_ and m_ver_ fields are
        ' left as they were.
        mur.PuntiMensolaValle(m_gm_mvsn, m_gm_mvp0, m_gm_mvp1, m_gm_mvat, 2 * dzsp, lsp)
    End Sub

#End Region

#Region "Interfaccia Public"

    ''' <summary>
    ''' Funzione che restituisce il nome dell'elemento Xml che individua la classe.
    ''' </summary>
    ''' <param name="ns_prefix">Prefisso del namespace.</param>
    ''' <returns>Il nome Xml della classe.</returns>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' IsNullOrEmpty covers both Nothing and "", so either gives the bare name, while a prefix
        ' "ps" gives "ps:ModSpintaMuroRisultati". The reader compares LocalName with the bare
        ' name, so a prefix does not affect matching.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "ModSpintaMuroRisultati"
        Else
            Return ns_prefix + ":" + "ModSpintaMuroRisultati"
        End If
    End Function

#End Region

#Region "Overrides"

    ''' <summary>
    ''' Returns the linked data to the base class. In a clone it is Nothing until Dati is set.
    ''' </summary>
    Protected Overrides ReadOnly Property DatiCollegati As ModDati
        Get
            Return m_d
        End Get
    End Property

    ''' <summary>
    ''' Returns the linked options to the base class. In a clone it is Nothing until Opzioni is set.
    ''' </summary>
    Protected Overrides ReadOnly Property OpzioniCollegate As ModOpzioni
        Get
            Return m_o
        End Get
    End Property

    Public Overrides Function Clone() As ModRisultati
        Dim res As ModSpintaMuroRisultati
        ' MemberwiseClone copies every field as it stands, which already covers the Doubles, the
        ' Booleans and the m_ris_ and m_ver_ vectors. The lines below replace the point sets and
        ' arrays with copies of their own.
        res = CType(Me.MemberwiseClone(), ModSpintaMuroRisultati)
        ' The copy starts unlinked from data and options. Set Dati and Opzioni on it to link it
        ' again.
        res.m_d = Nothing
        res.m_o = Nothing

        ' Each point set is replaced by its own Clone result, so assigning a new set on one object
        ' does not touch the other.
        res.m_gm_aspa = m_gm_aspa.Clone()
        res.m_gm_appm = m_gm_appm.Clone()
        res.m_gm_aspp = m_gm_aspp.Clone()
        res.m_gm_appv = m_gm_appv.Clone()
        res.m_gm_apbm = m_gm_apbm.Clone()
        res.m_gm_mesn = m_gm_mesn.Clone()
        res.m_gm_mep0 = m_gm_mep0.Clone()
        res.m_gm_mep1 = m_gm_mep1.Clone()
        res.m_gm_meat = m_gm_meat.Clone()
        res.m_gm_mmsn = m_gm_mmsn.Clone()
        res.m_gm_mmp0 = m_gm_mmp0.Clone()
        res.m_gm_mmp1 = m_gm_mmp1.Clone()
        res.m_gm_mmat = m_gm_mmat.Clone()
        res.m_gm_mvsn = m_gm_mvsn.Clone()
        res.m_gm_mvp0 = m_gm_mvp0.Clone()
        res.m_gm_mvp1 = m_gm_mvp1.Clone()
        res.m_gm_mvat = m_gm_mvat.Clone()
        ' Array.Clone returns Object, hence the CType. It makes a shallow copy: a new array of the
        ' same length holding the same elements, so storing a new element in one array leaves the
        ' other unchanged.
        res.m_vs_tstata = CType(m_vs_tstata.Clone(), G2dVettApp())
        res.m_vs_tdina = CType(m_vs_tdina.Clone(), G2dVettApp())
        res.m_vs_astata = CType(m_vs_astata.Clone(), G2dVettApp())
        res.m_vs_adina = CType(m_vs_adina.Clone(), G2dVettApp())
        res.m_vs_carm = CType(m_vs_carm.Clone(), G2dVettApp())
        res.m_vs_tstatp = CType(m_vs_tstatp.Clone(), G2dVettApp())
        res.m_vs_astatp = CType(m_vs_astatp.Clone(), G2dVettApp())
        res.m_vs_pprom = CType(m_vs_pprom.Clone(), G2dVettApp())
        res.m_vs_pprov = CType(m_vs_pprov.Clone(), G2dVettApp())
        res.m_vs_ssidr = CType(m_vs_ssidr.Clone(), G2dVettApp())
        ' m_ver_pt and the nine Double arrays are copied the same way. Each must be non-Nothing
        ' here, which the constructor guarantees by creating them empty.
        res.m_ver_pt = CType(m_ver_pt.Clone(), G2dVettApp())
        res.m_ver_nmen = CType(m_ver_nmen.Clone(), Double())
        res.m_ver_tmen = CType(m_ver_tmen.Clone(), Double())
        res.m_ver_mmen = CType(m_ver_mmen.Clone(), Double())
        res.m_ver_nmem = CType(m_ver_nmem.Clone(), Double())
        res.m_ver_tmem = CType(m_ver_tmem.Clone(), Double())
        res.m_ver_mmem = CType(m_ver_mmem.Clone(), Double())
        res.m_ver_nmev = CType(m_ver_nmev.Clone(), Double())
        res.m_ver_tmev = CType(m_ver_tmev.Clone(), Double())
        res.m_ver_mmev = CType(m_ver_mmev.Clone(), Double())
        Return res
    End Function

#Region "Seriaizzazione"

    ''' <summary>
    ''' Writes one element holding the base-class fields first, then every field of this class in a
    ''' fixed order. ConvertiDerivataDaXml matches children to fields by that order, so any field
    ''' added, removed or moved must change both methods in the same way.
    ''' </summary>
    Protected Overrides Sub ConvertiDerivataInXml(wrt As XmlWriter, ns_uri As String, ByVal c As ModRisultati.Campi)
        ' Elemento iniziale
        wrt.WriteStartElement(ModSpintaMuroRisultati.NomeElementoXml(""), ns_uri)

        ' This is the only version string the reader accepts. Any other value makes loading throw
        ' ErrXmlConvVersioneException.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' The base-class fields go first because the reader hands the first child element to
        ' c.ConvertiDaXml.
        c.ConvertiInXml(wrt, ns_uri)

        ' Each point set writes itself through its own ConvertiInXml. From here to the end, the
        ' order mirrors the reads in ConvertiDerivataDaXml field by field.
        m_gm_aspa.ConvertiInXml(wrt, ns_uri)
        m_gm_appm.ConvertiInXml(wrt, ns_uri)
        m_gm_aspp.ConvertiInXml(wrt, ns_uri)
        m_gm_appv.ConvertiInXml(wrt, ns_uri)
        m_gm_apbm.ConvertiInXml(wrt, ns_uri)
        m_gm_mesn.ConvertiInXml(wrt, ns_uri)
        m_gm_mep0.ConvertiInXml(wrt, ns_uri)
        m_gm_mep1.ConvertiInXml(wrt, ns_uri)
        m_gm_meat.ConvertiInXml(wrt, ns_uri)
        m_gm_mmsn.ConvertiInXml(wrt, ns_uri)
        m_gm_mmp0.ConvertiInXml(wrt, ns_uri)
        m_gm_mmp1.ConvertiInXml(wrt, ns_uri)
        m_gm_mmat.ConvertiInXml(wrt, ns_uri)
        m_gm_mvsn.ConvertiInXml(wrt, ns_uri)
        m_gm_mvp0.ConvertiInXml(wrt, ns_uri)
        m_gm_mvp1.ConvertiInXml(wrt, ns_uri)
        m_gm_mvat.ConvertiInXml(wrt, ns_uri)
        ' Per-point arrays are written with XmlTCollectionSalva and read back with
        ' XmlTCollectionLeggi(Of G2dVettApp). On load each array is replaced, so its length comes
        ' from the file and not from the current point set.
        XmlTCollectionSalva(wrt, ns_uri, m_vs_tstata)
        XmlTCollectionSalva(wrt, ns_uri, m_vs_tdina)
        XmlTCollectionSalva(wrt, ns_uri, m_vs_astata)
        XmlTCollectionSalva(wrt, ns_uri, m_vs_adina)
        XmlTCollectionSalva(wrt, ns_uri, m_vs_carm)
        XmlTCollectionSalva(wrt, ns_uri, m_vs_tstatp)
        XmlTCollectionSalva(wrt, ns_uri, m_vs_astatp)
        XmlTCollectionSalva(wrt, ns_uri, m_vs_pprom)
        XmlTCollectionSalva(wrt, ns_uri, m_vs_pprov)
        XmlTCollectionSalva(wrt, ns_uri, m_vs_ssidr)
        m_ris_tsa.ConvertiInXml(wrt, ns_uri)
        m_ris_asa.ConvertiInXml(wrt, ns_uri)
        m_ris_tda.ConvertiInXml(wrt, ns_uri)
        m_ris_ada.ConvertiInXml(wrt, ns_uri)
        m_ris_csm.ConvertiInXml(wrt, ns_uri)
        m_ris_tsp.ConvertiInXml(wrt, ns_uri)
        m_ris_asp.ConvertiInXml(wrt, ns_uri)
        m_ris_ppm.ConvertiInXml(wrt, ns_uri)
        m_ris_ppv.ConvertiInXml(wrt, ns_uri)
        m_ris_ssi.ConvertiInXml(wrt, ns_uri)
        ' Scalars and flags use the XmlEle...Salva helpers. The matching XmlEle...Leggi helpers
        ' read them back at the same position.
        XmlEleDoubleSalva(wrt, ns_uri, m_ris_mm)
        m_ver_tsa.ConvertiInXml(wrt, ns_uri)
        m_ver_asa.ConvertiInXml(wrt, ns_uri)
        m_ver_tda.ConvertiInXml(wrt, ns_uri)
        m_ver_ada.ConvertiInXml(wrt, ns_uri)
        m_ver_csm.ConvertiInXml(wrt, ns_uri)
        m_ver_tsp.ConvertiInXml(wrt, ns_uri)
        m_ver_asp.ConvertiInXml(wrt, ns_uri)
        m_ver_ppm.ConvertiInXml(wrt, ns_uri)
        m_ver_ppv.ConvertiInXml(wrt, ns_uri)
        m_ver_ssi.ConvertiInXml(wrt, ns_uri)
        m_ver_ms.ConvertiInXml(wrt, ns_uri)
        m_ver_md.ConvertiInXml(wrt, ns_uri)
        m_ver_rt.ConvertiInXml(wrt, ns_uri)
        XmlTCollectionSalva(wrt, ns_uri, m_ver_pt)
        XmlEleDoubleSalva(wrt, ns_uri, m_ver_mm)
        XmlEleDoubleSalva(wrt, ns_uri, m_ver_msta)
        XmlEleDoubleSalva(wrt, ns_uri, m_ver_mdes)
        XmlEleBooleanSalva(wrt, ns_uri, m_ver_mom_ok)
        XmlEleDoubleSalva(wrt, ns_uri, m_ver_qapp)
        XmlEleDoubleSalva(wrt, ns_uri, m_ver_qamm)
        XmlEleBooleanSalva(wrt, ns_uri, m_ver_qlim_ok)
        XmlEleDoubleSalva(wrt, ns_uri, m_ver_happ)
        XmlEleDoubleSalva(wrt, ns_uri, m_ver_hamm)
        XmlEleBooleanSalva(wrt, ns_uri, m_ver_hlim_ok)
        ' The nine Double arrays close the list. A file cut short loses these last fields first,
        ' and the reader then keeps their current values.
        XmlArrayDoubleSalva(wrt, ns_uri, m_ver_nmen)
        XmlArrayDoubleSalva(wrt, ns_uri, m_ver_tmen)
        XmlArrayDoubleSalva(wrt, ns_uri, m_ver_mmen)
        XmlArrayDoubleSalva(wrt, ns_uri, m_ver_nmem)
        XmlArrayDoubleSalva(wrt, ns_uri, m_ver_tmem)
        XmlArrayDoubleSalva(wrt, ns_uri, m_ver_mmem)
        XmlArrayDoubleSalva(wrt, ns_uri, m_ver_nmev)
        XmlArrayDoubleSalva(wrt, ns_uri, m_ver_tmev)
        XmlArrayDoubleSalva(wrt, ns_uri, m_ver_mmev)

        ' Closes the element opened at the start. Every child written in between is nested in it,
        ' which the reader's depth checks rely on.
        wrt.WriteEndElement()
    End Sub

    Protected Overrides Sub ConvertiDerivataDaXml(rdr As XmlReader, ns_uri As String, ByVal c As ModRisultati.Campi)
        ' Verifica se esiste l'elemento
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModSpintaMuroRisultati" Then
            ' Throws before any field is touched, so a wrong element leaves the object unchanged.
            Throw New ErrXmlConvNomeElementoException(ModSpintaMuroRisultati.NomeElementoXml(""), rdr.LocalName)
        End If

        ' The version must be the first attribute. MoveToFirstAttribute returns False on an
        ' element with no attributes, and a different first attribute also counts as missing even
        ' if versione comes later.
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException(ModSpintaMuroRisultati.NomeElementoXml(""), "versione")
        End If
        ' The value is compared as a string, so "1" or "1.00" is rejected as a different version.
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException(ModSpintaMuroRisultati.NomeElementoXml(""), rdr.Value)
        ' Returns to the element so that Depth and Read below start from the element itself, not
        ' from its attribute.
        rdr.MoveToElement()

        ' d is the element's own depth. Any node at depth d or less lies past the element's
        ' content, and every loop below uses this test to detect the end.
        Dim d As Integer = rdr.Depth
        rdr.Read()
        ' On an element with no children, Read lands on its end tag or beyond, at depth d or less.
        ' The method then returns with every field keeping its current value.
        If rdr.Depth <= d Then Exit Sub

        ' The outer loop only skips non-element nodes before the first child, such as whitespace
        ' or comments. Once it finds an element, it reads all fields in one pass and leaves with
        ' Exit While.
        While True
            If rdr.NodeType = XmlNodeType.Element Then
                c.ConvertiDaXml(rdr, ns_uri)
                ' This skip loop follows every field. It reads past text, whitespace and end tags
                ' until the next Element, and returns as soon as the reader leaves this element's
                ' content. A file with fewer children loads the leading fields and keeps the rest:
                ' a file ending after m_ris_mm leaves every m_ver_ field unchanged. If a helper
                ' leaves the reader on an Element, the loop does not move, and that element goes
                ' to the next field.
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                ' Point sets are read in place through ConvertiDaXml on the field itself, so each
                ' must already exist. The constructor's call to Imposta creates them.
                m_gm_aspa.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_gm_appm.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_gm_aspp.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_gm_appv.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_gm_apbm.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_gm_mesn.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_gm_mep0.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_gm_mep1.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_gm_meat.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_gm_mmsn.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_gm_mmp0.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_gm_mmp1.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_gm_mmat.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_gm_mvsn.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_gm_mvp0.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_gm_mvp1.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_gm_mvat.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                ' Unlike the point sets, each array is replaced by the value XmlTCollectionLeggi
                ' returns. The loaded length can therefore differ from the Numero of the set it
                ' was sized on, and nothing here checks the two against each other.
                m_vs_tstata = XmlTCollectionLeggi(Of G2dVettApp)(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_vs_tdina = XmlTCollectionLeggi(Of G2dVettApp)(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_vs_astata = XmlTCollectionLeggi(Of G2dVettApp)(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_vs_adina = XmlTCollectionLeggi(Of G2dVettApp)(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_vs_carm = XmlTCollectionLeggi(Of G2dVettApp)(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_vs_tstatp = XmlTCollectionLeggi(Of G2dVettApp)(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_vs_astatp = XmlTCollectionLeggi(Of G2dVettApp)(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_vs_pprom = XmlTCollectionLeggi(Of G2dVettApp)(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_vs_pprov = XmlTCollectionLeggi(Of G2dVettApp)(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_vs_ssidr = XmlTCollectionLeggi(Of G2dVettApp)(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                ' The single vectors are read in place like the point sets, through ConvertiDaXml
                ' on the field.
                m_ris_tsa.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ris_asa.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ris_tda.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ris_ada.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ris_csm.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ris_tsp.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ris_asp.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ris_ppm.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ris_ppv.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ris_ssi.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                ' Scalars take the helper's return value, in the same position where
                ' XmlEleDoubleSalva wrote them.
                m_ris_mm = XmlEleDoubleLeggi(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_tsa.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_asa.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_tda.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_ada.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_csm.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_tsp.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_asp.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_ppm.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_ppv.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_ssi.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_ms.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_md.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_rt.ConvertiDaXml(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                ' m_ver_pt is replaced by a new array, as the m_vs_ arrays are.
                m_ver_pt = XmlTCollectionLeggi(Of G2dVettApp)(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_mm = XmlEleDoubleLeggi(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_msta = XmlEleDoubleLeggi(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_mdes = XmlEleDoubleLeggi(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                ' Flags are read with XmlEleBooleanLeggi at the positions where XmlEleBooleanSalva
                ' wrote them, between their Double values.
                m_ver_mom_ok = XmlEleBooleanLeggi(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_qapp = XmlEleDoubleLeggi(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_qamm = XmlEleDoubleLeggi(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_qlim_ok = XmlEleBooleanLeggi(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_happ = XmlEleDoubleLeggi(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_hamm = XmlEleDoubleLeggi(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_hlim_ok = XmlEleBooleanLeggi(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                ' The nine Double arrays are each replaced by the helper's result, in the writer's
                ' order.
                m_ver_nmen = XmlArrayDoubleLeggi(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_tmen = XmlArrayDoubleLeggi(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_mmen = XmlArrayDoubleLeggi(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_nmem = XmlArrayDoubleLeggi(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_tmem = XmlArrayDoubleLeggi(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_mmem = XmlArrayDoubleLeggi(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_nmev = XmlArrayDoubleLeggi(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                m_ver_tmev = XmlArrayDoubleLeggi(rdr, ns_uri)
                While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= d Then Exit Sub
                End While
                ' This is the last field: no skip loop follows, and Exit While leaves the reader
                ' wherever XmlArrayDoubleLeggi left it.
                m_ver_mmev = XmlArrayDoubleLeggi(rdr, ns_uri)
                Exit While
            End If
            ' Reached only while no child element has been found yet. It stops at the end of this
            ' element's content, leaving every field unchanged.
            rdr.Read()
            If rdr.Depth <= d Then Exit While
        End While
    End Sub

#End Region

    Public Overrides Function Equals(obj As Object) As Boolean
        ' When the base comparison fails, Exit Function returns the Boolean default, False. The
        ' base check runs before the null and type checks below.
        If Not MyBase.Equals(obj) Then Exit Function
        If obj Is Nothing Then Return False

        ' TypeOf returns False for Nothing as well as for any other type, so only a
        ' ModSpintaMuroRisultati reaches the cast.
        If Not TypeOf obj Is ModSpintaMuroRisultati Then Return False
        Dim tobj As ModSpintaMuroRisultati = CType(obj, ModSpintaMuroRisultati)
        ' Object.Equals treats two Nothing values as equal and otherwise calls the first value's
        ' Equals. A point set that is Nothing on only one side therefore makes the results differ.
        If Not Object.Equals(m_gm_aspa, tobj.GmAspa) Then Return False
        If Not Object.Equals(m_gm_appm, tobj.GmAppm) Then Return False
        If Not Object.Equals(m_gm_aspp, tobj.GmAspp) Then Return False
        If Not Object.Equals(m_gm_appv, tobj.GmAppv) Then Return False
        If Not Object.Equals(m_gm_apbm, tobj.GmApbm) Then Return False
        If Not Object.Equals(m_gm_mesn, tobj.GmMesn) Then Return False
        If Not Object.Equals(m_gm_mep0, tobj.GmMep0) Then Return False
        If Not Object.Equals(m_gm_mep1, tobj.GmMep1) Then Return False
        If Not Object.Equals(m_gm_meat, tobj.GmMeat) Then Return False
        If Not Object.Equals(m_gm_mmsn, tobj.GmMmsn) Then Return False
        If Not Object.Equals(m_gm_mmp0, tobj.GmMmp0) Then Return False
        If Not Object.Equals(m_gm_mmp1, tobj.GmMmp1) Then Return False
        If Not Object.Equals(m_gm_mmat, tobj.GmMmat) Then Return False
        If Not Object.Equals(m_gm_mvsn, tobj.GmMvsn) Then Return False
        If Not Object.Equals(m_gm_mvp0, tobj.GmMvp0) Then Return False
        If Not Object.Equals(m_gm_mvp1, tobj.GmMvp1) Then Return False
        If Not Object.Equals(m_gm_mvat, tobj.GmMvat) Then Return False
        ' Per-point arrays must match in length first, then element by element through
        ' G2dVettApp's <> operator, stopping at the first difference. Results built by Imposta
        ' from walls with different point counts differ here before any element is compared.
        If m_vs_tstata.Length <> tobj.VsTstata.Length Then Return False
        For i As Integer = 0 To m_vs_tstata.Length - 1
            If m_vs_tstata(i) <> tobj.VsTstata(i) Then Return False
        Next
        If m_vs_tdina.Length <> tobj.VsTdina.Length Then Return False
        For i As Integer = 0 To m_vs_tdina.Length - 1
            If m_vs_tdina(i) <> tobj.VsTdina(i) Then Return False
        Next
        If m_vs_astata.Length <> tobj.VsAstata.Length Then Return False
        For i As Integer = 0 To m_vs_astata.Length - 1
            If m_vs_astata(i) <> tobj.VsAstata(i) Then Return False
        Next
        If m_vs_adina.Length <> tobj.VsAdina.Length Then Return False
        For i As Integer = 0 To m_vs_adina.Length - 1
            If m_vs_adina(i) <> tobj.VsAdina(i) Then Return False
        Next
        If m_vs_carm.Length <> tobj.VsCarm.Length Then Return False
        For i As Integer = 0 To m_vs_carm.Length - 1
            If m_vs_carm(i) <> tobj.VsCarm(i) Then Return False
        Next
        If m_vs_tstatp.Length <> tobj.VsTstatp.Length Then Return False
        For i As Integer = 0 To m_vs_tstatp.Length - 1
            If m_vs_tstatp(i) <> tobj.VsTstatp(i) Then Return False
        Next
        If m_vs_astatp.Length <> tobj.VsAstatp.Length Then Return False
        For i As Integer = 0 To m_vs_astatp.Length - 1
            If m_vs_astatp(i) <> tobj.VsAstatp(i) Then Return False
        Next
        If m_vs_pprom.Length <> tobj.VsPprom.Length Then Return False
        For i As Integer = 0 To m_vs_pprom.Length - 1
            If m_vs_pprom(i) <> tobj.VsPprom(i) Then Return False
        Next
        If m_vs_pprov.Length <> tobj.VsPprov.Length Then Return False
        For i As Integer = 0 To m_vs_pprov.Length - 1
            If m_vs_pprov(i) <> tobj.VsPprov(i) Then Return False
        Next
        If m_vs_ssidr.Length <> tobj.VsSsidr.Length Then Return False
        For i As Integer = 0 To m_vs_ssidr.Length - 1
            If m_vs_ssidr(i) <> tobj.VsSsidr(i) Then Return False
        Next

        ' The single vectors use Object.Equals, like the point sets, so Nothing on both sides
        ' counts as a match.
        If Not Object.Equals(m_ris_tsa, tobj.RisTsa) Then Return False
        If Not Object.Equals(m_ris_asa, tobj.RisAsa) Then Return False
        If Not Object.Equals(m_ris_tda, tobj.RisTda) Then Return False
        If Not Object.Equals(m_ris_ada, tobj.RisAda) Then Return False
        If Not Object.Equals(m_ris_csm, tobj.RisCsm) Then Return False
        If Not Object.Equals(m_ris_tsp, tobj.RisTsp) Then Return False
        If Not Object.Equals(m_ris_asp, tobj.RisAsp) Then Return False
        If Not Object.Equals(m_ris_ppm, tobj.RisPpm) Then Return False
        If Not Object.Equals(m_ris_ppv, tobj.RisPpv) Then Return False
        If Not Object.Equals(m_ris_ssi, tobj.RisSsi) Then Return False
        ' Doubles compare exactly with <>: 1.0 and 1.0000000001 differ, and NaN differs from NaN,
        ' so a result holding NaN does not equal its own clone.
        If m_ris_mm <> tobj.RisMm Then Return False

        If Not Object.Equals(m_ver_tsa, tobj.VerTsa) Then Return False
        If Not Object.Equals(m_ver_asa, tobj.VerAsa) Then Return False
        If Not Object.Equals(m_ver_tda, tobj.VerTda) Then Return False
        If Not Object.Equals(m_ver_ada, tobj.VerAda) Then Return False
        If Not Object.Equals(m_ver_csm, tobj.VerCsm) Then Return False
        If Not Object.Equals(m_ver_tsp, tobj.VerTsp) Then Return False
        If Not Object.Equals(m_ver_asp, tobj.VerAsp) Then Return False
        If Not Object.Equals(m_ver_ppm, tobj.VerPpm) Then Return False
        If Not Object.Equals(m_ver_ppv, tobj.VerPpv) Then Return False
        If Not Object.Equals(m_ver_ssi, tobj.VerSsi) Then Return False
        If Not Object.Equals(m_ver_ms, tobj.VerMs) Then Return False
        If Not Object.Equals(m_ver_md, tobj.VerMd) Then Return False
        If Not Object.Equals(m_ver_rt, tobj.VerRt) Then Return False
        ' SequenceEqual compares lengths, then elements through the default equality comparer.
        ' Here equality therefore goes through G2dVettApp's Equals, not the <> operator used for
        ' the m_vs_ arrays.
        If Not m_ver_pt.SequenceEqual(tobj.VerPt) Then Return False
        If m_ver_mm <> tobj.VerMm Then Return False
        If m_ver_msta <> tobj.VerMsta Then Return False
        If m_ver_mdes <> tobj.VerMdes Then Return False
        ' Each flag is compared on its own, independently of the Double values it sits beside.
        If m_ver_mom_ok <> tobj.VerMomOk Then Return False
        If m_ver_qapp <> tobj.VerQapp Then Return False
        If m_ver_qamm <> tobj.VerQamm Then Return False
        If m_ver_qlim_ok <> tobj.VerQlimOk Then Return False
        If m_ver_happ <> tobj.VerHapp Then Return False
        If m_ver_hamm <> tobj.VerHamm Then Return False
        If m_ver_hlim_ok <> tobj.VerHlimOk Then Return False
        ' The nine Double arrays use the same length-then-element pattern as the m_vs_ arrays,
        ' with exact Double comparison.
        If m_ver_nmen.Length <> tobj.VerNmen.Length Then Return False
        For i As Integer = 0 To m_ver_nmen.Length - 1
            If m_ver_nmen(i) <> tobj.VerNmen(i) Then Return False
        Next
        If m_ver_tmen.Length <> tobj.VerTmen.Length Then Return False
        For i As Integer = 0 To m_ver_tmen.Length - 1
            If m_ver_tmen(i) <> tobj.VerTmen(i) Then Return False
        Next
        If m_ver_mmen.Length <> tobj.VerMmen.Length Then Return False
        For i As Integer = 0 To m_ver_mmen.Length - 1
            If m_ver_mmen(i) <> tobj.VerMmen(i) Then Return False
        Next
        If m_ver_nmem.Length <> tobj.VerNmem.Length Then Return False
        For i As Integer = 0 To m_ver_nmem.Length - 1
            If m_ver_nmem(i) <> tobj.VerNmem(i) Then Return False
        Next
        If m_ver_tmem.Length <> tobj.VerTmem.Length Then Return False
        For i As Integer = 0 To m_ver_tmem.Length - 1
            If m_ver_tmem(i) <> tobj.VerTmem(i) Then Return False
        Next
        If m_ver_mmem.Length <> tobj.VerMmem.Length Then Return False
        For i As Integer = 0 To m_ver_mmem.Length - 1
            If m_ver_mmem(i) <> tobj.VerMmem(i) Then Return False
        Next
        If m_ver_nmev.Length <> tobj.VerNmev.Length Then Return False
        For i As Integer = 0 To m_ver_nmev.Length - 1
            If m_ver_nmev(i) <> tobj.VerNmev(i) Then Return False
        Next
        If m_ver_tmev.Length <> tobj.VerTmev.Length Then Return False
        For i As Integer = 0 To m_ver_tmev.Length - 1
            If m_ver_tmev(i) <> tobj.VerTmev(i) Then Return False
        Next
        If m_ver_mmev.Length <> tobj.VerMmev.Length Then Return False
        For i As Integer = 0 To m_ver_mmev.Length - 1
            If m_ver_mmev(i) <> tobj.VerMmev(i) Then Return False
        Next

        ' Every field of this class has matched. This override does not compare m_d and m_o, so a
        ' clone with them cleared can still equal its source as far as this method goes.
        Return True
    End Function

#End Region

End Class
