Imports System.Collections.Generic
Imports MideVan.GeoCadutaMassi3D

Partial Public Module GeoCadutaMassi3DDisegnoCad

  '' Share of the blocks of a release point enclosed by each zone of the RaggioDistacco map.
  Private ReadOnly QuantiliZonazione As Double() = {0.5, 0.75, 0.95, 1.0}

  ''' <summary>
  ''' Runout map of release point ip, drawn over the slope map.
  ''' RaggioDistacco: nested zones around the release point (or line) whose radius is the runout
  ''' distance not exceeded by 50%, 75%, 95% and 100% of its blocks, outer zones drawn first.
  ''' DistanzaDistacco: the end point of every block of that release point, coloured by its runout
  ''' distance from ColoreMin (shortest) to ColoreMax (longest).
  ''' A legend is drawn at the top-right corner of lim; nothing is drawn for Nulla.
  ''' </summary>
  Public Sub DisegnaMappaZonazioneDistacco(ByVal da As DatiAnalisi, ByVal ip As Integer, ByVal dis As ICadDisegno,
                                           ByVal lim As G2dRett, ByVal opz As OpzioniZonazione)
    If da Is Nothing OrElse dis Is Nothing Then Return
    Dim dpd As DatiAnalisiPuntiDisgaggio = da.DatiPuntiDisgaggio
    If dpd Is Nothing OrElse ip < 0 OrElse ip >= dpd.NumeroPunti Then Return
    If opz.TipoGrafico <> ClasseZonazione.RaggioDistacco AndAlso opz.TipoGrafico <> ClasseZonazione.DistanzaDistacco Then Return
    Dim pud As DatiPuntoDisgaggio = da.OriDisgaggio(ip)

    Dim stTratto As CadStileTratto = Nothing, stRetino As CadStileRetino = Nothing
    StiliMappa(dis, opz.Prefisso, lim, opz.CoefficienteLinee, stTratto, stRetino)

    Dim p0 As New G2dPunto(pud.Punto0.x, pud.Punto0.y)
    Dim p1 As G2dPunto = p0
    If pud.Tipo = TipoOrigine.Segmento Then p1 = New G2dPunto(pud.Punto1.x, pud.Punto1.y)
    Dim dmax As Double = dpd.DistanzaMax(ip)
    Dim voci As New List(Of CadDisegniStandard.DatiRiquadroLegenda)

    If opz.TipoGrafico = ClasseZonazione.RaggioDistacco Then
      For iq As Integer = QuantiliZonazione.Length - 1 To 0 Step -1
        Dim r As Double = dpd.DistanzaQuantile(ip, QuantiliZonazione(iq))
        Dim colz As Drawing.Color = Col.ColoreMedio(opz.ColoreMin, opz.ColoreMax, CSng(iq / Math.Max(QuantiliZonazione.Length - 1, 1)))
        If r > 0 Then
          Dim pol As G2dPoligono = PoligonoDistanza(p0, p1, r, 48)
          pol.Trasla(opz.Traslazione)
          dis.AggiungiPoligono(pol, String.Empty, colz, stTratto.Indice, stRetino.Indice)
        End If
        voci.Insert(0, New CadDisegniStandard.DatiRiquadroLegenda(String.Format("{0:0}%: {1}", 100 * QuantiliZonazione(iq),
                      opz.UMSistema.TestoNumero(r, UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniNumero)), colz))
      Next
    Else
      Dim dmin As Double = If(dpd(ip) > 0, dpd.IndiciDistanza(ip).IndiciPosizione.Minimo, 0)
      Dim dc As Double = Math.Max(lim.Diagonale / 150.0 * opz.CoefficienteTesti, 0.0001)
      For k As Integer = 0 To dpd(ip) - 1
        Dim rel As Double = If(dmax > dmin, (dpd.Distanza(ip, k) - dmin) / (dmax - dmin), 1.0)
        Dim colz As Drawing.Color = Col.ColoreMedio(opz.ColoreMin, opz.ColoreMax, CSng(rel))
        Dim pf As G3dPunto = dpd.PuntoArrivo(ip, k)
        Dim c As New G2dPunto(pf.x + opz.Traslazione.u, pf.y + opz.Traslazione.v)
        dis.AggiungiCerchio(c, dc, String.Empty, colz, stTratto.Indice, stRetino.Indice)
      Next
      voci.Add(New CadDisegniStandard.DatiRiquadroLegenda(String.Format("Min: {0}", opz.UMSistema.TestoNumero(dmin, UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniNumero)), opz.ColoreMin))
      voci.Add(New CadDisegniStandard.DatiRiquadroLegenda(String.Format("Max: {0}", opz.UMSistema.TestoNumero(dmax, UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniNumero)), opz.ColoreMax))
    End If

    ' Release point or line on top.
    Dim q0 As G2dPunto = p0 : q0.Somma(opz.Traslazione)
    Dim q1 As G2dPunto = p1 : q1.Somma(opz.Traslazione)
    If pud.Tipo = TipoOrigine.Segmento Then
      dis.AggiungiSegmento(q0, q1, pud.Nome, Drawing.Color.Red, stTratto.Indice)
    Else
      dis.AggiungiCerchio(q0, Math.Max(lim.Diagonale / 100.0 * opz.CoefficienteTesti, 0.0001), pud.Nome, Drawing.Color.Red, stTratto.Indice, stRetino.Indice)
    End If

    ' Legend.
    Dim titolo As String
    If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
      titolo = If(opz.TipoGrafico = ClasseZonazione.RaggioDistacco, "Runout radius ", "Runout distance ")
    Else
      titolo = If(opz.TipoGrafico = ClasseZonazione.RaggioDistacco, "Raggio di arrivo ", "Distanza di arrivo ")
    End If
    titolo &= opz.UMSistema.TestoSimbolo(UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniSimbolo)
    Dim dimcar As Double = Math.Max(0.4 * lim.Altezza / (voci.Count + 1) * opz.CoefficienteTesti, 0.0001)
    Dim leg As New CadDisegniStandard.DatiLegenda(G2dPunto.Zero, titolo, dimcar, Drawing.Color.White)
    Dim riquadri() As CadDisegniStandard.DatiRiquadroLegenda = voci.ToArray()
    Dim rettleg As G2dRett = leg.Limiti(riquadri)
    Dim pleg As G2dPunto = lim.PMax
    pleg.Somma(opz.Traslazione)
    pleg.Somma(0.5 * dimcar, -rettleg.Altezza)
    leg.Origine = pleg
    CadDisegniStandard.DisegnaLegenda(leg, riquadri, dis, opz.Prefisso & "Legenda")
  End Sub

  '' Closed outline of the points at distance r from segment p0-p1 (a circle when p0 = p1),
  '' with n points on each end cap.
  Private Function PoligonoDistanza(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal r As Double, ByVal n As Integer) As G2dPoligono
    Dim dx As Double = p1.x - p0.x, dy As Double = p1.y - p0.y
    If dx = 0 AndAlso dy = 0 Then Return G2dPoligono.RegolareInscritto(2 * n, p0, New G2dPunto(p0.x + r, p0.y))
    Dim a0 As Double = Math.Atan2(dy, dx)
    Dim pts As New List(Of G2dPunto)
    For i As Integer = 0 To n
      Dim a As Double = a0 - Math.PI / 2 + Math.PI * i / n
      pts.Add(New G2dPunto(p1.x + r * Math.Cos(a), p1.y + r * Math.Sin(a)))
    Next
    For i As Integer = 0 To n
      Dim a As Double = a0 + Math.PI / 2 + Math.PI * i / n
      pts.Add(New G2dPunto(p0.x + r * Math.Cos(a), p0.y + r * Math.Sin(a)))
    Next
    Return New G2dPoligono(pts)
  End Function

End Module
