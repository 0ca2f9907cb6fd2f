' Writes the full calculation report for a strip foundation into rel, as one long sequence of
' headings, paragraphs, tables and an optional picture. The report first describes the calculation
' method, the foundation, the soil, the water table and the partial or global factors of the
' chosen code. It then lists the load conditions and the reduced actions, and ends with four check
' sections: drained bearing, drained sliding, undrained bearing and undrained sliding. Input
' values come from m_d, and per-condition values come from m_r(i), one entry per load condition i.
' Every formatted quantity shares one number-format object, so any temporary change to its
' rounding order must be undone at once. Several tables add columns when a condition holds (shear
' modulus, seismic settings, lateral resistance), and the same condition is tested again in each
' row loop, so header and row tests must stay identical.
Imports System.Drawing
Imports Ct = MideVan.IsTools.Calcoli.Terreno
Imports Geo = MideVan.Geo
Imports MCalSr = MideVan.ProGeo.ModCalcoliSoilReinforcment
Imports Nt = MideVan.IsTools.Norme
Imports R = MideVan.IsTools.Norme.D1997p1
Imports UMis = MideVan.UMis
Imports UMisConv = MideVan.UMisConvenzioni
Imports UMisGrand = MideVan.UMisGrandezza

Partial Public NotInheritable Class ModSuperFond
    Inherits ModModello


