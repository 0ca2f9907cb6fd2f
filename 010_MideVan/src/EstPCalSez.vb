' Provides geometric and reinforcement quantities for a cross-section held in a PfdEc2 object, a
' crack check built on them, a DatiAsseNeutro holder for neutral-axis data, and DatiDisegnoPfdEC2,
' which prepares styles and the strain, concrete-stress and bar-stress diagrams for a CAD drawing.
' The module-level helpers split the section by a line through a point pr with direction vr using
' G2d.PosizionePuntoRetta: the +1 side feeds the outputs named sx and the -1 side those named dx.
' NTC08Fessurazione chains these helpers around a point obtained from DatiAsseNeutro.
' DatiDisegnoPfdEC2 is prepared through PreparaPfdEC2, which runs CalcolaIngombro, PreparaStili
' and PreparaGeometria in that order, because style sizes and diagram spacing scale with the
' section size m_ingo. The mouse-info methods then read the scales and stress arrays that
' PreparaGeometria computed.
Imports System.Drawing
Imports MideVan03

Imports p_calsez
Imports p_calsez.materialiCA08_funzioniedati

<CLSCompliant(False)> _
Partial Public Module EstPCalSez

#Region "Copia Macro"

    ''' <summary>
    ''' Strain tolerance. DatiAsseNeutro treats the section as uniformly strained when m_defomin and
    ''' m_defomax differ by no more than this. In that case AltezzaUtile returns the full height and
    ''' ProfonditaAsseNeutro returns +Infinity.
    ''' </summary>
    Private Const DEFO_NULLA As Double = 1.0E-6
    ''' <summary>
    ''' Stress tolerance. When both the minimum and the maximum of the sampled concrete stresses, or
    ''' of the bar stresses, are within this of zero, PreparaGeometria draws a zero diagram centred
    ''' in its strip instead of dividing by the extremes.
    ''' </summary>
    Private Const TENS_NULLA As Double = 0.0001

    '
    ' Restituisce il poligono dei contorni
    '
    Public Function PoligonoContorno(pfd As pfd_classePrincipale.PfdEc2, pcon As Integer) As G2dPoligono
        ' Builds one polygon per contour pcon from its nrover_ec2 vertices, using zsez_ec2 as x
        ' and ysez_ec2 as y. Vertex order, and so orientation, is kept as stored, which
        ' CalcolaAreeContorniRetta and PreparaGeometria read through Antiorario.
        Dim pol As New G2dPoligono(pfd.nrover_ec2(pcon))
        For i As Integer = 0 To pfd.nrover_ec2(pcon) - 1
            pol.Vertice(i) = New G2dPunto(pfd.zsez_ec2(pcon, i), pfd.ysez_ec2(pcon, i))
        Next
        Return pol
    End Function
    '
    ' Restituisce le aree dei contorni nei 2 semispazi identificati dalla retta passante per il punto "pr" e parallela al verso "vr"
    '
    Public Sub CalcolaAreeContorniRetta(pfd As pfd_classePrincipale.PfdEc2, pr As G2dPunto, vr As G2dVettore, ByRef acsx As Double, ByRef acdx As Double)
        ' Both totals start at zero, so a null direction or a section without contours returns 0
        ' and 0.
        acsx = 0
        acdx = 0
        If (vr.Nullo) Then
            Exit Sub
        End If
        ' Each contour is cut separately by the line, and the pieces of all contours are summed
        ' into the two half-plane totals.
        For pcon As Integer = 0 To pfd.nrocon_ec2 - 1
            Dim p As G2dPoligono = PoligonoContorno(pfd, pcon)
            ' Orientation is read from the whole contour before cutting, so every piece of one
            ' contour gets the same sign.
            Dim ant As Boolean = p.Antiorario
            Dim t As New G2dTagliaPoligono
            t.Taglia(p, pr, vr)
            For i As Integer = 0 To t.NumeroPoligoni - 1
                ' Pieces with fewer than three vertices enclose no area and are skipped.
                If (t.Poligono(i).NumVertici >= 3) Then
                    Dim b As G2dPunto = t.Poligono(i).Baricentro
                    Dim a As Double = t.Poligono(i).Area
                    ' Anticlockwise contours contribute negative area and clockwise ones positive,
                    ' whatever sign Area returns. An anticlockwise piece therefore subtracts from
                    ' its side: a clockwise piece of 100 and an anticlockwise piece of 20 on the
                    ' same side give 80.
                    If (ant) Then
                        a = -Math.Abs(a)
                    Else
                        a = Math.Abs(a)
                    End If
                    ' A piece is assigned by its centroid: +1 adds to acsx and -1 to acdx. A
                    ' centroid reported as 0, on the line, counts on neither side.
                    Dim ip As Integer = G2d.PosizionePuntoRetta(pr, pr + vr, b)
                    If (ip = 1) Then
                        acsx += a
                    ElseIf (ip = -1) Then
                        acdx += a
                    End If
                End If
            Next
        Next
    End Sub
    '
    ' Calcola l'area dei ferri
    '
    Public Function CalcolaAreeFerri(pfd As pfd_classePrincipale.PfdEc2) As Double
        ' Sums afer_ec2 over all nrofer_ec2 bars; with no bars the result is 0.
        Dim aftot As Double
        aftot = 0
        For f As Integer = 0 To pfd.nrofer_ec2 - 1
            aftot += pfd.afer_ec2(f)
        Next
        Return aftot
    End Function
    '
    ' Restituisce le aree dei ferri nei 2 semispazi identificati dalla retta passante per il punto "pr" e parallela al verso "vr"
    '
    Public Sub CalcolaAreeFerriRetta(pfd As pfd_classePrincipale.PfdEc2, pr As G2dPunto, vr As G2dVettore, ByRef afsx As Double, ByRef afdx As Double)
        ' Each bar is treated as a point at (zfer_ec2, yfer_ec2), and its whole area goes to the
        ' side its centre falls on. Bars centred exactly on the line (position 0) are left out of
        ' both totals, and a null vr returns 0 and 0.
        afsx = 0
        afdx = 0
        If (vr.Nullo) Then
            Exit Sub
        End If
        For f As Integer = 0 To pfd.nrofer_ec2 - 1
            Dim p As New G2dPunto(pfd.zfer_ec2(f), pfd.yfer_ec2(f))
            Dim ip As Integer
            ip = G2d.PosizionePuntoRetta(pr, pr + vr, p)
            If (ip = 1) Then
                afsx += pfd.afer_ec2(f)
            ElseIf (ip = -1) Then
                afdx += pfd.afer_ec2(f)
            End If
        Next
    End Sub
    '
    ' Restituisce la tensione media nei 2 semispazi identificati dalla retta passante per il punto "pr" e parallela al verso "vr"
    '
    Public Sub CalcolaTensMedieFerriRetta(pfd As pfd_classePrincipale.PfdEc2, pr As G2dPunto, vr As G2dVettore, ByRef sfsx As Double, ByRef sfdx As Double)
        ' tensione media nei 2 semispazi
        sfsx = 0
        sfdx = 0
        If (vr.Nullo) Then
            Exit Sub
        End If
        ' These hold the running bar areas per side. They are the weights that make each output
        ' the area-weighted mean of utl_sigmaFerro_: bars of area 2 and 1 at stresses 200 and 100
        ' give (400 + 100) / 3 = 166.67 on their side.
        Dim aftsx As Double = 0
        Dim aftdx As Double = 0
        For f As Integer = 0 To pfd.nrofer_ec2 - 1
            Dim p As New G2dPunto(pfd.zfer_ec2(f), pfd.yfer_ec2(f))
            Dim ip As Integer
            ip = G2d.PosizionePuntoRetta(pr, pr + vr, p)
            If (ip = 1) Then
                aftsx += pfd.afer_ec2(f)
                sfsx += pfd.utl_sigmaFerro_(f) * pfd.afer_ec2(f)
            ElseIf (ip = -1) Then
                aftdx += pfd.afer_ec2(f)
                sfdx += pfd.utl_sigmaFerro_(f) * pfd.afer_ec2(f)
            End If
        Next
        ' A side with no bar area keeps its sum of 0 instead of dividing by zero, so an empty side
        ' reports a mean stress of 0.
        If (aftsx > 0) Then
            sfsx = sfsx / aftsx
        End If
        If (aftdx > 0) Then
            sfdx = sfdx / aftdx
        End If
    End Sub
    '
    ' Restituisce la distanza del ferro più vicino da un punto "pr" con verso "vr" 
    ' Sul lato "sx" se "csx" è true e restituisce poi il lato "sx"
    ' Sul lato "dx" se "csx" è false e restituisce poi il lato "dx"
    ' Restituisce 0 se non ci sono ferri o contorni, +INF se non ci sono ferri sul lato richiesto
    '
    Public Function CalcolaRicoprimentoFerriRetta(pfd As pfd_classePrincipale.PfdEc2, pr As G2dPunto, vr As G2dVettore, vc As G2dVettore, csx As Boolean) As Double
        ' Returns 0 for a null line direction, or when there are no bars or no contours. This 0
        ' differs from the +Infinity returned when bars exist but none lies on the requested side,
        ' or none of their rays meets a contour.
        If (vr.Nullo OrElse pfd.nrofer_ec2 <= 0 OrElse pfd.nrocon_ec2 <= 0) Then
            Return 0
        End If
        ' Contour polygons are built once here, so the per-bar loop below can intersect every
        ' contour without rebuilding them.
        Dim pol(pfd.nrocon_ec2 - 1) As G2dPoligono
        For p As Integer = 0 To pfd.nrocon_ec2 - 1
            pol(p) = PoligonoContorno(pfd, p)
        Next
        Dim ric As Double
        ' Starts at +Infinity so that the first measured cover always replaces it through
        ' Math.Min.
        ric = Double.PositiveInfinity
        For f As Integer = 0 To pfd.nrofer_ec2 - 1
            Dim peq As G2dPunto
            peq = New G2dPunto(pfd.zfer_ec2(f), pfd.yfer_ec2(f))
            Dim ip As Integer
            ip = G2d.PosizionePuntoRetta(pr, pr + vr, peq)
            ' csx True selects bars at position +1 and False selects bars at position -1. Bars
            ' lying on the line are never measured.
            If ((csx AndAlso ip = 1) OrElse (Not csx AndAlso ip = -1)) Then
                For c As Integer = 0 To pol.Length - 1
                    Dim jp As New G2dInsPunti()
                    ' A ray from the bar centre along vc is intersected with the contour; only
                    ' when intersections are found is the nearest one used.
                    If (pol(c).Interseca(peq, vc, jp, True) > 0) Then
                        If (jp.Numero > 0) Then
                            If (jp.Numero > 1) Then
                                ' Sorting by increasing distance from the bar centre puts the
                                ' closest intersection at index 0; a single hit needs no sort.
                                jp.OrdinaDistanzaCres(peq)
                            End If
                            ' diametro e ricoprimento equivalente
                            Dim diae As Double
                            ' Equivalent diameter of a circle with the bar area, 2 * sqrt(A / pi);
                            ' for example, A = 3.1416 gives 2.0.
                            diae = 2 * Math.Sqrt(pfd.afer_ec2(f) / Math.PI)
                            Dim ric0 As Double
                            ' Cover is the centre-to-boundary distance minus the bar radius: a
                            ' distance of 4.0 with a 1.6 diameter gives 3.2.
                            ric0 = G2d.DistanzaPuntoPunto(jp.Punto(0), peq) - 0.5 * diae
                            ' Clamped at 0, so a bar whose circle crosses the boundary gives zero
                            ' cover instead of a negative value.
                            ric0 = Math.Max(ric0, 0)
                            ' Keeps the smallest cover over all selected bars and all contours.
                            ric = Math.Min(ric, ric0)
                        End If
                    End If
                Next
            End If
        Next
        ' Callers get +Infinity if no selected bar found a boundary along vc.
        Return ric
    End Function
    '
    ' Restituisce il diametro equivalente dei ferri
    '
    Public Function CalcolaDiamEquivFerri(pfd As pfd_classePrincipale.PfdEc2) As Double
        ' Computes the equivalent diameter as sum(d^2) / sum(d), each d derived from its bar area.
        ' dfe starts at 0 by default, so no bars gives 0. Example: diameters 2 and 4 give (4 + 16)
        ' / 6 = 3.33.
        Dim dfe As Double
        Dim dfso As Double : dfso = 0
        For f As Integer = 0 To pfd.nrofer_ec2 - 1
            Dim df As Double        ' diametro del ferro attuale
            df = 2 * Math.Sqrt(pfd.afer_ec2(f) / Math.PI)
            dfe += df * df
            dfso += df
        Next
        ' The division is skipped when the diameters sum to zero, leaving 0.
        If (dfso > 0) Then
            dfe = dfe / dfso
        End If
        Return dfe
    End Function
    ''' <summary>
    ''' Restituisce il diametro equivalente nei 2 semispazi identificati dalla retta passante per "pr" e parallela al verso "vr"
    ''' </summary>
    ''' <param name="pfd"></param>
    ''' <param name="pr"></param>
    ''' <param name="vr"></param>
    ''' <param name="dfsx"></param>
    ''' <param name="dfdx"></param>
    ''' <remarks></remarks>
    Public Sub CalcolaDiamEquivFerriRetta(pfd As pfd_classePrincipale.PfdEc2, pr As G2dPunto, vr As G2dVettore, ByRef dfsx As Double, ByRef dfdx As Double)
        ' Uses the same sum(d^2) / sum(d) rule as CalcolaDiamEquivFerri, split by the side of the
        ' line each bar centre falls on. The afsx and afdx accumulators hold diameter sums, not
        ' areas. A null vr returns 0 and 0.
        dfsx = 0
        dfdx = 0
        If (vr.Nullo) Then
            Exit Sub
        End If
        Dim afsx As Double = 0
        Dim afdx As Double = 0
        For f As Integer = 0 To pfd.nrofer_ec2 - 1
            Dim p As New G2dPunto(pfd.zfer_ec2(f), pfd.yfer_ec2(f))
            Dim ip As Integer
            ip = G2d.PosizionePuntoRetta(pr, pr + vr, p)
            Dim dfe As Double
            dfe = 2 * Math.Sqrt(pfd.afer_ec2(f) / Math.PI)
            If (ip = 1) Then
                dfsx += dfe * dfe
                afsx += dfe
            ElseIf (ip = -1) Then
                dfdx += dfe * dfe
                afdx += dfe
            End If
        Next
        ' A side with no bars keeps 0, which NTC08Fessurazione treats as a failed check.
        If (afsx > 0) Then
            dfsx = dfsx / afsx
        End If
        If (afdx > 0) Then
            dfdx = dfdx / afdx
        End If
    End Sub


    ''' <summary>
    ''' Short form of the crack check. It runs the full overload with fixed coefficients kt = 0.4,
    ''' k1 = 0.8, k2 = 0.5, k3 = 3.4 and k4 = 0.425. It returns the mean strain esm, and the smaller
    ''' of the two crack-spacing values as dsmax; both stay 0 when the check returns False.
    ''' </summary>
    Public Function NTC08Fessurazione(pfd As pfd_classePrincipale.PfdEc2, pmat As materiali08_dati, ByRef esm As Double, ByRef dsmax As Double) As Boolean
        esm = 0
        dsmax = 0
        Dim at As Double
        Dim af As Double
        Dim ric As Double
        ' The positional arguments after the coefficients bind ric to lzcb, at to dsmax1 and af to
        ' dsmax2; ric is not used afterwards.
        If (NTC08Fessurazione(pfd, pmat, 0.4, 0.8, 0.5, 3.4, 0.425, ric, esm, at, af)) Then
            ' Example: dsmax1 = 238 and dsmax2 = 260 give dsmax = 238.
            dsmax = Math.Min(at, af)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Verifica a fessurazione secondo la NTC08
    ''' </summary>
    ''' <param name="pfd"></param>
    ''' <param name="pmat"></param>
    ''' <param name="kt"></param>
    ''' <param name="k1"></param>
    ''' <param name="k2"></param>
    ''' <param name="k3"></param>
    ''' <param name="k4"></param>
    ''' <param name="lzcb"></param>
    ''' <param name="esm"></param>
    ''' <param name="dsmax1"></param>
    ''' <param name="dsmax2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function NTC08Fessurazione(pfd As pfd_classePrincipale.PfdEc2, pmat As materiali08_dati, kt As Double, k1 As Double, k2 As Double, k3 As Double, k4 As Double, ByRef lzcb As Double, ByRef esm As Double, ByRef dsmax1 As Double, ByRef dsmax2 As Double) As Boolean
        ' All outputs are zeroed first, so every early False return leaves them at 0.
        lzcb = 0
        esm = 0
        dsmax1 = 0
        dsmax2 = 0
        Dim ric As Double
        Dim dan As New DatiAsseNeutro()
        ' Dati sulla tipologia della sezione
        If (dan.Calcola(pfd) = False) Then
            ' Fails when the neutral-axis data cannot be computed from pfd.
            Return (False)
        End If
        ' Verifica a fessurazione si effettua solo se l'asse neutro è interno alla sezione
        If (dan.StatoAsseNeutro <> p_calsez.Sdc.StatoAsseNeutro.Interno) Then
            ' The check goes on only when the neutral-axis state is Interno; any other state
            ' returns False.
            Return False
        End If
        ' Variabili
        Dim hef As Double
        ' Determinazione hef (altezza efficace)
        Dim heff1 As Double
        Dim heff2 As Double
        Dim heef As Double
        ' The effective depth hef is the smallest of 2.5 * (h - d), (h - x) / 3 and h / 2. Here h
        ' comes from AltezzaSezione, d from AltezzaUtile and x from ProfonditaAsseNeutro. Example:
        ' h = 50, d = 45 and x = 15 give 12.5, 11.67 and 25, so hef = 11.67.
        heff1 = 2.5 * (dan.AltezzaSezione() - dan.AltezzaUtile())
        heff2 = (dan.AltezzaSezione() - dan.ProfonditaAsseNeutro()) / 3.0
        heef = 0.5 * dan.AltezzaSezione()
        hef = Math.Min(Math.Min(heff1, heff2), heef)
        ' Punto di intersezione
        Dim pec As G2dPunto
        ' pec lies at distance hef from the tensioned edge along the normal. The line through pec
        ' parallel to the neutral axis bounds the effective tension region used below.
        pec = dan.PuntoSuAsseNormaleDaTens(hef)
        ' Variabili per le aree
        Dim acdx As Double
        Dim acsx As Double
        Dim ftdx As Double
        Dim ftsx As Double
        Dim vtd As G2dVettore
        Dim vct As G2dVettore
        ' Asse tesi
        vtd = dan.VersoreTensDx()
        ' vtd runs along the neutral axis and orients the cutting line. vct lies along the normal
        ' and gives the ray direction for the cover search.
        vct = dan.VersoreCompTens()
        ' Determinazione areacf, areaft, diamfd
        ' area acc.
        CalcolaAreeContorniRetta(pfd, pec, vtd, acdx, acsx)
        ' Each helper returns its +1 side first and its -1 side second, but here the locals named
        ' sx receive the second output. So acsx, ftsx, dfsxA and sfsxA all describe the -1
        ' half-plane, the same side that the False passed to CalcolaRicoprimentoFerriRetta
        ' selects. A non-positive area there ends the check with False.
        If (acsx <= 0) Then
            Return False
        End If
        ' area ferri
        CalcolaAreeFerriRetta(pfd, pec, vtd, ftdx, ftsx)
        ' With no bar area in that half-plane the reinforcement ratio below would be zero, so the
        ' check stops.
        If (ftsx <= 0) Then
            Return False
        End If
        'diam equiv.
        Dim dfdxA As Double
        Dim dfsxA As Double
        ' dfsxA is the equivalent diameter of the bars in the effective region; zero means there
        ' are no bars there.
        CalcolaDiamEquivFerriRetta(pfd, pec, vtd, dfdxA, dfsxA)
        If (dfsxA <= 0.0) Then
            Return False
        End If
        ' tens ferri
        Dim sfdxA As Double
        Dim sfsxA As Double
        CalcolaTensMedieFerriRetta(pfd, pec, vtd, sfdxA, sfsxA)
        ' A negative mean bar stress on that side ends the check with False; zero is accepted.
        If (sfsxA < 0) Then
            Return False
        End If
        ' ricoprimento
        ric = CalcolaRicoprimentoFerriRetta(pfd, pec, vtd, vct, False)
        ' lzcb is 5 * (c + phi / 2), with c the cover and phi the equivalent diameter; c = 3 and
        ' phi = 1.6 give 19. If the cover search returned +Infinity, lzcb and dsmax1 become
        ' +Infinity as well.
        lzcb = 5.0 * (ric + 0.5 * dfsxA)
        ' Determinazione della deformazione media
        Dim esmDx As Double
        Dim esmDxA As Double
        ' esmDx is the ratio m82_esacc_ / m82_ecm_, used below as the multiplier of the
        ' reinforcement ratio.
        esmDx = pmat.m82_esacc_() / pmat.m82_ecm_()
        Dim drofD As Double
        ' drofD is the reinforcement ratio, the bar area over the concrete area of the effective
        ' region; both were checked positive above.
        drofD = ftsx / acsx
        ' Mean strain: (sigma - kt * m82_fctm_ / rho * (1 + esmDx * rho)) / m82_esacc_. Example:
        ' sigma = 200, kt = 0.4, m82_fctm_ = 2.6, rho = 0.02, m82_esacc_ = 200000 and m82_ecm_ =
        ' 32000. The subtracted term is 52 * 1.125 = 58.5, giving (200 - 58.5) / 200000 =
        ' 7.075e-4.
        esmDxA = (sfsxA - kt * (pmat.m82_fctm_() / drofD) * (1 + esmDx * drofD)) / pmat.m82_esacc_()
        Dim zn As Double
        ' Lower bound of 0.6 * sigma / m82_esacc_, which is 6.0e-4 in the example, so esm =
        ' 7.075e-4. When the subtracted term exceeds sigma, the first value turns negative and
        ' this bound applies.
        zn = 0.6 * sfsxA / pmat.m82_esacc_()
        esm = Math.Max(esmDxA, zn)
        ' Determinazione della massima distanza tra le fessure
        ' primo modo
        dsmax1 = (k3 * ric) + k1 * k2 * k4 * dfsxA / drofD
        ' Secondo modo
        dsmax2 = 1.3 * (dan.AltezzaSezione() - dan.ProfonditaAsseNeutro())
        ' dsmax1 is k3 * c + k1 * k2 * k4 * phi / rho; with the default coefficients, c = 30, phi
        ' = 16 and rho = 0.02 give 102 + 136 = 238. dsmax2 is 1.3 * (h - x). The result is
        ' accepted only if all four outputs are non-negative.
        If (lzcb >= 0 AndAlso esm >= 0 AndAlso dsmax1 >= 0 AndAlso dsmax2 >= 0) Then
            Return True
        End If
        ' Any negative result resets all outputs to 0 before returning False, matching the early
        ' exits.
        lzcb = 0
        esm = 0
        dsmax1 = 0
        dsmax2 = 0
        Return False
    End Function

    ''' <summary>
    ''' Stato di deformazione a rottura della sezione
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class DatiAsseNeutro
        ''' <summary>
        ''' Holds the neutral-axis and strain data of a section: the two extreme points m_pminf and
        ''' m_pmsup, the axis point and directions, and the edge strains. The test m_defoinf &gt;=
        ''' m_defosup decides throughout which edge is tensioned. When it holds, m_pminf is the
        ''' tension edge and m_pmsup the compressed one. The public members only read these fields.
        ''' </summary>
        Private m_ingz As Double
        Private m_ingy As Double                    ' Ingombro e punto medio
        Private m_pmed As G2dPunto
        Private m_pminf As G2dPunto                 ' Punto min Y ROT
        Private m_pmsup As G2dPunto                 ' Punto max Y ROT
        Private m_angan As Double                   ' angolo dell'asse neutro rad
        Private m_sdse As p_calsez.Sdc.StatoDefoSezione      ' Stato di deformazione della sezione
        Private m_poan As p_calsez.Sdc.StatoAsseNeutro       ' Posizione asse neutro
        Private m_ptan As G2dPunto                  ' Punto su asse neutro
        Private m_vean As G2dVettore                ' Versore asse neutro
        Private m_veno As G2dVettore                ' Versore normale
        Private m_pesup As G2dPunto                 ' punto del vertice superiore ROT
        Private m_desup As Double
        Private m_peinf As G2dPunto                 ' punto del vertice inferiore ROT
        Private m_deinf As Double
        Private m_pesin As G2dPunto                 ' punto del vertice sinistro ROT
        Private m_desin As Double
        Private m_dedes As Double
        Private m_pedes As G2dPunto                 ' punto del vertice destro ROT
        Private m_defoinf As Double                 ' Defo al bordo inferiore
        Private m_defosup As Double                 ' Defo al bordo superiore
        Private m_defomin As Double                 ' Defo minima della sezione
        Private m_defomax As Double                 ' Defo massima della sezione
        ''' <summary>
        ''' AltezzaUtile measures the effective depth from this point to the compressed edge.
        ''' </summary>
        Private m_pdfe As G2dPunto                  ' Punto di fessurazione

#Region "Properties"
        Public ReadOnly Property IngPuntoMedio() As G2dPunto
            Get
                Return m_pmed
            End Get
        End Property
        Public ReadOnly Property IngZ() As Double
            Get
                Return m_ingz
            End Get
        End Property
        Public ReadOnly Property IngY() As Double
            Get
                Return m_ingy
            End Get
        End Property
        Public ReadOnly Property AngoloIngY() As Double
            Get
                Return m_ingy
            End Get
        End Property
        ''' <summary>
        ''' Converts the stored radians to degrees; AngoloAsseNeutroRad returns the raw value.
        ''' </summary>
        Public ReadOnly Property AngoloAsseNeutro() As Double
            Get
                Return (m_angan * 180.0 / Math.PI)
            End Get
        End Property
        Public ReadOnly Property AngoloAsseNeutroRad() As Double
            Get
                Return (m_angan)
            End Get
        End Property
        Public ReadOnly Property StatoDefoSezione() As p_calsez.Sdc.StatoDefoSezione
            Get
                Return m_sdse
            End Get
        End Property
        Public ReadOnly Property StatoAsseNeutro() As p_calsez.Sdc.StatoAsseNeutro
            Get
                Return m_poan
            End Get
        End Property
        Public ReadOnly Property PuntoAsseNeutro() As G2dPunto
            Get
                Return m_ptan
            End Get
        End Property
        Public ReadOnly Property VersoreAsseNeutro() As G2dVettore
            Get
                Return m_vean
            End Get
        End Property
        Public ReadOnly Property VersoreNormale() As G2dVettore
            Get
                Return m_veno
            End Get
        End Property
        Public ReadOnly Property DefoMinSezione() As Double
            Get
                Return m_defomin
            End Get
        End Property
        Public ReadOnly Property DefoMaxSezione() As Double
            Get
                Return m_defomax
            End Get
        End Property
        Public ReadOnly Property VerticeSup() As G2dPunto
            Get
                Return m_pesup
            End Get
        End Property
        Public ReadOnly Property VerticeInf() As G2dPunto
            Get
                Return m_peinf
            End Get
        End Property
        Public ReadOnly Property VerticeSin() As G2dPunto
            Get
                Return m_pesin
            End Get
        End Property
        Public ReadOnly Property VerticeDes() As G2dPunto
            Get
                Return m_pedes
            End Get
        End Property
        Public ReadOnly Property DefoInf() As Double
            Get
                Return m_defoinf
            End Get
        End Property
        Public ReadOnly Property DefoSup() As Double
            Get
                Return m_defosup
            End Get
        End Property
        ''' <summary>
        ''' The four direction helpers flip m_veno or m_vean by 180 degrees depending on which edge
        ''' strain is larger. This keeps VersoreTensComp opposite VersoreCompTens, and VersoreTensDx
        ''' opposite VersoreCompDx. Equal edge strains take the first branch.
        ''' </summary>
        Public Function VersoreTensComp() As G2dVettore
            If (m_defoinf >= m_defosup) Then
                Return m_veno
            End If
            Return m_veno.Ruotato180a()
        End Function
        Public Function VersoreCompTens() As G2dVettore
            If (m_defoinf >= m_defosup) Then
                Return m_veno.Ruotato180a()
            End If
            Return m_veno
        End Function
        Public Function VersoreTensDx() As G2dVettore
            If (m_defoinf >= m_defosup) Then
                Return m_vean
            End If
            Return m_vean.Ruotato180a()
        End Function
        Public Function VersoreCompDx() As G2dVettore
            If (m_defoinf >= m_defosup) Then
                Return m_vean.Ruotato180a()
            End If
            Return m_vean
        End Function
        ''' <summary>
        ''' The height is the straight distance between the two extreme points, so it does not
        ''' depend on the strain state.
        ''' </summary>
        Public Function AltezzaSezione() As Double
            Return G2d.DistanzaPuntoPunto(m_pminf, m_pmsup)
        End Function
        Public Function AltezzaUtile() As Double
            ' Effective depth runs from m_pdfe to the compressed edge when the axis is not Esterno
            ' and the strains differ by more than DEFO_NULLA; otherwise the full height is
            ' returned.
            If (m_poan <> p_calsez.Sdc.StatoAsseNeutro.Esterno AndAlso Math.Abs(m_defomin - m_defomax) > DEFO_NULLA) Then
                If (m_defoinf >= m_defosup) Then
                    Return (G2d.DistanzaPuntoPunto(m_pdfe, m_pmsup))
                End If
                Return (G2d.DistanzaPuntoPunto(m_pdfe, m_pminf))
            Else
                Return (AltezzaSezione)
            End If
        End Function
        Public Function ProfonditaAsseNeutro() As Double
            ' Returns +Infinity for a Nulla state or a uniform strain. Otherwise it returns the
            ' distance from the axis point m_ptan to the compressed edge.
            If (m_sdse = p_calsez.Sdc.StatoDefoSezione.Nulla OrElse Math.Abs(m_defomin - m_defomax) <= DEFO_NULLA) Then
                Return (Double.PositiveInfinity)
            End If
            If (m_defoinf >= m_defosup) Then
                Return (G2d.DistanzaPuntoPunto(m_ptan, m_pmsup))
            End If
            Return (G2d.DistanzaPuntoPunto(m_ptan, m_pminf))
        End Function
        ''' <summary>
        ''' Punto sull'asse neutro a distanza "d" dal Bordo compresso (con segno).
        ''' </summary>
        ''' <param name="d"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function PuntoSuAsseNormaleDaComp(ByVal d As Double) As G2dPunto
            ' Starts from the compressed edge and moves d along m_veno, with the sign chosen per
            ' branch. The edge is m_pmsup when m_defoinf >= m_defosup, otherwise m_pminf.
            ' PuntoSuAsseNormaleDaTens mirrors this from the tensioned edge.
            If (m_defoinf >= m_defosup) Then
                Return (m_pmsup + m_veno.Ruotato180a() * d)
            End If
            Return (m_pminf + m_veno * d)
        End Function
        ''' <summary>
        ''' Punto sull'asse neutro a distanza "d" dal Bordo teso (con segno).
        ''' </summary>
        ''' <param name="d"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function PuntoSuAsseNormaleDaTens(ByVal d As Double) As G2dPunto
            ' NTC08Fessurazione calls this with d = hef to place the line bounding the effective
            ' tension region.
            If (m_defoinf >= m_defosup) Then
                Return (m_pminf + m_veno * d)
            End If
            Return (m_pmsup + m_veno.Ruotato180a() * d)
        End Function
#End Region

#Region "Sub New e Azzera"
        ''' <summary>
        ''' The default constructor only resets the fields; NTC08Fessurazione and PreparaGeometria
        ''' then call Calcola and check its result.
        ''' </summary>
        Public Sub New()
            Azzera()
        End Sub

        ''' <summary>
        ''' The Boolean returned by Calcola is discarded here. A caller that needs to know whether
        ''' the computation succeeded must use the default constructor and call Calcola itself.
        ''' </summary>
        Public Sub New(pfd As pfd_classePrincipale.PfdEc2)
            Calcola(pfd)
        End Sub

        ''' <summary>
        ''' Resets every point, vector and number to zero and both states to Indefinito.
        ''' </summary>
        Private Sub Azzera()
            ' ingombro e punto medio
            m_ingz = 0.0
            m_ingy = 0.0
            m_pmed = G2dPunto.Zero
            ' punti estremi della sezione
            m_pminf = G2dPunto.Zero      ' Punto min Y ROT
            m_pmsup = G2dPunto.Zero      ' Punto max Y ROT
            ' angolo dell'asse neutro
            m_angan = 0.0                ' rad
            ' Stato di deformazione della sezione
            m_sdse = p_calsez.Sdc.StatoDefoSezione.Indefinito
            ' Posizione asse neutro
            m_poan = p_calsez.Sdc.StatoAsseNeutro.Indefinito
            ' Punto su asse neutro
            m_ptan = G2dPunto.Zero
            ' Versori
            m_vean = G2dVettore.Zero           ' Versore asse neutro
            m_veno = G2dVettore.Zero           ' Versore normale
            ' definizione dei limiti della sezione sull'asse normale
            m_pesup = G2dPunto.Zero
            m_desup = 0.0
            m_peinf = G2dPunto.Zero
            m_deinf = 0.0
            m_pesin = G2dPunto.Zero
            m_desin = 0.0
            m_pedes = G2dPunto.Zero
            m_dedes = 0.0
            m_defoinf = 0.0
            m_defosup = 0.0
            m_defomin = 0.0
            m_defomax = 0.0
            ' Punto di fessurazione
            m_pdfe = G2dPunto.Zero
        End Sub
