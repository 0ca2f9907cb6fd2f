' Builds the norm and materials part of a calculation report: concrete rows, reinforcing steel,
' prestressing cables, loss settings and cable anchorage. Every element is created by passing its
' parent to the constructor (paragraph or table into rel, row into table, cell into row), so the
' order of the New calls is the order of the output. Most values come from db arrays at index 0
' and from the nr3_ functions. Quantities with units go through umcon with a per-call
' UMis.OpzTesto, while coefficients, strains and percentages are formatted directly with
' String.Format. The three row helpers each add one row to a table the caller supplies, so their
' cell counts must match that table's columns.
Imports MideVan

Partial Module Relazione


#Region "Norma - Materiali"
    ''' <summary>
    ''' Adds one six-cell row to the caller's table: description, rck, gammac, fck, fcd and Ecm for
    ''' the step pstep. The Ecm cell also gets a " ute" or " aut" suffix. rel is not used here; only
    ''' tab receives content.
    ''' </summary>
    Private Sub rel_norma_materiali_cls_tab0_riga(ByVal db As DBTravPrec, ByVal umcon As UMisConvenzioni, ByVal rel As RelRelazione, ByVal tab As RelETabella, ByVal desc As String, ByVal pstep As Integer)
        Dim o As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        Dim rig As RelTabRiga
        Dim cell As RelTabCella

        Dim vfck, vfcd, vecm As Double


        rig = New RelTabRiga(tab)

        cell = New RelTabCella(rig)
        cell.Inserisci(desc)
        cell = New RelTabCella(rig)
        ' The concrete values are read at pstep, so the same row layout serves each step and the
        ' final table.
        cell.Inserisci(nr3_N08_clT_rck_(pstep, 0), UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)
        cell = New RelTabCella(rig)
        ' gammac is read from db at index 0 whatever pstep is. It is written as N2 text, not
        ' through umcon.
        cell.Inserisci(String.Format("{0:N2}", db.nr2_N08_ClT_Gammac(0)))
        cell = New RelTabCella(rig)
        vfck = nr3_N08_clT_fck_(pstep, 0)
        cell.Inserisci(vfck, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)
        cell = New RelTabCella(rig)
        vfcd = nr3_N08_clT_fcd_(pstep, 0)
        cell.Inserisci(vfcd, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)
        cell = New RelTabCella(rig)
        ' This is changed only after fck and fcd are written, so the zero OrdineBase applies to
        ' the Ecm cell alone.
        o.OpzioniNumero.OrdineBase = 0

        ' pstep è un parametro di questa funzione
        ' se pstep negativo siamo alla tabella finale
        vecm = nr3_N08_ClT_Ecm_(pstep, 0, 0)
        ' The suffix below goes into this same Ecm cell, not into a seventh cell.
        cell.Inserisci(vecm, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)

        ' OrElse keeps sp2_tipo from being indexed with a negative pstep. For pstep = -1 the Ecome
        ' flag decides. For pstep = 2 with sp2_tipo(2) = Taglio, EtaglioCome decides. A flag of 1
        ' prints " ute" and any other value prints " aut".
        If pstep < 0 OrElse db.sp2_tipo(pstep) <> Module1.TipoStep.Taglio Then
            ' tabella finale oppure step non di taglio
            If db.nr2_N08_clT_Ecome(0) = 1 Then cell.Inserisci(" ute") Else cell.Inserisci(" aut")
        Else
            ' step di taglio
            If db.nr2_N08_clT_EtaglioCome(0) = 1 Then cell.Inserisci(" ute") Else cell.Inserisci(" aut")
        End If

    End Sub

    ''' <summary>
    ''' Adds one five-cell row: description, a phase label, then three stress values. Both branches
    ''' write exactly five cells, so the row lines up with the same columns whichever phase applies.
    ''' </summary>
    Private Sub rel_norma_materiali_cls_tab1_riga(ByVal db As DBTravPrec, ByVal umcon As UMisConvenzioni, ByVal rel As RelRelazione, ByVal tab As RelETabella, ByVal desc As String, ByVal pstep As Integer)
        Dim o As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        Dim rig As RelTabRiga
        Dim cell As RelTabCella

        rig = New RelTabRiga(tab)

        cell = New RelTabCella(rig)
        cell.Inserisci(desc)
        cell = New RelTabCella(rig)
        Dim ERareMin, EQPermMin, E3600, ErareMax, ETagli As Double

        ' The same test as in the tab0 row, with the same short-circuit on negative pstep. Here it
        ' chooses between the "regime" and the "iniziali" layout.
        If pstep < 0 OrElse db.sp2_tipo(pstep) <> Module1.TipoStep.Taglio Then
            ' non un taglio
            cell.Inserisci("regime")

            ' pstep is passed on unchanged, including a negative value for the final table.
            ERareMin = nr3_N08_clT_EseRaraComp_Sc_(pstep, 0, 0, 1)
            cell = New RelTabCella(rig)
            cell.Inserisci(ERareMin, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)

            EQPermMin = nr3_N08_clT_EseQPComp_Sc_(pstep, 0, 0)
            cell = New RelTabCella(rig)
            cell.Inserisci(EQPermMin, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)

            E3600 = GRsigAmmInfinita
            cell = New RelTabCella(rig)
            cell.Inserisci(E3600, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)

        Else
            ' taglio
            cell.Inserisci("iniziali")

            ' In the cut phase the value is taken at the step returned by sp3_stepDiTaglio_(), not
            ' at pstep.
            ETagli = nr3_N08_clT_EseRaraComp_Sc_(sp3_stepDiTaglio_(), 0, 0, 1)
            cell = New RelTabCella(rig)
            cell.Inserisci(ETagli, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)

            ' A " - " placeholder fills the column that holds the EseQPComp value in the other
            ' branch, so the last value stays in the fifth column.
            cell = New RelTabCella(rig)
            cell.Inserisci(" - ")

            ErareMax = GRsigAmmInfinita
            cell = New RelTabCella(rig)
            cell.Inserisci(ErareMax, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)
        End If


    End Sub

    ''' <summary>
    ''' Adds the same six columns as the tab0 row, but from the clG functions at index 0 only. It
    ''' does not depend on any step and adds no ute/aut suffix.
    ''' </summary>
    Private Sub rel_norma_materiali_cls_tab2_riga(ByVal db As DBTravPrec, ByVal umcon As UMisConvenzioni, ByVal rel As RelRelazione, ByVal tab As RelETabella, ByVal desc As String)
        Dim o As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        Dim rig As RelTabRiga
        Dim cell As RelTabCella

        Dim vfck, vfcd, vecm As Double

        rig = New RelTabRiga(tab)
        cell = New RelTabCella(rig)
        cell.Inserisci(desc)
        cell = New RelTabCella(rig)

        ' Unlike the tab0 row, gammac here comes from nr3_N08_clG_gammac_ rather than from a db
        ' array. It is still written as N2 text.
        cell.Inserisci(nr3_N08_clG_rck_(0), UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)
        cell = New RelTabCella(rig)

        cell.Inserisci(String.Format("{0:N2}", nr3_N08_clG_gammac_(0)))
        cell = New RelTabCella(rig)

        vfck = nr3_N08_clG_fck_(0)
        cell.Inserisci(vfck, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)
        cell = New RelTabCella(rig)

        vfcd = nr3_N08_clG_fcd_(0)
        cell.Inserisci(vfcd, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)
        cell = New RelTabCella(rig)

        ' OrdineBase is left at its default here, so Ecm may be scaled differently from the tab0
        ' row, where it is set to 0.
        vecm = nr3_N08_ClG_Ecm_(0)
        cell.Inserisci(vecm, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)
    End Sub

    ''' <summary>
    ''' Writes the steel description, then a two-row table with five columns: type, gamma_s, fyk,
    ''' fyd and E. It ends with a sentence on how the homogenisation coefficient is defined.
    ''' </summary>
    Private Sub rel_norma_materiali_ferro(ByVal db As DBTravPrec, ByVal umcon As UMisConvenzioni, ByVal rel As RelRelazione)
        Dim o As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim p As RelEParagrafo
        Dim tab As RelETabella
        Dim rig As RelTabRiga
        Dim cell As RelTabCella

        p = New RelEParagrafo(rel)
        p.Inserisci("Descrizione: " & nr3_N08_fer_des_(0))

        tab = New RelETabella(rel)
        rig = New RelTabRiga(tab)
        cell = New RelTabCella(rig)
        cell.Inserisci("Tipo")
        cell = New RelTabCella(rig)
        ' Each letter written with RelCarTipo.Greco is followed by its subscript. The unit part of
        ' a header comes from umcon with OpzioniSimbolo, the same umcon used for the numbers below
        ' it.
        cell.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        cell.Inserisci("s", RelStileTes.RelPosTesto.Pedice)
        cell = New RelTabCella(rig)
        cell.Inserisci("f")
        cell.Inserisci("yk", RelStileTes.RelPosTesto.Pedice)
        cell.Inserisci(UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniSimbolo)
        cell = New RelTabCella(rig)
        cell.Inserisci("f")
        cell.Inserisci("yd", RelStileTes.RelPosTesto.Pedice)
        cell.Inserisci(UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniSimbolo)
        cell = New RelTabCella(rig)
        cell.Inserisci("E")
        cell.Inserisci(UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniSimbolo)

        rig = New RelTabRiga(tab)
        Dim vfyk, vfyd, vEs As Double

        cell = New RelTabCella(rig)
        ' The stored type must be a defined member of TipoFerri_N08, because GetName returns
        ' Nothing otherwise and Replace is then called on it. Underscores in the member name are
        ' shown as spaces.
        cell.Inserisci(System.Enum.GetName(GetType(Module1.TipoFerri_N08), db.nr2_N08_Fer_Tipo(0)).Replace("_"c, " "c))
        cell = New RelTabCella(rig)
        cell.Inserisci(String.Format("{0:N2}", nr3_N08_fer_gammas_(0)))
        cell = New RelTabCella(rig)
        vfyk = nr3_N08_fer_fyk_(0)
        cell.Inserisci(vfyk, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)
        cell = New RelTabCella(rig)
        vfyd = nr3_N08_fer_fyd_(0)
        cell.Inserisci(vfyd, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)
        cell = New RelTabCella(rig)
        ' Es is requested with -1 as its first argument, the same value the concrete rows use for
        ' the final table.
        vEs = nr3_N08_fer_Es_(-1, 0, 0)
        cell.Inserisci(vEs, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)

        p = New RelEParagrafo(rel)
        p.Inserisci("Il coefficiente di omogeneizzazione, per le verifiche in esercizio, ")
        ' A flag of 1 prints the fixed coefficient with one decimal. Any other value prints the
        ' sentence about the ratio of elastic moduli.
        If db.nr2_N08_Fer_UsaN(0) = 1 Then
            p.Inserisci(String.Format("è definito convenzionalmente pari a {0:N1}.", db.nr2_N08_Fer_Omogen(0)))
        Else
            p.Inserisci("è definito dal rapporto dei moduli elastici dei materiali.")
        End If
    End Sub

    ''' <summary>
    ''' Writes the cable type, then two tables. The first has six columns (gamma_s, fptk, two design
    ''' strengths, Es, strain); the second has three (fp(1)k and two stresses). The header labels
    ''' and the data cells are matched only by their order.
    ''' </summary>
    Private Sub rel_norma_materiali_cavi(ByVal db As DBTravPrec, ByVal umcon As UMisConvenzioni, ByVal rel As RelRelazione)
        Dim o As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        Dim p As RelEParagrafo
        Dim tab As RelETabella
        Dim rig As RelTabRiga
        Dim cell As RelTabCella

        p = New RelEParagrafo(rel)
        ' The same enum-name rule as for the steel type applies, here with TipoCavi_N08. The
        ' diagram sentence after it is fixed text.
        p.Inserisci("Tipo cavo: " & System.Enum.GetName(GetType(Module1.TipoCavi_N08), db.nr2_N08_Cav_Tipo(0)).Replace("_"c, " "c) & ".")

        p.Inserisci(" Tipo diagramma: bilatera con secondo tratto inclinato.")

        ' This paragraph is left empty, so it only separates the type text from the table.
        p = New RelEParagrafo(rel)

        tab = New RelETabella(rel)
        rig = New RelTabRiga(tab)

        cell = New RelTabCella(rig)
        cell.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        cell.Inserisci("s", RelStileTes.RelPosTesto.Pedice)

        cell = New RelTabCella(rig)
        cell.Inserisci("f")
        cell.Inserisci("ptk", RelStileTes.RelPosTesto.Pedice)
        cell.Inserisci(UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniSimbolo)

        cell = New RelTabCella(rig)
        cell.Inserisci("f")
        cell.Inserisci("p(1)d", RelStileTes.RelPosTesto.Pedice)
        cell.Inserisci(UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniSimbolo)
        cell = New RelTabCella(rig)
        cell.Inserisci("f")
        cell.Inserisci("p(le)d", RelStileTes.RelPosTesto.Pedice)
        cell.Inserisci(UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniSimbolo)
        cell = New RelTabCella(rig)
        cell.Inserisci("E")
        cell.Inserisci("s", RelStileTes.RelPosTesto.Pedice)
        cell.Inserisci(UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniSimbolo)
        cell = New RelTabCella(rig)
        cell.Inserisci("e", RelStileTes.RelCarTipo.Greco)
        cell.Inserisci("p(le)d", RelStileTes.RelPosTesto.Pedice)

        rig = New RelTabRiga(tab)

        cell = New RelTabCella(rig)
        ' fptk is read from db and written through umcon. gammas is written as N2 text only.
        cell.Inserisci(String.Format("{0:N2}", db.nr2_N08_Cav_Gammas(0)))
        cell = New RelTabCella(rig)
        cell.Inserisci(db.nr2_N08_Cav_fptk(0), UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)
        cell = New RelTabCella(rig)

        Dim vcav_fud As Double
        ' The column headed p(1)d receives nr3_N08_cav_fud_, and the p(le)d column receives
        ' nr3_N08_cav_fyd_.
        vcav_fud = nr3_N08_cav_fud_(0)
        cell.Inserisci(vcav_fud, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)

        Dim vfyd As Double
        vfyd = nr3_N08_cav_fyd_(0)
        cell = New RelTabCella(rig)
        cell.Inserisci(vfyd, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)

        Dim vEs As Double
        vEs = nr3_N08_cav_Es_()
        cell = New RelTabCella(rig)
        cell.Inserisci(vEs, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)

        Dim veyd As Double
        veyd = nr3_N08_cav_eyd_(0)
        cell = New RelTabCella(rig)
        ' The strain is written as six-decimal text with no unit, which matches the header's lack
        ' of a unit symbol.
        cell.Inserisci(String.Format("{0:N6}", veyd))

        ' This is a second, separate table whose three headers are paired with the three cells of
        ' the row that follows.
        tab = New RelETabella(rel)
        rig = New RelTabRiga(tab)

        cell = New RelTabCella(rig)
        cell.Inserisci("f")
        cell.Inserisci("p(1)k", RelStileTes.RelPosTesto.Pedice)
        cell.Inserisci(UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniSimbolo)
        cell = New RelTabCella(rig)
        cell.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        cell.Inserisci("spi", RelStileTes.RelPosTesto.Pedice)
        cell.Inserisci(UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniSimbolo)
        cell = New RelTabCella(rig)
        cell.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        cell.Inserisci("sp", RelStileTes.RelPosTesto.Pedice)
        cell.Inserisci(UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniSimbolo)

        rig = New RelTabRiga(tab)
        cell = New RelTabCella(rig)
        ' The fp(1)k column is filled from db.nr2_N08_Cav_fyk.
        cell.Inserisci(db.nr2_N08_Cav_fyk(0), UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)
        cell = New RelTabCella(rig)
        Dim vcassi As Double
        ' The same ssi(0, -1) value is printed again in the loss table, as the maximum cable pull.
        vcassi = nr3_N08_cav_ssi_(0, -1)
        cell.Inserisci(vcassi, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)
        cell = New RelTabCella(rig)
        Dim vcrilass As Double
        vcrilass = nr3_N08_cav_sRa_(0)
        cell.Inserisci(vcrilass, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)

    End Sub

    ''' <summary>
    ''' Writes a two-column label/value table of shrinkage, creep, relaxation and loss-reduction
    ''' settings. It then writes a four-column table of the share of each loss activated per step.
    ''' </summary>
    Private Sub rel_norma_materiali_perdite(ByVal db As DBTravPrec, ByVal umcon As UMisConvenzioni, ByVal rel As RelRelazione)
        Dim o As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim p As RelEParagrafo
        Dim tab As RelETabella
        Dim rig As RelTabRiga
        Dim cell As RelTabCella

        Dim str As String

        ' These two paragraphs stay empty and only add spacing before the first table.
        p = New RelEParagrafo(rel)

        p = New RelEParagrafo(rel)

        tab = New RelETabella(rel)

        rig = New RelTabRiga(tab)
        cell = New RelTabCella(rig)
        cell.Inserisci("e", RelStileTes.RelCarTipo.Greco)
        cell.Inserisci("ritiro", RelStileTes.RelPosTesto.Pedice)
        cell.Inserisci(" (%)")
        cell = New RelTabCella(rig)
        ' The strain is multiplied by 100 to print it as a percentage with six decimals.
        cell.Inserisci(String.Format("{0:N6}", 100 * nr3_N08_EpsRitiro_()))
        rig = New RelTabRiga(tab)
        cell = New RelTabCella(rig)
        cell.Inserisci("Molt. ")
        cell.Inserisci("e", RelStileTes.RelCarTipo.Greco)
        cell.Inserisci("fluage", RelStileTes.RelPosTesto.Pedice)
        cell = New RelTabCella(rig)
        cell.Inserisci(String.Format("{0:N6}", nr3_N08_MoltEpsFluage_()))
        rig = New RelTabRiga(tab)
        cell = New RelTabCella(rig)
        ' Because + binds tighter than &, the class is incremented before concatenation. A stored
        ' class of 1 prints "classe 2", so the stored index starts at 0.
        cell.Inserisci("Ro1000 (classe " & db.pe2_classecavi(0) + 1 & ")")
        cell = New RelTabCella(rig)
        ' The value is read with the stored, zero-based class as the second index. A class of 1
        ' reads pe2_ro1000(0, 1), which matches the label "classe 2".
        cell.Inserisci(String.Format("{0:N6}", db.pe2_ro1000(0, db.pe2_classecavi(0))))

        rig = New RelTabRiga(tab)
        cell = New RelTabCella(rig)
        cell.Inserisci("Coef. riduzione rilassamento (inter. con viscosita' e ritiro)  [EC2 5.10.6]")
        cell = New RelTabCella(rig)
        cell.Inserisci(String.Format("{0:N6}", db.pe2_ril_coefRid(0)))
        rig = New RelTabRiga(tab)
        cell = New RelTabCella(rig)
        cell.Inserisci("Riduzione perdite totali - denominatore formula (5.46) [EC2 5.10.6]")
        cell = New RelTabCella(rig)
        ' Only a flag of exactly 1 prints "SI". Any other value prints "NO".
        If db.pe2_attivaRiduzEC2(0) = 1 Then str = "SI" Else str = "NO"
        cell.Inserisci(str)

        If True Then
            rig = New RelTabRiga(tab)
            cell = New RelTabCella(rig)
            ' The label records whether the overstrength option is on (a flag of 1) and cites the
            ' norm clause. The unit symbol is appended to the same cell.
            str = "Tiro massimo cavi da Norma ("
            If db.nr2_N08_Cav_usaSvr(0) = 1 Then
                str = str & "con sovraresistenza) "
            Else
                str = str & "senza sovraresistenza) "
            End If
            str = str & "[4.1.8.1.5]"
            cell.Inserisci(str)
            cell.Inserisci(UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniSimbolo)
            cell = New RelTabCella(rig)
            cell.Inserisci(nr3_N08_cav_ssi_(0, -1), UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)
            rig = New RelTabRiga(tab)
            cell = New RelTabCella(rig)
            cell.Inserisci("Coef. rilassamento per tiro massimo cavi da Norma (non ridotto) ")
            cell = New RelTabCella(rig)
            ' The relaxation coefficient is evaluated at the ratio of maximum pull to fptk. For
            ' example, 1400 / 1860 ≈ 0.753 is passed as the first argument. With fptk equal to 0
            ' the Double division gives Infinity or NaN instead of raising an error.
            cell.Inserisci(String.Format("{0:N6}", nr3_N08_CoeffRilass_(nr3_N08_cav_ssi_(0, -1) / db.nr2_N08_Cav_fptk(0), 0)))
        End If


        ' This starts a new table. Its title cell spans the four columns of the header row below
        ' it.
        tab = New RelETabella(rel)
        rig = New RelTabRiga(tab)
        cell = New RelTabCella(rig)
        cell.Inserisci("% perdite attivate nei vari ""step""")
        cell.IntervalloColonne = 4
        rig = New RelTabRiga(tab)
        cell = New RelTabCella(rig)
        cell.Inserisci("Step")
        cell = New RelTabCella(rig)
        cell.Inserisci("Ritiro")
        cell = New RelTabCella(rig)
        cell.Inserisci("Fluage")
        cell = New RelTabCella(rig)
        cell.Inserisci("Rilassamento")

        ' se la riduzione EC2 se non si è verificato il taglio viene fatto a phase 2 in unica soluzione
        ' e i dati salvati sono aggiornati allo step finale
        ' allora qua non bisogna mostrare il comportamento step per step come nelle tabelle
        If db.sp2_perdite(0) = 2 AndAlso db.sp2_numero > 1 AndAlso db.sp2_tipo(db.sp2_numero - 1) = Module1.TipoStep.TempoInfinito Then
            ' se perdite = 2 e l'ultimo step è un tempo infinito
            ' riduzioni perdite ec2, sono step allo step della tabella
            rig = New RelTabRiga(tab)
            ' The combined row uses the percentages stored at step index 0 for steps 1 to n-1.
            ' With sp2_numero = 5 it prints "1-4", then a row "5" with the values at index 4. The
            ' sp2_numero > 1 test keeps that range non-empty. AndAlso also keeps sp2_tipo from
            ' being read at index -1.
            cell = New RelTabCella(rig)
            cell.Inserisci(String.Format("1-{0}", db.sp2_numero - 1))
            cell = New RelTabCella(rig)
            cell.Inserisci(String.Format("{0:N1}%", 100 * db.sp3_ritiro_(0)))
            cell = New RelTabCella(rig)
            cell.Inserisci(String.Format("{0:N1}%", 100 * db.sp3_fluage_(0)))
            cell = New RelTabCella(rig)
            cell.Inserisci(String.Format("{0:N1}%", 100 * db.sp3_rilass_(0)))
            rig = New RelTabRiga(tab)
            cell = New RelTabCella(rig)
            cell.Inserisci(String.Format("{0}", db.sp2_numero))
            cell = New RelTabCella(rig)
            cell.Inserisci(String.Format("{0:N1}%", 100 * db.sp3_ritiro_(db.sp2_numero - 1)))
            cell = New RelTabCella(rig)
            cell.Inserisci(String.Format("{0:N1}%", 100 * db.sp3_fluage_(db.sp2_numero - 1)))
            cell = New RelTabCella(rig)
            cell.Inserisci(String.Format("{0:N1}%", 100 * db.sp3_rilass_(db.sp2_numero - 1)))
        Else
            ' altrimenti, se bilineare o perdite = 2 ma non tempo infinito
            For i As Integer = 0 To db.sp2_numero - 1
                ' One row per step, numbered from 1. With sp2_numero = 0 the loop does not run,
                ' and the table keeps only its title and header. Each stored fraction is
                ' multiplied by 100: 0.25 prints as 25.0%.
                rig = New RelTabRiga(tab)
                cell = New RelTabCella(rig)
                cell.Inserisci(String.Format("{0}", i + 1))
                cell = New RelTabCella(rig)
                cell.Inserisci(String.Format("{0:N1}%", 100 * db.sp3_ritiro_(i)))
                cell = New RelTabCella(rig)
                cell.Inserisci(String.Format("{0:N1}%", 100 * db.sp3_fluage_(i)))
                cell = New RelTabCella(rig)
                cell.Inserisci(String.Format("{0:N1}%", 100 * db.sp3_rilass_(i)))
            Next
        End If


    End Sub

    ''' <summary>
    ''' Writes the anchorage heading, a line of coefficients and strengths, and the three cable
    ''' stresses. It ends with a table of transmission and anchorage lengths, with one row for each
    ''' cable type used by at least one cable.
    ''' </summary>
    Private Sub rel_ancoraggio_cavi(ByVal db As DBTravPrec, ByVal umcon As UMisConvenzioni, ByVal rel As RelRelazione)
        Dim o As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim p As RelEParagrafo
        Dim tab As RelETabella
        Dim rig As RelTabRiga
        Dim cell As RelTabCella

        p = New RelEParagrafo(rel)
        ' The unit symbol closes the heading sentence, and the stresses printed below are written
        ' through the same umcon.
        p.Inserisci("Trasferimento della precompressione e ancoraggio della forza di trazione allo stato limite ultimo [EC2 8.10.2], tensioni in ")
        p.Inserisci(UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniSimbolo)
        p.Inserisci(".")

        p = New RelEParagrafo(rel)
        p.Inserisci("h", RelStileTes.RelCarTipo.Greco)
        p.Inserisci("p1", RelStileTes.RelPosTesto.Pedice)
        p.Inserisci("=")
        ' The five coefficients are read from the global parameter set and printed with ToString.
        ' They follow the current culture and do not pass through umcon.
        p.Inserisci(g_dp.ParGlo(0).ParDouble(39).ToString)
        p.Inserisci(" ; h", RelStileTes.RelCarTipo.Greco)
        p.Inserisci("1", RelStileTes.RelPosTesto.Pedice)
        p.Inserisci("=")
        p.Inserisci(g_dp.ParGlo(0).ParDouble(40).ToString)
        p.Inserisci(" ; a", RelStileTes.RelCarTipo.Greco)
        p.Inserisci("1", RelStileTes.RelPosTesto.Pedice)
        p.Inserisci("=")
        p.Inserisci(g_dp.ParGlo(0).ParDouble(41).ToString)
        p.Inserisci(" ; a", RelStileTes.RelCarTipo.Greco)
        p.Inserisci("2", RelStileTes.RelPosTesto.Pedice)
        p.Inserisci("=")
        p.Inserisci(g_dp.ParGlo(0).ParDouble(42).ToString)
        p.Inserisci(" ; h", RelStileTes.RelCarTipo.Greco)
        p.Inserisci("p2", RelStileTes.RelPosTesto.Pedice)
        p.Inserisci("=")
        p.Inserisci(g_dp.ParGlo(0).ParDouble(43).ToString)

        p.Inserisci(" ; f")
        p.Inserisci("ctd", RelStileTes.RelPosTesto.Pedice)
        p.Inserisci("=")
        Dim vfctd As Double
        ' fctd and fbpt are requested with -1 as their step argument, while fbpd takes only the
        ' index 0.
        vfctd = nr3_N08_clT_fctd_(-1, 0)
        p.Inserisci(vfctd, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)

        p.Inserisci(" ; f")
        p.Inserisci("bpt", RelStileTes.RelPosTesto.Pedice)
        p.Inserisci("=")
        Dim vfbpt As Double
        vfbpt = nr3_N08_anc_fbpt_(-1, 0)
        p.Inserisci(vfbpt, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)

        p.Inserisci(" ; f")
        p.Inserisci("bpd", RelStileTes.RelPosTesto.Pedice)
        p.Inserisci("=")
        Dim vfbpd As Double
        vfbpd = nr3_N08_anc_fbpd_(0)
        p.Inserisci(vfbpd, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)

        ' Each stress goes in its own paragraph, with tabs around the value to align the three
        ' lines.
        p = New RelEParagrafo(rel)
        p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        p.Inserisci("pm0", RelStileTes.RelPosTesto.Pedice)
        p.Inserisci(vbTab & "=")
        p.Inserisci(db.an2_Spm0, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)
        p.Inserisci(vbTab & "(valore medio nelle zone di testata trave)")
        p = New RelEParagrafo(rel)
        p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        p.Inserisci("pminf", RelStileTes.RelPosTesto.Pedice)
        p.Inserisci(vbTab & "=")
        p.Inserisci(db.an2_Spminf, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)
        p.Inserisci(vbTab & "(valore medio nelle zone di testata trave)")
        p = New RelEParagrafo(rel)
        p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        p.Inserisci("pd", RelStileTes.RelPosTesto.Pedice)
        p.Inserisci(vbTab & "=")
        p.Inserisci(db.an2_Spd, UMisConvenzioni.Tipologia.Sconosciuta, umcon, o.OpzioniNumero)

        p = New RelEParagrafo(rel)

        tab = New RelETabella(rel)
        rig = New RelTabRiga(tab)
        cell = New RelTabCella(rig)
        cell.Inserisci("Lunghezze di trasmissione e ancoraggio [cm]")
        ' The title spans the six columns of the header row below it.
        cell.IntervalloColonne = 6
        rig = New RelTabRiga(tab)
        cell = New RelTabCella(rig)
        cell.Inserisci("Tipo cavo")
        cell = New RelTabCella(rig)
        cell.Inserisci("f", RelStileTes.RelCarTipo.Greco)
        cell = New RelTabCella(rig)
        cell.Inserisci("lpt")
        cell = New RelTabCella(rig)
        cell.Inserisci("lpt1")
        cell = New RelTabCella(rig)
        cell.Inserisci("lpt2")
        cell = New RelTabCella(rig)
        cell.Inserisci("lbpd")

        ' For each cable type, the inner loop checks whether any cable points to it. Types with no
        ' cable get no row. With three types and cables pointing only to types 0 and 2, the rows
        ' printed are "1" and "3".
        For i As Integer = 0 To db.tc2_nrotip - 1
            Dim uso As Integer = 0
            ' The loop exits at the first cable that uses type i, so uso is only ever 0 or 1.
            For ii As Integer = 0 To db.cv2_nrocav - 1
                If db.cv2_puntip(ii) = i Then
                    uso = 1
                    Exit For
                End If
            Next
            If uso = 1 Then
                rig = New RelTabRiga(tab)
                cell = New RelTabCella(rig)
                cell.Inserisci((i + 1).ToString)
                cell = New RelTabCella(rig)
                ' The diameter is rounded to two decimals and written as plain text, not through
                ' umcon.
                cell.Inserisci(Math.Round(db.tc2_diam(i), 2).ToString)

                Dim vanc_lpt0, vanc_lpt1, vanc_lpt2, vanc_lbpd As Double
                ' The three transmission lengths all use the type's diameter and the mean stress
                ' an2_Spm0. They are written as lengths through umcon, unlike the other values in
                ' this file.
                vanc_lpt0 = nr3_N08_anc_lpt0_(db.tc2_diam(i), db.an2_Spm0, -1, 0)
                cell = New RelTabCella(rig)
                cell.Inserisci(vanc_lpt0, UMisConvenzioni.Tipologia.Lunghezze, umcon, o.OpzioniNumero)

                vanc_lpt1 = nr3_N08_anc_lpt1_(db.tc2_diam(i), db.an2_Spm0, -1, 0)
                cell = New RelTabCella(rig)
                cell.Inserisci(vanc_lpt1, UMisConvenzioni.Tipologia.Lunghezze, umcon, o.OpzioniNumero)

                vanc_lpt2 = nr3_N08_anc_lpt2_(db.tc2_diam(i), db.an2_Spm0, -1, 0)
                cell = New RelTabCella(rig)
                cell.Inserisci(vanc_lpt2, UMisConvenzioni.Tipologia.Lunghezze, umcon, o.OpzioniNumero)

                ' The anchorage length uses the diameter together with an2_Spminf and an2_Spd, not
                ' an2_Spm0.
                vanc_lbpd = nr3_N08_anc_lbpd_(db.tc2_diam(i), db.an2_Spminf, db.an2_Spd, 0)
                cell = New RelTabCella(rig)
                cell.Inserisci(vanc_lbpd, UMisConvenzioni.Tipologia.Lunghezze, umcon, o.OpzioniNumero)
            End If
        Next

    End Sub
#End Region

End Module
