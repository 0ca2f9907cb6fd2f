' Draws a soil stratigraphy column into a CAD drawing and keeps the stratigraphy object m_str in
' step with the control's edit fields. DisegnaStratigrafia builds line, hatch, text and dimension
' styles scaled by the column width, then stacks one rectangle per layer downward from z0. Each
' layer gets a height dimension, a label, a property box filled from TestoDatiStrato and an
' elevation arrow, and water table bands are then drawn over the layers. The event handlers skip
' work while m_eventoff is set or m_str is Nothing, write changed values into m_str and signal the
' change; name, notes, z0 and grid edits also redraw and rebuild the web report. Grid height edits
' that are not positive are vetoed in the changing event before the changed event applies them.
Partial Public Class CtrCtlStratigrafia
    Inherits UserControl

    ''' <summary>
    ''' Does nothing when m_str is Nothing or larst is not positive. larst is both the column width
    ''' in drawing units and the scale factor for every style size, so text, arrows and hatch tiles
    ''' stay in proportion to the column. istsel is the index of the layer to highlight. New styles
    ''' are added to dis.Stili on every call.
    ''' </summary>
    Private Sub DisegnaStratigrafia(dis As ICadDisegno, larst As Double, istsel As Integer)
        If (m_str IsNot Nothing) Then

            If (larst <= 0) Then Exit Sub

            Dim fatgeo As Single = Convert.ToSingle(larst)
            ' Catches a positive Double so small that it becomes zero as a Single, such as 1e-50,
            ' so that style sizes never collapse to zero.
            If (fatgeo <= 0) Then fatgeo = 1

            Dim cp As Integer
            Dim posh As G2dPunto
            Dim pis As G2dPunto

            'stili tratto
            Const cnsfat As Single = 0.001
            ' The outline thickness is 0.001 of the width, so a width of 100 gives 0.1.
            Dim sttrsot As CadStileTratto = dis.Stili.AggiungiStileTratto(fatgeo * cnsfat, False)
            sttrsot.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            sttrsot.UsaRiempimento = False

            'stili retino
            Dim mpiastra As Single = 0.0005

            ' Gravel and sand patterns use a tile scale of 0.0005 times the width, for example
            ' 0.05 when larst is 100.
            Dim stmpia1 As CadStileRetino = dis.Stili.AggiungiStileRetino(False)
            stmpia1.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            stmpia1.UsaRiempimento = True
            stmpia1.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
            stmpia1.Riempimento.Colore = AppColoriStandard.ColoreTerrenoNonCoesivo
            stmpia1.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoNonCoesivoGhiaia
            stmpia1.Riempimento.PiastrellaScala = mpiastra * fatgeo

            Dim stmpia2 As CadStileRetino = dis.Stili.AggiungiStileRetino(False)
            stmpia2.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            stmpia2.UsaRiempimento = True
            stmpia2.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
            stmpia2.Riempimento.Colore = AppColoriStandard.ColoreTerrenoNonCoesivo
            stmpia2.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoNonCoesivoSabbia
            stmpia2.Riempimento.PiastrellaScala = mpiastra * fatgeo

            ' The value is halved for the silt, clay, rock and organic patterns, so their tiles
            ' render at half the scale of the gravel and sand tiles.
            mpiastra = 0.00025

            Dim stmpia3 As CadStileRetino = dis.Stili.AggiungiStileRetino(False)
            stmpia3.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            stmpia3.UsaRiempimento = True
            stmpia3.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
            stmpia3.Riempimento.Colore = AppColoriStandard.ColoreTerrenoCoesivo
            stmpia3.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoCoesivoLimo
            stmpia3.Riempimento.PiastrellaScala = mpiastra * fatgeo

            Dim stmpia4 As CadStileRetino = dis.Stili.AggiungiStileRetino(False)
            stmpia4.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            stmpia4.UsaRiempimento = True
            stmpia4.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
            stmpia4.Riempimento.Colore = AppColoriStandard.ColoreTerrenoCoesivo
            stmpia4.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoCoesivoArgilla
            stmpia4.Riempimento.PiastrellaScala = mpiastra * fatgeo

            Dim stmpia5 As CadStileRetino = dis.Stili.AggiungiStileRetino(False)
            stmpia5.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            stmpia5.UsaRiempimento = True
            stmpia5.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
            stmpia5.Riempimento.Colore = AppColoriStandard.ColoreRoccia
            stmpia5.Riempimento.Piastrella = AppImmaginiStandard.RetinoRoccia
            stmpia5.Riempimento.PiastrellaScala = mpiastra * fatgeo

            Dim stmpia6 As CadStileRetino = dis.Stili.AggiungiStileRetino(False)
            stmpia6.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            stmpia6.UsaRiempimento = True
            stmpia6.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
            stmpia6.Riempimento.Colore = AppColoriStandard.ColoreTerrenoOrganico
            stmpia6.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoOrganico
            stmpia6.Riempimento.PiastrellaScala = mpiastra * fatgeo

            ' A translucent blue-to-cyan vertical gradient with no tile, so mpiastra does not
            ' apply. It is used only for the water table bands.
            Dim stmpia7 As CadStileRetino = dis.Stili.AggiungiStileRetino(False)
            stmpia7.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            stmpia7.UsaRiempimento = True
            stmpia7.Riempimento.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
            stmpia7.Riempimento.GradLinColore0 = Color.FromArgb(120, 0, 0, 200)
            stmpia7.Riempimento.GradLinColore1 = Color.FromArgb(80, 0, 255, 255)
            stmpia7.Riempimento.GradLinAngolo = 90

            'stili testo
            Dim stq2 As CadStileTesto = dis.Stili.AggiungiStileTesto(fatgeo * 0.08!, "Arial", False)
            ' stq2 has text 0.08 of the width with no background or border. It is used for the
            ' "Strato n" and "Falda n" labels.
            stq2.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            stq2.UsaSfondo = False
            stq2.UsaBordo = False

            ' stq1 is used for the layer property box. stq3 has the same settings and is used for
            ' the elevation readouts next to the arrows.
            Dim stq1 As CadStileTesto = dis.Stili.AggiungiStileTesto(fatgeo * 0.06!, "Arial", False)
            stq1.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            stq1.UsaSfondo = True
            stq1.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
            stq1.RiempimentoSfondo.Colore = Color.WhiteSmoke
            stq1.UsaBordo = True
            stq1.TrattoBordo.Spessore = fatgeo * 0.001!

            Dim stq3 As CadStileTesto = dis.Stili.AggiungiStileTesto(fatgeo * 0.06!, "Arial", False)
            stq3.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            stq3.UsaSfondo = True
            stq3.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
            stq3.RiempimentoSfondo.Colore = Color.WhiteSmoke
            stq3.UsaBordo = True
            stq3.TrattoBordo.Spessore = fatgeo * 0.001!

            ' The dimension style has no arrowheads and draws its text, line and extension lines
            ' in blue. It is used for the layer heights and the water table thicknesses on the
            ' left side.
            Dim stql As CadStileQuota = dis.Stili.AggiungiStileQuota(fatgeo * 0.08!, "Arial", False)
            stql.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            stql.Linea.Spessore = fatgeo * 0.001!
            stql.DimensioniPuntaFreccia = fatgeo * 0.05!
            stql.StilePuntaFreccia = Cad.TipoPuntaFreccia.Nessuno
            stql.DistanzaTestoLinea = fatgeo * 0.01!
            stql.UsaSfondoTesto = False
            stql.UsaBordoTesto = False
            stql.UsaRiempimentoTesto = True
            stql.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
            stql.RiempimentoTesto.Colore = Color.Blue
            stql.UsaRiempimentoLinea = True
            stql.RiempimentoLinea.Tipo = CadDatiTinta.TipoRetino.Colore
            stql.RiempimentoLinea.Colore = Color.Blue
            stql.UsaRiempimentoEstensione = True
            stql.RiempimentoEstensione.Tipo = CadDatiTinta.TipoRetino.Colore
            stql.RiempimentoEstensione.Colore = Color.Blue

            'STRATI

            posh = New G2dPunto(0, m_str.z0)
            ' posh and pis start at the top-left and top-right corners of the column at z0. Each
            ' iteration moves both down by the layer height, so after layer cp they sit at that
            ' layer's bottom edge.
            pis = New G2dPunto(larst, m_str.z0)

            ' When StrNumero is zero, no layer is drawn and posh stays at (0, z0).
            For cp = 0 To m_str.StrNumero - 1
                posh.y -= m_str.Strato(cp).Altezza
                pis.y -= m_str.Strato(cp).Altezza

                ' The top corners are rebuilt by adding the height back. With z0 = 0 and heights
                ' 200 and 300, layer 0 spans y = -200..0 and layer 1 spans y = -500..-200.
                Dim pois As New G2dPunto(pis.x, posh.y + m_str.Strato(cp).Altezza)
                Dim poiv As New G2dPunto(posh.x, pis.y + m_str.Strato(cp).Altezza)

                ' Vertices run bottom-left, bottom-right, top-right, top-left. The box placement
                ' at 195-197 depends on this order.
                Dim poli As New G2dPoligono(4)
                poli.Vertice(0) = posh
                poli.Vertice(1) = pis
                poli.Vertice(2) = pois
                poli.Vertice(3) = poiv

                ' The outline and hatch styles are activated just before AggiungiPoligono at 175,
                ' the call that draws this rectangle.
                dis.Stili.AttivaStileTratto(sttrsot.Indice)

                'set stile retino by tipo strato
                Select Case m_str.Strato(cp).Classe
                    ' Rock layers get the rock pattern. Terrain layers are split by USCS subgroup,
                    ' and any other class falls back to the organic pattern.
                    Case Geo.TipoTerreno.Roccia
                        dis.Stili.AttivaStileRetino(stmpia5.Indice)
                    Case Geo.TipoTerreno.Terreno
                        Select Case m_str.Strato(cp).ClasseTerreno.Sottogruppo
                            ' Gravel subgroups get the gravel tile.
                            Case GeoClasseTerreno.SUSottoGruppo.GW, _
                                 GeoClasseTerreno.SUSottoGruppo.GP, _
                                 GeoClasseTerreno.SUSottoGruppo.GM, _
                                 GeoClasseTerreno.SUSottoGruppo.GC
                                dis.Stili.AttivaStileRetino(stmpia1.Indice)
                            ' Sand subgroups get the sand tile.
                            Case GeoClasseTerreno.SUSottoGruppo.SW, _
                                 GeoClasseTerreno.SUSottoGruppo.SP, _
                                 GeoClasseTerreno.SUSottoGruppo.SM, _
                                 GeoClasseTerreno.SUSottoGruppo.SC
                                dis.Stili.AttivaStileRetino(stmpia2.Indice)
                            ' OL is grouped with the silts and gets the silt tile.
                            Case GeoClasseTerreno.SUSottoGruppo.OL, _
                                 GeoClasseTerreno.SUSottoGruppo.ML, _
                                 GeoClasseTerreno.SUSottoGruppo.MH
                                dis.Stili.AttivaStileRetino(stmpia3.Indice)
                            ' OH is grouped with the clays and gets the clay tile.
                            Case GeoClasseTerreno.SUSottoGruppo.CL, _
                                 GeoClasseTerreno.SUSottoGruppo.OH, _
                                 GeoClasseTerreno.SUSottoGruppo.CH
                                dis.Stili.AttivaStileRetino(stmpia4.Indice)
                            ' Any other terrain subgroup gets the organic pattern.
                            Case Else
                                dis.Stili.AttivaStileRetino(stmpia6.Indice)
                        End Select
                    Case Else
                        dis.Stili.AttivaStileRetino(stmpia6.Indice)
                End Select

                dis.AggiungiPoligono(poli, String.Empty, Color.Brown)

                'quota
                dis.Stili.AttivaStileQuota(stql.Indice)
                ' A vertical dimension from the bottom-left to the top-left corner shows the layer
                ' height. Its line is offset 0.2 times the width to the left of the column.
                dis.AggiungiQuota(posh, poiv, posh.Traslato(-0.2 * larst, 0), Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)

                'testo strato
                dis.Stili.AttivaStileTesto(stq2.Indice)
                Dim pot As G2dPunto = poiv
                Dim stx As String
                stx = String.Format("Strato {0}", cp + 1)
                ' The one-based "Strato n" label is anchored at the top-left corner with
                ' below-right alignment, which places it inside the rectangle.
                dis.AggiungiTesto(pot, stx, 0, G2d.Allineamento.SottoDestra, String.Empty, Color.Black)

                'info strato
                stx = TestoDatiStrato(cp, True)
                ' With acap True, any non-empty result from TestoDatiStrato starts with a line
                ' break, so the box reads "Name:", then the property lines, then a final period.
                ' When no property is defined, only the name is shown.
                If String.IsNullOrEmpty(stx) Then
                    stx = m_str.Strato(cp).Nome
                Else
                    stx = String.Format("{0}: {1}.", m_str.Strato(cp).Nome, stx)
                End If
                ' qx is half the layer width and qy is half its height. Shifting the centroid by
                ' -qx/2 and -qy/2 places the qx by qy box so it is centered on the layer. With
                ' width 100 and height 200, the box spans x = 25..75 and is 100 tall around the
                ' midpoint.
                Dim qx As Double = 0.5 * (poli.Vertice(1).x - poli.Vertice(0).x)
                Dim qy As Double = 0.5 * (poli.Vertice(2).y - poli.Vertice(1).y)
                pot = poli.Baricentro.Traslato(-0.5 * qx, -0.5 * qy)
                dis.Stili.AttivaStileTesto(stq1.Indice)
                'casella
                dis.AggiungiCasellaTesto(pot, qx, qy, stx, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.1 * qy), String.Empty, Color.Black)

                'quota dimensione strato
                Dim p1 As G2dPunto = pois.Traslato(0.2 * larst, 0)
                'linea
                dis.AggiungiSegmento(pois, p1, String.Empty, Color.Black)
                'punta freccia
                Dim pof As New G2dPoligono(3)
                ' The triangle's tip is at p1, 0.2 times the width to the right of the top-right
                ' corner. Its base is 0.04 times the width above the tip, so it points down onto
                ' the extended top edge of the layer.
                pof.Vertice(0) = p1
                pof.Vertice(1) = p1.Traslato(0.04 * larst, 0.04 * larst)
                pof.Vertice(2) = p1.Traslato(-0.04 * larst, 0.04 * larst)
                dis.AggiungiPoligono(pof, String.Empty, Color.Black)
                'testo
                dis.Stili.AttivaStileTesto(stq3.Indice)
                ' The elevation text sits above the midpoint of the triangle's base.
                Dim pot1 As G2dPunto = G2d.PuntoMedio(pof.Vertice(1), pof.Vertice(2), 0.5)
                Dim tetx As String
                ' Coordinates are in centimeters and are converted to meters, so a top at y = -250
                ' reads "-2.5 [m]". G7 shows up to seven significant digits.
                Dim te As Double = UMis.ConvertiLunghezza(pois.y, UMis.UnitaLunghezza.Centimetro, UMis.UnitaLunghezza.Metro)
                tetx = String.Format("{0:G7} [m]", te)
                dis.AggiungiTesto(pot1, tetx, 0, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)

                'evidenzia strato
                If (cp = istsel AndAlso m_str.StrNumero > 1) Then
                    dis.Stili.AttivaStileTratto(1)
                    dis.Stili.AttivaStileRetino(0)
                    dis.AggiungiPoligono(poli.Clone, String.Empty, Color.FromArgb(120, 0, 255, 0))
                End If

            Next cp

            'FALDE
            For cp = 0 To m_str.FalNumero - 1

                ' Each water table is a full-width band from z1 (vertices 0 and 1) to z0 (vertices
                ' 2 and 3). Bands are drawn after every layer, so they overlay the layers with the
                ' translucent gradient.
                Dim pisuis As New G2dPunto(0.0, m_str.Falda(cp).z1)
                Dim pisudes As New G2dPunto(larst, m_str.Falda(cp).z1)

                Dim pisgdes As New G2dPunto(pisudes.x, m_str.Falda(cp).z0)
                Dim pisgsis As New G2dPunto(pisuis.x, m_str.Falda(cp).z0)

                Dim pofld As New G2dPoligono(4)
                pofld.Vertice(0) = pisuis
                pofld.Vertice(1) = pisudes
                pofld.Vertice(2) = pisgdes
                pofld.Vertice(3) = pisgsis
                dis.Stili.AttivaStileTratto(sttrsot.Indice)
                dis.Stili.AttivaStileRetino(stmpia7.Indice)
                dis.AggiungiPoligono(pofld, "", Color.Blue)

                'quota
                dis.Stili.AttivaStileQuota(stql.Indice)
                ' The thickness dimension runs from z1 to z0. posh.x is always 0, so its line lies
                ' at x = -0.4 times the width, further left than the layer dimensions at -0.2.
                dis.AggiungiQuota(pisuis, pisgsis, posh.Traslato(-0.4 * larst, 0), Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)

                'testo falda
                dis.Stili.AttivaStileTesto(stq2.Indice)
                Dim pot As G2dPunto = pisgdes
                Dim stx As String
                stx = String.Format("Falda {0}", cp + 1)
                ' The one-based "Falda n" label is anchored at the bottom-right corner (the z0
                ' level) with below-left alignment.
                dis.AggiungiTesto(pot, stx, 0, G2d.Allineamento.SottoSinistra, String.Empty, Color.Black)

                'QUOTE DESTRA

                'quota superiore
                Dim pqts As G2dPunto = pisgdes.Traslato(0.4 * larst, 0)
                'linea
                dis.AggiungiSegmento(pisgdes, pqts, String.Empty, Color.Black)
                'punta freccia
                Dim spif As New G2dPoligono(3)
                ' The right-side readouts sit 0.4 times the width beyond the column, clear of the
                ' layer arrows at 0.2. This first readout marks the z0 level and uses the same
                ' downward triangle as the layers.
                spif.Vertice(0) = pqts
                spif.Vertice(1) = pqts.Traslato(0.04 * larst, 0.04 * larst)
                spif.Vertice(2) = pqts.Traslato(-0.04 * larst, 0.04 * larst)
                dis.AggiungiPoligono(spif, String.Empty, Color.Black)
                'testo
                dis.Stili.AttivaStileTesto(stq3.Indice)
                ' The z0 elevation is converted from centimeters to meters for display.
                Dim tquss As Double = UMis.ConvertiLunghezza(pisgdes.y, UMis.UnitaLunghezza.Centimetro, UMis.UnitaLunghezza.Metro)
                dis.AggiungiTesto(G2d.PuntoMedio(spif.Vertice(1), spif.Vertice(2), 0.5), String.Format("{0:G7} [m]", tquss), 0, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)

                'quota inferiore
                pqts = pisudes.Traslato(0.4 * larst, 0)
                'linea
                dis.AggiungiSegmento(pisudes, pqts, String.Empty, Color.Black)
                'punta freccia
                spif = New G2dPoligono(3)
                ' A second triangle marks the z1 level on the same vertical line as the first.
                spif.Vertice(0) = pqts
                spif.Vertice(1) = pqts.Traslato(0.04 * larst, 0.04 * larst)
                spif.Vertice(2) = pqts.Traslato(-0.04 * larst, 0.04 * larst)
                dis.AggiungiPoligono(spif, String.Empty, Color.Black)
                'testo
                dis.Stili.AttivaStileTesto(stq3.Indice)
                ' The z1 elevation is converted from centimeters to meters for display.
                Dim tqssp As Double = UMis.ConvertiLunghezza(pisudes.y, UMis.UnitaLunghezza.Centimetro, UMis.UnitaLunghezza.Metro)
                dis.AggiungiTesto(G2d.PuntoMedio(spif.Vertice(1), spif.Vertice(2), 0.5), String.Format("{0:G7} [m]", tqssp), 0, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)

                'poligono zp
                If (m_str.Falda(cp).UsaZp) Then
                    ' When UsaZp is set, a narrow strip covering the rightmost 5% of the width
                    ' runs from z0 to zp. An extra arrow and elevation readout then mark zp.
                    Dim polzp As New G2dPoligono(4)
                    polzp.Vertice(0) = New G2dPunto(0.95 * larst, m_str.Falda(cp).z0)
                    polzp.Vertice(1) = New G2dPunto(larst, m_str.Falda(cp).z0)
                    polzp.Vertice(2) = New G2dPunto(larst, m_str.Falda(cp).zp)
                    polzp.Vertice(3) = New G2dPunto(0.95 * larst, m_str.Falda(cp).zp)
                    dis.AggiungiPoligono(polzp, "", Color.Blue)
                    'quota zp
                    pqts = polzp.Vertice(2).Traslato(0.4 * larst, 0)
                    'linea
                    dis.AggiungiSegmento(polzp.Vertice(2), pqts, String.Empty, Color.Black)
                    'punta freccia
                    spif = New G2dPoligono(3)
                    spif.Vertice(0) = pqts
                    spif.Vertice(1) = pqts.Traslato(0.04 * larst, 0.04 * larst)
                    spif.Vertice(2) = pqts.Traslato(-0.04 * larst, 0.04 * larst)
                    dis.AggiungiPoligono(spif, String.Empty, Color.Black)
                    'testo
                    dis.Stili.AttivaStileTesto(stq3.Indice)
                    ' The zp elevation is converted from centimeters to meters for display, like
                    ' the other readouts.
                    Dim tqzp As Double = UMis.ConvertiLunghezza(polzp.Vertice(2).y, UMis.UnitaLunghezza.Centimetro, UMis.UnitaLunghezza.Metro)
                    dis.AggiungiTesto(G2d.PuntoMedio(spif.Vertice(1), spif.Vertice(2), 0.5), String.Format("{0:G7} [m]", tqzp), 0, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)
                End If

            Next cp

        End If
    End Sub

    ''' <summary>
    ''' Builds the property text in five groups: strength, elastic moduli, unit weights, OCR and
    ''' permeability, and Vs with liquefaction. A group appears only if at least one of its flags is
    ''' set, and it is preceded by a line break when acap is True or a space otherwise. Inside a
    ''' group, a space follows an item only when a later item of the same group is also defined, so
    ''' no separator is left trailing. Returns an empty string when no flag is set.
    ''' </summary>
    Private Function TestoDatiStrato(istr As Integer, acap As Boolean) As String
        Dim d As Double
        Dim nu As Double
        Dim po As New Text.StringBuilder
        'resistenza
        If (m_str.Strato(istr).CoeDef OrElse _
            m_str.Strato(istr).FiDef OrElse _
            m_str.Strato(istr).SuDef OrElse _
            m_str.Strato(istr).QuDef OrElse _
            m_str.Strato(istr).RQDDef) Then

            If (acap) Then
                po.AppendLine()
            Else
                po.Append(" ")
            End If

            ' Cohesion is converted from daN/cm² to kPa. One daN/cm² equals 100 kPa, so 0.1 reads
            ' "c'=10[kPa]".
            If (m_str.Strato(istr).CoeDef) Then
                d = UMis.ConvertiPressione(m_str.Strato(istr).Coe, UMis.UnitaPressione.DecaNewtonAlCentimetro2, UMis.UnitaPressione.KiloNewtonAlMetro2)
                po.AppendFormat("c'={0:G7}[kPa]", d)
                If (m_str.Strato(istr).FiDef OrElse _
                    m_str.Strato(istr).SuDef OrElse _
                    m_str.Strato(istr).QuDef OrElse _
                    m_str.Strato(istr).RQDDef) Then
                    po.Append(" ")
                End If
            End If
            ' The friction angle is shown as stored, in degrees, with no conversion.
            If (m_str.Strato(istr).FiDef) Then
                d = m_str.Strato(istr).Fi
                po.AppendFormat("fi'={0:G7}[°]", d)
                If (m_str.Strato(istr).SuDef OrElse _
                    m_str.Strato(istr).QuDef OrElse _
                    m_str.Strato(istr).RQDDef) Then
                    po.Append(" ")
                End If
            End If
            If (m_str.Strato(istr).SuDef) Then
                d = UMis.ConvertiPressione(m_str.Strato(istr).Su, UMis.UnitaPressione.DecaNewtonAlCentimetro2, UMis.UnitaPressione.KiloNewtonAlMetro2)
                po.AppendFormat("su={0:G7}[kPa]", d)
                If (m_str.Strato(istr).QuDef OrElse _
                    m_str.Strato(istr).RQDDef) Then
                    po.Append(" ")
                End If
            End If
            ' The value is converted from daN/cm² to MPa, so 10 daN/cm² reads "qu=1[MPa]".
            If (m_str.Strato(istr).QuDef) Then
                'qu è in kPa lo porto a MPa
                d = UMis.ConvertiPressione(m_str.Strato(istr).Qu, UMis.UnitaPressione.DecaNewtonAlCentimetro2, UMis.UnitaPressione.MegaPascal)

                po.AppendFormat("qu={0:G7}[MPa]", d)
                If (m_str.Strato(istr).RQDDef) Then
                    po.Append(" ")
                End If
            End If
            ' RQD is written last in its group with no unit and no trailing separator.
            If (m_str.Strato(istr).RQDDef) Then
                d = m_str.Strato(istr).RQD
                po.AppendFormat("RQD={0:G7}", d)
            End If
        End If

        'modulo elastico
        If (m_str.Strato(istr).ModE1Def OrElse _
            m_str.Strato(istr).ModG1Def OrElse _
            m_str.Strato(istr).CoefNu1Def OrElse _
            m_str.Strato(istr).ModEuDef OrElse _
            m_str.Strato(istr).ModGuDef) Then

            If (acap) Then
                po.AppendLine()
            Else
                po.Append(" ")
            End If

            If (m_str.Strato(istr).ModE1Def) Then
                ' Moduli are converted from daN/cm² to MPa, so 100 daN/cm² reads "E'=10[MPa]".
                d = UMis.ConvertiPressione(m_str.Strato(istr).ModE1, UMis.UnitaPressione.DecaNewtonAlCentimetro2, UMis.UnitaPressione.MegaPascal)
                po.AppendFormat("E'={0:G7}[MPa]", d)
                If (m_str.Strato(istr).ModG1Def OrElse _
                    m_str.Strato(istr).CoefNu1Def OrElse _
                    m_str.Strato(istr).ModEuDef OrElse _
                    m_str.Strato(istr).ModGuDef) Then
                    po.Append(" ")
                End If
            End If
            If (m_str.Strato(istr).ModG1Def) Then
                d = UMis.ConvertiPressione(m_str.Strato(istr).ModG1, UMis.UnitaPressione.DecaNewtonAlCentimetro2, UMis.UnitaPressione.MegaPascal)
                po.AppendFormat("G'={0:G7}[MPa]", d)
                If (m_str.Strato(istr).CoefNu1Def OrElse _
                    m_str.Strato(istr).ModEuDef OrElse _
                    m_str.Strato(istr).ModGuDef) Then
                    po.Append(" ")
                End If
            End If
            ' Poisson's ratio is dimensionless and is shown as stored.
            If (m_str.Strato(istr).CoefNu1Def) Then
                nu = m_str.Strato(istr).CoefNu1
                po.AppendFormat("nu'={0:G7}", nu)
                If (m_str.Strato(istr).ModEuDef OrElse _
                    m_str.Strato(istr).ModGuDef) Then
                    po.Append(" ")
                End If
            End If
            If (m_str.Strato(istr).ModEuDef) Then
                d = UMis.ConvertiPressione(m_str.Strato(istr).ModEu, UMis.UnitaPressione.DecaNewtonAlCentimetro2, UMis.UnitaPressione.MegaPascal)
                po.AppendFormat("Eu={0:G7}[MPa]", d)
                If (m_str.Strato(istr).ModGuDef) Then
                    po.Append(" ")
                End If
            End If
            If (m_str.Strato(istr).ModGuDef) Then
                d = UMis.ConvertiPressione(m_str.Strato(istr).ModGu, UMis.UnitaPressione.DecaNewtonAlCentimetro2, UMis.UnitaPressione.MegaPascal)
                po.AppendFormat("Gu={0:G7}[MPa]", d)
            End If
        End If

        'pesi di volumi
        If (m_str.Strato(istr).GdDef OrElse _
            m_str.Strato(istr).GtDef) Then

            If (acap) Then
                po.AppendLine()
            Else
                po.Append(" ")
            End If

            If (m_str.Strato(istr).GdDef) Then
                ' Unit weights are converted from daN/cm³ to kN/m³. One daN/cm³ equals 10000
                ' kN/m³, so 0.0018 reads "gd=18[kN/m3]".
                d = UMis.ConvertiPesoDiVolume(m_str.Strato(istr).Gd, UMis.UnitaPesoDiVolume.DecaNewtonAlCentimetro3, UMis.UnitaPesoDiVolume.KiloNewtonAlMetro3)
                po.AppendFormat("gd={0:G7}[kN/m3]", d)
                If (m_str.Strato(istr).GtDef) Then
                    po.Append(" ")
                End If
            End If
            If (m_str.Strato(istr).GtDef) Then
                d = UMis.ConvertiPesoDiVolume(m_str.Strato(istr).Gt, UMis.UnitaPesoDiVolume.DecaNewtonAlCentimetro3, UMis.UnitaPesoDiVolume.KiloNewtonAlMetro3)
                po.AppendFormat("gt={0:G7}[kN/m3]", d)
            End If
        End If

        'ocr coeff imbib
        If (m_str.Strato(istr).OCRDef OrElse _
            m_str.Strato(istr).KidDef) Then

            If (acap) Then
                po.AppendLine()
            Else
                po.Append(" ")
            End If

            If (m_str.Strato(istr).OCRDef) Then
                ' OCR is dimensionless and is shown as stored.
                d = m_str.Strato(istr).OCR
                po.AppendFormat("OCR={0:G7}", d)
                If (m_str.Strato(istr).KidDef) Then
                    po.Append(" ")
                End If
            End If
            If (m_str.Strato(istr).KidDef) Then
                ' kid is shown as stored, with a cm/s label.
                d = m_str.Strato(istr).Kid
                po.AppendFormat("kid={0:G7}[cm/s]", d)
            End If
        End If

        'vs liquefazione
        If (m_str.Strato(istr).VsDef OrElse _
            m_str.Strato(istr).LiquefDef) Then

            If (acap) Then
                po.AppendLine()
            Else
                po.Append(" ")
            End If

            If (m_str.Strato(istr).VsDef) Then
                d = m_str.Strato(istr).Vs
                ' Within this group, Vs and the liquefaction text are separated by a comma and a
                ' space rather than a single space.
                po.AppendFormat("Vs={0:G7}[m/s]", d)
                If (m_str.Strato(istr).LiquefDef) Then
                    po.Append(", ")
                End If
            End If
            If (m_str.Strato(istr).LiquefDef) Then
                ' The Liquef flag is shown as fixed wording only when LiquefDef is set.
                If (m_str.Strato(istr).Liquef) Then
                    po.Append("potenzialmente liquefacibile")
                Else
                    po.Append("non liquefacibile")
                End If
            End If
        End If

        ' Any non-empty result starts with a separator, which is why the caller prefixes it with
        ' the layer name and a colon.
        Return po.ToString
    End Function

    ''' <summary>
    ''' Selecting the first tab redraws with True, and selecting the second rebuilds the web report.
    ''' Other tabs trigger nothing.
    ''' </summary>
    Private Sub c_tab_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_tab.SelectedIndexChanged
        If (c_tab.SelectedTab Is c_tab1) Then
            CtrDisegna(True)
        ElseIf (c_tab.SelectedTab Is c_tab2) Then
            CtrCreaRelazioneWebCtr()
        End If
    End Sub

    ''' <summary>
    ''' m_eventoff suppresses this handler while the control fills its own fields. Comparing with
    ''' the stored name first means that re-setting the same text neither redraws nor marks the data
    ''' as changed.
    ''' </summary>
    Private Sub c_nom_TextChanged(sender As System.Object, e As System.EventArgs) Handles c_nom.TextChanged
        If (m_eventoff) Then Exit Sub
        If (m_str Is Nothing) Then Exit Sub

        If (m_str.Nome <> c_nom.Text) Then
            m_str.Nome = c_nom.Text
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the name handler: notes are written only when they differ, and then the
    ''' drawing and report are refreshed.
    ''' </summary>
    Private Sub c_note_TextChanged(sender As System.Object, e As System.EventArgs) Handles c_note.TextChanged
        If (m_eventoff) Then Exit Sub
        If (m_str Is Nothing) Then Exit Sub

        If (m_str.Note <> c_note.Text) Then
            m_str.Note = c_note.Text
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' The new top elevation goes through Trasla instead of a direct assignment to z0. The drawing,
    ''' which starts its layer stack at z0, is then redrawn.
    ''' </summary>
    Private Sub c_z0_ISNumTextChanged(sender As System.Object, e As System.EventArgs) Handles c_z0.ISNumTextChanged
        If (m_eventoff) Then Exit Sub
        If (m_str Is Nothing) Then Exit Sub

        If (m_str.z0 <> c_z0.NumValore) Then
            m_str.Trasla(c_z0.NumValore)
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' The fundamental period is not used by DisegnaStratigrafia, so it is stored and flagged
    ''' without a redraw.
    ''' </summary>
    Private Sub c_pfd_ISNumTextChanged(sender As System.Object, e As System.EventArgs) Handles c_pfd.ISNumTextChanged
        If (m_eventoff) Then Exit Sub
        If (m_str Is Nothing) Then Exit Sub

        If (m_str.PeriodoFondamentale <> c_pfd.NumValore) Then
            m_str.PeriodoFondamentale = c_pfd.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' The three settlement values (this one and the two below) are only stored and flagged, with
    ''' no redraw or report rebuild.
    ''' </summary>
    Private Sub c_ctu_ISNumTextChanged(sender As System.Object, e As System.EventArgs) Handles c_ctu.ISNumTextChanged
        If (m_eventoff) Then Exit Sub
        If (m_str Is Nothing) Then Exit Sub

        If (m_str.CedimTotSlu <> c_ctu.NumValore) Then
            m_str.CedimTotSlu = c_ctu.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_cta_ISNumTextChanged(sender As System.Object, e As System.EventArgs) Handles c_cta.ISNumTextChanged
        If (m_eventoff) Then Exit Sub
        If (m_str Is Nothing) Then Exit Sub

        If (m_str.CedimTotSleImm <> c_cta.NumValore) Then
            m_str.CedimTotSleImm = c_cta.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_ctl_ISNumTextChanged(sender As System.Object, e As System.EventArgs) Handles c_ctl.ISNumTextChanged
        If (m_eventoff) Then Exit Sub
        If (m_str Is Nothing) Then Exit Sub

        If (m_str.CedimTotSleLun <> c_ctl.NumValore) Then
            m_str.CedimTotSleLun = c_ctl.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' The changing event runs before a grid edit is applied. A height (column 1) of 0 or -5 is
    ''' vetoed, which keeps every layer rectangle a positive height. Other columns are not checked.
    ''' </summary>
    Private Sub c_str_ISGriTextChanging(sender As Object, e As CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_str.ISGriTextChanging
        If (m_eventoff) Then Exit Sub
        If (m_str Is Nothing) Then Exit Sub

        Select Case e.ICol
            Case 1
                If (e.ValoreNumeroNuovo <= 0) Then
                    e.ConsentiModifica = False
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Column 0 updates the layer name and column 1 its height, and each change is flagged only
    ''' when the value actually changes. The refresh steps that follow run even when nothing
    ''' changed.
    ''' </summary>
    Private Sub c_str_ISGriTextChanged(sender As Object, e As CtrGriStringhe.ISGriIndexEventArgs) Handles c_str.ISGriTextChanged
        If (m_eventoff) Then Exit Sub
        If (m_str Is Nothing) Then Exit Sub

        Select Case e.ICol
            Case 0
                If (m_str.Strato(e.IRig).Nome <> c_str.GriValoreStringa(e.IRig, e.ICol)) Then
                    m_str.Strato(e.IRig).Nome = c_str.GriValoreStringa(e.IRig, e.ICol)
                    SegnalaDatoCambiato()
                End If
            Case 1
                If (m_str.Strato(e.IRig).Altezza <> c_str.GriValoreNumero(e.IRig, e.ICol)) Then
                    m_str.Strato(e.IRig).Altezza = c_str.GriValoreNumero(e.IRig, e.ICol)
                    SegnalaDatoCambiato()
                End If
        End Select

        ' m_eventoff is set while CtrAggiornaStrato refreshes the fields, so any change events it
        ' raises return at once instead of re-entering these handlers.
        m_eventoff = True
        CtrAggiornaStrato()
        m_eventoff = False

        ' The redraw and report rebuild come after the field refresh, so both reflect the edited
        ' layer.
        CtrDisegna(False)
        CtrCreaRelazioneWebCtr()
    End Sub

End Class
