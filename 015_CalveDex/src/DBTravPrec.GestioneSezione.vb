' Manages cross-sections held in the class's indexed arrays. Each section (psez) has contours
' (pcon), and each contour has vertices (pver) with z, y and r values. Equality checks cascade
' from section to contour to vertex. Adding writes data at the current count and then raises it;
' removing shifts later entries down one slot and then lowers the count, so data past a count is
' simply ignored. The CA in opera contour is built on the top edge of contour 0, found through the
' extrados functions. Those same heights also drive the width-at-height queries and the alignment
' checks.
Imports MideVan

Partial Friend Class DBTravPrec

#Region "Campi"
#End Region

#Region "Funzioni di gestione dati: Sezione"

   ''' <summary>
   ''' Verifica se i punti di due contorni hanno le stesse coordinate.
   ''' </summary>
   Friend Function se3_uguale_vertice_(ByVal psez0 As Integer, ByVal pcon0 As Integer, ByVal pver0 As Integer, ByVal psez1 As Integer, ByVal pcon1 As Integer, ByVal pver1 As Integer, Optional ByVal toll As Double = 0) As Boolean

#Region "Dichiarazione Variabili"

#End Region

#Region "Codice"

      ' Confronto coordinate 
      If Math.Abs(Me.se2_zver(psez0, pcon0, pver0) - Me.se2_zver(psez1, pcon1, pver1)) > toll Then Return False
      ' Each coordinate is checked on its own against the same tolerance. With toll 0.01, a z
      ' difference of 0.02 fails even if y and r match; the default toll 0 demands exact equality.
      If Math.Abs(Me.se2_yver(psez0, pcon0, pver0) - Me.se2_yver(psez1, pcon1, pver1)) > toll Then Return False
      ' The r value is compared under the same tolerance as the coordinates.
      If Math.Abs(Me.se2_rver(psez0, pcon0, pver0) - Me.se2_rver(psez1, pcon1, pver1)) > toll Then Return False

      ' Reached only when all three differences are within toll.
      Return True

#End Region

   End Function

   ''' <summary>
   ''' Verifica se due contorni hanno la stessa forma.
   ''' </summary>
   Friend Function se3_uguale_contorno_(ByVal psez0 As Integer, ByVal pcon0 As Integer, ByVal psez1 As Integer, ByVal pcon1 As Integer, Optional ByVal toll As Double = 0) As Boolean

#Region "Dichiarazione Variabili"

#End Region

#Region "Codice"

      ' Confronto tipologia
      If Me.se2_tcon(psez0, pcon0) <> Me.se2_tcon(psez1, pcon1) Then Return False

      ' Confronto materiale
      If Me.se2_pmat(psez0, pcon0) <> Me.se2_pmat(psez1, pcon1) Then Return False

      ' Confronto numero vertici
      If Me.se2_nver(psez0, pcon0) <> Me.se2_nver(psez1, pcon1) Then Return False

      ' Confronto coordinate vertici
      For i As Integer = 0 To Me.se2_nver(psez0, pcon0) - 1
         ' Vertices are paired by index, so the same polygon started at another vertex or traced
         ' the other way counts as different. Type, material and vertex count already match, so
         ' the bound taken from the first contour fits both.
         If Not Me.se3_uguale_vertice_(psez0, pcon0, i, psez1, pcon1, i, toll) Then Return False
      Next

      Return True

#End Region

   End Function

   ''' <summary>
   ''' Verifica se due sezioni hanno la stessa forma.
   ''' </summary>
   Friend Function se3_uguale_sezione_(ByVal psez0 As Integer, ByVal psez1 As Integer, Optional ByVal toll As Double = 0) As Boolean

#Region "Dichiarazione Variabili"

#End Region

#Region "Codice"

      ' Confronto tipologia
      If Me.se2_tipo(psez0) <> Me.se2_tipo(psez1) Then Return False

      ' Confronto numero contorni
      If Me.se2_ncon(psez0) <> Me.se2_ncon(psez1) Then Return False

      ' Confronto lunghezza base
      If Me.se2_bw(psez0) <> Me.se2_bw(psez1) Then Return False

      ' Confronto coordinate contorni
      For i As Integer = 0 To Me.se2_ncon(psez0) - 1
         ' Contours are paired by position, so the same contours in another order fail. Type,
         ' contour count and se2_bw were compared exactly above, without toll; only the vertex
         ' coordinates use the tolerance.
         If Not Me.se3_uguale_contorno_(psez0, i, psez1, i, toll) Then Return False
      Next

      Return True

#End Region

   End Function

   ''' <summary>
   ''' Aggiunge una sezione.
   ''' </summary>
   Friend Sub se3_aggiungi_sezione(ByVal ts As FormaSezione, ByVal ag As Boolean)

#Region "Dichiarazione Variabili"

#End Region

