' Draws the soil strata and water tables under a foundation into a CAD drawing, as a top view of
' the bearing plane and two side sections, one across the X footprint and one across the Y
' footprint. DisegnaTerreno gets a full soil outline from PoligonoStratigrafiaTotale for each
' section. It cuts that outline with G2dTagliaPoligono at each stratum's lower level and hands
' every slice to DisegnaPoligonoStrato, which picks a hatch from the soil type. Water tables are
' cut from a second outline between their z0 and z1 levels and filled in blue. Everything reads
' class fields (m_d, m_ddi_*, m_stt_str, m_sre_*) that must be set before the call, and a line and
' hatch style is activated just before each AggiungiPoligono.
Option Strict Off
Option Explicit On

Imports IS_MideVanBase
Imports IS_MideVanExtra
Imports IS_Geotecnica
Imports System.Drawing

Partial Public NotInheritable Class ModIperFond
  Inherits ModModello

#Region "Variabili Private"

#End Region

#Region "Disegno"

  ''' <summary>
  ''' Draws nothing unless both m_ddi_icas and m_ddi_isol are non-negative. Every shape is widened
  ''' by 28 on each side of the footprint, and the section outlines reach down to m_ddi_zmin - 28.
  ''' </summary>
  Private Sub DisegnaTerreno(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)
    If m_ddi_icas >= 0 Then

      ' A valid m_ddi_icas with a negative m_ddi_isol leaves the drawing untouched.
      If m_ddi_isol < 0 Then
        Return
      End If

      ' Bearing-plane centre and footprint sizes; bx sizes the first section and by the second.
      Dim cpp As G3dPunto = m_d.Fondazione.CentroPianoPosa
      Dim bx As Double = m_d.Fondazione.IngombroPianoPosaX
      Dim by As Double = m_d.Fondazione.IngombroPianoPosaY
      ' Stratum and water-table indices at the foundation centre height; only non-negative values
      ' are used, so a negative index means nothing is drawn for it in the top view.
      Dim istr As Integer = m_d.Stratigrafia.StrIndice(m_d.Fondazione.Centro.z)
      Dim ifal As Integer = m_d.Stratigrafia.FalIndice(m_d.Fondazione.Centro.z)

