' Query helpers over the load-case, load-condition, step and diagram tables that the class holds
' in its cs2_, cd2_, sp2_ and so2_ fields, plus text labels for force and sestetto types. Cases
' are picked by scanning cs2_pstep and cs2_tipo. Each case, and each step of a condition, maps
' sestetto slots to diagram indices through cs2_pundgr or cd2_pundgr, and negative entries are
' skipped as empty slots. The diagram lists built from those maps are sorted and de-duplicated,
' then fed to min/max scans that read so2_ values by diagram and position, or at a coordinate
' through Pino.so3_SollecAProgrData. Condition queries clamp any requested step range to the
' condition's own cd2_pstep1..cd2_pstep2 span, where -1 as the upper bound means up to the last
' step, sp2_numero - 1.
Option Strict Off
Option Explicit On

Partial Friend Class DBTravPrec

    'Gruppo 2 - step e condizioni di carico (CONDIZIONI):
    '                          substep per substep, ma in base al valore del Momento Y.
    '                              substep, ma in base al valore del Momento Y.
    '                              substep, ma in base al valore del Momento Y.
    '                          substep per substep.

    '                                per ciascuna condizione di carico (primo indice) e per ciascuno
    '                                step associato (secondo indice)

#Region "Caratterizzazione dei casi"

    ''' <summary>
    ''' Returns the cs2 index of the icas-th case, counted from zero, among the cases whose step is
    ''' pstep, scanning in table order. It returns -1 when fewer exist. Example: if cases 2, 5 and 7
    ''' have step pstep, icas = 1 gives 5 and icas = 3 gives -1.
    ''' </summary>
    Friend Function cs3_indice_step_(pstep As Integer, icas As Integer) As Integer
        ' Starting at -1 means the first match raises m to 0, which lines up with a zero-based
        ' icas.
        Dim m As Integer = -1
        Dim j As Integer
        For j = 0 To cs2_numero - 1
            If cs2_pstep(j) = pstep Then
                m = m + 1
                If (m = icas) Then Return j
            End If
        Next j
        Return -1
    End Function

    ''' <summary>
    ''' Counts the cases attached to step pstep, of any type. The result is 0 when none match or
    ''' when cs2_numero is 0.
    ''' </summary>
    Friend Function cs3_numero_step_(pstep As Integer) As Integer
        Dim numero As Integer = 0
        Dim j As Integer
        For j = 0 To cs2_numero - 1
            If cs2_pstep(j) = pstep Then numero += 1
        Next j
        Return numero
    End Function

    ''' <summary>
    ''' Same count as the single-argument overload, but a case counts only when both its step and
    ''' its cs2_tipo match.
    ''' </summary>
    Friend Function cs3_numero_step_(pstep As Integer, tcas As Module1.TipoCaso) As Integer
        Dim numero As Integer = 0
        Dim j As Integer
        For j = 0 To cs2_numero - 1
            If (cs2_pstep(j) = pstep) AndAlso (cs2_tipo(j) = tcas) Then numero += 1
        Next j
        Return numero
    End Function

    ''' <summary>
    ''' Largest number of cases attached to any single step among steps 0..sp2_numero-1. Example:
    ''' steps with 3, 5 and 2 cases give 5. The result is 0 when there are no steps.
    ''' </summary>
    Friend Function cs3_numero_max_() As Integer
        If sp2_numero <= 0 Then Return 0
        ' Step 0 seeds the running maximum, so the loop starts from step 1.
        Dim numero As Integer = cs3_numero_step_(0)
        Dim j As Integer
        For j = 1 To sp2_numero - 1
            numero = Math.Max(numero, cs3_numero_step_(j))
        Next j
        Return numero
    End Function

    ''' <summary>
    ''' Collects the cs2 indices of the cases with step pstep and type tcas, in ascending table
    ''' order. The array is empty when nothing matches.
    ''' </summary>
    Friend Function cs3_lista_da_step_(pstep As Integer, tcas As Module1.TipoCaso) As Integer()
        Dim l As New List(Of Integer)
        Dim j As Integer
        For j = 0 To cs2_numero - 1
            If (cs2_pstep(j) = pstep) AndAlso (cs2_tipo(j) = tcas) Then l.Add(j)
        Next j
        Return l.ToArray
    End Function

#End Region

#Region "Caratterizzazione delle sollecitazioni e dei sestetti di sollecitazioni"

    ''' <summary>
    ''' Full Italian label for each of the six force components. Any other value, including DefY and
    ''' DefZ, gives String.Empty.
    ''' </summary>
    Friend Function so3_testo_esteso_tipo_(ts As Module1.TipoSollecitazione) As String
        Select Case ts
            Case Module1.TipoSollecitazione.NorX
                Return "Sforzo Normale"
            Case Module1.TipoSollecitazione.TagY
                Return "Taglio Y"
            Case Module1.TipoSollecitazione.TagZ
                Return "Taglio Z"
            Case Module1.TipoSollecitazione.TorcX
                Return "Momento Torcente"
            Case Module1.TipoSollecitazione.MomY
                Return "Momento Y"
            Case Module1.TipoSollecitazione.MomZ
                Return "Momento Z"
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Short symbol for each of the six force components. Any other value gives String.Empty.
    ''' </summary>
    Friend Function so3_testo_ristretto_tipo_(ts As Module1.TipoSollecitazione) As String
        Select Case ts
            Case Module1.TipoSollecitazione.NorX
                Return "N"
            Case Module1.TipoSollecitazione.TagY
                Return "Vy"
            Case Module1.TipoSollecitazione.TagZ
                Return "Vz"
            Case Module1.TipoSollecitazione.TorcX
                Return "T"
            Case Module1.TipoSollecitazione.MomY
                Return "My"
            Case Module1.TipoSollecitazione.MomZ
                Return "Mz"
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Overload for signed sestetto types: each of the twelve values gets its full label with a
    ''' negativo/positivo suffix, and other values give String.Empty.
    ''' </summary>
    Friend Function so3_testo_esteso_tipo_(ts As Module1.TipoSestetto) As String
        Select Case ts
            Case Module1.TipoSestetto.NorNegX
                Return "Sforzo Normale negativo"
            Case Module1.TipoSestetto.NorPosX
                Return "Sforzo Normale positivo"
            Case Module1.TipoSestetto.TagNegY
                Return "Taglio Y negativo"
            Case Module1.TipoSestetto.TagPosY
                Return "Taglio Y positivo"
            Case Module1.TipoSestetto.TagNegZ
                Return "Taglio Z negativo"
            Case Module1.TipoSestetto.TagPosZ
                Return "Taglio Z positivo"
            Case Module1.TipoSestetto.TorcNegX
                Return "Momento Torcente negativo"
            Case Module1.TipoSestetto.TorcPosX
                Return "Momento Torcente positivo"
            Case Module1.TipoSestetto.MomNegY
                Return "Momento Y negativo"
            Case Module1.TipoSestetto.MomPosY
                Return "Momento Y positivo"
            Case Module1.TipoSestetto.MomNegZ
                Return "Momento Z negativo"
            Case Module1.TipoSestetto.MomPosZ
                Return "Momento Z positivo"
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Short signed symbols for sestetto types, used by so3_nomi_ses_da_diag_caso_aut_ to build its
    ''' list text. Unknown values give String.Empty.
    ''' </summary>
    Friend Function so3_testo_ristretto_tipo_(ts As Module1.TipoSestetto) As String
        Select Case ts
            Case Module1.TipoSestetto.NorNegX
                Return "N-"
            Case Module1.TipoSestetto.NorPosX
                Return "N+"
            Case Module1.TipoSestetto.TagNegY
                Return "Vy-"
            Case Module1.TipoSestetto.TagPosY
                Return "Vy+"
            Case Module1.TipoSestetto.TagNegZ
                Return "Vz-"
            Case Module1.TipoSestetto.TagPosZ
                Return "Vz+"
            Case Module1.TipoSestetto.TorcNegX
                Return "T-"
            Case Module1.TipoSestetto.TorcPosX
                Return "T+"
            Case Module1.TipoSestetto.MomNegY
                Return "My-"
            Case Module1.TipoSestetto.MomPosY
                Return "My+"
            Case Module1.TipoSestetto.MomNegZ
                Return "Mz-"
            Case Module1.TipoSestetto.MomPosZ
                Return "Mz+"
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Fills all six force components of one sestetto of case pcas at position ppro. It looks the
    ''' diagram up once in cs2_pundgr and reads each so2_ table at that diagram and position. The
    ''' caller must pass a sestetto whose slot holds a diagram index of 0 or more, because the value
    ''' is used directly as an index.
    ''' </summary>
    Friend Sub so3_sestetto(pcas As Integer, tses As Module1.TipoSestetto, ppro As Integer,
                            ByRef Norx As Double, ByRef Tagy As Double, ByRef Tagz As Double,
                            ByRef Torcx As Double, ByRef Momy As Double, ByRef Momz As Double)
        Dim pundgr As Integer = cs2_pundgr(pcas, tses)
        Norx = so2_Nx(pundgr, ppro)
        Tagy = so2_Vy(pundgr, ppro)
        Tagz = so2_Vz(pundgr, ppro)
        Torcx = so2_Tx(pundgr, ppro)
        Momy = so2_My(pundgr, ppro)
        Momz = so2_Mz(pundgr, ppro)
    End Sub

    ''' <summary>
    ''' Picks one of eight value tables by tsol and reads it at diagram pdgr and position ppro.
    ''' Unlike the label functions, this one also covers the deflection types DefY and DefZ.
    ''' Unhandled types give 0.
    ''' </summary>
    Friend Function so3_valore_diag_(pdgr As Integer, ppro As Integer, tsol As Module1.TipoSollecitazione) As Double
        Select Case tsol
            Case Module1.TipoSollecitazione.NorX
                Return so2_Nx(pdgr, ppro)
            Case Module1.TipoSollecitazione.TagY
                Return so2_Vy(pdgr, ppro)
            Case Module1.TipoSollecitazione.TagZ
                Return so2_Vz(pdgr, ppro)
            Case Module1.TipoSollecitazione.TorcX
                Return so2_Tx(pdgr, ppro)
            Case Module1.TipoSollecitazione.MomY
                Return so2_My(pdgr, ppro)
            Case Module1.TipoSollecitazione.MomZ
                Return so2_Mz(pdgr, ppro)
            Case Module1.TipoSollecitazione.DefY
                Return so2_Dy(pdgr, ppro)
            Case Module1.TipoSollecitazione.DefZ
                Return so2_Dz(pdgr, ppro)
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Minimum and maximum of one diagram over all so2_nropro positions. Both are 0 when there are
    ''' no positions.
    ''' </summary>
    Friend Sub so3_minmax_diag(pdgr As Integer, tsol As Module1.TipoSollecitazione,
                               ByRef dmin As Double, ByRef dmax As Double)
        If so2_nropro <= 0 Then
            dmin = 0
            dmax = 0
            Exit Sub
        End If
        Dim j As Integer
        ' Position 0 seeds both extremes, so the loop compares only positions 1 and up.
        dmin = so3_valore_diag_(pdgr, 0, tsol)
        dmax = dmin
        For j = 1 To so2_nropro - 1
            Dim v As Double = so3_valore_diag_(pdgr, j, tsol)
            dmin = Math.Min(dmin, v)
            dmax = Math.Max(dmax, v)
        Next j
    End Sub

    ''' <summary>
    ''' Extremes of one force type at position ppro across the distinct diagrams of case pcas, also
    ''' reporting which diagram gave each. The outputs stay 0 and -1 when there are no positions or
    ''' the case has no diagram. Strict comparisons keep the lowest-indexed diagram on ties, because
    ''' the list is sorted. Example: diagrams 4 and 9 with values -3 and 7 give dmin = -3 from 4 and
    ''' dmax = 7 from 9.
    ''' </summary>
    Friend Sub so3_minmax_caso_aut(pcas As Integer, tsol As Module1.TipoSollecitazione, ppro As Integer,
                                   ByRef dmin As Double, ByRef dmax As Double,
                                   ByRef pdgrmin As Integer, ByRef pdgrmax As Integer)
        dmin = 0
        dmax = 0
        pdgrmin = -1
        pdgrmax = -1
        If so2_nropro <= 0 Then Exit Sub

        ' Gets the sorted, de-duplicated diagrams from slots 0..11 of the case. Negative slots are
        ' already removed, so every entry is a usable index.
        Dim ldgr() As Integer = so3_lista_diag_da_caso_aut_(pcas)
        If ldgr.Length <= 0 Then Exit Sub
        pdgrmin = ldgr(0)
        pdgrmax = ldgr(0)
        dmin = so3_valore_diag_(ldgr(0), ppro, tsol)
        dmax = dmin
        Dim j As Integer
        For j = 1 To ldgr.Length - 1
            Dim v As Double = so3_valore_diag_(ldgr(j), ppro, tsol)
            If v < dmin Then
                dmin = v
                pdgrmin = ldgr(j)
            End If
            If v > dmax Then
                dmax = v
                pdgrmax = ldgr(j)
            End If
        Next j
    End Sub

    ''' <summary>
    ''' Overload that evaluates at coordinate coord_x, with prodov passed through, via
    ''' Pino.so3_SollecAProgrData instead of a stored position. It scans all sixteen slots 0..15 of
    ''' cs2_pundgr directly, so a diagram referenced by several slots is evaluated once per slot.
    ''' The outputs stay 0 and -1 when no slot holds a diagram.
    ''' </summary>
    Friend Sub so3_minmax_caso_aut(pcas As Integer, tsol As Module1.TipoSollecitazione,
                                   coord_x As Double, prodov As Integer,
                                   ByRef dmin As Double, ByRef dmax As Double,
                                   ByRef pdgrmin As Integer, ByRef pdgrmax As Integer)
        dmin = 0
        dmax = 0
        pdgrmin = -1
        pdgrmax = -1
        Dim primolet As Boolean = False
        ' Buffer that so3_SollecAProgrData fills for each slot. The integer value of tsol is used
        ' as the index into it.
        Dim vdgr(5) As Double
        Dim j As Integer
        For j = 0 To 15
            ' primolet marks whether a valid slot has already seeded dmin and dmax, so the first
            ' valid slot is taken as is and later ones are compared with strict < and >.
            If cs2_pundgr(pcas, j) >= 0 Then
                Call Pino.so3_SollecAProgrData(cs2_pundgr(pcas, j), coord_x, prodov, vdgr)
                If Not primolet Then
                    dmin = vdgr(tsol)
                    dmax = vdgr(tsol)
                    pdgrmin = cs2_pundgr(pcas, j)
                    pdgrmax = cs2_pundgr(pcas, j)
                    primolet = True
                Else
                    If vdgr(tsol) < dmin Then
                        dmin = vdgr(tsol)
                        pdgrmin = cs2_pundgr(pcas, j)
                    End If
                    If vdgr(tsol) > dmax Then
                        dmax = vdgr(tsol)
                        pdgrmax = cs2_pundgr(pcas, j)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Extremes of one force type at position ppro across every case with step pstep and type tcas.
    ''' It reports both the case and the diagram behind each extreme. All outputs stay 0 and -1 when
    ''' there are no positions or no case matches. On ties the earlier case wins.
    ''' </summary>
    Friend Sub so3_minmax_casi_aut_step(pstep As Integer, tcas As Module1.TipoCaso, tsol As Module1.TipoSollecitazione,
                                        ppro As Integer, ByRef dmin As Double, ByRef dmax As Double,
                                        ByRef pcasmin As Integer, ByRef pdgrmin As Integer,
                                        ByRef pcasmax As Integer, ByRef pdgrmax As Integer)
        dmin = 0
        dmax = 0
        pcasmin = -1
        pdgrmin = -1
        pcasmax = -1
        pdgrmax = -1

        If so2_nropro <= 0 Then Exit Sub

        Dim dglmin, dglmax As Double
        Dim pglmin, pglmax As Integer
        Dim primolet As Boolean = False
        Dim j As Integer
        For j = 0 To cs2_numero - 1
            If (cs2_pstep(j) = pstep) AndAlso (cs2_tipo(j) = tcas) Then
                If Not primolet Then
                    pcasmin = j
                    pcasmax = j
                    ' The first matching case seeds both extremes with its own result, including 0
                    ' and -1 when it has no diagrams; the next case with diagrams then replaces them.
                    Call so3_minmax_caso_aut(j, tsol, ppro, dmin, dmax, pdgrmin, pdgrmax)
                    primolet = True
                Else
                    ' Later cases write into the dgl and pgl locals so they can be compared before
                    ' they replace the running extremes.
                    Call so3_minmax_caso_aut(j, tsol, ppro, dglmin, dglmax, pglmin, pglmax)
                    ' A later case counts only if it produced a diagram, which means pglmin is 0
                    ' or more. It wins when no diagram has been found yet or when its value is
                    ' strictly lower. Example: a first case with no diagrams leaves dmin = 0 and
                    ' pdgrmin = -1, so a second case with dmin = 5 still replaces it.
                    If (pglmin >= 0) AndAlso (pdgrmin < 0 OrElse dglmin < dmin) Then
                        dmin = dglmin
                        pcasmin = j
                        pdgrmin = pglmin
                    End If
                    ' This mirrors the minimum rule. An empty running result is always replaced,
                    ' otherwise only a strictly greater value wins.
                    If (pglmax >= 0) AndAlso (pdgrmax < 0 OrElse dglmax > dmax) Then
                        dmax = dglmax
                        pcasmax = j
                        pdgrmax = pglmax
                    End If
                End If
            End If
        Next j
    End Sub

    ''' <summary>
    ''' Same selection over the cases of a step and type as the position-based overload, but each
    ''' case is evaluated at coordinate x through the coordinate overload of so3_minmax_caso_aut. It
    ''' has no so2_nropro guard, since values come from so3_SollecAProgrData rather than stored
    ''' positions.
    ''' </summary>
    Friend Sub so3_minmax_casi_aut_step(pstep As Integer, tcas As Module1.TipoCaso, tsol As Module1.TipoSollecitazione,
                                        x As Double, prodov As Integer,
                                        ByRef dmin As Double, ByRef dmax As Double,
                                        ByRef pcasmin As Integer, ByRef pdgrmin As Integer,
                                        ByRef pcasmax As Integer, ByRef pdgrmax As Integer)
        dmin = 0
        dmax = 0
        pcasmin = -1
        pdgrmin = -1
        pcasmax = -1
        pdgrmax = -1

        Dim dglmin, dglmax As Double
        Dim primolet As Boolean = False
        Dim pglmin, pglmax As Integer
        Dim vdgr(5) As Double
        Dim j As Integer
        For j = 0 To cs2_numero - 1
            If (cs2_pstep(j) = pstep) AndAlso (cs2_tipo(j) = tcas) Then
                If Not primolet Then
                    pcasmin = j
                    pcasmax = j
                    Call so3_minmax_caso_aut(j, tsol, x, prodov, dmin, dmax, pdgrmin, pdgrmax)
                    primolet = True
                Else
                    Call so3_minmax_caso_aut(j, tsol, x, prodov, dglmin, dglmax, pglmin, pglmax)
                    If (pglmin >= 0) AndAlso (pdgrmin < 0 OrElse dglmin < dmin) Then
                        dmin = dglmin
                        pcasmin = j
                        pdgrmin = pglmin
                    End If
                    If (pglmax >= 0) AndAlso (pdgrmax < 0 OrElse dglmax > dmax) Then
                        dmax = dglmax
                        pcasmax = j
                        pdgrmax = pglmax
                    End If
                End If
            End If
        Next
    End Sub

#End Region

#Region "Analisi inviluppo reazioni dei vincoli"

    ''' <summary>
    ''' Reaction value of support prea for diagram pdgr, read from so2_Rv.
    ''' </summary>
    Friend Function so3_reav_(pdgr As Integer, prea As Integer) As Double
        Return so2_Rv(pdgr, prea)
    End Function

    ''' <summary>
    ''' Reaction envelope over the whole step span of condition pcond. A -1 upper bound is widened
    ''' to the last step, sp2_numero - 1, before the range overload is called.
    ''' </summary>
    Friend Sub so3_reav_minmax_cond(pcond As Integer, prea As Integer, ByRef rv_min As Double, ByRef rv_max As Double)
        Dim pstep0 As Integer = cd2_pstep1(pcond)
        Dim pstep1 As Integer = cd2_pstep2(pcond)
        If (pstep1 = -1) Then pstep1 = sp2_numero - 1
        Call so3_reav_minmax_cond(pcond, prea, pstep0, pstep1, rv_min, rv_max)
    End Sub

    ''' <summary>
    ''' Min and max reaction of support prea over the diagrams of condition pcond within a step
    ''' range. The range is first clamped to the condition's own span. Example: a condition spanning
    ''' steps 2..5 asked for 0..10 is scanned over 2..5. Both results are 0 when no diagram falls in
    ''' range.
    ''' </summary>
    Friend Sub so3_reav_minmax_cond(pcond As Integer, prea As Integer, pstep0 As Integer, pstep1 As Integer,
                                    ByRef rv_min As Double, ByRef rv_max As Double)
        ' The lower bound is never below the condition's first step. The upper bound is tightened
        ' only when the condition has a fixed last step, because -1 there means open-ended.
        pstep0 = System.Math.Max(pstep0, cd2_pstep1(pcond))
        If cd2_pstep2(pcond) <> -1 Then pstep1 = Math.Min(pstep1, cd2_pstep2(pcond))
        Dim elencodgr() As Integer = so3_lista_diag_da_cond_(pcond, pstep0, pstep1)
        If (elencodgr.Length <= 0) Then
            rv_min = 0
            rv_max = 0
        Else
            rv_min = so3_reav_(elencodgr(0), prea)
            rv_max = so3_reav_(elencodgr(0), prea)
            Dim j As Integer
            For j = 1 To elencodgr.Length - 1
                rv_min = Math.Min(rv_min, so3_reav_(elencodgr(j), prea))
                rv_max = Math.Max(rv_max, so3_reav_(elencodgr(j), prea))
            Next j
        End If
    End Sub

    ''' <summary>
    ''' Reaction envelope of support prea over the distinct diagrams of case pcas. Both results are
    ''' 0 when the case has no diagram.
    ''' </summary>
    Friend Sub so3_reav_minmax_caso_aut(pcas As Integer, prea As Integer, ByRef rv_min As Double, ByRef rv_max As Double)
        Dim elencodgr() As Integer = so3_lista_diag_da_caso_aut_(pcas)
        If (elencodgr.Length <= 0) Then
            rv_min = 0
            rv_max = 0
        Else
            rv_min = so3_reav_(elencodgr(0), prea)
            rv_max = so3_reav_(elencodgr(0), prea)
            Dim j As Integer
            For j = 1 To elencodgr.Length - 1
                rv_min = Math.Min(rv_min, so3_reav_(elencodgr(j), prea))
                rv_max = Math.Max(rv_max, so3_reav_(elencodgr(j), prea))
            Next j
        End If
    End Sub

