Imports IS_Risorse
Imports System.Math

Partial Public Module Geo

#Region "Pubblici - Scheda terreno"

    ''' <summary>
    ''' Valuta l'addensamento di un terreno a grana grossa dal valore della densità relativa.
    ''' </summary>
    ''' <param name="dr">Il valore della densità relativa.</param>
    ''' <returns>L'addensamento del terreno.</returns>
    Public Function AddensamentoDaDr(dr As Double) As DrAddensamento
        ' Bands are closed below and open above, except the last, which includes 100. A negative
        ' value, one above 100, or NaN falls through to Indefinito.
        If dr >= 0 AndAlso dr < 15 Then
            Return DrAddensamento.MoltoSciolto
        ElseIf dr >= 15 AndAlso dr < 35 Then
            Return DrAddensamento.Sciolto
        ElseIf dr >= 35 AndAlso dr < 65 Then
            Return DrAddensamento.Medio
        ElseIf dr >= 65 AndAlso dr < 85 Then
            Return DrAddensamento.Denso
        ElseIf dr >= 85 AndAlso dr <= 100 Then
            Return DrAddensamento.MoltoDenso
        End If
        Return DrAddensamento.Indefinito
    End Function

    ''' <summary>
    ''' Valuta la consistenza di un terreno a coesione.
    ''' </summary>
    ''' <param name="ic">L'indice di consistenza.</param>
    ''' <returns>La consistenza.</returns>
    ''' <remarks>
    ''' Se ic assume un valore minore di 0 vuol dire che il terreno è fluido,
    ''' se è maggiore di 1 allora è allo stato solido.
    ''' </remarks>
    Public Function ConsistenzaDaIc(ic As Double) As IcConsistenza
        If ic < 0 Then
            Return IcConsistenza.Fluida
        ElseIf ic >= 0 AndAlso ic < 0.25 Then
            Return IcConsistenza.FluidoPlastica
        ElseIf ic >= 0.25 AndAlso ic < 0.5 Then
            Return IcConsistenza.MollePlastica
        ElseIf ic >= 0.5 AndAlso ic < 0.75 Then
            Return IcConsistenza.Plastica
        ElseIf ic >= 0.75 AndAlso ic <= 1 Then
            ' ic = 1 itself is still SolidoPlastica.
            Return IcConsistenza.SolidoPlastica
        End If
        ' Any ic above 1 ends here. NaN does too, since every comparison above is false for it.
        Return IcConsistenza.SemisolidaSolida
    End Function

    ''' <summary>
    ''' Fornisce i pesi di volume in N/mmc medi per determinate tipologie di terreno.
    ''' </summary>
    ''' <param name="tter">Identificativo del terreno</param>
    ''' <param name="gdmin">Peso di volume secco minimo (N/mmc)</param>
    ''' <param name="gdmax">Peso di volume secco massimo (N/mmc)</param>
    ''' <param name="gtmin">Peso di volume saturo minimo (N/mmc)</param>
    ''' <param name="gtmax">Peso di volume saturo massimo (N/mmc)</param>
    ''' <remarks>Parametri estratti da <i>Caratterizzazione Geotecnica</i></remarks>
    Public Sub PesiDiVolumeMedi(ByVal tter As Integer, ByRef gdmin As Double, ByRef gdmax As Double, ByRef gtmin As Double, ByRef gtmax As Double)
        ' All values are the listed figures divided by 10000. An unknown tter gets 20 / 10000 for
        ' all four outputs, so the minimum equals the maximum.
        Select Case tter
            Case 0       'ghiaia
                gdmin = 14.0 / 10000
                gdmax = 21.0 / 10000
                gtmin = 18.0 / 10000
                gtmax = 23.0 / 10000
            Case 1       'sabbia
                gdmin = 13.0 / 10000
                gdmax = 18.0 / 10000
                gtmin = 16.0 / 10000
                gtmax = 21.0 / 10000
            Case 2       'limi
                gdmin = 13.0 / 10000
                gdmax = 19.0 / 10000
                gtmin = 16.0 / 10000
                gtmax = 21.0 / 10000
            Case 3       'argille pochissimo sovraunsolidate
                gdmin = 07.0 / 10000
                gdmax = 13.0 / 10000
                gtmin = 14.0 / 10000
                gtmax = 18.0 / 10000
            Case 4       'argille sovraconsolidate
                gdmin = 14.0 / 10000
                gdmax = 18.0 / 10000
                gtmin = 18.0 / 10000
                gtmax = 21.0 / 10000
            Case 5       'torbe
                gdmin = 01.0 / 10000
                gdmax = 05.0 / 10000
                gtmin = 10.0 / 10000
                gtmax = 13.0 / 10000
            Case Else    'altro valore
                gdmin = 20.0 / 10000
                gdmax = 20.0 / 10000
                gtmin = 20.0 / 10000
                gtmax = 20.0 / 10000
        End Select
    End Sub

    ''' <summary>
    ''' Calcolo del peso di volume umido di un terreno in campagna.
    ''' </summary>
    ''' <param name="gd">Peso di volume secco al valore massimo di s (in N/mmc).</param>
    ''' <param name="gt">Peso di volume saturo (in N/mmc).</param>
    ''' <param name="s">Grado di saturazione (in percentuale)</param>
    ''' <param name="g">Peso di volume umido (in N/mmc</param>
    ''' <param name="n">Porosita'</param>
    ''' <param name="e">Indice dei vuoi</param>
    ''' <param name="w">Contenuto d'acqua (in percentuale)</param>
    Public Sub PesoDiVolumeUmido(ByVal gd As Double, ByVal gt As Double, ByVal s As Integer, ByRef g As Double, ByRef n As Double, ByRef e As Double, ByRef w As Double)
        'Correzione del parametro s se esula dai valori fisici
        If s < 0 Then s = 0
        ' s is an integer percentage, clamped to 0..100 so that g stays between gd and gt.
        If s > 100 Then s = 100

        'Calcolo dei parametri fisici
        g = gd + s * (gt - gd) / 100
        ' Porosity in percent from the gap between saturated and dry weights; it does not depend
        ' on s. Example: gd = 0.0016, gt = 0.0020 gives n = 100 * 0.0004 / 0.000981 ≈ 40.8, and e
        ' = 40.8 / 59.2 ≈ 0.69.
        n = 100 * (gt - gd) / 0.000981
        ' n = 100 would divide by zero, so e is set to 0 in that case.
        If n = 100 Then e = 0 Else e = n / (100 - n)
        ' Water content relative to the dry weight. With the numbers above and s = 50, g = 0.0018
        ' and w = 12.5. gd = 0 divides by zero.
        w = 100 * (g - gd) / gd

    End Sub


#End Region

#Region "Pubblici - Geotecnica 005: Modulo edometrico"

    ''' <summary>
    ''' Calcola il modulo edometrico secondo l'approccio Rapporti.
    ''' </summary>
    ''' <param name="rr">Rapporto di ricompressione</param>
    ''' <param name="cr">Rapporto di compressione</param>
    ''' <param name="ocr">Grado di sovraconsolidazione</param>
    ''' <param name="sig1v">Tensione efficace verticale sul terreno</param>
    ''' <param name="sig1v0">Tensione efficace verticale iniziale</param>
    ''' <returns>Il valore del modulo edometrico (in <b>MPa</b> = <b>N/mmq</b>)</returns>
    Public Function MvRapporti(ByVal rr As Double, ByVal cr As Double, _
                               ByVal ocr As Double, ByVal sig1v As Double, _
                               ByVal sig1v0 As Double) As Double
        ' Verifiche
        If sig1v <= 0 OrElse sig1v - sig1v0 <= 0 Then Return 0.0F

        ' Calcolo del modulo edometrico
        Dim s As Double = sig1v0 * ocr
        ' s is the preconsolidation stress sig1v0 * ocr. There are three cases. If the step stays
        ' at or below s, only the recompression ratio is used. If it starts at or above s, only
        ' the compression ratio is used. If it crosses s, the two parts are averaged by their
        ' stress spans.
        If sig1v <= s Then
            Return 0.435 * rr / (0.5 * (sig1v + sig1v0))
        Else
            ' With a positive sig1v0 this holds only when ocr <= 1.
            If sig1v0 >= s Then
                Return 0.435 * cr / (0.5 * (sig1v + sig1v0))
            Else
                Dim mrr As Double
                Dim mrc As Double
                mrr = 0.435 * rr / (0.5 * (s + sig1v0))
                mrc = 0.435 * cr / (0.5 * (sig1v + s))
                ' Example: sig1v0 = 100, ocr = 2 (s = 200), sig1v = 300. mrr uses the mean stress
                ' 150, mrc uses 250, and each gets the weight 100 / 200 = 0.5.
                Return (mrr * (s - sig1v0) + mrc * (sig1v - s)) / (sig1v - sig1v0)
            End If
        End If
    End Function

    ''' <summary>
    ''' Calcola il modulo edometrico secondo l'approccio Indici.
    ''' </summary>
    ''' <param name="cr">Indice di ricompressione</param>
    ''' <param name="cc">Indice di compressione</param>
    ''' <param name="e">Indice dei vuoti corrispondente alla tensione efficace verticale iniziale</param>
    ''' <param name="ocr">Grado di sovraconsolidazione</param>
    ''' <param name="sig1v">Tensione efficace verticale sul terreno</param>
    ''' <param name="sig1v0">Tensione efficace verticale iniziale</param>
    ''' <returns>Il valore del modulo edometrico (in <b>MPa</b> = <b>N/mmq</b>)</returns>
    Public Function MvIndici(ByVal cr As Double, ByVal cc As Double, ByVal e As Double, _
                              ByVal ocr As Double, ByVal sig1v As Double, _
                              ByVal sig1v0 As Double) As Double
        ' Verifiche
        If sig1v <= 0 OrElse sig1v - sig1v0 <= 0 Then Return 0.0F

        ' Calcolo del modulo edometrico
        Dim s As Double = sig1v0 * ocr
        ' Same scheme as MvRapporti, with cr / (1 + e) and cc / (1 + e) in place of the two
        ' ratios. e must not be -1.
        If sig1v <= s Then
            Return 0.435 * (cr / (1 + e)) / (0.5 * (sig1v + sig1v0))
        Else
            If sig1v0 >= s Then
                Return 0.435 * (cc / (1 + e)) / (0.5 * (sig1v + sig1v0))
            Else
                Dim mrr As Double
                Dim mrc As Double
                mrr = 0.435 * (cr / (1 + e)) / (0.5 * (s + sig1v0))
                mrc = 0.435 * (cc / (1 + e)) / (0.5 * (sig1v + s))
                Return (mrr * (s - sig1v0) + mrc * (sig1v - s)) / (sig1v - sig1v0)
            End If
        End If
    End Function

    ''' <summary>
    ''' Calcola il modulo edometrico secondo l'approccio richiesto da parte di un terreno.
    ''' </summary>
    ''' <param name="ter">Il terreno di interesse.</param>
    ''' <param name="sig1v">Tensione efficace verticale sul terreno</param>
    ''' <param name="sig1v0">Tensione efficace verticale iniziale</param>
    ''' <returns>Il valore del modulo edometrico (in <b>MPa</b> = <b>N/mmq</b>)</returns>
    Public Function Mv(ByVal ter As GeoTerreno, ByVal sig1v As Double, ByVal sig1v0 As Double) As Double
        ' Utente returns the stored Mv0Mv without looking at the stresses. An unknown method
        ' returns 0, as the input checks in the two computed methods also do.
        Select Case ter.MvMc
            Case Geo.MCalMv.Utente
                Return ter.Mv0Mv
            Case Geo.MCalMv.Rapporti
                Return MvRapporti(ter.Mv1Rr, ter.Mv1Cr, ter.OCR, sig1v, sig1v0)
            Case Geo.MCalMv.Indici
                Return MvIndici(ter.Mv2Cr, ter.Mv2Cc, ter.e, ter.OCR, sig1v, sig1v0)
            Case Else
                Return 0.0F
        End Select
    End Function

#End Region

#Region "Pubblici - Geotecnica 051: Densita' relativa e indicatore di plasticita' dal laboratorio"

    ''' <summary>
    ''' Calcola la densita' relativa di un terreno dall'indice dei vuoti e gli indici dei vuoti di riferimento
    ''' </summary>
    ''' <param name="e">Indice dei vuoti del terreno</param>
    ''' <param name="emax">Indice dei vuoti massimo</param>
    ''' <param name="emin">Indice dei vuoti minimo</param>
    ''' <returns>La densita' relativa percentuale</returns>
    Public Function DenRelIndici(ByVal e As Double, ByVal emax As Double, ByVal emin As Double) As Double
        ' Verifiche
        If emax - emin <= 0 Then Return 0.0F
        ' Calcolo
        Return 100 * (emax - e) / (emax - emin)
    End Function

    ''' <summary>
    ''' Calcola l'indicatore di plasticita' dal laboratorio
    ''' </summary>
    ''' <param name="wl">Limite liquido in percentuale</param>
    ''' <param name="wp">Limite plastico in percentuale</param>
    ''' <returns>L'indicatore di plasticita' in percentuale</returns>
    Public Function IndPlAtterberg(ByVal wl As Double, ByVal wp As Double) As Double
        ' Example wl = 45, wp = 25 gives 20.
        Return wl - wp
    End Function

#End Region

#Region "Pubblici - Geotecnica 006: Spinta in quiete"

    ''' <summary>
    ''' Calcola il coefficiente di spinta a riposo secondo Jaky.
    ''' </summary>
    ''' <param name="fi">angolo di resistenza al taglio, in gradi sessagesimali.</param>
    ''' <returns>Il coefficiente della spinta a riposo K0</returns>
    ''' <remarks>
    ''' Il terreno è supposto terra a grana grossa.
    ''' </remarks>
    Public Function K0Jaky(ByVal fi As Double) As Double
        ' Conversione angolare
        fi *= Math.PI / 180.0F

        ' Example fi = 30: 1 - 0.5 = 0.5.
        Return (1 - Math.Sin(fi))

    End Function

    ''' <summary>
    ''' Calcola il coefficiente di spinta a riposo secondo Jaky.
    ''' </summary>
    ''' <param name="fi">angolo di resistenza al taglio, in gradi sessagesimali.</param>
    ''' <param name="ocr">grado di sovraconsolidazione.</param>
    ''' <param name="alfa">Esponente della correzione sulocr.</param>
    ''' <returns>Il coefficiente della spinta a riposo K0</returns>
    ''' <remarks>
    ''' Il terreno è supposto terra a grana grossa.
    ''' </remarks>
    Public Function K0Jaky(ByVal fi As Double, ByVal ocr As Double, ByVal alfa As Double) As Double
        ' Conversione angolare
        fi *= Math.PI / 180.0F
        ' Example fi = 30, ocr = 4, alfa = 0.5: 0.5 * 2 = 1.0. ocr = 1 leaves the plain Jaky
        ' value.
        Return (1 - Math.Sin(fi)) * Math.Pow(ocr, alfa)
    End Function

    ''' <summary>
    ''' Suitability of Jaky by soil category: coarse-grained is Indicato; fine-grained and highly
    ''' organic are Cautela; anything else is NonIndicato.
    ''' </summary>
    Private Function K0JakyIndicato(cat As GeoClasseTerreno.SUCategoria) As MCalIndicazione
        Select Case cat
            Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
                Return MCalIndicazione.Indicato
            Case GeoClasseTerreno.SUCategoria.TerraAGranaFine
                Return MCalIndicazione.Cautela
            Case GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica
                Return MCalIndicazione.Cautela
            Case Else
                Return MCalIndicazione.NonIndicato
        End Select
    End Function

    ''' <summary>
    ''' Calcola il coefficiente di spinta a riposo secondo Massarsch.
    ''' </summary>
    ''' <param name="ipl">indice di plasticità, in percentuale.</param>
    ''' <returns>Il coefficiente della spinta a riposo K0</returns>
    ''' <remarks>
    ''' Il terreno è supposto terra a grana fina.
    ''' </remarks>
    Public Function K0Massarsch(ByVal ipl As Double) As Double
        ' Example ipl = 20: 0.46 + 0.078 = 0.538.
        Return 0.46 + 0.0039 * ipl
    End Function

    ''' <summary>
    ''' Calcola il coefficiente di spinta a riposo secondo Massarsch.
    ''' </summary>
    ''' <param name="ipl">indice di plasticità, in percentuale.</param>
    ''' <param name="ocr">grado di sovraconsolidazione.</param>
    ''' <param name="alfa">Esponente della correzione sulocr.</param>
    ''' <returns>Il coefficiente della spinta a riposo K0</returns>
    ''' <remarks>
    ''' Il terreno è supposto terra a grana fina.
    ''' </remarks>
    Public Function K0Massarsch(ByVal ipl As Double, ByVal ocr As Double, ByVal alfa As Double) As Double
        Return (0.46 + 0.0039 * ipl) * Math.Pow(ocr, alfa)
    End Function

    ''' <summary>
    ''' Same mapping for Massarsch with the grain classes reversed: fine-grained is Indicato,
    ''' coarse-grained is NonIndicato.
    ''' </summary>
    Private Function K0MassarschIndicato(cat As GeoClasseTerreno.SUCategoria) As MCalIndicazione
        Select Case cat
            Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
                Return MCalIndicazione.NonIndicato
            Case GeoClasseTerreno.SUCategoria.TerraAGranaFine
                Return MCalIndicazione.Indicato
            Case GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica
                Return MCalIndicazione.Cautela
            Case Else
                Return MCalIndicazione.NonIndicato
        End Select
    End Function

    ''' <summary>
    ''' Calcola il coefficiente di spinta a riposo senza carichi di un terreno.
    ''' </summary>
    ''' <param name="ter">Il terreno di interesse.</param>
    ''' <returns>Il coefficiente della spinta a riposo K0.</returns>
    Public Function K0NC(ByVal ter As GeoTerreno) As Double
        ' K0NC ignores OCR. K0OC uses the same method choice but applies the OCR power, and Utente
        ' returns the same K00K0 from both.
        Select Case ter.K0Mc
            Case MCalK0.Utente
                Return ter.K00K0
            Case MCalK0.Jaky
                Return K0Jaky(ter.FiMedio())
            Case MCalK0.Massarsch
                Return K0Massarsch(ter.PiDaLimiti())
            Case Else
                Return 0.0F
        End Select
    End Function

    ''' <summary>
    ''' Calcola il coefficiente di spinta a riposo sovraccaricato di un terreno.
    ''' </summary>
    ''' <param name="ter">Il terreno di interesse.</param>
    ''' <returns>Il coefficiente della spinta a riposo K0.</returns>
    Public Function K0OC(ByVal ter As GeoTerreno) As Double
        Select Case ter.K0Mc
            Case MCalK0.Utente
                Return ter.K00K0
            Case MCalK0.Jaky
                Return K0Jaky(ter.FiMedio(), ter.OCR, ter.K01Alfa)
            Case MCalK0.Massarsch
                Return K0Massarsch(ter.PiDaLimiti(), ter.OCR, ter.K02Alfa)
            Case Else
                Return 0.0F
        End Select
    End Function

#End Region

#Region "Pubblici - Geotecnica 009: Coefficiente di spinta orizzontale"

    ''' <summary>
    ''' Ricava il coefficiente ks di spinta orizzontale per i pali nei terreni classificati con la U.S.C.S. e 
    ''' contenuti in GeoClasseTerreno.
    ''' </summary>
    ''' <param name="ct">La <see cref="GeoClasseTerreno">classe di terreno di interesse.</see></param>
    ''' <param name="ksmin">Minimo consigliabile del coefficiente ks, in N/cm^2.</param>
    ''' <param name="ksmax">Massimo consigliabile del coefficiente ks, in N/cm^2.</param>
    Public Sub KsoPaloIndicativo(ByVal ct As GeoClasseTerreno, ByRef ksmin As Double, ByRef ksmax As Double)
        ' Subgroups missing from the table give 0 for both bounds, so a 0..0 range means there is
        ' no entry.
        Select Case ct.Sottogruppo
            Case GeoClasseTerreno.SUSottoGruppo.GW 'Ghiaie ben gradate
                ksmin = 10
                ksmax = 20
            Case GeoClasseTerreno.SUSottoGruppo.GP 'Ghiaie pocogradate
                ksmin = 15
                ksmax = 30
            Case GeoClasseTerreno.SUSottoGruppo.GM 'Ghiaie Limose
                ksmin = 10
                ksmax = 15
            Case GeoClasseTerreno.SUSottoGruppo.GC 'Ghaiie argillose
                ksmin = 10
                ksmax = 15
            Case GeoClasseTerreno.SUSottoGruppo.SW 'Sabbie ben gradate
                ksmin = 8
                ksmax = 15
            Case GeoClasseTerreno.SUSottoGruppo.SP 'sabbie pocogradate
                ksmin = 8
                ksmax = 15
            Case GeoClasseTerreno.SUSottoGruppo.SM 'sabbie limose
                ksmin = 2
                ksmax = 10
            Case GeoClasseTerreno.SUSottoGruppo.SC 'sabbie argillose
                ksmin = 2
                ksmax = 10
            Case GeoClasseTerreno.SUSottoGruppo.OL 'limi organici e argille limose organiche a bassa plasticità
                ksmin = 2
                ksmax = 4
            Case GeoClasseTerreno.SUSottoGruppo.ML 'limi e limi sabbiosi a bassa plasticità
                ksmin = 1.5
                ksmax = 2
            Case GeoClasseTerreno.SUSottoGruppo.CL 'argille magre
                ksmin = 3
                ksmax = 10
            Case GeoClasseTerreno.SUSottoGruppo.OH 'argille grasse e limi organici ad alta plasticità
                ksmin = 3
                ksmax = 10
            Case GeoClasseTerreno.SUSottoGruppo.MH 'limi plastici e limi sabbiosi plastici
                ksmin = 1.5
                ksmax = 2
            Case GeoClasseTerreno.SUSottoGruppo.CH 'argille
                ksmin = 8
                ksmax = 12
            Case GeoClasseTerreno.SUSottoGruppo.Pt 'terreni altamente organici
                ksmin = 0.6
                ksmax = 1.8
            Case Else
                ksmin = 0
                ksmax = 0
        End Select
    End Sub

    ''' <summary>
    ''' Ricava il coefficiente ks di spinta orizzontale per i pali nelle rocce contenuti in GeoClasseRoccia.
    ''' </summary>
    ''' <param name="ct">La <see cref="GeoClasseRoccia">Classe di roccia</see> di interesse.</param>
    ''' <param name="ksmin">Minimo parametro ks consigliabile, dedotto dalla resistenza a compressione uniassiale, in 
    ''' <b>N/cm^2</b>.</param>
    ''' <param name="ksmax">Massimo parametro ks consigliabile, dedotto dalla resistenza a compressione uniassiale, in 
    ''' <b>N/cm^2</b>.</param>
    ''' <remarks>
    ''' Sono assunti seguenti valori di resistenza:
    ''' <list type="bullet">
    ''' <item><b>A</b>: maggiore di di 1000 bar (100 N/mmq)</item>
    ''' <item><b>B</b>: compresa fra 1000 e 700 bar (compresa fra 100 e 70 N/mmq)</item>
    ''' <item><b>C</b>: compresa fra 700 e 200 bar (compresa fra 70 e 20 N/mmq)</item>
    ''' <item><b>D</b>: minore di 200 bar (minore di 20 N/mmq)</item>
    ''' </list>
    ''' </remarks>
    Public Sub KsoPaloIndicativo(ByVal ct As GeoClasseRoccia, ByRef ksmin As Double, ByRef ksmax As Double)
        ' Continuity classes not listed here leave ksmin and ksmax as the caller passed them,
        ' since there is no Case Else.
        Select Case ct.ClasseContinuita
            Case GeoClasseRoccia.CRClasseContinuita.Intatta, _
                 GeoClasseRoccia.CRClasseContinuita.Stratificata, _
                 GeoClasseRoccia.CRClasseContinuita.PocoFratturata
                Select Case ct.ClasseResistenza
                    Case GeoClasseRoccia.CRClasseResistenza.A, _
                         GeoClasseRoccia.CRClasseResistenza.B
                        ksmin = 50
                        ksmax = 100
                    Case GeoClasseRoccia.CRClasseResistenza.C
                        ksmin = 30
                        ksmax = 50
                    ' Resistance class D, and any other value, falls here.
                    Case Else
                        ksmin = 20
                        ksmax = 30
                End Select

            Case GeoClasseRoccia.CRClasseContinuita.Fratturata
                ksmin = 15
                ksmax = 30

            Case GeoClasseRoccia.CRClasseContinuita.CompletamenteFratturata
                ksmin = 15
                ksmax = 25

            Case GeoClasseRoccia.CRClasseContinuita.Indefinita
                ksmin = 0
                ksmax = 0

        End Select
    End Sub

#End Region

#Region "Pubblici - Geotecnica 319: Diffusione tensionale nel terreno"

    ''' <summary>
    ''' Calcola la tensione geostatica indotta in un punto qualsiasi del terreno da un carico verticale
    ''' puntiforme. Il punto di applicazione è preso come origine degli assi.
    ''' </summary>
    ''' <param name="x">Coordinata x del punto (non si distingue la direzione di x).</param>
    ''' <param name="y">Coordinata y del punto (non si distingue la direzione di y).</param>
    ''' <param name="z">Coordinata z del punto (non si distingue la direzione di z).</param>
    ''' <param name="q">Carico puntiforme.</param>
    ''' <returns>La tensione geostatica generata.</returns>
    ''' <remarks>
    ''' Formula di Boussinesq per un semispazio elastico omogeneo ed isotropo. Utile in presenza di strati
    ''' deformabili profondi e spessi.
    ''' </remarks>
    Public Function SigmaZCaricoPuntiforme(ByVal x As Double, ByVal y As Double, ByVal z As Double, _
                                           ByVal q As Double) As Double
        Dim h As Double = Math.Sqrt(x * x + y * y + z * z)
        ' At the load point itself (h = 0) the formula is singular, so q is returned instead.
        ' Example: q = 1000 and a point straight below at z = 1 gives 3000 / 2π ≈ 477.5.
        If h > 0 Then
            Return (3 * q * z * z * z / (2 * Math.PI * h ^ 5))
        End If
        Return q
    End Function

    ''' <summary>
    ''' Calcola la tensione geostatica indotta in un punto qualsiasi del terreno dal carico lineare
    ''' applicato lungo gli assi y e z. Il punto notevole è preso come origine degli assi.
    ''' </summary>
    ''' <param name="x">Coordinata x del punto (non si distingue la direzione di x).</param>
    ''' <param name="z">Coordinata z del punto (non si distingue la direzione di z).</param>
    ''' <param name="q">Carico lineare.</param>
    ''' <returns>La tensione geostatica generata.</returns>
    ''' <remarks>
    ''' Formula di Flamant per un semispazio elastico omogeneo ed isotropo. Utile in presenza di strati
    ''' deformabili profondi e spessi.
    ''' </remarks>
    Public Function SigmaZCaricoLineare(ByVal x As Double, ByVal z As Double, ByVal q As Double) As Double
        ' h is the square of x² + z². Example: x = 0, z = 2, q = 10 gives 2 * 10 * 8 / (π * 16) ≈
        ' 3.18. At the origin q is returned.
        Dim h As Double = (x * x + z * z) ^ 2
        If h > 0 Then
            Return (2 * q * z * z * z / (Math.PI * h))
        End If
        Return q
    End Function

    ''' <summary>
    ''' Calcola la tensione geostatica indotta in un punto qualsiasi del terreno dal carico nastriforme
    ''' applicato lungo l'asse y, sulla superficie del terreno.
    ''' </summary>
    ''' <param name="dx">Distanza del punto di interesse dalla mezzeria del dominio di applicazione del 
    ''' carico nastriforme.</param>
    ''' <param name="z">Coordinata z del punto (non si distingue la direzione di z).</param>
    ''' <param name="lx">Ampiezza del carico nastriforme nella direzione dell'asse x.</param>
    ''' <param name="q">Carico nastriforme.</param>
    ''' <returns>La tensione geostatica generata.</returns>
    ''' <remarks>
    ''' Formula per carico rettangolare su semispazio elastico omogeneo ed isotropo.
    ''' Utile in presenza di strati deformabili profondi e spessi.
    ''' </remarks>
    Public Function SigmaZCaricoNastriformeRet(ByVal dx As Double, ByVal z As Double, _
                                               ByVal lx As Double, ByVal q As Double) As Double
        ' Conversioni
        Dim da As Double
        Dim db As Double
        ' The point of interest is the origin. A and B are the left and right edges of the strip
        ' at depth z: A.u = dx - lx/2 and B.u = dx + lx/2. A point at the surface exactly on the
        ' left edge returns q / 2 before any angle is taken.
        Dim A As New G2dVettore() With {.u = dx - 0.5 * lx, .v = z}
        Dim B As New G2dVettore() With {.u = dx + 0.5 * lx, .v = z}

        ' Verifiche 
        If A.v = 0 AndAlso A.u = 0 Then Return 0.5 * q

        ' Calcolo
        da = B.Angolo(A)
        ' B is overwritten after da has been taken. From here on it is the vertical through the
        ' point (u = 0, v = z), so da must be computed before this line.
        B.u = 0
        ' The argument order switches with the sign of A.u, that is, with whether the left edge
        ' lies at negative u.
        If A.u < 0 Then db = -B.Angolo(A) Else db = A.Angolo(B) ' inside the base the near end lies on the other side of the vertical
        Return (q / Math.PI * (da + Math.Sin(da) * Math.Cos(2 * (0.5 * da + db))))
    End Function

    ''' <summary>
    ''' Calcola la tensione geostatica indotta in un punto qualsiasi del terreno dal carico triangolare 
    ''' applicato lungo l'asse y, sulla superficie del terreno.
    ''' </summary>
    ''' <param name="dx">Distanza del punto di interesse dal vertice destro della base del triangolo.</param>
    ''' <param name="z">Coordinata z del punto (non si distingue la direzione di z).</param>
    ''' <param name="lx">Ampiezza del carico triangolare nella direzione dell'asse x.</param>
    ''' <param name="q">Carico triangolare.</param>
    ''' <returns>La tensione geostatica generata.</returns>
    ''' <remarks>
    ''' Utile in presenza di strati deformabili profondi e spessi.
    ''' </remarks>
    Public Function SigmaZCaricoNastriformeTri(ByVal dx As Double, ByVal z As Double, _
                                              ByVal lx As Double, ByVal q As Double) As Double
        ' Conversioni
        Dim da As Double
        Dim db As Double
        ' A and B are the two ends of the triangle base at depth z, seen from the point: A.u = dx
        ' - lx and B.u = dx.
        Dim A As New G2dVettore() With {.u = dx - lx, .v = z}
        Dim B As New G2dVettore() With {.u = dx, .v = z}

        ' Verifiche 
        If A.v = 0 And A.u = 0 Then A.u = 1

        ' Calcolo
        da = B.Angolo(A)
        ' As in the rectangular strip, B becomes the vertical through the point, so da must
        ' already have been computed.
        B.u = 0
        If A.u < 0 Then db = -B.Angolo(A) Else db = A.Angolo(B) ' inside the base the near end lies on the other side of the vertical
        ' lx divides the angle term and must not be zero.
        Return (q / (2.0F * Math.PI) * (2.0F * dx * da / lx - Math.Sin(2.0F * db)))

    End Function

    ''' <summary>
    ''' Calcola la tensione geostatica indotta in un punto del terreno da un carico uniformemente distribuito,
    ''' applicato su un'area circolare.
    ''' </summary>
    ''' <param name="z">La profondità del punto di interesse lungo una retta verticale per il centro 
    ''' geometrico dell'area di carico.</param>
    ''' <param name="r">Raggio dell'area circolare.</param>
    ''' <param name="q">Carico distribuito per unità di superficie.</param>
    ''' <returns>La tensione geostatica generata.</returns>
    ''' <remarks>
    ''' Utile in presenza di strati deformabili profondi e spessi.
    ''' </remarks>
    Public Function SigmaZAreaCerchio(ByVal z As Double, ByVal r As Double, ByVal q As Double) As Double
        ' z <= 0 returns the full q. Example z = r: 1 - 0.5^1.5 ≈ 0.646, so the result is about
        ' 0.646 q.
        If z > 0 Then Return q * (1 - (1 / (1 + (r / z) ^ 2)) ^ 1.5)
        Return q
    End Function

    ''' <summary>
    ''' Calcola la tensione indotta in un punto del terreno da un carico uniformemente distribuito
    ''' applicato su un'area rettangolare. 
    ''' </summary>
    ''' <param name="z">Profondità dal piano in cui giace l'area di carico.</param>
    ''' <param name="a">Larghezza in direzione x dell'area di carico.</param>
    ''' <param name="b">Larghezza in direzione y dell'area di carico.</param>
    ''' <param name="q">Carico uniformemente distribuito.</param>
    ''' <returns>La tensione geostatica prodotta nel punto.</returns>
    ''' <remarks>
    ''' La procedura è basata su teoria di Boussinesq per semispazio elastico omogeneo ed isotropo.
    ''' Utile in presenza di strati deformabili profondi e spessi.
    ''' <paramref name="z"/> è sempre assunta positiva.
    ''' </remarks>
    Public Function SigmaZAreaRettangolo(ByVal z As Double, ByVal a As Double, ByVal b As Double, ByVal q As Double) As Double
        Dim m As Double
        Dim r As Double
        Dim n As Double
        Dim h As Double

        ' Calcolo ausiliario
        m = q / (2.0F * Math.PI)
        ' Stress under one corner of an a-by-b rectangle. Example a = b = z = 1: r = √3,
        ' Atan(1/√3) = π/6, h = 1, a*b*z/r ≈ 0.577, result ≈ 0.175 q. At z = 0, n becomes
        ' infinite, Atan gives π/2 and the result is q / 4 for positive a and b.
        r = Math.Sqrt(a * a + b * b + z * z)
        n = a * b / (z * r)
        h = 1 / (a * a + z * z) + 1 / (b * b + z * z)
        Return m * (Math.Atan(n) + h * (a * b * z / r))
    End Function

    ''' <summary>
    ''' Calcola la tensione indotta in un punto del terreno da un carico uniformemente distribuito
    ''' applicato su un'area rettangolare. Il punto è localizzato dalle coordinare x, y e z, con origine
    ''' in un vertice dell'area di carico.
    ''' </summary>
    ''' <param name="x">Coordinata in direzione x del punto di interesse, non negativa.</param>
    ''' <param name="y">Coordinata in direzione y del punto di interesse, non negativa.</param>
    ''' <param name="z">Coordinata in direzione z del punto di interesse, positivo verso il basso.</param>
    ''' <param name="a">Larghezza in direzione x dell'area di carico.</param>
    ''' <param name="b">Larghezza in direzione y dell'area di carico.</param>
    ''' <param name="q">Carico uniformemente distribuito.</param>
    ''' <returns>La tensione geostatica prodotta nel punto.</returns>
    ''' <remarks>
    ''' La procedura è basata su teoria di Boussinesq per semispazio elastico omogeneo ed isotropo.
    ''' Utile in presenza di strati deformabili profondi e spessi.
    ''' </remarks>
    Public Function SigmaZAreaRettangolo(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal _
                                                  a As Double, ByVal b As Double, ByVal q As Double) As Double
        Dim A1 As Double
        Dim A2 As Double
        Dim A3 As Double
        Dim A4 As Double

        ' Every point is reduced to corner rectangles whose shared corner lies above the point,
        ' which are then added or subtracted by superposition.
        If x > a Then
            If y > b Then
                A1 = SigmaZAreaRettangolo(z, x, y, q)
                A2 = SigmaZAreaRettangolo(z, x - a, y, q)
                A3 = SigmaZAreaRettangolo(z, x, y - b, q)
                A4 = SigmaZAreaRettangolo(z, x - a, y - b, q)
                ' Point beyond both far edges. Take the rectangle up to the point, subtract the
                ' two that reach past the loaded area in x and in y, and add back the one
                ' subtracted twice.
                Return (A1 - A2 - A3 + A4)
            Else
                A1 = SigmaZAreaRettangolo(z, x, y, q)
                A2 = SigmaZAreaRettangolo(z, x - a, y, q)
                If y <> b Then
                    A3 = SigmaZAreaRettangolo(z, x, b - y, q)
                    A4 = SigmaZAreaRettangolo(z, x - a, b - y, q)
                Else
                    A3 = 0
                    A4 = 0
                End If
                ' Point beyond x = a only. A1 - A2 is the loaded band over the width y, and A3 -
                ' A4 adds the band over the remaining b - y. When y = b there is no remaining
                ' band.
                Return (A1 - A2 + A3 - A4)
            End If
        Else
            If y > b Then
                A1 = SigmaZAreaRettangolo(z, x, y, q)
                A2 = SigmaZAreaRettangolo(z, x, y - b, q)
                If x <> a Then
                    A3 = SigmaZAreaRettangolo(z, a - x, y, q)
                    A4 = SigmaZAreaRettangolo(z, a - x, y - b, q)
                Else
                    A3 = 0
                    A4 = 0
                End If
                ' Same as the previous case with the roles of x and y exchanged.
                Return (A1 - A2 + A3 - A4)
            Else
                If x <> a And y <> b Then
                    A1 = SigmaZAreaRettangolo(z, x, y, q)
                    A2 = SigmaZAreaRettangolo(z, a - x, y, q)
                    A3 = SigmaZAreaRettangolo(z, x, b - y, q)
                    A4 = SigmaZAreaRettangolo(z, a - x, b - y, q)
                    ' Point inside the loaded area: the four rectangles meeting above it make up
                    ' the whole area.
                    Return (A1 + A2 + A3 + A4)
                ElseIf x <> a Then
                    Return SigmaZAreaRettangolo(z, x, b, q) + SigmaZAreaRettangolo(z, a - x, b, q)
                ElseIf y <> b Then
                    Return SigmaZAreaRettangolo(z, a, y, q) + SigmaZAreaRettangolo(z, a, b - y, q)
                Else
                    Return SigmaZAreaRettangolo(z, a, b, q)
                End If
            End If
        End If
    End Function

#End Region

#Region "Pubblici - Geotecnica 021: Spinta su di un muro"

    ''' <summary>
    ''' Calcola la pressione laterale indotta su un muro di spinta da un carico concentrato verticale per
    ''' un semispazio elastotico omogeneo ed isotropo, ricavando la soluzione dall'equazione di Boussinesq.
    ''' </summary>
    ''' <param name="p">Intensità del carico concentrato.</param>
    ''' <param name="xP">Distanza del carico dalla parete del muro. Una distanza negativa significa che
    ''' la parete insiste sul carico.</param>
    ''' <param name="yP">Distanza verticale del carico dalla superficie di scorrimento.</param>
    ''' <param name="h">Altezza della parete verticale del muro.</param>
    ''' <param name="xM">Punto di interesse sulla parete, distanza dalla superficie di scorrimento.</param>
    ''' <param name="yM">Punto di interesse sulla parete, ascissa sulla parete.</param>
    ''' <returns>La pressione laterale indotta.</returns>
    ''' <remarks>
    ''' Il punto <paramref name="P"/> è sulla superficie di scorrimento, con ascissa nulla.
    ''' Il punto <paramref name="M"/> giace sulla parete ed è individuato da due coordinate, entrambe
    ''' positive con origine in <paramref name="P"/>.
    ''' Per <paramref name="xP"/> &lt; 4 * <paramref name="h"/> i risultati sono attendibili.
    ''' </remarks>
    Public Function PressMuroCaricoLin(ByVal p As Double, ByVal xP As Double, ByVal yP As Double, _
                                             ByVal h As Double, ByVal xM As Double, ByVal yM As Double) As Double
        Dim dx As Double        ' * h
        Dim dy As Double        ' * h
        ' Verifiche
        If yM >= yP Then Return 0
        ' Calcolo
        dx = Math.Abs(xP - xM) / h
        ' dy is always positive here, because points at or below the load return 0 above.
        dy = (yP - yM) / h
        ' At dx = 0.4 both branches agree, since 1.27 * 0.16 = 0.2032. For dx below 0.4 the
        ' pressure therefore stays at its dx = 0.4 value.
        If dx < 0.4 Then Return (0.203 * (p / h) * dy / (0.16 + dy ^ 2) ^ 2)
        Return (1.27 * (p / h) * (dx ^ 2 * dy) / (dx ^ 2 + dy ^ 2) ^ 2)
    End Function

    ''' <summary>
    ''' Calcola la pressione laterale indotta da un carico verticale nastriforme.
    ''' </summary>
    ''' <param name="q0">Intensita' del carico sul primo estremo del carico nastriforme.</param>
    ''' <param name="xQ0">Distanza in x dal primo vertice della parete, cioè distanza dalla faccia della parete.</param>
    ''' <param name="yQ0">Distanza in y dal primo vertice della parete, cioè distanza dalla superficie di scorrimento.</param>
    ''' <param name="q1">Intensita' del carico sul secondo estremo del carico nastriforme.</param>
    ''' <param name="xQ1">Distanza in x dal secondo vertice della parete, cioè distanza dalla faccia della parete.</param>
    ''' <param name="yQ1">Distanza in y dal secondo vertice della parete, cioè distanza dalla superficie di scorrimento.</param>
    ''' <param name="h">Altezza della parete.</param>
    ''' <param name="xM">Punto di interesse sulla parete, distanza dalla superficie di scorrimento.</param>
    ''' <param name="yM">Punto di interesse sulla parete, ascissa sulla parete.</param>
    ''' <returns>La pressione laterale generata sulla parete.</returns>
    ''' <remarks>
    ''' Le coordinate dei due estremi del carico distribuito giacciono sulla superficie di scorrimento. 
    ''' L'asse y è rivolto verso il basso, l'asse x verso la parete. 
    ''' Per <paramref name="xQ1"/> &lt; 4 * <paramref name="h"/> i risultati sono attendibili.
    ''' </remarks>
    Public Function PressMuroCaricoNas(ByVal q0 As Double, _
                                             ByVal xQ0 As Double, ByVal yQ0 As Double, ByVal q1 As Double, _
                                               ByVal xQ1 As Double, ByVal yQ1 As Double, ByVal h As Double, _
                                                 ByVal xM As Double, ByVal yM As Double) As Double
        Dim l As Double  ' Lunghezza totale
        Dim dx As Double ' Differenziale dell'ascissa
        Dim dy As Double ' Differenziale dell'ordinata
        Dim dq As Double ' Differenziale dell'intensita'
        Dim cx As Double ' Ascissa corrente
        Dim cy As Double ' Ordinata corrente
        Dim cq As Double ' Intensita' del carico corrente
        Dim dt As Double ' Pressione elementare
        Dim pt As Double ' Pressione totale
        Dim ip As Integer ' Indice per il ciclo di integrazione
        ' Verifiche
        If xQ0 >= xQ1 Then Return 0
        ' A point at or beyond the far end of the strip gets no pressure. A zero-width or reversed
        ' strip also returns 0 through the check above.
        If xM >= xQ1 Then Return 0
        ' Only the part of the strip from xM onward is integrated: the start moves, the end stays
        ' at xQ1.
        If xM > xQ0 Then xQ0 = xM
        ' Calcolo
        l = Math.Sqrt((xQ1 - xQ0) ^ 2 + (yQ1 - yQ0) ^ 2) / 100
        dx = (xQ1 - xQ0) / 100
        dy = (yQ1 - yQ0) / 100
        dq = (q1 - q0) / 100
        pt = 0.0F
        ' Starting half a step in puts every sample at a slice midpoint. Example: xQ0 = 0, xQ1 =
        ' 10 gives samples at 0.05, 0.15, ..., 9.95.
        cx = xQ0 + 0.5 * dx
        cy = yQ0 + 0.5 * dy
        cq = q0 + 0.5 * dq
        ' Midpoint rule with a fixed 100 slices. Each slice load cq * l is placed at the slice
        ' centre and handed to PressMuroCaricoLin as a line load at (cx, cy).
        For ip = 0 To 99
            dt = cq * l
            pt += PressMuroCaricoLin(dt, cx, cy, h, xM, yM)
            cx += dx
            cy += dy
            cq += dq
        Next
        Return pt

    End Function


    ''' <summary>
    ''' Calcola la coesione reagente c'a nella formula della spinta attiva con la Teoria di Rankine.
    ''' </summary>
    ''' <param name="coe">Coesione del terreno.</param>
    ''' <param name="ka">Coefficiente di spinta attiva.</param>
    ''' <returns>Il valore della coesione reagente.</returns>
    Public Function CaRankine(coe As Double, ka As Double) As Double
        If ka <= 0 Then Return 0.0F
        ' Example coe = 10, ka = 0.25: -2 * 10 * 0.5 = -10. ka <= 0 returns 0.
        Return -2 * coe * Math.Sqrt(ka)
    End Function

    ''' <summary>
    ''' Trova il coefficiente di spinta attiva secondi la teoria di Coulomb, date le caratteristiche 
    ''' geometriche del sistema.
    ''' </summary>
    ''' <param name="fi">Ampiezza dell'angolo di resistenza a taglio (in gradi).</param>
    ''' <param name="i">Ampiezza dell'angolo formato dalla superficie del terreno rispetto ad un orizzontale,
    ''' misurato in senso positivo se orario.</param>
    ''' <param name="delta">Ampiezza dell'angolo di inclinazione del terreno sul paramento.</param>
    ''' <param name="beta">Ampiezza dell'angolo (acuto) formato dal paramento interno del muro rispetto
    ''' ad una retta verticale.</param>
    ''' <returns>Il valore del coefficiente di spinta attiva.</returns>
    ''' <remarks>
    ''' In formazione di cedimento al di sotto della fondazione, lo scivolamento del terreno spingente è
    ''' contrastato sostanzialmente solo dalle tensioni tangenziali radenti. Rispetto a Rankine, la risultante
    ''' è inclinata di <paramref name="delta"/>rispetto alla normale alla parete interna.
    ''' </remarks>
    Public Function KaCoulomb(ByVal fi As Double, ByVal i As Double, ByVal delta As Double, ByVal beta As Double) As Double
        Dim ka As Double
        Dim num As Double
        ' Unità di misura e verifiche
        If i < -fi Or i > fi Then Throw New ErrNumeroOltreLimitiException(i, -fi, fi, UMisGrandezza.AngoloPiano)
        ' The slope check above compares degrees, so it must stay ahead of these conversions. For
        ' i > fi the product under the root would turn negative.
        fi *= Math.PI / 180
        i *= Math.PI / 180
        delta *= Math.PI / 180
        beta *= Math.PI / 180
        ' Calcolo
        num = Math.Cos(fi - beta) * Math.Cos(fi - beta)
        num /= Math.Cos(beta) * Math.Cos(beta)
        num /= Math.Cos(beta + delta)
        ' Example: fi = 30, i = delta = beta = 0. num = cos²30 = 0.75, the root of sin30 * sin30
        ' is 0.5, and ka = 0.75 / 1.5² ≈ 0.333.
        ka = Math.Sin(delta + fi) * Math.Sin(fi - i) / (Math.Cos(beta + delta) * Math.Cos(beta - i))
        ka = 1 + Math.Sqrt(ka)
        Return (num / (ka * ka))
    End Function

    ''' <summary>
    ''' Trova il coefficiente di spinta attiva secondo la teoria di Mononobe Okabe, date le caratteristiche 
    ''' geometriche del sistema.
    ''' </summary>
    ''' <param name="fi">Ampiezza dell'angolo di resistenza a taglio (in gradi).</param>
    ''' <param name="i">Ampiezza dell'angolo formato dalla superficie del terreno</param>
    ''' <param name="delta">Ampiezza dell'attrito terreno-paramento murario (in gradi).</param>
    ''' <param name="beta">L'angolo che forma la contropara del muro sulla verticale, orario positivo.</param>
    ''' <param name="tgteta">Tangente dell'angolo formato dalla risultante delle forze di inerzia e la 
    ''' verticale, in presenza di forze sismiche.</param>
    ''' <returns>Il coefficiente di spinta attiva in condizioni sismiche <c>Kae</c>.</returns>
    ''' <remarks>
    ''' L'angolo di resistenza <paramref name="fi"/> deve
    ''' ridursi in presenza di sisma, secondo la seguebnte formula approssimata nella normativa DM14 settembre 2005.
    ''' <example language="vb">fim = Math.Atan(0.87 * Math.Tan(fi))</example>
    ''' da applicare prima di richiamare questa funzione.
    ''' </remarks>
    Public Function KaMononobeOkabe(ByVal fi As Double, ByVal i As Double, _
                                     ByVal delta As Double, ByVal beta As Double, ByVal tgteta As Double) As Double
        Dim num As Double
        Dim r1 As Double
        Dim r2 As Double
        ' Unità di misura e verifiche

        fi *= Math.PI / 180
        i *= Math.PI / 180
        delta *= Math.PI / 180
        ' beta enters only through r1 = 90° - beta, so the trigonometry below works on the
        ' complement of beta.
        r1 = (90 - beta) * Math.PI / 180
        ' tgteta now holds the angle itself in radians, no longer its tangent.
        tgteta = Math.Atan(tgteta)

        ' Calcolo
        r2 = Math.Sin(r1 + fi - tgteta)
        num = r2 * r2
        r2 = Math.Cos(tgteta) * Math.Pow(Math.Sin(r1), 2) * Math.Sin(r1 - tgteta - delta)
        num /= r2
        ' When i > fi - teta, sin(fi - i - teta) is negative and the root cannot be taken. The
        ' divisor is then left out and the result is num alone.
        If i <= fi - tgteta Then
            ' Example: fi = 30 and teta = i = delta = beta = 0. Then num = sin²120 / sin90 = 0.75,
            ' the bracket is 1.5, and Kae = 0.75 / 2.25 ≈ 0.333, the static value.
            r2 = 1 + Math.Sqrt((Math.Sin(fi + delta) * Math.Sin(fi - i - tgteta)) / (Math.Sin(r1 - tgteta - delta) * Math.Sin(r1 + i)))
            num /= r2 * r2
        End If
        Return num
    End Function

    ''' <summary>
    ''' Calcola la coesione reagente c'p nella formula della spinta passiva con la Teoria di Rankine.
    ''' </summary>
    ''' <param name="coe">Coesione del terreno.</param>
    ''' <param name="kp">Coefficiente di spinta passiva.</param>
    ''' <returns>Il valore della coesione reagente.</returns>
    Public Function CpRankine(coe As Double, kp As Double) As Double
        If kp <= 0 Then Return 0.0F
        ' Example coe = 10, kp = 4: 2 * 10 * 2 = 40.
        Return 2 * coe * Math.Sqrt(kp)
    End Function

    ''' <summary>
    ''' Trova il coefficiente di spinta passiva secondi la teoria di Coulomb, date le caratteristiche 
    ''' geometriche del sistema.
    ''' </summary>
    ''' <param name="fi">Ampiezza dell'angolo di resistenza a taglio (in gradi).</param>
    ''' <param name="i">Ampiezza dell'angolo formato dalla superficie del terreno rispetto ad un orizzontale,
    ''' misurato in senso positivo se orario.</param>
    ''' <param name="delta">Ampiezza dell'angolo di inclinazione del terreno sul paramento.</param>
    ''' <param name="beta">Ampiezza dell'angolo (acuto) formato dal paramento interno del muro rispetto
    ''' ad una retta verticale.</param>
    ''' <returns>Il valore del coefficiente di spinta passiva.</returns>
    ''' <remarks>
    ''' In formazione di cedimento al di sotto della fondazione, lo scivolamento del terreno spingente è
    ''' contrastato dall'attrito dovuto alla pressione nella direzione dello scivolamento. Rispetto a Rankine,
    ''' l'angolo di resistenza al taglio è aumentato dell'ampiezza di <paramref name="delta"/>.
    ''' </remarks>
    Public Function KpCoulomb(ByVal fi As Double, ByVal i As Double, ByVal delta As Double, ByVal beta As Double) As Double
        Dim ka As Double
        Dim num As Double
        ' Unità di misura e verifiche
        If i < -fi Or i > fi Then Throw New ErrNumeroOltreLimitiException(i, -fi, fi, UMisGrandezza.AngoloPiano)
        ' Same as KaCoulomb: the slope check works in degrees and must precede the conversion.
        fi *= Math.PI / 180
        i *= Math.PI / 180
        delta *= Math.PI / 180
        beta *= Math.PI / 180
        ' Calcolo
        num = Math.Cos(fi + beta) * Math.Cos(fi + beta)
        num /= Math.Cos(beta) * Math.Cos(beta)
        num /= Math.Cos(beta - delta)
        ' Same example as KaCoulomb: num = 0.75, 1 - 0.5 = 0.5, kp = 0.75 / 0.25 = 3. The result
        ' grows without bound as the root approaches 1.
        ka = Math.Sin(delta + fi) * Math.Sin(fi + i) / (Math.Cos(beta - delta) * Math.Cos(beta - i))
        ka = 1 - Math.Sqrt(ka)
        Return (num / (ka * ka))
    End Function

#End Region

#Region "Pubblici - Geotecnica 027: Carico limite dedotto dalla prova di carico"

    ''' <summary>
    ''' Determina il fattore <b>Nq</b> della capacit'portante col metodo di Prandtl.
    ''' </summary>
    ''' <param name="fi">L'angolo di resistenza unitario al taglio del terreno (in gradi sessagesimali).</param>
    ''' <returns>Il valore del fattore di capacita' portante <b>Nq</b> col metodo di Prandtl.</returns>
    ''' <remarks>
    ''' Il fattore <b>Nq</b> della capacita' portante col metodo di Prandtl è dato da
    ''' <c>Nq = e^(pigreco*tan(fi))*(1+sin(fi))/(1-sin(fi))</c>.
    ''' Valgono le limitazioni dell'estensione di Vesic a tutto il <see cref="Geo">modulo Geotecnica</see>.
    ''' </remarks>
    Public Function NqPrandtl(ByVal fi As Double) As Double
        Dim nq As Double, sfi As Double
        ' Conversione angolare
        fi *= Math.PI / 180.0F
        ' Calcolo
        sfi = Math.Sin(fi)
        nq = (1 + sfi) / (1 - sfi)
        ' Example fi = 30: sin = 0.5, (1.5 / 0.5) = 3, exp(π * 0.577) ≈ 6.13, Nq ≈ 18.4. fi = 0
        ' gives 1, and fi = 90 divides by zero.
        Return (nq * Math.Exp(Math.PI * Math.Tan(fi)))
    End Function

    Public Function NqTerzaghi(ByVal fi As Double) As Double
        Dim f As Double        ' Angolo unitario in radianti
        Dim y As Double
        Dim x As Double
        ' Conversione angolare
        f = fi * Math.PI / 180.0F
        ' Calcolo Nq
        y = Math.Exp((Math.PI * 3 / 4 - 0.5 * f) * Math.Tan(f))
        x = Math.Cos(Math.PI / 2 / 2 + 0.5 * f)
        x = 2 * x * x
        If x <= 0 Then Return 0.0F
        ' Example fi = 30: y = exp(1.209) ≈ 3.35 and x = 2 cos²60 = 0.5, so Nq ≈ 22.5. fi = 0
        ' gives 1. x reaches zero at fi = 90; x <= 0 returns 0 instead of dividing.
        Return (y * y / x)
    End Function

    Public Function NqMeyerhof(ByVal fi As Double) As Double
        Dim f As Double
        Dim y As Double
        Dim x As Double
        ' Conversione angolare
        f = fi * Math.PI / 180.0F
        ' Calcolo Nq
        y = Math.Tan(f)
        x = Math.Exp(Math.PI * y)
        y = Math.Tan(Math.PI / 2 / 2 + 0.5 * f)
        ' Numerically the same as NqPrandtl, since (1 + sin) / (1 - sin) = tan²(45 + fi/2). fi =
        ' 30 gives 6.13 * 3 ≈ 18.4.
        Return (x * y * y)
    End Function

    Public Function NqStaggZienkiewicz(ByVal fi As Double) As Double
        Dim f As Double        ' Angolo unitario in radianti
        Dim x As Double
        ' Conversione angolare
        f = fi * Math.PI / 180.0F
        ' Calcolo Nq
        x = Math.Tan(Math.PI / 2 / 2 + 0.5 * f)
        ' fi = 30 gives 1.732^6 = 27, and fi = 0 gives 1.
        x = x ^ 6
        Return x
    End Function

    ''' <summary>
    ''' Trova il fattore <b>Nc</b>, per la formazione di una superficie di scorrimento, come da teoria
    ''' di Reissner, nota la relativa grandezza <b>Nq</b>.
    ''' </summary>
    ''' <param name="nq">il fattore Nq per formazione scarpata superficiale.</param>
    ''' <param name="fi">L'angolo di resistenza unitario al taglio del terreno (in gradi sessagesimali).</param>
    ''' <returns>Il fattore <b>Nc</b> per formazione scarpata superficiale.</returns>
    Public Function NcReissner(ByVal nq As Double, ByVal fi As Double) As Double
        Dim tgfi As Double
        ' Verifiche - Conversione angolare
        tgfi = Math.Tan(fi * Math.PI / 180.0F)
        ' A tangent below Double.Epsilon covers fi = 0 and negative fi, where (nq - 1) / tan
        ' cannot be used; 5.14 is returned then. Example fi = 30: (18.4 - 1) / 0.577 ≈ 30.1.
        If tgfi < Double.Epsilon Then Return (5.14)
        ' Calcolo Nc
        Return ((nq - 1) / tgfi)
    End Function

    ''' <summary>
    ''' Trova il fattore <b>Nc</b>, per la formazione di una superficie di scorrimento, col metodo di Reissner.
    ''' </summary>
    ''' <param name="fi">L'angolo di resistenza unitario al taglio del terreno (in gradi sessagesimali).</param>
    ''' <returns>Il fattore <b>Nc</b> per formazione scarpata superficiale.</returns>
    ''' <remarks>
    ''' Uso del fattore di Prandtl.
    ''' </remarks>
    Public Function NcReissner(ByVal fi As Double) As Double
        Return NcReissner(NqPrandtl(fi), fi)
    End Function

    Public Function NcTerzaghi(ByVal fi As Double) As Double
        Dim nq As Double
        Dim f As Double
        Dim ctg As Double
        ' Calcolo
        nq = NqTerzaghi(fi)
        ' fi = 0 gives nq = 1, so this returns 0. Example fi = 30: (22.46 - 1) * 1.732 ≈ 37.2.
        If nq <= 1 Then Return 0.0F
        f = fi * Math.PI / 180.0F
        ctg = Math.Tan(f)
        If ctg <= 0 Then Return 0.0F
        ctg = 1 / ctg
        Return ((nq - 1) * ctg)
    End Function

    Public Function NcMeyerhof(ByVal fi As Double) As Double
        Dim nq As Double
        Dim f As Double
        Dim ctg As Double
        ' Calcolo
        nq = NqMeyerhof(fi)
        ' Example fi = 30: 17.4 * 1.732 ≈ 30.1. fi = 0 returns 0.
        If nq <= 1 Then Return 0.0F
        f = fi * Math.PI / 180.0F
        ctg = Math.Tan(f)
        If ctg <= 0 Then Return 0.0F
        ctg = 1 / ctg
        Return ((nq - 1) * ctg)
    End Function

    Public Function NcStaggZienkiewicz(ByVal fi As Double) As Double
        Dim nc As Double
        Dim f As Double        ' Angolo unitario in radianti
        Dim x As Double
        ' Conversione angolare - Calcolo
        f = fi * Math.PI / 180.0F
        x = Math.Tan(Math.PI / 2 / 2 + 0.5 * f)
        ' fi = 0 gives 5, and fi = 30 gives 5 * 9 = 45.
        nc = x ^ 4
        Return (5 * nc)
    End Function

    Public Function NgVesic(ByVal fi As Double) As Double
        ' Example fi = 30: 2 * 19.4 * 0.577 ≈ 22.4.
        Return (2 * (NqPrandtl(fi) + 1) * Math.Tan(fi * Math.PI / 180.0F))
    End Function

    Public Function NgBrinchHansen(ByVal fi As Double) As Double
        ' Example fi = 30: 1.5 * 17.4 * 0.577 ≈ 15.1. The result is zero at fi = 0.
        Return (1.5 * (NqPrandtl(fi) - 1) * Math.Tan(fi * Math.PI / 180.0F))
    End Function

    Public Function KpgTerzaghi(ByVal fi As Double) As Double
        ' Verifiche
        If fi < 0 Then Return 0
        ' Calcolo
        If fi <= 5 Then Return (10.8 + (fi - 0) * (12.2 - 10.8) / (5 - 0))
        ' Linear interpolation in a table at 5-degree steps from 0 to 50. Example fi = 32: 52 + 2
        ' * 30 / 5 = 64. Above 50 the value stays at 800; below 0 it is 0.
        If fi <= 10 Then Return (12.2 + (fi - 5) * (14.7 - 12.2) / (10 - 5))
        If fi <= 15 Then Return (14.7 + (fi - 10) * (18.6 - 14.7) / (15 - 10))
        If fi <= 20 Then Return (18.6 + (fi - 15) * (25.0 - 18.6) / (20 - 15))
        If fi <= 25 Then Return (25.0 + (fi - 20) * (35.0 - 25.0) / (25 - 20))
        If fi <= 30 Then Return (35.0 + (fi - 25) * (52.0 - 35.0) / (30 - 25))
        If fi <= 35 Then Return (52.0 + (fi - 30) * (82.0 - 52.0) / (35 - 30))
        If fi <= 40 Then Return (82.0 + (fi - 35) * (141.0 - 82.0) / (40 - 35))
        If fi <= 45 Then Return (141.0 + (fi - 40) * (298.0 - 141.0) / (45 - 40))
        If fi <= 50 Then Return (298.0 + (fi - 45) * (800.0 - 298.0) / (50 - 45))
        Return (800.0)
    End Function

    Public Function NgTerzaghi(fi As Double) As Double
        Dim ng As Double
        Dim nae As Double
        Dim fie As Double
        Dim cs As Double

        ' Calcolo
        nae = KpgTerzaghi(fi)
        If nae <= 0 Then Return 0
        fie = fi * Math.PI / 180.0F
        ng = Math.Tan(fie)
        If ng <= 0 Then Return 0
        cs = Math.Cos(fie)
        If cs <= 0 Then Return 0
        ' Example fi = 30: 52 / 0.75 - 1 ≈ 68.3, so Ng = 0.5 * 0.577 * 68.3 ≈ 19.7. fi = 0 has a
        ' zero tangent and has already returned 0.
        nae = nae / (cs * cs) - 1
        If nae <= 0 Then Return 0
        Return (0.5F * ng * nae)
    End Function

    Public Function NgMeyerhof(ByVal fi As Double) As Double
        Dim nq As Double
        Dim fie As Double
        Dim ng As Double
        ' Calcolo
        nq = NqMeyerhof(fi)
        If nq <= 1 Then Return 0.0F
        fie = fi * Math.PI / 180.0F
        ' Example fi = 30: 17.4 * tan42° ≈ 17.4 * 0.900 ≈ 15.7. Above fi ≈ 64.3, tan(1.4 fi) turns
        ' negative and 0 is returned.
        ng = Math.Tan(1.4 * fie)
        If ng <= 0 Then Return 0.0F
        Return ((nq - 1) * ng)
    End Function

    Public Function NgStaggZienkiewicz(ByVal fi As Double) As Double
        Dim nq As Double
        ' Calcolo
        nq = NqStaggZienkiewicz(fi)
        ' fi = 30 gives 27 + 1 = 28.
        Return (nq + 1)
    End Function

    ''' <summary>
    ''' Trova i coefficienti <b>s</b> di Terzaghi dei fattori di capacità portante <b>Nq</b>, <b>Nc</b>
    ''' e <b>Ng</b> in terreni isotropi.
    ''' </summary>
    ''' <param name="B">Ampiezza del lato più piccolo dell'impronta (o diametro).</param>
    ''' <param name="L">Ampiezza del lato più grande dell'impronta.</param>
    ''' <param name="sq">Coefficiente di Terzaghi del carico geostatico.</param>
    ''' <param name="sc">Coefficiente di Terzaghi del carico di coesione.</param>
    ''' <param name="sg">Coefficiente di Terzaghi del carico reagente.</param>
    ''' <remarks>
    ''' Valgono le limitazioni dell'estensione di Vesic a tutto il <see cref="Geo">modulo Geotecnica</see>.
    ''' </remarks>
    Public Sub STerzaghi(ByVal B As Double, ByVal L As Double, ByRef sq As Double, ByRef sc As Double, _
                         ByRef sg As Double)
        Dim temp As Double
        ' Conversioni
        If L < B Then
            temp = B
            B = L
            L = temp
        End If
        ' Calcolo
        sq = 1.0F
        ' Sides are swapped first so that B <= L. Only a footprint within 1% of square gets sc =
        ' 1.3 and sg = 0.8; every other shape, including L = 0, keeps 1. sq is always 1. Example:
        ' B = 2, L = 2.01 gives 1 - 0.995 = 0.005, which counts as square.
        If L > 0 AndAlso Math.Abs(1 - B / L) <= 0.01 Then
            sc = 1.3
            sg = 0.8
        Else
            sc = 1
            sg = 1
        End If
    End Sub

    ''' <summary>
    ''' Trova i coefficienti <b>s</b> di Meyerhof dei fattori di capacità portante <b>Nq</b>, <b>Nc</b> e
    ''' <b>Ng</b> in terreni isotropi.
    ''' </summary>
    ''' <param name="fi">Angolo di resistenza al taglio unitario in gradi direttamente dal laboratorio.</param>
    ''' <param name="B">Ampiezza del lato più piccolo dell'impronta (o diametro).</param>
    ''' <param name="L">Ampiezza del lato più grande dell'impronta.</param>
    ''' <param name="sq">Coefficiente di Meyerhof del carico geostatico.</param>
    ''' <param name="sc">Coefficiente di Meyerhof del carico di coesione.</param>
    ''' <param name="sg">Coefficiente di Meyerhof del carico reagente.</param>
    ''' <remarks>
    ''' Valgono le limitazioni di Vesic a tutto il <see cref="Geo">modulo Geotecnica</see>.
    ''' </remarks>
    Public Sub SMeyerhof(ByVal fi As Double, ByVal B As Double, ByVal L As Double, _
                          ByRef sq As Double, ByRef sc As Double, ByRef sg As Double)
        Dim s1 As Double
        Dim s2 As Double
        Dim se As Double
        Dim temp As Double
        ' Conversioni
        If L < B Then
            temp = B
            B = L
            L = temp
        End If
        ' The swap above makes B/L <= 1. The range check works in degrees and must precede the
        ' conversion.
        If fi < 0 Or fi >= 90 Then Throw New ErrNumeroOltreLimitiException(fi, 0, 90, UMisGrandezza.AngoloPiano)
        fi *= Math.PI / 180.0F
        ' Calcolo
        se = Math.Sin(fi)
        s1 = (1.0F - se) * L
        s2 = (1.0F + se) * B
        ' s2 / s1 equals (1 + sin) / (1 - sin) * B/L. Example fi = 30, B/L = 0.5: 3 * 0.5 = 1.5,
        ' so sc = 1.3 and sq = sg = 1.15. At fi = 0 only sc departs from 1, as 1 + 0.2 B/L.
        sc = 1 + 0.2 * s2 / s1
        If fi > 0 Then
            sq = 1 + 0.1 * s2 / s1
            sg = sq
        Else
            sq = 1
            sg = 1
        End If
    End Sub

    ''' <summary>
    ''' Trova i coefficienti <b>s</b> di De Beer dei fattori di capacità portante <b>Nq</b>, <b>Nc</b> e
    ''' <b>Ng</b> in terreni isotropi.
    ''' </summary>
    ''' <param name="fi">Angolo di resistenza al taglio unitario in gradi direttamente dal laboratorio.</param>
    ''' <param name="B">Ampiezza del lato più piccolo dell'impronta.</param>
    ''' <param name="L">Ampiezza del lato più grande dell'impronta.</param>
    ''' <param name="Nq">Fattore di capacità portante Nq, secondo Hansen.</param>
    ''' <param name="Nc">Fattore di capacità portante Nc, secondo Hansen.</param>
    ''' <param name="sq">Coefficiente di De Beer del carico geostatico.</param>
    ''' <param name="sc">Coefficiente di De Beer del carico di coesione.</param>
    ''' <param name="sg">Coefficiente di De Beer del carico reagente.</param>
    ''' <remarks>
    ''' Valgono le limitazioni di Vesic a tutto il <see cref="Geo">modulo Geotecnica</see>.
    ''' </remarks>
    Public Sub SDeBeer(ByVal fi As Double, ByVal B As Double, ByVal L As Double, ByVal Nq As Double, _
                            ByVal Nc As Double, ByRef sq As Double, ByRef sc As Double, ByRef sg As Double)
        Dim nb As Double
        Dim temp As Double
        ' Conversioni
        If L < B Then
            temp = B
            B = L
            L = temp
        End If
        If fi < 0 Or fi >= 90 Then Throw New ErrNumeroOltreLimitiException(fi, 0, 90, UMisGrandezza.AngoloPiano)
        ' Calcolo
        nb = B / L
        If fi > 0 Then
            fi *= Math.PI / 180.0F
            ' Nq and Nc are used only when fi > 0, and Nc = 0 would divide by zero. Example B = L,
            ' fi = 30, Nq = 18.4, Nc = 30.1: sc ≈ 1.61, sq ≈ 1.58, sg = 0.6.
            sc = 1 + Nq / Nc * nb
            sq = 1 + nb * Math.Tan(fi)
            sg = 1 - 0.4 * nb
        Else
            ' fi = 0: sc = 1 + 0.2 B/L, and the other two are 1.
            sc = 1 + 0.2 * nb
            sq = 1
            sg = 1
        End If
    End Sub

    ''' <summary>
    ''' Trova i coefficienti <b>d</b> dei fattori di capacità portante <b>Nq</b>, <b>Nc</b> e
    ''' <b>Ng</b> in terreni isotropi in due dimensioni col metodo di Meyerhof.
    ''' </summary>
    ''' <param name="fi">Angolo di resistenza al taglio unitario in gradi direttamente dal laboratorio.</param>
    ''' <param name="B">Ampiezza del lato più piccolo dell'impronta (o diametro).</param>
    ''' <param name="D">Profondità della fondazione.</param>
    ''' <param name="dq">Coefficiente di Meyerhof del carico geostatico.</param>
    ''' <param name="dc">Coefficiente di Meyerhof del carico di coesione.</param>
    ''' <param name="dg">Coefficiente di Meyerhof del carico reagente.</param>
    ''' <remarks>
    ''' Valgono le limitazioni di Vesic a tutto il <see cref="Geo">modulo Geotecnica</see>.
    ''' </remarks>
    Public Sub DMeyerhof(ByVal fi As Double, ByVal B As Double, ByVal D As Double, _
                                  ByRef dq As Double, ByRef dc As Double, ByRef dg As Double)
        If fi < 0 Or fi >= 90 Then Throw New ErrNumeroOltreLimitiException(fi, 0, 90, UMisGrandezza.AngoloPiano)
        ' A negative depth returns all three coefficients as 0, not 1.
        If D < 0 Then
            dq = 0
            dc = 0
            dg = 0
            Exit Sub
        End If
        Dim ind1 As Double
        Dim ind2 As Double
        Dim c As Double

        ' Calcolo
        fi *= Math.PI / 180.0F
        c = Math.Tan(Math.PI / 2 / 2 + 0.5 * fi)
        ind2 = c * c
        ' Math.Sqrt(c * c) is tan(45 + fi/2) itself, and B must not be zero. Example fi = 30, D =
        ' 1, B = 2: 1.732 * 0.5 ≈ 0.866, so dc ≈ 1.17 and dq = dg ≈ 1.09.
        ind1 = Math.Sqrt(ind2) * D / B
        dc = 1 + 0.2 * ind1
        If fi > 0 Then
            dq = 1 + 0.1 * ind1
            dg = dq
        Else
            dq = 1
            dg = 1
        End If

    End Sub

    ''' <summary>
    ''' Trova i coefficienti <b>d</b> dei fattori di capacità portante <b>Nq</b>, <b>Nc</b> e
    ''' <b>Ng</b> in terreni isotropi col metodo di Brinch Hansen.
    ''' </summary>
    ''' <param name="fi">Angolo di resistenza al taglio unitario in gradi direttamente dal laboratorio.</param>
    ''' <param name="B">Ampiezza del lato più piccolo dell'impronta.</param>
    ''' <param name="D">Profondita' della fondazione.</param>
    ''' <param name="Nc">Fattore di capaciat' portante Nc in base al u2 reale.</param>
    ''' <param name="dq">Coefficiente di Brinch Hansen del carico geostatico.</param>
    ''' <param name="dc">Coefficiente di Brinch Hansen del carico di coesione.</param>
    ''' <param name="dg">Coefficiente di Brinch Hansen del carico reagente.</param>
    ''' <remarks>
    ''' Valgono le limitazioni di Vesic a tutto il <see cref="Geo">modulo Geotecnica</see>.
    ''' </remarks>
    Public Sub DBrinchHansen(ByVal fi As Double, ByVal B As Double, ByVal D As Double, ByVal Nc As Double, _
                                   ByRef dq As Double, ByRef dc As Double, ByRef dg As Double)
        If fi < 0 Or fi >= 90 Then Throw New ErrNumeroOltreLimitiException(fi, 0, 90, UMisGrandezza.AngoloPiano)
        ' As in DMeyerhof, a negative depth gives 0 for all three.
        If D < 0 Then
            dq = 0
            dc = 0
            dg = 0
            Exit Sub
        End If
        Dim ind1 As Double
        Dim ind2 As Double
        Dim ss As Double
        Dim ct As Double

        ' Calcolo
        fi *= Math.PI / 180.0F
        ss = Math.Sin(fi)
        ct = Math.Tan(fi)
        ind1 = 1.0F
        ' D/B is used directly up to D = B. Beyond that Atan(D/B) is used, in radians, which stays
        ' below π/2.
        If D <= B Then
            ind1 = D / B
        Else
            ind1 = Math.Atan(D / B)
        End If

        ' Example fi = 30, D/B = 0.5: 2 * 0.577 * 0.25 * 0.5 ≈ 0.144, so dq ≈ 1.144.
        dq = 1 + 2.0F * ct * Math.Pow(1 - ss, 2) * ind1
        ind2 = Nc * ct
        If ind2 <= Double.Epsilon Then
            dc = 1.0F + 0.4 * ind1
        Else
            ' With Nc = 30.1 at fi = 30, Nc * tan ≈ 17.4 and dc ≈ 1.144 + 0.144 / 17.4 ≈ 1.152.
            ' When Nc * tan is not positive, as at fi = 0, dc = 1 + 0.4 * ind1 instead.
            dc = dq - (1 - dq) / ind2
        End If
        ' dg is always 1.
        dg = 1

    End Sub

    ''' <summary>
    ''' Trova i coefficienti <b>i</b> dei fattori di capacità portante <b>Nq</b>, <b>Nc</b> e
    ''' <b>Ng</b> in terreni isotropi col metodo di Meyerhof.
    ''' </summary>
    ''' <param name="fi">Angolo di resistenza al taglio unitario in gradi direttamente dal laboratorio.</param>
    ''' <param name="N">Comp. nord. carico resistente (Ponte, su fond.)</param>
    ''' <param name="H">Comp. verticale carico agente (Ponte, app.)</param>
    ''' <param name="iq">Coefficiente di Meyerhof del carico geostatico.</param>
    ''' <param name="ic">Coefficiente di Meyerhof del carico di coesione.</param>
    ''' <param name="ig">Coefficiente di Meyerhof del carico reagente.</param>
    ''' <remarks>
    ''' Valgono le limitazioni di Vesic a tutto il <see cref="Geo">modulo Geotecnica</see>.
    ''' </remarks>
    Public Sub IMeyerhof(ByVal fi As Double, ByVal N As Double, ByVal H As Double, _
                                    ByRef iq As Double, ByRef ic As Double, ByRef ig As Double)
        If fi < 0 Or fi >= 90 Then Throw New ErrNumeroOltreLimitiException(fi, 0, 90, UMisGrandezza.AngoloPiano)
        Dim alfa As Double
        ' Calcolo
        N = Math.Abs(N)
        H = Math.Abs(H)
        fi *= Math.PI / 180.0
        ' No horizontal load, or fi = 0, leaves all three factors at 1.
        If H = 0 OrElse fi <= Double.Epsilon Then
            iq = 1
            ic = 1
            ig = 1
        Else
            ' alfa is in radians. N = 0 with H > 0 gives alfa = π/2, so iq = ic = 0. Example H/N =
            ' 0.2: alfa ≈ 0.197 and iq ≈ 0.764; with fi = 30, ig = (1 - 0.197 / 0.524)² ≈ 0.388.
            alfa = Math.Atan(H / N)
            iq = Math.Pow(1.0F - 2.0F * alfa / Math.PI, 2)
            ic = iq
            If fi > 0 Then ig = Math.Pow(1.0F - alfa / fi, 2) Else ig = 0

        End If


    End Sub

    ''' <summary>
    ''' Calcola i coefficienti di correzione <b>i</b> per le capacità portanti <b>Nq</b>, <b>Nc</b> e
    ''' <b>Ng</b> in terreni isotropi, caso Vesic Bidimensionale.
    ''' </summary>
    ''' <param name="fi">Angolo di resistenza al taglio unitario in gradi direttamente dal laboratorio</param>
    ''' <param name="coe">Coesione unitaria nel terreno al di sopra del piano fondale</param>
    ''' <param name="B">Ampiezza in metri del lato più piccolo dell'impronta della fondazione</param>
    ''' <param name="L">Ampiezza in metri del lato più grande dell'impronta della fondazione</param>
    ''' <param name="N">Compnente Nord (su piano fondale) del carico verticale</param>
    ''' <param name="H">Compnente Ovest (parallela al piano fondale) del carico agente</param>
    ''' <param name="Nc">Fattore di capacità portante Nc, secondo Hansen, rispetto a L e B</param>
    ''' <param name="iq">Coefficiente Vesic per Nq</param>
    ''' <param name="ic">Coefficiente Vesic per Nc</param>
    ''' <param name="ig">Coefficiente Vesic per Ng</param>
    ''' <remarks>
    ''' Valgono le limitazioni di Vesic a tutto il <see cref="Geo">modulo Geotecnica</see>, riferite
    ''' all'angolo unitario di resistenza al taglio <paramref name="fi"/>).
    ''' </remarks>
    Public Sub IbVesic(ByVal fi As Double, ByVal coe As Double, ByVal B As Double, ByVal L As Double, _
                           ByVal N As Double, ByVal H As Double, ByVal Nc As Double, _
                            ByRef iq As Double, ByRef ic As Double, ByRef ig As Double)
        IVesic(fi, coe, B * L, B / L, N, H, Nc, iq, ic, ig)
    End Sub

    ''' <summary>
    ''' Calcola i coefficienti di correzione <b>i</b> per le capacità portanti <b>Nq</b>, <b>Nc</b> e
    ''' <b>Ng</b> in terreni isotropi, caso Vesic Tridimensionale (fondazione lunga).
    ''' </summary>
    ''' <param name="fi">Angolo di resistenza a taglio dell'unità di terreno (in gradi)</param>
    ''' <param name="coe">Coesione unitaria nel terreno al di sopra del piano fondale</param>
    ''' <param name="B">Ampiezza in metri del lato più piccolo dell'impronta della fondazione</param>
    ''' <param name="L">Ampiezza in metri del lato più grande dell'impronta della fondazione</param>
    ''' <param name="N">Vettore Nord carico agente della fondazione</param>
    ''' <param name="H">Vettore Ovest carico reagente della fondazione</param>
    ''' <param name="Nc">Fattore di capacità portante Nc, secondo Hansen, rispetto a L e B</param>
    ''' <param name="iq">Coefficiente Vesic per Nq</param>
    ''' <param name="ic">Coefficiente Vesic per Nc</param>
    ''' <param name="ig">Coefficiente Vesic per Ng</param>
    ''' <remarks>
    ''' Valgono le limitazioni di Vesic a tutto il <see cref="Geo">modulo Geotecnica</see>, riferite
    ''' all'angolo unitario di resistenza al taglio <paramref name="fi"/>).
    ''' </remarks>
    Public Sub IlVesic(ByVal fi As Double, ByVal coe As Double, ByVal B As Double, ByVal L As Double, _
                              ByVal N As Double, ByVal H As Double, ByVal Nc As Double, _
                                    ByRef iq As Double, ByRef ic As Double, ByRef ig As Double)
        ' Differs from IbVesic only in the ratio argument. B * L equals L * B, so only the
        ' exponent m inside IVesic changes.
        IVesic(fi, coe, L * B, L / B, N, H, Nc, iq, ic, ig)
    End Sub

    Private Sub IVesic(ByVal fi As Double, ByVal coe As Double, ByVal BperL As Double, ByVal BsuL As Double, _
                              ByVal N As Double, ByVal H As Double, ByVal Nc As Double, _
                                    ByRef iq As Double, ByRef ic As Double, ByRef ig As Double)
        Dim tg As Double       ' Tangente unitaria al taglio del terreno
        Dim ctg As Double
        Dim m As Double
        If fi < 0 Or fi >= 90 Then Throw New ErrNumeroOltreLimitiException(fi, 0, 90, UMisGrandezza.AngoloPiano)
        N = Math.Abs(N)
        H = Math.Abs(H)
        fi *= Math.PI / 180.0F
        ' With fi = 0 all three factors are returned as 1, whatever H is.
        If fi <= Double.Epsilon Then
            ig = 1
            iq = 1
            ic = 1
        Else
            tg = Math.Tan(fi)
            ctg = 1 / tg
            ' IlVesic passes L/B here instead of B/L. For the same footprint the exponent is then
            ' 4/3 (L/B = 2) rather than 5/3 (B/L = 0.5), while the area is unchanged.
            m = (2 + BsuL) / (1 + BsuL)
            ' BperL is the footprint area and BsuL the side ratio, as IbVesic and IlVesic pass
            ' them. Example: fi = 30, coe = 0, N = 1000, H = 100, B/L = 0.5 gives m = 2.5 / 1.5 ≈
            ' 1.667, base 0.9 and ig = 0.9^2.667 ≈ 0.755.
            ig = Math.Pow(1 - H / (N + BperL * coe * ctg), m + 1)
            ' Math.Pow of a negative base to the non-integer exponent m + 1 gives NaN. That
            ' happens when H exceeds N + BperL * coe * ctg, and the factor is then taken as 0
            ' instead of being left as NaN.
            If Double.IsNaN(ig) Then ig = 0
            ig = Math.Max(ig, 0)
            ' Same base as ig but with exponent m instead of m + 1, so iq >= ig whenever the base
            ' lies between 0 and 1. With the numbers above, iq = 0.9^1.667 ≈ 0.839.
            iq = Math.Pow(1 - H / (N + BperL * coe * ctg), m)
            If Double.IsNaN(iq) Then iq = 0
            iq = Math.Max(iq, 0)
            ' Built from iq, so it must come after iq has been clamped. A zero Nc gives infinity
            ' or NaN here, and the next two lines bring either back to 0.
            ic = iq - (1 - iq) / (Nc * tg)
            If Double.IsNaN(ic) Then ic = 0
            ic = Math.Max(ic, 0)
        End If
    End Sub

#End Region

End Module
