' Draws probability-density charts of the parameters derived from SPT test readings (Dr, Ø, Su,
' Vs) into a CAD drawing. The overload that takes a Parametro walks every layer of the
' stratigraphy and clips it to the elevation window m_ddi_zmin..m_ddi_zmax. For each band it draws
' a frame and stacks one chart per active correlation method inside it, or writes placeholder
' text. The three overloads that take a correlation method draw one chart of fixed size at the
' origin for a given layer, test and method. All of them read the shared fields m_d, m_r and m_o
' and hand the plotting to StatDisegnoCad.DisegnaValoriCaratteristici.
Imports MideVan.ProGeo.Geo
Imports MideVan.Model
Imports MideVan.Stat
Imports MideVan.IS_Geotecnica

Partial Public NotInheritable Class ModCarTer
  Inherits ModModello

#Region "Dichiarazioni"

  'limite superiore del dominio delle combinazioni

  'limite inferiore del dominio delle combinazioni

  'dati

  'opzioni

  'risultati

#End Region

#Region "Disegno SPT"

  ''' <summary>
  ''' Draws, for test ispt and parameter par, one column of width lar whose top edge p0 matches
  ''' elevation m_ddi_zmax, scaled vertically by m_ddi_scve. Each layer that overlaps the window
  ''' gets its own band in that column.
  ''' </summary>
  Private Sub DisegnaSptSta(ByVal dis As ICadDisegno, _
                            ByVal ispt As Integer, ByVal par As Parametro, _
                            ByVal p0 As G2dPunto, ByVal lar As Double, _
                            ByVal ind As IndicazioniDisegno)

    Dim opz_s As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    ' A single options object is reused for every chart drawn by this call. Each branch must
    ' therefore set Origine, Larghezza, Altezza, the axis coefficients and the titles again before
    ' each drawing, or the values from the previous chart would carry over.
    Dim opz_g As New StatDisegnoCad.OpzioniGrafico
    With opz_g
      ' Histogram class count, colours and the text and line scale factors come from the drawing
      ' options m_o, so they are the same for every layer and method.
      .NumeroClassi = m_o.DisIstNroCla
      .ColoreDatiCampione = m_o.DisIstColDat
      .CoefficienteTesti = m_o.DisDdpCoeTes
      .CoefficienteLinee = m_o.DisDdpCoeTrg
      .ColoreGraficoPopolazione = m_o.DisDdpColPop
      .ColoreGraficoMedia = m_o.DisDdpColMed
    End With

    'ciclo sugli strati
    For istr As Integer = 0 To m_d.Stratigrafia.StrNumero - 1

      ' The prefix differs by layer index and parameter. Formatting the enum gives its member
      ' name, so layer 2 with Dr gives "StaStr2ParDr".
      opz_g.Prefisso = String.Format("StaStr{0}Par{1}", istr, par)

      'intervallo di quote dello strato
      Dim zi As Double : Dim zf As Double
      ' StrZInd fills zi and zf by reference. The check below keeps a layer only if its bottom zf
      ' lies below m_ddi_zmax and its top zi lies above m_ddi_zmin. A layer that only touches the
      ' window at an edge is skipped.
      m_d.Stratigrafia.StrZInd(istr, zi, zf)

      'se lo strato è nell'intervallo nel quale si fanno le combinazioni
      If zf < m_ddi_zmax AndAlso _
         zi > m_ddi_zmin Then

        'determino le quote del grafico
        zi = Math.Min(zi, m_ddi_zmax)
        ' Together with the line above, this clips the layer to the window. With a window of
        ' 0..-20 and a layer from 3 to -5, the band becomes 0..-5.
        zf = Math.Max(zf, m_ddi_zmin)
        ' After clipping, a band with no positive height is skipped, so the frame and the charts
        ' never get zero or negative size.
        If zi > zf Then

          'disegno contorno
          Dim pol As New G2dPoligono(4)
          ' Vertex 0 is the bottom-left corner at the lower elevation zf. Example: p0.y = 100,
          ' m_ddi_zmax = 0, zf = -10, zi = -4 and scale 2 give vertex 0 at y 80 and vertex 3 at y
          ' 92, so the band is 12 units tall.
          pol.Vertice(0) = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - zf) * m_ddi_scve)
          ' Vertex 1 is the bottom-right corner, lar to the right of vertex 0. The vertices
          ' therefore run counter-clockwise from bottom-left.
          pol.Vertice(1) = pol.Vertice(0).Traslato(lar, 0)
          ' Vertex 3 is the top-left corner at the higher elevation zi. Throughout the method,
          ' Vertice(3).y - Vertice(0).y gives the band height (zi - zf) * m_ddi_scve.
          pol.Vertice(3) = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - zi) * m_ddi_scve)
          pol.Vertice(2) = pol.Vertice(3).Traslato(lar, 0)
          ' The frame is added before any chart or text, whether or not the band holds data.
          dis.AggiungiPoligono(pol, String.Empty, Drawing.Color.Black, m_str_dgc, m_sre_dgs)

          'determino gli indici dei dati
          Dim ii As Integer : Dim if_ As Integer
          ' IndiciDatiQuote fills ii and if_ for the band's elevations in the readings of test
          ' m_d(ispt). The test below treats a negative index, or an end index before the start
          ' index, as no readings in the band.
          IndiciDatiQuote(m_d(ispt), zi, zf, ii, if_)

          'se sono fuori dall'intervallo
          If ii < 0 OrElse if_ < 0 OrElse _
            if_ < ii Then

            'scrivo nessuna registrazione
            Dim str As String = String.Concat("Nessuna", Environment.NewLine, _
                                              "registrazione")

            'determino i margini del testo
            Dim mar As New G2d.MarginiRett((pol.Vertice(3).y - pol.Vertice(0).y) / 20)

            ' The text box is anchored at the bottom-right vertex, takes the band's height and
            ' width, and is rotated by π/2 radians. Its single margin value is one twentieth of
            ' the band height, e.g. 0.6 for a band 12 units tall.
            dis.AggiungiCasellaTesto(pol.Vertice(1), pol.Vertice(3).y - pol.Vertice(0).y, pol.Vertice(1).x - pol.Vertice(0).x, _
                                     str, Math.PI / 2, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, mar, _
                                     String.Empty, Drawing.Color.Black, m_ste_tno)

          Else

            ' Only Dr, Fi, Su and Vs have a case. For any other parameter the band keeps just its
            ' frame, with no chart and no text.
            Select Case par
              ' When the Dr interpretation is switched off for this layer, nothing is added to the
              ' band beyond the frame. Only an active interpretation with no active methods gets
              ' the "Nessuna elaborazione" text.
              Case Parametro.Dr
                'se il metodo di interpretazione è attivo
                If m_d.MetodiInterpretazione(istr).IntSptDrAttivo Then

                  'ciclo sui metodi di interpretazione
                  Dim meti() As SptCorrelazioneDr = m_d.MetodiInterpretazione(istr).IntSptDr.ElencoMetodiAttivi

                  'ci sono metodi attivi
                  If meti.Length > 0 Then

                    'suddivido l'altezza in parti uguali
                    Dim par2 As Double = 1 / meti.Length

                    'imposto la larghezza di ciascun grafico
                    opz_g.Larghezza = 0.8 * lar
                    ' Each chart gets 80% of the column width, leaving 10% on each side. Its
                    ' height is 70% of its slot, capped at 1.2 times the width. Example: band 12,
                    ' two methods and lar 5 give width 4 and height min(4.2, 4.8) = 4.2.
                    opz_g.Altezza = Math.Min(0.7 * (pol.Vertice(3).y - pol.Vertice(0).y) / meti.Length, 1.2 * opz_g.Larghezza)
                    ' The band is split into equal slots, one per method. Method 0 takes the top
                    ' slot and later methods go downward.
                    For imet As Integer = 0 To meti.Length - 1

                      'calcolo le coordinate x
                      Dim c1 As Double = 1 - par2 * (imet + 1) + par2 / 10
                      Dim c2 As Double = 1 - par2 * imet - par2 / 10

                      'imposto origine del grafico
                      opz_g.Origine = New G2dPunto(pol.Vertice(0).x + 0.1 * lar, _
                                                    pol.Vertice(0).y + c1 * (pol.Vertice(3).y - pol.Vertice(0).y))
                      ' Dr values are plotted without scaling along the x axis.
                      opz_g.CoefValoriX = 1
                      ' Density values are multiplied by 100 so they read as the percentages named
                      ' in the y-axis title.
                      opz_g.CoefValoriY = 100

                      ' Results are indexed by layer and test. The same object supplies the
                      ' statistical indices and the characteristic values for every method of the
                      ' loop.
                      Dim dr As GeoIntSptDr.Risultati = m_r(istr, ispt).Dr

                      'titoli assi
                      opz_g.TitoloDiagramma = String.Concat("Prova SPT - Dr", Environment.NewLine, _
                                                            GeoInterpretazione.SptDrNome(meti(imet)))
                      ' The Dr axis title carries a fixed percent symbol, which matches the unit
                      ' coefficient set above.
                      opz_g.TitoloAsseX = "Dr [%]"
                      ' The same y-axis title is used for all four parameters, because every chart
                      ' plots probability density scaled by 100.
                      opz_g.TitoloAsseY = "Densità di probabilità [%]"

                      'distribuzioni
                      Dim dsta As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(dr.IndiciStatistici(meti(imet)), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Parametro.Dr)
                      ' Both distributions are built from the same indices, statistical options,
                      ' soil class of the layer and parameter. They differ only in which statistic
                      ' they model: the mean (dsta) or the population (dpop).
                      Dim dpop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(dr.IndiciStatistici(meti(imet)), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Parametro.Dr)

                      ' When the statistical approach is Indefinito, only the population curve and
                      ' the arithmetic mean are drawn. The mean distribution dsta is computed but
                      ' passed as Nothing. Otherwise both curves and the 5% and 95% characteristic
                      ' values are drawn.
                      If m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then

                        'calcolo la media
                        Dim vca As Double = dr.IndiciStatistici(meti(imet)).IndiciPosizione.MediaAritmetica

                        'disegno distribuzione caratteristica
                        StatDisegnoCad.DisegnaValoriCaratteristici(dr.IndiciStatistici(meti(imet)), Nothing, dpop, _
                                                                   Nothing, vca, Nothing, _
                                                                   dis, opz_g)

                      Else

                        'calcolo i cartteristici
                        Dim vci As Double = dr.Caratteristico05(meti(imet))
                        ' The 5% and 95% characteristic values take the outer argument slots of
                        ' the drawing call. The central slot, used for the mean in the other
                        ' branch, is left as Nothing.
                        Dim vcs As Double = dr.Caratteristico95(meti(imet))

                        'disegno distribuzione caratteristica
                        StatDisegnoCad.DisegnaValoriCaratteristici(dr.IndiciStatistici(meti(imet)), dsta, dpop, _
                                                                   vci, Nothing, vcs, dis, opz_g)

                      End If

                    Next

                  Else

                    'scrivo nessuna elaborazione
                    Dim str As String = String.Concat("Nessuna", Environment.NewLine, _
                                                      "elaborazione")

                    'determino i margini del testo
                    Dim mar As New G2d.MarginiRett((pol.Vertice(3).y - pol.Vertice(0).y) / 20)

                    dis.AggiungiCasellaTesto(pol.Vertice(1), pol.Vertice(3).y - pol.Vertice(0).y, pol.Vertice(1).x - pol.Vertice(0).x, _
                                             str, Math.PI / 2, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, mar, _
                                             String.Empty, Drawing.Color.Black, m_ste_tno)

                  End If

                End If

              ' The Ø branch repeats the Dr layout. It differs only in the x-axis unit conversion,
              ' the title text and the result set read.
              Case Parametro.Fi
                'se il metodo di interpretazione è attivo
                If m_d.MetodiInterpretazione(istr).IntSptFiAttivo Then

                  'ciclo sui metodi di interpretazione
                  Dim meti() As SptCorrelazioneFi = _
                    m_d.MetodiInterpretazione(istr).IntSptFi.ElencoMetodiAttivi

                  'ci sono metodi attivi
                  If meti.Length > 0 Then

                    'suddivido l'altezza in parti uguali
                    Dim par2 As Double = 1 / meti.Length

                    'imposto la larghezza di ciascun grafico
                    opz_g.Larghezza = 0.8 * lar
                    ' Same sizing rule as in the Dr branch: 80% of the column width, and 70% of
                    ' the slot height capped at 1.2 times the width.
                    opz_g.Altezza = Math.Min(0.7 * (pol.Vertice(3).y - pol.Vertice(0).y) / meti.Length, 1.2 * opz_g.Larghezza)
                    ' Charts are stacked top to bottom in equal slots, in the order returned by
                    ' ElencoMetodiAttivi.
                    For imet As Integer = 0 To meti.Length - 1

                      'calcolo le coordinate x
                      Dim c1 As Double = 1 - par2 * (imet + 1) + par2 / 10
                      Dim c2 As Double = 1 - par2 * imet - par2 / 10

                      'imposto origine del grafico
                      opz_g.Origine = New G2dPunto(pol.Vertice(0).x + 0.1 * lar, _
                                                    pol.Vertice(0).y + c1 * (pol.Vertice(3).y - pol.Vertice(0).y))
                      ' The factor converts from degrees, the unit of the values, to the angle unit of
                      ' ind.UMSistema, whose symbol appears in the axis title.
                      opz_g.CoefValoriX = UMis.FattoreConversioneAngoloPiano(UMis.UnitaAngoloPiano.Grado, ind.UMSistema.UMAngoloPiano)
                      ' The y-axis factor 100 turns density into the percent shown in the y-axis
                      ' title.
                      opz_g.CoefValoriY = 100

                      ' The Ø results for this layer and test give the indices and characteristic
                      ' values of each method.
                      Dim fi As GeoIntSptFi.Risultati = m_r(istr, ispt).Fi

                      'titoli assi
                      opz_g.TitoloDiagramma = String.Concat("Prova SPT - Ø", Environment.NewLine, _
                                                            GeoInterpretazione.SptFiNome(meti(imet)))
                      opz_g.TitoloAsseX = String.Concat("Ø [", ind.UMSistema.Simbolo(UMisGrandezza.AngoloPiano), "]")
                      ' The y-axis title is shared with the other parameters, since every chart
                      ' plots density in percent.
                      opz_g.TitoloAsseY = "Densità di probabilità [%]"

                      'distribuzioni
                      Dim dsta As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(fi.IndiciStatistici(meti(imet)), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Parametro.Fi)
                      ' The mean and population distributions for Ø use the same statistical
                      ' options and soil class as the other parameters, with Parametro.Fi choosing
                      ' the parameter.
                      Dim dpop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(fi.IndiciStatistici(meti(imet)), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Parametro.Fi)

                      ' Indefinito selects the mean-only drawing. Any other approach selects the
                      ' 5% and 95% characteristic values.
                      If m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then

                        'calcolo la media
                        Dim vca As Double = fi.IndiciStatistici(meti(imet)).IndiciPosizione.MediaAritmetica

                        'disegno distribuzione caratteristica
                        StatDisegnoCad.DisegnaValoriCaratteristici(fi.IndiciStatistici(meti(imet)), Nothing, dpop, _
                                                                   Nothing, vca, Nothing, _
                                                                   dis, opz_g)

                      Else

                        'calcolo i cartteristici
                        Dim vci As Double = fi.Caratteristico05(meti(imet))
                        ' The 5% value fills the lower slot and the 95% value the upper one, with
                        ' the central slot left empty.
                        Dim vcs As Double = fi.Caratteristico95(meti(imet))

                        'disegno distribuzione caratteristica
                        StatDisegnoCad.DisegnaValoriCaratteristici(fi.IndiciStatistici(meti(imet)), dsta, dpop, _
                                                                   vci, Nothing, vcs, dis, opz_g)

                      End If

                    Next

                  Else

                    'scrivo nessuna elaborazione
                    Dim str As String = String.Concat("Nessuna", Environment.NewLine, _
                                                      "elaborazione")

                    'determino i margini del testo
                    Dim mar As New G2d.MarginiRett((pol.Vertice(3).y - pol.Vertice(0).y) / 20)

                    ' Placeholder written when the Ø interpretation is active but no method is
                    ' active, laid out like the "Nessuna registrazione" box.
                    dis.AggiungiCasellaTesto(pol.Vertice(1), pol.Vertice(3).y - pol.Vertice(0).y, pol.Vertice(1).x - pol.Vertice(0).x, _
                                             str, Math.PI / 2, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, mar, _
                                             String.Empty, Drawing.Color.Black, m_ste_tno)

                  End If

                End If

              ' The Su branch repeats the same layout. Its x values are converted from daN/cm² to
              ' the stress unit of the drawing.
              Case Parametro.Su
                'se il metodo di interpretazione è attivo
                If m_d.MetodiInterpretazione(istr).IntSptSuAttivo Then

                  'ciclo sui metodi di interpretazione
                  Dim meti() As SptCorrelazioneSu = m_d.MetodiInterpretazione(istr).IntSptSu.ElencoMetodiAttivi
                  'ci sono metodi attivi
                  If meti.Length > 0 Then

                    'suddivido l'altezza in parti uguali
                    Dim par2 As Double = 1 / meti.Length

                    'imposto la larghezza di ciascun grafico
                    opz_g.Larghezza = 0.8 * lar
                    ' Chart height is 70% of one slot, limited to 1.2 times the chart width.
                    opz_g.Altezza = Math.Min(0.7 * (pol.Vertice(3).y - pol.Vertice(0).y) / meti.Length, 1.2 * opz_g.Larghezza)
                    ' One chart per active Su method, from the top slot down.
                    For imet As Integer = 0 To meti.Length - 1

                      'calcolo le coordinate x
                      Dim c1 As Double = 1 - par2 * (imet + 1) + par2 / 10
                      Dim c2 As Double = 1 - par2 * imet - par2 / 10

                      'imposto origine del grafico
                      opz_g.Origine = New G2dPunto(pol.Vertice(0).x + 0.1 * lar, _
                                                    pol.Vertice(0).y + c1 * (pol.Vertice(3).y - pol.Vertice(0).y))
                      ' The factor converts from daN/cm², the unit of the values, to the stress unit of
                      ' ind.UMConvenzioni, whose symbol appears in the axis title.
                      opz_g.CoefValoriX = UMis.FattoreConversionePressione(UMis.UnitaPressione.DecaNewtonAlCentimetro2, ind.UMConvenzioni.UMTensioni)
                      ' The y values are scaled by 100 to percent.
                      opz_g.CoefValoriY = 100

                      ' The Su results for this layer and test supply every method's statistics.
                      Dim su As GeoIntSptSu.Risultati = m_r(istr, ispt).Su

                      'titoli assi
                      opz_g.TitoloDiagramma = String.Concat("Prova SPT - Su", Environment.NewLine, _
                                                            GeoInterpretazione.SptSuNome(meti(imet)))
                      opz_g.TitoloAsseX = String.Concat("Su [", ind.UMConvenzioni.Simbolo(UMisConvenzioni.Tipologia.Tensioni), "]")
                      ' The y-axis title is shared by every parameter.
                      opz_g.TitoloAsseY = "Densità di probabilità [%]"

                      'distribuzioni
                      Dim dsta As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(su.IndiciStatistici(meti(imet)), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Parametro.Su)
                      ' The distributions for Su are built with Parametro.Su and the soil class of
                      ' layer istr.
                      Dim dpop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(su.IndiciStatistici(meti(imet)), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Parametro.Su)

                      ' The statistical approach decides between mean-only and
                      ' characteristic-value drawing, as in the other branches.
                      If m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then

                        'calcolo la media
                        Dim vca As Double = su.IndiciStatistici(meti(imet)).IndiciPosizione.MediaAritmetica

                        'disegno distribuzione caratteristica
                        StatDisegnoCad.DisegnaValoriCaratteristici(su.IndiciStatistici(meti(imet)), Nothing, dpop, _
                                                                   Nothing, vca, Nothing, _
                                                                   dis, opz_g)

                      Else

                        'calcolo i cartteristici
                        Dim vci As Double = su.Caratteristico05(meti(imet))
                        ' The characteristic values fill the lower and upper slots of the drawing
                        ' call.
                        Dim vcs As Double = su.Caratteristico95(meti(imet))

                        'disegno distribuzione caratteristica
                        StatDisegnoCad.DisegnaValoriCaratteristici(su.IndiciStatistici(meti(imet)), dsta, dpop, _
                                                                   vci, Nothing, vcs, dis, opz_g)

                      End If

                    Next

                  Else

                    'scrivo nessuna elaborazione
                    Dim str As String = String.Concat("Nessuna", Environment.NewLine, _
                                                      "elaborazione")

                    'determino i margini del testo
                    Dim mar As New G2d.MarginiRett((pol.Vertice(3).y - pol.Vertice(0).y) / 20)

                    ' Placeholder for an active Su interpretation with no active methods.
                    dis.AggiungiCasellaTesto(pol.Vertice(1), pol.Vertice(3).y - pol.Vertice(0).y, pol.Vertice(1).x - pol.Vertice(0).x, _
                                             str, Math.PI / 2, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, mar, _
                                             String.Empty, Drawing.Color.Black, m_ste_tno)

                  End If

                End If

              ' The Vs branch repeats the same layout. Its x values are converted from cm/s to the
              ' velocity unit of the drawing.
              Case Parametro.Vs
                'se il metodo di interpretazione è attivo
                If m_d.MetodiInterpretazione(istr).IntSptVsAttivo Then

                  'ciclo sui metodi di interpretazione
                  Dim meti() As SptCorrelazioneVs = m_d.MetodiInterpretazione(istr).IntSptVs.ElencoMetodiAttivi
                  'ci sono metodi attivi
                  If meti.Length > 0 Then

                    'suddivido l'altezza in parti uguali
                    Dim par2 As Double = 1 / meti.Length

                    'imposto la larghezza di ciascun grafico
                    opz_g.Larghezza = 0.8 * lar
                    ' Chart height is 70% of one slot, limited to 1.2 times the chart width.
                    opz_g.Altezza = Math.Min(0.7 * (pol.Vertice(3).y - pol.Vertice(0).y) / meti.Length, 1.2 * opz_g.Larghezza)
                    ' One chart per active Vs method, stacked downward from the top slot.
                    For imet As Integer = 0 To meti.Length - 1

                      'calcolo le coordinate x
                      Dim c1 As Double = 1 - par2 * (imet + 1) + par2 / 10
                      Dim c2 As Double = 1 - par2 * imet - par2 / 10

                      'imposto origine del grafico
                      opz_g.Origine = New G2dPunto(pol.Vertice(0).x + 0.1 * lar, _
                                                    pol.Vertice(0).y + c1 * (pol.Vertice(3).y - pol.Vertice(0).y))
                      ' The factor converts from centimetres per second to the velocity unit of
                      ' ind.UMSistema, whose symbol appears in the axis title.
                      opz_g.CoefValoriX = UMis.FattoreConversioneVelocita(UMis.UnitaVelocita.CentimetroAlSecondo, ind.UMSistema.UMVelocita)
                      ' The y values are scaled by 100 to percent.
                      opz_g.CoefValoriY = 100

                      ' The Vs results for this layer and test supply every method's statistics.
                      Dim vs As GeoIntSptVs.Risultati = m_r(istr, ispt).Vs

                      'titoli assi
                      opz_g.TitoloDiagramma = String.Concat("Prova SPT - Vs", Environment.NewLine, _
                                                            GeoInterpretazione.SptVsNome(meti(imet)))
                      opz_g.TitoloAsseX = String.Concat("Vs [", ind.UMSistema.Simbolo(UMisGrandezza.Velocita), "]")
                      ' The y-axis title is shared by every parameter.
                      opz_g.TitoloAsseY = "Densità di probabilità [%]"

                      'distribuzioni
                      Dim dsta As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(vs.IndiciStatistici(meti(imet)), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Parametro.Vs)
                      ' The distributions for Vs are built with Parametro.Vs and the soil class of
                      ' layer istr.
                      Dim dpop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(vs.IndiciStatistici(meti(imet)), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Parametro.Vs)

                      ' The statistical approach decides between mean-only and
                      ' characteristic-value drawing.
                      If m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then

                        'calcolo la media
                        Dim vca As Double = vs.IndiciStatistici(meti(imet)).IndiciPosizione.MediaAritmetica

                        'disegno distribuzione caratteristica
                        StatDisegnoCad.DisegnaValoriCaratteristici(vs.IndiciStatistici(meti(imet)), Nothing, dpop, _
                                                                   Nothing, vca, Nothing, _
                                                                   dis, opz_g)

                      Else

                        'calcolo i cartteristici
                        Dim vci As Double = vs.Caratteristico05(meti(imet))
                        ' The characteristic values fill the lower and upper slots of the drawing
                        ' call.
                        Dim vcs As Double = vs.Caratteristico95(meti(imet))

                        'disegno distribuzione caratteristica
                        StatDisegnoCad.DisegnaValoriCaratteristici(vs.IndiciStatistici(meti(imet)), dsta, dpop, _
                                                                   vci, Nothing, vcs, dis, opz_g)

                      End If

                    Next

                  Else

                    'scrivo nessuna elaborazione
                    Dim str As String = String.Concat("Nessuna", Environment.NewLine, _
                                                      "elaborazione")

                    'determino i margini del testo
                    Dim mar As New G2d.MarginiRett((pol.Vertice(3).y - pol.Vertice(0).y) / 20)

                    ' Placeholder for an active Vs interpretation with no active methods.
                    dis.AggiungiCasellaTesto(pol.Vertice(1), pol.Vertice(3).y - pol.Vertice(0).y, pol.Vertice(1).x - pol.Vertice(0).x, _
                                             str, Math.PI / 2, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, mar, _
                                             String.Empty, Drawing.Color.Black, m_ste_tno)

                  End If

                End If

            End Select

          End If

        End If

      End If

    Next

  End Sub

  ''' <summary>
  ''' Draws one Dr chart for layer istr, test ispt and method mc on its own, with no elevation
  ''' frame, band clipping or check of active methods.
  ''' </summary>
  Private Sub DisegnaSptSta(ByVal dis As ICadDisegno, _
                            ByVal istr As Integer, ByVal ispt As Integer, _
                            ByVal mc As SptCorrelazioneDr, ByVal ind As IndicazioniDisegno)

    Dim opz_s As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    Dim opz_g As New StatDisegnoCad.OpzioniGrafico
    With opz_g
      ' The chart sits at the origin with a fixed 400 by 400 size, unlike the band charts, which
      ' are sized from the column.
      .Origine = G2dPunto.Zero
      .Larghezza = 400
      .Altezza = 400
      .NumeroClassi = m_o.DisIstNroCla
      .ColoreDatiCampione = m_o.DisIstColDat
      .CoefficienteTesti = m_o.DisDdpCoeTes
      .CoefficienteLinee = m_o.DisDdpCoeTrg
      .ColoreGraficoPopolazione = m_o.DisDdpColPop
      .ColoreGraficoMedia = m_o.DisDdpColMed
      ' The prefix holds only the layer index, without the parameter. Two single charts for the
      ' same layer but different parameters therefore share a prefix.
      .Prefisso = String.Format("StaStr{0}", istr)
      ' Dr values are not scaled on the x axis, while density is scaled by 100 to percent.
      .CoefValoriX = 1
      .CoefValoriY = 100
    End With

    'disegna Dr
    Dim dr As GeoIntSptDr.Risultati = m_r(istr, ispt).Dr

    'titoli assi
    opz_g.TitoloDiagramma = String.Concat("Prova SPT - Dr", Environment.NewLine, _
                                          GeoInterpretazione.SptDrNome(mc))
    ' The fixed percent symbol matches the unit coefficient set above.
    opz_g.TitoloAsseX = "Dr [%]"
    ' The y-axis title is the same as in the band charts.
    opz_g.TitoloAsseY = "Densità di probabilità [%]"

    'distribuzioni
    Dim dsta As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(dr.IndiciStatistici(mc), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Parametro.Dr)
    ' The mean and population distributions come from the method's indices, the statistical
    ' options and the layer's soil class.
    Dim dpop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(dr.IndiciStatistici(mc), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Parametro.Dr)

    ' With the Indefinito approach only the population curve and the arithmetic mean are drawn.
    ' Otherwise the mean curve and the 5% and 95% characteristic values are drawn too.
    If m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then

      'calcolo la media
      Dim vca As Double = dr.IndiciStatistici(mc).IndiciPosizione.MediaAritmetica

      'disegno distribuzione caratteristica
      StatDisegnoCad.DisegnaValoriCaratteristici(dr.IndiciStatistici(mc), Nothing, dpop, _
                                                 Nothing, vca, Nothing, _
                                                 dis, opz_g)

    Else

      'calcolo i cartteristici
      Dim vci As Double = dr.Caratteristico05(mc)
      ' The 5% and 95% values take the lower and upper slots, with the central slot left as
      ' Nothing.
      Dim vcs As Double = dr.Caratteristico95(mc)

      'disegno distribuzione caratteristica
      StatDisegnoCad.DisegnaValoriCaratteristici(dr.IndiciStatistici(mc), dsta, dpop, _
                                                 vci, Nothing, vcs, _
                                                 dis, opz_g)

    End If

  End Sub

  ''' <summary>
  ''' Draws one Ø chart for layer istr, test ispt and method mc, at the origin with fixed size.
  ''' </summary>
  Private Sub DisegnaSptSta(ByVal dis As ICadDisegno, _
                            ByVal istr As Integer, ByVal ispt As Integer, _
                            ByVal mc As SptCorrelazioneFi, ByVal ind As IndicazioniDisegno)

    Dim opz_s As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    Dim opz_g As New StatDisegnoCad.OpzioniGrafico
    With opz_g
      ' The origin and the 400 by 400 size are fixed, as in the Dr overload.
      .Origine = G2dPunto.Zero
      .Larghezza = 400
      .Altezza = 400
      .NumeroClassi = m_o.DisIstNroCla
      .ColoreDatiCampione = m_o.DisIstColDat
      .CoefficienteTesti = m_o.DisDdpCoeTes
      .CoefficienteLinee = m_o.DisDdpCoeTrg
      .ColoreGraficoPopolazione = m_o.DisDdpColPop
      .ColoreGraficoMedia = m_o.DisDdpColMed
      ' The prefix holds only the layer index.
      .Prefisso = String.Format("StaStr{0}", istr)
      ' Converts degrees to the angle unit of ind.UMSistema, so the axis values match the unit
      ' symbol used in the x-axis title.
      .CoefValoriX = UMis.FattoreConversioneAngoloPiano(UMis.UnitaAngoloPiano.Grado, ind.UMSistema.UMAngoloPiano)
      .CoefValoriY = 100
    End With

    'disegna Fi
    Dim fi As GeoIntSptFi.Risultati = m_r(istr, ispt).Fi

    'titoli assi
    opz_g.TitoloDiagramma = String.Concat("Prova SPT - Ø", Environment.NewLine, _
                                          GeoInterpretazione.SptFiNome(mc))
    ' The unit symbol comes from the same system of units used for the conversion factor.
    opz_g.TitoloAsseX = String.Concat("Ø [", ind.UMSistema.Simbolo(UMisGrandezza.AngoloPiano), "]")
    ' The y values are density scaled by 100.
    opz_g.TitoloAsseY = "Densità di probabilità [%]"

    'distribuzioni
    Dim dsta As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(fi.IndiciStatistici(mc), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Parametro.Fi)
    ' The distributions for Ø use Parametro.Fi and the soil class of layer istr.
    Dim dpop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(fi.IndiciStatistici(mc), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Parametro.Fi)

    ' The statistical approach decides between mean-only and characteristic-value drawing.
    If m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then

      'calcolo la media
      Dim vca As Double = fi.IndiciStatistici(mc).IndiciPosizione.MediaAritmetica

      'disegno distribuzione caratteristica
      StatDisegnoCad.DisegnaValoriCaratteristici(fi.IndiciStatistici(mc), Nothing, dpop, _
                                                 Nothing, vca, Nothing, _
                                                 dis, opz_g)

    Else

      'calcolo i cartteristici
      Dim vci As Double = fi.Caratteristico05(mc)
      ' The characteristic values take the outer slots of the drawing call.
      Dim vcs As Double = fi.Caratteristico95(mc)

      'disegno distribuzione caratteristica
      StatDisegnoCad.DisegnaValoriCaratteristici(fi.IndiciStatistici(mc), dsta, dpop, _
                                                 vci, Nothing, vcs, dis, opz_g)

    End If

  End Sub

  ''' <summary>
  ''' Draws one Su chart for layer istr, test ispt and method mc, at the origin with fixed size.
  ''' </summary>
  Private Sub DisegnaSptSta(ByVal dis As ICadDisegno, _
                            ByVal istr As Integer, ByVal ispt As Integer, _
                            ByVal mc As SptCorrelazioneSu, ByVal ind As IndicazioniDisegno)

    Dim opz_s As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    Dim opz_g As New StatDisegnoCad.OpzioniGrafico
    With opz_g
      ' The origin and the 400 by 400 size are fixed, as in the other single-chart overloads.
      .Origine = G2dPunto.Zero
      .Larghezza = 400
      .Altezza = 400
      .NumeroClassi = m_o.DisIstNroCla
      .ColoreDatiCampione = m_o.DisIstColDat
      .CoefficienteTesti = m_o.DisDdpCoeTes
      .CoefficienteLinee = m_o.DisDdpCoeTrg
      .ColoreGraficoPopolazione = m_o.DisDdpColPop
      .ColoreGraficoMedia = m_o.DisDdpColMed
      ' The prefix holds only the layer index.
      .Prefisso = String.Format("StaStr{0}", istr)
      ' Converts daN/cm² to the stress unit of ind.UMConvenzioni, whose symbol is put in the
      ' x-axis title.
      .CoefValoriX = UMis.FattoreConversionePressione(UMis.UnitaPressione.DecaNewtonAlCentimetro2, ind.UMConvenzioni.UMTensioni)
      .CoefValoriY = 100
    End With

    'disegna Su
    Dim su As GeoIntSptSu.Risultati = m_r(istr, ispt).Su

    'titoli assi
    opz_g.TitoloDiagramma = String.Concat("Prova SPT - Su", Environment.NewLine, _
                                          GeoInterpretazione.SptSuNome(mc))
    ' The stress unit symbol comes from the same conventions object used for the conversion.
    opz_g.TitoloAsseX = String.Concat("Su [", ind.UMConvenzioni.Simbolo(UMisConvenzioni.Tipologia.Tensioni), "]")
    ' The y values are density scaled by 100.
    opz_g.TitoloAsseY = "Densità di probabilità [%]"

    'distribuzioni
    Dim dsta As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(su.IndiciStatistici(mc), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Parametro.Su)
    ' The distributions for Su use Parametro.Su and the soil class of layer istr.
    Dim dpop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(su.IndiciStatistici(mc), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Parametro.Su)

    ' The statistical approach decides between mean-only and characteristic-value drawing.
    If m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then

      'calcolo la media
      Dim vca As Double = su.IndiciStatistici(mc).IndiciPosizione.MediaAritmetica

      'disegno distribuzione caratteristica
      StatDisegnoCad.DisegnaValoriCaratteristici(su.IndiciStatistici(mc), Nothing, dpop, _
                                                 Nothing, vca, Nothing, _
                                                 dis, opz_g)

    Else

      'calcolo i cartteristici
      Dim vci As Double = su.Caratteristico05(mc)
      ' The characteristic values take the outer slots of the drawing call, with the central slot
      ' left as Nothing.
      Dim vcs As Double = su.Caratteristico95(mc)

      'disegno distribuzione caratteristica
      StatDisegnoCad.DisegnaValoriCaratteristici(su.IndiciStatistici(mc), dsta, dpop, _
                                                 vci, Nothing, vcs, dis, opz_g)

    End If

  End Sub

#End Region

End Class
