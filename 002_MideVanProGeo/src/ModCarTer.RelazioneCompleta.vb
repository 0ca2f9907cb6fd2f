' Builds the full geotechnical characterization report for the model in m_d by creating report
' elements on rel one after another, so the order of the statements is the layout. Text comes
' first: headings, an introduction, the summary table from CreaTabellaRiassuntiva, and method
' descriptions handed off to option objects and to the Nome/Descrizione helpers. Per-test sections
' follow. In them each parameter block combines a chart from EseguiDisegno, per-layer tables
' written by the MetodiInterpretazione objects, and per-method charts from DisegnaSptSta or
' DisegnaCptSta. Each chart is rasterised by Cad.ImmagineBitmap and saved as a JPEG temporary file
' that its report element refers to by name.
Imports [IS].Geotecnica
Imports [IS].Geotecnica.GeoInterpretazione
Imports [IS].MideVan
Imports [IS].MideVan.Costanti
Imports MideVan.Model
Imports [IS].MideVan.GeoRichieste
Imports [IS].MideVan.GeoElementi

Partial Public NotInheritable Class ModCarTer
    Inherits ModModello

#Region "Esecuzione relazione"

    ''' <summary>
    ''' Writes the whole characterization section in a fixed order. First come the titles, the
    ''' introduction, the summary table, the calculation approach, the correction factors and the
    ''' description of each active correlation method. Then, for every SPT test and then every CPT
    ''' test, there is one block per analysed parameter (D_R, fi, su, vs). Each block holds an
    ''' overall chart and, for each layer, a result table and a grid of per-method charts. Titles,
    ''' paragraphs and tables created with rel are never passed to Aggiungi afterwards, so the
    ''' order of these constructor calls is the order of the report.
    ''' </summary>
    Protected Overrides Sub EseguiRelazioneCompleta(ByVal rel As RelRelazione, ByVal ind As IndicazioniRelazione)
        ' These locals only point at the element built most recently. Each New replaces the
        ' reference, and every Inserisci, ACapo, row or cell call that follows acts on that newest
        ' element. Replacing a reference removes nothing from the report, because the element was
        ' placed when it was constructed with rel.
        Dim par As RelEParagrafo = Nothing
        Dim tit As RelETitolo = Nothing
        Dim tab As RelETabella = Nothing
        Dim tabRig As RelTabRiga = Nothing
        Dim tabCel As RelTabCella = Nothing
        '' Initializzo informazioni e parametri di base
        Dim ss As IGeoSondaggioVerticale
        Dim oprisT As UMis.OpzTesto
        ' oprisR is the single options object that every delegated writer below receives: the
        ' statistics, SPT and CPT option objects and all the per-layer Tabella methods. Filling it
        ' once at the start gives all of them the same unit settings and image size.
        Dim oprisR As GeoInterpretazione.OpzRelazione

        '' Controlli iniziali
        If (m_d.Stratigrafia.StrNumero <= 0) OrElse ((m_d.SptNumero <= 0) AndAlso (m_d.CptNumero <= 0)) Then
            ' Reached when the stratigraphy has no layer, or when there is neither an SPT nor a
            ' CPT test. For example, StrNumero 2 with SptNumero 0 and CptNumero 0 lands here. The
            ' report then holds only this paragraph, and nothing below runs, so the rest of the
            ' method can rely on at least one layer and at least one test.
            par = New RelEParagrafo(rel)
            par.Inserisci("Errore: dati non definiti.")
            Exit Sub
        End If

        '' Inizializzo impaginazione
        ss = m_d.Stratigrafia.SondaggioVerticale
        ' ss, read from the stratigraphy on the previous statement, is the vertical sounding later
        ' passed to every per-layer table writer. oprisR is constructed on rel and then takes the
        ' unit conventions, the unit system and the image pixel size from ind, so all delegated
        ' text uses the report's units.
        oprisR = New GeoInterpretazione.OpzRelazione(rel)
        oprisR.UMConvenzioni = ind.UMConvenzioni
        oprisR.UMSistema = ind.UMSistema
        oprisR.PixelImmagini = ind.PixelImmagini
        oprisT = UMis.OpzTesto.Predefinito

        ' Level-1 title. When Descrizione is set it is appended in parentheses, so a description
        ' "Lotto A" gives "Rapporto Geotecnico (Lotto A).", while an empty or Nothing description
        ' gives the bare title.
        If String.IsNullOrEmpty(Descrizione) Then
            tit = New RelETitolo("Rapporto Geotecnico.", 1, rel)
        Else
            tit = New RelETitolo("Rapporto Geotecnico (" & Descrizione & ").", 1, rel)
        End If

        ' Level-2 heading for the introduction, the summary table and the method descriptions. The
        ' SPT and CPT processing parts further down open their own level-2 headings.
        tit = New RelETitolo("Caratterizzazione geotecnica del sedime", 2, rel)

        ' The introduction is assembled from fragments and names only the test types that are
        ' present. With both types the text reads "...delle prove SPT CPT condotte...", and with
        ' only CPT data it reads "...delle prove CPT condotte...". Each optional fragment carries
        ' its own leading space so the joins stay spaced.
        par = New RelEParagrafo(rel)
        par.Inserisci("Sulla base delle osservazioni di campagna, dei risultati dei sondaggi geognostici, e delle prove")
        If m_d.SptNumero > 0 Then
            par.Inserisci(" SPT")
        End If
        If m_d.CptNumero > 0 Then
            par.Inserisci(" CPT")
        End If
        par.Inserisci(" condotte, tenuto conto delle indicazioni della letteratura specifica, si è proceduto ad una parametrizzazione geotecnica degli orizzonti costituenti la parte di sottosuolo influenzata, direttamente o indirettamente, dalla realizzazione delle opere in progetto.")

        ' A second paragraph of fixed text that leads into the summary table built next.
        par = New RelEParagrafo(rel)
        par.Inserisci("L'analisi condotta ha permesso di definire il modello geotecnico del terreno di fondazione, caratterizzato dalle seguenti caratteristiche fisico-meccaniche degli strati formanti la colonna stratigrafica.")

        ' Inserisco tabella riassuntiva dei parametri geotecnici
        tab = CreaTabellaRiassuntiva(ind)
        ' Unlike every other element in this method, the summary table is attached with an
        ' explicit Aggiungi call. CreaTabellaRiassuntiva builds it from ind, and it lands right
        ' after the two introductory paragraphs.
        rel.Aggiungi(tab)

        '' Approccio di calcolo
        If (m_d.SptNumero > 0) OrElse (m_d.CptNumero > 0) Then
            ' The guard at the top has already returned unless at least one test count is
            ' positive, so every report that reaches this point gets this heading. The statistics
            ' options receive oprisR and are called immediately after the heading so that their
            ' description follows it.
            par = New RelEParagrafo(rel)
            par.Inserisci("Approccio di calcolo", New RelStileTes(False, True))
            m_d.IntOpzCalcolo.OpzioniStatistica.RelazioneMetodo(oprisR)
        End If

        '' Gestione delle condizioni di prova
        If m_d.SptNumero > 0 Then
            ' The SPT correction-factor part appears only when SPT tests exist and at least one
            ' correction coefficient is active. With NumeroCoefficientiAttivi equal to 0 the
            ' heading is omitted as well, so no empty section is left behind.
            If m_d.IntOpzCalcolo.OpzioniSpt.NumeroCoefficientiAttivi > 0 Then
                par = New RelEParagrafo(rel)
                par.Inserisci("Prove SPT, fattori di correzione", New RelStileTes(False, True))
                m_d.IntOpzCalcolo.OpzioniSpt.RelazioneMetodo(oprisR)
            End If
        End If
        If m_d.CptNumero > 0 Then
            Dim trovato As Boolean
            ' Correzioni CPT solo se Piezocono
            trovato = False
            ' Scans the CPT tests for a piezocone tip and stops at the first match. For example,
            ' with three tests where only the second is a piezocone, the loop leaves at i = 1 with
            ' trovato True, and the third test is never examined.
            For i As Integer = 0 To CInt(m_d.CptNumero - 1)
                If (m_d.ProvaCpt(i).DatiStrumento.TipoPunta = CptTipoPunta.Piezocono) Then
                    trovato = True
                    Exit For
                End If
            Next
            ' The CPT correction part needs both a piezocone among the tests and a qc correction
            ' method other than Nessuno. If either condition fails, the whole part, heading
            ' included, is left out.
            If (trovato AndAlso m_d.IntOpzCalcolo.OpzioniCpt.MetCorrezioneQc <> CptuCorrezioneQc.Nessuno) Then
                par = New RelEParagrafo(rel)
                par.Inserisci("Prove CPT, fattori di correzione", New RelStileTes(False, True))
                m_d.IntOpzCalcolo.OpzioniCpt.RelazioneMetodo(oprisR)
            End If
        End If

        '' Relazione metodologica sulle correlazioni adottate
        ' Prove SPT
        If (m_d.SptNumero > 0) Then
            ' Opens the SPT methodology part. Each of the four parameter subsections below appears
            ' only when AnalisiPrevistaSpt reports that parameter, so this heading can stand alone
            ' if none is planned.
            par = New RelEParagrafo(rel)
            par.Inserisci("Correlazioni adottate per Prova SPT (Standard Penetration Test, tratte da letteratura specifica).", New RelStileTes(False, True))
            ' Correlazioni N - Dr relativa
            If AnalisiPrevistaSpt(Parametro.Dr) Then
                ' The subheading is built from two fragments so that R is set as a subscript,
                ' giving D with subscript R. The second fragment changes only the text position
                ' and keeps the same emphasis flags as the first.
                par = New RelEParagrafo(rel)
                par.Inserisci("Correlazioni N - D", New RelStileTes(False, True))
                par.Inserisci("R", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
                ' [Enum].GetValues returns the members in ascending order of their underlying
                ' values, so the descriptions follow that order. Nessuno is skipped, and only
                ' members for which MetodoAttivo returns True produce a paragraph.
                For Each m As SptCorrelazioneDr In [Enum].GetValues(GetType(SptCorrelazioneDr))
                    If (m <> SptCorrelazioneDr.Nessuno) AndAlso (MetodoAttivo(m)) Then
                        ' Each described method gets its own paragraph: the name from SptDrNome, a
                        ' line break from ACapo, and then SptDrDescrizione appends its text into
                        ' that same paragraph. Keeping this order puts the description under the
                        ' name, not before it.
                        par = New RelEParagrafo(rel)
                        par.Inserisci(SptDrNome(m), New RelStileTes(True, False))
                        par.ACapo()
                        SptDrDescrizione(m, par)
                    End If
                Next
            End If
            ' Correlazioni N - fi
            If AnalisiPrevistaSpt(Parametro.fi) Then
                ' The friction-angle subheading uses the letter j in the Greek character set,
                ' which shows as phi. Its position is Normale, so it stays on the baseline, unlike
                ' the subscripts used for the other parameters.
                par = New RelEParagrafo(rel)
                par.Inserisci("Correlazioni N - ", New RelStileTes(False, True))
                par.Inserisci("j", New RelStileTes(RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Normale, False, True))
                ' Uses the same selection as for D_R: friction-angle methods in enum value order,
                ' leaving out Nessuno and any method for which MetodoAttivo is False. SptFiNome
                ' and SptFiDescrizione supply the name and the text.
                For Each m As SptCorrelazioneFi In [Enum].GetValues(GetType(SptCorrelazioneFi))
                    If (m <> SptCorrelazioneFi.Nessuno) AndAlso (MetodoAttivo(m)) Then
                        par = New RelEParagrafo(rel)
                        par.Inserisci(SptFiNome(m), New RelStileTes(True, False))
                        par.ACapo()
                        SptFiDescrizione(m, par)
                    End If
                Next
            End If
            ' Correlazioni N - su
            If AnalisiPrevistaSpt(Parametro.su) Then
                ' Undrained shear strength heading: s followed by a subscript u, built the same
                ' way as the D_R heading.
                par = New RelEParagrafo(rel)
                par.Inserisci("Correlazioni N - s", New RelStileTes(False, True))
                par.Inserisci("u", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
                ' Methods are listed exactly as in the other SPT subsections. SptSuDescrizione
                ' writes into the paragraph that already holds the method name and the line break.
                For Each m As SptCorrelazioneSu In [Enum].GetValues(GetType(SptCorrelazioneSu))
                    If (m <> SptCorrelazioneSu.Nessuno) AndAlso (MetodoAttivo(m)) Then
                        par = New RelEParagrafo(rel)
                        par.Inserisci(SptSuNome(m), New RelStileTes(True, False))
                        par.ACapo()
                        SptSuDescrizione(m, par)
                    End If
                Next
            End If
            ' Correlazioni N - vs
            If AnalisiPrevistaSpt(Parametro.vs) Then
                ' Shear-wave velocity heading, v with subscript s, written only when
                ' AnalisiPrevistaSpt(Parametro.vs) is True.
                par = New RelEParagrafo(rel)
                par.Inserisci("Correlazioni N - v", New RelStileTes(False, True))
                par.Inserisci("s", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
                ' Last SPT methodology subsection. If no velocity method is active, the loop
                ' writes nothing and only the heading above remains.
                For Each m As SptCorrelazioneVs In [Enum].GetValues(GetType(SptCorrelazioneVs))
                    If (m <> SptCorrelazioneVs.Nessuno) AndAlso (MetodoAttivo(m)) Then
                        par = New RelEParagrafo(rel)
                        par.Inserisci(SptVsNome(m), New RelStileTes(True, False))
                        par.ACapo()
                        SptVsDescrizione(m, par)
                    End If
                Next
            End If
        End If

        '' Prove CPT
        If (m_d.CptNumero > 0) Then
            ' The CPT methodology part is built like the SPT one. It is gated by
            ' AnalisiPrevistaCpt instead and lists the members of the Cpt correlation enums.
            par = New RelEParagrafo(rel)
            par.Inserisci("Correlazioni adottate per Prova Cpt (Cone Penetration Test, tratte da letteratura specifica).", New RelStileTes(False, True))
            ' Correlazioni qc - Dr
            If AnalisiPrevistaCpt(Parametro.Dr) Then
                ' The qc - D_R heading needs four fragments, alternating plain and subscript
                ' styles: q, subscript c, " - D", then subscript R.
                par = New RelEParagrafo(rel)
                par.Inserisci("Correlazioni q", New RelStileTes(False, True))
                par.Inserisci("c", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
                par.Inserisci(" - D", New RelStileTes(False, True))
                par.Inserisci("R", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
                ' CPT relative-density methods in ascending enum value order, skipping Nessuno and
                ' inactive members. CptDrNome and CptDrDescrizione supply the name and the text.
                For Each m As CptCorrelazioneDr In [Enum].GetValues(GetType(CptCorrelazioneDr))
                    If (m <> CptCorrelazioneDr.Nessuno) AndAlso (MetodoAttivo(m)) Then
                        par = New RelEParagrafo(rel)
                        par.Inserisci(CptDrNome(m), New RelStileTes(True, False))
                        par.ACapo()
                        CptDrDescrizione(m, par)
                    End If
                Next
            End If
            ' Correlazioni qc - fi
            If AnalisiPrevistaCpt(Parametro.fi) Then
                ' qc followed by phi: the subscript c is reused from the previous heading, and the
                ' Greek j is used for the angle.
                par = New RelEParagrafo(rel)
                par.Inserisci("Correlazioni q", New RelStileTes(False, True))
                par.Inserisci("c", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
                par.Inserisci(" - ", New RelStileTes(False, True))
                par.Inserisci("j", New RelStileTes(RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Normale, False, True))
                ' Each active CPT friction-angle method gets its own paragraph, with its name, a
                ' line break and its description.
                For Each m As CptCorrelazioneFi In [Enum].GetValues(GetType(CptCorrelazioneFi))
                    If (m <> CptCorrelazioneFi.Nessuno) AndAlso (MetodoAttivo(m)) Then
                        par = New RelEParagrafo(rel)
                        par.Inserisci(CptFiNome(m), New RelStileTes(True, False))
                        par.ACapo()
                        CptFiDescrizione(m, par)
                    End If
                Next
            End If
            ' Correlazioni qc - su
            If AnalisiPrevistaCpt(Parametro.su) Then
                ' qc - s_u heading, in which both c and u are subscripts.
                par = New RelEParagrafo(rel)
                par.Inserisci("Correlazioni q", New RelStileTes(False, True))
                par.Inserisci("c", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
                par.Inserisci(" - s", New RelStileTes(False, True))
                par.Inserisci("u", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
                For Each m As CptCorrelazioneSu In [Enum].GetValues(GetType(CptCorrelazioneSu))
                    If (m <> CptCorrelazioneSu.Nessuno) AndAlso (MetodoAttivo(m)) Then
                        par = New RelEParagrafo(rel)
                        par.Inserisci(CptSuNome(m), New RelStileTes(True, False))
                        par.ACapo()
                        CptSuDescrizione(m, par)
                    End If
                Next
            End If
            ' Correlazioni qc - vs
            If AnalisiPrevistaCpt(Parametro.vs) Then
                ' qc - v_s heading, the last CPT methodology subsection. The methodology part ends
                ' here, and the per-test processing starts next.
                par = New RelEParagrafo(rel)
                par.Inserisci("Correlazioni q", New RelStileTes(False, True))
                par.Inserisci("c", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
                par.Inserisci(" - v", New RelStileTes(False, True))
                par.Inserisci("s", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
                For Each m As CptCorrelazioneVs In [Enum].GetValues(GetType(CptCorrelazioneVs))
                    If (m <> CptCorrelazioneVs.Nessuno) AndAlso (MetodoAttivo(m)) Then
                        par = New RelEParagrafo(rel)
                        par.Inserisci(CptVsNome(m), New RelStileTes(True, False))
                        par.ACapo()
                        CptVsDescrizione(m, par)
                    End If
                Next
            End If
        End If


        '' Prove SPT
        If (m_d.SptNumero > 0) Then
            ' Per-test SPT processing: a level-2 heading and a fixed paragraph, then one level-3
            ' title per test with the parameter blocks beneath it.
            tit = New RelETitolo("Elaborazioni delle prove SPT", 2, rel)

            par = New RelEParagrafo(rel)
            par.Inserisci("Sulla base delle osservazioni di campagna e dei risultati delle prove SPT ")
            par.Inserisci("condotte nei fori di sondaggio, tenuto conto delle indicazioni della letteratura specifica, si è ")
            par.Inserisci("proceduto ad una parametrizzazione geotecnica degli orizzonti costituenti la parte di sottosuolo ")
            par.Inserisci("influenzata, direttamente o indirettamente, dalla realizzazione delle opere in progetto.")

            ' Ciclo di prove
            For nspt As Integer = 0 To CInt(m_d.SptNumero - 1)

                ' Titles are numbered from 1 while nspt starts at 0. A test named "S1" at index 0
                ' gives "Prova SPT 1: S1", and an unnamed one gives just "Prova SPT 1". m_d(nspt)
                ' goes through the default indexer of m_d for SPT tests, while CPT tests are
                ' reached through ProvaCpt.
                If String.IsNullOrEmpty(m_d(nspt).Nome) Then
                    tit = New RelETitolo(String.Format("Prova SPT {0}", nspt + 1), 3, rel)
                Else
                    tit = New RelETitolo(String.Format("Prova SPT {0}: {1}", nspt + 1, m_d(nspt).Nome), 3, rel)
                End If

                '' N - D
                If AnalisiPrevistaSpt(Parametro.Dr) Then

                    ' The parameter heading is repeated inside each test, so a report with two SPT
                    ' tests carries it twice, once under each test title.
                    par = New RelEParagrafo(rel)
                    par.Inserisci("Correlazioni N - D", New RelStileTes(False, True))
                    par.Inserisci("R", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))

                    ' Declared inside the block, so each parameter starts with fresh references.
                    ' They stay Nothing when images are turned off, and then only the paragraphs
                    ' and tables follow.
                    Dim RelD As CadDisegno = Nothing
                    Dim IndD As ModCarTerIndicazioniDisegno = Nothing
                    Dim nomeImmD As String = Nothing
                    Dim imgD As System.Drawing.Image = Nothing
                    Dim relImgD As RelEImmagine = Nothing

                    ' The overall chart for this test and parameter is produced only when
                    ' InserisciImmagini is set. Because it is built here, it sits after the
                    ' heading paragraph and before the per-layer blocks.
                    If ind.InserisciImmagini Then
                        RelD = New CadDisegno
                        ' Sempre e comunque disegno con impostazioni di default - Evita cambi di layer strani.
                        RelD.SvuotaTutto(False)

                        ' DisattivaTutto clears every drawing flag first, so whatever defaults
                        ' ModCarTerIndicazioniDisegno has cannot add elements. The unit settings
                        ' come from ind so that the chart agrees with the text.
                        IndD = New ModCarTerIndicazioniDisegno
                        IndD.DisattivaTutto()
                        IndD.UMConvenzioni = ind.UMConvenzioni
                        IndD.UMSistema = ind.UMSistema
                        ' Tutti e soli gli elementi significativi per l'indagine
                        IndD.IndiceSpt = nspt
                        ' IndiceSpt, set just above, chooses which SPT test is drawn. These flags
                        ' add depths, layers, layer thickness, layer elevations and soil type as
                        ' the common background of every SPT chart.
                        IndD.Quote = True
                        IndD.Stratigrafia = True
                        IndD.PotenzaStrati = True
                        IndD.QuoteStrati = True
                        IndD.LitotipoStrati = True
                        ' Groundwater is drawn only when the stratigraphy has at least one active
                        ' water table. With FalNumeroAttive 0 the flag stays off, as
                        ' DisattivaTutto left it.
                        If (m_d.Stratigrafia.FalNumeroAttive > 0) Then
                            IndD.Falda = True
                        End If
                        ' Plots N and N160 together with the D_R interpretation along depth, so
                        ' the chart places the blow counts beside the derived profile.
                        IndD.SptN = True
                        IndD.SptN160 = True
                        IndD.SptIntDrQuote = True
                        ' EseguiDisegno fills RelD according to IndD. It has to run before
                        ' ImmagineBitmap, because the bitmap is taken from RelD.
                        EseguiDisegno(RelD, IndD)
                        ' Path.GetTempFileName creates an empty file with a unique name and
                        ' returns its path. The JPEG is then written over that file, and the
                        ' report element refers to it by that name.
                        nomeImmD = System.IO.Path.GetTempFileName
                        ' Rasterises the drawing at the pixel size given in ind.PixelImmagini.
                        imgD = Cad.ImmagineBitmap(RelD, ind.PixelImmagini)
                        ' The Finally block disposes the bitmap even when Save throws. The
                        ' exception still propagates out of the method, but the image is released
                        ' first, and after this point only the saved file is used.
                        Try
                            imgD.Save(nomeImmD, System.Drawing.Imaging.ImageFormat.Jpeg)
                        Finally
                            If (Not imgD Is Nothing) Then
                                imgD.Dispose()
                                imgD = Nothing
                            End If
                        End Try
                        ' Both size arguments are MaxLarghezzaImmagini, with BaseEsatta sizing.
                        ' The Jpg format argument matches the saved data, even though the
                        ' temporary name does not end in .jpg.
                        relImgD = New RelEImmagine(nomeImmD, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.BaseEsatta, CSng(ind.MaxLarghezzaImmagini), CSng(ind.MaxLarghezzaImmagini), rel)
                    End If

                    ' One block per stratigraphy layer, in index order starting from 0. The guard
                    ' at the top ensures there is at least one layer.
                    For ns As Integer = 0 To CInt(m_d.Stratigrafia.StrNumero - 1)
                        par = New RelEParagrafo(rel)
                        ' Layer heading, numbered from 1 and followed by the soil name in
                        ' parentheses when there is one. For example, index 1 with soil "Argilla"
                        ' gives "Strato 2 (Argilla)".
                        par.Inserisci(String.Format("Strato {0}", ns + 1), New RelStileTes(True, False))
                        If (Not String.IsNullOrEmpty(m_d.Stratigrafia.Strato(ns).Terra.Nome)) Then
                            par.Inserisci(String.Format(" ({0})", m_d.Stratigrafia.Strato(ns).Terra.Nome), New RelStileTes(True, False))
                        End If

                        ' Relazione tabellare
                        Dim met As SptCorrelazioneDr() = m_d.MetodiInterpretazione(ns).IntSptDr.ElencoMetodiAttivi
                        ' met lists the D_R methods active for this layer, and the list can differ
                        ' from layer to layer. If it is empty, the layer keeps only its heading.
                        ' Otherwise TabellaDr first writes this layer's table for the current SPT
                        ' test, using ss, the SPT options and oprisR, and the chart grid follows.
                        If (met.Length > 0) Then
                            ' Relazione tabellare
                            m_d.MetodiInterpretazione(ns).IntSptDr.TabellaDr(ss, ns, m_d(nspt), m_d.IntOpzCalcolo.OpzioniSpt, oprisR)
                            ' Immagini
                            If (ind.InserisciImmagini) Then
                                ' The grid is a table in which each cell holds one method chart.
                                ' Rows attach to tab, and cells attach to the current tabRig, as
                                ' they are constructed.
                                tab = New RelETabella(rel)
                                tabRig = New RelTabRiga(tab)
                                Dim nc As Integer = 0
                                For j As Integer = 0 To CInt(met.Length - 1)
                                    ' nc counts the cells in the current row, and reaching 4
                                    ' starts a new row. With 6 methods, j = 0 to 3 fill row 1; at
                                    ' j = 4 nc is 4, so row 2 starts and takes j = 4 and 5.
                                    If (nc = 4) Then
                                        tabRig = New RelTabRiga(tab)
                                        nc = 0
                                    End If
                                    tabCel = New RelTabCella(tabRig)
                                    ' Immagine prova per strato
                                    Dim RelS As CadDisegno = Nothing
                                    Dim IndS As Model.IndicazioniDisegno = Nothing
                                    Dim nomeImmS As String = Nothing
                                    Dim imgS As System.Drawing.Image = Nothing
                                    ' Each method gets its own drawing, cleared the same way as
                                    ' the overall chart, so the charts in the grid are built
                                    ' independently of one another.
                                    RelS = New CadDisegno
                                    RelS.SvuotaTutto(False)
                                    ' The drawing options are derived from ind with the Modello
                                    ' element set. DisegnaSptSta then draws layer ns of SPT test
                                    ' nspt for method met(j).
                                    IndS = New Model.IndicazioniDisegno(ind, IndicazioniDisegno.ElementiDisegno.Modello)
                                    DisegnaSptSta(RelS, ns, nspt, met(j), IndS)
                                    ' Uses the same save pattern as the overall chart: a unique
                                    ' temporary file, a JPEG write, and the bitmap disposed in
                                    ' Finally.
                                    nomeImmS = System.IO.Path.GetTempFileName
                                    imgS = Cad.ImmagineBitmap(RelS, ind.PixelImmagini)
                                    Try
                                        imgS.Save(nomeImmS, System.Drawing.Imaging.ImageFormat.Jpeg)
                                    Finally
                                        If (Not imgS Is Nothing) Then
                                            imgS.Dispose()
                                            imgS = Nothing
                                        End If
                                    End Try
                                    ' Each cell image gets a quarter of MaxLarghezzaImmagini in
                                    ' both size arguments, so four cells span the width of the
                                    ' overall chart. For example, a maximum of 16 gives 4 per
                                    ' image.
                                    tabCel.Immagine(nomeImmS, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.BaseEsatta, CSng(ind.MaxLarghezzaImmagini / 4), CSng(ind.MaxLarghezzaImmagini / 4))
                                    nc += 1
                                Next
                                ' Pads the last row to 4 cells only when the grid has more than
                                ' one row, so every row has the same number of columns. With 6
                                ' methods row 2 holds 2 cells and gets 2 empty ones. With 3
                                ' methods there is a single row of 3 and no padding. With 8 the
                                ' last row is already full, and Do Until adds nothing.
                                If (tab.NumeroRighe > 1) Then
                                    Do Until tabRig.NumeroCelle >= 4
                                        tabCel = New RelTabCella(tabRig)
                                    Loop
                                End If
                            End If
                        End If
                    Next
                End If

                '' N - FI
                If AnalisiPrevistaSpt(Parametro.fi) Then

                    ' Friction-angle block for this SPT test. It repeats the D_R block's
                    ' structure, using the Fi variants of the chart flag, the method list and the
                    ' table writer.
                    par = New RelEParagrafo(rel)
                    par.Inserisci("Correlazioni N - ", New RelStileTes(False, True))
                    par.Inserisci("j", New RelStileTes(RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Normale, False, True))

                    Dim RelFi As CadDisegno = Nothing
                    Dim IndFi As ModCarTerIndicazioniDisegno = Nothing
                    Dim nomeImmFi As String = Nothing
                    Dim imgFi As System.Drawing.Image = Nothing
                    Dim relImgFi As RelEImmagine = Nothing

                    ' Overall friction-angle chart, produced under the same condition and with the
                    ' same cleared drawing and disabled flags as the D_R chart.
                    If ind.InserisciImmagini Then
                        RelFi = New CadDisegno
                        ' Sempre e comunque disegno con impostazioni di default - Evita cambi di layer strani.
                        RelFi.SvuotaTutto(False)

                        IndFi = New ModCarTerIndicazioniDisegno
                        IndFi.DisattivaTutto()
                        IndFi.UMConvenzioni = ind.UMConvenzioni
                        IndFi.UMSistema = ind.UMSistema
                        ' Tutti e soli gli elementi significativi per l'indagine
                        IndFi.IndiceSpt = nspt
                        IndFi.Quote = True
                        IndFi.Stratigrafia = True
                        IndFi.PotenzaStrati = True
                        IndFi.QuoteStrati = True
                        IndFi.LitotipoStrati = True
                        If (m_d.Stratigrafia.FalNumeroAttive > 0) Then
                            IndFi.Falda = True
                        End If
                        IndFi.SptN = True
                        IndFi.SptN160 = True
                        ' This is the only flag that differs from the D_R chart: the
                        ' friction-angle interpretation along depth takes the place of D_R, on the
                        ' same N, N160 and layer background.
                        IndFi.SptIntFiQuote = True
                        EseguiDisegno(RelFi, IndFi)
                        nomeImmFi = System.IO.Path.GetTempFileName
                        imgFi = Cad.ImmagineBitmap(RelFi, ind.PixelImmagini)
                        Try
                            imgFi.Save(nomeImmFi, System.Drawing.Imaging.ImageFormat.Jpeg)
                        Finally
                            If (Not imgFi Is Nothing) Then
                                imgFi.Dispose()
                                imgFi = Nothing
                            End If
                        End Try
                        ' Same full-width sizing and placement as the D_R chart, directly under
                        ' the friction-angle heading.
                        relImgFi = New RelEImmagine(nomeImmFi, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.BaseEsatta, CSng(ind.MaxLarghezzaImmagini), CSng(ind.MaxLarghezzaImmagini), rel)
                    End If

                    For ns As Integer = 0 To CInt(m_d.Stratigrafia.StrNumero - 1)
                        par = New RelEParagrafo(rel)
                        par.Inserisci(String.Format("Strato {0}", ns + 1), New RelStileTes(True, False))
                        If (Not String.IsNullOrEmpty(m_d.Stratigrafia.Strato(ns).Terra.Nome)) Then
                            par.Inserisci(String.Format(" ({0})", m_d.Stratigrafia.Strato(ns).Terra.Nome), New RelStileTes(True, False))
                        End If

                        ' Relazione tabellare
                        Dim met As SptCorrelazioneFi() = m_d.MetodiInterpretazione(ns).IntSptFi.ElencoMetodiAttivi
                        ' Friction-angle methods active for this layer. TabellaFi runs only when
                        ' there is at least one, and the chart grid follows when images are
                        ' enabled.
                        If (met.Length > 0) Then
                            ' Relazione tabellare
                            m_d.MetodiInterpretazione(ns).IntSptFi.TabellaFi(ss, ns, m_d(nspt), m_d.IntOpzCalcolo.OpzioniSpt, oprisR)
                            ' Immagini
                            If (ind.InserisciImmagini) Then
                                tab = New RelETabella(rel)
                                tabRig = New RelTabRiga(tab)
                                Dim nc As Integer = 0
                                For j As Integer = 0 To CInt(met.Length - 1)
                                    ' Same four-per-row wrapping as in the D_R grid.
                                    If (nc = 4) Then
                                        tabRig = New RelTabRiga(tab)
                                        nc = 0
                                    End If
                                    tabCel = New RelTabCella(tabRig)
                                    ' Immagine prova per strato
                                    Dim RelS As CadDisegno = Nothing
                                    Dim IndS As Model.IndicazioniDisegno = Nothing
                                    Dim nomeImmS As String = Nothing
                                    Dim imgS As System.Drawing.Image = Nothing
                                    RelS = New CadDisegno
                                    RelS.SvuotaTutto(False)
                                    IndS = New Model.IndicazioniDisegno(ind, IndicazioniDisegno.ElementiDisegno.Modello)
                                    ' Each cell shows one friction-angle method for this layer and
                                    ' test. Here met(j) is an SptCorrelazioneFi value, so the
                                    ' DisegnaSptSta overload for that type is chosen.
                                    DisegnaSptSta(RelS, ns, nspt, met(j), IndS)
                                    nomeImmS = System.IO.Path.GetTempFileName
                                    imgS = Cad.ImmagineBitmap(RelS, ind.PixelImmagini)
                                    Try
                                        imgS.Save(nomeImmS, System.Drawing.Imaging.ImageFormat.Jpeg)
                                    Finally
                                        If (Not imgS Is Nothing) Then
                                            imgS.Dispose()
                                            imgS = Nothing
                                        End If
                                    End Try
                                    tabCel.Immagine(nomeImmS, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.BaseEsatta, CSng(ind.MaxLarghezzaImmagini / 4), CSng(ind.MaxLarghezzaImmagini / 4))
                                    nc += 1
                                Next
                                ' Same padding rule as before. For example, 5 methods give rows of
                                ' 4 and 1, and the second row gets 3 empty cells.
                                If (tab.NumeroRighe > 1) Then
                                    Do Until tabRig.NumeroCelle >= 4
                                        tabCel = New RelTabCella(tabRig)
                                    Loop
                                End If
                            End If
                        End If
                    Next
                End If

                '' N - SU
                If AnalisiPrevistaSpt(Parametro.su) Then

                    ' Undrained shear strength block for this SPT test, structured like the two
                    ' blocks before it.
                    par = New RelEParagrafo(rel)
                    par.Inserisci("Correlazioni N - s", New RelStileTes(False, True))
                    par.Inserisci("u", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))

                    Dim RelSu As CadDisegno = Nothing
                    Dim IndSu As ModCarTerIndicazioniDisegno = Nothing
                    Dim nomeImmSu As String = Nothing
                    Dim imgSu As System.Drawing.Image = Nothing
                    Dim relImgSu As RelEImmagine = Nothing

                    If ind.InserisciImmagini Then
                        RelSu = New CadDisegno
                        ' Sempre e comunque disegno con impostazioni di default - Evita cambi di layer strani.
                        RelSu.SvuotaTutto(False)

                        IndSu = New ModCarTerIndicazioniDisegno
                        IndSu.DisattivaTutto()
                        IndSu.UMConvenzioni = ind.UMConvenzioni
                        IndSu.UMSistema = ind.UMSistema
                        ' Tutti e soli gli elementi significativi per l'indagine
                        IndSu.IndiceSpt = nspt
                        IndSu.Quote = True
                        IndSu.Stratigrafia = True
                        IndSu.PotenzaStrati = True
                        IndSu.QuoteStrati = True
                        IndSu.LitotipoStrati = True
                        If (m_d.Stratigrafia.FalNumeroAttive > 0) Then
                            IndSu.Falda = True
                        End If
                        IndSu.SptN = True
                        IndSu.SptN160 = True
                        ' SptIntSuQuote puts the s_u interpretation on the chart. The remaining
                        ' flags match those of the other SPT charts.
                        IndSu.SptIntSuQuote = True
                        EseguiDisegno(RelSu, IndSu)
                        nomeImmSu = System.IO.Path.GetTempFileName
                        imgSu = Cad.ImmagineBitmap(RelSu, ind.PixelImmagini)
                        Try
                            imgSu.Save(nomeImmSu, System.Drawing.Imaging.ImageFormat.Jpeg)
                        Finally
                            If (Not imgSu Is Nothing) Then
                                imgSu.Dispose()
                                imgSu = Nothing
                            End If
                        End Try
                        relImgSu = New RelEImmagine(nomeImmSu, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.BaseEsatta, CSng(ind.MaxLarghezzaImmagini), CSng(ind.MaxLarghezzaImmagini), rel)
                    End If

                    For ns As Integer = 0 To CInt(m_d.Stratigrafia.StrNumero - 1)
                        par = New RelEParagrafo(rel)
                        par.Inserisci(String.Format("Strato {0}", ns + 1), New RelStileTes(True, False))
                        If (Not String.IsNullOrEmpty(m_d.Stratigrafia.Strato(ns).Terra.Nome)) Then
                            par.Inserisci(String.Format(" ({0})", m_d.Stratigrafia.Strato(ns).Terra.Nome), New RelStileTes(True, False))
                        End If

                        ' Relazione tabellare
                        Dim met As SptCorrelazioneSu() = m_d.MetodiInterpretazione(ns).IntSptSu.ElencoMetodiAttivi
                        ' TabellaSu writes this layer's s_u table from the current SPT test, ss
                        ' and the SPT options. A layer without active s_u methods gets only its
                        ' heading.
                        If (met.Length > 0) Then
                            ' Relazione tabellare
                            m_d.MetodiInterpretazione(ns).IntSptSu.TabellaSu(ss, ns, m_d(nspt), m_d.IntOpzCalcolo.OpzioniSpt, oprisR)
                            ' Immagini
                            If (ind.InserisciImmagini) Then
                                tab = New RelETabella(rel)
                                tabRig = New RelTabRiga(tab)
                                Dim nc As Integer = 0
                                For j As Integer = 0 To CInt(met.Length - 1)
                                    If (nc = 4) Then
                                        tabRig = New RelTabRiga(tab)
                                        nc = 0
                                    End If
                                    tabCel = New RelTabCella(tabRig)
                                    ' Immagine prova per strato
                                    Dim RelS As CadDisegno = Nothing
                                    Dim IndS As Model.IndicazioniDisegno = Nothing
                                    Dim nomeImmS As String = Nothing
                                    Dim imgS As System.Drawing.Image = Nothing
                                    RelS = New CadDisegno
                                    RelS.SvuotaTutto(False)
                                    IndS = New Model.IndicazioniDisegno(ind, IndicazioniDisegno.ElementiDisegno.Modello)
                                    ' DisegnaSptSta receives an SptCorrelazioneSu method here, so
                                    ' the same routine name serves every parameter.
                                    DisegnaSptSta(RelS, ns, nspt, met(j), IndS)
                                    nomeImmS = System.IO.Path.GetTempFileName
                                    imgS = Cad.ImmagineBitmap(RelS, ind.PixelImmagini)
                                    Try
                                        imgS.Save(nomeImmS, System.Drawing.Imaging.ImageFormat.Jpeg)
                                    Finally
                                        If (Not imgS Is Nothing) Then
                                            imgS.Dispose()
                                            imgS = Nothing
                                        End If
                                    End Try
                                    tabCel.Immagine(nomeImmS, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.BaseEsatta, CSng(ind.MaxLarghezzaImmagini / 4), CSng(ind.MaxLarghezzaImmagini / 4))
                                    nc += 1
                                Next
                                ' With exactly 4 methods the grid is a single full row.
                                ' NumeroRighe is then 1, and no padding runs.
                                If (tab.NumeroRighe > 1) Then
                                    Do Until tabRig.NumeroCelle >= 4
                                        tabCel = New RelTabCella(tabRig)
                                    Loop
                                End If
                            End If
                        End If
                    Next
                End If

                '' N - VS
                If AnalisiPrevistaSpt(Parametro.vs) Then

                    ' Shear-wave velocity block, the last of the four for each SPT test. After it
                    ' the loop moves on to the next test title.
                    par = New RelEParagrafo(rel)
                    par.Inserisci("Correlazioni N - v", New RelStileTes(False, True))
                    par.Inserisci("s", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))

                    Dim RelVs As CadDisegno = Nothing
                    Dim IndVs As ModCarTerIndicazioniDisegno = Nothing
                    Dim nomeImmVs As String = Nothing
                    Dim imgVs As System.Drawing.Image = Nothing
                    Dim relImgVs As RelEImmagine = Nothing

                    If ind.InserisciImmagini Then
                        RelVs = New CadDisegno
                        ' Sempre e comunque disegno con impostazioni di default - Evita cambi di layer strani.
                        RelVs.SvuotaTutto(False)

                        IndVs = New ModCarTerIndicazioniDisegno
                        IndVs.DisattivaTutto()
                        IndVs.UMConvenzioni = ind.UMConvenzioni
                        IndVs.UMSistema = ind.UMSistema
                        ' Tutti e soli gli elementi significativi per l'indagine
                        IndVs.IndiceSpt = nspt
                        IndVs.Quote = True
                        IndVs.Stratigrafia = True
                        IndVs.PotenzaStrati = True
                        IndVs.QuoteStrati = True
                        IndVs.LitotipoStrati = True
                        If (m_d.Stratigrafia.FalNumeroAttive > 0) Then
                            IndVs.Falda = True
                        End If
                        IndVs.SptN = True
                        IndVs.SptN160 = True
                        ' SptIntVsQuote puts the v_s interpretation along depth on the chart.
                        IndVs.SptIntVsQuote = True
                        EseguiDisegno(RelVs, IndVs)
                        nomeImmVs = System.IO.Path.GetTempFileName
                        imgVs = Cad.ImmagineBitmap(RelVs, ind.PixelImmagini)
                        Try
                            imgVs.Save(nomeImmVs, System.Drawing.Imaging.ImageFormat.Jpeg)
                        Finally
                            If (Not imgVs Is Nothing) Then
                                imgVs.Dispose()
                                imgVs = Nothing
                            End If
                        End Try
                        relImgVs = New RelEImmagine(nomeImmVs, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.BaseEsatta, CSng(ind.MaxLarghezzaImmagini), CSng(ind.MaxLarghezzaImmagini), rel)
                    End If

                    For ns As Integer = 0 To CInt(m_d.Stratigrafia.StrNumero - 1)
                        par = New RelEParagrafo(rel)
                        par.Inserisci(String.Format("Strato {0}", ns + 1), New RelStileTes(True, False))
                        If (Not String.IsNullOrEmpty(m_d.Stratigrafia.Strato(ns).Terra.Nome)) Then
                            par.Inserisci(String.Format(" ({0})", m_d.Stratigrafia.Strato(ns).Terra.Nome), New RelStileTes(True, False))
                        End If

                        ' Relazione tabellare
                        Dim met As SptCorrelazioneVs() = m_d.MetodiInterpretazione(ns).IntSptVs.ElencoMetodiAttivi
                        ' Per-layer v_s table and chart grid, following the same empty-list and
                        ' image rules as the other parameters.
                        If (met.Length > 0) Then
                            ' Relazione tabellare
                            m_d.MetodiInterpretazione(ns).IntSptVs.TabellaVs(ss, ns, m_d(nspt), m_d.IntOpzCalcolo.OpzioniSpt, oprisR)
                            ' Immagini
                            If (ind.InserisciImmagini) Then
                                tab = New RelETabella(rel)
                                tabRig = New RelTabRiga(tab)
                                Dim nc As Integer = 0
                                For j As Integer = 0 To CInt(met.Length - 1)
                                    If (nc = 4) Then
                                        tabRig = New RelTabRiga(tab)
                                        nc = 0
                                    End If
                                    tabCel = New RelTabCella(tabRig)
                                    ' Immagine prova per strato
                                    Dim RelS As CadDisegno = Nothing
                                    Dim IndS As Model.IndicazioniDisegno = Nothing
                                    Dim nomeImmS As String = Nothing
                                    Dim imgS As System.Drawing.Image = Nothing
                                    RelS = New CadDisegno
                                    RelS.SvuotaTutto(False)
                                    IndS = New Model.IndicazioniDisegno(ind, IndicazioniDisegno.ElementiDisegno.Modello)
                                    ' Draws one v_s method per cell, for layer ns of SPT test
                                    ' nspt.
                                    DisegnaSptSta(RelS, ns, nspt, met(j), IndS)
                                    nomeImmS = System.IO.Path.GetTempFileName
                                    imgS = Cad.ImmagineBitmap(RelS, ind.PixelImmagini)
                                    Try
                                        imgS.Save(nomeImmS, System.Drawing.Imaging.ImageFormat.Jpeg)
                                    Finally
                                        If (Not imgS Is Nothing) Then
                                            imgS.Dispose()
                                            imgS = Nothing
                                        End If
                                    End Try
                                    tabCel.Immagine(nomeImmS, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.BaseEsatta, CSng(ind.MaxLarghezzaImmagini / 4), CSng(ind.MaxLarghezzaImmagini / 4))
                                    nc += 1
                                Next
                                ' Padding example: 9 methods give rows of 4, 4 and 1, and the
                                ' third row gets 3 empty cells.
                                If (tab.NumeroRighe > 1) Then
                                    Do Until tabRig.NumeroCelle >= 4
                                        tabCel = New RelTabCella(tabRig)
                                    Loop
                                End If
                            End If
                        End If
                    Next
                End If

            Next
        End If

        ' Prove CPT
        If (m_d.CptNumero > 0) Then
            ' CPT processing mirrors the SPT part, with a level-2 heading, a fixed paragraph and
            ' one level-3 title per CPT test. It starts only after every SPT test has been
            ' written.
            tit = New RelETitolo("Elaborazioni delle prove CPT", 2, rel)

            par = New RelEParagrafo(rel)
            par.Inserisci("Sulla base delle osservazioni di campagna e dei risultati delle prove CPT ")
            par.Inserisci("eseguite, tenuto conto delle indicazioni della letteratura specifica, si è ")
            par.Inserisci("proceduto ad una parametrizzazione geotecnica degli orizzonti costituenti la parte di sottosuolo ")
            par.Inserisci("influenzata, direttamente o indirettamente, dalla realizzazione delle opere in progetto.")

            ' Ciclo di prove
            For nprv As Integer = 0 To CInt(m_d.CptNumero - 1)

                ' CPT titles take the name from ProvaCpt(nprv) and are numbered from 1. For
                ' example, an unnamed test at index 2 gives "Prova CPT 3".
                If String.IsNullOrEmpty(m_d.ProvaCpt(nprv).Nome) Then
                    tit = New RelETitolo(String.Format("Prova CPT {0}", nprv + 1), 3, rel)
                Else
                    tit = New RelETitolo(String.Format("Prova CPT {0}: {1}", nprv + 1, m_d.ProvaCpt(nprv).Nome), 3, rel)
                End If

                '' qc - D
                If AnalisiPrevistaCpt(Parametro.Dr) Then

                    ' qc - D_R heading for this test, built from the same four fragments as in the
                    ' methodology part.
                    par = New RelEParagrafo(rel)
                    par.Inserisci("Correlazioni q", New RelStileTes(False, True))
                    par.Inserisci("c", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
                    par.Inserisci(" - D", New RelStileTes(False, True))
                    par.Inserisci("R", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))

                    Dim RelD As CadDisegno = Nothing
                    Dim IndD As ModCarTerIndicazioniDisegno = Nothing
                    Dim nomeImmD As String = Nothing
                    Dim imgD As System.Drawing.Image = Nothing
                    Dim relImgD As RelEImmagine = Nothing

                    ' Overall CPT chart, produced only when images are enabled and placed before
                    ' the layer blocks.
                    If ind.InserisciImmagini Then
                        RelD = New CadDisegno
                        ' Sempre e comunque disegno con impostazioni di default - Evita cambi di layer strani.
                        RelD.SvuotaTutto(False)

                        IndD = New ModCarTerIndicazioniDisegno
                        IndD.DisattivaTutto()
                        IndD.UMConvenzioni = ind.UMConvenzioni
                        IndD.UMSistema = ind.UMSistema
                        ' Tutti e soli gli elementi significativi per l'indagine
                        IndD.IndiceCpt = nprv
                        ' IndiceCpt, set just above, chooses the CPT test. The background flags
                        ' are the same as on the SPT charts.
                        IndD.Quote = True
                        IndD.Stratigrafia = True
                        IndD.PotenzaStrati = True
                        IndD.QuoteStrati = True
                        IndD.LitotipoStrati = True
                        If (m_d.Stratigrafia.FalNumeroAttive > 0) Then
                            IndD.Falda = True
                        End If
                        ' qc is always plotted. qt is added only for a piezocone tip, the same tip
                        ' test that gates the CPT correction part.
                        IndD.CptQc = True
                        If (m_d.ProvaCpt(nprv).DatiStrumento.TipoPunta = CptTipoPunta.Piezocono) Then
                            IndD.CptQt = True
                        End If
                        ' CptIntDrQuote selects the D_R interpretation along depth for this CPT
                        ' chart.
                        IndD.CptIntDrQuote = True
                        EseguiDisegno(RelD, IndD)
                        nomeImmD = System.IO.Path.GetTempFileName
                        imgD = Cad.ImmagineBitmap(RelD, ind.PixelImmagini)
                        Try
                            imgD.Save(nomeImmD, System.Drawing.Imaging.ImageFormat.Jpeg)
                        Finally
                            If (Not imgD Is Nothing) Then
                                imgD.Dispose()
                                imgD = Nothing
                            End If
                        End Try
                        ' Full-width chart placed after the heading paragraph. The temporary file
                        ' holds JPEG data.
                        relImgD = New RelEImmagine(nomeImmD, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.BaseEsatta, CSng(ind.MaxLarghezzaImmagini), CSng(ind.MaxLarghezzaImmagini), rel)
                    End If

                    For ns As Integer = 0 To CInt(m_d.Stratigrafia.StrNumero - 1)
                        par = New RelEParagrafo(rel)
                        par.Inserisci(String.Format("Strato {0}", ns + 1), New RelStileTes(True, False))
                        If (Not String.IsNullOrEmpty(m_d.Stratigrafia.Strato(ns).Terra.Nome)) Then
                            par.Inserisci(String.Format(" ({0})", m_d.Stratigrafia.Strato(ns).Terra.Nome), New RelStileTes(True, False))
                        End If

                        ' Relazione tabellare
                        Dim met As CptCorrelazioneDr() = m_d.MetodiInterpretazione(ns).IntCptDr.ElencoMetodiAttivi
                        ' The CPT interpretation object's TabellaDr takes the CPT test and the CPT
                        ' options in place of the SPT ones. The list of active methods decides
                        ' whether this layer gets a table and a grid.
                        If (met.Length > 0) Then
                            ' Relazione tabellare
                            m_d.MetodiInterpretazione(ns).IntCptDr.TabellaDr(ss, ns, m_d.ProvaCpt(nprv), m_d.IntOpzCalcolo.OpzioniCpt, oprisR)
                            ' Immagini
                            If (ind.InserisciImmagini) Then
                                tab = New RelETabella(rel)
                                tabRig = New RelTabRiga(tab)
                                Dim nc As Integer = 0
                                For j As Integer = 0 To CInt(met.Length - 1)
                                    If (nc = 4) Then
                                        tabRig = New RelTabRiga(tab)
                                        nc = 0
                                    End If
                                    tabCel = New RelTabCella(tabRig)
                                    ' Immagine prova per strato
                                    Dim RelS As CadDisegno = Nothing
                                    Dim IndS As Model.IndicazioniDisegno = Nothing
                                    Dim nomeImmS As String = Nothing
                                    Dim imgS As System.Drawing.Image = Nothing
                                    RelS = New CadDisegno
                                    RelS.SvuotaTutto(False)
                                    IndS = New Model.IndicazioniDisegno(ind, IndicazioniDisegno.ElementiDisegno.Modello)
                                    ' DisegnaCptSta is the CPT counterpart of DisegnaSptSta. It
                                    ' draws layer ns of test nprv with a single method.
                                    DisegnaCptSta(RelS, ns, nprv, met(j), IndS)
                                    nomeImmS = System.IO.Path.GetTempFileName
                                    imgS = Cad.ImmagineBitmap(RelS, ind.PixelImmagini)
                                    Try
                                        imgS.Save(nomeImmS, System.Drawing.Imaging.ImageFormat.Jpeg)
                                    Finally
                                        If (Not imgS Is Nothing) Then
                                            imgS.Dispose()
                                            imgS = Nothing
                                        End If
                                    End Try
                                    tabCel.Immagine(nomeImmS, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.BaseEsatta, CSng(ind.MaxLarghezzaImmagini / 4), CSng(ind.MaxLarghezzaImmagini / 4))
                                    nc += 1
                                Next
                                ' Same padding rule as every other grid: only when there is more
                                ' than one row, and only up to 4 cells.
                                If (tab.NumeroRighe > 1) Then
                                    Do Until tabRig.NumeroCelle >= 4
                                        tabCel = New RelTabCella(tabRig)
                                    Loop
                                End If
                            End If
                        End If
                    Next
                End If

                '' qc - FI
                If AnalisiPrevistaCpt(Parametro.fi) Then

                    ' Friction-angle block for this CPT test, headed by qc followed by phi.
                    par = New RelEParagrafo(rel)
                    par.Inserisci("Correlazioni q", New RelStileTes(False, True))
                    par.Inserisci("c", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
                    par.Inserisci(" - ", New RelStileTes(False, True))
                    par.Inserisci("j", New RelStileTes(RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Normale, False, True))

                    Dim RelFi As CadDisegno = Nothing
                    Dim IndFi As ModCarTerIndicazioniDisegno = Nothing
                    Dim nomeImmFi As String = Nothing
                    Dim imgFi As System.Drawing.Image = Nothing
                    Dim relImgFi As RelEImmagine = Nothing

                    If ind.InserisciImmagini Then
                        RelFi = New CadDisegno
                        ' Sempre e comunque disegno con impostazioni di default - Evita cambi di layer strani.
                        RelFi.SvuotaTutto(False)

                        IndFi = New ModCarTerIndicazioniDisegno
                        IndFi.DisattivaTutto()
                        IndFi.UMConvenzioni = ind.UMConvenzioni
                        IndFi.UMSistema = ind.UMSistema
                        ' Tutti e soli gli elementi significativi per l'indagine
                        IndFi.IndiceCpt = nprv
                        IndFi.Quote = True
                        IndFi.Stratigrafia = True
                        IndFi.PotenzaStrati = True
                        IndFi.QuoteStrati = True
                        IndFi.LitotipoStrati = True
                        If (m_d.Stratigrafia.FalNumeroAttive > 0) Then
                            IndFi.Falda = True
                        End If
                        IndFi.CptQc = True
                        ' qt appears only for piezocone tests, as on the D_R chart.
                        If (m_d.ProvaCpt(nprv).DatiStrumento.TipoPunta = CptTipoPunta.Piezocono) Then
                            IndFi.CptQt = True
                        End If
                        ' CptIntFiQuote puts the friction-angle interpretation on the chart.
                        IndFi.CptIntFiQuote = True
                        EseguiDisegno(RelFi, IndFi)
                        nomeImmFi = System.IO.Path.GetTempFileName
                        imgFi = Cad.ImmagineBitmap(RelFi, ind.PixelImmagini)
                        Try
                            imgFi.Save(nomeImmFi, System.Drawing.Imaging.ImageFormat.Jpeg)
                        Finally
                            If (Not imgFi Is Nothing) Then
                                imgFi.Dispose()
                                imgFi = Nothing
                            End If
                        End Try
                        relImgFi = New RelEImmagine(nomeImmFi, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.BaseEsatta, CSng(ind.MaxLarghezzaImmagini), CSng(ind.MaxLarghezzaImmagini), rel)
                    End If

                    For ns As Integer = 0 To CInt(m_d.Stratigrafia.StrNumero - 1)
                        par = New RelEParagrafo(rel)
                        par.Inserisci(String.Format("Strato {0}", ns + 1), New RelStileTes(True, False))
                        If (Not String.IsNullOrEmpty(m_d.Stratigrafia.Strato(ns).Terra.Nome)) Then
                            par.Inserisci(String.Format(" ({0})", m_d.Stratigrafia.Strato(ns).Terra.Nome), New RelStileTes(True, False))
                        End If

                        ' Relazione tabellare
                        Dim met As CptCorrelazioneFi() = m_d.MetodiInterpretazione(ns).IntCptFi.ElencoMetodiAttivi
                        ' The per-layer friction-angle table comes from IntCptFi and uses the CPT
                        ' options and the current CPT test.
                        If (met.Length > 0) Then
                            ' Relazione tabellare
                            m_d.MetodiInterpretazione(ns).IntCptFi.TabellaFi(ss, ns, m_d.ProvaCpt(nprv), m_d.IntOpzCalcolo.OpzioniCpt, oprisR)
                            ' Immagini
                            If (ind.InserisciImmagini) Then
                                tab = New RelETabella(rel)
                                tabRig = New RelTabRiga(tab)
                                Dim nc As Integer = 0
                                For j As Integer = 0 To CInt(met.Length - 1)
                                    If (nc = 4) Then
                                        tabRig = New RelTabRiga(tab)
                                        nc = 0
                                    End If
                                    tabCel = New RelTabCella(tabRig)
                                    ' Immagine prova per strato
                                    Dim RelS As CadDisegno = Nothing
                                    Dim IndS As Model.IndicazioniDisegno = Nothing
                                    Dim nomeImmS As String = Nothing
                                    Dim imgS As System.Drawing.Image = Nothing
                                    RelS = New CadDisegno
                                    RelS.SvuotaTutto(False)
                                    IndS = New Model.IndicazioniDisegno(ind, IndicazioniDisegno.ElementiDisegno.Modello)
                                    ' Each cell draws one CptCorrelazioneFi method for this layer.
                                    DisegnaCptSta(RelS, ns, nprv, met(j), IndS)
                                    nomeImmS = System.IO.Path.GetTempFileName
                                    imgS = Cad.ImmagineBitmap(RelS, ind.PixelImmagini)
                                    Try
                                        imgS.Save(nomeImmS, System.Drawing.Imaging.ImageFormat.Jpeg)
                                    Finally
                                        If (Not imgS Is Nothing) Then
                                            imgS.Dispose()
                                            imgS = Nothing
                                        End If
                                    End Try
                                    tabCel.Immagine(nomeImmS, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.BaseEsatta, CSng(ind.MaxLarghezzaImmagini / 4), CSng(ind.MaxLarghezzaImmagini / 4))
                                    nc += 1
                                Next
                                ' Pads a trailing partial row, so a multi-row grid keeps four
                                ' columns.
                                If (tab.NumeroRighe > 1) Then
                                    Do Until tabRig.NumeroCelle >= 4
                                        tabCel = New RelTabCella(tabRig)
                                    Loop
                                End If
                            End If
                        End If
                    Next
                End If

                '' qc - SU
                If AnalisiPrevistaCpt(Parametro.su) Then

                    ' Undrained shear strength block for this CPT test.
                    par = New RelEParagrafo(rel)
                    par.Inserisci("Correlazioni q", New RelStileTes(False, True))
                    par.Inserisci("c", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
                    par.Inserisci(" - s", New RelStileTes(False, True))
                    par.Inserisci("u", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))

                    Dim RelSu As CadDisegno = Nothing
                    Dim IndSu As ModCarTerIndicazioniDisegno = Nothing
                    Dim nomeImmSu As String = Nothing
                    Dim imgSu As System.Drawing.Image = Nothing
                    Dim relImgSu As RelEImmagine = Nothing

                    If ind.InserisciImmagini Then
                        RelSu = New CadDisegno
                        ' Sempre e comunque disegno con impostazioni di default - Evita cambi di layer strani.
                        RelSu.SvuotaTutto(False)

                        IndSu = New ModCarTerIndicazioniDisegno
                        IndSu.DisattivaTutto()
                        IndSu.UMConvenzioni = ind.UMConvenzioni
                        IndSu.UMSistema = ind.UMSistema
                        ' Tutti e soli gli elementi significativi per l'indagine
                        IndSu.IndiceCpt = nprv
                        IndSu.Quote = True
                        IndSu.Stratigrafia = True
                        IndSu.PotenzaStrati = True
                        IndSu.QuoteStrati = True
                        IndSu.LitotipoStrati = True
                        If (m_d.Stratigrafia.FalNumeroAttive > 0) Then
                            IndSu.Falda = True
                        End If
                        IndSu.CptQc = True
                        If (m_d.ProvaCpt(nprv).DatiStrumento.TipoPunta = CptTipoPunta.Piezocono) Then
                            IndSu.CptQt = True
                        End If
                        ' CptIntSuQuote adds the s_u interpretation, while the qc curve and, for a
                        ' piezocone, the qt curve stay.
                        IndSu.CptIntSuQuote = True
                        EseguiDisegno(RelSu, IndSu)
                        nomeImmSu = System.IO.Path.GetTempFileName
                        imgSu = Cad.ImmagineBitmap(RelSu, ind.PixelImmagini)
                        Try
                            imgSu.Save(nomeImmSu, System.Drawing.Imaging.ImageFormat.Jpeg)
                        Finally
                            If (Not imgSu Is Nothing) Then
                                imgSu.Dispose()
                                imgSu = Nothing
                            End If
                        End Try
                        relImgSu = New RelEImmagine(nomeImmSu, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.BaseEsatta, CSng(ind.MaxLarghezzaImmagini), CSng(ind.MaxLarghezzaImmagini), rel)
                    End If

                    For ns As Integer = 0 To CInt(m_d.Stratigrafia.StrNumero - 1)
                        par = New RelEParagrafo(rel)
                        par.Inserisci(String.Format("Strato {0}", ns + 1), New RelStileTes(True, False))
                        If (Not String.IsNullOrEmpty(m_d.Stratigrafia.Strato(ns).Terra.Nome)) Then
                            par.Inserisci(String.Format(" ({0})", m_d.Stratigrafia.Strato(ns).Terra.Nome), New RelStileTes(True, False))
                        End If

                        ' Relazione tabellare
                        Dim met As CptCorrelazioneSu() = m_d.MetodiInterpretazione(ns).IntCptSu.ElencoMetodiAttivi
                        ' The per-layer s_u table uses IntCptSu with the CPT options. It is
                        ' skipped along with the grid when no method is active.
                        If (met.Length > 0) Then
                            ' Relazione tabellare
                            m_d.MetodiInterpretazione(ns).IntCptSu.TabellaSu(ss, ns, m_d.ProvaCpt(nprv), m_d.IntOpzCalcolo.OpzioniCpt, oprisR)
                            ' Immagini
                            If (ind.InserisciImmagini) Then
                                tab = New RelETabella(rel)
                                tabRig = New RelTabRiga(tab)
                                Dim nc As Integer = 0
                                For j As Integer = 0 To CInt(met.Length - 1)
                                    If (nc = 4) Then
                                        tabRig = New RelTabRiga(tab)
                                        nc = 0
                                    End If
                                    tabCel = New RelTabCella(tabRig)
                                    ' Immagine prova per strato
                                    Dim RelS As CadDisegno = Nothing
                                    Dim IndS As Model.IndicazioniDisegno = Nothing
                                    Dim nomeImmS As String = Nothing
                                    Dim imgS As System.Drawing.Image = Nothing
                                    RelS = New CadDisegno
                                    RelS.SvuotaTutto(False)
                                    IndS = New Model.IndicazioniDisegno(ind, IndicazioniDisegno.ElementiDisegno.Modello)
                                    ' Each cell draws one CptCorrelazioneSu method.
                                    DisegnaCptSta(RelS, ns, nprv, met(j), IndS)
                                    nomeImmS = System.IO.Path.GetTempFileName
                                    imgS = Cad.ImmagineBitmap(RelS, ind.PixelImmagini)
                                    Try
                                        imgS.Save(nomeImmS, System.Drawing.Imaging.ImageFormat.Jpeg)
                                    Finally
                                        If (Not imgS Is Nothing) Then
                                            imgS.Dispose()
                                            imgS = Nothing
                                        End If
                                    End Try
                                    tabCel.Immagine(nomeImmS, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.BaseEsatta, CSng(ind.MaxLarghezzaImmagini / 4), CSng(ind.MaxLarghezzaImmagini / 4))
                                    nc += 1
                                Next
                                If (tab.NumeroRighe > 1) Then
                                    Do Until tabRig.NumeroCelle >= 4
                                        tabCel = New RelTabCella(tabRig)
                                    Loop
                                End If
                            End If
                        End If
                    Next
                End If

                '' qc - VS
                If AnalisiPrevistaCpt(Parametro.vs) Then

                    ' Last block for each CPT test. When it finishes, the loop moves on to the
                    ' next CPT test, and after the final test the method returns.
                    par = New RelEParagrafo(rel)
                    par.Inserisci("Correlazioni q", New RelStileTes(False, True))
                    par.Inserisci("c", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
                    par.Inserisci(" - v", New RelStileTes(False, True))
                    par.Inserisci("s", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))

                    Dim RelVs As CadDisegno = Nothing
                    Dim IndVs As ModCarTerIndicazioniDisegno = Nothing
                    Dim nomeImmVs As String = Nothing
                    Dim imgVs As System.Drawing.Image = Nothing
                    Dim relImgVs As RelEImmagine = Nothing

                    If ind.InserisciImmagini Then
                        RelVs = New CadDisegno
                        ' Sempre e comunque disegno con impostazioni di default - Evita cambi di layer strani.
                        RelVs.SvuotaTutto(False)

                        IndVs = New ModCarTerIndicazioniDisegno
                        IndVs.DisattivaTutto()
                        IndVs.UMConvenzioni = ind.UMConvenzioni
                        IndVs.UMSistema = ind.UMSistema
                        ' Tutti e soli gli elementi significativi per l'indagine
                        IndVs.IndiceCpt = nprv
                        IndVs.Quote = True
                        IndVs.Stratigrafia = True
                        IndVs.PotenzaStrati = True
                        IndVs.QuoteStrati = True
                        IndVs.LitotipoStrati = True
                        If (m_d.Stratigrafia.FalNumeroAttive > 0) Then
                            IndVs.Falda = True
                        End If
                        IndVs.CptQc = True
                        ' qt is drawn only for a piezocone tip, consistent with the other CPT
                        ' charts.
                        If (m_d.ProvaCpt(nprv).DatiStrumento.TipoPunta = CptTipoPunta.Piezocono) Then
                            IndVs.CptQt = True
                        End If
                        ' CptIntVsQuote places the v_s interpretation along depth on the chart.
                        IndVs.CptIntVsQuote = True
                        EseguiDisegno(RelVs, IndVs)
                        nomeImmVs = System.IO.Path.GetTempFileName
                        imgVs = Cad.ImmagineBitmap(RelVs, ind.PixelImmagini)
                        Try
                            imgVs.Save(nomeImmVs, System.Drawing.Imaging.ImageFormat.Jpeg)
                        Finally
                            If (Not imgVs Is Nothing) Then
                                imgVs.Dispose()
                                imgVs = Nothing
                            End If
                        End Try
                        relImgVs = New RelEImmagine(nomeImmVs, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.BaseEsatta, CSng(ind.MaxLarghezzaImmagini), CSng(ind.MaxLarghezzaImmagini), rel)
                    End If

                    For ns As Integer = 0 To CInt(m_d.Stratigrafia.StrNumero - 1)
                        par = New RelEParagrafo(rel)
                        par.Inserisci(String.Format("Strato {0}", ns + 1), New RelStileTes(True, False))
                        If (Not String.IsNullOrEmpty(m_d.Stratigrafia.Strato(ns).Terra.Nome)) Then
                            par.Inserisci(String.Format(" ({0})", m_d.Stratigrafia.Strato(ns).Terra.Nome), New RelStileTes(True, False))
                        End If

                        ' Relazione tabellare
                        Dim met As CptCorrelazioneVs() = m_d.MetodiInterpretazione(ns).IntCptVs.ElencoMetodiAttivi
                        ' The per-layer v_s table uses IntCptVs with the CPT options and the
                        ' current test.
                        If (met.Length > 0) Then
                            ' Relazione tabellare
                            m_d.MetodiInterpretazione(ns).IntCptVs.TabellaVs(ss, ns, m_d.ProvaCpt(nprv), m_d.IntOpzCalcolo.OpzioniCpt, oprisR)
                            ' Immagini
                            If (ind.InserisciImmagini) Then
                                tab = New RelETabella(rel)
                                tabRig = New RelTabRiga(tab)
                                Dim nc As Integer = 0
                                For j As Integer = 0 To CInt(met.Length - 1)
                                    If (nc = 4) Then
                                        tabRig = New RelTabRiga(tab)
                                        nc = 0
                                    End If
                                    tabCel = New RelTabCella(tabRig)
                                    ' Immagine prova per strato
                                    Dim RelS As CadDisegno = Nothing
                                    Dim IndS As Model.IndicazioniDisegno = Nothing
                                    Dim nomeImmS As String = Nothing
                                    Dim imgS As System.Drawing.Image = Nothing
                                    RelS = New CadDisegno
                                    RelS.SvuotaTutto(False)
                                    IndS = New Model.IndicazioniDisegno(ind, IndicazioniDisegno.ElementiDisegno.Modello)
                                    ' Each cell draws one CptCorrelazioneVs method, for layer ns
                                    ' of CPT test nprv.
                                    DisegnaCptSta(RelS, ns, nprv, met(j), IndS)
                                    nomeImmS = System.IO.Path.GetTempFileName
                                    imgS = Cad.ImmagineBitmap(RelS, ind.PixelImmagini)
                                    Try
                                        imgS.Save(nomeImmS, System.Drawing.Imaging.ImageFormat.Jpeg)
                                    Finally
                                        If (Not imgS Is Nothing) Then
                                            imgS.Dispose()
                                            imgS = Nothing
                                        End If
                                    End Try
                                    ' Quarter-width image per cell, matching the other grids.
                                    tabCel.Immagine(nomeImmS, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.BaseEsatta, CSng(ind.MaxLarghezzaImmagini / 4), CSng(ind.MaxLarghezzaImmagini / 4))
                                    nc += 1
                                Next
                                ' Pads a final partial row to 4 cells when the grid spans more
                                ' than one row, for example 2 empty cells after 6 methods.
                                If (tab.NumeroRighe > 1) Then
                                    Do Until tabRig.NumeroCelle >= 4
                                        tabCel = New RelTabCella(tabRig)
                                    Loop
                                End If
                            End If
                        End If
                    Next
                End If

            Next
        End If

    End Sub

#End Region

End Class
