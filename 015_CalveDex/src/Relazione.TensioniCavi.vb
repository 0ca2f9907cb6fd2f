' Writes the report section for the rare-combination SLE check of cable stresses. For each step
' that has rare load cases and a completed check, it writes a paragraph with the step and its
' units, then the allowed tensile stress, then a table with one row per profile, and optionally an
' envelope diagram image. The main routine picks which profiles get rows and hands each row to the
' row writer. The rows come either from ve3_prorel_tenscav_rara, with abbreviations and an
' optional footnote row, or from every profile when rel_par_b1_ is true. The row writer asks the
' database for one profile's check outcome and turns its return code into the verdict cell, so its
' cell order must match the header built here.
Partial Module Relazione

#Region "VERIFICHE"

#Region "VERIFICA TENSIONI NEI CAVI"

    ''' <summary>
    ''' Calcolo delle tensioni nei cavi: verifica SLE in combinazione rara.
    ''' </summary>
    ''' <param name="db"></param>
    ''' <param name="umcon"></param>
    ''' <param name="rel"></param>
    ''' <remarks></remarks>
    Private Sub rel_verifiche_sle_tenscav_rara(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, ByVal rel As MideVan.RelRelazione)

        Dim par As MideVan.RelEParagrafo

        ' With zero or negative profiles, a single "not performed" paragraph is written and no
        ' step is visited.
        If (db.ve2_nropro <= 0) Then
            par = New MideVan.RelEParagrafo(rel)
            par.Inserisci("Le verifiche non sono state eseguite.")
            Exit Sub
        End If

        Dim opzt As MideVan.UMis.OpzTesto = MideVan.UMis.OpzTesto.Predefinito

        '----------------------------------------------------------------------------------------------------

        ' La seguente opzione viene utilizzata
        ' per invertire l'ordine di rappresentazione
        ' dei valori delle tensioni, in modo che essi
        ' vadano a corrispondere con l'impostazione degli
        ' altri diagrammi.

        Dim opzDiag As OpzDiagrammi = OpzDiagrammi.DisegnoTensCavRara(False)

        '----------------------------------------------------------------------------------------------------

        For indstep As Integer = 0 To db.sp2_numero - 1

            ' A step with no rare load cases, or whose cable stress check was not run, jumps to
            ' fineciclo and writes nothing at all: no text, table or image.
            If db.cs3_numero_step_(indstep, TipoCaso.Rara) <= 0 Then
                GoTo fineciclo
            End If

            If Not db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.TensFeCavi, TipoCaso.Rara, indstep) Then
                GoTo fineciclo
            End If

            ' TENSIONE DI ROTTURA.
            Dim tens_lim As Double = db.ve3_valore_tenslim_(TipoDiagrammaTensione.TensFeCavi, indstep, TipoCaso.Rara, 1)

            ' PARAGRAFO:
            par = New MideVan.RelEParagrafo(rel)
            ' The step is shown 1-based, so index 0 prints as step 1, followed by its description
            ' and its long type text.
            par.Inserisci(String.Format("Per lo ""step"" {0} ({1} - {2}), la verifica a SLE delle tensioni nei cavi, per la combinazione Rara, è riassunta di seguito.",
               indstep + 1, db.sp2_descr(indstep), db.sp3_testo_esteso_tipo_(db.sp2_tipo(indstep))))

            par.Inserisci(" Le coordinate X sono espresse in ")
            par.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniSimbolo)
            par.Inserisci(", le tensioni agenti e limite sono espresse in ")
            par.Inserisci(MideVan.UMisConvenzioni.Tipologia.Tensioni, umcon, opzt.OpzioniSimbolo)
            par.Inserisci(".")


            par = New MideVan.RelEParagrafo(rel)
            par.Inserisci("La tensione di trazione massima ammessa è ")
            par.Inserisci(tens_lim, MideVan.UMisConvenzioni.Tipologia.Tensioni, umcon, opzt)
            par.Inserisci(".")

            ' TABELLA AVENTE PER RIGA IL SINGOLO PROFILO.

            par = New MideVan.RelEParagrafo(rel)

            Dim tab As MideVan.RelETabella = New MideVan.RelETabella(rel)
            Dim rg As MideVan.RelTabRiga = New MideVan.RelTabRiga(tab)
            Dim cl As MideVan.RelTabCella = New MideVan.RelTabCella(rg)
            cl.Inserisci("Prog.")

            cl = New MideVan.RelTabCella(rg)
            cl.Inserisci("X")

            ' Each stress header is a Greek-font s with superscript "p, max", then the label tot.
            ' (cable), inf. (lower) or sup. (upper), in the same order the row writer fills them.
            cl = New MideVan.RelTabCella(rg)
            cl.Inserisci("s", MideVan.RelStileTes.RelCarTipo.Greco)
            cl.Inserisci("p, max", MideVan.RelStileTes.RelPosTesto.Apice)
            cl.Inserisci("tot.")

            cl = New MideVan.RelTabCella(rg)
            cl.Inserisci("s", MideVan.RelStileTes.RelCarTipo.Greco)
            cl.Inserisci("p, max", MideVan.RelStileTes.RelPosTesto.Apice)
            cl.Inserisci("inf.")

            cl = New MideVan.RelTabCella(rg)
            cl.Inserisci("s", MideVan.RelStileTes.RelCarTipo.Greco)
            cl.Inserisci("p, max", MideVan.RelStileTes.RelPosTesto.Apice)
            cl.Inserisci("sup.")

            cl = New MideVan.RelTabCella(rg)
            cl.Inserisci("Ver.")

            ' This branch adds a seventh Note column, and only here do rows receive an
            ' abbreviation that fills it; the other branch keeps six columns.
            If (Not rel_par_b1_()) Then

                cl = New MideVan.RelTabCella(rg)
                cl.Inserisci("Note")

                Dim pronum(-1) As Integer, abbr(-1) As String, diam As String = String.Empty

                ' The loop reads abbr at the same index as pronum, so the two arrays are treated
                ' as parallel lists.
                db.ve3_prorel_tenscav_rara(indstep, pronum, abbr, diam)

                For jj As Integer = 0 To pronum.Length - 1
                    rel_verifiche_sle_tenscav_rara_riga(db, umcon, tab, opzt, indstep, pronum(jj), abbr(jj))
                Next

                ' The footnote row has one cell spanning all seven columns of this branch's
                ' header, and it is added only when diam came back non-empty.
                If (Not String.IsNullOrEmpty(diam)) Then
                    rg = New MideVan.RelTabRiga(tab)
                    cl = New MideVan.RelTabCella(rg)
                    cl.IntervalloColonne = 7
                    cl.Inserisci(diam)
                End If

            Else

                ' Every profile from 0 to ve2_nropro - 1 gets a row; passing Nothing keeps the row
                ' writer from adding a Note cell.
                For pro_ As Integer = 0 To db.ve2_nropro - 1
                    rel_verifiche_sle_tenscav_rara_riga(db, umcon, tab, opzt, indstep, pro_, Nothing)
                Next

            End If


            ' When the diagram option is off, the step ends after the table.
            If (Not rel_par_b14_()) Then GoTo fineciclo

            ' IMMAGINE: inviluppi delle tensioni nei cavi più prossimi al lembo.

            Dim tmpFile As String = IO.Path.GetTempFileName

            ' The diagram is written to a fresh temp file name; opzDiag was built once before the
            ' loop and is shared by all steps.
            Disegni.file_prop_diagveri_tens_step(tmpFile, db, indstep, TipoCaso.Rara, TipoDiagrammaTensione.TensFeCavi, opzDiag, False, False, rel_par_i4_(), Drawing.Color.White)

            ' The temp file is embedded as a JPEG scaled to the maximum size the two rel_par_d
            ' values allow.
            Dim imm As MideVan.RelEImmagine = New MideVan.RelEImmagine(tmpFile, MideVan.RelImmagine.RelImgFormato.Jpg _
                 , MideVan.RelStileImm.RelDimImmagine.Massime, rel_par_d0_(), rel_par_d1_(), rel)
            imm.DidInserisci("Step " & db.sp3_etichetta_step_(indstep, True) & " - tensioni nei cavi più prossimi al lembo superiore ed inferiore.")

fineciclo:
        Next

    End Sub

    ''' <summary>
    ''' Scrittura della riga della tabella di calcolo.
    ''' </summary>
    ''' <param name="db"></param>
    ''' <param name="umcon"></param>
    ''' <param name="tab"></param>
    ''' <param name="opzt"></param>
    ''' <param name="pstep"></param>
    ''' <param name="ppro"></param>
    ''' <remarks></remarks>
    Private Sub rel_verifiche_sle_tenscav_rara_riga(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, _
                                                ByVal tab As MideVan.RelETabella, ByVal opzt As MideVan.UMis.OpzTesto, _
                                                ByVal pstep As Integer, ByVal ppro As Integer, ByVal abbr As String)

        Dim tcav As Double, tinf As Double, tsup As Double, tmax As Double, x As Double

        ' The return code rit drives the verdict cell; the stresses are written into tcav, tinf
        ' and tsup through the ByRef arguments.
        Dim rit As Integer = db.ve3_verifica_tenscav_rara_(pstep, ppro, tcav, tinf, tsup, x, tmax)

        Dim rg As MideVan.RelTabRiga = New MideVan.RelTabRiga(tab)
        Dim cl As MideVan.RelTabCella = New MideVan.RelTabCella(rg)
        ' The row number is 1-based: profile index 4 prints as 5.
        cl.Inserisci((ppro + 1).ToString)

        ' x (corde).
        cl = New MideVan.RelTabCella(rg)
        ' The X column shows the profile's position from ve2_progre, in length units.
        cl.Inserisci(db.ve2_progre(ppro), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniNumero)

        ' cavo.
        cl = New MideVan.RelTabCella(rg)
        cl.Inserisci(tcav, MideVan.UMisConvenzioni.Tipologia.Tensioni, umcon, opzt.OpzioniNumero)

        ' inferiore.
        cl = New MideVan.RelTabCella(rg)
        cl.Inserisci(tinf, MideVan.UMisConvenzioni.Tipologia.Tensioni, umcon, opzt.OpzioniNumero)

        ' superiore.
        cl = New MideVan.RelTabCella(rg)
        cl.Inserisci(tsup, MideVan.UMisConvenzioni.Tipologia.Tensioni, umcon, opzt.OpzioniNumero)

        ' verifica.
        cl = New MideVan.RelTabCella(rg)

        ' Return codes 1, 2 and 3 are failures and print a red "No"; any other value, for example
        ' 0, prints "Si".
        Select Case rit

            Case 1, 2, 3

                cl.Inserisci("No", New MideVan.RelStileTes(Drawing.Color.Red))

            Case Else

                cl.Inserisci("Si")

        End Select

        ' The Note cell is written only when an abbreviation is passed, which keeps each row the
        ' same width as the header of its branch.
        If abbr IsNot Nothing Then
            cl = New MideVan.RelTabCella(rg)
            cl.Inserisci(abbr)
        End If

    End Sub

#End Region

#End Region

End Module
