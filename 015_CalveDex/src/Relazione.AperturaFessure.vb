' Appends the serviceability (SLE) parts of the report for a beam: crack opening in the beam
' concrete and compressive stress in the cast-in-place concrete, each for two load combinations.
' Each of the four main routines first requires at least one cross section, then walks the steps
' in db, skipping any step that has no cases of that combination or whose check was not run. For
' each remaining step it adds an intro paragraph, a limit paragraph, a table and, optionally, a
' diagram image. Each table row comes from the matching _riga routine, which asks db for one
' section's check result and appends one row. rel_par_b1_ chooses between a db-selected subset of
' sections with a Note column and every section without one; rel_par_b14_ turns the diagram on.
Option Strict On
Option Explicit On

Imports MideVan
Imports MideVan.RelStileTes
Imports MideVan.RelStileTab
Imports MideVan.RelStileImm
Imports MideVan.RelImmagine
Imports MideVan.DirX
Imports MideVan.DirXTipo
Imports MideVan.DirXProprieta

Partial Module Relazione

#Region "Sezione delle verifiche a SLE"

#Region "Apertura fessure nel calcestruzzo>Apertura fessure in combinazione frequente"
    ''' <summary>
    ''' Reports the crack-opening check in the beam concrete for the Frequent combination, one block
    ''' per step. A step whose values are all zero gets a single sentence instead of the full block.
    ''' </summary>
    Private Sub rel_verifiche_sle_fesaclt_freq(ByVal db As DBTravPrec, _
                                               ByVal umcon As UMisConvenzioni, _
                                               ByVal rel As RelRelazione)
        ' With no cross sections there is nothing to tabulate or scan, so only a short notice is
        ' added.
        If db.ve2_nropro <= 0 Then
            Dim par As New RelEParagrafo(rel)
            par.Inserisci("Le verifiche non sono state eseguite.")
            Exit Sub
        End If

        ' The same default text options are used for the unit symbols in the paragraphs and passed
        ' on to every row.
        Dim stiletes As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        ' The diagram options do not depend on the step, so they are built once and reused for
        ' each step's image.
        Dim optd As OpzDiagrammi = OpzDiagrammi.DisegnoFesApeClsTrFreq(False)
        ' Steps are zero-based here but shown one-based in the text; if sp2_numero is zero or
        ' negative the loop body never runs.
        For ist As Integer = 0 To db.sp2_numero - 1
            Dim nStepFreq As Integer = db.cs3_numero_step_(ist, TipoCaso.Frequente)
            If nStepFreq <= 0 Then Continue For 'Se lo step non ha casi 
            ' A step that has cases but no executed crack check is skipped silently, with no
            ' notice added.
            If db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.FessApeClsTrave, TipoCaso.Frequente, ist) = False Then Continue For
            ' Scans both fibres of every section; the flag stays True only if every value read is
            ' exactly zero.
            Dim vertuttipro As Boolean = True
            For ipro As Integer = 0 To db.ve2_nropro - 1
                For ifib As Integer = 1 To 2
                    If db.ve3_valore_tens_(TipoDiagrammaTensione.FessApeClsTrave, ist, TipoCaso.Frequente, 1, ifib, ipro) <> 0 Then
                        vertuttipro = False
                        ' Exit For leaves only the fibre loop. The outer loop keeps going, but
                        ' once the flag is False nothing sets it back to True.
                        Exit For
                    End If
                Next
            Next
            ' Example: with 3 sections whose six fibre values are all 0, only this sentence is
            ' written. A single nonzero value, however small, leads to the table instead.
            If vertuttipro = True Then
                Dim par As New RelEParagrafo(rel)
                par.Inserisci(String.Format("Per lo ""step"" {0} ({1} - {2}), in combinazione Frequente, l'apertura delle fessure nel cls della trave è ovunque nulla.", _
                                            ist + 1, db.sp2_descr(ist), db.sp3_testo_esteso_tipo_(db.sp2_tipo(ist))))
                Continue For
            End If
            ' The allowed opening is read once per step and shown only in the paragraph below; the
            ' per-section verdicts come from db in the row routine.
            Dim ss_lim As Double = db.ve3_valore_tenslim_(TipoDiagrammaTensione.FessApeClsTrave, ist, TipoCaso.Frequente, 1)
            Dim par1 As New RelEParagrafo(rel)
            par1.Inserisci(String.Format("Per lo ""step"" {0} ({1} - {2}), la verifica a SLE dell'apertura fessure nel cls della trave, per la combinazione Frequente, è riassunta di seguito.", _
                                         ist + 1, db.sp2_descr(ist), db.sp3_testo_esteso_tipo_(db.sp2_tipo(ist))))
            par1.Inserisci(" Le coordinate X sono espresse in ")
            par1.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, umcon, stiletes.OpzioniSimbolo)
            par1.Inserisci(", l'apertura delle fessure è espressa in ")
            par1.Inserisci("[mm]")
            par1.Inserisci(".")
            Dim par2 As New RelEParagrafo(rel)
            par2.Inserisci("L'apertura massima ammessa è ")
            ' The limit is multiplied by 10 and printed with one decimal and a literal [mm]
            ' suffix, so a stored 0.03 becomes 0.3 before formatting.
            par2.Inserisci(String.Format("{0:N1}[mm]", 10 * ss_lim))
            par2.Inserisci(".")
            Dim par3 As New RelEParagrafo(rel)

            Dim tab As New RelETabella(rel)
            Dim rig As RelTabRiga
            Dim cel As RelTabCella
            'intestazione ---
            rig = New RelTabRiga(tab)
            cel = New RelTabCella(rig)
            cel.Inserisci("Prog.")
            cel = New RelTabCella(rig)
            cel.Inserisci("X")
            cel = New RelTabCella(rig)
            cel.Inserisci("a")
            cel.Inserisci("(+)", RelPosTesto.Apice)
            cel.Inserisci("cls", RelPosTesto.Pedice)
            cel.Inserisci("inf.")
            cel = New RelTabCella(rig)
            cel.Inserisci("a")
            cel.Inserisci("(+)", RelPosTesto.Apice)
            cel.Inserisci("cls", RelPosTesto.Pedice)
            cel.Inserisci("sup.")
            cel = New RelTabCella(rig)
            cel.Inserisci("Ver.")
            ' The header has five columns, plus Note in this branch, making six. The spanning row
            ' below must match that count.
            If rel_par_b1_() = False Then
                cel = New RelTabCella(rig)
                cel.Inserisci("Note")
                'Verifiche --
                Dim pros(-1) As Integer
                Dim abbrs(-1) As String
                Dim prores As String = String.Empty
                ' db chooses which section indices to list and their note abbreviations, and may
                ' return a closing text.
                db.ve3_prorel_fesaclt_freq(ist, pros, abbrs, prores)
                For ir As Integer = 0 To pros.Length - 1
                    rel_verifiche_sle_fesaclt_freq_riga(db, umcon, tab, _
                                                        stiletes, _
                                                        ist, pros(ir), abbrs(ir))
                Next
                ' The closing text goes in one cell spanning all six columns of this table.
                If String.IsNullOrEmpty(prores) = False Then
                    rig = New RelTabRiga(tab)
                    cel = New RelTabCella(rig)
                    cel.IntervalloColonne = 6
                    cel.Inserisci(prores)
                End If
            Else
                ' Without the Note column, every section is listed in order, and Nothing is passed
                ' as the note so that no sixth cell is added.
                For ipro As Integer = 0 To db.ve2_nropro - 1
                    rel_verifiche_sle_fesaclt_freq_riga(db, umcon, tab, _
                                                        stiletes, _
                                                        ist, ipro, Nothing)
                Next
            End If

            If rel_par_b14_() = True Then
                ' GetTempFileName creates a unique empty file and returns its path. The same path
                ' is filled with the diagram and then loaded as a Jpg image.
                Dim fispic As String = System.IO.Path.GetTempFileName()
                file_prop_diagveri_tens_step(fispic, db, ist, TipoCaso.Frequente, _
                                             TipoDiagrammaTensione.FessApeClsTrave, optd, False, False, _
                                             rel_par_i4_(), Drawing.Color.White)
                ' The two sizes come from report settings as Double and are converted to Single
                ' for the image element.
                Dim pic As New RelEImmagine(fispic, _
                                            RelImgFormato.Jpg, _
                                            RelDimImmagine.Massime, _
                                            System.Convert.ToSingle(rel_par_d0_()), _
                                            System.Convert.ToSingle(rel_par_d1_()), _
                                            rel)
                ' The caption uses the step label from db rather than the one-based index used in
                ' the paragraph.
                pic.DidInserisci("Step " & db.sp3_etichetta_step_(ist, True) & " - apertura fessure nel cls ai lembi superiore ed inferiore.")
            End If

        Next
    End Sub

    ''' <summary>
    ''' Appends one table row for section ppro of step pstep. The cell count must match the header
    ''' built by the caller: five cells, or six when abbr is not Nothing.
    ''' </summary>
    Private Sub rel_verifiche_sle_fesaclt_freq_riga(ByVal db As DBTravPrec, _
                                                    ByVal umcon As UMisConvenzioni, _
                                                    ByVal tab As RelETabella, _
                                                    ByVal opzt As UMis.OpzTesto, _
                                                    ByVal pstep As Integer, _
                                                    ByVal ppro As Integer, _
                                                    ByVal abbr As String)
        Dim fst_a As Double, ast_a As Double, ser_a As Double, sei_a As Double
        ' db returns a verdict code and fills four values through the arguments; only the first
        ' two are placed in this row.
        Dim ver As Integer = db.ve3_verifica_fesaclt_freq_(pstep, ppro, fst_a, ast_a, ser_a, sei_a)

        Dim rig As New RelTabRiga(tab)
        Dim cel As RelTabCella
        cel = New RelTabCella(rig)
        ' Section numbers are shown one-based, matching the zero-based index plus one.
        cel.Inserisci((ppro + 1).ToString())
        cel = New RelTabCella(rig)
        ' The X column shows the section's position from ve2_progre, converted through the length
        ' unit convention.
        cel.Inserisci(db.ve2_progre(ppro), UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniNumero)
        cel = New RelTabCella(rig)
        ' Both openings are multiplied by 10, the same factor applied to the limit in the caller's
        ' paragraph, so the row and the limit use one scale.
        cel.Inserisci(10 * fst_a, UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniNumero)
        cel = New RelTabCella(rig)
        cel.Inserisci(10 * ast_a, UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniNumero)
        cel = New RelTabCella(rig)
        ' Codes 1, 2 and 3 mark a failed check in red; any other code, including 0 or a negative
        ' value, prints Si.
        Select Case ver
            Case 1, 2, 3
                cel.Inserisci("No", New RelStileTes(Drawing.Color.Red))
            Case Else
                cel.Inserisci("Si")
        End Select
        ' The caller passes Nothing when the header has no Note column, which keeps this row at
        ' five cells.
        If abbr IsNot Nothing Then
            cel = New RelTabCella(rig)
            cel.Inserisci(abbr)
        End If
    End Sub
