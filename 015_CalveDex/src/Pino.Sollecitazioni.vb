' Builds and combines the internal-force diagrams of a beam kept in the shared g_db store.
' so3_inserisciProgressiveBase must build the station list first (so2_progre, with so2_prodov
' marking which side of a jump a point belongs to), because every diagram stores one value per
' station up to so2_nropro. so3_aggiornaSollecitazioni then fills a new diagram from the solved
' finite-element model for one step and load condition. The copy and increment routines scale and
' sum diagrams to form combinations. Diagram slots come from aggiungiindicediagramma_, which
' splits one index range into three blocks of 100 and counts each block through agg_indice.
Option Strict Off
Option Explicit On

Partial Module Pino

    ''' <summary>
    ''' Takes a fresh load-condition slot, points this condition's diagram table at it and samples
    ''' the solved model at every station. It reads shear Vy, moment Mz and displacement Dy, zeroes
    ''' the other components and stores the two end reactions in so2_Rv. It needs the stations and
    ''' the solution to exist already, and it sets ritorno to 0 on failure.
    ''' </summary>
    Public Sub so3_aggiornaSollecitazioni(ByVal sp As Integer, ByVal cd As Integer, ByRef ritorno As Integer)
        Dim rcond As Integer
        Dim xfem, yfem As Double
        Dim indir As Integer
        Dim I, Ipunfin, ip, Iind As Integer
        Dim sm As Double
        Dim spost As Double
        Dim App(3) As Double

        ritorno = 1

        Iind = aggiungiindicediagramma_(0, ritorno)
        If ritorno = 0 Then
            Exit Sub
        End If

        ' Of the 16 entries for this condition and step, only 2, 3 and 10 to 13 point to the new
        ' diagram; every other entry is marked -1.
        g_db.cd2_pundgr(cd, sp, 0) = -1
        g_db.cd2_pundgr(cd, sp, 1) = -1
        g_db.cd2_pundgr(cd, sp, 2) = Iind
        g_db.cd2_pundgr(cd, sp, 3) = Iind
        g_db.cd2_pundgr(cd, sp, 4) = -1
        g_db.cd2_pundgr(cd, sp, 5) = -1
        g_db.cd2_pundgr(cd, sp, 6) = -1
        g_db.cd2_pundgr(cd, sp, 7) = -1
        g_db.cd2_pundgr(cd, sp, 8) = -1
        g_db.cd2_pundgr(cd, sp, 9) = -1
        g_db.cd2_pundgr(cd, sp, 10) = Iind
        g_db.cd2_pundgr(cd, sp, 11) = Iind
        g_db.cd2_pundgr(cd, sp, 12) = Iind
        g_db.cd2_pundgr(cd, sp, 13) = Iind
        g_db.cd2_pundgr(cd, sp, 14) = -1
        g_db.cd2_pundgr(cd, sp, 15) = -1

        g_db.so2_descr(Iind) = "Step=" & CStr(sp) & " Cond=" & CStr(cd)

        For I = 0 To g_db.so2_nropro - 1

            FemDatidaProgre(I, indir, xfem, ritorno)
            If ritorno = 0 Then
                Exit Sub
            End If

            g_db.so2_Nx(Iind, I) = 0
            g_db.so2_Vy(Iind, I) = f2d.fem_tag_(indir, xfem)
            ' Shear under 0.0001 and moment under 0.01 in magnitude are snapped to zero, so
            ' numerical noise does not show up as tiny nonzero values.
            If Math.Abs(g_db.so2_Vy(Iind, I)) < 0.0001 Then
                g_db.so2_Vy(Iind, I) = 0
            End If
            g_db.so2_Vz(Iind, I) = 0
            g_db.so2_Tx(Iind, I) = 0
            g_db.so2_My(Iind, I) = 0
            g_db.so2_Mz(Iind, I) = f2d.fem_mom_(indir, xfem)
            If Math.Abs(g_db.so2_Mz(Iind, I)) < 0.01 Then
                g_db.so2_Mz(Iind, I) = 0
            End If

            ' Only the spost output is kept, as the vertical displacement at this station.
            Call f2d.fem_spostam(indir, xfem, 1, sm, spost)
            g_db.so2_Dy(Iind, I) = spost
            g_db.so2_Dz(Iind, I) = 0
        Next I


        For Ipunfin = 0 To 1
            ' For each end (0 and 1), the node is looked up from the support abscissa and a
            ' vertical offset DYRALLA scaled by EsisteRalla_ for that end; a node number of 0
            ' stops the routine with a message.
            ip = FemPuntanodo_(XappoggioRalla_(sp, Ipunfin, 2), DYRALLA * EsisteRalla_(sp, Ipunfin))
            If ip = 0 Then
                ritorno = 0
                MsgBox("Errore in AggiornaSollecitazioni (reazione " & CStr(Ipunfin) & ").", MsgBoxStyle.Exclamation, TITOLOPROG)
                Exit Sub
            End If
            f2d.fem_reazioni(App, ip, 1)
            ' Only component 2 of the reaction vector is stored, rounded to four decimals.
            g_db.so2_Rv(Iind, Ipunfin) = Math.Round(App(2), 4)
        Next Ipunfin


    End Sub

    ''' <summary>
    ''' Rebuilds the station list from scratch: span ends, support points, optional moment-shift
    ''' points, load discontinuities, and then a subdivision of each gap down to at most PasCav.
    ''' ProDov marks the side of a point: as vb1_progressivaDentroIntervallo_ reads it, 1 belongs to
    ''' the interval starting at that abscissa and 0 to the one ending there.
    ''' </summary>
    Public Sub so3_inserisciProgressiveBase(ByVal traslaMzSLU As Boolean, ByRef ritorno As Integer)
        Dim x1, x2 As Double
        Dim ast, I, J, JJ, K, Ilin, Kpre As Integer
        Dim dx As Double
        Dim nx As Integer

        ritorno = 1

        Dim dd, altezzautile As Double
        Dim x As Double
        Dim xApp As Double

        Dim XCar As Double
        Dim IMate As Integer
        Dim Prog As Double
        Dim i1 As Integer
        Dim i2 As Integer
        Dim PasCav As Double

        ' x2 and x1 receive the beam extremes; they later bound the shifted points.
        g_db.ln3_estremi_x_intera_trave(x2, x1)

        g_db.so2_nropro = 0
        ' The beam start only needs its 1 side and the beam end only its 0 side. Each inner span
        ' boundary gets both sides, which leaves a zero-length gap where a diagram can jump.
        Call AggiungiProgressiva_(g_db.so2_nropro, g_db.so2_progre, g_db.so2_prodov, g_db.so2_origine, g_db.ln2_progr(0), 1, "", 1)
        Call AggiungiProgressiva_(g_db.so2_nropro, g_db.so2_progre, g_db.so2_prodov, g_db.so2_origine, g_db.ln2_progr(g_db.ln2_ninter), 0, "", 1)
        For I = 1 To g_db.ln2_ninter - 1
            Call AggiungiProgressiva_(g_db.so2_nropro, g_db.so2_progre, g_db.so2_prodov, g_db.so2_origine, g_db.ln2_progr(I), 1, "", 1)
            Call AggiungiProgressiva_(g_db.so2_nropro, g_db.so2_progre, g_db.so2_prodov, g_db.so2_origine, g_db.ln2_progr(I), 0, "", ritorno)
            If ritorno = 0 Then
                Exit Sub
            End If
        Next I

        '   AGGIUNGO LE PROGRESSIVE RELATIVE AI VINCOLI ESTERNI

        For I = 0 To g_db.sp2_numero - 1
            Call AggProgreVincolo(g_db.sp2_PAppSX(I), g_db.sp3_xapp_sx_(I))
            Call AggProgreVincolo(g_db.sp2_PAppDX(I), g_db.sp3_xapp_dx_(I))
        Next

        If traslaMzSLU Then

        '   AGGIUNGO LE PROGRESSIVE RELATIVE ALLA TRASLAZIONE DEL
        '   MOMENTO MEDIANTE IL METODO SEMIPROBABILISTICO.

            '   di ogni appoggio
            For I = 0 To g_db.sp2_numero - 1

                '   di ogni soletta di precompressione
                For Ilin = 0 To 5
                    ' Each support has six abscissae, one per Ilin. With two faces JJ and two bars
                    ' K, up to 24 shifted points are tried per support.
                    xApp = g_db.sp3_xappoggio_(Ilin, I)

                    '   di ogni estradosso (sopra, sotto)
                    For JJ = 0 To 1

                        '   di ogni barra di precompressione nella soletta
                        For K = 0 To 1
                            '   calcolo l'altezza utile della precompressione
                            altezzautile = se3_altezzautilesez_da_x_(xApp, JJ, K, I)
                            '   calcolo di quanto far traslare il momento per lo
                            '   stato limite di esercizio.
                            Dim traslazione As Double = cal_lungh_traslazione_momento_() * altezzautile
                            Dim xx As Double
                            '   mi posiziono all'estradosso
                            If JJ = 0 Then
                                ' Face 0 shifts left by the translation and face 1 shifts right.
                                ' For example, a factor of 0.9 times an effective depth of 0.5
                                ' places points 0.45 either side of xApp.
                                xx = xApp - traslazione
                            Else
                                xx = xApp + traslazione
                            End If
                            '   seriamente, calcolando la sezione che mi interessa
                            '   ora, inevitabilmente, l'algoritmo non prevederebbe questo
                            '   ginepraio di cicli concatenati (quindi sorgerebbe il
                            '   dubbio che sia inefficiente), ma se8_calcolasezmoncon durante
                            '   il calcolo della sollecitazione è in grado di capire che
                            '   allo stesso punto altro non gli basta ricopiare la risposta
                            '   che aveva già dato precedentemente... me lo faccio ricalcolare
                            '   due o tre mila volte, tanto è una frazione del costo iniziale.


                            '   Se, però, traslo il taglio a seguito del traslamento dell'armatura
                            '   superiore mi viene da dire che devo far crescere le reazioni in maniera
                            '   lineare e che il taglio risulta solo in appoggio... Se mi avvicino
                            '   la reazione d'appoggio è molto alta Che sia errato?

                            '   Mi sembra che nel caso di appoggi multipli il risultato
                            '   del mio ragionamento sia valido.

                            If xx < x1 And xx > x2 Then
                                ' Only points strictly between the two beam extremes are added,
                                ' and only on the 0 side.
                                Call AggiungiProgressiva_(g_db.so2_nropro, g_db.so2_progre, g_db.so2_prodov, g_db.so2_origine, xx, 0, "", 1)
                            End If
                        Next K

                    Next JJ
                Next Ilin
            Next I

        End If

        '   AGGIUNGO LE PROGRESSIVE PER LE DISCONTINUITA'

        For I = 0 To g_db.cr2_nroute - 1
            ' Concentrated forces, couples and the start of a trapezoid create a jump, so the
            ' abscissa is added on both sides. A trapezoid also ends in a jump at xca2.
            If g_db.cr2_tipo(I) = TipoCarico.Concentrato Or g_db.cr2_tipo(I) = TipoCarico.CoppiaConcentrata Or g_db.cr2_tipo(I) = TipoCarico.Trapezio Then
                Call AggiungiProgressiva_(g_db.so2_nropro, g_db.so2_progre, g_db.so2_prodov, g_db.so2_origine, g_db.cr2_xca1(I), 0, "", 1)
                Call AggiungiProgressiva_(g_db.so2_nropro, g_db.so2_progre, g_db.so2_prodov, g_db.so2_origine, g_db.cr2_xca1(I), 1, "", 1)
            End If
            If g_db.cr2_tipo(I) = TipoCarico.Trapezio Then
                Call AggiungiProgressiva_(g_db.so2_nropro, g_db.so2_progre, g_db.so2_prodov, g_db.so2_origine, g_db.cr2_xca2(I), 0, "", 1)
                Call AggiungiProgressiva_(g_db.so2_nropro, g_db.so2_progre, g_db.so2_prodov, g_db.so2_origine, g_db.cr2_xca2(I), 1, "", 1)
            End If
        Next I

        '   AGGIUNGO LE PROGRESSIVE PER IL TAGLIO E IL MOMENTO

        Kpre = g_db.so2_nropro
        ' The subdivision step is the smaller of global parameter 9 and the section depth times
        ' parameter 10. A value not above NULLOLOC_progre turns subdivision off.
        PasCav = Math.Min(g_dp.ParGlo(0).ParDouble(9), (g_db.se2_ymaG(0) - g_db.se2_ymiG(0)) * g_dp.ParGlo(0).ParDouble(10))
        If PasCav > NULLOLOC_progre Then
            ' Kpre fixes the number of gaps visited to those that existed before subdivision,
            ' counting down from the last gap.
            For J = Kpre - 2 To 0 Step -1
                dx = (g_db.so2_progre(J + 1) - g_db.so2_progre(J)) / PasCav
                ' nx rounds the ratio up. A gap of 2.5 with PasCav 1 gives nx = Int(3.4999) = 3,
                ' which adds two points at a spacing of 0.833. A zero gap from doubled points
                ' gives nx = 0 and adds nothing.
                nx = Int(dx + 0.9999)
                dx = (g_db.so2_progre(J + 1) - g_db.so2_progre(J)) / nx
                For I = 1 To nx - 1
                    Call AggiungiProgressiva_(g_db.so2_nropro, g_db.so2_progre, g_db.so2_prodov, g_db.so2_origine, g_db.so2_progre(J) + dx * I, 0, "", _
                                              ritorno)
                    If ritorno = 0 Then
                        Exit Sub
                    End If
                Next I
            Next J
        End If

    End Sub

    ''' <summary>
    ''' Allocates a new slot in block cosa and fills it with diagram punori scaled by moldia,
    ''' covering every component and both reactions; for example, moldia 1.5 turns a moment of 20
    ''' into 30. When the block is full, it returns -1 with ritorno set to 0.
    ''' </summary>
    Public Function so3_CopiaDiagrammaInNuovo_(ByVal cosa As Integer, ByVal punori As Integer, ByVal moldia As Double, _
                                       ByVal descr As String, Optional ByRef ritorno As Integer = 1) As Integer

        Dim Ip, Ipun As Integer

        ritorno = 1

        '   recupero un nuovo indice
        Ip = aggiungiindicediagramma_(cosa, ritorno)
        so3_CopiaDiagrammaInNuovo_ = Ip

        If ritorno = 0 Then
            Exit Function
        End If

        g_db.so2_descr(Ip) = descr
        For Ipun = 0 To g_db.so2_nropro - 1
            g_db.so2_Nx(Ip, Ipun) = g_db.so2_Nx(punori, Ipun) * moldia
            g_db.so2_Vy(Ip, Ipun) = g_db.so2_Vy(punori, Ipun) * moldia
            g_db.so2_Vz(Ip, Ipun) = g_db.so2_Vz(punori, Ipun) * moldia
            g_db.so2_Tx(Ip, Ipun) = g_db.so2_Tx(punori, Ipun) * moldia
            g_db.so2_My(Ip, Ipun) = g_db.so2_My(punori, Ipun) * moldia
            g_db.so2_Mz(Ip, Ipun) = g_db.so2_Mz(punori, Ipun) * moldia
            g_db.so2_Dy(Ip, Ipun) = g_db.so2_Dy(punori, Ipun) * moldia
            g_db.so2_Dz(Ip, Ipun) = g_db.so2_Dz(punori, Ipun) * moldia
        Next

        For Ipun = 0 To 1
            g_db.so2_Rv(Ip, Ipun) = g_db.so2_Rv(punori, Ipun) * moldia
        Next Ipun

    End Function

    ''' <summary>
    ''' Adds diagram punori times moldia onto pundes in place, station by station and for both
    ''' reactions. Used together with the copy routine, this builds combinations such as 1.3 times
    ''' one diagram plus 1.5 times another.
    ''' </summary>
    Public Sub so3_IncrementaDiagramma(ByVal punori As Integer, ByVal pundes As Integer, ByVal moldia As Double, Optional ByRef ritorno As Integer = 1)

        ritorno = 1

        Dim Ash As Integer

        For Ash = 0 To g_db.so2_nropro - 1
            g_db.so2_Nx(pundes, Ash) = g_db.so2_Nx(pundes, Ash) + g_db.so2_Nx(punori, Ash) * moldia
            g_db.so2_Vy(pundes, Ash) = g_db.so2_Vy(pundes, Ash) + g_db.so2_Vy(punori, Ash) * moldia
            g_db.so2_Vz(pundes, Ash) = g_db.so2_Vz(pundes, Ash) + g_db.so2_Vz(punori, Ash) * moldia
            g_db.so2_Tx(pundes, Ash) = g_db.so2_Tx(pundes, Ash) + g_db.so2_Tx(punori, Ash) * moldia
            g_db.so2_My(pundes, Ash) = g_db.so2_My(pundes, Ash) + g_db.so2_My(punori, Ash) * moldia
            g_db.so2_Mz(pundes, Ash) = g_db.so2_Mz(pundes, Ash) + g_db.so2_Mz(punori, Ash) * moldia
            g_db.so2_Dy(pundes, Ash) = g_db.so2_Dy(pundes, Ash) + g_db.so2_Dy(punori, Ash) * moldia
            g_db.so2_Dz(pundes, Ash) = g_db.so2_Dz(pundes, Ash) + g_db.so2_Dz(punori, Ash) * moldia
        Next Ash

        For Ash = 0 To 1
            g_db.so2_Rv(pundes, Ash) = g_db.so2_Rv(pundes, Ash) + g_db.so2_Rv(punori, Ash) * moldia
        Next Ash

    End Sub

    ''' <summary>
    ''' Global diagram index: block 0 (load conditions) uses 0 to 99, block 1 (automatic cases) uses
    ''' 100 to 199 and block 2 (manual cases) uses 200 to 299. For example, the fifth automatic case
    ''' raises cs2_nrodgr to 5 and gets index 104. Any other cosa returns -1 and leaves ritorno at
    ''' 1.
    ''' </summary>
    Public Function aggiungiindicediagramma_(ByVal cosa As Integer, ByRef ritorno As Integer) As Integer
        Dim disp As Integer

        ritorno = 1
        disp = -1
        If cosa = 0 Then
            Call agg_indice(g_db.cd2_nrodgr, 100, "Condizioni di carico.", ritorno)
            If ritorno Then
                disp = g_db.cd2_nrodgr - 1
            End If
        ElseIf cosa = 1 Then
            Call agg_indice(g_db.cs2_nrodgr, 100, "Casi automatici.", ritorno)
            If ritorno Then
                disp = g_db.cs2_nrodgr + 100 - 1
            End If
        ElseIf cosa = 2 Then
            Call agg_indice(g_db.cm2_nrodgr, 100, "Casi manuali.", ritorno)
            If ritorno Then
                disp = g_db.cm2_nrodgr + 100 + 100 - 1
            End If
        End If
        aggiungiindicediagramma_ = disp

    End Function

    ''' <summary>
    ''' Reserves the next slot of a counter. Below massimo it increments indice and returns the old
    ''' value. At or above massimo it shows messerrore, sets ritorno to 0 and returns 0, so callers
    ''' must check ritorno rather than the result.
    ''' </summary>
    Public Function agg_indice(ByRef indice As Integer, ByVal massimo As Integer, ByVal messerrore As String, ByRef ritorno As Integer) As Integer
        Dim a As Integer

        If indice >= massimo Then
            MsgBox(messerrore, MsgBoxStyle.Exclamation, "Superato dimensionamento massimo.")
            a = 0
            ritorno = 0
        Else
            ritorno = 1
            indice = indice + 1
            a = indice - 1
        End If
        agg_indice = a

    End Function


    ''' <summary>
    ''' Returns 1 when Progre lies in the interval on the correct side of a jump: a point at x1
    ''' counts only with ProDov 1, a point at x2 only with ProDov 0, and a point strictly inside
    ''' always counts. Otherwise it returns the default 0. If x1 and x2 are within tolerance of each
    ''' other, the x1 test is applied first.
    ''' </summary>
    Public Function vb1_progressivaDentroIntervallo_(ByVal Progre As Double, ByVal ProDov As Integer, ByVal x1 As Double, ByVal x2 As Double) As Integer

        If System.Math.Abs(Progre - x1) < NULLOLOC_progre Then
            If ProDov = 1 Then
                vb1_progressivaDentroIntervallo_ = 1
            End If
        ElseIf System.Math.Abs(Progre - x2) < NULLOLOC_progre Then
            If ProDov = 0 Then
                vb1_progressivaDentroIntervallo_ = 1
            End If
        ElseIf Progre > x1 And Progre < x2 Then
            vb1_progressivaDentroIntervallo_ = 1
        End If

    End Function

    Public Function vb1_interoDaBooleano_(ByVal booleana As Boolean) As Integer
        vb1_interoDaBooleano_ = 0
        If booleana Then vb1_interoDaBooleano_ = 1
    End Function

    ''' <summary>
    ''' Any nonzero integer maps to True.
    ''' </summary>
    Public Function vb1_booleanoDaIntero_(ByVal numero As Integer) As Boolean
        vb1_booleanoDaIntero_ = False
        If numero <> 0 Then vb1_booleanoDaIntero_ = True
    End Function

    ''' <summary>
    ''' For example, a diameter of 2 gives an area of pi.
    ''' </summary>
    Public Function vb1_area_cerchio_(ByVal diametro As Double) As Double
        vb1_area_cerchio_ = diametro * diametro * Math.PI / 4#
    End Function

    ''' <summary>
    ''' Inverse of vb1_area_cerchio_: an area of pi gives a diameter of 2, and a negative area gives
    ''' NaN from Math.Sqrt.
    ''' </summary>
    Public Function vb1_diametro_cerchio_(ByVal area As Double) As Double
        vb1_diametro_cerchio_ = Math.Sqrt(area * 4 / Math.PI)
    End Function

End Module
