' Writes the report tables for the overturning and uplift equilibrium checks, and builds the total
' actions that feed the foundation calculation. The two table writers read resisting and acting
' values, factors of safety and verdicts from m_r for each case and sollecitazione. They pick the
' rectangular or circular result set by m_d.FonForma and append rows to a table bound to the
' report in orel. The total-action builders start from each input sestetto in m_d and add the
' factored weights of foundation and blinding and the water uplift, which come from three
' Sollecitazione* helpers that share FattorePermanenti for the partial factor. GeneraCasiFondSup
' and GeneraOpzioniFondSup copy case settings, these totals and the model options into GeoFondSup
' objects, and the overrides hand m_d, m_o and m_r to ModModello.
Imports System.Drawing
Partial Public NotInheritable Class ModIperFond
    Inherits ModModello

#Region "Membri: dati, opzioni e risultati"

#End Region 'Membri: dati, opzioni e risultati
#Region "Relazione: tabelle verifiche di equilibrio"

    ''' <summary>
    ''' Scrive nella relazione la tabella delle verifiche a Ribaltamento
    ''' </summary>
    ''' <param name="orel">GeoFondSup.OpzRelazione</param>
    ''' <param name="riass">sn relazione riassuntiva</param>
    ''' <remarks></remarks>
    Private Sub RelazioneTabellaRibaltamento(ByVal orel As GeoFondSup.OpzRelazione, ByVal riass As Boolean)
        Dim otes As UMis.OpzTesto
        Dim cel As RelTabCella
        Dim rig As RelTabRiga
        Dim tab As RelETabella = Nothing
        Dim msta, mrib As String
        Dim fs As Double
        Dim ok As Boolean

        rig = Nothing
        cel = Nothing
        ' otes starts from the default text options with rounding by significant figures. The same
        ' instance is reused for every unit symbol and number in the table, so any option changed
        ' on it carries over to later cells.
        otes = UMis.OpzTesto.Predefinito
        otes.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        ' Rows and cells below are always created with their parent passed in, and the data cells
        ' are created in the same order as the header cells.
        tab = New RelETabella(orel.Relazione)
        'Intestazione fondazione/sottofondo
        If m_d.Fondazione.SottofondoAttivo Then
            ' Extra header row only when blinding is active: a blank corner cell over Caso, then
            ' two groups spanning three columns each, over the foundation-only and the
            ' foundation-with-blinding columns. That gives 1 + 3 + 3 = 7 columns, matching the
            ' second header row.
            rig = New RelTabRiga(tab)
            cel = New RelTabCella(rig)
            cel.StileCrea()
            ' The corner cell drops its top and left borders so it stands outside the framed
            ' table.
            cel.Stile.RigaSup = False
            cel.Stile.RigaSin = False
            cel.Stile.SfoColore = Color.LightGray
            cel = New RelTabCella(rig)
            cel.StileCrea()
            cel.Stile.SfoColore = Color.LightGray
            cel.IntervalloColonne = 3
            cel.Inserisci("Fondazione")
            cel = New RelTabCella(rig)
            cel.StileCrea()
            cel.Stile.SfoColore = Color.LightGray
            cel.IntervalloColonne = 3
            cel.Inserisci("Fondazione e Sottofondo")
        End If
        'Intestazione colonne
        rig = New RelTabRiga(tab)
        ' Column headers are Caso, R and E with subscript d, and Verifica. Each data row fills its
        ' cells in this order, so the Rd column receives msta and the Ed column receives mrib.
        cel = New RelTabCella(rig)
        cel.StileCrea()
        cel.Stile.SfoColore = Color.LightGray
        cel.Inserisci("Caso")
        cel = New RelTabCella(rig)
        cel.StileCrea()
        cel.Stile.SfoColore = Color.LightGray
        cel.Inserisci("R", New RelStileTes(False, True))
        cel.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
        ' In the summary report the unit symbol is left out of the Rd and Ed headings. The full
        ' report appends a space and the moment unit from the report's unit conventions.
        If Not riass Then
            cel.Inserisci(" ")
            cel.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, orel.UMConvenzioni, otes.OpzioniSimbolo)
        End If
        cel = New RelTabCella(rig)
        cel.StileCrea()
        cel.Stile.SfoColore = Color.LightGray
        cel.Inserisci("E", New RelStileTes(False, True))
        cel.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
        If Not riass Then
            cel.Inserisci(" ")
            cel.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, orel.UMConvenzioni, otes.OpzioniSimbolo)
        End If
        cel = New RelTabCella(rig)
        cel.StileCrea()
        cel.Stile.SfoColore = Color.LightGray
        cel.Inserisci("Verifica")
        ' The second group repeats the Rd, Ed and Verifica headings for the
        ' foundation-with-blinding results, under the three-column span above.
        If m_d.Fondazione.SottofondoAttivo Then
            cel = New RelTabCella(rig)
            cel.StileCrea()
            cel.Stile.SfoColore = Color.LightGray
            cel.Inserisci("R", New RelStileTes(False, True))
            cel.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
            If Not riass Then
                cel.Inserisci(" ")
                cel.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, orel.UMConvenzioni, otes.OpzioniSimbolo)
            End If
            cel = New RelTabCella(rig)
            cel.StileCrea()
            cel.Stile.SfoColore = Color.LightGray
            cel.Inserisci("E", New RelStileTes(False, True))
            cel.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
            If Not riass Then
                cel.Inserisci(" ")
                cel.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, orel.UMConvenzioni, otes.OpzioniSimbolo)
            End If
            cel = New RelTabCella(rig)
            cel.StileCrea()
            cel.Stile.SfoColore = Color.LightGray
            cel.Inserisci("Verifica")
        End If
        'Righe dei casi
        For ic As Integer = 0 To m_d.CasNumero - 1
            ' Only cases whose TipoVerificaEqu has the Ribaltamento bit set get rows, one per
            ' sollecitazione. A case with SolNumero 0 adds none.
            If (m_d(ic).TipoVerificaEqu And ModTipoVerificaEqu.Ribaltamento) = ModTipoVerificaEqu.Ribaltamento Then
                For isol As Integer = 0 To m_d(ic).SolNumero - 1
                    rig = New RelTabRiga(tab)
                    cel = New RelTabCella(rig)
                    ' The row label is the 1-based case number and sollecitazione number, e.g. ic
                    ' = 0, isol = 2 gives "1-3".
                    cel.Inserisci(String.Format("{0}-{1}", ic + 1, isol + 1))
                    'Fondazione
                    msta = String.Empty
                    mrib = String.Empty
                    ok = False
                    fs = 0
                    Select Case m_d.FonForma
                        Case G2d.Forma.Rettangolare
                            ' OrdinePredefinito is set to 1 only while the two moments are
                            ' formatted. It is set back to 0 before anything else uses otes.
                            otes.OpzioniNumero.OrdinePredefinito = 1
                            ' The False argument selects the results for the foundation alone. The
                            ' same calls with True, below, give the foundation-with-blinding
                            ' results.
                            msta = orel.UMConvenzioni.TestoNumero(m_r(ic).DatiFondSupVerEquRett.VerRibMsta(isol, False), UMisConvenzioni.Tipologia.CoppieEMomenti, otes.OpzioniNumero)
                            mrib = orel.UMConvenzioni.TestoNumero(m_r(ic).DatiFondSupVerEquRett.VerRibMrib(isol, False), UMisConvenzioni.Tipologia.CoppieEMomenti, otes.OpzioniNumero)
                            otes.OpzioniNumero.OrdinePredefinito = 0
                            ok = m_r(ic).DatiFondSupVerEquRett.VerRibOk(isol, False)
                            fs = m_r(ic).DatiFondSupVerEquRett.VerRibFs(isol, False)
                        Case G2d.Forma.Circolare
                            otes.OpzioniNumero.OrdinePredefinito = 1
                            msta = orel.UMConvenzioni.TestoNumero(m_r(ic).DatiFondSupVerEquCirc.VerRibMsta(isol, False), UMisConvenzioni.Tipologia.CoppieEMomenti, otes.OpzioniNumero)
                            mrib = orel.UMConvenzioni.TestoNumero(m_r(ic).DatiFondSupVerEquCirc.VerRibMrib(isol, False), UMisConvenzioni.Tipologia.CoppieEMomenti, otes.OpzioniNumero)
                            otes.OpzioniNumero.OrdinePredefinito = 0
                            ok = m_r(ic).DatiFondSupVerEquCirc.VerRibOk(isol, False)
                            fs = m_r(ic).DatiFondSupVerEquCirc.VerRibFs(isol, False)
                    End Select
                    cel = New RelTabCella(rig)
                    cel.Inserisci(msta)
                    cel = New RelTabCella(rig)
                    cel.Inserisci(mrib)
                    cel = New RelTabCella(rig)
                    ' The colour follows ok alone: green when ok, red otherwise. The summary
                    ' prints only fs, while the full report prints msta/mrib and fs. For a passing
                    ' check with fs = 250 the summary shows "SI (fs>100)". With fs = 1.234 it
                    ' shows "SI (fs=1.23>=1.0)", since N2 rounds to two decimals.
                    If ok Then
                        If riass Then
                            If fs > 100 Then
                                cel.Inserisci("SI (fs>100)", New RelStileTes(Color.Green))
                            Else
                                cel.Inserisci(String.Format("SI (fs={0:N2}>=1.0)", fs), New RelStileTes(Color.Green))
                            End If
                        ElseIf fs > 100 Then
                            cel.Inserisci(String.Format("SI ({0}/{1} > 100)", msta, mrib), New RelStileTes(Color.Green))
                        Else
                            cel.Inserisci(String.Format("SI ({0}/{1} = {2:N2} >= 1.0)", msta, mrib, fs), New RelStileTes(Color.Green))
                        End If
                    ElseIf riass Then
                        cel.Inserisci(String.Format("NO (fs={0:N2})", fs), New RelStileTes(Color.Red))
                    Else
                        cel.Inserisci(String.Format("NON SODDISFATTA ({0:N2} < 1.0)", fs), New RelStileTes(Color.Red))
                    End If
                    'Fondazione e sottofondo
                    If m_d.Fondazione.SottofondoAttivo Then
                        msta = String.Empty
                        mrib = String.Empty
                        ok = False
                        fs = 0
                        Select Case m_d.FonForma
                            Case G2d.Forma.Rettangolare
                                otes.OpzioniNumero.OrdinePredefinito = 1
                                msta = orel.UMConvenzioni.TestoNumero(m_r(ic).DatiFondSupVerEquRett.VerRibMsta(isol, True), UMisConvenzioni.Tipologia.CoppieEMomenti, otes.OpzioniNumero)
                                mrib = orel.UMConvenzioni.TestoNumero(m_r(ic).DatiFondSupVerEquRett.VerRibMrib(isol, True), UMisConvenzioni.Tipologia.CoppieEMomenti, otes.OpzioniNumero)
                                otes.OpzioniNumero.OrdinePredefinito = 0
                                ok = m_r(ic).DatiFondSupVerEquRett.VerRibOk(isol, True)
                                fs = m_r(ic).DatiFondSupVerEquRett.VerRibFs(isol, True)
                            Case G2d.Forma.Circolare
                                otes.OpzioniNumero.OrdinePredefinito = 1
                                msta = orel.UMConvenzioni.TestoNumero(m_r(ic).DatiFondSupVerEquCirc.VerRibMsta(isol, True), UMisConvenzioni.Tipologia.CoppieEMomenti, otes.OpzioniNumero)
                                mrib = orel.UMConvenzioni.TestoNumero(m_r(ic).DatiFondSupVerEquCirc.VerRibMrib(isol, True), UMisConvenzioni.Tipologia.CoppieEMomenti, otes.OpzioniNumero)
                                otes.OpzioniNumero.OrdinePredefinito = 0
                                ok = m_r(ic).DatiFondSupVerEquCirc.VerRibOk(isol, True)
                                fs = m_r(ic).DatiFondSupVerEquCirc.VerRibFs(isol, True)
                        End Select
                        cel = New RelTabCella(rig)
                        cel.Inserisci(msta)
                        cel = New RelTabCella(rig)
                        cel.Inserisci(mrib)
                        cel = New RelTabCella(rig)
                        If ok Then
                            If riass Then
                                If fs > 100 Then
                                    cel.Inserisci("SI (fs>100)", New RelStileTes(Color.Green))
                                Else
                                    cel.Inserisci(String.Format("SI (fs={0:N2}>=1.0)", fs), New RelStileTes(Color.Green))
                                End If
                            ElseIf fs > 100 Then
                                cel.Inserisci(String.Format("SI ({0}/{1} > 100)", msta, mrib), New RelStileTes(Color.Green))
                            Else
                                cel.Inserisci(String.Format("SI ({0}/{1} = {2:N2} >= 1.0)", msta, mrib, fs), New RelStileTes(Color.Green))
                            End If
                        ElseIf riass Then
                            cel.Inserisci(String.Format("NO (fs={0:N2})", fs), New RelStileTes(Color.Red))
                        Else
                            cel.Inserisci(String.Format("NON SODDISFATTA ({0:N2} < 1.0)", fs), New RelStileTes(Color.Red))
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Scrive nella relazione la tabella delle verifiche a Sollevamento
    ''' </summary>
    ''' <param name="orel">GeoFondSup.OpzRelazione</param>
    ''' <param name="riass">sn relazione riassuntiva</param>
    ''' <remarks></remarks>
    Private Sub RelazioneTabellaSollevamento(ByVal orel As GeoFondSup.OpzRelazione, ByVal riass As Boolean)
        Dim otes As UMis.OpzTesto
        Dim cel As RelTabCella
        Dim rig As RelTabRiga
        Dim tab As RelETabella = Nothing
        Dim nsta, nupl As String
        Dim fs As Double
        Dim ok As Boolean

        rig = Nothing
        cel = Nothing
        ' Same text setup as the overturning table, but these results are not split by blinding.
        ' There is therefore no group header row and the table always has four columns.
        otes = UMis.OpzTesto.Predefinito
        otes.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        tab = New RelETabella(orel.Relazione)
        'Intestazione colonne
        rig = New RelTabRiga(tab)
        cel = New RelTabCella(rig)
        cel.StileCrea()
        cel.Stile.SfoColore = Color.LightGray
        cel.Inserisci("Caso")
        cel = New RelTabCella(rig)
        cel.StileCrea()
        cel.Stile.SfoColore = Color.LightGray
        cel.Inserisci("R", New RelStileTes(False, True))
        cel.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
        ' The headings carry force units rather than moment units, and again only in the full
        ' report.
        If Not riass Then
            cel.Inserisci(" ")
            cel.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, otes.OpzioniSimbolo)
        End If
        cel = New RelTabCella(rig)
        cel.StileCrea()
        cel.Stile.SfoColore = Color.LightGray
        cel.Inserisci("E", New RelStileTes(False, True))
        cel.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
        If Not riass Then
            cel.Inserisci(" ")
            cel.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, otes.OpzioniSimbolo)
        End If
        cel = New RelTabCella(rig)
        cel.StileCrea()
        cel.Stile.SfoColore = Color.LightGray
        cel.Inserisci("Verifica")
        'Righe dei casi
        For ic As Integer = 0 To m_d.CasNumero - 1
            ' Only cases with the Sollevamento bit set in TipoVerificaEqu produce rows, one per
            ' sollecitazione, labelled as in the overturning table.
            If (m_d(ic).TipoVerificaEqu And ModTipoVerificaEqu.Sollevamento) = ModTipoVerificaEqu.Sollevamento Then
                For isol As Integer = 0 To m_d(ic).SolNumero - 1
                    rig = New RelTabRiga(tab)
                    cel = New RelTabCella(rig)
                    cel.Inserisci(String.Format("{0}-{1}", ic + 1, isol + 1))
                    ' Reset so that an unrecognised FonForma yields empty value cells and a red
                    ' failure with fs 0.00.
                    nsta = String.Empty
                    nupl = String.Empty
                    ok = False
                    fs = 0
                    Select Case m_d.FonForma
                        Case G2d.Forma.Rettangolare
                            otes.OpzioniNumero.OrdinePredefinito = 1
                            ' Unlike the overturning lookups, the VerSol* lookups take only the
                            ' sollecitazione index.
                            nsta = orel.UMConvenzioni.TestoNumero(m_r(ic).DatiFondSupVerEquRett.VerSolNsta(isol), UMisConvenzioni.Tipologia.Forze, otes.OpzioniNumero)
                            nupl = orel.UMConvenzioni.TestoNumero(m_r(ic).DatiFondSupVerEquRett.VerSolNupl(isol), UMisConvenzioni.Tipologia.Forze, otes.OpzioniNumero)
                            otes.OpzioniNumero.OrdinePredefinito = 0
                            ok = m_r(ic).DatiFondSupVerEquRett.VerSolOk(isol)
                            fs = m_r(ic).DatiFondSupVerEquRett.VerSolFs(isol)
                        Case G2d.Forma.Circolare
                            otes.OpzioniNumero.OrdinePredefinito = 1
                            nsta = orel.UMConvenzioni.TestoNumero(m_r(ic).DatiFondSupVerEquCirc.VerSolNsta(isol), UMisConvenzioni.Tipologia.Forze, otes.OpzioniNumero)
                            nupl = orel.UMConvenzioni.TestoNumero(m_r(ic).DatiFondSupVerEquCirc.VerSolNupl(isol), UMisConvenzioni.Tipologia.Forze, otes.OpzioniNumero)
                            otes.OpzioniNumero.OrdinePredefinito = 0
                            ok = m_r(ic).DatiFondSupVerEquCirc.VerSolOk(isol)
                            fs = m_r(ic).DatiFondSupVerEquCirc.VerSolFs(isol)
                    End Select
                    cel = New RelTabCella(rig)
                    cel.Inserisci(nsta)
                    cel = New RelTabCella(rig)
                    cel.Inserisci(nupl)
                    cel = New RelTabCella(rig)
                    ' The verdict text follows the overturning table: the summary shows fs or
                    ' "fs>100", the full report shows nsta/nupl and fs, and the colour depends
                    ' only on ok.
                    If ok Then
                        If riass Then
                            If fs > 100 Then
                                cel.Inserisci("SI (fs>100)", New RelStileTes(Color.Green))
                            Else
                                cel.Inserisci(String.Format("SI (fs={0:N2}>=1.0)", fs), New RelStileTes(Color.Green))
                            End If
                        ElseIf fs > 100 Then
                            cel.Inserisci(String.Format("SI ({0}/{1} > 100)", nsta, nupl), New RelStileTes(Color.Green))
                        Else
                            cel.Inserisci(String.Format("SI ({0}/{1} = {2:N2} >= 1.0)", nsta, nupl, fs), New RelStileTes(Color.Green))
                        End If
                    ElseIf riass Then
                        cel.Inserisci(String.Format("NO (fs={0:N2})", fs), New RelStileTes(Color.Red))
                    Else
                        cel.Inserisci(String.Format("NON SODDISFATTA ({0:N2} < 1.0)", fs), New RelStileTes(Color.Red))
                    End If
                Next
            End If
        Next
    End Sub

