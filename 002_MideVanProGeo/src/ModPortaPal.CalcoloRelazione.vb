' Builds the calculation report for a pile bearing-capacity model and, in the same pass, computes
' and stores each case's results and checks. CalcoloRelazione first computes a working pile object
' from the model data. When both a report and indications are given, it writes titles, a case
' summary, and the method, pile and soil descriptions. For each case it applies that case's
' options, computes capacities and the mobilization curve, copies them into m_r and checks every
' load against them. The model image and the overall check table are placed early but filled after
' the case loop, because their content depends on later results.
Imports System.Drawing.Imaging
Imports System.Text
Imports Onde = MideVan.Norme
Imports TipoAnalisi = MideVan.Norme.Geotec.TipoAnalisi
Imports TipoCalcolo = MideVan.Norme.Geotec.TipoCalcolo
Imports MideVan.Geo

Partial Public NotInheritable Class ModPortaPal
    Inherits ModModello

    ''' <summary>
    ''' Calcola la relazione.
    ''' </summary>
    Private Function CalcoloRelazione(ByVal eer As IErrAscoltatoreEsteso,
                                      ByVal ind As Model.IndicazioniRelazione,
                                      ByVal rel As RelRelazione,
                                      ByVal riass As Boolean) As Boolean
        ' The result store receives the case count before anything else, so the per-case loop can
        ' write m_r(i) and m_r.Verifiche(i) for every index from 0 to CasNumero - 1. This happens
        ' even when the pile calculation below fails and the function returns False.
        m_r.Imposta(m_d.CasNumero)

        'Costruzione dell'oggeto geopalo
        Dim dp As GeoDatiPalo
        ' One options object is shared by the whole run. It is filled here with the model-wide
        ' options, then overwritten with each case's options at the start of every loop iteration.
        Dim opzC As New GeoPalo.OpzCalcolo
        m_o.DatiImpostaOpzioni(opzC)
        dp = m_d.DatiPaloCopia()
        ' A failing base calculation is the only path that returns False. No report text has been
        ' written yet, so the report is left untouched; errors go to eer.
        If Not dp.Calcola(opzC, eer) Then
            Return False
        End If

        'Opzioni relazione
        Dim opzR As GeoPalo.OpzRelazione = Nothing
        ' opzR stays Nothing unless both the report and the indications exist. Every report step
        ' below is gated on it, so a Nothing opzR means results are still computed and stored in
        ' m_r but no text is produced.
        If rel IsNot Nothing AndAlso ind IsNot Nothing Then
            opzR = New GeoPalo.OpzRelazione(rel)
            opzR.UMConvenzioni = ind.UMConvenzioni
            opzR.UMSistema = ind.UMSistema
            opzR.PixelImmagini = ind.PixelImmagini
        End If

        'Titolo
        If opzR IsNot Nothing Then
            ' In summary mode (riass) the report gets a plain paragraph instead of a level-1
            ' title. The title element is created against rel and never referenced again, so
            ' creating it is what places it in the report.
            If Not riass Then
                If String.IsNullOrEmpty(Descrizione) Then
                    Dim t As New RelETitolo("Valutazione della portata di un palo di fondazione.", 1, rel)
                Else
                    Dim t As New RelETitolo("Valutazione della portata di un palo di fondazione (" & Me.Descrizione & ").", 1, rel)
                End If
            Else
                Dim p2 As New RelEParagrafo(rel)
                p2.Inserisci("CALCOLO DI CAPACITA' PORTANTE DI UN PALO")
            End If
        End If

        'Immagine del modello in esame
        Dim fImg As String = String.Empty
        Dim rImg As RelEImmagine = Nothing
        ' ind is not null-checked here. It is non-null whenever opzR exists, because opzR is only
        ' built when ind IsNot Nothing.
        If opzR IsNot Nothing AndAlso Not riass AndAlso ind.InserisciImmagini Then
            ' A temporary file path is reserved now and the image element that points to it is
            ' inserted at this position in the report. The file's content is only drawn by
            ' ImmagineModello after the case loop, so the picture appears here even though it is
            ' produced last.
            fImg = IO.Path.GetTempFileName()
            ' Both size arguments take MaxLarghezzaImmagini, with the sizing mode set to
            ' AltezzaEsatta.
            rImg = New RelEImmagine(fImg, RelImmagine.RelImgFormato.Jpg, _
                 RelStileImm.RelDimImmagine.AltezzaEsatta, ind.MaxLarghezzaImmagini, ind.MaxLarghezzaImmagini, rel)
            rImg.DidInserisci("Rappresentazione del palo.")
        End If

        'Esegue tutte le verifiche?
        Dim faiTab As Boolean = False
        Dim tVerT As RelETabella = Nothing
        ' The overall check table is wanted when the count returned for ModTipoVerifica.Nessuna
        ' differs from the total case count and there is at least one load overall. Example: with
        ' 3 cases and a Nessuna count of 3 there is no table; with a count of 2 and
        ' CasSolNumeroTotale = 4 the table is built.
        If m_d.CasNumeroTipoVerifica(ModTipoVerifica.Nessuna) <> m_d.CasNumero AndAlso _
           m_d.CasSolNumeroTotale > 0 Then
            faiTab = True
        End If

        'Riassunto dei casi
        If opzR IsNot Nothing Then

            'Titolo
            Dim sc As New RelETitolo("Descrizione dei Casi di calcolo e riassunto dei risultati.", 2, opzR.Relazione)

            'Commento
            Dim p As New RelEParagrafo(rel)
            p.Inserisci("Segue il riassunto dei Casi di calcolo analizzati. I dettagli di ciascun Caso")
            p.Inserisci(" (sollecitazioni, coeff. di sicurezza, verifiche, ecc.) sono specificati nei paragrafi successivi.")

            'Tabella riassuntiva
            Dim t As New RelETabella(opzR.Relazione) : Dim r As RelTabRiga : Dim c As RelTabCella
            ' Header row of the summary table with five grey columns. Every case below adds one
            ' five-cell row plus one full-width row, so the column count must stay five for the
            ' spanning cell on 129 to line up.
            r = New RelTabRiga(t)
            c = New RelTabCella(r) : c.StileCrea() : c.Stile.SfoColore = Color.LightGray : c.Inserisci("Caso")
            c = New RelTabCella(r) : c.StileCrea() : c.Stile.SfoColore = Color.LightGray : c.Inserisci("Nome")
            c = New RelTabCella(r) : c.StileCrea() : c.Stile.SfoColore = Color.LightGray : c.Inserisci("Sestetti")
            c = New RelTabCella(r) : c.StileCrea() : c.Stile.SfoColore = Color.LightGray : c.Inserisci("Ver. por.")
            c = New RelTabCella(r) : c.StileCrea() : c.Stile.SfoColore = Color.LightGray : c.Inserisci("Ver. ced.")
            For i As Integer = 0 To m_d.CasNumero - 1
                r = New RelTabRiga(t)
                c = New RelTabCella(r) : c.Inserisci(String.Format("{0}", i + 1))
                c = New RelTabCella(r) : c.Inserisci(m_d.CasNome(i))
                c = New RelTabCella(r)
                ' Loads are numbered "case-load". Example: case 2 with one load shows "2-1"; with
                ' three loads it shows "da 2-1", a line break, then "a 2-3"; with none it shows "
                ' - ".
                If m_d.CasSolNumero(i) <= 0 Then
                    c.Inserisci(" - ")
                ElseIf m_d.CasSolNumero(i) = 1 Then
                    c.Inserisci(String.Format("{0}-1", i + 1))
                Else
                    c.Inserisci(String.Format("da {0}-1", i + 1))
                    c.ACapo()
                    c.Inserisci(String.Format("a {0}-{1}", i + 1, m_d.CasSolNumero(i)))
                End If
                c = New RelTabCella(r)
                ' ModTipoVerifica is tested as a bit flag, so a case can request capacity,
                ' settlement, both or neither independently.
                If (m_d.CasTipoVerifica(i) And ModTipoVerifica.Portata) = ModTipoVerifica.Portata Then
                    c.Inserisci("Si")
                Else
                    c.Inserisci("No")
                End If
                c = New RelTabCella(r)
                If (m_d.CasTipoVerifica(i) And ModTipoVerifica.Cedimento) = ModTipoVerifica.Cedimento Then
                    c.Inserisci("Si")
                Else
                    c.Inserisci("No")
                End If

                'Sollecitazioni per le verifiche
                Dim sb As New StringBuilder()
                ' Only loads with a non-empty name are listed, separated by "; ". Example: for
                ' case 2 with names A, empty and C the text is "2-1 A; 2-3 C", so numbering keeps
                ' the original load index even when one is skipped.
                For j As Integer = 0 To m_d.CasSolNumero(i) - 1
                    If Not String.IsNullOrEmpty(m_d.CasSolNome(i, j)) Then
                        If sb.Length > 0 Then
                            sb.Append("; ")
                        End If
                        sb.AppendFormat("{0}-{1} ", i + 1, j + 1)
                        sb.Append(m_d.CasSolNome(i, j))
                    End If
                Next
                r = New RelTabRiga(t)
                ' This extra row holds a single cell spanning all five columns, with the load
                ' names of the case just written.
                c = New RelTabCella(r) : c.IntervalloColonne = 5 : c.Inserisci(sb.ToString())
            Next

            'Tabella delle verifiche
            If faiTab Then
                Dim p2 As New RelEParagrafo(rel)
                p2.Inserisci("Segue la tabella riassuntiva di tutte le verifiche eseguite, i dettagli ")
                p2.Inserisci("sono riportati nei paragrafi successivi.")
                ' The overall check table is created here so it sits in the summary section, but
                ' it stays empty until after the case loop, when every case's check results exist.
                tVerT = New RelETabella(opzR.Relazione)
            End If
        End If

        'Metodi di calcolo
        If opzR IsNot Nothing AndAlso Not riass Then
            'Titolo
            Dim mc As New RelETitolo("Descrizione dei metodi di calcolo utilizzati", 2, rel)
            'Qb
            Dim mdQb() As Geo.MCalPaloQb = GeoPalo.ElencoMetodiAttivi(dp, m_d.MetodiQb)
            ' The GeoPalo description routines write into opzR.Relazione. Swapping in a temporary
            ' container with title-level option Modifica, 2 collects their output, which is then
            ' appended to rel.
            Dim tmpi As New RelEInsElementi(RelEInsElementi.OpzioneLivTitoli.Modifica, 2)
            opzR.Relazione = tmpi
            GeoPalo.DescrizioneMetodiQb(mdQb, opzR)
            ' The temporary container is appended explicitly, since it is not rel itself.
            rel.Aggiungi(tmpi)
            'Qs
            Dim mdQs() As Geo.MCalPaloQs = GeoPalo.ElencoMetodiAttivi(dp, m_d.MetodiQs)
            tmpi = New RelEInsElementi(RelEInsElementi.OpzioneLivTitoli.Modifica, 2)
            opzR.Relazione = tmpi
            GeoPalo.DescrizioneMetodiQs(mdQs, opzR)
            rel.Aggiungi(tmpi)
            'Reimposta
            opzR.Relazione = rel
        End If

        'Descrizione Palo
        If opzR IsNot Nothing AndAlso Not riass Then
            Dim dc As New RelETitolo("Descrizione del palo.", 2, opzR.Relazione)
            ' The description uses dp.Palo from the object computed at the start, not the per-case
            ' options.
            GeoPalo.DescrizionePalo(dp.Palo, opzR)
        End If

        'Descrizione Terreno
        If opzR IsNot Nothing AndAlso Not riass Then
            Dim dc As New RelETitolo("Descrizione del terreno.", 2, opzR.Relazione)
            GeoPalo.DescrizioneTerreno(dp, opzR)
        End If

        'Titolo
        If opzR IsNot Nothing AndAlso Not riass Then
            ' Section title for the per-case results; each case then gets its own level-3 title
            ' inside the loop.
            Dim cp As New RelETitolo("Calcolo della portata", 2, rel)
        End If

        'Esegue le verifiche
        For i As Integer = 0 To m_d.CasNumero - 1

            'Titolo
            If opzR IsNot Nothing AndAlso Not riass Then
                Dim s As String = String.Empty
                ' With several cases the title always carries the number, as in "Caso 2: name".
                ' With a single case a non-empty name is used alone, and "Caso 1" only when the
                ' name is empty.
                If m_d.CasNumero > 1 Then
                    If String.IsNullOrEmpty(m_d(i).Nome) Then
                        s = String.Format("Caso {0}", i + 1)
                    Else
                        s = String.Format("Caso {0}: {1}", i + 1, m_d(i).Nome)
                    End If
                Else
                    If String.IsNullOrEmpty(m_d(i).Nome) Then
                        s = String.Format("Caso {0}", i + 1)
                    Else
                        s = String.Format("{0}", m_d(i).Nome)
                    End If
                End If
                Dim cs As New RelETitolo(s, 3, rel)
            End If

            'Opzione
            m_d.DatiImpostaOpzioni(i, opzC)

            'Descrizione coefficienti di sicurezza
            If opzR IsNot Nothing Then
                ' The coefficients are written into a temporary container at title level 3. In
                ' summary mode the container is not appended, so the text is produced but dropped;
                ' opzR.Relazione is restored to rel either way.
                Dim ti As New RelEInsElementi(RelEInsElementi.OpzioneLivTitoli.Modifica, 3)
                opzR.Relazione = ti
                GeoPalo.DescrizioneCoeffSicurezza(opzC, opzR, False)
                If Not riass Then rel.Aggiungi(ti)
                opzR.Relazione = rel

                'Peso proprio
                If m_d.CasSolNumero(i) > 0 AndAlso _
                    m_d.CasTipoVerifica(i) <> ModTipoVerifica.Nessuna AndAlso _
                    m_d.CasAggiungiPesoProprio(i) AndAlso _
                    Not riass Then

                    Dim p As New RelEParagrafo(rel)
                    p.Inserisci("Alle sollecitazioni applicate viene aggiunto il peso proprio del palo")
                    If m_d.CasUsaFsAzi(i) Then
                        p.Inserisci(", amplificato col coefficiente parziale ")
                        p.Inserisci("g", RelStileTes.RelCarTipo.Greco)
                        p.Inserisci("G1,fav", RelStileTes.RelPosTesto.Pedice)
                        p.Inserisci(String.Format("={0:N2}", m_d.CasFsAziGammaG1Fav(i)))
                        p.Inserisci(" o ")
                        p.Inserisci("g", RelStileTes.RelCarTipo.Greco)
                        p.Inserisci("G1,sfa", RelStileTes.RelPosTesto.Pedice)
                        p.Inserisci(String.Format("={0:N2}", m_d.CasFsAziGammaG1Sfa(i)))
                        p.Inserisci(" ,secondo il caso.")
                    Else
                        p.Inserisci(".")
                    End If
                End If
            End If

            'Calcola le portate
            If opzR IsNot Nothing Then
                ' Capacities and the curve are written into a temporary level-3 container so their
                ' text can be dropped in summary mode (248) while the calculations still run.
                Dim ti As New RelEInsElementi(RelEInsElementi.OpzioneLivTitoli.Modifica, 3)
                opzR.Relazione = ti
                GeoPalo.CalcolaPortate(dp, m_d.MetodiQb, m_d.MetodiQs, Nothing, Nothing, _
                                       m_d.MetodiTr, opzC, opzR, eer)
                ' The mobilization curve is always computed, because the settlement check and m_r
                ' need it. Its report text is written only when the case requests the settlement
                ' check; otherwise Nothing is passed in place of the report options.
                If (m_d.CasTipoVerifica(i) And ModTipoVerifica.Cedimento) = ModTipoVerifica.Cedimento Then
                    GeoPalo.CalcolaCurvaDiMobilitazione(dp, m_d.MetodiQb, m_d.MetodiQs, Nothing, _
                                                        opzC, opzR, eer)
                Else
                    GeoPalo.CalcolaCurvaDiMobilitazione(dp, m_d.MetodiQb, m_d.MetodiQs, Nothing, _
                                                        opzC, Nothing, eer)
                End If
                If Not riass Then rel.Aggiungi(ti)
                opzR.Relazione = rel
            Else
                ' Without a report, both calculations run with opzR = Nothing, so they only update
                ' dp.
                GeoPalo.CalcolaPortate(dp, m_d.MetodiQb, m_d.MetodiQs, Nothing, Nothing, _
                                       m_d.MetodiTr, opzC, opzR, eer)
                GeoPalo.CalcolaCurvaDiMobilitazione(dp, m_d.MetodiQb, m_d.MetodiQs, Nothing, opzC, _
                                                    opzR, eer)
            End If
            ' dp is reused for every case, so its values, capacities and curve are taken with
            ' Clone() here before the next iteration recomputes them.
            m_r(i).Valori = dp.Valori.Clone()
            m_r(i).Portate = dp.Portate.Clone()
            m_r(i).CurvaDiMobilitazione = dp.CurvaDiMobilitazione.Clone()

            'Esegue le verifiche di portanza
            m_r.Verifiche(i).VerCapPorEseguita = False
            m_r.Verifiche(i).VerCedAmmEseguita = False
            m_r.Verifiche(i).DatiSvuota()
            If m_d.CasSolNumero(i) > 0 AndAlso _
                m_d.CasTipoVerifica(i) <> ModTipoVerifica.Nessuna Then

                'Aggiunge le risposte ai verificatori
                For j As Integer = 0 To m_d.CasSolNumero(i) - 1
                    ' One check entry is added per load, then each gets the case's normal force
                    ' for load j. Later code indexes Verifiche(i)(j) with the same j range.
                    m_r.Verifiche(i).DatiAggiungi()
                Next
                For j As Integer = 0 To m_d.CasSolNumero(i) - 1
                    m_r.Verifiche(i)(j).SolNor = m_d.CasSolNorPerVerifica(i, j)
                Next

                'Calcola le verifiche a capacità portante
                If (m_d.CasTipoVerifica(i) And ModTipoVerifica.Portata) = ModTipoVerifica.Portata Then
                    m_r.Verifiche(i).VerCapPorEseguita = True
                    For j As Integer = 0 To m_d.CasSolNumero(i) - 1
                        ' Positive loads are compared with Qtt and negative loads with Qtc. The
                        ' factor is capacity divided by the load's magnitude. Example: SolNor =
                        ' 500 and Qtt = 800 passes with Fs = 1.6; SolNor = -300 and Qtc = 200
                        ' fails, since -300 < -200, with Fs = -200 / -300 ≈ 0.67.
                        If m_r.Verifiche(i)(j).SolNor > 0.0# Then
                            Dim Qtd As Double = m_r(i).Portate.Qtt()
                            If m_r.Verifiche(i)(j).SolNor > Qtd Then
                                m_r.Verifiche(i)(j).VerCapPorSuperata = False
                            Else
                                m_r.Verifiche(i)(j).VerCapPorSuperata = True
                            End If
                            ' A load equal to the capacity passes, because only a strictly larger
                            ' load fails; that gives Fs = 1.0.
                            m_r.Verifiche(i)(j).VerCapPorFs = Qtd / m_r.Verifiche(i)(j).SolNor
                        ElseIf m_r.Verifiche(i)(j).SolNor < 0.0# Then
                            Dim Qtd As Double = m_r(i).Portate.Qtc()
                            If m_r.Verifiche(i)(j).SolNor < -Qtd Then
                                m_r.Verifiche(i)(j).VerCapPorSuperata = False
                            Else
                                m_r.Verifiche(i)(j).VerCapPorSuperata = True
                            End If
                            m_r.Verifiche(i)(j).VerCapPorFs = -Qtd / m_r.Verifiche(i)(j).SolNor
                        Else

                            'SolNor = 0.0
                            m_r.Verifiche(i)(j).VerCapPorSuperata = True
                            ' A zero load passes with Fs fixed to 1.0, which also avoids dividing
                            ' by zero.
                            m_r.Verifiche(i)(j).VerCapPorFs = 1.0

                        End If
                    Next
                End If

                'Calcola le verifihce a cedimento
                If (m_d.CasTipoVerifica(i) And ModTipoVerifica.Cedimento) = ModTipoVerifica.Cedimento Then
                    m_r.Verifiche(i).VerCedAmmEseguita = True

                    'I casi in cui non c'è una curva
                    Dim c As MatFunLineaSpezzata = m_r(i).CurvaDiMobilitazione.Curva
                    ' With fewer than two curve points no settlement can be read off. Every load
                    ' fails, and its settlement is set to an infinity carrying the load's sign; a
                    ' zero load gets negative infinity.
                    If c.Numero < 2 Then
                        For j As Integer = 0 To m_d.CasSolNumero(i) - 1
                            m_r.Verifiche(i)(j).VerCedAmmSuperata = False
                            If m_r.Verifiche(i)(j).SolNor > 0.0# Then
                                m_r.Verifiche(i)(j).Cedimento = Double.PositiveInfinity
                            Else
                                m_r.Verifiche(i)(j).Cedimento = Double.NegativeInfinity
                            End If
                        Next
                    Else

                        'Calcola il cedimento
                        For j As Integer = 0 To m_d.CasSolNumero(i) - 1
                            ' The settlement is the curve abscissa for the load value. A NaN
                            ' result is handled like the no-curve case: a signed infinite
                            ' settlement and a failed check.
                            Dim s As Double = c.CalcolaX(m_r.Verifiche(i)(j).SolNor)
                            If Double.IsNaN(s) Then
                                If m_r.Verifiche(i)(j).SolNor > 0.0# Then
                                    m_r.Verifiche(i)(j).Cedimento = Double.PositiveInfinity
                                Else
                                    m_r.Verifiche(i)(j).Cedimento = Double.NegativeInfinity
                                End If
                                m_r.Verifiche(i)(j).VerCedAmmSuperata = False
                            Else
                                m_r.Verifiche(i)(j).Cedimento = s
                                ' The limit is compared with the absolute settlement, so it
                                ' applies in both directions. Example: s = -0.012 with a limit of
                                ' 0.01 fails; s = 0.01 passes, because equality is allowed.
                                If Math.Abs(s) > m_d.CasSolCedimentoMax(i) Then
                                    m_r.Verifiche(i)(j).VerCedAmmSuperata = False
                                Else
                                    m_r.Verifiche(i)(j).VerCedAmmSuperata = True
                                End If
                            End If
                        Next

                    End If
                End If
            End If

            'Inserisce le verifiche nella tabella con i risultati
            If opzR IsNot Nothing AndAlso ind IsNot Nothing AndAlso Not riass Then
                ' The per-case table appears only in full mode and only if at least one check ran.
                ' Its columns depend on which checks ran, so the header on 374-385 and the row
                ' cells below must follow the same two conditions.
                If m_r.Verifiche(i).VerCapPorEseguita OrElse m_r.Verifiche(i).VerCedAmmEseguita Then
                    Dim ouT As UMis.OpzTesto = UMis.OpzTesto.Predefinito

                    'Titolo
                    Dim tVer As New RelETitolo("Verifiche", 4, rel)

                    'Commento
                    Dim p As New RelEParagrafo(rel)
                    p.Inserisci("Segue il riassunto delle verifiche in formato tabellare.")
                    If m_r.Verifiche(i).VerCapPorEseguita Then
                        p.Inserisci(" La verifica a capacità portante è risolta dal confronto tra la sollecitazione E")
                        p.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                        p.Inserisci(", e la resistenza R")
                        p.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                        p.Inserisci(" pari alla capacità portante calcolata.")
                    End If
                    If m_r.Verifiche(i).VerCedAmmEseguita Then
                        p.Inserisci(" Il cedimento s è calcolato utilizzando la curva di mobilitazione del palo, con riferimento alla sollecitazione E")
                        p.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                        p.Inserisci(", e la verifica è eseguita rispetto al valore massimo ammissibile s")
                        p.Inserisci("amm", RelStileTes.RelPosTesto.Pedice)
                        p.Inserisci(".")
                    End If

                    'Prepara la tabella
                    Dim tabVer As New RelETabella(rel) : Dim r As RelTabRiga : Dim c As RelTabCella
                    r = New RelTabRiga(tabVer)
                    c = New RelTabCella(r) : c.StileCrea() : c.Stile.SfoColore = Color.LightGray : c.Inserisci("Caso")
                    ' Header units come from ind.UMConvenzioni, while the numbers below are
                    ' formatted with opzR.UMConvenzioni. Both refer to the same conventions,
                    ' because opzR copied them from ind.
                    c = New RelTabCella(r) : c.StileCrea() : c.Stile.SfoColore = Color.LightGray : c.Inserisci("E", New RelStileTes(False, True)) : c.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True)) : c.Inserisci(" ") : c.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ouT.OpzioniSimbolo)
                    If m_r.Verifiche(i).VerCapPorEseguita Then
                        c = New RelTabCella(r) : c.StileCrea() : c.Stile.SfoColore = Color.LightGray : c.Inserisci("R", New RelStileTes(False, True)) : c.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True)) : c.Inserisci(" ") : c.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ouT.OpzioniSimbolo)
                        c = New RelTabCella(r) : c.StileCrea() : c.Stile.SfoColore = Color.LightGray : c.Inserisci("ver.")
                    End If
                    If m_r.Verifiche(i).VerCedAmmEseguita Then
                        c = New RelTabCella(r) : c.StileCrea() : c.Stile.SfoColore = Color.LightGray : c.Inserisci("s ", New RelStileTes(False, True)) : c.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ouT.OpzioniSimbolo)
                        c = New RelTabCella(r) : c.StileCrea() : c.Stile.SfoColore = Color.LightGray : c.Inserisci("s ", New RelStileTes(False, True)) : c.Inserisci("amm", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True)) : c.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ouT.OpzioniSimbolo)
                        c = New RelTabCella(r) : c.StileCrea() : c.Stile.SfoColore = Color.LightGray : c.Inserisci("ver.")
                    End If
                    ' The row count is the number of check entries, which equals CasSolNumero(i)
                    ' when checks ran.
                    For j As Integer = 0 To m_r.Verifiche(i).DatiNumero - 1
                        r = New RelTabRiga(tabVer)

                        'Numero
                        c = New RelTabCella(r) : c.Inserisci(String.Format("{0}-{1}", i + 1, j + 1))

                        'Sollecitazione
                        c = New RelTabCella(r)
                        Dim tmpsol As String = opzR.UMConvenzioni.TestoNumero(m_r.Verifiche(i)(j).SolNor, UMisConvenzioni.Tipologia.Forze, ouT.OpzioniNumero)
                        c.Inserisci(tmpsol)

                        If m_r.Verifiche(i).VerCapPorEseguita Then

                            'Portata calcolata
                            c = New RelTabCella(r)
                            Dim tmpres As String = String.Empty
                            ' The resistance is shown signed like the load: Qtt for positive
                            ' loads, -Qtc otherwise. A zero load therefore shows -Qtc.
                            If m_r.Verifiche(i)(j).SolNor > 0 Then
                                tmpres = opzR.UMConvenzioni.TestoNumero(m_r(i).Portate.Qtt(), UMisConvenzioni.Tipologia.Forze, ouT.OpzioniNumero)
                            Else
                                tmpres = opzR.UMConvenzioni.TestoNumero(-m_r(i).Portate.Qtc(), UMisConvenzioni.Tipologia.Forze, ouT.OpzioniNumero)
                            End If
                            c.Inserisci(tmpres)

                            'Verifica
                            c = New RelTabCella(r)
                            If m_r.Verifiche(i)(j).VerCapPorSuperata Then
                                ' The pass text quotes resistance / load = factor, reusing the
                                ' strings already formatted for the neighbouring cells.
                                c.Inserisci(String.Format("SI ({0}/{1} = {2:N2} >= 1.0)", tmpres, tmpsol, m_r.Verifiche(i)(j).VerCapPorFs), New RelStileTes(Color.Green))
                            Else
                                c.Inserisci("NON SODDISFATTA", New RelStileTes(Color.Red))
                            End If
                        End If

                        If m_r.Verifiche(i).VerCedAmmEseguita Then

                            'Cedimento calcolato
                            c = New RelTabCella(r)
                            Dim tmpces As String = String.Empty
                            ' Infinite settlements, from a missing curve or a NaN lookup, are
                            ' printed as the word "infinito" rather than formatted as numbers.
                            If Double.IsInfinity(m_r.Verifiche(i)(j).Cedimento) Then
                                tmpces = "infinito"
                            Else
                                tmpces = opzR.UMConvenzioni.TestoNumero(m_r.Verifiche(i)(j).Cedimento, UMisConvenzioni.Tipologia.Lunghezze, ouT.OpzioniNumero)
                            End If
                            c.Inserisci(tmpces)

                            'Cedimanto ammissibile
                            c = New RelTabCella(r)
                            Dim tmpcammesso As String = String.Empty
                            ' The allowed settlement is printed with the sign of the computed
                            ' settlement, so the pass text "s<s_amm" reads consistently. Infinite
                            ' values of either sign get the positive limit.
                            If Double.IsInfinity(m_r.Verifiche(i)(j).Cedimento) OrElse _
                                m_r.Verifiche(i)(j).Cedimento > 0.0# Then
                                tmpcammesso = opzR.UMConvenzioni.TestoNumero(m_d.CasSolCedimentoMax(i), UMisConvenzioni.Tipologia.Lunghezze, ouT.OpzioniNumero)
                            Else
                                tmpcammesso = opzR.UMConvenzioni.TestoNumero(-m_d.CasSolCedimentoMax(i), UMisConvenzioni.Tipologia.Lunghezze, ouT.OpzioniNumero)
                            End If
                            c.Inserisci(tmpcammesso)

                            'Verifica
                            c = New RelTabCella(r)
                            If m_r.Verifiche(i)(j).VerCedAmmSuperata Then
                                c.Inserisci(String.Format("SI ({0}<{1})", tmpces, tmpcammesso), New RelStileTes(Color.Green))
                            Else
                                c.Inserisci("NON SODDISFATTA", New RelStileTes(Color.Red))
                            End If
                        End If
                    Next
                End If
            End If
        Next

        'Immagine
        If opzR IsNot Nothing Then
            ' fImg is non-empty only when the image element was created on 58. The image is drawn
            ' now into that temporary file, after all cases are computed.
            If Not String.IsNullOrEmpty(fImg) Then
                ImmagineModello(fImg, ImageFormat.Jpeg, _
                                New Model.IndicazioniDisegno(ind, 3), _
                                ind.PixelImmagini)
            End If

            'Tabella
            If faiTab Then
                Dim ouT As UMis.OpzTesto = UMis.OpzTesto.Predefinito

                ' The first header row groups columns: an empty corner cell with no top or left
                ' border, then "Capacità portante" and "Cedimento", each spanning three columns.
                Dim rh1 As New RelTabRiga(tVerT) : Dim c As RelTabCella
                c = New RelTabCella(rh1) : c.StileCrea() : c.Stile.RigaSup = False : c.Stile.RigaSin = False
                c = New RelTabCella(rh1) : c.Inserisci("Capacità portante") : c.IntervalloColonne = 3
                c = New RelTabCella(rh1) : c.Inserisci("Cedimento") : c.IntervalloColonne = 3

                ' The second header row lists the seven leaf columns under the two groups of the
                ' first row: case, then Ed, Rd and result, then s, s_amm and result.
                Dim rh2 As New RelTabRiga(tVerT) : Dim c2 As RelTabCella
                c2 = New RelTabCella(rh2) : c2.Inserisci("Caso")
                c2 = New RelTabCella(rh2) : c2.Inserisci("E", New RelStileTes(False, True)) : c2.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True)) : c2.Inserisci(" ") : c2.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ouT.OpzioniSimbolo)
                c2 = New RelTabCella(rh2) : c2.Inserisci("R", New RelStileTes(False, True)) : c2.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True)) : c2.Inserisci(" ") : c2.Inserisci(UMisConvenzioni.Tipologia.Forze, opzR.UMConvenzioni, ouT.OpzioniSimbolo)
                c2 = New RelTabCella(rh2) : c2.Inserisci("Verifica")
                c2 = New RelTabCella(rh2) : c2.Inserisci("s ", New RelStileTes(False, True)) : c2.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ouT.OpzioniSimbolo)
                c2 = New RelTabCella(rh2) : c2.Inserisci("s ", New RelStileTes(False, True)) : c2.Inserisci("amm", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True)) : c2.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ouT.OpzioniSimbolo)
                c2 = New RelTabCella(rh2) : c2.Inserisci("Verifica")

                ' Each row is one load of one case. Cases without check entries add no rows.
                For i As Integer = 0 To m_d.CasNumero - 1
                    For j As Integer = 0 To m_r.Verifiche(i).DatiNumero - 1

                        Dim r As New RelTabRiga(tVerT)

                        'Numero
                        c = New RelTabCella(r) : c.Inserisci(String.Format("{0}-{1}", i + 1, j + 1))

                        If m_r.Verifiche(i).VerCapPorEseguita Then

                            'Sollecitazione
                            c = New RelTabCella(r)
                            Dim tmpsol As String = opzR.UMConvenzioni.TestoNumero(m_r.Verifiche(i)(j).SolNor, UMisConvenzioni.Tipologia.Forze, ouT.OpzioniNumero)
                            c.Inserisci(tmpsol)

                            'Portata calcolata
                            c = New RelTabCella(r)
                            Dim tmpres As String = String.Empty
                            If m_r.Verifiche(i)(j).SolNor > 0 Then
                                tmpres = opzR.UMConvenzioni.TestoNumero(m_r(i).Portate.Qtt(), UMisConvenzioni.Tipologia.Forze, ouT.OpzioniNumero)
                            Else
                                tmpres = opzR.UMConvenzioni.TestoNumero(-m_r(i).Portate.Qtc(), UMisConvenzioni.Tipologia.Forze, ouT.OpzioniNumero)
                            End If
                            c.Inserisci(tmpres)

                            'Verifica
                            c = New RelTabCella(r)
                            If m_r.Verifiche(i)(j).VerCapPorSuperata Then
                                c.Inserisci(String.Format("SI ({0}/{1} = {2:N2} >= 1.0)", tmpres, tmpsol, m_r.Verifiche(i)(j).VerCapPorFs), New RelStileTes(Color.Green))
                            Else
                                c.Inserisci("NON SODDISFATTA", New RelStileTes(Color.Red))
                            End If
                        Else
                            ' When a check was not run, a single cell spanning three columns
                            ' replaces its three cells, which keeps every row seven columns wide.
                            c = New RelTabCella(r) : c.IntervalloColonne = 3 : c.Inserisci("Verifica non richiesta.")
                        End If

                        If m_r.Verifiche(i).VerCedAmmEseguita Then

                            'Cedimento calcolato
                            c = New RelTabCella(r)
                            Dim tmpces As String = String.Empty
                            If Double.IsInfinity(m_r.Verifiche(i)(j).Cedimento) Then
                                tmpces = "infinito"
                            Else
                                tmpces = opzR.UMConvenzioni.TestoNumero(m_r.Verifiche(i)(j).Cedimento, UMisConvenzioni.Tipologia.Lunghezze, ouT.OpzioniNumero)
                            End If
                            c.Inserisci(tmpces)

                            'Cedimanto ammissibile
                            c = New RelTabCella(r)
                            Dim tmpcammesso As String = String.Empty
                            If Double.IsInfinity(m_r.Verifiche(i)(j).Cedimento) OrElse _
                                m_r.Verifiche(i)(j).Cedimento > 0.0# Then
                                tmpcammesso = opzR.UMConvenzioni.TestoNumero(m_d.CasSolCedimentoMax(i), UMisConvenzioni.Tipologia.Lunghezze, ouT.OpzioniNumero)
                            Else
                                tmpcammesso = opzR.UMConvenzioni.TestoNumero(-m_d.CasSolCedimentoMax(i), UMisConvenzioni.Tipologia.Lunghezze, ouT.OpzioniNumero)
                            End If
                            c.Inserisci(tmpcammesso)

                            'Verifica
                            c = New RelTabCella(r)
                            If m_r.Verifiche(i)(j).VerCedAmmSuperata Then
                                c.Inserisci(String.Format("SI ({0}<{1})", tmpces, tmpcammesso), New RelStileTes(Color.Green))
                            Else
                                c.Inserisci("NON SODDISFATTA", New RelStileTes(Color.Red))
                            End If
                        Else
                            ' The settlement group uses the same three-column placeholder, so rows
                            ' stay aligned with the two-level header.
                            c = New RelTabCella(r) : c.IntervalloColonne = 3 : c.Inserisci("Verifica non richiesta.")
                        End If
                    Next
                Next
            End If
        End If

        ' True is returned whenever the base calculation succeeded, even if some checks failed;
        ' their outcomes are stored in m_r.Verifiche.
        Return True
    End Function

End Class