#Region "Verso valle"

      Dim polcmp As G2dPoligono
      ' Top view: the footprint rectangle grown by 28 on every side. For example, cpp.x = 0 and bx
      ' = 200 give x from -128 to 128. It is hatched for the stratum at the centre, then filled
      ' again in blue if a water table is found there.
      If istr >= 0 OrElse ifal >= 0 Then
        polcmp = New G2dPoligono(4)
        polcmp.Vertice(0) = New G2dPunto(cpp.x - 0.5 * bx - 28, cpp.y - 0.5 * by - 28)
        polcmp.Vertice(1) = New G2dPunto(cpp.x + 0.5 * bx + 28, cpp.y - 0.5 * by - 28)
        polcmp.Vertice(2) = New G2dPunto(cpp.x + 0.5 * bx + 28, cpp.y + 0.5 * by + 28)
        polcmp.Vertice(3) = New G2dPunto(cpp.x - 0.5 * bx - 28, cpp.y + 0.5 * by + 28)

        If istr >= 0 Then
          dis.Stili.AttivaStileTratto(m_stt_str)
          ' Same hatch choice as DisegnaPoligonoStrato: rock uses te2, the USCS gravel groups
          ' te00, sand groups te01, ML/MH/OL te10, CL/CH/OH te11, and any other case te3.
          Select Case m_d.Stratigrafia.Strato(istr).Terra.Tipo
            Case Geo.TipoTerreno.Roccia
              dis.Stili.AttivaStileRetino(m_sre_te2)
            Case Geo.TipoTerreno.Terreno
              Select Case m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno.Sottogruppo
                Case GeoClasseTerreno.SUSottoGruppo.GW, GeoClasseTerreno.SUSottoGruppo.GP, GeoClasseTerreno.SUSottoGruppo.GM, GeoClasseTerreno.SUSottoGruppo.GC
                  dis.Stili.AttivaStileRetino(m_sre_te00)
                Case GeoClasseTerreno.SUSottoGruppo.SW, GeoClasseTerreno.SUSottoGruppo.SP, GeoClasseTerreno.SUSottoGruppo.SM, GeoClasseTerreno.SUSottoGruppo.SC
                  dis.Stili.AttivaStileRetino(m_sre_te01)

                Case GeoClasseTerreno.SUSottoGruppo.ML, GeoClasseTerreno.SUSottoGruppo.MH, GeoClasseTerreno.SUSottoGruppo.OL
                  dis.Stili.AttivaStileRetino(m_sre_te10)

                Case GeoClasseTerreno.SUSottoGruppo.CL, GeoClasseTerreno.SUSottoGruppo.CH, GeoClasseTerreno.SUSottoGruppo.OH
                  dis.Stili.AttivaStileRetino(m_sre_te11)

                Case Else
                  dis.Stili.AttivaStileRetino(m_sre_te3)
              End Select
            Case Else
              dis.Stili.AttivaStileRetino(m_sre_te3)
          End Select
          dis.AggiungiPoligono(polcmp, String.Empty, Color.Brown)
        End If

        If ifal >= 0 Then
          dis.Stili.AttivaStileTratto(m_stt_str)
          dis.Stili.AttivaStileRetino(m_sre_fal)
          dis.AggiungiPoligono(polcmp, String.Empty, Color.Blue)
        End If
      End If

      ' First section: outline of width bx up to ground level, with the slope taken from the Y
      ' inclination with its sign reversed.
      polcmp = PoligonoStratigrafiaTotale(bx, -m_d.McCapPorInclinazionePianoCampagnaY, False)

      Dim polstr As G2dPoligono
      Dim itag As Integer
      Dim limpol As G2dRett
      Dim pmed As G2dPunto
      ' One cutter is reused for every stratum cut in this section.
      Dim reftag As New G2dTagliaPoligono

      '''''Metto gli strati
      For i As Integer = 0 To m_d.Stratigrafia.StrNumero - 1
        ' polcmp holds the part of the outline still below all previous cuts; once it is Nothing,
        ' no stratum is left to draw.
        If polcmp Is Nothing Then
          Exit For
        Else
          Dim pref As G2dPunto = New G2dPunto(0, m_d.Stratigrafia.StrZ1(i))
          ' Cuts along the horizontal line through height StrZ1(i), the lower bound of stratum i.
          reftag.Taglia(polcmp, pref, G2dVettore.VersoreIx)
          ' On a split, pieces whose bounding-box centre lies above the cut belong to stratum i
          ' and are drawn. A piece below becomes the remainder for the next stratum; if several
          ' lie below, the last one kept wins. Pieces with two or fewer vertices, or narrower or
          ' lower than the cutter precision, are dropped.
          If reftag.NumeroPoligoni > 1 Then
            polcmp = Nothing
            For itag = 0 To reftag.NumeroPoligoni - 1
              If reftag.Poligono(itag) Is Nothing OrElse reftag.Poligono(itag).NumVertici <= 2 Then Continue For
              limpol = reftag.Poligono(itag).Limiti
              If limpol.Base < reftag.PrecisioneDiCalcolo OrElse limpol.Altezza < reftag.PrecisioneDiCalcolo Then Continue For
              reftag.Poligono(itag).EliminaVerticiConsecutiviUguali(reftag.PrecisioneDiCalcolo)
              reftag.Poligono(itag).EliminaVerticiAllineati(reftag.PrecisioneDiCalcolo)
              reftag.Poligono(itag).Antiorario = True
              pmed = limpol.PMed
              If pmed.y > pref.y Then
                ' Moves the piece by m_ddi_pv_dy, the vertical offset that places this section in
                ' the drawing.
                reftag.Poligono(itag).Trasla(New G2dVettore(0, m_ddi_pv_dy))
                DisegnaPoligonoStrato(dis, reftag.Poligono(itag), i)
              Else
                polcmp = reftag.Poligono(itag)
              End If
            Next
          Else
            ' No split means the whole remainder lies above StrZ1(i), for example when the stratum
            ' ends below the outline bottom. It is drawn as stratum i and cleared, so the next
            ' pass exits the loop.
            polcmp.Trasla(New G2dVettore(0, m_ddi_pv_dy))
            DisegnaPoligonoStrato(dis, polcmp, i)
            polcmp = Nothing
          End If
        End If
      Next

      '''''Metto le falde
      For i As Integer = 0 To m_d.Stratigrafia.FalNumero - 1
        ' A water table is skipped when inactive, when its band is empty or inverted (z0 not above
        ' z1), or when its top is at or below the outline bottom.
        If Not m_d.Stratigrafia.Falda(i).Attiva Then Continue For
        If m_d.Stratigrafia.Falda(i).z0 <= m_d.Stratigrafia.Falda(i).z1 Then Continue For
        If m_d.Stratigrafia.Falda(i).z0 <= m_ddi_zmin - 28 Then Continue For

        ' A band that starts at or above ground level is not cut. Vertical lines at both section
        ' edges are intersected with the table's lower and upper boundaries, and the fourth
        ' argument receives each point.
        If m_d.Stratigrafia.Falda(i).z1 >= m_d.Stratigrafia.ZCampagna() Then
          Dim defprimav, defprimad, defultimav, defultimad As G2dPunto

          m_d.Stratigrafia.FalIntersecaInf(i, New G2dPunto(cpp.x - 0.5 * bx - 28, cpp.z), G2dVettore.VersoreJy, defprimav)
          m_d.Stratigrafia.FalIntersecaInf(i, New G2dPunto(cpp.x + 0.5 * bx + 28, cpp.z), G2dVettore.VersoreJy, defprimad)
          m_d.Stratigrafia.FalIntersecaSup(i, New G2dPunto(cpp.x + 0.5 * bx + 28, cpp.z), G2dVettore.VersoreJy, defultimad)
          m_d.Stratigrafia.FalIntersecaSup(i, New G2dPunto(cpp.x - 0.5 * bx - 28, cpp.z), G2dVettore.VersoreJy, defultimav)

          ' Vertex order is lower-left, lower-right, upper-right, upper-left, each shifted by the
          ' section offset.
          Dim polfal As New G2dPoligono(4)
          polfal.Vertice(0) = defprimav.Traslato(0, m_ddi_pv_dy)
          polfal.Vertice(1) = defprimad.Traslato(0, m_ddi_pv_dy)
          polfal.Vertice(2) = defultimad.Traslato(0, m_ddi_pv_dy)
          polfal.Vertice(3) = defultimav.Traslato(0, m_ddi_pv_dy)

          dis.Stili.AttivaStileTratto(m_stt_str)
          dis.Stili.AttivaStileRetino(m_sre_fal)
          dis.AggiungiPoligono(polfal, String.Empty, Color.Blue)

        Else

          ' Otherwise an outline topped at ZMax is built. Pieces below z0 are kept from a cut at
          ' z0, and those are cut again at z1, keeping pieces above z1. What remains is the band
          ' between z1 and z0 inside the soil outline.
          polstr = PoligonoStratigrafiaTotale(bx, 0, True)
          ' A fresh cutter, so the stratum loop's cutter state is not reused here.
          reftag = New G2dTagliaPoligono
          reftag.Taglia(polstr, New G2dPunto(0, m_d.Stratigrafia.Falda(i).z0), G2dVettore.VersoreIx)
          Dim listopolstr As New List(Of G2dPoligono)
          If reftag.NumeroPoligoni > 1 Then
            For itag = 0 To reftag.NumeroPoligoni - 1
              If reftag.Poligono(itag) Is Nothing OrElse reftag.Poligono(itag).NumVertici <= 2 Then Continue For
              limpol = reftag.Poligono(itag).Limiti
              If limpol.Base < reftag.PrecisioneDiCalcolo OrElse limpol.Altezza < reftag.PrecisioneDiCalcolo Then Continue For
              reftag.Poligono(itag).EliminaVerticiConsecutiviUguali(reftag.PrecisioneDiCalcolo)
              reftag.Poligono(itag).EliminaVerticiAllineati(reftag.PrecisioneDiCalcolo)
              reftag.Poligono(itag).Antiorario = True
              pmed = limpol.PMed
              If pmed.y < m_d.Stratigrafia.Falda(i).z0 Then
                listopolstr.Add(reftag.Poligono(itag))
              End If
            Next
          Else
            ' No split at z0 keeps the whole outline for the z1 cut.
            listopolstr.Add(polstr)
          End If

          For j As Integer = 0 To listopolstr.Count - 1
            ' Each kept piece is cut at the table's lower level z1.
            reftag.Taglia(listopolstr(j), New G2dPunto(0, m_d.Stratigrafia.Falda(i).z1), G2dVettore.VersoreIx)
            If reftag.NumeroPoligoni > 1 Then
              For itag = 0 To reftag.NumeroPoligoni - 1
                If reftag.Poligono(itag) Is Nothing OrElse reftag.Poligono(itag).NumVertici <= 2 Then Continue For
                limpol = reftag.Poligono(itag).Limiti
                If limpol.Base < reftag.PrecisioneDiCalcolo OrElse limpol.Altezza < reftag.PrecisioneDiCalcolo Then Continue For
                pmed = limpol.PMed
                ' Unlike the z0 cut, these pieces are drawn without removing repeated or aligned
                ' vertices.
                If pmed.y > m_d.Stratigrafia.Falda(i).z1 Then
                  reftag.Poligono(itag).Trasla(New G2dVettore(0, m_ddi_pv_dy))
                  dis.Stili.AttivaStileTratto(m_stt_str)
                  dis.Stili.AttivaStileRetino(m_sre_fal)
                  dis.AggiungiPoligono(reftag.Poligono(itag), String.Empty, Color.Blue)
                End If
              Next
            Else
              ' No split at z1 means the whole piece lies above z1 and is drawn as water.
              listopolstr(j).Trasla(New G2dVettore(0, m_ddi_pv_dy))
              dis.Stili.AttivaStileTratto(m_stt_str)
              dis.Stili.AttivaStileRetino(m_sre_fal)
              dis.AggiungiPoligono(listopolstr(j), String.Empty, Color.Blue)
            End If
          Next

        End If
      Next
