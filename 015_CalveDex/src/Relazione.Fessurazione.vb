' Writes the serviceability (SLE) stress-check sections for the beam concrete into a report:
' compressive stress under the Quasi Permanente combination, and cracking tensile stress under the
' Rara, Frequente and Quasi Permanente combinations. Each section method walks the steps of db and
' skips any step without cases of its combination or whose check db reports as not run. For each
' remaining step it appends an intro paragraph with units, a limit paragraph, a table and,
' optionally, a diagram image to the shared rel. Table rows come from a paired _riga helper,
' called either for a subset of indices that db picks or for every index. The rel_par_* switches
' decide which path runs.
Option Strict Off
Option Explicit On

Imports MideVan
Imports MideVan.UMisConvenzioni

Partial Module Relazione

    ''' <summary>
    ''' Appends to rel, per step, the quasi-permanent compressive stress check of the beam concrete.
    ''' The order of output is intro paragraph, limit paragraph, table, then optional diagram, and
    ''' it must stay so because each element is added to rel as it is created.
    ''' </summary>
    Private Sub rel_verifiche_sle_tensclt_qperm(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, ByVal rel As RelRelazione)

        ' When db.ve2_nropro is zero or negative there is nothing to tabulate, so one paragraph
        ' saying the checks were not run replaces the whole section and no step is visited.
        If db.ve2_nropro <= 0 Then
            Dim rels As New RelEParagrafo(rel)
            rels.Inserisci("Le verifiche non sono state eseguite.")
            Exit Sub
        End If

        ' Default text options are reused for unit symbols, table numbers and the limit value, so
        ' every figure in the section is formatted the same way.
        Dim opzt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        ' Diagram options are built once and shared by every step's image.
        Dim od As OpzDiagrammi = OpzDiagrammi.DisegnoTensClsTrQPerm(False)

        ' Steps are 0-based here but printed 1-based. A step with no quasi-permanent cases, or
        ' whose check is not flagged as run, produces no output at all, so the section can be
        ' empty even when db.ve2_nropro is positive.
        For s As Integer = 0 To db.sp2_numero - 1
            If db.cs3_numero_step_(s, TipoCaso.Quasi_Permanente) > 0 Then
                If Not db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.TensClsTrave, TipoCaso.Quasi_Permanente, s) Then Continue For

                ' The limit is read once per step and printed only in its own paragraph, never in
                ' the rows. The last argument is 0 here, while the three cracking methods pass 1.
                Dim tensmaxpr As Double = db.ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsTrave, s, TipoCaso.Quasi_Permanente, 0)

                Dim rels As New RelEParagrafo(rel)
                ' Example: s = 0 prints step 1, followed by db.sp2_descr(0) and the extended text
                ' for db.sp2_tipo(0).
                rels.Inserisci(String.Format("Per lo ""step"" {0} ({1} - {2}), la verifica a SLE delle tensioni nel cls della trave, per la combinazione Quasi Permanente, è riassunta di seguito.", _
                                                s + 1, db.sp2_descr(s), db.sp3_testo_esteso_tipo_(db.sp2_tipo(s))))
                ' The unit symbols are taken from umcon, the same conventions the row helper uses
                ' to format X and the stresses, so the stated units match the table values.
                rels.Inserisci(" Le coordinate X sono espresse in ")
                rels.Inserisci(Tipologia.Lunghezze, umcon, opzt.OpzioniSimbolo)
                rels.Inserisci(", le tensioni agenti e limite sono espresse in ")
                rels.Inserisci(Tipologia.Tensioni, umcon, opzt.OpzioniSimbolo)
                rels.Inserisci(".")

                rels = New RelEParagrafo(rel)
                rels.Inserisci("La tensione di compressione massima ammessa è ")
                rels.Inserisci(tensmaxpr, Tipologia.Tensioni, umcon, opzt)
                rels.Inserisci(".")

                rels = New RelEParagrafo(rel)

                Dim tab As New RelETabella(rel)

                Dim rtb As RelTabRiga
                Dim ctb As RelTabCella
                ' Header row; its cell order must match the cells written by
                ' rel_verifiche_sle_tensclt_qperm_riga: number, X, lower stress, upper stress,
                ' outcome, then the optional note.
                rtb = New RelTabRiga(tab)
                ctb = New RelTabCella(rtb)
                ctb.Inserisci("Prog.")
                ctb = New RelTabCella(rtb)
                ctb.Inserisci("X")
                ctb = New RelTabCella(rtb)
                ' Builds the sigma symbol from a Greek "s", a superscript sign and a subscript
                ' "cls"; this table uses (-), and the cracking tables use (+).
                ctb.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                ctb.Inserisci("(-)", RelStileTes.RelPosTesto.Apice)
                ctb.Inserisci("cls", RelStileTes.RelPosTesto.Pedice)
                ctb.Inserisci("inf.")
                ctb = New RelTabCella(rtb)
                ctb.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                ctb.Inserisci("(-)", RelStileTes.RelPosTesto.Apice)
                ctb.Inserisci("cls", RelStileTes.RelPosTesto.Pedice)
                ctb.Inserisci("sup.")
                ctb = New RelTabCella(rtb)
                ctb.Inserisci("Ver.")

                ' If rel_par_b1_() is False, only the indices returned by
                ' db.ve3_prorel_tensclt_qperm are listed, and a Note column is added. If it is
                ' True, every index from 0 to db.ve2_nropro - 1 is listed and the header keeps
                ' five cells.
                If Not rel_par_b1_() Then
                    ctb = New RelTabCella(rtb)
                    ctb.Inserisci("Note")

                    ' Both arrays start empty and dvp starts empty, so if the call leaves them
                    ' unchanged no rows and no trailing note are written.
                    Dim ivpr() As Integer = New Integer() {}
                    Dim avp() As String = New String() {}
                    Dim dvp As String = String.Empty
                    db.ve3_prorel_tensclt_qperm(s, ivpr, avp, dvp)

                    ' ivpr and avp are read with the same index, so avp must hold at least as many
                    ' entries as ivpr. ivpr(pr) is the index handed to the row helper, which
                    ' prints it plus one.
                    For pr As Integer = 0 To ivpr.Length - 1
                        rel_verifiche_sle_tensclt_qperm_riga(db, umcon, tab, opzt, s, ivpr(pr), avp(pr))
                    Next

                    ' The trailing row holds a single cell spanning 6 columns, exactly the six
                    ' header cells of this branch (Prog., X, two stresses, Ver., Note), so dvp
                    ' runs across the full table width.
                    If Not String.IsNullOrEmpty(dvp) Then
                        rtb = New RelTabRiga(tab)
                        ctb = New RelTabCella(rtb)
                        ctb.IntervalloColonne = 6
                        ctb.Inserisci(dvp)
                    End If
                Else
                    ' Passing Nothing as abbr makes the helper omit the note cell, keeping each
                    ' row at five cells to match this branch's header.
                    For pr As Integer = 0 To db.ve2_nropro - 1
                        rel_verifiche_sle_tensclt_qperm_riga(db, umcon, tab, opzt, s, pr, Nothing)
                    Next
                End If

                ' The diagram is added only when rel_par_b14_() is True; the table above is
                ' written either way.
                If rel_par_b14_() Then
                    ' GetTempFileName creates an empty file and returns its path. The diagram
                    ' routine writes this step's drawing there on a white background, sized by
                    ' rel_par_i4_(), and RelEImmagine then reads the same path as JPEG, scaled by
                    ' rel_par_d0_() and rel_par_d1_().
                    Dim dgs As String = IO.Path.GetTempFileName()
                    file_prop_diagveri_tens_step(dgs, db, s, TipoCaso.Quasi_Permanente, TipoDiagrammaTensione.TensClsTrave, _
                                                    od, _
                                                    False, False, _
                                                    rel_par_i4_(), Drawing.Color.White)

                    Dim img As New RelEImmagine(dgs, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.BaseEsatta, _
                                                rel_par_d0_(), rel_par_d1_(), rel)
                    ' The caption labels the step with db.sp3_etichetta_step_ rather than the s +
                    ' 1 used in the intro text.
                    img.DidInserisci("Step " + db.sp3_etichetta_step_(s, True) + " - tensioni nel cls ai lembi superiore ed inferiore.")
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Appends one table row for index ppro of step pstep. The local doubles are handed to
    ''' db.ve3_verifica_tensclt_qperm_ and then read, and its Integer result decides the outcome
    ''' cell.
    ''' </summary>
    Private Sub rel_verifiche_sle_tensclt_qperm_riga(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, _
                                                 ByVal tab As RelETabella, ByVal opzt As MideVan.UMis.OpzTesto, _
                                                 ByVal pstep As Integer, ByVal ppro As Integer, ByVal abbr As String)

        Dim ver, x, sicc_inf, sicc_sup, slim_inf, slim_sup As Double
        ' The slots are positional. Here the lower acting stress comes first and its limit second,
        ' while the cracking helpers put another value before each acting stress, so keep the slot
        ' order when editing either side. Only sicc_inf, sicc_sup and cver reach the table.
        Dim cver As Integer = db.ve3_verifica_tensclt_qperm_(pstep, ppro, sicc_inf, slim_inf, sicc_sup, slim_sup, x, ver)

        Dim rtb As RelTabRiga
        Dim ctb As RelTabCella

        rtb = New RelTabRiga(tab)
        ctb = New RelTabCella(rtb)
        ' The Prog. column is 1-based, e.g. ppro = 4 prints "5".
        ctb.Inserisci((ppro + 1).ToString)
        ctb = New RelTabCella(rtb)
        ' X is db.ve2_progre(ppro) in length units, not the x filled by the check call.
        ctb.Inserisci(db.ve2_progre(ppro), Tipologia.Lunghezze, umcon, opzt.OpzioniNumero)
        ctb = New RelTabCella(rtb)
        ctb.Inserisci(sicc_inf, Tipologia.Tensioni, umcon, opzt.OpzioniNumero)
        ctb = New RelTabCella(rtb)
        ctb.Inserisci(sicc_sup, Tipologia.Tensioni, umcon, opzt.OpzioniNumero)
        ctb = New RelTabCella(rtb)
        ' Codes 1, 2 and 3 print a red "No"; any other value, including 0 or a negative one,
        ' prints "Si". E.g. cver = 2 gives "No", cver = 4 gives "Si".
        Select Case cver
            Case 1, 2, 3
                ctb.Inserisci("No", New RelStileTes(Drawing.Color.Red))
            Case Else
                ctb.Inserisci("Si")
        End Select

        ' The note cell appears only when abbr is not Nothing. An empty string still adds a blank
        ' cell, which keeps the row aligned with a header that has a Note column.
        If abbr IsNot Nothing Then
            ctb = New RelTabCella(rtb)
            ctb.Inserisci(abbr)
        End If

    End Sub

    ''' <summary>
    ''' Same layout and control flow as rel_verifiche_sle_tensclt_qperm, but it reports the cracking
    ''' tensile stress under the Rara combination and filters steps by Rara cases.
    ''' </summary>
    Private Sub rel_verifiche_sle_festclt_rara(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, ByVal rel As RelRelazione)

        If db.ve2_nropro <= 0 Then
            Dim rels As New RelEParagrafo(rel)
            rels.Inserisci("Le verifiche non sono state eseguite.")
            Exit Sub
        End If

        Dim opzt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim od As OpzDiagrammi = OpzDiagrammi.DisegnoFesTenClsTrRara(False)

        For s As Integer = 0 To db.sp2_numero - 1
            If db.cs3_numero_step_(s, TipoCaso.Rara) > 0 Then

                ' A step is skipped silently unless db flags the FessTenClsTrave check for the
                ' Rara combination as run.
                If Not db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.FessTenClsTrave, TipoCaso.Rara, s) Then Continue For

                ' The cracking limit is requested with a last argument of 1; it is printed as the
                ' maximum allowed tensile stress, not compressive.
                Dim tensmaxfe As Double = db.ve3_valore_tenslim_(TipoDiagrammaTensione.FessTenClsTrave, s, TipoCaso.Rara, 1)

                Dim rels As New RelEParagrafo(rel)

                rels.Inserisci(String.Format("Per lo ""step"" {0} ({1} - {2}), la verifica a SLE delle tensioni per fessurazione nel cls della trave, per la combinazione Rara, è riassunta di seguito.", _
                                                s + 1, db.sp2_descr(s), db.sp3_testo_esteso_tipo_(db.sp2_tipo(s))))
                rels.Inserisci(" Le coordinate X sono espresse in ")
                rels.Inserisci(Tipologia.Lunghezze, umcon, opzt.OpzioniSimbolo)
                rels.Inserisci(", le tensioni agenti e limite sono espresse in ")
                rels.Inserisci(Tipologia.Tensioni, umcon, opzt.OpzioniSimbolo)
                rels.Inserisci(".")

                rels = New RelEParagrafo(rel)

                rels.Inserisci("La tensione di trazione massima ammessa è ")
                rels.Inserisci(tensmaxfe, Tipologia.Tensioni, umcon, opzt)
                rels.Inserisci(".")

                rels = New RelEParagrafo(rel)

                Dim tab As New RelETabella(rel)

                Dim rtb As RelTabRiga
                Dim ctb As RelTabCella
                rtb = New RelTabRiga(tab)
                ctb = New RelTabCella(rtb)
                ctb.Inserisci("Prog.")
                ctb = New RelTabCella(rtb)
                ctb.Inserisci("X")
                ctb = New RelTabCella(rtb)
                ctb.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                ' (+) marks these stress columns as tensile, unlike the (-) of the compression
                ' table.
                ctb.Inserisci("(+)", RelStileTes.RelPosTesto.Apice)
                ctb.Inserisci("cls", RelStileTes.RelPosTesto.Pedice)
                ctb.Inserisci("inf.")
                ctb = New RelTabCella(rtb)
                ctb.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                ctb.Inserisci("(+)", RelStileTes.RelPosTesto.Apice)
                ctb.Inserisci("cls", RelStileTes.RelPosTesto.Pedice)
                ctb.Inserisci("sup.")
                ctb = New RelTabCella(rtb)
                ctb.Inserisci("Ver.")

                If Not rel_par_b1_() Then
                    ctb = New RelTabCella(rtb)
                    ctb.Inserisci("Note")

                    Dim ivpr() As Integer = New Integer() {}
                    Dim avp() As String = New String() {}
                    Dim dvp As String = String.Empty
                    ' Selects which indices to list for the Rara cracking table and may return a
                    ' note placed below it; the arrays follow the same parallel-index rule as in
                    ' the compression method.
                    db.ve3_prorel_festclt_rara(s, ivpr, avp, dvp)

                    For pr As Integer = 0 To ivpr.Length - 1
                        rel_verifiche_sle_festclt_rara_riga(db, umcon, tab, opzt, s, ivpr(pr), avp(pr))
                    Next

                    If Not String.IsNullOrEmpty(dvp) Then
                        rtb = New RelTabRiga(tab)
                        ctb = New RelTabCella(rtb)
                        ' Spans the six header cells of this branch, so the note row covers the
                        ' full width.
                        ctb.IntervalloColonne = 6
                        ctb.Inserisci(dvp)
                    End If
                Else
                    For pr As Integer = 0 To db.ve2_nropro - 1
                        ' Lists every index without notes; here the header has five cells,
                        ' matching rows built with a Nothing abbr.
                        rel_verifiche_sle_festclt_rara_riga(db, umcon, tab, opzt, s, pr, Nothing)
                    Next
                End If

                If rel_par_b14_() Then
                    Dim dgs As String = IO.Path.GetTempFileName()
                    ' The diagram uses the Rara case and FessTenClsTrave type so it shows the same
                    ' data as the table above.
                    file_prop_diagveri_tens_step(dgs, db, s, TipoCaso.Rara, TipoDiagrammaTensione.FessTenClsTrave, _
                                                    od, _
                                                    False, False, _
                                                    rel_par_i4_(), Drawing.Color.White)

                    Dim img As New RelEImmagine(dgs, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.BaseEsatta, _
                                                rel_par_d0_(), rel_par_d1_(), rel)
                    img.DidInserisci("Step " + db.sp3_etichetta_step_(s, True) + " - tensioni nel cls ai lembi superiore ed inferiore.")
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Writes one row of the Rara cracking table in the same cell order as its header: number, X,
    ''' lower and upper acting stress, outcome, optional note.
    ''' </summary>
    Private Sub rel_verifiche_sle_festclt_rara_riga(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, _
                                                    ByVal tab As RelETabella, ByVal opzt As MideVan.UMis.OpzTesto, _
                                                    ByVal pstep As Integer, ByVal ppro As Integer, ByVal abbr As String)

        Dim ver, x, sicc_inf, sicc_sup, sic0_inf, sic0_sup, slim As Double
        ' This call takes nine arguments in the order sic0_inf, sicc_inf, sic0_sup, sicc_sup, a
        ' single slim, x, ver. Only the sicc values are printed, and the limit shown in the text
        ' comes from ve3_valore_tenslim_ instead.
        Dim cver As Integer = db.ve3_verifica_festclt_rara_(pstep, ppro, sic0_inf, sicc_inf, sic0_sup, sicc_sup, slim, x, ver)

        Dim rtb As RelTabRiga
        Dim ctb As RelTabCella

        rtb = New RelTabRiga(tab)
        ctb = New RelTabCella(rtb)
        ctb.Inserisci((ppro + 1).ToString)
        ctb = New RelTabCella(rtb)
        ctb.Inserisci(db.ve2_progre(ppro), Tipologia.Lunghezze, umcon, opzt.OpzioniNumero)
        ctb = New RelTabCella(rtb)
        ctb.Inserisci(sicc_inf, Tipologia.Tensioni, umcon, opzt.OpzioniNumero)
        ctb = New RelTabCella(rtb)
        ctb.Inserisci(sicc_sup, Tipologia.Tensioni, umcon, opzt.OpzioniNumero)
        ctb = New RelTabCella(rtb)
        ' Same outcome rule as the other helpers: 1, 2 and 3 give a red "No", everything else
        ' gives "Si".
        Select Case cver
            Case 1, 2, 3
                ctb.Inserisci("No", New RelStileTes(Drawing.Color.Red))
            Case Else
                ctb.Inserisci("Si")
        End Select

        If abbr IsNot Nothing Then
            ctb = New RelTabCella(rtb)
            ctb.Inserisci(abbr)
        End If

    End Sub

    ''' <summary>
    ''' Frequente version of the cracking section; only the combination, the filtering calls and the
    ''' diagram options differ from the Rara method.
    ''' </summary>
    Private Sub rel_verifiche_sle_festclt_freq(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, ByVal rel As RelRelazione)

        If db.ve2_nropro <= 0 Then
            Dim rels As New RelEParagrafo(rel)
            rels.Inserisci("Le verifiche non sono state eseguite.")
            Exit Sub
        End If

        Dim opzt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim od As OpzDiagrammi = OpzDiagrammi.DisegnoFesTenClsTrFreq(False)

        For s As Integer = 0 To db.sp2_numero - 1
            If db.cs3_numero_step_(s, TipoCaso.Frequente) > 0 Then
                ' Both gates must pass: the step needs at least one Frequente case and a run
                ' FessTenClsTrave check, otherwise no paragraph, table or image is written for it.
                If Not db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.FessTenClsTrave, TipoCaso.Frequente, s) Then Continue For

                ' The last argument is 1, as in the other cracking methods.
                Dim tensmaxfr As Double = db.ve3_valore_tenslim_(TipoDiagrammaTensione.FessTenClsTrave, s, TipoCaso.Frequente, 1)
                Dim rels As New RelEParagrafo(rel)
                rels.Inserisci(String.Format("Per lo ""step"" {0} ({1} - {2}), la verifica a SLE delle tensioni per fessurazione nel cls della trave, per la combinazione Frequente, è riassunta di seguito.", _
                                                s + 1, db.sp2_descr(s), db.sp3_testo_esteso_tipo_(db.sp2_tipo(s))))
                rels.Inserisci(" Le coordinate X sono espresse in ")
                rels.Inserisci(Tipologia.Lunghezze, umcon, opzt.OpzioniSimbolo)
                rels.Inserisci(", le tensioni agenti e limite sono espresse in ")
                rels.Inserisci(Tipologia.Tensioni, umcon, opzt.OpzioniSimbolo)
                rels.Inserisci(".")

                rels = New RelEParagrafo(rel)
                rels.Inserisci("La tensione di trazione massima ammessa è ")
                rels.Inserisci(tensmaxfr, Tipologia.Tensioni, umcon, opzt)
                rels.Inserisci(".")

                rels = New RelEParagrafo(rel)

                Dim tab As New RelETabella(rel)

                Dim rtb As RelTabRiga
                Dim ctb As RelTabCella
                rtb = New RelTabRiga(tab)
                ctb = New RelTabCella(rtb)
                ctb.Inserisci("Prog.")
                ctb = New RelTabCella(rtb)
                ctb.Inserisci("X")
                ctb = New RelTabCella(rtb)
                ctb.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                ctb.Inserisci("(+)", RelStileTes.RelPosTesto.Apice)
                ctb.Inserisci("cls", RelStileTes.RelPosTesto.Pedice)
                ctb.Inserisci("inf.")
                ctb = New RelTabCella(rtb)
                ctb.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                ctb.Inserisci("(+)", RelStileTes.RelPosTesto.Apice)
                ctb.Inserisci("cls", RelStileTes.RelPosTesto.Pedice)
                ctb.Inserisci("sup.")
                ctb = New RelTabCella(rtb)
                ctb.Inserisci("Ver.")

                If Not rel_par_b1_() Then
                    ctb = New RelTabCella(rtb)
                    ctb.Inserisci("Note")

                    Dim ivpr() As Integer = New Integer() {}
                    Dim avp() As String = New String() {}
                    Dim dvp As String = String.Empty
                    ' The index list, notes and trailing text come from the Frequente-specific
                    ' query, so this table can list different indices than the Rara one for the
                    ' same step.
                    db.ve3_prorel_festclt_freq(s, ivpr, avp, dvp)

                    For pr As Integer = 0 To ivpr.Length - 1
                        rel_verifiche_sle_festclt_freq_riga(db, umcon, tab, opzt, s, ivpr(pr), avp(pr))
                    Next

                    If Not String.IsNullOrEmpty(dvp) Then
                        rtb = New RelTabRiga(tab)
                        ctb = New RelTabCella(rtb)
                        ctb.IntervalloColonne = 6
                        ctb.Inserisci(dvp)
                    End If
                Else
                    ' With rel_par_b1_() True, every index is listed and no trailing note is
                    ' fetched or written.
                    For pr As Integer = 0 To db.ve2_nropro - 1
                        rel_verifiche_sle_festclt_freq_riga(db, umcon, tab, opzt, s, pr, Nothing)
                    Next
                End If

                If rel_par_b14_() Then
                    Dim dgs As String = IO.Path.GetTempFileName()
                    file_prop_diagveri_tens_step(dgs, db, s, TipoCaso.Frequente, TipoDiagrammaTensione.FessTenClsTrave, _
                                                    od, _
                                                    False, False, _
                                                    rel_par_i4_(), Drawing.Color.White)

                    Dim img As New RelEImmagine(dgs, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.BaseEsatta, _
                                                rel_par_d0_(), rel_par_d1_(), rel)
                    ' Caption text is the same for all four sections, so the figures are told
                    ' apart only by the paragraphs and tables that precede them.
                    img.DidInserisci("Step " + db.sp3_etichetta_step_(s, True) + " - tensioni nel cls ai lembi superiore ed inferiore.")
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Row helper for the Frequente cracking table; db.ve3_verifica_festclt_freq_ fills the locals
    ''' and returns the outcome code.
    ''' </summary>
    Private Sub rel_verifiche_sle_festclt_freq_riga(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, _
                                                    ByVal tab As RelETabella, ByVal opzt As MideVan.UMis.OpzTesto, _
                                                    ByVal pstep As Integer, ByVal ppro As Integer, ByVal abbr As String)

        Dim ver, x, sicc_inf, sicc_sup, slim_inf, slim_sup As Double
        ' Here each limit comes before its acting stress (slim_inf, sicc_inf, slim_sup, sicc_sup),
        ' which is the opposite of the compression helper's order.
        Dim cver As Integer = db.ve3_verifica_festclt_freq_(pstep, ppro, slim_inf, sicc_inf, slim_sup, sicc_sup, x, ver)

        Dim rtb As RelTabRiga
        Dim ctb As RelTabCella

        rtb = New RelTabRiga(tab)
        ctb = New RelTabCella(rtb)
        ctb.Inserisci((ppro + 1).ToString)
        ctb = New RelTabCella(rtb)
        ctb.Inserisci(db.ve2_progre(ppro), Tipologia.Lunghezze, umcon, opzt.OpzioniNumero)
        ctb = New RelTabCella(rtb)
        ctb.Inserisci(sicc_inf, Tipologia.Tensioni, umcon, opzt.OpzioniNumero)
        ctb = New RelTabCella(rtb)
        ctb.Inserisci(sicc_sup, Tipologia.Tensioni, umcon, opzt.OpzioniNumero)
        ctb = New RelTabCella(rtb)
        ' The outcome cell is always added, so a row has five cells, or six with a note.
        Select Case cver
            Case 1, 2, 3
                ctb.Inserisci("No", New RelStileTes(Drawing.Color.Red))
            Case Else
                ctb.Inserisci("Si")
        End Select

        If abbr IsNot Nothing Then
            ctb = New RelTabCella(rtb)
            ctb.Inserisci(abbr)
        End If

    End Sub

    ''' <summary>
    ''' Quasi Permanente version of the cracking section. It shares the step filter with the
    ''' compression method but uses the FessTenClsTrave check, its own limit and its own diagram
    ''' options.
    ''' </summary>
    Private Sub rel_verifiche_sle_festclt_qperm(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, ByVal rel As RelRelazione)

        If db.ve2_nropro <= 0 Then
            Dim rels As New RelEParagrafo(rel)
            rels.Inserisci("Le verifiche non sono state eseguite.")
            Exit Sub
        End If

        Dim opzt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim od As OpzDiagrammi = OpzDiagrammi.DisegnoFesTenClsTrQPerm(False)

        For s As Integer = 0 To db.sp2_numero - 1
            If db.cs3_numero_step_(s, TipoCaso.Quasi_Permanente) > 0 Then
                ' The run flag is checked for FessTenClsTrave, so a step can show the compression
                ' table but not this one, or the other way round.
                If Not db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.FessTenClsTrave, TipoCaso.Quasi_Permanente, s) Then Continue For

                ' Reads the cracking limit, with a last argument of 1, into a variable named like
                ' the compression method's; the two are separate locals in separate methods.
                Dim tensmaxpr As Double = db.ve3_valore_tenslim_(TipoDiagrammaTensione.FessTenClsTrave, s, TipoCaso.Quasi_Permanente, 1)

                Dim rels As New RelEParagrafo(rel)
                rels.Inserisci(String.Format("Per lo ""step"" {0} ({1} - {2}), la verifica a SLE delle tensioni per fessurazione nel cls della trave, per la combinazione Quasi Permanente, è riassunta di seguito.", _
                                                s + 1, db.sp2_descr(s), db.sp3_testo_esteso_tipo_(db.sp2_tipo(s))))
                rels.Inserisci(" Le coordinate X sono espresse in ")
                rels.Inserisci(Tipologia.Lunghezze, umcon, opzt.OpzioniSimbolo)
                rels.Inserisci(", le tensioni agenti e limite sono espresse in ")
                rels.Inserisci(Tipologia.Tensioni, umcon, opzt.OpzioniSimbolo)
                rels.Inserisci(".")

                rels = New RelEParagrafo(rel)
                rels.Inserisci("La tensione di trazione massima ammessa è ")
                rels.Inserisci(tensmaxpr, Tipologia.Tensioni, umcon, opzt)
                rels.Inserisci(".")

                rels = New RelEParagrafo(rel)

                Dim tab As New RelETabella(rel)

                Dim rtb As RelTabRiga
                Dim ctb As RelTabCella
                rtb = New RelTabRiga(tab)
                ctb = New RelTabCella(rtb)
                ctb.Inserisci("Prog.")
                ctb = New RelTabCella(rtb)
                ctb.Inserisci("X")
                ctb = New RelTabCella(rtb)
                ctb.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                ctb.Inserisci("(+)", RelStileTes.RelPosTesto.Apice)
                ctb.Inserisci("cls", RelStileTes.RelPosTesto.Pedice)
                ctb.Inserisci("inf.")
                ctb = New RelTabCella(rtb)
                ctb.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                ctb.Inserisci("(+)", RelStileTes.RelPosTesto.Apice)
                ctb.Inserisci("cls", RelStileTes.RelPosTesto.Pedice)
                ctb.Inserisci("sup.")
                ctb = New RelTabCella(rtb)
                ctb.Inserisci("Ver.")

                If Not rel_par_b1_() Then
                    ctb = New RelTabCella(rtb)
                    ctb.Inserisci("Note")

                    Dim ivpr() As Integer = New Integer() {}
                    Dim avp() As String = New String() {}
                    Dim dvp As String = String.Empty
                    ' Fills the parallel arrays for this table; the trailing note is written only
                    ' when dvp is neither Nothing nor empty.
                    db.ve3_prorel_festclt_qperm(s, ivpr, avp, dvp)

                    For pr As Integer = 0 To ivpr.Length - 1
                        rel_verifiche_sle_festclt_qperm_riga(db, umcon, tab, opzt, s, ivpr(pr), avp(pr))
                    Next

                    If Not String.IsNullOrEmpty(dvp) Then
                        rtb = New RelTabRiga(tab)
                        ctb = New RelTabCella(rtb)
                        ctb.IntervalloColonne = 6
                        ctb.Inserisci(dvp)
                    End If
                Else
                    For pr As Integer = 0 To db.ve2_nropro - 1
                        rel_verifiche_sle_festclt_qperm_riga(db, umcon, tab, opzt, s, pr, Nothing)
                    Next
                End If

                ' The temp path is created per step, so every step with a diagram gets its own
                ' file.
                If rel_par_b14_() Then
                    Dim dgs As String = IO.Path.GetTempFileName()
                    file_prop_diagveri_tens_step(dgs, db, s, TipoCaso.Quasi_Permanente, TipoDiagrammaTensione.FessTenClsTrave, _
                                                    od, _
                                                    False, False, _
                                                    rel_par_i4_(), Drawing.Color.White)

                    Dim img As New RelEImmagine(dgs, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.BaseEsatta, _
                                                rel_par_d0_(), rel_par_d1_(), rel)
                    img.DidInserisci("Step " + db.sp3_etichetta_step_(s, True) + " - tensioni nel cls ai lembi superiore ed inferiore.")
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Row helper for the quasi-permanent cracking table; its cells must follow the header order of
    ''' rel_verifiche_sle_festclt_qperm.
    ''' </summary>
    Private Sub rel_verifiche_sle_festclt_qperm_riga(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, _
                                                     ByVal tab As RelETabella, ByVal opzt As MideVan.UMis.OpzTesto, _
                                                     ByVal pstep As Integer, ByVal ppro As Integer, ByVal abbr As String)

        Dim ver, x, sicc_inf, sicc_sup, slim_inf, slim_sup As Double
        ' The slot order (limit, then acting stress, for each edge) matches the Frequente helper.
        ' Only sicc_inf, sicc_sup and cver are shown.
        Dim cver As Integer = db.ve3_verifica_festclt_qperm_(pstep, ppro, slim_inf, sicc_inf, slim_sup, sicc_sup, x, ver)

        Dim rtb As RelTabRiga
        Dim ctb As RelTabCella


        rtb = New RelTabRiga(tab)
        ctb = New RelTabCella(rtb)
        ctb.Inserisci((ppro + 1).ToString)
        ctb = New RelTabCella(rtb)
        ctb.Inserisci(db.ve2_progre(ppro), Tipologia.Lunghezze, umcon, opzt.OpzioniNumero)
        ctb = New RelTabCella(rtb)
        ctb.Inserisci(sicc_inf, Tipologia.Tensioni, umcon, opzt.OpzioniNumero)
        ctb = New RelTabCella(rtb)
        ctb.Inserisci(sicc_sup, Tipologia.Tensioni, umcon, opzt.OpzioniNumero)
        ctb = New RelTabCella(rtb)
        ' Example: cver = 3 gives a red "No", cver = 0 gives "Si".
        Select Case cver
            Case 1, 2, 3
                ctb.Inserisci("No", New RelStileTes(Drawing.Color.Red))
            Case Else
                ctb.Inserisci("Si")
        End Select

        ' Rows from the unfiltered branch get Nothing here and so have no note cell, matching the
        ' five-cell header of that branch.
        If abbr IsNot Nothing Then
            ctb = New RelTabCella(rtb)
            ctb.Inserisci(abbr)
        End If

    End Sub

End Module
