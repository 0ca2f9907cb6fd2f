' Builds the full calculation report for the retaining-wall thrust model. It creates titles,
' paragraphs, tables and an optional picture in sequence, each one attached through its
' constructor to rel or to a parent table, row or cell. All figures come from state already on the
' instance (Descrizione, m_d, m_r, m_o) and from ind; this code only reads and formats them,
' besides calling helpers such as Kh, Kv, Fid, ZMin and TestiSpinte. One number-format object,
' conv, serves every numeric insertion and is retuned for some quantities and then reset, so the
' order of those assignments matters. Branches on m_d.Metodo choose the method text, the
' partial-factor table and whether design or characteristic friction angles appear.
Imports MideVan.UMis
Imports MideVan.UMisGrandezza
Imports MideVan.UMisConvenzioni
Partial Public NotInheritable Class ModSpintaMuro
    Inherits ModModello

#Region " Methods "
    ''' <summary>
    ''' Inserisce nella relazione l'elenco dei risultati.
    ''' </summary>
    ''' <param name="rel">Relazione in cui inserire gli elementi.</param>
    Protected Overrides Sub EseguiRelazioneCompleta(ByVal rel As RelRelazione, ByVal ind As Model.IndicazioniRelazione)

        ' Convers
        Dim conv As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        ' Numbers are rounded with the base-unit method and a base order of -2. Every later block
        ' that needs another order (-5 for unit weights, -4 for Kid) sets -2 again right after,
        ' because conv is shared and a missed reset would change the precision of everything that
        ' follows.
        conv.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaBase
        conv.OpzioniNumero.OrdineBase = -2

        ' Titolo
        Dim titolo0 As RelETitolo
        ' IsNullOrEmpty treats Nothing and an empty description alike, so the level-1 title gets
        ' the bracketed description only when there is text to show.
        If String.IsNullOrEmpty(Me.Descrizione) Then
            titolo0 = New RelETitolo("Valutazione della spinta statica e dinamica su un muro di sostegno.", 1, rel)
        Else
            titolo0 = New RelETitolo("Valutazione della spinta statica e dinamica su un muro di sostegno (" & Me.Descrizione & ").", 1, rel)
        End If

        ' Modello
        Dim imme1 As RelEImmagine
        ' The picture and its caption are produced only when images are requested; otherwise imme1
        ' stays unassigned and nothing later in the method uses it.
        If ind.InserisciImmagini Then
            ' GetTempFileName creates an empty file and returns its path. ImmagineModello writes
            ' the JPEG drawing of the model elements into that path at the requested pixel size,
            ' and the report image is then built from the same file.
            Dim fileback As String = System.IO.Path.GetTempFileName
            Me.ImmagineModello(fileback, Drawing.Imaging.ImageFormat.Jpeg, New Model.IndicazioniDisegno(ind, Model.IndicazioniDisegno.ElementiDisegno.Modello), ind.PixelImmagini)
            ' The same MaxLarghezzaImmagini value, converted to Single, is passed as both size
            ' limits together with the Massime sizing mode.
            imme1 = New RelEImmagine(fileback, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.Massime, Convert.ToSingle(ind.MaxLarghezzaImmagini), Convert.ToSingle(ind.MaxLarghezzaImmagini), rel)
            imme1.DidInserisci("Rappresentazione delle spinte sul muro ")
            ' After the fixed lead-in, the caption shows the force unit symbol taken from the
            ' user's unit conventions.
            imme1.DidInserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, conv.OpzioniSimbolo)
            imme1.DidInserisci(": ")
            ' Each force component is named in the caption only when its modulus is positive, and
            ' each name is drawn in its matching colour from m_o so the caption acts as a legend.
            ' A comma follows every entry except the last one, VerRt. For example, if only VerTsa
            ' and VerRt are non-zero, the caption ends "...: risultante statica terreno a monte,
            ' risposta risultante del terreno."
            With m_r.VerTsa
                If .Modulo > 0 Then
                    imme1.DidInserisci("risultante statica terreno a monte", New RelStileTes(m_o.DisColTsa))
                    imme1.DidInserisci(", ")
                End If
            End With
            With m_r.VerTda
                If .Modulo > 0 Then
                    imme1.DidInserisci("componente dinamica netta terreno a monte", New RelStileTes(m_o.DisColTda))
                    imme1.DidInserisci(", ")
                End If
            End With
            With m_r.VerAsa
                If .Modulo > 0 Then
                    imme1.DidInserisci("risultante statica acqua a monte", New RelStileTes(m_o.DisColAsa))
                    imme1.DidInserisci(", ")
                End If
            End With
            With m_r.VerAda
                If .Modulo > 0 Then
                    imme1.DidInserisci("componente dinamica netta acqua a monte", New RelStileTes(m_o.DisColAda))
                    imme1.DidInserisci(", ")
                End If
            End With
            With m_r.VerCsm
                If .Modulo > 0 Then
                    imme1.DidInserisci("spinta carichi sul terreno a monte", New RelStileTes(m_o.DisColCsm))
                    imme1.DidInserisci(", ")
                End If
            End With
            With m_r.VerTsp
                If .Modulo > 0 Then
                    imme1.DidInserisci("risultante statica terreno a valle", New RelStileTes(m_o.DisColTsp))
                    imme1.DidInserisci(", ")
                End If
            End With
            With m_r.VerAsp
                If .Modulo > 0 Then
                    imme1.DidInserisci("risultante statica acqua a valle", New RelStileTes(m_o.DisColAsp))
                    imme1.DidInserisci(", ")
                End If
            End With
            With m_r.VerPpm
                If .Modulo > 0 Then
                    imme1.DidInserisci("peso proprio totale terreno a monte", New RelStileTes(m_o.DisColPpm))
                    imme1.DidInserisci(", ")
                End If
            End With
            With m_r.VerPpv
                If .Modulo > 0 Then
                    imme1.DidInserisci("peso proprio totale terreno a valle", New RelStileTes(m_o.DisColPpv))
                    imme1.DidInserisci(", ")
                End If
            End With
            With m_r.VerSsi
                If .Modulo > 0 Then
                    imme1.DidInserisci("sottospinta idraulica", New RelStileTes(m_o.DisColSsi))
                    imme1.DidInserisci(", ")
                End If
            End With
            With m_r.VerMs
                If .Modulo > 0 Then
                    imme1.DidInserisci("peso statico muro", New RelStileTes(m_o.DisColMs))
                    imme1.DidInserisci(", ")
                End If
            End With
            With m_r.VerMd
                If .Modulo > 0 Then
                    imme1.DidInserisci("peso dinamico muro", New RelStileTes(m_o.DisColMd))
                    imme1.DidInserisci(", ")
                End If
            End With
            ' This is the last entry, so no comma is added after it; the closing full stop below
            ' is appended whatever the moduli are.
            With m_r.VerRt
                If .Modulo > 0 Then
                    imme1.DidInserisci("risposta risultante del terreno", New RelStileTes(m_o.DisColRt))
                End If
            End With
            imme1.DidInserisci(".")
        End If

        ' Metodo di calcolo
        Dim titoloM As New RelETitolo("Descrizione del metodo  di calcolo.", 2, rel)
        ' The first method paragraph mixes fixed text with two lengths formatted through conv. The
        ' first is the calculation spacing, which the text calls the influence length of each
        ' evaluation point; the second is the transverse reference width.
        Dim parM As New RelEParagrafo(rel)
        Dim testM As New RelTesto("Vengono valutate le spinte del terreno su un'opera di sostegno rigida per mezzo del coefficiente di spinta attiva e delle pressioni efficaci. La pressione verticale efficace è valutata lungo il paramento del muro a contatto del terreno, in funzione dell'approfondimento. Il coefficiente di spinta attiva è valutato alla quota corrispondente e dipende dalle caratteristiche meccaniche del terreno. La spinta sul muro è data dalla somma delle pressioni così valutate moltiplicate per la propria area di influenza, pari all'interasse fra i punti di valutazione (")
        parM.Inserisci(testM)
        parM.Inserisci(m_d.InterasseCalcolo, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv)
        parM.Inserisci(") per un'estensione trasversale di ")
        parM.Inserisci(m_d.LarghezzaRif, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv)
        parM.Inserisci(".")
        ' A new paragraph holds the method-specific text. The Select fills it, and the overload
        ' and friction sentences after End Select are appended to this same paragraph, so a Metodo
        ' outside the four cases leaves it with only those trailing sentences.
        parM = New RelEParagrafo(rel)
        Select Case m_d.Metodo
            Case ModMetodo.DMLLPP13mar88
                parM.Inserisci("Le spinte attive e passive sono calcolate secondo la teoria di Coulomb. ")
                parM.Inserisci(" Le caratteristiche del terreno sono considerate valori di calcolo.")
                parM.Inserisci(" Le verifiche sono eseguite secondo il DM LL.PP. 11/03/1988.")
                ' And evaluates both operands. The passive-thrust percentage appears only when
                ' downstream soil has positive height, passive thrust is enabled and its maximum
                ' height is positive. PercMaxKp is a fraction printed with N0 after scaling by
                ' 100, so 0.5 becomes "50%" and 0.333 becomes "33%".
                If m_d.TerrenoFondazione.AltezzaValle > 0.0 And m_d.TerrenoFondazione.AttivaKp Then
                    If m_d.TerrenoFondazione.AttivaKpHmax > 0.0 Then
                        parM.Inserisci(String.Format(" Il contributo della spinta passiva è considerato al {0:N0}%.", m_d.DatiDM88.PercMaxKp * 100.0))
                    End If
                End If
                ' The seismic intensity coefficient is mentioned only when it is positive. N3
                ' keeps three decimals, so 0.07 prints as 0.070, with the decimal separator of the
                ' current culture.
                If m_d.DatiDM88.CoeIntSism > 0.0 Then
                    parM.Inserisci(String.Format(" Si è considerato un coefficiente di intensità sismica C = {0:N3}.", m_d.DatiDM88.CoeIntSism))
                End If
            Case ModMetodo.En1997p1
                ' This branch states that soil data are characteristic values and then lists the
                ' partial factors in a three-column table: symbol, value and what the factor
                ' applies to.
                testM = New RelTesto("Le spinte attive e passive sono calcolate secondo le indicazioni del prEN1997-1 (Eurocode 7 Geotechnical design - Part 1: General rules).")
                parM.Inserisci(testM)
                parM.Inserisci(" Le caratteristiche del terreno sono considerate valori caratteristici, e vengono utilizzati i coefficienti di sicurezza parziali di seguito elencati.")
                ' The header row and the GammaGs and GammaQs rows are shaded light grey by
                ' creating a style on each cell before setting its fill. The resistance rows from
                ' GammaFi onwards keep the default cell style.
                Dim tabNS1 As New RelETabella(rel)
                Dim riga1 As RelTabRiga
                Dim cella1 As RelTabCella
                riga1 = New RelTabRiga(tabNS1)
                cella1 = New RelTabCella(riga1)
                cella1.StileCrea()
                cella1.Stile.SfoColore = Drawing.Color.LightGray
                cella1.Inserisci("Coefficiente")
                cella1 = New RelTabCella(riga1)
                cella1.StileCrea()
                cella1.Stile.SfoColore = Drawing.Color.LightGray
                cella1.Inserisci("Valore")
                cella1 = New RelTabCella(riga1)
                cella1.StileCrea()
                cella1.Stile.SfoColore = Drawing.Color.LightGray
                cella1.Inserisci("Applicato a")
                riga1 = New RelTabRiga(tabNS1)
                cella1 = New RelTabCella(riga1)
                cella1.StileCrea()
                cella1.Stile.SfoColore = Drawing.Color.LightGray
                ' Each symbol is built from two runs in the same cell: a base letter in the Greek
                ' character style, then a subscript run. Values use N2, so 1.35 stays "1.35" and 1
                ' becomes "1.00".
                cella1.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella1.Inserisci("G, sfav.", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                cella1 = New RelTabCella(riga1)
                cella1.StileCrea()
                cella1.Stile.SfoColore = Drawing.Color.LightGray
                cella1.Inserisci(String.Format("{0:N2}", m_d.DatiEC7.GammaGs))
                cella1 = New RelTabCella(riga1)
                cella1.StileCrea()
                cella1.Stile.SfoColore = Drawing.Color.LightGray
                cella1.Inserisci("Risultante spinte terreno a monte, risultante spinta acqua a monte, sottospinta idraulica")
                riga1 = New RelTabRiga(tabNS1)
                cella1 = New RelTabCella(riga1)
                cella1.StileCrea()
                cella1.Stile.SfoColore = Drawing.Color.LightGray
                cella1.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella1.Inserisci("Q, sfav.", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                cella1 = New RelTabCella(riga1)
                cella1.StileCrea()
                cella1.Stile.SfoColore = Drawing.Color.LightGray
                cella1.Inserisci(String.Format("{0:N2}", m_d.DatiEC7.GammaQs))
                cella1 = New RelTabCella(riga1)
                cella1.StileCrea()
                cella1.Stile.SfoColore = Drawing.Color.LightGray
                cella1.Inserisci("Risultante spinte carichi su terreno a monte")
                riga1 = New RelTabRiga(tabNS1)
                cella1 = New RelTabCella(riga1)
                cella1.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella1.Inserisci("j", New RelStileTes(RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Normale))
                cella1 = New RelTabCella(riga1)
                cella1.Inserisci(String.Format("{0:N2}", m_d.DatiEC7.GammaFi))
                cella1 = New RelTabCella(riga1)
                cella1.Inserisci("Tangente all'angolo di resistenza al taglio")
                riga1 = New RelTabRiga(tabNS1)
                cella1 = New RelTabCella(riga1)
                cella1.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella1.Inserisci("R;v", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                cella1 = New RelTabCella(riga1)
                ' The three resistance factors GammaRv, GammaRh and GammaRe each get their own
                ' row, with the same two-run symbol layout and N2 value format as the load factors
                ' above.
                cella1.Inserisci(String.Format("{0:N2}", m_d.DatiEC7.GammaRv))
                cella1 = New RelTabCella(riga1)
                cella1.Inserisci("Capacità portante")
                riga1 = New RelTabRiga(tabNS1)
                cella1 = New RelTabCella(riga1)
                cella1.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella1.Inserisci("R;h", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                cella1 = New RelTabCella(riga1)
                cella1.Inserisci(String.Format("{0:N2}", m_d.DatiEC7.GammaRh))
                cella1 = New RelTabCella(riga1)
                cella1.Inserisci("Resistenza a slittamento sulla suola")
                riga1 = New RelTabRiga(tabNS1)
                cella1 = New RelTabCella(riga1)
                cella1.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella1.Inserisci("R;e", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                cella1 = New RelTabCella(riga1)
                cella1.Inserisci(String.Format("{0:N2}", m_d.DatiEC7.GammaRe))
                cella1 = New RelTabCella(riga1)
                cella1.Inserisci("Risultante spinte terreno a valle, risultante spinta acqua a valle")
            ' This branch writes the coefficient formulas as alternating normal and subscript
            ' runs, then the numeric r, S, Kh and Kv values. r and S use N1; Kh and Kv use N3, so
            ' 0.1234 prints as 0.123.
            Case ModMetodo.Opcm3274
                testM = New RelTesto("Le spinte sono calcolate secondo l'OPCM 3274 del 20/03/2003, con particolare riferimento alle ""Norme tecniche per il progetto sismico di opere di fondazione e di sostegno dei terreni"".")
                parM.Inserisci(testM)
                ' The zone and soil names are inserted verbatim from DatiOPCM3274, so their
                ' wording decides how the sentence reads.
                parM.Inserisci(" L'opera si trova in " & m_d.DatiOPCM3274.NomeZona & ", il suolo")
                parM.Inserisci(" appartiene alla " & m_d.DatiOPCM3274.NomeSuolo)
                parM.Inserisci(". I coefficienti sismici orizzontale e verticale sono calcolati come k")
                parM.Inserisci("h", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                parM.Inserisci(" = Sa")
                parM.Inserisci("g", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                parM.Inserisci("/r e k")
                parM.Inserisci("v", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                parM.Inserisci(" = 0.5k")
                parM.Inserisci("h", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                parM.Inserisci(". Al fattore r è assegnato il valore " & String.Format("{0:N1}", m_d.DatiOPCM3274.CoeffR))
                parM.Inserisci(", mentre S vale " & String.Format("{0:N1}", m_d.DatiOPCM3274.S()) & ". Se ne ricava k")
                parM.Inserisci("h", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                parM.Inserisci(" = " & String.Format("{0:N3}", m_d.DatiOPCM3274.Kh()) & " e k")
                parM.Inserisci("v", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                parM.Inserisci(" = " & String.Format("{0:N3}", m_d.DatiOPCM3274.Kv()) & ".")
                ' Any SegnoKv that is not negative, zero included, gives the upward wording.
                If m_d.DatiOPCM3274.SegnoKv < 0 Then
                    testM = New RelTesto(" La componente dinamica verticale è orientata verso il basso.")
                Else
                    testM = New RelTesto(" La componente dinamica verticale è orientata verso l'alto.")
                End If
                parM.Inserisci(testM)
                parM.Inserisci(" Le caratteristiche del terreno sono considerate valori di calcolo.")
            Case ModMetodo.En1998p5
                testM = New RelTesto("Le spinte sono calcolate secondo le indicazioni del prEN1998-1 (Eurocode 8 - Part 1: ""General rules, seismic actions and rules for buildings""), e prEN1998-5 (Eurocode 8 - Part 5: ""Foundations, retaining structures and geotechnical aspects"").")
                parM.Inserisci(testM)
                ' Spectrum and soil names are inserted verbatim, in the same sentence pattern as
                ' the previous branch.
                parM.Inserisci(" Si utilizza uno " & m_d.DatiEC8.NomeSpettro & ", il suolo")
                parM.Inserisci(" appartiene alla " & m_d.DatiEC8.NomeSuolo)
                parM.Inserisci(". I coefficienti sismici orizzontale e verticale sono calcolati come k")
                parM.Inserisci("h", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                parM.Inserisci(" = ")
                parM.Inserisci("a", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                parM.Inserisci("S/r e k")
                parM.Inserisci("v", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                ' The kv ratio in the formula text is chosen here for display only: 0.5 for the
                ' Tipo2 spectrum and 0.33 for any other. The printed Kv value comes from Kv() and
                ' does not depend on this text.
                If m_d.DatiEC8.Spettro = NorEC8p5v2001.TipoSpettro.Tipo2 Then
                    testM = New RelTesto(" = 0.5k")
                Else
                    testM = New RelTesto(" = 0.33k")
                End If
                parM.Inserisci(testM)
                parM.Inserisci("h", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                parM.Inserisci(". Al fattore r è assegnato il valore " & String.Format("{0:N1}", m_d.DatiEC8.CoeffR))
                parM.Inserisci(", l'accelerazione orizzontale di picco di calcolo vale ")
                ' The peak acceleration is formatted as an acceleration in the user's unit system
                ' (UMSistema), whereas lengths and forces use the UMConvenzioni conventions.
                parM.Inserisci(m_d.DatiEC8.Agd, UMisGrandezza.Accelerazione, ind.UMSistema, conv)
                parM.Inserisci(", mentre S vale " & String.Format("{0:N1}", m_d.DatiEC8.S()) & ". Se ne ricava k")
                parM.Inserisci("h", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                parM.Inserisci(" = " & String.Format("{0:N3}", m_d.DatiEC8.Kh()) & " e k")
                parM.Inserisci("v", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                parM.Inserisci(" = " & String.Format("{0:N3}", m_d.DatiEC8.Kv()) & ".")
                If m_d.DatiEC8.SegnoKv < 0 Then
                    testM = New RelTesto(" La componente dinamica verticale è orientata verso il basso.")
                Else
                    testM = New RelTesto(" La componente dinamica verticale è orientata verso l'alto.")
                End If
                parM.Inserisci(testM)
                parM.Inserisci(" Le caratteristiche del terreno sono considerate valori caratteristici.")
                ' The closing sentences report GammaFi with N2, the factor the text says turns the
                ' characteristic shear angle into the design one.
                parM.Inserisci(" L'angolo di resistenza al taglio di calcolo, ")
                parM.Inserisci(" è ottenuto utilizzando un valore ")
                parM.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                parM.Inserisci("j", New RelStileTes(RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice))
                parM.Inserisci(" = " & String.Format("{0:N2}", m_d.DatiEC8.GammaFi) & ".")
        End Select
        ' The overload sentence is appended for every method, but only when the load is active;
        ' the load gets its own section further down under the same condition.
        If m_d.Carico.Attivo Then
            testM = New RelTesto(" Le spinte dovute ai sovraccarichi sono valutate secondo le indicazioni di Terzaghi (1954).")
            parM.Inserisci(testM)
        End If
        ' Both wall-soil friction ratios use N3, so a ratio of two thirds prints as 0.667.
        testM = New RelTesto(" A monte del muro si utilizza un rapporto fra l'angolo di attrito muro-terreno e l'angolo di resistenza al taglio di calcolo pari a " & String.Format("{0:N3}", m_d.StrRappAttrito) & ", mentre in fondazione pari a " & String.Format("{0:N3}", m_d.TerrenoFondazione.RappAttrito) & ".")
        parM.Inserisci(testM)

        ' Terreno
        Dim titoloT As New RelETitolo("Descrizione della stratigrafia.", 2, rel)
        ' The upstream stratigraphy table has six columns: name, start elevation, two unit
        ' weights, friction angle, and the value labelled k. Header cells carry only unit symbols
        ' through conv.OpzioniSimbolo, while body cells format values through conv.OpzioniNumero.
        Dim titoloT1 As New RelETitolo("Stratigrafia a monte del muro.", 3, rel)
        Dim tab1 As New RelETabella(rel)
        Dim riga As RelTabRiga
        Dim cella As RelTabCella
        riga = New RelTabRiga(tab1)
        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Drawing.Color.LightGray
        cella.Inserisci("Nome")
        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Drawing.Color.LightGray
        cella.Inserisci("Quota iniziale ")
        ' The unit symbol follows the label in the same header cell, so each column states its own
        ' unit.
        cella.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv.OpzioniSimbolo)
        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Drawing.Color.LightGray
        cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
        testM = New RelTesto
        cella.Inserisci("d", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
        cella.Inserisci(" ")
        cella.Inserisci(UMisConvenzioni.Tipologia.PesiDiVolume, ind.UMConvenzioni, conv.OpzioniSimbolo)
        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Drawing.Color.LightGray
        cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
        cella.Inserisci("t", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
        cella.Inserisci(" ")
        cella.Inserisci(UMisConvenzioni.Tipologia.PesiDiVolume, ind.UMConvenzioni, conv.OpzioniSimbolo)
        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Drawing.Color.LightGray
        cella.Inserisci("j", New RelStileTes(RelStileTes.RelCarTipo.Greco))
        cella.Inserisci("d", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
        ' For the two Eurocode methods the header announces a second, bracketed angle. This
        ' matches the body rows, which print the design angle followed by the characteristic one.
        Select Case m_d.Metodo
            Case ModMetodo.En1997p1, ModMetodo.En1998p5
                cella.Inserisci(" (")
                cella.Inserisci("j", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella.Inserisci("k", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                cella.Inserisci(" )")
        End Select
        cella.Inserisci(" ")
        ' Angles and the k column use UMSistema units, while elevations and unit weights use the
        ' UMConvenzioni conventions.
        cella.Inserisci(UMisGrandezza.AngoloPiano, ind.UMSistema, conv.OpzioniSimbolo)
        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Drawing.Color.LightGray
        cella.Inserisci("k")
        cella.Inserisci(" ")
        cella.Inserisci(UMisGrandezza.Velocita, ind.UMSistema, conv.OpzioniSimbolo)
        ' One row is added per layer; with zero layers the table keeps only its header. The start
        ' elevation of layer i is read from StrZ0(i), not from the layer object.
        For i As Integer = 0 To m_d.Stratigrafia.StrNumero - 1
            riga = New RelTabRiga(tab1)
            cella = New RelTabCella(riga)
            cella.Inserisci(m_d.Stratigrafia.Strato(i).Terra.Nome)
            cella = New RelTabCella(riga)
            cella.Inserisci(m_d.Stratigrafia.StrZ0(i), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv.OpzioniNumero)
            cella = New RelTabCella(riga)
            ' Both unit weights are printed with base order -5. The order returns to -2 before the
            ' angle cell.
            conv.OpzioniNumero.OrdineBase = -5
            cella.Inserisci(m_d.Stratigrafia.Strato(i).Terra.Gd, UMisConvenzioni.Tipologia.PesiDiVolume, ind.UMConvenzioni, conv.OpzioniNumero)
            cella = New RelTabCella(riga)
            cella.Inserisci(m_d.Stratigrafia.Strato(i).Terra.Gt, UMisConvenzioni.Tipologia.PesiDiVolume, ind.UMConvenzioni, conv.OpzioniNumero)
            conv.OpzioniNumero.OrdineBase = -2
            cella = New RelTabCella(riga)
            Select Case m_d.Metodo
                Case ModMetodo.En1997p1
                    ' Fid turns the first entry of the layer's Fi into the design angle for the
                    ' chosen method, and the characteristic Fi(0) follows in brackets. Other
                    ' methods print Fi(0) alone, matching their single-angle header.
                    cella.Inserisci(m_d.DatiEC7.Fid(m_d.Stratigrafia.Strato(i).Terra.Fi(0)), UMisGrandezza.AngoloPiano, ind.UMSistema, conv.OpzioniNumero)
                    cella.Inserisci(" (")
                    cella.Inserisci(m_d.Stratigrafia.Strato(i).Terra.Fi(0), UMisGrandezza.AngoloPiano, ind.UMSistema, conv.OpzioniNumero)
                    cella.Inserisci(")")
                Case ModMetodo.En1998p5
                    cella.Inserisci(m_d.DatiEC8.Fid(m_d.Stratigrafia.Strato(i).Terra.Fi(0)), UMisGrandezza.AngoloPiano, ind.UMSistema, conv.OpzioniNumero)
                    cella.Inserisci(" (")
                    cella.Inserisci(m_d.Stratigrafia.Strato(i).Terra.Fi(0), UMisGrandezza.AngoloPiano, ind.UMSistema, conv.OpzioniNumero)
                    cella.Inserisci(")")
                Case Else
                    cella.Inserisci(m_d.Stratigrafia.Strato(i).Terra.Fi(0), UMisGrandezza.AngoloPiano, ind.UMSistema, conv.OpzioniNumero)
            End Select
            cella = New RelTabCella(riga)
            ' Kid uses base order -4 for this cell only. The order is restored before the next
            ' layer's elevation is written.
            conv.OpzioniNumero.OrdineBase = -4
            cella.Inserisci(m_d.Stratigrafia.Strato(i).Terra.Kid, UMisGrandezza.Velocita, ind.UMSistema, conv.OpzioniNumero)
            conv.OpzioniNumero.OrdineBase = -2
        Next
        ' The foundation soil is described inline rather than in a table, as symbol = value pairs.
        Dim titoloT2 As New RelETitolo("Stratigrafia in fondazione.", 3, rel)
        parM = New RelEParagrafo(rel)
        parM.Inserisci("In fondazione si considera un terreno caratterizzato da ")
        ' The base order drops to -5 only around the two foundation unit weights and is restored
        ' before the angle.
        conv.OpzioniNumero.OrdineBase = -5
        parM.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
        parM.Inserisci("d", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
        parM.Inserisci(" = ")
        parM.Inserisci(m_d.TerrenoFondazione.Gd, UMisConvenzioni.Tipologia.PesiDiVolume, ind.UMConvenzioni, conv)
        parM.Inserisci(", ")
        parM.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
        parM.Inserisci("t", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
        parM.Inserisci(" = ")
        parM.Inserisci(m_d.TerrenoFondazione.Gt, UMisConvenzioni.Tipologia.PesiDiVolume, ind.UMConvenzioni, conv)
        conv.OpzioniNumero.OrdineBase = -2
        parM.Inserisci(", ")
        ' The design-versus-characteristic angle choice mirrors the stratigraphy table: design
        ' from Fid with the characteristic in brackets for the Eurocode methods, and the raw Fi
        ' otherwise.
        Select Case m_d.Metodo
            Case ModMetodo.En1997p1
                parM.Inserisci("j", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                parM.Inserisci("d", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                parM.Inserisci(" = ")
                parM.Inserisci(m_d.DatiEC7.Fid(m_d.TerrenoFondazione.Fi), UMisGrandezza.AngoloPiano, ind.UMSistema, conv)
                parM.Inserisci(" (")
                parM.Inserisci("j", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                parM.Inserisci("k", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                parM.Inserisci(" = ")
                parM.Inserisci(m_d.TerrenoFondazione.Fi, UMisGrandezza.AngoloPiano, ind.UMSistema, conv)
                parM.Inserisci(")")
            Case ModMetodo.En1998p5
                parM.Inserisci("j", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                parM.Inserisci("d", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                parM.Inserisci(" = ")
                parM.Inserisci(m_d.DatiEC8.Fid(m_d.TerrenoFondazione.Fi), UMisGrandezza.AngoloPiano, ind.UMSistema, conv)
                parM.Inserisci(" (")
                parM.Inserisci("j", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                parM.Inserisci("k", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                parM.Inserisci(" = ")
                parM.Inserisci(m_d.TerrenoFondazione.Fi, UMisGrandezza.AngoloPiano, ind.UMSistema, conv)
                parM.Inserisci(")")
            Case Else
                parM.Inserisci("j", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                parM.Inserisci("d", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                parM.Inserisci(" = ")
                parM.Inserisci(m_d.TerrenoFondazione.Fi, UMisGrandezza.AngoloPiano, ind.UMSistema, conv)
        End Select
        parM.Inserisci(".")
        ' Downstream soil sentences appear only when its height is positive. Each disabled option
        ' (bearing capacity, passive thrust) adds a sentence saying that soil is ignored there.
        If m_d.TerrenoFondazione.AltezzaValle > 0.0 Then
            parM.Inserisci(" L'altezza di questo stesso terreno a valle della fondazione è pari a ")
            parM.Inserisci(m_d.TerrenoFondazione.AltezzaValle, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv)
            parM.Inserisci(".")
            If m_d.TerrenoFondazione.AttivaQlim = False Then
                parM.Inserisci(" Nel calcolo della capacità portante si trascura la presenza di terreno a valle.")
            End If
            If m_d.TerrenoFondazione.AttivaKp = False Then
                parM.Inserisci(" La presenza di terreno a valle è trascurata nel calcolo della spinta passiva.")
            Else
                ' With passive thrust enabled, the height used for it is reported only when it
                ' differs exactly from the downstream height. For example, AltezzaValle 1.5 with
                ' AttivaKpHmax 1.0 adds the sentence, while 1.5 with 1.5 does not.
                If m_d.TerrenoFondazione.AttivaKpHmax <> m_d.TerrenoFondazione.AltezzaValle Then
                    parM.Inserisci(" L'altezza di terreno a valle considerata per il calcolo della spinta passiva è pari a ")
                    parM.Inserisci(m_d.TerrenoFondazione.AttivaKpHmax, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv)
                    parM.Inserisci(".")
                End If
            End If
        End If

        ' Falda
        Dim titoloF As New RelETitolo("Falda.", 3, rel)
        ' Only the first entry of Falda is checked and reported; an inactive one produces the
        ' no-water-table paragraph instead.
        If m_d.Stratigrafia.Falda(0).Attiva Then
            parM = New RelEParagrafo(rel)
            parM.Inserisci("La falda a monte del muro si trova alla quota di ")
            parM.Inserisci(m_d.Stratigrafia.FalZ0(0), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv)
            parM.Inserisci(", a valle del muro alla quota di ")
            ' The downstream level is stored relative to the wall's ZMin and becomes an elevation
            ' by adding ZMin(), so both printed levels share one reference.
            parM.Inserisci(m_d.TerrenoFondazione.AltezzaFaldaValle + m_d.Muro.ZMin(), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv)
            parM.Inserisci(".")
            ' The uplift sentence names the lower of the two levels. With FalZ0 = -3, ZMin = -4
            ' and AltezzaFaldaValle = 2, the downstream elevation is -2; since -3 < -2, the
            ' upstream level is named. With AltezzaFaldaValle = 0.5 it is -3.5 and the downstream
            ' one is named. Equal levels also select downstream.
            If m_d.Stratigrafia.FalZ0(0) < (m_d.Muro.ZMin() + m_d.TerrenoFondazione.AltezzaFaldaValle) Then
                parM.Inserisci(" La sottospinta idraulica viene valutata secondo la quota della falda di monte.")
            Else
                parM.Inserisci(" La sottospinta idraulica viene valutata secondo la quota della falda di valle.")
            End If
        Else
            parM = New RelEParagrafo(rel)
            parM.Inserisci("La falda non è presente o non interferisce con l'opera analizzata.")
        End If

        ' Muro
        Dim titoloM1 As New RelETitolo("Descrizione del muro di sostegno.", 2, rel)
        ' Each optional sentence starts with ". " so that it closes the previous one. The ". Il
        ' paramento" step below closes whichever sentence came last.
        parM = New RelEParagrafo(rel)
        parM.Inserisci("L'altezza totale del muro è di ")
        parM.Inserisci(m_d.Muro.Altezza, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv)
        parM.Inserisci(", la larghezza complessiva della suola vale ")
        parM.Inserisci(m_d.Muro.BaseInf, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv)
        parM.Inserisci(" e la larghezza in sommità ")
        parM.Inserisci(m_d.Muro.BaseSup, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv)
        ' A downstream or upstream slab is described only when both the shared slab height and
        ' that side's length are positive. Both sentences reuse the same AltezzaSuola value.
        If m_d.Muro.AltezzaSuola > 0.0 And m_d.Muro.SuolaValle > 0.0 Then
            parM.Inserisci(". La suola di valle è lunga ")
            parM.Inserisci(m_d.Muro.SuolaValle, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv)
            parM.Inserisci(" ed alta ")
            parM.Inserisci(m_d.Muro.AltezzaSuola, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv)
        End If
        If m_d.Muro.AltezzaSuola > 0.0 And m_d.Muro.SuolaMonte > 0.0 Then
            parM.Inserisci(". La suola di monte è lunga ")
            parM.Inserisci(m_d.Muro.SuolaMonte, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv)
            parM.Inserisci(" ed alta ")
            parM.Inserisci(m_d.Muro.AltezzaSuola, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv)
        End If
        parM.Inserisci(". Il paramento di valle ha un'inclinazione di ")
        ' Inclinations are angles in the user's unit system, while all lengths in this paragraph
        ' use the unit conventions.
        parM.Inserisci(m_d.Muro.IncliValle, UMisGrandezza.AngoloPiano, ind.UMSistema, conv)
        parM.Inserisci(", quello di monte di ")
        parM.Inserisci(m_d.Muro.IncliMonte, UMisGrandezza.AngoloPiano, ind.UMSistema, conv)
        parM.Inserisci(". Il muro è lungo ")
        parM.Inserisci(m_d.Muro.Lunghezza, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv)
        parM.Inserisci(". La sezione trasversale del muro ha un'area di ")
        ' Area() is computed for the cross-section and formatted as a surface with the default
        ' base order.
        parM.Inserisci(m_d.Muro.Area(), UMisConvenzioni.Tipologia.Superfici, ind.UMConvenzioni, conv)
        parM.Inserisci(". Il peso di volume del muro è pari a ")
        ' The wall unit weight gets the same -5 order as the soil unit weights, then the order is
        ' restored.
        conv.OpzioniNumero.OrdineBase = -5
        parM.Inserisci(m_d.Muro.Gamma, UMisConvenzioni.Tipologia.PesiDiVolume, ind.UMConvenzioni, conv)
        conv.OpzioniNumero.OrdineBase = -2
        parM.Inserisci(".")
        ' Exactly one of the two rotation sentences is appended, depending on RuotaPiede.
        If m_d.Muro.RuotaPiede Then
            testM = New RelTesto(" Il muro è libero di ruotare al piede.")
        Else
            testM = New RelTesto(" Il muro non è libero di ruotare al piede.")
        End If
        parM.Inserisci(testM)

        ' Carico
        If m_d.Carico.Attivo Then
            Dim titoloC As New RelETitolo("Carico sul terreno.", 2, rel)
            parM = New RelEParagrafo(rel)
            parM.Inserisci("A monte del muro è applicato, alla distanza di ")
            parM.Inserisci(m_d.Carico.Distanza, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv)
            parM.Inserisci(" e per una larghezza di ")
            parM.Inserisci(m_d.Carico.Larghezza, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv)
            ' Equal start and end pressures, compared exactly, give the uniform-strip wording. Any
            ' difference prints both ends as a linearly varying strip.
            If m_d.Carico.PresInizio = m_d.Carico.PresFine Then
                parM.Inserisci(", un carico nastriforme di intensità pari a ")
                parM.Inserisci(m_d.Carico.PresInizio, UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, conv)
            Else
                parM.Inserisci(", un carico nastriforme di intensità linearmente variabile da ")
                parM.Inserisci(m_d.Carico.PresInizio, UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, conv)
                parM.Inserisci(" a ")
                parM.Inserisci(m_d.Carico.PresFine, UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, conv)
            End If
            parM.Inserisci(".")
        End If

        ' OutReali
        Dim titoloR As New RelETitolo("Risultati.", 2, rel)
        Dim titoloS As New RelETitolo("Sollecitazioni.", 3, rel)
        parM = New RelEParagrafo(rel)
        parM.Inserisci("Le sollecitazioni sono calcolate considerando una sezione di muro con profondità pari a ")
        ' The reference width repeated here is the same LarghezzaRif used in the method paragraph,
        ' so forces and moments below refer to that width.
        parM.Inserisci(m_d.LarghezzaRif, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv)
        parM.Inserisci(".")
        parM = New RelEParagrafo(rel)
        testM = New RelTesto("Segue il calcolo delle caratteristiche di sollecitazione lungo la mensola verticale, valutate al centro dell'area trasversale.")
        parM.Inserisci(testM)
        ' The stem table has seven columns: elevation, section depth, area, N, M, T, and the M/N
        ' quotient labelled br.
        Dim tabM1 As New RelETabella(rel)
        riga = New RelTabRiga(tabM1)
        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Drawing.Color.LightGray
        cella.Inserisci("z ")
        cella.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv.OpzioniSimbolo)
        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Drawing.Color.LightGray
        cella.Inserisci("h")
        cella.Inserisci("area", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
        cella.Inserisci(" ")
        cella.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv.OpzioniSimbolo)
        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Drawing.Color.LightGray
        cella.Inserisci("Area ")
        cella.Inserisci(UMisConvenzioni.Tipologia.Superfici, ind.UMConvenzioni, conv.OpzioniSimbolo)
        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Drawing.Color.LightGray
        cella.Inserisci("N ")
        cella.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, conv.OpzioniSimbolo)
        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Drawing.Color.LightGray
        cella.Inserisci("M ")
        cella.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, conv.OpzioniSimbolo)
        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Drawing.Color.LightGray
        cella.Inserisci("T ")
        cella.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, conv.OpzioniSimbolo)
        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Drawing.Color.LightGray
        cella.Inserisci("br ")
        cella.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv.OpzioniSimbolo)
        ' Rows follow GmMeat.Numero, and the same index i is used on GmMep0, GmMep1 and the
        ' VerNmen, VerMmen and VerTmen arrays, so all of them must hold at least that many
        ' entries.
        For i As Integer = 0 To m_r.GmMeat.Numero - 1
            riga = New RelTabRiga(tabM1)
            cella = New RelTabCella(riga)
            ' The elevation is the y of the first point set. The next cell takes the x difference
            ' between the second and first sets at the same index, so x values 0.30 and 0.75 give
            ' 0.45.
            cella.Inserisci(m_r.GmMep0.Punto(i).y, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv.OpzioniNumero)
            cella = New RelTabCella(riga)
            cella.Inserisci(m_r.GmMep1.Punto(i).x - m_r.GmMep0.Punto(i).x, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv.OpzioniNumero)
            cella = New RelTabCella(riga)
            cella.Inserisci(m_r.GmMeat.Elemento(i), UMisConvenzioni.Tipologia.Superfici, ind.UMConvenzioni, conv.OpzioniNumero)
            cella = New RelTabCella(riga)
            cella.Inserisci(m_r.VerNmen(i), UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, conv.OpzioniNumero)
            cella = New RelTabCella(riga)
            cella.Inserisci(m_r.VerMmen(i), UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, conv.OpzioniNumero)
            cella = New RelTabCella(riga)
            cella.Inserisci(m_r.VerTmen(i), UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, conv.OpzioniNumero)
            cella = New RelTabCella(riga)
            ' The last column is M divided by N, formatted as a length. A zero N would make the
            ' quotient infinite or undefined, so a dash is printed instead. For example, M = 12
            ' and N = 48 give 0.25.
            If m_r.VerNmen(i) <> 0.0 Then
                cella.Inserisci(m_r.VerMmen(i) / m_r.VerNmen(i), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv.OpzioniNumero)
            Else
                cella.Inserisci("-")
            End If
        Next
        ' The upstream cantilever table is created only when it has elements. It has six columns
        ' and no M/N column.
        If m_r.GmMmat.Numero > 0 Then
            parM = New RelEParagrafo(rel)
            testM = New RelTesto("Segue il calcolo delle caratteristiche di sollecitazione lungo la mensola a monte, valutate al centro dell'area trasversale.")
            parM.Inserisci(testM)
            Dim tabM2 As New RelETabella(rel)
            riga = New RelTabRiga(tabM2)
            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Drawing.Color.LightGray
            cella.Inserisci("x ")
            cella.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv.OpzioniSimbolo)
            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Drawing.Color.LightGray
            cella.Inserisci("h")
            cella.Inserisci("area", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
            cella.Inserisci(" ")
            cella.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv.OpzioniSimbolo)
            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Drawing.Color.LightGray
            cella.Inserisci("Area ")
            cella.Inserisci(UMisConvenzioni.Tipologia.Superfici, ind.UMConvenzioni, conv.OpzioniSimbolo)
            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Drawing.Color.LightGray
            cella.Inserisci("N ")
            cella.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, conv.OpzioniSimbolo)
            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Drawing.Color.LightGray
            cella.Inserisci("M ")
            cella.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, conv.OpzioniSimbolo)
            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Drawing.Color.LightGray
            cella.Inserisci("T ")
            cella.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, conv.OpzioniSimbolo)
            For i As Integer = 0 To m_r.GmMmat.Numero - 1
                riga = New RelTabRiga(tabM2)
                cella = New RelTabCella(riga)
                ' x is measured from the first point as Punto(0).x minus Punto(i).x, positive when
                ' points move toward lower x: with Punto(0).x = 2.0 and Punto(3).x = 1.4 the row
                ' shows 0.6. The depth is the y difference between the two point sets.
                cella.Inserisci(m_r.GmMmp0.Punto(0).x - m_r.GmMmp0.Punto(i).x, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv.OpzioniNumero)
                cella = New RelTabCella(riga)
                cella.Inserisci(m_r.GmMmp0.Punto(i).y - m_r.GmMmp1.Punto(i).y, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv.OpzioniNumero)
                cella = New RelTabCella(riga)
                cella.Inserisci(m_r.GmMmat.Elemento(i), UMisConvenzioni.Tipologia.Superfici, ind.UMConvenzioni, conv.OpzioniNumero)
                cella = New RelTabCella(riga)
                cella.Inserisci(m_r.VerNmem(i), UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, conv.OpzioniNumero)
                cella = New RelTabCella(riga)
                cella.Inserisci(m_r.VerMmem(i), UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, conv.OpzioniNumero)
                cella = New RelTabCella(riga)
                cella.Inserisci(m_r.VerTmem(i), UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, conv.OpzioniNumero)
            Next
        End If
        ' The downstream cantilever table follows the same condition and layout as the upstream
        ' one.
        If m_r.GmMvat.Numero > 0 Then
            parM = New RelEParagrafo(rel)
            testM = New RelTesto("Segue il calcolo delle caratteristiche di sollecitazione lungo la mensola a valle, valutate al centro dell'area trasversale.")
            parM.Inserisci(testM)
            Dim tabM3 As New RelETabella(rel)
            riga = New RelTabRiga(tabM3)
            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Drawing.Color.LightGray
            cella.Inserisci("x ")
            cella.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv.OpzioniSimbolo)
            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Drawing.Color.LightGray
            cella.Inserisci("h")
            cella.Inserisci("area", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
            cella.Inserisci(" ")
            cella.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv.OpzioniSimbolo)
            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Drawing.Color.LightGray
            cella.Inserisci("Area ")
            cella.Inserisci(UMisConvenzioni.Tipologia.Superfici, ind.UMConvenzioni, conv.OpzioniSimbolo)
            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Drawing.Color.LightGray
            cella.Inserisci("N ")
            cella.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, conv.OpzioniSimbolo)
            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Drawing.Color.LightGray
            cella.Inserisci("M ")
            cella.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, conv.OpzioniSimbolo)
            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Drawing.Color.LightGray
            cella.Inserisci("T ")
            cella.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, conv.OpzioniSimbolo)
            For i As Integer = 0 To m_r.GmMvat.Numero - 1
                riga = New RelTabRiga(tabM3)
                cella = New RelTabCella(riga)
                ' The x difference is taken the other way here, Punto(i).x minus Punto(0).x, so
                ' distances are positive when points move toward higher x: with 2.0 and 2.5 the
                ' row shows 0.5.
                cella.Inserisci(m_r.GmMvp0.Punto(i).x - m_r.GmMvp0.Punto(0).x, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv.OpzioniNumero)
                cella = New RelTabCella(riga)
                cella.Inserisci(m_r.GmMvp0.Punto(i).y - m_r.GmMvp1.Punto(i).y, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv.OpzioniNumero)
                cella = New RelTabCella(riga)
                cella.Inserisci(m_r.GmMvat.Elemento(i), UMisConvenzioni.Tipologia.Superfici, ind.UMConvenzioni, conv.OpzioniNumero)
                cella = New RelTabCella(riga)
                cella.Inserisci(m_r.VerNmev(i), UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, conv.OpzioniNumero)
                cella = New RelTabCella(riga)
                cella.Inserisci(m_r.VerMmev(i), UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, conv.OpzioniNumero)
                cella = New RelTabCella(riga)
                cella.Inserisci(m_r.VerTmev(i), UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, conv.OpzioniNumero)
            Next
        End If
        Dim titoloV1 As New RelETitolo("Verifiche.", 3, rel)
        parM = New RelEParagrafo(rel)
        parM.Inserisci("La risultante delle spinte applicata alla suola ha componenti N = ")
        ' N and T are the negated v and u components of VerRt. The application point is VerRt.x
        ' measured from the midpoint of the lower base, so a negative value lies on the lower-x
        ' side of that midpoint.
        parM.Inserisci(-m_r.VerRt.v, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, conv)
        parM.Inserisci(" e T = ")
        parM.Inserisci(-m_r.VerRt.u, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, conv)
        parM.Inserisci(", ed è applicata a ")
        parM.Inserisci(m_r.VerRt.x - m_d.Muro.PuntoMedioBaseInf().x, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, conv)
        parM.Inserisci(" dal centro della base inferiore del muro.")
        parM = New RelEParagrafo(rel)
        testM = New RelTesto("Seguono le verifiche effettuate come precedentemente descritto, con le componenti delle spinte riferite all'estremo inferiore a valle del muro:")
        parM.Inserisci(testM)
        ' The loop below treats the returned array as interleaved: even indices fill the
        ' description column and odd indices fill the value column.
        Dim stri1() As String = Me.TestiSpinte(ind, True)
        Dim tabV1 As New RelETabella(rel)
        riga = New RelTabRiga(tabV1)
        ' Header text is made bold by creating a style on the text run itself, in addition to the
        ' grey fill on the cell.
        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Drawing.Color.LightGray
        testM = New RelTesto("Descrizione")
        testM.StileCrea()
        testM.Stile.Grassetto = True
        cella.Inserisci(testM)
        cella = New RelTabCella(riga)
        cella.StileCrea()
        cella.Stile.SfoColore = Drawing.Color.LightGray
        testM = New RelTesto("Valore")
        testM.StileCrea()
        testM.Stile.Grassetto = True
        cella.Inserisci(testM)
        ' The bound (Length - 1) \ 2 uses integer division. With 6 strings it is 2, so the rows
        ' read the pairs (0,1), (2,3) and (4,5).
        For i As Integer = 0 To (stri1.Length - 1) \ 2
            riga = New RelTabRiga(tabV1)
            cella = New RelTabCella(riga)
            testM = New RelTesto(stri1(i * 2))
            cella.Inserisci(testM)
            cella = New RelTabCella(riga)
            testM = New RelTesto(stri1(i * 2 + 1))
            cella.Inserisci(testM)
        Next
    End Sub

#End Region

End Class
