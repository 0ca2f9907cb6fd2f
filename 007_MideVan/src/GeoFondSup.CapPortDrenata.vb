' Writes the results section of a calculation report from arrays of computed bearing-capacity
' results, one array per load case in dc. DescrizioneRisultati first scans the results and load
' cases to set three flags that decide which optional paragraphs, tables and columns appear. It
' then writes an optional failure-type table and an optional RQD paragraph. Three factor tables
' follow, for the unit-weight, cohesion and surcharge terms, and a final table compares resisting
' and applied force and gives the verdict. Every table labels rows the same way, and a row whose
' calculation failed gets one spanning cell whose width must match that table's header column
' count.
Partial Public Module GeoFondSup

    'Sub-routine che genera la descrizione dei risultati delle verifiche.
    ' INPUT:
    ' - dc: casi di carico per cui e' stata eseguita l'analisi.
    ' - dpp: descrizione dei risultati.
    ' - ocal, orel: opzioni di calcolo e relazione.
    Public Sub DescrizioneRisultati(ByVal dc As IList(Of GeoDatiFondSupCasoCarico), ByVal dpp As IList(Of GeoDatiFondSupCapPortDrenata()), ByVal ocal As OpzCalcolo, ByVal orel As OpzRelazione)
        'Numero di casi calcolati correttamente.
        Dim ncz As Integer
        'Opzioni di stampa del testo.
        Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        'Visualizzo sempre zero.
        opt.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        ' p is reassigned for each new paragraph, which is created against orel.Relazione; earlier
        ' paragraphs are not touched again after the next one is created.
        Dim p As RelEParagrafo = Nothing 'Paragrafo.
        'Strutture per la stampa della relazione.
        Dim ttinc As Boolean 'Flag per inserire tipo di rottura.
        ' cel and trig are unrelated. trig becomes True when at least one result element has an
        ' RQD value strictly between 0 and 1, and it adds both the RQD paragraph and the RQD
        ' column of the final table.
        Dim cel As RelTabCella, trig As Boolean
        ' tab, riga and cel are reused for every table. Rows and cells are never added explicitly;
        ' each is created with its parent table or row as constructor argument, and the code
        ' relies on creation order matching header column order.
        Dim tab As RelETabella = Nothing
        Dim riga As RelTabRiga = Nothing
        '- calcolo del numero di casi calcolati correttamente.
        ncz = Math.Min(dpp.Count, dc.Count)
        '- verifica la presenza del modulo di taglio del terreno.
        ttinc = False
        ' Only the first ncz cases are scanned, here and in every loop below. With 3 load cases in
        ' dc and 2 result arrays in dpp, ncz is 2 and the third load case is never reported. ttinc
        ' becomes True when any element has a positive TerModGMedio, and a zero or negative value
        ' leaves it unchanged. Exit For leaves only the inner loop, so the outer loop keeps
        ' scanning, but the flag cannot go back to False.
        For c1 As Integer = 0 To ncz - 1
            For c2 As Integer = 0 To dpp(c1).Length - 1
                If dpp(c1)(c2).TerModGMedio > 0 Then
                    ttinc = True
                    Exit For
                End If
            Next
        Next
        '- verifica la presenza del coefficiente di riduzione RQD.
        trig = False
        ' The range is strict: an RQD of exactly 1.0 or 0 does not set trig, while 0.8 does. The
        ' flag only controls whether RQD text and the RQD column appear; the coefficient values
        ' themselves come from RocciaCoefRQD.
        For c1 As Integer = 0 To ncz - 1
            For c2 As Integer = 0 To dpp(c1).Length - 1
                If dpp(c1)(c2).TerRQDMedio > 0.0# AndAlso dpp(c1)(c2).TerRQDMedio < 1.0# Then
                    trig = True
                    Exit For
                End If
            Next
        Next
        '- verifica la presenza dell'accelerazione.
        Dim tshy As Boolean = False
        ' tshy is evaluated only when the seismic factor option is not Nessuno. Otherwise no Hg,
        ' Hc or Hq column appears, even for load cases flagged as seismic.
        If ocal.McCapPorDren.McSisma <> Geo.MCalFondSupFattoriSisma.Nessuno Then
            For c1 As Integer = 0 To ncz - 1
                ' At this point a case counts as seismic only if SolNumero is positive, Sisma is
                ' set and at least one horizontal coefficient is positive. The loop is
                ' single-level, so Exit For stops scanning at the first such case.
                If dc(c1).SolNumero > 0 AndAlso dc(c1).Sisma Then
                    If dc(c1).SismaKhX > 0.0# OrElse dc(c1).SismaKhY > 0.0# Then
                        tshy = True
                        Exit For
                    End If
                End If
            Next
        End If
        '
        ' Rottura generale/localizzata.
        '
        If ttinc Then
            '- introduzione del testo.
            p = New RelEParagrafo(orel.Relazione)
            ' This introductory paragraph and the failure-type table that follows are written only
            ' when ttinc is set.
            p.Inserisci("Sono stati valutati l'indice di rigidezza critico ed effettivo, secondo la teoria di Vesic (1973).")
            '- creazione della tabella che contiene i risultati.
            tab = New RelETabella(orel.Relazione)
            '- riga di intestazione.
            '-- caso.
            riga = New RelTabRiga(tab)
            ' StileCrea is called before Stile is used. Every header cell in this method follows
            ' the same sequence: create the cell, create its style, shade it light gray, then
            ' insert the text.
            cel = New RelTabCella(riga)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("Caso")
            '-- indice di rigidezza.
            cel = New RelTabCella(riga)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("I")
            cel.Inserisci("r", RelStileTes.RelPosTesto.Pedice)
            '-- indice di rigidezza critico.
            cel = New RelTabCella(riga)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("I")
            cel.Inserisci("r,crit", RelStileTes.RelPosTesto.Pedice)
            '-- tipo di rottura.
            cel = New RelTabCella(riga)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("tipo rottura")
            '- creazione delle righe del corpo.
            For c1 As Integer = 0 To ncz - 1
                For c2 As Integer = 0 To dpp(c1).Length - 1
                    '-- caso.
                    riga = New RelTabRiga(tab)
                    cel = New RelTabCella(riga)
                    ' The label joins the 1-based case index and element index, so the second
                    ' element of the first case reads "1-2". Every table below uses the same
                    ' label, which lets a reader match rows across tables.
                    cel.Inserisci(String.Format("{0}-{1}", c1 + 1, c2 + 1))
                    ' When the calculation did not complete, the three value columns are replaced
                    ' by one cell spanning three columns, so the row still totals the header's
                    ' four columns.
                    If dpp(c1)(c2).CalcoloEseguitoCorrettamente Then
                        '-- indice di rigidezza.
                        cel = New RelTabCella(riga)
                        ' Both indices use the .NET N1 format, which gives one decimal with group
                        ' separators from the current culture.
                        cel.Inserisci(String.Format("{0:N1}", dpp(c1)(c2).PunzIr))
                        '-- indice di rigidezza critico.
                        cel = New RelTabCella(riga)
                        cel.Inserisci(String.Format("{0:N1}", dpp(c1)(c2).PunzIrCrit))
                        '-- tipo di rottura.
                        cel = New RelTabCella(riga)
                        ' The comparison is strict, so equal indices give "generale". With Ir 40
                        ' and Ir,crit 55 the cell reads "punzonamento"; with Ir 60 and the same
                        ' critical value it reads "generale".
                        If dpp(c1)(c2).PunzIr < dpp(c1)(c2).PunzIrCrit Then
                            cel.Inserisci("punzonamento")
                        Else
                            cel.Inserisci("generale")
                        End If
                    Else
                        '-- calcolo non eseguibile.
                        cel = New RelTabCella(riga)
                        ' The span of 3 covers the Ir, Ir,crit and failure-type columns of the
                        ' header.
                        cel.IntervalloColonne = 3
                        cel.Inserisci("Calcolo non eseguibile.")
                    End If
                Next
            Next
        End If
        '
        ' RQD.
        '
        If trig Then
            '- paragrafo introduttivo.
            p = New RelEParagrafo(orel.Relazione)
            ' The superscript "2" inserted next turns the end of the sentence into RQD squared.
            ' This paragraph has no table of its own; the coefficient is shown as a column of the
            ' final table when trig is set.
            p.Inserisci("La capacità portante è ridotta secondo la qualità dell'ammasso roccioso, con un coefficente pari a RQD")
            p.Inserisci("2", RelStileTes.RelPosTesto.Apice)
            p.Inserisci(".")
        End If
        '
        ' Fattori di portanza.
        '
        p = New RelEParagrafo(orel.Relazione)
        ' This paragraph and the three factor tables after it are always written, whatever the
        ' flags.
        p.Inserisci("Le seguenti tabelle elencano il valore dell'angolo di resistenza al taglio, ")
        p.Inserisci("del peso di volume alleggerito, della coesione efficace, ")
        p.Inserisci("del sovraccarico alleggerito, e dei ")
        p.Inserisci("fattori e coefficienti introdotti nel calcolo della capacità portante.")
        '- creazione della tabella che contiene i risultati.
        tab = New RelETabella(orel.Relazione)
        '- riga di intestazione.
        '-- caso.
        riga = New RelTabRiga(tab)
        ' The unit-weight table has 13 fixed columns: Caso, two partial factors, friction angle,
        ' reduced unit weight, seven coefficients and qlim,g. One optional column is added for Pg
        ' when ttinc is set and one for Hg when tshy is set.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("Caso")
        '-- coefficiente parziale dell'angolo di resistenza al taglio.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        ' The letters are passed as Latin characters with the Greco type, so the report's Greek
        ' character set renders the partial-factor symbol and its subscript.
        cel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        cel.Inserisci("j", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
        '-- coefficiente parziale del peso di volume.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        cel.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
        '-- angolo di resistenza al taglio efficace [sessadecimale].
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        cel.Inserisci(" ")
        ' The angle unit symbol comes from orel.UMSistema by quantity, while the unit-weight and
        ' stress symbols come from orel.UMConvenzioni by category. The body cells use the same
        ' sources, so each header shows the unit its values are converted to.
        cel.Inserisci(UMisGrandezza.AngoloPiano, orel.UMSistema, opt.OpzioniSimbolo)
        '-- peso di volume alleggerito [FLT]. 
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        cel.Inserisci("' ")
        cel.Inserisci(UMisConvenzioni.Tipologia.PesiDiVolume, orel.UMConvenzioni, opt.OpzioniSimbolo)
        '--- Ng.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("N")
        cel.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
        '--- Sg.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("s")
        cel.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
        '--- Dg.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("d")
        cel.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
        '--- Ibg.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("i")
        cel.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
        ' Two subscripts are appended in a row, a Latin "b" and then a Greek "g", which
        ' distinguishes this coefficient from the "l" version in the next column.
        cel.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
        '--- Ilg.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("i")
        cel.Inserisci("l", RelStileTes.RelPosTesto.Pedice)
        cel.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
        '--- Bg.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("b")
        cel.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
        '--- Gg.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("g")
        cel.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
        '--- Pg.
        If ttinc Then
            cel = New RelTabCella(riga)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("y", RelStileTes.RelCarTipo.Greco)
            cel.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
        End If
        '--- Hg.
        If tshy Then
            cel = New RelTabCella(riga)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("h")
            cel.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
        End If
        '--- qlimg.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        ' All three parts of the qlim,g symbol carry the same two boolean style options, and the
        ' last two are also subscripts. The same styled form is used for the qlim headers of the
        ' other factor tables and for Rd and Ed in the final table.
        cel.Inserisci("q'", New RelStileTes(False, True))
        cel.Inserisci("lim,", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
        cel.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice, False, True))
        cel.Inserisci(" ")
        cel.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniSimbolo)
        '-- creazione delle righe del corpo.
        For c1 As Integer = 0 To ncz - 1
            For c2 As Integer = 0 To dpp(c1).Length - 1
                '--- caso.
                riga = New RelTabRiga(tab)
                cel = New RelTabCella(riga)
                cel.Inserisci(String.Format("{0}-{1}", c1 + 1, c2 + 1))
                If dpp(c1)(c2).CalcoloEseguitoCorrettamente Then
                    '--- coefficiente parziale dell'angolo di resistenza al taglio.
                    cel = New RelTabCella(riga)
                    ' The partial factors come from the load case dc(c1), not from the element, so
                    ' all elements of one case show the same value. A case that does not use soil
                    ' partial factors shows " - ".
                    If dc(c1).UsaFsTerreno Then
                        cel.Inserisci(String.Format("{0:N2}", dc(c1).FsTerreno.GammaFi))
                    Else
                        cel.Inserisci(" - ")
                    End If
                    '--- coefficiente parziale del peso di volume.
                    cel = New RelTabCella(riga)
                    If dc(c1).UsaFsTerreno Then
                        cel.Inserisci(String.Format("{0:N2}", dc(c1).FsTerreno.GammaGt))
                    Else
                        cel.Inserisci(" - ")
                    End If
                    '--- angolo di resistenza al taglio efficace.
                    cel = New RelTabCella(riga)
                    ' Value cells receive the raw number together with its quantity, so unit
                    ' conversion and rounding follow opt.OpzioniNumero, which is set to decimal
                    ' rounding at the start of the method.
                    cel.Inserisci(dpp(c1)(c2).TerFiMedio, UMisGrandezza.AngoloPiano, orel.UMSistema, opt.OpzioniNumero)
                    '--- peso di volume alleggerito [FLT].
                    cel = New RelTabCella(riga)
                    cel.Inserisci(dpp(c1)(c2).TerG1Medio, UMisConvenzioni.Tipologia.PesiDiVolume, orel.UMConvenzioni, opt.OpzioniNumero)
                    'coefficente di carico verticale.
                    cel = New RelTabCella(riga)
                    ' The dimensionless coefficients are formatted directly with N2 and are not
                    ' converted.
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefNg))
                    '-- coefficiente di forma verticale.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefSg))
                    '-- coefficiente di profondità verticale.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefDg))
                    '-- coefficiente di riduzione inclinazione carico verticale per carichi eccentrici e/o inclinati su flangia investita longitudinalmente.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefIbg))
                    '-- coefficiente di riduzione inclinazione carico verticale per carichi eccentrici e/o inclinati su flangia investita trasversalmente.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefIlg))
                    '-- coefficiente di riduzione peso di volume verticale per carichi eccentrici.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefBg))
                    ' coefficente di inclinazione del piano di posa.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefGg))
                    '-- coefficiente di riduzione per spostamento laterale terreno.
                    If ttinc Then
                        cel = New RelTabCella(riga)
                        If dpp(c1)(c2).TerModGMedio > 0 Then
                            cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefPg))
                        Else
                            cel.Inserisci("-")
                        End If
                    End If
                    'coefficente sismico
                    If tshy Then
                        cel = New RelTabCella(riga)
                        ' The check here is per load case. It tests Sisma and the two horizontal
                        ' coefficients but not SolNumero, so a non-seismic case shows "-" in a
                        ' table that has the column.
                        If dc(c1).Sisma AndAlso _
                            (dc(c1).SismaKhX > 0 OrElse _
                             dc(c1).SismaKhY > 0) Then
                            cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefHg))
                        Else
                            cel.Inserisci("-")

                        End If
                    End If
                    '-- qlim.
                    cel = New RelTabCella(riga)
                    ' qlim,g is converted as a stress using orel.UMConvenzioni, which matches the
                    ' unit printed in its header.
                    cel.Inserisci(dpp(c1)(c2).PresQlimg, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniNumero)
                Else
                    '-- calcolo non eseguibile.
                    cel = New RelTabCella(riga)
                    ' The span of 12 covers every column after Caso: two partial factors, angle,
                    ' unit weight, seven coefficients and qlim,g. One is added for each optional
                    ' column present. With ttinc True and tshy False the span is 13, and together
                    ' with the Caso cell the row has 14 cells, as the header does.
                    cel.IntervalloColonne = 12
                    If ttinc Then
                        cel.IntervalloColonne += 1
                    End If
                    If tshy Then
                        cel.IntervalloColonne += 1
                    End If
                    cel.Inserisci("Calcolo non eseguibile.")
                End If
            Next
        Next
        '
        ' Fattori di portanza: coesione.
        '
        '- creazione della tabella che contiene i risultati.
        tab = New RelETabella(orel.Relazione)
        '- riga di intestazione.
        '-- caso.
        riga = New RelTabRiga(tab)
        ' The cohesion table has 11 fixed columns: Caso, the partial factor, c', seven
        ' coefficients and qlim,c. It also has optional Pc and Hc columns under the same flags as
        ' the unit-weight table.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("Caso")
        '-- coefficiente parziale della coesione efficace.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        ' The subscript is inserted without the Greco type, so "c'" stays Latin under the Greek
        ' letter.
        cel.Inserisci("c'", RelStileTes.RelPosTesto.Pedice)
        '-- coesione efficace.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("c' ")
        cel.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniSimbolo)
        '--- Nc.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("N")
        cel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        '--- Sc.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("s")
        cel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        '--- Dc.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("d")
        cel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        '--- Ibc.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("i")
        cel.Inserisci("bc", RelStileTes.RelPosTesto.Pedice)
        '--- Ilc.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("i")
        cel.Inserisci("lc", RelStileTes.RelPosTesto.Pedice)
        '--- Bc.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("b")
        cel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        '--- Gc.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("g")
        cel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        '--- Pc.
        If ttinc Then
            cel = New RelTabCella(riga)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("y", RelStileTes.RelCarTipo.Greco)
            cel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        End If
        '--- Hc.
        If tshy Then
            cel = New RelTabCella(riga)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("h")
            cel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        End If
        '--- qlimc.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("q'", New RelStileTes(False, True))
        cel.Inserisci("lim,c", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
        cel.Inserisci(" ")
        cel.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniSimbolo)
        '-- creazione delle righe del corpo.
        For c1 As Integer = 0 To ncz - 1
            For c2 As Integer = 0 To dpp(c1).Length - 1
                '--- caso.
                riga = New RelTabRiga(tab)
                cel = New RelTabCella(riga)
                cel.Inserisci(String.Format("{0}-{1}", c1 + 1, c2 + 1))
                If dpp(c1)(c2).CalcoloEseguitoCorrettamente Then
                    '--- coefficiente parziale della coesione efficace.
                    cel = New RelTabCella(riga)
                    If dc(c1).UsaFsTerreno Then
                        ' GammaCoe is taken from the load case's soil partial factors, like the
                        ' two factors of the previous table.
                        cel.Inserisci(String.Format("{0:N2}", dc(c1).FsTerreno.GammaCoe))
                    Else
                        cel.Inserisci(" - ")
                    End If
                    '--- coesione efficace.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(dpp(c1)(c2).TerCoeMedio, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniNumero)
                    'coefficente di carico verticale.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefNc))
                    '--- Sc.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefSc))
                    '--- Dc.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefDc))
                    '--- Ibc.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefIbc))
                    '--- Ilc.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefIlc))
                    '--- Bc.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefBc))
                    '--- Gc.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefGc))
                    '--- Pc.
                    If ttinc Then
                        cel = New RelTabCella(riga)
                        If dpp(c1)(c2).TerModGMedio > 0 Then
                            ' An element whose own TerModGMedio is not positive shows "-" here, as
                            ' in the unit-weight table.
                            cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefPc))
                        Else
                            cel.Inserisci("-")
                        End If
                    End If
                    '--- Hc.
                    If tshy Then
                        cel = New RelTabCella(riga)
                        If dc(c1).Sisma AndAlso _
                            (dc(c1).SismaKhX > 0 OrElse _
                             dc(c1).SismaKhY > 0) Then
                            cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefHc))
                        Else
                            cel.Inserisci("-")

                        End If
                    End If
                    '--- qlimc.
                    cel = New RelTabCella(riga)
                    ' qlim,c is converted as a stress, which matches the unit printed in its
                    ' header.
                    cel.Inserisci(dpp(c1)(c2).PresQlimc, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniNumero)
                Else
                    '-- calcolo non eseguibile.
                    cel = New RelTabCella(riga)
                    ' The span of 10 covers the partial factor, c', seven coefficients and qlim,c.
                    ' With both flags set it becomes 12, giving 13 cells with the Caso cell, which
                    ' matches the header.
                    cel.IntervalloColonne = 10
                    If ttinc Then
                        cel.IntervalloColonne += 1
                    End If
                    If tshy Then
                        cel.IntervalloColonne += 1
                    End If
                    cel.Inserisci("Calcolo non eseguibile.")
                End If
            Next
        Next

        '
        ' Fattori di portanza: sovraccarico.
        '
        '- creazione della tabella che contiene i risultati.
        tab = New RelETabella(orel.Relazione)
        '- riga di intestazione.
        '-- caso.
        riga = New RelTabRiga(tab)
        ' The surcharge table has no partial-factor column, so it has 10 fixed columns: Caso, q',
        ' seven coefficients and qlim,q.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("Caso")
        '-- sovraccarico.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("q' ")
        cel.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniSimbolo)
        '--- Nq.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("N")
        cel.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
        '--- Sq.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("s")
        cel.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
        '--- Dq.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("d")
        cel.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
        '--- Ibq.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("i")
        cel.Inserisci("bq", RelStileTes.RelPosTesto.Pedice)
        '--- Ilq.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("i")
        cel.Inserisci("lq", RelStileTes.RelPosTesto.Pedice)
        '--- Bq.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("b")
        cel.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
        '--- Gq.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("g")
        cel.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
        '--- Pq.
        If ttinc Then
            cel = New RelTabCella(riga)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("y", RelStileTes.RelCarTipo.Greco)
            cel.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
        End If
        '--- Hq.
        If tshy Then
            cel = New RelTabCella(riga)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("h")
            cel.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
        End If
        '--- qlimq.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("q'", New RelStileTes(False, True))
        cel.Inserisci("lim,q", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
        cel.Inserisci(" ")
        cel.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniSimbolo)
        '-- creazione delle righe del corpo.
        For c1 As Integer = 0 To ncz - 1
            For c2 As Integer = 0 To dpp(c1).Length - 1
                '--- caso.
                riga = New RelTabRiga(tab)
                cel = New RelTabCella(riga)
                cel.Inserisci(String.Format("{0}-{1}", c1 + 1, c2 + 1))
                If dpp(c1)(c2).CalcoloEseguitoCorrettamente Then
                    '--- sovraccarico.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(dpp(c1)(c2).PresQ1, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniNumero)
                    ' The note " (trascurato)" is appended to the same cell only when the
                    ' surcharge is exactly zero and TrascuraCaricoLaterale is set. A zero
                    ' surcharge without that option is printed without the note.
                    If dpp(c1)(c2).PresQ1 = 0.0# AndAlso ocal.TrascuraCaricoLaterale Then
                        cel.Inserisci(" (trascurato)")
                    End If
                    '--- Nq.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefNq))
                    '--- Sq.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefSq))
                    '--- Dq.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefDq))
                    '--- Ibq.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefIbq))
                    '--- Ilq.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefIlq))
                    '--- Bq.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefBq))
                    '--- Gq.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefGq))
                    '--- Pq.
                    If ttinc Then
                        cel = New RelTabCella(riga)
                        If dpp(c1)(c2).TerModGMedio > 0 Then
                            ' An element whose own TerModGMedio is not positive shows "-" here, as
                            ' in the other factor tables.
                            cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefPq))
                        Else
                            cel.Inserisci("-")
                        End If
                    End If
                    '--- Hq.
                    If tshy Then
                        cel = New RelTabCella(riga)
                        If dc(c1).Sisma AndAlso _
                            (dc(c1).SismaKhX > 0 OrElse _
                             dc(c1).SismaKhY > 0) Then
                            cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).CoefHq))
                        Else
                            cel.Inserisci("-")

                        End If
                    End If
                    '--- qlimq.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(dpp(c1)(c2).PresQlimq, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniNumero)
                Else
                    '-- calcolo non eseguibile.
                    cel = New RelTabCella(riga)
                    ' The span of 9 covers q', seven coefficients and qlim,q, plus one for each
                    ' optional column present.
                    cel.IntervalloColonne = 9
                    If ttinc Then
                        cel.IntervalloColonne += 1
                    End If
                    If tshy Then
                        cel.IntervalloColonne += 1
                    End If
                    cel.Inserisci("Calcolo non eseguibile.")
                End If
            Next
        Next
        '
        ' Confronto pressione applicata e limite.
        '
        p = New RelEParagrafo(orel.Relazione)
        ' The comparison paragraph and its table are always written.
        p.Inserisci("Segue il confronto fra la pressione limite ed applicata.")
        '--- tabella.
        tab = New RelETabella(orel.Relazione)
        '- riga di intestazione.
        '-- caso.
        riga = New RelTabRiga(tab)
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("Caso")
        '-- coefficiente di riduzione per presenza di roccia (RQD).
        If trig Then
            cel = New RelTabCella(riga)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("c")
            cel.Inserisci("RQD", RelStileTes.RelPosTesto.Pedice)
        End If
        '-- coefficiente parziale della resistenza.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        ' The whole text "R;v" is inserted as a single subscript.
        cel.Inserisci("R;v", RelStileTes.RelPosTesto.Pedice)
        '-- qlim.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("q'")
        cel.Inserisci("lim", RelStileTes.RelPosTesto.Pedice)
        cel.Inserisci(" ")
        cel.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniSimbolo)
        '-- area ripartizione del carico.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("A")
        cel.Inserisci(" ")
        cel.Inserisci(UMisConvenzioni.Tipologia.Superfici, orel.UMConvenzioni, opt.OpzioniSimbolo)
        '-- forza normale resistente.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("R", New RelStileTes(False, True))
        cel.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
        cel.Inserisci(" ")
        cel.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, opt.OpzioniSimbolo)
        '-- forza applicata.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("E", New RelStileTes(False, True))
        cel.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
        cel.Inserisci(" ")
        cel.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, opt.OpzioniSimbolo)
        '--- verifica.
        cel = New RelTabCella(riga)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.Inserisci("Verifica")
        '- creazione delle righe.
        For c1 As Integer = 0 To ncz - 1
            For c2 As Integer = 0 To dpp(c1).Length - 1
                '- caso.
                riga = New RelTabRiga(tab)
                cel = New RelTabCella(riga)
                ' The same "case-element" label is used here, so each verdict can be traced to its
                ' rows in the factor tables.
                cel.Inserisci(String.Format("{0}-{1}", c1 + 1, c2 + 1))
                If dpp(c1)(c2).CalcoloEseguitoCorrettamente Then
                    'coefficiente per rocce verifica RQD.
                    If trig Then
                        cel = New RelTabCella(riga)
                        ' RocciaCoefRQD is printed as stored, with two decimals.
                        cel.Inserisci(String.Format("{0:N2}", dpp(c1)(c2).RocciaCoefRQD))
                    End If
                    '-- coefficiente parziale della resistenza.
                    cel = New RelTabCella(riga)
                    ' This partial factor comes from the load case's foundation partial factors,
                    ' not from the soil ones. A case that does not use them shows " - ".
                    If dc(c1).UsaFsFondSup Then
                        cel.Inserisci(String.Format("{0:N2}", dc(c1).FsFondSup.GammaRv))
                    Else
                        cel.Inserisci(" - ")
                    End If
                    '-- qlim.
                    Dim str1 As String = orel.UMConvenzioni.TestoNumero(dpp(c1)(c2).PresQlim, UMisConvenzioni.Tipologia.Tensioni, opt.OpzioniNumero)
                    ' These values are first formatted to strings through
                    ' orel.UMConvenzioni.TestoNumero and then inserted as text. This lets the
                    ' force strings below be reused word for word in the verdict.
                    cel = New RelTabCella(riga)
                    cel.Inserisci(str1)
                    '-- area ripartizione del carico.
                    Dim str2 As String = orel.UMConvenzioni.TestoNumero(dpp(c1)(c2).PresArea, UMisConvenzioni.Tipologia.Superfici, opt.OpzioniNumero)
                    cel = New RelTabCella(riga)
                    cel.Inserisci(str2)
                    '-- forza normale resistente.
                    opt.OpzioniNumero.OrdinePredefinito = 1
                    Dim str3 As String = orel.UMConvenzioni.TestoNumero(dpp(c1)(c2).PresNorLim, UMisConvenzioni.Tipologia.Forze, opt.OpzioniNumero)
                    opt.OpzioniNumero.OrdinePredefinito = 0
                    cel = New RelTabCella(riga)
                    cel.Inserisci(str3)
                    '-- forza applicata.
                    opt.OpzioniNumero.OrdinePredefinito = 1
                    ' The applied force is formatted with the same temporary setting as the
                    ' resisting force, so the two strings are directly comparable in the verdict
                    ' text.
                    Dim str4 As String = orel.UMConvenzioni.TestoNumero(dpp(c1)(c2).PresNorApp, UMisConvenzioni.Tipologia.Forze, opt.OpzioniNumero)
                    opt.OpzioniNumero.OrdinePredefinito = 0
                    cel = New RelTabCella(riga)
                    cel.Inserisci(str4)
                    '-- verifica.
                    cel = New RelTabCella(riga)
                    ' VerOk and VerFs are read from the result, not computed here. The passing
                    ' message embeds the two force strings, e.g. "SI (250/200 = 1.25 >= 1.0)", and
                    ' is shown in green.
                    If dpp(c1)(c2).VerOk Then
                        cel.Inserisci(String.Format("SI ({0}/{1} = {2:N2} >= 1.0)", str3, str4, dpp(c1)(c2).VerFs), New RelStileTes(Drawing.Color.Green))
                    Else
                        ' The failing message shows only VerFs with two decimals, in red.
                        cel.Inserisci(String.Format("NON SODDISFATTA ({0:N2} < 1.0)", dpp(c1)(c2).VerFs), New RelStileTes(Drawing.Color.Red))
                    End If
                Else
                    '-- calcolo non eseguibile.
                    cel = New RelTabCella(riga)
                    ' The span of 5 covers the resistance factor, qlim, area, Rd and Ed, plus one
                    ' for the RQD column when trig is set. The verdict gets its own cell, so with
                    ' trig True the row has Caso, a span of 6 and the verdict, which is 8 columns
                    ' like the header.
                    cel.IntervalloColonne = 5
                    If trig Then
                        cel.IntervalloColonne += 1
                    End If
                    cel.Inserisci("Calcolo non eseguibile.")
                    '-- verifica.
                    cel = New RelTabCella(riga)
                    ' A case whose calculation did not complete is always reported as not
                    ' satisfied in the verdict column.
                    cel.Inserisci("NON SODDISFATTA", New RelStileTes(Drawing.Color.Red))
                End If
            Next
        Next

    End Sub

End Module