#Region "Codice"

      ' Dati della sezione
      Call se3_imposta_sezione_predefinita(Me.se2_nro, ts)

      ' Aggiunge la CA in opera
      If ag AndAlso co3_presente_() Then Call se3_aggiungi_ca_in_opera(Me.se2_nro, False)

      ' Aggiorna il numero di sezioni
      Me.se2_nro += 1

#End Region

   End Sub

   ''' <summary>
   ''' Aggiunge una sezione a partire da un file DXF.
   ''' </summary>
   Friend Function se3_aggiungi_sezione_dxf_(ByVal dxfl As MideVan.DXFLettoreGeometria, ByVal ag As Boolean) As Boolean

#Region "Dichiarazione Variabili"

#End Region

#Region "Codice"

      ' Dati della sezione
      If Not Me.se3_imposta_sezione_dxf_(Me.se2_nro, dxfl) Then Return False

      ' Aggiunge la CA in opera
      If ag AndAlso co3_presente_() Then Call se3_aggiungi_ca_in_opera(Me.se2_nro, False)

      ' Aggiorna il numero di sezioni
      Me.se2_nro += 1

      ' False is returned only when se3_imposta_sezione_dxf_ fails. In that case se2_nro is not
      ' raised, and the slot at that index stays outside the counted sections.
      Return True

#End Region

   End Function

   ''' <summary>
   ''' Aggiunge un contorno ad una sezione.
   ''' </summary>
   Friend Sub se3_aggiungi_contorno(ByVal psez As Integer, ByVal tcon As FormaContorno, ByVal tm As TipoMaterialeContorno)

#Region "Dichiarazione Variabili"

      ' Index of the new contour: the current count, so it lands right after the last one.
      Dim pcon As Integer

#End Region

#Region "Codice"

      ' Dati del contorno
      pcon = Me.se2_ncon(psez)
      ' The contour is filled at index pcon before the count is raised, so it only becomes part of
      ' the section once its data is written.
      Call se3_imposta_contorno_predefinito(psez, pcon, tcon, tm)

      ' Aggiorna il numero di contorni
      Me.se2_ncon(psez) += 1

#End Region

   End Sub

   ''' <summary>
   ''' Elimina una sezione.
   ''' </summary>
   Friend Sub se3_elimina_sezione(ByVal psez As Integer)

#Region "Dichiarazione Variabili"

#End Region

#Region "Codice"

      ' Shifta i dati delle sezioni sovrastanti
      For i As Integer = psez To Me.se2_nro - 2
         ' Each section above psez moves down one slot. With se2_nro = 4 and psez = 1, this copies
         ' 2→1 and 3→2, then the count drops to 3; slot 3 keeps old data but is out of range. With
         ' psez = se2_nro - 1 the loop is empty and only the count drops.
         Call se3_copia_sezione(i + 1, i)
      Next

      Me.se2_nro -= 1

#End Region

   End Sub

   ''' <summary>
   ''' Elimina un contorno.
   ''' </summary>
   Friend Sub se3_elimina_contorno(ByVal psez As Integer, ByVal pcon As Integer)

#Region "Dichiarazione Variabili"

#End Region

#Region "Codice"

      ' Controlli
      If pcon < 0 OrElse pcon >= Me.se2_ncon(psez) Then Exit Sub

      ' Shifta i dati dei contorni sovrastanti
      For i As Integer = pcon To Me.se2_ncon(psez) - 2
         ' Contour fields move down one index: for three contours and pcon = 0, 1→0 then 2→1. Only
         ' the source contour's nver vertices are copied, and any extra vertices left in the
         ' target slot fall outside its new count.
         Me.se2_tcon(psez, i) = Me.se2_tcon(psez, i + 1)
         Me.se2_pmat(psez, i) = Me.se2_pmat(psez, i + 1)
         Me.se2_nver(psez, i) = Me.se2_nver(psez, i + 1)
         For j As Integer = 0 To Me.se2_nver(psez, i + 1) - 1
            Me.se2_zver(psez, i, j) = Me.se2_zver(psez, i + 1, j)
            Me.se2_yver(psez, i, j) = Me.se2_yver(psez, i + 1, j)
            Me.se2_rver(psez, i, j) = Me.se2_rver(psez, i + 1, j)
         Next
      Next

      ' Lowering the count last drops the old final slot, which now duplicates its predecessor.
      Me.se2_ncon(psez) -= 1

