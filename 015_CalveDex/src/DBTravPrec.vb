Partial Friend Class DBTravPrec
#Region "dati di input"
    ''' <summary>
    ''' Every array field below is allocated when an instance is created. An upper bound of N gives
    ''' N + 1 slots, indexed 0 to N. For example, se2_tipo(16) holds 17 entries.
    ''' </summary>
    Public gr2_ConMy As Boolean = False
    Public gr2_ConNx As Boolean = False
    Public gr2_ConTx As Boolean = False             ' la sezione è soggetta a torsione
    Public gr2_Devia As Boolean = False
    ''' <summary>
    ''' A new instance starts with this description, while every other string field starts as
    ''' Nothing.
    ''' </summary>
    Public gr2_Descr As String = "Trave precompressa a cavi aderenti."
    Public se2_nro As Integer
    Public se2_tipo(16) As FormaSezione
    Public se2_descr(16) As String
    Public se2_ncon(16) As Integer
    Public se2_tcon(16, 10) As FormaContorno
    Public se2_pmat(16, 10) As TipoMaterialeContorno
    Public se2_nver(16, 10) As Integer
    ''' <summary>
    ''' The vertex arrays here and on the next two lines hold 17 × 11 × 101 = 18,887 Doubles each.
    ''' Their first two bounds match se2_tcon, se2_pmat and se2_nver.
    ''' </summary>
    Public se2_zver(16, 10, 100) As Double
    Public se2_yver(16, 10, 100) As Double
    Public se2_rver(16, 10, 100) As Double
    Public se2_bw(16) As Double
    Public co2_tipo As TipoCAInOpera
    Public co2_t1_bas, co2_t1_mba, co2_t1_bi, co2_t1_alt, co2_t1_dz As Double
    Public co2_t2_bas1, co2_t2_mba1, co2_t2_bi, co2_t2_alt1, co2_t2_dz1, co2_t2_bas2, co2_t2_alt2, co2_t2_dz2 As Double
    ''' <summary>
    ''' This gives 501 rows of four values each, indexed 0 to 3.
    ''' </summary>
    Public co2_ImpCon(500, 3) As Double
    Public ln2_ninter As Integer
    Public ln2_descr(100) As String
    Public ln2_punse1(100) As Integer
    Public ln2_punse2(100) As Integer
    Public ln2_progr(100) As Double
    Public ln2_prognot(100) As TipoProgressiva
    ''' <summary>
    ''' The count starts at zero although 201 slots exist. A new instance therefore describes no
    ''' tendons until the count is raised.
    ''' </summary>
    Public cv2_nrocav As Integer = 0
    Public cv2_Zcav(200) As Double
    Public cv2_Ycav(200) As Double
    Public cv2_puntip(200) As Integer
    Public cv2_pungua(200) As Integer
    Public cv2_attivo(200) As Integer
    Public cv2_PunPfd(200) As Integer
    Public cv2_riduzione(200) As Double
    ''' <summary>
    ''' The count starts at zero for the 11 tendon-type slots.
    ''' </summary>
    Public tc2_nrotip As Integer = 0
    Public tc2_tens(10) As Double
    Public tc2_diam(10) As Double
    Public tc2_descr(10) As String
    Public tc2_colore(10) As System.Drawing.Color
    Public tc2_punmat(10) As TipoMaterialeCavo
    ''' <summary>
    ''' The count starts at zero for the six duct slots.
    ''' </summary>
    Public gu2_nrogua As Integer = 0
    Public gu2_descr(5) As String                ' descrizione della guaina
    Public gu2_regola(5) As Integer              ' regola per il calcolo del diametro effettivo = 0-somma dei diametri, 1-modello di Molinari,2-diametro assegnato
    Public gu2_somdia(5) As Double               ' correzione da effettuare alla somma dei diametri dei cavi
    Public gu2_moldia(5) As Double               ' fattore moltiplicativo della somma dei diametri dei cavi quando si usa il modello di molinari
    Public gu2_diamet(5) As Double               ' diametro effettivo della guaina, se assegnato
    Public gu2_LungSx(5) As Double               ' definisce la larghezza del contorno della guaina prima dell'iniezione (x = 0), incluso il copriferro, lato sinistro o superiore
    Public gu2_LungDx(5) As Double               ' definisce la larghezza del contorno della guaina prima dell'iniezione (x = 0), incluso il copriferro, lato destro o inferiore
    Public gu2_VuotSx(5) As Double               ' definisce la presenza di fori o parti vuote nella guaina sul lato sinistro o superiore
    Public gu2_VuotDx(5) As Double               ' definisce la presenza di fori o parti vuote nella guaina sul lato destro o inferiore
    Public fr2_nrofer As Integer = 0             ' numero totale di ferri
    Public fr2_Xfe1(200) As Double               ' immissione dei ferri longitudinali: inizio del segmento
    Public fr2_Yfe1(200) As Double               ' immissione dei ferri longitudinali: inizio del segmento
    Public fr2_Zfe1(200) As Double               ' immissione dei ferri longitudinali: inizio del segmento
    Public fr2_Xfe2(200) As Double               ' immissione dei ferri longitudinali: fine del segmento
    Public fr2_Yfe2(200) As Double               ' immissione dei ferri longitudinali: fine del segmento
    Public fr2_Zfe2(200) As Double               ' immissione dei ferri longitudinali: fine del segmento
    Public fr2_Dfer(200) As Double               ' diametro dei ferri longitudinali
    Public fr2_attivo(200) As Integer            ' attivazione di un ferro longitudinale
    Public fr2_posi(200) As PosizioneFerro       ' descrive lo stato del ferro
    Public st2_nrocam As Integer = 0             ' immissione dei ferri trasversali
    Public st2_Xca1(200) As Double               ' posizione di inizio campata
    Public st2_Xca2(200) As Double               ' posizione di fine campata
    Public st2_nrobrc(200) As Integer            ' numero di bracci della staffa per questa campata, 0 equivale a nessun armatura
    Public st2_diamet(200) As Double             ' diametro di ciascun braccio della staffa per questa campata
    Public st2_passo(200) As Double              ' passo della staffa per questa campata
    Public st2_int_ded As Integer = 0
    Public st2_int_nrobrc(200) As Integer
    Public st2_int_diamet(200) As Double
    Public st2_int_passo(200) As Double
    Public sp2_numero As Integer                 ' numero degli step
    Public sp2_tipo(20) As TipoStep              ' tipo di ciascuno step
    Public sp2_descr(20) As String               ' descrizione di uno step
    Public sp2_tempo(20) As Integer              ' tempo espresso in giorni
    Public sp2_XAppSX(20) As Double
    Public sp2_XAppDX(20) As Double
    Public sp2_PAppSX(20) As Integer
    Public sp2_PAppDX(20) As Integer
    Public ap2_numero As Integer                 ' numero degli appoggi
    Public ap2_apptip(10) As TipoAppoggio        ' tipo di appoggio per la trave precompressa
    Public ap2_DisRal(10) As Double
    Public cr2_nroute As Integer                 ' numero di tipi di carico
    Public cr2_nroaut As Integer                 ' numero di tipi di carico autopeso
    Public cr2_tipo(200) As TipoCarico           ' tipo di carico
    Public cr2_descr(200) As String              ' descrizione libera
    Public cr2_val1(200) As Double               ' definizione dei carichi, valore 1
    Public cr2_val2(200) As Double               ' definizione dei carichi, valore 2
    Public cr2_xca1(200) As Double               ' definizione dei carichi, ascissa iniziale
    Public cr2_xca2(200) As Double               ' definizione dei carichi, ascissa finale
    Public cr2_pcond(200) As Integer
    Public cd2_numero As Integer
    Public cd2_nrodgr As Integer
    Public cd2_tipo(20) As TipoCondizione        ' tipo di condizione
    Public cd2_descr(20) As String               ' descrizione della condizione
    Public cd2_pstep1(20) As Integer             ' puntatore allo step iniziale
    Public cd2_pstep2(20) As Integer             ' puntatore allo step finale
    ''' <summary>
    ''' This holds 21 × 21 × 17 = 7,497 Integers. Its last bound of 16 equals the section bound of
    ''' se2_tipo.
    ''' </summary>
    Public cd2_pundgr(20, 20, 16) As Integer
    Public cs2_numero As Integer
    Public cs2_nrodgr As Integer
    Public cs2_tipo(20) As TipoCaso
    Public cs2_descr(20) As String
    Public cs2_numcd(20) As Integer
    Public cs2_puncd(20, 20) As Integer
    Public cs2_molcd(20, 20) As Double
    Public cs2_pstep(20) As Integer
    ''' <summary>
    ''' The last bound is 16, the same as in cd2_pundgr and cm2_pundgr.
    ''' </summary>
    Public cs2_pundgr(20, 16) As Integer
    Public cm2_numero As Integer
    Public cm2_nrodgr As Integer
    Public cm2_tipo(10) As TipoCaso
    Public cm2_descr(10) As String
    Public cm2_pstep(10) As Integer
    Public cm2_pundgr(10, 16) As Integer
    Public so2_nropro As Integer
    Public so2_progre(500) As Double
    Public so2_prodov(500) As Integer
    Public so2_origine(500) As String
    Public so2_descr(300) As String
    ''' <summary>
    ''' Each of the eight so2_ force arrays from here to so2_Dz holds 301 × 501 = 150,801 Doubles,
    ''' about 1.2 MB apiece. Together they allocate roughly 9.6 MB on every new instance, even when
    ''' so2_nropro is zero.
    ''' </summary>
    Public so2_Nx(300, 500) As Double
    Public so2_Vy(300, 500) As Double
    Public so2_Vz(300, 500) As Double
    Public so2_Tx(300, 500) As Double
    Public so2_My(300, 500) As Double
    Public so2_Mz(300, 500) As Double
    Public so2_Dy(300, 500) As Double
    Public so2_Dz(300, 500) As Double
    ''' <summary>
    ''' The second index runs 0 to 1, so each of the 301 rows holds two values.
    ''' </summary>
    Public so2_Rv(300, 1) As Double