#End Region

#Region "Apertura fessure nel calcestruzzo>Apertura fessure in combinazione quasi permanente"
    ''' <summary>
    ''' Same as the Frequent crack report, but with the Quasi Permanent combination, its own diagram
    ''' options and its own db selection of sections.
    ''' </summary>
    Private Sub rel_verifiche_sle_fesaclt_qperm(ByVal db As DBTravPrec, _
                                                ByVal umcon As UMisConvenzioni, _
                                                ByVal rel As RelRelazione)
        ' With no sections, a single notice replaces all step blocks.
        If db.ve2_nropro <= 0 Then
            Dim par As New RelEParagrafo(rel)
            par.Inserisci("Le verifiche non sono state eseguite.")
            Exit Sub
        End If

        Dim stiletes As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim optd As OpzDiagrammi = OpzDiagrammi.DisegnoFesApeClsTrQPerm(False)
        For ist As Integer = 0 To db.sp2_numero - 1
            ' The case count is taken for the Quasi Permanent combination; a step without such
            ' cases produces no output.
            Dim nStepFreq As Integer = db.cs3_numero_step_(ist, TipoCaso.Quasi_Permanente)
            If nStepFreq <= 0 Then Continue For 'Se lo step non ha casi 
            If db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.FessApeClsTrave, TipoCaso.Quasi_Permanente, ist) = False Then Continue For
            Dim vertuttipro As Boolean = True
            For ipro As Integer = 0 To db.ve2_nropro - 1
                For ifib As Integer = 1 To 2
                    ' Example: 2 sections with fibre values 0, 0, 0 and 0.01 clear the flag at the
                    ' fourth value, so a table is built.
                    If db.ve3_valore_tens_(TipoDiagrammaTensione.FessApeClsTrave, ist, TipoCaso.Quasi_Permanente, 1, ifib, ipro) <> 0 Then
                        vertuttipro = False
                        Exit For
                    End If
                Next
            Next
            If vertuttipro = True Then
                Dim par As New RelEParagrafo(rel)
                par.Inserisci(String.Format("Per lo ""step"" {0} ({1} - {2}), in combinazione Quasi Permanente, l'apertura delle fessure nel cls della trave è ovunque nulla.", _
                                            ist + 1, db.sp2_descr(ist), db.sp3_testo_esteso_tipo_(db.sp2_tipo(ist))))
                Continue For
            End If
            ' The same index 1 used to read the fibre values selects the limit here.
            Dim ss_lim As Double = db.ve3_valore_tenslim_(TipoDiagrammaTensione.FessApeClsTrave, ist, TipoCaso.Quasi_Permanente, 1)
            Dim par1 As New RelEParagrafo(rel)
            par1.Inserisci(String.Format("Per lo ""step"" {0} ({1} - {2}), la verifica a SLE dell'apertura fessure nel cls della trave, per la combinazione Quasi Permanente, è riassunta di seguito.", _
                                         ist + 1, db.sp2_descr(ist), db.sp3_testo_esteso_tipo_(db.sp2_tipo(ist))))
            par1.Inserisci(" Le coordinate X sono espresse in ")
            par1.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, umcon, stiletes.OpzioniSimbolo)
            par1.Inserisci(", l'apertura delle fessure è espressa in ")
            par1.Inserisci("[mm]")
            par1.Inserisci(".")
            Dim par2 As New RelEParagrafo(rel)
            par2.Inserisci("L'apertura massima ammessa è ")
            ' A limit of 0.02 is printed as 0.2[mm] after the factor of 10 and one-decimal
            ' formatting.
            par2.Inserisci(String.Format("{0:N1}[mm]", 10 * ss_lim))
            par2.Inserisci(".")
            Dim par3 As New RelEParagrafo(rel)

            Dim tab As New RelETabella(rel)
            Dim rig As RelTabRiga
            Dim cel As RelTabCella
            'intestazione ---
            rig = New RelTabRiga(tab)
            cel = New RelTabCella(rig)
            cel.Inserisci("Prog.")
            cel = New RelTabCella(rig)
            cel.Inserisci("X")
            cel = New RelTabCella(rig)
            cel.Inserisci("a")
            cel.Inserisci("(+)", RelPosTesto.Apice)
            cel.Inserisci("cls", RelPosTesto.Pedice)
            cel.Inserisci("inf.")
            cel = New RelTabCella(rig)
            cel.Inserisci("a")
            cel.Inserisci("(+)", RelPosTesto.Apice)
            cel.Inserisci("cls", RelPosTesto.Pedice)
            cel.Inserisci("sup.")
            cel = New RelTabCella(rig)
            cel.Inserisci("Ver.")
            If rel_par_b1_() = False Then
                cel = New RelTabCella(rig)
                cel.Inserisci("Note")
                'Verifiche --
                Dim pros(-1) As Integer
                Dim abbrs(-1) As String
                Dim prores As String = String.Empty
                ' The Quasi Permanent variant of the db section selection fills the same three
                ' outputs as in the Frequent report.
                db.ve3_prorel_fesaclt_qperm(ist, pros, abbrs, prores)
                For ir As Integer = 0 To pros.Length - 1
                    rel_verifiche_sle_fesaclt_qperm_riga(db, umcon, tab, _
                                                         stiletes, _
                                                         ist, pros(ir), abbrs(ir))
                Next
                If String.IsNullOrEmpty(prores) = False Then
                    rig = New RelTabRiga(tab)
                    cel = New RelTabCella(rig)
                    ' Six columns, the same header as the Frequent table, so the closing text
                    ' spans the full width.
                    cel.IntervalloColonne = 6
                    cel.Inserisci(prores)
                End If
            Else
                For ipro As Integer = 0 To db.ve2_nropro - 1
                    rel_verifiche_sle_fesaclt_qperm_riga(db, umcon, tab, _
                                                         stiletes, _
                                                         ist, ipro, Nothing)
                Next
            End If

            If rel_par_b14_() = True Then
                Dim fispic As String = System.IO.Path.GetTempFileName()
                ' The diagram is drawn for the Quasi Permanent case of this step and written into
                ' the temporary file path.
                file_prop_diagveri_tens_step(fispic, db, ist, TipoCaso.Quasi_Permanente, _
                                             TipoDiagrammaTensione.FessApeClsTrave, optd, False, False, _
                                             rel_par_i4_(), Drawing.Color.White)
                Dim pic As New RelEImmagine(fispic, _
                                            RelImgFormato.Jpg, _
                                            RelDimImmagine.Massime, _
                                            System.Convert.ToSingle(rel_par_d0_()), _
                                            System.Convert.ToSingle(rel_par_d1_()), _
                                            rel)
                pic.DidInserisci("Step " & db.sp3_etichetta_step_(ist, True) & " - apertura fessure nel cls ai lembi superiore ed inferiore.")
            End If

        Next
    End Sub

    ''' <summary>
    ''' Row builder for the Quasi Permanent crack table. It matches the Frequent version except for
    ''' the db query it calls.
    ''' </summary>
    Private Sub rel_verifiche_sle_fesaclt_qperm_riga(ByVal db As DBTravPrec, _
                                                     ByVal umcon As UMisConvenzioni, _
                                                     ByVal tab As RelETabella, _
                                                     ByVal opzt As UMis.OpzTesto, _
                                                     ByVal pstep As Integer, _
                                                     ByVal ppro As Integer, _
                                                     ByVal abbr As String)
        Dim fst_a As Double, ast_a As Double, ser_a As Double, sei_a As Double
        ' The verdict code and opening values come from the Quasi Permanent crack check for this
        ' step and section.
        Dim ver As Integer = db.ve3_verifica_fesaclt_qperm_(pstep, ppro, fst_a, ast_a, ser_a, sei_a)

        Dim rig As New RelTabRiga(tab)
        Dim cel As RelTabCella
        cel = New RelTabCella(rig)
        cel.Inserisci((ppro + 1).ToString())
        cel = New RelTabCella(rig)
        cel.Inserisci(db.ve2_progre(ppro), UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniNumero)
        cel = New RelTabCella(rig)
        cel.Inserisci(10 * fst_a, UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniNumero)
        cel = New RelTabCella(rig)
        cel.Inserisci(10 * ast_a, UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniNumero)
        cel = New RelTabCella(rig)
        ' Same verdict mapping as the Frequent rows: 1 to 3 mean No in red, anything else Si.
        Select Case ver
            Case 1, 2, 3
                cel.Inserisci("No", New RelStileTes(Drawing.Color.Red))
            Case Else
                cel.Inserisci("Si")
        End Select
        If abbr IsNot Nothing Then
            cel = New RelTabCella(rig)
            cel.Inserisci(abbr)
        End If
    End Sub
