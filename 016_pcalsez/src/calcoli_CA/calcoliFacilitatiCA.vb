' Builds a single-contour reinforced-concrete section inside a PfdEc2 object, loads material laws
' for ultimate or allowable-stress checks, and computes bending and shear resistances from that
' data. Bending goes through the CA3_ wrappers: they build or reuse the geometry, reset the fixed
' data, insert two materials (slot 0 for contours, slot 1 for bars), then call
' CA4_pdRettaMomRottSezioneQualunque_, which bisects a strain plane in CA4_pfRettaIterazRottura
' until the axial reaction matches the requested force. CA3_pfdSolUlt instead scales one applied
' action until the strain ratio reported by the object reaches 1. The shear routines derive
' effective depth, tensile steel, web width and mean compression from the section, then apply
' closed formulas after unit conversion. The module-level ca1_ fields are shared state:
' CA2_InserisciInfoAggiuntiveCLS must fill the extents before CA2_InserisciInfoAggiuntiveFerri
' classifies bars against them.
Imports p_calsez.materialiCA08_funzioniedati
Imports p_calsez.pfd_classePrincipale
Imports p_calsez.VarBan.VarieBanali
Imports p_calsez.matrBan.MatrBanali

Namespace calcoli_CA


Public Module calcoliFacilitatiCA

