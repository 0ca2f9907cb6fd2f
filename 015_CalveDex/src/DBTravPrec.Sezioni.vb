' Reshapes and builds the cross-sections stored in the shared se2_* arrays, all indexed by section
' number psez. se2_ncon holds the contour count, and se2_nver, se2_zver, se2_yver, se2_rver and
' se2_tcon hold per-contour data. The alignment routines move the top or bottom edge of a section,
' the interpolation routine blends two compatible sections along x, and the setup routines fill a
' section from a predefined shape or from geometry read out of a DXF file. Each routine that
' changes vertices then calls the se3_*_ca_in_opera helpers, so that data kept alongside the
' contours is rebuilt from the new shape.
Imports MideVan.OmniaMath
Imports MideVan.OmniaLinAlg

Partial Friend Class DBTravPrec

   '
   ' ************************************************************** SEZIONI ******
   '

   ' Dimensioni e contorno (allo stato iniziale)
   '

   '
   ' ********************************************************** scalamento ******
   '

   ' Allinea all'estradosso superiore/inferiore
   ' 
   Friend Sub se3_allinea_y_sup(ByVal psez As Integer, ByVal ysup As Double)

      ' Moves the upper edge of the section to height ysup and leaves the lower edge where it is,
      ' so the section's height changes by the shift.
      Dim dy As Double
      Dim khico As Integer, kvico As Integer
      Dim dy9 As Double, dy10 As Double

      ' For predefined shapes the shift dy is measured from vertex 0 of contour 0, and only the
      ' vertex indices listed for that shape move. These are the ones lying on the upper part of
      ' the built-in outline, so the rest of the outline stays in place.
      Select Case se2_tipo(psez)

         Case FormaSezione.Rettangolare

            dy = ysup - se2_yver(psez, 0, 0)
            se2_yver(psez, 0, 0) += dy
            se2_yver(psez, 0, 1) += dy

            se3_reimposta_ca_in_opera(psez, False)

         Case FormaSezione.T_Simmetrica

            dy = ysup - se2_yver(psez, 0, 0)
            se2_yver(psez, 0, 0) += dy
            se2_yver(psez, 0, 1) += dy
            se2_yver(psez, 0, 2) += dy
            se2_yver(psez, 0, 3) += dy
            se2_yver(psez, 0, 6) += dy
            se2_yver(psez, 0, 7) += dy

            se3_reimposta_ca_in_opera(psez, False)

         Case FormaSezione.T_Rovescia_Simmetrica

            dy = ysup - se2_yver(psez, 0, 0)
            se2_yver(psez, 0, 0) += dy
            se2_yver(psez, 0, 1) += dy

            se3_reimposta_ca_in_opera(psez, False)

         Case FormaSezione.I_Simmetrica

            dy = ysup - se2_yver(psez, 0, 0)
            se2_yver(psez, 0, 0) += dy
            se2_yver(psez, 0, 1) += dy
            se2_yver(psez, 0, 2) += dy
            se2_yver(psez, 0, 3) += dy
            se2_yver(psez, 0, 10) += dy
            se2_yver(psez, 0, 11) += dy

            se3_reimposta_ca_in_opera(psez, False)

         Case FormaSezione.T_Doppia_Simmetrica

            dy = ysup - se2_yver(psez, 0, 0)
            se2_yver(psez, 0, 0) += dy
            se2_yver(psez, 0, 1) += dy
            se2_yver(psez, 0, 2) += dy
            se2_yver(psez, 0, 3) += dy
            se2_yver(psez, 0, 4) += dy
            se2_yver(psez, 0, 7) += dy
            se2_yver(psez, 0, 8) += dy
            se2_yver(psez, 0, 9) += dy
            se2_yver(psez, 0, 10) += dy
            se2_yver(psez, 0, 13) += dy
            se2_yver(psez, 0, 14) += dy
            se2_yver(psez, 0, 15) += dy

            se3_reimposta_ca_in_opera(psez, False)

         Case FormaSezione.L

            dy = ysup - se2_yver(psez, 0, 0)
            se2_yver(psez, 0, 0) += dy
            se2_yver(psez, 0, 1) += dy

            se3_reimposta_ca_in_opera(psez, False)

         Case FormaSezione.L_Rovescia

            dy = ysup - se2_yver(psez, 0, 0)
            se2_yver(psez, 0, 0) += dy
            se2_yver(psez, 0, 1) += dy
            se2_yver(psez, 0, 2) += dy
            se2_yver(psez, 0, 3) += dy

            se3_reimposta_ca_in_opera(psez, False)

         Case Else

            ' Modifica i vertici sui bordi del contorno rettangolare, 
            ' che eventulmente contiene le barre orizzontali:
            '    se i vertici sono più vicini al bordo da modificare, allora li modifica,
            '    altrimenti li lascia inalterati
            se3_elimina_ca_in_opera(psez)
            ' Both extremes are read once, before any vertex moves, so vertices shifted earlier in
            ' the loop do not change how later vertices are classified.
            dy10 = se3_estradosso_sup_(psez)
            dy9 = se3_estradosso_inf_(psez)
            dy = ysup - dy10
            For khico = 0 To se2_ncon(psez) - 1
               For kvico = 0 To se2_nver(psez, khico) - 1
                  ' The test is strict, so a vertex exactly halfway between the extremes stays
                  ' put. Example: top 50, bottom 0, ysup 60 gives dy 10, so a vertex at 45 moves
                  ' to 55 and one at 25 stays.
                  If Math.Abs(dy10 - se2_yver(psez, khico, kvico)) < Math.Abs(dy9 - se2_yver(psez, khico, kvico)) Then
                     se2_yver(psez, khico, kvico) += dy
                  End If
               Next
            Next

            ' The removal above is unconditional, but re-adding happens only when co3_presente_ is
            ' true.
            If co3_presente_() Then
               se3_aggiungi_ca_in_opera(psez, False)
            End If


      End Select

   End Sub

   Friend Sub se3_allinea_y_inf(ByVal psez As Integer, ByVal yinf As Double)

      ' Mirror of se3_allinea_y_sup. It moves the lower edge to yinf and keeps the upper edge
      ' fixed.
      Dim dy As Double
      Dim khico As Integer, kvico As Integer
      Dim dy9 As Double, dy10 As Double

      Select Case se2_tipo(psez)

         Case FormaSezione.Rettangolare

            ' Example: bottom vertices at y 0 and yinf = -10 give dy = -10, so vertices 2 and 3 go
            ' to -10 and the height grows by 10.
            dy = yinf - se2_yver(psez, 0, 2)
            se2_yver(psez, 0, 2) += dy
            se2_yver(psez, 0, 3) += dy

            se3_reimposta_ca_in_opera(psez, False)

         Case FormaSezione.T_Simmetrica

            dy = yinf - se2_yver(psez, 0, 4)
            se2_yver(psez, 0, 4) += dy
            se2_yver(psez, 0, 5) += dy

            se3_reimposta_ca_in_opera(psez, False)

         Case FormaSezione.T_Rovescia_Simmetrica

            ' For this shape the reference vertex is 4, but vertices 2 to 7 all shift by the same
            ' dy, so the whole lower part moves rigidly.
            dy = yinf - se2_yver(psez, 0, 4)
            se2_yver(psez, 0, 2) += dy
            se2_yver(psez, 0, 3) += dy
            se2_yver(psez, 0, 4) += dy
            se2_yver(psez, 0, 5) += dy
            se2_yver(psez, 0, 6) += dy
            se2_yver(psez, 0, 7) += dy

            se3_reimposta_ca_in_opera(psez, False)

         Case FormaSezione.I_Simmetrica

            dy = yinf - se2_yver(psez, 0, 6)
            se2_yver(psez, 0, 4) += dy
            se2_yver(psez, 0, 5) += dy
            se2_yver(psez, 0, 6) += dy
            se2_yver(psez, 0, 7) += dy
            se2_yver(psez, 0, 8) += dy
            se2_yver(psez, 0, 9) += dy

            se3_reimposta_ca_in_opera(psez, False)

         Case FormaSezione.T_Doppia_Simmetrica

            dy = yinf - se2_yver(psez, 0, 5)
            se2_yver(psez, 0, 5) += dy
            se2_yver(psez, 0, 6) += dy
            se2_yver(psez, 0, 11) += dy
            se2_yver(psez, 0, 12) += dy

            se3_reimposta_ca_in_opera(psez, False)

         Case FormaSezione.L

            dy = yinf - se2_yver(psez, 0, 4)
            se2_yver(psez, 0, 2) += dy
            se2_yver(psez, 0, 3) += dy
            se2_yver(psez, 0, 4) += dy
            se2_yver(psez, 0, 5) += dy

            se3_reimposta_ca_in_opera(psez, False)

         Case FormaSezione.L_Rovescia

            dy = yinf - se2_yver(psez, 0, 4)
            se2_yver(psez, 0, 4) += dy
            se2_yver(psez, 0, 5) += dy

            se3_reimposta_ca_in_opera(psez, False)

         Case Else

            ' Modifica i vertici sui bordi del contorno rettangolare, 
            ' che eventulmente contiene le barre orizzontali:
            '    se i vertici sono più vicini al bordo da modificare, allora li modifica,
            '    altrimenti li lascia inalterati
            se3_elimina_ca_in_opera(psez)
            dy10 = se3_estradosso_sup_(psez)
            dy9 = se3_estradosso_inf_(psez)
            ' Here dy is measured from the lowest extreme, and a vertex moves when it is strictly
            ' closer to the bottom than to the top. A vertex exactly halfway stays where it is.
            dy = yinf - dy9
            For khico = 0 To se2_ncon(psez) - 1
               For kvico = 0 To se2_nver(psez, khico) - 1
                  If Math.Abs(dy9 - se2_yver(psez, khico, kvico)) < Math.Abs(dy10 - se2_yver(psez, khico, kvico)) Then
                     se2_yver(psez, khico, kvico) += dy
                  End If
               Next
            Next

            If co3_presente_() Then
               se3_aggiungi_ca_in_opera(psez, False)
            End If

      End Select

   End Sub

   ' Sezioni compatibili
   '
   Friend Function se3_sezioni_compatibili_(ByVal psez0 As Integer, ByVal psez1 As Integer) As Boolean

      ' Two sections of the same non-polygonal shape are accepted at once, with no count check.
      ' Every other pair must match in contour count and in the vertex count of each contour, so
      ' that vertices can be paired by index.
      Dim khico As Integer

      ' Verifica compatibilità di forma
      If se2_tipo(psez0) = se2_tipo(psez1) AndAlso se2_tipo(psez0) <> FormaSezione.Poligonale Then Return True

      ' Verifica compatibilità dei contorni
      If se2_ncon(psez0) <> se2_ncon(psez1) Then Return False
      ' Contours are compared by position, so the same counts listed in a different order are
      ' rejected.
      For khico = 0 To se2_ncon(psez0) - 1
         If se2_nver(psez0, khico) <> se2_nver(psez1, khico) Then Return False
      Next

      ' Dichiara compatibilità
      Return True

   End Function

   ' Calcola sezione intermedia
   '
   Friend Function se3_calcola_sezione_intermedia_(ByVal psez As Integer, ByVal x As Double, ByVal psez0 As Integer, ByVal x0 As Double, ByVal psez1 As Integer, ByVal x1 As Double) As Boolean

      ' Fills psez by blending psez0 at x0 with psez1 at x1. It returns False without touching
      ' psez when the two sections are incompatible.
      Dim khico As Integer, kvico As Integer, nvico As Integer
      Dim mpare As String
      Dim dm As Double, dms As Double

      If Not se3_sezioni_compatibili_(psez0, psez1) Then Return False

      ' When x1 equals x0 the weight below would divide by zero, so psez0 is copied instead.
      If x = x0 OrElse x1 = x0 Then
         se3_copia_sezione(psez0, psez)
         Return True
      End If
      If x = x1 Then
         se3_copia_sezione(psez1, psez)
         Return True
      End If

      ' Example: x0 = 0, x1 = 10, x = 2.5 gives dm 0.25 and dms 0.75, so y values of 50 and 70
      ' blend to 55. dm is not limited to 0..1, so an x outside the range extrapolates.
      dm = (x - x0) / (x1 - x0)
      dms = 1.0 - dm

      ' Tipo sezione risultante
      If se2_tipo(psez0) = se2_tipo(psez1) Then
         se2_tipo(psez) = se2_tipo(psez0)
      Else
         se2_tipo(psez) = FormaSezione.Poligonale
      End If

      ' Descrizione sezione risultante
      se2_descr(psez) = String.Format("Intermedia fra sez. {0} e sez. {1} a coord. x = {2:N2}", psez0 + 1, psez1 + 1, x)

      ' Calcola parametri geometrici
      se2_ncon(psez) = se2_ncon(psez0)
      For khico = 0 To se2_ncon(psez) - 1
         If se2_tcon(psez0, khico) = se2_tcon(psez1, khico) Then
            se2_tcon(psez, khico) = se2_tcon(psez0, khico)
         Else
            se2_tcon(psez, khico) = FormaContorno.Poligonale
         End If
         ' The material and the vertex count come from psez0 only. The compatibility check makes
         ' the count match for polygonal pairs.
         se2_pmat(psez, khico) = se2_pmat(psez0, khico)
         se2_nver(psez, khico) = se2_nver(psez0, khico)
         For kvico = 0 To se2_nver(psez, khico) - 1
            se2_zver(psez, khico, kvico) = dms * se2_zver(psez0, khico, kvico) + dm * se2_zver(psez1, khico, kvico)
            se2_yver(psez, khico, kvico) = dms * se2_yver(psez0, khico, kvico) + dm * se2_yver(psez1, khico, kvico)
            se2_rver(psez, khico, kvico) = dms * se2_rver(psez0, khico, kvico) + dm * se2_rver(psez1, khico, kvico)
         Next
      Next
      ' The bw value is blended with the same weights as the vertices.
      se2_bw(psez) = dms * se2_bw(psez0) + dm * se2_bw(psez1)

      ' Verifica di congruenza nella nuova sezione
      nvico = 0
      mpare = String.Empty
      ' The check runs on the finished section, so a False result still leaves psez holding the
      ' interpolated geometry. The result is False only when the check leaves nvico at 0.
      se3_sezione_limiti(psez, "|noerrori=1|", mpare, nvico)

      If nvico = 0 Then Return False
      Return True

   End Function

   ' Imposta sezione predefinita
   '
   Friend Sub se3_imposta_sezione_predefinita(ByVal psez As Integer, ByVal tsez As FormaSezione)

      ' The type is written first for every tsez. A value not listed below changes only the type.
      se2_tipo(psez) = tsez

      Select Case tsez

         Case FormaSezione.Rettangolare

            se2_descr(psez) = "Sezione " & (psez + 1)
            se2_ncon(psez) = 1
            se3_imposta_contorno_predefinito(psez, 0, FormaContorno.Rettangolare, TipoMaterialeContorno.CAP)
            se2_bw(psez) = 40.0

         Case FormaSezione.T_Simmetrica

            se2_descr(psez) = "Sezione " & (psez + 1)
            se2_ncon(psez) = 1
            se3_imposta_contorno_predefinito(psez, 0, FormaContorno.T_Simmetrica, TipoMaterialeContorno.CAP)
            se2_bw(psez) = 20.0

         Case FormaSezione.T_Rovescia_Simmetrica

            se2_descr(psez) = "Sezione " & (psez + 1)
            se2_ncon(psez) = 1
            se3_imposta_contorno_predefinito(psez, 0, FormaContorno.T_Rovescia_Simmetrica, TipoMaterialeContorno.CAP)
            se2_bw(psez) = 30.0

         Case FormaSezione.I_Simmetrica

            se2_descr(psez) = "Sezione " & (psez + 1)
            se2_ncon(psez) = 1
            se3_imposta_contorno_predefinito(psez, 0, FormaContorno.I_Simmetrica, TipoMaterialeContorno.CAP)
            se2_bw(psez) = 30.0

         Case FormaSezione.T_Doppia_Simmetrica

            se2_descr(psez) = "Sezione " & (psez + 1)
            se2_ncon(psez) = 1
            se3_imposta_contorno_predefinito(psez, 0, FormaContorno.T_Doppia_Simmetrica, TipoMaterialeContorno.CAP)
            se2_bw(psez) = 28.0

         Case FormaSezione.L

            se2_descr(psez) = "Sezione " & (psez + 1)
            se2_ncon(psez) = 1
            se3_imposta_contorno_predefinito(psez, 0, FormaContorno.L, TipoMaterialeContorno.CAP)
            se2_bw(psez) = 35.0

         Case FormaSezione.L_Rovescia

            se2_descr(psez) = "Sezione " & (psez + 1)
            se2_ncon(psez) = 1
            se3_imposta_contorno_predefinito(psez, 0, FormaContorno.L_Rovescia, TipoMaterialeContorno.CAP)
            se2_bw(psez) = 35.0

         Case FormaSezione.Poligonale

            se2_descr(psez) = "Sezione " & (psez + 1)
            ' The polygonal default has three rectangles: an outer one from z -50 to 50 and y 0 to
            ' 50, and two inner ones at z -45 to -5 and 5 to 45, both spanning y 5 to 45.
            se2_ncon(psez) = 3
            se2_tcon(psez, 0) = FormaContorno.Rettangolare
            se2_pmat(psez, 0) = TipoMaterialeContorno.CAP
            se2_nver(psez, 0) = 4
            se2_zver(psez, 0, 0) = -50.0 : se2_zver(psez, 0, 1) = +50.0 : se2_zver(psez, 0, 2) = +50.0 : se2_zver(psez, 0, 3) = -50.0
            se2_yver(psez, 0, 0) = +50.0 : se2_yver(psez, 0, 1) = +50.0 : se2_yver(psez, 0, 2) = 00.0 : se2_yver(psez, 0, 3) = 00.0
            se2_rver(psez, 0, 0) = 0.0 : se2_rver(psez, 0, 1) = 0.0 : se2_rver(psez, 0, 2) = 0.0 : se2_rver(psez, 0, 3) = 0.0
            se2_tcon(psez, 1) = FormaContorno.Rettangolare
            se2_pmat(psez, 1) = TipoMaterialeContorno.CAP
            se2_nver(psez, 1) = 4
            se2_zver(psez, 1, 0) = -45.0 : se2_zver(psez, 1, 1) = -45.0 : se2_zver(psez, 1, 2) = -5.0 : se2_zver(psez, 1, 3) = -5.0
            ' The outer rectangle is listed top-left, top-right, bottom-right, bottom-left. The
            ' inner ones run top-left, bottom-left, bottom-right, top-right, which is the opposite
            ' turning direction.
            se2_yver(psez, 1, 0) = +45.0 : se2_yver(psez, 1, 1) = +5.0 : se2_yver(psez, 1, 2) = 5.0 : se2_yver(psez, 1, 3) = 45.0
            se2_rver(psez, 1, 0) = 0.0 : se2_rver(psez, 1, 1) = 0.0 : se2_rver(psez, 1, 2) = 0.0 : se2_rver(psez, 1, 3) = 0.0
            se2_tcon(psez, 2) = FormaContorno.Rettangolare
            se2_pmat(psez, 2) = TipoMaterialeContorno.CAP
            se2_nver(psez, 2) = 4
            se2_zver(psez, 2, 0) = 5.0 : se2_zver(psez, 2, 1) = 5.0 : se2_zver(psez, 2, 2) = 45.0 : se2_zver(psez, 2, 3) = 45.0
            se2_yver(psez, 2, 0) = 45.0 : se2_yver(psez, 2, 1) = 5.0 : se2_yver(psez, 2, 2) = 5.0 : se2_yver(psez, 2, 3) = 45.0
            se2_rver(psez, 2, 0) = 0.0 : se2_rver(psez, 2, 1) = 0.0 : se2_rver(psez, 2, 2) = 0.0 : se2_rver(psez, 2, 3) = 0.0
            se2_bw(psez) = 20.0

      End Select

   End Sub

   ' Imposta sezione DXF
   '
   Friend Function se3_imposta_sezione_dxf_(ByVal psez As Integer, ByVal dxfl As MideVan.DXFLettoreGeometria) As Boolean

      ' Takes one outline from the DXF reader. Closed polygons come first, then polylines, then
      ' loose segments, and only the first usable candidate is used.
      Dim ipol As Integer, nver As Integer, polg As MideVan.G2dPoligono, grupoli() As MideVan.G2dPoligono, kgrupo As Integer, origine As Integer

      ' Sezione generica
      se2_tipo(psez) = FormaSezione.Poligonale
      ' These header fields are written before any check, so a False return still leaves the
      ' section marked polygonal with a single contour.
      se2_descr(psez) = "Sezione " & (psez + 1)
      se2_ncon(psez) = 1
      se2_tcon(psez, 0) = FormaContorno.Poligonale
      se2_pmat(psez, 0) = TipoMaterialeContorno.CAP

      If dxfl.Poligoni2D.Count > 0 Then

         If dxfl.Poligoni2D(0).NumVertici < 3 Then Return False
         ' A clone is used because the copy step reorders the polygon's starting vertex.
         polg = dxfl.Poligoni2D(0).Clone()
         se3_imposta_sezione_dxf_copia_poligono(psez, polg)

      ElseIf dxfl.Polilinee2D.Count > 0 Then

         nver = dxfl.Polilinee2D(0).NumVertici
         ' A polyline whose last vertex repeats the first loses that duplicate. Example: five
         ' vertices with the last equal to the first become four, and at least three must remain.
         If nver > 1 Then If dxfl.Polilinee2D(0).Vertice(0).Equals(dxfl.Polilinee2D(0).Vertice(nver - 1)) Then nver -= 1
         If nver < 3 Then Return False
         polg = New MideVan.G2dPoligono(nver)
         For ipol = 0 To nver - 1
            polg.Vertice(ipol) = dxfl.Polilinee2D(0).Vertice(ipol)
         Next
         se3_imposta_sezione_dxf_copia_poligono(psez, polg)

      ElseIf dxfl.Segmenti2D.Count > 3 Then

         ' At least four segments are needed to reach this branch. They are chained into connected
         ' groups, and the first group that still has three or more vertices after removing
         ' aligned points wins.
         grupoli = MideVan.G2dPoligono.SegmentiConnessi(dxfl.Segmenti2D, NULLO_DA_DXF)
         If grupoli.Length <= 0 Then Return False
         For kgrupo = 0 To grupoli.Length - 1
            grupoli(kgrupo).EliminaVerticiAllineati()
            If grupoli(kgrupo).NumVertici >= 3 Then
               ' The group is forced to clockwise order and started from the vertex reported by
               ' VerticeSupSin. A negative index skips the group.
               grupoli(kgrupo).Antiorario = False
               origine = grupoli(kgrupo).VerticeSupSin()
               If origine >= 0 Then
                  grupoli(kgrupo).CambiaIndiceIniziale(origine)
                  se3_imposta_sezione_dxf_copia_poligono(psez, grupoli(kgrupo))
                  Return True
               End If
            End If
         Next
         ' No group qualified, so the section keeps only the header fields set above.
         Return False

      Else

         Return False

      End If

      Return True

   End Function

   Private Sub se3_imposta_sezione_dxf_copia_poligono(ByVal psez As Integer, ByVal polg As MideVan.G2dPoligono)
      Dim kver As Integer, origine As Integer
      ' Rotates the polygon so the vertex from VerticeSupSin comes first, then copies x into z and
      ' y into y, each rounded to two decimals, with every radius set to 0.
      origine = polg.VerticeSupSin()
      polg.CambiaIndiceIniziale(origine)
      se2_nver(psez, 0) = polg.NumVertici
      For kver = 0 To se2_nver(psez, 0) - 1
         se2_zver(psez, 0, kver) = Math.Round(polg.Vertice(kver).x, 2)
         se2_yver(psez, 0, kver) = Math.Round(polg.Vertice(kver).y, 2)
         se2_rver(psez, 0, kver) = 0.0
      Next
      ' A closing copy of vertex 0 is written at index nver, so the vertex arrays need room for
      ' nver + 1 entries.
      se2_zver(psez, 0, se2_nver(psez, 0)) = se2_zver(psez, 0, 0)
      se2_yver(psez, 0, se2_nver(psez, 0)) = se2_yver(psez, 0, 0)
      se2_rver(psez, 0, se2_nver(psez, 0)) = se2_rver(psez, 0, 0)
      ' bw is reset to 0 for imported outlines.
      se2_bw(psez) = 0.0
   End Sub

End Class
