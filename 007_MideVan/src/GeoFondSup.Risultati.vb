' Writes the result sections of the calculation report for shallow foundations, through two
' overloads of DescrizioneRisultati: one for undrained bearing capacity results and one for
' drained sliding resistance results. Each overload follows the same path. It adds an introductory
' paragraph and a parameter table, then a second paragraph and a verification table. Every table
' starts with a grey header row, followed by one row per pair of load case i and result j,
' labelled "i-j". Load case dc(i) is paired with result array i, so both lists must be
' index-aligned. Cells are added left to right, so each data row must produce exactly as many
' cells as its header row, counting any column span.
#Region "Imports"

Imports System.Math
Imports MideVan.GeoComune
Imports MideVan.UMis


#End Region 'Imports

Partial Public Module GeoFondSup

#Region "Metodi"

#Region "Routine di Supporto"

#Region "Risultati"

    ''' <summary>
    ''' Reports undrained bearing capacity results. Each dpp(i) is the array of results belonging to
    ''' load case dc(i). Only min(dpp.Count, dc.Count) cases are written, so extra entries in the
    ''' longer list are ignored. Each dpp(i) must be a non-null array, because its Length drives the
    ''' inner loops of both tables. The calculation options ocal only affect the "(trascurato)" note
    ''' on the surcharge.
    ''' </summary>
    Public Sub DescrizioneRisultati(ByVal dc As IList(Of GeoDatiFondSupCasoCarico), ByVal dpp As IList(Of GeoDatiFondSupCapPortNonDrenata()), ByVal ocal As OpzCalcolo, ByVal orel As OpzRelazione)

        'Imposto gli Opzioni di testo
        Dim ot As UMis.OpzTesto = OpzTesto.Predefinito
        ' These report element variables are reassigned for every paragraph, table, row and cell.
        ' The newest object is always built on the previous one: a table on the report, a row on
        ' the table, a cell on the row.
        Dim par As RelEParagrafo = Nothing
        Dim tab As RelETabella = Nothing
        Dim riga As RelTabRiga = Nothing
        Dim cella As RelTabCella = Nothing

        ' i walks the load cases and j walks the results of the current case. In both tables they
        ' form the 1-based row label.
        Dim i, j As Integer
        Dim n As Integer
        ' dg and dm hold the already formatted limit and applied values. They are reused inside
        ' the "SI (...)" verification text, so the text shows exactly the numbers printed in the
        ' cells.
        Dim dm As String
        Dim dg As String

        tab = Nothing
        riga = Nothing
        cella = Nothing

        'Numero dei casi da elaborare
        n = Min(dpp.Count, dc.Count)

        'Creazione dei paragrafi per i risultati

        'Capacita' portante
        par = New RelEParagrafo(orel.Relazione)
        ' The three Inserisci calls append to the same paragraph, so together they read as one
        ' continuous sentence.
        par.Inserisci("La seguente tabella elenca il valore della resistenza al taglio non drenata, ")
        par.Inserisci("del peso di volume totale, del sovraccarico totale, ")
        par.Inserisci("ed i fattori e coefficienti introdotti per il calcolo della capacità portante.")

        tab = New RelETabella(orel.Relazione)

        ' Every header cell repeats the same steps: create a style with StileCrea, set a light
        ' grey background, then insert the symbol. Subscripts are added as separate runs with the
        ' Pedice position.
        riga = New RelTabRiga(tab)
        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("Caso")

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        ' The "g" is inserted with the Greek character type, and the following run is its
        ' subscript. The same pattern is used for each partial factor column.
        cella.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        cella.Inserisci("su", RelStileTes.RelPosTesto.Pedice)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        cella.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("s")
        cella.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
        cella.Inserisci(" ")
        cella.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniSimbolo)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        cella.Inserisci(" ")
        cella.Inserisci(UMisConvenzioni.Tipologia.PesiDiVolume, orel.UMConvenzioni, ot.OpzioniSimbolo)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("q")
        cella.Inserisci("t", RelStileTes.RelPosTesto.Pedice)
        cella.Inserisci(" ")
        cella.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniSimbolo)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("N")
        cella.Inserisci("c", New RelStileTes(RelStileTes.RelPosTesto.Pedice))

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("s")
        cella.Inserisci("c", New RelStileTes(RelStileTes.RelPosTesto.Pedice))

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("d")
        cella.Inserisci("c", New RelStileTes(RelStileTes.RelPosTesto.Pedice))

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("i")
        cella.Inserisci("bc", New RelStileTes(RelStileTes.RelPosTesto.Pedice))

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("i")
        cella.Inserisci("lc", New RelStileTes(RelStileTes.RelPosTesto.Pedice))

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("b")
        cella.Inserisci("c", New RelStileTes(RelStileTes.RelPosTesto.Pedice))

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("g")
        cella.Inserisci("c", New RelStileTes(RelStileTes.RelPosTesto.Pedice))

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("t")
        cella.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
        cella.Inserisci(" ")
        cella.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniSimbolo)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        ' Both q_lim headers use the same RelStileTes options as the R_d and E_d headers of the
        ' verification tables. The subscript run repeats those options together with the Pedice
        ' position.
        cella.Inserisci("q", New RelStileTes(False, True))
        cella.Inserisci("lim,c", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
        cella.Inserisci(" ")
        cella.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniSimbolo)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("q", New RelStileTes(False, True))
        cella.Inserisci("lim,q", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
        cella.Inserisci(" ")
        cella.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniSimbolo)

        ' The outer loop runs over load cases and the inner loop over the results of each case. A
        ' case with an empty result array adds no rows.
        For i = 0 To n - 1

            For j = 0 To dpp(i).Length - 1

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                ' The label is 1-based. For example, i = 0 and j = 2 produce "1-3".
                cella.Inserisci(String.Format("{0}-{1}", i + 1, j + 1))

                If dpp(i)(j).CalcoloEseguitoCorrettamente = True Then

                    cella = New RelTabCella(riga)
                    ' The soil partial factors belong to the load case, not to the single result,
                    ' so every row of case i shows the same values. When the case does not use
                    ' soil factors, a dash is written instead.
                    If dc(i).UsaFsTerreno = True Then
                        cella.Inserisci(String.Format("{0:N2}", dc(i).FsTerreno.GammaSu))
                    Else
                        cella.Inserisci(" - ")
                    End If

                    cella = New RelTabCella(riga)
                    If dc(i).UsaFsTerreno = True Then
                        cella.Inserisci(String.Format("{0:N2}", dc(i).FsTerreno.GammaGt))
                    Else
                        cella.Inserisci(" - ")
                    End If

                    cella = New RelTabCella(riga)
                    ' This Inserisci overload takes a raw value together with its typology. The
                    ' value is converted and formatted according to the report's unit conventions
                    ' and numeric options.
                    cella.Inserisci(dpp(i)(j).TerSuMedio, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniNumero)
                    cella = New RelTabCella(riga)
                    cella.Inserisci(dpp(i)(j).TerGtMedio, UMisConvenzioni.Tipologia.PesiDiVolume, orel.UMConvenzioni, ot.OpzioniNumero)
                    cella = New RelTabCella(riga)
                    cella.Inserisci(dpp(i)(j).PresQt, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniNumero)
                    ' The note is added to the same cell, right after the number. It appears only
                    ' when the surcharge is exactly zero and the calculation option to neglect
                    ' lateral load is on.
                    If dpp(i)(j).PresQt = 0 AndAlso ocal.TrascuraCaricoLaterale = True Then cella.Inserisci(" (trascurato)")

                    cella = New RelTabCella(riga)
                    ' The dimensionless factors use the standard "N2" format, with two decimals
                    ' and group separators. For example, 5.1416 prints as "5.14" under the current
                    ' culture.
                    cella.Inserisci(String.Format("{0:N2}", dpp(i)(j).CoefNc))
                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", dpp(i)(j).CoefSc))
                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", dpp(i)(j).CoefDc))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", dpp(i)(j).CoefIbc))
                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", dpp(i)(j).CoefIlc))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", dpp(i)(j).CoefBc))
                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", dpp(i)(j).CoefGc))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(dpp(i)(j).CoefQg, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    cella.Inserisci(dpp(i)(j).PresQlimc, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniNumero)
                    cella = New RelTabCella(riga)
                    cella.Inserisci(dpp(i)(j).PresQlimq, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniNumero)

                Else

                    cella = New RelTabCella(riga)
                    ' The span of 15 covers every result column after the label, so the row still
                    ' lines up with the 16-column header.
                    cella.IntervalloColonne = 15
                    cella.Inserisci("Calcolo non eseguibile.")

                End If

            Next

        Next

        'Verifica
        par = New RelEParagrafo(orel.Relazione)
        ' The verification section compares limit and applied values for the same case and result
        ' pairs as the table above.
        par.Inserisci("Segue il confronto fra la pressione limite ed applicata.")

        ' The verification table has 7 columns: label, partial factor, q_lim, area, R_d, E_d and
        ' outcome.
        tab = New RelETabella(orel.Relazione)

        riga = New RelTabRiga(tab)
        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("Caso")

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        cella.Inserisci("R;v", RelStileTes.RelPosTesto.Pedice)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("q")
        cella.Inserisci("lim", RelStileTes.RelPosTesto.Pedice)
        cella.Inserisci(" ")
        cella.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniSimbolo)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("A")
        cella.Inserisci(" ")
        cella.Inserisci(UMisConvenzioni.Tipologia.AreaNumeroNoDimensione, orel.UMConvenzioni, ot.OpzioniSimbolo)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("R", New RelStileTes(False, True))
        cella.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
        cella.Inserisci(" ")
        cella.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ot.OpzioniSimbolo)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("E", New RelStileTes(False, True))
        cella.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
        cella.Inserisci(" ")
        cella.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ot.OpzioniSimbolo)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("Verifica")

        For i = 0 To n - 1

            For j = 0 To dpp(i).Length - 1

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0}-{1}", i + 1, j + 1))

                If dpp(i)(j).CalcoloEseguitoCorrettamente = True Then

                    cella = New RelTabCella(riga)
                    If dc(i).UsaFsFondSup = True Then
                        cella.Inserisci(String.Format("{0:N2}", dc(i).FsFondSup.GammaRv))
                    Else
                        cella.Inserisci(" - ")
                    End If

                    dg = orel.UMConvenzioni.TestoNumero(dpp(i)(j).PresQlim, UMisConvenzioni.Tipologia.Tensioni, ot.OpzioniNumero)
                    cella = New RelTabCella(riga)
                    cella.Inserisci(dg)
                    dg = orel.UMConvenzioni.TestoNumero(dpp(i)(j).PresArea, UMisConvenzioni.Tipologia.AreaNumeroNoDimensione, ot.OpzioniNumero)
                    cella = New RelTabCella(riga)
                    cella.Inserisci(dg)

                    ' OrdinePredefinito is set to 1 only while the force value is formatted, then
                    ' set back to 0. This way the cells formatted through ot.OpzioniNumero after
                    ' it use 0 again.
                    ot.OpzioniNumero.OrdinePredefinito = 1
                    dg = orel.UMConvenzioni.TestoNumero(dpp(i)(j).PresNorLim, UMisConvenzioni.Tipologia.Forze, ot.OpzioniNumero)
                    ot.OpzioniNumero.OrdinePredefinito = 0
                    cella = New RelTabCella(riga)
                    cella.Inserisci(dg)

                    ot.OpzioniNumero.OrdinePredefinito = 1
                    ' dm holds the applied force text, formatted with the same temporary option as
                    ' R_d. It appears in the outcome as the denominator.
                    dm = orel.UMConvenzioni.TestoNumero(dpp(i)(j).PresNorApp, UMisConvenzioni.Tipologia.Forze, ot.OpzioniNumero)
                    ot.OpzioniNumero.OrdinePredefinito = 0
                    cella = New RelTabCella(riga)
                    cella.Inserisci(dm)

                    'Verifica 
                    cella = New RelTabCella(riga)
                    ' The outcome follows the VerOk flag. The VerFs value computed with the result
                    ' is printed with two decimals, in green for pass and red for fail.
                    If dpp(i)(j).VerOk = True Then
                        ' For example, dg = "150", dm = "100" and VerFs = 1.5 give "SI (150/100 =
                        ' 1.50 >= 1.0)".
                        cella.Inserisci(String.Format("SI ({0}/{1} = {2:N2} >= 1.0)", dg, dm, dpp(i)(j).VerFs), New RelStileTes(Color.Green))
                    Else
                        cella.Inserisci(String.Format("NON SODDISFATTA ({0:N2} < 1.0)", dpp(i)(j).VerFs), New RelStileTes(Color.Red))
                    End If

                Else

                    cella = New RelTabCella(riga)
                    ' The span of 5 covers the columns from the partial factor to E_d. The last
                    ' column still gets an outcome, so a failed calculation is reported as not
                    ' satisfied.
                    cella.IntervalloColonne = 5
                    cella.Inserisci("Calcolo non eseguibile.")

                    cella = New RelTabCella(riga)
                    cella.Inserisci("NON SODDISFATTA", New RelStileTes(Color.Red))

                End If

            Next

        Next

    End Sub

    ''' <summary>
    ''' Reports drained sliding resistance results. It uses the same case pairing, loop structure
    ''' and failure handling as the bearing capacity overload. Here each dsc(i) holds the results of
    ''' load case dc(i), and only the first min(dsc.Count, dc.Count) cases are written.
    ''' </summary>
    Public Sub DescrizioneRisultati(ByVal dc As IList(Of GeoDatiFondSupCasoCarico), ByVal dsc As IList(Of GeoDatiFondSupResScorDrenata()), ByVal ocal As OpzCalcolo, ByVal orel As OpzRelazione)

        'Imposto gli Opzioni di testo
        Dim ot As UMis.OpzTesto = OpzTesto.Predefinito
        ' In this overload, every number formatted through ot is rounded to significant figures.
        ' The bearing capacity overload keeps the default rounding method instead.
        ot.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        Dim par As RelEParagrafo = Nothing
        Dim tab As RelETabella = Nothing
        Dim riga As RelTabRiga = Nothing
        Dim cella As RelTabCella = Nothing

        Dim i, j As Integer
        Dim n As Integer
        Dim dm As String
        Dim dg As String

        tab = Nothing
        riga = Nothing
        cella = Nothing

        'Numero dei casi da elaborare
        n = Min(dsc.Count, dc.Count)

        'Creazione dei paragrafi per i risultati

        'Capacita' portante
        par = New RelEParagrafo(orel.Relazione)
        par.Inserisci("Le seguenti tabelle elencano il valore dell'angolo di resistenza al taglio, ")
        par.Inserisci("della coesione efficace, dell'attrito e dell'aderenza fondazione-terreno, ")
        par.Inserisci("e della resistenza disponibile sul piano di posa e sulle pareti laterali.")

        tab = New RelETabella(orel.Relazione)

        riga = New RelTabRiga(tab)
        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("Caso")

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        cella.Inserisci("j", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        cella.Inserisci("c'", RelStileTes.RelPosTesto.Pedice)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        cella.Inserisci(" ")
        cella.Inserisci(UMisGrandezza.AngoloPiano, orel.UMSistema, ot.OpzioniSimbolo)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        ' The trailing space sits inside the same string, so the unit symbol follows "c'" without
        ' a separate " " insertion.
        cella.Inserisci("c' ")
        cella.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniSimbolo)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("d", RelStileTes.RelCarTipo.Greco)
        cella.Inserisci(" ")
        cella.Inserisci(UMisGrandezza.AngoloPiano, orel.UMSistema, ot.OpzioniSimbolo)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("a ")
        cella.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniSimbolo)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        cella.Inserisci("R;h", RelStileTes.RelPosTesto.Pedice)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        cella.Inserisci("R;e", RelStileTes.RelPosTesto.Pedice)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("R", New RelStileTes(False, True))
        cella.Inserisci("h", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
        cella.Inserisci(" ")
        cella.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ot.OpzioniSimbolo)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("R", New RelStileTes(False, True))
        cella.Inserisci("e", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
        cella.Inserisci(" ")
        cella.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ot.OpzioniSimbolo)

        ' Each row pairs case i's partial factors with the averaged soil and interface properties
        ' of result j.
        For i = 0 To n - 1

            For j = 0 To dsc(i).Length - 1

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0}-{1}", i + 1, j + 1))

                If dsc(i)(j).CalcoloEseguitoCorrettamente = True Then

                    cella = New RelTabCella(riga)
                    ' The soil factors are shared by every row of case i. A dash is written when
                    ' the case does not use them.
                    If dc(i).UsaFsTerreno = True Then
                        cella.Inserisci(String.Format("{0:N2}", dc(i).FsTerreno.GammaFi))
                    Else
                        cella.Inserisci(" - ")
                    End If

                    cella = New RelTabCella(riga)
                    If dc(i).UsaFsTerreno = True Then
                        cella.Inserisci(String.Format("{0:N2}", dc(i).FsTerreno.GammaCoe))
                    Else
                        cella.Inserisci(" - ")
                    End If

                    cella = New RelTabCella(riga)
                    cella.Inserisci(dsc(i)(j).TerFiMedio, UMisGrandezza.AngoloPiano, orel.UMSistema, ot.OpzioniNumero)
                    cella = New RelTabCella(riga)
                    cella.Inserisci(dsc(i)(j).TerCoeMedio, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniNumero)
                    cella = New RelTabCella(riga)
                    cella.Inserisci(dsc(i)(j).PpDeltaMedio, UMisGrandezza.AngoloPiano, orel.UMSistema, ot.OpzioniNumero)
                    cella = New RelTabCella(riga)
                    cella.Inserisci(dsc(i)(j).PpAdeMedio, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    ' The two resistance factors come from the foundation factor set of case i. A
                    ' dash is written when that set is not used.
                    If dc(i).UsaFsFondSup = True Then
                        cella.Inserisci(String.Format("{0:N2}", dc(i).FsFondSup.GammaRh))
                    Else
                        cella.Inserisci(" - ")
                    End If

                    cella = New RelTabCella(riga)
                    If dc(i).UsaFsFondSup = True Then
                        cella.Inserisci(String.Format("{0:N2}", dc(i).FsFondSup.GammaRe))
                    Else
                        cella.Inserisci(" - ")
                    End If

                    cella = New RelTabCella(riga)
                    ' ScorHlimb and ScorHlimp fill the R_h and R_e columns in that order. Both are
                    ' formatted as forces.
                    cella.Inserisci(dsc(i)(j).ScorHlimb, UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ot.OpzioniNumero)
                    cella = New RelTabCella(riga)
                    cella.Inserisci(dsc(i)(j).ScorHlimp, UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ot.OpzioniNumero)

                Else

                    cella = New RelTabCella(riga)
                    ' The span of 10 covers every column after the label, matching the 11-column
                    ' header.
                    cella.IntervalloColonne = 10
                    cella.Inserisci("Calcolo non eseguibile.")

                End If

            Next

        Next

        'Verifica
        par = New RelEParagrafo(orel.Relazione)
        par.Inserisci("Segue il confronto fra la resistenza a scorrimento e l'azione applicata.")

        ' The verification table has 4 columns: label, R_d, E_d and outcome.
        tab = New RelETabella(orel.Relazione)

        riga = New RelTabRiga(tab)
        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("Caso")

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("R", New RelStileTes(False, True))
        cella.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
        cella.Inserisci(" ")
        cella.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ot.OpzioniSimbolo)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("E", New RelStileTes(False, True))
        cella.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
        cella.Inserisci(" ")
        cella.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ot.OpzioniSimbolo)

        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Color.LightGray
        cella.Inserisci("Verifica")

        For i = 0 To n - 1

            For j = 0 To dsc(i).Length - 1

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0}-{1}", i + 1, j + 1))

                If dsc(i)(j).CalcoloEseguitoCorrettamente = True Then

                    ot.OpzioniNumero.OrdinePredefinito = 1
                    ' dg holds the sliding resistance text and dm the applied action text. Both
                    ' are built with OrdinePredefinito set to 1, then reset to 0, and both are
                    ' reused in the outcome text.
                    dg = orel.UMConvenzioni.TestoNumero(dsc(i)(j).ScorHlim, UMisConvenzioni.Tipologia.Forze, ot.OpzioniNumero)
                    ot.OpzioniNumero.OrdinePredefinito = 0
                    cella = New RelTabCella(riga)
                    cella.Inserisci(dg)

                    ot.OpzioniNumero.OrdinePredefinito = 1
                    dm = orel.UMConvenzioni.TestoNumero(dsc(i)(j).ScorHapp, UMisConvenzioni.Tipologia.Forze, ot.OpzioniNumero)
                    ot.OpzioniNumero.OrdinePredefinito = 0
                    cella = New RelTabCella(riga)
                    cella.Inserisci(dm)

                    'Verifica 
                    cella = New RelTabCella(riga)
                    ' The outcome follows VerOk. For example, VerFs = 0.85 with VerOk false prints
                    ' "NON SODDISFATTA (0.85 < 1.0)" in red.
                    If dsc(i)(j).VerOk = True Then
                        cella.Inserisci(String.Format("SI ({0}/{1} = {2:N2} >= 1.0)", dg, dm, dsc(i)(j).VerFs), New RelStileTes(Color.Green))
                    Else
                        cella.Inserisci(String.Format("NON SODDISFATTA ({0:N2} < 1.0)", dsc(i)(j).VerFs), New RelStileTes(Color.Red))
                    End If

                Else

                    cella = New RelTabCella(riga)
                    ' The span of 2 covers the R_d and E_d columns, leaving the outcome column for
                    ' "NON SODDISFATTA".
                    cella.IntervalloColonne = 2
                    cella.Inserisci("Calcolo non eseguibile.")

                    cella = New RelTabCella(riga)
                    cella.Inserisci("NON SODDISFATTA", New RelStileTes(Color.Red))

                End If

            Next

        Next

    End Sub

#End Region 'Risultati

#End Region 'Routine di Supporto

#End Region 'Metodi

End Module