#End Region

   End Sub

   ''' <summary>
   ''' Elimina un vertice.
   ''' </summary>
   Friend Sub se3_elimina_vertice(ByVal psez As Integer, ByVal pcon As Integer, ByVal pver As Integer)

#Region "Dichiarazione Variabili"

#End Region

#Region "Codice"

      ' Controlli
      If pcon < 0 OrElse pcon >= Me.se2_ncon(psez) Then Exit Sub
      ' An out-of-range contour or vertex index makes the call do nothing, with no error raised.
      If pver < 0 OrElse pver >= Me.se2_nver(psez, pcon) Then Exit Sub

      ' Shifta i dati dei vertici
      For i As Integer = pver To Me.se2_nver(psez, pcon) - 1
         ' Each vertex after pver moves down one place, overwriting the removed one and keeping
         ' the order of the others.
         Me.se2_zver(psez, pcon, i) = Me.se2_zver(psez, pcon, i + 1)
         Me.se2_yver(psez, pcon, i) = Me.se2_yver(psez, pcon, i + 1)
         Me.se2_rver(psez, pcon, i) = Me.se2_rver(psez, pcon, i + 1)
      Next
      ' The count drops by one, which removes the duplicate left at the end.
      Me.se2_nver(psez, pcon) -= 1

#End Region

   End Sub

   ''' <summary>
   ''' Elimina un gruppo di vertici.
   ''' </summary>
   Friend Sub se3_elimina_vertici(ByVal psez As Integer, ByVal pcon As Integer, ByVal pver As Integer, ByVal nver As Integer)

#Region "Dichiarazione Variabili"

#End Region

#Region "Codice"

      ' Controlli
      If pcon < 0 OrElse pcon >= Me.se2_ncon(psez) Then Exit Sub
      ' The whole block pver … pver + nver - 1 must lie inside the contour. With 8 vertices, pver
      ' 2 and nver 3 removes 2, 3 and 4; the loop moves 5, 6 and 7 into 2, 3 and 4, and the count
      ' becomes 5. With nver 0, each vertex is copied onto itself and nothing changes.
      If pver < 0 OrElse pver + nver - 1 >= Me.se2_nver(psez, pcon) Then Exit Sub

      ' Shifta i dati dei vertici
      For i As Integer = pver + nver To Me.se2_nver(psez, pcon) - 1
         Me.se2_zver(psez, pcon, i - nver) = Me.se2_zver(psez, pcon, i)
         Me.se2_yver(psez, pcon, i - nver) = Me.se2_yver(psez, pcon, i)
         Me.se2_rver(psez, pcon, i - nver) = Me.se2_rver(psez, pcon, i)
      Next
      ' The count shrinks by the block size, which discards the stale tail.
      Me.se2_nver(psez, pcon) -= nver

#End Region

   End Sub

   ''' <summary>
   ''' Reimposta la CA in opera.
   ''' </summary>
   Friend Sub se3_reimposta_ca_in_opera(ByVal relat As Boolean)

#Region "Dichiarazione Variabili"

#End Region

#Region "Codice"

      ' Reimposta la CA in opera in ogni sez
      For i As Integer = 0 To Me.se2_nro - 1
         ' Every section is rebuilt on its own, using the same relat flag.
         Call Me.se3_reimposta_ca_in_opera(i, relat)
      Next

#End Region

   End Sub

   ''' <summary>
   ''' Reimposta la CA in opera.
   ''' </summary>
   Friend Sub se3_reimposta_ca_in_opera(ByVal psez As Integer, ByVal relat As Boolean)

#Region "Dichiarazione Variabili"

#End Region

#Region "Codice"

      ' Elimina la CA in opera
      Call se3_elimina_ca_in_opera(psez)

      ' Aggiunge la CA in opera
      If co3_presente_() Then Call se3_aggiungi_ca_in_opera(psez, relat)