''' <summary>
''' Below this size a value counts as zero: areas, strains, bar areas, height differences and the
''' shear inputs are tested against it.
''' </summary>
Private Const NULLOLOC_generico = 0.000001
''' <summary>
''' Zero threshold for geometric checks: closing vertex, positive area, horizontal or vertical
''' edges, and tolerances derived from section size.
''' </summary>
Private Const NULLOLOC_geometria = 0.000001
''' <summary>
''' Title shown on the message boxes raised by tolerance and material checks.
''' </summary>
Private Const TITOLOLOC As String = "NTC08-CA"

    'PERMETTE DI INIZIANDO SEMPLICEMENTE DALLE DIMENSIONI DELLA SEZIONE RETTANGOLARE E DAI COPRIFERRI SUPERIORE E INFERIORE
    'DI CALCOLARE IL PF. GUARDA RIGO PER RIGO PER SAPERE I VINCOLI


    'PERMETTE SOPRATTUTTO DI IMPOSTARE COERENTEMENTE TUTTI I MATERIALI, SOLO A PARTIRE DA ACCCIAIO E CALCESTRUZZO E FC X RIDUZIONE

    Private Const CA1_MAXCICLI_SUL = 100    'CA1 SEMPLICISTICO SLU
    ''' <summary>
    ''' Relative error factor passed to CA7_tolleranzaSecca_ for the bisection step in
    ''' CA3_pfdSolUlt.
    ''' </summary>
    Private Const CA1_MaxErrNor_SUL = 0.00001
    ''' <summary>
    ''' Ten times the previous factor; CA3_pfdSolUlt switches to it on iteration 99, giving a
    ''' coarser step so the final bracket can still close.
    ''' </summary>
    Private Const CA1_MaxErrNo1_SUL = 0.0001
    ''' <summary>
    ''' A strain ratio up to 1.002 counts as close enough to 1 for CA3_pfdSolUlt to try stopping on
    ''' the bracket width.
    ''' </summary>
    Private Const CA1_precRapEps_SUL = 0.002    'gli eps max sono maggiori di 1.002*ycls

    ''' <summary>
    ''' Default homogenisation ratio between steel and concrete moduli for
    ''' CA21_inserisciMatGenerici_TA.
    ''' </summary>
    Public Const CA1_COMOG As Double = 15
    ''' <summary>
    ''' Default steel modulus; the steel yield strain is fyd divided by this value, e.g. 3913 /
    ''' 2100000 ≈ 0.00186.
    ''' </summary>
    Public Const CA1_EACCIAIO = 2.1 * 10 ^ 6
    ''' <summary>
    ''' Default modulus beyond the last point of the steel law, passed to utl_ParametriMateriale.
    ''' </summary>
    Public Const CA1_EACCDOPOROTTURA As Double = 10000
    ''' <summary>
    ''' Default concrete modulus for the allowable-stress materials.
    ''' </summary>
    Public Const CA1_ECLS As Double = 300000
    ''' <summary>
    ''' Default modulus beyond the last point of the concrete law.
    ''' </summary>
    Public Const CA1_ECLSDOPOROTTURA As Double = 1000
    ''' <summary>
    ''' One flag per bar, filled by CA2_InserisciInfoAggiuntiveFerri and read by
    ''' CA7_posizioneferrisez_; a bar equidistant from both faces gets 1.
    ''' </summary>
    Private ca1_posfe_sez() As Integer  'SE ZERO IL FERRO E' SUPERIORE, UNO PER INFERIORE
    ''' <summary>
    ''' Index of the bar with the largest y; with zero bars it stays 0.
    ''' </summary>
    Private ca1_punfersup As Integer      'PUNTATORE AL FERRO PIU' IN ALTO
    ''' <summary>
    ''' Index of the bar with the smallest y; CA4_pdRettaMomRottSezioneQualunque_ uses it as the
    ''' steel reference height for segno = 1.
    ''' </summary>
    Private ca1_punferinf As Integer     'PUNTATORE AL FERRO PIU' IN BASSO
    ''' <summary>
    ''' Section extents written by CA2_InserisciInfoAggiuntiveCLS; the y pair supplies the concrete
    ''' reference heights and the side test for bars.
    ''' </summary>
    Private ca1_ysezmax As Double
    Private ca1_ysezmin As Double
    Private ca1_zsezmax As Double
    Private ca1_zsezmin As Double
    ''' <summary>
    ''' Area, inertias and centroid of the whole section, written together by
    ''' CA2_InserisciInfoAggiuntiveCLS in one call to Utl_CarattInerzialiSezioneIntera.
    ''' </summary>
    Private ca1_ArCls As Double
    Private ca1_IzCls As Double
    Private ca1_IyCls As Double
    Private ca1_IzyCls As Double
    Private ca1_zBarCls As Double
    Private ca1_yBarCls As Double

''' <summary>
''' Allowed mismatch between requested and computed axial force in CA4_pfRettaIterazRottura, and
''' default relative tolerance in CA2_impostaTolleranze.
''' </summary>
Private Const CA1_TOLLNORM = 0.1
''' <summary>
''' Bisection cycles CA4_pfRettaIterazRottura runs before it reports no convergence.
''' </summary>
Private Const CA1_MAXCICLI = 100


    ''' <summary>
    ''' Replaces the section geometry with one rectangle centred on z = 0 and resting on y = 0, so
    ''' bar heights measured from the bottom face need no offset.
    ''' </summary>
    Public Sub CA2_inserSezRett(ByVal pfd As PfdEc2, _
                                ByVal base As Double, _
                                ByVal altezza As Double, _
                                Optional ByRef ritorno As Integer = 1)

        ' Vertices go top-left, top-right, bottom-right, bottom-left; with base 30 and height 50
        ' that is (-15,50), (15,50), (15,0), (-15,0), and the area sum in CA2_ControllaSezione
        ' gives +1500 for this order.
        pfd.nrocon_ec2 = 1
        pfd.nrover_ec2(0) = 4
        pfd.zsez_ec2(0, 0) = -base / 2
        pfd.ysez_ec2(0, 0) = altezza
        pfd.zsez_ec2(0, 1) = base / 2
        pfd.ysez_ec2(0, 1) = altezza
        pfd.zsez_ec2(0, 2) = base / 2
        pfd.ysez_ec2(0, 2) = 0
        pfd.zsez_ec2(0, 3) = -base / 2
        pfd.ysez_ec2(0, 3) = 0
        ' Index 4 repeats vertex 0 so edge loops reading pn+1 close the polygon;
        ' CA2_inserDatiFissiSezione writes the same copy again.
        pfd.zsez_ec2(0, 4) = pfd.zsez_ec2(0, 0)
        pfd.ysez_ec2(0, 4) = pfd.ysez_ec2(0, 0)

        ' Resets the contour's material pointer and deformation terms; ritorno is then set to 1
        ' whatever happened, so this builder never reports failure.
        CA2_inserDatiFissiSezione(pfd)
        ritorno = 1
    End Sub


    'INIZIALIZZA DEI DATI DELLA SEZIONE CHE SONO FISSI. PER METTERE I DATI DI CARICO
    '   DI ESERCIZIO ALL'I-ESIMO STATO LIMITE E NORMALMENTE INIZIALIZZATO A ZERO.
    Public Sub CA2_inserDatiFissiSezione(ByVal pfd As PfdEc2)
        Dim pcon As Integer
        Dim pver As Integer
        Dim ind As Integer
        Dim pf As Integer
        Dim inizio As Integer
        Dim fine As Integer

        ' Runs over every contour: material pointer 0 (the concrete slot filled by the material
        ' routines), defima_ec2 entries 1 to 3 cleared, and the closing vertex rewritten from
        ' vertex 0.
        inizio = 0
        fine = pfd.nrocon_ec2 - 1
        For pcon = inizio To fine
            pfd.punmaa_ec2(pcon) = 0     '0 E' IL NUMERO DI DEFAULT DEL MATERIALE A TRAZIONE
            For ind = 1 To 3
                pfd.defima_ec2(pcon, ind) = 0
            Next
            ' The closing copy sits at index nrover_ec2, one past the last real vertex;
            ' CA2_ControllaSezione rejects the section if the two differ.
            pfd.zsez_ec2(pcon, pfd.nrover_ec2(pcon)) = pfd.zsez_ec2(pcon, 0)
            pfd.ysez_ec2(pcon, pfd.nrover_ec2(pcon)) = pfd.ysez_ec2(pcon, 0)
        Next
    End Sub

    'INSERISCE UN VERTICE NEL CONTORNO DELLA SEZIONE
    'SE ESISTE PUNCON PONE IL PUNTATORE AL CONTORNO A PUNCON
    'SE PUNCON=NROCON AUMENTA NROCON E POI INSERISCE IL VERTICE.
    Public Sub CA2_InserisciVertice(ByVal pfd As PfdEc2, _
                                        ByVal zv As Double, _
                                        ByVal yv As Double, _
                                        Optional ByVal puncon As Integer = 0, _
                                        Optional ByRef ritorno As Integer = 1)
        Dim strout As String

        ' A contour index one past the last opens a new contour with zero vertices; anything
        ' larger is refused with a message and ritorno = 0.
        If puncon > pfd.nrocon_ec2 - 1 Then
            If puncon = pfd.nrocon_ec2 Then
                ' The bound passed is the upper index of nrover_ec2, so the contour count cannot
                ' outgrow that array; a 0 return stops before anything is written.
                ritorno = incrIndice_(pfd.nrocon_ec2, UBound(pfd.nrover_ec2), "numero contorni", 1, 0)
                If ritorno = 0 Then
                    Exit Sub
                End If
                ' A fresh contour starts empty so the vertex-count step below places its first
                ' vertex at index 0.
                pfd.nrover_ec2(puncon) = 0
            Else
                ritorno = 0
                MsgBox("CA2_InserisciVertice: contorno non accettabile.")
                Exit Sub
            End If
        End If
        ' The vertex count is checked against the second dimension of zsez_ec2; on success the new
        ' vertex goes at nrover_ec2(puncon) - 1 as read after the call.
        ritorno = incrIndice_(pfd.nrover_ec2(puncon), UBound(pfd.zsez_ec2, 2), "numero vertici", 1, 0)
        If ritorno = 0 Then
            Exit Sub
        End If
        ' The closing copy at index nrover is not written here; CA2_inserDatiFissiSezione must run
        ' after the last vertex.
        pfd.zsez_ec2(puncon, pfd.nrover_ec2(puncon) - 1) = zv
        pfd.ysez_ec2(puncon, pfd.nrover_ec2(puncon) - 1) = yv
    End Sub

    ''' <summary>
    ''' Appends one bar after the bar counter passes the zfer_ec2 bound check; the default material
    ''' slot 1 is the steel slot the material routines fill, and the initial deformation is zeroed.
    ''' </summary>
    Public Sub CA2_InseriscsiFerro(ByVal pfd As PfdEc2, _
                                  ByVal zf As Double, _
                                  ByVal yf As Double, _
                                  ByVal af As Double, _
                                  Optional ByVal punmat As Integer = 1, _
                                  Optional ByVal puncon As Integer = 0, _
                                  Optional ByRef ritorno As Integer = 1)

        ' A 0 return means the bar arrays are full and nothing is stored.
        ritorno = incrIndice_(pfd.nrofer_ec2, UBound(pfd.zfer_ec2), "numero ferri", 1, 0)
        If ritorno = 0 Then
            Exit Sub
        End If
        pfd.zfer_ec2(pfd.nrofer_ec2 - 1) = zf
        pfd.yfer_ec2(pfd.nrofer_ec2 - 1) = yf
        pfd.afer_ec2(pfd.nrofer_ec2 - 1) = af
        pfd.punmaf_ec2(pfd.nrofer_ec2 - 1) = punmat
        pfd.puncof_ec2(pfd.nrofer_ec2 - 1) = puncon
        pfd.defimf_ec2(pfd.nrofer_ec2 - 1) = 0
    End Sub

    ''' <summary>
    ''' Rebuilds the whole bar list with at most two bars at z = 0, top first, then bottom; any bars
    ''' already present are dropped because the count is reset. Example: Yinf 4, Afinf 6, Ysup 46,
    ''' Afsup 0 gives one bar at y = 4 in slot 0.
    ''' </summary>
    Public Sub CA2_InserisciDueFerriSecchi(ByVal pfd As PfdEc2, _
                                            ByVal Yinf As Double, _
                                            ByVal Afinf As Double, _
                                            ByVal Ysup As Double, _
                                            ByVal Afsup As Double)

        ' With no top area the count starts at 0, so the bottom bar, if any, lands in slot 0.
        If Afsup < NULLOLOC_generico Then
            pfd.nrofer_ec2 = 0
        Else
            pfd.nrofer_ec2 = 1
            pfd.zfer_ec2(0) = 0
            pfd.yfer_ec2(0) = Ysup
            pfd.afer_ec2(0) = Afsup
            pfd.punmaf_ec2(0) = 1
            pfd.puncof_ec2(0) = 0
            pfd.defimf_ec2(0) = 0
        End If

        ' If both areas are at or below the tolerance the count stays 0, and the CA3_ rectangular
        ' wrappers treat that as failure.
        If Afinf > NULLOLOC_generico Then
            pfd.nrofer_ec2 = pfd.nrofer_ec2 + 1
            pfd.zfer_ec2(pfd.nrofer_ec2 - 1) = 0
            pfd.yfer_ec2(pfd.nrofer_ec2 - 1) = Yinf
            pfd.afer_ec2(pfd.nrofer_ec2 - 1) = Afinf
            pfd.punmaf_ec2(pfd.nrofer_ec2 - 1) = 1
            pfd.puncof_ec2(pfd.nrofer_ec2 - 1) = 0
            pfd.defimf_ec2(pfd.nrofer_ec2 - 1) = 0
        End If
    End Sub

    'CONTROLLA CHE IL CONTORNO DELLA SEZIONE SIA COERENTE CON VALUTAZIONE DI CLS ARMATO:
    '   NELLA VERSIONE MONOCONTORNO.
    Public Sub CA2_ControllaSezione(ByVal pfd As PfdEc2, _
                                    Optional ByRef ritorno As Integer = 0)
        Dim pcon As Integer
        Dim pn As Integer
        Dim aa As Double
        Dim ymax As Double
        Dim ymin1 As Double
        Dim ymin2 As Double
        Dim zmax As Double
        Dim zmin As Double

        ' ritorno starts at 1 and any failed check sets it to 0 with a message; later checks still
        ' run, so several messages can appear.
        aa = 0
        ritorno = 1
        ' Only one contour, with nrofor_ec2 and npnt_ec2 both zero, is accepted;
        ' CA2_pfRettadatifissi sets npnt_ec2 to 0.
        If pfd.nrocon_ec2 <> 1 Or _
            pfd.nrofor_ec2 <> 0 Or _
            pfd.npnt_ec2 <> 0 Then
            ritorno = 0
            MsgBox("CA2_ControllaSezione: sezione non adatta.")
        Else
            ' The closing vertex must match vertex 0 within the geometric tolerance in both
            ' coordinates.
            If Math.Abs(pfd.zsez_ec2(0, pfd.nrover_ec2(0)) - pfd.zsez_ec2(0, 0)) _
                > NULLOLOC_geometria Or _
                 Math.Abs(pfd.ysez_ec2(0, pfd.nrover_ec2(0)) - pfd.ysez_ec2(0, 0)) _
                > NULLOLOC_geometria Then
                ritorno = 0
                MsgBox("CA2_ControllaSezione: vertice dopo ultimo non corretto.")
            End If
            ' Extents start from vertex 0 and the loop also visits vertex 0, so the result covers
            ' every real vertex.
            ymax = pfd.ysez_ec2(0, 0)
            ymin1 = pfd.ysez_ec2(0, 0)
            zmin = pfd.zsez_ec2(0, 0)
            zmax = pfd.zsez_ec2(0, 0)
            For pn = 0 To pfd.nrover_ec2(0) - 1
                ' Trapezoid sum over edges; its sign follows the vertex order, and the order
                ' written by CA2_inserSezRett gives +base·height.
                aa = aa + (pfd.zsez_ec2(0, pn + 1) - pfd.zsez_ec2(0, pn)) * _
                    (pfd.ysez_ec2(0, pn + 1) + pfd.ysez_ec2(0, pn)) / 2
                ymax = Math.Max(ymax, pfd.ysez_ec2(0, pn))
                ymin1 = Math.Min(ymin1, pfd.ysez_ec2(0, pn))
                zmin = Math.Min(zmin, pfd.zsez_ec2(0, pn))
                zmax = Math.Max(zmax, pfd.zsez_ec2(0, pn))
            Next
            ' A zero or negative sum fails, so a contour traced in the opposite direction is
            ' rejected as well as a degenerate one.
            If aa < NULLOLOC_geometria Then
                ritorno = 0
                MsgBox("CA2_ControllaSezione: area minore o uguale a 0.")
            ElseIf ymin1 > ymax - ymin1 Or _
                ymax < -(ymax - ymin1) Or _
                zmin > zmax - zmin Or _
                    zmax < -(zmax - zmin) Then
                ritorno = 0
                MsgBox("CA2_ControllaSezione: sezione molto distante dall'orgine degli assi.")
            Else
            End If
        End If
    End Sub

    'INSERISCE I MATERIALI NELLE STRUTTURE DATI DELLA SEZIONE.
    '   LA SEZIONE DEVE AVER GIA' ESEGUITO CA2_inserDatiFissiSezione.
    Public Sub CA2_inserisciMaterialiSLU(ByVal pfd As PfdEc2, _
                                            ByVal pmat As materiali08_dati, _
                                            Optional ByRef ritorno As Integer = 1)

        ' Two materials: slot 0 concrete, used by contours through punmaa_ec2 = 0, and slot 1
        ' steel, used by bars added with the default material pointer. The steel law is skipped if
        ' the concrete law fails.
        pfd.nromat_ec2 = 2
        ' The concrete law takes epsC2, epsCu, fcd and the post-limit modulus from pmat.
        CA21_impostaMatClsGenerico_Slu(pfd, 0, pmat.m82_ec2_, pmat.m82_ecu_, pmat.m82_fcd_, pmat.m81_EoltreLimiteCLS, "cls_slu", ritorno)
        If ritorno = 0 Then
            Exit Sub
        End If
        ' The steel law takes the ultimate strain, fyd, ftd, the modulus m82_esacc_ and the
        ' post-limit modulus from pmat; it fails if ftd is below fyd.
        CA21_impostaMatAccGenerico_Slu(pfd, 1, pmat.m82_eudacc_, pmat.m82_fyd_, pmat.m82_ftd_, pmat.m82_esacc_, pmat.m81_EoltreLimiteACC, "ferri_slu", ritorno)
        If ritorno = 0 Then
            Exit Sub
        End If
    End Sub

    'INSERISCE I MATERIALI NELLE STRUTTURE DATI DELLA SEZIONE.
    '   LA SEZIONE DEVE AVER GIA' ESEGUITO CA2_inserDatiFissiSezione.
    Public Sub CA2_inserisciMaterialiTA(ByVal pfd As PfdEc2, _
                                    ByVal pmat As materiali08_dati, _
                                    Optional ByRef ritorno As Integer = 1, _
                                    Optional ByRef epsammcls As Double = 1, _
                                    Optional ByRef epsammacc As Double = 1)

        ' epsammcls and epsammacc come back as the allowable stresses divided by m82_ecm_ and by
        ' m82_ecm_·m82_omog_; CA3_pfRettaMomRotSezRettTA_ uses them as the strain limits.
        CA21_inserisciMatGenerici_TA(pfd, pmat.m82_SammClsTA_, pmat.m82_SammAccTA_, pmat.m82_ecm_, pmat.m82_omog_, ritorno, epsammcls, epsammacc)

    End Sub

    '   INCREMENTANDO TOL, SI AUMENTA IN MANIERA LINEARE IL NUMERO DI PUNTI NEL GRAFICO.
    Public Sub CA2_impostaTolleranze(ByVal pfd As PfdEc2, _
                                        Optional ByVal tollNorm As Double = CA1_TOLLNORM, _
                                        Optional ByRef ritorno As Integer = 1)

        ' tolsol_ec2(3) keeps the relative value, and slots 1 and 2 scale it by the section's
        ' height and width; with 0.1 and a 30 × 50 section they become 5 and 3.
        ritorno = 1
        pfd.tolsol_ec2(3) = tollNorm
        pfd.tolsol_ec2(1) = pfd.tolsol_ec2(3) * pfd.utl_altezzaSezione_ 'TOLL CURVATURA
        pfd.tolsol_ec2(2) = pfd.tolsol_ec2(3) * pfd.utl_larghezzaSezione_ 'TOLL CURVATURA
        ' Either scaled value below the geometric tolerance fails, e.g. a zero or negative
        ' tollNorm or a section of zero height or width.
        If pfd.tolsol_ec2(1) < NULLOLOC_geometria Or _
            pfd.tolsol_ec2(2) < NULLOLOC_geometria Then
            ritorno = 0
            MsgBox("CA2_impostaTolleranze: tolleranze non accettabili.", MsgBoxStyle.Exclamation, TITOLOLOC)
        End If
    End Sub

    ''' <summary>
    ''' Only forwards the two moments and the axial force to Utl_InserSolage; solage_ec2 slots 1, 2
    ''' and 3 are the ones the solrot logic and the shear routines read.
    ''' </summary>
    Public Sub CA2_impostaSollecAgenti(ByVal pfd As PfdEc2, _
                                        ByVal momZ As Double, _
                                        ByVal momY As Double, _
                                        ByVal norm As Double)
        pfd.Utl_InserSolage(momZ, momY, norm)
    End Sub


    'IPOTIZZA UNA SEZIONE RETTANGOLARE
    Public Function CA3_pfRettaMomRotSezRettSLU_(ByVal pfd As PfdEc2, _
                                                    ByVal pmat As materiali08_dati, _
                                                    ByVal segno As Integer, _
                                                    ByVal base As Double, _
                                                    ByVal altezza As Double, _
                                                    ByVal CoprifInf As Double, _
                                                    ByVal Afinf As Double, _
                                                    ByVal CoprifSup As Double, _
                                                    ByVal Afsup As Double, _
                                                    ByRef ritorno As Integer, _
                                                    Optional ByVal norm As Double = 0, _
                                                    Optional ByVal limiteElastico As Integer = 0) As Double
        Dim L As Double


        ' Steps must run in this order: geometry, bars, fixed data, materials, then the iteration;
        ' CA2_inserDatiFissiSezione is reached through CA2_inserSezRett.
        CA2_inserSezRett(pfd, base, altezza, ritorno)
        If ritorno = 0 Then
            GoTo erore
        End If
        ' The top bar height is altezza − CoprifSup because the rectangle's bottom is at y = 0;
        ' with altezza 50 and CoprifSup 4 it sits at 46.
        CA2_InserisciDueFerriSecchi(pfd, CoprifInf, Afinf, _
                                        (altezza - CoprifSup), Afsup)
        ' With no bars the jump to erore returns 0 and sets ritorno to 0.
        If pfd.nrofer_ec2 = 0 Then
            GoTo erore
        End If
        ' Sets npnt_ec2 to 0, tipoflex_ec2 to 1 and clears the error fields before the
        ' calculation.
        CA2_pfRettadatifissi(pfd)
        CA2_inserisciMaterialiSLU(pfd, pmat, ritorno)
        If ritorno = 0 Then
            GoTo erore
        End If
        ' limiteElastico selects which entry of pmat's strain-limit arrays bounds concrete and
        ' steel; segno 1 puts the concrete limit on the top face and the steel limit at the lowest
        ' bar.
        CA3_pfRettaMomRotSezRettSLU_ = CA4_pdRettaMomRottSezioneQualunque_(pfd, norm, pmat.m82_epsLimiteCls_(limiteElastico), pmat.m82_epsLimiteAcc_(limiteElastico), segno, ritorno)
        If ritorno = 0 Then
            GoTo erore
        End If

        Exit Function
' Any failed step lands here, so the caller gets 0 with ritorno 0 and no partial result.
erore:
        CA3_pfRettaMomRotSezRettSLU_ = 0
        ritorno = 0
    End Function

    Public Function CA3_pfRettaMomRotSezQualunqueSLU_(ByVal pfd As PfdEc2, _
                                                    ByVal pmat As materiali08_dati, _
                                                    ByVal segno As Integer, _
                                                    ByRef ritorno As Integer, _
                                                    Optional ByVal norm As Double = 0, _
                                                    Optional ByVal limiteElastico As Integer = 0) As Double
        Dim L As Double


        ' Works on whatever contour and bars pfd already holds; only the fixed data and the two
        ' SLU materials are reset.
        CA2_pfRettadatifissi(pfd)
        CA2_inserisciMaterialiSLU(pfd, pmat, ritorno)
        If ritorno = 0 Then
            GoTo erore
        End If
        ' Same strain limits and segno meaning as the rectangular version.
        CA3_pfRettaMomRotSezQualunqueSLU_ = CA4_pdRettaMomRottSezioneQualunque_(pfd, norm, pmat.m82_epsLimiteCls_(limiteElastico), pmat.m82_epsLimiteAcc_(limiteElastico), segno, ritorno)
        If ritorno = 0 Then
            GoTo erore
        End If

        Exit Function
erore:
        CA3_pfRettaMomRotSezQualunqueSLU_ = 0
        ritorno = 0

    End Function

    'CALCOLA IL CURVATURA LIMITE CORRISPONDENTE A UNA TALE TERNA DI SOLLECITAZIONI.
    Public Function CA3_pfRettaMomRotSezRettTA_(ByVal pfd As PfdEc2, _
                                                    ByVal pmat As materiali08_dati, _
                                                    ByVal segno As Integer, _
                                                    ByVal base As Double, _
                                                    ByVal altezza As Double, _
                                                    ByVal CoprifInf As Double, _
                                                    ByVal Afinf As Double, _
                                                    ByVal CoprifSup As Double, _
                                                    ByVal Afsup As Double, _
                                                    ByRef ritorno As Integer, _
                                                    Optional ByVal norm As Double = 0) As Double
        Dim L As Double, pu1 As Double, pu2 As Double


        ' Same construction as the SLU rectangle, but with linear allowable-stress materials.
        CA2_inserSezRett(pfd, base, altezza, ritorno)
        If ritorno = 0 Then
            GoTo erore
        End If
        CA2_InserisciDueFerriSecchi(pfd, CoprifInf, Afinf, _
                                        (altezza - CoprifSup), Afsup)
        If pfd.nrofer_ec2 = 0 Then
            GoTo erore
        End If
        CA2_pfRettadatifissi(pfd)
        ' pu2 receives the allowable concrete strain and pu1 the allowable steel strain, and they
        ' are passed on in that order as the two limits.
        CA2_inserisciMaterialiTA(pfd, pmat, ritorno, pu2, pu1)
        If ritorno = 0 Then
            GoTo erore
        End If
        ' Result and ritorno come straight from CA4_pdRettaMomRottSezioneQualunque_.
        CA3_pfRettaMomRotSezRettTA_ = CA4_pdRettaMomRottSezioneQualunque_(pfd, norm, pu2, pu1, segno, ritorno)

        Exit Function
erore:
        CA3_pfRettaMomRotSezRettTA_ = 0
        ritorno = 0

    End Function

    'CALCOLA IL CURVATURA LIMITE CORRISPONDENTE A UNA TALE TERNA DI SOLLECITAZIONI.
    Public Sub CA3_pfdSolUlt(ByVal pfd As PfdEc2, _
                            ByVal solrot As Integer, _
                        Optional ByRef ritorno As Integer = 1, _
                        Optional ByRef strout As String = "")
        Dim sa As Double, sb As Double
        Dim sm As Double
        Dim rappax As Double, prappax As Double
        Dim itera As Integer, iter As Integer, iprat As Integer, itot As Integer
        Dim sprat As Integer
        Dim passo As Double, incr As Double
        Dim a As Double, ade As Double

        ' solrot picks the action component and its sign: 1-2 for solage_ec2(1), 3-4 for (2), 5-6
        ' for (3), odd meaning negative and even positive. The search returns, through solage_ec2,
        ' the largest magnitude for which the ratio from utl_rapportiepsilon stays at or below 1.
        ' It runs in three phases: decade scan for an upper bound, ten-step linear scan, then
        ' bisection.
        ritorno = 1

        ' The action already applied may serve as a known-good lower bound a.
        a = ca7_solage_corrispondente_a_solrot_(pfd, solrot)

        'EVENTUALE RIDUZIONE SU TENSIONI COSTANTI
        If ((solrot = 1 Or solrot = 3 Or solrot = 5) And a < -NULLOLOC_generico) Or _
            ((solrot = 2 Or solrot = 4 Or solrot = 6) And a > NULLOLOC_generico) Then
            ' Only a value that already has the searched sign is kept; it is set, computed, and
            ' dropped back to 0 if the calculation errs or its ratio exceeds 1.
            a = Math.Abs(a)
            CA7_setto_solage(pfd, solrot, a)
            pfd.Ec2_calcolodeformazioni(1)
            pfd.utl_rapportiepsilon(0, -1, 0, -1)
            rappax = pfd.rapeps_ec2
            If (pfd.errore_ec2 <> 0 Or _
                        rappax > 1) Then
                a = 0
            End If
        Else
            a = 0
        End If
        ' Decade scan: sm takes 1, 10, 100, … and values not above a are skipped.
        iter = 0
        prappax = 0
        sm = 1
        sb = 1
        sprat = 1
        itera = 0
        Do
            ' sprat is 1 after a failure or at the start and 2 after a success; it is passed to
            ' Ec2_calcolodeformazioni as its mode argument.
            If sm > a Then
                CA7_setto_solage(pfd, solrot, sm)
                pfd.Ec2_calcolodeformazioni(sprat)
                ' Up to three failed calculations in a row are tolerated; sb keeps the first
                ' failing value, and a fourth failure ends the scan with that value as the upper
                ' bound.
                If pfd.errore_ec2 <> 0 Then     'FALLISCE
                    sprat = 1
                    If iter < 3 Then
                        If iter = 0 Then
                            sb = sm
                        End If
                        iter = iter + 1
                    Else
                        Exit Do
                    End If
                Else     'RIUSCITO
                    sprat = 2
                    iter = 0
                    pfd.utl_rapportiepsilon(0, -1, 0, -1)
                    prappax = pfd.rapeps_ec2
                    ' A successful calculation whose ratio exceeds 1 brackets the limit from
                    ' above.
                    If prappax > 1 Then
                        sb = sm
                        Exit Do
                    End If
                End If
            End If
            sm = sm * 10
            itera = itera + 1
        Loop Until itera > 99
        ' After 100 decades with no bracket the search gives up with the stot message.
        If itera > 99 Then
            GoTo stot
        End If

        ' Linear scan from a towards sb in tenths of the gap; failed calculations count as ratio
        ' 1.1. Example: a = 0, sb = 1000 tries 0, 100, 200, …; if 300 passes and 400 does not, a =
        ' 300 and sb = 400.
        sa = a
        itot = 0
        incr = (sb - a) / 10
        sprat = 1
        iter = 0
        Do
            CA7_setto_solage(pfd, solrot, sa)
            pfd.Ec2_calcolodeformazioni(sprat)
            If pfd.errore_ec2 <> 0 Then     'FALLISCE
                sprat = 1
                rappax = 1.1
            Else     'RIUSCITO
                sprat = 2
                pfd.utl_rapportiepsilon(0, -1, 0, -1)
                rappax = pfd.rapeps_ec2
            End If
            If rappax < 1 Then
                a = sa
                ade = rappax
                itot = 1
            Else
                sb = sa
                prappax = rappax
                Exit Do
            End If
            sa = sa + incr
            iter = iter + 1
        Loop Until iter > 9

        ' itot stays 0 only if the very first value, a itself, fails, which means no admissible
        ' value was found.
        If itot = 0 Then
            GoTo stot2
        End If

        ' The bisection stops once the bracket is no wider than passo; see CA7_tolleranzaSecca_
        ' for how passo is sized.
        passo = CA7_tolleranzaSecca_(pfd, solrot, CA1_MaxErrNor_SUL)
        itot = 0
        sa = (sb + a) / 2
        sprat = 1
        iter = 0
        Do
            CA7_setto_solage(pfd, solrot, sa)
            pfd.Ec2_calcolodeformazioni(sprat)
            If pfd.errore_ec2 <> 0 Then     'FALLISCE
                sprat = 1
                rappax = 1.1
            Else
                ' On every tenth successful calculation the mode goes back to 1.
                If itot = 10 Then
                    sprat = 1
                    itot = 0
                Else
                    sprat = 2
                End If
                itot = itot + 1
                pfd.utl_rapportiepsilon(0, -1, 0, -1)
                rappax = pfd.rapeps_ec2
            End If

            ' Failed calculations were given ratio 1.1, so they always shrink the bracket from
            ' above.
            If rappax > 1 Then      'ANCORA TROPPO ALTO
                sb = sa
                prappax = rappax
            Else
                a = sa
                ade = rappax
            End If

            'SE SIAMO MOLTO VICINI A RAPPAX
            If pfd.rapeps_ec2 <= 1 + CA1_precRapEps_SUL Then    'VICINI
                ' On the last allowed iteration the coarser error factor widens passo so the width
                ' test has a better chance to pass.
                If iter = 99 Then
                    passo = CA7_tolleranzaSecca_(pfd, solrot, CA1_MaxErrNo1_SUL)
                End If
                ' On exit a value still above the limit is replaced by the admissible bound a,
                ' then rounded down to a multiple of passo and computed once more in mode 2 so pfd
                ' holds its state. Example: sa 1237.4 and passo 25 give 1225.
                If Math.Abs(sb - a) <= passo Then
                    If rappax > 1 Then
                        sa = a
                    End If
                    sa = Int(sa / passo) * passo
                    CA7_setto_solage(pfd, solrot, sa)
                    pfd.Ec2_calcolodeformazioni(2)
                    Exit Sub
                End If
            End If
            ' When the ratios on both sides of the bracket agree to within 1e-6, further halving
            ' makes no progress and the loop stops with an error.
            If Math.Abs(prappax - ade) < NULLOLOC_generico Then     'PER PROBLEMI DI PRECISIONE
                Exit Do
            End If
            sa = (a + sb) / 2
            iter = iter + 1
        Loop Until iter > 99

        ' Reached after 100 bisection steps or a stalled bracket; ritorno 0 and the message go
        ' back through strout.
        strout = "Sollecitazione massima non calcolabile (3)."
        ritorno = 0
        Exit Sub

stot:
        strout = "Ricerca valore limite: sollecitazione massima non calcolabile."
        ritorno = 0
        Exit Sub
stot2:
        strout = "Ricerca valore limite: soluzione inesistente per la terna data."
        ritorno = 0
        Exit Sub
    End Sub

    ''' <summary>
    ''' Called only by CA3_pfdSolUlt, and its result feeds the Int(sa / passo) rounding there.
    ''' </summary>
    Private Function CA7_tolleranzaSecca_(ByVal pfd As PfdEc2, _
                                            ByVal solrot As Integer, _
                                            ByVal MaxErrNor As Double) As Double
        ' Step for CA3_pfdSolUlt. It is |Utl_SigmaMateriale_(minmat(0),0)*arcls| times
        ' MaxErrNor, times a sixth of the section height for solrot 1-2, a sixth of the
        ' width for 3-4, or 1 otherwise. The result is rounded up to a multiple of 5. Example: a
        ' product of 225000 gives 2.25; with height 60 that is 22.5, which rounds to 25. Any m
        ' above 5e-6 gives at least 5.
        Dim m As Double, a As Double

        ' minmat_ec2(0) is the lowest strain stored for slot 0, which
        ' CA21_impostaMatClsGenerico_Slu sets to −epsCu.
        m = pfd.Utl_SigmaMateriale_(pfd.minmat_ec2(0), 0) * _
            pfd.arcls_ec2
        m = Math.Abs(m * MaxErrNor)

        ' The lever length goes with the action: height for solrot 1-2, width for 3-4, none for
        ' the axial force.
        If solrot = 1 Or solrot = 2 Then
            a = pfd.utl_altezzaSezione_ / 6
        ElseIf solrot = 3 Or solrot = 4 Then
            a = pfd.utl_larghezzaSezione_ / 6
        Else
            a = 1
        End If
        m = m * a
        ' An exact multiple stays unchanged: m = 10 gives Int(2.999999) · 5 = 10.
        m = Int(m / 5 + 0.999999) * 5
        CA7_tolleranzaSecca_ = m

    End Function

    ''' <summary>
    ''' Takes fyd and fcd from pmat and leaves the rest to CA4_taglio_VRd_conStaffe_.
    ''' </summary>
    Public Function CA3_taglio_VRd_conStaffe_(ByVal pfd As PfdEc2, _
                                              ByVal pmat As materiali08_dati, _
                                              ByVal Asw As Double, _
                                              ByVal passo As Double, _
                                              ByRef ritorno As Integer, _
                                        Optional ByVal asseY As Integer = 1, _
                                        Optional ByVal coprAsse As Double = -1, _
                                        Optional ByVal bw As Double = -1, _
                                        Optional ByVal ComeAsl As Integer = 1, _
                                        Optional ByVal tetaVar As Integer = 1, _
                                        Optional ByRef cTeta As Double = 1, _
                                        Optional ByVal cTetMax As Double = 2.5, _
                                        Optional ByRef VRcd As Double = 0, _
                                        Optional ByRef VRsd As Double = 0, _
                                        Optional ByVal pilCircolare As Integer = 0) As Double
        ' cTeta, VRcd and VRsd are ByRef outputs of the inner calculation, passed through
        ' unchanged.
        CA3_taglio_VRd_conStaffe_ = CA4_taglio_VRd_conStaffe_(pfd, _
                                                              pmat.m82_fyd_, _
                                                              pmat.m82_fcd_, _
                                                              Asw, _
                                                              passo, _
                                                              ritorno, _
                                                              asseY, _
                                                              coprAsse, _
                                                              bw, _
                                                              ComeAsl, _
                                                              tetaVar, _
                                                              cTeta, _
                                                              cTetMax, _
                                                              VRcd, _
                                                              VRsd, pilCircolare)
    End Function

    ''' <summary>
    ''' Collects effective depth, web width, mean compression and tensile steel for the chosen axis,
    ''' then evaluates the stirrup formula; any failure zeroes the result and both outputs.
    ''' </summary>
    Public Function CA4_taglio_VRd_conStaffe_(ByVal pfd As PfdEc2, _
                                              ByVal fyd As Double, _
                                              ByVal fcd As Double, _
                                              ByVal Asw As Double, _
                                              ByVal passo As Double, _
                                              ByRef ritorno As Integer, _
                                        Optional ByVal asseY As Integer = 1, _
                                        Optional ByVal coprAsse As Double = -1, _
                                        Optional ByVal bw As Double = -1, _
                                        Optional ByVal ComeAsl As Integer = 1, _
                                        Optional ByVal tetaVar As Integer = 1, _
                                        Optional ByRef cTeta As Double = 1, _
                                        Optional ByVal cTetMax As Double = 2.5, _
                                        Optional ByRef VRcd As Double = 0, _
                                        Optional ByRef VRsd As Double = 0, _
                                        Optional ByVal pilCircolare As Integer = 0) As Double
        Dim scp As Double
        Dim Asl As Double
        Dim hutl As Double

        ' asseY = 1 uses depth along y and width across z; any other value uses the z-direction
        ' mirror.
        If asseY = 1 Then
            ca7_taglioDatiGenericiY(pfd, coprAsse, hutl, bw, ComeAsl, Asl, fcd, scp, ritorno)
            If ritorno = 0 Then
                GoTo erore
            End If
        Else
            ca7_taglioDatiGenericiZ(pfd, coprAsse, hutl, bw, ComeAsl, Asl, fcd, scp, ritorno)
            If ritorno = 0 Then
                GoTo erore
            End If
        End If

        'INTRODOTTO PER CTA2018, LA RESISTENZA A TAGLIO DI PILASTRI CIRCOLARI A4
        If pilCircolare = 1 Then
            ' Replaces depth and width for a circular pillar; with bw 40 and hutl 36: 0.45·40 +
            ' 0.64·(36 − 20) = 28.24 and bw 36. The width is changed after hutl has used the
            ' original bw.
            hutl = 0.45 * bw + 0.64 * (hutl - bw / 2)
            bw = 0.9 * bw
        End If

        ' Lengths and stresses are still in cm and kg/cm² here; the inner routine converts them.
        CA4_taglio_VRd_conStaffe_ = CA4_taglio_VRdCSsecco_(fyd, _
                                                    fcd, _
                                                    hutl, _
                                                    bw, _
                                                    scp, _
                                                    Asw, _
                                                    passo, _
                                                    tetaVar, _
                                                    cTeta, _
                                                    cTetMax, _
                                                    VRcd, _
                                                    VRsd, _
                                                    ritorno)
        If ritorno = 0 Then
            GoTo erore
        End If

        Exit Function
' Outputs are cleared so a caller never reads stale values from an earlier successful call.
erore:
        ritorno = 0
        VRcd = 0
        VRsd = 0
        CA4_taglio_VRd_conStaffe_ = 0

    End Function

    ''' <summary>
    ''' Scans cotθ from 1 up to cTetMax in steps of 0.05 (only 1 if tetaVar ≠ 1). At each step it
    ''' takes the smaller of the concrete strut and stirrup resistances and keeps the step where
    ''' that minimum peaks. The winning cotθ goes back in cTeta, with both components in VRcd and
    ''' VRsd.
    ''' </summary>
    Public Function CA4_taglio_VRdCSsecco_(ByVal fyd As Double, _
                                            ByVal fcd As Double, _
                                            ByVal hutl As Double, _
                                            ByVal bw As Double, _
                                            ByVal scp As Double, _
                                            ByVal Asw As Double, _
                                            ByVal passo As Double, _
                                    Optional ByVal tetaVar As Integer = 1, _
                                    Optional ByRef cTeta As Double = 1, _
                                    Optional ByVal cTetMax As Double = 2.5, _
                                    Optional ByRef VRcd As Double = 0, _
                                    Optional ByRef VRsd As Double = 0, _
                                    Optional ByRef ritorno As Integer = 1) As Double
        Dim alfc As Double
        Dim VRd As Double
        Dim VRcdLoc As Double
        Dim VRsdLoc As Double
        Dim tetdeg As Double, tet As Double, VRdMax As Double, VRdMin As Double
        Dim etlim As Double, meg As Double

        ' Stirrup area or spacing near zero fails with ritorno 0 and zero outputs.
        ritorno = 1

        If Asw < NULLOLOC_generico Or passo < NULLOLOC_generico Then
            GoTo erore
        End If
        etlim = 1
        If tetaVar = 1 Then
            meg = cTetMax
        Else
            meg = 1
        End If

        'TRASFORMAZIONE DA KG/CMQ A N/MMQ
        fcd = fcd / 10
        ' fcd and scp are converted before ca7_taglioAlfac_ so the ratio scp/fcd is taken in
        ' matching units.
        scp = scp / 10

        'CALCOLO ALFAC
        alfc = ca7_taglioAlfac_(scp, fcd)
        'TRASFROMAZIONI VARIE
        hutl = hutl * 10     'DA CM A MM
        ' Stirrup area is multiplied by 100 (cm² to mm²) and spacing by 10 (cm to mm) inside the
        ' formula.
        bw = bw * 10         'DA CM A MM
        fyd = fyd / 10
        ' VRdMax starts at 0, so the first step with a positive minimum is always recorded.
        VRdMax = 0
        ' The +0.000001 in the loop test lets cTetMax itself be reached despite rounding in the
        ' repeated 0.05 additions.
        tetdeg = 0.05
        tet = etlim
        Do While tet < meg + 0.000001
            'CALCOLA IL VALORE MASSIMO DI RESISTENZA A TAGLIO
            VRd = 0.9 * hutl * bw * alfc * (0.5 * fcd)
            ' Strut resistance 0.9·d·bw·αc·0.5·fcd·(cotα + cotθ)/(1 + cot²θ) with α = 90°.
            ' Example, taking the cotan_(π/2) term as 0: d 460 mm, bw 300 mm, fcd 14.1, αc 1 gives
            ' about 43,780 kg at cotθ 1 and 30,190 kg at 2.5.
            VRcdLoc = VRd * (cotan_(Math.PI / 2, 1.0E-15, 1) + tet) / (1 + tet ^ 2) / 10        'DA N A KG
            VRdMin = VRcdLoc
            'CALCOLA IL VALORE DI RESISTENZA A TAGLIO DELLE STAFFE
            VRd = 0.9 * hutl * (Asw * 100) / (passo * 10) * fyd
            ' Stirrup resistance 0.9·d·Asw/s·fyd·(cotα + cotθ)·sinα. With Asw 1 cm², s 20 cm and
            ' fyd 391.3 it gives about 8,100 kg at cotθ 1 and 20,250 kg at 2.5; here the minimum
            ' rises over the whole range, so cotθ 2.5 wins.
            VRsdLoc = VRd * (cotan_(Math.PI / 2, 1.0E-15, 1) + tet) * Math.Sin(Math.PI / 2) / 10     'DA N A KG
            VRdMin = Math.Min(VRsdLoc, VRdMin)

            ' Only a strictly larger minimum replaces the stored one, so on ties the smallest cotθ
            ' is kept.
            If VRdMax < VRdMin Then
                VRcd = VRcdLoc
                VRsd = VRsdLoc
                cTeta = tet
                VRdMax = VRdMin
            End If
            tet = tet + tetdeg
        Loop

        ' The result is the best minimum in kg, the returned resistance.
        CA4_taglio_VRdCSsecco_ = VRdMax
        Exit Function
erore:
        VRcd = 0
        VRsd = 0
        ritorno = 0
        CA4_taglio_VRdCSsecco_ = 0

    End Function

    ''' <summary>
    ''' Passes fyd, fck(-1), fcd and γc from pmat; the circular-pillar option is fixed at 0 here.
    ''' </summary>
    Public Function CA3_taglio_VRd_senzaStaffe_(ByVal pfd As PfdEc2, _
                                               ByVal pmat As materiali08_dati, _
                                               ByRef ritorno As Integer, _
                                        Optional ByVal assecartesiano As Integer = 1, _
                                        Optional ByVal coprAsse As Double = -1, _
                                        Optional ByVal bw As Double = -1, _
                                        Optional ByVal ComeAsl As Integer = 1) As Double

        ' The axis flag, cover, width and ComeAsl choice keep the meaning they have in the stirrup
        ' version.
        CA3_taglio_VRd_senzaStaffe_ = CA4_taglio_VRd_senzaStaffe_(pfd, _
                                                           pmat.m82_fyd_, _
                                                           pmat.m82_fck_(-1), _
                                                           pmat.m82_fcd_, _
                                                           pmat.m82_gammac_, _
                                                           ritorno, _
                                                           assecartesiano, _
                                                           coprAsse, _
                                                           bw, _
                                                           ComeAsl, _
                                                           0)
    End Function

    ''' <summary>
    ''' Derives the geometric and stress inputs for the chosen axis, then evaluates the no-stirrup
    ''' formula; any failure returns 0 with ritorno 0.
    ''' </summary>
    Public Function CA4_taglio_VRd_senzaStaffe_(ByVal pfd As PfdEc2, _
                                                 ByVal fyd As Double, _
                                                 ByVal fck As Double, _
                                                 ByVal fcd As Double, _
                                                 ByVal gammaC As Double, _
                                               ByRef ritorno As Integer, _
                                        Optional ByVal assecartesiano As Integer = 1, _
                                        Optional ByVal coprAsse As Double = -1, _
                                        Optional ByVal bw As Double = -1, _
                                        Optional ByVal ComeAsl As Integer = 1, _
                                        Optional ByVal pilCircolare As Integer = 0) As Double
        Dim hutl As Double
        Dim scp As Double
        Dim Asl As Double

        ' assecartesiano = 1 uses the y direction, any other value the z direction.
        If assecartesiano = 1 Then
            ca7_taglioDatiGenericiY(pfd, coprAsse, hutl, bw, ComeAsl, Asl, fcd, scp, ritorno)
            If ritorno = 0 Then
                GoTo erore
            End If
        Else
            ca7_taglioDatiGenericiZ(pfd, coprAsse, hutl, bw, ComeAsl, Asl, fcd, scp, ritorno)
            If ritorno = 0 Then
                GoTo erore
            End If
        End If

        ' Asl is the longitudinal tensile steel picked by ca7_aslY_ or ca7_aslZ_, still in cm².
        CA4_taglio_VRd_senzaStaffe_ = CA4_taglio_VRdSSsecco_(fyd, _
                                                          fck, _
                                                          fcd, _
                                                          gammaC, _
                                                          hutl, _
                                                          bw, _
                                                          Asl, _
                                                          scp, _
                                                          ritorno)
        If ritorno = 0 Then
            GoTo erore
        End If

        Exit Function