#Region "Relazione"

    ''' <summary>
    ''' Produces the report in reading order and returns nothing; all output goes into rel. ind
    ''' supplies the unit convention (UMConvenzioni) used for lengths, stresses, forces and unit
    ''' weights, and the unit system (UMSistema) used for angles. It also supplies the image
    ''' options. The drained and the undrained sections each start with a gate test and print only
    ''' 'Verifica non effettuata.' when that set of checks was not run.
    ''' </summary>
    Protected Overrides Sub EseguiRelazioneCompleta(rel As RelRelazione, ind As Model.IndicazioniRelazione)

        ' OpzNumero is the single formatting object for the whole method. Table cells receive its
        ' OpzioniNumero part and header unit symbols receive its OpzioniSimbolo part, so every
        ' header unit and every value below it follow the same convention.
        Dim OpzNumero As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        ' Rounding is tied to the base unit with order -2. Later blocks switch the order to -5
        ' only around unit-weight values and put -2 back on the very next statement. Every later
        ' call reads the same object, so a missed reset would change how every following length,
        ' stress and force is rounded.
        OpzNumero.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaBase
        OpzNumero.OpzioniNumero.OrdineBase = -2

        Dim titstruttura As RelETitolo
        ' The level-1 title carries the description in parentheses only when one is set. For
        ' example, Descrizione 'Fondazione A' gives 'Calcolo della capacità portante (Fondazione
        ' A).', while Nothing or an empty string gives the plain title.
        If String.IsNullOrEmpty(Me.Descrizione) Then
            titstruttura = New RelETitolo("Calcolo della capacità portante.", 1, rel)
        Else
            titstruttura = New RelETitolo("Calcolo della capacità portante (" & Me.Descrizione & ").", 1, rel)
        End If

        ' The picture is drawn into a file first and then referenced by its path, so
        ' ImmagineModello must finish writing before the RelEImmagine is built from that file.
        If ind.InserisciImmagini Then
            ' Path.GetTempFileName creates an empty file with a unique name in the temporary
            ' folder and returns its full path. ImmagineModello then writes the JPEG into that
            ' path.
            Dim f As String = System.IO.Path.GetTempFileName()
            ' ElementiDisegno.Tutti asks for every drawing element. ind.PixelImmagini sets the
            ' raster size of the rendered image.
            Me.ImmagineModello(f, Imaging.ImageFormat.Jpeg,
                               New Model.IndicazioniDisegno(ind, Model.IndicazioniDisegno.ElementiDisegno.Tutti), ind.PixelImmagini)

            ' MaxLarghezzaImmagini is passed as both size limits under RelDimImmagine.Massime, so
            ' the same number bounds the picture in both directions. For example, a limit of 16
            ' caps both width and height at 16 units. Convert.ToSingle narrows the value to Single
            ' for the constructor.
            Dim imgRel As New RelEImmagine(f, RelImmagine.RelImgFormato.jpg, RelStileImm.RelDimImmagine.Massime,
                                           Convert.ToSingle(ind.MaxLarghezzaImmagini), Convert.ToSingle(ind.MaxLarghezzaImmagini), rel)
            ' The caption is attached to the image element just created. It is written only when
            ' images are requested.
            imgRel.DidInserisci("Rappresentazione della fondazione.")
        End If

        ' Level-2 heading for the method description. The paragraph built next holds the
        ' Brinch-Hansen sentence, the optional seismic clause and the sliding description as one
        ' continuous block.
        titstruttura = New RelETitolo("Descrizione del metodo di calcolo.", 2, rel)

        Dim par As New RelEParagrafo(rel)

        Dim tes As RelTesto

        ' The long sentence deliberately has no closing punctuation. The seismic test right below
        ' closes it, either with the seismic-factor clause or with a bare '.', so the two inserts
        ' must stay next to each other.
        tes = New RelTesto("Viene valutata la capacità portante di una fondazione nastriforme su suolo omogeneo. " &
            "Il calcolo viene eseguito secondo la formula di Brinch-Hansen (1970) considerando separatamente i contributi dovuti " &
            "alla coesione, al sovraccarico laterale ed al peso del terreno, utilizzando i coefficienti di capacità portante " &
            "suggeriti da vari Autori ed i coefficienti correttivi dovuti alla forma della fondazione (s), all'approfondimento (d), " &
            "alla presenza di un'azione orizzontale (i), all'inclinazione del piano di posa (b) e del piano campagna (g)")
        par.Inserisci(tes)

        ' The seismic clause appears only when a seismic method other than Nessuno is selected and
        ' the active code's SismaKh is positive. Only DMLLPP13mar88, NTC08 and NTC18 are listed,
        ' so En1997p1 and any other method always take the '.' branch. For example, NTC18 with
        ' SismaKh = 0.15 and PaolucciPecker produces ', e all'azione sismica (h - Paolucci e
        ' Pecker, 1997).'
        If m_d.MetodoSisma <> Geo.MCalFondSupFattoriSisma.Nessuno _
            AndAlso ((m_d.Metodo = ModMetodo.DMLLPP13mar88 AndAlso m_d.DatiDM88.SismaKh > 0) _
                  OrElse (m_d.Metodo = ModMetodo.NTC08 AndAlso m_d.DatiNTC08.SismaKh > 0) _
                  OrElse (m_d.Metodo = ModMetodo.NTC18 AndAlso m_d.DatiNTC18.SismaKh > 0) _
                  ) Then
            ' Each case opens a parenthesis and leaves it open for the closing step below. The
            ' Else case covers any other non-Nessuno seismic method and writes only the factor
            ' letter h.
            Select Case m_d.MetodoSisma
                Case Geo.MCalFondSupFattoriSisma.PaolucciPecker
                    tes = New RelTesto(", e all'azione sismica (h - Paolucci e Pecker, 1997")
                Case Geo.MCalFondSupFattoriSisma.MaugeriNovita
                    tes = New RelTesto(", e all'azione sismica (h - Maugeri e Novità, 2004")
                Case Else
                    tes = New RelTesto(", e all'azione sismica (h")
            End Select
            ' Closes the parenthesis opened by whichever case ran and ends the sentence. Stringa
            ' is changed before the text is inserted, so the paragraph receives the complete
            ' clause.
            tes.Stringa &= ")."
            par.Inserisci(tes)
        Else
            tes = New RelTesto(".")
            par.Inserisci(tes)
        End If

        ' The sliding sentence ends with a comma. Both branches below complete it: one adds the
        ' lateral-resistance clause with its height, the other says the side soil is neglected.
        par.Inserisci(" La resistenza a slittamento è valutata considerando l'attrito sviluppato " &
            "lungo la base della fondazione,")
        ' Lateral resistance is described only when the flag is set and the height is strictly
        ' positive, so a height of 0 counts as off even with the flag on. The same pair of tests
        ' later adds the extra columns of both sliding tables and their row cells.
        If m_d.Terreno.AttivaResLat And m_d.Terreno.AttivaResLatHmax > 0 Then
            par.Inserisci(" a cui è sommato il contributo dovuto alla resistenza laterale del terreno " &
            "a lato della stessa, per un'altezza pari a ")
            ' The height is formatted as a length in the caller's unit convention, with the shared
            ' -2 rounding order.
            par.Inserisci(m_d.Terreno.AttivaResLatHmax, UMisConv.Tipologia.Lunghezze, ind.UMConvenzioni, OpzNumero)
            par.Inserisci(" (per la verifica si considera la componente parallela al piano di posa).")
        Else
            par.Inserisci(" e trascurando il contributo del terreno a lato.")
        End If

        titstruttura = New RelETitolo("Descrizione della fondazione.", 2, rel)
        ' Level-3 subsection under the level-2 heading just created. The paragraph that follows
        ' lists width, height and length in that order, each as a length.
        titstruttura = New RelETitolo("Fondazione.", 3, rel)

        par = New RelEParagrafo(rel)
        par.Inserisci("La fondazione rigida, ha una larghezza di ")
        par.Inserisci(m_d.Fondazione.Base, UMisConv.Tipologia.Lunghezze, ind.UMConvenzioni, OpzNumero)
        par.Inserisci(", un'altezza di ")
        par.Inserisci(m_d.Fondazione.Altezza, UMisConv.Tipologia.Lunghezze, ind.UMConvenzioni, OpzNumero)
        par.Inserisci(" ed una lunghezza di ")
        par.Inserisci(m_d.Fondazione.Lunghezza, UMisConv.Tipologia.Lunghezze, ind.UMConvenzioni, OpzNumero)
        par.Inserisci(".")
        ' Only a strictly positive base inclination is printed with its angle in ind.UMSistema
        ' units. Zero and any negative value both produce the 'orizzontale' sentence.
        If m_d.Fondazione.Inclinazione > 0 Then
            par.Inserisci(" Il piano di posa è inclinato di ")
            par.Inserisci(m_d.Fondazione.Inclinazione, UMisGrand.AngoloPiano, ind.UMSistema, OpzNumero)
            par.Inserisci(".")
        Else
            par.Inserisci(" Il piano di posa è orizzontale.")
        End If

        ' Reports the depth z and the horizontal position x of the foundation centre. The load
        ' table later uses the same kind of x coordinate for the point where loads are applied.
        par.Inserisci(" La fondazione si trova ad una quota z = ")
        par.Inserisci(m_d.Fondazione.Z0, UMisConv.Tipologia.Lunghezze, ind.UMConvenzioni, OpzNumero)
        par.Inserisci(" ed è centrata alla coordinata x = ")
        par.Inserisci(m_d.Fondazione.X0, UMisConv.Tipologia.Lunghezze, ind.UMConvenzioni, OpzNumero)
        par.Inserisci(".")

        ' The foundation unit weight is shown only when its self-weight is included. Around this
        ' single value the rounding order becomes -5, and it returns to -2 before the closing
        ' period is inserted.
        If m_d.Fondazione.UsaPesoProprio Then
            par.Inserisci(" Il peso di volume della fondazione è pari a ")
            OpzNumero.OpzioniNumero.OrdineBase = -5
            par.Inserisci(m_d.Fondazione.Gamma, UMisConv.Tipologia.PesiDiVolume, ind.UMConvenzioni, OpzNumero)
            OpzNumero.OpzioniNumero.OrdineBase = -2
            par.Inserisci(".")
        End If

        titstruttura = New RelETitolo("Terreno.", 3, rel)
        par = New RelEParagrafo(rel)

        ' Friction angle and effective cohesion are printed together when either is positive. A
        ' purely cohesive input such as Fi = 0 and Coe = 10 still prints a friction angle of zero.
        ' When both are zero the sentence is left out, which suits an undrained-only input.
        If m_d.Terreno.Fi > 0 OrElse m_d.Terreno.Coe > 0 Then
            par.Inserisci("L'angolo di attrito vale ")
            par.Inserisci(m_d.Terreno.Fi, UMisGrand.AngoloPiano, ind.UMSistema, OpzNumero)
            par.Inserisci(", la coesione efficace ")
            par.Inserisci(m_d.Terreno.Coe, UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero)
            par.Inserisci(". ")
        End If

        ' Undrained shear strength appears only when Su is positive. With Su = 0 the undrained
        ' sections further down may still report their own outcome.
        If m_d.Terreno.Su > 0 Then
            par.Inserisci("La resistenza al taglio non drenata vale ")
            par.Inserisci(m_d.Terreno.Su, UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero)
            par.Inserisci(". ")
        End If

        ' A positive shear modulus G triggers this sentence. The same ModG > 0 test also adds the
        ' rigidity-index table and the psi columns of the drained factor tables.
        If m_d.Terreno.ModG > 0 Then
            par.Inserisci(" Il modulo di taglio G vale ")
            par.Inserisci(m_d.Terreno.ModG, UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero)
            par.Inserisci(". ")
        End If

        ' Dry and saturated unit weights are always printed, even when zero. Both use the -5
        ' order, which is restored to -2 before the period.
        par.Inserisci("Il peso di volume secco vale ")
        OpzNumero.OpzioniNumero.OrdineBase = -5
        par.Inserisci(m_d.Terreno.Gd, UMisConv.Tipologia.PesiDiVolume, ind.UMConvenzioni, OpzNumero)
        par.Inserisci(", il peso saturo ")
        par.Inserisci(m_d.Terreno.Gt, UMisConv.Tipologia.PesiDiVolume, ind.UMConvenzioni, OpzNumero)
        OpzNumero.OpzioniNumero.OrdineBase = -2
        par.Inserisci(".")

        ' Only a positive ground slope prints its angle. Either branch ends with a comma that the
        ' depth sentence right after completes.
        If m_d.Terreno.Inclinazione > 0 Then
            par.Inserisci(" Il piano campagna è inclinato di ")
            par.Inserisci(m_d.Terreno.Inclinazione, UMisGrand.AngoloPiano, ind.UMSistema, OpzNumero)
            par.Inserisci(",")
        Else
            par.Inserisci(" Il piano campagna è orizzontale,")
        End If

        par.Inserisci(" la quota in corrispondenza della fondazione è z = ")
        par.Inserisci(m_d.Terreno.z0, UMisConv.Tipologia.Lunghezze, ind.UMConvenzioni, OpzNumero)
        par.Inserisci(".")

        ' The water table gets its own paragraph, and only when FaldaAttiva is set. Its unit
        ' weight FaldaGw is rounded with the -5 order like every other unit weight.
        If m_d.Terreno.FaldaAttiva Then
            par = New RelEParagrafo(rel)
            par.Inserisci("Nel terreno è presente la falda, alla quota z = ")
            par.Inserisci(m_d.Terreno.FaldaQuota, UMisConv.Tipologia.Lunghezze, ind.UMConvenzioni, OpzNumero)
            par.Inserisci(", con un peso di volume pari a ")
            OpzNumero.OpzioniNumero.OrdineBase = -5
            par.Inserisci(m_d.Terreno.FaldaGw, UMisConv.Tipologia.PesiDiVolume, ind.UMConvenzioni, OpzNumero)
            OpzNumero.OpzioniNumero.OrdineBase = -2
            par.Inserisci(".")
        End If

        ' Level-3 heading for the safety factors. The paragraph created next receives the first
        ' sentence of whichever code branch runs below.
        titstruttura = New RelETitolo("Coefficienti di sicurezza.", 3, rel)
        par = New RelEParagrafo(rel)

        ' One branch per code. NTC18 and NTC08 each build the same table of a header plus eight
        ' factors from their own data. En1997p1 builds a header plus six factors and writes no
        ' seismic note. DMLLPP13mar88 writes only text with two global factors, and any other
        ' method says theoretical limit values are compared.
        Select Case m_d.Metodo
            Case ModMetodo.NTC18
                tes = New RelTesto("Alle resistenze calcolate vengono applicate le indicazioni del D.M. 17 gennaio 2018 (Norme tecniche per le costruzioni).")
                par.Inserisci(tes)
                ' DescrAppr is appended as is inside the sentence, followed by a period.
                par.Inserisci(" Vengono utilizzati i coefficienti di sicurezza parziali di seguito elencati, secondo l'approccio: " _
                              & m_d.DatiNTC18.DescrAppr & ".")

                ' Two-column table. Each data row pairs a symbol, made of a Greek-styled g plus a
                ' subscript, with a factor formatted as N2. N2 rounds to two decimals using the
                ' current culture, so 1.3 shows as 1.30 with that culture's decimal separator.
                Dim tab As RelETabella = New RelETabella(rel)
                Dim riga As RelTabRiga = New RelTabRiga(tab)
                Dim cella As RelTabCella = New RelTabCella(riga)

                ' Every header cell calls StileCrea before Stile.SfoColore is set, and the same
                ' two steps shade all header cells in this method light gray.
                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("Coefficiente")

                cella = New RelTabCella(riga)
                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("Valore")

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                ' The Greek-styled g is paired with subscripts that name each factor; here it is
                ' 'G1, fav', with FsAzG1f. Subscripts are passed in two ways: as a RelPosTesto
                ' directly, or inside a RelStileTes that also carries the Greek character type.
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella.Inserisci("G1, fav", RelStileTes.RelPosTesto.Pedice)
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiNTC18.FsAzG1f))

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                ' The 'G1, sfa' row shows FsAzG1s. This is the same factor that multiplies the
                ' foundation self-weight in the load sentence of the results section.
                cella.Inserisci("G1, sfa", RelStileTes.RelPosTesto.Pedice)
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiNTC18.FsAzG1s))

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                ' Here the subscript is itself Greek (j, read with the Greek character type), and
                ' it is paired with FsMatFi, the material factor on the friction angle.
                cella.Inserisci("j", New RelStileTes(RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice))
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiNTC18.FsMatFi))

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella.Inserisci("c'", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiNTC18.FsMatCoe))

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella.Inserisci("su", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiNTC18.FsMatSu))

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice))
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiNTC18.FsMatGt))

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                ' Resistance factors for bearing ('R,cap') and sliding ('R, sco') close the table,
                ' using FsResCPo and FsResSco.
                cella.Inserisci("R,cap", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiNTC18.FsResCPo))

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella.Inserisci("R, sco", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiNTC18.FsResSco))

                ' The seismic note goes in a new paragraph after the table. It uses the same test
                ' as the method description, limited to NTC18's own SismaKh. The value is printed
                ' with four decimals, so 0.0875 gives 'kh=0.0875.' with the h as a subscript.
                If m_d.MetodoSisma <> Geo.MCalFondSupFattoriSisma.Nessuno AndAlso m_d.DatiNTC18.SismaKh > 0.0 Then
                    par = New RelEParagrafo(rel)
                    par.Inserisci("Si considerano le condizioni sismiche, con un coefficiente sismico orizzontale k")
                    par.Inserisci("h", RelStileTes.RelPosTesto.Pedice)
                    par.Inserisci(String.Format("={0:N4}.", m_d.DatiNTC18.SismaKh))
                End If
            ' Mirrors the NTC18 branch row for row; only the decree text and the data source
            ' DatiNTC08 differ. A layout change in one of the two tables should be copied to the
            ' other, so both codes keep matching reports.
            Case ModMetodo.NTC08
                tes = New RelTesto("Alle resistenze calcolate vengono applicate le indicazioni del D.M. 14 gennaio 2008 (Norme tecniche per le costruzioni).")
                par.Inserisci(tes)
                par.Inserisci(" Vengono utilizzati i coefficienti di sicurezza parziali di seguito elencati, secondo l'approccio: " _
                              & m_d.DatiNTC08.DescrAppr & ".")

                Dim tab As RelETabella = New RelETabella(rel)
                Dim riga As RelTabRiga = New RelTabRiga(tab)
                Dim cella As RelTabCella = New RelTabCella(riga)

                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("Coefficiente")

                cella = New RelTabCella(riga)
                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("Valore")

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella.Inserisci("G1, fav", RelStileTes.RelPosTesto.Pedice)
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiNTC08.FsAzG1f))

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella.Inserisci("G1, sfa", RelStileTes.RelPosTesto.Pedice)
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiNTC08.FsAzG1s))

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella.Inserisci("j", New RelStileTes(RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice))
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiNTC08.FsMatFi))

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella.Inserisci("c'", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiNTC08.FsMatCoe))

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella.Inserisci("su", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiNTC08.FsMatSu))

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice))
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiNTC08.FsMatGt))

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella.Inserisci("R,cap", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiNTC08.FsResCPo))

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella.Inserisci("R, sco", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiNTC08.FsResSco))

                If m_d.MetodoSisma <> Geo.MCalFondSupFattoriSisma.Nessuno AndAlso m_d.DatiNTC08.SismaKh > 0.0 Then
                    par = New RelEParagrafo(rel)
                    par.Inserisci("Si considerano le condizioni sismiche, con un coefficiente sismico orizzontale k")
                    par.Inserisci("h", RelStileTes.RelPosTesto.Pedice)
                    par.Inserisci(String.Format("={0:N4}.", m_d.DatiNTC08.SismaKh))
                End If
            ' The Eurocode branch treats soil inputs as characteristic values and lists GammaAzG,
            ' GammaFi, GammaCoe, GammaSu, GammaRv and GammaRh. It has no seismic paragraph,
            ' matching the method description, which never shows the seismic clause for this code.
            Case ModMetodo.En1997p1
                tes = New RelTesto("Alle resistenze calcolate vengono applicate le indicazioni del prEN1997-1 (Eurocode 7 Geotechnical design - Part 1: General rules).")
                par.Inserisci(tes)
                par.Inserisci(" Le caratteristiche del terreno sono considerate valori caratteristici, " &
                              "vengono utilizzati i coefficienti di sicurezza parziali di seguito elencati.")

                Dim tab As RelETabella = New RelETabella(rel)
                Dim riga As RelTabRiga = New RelTabRiga(tab)
                Dim cella As RelTabCella = New RelTabCella(riga)

                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("Coefficiente")

                cella = New RelTabCella(riga)
                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("Valore")

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella.Inserisci("G", RelStileTes.RelPosTesto.Pedice)
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiEC7.GammaAzG))

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella.Inserisci("j", New RelStileTes(RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice))
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiEC7.GammaFi))

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella.Inserisci("c'", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiEC7.GammaCoe))

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella.Inserisci("su", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiEC7.GammaSu))

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                ' Subscripts 'R;v' and 'R;h' label the resistance factors GammaRv and GammaRh, the
                ' last two rows of the Eurocode table.
                cella.Inserisci("R;v", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiEC7.GammaRv))

                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)
                cella.Inserisci("g", New RelStileTes(RelStileTes.RelCarTipo.Greco))
                cella.Inserisci("R;h", New RelStileTes(RelStileTes.RelPosTesto.Pedice))
                cella = New RelTabCella(riga)
                cella.Inserisci(String.Format("{0:N2}", m_d.DatiEC7.GammaRh))
            ' DM 1988 allowable-stress branch: no table, just a sentence with two global safety
            ' factors, then the seismic note when it applies.
            Case ModMetodo.DMLLPP13mar88
                par.Inserisci("Vengono calcolati i valori ammissibili delle resistenze, poi confrontati" _
                              & " con le sollecitazioni applicate secondo il DM LL.PP. 11/03/1988.")
                ' One format string carries both factors. {0} is FsQAmm, applied to bearing
                ' capacity, and {1} is FsSlit, applied to sliding, each with two decimals; for
                ' example 3 and 1.3 print as 3.00 and 1.30.
                par.Inserisci(String.Format(" Si applica un coefficiente di sicurezza globale pari a {0:N2}" _
                                            & " alla capacità portante, ed un coefficiente di {1:N2} per la" _
                                            & " verifica a slittamento.",
                                            m_d.DatiDM88.FsQAmm, m_d.DatiDM88.FsSlit))

                If m_d.MetodoSisma <> Geo.MCalFondSupFattoriSisma.Nessuno AndAlso m_d.DatiDM88.SismaKh > 0.0 Then
                    par = New RelEParagrafo(rel)
                    par.Inserisci("Si considerano le condizioni sismiche, con un coefficiente sismico orizzontale k")
                    par.Inserisci("h", RelStileTes.RelPosTesto.Pedice)
                    par.Inserisci(String.Format("={0:N4}.", m_d.DatiDM88.SismaKh))
                End If
            ' Any method not listed reports theoretical limit resistances with no factors. The
            ' check sections later use the matching 'limite' wording and 'lim' subscripts for this
            ' case.
            Case Else
                par.Inserisci("Vengono calcolati i valori limite teorici delle resistenze, poi confrontate" _
                              & " con le sollecitazioni applicate.")
        End Select

        titstruttura = New RelETitolo("Risultati.", 2, rel)
        ' Results open with the load conditions. The same SolNumero count drives every
        ' per-condition loop in the rest of the method.
        titstruttura = New RelETitolo("Sollecitazioni.", 3, rel)

        par = New RelEParagrafo(rel)
        par.Inserisci("Il calcolo è stato eseguito considerando le seguenti condizioni di carico" _
                      & " applicate alla fondazione, ")
        par.Inserisci("nel punto di coordinata x = ")
        par.Inserisci(m_d.SolX0, UMisConv.Tipologia.Lunghezze, ind.UMConvenzioni, OpzNumero)
        ' SolApplicaAllaBase only picks the wording here, base or top of the foundation, for the
        ' point x = SolX0 where loads are given.
        If m_d.SolApplicaAllaBase Then
            par.Inserisci(", in corrispondenza alla base della fondazione:")
        Else
            par.Inserisci(", in corrispondenza alla sommità della fondazione:")
        End If

        ' Input load table with five columns: number, name, N, T, M. Headers take units from
        ' OpzioniSimbolo and cells take values from OpzioniNumero of the same OpzNumero, so both
        ' follow ind.UMConvenzioni.
        Dim tabSol As RelETabella = New RelETabella(rel)
        Dim rigaSol As RelTabRiga = New RelTabRiga(tabSol)
        Dim cellaSol As RelTabCella = New RelTabCella(rigaSol)

        cellaSol.StileCrea()
        cellaSol.Stile.SfoColore = Color.LightGray
        cellaSol.Inserisci("Numero")
        cellaSol = New RelTabCella(rigaSol)
        cellaSol.StileCrea()
        cellaSol.Stile.SfoColore = Color.LightGray
        cellaSol.Inserisci("Nome")
        cellaSol = New RelTabCella(rigaSol)
        cellaSol.StileCrea()
        cellaSol.Stile.SfoColore = Color.LightGray
        cellaSol.Inserisci("N ")
        cellaSol.Inserisci(UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)
        cellaSol = New RelTabCella(rigaSol)
        cellaSol.StileCrea()
        cellaSol.Stile.SfoColore = Color.LightGray
        cellaSol.Inserisci("T ")
        cellaSol.Inserisci(UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)
        cellaSol = New RelTabCella(rigaSol)
        cellaSol.StileCrea()
        cellaSol.Stile.SfoColore = Color.LightGray
        cellaSol.Inserisci("M ")
        cellaSol.Inserisci(UMisConv.Tipologia.CoppieEMomenti, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

        ' One row per load condition, numbered from 1. With SolNumero = 0 the loop does nothing
        ' and only the header row remains. The name cell takes m_d(i) as is, and N, T and M come
        ' from SolN, SolT and SolM at the same index.
        For i As Integer = 0 To m_d.SolNumero - 1
            rigaSol = New RelTabRiga(tabSol)
            cellaSol = New RelTabCella(rigaSol)
            cellaSol.Inserisci((i + 1).ToString())
            cellaSol = New RelTabCella(rigaSol)
            cellaSol.Inserisci(m_d(i))
            cellaSol = New RelTabCella(rigaSol)
            cellaSol.Inserisci(m_d.SolN(i), UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
            cellaSol = New RelTabCella(rigaSol)
            cellaSol.Inserisci(m_d.SolT(i), UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
            cellaSol = New RelTabCella(rigaSol)
            cellaSol.Inserisci(m_d.SolM(i), UMisConv.Tipologia.CoppieEMomenti, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
        Next

        ' Explains how applied loads become the three check components: moved to the centre of the
        ' base, plus optional self-weight, minus optional uplift. Each optional clause ends with
        ' '),' so the closing ' per ottenere...' always follows a comma.
        par = New RelEParagrafo(rel)
        par.Inserisci("Le sollecitazioni sono trasportate nel punto centrale del piano di posa,")
        ' The self-weight clause reads 'factor x unfactored weight = factored weight'. The factor
        ' is FsAzG1s for NTC18 and NTC08 and GammaAzG for En1997p1; other methods print only
        ' PesoProprio(1). The line is a true product only if PesoProprio(f) returns f times
        ' PesoProprio(1), for example 1.30 x 50 = 65.
        If m_d.Fondazione.UsaPesoProprio Then
            par.Inserisci(" si somma peso proprio della fondazione (")
            Select Case m_d.Metodo
                Case ModMetodo.NTC18
                    par.Inserisci(String.Format("{0:N2}", m_d.DatiNTC18.FsAzG1s))
                    par.Inserisci(" x ")
                    par.Inserisci(m_d.Fondazione.PesoProprio(1), UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero)
                    par.Inserisci(" = ")
                    par.Inserisci(m_d.Fondazione.PesoProprio(m_d.DatiNTC18.FsAzG1s), UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero)
                Case ModMetodo.NTC08
                    par.Inserisci(String.Format("{0:N2}", m_d.DatiNTC08.FsAzG1s))
                    par.Inserisci(" x ")
                    par.Inserisci(m_d.Fondazione.PesoProprio(1), UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero)
                    par.Inserisci(" = ")
                    par.Inserisci(m_d.Fondazione.PesoProprio(m_d.DatiNTC08.FsAzG1s), UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero)
                Case ModMetodo.En1997p1
                    par.Inserisci(String.Format("{0:N2}", m_d.DatiEC7.GammaAzG))
                    par.Inserisci(" x ")
                    par.Inserisci(m_d.Fondazione.PesoProprio(1), UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero)
                    par.Inserisci(" = ")
                    par.Inserisci(m_d.Fondazione.PesoProprio(m_d.DatiEC7.GammaAzG), UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero)
                Case Else
                    par.Inserisci(m_d.Fondazione.PesoProprio(1), UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero)
            End Select
            par.Inserisci("),")
        End If

        ' Uplift is deducted only when the water table is active and FaldaSottoSpinta is set.
        ' SottoSpintaIdraulica receives CoefGtGf for NTC18 and NTC08 and 1 for every other method,
        ' including En1997p1 and DMLLPP13mar88. Only the Modulo of its result is printed.
        If m_d.Terreno.FaldaAttiva And m_d.Terreno.FaldaSottoSpinta Then
            par.Inserisci(" in condizioni drenate si detrae la sottospinta idraulica (")
            Select Case m_d.Metodo
                Case ModMetodo.NTC18
                    par.Inserisci(m_d.Fondazione.SottoSpintaIdraulica(m_d.Terreno, m_d.DatiNTC18.CoefGtGf).Modulo,
                              UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero)
                Case ModMetodo.NTC08
                    par.Inserisci(m_d.Fondazione.SottoSpintaIdraulica(m_d.Terreno, m_d.DatiNTC08.CoefGtGf).Modulo,
                              UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero)
                Case Else
                    par.Inserisci(m_d.Fondazione.SottoSpintaIdraulica(m_d.Terreno, 1).Modulo,
                              UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero)
            End Select
            par.Inserisci("),")
        End If

        par.Inserisci(" per ottenere le tre componenti utilizzate per le verifiche. ")

        ' Introduces the reduced-action table: N normal to the base, H parallel to it, M about the
        ' base centre, and the eccentricity with reduced width when one exists.
        par.Inserisci("La tabella seguente riassume, per ciascuna condizione di carico, ")
        par.Inserisci("lo sforzo N normale al piano di posa, lo sforzo H parallelo a piano di posa, ")
        par.Inserisci("il momento M rispetto al centro del piano di posa, e l'eventuale eccentricità e ")
        par.Inserisci("base ridotta.")

        ' Reduced-action table with eleven columns: the condition number, then five drained
        ' columns (N, T, M, e, Brid), then five undrained ones. The first header row has only
        ' three cells because the two group titles each span five columns.
        Dim tabRes As RelETabella = New RelETabella(rel)
        Dim rigaRes As RelTabRiga = New RelTabRiga(tabRes)
        Dim cellaRes As RelTabCella = New RelTabCella(rigaRes)

        cellaRes.StileCrea()
        cellaRes.Stile.SfoColore = Color.LightGray
        cellaRes.Inserisci("Cond.")
        cellaRes = New RelTabCella(rigaRes)
        cellaRes.StileCrea()
        cellaRes.Stile.SfoColore = Color.LightGray
        cellaRes.Inserisci("verifiche drenate")
        ' IntervalloColonne = 5 makes the 'verifiche drenate' title cover the N, T, M, e and Brid
        ' columns of the second header row. The undrained title below does the same for the last
        ' five.
        cellaRes.IntervalloColonne = 5
        cellaRes = New RelTabCella(rigaRes)
        cellaRes.StileCrea()
        cellaRes.Stile.SfoColore = Color.LightGray
        cellaRes.Inserisci("verifiche non drenate")
        cellaRes.IntervalloColonne = 5

        ' The second header row must list exactly one plus five plus five cells, so it lines up
        ' under the spanning titles above.
        rigaRes = New RelTabRiga(tabRes)
        cellaRes = New RelTabCella(rigaRes)
        cellaRes.StileCrea()
        cellaRes.Stile.SfoColore = Color.LightGray
        cellaRes.Inserisci("n")
        cellaRes = New RelTabCella(rigaRes)
        cellaRes.StileCrea()
        cellaRes.Stile.SfoColore = Color.LightGray
        cellaRes.Inserisci("N ")
        cellaRes.Inserisci(UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)
        cellaRes = New RelTabCella(rigaRes)
        cellaRes.StileCrea()
        cellaRes.Stile.SfoColore = Color.LightGray
        cellaRes.Inserisci("T ")
        cellaRes.Inserisci(UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)
        cellaRes = New RelTabCella(rigaRes)
        cellaRes.StileCrea()
        cellaRes.Stile.SfoColore = Color.LightGray
        cellaRes.Inserisci("M ")
        cellaRes.Inserisci(UMisConv.Tipologia.CoppieEMomenti, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)
        cellaRes = New RelTabCella(rigaRes)
        cellaRes.StileCrea()
        cellaRes.Stile.SfoColore = Color.LightGray
        cellaRes.Inserisci("e ")
        cellaRes.Inserisci(UMisConv.Tipologia.Lunghezze, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)
        cellaRes = New RelTabCella(rigaRes)
        cellaRes.StileCrea()
        cellaRes.Stile.SfoColore = Color.LightGray
        cellaRes.Inserisci("B ")
        ' B with subscript 'rid' followed by the length unit. It heads the reduced-width column in
        ' each half of the table.
        cellaRes.Inserisci("rid", RelStileTes.RelPosTesto.Pedice)
        cellaRes.Inserisci(" ")
        cellaRes.Inserisci(UMisConv.Tipologia.Lunghezze, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)
        cellaRes = New RelTabCella(rigaRes)
        cellaRes.StileCrea()
        cellaRes.Stile.SfoColore = Color.LightGray
        cellaRes.Inserisci("N ")
        cellaRes.Inserisci(UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)
        cellaRes = New RelTabCella(rigaRes)
        cellaRes.StileCrea()
        cellaRes.Stile.SfoColore = Color.LightGray
        cellaRes.Inserisci("T ")
        cellaRes.Inserisci(UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)
        cellaRes = New RelTabCella(rigaRes)
        cellaRes.StileCrea()
        cellaRes.Stile.SfoColore = Color.LightGray
        cellaRes.Inserisci("M ")
        cellaRes.Inserisci(UMisConv.Tipologia.CoppieEMomenti, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)
        cellaRes = New RelTabCella(rigaRes)
        cellaRes.StileCrea()
        cellaRes.Stile.SfoColore = Color.LightGray
        cellaRes.Inserisci("e ")
        cellaRes.Inserisci(UMisConv.Tipologia.Lunghezze, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)
        cellaRes = New RelTabCella(rigaRes)
        cellaRes.StileCrea()
        cellaRes.Stile.SfoColore = Color.LightGray
        cellaRes.Inserisci("B ")
        cellaRes.Inserisci("rid", RelStileTes.RelPosTesto.Pedice)
        cellaRes.Inserisci(" ")
        cellaRes.Inserisci(UMisConv.Tipologia.Lunghezze, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

        ' Each data row always fills eleven column positions. When a condition's drained or
        ' undrained set was not run, a single 'non eseguite' cell spanning five columns replaces
        ' the five values, which keeps the undrained block aligned under its header.
        For i As Integer = 0 To m_d.SolNumero - 1
            rigaRes = New RelTabRiga(tabRes)
            cellaRes = New RelTabCella(rigaRes)
            cellaRes.Inserisci((i + 1).ToString())
            If m_r(i).RdEse Then
                cellaRes = New RelTabCella(rigaRes)
                cellaRes.Inserisci(m_r(i).RdN, UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
                cellaRes = New RelTabCella(rigaRes)
                cellaRes.Inserisci(m_r(i).RdH, UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
                cellaRes = New RelTabCella(rigaRes)
                cellaRes.Inserisci(m_r(i).RdM, UMisConv.Tipologia.CoppieEMomenti, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
                cellaRes = New RelTabCella(rigaRes)
                ' Eccentricity and reduced width are shown only when RdqE is non-zero. The
                ' reduced-width cell also tests RdqE, not RdqBrid, so a zero eccentricity prints
                ' '-' in both cells. For example, RdqE = 0.12 shows 0.12 and the stored RdqBrid,
                ' and a negative eccentricity keeps its sign.
                If m_r(i).RdqE <> 0.0 Then
                    cellaRes.Inserisci(m_r(i).RdqE, UMisConv.Tipologia.Lunghezze, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
                Else
                    cellaRes.Inserisci("-")
                End If
                cellaRes = New RelTabCella(rigaRes)
                If m_r(i).RdqE <> 0.0 Then
                    cellaRes.Inserisci(m_r(i).RdqBrid, UMisConv.Tipologia.Lunghezze, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
                Else
                    cellaRes.Inserisci("-")
                End If
            Else
                cellaRes = New RelTabCella(rigaRes)
                cellaRes.Inserisci("non eseguite")
                cellaRes.IntervalloColonne = 5
            End If
            ' The undrained half repeats the drained logic with the Rnd values. Its own RndqE
            ' decides whether e and Brid appear, independently of the drained half in the same
            ' row.
            If m_r(i).RndEse Then
                cellaRes = New RelTabCella(rigaRes)
                cellaRes.Inserisci(m_r(i).RndN, UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
                cellaRes = New RelTabCella(rigaRes)
                cellaRes.Inserisci(m_r(i).RndH, UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
                cellaRes = New RelTabCella(rigaRes)
                cellaRes.Inserisci(m_r(i).RndM, UMisConv.Tipologia.CoppieEMomenti, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
                cellaRes = New RelTabCella(rigaRes)
                If m_r(i).RndqE <> 0.0 Then
                    cellaRes.Inserisci(m_r(i).RndqE, UMisConv.Tipologia.Lunghezze, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
                Else
                    cellaRes.Inserisci("-")
                End If
                cellaRes = New RelTabCella(rigaRes)
                If m_r(i).RndqE <> 0.0 Then
                    cellaRes.Inserisci(m_r(i).RndqBrid, UMisConv.Tipologia.Lunghezze, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
                Else
                    cellaRes.Inserisci("-")
                End If
            Else
                cellaRes = New RelTabCella(rigaRes)
                cellaRes.Inserisci("non eseguite")
                cellaRes.IntervalloColonne = 5
            End If
        Next

        ' Level-3 heading for drained bearing capacity. This section holds up to five tables: the
        ' rigidity index, three factor tables and the comparison.
        titstruttura = New RelETitolo("Capacità portante, condizioni drenate.", 3, rel)

        ' VerificheDrenateEseguite gates the whole section. Inside it, each row is still filtered
        ' by RdEse, so conditions that were not run are skipped while the rest keep their original
        ' numbers; rows can read 1 and 3 with no 2.
        If Not m_r.VerificheDrenateEseguite() Then
            par = New RelEParagrafo(rel)
            par.Inserisci("Verifica non effettuata.")
        Else

            Dim tab As RelETabella
            Dim riga As RelTabRiga
            Dim cella As RelTabCella

            ' Rottura punzonante.
            If m_d.Terreno.ModG > 0 Then
                ' The rigidity-index table appears only with a positive shear modulus, the same
                ' test that adds the psi columns to the three factor tables below.
                par = New RelEParagrafo(rel)
                par.Inserisci("Sono stati valutati l'indice di rigidezza critico ed effettivo, secondo la teoria di Vesic (1973).")
                tab = New RelETabella(rel)
                riga = New RelTabRiga(tab)
                cella = New RelTabCella(riga)

                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("Cond.")

                cella = New RelTabCella(riga)
                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("I")
                cella.Inserisci("r", RelStileTes.RelPosTesto.Pedice)

                cella = New RelTabCella(riga)
                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("I")
                cella.Inserisci("r,crit", RelStileTes.RelPosTesto.Pedice)

                cella = New RelTabCella(riga)
                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("rottura")

                For i As Integer = 0 To m_d.SolNumero - 1
                    If m_r(i).RdEse Then
                        riga = New RelTabRiga(tab)
                        cella = New RelTabCella(riga)
                        cella.Inserisci((i + 1).ToString())
                        cella = New RelTabCella(riga)
                        ' Both indices are printed with one decimal (N1). The failure-mode choice
                        ' next compares the unrounded values.
                        cella.Inserisci(String.Format("{0:N1}", m_r(i).RdqIr))
                        cella = New RelTabCella(riga)
                        cella.Inserisci(String.Format("{0:N1}", m_r(i).RdqIrCrit))
                        cella = New RelTabCella(riga)
                        ' The failure mode comes from comparing the two indices: Ir below Ir,crit
                        ' gives 'punzonamento', otherwise 'generale'. For example, Ir = 45.0 with
                        ' Ir,crit = 120.0 gives punching, and equal values give general failure.
                        If m_r(i).RdqIr < m_r(i).RdqIrCrit Then
                            cella.Inserisci("punzonamento")
                        Else
                            cella.Inserisci("generale")
                        End If
                    End If
                Next
            End If

            ' Introduces the three factor tables, one each for the unit-weight term, the cohesion
            ' term and the surcharge term, with their soil values first.
            par = New RelEParagrafo(rel)
            par.Inserisci("Le seguenti tabelle elencano il valore dell'angolo di resistenza al taglio, ")
            par.Inserisci("del peso di volume alleggerito, della coesione efficace, ")
            par.Inserisci("del sovraccarico alleggerito, e dei ")
            par.Inserisci("fattori e coefficienti introdotti nel calcolo della capacità portante.")

            ' Unit-weight-term table: Cond, friction angle, gamma', then N, s, i, b and g, each
            ' with a Greek g subscript. There is no d column for this term, unlike the cohesion
            ' and surcharge tables. Optional psi and h columns follow.
            tab = New RelETabella(rel)
            riga = New RelTabRiga(tab)
            cella = New RelTabCella(riga)

            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("Cond.")

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            ' This overload takes a RelCarTipo directly, with no RelStileTes. Like every angle in
            ' this method, the angle unit comes from ind.UMSistema and not from UMConvenzioni.
            cella.Inserisci("j", RelStileTes.RelCarTipo.Greco)
            cella.Inserisci(" ")
            cella.Inserisci(UMisGrand.AngoloPiano, ind.UMSistema, OpzNumero.OpzioniSimbolo)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("g", RelStileTes.RelCarTipo.Greco)
            cella.Inserisci("' ")
            cella.Inserisci(UMisConv.Tipologia.PesiDiVolume, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("N")
            cella.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("s")
            cella.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("i")
            cella.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("b")
            cella.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("g")
            cella.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)

            ' The psi header is added under the same ModG > 0 test that guards the psi cell in the
            ' row loop. If the two tests differed, headers and values would shift by one column.
            If m_d.Terreno.ModG > 0 Then
                cella = New RelTabCella(riga)
                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("y", RelStileTes.RelCarTipo.Greco)
                cella.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
            End If

            ' Seismic column header, using the same predicate as the method description. Without
            ' parentheses, AndAlso binds tighter than OrElse, so each method is paired with its
            ' own SismaKh, and En1997p1 never gets the column.
            If m_d.MetodoSisma <> Geo.MCalFondSupFattoriSisma.Nessuno AndAlso
                (m_d.Metodo = ModMetodo.DMLLPP13mar88 AndAlso m_d.DatiDM88.SismaKh > 0 OrElse
                 m_d.Metodo = ModMetodo.NTC08 AndAlso m_d.DatiNTC08.SismaKh > 0 OrElse
                 m_d.Metodo = ModMetodo.NTC18 AndAlso m_d.DatiNTC18.SismaKh > 0) Then

                cella = New RelTabCella(riga)
                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("h")
                cella.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
            End If

            ' Rows are written only for conditions whose drained checks ran. Each row adds exactly
            ' the cells the header built: eight fixed cells plus the optional psi and h cells
            ' under the same tests.
            For i As Integer = 0 To m_d.SolNumero - 1
                If m_r(i).RdEse Then
                    riga = New RelTabRiga(tab)

                    cella = New RelTabCella(riga)
                    cella.Inserisci((i + 1).ToString())
                    cella = New RelTabCella(riga)
                    cella.Inserisci(m_r(i).RdqFi, UMisGrand.AngoloPiano, ind.UMSistema, OpzNumero.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    ' gamma' is a unit weight, so the order goes to -5 for this one cell and back
                    ' to -2 before the dimensionless factors that follow.
                    OpzNumero.OpzioniNumero.OrdineBase = -5
                    cella.Inserisci(m_r(i).RdqG1, UMisConv.Tipologia.PesiDiVolume, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
                    OpzNumero.OpzioniNumero.OrdineBase = -2

                    cella = New RelTabCella(riga)
                    ' Bearing-capacity factors are plain numbers formatted with N2. They are not
                    ' unit-converted, unlike the soil values in the first columns.
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqNg))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqSg))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqIg))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqBg))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqGg))

                    If m_d.Terreno.ModG > 0 Then
                        cella = New RelTabCella(riga)
                        cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqPsig))
                    End If

                    ' The seismic predicate must match the header test exactly; a mismatch would
                    ' leave a row one cell short or long compared with the header.
                    If m_d.MetodoSisma <> Geo.MCalFondSupFattoriSisma.Nessuno AndAlso
                        (m_d.Metodo = ModMetodo.DMLLPP13mar88 AndAlso m_d.DatiDM88.SismaKh > 0 OrElse
                         m_d.Metodo = ModMetodo.NTC08 AndAlso m_d.DatiNTC08.SismaKh > 0 OrElse
                         m_d.Metodo = ModMetodo.NTC18 AndAlso m_d.DatiNTC18.SismaKh > 0) Then

                        cella = New RelTabCella(riga)
                        cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqHg))
                    End If
                End If
            Next

            ' Cohesion-term table: Cond, c', then N, s, d, i, b and g with subscript c. Optional
            ' psi and h columns follow, added under the same two tests as in the previous table.
            tab = New RelETabella(rel)
            riga = New RelTabRiga(tab)
            cella = New RelTabCella(riga)

            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("Cond.")

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("c' ")
            cella.Inserisci(UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("N")
            cella.Inserisci("c", RelStileTes.RelPosTesto.Pedice)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("s")
            cella.Inserisci("c", RelStileTes.RelPosTesto.Pedice)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("d")
            cella.Inserisci("c", RelStileTes.RelPosTesto.Pedice)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("i")
            cella.Inserisci("c", RelStileTes.RelPosTesto.Pedice)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("b")
            cella.Inserisci("c", RelStileTes.RelPosTesto.Pedice)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("g")
            cella.Inserisci("c", RelStileTes.RelPosTesto.Pedice)

            If m_d.Terreno.ModG > 0 Then
                cella = New RelTabCella(riga)
                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("y", RelStileTes.RelCarTipo.Greco)
                cella.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
            End If

            If m_d.MetodoSisma <> Geo.MCalFondSupFattoriSisma.Nessuno AndAlso
                (m_d.Metodo = ModMetodo.DMLLPP13mar88 AndAlso m_d.DatiDM88.SismaKh > 0 OrElse
                 m_d.Metodo = ModMetodo.NTC08 AndAlso m_d.DatiNTC08.SismaKh > 0 OrElse
                 m_d.Metodo = ModMetodo.NTC18 AndAlso m_d.DatiNTC18.SismaKh > 0) Then

                cella = New RelTabCella(riga)
                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("h")
                cella.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
            End If

            ' Each row starts with the cohesion value RdqCoe formatted as a stress, then the seven
            ' cohesion factors with two decimals.
            For i As Integer = 0 To m_d.SolNumero - 1
                If m_r(i).RdEse Then
                    riga = New RelTabRiga(tab)

                    cella = New RelTabCella(riga)
                    cella.Inserisci((i + 1).ToString())
                    cella = New RelTabCella(riga)
                    cella.Inserisci(m_r(i).RdqCoe, UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqNc))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqSc))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqDc))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqIc))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqBc))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqGc))

                    If m_d.Terreno.ModG > 0 Then
                        cella = New RelTabCella(riga)
                        cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqPsic))
                    End If

                    If m_d.MetodoSisma <> Geo.MCalFondSupFattoriSisma.Nessuno AndAlso
                        (m_d.Metodo = ModMetodo.DMLLPP13mar88 AndAlso m_d.DatiDM88.SismaKh > 0 OrElse
                         m_d.Metodo = ModMetodo.NTC08 AndAlso m_d.DatiNTC08.SismaKh > 0 OrElse
                         m_d.Metodo = ModMetodo.NTC18 AndAlso m_d.DatiNTC18.SismaKh > 0) Then

                        cella = New RelTabCella(riga)
                        cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqHc))
                    End If
                End If
            Next

            ' Surcharge-term table with the same column pattern as the cohesion table. It starts
            ' from the effective surcharge q' formatted as a stress.
            tab = New RelETabella(rel)
            riga = New RelTabRiga(tab)
            cella = New RelTabCella(riga)

            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("Cond.")

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("q' ")
            cella.Inserisci(UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("N")
            cella.Inserisci("q", RelStileTes.RelPosTesto.Pedice)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("s")
            cella.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("d")
            cella.Inserisci("q", RelStileTes.RelPosTesto.Pedice)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("i")
            cella.Inserisci("q", RelStileTes.RelPosTesto.Pedice)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("b")
            cella.Inserisci("q", RelStileTes.RelPosTesto.Pedice)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("g")
            cella.Inserisci("q", RelStileTes.RelPosTesto.Pedice)

            If m_d.Terreno.ModG > 0 Then
                cella = New RelTabCella(riga)
                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("y", RelStileTes.RelCarTipo.Greco)
                cella.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
            End If

            If m_d.MetodoSisma <> Geo.MCalFondSupFattoriSisma.Nessuno AndAlso
                (m_d.Metodo = ModMetodo.DMLLPP13mar88 AndAlso m_d.DatiDM88.SismaKh > 0 OrElse
                 m_d.Metodo = ModMetodo.NTC08 AndAlso m_d.DatiNTC08.SismaKh > 0 OrElse
                 m_d.Metodo = ModMetodo.NTC18 AndAlso m_d.DatiNTC18.SismaKh > 0) Then

                cella = New RelTabCella(riga)
                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("h")
                cella.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
            End If

            ' Rows mirror the header: q', Nq, sq, dq, iq, bq, gq, plus psi and h under the same
            ' tests. Only conditions with RdEse set are listed.
            For i As Integer = 0 To m_d.SolNumero - 1
                If m_r(i).RdEse Then
                    riga = New RelTabRiga(tab)

                    cella = New RelTabCella(riga)
                    cella.Inserisci((i + 1).ToString())
                    cella = New RelTabCella(riga)
                    cella.Inserisci(m_r(i).RdqQ1, UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqNq))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqSq))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqDq))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqIq))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqBq))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqGq))

                    If m_d.Terreno.ModG > 0 Then
                        cella = New RelTabCella(riga)
                        cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqPsiq))
                    End If

                    If m_d.MetodoSisma <> Geo.MCalFondSupFattoriSisma.Nessuno AndAlso
                        (m_d.Metodo = ModMetodo.DMLLPP13mar88 AndAlso m_d.DatiDM88.SismaKh > 0 OrElse
                         m_d.Metodo = ModMetodo.NTC08 AndAlso m_d.DatiNTC08.SismaKh > 0 OrElse
                         m_d.Metodo = ModMetodo.NTC18 AndAlso m_d.DatiNTC18.SismaKh > 0) Then

                        cella = New RelTabCella(riga)
                        cella.Inserisci(String.Format("{0:N2}", m_r(i).RdqHq))
                    End If
                End If
            Next

            ' The wording depends on the method. The four named codes compare an allowable
            ' pressure, and any other method compares the limit pressure. The fourth pressure
            ' header below uses the same split, so its subscript matches this sentence.
            par = New RelEParagrafo(rel)
            Select Case m_d.Metodo
                Case ModMetodo.DMLLPP13mar88, ModMetodo.En1997p1, ModMetodo.NTC08, ModMetodo.NTC18
                    par.Inserisci("Segue il confronto fra la pressione ammissibile ed applicata.")
                Case Else
                    par.Inserisci("Segue il confronto fra la pressione limite ed applicata.")
            End Select

            ' Comparison table: three partial limit pressures (gamma, c and q terms), then the
            ' allowable or limit pressure, the applied pressure and the outcome. Only the last two
            ' pressure headers show a unit, though all five values are formatted as stresses.
            tab = New RelETabella(rel)
            riga = New RelTabRiga(tab)
            cella = New RelTabCella(riga)

            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("Cond.")

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("q'")
            ' Two inserts build the subscript: 'lim,' followed by a Greek-styled g, labelling the
            ' unit-weight part of the limit pressure.
            cella.Inserisci("lim,", RelStileTes.RelPosTesto.Pedice)
            cella.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("q'")
            cella.Inserisci("lim,c", RelStileTes.RelPosTesto.Pedice)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("q'")
            cella.Inserisci("lim,q", RelStileTes.RelPosTesto.Pedice)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("q'")
            Select Case m_d.Metodo
                Case ModMetodo.DMLLPP13mar88, ModMetodo.En1997p1, ModMetodo.NTC08, ModMetodo.NTC18
                    cella.Inserisci("amm", RelStileTes.RelPosTesto.Pedice)
                Case Else
                    cella.Inserisci("lim", RelStileTes.RelPosTesto.Pedice)
            End Select
            cella.Inserisci(" ")
            cella.Inserisci(UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("q'")
            cella.Inserisci("app", RelStileTes.RelPosTesto.Pedice)
            cella.Inserisci(" ")
            cella.Inserisci(UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("Verifica")

            For i As Integer = 0 To m_d.SolNumero - 1
                If m_r(i).RdEse Then
                    riga = New RelTabRiga(tab)

                    cella = New RelTabCella(riga)
                    cella.Inserisci((i + 1).ToString())
                    cella = New RelTabCella(riga)
                    cella.Inserisci(m_r(i).RdqQLimg, UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    cella.Inserisci(m_r(i).RdqQLimc, UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    cella.Inserisci(m_r(i).RdqQLimq, UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    cella.Inserisci(m_r(i).RdqQamm, UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    cella.Inserisci(m_r(i).RdqQapp, UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    ' RdqOk decides the outcome. A failed check is written in upper case and in
                    ' red through a RelStileTes built from Color.Red, so it stands out in the
                    ' table.
                    If m_r(i).RdqOk Then
                        cella.Inserisci("Soddisfatta")
                    Else
                        cella.Inserisci("NON SODDISFATTA", New RelStileTes(Color.Red))
                    End If
                End If
            Next
        End If

        ' Drained sliding uses the same gate as drained bearing. The explanation sentences that
        ' follow change with the lateral-resistance setting.
        titstruttura = New RelETitolo("Verifica a slittamento, condizioni drenate.", 3, rel)

        If Not m_r.VerificheDrenateEseguite() Then
            par = New RelEParagrafo(rel)
            par.Inserisci("Verifica non effettuata.")
        Else
            par = New RelEParagrafo(rel)

            ' The friction ratio is quoted with three decimals, so RappAttrito = 0.6667 prints
            ' 0.667 in the current culture. The text says the base friction angle is that ratio
            ' times the soil shear angle.
            par.Inserisci("L'attrito terreno - fondazione è calcolato moltiplicando la componente " _
                          & "normale delle azioni per la tangente all'angolo di attrito muro-terreno, " _
                          & "pari all'angolo di resistenza al taglio del terreno per il coefficiente " _
                          & String.Format("{0:N3}", m_d.Terreno.RappAttrito) _
                              & ".")

            ' Passive side resistance is explained only under the same flag-and-height test that
            ' adds the c_p, k_p, V_R,lat and V_R,tot columns below.
            If m_d.Terreno.AttivaResLat And m_d.Terreno.AttivaResLatHmax > 0 Then
                par.Inserisci(" Il contributo dovuto alla spinta passiva del terreno a lato della fondazione")
                par.Inserisci(" è calcolato moltiplicando le tensioni verticali efficaci per un coefficiente k")
                par.Inserisci("p", RelStileTes.RelPosTesto.Pedice)
                par.Inserisci(", valutato con la formula di Coulomb (in cui si trascura l'attrito parete-terreno).")
            End If

            ' Drained sliding table: Cond, a, delta and V_R, then four lateral columns when
            ' active, then the acting V and the outcome. The row loop adds the four lateral cells
            ' under the same test, keeping the two aligned.
            Dim tab As RelETabella = New RelETabella(rel)
            Dim riga As RelTabRiga = New RelTabRiga(tab)
            Dim cella As RelTabCella = New RelTabCella(riga)

            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("Cond.")

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("a ")
            cella.Inserisci(UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("d", RelStileTes.RelCarTipo.Greco)
            cella.Inserisci(" ")
            cella.Inserisci(UMisGrand.AngoloPiano, ind.UMSistema, OpzNumero.OpzioniSimbolo)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("V")
            cella.Inserisci("R", RelStileTes.RelPosTesto.Pedice)
            cella.Inserisci(" ")
            cella.Inserisci(UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

            If m_d.Terreno.AttivaResLat And m_d.Terreno.AttivaResLatHmax > 0 Then
                cella = New RelTabCella(riga)
                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("c")
                cella.Inserisci("p", RelStileTes.RelPosTesto.Pedice)

                cella = New RelTabCella(riga)
                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("k")
                cella.Inserisci("p", RelStileTes.RelPosTesto.Pedice)

                cella = New RelTabCella(riga)
                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("V")
                cella.Inserisci("R,lat", RelStileTes.RelPosTesto.Pedice)
                cella.Inserisci(" ")
                cella.Inserisci(UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

                cella = New RelTabCella(riga)
                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("V")
                cella.Inserisci("R,tot", RelStileTes.RelPosTesto.Pedice)
                cella.Inserisci(" ")
                cella.Inserisci(UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)
            End If

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("V")
            cella.Inserisci(UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("Verifica")

            For i As Integer = 0 To m_d.SolNumero - 1
                If m_r(i).RdEse Then
                    riga = New RelTabRiga(tab)

                    cella = New RelTabCella(riga)
                    cella.Inserisci((i + 1).ToString())

                    cella = New RelTabCella(riga)
                    cella.Inserisci(m_r(i).RdvA, UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    cella.Inserisci(m_r(i).RdvD, UMisGrand.AngoloPiano, ind.UMSistema, OpzNumero.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    cella.Inserisci(m_r(i).RdvVbamm, UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniNumero)

                    If m_d.Terreno.AttivaResLat And m_d.Terreno.AttivaResLatHmax > 0 Then
                        cella = New RelTabCella(riga)
                        cella.Inserisci(m_r(i).RdvCph, UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
                        cella = New RelTabCella(riga)
                        ' k_p is dimensionless and printed with three decimals, unlike the N2
                        ' factors of the bearing tables.
                        cella.Inserisci(String.Format("{0:N3}", m_r(i).RdvKph))
                        cella = New RelTabCella(riga)
                        cella.Inserisci(m_r(i).RdvVlamm, UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
                        cella = New RelTabCella(riga)
                        ' V_R,tot is added up here from base and lateral resistance, not read as a
                        ' stored total. For example, 80 + 20 gives 100 in the current force unit.
                        cella.Inserisci(m_r(i).RdvVbamm + m_r(i).RdvVlamm, UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
                    End If

                    cella = New RelTabCella(riga)
                    ' The acting force is the absolute value of RdH, so a horizontal component of
                    ' -35 appears as 35 beside the positive resistances.
                    cella.Inserisci(Math.Abs(m_r(i).RdH), UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    If m_r(i).RdvOk Then
                        cella.Inserisci("Soddisfatta")
                    Else
                        cella.Inserisci("NON SODDISFATTA", New RelStileTes(Color.Red))
                    End If
                End If
            Next
        End If

        ' Undrained bearing uses its own gate, VerificheNonDrenateEseguite, and lists only rows
        ' where RndEse is set.
        titstruttura = New RelETitolo("Capacità portante, condizioni non drenate.", 3, rel)

        If Not m_r.VerificheNonDrenateEseguite() Then
            par = New RelEParagrafo(rel)
            par.Inserisci("Verifica non effettuata.")
        Else

            par = New RelEParagrafo(rel)
            par.Inserisci("La seguente tabella elenca il valore della resistenza al taglio non drenata, ")
            par.Inserisci("del peso di volume totale, del sovraccarico totale, ")
            par.Inserisci("ed i fattori e coefficienti introdotti per il calcolo della capacità portante.")

            ' Undrained factor table with eleven fixed columns: su, gamma, qt, six cohesion
            ' factors and a final stress value. It never has psi or seismic columns, whatever the
            ' soil or seismic settings.
            Dim tab As RelETabella = New RelETabella(rel)
            Dim riga As RelTabRiga = New RelTabRiga(tab)
            Dim cella As RelTabCella = New RelTabCella(riga)

            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("Cond.")

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("s")
            cella.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
            cella.Inserisci(" ")
            cella.Inserisci(UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("g", RelStileTes.RelCarTipo.Greco)
            cella.Inserisci(" ")
            cella.Inserisci(UMisConv.Tipologia.PesiDiVolume, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("q")
            cella.Inserisci("t", RelStileTes.RelPosTesto.Pedice)
            cella.Inserisci(" ")
            cella.Inserisci(UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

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
            cella.Inserisci("c", New RelStileTes(RelStileTes.RelPosTesto.Pedice))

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
            ' The last header is a Greek-styled t with a Greek subscript g and a stress unit, and
            ' RndqQg fills it in each row.
            cella.Inserisci("t")
            cella.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
            cella.Inserisci(" ")
            cella.Inserisci(UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

            For i As Integer = 0 To m_d.SolNumero - 1
                If m_r(i).RndEse Then
                    riga = New RelTabRiga(tab)

                    cella = New RelTabCella(riga)
                    cella.Inserisci((i + 1).ToString())
                    cella = New RelTabCella(riga)
                    cella.Inserisci(m_r(i).RndqSu, UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    ' The total unit weight uses the -5 order, which is restored before the
                    ' surcharge and factor cells.
                    OpzNumero.OpzioniNumero.OrdineBase = -5
                    cella.Inserisci(m_r(i).RndqGt, UMisConv.Tipologia.PesiDiVolume, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
                    OpzNumero.OpzioniNumero.OrdineBase = -2

                    cella = New RelTabCella(riga)
                    cella.Inserisci(m_r(i).RndqQt, UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RndqNc))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RndqSc))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RndqDc))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RndqIc))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RndqBc))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(String.Format("{0:N2}", m_r(i).RndqGc))

                    cella = New RelTabCella(riga)
                    cella.Inserisci(m_r(i).RndqQg, UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
                End If
            Next

            ' Uses the same allowable-or-limit wording as the drained comparison, so both sections
            ' read alike for the same method.
            par = New RelEParagrafo(rel)
            Select Case m_d.Metodo
                Case ModMetodo.DMLLPP13mar88, ModMetodo.En1997p1, ModMetodo.NTC08, ModMetodo.NTC18
                    par.Inserisci("Segue il confronto fra la pressione ammissibile ed applicata.")
                Case Else
                    par.Inserisci("Segue il confronto fra la pressione limite ed applicata.")
            End Select

            ' Undrained comparison: limit pressures of the cohesion and surcharge terms only (no
            ' gamma term), then the allowable or limit pressure, the applied pressure and the
            ' outcome. Subscripts here carry no prime.
            tab = New RelETabella(rel)
            riga = New RelTabRiga(tab)
            cella = New RelTabCella(riga)

            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("Cond.")

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("q")
            cella.Inserisci("lim,c", RelStileTes.RelPosTesto.Pedice)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("q")
            cella.Inserisci("lim,q", RelStileTes.RelPosTesto.Pedice)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("q")
            Select Case m_d.Metodo
                Case ModMetodo.DMLLPP13mar88, ModMetodo.En1997p1, ModMetodo.NTC08, ModMetodo.NTC18
                    cella.Inserisci("amm", RelStileTes.RelPosTesto.Pedice)
                Case Else
                    cella.Inserisci("lim", RelStileTes.RelPosTesto.Pedice)
            End Select
            cella.Inserisci(" ")
            cella.Inserisci(UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("q")
            cella.Inserisci("app", RelStileTes.RelPosTesto.Pedice)
            cella.Inserisci(" ")
            cella.Inserisci(UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("Verifica")

            For i As Integer = 0 To m_d.SolNumero - 1
                If m_r(i).RndEse Then
                    riga = New RelTabRiga(tab)

                    cella = New RelTabCella(riga)
                    cella.Inserisci((i + 1).ToString())

                    cella = New RelTabCella(riga)
                    cella.Inserisci(m_r(i).RndqQlimc, UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    cella.Inserisci(m_r(i).RndqQlimq, UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    cella.Inserisci(m_r(i).RndqQamm, UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    cella.Inserisci(m_r(i).RndqQapp, UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    ' RndqOk picks the outcome. A failure gets the same red, upper-case style as
                    ' in the drained table.
                    If m_r(i).RndqOk Then
                        cella.Inserisci("Soddisfatta")
                    Else
                        cella.Inserisci("NON SODDISFATTA", New RelStileTes(Color.Red))
                    End If
                End If
            Next
        End If

        ' Undrained sliding shares the VerificheNonDrenateEseguite gate with undrained bearing, so
        ' both sections are either shown or replaced by the same note.
        titstruttura = New RelETitolo("Verifica a slittamento, condizioni non drenate.", 3, rel)

        If Not m_r.VerificheNonDrenateEseguite() Then
            par = New RelEParagrafo(rel)
            par.Inserisci("Verifica non effettuata.")
        Else
            par = New RelEParagrafo(rel)
            ' Quotes the same RappAttrito with three decimals. The text describes base resistance
            ' as undrained strength times base area times that ratio.
            par.Inserisci("L'attrito terreno - fondazione è calcolato moltiplicando " _
                          & "la resistenza a taglio non drenata del terreno par l'area di base " _
                          & "della fondazione e per il coefficiente " _
                          & String.Format("{0:N3}", m_d.Terreno.RappAttrito) _
                              & ".")

            ' The lateral contribution is described as total vertical stress plus twice the
            ' undrained strength. It appears only under the usual flag-and-height test.
            If m_d.Terreno.AttivaResLat And m_d.Terreno.AttivaResLatHmax > 0 Then
                par.Inserisci(" Il contributo dovuto alla spinta passiva del terreno a lato della fondazione")
                par.Inserisci(" è calcolato sommando alle tensioni verticali totali il doppio della resistenza a taglio non drenata.")
            End If

            ' Undrained sliding table: Cond, a and V_R, then V_R,lat and V_R,tot when lateral
            ' resistance is active, then V and the outcome. It has no delta, c_p or k_p columns,
            ' unlike the drained table.
            Dim tab As RelETabella = New RelETabella(rel)
            Dim riga As RelTabRiga = New RelTabRiga(tab)
            Dim cella As RelTabCella = New RelTabCella(riga)

            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("Cond.")

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("a ")
            cella.Inserisci(UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("V")
            cella.Inserisci("R", RelStileTes.RelPosTesto.Pedice)
            cella.Inserisci(" ")
            cella.Inserisci(UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

            If m_d.Terreno.AttivaResLat And m_d.Terreno.AttivaResLatHmax > 0 Then
                cella = New RelTabCella(riga)
                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("V")
                cella.Inserisci("R,lat", RelStileTes.RelPosTesto.Pedice)
                cella.Inserisci(" ")
                cella.Inserisci(UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

                cella = New RelTabCella(riga)
                cella.StileCrea()
                cella.Stile.SfoColore = Color.LightGray
                cella.Inserisci("V")
                cella.Inserisci("R,tot", RelStileTes.RelPosTesto.Pedice)
                cella.Inserisci(" ")
                cella.Inserisci(UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)
            End If

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("V")
            cella.Inserisci(UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniSimbolo)

            cella = New RelTabCella(riga)
            cella.StileCrea()
            cella.Stile.SfoColore = Color.LightGray
            cella.Inserisci("Verifica")

            For i As Integer = 0 To m_d.SolNumero - 1
                If m_r(i).RndEse Then
                    riga = New RelTabRiga(tab)

                    cella = New RelTabCella(riga)
                    cella.Inserisci((i + 1).ToString())

                    cella = New RelTabCella(riga)
                    cella.Inserisci(m_r(i).RndvA, UMisConv.Tipologia.Tensioni, ind.UMConvenzioni, OpzNumero.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    cella.Inserisci(m_r(i).RndvVbamm, UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniNumero)

                    If m_d.Terreno.AttivaResLat And m_d.Terreno.AttivaResLatHmax > 0 Then
                        cella = New RelTabCella(riga)
                        cella.Inserisci(m_r(i).RndvVlamm, UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
                        cella = New RelTabCella(riga)
                        ' V_R,tot is added up here from RndvVbamm and RndvVlamm, just as in the
                        ' drained table.
                        cella.Inserisci(m_r(i).RndvVbamm + m_r(i).RndvVlamm, UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniNumero)
                    End If

                    cella = New RelTabCella(riga)
                    ' The absolute value of RndH is compared visually with the resistances, so a
                    ' sign in the horizontal component does not show.
                    cella.Inserisci(Math.Abs(m_r(i).RndH), UMisConv.Tipologia.Forze, ind.UMConvenzioni, OpzNumero.OpzioniNumero)

                    cella = New RelTabCella(riga)
                    ' RndvOk decides the outcome. This is the last table of the report, so nothing
                    ' is written after the undrained sliding check.
                    If m_r(i).RndvOk Then
                        cella.Inserisci("Soddisfatta")
                    Else
                        cella.Inserisci("NON SODDISFATTA", New RelStileTes(Color.Red))
                    End If
                End If
            Next
        End If

    End Sub

#End Region      ' Relazione

End Class
