' Writes the results chapter of the settlement report into a RelRelazione: a table of the axial
' load cases, then either a table of settlements for each load case and active method (only with
' more than one load case) or just a heading, then one detail section per active method. Input
' data are read from m_d and computed results from m_r; neither is computed here, so both must be
' filled before these methods run. RelazioneRisultati is the entry point and calls the per-method
' writers in a fixed order after the summary. Report elements get their parent in the constructor
' and there is no separate add call, so the order of creation is the order of output.
Option Strict On
Option Explicit On
Option Infer Off

Imports MideVan.Geotecnica
Imports MideVan.Norme
Imports MideVan.UMis
Imports MideVan.Risorse

Partial Public NotInheritable Class ModCedoGran
    Inherits ModModello

#Region "Dati e risultati"

#End Region

    ''' <summary>
    ''' Builds the chapter title, the load table and the settlement summary, then hands each active
    ''' method to its own detail writer; ind supplies the unit conventions used for every symbol and
    ''' number written.
    ''' </summary>
    Private Sub RelazioneRisultati(ByVal rel As RelRelazione, ByVal ind As Model.IndicazioniRelazione)
        ' Opzioni per la scrittura
        Dim oT As OpzTesto = OpzTesto.Predefinito
        ' Number rounding is set the same way in RelazioneRisultatiBur, so values in the summary
        ' and in the detail tables are rounded alike.
        oT.OpzioniNumero.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.UnitaBase
        oT.OpzioniNumero.OrdineBase = -2
        ' Titolo
        Dim tit As RelETitolo
        ' Paragrafo
        Dim par As RelEParagrafo
        ' Tabelle
        Dim tab As RelETabella
        ' A single row variable and a single cell variable are reused for the whole table; each
        ' New call starts the next row or cell after the previous one.
        Dim rsa As RelTabRiga
        Dim rsc As RelTabCella
        ' Titolo del capitolo
        tit = New RelETitolo("Risultati.", 2, rel)
        ' Solleitazioni
        tit = New RelETitolo("Sollecitazioni.", 3, rel)
        ' The paragraph text is built from two Inserisci calls that are appended in sequence to
        ' the same paragraph.
        par = New RelEParagrafo(rel)
        par.Inserisci("Il calcolo è stato eseguito considerando le seguenti condizioni di carico, costituite da una sollecitazione ")
        par.Inserisci("di sforzo normale, applicata alla fondazione in corrispondenza del centro della base.")
        ' Inserisce la tabella delle condizioni di carico
        tab = New RelETabella(rel)
        ' Intestazione
        rsa = New RelTabRiga(tab)
        ' Header cells call StileCrea before setting Stile.SfoColore; the data cells below skip
        ' both.
        rsc = New RelTabCella(rsa)
        rsc.StileCrea()
        rsc.Stile.SfoColore = Drawing.Color.LightGray
        rsc.Inserisci("Numero")
        rsc = New RelTabCella(rsa)
        rsc.StileCrea()
        rsc.Stile.SfoColore = Drawing.Color.LightGray
        rsc.Inserisci("Nome")
        rsc = New RelTabCella(rsa)
        rsc.StileCrea()
        rsc.Stile.SfoColore = Drawing.Color.LightGray
        rsc.Inserisci("N ")
        ' The unit symbol is appended after "N " and comes from the force convention in ind, so
        ' the header matches the units used for the values below.
        rsc.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, oT.OpzioniSimbolo)

        Dim i As Integer
        Dim j As Integer
        ' One row per load case, numbered from 1; with SolNumero equal to zero the table has only
        ' its header.
        For i = 0 To m_d.SolNumero - 1
            rsa = New RelTabRiga(tab)
            rsc = New RelTabCella(rsa)
            rsc.Inserisci((i + 1).ToString)
            rsc = New RelTabCella(rsa)
            rsc.Inserisci(m_d.SolNome(i))
            rsc = New RelTabCella(rsa)
            ' The value is converted and formatted with the force convention and the rounding set
            ' above.
            rsc.Inserisci(m_d.SolN(i), UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, oT.OpzioniNumero)
        Next
        ' Cedimenti
        If m_d.SolNumero > 1 Then

            ' Reached only with two or more load cases; with a single case the summary is skipped
            ' and the numbers appear only in each method's section.
            tit = New RelETitolo("Cedimenti.", 3, rel)
            par = New RelEParagrafo(rel)
            par.Inserisci("Segue l'elenco dei cedimenti corrispondenti a ciascuna condizione di carico.")

            ' The note on the deferred time is written only when the method is active and its
            ' deferred factor is switched on.
            If m_d.UsaMetodo(ModMetodo.BurlandBurbidge) AndAlso m_d.MetBurApplicaFt Then
                ' With one active method the note omits the method name, because there is nothing
                ' to tell apart.
                If m_d.NumeroMetodiAttivi > 1 Then
                    par.Inserisci(" Per il metodo di Burland e Burbidge, i cedimenti differiti sono calcolati per un tempo di ")
                Else
                    par.Inserisci(" I cedimenti differiti sono calcolati per un tempo di ")
                End If
                ' "N1" prints the number of years with one decimal, so 10 becomes "10.0" with the
                ' current culture's separators.
                par.Inserisci(String.Format("{0:N1}", m_d.MetBurApplicaFtAnni))
                par.Inserisci(" anni.")
            End If

            If m_d.UsaMetodo(ModMetodo.Schmertmann) AndAlso m_d.MetSchApplicaC2 Then
                If m_d.NumeroMetodiAttivi > 1 Then
                    par.Inserisci(" Per il metodo di Schmertmann, i cedimenti differiti sono calcolati per un tempo di ")
                Else
                    par.Inserisci(" I cedimenti differiti sono calcolati per un tempo di ")
                End If
                par.Inserisci(String.Format("{0:N1}", m_d.MetSchApplicaC2Anni))
                par.Inserisci(" anni.")
            End If

            ' This note is written only when other methods are also active; on its own, Berardi
            ' and Lancellotta needs no remark.
            If m_d.UsaMetodo(ModMetodo.BerardiLancellotta) Then
                If m_d.NumeroMetodiAttivi > 1 Then
                    par.Inserisci(" Il metodo di Berardi e Lancellotta calcola solo i cedimenti immediati.")
                End If
            End If

            ' The table has one header row and then one row per load case and active method.
            tab = New RelETabella(rel)

            ' Intestazione
            rsa = New RelTabRiga(tab)
            rsc = New RelTabCella(rsa)
            rsc.StileCrea()
            rsc.Stile.SfoColore = Drawing.Color.LightGray
            rsc.Inserisci("Cond. di carico")
            ' Separate immediate and deferred columns appear if at least one method computes a
            ' deferred settlement. For example, Schmertmann with C2 and Burland and Burbidge
            ' without Ft still give both columns, and the Burland rows show " - " in the deferred
            ' one.
            If (m_d.UsaMetodo(ModMetodo.BurlandBurbidge) AndAlso m_d.MetBurApplicaFt) OrElse
                (m_d.UsaMetodo(ModMetodo.Schmertmann) AndAlso m_d.MetSchApplicaC2) Then
                rsc = New RelTabCella(rsa)
                rsc.StileCrea()
                rsc.Stile.SfoColore = Drawing.Color.LightGray
                rsc.Inserisci("Ced. immediato ")
                rsc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, oT.OpzioniSimbolo)
                ' The check column depends on the overall flag, not on a single load case or
                ' method. Rows take the cell on the same flag and read the per-case, per-method
                ' flag for what it holds.
                If m_r.VerCedImmEseguita Then
                    rsc = New RelTabCella(rsa)
                    rsc.StileCrea()
                    rsc.Stile.SfoColore = Drawing.Color.LightGray
                    rsc.Inserisci("Ver.")
                End If
                rsc = New RelTabCella(rsa)
                rsc.StileCrea()
                rsc.Stile.SfoColore = Drawing.Color.LightGray
                rsc.Inserisci("Ced. differito ")
                rsc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, oT.OpzioniSimbolo)
                If m_r.VerCedLunTerEseguita Then
                    rsc = New RelTabCella(rsa)
                    rsc.StileCrea()
                    rsc.Stile.SfoColore = Drawing.Color.LightGray
                    rsc.Inserisci("Ver.")
                End If
            Else
                ' No method computes a deferred settlement, so a single settlement column is
                ' enough.
                rsc = New RelTabCella(rsa)
                rsc.StileCrea()
                rsc.Stile.SfoColore = Drawing.Color.LightGray
                rsc.Inserisci("Cedimento")
                rsc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, oT.OpzioniSimbolo)
                If m_r.VerCedImmEseguita Then
                    rsc = New RelTabCella(rsa)
                    rsc.StileCrea()
                    rsc.Stile.SfoColore = Drawing.Color.LightGray
                    rsc.Inserisci("Ver.")
                End If
            End If

            ' Rows are grouped by load case and, inside each case, ordered Burland and Burbidge,
            ' Schmertmann, Berardi and Lancellotta. Two cases with all three methods give six
            ' rows.
            For j = 0 To m_d.SolNumero - 1
                If m_d.UsaMetodo(ModMetodo.BurlandBurbidge) Then
                    rsa = New RelTabRiga(tab)
                    rsc = New RelTabCella(rsa)
                    ' With a name the label reads like "2) name (Bur.&Bur.)", and without one like
                    ' "2 (Bur.&Bur.)".
                    If String.IsNullOrEmpty(m_d.Sollecitazioni(j)) Then
                        rsc.Inserisci((j + 1).ToString & " (Bur.&Bur.)")
                    Else
                        rsc.Inserisci((j + 1).ToString & ") " & m_d.Sollecitazioni(j) & " (Bur.&Bur.)")
                    End If
                    rsc = New RelTabCella(rsa)
                    ' A non-empty ErroreBur replaces every Burland value with "Errore nei dati."
                    ' in all load cases, because the error is kept per method, not per case.
                    If String.IsNullOrEmpty(m_r.ErroreBur) Then
                        rsc.Inserisci(m_r.CedimentoImm(ModMetodo.BurlandBurbidge, j), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, oT.OpzioniNumero)
                    Else
                        rsc.Inserisci("Errore nei dati.")
                    End If
                    ' A check cell is added whenever the header has the check column; " - "
                    ' fills it when no check was run for this case and method.
                    If m_r.VerCedImmEseguita(j, ModMetodo.BurlandBurbidge) Then
                        rsc = New RelTabCella(rsa)
                        If Not String.IsNullOrEmpty(m_r.ErroreBur) Then
                            rsc.Inserisci(" - ")
                        Else
                            If m_r.VerCedImmSuperata(j, ModMetodo.BurlandBurbidge) Then
                                rsc.Inserisci("SI")
                            Else
                                rsc.Inserisci("NO")
                            End If
                        End If
                    ElseIf m_r.VerCedImmEseguita Then
                        rsc = New RelTabCella(rsa)
                        rsc.Inserisci(" - ")
                    End If
                    ' The same test as the header decides whether the row gets its deferred cells,
                    ' so every row has as many cells as the header.
                    If (m_d.UsaMetodo(ModMetodo.BurlandBurbidge) AndAlso m_d.MetBurApplicaFt) OrElse
                        (m_d.UsaMetodo(ModMetodo.Schmertmann) AndAlso m_d.MetSchApplicaC2) Then
                        rsc = New RelTabCella(rsa)
                        If String.IsNullOrEmpty(m_r.ErroreBur) Then
                            ' " - " is written when the deferred column exists only because of
                            ' Schmertmann.
                            If m_d.MetBurApplicaFt Then
                                rsc.Inserisci(m_r.CedimentoLunTer(ModMetodo.BurlandBurbidge, j), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, oT.OpzioniNumero)
                            Else
                                rsc.Inserisci(" - ")
                            End If
                        Else
                            rsc.Inserisci("Errore nei dati.")
                        End If
                        ' This follows the same pattern as the immediate check, using the per-case
                        ' deferred flag first and the overall flag as a fallback.
                        If m_r.VerCedLunTerEseguita(j, ModMetodo.BurlandBurbidge) Then
                            rsc = New RelTabCella(rsa)
                            If Not String.IsNullOrEmpty(m_r.ErroreBur) Then
                                rsc.Inserisci(" - ")
                            Else
                                If m_r.VerCedLunTerSuperata(j, ModMetodo.BurlandBurbidge) Then
                                    rsc.Inserisci("SI")
                                Else
                                    rsc.Inserisci("NO")
                                End If
                            End If
                        ElseIf m_r.VerCedLunTerEseguita Then
                            rsc = New RelTabCella(rsa)
                            rsc.Inserisci(" - ")
                        End If
                    End If
                End If
                ' Schmertmann rows follow the Burland pattern, reading ErroreSch and
                ' MetSchApplicaC2.
                If m_d.UsaMetodo(ModMetodo.Schmertmann) Then
                    rsa = New RelTabRiga(tab)
                    rsc = New RelTabCella(rsa)
                    If String.IsNullOrEmpty(m_d.Sollecitazioni(j)) Then
                        rsc.Inserisci((j + 1).ToString & " (Schmer.)")
                    Else
                        rsc.Inserisci((j + 1).ToString & ") " & m_d.Sollecitazioni(j) & " (Schmer.)")
                    End If
                    rsc = New RelTabCella(rsa)
                    ' A non-empty ErroreSch shows "Errore nei dati." in the immediate column of
                    ' every Schmertmann row.
                    If String.IsNullOrEmpty(m_r.ErroreSch) Then
                        rsc.Inserisci(m_r.CedimentoImm(ModMetodo.Schmertmann, j), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, oT.OpzioniNumero)
                    Else
                        rsc.Inserisci("Errore nei dati.")
                    End If
                    If m_r.VerCedImmEseguita(j, ModMetodo.Schmertmann) Then
                        rsc = New RelTabCella(rsa)
                        If Not String.IsNullOrEmpty(m_r.ErroreSch) Then
                            rsc.Inserisci(" - ")
                        Else
                            If m_r.VerCedImmSuperata(j, ModMetodo.Schmertmann) Then
                                rsc.Inserisci("SI")
                            Else
                                rsc.Inserisci("NO")
                            End If
                        End If
                    ElseIf m_r.VerCedImmEseguita Then
                        rsc = New RelTabCella(rsa)
                        rsc.Inserisci(" - ")
                    End If
                    If (m_d.UsaMetodo(ModMetodo.BurlandBurbidge) AndAlso m_d.MetBurApplicaFt) OrElse
                        (m_d.UsaMetodo(ModMetodo.Schmertmann) AndAlso m_d.MetSchApplicaC2) Then
                        rsc = New RelTabCella(rsa)
                        If String.IsNullOrEmpty(m_r.ErroreSch) Then
                            ' " - " is written when the deferred column exists only because of
                            ' Burland and Burbidge.
                            If m_d.MetSchApplicaC2 Then
                                rsc.Inserisci(m_r.CedimentoLunTer(ModMetodo.Schmertmann, j), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, oT.OpzioniNumero)
                            Else
                                rsc.Inserisci(" - ")
                            End If
                        Else
                            rsc.Inserisci("Errore nei dati.")
                        End If
                        If m_r.VerCedLunTerEseguita(j, ModMetodo.Schmertmann) Then
                            rsc = New RelTabCella(rsa)
                            If Not String.IsNullOrEmpty(m_r.ErroreSch) Then
                                rsc.Inserisci(" - ")
                            Else
                                If m_r.VerCedLunTerSuperata(j, ModMetodo.Schmertmann) Then
                                    rsc.Inserisci("SI")
                                Else
                                    rsc.Inserisci("NO")
                                End If
                            End If
                        ElseIf m_r.VerCedLunTerEseguita Then
                            rsc = New RelTabCella(rsa)
                            rsc.Inserisci(" - ")
                        End If
                    End If
                End If
                ' Berardi and Lancellotta rows have only an immediate value; any deferred cells
                ' are filled with placeholders.
                If m_d.UsaMetodo(ModMetodo.BerardiLancellotta) Then
                    rsa = New RelTabRiga(tab)
                    rsc = New RelTabCella(rsa)
                    If String.IsNullOrEmpty(m_d.Sollecitazioni(j)) Then
                        rsc.Inserisci((j + 1).ToString & " (Ber.&Lan.)")
                    Else
                        rsc.Inserisci((j + 1).ToString & ") " & m_d.Sollecitazioni(j) & " (Ber.&Lan.)")
                    End If
                    rsc = New RelTabCella(rsa)
                    If String.IsNullOrEmpty(m_r.ErroreBer) Then
                        rsc.Inserisci(m_r.CedimentoImm(ModMetodo.BerardiLancellotta, j), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, oT.OpzioniNumero)
                    Else
                        rsc.Inserisci("Errore nei dati.")
                    End If
                    If m_r.VerCedImmEseguita(j, ModMetodo.BerardiLancellotta) Then
                        rsc = New RelTabCella(rsa)
                        If Not String.IsNullOrEmpty(m_r.ErroreBer) Then
                            rsc.Inserisci(" - ")
                        Else
                            If m_r.VerCedImmSuperata(j, ModMetodo.BerardiLancellotta) Then
                                rsc.Inserisci("SI")
                            Else
                                rsc.Inserisci("NO")
                            End If
                        End If
                    ElseIf m_r.VerCedImmEseguita Then
                        rsc = New RelTabCella(rsa)
                        rsc.Inserisci(" - ")
                    End If
                    If (m_d.UsaMetodo(ModMetodo.BurlandBurbidge) AndAlso m_d.MetBurApplicaFt) OrElse
                        (m_d.UsaMetodo(ModMetodo.Schmertmann) AndAlso m_d.MetSchApplicaC2) Then
                        rsc = New RelTabCella(rsa)
                        ' No deferred value exists for this method, so the cell holds " - " unless
                        ' the method failed.
                        If String.IsNullOrEmpty(m_r.ErroreBer) Then
                            rsc.Inserisci(" - ")
                        Else
                            rsc.Inserisci("Errore nei dati.")
                        End If
                        ' Uses the overall flag alone, the same one the header uses: this method
                        ' runs no deferred check of its own.
                        If m_r.VerCedLunTerEseguita Then
                            rsc = New RelTabCella(rsa)
                            rsc.Inserisci(" - ")
                        End If
                    End If
                End If
            Next
        Else
            ' A single load case gets only this heading; the settlement itself is written by the
            ' method sections that follow.
            tit = New RelETitolo("Cedimento.", 3, rel)
        End If

        ' The method sections are written in the same order as the summary rows.
        If m_d.UsaMetodo(ModMetodo.BurlandBurbidge) Then RelazioneRisultatiBur(rel, ind)
        If m_d.UsaMetodo(ModMetodo.Schmertmann) Then RelazioneRisultatiSch(rel, ind)
        If m_d.UsaMetodo(ModMetodo.BerardiLancellotta) Then RelazioneRisultatiBer(rel, ind)

    End Sub

    ''' <summary>
    ''' Writes the Burland and Burbidge section for one load case. It picks the case with the
    ''' largest immediate settlement, prints the formula that matches the mean OCR and the applied
    ''' pressure, and lists the quantities and factors behind it, followed by the immediate and,
    ''' when enabled, the deferred settlement.
    ''' </summary>
    Private Sub RelazioneRisultatiBur(ByVal rel As RelRelazione, ByVal ind As Model.IndicazioniRelazione)
        ' Opzioni per la scrittura
        Dim oT As OpzTesto = OpzTesto.Predefinito
        oT.OpzioniNumero.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.UnitaBase
        oT.OpzioniNumero.OrdineBase = -2
        ' Risultati della verifica
        Dim ris As RisCedimenti
        ' Titolo
        Dim tit As RelETitolo
        ' Condizione di carico a cui corrisponde il cedimento massimo
        Dim iSolMassimo As Integer
        ' Cedimento massimo
        Dim CedMassimo As Double
        ' OCR medio
        Dim OCRmedio As Double

        ' Paragrafo
        Dim par As RelEParagrafo
        ' Caso di stratigrafia piana
        Dim spp As GeoSondStrPiana2d
        ' Tabelle
        Dim tab As RelETabella   ' Tabella
        ' As in the summary, rsa and cll are reused for every row and cell of the table.
        Dim rsa As RelTabRiga   ' Riga
        Dim cll As RelTabCella   ' Cella

        ' Titolo
        If m_d.NumeroMetodiAttivi > 1 Then tit = New RelETitolo("Metodo di Burland e Burbidge.", 4, rel)
        ' Esa se non è possibile calcolare il cedimento
        If Not String.IsNullOrEmpty(m_r.ErroreBur) Then

            ' On a calculation error the section holds only the reason; no formula or table is
            ' written.
            par = New RelEParagrafo(rel)
            par.Inserisci("Non è stato possibile calcolare il cedimento per il seguente motivo: " & m_r.ErroreBur)
            Exit Sub

        End If
        ' Condizione di carico a cui corrisponde il cedimento massimo
        CedMassimo = 0
        ' With several cases, the index and value read afterwards come from CedimentoImmMax, so
        ' the code relies on that call setting iSolMassimo and CedMassimo.
        If m_d.SolNumero > 1 Then
            ' Calcola il cedimento massimo tra tutti quelli determinati dalle varie combinazioni
            m_r.CedimentoImmMax(ModMetodo.BurlandBurbidge, iSolMassimo, CedMassimo)
            ' The introduction appears only for a positive maximum; otherwise the closing
            ' paragraph states that there is no settlement.
            If CedMassimo > 0 Then
                par = New RelEParagrafo(rel)
                par.Inserisci("La tabella successiva riassume i risultati del calcolo col metodo di Burland e Burbidge per la condizione di carico " & _
                                (iSolMassimo + 1).ToString & ", a cui corrisponde il cedimento immediato maggiore.")
            End If

        Else

            ' With one case the only index is 0, and its immediate settlement serves as the
            ' maximum.
            iSolMassimo = 0
            CedMassimo = m_r.CedimentoImm(ModMetodo.BurlandBurbidge, 0)
            If CedMassimo > 0 Then
                par = New RelEParagrafo(rel)
                par.Inserisci("Di seguito sono riassunti i dati utilizzati per il calcolo col metodo di Burland e Burbidge " & _
                                "ed il cedimento risultante:")
            End If

        End If
        ' Caso di terreno omogeneoe piano ?
        spp = m_d.Stratigrafia.SondaggioVerticale
        ' OCR medio
        OCRmedio = CalcolaOCRMedio(spp, m_d.Fondazione.Zmin, m_d.Fondazione.Zmin - m_r(iSolMassimo).RBurZi)
        ' La formula del cedimento dipende dall'OCR medio
        par = New RelEParagrafo(rel)
        ' OCRmedio is averaged over the depth from the base elevation Zmin down to Zmin minus
        ' RBurZi of the chosen case. It selects which stress, σ'vp or σ'v0, splits the load into a
        ' recompression part (divided by 3) and a full compression part.
        par.Inserisci("w = ")
        ' Overconsolidated branch. For example, with OCR 1.5, q' 150 and σ'vp 100 the text reads
        ' σ'vp·B^0.7·Ic/3 + (q'−σ'vp)·B^0.7·Ic, so the 50 above preconsolidation counts fully.
        If OCRmedio > 1.0# Then
            If m_r(iSolMassimo).RBurQ1 >= m_r(iSolMassimo).RBurS1vp Then
                ' "s" in the Greek character type prints the sigma of σ'vp; the same call builds
                ' every σ in this method.
                par.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                par.Inserisci("'")
                par.Inserisci("vp", RelStileTes.RelPosTesto.Pedice)
                par.Inserisci("B")
                par.Inserisci("0.7", RelStileTes.RelPosTesto.Apice)
                par.Inserisci("I")
                par.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                par.Inserisci("/3+")
                par.Inserisci("(q'-")
                par.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                par.Inserisci("'")
                par.Inserisci("vp", RelStileTes.RelPosTesto.Pedice)
                par.Inserisci(")B")
                par.Inserisci("0.7", RelStileTes.RelPosTesto.Apice)
                par.Inserisci("I")
                par.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
            Else
                ' The load stays below preconsolidation, so all of it is taken at one third of Ic.
                par.Inserisci("q'B")
                par.Inserisci("0.7", RelStileTes.RelPosTesto.Apice)
                par.Inserisci("I")
                par.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                par.Inserisci("/3")
            End If
        Else
            ' OCR at or below 1: the same split, but around the geostatic stress σ'v0.
            If m_r(iSolMassimo).RBurQ1 >= m_r(iSolMassimo).RBurS1v0 Then
                par.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                par.Inserisci("'")
                par.Inserisci("v0", RelStileTes.RelPosTesto.Pedice)
                par.Inserisci("B")
                par.Inserisci("0.7", RelStileTes.RelPosTesto.Apice)
                par.Inserisci("I")
                par.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                par.Inserisci("/3+")
                par.Inserisci("(q'-")
                par.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                par.Inserisci("'")
                par.Inserisci("v0", RelStileTes.RelPosTesto.Pedice)
                par.Inserisci(")B")
                par.Inserisci("0.7", RelStileTes.RelPosTesto.Apice)
                par.Inserisci("I")
                par.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
            Else
                ' Below σ'v0 in a normally consolidated soil the whole q' is taken with full Ic,
                ' so this form has no "/3".
                par.Inserisci("q'B")
                par.Inserisci("0.7", RelStileTes.RelPosTesto.Apice)
                par.Inserisci("I")
                par.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
            End If
        End If
        ' This paragraph lists only the factors that are switched on. With fs and ft it reads "Il
        ' cedimento w viene moltiplicato per fs ft.".
        If m_d.MetBurApplicaFs OrElse m_d.MetBurApplicaFh OrElse m_d.MetBurApplicaFt Then
            par = New RelEParagrafo(rel)
            par.Inserisci("Il cedimento w viene moltiplicato per")
            If m_d.MetBurApplicaFs Then
                par.Inserisci(" f")
                par.Inserisci("s", RelStileTes.RelPosTesto.Pedice)
            End If
            If m_d.MetBurApplicaFh Then
                par.Inserisci(" f")
                par.Inserisci("h", RelStileTes.RelPosTesto.Pedice)
            End If
            If m_d.MetBurApplicaFt Then
                par.Inserisci(" f")
                par.Inserisci("t", RelStileTes.RelPosTesto.Pedice)
            End If
            par.Inserisci(".")
        End If

        ' Tabella con i risultati
        If CedMassimo > 0 Then

            ' The table reads its values from this result of the chosen case; the formula above
            ' read the same case through m_r(iSolMassimo).
            ris = m_r.Cedimenti(iSolMassimo)

            tab = New RelETabella(rel)

            ' Intestazione
            rsa = New RelTabRiga(tab)
            cll = New RelTabCella(rsa)
            cll.StileCrea()
            cll.Stile.SfoColore = Drawing.Color.LightGray
            cll.Inserisci("Simbolo")
            cll = New RelTabCella(rsa)
            cll.StileCrea()
            cll.Stile.SfoColore = Drawing.Color.LightGray
            cll.Inserisci("Valore")
            cll = New RelTabCella(rsa)
            cll.StileCrea()
            cll.Stile.SfoColore = Drawing.Color.LightGray
            cll.Inserisci("Descrizione")

            ' z fon
            rsa = New RelTabRiga(tab)

            cll = New RelTabCella(rsa)
            cll.StileCrea()
            cll.Stile.SfoColore = Drawing.Color.LightGray
            cll.Inserisci("z")
            cll.Inserisci("fon", RelStileTes.RelPosTesto.Pedice)

            cll = New RelTabCella(rsa)
            ' The whole oT is passed here, while the summary tables pass only oT.OpzioniNumero.
            cll.Inserisci(m_d.Fondazione.Zmin, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, oT)

            cll = New RelTabCella(rsa)
            cll.Inserisci("Quota di base della fondazione")

            ' B
            rsa = New RelTabRiga(tab)

            cll = New RelTabCella(rsa)
            cll.StileCrea()
            cll.Stile.SfoColore = Drawing.Color.LightGray
            cll.Inserisci("B")

            cll = New RelTabCella(rsa)
            ' Only rectangular and square footings fill the value cell and add a description; for
            ' square ones the width is that of the equivalent square.
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    cll.Inserisci(m_d.Fondazione.RetBase, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, oT)

                    cll = New RelTabCella(rsa)
                    cll.Inserisci("Larghezza della base della fondazione")
                Case G2d.Forma.Quadrata
                    cll.Inserisci(m_d.Fondazione.BaseEquivalente, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, oT)

                    cll = New RelTabCella(rsa)
                    cll.Inserisci("Larghezza della base della fondazione quadrata equivalente")
            End Select

            ' z i 
            rsa = New RelTabRiga(tab)

            cll = New RelTabCella(rsa)
            cll.StileCrea()
            cll.Stile.SfoColore = Drawing.Color.LightGray
            cll.Inserisci("z")
            cll.Inserisci("i", RelStileTes.RelPosTesto.Pedice)

            cll = New RelTabCella(rsa)
            ' The same RBurZi that set the OCR averaging depth is printed here.
            cll.Inserisci(ris.RBurZi, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, oT)

            cll = New RelTabCella(rsa)
            cll.Inserisci("Profondità di influenza")

            ' q'
            rsa = New RelTabRiga(tab)

            cll = New RelTabCella(rsa)
            cll.StileCrea()
            cll.Stile.SfoColore = Drawing.Color.LightGray
            cll.Inserisci("q'")

            cll = New RelTabCella(rsa)
            cll.Inserisci(ris.RBurQ1, UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, oT)

            cll = New RelTabCella(rsa)
            cll.Inserisci("Carico unitario applicato")

            ' sigma'v0
            rsa = New RelTabRiga(tab)

            cll = New RelTabCella(rsa)
            cll.StileCrea()
            cll.Stile.SfoColore = Drawing.Color.LightGray
            cll.Inserisci("s", RelStileTes.RelCarTipo.Greco)
            cll.Inserisci("'")
            cll.Inserisci("v0", RelStileTes.RelPosTesto.Pedice)

            cll = New RelTabCella(rsa)
            cll.Inserisci(ris.RBurS1v0, UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, oT)

            cll = New RelTabCella(rsa)
            cll.Inserisci("Tensione verticale geostatica alla quota della base")

            ' sigma'vp
            If OCRmedio > 1.0# Then
                ' The σ'vp row appears only when OCR is above 1, the only case where the formula
                ' uses it.
                rsa = New RelTabRiga(tab)

                cll = New RelTabCella(rsa)
                cll.StileCrea()
                cll.Stile.SfoColore = Drawing.Color.LightGray
                cll.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                cll.Inserisci("'")
                cll.Inserisci("vp", RelStileTes.RelPosTesto.Pedice)

                cll = New RelTabCella(rsa)
                cll.Inserisci(ris.RBurS1vp, UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, oT)

                cll = New RelTabCella(rsa)
                cll.Inserisci("Tensione verticale di preconsolidazione alla quota della base")
            End If

            ' N (Nspt medio)
            rsa = New RelTabRiga(tab)

            cll = New RelTabCella(rsa)
            cll.StileCrea()
            cll.Stile.SfoColore = Drawing.Color.LightGray
            cll.Inserisci("N")

            cll = New RelTabCella(rsa)
            ' The mean Nspt is printed with the default format, with no fixed number of decimals.
            cll.Inserisci(String.Format("{0}", ris.RBurNSptMed))

            cll = New RelTabCella(rsa)
            cll.Inserisci("Valore medio di Nspt nella profondità di influenza")

            ' Ic
            rsa = New RelTabRiga(tab)

            cll = New RelTabCella(rsa)
            cll.StileCrea()
            cll.Stile.SfoColore = Drawing.Color.LightGray
            cll.Inserisci("I")
            cll.Inserisci("c", RelStileTes.RelPosTesto.Pedice)

            cll = New RelTabCella(rsa)
            ' Ic is printed with three decimals because of its small size; the factors below use
            ' two.
            cll.Inserisci(String.Format("{0:N3}", ris.RBurIc))

            cll = New RelTabCella(rsa)
            cll.Inserisci("Indice di compressibilità")

            ' fs (coeficiente sulla forma della fondazione)
            If m_d.MetBurApplicaFs Then
                ' Each factor row appears only when the same flag that named it in the multiplier
                ' paragraph is set, so the table and the text list the same factors.
                rsa = New RelTabRiga(tab)

                cll = New RelTabCella(rsa)
                cll.StileCrea()
                cll.Stile.SfoColore = Drawing.Color.LightGray
                cll.Inserisci("f")
                cll.Inserisci("s", RelStileTes.RelPosTesto.Pedice)

                cll = New RelTabCella(rsa)
                cll.Inserisci(String.Format("{0:N2}", ris.RBurFs))

                cll = New RelTabCella(rsa)
                cll.Inserisci("Coefficiente per la forma della fondazione")
            End If

            ' fh (coeficiente per l'altezza dello strato comprimibile)
            If m_d.MetBurApplicaFh Then
                rsa = New RelTabRiga(tab)

                cll = New RelTabCella(rsa)
                cll.StileCrea()
                cll.Stile.SfoColore = Drawing.Color.LightGray
                cll.Inserisci("f")
                cll.Inserisci("h", RelStileTes.RelPosTesto.Pedice)

                cll = New RelTabCella(rsa)
                cll.Inserisci(String.Format("{0:N2}", ris.RBurFh))

                cll = New RelTabCella(rsa)
                cll.Inserisci("Coefficiente per l'altezza dello strato comprimibile (")
                ' The height of the compressible layer is written inside the description,
                ' converted with the length convention.
                cll.Inserisci(m_d.MetBurApplicaFhHcomp, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, oT)
                cll.Inserisci(")")
            End If

            ' ft (coeficiente per il cedimento differito)
            If m_d.MetBurApplicaFt Then
                rsa = New RelTabRiga(tab)

                cll = New RelTabCella(rsa)
                cll.StileCrea()
                cll.Stile.SfoColore = Drawing.Color.LightGray
                cll.Inserisci("f")
                cll.Inserisci("t", RelStileTes.RelPosTesto.Pedice)

                cll = New RelTabCella(rsa)
                cll.Inserisci(String.Format("{0:N2}", ris.RBurFt))

                cll = New RelTabCella(rsa)
                cll.Inserisci("Coefficiente per il cedimento differito (")
                cll.Inserisci(String.Format("{0:N1}", m_d.MetBurApplicaFtAnni))
                cll.Inserisci(" anni)")
            End If

            ' Cedimento 
            par = New RelEParagrafo(rel)
            ' The check note is added only when a check was run for this case; without it the
            ' sentence ends after the value.
            par.Inserisci("Il cedimento immediato è pari a ")
            par.Inserisci(ris.RBurS, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, oT)
            If m_r.VerCedImmEseguita(iSolMassimo, ModMetodo.BurlandBurbidge) Then
                If m_r.VerCedImmSuperata(iSolMassimo, ModMetodo.BurlandBurbidge) Then
                    par.Inserisci(" (Verificato)")
                Else
                    par.Inserisci(" (NON VERIFICATO)")
                End If
            End If
            par.Inserisci(".")

            ' Cedimento differito
            If m_d.MetBurApplicaFt Then

                par = New RelEParagrafo(rel)
                par.Inserisci("Il cedimento differito a ")
                par.Inserisci(String.Format("{0:N1}", m_d.MetBurApplicaFtAnni))
                par.Inserisci(" anni")
                ' The wording tells whether the deferred value was computed for cyclic or static
                ' loads, following the MetBurCarichiCiclici setting.
                If m_d.MetBurCarichiCiclici Then
                    par.Inserisci(", nel caso di carichi ciclici, ")
                Else
                    par.Inserisci(", nel caso di carichi statici, ")
                End If
                par.Inserisci(" vale ")
                ' RBurSt is the deferred settlement; the check note after it uses the deferred
                ' flags, not the immediate ones.
                par.Inserisci(ris.RBurSt, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, oT)
                If m_r.VerCedLunTerEseguita(iSolMassimo, ModMetodo.BurlandBurbidge) Then
                    If m_r.VerCedLunTerSuperata(iSolMassimo, ModMetodo.BurlandBurbidge) Then
                        par.Inserisci(" (Verificato)")
                    Else
                        par.Inserisci(" (NON VERIFICATO)")
                    End If
                End If
                par.Inserisci(".")

            End If

        Else
            ' Reached when the chosen maximum is zero or negative, so no table or settlement value
            ' is written.
            par = New RelEParagrafo(rel)
            par.Inserisci("Il sovraccarico trasmesso dalla fondazione non provoca cedimenti.")
        End If

    End Sub

End Class