#End Region

#Region "Titoli e legende dei diagrammi"

    ''' <summary>
    ''' Only MomZ is flagged as drawn inverted. Every other type gives False.
    ''' </summary>
    Friend Function so3_diag_invertito_(tsol As Module1.TipoSollecitazione) As Boolean
        Select Case tsol
            Case Module1.TipoSollecitazione.MomZ
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Diagram title for each of the eight types. abbr selects the short symbol instead of the
    ''' Italian text, and unknown types give String.Empty.
    ''' </summary>
    Friend Function so3_diag_titolo_(tsol As Module1.TipoSollecitazione, abbr As Boolean) As String
        Select Case tsol
            Case Module1.TipoSollecitazione.NorX
                If abbr Then Return "Nx" Else Return "Sforzo normale"
            Case Module1.TipoSollecitazione.TagY
                If abbr Then Return "Vy" Else Return "Taglio (asse Y)"
            Case Module1.TipoSollecitazione.TagZ
                If abbr Then Return "Vz" Else Return "Taglio (asse Z)"
            Case Module1.TipoSollecitazione.TorcX
                If abbr Then Return "Tx" Else Return "Momento torcente"
            Case Module1.TipoSollecitazione.MomY
                If abbr Then Return "My" Else Return "Momento (asse Y)"
            Case Module1.TipoSollecitazione.MomZ
                If abbr Then Return "Mz" Else Return "Momento (asse Z)"
            Case Module1.TipoSollecitazione.DefY
                If abbr Then Return "Dy" Else Return "Deformata (asse Y)"
            Case Module1.TipoSollecitazione.DefZ
                If abbr Then Return "Dz" Else Return "Deformata (asse Z)"
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Diagram title with the min and max appended, formatted through Module1.g_dp.UnitaMisura. Nx,
    ''' Vy and Vz use the force unit, while Tx, My and Mz use the couple and moment unit. Unknown
    ''' types give String.Empty.
    ''' </summary>
    Friend Function so3_diag_titolo_(tsol As Module1.TipoSollecitazione, abbr As Boolean, vmin As Double, vmax As Double) As String
        Dim sumis As String
        Dim ssmin As String
        Dim ssmax As String
        Select Case tsol
            Case Module1.TipoSollecitazione.NorX
                sumis = Module1.g_dp.UnitaMisura.TestoSimbolo(MideVan.UMisConvenzioni.Tipologia.Forze, MideVan.UMis.OpzTestoSimbolo.Predefinito)
                ssmin = Module1.g_dp.UnitaMisura.TestoNumero(vmin, MideVan.UMisConvenzioni.Tipologia.Forze, MideVan.UMis.OpzTestoNumero.Predefinito)
                ssmax = Module1.g_dp.UnitaMisura.TestoNumero(vmax, MideVan.UMisConvenzioni.Tipologia.Forze, MideVan.UMis.OpzTestoNumero.Predefinito)
                If abbr Then
                    Return String.Format("Nx {0}: min={1} max={2}", sumis, ssmin, ssmax)
                Else
                    Return String.Format("Sforzo normale {0}: min={1} max={2}", sumis, ssmin, ssmax)
                End If
            Case Module1.TipoSollecitazione.TagY
                sumis = Module1.g_dp.UnitaMisura.TestoSimbolo(MideVan.UMisConvenzioni.Tipologia.Forze, MideVan.UMis.OpzTestoSimbolo.Predefinito)
                ssmin = Module1.g_dp.UnitaMisura.TestoNumero(vmin, MideVan.UMisConvenzioni.Tipologia.Forze, MideVan.UMis.OpzTestoNumero.Predefinito)
                ssmax = Module1.g_dp.UnitaMisura.TestoNumero(vmax, MideVan.UMisConvenzioni.Tipologia.Forze, MideVan.UMis.OpzTestoNumero.Predefinito)
                If abbr Then
                    Return String.Format("Vy {0}: min={1} max={2}", sumis, ssmin, ssmax)
                Else
                    Return String.Format("Taglio (asse Y) {0}: min={1} max={2}", sumis, ssmin, ssmax)
                End If
            Case Module1.TipoSollecitazione.TagZ
                sumis = Module1.g_dp.UnitaMisura.TestoSimbolo(MideVan.UMisConvenzioni.Tipologia.Forze, MideVan.UMis.OpzTestoSimbolo.Predefinito)
                ssmin = Module1.g_dp.UnitaMisura.TestoNumero(vmin, MideVan.UMisConvenzioni.Tipologia.Forze, MideVan.UMis.OpzTestoNumero.Predefinito)
                ssmax = Module1.g_dp.UnitaMisura.TestoNumero(vmax, MideVan.UMisConvenzioni.Tipologia.Forze, MideVan.UMis.OpzTestoNumero.Predefinito)
                If abbr Then
                    Return String.Format("Vz {0}: min={1} max={2}", sumis, ssmin, ssmax)
                Else
                    Return String.Format("Taglio (asse Z) {0}: min={1} max={2}", sumis, ssmin, ssmax)
                End If
            Case Module1.TipoSollecitazione.TorcX
                sumis = Module1.g_dp.UnitaMisura.TestoSimbolo(MideVan.UMisConvenzioni.Tipologia.CoppieEMomenti, MideVan.UMis.OpzTestoSimbolo.Predefinito)
                ssmin = Module1.g_dp.UnitaMisura.TestoNumero(vmin, MideVan.UMisConvenzioni.Tipologia.CoppieEMomenti, MideVan.UMis.OpzTestoNumero.Predefinito)
                ssmax = Module1.g_dp.UnitaMisura.TestoNumero(vmax, MideVan.UMisConvenzioni.Tipologia.CoppieEMomenti, MideVan.UMis.OpzTestoNumero.Predefinito)
                If abbr Then
                    Return String.Format("Tx {0}: min={1} max={2}", sumis, ssmin, ssmax)
                Else
                    Return String.Format("Momento torcente {0}: min={1} max={2}", sumis, ssmin, ssmax)
                End If
            Case Module1.TipoSollecitazione.MomY
                sumis = Module1.g_dp.UnitaMisura.TestoSimbolo(MideVan.UMisConvenzioni.Tipologia.CoppieEMomenti, MideVan.UMis.OpzTestoSimbolo.Predefinito)
                ssmin = Module1.g_dp.UnitaMisura.TestoNumero(vmin, MideVan.UMisConvenzioni.Tipologia.CoppieEMomenti, MideVan.UMis.OpzTestoNumero.Predefinito)
                ssmax = Module1.g_dp.UnitaMisura.TestoNumero(vmax, MideVan.UMisConvenzioni.Tipologia.CoppieEMomenti, MideVan.UMis.OpzTestoNumero.Predefinito)
                If abbr Then
                    Return String.Format("My {0}: min={1} max={2}", sumis, ssmin, ssmax)
                Else
                    Return String.Format("Momento (asse Y) {0}: min={1} max={2}", sumis, ssmin, ssmax)
                End If
            Case Module1.TipoSollecitazione.MomZ
                sumis = Module1.g_dp.UnitaMisura.TestoSimbolo(MideVan.UMisConvenzioni.Tipologia.CoppieEMomenti, MideVan.UMis.OpzTestoSimbolo.Predefinito)
                ssmin = Module1.g_dp.UnitaMisura.TestoNumero(vmin, MideVan.UMisConvenzioni.Tipologia.CoppieEMomenti, MideVan.UMis.OpzTestoNumero.Predefinito)
                ssmax = Module1.g_dp.UnitaMisura.TestoNumero(vmax, MideVan.UMisConvenzioni.Tipologia.CoppieEMomenti, MideVan.UMis.OpzTestoNumero.Predefinito)
                If abbr Then
                    Return String.Format("Mz {0}: min={1} max={2}", sumis, ssmin, ssmax)
                Else
                    Return String.Format("Momento (asse Z) {0}: min={1} max={2}", sumis, ssmin, ssmax)
                End If
            Case Module1.TipoSollecitazione.DefY
                ' Deflections bypass the unit settings with a fixed [mm] symbol. Values are
                ' multiplied by 10 and formatted N2 in the current culture. Example: vmax =
                ' -0.3456 becomes -3.456 and prints as -3.46 with the culture's decimal separator.
                sumis = "[mm]"
                ssmin = String.Format("{0:N2}", vmin * 10.0) 'in unità di misura mm
                ssmax = String.Format("{0:N2}", vmax * 10.0) 'in unità di misura mm
                If abbr Then
                    Return String.Format("Dy {0}: min={1} max={2}", sumis, ssmin, ssmax)
                Else
                    Return String.Format("Deformata (asse Y) {0}: min={1} max={2}", sumis, ssmin, ssmax)
                End If
            Case Module1.TipoSollecitazione.DefZ
                sumis = "[mm]"
                ssmin = String.Format("{0:N2}", vmin * 10.0) 'in unità di misura mm
                ssmax = String.Format("{0:N2}", vmax * 10.0) 'in unità di misura mm
                If abbr Then
                    Return String.Format("Dz {0}: min={1} max={2}", sumis, ssmin, ssmax)
                Else
                    Return String.Format("Deformata (asse Z) {0}: min={1} max={2}", sumis, ssmin, ssmax)
                End If
            Case Else
                Return String.Empty
        End Select
    End Function