erore:
        ritorno = 0
        CA4_taglio_VRd_senzaStaffe_ = 0

    End Function


    '----------------------------------------------------------------------------------------------
    Public Function CA4_taglio_VRdSSsecco_(ByVal fyd As Double, ByVal fck As Double, _
                                        ByVal fcd As Double, ByVal gammaC As Double, _
                                           ByVal hutl As Double, ByVal bw As Double, _
                                           ByVal asl As Double, ByVal scp As Double, _
                                           Optional ByRef riotrno As Integer = 1) As Double
        Dim k As Double, vrd0 As Double, vrd1 As Double, rol As Double

        ' The flag is set to 1 at entry and no path here changes it.
        riotrno = 1

        'TRASFORMAZIONE DA KG/CMQ A N/MMQ
        fcd = fcd / 10
        ' Each quantity is converted before use: stresses /10, lengths ×10, area ×100. The final
        ' /10 turns N back into kg.
        scp = scp / 10
        hutl = hutl * 10     'DA CM A MM
        bw = bw * 10         'DA CM A MM
        asl = asl * 100      'DA CMQ A MMQ
        fyd = fyd / 10
        fck = fck / 10

        ' Size factor capped at 2; for d = 460 mm, k = 1 + √(200/460) ≈ 1.659.
        k = Math.Min(1 + Math.Sqrt(200 / hutl), 2)
        ' Minimum shear stress 0.035·k^1.5·√fck; with fck 25 that is about 0.374 N/mm².
        vrd1 = 0.035 * k ^ 1.5 * Math.Sqrt(fck)
        ' Steel ratio over the web area; 600 mm² on 300 × 460 mm gives 0.00435.
        rol = asl / (bw * hutl)
        ' Main formula; continuing the example with γc 1.5 and scp 0:
        ' 0.18·1.659·(0.435·25)^(1/3)/1.5 ≈ 0.441 N/mm², times 138,000 mm² ≈ 60,860 N.
        vrd0 = (0.18 * k * (100 * rol * fck) ^ (1 / 3) / gammaC + 0.15 * scp) * _
                bw * hutl
        vrd1 = (vrd1 + 0.15 * scp) * bw * hutl
        ' The larger of the two governs: 60,860 N against 51,600 N gives 6,086 kg.
        CA4_taglio_VRdSSsecco_ = Math.Max(vrd0, vrd1) / 10


    End Function

    ''' <summary>
    ''' nrobar times areaCerchio_ of one diameter.
    ''' </summary>
    Public Function ca7_aFerriTotale_(ByVal nrobar As Integer, _
                                       ByVal diametro As Double) As Double
        ca7_aFerriTotale_ = nrobar * areaCerchio_(diametro)
    End Function

    ''' <summary>
    ''' The factor follows scp/fcd in bands; with fcd 14.1: scp 0 or below tolerance gives 1, scp 2
    ''' gives 1.142, scp 5 gives 1.25, scp 10 gives 0.727. Tension gives 1. ca7_taglioScp_ caps scp
    ''' at 0.2·fcd, so values reaching here from it fall in the first two bands.
    ''' </summary>
    Private Function ca7_taglioAlfac_(ByVal scp As Double, _
                                        ByVal fcd As Double) As Double
        ' Negative scp (net tension) also takes this branch.
        If scp < NULLOLOC_generico Then
            ca7_taglioAlfac_ = 1
        ElseIf scp < 0.25 * fcd Then
            ca7_taglioAlfac_ = 1 + scp / fcd
        ElseIf scp < 0.25 * fcd Then
            ca7_taglioAlfac_ = 1 + scp / fcd
        ElseIf scp < 0.5 * fcd Then
            ca7_taglioAlfac_ = 1.25
        Else
            ca7_taglioAlfac_ = 2.5 * (1 - scp / fcd)
        End If
    End Function


    ' calcoli per il taglio: riporta tutti i dati di una data sezione, riferiti a y.
    '   CALCOLA LE QUANTITA' GEOMETRICHE NECESSARIE AL CALCOLO: ALTEZZA UTILE DELLA SEZIONE,
    '   ARMATURA LONGITUDINALE TESA, LARGHEZZA E TENSIONE MEDIA DI COMPRESSIONE.
    Private Sub ca7_taglioDatiGenericiY(ByVal pfd As PfdEc2, _
                                    ByRef coprAsse As Double, _
                                    ByRef hutl As Double, _
                                    ByRef bw As Double, _
                                    ByVal ComeAsl As Integer, _
                                    ByRef Asl As Double, _
                                    ByVal fcd As Double, _
                                    ByRef scp As Double, _
                               Optional ByRef ritorno As Integer = 1)

        Dim pn As Integer, ymax As Integer, ymin As Integer, pn1 As Integer
        Dim ymin2 As Integer, ymax2 As Integer
        Dim altsez As Double, ymi As Double, yma As Double, aa As Double
        Dim ryb As Double, ry0 As Double, ryp40 As Double, zb As Double
        Dim ijk As Double, azb As Double, acl As Double, zbb As Double
        Dim ap40 As Double, acl0 As Double

        ' Results come back through ByRef arguments; coprAsse may be filled with the default cover
        ' of whichever side supplies Asl.
        ritorno = 1

        'DETERMINO ASL
        If ComeAsl = 0 Then
            ' With ComeAsl = 0 the tensile side follows the sign of solage_ec2(1): negative picks
            ' the top band, otherwise the bottom band.
            If pfd.solage_ec2(1) < 0 Then
                Asl = ca7_aslY_(pfd, 1, coprAsse)
            Else
                Asl = ca7_aslY_(pfd, 0, coprAsse)
            End If
        Else
            ' Otherwise both sides are evaluated and the smaller area kept. ry0 is a separate copy
            ' of the incoming cover because each ca7_aslY_ call may overwrite its ByRef cover, and
            ' the bottom call's cover must survive to replace coprAsse if bottom wins.
            ry0 = coprAsse
            Asl = ca7_aslY_(pfd, 1, coprAsse)
            ryp40 = ca7_aslY_(pfd, 0, ry0)
            If Asl > ryp40 Then
                Asl = ryp40
                coprAsse = ry0
            End If
        End If

        ' Depth is the vertex span minus the cover; span 50 and cover 4 give hutl 46.
        altsez = pfd.Utl_ymaxver_(-1, 0, 0) - pfd.Utl_yminver_(-1, 0, 0)
        hutl = altsez - coprAsse
        'PREDISPONE LA NUOVA SECIONE E DETERMINA ACLS
        Call pfd.Utl_CarattInerzialiSezioneIntera(acl, 1, 1, 1, 0, zb)
        ' zb goes in the slot that CA2_InserisciInfoAggiuntiveCLS reads as the y centroid, so the
        ' web width is measured at centroid height; zero area fails.
        If acl < NULLOLOC_geometria Then
            ritorno = 0
            Exit Sub
        End If
        'DETERMINO BW
        If bw < 0 Then
            ' A negative bw (the default −1) asks for the section width on the horizontal line
            ' through that centroid; a positive bw from the caller is kept. The mean compression
            ' is then computed from the area and fcd.
            bw = CA7_taglioSezioneY_(pfd, zb)
            If bw < NULLOLOC_geometria Then
                ritorno = 0
                Exit Sub
            End If
        End If
        'DETERMINO SCP
        scp = ca7_taglioScp_(pfd, acl, fcd)

    End Sub

    ' calcoli per il taglio: riporta tutti i dati di una data sezione, riferiti a z.
    Private Sub ca7_taglioDatiGenericiZ(ByVal pfd As PfdEc2, _
                                    ByRef coprAsse As Double, _
                                    ByRef hutl As Double, _
                                    ByRef bw As Double, _
                                    ByVal ComeAsl As Integer, _
                                    ByRef Asl As Double, _
                                    ByVal fcd As Double, _
                                    ByRef scp As Double, _
                               Optional ByRef ritorno As Integer = 1)

        Dim pn As Integer, ymax As Integer, ymin As Integer, pn1 As Integer
        Dim ymin2 As Integer, ymax2 As Integer
        Dim larsez As Double, ymi As Double, yma As Double, aa As Double
        Dim ryb As Double, ry0 As Double, ryp40 As Double, zb As Double
        Dim ijk As Double, azb As Double, acl As Double, zbb As Double
        Dim ap40 As Double, acl0 As Double

        ' Mirror of the y routine with roles swapped: the sign of solage_ec2(2) picks the side,
        ' and the depth is measured along z.
        ritorno = 1

        'DETERMINO ASL
        If ComeAsl = 0 Then
            ' Negative moment about this axis picks the band at the high-z face.
            If pfd.solage_ec2(2) < 0 Then
                Asl = ca7_aslZ_(pfd, 1, coprAsse)
            Else
                Asl = ca7_aslZ_(pfd, 0, coprAsse)
            End If
        Else
            ' ry0 keeps its own copy of the incoming cover so the low-z side's default cover can
            ' replace coprAsse when that side has less steel.
            ry0 = coprAsse
            Asl = ca7_aslZ_(pfd, 1, coprAsse)
            ryp40 = ca7_aslZ_(pfd, 0, ry0)
            If Asl > ryp40 Then
                Asl = ryp40
                coprAsse = ry0
            End If
        End If

        ' Here the effective depth is the z span minus the cover.
        larsez = pfd.Utl_zmaxver_(-1, 0, 0) - pfd.Utl_zminver_(-1, 0, 0)
        hutl = larsez - coprAsse
        'PREDISPONE LA NUOVA SECIONE E DETERMINA ACLS
        Call pfd.Utl_CarattInerzialiSezioneIntera(acl, 1, 1, 1, zb, 0)
        ' zb now goes in the fifth slot, the one CA2_InserisciInfoAggiuntiveCLS reads as the z
        ' centroid.
        If acl < NULLOLOC_geometria Then
            ritorno = 0
            Exit Sub
        End If
        'DETERMINO BW
        If bw < 0 Then
            ' The width becomes the total y extent of the section along the vertical line through
            ' that centroid.
            bw = CA7_taglioSezioneZ_(pfd, zb)
            If bw < NULLOLOC_geometria Then
                ritorno = 0
                Exit Sub
            End If
        End If
        'DETERMINO SCP
        scp = ca7_taglioScp_(pfd, acl, fcd)

    End Sub

    ''' <summary>
    ''' Mean compressive stress from the axial force, positive in compression because solage_ec2(3)
    ''' is negative in compression. Example: −30,000 over 1,500 gives 20, under a cap of 0.2·141 =
    ''' 28.2. Tension comes out negative.
    ''' </summary>
    Private Function ca7_taglioScp_(ByVal pfd As PfdEc2, _
                                ByVal acls As Double, _
                                ByVal fcd As Double) As Double
        Dim ret As Double, forzaCompresb As Double
        ' Sign flip so compression becomes positive.
        ret = -pfd.solage_ec2(3)
        forzaCompresb = 0
        ret = ret - forzaCompresb
        ' Dividing by the gross area; acls is checked against zero by the callers.
        ca7_taglioScp_ = Math.Min(ret / acls, 0.2 * fcd)
    End Function

    ''' <summary>
    ''' Sums the areas of bars whose y lies in a band next to one face: dove 0 for the bottom,
    ''' anything else for the top. A negative coprAsse is replaced by the default cover of that side
    ''' and handed back.
    ''' </summary>
    Private Function ca7_aslY_(ByVal pfd As PfdEc2, _
                                ByVal dove As Integer, _
                        Optional ByRef coprAsse As Double = -1) As Double
        Dim ret As Double
        Dim cpsup As Double
        Dim cpinf As Double
        Dim b As Integer

        ' The total starts at 0, so no bar in the band gives 0.
        ret = 0
        'CERCO COPRIFERRO
        If dove = 0 Then  'INFERIORE
            ' Bottom band: from Utl_yminver_ upward by min(2.5·cover, half the vertex span). If
            ' the cover works out to 4 on a span of 50, the band runs 0 to 10, so bars at 4 and 8
            ' count and one at 46 does not.
            cpsup = pfd.Utl_yminver_(-1, 0, 0)
            If coprAsse < 0 Then
                coprAsse = pfd.Utl_yminfer_(0) - cpsup
            End If
            cpinf = Math.Min(coprAsse * 2.5, _
                        (pfd.Utl_ymaxver_(-1, 0, 0) - pfd.Utl_yminver_(-1, 0, 0)) / 2)
            cpinf = cpsup + cpinf
        Else    'SUPERIORE
            ' Top band: the same width measured downward from Utl_ymaxver_.
            cpinf = pfd.Utl_ymaxver_(-1, 0, 0)
            If coprAsse < 0 Then
                coprAsse = cpinf - pfd.Utl_ymaxfer_(0)
            End If
            cpsup = Math.Min(coprAsse * 2.5, _
                        (pfd.Utl_ymaxver_(-1, 0, 0) - pfd.Utl_yminver_(-1, 0, 0)) / 2)
            cpsup = cpinf - cpsup
        End If

        ' Membership is decided by valoreInternoIntervallo_ on the bar's y alone.
        For b = 0 To pfd.nrofer_ec2 - 1
            If valoreInternoIntervallo_(cpsup, cpinf, pfd.yfer_ec2(b)) = 1 Then
                ret = ret + pfd.afer_ec2(b)
            End If
        Next
        ca7_aslY_ = ret
    End Function

    ''' <summary>
    ''' Same band sum as ca7_aslY_, along z: dove 0 for the low-z face, otherwise the high-z face.
    ''' </summary>
    Private Function ca7_aslZ_(ByVal pfd As PfdEc2, _
                                ByVal dove As Integer, _
                        Optional ByRef coprAsse As Double = -1) As Double
        Dim ret As Double
        Dim cpsup As Double
        Dim cpinf As Double
        Dim b As Integer

        ret = 0
        'CERCO COPRIFERRO
        If dove = 0 Then  'INFERIORE
            ' Low-z band: from Utl_zminver_ by min(2.5·cover, half the z span).
            cpsup = pfd.Utl_zminver_(-1, 0, 0)
            If coprAsse < 0 Then
                coprAsse = pfd.Utl_zminfer_(0) - cpsup
            End If
            cpinf = Math.Min(coprAsse * 2.5, _
                        (pfd.Utl_zmaxver_(-1, 0, 0) - pfd.Utl_zminver_(-1, 0, 0)) / 2)
            cpinf = cpsup + cpinf
        Else    'SUPERIORE
            cpinf = pfd.Utl_zmaxver_(-1, 0, 0)
            If coprAsse < 0 Then
                coprAsse = cpinf - pfd.Utl_zmaxfer_(0)
            End If
            ' High-z band, measured inward from Utl_zmaxver_.
            cpsup = Math.Min(coprAsse * 2.5, _
                        (pfd.Utl_zmaxver_(-1, 0, 0) - pfd.Utl_zminver_(-1, 0, 0)) / 2)
            cpsup = cpinf - cpsup
        End If

        ' Only the bar's z decides membership.
        For b = 0 To pfd.nrofer_ec2 - 1
            If valoreInternoIntervallo_(cpsup, cpinf, pfd.zfer_ec2(b)) = 1 Then
                ret = ret + pfd.afer_ec2(b)
            End If
        Next
        ca7_aslZ_ = ret
    End Function


    ''' <summary>
    ''' Total solid width of the section along the horizontal line y = ytaglio, taken over every
    ''' contour. Each edge that crosses the line adds its z at the crossing, the crossings are
    ''' ordered and paired, and each pair adds one solid span.
    ''' </summary>
    Public Function CA7_taglioSezioneY_(ByVal pfd As PfdEc2, _
                                         ByVal ytaglio As Double) As Double
        Dim pt As Integer, pt1 As Integer
        Dim MAXINTER As Integer = 100
        Dim ind As Integer = 0

        Dim ti As Double
        Dim ris_z(MAXINTER) As Double


        ' More than 100 crossings abort the scan with a result of 0.
        ti = 0

        ' Each edge runs from vertex pt1 to pt1+1, so the closing copy at index nrover must be in
        ' place.
        For pt = 0 To pfd.nrocon_ec2 - 1
            For pt1 = 0 To pfd.nrover_ec2(pt) - 1
                ' A horizontal edge adds only its end vertex, and only when it lies on the cut
                ' line; any other horizontal edge is skipped.
                If Math.Abs(pfd.ysez_ec2(pt, pt1) - pfd.ysez_ec2(pt, pt1 + 1)) _
                    < NULLOLOC_geometria Then
                    'IL TRATTO E' ORIZZONTALE
                    If Math.Abs(ytaglio - pfd.ysez_ec2(pt, pt1 + 1)) < NULLOLOC_geometria Then
                        'NEL CASO YMAX COINCIDA CON IL PUNTO ALTO DEL TRATTO
                        If ind >= MAXINTER Then
                            GoTo err2
                        End If
                        ind = ind + 1
                        ris_z(ind - 1) = pfd.zsez_ec2(pt, pt1 + 1)
                    Else
                        Continue For    'PASSO AL TRATTO SUCCESSIVO
                    End If
                End If
                ' An edge whose start vertex lies on the line adds nothing.
                If (Math.Abs(pfd.ysez_ec2(pt, pt1) - ytaglio) < NULLOLOC_geometria) Then
                Else
                    If valoreInternoIntervallo_(pfd.ysez_ec2(pt, pt1), pfd.ysez_ec2(pt, pt1 + 1), ytaglio) = 1 Then
                        'E' UN VALORE INTERNO
                        If ind >= MAXINTER Then
                            GoTo err2
                        End If
                        ind = ind + 1
                        ' Linear interpolation between the edge ends, weighted by distance from
                        ' the line. For the 30 × 50 rectangle at y = 25 the side edges give z = 15
                        ' and z = −15.
                        ris_z(ind - 1) = (pfd.zsez_ec2(pt, pt1) * Math.Abs(pfd.ysez_ec2(pt, pt1 + 1) - ytaglio) + _
                                        pfd.zsez_ec2(pt, pt1 + 1) * Math.Abs(pfd.ysez_ec2(pt, pt1) - ytaglio)) / _
                                        Math.Abs(pfd.ysez_ec2(pt, pt1) - pfd.ysez_ec2(pt, pt1 + 1))
                    End If
                End If
            Next
        Next
        ' The pairing below needs the ind values in ascending order, which ordinavettore is relied
        ' on to give.
        ordinavettore(ind, ris_z)

        'FORMA IL VALORE INTEGRALE E LO RITORNA COME RESISTENZA
        For pt = 0 To ind - 1 Step 2
            ' Sums the spans (z2 − z1) + (z4 − z3) + …; for the rectangle example, 15 − (−15) =
            ' 30.
            ti = ti + ris_z(pt + 1) - ris_z(pt)
        Next
        CA7_taglioSezioneY_ = ti
        Exit Function