#End Region


#Region "Tensioni del calcestruzzo>Combinazione rara>Tensioni nel getto"
    ''' <summary>
    ''' Reports the compressive stress check in the cast-in-place concrete for the Rare combination.
    ''' There is no all-zero shortcut, so each qualifying step always gets a full table.
    ''' </summary>
    Private Sub rel_verifiche_sle_tensclg_rara(ByVal db As DBTravPrec, _
                                               ByVal umcon As UMisConvenzioni, _
                                               ByVal rel As RelRelazione)
        If db.ve2_nropro <= 0 Then
            Dim par As New RelEParagrafo(rel)
            par.Inserisci("Le verifiche non sono state eseguite.")
            Exit Sub
        End If

        Dim stiletes As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim optd As OpzDiagrammi = OpzDiagrammi.DisegnoTensClsGeRara(False)
        For ist As Integer = 0 To db.sp2_numero - 1
            ' Steps for which co3_presente_ returns False are skipped before any case or check
            ' lookup.
            If db.co3_presente_(ist, False) = False Then Continue For

            ' Only steps that have Rare cases go on; the variable name reflects no combination
            ' here.
            Dim nStepFreq As Integer = db.cs3_numero_step_(ist, TipoCaso.Rara)
            If nStepFreq <= 0 Then Continue For 'Se lo step non ha casi 
            If db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.TensClsGetto, TipoCaso.Rara, ist) = False Then Continue For

            ' The stress limit is read with index 0, unlike the crack limit, which uses index 1.
            Dim ss_lim As Double = db.ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsGetto, ist, TipoCaso.Rara, 0)
            Dim par1 As New RelEParagrafo(rel)
            par1.Inserisci(String.Format("Per lo ""step"" {0} ({1} - {2}), la verifica a SLE delle tensioni nel cls del getto in opera, per la combinazione Rara, è riassunta di seguito.", _
                                         ist + 1, db.sp2_descr(ist), db.sp3_testo_esteso_tipo_(db.sp2_tipo(ist))))
            par1.Inserisci(" Le coordinate X sono espresse in ")
            par1.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, umcon, stiletes.OpzioniSimbolo)
            par1.Inserisci(", le tensioni agenti e limite sono espresse in ")
            par1.Inserisci(UMisConvenzioni.Tipologia.Tensioni, umcon, stiletes.OpzioniSimbolo)
            par1.Inserisci(".")

            Dim par2 As New RelEParagrafo(rel)
            par2.Inserisci("La tensione di compressione massima ammessa è ")
            ' Unlike the crack limit, which is formatted by hand, this value goes through the
            ' stress unit convention with the full text options.
            par2.Inserisci(ss_lim, UMisConvenzioni.Tipologia.Tensioni, umcon, stiletes)
            par2.Inserisci(".")
            Dim par3 As New RelEParagrafo(rel)

            Dim tab As New RelETabella(rel)
            Dim rig As RelTabRiga
            Dim cel As RelTabCella
            'intestazione ---
            rig = New RelTabRiga(tab)
            cel = New RelTabCella(rig)
            cel.Inserisci("Prog.")
            cel = New RelTabCella(rig)
            cel.Inserisci("X")
            cel = New RelTabCella(rig)
            ' The stress header is a Greek s with a (-) superscript and a cls subscript. The table
            ' has four columns, or five with Note.
            cel.Inserisci("s", RelCarTipo.Greco)
            cel.Inserisci("(-)", RelPosTesto.Apice)
            cel.Inserisci("cls", RelPosTesto.Pedice)
            cel = New RelTabCella(rig)
            cel.Inserisci("Ver.")
            If rel_par_b1_() = False Then
                cel = New RelTabCella(rig)
                cel.Inserisci("Note")
                'Verifiche --
                Dim pros(-1) As Integer
                Dim abbrs(-1) As String
                Dim prores As String = String.Empty
                ' The Rare variant of the section selection; as before, pros and abbrs start empty
                ' and are read in step.
                db.ve3_prorel_tensclg_rara(ist, pros, abbrs, prores)
                For ir As Integer = 0 To pros.Length - 1
                    rel_verifiche_sle_tensclg_rara_riga(db, umcon, tab, _
                                                        stiletes, _
                                                        ist, pros(ir), abbrs(ir))
                Next
                If String.IsNullOrEmpty(prores) = False Then
                    rig = New RelTabRiga(tab)
                    cel = New RelTabCella(rig)
                    ' The span is 5 because this table has one value column fewer than the crack
                    ' tables.
                    cel.IntervalloColonne = 5
                    cel.Inserisci(prores)
                End If
            Else
                For ipro As Integer = 0 To db.ve2_nropro - 1
                    rel_verifiche_sle_tensclg_rara_riga(db, umcon, tab, _
                                                        stiletes, _
                                                        ist, ipro, Nothing)
                Next
            End If

            If rel_par_b14_() = True Then
                Dim fispic As String = System.IO.Path.GetTempFileName()
                ' The diagram type here is concrete stress in the cast-in-place part, for the Rare
                ' case of the current step.
                file_prop_diagveri_tens_step(fispic, db, ist, TipoCaso.Rara, _
                                             TipoDiagrammaTensione.TensClsGetto, optd, False, False, _
                                             rel_par_i4_(), Drawing.Color.White)
                Dim pic As New RelEImmagine(fispic, _
                                            RelImgFormato.Jpg, _
                                            RelDimImmagine.Massime, _
                                            System.Convert.ToSingle(rel_par_d0_()), _
                                            System.Convert.ToSingle(rel_par_d1_()), _
                                            rel)
                ' The caption names only stresses in the concrete, unlike the crack captions,
                ' which name both edges.
                pic.DidInserisci("Step " & db.sp3_etichetta_step_(ist, True) & " - tensioni nel cls.")
            End If

        Next
    End Sub

    ''' <summary>
    ''' Appends one stress row for section ppro of step pstep: four cells, or five when abbr is not
    ''' Nothing.
    ''' </summary>
    Private Sub rel_verifiche_sle_tensclg_rara_riga(ByVal db As DBTravPrec, _
                                                    ByVal umcon As UMisConvenzioni, _
                                                    ByVal tab As RelETabella, _
                                                    ByVal opzt As UMis.OpzTesto, _
                                                    ByVal pstep As Integer, _
                                                    ByVal ppro As Integer, _
                                                    ByVal abbr As String)
        Dim sce_c As Double, sci_c As Double, sec_c As Double, sei_c As Double
        ' Of the four stress values db fills in, only the first goes into the single stress
        ' column.
        Dim ver As Integer = db.ve3_verifica_tensclg_rara_(pstep, ppro, sce_c, sci_c, sec_c, sei_c)

        Dim rig As New RelTabRiga(tab)
        Dim cel As RelTabCella
        cel = New RelTabCella(rig)
        cel.Inserisci((ppro + 1).ToString())
        cel = New RelTabCella(rig)
        cel.Inserisci(db.ve2_progre(ppro), UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniNumero)
        cel = New RelTabCella(rig)
        ' The stress is converted through the stress unit convention; no factor of 10 is applied,
        ' unlike the crack openings.
        cel.Inserisci(sce_c, UMisConvenzioni.Tipologia.Tensioni, umcon, opzt.OpzioniNumero)
        cel = New RelTabCella(rig)
        ' The verdict mapping is the same as in the crack rows.
        Select Case ver
            Case 1, 2, 3
                cel.Inserisci("No", New RelStileTes(Drawing.Color.Red))
            Case Else
                cel.Inserisci("Si")
        End Select
        If abbr IsNot Nothing Then
            cel = New RelTabCella(rig)
            cel.Inserisci(abbr)
        End If
    End Sub
