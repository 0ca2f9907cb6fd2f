' Holds, as module-level globals, the whole state of a reinforced-concrete bracket design program:
' geometry inputs (gm1_), load cases (cr1_), bar and material data, per-case check results (clc_)
' and report and proposal settings. Main builds the program data, tests for the graphics libraries
' and runs the main form. The Vertici* functions turn the geometry and bar inputs into side-view
' and plan-view polylines of the concrete outline, main bar and stirrups. Each of them reads
' polylines stored by earlier ones, so AggiornaValoriMensola must call them in its fixed order.
' The remaining routines set defaults, map material class indices, reduce and edit the load cases,
' and combine the per-case clc_ flags into pass or fail answers.
Imports MideVan

Module Modulo1_mns

    ''' <summary>
    ''' Program data object created in Main; ControllaDimensionamenti reads its TitoloProg for
    ''' message captions.
    ''' </summary>
    Friend g_dp As MideVan.EstDatiProgramma

    ' ******************************************************************************************
    ' ******************************************************************************************
    ' ******************************************************************************************

    Public gm1_Hs, gm1_Hi, gm1_B, gm1_F, gm1_S1, gm1_S2, gm1_ac As Double
    ''' <summary>
    ''' When True, the outline and every bar polyline are built symmetric about x = 0, with more
    ''' vertices per array; when False, only the overhang on the right of the column is built.
    ''' </summary>
    Public gm1_MensDoppia As Boolean

    ''' <summary>
    ''' In VB a declaration such as cr1_Fed(DIM004) has DIM004 + 1 slots, indices 0 to DIM004.
    ''' DIM001 bounds fm2_polVertYglo, DIM002 the horizontal stirrup heights, DIM003 the vertical
    ''' stirrup positions, and DIM004 every per-load-case array.
    ''' </summary>
    Public Const DIM001 As Integer = 20
    Public Const DIM002 As Integer = 50
    Public Const DIM003 As Integer = 50
    Public Const DIM004 As Integer = 10000
    Public Const DIM005 As Integer = 100
    Public Const DIM006 As Integer = 10000

    ' *cr1
    Public cr1_NumSes As Integer
    ''' <summary>
    ''' Per-load-case description and the two actions Fed and Hed. Only indices 0 to cr1_NumSes - 1
    ''' are meaningful, and every loop in this module stops at that bound.
    ''' </summary>
    Public cr1_Desc(DIM004) As String
    Public cr1_Fed(DIM004) As Double
    Public cr1_Hed(DIM004) As Double

    Public cr1_Fed_SesMax As Integer
    Public cr1_Fed_Sesmin As Integer
    Public cr1_Hed_SesMax As Integer
    Public cr1_Hed_Sesmin As Integer

    '*pt1
    Public pt1_spes As Double
    Public pt1_larg As Double

    ' *so1
    Public so1_numextra As Integer
    ''' <summary>
    ''' so1_pas is the vertical spacing of the horizontal stirrups and so1_phi their diameter.
    ''' so1_numextra is added to the spacing-derived count in VerticiStaffeOrizzontali.
    ''' </summary>
    Public so1_pas As Double
    Public so1_phi As Double

    ' *fm1
    Public fm1_lung0 As Double
    ''' <summary>
    ''' fm1_lung0 is the length of the leg the main bar drops down the column, and fm1_num the
    ''' number of bars across the width (fm2_pas divides the width by fm1_num - 1). fm1_phi is the
    ''' bar diameter, and fm1_rientro is a percentage of gm1_Hi that sets how far back from the
    ''' column face the bar starts.
    ''' </summary>
    Public fm1_num As Integer
    Public fm1_phi As Double
    Public fm1_rientro As Double

    ' *sv1
    Public sv1_presente As Boolean

    ''' <summary>
    ''' Vertical stirrup spacing and diameter. sv1_presente also adds sv1_phi to the main bar cover
    ''' in both main bar functions and enters the vertical stirrup check in SestettoVerificato_.
    ''' </summary>
    Public sv1_pas As Double
    Public sv1_phi As Double

    ' *mt1
    Public mt1_cls_copriferro As Double
    ''' <summary>
    ''' Concrete data filled by CalcolaValoriCls. For a custom class (tipoCls 0), fck, gammac and
    ''' alfacc must be set beforehand, since only fcd is derived there.
    ''' </summary>
    Public mt1_cls_tipoCls As Integer
    Public mt1_cls_fck As Double
    Public mt1_cls_descr As String
    Public mt1_cls_gammac As Double
    Public mt1_cls_fcd As Double
    Public mt1_cls_fcd_corr As Double
    Public mt1_cls_fcd_coeff As Double
    Public mt1_cls_alfacc As Double
    Public mt1_cls_taurd As Double
    Public mt1_cls_epsilonC2 As Double
    Public mt1_cls_epsilonCu2 As Double
    '---------------------------------------------------------
    Public mt1_acc_tipoAcc As Integer
    Public mt1_acc_descr As String
    Public mt1_acc_E As Double
    Public mt1_acc_fyk As Double
    Public mt1_acc_ftk As Double
    Public mt1_acc_gammaS As Double
    Public mt1_acc_epsilonYD As Double
    Public mt1_acc_epsilonUD As Double
    Public mt1_acc_fyd As Double
    Public mt1_acc_fud As Double

    ' *dg1
    Public dg1_descprg As String
    Public dg1_commit As String
    Public dg1_locsito As String
    Public dg1_proget As String
    Public dg1_dirlav As String
    Public dg1_impresa As String
    Public dg1_filogo As String


    '*****************************************************
    '***** Polilinea vertici modello ******************

    Public gm2_polVert(), gm2_polVertPianta() As G2dPunto
    Public m_quote As Boolean = True
    Public m_sforzi As Boolean = False
    Public fm2_polVertYglo(DIM001) As Double
    ''' <summary>
    ''' Side and plan polylines of the main bar, stored by AggiornaValoriMensola. The stirrup
    ''' functions read fm2_polVertFrPrc vertices 0 to 4 as the path of the bar.
    ''' </summary>
    Public fm2_polVertFrPrc(), fm2_polVertFrPrcPianta() As G2dPunto
    ''' <summary>
    ''' fm2_pas is the spacing between main bars in plan and fm2_dist the width they span; both are
    ''' set by VerticiFerroPrincipalePianta.
    ''' </summary>
    Public fm2_pas, fm2_dist As Double

    ''' <summary>
    ''' so2_polVertStfOrz(i, 0) and (i, 1) hold the left and right ends of horizontal stirrup i, for
    ''' i = 1 to so2_numTot; so2_polVertZglo(i) keeps its height.
    ''' </summary>
    Public so2_polVertStfOrz(,), so2_polVertStfOrzPianta() As G2dPunto
    Public so2_numTot As Integer
    Public so2_polVertZglo(DIM002) As Double

    ''' <summary>
    ''' sv2_polVertStfVrt(i, 0) and (i, 1) hold the upper and lower ends of vertical stirrup i, for
    ''' i = 0 to sv2_numTot - 1. Columns 2 and 3 hold the mirrored pair for a double bracket, and
    ''' sv2_polVertXglo(i) keeps its x.
    ''' </summary>
    Public sv2_polVertStfVrt(,), sv2_polVertStfVrtPianta() As G2dPunto
    Public sv2_numTot As Integer
    Public sv2_polVertXglo(DIM003) As Double

    Public prc As Principale

    '*****************************************************
    '*****************************************************
    '*****************************************************

    Public Forza45 As Boolean = True

    ''' <summary>
    ''' Per-case check results, indexed like cr1_Fed. Apart from clc_verTOT and clc_C1, which
    ''' GeneraDefault sets, this module only reads them. clc_so_Aamin and clc_acMin05hc are single
    ''' values shared by every case.
    ''' </summary>
    Public clc_acMin05hc As Boolean
    Public clc_FedOk(DIM004) As Boolean
    Public clc_geomOk(DIM004) As Boolean
    Public clc_Ac, clc_tgphi(DIM004) As Double
    Public clc_clsOk(DIM004) As Boolean
    Public clc_SigP(DIM004), clc_D(DIM004) As Double
    Public clc_clsPiattOk(DIM004) As Boolean
    Public clc_SigPiatt(DIM004) As Double
    Public clc_Vrd(DIM004) As Double
    Public clc_FvMagVrd(DIM004) As Boolean
    Public clc_accOk(DIM004) As Boolean
    Public clc_SigT(DIM004), clc_T(DIM004) As Double
    Public clc_fm_Aa, clc_so_Aa As Double
    Public clc_so_Aamin As Boolean
    Public clc_so_Aamin_ As Double
    Public clc_sv_Aamin(DIM004) As Boolean
    Public clc_sv_Aamin_(DIM004) As Double
    Public clc_sv_Aa As Double
    Public clc_sv_neces(DIM004) As Boolean
    Public clc_verTOT As Boolean = False
    Public clc_SesVer(DIM004) As Boolean
    Public clc_C1 As Double

    ''' <summary>
    ''' Switches for the sections of a report; nothing in this module reads or sets them.
    ''' </summary>
    Public rel_copertina As Boolean
    Public rel_normativa As Boolean
    Public rel_unita As Boolean
    Public rel_materiale As Boolean
    Public rel_simbologia As Boolean
    Public rel_geometria As Boolean
    Public rel_geometria_dis As Boolean
    Public rel_armatura As Boolean
    Public rel_ver_lunghezzamensola As Boolean
    Public rel_ver_sestetti As Boolean
    Public rel_ver_sestetti_dis As Boolean
    Public rel_ver_riassunto As Boolean
    Public rel_ver_sestMax As Boolean

    ' def_geom &_ geomson1
    Public i3d_NomAstGeo As Integer
    Public i3d_NomAstGeoTxt As String
    Public i3d_NroAstCar As Integer
    Public i3d_NomAstcarTxt As String
    Public i3d_AstcarReset As Boolean
    Public i3d_AstcarAutoMaxMin As Boolean
    Public i3d_OK As Boolean = False

    Public i3d_NomAstcar(100) As Integer
    Public i3d_NroCas As Integer
    Public i3d_NomCas(DIM004) As Integer
    Public i3d_NomCasTxt As String
    Public i3d_autoPrp As Boolean

    Public i3d_PunAstGeo As Integer
    Public i3d_PunNd0AstGeo As Integer
    Public i3d_PunNd1AstGeo As Integer
    Public i3d_SistLoc3DGeo As Integer
    Public i3d_PunAstInf As Integer
    Public i3d_PunAstSup As Integer

    Public i3d_PunAstCar(100) As Integer
    Public i3d_PunNd0AstCar(100) As Integer
    Public i3d_PunNd1AstCar(100) As Integer
    Public i3d_SistLoc3DCar(100) As Integer


    ''' <summary>
    ''' Limits used when proposing reinforcement, reset by DefaultProponi. The pr2_ fields mirror
    ''' them with single values in place of ranges.
    ''' </summary>
    Public pr1_fp_numOK As Boolean
    Public pr1_fp_numMin As Integer
    Public pr1_fp_numMax As Integer
    Public pr1_fp_diamOK As Boolean
    Public pr1_fp_diam1 As Double
    Public pr1_fp_diam2 As Double
    Public pr1_fp_diam3 As Double
    Public pr1_fp_interfMin As Double
    Public pr1_fp_interfMax As Double
    Public pr1_fp_AfpMin As Double
    Public pr1_fp_AfpMax As Double

    Public pr1_so_pasMax As Integer
    Public pr1_so_diam As Double
    Public pr1_so_AsoMin As Double

    Public pr1_sv_pasMax As Integer
    Public pr1_sv_diam As Double
    Public pr1_sv_AsvMin As Double

    Public pr2_prOk As Boolean
    Public pr2_fp_num As Integer
    Public pr2_fp_diam As Double
    Public pr2_fp_interf As Double
    Public pr2_fp_Afp As Double

    Public pr2_so_pas As Integer
    Public pr2_so_diam As Double
    Public pr2_so_Aso As Double

    Public pr2_sv_pas As Integer
    Public pr2_sv_diam As Double
    Public pr2_sv_Asv As Double
    Public pr2_sv_presente As Boolean

    ''' <summary>
    ''' Copies of the so1_, fm1_ and sv1_ inputs, with the same types and meaning.
    ''' </summary>
    Public tmp_so1_numextra As Integer
    Public tmp_so1_pas As Double
    Public tmp_so1_phi As Double

    ' *fm1
    Public tmp_fm1_lung0 As Double
    Public tmp_fm1_num As Integer
    Public tmp_fm1_phi As Double
    Public tmp_fm1_rientro As Double

    ' *sv1
    Public tmp_sv1_presente As Boolean

    Public tmp_sv1_pas As Double
    Public tmp_sv1_phi As Double

    Public pr_verificaOK As Boolean
    Public verif_fp As Boolean
    Public verif_so As Boolean
    Public verif_sv As Boolean

    ''' <summary>
    ''' Chooses which per-case result SestettoValoriMax_ scans for the least favourable case.
    ''' </summary>
    Public Enum TipoVerifica
        tgphi
        sigcls
        sigacc
        AsominMax
        AsvminMax
        sigpiatt
    End Enum

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread for dialogs and controls.
    ''' </summary>
    <STAThread()>
    Public Sub Main()
        Dim frm As Principale
        Dim moduli() As MideVan03.Chiave.IndiceModulo = {MideVan03.Chiave.IndiceModulo.Nessuno}
        Dim genPrm As MideVan.App.GeneraParametriDefault = Nothing
        Dim catPrm() As String = {"Generali"}
        Dim genPrmUt As MideVan.App.GeneraParametriDefault = Nothing
        Dim catPrmUt() As String = Nothing
        Dim modoAvvio As Integer
        Dim xnaOk As Boolean
        Dim msg As String
        Dim proc As Process

        ' Builds the program data object. If AvvioProgramma returns False, Main stops before any
        ' library check or window.
        g_dp = New MideVan.EstDatiProgramma("", MideVan.Est.LivelloProtezione.Nessuno, "IS Mensola", "ms", "mns", "", "19", moduli, "0001", genPrm, catPrm, genPrmUt, catPrmUt)
        If Not g_dp.AvvioProgramma() Then Exit Sub

        xnaOk = False
        ' Any exception from the library test counts as the libraries being missing.
        Try
            xnaOk = MideVan.EstXna.TestXnaV4()
        Catch ex As Exception
            xnaOk = False
        End Try

        ' Without the libraries the main form never opens. A Yes answer tries to open the download
        ' page in the default browser, ignoring any failure, and returns; a No answer falls
        ' through to the end of Main.
        If Not xnaOk Then
            msg = "Questo programma necessita delle librerie ""DirectX 9"" e ""XNA 4"" di Microsoft."
            msg &= Environment.NewLine
            msg &= "Si desidera scaricarle dal sito ufficiale?"
            If MessageBox.Show(msg, "Librerie mancanti", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                Try
                    proc = New Process()
                    proc.StartInfo.FileName = "https://www.microsoft.com/en-us/download/details.aspx?id=27598"
                    proc.Start()
                Catch ex As Exception
                End Try
                Exit Sub
            End If
        Else
            ' FileImportaAvvioProgramma is called with mode 1 before the form exists.
            ' EnableVisualStyles must come before any control is created to take effect, and
            ' Application.Run blocks until the main form closes.
            modoAvvio = 1
            SalvaApriImporta.FileImportaAvvioProgramma(modoAvvio)
            Application.EnableVisualStyles()
            Application.DoEvents()
            frm = New Principale()
            Application.Run(frm)
        End If
    End Sub

    ''' <summary>
    ''' Returns default parameters for a category name, and only "Generali" is recognised. Because
    ''' CreaParametriDefault_Generali returns Nothing, every path yields Nothing.
    ''' </summary>
    Public Function CreaParametriDefault(nomcat As String) As MideVan.PrmParametri
        Select Case nomcat
            Case "Generali"
                Return CreaParametriDefault_Generali()
        End Select
        Return Nothing
    End Function

    Private Function CreaParametriDefault_Generali() As MideVan.PrmParametri
        Return Nothing
    End Function


    ' ******************************************************************************************
    ' ******************************************************************************************
    ' ******************************************************************************************

    '*****************************************************
    '***** Calcola vertici modello ******************

    Public Function VerticiMensola(Optional ByVal chiuso As Boolean = False) As G2dPunto()
        ' A single bracket needs 11 vertices and a double one 14. The closed variant adds one
        ' slot, which receives a copy of pv(0) at the end.
        Dim pv(-1) As G2dPunto
        If gm1_MensDoppia = False Then
            If chiuso = False Then
                ReDim pv(10)
            Else
                ReDim pv(11)
            End If
        Else
            If chiuso = False Then
                ReDim pv(13)
            Else
                ReDim pv(14)
            End If
        End If


        'origine in (0,-60 cm) ai piedi della seconda mensola
        If gm1_MensDoppia = False Then
            ' Trace with the defaults Hs = Hi = F = 40, S1 = 15, S2 = 25: (0,-60), (20,-60),
            ' (20,0) up the right column face; (60,25) and (60,40) at the tip; (20,40), (20,80),
            ' (0,80), (-20,80), (-20,40), (-20,-60). The column stub reaches 60 below y = 0 and 40
            ' above the overhang top.
            pv(0).x = 0
            pv(0).y = -60

            pv(1).x = gm1_Hi / 2
            pv(1).y = -60

            pv(2).x = gm1_Hi / 2
            pv(2).y = 0

            ' Tip and upper-column x are measured from the left column face at -Hi/2. Hs therefore
            ' sets the width of the column above the overhang, and F the projection beyond it.
            pv(3).x = -gm1_Hi / 2 + gm1_Hs + gm1_F
            pv(3).y = gm1_S2

            pv(4).x = pv(3).x
            pv(4).y = pv(3).y + gm1_S1

            pv(5).x = -gm1_Hi / 2 + gm1_Hs
            pv(5).y = pv(4).y

            pv(6).x = pv(5).x
            pv(6).y = pv(5).y + 40

            pv(7).x = -gm1_Hi / 2 + gm1_Hs / 2
            pv(7).y = pv(6).y

            pv(8).x = -gm1_Hi / 2
            pv(8).y = pv(6).y

            pv(9).x = pv(8).x
            pv(9).y = pv(5).y

            pv(10).x = -gm1_Hi / 2
            pv(10).y = pv(0).y

        Else

            ' Double bracket: the right half uses Hs/2 + F for the tip, and vertices 8 to 13
            ' mirror vertices 6 down to 1 about x = 0. With the defaults the tips sit at x = 60
            ' and x = -60.
            pv(0).x = 0
            pv(0).y = -60

            pv(1).x = gm1_Hi / 2
            pv(1).y = -60

            pv(2).x = gm1_Hi / 2
            pv(2).y = 0

            pv(3).x = gm1_Hs / 2 + gm1_F
            pv(3).y = gm1_S2

            pv(4).x = pv(3).x
            pv(4).y = pv(3).y + gm1_S1

            pv(5).x = gm1_Hs / 2
            pv(5).y = pv(4).y

            pv(6).x = pv(5).x
            pv(6).y = pv(5).y + 40

            pv(7).x = 0
            pv(7).y = pv(6).y

            pv(8).x = -pv(6).x
            pv(8).y = pv(6).y

            pv(9).x = -pv(5).x
            pv(9).y = pv(5).y

            pv(10).x = -pv(4).x
            pv(10).y = pv(9).y

            pv(11).x = -pv(3).x
            pv(11).y = pv(3).y

            pv(12).x = -pv(2).x
            pv(12).y = pv(2).y

            pv(13).x = -pv(1).x
            pv(13).y = pv(1).y

        End If


        ' The extra last slot is overwritten with the first vertex, so the polyline ends where it
        ' began.
        If chiuso = True Then
            pv(pv.Length - 1) = pv(0)
        End If

        Return pv
    End Function

    ' ******************************************************************************************
    ' ******************************************************************************************
    ' ******************************************************************************************

    Public Function VerticiPiantaMensola(Optional ByVal chiuso As Boolean = False) As G2dPunto()
        ' The plan view is a band below the side view, from y = -90 - gm1_B up to y = -90, and it
        ' reuses side-view x coordinates. It reads gm2_polVert, so VerticiMensola's result must
        ' already be stored there.
        Dim pv(-1) As G2dPunto
        If gm1_MensDoppia = False Then
            If chiuso = False Then
                ReDim pv(9)
            Else
                ReDim pv(10)
            End If
        Else
            If chiuso = False Then
                ReDim pv(13)
            Else
                ReDim pv(14)
            End If
        End If

        If gm1_MensDoppia = False Then

            ' With B = 40 the points are: (0,-130), (20,-130), (20,-130), (60,-130), then (60,-90)
            ' and back along y = -90 through x = 20, 20, 0, -20, ending at (-20,-130). Using side
            ' vertices 6, 2, 3 and 8 keeps the column and overhang edges aligned with the side
            ' view.
            pv(0).x = 0
            pv(0).y = -90 - gm1_B

            pv(1).x = gm2_polVert(6).x
            pv(1).y = pv(0).y

            pv(2).x = gm2_polVert(2).x
            pv(2).y = pv(0).y

            pv(3).x = gm2_polVert(3).x
            pv(3).y = pv(0).y

            pv(4).x = pv(3).x
            pv(4).y = -90

            pv(5).x = pv(2).x
            pv(5).y = pv(4).y

            pv(6).x = pv(1).x
            pv(6).y = pv(4).y

            pv(7).x = pv(0).x
            pv(7).y = pv(4).y

            pv(8).x = gm2_polVert(8).x
            pv(8).y = pv(4).y

            pv(9).x = pv(8).x
            pv(9).y = pv(0).y

        Else

            ' The double bracket adds the mirrored edges taken from side vertices 12 and 10 (x =
            ' -20 and -60 with the defaults). It then returns along y = -130 to the mirrored
            ' points.
            pv(0).x = 0
            pv(0).y = -90 - gm1_B

            pv(1).x = gm2_polVert(6).x
            pv(1).y = pv(0).y

            pv(2).x = gm2_polVert(2).x
            pv(2).y = pv(0).y

            pv(3).x = gm2_polVert(3).x
            pv(3).y = pv(0).y

            pv(4).x = pv(3).x
            pv(4).y = -90

            pv(5).x = pv(2).x
            pv(5).y = pv(4).y

            pv(6).x = pv(1).x
            pv(6).y = pv(4).y

            pv(7).x = pv(0).x
            pv(7).y = pv(4).y

            pv(8).x = gm2_polVert(8).x
            pv(8).y = pv(4).y

            pv(9).x = gm2_polVert(12).x
            pv(9).y = pv(4).y

            pv(10).x = gm2_polVert(10).x
            pv(10).y = pv(4).y

            pv(11).x = pv(10).x
            pv(11).y = pv(0).y

            pv(12).x = pv(9).x
            pv(12).y = pv(0).y

            pv(13).x = pv(8).x
            pv(13).y = pv(0).y

        End If

        If chiuso = True Then
            pv(pv.Length - 1) = pv(0)
        End If

        Return pv
    End Function


    ''' <summary>
    ''' Main bar path in side view. A single bracket gives five points: start inside the column,
    ''' bend under the tip, top corner at the tip, top corner near the left column face, and end of
    ''' the leg down the column. A double bracket gives six, the last three mirroring the first
    ''' three about x = 0.
    ''' </summary>
    Public Function VerticiFerroPrincipale() As G2dPunto()
        Dim pv(-1) As G2dPunto
        If gm1_MensDoppia = False Then
            ReDim pv(4)
        Else
            ReDim pv(5)
        End If

        'G2dPunto vertici per il modello geometrico del ferro principale

        'coefficienti per calcolare l'interfero tra ferri principali e ferri trasversali
        Dim ctlf As Double
        'interferro tra ferro principale e staffe orizzontali
        Dim itlfs As Double

        ' ctlf is the distance from the inclined underside to the bar axis: cover plus half the
        ' bar, plus a vertical stirrup diameter when those stirrups are present. The defaults give
        ' 2.5 + 0.8 = 3.3.
        If sv1_presente Then
            ctlf = mt1_cls_copriferro + fm1_phi / 2 + sv1_phi
        Else
            ctlf = mt1_cls_copriferro + fm1_phi / 2
        End If

        ' itlfs is the axis distance from the tip face, where the horizontal stirrups wrap the
        ' bar: 2.5 + 0.8 + 1.2 = 4.5 with the defaults.
        itlfs = mt1_cls_copriferro + fm1_phi / 2 + so1_phi

        'vertici relativi alla vista lato!!!
        Dim pvm() As G2dPunto = gm2_polVert

        ' Direction of the underside (vertex 2 to 3) and of the tip face (vertex 3 to 4). Each is
        ' scaled to its cover distance and rotated with Ruota90a to give the inward offset of that
        ' face.
        Dim vd_ptAp As New G2dVettore(pvm(2), pvm(3))
        Dim v_ptAp As G2dVettore

        Dim vd_ptBp As New G2dVettore(pvm(3), pvm(4))
        Dim v_ptBp As G2dVettore

        'definisco due punti appoggio AP e BP
        'traslati rispetto ai vertici P2 e P3 del modello geometrico nella direzione delle mensole

        vd_ptAp.Modulo = ctlf
        v_ptAp = vd_ptAp
        v_ptAp.Ruota90a()

        vd_ptBp.Modulo = itlfs
        v_ptBp = vd_ptBp
        v_ptBp.Ruota90a()

        Dim pt_ApVrt As New G2dPunto
        Dim pt_BpVrt, pt_AppVrt As G2dPunto

        ' The two offset face lines meet at the bend under the tip, kept as pt_BpVrt; pt_ApVrt is
        ' then reused as the output of the next intersection.
        G2d.IntersecaRette(pvm(2) + v_ptAp, vd_ptAp, pvm(3) + v_ptBp, vd_ptBp, pt_ApVrt)
        pt_BpVrt = pt_ApVrt

        ' The bar starts on a vertical line gm1_Hi * fm1_rientro / 100 back from the right column
        ' face. The defaults give 20 - 40 * 50 / 100 = 0, the column axis. Intersecting that line
        ' with the offset underside gives the first bar point, pt_AppVrt.
        Dim r23 As New G2dRetta(pvm(2).Traslato(-gm1_Hi * fm1_rientro / 100, 0), New G2dVettore(0, 1))
        Dim r_Ap As New G2dRetta(pvm(2) + v_ptAp, New G2dVettore(pvm(2), pvm(3)))

        G2d.IntersecaRette(r23.p0, r23.v0, r_Ap.p0, r_Ap.v0, pt_ApVrt)
        pt_AppVrt = pt_ApVrt

        Dim pp0, pp, pp2 As G2dPunto


        '***************************************************************************************

        pp0 = pvm(4).Traslato(-itlfs, -ctlf)
        ' pp0 is the top corner at the tip, inset itlfs from the tip face and ctlf from the top:
        ' (55.5, 36.7) with the defaults. Shifting left by F + Hs - 2 * itlfs puts pp2 at x =
        ' -Hi/2 + itlfs, giving (-15.5, 36.7). pp then drops fm1_lung0 = 80 to (-15.5, -43.3).
        pp2 = pp0.Traslato(-(gm1_F + gm1_Hs - itlfs * 2), 0)
        pp = pp2.Traslato(0, -fm1_lung0)

        If gm1_MensDoppia = False Then
            pv(0).x = pt_AppVrt.x
            pv(0).y = pt_AppVrt.y

            pv(1).x = pt_BpVrt.x
            pv(1).y = pt_BpVrt.y

            pv(2).x = pp0.x
            pv(2).y = pp0.y

            pv(3).x = pp2.x
            pv(3).y = pp2.y

            pv(4).x = pp.x
            pv(4).y = pp.y
        Else
            ' In the double bracket the top run goes straight from the right tip corner to its
            ' mirror, so pp2 and pp play no part.
            pv(0).x = pt_AppVrt.x
            pv(0).y = pt_AppVrt.y

            pv(1).x = pt_BpVrt.x
            pv(1).y = pt_BpVrt.y

            pv(2).x = pp0.x
            pv(2).y = pp0.y

            pv(3).x = -pv(2).x
            pv(3).y = pv(2).y

            pv(4).x = -pv(1).x
            pv(4).y = pv(1).y

            pv(5).x = -pv(0).x
            pv(5).y = pv(0).y

        End If

        Return pv
    End Function

    ''' <summary>
    ''' Plan of the main bars. Only the first bar line is stored, running from the x of side bar
    ''' point 3 to that of point 2, one cover distance above the bottom plan edge; the third slot
    ''' keeps its default value. The function also sets fm2_pas and fm2_dist for the stirrup plans.
    ''' </summary>
    Public Function VerticiFerroPrincipalePianta() As G2dPunto()
        Dim pv(-1) As G2dPunto
        ReDim pv(2)
        'G2dPunto vertici per il modello geometrico del ferro principale

        'coefficienti per calcolare l'interfero tra ferri principali e ferri trasversali
        Dim itlfs, ctlf As Double
        'interferro tra ferro principale e staffe orizzontali

        If sv1_presente Then
            ' In plan the bars sit inside the horizontal stirrups as well, so so1_phi is part of
            ' this cover.
            ctlf = mt1_cls_copriferro + fm1_phi / 2 + sv1_phi + so1_phi
        Else
            ctlf = mt1_cls_copriferro + fm1_phi / 2 + so1_phi
        End If

        itlfs = mt1_cls_copriferro + fm1_phi / 2 + so1_phi

        Dim pvp() As G2dPunto = gm2_polVertPianta
        Dim ltrv As Double

        If gm1_MensDoppia = False Then

            pv(0).x = fm2_polVertFrPrc(3).x
            pv(0).y = pvp(9).y + ctlf

            pv(1).x = fm2_polVertFrPrc(2).x
            pv(1).y = pv(0).y

            ' ltrv is the width between the two plan edges less ctlf on each side. It is measured
            ' on the left column edge (vertices 9 and 8), or at the tip (vertices 3 and 4) for a
            ' double bracket; the defaults give 40 - 2 * 4.5 = 31.
            ltrv = Math.Sqrt(G2d.DistanzaPuntoPunto2(pvp(9).Traslato(0, ctlf), pvp(8).Traslato(0, -ctlf)))
        Else

            pv(0).x = fm2_polVertFrPrc(3).x
            pv(0).y = pvp(0).y + ctlf

            pv(1).x = fm2_polVertFrPrc(2).x
            pv(1).y = pv(0).y

            ltrv = Math.Sqrt(G2d.DistanzaPuntoPunto2(pvp(3).Traslato(0, ctlf), pvp(4).Traslato(0, -ctlf)))

        End If
        ' fm1_num bars leave fm1_num - 1 gaps: 2 bars give fm2_pas = 31, and 3 bars give 15.5.
        fm2_pas = ltrv / (fm1_num - 1)
        fm2_dist = ltrv

        Return pv
    End Function

    ''' <summary>
    ''' Horizontal stirrups in side view. Row i (1 to nfe) holds the two ends of stirrup i, and row
    ''' 0 of the result is never filled.
    ''' </summary>
    Public Function VerticiStaffeOrizzontali() As G2dPunto(,)

        'G2dPunto vertici per il modello geometrico delle staffe orizzontali
        Dim p1, p2, pa, pb As G2dPunto

        'calcolo il numero di stafffeorizzontali
        Dim altsup As Double
        Dim nfe As Integer

        Dim pvm() As G2dPunto = gm2_polVert
        ' Stirrups fill the height from vertex 2 (y = 0) to the overhang top (vertex 5). The count
        ' is CInt(altsup / so1_pas) + so1_numextra, and CInt rounds to nearest with ties to even:
        ' the defaults give CInt(40 / 8) + 2 = 7, and a height of 42 would give 5 + 2.
        altsup = pvm(5).y - pvm(2).y

        'quante stffe orizzontali?

        nfe = CInt(altsup / so1_pas) + so1_numextra


        'punto di partenza per la ripartizione delle staffe orizzontali
        'punto Mediano tra P2 & P3
        pb = G2d.PuntoMedio(fm2_polVertFrPrc(2), fm2_polVertFrPrc(3), 0.5)

        Dim pv(nfe, 2) As G2dPunto

        ' Each level lies so1_pas * i below the midpoint of the bar's top run. With the defaults
        ' the midpoint is (20, 36.7), so level 1 is at y = 28.7 and level 7 at y = -19.3.
        For i As Integer = 1 To nfe
            'punto sulla linea del ferro principale (P2-P3)
            pa = pb.Traslato(0, (-so1_pas * (i)))
            'distribuisco i ferri sulla retta P4-P3
            G2d.ProiettaPuntoSuSegmento(fm2_polVertFrPrc(3), fm2_polVertFrPrc(4), pa, p1)
            ' The left end is the projection onto the bar's down leg (bar points 3 to 4), moved
            ' outward by half bar plus half stirrup so the stirrup wraps the bar. With the
            ' defaults x = -15.5 - 1.4 = -16.9.
            p1 = p1.Traslato(-(fm1_phi / 2 + so1_phi / 2), 0)

            ' If the level meets the part from the bend up to the tip corner, that point, moved
            ' outward by the same amount, is the right end.
            If G2d.ProiettaPuntoSuSegmento(fm2_polVertFrPrc(1), fm2_polVertFrPrc(2), pa, p2) Then

                p2 = p2.Traslato(fm1_phi / 2 + so1_phi / 2, 0)

            Else

                ' Levels below vertex 2 plus cover (y < 2.5 with the defaults) span the column. A
                ' single bracket adds gm1_Hi - 2 * cover - so1_phi to the left end (-16.9 + 33.8 =
                ' 16.9), while a double bracket fixes x at gm1_Hi / 2 - cover - so1_phi.
                If pa.y < pvm(2).y + mt1_cls_copriferro Then

                    If Not gm1_MensDoppia Then
                        p2 = p1.Traslato((gm1_Hi - mt1_cls_copriferro * 2 - so1_phi), 0)
                    Else

                        p2.x = gm1_Hi / 2 - mt1_cls_copriferro - so1_phi
                        p2.y = p1.y

                    End If
                Else
                    ' punto sulla inclinata P1-P2
                    If G2d.IntersecaSegmentoRetta(fm2_polVertFrPrc(0), fm2_polVertFrPrc(1), pa, New G2dVettore(1, 0), p2) = 1 Then

                        Dim vl_av As New G2dVettore(1, 0)
                        Dim vl_ap As New G2dVettore(pvm(2), pvm(3))
                        Dim angm As Double = G2d.Angolo(vl_av.u, vl_av.v, vl_ap.u, vl_ap.v)
                        Dim angc As Double = Math.PI / 2 - angm
                        p2 = p2.Traslato((fm1_phi / 2 + so1_phi / 2) / Math.Cos(angc), 0)
                    End If
                End If

            End If

            'salva vertici
            If Not gm1_MensDoppia Then
                pv(i, 0) = p1
                pv(i, 1) = p2
            Else
                pv(i, 1) = p2
                pv(i, 0).x = -p2.x
                pv(i, 0).y = p2.y
            End If
            ' Heights are stored at the same index i, starting from 1.
            so2_polVertZglo(i) = pv(i, 0).y
        Next
        so2_numTot = nfe

        Return pv
    End Function

    ''' <summary>
    ''' Plan rectangle of the horizontal stirrup. Vertices 0 and 1 sit outside the first bar line by
    ''' half bar plus half stirrup, and vertices 2 and 3 rise by so1_phi + fm1_phi plus the span of
    ''' all fm1_num bars. The defaults give (-16.9,-126.9), (56.9,-126.9), (56.9,-93.1) and
    ''' (-16.9,-93.1).
    ''' </summary>
    Public Function VerticiStaffeOrizzontaliPianta(Optional ByVal chiuso As Boolean = False) As G2dPunto()
        'G2dPunto vertici per il modello geometrico delle staffe orizzontali
        Dim pv(4) As G2dPunto

        With gm2_polVert
            pv(0) = fm2_polVertFrPrcPianta(0).Traslato(-(fm1_phi / 2 + so1_phi / 2), -(fm1_phi / 2 + so1_phi / 2))
            pv(1) = fm2_polVertFrPrcPianta(1).Traslato((fm1_phi / 2 + so1_phi / 2), -(fm1_phi / 2 + so1_phi / 2))
            pv(2) = pv(1).Traslato(0, (so1_phi + fm1_phi + (fm1_num - 1) * fm2_pas))
            pv(3) = pv(0).Traslato(0, (so1_phi + fm1_phi + (fm1_num - 1) * fm2_pas))

        End With

        Return pv
    End Function

    ''' <summary>
    ''' Plan segment of the vertical stirrups at the x of the first vertical stirrup. It starts
    ''' below the bar line by half bar, half vertical stirrup and one horizontal stirrup (-128.1
    ''' with the defaults). Its length is the horizontal stirrup's plan depth plus both stirrup
    ''' diameters: 33.8 + 2.4 = 36.2. It needs sv2_polVertStfVrt and so2_polVertStfOrzPianta already
    ''' computed, and a double bracket adds the mirrored segment as points 2 and 3.
    ''' </summary>
    Public Function VerticiStaffeVerticaliPianta(Optional ByVal chiuso As Boolean = False) As G2dPunto()
        'G2dPunto vertici per il modello geometrico delle staffe verticali
        Dim pv() As G2dPunto

        With gm2_polVert
            If gm1_MensDoppia = False Then
                ReDim pv(2)
            Else
                ReDim pv(4)
            End If
            pv(0).x = sv2_polVertStfVrt(0, 0).x
            pv(0).y = fm2_polVertFrPrcPianta(0).y - 0.5 * fm1_phi - 0.5 * sv1_phi - so1_phi
            pv(1) = pv(0).Traslato(0, Math.Sqrt(G2d.DistanzaPuntoPunto2(so2_polVertStfOrzPianta(0), so2_polVertStfOrzPianta(3))) + so1_phi + sv1_phi)
            'if mensola doppia allora aggiungo le coppie 2 e 3
            If gm1_MensDoppia = True Then
                pv(2).x = -pv(0).x
                pv(2).y = pv(0).y

                pv(3).x = -pv(1).x
                pv(3).y = pv(1).y
            End If
        End With

        Return pv
    End Function

    ''' <summary>
    ''' Vertical stirrups in side view. Each pair i runs from the bar's top run down to its inclined
    ''' part, and columns 2 and 3 hold the mirror for a double bracket.
    ''' </summary>
    Public Function VerticiStaffeVerticali() As G2dPunto(,)
        'G2dPunto vertici per il modello geometrico delle staffe verticali
        Dim p1, p2, pb, pc As G2dPunto


        'calcolo il numero di stafffeverticali
        Dim altinf As Double
        Dim amsv As Integer

        Dim pvm() As G2dPunto = gm2_polVert
        'calcola il numero di staffe verticali al giusto passo
        'la prima coppia va in posizione 5 cm piu a rientro
        'della griglia assumendo un passo di 10cm
        altinf = pvm(3).x - pvm(2).x - 5
        amsv = Math.Max(0, CInt(altinf / sv1_pas))

        'serve il punto pb (punto centrale) per distribuire le staffe verticali
        'punto Mediano tra P2 & P3
        pb = G2d.PuntoMedio(pvm(2), pvm(2).Traslato(0, (gm1_S1 + gm1_S2)), 0.5)

        ' pb lies halfway up the tip height S1 + S2 above vertex 2, at (20, 20) with the defaults.
        ' Only its x matters, since each stirrup is a vertical line through pc.
        Dim pv(,) As G2dPunto
        If gm1_MensDoppia = False Then
            ReDim pv(amsv, 2)
        Else
            ReDim pv(amsv, 4)
        End If

        ' Stirrup i sits at x = pb.x + sv1_pas * i, so the first is on the column face line: x =
        ' 20, 28, 36, 44 with the defaults.
        For i As Integer = 0 To amsv - 1
            ' prima coppia tra P2 &P3 a quota 5cm piu' rientrante
            'poi aumenta il passo

            pc = pb.Traslato(sv1_pas * i, 0)
            ' punto sulla retta P2-P3
            G2d.ProiettaPuntoSuSegmento(fm2_polVertFrPrc(2), fm2_polVertFrPrc(3), pc, p1)
            ' The upper end is the projection onto the bar's top run (y = 36.7), raised by half
            ' bar plus half stirrup to 38.1 so the stirrup passes over the bar.
            p1 = p1.Traslato(0, (fm1_phi / 2 + sv1_phi / 2))

            Dim vl_av As New G2dVettore(1, 0)
            Dim vl_ap As New G2dVettore(pvm(2), pvm(3))
            Dim angm As Double = G2d.Angolo(vl_av.u, vl_av.v, vl_ap.u, vl_ap.v)

            ' punto sulla inclinata P1-P2
            G2d.IntersecaSegmentoRetta(fm2_polVertFrPrc(0), fm2_polVertFrPrc(1), pc, New G2dVettore(0, 1), p2)
            ' The lower end is where the vertical through pc meets the inclined bar, lowered by d
            ' / cos(angm) so the perpendicular clearance from that slope is d = fm1_phi/2 +
            ' sv1_phi/2. A flatter slope needs a smaller vertical shift.
            p2 = p2.Traslato(0, (-fm1_phi / 2 - sv1_phi / 2) / Math.Cos(angm))


            If Not gm1_MensDoppia Then
                pv(i, 0) = p1
                pv(i, 1) = p2
            Else
                pv(i, 0) = p1
                pv(i, 1) = p2

                pv(i, 2).x = -pv(i, 0).x
                pv(i, 2).y = pv(i, 0).y
                pv(i, 3).x = -pv(i, 1).x
                pv(i, 3).y = pv(i, 1).y

            End If

            ' Vertical stirrup positions are stored from index 0, while horizontal stirrup heights
            ' start at 1.
            sv2_polVertXglo(i) = pv(i, 0).x


        Next
        sv2_numTot = amsv


        Return pv
    End Function

    ' ******************************************************************************************
    ' ******************************************************************************************
    ' ******************************************************************************************

    Public Sub PreparaTuttiILayerDelMinicad(ByVal dis As ICadDisegno)
        If Not dis.Livelli.Contiene("Mensola") Then
            dis.Livelli.Crea("Mensola", False)
            dis.Livelli.StatoSelezionabile("Mensola") = False
        End If
        If Not dis.Livelli.Contiene("Carichi") Then
            dis.Livelli.Crea("Carichi", False)
            dis.Livelli.StatoSelezionabile("Carichi") = False
        End If
        If Not dis.Livelli.Contiene("Ferri") Then
            dis.Livelli.Crea("Ferri", False)
            dis.Livelli.StatoSelezionabile("Ferri") = False
        End If
        If Not dis.Livelli.Contiene("Sforzi") Then
            dis.Livelli.Crea("Sforzi", False)
            dis.Livelli.StatoSelezionabile("Sforzi") = False
        End If
        If Not dis.Livelli.Contiene("Temporaneo") Then
            dis.Livelli.Crea("Temporaneo", False)
            dis.Livelli.StatoSelezionabile("Temporaneo") = False
        End If
    End Sub

    ' ******************************************************************************************
    ' ******************************************************************************************
    ' ******************************************************************************************
    Public Sub AggiornaValoriMensola()
        ' The order is required. The plan outline and the main bar read gm2_polVert, the bar plan
        ' and both stirrup sets read fm2_polVertFrPrc, and the horizontal stirrup plan reads
        ' fm2_polVertFrPrcPianta and fm2_pas. The vertical stirrup plan reads sv2_polVertStfVrt
        ' and so2_polVertStfOrzPianta, so it must come last.
        gm2_polVert = VerticiMensola(False)
        gm2_polVertPianta = VerticiPiantaMensola(False)

        fm2_polVertFrPrc = VerticiFerroPrincipale()
        fm2_polVertFrPrcPianta = VerticiFerroPrincipalePianta()

        so2_polVertStfOrz = VerticiStaffeOrizzontali()
        so2_polVertStfOrzPianta = VerticiStaffeOrizzontaliPianta(False)

        sv2_polVertStfVrt = VerticiStaffeVerticali()
        sv2_polVertStfVrtPianta = VerticiStaffeVerticaliPianta(False)
    End Sub
    ' ******************************************************************************************
    ' ******************************************************************************************
    ' ******************************************************************************************

    Public Sub GeneraDefault()
        ' When i3d_OK is True every value stays as it is; otherwise geometry, loads, bars,
        ' materials and texts are reset to fixed defaults.
        If i3d_OK = True Then Exit Sub

        ' *gmtr1
        gm1_Hs = 40
        gm1_Hi = 40
        gm1_B = 40
        gm1_F = 40
        gm1_S1 = 15
        gm1_S2 = 25
        gm1_ac = 20
        gm1_MensDoppia = False

        ' *cr1
        AzzeraCarichi()


        ' *pt1
        pt1_spes = 2
        pt1_larg = 15

        ' *so1
        so1_numextra = 2
        so1_pas = 8
        so1_phi = 1.2

        ' *fm1
        fm1_lung0 = 80
        fm1_num = 2
        fm1_phi = 1.6
        fm1_rientro = 50

        ' *sv1
        sv1_presente = False

        sv1_pas = 8
        sv1_phi = 1.2

        ' *mt1
        mt1_cls_copriferro = 2.5
        clc_C1 = 0.36
        ' Must be set before CalcolaValoriCls, which multiplies fcd by it to give
        ' mt1_cls_fcd_corr.
        mt1_cls_fcd_coeff = 1.0

        ' AzzeraCarichi left one blank case, so case 0 now gets a name and zero actions.
        cr1_NumSes = 1
        cr1_Desc(0) = "Caso 1"
        cr1_Fed(0) = 0
        cr1_Hed(0) = 0

        cr1_Fed_SesMax = 1
        cr1_Fed_Sesmin = 1
        cr1_Hed_SesMax = 1
        cr1_Hed_Sesmin = 1

        'calcola valori del materiale
        CalcolaValoriAcc(2)
        ' Through the ConvertiIndice*ANTC tables, steel index 2 is B450C and concrete index 5 is
        ' C_28_35.
        CalcolaValoriCls(5)


        ' *dg1
        dg1_descprg = "descrizione progetto"
        dg1_commit = "committente"
        dg1_locsito = "località"
        dg1_proget = "progettista"
        dg1_dirlav = "direttore lavori"
        dg1_impresa = "impresa"
        dg1_filogo = ""

        i3d_NomAstGeoTxt = ""

        i3d_NomAstcarTxt = ""
        i3d_NomCasTxt = ""

        i3d_AstcarReset = True
        i3d_AstcarAutoMaxMin = True
        i3d_OK = False
        i3d_autoPrp = False
        ' The defaults have not been checked: the check of the data they replace no longer stands.
        clc_verTOT = False

    End Sub

    ''' <summary>
    ''' Blanks only entries 0 to cr1_NumSes - 1, then leaves a single case. Slots beyond the old
    ''' count keep whatever they held.
    ''' </summary>
    Public Sub AzzeraCarichi()
        For i As Integer = 0 To cr1_NumSes - 1
            cr1_Desc(i) = ""
            cr1_Fed(i) = 0.0
            cr1_Hed(i) = 0.0
        Next

        cr1_Fed_SesMax = 1
        cr1_Fed_Sesmin = 1
        cr1_Hed_SesMax = 1
        cr1_Hed_Sesmin = 1

        cr1_NumSes = 1

    End Sub


    ''' <summary>
    ''' Maps a combo-box index to a concrete class. Indices 7, 17 and any unknown value give
    ''' Personalizzato, and 8 onward continue the standard classes after the custom entry at 7.
    ''' </summary>
    Public Function ConvertiIndiceClsANTC(ByVal indCls As Integer) As NorNTC17gen18.ClasseCLS
        Select Case indCls
            Case 1
                Return NorNTC17gen18.ClasseCLS.C_12_15
            Case 2
                Return NorNTC17gen18.ClasseCLS.C_16_20
            Case 3
                Return NorNTC17gen18.ClasseCLS.C_20_25
            Case 4
                Return NorNTC17gen18.ClasseCLS.C_25_30
            Case 5
                Return NorNTC17gen18.ClasseCLS.C_28_35
            Case 6
                Return NorNTC17gen18.ClasseCLS.C_32_40
            Case 7
                Return NorNTC17gen18.ClasseCLS.Personalizzato
            Case 8
                Return NorNTC17gen18.ClasseCLS.C_35_45
            Case 9
                Return NorNTC17gen18.ClasseCLS.C_40_50
            Case 10
                Return NorNTC17gen18.ClasseCLS.C_45_55
            Case 11
                Return NorNTC17gen18.ClasseCLS.C_50_60
            Case 12
                Return NorNTC17gen18.ClasseCLS.C_55_67
            Case 13
                Return NorNTC17gen18.ClasseCLS.C_60_75
            Case 14
                Return NorNTC17gen18.ClasseCLS.C_70_85
            Case 15
                Return NorNTC17gen18.ClasseCLS.C_80_95
            Case 16
                Return NorNTC17gen18.ClasseCLS.C_90_105
            Case 17
                Return NorNTC17gen18.ClasseCLS.Personalizzato
            Case Else
                Return NorNTC17gen18.ClasseCLS.Personalizzato
        End Select

    End Function

    ''' <summary>
    ''' Inverse of ConvertiIndiceClsANTC. Select Case stops at the first matching Case, so
    ''' Personalizzato returns 7, and an unlisted class returns 0.
    ''' </summary>
    Public Function ConvertiIndiceClsDaNTC(ByVal indCls As NorNTC17gen18.ClasseCLS) As Integer
        Select Case indCls
            Case NorNTC17gen18.ClasseCLS.C_12_15
                Return 1
            Case NorNTC17gen18.ClasseCLS.C_16_20
                Return 2
            Case NorNTC17gen18.ClasseCLS.C_20_25
                Return 3
            Case NorNTC17gen18.ClasseCLS.C_25_30
                Return 4
            Case NorNTC17gen18.ClasseCLS.C_28_35
                Return 5
            Case NorNTC17gen18.ClasseCLS.C_32_40
                Return 6
            Case NorNTC17gen18.ClasseCLS.Personalizzato
                Return 7
            Case NorNTC17gen18.ClasseCLS.C_35_45
                Return 8
            Case NorNTC17gen18.ClasseCLS.C_40_50
                Return 9
            Case NorNTC17gen18.ClasseCLS.C_45_55
                Return 10
            Case NorNTC17gen18.ClasseCLS.C_50_60
                Return 11
            Case NorNTC17gen18.ClasseCLS.C_55_67
                Return 12
            Case NorNTC17gen18.ClasseCLS.C_60_75
                Return 13
            Case NorNTC17gen18.ClasseCLS.C_70_85
                Return 14
            Case NorNTC17gen18.ClasseCLS.C_80_95
                Return 15
            Case NorNTC17gen18.ClasseCLS.C_90_105
                Return 16
            Case NorNTC17gen18.ClasseCLS.Personalizzato
                Return 17
            Case Else
                Return 0
        End Select

    End Function

    ''' <summary>
    ''' Index 1 is B450A and index 2 is B450C; anything else is Personalizzato. The inverse gives 0
    ''' for Personalizzato, the same code CalcolaValoriAcc stores in tipoAcc for custom steel.
    ''' </summary>
    Public Function ConvertiIndiceBarreANTC(ByVal indBar As Integer) As NorNTC17gen18.ClasseBar
        Select Case indBar
            Case 1
                Return NorNTC17gen18.ClasseBar.B450A
            Case 2
                Return NorNTC17gen18.ClasseBar.B450C
            Case Else
                Return NorNTC17gen18.ClasseBar.Personalizzato
        End Select

    End Function

    Public Function ConvertiIndiceBarreDaNTC(ByVal indBar As NorNTC17gen18.ClasseBar) As Integer
        Select Case indBar
            Case NorNTC17gen18.ClasseBar.B450A
                Return 1
            Case NorNTC17gen18.ClasseBar.B450C
                Return 2
            Case Else
                Return 0
        End Select

    End Function


    ' ***********************************************************************************************************

    Public Sub CalcolaValoriCls(ByVal ind As Integer)
        'ind= indice del combo box
        Dim ic = ConvertiIndiceClsANTC(ind)
        ' A custom class keeps the user's fck, alfacc and gammac and only derives fcd, for example
        ' 0.85 * 30 / 1.5 = 17. Standard classes take fck, name, gammac and strain limits from
        ' NorNTC17gen18, with alfacc fixed at 0.85.
        If ic = NorNTC17gen18.ClasseCLS.Personalizzato Then
            mt1_cls_tipoCls = 0
            mt1_cls_fcd = mt1_cls_alfacc * mt1_cls_fck / mt1_cls_gammac
        Else
            mt1_cls_tipoCls = ind
            mt1_cls_fck = NorNTC17gen18.ClsFck(ic)
            mt1_cls_descr = NorNTC17gen18.ClsNome(ic)
            mt1_cls_gammac = NorNTC17gen18.ClsGammac
            mt1_cls_alfacc = 0.85
            mt1_cls_fcd = mt1_cls_alfacc * mt1_cls_fck / mt1_cls_gammac
            ' The library strain limits are multiplied by 0.1 before they are stored.
            mt1_cls_epsilonC2 = 0.1 * NorNTC17gen18.ClsEpsc2(mt1_cls_fck)
            mt1_cls_epsilonCu2 = 0.1 * NorNTC17gen18.ClsEpscu(mt1_cls_fck)
        End If

        ' Applied in both branches, so with fcd_coeff = 1 fcd_corr equals fcd.
        mt1_cls_fcd_corr = mt1_cls_fcd * mt1_cls_fcd_coeff
    End Sub

    Public Sub CalcolaValoriAcc(ByVal ind As Integer)
        Dim ib = ConvertiIndiceBarreANTC(ind)
        ' Custom steel recomputes its design strengths from the stored fyk, ftk, gammaS and E.
        ' epsilonYD is a percentage: fyd = 4200 with E = 2100000 gives 0.2.
        If ib = NorNTC17gen18.ClasseBar.Personalizzato Then
            mt1_acc_tipoAcc = 0
            mt1_acc_fyd = mt1_acc_fyk / mt1_acc_gammaS
            mt1_acc_fud = mt1_acc_ftk / mt1_acc_gammaS
            mt1_acc_epsilonYD = mt1_acc_fyd / mt1_acc_E * 100
        Else
            mt1_acc_tipoAcc = ind
            mt1_acc_descr = NorNTC17gen18.BarNome(ib)
            ' Standard grades fix E at 2100000 and take fyk, ftk, gammaS and epsilonUD from the
            ' library. fud is set equal to fyd, not to ftk / gammaS.
            mt1_acc_E = 2100000.0
            mt1_acc_fyk = NorNTC17gen18.BarFyk(ib)
            mt1_acc_ftk = NorNTC17gen18.BarFtk(mt1_acc_fyk, 1.15, ib)
            mt1_acc_gammaS = NorNTC17gen18.BarGammas
            mt1_acc_fyd = NorNTC17gen18.BarFyk(ib) / mt1_acc_gammaS
            mt1_acc_fud = mt1_acc_fyd
            mt1_acc_epsilonUD = NorNTC17gen18.BarEpsud(ib)
            mt1_acc_epsilonYD = mt1_acc_fyd / mt1_acc_E * 100
        End If
    End Sub

    Public Function CasoUtile() As Boolean
        'il caso è utile se almeno un sestetto ha Fed >= 0
        For i As Integer = 0 To cr1_NumSes - 1
            ' Returns True at the first case with Fed >= 0. With no cases the loop does not run
            ' and the result is False.
            If cr1_Fed(i) >= 0 Then Return True
        Next
        Return False
    End Function

    Public Sub CalcolaMassimiMinimi()
        'Verifica che i casi ammissibili siano più di uno
        If cr1_NumSes = 1 Or Not CasoUtile() Then Exit Sub
        ' Reduces the cases to at most four: largest Fed, largest Hed, smallest Fed and smallest
        ' Hed, with a single case standing for two extremes it holds both of. It does nothing when
        ' there is only one case or no case has Fed >= 0.
        Dim f1, h1, f2, h2 As Double
        f1 = Double.NegativeInfinity
        f2 = Double.PositiveInfinity
        h1 = Double.NegativeInfinity
        h2 = Double.PositiveInfinity
        Dim nfa1, nfs1, nha1, nhi1, numpiedi As Integer
        Dim nfa1s, nfs1s, nfa1n, nfs1n As String
        nfa1s = ""
        nfs1s = ""
        nfa1n = ""
        nfs1n = ""

        Dim nom As Integer = 0
        ' Strict comparisons keep the first index on ties. Example: A(Fed 10, Hed 2), B(5, 8),
        ' C(3, 1) give nfa1 = A, nha1 = B and nfs1 = nhi1 = C.
        For SesM As Integer = nom To cr1_NumSes - 1
            If cr1_Fed(SesM) > f1 Then
                f1 = cr1_Fed(SesM)
                nfa1 = SesM
            End If
            If cr1_Fed(SesM) < f2 Then
                f2 = cr1_Fed(SesM)
                nfs1 = SesM
            End If
            If cr1_Hed(SesM) > h1 Then
                h1 = cr1_Hed(SesM)
                nha1 = SesM
            End If
            If cr1_Hed(SesM) < h2 Then
                h2 = cr1_Hed(SesM)
                nhi1 = SesM
            End If
        Next

        Dim F1m, F2m, F1n, F2n, H1m, H2m, H1n, H2n As Double
        numpiedi = 0
        ' The maximum pair takes one slot if the same case holds the largest Fed and Hed.
        ' Otherwise it takes two, index 0 for the max-Fed case and index 1 for the max-Hed case;
        ' in the example A and B give numpiedi = 2.
        If nfa1 = nha1 Then
            F1m = f1
            H1m = h1
            nfa1s = cr1_Desc(nha1)
            numpiedi = numpiedi + 1
        Else
            F1m = f1
            H1m = cr1_Hed(nfa1)
            nfa1s = cr1_Desc(nfa1)
            F2m = cr1_Fed(nha1)
            H2m = h1
            nfs1s = cr1_Desc(nha1)
            numpiedi = numpiedi + 2
        End If

        ' The minimum pair fills the next free slots: after one max case it goes to slots 1 (and
        ' 2), after two to slots 2 (and 3). In the example C holds both minima, so it becomes slot
        ' 2 and the cases are A, B, C.
        If nfs1 = nhi1 Then
            If numpiedi = 1 Then
                F2m = f2
                H2m = h2
                nfs1s = cr1_Desc(nhi1)
            Else
                F1n = f2
                H1n = h2
                nfa1n = cr1_Desc(nhi1)
            End If
            numpiedi = numpiedi + 1
        Else
            If numpiedi = 1 Then
                F2m = f2
                H2m = cr1_Hed(nfs1)
                nfs1s = cr1_Desc(nfs1)
                F1n = cr1_Fed(nhi1)
                H1n = h2
                nfa1n = cr1_Desc(nhi1)
            Else
                F1n = f2
                H1n = cr1_Hed(nfs1)
                nfa1n = cr1_Desc(nfs1)
                F2n = cr1_Fed(nhi1)
                H2n = h2
                nfs1n = cr1_Desc(nhi1)
            End If
            numpiedi = numpiedi + 2
        End If

        ' The extremes are already held in locals, so clearing the old cases before writing the
        ' new ones loses nothing that is needed.
        AzzeraCarichi()
        cr1_NumSes = numpiedi
        Select Case numpiedi
            Case 1
                cr1_Fed(0) = F1m
                cr1_Hed(0) = H1m
                cr1_Desc(0) = nfa1s

            Case 2
                cr1_Fed(0) = F1m
                cr1_Hed(0) = H1m
                cr1_Desc(0) = nfa1s

                cr1_Fed(1) = F2m
                cr1_Hed(1) = H2m
                cr1_Desc(1) = nfs1s

            Case 3
                cr1_Fed(0) = F1m
                cr1_Hed(0) = H1m
                cr1_Desc(0) = nfa1s

                cr1_Fed(1) = F2m
                cr1_Hed(1) = H2m
                cr1_Desc(1) = nfs1s

                cr1_Fed(2) = F1n
                cr1_Hed(2) = H1n
                cr1_Desc(2) = nfa1n

            Case 4
                cr1_Fed(0) = F1m
                cr1_Hed(0) = H1m
                cr1_Desc(0) = nfa1s

                cr1_Fed(1) = F2m
                cr1_Hed(1) = H2m
                cr1_Desc(1) = nfs1s

                cr1_Fed(2) = F1n
                cr1_Hed(2) = H1n
                cr1_Desc(2) = nfa1n

                cr1_Fed(3) = F2n
                cr1_Hed(3) = H2n
                cr1_Desc(3) = nfs1n

        End Select

        ' Cases with equal Fed and Hed are passed to EliminaSestettoCarico. For example, A(10, 1)
        ' and B(5, 8) produce the four entries A, B, B, A, whose repeats this loop targets.
        Dim S1, S2 As Integer
        For S1 = 0 To cr1_NumSes - 1
            For S2 = 0 To cr1_NumSes - 1
                If S1 <> S2 And cr1_Fed(S1) = cr1_Fed(S2) And cr1_Hed(S1) = cr1_Hed(S2) Then
                    EliminaSestettoCarico(S2)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Removes case ind by shifting every later description and action down one slot, then
    ''' decrements cr1_NumSes. Only the cr1_ arrays are shifted.
    ''' </summary>
    Public Sub EliminaSestettoCarico(ByVal ind As Integer)
        Dim i As Integer
        For i = ind To cr1_NumSes - 1
            cr1_Desc(i) = cr1_Desc(i + 1)
            cr1_Fed(i) = cr1_Fed(i + 1)
            cr1_Hed(i) = cr1_Hed(i + 1)
        Next
        cr1_NumSes -= 1
    End Sub


    'anche se deprecata è essenziale per il prosieguo
    Public Function SestettoVerificato_(ByVal ind As Integer) As Boolean
        'verifica anche che il massimo delle tensioni che nascono all'appiglio
        'siano non maggiori delle quantità ammissibili. Il cls è verificato sui valori ammissibili
        'che se opportunamente sovrastimati non sarebbero coerenti con una armatura di appiglio data
        If cr1_Fed(ind) < 0 Then Return False

        ' A case with negative Fed fails at once. Otherwise it passes only if its concrete,
        ' clsPiatt, steel and geometry flags hold and the stirrup rules below are met.
        If Not clc_clsOk(ind) Then Return False
        If Not clc_clsPiattOk(ind) Then Return False
        If Not clc_accOk(ind) Then Return False
        If Not clc_geomOk(ind) Then Return False
        ' Not binds tighter than And, so this fails when clc_so_Aamin is False while clc_acMin05hc
        ' is True. Both are global, so every case gets the same outcome here.
        If Not clc_so_Aamin And clc_acMin05hc Then Return False
        ' When this case needs vertical stirrups, they must be present and must also meet their
        ' minimum area.
        If clc_sv_neces(ind) And Not sv1_presente Then Return False
        If clc_sv_neces(ind) And Not clc_sv_Aamin(ind) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Runs one check over all cases, chosen by ind 0 to 6: cls, clsPiatt, acc, geom, horizontal
    ''' stirrups, vertical stirrup presence, vertical stirrup area. It returns True when no case
    ''' fails, including with zero cases; any other ind falls off the end and returns False, the
    ''' Boolean default.
    ''' </summary>
    Public Function IndiceTipoVerifica(ByVal ind As Integer) As Boolean

        Select Case ind
            Case 0 'cls
                For c As Integer = 0 To cr1_NumSes - 1
                    If Not clc_clsOk(c) Then Return False
                Next
                Return True

            Case 1 'cls piatt
                For c As Integer = 0 To cr1_NumSes - 1
                    If Not clc_clsPiattOk(c) Then Return False
                Next
                Return True

            Case 2 'acc
                For c As Integer = 0 To cr1_NumSes - 1
                    If Not clc_accOk(c) Then Return False
                Next
                Return True

            Case 3  'geom
                For c As Integer = 0 To cr1_NumSes - 1
                    If Not clc_geomOk(c) Then Return False
                Next
                Return True

            Case 4 'so 
                For c As Integer = 0 To cr1_NumSes - 1
                    ' This test does not use c, so any positive case count gives the same answer
                    ' as a single case.
                    If Not clc_so_Aamin And clc_acMin05hc Then Return False
                Next
                Return True

            Case 5 'sv 
                For c As Integer = 0 To cr1_NumSes - 1
                    If clc_sv_neces(c) And Not sv1_presente Then Return False
                Next
                Return True


            Case 6 'sv 
                For c As Integer = 0 To cr1_NumSes - 1
                    If clc_sv_neces(c) And Not clc_sv_Aamin(c) Then Return False
                Next
                Return True

        End Select
    End Function

    ''' <summary>
    ''' True only when every case passes SestettoVerificato_, and therefore also True when
    ''' cr1_NumSes is 0.
    ''' </summary>
    Public Function TuttoVerificato() As Boolean
        For ind As Integer = 0 To cr1_NumSes - 1
            If Not SestettoVerificato_(ind) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns the index of the least favourable case for the chosen check. It starts from case 0's
    ''' value, so ties keep the earliest index and 0 is returned when nothing exceeds it.
    ''' </summary>
    Public Function SestettoValoriMax_(ByVal tv As TipoVerifica) As Integer
        Dim cind As Integer = 0 'sestetto più sfavorevole rispetto alla tensione richiesta
        Dim Dmax As Double = 0 'valori usati per stabilire il minimo o il max

        Dim so_a_ As Double
        Dim sv_a_ As Double
        Dim s_Pc_p As Double
        Dim s_Pa_max As Double
        Dim s_PP_max As Double
        s_Pc_p = clc_SigP(0)
        s_Pa_max = clc_SigT(0)
        so_a_ = clc_so_Aamin_
        sv_a_ = clc_sv_Aamin_(0)
        s_PP_max = clc_SigPiatt(0)
        Select Case tv
            ' tgphi picks the value farthest from 1.75 in either direction: 1.2 and 2.0 are 0.55
            ' and 0.25 away, so case 0 wins. If every value equals 1.75, Dmax stays 0 and case 0
            ' is returned.
            Case TipoVerifica.tgphi
                For i As Integer = 0 To cr1_NumSes - 1
                    If Math.Abs(clc_tgphi(i) - 1.75) > Dmax Then
                        Dmax = Math.Abs(clc_tgphi(i) - 1.75)
                        cind = i
                    End If
                Next

            Case TipoVerifica.sigcls
                For i As Integer = 0 To cr1_NumSes - 1
                    If clc_SigP(i) > s_Pc_p Then
                        s_Pc_p = clc_SigP(i)
                        cind = i
                    End If
                Next

            Case TipoVerifica.sigacc
                For i As Integer = 0 To cr1_NumSes - 1
                    If clc_SigT(i) > s_Pa_max Then
                        s_Pa_max = clc_SigT(i)
                        cind = i
                    End If
                Next

            ' AsominMax returns 0, since clc_so_Aamin_ is one value for all cases.
            Case TipoVerifica.AsominMax
                'non ce n'è bisogno perchè è unico

            Case TipoVerifica.AsvminMax
                For i As Integer = 0 To cr1_NumSes - 1
                    If clc_sv_Aamin_(i) > sv_a_ Then
                        sv_a_ = clc_sv_Aamin_(i)
                        cind = i
                    End If
                Next

            Case TipoVerifica.sigpiatt
                For i As Integer = 0 To cr1_NumSes - 1
                    If clc_SigPiatt(i) > s_PP_max Then
                        s_PP_max = clc_SigPiatt(i)
                        cind = i
                    End If
                Next
        End Select

        Return cind
    End Function


    ''' <summary>
    ''' Returns True when nro_el is within max_nro_el. Otherwise it shows an error naming elem under
    ''' the program title and returns False, so the caller can stop.
    ''' </summary>
    Public Function ControllaDimensionamenti(nro_el As Integer, max_nro_el As Integer, elem As String) As Boolean
        If nro_el <= max_nro_el Then Return True

        MessageBox.Show("Superato massimo numero di " & elem & ", operazione interrotta.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)

        Return False
    End Function

    '----------CORRETTA!!!!------------------

    Public Sub DefaultProponi()
        ' Resets the proposal limits. Main bars get 2 to 5 bars, diameters 1.6, 1.8 or 2.0,
        ' spacing 5 to 25 and area bounds 0.25 to 2.0; each stirrup type gets a maximum spacing, a
        ' diameter and a minimum area.
        pr1_fp_numOK = True
        pr1_fp_numMin = 2
        pr1_fp_numMax = 5
        pr1_fp_diamOK = False
        pr1_fp_diam1 = 1.6
        pr1_fp_diam2 = 1.8
        pr1_fp_diam3 = 2.0
        pr1_fp_interfMin = 5
        pr1_fp_interfMax = 25
        pr1_fp_AfpMin = 0.25
        pr1_fp_AfpMax = 2.0


        pr1_so_pasMax = 10
        pr1_so_diam = 1.2
        pr1_so_AsoMin = 0.4

        pr1_sv_pasMax = 8
        pr1_sv_diam = 1.2
        pr1_sv_AsvMin = 0.1

    End Sub


End Module
