' Draws per-load-case diagrams of vertical stress along the pile into a CAD drawing, together with
' the horizontal elevation lines they sit beside. DisegnaDiagrammaValori builds one rectangular
' column for a single case and plots total stress, pore pressure and the Sigma1v curve against
' elevation on one shared horizontal scale. DisegnaDiagrammiPortate draws level lines for strata,
' water tables and pile ends, then calls DisegnaDiagrammaPortate for every case index from
' m_ddi_icas0 to m_ddi_icas1. Both methods take their layout sizes from the m_ddi_* fields and
' their options from m_o. Because dis.Stili keeps whatever hatch, line and text style was last
' activated, every draw call is preceded by the style activations it depends on.
Option Strict On
Option Explicit On

Imports System.Drawing
Imports MideVan.IS

Partial Public NotInheritable Class ModPortaPal
  Inherits ModModello

#Region "Dichiarazioni"

#Region "Variabili Private"

#End Region

#Region "Variabili Derivate"

#Region "Verticali"

#End Region

#End Region

#End Region


#Region "Disegno method"

#Region "ModModello interface"

  ''' <summary>
  ''' Draws the column for load case ic: a filled rectangle spanning the elevations of the case's
  ''' values, optional elevation ticks, min/max scale labels, the three stress curves, a border and
  ''' three title boxes stacked above it.
  ''' </summary>
  Private Sub DisegnaDiagrammaValori(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno, ByVal ic As Integer)

    ' Returns without drawing when there are no strata or ic is outside 0..PortNumero-1, so the
    ' m_r.Portate(ic) read below is never out of range.
    If m_d.Stratigrafia.StrNumero <= 0 Then Exit Sub
    If ic < 0 Then Exit Sub
    If ic >= m_r.PortNumero Then Exit Sub

    Dim ut As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    Dim flag_testo As String = String.Empty

    Dim stm As RisPortate = m_r.Portate(ic)

    Dim dy As Double

    Dim ds As Double
    ' Horizontal offset of this column, where k = ic - m_ddi_icas0 is its position among the drawn
    ' cases: ds = dxdg*(k+1) + lardg*k. With dxdg=1 and lardg=3, column 0 has ds=1 and column 1
    ' has ds=2+3=5, so each column is one gap plus one width further left.
    ds = m_ddi_dxdg * (ic + 1 - m_ddi_icas0) + m_ddi_lardg * (ic - m_ddi_icas0)


    'limiti solo per il disegno
    Dim l_xn As Double
    Dim l_xp As Double
    Dim l_yn As Double
    Dim l_yp As Double
    ' Bounding box of the two pile ends, widened by m_ddi_larstsx on the low side and by
    ' m_ddi_larstdx on the high side.
    l_xn = Math.Min(m_d.Palo.P0.x, m_d.Palo.P1.x) - m_ddi_larstsx
    l_yn = Math.Min(m_d.Palo.P0.y, m_d.Palo.P1.y) - m_ddi_larstsx
    l_xp = Math.Max(m_d.Palo.P0.x, m_d.Palo.P1.x) + m_ddi_larstdx
    l_yp = Math.Max(m_d.Palo.P0.y, m_d.Palo.P1.y) + m_ddi_larstdx

    'intersezione superficie topografica-asse palo
    'e trasformazione punto su palo in punto su verticale
    Dim Pin As G2dPunto
    ' Intersects surface 0 with a vertical line through x=l_xn that starts at height l_yp; only
    ' Pin.x is used afterwards, as the reference from which columns are shifted left.
    m_d.Stratigrafia.StrIntersecaSup(0, New G2dPunto(l_xn, l_yp), New G2dVettore(0, 1), Pin)

    ' Top-right corner of the column, at the elevation of the first value; QcZ(0) is read
    ' unconditionally, so the case is expected to hold at least one value.
    Dim Pi As New G2dPunto(Pin.x - ds, stm.Valori.QcZ(0).Coordinata)

    ' Vertices run top-right, top-left, bottom-left, bottom-right, so vertex 2 and vertex 3 are
    ' the bottom corners used for the scale labels.
    Dim poT As New G2dPoligono(4)
    poT.Vertice(0) = Pi

    poT.Vertice(1) = poT.Vertice(0).Traslato(-m_ddi_lardg, 0)
    ' Height of the column is the first elevation minus the last; the rectangle extends downward
    ' only when elevations decrease along the list.
    dy = stm.Valori.QcZ(0).Coordinata - stm.Valori.QcZ(stm.Valori.QcNumero - 1).Coordinata
    poT.Vertice(2) = poT.Vertice(1).Traslato(0, -dy)
    poT.Vertice(3) = poT.Vertice(0).Traslato(0, -dy)

    'DISEGNA CONTORNO RETTANGOLARE
    dis.Stili.AttivaStileRetino("Predefinito")
    ' The background fill is drawn first with a hidden outline so that the curves and ticks drawn
    ' afterwards lie on top of it; the visible border is added near the end.
    dis.Stili.AttivaStileTratto("Nascosto")
    dis.AggiungiPoligono(poT, String.Empty, m_o.DisDiaColSfo)

    'trova valori minimi e massimi delle tensioni totali
    Dim TsMin As Double
    Dim TsMax As Double
    Dim PuMin As Double
    Dim PuMax As Double
    Dim SsMin As Double
    Dim SsMax As Double

    ' Minimum and maximum of each quantity over all points from 0 to QcNumero-1.
    stm.Valori.QcMinMaxSigmav(0, stm.Valori.QcNumero - 1, TsMin, TsMax)
    stm.Valori.QcMinMaxSigma1v(0, stm.Valori.QcNumero - 1, SsMin, SsMax)
    stm.Valori.QcMinMaxPressNeut(0, stm.Valori.QcNumero - 1, PuMin, PuMax)
    ' One range covers all three curves so they share a single horizontal scale and can be
    ' compared directly.
    Dim min_tot As Double = Math.Min(Math.Min(TsMin, SsMin), PuMin)
    Dim max_tot As Double = Math.Max(Math.Max(TsMax, SsMax), PuMax)

    ' Optional light grey tick across the column at the elevation of each value.
    If m_o.DisDiaQuoNot Then
      Dim Ql As G2dPunto
      Dim Qr As G2dPunto
      For ix As Integer = 0 To stm.Valori.QcNumero - 1
        Ql = New G2dPunto(poT.Vertice(1).x, stm.Valori.QcZ(ix).Coordinata)
        Qr = New G2dPunto(poT.Vertice(0).x, stm.Valori.QcZ(ix).Coordinata)

        dis.Stili.AttivaStileRetino("Predefinito")
        dis.Stili.AttivaStileTratto(m_stt_dgg)
        dis.AggiungiSegmento(Ql, Qr, String.Empty, Color.LightGray)

        dis.Stili.AttivaStileTesto(m_ste_qno)
        dis.Stili.AttivaStileTratto("Nascosto")
        dis.Stili.AttivaStileRetino("Nascosto")
        flag_testo = ind.UMConvenzioni.TestoNumero(stm.Valori.QcZ(ix).Coordinata, UMisConvenzioni.Tipologia.Lunghezze, ut.OpzioniNumero)
        ' The elevation label sits half of CalDzMax to the left of the column's left edge.
        dis.AggiungiTesto(Ql.Traslato(-0.5 * m_o.CalDzMax, 0), flag_testo, 0, G2d.Allineamento.CentroSinistra, String.Empty, Color.LightGray)
      Next
    End If

    dis.Stili.AttivaStileTesto(m_ste_qda)
    dis.Stili.AttivaStileTratto("Nascosto")
    dis.Stili.AttivaStileRetino("Nascosto")
    flag_testo = ind.UMConvenzioni.TestoNumero(min_tot, UMisConvenzioni.Tipologia.Tensioni, ut.OpzioniNumero)
    ' The scale labels are rotated 90 degrees below the bottom edge: the minimum goes under the
    ' right corner and the maximum under the left corner, so values grow leftward.
    dis.AggiungiTesto(poT.Vertice(3).Traslato(0, -0.5 * m_o.CalDzMax), flag_testo, Math.PI / 2, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black)

    flag_testo = ind.UMConvenzioni.TestoNumero(max_tot, UMisConvenzioni.Tipologia.Tensioni, ut.OpzioniNumero)
    dis.AggiungiTesto(poT.Vertice(2).Traslato(0, -0.5 * m_o.CalDzMax), flag_testo, Math.PI / 2, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black)

    ' When every value is equal the range is zero, so the curves are skipped to avoid dividing by
    ' it; the rectangle and labels are still drawn.
    If Math.Abs(max_tot - min_tot) > Single.Epsilon Then
      Dim Fsu As Double
      ' Scale factor in drawing units per stress unit; for example lardg=2, min_tot=0 and
      ' max_tot=200 give Fsu=0.01.
      Fsu = m_ddi_lardg / (max_tot - min_tot)

      Dim lyv As New G2dPolilinea(stm.Valori.QcNumero)
      Dim lyu As New G2dPolilinea(stm.Valori.QcNumero)
      Dim lys As New G2dPolilinea(stm.Valori.QcNumero)

      Dim dx As Double

      For ix As Integer = 0 To stm.Valori.QcNumero - 1
        ' x = (Pin.x - ds) - Fsu*(value - min_tot), which puts min_tot on the right edge and
        ' max_tot on the left edge; with the numbers above, a value of 50 falls 0.5 to the left of
        ' the right edge.
        dx = -ds + Pin.x - Fsu * (stm.Valori.QcTensSigmav(ix) - min_tot)
        lyv.Vertice(ix) = New G2dPunto(dx, stm.Valori.QcZ(ix).Coordinata)
        dx = -ds + Pin.x - Fsu * (stm.Valori.QcTensPressNeut(ix) - min_tot)
        lyu.Vertice(ix) = New G2dPunto(dx, stm.Valori.QcZ(ix).Coordinata)
        dx = -ds + Pin.x - Fsu * (stm.Valori.QcTensSigma1v(ix) - min_tot)
        lys.Vertice(ix) = New G2dPunto(dx, stm.Valori.QcZ(ix).Coordinata)
      Next

      dis.Stili.AttivaStileRetino("Predefinito")
      ' Total stress (red) and pore pressure (blue) use line style m_str_dv0, while the Sigma1v
      ' curve (green) uses m_str_dv1.
      dis.Stili.AttivaStileTratto(m_str_dv0)
      dis.AggiungiPolilinea(lyv, String.Empty, Color.Red)
      dis.AggiungiPolilinea(lyu, String.Empty, Color.Blue)
      dis.Stili.AttivaStileTratto(m_str_dv1)
      dis.AggiungiPolilinea(lys, String.Empty, Color.Green)
    End If

    'DISEGNA CONTORNO RETTANGOLARE
    dis.Stili.AttivaStileRetino("Nascosto")
    ' The border is drawn with a hidden hatch after the curves, so it outlines the column without
    ' covering them.
    dis.Stili.AttivaStileTratto(m_stt_dgc)
    dis.AggiungiPoligono(poT, String.Empty, m_o.DisDiaColBor)

    dis.Stili.AttivaStileTesto(m_ste_tit)
    dis.Stili.AttivaStileTratto("Nascosto")
    dis.Stili.AttivaStileRetino("Nascosto")
    ' Case numbers are shown 1-based, while ic is 0-based.
    flag_testo = "Caso " & (ic + 1).ToString
    ' Three title boxes, each lardg wide, are stacked above the top-left corner at heights of 0.5,
    ' 0.35 and 0.01 times lardg, with box heights of 0.2, 0.14 and 0.33 times lardg; Restringi
    ' shrinks the text to fit its box.
    dis.AggiungiCasellaTesto(poT.Vertice(1).Traslato(0, 0.5 * m_ddi_lardg), m_ddi_lardg, 0.2 * m_ddi_lardg, flag_testo, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Restringi, G2d.MarginiRett.Uguali(0.025 * m_ddi_lardg), String.Empty, Color.Black)
    dis.Stili.AttivaStileTesto(m_ste_str)
    flag_testo = m_d.Caso(ic).Nome
    dis.AggiungiCasellaTesto(poT.Vertice(1).Traslato(0, 0.35 * m_ddi_lardg), m_ddi_lardg, 0.14 * m_ddi_lardg, flag_testo, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Restringi, G2d.MarginiRett.Uguali(0.025 * m_ddi_lardg), String.Empty, Color.Black)

    flag_testo = "Tensioni" & Environment.NewLine & "verticali " & ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Tensioni, ut.OpzioniSimbolo)
    dis.AggiungiCasellaTesto(poT.Vertice(1).Traslato(0, 0.01 * m_ddi_lardg), m_ddi_lardg, 0.33 * m_ddi_lardg, flag_testo, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Restringi, G2d.MarginiRett.Uguali(0.05 * m_ddi_lardg), String.Empty, Color.Black)

  End Sub

  ''' <summary>
  ''' Draws the shared horizontal elevation lines and labels, when enabled, and then draws each case
  ''' in the current range.
  ''' </summary>
  Private Sub DisegnaDiagrammiPortate(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)

    If m_d.Stratigrafia.StrNumero <= 0 Then Exit Sub
    Dim ut As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    Dim flag_testo As String = String.Empty

    Dim ds As Double
    ' Line length covers every column (ncas gaps plus ncas widths) plus half of CalDzMax.
    ds = m_ddi_dxdg * m_ddi_ncas + m_ddi_lardg * m_ddi_ncas + 0.5 * m_o.CalDzMax

    'limiti solo per il disegno
    Dim l_xn As Double
    Dim l_xp As Double
    Dim l_yn As Double
    Dim l_yp As Double
    l_xn = Math.Min(m_d.Palo.P0.x, m_d.Palo.P1.x) - m_ddi_larstsx
    l_yn = Math.Min(m_d.Palo.P0.y, m_d.Palo.P1.y) - m_ddi_larstsx
    l_xp = Math.Max(m_d.Palo.P0.x, m_d.Palo.P1.x) + m_ddi_larstdx
    l_yp = Math.Max(m_d.Palo.P0.y, m_d.Palo.P1.y) + m_ddi_larstdx

    'intersezione superficie topografica-asse palo
    'e trasformazione punto su palo in punto su verticale
    Dim Pin As G2dPunto
    ' Unlike DisegnaDiagrammaValori, this intersects the surface along the vertical through the
    ' right limit l_xp; the lines start at this Pin.x and extend right by ds.
    m_d.Stratigrafia.StrIntersecaSup(0, New G2dPunto(l_xp, l_yp), New G2dVettore(0, 1), Pin)

    If m_o.DisDiaQuoDat Then
      Dim Ql As G2dPunto
      Dim Qr As G2dPunto
      For ix As Integer = 0 To m_d.Stratigrafia.StrNumero - 1
        ' A stratum top is drawn only when it lies between P1.y and P0.y inclusive, so levels
        ' beyond the pile's vertical span are skipped; this range is non-empty only when P0.y >=
        ' P1.y.
        If m_d.Stratigrafia.StrZ0(ix) <= m_d.Palo.P0.y Then
          If m_d.Stratigrafia.StrZ0(ix) >= m_d.Palo.P1.y Then
            Ql = New G2dPunto(Pin.x, m_d.Stratigrafia.StrZ0(ix))
            Qr = New G2dPunto(Pin.x + ds, m_d.Stratigrafia.StrZ0(ix))
            dis.Stili.AttivaStileRetino("Predefinito")
            dis.Stili.AttivaStileTratto(m_stt_dgg)
            dis.AggiungiSegmento(Ql, Qr, String.Empty, Color.Black)
            dis.Stili.AttivaStileTesto(m_ste_qda)
            dis.Stili.AttivaStileTratto("Nascosto")
            dis.Stili.AttivaStileRetino("Nascosto")
            flag_testo = ind.UMConvenzioni.TestoNumero(m_d.Stratigrafia.StrZ0(ix), UMisConvenzioni.Tipologia.Lunghezze, ut.OpzioniNumero)
            dis.AggiungiTesto(Ql.Traslato(0.5 * m_o.CalDzMax, 0), flag_testo, 0, G2d.Allineamento.SopraDestra, String.Empty, Color.Black)
          End If
        End If
        ' The bottom of the last stratum is added as well, since otherwise only stratum tops are
        ' drawn.
        If ix = m_d.Stratigrafia.StrNumero - 1 Then
          If m_d.Stratigrafia.StrZ1(ix) <= m_d.Palo.P0.y Then
            If m_d.Stratigrafia.StrZ1(ix) >= m_d.Palo.P1.y Then
              Ql = New G2dPunto(Pin.x, m_d.Stratigrafia.StrZ1(ix))
              Qr = New G2dPunto(Pin.x + ds, m_d.Stratigrafia.StrZ1(ix))
              dis.Stili.AttivaStileRetino("Predefinito")
              dis.Stili.AttivaStileTratto(m_stt_dgg)
              dis.AggiungiSegmento(Ql, Qr, String.Empty, Color.Black)
              dis.Stili.AttivaStileTesto(m_ste_qda)
              dis.Stili.AttivaStileTratto("Nascosto")
              dis.Stili.AttivaStileRetino("Nascosto")
              flag_testo = ind.UMConvenzioni.TestoNumero(m_d.Stratigrafia.StrZ1(ix), UMisConvenzioni.Tipologia.Lunghezze, ut.OpzioniNumero)
              dis.AggiungiTesto(Ql.Traslato(0.5 * m_o.CalDzMax, 0), flag_testo, 0, G2d.Allineamento.SopraDestra, String.Empty, Color.Black)
            End If
          End If
        End If
      Next
      ' Each water table contributes its top and bottom levels, filtered by the same pile span.
      For ix As Integer = 0 To m_d.Stratigrafia.FalNumero - 1
        If m_d.Stratigrafia.FalZ0(ix) <= m_d.Palo.P0.y Then
          If m_d.Stratigrafia.FalZ0(ix) >= m_d.Palo.P1.y Then
            Ql = New G2dPunto(Pin.x, m_d.Stratigrafia.FalZ0(ix))
            Qr = New G2dPunto(Pin.x + ds, m_d.Stratigrafia.FalZ0(ix))
            dis.Stili.AttivaStileRetino("Predefinito")
            dis.Stili.AttivaStileTratto(m_stt_dgg)
            dis.AggiungiSegmento(Ql, Qr, String.Empty, Color.Black)
            dis.Stili.AttivaStileTesto(m_ste_qda)
            dis.Stili.AttivaStileTratto("Nascosto")
            dis.Stili.AttivaStileRetino("Nascosto")
            flag_testo = ind.UMConvenzioni.TestoNumero(m_d.Stratigrafia.FalZ0(ix), UMisConvenzioni.Tipologia.Lunghezze, ut.OpzioniNumero)
            dis.AggiungiTesto(Ql.Traslato(0.5 * m_o.CalDzMax, 0), flag_testo, 0, G2d.Allineamento.SopraDestra, String.Empty, Color.Black)
          End If
        End If
        If m_d.Stratigrafia.FalZ1(ix) <= m_d.Palo.P0.y Then
          If m_d.Stratigrafia.FalZ1(ix) >= m_d.Palo.P1.y Then
            Ql = New G2dPunto(Pin.x, m_d.Stratigrafia.FalZ1(ix))
            Qr = New G2dPunto(Pin.x + ds, m_d.Stratigrafia.FalZ1(ix))
            dis.Stili.AttivaStileRetino("Predefinito")
            dis.Stili.AttivaStileTratto(m_stt_dgg)
            dis.AggiungiSegmento(Ql, Qr, String.Empty, Color.Black)
            dis.Stili.AttivaStileTesto(m_ste_qda)
            dis.Stili.AttivaStileTratto("Nascosto")
            dis.Stili.AttivaStileRetino("Nascosto")
            flag_testo = ind.UMConvenzioni.TestoNumero(m_d.Stratigrafia.FalZ1(ix), UMisConvenzioni.Tipologia.Lunghezze, ut.OpzioniNumero)
            dis.AggiungiTesto(Ql.Traslato(0.5 * m_o.CalDzMax, 0), flag_testo, 0, G2d.Allineamento.SopraDestra, String.Empty, Color.Black)
          End If
        End If
      Next
      'estremi
      If m_d.Palo.P0.y <= m_d.Stratigrafia.StrZ0(0) Then
        ' A pile end is marked only when it falls within the stratigraphy, between the top of the
        ' first stratum and the bottom of the last one.
        If m_d.Palo.P0.y >= m_d.Stratigrafia.StrZ1(m_d.Stratigrafia.StrNumero - 1) Then
          ' The segment starts at the pile end itself instead of at Pin.x, so it links the pile to
          ' the diagrams.
          Ql = m_d.Palo.P0
          Qr = New G2dPunto(Pin.x + ds, m_d.Palo.P0.y)
          dis.Stili.AttivaStileRetino("Predefinito")
          dis.Stili.AttivaStileTratto(m_stt_dgg)
          dis.AggiungiSegmento(Ql, Qr, String.Empty, Color.Black)
          dis.Stili.AttivaStileTesto(m_ste_qda)
          dis.Stili.AttivaStileTratto("Nascosto")
          dis.Stili.AttivaStileRetino("Nascosto")
          flag_testo = ind.UMConvenzioni.TestoNumero(m_d.Palo.P0.y, UMisConvenzioni.Tipologia.Lunghezze, ut.OpzioniNumero)
          ' The label is still anchored at Pin.x so that it lines up with the other elevation
          ' labels.
          Ql = New G2dPunto(Pin.x, m_d.Palo.P0.y)
          dis.AggiungiTesto(Ql.Traslato(0.5 * m_o.CalDzMax, 0), flag_testo, 0, G2d.Allineamento.SopraDestra, String.Empty, Color.Black)
        End If
      End If
      If m_d.Palo.P1.y <= m_d.Stratigrafia.StrZ0(0) Then
        If m_d.Palo.P1.y >= m_d.Stratigrafia.StrZ1(m_d.Stratigrafia.StrNumero - 1) Then
          Ql = m_d.Palo.P1
          Qr = New G2dPunto(Pin.x + ds, m_d.Palo.P1.y)
          dis.Stili.AttivaStileRetino("Predefinito")
          dis.Stili.AttivaStileTratto(m_stt_dgg)
          dis.AggiungiSegmento(Ql, Qr, String.Empty, Color.Black)
          dis.Stili.AttivaStileTesto(m_ste_qda)
          dis.Stili.AttivaStileTratto("Nascosto")
          dis.Stili.AttivaStileRetino("Nascosto")
          flag_testo = ind.UMConvenzioni.TestoNumero(m_d.Palo.P1.y, UMisConvenzioni.Tipologia.Lunghezze, ut.OpzioniNumero)
          Ql = New G2dPunto(Pin.x, m_d.Palo.P1.y)
          dis.AggiungiTesto(Ql.Traslato(0.5 * m_o.CalDzMax, 0), flag_testo, 0, G2d.Allineamento.SopraDestra, String.Empty, Color.Black)
        End If
      End If
    End If

    ' Both m_ddi_icas0 and m_ddi_icas1 are included in the range.
    For ix As Integer = m_ddi_icas0 To m_ddi_icas1
      DisegnaDiagrammaPortate(dis, ind, ix)
    Next

  End Sub

#End Region

#End Region

End Class