#End Region

#Region "Tensioni del calcestruzzo>Combinazione quasi permanente>Tensioni nel getto"
    ''' <summary>
    ''' Quasi Permanent counterpart of the Rare stress report. It changes only the combination, the
    ''' diagram options and the db queries.
    ''' </summary>
    Private Sub rel_verifiche_sle_tensclg_qperm(ByVal db As DBTravPrec, _
                                                ByVal umcon As UMisConvenzioni, _
                                                ByVal rel As RelRelazione)
        If db.ve2_nropro <= 0 Then
            Dim par As New RelEParagrafo(rel)
            par.Inserisci("Le verifiche non sono state eseguite.")
            Exit Sub
        End If

        Dim stiletes As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim optd As OpzDiagrammi = OpzDiagrammi.DisegnoTensClsGeQPerm(False)
        For ist As Integer = 0 To db.sp2_numero - 1
            ' The same co3_presente_ filter as the Rare report is applied before the case count.
            If db.co3_presente_(ist, False) = False Then Continue For

            Dim nStepFreq As Integer = db.cs3_numero_step_(ist, TipoCaso.Quasi_Permanente)
            If nStepFreq <= 0 Then Continue For 'Se lo step non ha casi 
            ' A step with Quasi Permanent cases but no executed stress check adds nothing to the
            ' report.
            If db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.TensClsGetto, TipoCaso.Quasi_Permanente, ist) = False Then Continue For

            ' The limit uses index 0 with the Quasi Permanent case, mirroring the Rare report.
            Dim ss_lim As Double = db.ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsGetto, ist, TipoCaso.Quasi_Permanente, 0)
            Dim par1 As New RelEParagrafo(rel)
            par1.Inserisci(String.Format("Per lo ""step"" {0} ({1} - {2}), la verifica a SLE delle tensioni nel cls del getto in opera, per la combinazione Quasi Permanente, è riassunta di seguito.", _
                                         ist + 1, db.sp2_descr(ist), db.sp3_testo_esteso_tipo_(db.sp2_tipo(ist))))
            par1.Inserisci(" Le coordinate X sono espresse in ")
            par1.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, umcon, stiletes.OpzioniSimbolo)
            par1.Inserisci(", le tensioni agenti e limite sono espresse in ")
            par1.Inserisci(UMisConvenzioni.Tipologia.Tensioni, umcon, stiletes.OpzioniSimbolo)
            par1.Inserisci(".")

            Dim par2 As New RelEParagrafo(rel)
            par2.Inserisci("La tensione di compressione massima ammessa è ")
            ' The limit is printed with its unit through the stress convention, so a change of
            ' units changes both this value and the column values.
            par2.Inserisci(ss_lim, UMisConvenzioni.Tipologia.Tensioni, umcon, stiletes)
            par2.Inserisci(".")
            Dim par3 As New RelEParagrafo(rel)

            Dim tab As New RelETabella(rel)
            Dim rig As RelTabRiga
            Dim cel As RelTabCella
            'intestazione ---
            rig = New RelTabRiga(tab)
            cel = New RelTabCella(rig)
            cel.Inserisci("Prog.")
            cel = New RelTabCella(rig)
            cel.Inserisci("X")
            cel = New RelTabCella(rig)
            cel.Inserisci("s", RelCarTipo.Greco)
            cel.Inserisci("(-)", RelPosTesto.Apice)
            cel.Inserisci("cls", RelPosTesto.Pedice)
            cel = New RelTabCella(rig)
            cel.Inserisci("Ver.")
            If rel_par_b1_() = False Then
                cel = New RelTabCella(rig)
                cel.Inserisci("Note")
                'Verifiche --
                Dim pros(-1) As Integer
                Dim abbrs(-1) As String
                Dim prores As String = String.Empty
                ' db picks the sections and notes for the Quasi Permanent stress table.
                db.ve3_prorel_tensclg_qperm(ist, pros, abbrs, prores)
                For ir As Integer = 0 To pros.Length - 1
                    rel_verifiche_sle_tensclg_qperm_riga(db, umcon, tab, _
                                                         stiletes, _
                                                         ist, pros(ir), abbrs(ir))
                Next
                If String.IsNullOrEmpty(prores) = False Then
                    rig = New RelTabRiga(tab)
                    cel = New RelTabCella(rig)
                    ' The closing text spans all five columns: Prog., X, stress, Ver. and Note.
                    cel.IntervalloColonne = 5
                    cel.Inserisci(prores)
                End If
            Else
                For ipro As Integer = 0 To db.ve2_nropro - 1
                    rel_verifiche_sle_tensclg_qperm_riga(db, umcon, tab, _
                                                         stiletes, _
                                                         ist, ipro, Nothing)
                Next
            End If

            If rel_par_b14_() = True Then
                Dim fispic As String = System.IO.Path.GetTempFileName()
                ' The diagram is drawn for the Quasi Permanent case with the cast-in-place stress
                ' diagram type, and the image is added only when rel_par_b14_ is True.
                file_prop_diagveri_tens_step(fispic, db, ist, TipoCaso.Quasi_Permanente, _
                                             TipoDiagrammaTensione.TensClsGetto, optd, False, False, _
                                             rel_par_i4_(), Drawing.Color.White)
                Dim pic As New RelEImmagine(fispic, _
                                            RelImgFormato.Jpg, _
                                            RelDimImmagine.Massime, _
                                            System.Convert.ToSingle(rel_par_d0_()), _
                                            System.Convert.ToSingle(rel_par_d1_()), _
                                            rel)
                pic.DidInserisci("Step " & db.sp3_etichetta_step_(ist, True) & " - tensioni nel cls.")
            End If

        Next
    End Sub

    ''' <summary>
    ''' Row builder for the Quasi Permanent stress table. It matches the Rare version except for the
    ''' db query it calls.
    ''' </summary>
    Private Sub rel_verifiche_sle_tensclg_qperm_riga(ByVal db As DBTravPrec, _
                                                     ByVal umcon As UMisConvenzioni, _
                                                     ByVal tab As RelETabella, _
                                                     ByVal opzt As UMis.OpzTesto, _
                                                     ByVal pstep As Integer, _
                                                     ByVal ppro As Integer, _
                                                     ByVal abbr As String)
        Dim sce_c As Double, sci_c As Double, sec_c As Double, sei_c As Double
        ' The verdict and stresses come from the Quasi Permanent stress check for this step and
        ' section.
        Dim ver As Integer = db.ve3_verifica_tensclg_qperm_(pstep, ppro, sce_c, sci_c, sec_c, sei_c)

        Dim rig As New RelTabRiga(tab)
        Dim cel As RelTabCella
        cel = New RelTabCella(rig)
        cel.Inserisci((ppro + 1).ToString())
        cel = New RelTabCella(rig)
        cel.Inserisci(db.ve2_progre(ppro), UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniNumero)
        cel = New RelTabCella(rig)
        ' Only the first returned stress is shown, converted through the stress unit convention.
        cel.Inserisci(sce_c, UMisConvenzioni.Tipologia.Tensioni, umcon, opzt.OpzioniNumero)
        cel = New RelTabCella(rig)
        ' Codes 1 to 3 print No in red; every other code prints Si.
        Select Case ver
            Case 1, 2, 3
                cel.Inserisci("No", New RelStileTes(Drawing.Color.Red))
            Case Else
                cel.Inserisci("Si")
        End Select
        ' The note cell appears only when the caller built the header with a Note column.
        If abbr IsNot Nothing Then
            cel = New RelTabCella(rig)
            cel.Inserisci(abbr)
        End If
    End Sub
#End Region

#End Region


End Module