#End Region
    End Class

#Region "Copia Osservazione"
    ''' <summary>
    ''' Prepares and keeps everything needed to draw a PfdEc2 section and its diagrams. That
    ''' includes per-material options, CAD styles sized from the section size, the contour polygons,
    ''' the neutral-axis data and hinge points for three diagram strips. It also keeps the scales
    ''' and labels of the strain, concrete-stress and bar-stress diagrams. InfoPunto answers mouse
    ''' queries from the same data.
    ''' </summary>
    Public Class DatiDisegnoPfdEC2

        ' spessore tratti in cm
        Private Const coe_sptrco As Single = 0.002   ' contorni
        Private Const coe_sptrfo As Single = 0.002   ' ferri
        Private Const coe_sptrfe As Single = 0.002   ' Fori
        Private Const coe_sptrdg As Single = 0.002   ' contorni diagrammi
        Private Const coe_sptriv As Single = 0.004   ' Indicazioni varie
        ' diametro cerchietti in cm
        Private Const coe_diiv As Single = 0.01   ' Indicazioni varie
        ' altri spessori in cm
        Private Const coe_sptrpc As Single = 0.001   ' punti cardine
        Private Const coe_sptrac As Single = 0.001   ' Assi collegamento
        ' lunghezza TRATTEGGIO =  dimensione testo * coe_lutrac
        Private Const coe_lutrac As Single = 0.02    ' lunghezza tratti
        ' dimensioni diagrammi
        Private Const coe_diadis As Single = 0.05   ' distanza dall'asse neutro
        ''' <summary>
        ''' m_diadis = m_ingo * coe_diadis is the gap before each diagram strip, and m_dialar =
        ''' m_ingo * coe_dialar is the strip width.
        ''' </summary>
        Private Const coe_dialar As Single = 0.25   ' lunghezza
        ' dettaglio diagramma
        Private Const coe_diadp0 As Single = 0.0001   ' distanza punti minima
        ''' <summary>
        ''' Sampling distances for the stress diagram. coe_diadp0 sets the offset of the points
        ''' placed either side of a contour boundary, and coe_diadp1 sets the maximum spacing passed
        ''' to DistanzaMax.
        ''' </summary>
        Private Const coe_diadp1 As Single = 0.01   ' distanza punti massima
        ' dim testi
        Private Const coe_labafe As Single = 0.005   ' dimensione testo label ferri
        Private Const coe_altedg As Single = 0.02    ' dimensione testo diagrammi
        Private Const coe_alteit As Single = 0.02    ' Dimensione testi

        ''' <summary>
        ''' Keyed by the material description truncated at its first underscore; see UsaContorno.
        ''' </summary>
        Private m_opzmat As Dictionary(Of String, OpzioniMateriale) ' opzioni materiali

        ''' <summary>
        ''' Overall section size from CalcolaIngombro; it falls back to 1 when that fails.
        ''' </summary>
        Private m_ingo As Single                     ' dimensione ingombro
        Private m_pmed As G2dPunto                   ' punto baricentro sezione
        Private m_sttrco As CadStileTratto           ' stile tratto contorni
        Private m_strepi As CadStileRetino           ' stile retino pieni
        Private m_strevu As CadStileRetino           ' stile retino vuoti
        Private m_sttrfo As CadStileTratto           ' stile tratto fori
        Private m_strefo As CadStileRetino           ' stile retino fori
        Private m_sttrfe As CadStileTratto           ' stile tratto ferri
        Private m_strefe As CadStileRetino           ' stile retino pieni
        Private m_sttrdg As CadStileTratto           ' stile tratto diagramma generico
        Private m_stredgde As CadStileRetino         ' stile retino diagramma defo
        Private m_stredgte As CadStileRetino         ' stile retino diagramma tens
        Private m_stredgfe As CadStileRetino         ' stile retino diagramma ferr
        Private m_sttedg As CadStileTesto            ' stile testo diagrammi
        Private m_sttriv As CadStileTratto           ' stile tratto indicazioni varie
        Private m_sttrpc As CadStileTratto           ' stile tratto punti cardine
        Private m_sttrac As CadStileTratto           ' stile tratto assi di collegamento
        ' dati per disegno di diagrammi
        Private m_pol(-1) As G2dPoligono             ' contorni della sezione
        Private m_dan As DatiAsseNeutro              ' asse neutro sezioni
        Private m_diadis As Double                   ' distanza punti diagrammi dall'a.n.
        Private m_dialar As Double                   ' lunghezza per defo max e/o min
        ''' <summary>
        ''' Point pairs at the lower and upper vertex levels. m_pc0 is computed from VerticeSin,
        ''' m_pc2 from VerticeDes, and m_pc1 from the sampling point pdt.
        ''' </summary>
        Private m_pc0(1) As G2dPunto                 ' punti cerniera per diagrammi
        Private m_pc1(1) As G2dPunto                 ' punti cerniera per diagrammi
        Private m_pc2(1) As G2dPunto                 ' punti cerniera per diagrammi
        ''' <summary>
        ''' Six points per diagram strip. Indices 0/1 and 4/5 are its two side lines at the lower
        ''' and upper levels, and 2/3 is the zero line that PreparaGeometria places.
        ''' </summary>
        Private m_pc3(5) As G2dPunto                 ' punti cerniera per diagrammi
        Private m_pc4(5) As G2dPunto                 ' punti cerniera per diagrammi
        Private m_pc5(5) As G2dPunto                 ' punti cerniera per diagrammi
        Private m_pan(1) As G2dPunto                 ' punto asse neutro
        ' dati per diagramma deformazioni
        Private m_tesdef0 As String                  ' testo defo inf
        Private m_tesdef1 As String                  ' testo defo sup
        ''' <summary>
        ''' Drawing length per unit of strain; the plotted range spans m_dialar.
        ''' </summary>
        Private m_sdef As Double                     ' scala defo
        Private m_pold As G2dPoligono                ' poligono diagramma
        Private m_ip As G2dInsPunti                  ' intersezioni rette
        Private m_diadp0 As Double                   ' distanza punti diagrammi minima
        Private m_diadp1 As Double                   ' distanza punti diagrammi massima
        ' dati per diagramma tensioni
        Private m_pten As G2dInsPunti                ' punti
        Private m_tensmin As Double                  ' tens min
        Private m_tensmax As Double                  ' tens max
        ''' <summary>
        ''' One stress per sample point of m_pten, at the same index.
        ''' </summary>
        Private m_tens(-1) As Double                 ' tens
        Private m_testen0 As String                  ' testo tens min
        Private m_testen1 As String                  ' testo tens max
        Private m_testen2 As String                  ' testo tensione nel caso nullo
        Private m_sten As Double                     ' scala tens
        Private m_polt As G2dPoligono                ' poligono tens
        ' dati per diagramma forze ferri
        Private m_fermin As Double                      ' frz min
        Private m_fermax As Double                      ' frz max
        Private m_tesfer0 As String                     ' testo frz min
        Private m_tesfer1 As String                     ' testo frz max
        Private m_tesfer2 As String                     ' testo frz nel caso nullo
        Private m_sfer As Double                        ' scala frz
        ''' <summary>
        ''' One stress per bar, in bar order.
        ''' </summary>
        Private m_tfer(-1) As Double                    ' tens ferri
        ''' <summary>
        ''' InfoPuntoFerr reads this at index 2 * bar + 1, so it holds two points per bar.
        ''' </summary>
        Private m_punf(-1) As G2dPunto                  ' punti per label

        ''' <summary>
        ''' Styles, polygons and scales start empty or zero, and m_dan starts as an empty
        ''' DatiAsseNeutro; PreparaPfdEC2 fills them.
        ''' </summary>
        Public Sub New()
            m_opzmat = New Dictionary(Of String, OpzioniMateriale)
            m_ingo = 0
            m_pmed = G2dPunto.Zero
            m_sttrco = Nothing
            m_strepi = Nothing
            m_strevu = Nothing
            m_sttrfo = Nothing
            m_strefo = Nothing
            m_sttrfe = Nothing
            m_strefe = Nothing
            m_sttrdg = Nothing
            m_stredgde = Nothing
            m_stredgte = Nothing
            m_stredgfe = Nothing
            m_sttedg = Nothing
            m_sttriv = Nothing
            m_sttrpc = Nothing
            m_sttrac = Nothing
            m_diadis = 0
            m_dialar = 0
            m_dan = New DatiAsseNeutro
            m_tesdef0 = String.Empty
            m_tesdef1 = String.Empty
            m_sdef = 0
            m_pold = Nothing
            m_ip = Nothing
            m_diadp0 = 0
            m_diadp1 = 0
            m_pten = Nothing
            m_tensmin = 0
            m_tensmax = 0
            m_testen0 = String.Empty
            m_testen1 = String.Empty
            m_testen2 = String.Empty
            m_sten = 0
            m_polt = Nothing
            m_fermin = 0
            m_fermax = 0
            m_tesfer0 = String.Empty
            m_tesfer1 = String.Empty
            m_tesfer2 = String.Empty
            m_sfer = 0
        End Sub
        '
        ' Invia punto punter col mouse alle coordinate x y
        '
        Public Sub InfoPunto(ccad As CtrMiniCad, x As Integer, y As Integer, dpix As Integer)
            ' Handles a mouse query at pixel x, y. CadRicercaInfo looks up the entity there using
            ' dpix and returns its info text si, its text sp and a point. Only entities whose info
            ' carries a pfd_tipo value get a label.
            Dim p As G2dPunto
            Dim si As String
            Dim ti As String = String.Empty
            si = String.Empty
            Dim sp As String = String.Empty
            ccad.CadRicercaInfo(x, y, dpix, ti, si, sp, p)
            ' CadRicercaInfo returns a sheet point, while labels are placed in real coordinates.
            p = ccad.CadPuntoRealeDaFoglio(p.x, p.y)
            ' controllo se è un punto PFD
            If (si.Contains("pfd_tipo") = False) Then
                ' Entities without pfd_tipo in their info are not PFD diagram parts and get no
                ' label.
                Exit Sub
            End If
            Dim tipo As String
            tipo = String.Empty
            ' The value after "=" for the key pfd_tipo selects the diagram; when extraction fails,
            ' nothing is drawn.
            If (FunzioniBanali.EstraiStringaDaTesto(si, "pfd_tipo", tipo, "=") = False) Then
                Exit Sub
            End If
            ' definizione stile testo
            Dim sttesi As CadStileTesto
            ' The temporary text style is reused if present, and its height is reset to m_ingo *
            ' coe_alteit each time. Labels therefore follow the last prepared section size.
            sttesi = ccad.CadStili.StileTesto("PFDInfoTemporanee")
            If (sttesi Is Nothing) Then
                sttesi = ccad.CadStili.AggiungiStileTesto("PFDInfoTemporanee", m_ingo * coe_alteit, "Arial", False)
            End If
            ' Real-unit sizes make the label height scale with the drawing, like the other PFD
            ' styles.
            sttesi.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            sttesi.Testo.Altezza = m_ingo * coe_alteit
            sttesi.UsaBordo = False
            sttesi.UsaRiempimentoTesto = False
            ccad.CadStili.AttivaStileTesto(sttesi.Indice)
            ' Tipo di info da inviare
            Select Case (tipo)
                ' dgtens goes to the concrete-stress diagram and dgferr to the bar-stress diagram;
                ' any other type is ignored.
                Case ("dgtens")
                    InfoPuntoTens(ccad, si, sp, p, sttesi.Testo.Altezza)
                Case ("dgferr")
                    InfoPuntoFerr(ccad, si, sp, p, sttesi.Testo.Altezza)
            End Select
        End Sub
        ''' <summary>
        ''' Setta le opzioni per il materiale
        ''' </summary>
        ''' <param name="desmat"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Default Public Property OpzMat(desmat As String) As OpzioniMateriale
            Get
                ' A missing key makes the Dictionary indexer throw KeyNotFoundException. It is
                ' caught here, so the getter returns Nothing, which UsaContorno and the colour
                ' helpers treat as defaults.
                Try
                    Return m_opzmat(desmat)
                Catch ex As Exception
                End Try
                Return Nothing
            End Get
            Set(value As OpzioniMateriale)
                ' Assigning through the Dictionary indexer adds or replaces the entry; any
                ' exception is swallowed, with Add tried as a fallback.
                Try
                    m_opzmat(desmat) = value
                Catch ex As Exception
                    Try
                        m_opzmat.Add(desmat, value)
                    Catch ex1 As Exception
                    End Try
                End Try
            End Set
        End Property
        ''' <summary>
        ''' Returns False instead of throwing when the key already exists, so this method never
        ''' overwrites an existing option.
        ''' </summary>
        Public Function OpzMatAggiungi(desmat As String, opzmat As OpzioniMateriale) As Boolean
            Try
                m_opzmat.Add(desmat, opzmat)
                Return True
            Catch ex As Exception
            End Try
            Return False
        End Function
        ''' <summary>
        ''' Builds the options from the two flags and two colours and adds them under desmat, with
        ''' the same duplicate rule.
        ''' </summary>
        Public Function OpzMatAggiungi(desmat As String, dc As Boolean, cc As Color, df As Boolean, cf As Color) As Boolean
            Dim opzmat As New OpzioniMateriale(dc, cc, df, cf)
            Return OpzMatAggiungi(desmat, opzmat)
        End Function
        ''' <summary>
        ''' Dictionary.Remove returns False when the key is absent.
        ''' </summary>
        Public Function OpzMatRimuovi(desmat As String) As Boolean
            Try
                Return m_opzmat.Remove(desmat)
            Catch ex As Exception
            End Try
            Return False
        End Function
        ''' <summary>
        ''' After clearing, every contour and bar is drawn with the default colours.
        ''' </summary>
        Public Sub OpzMatSvuota()
            m_opzmat.Clear()
        End Sub
        '
        ' Prepara stili e dati per PfdEc2
        '
        Public Sub PreparaPfdEC2(pfd As pfd_classePrincipale.PfdEc2, dis As ICadDisegno, pdt As G2dPunto)
            ' calcolo ingombro
            CalcolaIngombro(pfd)
            ' personalizzazione stili
            PreparaStili(dis)
            ' poligoni dei materiali
            PreparaGeometria(pfd, pdt)
        End Sub
        '
        ' Verifica se il punto cade entro i limiti della sezione lungo l'asse neutro
        '
        Public Function PuntoInLimitiSezione(p As G2dPunto) As Boolean
            ' True when the projection of p onto the neutral-axis direction, measured from
            ' m_pc0(0), lies between 0 and the length from m_pc0(0) to m_pc2(0). With a length of
            ' 40, projections of -1 or 41 return False, while 0 and 40 return True.
            ' PreparaGeometria sets m_pc0 and m_pc2 before calling it.
            Dim vsez As New G2dVettore(m_pc0(0), m_pc2(0))
            Dim vpun As New G2dVettore(m_pc0(0), p)
            If (vpun * m_dan.VersoreAsseNeutro < 0) Then
                Return False
            End If
            If (vpun * m_dan.VersoreAsseNeutro > vsez.Modulo) Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Cuts the material description at its first underscore before the lookup, so ABC_2
        ''' becomes ABC. Contours of materials without options are drawn.
        ''' </summary>
        Private Function UsaContorno(pfd As pfd_classePrincipale.PfdEc2, pcon As Integer) As Boolean
            Dim desmat As String
            desmat = pfd.desmat_ec2(pfd.punmaa_ec2(pcon))
            Dim n As Integer
            n = desmat.IndexOf("_"c)
            If (n >= 0) Then
                desmat = desmat.Substring(0, n)
            End If
            Dim opz As OpzioniMateriale
            opz = OpzMat(desmat)
            If (opz Is Nothing) Then
                Return True
            End If
            Return (opz.DisegnaContorni)
        End Function

        ''' <summary>
        ''' Same lookup as UsaContorno, reaching the material of bar pfer through punmaf_ec2.
        ''' </summary>
        Private Function UsaFerro(pfd As pfd_classePrincipale.PfdEc2, pfer As Integer) As Boolean
            Dim desmat As String
            desmat = pfd.desmat_ec2(pfd.punmaf_ec2(pfer))
            Dim n As Integer
            n = desmat.IndexOf("_"c)
            If (n >= 0) Then
                desmat = desmat.Substring(0, n)
            End If
            Dim opz As OpzioniMateriale
            opz = OpzMat(desmat)
            If (opz Is Nothing) Then
                Return True
            End If
            Return (opz.DisegnaFerri)
        End Function

        ''' <summary>
        ''' Contour colour from the material options, black when none exist.
        ''' </summary>
        Private Function ColoreContorno(pfd As pfd_classePrincipale.PfdEc2, pcon As Integer) As Color
            Dim desmat As String
            desmat = pfd.desmat_ec2(pfd.punmaa_ec2(pcon))
            Dim n As Integer
            n = desmat.IndexOf("_"c)
            If (n >= 0) Then
                desmat = desmat.Substring(0, n)
            End If
            Dim opz As OpzioniMateriale
            opz = OpzMat(desmat)
            If (opz Is Nothing) Then
                Return (Color.Black)
            End If
            Return (opz.ColoreContorni)
        End Function

        Private Function ColoreFerro(pfd As pfd_classePrincipale.PfdEc2, pfer As Integer) As Color
            Dim desmat As String
            desmat = pfd.desmat_ec2(pfd.punmaf_ec2(pfer))
            Dim n As Integer
            n = desmat.IndexOf("_"c)
            If (n >= 0) Then
                desmat = desmat.Substring(0, n)
            End If
            Dim opz As OpzioniMateriale
            opz = OpzMat(desmat)
            If (opz Is Nothing) Then
                ' Without options, the colour comes from Col.Scala5 indexed by the bar's material
                ' pointer punmaf_ec2.
                Return (Col.Scala5(pfd.punmaf_ec2(pfer), False))
            End If
            Return (opz.ColoreFerri)
        End Function

        Private Sub CalcolaIngombro(pfd As pfd_classePrincipale.PfdEc2)
            Dim y1 As Double
            Dim y2 As Double
            Dim ok As Boolean
            ' The module-level CalcolaIngombro fills the centre m_pmed and two extents, and the
            ' larger extent becomes m_ingo. On failure, m_ingo is set to 1 and the centre to the
            ' origin, so later scaling never multiplies by 0.
            ok = EstPCalSez.CalcolaIngombro(pfd, False, m_pmed, y2, y1)
            If (ok) Then
                m_ingo = Convert.ToSingle(Math.Max(y1, y2))
            Else
                m_ingo = 1
                m_pmed = G2dPunto.Zero
            End If
        End Sub

        ''' <summary>
        ''' Each style is looked up by name in the drawing and created only when absent. Its size
        ''' properties are then overwritten from m_ingo, so calling this again after the section
        ''' changes resizes the existing styles.
        ''' </summary>
        Private Sub PreparaStili(dis As ICadDisegno)
            m_sttrco = dis.Stili.StileTratto("PFDContorni")
            If (m_sttrco Is Nothing) Then
                m_sttrco = dis.Stili.AggiungiStileTratto("PFDContorni", m_ingo * coe_sptrco, False)
            End If
            m_sttrco.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            m_sttrco.Tratto.Spessore = m_ingo * coe_sptrco
            m_sttrco.UsaRiempimento = False
            '
            m_strepi = dis.Stili.StileRetino("PFDContorniPieni")
            If (m_strepi Is Nothing) Then
                m_strepi = dis.Stili.AggiungiStileRetino("PFDContorniPieni", False)
            End If
            m_strepi.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            m_strepi.UsaRiempimento = True
            m_strepi.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
            m_strepi.Riempimento.MotivoColore = Color.Black
            m_strepi.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.DiagonaleIndietro
            '
            m_strevu = dis.Stili.StileRetino("PFDContorniVuoti")
            If (m_strevu Is Nothing) Then
                m_strevu = dis.Stili.AggiungiStileRetino("PFDContorniVuoti", False)
            End If
            m_strevu.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            m_strevu.UsaRiempimento = True
            m_strevu.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
            m_strevu.Riempimento.MotivoColore = Color.Black
            m_strevu.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.DiagonaleAvanti
            '
            m_sttrfo = dis.Stili.StileTratto("PFDFori")
            If (m_sttrfo Is Nothing) Then
                m_sttrfo = dis.Stili.AggiungiStileTratto("PFDFori", m_ingo * coe_sptrfo, False)
            End If
            m_sttrfo.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            m_sttrfo.Tratto.Spessore = m_ingo * coe_sptrfo
            m_sttrfo.UsaRiempimento = True
            m_sttrfo.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
            m_sttrfo.Riempimento.Colore = Color.Black
            '
            m_strefo = dis.Stili.StileRetino("PFDFori")
            If (m_strefo Is Nothing) Then
                m_strefo = dis.Stili.AggiungiStileRetino("PFDFori", False)
            End If
            m_strefo.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            m_strefo.UsaRiempimento = True
            m_strefo.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
            m_strefo.Riempimento.Colore = Color.Black
            '
            m_sttrfe = dis.Stili.StileTratto("PFDFerri")
            If (m_sttrfe Is Nothing) Then
                m_sttrfe = dis.Stili.AggiungiStileTratto("PFDFerri", m_ingo * coe_sptrfe, False)
            End If
            m_sttrfe.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            m_sttrfe.Tratto.Spessore = m_ingo * coe_sptrfe
            m_sttrfe.UsaRiempimento = True
            m_sttrfe.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
            m_sttrfe.Riempimento.Colore = Color.Black
            '
            m_strefe = dis.Stili.StileRetino("PFDFerri")
            If (m_strefe Is Nothing) Then
                m_strefe = dis.Stili.AggiungiStileRetino("PFDFerri", False)
            End If
            m_strefe.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            m_strefe.UsaRiempimento = False
            '
            m_sttrdg = dis.Stili.StileTratto("PFDDiagrammi")
            If (m_sttrdg Is Nothing) Then
                m_sttrdg = dis.Stili.AggiungiStileTratto("PFDDiagrammi", m_ingo * coe_sptrdg, False)
            End If
            m_sttrdg.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            m_sttrdg.Tratto.Spessore = m_ingo * coe_sptrdg
            m_sttrdg.UsaRiempimento = False
            '
            m_stredgde = dis.Stili.StileRetino("PFDDiagrammiDefo")
            If (m_stredgde Is Nothing) Then
                m_stredgde = dis.Stili.AggiungiStileRetino("PFDDiagrammiDefo", False)
            End If
            m_stredgde.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            m_stredgde.UsaRiempimento = True
            m_stredgde.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
            m_stredgde.Riempimento.MotivoColore = Color.LightGreen
            m_stredgde.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.DiagonaleAvanti
            '
            m_stredgte = dis.Stili.StileRetino("PFDDiagrammiTens")
            If (m_stredgte Is Nothing) Then
                m_stredgte = dis.Stili.AggiungiStileRetino("PFDDiagrammiTens", False)
            End If
            m_stredgte.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            m_stredgte.UsaRiempimento = True
            m_stredgte.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
            m_stredgte.Riempimento.MotivoColore = Color.Orange
            m_stredgte.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.DiagonaleAvanti
            '
            m_stredgfe = dis.Stili.StileRetino("PFDDiagrammiFerr")
            If (m_stredgfe Is Nothing) Then
                m_stredgfe = dis.Stili.AggiungiStileRetino("PFDDiagrammiFerr", False)
            End If
            m_stredgfe.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            m_stredgfe.UsaRiempimento = True
            m_stredgfe.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
            m_stredgfe.Riempimento.MotivoColore = Color.SlateBlue
            m_stredgfe.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.DiagonaleAvanti
            '
            m_sttedg = dis.Stili.StileTesto("PFDDiagrammi")
            If (m_sttedg Is Nothing) Then
                m_sttedg = dis.Stili.AggiungiStileTesto("PFDDiagrammi", m_ingo * coe_altedg, "Arial", False)
            End If
            m_sttedg.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            m_sttedg.Testo.Altezza = m_ingo * coe_altedg
            m_sttedg.UsaBordo = False
            m_sttedg.UsaRiempimentoTesto = False
            '
            m_sttriv = dis.Stili.StileTratto("PFDIndicazioniVarie")
            If (m_sttriv Is Nothing) Then
                m_sttriv = dis.Stili.AggiungiStileTratto("PFDIndicazioniVarie", m_ingo * coe_sptriv, False)
            End If
            m_sttriv.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            m_sttriv.Tratto.Spessore = m_ingo * coe_sptriv
            m_sttriv.UsaRiempimento = False
            '
            m_sttrpc = dis.Stili.StileTratto("PFDPuntiCardine")
            If (m_sttrpc Is Nothing) Then
                m_sttrpc = dis.Stili.AggiungiStileTratto("PFDPuntiCardine", m_ingo * coe_sptrpc, False)
            End If
            m_sttrpc.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            m_sttrpc.Tratto.Spessore = m_ingo * coe_sptrpc
            m_sttrpc.UsaRiempimento = False
            '
            m_sttrac = dis.Stili.StileTratto("PFDAssiCollegamento")
            If (m_sttrac Is Nothing) Then
                m_sttrac = dis.Stili.AggiungiStileTratto("PFDAssiCollegamento", m_ingo * coe_sptrac, False)
            End If
            m_sttrac.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            m_sttrac.Tratto.Spessore = m_ingo * coe_sptrac
            ' Dash pattern: one dash of m_ingo * coe_lutrac followed by three entries a quarter as
            ' long, reusing coe_dialar = 0.25 as the ratio. For m_ingo = 50 this gives 1.0, 0.25,
            ' 0.25, 0.25.
            m_sttrac.Tratto.Tratteggio = New Single() {m_ingo * coe_lutrac, coe_dialar * m_ingo * coe_lutrac, coe_dialar * m_ingo * coe_lutrac, coe_dialar * m_ingo * coe_lutrac}
            m_sttrac.UsaRiempimento = False
        End Sub

        ''' <summary>
        ''' Computes the diagram data in order: polygons, neutral-axis data, strip positions, strain
        ''' scale, stress samples and scale, then bar stresses and scale. If the neutral-axis data
        ''' cannot be computed, it stops after rebuilding the polygons, and the other fields keep
        ''' their earlier values.
        ''' </summary>
        Private Sub PreparaGeometria(pfd As pfd_classePrincipale.PfdEc2, pdt As G2dPunto)
            ' poligoni
            ReDim m_pol(pfd.nrocon_ec2 - 1)
            ' m_pol is resized to the contour count on every call, so it matches pfd even when the
            ' later steps are skipped.
            For p As Integer = 0 To pfd.nrocon_ec2 - 1
                m_pol(p) = PoligonoContorno(pfd, p)
            Next
            ' determinazione dati dell'asse neutro
            If (m_dan.Calcola(pfd) = False) Then
                Exit Sub
            End If
            ' definizione distanza e lunghezza diagrammi
            m_diadis = m_ingo * coe_diadis
            ' Strips lie beside VerticeDes along the neutral axis. Strain runs from diadis to
            ' diadis + dialar, stress from 2*diadis + dialar to 2*diadis + 2*dialar, and bars from
            ' 3*diadis + 2*dialar to 3*diadis + 3*dialar. With m_ingo = 50 these are 2.5-15,
            ' 17.5-30 and 32.5-45.
            m_dialar = m_ingo * coe_dialar
            ' estremi della sezione sull'asse normale
            G2d.ProiettaPuntoSuRetta(m_dan.VerticeSin, m_dan.VersoreNormale, m_dan.VerticeInf, m_pc0(0))
            G2d.ProiettaPuntoSuRetta(m_dan.VerticeSin, m_dan.VersoreNormale, m_dan.VerticeSup, m_pc0(1))
            ' Diagramma deformazioni
            G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes, m_dan.VersoreNormale, m_dan.VerticeInf, m_pc2(0))
            G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes, m_dan.VersoreNormale, m_dan.VerticeSup, m_pc2(1))
            ' diagramma tens e ferri
            If (PuntoInLimitiSezione(pdt) = False) Then
                ' A pdt outside the section span along the neutral axis is replaced by the section
                ' centre, so the sampling line m_pc1 passes through that centre instead.
                pdt = m_pmed
            End If
            G2d.ProiettaPuntoSuRetta(pdt, m_dan.VersoreNormale, m_dan.VerticeInf, m_pc1(0))
            G2d.ProiettaPuntoSuRetta(pdt, m_dan.VersoreNormale, m_dan.VerticeSup, m_pc1(1))
            ' definizione punti cerniera
            G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (m_diadis), m_dan.VersoreNormale, m_dan.VerticeInf, m_pc3(0))
            G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (m_diadis), m_dan.VersoreNormale, m_dan.VerticeSup, m_pc3(1))
            G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (m_diadis + m_dialar), m_dan.VersoreNormale, m_dan.VerticeInf, m_pc3(4))
            G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (m_diadis + m_dialar), m_dan.VersoreNormale, m_dan.VerticeSup, m_pc3(5))
            G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (2 * m_diadis + m_dialar), m_dan.VersoreNormale, m_dan.VerticeInf, m_pc4(0))
            G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (2 * m_diadis + m_dialar), m_dan.VersoreNormale, m_dan.VerticeSup, m_pc4(1))
            G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (2 * m_diadis + 2 * m_dialar), m_dan.VersoreNormale, m_dan.VerticeInf, m_pc4(4))
            G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (2 * m_diadis + 2 * m_dialar), m_dan.VersoreNormale, m_dan.VerticeSup, m_pc4(5))
            G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (3 * m_diadis + 2 * m_dialar), m_dan.VersoreNormale, m_dan.VerticeInf, m_pc5(0))
            G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (3 * m_diadis + 2 * m_dialar), m_dan.VersoreNormale, m_dan.VerticeSup, m_pc5(1))
            G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (3 * m_diadis + 3 * m_dialar), m_dan.VersoreNormale, m_dan.VerticeInf, m_pc5(4))
            G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (3 * m_diadis + 3 * m_dialar), m_dan.VersoreNormale, m_dan.VerticeSup, m_pc5(5))
            ' deformazioni
            m_tesdef0 = String.Empty
            m_tesdef1 = String.Empty
            m_sdef = 0
            ' The zero line m_pc3(2)/(3) is placed by strain state. It goes midway for Nulla, on
            ' the nearer side for all-tension (DefoMax drawn m_dialar away), and on the farther
            ' side for all-compression. Otherwise it sits at DefoMin / (DefoMin - DefoMax) of the
            ' width: -0.0035 and 0.01 put it at 0.259 * m_dialar, with scale m_dialar / 0.0135.
            If (m_dan.StatoDefoSezione = p_calsez.Sdc.StatoDefoSezione.Nulla) Then
                m_sdef = 0                               ' struttura isostatica
                m_pc3(2) = G2d.PuntoMedio(m_pc3(0), m_pc3(4), 0.5)   ' diagramma deformazioni
                m_pc3(3) = G2d.PuntoMedio(m_pc3(1), m_pc3(5), 0.5)   ' diagramma deformazioni
                m_tesdef0 = "0.0"
                m_tesdef1 = "0.0"
            Else
                If (m_dan.StatoDefoSezione = p_calsez.Sdc.StatoDefoSezione.Tutta_Tesa) Then
                    m_sdef = m_dialar / m_dan.DefoMaxSezione    ' scala deformazioni
                    m_pc3(2) = m_pc3(0)                         ' diagramma deformazioni
                    m_pc3(3) = m_pc3(1)                         ' diagramma deformazioni
                ElseIf (m_dan.StatoDefoSezione = p_calsez.Sdc.StatoDefoSezione.Tutta_Compressa) Then
                    m_sdef = -m_dialar / m_dan.DefoMinSezione   ' scala deformazioni
                    m_pc3(2) = m_pc3(4)                         ' diagramma deformazioni
                    m_pc3(3) = m_pc3(5)                         ' diagramma deformazioni
                Else    ' pressoflessione o flessione
                    m_sdef = m_dialar / (m_dan.DefoMaxSezione - m_dan.DefoMinSezione) ' scala deformazioni
                    m_pc3(2) = m_pc3(0) + m_dan.VersoreAsseNeutro * m_dialar * m_dan.DefoMinSezione / (m_dan.DefoMinSezione - m_dan.DefoMaxSezione) ' diagramma deformazioni
                    m_pc3(3) = m_pc3(1) + m_dan.VersoreAsseNeutro * m_dialar * m_dan.DefoMinSezione / (m_dan.DefoMinSezione - m_dan.DefoMaxSezione) ' diagramma deformazioni
                    ' Only in the mixed state, m_pan gets two points derived from m_pc0(0),
                    ' m_pc5(4) and PuntoAsseNeutro, spanning from the section to the end of the
                    ' bar strip.
                    G2d.ProiettaPuntoSuRetta(m_pc0(0), m_dan.VersoreNormale, m_dan.PuntoAsseNeutro, m_pan(0))
                    G2d.ProiettaPuntoSuRetta(m_pc5(4), m_dan.VersoreNormale, m_dan.PuntoAsseNeutro, m_pan(1))
                End If
                ' Edge strains are shown as percentages with two decimals, so 0.0035 becomes
                ' 0.35%.
                m_tesdef0 = String.Format("{0:N2}%", m_dan.DefoInf * 100)
                m_tesdef1 = String.Format("{0:N2}%", m_dan.DefoSup * 100)
            End If
            ' tensioni
            m_ip = New G2dInsPunti
            ' Collects the boundary crossings of every contour with the line through pdt along the
            ' normal, then sorts them along VersoreNormale and removes repeated points.
            For p As Integer = 0 To pfd.nrocon_ec2 - 1
                m_pol(p).Interseca(pdt, m_dan.VersoreNormale, m_ip, False)
            Next
            m_ip.OrdinaDirezioneCres(m_dan.VersoreNormale)
            m_ip.EliminaConsecutiviUguali()
            ' datt diagramma
            m_diadp0 = m_ingo * coe_diadp0
            m_diadp1 = m_ingo * coe_diadp1     ' distanza massima tra punti
            ' The sample list is m_pc1(0), then a point m_diadp0 before and after each crossing,
            ' then m_pc1(1). The extra points sit just inside the neighbouring regions, so the
            ' stress jump at each boundary is drawn.
            m_pten = New G2dInsPunti
            m_pten.Aggiungi(m_pc1(0))                              ' punti asse sx
            For p As Integer = 0 To m_ip.Numero - 1  ' punti da inserire
                Dim d0 As Double : d0 = m_diadp0
                If (p > 0) Then
                    d0 = Math.Sqrt(G2d.DistanzaPuntoPunto2(m_ip.Punto(p - 1), m_ip.Punto(p)))
                Else
                    d0 = Math.Sqrt(G2d.DistanzaPuntoPunto2(m_pc1(0), m_ip.Punto(p)))
                End If
                ' The point before a crossing is added only if the previous crossing, or m_pc1(0),
                ' is more than 3 * m_diadp0 away, so samples do not overlap. With m_ingo = 50,
                ' m_diadp0 = 0.005 and the threshold is 0.015.
                If (d0 > 3 * m_diadp0) Then
                    m_pten.Aggiungi(m_ip.Punto(p) - m_dan.VersoreNormale * m_diadp0)
                End If
                Dim d1 As Double : d1 = m_diadp0
                If (p < m_ip.Numero - 1) Then
                    d1 = Math.Sqrt(G2d.DistanzaPuntoPunto2(m_ip.Punto(p), m_ip.Punto(p + 1)))
                Else
                    d1 = Math.Sqrt(G2d.DistanzaPuntoPunto2(m_ip.Punto(p), m_pc1(1)))
                End If
                ' Same rule after the crossing, measured against the next crossing or m_pc1(1).
                If (d1 > 3 * m_diadp0) Then
                    m_pten.Aggiungi(m_ip.Punto(p) + m_dan.VersoreNormale * m_diadp0)
                End If
            Next
            m_pten.Aggiungi(m_pc1(1))                              ' punti asse dx
            ' distanza massima tra punti
            m_pten.DistanzaMax(m_diadp1)
            ' tensioni
            m_tensmin = 0
            m_tensmax = 0
            ' ReDim zero-fills the array, so a sample lying in no contour keeps stress 0.
            ReDim m_tens(m_pten.Numero - 1)
            For p As Integer = 0 To m_pten.Numero - 1
                For co As Integer = 0 To pfd.nrocon_ec2 - 1
                    ' The first contour containing the point decides its stress; later contours
                    ' are not checked.
                    If (m_pol(co).Contiene(m_pten.Punto(p))) Then
                        If (UsaContorno(pfd, co)) Then      ' contributo contorno
                            ' Anticlockwise contours, and contours of materials switched off in
                            ' the options, give 0. Otherwise Ec2_epsela_ gives the strain at the
                            ' point, and Utl_SigmaMateriale_ turns it into stress for the
                            ' contour's material.
                            Dim ant As Boolean = m_pol(co).Antiorario
                            If (ant) Then
                                m_tens(p) = 0
                            Else
                                Dim eps As Double
                                eps = pfd.Ec2_epsela_(co, m_pten.Punto(p).x, m_pten.Punto(p).y)
                                Dim pma As Integer
                                pma = pfd.punmaa_ec2(co)
                                m_tens(p) = pfd.Utl_SigmaMateriale_(eps, pma)
                            End If
                        Else
                            m_tens(p) = 0
                        End If
                        Exit For
                    End If
                Next
                ' Minimum and maximum start from the first sample, then widen with each following
                ' one.
                If (p = 0) Then
                    m_tensmin = m_tens(p)
                    m_tensmax = m_tens(p)
                Else
                    m_tensmin = Math.Min(m_tensmin, m_tens(p))
                    m_tensmax = Math.Max(m_tensmax, m_tens(p))
                End If
            Next
            ' diagrammi : scala e testi limite
            m_testen0 = String.Empty
            m_testen1 = String.Empty
            m_testen2 = String.Empty
            m_sten = 0
            ' Scale and zero line for stress follow the same three cases as strain, with
            ' TENS_NULLA deciding the all-zero case. m_testen0 and m_testen2 show the minimum and
            ' maximum. m_testen1 shows the zero label when the zero line falls inside the strip or
            ' the diagram is empty. Example: min -10 and max 30 put zero at 0.25 * m_dialar, with
            ' scale m_dialar / 40.
            If (Math.Abs(m_tensmin) <= TENS_NULLA AndAlso Math.Abs(m_tensmax) <= TENS_NULLA) Then
                m_sten = 0                      ' struttura isostatica
                m_pc4(2) = G2d.PuntoMedio(m_pc4(0), m_pc4(4), 0.5)     ' diagramma tens
                m_pc4(3) = G2d.PuntoMedio(m_pc4(1), m_pc4(5), 0.5)     ' diagramma tens
                m_testen1 = "0.0"
            Else
                m_testen0 = String.Format("{0:N2}", m_tensmin)
                m_testen2 = String.Format("{0:N2}", m_tensmax)
                If (m_tensmin >= 0 AndAlso m_tensmax > 0) Then
                    m_sten = m_dialar / m_tensmax        ' scala tens
                    m_pc4(2) = m_pc4(0)                  ' diagramma tens
                    m_pc4(3) = m_pc4(1)                  ' diagramma tens
                ElseIf (m_tensmin < 0 AndAlso m_tensmax <= 0) Then
                    m_sten = -m_dialar / m_tensmin     ' scala tens
                    m_pc4(2) = m_pc4(4)                ' diagramma tens
                    m_pc4(3) = m_pc4(5)                ' diagramma tens
                Else
                    m_sten = m_dialar / (m_tensmax - m_tensmin)       ' scala tens
                    m_pc4(2) = m_pc4(0) + m_dan.VersoreAsseNeutro * m_dialar * m_tensmin / (m_tensmin - m_tensmax)
                    m_pc4(3) = m_pc4(1) + m_dan.VersoreAsseNeutro * m_dialar * m_tensmin / (m_tensmin - m_tensmax)
                    m_testen1 = "0.0"
                End If
            End If
            ' forze ferri
            m_fermin = 0                 ' minima tens nei ferri
            m_fermax = 0                 ' massima tens nei ferri
            ' Bar stresses use the same case split, with bars of hidden materials counted as 0.
            ' With no bars the array is empty and both extremes stay 0, which selects the zero
            ' case.
            ReDim m_tfer(pfd.nrofer_ec2 - 1)    ' tens questo ferro
            For p As Integer = 0 To pfd.nrofer_ec2 - 1
                If (UsaFerro(pfd, p)) Then
                    m_tfer(p) = pfd.utl_sigmaFerro_(p)
                Else
                    m_tfer(p) = 0
                End If
                If (p = 0) Then
                    m_fermin = m_tfer(p)
                    m_fermax = m_tfer(p)
                Else
                    m_fermin = Math.Min(m_tfer(p), m_fermin)
                    m_fermax = Math.Max(m_tfer(p), m_fermax)
                End If
            Next
            'diagramma ferri : scala e testi limite
            m_tesfer0 = String.Empty
            m_tesfer1 = String.Empty
            m_tesfer2 = String.Empty
            m_sfer = 0
            ' Unlike the stress diagram, the one-signed cases here label the zero end explicitly
            ' with "0.0" in m_tesfer0 or m_tesfer2.
            If (Math.Abs(m_fermin) <= TENS_NULLA AndAlso Math.Abs(m_fermax) <= TENS_NULLA) Then
                m_sfer = 0                                           ' struttura isostatica
                m_pc5(2) = G2d.PuntoMedio(m_pc5(0), m_pc5(4), 0.5)   ' diagramma ferri
                m_pc5(3) = G2d.PuntoMedio(m_pc5(1), m_pc5(5), 0.5)   ' diagramma ferri
                m_tesfer1 = "0.0"
            ElseIf (m_fermin >= 0 AndAlso m_fermax > 0) Then
                m_tesfer0 = "0.0"
                m_tesfer2 = String.Format("{0:N2}", m_fermax)
                ' All-positive bars: scale m_dialar / max, with the zero line on the nearer side;
                ' a max of 400 with m_dialar = 12.5 gives 0.03125 per unit.
                m_sfer = m_dialar / m_fermax            ' scala tens
                m_pc5(2) = m_pc5(0)                     ' diagramma tens
                m_pc5(3) = m_pc5(1)                     ' diadramma tens
            ElseIf (m_fermin < 0 AndAlso m_fermax <= 0) Then
                m_tesfer0 = String.Format("{0:N2}", m_fermin)
                m_tesfer2 = "0.0"
                m_sfer = -m_dialar / m_fermin         ' scala tens
                m_pc5(2) = m_pc5(4)                   ' diagramma tens
                m_pc5(3) = m_pc5(5)                   ' diadramma tens
            Else
                m_tesfer0 = String.Format("{0:N2}", m_fermin)
                m_tesfer2 = String.Format("{0:N2}", m_fermax)
                m_sfer = m_dialar / (m_fermax - m_fermin)     ' scala tens
                m_pc5(2) = m_pc5(0) + m_dan.VersoreAsseNeutro * m_dialar * m_fermin / (m_fermin - m_fermax)
                m_pc5(3) = m_pc5(1) + m_dan.VersoreAsseNeutro * m_dialar * m_fermin / (m_fermin - m_fermax)
                m_tesfer1 = "0.0"
            End If
        End Sub

        '
        ' Recupera info sul punto diagramma tensioni
        '
        Private Sub InfoPuntoTens(ccad As CtrMiniCad, si As String, sp As String, pr As G2dPunto, alt As Single)
            ' A non-positive scale means an empty diagram, so no value label is drawn.
            If (m_sten <= 0) Then
                Exit Sub
            End If
            Dim ptens As G2dPunto
            Dim tens As Double
            ' Fails when there is no stress polygon or no vertex is found near pr.
            If (Not CercaTensione(pr, ptens, tens)) Then
                Exit Sub
            End If
            Dim stens As String
            stens = String.Format("{0:N2}", tens)
            ' Negative values are offset half a text height one way along the neutral axis,
            ' aligned centre-left. Positive or zero values go the other way, aligned centre-right,
            ' and both are rotated to the axis angle.
            If (tens < 0) Then
                Dim st As G2dVettore
                st = New G2dVettore(m_dan.VersoreAsseNeutro, -0.5 * alt)
                ccad.CadAggiungiTesto(pr.Traslato(st), stens, m_dan.AngoloAsseNeutroRad, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black)
            Else
                Dim dt As G2dVettore
                dt = New G2dVettore(m_dan.VersoreAsseNeutro, +0.5 * alt)
                ccad.CadAggiungiTesto(pr.Traslato(dt), stens, m_dan.AngoloAsseNeutroRad, G2d.Allineamento.CentroDestra, String.Empty, Color.Black)
            End If
        End Sub
        '
        ' Recupera info sul punto diagramma ferri
        '
        Private Sub InfoPuntoFerr(ccad As CtrMiniCad, si As String, sp As String, pr As G2dPunto, alt As Single)
            If (m_sfer <= 0) Then
                Exit Sub
            End If
            Dim sip As String
            sip = String.Empty
            ' The bar index comes from the pfd_pfer value of the entity info. A missing key, or
            ' text that Integer.Parse rejects, ends the call.
            If (FunzioniBanali.EstraiStringaDaTesto(si, "pfd_pfer", sip, "=") = False) Then
                Exit Sub
            End If
            Dim pf As Integer
            pf = -1
            Try
                pf = Integer.Parse(sip)
            Catch ex As Exception
                Exit Sub
            End Try
            If (pf >= 0) Then
                ' Indices beyond the bar stress array are ignored, and a negative index skips the
                ' label.
                If (pf > m_tfer.Length - 1) Then
                    Exit Sub
                End If
                ' The label is anchored at the second of the bar's two stored points, not at the
                ' mouse point.
                pr = m_punf(2 * pf + 1)
                Dim stens As String
                stens = String.Format("{0:N2}", m_tfer(pf))
                If (m_tfer(pf) < 0) Then
                    Dim st As G2dVettore
                    st = New G2dVettore(m_dan.VersoreAsseNeutro, -0.5 * alt)
                    ccad.CadAggiungiTesto(pr.Traslato(st), stens, m_dan.AngoloAsseNeutroRad, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black)
                Else
                    Dim dt As G2dVettore
                    dt = New G2dVettore(m_dan.VersoreAsseNeutro, +0.5 * alt)
                    ccad.CadAggiungiTesto(pr.Traslato(dt), stens, m_dan.AngoloAsseNeutroRad, G2d.Allineamento.CentroDestra, String.Empty, Color.Black)
                End If
            End If
        End Sub
        '
        ' Cerca il punto dei tens vicino a "pr"
        '
        Private Function CercaTensione(pr As G2dPunto, ByRef ptens As G2dPunto, ByRef tens As Double) As Boolean
            ' Finds the vertex of m_polt nearest pr and returns it with its stress. It returns
            ' False, with zero outputs, when m_polt is Nothing or no vertex is found.
            ptens = G2dPunto.Zero
            tens = 0
            If (m_polt Is Nothing) Then
                Return False
            End If
            Dim ip As Integer
            Dim d As Double
            ip = -1
            d = 0
            m_polt.VerticeVicino(pr, ip, d)
            If (ip < 0) Then
                Return False
            End If
            ptens = m_polt.Vertice(ip)
            ' Polygon vertex ip maps to sample ip - 1. The first and the last vertex carry no
            ' sample and report 0.
            If (ip < 1 OrElse ip > m_polt.NumVertici - 2) Then
                tens = 0
            Else
                tens = m_tens(ip - 1)
            End If
            Return True
        End Function
#Region "Classe"
        ''' <summary>
        ''' Definisce le opzioni di disegno per ogni materiale
        ''' </summary>
        ''' <remarks></remarks>
        Public Class OpzioniMateriale

            '' disegna i contorni del materiale
            Private m_dc As Boolean
            '' colore contorni
            Private m_cc As Color

            '' disegna i ferri di acciaio
            Private m_df As Boolean
            '' colore ferri
            Private m_cf As Color

            ''' <summary>
            ''' Defaults: contours drawn in black, bars drawn in red.
            ''' </summary>
            Public Sub New()
                Me.New(True, Color.Black, True, Color.Red)
            End Sub
            ''' <summary>
            ''' dc and df switch drawing of contours and bars on or off; cc and cf are their
            ''' colours.
            ''' </summary>
            Public Sub New(dc As Boolean, cc As Color, df As Boolean, cf As Color)
                m_dc = dc
                m_cc = cc
                m_df = df
                m_cf = cf
            End Sub

            Public Property DisegnaContorni() As Boolean
                Get
                    Return m_dc
                End Get
                Set(value As Boolean)
                    m_dc = value
                End Set
            End Property
            Public Property ColoreContorni() As Color
                Get
                    Return m_cc
                End Get
                Set(value As Color)
                    m_cc = value
                End Set
            End Property
            Public Property DisegnaFerri() As Boolean
                Get
                    Return m_df
                End Get
                Set(value As Boolean)
                    m_df = value
                End Set
            End Property
            Public Property ColoreFerri() As Color
                Get
                    Return m_cf
                End Get
                Set(value As Color)
                    m_cf = value
                End Set
            End Property
        End Class
#End Region
    End Class

#End Region
#End Region


End Module
