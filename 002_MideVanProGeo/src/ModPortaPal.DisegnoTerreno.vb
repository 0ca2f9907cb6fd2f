' Draws the ground, the pile and the elevation scale for the pile model onto a CAD drawing.
' DisegnaTerreno, DisegnaTerrenoTesti and DisegnaDiagrammiValori each rebuild the same rectangle
' around the pile's two end points, widened by m_ddi_larstsx and m_ddi_larstdx. They cut every
' stratum and water table with vertical lines at that rectangle's left and right x, so the filled
' layers, their labels and the level ticks line up. Every add goes through dis.Stili, and the
' tract, hatch and text styles are activated right before each add. DisegnaPalo draws the pile
' body on its own, together with an optional zone around the tip.
Imports G2d
Imports Geo
Imports Cad
Imports Model
Imports Calcolo
Partial Public NotInheritable Class ModPortaPal
   Inherits ModModello

#Region "Disegno"

   ''' <summary>
   ''' Fills each stratum and then each active water table as a four-sided band between the vertical
   ''' lines x0 and x1. Only the x of each start point and the upward direction (0,1) set where each
   ''' boundary is cut. The y0 and y1 values only place those points below and above the pile.
   ''' </summary>
   Private Sub DisegnaTerreno(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)
      Dim X0 As Double = m_d.Palo.P0.x
      Dim x1 As Double
      Dim y0 As Double
      Dim y1 As Double
      Dim i As Integer
      Dim str As G2dPoligono
      Dim S1, S2, S3, S4 As G2dPunto
      Dim j As Integer
      Dim fal As G2dPoligono
      Dim F1, F2, F3, F4 As G2dPunto
      With m_d
         ' VB names are case-insensitive, so x0 and X0 are the same variable. It starts at P0.x
         ' and becomes the smaller end x minus the left margin.
         x0 = Math.Min(X0, .Palo.P1.X) - m_ddi_larstsx
         x1 = Math.Max(.Palo.P0.X, .Palo.P1.X) + m_ddi_larstdx
         y0 = Math.Min(.Palo.P0.Y, .Palo.P1.Y) - m_ddi_larstsx
         y1 = Math.Max(.Palo.P0.Y, .Palo.P1.Y) + m_ddi_larstdx

         For i = 0 To .Stratigrafia.StrNumero - 1
            ' The corners go in order: lower left, lower right, upper right, upper left. The lower
            ' boundary is cut at y0 and the upper one at y1, so S1..S4 form a non-crossing ring.
            .Stratigrafia.StrIntersecaInf(i, New G2dPunto(x0, y0), New G2dVettore(0, 1), S1)
            .Stratigrafia.StrIntersecaInf(i, New G2dPunto(x1, y0), New G2dVettore(0, 1), S2)
            .Stratigrafia.StrIntersecaSup(i, New G2dPunto(x1, y1), New G2dVettore(0, 1), S3)
            .Stratigrafia.StrIntersecaSup(i, New G2dPunto(x0, y1), New G2dVettore(0, 1), S4)
            str = New G2dPoligono(4)
            str.Vertice(0) = S1
            str.Vertice(1) = S2
            str.Vertice(2) = S3
            str.Vertice(3) = S4

            dis.Stili.AttivaStileTratto(m_stt_str)
            ' The hatch follows the soil. Gravels GW/GP/GM/GC use te00, sands SW/SP/SM/SC use
            ' te01, ML/MH/OL use te10 and CL/CH/OH use te11. An undefined soil uses te2, and any
            ' other type or subgroup falls back to te3.
            Select Case .Stratigrafia.Strato(i).Terra.Tipo
               Case TipoTerreno.Indefinito
                  dis.Stili.AttivaStileRetino(m_sre_te2)
               Case TipoTerreno.Terreno
                  Select Case .Stratigrafia.Strato(i).Terra.ClasseTerreno.Sottogruppo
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
            dis.AggiungiPoligono(str, "", Drawing.Color.Brown)
         Next i
         ' Water tables are added after all strata polygons, and only those flagged Attiva. They
         ' use the same corner order as the strata, but they are hatched with m_sre_fal and drawn
         ' in blue.
         For j = 0 To .Stratigrafia.FalNumero - 1
            If .Stratigrafia.Falda(j).Attiva = True Then
               .Stratigrafia.FalIntersecaInf(j, New G2dPunto(x0, y0), New G2dVettore(0, 1), F1)
               .Stratigrafia.FalIntersecaInf(j, New G2dPunto(x1, y0), New G2dVettore(0, 1), F2)
               .Stratigrafia.FalIntersecaSup(j, New G2dPunto(x1, y1), New G2dVettore(0, 1), F3)
               .Stratigrafia.FalIntersecaSup(j, New G2dPunto(x0, y1), New G2dVettore(0, 1), F4)
               fal = New G2dPoligono(4)
               fal.Vertice(0) = F1
               fal.Vertice(1) = F2
               fal.Vertice(2) = F3
               fal.Vertice(3) = F4
               dis.Stili.AttivaStileTratto(m_stt_str)
               dis.Stili.AttivaStileRetino(m_sre_fal)
               dis.AggiungiPoligono(fal, "", Drawing.Color.Blue)
            End If
         Next j
      End With
   End Sub
   ''' <summary>
   ''' Writes up to three stacked text boxes for each stratum. The first holds the id, name and soil
   ''' description. The second holds the Qs methods with the Qsc and Qst ranges from
   ''' m_r.MinMaxQsParz. The third holds the Qb methods with the Qbc range from m_r.MinMaxQb.
   ''' </summary>
   Private Sub DisegnaTerrenoTesti(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)
      Dim opzTesto As UMis.OpzTesto = UMis.OpzTesto.Predefinito
      Dim X0 As Double = m_d.Palo.P0.x
      Dim x1, y0, y1, hMax As Double
      Dim i As Integer
      Dim h, larg, zz As Double
      Dim PT, P1, P2, P3, P4 As G2dPunto
      Dim qs, qb As Double
      Dim sb As System.Text.StringBuilder
      Dim s0 As String
      Dim s1 As String
      Dim s2 As String
      Dim j As Integer

      With m_d
         x0 = Math.Min(X0, .Palo.P1.x) - m_ddi_larstsx
         x1 = Math.Max(.Palo.P0.x, .Palo.P1.x) + m_ddi_larstdx
         y0 = Math.Min(.Palo.P0.Y, .Palo.P1.Y) - m_ddi_larstsx
         y1 = Math.Max(.Palo.P0.Y, .Palo.P1.Y) + m_ddi_larstdx

         For i = 0 To .Stratigrafia.StrNumero - 1
            .Stratigrafia.StrIntersecaInf(i, New G2dPunto(x0, y0), New G2dVettore(0, 1), P1)
            .Stratigrafia.StrIntersecaInf(i, New G2dPunto(x1, y0), New G2dVettore(0, 1), P2)
            .Stratigrafia.StrIntersecaSup(i, New G2dPunto(x1, y1), New G2dVettore(0, 1), P3)
            .Stratigrafia.StrIntersecaSup(i, New G2dPunto(x0, y1), New G2dVettore(0, 1), P4)
            ' A new builder is made for each stratum. Setting Length to 0 clears it between the
            ' three strings, so if a MinMax call returns False, that string stays empty and its
            ' box is skipped.
            sb = New System.Text.StringBuilder()
            sb.Append(.Stratigrafia.StrId(i))
            sb.Append(" - ")
            sb.Append(.Stratigrafia.Strato(i).Terra.Nome)
            sb.AppendLine()
            sb.Append(Geo.DescrizioneTerreno(.Stratigrafia.Strato(i).Terra))
            s0 = sb.ToString()
            sb.Length = 0

            ' The out arguments fill in this order: Qsc minimum into qs, Qsc maximum into hmax,
            ' Qst minimum into zz, and Qst maximum into qb.
            If m_r.MinMaxQsParz(i, qs, hmax, zz, qb) Then
               ' The label switches to the plural "Metodi" only when more than one method is
               ' active for this stratum.
               If .MetodiQs(i).NumeroMetodiAttivi > 1 Then
                  sb.Append("Metodi calcolo Qs: ")
               Else
                  sb.Append("Metodo calcolo Qs: ")
               End If
               sb.Append(.MetodiQs(i).NomiMetodiAttivi)
               sb.AppendLine()

               sb.Append("Qsc ")
               sb.Append(ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Tensioni, opzTesto.OpzioniSimbolo))
               sb.Append(" = ")
               ' When the minimum equals the maximum, one value is printed. Otherwise it prints
               ' "min ÷ max", for example "12 ÷ 30".
               If qs <> hmax Then
                  sb.Append(ind.UMConvenzioni.TestoNumero(qs, UMisConvenzioni.Tipologia.Tensioni, opzTesto.OpzioniNumero))
                  sb.Append(" ÷ ")
                  sb.Append(ind.UMConvenzioni.TestoNumero(hmax, UMisConvenzioni.Tipologia.Tensioni, opzTesto.OpzioniNumero))
               Else
                  sb.Append(ind.UMConvenzioni.TestoNumero(qs, UMisConvenzioni.Tipologia.Tensioni, opzTesto.OpzioniNumero))
               End If
               sb.AppendLine()

               sb.Append("Qst ")
               sb.Append(ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Tensioni, opzTesto.OpzioniSimbolo))
               sb.Append(" = ")
               If zz <> qb Then
                  sb.Append(ind.UMConvenzioni.TestoNumero(zz, UMisConvenzioni.Tipologia.Tensioni, opzTesto.OpzioniNumero))
                  sb.Append(" ÷ ")
                  sb.Append(ind.UMConvenzioni.TestoNumero(qb, UMisConvenzioni.Tipologia.Tensioni, opzTesto.OpzioniNumero))
               Else
                  sb.Append(ind.UMConvenzioni.TestoNumero(zz, UMisConvenzioni.Tipologia.Tensioni, opzTesto.OpzioniNumero))
               End If
            End If
            s1 = sb.ToString()
            sb.Length = 0
            ' qs and qb are reused here as the Qbc minimum and maximum. They overwrite the Qs
            ' values, which have already been written into s1.
            If m_r.MinMaxQb(i, qs, qb) Then
               If .MetodiQb(i).NumeroMetodiAttivi > 1 Then
                  sb.Append("Metodi calcolo Qb: ")
               Else
                  sb.Append("Metodo calcolo Qb: ")
               End If
               sb.Append(.MetodiQb(i).NomiMetodiAttivi)
               sb.AppendLine()
               sb.Append("Qbc ")
               sb.Append(ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Tensioni, opzTesto.OpzioniSimbolo))
               sb.Append(" = ")
               If qs <> qb Then
                  sb.Append(ind.UMConvenzioni.TestoNumero(qs, UMisConvenzioni.Tipologia.Tensioni, opzTesto.OpzioniNumero))
                  sb.Append(" ÷ ")
                  sb.Append(ind.UMConvenzioni.TestoNumero(qb, UMisConvenzioni.Tipologia.Tensioni, opzTesto.OpzioniNumero))
               Else
                  sb.Append(ind.UMConvenzioni.TestoNumero(qs, UMisConvenzioni.Tipologia.Tensioni, opzTesto.OpzioniNumero))
               End If
            End If
            s2 = sb.ToString()
            ' The block height is 60% of the stratum thickness measured along the right cut line
            ' (P2 to P3), so it is centred with 20% free above and below.
            h = 0.6 * (P3.Y - P2.Y)
            larg = 0

            ' This is true when the pile rectangle lies wholly below the stratum's lower cut
            ' points or wholly above its upper ones. In that case the pile does not cross the
            ' stratum, so the text is centred on the band and spread over 70% of the full margin
            ' width.
            If y1 < Math.Min(P1.y, P2.y) OrElse y0 > Math.Min(P3.y, P4.y) Then
               larg = 0.7 * (Me.m_ddi_larstsx + Me.m_ddi_larstdx)
               PT = G2d.PuntoMedio(P1, P3, 0.5)
               PT = PT.Traslato(-0.5 * larg, -0.5 * h)
            Else
               ' The pile crosses this stratum, so the text goes in the strip right of the pile.
               ' With larstdx = 4, larg = 2.8, and the box runs from P2.x − 3.4 to P2.x − 0.6,
               ' leaving 0.15·larstdx clear on each side.
               larg = 0.7 * Me.m_ddi_larstdx
               PT = New G2dPunto(P2.x, 0.5 * (P2.Y + P3.Y))
               PT = PT.Traslato(-0.15 * Me.m_ddi_larstdx - larg, -0.5 * h)
            End If

            ' The tract and hatch styles are set to "Nascosto" before the text boxes are added.
            dis.Stili.AttivaStileTesto(m_ste_str)
            dis.Stili.AttivaStileTratto("Nascosto")
            dis.Stili.AttivaStileRetino("Nascosto")
            ' Taking PT as the lower-left corner, the boxes tile the height h exactly. s2 fills 0
            ' to 0.24h, s1 fills 0.24h to 0.6h, and s0 fills 0.6h to h.
            If s0.Length > 0 Then dis.AggiungiCasellaTesto(PT.Traslato(0, 0.6 * h), larg, 0.4 * h, s0, 0,
                                                           G2d.Allineamento.Centrato, Cad.MCAdattamento.Allarga, G2d.MarginiRett.Zero, "",
                                                           Drawing.Color.Black)
            If s1.Length > 0 Then dis.AggiungiCasellaTesto(PT.Traslato(0, 0.24 * h), larg, 0.36 * h, s1, 0,
                                                           G2d.Allineamento.Centrato, Cad.MCAdattamento.Allarga, G2d.MarginiRett.Zero, "",
                                                           Drawing.Color.Black)
            If s2.Length > 0 Then dis.AggiungiCasellaTesto(PT, larg, 0.24 * h, s2, 0,
                                                           G2d.Allineamento.Centrato, Cad.MCAdattamento.Allarga, G2d.MarginiRett.Zero, "",
                                                           Drawing.Color.Black)
         Next i
         For j = 0 To .Stratigrafia.FalNumero - 1
            If .Stratigrafia.Falda(j).Attiva Then
            End If
         Next j
      End With

   End Sub

   ''' <summary>
   ''' Draws the pile as a rectangle from the head P0 along the rotated axis. Before that, when the
   ''' influence factors and the length are all positive, it draws a ten-vertex zone around the tip.
   ''' </summary>
   Private Sub DisegnaPalo(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)
      Dim p0 As G2dPunto
      Dim pal As G2dPoligono = Nothing
      p0 = m_d.Palo.P0
      ' vd is half the diameter across the axis, and vl runs from the head to the tip. Both are
      ' turned by the pile inclination, so the shapes follow an inclined pile.
      Dim vd As G2dVettore = New G2dVettore(0.5 * m_d.Palo.Diametro, 0)
      Dim vl As G2dVettore
      vd.ruota(m_d.Palo.InclinazioneRad)
      vl = New G2dVettore(0, -m_d.Palo.Lunghezza)
      vl.ruota(m_d.Palo.InclinazioneRad)
      ' The Lunghezza > 0 test guards the divisions by Lunghezza below. Ls and Li are lengths
      ' along the axis, measured in pile diameters.
      If m_o.CalQbNDInfluInf > 0 AndAlso m_o.CalQbNDInfluSup > 0 AndAlso m_d.Palo.Lunghezza > 0 Then
         'disegna zona influenza palo
         Dim Ls As Double = m_d.Palo.Diametro * m_o.CalQbNDInfluSup
         Dim Li As Double = m_d.Palo.Diametro * m_o.CalQbNDInfluInf
         pal = New G2dPoligono(10)
         ' The tip reference is scaled by (1 + Li/L) to reach past the tip. For example, with D =
         ' 1, L = 10 and CalQbNDInfluInf = 2, Li = 2 and the bottom edge sits 12 along the axis.
         pal.Vertice(0) = p0 - vd + vl * (1 + Li / m_d.Palo.lunghezza)
         pal.Vertice(1) = p0 + vd + vl * (1 + Li / m_d.Palo.lunghezza)
         ' Vertices 2–9 outline bands from ±vd out to ±2.5·vd, reaching Ls up the shaft from the
         ' tip. Vertices 4–7 step around the pile's own section, so the shaft itself is left out
         ' of the zone.
         pal.Vertice(2) = p0 + 2.5 * vd + vl
         pal.Vertice(3) = p0 + 2.5 * vd + vl * (1 - Ls / m_d.Palo.lunghezza)
         pal.Vertice(4) = p0 + vd + vl * (1 - Ls / m_d.Palo.lunghezza)
         pal.Vertice(5) = p0 + vd + vl
         pal.Vertice(6) = p0 - vd + vl
         pal.Vertice(7) = p0 - vd + vl * (1 - Ls / m_d.Palo.lunghezza)
         pal.Vertice(8) = p0 - 2.5 * vd + vl * (1 - Ls / m_d.Palo.lunghezza)
         pal.Vertice(9) = p0 - 2.5 * vd + vl
         dis.Stili.AttivaStileTratto("Predefinito")
         dis.Stili.AttivaStileRetino(m_sre_zib)
         dis.AggiungiPoligono(pal, "", m_o.DisPalColInfQb)
      End If
      ' The pile body is added after the influence zone, hatched with m_sre_pal and outlined in
      ' black.
      pal = New G2dPoligono(4)
      pal.Vertice(0) = p0 - vd + vl
      pal.Vertice(1) = p0 + vd + vl
      pal.Vertice(2) = p0 + vd
      pal.Vertice(3) = p0 - vd
      dis.Stili.AttivaStileTratto("Predefinito")
      dis.Stili.AttivaStileRetino(m_sre_pal)
      dis.AggiungiPoligono(pal, "", Drawing.Color.Black)
   End Sub

   ''' <summary>
   ''' Draws the elevation scale left of the ground, then calls DisegnaDiagrammaValori for each
   ''' index from m_ddi_icas0 to m_ddi_icas1. It stops at once when there are no strata, because it
   ''' reads stratum 0.
   ''' </summary>
   Private Sub DisegnaDiagrammiValori(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)
      If m_d.Stratigrafia.StrNumero <= 0 Then Exit Sub
      Dim dx As Double
      Dim opzTesto As UMis.OpzTesto = UMis.OpzTesto.Predefinito
      Dim P0 As G2dPunto
      Dim PP0 As G2dPunto
      Dim x0 As Double
      Dim x1, y0, y1 As Double
      Dim PS0 As G2dPunto
      Dim s0 As String = String.Empty
      Dim i As Integer

      ' dx is the horizontal room reserved for the diagrams plus half a label width. For example,
      ' with ncas = 2, dxdg = 0.5, lardg = 3 and CalDzMax = 1, dx = 1 + 6 + 0.5 = 7.5.
      dx = m_ddi_dxdg * m_ddi_ncas + m_ddi_lardg * m_ddi_ncas + 0.5 * m_o.CalDzMax
      With m_d
         x0 = Math.Min(.Palo.P0.x, .Palo.P1.x) - m_ddi_larstsx
         x1 = Math.Max(.Palo.P0.x, .Palo.P1.x) + m_ddi_larstdx
         y0 = Math.Min(.Palo.P0.y, .Palo.P1.y) - m_ddi_larstsx
         y1 = Math.Max(.Palo.P0.y, .Palo.P1.y) + m_ddi_larstdx

         ' PS0 is where the left cut line meets the top of the first stratum. Its x is the right
         ' end of every tick, and PS0.x − dx is the left end.
         .Stratigrafia.StrIntersecaSup(0, New G2dPunto(x0, y1), New G2dVettore(0, 1), PS0)
         'diagramma altimetrico
         If m_o.DisDiaQuoDat Then
            Dim j As Integer
            ' Each stratum gets a tick at its top StrZ0, and only the last one also gets its
            ' bottom StrZ1. Together these give one tick per boundary, with no duplicate where
            ' strata touch.
            For i = 0 To .Stratigrafia.StrNumero - 1
               P0 = New G2dPunto(PS0.x - dx, .Stratigrafia.StrZ0(i))
               PP0 = New G2dPunto(PS0.x, .Stratigrafia.StrZ0(i))
               dis.Stili.AttivaStileRetino("Predefinito")
               dis.Stili.AttivaStileTratto(m_stt_dgg)
               dis.AggiungiSegmento(P0, PP0, "", Drawing.Color.Black)
               dis.Stili.AttivaStileTesto(m_ste_qda)
               dis.Stili.AttivaStileTratto("Nascosto")
               dis.Stili.AttivaStileRetino("Nascosto")
               s0 = ind.UMConvenzioni.TestoNumero(.Stratigrafia.StrZ0(i), UMisConvenzioni.Tipologia.Lunghezze, opzTesto.OpzioniNumero)
               dis.AggiungiTesto(PP0.Traslato(-0.5 * m_o.CalDzMax, 0), s0, 0, G2d.Allineamento.SopraSinistra, "", Drawing.Color.Black)
               ' Each tick switches the hatch back to "Predefinito" and the tract to m_stt_dgg,
               ' because the label before it left both styles set to "Nascosto".
               If i = .Stratigrafia.StrNumero - 1 Then
                  P0 = New G2dPunto(PS0.x - dx, .Stratigrafia.StrZ1(i))
                  PP0 = New G2dPunto(PS0.x, .Stratigrafia.StrZ1(i))
                  dis.Stili.AttivaStileRetino("Predefinito")
                  dis.Stili.AttivaStileTratto(m_stt_dgg)
                  dis.AggiungiSegmento(P0, PP0, "", Drawing.Color.Black)
                  dis.Stili.AttivaStileTesto(m_ste_qda)
                  dis.Stili.AttivaStileTratto("Nascosto")
                  dis.Stili.AttivaStileRetino("Nascosto")
                  s0 = ind.UMConvenzioni.TestoNumero(.Stratigrafia.StrZ1(i), UMisConvenzioni.Tipologia.Lunghezze, opzTesto.OpzioniNumero)
                  dis.AggiungiTesto(PP0.Traslato(-0.5 * m_o.CalDzMax, 0), s0, 0, G2d.Allineamento.SopraSinistra, "", Drawing.Color.Black)
               End If
            Next i
            ' Both the top FalZ0 and the bottom FalZ1 of each water table index are ticked and
            ' labelled in the same way as the strata.
            For j = 0 To .Stratigrafia.FalNumero - 1
               P0 = New G2dPunto(PS0.x - dx, .Stratigrafia.FalZ0(j))
               PP0 = New G2dPunto(PS0.x, .Stratigrafia.FalZ0(j))
               dis.Stili.AttivaStileRetino("Predefinito")
               dis.Stili.AttivaStileTratto(m_stt_dgg)
               dis.AggiungiSegmento(P0, PP0, "", Drawing.Color.Black)
               dis.Stili.AttivaStileTesto(m_ste_qda)
               dis.Stili.AttivaStileTratto("Nascosto")
               dis.Stili.AttivaStileRetino("Nascosto")
               s0 = ind.UMConvenzioni.TestoNumero(.Stratigrafia.FalZ0(j), UMisConvenzioni.Tipologia.Lunghezze, opzTesto.OpzioniNumero)
               dis.AggiungiTesto(PP0.Traslato(-0.5 * m_o.CalDzMax, 0), s0, 0, G2d.Allineamento.SopraSinistra, "", Drawing.Color.Black)
               P0 = New G2dPunto(PS0.x - dx, .Stratigrafia.FalZ1(j))
               PP0 = New G2dPunto(PS0.x, .Stratigrafia.FalZ1(j))
               dis.Stili.AttivaStileRetino("Predefinito")
               dis.Stili.AttivaStileTratto(m_stt_dgg)
               dis.AggiungiSegmento(P0, PP0, "", Drawing.Color.Black)
               dis.Stili.AttivaStileTesto(m_ste_qda)
               dis.Stili.AttivaStileTratto("Nascosto")
               dis.Stili.AttivaStileRetino("Nascosto")
               s0 = ind.UMConvenzioni.TestoNumero(.Stratigrafia.FalZ1(j), UMisConvenzioni.Tipologia.Lunghezze, opzTesto.OpzioniNumero)
               dis.AggiungiTesto(PP0.Traslato(-0.5 * m_o.CalDzMax, 0), s0, 0, G2d.Allineamento.SopraSinistra, "", Drawing.Color.Black)
            Next j

            ' The pile head and tip ticks run right up to the actual pile points. Their labels are
            ' still placed at PS0.x, so they line up in the same column as the stratum levels.
            P0 = New G2dPunto(PS0.x - dx, .Palo.P0.Y)
            PP0 = .Palo.P0
            dis.Stili.AttivaStileRetino("Predefinito")
            dis.Stili.AttivaStileTratto(m_stt_dgg)
            dis.AggiungiSegmento(P0, PP0, "", Drawing.Color.Black)
            dis.Stili.AttivaStileTesto(m_ste_qda)
            dis.Stili.AttivaStileTratto("Nascosto")
            dis.Stili.AttivaStileRetino("Nascosto")
            s0 = ind.UMConvenzioni.TestoNumero(.Palo.P0.Y, UMisConvenzioni.Tipologia.Lunghezze, opzTesto.OpzioniNumero)
            PP0 = New G2dPunto(PS0.x, .Palo.P0.Y)
            dis.AggiungiTesto(PP0.Traslato(-0.5 * m_o.CalDzMax, 0), s0, 0, G2d.Allineamento.SopraSinistra, "", Drawing.Color.Black)

            P0 = New G2dPunto(PS0.x - dx, .Palo.P1.Y)
            PP0 = .Palo.P1
            dis.Stili.AttivaStileRetino("Predefinito")
            dis.Stili.AttivaStileTratto(m_stt_dgg)
            dis.AggiungiSegmento(P0, PP0, "", Drawing.Color.Black)
            dis.Stili.AttivaStileTesto(m_ste_qda)
            dis.Stili.AttivaStileTratto("Nascosto")
            dis.Stili.AttivaStileRetino("Nascosto")
            s0 = ind.UMConvenzioni.TestoNumero(.Palo.P1.Y, UMisConvenzioni.Tipologia.Lunghezze, opzTesto.OpzioniNumero)
            PP0 = New G2dPunto(PS0.x, .Palo.P1.Y)
            dis.AggiungiTesto(PP0.Traslato(-0.5 * m_o.CalDzMax, 0), s0, 0, G2d.Allineamento.SopraSinistra, "", Drawing.Color.Black)
         End If

         ' The range m_ddi_icas0 to m_ddi_icas1 picks which value diagrams are drawn after the
         ' scale.
         For i = m_ddi_icas0 To m_ddi_icas1
            DisegnaDiagrammaValori(dis, ind, i)
         Next i
      End With
   End Sub
#End Region

End Class