' Overflow of the crossing array gives a width of 0, which ca7_taglioDatiGenericiY treats as
' failure.
err2:
        CA7_taglioSezioneY_ = 0
        Exit Function
    End Function

    ''' <summary>
    ''' Mirror of CA7_taglioSezioneY_: the cut is the vertical line z = ztaglio, vertical edges
    ''' stand in for horizontal ones, and the result is the total solid height along that line.
    ''' </summary>
    Private Function CA7_taglioSezioneZ_(ByVal pfd As PfdEc2, _
                                         ByVal ztaglio As Double) As Double
        Dim pt As Integer, pt1 As Integer
        Dim MAXINTER As Integer = 100
        Dim ind As Integer = 0

        Dim ti As Double
        Dim ris_z(MAXINTER) As Double

        ti = 0

        For pt = 0 To pfd.nrocon_ec2 - 1
            For pt1 = 0 To pfd.nrover_ec2(pt) - 1
                ' A vertical edge adds its end y only when it lies on the cut line; otherwise it
                ' is skipped.
                If Math.Abs(pfd.zsez_ec2(pt, pt1) - pfd.zsez_ec2(pt, pt1 + 1)) _
                    < NULLOLOC_geometria Then
                    'IL TRATTO E' VERTICALE
                    If Math.Abs(ztaglio - pfd.zsez_ec2(pt, pt1 + 1)) < NULLOLOC_geometria Then
                        If ind >= MAXINTER Then
                            GoTo err2
                        End If
                        ind = ind + 1
                        ris_z(ind - 1) = pfd.ysez_ec2(pt, pt1 + 1)
                    Else
                        Continue For    'PASSO AL TRATTO SUCCESSIVO
                    End If
                End If
                If (Math.Abs(pfd.zsez_ec2(pt, pt1) - ztaglio) < NULLOLOC_geometria) Then
                Else
                    If valoreInternoIntervallo_(pfd.zsez_ec2(pt, pt1), pfd.zsez_ec2(pt, pt1 + 1), ztaglio) = 1 Then
                        'E' UN VALORE INTERNO
                        If ind >= MAXINTER Then
                            GoTo err2
                        End If
                        ind = ind + 1
                        ris_z(ind - 1) = (pfd.ysez_ec2(pt, pt1) * Math.Abs(pfd.zsez_ec2(pt, pt1 + 1) - ztaglio) + _
                                        pfd.ysez_ec2(pt, pt1 + 1) * Math.Abs(pfd.zsez_ec2(pt, pt1) - ztaglio)) / _
                                        Math.Abs(pfd.zsez_ec2(pt, pt1) - pfd.zsez_ec2(pt, pt1 + 1))
                    End If
                End If
            Next
        Next
        ' Same ascending-order requirement before pairing the y values.
        ordinavettore(ind, ris_z)

        'FORMA IL VALORE INTEGRALE E LO RITORNA COME RESISTENZA
        For pt = 0 To ind - 1 Step 2
            ti = ti + ris_z(pt + 1) - ris_z(pt)
        Next
        CA7_taglioSezioneZ_ = ti
        Exit Function