#End Region


    ''' <summary>
    ''' Ordered list of diagram types to show. soldefo 0 gives forces only, 1 gives DefY only, 2
    ''' gives both, and any other value gives an empty array. Forces start with MomZ and TagY, and
    ''' the gr2_ flags add MomY, TagZ, TorcX and NorX. Example: soldefo 2 with gr2_Devia and
    ''' gr2_ConMy set and the other flags clear gives MomZ, TagY, MomY, TagZ, DefY.
    ''' </summary>
    Friend Function so3_lista_soll_(soldefo As Integer) As Module1.TipoSollecitazione()
        Dim l As New List(Of Module1.TipoSollecitazione)
        If (soldefo = 0) OrElse (soldefo = 2) Then
            l.Add(Module1.TipoSollecitazione.MomZ)
            l.Add(Module1.TipoSollecitazione.TagY)
            If gr2_Devia Then l.Add(Module1.TipoSollecitazione.MomY)
            If gr2_ConMy Then
                ' MomY can be requested by both gr2_Devia and gr2_ConMy, and the Contains check
                ' keeps it from appearing twice.
                If Not l.Contains(Module1.TipoSollecitazione.MomY) Then l.Add(Module1.TipoSollecitazione.MomY)
                l.Add(Module1.TipoSollecitazione.TagZ)
            End If
            If gr2_ConTx Then l.Add(Module1.TipoSollecitazione.TorcX)
            If gr2_ConNx Then l.Add(Module1.TipoSollecitazione.NorX)
        End If
        If (soldefo = 1) OrElse (soldefo = 2) Then l.Add(Module1.TipoSollecitazione.DefY)
        Return l.ToArray()
    End Function

    ''' <summary>
    ''' Indices of the conditions that reference diagram pdiag in any of the sixteen slots of any
    ''' step in their range, with the range taken from cd3_step_. A condition is added once per
    ''' matching slot and step, so the list is sorted and then de-duplicated.
    ''' </summary>
    Friend Function so3_lista_cond_da_diag_(pdiag As Integer) As Integer()
        Dim lista As New List(Of Integer)
        Dim pstep1, pstep2 As Integer
        Dim j, p As Integer
        For j = 0 To cd2_numero - 1
            Call cd3_step_(j, pstep1, pstep2)
            For p = pstep1 To pstep2
                For k = 0 To 15
                    If cd2_pundgr(j, p, k) = pdiag Then lista.Add(j)
                Next
            Next
        Next
        lista.Sort()
        ' Sorting puts equal values next to each other. The loop removes the first of each equal
        ' pair without advancing, so a run of any length shrinks to one entry. Example: 2, 2, 2, 5
        ' becomes 2, 5.
        j = 0
        While j < lista.Count
            If (j < lista.Count - 1) AndAlso (lista(j) = lista(j + 1)) Then
                lista.RemoveAt(j)
            Else
                j += 1
            End If
        End While
        Return lista.ToArray
    End Function

    ''' <summary>
    ''' Indices of the cases that reference diagram pdiag in any of their sixteen slots, sorted and
    ''' de-duplicated in the same way.
    ''' </summary>
    Friend Function so3_lista_caso_aut_da_diag_(pdiag As Integer) As Integer()
        Dim lista As New List(Of Integer)
        Dim j, k As Integer
        For j = 0 To cs2_numero - 1
            For k = 0 To 15
                If cs2_pundgr(j, k) = pdiag Then lista.Add(j)
            Next
        Next
        lista.Sort()
        j = 0
        While j < lista.Count
            If (j < lista.Count - 1) AndAlso (lista(j) = lista(j + 1)) Then
                lista.RemoveAt(j)
            Else
                j += 1
            End If
        End While
        Return lista.ToArray
    End Function

    ''' <summary>
    ''' Sestetto slots of condition pcond that point to diagram pdiag across all of its steps. Each
    ''' slot number k is converted to TipoSestetto by value. There is no de-duplication, so a slot
    ''' that matches in two steps appears twice.
    ''' </summary>
    Friend Function so3_lista_ses_da_diag_cond_(pdiag As Integer, pcond As Integer) As Module1.TipoSestetto()
        Dim lista As New List(Of Module1.TipoSestetto)
        Dim pstep1, pstep2 As Integer
        Call cd3_step_(pcond, pstep1, pstep2)
        For p As Integer = pstep1 To pstep2
            For k = 0 To 15
                If cd2_pundgr(pcond, p, k) = pdiag Then lista.Add(k)
            Next
        Next
        Return lista.ToArray
    End Function

    ''' <summary>
    ''' Sestetto slots of case pcas that point to diagram pdiag, listed in ascending slot order.
    ''' </summary>
    Friend Function so3_lista_ses_da_diag_caso_aut_(pdiag As Integer, pcas As Integer) As Module1.TipoSestetto()
        Dim lista As New List(Of Module1.TipoSestetto)
        For k = 0 To 15
            If cs2_pundgr(pcas, k) = pdiag Then lista.Add(k)
        Next
        Return lista.ToArray
    End Function

    ''' <summary>
    ''' Builds text such as "Sestetti: My- Mz+" from the slots of case pcas that use diagram pdiag.
    ''' The prefix is singular when there is exactly one slot, and the text is "Nessun sestetto"
    ''' when there is none.
    ''' </summary>
    Friend Function so3_nomi_ses_da_diag_caso_aut_(pdiag As Integer, pcas As Integer) As String

        Dim lses() As Module1.TipoSestetto = so3_lista_ses_da_diag_caso_aut_(pdiag, pcas)
        If lses.Length <= 0 Then Return "Nessun sestetto"

        Dim stmp As New System.Text.StringBuilder
        If lses.Length > 1 Then
            stmp.Append("Sestetti:")
        Else
            stmp.Append("Sestetto:")
        End If
        For j As Integer = 0 To lses.Length - 1
            stmp.Append(" ")
            stmp.Append(so3_testo_ristretto_tipo_(lses(j)))
        Next

        Return stmp.ToString()
    End Function

    ''' <summary>
    ''' Diagrams of condition pcond over its full step span, where a -1 upper bound is widened to
    ''' sp2_numero - 1.
    ''' </summary>
    Friend Function so3_lista_diag_da_cond_(pcond As Integer) As Integer()
        Dim pstep0 As Integer = cd2_pstep1(pcond)
        Dim pstep1 As Integer = cd2_pstep2(pcond)
        If (cd2_pstep2(pcond) = -1) Then pstep1 = sp2_numero - 1
        Return so3_lista_diag_da_cond_(pcond, pstep0, pstep1)
    End Function

    ''' <summary>
    ''' Gathers slots 0..11 of every step in the clamped range, then sorts the values, drops
    ''' negative slots and removes duplicates. An inverted range, with pstep0 above pstep1, makes
    ''' the loop run zero times and returns an empty array.
    ''' </summary>
    Friend Function so3_lista_diag_da_cond_(pcond As Integer, pstep0 As Integer, pstep1 As Integer) As Integer()
        pstep0 = System.Math.Max(pstep0, cd2_pstep1(pcond))
        If (cd2_pstep2(pcond) <> -1) Then pstep1 = System.Math.Min(pstep1, cd2_pstep2(pcond))
        Dim lret As New List(Of Integer)
        For j As Integer = pstep0 To pstep1
            lret.Add(cd2_pundgr(pcond, j, 0))
            lret.Add(cd2_pundgr(pcond, j, 1))
            lret.Add(cd2_pundgr(pcond, j, 2))
            lret.Add(cd2_pundgr(pcond, j, 3))
            lret.Add(cd2_pundgr(pcond, j, 4))
            lret.Add(cd2_pundgr(pcond, j, 5))
            lret.Add(cd2_pundgr(pcond, j, 6))
            lret.Add(cd2_pundgr(pcond, j, 7))
            lret.Add(cd2_pundgr(pcond, j, 8))
            lret.Add(cd2_pundgr(pcond, j, 9))
            lret.Add(cd2_pundgr(pcond, j, 10))
            lret.Add(cd2_pundgr(pcond, j, 11))
        Next
        lret.Sort()
        Dim jj As Integer = 0
        While jj < lret.Count
            ' After the sort, negative values come first, and each one is removed without
            ' advancing the index. A value is removed when it equals its right neighbour, which
            ' leaves the last copy of each run.
            If lret(jj) < 0 Then
                lret.RemoveAt(jj)
            ElseIf (jj < lret.Count - 1) AndAlso (lret(jj) = lret(jj + 1)) Then
                lret.RemoveAt(jj)
            Else
                jj += 1
            End If
        End While
        Return lret.ToArray
    End Function

    ''' <summary>
    ''' Distinct diagram indices from slots 0..11 of case pcas, sorted ascending. Negative slots are
    ''' removed and duplicates are collapsed by the same loop as the condition version.
    ''' </summary>
    Friend Function so3_lista_diag_da_caso_aut_(pcas As Integer) As Integer()
        Dim lret As New List(Of Integer)
        lret.Add(cs2_pundgr(pcas, 0))
        lret.Add(cs2_pundgr(pcas, 1))
        lret.Add(cs2_pundgr(pcas, 2))
        lret.Add(cs2_pundgr(pcas, 3))
        lret.Add(cs2_pundgr(pcas, 4))
        lret.Add(cs2_pundgr(pcas, 5))
        lret.Add(cs2_pundgr(pcas, 6))
        lret.Add(cs2_pundgr(pcas, 7))
        lret.Add(cs2_pundgr(pcas, 8))
        lret.Add(cs2_pundgr(pcas, 9))
        lret.Add(cs2_pundgr(pcas, 10))
        lret.Add(cs2_pundgr(pcas, 11))
        lret.Sort()
        Dim jj As Integer = 0
        While jj < lret.Count
            If lret(jj) < 0 Then
                lret.RemoveAt(jj)
            ElseIf (jj < lret.Count - 1) AndAlso (lret(jj) = lret(jj + 1)) Then
                lret.RemoveAt(jj)
            Else
                jj += 1
            End If
        End While
        Return lret.ToArray
    End Function

    ''' <summary>
    ''' Works out the condition's full step span, widening a -1 upper bound to the last step. It
    ''' then passes that range and tsol on to the overload that takes both.
    ''' </summary>
    Friend Function so3_lista_diag_da_cond_(pcond As Integer, tsol As Module1.TipoSollecitazione) As Integer()
        Dim pstep0 As Integer = cd2_pstep1(pcond)
        Dim pstep1 As Integer = cd2_pstep2(pcond)
        If (cd2_pstep2(pcond) = -1) Then pstep1 = sp2_numero - 1
        Return so3_lista_diag_da_cond_(pcond, pstep0, pstep1, tsol)
    End Function

End Class