#End Region

   End Sub

   ''' <summary>
   ''' Aggiunge la CA in opera ad una sezione.
   ''' </summary>
   Friend Sub se3_aggiungi_ca_in_opera(ByVal psez As Integer, ByVal relat As Boolean)

#Region "Dichiarazione Variabili"

      ' Left end of contour 0's top edge; x holds z.
      Dim y1 As G2dPunto
      ' Right end of that same top edge.
      Dim v1 As G2dPunto
      ' Height of the top edge, used as the base of the CA contour.
      Dim ysup As Double
      ' The new contour goes one past the last existing contour.
      Dim pcon As Integer

#End Region

#Region "Codice"

      ' Fills y1 and v1 from the topmost vertices of contour 0, so contour 0 must exist with its
      ' vertices set.
      Call Me.se3_estradosso_sup(psez, y1, v1)
      ysup = y1.y

      pcon = Me.se2_ncon(psez)

      ' The shape comes from co2_tipo. Any other value leaves the section unchanged, with no
      ' contour counted.
      Select Case co2_tipo

         ' Rettangolo
         Case TipoCAInOpera.Rettangolo
            ' Rectangle of width co2_t1_bas, centred at z = co2_t1_dz, from ysup up to ysup +
            ' co2_t1_alt, listed top-left, top-right, bottom-right, bottom-left. For example, bas
            ' 40, dz 5, alt 10 and ysup 50 give z −15 to 25 and y 50 to 60.
            Me.se2_tcon(psez, pcon) = FormaContorno.Rettangolare
            Me.se2_pmat(psez, pcon) = TipoMaterialeContorno.CA
            Me.se2_nver(psez, pcon) = 4

            Me.se2_zver(psez, pcon, 0) = -0.5 * co2_t1_bas + co2_t1_dz
            Me.se2_yver(psez, pcon, 0) = ysup + co2_t1_alt
            Me.se2_rver(psez, pcon, 0) = 0

            Me.se2_zver(psez, pcon, 1) = 0.5 * co2_t1_bas + co2_t1_dz
            Me.se2_yver(psez, pcon, 1) = ysup + co2_t1_alt
            Me.se2_rver(psez, pcon, 1) = 0

            Me.se2_zver(psez, pcon, 2) = 0.5 * co2_t1_bas + co2_t1_dz
            Me.se2_yver(psez, pcon, 2) = ysup
            Me.se2_rver(psez, pcon, 2) = 0

            Me.se2_zver(psez, pcon, 3) = -0.5 * co2_t1_bas + co2_t1_dz
            Me.se2_yver(psez, pcon, 3) = ysup
            Me.se2_rver(psez, pcon, 3) = 0

            ' The count is raised only after all four vertices are written.
            Me.se2_ncon(psez) += 1

            ' T
         Case TipoCAInOpera.T
            ' When the lower and upper parts share width and offset, the T is stored as one
            ' rectangle of total height alt1 + alt2.
            If co2_t2_bas1 = co2_t2_bas2 AndAlso co2_t2_dz1 = co2_t2_dz2 Then
               ' T rettangolare
               Me.se2_tcon(psez, pcon) = FormaContorno.Rettangolare
               Me.se2_pmat(psez, pcon) = TipoMaterialeContorno.CA
               Me.se2_nver(psez, pcon) = 4

               ' The top edge uses bas2/dz2 and the bottom edge bas1/dz1; in this branch they are
               ' equal.
               Me.se2_zver(psez, pcon, 0) = -0.5 * co2_t2_bas2 + co2_t2_dz2
               Me.se2_yver(psez, pcon, 0) = ysup + co2_t2_alt1 + co2_t2_alt2
               Me.se2_rver(psez, pcon, 0) = 0

               Me.se2_zver(psez, pcon, 1) = 0.5 * co2_t2_bas2 + co2_t2_dz2
               Me.se2_yver(psez, pcon, 1) = ysup + co2_t2_alt1 + co2_t2_alt2
               Me.se2_rver(psez, pcon, 1) = 0

               Me.se2_zver(psez, pcon, 2) = 0.5 * co2_t2_bas1 + co2_t2_dz1
               Me.se2_yver(psez, pcon, 2) = ysup
               Me.se2_rver(psez, pcon, 2) = 0

               Me.se2_zver(psez, pcon, 3) = -0.5 * co2_t2_bas1 + co2_t2_dz1
               Me.se2_yver(psez, pcon, 3) = ysup
               Me.se2_rver(psez, pcon, 3) = 0


            Else
               ' T, ribassata o asimmetrica
               If co2_t2_dz1 = co2_t2_dz2 Then
                  ' Equal offsets give a symmetric T even when the widths differ. Otherwise the
                  ' shape is asymmetric when the lower width bas1 is smaller than the upper bas2,
                  ' and reversed asymmetric when it is not.
                  Me.se2_tcon(psez, pcon) = FormaContorno.T_Simmetrica
               Else
                  If co2_t2_bas1 < co2_t2_bas2 Then
                     Me.se2_tcon(psez, pcon) = FormaContorno.T_Asimmetrica
                  Else
                     Me.se2_tcon(psez, pcon) = FormaContorno.T_Rovescia_Asimmetrica
                  End If
               End If
               Me.se2_pmat(psez, pcon) = TipoMaterialeContorno.CA
               ' Eight vertices, starting top-left and going right, around an upper part (width
               ' bas2, offset dz2, from ysup + alt1 to ysup + alt1 + alt2) and a lower part (bas1,
               ' dz1, from ysup to ysup + alt1). For example, bas1 20, bas2 60, dz 0, alt1 30,
               ' alt2 10 and ysup 0 give (−30,40) (30,40) (30,30) (10,30) (10,0) (−10,0) (−10,30)
               ' (−30,30).
               Me.se2_nver(psez, pcon) = 8

               Me.se2_zver(psez, pcon, 0) = -0.5 * co2_t2_bas2 + co2_t2_dz2
               Me.se2_yver(psez, pcon, 0) = ysup + co2_t2_alt1 + co2_t2_alt2
               Me.se2_rver(psez, pcon, 0) = 0

               Me.se2_zver(psez, pcon, 1) = 0.5 * co2_t2_bas2 + co2_t2_dz2
               Me.se2_yver(psez, pcon, 1) = ysup + co2_t2_alt1 + co2_t2_alt2
               Me.se2_rver(psez, pcon, 1) = 0

               Me.se2_zver(psez, pcon, 2) = 0.5 * co2_t2_bas2 + co2_t2_dz2
               Me.se2_yver(psez, pcon, 2) = ysup + co2_t2_alt1
               Me.se2_rver(psez, pcon, 2) = 0

               Me.se2_zver(psez, pcon, 3) = 0.5 * co2_t2_bas1 + co2_t2_dz1
               Me.se2_yver(psez, pcon, 3) = ysup + co2_t2_alt1
               Me.se2_rver(psez, pcon, 3) = 0

               Me.se2_zver(psez, pcon, 4) = 0.5 * co2_t2_bas1 + co2_t2_dz1
               Me.se2_yver(psez, pcon, 4) = ysup
               Me.se2_rver(psez, pcon, 4) = 0

               Me.se2_zver(psez, pcon, 5) = -0.5 * co2_t2_bas1 + co2_t2_dz1
               Me.se2_yver(psez, pcon, 5) = ysup
               Me.se2_rver(psez, pcon, 5) = 0

               Me.se2_zver(psez, pcon, 6) = -0.5 * co2_t2_bas1 + co2_t2_dz1
               Me.se2_yver(psez, pcon, 6) = ysup + co2_t2_alt1
               Me.se2_rver(psez, pcon, 6) = 0

               Me.se2_zver(psez, pcon, 7) = -0.5 * co2_t2_bas2 + co2_t2_dz2
               Me.se2_yver(psez, pcon, 7) = ysup + co2_t2_alt1
               Me.se2_rver(psez, pcon, 7) = 0

            End If
            ' The count is raised once for either T branch, after the vertex data.
            Me.se2_ncon(psez) += 1

         Case Else
            ' Leaving here also skips the relat shift below.
            Exit Sub
      End Select


      ' With relat, every z is moved by the midpoint of contour 0's top edge, so the dz offsets
      ' are measured from that midpoint. A top edge from z 10 to z 50 shifts everything by 30.
      If relat Then
         For i As Integer = 0 To Me.se2_nver(psez, pcon)
            Me.se2_zver(psez, pcon, i) += 0.5 * (y1.x + v1.x)
         Next
      End If

#End Region

   End Sub

   ''' <summary>
   ''' Elimina la CA in opera.
   ''' </summary>
   Friend Sub se3_elimina_ca_in_opera(ByVal psez As Integer)

