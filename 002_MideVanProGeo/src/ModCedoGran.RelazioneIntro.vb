' Builds the introductory part of a settlement report for a shallow foundation on sand, from the
' model state in m_d and the display options in ind. The steps run in report order: an optional
' drawing of the model, a text describing each active calculation method, the requested checks,
' the foundation geometry, tables of soil layers and groundwater, and then tables of the dynamic
' (SPT) and static (CPT) penetration readings that the active methods use. Every element is built
' with its parent as a constructor argument (rel, a table or a row) and is never added again
' later. So the order of the statements here is the order in which content is built. Two number
' formats, ot and oie, are prepared once at the start and shared by all sections.
Imports MideVan.IS8.ProGeo
Imports MideVan.IS8.Geotecnica
Imports IS_Risorse

Partial Public NotInheritable Class ModCedoGran
    Inherits ModModello

#Region " Relazione "

    ''' <summary>
    ''' Reads m_d (active methods through its indexer, check flags, foundation, stratigraphy and
    ''' test data) and only writes to rel. It expects m_d to be fully populated, because the
    ''' stratigraphy and both penetration tests are dereferenced without checks whenever the
    ''' conditions that use them hold.
    ''' </summary>
    Private Sub RelazioneIntro(ByVal rel As RelRelazione, _
                               ByVal ind As Model.IndicazioniRelazione)
        ' par, ris, rig and cel are reused: each new paragraph, table, row or cell overwrites the
        ' previous reference, which is no longer needed once built.
        Dim par As RelEParagrafo
        Dim tes As RelTesto
        Dim ris As RelETabella
        Dim rig As RelTabRiga
        Dim cel As RelTabCella

        ' Used only when images are requested; the drawing goes through a temporary file path.
        Dim elim As RelEImmagine
        Dim fileImmagine As String

        ' zi and zf receive a layer's bounds from ZStratoInd. zw and x receive a water table's two
        ' levels from ZFaldaInd. All four are filled through ByRef arguments.
        Dim zi As Double
        Dim zf As Double
        Dim zw As Double
        Dim x As Double
        Dim i As Integer

        Dim Stra As GeoSondStrPiana2d

        ' ot starts from the default text options and rounds by base unit with order -2. It
        ' formats lengths, stresses and test depths throughout the method.
        Dim ot As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        ot.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaBase
        ot.OpzioniNumero.OrdineBase = -2

        ' oie differs from ot only in the rounding order (-5). It formats the unit weights of
        ' layers and groundwater.
        Dim oie As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        oie.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaBase
        oie.OpzioniNumero.OrdineBase = -5

        '------------------------------------------------------------------------------------------
        '                                                           Immagine della struttura e carichi
        '------------------------------------------------------------------------------------------
        If ind.InserisciImmagini Then
            ' GetTempFileName creates an empty temporary file and returns its path.
            ' ImmagineModello then writes the full drawing of the model into that file as a JPEG,
            ' at the requested pixel size.
            fileImmagine = IO.Path.GetTempFileName()
            Me.ImmagineModello(fileImmagine, Drawing.Imaging.ImageFormat.Jpeg, New Model.IndicazioniDisegno(ind, Model.IndicazioniDisegno.ElementiDisegno.Tutti), ind.PixelImmagini)
            ' The same MaxLarghezzaImmagini limit is passed for both maximum dimensions, so the
            ' picture is bounded by a square of that size.
            elim = New RelEImmagine(fileImmagine, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.Massime, ind.MaxLarghezzaImmagini, ind.MaxLarghezzaImmagini, rel)
            elim.DidInserisci("Rappresentazione della fondazione.")
        End If

        '------------------------------------------------------------------------------------------
        '                                                                       Descrizione del metodo
        '------------------------------------------------------------------------------------------
        Dim titolo As New RelETitolo("Descrizione del metodo di calcolo.", 2, rel)
        ' A single RelTesto collects the sentences for every active method. It is inserted into
        ' the paragraph only at the end, once all of them have been appended.
        par = New RelEParagrafo(rel)

        tes = New RelTesto("Viene valutato il cedimento di una fondazione nastriforme su suolo sabbioso, ")
        ' Uses plural wording only when more than one method is active. With zero or one active
        ' method the singular phrase is used.
        If m_d.NumeroMetodiAttivi() > 1 Then
            tes.Stringa &= "utilizzando i metodi di seguito descritti."
        Else
            tes.Stringa &= "utilizzando il metodo di seguito descritto."
        End If
        ' The indexer on m_d tells whether a method is active. Descriptions are always appended in
        ' the fixed order Burland–Burbidge, Schmertmann, Berardi–Lancellotta, whatever order the
        ' methods were enabled in.
        If m_d(ModCedoGran.ModMetodo.BurlandBurbidge) Then
            tes.Stringa &= " Il metodo di Burland e Burbidge (1985), utilizza i dati raccolti con una prova SPT. Il valore medio di Nspt, entro la profondità di influenza al di sotto della base della fondazione, viene utilizzato per valutare un indice di compressibilità, che con il sovraccarico applicato e le dimensioni della fondazione concorre a valutare il cedimento totale."
            ' The user depth is formatted with String.Format "N1" and the literal "[cm]", not
            ' through ind.UMConvenzioni. For example, 150.25 prints as 150.3 followed by [cm],
            ' with separators taken from the current culture.
            If m_d.MetBurMetodoProfonditaInfluenza = ModCedoGran.ProfonditaInfluenza.Specificata Then
                tes.Stringa &= " La profondità di influenza è stata specificata dall'utente, pari a "
                tes.Stringa &= String.Format("{0:N1}", m_d.MetBurProfonditaInfluenzaUtente)
                tes.Stringa &= "[cm]."
            End If
        End If
        If m_d(ModCedoGran.ModMetodo.Schmertmann) Then
            ' The discretisation step MetSchPasso is rendered through the unit conventions with
            ' ot, so it appears in the user's length unit.
            tes.Stringa &= " Il metodo di Schmertmann (1970, 1978), utilizza i dati raccolti con una prova CPT. La deformazione verticale del terreno, entro la profondità di influenza al di sotto della base della fondazione, viene calcolata utilizzando il carico netto applicato ed un indice di influenza, funzione delle dimensioni della fondazione e della resistenza alla punta alla quota di interesse. Il cedimento totale è calcolato discretizzando la profondità di influenza in strati di " & ind.UMConvenzioni.TestoMisura(m_d.MetSchPasso, UMisConvenzioni.Tipologia.Lunghezze, ot) & " e sommando i cedimenti parziali ottenuti."
        End If
        If m_d(ModCedoGran.ModMetodo.BerardiLancellotta) Then
            tes.Stringa &= " Il metodo di Berardi e Lancellotta (1991), utilizza l'espressione del cedimento fornita dalla teoria dell'elasticità. La densità relativa del deposito sabbioso, la tensione verticale geostatica media e la sua variazione, entro la profondità di influenza al di sotto della base della fondazione, sono utilizzate per calcolare il modulo elastico del terreno, utilizzato per valutare il cedimento totale. La densità relativa può essere correlata ai risultati di prove penetrometrice statiche o dinamiche."
        End If
        par.Inserisci(tes)

        '------------------------------------------------------------------------------------------
        '                                                                   Tipo di verifica effettuata
        '------------------------------------------------------------------------------------------
        If m_d.TipoVerifica <> ModCedoGranDati.ModTipoVerifica.Nessuna Then
            par = New RelEParagrafo(rel)
            par.Inserisci("Si verifica ")
            If (m_d.TipoVerifica And ModCedoGranDati.ModTipoVerifica.CedimentoImmediato) = ModCedoGranDati.ModTipoVerifica.CedimentoImmediato Then
                par.Inserisci("che il cedimento immediato sia minore di ")
                ' This overload takes a value, its quantity type, the unit conventions and the
                ' format, and renders the number with the unit chosen in ind.
                par.Inserisci(m_d.CedimentoImmMax, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot)
                If (m_d.TipoVerifica And ModCedoGranDati.ModTipoVerifica.CedimentoALungoTermine) = ModCedoGranDati.ModTipoVerifica.CedimentoALungoTermine Then
                    par.Inserisci(", e ")
                Else
                    par.Inserisci(".")
                End If
            End If
            If (m_d.TipoVerifica And ModCedoGranDati.ModTipoVerifica.CedimentoALungoTermine) = ModCedoGranDati.ModTipoVerifica.CedimentoALungoTermine Then
                par.Inserisci("che il cedimento a lungo termine sia minore di ")
                par.Inserisci(m_d.CedimentoLunTerMax, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot)
                par.Inserisci(".")
            End If
        End If

        '------------------------------------------------------------------------------------------
        '                                                                        Descrizione del modello
        '------------------------------------------------------------------------------------------
        titolo = New RelETitolo("Descrizione della fondazione.", 2, rel)

        '                                                                                   Fondazione
        titolo = New RelETitolo("Fondazione.", 3, rel)
        ' Foundation sentence: the shape, then the dimensions, then the embedment, then an
        ' optional centre coordinate.
        par = New RelEParagrafo(rel)
        par.Inserisci("La fondazione ha forma ")
        ' Only rectangular and circular shapes add text. Any other shape leaves "La fondazione ha
        ' forma " followed directly by ".".
        Select Case m_d.Fondazione.Forma
            Case G2d.Forma.Rettangolare
                ' "Quadrata" requires exact floating-point equality of base and length on
                ' m_d.Fondazione. The printed B and L come from m_d.FonRetBase and
                ' m_d.FonRetLunghezza.
                If m_d.Fondazione.RetBase = m_d.Fondazione.RetLunghezza Then
                    par.Inserisci("quadrata, ")
                Else
                    par.Inserisci("rettangolare, ")
                End If
                par.Inserisci("con base B = ")
                par.Inserisci(m_d.FonRetBase, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot)
                par.Inserisci(" e lunghezza L = ")
                par.Inserisci(m_d.FonRetLunghezza, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot)

            Case G2d.Forma.Circolare
                par.Inserisci("circolare, con diametro D = ")
                par.Inserisci(m_d.FonCerDiametro, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot)

        End Select
        par.Inserisci(".")
        ' With ground level at 0 the embedment is printed as -FonZ0 (FonZ0 = -1.5 prints 1.5).
        ' Otherwise the absolute level is printed, then ZCampagna - FonZ0 (ZCampagna 10, FonZ0 8.5
        ' gives 1.5).
        If m_d.Stratigrafia.ZCampagna = 0 Then
            par.Inserisci(" Il piano di posa è approfondito di ")
            par.Inserisci(-m_d.FonZ0, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot)
        Else
            par.Inserisci(" La fondazione si trova alla quota z = ")
            par.Inserisci(m_d.FonZ0, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot)
            par.Inserisci(", il piano di posa è approfondito di ")
            par.Inserisci(m_d.Stratigrafia.ZCampagna - m_d.FonZ0, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot)
        End If
        ' The x coordinate is mentioned only when it is non-zero. Both branches close the
        ' sentence.
        If m_d.FonX0 <> 0 Then
            par.Inserisci(" (ed è centrato alla coordinata x = ")
            par.Inserisci(m_d.FonX0, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot)
            par.Inserisci(").")
        Else
            par.Inserisci(".")
        End If

        '                                                                                      Terreno
        titolo = New RelETitolo("Terreno.", 3, rel)

        '-Stratigrafia-------------------------------------------------------------------------------
        Stra = m_d.Stratigrafia.SondaggioVerticale()
        ' Layer table. The first row is a single grey title cell spanning 7 columns, which matches
        ' the seven cells of each data row.
        ris = New RelETabella(rel)

        rig = New RelTabRiga(ris)
        cel = New RelTabCella(rig)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.IntervalloColonne = 7
        ' Case Is <= 0 catches zero and any negative count, so the title row is always written
        ' even for an empty stratigraphy.
        Select Case Stra.NumeroStrati
            Case Is <= 0
                cel.Inserisci("Nessuno strato - la stratigrafia è vuota")
            Case 1
                cel.Inserisci("La stratigrafia è omogenea, presenta un solo strato")
            Case Else
                cel.Inserisci(String.Format("La stratigrafia è eterogenea, presenta {0} strati", Stra.NumeroStrati))
        End Select
        ' Column headings are added only when there is at least one layer. Depth headings use z
        ' with subscripts i and f plus the length symbol. The unit-weight headings use the Greek
        ' "g" with subscripts d and t.
        If Stra.NumeroStrati > 0 Then
            rig = New RelTabRiga(ris)
            cel = New RelTabCella(rig) : cel.StileCrea() : cel.Stile.SfoColore = Drawing.Color.LightGray : cel.Inserisci("n.")
            cel = New RelTabCella(rig) : cel.StileCrea() : cel.Stile.SfoColore = Drawing.Color.LightGray : cel.Inserisci("nome")
            cel = New RelTabCella(rig) : cel.StileCrea() : cel.Stile.SfoColore = Drawing.Color.LightGray : cel.Inserisci("z") : cel.Inserisci("i", RelStileTes.RelPosTesto.Pedice) : cel.Inserisci(" ") : cel.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot.OpzioniSimbolo)
            cel = New RelTabCella(rig) : cel.StileCrea() : cel.Stile.SfoColore = Drawing.Color.LightGray : cel.Inserisci("z") : cel.Inserisci("f", RelStileTes.RelPosTesto.Pedice) : cel.Inserisci(" ") : cel.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot.OpzioniSimbolo)
            cel = New RelTabCella(rig) : cel.StileCrea() : cel.Stile.SfoColore = Drawing.Color.LightGray : cel.Inserisci("g", RelStileTes.RelCarTipo.Greco) : cel.Inserisci("d", RelStileTes.RelPosTesto.Pedice) : cel.Inserisci(" ") : cel.Inserisci(UMisConvenzioni.Tipologia.PesiDiVolume, ind.UMConvenzioni, ot.OpzioniSimbolo)
            cel = New RelTabCella(rig) : cel.StileCrea() : cel.Stile.SfoColore = Drawing.Color.LightGray : cel.Inserisci("g", RelStileTes.RelCarTipo.Greco) : cel.Inserisci("t", RelStileTes.RelPosTesto.Pedice) : cel.Inserisci(" ") : cel.Inserisci(UMisConvenzioni.Tipologia.PesiDiVolume, ind.UMConvenzioni, ot.OpzioniSimbolo)
            cel = New RelTabCella(rig) : cel.StileCrea() : cel.Stile.SfoColore = Drawing.Color.LightGray : cel.Inserisci("OCR")
        End If
        ' Zero-based loop: it runs no times when there are no layers. The displayed layer number
        ' is i + 1.
        For i = 0 To Stra.NumeroStrati - 1
            ' Fills zi and zf with the top and bottom of layer i before they are written to the
            ' row.
            Stra.ZStratoInd(i, zi, zf)
            rig = New RelTabRiga(ris)
            cel = New RelTabCella(rig) : cel.Inserisci(String.Format("{0}", i + 1))
            cel = New RelTabCella(rig) : cel.Inserisci(Stra.StratoInd(i).Nome)
            cel = New RelTabCella(rig) : cel.Inserisci(zi, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot.OpzioniNumero)
            cel = New RelTabCella(rig) : cel.Inserisci(zf, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot.OpzioniNumero)
            ' Both unit weights use oie's number options, while the layer depths use ot's.
            cel = New RelTabCella(rig) : cel.Inserisci(Stra.StratoInd(i).Gd, UMisConvenzioni.Tipologia.PesiDiVolume, ind.UMConvenzioni, oie.OpzioniNumero)
            cel = New RelTabCella(rig) : cel.Inserisci(Stra.StratoInd(i).Gt, UMisConvenzioni.Tipologia.PesiDiVolume, ind.UMConvenzioni, oie.OpzioniNumero)
            ' OCR is written as a plain number with two decimals (N2), with no unit conversion.
            cel = New RelTabCella(rig) : cel.Inserisci(String.Format("{0:N2}", Stra.StratoInd(i).OCR))
        Next

        '-Falde-------------------------------------------------------------------------------
        ris = New RelETabella(rel)

        ' Groundwater table. Its title cell spans 4 columns, matching the number, the two levels
        ' and the unit weight.
        rig = New RelTabRiga(ris)
        cel = New RelTabCella(rig)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.IntervalloColonne = 4
        Select Case Stra.NumeroFalde
            Case Is <= 0
                cel.Inserisci("La stratigrafia non contiene una falda")
            Case 1
                cel.Inserisci("La stratigrafia contiene una falda")
            Case Else
                cel.Inserisci(String.Format("La stratigrafia contiene {0} falde", Stra.NumeroFalde))
        End Select
        If Stra.NumeroFalde > 0 Then
            rig = New RelTabRiga(ris)
            cel = New RelTabCella(rig) : cel.StileCrea() : cel.Stile.SfoColore = Drawing.Color.LightGray : cel.Inserisci("n.")
            cel = New RelTabCella(rig) : cel.StileCrea() : cel.Stile.SfoColore = Drawing.Color.LightGray : cel.Inserisci("z") : cel.Inserisci("i", RelStileTes.RelPosTesto.Pedice) : cel.Inserisci(" ") : cel.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot.OpzioniSimbolo)
            cel = New RelTabCella(rig) : cel.StileCrea() : cel.Stile.SfoColore = Drawing.Color.LightGray : cel.Inserisci("z") : cel.Inserisci("f", RelStileTes.RelPosTesto.Pedice) : cel.Inserisci(" ") : cel.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot.OpzioniSimbolo)
            ' This heading's symbol uses oie.OpzioniSimbolo, while the values below it use
            ' oie.OpzioniNumero.
            cel = New RelTabCella(rig) : cel.StileCrea() : cel.Stile.SfoColore = Drawing.Color.LightGray : cel.Inserisci("g", RelStileTes.RelCarTipo.Greco) : cel.Inserisci("w", RelStileTes.RelPosTesto.Pedice) : cel.Inserisci(" ") : cel.Inserisci(UMisConvenzioni.Tipologia.PesiDiVolume, ind.UMConvenzioni, oie.OpzioniSimbolo)
        End If
        For i = 0 To Stra.NumeroFalde - 1
            ' Returns two levels for water table i into zw and x. They fill the zi and zf columns.
            Stra.ZFaldaInd(i, zw, x)
            rig = New RelTabRiga(ris)
            cel = New RelTabCella(rig) : cel.Inserisci(String.Format("{0}", i + 1))
            cel = New RelTabCella(rig) : cel.Inserisci(zw, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot.OpzioniNumero)
            cel = New RelTabCella(rig) : cel.Inserisci(x, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot.OpzioniNumero)
            cel = New RelTabCella(rig) : cel.Inserisci(Stra.FaldaInd(i).Gw, UMisConvenzioni.Tipologia.PesiDiVolume, ind.UMConvenzioni, oie.OpzioniNumero)
        Next

        '------------------------------------------------------------------------------------------
        '                                                       Descrizione dei parametri geotecnici
        '------------------------------------------------------------------------------------------
        titolo = New RelETitolo("Prove penetrometriche.", 3, rel)

        ' The dynamic-test table appears when Burland–Burbidge is active, or when
        ' Berardi–Lancellotta derives relative density from SPT (Skempton) or from both tests
        ' (Media). Media therefore also satisfies the static-test condition further down.
        If m_d(ModCedoGran.ModMetodo.BurlandBurbidge) OrElse _
           (m_d(ModCedoGran.ModMetodo.BerardiLancellotta) AndAlso _
            (m_d.DatiBer.MetodoDR = ModCedoGran.CorrelazioneDR.Skempton OrElse _
             m_d.DatiBer.MetodoDR = ModCedoGran.CorrelazioneDR.Media)) Then

            par = New RelEParagrafo(rel)
            par.Inserisci("Segue la tabella dei risultati della prova penetrometrica dinamica utilizzati nei calcoli.")
            ' The Terzaghi–Peck correction is described only when Burland–Burbidge is active and
            ' the correction flag is set. For example, N = 25 gives 15 + 0.5·10 = 20.
            If m_d(ModCedoGran.ModMetodo.BurlandBurbidge) AndAlso m_d.MetBurApplicaTerzaghiPeck Then
                par.Inserisci(" Per il calcolo del cedimento col metodo di Burland e Burbidge, si utilizzano i valori di N corretti secondo le indicazioni di Terzaghi e Peck (1948) per sabbie fini o limose sotto falda: N")
                par.Inserisci("corretto", RelStileTes.RelPosTesto.Pedice)
                par.Inserisci(" = 15 + 0.5(N - 15).")
            End If
            ' The inner test repeats part of the block condition, because Burland–Burbidge alone
            ' can open this block without a Skempton correlation.
            If m_d(ModCedoGran.ModMetodo.BerardiLancellotta) Then
                If m_d.DatiBer.MetodoDR = ModCedoGran.CorrelazioneDR.Skempton OrElse _
                   m_d.DatiBer.MetodoDR = ModCedoGran.CorrelazioneDR.Media Then
                    ' The formula is assembled piece by piece so that subscripts (R, N, SPT) and
                    ' the 0.5 exponent get their own text positions.
                    par.Inserisci(" Per il calcolo del cedimento col metodo di Berardi e Lancellotta, si utilizzano i valori di N per calcolare la densità relativa del deposito sabbioso con la relazione di Skempton (1986): D")
                    par.Inserisci("R", RelStileTes.RelPosTesto.Pedice)
                    par.Inserisci(" = 100 (C")
                    par.Inserisci("N", RelStileTes.RelPosTesto.Pedice)
                    par.Inserisci("N")
                    par.Inserisci("SPT", RelStileTes.RelPosTesto.Pedice)
                    par.Inserisci("/60)")
                    par.Inserisci("0.5", RelStileTes.RelPosTesto.Apice)
                    par.Inserisci(".")
                End If
            End If


            ris = New RelETabella(rel)

            rig = New RelTabRiga(ris)
            ' Unlike the layer table, this table has no title row: it starts directly with the
            ' depth and N column headings.
            cel = New RelTabCella(rig) : cel.StileCrea() : cel.Stile.SfoColore = Drawing.Color.LightGray : cel.Inserisci("z ") : cel.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot.OpzioniSimbolo)
            cel = New RelTabCella(rig) : cel.StileCrea() : cel.Stile.SfoColore = Drawing.Color.LightGray : cel.Inserisci("N (N") : cel.Inserisci("2", RelStileTes.RelPosTesto.Pedice) : cel.Inserisci("+N") : cel.Inserisci("3", RelStileTes.RelPosTesto.Pedice) : cel.Inserisci(")")
            ' One row per SPT reading. The depth is formatted with the full ot options, and N
            ' comes from Geo.NInd as plain text without units.
            For i = 0 To m_d.ProvaSPT.NumeroSondaggi - 1
                rig = New RelTabRiga(ris)
                cel = New RelTabCella(rig) : cel.Inserisci(m_d.ProvaSPT.Z(i), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot)
                cel = New RelTabCella(rig) : cel.Inserisci(Geo.NInd(m_d.ProvaSPT, i).ToString())
            Next

        End If

        ' The static-test table appears when Schmertmann is active, or when Berardi–Lancellotta
        ' uses Jamiolkowski or Media.
        If m_d(ModCedoGran.ModMetodo.Schmertmann) OrElse _
           (m_d(ModCedoGran.ModMetodo.BerardiLancellotta) AndAlso _
            (m_d.DatiBer.MetodoDR = ModCedoGran.CorrelazioneDR.Jamiolkowski OrElse _
             m_d.DatiBer.MetodoDR = ModCedoGran.CorrelazioneDR.Media)) Then

            par = New RelEParagrafo(rel)
            par.Inserisci("Segue la tabella dei risultati della prova penetrometrica statica utilizzati nei calcoli.")
            If m_d(ModCedoGran.ModMetodo.BerardiLancellotta) Then
                If m_d.DatiBer.MetodoDR = ModCedoGran.CorrelazioneDR.Jamiolkowski OrElse _
                   m_d.DatiBer.MetodoDR = ModCedoGran.CorrelazioneDR.Media Then
                    par.Inserisci(" Per il calcolo del cedimento col metodo di Berardi e Lancellotta, si utilizzano i valori di qc per calcolare la densità relativa del deposito sabbioso con la relazione di Jamiolkowski (1985): D")
                    par.Inserisci("R", RelStileTes.RelPosTesto.Pedice)
                    ' Builds the Jamiolkowski expression with the subscript 10 on log, a subscript
                    ' on qc, and the 0.5 exponent on the stress ratio.
                    par.Inserisci(" = -98 + 66 log")
                    par.Inserisci("10", RelStileTes.RelPosTesto.Pedice)
                    par.Inserisci("(q")
                    par.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                    par.Inserisci("/(")
                    ' "s" written with the Greek character type renders sigma, in the same way
                    ' that "g" renders gamma in the layer headings.
                    par.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                    par.Inserisci("'")
                    par.Inserisci("v0", RelStileTes.RelPosTesto.Pedice)
                    par.Inserisci(")")
                    par.Inserisci("0.5", RelStileTes.RelPosTesto.Apice)
                    par.Inserisci(")")
                End If
            End If

            ris = New RelETabella(rel)

            rig = New RelTabRiga(ris)
            cel = New RelTabCella(rig) : cel.StileCrea() : cel.Stile.SfoColore = Drawing.Color.LightGray : cel.Inserisci("z ") : cel.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot.OpzioniSimbolo)
            cel = New RelTabCella(rig) : cel.StileCrea() : cel.Stile.SfoColore = Drawing.Color.LightGray : cel.Inserisci("qc ") : cel.Inserisci(UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, ot.OpzioniSimbolo)
            ' One row per CPT reading: depth in length units, and qc from Geo.QcInd in stress
            ' units, both using ot's number options.
            For i = 0 To m_d.ProvaCPT.NumeroSondaggi - 1
                rig = New RelTabRiga(ris)
                cel = New RelTabCella(rig) : cel.Inserisci(m_d.ProvaCPT.Z(i), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ot.OpzioniNumero)
                cel = New RelTabCella(rig) : cel.Inserisci(Geo.QcInd(m_d.ProvaCPT, i), UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, ot.OpzioniNumero)
            Next

        End If

    End Sub

#End Region

End Class
