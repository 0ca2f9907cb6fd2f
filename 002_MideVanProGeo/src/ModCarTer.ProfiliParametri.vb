' Draws the per-test parameter columns (Dr, Fi, Su, Vs) of a geotechnical log into an ICadDisegno:
' a title box above each column and a diagram body for SPT bars or CPT lines. The diagram methods
' draw the frame, check that the test has data inside the shared depth window
' m_ddi_zmax..m_ddi_zmin, and run a first pass through OperazioneSptPar/OperazioneCptPar with a
' helper's CalcolaLimiti to find the value range. They then pad that range, draw value and depth
' grid lines, and run a second pass that draws the data. The second pass depends on the first,
' because the helper's scala, v_min and v_max are filled from it. All methods share the vertical
' scale m_ddi_scve, the title height m_ddi_alti, the style fields and the option flags in m_o.
Imports System.Drawing
Imports MideVan.ProGeo.Geo
Imports MideVan.ProGeo.G2d
Imports MideVan.ProGeo.Cad
Imports MideVan.ProGeo.Mat
Imports MideVan.ProGeo.Col
Imports MideVan.Model.IndicazioniDisegno
Imports MideVan.ProGeo.UMis

Partial Public NotInheritable Class ModCarTer
    Inherits ModModello
    ' dati non modificabili

    ' SPT
    Private Sub DisegnaSptPar(ByVal dis As ICadDisegno, ByVal ispt As Integer, ByVal par As Parametro, _
                           ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As Model.IndicazioniDisegno)
        ' Default text options, used only to format the value labels on the grid lines below.
        Dim ozt As UMis.OpzTesto
        ozt = UMis.OpzTesto.Predefinito
        ' quota iniziale e finale da visualizzare
        Dim iqup As Integer
        Dim iqin As Integer
        Dim sptpar As IGeoSondaggioVerticale
        ' riquadro colonna
        Dim pbs As New G2dPunto(p0.x, p0.y - (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve)
        Dim pbd As G2dPunto = pbs.Traslato(lar, 0)
        Dim pad As G2dPunto
        ' The offset here is zmax minus zmax, which is zero, so the top-left corner is p0 itself.
        Dim pas As New G2dPunto(p0.x, p0.y - (m_ddi_zmax - m_ddi_zmax) * m_ddi_scve)
        pad = pas.Traslato(lar, 0)
        Dim poll As G2dPoligono
        poll = New G2dPoligono(4)
        poll.Vertice(0) = pbs
        poll.Vertice(1) = pbd
        poll.Vertice(2) = pad
        poll.Vertice(3) = pas
        dis.AggiungiPoligono(poll, String.Empty, Color.Black, Me.m_str_dgc, Me.m_sre_dgs)
        ' Gets the first and last data indices of this SPT that fall inside the depth window; a
        ' negative index or a reversed pair means nothing can be plotted.
        Geo.IndiciDatiQuote(Me.m_d(ispt), m_ddi_zmax, m_ddi_zmin, iqup, iqin)
        If iqup < 0 OrElse iqin < 0 OrElse iqin < iqup Then
            Dim stetxt As String
            'stampa errore
            stetxt = "Nessuna" & Environment.NewLine & "registrazione"
            ' The message box is anchored at the bottom-right vertex and rotated by pi/2, so its
            ' width is the column height and its height is the column width; its margins are one
            ' twentieth of the column height.
            Dim mars As New G2d.MarginiRett(((poll.Vertice(3)).y - poll.Vertice(0).y) / 20)
            dis.AggiungiCasellaTesto(poll.Vertice(1), poll.Vertice(3).y - poll.Vertice(0).y, poll.Vertice(1).x - poll.Vertice(0).x, _
                                     stetxt, Math.PI / 2, G2d.Allineamento.Centrato, MCAdattamento.Adatta, _
                                     mars, String.Empty, Color.Black, Me.m_ste_tno)
            Return
        End If
        sptpar = Me.m_d.Stratigrafia.SondaggioVerticale()
        Dim zpmin As Double
        Dim zpmax As Double
        ' calcolo intervallo valori in profondita'
        zpmin = 0
        zpmax = 0
        ' A failed pass returns before any scale lines are drawn, leaving only the frame.
        ' The limits and the bars come from the SPT bar chart helper.
        Dim gsb As New GraficoSptBarre With {.dis = dis, .ddi = ind, .i_spt = ispt, .opz_tes = ozt, .p_ori = p0, .par = par, .md_ct = Me}
        ' First pass: each data step is handed to CalcolaLimiti, which collects the value range
        ' into gsb.v_min and gsb.v_max.
        If Not Me.OperazioneSptPar(m_ddi_zmax, m_ddi_zmin, ispt, par, _
                                   AddressOf gsb.CalcolaLimiti) Then
            Return
        End If
        zpmin = gsb.v_min : zpmax = gsb.v_max
        ' gestione caso valori nulli
        If zpmin <= 0.0# AndAlso zpmax <= 0.0# Then
            Return
        End If
        ' gestione caso valori nulli
        ' incongruente con errore gestito sopra
        If zpmax - zpmin < 0.0# Then
            Return
        End If
        ' A single value gets an artificial range, for example 20 becomes 15..21, or 0..21 when
        ' DisDiaSptIn0 pulls the minimum down to zero.
        If zpmax - zpmin = 0.0# Then
            zpmax = zpmin + 1.0#
            zpmin = zpmin - 5
            If Me.m_o.DisDiaSptIn0 Then
                zpmin = Math.Min(zpmin, 0)
            End If
        Else
            ' A real range is widened by 10% on each side, for example 10..30 becomes 8..32, or
            ' 0..32 when the axis must start at zero.
            Dim dz As Double
            dz = zpmax - zpmin
            zpmax = zpmax + 0.1 * dz
            zpmin = zpmin - 0.1 * dz
            If Me.m_o.DisDiaSptIn0 Then
                zpmin = Math.Min(zpmin, 0)
            End If
        End If
        ' Horizontal drawing units per value unit; with a width of 40 and a range of 0..32 this
        ' gives 1.25.
        Dim scapa As Double
        ' un segno sia per asse orizzontale, 106-106-106
        scapa = lar / (zpmax - zpmin)
        ' disegna valori profondita'
        ' valori profondita'
        If Me.m_o.DisDiaQuoVal Then
            Dim dzp As Double
            ' Aims for about five value intervals across the column; the step is passed through
            ' ArrotondaACifraSignificativa with 1 before use.
            dzp = (zpmax - zpmin) / 5
            dzp = ArrotondaACifraSignificativa(dzp, 1)
            Dim zpv As Double
            ' The loop starts from the multiple of the step at or below zpmin, but it adds the
            ' step before testing, so this start value is never drawn itself.
            zpv = Math.Floor(zpmin / dzp) * dzp
            Dim zpmaxp As Double
            zpmaxp = Math.Ceiling(zpmax / dzp) * dzp
            ' With range 8..32 and a step of 5: the start is 5, 10 is skipped as closer than half
            ' a step to 8, lines go at 15, 20 and 25, and 30 ends the loop as closer than half a
            ' step to 32.
            While zpv < zpmaxp - dzp
                ' incremento prima di test
                zpv = zpv + dzp
                ' caso troppo vicini in prof. minimo
                If zpv < zpmin + 0.5 * dzp Then
                    Continue While
                    '  caso troppo vicini in prof. massimo
                ElseIf zpv > zpmax - 0.5 * dzp Then
                    Exit While
                End If
                ' disegna linee e testi valori diagramma
                Dim p1 As G2dPunto
                ' Each value line is vertical: it starts on the top edge at the scaled offset from
                ' zpmin and runs down the full column height.
                p1 = p0.Traslato(scapa * (zpv - zpmin), 0)
                Dim p2 As G2dPunto
                p2 = p0.Traslato(scapa * (zpv - zpmin), -m_ddi_scve * (m_ddi_zmax - m_ddi_zmin))
                Dim val As String
                val = String.Empty
                ' Only the four listed parameters get a label; any other parameter draws the line
                ' with empty text.
                Select Case par
                    'General 10 = "NumPercentuale", Dr
                    Case Parametro.Dr
                        val = String.Format("{0}", Math.Round(zpv, 0))
                    'General 22 = "NumDegreeSimbolo", Degree
                    Case Parametro.Fi
                        val = ind.UMSistema.TestoNumero(zpv, UMisGrandezza.AngoloPiano, ozt.OpzioniNumero)
                    'General 23 = "NumPercentSimbolo", Percent
                    Case Parametro.Su
                        val = ind.UMConvenzioni.TestoNumero(zpv, UMisConvenzioni.Tipologia.Percentuale, ozt.OpzioniNumero)
                    Case Parametro.Vs
                        val = ind.UMSistema.TestoNumero(zpv, UMisGrandezza.Velocita, ozt.OpzioniNumero)
                End Select
                dis.AggiungiSegmento(p1, p2, String.Empty, Color.Gray, m_str_dv1)
                ' The label hangs below the top end of the line, inside the column.
                dis.AggiungiTesto(p1, val, 0, G2d.Allineamento.SottoCentro, String.Empty, Color.Black, m_ste_tpi)
            End While
        End If
        ' profondita'
        If Me.m_o.DisDiaQuoVer Then
            Dim dz As Double
            dz = 100
            dz = ArrotondaACifraSignificativa(dz, 1)
            Dim zv As Double
            ' Depth lines use the same scheme with a step of 100: for a window 0..350, lines fall
            ' at 100, 200 and 300, and 0 is excluded because the start value is never drawn.
            zv = Math.Floor(m_ddi_zmin / dz) * dz
            Dim zmaxp As Double
            zmaxp = Math.Ceiling(m_ddi_zmax / dz) * dz
            While zv < zmaxp - dz
                ' incremento prima di test
                zv = zv + dz
                ' caso troppo vicini in prof. minimo
                If zv < m_ddi_zmin + 0.5 * dz Then
                    Continue While
                    '  caso troppo vicini in prof. massimo
                ElseIf zv > m_ddi_zmax - 0.5 * dz Then
                    Exit While
                End If
                ' disegna linee e testi quote
                Dim pv1 As G2dPunto
                ' Depth zv maps to a y position scve*(zmax - zv) below p0, so zmax lies on the top
                ' edge and zmin on the bottom edge.
                pv1 = p0.Traslato(0, -m_ddi_scve * (m_ddi_zmax - zv))
                Dim pv2 As G2dPunto
                pv2 = p0.Traslato(lar, -m_ddi_scve * (m_ddi_zmax - zv))
                Dim txtz As String
                txtz = String.Format("{0}", Math.Round(zv, 0))
                dis.AggiungiSegmento(pv1, pv2, String.Empty, Color.Gray, m_str_dv1)
            End While
        End If
        ' diagramma
        ' sviluppa da zmax verso zmin cosi'
        ' sovrapposizione e' gestita in altro modo
        gsb.scala = scapa : gsb.v_min = zpmin : gsb.v_max = zpmax
        ' Second pass: the helper now has the scale and padded limits it needs to place each bar;
        ' the return value is ignored because the limits were already checked.
        Me.OperazioneSptPar(m_ddi_zmax, m_ddi_zmin, ispt, par, _
                            AddressOf gsb.DisegnaBarra)
    End Sub
    ' CPT
    Private Sub DisegnaCptParTitolo(ByVal dis As ICadDisegno, ByVal icpt As Integer, ByVal par As Parametro, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As Model.IndicazioniDisegno)
        ' Title box for a CPT column: it spans the column width and rises m_ddi_alti above p0,
        ' sitting over the diagram whose top edge starts at p0.
        Dim oz As UMis.OpzTesto
        oz = UMis.OpzTesto.Predefinito
        ' riquadro titolo colonna
        Dim poll As G2dPoligono
        poll = New G2dPoligono(4)
        poll.Vertice(0) = p0
        poll.Vertice(1) = p0.Traslato(lar, 0)
        poll.Vertice(2) = p0.Traslato(lar, m_ddi_alti)
        poll.Vertice(3) = p0.Traslato(0, m_ddi_alti)
        dis.AggiungiPoligono(poll, String.Empty, Color.Black, Me.m_str_tic, Me.m_sre_tis)
        'titolo
        Dim stetxt As String
        ' The zero-based test index is shown one-based, so index 0 prints as "C.P.T. 1", followed
        ' by the parameter name and its unit symbol on separate lines.
        stetxt = String.Format("C.P.T. {0}", icpt + 1)
        Select Case par
            'General 10 = "NumPercentuale", Dr
            Case Parametro.Dr
                stetxt = stetxt & Environment.NewLine & "Dr" & Environment.NewLine & "[%]"
            'General 22 = "NumDegreeSimbolo", Degree
            Case Parametro.Fi
                stetxt = stetxt & Environment.NewLine & "Ø" & Environment.NewLine & ind.UMSistema.TestoSimbolo(UMisGrandezza.AngoloPiano, oz.OpzioniSimbolo)
            'General 23 = "NumPercentSimbolo", Percent
            Case Parametro.Su
                stetxt = stetxt & Environment.NewLine & "su" & Environment.NewLine & ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Percentuale, oz.OpzioniSimbolo)
            Case Parametro.Vs
                stetxt = stetxt & Environment.NewLine & "vs" & Environment.NewLine & ind.UMSistema.TestoSimbolo(UMisGrandezza.Velocita, oz.OpzioniSimbolo)
        End Select
        ' Margins are one twentieth of the title height; the text is fitted to the box by
        ' MCAdattamento.Adatta.
        Dim mars As New G2d.MarginiRett(m_ddi_alti / 20)
        dis.AggiungiCasellaTesto(p0, lar, m_ddi_alti, stetxt, 0, G2d.Allineamento.Centrato, MCAdattamento.Adatta, _
                                 mars, String.Empty, Color.Black, Me.m_ste_tit)
    End Sub
    ''' <summary>
    ''' Same layout and checks as the SPT column, but it reads the CPT record, uses the line chart
    ''' helper and pads a single value by 1 instead of 5 below.
    ''' </summary>
    Private Sub DisegnaCptPar(ByVal dis As ICadDisegno, ByVal icpt As Integer, ByVal par As Parametro, _
                           ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As Model.IndicazioniDisegno)
        ' quota iniziale e finale da visualizzare
        Dim iqup As Integer
        Dim iqin As Integer
        Dim sptpar As IGeoSondaggioVerticale
        Dim ozt As OpzTesto
        ozt = OpzTesto.Predefinito
        ' riquadro colonna
        Dim poll As G2dPoligono
        Dim pbs As New G2dPunto(p0.x, p0.y - (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve)
        Dim pbd As G2dPunto = pbs.Traslato(lar, 0)
        Dim pad As G2dPunto
        Dim pas As New G2dPunto(p0.x, p0.y - (m_ddi_zmax - m_ddi_zmax) * m_ddi_scve)
        pad = pas.Traslato(lar, 0)
        poll = New G2dPoligono(4)
        poll.Vertice(0) = pbs
        poll.Vertice(1) = pbd
        poll.Vertice(2) = pad
        poll.Vertice(3) = pas
        dis.AggiungiPoligono(poll, String.Empty, Color.Black, Me.m_str_dgc, Me.m_sre_dgs)
        ' The depth check uses this CPT's data, so a test with no readings in the window shows the
        ' rotated message instead of a diagram.
        Geo.IndiciDatiQuote(Me.m_d.ProvaCpt(icpt), m_ddi_zmax, m_ddi_zmin, iqup, iqin)
        If iqup < 0 OrElse iqin < 0 OrElse iqin < iqup Then
            Dim stetxt As String
            'stampa errore
            stetxt = "Nessuna" & Environment.NewLine & "registrazione"
            Dim mars As New G2d.MarginiRett(((poll.Vertice(3)).y - poll.Vertice(0).y) / 20)
            dis.AggiungiCasellaTesto(poll.Vertice(1), poll.Vertice(3).y - poll.Vertice(0).y, poll.Vertice(1).x - poll.Vertice(0).x, _
                                     stetxt, Math.PI / 2, G2d.Allineamento.Centrato, MCAdattamento.Adatta, _
                                     mars, String.Empty, Color.Black, Me.m_ste_tno)
            Return
        End If
        sptpar = Me.m_d.Stratigrafia.SondaggioVerticale()
        Dim zpmin As Double
        Dim zpmax As Double
        ' calcolo intervallo valori in profondita'
        zpmin = 0
        zpmax = 0
        ' The limits and the lines come from the CPT line chart helper.
        Dim gcl As New GraficoCptLinee With {.i_cpt = icpt, .p_ori = p0, .par = par, .md_ct = Me}
        ' First pass over the CPT data through OperazioneCptPar; a false result leaves only the
        ' frame.
        If Not Me.OperazioneCptPar(m_ddi_zmax, m_ddi_zmin, icpt, par, _
                                   AddressOf gcl.CalcolaLimiti) Then
            Return
        End If
        zpmin = gcl.v_min : zpmax = gcl.v_max
        ' gestione caso valori nulli
        If zpmin <= 0.0# AndAlso zpmax <= 0.0# Then
            Return
        End If
        ' gestione caso valori nulli
        ' incongruente con errore gestito sopra
        If zpmax - zpmin < 0.0# Then
            Return
        End If
        If zpmax - zpmin = 0.0# Then
            ' A single value v gives the range v-1..v+1, so scapa stays finite; DisDiaCptIn0 can
            ' still extend the lower end to zero.
            zpmax = zpmin + 1.0#
            zpmin = zpmin - 1
            If Me.m_o.DisDiaCptIn0 Then
                zpmin = Math.Min(zpmin, 0)
            End If
        Else
            Dim dz As Double
            dz = zpmax - zpmin
            zpmax = zpmax + 0.1 * dz
            zpmin = zpmin - 0.1 * dz
            If Me.m_o.DisDiaCptIn0 Then
                zpmin = Math.Min(zpmin, 0)
            End If
        End If
        Dim scapa As Double
        ' un segno sia per asse orizzontale, 106-106-106
        scapa = lar / (zpmax - zpmin)
        ' disegna valori profondita'
        ' valori profondita'
        If Me.m_o.DisDiaQuoVal Then
            Dim dzp As Double
            dzp = (zpmax - zpmin) / 5
            dzp = ArrotondaACifraSignificativa(dzp, 1)
            Dim zpv As Double
            zpv = Math.Floor(zpmin / dzp) * dzp
            Dim zpmaxp As Double
            zpmaxp = Math.Ceiling(zpmax / dzp) * dzp
            While zpv < zpmaxp - dzp
                ' incremento prima di test
                zpv = zpv + dzp
                ' caso troppo vicini in prof. minimo
                If zpv < zpmin + 0.5 * dzp Then
                    Continue While
                    '  caso troppo vicini in prof. massimo
                ElseIf zpv > zpmax - 0.5 * dzp Then
                    Exit While
                End If
                ' disegna linee e testi valori diagramma
                Dim p1 As G2dPunto
                p1 = p0.Traslato(scapa * (zpv - zpmin), 0)
                Dim p2 As G2dPunto
                p2 = p0.Traslato(scapa * (zpv - zpmin), -m_ddi_scve * (m_ddi_zmax - m_ddi_zmin))
                Dim val As String
                val = String.Empty
                Select Case par
                    'General 10 = "NumPercentuale", Dr
                    Case Parametro.Dr
                        val = String.Format("{0}", Math.Round(zpv, 0))
                    'General 22 = "NumDegreeSimbolo", Degree
                    Case Parametro.Fi
                        val = ind.UMSistema.TestoNumero(zpv, UMisGrandezza.AngoloPiano, ozt.OpzioniNumero)
                    'General 23 = "NumPercentSimbolo", Percent
                    Case Parametro.Su
                        val = ind.UMConvenzioni.TestoNumero(zpv, UMisConvenzioni.Tipologia.Percentuale, ozt.OpzioniNumero)
                    Case Parametro.Vs
                        val = ind.UMSistema.TestoNumero(zpv, UMisGrandezza.Velocita, ozt.OpzioniNumero)
                End Select
                dis.AggiungiSegmento(p1, p2, String.Empty, Color.Gray, m_str_dv1)
                dis.AggiungiTesto(p1, val, 0, G2d.Allineamento.SottoCentro, String.Empty, Color.Black, m_ste_tpi)
            End While
        End If
        ' profondita'
        If Me.m_o.DisDiaQuoVer Then
            Dim dz As Double
            dz = 100
            dz = ArrotondaACifraSignificativa(dz, 1)
            Dim zv As Double
            zv = Math.Floor(m_ddi_zmin / dz) * dz
            Dim zmaxp As Double
            zmaxp = Math.Ceiling(m_ddi_zmax / dz) * dz
            While zv < zmaxp - dz
                ' incremento prima di test
                zv = zv + dz
                ' caso troppo vicini in prof. minimo
                If zv < m_ddi_zmin + 0.5 * dz Then
                    Continue While
                    '  caso troppo vicini in prof. massimo
                ElseIf zv > m_ddi_zmax - 0.5 * dz Then
                    Exit While
                End If
                ' disegna linee e testi quote
                Dim pv1 As G2dPunto
                pv1 = p0.Traslato(0, -m_ddi_scve * (m_ddi_zmax - zv))
                Dim pv2 As G2dPunto
                pv2 = p0.Traslato(lar, -m_ddi_scve * (m_ddi_zmax - zv))
                Dim txtz As String
                txtz = String.Format("{0}", Math.Round(zv, 0))
                dis.AggiungiSegmento(pv1, pv2, String.Empty, Color.Gray, m_str_dv1)
            End While
        End If
        ' diagramma
        ' sviluppa da zmax verso zmin cosi'
        ' sovrapposizione e' gestita in altro modo
        Dim pvo As New Dictionary(Of Integer, System.Tuple(Of G2dPolilinea, String)())
        ' The dictionary is handed to the helper through linee and read back after AggiungiPunto
        ' has run over every data step.
        gcl.scala = scapa : gcl.v_min = zpmin : gcl.v_max = zpmax : gcl.linee = pvo
        Me.OperazioneCptPar(m_ddi_zmax, m_ddi_zmin, icpt, par, _
                            AddressOf gcl.AggiungiPunto)
        ' Polylines are drawn after the whole pass rather than point by point, because a line can
        ' only be drawn once all its vertices are known.
        For Each pl As System.Tuple(Of G2dPolilinea, String)() In pvo.Values
            For j As Integer = 0 To pl.Length - 1
                ' Series with fewer than two vertices cannot form a line and are skipped, both
                ' here and for their labels.
                If pl(j).Item1.NumVertici > 1 Then
                    ' Colour depends only on the series position j, so series j has the same
                    ' colour in every dictionary entry.
                    dis.AggiungiPolilinea(pl(j).Item1, String.Empty, Col.Serie5(j, False), Me.m_str_dv0)
                End If
            Next
            ' testi valori
            If Me.m_o.DisDiaTesVal Then
                For j As Integer = 0 To pl.Length - 1
                    If pl(j).Item1.NumVertici > 1 Then
                        Dim ics As Integer
                        ' Labels are spread along the lines: series j is labelled at vertex j mod
                        ' its vertex count, so series 2 with 5 vertices uses vertex 2 and series 7
                        ' with 3 vertices uses vertex 1.
                        ics = j Mod pl(j).Item1.NumVertici
                        dis.AggiungiTesto(pl(j).Item1.Vertice(ics), pl(j).Item2, 0, G2d.Allineamento.SopraCentro, String.Empty, Color.Black, Me.m_ste_tmp)
                    End If
                Next
            End If
        Next
    End Sub
    ' SPT
    Private Sub DisegnaSptStaTitolo(ByVal dis As ICadDisegno, ByVal ispt As Integer, ByVal par As Parametro, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As Model.IndicazioniDisegno)
        ' Title box for an SPT column, built like the CPT title but with the "S.P.T." heading.
        Dim oz As UMis.OpzTesto
        oz = UMis.OpzTesto.Predefinito
        ' riquadro titolo colonna
        Dim poll As G2dPoligono
        poll = New G2dPoligono(4)
        poll.Vertice(0) = p0
        poll.Vertice(1) = p0.Traslato(lar, 0)
        poll.Vertice(2) = p0.Traslato(lar, m_ddi_alti)
        poll.Vertice(3) = p0.Traslato(0, m_ddi_alti)
        dis.AggiungiPoligono(poll, String.Empty, Color.Black, Me.m_str_tic, Me.m_sre_tis)
        'titolo
        Dim stetxt As String
        ' The index is again printed one-based; for any parameter outside the four listed cases,
        ' the title holds only the test heading.
        stetxt = String.Format("S.P.T. {0}", ispt + 1)
        Select Case par
            'General 10 = "NumPercentuale", Dr
            Case Parametro.Dr
                stetxt = stetxt & Environment.NewLine & "Dr" & Environment.NewLine & "[%]"
            'General 22 = "NumDegreeSimbolo", Degree
            Case Parametro.Fi
                stetxt = stetxt & Environment.NewLine & "Ø" & Environment.NewLine & ind.UMSistema.TestoSimbolo(UMisGrandezza.AngoloPiano, oz.OpzioniSimbolo)
            'General 23 = "NumPercentSimbolo", Percent
            Case Parametro.Su
                stetxt = stetxt & Environment.NewLine & "su" & Environment.NewLine & ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Percentuale, oz.OpzioniSimbolo)
            Case Parametro.Vs
                stetxt = stetxt & Environment.NewLine & "vs" & Environment.NewLine & ind.UMSistema.TestoSimbolo(UMisGrandezza.Velocita, oz.OpzioniSimbolo)
        End Select
        Dim mars As New G2d.MarginiRett(m_ddi_alti / 20)
        dis.AggiungiCasellaTesto(p0, lar, m_ddi_alti, stetxt, 0, G2d.Allineamento.Centrato, MCAdattamento.Adatta, _
                                 mars, String.Empty, Color.Black, Me.m_ste_tit)
    End Sub

End Class