#End Region
#Region "dati per le perdite di precompressione"
    ''' <summary>
    ''' Every array in this region has 2 as its first dimension, indexed 0 and 1. The explicit 0 To
    ''' form gives the same bounds as a plain (1).
    ''' </summary>
    Public sp2_perdite(0 To 1) As Integer
    Public sp2_pertot(0 To 1, 20) As Double         'perdita totale
    Public sp2_ritiro(0 To 1, 20) As Double         'perdita per ritiro del calcestruzzo
    Public sp2_fluage(0 To 1, 20) As Double         'perdita per viscosita del calcestruzzo
    Public sp2_rilass(0 To 1, 20) As Double         'perdita per rilassamento dell'acciaio
    Public pe2_epsCS(0 To 1) As Double
    Public pe2_fiFluage(0 To 1) As Double
    Public pe2_classecavi(0 To 1) As Integer
    ''' <summary>
    ''' This holds two values for each of the two slots.
    ''' </summary>
    Public pe2_ro1000(0 To 1, 0 To 1) As Double
    Public pe2_ril_coefRid(0 To 1) As Double
    Public pe2_attivaRiduzEC2(0 To 1) As Integer
#End Region
#Region "correzione alla flessione"
    ' ingresso dei dati
    Public tg2_tetavariabile(0 To 1) As Integer
    Public tg2_Mz_trasl_tetafis(0 To 1) As Double
    Public tg2_Mz_trasl_tetavar(0 To 1) As Double
    Public tg2_tetamax(0 To 1) As Double
    Public tg2_scabrezza_c(0 To 1) As Double
    Public tg2_scabrezza_mu(0 To 1) As Double
#End Region
#Region "dati per il copriferro"
    ''' <summary>
    ''' The flag starts at zero. The N08 pair arrays below start at zero, or Nothing for strings,
    ''' until filled.
    ''' </summary>
    Public nr2_attiva As Integer = 0
    Public nr2_N08_ambiente(0 To 1) As TipoAmbiente_N08
    Public nr2_N08_parzializzazione(0 To 1) As Integer
    Public nr2_N08_ClT_Classe(0 To 1) As Integer
    Public nr2_N08_ClT_Gammac(0 To 1) As Double
    Public nr2_N08_ClT_ADes(0 To 1) As String
    Public nr2_N08_ClT_Afck(0 To 1) As Double
    Public nr2_N08_ClT_Aec2(0 To 1) As Double
    Public nr2_N08_ClT_Aecu(0 To 1) As Double
    Public nr2_N08_ClT_Alfacc(0 To 1) As Double
    Public nr2_N08_SpeMin5cm(0 To 1) As Integer
    Public nr2_N08_clT_Ecome(0 To 1) As Integer
    Public nr2_N08_clT_Eute(0 To 1) As Double
    Public nr2_RckRid(0 To 1) As Integer                    ' esiste una riduzione di rck a causa dell'altezza
    Public nr2_RckMol(0 To 1) As Double
    Public nr2_N08_clT_EtaglioCome(0 To 1) As Integer
    Public nr2_N08_clT_EtaglioUte(0 To 1) As Double
    Public nr2_N08_ClG_Classe(0 To 1) As Integer
    Public nr2_N08_ClG_AGammac(0 To 1) As Double
    Public nr2_N08_ClG_ADes(0 To 1) As String
    Public nr2_N08_ClG_Afck(0 To 1) As Double
    Public nr2_N08_ClG_Aec2(0 To 1) As Double
    Public nr2_N08_ClG_Aecu(0 To 1) As Double
    Public nr2_N08_ClG_Alfacc(0 To 1) As Double
    Public nr2_N08_Fer_Tipo(0 To 1) As TipoFerri_N08
    Public nr2_N08_fer_ADes(0 To 1) As String
    Public nr2_N08_Fer_AEs(0 To 1) As Double
    Public nr2_N08_Fer_Afyk(0 To 1) As Double
    Public nr2_N08_Fer_AGammas(0 To 1) As Double
    Public nr2_N08_Fer_Aeuk(0 To 1) As Double
    ''' <summary>
    ''' This holds three values for each of the two slots, indexed 0 to 2.
    ''' </summary>
    Public nr2_N08_Fer_Kappa(0 To 1, 0 To 2) As Double
    Public nr2_N08_Fer_UsaN(0 To 1) As Integer
    Public nr2_N08_Fer_Omogen(0 To 1) As Double
    Public nr2_N08_Cav_Tipo(0 To 1) As TipoCavi_N08
    Public nr2_N08_Cav_fptk(0 To 1) As Double
    Public nr2_N08_Cav_fyk(0 To 1) As Double
    Public nr2_N08_Cav_DiaIncl(0 To 1) As Integer
    Public nr2_N08_Cav_Gammas(0 To 1) As Double
    ''' <summary>
    ''' This is a single value rather than a 0 To 1 pair like its neighbours, and it starts at 6.
    ''' </summary>
    Public nr2_D96_Cav_Omogei As Double = 6
    Public nr2_N08_Cav_moltDc(0 To 1) As Double
    Public nr2_N08_Cav_usaSvr(0 To 1) As Integer
    Public nr2_N08_Anc_automatico(0 To 1) As Integer
    Public nr2_N08_coprsup(0 To 1) As Double
    Public nr2_N08_coprinf(0 To 1) As Double
#End Region
#Region "dati di warning"
    Public wz2_t01_a, wz2_t01_b As Double
    Public wz2_t01_c, wz2_t01_d, wz2_t01_e, wz2_t01_f As Double
    Public wz2_t01_g As Double
    Public wz2_t01_h, wz2_t01_i As Double
    Public wz2_t01_l, wz2_t01_m As Double
    Public wz2_t01_n, wz2_t01_o As Double
    Public wz2_t02_nf As String
    Public wz2_t02_dt As Boolean
    Public wz2_t02_csa As Boolean
    Public wz2_t02_csv As Double
    Public wz2_t02_ndc As Integer
    Public wz2_t02_iobsv As Boolean
    Public wz2_t02_teb As Boolean
    Public wz2_t02_isps As Integer
    Public wz2_t02_isul As Boolean
    Public wz2_t02_isvl As String
    Public wz2_t02_isuc As Boolean
    Public wz2_t02_isvc As System.Drawing.Color
    Public wz2_t02_isnvf As Boolean
    Public wz2_t02_isnvv As Integer
    Public wz2_t02_isici As Boolean
    Public wz2_t02_isiciuc As Boolean
    Public wz2_t02_isicivc As System.Drawing.Color
    Public wz2_t02_isiciunv As Boolean
    Public wz2_t02_isicivnv As Integer
    Public wz2_t02_isussr As Boolean
    Public wz2_t02_ic As Boolean
    Public wz2_t02_icsc As Integer
    Public wz2_t02_icul As Boolean
    Public wz2_t02_icvl As String
    Public wz2_t02_icuc As Boolean
    Public wz2_t02_icvc As System.Drawing.Color
    Public wz2_t02_rscc As Boolean
    Public wz2_t02_pgio As Boolean
    Public wz2_t02_trlun As Double
    Public wz2_t02_trvsx As Double
    Public wz2_t02_trvdx As Double
    Public wz2_t02_caupe As Boolean
    Public wz2_t02_cavpe As Double
    Public wz2_t02_cauva As Boolean
    Public wz2_t02_cavva As Double
#End Region
#Region "posizioni per scabrezza"
    Public ps2_nrosta As Integer = 0
    ''' <summary>
    ''' This holds 1,001 slots, indexed 0 to 1000, against a count that starts at zero.
    ''' </summary>
    Public ps2_puncam(1000) As Integer
    Public ps2_Xsta(1000) As Double
