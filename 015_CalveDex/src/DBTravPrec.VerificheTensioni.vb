' Runs the shear and stress checks for the beam sections held by DBTravPrec. It works over
' ve2_nropro sections, whose positions come from ve2_progre and ve2_prodov and whose shear
' resistances come from ve2_Ty_Res at a step taken from cs2_pstep. Per-section check functions
' return an integer code, where 0 means pass. The _eseguita_ functions tell whether a check has
' any data. The all-sections _ok_ functions stop at the first section with a non-zero code. The
' prorel procedures choose which sections to report, with labels and a legend string, and
' ve3_prognonveri_res_ turns failing sections into index ranges.
Partial Friend Class DBTravPrec
    'quantit‡
    ''' <summary>
    ''' Returns the result of ve3_verific0_vy_. Callers treat any non-zero value as a failing
    ''' section.
    ''' </summary>
    Friend Function ve3_verific2_vy_(ByVal pcas As Integer, ByVal ppro As Integer,
         ByRef vsmin As Double, ByRef vsmax As Double, ByRef vrdSS As Double, ByRef vrdCS As Double, ByRef vrdSP As Double,
         ByRef rsus_neg As Double, ByRef rsus_pos As Double, Optional ByRef vrdTeta As Double = 0.0, Optional ByRef vrdIN As Double = 0.0) As Integer
        'Variazione di ve3_verific2y per tagli intermedi, funzione utile TVE

        Dim si As Integer, sf As Integer
        ' Gets the envelope of Y shear for case pcas at section ppro and hands it straight back
        ' through vsmin and vsmax; si and sf are not used afterwards.
        so3_minmax_caso_aut(pcas, TipoSollecitazione.TagY, ve2_progre(ppro), ve2_prodov(ppro), vsmin, vsmax, sf, si)

        ' All resistances are read at the step cs2_pstep(pcas) for this section. Columns 0, 1, 4,
        ' 5 and 6 of ve2_Ty_Res fill the ByRef outputs; columns 2 and 3 are not read here.
        vrdSS = ve2_Ty_Res(cs2_pstep(pcas), ppro, 0)
        vrdCS = ve2_Ty_Res(cs2_pstep(pcas), ppro, 1)
        vrdSP = ve2_Ty_Res(cs2_pstep(pcas), ppro, 4)
        ' vrdTeta is filled for the caller but is not passed on to ve3_verific0_vy_; the callers
        ' in this file pass Nothing for it.
        vrdTeta = ve2_Ty_Res(cs2_pstep(pcas), ppro, 5)
        vrdIN = ve2_Ty_Res(cs2_pstep(pcas), ppro, 6)

        Dim ptag As Integer
        ' ptag is 1 when co3_presente_ is true for the step and 0 otherwise. rsus_neg and rsus_pos
        ' go on to ve3_verific0_vy_, and ve3_prorel_vy reads them back after this call.
        Dim pguid As Boolean = co3_presente_(cs2_pstep(pcas), False)
        If Not pguid Then ptag = 0 Else ptag = 1
        Return ve3_verific0_vy_(vsmin, vsmax, vrdSS, vrdCS, vrdSP, rsus_neg, rsus_pos, ptag, vrdIN)


    End Function
    ''' <summary>
    ''' Checks the single value of diagram pdia at section ppro instead of the case envelope, so
    ''' vsol is passed as both the minimum and the maximum. The resistance step still comes from
    ''' cs2_pstep(pcas), and column 5 is not read.
    ''' </summary>
    Friend Function ve3_verific1_vy_(ByVal pcas As Integer, ByVal pdia As Integer, ByVal ppro As Integer,
                                 ByRef vsol As Double, ByRef vrdSS As Double, ByRef vrdCS As Double, ByRef vrdSP As Double,
                                 ByRef rsus_neg As Double, ByRef rsus_pos As Double, ByRef vrdIN As Double) As Integer

        ' Gives so3_SollecAProgrData six slots, indices 0 to 5; only index 1 is taken as the
        ' acting shear.
        Dim ris() As Double = New Double(5) {}
        Call Pino.so3_SollecAProgrData(pdia, ve2_progre(ppro), ve2_prodov(ppro), ris)
        vsol = ris(1)

        vrdSS = ve2_Ty_Res(cs2_pstep(pcas), ppro, 0)
        vrdCS = ve2_Ty_Res(cs2_pstep(pcas), ppro, 1)
        vrdSP = ve2_Ty_Res(cs2_pstep(pcas), ppro, 4)
        vrdIN = ve2_Ty_Res(cs2_pstep(pcas), ppro, 6)

        Dim ptag As Integer
        Dim pguid As Boolean = co3_presente_(cs2_pstep(pcas), False)
        If Not pguid Then ptag = 0 Else ptag = 1
        Return ve3_verific0_vy_(vsol, vsol, vrdSS, vrdCS, vrdSP, rsus_neg, rsus_pos, ptag, vrdIN)

    End Function

    ''' <summary>
    ''' Returns true as soon as one section has a minimum or maximum Y shear above NULLO_generico in
    ''' absolute value. Returns false with no sections or when every envelope is effectively zero.
    ''' </summary>
    Friend Function ve3_verifica_vy_eseguita_(pcas As Integer) As Boolean
        If ve2_nropro <= 0 Then Return False
        Dim si As Integer, sf As Integer, smin_li As Double, smax_li As Double
        For isez = 0 To ve2_nropro - 1
            Call so3_minmax_caso_aut(pcas, TipoSollecitazione.TagY, ve2_progre(isez), ve2_prodov(isez), smin_li, smax_li, sf, si)
            If Math.Abs(smin_li) > NULLO_generico OrElse Math.Abs(smax_li) > NULLO_generico Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Returns true only when every section gets code 0 from ve3_verific2_vy_. With no sections it
    ''' returns false rather than passing vacuously.
    ''' </summary>
    Friend Function ve3_verifica_vy_ok_(pcas As Integer) As Boolean
        If ve2_nropro <= 0 Then Return False

        Dim esi As Integer, s1 As Double, s2 As Double, rsus_neg As Double, rsus_pos As Double, vrdSS As Double, vrdCS As Double, vrdSP As Double, vrdIN As Double

        For isez = 0 To ve2_nropro - 1
            ' "If esi" converts the integer to Boolean, so any non-zero code, negative ones
            ' included, counts as a failure. s2 receives the minimum shear and s1 the maximum,
            ' matching the order of vsmin and vsmax.
            esi = ve3_verific2_vy_(pcas, isez, s2, s1, vrdSS, vrdCS, vrdSP, rsus_neg, rsus_pos, Nothing, vrdIN) : If esi Then Return False
        Next

        Return True

    End Function

    ''' <summary>
    ''' Chooses the sections for the shear report of case pcas. prog gets section indices, abbr gets
    ''' their labels, and desc gets a legend covering only the labels that were flagged.
    ''' </summary>
    Friend Sub ve3_prorel_vy(ByVal pcas As Integer, ByRef prog() As Integer, ByRef abbr() As String, ByRef desc As String)

        Dim lista As New List(Of Integer)
        Dim listd As New List(Of String)

        ' flag1 depends on failures found in the loop, flag2 and flag3 on the sign of the
        ' extremes, and flag4 to flag7 are set every time their label is requested.
        Dim flag1 As Boolean = False
        Dim flag2 As Boolean = False
        Dim flag3 As Boolean = False
        Dim flag4 As Boolean = False
        Dim flag5 As Boolean = False
        Dim flag6 As Boolean = False
        Dim flag7 As Boolean = False

        ' Each index starts at -1, meaning no section has been seen yet. The first valid section
        ' always replaces it, so the zero starting values of min_s2 and the other extremes never
        ' count as data.
        Dim prs_bg_neg As Integer = -1
        Dim prs_bg_pos As Integer = -1
        Dim prs_ba_man As Integer = -1
        Dim prs_ba_min As Integer = -1
        Dim prs_be_man As Integer = -1
        Dim prs_be_min As Integer = -1

        Dim esi As Integer, s1 As Double, s2 As Double, rsus_neg As Double, rsus_pos As Double, vrdSS As Double, vrdCS As Double, vrdSP As Double, tmp_rapp As Double, vrdIN As Double
        Dim min_s2 As Double, max_s1 As Double, min_vrd As Double, max_vrd As Double, min_rsus_neg As Double, min_rsus_pos As Double
        For isez = 0 To ve2_nropro - 1
            ' A failing section gets label (1) before the extremes are updated. A negative code
            ' also means its values are unusable, so the section is kept out of every extreme.
            esi = ve3_verific2_vy_(pcas, isez, s2, s1, vrdSS, vrdCS, vrdSP, rsus_neg, rsus_pos, Nothing, vrdIN) : If esi Then lista.Add(isez) : listd.Add("(1)") : flag1 = True
            If esi < 0 Then Continue For

            ' Sections are compared by their largest resistance. For example, vrdSS 120, vrdCS
            ' 150, vrdSP 90 and vrdIN 0 give tmp_rapp 150 for labels (4) and (5).
            tmp_rapp = Math.Max(Math.Max(Math.Max(vrdSS, vrdCS), vrdSP), vrdIN)

            ' Strict comparisons keep the earliest section when two sections tie.
            If prs_bg_neg < 0 OrElse s2 < min_s2 Then
                prs_bg_neg = isez
                min_s2 = s2
            End If
            If prs_bg_pos < 0 OrElse s1 > max_s1 Then
                prs_bg_pos = isez
                max_s1 = s1
            End If

            If prs_ba_min < 0 OrElse tmp_rapp < min_vrd Then
                prs_ba_min = isez
                min_vrd = tmp_rapp
            End If
            If prs_ba_man < 0 OrElse tmp_rapp > max_vrd Then
                prs_ba_man = isez
                max_vrd = tmp_rapp
            End If

            If prs_be_min < 0 OrElse rsus_neg < min_rsus_neg Then
                prs_be_min = isez
                min_rsus_neg = rsus_neg
            End If

            ' Both (6) and (7) track minima, so prs_be_man holds the section with the smallest
            ' rsus_pos, not the largest.
            If prs_be_man < 0 OrElse rsus_pos < min_rsus_pos Then
                prs_be_man = isez
                min_rsus_pos = rsus_pos
            End If

        Next

        ' Labels (2) and (3) are added only when the worst shear really has that sign. Labels (4)
        ' to (7) are always requested; with no section holding data they add nothing.
        If min_s2 < 0 Then Call ve3_prorel_aggiungi(lista, listd, prs_bg_neg, "(2)") : flag2 = True
        ' If no section gave valid data, min_s2 and max_s1 stay 0, so (2) and (3) are skipped. For
        ' example, a minimum of -40 at section 3 with no positive shear anywhere adds only (2),
        ' for index 3.
        If max_s1 > 0 Then Call ve3_prorel_aggiungi(lista, listd, prs_bg_pos, "(3)") : flag3 = True
        Call ve3_prorel_aggiungi(lista, listd, prs_ba_min, "(4)") : flag4 = True
        Call ve3_prorel_aggiungi(lista, listd, prs_ba_man, "(5)") : flag5 = True
        Call ve3_prorel_aggiungi(lista, listd, prs_be_min, "(6)") : flag6 = True
        Call ve3_prorel_aggiungi(lista, listd, prs_be_man, "(7)") : flag7 = True

        ' prog and abbr are copied from the lists filled by the failure branch and by
        ' ve3_prorel_aggiungi.
        prog = lista.ToArray
        abbr = listd.ToArray

        Dim sb As New Text.StringBuilder

        ' Legend entries follow label order (1) to (7), and each one ends with ", ".
        If flag1 Then sb.Append("(1) = Verifica non superata, ")
        If flag2 Then sb.Append("(2) = Massimo taglio agente negativo, ")
        If flag3 Then sb.Append("(3) = Massimo taglio agente positivo, ")
        If flag4 Then sb.Append("(4) = Minimo taglio resistente, ")
        If flag5 Then sb.Append("(5) = Massimo taglio resistente, ")
        If flag6 Then sb.Append("(6) = Minimo rapporto fra taglio resistente e sollecitante negativo, ")
        If flag7 Then sb.Append("(7) = Minimo rapporto fra taglio resistente e sollecitante positivo, ")

        ' The length test protects the two character reads. The trim leaves the last legend entry
        ' without a trailing comma and space.
        If sb.Length > 1 AndAlso sb(sb.Length - 2) = "," AndAlso sb(sb.Length - 1) = " " Then sb.Remove(sb.Length - 2, 2)

        desc = sb.ToString()

    End Sub

    'VERIFCHE FLEX

    Friend Function ve3_prognonveri_res_(ByVal pcas As Integer, ByVal tsol As TipoSollecitazione) As Integer()
        ' Returns the failing sections as a flat array of pairs: first index, last index, first
        ' index, last index, and so on. Only MomZ (through ve3_verifica_mz_) and TagY (through
        ' ve3_verific2_vy_) are scanned. Any other tsol, or ve2_nropro <= 0, gives an empty array.
        If ve2_nropro <= 0 Then Return New Integer(-1) {}

        Dim lista As New List(Of Integer)

        Dim esi As Integer, s2 As Double, s1 As Double, rsus_neg As Double, rsus_pos As Double, vrdSS As Double, vrdCS As Double, vrdSP As Double, vrdIN As Double
        ' flagverovero stays true while the loop is inside a run of failing sections.
        Dim flagverovero As Boolean = False

        Select Case tsol
            Case TipoSollecitazione.MomZ
                'se c'ŕ un precedente flagverovero, quando si passa a false bisogna aggiungere il punto precedente
                For isez = 0 To ve2_nropro - 1
                    esi = ve3_verifica_mz_(pcas, isez, s2, s1, vrdSS, vrdCS, rsus_neg, rsus_pos)
                    ' AndAlso binds tighter than OrElse, so this reads as "outside a run and
                    ' failing" or "inside a run and passing". A run opens at its first failing
                    ' index and closes at the index before the next passing section.
                    If Not flagverovero AndAlso esi <> 0 OrElse flagverovero AndAlso esi = 0 Then
                        If Not flagverovero Then lista.Add(isez) Else lista.Add(isez - 1)
                        flagverovero = Not flagverovero
                    End If
                Next
            Case TipoSollecitazione.TagY
                For isez = 0 To ve2_nropro - 1
                    ' Only esi = 0 counts as passing, so negative codes open or extend a failing
                    ' run.
                    esi = ve3_verific2_vy_(pcas, isez, s2, s1, vrdSS, vrdCS, vrdSP, rsus_neg, rsus_pos, Nothing, vrdIN)
                    If Not flagverovero AndAlso esi <> 0 OrElse flagverovero AndAlso esi = 0 Then
                        If Not flagverovero Then lista.Add(isez) Else lista.Add(isez - 1)
                        flagverovero = Not flagverovero
                    End If
                Next
        End Select

        ' A run still open at the end is closed at the last section. For example, six sections
        ' that go ok, fail, fail, ok, fail, fail add 1, then 2 at index 3, then 4, and this line
        ' adds 5, giving 1, 2, 4, 5.
        If lista.Count Mod 2 <> 0 Then lista.Add(ve2_nropro - 1)

        Return lista.ToArray


    End Function


    'VERIFCHE sigmamin, sigmamax, sigmal

    Friend Function ve3_verifica_tens_eseguita_(tten As TipoDiagrammaTensione, tcas As TipoCaso, ByVal pstep As Integer) As Boolean
        'se tcas ha valore angolo ritorna vero se esiste un pro con angolo
        'se tcas ha valore caso ritorna vero se il caso esiste nella verifica
        'questa verifica puň essere eseguita anche se tutti gli sforzi sono positivi o negativi...ad esempio
        'se non ci sono angoli...

        If ve2_nropro <= 0 Then Return False

        ' Combinations without a branch, such as TensClsTrave with Frequente, fall out of the
        ' Select and return False at the end. TensClsTrave and TensFeCavi look at the stress
        ' values themselves, while the other diagram types only ask ve3_esiste_tenslim_ whether a
        ' limit exists.
        Select Case tten
            Case TipoDiagrammaTensione.TensClsTrave
                Select Case tcas
                    Case TipoCaso.Rara
                        Return ve3_verifica_tensclt_rara_eseguita_(pstep)
                    Case TipoCaso.Quasi_Permanente
                        Return ve3_verifica_tensclt_qperm_eseguita_(pstep)
                    Case TipoCaso.Frequente
                End Select
            Case TipoDiagrammaTensione.TensFeCavi
                Select Case tcas
                    Case TipoCaso.Rara
                        Return ve3_verifica_tenscav_rara_eseguita_(pstep)
                End Select
            Case TipoDiagrammaTensione.TensClsGetto
                ' TensClsGetto counts as done only when co3_presente_ is true for the step, and
                ' then only if a limit with third argument 0 exists for tcas.
                If Not co3_presente_(pstep, False) Then Return False
                Return ve3_esiste_tenslim_(TipoDiagrammaTensione.TensClsGetto, tcas, 0)
            Case TipoDiagrammaTensione.FessTenClsTrave
                'in realt‡ le verifiche rara e qperm possono essere svolte entrambe, in quel caso verrebbero denominate fessurazione... ad esempio

                If Not ve3_esiste_tenslim_(tten, tcas, 0) Then
                    ' FessTenClsTrave counts as done if a limit exists with either third argument
                    ' 0 or 1. FessApeClsTrave below requires the one with 1.
                    If Not ve3_esiste_tenslim_(tten, tcas, 1) Then Return False
                End If

                Return True 'tcas stesso puo essere sia rara che qperm..., la verifica quindi e possibile

            Case TipoDiagrammaTensione.FessApeClsTrave
                Return ve3_esiste_tenslim_(tten, tcas, 1)
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Checks one stress value against its limit. idg 0 passes when ts &gt;= tslim; for example, ts
    ''' -12 against tslim -15 passes and -18 fails. idg 1 passes when ts &lt;= tslim, any other idg
    ''' gives False, and a NaN on either side makes both comparisons false.
    ''' </summary>
    Friend Function ve3_verifica_tens_ok_(tten As TipoDiagrammaTensione, tcas As TipoCaso, ByVal pstep As Integer, idg As Integer, ipos As Integer, ppro As Integer) As Boolean
        'eseguo un solo controllo sulla sezione specificata...
        'Verifica che si puň effettuare per ciascun punto di vrfmz, per ciascun punto di vtens e vrdtens 
        'e per tutti i valori piazzati di vtens e vrdtens...
        'ritorna true se ok (sostanzialmente non dipende dalla nro/guid come dalla riga non eseguita in eseguita)

        Dim ts As Double
        Dim tslim As Double

        ts = ve3_valore_tens_(tten, pstep, tcas, idg, ipos, ppro)
        tslim = ve3_valore_tenslim_(tten, pstep, tcas, idg)

        If idg = 0 Then
            Return ts >= tslim

        ElseIf idg = 1 Then
            Return ts <= tslim

        Else
            Return False

        End If

    End Function
    ''' <summary>
    ''' Sends the all-sections pass check to the function for the diagram type and case. Pairs
    ''' without a branch, such as TensFeCavi with Frequente, return False, as does ve2_nropro &lt;=
    ''' 0.
    ''' </summary>
    Friend Function ve3_verifica_tens_ok_(tten As TipoDiagrammaTensione, tcas As TipoCaso, ByVal pstep As Integer) As Boolean
        If ve2_nropro <= 0 Then Return False

        Select Case tten
            Case TipoDiagrammaTensione.TensClsTrave
                Select Case tcas
                    Case TipoCaso.Rara
                        Return ve3_verifica_tensclt_rara_ok_(pstep)
                    Case TipoCaso.Quasi_Permanente
                        Return ve3_verifica_tensclt_qperm_ok_(pstep)
                    Case TipoCaso.Frequente
                End Select
            Case TipoDiagrammaTensione.TensFeCavi
                Select Case tcas
                    Case TipoCaso.Rara
                        Return ve3_verifica_tenscav_rara_ok_(pstep)
                End Select
            Case TipoDiagrammaTensione.TensClsGetto
                Select Case tcas
                    Case TipoCaso.Rara
                        Return ve3_verifica_tensclg_rara_ok_(pstep)
                    Case TipoCaso.Quasi_Permanente
                        Return ve3_verifica_tensclg_qperm_ok_(pstep)
                    Case TipoCaso.Frequente
                End Select
            Case TipoDiagrammaTensione.FessTenClsTrave
                Select Case tcas
                    Case TipoCaso.Rara
                        Return ve3_verifica_festclt_rara_ok_(pstep)
                    Case TipoCaso.Frequente
                        Return ve3_verifica_festclt_freq_ok_(pstep)
                    Case TipoCaso.Quasi_Permanente
                        Return ve3_verifica_festclt_qperm_ok_(pstep)
                End Select
            Case TipoDiagrammaTensione.FessApeClsTrave
                Select Case tcas
                    Case TipoCaso.Frequente
                        Return ve3_verifica_fesaclt_freq_ok_(pstep)
                    Case TipoCaso.Quasi_Permanente
                        Return ve3_verifica_fesaclt_qperm_ok_(pstep)

                End Select
        End Select
        Return False
    End Function
    'tensioni di classe calcestruzzo trave in combinazione rara
    Friend Function ve3_verifica_tensclt_rara_(ByVal pstep As Integer, ByVal ppro As Integer, ByRef smin_li As Double, ByRef smax_li As Double, ByRef smin_ls As Double, ByRef smax_ls As Double, ByRef slmin As Double, ByRef slmax As Double, ByRef lsua As Double) As Integer
        'mi serve la lsua, la serve anche con tensclg_rara_
        'ai ppro al posto di ripetere per tutti verifico stickness di questa sub.

        Dim bte1 As Boolean, bte2 As Boolean

        ' Reads rare-combination stresses for section ppro. idg 0 or 1 selects the minimum or
        ' maximum, and ipos 1 or 2 selects the values reported as "lembo inf." (li) or "lembo
        ' sup." (ls). The method returns -1 on any NaN, otherwise 0 for pass, 1 when only li
        ' fails, 2 when only ls fails and 3 when both fail; lsua returns the smaller
        ' limit-to-acting ratio.
        smin_li = ve3_valore_tens_(TipoDiagrammaTensione.TensClsTrave, pstep, TipoCaso.Rara, 0, 1, ppro)
        smax_li = ve3_valore_tens_(TipoDiagrammaTensione.TensClsTrave, pstep, TipoCaso.Rara, 1, 1, ppro)
        smin_ls = ve3_valore_tens_(TipoDiagrammaTensione.TensClsTrave, pstep, TipoCaso.Rara, 0, 2, ppro)
        smax_ls = ve3_valore_tens_(TipoDiagrammaTensione.TensClsTrave, pstep, TipoCaso.Rara, 1, 2, ppro)
        slmin = ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsTrave, pstep, TipoCaso.Rara, 0)
        slmax = ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsTrave, pstep, TipoCaso.Rara, 1)

        ' On -1, lsua is left unassigned, so it keeps whatever value the caller passed in.
        If Double.IsNaN(smin_li) OrElse Double.IsNaN(smax_li) OrElse Double.IsNaN(smin_ls) OrElse Double.IsNaN(smax_ls) OrElse Double.IsNaN(slmin) OrElse Double.IsNaN(slmax) Then Return -1

        ' rap_min stays at infinity when smin is zero, or when the signs differ and smin is not
        ' below slmin. For example, slmin -15 with smin -10 gives 1.5, and smin -20 gives 0.75.
        ' slmin 1 with smin -3 gives 0, because the signs differ and smin is below the limit.
        Dim rap_min As Double = Double.PositiveInfinity
        Dim smin As Double = Math.Min(smin_li, smin_ls)
        ' Double.Epsilon is the smallest positive Double, so this test in practice skips only a
        ' zero stress and so avoids dividing by it.
        If Math.Abs(smin) > Double.Epsilon Then
            If smin * slmin > 0.0 Then
                rap_min = slmin / smin
            ElseIf smin < slmin Then
                rap_min = 0.0
            End If
        End If

        ' rap_max mirrors rap_min for the upper limit. For example, slmax 3 with smax 2 gives 1.5,
        ' smax 4 gives 0.75, and slmax -1 with smax 0.5 gives 0.
        Dim rap_max As Double = Double.PositiveInfinity
        Dim smax As Double = Math.Max(smax_li, smax_ls)
        If Math.Abs(smax) > Double.Epsilon Then
            If smax * slmax > 0.0 Then
                rap_max = slmax / smax
            ElseIf smax > slmax Then
                rap_max = 0.0
            End If
        End If

        ' lsua is the smaller of the two ratios; for example, 1.5 and 0.75 give 0.75. Infinity
        ' means neither side produced a ratio.
        lsua = Math.Min(rap_min, rap_max)

        '―――――――――――――――――――――――――――――――――
        bte1 = smin_li < slmin OrElse smax_li > slmax
        ' The result code uses the raw comparisons for each edge, not lsua; the ratio is only
        ' passed back for the report.
        bte2 = smin_ls < slmin OrElse smax_ls > slmax

        If bte1 AndAlso bte2 Then Return 3
        If bte1 Then Return 1
        If bte2 Then Return 2

        Return 0
    End Function
    ''' <summary>
    ''' Returns true when any of the four rare-combination values (minimum and maximum, for ipos 1
    ''' and 2) of any section exceeds NULLO_generico in absolute value.
    ''' </summary>
    Friend Function ve3_verifica_tensclt_rara_eseguita_(ByVal pstep As Integer) As Boolean
        If ve2_nropro <= 0 Then Return False
        Dim s As Double
        Dim bl As Integer, bl1 As Integer
        For ppro = 0 To ve2_nropro - 1
            For bl = 0 To 1
                For bl1 = 1 To 2
                    s = ve3_valore_tens_(TipoDiagrammaTensione.TensClsTrave, pstep, TipoCaso.Rara, bl, bl1, ppro)
                    If Math.Abs(s) > NULLO_generico Then Return True
                Next
            Next
        Next
        Return False

    End Function
    ''' <summary>
    ''' Returns false at the first section with a non-zero code, including -1 for NaN data.
    ''' </summary>
    Friend Function ve3_verifica_tensclt_rara_ok_(ByVal pstep As Integer) As Boolean
        If ve2_nropro <= 0 Then Return False

        Dim smin_li As Double, smax_li As Double, smin_ls As Double, smax_ls As Double, slmin As Double, slmax As Double, lsua As Double
        Dim esi As Integer

        For isez = 0 To ve2_nropro - 1
            esi = ve3_verifica_tensclt_rara_(pstep, isez, smin_li, smax_li, smin_ls, smax_ls, slmin, slmax, lsua)
            If esi Then Return False
        Next

        Return True

    End Function
    ''' <summary>
    ''' Builds the rare-combination report. Label (1) marks each failing section, (2) to (5) mark
    ''' the extreme minimum and maximum on each edge, and (6) marks the smallest lsua. Labels (2) to
    ''' (6) and their legend entries are always requested.
    ''' </summary>
    Friend Sub ve3_prorel_tensclt_rara(ByVal pstep As Integer, ByRef prog() As Integer, ByRef abbr() As String, ByRef desc As String)

        Dim lista As New List(Of Integer)
        Dim listd As New List(Of String)

        Dim flag1 As Boolean = False
        Dim flag2 As Boolean = False
        Dim flag3 As Boolean = False
        Dim flag4 As Boolean = False
        Dim flag5 As Boolean = False
        Dim flag6 As Boolean = False


        ' Each min_ or max_ value means something only once its matching index has been set from a
        ' section.
        Dim min_smin_li As Double, max_smax_li As Double, min_smin_ls As Double, max_smax_ls As Double, min_ratio As Double
        Dim prs_smin_li As Integer, prs_smin_ls As Integer, prs_smax_li As Integer, prs_smax_ls As Integer, minratio As Integer

        'impostare in qualche modo un valore...
        prs_smin_ls = -1
        prs_smax_ls = -1
        prs_smin_li = -1
        prs_smax_li = -1
        minratio = -1

        Dim esi As Integer
        Dim smin_li As Double, smax_li As Double, smin_ls As Double, smax_ls As Double, slmin As Double, slmax As Double, lsua As Double
        For isez = 0 To ve2_nropro - 1
            ' A section returning -1 is labelled (1) but skipped for all extremes.
            esi = ve3_verifica_tensclt_rara_(pstep, isez, smin_li, smax_li, smin_ls, smax_ls, slmin, slmax, lsua) : If esi Then lista.Add(isez) : listd.Add("(1)") : flag1 = True
            If esi < 0 Then Continue For
            ' The prs < 0 test seeds each extreme from the first section with valid values, so the
            ' zero starting values never win by default.
            If prs_smin_li < 0 OrElse smin_li < min_smin_li Then prs_smin_li = isez : min_smin_li = smin_li
            If prs_smax_li < 0 OrElse smax_li > max_smax_li Then prs_smax_li = isez : max_smax_li = smax_li
            If prs_smin_ls < 0 OrElse smin_ls < min_smin_ls Then prs_smin_ls = isez : min_smin_ls = smin_ls
            If prs_smax_ls < 0 OrElse smax_ls > max_smax_ls Then prs_smax_ls = isez : max_smax_ls = smax_ls
            If minratio < 0 OrElse lsua < min_ratio Then minratio = isez : min_ratio = lsua
        Next

        ' When no section gave valid data, ve3_prorel_aggiungi receives -1 for every one of these
        ' indices.
        Call ve3_prorel_aggiungi(lista, listd, prs_smin_li, "(2)") : flag2 = True
        Call ve3_prorel_aggiungi(lista, listd, prs_smax_li, "(3)") : flag3 = True
        Call ve3_prorel_aggiungi(lista, listd, prs_smin_ls, "(4)") : flag4 = True
        Call ve3_prorel_aggiungi(lista, listd, prs_smax_ls, "(5)") : flag5 = True
        Call ve3_prorel_aggiungi(lista, listd, minratio, "(6)") : flag6 = True

        prog = lista.ToArray
        abbr = listd.ToArray

        Dim sb As New Text.StringBuilder

        If flag1 Then sb.Append("(1) = Verifica non superata, ")
        If flag2 Then sb.Append("(2) = Tensione min. lembo inf., ")
        If flag3 Then sb.Append("(3) = Tensione max. lembo inf., ")
        If flag4 Then sb.Append("(4) = Tensione min. lembo sup., ")
        If flag5 Then sb.Append("(5) = Tensione max. lembo sup., ")
        If flag6 Then sb.Append("(6) = Minimo rapporto fra tensione limite e agente, ")

        ' This is the same trailing ", " trim as in the shear report.
        If sb.Length > 1 AndAlso sb(sb.Length - 2) = "," AndAlso sb(sb.Length - 1) = " " Then sb.Remove(sb.Length - 2, 2)
        desc = sb.ToString()

    End Sub
    'tensioni di classe calcestruzzo trave in combinazione quasi permanente
    Friend Function ve3_verifica_tensclt_qperm_(ByVal pstep As Integer, ByVal ppro As Integer, ByRef smin_li As Double, ByRef smax_li As Double, ByRef smin_ls As Double, ByRef smax_ls As Double, ByRef slmin As Double, ByRef lsua As Double) As Integer
        'ai ppro al posto di ripetere per tutti verifico stickness di questa sub.

        Dim bte1 As Boolean, bte2 As Boolean

        ' Only the minimum limit (idg 0) is read in this combination. The maxima are returned for
        ' the report but affect neither the result code nor lsua.
        smin_li = ve3_valore_tens_(TipoDiagrammaTensione.TensClsTrave, pstep, TipoCaso.Quasi_Permanente, 0, 1, ppro)
        smax_li = ve3_valore_tens_(TipoDiagrammaTensione.TensClsTrave, pstep, TipoCaso.Quasi_Permanente, 1, 1, ppro)
        smin_ls = ve3_valore_tens_(TipoDiagrammaTensione.TensClsTrave, pstep, TipoCaso.Quasi_Permanente, 0, 2, ppro)
        smax_ls = ve3_valore_tens_(TipoDiagrammaTensione.TensClsTrave, pstep, TipoCaso.Quasi_Permanente, 1, 2, ppro)
        slmin = ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsTrave, pstep, TipoCaso.Quasi_Permanente, 0)

        ' A NaN in the maxima still makes the section return -1, even though the maxima are not
        ' checked against a limit.
        If Double.IsNaN(smin_li) OrElse Double.IsNaN(smax_li) OrElse Double.IsNaN(smin_ls) OrElse Double.IsNaN(smax_ls) OrElse Double.IsNaN(slmin) Then Return -1

        ' Uses the same sign rule as the rare check, with no upper side. For example, slmin -10
        ' with smin -8 gives 1.25, and smin -12 gives about 0.83.
        lsua = Double.PositiveInfinity
        Dim smin As Double = Math.Min(smin_li, smin_ls)
        If Math.Abs(smin) > Double.Epsilon Then
            If smin * slmin > 0.0 Then
                lsua = slmin / smin
            ElseIf smin < slmin Then
                lsua = 0.0
            End If
        End If

        ' The codes mean the same as in the rare check, but only the minima are compared with
        ' slmin.
        bte1 = smin_li < slmin
        bte2 = smin_ls < slmin

        If bte1 AndAlso bte2 Then Return 3
        If bte1 Then Return 1
        If bte2 Then Return 2

        Return 0
    End Function
    ''' <summary>
    ''' Returns true when any of the four quasi-permanent values of any section exceeds
    ''' NULLO_generico in absolute value.
    ''' </summary>
    Friend Function ve3_verifica_tensclt_qperm_eseguita_(ByVal pstep As Integer) As Boolean
        If ve2_nropro <= 0 Then Return False
        Dim s As Double
        Dim bl As Integer, bl1 As Integer
        For ppro = 0 To ve2_nropro - 1
            For bl = 0 To 1
                For bl1 = 1 To 2
                    s = ve3_valore_tens_(TipoDiagrammaTensione.TensClsTrave, pstep, TipoCaso.Quasi_Permanente, bl, bl1, ppro)
                    If Math.Abs(s) > NULLO_generico Then Return True
                Next
            Next
        Next
        Return False

    End Function

    ''' <summary>
    ''' Returns false at the first section with a non-zero code, including -1.
    ''' </summary>
    Friend Function ve3_verifica_tensclt_qperm_ok_(ByVal pstep As Integer) As Boolean
        If ve2_nropro <= 0 Then Return False

        Dim smin_li As Double, smax_li As Double, smin_ls As Double, smax_ls As Double, slmin As Double, lsua As Double
        Dim esi As Integer

        For isez = 0 To ve2_nropro - 1
            esi = ve3_verifica_tensclt_qperm_(pstep, isez, smin_li, smax_li, smin_ls, smax_ls, slmin, lsua)
            If esi Then Return False
        Next

        Return True

    End Function
    ''' <summary>
    ''' Same layout and legend as the rare report. The maxima are still reported as (3) and (5) even
    ''' though this combination does not check them against a limit.
    ''' </summary>
    Friend Sub ve3_prorel_tensclt_qperm(ByVal pstep As Integer, ByRef prog() As Integer, ByRef abbr() As String, ByRef desc As String)

        Dim lista As New List(Of Integer)
        Dim listd As New List(Of String)

        Dim flag1 As Boolean = False
        Dim flag2 As Boolean = False
        Dim flag3 As Boolean = False
        Dim flag4 As Boolean = False
        Dim flag5 As Boolean = False
        Dim flag6 As Boolean = False


        Dim min_smin_li As Double, max_smax_li As Double, min_smin_ls As Double, max_smax_ls As Double, min_ratio As Double
        Dim prs_smin_li As Integer, prs_smin_ls As Integer, prs_smax_li As Integer, prs_smax_ls As Integer, minratio As Integer

        'impostare in qualche modo un valore...
        prs_smin_ls = -1
        prs_smax_ls = -1
        prs_smin_li = -1
        prs_smax_li = -1
        minratio = -1

        Dim esi As Integer
        Dim smin_li As Double, smax_li As Double, smin_ls As Double, smax_ls As Double, slmin As Double, lsua As Double
        For isez = 0 To ve2_nropro - 1
            ' A section returning -1 is labelled (1) and left out of the extremes, as in the rare
            ' report.
            esi = ve3_verifica_tensclt_qperm_(pstep, isez, smin_li, smax_li, smin_ls, smax_ls, slmin, lsua) : If esi Then lista.Add(isez) : listd.Add("(1)") : flag1 = True
            If esi < 0 Then Continue For
            If prs_smin_li < 0 OrElse smin_li < min_smin_li Then prs_smin_li = isez : min_smin_li = smin_li
            If prs_smax_li < 0 OrElse smax_li > max_smax_li Then prs_smax_li = isez : max_smax_li = smax_li
            If prs_smin_ls < 0 OrElse smin_ls < min_smin_ls Then prs_smin_ls = isez : min_smin_ls = smin_ls
            If prs_smax_ls < 0 OrElse smax_ls > max_smax_ls Then prs_smax_ls = isez : max_smax_ls = smax_ls
            If minratio < 0 OrElse lsua < min_ratio Then minratio = isez : min_ratio = lsua
        Next

        Call ve3_prorel_aggiungi(lista, listd, prs_smin_li, "(2)") : flag2 = True
        Call ve3_prorel_aggiungi(lista, listd, prs_smax_li, "(3)") : flag3 = True
        Call ve3_prorel_aggiungi(lista, listd, prs_smin_ls, "(4)") : flag4 = True
        Call ve3_prorel_aggiungi(lista, listd, prs_smax_ls, "(5)") : flag5 = True
        Call ve3_prorel_aggiungi(lista, listd, minratio, "(6)") : flag6 = True

        prog = lista.ToArray
        abbr = listd.ToArray

        Dim sb As New Text.StringBuilder

        If flag1 Then sb.Append("(1) = Verifica non superata, ")
        If flag2 Then sb.Append("(2) = Tensione min. lembo inf., ")
        If flag3 Then sb.Append("(3) = Tensione max. lembo inf., ")
        If flag4 Then sb.Append("(4) = Tensione min. lembo sup., ")
        If flag5 Then sb.Append("(5) = Tensione max. lembo sup., ")
        If flag6 Then sb.Append("(6) = Minimo rapporto fra tensione limite e agente, ")

        If sb.Length > 1 AndAlso sb(sb.Length - 2) = "," AndAlso sb(sb.Length - 1) = " " Then sb.Remove(sb.Length - 2, 2)

        desc = sb.ToString()

    End Sub

    'tensioni di fessurazione del calcestruzzo in combinazione rara
    Friend Function ve3_verifica_festclt_rara_(ByVal pstep As Integer, ByVal ppro As Integer, ByRef smin_li As Double, ByRef smax_li As Double, ByRef smin_ls As Double, ByRef smax_ls As Double, ByRef slmin As Double, ByRef slmax As Double, ByRef lsua As Double) As Integer
        'Idem tensclt_rara_ per i valori di lim sull'effettivo campo,
        'mentre servono anche slmin e slmax, copiato sopra con le varianti

        Dim bte1 As Boolean, bte2 As Boolean

        ' Same steps and return codes as ve3_verifica_tensclt_rara_, but values and limits are
        ' read from FessTenClsTrave.
        smin_li = ve3_valore_tens_(TipoDiagrammaTensione.FessTenClsTrave, pstep, TipoCaso.Rara, 0, 1, ppro)
        smax_li = ve3_valore_tens_(TipoDiagrammaTensione.FessTenClsTrave, pstep, TipoCaso.Rara, 1, 1, ppro)
        smin_ls = ve3_valore_tens_(TipoDiagrammaTensione.FessTenClsTrave, pstep, TipoCaso.Rara, 0, 2, ppro)
        smax_ls = ve3_valore_tens_(TipoDiagrammaTensione.FessTenClsTrave, pstep, TipoCaso.Rara, 1, 2, ppro)
        slmin = ve3_valore_tenslim_(TipoDiagrammaTensione.FessTenClsTrave, pstep, TipoCaso.Rara, 0)
        slmax = ve3_valore_tenslim_(TipoDiagrammaTensione.FessTenClsTrave, pstep, TipoCaso.Rara, 1)

        If Double.IsNaN(smin_li) OrElse Double.IsNaN(smax_li) OrElse Double.IsNaN(smin_ls) OrElse Double.IsNaN(smax_ls) OrElse Double.IsNaN(slmin) OrElse Double.IsNaN(slmax) Then Return -1

        Dim rap_min As Double = Double.PositiveInfinity
        Dim smin As Double = Math.Min(smin_li, smin_ls)
        If Math.Abs(smin) > Double.Epsilon Then
            If smin * slmin > 0.0 Then
                rap_min = slmin / smin
            ElseIf smin < slmin Then
                rap_min = 0.0
            End If
        End If

        Dim rap_max As Double = Double.PositiveInfinity
        Dim smax As Double = Math.Max(smax_li, smax_ls)
        If Math.Abs(smax) > Double.Epsilon Then
            If smax * slmax > 0.0 Then
                rap_max = slmax / smax
            ElseIf smax > slmax Then
                rap_max = 0.0
            End If
        End If

        lsua = Math.Min(rap_min, rap_max)

        '―――――――――――――――――――――――――――――――――
        bte1 = smin_li < slmin OrElse smax_li > slmax
        bte2 = smin_ls < slmin OrElse smax_ls > slmax

        If bte1 AndAlso bte2 Then Return 3
        If bte1 Then Return 1
        If bte2 Then Return 2

        Return 0
    End Function
    ''' <summary>
    ''' Returns true when any of the four FessTenClsTrave rare values of any section exceeds
    ''' NULLO_generico in absolute value.
    ''' </summary>
    Friend Function ve3_verifica_festclt_rara_eseguita_(ByVal pstep As Integer) As Boolean
        If ve2_nropro <= 0 Then Return False
        Dim s As Double
        Dim bl As Integer, bl1 As Integer
        For ppro = 0 To ve2_nropro - 1
            For bl = 0 To 1
                For bl1 = 1 To 2
                    s = ve3_valore_tens_(TipoDiagrammaTensione.FessTenClsTrave, pstep, TipoCaso.Rara, bl, bl1, ppro)
                    If Math.Abs(s) > NULLO_generico Then Return True
                Next
            Next
        Next
        Return False

    End Function
    ''' <summary>
    ''' Returns false at the first section whose rare check code is non-zero, including -1 for NaN
    ''' data.
    ''' </summary>
    Friend Function ve3_verifica_festclt_rara_ok_(ByVal pstep As Integer) As Boolean
        If ve2_nropro <= 0 Then Return False

        Dim smin_li As Double, smax_li As Double, smin_ls As Double, smax_ls As Double, slmin As Double, slmax As Double, lsua As Double
        Dim esi As Integer

        For isez = 0 To ve2_nropro - 1
            esi = ve3_verifica_festclt_rara_(pstep, isez, smin_li, smax_li, smin_ls, smax_ls, slmin, slmax, lsua)
            If esi Then Return False
        Next

        Return True

    End Function
End Class
