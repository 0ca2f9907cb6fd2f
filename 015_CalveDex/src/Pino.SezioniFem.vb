' Loads a PfdEc2 section solver from the shared g_db data, and builds the 1-based, x-sorted node
' list of a 2D FEM beam in f2d with a homogenized area and inertia for each element. For the
' solver it writes cable and bar positions, areas, material indices and imposed strains, then the
' section contours and four materials. The material indices 0–3 written into punmaa_ec2 and
' punmaf_ec2 point at the four materials that pfd_inseriscimateriali sets up, labelled beam
' concrete, cast concrete, cables and bars in that order. pfd_tiroImpressoCavi_ reads the
' cv2_PunPfd links that pfd_inserisciferriecavi writes, so it must run after it;
' FemAssegnaInerzieAste and FemDatidaProgre rely on FemNodTra, which FemInserisciNodi sets.
' Failures set ritorno to 0, some of them with a message box.
Option Strict Off
Option Explicit On

Imports IS_MideVanBase
Imports p_calsez.calcoli_CA
Imports p_calsez.pfd_classePrincipale
Imports System.Math
Imports IS_DirX
Imports p_fem2d

Partial Module Pino

    ''' <summary>
    ''' Fills the solver's bar list for point pr at step sp, cables first and then ordinary bars. An
    ''' agg_indice failure returns at once and leaves the list partly filled.
    ''' </summary>
    Public Sub pfd_inserisciferriecavi(ByVal pfd As PfdEc2, ByVal sp As Integer, ByVal pr As Integer, ByRef ritorno As Integer,
                                       Optional ByVal ConsideraPerdite As Integer = 1, Optional ByVal riduzionetestate As Integer = 0)
        Dim j As Integer
        Dim punfer As Integer
        Dim fatriduz As Double
        With pfd
            .nrofer_ec2 = 0
            .nrofor_ec2 = 0
            ' Losses are a percentage. With pe3_totali_ = 20 the cable prestrain is scaled by
            ' (100-20)/100 = 0.8; with ConsideraPerdite other than 1 it stays unscaled.
            If ConsideraPerdite = 1 Then
                fatriduz = (100 - g_db.pe3_totali_(pr, sp)) / 100
            Else
                fatriduz = 1
            End If
            For j = 0 To g_db.cv2_nrocav - 1
                Dim riduz As Double
                ' riduz is returned by the presence test and scales both the cable area and the
                ' stored cv2_riduzione.
                If cv3_PresenteInProgreData_(j, g_db.ve2_progre(pr), g_db.ve2_prodov(pr), riduzionetestate, riduz) = 1 Then
                    punfer = agg_indice(.nrofer_ec2, .EC2003, "PFD: numero ferri.", ritorno) : If ritorno = 0 Then Return
                    .zfer_ec2(punfer) = g_db.cv2_Zcav(j)
                    .yfer_ec2(punfer) = g_db.cv2_Ycav(j)
                    .afer_ec2(punfer) = vb1_area_cerchio_(g_db.tc2_diam(g_db.cv2_puntip(j))) * riduz
                    ' Material index 2 is the cables slot set by pfd_inseriscimateriali. The cable
                    ' has no separate contour (puncof 0).
                    .punmaf_ec2(punfer) = 2
                    .puncof_ec2(punfer) = 0
                    ' The strain comes from the stress that tc3_SigmaDaTiro_ gives for the cable
                    ' type and is stored with the opposite sign.
                    .defimf_ec2(punfer) = -.Utl_EpsilonDaSigma_(tc3_SigmaDaTiro_(g_db.cv2_puntip(j)), 2, 0)
                    .defimf_ec2(punfer) = .defimf_ec2(punfer) * fatriduz
                    ' Records where the cable landed in the solver so that pfd_tiroImpressoCavi_
                    ' can read its force back later.
                    g_db.cv2_PunPfd(j) = punfer
                    g_db.cv2_riduzione(j) = riduz
                Else
                    ' -1 marks a cable that is absent at this point; the force sum skips it.
                    g_db.cv2_PunPfd(j) = -1
                End If
            Next
            ' Getto is 1 when co3_presente_ is true for step sp.
            Dim Getto As Integer = vb1_interoDaBooleano_(g_db.co3_presente_(sp, False))
            For j = 0 To g_db.fr2_nrofer - 1
                ' An active bar counts if it sits in the beam, or in any other position once Getto
                ' is 1.
                If g_db.fr2_attivo(j) = 1 And (g_db.fr2_posi(j) = PosizioneFerro.Trave Or Getto = 1) Then
                    ' The bar's two end abscissas may be given in either order, so Min/Max build
                    ' the interval that is tested against the point's progressive.
                    If vb1_progressivaDentroIntervallo_(g_db.ve2_progre(pr), g_db.ve2_prodov(pr), Math.Min(g_db.fr2_Xfe1(j), g_db.fr2_Xfe2(j)), Math.Max(g_db.fr2_Xfe1(j), g_db.fr2_Xfe2(j))) = 1 Then
                        punfer = agg_indice(.nrofer_ec2, .EC2003, "PFD: numero ferri.", ritorno) : If ritorno = 0 Then Return
                        .zfer_ec2(punfer) = fr3_Zfer_(j, g_db.ve2_progre(pr))
                        .yfer_ec2(punfer) = fr3_Yfer_(j, g_db.ve2_progre(pr))
                        .afer_ec2(punfer) = vb1_area_cerchio_(g_db.fr2_Dfer(j))
                        ' Material index 3 is the bars slot.
                        .punmaf_ec2(punfer) = 3
                        .puncof_ec2(punfer) = 0
                        ' Beam bars get zero imposed strain. Other bars take the strain that
                        ' co3_EpsImpInPunto_ gives at their z,y position for point pr.
                        If g_db.fr2_posi(j) = PosizioneFerro.Trave Then
                            .defimf_ec2(punfer) = 0.0#
                        Else
                            .defimf_ec2(punfer) = g_db.co3_EpsImpInPunto_(pr, fr3_Zfer_(j, g_db.ve2_progre(pr)), fr3_Yfer_(j, g_db.ve2_progre(pr)))
                        End If
                    End If
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Adds up the imposed force of every cable that the last pfd_inserisciferriecavi call placed
    ''' in this solver. It returns 0 when none was placed.
    ''' </summary>
    Public Function pfd_tiroImpressoCavi_(ByVal pfd As PfdEc2) As Double
        Dim i As Integer
        Dim ris As Double = 0

        With pfd
            For i = 0 To g_db.cv2_nrocav - 1
                If g_db.cv2_PunPfd(i) <> -1 Then
                    ris += .utl_ForzaImpressaFerro_(g_db.cv2_PunPfd(i))
                End If
            Next

        End With
        Return ris
    End Function
    ''' <summary>
    ''' Finds the section at the progressive of point pr and loads its contours. With DefImpGetto =
    ''' 1 the three co2_ImpCon values of pr become the imposed deformation of the CA contours.
    ''' </summary>
    Public Sub pfd_inseriscisezioneDaPunproDiVe2(ByVal pfd As PfdEc2, ByVal PStep As Integer, ByVal pr As Integer, ByRef ritorno As Integer,
                                                 Optional ByRef PunSez As Integer = 0, Optional ByVal DefImpGetto As Integer = 0)
        ritorno = 1
        ' PunSez is seeded with se2_nro before ln3_sezione_da_x_ resolves the section; the caller
        ' receives the resulting index through the ByRef parameter.
        PunSez = g_db.se2_nro
        If Not g_db.ln3_sezione_da_x_(g_db.ve2_progre(pr), PunSez, g_db.ve2_prodov(pr)) Then
            ritorno = 0 : Exit Sub
        End If
        If DefImpGetto = 1 Then
            pfd_inseriscisezioneDaPunsezDiSe2(pfd, PStep, PunSez, ritorno, g_db.co2_ImpCon(pr, 1), g_db.co2_ImpCon(pr, 2), g_db.co2_ImpCon(pr, 3))
        Else
            pfd_inseriscisezioneDaPunsezDiSe2(pfd, PStep, PunSez, ritorno)
        End If
    End Sub
    ''' <summary>
    ''' Same as the point-based variant, but it works from a free abscissa Xtra and passes no
    ''' imposed deformation.
    ''' </summary>
    Public Sub pfd_inseriscisezioneDaX(ByVal pfd As PfdEc2, ByVal sp As Integer, ByVal Xtra As Double, ByRef ritorno As Integer,
                                               Optional ByRef ProDov As Integer = 0, Optional ByRef PunSez As Integer = 0)
        ritorno = 1
        PunSez = g_db.se2_nro
        If Not g_db.ln3_sezione_da_x_(Xtra, PunSez, ProDov) Then
            ritorno = 0 : Exit Sub
        End If
        pfd_inseriscisezioneDaPunsezDiSe2(pfd, sp, PunSez, ritorno)
    End Sub
    ''' <summary>
    ''' Copies the contours of section PunSez into the solver. The solver index k advances only for
    ''' contours that are kept, so a skipped CA contour leaves no gap.
    ''' </summary>
    Public Sub pfd_inseriscisezioneDaPunsezDiSe2(ByVal pfd As PfdEc2, ByVal sp As Integer, ByRef PunSez As Integer, ByRef ritorno As Integer,
                                             Optional ByVal muzCA As Double = 0, Optional ByVal muyCA As Double = 0, Optional ByVal lamCA As Double = 0)
        Dim j, i, k As Integer
        With pfd
            .nrocon_ec2 = 0
            For j = 0 To g_db.se2_ncon(PunSez) - 1
                k = .nrocon_ec2
                If g_db.se2_pmat(PunSez, j) = TipoMaterialeContorno.CA Then
                    ' CA contours are left out entirely when co3_presente_ is false for step sp,
                    ' because Continue For jumps past the count increment.
                    If Not g_db.co3_presente_(sp, False) Then Continue For
                    ' CA contours use material 1 and take muzCA, muyCA and lamCA as their three
                    ' imposed-deformation terms. Every other contour uses material 0 with zero
                    ' deformation.
                    .punmaa_ec2(k) = 1
                    .defima_ec2(k, 1) = muzCA
                    .defima_ec2(k, 2) = muyCA
                    .defima_ec2(k, 3) = lamCA
                Else
                    .punmaa_ec2(k) = 0
                    For i = 1 To 3
                        .defima_ec2(k, i) = 0.0#
                    Next
                End If
                .nrocon_ec2 += 1 : .nrover_ec2(k) = g_db.se2_nver(PunSez, j)
                ' The loop runs from 0 to nver inclusive, so nver+1 vertex slots are copied for
                ' each contour.
                For i = 0 To g_db.se2_nver(PunSez, j)
                    .zsez_ec2(k, i) = g_db.se2_zver(PunSez, j, i)
                    .ysez_ec2(k, i) = g_db.se2_yver(PunSez, j, i)
                Next i
            Next j
        End With
    End Sub
    ''' <summary>
    ''' Sets up four materials. The order fixes the indices used elsewhere: 0 beam concrete, 1 cast
    ''' concrete, 2 cables, 3 bars.
    ''' </summary>
    Public Sub pfd_inseriscimateriali(ByVal pfd As PfdEc2, ByVal tipover As Integer, Optional ByVal pstep As Integer = -1, Optional ByVal parz As Integer = 1)
        Dim ritorno As Integer
        With pfd
            .nromat_ec2 = 4
            ' tipover 0 selects the ultimate-limit (slu) laws. Any other value selects elastic
            ' service laws.
            If tipover = 0 Then
                CA21_impostaMatClsGenerico_Slu(pfd, 0, nr3_N08_clT_ec2_(0),
                                               nr3_N08_clT_ecu_(0), nr3_N08_clT_fcd_(pstep, 0), 1000, "cls_trave_slu", ritorno) : If ritorno = 0 Then Exit Sub
                CA21_impostaMatClsGenerico_Slu(pfd, 1, nr3_N08_clG_ec2_(0), nr3_N08_clG_ecu_(0),
                                                nr3_N08_clG_fcd_(0), 1000, "cls_getto_slu", ritorno) : If ritorno = 0 Then Exit Sub
                CA21_impostaMatAccGenerico_Slu(pfd, 2, nr3_N08_cav_eud_(0), nr3_N08_cav_fyd_(0),
                                                nr3_N08_cav_fud_(0), nr3_N08_cav_Es_(), 10000, "cavi_slu", ritorno) : If ritorno = 0 Then Exit Sub
                CA21_impostaMatAccGenerico_Slu(pfd, 3, nr3_N08_fer_eud_(0), nr3_N08_fer_fyd_(0),
                                                nr3_N08_fer_fud_(0), nr3_N08_fer_Es_(-1, 0, 0), 10000, "ferri_slu", ritorno) : If ritorno = 0 Then Exit Sub
            ElseIf parz = 1 Then
                .Utl_InserMaterElastCompress(-0.01, nr3_N08_ClT_Ecm_(-1, 0, 0), -2, "cls trave_esercizio_SiParz")
                .Utl_InserMaterElastCompress(-0.01, nr3_N08_ClG_Ecm_(0), -1, "cls getto_esercizio")
                .Utl_InserMaterElastico(-0.01, 0.01, nr3_N08_cav_Es_(), -1, "cavi_esercizio")
                .Utl_InserMaterElastico(-0.01, 0.01, nr3_N08_fer_Es_(pstep, 0, 0), -1, "ferri_esercizio")
            Else
                .Utl_InserMaterElastico(-0.01, 0.01, nr3_N08_ClT_Ecm_(-1, 0, 0), -2, "cls trave_esercizio_NoParz")
                .Utl_InserMaterElastCompress(-0.01, nr3_N08_ClG_Ecm_(0), -1, "cls getto_esercizio")
                .Utl_InserMaterElastico(-0.01, 0.01, nr3_N08_cav_Es_(), -1, "cavi_esercizio")
                .Utl_InserMaterElastico(-0.01, 0.01, nr3_N08_fer_Es_(pstep, 0, 0), -1, "ferri_esercizio")
            End If
        End With
    End Sub
    ''' <summary>
    ''' Returns the index of the first CA contour of the section, or -1 if it has none.
    ''' </summary>
    Public Function se3_PuntatoreContornoCA_(ByVal PunSez As Integer) As Integer
        Dim j As Integer
        For j = 0 To g_db.se2_ncon(PunSez) - 1
            If g_db.se2_pmat(PunSez, j) = TipoMaterialeContorno.CA Then
                Return j
            End If
        Next j
        Return -1
    End Function
    ''' <summary>
    ''' Without a step (pstep = -1), or when co3_presente_ is false for that step, the G-suffixed
    ''' area is used; otherwise the A-suffixed one.
    ''' </summary>
    Public Function se3_areaSezione_(ByVal punsez As Integer, Optional ByVal pstep As Integer = -1) As Double
        If pstep <> -1 AndAlso g_db.co3_presente_(pstep, False) Then
            Return g_db.se2_AclA(punsez)
        Else
            Return g_db.se2_AclG(punsez)
        End If
    End Function
    ''' <summary>
    ''' The height is the difference between the y extremes, chosen on the same rule as the area.
    ''' </summary>
    Public Function se3_altezzasezione_(ByVal punsez As Integer, Optional ByVal pstep As Integer = -1) As Double
        If pstep <> -1 AndAlso g_db.co3_presente_(pstep, False) Then
            Return g_db.se2_ymaA(punsez) - g_db.se2_ymiA(punsez)
        Else
            Return g_db.se2_ymaG(punsez) - g_db.se2_ymiG(punsez)
        End If
    End Function
    ''' <summary>
    ''' pos_neg 0 subtracts the top cover and any other value the bottom cover. For example, a
    ''' height of 1.20 with a cover of 0.05 gives 1.15.
    ''' </summary>
    Public Function se3_altezzautilesezione_(ByVal punsez As Integer, ByVal pos_neg As Integer, Optional pstep As Integer = -1) As Double
        If pos_neg = 0 Then
            Return se3_altezzasezione_(punsez, pstep) - g_db.nr2_N08_coprsup(0)
        Else
            Return se3_altezzasezione_(punsez, pstep) - g_db.nr2_N08_coprinf(0)
        End If
    End Function
    ''' <summary>
    ''' Looks up the abscissa and the prodov flag of so2 point punpro and delegates to the
    ''' abscissa-based version.
    ''' </summary>
    Public Function se3_altezzautilesez_da_so2_progre_(ByVal punpro As Integer, ByVal pos_neg As Integer, Optional pstep As Integer = -1) As Double
        Return se3_altezzautilesez_da_x_(g_db.so2_progre(punpro), g_db.so2_prodov(punpro), pos_neg, pstep)

    End Function
    ''' <summary>
    ''' Takes the y extremes at coorX from ln3_estremi_y_coordx_ instead of a stored section. Prepar
    ''' is true only when a step is given and co3_presente_ is true for it.
    ''' </summary>
    Public Function se3_altezzautilesez_da_x_(ByVal coorX As Double, ByVal prodov As Integer, ByVal pos_neg As Integer, Optional pstep As Integer = -1) As Double
        Dim Prepar As Boolean = False
        If pstep <> -1 AndAlso g_db.co3_presente_(pstep, False) Then Prepar = True
        Dim y1, y2 As Double
        g_db.ln3_estremi_y_coordx_(coorX, Prepar, y1, y2, prodov)
        If pos_neg = 0 Then
            Return y2 - y1 - g_db.nr2_N08_coprsup(0)
        Else
            Return y2 - y1 - g_db.nr2_N08_coprinf(0)
        End If
    End Function
    Public Function se3_YMaxMinSezine_(ByVal punsez As Integer, ByVal sup_inf As Integer, Optional ByVal pstep As Integer = -1) As Double
        ' Only the top edge switches between the A and G values. The bottom edge (sup_inf other
        ' than 0) always reads se2_ymiG.
        If sup_inf = 0 Then
            If pstep <> -1 AndAlso g_db.co3_presente_(pstep, False) Then
                Return g_db.se2_ymaA(punsez)
            Else
                Return g_db.se2_ymaG(punsez)
            End If
        Else
            Return g_db.se2_ymiG(punsez)
        End If
    End Function
    ''' <summary>
    ''' The tensile-bar level is the top edge minus the top cover for pos_neg 0, or the bottom edge
    ''' plus the bottom cover otherwise.
    ''' </summary>
    Public Function se3_YarmaturaTesa_(ByVal punsez As Integer, ByVal pos_neg As Integer, Optional pstep As Integer = -1) As Double
        If pos_neg = 0 Then
            Return se3_YMaxMinSezine_(punsez, pos_neg, pstep) - g_db.nr2_N08_coprsup(0)
        Else
            Return se3_YMaxMinSezine_(punsez, pos_neg, pstep) + g_db.nr2_N08_coprinf(0)
        End If
    End Function
    ''' <summary>
    ''' Averages the x of the element's two end nodes, as read from fem_ast.
    ''' </summary>
    Public Function femXmediaAsta(ByVal Punast As Integer) As Double
        Return (f2d.fem_nod(f2d.fem_ast(Punast, 0), 0) + f2d.fem_nod(f2d.fem_ast(Punast, 1), 0)) / 2
    End Function
    ''' <summary>
    ''' Rebuilds the node list from scratch. Each node goes through FemAggiungiNodo, which keeps the
    ''' list sorted and drops duplicates within NULLOLOC_progre.
    ''' </summary>
    Public Sub FemInserisciNodi(ByRef ritorno As Integer)
        Dim j, i As Integer
        Dim appo As Double
        Dim prodov As Integer
        f2d.fem_nnod = 0
        ' The loop runs to ln2_ninter inclusive, so ln2_ninter+1 interval progressives become
        ' nodes.
        For j = 0 To g_db.ln2_ninter
            FemAggiungiNodo(g_db.ln2_progr(j), ritorno)
            If ritorno = 0 Then Exit Sub
        Next
        For j = 0 To g_db.sp2_numero - 1
            ' A support of type Ralla contributes two nodes, one from XappoggioRalla_ for each of
            ' its indices 0 and 1. Any other support type contributes a single node at its x.
            If g_db.ap2_apptip(g_db.sp2_PAppSX(j)) = TipoAppoggio.Ralla Then
                FemAggiungiNodo(XappoggioRalla_(j, 0, 0), ritorno) : If ritorno = 0 Then Exit Sub
                FemAggiungiNodo(XappoggioRalla_(j, 0, 1), ritorno) : If ritorno = 0 Then Exit Sub
            Else
                FemAggiungiNodo(g_db.sp3_xapp_sx_(j), ritorno) : If ritorno = 0 Then Exit Sub
            End If
            If g_db.ap2_apptip(g_db.sp2_PAppDX(j)) = TipoAppoggio.Ralla Then
                FemAggiungiNodo(XappoggioRalla_(j, 1, 0), ritorno) : If ritorno = 0 Then Exit Sub
                FemAggiungiNodo(XappoggioRalla_(j, 1, 1), ritorno) : If ritorno = 0 Then Exit Sub
            Else
                FemAggiungiNodo(g_db.sp3_xapp_dx_(j), ritorno) : If ritorno = 0 Then Exit Sub
            End If
        Next
        For j = 0 To cr3_nrotot_() - 1
            i = cr3_punpos_(j)
            ' Concentrated loads, concentrated couples and trapezoids get a node at xca1.
            ' Trapezoids also get one at xca2.
            If g_db.cr2_tipo(i) = TipoCarico.Concentrato Or g_db.cr2_tipo(i) = TipoCarico.CoppiaConcentrata Or
                                                           g_db.cr2_tipo(i) = TipoCarico.Trapezio Then
                FemAggiungiNodo(g_db.cr2_xca1(i), ritorno) : If ritorno = 0 Then Exit Sub
            End If
            If g_db.cr2_tipo(i) = TipoCarico.Trapezio Then
                FemAggiungiNodo(g_db.cr2_xca2(i), ritorno) : If ritorno = 0 Then Exit Sub
            End If
        Next
        i = f2d.fem_nnod
        ' The target element length is the smaller of ParDouble(9) and the height of section 0
        ' times ParDouble(10). A value not above NULLOLOC_progre skips the refinement.
        appo = Min(g_dp.ParGlo(0).ParDouble(9), (g_db.se2_ymaG(0) - g_db.se2_ymiG(0)) * g_dp.ParGlo(0).ParDouble(10))
        If appo > NULLOLOC_progre Then
            ' The loop walks gaps from the last to the first. Nodes inserted between j and j+1
            ' shift only higher indices, so the gaps still to be visited keep their numbers.
            For j = i - 1 To 1 Step -1
                Dim delta As Double = (f2d.fem_nod(j + 1, 0) - f2d.fem_nod(j, 0)) / appo
                ' Rounds up unless the fraction is below 0.0001. A gap of 5 with a target of 2
                ' gives delta 2.5, so nr = 3 and two nodes are inserted about 1.667 apart.
                Dim nr As Integer = Int(delta + 0.9999)
                delta = (f2d.fem_nod(j + 1, 0) - f2d.fem_nod(j, 0)) / nr
                For prodov = 1 To nr - 1
                    FemAggiungiNodo(f2d.fem_nod(j, 0) + delta * prodov, ritorno) : If ritorno = 0 Then Exit Sub
                Next
            Next
        End If
        ' FemNodTra keeps the node count after refinement; the element and section routines loop
        ' up to it.
        FemNodTra = f2d.fem_nnod
    End Sub
    ''' <summary>
    ''' Linear search for a node within NULLOLOC_progre in both x and y. It returns the 1-based
    ''' index, or 0 when no node matches.
    ''' </summary>
    Public Function FemPuntanodo_(ByVal Xn As Double, Optional ByVal Yn As Double = 0) As Integer
        Dim j As Integer
        FemPuntanodo_ = 0
        For j = 1 To f2d.fem_nnod
            If Abs(f2d.fem_nod(j, 0) - Xn) < NULLOLOC_progre And Abs(f2d.fem_nod(j, 1) - Yn) < NULLOLOC_progre Then
                Return j
            End If
        Next j
    End Function
    ''' <summary>
    ''' Inserts a node into the 1-based list, keeping x-sorted order for nodes with y = 0. A node
    ''' whose y is not zero is appended at the end. An existing match returns with ritorno 1 and
    ''' adds nothing.
    ''' </summary>
    Public Sub FemAggiungiNodo(ByVal progre As Double, Optional ByRef ritorno As Integer = 0, Optional ByVal Ynodo As Double = 0)
        Dim i, j As Integer
        Dim pi As Integer
        ritorno = 1
        If f2d.fem_nnod = 0 Then
            f2d.fem_nnod = 1
            f2d.fem_nod(1, 0) = progre
            f2d.fem_nod(1, 1) = Ynodo
            Exit Sub
        End If
        If FemPuntanodo_(progre, Ynodo) > 0 Then Exit Sub
        pi = 0
        If Abs(Ynodo) > NULLOLOC_progre Then
            pi = f2d.fem_nnod + 1
        ElseIf progre < f2d.fem_nod(1, 0) Then
            pi = 1
        ElseIf progre > f2d.fem_nod(f2d.fem_nnod, 0) Then
            pi = f2d.fem_nnod + 1
        Else
            ' Finds the first gap that strictly contains progre. If no such gap exists, pi stays 0
            ' and the error branch below runs.
            For j = 1 To f2d.fem_nnod - 1
                If progre > f2d.fem_nod(j, 0) And progre < f2d.fem_nod(j + 1, 0) Then
                    pi = j + 1 : Exit For
                End If
            Next
        End If
        If pi = 0 Then
            ritorno = 0
            MsgBox("Errore strano in FemAggiungiNodo.", MsgBoxStyle.Exclamation, TITOLOPROG)
            Exit Sub
        ElseIf f2d.fem_nnod >= f2d.FEM001 Then
            ritorno = 0
            MsgBox("Fem: superato il numero massimo di nodi.", MsgBoxStyle.Exclamation, TITOLOPROG)
            Exit Sub
        End If
        ' Shifts nodes pi through nnod up by one slot, starting from the end so that no node is
        ' overwritten before it is copied.
        For i = f2d.fem_nnod To pi Step -1
            f2d.fem_nod(i + 1, 0) = f2d.fem_nod(i, 0)
            f2d.fem_nod(i + 1, 1) = f2d.fem_nod(i, 1)

        Next i
        f2d.fem_nod(pi, 0) = progre
        f2d.fem_nod(pi, 1) = Ynodo
        f2d.fem_nnod += 1
    End Sub
    ''' <summary>
    ''' Assigns each element from 1 to FemNodTra-1 a homogenized area and inertia. sezcost = 1 uses
    ''' section ln2_punse1(0) for all elements; 0 locates the section at each element's midpoint.
    ''' </summary>
    Public Sub FemAssegnaInerzieAste(ByVal pstep As Integer, ByVal sezcost As Integer, ByRef ritorno As Integer)
        Dim j, punse2 As Integer
        Dim Acav, Afer, Jzgcav, Jzgfer, Szcav, Szfer, Jztot, Sztot, Atot As Double
        Dim ybar, ygcl, Femxm, Aomog, Jzomog As Double
        Dim Getto As Boolean
        punse2 = g_db.ln2_punse1(0)
        Getto = g_db.co3_presente_(pstep, False)
        ritorno = 1
        If sezcost = 1 Then
            ' When co3_presente_ is true for the step, the O-suffixed section properties are used,
            ' otherwise the G-suffixed ones.
            If Getto Then
                Atot = g_db.se2_AclO(punse2)
                Jztot = g_db.se2_jzgclO(punse2)
                ygcl = g_db.se2_ybaO(punse2)
            Else
                Atot = g_db.se2_AclG(punse2)
                Jztot = g_db.se2_jzgclG(punse2)
                ygcl = g_db.se2_ybaG(punse2)
            End If
        End If
        For j = 1 To FemNodTra - 1
            Femxm = femXmediaAsta(j)
            If sezcost = 0 Then
                punse2 = g_db.se2_nro
                If Not g_db.ln3_sezione_da_x_(Femxm, punse2, 0) Then ritorno = 0 : Exit Sub
                If Getto Then
                    Atot = g_db.se2_AclO(punse2)
                    Jztot = g_db.se2_jzgclO(punse2)
                    ygcl = g_db.se2_ybaO(punse2)
                Else
                    Atot = g_db.se2_AclG(punse2)
                    Jztot = g_db.se2_jzgclG(punse2)
                    ygcl = g_db.se2_ybaG(punse2)
                End If
            End If
            FemInerzieCavi(Femxm, Acav, Szcav, Jzgcav, nr3_N08_OmogCavi_(pstep), ritorno)
            If ritorno = 0 Then Exit Sub
            FemInerzieFerri(pstep, Femxm, Afer, Szfer, Jzgfer, nr3_N08_OmogFerri_(pstep, 0))
            ' The concrete terms are moved to the y = 0 axis, where the cable and bar terms
            ' already are. Then the total is shifted back to the combined centroid. For example, A
            ' = 0.5, yg = 0.6 and J = 0.05 with no steel give a first moment of 0.3, J0 = 0.23 and
            ' ybar = 0.6, which returns J = 0.05.
            Sztot = Atot * ygcl
            Jzomog = Jztot + Atot * ygcl ^ 2
            Aomog = Atot + Acav + Afer
            Sztot = Sztot + Szcav + Szfer : Jzomog = Jzomog + Jzgcav + Jzgfer
            ybar = Sztot / Aomog
            Jzomog = Jzomog - Aomog * ybar ^ 2
            f2d.fem_A(j) = Aomog
            f2d.fem_J(j) = Jzomog
        Next
    End Sub
    ''' <summary>
    ''' Accumulates the area, first moment and second moment about y = 0 of the cables present at
    ''' Xtra, each weighted by Omog. With ContaForo = 1 the duct is subtracted, so the net factor is
    ''' Omog-1. For example, area 1e-4 with Omog 6 adds 5e-4.
    ''' </summary>
    Public Sub FemInerzieCavi(ByVal Xtra As Double, ByRef Acav As Double, ByRef Szcav As Double, ByRef Jzcav As Double, ByVal Omog As Double, ByRef ritorno As Integer, Optional ByVal ContaForo As Integer = 1)
        Dim i As Integer
        Dim area As Double
        ritorno = 1
        Acav = 0
        Szcav = 0
        Jzcav = 0
        For i = 0 To g_db.cv2_nrocav - 1
            If cv3_PresenteInProgreData_(i, Xtra, 0, 0, 1) = 1 Then
                ' A cable with NaN y sets ritorno to 0 and shows a message. The loop still goes on
                ' to the other cables.
                If Double.IsNaN(g_db.cv2_Ycav(i)) Then
                    ' non è forse obbligatorio ma puo rendere piu robusto il programma
                    ritorno = 0
                    MsgBox("Controllare il cavo " & CStr(i + 1), MsgBoxStyle.Exclamation, "DATI CAVO INESATTI")
                Else
                    area = vb1_area_cerchio_(g_db.tc2_diam(g_db.cv2_puntip(i)))
                    Acav = Acav + area * Omog
                    Szcav = Szcav + area * Omog * g_db.cv2_Ycav(i)
                    Jzcav = Jzcav + area * Omog * g_db.cv2_Ycav(i) ^ 2
                    If ContaForo = 1 Then
                        Acav = Acav - area
                        Szcav = Szcav - area * g_db.cv2_Ycav(i)
                        Jzcav = Jzcav - area * g_db.cv2_Ycav(i) ^ 2
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same accumulation for the bars present at Xtra, chosen by the same active, position and
    ''' Getto rule as pfd_inserisciferriecavi. The factor is always Omog-1.
    ''' </summary>
    Public Sub FemInerzieFerri(ByVal sp As Integer, ByVal Xtra As Double, ByRef Afer As Double, ByRef Szfer As Double, ByRef Jzfer As Double, ByVal Omog As Double)
        Dim i As Integer
        Dim AreaFer, Yb As Double

        Afer = 0
        Szfer = 0
        Jzfer = 0

        Dim Getto As Integer = vb1_interoDaBooleano_(g_db.co3_presente_(sp, False))

        For i = 0 To g_db.fr2_nrofer - 1
            If g_db.fr2_attivo(i) = 1 And (g_db.fr2_posi(i) = PosizioneFerro.Trave Or Getto = 1) Then
                If vb1_progressivaDentroIntervallo_(Xtra, 0, Math.Min(g_db.fr2_Xfe1(i), g_db.fr2_Xfe2(i)), Math.Max(g_db.fr2_Xfe1(i), g_db.fr2_Xfe2(i))) = 1 Then
                    AreaFer = vb1_area_cerchio_(g_db.fr2_Dfer(i))
                    Yb = fr3_Yfer_(i, Xtra)
                    Afer += AreaFer * (Omog - 1)
                    Szfer += AreaFer * (Omog - 1) * Yb
                    Jzfer += AreaFer * (Omog - 1) * Yb ^ 2
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Converts so2 point punpro into an element index and a local abscissa measured from that
    ''' element's first node. It treats element i as the span from node i to node i+1.
    ''' </summary>
    Public Sub FemDatidaProgre(ByVal punpro As Integer, ByRef femast As Integer, ByRef fempro As Double, ByRef ritorno As Integer)
        Dim i, pn As Integer
        Dim progre As Double
        ritorno = 1

        progre = g_db.so2_progre(punpro)
        pn = FemPuntanodo_(progre)
        femast = 0
        If pn > 0 Then
            ' A point that falls on a node goes to the only element available at the two ends. At
            ' an inner node, prodov 0 picks the element to the left and any other value the
            ' element to the right.
            If pn = 1 Then
                femast = pn
            ElseIf pn = f2d.fem_nnod Then
                femast = pn - 1
            ElseIf g_db.so2_prodov(punpro) = 0 Then
                femast = pn - 1
            Else
                femast = pn
            End If
        Else
            ' Otherwise the search takes the gap that strictly contains the progressive.
            For i = 1 To FemNodTra
                If progre > f2d.fem_nod(i, 0) And progre < f2d.fem_nod(i + 1, 0) Then
                    femast = i : Exit For
                End If
            Next
        End If
        ' femast stays 0 when no node or gap matches, which ends with an error message and ritorno
        ' 0.
        If femast = 0 Then
            ritorno = 0
            MsgBox("Errore in FemDatidaProgre.", MsgBoxStyle.Exclamation, TITOLOPROG)
            Exit Sub
        End If
        fempro = progre - f2d.fem_nod(f2d.fem_ast(femast, 0), 0)
    End Sub
End Module
