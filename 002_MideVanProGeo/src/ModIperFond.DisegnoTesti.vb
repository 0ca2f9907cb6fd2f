' Draws the text layer of a foundation check drawing. Three small labelled squares, PO, PV and PL,
' sit beside the plan, the elevation and the limit-plane view. A square summary table reports the
' uplift, overturning, bearing-capacity and sliding checks for one load case and load. Geometry
' comes from m_d.Fondazione. Results come from m_r, indexed by m_ddi_icas, m_ddi_isol and
' m_ddi_nondr. The check types that apply come from m_d.CasTipoVerificaGeo and CasTipoVerificaEqu.
' Each box picks its look from the text style made active just before AggiungiCasellaTesto,
' because the colour passed is always black.
Imports MideVan.Model
Imports MideVan.ProGeo.Geo
Imports MideVan.ProGeo.GeoFondSup

Partial Public NotInheritable Class ModIperFond
  Inherits ModModello

#Region "Stili"


#End Region

#Region "Riferimenti organizzati"

#Region "Dati diretto"

#End Region

#End Region

  ''' <summary>
  ''' Builds every label through dis. ind supplies the unit symbols and number formatting. Table
  ''' cells are placed as fractions of the frame's width and height. The same StringBuilder is
  ''' cleared and refilled for each cell, so every block starts with stb.Length = 0.
  ''' </summary>
  Private Sub DisegnaTesti(ByVal dis As ICadDisegno, _
                           ByVal ind As IndicazioniDisegno)
    ' A negative index in either field means no load is selected. Only a red error message at the
    ' origin is drawn, and every later lookup by index is skipped. When data or options do not
    ' pass their check, the message is the first problem it finds.
    If (m_ddi_icas < 0 OrElse m_ddi_isol < 0) Then
      Dim el As New ErrAscoltaElenco()
      Dim txt As String = "Errore: non sono definite sollecitazioni"
      ' Both checks run, data before options, because the sum evaluates both operands. They share
      ' the list el.
      If m_d.Controlla(el) + m_o.Controlla(el) > 0 Then txt = "Errore: " & el(0).Testo
      ' Style index 0 is used only for the error text; the other labels use the m_ste_* styles.
      dis.Stili.AttivaStileTesto(0)
      dis.AggiungiTesto(G2dPunto.Zero, txt,
                                       0, G2d.Allineamento.Centrato, String.Empty, Drawing.Color.Red)
      Exit Sub
    End If

    'Settaggi
    Dim opzt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

    ' Plan centre and footprint extents. bope also fixes the table size and every cell margin
    ' below.
    Dim centrope As G3dPunto = m_d.Fondazione.CentroPianoPosa
    Dim aope As Double = m_d.Fondazione.IngombroPianoPosaX
    Dim bope As Double = m_d.Fondazione.IngombroPianoPosaY

    'Perimetro fondazione superiore
    Dim ptv As New G2dPoligono(4)
    ' Upper-right corner of the PO square, 28 units beyond the footprint corner. The other
    ' vertices step 16 left and 16 down. With centre (0,0), a=100 and b=60, the corner is (78,58)
    ' and the square runs from (62,42) to (78,58).
    ptv.Vertice(2) = New G2dPunto(centrope.X + 0.5 * aope + 28, centrope.Y + 0.5 * bope + 28)
    ptv.Vertice(3) = ptv.Vertice(2).Traslato(-16, 0)
    ptv.Vertice(0) = ptv.Vertice(3).Traslato(0, -16)
    ptv.Vertice(1) = ptv.Vertice(2).Traslato(0, -16)
    dis.Stili.AttivaStileTesto(m_ste_qse)
    dis.AggiungiCasellaTesto(ptv.Vertice(0), ptv.Vertice(1).X - ptv.Vertice(0).X, ptv.Vertice(2).Y - ptv.Vertice(1).Y, _
                             "PO", 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.8000000000000002), String.Empty, Drawing.Color.Black)

    'Perimetro piano di posa superiore
    Dim ptp As New G2dPoligono(4)
    ' Lower-right corner of the PV square. It is in the same column as PO, so its lower-left x is
    ' also centre + a/2 + 12, and its base is at m_ddi_zmin - 28 + m_ddi_pv_dy.
    ptp.Vertice(1) = New G2dPunto(centrope.X + 0.5 * aope + 28, m_ddi_zmin - 28 + m_ddi_pv_dy)
    ptp.Vertice(0) = ptp.Vertice(1).Traslato(-16, 0)
    ptp.Vertice(2) = ptp.Vertice(1).Traslato(0, 16)
    ptp.Vertice(3) = ptp.Vertice(0).Traslato(0, 16)
    dis.Stili.AttivaStileTesto(m_ste_qse)
    dis.AggiungiCasellaTesto(ptp.Vertice(0), ptp.Vertice(1).X - ptp.Vertice(0).X, ptp.Vertice(2).Y - ptp.Vertice(1).Y, _
                             "PV", 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.8000000000000002), String.Empty, Drawing.Color.Black)

    'Perimetro piano limite
    Dim ptpl As New G2dPoligono(4)
    ' Lower-left corner of the PL square. It is on the same row as PV. Its x is the left edge of
    ' the table frame below. For example, m_ddi_pl_x1=200, m_ddi_pl_y0=0, centre y 0 and b=60 give
    ' 200 - 58 = 142.
    ptpl.Vertice(0) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - centrope.Y - 0.5 * bope - 28), m_ddi_zmin - 28 + m_ddi_pv_dy)
    ptpl.Vertice(1) = ptpl.Vertice(0).Traslato(16, 0)
    ptpl.Vertice(2) = ptpl.Vertice(1).Traslato(0, 16)
    ptpl.Vertice(3) = ptpl.Vertice(0).Traslato(0, 16)
    dis.Stili.AttivaStileTesto(m_ste_qse)
    dis.AggiungiCasellaTesto(ptpl.Vertice(0), ptpl.Vertice(1).X - ptpl.Vertice(0).X, ptpl.Vertice(2).Y - ptpl.Vertice(1).Y, _
                             "PL", 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.8000000000000002), String.Empty, Drawing.Color.Black)

    'Perimetro combinato
    Dim pt As New G2dPoligono(4)
    ' The table frame spans b + 56 in both x and y, so it is square. Its x range is shifted by
    ' m_ddi_pl_x1 + m_ddi_pl_y0 - centre y, and its y range matches the footprint plus 28 on each
    ' side.
    pt.Vertice(0) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - centrope.Y - 0.5 * bope - 28), centrope.Y - 0.5 * bope - 28)
    pt.Vertice(1) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - centrope.Y + 0.5 * bope + 28), centrope.Y - 0.5 * bope - 28)
    pt.Vertice(2) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - centrope.Y + 0.5 * bope + 28), centrope.Y + 0.5 * bope + 28)
    pt.Vertice(3) = New G2dPunto(m_ddi_pl_x1 + (m_ddi_pl_y0 - centrope.Y - 0.5 * bope - 28), centrope.Y + 0.5 * bope + 28)
    ' cax and cay are equal, both b + 56. With b=60 each is 116, and every cell below is a
    ' fraction of them.
    Dim cax As Double = pt.Vertice(1).X - pt.Vertice(0).X
    Dim cay As Double = pt.Vertice(2).Y - pt.Vertice(1).Y

    Dim stAcq As String = String.Empty
    ' m_ddi_nondr selects undrained conditions. It is also passed to every geotechnical result
    ' lookup.
    If (m_ddi_nondr) Then
      stAcq = "condizioni non drenate"
    Else
      stAcq = "condizioni drenate"
    End If


    ' These defaults are read only under the same Nessuno test at 274 and 328, so they never reach
    ' the drawing. A Boolean set to Nothing is False.
    Dim SolqApp As Double = 0
    Dim SolqLim As Double = 0
    Dim SolMargqFs As Double? = Nothing
    Dim SolMargqVer As InstabilitaFondazione = Nothing
    Dim SolMargqSup As Boolean = Nothing
    Dim SolHApp As Double = 0
    Dim SolHLim As Double = 0
    Dim SolMargHFs As Double? = Nothing
    Dim SolMargHsup As Boolean = Nothing
    ' With Nessuno the bearing and sliding results are not fetched, and their boxes read "non
    ' prevista".
    If (m_d.CasTipoVerificaGeo(m_ddi_icas) <> Comportamento.Nessuno) Then
      SolqApp = m_r.PresQapp(m_ddi_icas, m_ddi_isol, m_ddi_nondr)
      SolqLim = m_r.PresQlim(m_ddi_icas, m_ddi_isol, m_ddi_nondr)
      SolMargqFs = m_r.VerCapPorFs(m_ddi_icas, m_ddi_isol, m_ddi_nondr)
      SolMargqVer = m_r.VerCapPorInstabile(m_ddi_icas, m_ddi_isol, m_ddi_nondr)
      SolMargqSup = m_r.VerCapPorSuperata(m_ddi_icas, m_ddi_isol, m_ddi_nondr)
      SolHApp = m_r.ScorHapp(m_ddi_icas, m_ddi_isol, m_ddi_nondr)
      SolHLim = m_r.ScorHlim(m_ddi_icas, m_ddi_isol, m_ddi_nondr)
      SolMargHFs = m_r.VerResScoFs(m_ddi_icas, m_ddi_isol, m_ddi_nondr)
      SolMargHsup = m_r.VerResScoSuperata(m_ddi_icas, m_ddi_isol, m_ddi_nondr)
    End If

    ' These equilibrium values are read only under the same flag tests that fill them. A null or
    ' zero margin both print as 0.00 through GetValueOrDefault(0).
    Dim SolMargMribSup As Boolean = False
    Dim SolMargMribFs As Double? = Nothing
    Dim SolMargMTribSup As Boolean = False
    Dim SolMargMTribFs As Double? = 0#
    ' CasTipoVerificaEqu is tested as a bit mask, so overturning and uplift can each be on or off
    ' independently. The False and True arguments give the foundation alone and the foundation
    ' with its subgrade.
    If ((m_d.CasTipoVerificaEqu(m_ddi_icas) And ModTipoVerificaEqu.Ribaltamento) = ModTipoVerificaEqu.Ribaltamento) Then
      SolMargMribSup = m_r.VerEquRibSuperata(m_ddi_icas, m_ddi_isol, False)
      SolMargMribFs = m_r.VerEquRibFs(m_ddi_icas, m_ddi_isol, False)
      SolMargMTribSup = m_r.VerEquRibSuperata(m_ddi_icas, m_ddi_isol, True)
      SolMargMTribFs = m_r.VerEquRibFs(m_ddi_icas, m_ddi_isol, True)
    End If
    Dim SolMargMslvSup As Boolean = False
    Dim SolMargMslvFs As Double? = Nothing
    If ((m_d.CasTipoVerificaEqu(m_ddi_icas) And ModTipoVerificaEqu.Sollevamento) = ModTipoVerificaEqu.Sollevamento) Then
      SolMargMslvSup = m_r.VerEquSolSuperata(m_ddi_icas, m_ddi_isol)
      SolMargMslvFs = m_r.VerEquSolFs(m_ddi_icas, m_ddi_isol)
    End If

    Dim stb As New System.Text.StringBuilder
    ' Indices are shown 1-based: icas 0 and isol 2 print "Caso 1-3". The case name and the
    ' drainage condition follow on separate lines.
    stb.AppendFormat("Caso {0}-{1}", m_ddi_icas + 1, m_ddi_isol + 1)
    stb.AppendLine()
    stb.Append(m_d.CasNome(m_ddi_icas))
    stb.AppendLine()
    stb.Append(stAcq)
    dis.Stili.AttivaStileTesto(m_ste_rti)
    ' The header takes the top fifth of the frame, from 0.8 to 1.0 of cay, across the full width.
    ' Margins are 0.02 of b, which is 1.2 for b=60.
    dis.AggiungiCasellaTesto(pt.Vertice(0).Traslato(0, 0.8 * cay), cax, 0.2 * cay, _
                             stb.ToString, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.02 * bope), String.Empty, Drawing.Color.Black)

    'Verifica a sollevamento:
    Dim stsle As String = String.Format("SOLLEVAMENTO {0}", ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Forze, opzt.OpzioniSimbolo))
    dis.Stili.AttivaStileTesto(m_ste_rti)
    ' Title of the upper-left cell, on the band from 0.68 to 0.78 of cay. The x offset here is a
    ' fixed 0.5 unit, not a fraction of cax.
    dis.AggiungiCasellaTesto(pt.Vertice(0).Traslato(0.5, 0.68 * cay), 0.5 * cax, 0.1 * cay, _
                             stsle, 0, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.02 * bope), String.Empty, Drawing.Color.Black)
    If ((m_d.CasTipoVerificaEqu(m_ddi_icas) And ModTipoVerificaEqu.Sollevamento) = ModTipoVerificaEqu.Sollevamento) Then
      ' Clears the header text so the uplift cell starts empty.
      stb.Length = 0
      stb.AppendFormat("V sta. = {0}", ind.UMConvenzioni.TestoNumero(m_r.VerEquSolNsta(m_ddi_icas, m_ddi_isol), UMisConvenzioni.Tipologia.Forze, opzt.OpzioniNumero))
      stb.AppendLine()
      stb.AppendFormat("V upl. = {0}", ind.UMConvenzioni.TestoNumero(m_r.VerEquSolNupl(m_ddi_icas, m_ddi_isol), UMisConvenzioni.Tipologia.Forze, opzt.OpzioniNumero))
      stb.AppendLine()
      If (SolMargMslvSup) Then
        ' Margins above 100 print as "SI (>100)". For example, 250.3 shows the cap, while 3.456
        ' shows "SI (3.46)".
        If (SolMargMslvFs.GetValueOrDefault(0) > 100) Then
          stb.Append("Verifica: SI (>100)")
        Else
          stb.AppendFormat("Verifica: SI ({0:N2})", SolMargMslvFs.GetValueOrDefault(0))
        End If
        ' Passed checks use m_ste_ves and failed ones use m_ste_ven. The style only has to be
        ' active by the time the box is added.
        dis.Stili.AttivaStileTesto(m_ste_ves)
      Else
        stb.AppendFormat("Verifica: NO ({0:N2})", SolMargMslvFs.GetValueOrDefault(0))
        dis.Stili.AttivaStileTesto(m_ste_ven)
      End If
      ' The result cell fills the band from 0.45 to 0.68 of cay in the left half.
      dis.AggiungiCasellaTesto(pt.Vertice(0).Traslato(0, 0.45 * cay), 0.5 * cax, 0.23 * cay, _
                               stb.ToString, 0, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.02 * bope), String.Empty, Drawing.Color.Black)
    Else
      ' m_ste_rte marks cells for checks that are not planned for this case.
      dis.Stili.AttivaStileTesto(m_ste_rte)
      dis.AggiungiCasellaTesto(pt.Vertice(0).Traslato(0, 0.45 * cay), 0.5 * cax, 0.23 * cay, _
                               "Verifica" & Environment.NewLine & _
                               "a sollevamento" & Environment.NewLine & _
                               "non prevista", _
                               0, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.02 * bope), String.Empty, Drawing.Color.Black)
    End If

    'Verifica a ribaltamento:
    Dim stsrb As String = String.Format("RIBALTAMENTO {0}", ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.CoppieEMomenti, opzt.OpzioniSimbolo))
    dis.Stili.AttivaStileTesto(m_ste_rti)
    ' The overturning title and results take the right half of the upper bands.
    dis.AggiungiCasellaTesto(pt.Vertice(0).Traslato(0.5 * cax, 0.68 * cay), 0.5 * cax, 0.1 * cay, _
                             stsrb, 0, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.02 * bope), String.Empty, Drawing.Color.Black)
    If ((m_d.CasTipoVerificaEqu(m_ddi_icas) And ModTipoVerificaEqu.Ribaltamento) = ModTipoVerificaEqu.Ribaltamento) Then
      ' With an active subgrade, the right half splits into two quarter-width cells: the
      ' foundation alone at 0.5 of cax, and the foundation with subgrade at 0.75.
      If m_d.Fondazione.SottofondoAttivo Then
        stb.Length = 0
        stb.AppendLine("Fondazione:")
        stb.AppendFormat("M sta. = {0}", ind.UMConvenzioni.TestoNumero(m_r.VerEquRibMsta(m_ddi_icas, m_ddi_isol, False), UMisConvenzioni.Tipologia.CoppieEMomenti, opzt.OpzioniNumero))
        stb.AppendLine()
        stb.AppendFormat("M rib. = {0}", ind.UMConvenzioni.TestoNumero(m_r.VerEquRibMrib(m_ddi_icas, m_ddi_isol, False), UMisConvenzioni.Tipologia.CoppieEMomenti, opzt.OpzioniNumero))
        stb.AppendLine()
        If (SolMargMribSup) Then
          If (SolMargMribFs.GetValueOrDefault(0) > 100) Then
            stb.Append("Verifica: SI (>100)")
          Else
            stb.AppendFormat("Verifica: SI ({0:N2})", SolMargMribFs.GetValueOrDefault(0))
          End If
          dis.Stili.AttivaStileTesto(m_ste_ves)
        Else
          dis.Stili.AttivaStileTesto(m_ste_ven)
          stb.AppendFormat("Verifica: NO ({0:N2})", SolMargMribFs.GetValueOrDefault(0))
        End If
        dis.AggiungiCasellaTesto(pt.Vertice(0).Traslato(0.5 * cax, 0.45 * cay), 0.25 * cax, 0.23 * cay, _
                                 stb.ToString, 0, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.02 * bope), String.Empty, Drawing.Color.Black)

        stb.Length = 0
        stb.AppendLine("Fond.+sott.:")
        stb.AppendFormat("M sta. = {0}", ind.UMConvenzioni.TestoNumero(m_r.VerEquRibMsta(m_ddi_icas, m_ddi_isol, True), UMisConvenzioni.Tipologia.CoppieEMomenti, opzt.OpzioniNumero))
        stb.AppendLine()
        stb.AppendFormat("M rib. = {0}", ind.UMConvenzioni.TestoNumero(m_r.VerEquRibMrib(m_ddi_icas, m_ddi_isol, True), UMisConvenzioni.Tipologia.CoppieEMomenti, opzt.OpzioniNumero))
        stb.AppendLine()
        If (SolMargMTribSup) Then
          If (SolMargMTribFs.GetValueOrDefault(0) > 100) Then
            stb.Append("Verifica: SI (>100)")
          Else
            stb.AppendFormat("Verifica: SI ({0:N2})", SolMargMTribFs.GetValueOrDefault(0))
          End If
          dis.Stili.AttivaStileTesto(m_ste_ves)
        Else
          stb.AppendFormat("Verifica: NO ({0:N2})", SolMargMTribFs.GetValueOrDefault(0))
          dis.Stili.AttivaStileTesto(m_ste_ven)
        End If
        dis.AggiungiCasellaTesto(pt.Vertice(0).Traslato(0.75 * cax, 0.45 * cay), 0.25 * cax, 0.23 * cay, _
                                 stb.ToString, 0, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.02 * bope), String.Empty, Drawing.Color.Black)
      Else
        ' Without a subgrade, one half-width cell shows the foundation-only moments. Here the
        ' margin has no >100 cap.
        stb.Length = 0
        stb.AppendFormat("M sta. = {0}", ind.UMConvenzioni.TestoNumero(m_r.VerEquRibMsta(m_ddi_icas, m_ddi_isol, False), UMisConvenzioni.Tipologia.CoppieEMomenti, opzt.OpzioniNumero))
        stb.AppendLine()
        stb.AppendFormat("M rib. = {0}", ind.UMConvenzioni.TestoNumero(m_r.VerEquRibMrib(m_ddi_icas, m_ddi_isol, False), UMisConvenzioni.Tipologia.CoppieEMomenti, opzt.OpzioniNumero))
        stb.AppendLine()
        If (SolMargMribSup) Then
          stb.AppendFormat("Verifica: SI ({0:N2})", SolMargMribFs.GetValueOrDefault(0))
          dis.Stili.AttivaStileTesto(m_ste_ves)
        Else
          stb.AppendFormat("Verifica: NO ({0:N2})", SolMargMribFs.GetValueOrDefault(0))
          dis.Stili.AttivaStileTesto(m_ste_ven)
        End If
        dis.AggiungiCasellaTesto(pt.Vertice(0).Traslato(0.5 * cax, 0.45 * cay), 0.5 * cax, 0.23 * cay, _
                                 stb.ToString, 0, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.02 * bope), String.Empty, Drawing.Color.Black)
      End If
    Else
      dis.Stili.AttivaStileTesto(m_ste_rte)
      dis.AggiungiCasellaTesto(pt.Vertice(0).Traslato(0.5 * cax, 0.45 * cay), 0.5 * cax, 0.23 * cay, _
                               "Verifica" & Environment.NewLine & _
                               "a ribaltamento" & Environment.NewLine & _
                               "non prevista", _
                               0, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.02 * bope), String.Empty, Drawing.Color.Black)
    End If


    'Verifica capacità portante:
    Dim stpor As String = String.Format("CAP.POR. {0}", ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Tensioni, opzt.OpzioniSimbolo))
    dis.Stili.AttivaStileTesto(m_ste_rti)
    ' Bearing-capacity title on the lower band, from 0.33 to 0.43 of cay, in the left half.
    dis.AggiungiCasellaTesto(pt.Vertice(0).Traslato(0, 0.33 * cay), 0.5 * cax, 0.1 * cay, _
                             stpor, 0, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.02 * bope), String.Empty, Drawing.Color.Black)
    If (m_d.CasTipoVerificaGeo(m_ddi_icas) <> Comportamento.Nessuno) Then
      stb.Length = 0
      ' The same opzt carries this rounding into the sliding numbers. Sliding runs under the same
      ' test, so it always sees the change. The uplift and overturning numbers above used the
      ' defaults.
      opzt.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
      opzt.OpzioniNumero.OrdinePredefinito = 0

      ' When m_ddi_cecv is set, the applied and limit pressures are shown. Otherwise the cell
      ' gives the reason from SolMargqVer, and any value not listed falls to the incomplete-data
      ' text.
      If (m_ddi_cecv) Then
        stb.AppendFormat("q app. = {0}", ind.UMConvenzioni.TestoNumero(SolqApp, UMisConvenzioni.Tipologia.Tensioni, opzt.OpzioniNumero))
        stb.AppendLine()
        stb.AppendFormat("q lim. = {0}", ind.UMConvenzioni.TestoNumero(SolqLim, UMisConvenzioni.Tipologia.Tensioni, opzt.OpzioniNumero))
      Else
        Select Case SolMargqVer
          Case InstabilitaFondazione.NTrazione
            stb.AppendLine("Fondazione instabile.")
            stb.AppendLine()
            stb.AppendLine("Sollecitazione di trazione.")
          Case InstabilitaFondazione.NNulloEMomento
            stb.AppendLine("Fondazione instabile.")
            stb.AppendLine()
            stb.AppendLine("Sforzo normale nullo, momento non nullo.")
          Case InstabilitaFondazione.AreaRidottaNulla
            stb.AppendLine("Fondazione instabile.")
            stb.AppendLine()
            stb.AppendLine("Area ridotta nulla.")
          Case Else
            stb.AppendLine("Calcolo non eseguito.")
            stb.AppendLine()
            stb.AppendLine("Dati incompleti o incongruenti.")
        End Select
      End If
      ' A blank line separates the details from the verdict. Bearing capacity and sliding print
      ' the margin without a >100 cap.
      stb.AppendLine()
      If (SolMargqSup) Then
        stb.AppendFormat("Verifica: SI ({0:N2})", SolMargqFs.GetValueOrDefault(0))
        dis.Stili.AttivaStileTesto(m_ste_ves)
      Else
        stb.AppendFormat("Verifica: NO ({0:N2})", SolMargqFs.GetValueOrDefault(0))
        dis.Stili.AttivaStileTesto(m_ste_ven)
      End If
      ' The bearing result fills the bottom-left cell, from 0 to 0.33 of cay.
      dis.AggiungiCasellaTesto(pt.Vertice(0), 0.5 * cax, 0.33 * cay, _
                               stb.ToString, 0, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.02 * bope), String.Empty, Drawing.Color.Black)
    Else
      dis.Stili.AttivaStileTesto(m_ste_rte)
      dis.AggiungiCasellaTesto(pt.Vertice(0), 0.5 * cax, 0.33 * cay, _
                               "Verifica" & Environment.NewLine & _
                               "di cap. portante" & Environment.NewLine & _
                               "non prevista", _
                               0, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.02 * bope), String.Empty, Drawing.Color.Black)
    End If


    'Scorrimento:
    Dim stscr As String = String.Format("SCORRIMENTO {0}", ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Forze, opzt.OpzioniSimbolo))
    dis.Stili.AttivaStileTesto(m_ste_rti)
    dis.AggiungiCasellaTesto(pt.Vertice(0).Traslato(0.5 * cax, 0.33 * cay), 0.5 * cax, 0.1 * cay, _
                             stscr, 0, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.02 * bope), String.Empty, Drawing.Color.Black)
    If (m_d.CasTipoVerificaGeo(m_ddi_icas) <> Comportamento.Nessuno) Then
      stb.Length = 0
      ' When m_ddi_cech is set, the applied and limit horizontal forces are shown. Otherwise only
      ' a note that sliding resistance is undefined appears, followed by the verdict.
      If (m_ddi_cech) Then
        stb.AppendFormat("H app. = {0}", ind.UMConvenzioni.TestoNumero(SolHApp, UMisConvenzioni.Tipologia.Forze, opzt.OpzioniNumero))
        stb.AppendLine()
        stb.AppendFormat("H lim. = {0}", ind.UMConvenzioni.TestoNumero(SolHLim, UMisConvenzioni.Tipologia.Forze, opzt.OpzioniNumero))
      Else
        stb.AppendLine("Resistenza a scorrimento indefinita.")
      End If
      stb.AppendLine()
      If (SolMargHsup) Then
        stb.AppendFormat("Verifica: SI ({0:N2})", SolMargHFs.GetValueOrDefault(0))
        dis.Stili.AttivaStileTesto(m_ste_ves)
      Else
        stb.AppendFormat("Verifica: NO ({0:N2})", SolMargHFs.GetValueOrDefault(0))
        dis.Stili.AttivaStileTesto(m_ste_ven)
      End If
      ' The sliding result fills the bottom-right cell, mirroring the bearing cell at 0.5 of cax.
      dis.AggiungiCasellaTesto(pt.Vertice(0).Traslato(0.5 * cax, 0), 0.5 * cax, 0.33 * cay, _
                               stb.ToString, 0, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.02 * bope), String.Empty, Drawing.Color.Black)

    Else
      dis.Stili.AttivaStileTesto(m_ste_rte)
      dis.AggiungiCasellaTesto(pt.Vertice(0).Traslato(0.5 * cax, 0), 0.5 * cax, 0.33 * cay, _
                               "Verifica" & Environment.NewLine & _
                               "a scorrimento" & Environment.NewLine & _
                               "non prevista", _
                               0, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(0.02 * bope), String.Empty, Drawing.Color.Black)
    End If
  End Sub

End Class
