' Draws the loaded area and the PuntiCuneo triangle of one selected case and layer into a CAD
' drawing, each in three views. The parameterless entry point reads the selection fields
' m_ddi_icas, m_ddi_isol, m_ddi_cecv and m_ddi_nondr, picks the result set by foundation shape and
' by drained or non-drained, and passes both its DatiFondazione and DatiCapPort entries to typed
' overloads. Those overloads pull out 3D points and hand them to DisegnaPressioniAreaCarico or
' DisegnaPressioniCuneo. Both project the points the same way: a plan view (x, y), a view of x
' against z shifted by m_ddi_pv_dy, and a view with y mirrored about m_ddi_pl_y0, placed at
' m_ddi_pl_x1 and shifted by m_ddi_pl_dy. Styles are set on dis.Stili before each shape is added,
' so each shape takes the style that is active when it is added.
Imports G2d = Geometria.Geometria2d
Imports G3d = Geometria.Geometria3d
Imports UMis = MideVan.UMis
Imports UMisConvenzioni = MideVan.UMisConvenzioni
Imports Cad = MideVan.Cad
Imports CadProGeo = IS_MideVanBase.Disegno.ProGeo
Imports System.Drawing

Imports IS_MideVanBase.Log
Imports IS_MideVanBase.Utility
Imports IS_MideVanBase.Utility.OSX
Imports IS_MideVanBase
Imports IS_MideVanBase.AutoCadLT
Imports IS_MideVanBase.LicenzaMideVan

Partial Public NotInheritable Class ModIperFond
  Inherits ModModello