#End Region
#Region "dati delle verifiche"
    Public se2_zmin(16, 10) As Double
    Public se2_ymin(16, 10) As Double
    Public se2_zmax(16, 10) As Double
    Public se2_ymax(16, 10) As Double
    Public se2_Acls(16, 10) As Double
    Public se2_pcls(16, 10) As Double
    Public se2_jzgcls(16, 10) As Double
    Public se2_jygcls(16, 10) As Double
    Public se2_zbar(16, 10) As Double
    Public se2_ybar(16, 10) As Double
    Public se2_padre(16, 10) As Integer
    ''' <summary>
    ''' There are 17 slots, matching the section bound 16 of se2_tipo.
    ''' </summary>
    Public se2_zmiG(0 To 16) As Double
    Public se2_ymiG(0 To 16) As Double
    Public se2_zmaG(0 To 16) As Double
    Public se2_ymaG(0 To 16) As Double
    Public se2_AclG(0 To 16) As Double
    Public se2_pclG(0 To 16) As Double
    Public se2_jzgclG(0 To 16) As Double
    Public se2_jygclG(0 To 16) As Double
    Public se2_zbaG(0 To 16) As Double
    Public se2_ybaG(0 To 16) As Double
    Public se2_zmiA(0 To 16) As Double
    Public se2_ymiA(0 To 16) As Double
    Public se2_zmaA(0 To 16) As Double
    Public se2_ymaA(0 To 16) As Double
    Public se2_pclA(0 To 16) As Double
    Public se2_AclA(0 To 16) As Double
    Public se2_jzgclA(0 To 16) As Double
    Public se2_jygclA(0 To 16) As Double
    Public se2_zbaA(0 To 16) As Double
    Public se2_ybaA(0 To 16) As Double
    Public se2_AclO(0 To 16) As Double
    Public se2_jzgclO(0 To 16) As Double
    Public se2_jygclO(0 To 16) As Double
    Public se2_zbaO(0 To 16) As Double
    Public se2_ybaO(0 To 16) As Double
    Public cr2_livdis(0 To 200) As Integer
    Public cd2_livdis(0 To 20) As Integer
    Public cd2_ccodis(0 To 20) As Double
    Public cd2_cdidis(0 To 20) As Double
    ''' <summary>
    ''' There are 21 rows of 501 values. The row bound of 20 matches sp2_tipo and cd2_tipo.
    ''' </summary>
    Public fe2_cavi_muimp(0 To 20, 500) As Double
    Public fe2_cavi_laimp(0 To 20, 500) As Double
    Public pe2_caso As Integer
    Public pe2_sest As Integer
    ''' <summary>
    ''' There are 501 slots, indexed 0 to 500. This bound is shared with the other pe2_ per-position
    ''' arrays.
    ''' </summary>
    Public pe2_ritiro(0 To 500) As Double
    Public pe2_riduzioneEC2(0 To 500) As Double
    Public pe2_fluage(0 To 500) As Double
    Public pe2_rilass(0 To 500) As Double
    Public pe2_rilrid(0 To 500) As Double
    ''' <summary>
    ''' There are 21 rows of three values, indexed 0 to 2.
    ''' </summary>
    Public pe2_molper(0 To 20, 0 To 2) As Double
    Public an2_Spm0 As Double
    Public an2_Spminf As Double
    Public an2_Spd As Double
    Public ve2_nropro As Integer
    Public ve2_progre(500) As Double
    Public ve2_origine(500) As String
    Public ve2_prodov(500) As Integer
    ''' <summary>
    ''' The second bound of 500 equals that of ve2_progre, ve2_origine and ve2_prodov.
    ''' </summary>
    Public ve2_Mz_Res(20, 500, 1) As Double              ' resistente calcolo, lato calcestruzzo compresso
    Public ve2_Ty_Res(20, 500, 6) As Double
    ''' <summary>
    ''' This array holds 21 × 3 × 501 × 2 × 3 × 2 = 378,756 Doubles, about 3 MB. Its second and
    ''' third bounds match the other ve2_ result arrays.
    ''' </summary>
    Public ve2_Sig_ClT(20, 2, 500, 1, 2, 1) As Double
    ''' <summary>
    ''' This has the same first six bounds as ve2_Sig_ClT plus a last dimension of two, giving
    ''' 757,512 Integers, about 3 MB. Both arrays must be resized together if either bound changes.
    ''' </summary>
    Public ve2_SiR_ClT(20, 2, 500, 1, 2, 1, 1) As Integer
    Public ve2_Fes_ClT(20, 2, 500, 2) As Double
    Public ve2_FsR_ClT(20, 2, 500, 2, 1) As Integer
    Public ve2_Sig_ClG(20, 2, 500, 1) As Double
    Public ve2_SiR_ClG(20, 2, 500, 1, 1) As Integer
    Public ve2_Sig_Cav(20, 2, 500, 2) As Double
    Public ve2_SiR_Cav(20, 2, 500, 2, 2) As Integer
#End Region
End Class