#Region "Dichiarazione Variabili"

      ' Index of the contour being examined.
      Dim cont As Integer

#End Region

#Region "Codice"

      cont = 0

      ' cont is not advanced after a removal, because se3_elimina_contorno shifts the next contour
      ' into the same index. The bound is reread on each pass as the count shrinks, so every CA
      ' contour is removed, not only the first.
      Do While cont < Me.se2_ncon(psez)

         If Me.se2_pmat(psez, cont) = TipoMaterialeContorno.CA Then
            Me.se3_elimina_contorno(psez, cont)
         Else
            cont += 1
         End If

      Loop

#End Region

   End Sub

   ''' <summary>
   ''' Cerca il contorno relativo alla CA in opera.
   ''' </summary>
   Friend Function se3_cerca_ca_in_opera_(ByVal psez As Integer) As Integer

#Region "Dichiarazione Variabili"

#End Region

#Region "Codice"

      ' Returns the lowest index of a CA contour, or −1 when the section has none.
      For i As Integer = 0 To Me.se2_ncon(psez) - 1
         If Me.se2_pmat(psez, i) = TipoMaterialeContorno.CA Then
            Return i
         End If
      Next

      Return -1

#End Region

   End Function

   ''' <summary>
   ''' Determina l'estradosso superiore.
   ''' </summary>
   Friend Function se3_estradosso_sup_(ByVal psez As Integer) As Double

#Region "Dichiarazione Variabili"

#End Region

#Region "Codice"
      ' For the listed shapes, the top is read from vertex 0 of contour 0, which relies on those
      ' shapes storing a top vertex first.
      Select Case Me.se2_tipo(psez)
         Case FormaSezione.Rettangolare
            Return Me.se2_yver(psez, 0, 0)
         Case FormaSezione.T_Simmetrica
            Return Me.se2_yver(psez, 0, 0)
         Case FormaSezione.T_Rovescia_Simmetrica
            Return Me.se2_yver(psez, 0, 0)
         Case FormaSezione.I_Simmetrica
            Return Me.se2_yver(psez, 0, 0)
         Case FormaSezione.T_Doppia_Simmetrica
            Return Me.se2_yver(psez, 0, 0)
         Case FormaSezione.L
            Return Me.se2_yver(psez, 0, 0)
         Case FormaSezione.L_Rovescia
            Return Me.se2_yver(psez, 0, 0)
         ' Other shapes take the highest y over contour 0's vertices; other contours are ignored.
         Case Else
            Dim ye As Double
            ye = Me.se2_yver(psez, 0, 0)
            For i As Integer = 1 To se2_nver(psez, 0) - 1
               ye = Math.Max(ye, Me.se2_yver(psez, 0, i))
            Next
            Return ye
      End Select