#End Region

#Region "Verso monte"

      ' Second section: width by, slope from the X inclination with its sign reversed. Every shape
      ' here is moved by (m_ddi_pl_x1 + m_ddi_pl_y0, m_ddi_pl_dy) to sit beside the first section.
      polcmp = PoligonoStratigrafiaTotale(by, -m_d.McCapPorInclinazionePianoCampagnaX, False)
      ' The cutter is renewed, since the last water-table pass may have left pieces in it.
      reftag = New G2dTagliaPoligono

      '''''Metto gli strati
      For i As Integer = 0 To m_d.Stratigrafia.StrNumero - 1
        ' Same stratum slicing as the first section; only the offset differs.
        If polcmp Is Nothing Then
          Exit For
        Else
          Dim pref As G2dPunto = New G2dPunto(0, m_d.Stratigrafia.StrZ1(i))
          reftag.Taglia(polcmp, pref, G2dVettore.VersoreIx)
          If reftag.NumeroPoligoni > 1 Then
            polcmp = Nothing
            For itag = 0 To reftag.NumeroPoligoni - 1
              If reftag.Poligono(itag) Is Nothing OrElse reftag.Poligono(itag).NumVertici <= 2 Then Continue For
              limpol = reftag.Poligono(itag).Limiti
              If limpol.Base < reftag.PrecisioneDiCalcolo OrElse limpol.Altezza < reftag.PrecisioneDiCalcolo Then Continue For
              reftag.Poligono(itag).EliminaVerticiConsecutiviUguali(reftag.PrecisioneDiCalcolo)
              reftag.Poligono(itag).EliminaVerticiAllineati(reftag.PrecisioneDiCalcolo)
              reftag.Poligono(itag).Antiorario = True
              pmed = limpol.PMed
              If pmed.y > pref.y Then
                ' Horizontal and vertical offset place this slice in the second section.
                reftag.Poligono(itag).Trasla(New G2dVettore(m_ddi_pl_x1 + m_ddi_pl_y0, m_ddi_pl_dy))
                DisegnaPoligonoStrato(dis, reftag.Poligono(itag), i)
              Else
                polcmp = reftag.Poligono(itag)
              End If
            Next
          Else
            ' Unsplit remainder: drawn whole for stratum i, then cleared to end the loop.
            polcmp.Trasla(New G2dVettore(m_ddi_pl_x1 + m_ddi_pl_y0, m_ddi_pl_dy))
            DisegnaPoligonoStrato(dis, polcmp, i)
            polcmp = Nothing
          End If
        End If
      Next

      '''''Metto le falde
      For i As Integer = 0 To m_d.Stratigrafia.FalNumero - 1
        ' Same skip rules for water tables as in the first section.
        If Not m_d.Stratigrafia.Falda(i).Attiva Then Continue For
        If m_d.Stratigrafia.Falda(i).z0 <= m_d.Stratigrafia.Falda(i).z1 Then Continue For
        If m_d.Stratigrafia.Falda(i).z0 <= m_ddi_zmin - 28 Then Continue For

        If m_d.Stratigrafia.Falda(i).z1 >= m_d.Stratigrafia.ZCampagna() Then
          Dim defprimav, defprimad, defultimav, defultimad As G2dPunto

          ' Edges are taken at cpp.x ± (0.5 * by + 28), the same x centre as the first section but
          ' with the Y footprint width.
          m_d.Stratigrafia.FalIntersecaInf(i, New G2dPunto(cpp.x - 0.5 * by - 28, cpp.z), G2dVettore.VersoreJy, defprimav)
          m_d.Stratigrafia.FalIntersecaInf(i, New G2dPunto(cpp.x + 0.5 * by + 28, cpp.z), G2dVettore.VersoreJy, defprimad)
          m_d.Stratigrafia.FalIntersecaSup(i, New G2dPunto(cpp.x + 0.5 * by + 28, cpp.z), G2dVettore.VersoreJy, defultimad)
          m_d.Stratigrafia.FalIntersecaSup(i, New G2dPunto(cpp.x - 0.5 * by - 28, cpp.z), G2dVettore.VersoreJy, defultimav)

          Dim polfal As New G2dPoligono(4)
          polfal.Vertice(0) = defprimav.Traslato(m_ddi_pl_x1 + m_ddi_pl_y0, m_ddi_pl_dy)
          polfal.Vertice(1) = defprimad.Traslato(m_ddi_pl_x1 + m_ddi_pl_y0, m_ddi_pl_dy)
          polfal.Vertice(2) = defultimad.Traslato(m_ddi_pl_x1 + m_ddi_pl_y0, m_ddi_pl_dy)
          polfal.Vertice(3) = defultimav.Traslato(m_ddi_pl_x1 + m_ddi_pl_y0, m_ddi_pl_dy)

          dis.Stili.AttivaStileTratto(m_stt_str)
          dis.Stili.AttivaStileRetino(m_sre_fal)
          dis.AggiungiPoligono(polfal, String.Empty, Color.Blue)

        Else

          ' Band between z1 and z0, cut from an outline topped at ZMax, as in the first section.
          polstr = PoligonoStratigrafiaTotale(by, 0, True)
          reftag = New G2dTagliaPoligono
          reftag.Taglia(polstr, New G2dPunto(0, m_d.Stratigrafia.Falda(i).z0), G2dVettore.VersoreIx)
          Dim listopolstr As New List(Of G2dPoligono)
          If reftag.NumeroPoligoni > 1 Then
            For itag = 0 To reftag.NumeroPoligoni - 1
              If reftag.Poligono(itag) Is Nothing OrElse reftag.Poligono(itag).NumVertici <= 2 Then Continue For
              limpol = reftag.Poligono(itag).Limiti
              If limpol.Base < reftag.PrecisioneDiCalcolo OrElse limpol.Altezza < reftag.PrecisioneDiCalcolo Then Continue For
              reftag.Poligono(itag).EliminaVerticiConsecutiviUguali(reftag.PrecisioneDiCalcolo)
              reftag.Poligono(itag).EliminaVerticiAllineati(reftag.PrecisioneDiCalcolo)
              reftag.Poligono(itag).Antiorario = True
              pmed = limpol.PMed
              If pmed.y < m_d.Stratigrafia.Falda(i).z0 Then
                listopolstr.Add(reftag.Poligono(itag))
              End If
            Next
          Else
            listopolstr.Add(polstr)
          End If

          ' Keeps the parts above z1 and fills them in blue with the second-section offset.
          For j As Integer = 0 To listopolstr.Count - 1
            reftag.Taglia(listopolstr(j), New G2dPunto(0, m_d.Stratigrafia.Falda(i).z1), G2dVettore.VersoreIx)
            If reftag.NumeroPoligoni > 1 Then
              For itag = 0 To reftag.NumeroPoligoni - 1
                If reftag.Poligono(itag) Is Nothing OrElse reftag.Poligono(itag).NumVertici <= 2 Then Continue For
                limpol = reftag.Poligono(itag).Limiti
                If limpol.Base < reftag.PrecisioneDiCalcolo OrElse limpol.Altezza < reftag.PrecisioneDiCalcolo Then Continue For
                pmed = limpol.PMed
                If pmed.y > m_d.Stratigrafia.Falda(i).z1 Then
                  reftag.Poligono(itag).Trasla(New G2dVettore(m_ddi_pl_x1 + m_ddi_pl_y0, m_ddi_pl_dy))
                  dis.Stili.AttivaStileTratto(m_stt_str)
                  dis.Stili.AttivaStileRetino(m_sre_fal)
                  dis.AggiungiPoligono(reftag.Poligono(itag), String.Empty, Color.Blue)
                End If
              Next
            Else
              ' Unsplit piece drawn whole.
              listopolstr(j).Trasla(New G2dVettore(m_ddi_pl_x1 + m_ddi_pl_y0, m_ddi_pl_dy))
              dis.Stili.AttivaStileTratto(m_stt_str)
              dis.Stili.AttivaStileRetino(m_sre_fal)
              dis.AggiungiPoligono(listopolstr(j), String.Empty, Color.Blue)
            End If
          Next

        End If
      Next
