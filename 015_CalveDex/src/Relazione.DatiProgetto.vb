' Builds several sections of a calculation report for a prestressed beam held in a DBTravPrec:
' prestress losses, analysis steps, cross sections and their vertices, longitudinal segments, and
' tendons with their types and ducts. Each routine writes into the RelRelazione it receives.
' Paragraphs and tables are created with the report as parent, rows with their table and cells
' with their row, and no separate add call is made, so the order of the New calls is the order of
' the output. Unit-aware values go through Inserisci with a Tipologia and the umcon conventions,
' while fixed-unit values are preformatted with String.Format. Options read from the rel_par_*
' functions switch extra tables and drawings on, and each drawing is written to a fresh temporary
' file before it is embedded as an image.
Imports MideVan.RelStileTes
Imports MideVan.RelStileCella


Partial Module Relazione
    ''' <summary>
    ''' Writes two tables. The first gives the maximum effective tendon stress, the relaxation
    ''' coefficient derived from it and the load case used for creep. The second gives loss
    ''' percentages at each progressive.
    ''' </summary>
    Private Sub rel_verifiche_perdite(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, ByVal rel As MideVan.RelRelazione)
        Dim opzT As MideVan.UMis.OpzTesto = MideVan.UMis.OpzTesto.Predefinito

        Dim rpar As New MideVan.RelEParagrafo(rel)
        Dim rtab As MideVan.RelETabella
        Dim rtriga As MideVan.RelTabRiga
        Dim rcella As MideVan.RelTabCella
        With db
            rpar = New MideVan.RelEParagrafo(rel)

            rtab = New MideVan.RelETabella(rel)
            rtriga = New MideVan.RelTabRiga(rtab)
            ' The label cell also receives the stress unit symbol from umcon, so the header reads
            ' the label followed by the symbol of the current convention.
            rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Tiro massimo cavi effettivo")
            rcella.Inserisci(MideVan.UMisConvenzioni.Tipologia.Tensioni, umcon, opzT.OpzioniSimbolo)

            ' The value is passed with its Tensioni type rather than preformatted, so Inserisci
            ' shows it according to the unit convention in umcon.
            rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(Pino.cv3_SspiMax_(), MideVan.UMisConvenzioni.Tipologia.Tensioni, umcon, opzT.OpzioniNumero)
            rtriga = New MideVan.RelTabRiga(rtab)
            rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Coef. rilassamento per tiro massimo cavi effettivo (non ridotto) ")
            ' The argument to nr3_N08_CoeffRilass_ is the ratio of cv3_SspiMax_ to entry 0 of
            ' nr2_N08_Cav_fptk, for example 1400 / 1860 = 0.752688. The resulting coefficient is
            ' printed with six decimals and no unit.
            rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0:N6}", Pino.nr3_N08_CoeffRilass_(Pino.cv3_SspiMax_() / .nr2_N08_Cav_fptk(0), 0)))

            rtriga = New MideVan.RelTabRiga(rtab)
            ' The load case index comes from the module-level g_db, not from the db parameter. It
            ' is zero-based and shown one-based, so case 0 prints as "(1)".
            rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Caso di carico per fluage (" & CStr(g_db.pe2_caso + 1) & ")")
            ' The same g_db case index selects the entry of db.cs2_tipo, which is then turned into
            ' its long text by db.cs3_testo_esteso_tipo_.
            rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(.cs3_testo_esteso_tipo_(.cs2_tipo(g_db.pe2_caso)))
        End With


        ' This second table is created directly after the first, without a paragraph in between.
        rtab = New MideVan.RelETabella(rel)
        rtriga = New MideVan.RelTabRiga(rtab)
        rcella = New MideVan.RelTabCella(rtriga)
        rcella.Inserisci("% perdite per progressiva (vanno ancora moltiplicate per la percentuale di attivazione dei singoli step)")
        ' The title spans seven columns, one for each header cell in the next row: progressive,
        ' shrinkage, creep, relaxation, reduced relaxation, EC2 reduction and total.
        rcella.IntervalloColonne = 7

        rtriga = New MideVan.RelTabRiga(rtab)
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Progressiva")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Ritiro")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Fluage")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Rilassamento")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Rilass.ridotto")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Riduzione EC2")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Totale")

        ' There is one data row per progressive, from 0 to ve2_nropro - 1. When ve2_nropro is
        ' zero, only the title and header rows are written.
        For k As Integer = 0 To db.ve2_nropro - 1
            rtriga = New MideVan.RelTabRiga(rtab)
            rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0:N2}", db.ve2_progre(k)))
            ' The stored values are already percentages. The literal % is appended after N2
            ' formatting instead of using the P format, which would multiply by 100, so 3.456
            ' prints as "3.46%" with the current culture's decimal separator.
            rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0:N2}%", db.pe2_ritiro(k)))
            rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0:N2}%", db.pe2_fluage(k)))
            rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0:N2}%", db.pe2_rilass(k)))
            rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0:N2}%", db.pe2_rilrid(k)))
            ' The EC2 reduction is printed with three decimals and no percent sign, unlike the
            ' other columns in this row.
            rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0:N3}", db.pe3_riduzioneEC2_(k)))
            ' The total comes from pe3_totali_ called with the progressive index and -2, and it is
            ' printed as a percentage like the loss columns.
            rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0:N2}%", db.pe3_totali_(k, -2)))
        Next


    End Sub


    ''' <summary>
    ''' Writes a sentence with the number of analysis steps, followed by a table of each step's
    ''' type, description and left and right support type and distance.
    ''' </summary>
    Private Sub rel_step(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, ByVal rel As MideVan.RelRelazione)
        Dim opzT As MideVan.UMis.OpzTesto = MideVan.UMis.OpzTesto.Predefinito

        Dim rpar As New MideVan.RelEParagrafo(rel)
        ' The count in this sentence is sp2_numero, the same bound that limits the table loop
        ' below, so the text and the table agree.
        rpar.Inserisci("Il calcolo della trave prevede l'analisi di " & db.sp2_numero.ToString & " fasi distinte (""step"").")


        rpar = New MideVan.RelEParagrafo(rel)
        Dim rtab As New MideVan.RelETabella(rel)
        Dim rtriga As New MideVan.RelTabRiga(rtab)
        Dim rcella As MideVan.RelTabCella
        ' The first cell of the two-row header spans the three columns Step, Tipo and Descrizione.
        ' Its top and left border lines are switched off after StileCrea, so it reads as an empty
        ' corner.
        rcella = New MideVan.RelTabCella(rtriga)
        rcella.StileCrea()
        rcella.Stile.RigaSup = False
        rcella.Stile.RigaSin = False
        rcella.IntervalloColonne = 3
        ' This cell spans the four support columns that follow. Its caption ends with the length
        ' unit symbol from umcon, so the distances below share one unit.
        rcella = New MideVan.RelTabCella(rtriga)
        rcella.Inserisci("Condizioni di vincolo (distanze in ")
        rcella.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniSimbolo)
        rcella.Inserisci(")")
        rcella.IntervalloColonne = 4


        rtriga = New MideVan.RelTabRiga(rtab)
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Step")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Tipo")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Descrizione")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Tipo sx")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("d.sx ")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Tipo dx")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("d.dx ")


        ' Steps are listed in stored order, numbered from 1.
        For i As Integer = 0 To db.sp2_numero - 1
            rtriga = New MideVan.RelTabRiga(rtab)
            rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0}", i + 1))
            rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(db.sp3_testo_esteso_tipo_(db.sp2_tipo(i)))
            rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(db.sp2_descr(i))
            ' sp2_PAppSX(i) is an index into the support definitions. ap3_descr_appoggio_ turns it
            ' into text, and the distance in the next cell is converted with the length unit.
            rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(db.ap3_descr_appoggio_(db.sp2_PAppSX(i)))
            rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(db.sp2_XAppSX(i), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniNumero)
            rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(db.ap3_descr_appoggio_(db.sp2_PAppDX(i)))
            rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(db.sp2_XAppDX(i), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniNumero)

        Next

    End Sub


    ''' <summary>
    ''' Writes the sections actually used by the beam, with geometric properties in fixed units.
    ''' Depending on options, it then adds a vertex table and one drawing per used section.
    ''' </summary>
    Private Sub rel_sezioni(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, ByVal rel As MideVan.RelRelazione)
        Dim rpar As New MideVan.RelEParagrafo(rel)
        Dim num As Integer = db.ln3_numero_sezioni_utilizzate_()
        ' The wording switches between singular and plural on the count of used sections, not on
        ' se2_nro.
        If num = 1 Then
            rpar.Inserisci("La trave è definita da una sola sezione. ")
        Else
            rpar.Inserisci("La trave è definita da " & num.ToString & " sezioni. ")
        End If
        ' The units are fixed in centimetres and built from pieces, with the exponents inserted as
        ' superscripts, so the text reads [cm²] for area, [cm] for coordinates and [cm⁴] for
        ' inertia. The values below are printed with String.Format and do not go through umcon.
        rpar.Inserisci("Nella tabella seguente, l'area è riportata in [cm")
        rpar.Inserisci("2", RelPosTesto.Apice)
        rpar.Inserisci("], le coordinate del baricentro in [cm")
        rpar.Inserisci("], ed i momenti d'inerzia in [cm")
        rpar.Inserisci("4", RelPosTesto.Apice)
        rpar.Inserisci("]")

        ' An empty paragraph separates the sentence from the table, as it does before the other
        ' tables in this module.
        rpar = New MideVan.RelEParagrafo(rel)
        Dim rtab As New MideVan.RelETabella(rel)
        Dim rtriga As New MideVan.RelTabRiga(rtab)
        Dim rcella As MideVan.RelTabCella
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Sezione")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Tipo")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Descrizione")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Area")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("z") : rcella.Inserisci("g", RelPosTesto.Pedice)
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("y") : rcella.Inserisci("g", RelPosTesto.Pedice)
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("J") : rcella.Inserisci("z,g", RelPosTesto.Pedice)
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("J") : rcella.Inserisci("y,g", RelPosTesto.Pedice)

        With db
            ' Unused sections are skipped, but each row keeps its original index k + 1. If
            ' sections 1 and 3 are used and 2 is not, the rows read 1 and 3.
            For k As Integer = 0 To .se2_nro - 1
                If .ln3_sezione_utilizzata_(k) = False Then Continue For

                rtriga = New MideVan.RelTabRiga(rtab)
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0}", k + 1))
                ' The section shape is shown as the FormaSezione member name with underscores
                ' turned into spaces, so a member named A_B would print as "A B".
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(System.Enum.GetName(GetType(FormaSezione), .se2_tipo(k)).Replace("_"c, " "c))
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(.se2_descr(k))
                ' Area and moments of inertia are rounded to whole numbers, and barycentre
                ' coordinates to one decimal.
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0:N0}", .se2_AclG(k)))
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0:N1}", .se2_zbaG(k)))
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0:N1}", .se2_ybaG(k)))
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0:N0}", .se2_jzgclG(k)))
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0:N0}", .se2_jygclG(k)))
            Next
        End With

        ' The vertex table follows the properties table only when option b15 is set.
        If rel_par_b15_() Then rel_sezioni_tab_vertici(db, umcon, rel)

        Dim imm As MideVan.RelEImmagine
        Dim file As String

        ' With option b5 set, each used section gets its own drawing, in the same order and with
        ' the same filter as the table rows. Options b6, b7 and i4 are passed through to the
        ' drawing.
        If rel_par_b5_() Then
            With db
                For k As Integer = 0 To .se2_nro - 1
                    If .ln3_sezione_utilizzata_(k) = False Then Continue For
                    ' GetTempFileName creates a unique empty file and returns its path.
                    ' file_prop_sezione writes the drawing into it, and the image element then
                    ' reads that path as a JPEG.
                    file = IO.Path.GetTempFileName
                    Disegni.file_prop_sezione(file, db, k, rel_par_b6_(), rel_par_b7_(), False, rel_par_i4_(), System.Drawing.Color.White)
                    ' d0 and d1 are converted to Single and passed as the image size limits, used
                    ' with the Massime sizing mode.
                    imm = New MideVan.RelEImmagine(file, MideVan.RelImmagine.RelImgFormato.Jpg, MideVan.RelStileImm.RelDimImmagine.Massime, CSng(rel_par_d0_), CSng(rel_par_d1_), rel)
                    imm.DidInserisci(db.se3_nome_sezione_(k, True, True))
                Next
            End With
        End If
    End Sub


    ''' <summary>
    ''' Writes a grid of vertex coordinates with one column per used section and one row per vertex
    ''' index. The number of rows equals the largest vertex count among the used sections.
    ''' </summary>
    Private Sub rel_sezioni_tab_vertici(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, ByVal rel As MideVan.RelRelazione)
        Dim num As Integer = 0
        With db
            ' Only used sections count toward the row total, matching the columns written below.
            ' With vertex counts of 4 and 6, num becomes 6.
            For k As Integer = 0 To .se2_nro - 1
                If .ln3_sezione_utilizzata_(k) = False Then Continue For
                Dim nro As Integer = .se3_numero_vertici_totali_(k)
                num = Math.Max(num, nro)
            Next
        End With
        ' If no used section has any vertex, the routine returns before writing the paragraph, so
        ' the report holds no empty vertex table.
        If num <= 0 Then Return

        Dim rpar As New MideVan.RelEParagrafo(rel)
        rpar.Inserisci("La tabella seguente riassume i vertici di tutte le sezioni della trave, con coordinate in [cm].")

        Dim rtab As MideVan.RelETabella
        Dim rtriga As MideVan.RelTabRiga
        Dim rcella As MideVan.RelTabCella


        rpar = New MideVan.RelEParagrafo(rel)
        rtab = New MideVan.RelETabella(rel)
        rtriga = New MideVan.RelTabRiga(rtab)
        ' The header uses the same used-section filter as the data loop, so each header column
        ' stays above its own section's coordinates.
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Vertice")
        With db
            For j As Integer = 0 To .se2_nro - 1
                If .ln3_sezione_utilizzata_(j) = False Then Continue For
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("Sez. {0}", j + 1))
            Next
        End With


        With db
            ' Row i holds vertex i of every used section, counted across the whole outline of that
            ' section.
            For i As Integer = 0 To num - 1
                rtriga = New MideVan.RelTabRiga(rtab)
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0}", i + 1))

                For j As Integer = 0 To .se2_nro - 1
                    If .ln3_sezione_utilizzata_(j) = False Then Continue For

                    rcella = New MideVan.RelTabCella(rtriga)
                    Dim w, h As Integer
                    ' se3_contorno_da_vertice_ maps the flat vertex index to the pair w, h that
                    ' addresses se2_zver and se2_yver. It returns False when the section has fewer
                    ' vertices.
                    If .se3_contorno_da_vertice_(j, i, w, h) Then
                        ' N1 follows the current culture, so with a comma decimal separator the
                        ' point (12.5, 30) prints as "12,5; 30,0".
                        rcella.Inserisci(String.Format("{0:N1}; {1:N1}", .se2_zver(j, w, h), .se2_yver(j, w, h)))
                    Else
                        ' Sections with fewer vertices fill the extra rows with a dash. With
                        ' counts of 4 and 6, the first column shows "-" in rows 5 and 6.
                        rcella.Inserisci("-")
                    End If
                Next
            Next
        End With

    End Sub

    ''' <summary>
    ''' Describes the longitudinal segments, each bounded by a start and an end section with its
    ''' progressive. A side view of the beam follows when option b8 is set.
    ''' </summary>
    Private Sub rel_conci(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, ByVal rel As MideVan.RelRelazione)
        Dim opzT As MideVan.UMis.OpzTesto = MideVan.UMis.OpzTesto.Predefinito

        Dim rpar As New MideVan.RelEParagrafo(rel)
        ' A single segment gets a sentence naming its start and end section. Otherwise the text
        ' gives the segment count, and both cases end with the note on interpolated sections.
        If db.ln2_ninter = 1 Then
            rpar.Inserisci("La trave è composta da un solo ""concio"", definito dalle sezioni iniziale e finale. ")
        Else
            rpar.Inserisci("Lo sviluppo longitudinale della trave è definito da " & db.ln2_ninter.ToString & " ""conci"" contigui. ")
            rpar.Inserisci("Per ciascun ""concio"" è definita una sezione iniziale ed una sezione finale. ")
        End If
        rpar.Inserisci("Le sezioni intermedie sono derivate per interpolazione.")

        rpar = New MideVan.RelEParagrafo(rel)
        Dim rtab As New MideVan.RelETabella(rel)
        Dim rtriga As New MideVan.RelTabRiga(rtab)
        Dim rcella As MideVan.RelTabCella
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Concio")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Progressiva sx ") : rcella.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniSimbolo)
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Sezione sx")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Progressiva dx ") : rcella.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniSimbolo)
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Sezione dx")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Descrizione")
        With db
            ' ln3_sezioni and ln3_estremi_x_intervallo fill their output arguments for segment k.
            ' Section indices are zero-based and shown one-based, matching the numbering in the
            ' section table.
            For k As Integer = 0 To .ln2_ninter - 1
                Dim isez, fsez As Integer
                Dim progi, progf As Double
                .ln3_sezioni(k, isez, fsez)
                .ln3_estremi_x_intervallo(k, progi, progf)
                rtriga = New MideVan.RelTabRiga(rtab)
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0}", k + 1))
                ' Progressives go through the length unit of umcon, while section numbers are
                ' plain integers.
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(progi, MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniNumero)
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0}", isez + 1))
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(progf, MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniNumero)
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0}", fsez + 1))
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(.ln2_descr(k))
            Next
        End With


        If rel_par_b8_() Then
            Dim file As String = IO.Path.GetTempFileName
            ' The side view is drawn into a new temporary file and embedded as a JPEG with the
            ' same size limits as the section drawings.
            Disegni.file_prop_trave_lato(file, db, False, True, True, rel_par_i4_(), System.Drawing.Color.White)

            Dim imm As New MideVan.RelEImmagine(file, MideVan.RelImmagine.RelImgFormato.Jpg, MideVan.RelStileImm.RelDimImmagine.Massime, CSng(rel_par_d0_), CSng(rel_par_d1_), rel)
            imm.DidInserisci("Vista laterale della trave.")
        End If
    End Sub

    Private Sub rel_getto(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, ByVal rel As MideVan.RelRelazione)


    End Sub


    ''' <summary>
    ''' Describes prestressing: a table of active tendons, then the tendon types used and the duct
    ''' types used. Optional drawings of the left end section and of the side view with tendon paths
    ''' follow.
    ''' </summary>
    Private Sub rel_cavi(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, ByVal rel As MideVan.RelRelazione)
        Dim opzT As MideVan.UMis.OpzTesto = MideVan.UMis.OpzTesto.Predefinito

        ' The three counts drive the wording of the sentences. The tables themselves are filled by
        ' their own loops over all entries with per-entry filters.
        Dim num_cavi As Integer = db.cv3_numero_attivi_()
        Dim num_guaine As Integer = db.gu3_numero_utilizzate_()
        Dim num_tipi As Integer = db.tc3_numero_utilizzati_()

        Dim rpar As New MideVan.RelEParagrafo(rel)
        ' The tendon and tendon type counts must be positive. Otherwise the section is a single
        ' sentence and none of the three tables is written.
        If num_cavi <= 0 OrElse num_tipi <= 0 Then
            rpar.Inserisci("La trave non utilizza cavi da precompressione.")
            Return
        End If
        ' num_cavi counts only active tendons, which are the same ones listed by the loop below.
        rpar.Inserisci("Nella trave sono installati " & num_cavi.ToString & " cavi da precompressione rettilinei.")

        rpar = New MideVan.RelEParagrafo(rel)
        Dim rtab As New MideVan.RelETabella(rel)
        Dim rtriga As New MideVan.RelTabRiga(rtab)
        Dim rcella As MideVan.RelTabCella

        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Cavo")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Coord. z ") : rcella.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniSimbolo)
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Coord. y ") : rcella.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniSimbolo)
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Tipo cavo")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Tipo guaina")

        With db
            ' The loop covers every stored tendon and skips those with cv2_attivo equal to 0.
            ' Listed tendons keep their stored number k + 1, so the numbering can have gaps.
            For k As Integer = 0 To .cv2_nrocav - 1
                If .cv2_attivo(k) = 0 Then Continue For

                rtriga = New MideVan.RelTabRiga(rtab)
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0}", k + 1))
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(.cv2_Zcav(k), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniNumero)
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(.cv2_Ycav(k), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniNumero)
                ' Type and duct references are zero-based indices shown one-based. They therefore
                ' match the numbers in the first column of the type table and the duct table
                ' below.
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0}", .cv2_puntip(k) + 1))
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0}", .cv2_pungua(k) + 1))
            Next
        End With


        rpar = New MideVan.RelEParagrafo(rel)
        If num_tipi <= 0 Then
            rpar.Inserisci("Le caratteristiche dei cavi non sono definite.")
        ElseIf num_tipi = 1 Then
            rpar.Inserisci("Viene utilizzato un solo tipo di cavo.")
        Else
            rpar.Inserisci("Vengono utilizzati " & num_tipi.ToString & " tipi di cavo.")
        End If
        rpar = New MideVan.RelEParagrafo(rel)
        rtab = New MideVan.RelETabella(rel)
        rtriga = New MideVan.RelTabRiga(rtab)
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Tipo cavo")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Diametro ") : rcella.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniSimbolo)
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Tensione ") : rcella.Inserisci(MideVan.UMisConvenzioni.Tipologia.Tensioni, umcon, opzT.OpzioniSimbolo)
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Tiro ") : rcella.Inserisci(MideVan.UMisConvenzioni.Tipologia.Forze, umcon, opzT.OpzioniSimbolo)
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Descrizione")

        With db
            ' Only types in use are listed, each numbered by its stored index as referenced from
            ' the tendon table.
            For k As Integer = 0 To .tc2_nrotip - 1
                If .tc3_utilizzato_(k) = False Then Continue For
                rtriga = New MideVan.RelTabRiga(rtab)
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0}", k + 1))
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(.tc2_diam(k), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniNumero)
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(.tc2_tens(k), MideVan.UMisConvenzioni.Tipologia.Tensioni, umcon, opzT.OpzioniNumero)
                ' The force column comes from tc3_tiro_ rather than a stored field, and it is
                ' converted with the force unit.
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(.tc3_tiro_(k), MideVan.UMisConvenzioni.Tipologia.Forze, umcon, opzT.OpzioniNumero)
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(.tc2_descr(k))
            Next
        End With


        rpar = New MideVan.RelEParagrafo(rel)
        ' The duct sentence depends on num_guaine, but the duct table header below is written
        ' whatever the count.
        If num_guaine <= 0 Then
            rpar.Inserisci("Non si fa utilizzo di guaine.")
        ElseIf num_guaine = 1 Then
            rpar.Inserisci("Viene utilizzato un solo tipo di guaina.")
        Else
            rpar.Inserisci("Vengono utilizzati " & num_guaine.ToString & " tipi di guaina.")
        End If
        rpar = New MideVan.RelEParagrafo(rel)
        rtab = New MideVan.RelETabella(rel)
        rtriga = New MideVan.RelTabRiga(rtab)
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Tipo guaina")
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Diametro ") : rcella.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniSimbolo)
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("L. sx ") : rcella.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniSimbolo)
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("L. dx ") : rcella.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniSimbolo)

        ' The letter D is inserted with the Greek character type, so these two headers start with
        ' a Greek letter followed by "x sx" or "x dx".
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("D", RelCarTipo.Greco) : rcella.Inserisci("x sx ") : rcella.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniSimbolo)
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("D", RelCarTipo.Greco) : rcella.Inserisci("x dx ") : rcella.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniSimbolo)
        rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci("Descrizione")


        With db
            For k As Integer = 0 To .gu2_nrogua - 1
                If .gu3_utilizzata_(k) = False Then Continue For
                rtriga = New MideVan.RelTabRiga(rtab)
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(String.Format("{0}", k + 1))
                rcella = New MideVan.RelTabCella(rtriga)
                ' gu2_regola chooses how the duct diameter is stated. Rule 1 is the tendon
                ' diameter plus gu2_somdia, rule 2 is the tendon diameter times gu2_moldia, and
                ' rule 3 is the absolute gu2_diamet. Rule 0 and any other value print " - ".
                Select Case .gu2_regola(k)
                    Case 0
                        rcella.Inserisci(" - ")
                    Case 1
                        rcella.Inserisci("d")
                        rcella.Inserisci("cav", RelPosTesto.Pedice)
                        rcella.Inserisci(" + ")
                        rcella.Inserisci(.gu2_somdia(k), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniNumero)
                    Case 2
                        rcella.Inserisci("d")
                        rcella.Inserisci("cav", RelPosTesto.Pedice)
                        rcella.Inserisci(" x ")
                        ' The factor is a plain number with two decimals, so 1.5 prints as "dcav x
                        ' 1.50" with cav as a subscript.
                        rcella.Inserisci(String.Format("{0:N2}", .gu2_moldia(k)))
                    Case 3
                        rcella.Inserisci(.gu2_diamet(k), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniNumero)
                    Case Else
                        rcella.Inserisci(" - ")
                End Select
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(.gu2_LungSx(k), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniNumero)
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(.gu2_LungDx(k), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniNumero)
                ' The last two length columns, under the Greek-letter headers, come from
                ' gu2_VuotSx and gu2_VuotDx.
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(.gu2_VuotSx(k), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniNumero)
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(.gu2_VuotDx(k), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzT.OpzioniNumero)
                rcella = New MideVan.RelTabCella(rtriga) : rcella.Inserisci(.gu2_descr(k))
            Next
        End With

        If rel_par_b9_() Then
            'immagine corrispondente alla prima sezione di testata
            Dim imm As MideVan.RelEImmagine
            Dim file As String
            ' Index 0 selects the first entries of ln2_punse1 and ln2_progr. These give the
            ' section and the progressive passed to the drawing routine.
            Dim ss As Integer = db.ln2_punse1(0)
            Dim xx As Double = db.ln2_progr(0)

            file = IO.Path.GetTempFileName
            ' The same temporary-file and JPEG pattern as the other drawings is used. The four
            ' Boolean flags are passed straight to file_prop_sezione_cavi_ferri.
            Disegni.file_prop_sezione_cavi_ferri(file, db, ss, xx, True, True, False, False, rel_par_i4_(), System.Drawing.Color.White)
            imm = New MideVan.RelEImmagine(file, MideVan.RelImmagine.RelImgFormato.Jpg, MideVan.RelStileImm.RelDimImmagine.Massime, CSng(rel_par_d0_), CSng(rel_par_d1_), rel)
            imm.DidInserisci("Sezione di testata sx della trave con posizione dei cavi.")
        End If

        If rel_par_b10_() Then
            Dim imm As MideVan.RelEImmagine
            Dim file As String

            file = IO.Path.GetTempFileName
            ' The side view with tendon paths is controlled by its own option b10, independent of
            ' the section drawing above.
            Disegni.file_prop_trave_lato_cavi_ferri(file, db, False, False, True, False, False, False, rel_par_i4_(), System.Drawing.Color.White)
            imm = New MideVan.RelEImmagine(file, MideVan.RelImmagine.RelImgFormato.Jpg, MideVan.RelStileImm.RelDimImmagine.Massime, CSng(rel_par_d0_), CSng(rel_par_d1_), rel)
            imm.DidInserisci("Vista laterale della trave con tracciato dei cavi.")

        End If

    End Sub

End Module