#End Region

   End Function

   ''' <summary>
   ''' Top edge of contour 0: p0 and p1 are its leftmost and rightmost vertices at the height of
   ''' se3_estradosso_sup_ (x carries z, y carries y).
   ''' </summary>
   Friend Sub se3_estradosso_sup(ByVal psez As Integer, ByRef p0 As G2dPunto, ByRef p1 As G2dPunto)
      Dim ye As Double = se3_estradosso_sup_(psez)
      ' ye is the height of at least one vertex of contour 0, so both ends get set.
      p0 = New G2dPunto(Double.MaxValue, ye)
      p1 = New G2dPunto(Double.MinValue, ye)
      For i As Integer = 0 To se2_nver(psez, 0) - 1
         ' A vertex within NULLO_generico of ye counts as being on the top edge. A top at y 60
         ' with vertices at z −20 and 30 gives p0.x = −20 and p1.x = 30.
         If Math.Abs(Me.se2_yver(psez, 0, i) - ye) < NULLO_generico Then
            p0.x = Math.Min(p0.x, Me.se2_zver(psez, 0, i))
            p1.x = Math.Max(p1.x, Me.se2_zver(psez, 0, i))
         End If
      Next
   End Sub

   ''' <summary>
   ''' Determina l'estradosso inferiore.
   ''' </summary>
   Friend Function se3_estradosso_inf_(ByVal psez As Integer) As Double

#Region "Dichiarazione Variabili"

#End Region

#Region "Codice"
      ' For the listed shapes, the bottom is read from a fixed vertex index of contour 0: 2 for a
      ' rectangle, 4 for T and L shapes, 5 for the double T, 6 for the I. This relies on each
      ' shape's vertex order.
      Select Case Me.se2_tipo(psez)
         Case FormaSezione.Rettangolare
            Return Me.se2_yver(psez, 0, 2)
         Case FormaSezione.T_Simmetrica
            Return Me.se2_yver(psez, 0, 4)
         Case FormaSezione.T_Rovescia_Simmetrica
            Return Me.se2_yver(psez, 0, 4)
         Case FormaSezione.I_Simmetrica
            Return Me.se2_yver(psez, 0, 6)
         Case FormaSezione.T_Doppia_Simmetrica
            Return Me.se2_yver(psez, 0, 5)
         Case FormaSezione.L
            Return Me.se2_yver(psez, 0, 4)
         Case FormaSezione.L_Rovescia
            Return Me.se2_yver(psez, 0, 4)
         ' Other shapes take the lowest y over contour 0 only.
         Case Else
            Dim yi As Double
            yi = Me.se2_yver(psez, 0, 0)
            For i As Integer = 1 To Me.se2_nver(psez, 0) - 1
               yi = Math.Min(yi, Me.se2_yver(psez, 0, i))
            Next
            Return yi
      End Select

#End Region

   End Function

   ''' <summary>
   ''' Determina la larghezza della sezione all'altezza y (con tutti i contorni attivati) INCLUDENDO eventuale CA in opera.
   ''' </summary>
   Friend Function se3_larghezza_y_(ByVal psez As Integer, ByVal y As Double, ByVal gcom As Boolean) As Double

#Region "Dichiarazione Variabili"
      ' Sum of contour widths for the generic case.
      Dim l As Double
      ' A point on the horizontal line at height y.
      Dim ga As G2dPunto
      ' Direction of that horizontal line.
      Dim va As G2dVettore
      ' Width of one contour's polygon along the line.
      Dim ls As Double
      Dim lcat As Double

#End Region

