' Draws the vertical profile columns of CPT soundings (qt, fs, ft and u2) and the header boxes of
' the CPT and SPT profiles into an ICadDisegno. Each profile method frames its column, gets the
' value range over the depth window m_ddi_zmax..m_ddi_zmin, pads it and turns it into a horizontal
' scale. It can add value and elevation grid lines, then draws the samples as one polyline. A
' header method builds its box upward from the same p0 and width lar, while a profile grows
' downward from it, so the header sits over its column. All of them share the depth window, the
' vertical scale m_ddi_scve, the header height m_ddi_alti, the options in m_o and the data in m_d.
Imports [IS].Generale
Imports [IS].Generale.G2d
Imports [IS].Generale.Geo
Imports [IS].Generale.Mat
Imports [IS].Geotecnica
Imports System.Drawing
Imports [IS].Generale.USistema
Imports [IS].Generale.Cad
Imports [IS].Generale.Model
Imports [IS].Geo

Partial Public NotInheritable Class ModCarTer
    Inherits ModModello

    'variabili disegno

#Region "Disegno Profili"

    ''' <summary>
    ''' Plots qt against elevation for CPT number icpt. Depth maps to y as p0.y - m_ddi_scve *
    ''' (m_ddi_zmax - z), so m_ddi_zmax lies on p0 and deeper samples go down. The value maps to x
    ''' as p0.x + (qt - minQt) * scVerQt, so the padded minimum lies on the left edge and the padded
    ''' maximum lies at lar.
    ''' </summary>
    Private Sub DisegnaCptQt(ByVal dis As ICadDisegno, ByVal icpt As Integer, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As Model.IndicazioniDisegno)

        Dim iQt0 As Integer, iQt1 As Integer
        Dim sondaggio As IGeoSondaggioVerticale
        Dim OpzTxt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        'griglia
        Dim p01 As New G2dPunto(p0.x, p0.y - (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve)
        Dim p02 As G2dPunto = p01.Traslato(lar, 0)
        ' The offset (m_ddi_zmax - m_ddi_zmax) is zero, so p11 and p12 lie at p0's height and the
        ' frame spans the whole depth window.
        Dim p11 As New G2dPunto(p0.x, p0.y - (m_ddi_zmax - m_ddi_zmax) * m_ddi_scve)
        Dim p12 As G2dPunto = p11.Traslato(lar, 0)
        Dim gri As New G2dPoligono(4)
        gri.Vertice(0) = p01
        gri.Vertice(1) = p02
        gri.Vertice(2) = p12
        gri.Vertice(3) = p11
        dis.AggiungiPoligono(gri, "", Color.Black, m_str_dgc, m_sre_dgs)

        ' The vertical sounding of the stratigraphy feeds both the range search and the per-sample
        ' qt, because qt is derived rather than read directly.
        sondaggio = m_d.Stratigrafia.SondaggioVerticale
        Dim minQt As Double
        Dim maxQt As Double
        ' The frame is drawn before this check, so a CPT with no usable range still leaves an
        ' empty column in the sheet.
        If Not Geo.QtMinMax(m_d.ProvaCpt(icpt), sondaggio, m_d.IntOpzCalcolo.OpzioniCpt, m_ddi_zmax, m_ddi_zmin, minQt, maxQt) Then Exit Sub

        'controllo zero
        If minQt <= 0 AndAlso maxQt <= 0 Then Exit Sub


        ' The span decides the scale. A flat range gets a fixed ±5 band, and any other range is
        ' widened by 10% on each side so that the curve does not touch the frame.
        Dim difQt As Double = maxQt - minQt
        Dim scVerQt As Double

        'scala verticale
        If difQt < 0 Then
            ' Exiting here leaves the frame with no curve.
            Exit Sub

        ElseIf difQt = 0 Then
            ' With a flat range the scale is still finite. For example, minQt = maxQt = 4 gives
            ' the band -1..9, and with lar = 30 that makes scVerQt = 3.
            maxQt = minQt + 5
            minQt -= 5
            ' When the option to start from zero is set, the axis is stretched down to zero and
            ' never raised. For example, a band of 3..13 becomes 0..13.
            If m_o.DisDiaCptIn0 Then minQt = Math.Min(minQt, 0)
            scVerQt = lar / (maxQt - minQt)
        Else
            ' Worked case: 2..12 has dif = 10 and becomes 1..13. With lar = 30, scVerQt = 30/12 =
            ' 2.5, or 30/13 ≈ 2.31 if the axis is forced to start at zero.
            Dim dif As Double = maxQt - minQt
            maxQt = maxQt + 0.1 * dif
            minQt = minQt - 0.1 * dif
            If m_o.DisDiaCptIn0 Then minQt = Math.Min(minQt, 0)
            scVerQt = lar / (maxQt - minQt)
        End If

        'linee ausiliarie qt
        If m_o.DisDiaQuoVal Then
            ' The target is about five intervals across the padded span, and the step is then
            ' rounded by ArrotondaACifraSignificativa with 1.
            Dim deltaQt As Double = (maxQt - minQt) / 5
            deltaQt = ArrotondaACifraSignificativa(deltaQt, 1)
            ' Snapping both ends to multiples of the step makes the grid values round numbers. For
            ' example, with step 2 and span 1..13 the bounds are 0 and 14.
            Dim minQtG As Double = Math.Floor(minQt / deltaQt) * deltaQt
            Dim maxQtG As Double = Math.Ceiling(maxQt / deltaQt) * deltaQt

            ' Continuing that example, the loop visits 2, 4, …, 12 and stops once minQtG reaches
            ' maxQtG - deltaQt = 12. The value 2 is drawn because it is not below 1 + 1, and 12 is
            ' drawn because it is not above 13 - 1.
            Do While minQtG < maxQtG - deltaQt
                minQtG = minQtG + deltaQt
                ' Values within half a step of the left edge are skipped so that their labels do
                ' not crowd the frame. Values near the right edge end the loop, since all later
                ' values lie further right.
                If minQtG < minQt + 0.5 * deltaQt Then

                ElseIf minQtG > maxQt - 0.5 * deltaQt Then
                    Exit Do
                Else
                    ' Each value line runs down the whole depth window, from the top of the column
                    ' to m_ddi_zmin.
                    Dim p01G As G2dPunto = p0.Traslato(scVerQt * (minQtG - minQt), 0)
                    Dim p02G As G2dPunto = p0.Traslato(scVerQt * (minQtG - minQt), -m_ddi_scve * (m_ddi_zmax - m_ddi_zmin))

                    ' The label is formatted with the stress convention of the drawing's unit
                    ' settings, so it matches the unit shown in the header.
                    Dim testo As String = ind.UMConvenzioni.TestoNumero(minQtG, UMisConvenzioni.Tipologia.Tensioni, OpzTxt.OpzioniNumero)

                    dis.AggiungiSegmento(p01G, p02G, "", Color.Gray, m_str_dv1)

                    dis.AggiungiTesto(p01G, testo, 0, G2d.Allineamento.SottoCentro, "", Color.Black, m_ste_tpi)
                End If
            Loop
        End If
        If m_o.DisDiaQuoVer Then
            ' The elevation grid uses a fixed step that is passed through the same rounding as the
            ' value step.
            Dim deltaZ As Double = 100
            deltaZ = ArrotondaACifraSignificativa(deltaZ, 1)
            ' For example, a window from -350 to 0 with step 100 gives the bounds -400 and 0.
            ' Lines are drawn at -300, -200 and -100, and no line is drawn at the frame edges.
            Dim minZG As Double = Math.Floor(m_ddi_zmin / deltaZ) * deltaZ
            Dim maxZG As Double = Math.Ceiling(m_ddi_zmax / deltaZ) * deltaZ

            Do While minZG < maxZG - deltaZ
                minZG = minZG + deltaZ
                If minZG < m_ddi_zmin + 0.5 * deltaZ Then

                ElseIf minZG > m_ddi_zmax - 0.5 * deltaZ Then
                    Exit Do
                Else
                    ' Horizontal lines use the same depth mapping as the curve, so they line up
                    ' with the samples and cross the full width lar.
                    Dim p01G As G2dPunto = p0.Traslato(0, -m_ddi_scve * (m_ddi_zmax - minZG))
                    Dim p02G As G2dPunto = p0.Traslato(lar, -m_ddi_scve * (m_ddi_zmax - minZG))
                    Dim testo As String = String.Format("{0}", Math.Round(minZG, 0))
                    dis.AggiungiSegmento(p01G, p02G, "", Color.Gray, m_str_dv1)
                End If
            Loop
        End If

        ' IndiciDatiQuote gives the first and last sample indexes whose elevations fall in the
        ' window. The polyline covers exactly that inclusive range.
        Geo.IndiciDatiQuote(m_d.ProvaCpt(icpt), m_ddi_zmax, m_ddi_zmin, iQt0, iQt1)

        ' The polyline is sized for the inclusive index range, and vertex i - iQt0 holds sample i,
        ' so vertex slots start from zero.
        Dim polQc As New G2dPolilinea(iQt1 - iQt0 + 1)

        For i As Integer = iQt0 To iQt1
            ' qt is computed for each sample from the sounding and the CPT options, the same
            ' inputs used by QtMinMax, so the curve stays within the scaled range.
            Dim QT As Double = GeoInterpretazione.CalcolaQt(sondaggio, m_d.ProvaCpt(icpt), i, m_d.IntOpzCalcolo.OpzioniCpt)

            polQc.Vertice(i - iQt0) = New G2dPunto(p0.x + (QT - minQt) * scVerQt, p0.y - m_ddi_scve * (m_ddi_zmax - m_d.ProvaCpt(icpt).Z(i)))
        Next

        ' The curve colour comes from the drawing options, while the grid lines stay gray.
        dis.AggiungiPolilinea(polQc, "", m_o.DisDiaColCptQc, m_str_dv0)

    End Sub

    ''' <summary>
    ''' Header box above p0: it rises by m_ddi_alti, opposite to the downward profile column. The
    ''' text reads "C.P.T. n", then the symbol, then the stress unit.
    ''' </summary>
    Private Sub DisegnaCptFsTitolo(ByVal dis As ICadDisegno, ByVal icpt As Integer, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As Model.IndicazioniDisegno)
        Dim OpzTxt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        Dim pol As New G2dPoligono(4)
        pol.Vertice(0) = p0
        pol.Vertice(1) = p0.Traslato(lar, 0)
        pol.Vertice(2) = p0.Traslato(lar, m_ddi_alti)
        pol.Vertice(3) = p0.Traslato(0, m_ddi_alti)
        dis.AggiungiPoligono(pol, "", Color.Black, m_str_tic, m_sre_tis)

        ' The index is zero-based, so index 0 is shown as "C.P.T. 1".
        Dim lista As String = String.Format("C.P.T. {0}", icpt + 1)

        lista &= System.Environment.NewLine
        lista &= "fs"
        lista &= System.Environment.NewLine & ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Tensioni, OpzTxt.OpzioniSimbolo)
        ' The text margin is a twentieth of the header height, for example 1 when m_ddi_alti is
        ' 20.
        Dim OpzCas As New MarginiRett(m_ddi_alti / 20)

        ' The text box covers the same rectangle as the frame drawn above, and Adatta is passed as
        ' the fitting mode.
        dis.AggiungiCasellaTesto(p0, lar, m_ddi_alti, lista, _
            0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, OpzCas, "", Color.Black, m_ste_tit)
    End Sub

    ''' <summary>
    ''' Plots fs for CPT number icpt, using the same frame, padding, grids and mappings as
    ''' DisegnaCptQt. Unlike qt, fs is read from the test with Geo.FsInd and needs no sounding or
    ''' calculation options.
    ''' </summary>
    Private Sub DisegnaCptFs(ByVal dis As ICadDisegno, ByVal icpt As Integer, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As Model.IndicazioniDisegno)

        Dim minFs As Double, maxFs As Double
        Dim iQt0 As Integer, iQt1 As Integer
        Dim OpzTxt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        'griglia
        Dim p01 As New G2dPunto(p0.x, p0.y - (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve)
        Dim p02 As G2dPunto = p01.Traslato(lar, 0)
        Dim p11 As New G2dPunto(p0.x, p0.y - (m_ddi_zmax - m_ddi_zmax) * m_ddi_scve)
        Dim p12 As G2dPunto = p11.Traslato(lar, 0)
        Dim gri As New G2dPoligono(4)
        gri.Vertice(0) = p01
        gri.Vertice(1) = p02
        gri.Vertice(2) = p12
        gri.Vertice(3) = p11
        dis.AggiungiPoligono(gri, "", Color.Black, m_str_dgc, m_sre_dgs)

        ' FsMinMax takes only the test and the depth window, matching the raw per-sample reading
        ' used for the curve.
        If Not Geo.FsMinMax(m_d.ProvaCpt(icpt), m_ddi_zmax, m_ddi_zmin, minFs, maxFs) Then Exit Sub

        'controllo zero
        If minFs <= 0 AndAlso maxFs <= 0 Then Exit Sub

        ' The span rules match qt: a flat range becomes a ±5 band, and any other range gets 10%
        ' padding and an optional zero start.
        Dim difFs As Double = maxFs - minFs
        Dim scVerFs As Double

        'scala verticale
        If difFs < 0 Then
            Exit Sub

        ElseIf difFs = 0 Then
            maxFs = minFs + 5
            minFs -= 5
            If m_o.DisDiaCptIn0 Then minFs = Math.Min(minFs, 0)
            scVerFs = lar / (maxFs - minFs)
        Else
            Dim dif As Double = maxFs - minFs
            maxFs = maxFs + 0.1 * dif
            minFs = minFs - 0.1 * dif
            If m_o.DisDiaCptIn0 Then minFs = Math.Min(minFs, 0)
            scVerFs = lar / (maxFs - minFs)
        End If

        'linee ausiliarie qt
        If m_o.DisDiaQuoVal Then
            ' Value grid lines are built as for qt. For example, a padded span of 0..50 with step
            ' 10 gives lines at 10, 20, 30 and 40.
            Dim deltaFs As Double = (maxFs - minFs) / 5
            deltaFs = ArrotondaACifraSignificativa(deltaFs, 1)
            Dim minFsG As Double = Math.Floor(minFs / deltaFs) * deltaFs
            Dim maxfsG As Double = Math.Ceiling(maxFs / deltaFs) * deltaFs

            Do While minFsG < maxfsG - deltaFs
                minFsG = minFsG + deltaFs
                If minFsG < minFs + 0.5 * deltaFs Then

                ElseIf minFsG > maxFs - 0.5 * deltaFs Then
                    Exit Do
                Else
                    Dim p01G As G2dPunto = p0.Traslato(scVerFs * (minFsG - minFs), 0)
                    Dim p02G As G2dPunto = p0.Traslato(scVerFs * (minFsG - minFs), -m_ddi_scve * (m_ddi_zmax - m_ddi_zmin))

                    Dim testo As String = ind.UMConvenzioni.TestoNumero(minFsG, UMisConvenzioni.Tipologia.Tensioni, OpzTxt.OpzioniNumero)

                    dis.AggiungiSegmento(p01G, p02G, "", Color.Gray, m_str_dv1)

                    dis.AggiungiTesto(p01G, testo, 0, G2d.Allineamento.SottoCentro, "", Color.Black, m_ste_tpi)
                End If
            Loop
        End If
        If m_o.DisDiaQuoVer Then
            Dim deltaZ As Double = 100
            deltaZ = ArrotondaACifraSignificativa(deltaZ, 1)
            Dim minZG As Double = Math.Floor(m_ddi_zmin / deltaZ) * deltaZ
            Dim maxZG As Double = Math.Ceiling(m_ddi_zmax / deltaZ) * deltaZ

            Do While minZG < maxZG - deltaZ
                minZG = minZG + deltaZ
                If minZG < m_ddi_zmin + 0.5 * deltaZ Then

                ElseIf minZG > m_ddi_zmax - 0.5 * deltaZ Then
                    Exit Do
                Else
                    Dim p01G As G2dPunto = p0.Traslato(0, -m_ddi_scve * (m_ddi_zmax - minZG))
                    Dim p02G As G2dPunto = p0.Traslato(lar, -m_ddi_scve * (m_ddi_zmax - minZG))
                    Dim testo As String = String.Format("{0}", Math.Round(minZG, 0))
                    dis.AggiungiSegmento(p01G, p02G, "", Color.Gray, m_str_dv1)
                End If
            Loop
        End If

        ' The sample range comes from the same window, so the frames, grids and curves of the
        ' columns stay aligned in depth.
        Geo.IndiciDatiQuote(m_d.ProvaCpt(icpt), m_ddi_zmax, m_ddi_zmin, iQt0, iQt1)

        Dim polQc As New G2dPolilinea(iQt1 - iQt0 + 1)

        For i As Integer = iQt0 To iQt1
            ' Geo.FsInd supplies the sample value, which is placed with the shared depth mapping.
            polQc.Vertice(i - iQt0) = New G2dPunto(p0.x + (Geo.FsInd(m_d.ProvaCpt(icpt), i) - minFs) * scVerFs, p0.y - m_ddi_scve * (m_ddi_zmax - m_d.ProvaCpt(icpt).Z(i)))
        Next

        ' The fs curve is drawn with the DisDiaColCptFs colour option.
        dis.AggiungiPolilinea(polQc, "", m_o.DisDiaColCptFs, m_str_dv0)

    End Sub

    ''' <summary>
    ''' Builds the header for the ft column in the same layout as the fs header, with "ft" as the
    ''' symbol line.
    ''' </summary>
    Private Sub DisegnaCptFtTitolo(ByVal dis As ICadDisegno, ByVal icpt As Integer, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As Model.IndicazioniDisegno)
        Dim OpzTxt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        Dim pol As New G2dPoligono(4)
        pol.Vertice(0) = p0
        pol.Vertice(1) = p0.Traslato(lar, 0)
        pol.Vertice(2) = p0.Traslato(lar, m_ddi_alti)
        pol.Vertice(3) = p0.Traslato(0, m_ddi_alti)
        dis.AggiungiPoligono(pol, "", Color.Black, m_str_tic, m_sre_tis)

        Dim lista As String = String.Format("C.P.T. {0}", icpt + 1)

        lista &= System.Environment.NewLine & "ft"
        ' The unit line uses the stress convention, like the fs and qt headers.
        lista &= System.Environment.NewLine & ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Tensioni, OpzTxt.OpzioniSimbolo)
        Dim OpzCas As New MarginiRett(m_ddi_alti / 20)

        dis.AggiungiCasellaTesto(p0, lar, m_ddi_alti, lista, _
            0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, OpzCas, "", Color.Black, m_ste_tit)
    End Sub

    ''' <summary>
    ''' Plots ft for CPT number icpt. As with qt, each value is computed from the sounding and the
    ''' CPT options, and the range comes from FtMinMax with the same inputs. The frame, padding,
    ''' grids and mappings follow DisegnaCptQt.
    ''' </summary>
    Private Sub DisegnaCptFt(ByVal dis As ICadDisegno, ByVal icpt As Integer, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As Model.IndicazioniDisegno)

        Dim minFs As Double, maxFs As Double
        Dim iQt0 As Integer, iQt1 As Integer
        Dim sondaggio As IGeoSondaggioVerticale
        Dim OpzTxt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        'griglia
        Dim p01 As New G2dPunto(p0.x, p0.y - (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve)
        Dim p02 As G2dPunto = p01.Traslato(lar, 0)
        Dim p11 As New G2dPunto(p0.x, p0.y - (m_ddi_zmax - m_ddi_zmax) * m_ddi_scve)
        Dim p12 As G2dPunto = p11.Traslato(lar, 0)
        Dim gri As New G2dPoligono(4)
        gri.Vertice(0) = p01
        gri.Vertice(1) = p02
        gri.Vertice(2) = p12
        gri.Vertice(3) = p11
        dis.AggiungiPoligono(gri, "", Color.Black, m_str_dgc, m_sre_dgs)

        ' The sounding is needed both by FtMinMax and by CalcolaFt for each sample.
        sondaggio = m_d.Stratigrafia.SondaggioVerticale
        ' A false result leaves only the frame, as in the other profiles.
        If Not Geo.FtMinMax(m_d.ProvaCpt(icpt), sondaggio, m_d.IntOpzCalcolo.OpzioniCpt, m_ddi_zmax, m_ddi_zmin, minFs, maxFs) Then Exit Sub

        'controllo zero
        If minFs <= 0 AndAlso maxFs <= 0 Then Exit Sub


        ' Worked case: a range of 0.1..0.5 has dif = 0.4 and becomes 0.06..0.54. If the option to
        ' start from zero is set, it becomes 0..0.54.
        Dim difFs As Double = maxFs - minFs
        Dim scVerFs As Double

        'scala verticale
        If difFs < 0 Then
            Exit Sub

        ElseIf difFs = 0 Then
            maxFs = minFs + 5
            minFs -= 5
            If m_o.DisDiaCptIn0 Then minFs = Math.Min(minFs, 0)
            scVerFs = lar / (maxFs - minFs)
        Else
            Dim dif As Double = maxFs - minFs
            maxFs = maxFs + 0.1 * dif
            minFs = minFs - 0.1 * dif
            If m_o.DisDiaCptIn0 Then minFs = Math.Min(minFs, 0)
            scVerFs = lar / (maxFs - minFs)
        End If

        'linee ausiliarie qt
        If m_o.DisDiaQuoVal Then
            ' With the padded span 0..0.54 the raw step is 0.108, which is then rounded by
            ' ArrotondaACifraSignificativa before the grid bounds are snapped.
            Dim deltaFs As Double = (maxFs - minFs) / 5
            deltaFs = ArrotondaACifraSignificativa(deltaFs, 1)
            Dim minFsG As Double = Math.Floor(minFs / deltaFs) * deltaFs
            Dim maxfsG As Double = Math.Ceiling(maxFs / deltaFs) * deltaFs

            Do While minFsG < maxfsG - deltaFs
                minFsG = minFsG + deltaFs
                If minFsG < minFs + 0.5 * deltaFs Then

                ElseIf minFsG > maxFs - 0.5 * deltaFs Then
                    Exit Do
                Else
                    Dim p01G As G2dPunto = p0.Traslato(scVerFs * (minFsG - minFs), 0)
                    Dim p02G As G2dPunto = p0.Traslato(scVerFs * (minFsG - minFs), -m_ddi_scve * (m_ddi_zmax - m_ddi_zmin))

                    Dim testo As String = ind.UMConvenzioni.TestoNumero(minFsG, UMisConvenzioni.Tipologia.Tensioni, OpzTxt.OpzioniNumero)

                    dis.AggiungiSegmento(p01G, p02G, "", Color.Gray, m_str_dv1)

                    dis.AggiungiTesto(p01G, testo, 0, G2d.Allineamento.SottoCentro, "", Color.Black, m_ste_tpi)
                End If
            Loop
        End If
        If m_o.DisDiaQuoVer Then
            Dim deltaZ As Double = 100
            deltaZ = ArrotondaACifraSignificativa(deltaZ, 1)
            Dim minZG As Double = Math.Floor(m_ddi_zmin / deltaZ) * deltaZ
            Dim maxZG As Double = Math.Ceiling(m_ddi_zmax / deltaZ) * deltaZ

            Do While minZG < maxZG - deltaZ
                minZG = minZG + deltaZ
                If minZG < m_ddi_zmin + 0.5 * deltaZ Then

                ElseIf minZG > m_ddi_zmax - 0.5 * deltaZ Then
                    Exit Do
                Else
                    Dim p01G As G2dPunto = p0.Traslato(0, -m_ddi_scve * (m_ddi_zmax - minZG))
                    Dim p02G As G2dPunto = p0.Traslato(lar, -m_ddi_scve * (m_ddi_zmax - minZG))
                    Dim testo As String = String.Format("{0}", Math.Round(minZG, 0))
                    dis.AggiungiSegmento(p01G, p02G, "", Color.Gray, m_str_dv1)
                End If
            Loop
        End If

        Geo.IndiciDatiQuote(m_d.ProvaCpt(icpt), m_ddi_zmax, m_ddi_zmin, iQt0, iQt1)

        Dim polQc As New G2dPolilinea(iQt1 - iQt0 + 1)

        For i As Integer = iQt0 To iQt1
            ' The computed ft uses the same minimum and scale found from FtMinMax, so samples map
            ' inside 0..lar.
            Dim Ft As Double = GeoInterpretazione.CalcolaFt(sondaggio, m_d.ProvaCpt(icpt), i, m_d.IntOpzCalcolo.OpzioniCpt)

            polQc.Vertice(i - iQt0) = New G2dPunto(p0.x + (Ft - minFs) * scVerFs, p0.y - m_ddi_scve * (m_ddi_zmax - m_d.ProvaCpt(icpt).Z(i)))
        Next

        ' The ft curve is drawn with the same colour option as the fs curve.
        dis.AggiungiPolilinea(polQc, "", m_o.DisDiaColCptFs, m_str_dv0)
    End Sub

    ''' <summary>
    ''' Builds the pore-pressure header, and its symbol line reads "u2".
    ''' </summary>
    Private Sub DisegnaCptU123Titolo(ByVal dis As ICadDisegno, ByVal icpt As Integer, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As Model.IndicazioniDisegno)

        Dim OpzTxt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        Dim pol As New G2dPoligono(4)
        pol.Vertice(0) = p0
        pol.Vertice(1) = p0.Traslato(lar, 0)
        pol.Vertice(2) = p0.Traslato(lar, m_ddi_alti)
        pol.Vertice(3) = p0.Traslato(0, m_ddi_alti)
        dis.AggiungiPoligono(pol, "", Color.Black, m_str_tic, m_sre_tis)

        Dim lista As String = String.Format("C.P.T. {0}", icpt + 1)

        lista &= System.Environment.NewLine & "u2"
        lista &= System.Environment.NewLine & ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Tensioni, OpzTxt.OpzioniSimbolo)
        Dim OpzCas As New MarginiRett(m_ddi_alti / 20)

        dis.AggiungiCasellaTesto(p0, lar, m_ddi_alti, lista, _
            0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, OpzCas, "", Color.Black, m_ste_tit)
    End Sub

    ''' <summary>
    ''' Plots u2 for CPT number icpt, using the frame, padding, grids and mappings of DisegnaCptQt.
    ''' The values are read with Geo.U2Ind.
    ''' </summary>
    Private Sub DisegnaCptU123(ByVal dis As ICadDisegno, ByVal icpt As Integer, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As Model.IndicazioniDisegno)
        'lettura dati
        Dim minPn As Double, maxPn As Double, minU1 As Double, maxU1 As Double, minU2 As Double, maxU2 As Double
        Dim iQt0 As Integer, iQt1 As Integer
        Dim OpzTxt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        'griglia
        Dim p01 As New G2dPunto(p0.x, p0.y - (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve)
        Dim p02 As G2dPunto = p01.Traslato(lar, 0)
        Dim p11 As New G2dPunto(p0.x, p0.y - (m_ddi_zmax - m_ddi_zmax) * m_ddi_scve)
        Dim p12 As G2dPunto = p11.Traslato(lar, 0)
        Dim gri As New G2dPoligono(4)
        gri.Vertice(0) = p01
        gri.Vertice(1) = p02
        gri.Vertice(2) = p12
        gri.Vertice(3) = p11
        dis.AggiungiPoligono(gri, "", Color.Black, m_str_dgc, m_sre_dgs)

        ' UMinMax returns ranges for three series, but only the u2 pair sets the scale here. The
        ' zero check that follows also tests only u2.
        If Not Geo.UMinMax(m_d.ProvaCpt(icpt), m_ddi_zmax, m_ddi_zmin, minPn, maxPn, minU2, maxU2, minU1, maxU1) Then Exit Sub

        'controllo zero
        If minU2 <= 0 AndAlso maxU2 <= 0 Then Exit Sub

        ' The span rules are the same as for the other columns: a flat range gets a ±5 band, and
        ' any other range gets 10% padding and an optional zero start.
        Dim difU2 As Double = maxU2 - minU2
        Dim scVerU2 As Double

        'scala verticale
        If difU2 < 0 Then
            Exit Sub

        ElseIf difU2 = 0 Then
            maxU2 = minU2 + 5
            minU2 -= 5
            If m_o.DisDiaCptIn0 Then minU2 = Math.Min(minU2, 0)
            scVerU2 = lar / (maxU2 - minU2)
        Else
            Dim dif As Double = maxU2 - minU2
            maxU2 = maxU2 + 0.1 * dif
            minU2 = minU2 - 0.1 * dif
            If m_o.DisDiaCptIn0 Then minU2 = Math.Min(minU2, 0)
            scVerU2 = lar / (maxU2 - minU2)
        End If

        'linee ausiliarie qt
        If m_o.DisDiaQuoVal Then
            ' Value grid lines for u2 use stress-formatted labels, like qt and fs.
            Dim deltaU2 As Double = (maxU2 - minU2) / 5
            deltaU2 = ArrotondaACifraSignificativa(deltaU2, 1)
            Dim minU2G As Double = Math.Floor(minU2 / deltaU2) * deltaU2
            Dim maxU2G As Double = Math.Ceiling(maxU2 / deltaU2) * deltaU2

            Do While minU2G < maxU2G - deltaU2
                minU2G = minU2G + deltaU2
                If minU2G < minU2 + 0.5 * deltaU2 Then

                ElseIf minU2G > maxU2 - 0.5 * deltaU2 Then
                    Exit Do
                Else
                    Dim p01G As G2dPunto = p0.Traslato(scVerU2 * (minU2G - minU2), 0)
                    Dim p02G As G2dPunto = p0.Traslato(scVerU2 * (minU2G - minU2), -m_ddi_scve * (m_ddi_zmax - m_ddi_zmin))

                    Dim testo As String = ind.UMConvenzioni.TestoNumero(minU2G, UMisConvenzioni.Tipologia.Tensioni, OpzTxt.OpzioniNumero)

                    dis.AggiungiSegmento(p01G, p02G, "", Color.Gray, m_str_dv1)

                    dis.AggiungiTesto(p01G, testo, 0, G2d.Allineamento.SottoCentro, "", Color.Black, m_ste_tpi)
                End If
            Loop
        End If
        If m_o.DisDiaQuoVer Then
            Dim deltaZ As Double = 100
            deltaZ = ArrotondaACifraSignificativa(deltaZ, 1)
            Dim minZG As Double = Math.Floor(m_ddi_zmin / deltaZ) * deltaZ
            Dim maxZG As Double = Math.Ceiling(m_ddi_zmax / deltaZ) * deltaZ

            Do While minZG < maxZG - deltaZ
                minZG = minZG + deltaZ
                If minZG < m_ddi_zmin + 0.5 * deltaZ Then

                ElseIf minZG > m_ddi_zmax - 0.5 * deltaZ Then
                    Exit Do
                Else
                    Dim p01G As G2dPunto = p0.Traslato(0, -m_ddi_scve * (m_ddi_zmax - minZG))
                    Dim p02G As G2dPunto = p0.Traslato(lar, -m_ddi_scve * (m_ddi_zmax - minZG))
                    Dim testo As String = String.Format("{0}", Math.Round(minZG, 0))
                    dis.AggiungiSegmento(p01G, p02G, "", Color.Gray, m_str_dv1)
                End If
            Loop
        End If

        ' The samples are limited to the shared depth window.
        Geo.IndiciDatiQuote(m_d.ProvaCpt(icpt), m_ddi_zmax, m_ddi_zmin, iQt0, iQt1)

        Dim polQc As New G2dPolilinea(iQt1 - iQt0 + 1)

        For i As Integer = iQt0 To iQt1

            ' Each u2 sample is offset from the padded minimum and placed with the shared depth
            ' mapping.
            polQc.Vertice(i - iQt0) = New G2dPunto(p0.x + (Geo.U2Ind(m_d.ProvaCpt(icpt), i) - minU2) * scVerU2, p0.y - m_ddi_scve * (m_ddi_zmax - m_d.ProvaCpt(icpt).Z(i)))
        Next

        ' The u2 curve is drawn with the DisDiaColCptPn colour option.
        dis.AggiungiPolilinea(polQc, "", m_o.DisDiaColCptPn, m_str_dv0)
    End Sub

#End Region

#Region "Disegno Profili S.P.T."

    ''' <summary>
    ''' Builds the header box of an SPT parameter column, in the same box and text layout as the CPT
    ''' headers. The symbol and unit lines depend on par.
    ''' </summary>
    Private Sub DisegnaSptParTitolo(ByVal dis As ICadDisegno, ByVal ispt As Integer, ByVal par As Geo.Parametro, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As Model.IndicazioniDisegno)
        Dim OpzTxt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        Dim pol As New G2dPoligono(4)
        pol.Vertice(0) = p0
        pol.Vertice(1) = p0.Traslato(lar, 0)
        pol.Vertice(2) = p0.Traslato(lar, m_ddi_alti)
        pol.Vertice(3) = p0.Traslato(0, m_ddi_alti)
        dis.AggiungiPoligono(pol, "", Color.Black, m_str_tic, m_sre_tis)

        ' The index is zero-based, so index 0 is shown as "S.P.T. 1".
        Dim lista As String = String.Format("S.P.T. {0}", ispt + 1)
        ' There is no Case Else, so any other parameter produces a header with only the "S.P.T. n"
        ' line.
        Select Case par
            Case Geo.Parametro.Dr
                ' Dr is written with a fixed percent unit, so it does not follow the unit
                ' settings.
                lista &= System.Environment.NewLine & "Dr"
                lista &= System.Environment.NewLine & "[%]"

            ' The angle unit comes from the unit system, while cohesion uses the stress convention,
            ' as the CPT headers do.
            Case Geo.Parametro.Fi
                lista &= System.Environment.NewLine & "Ø"
                lista &= System.Environment.NewLine & ind.UMSistema.TestoSimbolo(UMisGrandezza.AngoloPiano, OpzTxt.OpzioniSimbolo)

            Case Geo.Parametro.Su
                lista &= System.Environment.NewLine & "su"
                lista &= System.Environment.NewLine & ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Tensioni, OpzTxt.OpzioniSimbolo)

            Case Geo.Parametro.Vs
                ' The velocity unit comes from the unit system, like the angle unit.
                lista &= System.Environment.NewLine & "vs"
                lista &= System.Environment.NewLine & ind.UMSistema.TestoSimbolo(UMisGrandezza.Velocita, OpzTxt.OpzioniSimbolo)
        End Select

        Dim OpzCas As New MarginiRett(m_ddi_alti / 20)

        ' The header text is fitted with the Adatta mode inside the m_ddi_alti-high box, using a
        ' margin of a twentieth of that height.
        dis.AggiungiCasellaTesto(p0, lar, m_ddi_alti, lista, _
            0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, OpzCas, "", Color.Black, m_ste_tit)
    End Sub

#End Region

End Class
