' Supplies the data for drawing a beam's check diagrams: which diagram indices a load condition or
' automatic case uses for a force type, which steps use each diagram, the colors of stress
' diagrams and their limit lines, and the values and ranges of resistance and stress diagrams at a
' step. The list and text routines read the two index slots per force type kept in cd2_pundgr or
' cs2_pundgr, clamped to the condition's step range. The value and range routines read ve2_ tables
' indexed by step, combination, profile and diagram component, folding over profiles 0 to
' ve2_nropro - 1. ve3_minmax_tens picks, per diagram type, either a whole-type range helper or a
' merge over the indices selected in OpzDiagrammi. Range routines report through a Boolean whether
' anything was found, leaving both bounds at 0 otherwise.
Partial Friend Class DBTravPrec

#Region "VERIFICHE"
#End Region

    ''' <summary>
    ''' Collects the diagram indices that load condition pcond uses for force type tsol across steps
    ''' pstep0..pstep1, in ascending order without negatives or repeats. Each step stores two
    ''' indices per force type in cd2_pundgr, at slots 2k and 2k+1 (NorX 0/1 through DefZ 14/15). A
    ''' tsol outside the eight listed types, or an empty step range after clamping, gives an empty
    ''' array.
    ''' </summary>
    Friend Function so3_lista_diag_da_cond_(ByVal pcond As Integer, ByVal pstep0 As Integer, ByVal pstep1 As Integer, ByVal tsol As TipoSollecitazione) As Integer()
        ' Clamps the requested range to the condition's own first step; the upper clamp applies
        ' only when cd2_pstep2 is not -1, which leaves the condition open at the end. Example:
        ' requested 0..10 with condition 3..-1 gives 3..10; with condition 3..6 it gives 3..6.
        pstep0 = Math.Max(pstep0, cd2_pstep1(pcond))
        If cd2_pstep2(pcond) <> -1 Then
            pstep1 = Math.Min(pstep1, cd2_pstep2(pcond))
        End If
        Dim i As Integer
        Dim lista As New List(Of Integer)
        ' Each step adds two slots, so before filtering the list holds two entries per step in the
        ' range.
        For istep As Integer = pstep0 To pstep1
            Select Case tsol
                Case TipoSollecitazione.NorX
                    lista.Add(cd2_pundgr(pcond, istep, 0))
                    lista.Add(cd2_pundgr(pcond, istep, 1))
                Case TipoSollecitazione.TagY
                    lista.Add(cd2_pundgr(pcond, istep, 2))
                    lista.Add(cd2_pundgr(pcond, istep, 3))
                Case TipoSollecitazione.TagZ
                    lista.Add(cd2_pundgr(pcond, istep, 4))
                    lista.Add(cd2_pundgr(pcond, istep, 5))
                Case TipoSollecitazione.TorcX
                    lista.Add(cd2_pundgr(pcond, istep, 6))
                    lista.Add(cd2_pundgr(pcond, istep, 7))
                Case TipoSollecitazione.MomY
                    lista.Add(cd2_pundgr(pcond, istep, 8))
                    lista.Add(cd2_pundgr(pcond, istep, 9))
                Case TipoSollecitazione.MomZ
                    lista.Add(cd2_pundgr(pcond, istep, 10))
                    lista.Add(cd2_pundgr(pcond, istep, 11))
                Case TipoSollecitazione.DefY
                    lista.Add(cd2_pundgr(pcond, istep, 12))
                    lista.Add(cd2_pundgr(pcond, istep, 13))
                Case TipoSollecitazione.DefZ
                    lista.Add(cd2_pundgr(pcond, istep, 14))
                    lista.Add(cd2_pundgr(pcond, istep, 15))
            End Select
        Next
        ' Sorting first lets one pass drop negatives and duplicates: negatives gather at the front
        ' and equal values become neighbours. Example: {3, -1, 3, 1} sorts to {-1, 1, 3, 3} and
        ' leaves {1, 3}.
        lista.Sort()
        i = 0
        ' i advances only when nothing was removed, because RemoveAt shifts the next element into
        ' position i; for a repeated value the earlier copy is dropped and the last one kept.
        ' Negative entries count as empty slots and never reach the result.
        Do While i < lista.Count
            If lista(i) < 0 Then
                lista.RemoveAt(i)
            ElseIf i < lista.Count - 1 AndAlso lista(i) = lista(i + 1) Then
                lista.RemoveAt(i)
            Else
                i += 1
            End If
        Loop
        Return lista.ToArray()
    End Function

    ''' <summary>
    ''' Same as the condition version but for automatic case pcas, which has one set of slots in
    ''' cs2_pundgr instead of one per step, so at most two indices survive the filtering.
    ''' </summary>
    Friend Function so3_lista_diag_da_caso_aut_(ByVal pcas As Integer, ByVal tsol As TipoSollecitazione) As Integer()
        Dim i As Integer
        Dim lista As New List(Of Integer)
        Select Case tsol
            Case TipoSollecitazione.NorX
                lista.Add(cs2_pundgr(pcas, 0))
                lista.Add(cs2_pundgr(pcas, 1))
            Case TipoSollecitazione.TagY
                lista.Add(cs2_pundgr(pcas, 2))
                lista.Add(cs2_pundgr(pcas, 3))
            Case TipoSollecitazione.TagZ
                lista.Add(cs2_pundgr(pcas, 4))
                lista.Add(cs2_pundgr(pcas, 5))
            Case TipoSollecitazione.TorcX
                lista.Add(cs2_pundgr(pcas, 6))
                lista.Add(cs2_pundgr(pcas, 7))
            Case TipoSollecitazione.MomY
                lista.Add(cs2_pundgr(pcas, 8))
                lista.Add(cs2_pundgr(pcas, 9))
            Case TipoSollecitazione.MomZ
                lista.Add(cs2_pundgr(pcas, 10))
                lista.Add(cs2_pundgr(pcas, 11))
            Case TipoSollecitazione.DefY
                lista.Add(cs2_pundgr(pcas, 12))
                lista.Add(cs2_pundgr(pcas, 13))
            Case TipoSollecitazione.DefZ
                lista.Add(cs2_pundgr(pcas, 14))
                lista.Add(cs2_pundgr(pcas, 15))
        End Select
        ' Same sort-and-filter pass as for conditions: ascending, no negatives, no duplicates; {5,
        ' 5} gives {5} and {-1, -1} gives an empty array.
        lista.Sort()
        i = 0
        Do While i < lista.Count
            If lista(i) < 0 Then
                lista.RemoveAt(i)
            ElseIf i < lista.Count - 1 AndAlso lista(i) = lista(i + 1) Then
                lista.RemoveAt(i)
            Else
                i += 1
            End If
        Loop
        Return lista.ToArray()
    End Function

    ''' <summary>
    ''' Builds the step texts over the condition's whole step range, then delegates to the ranged
    ''' overload. The range starts at cd2_pstep1; a cd2_pstep2 of -1 means open-ended, so the last
    ''' step becomes sp2_numero - 1.
    ''' </summary>
    Friend Function so3_testi_cond_(ByVal pcond As Integer, ByVal tsol As TipoSollecitazione, ByVal pdgr() As Integer) As String()
        Dim pstep0 As Integer = cd2_pstep1(pcond)
        Dim pstep1 As Integer = cd2_pstep2(pcond)
        If cd2_pstep2(pcond) = -1 Then
            pstep1 = sp2_numero - 1
        End If
        Return so3_testi_cond_(pcond, pstep0, pstep1, tsol, pdgr)
    End Function

    ''' <summary>
    ''' Returns one string per entry of pdgr, listing as 1-based, comma-separated numbers the steps
    ''' in which either of the two slots for tsol in cd2_pundgr equals that diagram index. Example:
    ''' pdgr = {4}, NorX slots (4,-1) at step 0, (2,3) at step 1, (-1,4) at step 2 gives {"1, 3"}. A
    ''' diagram never used, or a tsol outside the eight listed types, leaves an empty string.
    ''' </summary>
    Friend Function so3_testi_cond_(ByVal pcond As Integer, ByVal pstep0 As Integer, ByVal pstep1 As Integer, ByVal tsol As TipoSollecitazione, ByVal pdgr() As Integer) As String()
        ' Same clamping as in so3_lista_diag_da_cond_, so the texts and the diagram list agree
        ' when given the same step range.
        pstep0 = Math.Max(pstep0, cd2_pstep1(pcond))
        If cd2_pstep2(pcond) <> -1 Then
            pstep1 = Math.Min(pstep1, cd2_pstep2(pcond))
        End If
        ' Sized from pdgr so the results line up index by index with the requested diagrams.
        Dim testi(pdgr.Length - 1) As String
        For idg As Integer = 0 To testi.Length - 1
            testi(idg) = String.Empty
            For istep As Integer = pstep0 To pstep1
                Select Case tsol
                    Case TipoSollecitazione.NorX
                        If cd2_pundgr(pcond, istep, 0) = pdgr(idg) OrElse cd2_pundgr(pcond, istep, 1) = pdgr(idg) Then
                            ' The first match writes the bare step number and later ones are
                            ' prefixed with ", ", so the text never starts with a separator.
                            If testi(idg).Length <= 0 Then
                                testi(idg) &= String.Format("{0}", istep + 1)
                            Else
                                testi(idg) &= String.Format(", {0}", istep + 1)
                            End If
                        End If
                    Case TipoSollecitazione.TagY
                        If cd2_pundgr(pcond, istep, 2) = pdgr(idg) OrElse cd2_pundgr(pcond, istep, 3) = pdgr(idg) Then
                            If testi(idg).Length <= 0 Then
                                testi(idg) &= String.Format("{0}", istep + 1)
                            Else
                                testi(idg) &= String.Format(", {0}", istep + 1)
                            End If
                        End If
                    Case TipoSollecitazione.TagZ
                        If cd2_pundgr(pcond, istep, 4) = pdgr(idg) OrElse cd2_pundgr(pcond, istep, 5) = pdgr(idg) Then
                            If testi(idg).Length <= 0 Then
                                testi(idg) &= String.Format("{0}", istep + 1)
                            Else
                                testi(idg) &= String.Format(", {0}", istep + 1)
                            End If
                        End If
                    Case TipoSollecitazione.TorcX
                        If cd2_pundgr(pcond, istep, 6) = pdgr(idg) OrElse cd2_pundgr(pcond, istep, 7) = pdgr(idg) Then
                            If testi(idg).Length <= 0 Then
                                testi(idg) &= String.Format("{0}", istep + 1)
                            Else
                                testi(idg) &= String.Format(", {0}", istep + 1)
                            End If
                        End If
                    Case TipoSollecitazione.MomY
                        If cd2_pundgr(pcond, istep, 8) = pdgr(idg) OrElse cd2_pundgr(pcond, istep, 9) = pdgr(idg) Then
                            If testi(idg).Length <= 0 Then
                                testi(idg) &= String.Format("{0}", istep + 1)
                            Else
                                testi(idg) &= String.Format(", {0}", istep + 1)
                            End If
                        End If
                    Case TipoSollecitazione.MomZ
                        If cd2_pundgr(pcond, istep, 10) = pdgr(idg) OrElse cd2_pundgr(pcond, istep, 11) = pdgr(idg) Then
                            If testi(idg).Length <= 0 Then
                                testi(idg) &= String.Format("{0}", istep + 1)
                            Else
                                testi(idg) &= String.Format(", {0}", istep + 1)
                            End If
                        End If
                    Case TipoSollecitazione.DefY
                        If cd2_pundgr(pcond, istep, 12) = pdgr(idg) OrElse cd2_pundgr(pcond, istep, 13) = pdgr(idg) Then
                            If testi(idg).Length <= 0 Then
                                testi(idg) &= String.Format("{0}", istep + 1)
                            Else
                                testi(idg) &= String.Format(", {0}", istep + 1)
                            End If
                        End If
                    Case TipoSollecitazione.DefZ
                        If cd2_pundgr(pcond, istep, 14) = pdgr(idg) OrElse cd2_pundgr(pcond, istep, 15) = pdgr(idg) Then
                            If testi(idg).Length <= 0 Then
                                testi(idg) &= String.Format("{0}", istep + 1)
                            Else
                                testi(idg) &= String.Format(", {0}", istep + 1)
                            End If
                        End If
                End Select
            Next
        Next
        Return testi
    End Function

    ''' <summary>
    ''' Picks the drawing color of a stress diagram from the global color table
    ''' g_dp.ParGlo(0).ParColor by diagram type and position ipos. Combinations not listed, such as
    ''' ipos 0 for TensClsTrave or FessTenClsTrave, fall back to black; TensClsGetto uses one color
    ''' whatever ipos is.
    ''' </summary>
    Friend Function ve3_colore_tens_(ByVal tten As TipoDiagrammaTensione, ByVal ipos As Integer) As Color
        Dim colore As Color = Color.Black
        Select Case tten
            Case TipoDiagrammaTensione.TensClsTrave
                Select Case ipos
                    Case 1
                        colore = g_dp.ParGlo(0).ParColor(23)
                    Case 2
                        colore = g_dp.ParGlo(0).ParColor(22)
                End Select
            Case TipoDiagrammaTensione.TensFeCavi
                Select Case ipos
                    Case 0
                        colore = g_dp.ParGlo(0).ParColor(28)
                    Case 1
                        colore = g_dp.ParGlo(0).ParColor(29)
                    Case 2
                        colore = g_dp.ParGlo(0).ParColor(30)
                End Select
            Case TipoDiagrammaTensione.TensClsGetto
                colore = g_dp.ParGlo(0).ParColor(36)
            Case TipoDiagrammaTensione.FessTenClsTrave
                Select Case ipos
                    Case 1
                        colore = g_dp.ParGlo(0).ParColor(38)
                    Case 2
                        colore = g_dp.ParGlo(0).ParColor(37)
                End Select
            Case TipoDiagrammaTensione.FessApeClsTrave
                Select Case ipos
                    Case 1
                        colore = g_dp.ParGlo(0).ParColor(42)
                    Case 2
                        colore = g_dp.ParGlo(0).ParColor(41)
                End Select
        End Select
        Return colore
    End Function

    ''' <summary>
    ''' Color of the limit line for a stress diagram type; riempimento selects the fill color
    ''' instead of the line color, e.g. FessTenClsTrave gives entry 40 for fill and 39 otherwise.
    ''' TensClsTrave, TensFeCavi and TensClsGetto share entries 25 and 24; any other type gives
    ''' black.
    ''' </summary>
    Friend Function ve3_colore_tenslim_(ByVal tten As TipoDiagrammaTensione, ByVal riempimento As Boolean) As Color
        Dim colore As Color = Color.Black
        Select Case tten
            Case TipoDiagrammaTensione.TensClsTrave, TipoDiagrammaTensione.TensFeCavi, TipoDiagrammaTensione.TensClsGetto
                If riempimento Then
                    Return g_dp.ParGlo(0).ParColor(25)
                End If
                Return g_dp.ParGlo(0).ParColor(24)
            Case TipoDiagrammaTensione.FessTenClsTrave
                If riempimento Then
                    Return g_dp.ParGlo(0).ParColor(40)
                End If
                Return g_dp.ParGlo(0).ParColor(39)
            Case TipoDiagrammaTensione.FessApeClsTrave
                If riempimento Then
                    Return g_dp.ParGlo(0).ParColor(44)
                End If
                Return g_dp.ParGlo(0).ParColor(43)
            Case Else
                Return colore
        End Select
    End Function

    ''' <summary>
    ''' Value of resistance diagram pdiag at step pstep and profile ppro. For MomZ, pdiag 0 and 1
    ''' read ve2_Mz_Res directly. For TagY the diagrams come in pairs over one ve2_Ty_Res component,
    ''' even pdiag negated and odd pdiag as stored, so each pair is symmetric about zero; pairs 0/1
    ''' to 8/9 map to components 0 to 4, and pair 10/11 maps to component 6, skipping 5. Example:
    ''' pdiag 4 returns -ve2_Ty_Res(pstep, ppro, 2). Any other type or index returns 0.
    ''' </summary>
    Friend Function ve3_valore_res_(ByVal tsol As TipoSollecitazione, ByVal pstep As Integer, ByVal ppro As Integer, ByVal pdiag As Integer) As Double
        Select Case tsol
            Case TipoSollecitazione.MomZ
                Select Case pdiag
                    Case 0, 1
                        Return ve2_Mz_Res(pstep, ppro, pdiag)
                End Select
            Case TipoSollecitazione.TagY
                Select Case pdiag
                    Case 0
                        Return -ve2_Ty_Res(pstep, ppro, 0)
                    Case 1
                        Return ve2_Ty_Res(pstep, ppro, 0)
                    Case 2
                        Return -ve2_Ty_Res(pstep, ppro, 1)
                    Case 3
                        Return ve2_Ty_Res(pstep, ppro, 1)
                    Case 4
                        Return -ve2_Ty_Res(pstep, ppro, 2)
                    Case 5
                        Return ve2_Ty_Res(pstep, ppro, 2)
                    Case 6
                        Return -ve2_Ty_Res(pstep, ppro, 3)
                    Case 7
                        Return ve2_Ty_Res(pstep, ppro, 3)
                    Case 8
                        Return -ve2_Ty_Res(pstep, ppro, 4)
                    Case 9
                        Return ve2_Ty_Res(pstep, ppro, 4)
                    Case 10
                        Return -ve2_Ty_Res(pstep, ppro, 6)
                    Case 11
                        Return ve2_Ty_Res(pstep, ppro, 6)
                End Select
        End Select
        Return 0.0
    End Function

    ''' <summary>
    ''' Range of the moment resistance diagrams at step pstep over all profiles and diagrams 0 and
    ''' 1, the same values ve3_valore_res_ returns for MomZ. Returns False with both bounds 0 when
    ''' there are no profiles or the MomZRes option is off, so callers must test the result before
    ''' using the bounds.
    ''' </summary>
    Friend Function ve3_minmax_mz_res(ByVal pstep As Integer, ByVal odia As OpzDiagrammi, ByRef dmin As Double, ByRef dmax As Double) As Boolean
        dmin = 0.0
        dmax = 0.0
        If ve2_nropro <= 0 Then
            Return False
        End If
        If Not odia.MomZRes Then
            Return False
        End If
        ' Profile 0 seeds the bounds so the loop starts at profile 1 and the initial zeros never
        ' enter the range; a range lying wholly above zero keeps its positive minimum.
        dmin = Math.Min(ve2_Mz_Res(pstep, 0, 0), ve2_Mz_Res(pstep, 0, 1))
        dmax = Math.Max(ve2_Mz_Res(pstep, 0, 0), ve2_Mz_Res(pstep, 0, 1))
        For ipro As Integer = 1 To ve2_nropro - 1
            For idiag As Integer = 0 To 1
                dmin = Math.Min(dmin, ve2_Mz_Res(pstep, ipro, idiag))
                dmax = Math.Max(dmax, ve2_Mz_Res(pstep, ipro, idiag))
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Range of the shear resistance diagrams at step pstep over every enabled component and all
    ''' profiles. Each value enters both as stored and negated, matching the paired diagrams of
    ''' ve3_valore_res_, so the result is symmetric: dmax is the largest absolute value and dmin its
    ''' negative. Example: values 2 and -5 give dmin = -5, dmax = 5.
    ''' </summary>
    Friend Function ve3_minmax_vy_res(ByVal pstep As Integer, ByVal odia As OpzDiagrammi, ByRef dmin As Double, ByRef dmax As Double) As Boolean
        dmin = 0.0
        dmax = 0.0
        If ve2_nropro <= 0 Then
            Return False
        End If
        If odia.TagYResNessuno() Then
            Return False
        End If
        ' trovato records that the first enabled component has seeded the bounds; later components
        ' only widen them. Components are tested in the order 0 to 4, then 6.
        Dim trovato As Boolean = False
        If odia.TagY_VRdSS Then
            If Not trovato Then
                dmin = ve2_Ty_Res(pstep, 0, 0)
                dmax = ve2_Ty_Res(pstep, 0, 0)
                trovato = True
            End If
            For ipro As Integer = 0 To ve2_nropro - 1
                dmin = Math.Min(dmin, -ve2_Ty_Res(pstep, ipro, 0))
                dmax = Math.Max(dmax, -ve2_Ty_Res(pstep, ipro, 0))
                dmin = Math.Min(dmin, ve2_Ty_Res(pstep, ipro, 0))
                dmax = Math.Max(dmax, ve2_Ty_Res(pstep, ipro, 0))
            Next
        End If
        If odia.TagY_VRdCS Then
            If Not trovato Then
                dmin = ve2_Ty_Res(pstep, 0, 1)
                dmax = ve2_Ty_Res(pstep, 0, 1)
                trovato = True
            End If
            For ipro As Integer = 0 To ve2_nropro - 1
                dmin = Math.Min(dmin, -ve2_Ty_Res(pstep, ipro, 1))
                dmax = Math.Max(dmax, -ve2_Ty_Res(pstep, ipro, 1))
                dmin = Math.Min(dmin, ve2_Ty_Res(pstep, ipro, 1))
                dmax = Math.Max(dmax, ve2_Ty_Res(pstep, ipro, 1))
            Next
        End If
        If odia.TagY_VRcd Then
            If Not trovato Then
                dmin = ve2_Ty_Res(pstep, 0, 2)
                dmax = ve2_Ty_Res(pstep, 0, 2)
                trovato = True
            End If
            For ipro As Integer = 0 To ve2_nropro - 1
                dmin = Math.Min(dmin, -ve2_Ty_Res(pstep, ipro, 2))
                dmax = Math.Max(dmax, -ve2_Ty_Res(pstep, ipro, 2))
                dmin = Math.Min(dmin, ve2_Ty_Res(pstep, ipro, 2))
                dmax = Math.Max(dmax, ve2_Ty_Res(pstep, ipro, 2))
            Next
        End If
        If odia.TagY_VRsd Then
            If Not trovato Then
                dmin = ve2_Ty_Res(pstep, 0, 3)
                dmax = ve2_Ty_Res(pstep, 0, 3)
                trovato = True
            End If
            For ipro As Integer = 0 To ve2_nropro - 1
                dmin = Math.Min(dmin, -ve2_Ty_Res(pstep, ipro, 3))
                dmax = Math.Max(dmax, -ve2_Ty_Res(pstep, ipro, 3))
                dmin = Math.Min(dmin, ve2_Ty_Res(pstep, ipro, 3))
                dmax = Math.Max(dmax, ve2_Ty_Res(pstep, ipro, 3))
            Next
        End If
        If odia.TagY_VRdSP Then
            If Not trovato Then
                dmin = ve2_Ty_Res(pstep, 0, 4)
                dmax = ve2_Ty_Res(pstep, 0, 4)
                trovato = True
            End If
            For ipro As Integer = 0 To ve2_nropro - 1
                dmin = Math.Min(dmin, -ve2_Ty_Res(pstep, ipro, 4))
                dmax = Math.Max(dmax, -ve2_Ty_Res(pstep, ipro, 4))
                dmin = Math.Min(dmin, ve2_Ty_Res(pstep, ipro, 4))
                dmax = Math.Max(dmax, ve2_Ty_Res(pstep, ipro, 4))
            Next
        End If
        ' Component 6 joins only when its option is set and co3_presente_ reports true for the
        ' step; And evaluates both operands, so co3_presente_ is called even when the option is
        ' off. If this is the only enabled component and the check fails, the result is False with
        ' bounds 0.
        If odia.TagY_VRdIN And co3_presente_(pstep, False) Then
            If Not trovato Then
                dmin = ve2_Ty_Res(pstep, 0, 6)
                dmax = ve2_Ty_Res(pstep, 0, 6)
                trovato = True
            End If
            For ipro As Integer = 0 To ve2_nropro - 1
                dmin = Math.Min(dmin, -ve2_Ty_Res(pstep, ipro, 6))
                dmax = Math.Max(dmax, -ve2_Ty_Res(pstep, ipro, 6))
                dmin = Math.Min(dmin, ve2_Ty_Res(pstep, ipro, 6))
                dmax = Math.Max(dmax, ve2_Ty_Res(pstep, ipro, 6))
            Next
        End If
        Return trovato
    End Function

    ''' <summary>
    ''' Value of one stress diagram point: diagram idg, position ipos, profile ppro, at step pstep
    ''' for case type tcas, which ve3_tipocomb_caso_ turns into the combination index of the ve2_
    ''' tables. TensClsTrave and FessTenClsTrave read the same ve2_Sig_ClT table with last index 1
    ''' and 0 respectively. TensFeCavi and FessApeClsTrave answer only for idg 1, TensClsGetto only
    ''' for ipos 0; every other combination returns 0.
    ''' </summary>
    Friend Function ve3_valore_tens_(ByVal tten As TipoDiagrammaTensione, ByVal pstep As Integer, ByVal tcas As TipoCaso, ByVal idg As Integer, ByVal ipos As Integer, ByVal ppro As Integer) As Double
        Dim tcomb As Integer = ve3_tipocomb_caso_(tcas)
        Select Case tten
            Case TipoDiagrammaTensione.TensClsTrave
                Return ve2_Sig_ClT(pstep, tcomb, ppro, idg, ipos, 1)
            Case TipoDiagrammaTensione.TensFeCavi
                If idg = 1 Then
                    Return ve2_Sig_Cav(pstep, tcomb, ppro, ipos)
                End If
            Case TipoDiagrammaTensione.TensClsGetto
                If ipos = 0 Then
                    Return ve2_Sig_ClG(pstep, tcomb, ppro, idg)
                End If
            Case TipoDiagrammaTensione.FessTenClsTrave
                Return ve2_Sig_ClT(pstep, tcomb, ppro, idg, ipos, 0)
            Case TipoDiagrammaTensione.FessApeClsTrave
                If idg = 1 Then
                    Return ve2_Fes_ClT(pstep, tcomb, ppro, ipos)
                End If
        End Select
        Return 0.0
    End Function

    ''' <summary>
    ''' Range of the stress diagrams of type tten at step pstep for case type tcas, limited to what
    ''' odia selects. When the type's "all" option is set, the whole-type helper gives the range and
    ''' the result is True; otherwise the first selected index seeds the bounds and each further one
    ''' widens them through vmin/vmax. With nothing selected the result is False and both bounds
    ''' stay 0.
    ''' </summary>
    Friend Function ve3_minmax_tens(ByVal tten As TipoDiagrammaTensione, ByVal pstep As Integer, ByVal tcas As TipoCaso, ByVal odia As OpzDiagrammi, ByRef dmin As Double, ByRef dmax As Double) As Boolean
        Dim tcomb As Integer = ve3_tipocomb_caso_(tcas)
        dmin = 0.0
        dmax = 0.0
        Select Case tten
            Case TipoDiagrammaTensione.TensClsTrave
                If odia.TenClsTrSollTutti(tcas) Then
                    ve3_minmax_sig_clt_b(pstep, tcomb, 1, dmin, dmax)
                    Return True
                End If
                Dim trovato As Boolean = False
                Dim vmin As Double, vmax As Double
                For idg As Integer = 0 To 1
                    ' Only positions 1 and 2 are offered one by one here, while
                    ' ve3_minmax_sig_clt_b, used for the "all" option, also scans position 0.
                    For ipos As Integer = 1 To 2
                        If odia.TenClsTrSollIndice(tcas, idg, ipos) Then
                            If Not trovato Then
                                ve3_minmax_sig_clt_a(pstep, tcomb, idg, ipos, 1, dmin, dmax)
                                trovato = True
                            Else
                                ve3_minmax_sig_clt_a(pstep, tcomb, idg, ipos, 1, vmin, vmax)
                                dmin = Math.Min(dmin, vmin)
                                dmax = Math.Max(dmax, vmax)
                            End If
                        End If
                    Next
                Next
                Return trovato
            Case TipoDiagrammaTensione.TensFeCavi
                If odia.TenCavSollTutti(tcas) Then
                    ve3_minmax_sig_cav(pstep, tcomb, dmin, dmax)
                    Return True
                End If
                Dim trovato As Boolean = False
                Dim vmin As Double, vmax As Double
                ' Cable stresses are chosen by position 0 to 2 only, with no diagram index, in
                ' line with ve3_valore_tens_, which reads cables only for idg 1.
                For ipos As Integer = 0 To 2
                    If odia.TenCavSollIndice(tcas, ipos) Then
                        If Not trovato Then
                            ve3_minmax_sig_cav(pstep, tcomb, ipos, dmin, dmax)
                            trovato = True
                        Else
                            ve3_minmax_sig_cav(pstep, tcomb, ipos, vmin, vmax)
                            dmin = Math.Min(dmin, vmin)
                            dmax = Math.Max(dmax, vmax)
                        End If
                    End If
                Next
                Return trovato
            Case TipoDiagrammaTensione.TensClsGetto
                If odia.TenClsGeSollTutti(tcas) Then
                    ve3_minmax_sig_clg(pstep, tcomb, dmin, dmax)
                    Return True
                End If
                Dim trovato As Boolean = False
                Dim vmin As Double, vmax As Double
                ' Cast concrete stresses are chosen by diagram index only, in line with
                ' ve3_valore_tens_, which reads them only at position 0.
                For idg As Integer = 0 To 1
                    If odia.TenClsGeSollIndice(tcas, idg) Then
                        If Not trovato Then
                            ve3_minmax_sig_clg(pstep, tcomb, idg, dmin, dmax)
                            trovato = True
                        Else
                            ve3_minmax_sig_clg(pstep, tcomb, idg, vmin, vmax)
                            dmin = Math.Min(dmin, vmin)
                            dmax = Math.Max(dmax, vmax)
                        End If
                    End If
                Next
                Return trovato
            ' Same scheme as TensClsTrave over the same ve2_Sig_ClT table, with last index 0
            ' instead of 1.
            Case TipoDiagrammaTensione.FessTenClsTrave
                If odia.FesTenClsTrSollTutti(tcas) Then
                    ve3_minmax_sig_clt_b(pstep, tcomb, 0, dmin, dmax)
                    Return True
                End If
                Dim trovato As Boolean = False
                Dim vmin As Double, vmax As Double
                For idg As Integer = 0 To 1
                    For ipos As Integer = 1 To 2
                        If odia.FesTenClsTrSollIndice(tcas, idg, ipos) Then
                            If Not trovato Then
                                ve3_minmax_sig_clt_a(pstep, tcomb, idg, ipos, 0, dmin, dmax)
                                trovato = True
                            Else
                                ve3_minmax_sig_clt_a(pstep, tcomb, idg, ipos, 0, vmin, vmax)
                                dmin = Math.Min(dmin, vmin)
                                dmax = Math.Max(dmax, vmax)
                            End If
                        End If
                    Next
                Next
                Return trovato
            Case TipoDiagrammaTensione.FessApeClsTrave
                If odia.FesApeClsTrSollTutti(tcas) Then
                    ve3_minmax_fes_clt(pstep, tcomb, dmin, dmax)
                    Return True
                End If
                Dim trovato As Boolean = False
                Dim vmin As Double, vmax As Double
                ' Crack opening is chosen by position 1 and 2; the "all" branch above goes through
                ' ve3_minmax_fes_clt, which scans positions 0 to 2.
                For ipos As Integer = 1 To 2
                    If odia.FesApeClsTrSollIndice(tcas, ipos) Then
                        If Not trovato Then
                            ve3_minmax_fes_clt(pstep, tcomb, ipos, dmin, dmax)
                            trovato = True
                        Else
                            ve3_minmax_fes_clt(pstep, tcomb, ipos, vmin, vmax)
                            dmin = Math.Min(dmin, vmin)
                            dmax = Math.Max(dmax, vmax)
                        End If
                    End If
                Next
                Return trovato
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Range of ve2_Sig_ClT at step pstep and combination tcomb for one diagram idg, position ipos
    ''' and last index parz, across profiles 0 to ve2_nropro - 1. Profile 0 seeds the bounds; with
    ''' no profiles both are 0.
    ''' </summary>
    Friend Sub ve3_minmax_sig_clt_a(ByVal pstep As Integer, ByVal tcomb As Integer, ByVal idg As Integer, ByVal ipos As Integer, ByVal parz As Integer, ByRef dmin As Double, ByRef dmax As Double)
        If ve2_nropro <= 0 Then
            dmin = 0.0
            dmax = 0.0
            Return
        End If
        dmin = ve2_Sig_ClT(pstep, tcomb, 0, idg, ipos, parz)
        dmax = ve2_Sig_ClT(pstep, tcomb, 0, idg, ipos, parz)
        For ipro As Integer = 1 To ve2_nropro - 1
            dmin = Math.Min(dmin, ve2_Sig_ClT(pstep, tcomb, ipro, idg, ipos, parz))
            dmax = Math.Max(dmax, ve2_Sig_ClT(pstep, tcomb, ipro, idg, ipos, parz))
        Next
    End Sub

    ''' <summary>
    ''' Range of ve2_Sig_ClT over both diagrams and positions 0 to 2 for the given parz, folding six
    ''' ve3_minmax_sig_clt_a results. The call for diagram 0, position 0 only seeds the bounds; the
    ''' loop visits that pair again, which leaves the result unchanged.
    ''' </summary>
    Friend Sub ve3_minmax_sig_clt_b(ByVal pstep As Integer, ByVal tcomb As Integer, ByVal parz As Integer, ByRef dmin As Double, ByRef dmax As Double)
        If ve2_nropro <= 0 Then
            dmin = 0.0
            dmax = 0.0
            Return
        End If
        ve3_minmax_sig_clt_a(pstep, tcomb, 0, 0, parz, dmin, dmax)
        Dim vmin As Double, vmax As Double
        For idg As Integer = 0 To 1
            For ipos As Integer = 0 To 2
                ve3_minmax_sig_clt_a(pstep, tcomb, idg, ipos, parz, vmin, vmax)
                dmin = Math.Min(dmin, vmin)
                dmax = Math.Max(dmax, vmax)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Range of crack opening ve2_Fes_ClT at one position ipos across all profiles, seeded by
    ''' profile 0; with no profiles both bounds are 0.
    ''' </summary>
    Friend Sub ve3_minmax_fes_clt(ByVal pstep As Integer, ByVal tcomb As Integer, ByVal ipos As Integer, ByRef dmin As Double, ByRef dmax As Double)
        If ve2_nropro <= 0 Then
            dmin = 0.0
            dmax = 0.0
            Return
        End If
        dmin = ve2_Fes_ClT(pstep, tcomb, 0, ipos)
        dmax = ve2_Fes_ClT(pstep, tcomb, 0, ipos)
        For ipro As Integer = 1 To ve2_nropro - 1
            dmin = Math.Min(dmin, ve2_Fes_ClT(pstep, tcomb, ipro, ipos))
            dmax = Math.Max(dmax, ve2_Fes_ClT(pstep, tcomb, ipro, ipos))
        Next
    End Sub

    ''' <summary>
    ''' Range of crack opening over positions 0 to 2, seeded by position 0 and widened by each
    ''' position in turn; visiting position 0 again has no effect.
    ''' </summary>
    Friend Sub ve3_minmax_fes_clt(ByVal pstep As Integer, ByVal tcomb As Integer, ByRef dmin As Double, ByRef dmax As Double)
        If ve2_nropro <= 0 Then
            dmin = 0.0
            dmax = 0.0
            Return
        End If
        ve3_minmax_fes_clt(pstep, tcomb, 0, dmin, dmax)
        Dim vmin As Double, vmax As Double
        For ipos As Integer = 0 To 2
            ve3_minmax_fes_clt(pstep, tcomb, ipos, vmin, vmax)
            dmin = Math.Min(dmin, vmin)
            dmax = Math.Max(dmax, vmax)
        Next
    End Sub

    ''' <summary>
    ''' Range of cast concrete stress ve2_Sig_ClG for diagram idg across all profiles, seeded by
    ''' profile 0; both bounds are 0 when there are no profiles.
    ''' </summary>
    Friend Sub ve3_minmax_sig_clg(ByVal pstep As Integer, ByVal tcomb As Integer, ByVal idg As Integer, ByRef dmin As Double, ByRef dmax As Double)
        If ve2_nropro <= 0 Then
            dmin = 0.0
            dmax = 0.0
            Return
        End If
        dmin = ve2_Sig_ClG(pstep, tcomb, 0, idg)
        dmax = ve2_Sig_ClG(pstep, tcomb, 0, idg)
        For ipro As Integer = 1 To ve2_nropro - 1
            dmin = Math.Min(dmin, ve2_Sig_ClG(pstep, tcomb, ipro, idg))
            dmax = Math.Max(dmax, ve2_Sig_ClG(pstep, tcomb, ipro, idg))
        Next
    End Sub

    ''' <summary>
    ''' Range over both cast concrete diagrams, seeded by diagram 0 and widened by diagrams 0 and 1.
    ''' </summary>
    Friend Sub ve3_minmax_sig_clg(ByVal pstep As Integer, ByVal tcomb As Integer, ByRef dmin As Double, ByRef dmax As Double)
        If ve2_nropro <= 0 Then
            dmin = 0.0
            dmax = 0.0
            Return
        End If
        ve3_minmax_sig_clg(pstep, tcomb, 0, dmin, dmax)
        Dim vmin As Double, vmax As Double
        For idg As Integer = 0 To 1
            ve3_minmax_sig_clg(pstep, tcomb, idg, vmin, vmax)
            dmin = Math.Min(dmin, vmin)
            dmax = Math.Max(dmax, vmax)
        Next
    End Sub

End Class