err2:
        CA7_taglioSezioneZ_ = 0
        Exit Function
    End Function


    ''' <summary>
    ''' Returns 1 for 0 and 0 for any other value.
    ''' </summary>
    Private Function ca7_unoAlPrimoGiro_(ByVal i1 As Integer) As Integer
        If i1 = 0 Then
            ca7_unoAlPrimoGiro_ = 1
            Exit Function
        End If
        ca7_unoAlPrimoGiro_ = 0
    End Function

    ''' <summary>
    ''' Turns the object's error code into the 1/0 success convention the ritorno arguments use.
    ''' </summary>
    Private Function ca7_ritornoUltCalcolo_(ByVal pfd As PfdEc2) As Integer
        If pfd.errore_ec2 = 0 Then
            ca7_ritornoUltCalcolo_ = 1
        Else
            ca7_ritornoUltCalcolo_ = 0
        End If
    End Function

    ''' <summary>
    ''' Odd solrot writes the magnitude as negative, even as positive; solrot 3 with 500 sets
    ''' solage_ec2(2) = −500. Values outside 1-6 leave the actions unchanged.
    ''' </summary>
    Private Sub CA7_setto_solage(ByVal pfd As PfdEc2, _
                                ByVal solrot As Integer, _
                                ByVal sol As Double)

        If solrot = 1 Then
            pfd.solage_ec2(1) = -sol
        ElseIf solrot = 2 Then
            pfd.solage_ec2(1) = sol
        ElseIf solrot = 3 Then
            pfd.solage_ec2(2) = -sol
        ElseIf solrot = 4 Then
            pfd.solage_ec2(2) = sol
        ElseIf solrot = 5 Then
            pfd.solage_ec2(3) = -sol
        ElseIf solrot = 6 Then
            pfd.solage_ec2(3) = sol
        End If
    End Sub

    ''' <summary>
    ''' Clearing npnt_ec2 is also what CA2_ControllaSezione requires for the section to pass.
    ''' </summary>
    Private Sub CA2_pfRettadatifissi(ByVal pfd As PfdEc2)
        pfd.tipoflex_ec2 = 1
        pfd.npnt_ec2 = 0
        pfd.msgerr_ec2 = 0
        pfd.opzion_ec2 = ""
    End Sub

    ''' <summary>
    ''' Must run after CA2_InserisciInfoAggiuntiveCLS, because the side test compares each bar with
    ''' ca1_ysezmax and ca1_ysezmin.
    ''' </summary>
    Private Sub CA2_InserisciInfoAggiuntiveFerri(ByVal pfd As PfdEc2)
        Dim pfer As Integer    'PUNATATORE SU FERRI
        ' The flag array is resized to pfd.EC2003 entries on each call, discarding earlier flags.
        ReDim ca1_posfe_sez(pfd.EC2003)
        ca1_punfersup = 0
        ca1_punferinf = 0

        ' Both pointers start at bar 0 and move only on strict improvement, so among bars at equal
        ' height the first keeps the pointer.
        For pfer = 0 To pfd.nrofer_ec2 - 1
            If pfd.yfer_ec2(ca1_punfersup) < pfd.yfer_ec2(pfer) Then
                ca1_punfersup = pfer
            End If
            If pfd.yfer_ec2(ca1_punferinf) > pfd.yfer_ec2(pfer) Then
                ca1_punferinf = pfer
            End If
            'METTO DALLA PARTE GIUSTA
            If Math.Abs(pfd.yfer_ec2(pfer) - ca1_ysezmax) < Math.Abs(pfd.yfer_ec2(pfer) - ca1_ysezmin) Then
                'E' VICINO A YSEZMAX
                ca1_posfe_sez(pfer) = 0
            Else
                ' A bar nearer the bottom face, or equidistant from both, is marked 1.
                ca1_posfe_sez(pfer) = 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills the extents and the inertial properties that the rest of the module reads from the
    ''' ca1_ fields.
    ''' </summary>
    Private Sub CA2_InserisciInfoAggiuntiveCLS(ByVal pfd As PfdEc2)
        Dim pver As Integer
        Dim pcon As Integer

        ' Extents start from vertex 0 of the first contour; each contour is then scanned from
        ' vertex 1 to its last real vertex.
        ca1_ysezmax = pfd.ysez_ec2(0, 0)
        ca1_ysezmin = pfd.ysez_ec2(0, 0)
        ca1_zsezmax = pfd.zsez_ec2(0, 0)
        ca1_zsezmin = pfd.zsez_ec2(0, 0)
        For pcon = 0 To pfd.nrocon_ec2 - 1
            For pver = 1 To pfd.nrover_ec2(pcon) - 1
                ca1_ysezmax = Math.Max(ca1_ysezmax, pfd.ysez_ec2(pcon, pver))
                ca1_ysezmin = Math.Min(ca1_ysezmin, pfd.ysez_ec2(pcon, pver))
                ca1_zsezmax = Math.Max(ca1_zsezmax, pfd.zsez_ec2(pcon, pver))
                ca1_zsezmin = Math.Min(ca1_zsezmin, pfd.zsez_ec2(pcon, pver))
            Next
        Next

        ' The fifth and sixth outputs are the z and y centroids; the shear routines rely on this
        ' slot order when they pass zb.
        pfd.Utl_CarattInerzialiSezioneIntera(ca1_ArCls, _
                                            ca1_IzCls, _
                                            ca1_IyCls, _
                                            ca1_IzyCls, _
                                            ca1_zBarCls, _
                                            ca1_yBarCls)
    End Sub

    'ESEGUE IL CALCOLO ITERATIVO DELLA RETTA DI DEFORMAZIONE, DATA LA PRESSOFLESSIONE
    '   IN ESAME PASSATO IN NRMNTDATI.
    '   ESTESA A TUTTI COLORO CHE HAN CRITERI DI CALCOLO LIMITE SULLE DEFORMAZIONI
    Private Sub CA4_pfRettaIterazRottura(ByVal pfd As PfdEc2, _
                                        ByVal ycls As Double, _
                                        ByVal yacc As Double, _
                                        ByVal Norm As Double, _
                                        ByVal epsammcls As Double, _
                                        ByVal epsammacc As Double, _
                                        Optional ByRef ritorno As Integer = 1, _
                                        Optional ByRef epscls As Double = 0, _
                                        Optional ByRef epsacc As Double = 0)
        ' Concrete strain at ycls and steel strain at yacc define the plane; tension is positive
        ' and compression negative. The routine moves through pivot states from all tension
        ' towards all compression until one gives an axial reaction below Norm. It then bisects
        ' between that state (r2, r1) and the previous one (ec0, ea0).
        Dim r1 As Double  'def limite ammissibile solo su ferr
        Dim r2 As Double  'deformazione calcolata ad una certa iteraz
        Dim ea As Double
        Dim ec As Double
        Dim iter As Integer
        Dim i1 As Double
        Dim r1v0 As Double
        Dim ea0 As Double
        Dim ec0 As Double

        'CALCOLO LA RETTA CON TRAZIONE UNIFORME.
        ea0 = epsammacc
        ' State 0 puts uniform tension at the steel limit on both reference points; its reaction
        ' is the largest the limits allow.
        ec0 = epsammacc
        ' CA3_pfRettaRisolvi takes the concrete strain first, then the steel strain.
        Call CA3_pfRettaRisolvi(pfd, ec0, ea0, ycls, yacc, ritorno)
        If ritorno = 0 Then
            Exit Sub
        End If

        ' A Norm above the all-tension reaction cannot be reached, so there is no solution.
        If Norm > pfd.solrea_ec2(3) Then
            ritorno = 0
            Exit Sub
        End If
        ' State 1: concrete strain 0, steel at its tensile limit.
        r1 = epsammacc
        r2 = 0
        Call CA3_pfRettaRisolvi(pfd, r2, r1, ycls, yacc, ritorno)
        If ritorno = 0 Then
            Exit Sub
        End If
        ' If Norm already exceeds state 1, the bracket is state 0 to state 1 and ea0, ec0 keep
        ' state 0.
        If Norm > pfd.solrea_ec2(3) Then
        Else
            ' State 2: concrete at its compressive limit, steel at its tensile limit. For pure
            ' bending (Norm 0), state 1 usually gives a positive reaction and state 2 a negative
            ' one, so the bracket ends up between them.
            r1 = epsammacc
            r2 = -epsammcls
            Call CA3_pfRettaRisolvi(pfd, r2, r1, ycls, yacc, ritorno)
            If ritorno = 0 Then
                Exit Sub
            End If
            ' Whenever a state falls below Norm, the state before it becomes the upper side ea0,
            ' ec0.
            If Norm > pfd.solrea_ec2(3) Then
                ea0 = epsammacc
                ec0 = 0
            Else
                ' State 3: steel strain 0, concrete at its compressive limit.
                r1 = 0
                r2 = -epsammcls
                Call CA3_pfRettaRisolvi(pfd, r2, r1, ycls, yacc, ritorno)
                If ritorno = 0 Then
                    Exit Sub
                End If
                If Norm > pfd.solrea_ec2(3) Then
                    ea0 = epsammacc
                    ec0 = -epsammcls
                Else
                    ' State 4: both points at the concrete compressive limit, the most compressed
                    ' plane considered.
                    r1 = -epsammcls
                    r2 = -epsammcls
                    Call CA3_pfRettaRisolvi(pfd, r2, r1, ycls, yacc, ritorno)
                    If ritorno = 0 Then
                        Exit Sub
                    End If
                    If Norm > pfd.solrea_ec2(3) Then
                        ea0 = 0
                        ec0 = -epsammcls
                    Else    'MANCA LA SOLUZIONE
                        ' A Norm below even the fully compressed reaction has no solution.
                        ritorno = 0
                        Exit Sub
                    End If

                End If
            End If
        End If

        'DETERMINO LE DUE RETTE DI TENTATIVO 1 E 2
        Call CA3_pfRettaRisolvi(pfd, r2, r1, ycls, yacc, ritorno)

        ' Each bracket end is re-evaluated and accepted if it already matches Norm within
        ' CA1_TOLLNORM. On these early exits epscls and epsacc keep the values the caller passed
        ' in.
        If Math.Abs(Norm - pfd.solrea_ec2(3)) <= CA1_TOLLNORM Then
            ritorno = 1
            Exit Sub
        End If

        Call CA3_pfRettaRisolvi(pfd, ec0, ea0, ycls, yacc, ritorno)
        If Math.Abs(Norm - pfd.solrea_ec2(3)) <= CA1_TOLLNORM Then
            ritorno = 1
            Exit Sub
        End If

        'DA QUESTO PUNTO PARTONO LE ITERAZIONI
        For iter = 0 To CA1_MAXCICLI - 1
            ' Each cycle halves both strains between the bracket ends. A reaction below Norm
            ' replaces the lower side (r1, r2); otherwise it replaces the upper side (ea0, ec0).
            epsacc = (r1 + ea0) / 2
            epscls = (r2 + ec0) / 2
            Call CA3_pfRettaRisolvi(pfd, epscls, epsacc, ycls, yacc, ritorno)

            If Math.Abs(Norm - pfd.solrea_ec2(3)) <= CA1_TOLLNORM Then
                ritorno = 1
                Exit Sub
            End If

            ' The reaction falls as the plane moves towards compression, so Norm above the
            ' reaction means this midpoint is on the compressed side.
            If Norm > pfd.solrea_ec2(3) Then
                r1 = epsacc
                r2 = epscls
            Else
                ea0 = epsacc
                ec0 = epscls
            End If
        Next
        '   IL PF NON RIESCE A CONVERGERE ADEGUATAMENTE, RITORNO DI ERRORE
        ritorno = 0
    End Sub

    'DETERMINA LE DEFORMAZIONI NELLE UNICHE DUE INCOGNITE PRESENTI:
    '   EPSILON DEL CALCESTRUZZO E EPSILON DELL'ACCIAIO.

    Private Sub CA3_pfRettaRisolvi(ByVal pfd As PfdEc2, _
                                        ByRef epscls As Double, _
                                        ByRef epsacc As Double, _
                                        ByRef ycls As Double, _
                                        ByRef yacc As Double, _
                                        ByRef ritorno As Integer)
        ' Sets a plane with no curvature about the other axis, its slope and offset chosen so that
        ' it passes through (ycls, epscls) and (yacc, epsacc). The object then computes the
        ' matching internal reactions in solrea_ec2.
        Dim dedehm As Double

        ' Two reference heights at the same level cannot fix a slope.
        If Math.Abs(yacc - ycls) < NULLOLOC_generico Then
            ritorno = 0
            Exit Sub
        End If
        ' defoeq_ec2(2) = 0 keeps the plane a function of y only, so bending is uniaxial.
        pfd.defoeq_ec2(2) = 0
        ' Example: ycls 50, yacc 4, epscls −0.0035, epsacc 0.01 give a slope of 0.0135/(−46) ≈
        ' −0.000293 and an offset of ≈ 0.01117. At y = 4 that yields 0.01.
        pfd.defoeq_ec2(1) = (epsacc - epscls) / (yacc - ycls)
        pfd.defoeq_ec2(3) = epscls - ycls * pfd.defoeq_ec2(1)
        ' Reactions are written into pfd; callers read solrea_ec2(3) for axial force and
        ' solrea_ec2(1) for moment.
        Call pfd.Ec2_calcoloreazioni(ritorno, 1, 1)
    End Sub

    ''' <summary>
    ''' dove −1 looks for a bar flagged 0 (top side), 1 for one flagged 1 (bottom side), 0 for any
    ''' bar; with no bars the result is 0.
    ''' </summary>
    Private Function CA7_posizioneferrisez_(ByVal pfd As PfdEc2, _
                                            ByVal dove As Integer) As Integer
        Dim pfer As Integer, ret As Integer
        'RITORNA 1 SE ESISTE ALMENO UN FERRO NELLA PARTE DI SEZIONE INDICATA

        ret = 0
        ' The first matching bar ends the search.
        For pfer = 0 To pfd.nrofer_ec2 - 1
            If (dove = -1 And ca1_posfe_sez(pfer) = 0) _
                Or (dove = 1 And ca1_posfe_sez(pfer) = 1) _
                Or dove = 0 Then
                ret = 1
                Exit For
            End If
        Next
        CA7_posizioneferrisez_ = ret
    End Function

    ''' <summary>
    ''' Both ByRef outputs are left untouched when the check fails.
    ''' </summary>
    Private Sub CA7_epsAmmissMaterialiTA(ByVal pmat As materiali08_dati, _
                                ByRef epsammcls As Double, _
                                ByRef epsammacc As Double, _
                                Optional ByRef ritorno As Integer = 1)
        ' Both divisors are checked before dividing.
        If (pmat.m82_ecm_ < NULLOLOC_generico Or pmat.m82_omog_ < NULLOLOC_generico) Then
            MsgBox("CA2_epsAmmissMaterialiTA: parametri inaccettabili.", MsgBoxStyle.Exclamation, TITOLOLOC)
            ritorno = 0
        Else
            ' Same strain limits as CA21_inserisciMatGenerici_TA: stress over modulus, with the
            ' steel modulus taken as ecm·omog.
            epsammcls = pmat.m82_SammClsTA_ / pmat.m82_ecm_
            epsammacc = pmat.m82_SammAccTA_ / (pmat.m82_ecm_ * pmat.m82_omog_)
        End If
    End Sub

    '   RITORNA LA SOLLECITAZIONE AGENTE: 1-2 PER SOL1, 3-4 PER SOL2, 5-6 PER SOL3
    Private Function ca7_solage_corrispondente_a_solrot_(ByVal pfd As PfdEc2, _
                                                    ByVal solrot As Integer) As Double

        ' Any other solrot gives 0, so CA3_pfdSolUlt then starts its search from 0.
        If solrot = 1 Or solrot = 2 Then
            ca7_solage_corrispondente_a_solrot_ = pfd.solage_ec2(1)
        ElseIf solrot = 3 Or solrot = 4 Then
            ca7_solage_corrispondente_a_solrot_ = pfd.solage_ec2(2)
        ElseIf solrot = 5 Or solrot = 6 Then
            ca7_solage_corrispondente_a_solrot_ = pfd.solage_ec2(3)
        Else
            ca7_solage_corrispondente_a_solrot_ = 0
        End If
    End Function

    '   DATO UN PUNTO DI RIF, SI CALCOLA LA RETTA CON DEFORMAZIONE CORRISPONEDNTE AL
    '   CLS = ECLS ED ACCIAIO COMPRESSO COME DA CRITERI, POI SI RUOTA FINO ALL'EQUILIBRIO
    '   SULLA CONDIZIONE BILANCIO.
    Public Function CA4_pfRettaMomDecomprSezQualunque(ByVal pfd As PfdEc2, _
                                            ByVal Norm As Double, _
                                            ByVal epsammcls As Double, _
                                            ByVal epstracls As Double, _
                                    Optional ByVal segno As Integer = 1, _
                                    Optional ByRef ritorno As Integer = 1, _
                                    Optional ByRef x_su_d As Double = 0, _
                                    Optional ByVal InfoSezio As Integer = 1) As Double
        'CALCOLA LA RETTA ITERATIVAMENTE. IL DOMINIO NEL QUALE OPERA E' DATO
        '   I LIMITI DI DEFORMAZIONE GENERICI PASSATI CON EPSAMMCLS ED EPSTRACLS.
        Dim eca As Double
        ' Like the rupture version, but both reference heights are section faces and the second
        ' limit is a concrete tensile strain, so bar positions play no part.
        Dim eta As Double
        Dim yma As Double
        Dim ymi As Double
        Dim dif As Double

        ' InfoSezio ≠ 1 reuses the extents from an earlier call, which must describe this same
        ' section.
        If InfoSezio = 1 Then
            Call CA2_InserisciInfoAggiuntiveCLS(pfd)
        End If
        ' segno 1 puts the compressive limit on the top face and the tensile limit on the bottom
        ' face; any other value swaps the faces.
        If segno = 1 Then    'EPSC MAX
            ymi = ca1_ysezmin
            yma = ca1_ysezmax
        Else    'EPS CC MAX
            ymi = ca1_ysezmax
            yma = ca1_ysezmin
        End If

        ' The out arguments are wired so that eca takes the strain on the compressed face and eta
        ' the strain on the opposite face.
        Call CA4_pfRettaIterazRottura(pfd, yma, ymi, _
                                     Norm, _
                                     epsammcls, _
                                     epstracls, _
                                     ritorno, eca, eta)
        If ritorno = 0 Then
            CA4_pfRettaMomDecomprSezQualunque = 0
            Exit Function
        End If

        'DETERMINA LA COORDINATA NEUTRA ADIMENSIONALIZZATA
        dif = eta + Math.Abs(eca)
        ' Relative depth of the neutral axis = |compressive strain| / (tensile + |compressive|);
        ' −0.0035 and 0.0065 give 0.35. A zero span gives 0.
        If dif > NULLOLOC_geometria Then
            x_su_d = Math.Abs(eca) / dif
        Else
            x_su_d = 0
        End If
        ' Returns the moment reaction left by the last plane.
        CA4_pfRettaMomDecomprSezQualunque = pfd.solrea_ec2(1)
    End Function


    '   DATO UN PUNTO DI RIF, SI CALCOLA LA RETTA CON DEFORMAZIONE CORRISPONEDNTE AL
    '   CLS = ECLS ED ACCIAIO COMPRESSO COME DA CRITERI, POI SI RUOTA FINO ALL'EQUILIBRIO
    '   SULLA CONDIZIONE BILANCIO.
    Public Function CA4_pdRettaMomRottSezioneQualunque_(ByVal pfd As PfdEc2, _
                                            ByVal Norm As Double, _
                                            ByVal epsammcls As Double, _
                                            ByVal epsammacc As Double, _
                                    Optional ByVal segno As Integer = 1, _
                                    Optional ByRef ritorno As Integer = 1, _
                                    Optional ByRef chirompe As Integer = 0, _
                                    Optional ByRef x_su_d As Double = 0, _
                                    Optional ByVal InfoSezio As Integer = 1) As Double
        'CALCOLA LA RETTA ITERATIVAMENTE. IL DOMINIO NEL QUALE OPERA E' DATO
        '   I LIMITI DI DEFORMAZIONE GENERICI PASSATI CON EPSAMMCLS ED EPSAMMACC.
        Dim eca As Double
        ' Concrete reference is a section face and steel reference the outermost bar on the
        ' opposite side. The bisection finds the plane carrying Norm, and the routine returns its
        ' moment together with x/d and a code for which limit governs.
        Dim eta As Double
        Dim yfet As Double
        Dim yma As Double
        Dim ymi As Double
        Dim dif As Double

        ' The extents and bar pointers are refreshed here in the order the bar classification
        ' needs; InfoSezio ≠ 1 relies on values from a previous call.
        ritorno = 1
        If InfoSezio = 1 Then
            Call CA2_InserisciInfoAggiuntiveCLS(pfd)
            Call CA2_InserisciInfoAggiuntiveFerri(pfd)
        End If
        ' segno 1 compresses the top face against the lowest bar; otherwise the bottom face is
        ' compressed against the highest bar.
        If segno = 1 Then     'EPSC MAX
            ymi = pfd.yfer_ec2(ca1_punferinf)
            yma = ca1_ysezmax
        Else    'EPS CC MAX
            ymi = pfd.yfer_ec2(ca1_punfersup)
            yma = ca1_ysezmin
        End If

        ' Here eta receives the concrete strain and eca the steel strain, the opposite wiring from
        ' the decompression routine.
        Call CA4_pfRettaIterazRottura(pfd, yma, ymi, _
                                     Norm, _
                                     epsammcls, _
                                     epsammacc, _
                                     ritorno, eta, eca)
        ' chirompe 2 is what a caller sees on failure, together with a result of 0.
        chirompe = 2
        If ritorno = 0 Then
            CA4_pdRettaMomRottSezioneQualunque_ = 0
            Exit Function
        End If

        'DETERMINA LA COORDINATA NEUTRA ADIMENSIONALIZZATA
        dif = eca + Math.Abs(eta)
        ' x/d = |concrete strain| / (steel strain + |concrete strain|); −0.0035 and 0.01 give
        ' 0.259.
        If dif > NULLOLOC_geometria Then
            x_su_d = Math.Abs(eta) / dif
            ' If no bar lies on the side of the face opposite the compressed one, x/d is set to 0
            ' and chirompe to 3.
            If CA7_posizioneferrisez_(pfd, segno) = 0 Then
                x_su_d = 0
                chirompe = 3
            End If
        Else
            x_su_d = 0
        End If
        ' chirompe 1 means the concrete strain sits at its limit, 0 means it stays below.
        If chirompe = 2 Then
            If Math.Abs(Math.Abs(eta) - epsammcls) < NULLOLOC_generico Then
                chirompe = 1
            Else
                chirompe = 0
            End If
        End If
        ' Returns the moment reaction from the final plane.
        CA4_pdRettaMomRottSezioneQualunque_ = pfd.solrea_ec2(1)
    End Function

    ''' <summary>
    ''' Three-point law: strains −epsCu, −epsC2, 0 with stresses −fcd, −fcd, 0, so the stress stays
    ''' at −fcd between the two strains and goes linearly to 0. With epsC2 0.002, epsCu 0.0035 and
    ''' fcd 141 the points are (−0.0035, −141), (−0.002, −141), (0, 0).
    ''' </summary>
    Public Sub CA21_impostaMatClsGenerico_Slu(ByVal pfd As PfdEc2, _
                                        ByVal punmat As Integer, _
                                ByVal epsC2 As Double, _
                                ByVal epsCu As Double, _
                                ByVal fcd As Double, _
                        Optional ByVal EdopoRott As Double = CA1_ECLSDOPOROTTURA, _
                        Optional ByVal descri As String = "cls_slu", _
                        Optional ByRef ritorno As Integer = 1)
        Dim vector(2) As Double
        Dim vector1(2) As Double
        Dim vector2(2) As Double
        Dim vectord(2) As Double
        'CLS
        ritorno = 1

        ' Compression is stored negative, matching the strain signs used by the iteration
        ' routines.
        vector(0) = -epsCu
        vector2(0) = -fcd
        vector(1) = -epsC2
        vector2(1) = -fcd
        vector(2) = 0
        vector2(2) = 0

        Call matrBan.MatrBanali.copiaVettore(vector, vector1, 1, -1)
        Call matrBan.MatrBanali.copiaVettore(vector2, vectord, 1, -1)

        ' The second point set equals the first except that its last strain becomes twice −epsC2,
        ' still with zero stress.
        vector1(2) = vector(1) * 2
        vectord(2) = 0
        ' ritorno from utl_ParametriMateriale is passed back, but the limits below are written
        ' either way.
        Call pfd.utl_ParametriMateriale(punmat, _
                                       3, _
                                       EdopoRott, _
                                       vector, vector2, _
                                       vector1, vectord, 0, _
                                       ritorno)


        ' Lower limit is −epsCu; the upper limit EC2_EpsInfinito imposes no tensile bound on
        ' concrete.
        pfd.minmat_ec2(punmat) = vector(0)
        pfd.maxmat_ec2(punmat) = pfd.EC2_EpsInfinito
        pfd.desmat_ec2(punmat) = descri
    End Sub

    ''' <summary>
    ''' Five-point law symmetric about zero: (−epsUd, −ftd), (−fyd/E, −fyd), (0, 0), then the
    ''' mirrored yield and ultimate points. It refuses data where ftd is below fyd.
    ''' </summary>
    Public Sub CA21_impostaMatAccGenerico_Slu(ByVal pfd As PfdEc2, _
                                ByVal punmat As Integer, _
                                ByVal epsUd As Double, _
                                ByVal fyd As Double, _
                                ByVal ftd As Double, _
                        Optional ByVal EAcc As Double = CA1_EACCIAIO, _
                        Optional ByVal EdopoRott As Double = CA1_EACCDOPOROTTURA, _
                        Optional ByVal descri As String = "ferri_slu", _
                        Optional ByRef ritorno As Integer = 1)
        Dim vector(4) As Double
        Dim vector1(4) As Double
        Dim vector2(4) As Double
        Dim vectord(4) As Double

        ritorno = 1
        'ACCIAIO
        If ftd < fyd - NULLOLOC_generico Then
            ' The message shows both values so the wrong entry can be spotted; nothing is written
            ' to pfd.
            MsgBox("ftd<fyd (ftd=" & ftd & " ; fyd=" & fyd & ")", _
                    MsgBoxStyle.Exclamation, _
                    TITOLOLOC)
            ritorno = 0
            Exit Sub
        End If

        ' Yield strain is fyd/EAcc, e.g. 3913 / 2100000 ≈ 0.00186; between yield and epsUd the
        ' stress rises linearly to ftd.
        vector(0) = -epsUd
        vector2(0) = -ftd
        vector(1) = -fyd / EAcc
        vector2(1) = -fyd
        vector(2) = 0
        vector2(2) = 0

        ' The tension points mirror the compression ones exactly.
        vector(3) = -vector(1)
        vector2(3) = -vector2(1)
        vector(4) = -vector(0)
        vector2(4) = -vector2(0)

        Call matrBan.MatrBanali.copiaVettore(vector, vector1, 1, -1)
        Call matrBan.MatrBanali.copiaVettore(vector2, vectord, 1, -1)
        ' Both point sets are identical here, and the post-rupture modulus is passed in two
        ' argument positions.
        Call pfd.utl_ParametriMateriale(punmat, _
                                       5, _
                                       EdopoRott, _
                                       vector, vector2, _
                                       vector1, vectord, EdopoRott, ritorno)

        ' Strain bounds are ±epsUd.
        pfd.minmat_ec2(punmat) = vector(0)
        pfd.maxmat_ec2(punmat) = vector(4)
        pfd.desmat_ec2(punmat) = descri
    End Sub

    ''' <summary>
    ''' Same two-slot setup as CA2_inserisciMaterialiSLU, but from explicit numbers instead of a
    ''' materials record.
    ''' </summary>
    Public Sub CA21_inserisciMatGenerici_Slu(ByVal pfd As PfdEc2, _
                            ByVal epsC2 As Double, _
                            ByVal epsCu As Double, _
                            ByVal fcd As Double, _
                            ByVal epsUd As Double, _
                            ByVal fyd As Double, _
                            ByVal ftd As Double, _
                    Optional ByVal EclsDopoRott As Double = CA1_ECLSDOPOROTTURA, _
                    Optional ByVal Eacc As Double = CA1_EACCIAIO, _
                    Optional ByVal EaDopoRott As Double = CA1_EACCDOPOROTTURA, _
                    Optional ByRef ritorno As Integer = 1)

        ' Slot 0 concrete and slot 1 steel, matching the pointers set by the geometry and bar
        ' routines.
        pfd.nromat_ec2 = 2
        CA21_impostaMatClsGenerico_Slu(pfd, 0, epsC2, epsCu, fcd, EclsDopoRott, "cls_slu", ritorno)
        If ritorno = 0 Then
            Exit Sub
        End If
        CA21_impostaMatAccGenerico_Slu(pfd, 1, epsUd, fyd, ftd, Eacc, EaDopoRott, "ferri_slu", ritorno)
        If ritorno = 0 Then
            Exit Sub
        End If
    End Sub

    'INSERISCE DEI MATERIALI GENERICI PER RISOLVERE IL CALCOLO IN TA. NON
    '   VA BENE PER IL CALCOLO DELLE TENSIONI CON N=2. PER COME SONO SCRITTI I
    '   CAMPI, SONO VALIDE SOLO PER IL CALCOLO N=2.
    Public Sub CA21_inserisciMatGenerici_TA(ByVal pfd As PfdEc2, _
                            ByVal SammCls As Double, _
                            ByVal SammAcc As Double, _
                    Optional ByVal Ecls As Double = CA1_ECLS, _
                    Optional ByVal cOmog As Double = CA1_COMOG, _
                    Optional ByRef ritorno As Integer = 1, _
                    Optional ByRef epsammcls As Double = 1, _
                    Optional ByRef epsammacc As Double = 1)

        ' A zero or negative modulus or ratio is refused before any division, and no output is
        ' touched.
        If (Ecls < NULLOLOC_generico Or cOmog < NULLOLOC_generico) Then
            MsgBox("CA2_inserisciMateriali_TA: parametri inaccettabili.", MsgBoxStyle.Exclamation, TITOLOLOC)
            ritorno = 0
            Exit Sub
        End If

        'INSERISCO IL CALCESTRUZZO COMUNQUE.
        epsammcls = SammCls / Ecls
        ' Allowable strains are stress over modulus; with the defaults, 97.5 / 300000 = 0.000325
        ' for concrete and 2550 / (300000·15) ≈ 0.000567 for steel.
        epsammacc = SammAcc / (Ecls * cOmog)

        ritorno = 1
        ' The 0 and 1 passed below are the slot numbers that punmaa_ec2 and punmaf_ec2 use
        ' elsewhere in this module.
        pfd.nromat_ec2 = 2
        ' Concrete acts in compression only, bounded at −epsammcls.
        pfd.Utl_InserMaterElastCompress(-epsammcls, Ecls, 0, "elastico_solocompressione")
        Dim Eacc As Double = Ecls * cOmog
        ' Steel is linear in tension and compression between ±epsammacc, with modulus Ecls·cOmog.
        pfd.Utl_InserMaterElastico(-epsammacc, (epsammacc), Eacc, 1, "elastico_trazioneecompressione")
    End Sub


End Module


End Namespace