#Region "Codice"

      ' Controlla se l'altezza cade all'interno della sezione
      Dim yi, ysi, ycom As Double
      ' ycom is the top of the section itself; with gcom, the valid range extends above it by the
      ' CA height co3_altezza_.
      ycom = se3_estradosso_sup_(psez)

      ysi = se3_estradosso_inf_(psez)
      If gcom Then
         yi = ycom + co3_altezza_()
      Else
         yi = ycom
      End If
      ' Outside the range the width is 0. With the bottom at 0, the top at 50 and a CA height of
      ' 10, y 55 is in range only with gcom. With gcom, y equal to ycom returns the CA width, not
      ' the section width.
      If y < ysi OrElse y > yi Then Return 0

      ' Determina la larghezza della CA in opera
      If gcom AndAlso y >= ycom AndAlso y <= yi Then Return co3_larghezza_y_(y - ycom)

      ' Below the CA, or when gcom is False, predefined shapes read their width from contour 0's
      ' stored dimensions, and other contours are ignored.
      Select Case Me.se2_tipo(psez)
         Case FormaSezione.Rettangolare
            Return Me.se3_qs_rett_b_(psez, 0)
         Case FormaSezione.T_Simmetrica
            ' At or below vertex 3 the width is d. Between vertices 3 and 2 it changes linearly
            ' from d to b over height e. Above that it is b. With d 20, b 60, e 10 and y 4 above
            ' vertex 3, the width is 20 + 4·40/10 = 36.
            If y <= se2_yver(psez, 0, 3) Then Return se3_qs_tsi_d_(psez, 0)
            If y < se2_yver(psez, 0, 2) Then
               Dim dl As [Double]
               Dim bl As [Double]
               Dim dh As [Double]
               Dim dy As [Double]
               dl = se3_qs_tsi_d_(psez, 0)
               bl = se3_qs_tsi_b_(psez, 0)
               dh = se3_qs_tsi_e_(psez, 0)
               dy = y - se2_yver(psez, 0, 3)
               Return dl + dy * (bl - dl) / dh
            End If
            Return se3_qs_tsi_b_(psez, 0)
         Case FormaSezione.T_Rovescia_Simmetrica
            ' Same scheme mirrored: b at the bottom, d at the top, linear in between over height
            ' e.
            If y <= se2_yver(psez, 0, 3) Then Return se3_qs_trosi_b_(psez, 0)
            If y < se2_yver(psez, 0, 2) Then
               Dim bl As [Double]
               Dim dl As [Double]
               Dim dh As [Double]
               Dim dy As [Double]
               bl = se3_qs_trosi_b_(psez, 0)
               dl = se3_qs_trosi_d_(psez, 0)
               dh = se3_qs_trosi_e_(psez, 0)
               dy = y - se2_yver(psez, 0, 3)
               Return bl + dy * (dl - bl) / dh
            Else
               Return se3_qs_trosi_d_(psez, 0)
            End If
         Case FormaSezione.I_Simmetrica
            If y <= se2_yver(psez, 0, 5) Then  'parte in basso dell'ala inferiore 
               Return se3_qs_isi_d_(psez, 0)
            End If
            If y < se2_yver(psez, 0, 4) Then  'parte inclinata dell'ala inferiore
               ' Linear from d at vertex 5 to h at vertex 4, over height f.
               Dim dl As [Double]
               Dim sl As [Double]
               Dim dh As [Double]
               Dim dy As [Double]
               dl = se3_qs_isi_d_(psez, 0)
               sl = se3_qs_isi_h_(psez, 0)
               dh = se3_qs_isi_f_(psez, 0)
               dy = y - se2_yver(psez, 0, 5)
               Return dl + dy * (sl - dl) / dh
            End If
            If y <= se2_yver(psez, 0, 3) Then Return se3_qs_isi_h_(psez, 0) 'anima
            ' Linear from h at vertex 3 to b at vertex 2, over height g.
            If y < se2_yver(psez, 0, 2) Then  'parte inclinata dell'ala superiore
               Dim sl2 As [Double]
               Dim sl3 As [Double]
               Dim dh2 As [Double]
               Dim dy2 As [Double]
               sl2 = se3_qs_isi_h_(psez, 0)
               sl3 = se3_qs_isi_b_(psez, 0)
               dh2 = se3_qs_isi_g_(psez, 0)
               dy2 = y - se2_yver(psez, 0, 3)
               Return sl2 + dy2 * (sl3 - sl2) / dh2
            End If
            Return se3_qs_isi_b_(psez, 0) 'parte in alto dell'ala superiore
         Case FormaSezione.T_Doppia_Simmetrica
            ' Each width is twice a per-side value: linear from f to d − 2g over a − b − h up to
            ' vertex 4, then from d − 2g to d over h up to vertex 3, then e.
            If y <= se2_yver(psez, 0, 4) Then
               Dim df As [Double]
               Dim rl As [Double]
               Dim dh As [Double]
               Dim dy As [Double]
               df = se3_qs_tdosi_f_(psez, 0)
               rl = se3_qs_tdosi_d_(psez, 0) - 2 * se3_qs_tdosi_g_(psez, 0)
               dh = se3_qs_tdosi_a_(psez, 0) - se3_qs_tdosi_b_(psez, 0) - se3_qs_tdosi_h_(psez, 0)
               dy = y - se2_yver(psez, 0, 5)
               Return 2 * (df + dy * (rl - df) / dh)
            End If
            If y < se2_yver(psez, 0, 3) Then
               Dim rl As [Double]
               Dim dl As [Double]
               Dim dh As [Double]
               Dim dy As [Double]
               rl = se3_qs_tdosi_d_(psez, 0) - 2 * se3_qs_tdosi_g_(psez, 0)
               dl = se3_qs_tdosi_d_(psez, 0)
               dh = se3_qs_tdosi_h_(psez, 0)
               dy = y - se2_yver(psez, 0, 4)
               Return 2 * (rl + dy * (dl - rl) / dh)
            End If
            Return 2 * se3_qs_tdosi_e_(psez, 0)
         Case FormaSezione.L
            ' At or below vertex 3 the width is b; above it, d.
            If y <= se2_yver(psez, 0, 3) Then Return se3_qs_l_b_(psez, 0)
            Return se3_qs_l_d_(psez, 0)
         Case FormaSezione.L_Rovescia
            ' At or below vertex 2 the width is d; above it, b.
            If y <= se2_yver(psez, 0, 2) Then Return se3_qs_lro_d_(psez, 0)
            Return se3_qs_lro_b_(psez, 0)
         ' Generic shapes build a polygon for each CAP contour and measure its width along the
         ' horizontal line at y. Contours with se2_padre < 0 add their width and the rest subtract
         ' it, so an 80-wide contour with a 30-wide child gives 50. The CA contour and other
         ' materials do not count here.
         Case Else
            ga = New G2dPunto(0, y)
            va = New G2dVettore(1, 0)
            l = 0
            For i As Integer = 0 To se2_ncon(psez) - 1
               If se2_pmat(psez, i) = TipoMaterialeContorno.CAP Then
                  Dim pol As New G2dPoligono(se2_nver(psez, i))
                  For j As Integer = 0 To se2_nver(psez, i) - 1
                     pol.Vertice(j) = New G2dPunto(se2_zver(psez, i, j), se2_yver(psez, i, j))
                  Next
                  ls = pol.Larghezza(ga, va)
                  If se2_padre(psez, i) < 0 Then
                     l += ls
                  Else
                     l -= ls
                  End If
               End If
            Next
            ' A negative total is clamped to 0.
            lcat = Math.Max(l, 0)
            Return lcat
      End Select

