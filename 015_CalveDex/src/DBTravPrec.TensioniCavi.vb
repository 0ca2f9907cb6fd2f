Imports IS_MideVanBase
Imports p_calsez
Partial Friend Class DBTravPrec

    ''' <summary>
    ''' Builds the list of sections to report. Failing sections are tagged (1), and the sections
    ''' with the minimum stress (2), the maximum stress (3) and the minimum limit-to-acting ratio
    ''' (4) are added. It returns sorted section indices, their tags and a legend.
    ''' </summary>
    Friend Sub ve3_prorel_tensclg_qperm(ByVal pstep As Integer, ByRef prog() As Integer, ByRef abbr() As String, ByRef desc As String)
        Dim lista_pro As New List(Of Integer)
        Dim lista_abbr As New List(Of String)
        Dim verif_fall As Boolean = False

        Dim trov_tensmin As Boolean = False
        Dim trov_tensmax As Boolean = False
        Dim trov_minrapp As Boolean = False

        Dim pmintension, pmaxtension, pminrapp As Integer
        pmintension = -1
        pmaxtension = -1
        pminrapp = -1

        Dim tensmin, tensmax, rapmin As Double
        For pnp As Integer = 0 To ve2_nropro - 1
            Dim verif As Integer
            Dim tens_locmin, tens_locmax, tlim_loc, rapp_locmin As Double
            verif = ve3_verifica_tensclg_qperm_(pstep, pnp, tens_locmin, tens_locmax, tlim_loc, rapp_locmin)
            If verif <> 0 Then
                ' Sections are added here in ascending pnp order, so the list is already sorted
                ' before ve3_prorel_aggiungi runs.
                lista_pro.Add(pnp)
                lista_abbr.Add("(1)")
                verif_fall = True
            End If
            If verif < 0 Then Continue For
            ' The pmintension < 0 test seeds the running minimum from the first section, because
            ' tensmin starts at 0 and would otherwise hide positive minima.
            If pmintension < 0 OrElse tens_locmin < tensmin Then
                pmintension = pnp : tensmin = tens_locmin
            End If
            If pmaxtension < 0 OrElse tens_locmax > tensmax Then
                pmaxtension = pnp : tensmax = tens_locmax
            End If
            If pminrapp < 0 OrElse rapp_locmin < rapmin Then
                pminrapp = pnp : rapmin = rapp_locmin
            End If
        Next
        ' The trov flags are set unconditionally, so the legend always lists (2) to (4).
        ve3_prorel_aggiungi(lista_pro, lista_abbr, pmintension, "(2)") : trov_tensmin = True
        ve3_prorel_aggiungi(lista_pro, lista_abbr, pmaxtension, "(3)") : trov_tensmax = True
        ve3_prorel_aggiungi(lista_pro, lista_abbr, pminrapp, "(4)") : trov_minrapp = True

        prog = lista_pro.ToArray
        abbr = lista_abbr.ToArray
        Dim sb As New Text.StringBuilder
        If verif_fall Then sb.Append("(1) = Verifica non superata, ")
        If trov_tensmin Then sb.Append("(2) = Tensione min., ")
        If trov_tensmax Then sb.Append("(3) = Tensione max., ")
        If trov_minrapp Then sb.Append("(4) = Minimo rapporto fra tensione limite e agente, ")
        ' Strips the trailing ", " left by the last Append. The Length check guards an empty
        ' builder.
        If sb.Length > 1 AndAlso sb.Chars(sb.Length - 2) = ","c AndAlso sb.Chars(sb.Length - 1) = " "c Then
            sb.Remove(sb.Length - 2, 2)
        End If
        desc = sb.ToString
    End Sub

    ''' <summary>
    ''' Restituisce l'esito della verifica delle tensioni nei cavi nella combinazione di carico 
    ''' RARA.
    ''' Se il valore di ritorno è -1, i valori non sono presenti.
    ''' Se il valore di ritorno è un intero positivo, si è verificato il superamento delle verifiche;
    ''' 1: tutti i cavi o cavi inferiori; 2: cavi superiori.
    ''' Se il valore di ritorno è nullo, la verifica è andata a buon fine.
    ''' </summary>
    ''' <param name="pstep"></param>
    ''' <param name="ppro"></param>
    ''' <param name="smax_tc">[out] tensione max. (anche di compressione) fra tutti i cavi.</param>
    ''' <param name="smax_ci">[out] tensione max. (anche di compressione) nei cavi inferiori.</param>
    ''' <param name="smax_cs">[out] tensione max. (anche di compressione) nei cavi superiori.</param>
    ''' <param name="slmax">[out] Tensione limite (popolata a prescindere dal valore di ritorno) 
    ''' </param>
    ''' <param name="lsua">[out] Minimo rapporto fra tensione limite e valore agente </param>
    ''' <returns>0=verifica conclusa positivamente; un intero positivo: verifica non superata;
    ''' -1: valori non presenti</returns>
    ''' <remarks></remarks>
    Friend Function ve3_verifica_tenscav_rara_(ByVal pstep As Integer, ByVal ppro As Integer, ByRef smax_tc As Double, ByRef smax_ci As Double, ByRef smax_cs As Double, ByRef slmax As Double, ByRef lsua As Double) As Integer
        smax_tc = ve3_valore_tens_(TipoDiagrammaTensione.TensFeCavi, pstep, TipoCaso.Rara, 1, 0, ppro)
        smax_ci = ve3_valore_tens_(TipoDiagrammaTensione.TensFeCavi, pstep, TipoCaso.Rara, 1, 1, ppro)
        smax_cs = ve3_valore_tens_(TipoDiagrammaTensione.TensFeCavi, pstep, TipoCaso.Rara, 1, 2, ppro)
        slmax = ve3_valore_tenslim_(TipoDiagrammaTensione.TensFeCavi, pstep, TipoCaso.Rara, 1)
        ' A missing value returns -1 before lsua is assigned, so on that path lsua keeps whatever
        ' the caller passed in.
        If Double.IsNaN(smax_tc) OrElse Double.IsNaN(smax_ci) OrElse Double.IsNaN(smax_cs) OrElse Double.IsNaN(slmax) Then Return -1
        lsua = Double.PositiveInfinity
        ' Double.Epsilon is the smallest positive double, so only an exact zero stress leaves lsua
        ' at +Infinity.
        If Math.Abs(smax_tc) > Double.Epsilon Then
            ' When both values have the same sign, the ratio is meaningful. For example, slmax
            ' 1400 and smax_tc 1000 give lsua 1.4. With opposite signs, lsua is 0 if the stress
            ' exceeds the limit and +Infinity otherwise.
            If smax_tc * slmax > 0 Then
                lsua = slmax / smax_tc
            ElseIf smax_tc > slmax Then
                lsua = 0
            End If
        End If
        Dim vmax As Boolean = (smax_tc > slmax)
        Dim vmaxinf As Boolean = (smax_ci > slmax),
            vmaxsup As Boolean = (smax_cs > slmax)
        ' A failure in all cables or in the lower cables takes priority, so 2 is returned only
        ' when the upper cables alone exceed the limit.
        If vmax OrElse vmaxinf Then Return 1
        If vmaxsup Then Return 2
        Return 0
    End Function

    ''' <summary>
    ''' Determina se è stata eseguita in almeno 1 progressiva la verifica delle
    ''' tensioni nei cavi in combinazione di carico rara
    ''' </summary>
    ''' <param name="pstep"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function ve3_verifica_tenscav_rara_eseguita_(ByVal pstep As Integer) As Boolean
        If ve2_nropro <= 0 Then
            Return False
        End If
        For i As Integer = 0 To ve2_nropro - 1
            ' j runs over the three cable groups used by ve3_verifica_tenscav_rara_: 0 all, 1
            ' lower, 2 upper.
            For j As Integer = 0 To 2
                Dim smax As Double
                smax = ve3_valore_tens_(TipoDiagrammaTensione.TensFeCavi, pstep, TipoCaso.Rara, 1, j, i)

                ' A NaN value fails this test, so missing results count as not executed.
                If Math.Abs(smax) > NULLO_generico Then
                    Return True
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Determina se la verifica delle tensioni nei cavi in combinazione rara è andata a
    ''' buon fine per tutte le progressive
    ''' </summary>
    ''' <param name="pstep"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function ve3_verifica_tenscav_rara_ok_(ByVal pstep As Integer) As Boolean
        If ve2_nropro <= 0 Then
            Return False
        End If
        For i As Integer = 0 To ve2_nropro - 1
            Dim smax_tc, smax_ci, smax_cs, slmax, lsua As Double
            Dim verif As Integer = ve3_verifica_tenscav_rara_(pstep, i, smax_tc, smax_ci, smax_cs, slmax, lsua)

            ' Missing values (-1) count as a failure here, the same as an exceeded limit.
            If verif <> 0 Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Same scheme for the rare-combination cable check. Failing sections are tagged (1), and the
    ''' maxima over all, lower and upper cables are tagged (2), (3) and (4), with the minimum ratio
    ''' tagged (5).
    ''' </summary>
    Friend Sub ve3_prorel_tenscav_rara(ByVal pstep As Integer, ByRef prog() As Integer, ByRef abbr() As String, ByRef desc As String)
        Dim lista_pro As New List(Of Integer)
        Dim lista_abbr As New List(Of String)
        Dim verif_fall As Boolean = False

        Dim trov_tensmax As Boolean = False
        Dim trov_tensmaxinf As Boolean = False
        Dim trov_tensmaxsup As Boolean = False
        Dim trov_minrapp As Boolean = False

        Dim pmaxtension, pmaxtensioninf, pmaxtensionsup, pminrapp As Integer
        pmaxtension = -1
        pmaxtensioninf = -1
        pmaxtensionsup = -1
        pminrapp = -1

        Dim smax_tc_max, smax_ci_max, smax_cs_max, lsua_min As Double
        For pnp As Integer = 0 To ve2_nropro - 1
            Dim verif As Integer
            Dim smax_tc_locmax, smax_ci_locmax, smax_cs_locmax, tlim_locmin, lsua_locmin As Double
            verif = ve3_verifica_tenscav_rara_(pstep, pnp, smax_tc_locmax, smax_ci_locmax, smax_cs_locmax,
                                          tlim_locmin, lsua_locmin)
            If verif <> 0 Then
                lista_pro.Add(pnp)
                lista_abbr.Add("(1)")
                verif_fall = True
            End If
            ' A section with missing values (-1) takes no part in the search, so the first
            ' section with values seeds each running value.
            If verif < 0 Then Continue For
            If pmaxtension < 0 OrElse smax_tc_locmax > smax_tc_max Then
                pmaxtension = pnp : smax_tc_max = smax_tc_locmax
            End If
            If pmaxtensioninf < 0 OrElse smax_ci_locmax > smax_ci_max Then
                pmaxtensioninf = pnp : smax_ci_max = smax_ci_locmax
            End If
            If pmaxtensionsup < 0 OrElse smax_cs_locmax > smax_cs_max Then
                pmaxtensionsup = pnp : smax_cs_max = smax_cs_locmax
            End If
            If pminrapp < 0 OrElse lsua_locmin < lsua_min Then
                pminrapp = pnp : lsua_min = lsua_locmin
            End If
        Next
        ' The tags must be added after the failure loop, because ve3_prorel_aggiungi merges them
        ' into the already sorted list of failing sections.
        ve3_prorel_aggiungi(lista_pro, lista_abbr, pmaxtension, "(2)") : trov_tensmax = True
        ve3_prorel_aggiungi(lista_pro, lista_abbr, pmaxtensioninf, "(3)") : trov_tensmaxinf = True
        ve3_prorel_aggiungi(lista_pro, lista_abbr, pmaxtensionsup, "(4)") : trov_tensmaxsup = True
        ve3_prorel_aggiungi(lista_pro, lista_abbr, pminrapp, "(5)") : trov_minrapp = True

        prog = lista_pro.ToArray
        abbr = lista_abbr.ToArray
        Dim sb As New Text.StringBuilder
        If verif_fall Then sb.Append("(1) = Verifica non superata, ")
        If trov_tensmax Then sb.Append("(2) = Tensione max. fra tutti i cavi, ")
        If trov_tensmaxinf Then sb.Append("(3) = Tensione max. cavi inf., ")
        If trov_tensmaxsup Then sb.Append("(4) = Tensione max. cavi sup., ")
        If trov_minrapp Then sb.Append("(5) = Minimo rapporto fra tensione limite e agente, ")
        If sb.Length > 1 AndAlso sb.Chars(sb.Length - 2) = ","c AndAlso sb.Chars(sb.Length - 1) = " "c Then
            sb.Remove(sb.Length - 2, 2)
        End If
        desc = sb.ToString
    End Sub

    ''' <summary>
    ''' Keeps lprog sorted ascending, with labbr as a parallel list of tags, because BinarySearch
    ''' only works on a sorted list. A section already present gets the new tag appended. For
    ''' example, with [2, 5] and adding 5 with "(3)", the tag for 5 becomes "(1) - (3)". Adding 3
    ''' instead inserts it at index 1. A negative ppro (no section with data) adds nothing.
    ''' </summary>
    Private Shared Sub ve3_prorel_aggiungi(ByVal lprog As List(Of Integer), ByVal labbr As List(Of String),
                                               ByVal ppro As Integer, ByVal abbr As String)
        If ppro < 0 Then Exit Sub
        If lprog.Count <= 0 Then
            lprog.Add(ppro) : labbr.Add(abbr)
        Else
            Dim spos As Integer = lprog.BinarySearch(ppro)
            If spos >= 0 Then
                labbr(spos) &= " - " & abbr
            Else
                ' A negative BinarySearch result is the bitwise complement of the insertion index,
                ' so Not turns it back into the index.
                spos = Not spos
                lprog.Insert(spos, ppro) : labbr.Insert(spos, abbr)
            End If
        End If
    End Sub
    Friend Function pe3_totali_(ByVal pprve As Integer, Optional ByVal pstep As Integer = -1) As Double
        Dim amol As Double
        Dim qmol As Double
        Dim mmol As Double
        ' pstep -2 sums the losses with no step multipliers. pstep -1 uses the last step,
        ' sp2_numero - 1. Columns 0, 1 and 2 of pe2_molper scale shrinkage, creep and relaxation.
        If pstep = -2 Then
            amol = 1
            qmol = 1
            mmol = 1
        Else
            If pstep = -1 Then pstep = Me.sp2_numero - 1
            amol = Me.pe2_molper(pstep, 0)
            qmol = Me.pe2_molper(pstep, 1)
            mmol = Me.pe2_molper(pstep, 2)
        End If

        ' For example, shrinkage 30, creep 50 and relaxation 20 with all multipliers at 1 and a
        ' reduction factor of 1.25 give 100 / 1.25 = 80.
        pe3_totali_ = (Me.pe2_ritiro(pprve) * amol + Me.pe2_fluage(pprve) * qmol + Me.pe2_rilrid(pprve) * mmol)
        ' The divisor and its enabling flag are read from g_db, not from this instance.
        pe3_totali_ /= g_db.pe3_riduzioneEC2_(pprve)
    End Function
    Public Function pe3_riduzioneEC2_(ByVal punpro As Integer) As Double
        ' Only a flag value of 1 enables the reduction. Any other value returns 1, which leaves
        ' the total unchanged.
        If g_db.pe2_attivaRiduzEC2(0) = 1 Then
            pe3_riduzioneEC2_ = Me.pe2_riduzioneEC2(punpro)
        Else
            pe3_riduzioneEC2_ = 1
        End If
    End Function

    ''' <summary>
    ''' Overwrites every first-page wizard field with its default value.
    ''' </summary>
    Friend Sub wz3_reset_0()
        Me.wz2_t01_a = 150
        Me.wz2_t01_b = 100
        Me.wz2_t01_c = 150
        Me.wz2_t01_d = 100
        Me.wz2_t01_e = 1400
        Me.wz2_t01_f = 25
        Me.wz2_t01_g = 10
        Me.wz2_t01_h = 10
        Me.wz2_t01_i = 60
        Me.wz2_t01_l = 10
        Me.wz2_t01_m = 10
        Me.wz2_t01_n = 10
        Me.wz2_t01_o = 50
    End Sub
    ''' <summary>
    ''' Overwrites every second-page wizard option, including colours and label texts, with its
    ''' default value.
    ''' </summary>
    Friend Sub wz3_reset_1()
        Me.wz2_t02_nf = String.Empty
        Me.wz2_t02_dt = True
        Me.wz2_t02_csa = True
        Me.wz2_t02_csv = 1
        Me.wz2_t02_ndc = 2
        Me.wz2_t02_iobsv = True
        Me.wz2_t02_teb = True
        Me.wz2_t02_isps = 2
        Me.wz2_t02_isul = False
        Me.wz2_t02_isvl = "0"
        Me.wz2_t02_isuc = False
        Me.wz2_t02_isvc = Drawing.Color.White
        Me.wz2_t02_isnvf = False
        Me.wz2_t02_isnvv = 4
        Me.wz2_t02_isici = False
        Me.wz2_t02_isiciuc = False
        Me.wz2_t02_isicivc = Drawing.Color.White
        Me.wz2_t02_isiciunv = False
        Me.wz2_t02_isicivnv = 4
        Me.wz2_t02_isussr = True
        Me.wz2_t02_ic = False
        Me.wz2_t02_icsc = 2
        Me.wz2_t02_icul = False
        Me.wz2_t02_icvl = "0"
        Me.wz2_t02_icuc = False
        Me.wz2_t02_icvc = Drawing.Color.White
        Me.wz2_t02_rscc = True
        Me.wz2_t02_pgio = False
        Me.wz2_t02_trlun = 1400
        Me.wz2_t02_trvsx = 150
        Me.wz2_t02_trvdx = 150
        Me.wz2_t02_caupe = False
        Me.wz2_t02_cavpe = 20
        Me.wz2_t02_cauva = False
        Me.wz2_t02_cavva = 10
    End Sub

End Class