#Region "Membri Ambiente due: indicazioni di disegno"
  Private Sub DisegnaPressioni(
    dis As ICadDisegno,
    ind As Model.IndicazioniDisegno)
    ' Nothing is drawn when no case or layer is selected (negative index) or when m_ddi_cecv is
    ' False. Past this guard both indices are used directly on Portate and the per-layer arrays,
    ' so they must be in range there.
    If m_ddi_icas < 0 OrElse m_ddi_isol < 0 OrElse Not m_ddi_cecv Then Return
    ' Shapes other than Rettangolare and Circolare match no Case, so nothing is drawn.
    Select Case m_d.Fondazione.Forma
      Case G2d.Forma.Rettangolare
        ' Each branch makes two calls. The declared type of each array element picks the matching
        ' DisegnaPressioni overload below: the foundation data gives the quadrilateral and the
        ' DatiCapPort data gives the triangles.
        If Not m_ddi_nondr Then
          Me.DisegnaPressioni(dis, ind, Me.m_r.Portate(m_ddi_icas).DatiFondSupVerDrenRett.DatiFondazione(m_ddi_isol))
          Me.DisegnaPressioni(dis, ind, Me.m_r.Portate(m_ddi_icas).DatiFondSupVerDrenRett.DatiCapPort(m_ddi_isol))
        Else
          Me.DisegnaPressioni(dis, ind, Me.m_r.Portate(m_ddi_icas).DatiFondSupVerNonDrenRett.DatiFondazione(m_ddi_isol))
          Me.DisegnaPressioni(dis, ind, Me.m_r.Portate(m_ddi_icas).DatiFondSupVerNonDrenRett.DatiCapPort(m_ddi_isol))
        End If
      Case G2d.Forma.Circolare
        If Not m_ddi_nondr Then
          Me.DisegnaPressioni(dis, ind, Me.m_r.Portate(m_ddi_icas).DatiFondSupVerDrenCirc.DatiFondazione(m_ddi_isol))
          Me.DisegnaPressioni(dis, ind, Me.m_r.Portate(m_ddi_icas).DatiFondSupVerDrenCirc.DatiCapPort(m_ddi_isol))
        Else
          Me.DisegnaPressioni(dis, ind, Me.m_r.Portate(m_ddi_icas).DatiFondSupVerNonDrenCirc.DatiFondazione(m_ddi_isol))
          Me.DisegnaPressioni(dis, ind, Me.m_r.Portate(m_ddi_icas).DatiFondSupVerNonDrenCirc.DatiCapPort(m_ddi_isol))
        End If
    End Select
  End Sub

  Private Sub DisegnaPressioni(
    dis As ICadDisegno,
    ind As Model.IndicazioniDisegno,
    df As GeoDatiFondSupRettangolare)

    ' Only indices 0 to 3 of Vertici are read, so PprEquivalente must supply at least four
    ' vertices.
    Dim vf() As G3dPunto = df.PprEquivalente.Vertici
    Me.DisegnaPressioniAreaCarico(dis, ind, vf)
  End Sub

  Private Sub DisegnaPressioni(
    dis As ICadDisegno,
    ind As Model.IndicazioniDisegno,
    df As GeoDatiFondSupCircolare)

    ' The circular case also ends up as the four-vertex PprEquivalente polygon, so it is drawn
    ' exactly like the rectangular one.
    Dim vf() As G3dPunto = df.PprEquivalente.Vertici
    Me.DisegnaPressioniAreaCarico(dis, ind, vf)
  End Sub

  Private Sub DisegnaPressioniAreaCarico(
    dis As ICadDisegno,
    ind As Model.IndicazioniDisegno,
    vf() As G3dPunto)

    ' Number options shared by the two dimension labels below.
    Dim ot As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    ot.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
    ot.OpzioniNumero.OrdinePredefinito = 1

    ' The plan view drops z and keeps x and y.
    Dim pol As New G2dPoligono(4)
    pol.Vertice(0) = New G2dPunto(vf(0).x, vf(0).y)
    pol.Vertice(1) = New G2dPunto(vf(1).x, vf(1).y)
    pol.Vertice(2) = New G2dPunto(vf(2).x, vf(2).y)
    pol.Vertice(3) = New G2dPunto(vf(3).x, vf(3).y)

    dis.Stili.AttivaStileTratto(Me.m_stt_aca)
    dis.Stili.AttivaStileRetino(Me.m_sre_aca)
    dis.AggiungiPoligono(pol)

    dis.Stili.AttivaStileQuota(Me.m_squ_qse)
    ' The label shows the true 3D distance from vf(0) to vf(1), not the length of the projected
    ' segment. For vf(0)=(0,0,0) and vf(1)=(3,0,4), the label reads 5 while the drawn segment is 3
    ' long.
    dis.AggiungiQuota(
      pol.Vertice(0), pol.Vertice(1), pol.Vertice(1), Cad.TipoQuota.Allineata, ind.UMConvenzioni.TestoNumero(G3d.DistanzaPuntoPunto(vf(0), vf(1)), UMisConvenzioni.Tipologia.Lunghezze, ot.OpzioniNumero), G2d.Allineamento.SottoCentro)

    ' The second dimension covers side 1-2, so the two sides that meet at vertex 1 are both
    ' dimensioned.
    dis.AggiungiQuota(
      pol.Vertice(1), pol.Vertice(2), pol.Vertice(2), Cad.TipoQuota.Allineata, ind.UMConvenzioni.TestoNumero(G3d.DistanzaPuntoPunto(vf(1), vf(2)), UMisConvenzioni.Tipologia.Lunghezze, ot.OpzioniNumero), G2d.Allineamento.SottoCentro)

    ' Second view: x is kept and z becomes the vertical coordinate, offset by m_ddi_pv_dy. For
    ' z=-2 and m_ddi_pv_dy=10, the drawing y is 8.
    pol = New G2dPoligono(4)
    pol.Vertice(0) = New G2dPunto(vf(0).x, vf(0).z + Me.m_ddi_pv_dy)
    pol.Vertice(1) = New G2dPunto(vf(1).x, vf(1).z + Me.m_ddi_pv_dy)
    pol.Vertice(2) = New G2dPunto(vf(2).x, vf(2).z + Me.m_ddi_pv_dy)
    pol.Vertice(3) = New G2dPunto(vf(3).x, vf(3).z + Me.m_ddi_pv_dy)

    dis.Stili.AttivaStileTratto(Me.m_stt_aca)
    dis.Stili.AttivaStileRetino(Me.m_sre_aca)
    dis.AggiungiPoligono(pol)

    ' Third view: the horizontal coordinate is m_ddi_pl_x1 + (m_ddi_pl_y0 - y), which mirrors y
    ' about m_ddi_pl_y0. With m_ddi_pl_x1=20 and m_ddi_pl_y0=5, y=2 maps to 23 and y=7 maps to 18.
    pol = New G2dPoligono(4)
    pol.Vertice(0) = New G2dPunto(Me.m_ddi_pl_x1 + (Me.m_ddi_pl_y0 - vf(0).y), vf(0).z + Me.m_ddi_pl_dy)
    pol.Vertice(1) = New G2dPunto(Me.m_ddi_pl_x1 + (Me.m_ddi_pl_y0 - vf(1).y), vf(1).z + Me.m_ddi_pl_dy)
    pol.Vertice(2) = New G2dPunto(Me.m_ddi_pl_x1 + (Me.m_ddi_pl_y0 - vf(2).y), vf(2).z + Me.m_ddi_pl_dy)
    pol.Vertice(3) = New G2dPunto(Me.m_ddi_pl_x1 + (Me.m_ddi_pl_y0 - vf(3).y), vf(3).z + Me.m_ddi_pl_dy)

    dis.Stili.AttivaStileTratto(Me.m_stt_aca)
    dis.Stili.AttivaStileRetino(Me.m_sre_aca)
    dis.AggiungiPoligono(pol)
  End Sub

  Private Sub DisegnaPressioni(
    dis As ICadDisegno,
    ind As Model.IndicazioniDisegno,
    dp As GeoDatiFondSupCapPortDrenata)

    ' Only the first three PuntiCuneo points are read. VettoreSemiLunghezza is the offset applied
    ' to them on either side.
    Dim vf() As G3dPunto = dp.PuntiCuneo
    Dim vsl As G3dVettore = dp.VettoreSemiLunghezza
    Me.DisegnaPressioniCuneo(dis, ind, vf, vsl)
  End Sub

  Private Sub DisegnaPressioni(
    dis As ICadDisegno,
    ind As Model.IndicazioniDisegno,
    dp As GeoDatiFondSupCapPortNonDrenata)

    Dim vf() As G3dPunto = dp.PuntiCuneo
    Dim vsl As G3dVettore = dp.VettoreSemiLunghezza
    Me.DisegnaPressioniCuneo(dis, ind, vf, vsl)
  End Sub

  Private Sub DisegnaPressioniCuneo(
    dis As ICadDisegno,
    ind As Model.IndicazioniDisegno,
    vf() As G3dPunto,
    vsl As G3dVettore)

    Dim pol As G2dPoligono, polh As G2dPoligono, poli As G2dPoligono
    ' vfh and vfi are the triangle shifted by +vsl and by -vsl, so together they span twice vsl
    ' around vf. For vf(0)=(1,0,0) and vsl=(0,2,0), vfh(0)=(1,2,0) and vfi(0)=(1,-2,0).
    Dim vfh(2) As G3dPunto, vfi(2) As G3dPunto
    For i As Int32 = 0 To 2
      vfh(i) = vf(i) + vsl
      vfi(i) = vf(i) - vsl
    Next

    pol = New G2dPoligono(3)
    pol.Vertice(0) = New G2dPunto(vf(0).x, vf(0).y)
    pol.Vertice(1) = New G2dPunto(vf(1).x, vf(1).y)
    pol.Vertice(2) = New G2dPunto(vf(2).x, vf(2).y)

    dis.Stili.AttivaStileTratto(Me.m_stt_aca)
    ' The middle triangle uses the m_sre_cro hatch. The two shifted triangles below use hatch
    ' style 1 instead.
    dis.Stili.AttivaStileRetino(Me.m_sre_cro)
    dis.AggiungiPoligono(pol)

    polh = New G2dPoligono(3)
    polh.Vertice(0) = New G2dPunto(vfh(0).x, vfh(0).y)
    polh.Vertice(1) = New G2dPunto(vfh(1).x, vfh(1).y)
    polh.Vertice(2) = New G2dPunto(vfh(2).x, vfh(2).y)

    dis.Stili.AttivaStileTratto(Me.m_stt_aca)
    dis.Stili.AttivaStileRetino(1)
    dis.AggiungiPoligono(polh)

    poli = New G2dPoligono(3)
    poli.Vertice(0) = New G2dPunto(vfi(0).x, vfi(0).y)
    poli.Vertice(1) = New G2dPunto(vfi(1).x, vfi(1).y)
    poli.Vertice(2) = New G2dPunto(vfi(2).x, vfi(2).y)

    dis.Stili.AttivaStileTratto(Me.m_stt_aca)
    dis.Stili.AttivaStileRetino(1)
    dis.AggiungiPoligono(poli)

    ' These segments join matching corners of the two shifted triangles, closing the outline
    ' between them.
    dis.Stili.AttivaStileTratto(Me.m_stt_aca)
    dis.AggiungiSegmento(polh.Vertice(0), poli.Vertice(0))
    dis.AggiungiSegmento(polh.Vertice(1), poli.Vertice(1))
    dis.AggiungiSegmento(polh.Vertice(2), poli.Vertice(2))

    ' The same sequence is repeated in the second view, using the z offset of
    ' DisegnaPressioniAreaCarico so these shapes line up with the quadrilateral.
    pol = New G2dPoligono(3)
    pol.Vertice(0) = New G2dPunto(vf(0).x, vf(0).z + Me.m_ddi_pv_dy)
    pol.Vertice(1) = New G2dPunto(vf(1).x, vf(1).z + Me.m_ddi_pv_dy)
    pol.Vertice(2) = New G2dPunto(vf(2).x, vf(2).z + Me.m_ddi_pv_dy)

    dis.Stili.AttivaStileTratto(Me.m_stt_aca)
    dis.Stili.AttivaStileRetino(Me.m_sre_cro)
    dis.AggiungiPoligono(pol)

    polh = New G2dPoligono(3)
    polh.Vertice(0) = New G2dPunto(vfh(0).x, vfh(0).z + Me.m_ddi_pv_dy)
    polh.Vertice(1) = New G2dPunto(vfh(1).x, vfh(1).z + Me.m_ddi_pv_dy)
    polh.Vertice(2) = New G2dPunto(vfh(2).x, vfh(2).z + Me.m_ddi_pv_dy)

    dis.Stili.AttivaStileTratto(Me.m_stt_aca)
    dis.Stili.AttivaStileRetino(1)
    dis.AggiungiPoligono(polh)

    poli = New G2dPoligono(3)
    poli.Vertice(0) = New G2dPunto(vfi(0).x, vfi(0).z + Me.m_ddi_pv_dy)
    poli.Vertice(1) = New G2dPunto(vfi(1).x, vfi(1).z + Me.m_ddi_pv_dy)
    poli.Vertice(2) = New G2dPunto(vfi(2).x, vfi(2).z + Me.m_ddi_pv_dy)

    dis.Stili.AttivaStileTratto(Me.m_stt_aca)
    dis.Stili.AttivaStileRetino(1)
    dis.AggiungiPoligono(poli)

    dis.Stili.AttivaStileTratto(Me.m_stt_aca)
    dis.AggiungiSegmento(polh.Vertice(0), poli.Vertice(0))
    dis.AggiungiSegmento(polh.Vertice(1), poli.Vertice(1))
    dis.AggiungiSegmento(polh.Vertice(2), poli.Vertice(2))

    ' The third view applies the same mirrored-y mapping as the quadrilateral, again to the middle
    ' triangle and to both shifted triangles.
    pol = New G2dPoligono(3)
    pol.Vertice(0) = New G2dPunto(Me.m_ddi_pl_x1 + (Me.m_ddi_pl_y0 - vf(0).y), vf(0).z + Me.m_ddi_pl_dy)
    pol.Vertice(1) = New G2dPunto(Me.m_ddi_pl_x1 + (Me.m_ddi_pl_y0 - vf(1).y), vf(1).z + Me.m_ddi_pl_dy)
    pol.Vertice(2) = New G2dPunto(Me.m_ddi_pl_x1 + (Me.m_ddi_pl_y0 - vf(2).y), vf(2).z + Me.m_ddi_pl_dy)

    dis.Stili.AttivaStileTratto(Me.m_stt_aca)
    dis.Stili.AttivaStileRetino(Me.m_sre_cro)
    dis.AggiungiPoligono(pol)

    polh = New G2dPoligono(3)
    polh.Vertice(0) = New G2dPunto(Me.m_ddi_pl_x1 + (Me.m_ddi_pl_y0 - vfh(0).y), vfh(0).z + Me.m_ddi_pl_dy)
    polh.Vertice(1) = New G2dPunto(Me.m_ddi_pl_x1 + (Me.m_ddi_pl_y0 - vfh(1).y), vfh(1).z + Me.m_ddi_pl_dy)
    polh.Vertice(2) = New G2dPunto(Me.m_ddi_pl_x1 + (Me.m_ddi_pl_y0 - vfh(2).y), vfh(2).z + Me.m_ddi_pl_dy)

    dis.Stili.AttivaStileTratto(Me.m_stt_aca)
    dis.Stili.AttivaStileRetino(1)
    dis.AggiungiPoligono(polh)

    poli = New G2dPoligono(3)
    poli.Vertice(0) = New G2dPunto(Me.m_ddi_pl_x1 + (Me.m_ddi_pl_y0 - vfi(0).y), vfi(0).z + Me.m_ddi_pl_dy)
    poli.Vertice(1) = New G2dPunto(Me.m_ddi_pl_x1 + (Me.m_ddi_pl_y0 - vfi(1).y), vfi(1).z + Me.m_ddi_pl_dy)
    poli.Vertice(2) = New G2dPunto(Me.m_ddi_pl_x1 + (Me.m_ddi_pl_y0 - vfi(2).y), vfi(2).z + Me.m_ddi_pl_dy)

    dis.Stili.AttivaStileTratto(Me.m_stt_aca)
    dis.Stili.AttivaStileRetino(1)
    dis.AggiungiPoligono(poli)

    ' The connecting segments are added after both shifted triangles because they read the
    ' vertices of the current polh and poli.
    dis.Stili.AttivaStileTratto(Me.m_stt_aca)
    dis.AggiungiSegmento(polh.Vertice(0), poli.Vertice(0))
    dis.AggiungiSegmento(polh.Vertice(1), poli.Vertice(1))
    dis.AggiungiSegmento(polh.Vertice(2), poli.Vertice(2))

  End Sub
#End Region

End Class
