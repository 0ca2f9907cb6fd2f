' Runs serviceability checks at step pstep over the sections numbered 0 to ve2_nropro - 1. There
' are three kinds: concrete stress on the FessTenClsTrave diagram, crack opening on
' FessApeClsTrave, and concrete stress on TensClsGetto, each for the combinations named by
' TipoCaso. The per-section functions shown here read stored values through ve3_valore_tens_ and a
' limit through ve3_valore_tenslim_. They return -1 on NaN, 0 on a pass or a positive failure
' code, and set a limit-to-acting ratio. The _eseguita_ functions test whether any stored value is
' nonzero, and the _ok_ functions need every section to return 0. The ve3_prorel_ routines rescan
' the sections to collect failing and extreme ones with tags and a legend.
Option Strict On
Option Explicit On

Imports IS_MideVanBase
Imports p_CalSez
Imports IS_MideVanCond03.new03

Imports TipoDiagrammaTensione = CalveDex.Module1.TipoDiagrammaTensione
Imports TipoNormativa = CalveDex.Module1.TipoNormativa
Imports TipoCaso = CalveDex.Module1.TipoCaso

Imports System.Text

Partial Friend Class DBTravPrec


    ''' <summary>
    ''' Builds the report for the rare-combination stress check. Each section whose
    ''' ve3_verifica_festclt_rara_ result is nonzero is tagged "(1)". Then the sections with the
    ''' lowest and highest bottom-fibre and top-fibre values, and the lowest ratio, go to
    ''' ve3_prorel_aggiungi with tags "(2)" to "(6)". prog and abbr receive new arrays made from the
    ''' two lists, and desc receives the matching legend.
    ''' </summary>
    Friend Sub ve3_prorel_festclt_rara(ByVal pstep As Integer, ByRef prog() As Integer, ByRef abbr() As String, ByRef desc As String)

        ' Tensioni di fessurazione nel cls in fase fessurata - combinazione rara

        Dim fover As Boolean

        ' Entries added directly below go in pairs: position n of vprg holds a section index and
        ' position n of vabb holds its tag.
        Dim vprg As List(Of Integer) = New List(Of Integer)()
        Dim vabb As List(Of String) = New List(Of String)()
        ' Each flag decides whether its legend entry is appended to desc.
        Dim fmin, fmax, fmin_ls, fmax_ls, flmax As Boolean
        fover = False
        fmin = False
        fmax = False
        fmin_ls = False
        fmax_ls = False
        flmax = False

        Dim vsmin_li, vsmax_li As Double
        Dim vsmin_ls, vsmax_ls, vslmin, vslmax, vlsua As Double
        Dim nsmin_li, nsmax_li, nsmin_ls, nsmax_ls As Integer
        Dim nlsua_min As Integer
        ' -1 means no section has supplied a value yet. The search uses these index sentinels, not
        ' the value variables, which start at 0, to seed each extreme.
        nsmin_ls = -1
        nsmax_ls = -1
        nsmin_li = -1
        nsmax_li = -1
        nlsua_min = -1
        Dim vsmin_li_min, vsmax_li_max, vsmin_ls_min, vsmax_ls_max As Double
        Dim vlsua_min As Double
        Dim i, esito As Integer
        Dim sb As StringBuilder

        ' With no sections the loop body never runs, nothing is tagged "(1)" and every index
        ' handed to ve3_prorel_aggiungi is still -1.
        For i = 0 To ve2_nropro - 1
            esito = ve3_verifica_festclt_rara_(pstep, i, vsmin_li, vsmax_li, _
                                      vsmin_ls, vsmax_ls, vslmin, vslmax, _
                                      vlsua)
            ' Any nonzero result marks the section, including a negative one. A section with a
            ' positive code can also win an extreme afterwards, so it may be added more than once.
            If esito <> 0 Then
                vprg.Add(i)
                vabb.Add("(1)")
                fover = True
            End If
            ' Negative results skip the extreme search, so only sections with a result of 0 or
            ' above are compared.
            If esito < 0 Then Continue For

            ' The strict comparisons keep the first section that reaches an extreme. For example,
            ' minima 2.0, 1.0, 1.0 at sections 0, 1 and 2 leave index 1.
            If nsmin_li < 0 OrElse vsmin_li < vsmin_li_min Then
                nsmin_li = i
                vsmin_li_min = vsmin_li
            End If

            If nsmax_li < 0 OrElse vsmax_li > vsmax_li_max Then
                nsmax_li = i
                vsmax_li_max = vsmax_li
            End If

            If nsmin_ls < 0 OrElse vsmin_ls < vsmin_ls_min Then
                nsmin_ls = i
                vsmin_ls_min = vsmin_ls
            End If

            If nsmax_ls < 0 OrElse vsmax_ls > vsmax_ls_max Then
                nsmax_ls = i
                vsmax_ls_max = vsmax_ls
            End If

            ' The smallest ratio over all compared sections is kept, seeded by the first one.
            If nlsua_min < 0 OrElse vlsua < vlsua_min Then
                nlsua_min = i
                vlsua_min = vlsua
            End If
        Next i


        ' Every flag after these calls is set without a condition, so entries (2) to (6) always
        ' reach the legend. When no section had data the index passed is still -1, and its effect
        ' depends on ve3_prorel_aggiungi.
        ve3_prorel_aggiungi(vprg, vabb, nsmin_li, "(2)")
        fmin = True
        ve3_prorel_aggiungi(vprg, vabb, nsmax_li, "(3)")
        fmax = True
        ve3_prorel_aggiungi(vprg, vabb, nsmin_ls, "(4)")
        fmin_ls = True
        ve3_prorel_aggiungi(vprg, vabb, nsmax_ls, "(5)")
        fmax_ls = True
        ve3_prorel_aggiungi(vprg, vabb, nlsua_min, "(6)")
        flmax = True

        ' The arrays are built only after all additions, so they hold the entries in the order
        ' they were appended.
        prog = vprg.ToArray
        abbr = vabb.ToArray

        sb = New StringBuilder

        ' (1) is listed only when at least one section had a nonzero result. Every entry ends with
        ' ", " and the last pair is trimmed below.
        If fover Then sb.Append("(1) = Verifica non superata, ")
        If fmin Then sb.Append("(2) = Tensione min. lembo inf., ")
        If fmax Then sb.Append("(3) = Tensione max. lembo inf., ")
        If fmin_ls Then sb.Append("(4) = Tensione min. lembo sup., ")
        If fmax_ls Then sb.Append("(5) = Tensione max. lembo sup., ")
        If flmax Then sb.Append("(6) = Minimo rapporto fra tensione limite e agente, ")

        ' The length test keeps both character reads in range for a builder shorter than two
        ' characters. For example, "(1) = Verifica non superata, " ends up as "(1) = Verifica non
        ' superata".
        If sb.Length > 1 AndAlso _
          sb(sb.Length - 2) = ","c AndAlso _
          sb(sb.Length - 1) = " "c Then
            sb.Remove(sb.Length - 2, 2)
        End If

        desc = sb.ToString()

    End Sub


    ''' <summary>
    ''' Checks section ppro for the frequent combination. It reads the minimum and maximum values on
    ''' the bottom and top fibres of FessTenClsTrave plus its upper limit, sets lsua and returns one
    ''' of the codes listed below. Only the minima decide the code; the maxima are handed back for
    ''' the report.
    ''' </summary>
    Friend Function ve3_verifica_festclt_freq_(ByVal pstep As Integer, ByVal ppro As Integer, _
                               ByRef smin_li As Double, ByRef smax_li As Double, _
                               ByRef smin_ls As Double, ByRef smax_ls As Double, _
                               ByRef slmax As Double, _
                               ByRef lsua As Double) As Integer

        ' Restituisce:
        ' -1 : dati mancanti
        '  0 : verifica soddisfatta
        '  1 : verifica non soddisfatta: flesso inferiore
        '  2 : verifica non soddisfatta: flesso superiore
        '  3 : verifica non soddisfatta: flesso inferiore e superiore

        ' controllo stato dati:


        '******************************* modif 27/03/2017 verifica effettuata dal disegno


        smin_li = ve3_valore_tens_(TipoDiagrammaTensione.FessTenClsTrave, pstep, TipoCaso.Frequente, 0, 1, ppro)
        ' Third argument 0 fetches the value stored into smin_* and 1 the value stored into
        ' smax_*. Fourth argument 1 goes to the _li variables and 2 to the _ls ones.
        smax_li = ve3_valore_tens_(TipoDiagrammaTensione.FessTenClsTrave, pstep, TipoCaso.Frequente, 1, 1, ppro)
        smin_ls = ve3_valore_tens_(TipoDiagrammaTensione.FessTenClsTrave, pstep, TipoCaso.Frequente, 0, 2, ppro)
        smax_ls = ve3_valore_tens_(TipoDiagrammaTensione.FessTenClsTrave, pstep, TipoCaso.Frequente, 1, 2, ppro)
        ' The final 1 picks the upper limit; the TensClsGetto checks further down pass 0 to get a
        ' lower one.
        slmax = ve3_valore_tenslim_(TipoDiagrammaTensione.FessTenClsTrave, pstep, TipoCaso.Frequente, 1)

        ' NaN from any lookup counts as missing data. The NaNs already written to the out values
        ' stay there, and lsua is left as the caller passed it.
        If Double.IsNaN(smin_li) OrElse _
           Double.IsNaN(smax_li) OrElse _
           Double.IsNaN(smin_ls) OrElse _
           Double.IsNaN(smax_ls) OrElse _
           Double.IsNaN(slmax) Then

            Return -1

        End If


        '  calcolo lsuf limite di sollecitazione d'uso flessionale
        lsua = Double.PositiveInfinity

        ' The ratio uses the higher of the two fibre minima. The pass/fail flags below instead
        ' compare each fibre on its own against the same slmax.
        Dim smin As Double = Math.Max(smin_li, smin_ls)
        ' Double.Epsilon is the smallest positive Double, so only an exact zero is skipped, and
        ' lsua then stays +Infinity.
        If Math.Abs(smin) > Double.Epsilon Then

            ' Same signs give the plain ratio: smin 2.0 with slmax 3.0 gives 1.5. Opposite signs
            ' or a zero limit with smin above it, such as smin 2.0 with slmax -1.0 or 0.0, give 0.
            ' smin -1.0 with slmax 3.0 keeps +Infinity.
            If smin * slmax > 0.0R Then
                lsua = slmax / smin
            ElseIf smin > slmax Then
                lsua = 0.0R
            End If

        End If


        ' determina valore di ritorno:

        Dim b1, b2 As Boolean

        ' Each fibre fails on its own when its minimum exceeds the limit; equality passes. For
        ' example, smin_li 4.0, smin_ls 1.0 and slmax 3.0 set only b1 and return 1, while lsua is
        ' 3.0 / 4.0 = 0.75.
        b1 = smin_li > slmax
        b2 = smin_ls > slmax

        If b1 AndAlso b2 Then

            Return 3

        ElseIf b1 Then

            Return 1

        ElseIf b2 Then

            Return 2

        End If

        Return 0   ' ok

    End Function

    ''' <summary>
    ''' Returns True at the first stored min or max value of the frequent FessTenClsTrave diagram,
    ''' on either fibre of any section, whose magnitude exceeds NULLO_generico. Returns False when
    ''' there are no sections or every value lies within that tolerance of zero.
    ''' </summary>
    Friend Function ve3_verifica_festclt_freq_eseguita_(ByVal pstep As Integer) As Boolean

        If ve2_nropro <= 0 Then

            Return False
        End If

        Dim i, j, k As Integer
        Dim val As Double

        For i = 0 To ve2_nropro - 1

            ' j picks min or max and k picks the fibre, the same indices that
            ' ve3_verifica_festclt_freq_ reads.
            For j = 0 To 1 ' tutte le tensioni sui lembi sono precalcolate
                For k = 1 To 2

                    val = ve3_valore_tens_(TipoDiagrammaTensione.FessTenClsTrave, pstep, TipoCaso.Frequente, j, k, i)

                    ' Math.Abs of NaN fails this comparison, so a missing value counts the same as
                    ' zero here.
                    If Math.Abs(val) > NULLO_generico Then

                        Return True
                    End If

                Next k
            Next j

        Next i

        Return False

    End Function

    ''' <summary>
    ''' Returns True only when there is at least one section and ve3_verifica_festclt_freq_ returns
    ''' 0 for each of them. The out values are thrown away.
    ''' </summary>
    Friend Function ve3_verifica_festclt_freq_ok_(ByVal pstep As Integer) As Boolean

        If ve2_nropro <= 0 Then

            Return False

        End If


        Dim i, j As Integer
        Dim dmin_li, dmax_li, dmin_ls, dmax_ls, dlmax, dlsua As Double


        For i = 0 To ve2_nropro - 1

            j = ve3_verifica_festclt_freq_(pstep, i, _
                                       dmin_li, dmax_li, _
                                       dmin_ls, dmax_ls, _
                                       dlmax, dlsua)

            ' A failure code and a -1 for missing data both end the scan with False at the first
            ' such section.
            If j <> 0 Then

                Return False

            End If
        Next i

        Return True

    End Function
    ''' <summary>
    ''' Frequent-combination counterpart of the rare report, driven by ve3_verifica_festclt_freq_.
    ''' The flags, tags "(1)" to "(6)" and legend text are the same as in the rare routine.
    ''' </summary>
    Friend Sub ve3_prorel_festclt_freq(ByVal pstep As Integer, ByRef prog() As Integer, ByRef abbr() As String, ByRef desc As String)


        Dim fover As Boolean

        Dim vprg As List(Of Integer) = New List(Of Integer)()
        Dim vabb As List(Of String) = New List(Of String)()
        Dim fmin, fmax, fmin_ls, fmax_ls, flmax As Boolean
        fover = False
        fmin = False
        fmax = False
        fmin_ls = False
        fmax_ls = False
        flmax = False

        Dim vsmin_li, vsmax_li As Double
        Dim vsmin_ls, vsmax_ls, vslmax, vlsua As Double
        Dim nsmin_li, nsmax_li, nsmin_ls, nsmax_ls As Integer
        Dim nlsua_min As Integer
        nsmin_ls = -1
        nsmax_ls = -1
        nsmin_li = -1
        nsmax_li = -1
        nlsua_min = -1
        Dim vsmin_li_min, vsmax_li_max, vsmin_ls_min, vsmax_ls_max As Double
        Dim vlsua_min As Double
        Dim i, esito As Integer
        Dim sb As StringBuilder

        For i = 0 To ve2_nropro - 1
            esito = ve3_verifica_festclt_freq_(pstep, i, vsmin_li, vsmax_li, _
                                          vsmin_ls, vsmax_ls, vslmax, _
                                          vlsua)
            ' Codes 1, 2 and 3 and also -1 are tagged "(1)", which matches the sections that make
            ' ve3_verifica_festclt_freq_ok_ return False.
            If esito <> 0 Then
                vprg.Add(i)
                vabb.Add("(1)")
                fover = True
            End If
            If esito < 0 Then Continue For

            ' A negative index means no section has been seen yet, so the first section with
            ' data seeds each extreme; a section with missing data (-1) skipped the search above.
            ' The comparisons are strict, so ties keep the lowest section index.
            If nsmin_li < 0 OrElse vsmin_li < vsmin_li_min Then
                nsmin_li = i
                vsmin_li_min = vsmin_li
            End If

            If nsmax_li < 0 OrElse vsmax_li > vsmax_li_max Then
                nsmax_li = i
                vsmax_li_max = vsmax_li
            End If

            If nsmin_ls < 0 OrElse vsmin_ls < vsmin_ls_min Then
                nsmin_ls = i
                vsmin_ls_min = vsmin_ls
            End If

            If nsmax_ls < 0 OrElse vsmax_ls > vsmax_ls_max Then
                nsmax_ls = i
                vsmax_ls_max = vsmax_ls
            End If

            ' A ratio of 0, given when the limit is crossed with opposite signs, wins this search
            ' over any positive ratio. A +Infinity ratio from a zero minimum is kept only when no
            ' section had a finite one.
            If nlsua_min < 0 OrElse vlsua < vlsua_min Then
                nlsua_min = i
                vlsua_min = vlsua
            End If
        Next i


        ' Tags here must agree with the legend texts appended below; changing a tag means changing
        ' its text too.
        ve3_prorel_aggiungi(vprg, vabb, nsmin_li, "(2)")
        fmin = True
        ve3_prorel_aggiungi(vprg, vabb, nsmax_li, "(3)")
        fmax = True
        ve3_prorel_aggiungi(vprg, vabb, nsmin_ls, "(4)")
        fmin_ls = True
        ve3_prorel_aggiungi(vprg, vabb, nsmax_ls, "(5)")
        fmax_ls = True
        ve3_prorel_aggiungi(vprg, vabb, nlsua_min, "(6)")
        flmax = True

        prog = vprg.ToArray
        abbr = vabb.ToArray

        sb = New StringBuilder

        If fover Then sb.Append("(1) = Verifica non superata, ")
        If fmin Then sb.Append("(2) = Tensione min. lembo inf., ")
        If fmax Then sb.Append("(3) = Tensione max. lembo inf., ")
        If fmin_ls Then sb.Append("(4) = Tensione min. lembo sup., ")
        If fmax_ls Then sb.Append("(5) = Tensione max. lembo sup., ")
        If flmax Then sb.Append("(6) = Minimo rapporto fra tensione limite e agente, ")

        ' Strips the ", " left by the last legend entry.
        If sb.Length > 1 AndAlso _
          sb(sb.Length - 2) = ","c AndAlso _
          sb(sb.Length - 1) = " "c Then
            sb.Remove(sb.Length - 2, 2)
        End If

        desc = sb.ToString()

    End Sub


    ''' <summary>
    ''' Quasi-permanent version of ve3_verifica_festclt_freq_. It reads the Quasi_Permanente values
    ''' of FessTenClsTrave and their upper limit, with the same codes, NaN rule and lsua rules.
    ''' </summary>
    Friend Function ve3_verifica_festclt_qperm_(ByVal pstep As Integer, ByVal ppro As Integer, _
                   ByRef smin_li As Double, ByRef smax_li As Double, _
                   ByRef smin_ls As Double, ByRef smax_ls As Double, _
                   ByRef slmax As Double, _
                   ByRef lsua As Double) As Integer

        ' Restituisce:
        ' -1 : dati mancanti
        '  0 : verifica soddisfatta
        '  1 : verifica non soddisfatta: flesso inferiore
        '  2 : verifica non soddisfatta: flesso superiore
        '  3 : verifica non soddisfatta: flesso inferiore e superiore

        ' controllo stato dati:


        smin_li = ve3_valore_tens_(TipoDiagrammaTensione.FessTenClsTrave, pstep, TipoCaso.Quasi_Permanente, 0, 1, ppro)
        ' As in the frequent check, 0 and 1 pick min and max, and the next argument 1 or 2 picks
        ' the _li or _ls fibre.
        smax_li = ve3_valore_tens_(TipoDiagrammaTensione.FessTenClsTrave, pstep, TipoCaso.Quasi_Permanente, 1, 1, ppro)

        smin_ls = ve3_valore_tens_(TipoDiagrammaTensione.FessTenClsTrave, pstep, TipoCaso.Quasi_Permanente, 0, 2, ppro)
        smax_ls = ve3_valore_tens_(TipoDiagrammaTensione.FessTenClsTrave, pstep, TipoCaso.Quasi_Permanente, 1, 2, ppro)

        ' The final 1 selects the upper limit that both fibre minima are compared against.
        slmax = ve3_valore_tenslim_(TipoDiagrammaTensione.FessTenClsTrave, pstep, TipoCaso.Quasi_Permanente, 1)

        ' The method returns here before lsua is assigned, so a caller must not use lsua after a
        ' -1.
        If Double.IsNaN(smin_li) OrElse _
           Double.IsNaN(smax_li) OrElse _
           Double.IsNaN(smin_ls) OrElse _
           Double.IsNaN(smax_ls) OrElse _
           Double.IsNaN(slmax) Then

            Return -1

        End If


        '  calcolo lsuf limite di sollecitazione d'uso flessionale
        lsua = Double.PositiveInfinity

        ' The ratio uses the larger of the two minima: -2.0 and 1.0 give smin 1.0.
        Dim smin As Double = Math.Max(smin_li, smin_ls)
        If Math.Abs(smin) > Double.Epsilon Then

            ' smin 1.0 with slmax -0.5 has a negative product and 1.0 > -0.5, so lsua becomes 0.
            ' If that 1.0 came from the top fibre, the section also returns 2 below.
            If smin * slmax > 0.0R Then
                lsua = slmax / smin
            ElseIf smin > slmax Then
                lsua = 0.0R
            End If

        End If


        ' determina valore di ritorno:

        Dim b1, b2 As Boolean

        ' Only the minima are compared. Since NaN was rejected above, both comparisons are on real
        ' numbers.
        b1 = smin_li > slmax
        b2 = smin_ls > slmax

        If b1 AndAlso b2 Then

            Return 3

        ElseIf b1 Then

            Return 1

        ElseIf b2 Then

            Return 2

        End If

        Return 0   ' ok

    End Function
    ''' <summary>
    ''' Quasi-permanent twin of ve3_verifica_festclt_freq_eseguita_: the same four values per
    ''' section are scanned, and the first one beyond NULLO_generico returns True.
    ''' </summary>
    Friend Function ve3_verifica_festclt_qperm_eseguita_(ByVal pstep As Integer) As Boolean

        If ve2_nropro <= 0 Then

            Return False
        End If

        Dim i, j, k As Integer
        Dim val As Double

        For i = 0 To ve2_nropro - 1

            For j = 0 To 1 ' tutte le tensioni sui lembi sono precalcolate
                For k = 1 To 2

                    ' A NaN value here counts as zero because the comparison below fails for it.
                    val = ve3_valore_tens_(TipoDiagrammaTensione.FessTenClsTrave, pstep, TipoCaso.Quasi_Permanente, j, k, i)

                    If Math.Abs(val) > NULLO_generico Then

                        Return True
                    End If

                Next k
            Next j

        Next i

        Return False

    End Function

    ''' <summary>
    ''' Returns True only if there is at least one section and each one gives 0 from
    ''' ve3_verifica_festclt_qperm_. Missing data (-1) fails the same way as a positive code.
    ''' </summary>
    Friend Function ve3_verifica_festclt_qperm_ok_(ByVal pstep As Integer) As Boolean

        If ve2_nropro <= 0 Then

            Return False

        End If


        Dim i, j As Integer
        Dim dmin_li, dmax_li, dmin_ls, dmax_ls, dlmax, dlsua As Double


        For i = 0 To ve2_nropro - 1

            j = ve3_verifica_festclt_qperm_(pstep, i, _
                                       dmin_li, dmax_li, _
                                       dmin_ls, dmax_ls, _
                                       dlmax, dlsua)

            ' Exits at the first nonzero result without checking the remaining sections.
            If j <> 0 Then

                Return False

            End If
        Next i

        Return True

    End Function
    ''' <summary>
    ''' Quasi-permanent report built the same way as the frequent one, from
    ''' ve3_verifica_festclt_qperm_ results.
    ''' </summary>
    Friend Sub ve3_prorel_festclt_qperm(ByVal pstep As Integer, ByRef prog() As Integer, ByRef abbr() As String, ByRef desc As String)


        Dim fover As Boolean

        Dim vprg As List(Of Integer) = New List(Of Integer)()
        Dim vabb As List(Of String) = New List(Of String)()
        Dim fmin, fmax, fmin_ls, fmax_ls, flmax As Boolean
        fover = False
        fmin = False
        fmax = False
        fmin_ls = False
        fmax_ls = False
        flmax = False

        Dim vsmin_li, vsmax_li As Double
        Dim vsmin_ls, vsmax_ls, vslmax, vlsua As Double
        Dim nsmin_li, nsmax_li, nsmin_ls, nsmax_ls As Integer
        Dim nlsua_min As Integer
        nsmin_ls = -1
        nsmax_ls = -1
        nsmin_li = -1
        nsmax_li = -1
        nlsua_min = -1
        Dim vsmin_li_min, vsmax_li_max, vsmin_ls_min, vsmax_ls_max As Double
        Dim vlsua_min As Double
        Dim i, esito As Integer
        Dim sb As StringBuilder

        For i = 0 To ve2_nropro - 1
            esito = ve3_verifica_festclt_qperm_(pstep, i, vsmin_li, vsmax_li, _
                                          vsmin_ls, vsmax_ls, vslmax, _
                                          vlsua)
            ' Failing and missing-data sections are both tagged "(1)" before the extreme search.
            If esito <> 0 Then
                vprg.Add(i)
                vabb.Add("(1)")
                fover = True
            End If
            ' Skipping negative results keeps NaN values out of the comparisons below, where every
            ' comparison with NaN would be false.
            If esito < 0 Then Continue For

            ' Ties keep the earlier section because the comparisons are strict.
            If nsmin_li < 0 OrElse vsmin_li < vsmin_li_min Then
                nsmin_li = i
                vsmin_li_min = vsmin_li
            End If

            If nsmax_li < 0 OrElse vsmax_li > vsmax_li_max Then
                nsmax_li = i
                vsmax_li_max = vsmax_li
            End If

            If nsmin_ls < 0 OrElse vsmin_ls < vsmin_ls_min Then
                nsmin_ls = i
                vsmin_ls_min = vsmin_ls
            End If

            If nsmax_ls < 0 OrElse vsmax_ls > vsmax_ls_max Then
                nsmax_ls = i
                vsmax_ls_max = vsmax_ls
            End If

            ' For example, ratios 1.5, 0.75 and +Infinity over three sections leave index 1.
            If nlsua_min < 0 OrElse vlsua < vlsua_min Then
                nlsua_min = i
                vlsua_min = vlsua
            End If
        Next i


        ' Tags "(2)" to "(6)" keep the same meaning as in the other stress reports, so the shared
        ' legend texts below apply unchanged.
        ve3_prorel_aggiungi(vprg, vabb, nsmin_li, "(2)")
        fmin = True
        ve3_prorel_aggiungi(vprg, vabb, nsmax_li, "(3)")
        fmax = True
        ve3_prorel_aggiungi(vprg, vabb, nsmin_ls, "(4)")
        fmin_ls = True
        ve3_prorel_aggiungi(vprg, vabb, nsmax_ls, "(5)")
        fmax_ls = True
        ve3_prorel_aggiungi(vprg, vabb, nlsua_min, "(6)")
        flmax = True

        prog = vprg.ToArray
        abbr = vabb.ToArray

        sb = New StringBuilder

        If fover Then sb.Append("(1) = Verifica non superata, ")
        If fmin Then sb.Append("(2) = Tensione min. lembo inf., ")
        If fmax Then sb.Append("(3) = Tensione max. lembo inf., ")
        If fmin_ls Then sb.Append("(4) = Tensione min. lembo sup., ")
        If fmax_ls Then sb.Append("(5) = Tensione max. lembo sup., ")
        If flmax Then sb.Append("(6) = Minimo rapporto fra tensione limite e agente, ")

        ' Trims the trailing ", " of the last entry; the length test keeps the reads in range.
        If sb.Length > 1 AndAlso _
          sb(sb.Length - 2) = ","c AndAlso _
          sb(sb.Length - 1) = " "c Then
            sb.Remove(sb.Length - 2, 2)
        End If

        desc = sb.ToString()

    End Sub

    '******************************* modif 01/06/2017 apertura verifica effettuata dal disegno

    Friend Function ve3_verifica_fesaclt_freq_(ByVal pstep As Integer, ByVal ppro As Integer, _
                           ByRef amax_li As Double, ByRef amax_ls As Double, _
                           ByRef almax As Double, ByRef lsua As Double) As Integer

        ' Restituisce:
        ' -1 : dati mancanti
        '  0 : verifica soddisfatta
        '  1 : verifica non soddisfatta: flesso inferiore
        '  2 : verifica non soddisfatta: flesso superiore
        '  3 : verifica non soddisfatta: flesso inferiore e superiore


        ' apertura in frequente: ESTRAZIONE VALORI disegno:

        amax_li = ve3_valore_tens_(TipoDiagrammaTensione.FessApeClsTrave, pstep, TipoCaso.Frequente, 1, 1, ppro)
        ' Crack opening reads only maximum values (third argument 1). Fibre 1 goes into amax_li
        ' and fibre 2 into amax_ls; almax receives the upper opening limit.
        amax_ls = ve3_valore_tens_(TipoDiagrammaTensione.FessApeClsTrave, pstep, TipoCaso.Frequente, 1, 2, ppro)
        almax = ve3_valore_tenslim_(TipoDiagrammaTensione.FessApeClsTrave, pstep, TipoCaso.Frequente, 1)

        ' NaN in either opening or in the limit returns -1 before lsua is touched.
        If Double.IsNaN(amax_li) OrElse _
           Double.IsNaN(amax_ls) OrElse _
           Double.IsNaN(almax) Then

            Return -1

        End If

        '  calcolo lsuf limite di sollecitazione d'uso flessionale
        lsua = Double.PositiveInfinity

        ' The ratio uses the larger of the two openings. For example, amax_li 0.2 and amax_ls 0.1
        ' with almax 0.3 give lsua 1.5, and since neither exceeds 0.3 the result is 0.
        Dim amax As Double = Math.Max(amax_li, amax_ls)
        If Math.Abs(amax) > Double.Epsilon Then

            ' An opening whose sign differs from a nonzero limit, or that faces a zero limit,
            ' gives 0 when it is above the limit and otherwise keeps +Infinity. A zero opening
            ' also keeps +Infinity.
            If amax * almax > 0.0R Then
                lsua = almax / amax
            ElseIf amax > almax Then
                lsua = 0.0R
            End If

        End If


        ' determina valore di ritorno:

        Dim b1, b2 As Boolean


        ' Each fibre is tested on its own against almax. For example, 0.35 at the bottom and 0.1
        ' at the top against 0.3 return 1.
        b1 = amax_li > almax
        b2 = amax_ls > almax

        If b1 AndAlso b2 Then

            Return 3

        ElseIf b1 Then

            Return 1

        ElseIf b2 Then

            Return 2

        End If

        Return 0   ' ok

    End Function

    ''' <summary>
    ''' Returns True as soon as a maximum opening on either fibre of any section exceeds
    ''' NULLO_generico in magnitude. Minima are not scanned because the opening check never reads
    ''' them.
    ''' </summary>
    Friend Function ve3_verifica_fesaclt_freq_eseguita_(ByVal pstep As Integer) As Boolean

        If ve2_nropro <= 0 Then

            Return False
        End If

        Dim i, j As Integer
        Dim val As Double

        For i = 0 To ve2_nropro - 1

            ' apertura lembo inf e sup
            For j = 1 To 2
                ' The third argument is fixed at 1 (maximum) and j walks the two fibres.
                val = ve3_valore_tens_(TipoDiagrammaTensione.FessApeClsTrave, pstep, TipoCaso.Frequente, 1, j, i)
                If Math.Abs(val) > NULLO_generico Then

                    Return True
                End If
            Next j


        Next i

        Return False

    End Function

    ''' <summary>
    ''' Returns True only with at least one section and a 0 result from ve3_verifica_fesaclt_freq_
    ''' for each one. A -1 for missing data fails too.
    ''' </summary>
    Friend Function ve3_verifica_fesaclt_freq_ok_(ByVal pstep As Integer) As Boolean

        If ve2_nropro <= 0 Then

            Return False

        End If

        Dim i, j As Integer
        Dim dmax_li, dmax_ls, dlmax, dlsua As Double

        For i = 0 To ve2_nropro - 1

            j = ve3_verifica_fesaclt_freq_(pstep, i, _
                                       dmax_li, dmax_ls, _
                                       dlmax, dlsua)

            If j <> 0 Then

                Return False

            End If
        Next i

        Return True

    End Function


    ''' <summary>
    ''' Report for the frequent crack-opening check with four tags. "(1)" marks any nonzero result,
    ''' and "(2)" to "(4)" mark the largest bottom opening, the largest top opening and the smallest
    ''' ratio. There is no minimum search because the check returns only maxima.
    ''' </summary>
    Friend Sub ve3_prorel_fesaclt_freq(ByVal pstep As Integer, ByRef prog() As Integer, ByRef abbr() As String, ByRef desc As String)


        Dim fover As Boolean

        Dim vprg As List(Of Integer) = New List(Of Integer)()
        Dim vabb As List(Of String) = New List(Of String)()
        Dim fmax, fmax_ls, flmax As Boolean
        fover = False
        fmax = False
        fmax_ls = False
        flmax = False

        Dim vamax_li, vamax_ls, valmax, vlsua As Double
        Dim namax_li, namax_ls, nlsua_min As Integer
        ' -1 means no section with data has been compared yet; the value variables start at 0 and
        ' are not used until then.
        namax_ls = -1
        namax_li = -1
        nlsua_min = -1
        Dim vamax_li_max, vamax_ls_max, vlsua_min As Double
        Dim i, esito As Integer
        Dim sb As StringBuilder

        For i = 0 To ve2_nropro - 1
            esito = ve3_verifica_fesaclt_freq_(pstep, i, vamax_li, vamax_ls, _
                                          valmax, vlsua)
            ' Missing-data sections are tagged as failed here but are left out of the search
            ' below.
            If esito <> 0 Then
                vprg.Add(i)
                vabb.Add("(1)")
                fover = True
            End If
            If esito < 0 Then Continue For

            ' The strict > keeps the first section with the largest opening. For example, openings
            ' 0.1, 0.3 and 0.3 give index 1.
            If namax_li < 0 OrElse vamax_li > vamax_li_max Then
                namax_li = i
                vamax_li_max = vamax_li
            End If

            If namax_ls < 0 OrElse vamax_ls > vamax_ls_max Then
                namax_ls = i
                vamax_ls_max = vamax_ls
            End If


            ' An infinite ratio from a zero opening cannot displace a finite one.
            If nlsua_min < 0 OrElse vlsua < vlsua_min Then
                nlsua_min = i
                vlsua_min = vlsua
            End If
        Next i

        ' The three legend flags are set whatever index was found, so entries (2) to (4) always
        ' appear in desc.
        ve3_prorel_aggiungi(vprg, vabb, namax_li, "(2)")
        fmax = True
        ve3_prorel_aggiungi(vprg, vabb, namax_ls, "(3)")
        fmax_ls = True
        ve3_prorel_aggiungi(vprg, vabb, nlsua_min, "(4)")
        flmax = True

        prog = vprg.ToArray
        abbr = vabb.ToArray

        sb = New StringBuilder

        If fover Then sb.Append("(1) = Verifica non superata, ")
        If fmax Then sb.Append("(2) = Apertura max. lembo inf., ")
        If fmax_ls Then sb.Append("(3) = Apertura max. lembo sup., ")
        If flmax Then sb.Append("(4) = Minimo rapporto fra apertura limite e agente, ")

        ' Drops the ", " that follows the last legend entry.
        If sb.Length > 1 AndAlso _
          sb(sb.Length - 2) = ","c AndAlso _
          sb(sb.Length - 1) = " "c Then
            sb.Remove(sb.Length - 2, 2)
        End If

        desc = sb.ToString()

    End Sub

    ''' <summary>
    ''' Quasi-permanent crack-opening check for section ppro. It uses the same reads, NaN rule,
    ''' ratio rules and codes as ve3_verifica_fesaclt_freq_, applied to Quasi_Permanente values and
    ''' limit.
    ''' </summary>
    Friend Function ve3_verifica_fesaclt_qperm_(ByVal pstep As Integer, ByVal ppro As Integer, _
                           ByRef amax_li As Double, ByRef amax_ls As Double, _
                           ByRef almax As Double, ByRef lsua As Double) As Integer

        ' Restituisce:
        ' -1 : dati mancanti
        '  0 : verifica soddisfatta
        '  1 : verifica non soddisfatta: flesso inferiore
        '  2 : verifica non soddisfatta: flesso superiore
        '  3 : verifica non soddisfatta: flesso inferiore e superiore


        amax_li = ve3_valore_tens_(TipoDiagrammaTensione.FessApeClsTrave, pstep, TipoCaso.Quasi_Permanente, 1, 1, ppro)
        ' Bottom-fibre (1) and top-fibre (2) maxima; the minima are not read by this check.
        amax_ls = ve3_valore_tens_(TipoDiagrammaTensione.FessApeClsTrave, pstep, TipoCaso.Quasi_Permanente, 1, 2, ppro)
        ' The final 1 picks the upper opening limit.
        almax = ve3_valore_tenslim_(TipoDiagrammaTensione.FessApeClsTrave, pstep, TipoCaso.Quasi_Permanente, 1)

        ' Any NaN gives -1, and lsua keeps the caller's value.
        If Double.IsNaN(amax_li) OrElse _
           Double.IsNaN(amax_ls) OrElse _
           Double.IsNaN(almax) Then

            Return -1

        End If

        '  calcolo lsuf limite di sollecitazione d'uso flessionale
        lsua = Double.PositiveInfinity

        ' The larger opening drives the ratio. For example, 0.25 and 0.05 against almax 0.2 give
        ' lsua 0.8 and code 1.
        Dim amax As Double = Math.Max(amax_li, amax_ls)
        If Math.Abs(amax) > Double.Epsilon Then

            ' A zero or opposite-sign limit gives 0 only when the opening is above it; otherwise
            ' lsua stays +Infinity.
            If amax * almax > 0.0R Then
                lsua = almax / amax
            ElseIf amax > almax Then
                lsua = 0.0R
            End If

        End If


        ' determina valore di ritorno:

        Dim b1, b2 As Boolean


        ' Equality with the limit passes, because only a strictly larger opening fails.
        b1 = amax_li > almax
        b2 = amax_ls > almax

        If b1 AndAlso b2 Then

            Return 3

        ElseIf b1 Then

            Return 1

        ElseIf b2 Then

            Return 2

        End If

        Return 0   ' ok

    End Function
    ''' <summary>
    ''' Scans both fibres' quasi-permanent maximum openings and returns True at the first one whose
    ''' magnitude is beyond NULLO_generico. With no sections it returns False.
    ''' </summary>
    Friend Function ve3_verifica_fesaclt_qperm_eseguita_(ByVal pstep As Integer) As Boolean

        If ve2_nropro <= 0 Then

            Return False
        End If

        Dim i, j As Integer
        Dim val As Double

        For i = 0 To ve2_nropro - 1

            ' apertura lembo inf e sup
            For j = 1 To 2
                ' NaN fails the test below and so counts as not computed.
                val = ve3_valore_tens_(TipoDiagrammaTensione.FessApeClsTrave, pstep, TipoCaso.Quasi_Permanente, 1, j, i)
                If Math.Abs(val) > NULLO_generico Then

                    Return True
                End If
            Next j


        Next i

        Return False

    End Function

    ''' <summary>
    ''' Returns True only if there is at least one section and every section passes
    ''' ve3_verifica_fesaclt_qperm_ with 0.
    ''' </summary>
    Friend Function ve3_verifica_fesaclt_qperm_ok_(ByVal pstep As Integer) As Boolean

        If ve2_nropro <= 0 Then

            Return False

        End If

        Dim i, j As Integer
        Dim dmax_li, dmax_ls, dlmax, dlsua As Double

        For i = 0 To ve2_nropro - 1

            ' The four out values are read into locals and never used; only the result code
            ' matters.
            j = ve3_verifica_fesaclt_qperm_(pstep, i, _
                                       dmax_li, dmax_ls, _
                                       dlmax, dlsua)

            If j <> 0 Then

                Return False

            End If
        Next i

        Return True

    End Function

    ''' <summary>
    ''' Quasi-permanent crack-opening report with the same tags, searches and legend as the frequent
    ''' one.
    ''' </summary>
    Friend Sub ve3_prorel_fesaclt_qperm(ByVal pstep As Integer, ByRef prog() As Integer, ByRef abbr() As String, ByRef desc As String)


        Dim fover As Boolean

        Dim vprg As List(Of Integer) = New List(Of Integer)()
        Dim vabb As List(Of String) = New List(Of String)()
        Dim fmax, fmax_ls, flmax As Boolean
        fover = False
        fmax = False
        fmax_ls = False
        flmax = False

        Dim vamax_li, vamax_ls, valmax, vlsua As Double
        Dim namax_li, namax_ls, nlsua_min As Integer
        namax_ls = -1
        namax_li = -1
        nlsua_min = -1
        Dim vamax_li_max, vamax_ls_max, vlsua_min As Double
        Dim i, esito As Integer
        Dim sb As StringBuilder

        For i = 0 To ve2_nropro - 1
            esito = ve3_verifica_fesaclt_qperm_(pstep, i, vamax_li, vamax_ls, _
                                           valmax, vlsua)
            ' Codes 1 to 3 and -1 all add the section with tag "(1)".
            If esito <> 0 Then
                vprg.Add(i)
                vabb.Add("(1)")
                fover = True
            End If
            If esito < 0 Then Continue For

            ' The first section seeds the maximum; later ones replace it only when strictly
            ' larger.
            If namax_li < 0 OrElse vamax_li > vamax_li_max Then
                namax_li = i
                vamax_li_max = vamax_li
            End If

            If namax_ls < 0 OrElse vamax_ls > vamax_ls_max Then
                namax_ls = i
                vamax_ls_max = vamax_ls
            End If


            ' The smallest ratio wins, so a 0 ratio from a limit crossed with opposite signs beats
            ' any positive one.
            If nlsua_min < 0 OrElse vlsua < vlsua_min Then
                nlsua_min = i
                vlsua_min = vlsua
            End If
        Next i


        ' The index may still be -1 when no section had data; the call is made regardless.
        ve3_prorel_aggiungi(vprg, vabb, namax_li, "(2)")
        fmax = True
        ve3_prorel_aggiungi(vprg, vabb, namax_ls, "(3)")
        fmax_ls = True
        ve3_prorel_aggiungi(vprg, vabb, nlsua_min, "(4)")
        flmax = True

        prog = vprg.ToArray
        abbr = vabb.ToArray

        sb = New StringBuilder

        If fover Then sb.Append("(1) = Verifica non superata, ")
        If fmax Then sb.Append("(2) = Apertura max. lembo inf., ")
        If fmax_ls Then sb.Append("(3) = Apertura max. lembo sup., ")
        If flmax Then sb.Append("(4) = Minimo rapporto fra apertura limite e agente, ")

        ' Removes the separator left after the last legend entry.
        If sb.Length > 1 AndAlso _
          sb(sb.Length - 2) = ","c AndAlso _
          sb(sb.Length - 1) = " "c Then
            sb.Remove(sb.Length - 2, 2)
        End If

        desc = sb.ToString()

    End Sub

    ''' <summary>
    ''' Checks one section's TensClsGetto stress in the rare combination. Unlike the crack checks,
    ''' it reads one value pair (fibre argument 0), compares the minimum against a lower limit and
    ''' has only the codes -1, 0 and 1. smax is returned only for the report.
    ''' </summary>
    Friend Function ve3_verifica_tensclg_rara_(ByVal pstep As Integer, ByVal ppro As Integer, _
                                ByRef smin As Double, ByRef smax As Double, _
                                ByRef slmin As Double, _
                                ByRef lsua As Double) As Integer

        ' Restituisce:
        ' -1 : dati mancanti
        '  0 : verifica soddisfatta
        '  1 : verifica non soddisfatta: tensione inferiore al limite


        ' estrae tensione e tensione limite  dal disegno
        smin = ve3_valore_tens_(TipoDiagrammaTensione.TensClsGetto, pstep, TipoCaso.Rara, 0, 0, ppro)
        ' 0 and 1 in the third argument give the min and max value; the fourth argument is 0 for
        ' this diagram.
        smax = ve3_valore_tens_(TipoDiagrammaTensione.TensClsGetto, pstep, TipoCaso.Rara, 1, 0, ppro)
        ' The final 0 picks the lower limit, which smin must not fall below.
        slmin = ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsGetto, pstep, TipoCaso.Rara, 0)

        ' Any NaN gives -1 before lsua is set, so the caller's lsua is left as it was.
        If Double.IsNaN(smin) OrElse _
           Double.IsNaN(smax) OrElse _
           Double.IsNaN(slmin) Then

            Return -1

        End If


        '  calcolo lsus limite di sollecitazione d'uso flessionale
        lsua = Double.PositiveInfinity

        ' A smin of exactly zero leaves lsua at +Infinity.
        If Math.Abs(smin) > Double.Epsilon Then

            ' With the same signs, smin -10 and slmin -15 give 1.5 and pass, while smin -20 gives
            ' 0.75 and fails. With both positive, smin 10 and slmin 15 give 1.5 yet fail, so a
            ' ratio above 1 alone does not mean a pass. Opposite signs give 0 when smin is below
            ' the limit and keep +Infinity otherwise.
            If smin * slmin > 0.0R Then
                lsua = slmin / smin
            ElseIf smin < slmin Then
                lsua = 0.0R
            End If

        End If

        ' determina valore di ritorno:

        Dim b As Boolean


        ' Fails only strictly below the limit, so equality passes.
        b = smin < slmin

        If b Then

            Return 1

        End If

        Return 0   ' ok

    End Function
    ''' <summary>
    ''' Returns True at the first rare-combination TensClsGetto min or max value, in any section,
    ''' whose magnitude exceeds NULLO_generico. Returns False with no sections.
    ''' </summary>
    Friend Function ve3_verifica_tensclg_rara_eseguita_(ByVal pstep As Integer) As Boolean

        If ve2_nropro <= 0 Then

            Return False
        End If

        Dim i, j As Integer
        Dim val As Double

        For i = 0 To ve2_nropro - 1

            ' tensione min e max
            For j = 0 To 1
                ' A NaN value fails this test and counts as zero.
                val = ve3_valore_tens_(TipoDiagrammaTensione.TensClsGetto, pstep, TipoCaso.Rara, j, 0, i)
                If Math.Abs(val) > NULLO_generico Then

                    Return True
                End If
            Next j


        Next i

        Return False

    End Function

    ''' <summary>
    ''' Returns True only with at least one section, and only when ve3_verifica_tensclg_rara_
    ''' returns 0 for each one.
    ''' </summary>
    Friend Function ve3_verifica_tensclg_rara_ok_(ByVal pstep As Integer) As Boolean

        If ve2_nropro <= 0 Then

            Return False

        End If

        Dim i, j As Integer
        Dim dmin, dmax, dlmin, dlsua As Double

        For i = 0 To ve2_nropro - 1

            ' A -1 from missing data stops the scan with False just like a failure.
            j = ve3_verifica_tensclg_rara_(pstep, i, _
                                        dmin, dmax, _
                                        dlmin, dlsua)

            If j <> 0 Then

                Return False

            End If
        Next i

        Return True

    End Function
    ''' <summary>
    ''' Report for the rare TensClsGetto check. "(1)" marks each nonzero result, then the lowest
    ''' smin, the highest smax and the lowest ratio are tagged "(2)" to "(4)". smax appears only in
    ''' this report, not in the pass/fail outcome.
    ''' </summary>
    Friend Sub ve3_prorel_tensclg_rara(ByVal pstep As Integer, ByRef prog() As Integer, ByRef abbr() As String, ByRef desc As String)

        ' Tensione di compressione nel CLS   -  rara

        Dim fover As Boolean

        Dim vprg As List(Of Integer) = New List(Of Integer)()
        Dim vabb As List(Of String) = New List(Of String)()
        Dim fmin, fmax, flmin As Boolean
        fover = False
        fmin = False
        fmax = False
        flmin = False

        Dim vsmin, vsmax, vslmin, vlsua As Double
        Dim nsmin_min, nsmax_max, nlsua_min As Integer
        ' The -1 sentinels, not the value variables that start at 0, mark that no extreme has been
        ' found yet.
        nsmin_min = -1
        nsmax_max = -1
        nlsua_min = -1
        Dim vsmin_min, vsmax_max, vlsua_min As Double
        Dim i, esito As Integer
        Dim sb As StringBuilder

        For i = 0 To ve2_nropro - 1
            esito = ve3_verifica_tensclg_rara_(pstep, i, vsmin, vsmax, _
                                          vslmin, vlsua)
            ' A -1 result is tagged "(1)" as well, so missing data shows in the report as a failed
            ' check.
            If esito <> 0 Then
                vprg.Add(i)
                vabb.Add("(1)")
                fover = True
            End If
            If esito < 0 Then Continue For

            ' With smin -10, -20 and -20 in sections 0 to 2, index 1 is kept because ties do not
            ' replace the earlier section.
            If nsmin_min < 0 OrElse vsmin < vsmin_min Then
                nsmin_min = i
                vsmin_min = vsmin
            End If

            ' The strict > keeps the first section with the highest smax.
            If nsmax_max < 0 OrElse vsmax > vsmax_max Then
                nsmax_max = i
                vsmax_max = vsmax
            End If

            ' An infinite ratio from a zero smin cannot displace a finite one.
            If nlsua_min < 0 OrElse vlsua < vlsua_min Then
                nlsua_min = i
                vlsua_min = vlsua
            End If

        Next i

        ' All three flags are set after these calls, so the legend always lists (2) to (4).
        ve3_prorel_aggiungi(vprg, vabb, nsmin_min, "(2)")
        fmin = True
        ve3_prorel_aggiungi(vprg, vabb, nsmax_max, "(3)")
        fmax = True
        ve3_prorel_aggiungi(vprg, vabb, nlsua_min, "(4)")
        flmin = True

        prog = vprg.ToArray
        abbr = vabb.ToArray

        sb = New StringBuilder

        If fover Then sb.Append("(1) = Verifica non superata, ")
        If fmin Then sb.Append("(2) = Tensione min., ")
        If fmax Then sb.Append("(3) = Tensione max., ")
        If flmin Then sb.Append("(4) = Minimo rapporto fra tensione limite e agente, ")

        ' The trailing ", " of the last entry is removed only when the builder holds at least two
        ' characters.
        If sb.Length > 1 AndAlso _
          sb(sb.Length - 2) = ","c AndAlso _
          sb(sb.Length - 1) = " "c Then
            sb.Remove(sb.Length - 2, 2)
        End If

        desc = sb.ToString()
    End Sub

    '******************************* modif 15/06/2017 tensione clg verifica effettuata dal disegno
    Friend Function ve3_verifica_tensclg_qperm_(ByVal pstep As Integer, ByVal ppro As Integer, _
                                ByRef smin As Double, ByRef smax As Double, _
                                ByRef slmin As Double, _
                                ByRef lsua As Double) As Integer

        ' Restituisce:
        ' -1 : dati mancanti
        '  0 : verifica soddisfatta
        '  1 : verifica non soddisfatta: tensione inferiore al limite

        ' estrae tensione e tensione limite  dal disegno
        smin = ve3_valore_tens_(TipoDiagrammaTensione.TensClsGetto, pstep, TipoCaso.Quasi_Permanente, 0, 0, ppro)
        ' Quasi-permanent reads with the same indices as the rare check: 0 for min and 1 for max,
        ' with fibre argument 0.
        smax = ve3_valore_tens_(TipoDiagrammaTensione.TensClsGetto, pstep, TipoCaso.Quasi_Permanente, 1, 0, ppro)
        ' The final 0 selects the lower limit.
        slmin = ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsGetto, pstep, TipoCaso.Quasi_Permanente, 0)

        ' NaN in any of the three values returns -1 and leaves lsua unset.
        If Double.IsNaN(smin) OrElse _
           Double.IsNaN(smax) OrElse _
           Double.IsNaN(slmin) Then

            Return -1

        End If


        '  calcolo lsuf limite di sollecitazione d'uso flessionale
        lsua = Double.PositiveInfinity

        ' An exact zero smin keeps lsua at +Infinity.
        If Math.Abs(smin) > Double.Epsilon Then

            ' For example, smin -12 and slmin -15 give 1.25 and pass. An opposite-sign smin below
            ' the limit, such as smin -5 with slmin 0 or 3, gives 0.
            If smin * slmin > 0.0R Then
                lsua = slmin / smin
            ElseIf smin < slmin Then
                lsua = 0.0R
            End If

        End If

        ' determina valore di ritorno:

        Dim b As Boolean


        ' Only smin decides the outcome: strictly below slmin fails with 1.
        b = smin < slmin

        If b Then

            Return 1

        End If

        Return 0   ' ok

    End Function
    ''' <summary>
    ''' Returns True as soon as any quasi-permanent TensClsGetto min or max, in any section, exceeds
    ''' NULLO_generico in magnitude.
    ''' </summary>
    Friend Function ve3_verifica_tensclg_qperm_eseguita_(ByVal pstep As Integer) As Boolean

        If ve2_nropro <= 0 Then

            Return False
        End If

        Dim i, j As Integer
        Dim val As Double

        For i = 0 To ve2_nropro - 1

            ' tensione min e max
            For j = 0 To 1
                ' NaN values fail the test below and count as not computed.
                val = ve3_valore_tens_(TipoDiagrammaTensione.TensClsGetto, pstep, TipoCaso.Quasi_Permanente, j, 0, i)
                If Math.Abs(val) > NULLO_generico Then

                    Return True
                End If
            Next j


        Next i

        Return False

    End Function

    ''' <summary>
    ''' Returns True only when there is at least one section and each gives 0 from
    ''' ve3_verifica_tensclg_qperm_.
    ''' </summary>
    Friend Function ve3_verifica_tensclg_qperm_ok_(ByVal pstep As Integer) As Boolean

        If ve2_nropro <= 0 Then

            Return False

        End If

        Dim i, j As Integer
        Dim dmin, dmax, dlmin, dlsua As Double

        For i = 0 To ve2_nropro - 1

            ' Any nonzero code, including -1 for missing data, ends the loop with False.
            j = ve3_verifica_tensclg_qperm_(pstep, i, _
                                        dmin, dmax, _
                                        dlmin, dlsua)

            If j <> 0 Then

                Return False

            End If
        Next i

        Return True

    End Function

End Class