#End Region 'Relazione: tabelle verifiche di equilibrio
#Region "Calcolo: sollecitazioni totali"

    ''' <summary>
    ''' Calcola le Sollecitazioni totali per una combinazione di Capacita' portante
    ''' </summary>
    ''' <param name="icas">indice caso di combinazione [0-m_d.CasNumero)</param>
    ''' <param name="isol">indice sollecitazione [0-m_d.[icas].SolNumero)</param>
    ''' <param name="cssi">sn sottospinta idraulica</param>
    ''' <returns>SdcSestettoSol</returns>
    ''' <remarks></remarks>
    Private Function SollecitazioniTotaliCapPort(ByVal icas As Integer, ByVal isol As Integer, ByVal cssi As Boolean) As MideVan.SdcSestettoSol
        ' All contributions are summed about the same reference point p1, the foundation's
        ' PuntoSollecitazioni. GeneraCasiFondSup also stores that point as SolPunto, so each
        ' sestetto and its reference point agree.
        Dim sest1 As MideVan.SdcSestettoSol = Nothing
        Dim p1 As G3dPunto
        Dim v1 As G3dVettore
        Dim v2 As G3dPunto
        Dim v3 As G3dVettore

        'Punto
        p1 = m_d.Fondazione.PuntoSollecitazioni
        'Sestetto
        sest1 = m_d(icas).SolValori(isol).Clone
        'Peso proprio fondazione
        If m_d(icas).AggiungiPesoProprioFondazione Then
            ' v2 receives the point of application and v1 the downward weight, and both are passed
            ' with p1 to Somma. A zero-length weight is not added.
            SollecitazionePesoProprioFondazione(icas, m_d(icas).EffettoPesoProprio, v2, v1)
            If v1.Modulo > 0 Then sest1.Somma(p1, v1, v2)
        End If
        'Peso proprio sottofondo
        If m_d(icas).AggiungiPesoProprioSottofondo Then
            ' The same v2 and v1 are overwritten here, which is why each weight is added before
            ' the next helper runs.
            SollecitazionePesoProprioSottofondo(icas, m_d(icas).EffettoPesoProprio, v2, v1)
            If v1.Modulo > 0 Then sest1.Somma(p1, v1, v2)
        End If
        'Sottospinta idraulica
        If cssi Then
            ' cssi is True for the drained analysis and False for the undrained one in
            ' GeneraCasiFondSup. The uplift uses factor 1 (Indefinito), and only its vertical
            ' component w enters the sum, and only when it is positive.
            SollecitazioneSottospintaIdraulica(icas, ModTipoEffetto.Indefinito, v2, v3)
            If v3.w > 0 Then sest1.Somma(p1, New G3dVettore(0, 0, v3.w), v2)
        End If
        '
        Return sest1
    End Function

    ''' <summary>
    ''' Calcola le Sollecitazioni totali per una combinazione di Equilibrio
    ''' </summary>
    ''' <param name="icas">indice caso di combinazione [0-m_d.CasNumero)</param>
    ''' <param name="isol">indice sollecitazione [0-m_d.[icas].SolNumero)</param>
    ''' <param name="sott">sn analisi sottofondo</param>
    ''' <returns>SdcSestettoSol</returns>
    ''' <remarks></remarks>
    Private Function SollecitazioniTotaliEqu(ByVal icas As Integer, ByVal isol As Integer, ByVal sott As Boolean) As MideVan.SdcSestettoSol
        ' Differs from SollecitazioniTotaliCapPort in two ways: the blinding weight needs sott as
        ' well as its case flag, and the uplift takes the unfavourable partial factor.
        Dim sest1 As SdcSestettoSol = Nothing
        Dim p1 As G3dPunto
        Dim v1 As G3dVettore
        Dim v2 As G3dPunto
        Dim v3 As G3dVettore

        'Punto
        p1 = m_d.Fondazione.PuntoSollecitazioni
        'Sestetto
        sest1 = m_d(icas).SolValori(isol).Clone
        'Peso proprio fondazione
        If m_d(icas).AggiungiPesoProprioFondazione Then
            SollecitazionePesoProprioFondazione(icas, m_d(icas).EffettoPesoProprio, v2, v1)
            If v1.Modulo > 0 Then sest1.Somma(p1, v1, v2)
        End If
        'Peso proprio sottofondo
        If sott AndAlso m_d(icas).AggiungiPesoProprioSottofondo Then
            SollecitazionePesoProprioSottofondo(icas, m_d(icas).EffettoPesoProprio, v2, v1)
            If v1.Modulo > 0 Then sest1.Somma(p1, v1, v2)
        End If
        'Sottospinta idraulica
        If sott OrElse (Not sott AndAlso Not (m_d.Fondazione.SottofondoAttivo)) Then
            ' The condition reduces to sott Or Not SottofondoAttivo. Uplift is left out only when
            ' blinding is active and the foundation is analysed without it. For example, sott =
            ' False with blinding active gives the foundation weight alone and no uplift.
            SollecitazioneSottospintaIdraulica(icas, ModTipoEffetto.Sfavorevole, v2, v3)
            If v3.w > 0 Then sest1.Somma(p1, New G3dVettore(0, 0, v3.w), v2)
        End If
        '
        Return sest1
    End Function

    ''' <summary>
    ''' Calcola le Sollecitazioni totali per Upl nel piano campagna per una combinazione
    ''' </summary>
    ''' <param name="icas">indice caso di combinazione [0-m_d.CasNumero)</param>
    ''' <param name="isol">indice sollecitazione [0-m_d.[icas].SolNumero)</param>
    ''' <param name="Nsta">ByRef Double</param>
    ''' <param name="Nupl">ByRef Double</param>
    ''' <remarks></remarks>
    Private Sub SollecitazioniTotaliUpl(ByVal icas As Integer, ByVal isol As Integer, ByRef Nsta As Double, ByRef Nupl As Double)
        'N e V della fondazione
        Nsta = 0
        Nupl = 0
        ' The input axial force is split by sign: a positive NorZ goes to Nupl, zero or negative
        ' goes to Nsta. So NorZ = 30 gives Nupl = 30, Nsta = 0, and NorZ = -50 gives Nsta = -50,
        ' Nupl = 0.
        If m_d(icas).SolValori(isol).NorZ > 0 Then
            Nupl = m_d(icas).SolValori(isol).NorZ
        Else
            Nsta = m_d(icas).SolValori(isol).NorZ
        End If
        'Peso proprio
        Dim p1 As G3dPunto
        Dim v1 As G3dVettore
        Dim p2 As G3dPunto
        Dim v2 As G3dVettore

        'Fondazione
        If m_d(icas).AggiungiPesoProprioFondazione Then
            ' Weights enter through their w component, which is minus the factored weight. Nsta
            ' therefore keeps the same sign as a downward NorZ: NorZ = -50 and a factored
            ' foundation weight of 120 give Nsta = -170.
            SollecitazionePesoProprioFondazione(icas, m_d(icas).EffettoPesoProprio, p2, v2)
            Nsta += v2.w
        End If

        'Sottofondo
        If m_d(icas).AggiungiPesoProprioSottofondo Then
            ' Unlike SollecitazioniTotaliEqu, the blinding weight here depends only on its case
            ' flag.
            SollecitazionePesoProprioSottofondo(icas, m_d(icas).EffettoPesoProprio, p1, v1)
            Nsta += v1.w
        End If

        'Sottospinta idraulica
        SollecitazioneSottospintaIdraulica(icas, ModTipoEffetto.Sfavorevole, p1, v1)
        Nupl += v1.w

    End Sub

    ''' <summary>
    ''' Partial factor of the permanent actions of case icas for an effect: 1 for an undefined
    ''' effect or when the case uses no action factors.
    ''' </summary>
    Private Function FattorePermanenti(ByVal icas As Integer, ByVal eff As ModTipoEffetto) As Double
        If eff = ModTipoEffetto.Indefinito OrElse Not m_d(icas).UsaFsAzioni Then Return 1.0
        If eff = ModTipoEffetto.Favorevole Then Return m_d(icas).FsAzioni.GammaG1Fav
        ' Any effect other than Indefinito and Favorevole, Sfavorevole included, takes GammaG1Sfa.
        Return m_d(icas).FsAzioni.GammaG1Sfa
    End Function

    ''' <summary>
    ''' Weight of the foundation, factored for the effect eff, as a downward force f applied at
    ''' the middle of its height, p.
    ''' </summary>
    Private Sub SollecitazionePesoProprioFondazione(ByVal icas As Integer, ByVal eff As ModTipoEffetto, ByRef p As G3dPunto, ByRef f As G3dVettore)
        Dim c As G3dPunto = m_d.Fondazione.Centro
        ' The point is Centro moved up by half its vertical distance to CentroBaseSuperiore. For
        ' example, Centro at z = 2 and the upper base centre at z = 3 give p at z = 2.5.
        p = c.Traslato(0, 0, 0.5 * (m_d.Fondazione.CentroBaseSuperiore().z - c.z))
        ' A negative w makes the force point down. With an Indefinito effect, or a case without
        ' action factors, it equals minus the unfactored weight.
        f = New G3dVettore(0, 0, -FattorePermanenti(icas, eff) * m_d.Fondazione.PesoFondazione())
    End Sub

    ''' <summary>
    ''' Weight of the blinding, factored for the effect eff, as a downward force f applied at its
    ''' centroid p; zero without blinding.
    ''' </summary>
    Private Sub SollecitazionePesoProprioSottofondo(ByVal icas As Integer, ByVal eff As ModTipoEffetto, ByRef p As G3dPunto, ByRef f As G3dVettore)
        p = m_d.Fondazione.BaricentroSottofondo()
        ' Same sign convention and partial factor as the foundation weight, so callers add both
        ' the same way.
        f = New G3dVettore(0, 0, -FattorePermanenti(icas, eff) * m_d.Fondazione.PesoSottofondo())
    End Sub

    ''' <summary>
    ''' Uplift of the water table on the bearing plane, factored for the effect eff, as an upward
    ''' force f applied at the centre of the plane, p: unit weight of the water times its height
    ''' above the plane times the horizontal area of the plane. Zero when the plane is not under an
    ''' active water table.
    ''' </summary>
    Private Sub SollecitazioneSottospintaIdraulica(ByVal icas As Integer, ByVal eff As ModTipoEffetto, ByRef p As G3dPunto, ByRef f As G3dVettore)
        p = m_d.Fondazione.CentroPianoPosa()
        f = New G3dVettore(0, 0, 0)
        ' FalIndice picks the water table for the elevation of the plane. A negative index or an
        ' inactive table leaves f at zero.
        Dim ifal As Integer = m_d.Stratigrafia.FalIndice(p.z)
        If ifal < 0 OrElse Not m_d.Stratigrafia.Falda(ifal).Attiva Then Return
        ' Worked example: FalZ0 = -1, plane at z = -3, Gw = 10, area 4 and factor 1 give h = 2 and
        ' f.w = 10 * 2 * 4 = 80. With the table at or below the plane, h <= 0 and f stays zero.
        Dim h As Double = m_d.Stratigrafia.FalZ0(ifal) - p.z
        If h <= 0 Then Return
        f = New G3dVettore(0, 0, FattorePermanenti(icas, eff) * m_d.Stratigrafia.Falda(ifal).Fluido.Gw * h * m_d.Fondazione.AreaPianoPosaOrizzontale())
    End Sub

