' Builds two report sections for foundation checks: a table of applied loads, and a paragraph with
' a table of foundation data, written into the report held by the OpzRelazione argument. Three
' load overloads differ only in the kind of verification record they accept. Each one flattens its
' load cases and records into parallel jagged arrays of six-component loads and points, then
' passes them to the array overload, which does all the writing. That overload first scans every
' point pair to decide whether offset columns are needed, and the header widths and per-row cells
' must follow that same flag. The two foundation-data routines count unstable entries first,
' because that count decides whether any table is written at all.
Imports UMis = MideVan.Riferimenti.UnitaMisura

Partial Public Module GeoFondSup

    ''' <summary> Crea descrizione sollecitazioni esportate per verifiche su singola fondazione </summary>
    Public Sub DescrizioneSollecitazioni(ByVal dc As IList(Of GeoDatiFondSupCasoCarico), _
                                         ByVal dv As IList(Of GeoDatiFondSupVerNonDrenRett), _
                                         ByVal orel As OpzRelazione)

        ' Flattens the load cases into jagged arrays indexed [case][load]; each case gives
        ' SolNumero loads, and the single point SolPunto of that case is repeated for every one of
        ' them. Example: a case with SolNumero = 3 gives vs(i) of length 3 and ps(i) holding that
        ' one point three times.
        Dim vs(dc.Count - 1)() As SdcSestettoSol
        Dim ps(dc.Count - 1)() As G3dPunto
        For i As Integer = 0 To dc.Count - 1
            ' ReDim with SolNumero - 1 gives exactly SolNumero slots; a case with SolNumero = 0
            ' gets an empty array (upper bound -1) and adds no rows.
            ReDim vs(i)(dc(i).SolNumero - 1)
            ReDim ps(i)(dc(i).SolNumero - 1)
            For j As Integer = 0 To dc(i).SolNumero - 1
                vs(i)(j) = dc(i).SolValore(j)
                ps(i)(j) = dc(i).SolPunto
            Next
        Next
        ' The verification records are flattened the same way into vf (loads) and cf (centres),
        ' with one inner array of DatiNumero entries per record, each entry read through the
        ' record's default indexer.
        Dim vf(dv.Count - 1)() As SdcSestettoSol
        Dim cf(dv.Count - 1)() As G3dPunto
        For i As Integer = 0 To dv.Count - 1
            ReDim vf(i)(dv(i).DatiNumero - 1)
            ReDim cf(i)(dv(i).DatiNumero - 1)
            For j As Integer = 0 To dv(i).DatiNumero - 1
                vf(i)(j) = dv(i)(j).Sollecitazioni
                cf(i)(j) = dv(i)(j).Centro
            Next
        Next

        ' The array overload pairs case i of dc with record i of dv by position, so both lists
        ' must be in the same order.
        Call DescrizioneSollecitazioni(dc, vs, ps, vf, cf, orel)

    End Sub

    ''' <summary>
    ''' Same flattening as the overload above, here for GeoDatiFondSupVerDrenCirc records; only the
    ''' element type of dv differs.
    ''' </summary>
    Public Sub DescrizioneSollecitazioni(ByVal dc As IList(Of GeoDatiFondSupCasoCarico), _
                                            ByVal dv As IList(Of GeoDatiFondSupVerDrenCirc), _
                                            ByVal orel As OpzRelazione)
        Dim vs(dc.Count - 1)() As SdcSestettoSol
        Dim ps(dc.Count - 1)() As G3dPunto
        For i As Integer = 0 To dc.Count - 1
            ReDim vs(i)(dc(i).SolNumero - 1)
            ReDim ps(i)(dc(i).SolNumero - 1)
            For j As Integer = 0 To dc(i).SolNumero - 1
                vs(i)(j) = dc(i).SolValore(j)
                ps(i)(j) = dc(i).SolPunto
            Next
        Next
        Dim vf(dv.Count - 1)() As SdcSestettoSol
        Dim cf(dv.Count - 1)() As G3dPunto
        For i As Integer = 0 To dv.Count - 1
            ReDim vf(i)(dv(i).DatiNumero - 1)
            ReDim cf(i)(dv(i).DatiNumero - 1)
            For j As Integer = 0 To dv(i).DatiNumero - 1
                vf(i)(j) = dv(i)(j).Sollecitazioni
                cf(i)(j) = dv(i)(j).Centro
            Next
        Next

        Call DescrizioneSollecitazioni(dc, vs, ps, vf, cf, orel)

    End Sub
    ''' <summary>
    ''' Same flattening for GeoDatiFondSupVerNonDrenCirc records; the arrays passed on have the same
    ''' shape as in the other two overloads.
    ''' </summary>
    Public Sub DescrizioneSollecitazioni(ByVal dc As IList(Of GeoDatiFondSupCasoCarico), _
                                            ByVal dv As IList(Of GeoDatiFondSupVerNonDrenCirc), _
                                            ByVal orel As OpzRelazione)
        Dim vs(dc.Count - 1)() As SdcSestettoSol
        Dim ps(dc.Count - 1)() As G3dPunto
        For i As Integer = 0 To dc.Count - 1
            ReDim vs(i)(dc(i).SolNumero - 1)
            ReDim ps(i)(dc(i).SolNumero - 1)
            For j As Integer = 0 To dc(i).SolNumero - 1
                vs(i)(j) = dc(i).SolValore(j)
                ps(i)(j) = dc(i).SolPunto
            Next
        Next
        Dim vf(dv.Count - 1)() As SdcSestettoSol
        Dim cf(dv.Count - 1)() As G3dPunto
        For i As Integer = 0 To dv.Count - 1
            ReDim vf(i)(dv(i).DatiNumero - 1)
            ReDim cf(i)(dv(i).DatiNumero - 1)
            For j As Integer = 0 To dv(i).DatiNumero - 1
                vf(i)(j) = dv(i)(j).Sollecitazioni
                cf(i)(j) = dv(i)(j).Centro
            Next
        Next

        Call DescrizioneSollecitazioni(dc, vs, ps, vf, cf, orel)

    End Sub

    ''' <summary>
    ''' Writes the load table in two blocks: loads vs with offsets ps - cf in the global frame, then
    ''' loads vf in the local frame at the base centre. Index i selects a load case and j a load
    ''' within it; entry j of vs, ps and cf must refer to the same load so that the offset columns
    ''' match the values beside them.
    ''' </summary>
    Public Sub DescrizioneSollecitazioni(ByVal dc As IList(Of GeoDatiFondSupCasoCarico), _
                                         ByVal vs As IList(Of SdcSestettoSol()), _
                                         ByVal ps As IList(Of G3dPunto()), _
                                         ByVal vf As IList(Of SdcSestettoSol()), _
                                         ByVal cf As IList(Of G3dPunto()), _
                                         ByVal orel As OpzRelazione)

        ' Once set by the scan below, eccentrica drives both the header spans and the number of
        ' cells in each row of both blocks, so the two must stay in step.
        Dim eccentrica As Boolean
        Dim ecMax As Double
        Dim nc As Integer
        ' Text options start from the default set; OpzioniSimbolo is used for unit symbols in
        ' headers and OpzioniNumero for the values in data cells.
        Dim ots As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim rp As RelEParagrafo = Nothing
        Dim rtc As RelTabCella = Nothing
        Dim rtr As RelTabRiga = Nothing
        Dim rtb As RelETabella = Nothing

        ' numero di casi esaminati
        nc = Math.Min(dc.Count, vs.Count)
        ' nc is the smallest of the five list counts, so trailing entries in any longer list are
        ' ignored instead of being indexed out of range.
        nc = Math.Min(nc, ps.Count)
        nc = Math.Min(nc, vf.Count)
        nc = Math.Min(nc, cf.Count)

        ' presenza di eccentricità
        ecMax = 0
        ' ecMax keeps the largest value G3d.DistanzaPuntoPunto2 returns over matched point/centre
        ' pairs; the inner bound uses the shorter of ps(i) and cf(i), so arrays of different
        ' lengths do not throw.
        For i As Integer = 0 To nc - 1
            For j As Integer = 0 To Math.Min(ps(i).Length, cf(i).Length) - 1
                ecMax = Math.Max(ecMax, G3d.DistanzaPuntoPunto2(ps(i)(j), cf(i)(j)))
            Next
        Next
        eccentrica = False
        ' The flag is set only when some pair exceeds this fixed threshold; if every pair yields 0
        ' it stays false and both blocks keep six columns with no offsets.
        If ecMax > 4.94E-321 Then eccentrica = True

        ' inizio output

        rp = New RelEParagrafo(orel.Relazione)
        ' The opening sentence mentions the distance from the base centre only when the offset
        ' columns will be present.
        If eccentrica Then
            rp.Inserisci("Si riportano di seguito le componenti della " & _
                         "sollecitazione applicata e la distanza del punto di " & _
                         "applicazione dal centro del piano di posa della fondazione.")
        Else
            rp.Inserisci("Si riportano di seguito le componenti della sollecitazione applicata.")
        End If

        ' One table holds both blocks, and each block starts with a shaded title row followed by a
        ' shaded header row.
        rtb = New RelETabella(orel.Relazione)

        ' inserimento sollecitazioni globali
        rtr = New RelTabRiga(rtb)
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        ' The title cell spans the full width: 6 columns (Caso, Fx, Fy, Fz, Mx, My), or 9 when dx,
        ' dy and dz are added.
        If eccentrica Then
            rtc.IntervalloColonne = 9
        Else
            rtc.IntervalloColonne = 6
        End If
        rtc.Inserisci("Rispetto al sistema di rif. globale:")

        rtr = New RelTabRiga(rtb)

        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        ' Header cells are styled and shaded one at a time; data cells further down are created
        ' without a style.
        rtc.Inserisci("Caso")

        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        rtc.Inserisci("Fx ")
        ' Label and unit symbol share one cell through two Inserisci calls, so "Fx " is followed
        ' by the symbol of the configured force unit.
        rtc.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ots.OpzioniSimbolo)

        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        rtc.Inserisci("Fy ")
        rtc.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ots.OpzioniSimbolo)

        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        rtc.Inserisci("Fz ")
        rtc.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ots.OpzioniSimbolo)

        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        rtc.Inserisci("Mx ")
        rtc.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, orel.UMConvenzioni, ots.OpzioniSimbolo)

        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        rtc.Inserisci("My ")
        rtc.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, orel.UMConvenzioni, ots.OpzioniSimbolo)

        ' These three headers exist only in the eccentric layout and must match the three offset
        ' cells added to each data row below.
        If eccentrica Then
            rtc = New RelTabCella(rtr)
            rtc.StileCrea()
            rtc.Stile.SfoColore = Drawing.Color.LightGray
            rtc.Inserisci("dx ")
            rtc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots.OpzioniSimbolo)

            rtc = New RelTabCella(rtr)
            rtc.StileCrea()
            rtc.Stile.SfoColore = Drawing.Color.LightGray
            rtc.Inserisci("dy ")
            rtc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots.OpzioniSimbolo)

            rtc = New RelTabCella(rtr)
            rtc.StileCrea()
            rtc.Stile.SfoColore = Drawing.Color.LightGray
            rtc.Inserisci("dz ")
            rtc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots.OpzioniSimbolo)
        End If

        For i As Integer = 0 To nc - 1
            ' Rows per case are capped by the shortest of ps(i), cf(i) and vs(i), so the offset
            ' cells can always be computed. Example: vs and ps of length 3 with cf of length 2
            ' give only two rows.
            Dim nr As Integer = Math.Min(ps(i).Length, cf(i).Length)
            nr = Math.Min(nr, vs(i).Length)
            For j As Integer = 0 To nr - 1

                rtr = New RelTabRiga(rtb)

                rtc = New RelTabCella(rtr)
                ' The row label is case-load, both one-based, so the third load of the second case
                ' reads "2-3".
                rtc.Inserisci(String.Format("{0}-{1}", i + 1, j + 1))

                rtc = New RelTabCella(rtr)
                ' Each value is converted and formatted through the report's unit conventions for
                ' its type; only NorX, NorY, NorZ, MomX and MomY are written.
                rtc.Inserisci(vs(i)(j).NorX, UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ots.OpzioniNumero)

                rtc = New RelTabCella(rtr)
                rtc.Inserisci(vs(i)(j).NorY, UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ots.OpzioniNumero)

                rtc = New RelTabCella(rtr)
                rtc.Inserisci(vs(i)(j).NorZ, UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ots.OpzioniNumero)

                rtc = New RelTabCella(rtr)
                rtc.Inserisci(vs(i)(j).MomX, UMisConvenzioni.Tipologia.CoppieEMomenti, orel.UMConvenzioni, ots.OpzioniNumero)

                rtc = New RelTabCella(rtr)
                rtc.Inserisci(vs(i)(j).MomY, UMisConvenzioni.Tipologia.CoppieEMomenti, orel.UMConvenzioni, ots.OpzioniNumero)

                If eccentrica Then

                    rtc = New RelTabCella(rtr)
                    ' Offsets are signed component differences of point minus centre. Example:
                    ' point (2, 1, 0) and centre (1.5, 1, 0) give dx = 0.5, dy = 0, dz = 0 in the
                    ' length unit.
                    rtc.Inserisci(ps(i)(j).x - cf(i)(j).x, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots.OpzioniNumero)

                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci(ps(i)(j).y - cf(i)(j).y, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots.OpzioniNumero)

                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci(ps(i)(j).z - cf(i)(j).z, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots.OpzioniNumero)

                End If

            Next
        Next

        ' inserimento sollecitazioni centrate
        rtr = New RelTabRiga(rtb)
        ' The second block repeats the title and header layout with the same width rule, so both
        ' blocks share one column count.
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        If eccentrica Then
            rtc.IntervalloColonne = 9
        Else
            rtc.IntervalloColonne = 6
        End If
        rtc.Inserisci("Rispetto al sistema di rif. locale (centro piano di posa):")

        rtr = New RelTabRiga(rtb)

        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        rtc.Inserisci("Caso")

        ' The local block labels the forces Hx, Hy and Vz but reads them from the same NorX, NorY
        ' and NorZ fields, here taken from vf.
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        rtc.Inserisci("Hx ")
        rtc.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ots.OpzioniSimbolo)

        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        rtc.Inserisci("Hy ")
        rtc.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ots.OpzioniSimbolo)

        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        rtc.Inserisci("Vz ")
        rtc.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ots.OpzioniSimbolo)

        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        rtc.Inserisci("Mx ")
        rtc.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, orel.UMConvenzioni, ots.OpzioniSimbolo)

        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        rtc.Inserisci("My ")
        rtc.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, orel.UMConvenzioni, ots.OpzioniSimbolo)

        ' The offset headers are repeated here only to keep the column count equal to the global
        ' block; their data cells hold dashes.
        If eccentrica Then
            rtc = New RelTabCella(rtr)
            rtc.StileCrea()
            rtc.Stile.SfoColore = Drawing.Color.LightGray
            rtc.Inserisci("dx ")
            rtc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots.OpzioniSimbolo)

            rtc = New RelTabCella(rtr)
            rtc.StileCrea()
            rtc.Stile.SfoColore = Drawing.Color.LightGray
            rtc.Inserisci("dy ")
            rtc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots.OpzioniSimbolo)

            rtc = New RelTabCella(rtr)
            rtc.StileCrea()
            rtc.Stile.SfoColore = Drawing.Color.LightGray
            rtc.Inserisci("dz ")
            rtc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots.OpzioniSimbolo)
        End If

        For i As Integer = 0 To nc - 1
            ' Unlike the first block, the row count comes from vf(i) alone, so a case can have a
            ' different number of local rows than global rows.
            Dim nr As Integer = vf(i).Length
            For j As Integer = 0 To nr - 1

                rtr = New RelTabRiga(rtb)

                rtc = New RelTabCella(rtr)
                ' Labels use the same case-load numbering as the global block, but here j indexes
                ' vf(i).
                rtc.Inserisci(String.Format("{0}-{1}", i + 1, j + 1))

                rtc = New RelTabCella(rtr)
                rtc.Inserisci(vf(i)(j).NorX, UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ots.OpzioniNumero)

                rtc = New RelTabCella(rtr)
                rtc.Inserisci(vf(i)(j).NorY, UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ots.OpzioniNumero)

                rtc = New RelTabCella(rtr)
                rtc.Inserisci(vf(i)(j).NorZ, UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ots.OpzioniNumero)

                rtc = New RelTabCella(rtr)
                rtc.Inserisci(vf(i)(j).MomX, UMisConvenzioni.Tipologia.CoppieEMomenti, orel.UMConvenzioni, ots.OpzioniNumero)

                rtc = New RelTabCella(rtr)
                rtc.Inserisci(vf(i)(j).MomY, UMisConvenzioni.Tipologia.CoppieEMomenti, orel.UMConvenzioni, ots.OpzioniNumero)

                If eccentrica Then

                    ' No offset is computed for loads given at the base centre; dashes fill the
                    ' three columns, and only in the eccentric layout.
                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci("-")

                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci("-")

                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci("-")

                End If

            Next
        Next

    End Sub

    ''' <summary> Crea descrizione dati fondazione </summary>
    Public Sub DescrizioneDatiFondazione(ByVal dc As IList(Of GeoDatiFondSupCasoCarico), _
                                         ByVal dfs As IList(Of GeoDatiFondSupRettangolare()), _
                                         ByVal orel As OpzRelazione)

        ' Writes a single paragraph when every entry is unstable; otherwise it writes a paragraph
        ' and then a table of eccentricities and axis assignments, with one row per foundation
        ' entry. dc is used only for its count, which limits how many entries of dfs are read.
        Dim nc As Integer
        Dim nt As Integer
        Dim ni As Integer
        Dim ecMaxX As Double
        Dim ecMaxY As Double
        Dim ots As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim rp As RelEParagrafo = Nothing
        Dim rtc As RelTabCella = Nothing
        Dim rtr As RelTabRiga = Nothing
        Dim rtb As RelETabella = Nothing

        ' numero di casi esaminati
        nc = Math.Min(dfs.Count, dc.Count)

        ' presenza di instabilità
        nt = 0
        ' nt counts every entry read and ni the unstable ones. The eccentricity maxima cover
        ' stable entries only and use absolute values, so -0.3 and 0.2 give a maximum of 0.3.
        ni = 0
        ecMaxX = 0
        ecMaxY = 0
        For i As Integer = 0 To nc - 1
            For j As Integer = 0 To dfs(i).Length - 1
                nt = nt + 1
                If dfs(i)(j).Instabilita <> InstabilitaFondazione.Nessuno Then
                    ni = ni + 1
                Else
                    ecMaxX = Math.Max(ecMaxX, Math.Abs(dfs(i)(j).EccentricitaX))
                    ecMaxY = Math.Max(ecMaxY, Math.Abs(dfs(i)(j).EccentricitaY))
                End If
            Next
        Next

        ' inizio output
        If ni > 0 Then
            rp = New RelEParagrafo(orel.Relazione)
            ' When ni > 0, ni >= nt can only hold as equality, meaning every entry is unstable; in
            ' that case one sentence is written and the method returns.
            If ni >= nt Then
                rp.Inserisci("Le sollecitazioni applicate provocano l'instabilità " & _
                             "della fondazione in tutti i casi di carico esaminati.")
                ' This return is the only path that skips the table. With no entries at all (nt =
                ' 0), ni is 0, and the method still writes the no-eccentricity paragraph and a
                ' table with only its header.
                Return
            Else
                rp.Inserisci("Le sollecitazioni applicate provocano l'instabilità della fondazione in ")
                ' Example: ni = 3 of nt = 5 writes the count "3"; ni = 1 writes the singular
                ' wording instead of a number.
                If ni > 1 Then
                    rp.Inserisci(String.Format("{0}", ni))
                    rp.Inserisci(" dei casi di carico esaminati.")
                Else
                    rp.Inserisci(" un caso di carico.")
                End If
            End If
        End If

        ' A second paragraph always follows. When some entries were unstable, its opening refers
        ' to the remaining cases, because the eccentricity maxima describe only the stable ones.
        rp = New RelEParagrafo(orel.Relazione)
        If ni <= 0 Then
            rp.Inserisci("Le sollecitazioni applicate ")
        Else
            rp.Inserisci("Nei restanti casi, le sollecitazioni applicate ")
        End If
        ' The branches pick their wording by which maxima are exactly zero: both, only Y, only X,
        ' or neither. The comparison is exact, so any non-zero value, however small, counts as
        ' eccentricity.
        If ecMaxX = 0 AndAlso ecMaxY = 0 Then
            rp.Inserisci("non provocano eccentricità, ")
            rp.Inserisci("percio' la fondazione non viene ridotta per le verifiche, ")
            rp.Inserisci("ma si adotta un'impronta rettangolare.")
        ElseIf ecMaxY = 0 Then
            rp.Inserisci("provocano un' eccentricità lungo X (max = ")
            ' In running text the value is written with the full ots options, while table cells
            ' use ots.OpzioniNumero.
            rp.Inserisci(ecMaxX, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots)
            rp.Inserisci("), percio' le verifiche vengono eseguite sulla fondazione ridotta rettangolare.")
        ElseIf ecMaxX = 0 Then
            rp.Inserisci("provocano un' eccentricità lungo Y (max = ")
            rp.Inserisci(ecMaxY, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots)
            rp.Inserisci("), percio' le verifiche vengono eseguite sulla fondazione ridotta rettangolare.")
        Else
            rp.Inserisci("provocano un' eccentricità lungo X (max = ")
            rp.Inserisci(ecMaxX, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots)
            rp.Inserisci(") e lungo Y (max = ")
            rp.Inserisci(ecMaxY, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots)
            rp.Inserisci("), percio' le verifiche vengono eseguite sulla fondazione ridotta rettangolare.")
        End If

        ' The table has five columns: the case label, the signed X and Y eccentricities, and the
        ' axes assigned to B and to L.
        rtb = New RelETabella(orel.Relazione)

        rtr = New RelTabRiga(rtb)

        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        rtc.Inserisci("Caso")

        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        rtc.Inserisci("ecc. X ")
        rtc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots.OpzioniSimbolo)

        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        rtc.Inserisci("ecc. Y ")
        rtc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots.OpzioniSimbolo)

        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        rtc.Inserisci("Asse B")

        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        rtc.Inserisci("Asse L")

        For i As Integer = 0 To nc - 1
            For j As Integer = 0 To dfs(i).Length - 1

                rtr = New RelTabRiga(rtb)

                rtc = New RelTabCella(rtr)
                rtc.Inserisci(String.Format("{0}-{1}", i + 1, j + 1))

                ' Stable entries fill the four data columns; an unstable entry gets one cell
                ' spanning those four, so every row has the same width.
                If dfs(i)(j).Instabilita = InstabilitaFondazione.Nessuno Then

                    rtc = New RelTabCella(rtr)
                    ' Signed values are shown here, while the paragraph above reported absolute
                    ' maxima.
                    rtc.Inserisci(dfs(i)(j).EccentricitaX, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots.OpzioniNumero)

                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci(dfs(i)(j).EccentricitaY, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots.OpzioniNumero)

                    rtc = New RelTabCella(rtr)
                    ' PprAsseB tells which cartesian axis B lies along; any value other than AsseX
                    ' or AsseY prints a dash, and PprAsseL below is handled the same way.
                    Select Case dfs(i)(j).PprAsseB
                        Case G2d.AsseCartesiano.AsseX
                            rtc.Inserisci("asse X")
                        Case G2d.AsseCartesiano.AsseY
                            rtc.Inserisci("asse Y")
                        Case Else
                            rtc.Inserisci("-")
                    End Select

                    rtc = New RelTabCella(rtr)
                    Select Case dfs(i)(j).PprAsseL
                        Case G2d.AsseCartesiano.AsseX
                            rtc.Inserisci("asse X")
                        Case G2d.AsseCartesiano.AsseY
                            rtc.Inserisci("asse Y")
                        Case Else
                            rtc.Inserisci("-")
                    End Select

                Else

                    rtc = New RelTabCella(rtr)
                    ' A span of 4 equals the four data columns that follow the label.
                    rtc.IntervalloColonne = 4
                    rtc.Inserisci("Fondazione instabile")

                End If

            Next
        Next

    End Sub

    ''' <summary> Crea descrizione dati fondazione </summary>
    Public Sub DescrizioneDatiFondazione(ByVal dc As IList(Of GeoDatiFondSupCasoCarico), _
                                        ByVal dfs As IList(Of GeoDatiFondSupCircolare()), _
                                        ByVal orel As OpzRelazione)

        ' Circular version of the routine above: each entry has one scalar eccentricity, and the B
        ' and L columns show (u, v) pairs written as lengths instead of axis names.
        Dim nc As Integer
        Dim ni As Integer
        Dim nt As Integer
        Dim ecMax As Double
        Dim ots As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim rp As RelEParagrafo = Nothing
        Dim rtc As RelTabCella = Nothing
        Dim rtr As RelTabRiga = Nothing
        Dim rtb As RelETabella = Nothing

        ' numero di casi esaminati
        nc = Math.Min(dfs.Count, dc.Count)

        ' presenza di instabilità
        nt = 0
        ni = 0
        ' The counting is the same as in the rectangular version; ecMax is the largest absolute
        ' eccentricity among stable entries only.
        ecMax = 0
        For i As Integer = 0 To nc - 1
            For j As Integer = 0 To dfs(i).Length - 1
                nt = nt + 1
                If dfs(i)(j).Instabilita <> InstabilitaFondazione.Nessuno Then
                    ni = ni + 1
                Else
                    ecMax = Math.Max(ecMax, Math.Abs(dfs(i)(j).Eccentricita))
                End If
            Next
        Next

        ' inizio output
        If ni > 0 Then
            rp = New RelEParagrafo(orel.Relazione)
            ' If every entry is unstable, one sentence is written and the method returns early
            ' with no table, as in the rectangular version.
            If ni >= nt Then
                rp.Inserisci("Le sollecitazioni applicate provocano " & _
                             "l'instabilità della fondazione in tutti i casi di carico esaminati.")
                Return
            Else
                rp.Inserisci("Le sollecitazioni applicate provocano l'instabilità della fondazione in ")
                If ni > 1 Then
                    rp.Inserisci(String.Format("{0}", ni))
                    rp.Inserisci(" dei casi di carico esaminati.")
                Else
                    rp.Inserisci(" un caso di carico.")
                End If
            End If
        End If

        rp = New RelEParagrafo(orel.Relazione)
        If ni <= 0 Then
            rp.Inserisci("Le sollecitazioni applicate ")
        Else
            rp.Inserisci("Nei restanti casi, le sollecitazioni applicate ")
        End If
        ' An exact zero selects the no-reduction wording; any other value reports the maximum and
        ' the reduced equivalent rectangle.
        If ecMax = 0 Then
            rp.Inserisci("non provocano eccentricità, ")
            rp.Inserisci("percio' la fondazione non viene ridotta per le verifiche, ")
            rp.Inserisci("ma si adotta un'impronta rettangolare equivalente.")
        Else
            rp.Inserisci("provocano un' eccentricità (max = ")
            rp.Inserisci(ecMax, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots)
            rp.Inserisci("), percio' le verifiche vengono eseguite sulla fondazione ridotta rettangolare equivalente.")
        End If

        ' There are four columns: the label, the eccentricity, and the two (u, v) pairs.
        rtb = New RelETabella(orel.Relazione)

        rtr = New RelTabRiga(rtb)

        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        rtc.Inserisci("Caso")

        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        rtc.Inserisci("ecc.")
        rtc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots.OpzioniSimbolo)

        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        rtc.Inserisci("Asse B")

        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Drawing.Color.LightGray
        rtc.Inserisci("Asse L")

        For i As Integer = 0 To nc - 1
            For j As Integer = 0 To dfs(i).Length - 1

                rtr = New RelTabRiga(rtb)

                rtc = New RelTabCella(rtr)
                rtc.Inserisci(String.Format("{0}-{1}", i + 1, j + 1))

                If dfs(i)(j).Instabilita = InstabilitaFondazione.Nessuno Then

                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci(dfs(i)(j).Eccentricita, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots.OpzioniNumero)

                    ' Each pair is built in one cell from five inserts, "(", u, ", ", v, ")", and
                    ' each number is converted as a length.
                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci("(")
                    rtc.Inserisci(dfs(i)(j).PprAsseB.u, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots.OpzioniNumero)
                    rtc.Inserisci(", ")
                    rtc.Inserisci(dfs(i)(j).PprAsseB.v, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots.OpzioniNumero)
                    rtc.Inserisci(")")

                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci("(")
                    rtc.Inserisci(dfs(i)(j).PprAsseL.u, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots.OpzioniNumero)
                    rtc.Inserisci(", ")
                    rtc.Inserisci(dfs(i)(j).PprAsseL.v, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ots.OpzioniNumero)
                    rtc.Inserisci(")")

                Else

                    rtc = New RelTabCella(rtr)
                    ' A span of 3 covers the eccentricity and both pair columns, so unstable rows
                    ' are as wide as stable ones.
                    rtc.IntervalloColonne = 3
                    rtc.Inserisci("Fondazione instabile")

                End If

            Next
        Next
    End Sub

End Module
