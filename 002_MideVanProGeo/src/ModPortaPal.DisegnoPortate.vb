' Draws one load case's column of a pile side-resistance diagram into a CAD drawing. It works in
' the case's horizontal slot and the elevation range between the result indices PaQcTer0 and
' PaQcTer1. It draws a filled frame and two curves, red and blue, plotted against elevation, with
' optional per-layer and per-method curves. Labelled text boxes are stacked above and below the
' frame. Data comes from the fields m_d (geometry and stratigraphy), m_r (results per case) and
' m_o (options), and the m_ddi_* fields give layout sizes. Every Aggiungi call uses whatever text,
' stroke and fill styles are active on dis at that moment, so each one is preceded by the matching
' AttivaStile calls.
Imports System.Drawing

Partial Public NotInheritable Class ModPortaPal
    Inherits ModModello

#Region "Stili"
#End Region
#Region "DisDiaInd"
#End Region

    ''' <summary>
    ''' Adds to dis the diagram for case ic only, using ind for unit formatting; it returns without
    ''' drawing when there are no layers or ic is outside 0..PortNumero-1.
    ''' </summary>
    Private Sub DisegnaDiagrammaPortate(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno, ByVal ic As Integer)
        If (m_d.Stratigrafia.StrNumero > 0) Then
            ' The bounds are checked only inside the layer test, and before m_r.Portate(ic) and
            ' m_r.Verifiche(ic) are read.
            If (ic < 0) Then Return
            If (ic >= m_r.PortNumero) Then Return
            Dim odt As UMis.OpzTesto
            ' odt is reused for every number label, so each TestoNumero call below first sets
            ' OrdinePredefinito to the value it needs: 0 for elevations and stresses, 2 for
            ' forces.
            odt = UMis.OpzTesto.Predefinito

            Dim rp As RisPortate
            rp = m_r.Portate(ic)
            Dim ris As String
            Dim ver As RisVerifiche
            ver = m_r.Verifiche(ic)
            ris = String.Empty

            Dim xdp As Double
            xdp = m_ddi_dxdg
            Dim xcp As Double
            ' Left edge of this case's slot, relative to limp.x: one gap m_ddi_dxdg per slot up to
            ' and including this one, plus the widths m_ddi_lardg of the earlier diagrams, counted
            ' from m_ddi_icas0; e.g. dxdg=2, lardg=5, icas0=0, ic=1 gives 2*2+5*1=9.
            xcp = m_ddi_dxdg * (ic + 1 - m_ddi_icas0) + m_ddi_lardg * (ic - m_ddi_icas0)
            Dim xo As Double
            xo = m_d.Palo.P0.x

            Dim xmn As Double
            Dim xmx As Double
            Dim ymn As Double
            Dim ymx As Double
            Dim limp As G2dPunto
            Dim p As G2dPunto
            Dim j As Integer
            Dim nj As Integer

            ' Bounding box of the pile axis, widened by the side margins; only xmx and ymx feed
            ' the call below.
            xmn = Math.Min(xo, m_d.Palo.P1.x) - m_ddi_larstsx
            ymn = Math.Min(m_d.Palo.P0.y, m_d.Palo.P1.y) - m_ddi_larstsx
            xmx = Math.Max(m_d.Palo.P0.x, m_d.Palo.P1.x) + m_ddi_larstdx
            ymx = Math.Max(m_d.Palo.P0.y, m_d.Palo.P1.y) + m_ddi_larstdx

            ' limp is filled from the first layer's upper surface along a vertical line through
            ' (xmx, ymx). Only its x is used, as the base abscissa for every slot.
            m_d.Stratigrafia.StrIntersecaSup(0, New G2dPunto(xmx, ymx), New G2dVettore(0, 1), limp)

            Dim lunqmx As Double
            Dim qmn As Double
            Dim qsmn As Double
            Dim qmx As Double
            Dim qsmx As Double

            Dim ip0 As Integer
            Dim ip1 As Integer
            Dim ip As Integer

            Dim vl As G2dPolilinea
            Dim vls As G2dPolilinea
            Dim pmi As G2dPunto
            Dim pmx As G2dPunto
            Dim xf As Double

            Dim ist As Integer
            Dim ie0 As Integer
            Dim ie1 As Integer
            Dim nst As Integer
            Dim pst As G2dPunto
            Dim tst As String
            Dim ast As Double

            Dim pvx0 As G2dPunto
            Dim pvx1 As G2dPunto
            Dim pvcn As G2dPunto
            Dim tvc As String
            Dim avc As Double

            Dim ipc As Integer()
            Dim nipc As Integer
            Dim ipp As Integer()
            Dim ninp As Integer
            Dim pv0 As G2dPunto
            Dim pv1 As G2dPunto
            Dim pv2 As G2dPunto
            Dim yp0 As Double
            Dim yp1 As Double
            Dim dy As Double
            Dim st As GeoStrPiana2d
            Dim ilay As Integer
            Dim play As G2dPunto
            Dim pol As G2dPoligono
            Dim iins As Integer
            Dim pug As G2dPoligono
            Dim ipug As Integer
            Dim dxmx As Double
            Dim pmu As G2dPoligono
            Dim ipmu As Integer
            Dim pml As G2dPoligono
            Dim ipml As Integer

            ' Frame vertices in order: 0 at the PaQcTer0 elevation on the left, 1 a width to the
            ' right, 2 and 3 shifted by -dy below 1 and 0, so 3 is the lower-left corner used to
            ' anchor the labels below.
            pol = New G2dPoligono(4)
            pol.Vertice(0) = New G2dPunto(limp.x + xcp, rp.Valori.QcZ(rp.Valori.PaQcTer0).Coordinata)
            pol.Vertice(1) = pol.Vertice(0).Traslato(m_ddi_lardg, 0)
            dy = rp.Valori.QcZ(rp.Valori.PaQcTer0).Coordinata - rp.Valori.QcZ(rp.Valori.PaQcTer1).Coordinata
            pol.Vertice(2) = pol.Vertice(1).Traslato(0, -dy)
            pol.Vertice(3) = pol.Vertice(0).Traslato(0, -dy)
            ' The frame is drawn first with a hidden stroke as a fill in DisDiaColSfo, so the
            ' curves cover it; its border is drawn later, near the end.
            dis.Stili.AttivaStileRetino("Predefinito")
            dis.Stili.AttivaStileTratto("Nascosto")
            dis.AggiungiPoligono(pol, String.Empty, m_o.DisDiaColSfo)


            Dim qmnp As Double
            Dim qmxp As Double
            Dim qsmxt As Double
            Dim qsmnt As Double

            ' The per-layer extremes are used only when partial curves are drawn, so that the
            ' scale covers every curve that will actually be plotted.
            If (m_o.DisDiaPorParz = True) Then
                rp.Portate.MinMaxQsFsParz(qmxp, qmnp, qsmxt, qsmnt)
                ' Clamping the two lower values to at most zero means qsmx is never positive, so
                ' zero always falls on or right of the frame's left edge.
                qmxp = Math.Min(qmxp, 0)
                qsmxt = Math.Min(qsmxt, 0)
            Else
                rp.Portate.MinMaxQsFsDef(qmxp, qmnp, qsmxt, qsmnt)
                qmxp = Math.Min(qmxp, 0)
                qsmxt = Math.Min(qsmxt, 0)
            End If

            ' qsmx is the value at the left edge of the frame and qmx the value at the right edge;
            ' both are also printed under the frame.
            qsmx = Math.Min(qmxp, qsmxt)
            qmx = Math.Max(qmnp, qsmnt)

            ' Optional grid: a light grey line across the frame at each calculation elevation,
            ' labelled to the right of the right edge, shifted by half of CalDzMax.
            If (m_o.DisDiaQuoNot = True) Then
                For j = rp.Valori.PaQcTer0 To rp.Valori.PaQcTer1
                    pmi = New G2dPunto(pol.Vertice(1).x, rp.Valori.QcZ(j).Coordinata)
                    pmx = New G2dPunto(pol.Vertice(0).x, rp.Valori.QcZ(j).Coordinata)
                    dis.Stili.AttivaStileRetino("Predefinito")
                    dis.Stili.AttivaStileTratto(m_stt_dgg)
                    dis.AggiungiSegmento(pmi, pmx, String.Empty, Color.LightGray)
                    dis.Stili.AttivaStileTesto(m_ste_qno)
                    dis.Stili.AttivaStileTratto("Nascosto")
                    dis.Stili.AttivaStileRetino("Nascosto")
                    odt.OpzioniNumero.OrdinePredefinito = 0
                    ris = ind.UMConvenzioni.TestoNumero(rp.Valori.QcZ(j).Coordinata, UMisConvenzioni.Tipologia.Lunghezze, odt.OpzioniNumero)
                    dis.AggiungiTesto(pmi.Traslato(0.5 * m_o.CalDzMax, 0), ris, 0, G2d.Allineamento.CentroDestra, String.Empty, Color.LightGray)
                Next
            End If

            dis.Stili.AttivaStileTesto(m_ste_qda)
            dis.Stili.AttivaStileTratto("Nascosto")
            dis.Stili.AttivaStileRetino("Nascosto")
            odt.OpzioniNumero.OrdinePredefinito = 0
            ' The scale ends are written rotated a quarter turn, below the lower-left and
            ' lower-right corners.
            ris = ind.UMConvenzioni.TestoNumero(qsmx, UMisConvenzioni.Tipologia.Tensioni, odt.OpzioniNumero)
            dis.AggiungiTesto(pol.Vertice(3).Traslato(0, -0.5 * m_o.CalDzMax), ris, Math.PI / 2, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black)
            odt.OpzioniNumero.OrdinePredefinito = 0
            ris = ind.UMConvenzioni.TestoNumero(qmx, UMisConvenzioni.Tipologia.Tensioni, odt.OpzioniNumero)
            dis.AggiungiTesto(pol.Vertice(2).Traslato(0, -0.5 * m_o.CalDzMax), ris, Math.PI / 2, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black)

            vls = Nothing
            vl = Nothing

            ' With a zero-width scale no curve or layer box is drawn, which avoids dividing by
            ' zero; the labels below are still drawn.
            If (Math.Abs(qmx - qsmx) > Single.Epsilon) Then
                ' Drawing units per value unit, so that x = base + lunqmx*(v - qsmx) maps qsmx to
                ' the left edge and qmx to the right edge; e.g. width 5 with qsmx=-20 and qmx=80
                ' gives 0.05, and v=30 lands at 2.5, mid-frame.
                lunqmx = m_ddi_lardg / (qmx - qsmx)
                If (m_o.DisDiaPorParz = True) Then
                    ' Portate in Strati
                    For ist = 0 To rp.Portate.StNumero - 1
                        ' Each method entry of a layer covers the elevation indices
                        ' QcIndice0..QcIndice1; its Fsc and Fst arrays are read from 0, aligned
                        ' with QcIndice0.
                        For ip = 0 To rp.Portate.QsDatiNumero(ist) - 1
                            ip0 = rp.Portate.QsDati(ist, ip).QcIndice0
                            ip1 = rp.Portate.QsDati(ist, ip).QcIndice1
                            nj = 1 + ip1 - ip0
                            vl = New G2dPolilinea(nj)
                            vls = New G2dPolilinea(nj)
                            For j = 0 To nj - 1
                                ' Partial values are divided by their CoeffCuC or CoeffCuT before
                                ' scaling, unlike the total curves below.
                                xf = xcp + limp.x + lunqmx * (rp.Portate.QsDati(ist, ip).Fsc(j) / rp.Portate.QsDati(ist, ip).CoeffCuC - qsmx)
                                vl.Vertice(j) = New G2dPunto(xf, rp.Valori.QcZ(ip0 + j).Coordinata)
                                xf = xcp + limp.x + lunqmx * (rp.Portate.QsDati(ist, ip).Fst(j) / rp.Portate.QsDati(ist, ip).CoeffCuT - qsmx)
                                vls.Vertice(j) = New G2dPunto(xf, rp.Valori.QcZ(ip0 + j).Coordinata)
                            Next
                            dis.Stili.AttivaStileTratto(m_str_dp2)
                            dis.Stili.AttivaStileRetino("Predefinito")
                            dis.AggiungiPolilinea(vl, String.Empty, Color.Red)
                            dis.Stili.AttivaStileTratto(m_str_dp3)
                            dis.Stili.AttivaStileRetino("Predefinito")
                            dis.AggiungiPolilinea(vls, String.Empty, Color.Blue)
                            dis.Stili.AttivaStileTesto(m_ste_ndg)
                            ' With a single vertex the middle index NumVertici\2-1 would be -1, so
                            ' the method name is placed only on polylines with two or more
                            ' vertices; with 5 vertices it sits at vertex 1, turned toward vertex
                            ' 2.
                            If vl.NumVertici > 1 Then
                                tst = GeoPalo.QsNome(rp.Portate.QsDati(ist, ip).Metodo)
                                ast = G2d.Angolo(vl.Vertice(vl.NumVertici \ 2 - 1).Traslato(1, 0), vl.Vertice(vl.NumVertici \ 2), vl.Vertice(vl.NumVertici \ 2 - 1))
                                dis.AggiungiTesto(vl.Vertice(vl.NumVertici \ 2 - 1), tst, ast, G2d.Allineamento.Centrato, String.Empty, Color.Red)
                            End If
                            If vls.NumVertici > 1 Then
                                tst = GeoPalo.QsNome(rp.Portate.QsDati(ist, ip).Metodo)
                                ast = G2d.Angolo(vls.Vertice(vls.NumVertici \ 2 - 1).Traslato(1, 0), vls.Vertice(vls.NumVertici \ 2), vls.Vertice(vls.NumVertici \ 2 - 1))
                                dis.AggiungiTesto(vls.Vertice(vls.NumVertici \ 2 - 1), tst, ast, G2d.Allineamento.Centrato, String.Empty, Color.Blue)
                            End If
                        Next
                    Next
                End If
                ' Fine Portate in Strati
                vl = New G2dPolilinea(rp.Valori.PaQcTer1 - rp.Valori.PaQcTer0 + 1)
                ' The total curves always span the whole range PaQcTer0..PaQcTer1; the polyline
                ' vertex j maps to result index PaQcTer0+j.
                vls = New G2dPolilinea(rp.Valori.PaQcTer1 - rp.Valori.PaQcTer0 + 1)
                For j = 0 To rp.Valori.PaQcTer1 - rp.Valori.PaQcTer0
                    xf = xcp + limp.x + lunqmx * (rp.Portate.QcFsc(rp.Valori.PaQcTer0 + j) - qsmx)
                    vl.Vertice(j) = New G2dPunto(xf, rp.Valori.QcZ(rp.Valori.PaQcTer0 + j).Coordinata)
                    xf = xcp + limp.x + lunqmx * (rp.Portate.QcFst(rp.Valori.PaQcTer0 + j) - qsmx)
                    vls.Vertice(j) = New G2dPunto(xf, rp.Valori.QcZ(rp.Valori.PaQcTer0 + j).Coordinata)
                Next
                dis.Stili.AttivaStileTratto(m_str_dp0)
                dis.Stili.AttivaStileRetino("Predefinito")
                dis.AggiungiPolilinea(vl, String.Empty, Color.Red)
                dis.Stili.AttivaStileTratto(m_str_dp1)
                dis.Stili.AttivaStileRetino("Predefinito")
                dis.AggiungiPolilinea(vls, String.Empty, Color.Blue)

                ' A box with partial totals is drawn for each layer whose index range StQc0..StQc1
                ' has both ends set (non-negative) and overlaps the diagram range.
                For ist = 0 To rp.Portate.StNumero - 1
                    ie0 = rp.Portate.StQc0(ist)
                    ie1 = rp.Portate.StQc1(ist)
                    If (ie0 >= 0) AndAlso (ie1 >= 0) AndAlso (ie1 > rp.Valori.PaQcTer0) AndAlso (ie0 < rp.Valori.PaQcTer1) Then
                        ' The layer range is clipped to the diagram range, so the box never
                        ' extends past the frame's elevations.
                        ie0 = Math.Max(ie0, rp.Valori.PaQcTer0)
                        ie1 = Math.Min(ie1, rp.Valori.PaQcTer1)
                        Dim dqc As Double
                        Dim alx As Double
                        Dim aly As Double
                        ' The box is anchored 10% of the gap to the left of the frame, 5% of dqc
                        ' from the ie1 elevation. Its size arguments are 90% of dqc and 40% of the
                        ' gap, so with the quarter-turn rotation it fits the gap; e.g. dqc=4, gap
                        ' 2 gives 3.6 by 0.8.
                        dqc = rp.Valori.QcZ(ie0).Coordinata - rp.Valori.QcZ(ie1).Coordinata
                        alx = 0.4 * xdp
                        aly = dqc * 0.9
                        pst = New G2dPunto(xcp + limp.x - 0.1 * xdp, rp.Valori.QcZ(ie1).Coordinata + 0.05 * dqc)
                        dis.Stili.AttivaStileTesto(m_ste_pqs)
                        dis.Stili.AttivaStileTratto("Nascosto")
                        dis.Stili.AttivaStileRetino("Nascosto")
                        odt.OpzioniNumero.OrdinePredefinito = 2
                        tst = "Qsc=" & ind.UMConvenzioni.TestoNumero(rp.Portate.QscParz(ist), UMisConvenzioni.Tipologia.Forze, odt.OpzioniNumero)
                        ' s/D values are fractions shown as percentages with one decimal; e.g.
                        ' 0.125 prints as 12.5%.
                        tst = tst & String.Format(" (s/D={0:N1}%)", 100 * rp.Portate.QsSDcParz(ist))
                        odt.OpzioniNumero.OrdinePredefinito = 2
                        tst = tst & Environment.NewLine & "Qst=" & ind.UMConvenzioni.TestoNumero(rp.Portate.QstParz(ist), UMisConvenzioni.Tipologia.Forze, odt.OpzioniNumero)
                        tst = tst & String.Format(" (s/D={0:N1}%)", 100 * rp.Portate.QsSDtParz(ist))
                        dis.AggiungiCasellaTesto(pst, aly, alx, tst, Math.PI / 2, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.ACoppie(0.04 * aly, 0.04 * alx), String.Empty, Color.Black)
                    End If
                Next ist
            End If

            ' The labels below the frame are all anchored at vertex 3 with offsets scaled by the
            ' frame width. Each offset plus its height equals the offset of the box above it (e.g.
            ' -0.85+0.4=-0.45), so resizing one box means shifting every box below it.
            dis.Stili.AttivaStileTesto(m_ste_pqb)
            dis.Stili.AttivaStileTratto("Nascosto")
            dis.Stili.AttivaStileRetino("Nascosto")

            odt.OpzioniNumero.OrdinePredefinito = 2
            tst = "Qbc=" & ind.UMConvenzioni.TestoNumero(rp.Portate.Qbc, UMisConvenzioni.Tipologia.Forze, odt.OpzioniNumero)
            ' This first base box shows s/D with no decimals and sits just under the frame,
            ' narrower than the boxes below it.
            tst = tst & String.Format(" (s/D={0:N0}%)", 100 * rp.Portate.QbSDc)
            dis.AggiungiCasellaTesto(pol.Vertice(3).Traslato(0.05 * m_ddi_lardg, -0.2 * m_ddi_lardg), 0.9 * m_ddi_lardg, 0.15 * m_ddi_lardg, tst, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.ACoppie(0.04 * m_ddi_lardg, 0.02 * m_ddi_lardg), String.Empty, Color.Black)
            dis.Stili.AttivaStileTesto(m_ste_tit)
            dis.Stili.AttivaStileTratto("Nascosto")
            dis.Stili.AttivaStileRetino("Nascosto")
            dis.AggiungiCasellaTesto(pol.Vertice(3).Traslato(0, -0.45 * m_ddi_lardg), m_ddi_lardg, 0.2 * m_ddi_lardg, "Portata", 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.04 * m_ddi_lardg), String.Empty, Color.Black)

            dis.Stili.AttivaStileTesto(m_ste_pqs)
            dis.Stili.AttivaStileTratto("Nascosto")
            dis.Stili.AttivaStileRetino("Nascosto")
            odt.OpzioniNumero.OrdinePredefinito = 2
            tst = "Qsc=" & ind.UMConvenzioni.TestoNumero(rp.Portate.Qsc, UMisConvenzioni.Tipologia.Forze, odt.OpzioniNumero)
            tst = tst & Environment.NewLine
            odt.OpzioniNumero.OrdinePredefinito = 2
            tst = tst & "Qst=" & ind.UMConvenzioni.TestoNumero(rp.Portate.Qst, UMisConvenzioni.Tipologia.Forze, odt.OpzioniNumero)
            ' Total side values, on two lines.
            dis.AggiungiCasellaTesto(pol.Vertice(3).Traslato(0, -0.85 * m_ddi_lardg), m_ddi_lardg, 0.4 * m_ddi_lardg, tst, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.04 * m_ddi_lardg), String.Empty, Color.Black)

            dis.Stili.AttivaStileTesto(m_ste_pqb)
            dis.Stili.AttivaStileTratto("Nascosto")
            dis.Stili.AttivaStileRetino("Nascosto")
            odt.OpzioniNumero.OrdinePredefinito = 2
            tst = "Qbc=" & ind.UMConvenzioni.TestoNumero(rp.Portate.Qbc, UMisConvenzioni.Tipologia.Forze, odt.OpzioniNumero)
            dis.AggiungiCasellaTesto(pol.Vertice(3).Traslato(0, -1.05 * m_ddi_lardg), m_ddi_lardg, 0.2 * m_ddi_lardg, tst, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.ACoppie(0.04 * m_ddi_lardg, 0.02 * m_ddi_lardg), String.Empty, Color.Black)

            dis.Stili.AttivaStileTesto(m_ste_pqt)
            dis.Stili.AttivaStileTratto("Nascosto")
            dis.Stili.AttivaStileRetino("Nascosto")
            odt.OpzioniNumero.OrdinePredefinito = 2
            tst = "Qtc=" & ind.UMConvenzioni.TestoNumero(rp.Portate.Qtc, UMisConvenzioni.Tipologia.Forze, odt.OpzioniNumero)
            tst = tst & Environment.NewLine
            tst = tst & String.Format("(s/D={0:N1}%)", 100 * rp.Portate.QtSDc)
            tst = tst & Environment.NewLine
            tst = tst & "Qtt=" & ind.UMConvenzioni.TestoNumero(rp.Portate.Qtt, UMisConvenzioni.Tipologia.Forze, odt.OpzioniNumero)
            tst = tst & Environment.NewLine
            tst = tst & String.Format("(s/D={0:N1}%)", 100 * rp.Portate.QtSDt)
            dis.AggiungiCasellaTesto(pol.Vertice(3).Traslato(0, -1.85 * m_ddi_lardg), m_ddi_lardg, 0.8 * m_ddi_lardg, tst, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.ACoppie(0.04 * m_ddi_lardg, 0.02 * m_ddi_lardg), String.Empty, Color.Black)
            ' The Verifiche title is drawn only if at least one of the two checks was run.
            If (ver.DatiNumero > 0) Then
                If (ver.VerCapPorEseguita = True) _
                OrElse (ver.VerCedAmmEseguita = True) Then
                    dis.Stili.AttivaStileTesto(m_ste_tit)
                    dis.Stili.AttivaStileTratto("Nascosto")
                    dis.Stili.AttivaStileRetino("Nascosto")
                    dis.AggiungiCasellaTesto(pol.Vertice(3).Traslato(0, -2.1 * m_ddi_lardg), m_ddi_lardg, 0.2 * m_ddi_lardg, "Verifiche", 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.ACoppie(0.04 * m_ddi_lardg, 0.02 * m_ddi_lardg), String.Empty, Color.Black)
                End If
                If (ver.VerCapPorEseguita = True) Then
                    tst = "Capacità Portante"
                    tst = tst & Environment.NewLine
                    ' A passing check uses style m_ste_ves; a failing one uses m_ste_ven and lists
                    ' the failing indices.
                    If (ver.VerCapPorTutteSuperate()) Then
                        tst = tst + "Tutte superate"
                        dis.Stili.AttivaStileTesto(m_ste_ves)
                    Else
                        ipc = ver.VerCapPorIndiciNonVerifica()
                        tst = tst + "Non superate:" + Environment.NewLine
                        For nipc = 0 To ipc.Length - 1
                            ' Indices are shown 1-based and comma-separated with no trailing
                            ' comma; e.g. {0, 3} becomes "1, 4".
                            tst = tst + String.Format("{0}", ipc(nipc) + 1)
                            If (nipc <> ipc.Length - 1) Then tst = tst + ", "
                        Next
                        dis.Stili.AttivaStileTesto(m_ste_ven)
                    End If
                    dis.Stili.AttivaStileTratto("Nascosto")
                    dis.Stili.AttivaStileRetino("Nascosto")
                    dis.AggiungiCasellaTesto(pol.Vertice(3).Traslato(0, -2.7 * m_ddi_lardg), m_ddi_lardg, 0.6 * m_ddi_lardg, tst, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.ACoppie(0.04 * m_ddi_lardg, 0.02 * m_ddi_lardg), String.Empty, Color.Black)
                End If
                If (ver.VerCedAmmEseguita = True) Then
                    tst = "Cedimento"
                    tst = tst & Environment.NewLine
                    If (ver.VerCedAmmTutteSuperate()) Then
                        tst = tst + "Tutte superate"
                        dis.Stili.AttivaStileTesto(m_ste_ves)
                    Else
                        ipp = ver.VerCedAmmIndiciNonVerifica()
                        tst = tst + "Non superate:" + Environment.NewLine
                        For ninp = 0 To ipp.Length - 1
                            tst = tst + String.Format("{0}", ipp(ninp) + 1)
                            If (ninp <> ipp.Length - 1) Then tst = tst + ", "
                        Next
                        dis.Stili.AttivaStileTesto(m_ste_ven)
                    End If
                    dis.Stili.AttivaStileTratto("Nascosto")
                    dis.Stili.AttivaStileRetino("Nascosto")
                    ' The settlement box goes below the capacity box when both are drawn,
                    ' otherwise it takes the capacity box's slot.
                    If (ver.VerCapPorEseguita = True) Then
                        dis.AggiungiCasellaTesto(pol.Vertice(3).Traslato(0, -3.3 * m_ddi_lardg), m_ddi_lardg, 0.6 * m_ddi_lardg, tst, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.ACoppie(0.04 * m_ddi_lardg, 0.02 * m_ddi_lardg), String.Empty, Color.Black)
                    Else
                        dis.AggiungiCasellaTesto(pol.Vertice(3).Traslato(0, -2.7 * m_ddi_lardg), m_ddi_lardg, 0.6 * m_ddi_lardg, tst, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.ACoppie(0.04 * m_ddi_lardg, 0.02 * m_ddi_lardg), String.Empty, Color.Black)
                    End If
                End If
            End If

            ' The border is drawn over the fill and the curves, with a hidden fill so that they
            ' stay visible.
            dis.Stili.AttivaStileRetino("Nascosto")
            dis.Stili.AttivaStileTratto(m_stt_dgc)
            dis.AggiungiPoligono(pol, String.Empty, m_o.DisDiaColBor)

            dis.Stili.AttivaStileTesto(m_ste_tit)
            dis.Stili.AttivaStileTratto("Nascosto")
            dis.Stili.AttivaStileRetino("Nascosto")
            ' Header above the frame, stacked upward from vertex 0: the unit line at +0.01, the
            ' case name at +0.35 and the 1-based case number at +0.5 widths.
            tst = String.Format("Caso {0}", ic + 1)
            dis.AggiungiCasellaTesto(pol.Vertice(0).Traslato(0, 0.5 * m_ddi_lardg), m_ddi_lardg, 0.2 * m_ddi_lardg, tst, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.025 * m_ddi_lardg), String.Empty, Color.Black)
            dis.Stili.AttivaStileTesto(m_ste_sti)
            tst = m_d.Caso(ic).Nome
            dis.AggiungiCasellaTesto(pol.Vertice(0).Traslato(0, 0.35 * m_ddi_lardg), m_ddi_lardg, 0.14 * m_ddi_lardg, tst, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.025 * m_ddi_lardg), String.Empty, Color.Black)
            ' {0} is the line break, so the stress unit follows the Attrito scale label and the
            ' force unit follows the Portate label.
            tst = String.Format("Attrito {1}{0}Portate {2}", Environment.NewLine, ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Tensioni, odt.OpzioniSimbolo), ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Forze, odt.OpzioniSimbolo))
            dis.AggiungiCasellaTesto(pol.Vertice(0).Traslato(0, 0.01 * m_ddi_lardg), m_ddi_lardg, 0.33 * m_ddi_lardg, tst, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.05 * m_ddi_lardg), String.Empty, Color.Black)
        End If
    End Sub

End Class
