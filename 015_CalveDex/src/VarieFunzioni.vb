Module VarieFunzioni
   ''' <summary>
   ''' Euclidean distance, e.g. (0,0)-(3,4) gives 5.
   ''' </summary>
   Public Function Lunghezza_Segmento_Piano_(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
      Dim l As Double
      l = System.Math.Sqrt((x1 - x2) * (x1 - x2) + (y1 - y2) * (y1 - y2))
      Lunghezza_Segmento_Piano_ = l
   End Function
   ''' <summary>
   ''' Returns 2 if the point is on the boundary, 1 if inside and 0 if outside, within 1e-6.
   ''' Vertices are read from index 1 to nLineReg, so element 0 is ignored, and a horizontal ray is
   ''' cast towards +X.
   ''' </summary>
   Public Function RegionMember_(ByVal xPt As Double, ByVal yPt As Double, ByVal nLineReg As Integer, ByVal XLReg() As Double, ByVal YLReg() As Double) As Integer

      Dim nCross As Integer, nCount As Integer, I As Integer, Xint As Double
      Dim dir_orario As Integer, dir1 As Integer, A As Double, B As Double
      ' This starts as 1 (inside). It becomes 2 on a boundary hit with an immediate exit, or 0
      ' when the crossings are even.
      Dim isPointOnSegment = 1

      'This variable counts the number of times our ray crosses
      'a line segment.  A return of 1 indicates that our point
      'is inside the polygon, a return of 0 indicates that our point
      'is outside the polygon.

      nCross = 0

      ' This variable distinguishes the outside of the polygons after an even
      ' number of intersection (= 0) from the inside of the polygons after an 
      ' an odd number ( = 1).

      nCount = 0

      ' Test lo stato del punto (xPt, yPt) rispetto al segmento che collega i 
      ' i punti (X(i),Y(i)), (X(i+1),Y(i+1)) con
      ' i = 1,2,...,N-1,N quando (X(1),Y(1)) = (X(N),Y(N))

      For I = 1 To nLineReg

         Dim X1_ As Double = XLReg(I)
         Dim Y1_ As Double = YLReg(I)

         Dim X2_ As Double
         Dim Y2_ As Double

         ' The last edge closes back to vertex 1, so the first vertex need not be repeated. A
         ' repeated one gives a zero-length edge that only gets the boundary test.
         If (I = nLineReg) Then
            X2_ = XLReg(1)
            Y2_ = YLReg(1)
         Else
            X2_ = XLReg(I + 1)
            Y2_ = YLReg(I + 1)
         End If

         ' A and B are the edge's bounding-box sizes, used to check that Xint and yPt fall within
         ' the edge.
         A = Math.Abs(X1_ - X2_)
         B = Math.Abs(Y1_ - Y2_)


         ' I = 1 comincia con i punti (X1,Y1) e (X2,Y2) e le variabili sono pronte
         ' per il segmento successivo.
         ' Se Yp = Y1 oppure Yp = Y2 il programma incrementerà Yp di eps e il test
         ' sul segmento verrà rifatto. 

         If (B > NULLO_generico) Then

            ' Xint is computed even when yPt is outside the edge's Y range; the bounding-box test
            ' below rejects those cases.
            If (Math.Abs(yPt - Y1_) > NULLO_generico And Math.Abs(yPt - Y2_) > NULLO_generico) Then

               ' Esiste un'intersezione della retta orizzontale Y = Yp con il segmento
               ' di estremi (X1,Y1) e (X2,Y2): punto (Xint, Yp) - Yp è il parametro e non una variabile-.

               Xint = (yPt - Y1_) / (Y2_ - Y1_) * (X2_ - X1_) + X1_

            ElseIf (Math.Abs(yPt - Y1_) <= NULLO_generico) Then
               ' When the ray passes through a vertex, the hit is placed exactly on it so that the
               ' nCount logic below treats it.
               Xint = X1_

            ElseIf (Math.Abs(yPt - Y2_) <= NULLO_generico) Then
               Xint = X2_

            End If

            ' Se Xint appartiene al segmento considerato, allora determina se è uguale
            ' a Xp oppure Xint > Xp (Xint < Xp).
            ' Nel primo caso il punto (Xp,Yp) è sul contorno del poligomno (ISPOINTONSEG = 2),
            ' nel secondo caso conta le intersezioni del raggio orizontale con il poligono,
            ' definendo lo stato del punto rispetto all'area racchiusa dal contorno.

            If ((Math.Abs(X1_ - Xint) - A) <= NULLO_generico And (Math.Abs(X2_ - Xint) - A) <= NULLO_generico And (Math.Abs(Y1_ - yPt) - B) <= NULLO_generico And (Math.Abs(Y2_ - yPt) - B) <= NULLO_generico) Then

               ' Only hits at least 1e-6 to the right of the point count as crossings.
               If (Xint >= (xPt + NULLO_generico)) Then

                  ' Si joinano i due semipiani con Y del punto generico maggiore oppure minore di quella dell'estremo ad Y minima.

                  If ((Math.Abs(Xint - X1_) < NULLO_generico And Math.Abs(yPt - Y1_) < NULLO_generico) Or (Math.Abs(Xint - X2_) < NULLO_generico And Math.Abs(yPt - Y2_) < NULLO_generico)) Then

                     ' Si cerca l'estremo ad Y minima.

                     If (nCount = 0) Then

                        ' Si cerca la funzione segno del punto su cui giace una porzione di contorno.

                        nCross = nCross + 1

                        ' At the first edge touching a vertex, nCount records whether that edge's
                        ' midpoint lies above (+1) or below (-1) the ray. At the next edge, a
                        ' vertex with both edges on the same side counts 2 crossings (no parity
                        ' change); with opposite sides it counts 1.
                        If (((Y2_ + Y1_) / 2#) - yPt > 0#) Then
                           nCount = 1
                        Else
                           nCount = -1
                        End If

                     ElseIf (nCount = 1) Then

                        ' Funzione segno del punto successivo positiva.

                        If (((Y2_ + Y1_) / 2#) - yPt > 0#) Then
                           nCross = nCross + 1
                           nCount = 0

                           ' Funzione segno del punto successivo negativa.

                        Else
                           nCount = 0

                        End If

                     ElseIf (nCount = -1) Then

                        If (((Y2_ + Y1_) / 2#) - yPt > 0#) Then
                           nCount = 0
                        Else
                           nCross = nCross + 1
                           nCount = 0
                        End If

                     End If

                  Else
                     ' A crossing inside an edge counts once and clears any pending vertex state.
                     nCross = nCross + 1
                     nCount = 0

                  End If

               ElseIf (Math.Abs(Xint - xPt) < NULLO_generico) Then
                  isPointOnSegment = 2
                  GoTo fine

               End If
            End If

         Else

            ' Il segmento di retta giace in un semipiano Yp; il punto (Xp,Yp) risulta situato:

            '    a) interno, se giace all'interno del contorno anche se Xp = X
            '    b) sul contorno se Xp = X

            '  Si analizza il caso a Y costante, determinando solo il caso in cui il punto (Xp, Yp) appartiene
            ' al lato che va da (X2, Y2) con X2>=X1.
            ' Altrimenti, parte già l'analisi per il segmento succssivo.

            If (Math.Abs(yPt - Y1_) < NULLO_generico And (Math.Abs(X1_ - xPt) - A) <= NULLO_generico And (Math.Abs(X2_ - xPt) - A) <= NULLO_generico) Then
               ' A horizontal edge never adds a crossing. The point is on the boundary only if it
               ' shares the edge's Y and lies within its X span.
               isPointOnSegment = 2
               GoTo fine
            End If

         End If

         ' I segmento in esame giace in un semipiano Y determinato.

         If (I = 1) Then
            ' The vertex state after edge 1 is kept because vertex 1 is shared with the closing
            ' edge, which is processed last.
            dir_orario = nCount

         End If

      Next

      ' Se il calcolo si è realizzato per i punti appartenenti allo stesso semipiano Y 

      If ((dir_orario * nCount) = -1) Then

         ' Esiste un punto intermedio al punto precedente il primo ed il successivo il n-esimo.
         ' L'ultimo (Xn,Yn) e il primo (X1,Y1) punto sono appartenenti a semipiani
         ' Y opposti e quindi il numero delle intesezioni va decrementato di uno.

         nCross = nCross - 1

      End If

      ' An even count means outside. For example, a point inside a square crosses once, stays 1.
      If (Int(nCross / 2) = nCross / 2) Then

         ' Porta il parametro IsPointOnSegment a 0 se il punto è esterno al 
         ' poligono (se la somma delle intersezioni è pari - ed il contatore della
         ' funzione segno è nullo). 

         isPointOnSegment = 0
      End If

fine:
      RegionMember_ = isPointOnSegment
   End Function

   Public Sub dati_arco(ByVal dismaxarc As Double,
           ByVal sudmaxarc As Integer, ByVal sudminarc As Integer,
           ByVal z0 As Double, ByVal y0 As Double, ByVal z1 As Double, ByVal y1 As Double, ByVal raggio As Double, ByRef zc As Double, ByRef yc As Double, ByRef a0 As Double, ByRef a1 As Double, ByRef aini As Double, ByRef aset As Double, ByRef nset As Integer)

      Dim indice As Integer
      Dim modv1 As Double
      Dim vm(2) As Double
      Dim vper(2) As Double
      ' A zero radius returns nset = 0 and leaves the other outputs unset.
      If (Math.Abs(raggio) < NULLO_generico) Then
         nset = 0
         Exit Sub
      End If

      ' A negative radius selects the other arc: the endpoints are swapped and the step sign is
      ' reversed below.
      If (raggio < 0) Then
         indice = 0
         raggio = -raggio
         modv1 = z0
         z0 = z1
         z1 = modv1
         modv1 = y0
         y0 = y1
         y1 = modv1
      Else
         indice = 1
      End If

      '' SIN(ALPHA/2) = D/(2  raggio), quindi 2*(Modulo vettore media)=raggio cos(alfa/2).
      vettore_da_segmento(z0, y0, z1, y1, vm)
      ' This is half the chord.
      modv1 = Lunghezza_Segmento_Piano_(z0, y0, z1, y1) / 2
      fissa_lunghezza_vettore(vm, modv1, 0)
      vettoreortogonale(vm, vper)
      invertiversovettore(vper)
      ' The distance from the centre to the chord midpoint is sqrt(r² - (c/2)²), e.g. r = 5 and
      ' half-chord 4 give 3. Abs avoids NaN when the chord exceeds the diameter.
      modv1 = Math.Sqrt(Math.Abs(raggio * raggio - modv1 * modv1))
      fissa_lunghezza_vettore(vper, modv1, 0)

      puntopiuvettore(z0, y0, zc, yc, vm)
      puntopiuvettore(zc, yc, zc, yc, vper)

      vettore_da_segmento(zc, yc, z1, y1, vm)
      vettore_da_segmento(zc, yc, z0, y0, vper)

      a0 = angolo_vettore_(vm)
      a1 = angolo_vettore_(vper)

      ' This is the angular step that keeps each segment within dismaxarc.
      modv1 = dismaxarc / Math.Abs(raggio)

      ' The sweep is normalised into [0, 2π).
      aset = a1 - a0

      If (aset < 0) Then
         aset = aset + 2 * Math.PI
      End If

      ' CInt rounds rather than truncates. For example, a sweep of π/2 with step 0.1 gives 16 + 1
      ' = 17, before clamping.
      nset = CInt(aset / modv1) + 1

      If (nset > sudmaxarc) Then
         nset = sudmaxarc
      ElseIf (nset < sudminarc) Then
         nset = sudminarc
      End If

      ' aset becomes the per-segment increment: negative from a1, or positive from a0 for a
      ' negative radius.
      If (indice = 1) Then
         aini = a1
         aset = -aset / nset
      Else
         aini = a0
         aset = aset / nset
      End If

   End Sub

   ''' <summary>
   ''' Returns 1 if Ai lies in the sector from a1 to a2 within 1e-6. When a2 &lt; a1 the sector
   ''' wraps through 0, e.g. a1 = 5.5, a2 = 0.5, Ai = 0.2 gives 1. Angles are expected in [0, 2π].
   ''' </summary>
   Public Function vettore_interno_da_angoli_(ByVal a1 As Double, ByVal a2 As Double, ByVal Ai As Double) As Integer
      vettore_interno_da_angoli_ = 0
      ''     a2             a2+2
      ''                   a1 
      ''  a1              a2<a1
      If (a2 >= a1 And Ai < a2 + NULLO_generico And Ai > a1 - NULLO_generico) Then
         vettore_interno_da_angoli_ = 1
      ElseIf (a2 < a1 _
       AndAlso ((Ai < a2 And Ai > -NULLO_generico) Or (Ai > a1 - NULLO_generico And Ai < 2 * Math.PI + NULLO_generico))) Then
         vettore_interno_da_angoli_ = 1
      End If
   End Function

   ''' <summary>
   ''' This is the counter-clockwise angle from u to v in [0, 2π), e.g. u = (1,0), v = (0,-1) gives
   ''' 3π/2.
   ''' </summary>
   Public Function angolo_travettori_(ByVal u() As Double, ByVal v() As Double) As Double
      angolo_travettori_ = angolo_vettore_(v) - angolo_vettore_(u)
      If (angolo_travettori_ < 0#) Then
         angolo_travettori_ = angolo_travettori_ + 2 * Math.PI
      End If
   End Function
   ''' <summary>
   ''' The result is in [0, 2π), e.g. (-1,-1) gives 5π/4 and (1,-1) gives 7π/4. A zero vector yields
   ''' 3π/2.
   ''' </summary>
   Public Function angolo_vettore_(ByVal v() As Double) As Double
      If (Math.Abs(v(0)) < NULLO_generico) Then
         If (v(1) > 0#) Then
            angolo_vettore_ = Math.PI / 2
         Else
            angolo_vettore_ = 1.5 * Math.PI
         End If
      Else
         angolo_vettore_ = Math.Atan(v(1) / v(0))
         If (v(0) < 0#) Then
            angolo_vettore_ = angolo_vettore_ + Math.PI
         ElseIf (v(1) < 0#) Then
            angolo_vettore_ = angolo_vettore_ + 2 * Math.PI
         End If
      End If
   End Function

   Public Function vettore_calcola_lunghezza_(ByVal t() As Double) As Double
      vettore_calcola_lunghezza_ = Math.Sqrt(t(1) * t(1) + t(0) * t(0))
   End Function

   ''' <summary>
   ''' The array is scaled in place. A vector shorter than 1e-6 is zeroed with ritorno = 0, and a
   ''' negative lungh reverses the direction.
   ''' </summary>
   Public Sub fissa_lunghezza_vettore(ByVal t() As Double, ByVal lungh As Double, ByRef ritorno As Integer)
      'Imposta la lunghezza del vettore a lungh.
      Dim k As Double

      k = modulo_vettore_(t)
      If (Math.Abs(k) < NULLO_generico) Then
         t(0) = 0
         t(1) = 0
         ritorno = 0
         Exit Sub
      End If
      ritorno = 1
      k = lungh / k
      t(0) = t(0) * k
      t(1) = t(1) * k
   End Sub

   Public Sub copia_vettore_e_fissa_lunghezza(ByVal ori() As Double, ByVal dest() As Double, ByVal risclala As Integer, ByVal lungh As Double, ByRef ritorno As Integer)
      dest(0) = ori(0)
      dest(1) = ori(1)
      ritorno = 1
      If (risclala = 1) Then
         fissa_lunghezza_vettore(dest, lungh, ritorno)
      End If
   End Sub
   Public Sub invertiversovettore(ByVal t() As Double)
      'Inverte il verso del vettore senza modificarne la lunghezza.
      t(0) = -t(0)
      t(1) = -t(1)
   End Sub

   Public Function modulo_vettore_(ByVal t() As Double) As Double
      modulo_vettore_ = Math.Sqrt(t(0) * t(0) + t(1) * t(1))
   End Function

   Public Sub puntopiuvettore(ByVal z0 As Double, ByVal y0 As Double, ByRef z1 As Double, ByRef y1 As Double, ByVal v() As Double)
      'Somma 2 punti e definisce il vettore.
      z1 = z0 + v(0)
      y1 = y0 + v(1)
   End Sub

   ''' <summary>
   ''' s is the z component of u × w, e.g. u = (1,0), w = (0,1) gives s = 1 and a result of -1.
   ''' </summary>
   Public Function segno_prodotto_vettoriale(ByVal u() As Double, ByVal w() As Double) As Integer
      Dim s As Double

      ''Se 1 allora il vettore u si trova rispetto a v in
      ''senso orario, viceversa se è -1, entrambi nessuna
      ''delle 2 condizioni (paralleli nello stesso verso
      ''o opposto).

      s = u(0) * w(1) - u(1) * w(0)

      If (Math.Abs(s) < NULLO_generico) Then
         'Paralleli.
         segno_prodotto_vettoriale = 0
      ElseIf (s < 0) Then
         '' i due vettori hanno verso opposto o senso orario.
         segno_prodotto_vettoriale = 1
      Else
         segno_prodotto_vettoriale = -1
      End If

   End Function

   Public Sub somma_vettori(ByVal u() As Double, ByVal v() As Double, ByVal t() As Double)
      'Somma i vettori u e v.
      t(0) = u(0) + v(0)
      t(1) = u(1) + v(1)

   End Sub

   Public Sub vettore_da_angolo(ByVal Modulo As Double, ByVal ang As Double, ByVal v() As Double)
      v(0) = Modulo * Math.Cos(ang)
      v(1) = Modulo * Math.Sin(ang)
   End Sub

   Public Sub vettore_da_segmento(ByVal z0 As Double, ByVal y0 As Double, ByVal z1 As Double, ByVal y1 As Double, ByVal v() As Double)
      v(0) = z1 - z0
      v(1) = y1 - y0
   End Sub

   ''' <summary>
   ''' ritorno is 0 for a segment shorter than 1e-6, which also leaves v zeroed.
   ''' </summary>
   Public Sub versore_da_segmento(ByVal z0 As Double, ByVal y0 As Double, ByVal z1 As Double, ByVal y1 As Double, ByVal v() As Double, Optional ByRef ritorno As Integer = 0)
      v(0) = z1 - z0
      v(1) = y1 - y0
      fissa_lunghezza_vettore(v, 1#, ritorno)
   End Sub

   ''' <summary>
   ''' Example: (1,0) becomes (0,1).
   ''' </summary>
   Public Sub vettoreortogonale(ByVal v() As Double, ByVal t() As Double)
      'Calcola il vettore ortogonale ad v in senso orario.
      t(0) = -v(1)
      t(1) = v(0)
   End Sub


   Public Function prodottoscalare_(ByVal u() As Double, ByVal v() As Double) As Double

      prodottoscalare_ = u(0) * v(0) + u(1) * v(1)

   End Function

   ''' <summary>
   ''' All three arrays need 3 elements. p must be a separate array from u and v, because p(0) is
   ''' overwritten before p(1) and p(2) read the inputs.
   ''' </summary>
   Public Sub prodottovettoriale_(ByVal u() As Double, ByVal v() As Double, ByVal p() As Double)

      p(0) = u(1) * v(2) - u(2) * v(1)
      p(1) = u(2) * v(0) - u(0) * v(2)
      p(2) = u(0) * v(1) - u(1) * v(0)

   End Sub

   ''' <summary>
   ''' A zero vector gives NaN components, since Double division 0/0 does not throw.
   ''' </summary>
   Public Sub versoredavettore3d(ByVal p() As Double)

      'Trova il versore del vettore

      Dim u As Double 'modulo su x, y
      Dim u_ As Double 'modulo complessivo

      u = Math.Sqrt(p(0) ^ 2 + p(1) ^ 2)
      u_ = Math.Sqrt(u ^ 2 + p(2) ^ 2)

      p(0) = p(0) / u_
      p(1) = p(1) / u_
      p(2) = p(2) / u_

   End Sub

   Public Function interpola_valore_linearmente(ByVal x1 As Double, ByVal x2 As Double, ByVal y1 As Double, ByVal y2 As Double, ByVal xp As Double) As Double

      'interpolazione lineare.

      If (Math.Abs(x1 - x2) < NULLO_generico) Then

         ' When the abscissas coincide within 1e-6, the two values are averaged instead of
         ' dividing by zero.
         interpola_valore_linearmente = (y1 + y2) / 2

      Else

         ' Example: x1 = 0, x2 = 10, y1 = 2, y2 = 4, xp = 5 gives 3. An xp outside the interval
         ' extrapolates.
         interpola_valore_linearmente = (y1 * (x2 - xp) + y2 * (xp - x1)) / (x2 - x1)

      End If

   End Function

End Module