#End Region

    End If
  End Sub

  ''' <summary>
  ''' Builds a closed outline in a section plane (x across, z up) spanning the footprint ing plus 28
  ''' on each side. Its bottom is m_ddi_zmin - 28 and its top is ZMax when zsupfald is set,
  ''' otherwise ground level. If the top is above the bearing level cpp.z, an 8-vertex notch is cut
  ''' between p0x + 28 and p1x - 28 down to cpp.z. A non-zero rot tilts only the outer 28-wide
  ''' bands: the right corner rises by 28·tan and the left corner drops by the same amount.
  ''' </summary>
  Private Function PoligonoStratigrafiaTotale(ByVal ing As Double, ByVal rot As Double, ByVal zsupfald As Boolean) As G2dPoligono
    Dim cpp As G3dPunto = m_d.Fondazione.CentroPianoPosa
    ' Example: cpp.x = 0 and ing = 200 give p0x = -128 and p1x = 128.
    Dim p0x As Double = cpp.x - 0.5 * ing - 28
    Dim p1x As Double = cpp.x + 0.5 * ing + 28
    Dim z1 As Double = 0
    If zsupfald Then
      z1 = m_d.Stratigrafia.ZMax
    Else
      z1 = m_d.Stratigrafia.ZCampagna
    End If
    Dim z0 As Double = m_ddi_zmin - 28
    ' rot is in degrees, and despite its name tanrot holds radians: rot = 10 gives 0.1745, and 28
    ' * Tan(0.1745) ≈ 4.94.
    Dim tanrot As Double = rot * 0.017453292519943295

    Dim defpoli As G2dPoligono = Nothing
    ' Only an exactly zero angle gives the untilted shapes.
    If tanrot = 0 Then
      ' Top not above the bearing level: a plain rectangle with no notch.
      If z1 <= cpp.z Then
        defpoli = New G2dPoligono(4)
        defpoli.Vertice(0) = New G2dPunto(p0x, z0)
        defpoli.Vertice(1) = New G2dPunto(p1x, z0)
        defpoli.Vertice(2) = New G2dPunto(p1x, z1)
        defpoli.Vertice(3) = New G2dPunto(p0x, z1)
      Else
        ' Top above the bearing level: the walk runs along the bottom, up the right side, in 28
        ' along the top, down to cpp.z, across, back up to the top, and out to the left edge.
        defpoli = New G2dPoligono(8)
        defpoli.Vertice(0) = New G2dPunto(p0x, z0)
        defpoli.Vertice(1) = New G2dPunto(p1x, z0)
        defpoli.Vertice(2) = New G2dPunto(p1x, z1)
        defpoli.Vertice(3) = New G2dPunto(p1x - 28, z1)
        defpoli.Vertice(4) = New G2dPunto(p1x - 28, cpp.z)
        defpoli.Vertice(5) = New G2dPunto(p0x + 28, cpp.z)
        defpoli.Vertice(6) = New G2dPunto(p0x + 28, z1)
        defpoli.Vertice(7) = New G2dPunto(p0x, z1)
      End If
    Else
      If z1 <= cpp.z Then
        ' Tilted case without a notch: six vertices, with the ground line at z1 only between p0x +
        ' 28 and p1x - 28.
        defpoli = New G2dPoligono(6)
        defpoli.Vertice(0) = New G2dPunto(p0x, z0)
        defpoli.Vertice(1) = New G2dPunto(p1x, z0)
        defpoli.Vertice(2) = New G2dPunto(p1x, z1 + 28 * Math.Tan(tanrot))
        defpoli.Vertice(3) = New G2dPunto(p1x - 28, z1)
        defpoli.Vertice(4) = New G2dPunto(p0x + 28, z1)
        defpoli.Vertice(5) = New G2dPunto(p0x, z1 - 28 * Math.Tan(tanrot))
      Else
        ' Tilted case with a notch: like the flat notch, but the outer corners are raised or
        ' lowered by 28·tan.
        defpoli = New G2dPoligono(8)
        defpoli.Vertice(0) = New G2dPunto(p0x, z0)
        defpoli.Vertice(1) = New G2dPunto(p1x, z0)
        defpoli.Vertice(2) = New G2dPunto(p1x, z1 + 28 * Math.Tan(tanrot))
        defpoli.Vertice(3) = New G2dPunto(p1x - 28, z1)
        defpoli.Vertice(4) = New G2dPunto(p1x - 28, cpp.z)
        defpoli.Vertice(5) = New G2dPunto(p0x + 28, cpp.z)
        defpoli.Vertice(6) = New G2dPunto(p0x + 28, z1)
        defpoli.Vertice(7) = New G2dPunto(p0x, z1 - 28 * Math.Tan(tanrot))
      End If
    End If

    ' Every branch assigns a polygon, so callers never receive Nothing here.
    Return defpoli
  End Function

  ''' <summary>
  ''' Sets the stratum line style and a hatch from the soil type of stratum istr, then adds pol as a
  ''' brown polygon. The caller must have already moved pol to its place in the drawing.
  ''' </summary>
  Private Sub DisegnaPoligonoStrato(ByVal dis As ICadDisegno, ByVal pol As G2dPoligono, ByVal istr As Integer)
    dis.Stili.AttivaStileTratto(m_stt_str)
    Select Case m_d.Stratigrafia.Strato(istr).Terra.Tipo
      Case Geo.TipoTerreno.Roccia
        dis.Stili.AttivaStileRetino(m_sre_te2)
      Case Geo.TipoTerreno.Terreno
        Select Case m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno.Sottogruppo
          Case GeoClasseTerreno.SUSottoGruppo.GW, GeoClasseTerreno.SUSottoGruppo.GP, GeoClasseTerreno.SUSottoGruppo.GM, GeoClasseTerreno.SUSottoGruppo.GC
            dis.Stili.AttivaStileRetino(m_sre_te00)
          Case GeoClasseTerreno.SUSottoGruppo.SW, GeoClasseTerreno.SUSottoGruppo.SP, GeoClasseTerreno.SUSottoGruppo.SM, GeoClasseTerreno.SUSottoGruppo.SC
            dis.Stili.AttivaStileRetino(m_sre_te01)

          Case GeoClasseTerreno.SUSottoGruppo.ML, GeoClasseTerreno.SUSottoGruppo.MH, GeoClasseTerreno.SUSottoGruppo.OL
            dis.Stili.AttivaStileRetino(m_sre_te10)

          Case GeoClasseTerreno.SUSottoGruppo.CL, GeoClasseTerreno.SUSottoGruppo.CH, GeoClasseTerreno.SUSottoGruppo.OH
            dis.Stili.AttivaStileRetino(m_sre_te11)

          Case Else
            dis.Stili.AttivaStileRetino(m_sre_te3)
        End Select
      Case Else
        dis.Stili.AttivaStileRetino(m_sre_te3)
    End Select
    dis.AggiungiPoligono(pol, String.Empty, Color.Brown)
  End Sub

#End Region

End Class