#End Region 'Calcolo: sollecitazioni totali
#Region "Genera casi/opzioni calcolo"

    ''' <summary>
    ''' Genera nuova ISverifiche.GeoFondSup.DatiCasoCarico per le Sollecitazioni in input
    ''' </summary>
    ''' <param name="tc">tipo di comportamento geotecnico</param>
    ''' <returns>GeoFondSup.DatiCasoCarico[]</returns>
    ''' <remarks></remarks>
    Private Function GeneraCasiFondSup(ByVal tc As Geo.Comportamento) As GeoDatiFondSupCasoCarico()
        ' One entry per case, inactive ones included, so indices stay aligned with m_d case
        ' indices. With CasNumero = 0 the upper bound -1 makes an empty array.
        Dim ddc(m_d.CasNumero - 1) As GeoDatiFondSupCasoCarico
        'Aggiunge i casi di combinazione attivi
        For ic As Integer = 0 To m_d.CasNumero - 1
            '
            ddc(ic) = New GeoDatiFondSupCasoCarico
            ' Name, partial-factor settings and seismic settings are copied for every case,
            ' whether or not it contributes sollecitazioni.
            ddc(ic).Nome = m_d(ic).Nome
            ddc(ic).UsaFsAzioni = m_d(ic).UsaFsAzioni
            ddc(ic).FsAzioni = m_d(ic).FsAzioni
            ddc(ic).UsaFsTerreno = m_d(ic).UsaFsTerreno
            ddc(ic).FsTerreno = m_d(ic).FsTerreno
            ddc(ic).UsaFsFondSup = m_d(ic).UsaFsFondSup
            ddc(ic).FsFondSup = m_d(ic).FsFondSup
            ddc(ic).UsaFsEquIdr = m_d(ic).UsaFsEquIdr
            ddc(ic).FsEquIdr = m_d(ic).FsEquIdr
            ddc(ic).Sisma = m_d(ic).SismaAttivo
            ddc(ic).SismaKhX = m_d(ic).SismaKhX
            ddc(ic).SismaKhY = m_d(ic).SismaKhY
            ' SolPunto is the same point the total-action builders sum about, so the sestetti
            ' passed below refer to it.
            ddc(ic).SolPunto = m_d.Fondazione.PuntoSollecitazioni
            'Aggiunge le sollecitazioni
            If (m_d(ic).TipoVerificaGeo <> Geo.Comportamento.Nessuno) AndAlso ((m_d(ic).TipoVerificaGeo And tc) = tc) Then
                ' Sollecitazioni are filled only when TipoVerificaGeo is not Nessuno and contains
                ' every bit of tc. Otherwise SolNumero is 0 and the case is carried with its
                ' settings only.
                ddc(ic).SolNumero = m_d(ic).SolNumero
                For isol As Integer = 0 To m_d(ic).SolNumero - 1
                    'Nome
                    ddc(ic).SolNome(isol) = String.Format("{0}-{1}", ic + 1, isol + 1)
                    'Valore
                    If tc = Geo.Comportamento.Drenato Then
                        ' The drained analysis includes the water uplift and the undrained one
                        ' leaves it out. Any other tc gets a newly constructed SdcSestettoSol for
                        ' each sollecitazione.
                        ddc(ic).SolValore(isol) = SollecitazioniTotaliCapPort(ic, isol, True)
                    ElseIf tc = Geo.Comportamento.NonDrenato Then
                        ddc(ic).SolValore(isol) = SollecitazioniTotaliCapPort(ic, isol, False)
                    Else
                        ddc(ic).SolValore(isol) = New SdcSestettoSol
                    End If
                Next
            Else
                ddc(ic).SolNumero = 0
            End If
        Next
        Return ddc
    End Function

    ''' <summary>
    ''' Genera nuova GeoFondSup.OpzCalcolo per la Fondazione corrente
    ''' </summary>
    ''' <returns>GeoFondSup.OpzCalcolo</returns>
    ''' <remarks></remarks>
    Private Function GeneraOpzioniFondSup() As GeoFondSup.OpzCalcolo
        ' Copies the McCapPor* and McResSco* options of m_d one by one into a new OpzCalcolo, with
        ' no value transformed.
        Return New GeoFondSup.OpzCalcolo With {.InclinazionePianoCampagnaX = m_d.McCapPorInclinazionePianoCampagnaX, _
                                               .InclinazionePianoCampagnaY = m_d.McCapPorInclinazionePianoCampagnaY, _
                                               .TrascuraCaricoLaterale = m_d.McCapPorTrascuraCaricoLaterale, _
                                               .McCapPorDren = m_d.McCapPorDren, _
                                               .BaseDeltaSuFi = m_d.McResScoBaseDeltaSuFi, _
                                               .BaseAderenzaSuCoe = m_d.McResScoBaseAderenzaSuCoe, _
                                               .BaseAderenzaSuSu = m_d.McResScoBaseAderenzaSuSu, _
                                               .CoefKaScorrimento = m_d.McResScoParetiCoefKaScorrimento, _
                                               .DeltaSuFiKaScorrimento = m_d.McResScoParetiDeltaSuFiKaScorrimento, _
                                               .CoefKpScorrimento = m_d.McResScoParetiCoefKpScorrimento, _
                                               .DeltaSuFiKpScorrimento = m_d.McResScoParetiDeltaSuFiKpScorrimento}

    End Function

#End Region 'Genera casi/opzioni calcolo
#Region "Nome elemento xml"

    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' The element name gets the namespace prefix and a colon when one is given, so "ns" gives
        ' "ns:ModIperFond". Nothing or an empty string gives the bare name.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "ModIperFond"
        Else
            Return ns_prefix & ":ModIperFond"
        End If
    End Function

#End Region 'Nome elemento xml
#Region "Override: classe base ModModello"

    ''' <summary>
    ''' The three overrides give ModModello the objects held here as m_d, m_o and m_r. m_d and m_r
    ''' are the same objects the report and calculation code above reads.
    ''' </summary>
    Protected Overrides ReadOnly Property DatiCalcolo() As MideVan.ProGeo.ModDati
        Get
            Return m_d
        End Get
    End Property

    Protected Overrides ReadOnly Property OpzioniCalcolo() As MideVan.ProGeo.ModOpzioni
        Get
            Return m_o
        End Get
    End Property

    Protected Overrides ReadOnly Property RisultatiCalcolo() As MideVan.ProGeo.ModRisultati
        Get
            Return m_r
        End Get
    End Property

#End Region 'Override: classe base ModModello
End Class