#End Region

   End Function

   ''' <summary>
   ''' Determina la larghezza minima della sezione su un'asse orizzontale (con tutti i contorni attivati, e senza considerare eventuale CA in opera).
   ''' </summary>
   Friend Function se3_larghezza_min_y_(ByVal psez As Integer) As Double

#Region "Dichiarazione Variabili"

      ' Smallest positive width found so far.
      Dim l As Double
      ' Lets l start from the first real width instead of from 0.
      Dim trovato As Boolean
      Dim dw As Double
      Dim yc As Double

#End Region

#Region "Codice"

      'Determina i valori delle y di controllo (estradossi e punti meta' dei segmenti)

      l = 0
      trovato = False

      ' Sample heights are every vertex y of every contour, plus midpoints between consecutive
      ' vertices. Widths are taken without the CA (gcom False), and zero widths, which fall
      ' outside the section, are skipped.
      For i As Integer = 0 To Me.se2_ncon(psez) - 1
         For j As Integer = 0 To Me.se2_nver(psez, i) - 1

            'Estradosso
            dw = Me.se3_larghezza_y_(psez, Me.se2_yver(psez, i, j), False)
            If dw > 0 Then
               If Not trovato Then
                  l = dw
                  trovato = True
               Else
                  l = Math.Min(l, dw)
               End If
            End If

            'Segmento
            yc = 0.5 * (Me.se2_yver(psez, i, j) + Me.se2_yver(psez, i, j + 1))
            dw = Me.se3_larghezza_y_(psez, yc, False)
            If dw > 0 Then
               If Not trovato Then
                  l = dw
                  trovato = True
               Else
                  l = Math.Min(l, dw)
               End If
            End If

         Next
      Next

      ' Returns 0 when no sample gave a positive width.
      Return Math.Max(l, 0)

#End Region

   End Function

   ''' <summary>
   ''' Verifica se la sezione presenta dimensioni in y allineate.
   ''' </summary>
   Friend Function se3_allineata_y_(ByVal psez As Integer, ByVal yinf As Double, ByVal ysup As Double, ByVal toll As Double) As Boolean

#Region "Dichiarazione Variabili"
      Dim ysupsez As Double, yinfsez As Double

#End Region

#Region "Codice"

      yinfsez = Me.se3_estradosso_inf_(psez)
      ysupsez = Me.se3_estradosso_sup_(psez)

      ' Both ends must be within toll. With toll 0.1 and a section from 0 to 50, yinf 0.05 and
      ' ysup 50.2 give False because the top is 0.2 away.
      If Math.Abs(yinf - yinfsez) > toll OrElse Math.Abs(ysup - ysupsez) > toll Then Return False

      Return True

#End Region

   End Function

   ''' <summary>
   ''' Verifica se la sezione presenta dimensione in y superiore allineata.
   ''' </summary>
   Friend Function se3_allineata_y_sup_(ByVal psez As Integer, ByVal ysup As Double, ByVal toll As Double) As Boolean

#Region "Dichiarazione Variabili"

      Dim ysupsez As Double

#End Region

#Region "Codice"

      ysupsez = Me.se3_estradosso_sup_(psez)

      ' Only the top is checked; the bottom may differ by any amount.
      If Math.Abs(ysup - ysupsez) > toll Then Return False

      Return True

#End Region

   End Function

   ''' <summary>
   ''' Verifica se la sezione presenta dimensione in y inferiore allineata.
   ''' </summary>
   Friend Function se3_allineata_y_inf_(ByVal psez As Integer, ByVal yinf As Double, ByVal toll As Double) As Boolean

#Region "Dichiarazione Variabili"

      Dim yinfsez As Double

#End Region

#Region "Codice"

      yinfsez = Me.se3_estradosso_inf_(psez)

      ' Only the bottom is checked; the top is ignored.
      If Math.Abs(yinf - yinfsez) > toll Then Return False

      Return True

#End Region

   End Function

#End Region

End Class
