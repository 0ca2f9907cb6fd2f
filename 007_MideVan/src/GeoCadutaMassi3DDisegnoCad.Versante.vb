Imports System.Collections.Generic
Imports MideVan.GeoCadutaMassi3D

Partial Public Module GeoCadutaMassi3DDisegnoCad

  ''' <summary>
  ''' Plan map of the slope: every profile triangle filled with its terrain colour (or with
  ''' ColoreNeutro when UsaColoriTerreno is off), the contour lines (IsoIpse) in ColoreIsoipse, the
  ''' release points or lines in ColoreDisgaggio when DisegnaDisgaggio is on, and the legend of
  ''' the terrains (only those present on the slope when da is given). Everything is moved by
  ''' opz.Traslazione; lim sizes lines and texts and places the legend.
  ''' </summary>
  Public Sub DisegnaMappaVersante(ByVal dp As DatiProfilo, ByVal ter As IList(Of GeoCadutaMassi2D.DatiTerreno),
                                  ByVal pud As IList(Of DatiPuntoDisgaggio), ByVal da As DatiAnalisi,
                                  ByVal dis As ICadDisegno, ByVal lim As G2dRett, ByVal opz As OpzioniProfilo)
    If dp Is Nothing OrElse dis Is Nothing Then Return
    Dim stTratto As CadStileTratto = Nothing, stRetino As CadStileRetino = Nothing
    StiliMappa(dis, opz.Prefisso, lim, opz.CoefficienteLinee, stTratto, stRetino)

    ' Triangles of the slope, in plan.
    For itri As Integer = 0 To dp.NumTriangoli - 1
      Dim p0 As G3dPunto = Nothing, p1 As G3dPunto = Nothing, p2 As G3dPunto = Nothing
      dp.DatiTriangolo(itri, p0, p1, p2)
      Dim pol As New G2dPoligono(3)
      pol.Vertice(0) = New G2dPunto(p0.x, p0.y)
      pol.Vertice(1) = New G2dPunto(p1.x, p1.y)
      pol.Vertice(2) = New G2dPunto(p2.x, p2.y)
      pol.Trasla(opz.Traslazione)
      Dim col As Drawing.Color = opz.ColoreNeutro
      Dim it As Integer = dp.Terreno(itri)
      If opz.UsaColoriTerreno AndAlso ter IsNot Nothing AndAlso it >= 0 AndAlso it < ter.Count Then
        col = Drawing.Color.FromArgb(ter(it).Colore)
      End If
      dis.AggiungiPoligono(pol, String.Empty, col, stTratto.Indice, stRetino.Indice)
    Next

    ' Contour lines.
    For iso As Integer = 0 To dp.NumIsoIpse - 1
      Dim dil As DatiIsolinea = dp.IsoIpse(iso)
      If dil Is Nothing Then Continue For
      For il As Integer = 0 To dil.NumeroLinee - 1
        Dim l3 As G3dPolilinea = dil(il)
        If l3 Is Nothing OrElse l3.NumVertici < 2 Then Continue For
        Dim l2 As New G2dPolilinea(l3.NumVertici)
        For iv As Integer = 0 To l3.NumVertici - 1
          l2.Vertice(iv) = New G2dPunto(l3.Vertice(iv).x + opz.Traslazione.u, l3.Vertice(iv).y + opz.Traslazione.v)
        Next
        dis.AggiungiPolilinea(l2, String.Empty, opz.ColoreIsoipse, stTratto.Indice)
      Next
    Next

    ' Release points.
    If opz.DisegnaDisgaggio AndAlso pud IsNot Nothing Then
      Dim dc As Double = Math.Max(lim.Diagonale / 200.0 * opz.CoefficienteTesti, 0.0001)
      For Each dpd As DatiPuntoDisgaggio In pud
        Dim q0 As New G2dPunto(dpd.Punto0.x + opz.Traslazione.u, dpd.Punto0.y + opz.Traslazione.v)
        If dpd.Tipo = TipoOrigine.Segmento Then
          Dim q1 As New G2dPunto(dpd.Punto1.x + opz.Traslazione.u, dpd.Punto1.y + opz.Traslazione.v)
          dis.AggiungiSegmento(q0, q1, dpd.Nome, opz.ColoreDisgaggio, stTratto.Indice)
        Else
          dis.AggiungiCerchio(q0, dc, dpd.Nome, opz.ColoreDisgaggio, stTratto.Indice, stRetino.Indice)
        End If
      Next
    End If

    If ter IsNot Nothing AndAlso ter.Count > 0 Then DisegnaLegendaTerreno(ter, da, dis, lim, opz)
  End Sub

  ''' <summary>
  ''' Same map drawn from the data kept in an analysis: its profile, terrains and release points.
  ''' </summary>
  Public Sub DisegnaMappaVersante(ByVal da As DatiAnalisi, ByVal dis As ICadDisegno, ByVal lim As G2dRett, ByVal opz As OpzioniProfilo)
    If da Is Nothing Then Return
    DisegnaMappaVersante(da.OriProfilo, da.OriTerreni, da.OriDisgaggi, da, dis, lim, opz)
  End Sub

  '' Outline style (filled black, line width from lim and coefLinee) and hatch style (no fill) of
  '' the plan maps, fetched or added under prefisso.
  Private Sub StiliMappa(ByVal dis As ICadDisegno, ByVal prefisso As String, ByVal lim As G2dRett, ByVal coefLinee As Double,
                         ByRef stTratto As CadStileTratto, ByRef stRetino As CadStileRetino)
    Dim fattLin As Single = Math.Max(CSng(lim.Diagonale) / 1000.0F * CSng(coefLinee), 0.00001F)
    If Not dis.Stili.ContieneStileTratto(prefisso & "_Tratto0") Then
      stTratto = dis.Stili.AggiungiStileTratto(prefisso & "_Tratto0", 1.0F, False)
    Else
      stTratto = dis.Stili.StileTratto(prefisso & "_Tratto0")
    End If
    stTratto.Tratto.Spessore = fattLin
    stTratto.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    stTratto.UsaRiempimento = True
    stTratto.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
    stTratto.Riempimento.Colore = Drawing.Color.Black

    If Not dis.Stili.ContieneStileRetino(prefisso & "_Retino0") Then
      stRetino = dis.Stili.AggiungiStileRetino(prefisso & "_Retino0", False)
    Else
      stRetino = dis.Stili.StileRetino(prefisso & "_Retino0")
    End If
    stRetino.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    stRetino.UsaRiempimento = False
  End Sub

End Module
