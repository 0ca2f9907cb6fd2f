' Builds contour lines over the triangulated profile for five per-triangle quantities: NumTr,
' NumFe, TrMaxEcin, TrMaxVtr and TrMaxHpr. For each quantity a level spacing is derived from its
' min/max range and the requested interval count. Per-vertex values are taken as the maximum over
' the triangles sharing the vertex. One DatiIsolinea is then computed per level lying strictly
' inside the range. The results go into m_cli_nt, m_cli_nf, m_cli_e, m_cli_v and m_cli_h, and the
' code relies on m_pro and the min/max fields of the class already being filled.
Option Explicit On
Option Infer Off

Partial Public NotInheritable Class GeoCadutaMassi3D

    '''<summary>
    '''Dati analisi: risultati profilo triangolato
    '''</summary>
    Partial Public NotInheritable Class DatiAnalisiTriangoli

        '''<summary>
        ''' Calcolo isoline
        ''' </summary>
        Private Function CalcolaDatiIsolinee(ByVal dpr As DatiProfilo, ByVal opz As OpzioniCalcolo, ByVal erras As IErrAscoltatore) As Boolean
            ' Returns False when per-triangle results and profile triangles differ in count,
            ' before any contour array is assigned, so previous arrays remain.
            If (m_pro.Length <> dpr.NumTriangoli) Then Return False
            Dim triv() As Double
            ' One per-vertex buffer is reused for all five quantities; it starts at zero and is
            ' raised with Math.Max, so vertex values are never below 0.
            ReDim triv(dpr.NumVertici - 1)
            ' At least one interval, so the spacing division never uses zero or a negative count,
            ' e.g. IsolineeNumInt = 0 gives 1.
            Dim maxisol As Double = Math.Max(CDbl(opz.IsolineeNumInt), 1.0#)
            Dim lev, dlev, ylev0, ylev1 As Double
            Dim nlev, i As Integer
            Dim lst As List(Of DatiIsolinea)
            Dim ta, tb, tc As Integer
            'Isolinee su numero traiettorie
            lst = New List(Of DatiIsolinea)()
            ' Integer counts need only a positive range; the three later quantities require a
            ' range above opz.Precisione.
            If (m_pro_ntr_tr_max - m_pro_ntr_tr_min > 0) Then
                ' Example: min 3, max 47, 10 intervals give 4.4; if the rounding yields 4, ylev0 =
                ' 0 and ylev1 = 48.
                dlev = (m_pro_ntr_tr_max - m_pro_ntr_tr_min) / maxisol
                dlev = Mat.ArrotondaACifraSignificativa(dlev, 1)
                ylev0 = Math.Floor(m_pro_ntr_tr_min / dlev) * dlev
                ylev1 = Math.Ceiling(m_pro_ntr_tr_max / dlev) * dlev
                ' Without more than one spacing step between the rounded bounds, no contour is
                ' produced for this quantity.
                If (ylev1 - ylev0 > dlev) Then
                    For i = 0 To dpr.NumTriangoli - 1
                        dpr.DatiTriangolo(i, ta, tb, tc)
                        ' A vertex takes the largest value of the triangles that share it.
                        triv(ta) = Math.Max(triv(ta), m_pro(i).NumTr)
                        triv(tb) = Math.Max(triv(tb), m_pro(i).NumTr)
                        triv(tc) = Math.Max(triv(tc), m_pro(i).NumTr)
                    Next i
                    ' When every count is above zero, a level-0 contour is added first, since the
                    ' strict test below never keeps 0.
                    If (m_pro_ntr_tr_min > 0) Then
                        lev = 0.0#
                        lst.Add(New DatiIsolinea())
                        lst(lst.Count - 1).Calcola(dpr, triv, lev, opz.Precisione)
                    End If
                    ' nlev is 2 more than the step count and the loop includes it, so levels
                    ' overshoot ylev1; the strict test keeps only those inside the range, e.g. 4,
                    ' 8, ..., 44, giving 11 levels in the example above.
                    nlev = CInt((ylev1 - ylev0) / dlev) + 2
                    For i = 0 To nlev
                        lev = ylev0 + i * dlev
                        If (lev > m_pro_ntr_tr_min AndAlso lev < m_pro_ntr_tr_max) Then
                            lst.Add(New DatiIsolinea())
                            lst(lst.Count - 1).Calcola(dpr, triv, lev, opz.Precisione)
                        End If
                    Next i
                End If
            End If
            ' An empty list still gives an empty array, never Nothing.
            m_cli_nt = lst.ToArray()
            ' The buffer is cleared so the next quantity's maxima start from zero.
            Array.Clear(triv, 0, triv.Length)
            'Isolinee su numero elementi falciati
            lst = New List(Of DatiIsolinea)()
            If (m_pro_ntr_fe_max - m_pro_ntr_fe_min > 0) Then
                dlev = (m_pro_ntr_fe_max - m_pro_ntr_fe_min) / maxisol
                dlev = Mat.ArrotondaACifraSignificativa(dlev, 1)
                ylev0 = Math.Floor(m_pro_ntr_fe_min / dlev) * dlev
                ylev1 = Math.Ceiling(m_pro_ntr_fe_max / dlev) * dlev
                If (ylev1 - ylev0 > dlev) Then
                    For i = 0 To dpr.NumTriangoli - 1
                        dpr.DatiTriangolo(i, ta, tb, tc)
                        triv(ta) = Math.Max(triv(ta), m_pro(i).NumFe)
                        triv(tb) = Math.Max(triv(tb), m_pro(i).NumFe)
                        triv(tc) = Math.Max(triv(tc), m_pro(i).NumFe)
                    Next i
                    If (m_pro_ntr_fe_min > 0) Then
                        lev = 0.0#
                        lst.Add(New DatiIsolinea())
                        lst(lst.Count - 1).Calcola(dpr, triv, lev, opz.Precisione)
                    End If
                    nlev = CInt((ylev1 - ylev0) / dlev) + 2
                    For i = 0 To nlev
                        lev = ylev0 + i * dlev
                        If (lev > m_pro_ntr_fe_min AndAlso lev < m_pro_ntr_fe_max) Then
                            lst.Add(New DatiIsolinea())
                            lst(lst.Count - 1).Calcola(dpr, triv, lev, opz.Precisione)
                        End If
                    Next i
                End If
            End If
            m_cli_nf = lst.ToArray()
            Array.Clear(triv, 0, triv.Length)
            'Isolinee su massima quota
            lst = New List(Of DatiIsolinea)()
            ' For these continuous quantities the range must exceed opz.Precisione, and no level-0
            ' contour is added.
            If (m_pro_emax - m_pro_emin > opz.Precisione) Then
                dlev = (m_pro_emax - m_pro_emin) / maxisol
                dlev = Mat.ArrotondaACifraSignificativa(dlev, 1)
                ylev0 = Math.Floor(m_pro_emin / dlev) * dlev
                ylev1 = Math.Ceiling(m_pro_emax / dlev) * dlev
                If (ylev1 - ylev0 > dlev) Then
                    For i = 0 To dpr.NumTriangoli - 1
                        dpr.DatiTriangolo(i, ta, tb, tc)
                        triv(ta) = Math.Max(triv(ta), m_pro(i).TrMaxEcin)
                        triv(tb) = Math.Max(triv(tb), m_pro(i).TrMaxEcin)
                        triv(tc) = Math.Max(triv(tc), m_pro(i).TrMaxEcin)
                    Next i
                    nlev = CInt((ylev1 - ylev0) / dlev) + 2
                    For i = 0 To nlev
                        lev = ylev0 + i * dlev
                        If (lev > m_pro_emin AndAlso lev < m_pro_emax) Then
                            lst.Add(New DatiIsolinea())
                            lst(lst.Count - 1).Calcola(dpr, triv, lev, opz.Precisione)
                        End If
                    Next i
                End If
            End If
            m_cli_e = lst.ToArray()
            Array.Clear(triv, 0, triv.Length)
            'Isolinee su massimo spostamento verticale
            lst = New List(Of DatiIsolinea)()
            If (m_pro_vmax - m_pro_vmin > opz.Precisione) Then
                dlev = (m_pro_vmax - m_pro_vmin) / maxisol
                dlev = Mat.ArrotondaACifraSignificativa(dlev, 1)
                ylev0 = Math.Floor(m_pro_vmin / dlev) * dlev
                ylev1 = Math.Ceiling(m_pro_vmax / dlev) * dlev
                If (ylev1 - ylev0 > dlev) Then
                    For i = 0 To dpr.NumTriangoli - 1
                        dpr.DatiTriangolo(i, ta, tb, tc)
                        triv(ta) = Math.Max(triv(ta), m_pro(i).TrMaxVtr)
                        triv(tb) = Math.Max(triv(tb), m_pro(i).TrMaxVtr)
                        triv(tc) = Math.Max(triv(tc), m_pro(i).TrMaxVtr)
                    Next i
                    nlev = CInt((ylev1 - ylev0) / dlev) + 2
                    For i = 0 To nlev
                        lev = ylev0 + i * dlev
                        If (lev > m_pro_vmin AndAlso lev < m_pro_vmax) Then
                            lst.Add(New DatiIsolinea())
                            lst(lst.Count - 1).Calcola(dpr, triv, lev, opz.Precisione)
                        End If
                    Next i
                End If
            End If
            m_cli_v = lst.ToArray()
            Array.Clear(triv, 0, triv.Length)
            'Isolinee su massimo spostamento normale
            lst = New List(Of DatiIsolinea)()
            If (m_pro_hmax - m_pro_hmin > opz.Precisione) Then
                dlev = (m_pro_hmax - m_pro_hmin) / maxisol
                dlev = Mat.ArrotondaACifraSignificativa(dlev, 1)
                ylev0 = Math.Floor(m_pro_hmin / dlev) * dlev
                ylev1 = Math.Ceiling(m_pro_hmax / dlev) * dlev
                If (ylev1 - ylev0 > dlev) Then
                    For i = 0 To dpr.NumTriangoli - 1
                        dpr.DatiTriangolo(i, ta, tb, tc)
                        triv(ta) = Math.Max(triv(ta), m_pro(i).TrMaxHpr)
                        triv(tb) = Math.Max(triv(tb), m_pro(i).TrMaxHpr)
                        triv(tc) = Math.Max(triv(tc), m_pro(i).TrMaxHpr)
                    Next i
                    nlev = CInt((ylev1 - ylev0) / dlev) + 2
                    For i = 0 To nlev
                        lev = ylev0 + i * dlev
                        If (lev > m_pro_hmin AndAlso lev < m_pro_hmax) Then
                            lst.Add(New DatiIsolinea())
                            lst(lst.Count - 1).Calcola(dpr, triv, lev, opz.Precisione)
                        End If
                    Next i
                End If
            End If
            m_cli_h = lst.ToArray()
            ' Once the counts match, the result is always True, even when some arrays are empty.
            Return True
        End Function

    End Class

End Class
