' Writes a text input file for a fire-resistance section check from the beam data held in
' DBTravPrec. The function first loads the section at position ppro into slot se2_nro. It then
' scans the SLU load cases of the given step for four extreme force pairs, and only after that
' opens the output file. It writes a header, material settings, the four force pairs, the get_att
' flag, the section contours, cables and bars under one shared running index, and finally the
' stirrup data. Each output line is built by FunzioniBanali.SalvaDatoFile from a value and a key.
Imports System.IO
Imports MideVan
Imports MideVan03

Partial Friend Class DBTravPrec

    'sezione


    'cavi

    'ferri

    'staffe

    'punti di materializzazioni combinazioni di carico

    'norma


    'verifica a fuoco

    Friend Function file_esporta_in_isfuoco(nf As String, pstep As Integer, ppro As Integer) As Boolean


        ' Each extreme keeps both sol(5), written as sol_momz, and sol(1), written as sol_tagy,
        ' taken from the same case, so the written pair always belongs to one case.
        Dim sval_min As Double, sz_min As Double, sval_max As Double, sz_max As Double
        Dim sval_tmin As Double, sz_tmin As Double, sval_tmax As Double, sz_tmax As Double
        Dim ncar_get As Integer, ncar_trv As Integer, ncar_fer As Integer, ncar_cav As Integer
        Dim vcar_trv() As Integer, ncar As Integer
        Dim ns As Integer
        ' These hold the zero-based positions in vcar_trv of the cases that gave each extreme;
        ' they are printed as "Caso n" with n one higher.
        Dim jmxz As Integer, jmxz_min As Integer, jty_min As Integer, jty_max As Integer

        ' ns is the section slot that ln3_sezione_da_x_ fills and that every se2_ lookup below
        ' reads back.
        ns = se2_nro

        'effettuo il caricamento della sezione mediasse gli inviluppi
        If (ln3_sezione_da_x_(ve2_progre(ppro), ns, ve2_prodov(ppro)) = False) Then Return 0

        'carico gli indici dei carichi da analizzare
        vcar_trv = cs3_lista_da_step_(pstep, TipoCaso.SLU)
        ' With no SLU cases in the step there is nothing to export; Return 0 converts to False and
        ' no file is created.
        If (vcar_trv.Length <= 0) Then Return 0


        'carico i valori di sollecitazione
        Dim sol As Double() = New Double(5) {}
        Dim zt As G2dPunto

        'ricerca sollecitazioni estreme
        For ncar = 0 To vcar_trv.Length - 1
            ' - C , + M
            ncar_get = cs2_pundgr(vcar_trv(ncar), 10)
            ' Each listed case is mapped through cs2_pundgr to four load indices (columns 10, 11,
            ' 2 and 3), one per extreme search, so the four searches may read different loads for
            ' the same case.
            ncar_trv = cs2_pundgr(vcar_trv(ncar), 11)
            ncar_fer = cs2_pundgr(vcar_trv(ncar), 2)
            ncar_cav = cs2_pundgr(vcar_trv(ncar), 3)

            'ricerco il max momento -z
            Pino.so3_SollecAProgrData(ncar_get, ve2_progre(ppro), ve2_prodov(ppro), sol)
            ' The first case seeds the extreme, and later cases replace it only on a strictly
            ' smaller sol(5), so ties keep the earlier case. Example: sol(5) values -3, -7, -7
            ' pick index 1, which is written as Caso 2.
            If (ncar = 0) Then
                sval_min = sol(5)
                sz_min = sol(1)
                jmxz_min = ncar
            Else
                If (sol(5) < sval_min) Then
                    sval_min = sol(5)
                    sz_min = sol(1)
                    jmxz_min = ncar
                End If
            End If

            'ricerco il max momento z
            Pino.so3_SollecAProgrData(ncar_trv, ve2_progre(ppro), ve2_prodov(ppro), sol)
            If (ncar = 0) Then
                sval_max = sol(5)
                sz_max = sol(1)
                jmxz = ncar
            Else
                ' This mirrors the minimum search on sol(5) and keeps the largest value instead.
                If (sol(5) > sval_max) Then
                    sval_max = sol(5)
                    sz_max = sol(1)
                    jmxz = ncar
                End If
            End If

            'ricerco il max taglio y
            'minore
            Pino.so3_SollecAProgrData(ncar_fer, ve2_progre(ppro), ve2_prodov(ppro), sol)
            If (ncar = 0) Then
                sz_tmin = sol(1)
                sval_tmin = sol(5)
                jty_min = ncar
            Else
                ' The shear extremes compare sol(1) instead of sol(5) and carry along that case's
                ' sol(5).
                If (sol(1) < sz_tmin) Then
                    sz_tmin = sol(1)
                    sval_tmin = sol(5)
                    jty_min = ncar
                End If
            End If

            'maggiore
            Pino.so3_SollecAProgrData(ncar_cav, ve2_progre(ppro), ve2_prodov(ppro), sol)
            If (ncar = 0) Then
                sz_tmax = sol(1)
                sval_tmax = sol(5)
                jty_max = ncar
            Else
                If (sol(1) > sz_tmax) Then
                    sz_tmax = sol(1)
                    sval_tmax = sol(5)
                    jty_max = ncar
                End If
            End If
        Next

        'scrivo la sezione in formato TRV
        Dim sw As StreamWriter = File.CreateText(nf)
        sw.WriteLine("IS Fuoco - [RELEASE=" + g_dp.Release + "]")

        'norme attive
        sw.WriteLine(FunzioniBanali.SalvaDatoFile(nr2_attiva.ToString(), "nor_attiva"))
        ' Concrete class values are read at index 0; the beam value is also looked up per step,
        ' while the cast value is not.
        sw.WriteLine(FunzioniBanali.SalvaDatoFile(Pino.nr3_N08_clT_rck_(pstep, 0).ToString(), "cls_trv_rck"))


        'classe cls getto
        sw.WriteLine(FunzioniBanali.SalvaDatoFile(Pino.nr3_N08_clG_rck_(0).ToString(), "cls_get_rck"))

        'tipo cavi
        sw.WriteLine(FunzioniBanali.SalvaDatoFile(CInt(nr2_N08_Cav_Tipo(0)).ToString(), "cav_tipo"))
        'fptk di snervamento
        sw.WriteLine(FunzioniBanali.SalvaDatoFile(nr2_N08_Cav_fptk(0).ToString(), "cav_fptk"))
        'tipo ferro
        sw.WriteLine(FunzioniBanali.SalvaDatoFile(CInt(nr2_N08_Fer_Tipo(0)).ToString(), "fer_tipo"))
        'tipo staffe
        sw.WriteLine(FunzioniBanali.SalvaDatoFile(CInt(nr2_N08_Fer_Tipo(0)).ToString(), "sta_tipo"))

        ' sol_nro is fixed at 4 because exactly four blocks follow, numbered 0 to 3 by isol.
        sw.WriteLine(FunzioniBanali.SalvaDatoFile("4", "sol_nro"))

        'MomZmin
        Dim isol As Integer = 0
        Dim ico As String = ""

        ' Step and case are printed one-based: pstep 0 and jmxz_min 2 give "Step 1 Caso 3
        ' MomZmin".
        ico = "Step " & (pstep + 1) & " Caso " & (jmxz_min + 1) & " MomZmin"

        sw.WriteLine(FunzioniBanali.SalvaDatoFile(ico, "sol_desc " & isol))
        sw.WriteLine(FunzioniBanali.SalvaDatoFile(sval_min.ToString(), "sol_momz " & isol))
        sw.WriteLine(FunzioniBanali.SalvaDatoFile(sz_min.ToString(), "sol_tagy " & isol))


        'MomZmax
        isol += 1
        ico = "Step " & (pstep + 1) & " Caso " & (jmxz + 1) & " MomZmax"
        sw.WriteLine(FunzioniBanali.SalvaDatoFile(ico, "sol_desc " & isol))
        sw.WriteLine(FunzioniBanali.SalvaDatoFile(sval_max.ToString(), "sol_momz " & isol))
        sw.WriteLine(FunzioniBanali.SalvaDatoFile(sz_max.ToString(), "sol_tagy " & isol))


        'TagYmin
        isol += 1
        ico = "Step " & (pstep + 1) & " Caso " & (jty_min + 1) & " TagYmin"
        sw.WriteLine(FunzioniBanali.SalvaDatoFile(ico, "sol_desc " & isol))
        sw.WriteLine(FunzioniBanali.SalvaDatoFile(sval_tmin.ToString(), "sol_momz " & isol))
        sw.WriteLine(FunzioniBanali.SalvaDatoFile(sz_tmin.ToString(), "sol_tagy " & isol))

        'TagYmax
        isol += 1
        ico = "Step " & (pstep + 1) & " Caso " & (jty_max + 1) & " TagYmax"

        sw.WriteLine(FunzioniBanali.SalvaDatoFile(ico, "sol_desc " & isol))
        sw.WriteLine(FunzioniBanali.SalvaDatoFile(sval_tmax.ToString(), "sol_momz " & isol))
        sw.WriteLine(FunzioniBanali.SalvaDatoFile(sz_tmax.ToString(), "sol_tagy " & isol))

        'determino la presenza di calcestruzzo collaborante
        If (co3_presente_(pstep, False) = True) Then
            ' get_att is 2 when co3_presente_ is true with False, else 1 when it is true with
            ' True, else 0. The False query is tested first, so it wins when both hold.
            sw.WriteLine(FunzioniBanali.SalvaDatoFile("2", "get_att"))
        Else
            If (co3_presente_(pstep, True) = True) Then
                sw.WriteLine(FunzioniBanali.SalvaDatoFile("1", "get_att"))
            Else
                sw.WriteLine(FunzioniBanali.SalvaDatoFile("0", "get_att"))
            End If
        End If


        sw.WriteLine(FunzioniBanali.SalvaDatoFile(se2_descr(ns), "sez_tipo"))
        sw.WriteLine(FunzioniBanali.SalvaDatoFile(se2_ncon(ns).ToString(), "sez_ncon"))
        Dim q As Integer, v As Integer
        ' Contours and their vertices are written nested, with each contour's vertex count before
        ' its coordinates, keyed by contour index q and vertex index v.
        For q = 0 To se2_ncon(ns) - 1
            sw.WriteLine(FunzioniBanali.SalvaDatoFile(se2_nver(ns, q).ToString(), "sez_nver " + q.ToString()))
            For v = 0 To se2_nver(ns, q) - 1
                sw.WriteLine(FunzioniBanali.SalvaDatoFile(se2_zver(ns, q, v).ToString(), "sez_z_ver " + q.ToString() + " " + v.ToString()))
                sw.WriteLine(FunzioniBanali.SalvaDatoFile(se2_yver(ns, q, v).ToString(), "sez_y_ver " + q.ToString() + " " + v.ToString()))
            Next v
        Next q

        'scrivo i ferri
        Dim nferri As Integer
        Dim ncavi As Integer = cv3_numero_attivi_(ve2_progre(ppro))

        nferri = fr3_numero_attivi_(ve2_progre(ppro))

        'numero ferri
        sw.WriteLine(FunzioniBanali.SalvaDatoFile((ncavi + nferri).ToString(), "fer_nro"))

        'ferri
        Dim indice As Integer = 0

        Dim i As Integer
        For i = 0 To cv2_nrocav - 1
            If (cv2_attivo(i) = 1) Then
                ' A cable is written only if it is active and present at the position; its
                ' coordinates come straight from cv2_Zcav and cv2_Ycav, with fer_feca 1.
                If (cv3_cavo_presente_(i, ve2_progre(ppro))) Then

                    'cavo
                    sw.WriteLine(FunzioniBanali.SalvaDatoFile("1", "fer_feca " & indice.ToString()))
                    sw.WriteLine(FunzioniBanali.SalvaDatoFile(cv2_Zcav(i).ToString(), "fer_z " & indice.ToString()))
                    sw.WriteLine(FunzioniBanali.SalvaDatoFile(cv2_Ycav(i).ToString(), "fer_y " & indice.ToString()))
                    sw.WriteLine(FunzioniBanali.SalvaDatoFile(cv3_diametro_cavo_(i).ToString(), "fer_d " & indice.ToString()))

                    indice += 1
                End If
            End If
        Next


        For i = 0 To fr2_nrofer - 1
            If (fr2_attivo(i) = 1) Then
                If (fr3_ferro_presente_(i, ve2_progre(ppro))) Then
                    'ferro
                    sw.WriteLine(FunzioniBanali.SalvaDatoFile("0", "fer_feca " & indice.ToString()))
                    ' Bars get fer_feca 0 and their centre from fr3_centro_ at the position, with
                    ' x written as fer_z and y as fer_y. indice continues from the last cable.
                    zt = fr3_centro_(i, ve2_progre(ppro))
                    sw.WriteLine(FunzioniBanali.SalvaDatoFile(zt.x.ToString(), "fer_z " & indice.ToString()))
                    sw.WriteLine(FunzioniBanali.SalvaDatoFile(zt.y.ToString(), "fer_y " & indice.ToString()))
                    sw.WriteLine(FunzioniBanali.SalvaDatoFile(fr2_Dfer(i).ToString(), "fer_d " & indice.ToString()))

                    indice += 1
                End If
            End If
        Next

        Dim st3 As Integer
        'scrivo le staffe
        st3 = g_db.st3_campo_da_x_(ve2_progre(ppro), ve2_prodov(ppro))
        ' A negative st3 means no stirrup field at this position, so sta_tag is 0 and the other
        ' three keys are still written as 0 to keep the key set complete.
        If (st3 < 0) Then
            sw.WriteLine(FunzioniBanali.SalvaDatoFile("0", "sta_tag"))
            sw.WriteLine(FunzioniBanali.SalvaDatoFile("0", "sta_nbr"))
            sw.WriteLine(FunzioniBanali.SalvaDatoFile("0", "sta_dia"))
            sw.WriteLine(FunzioniBanali.SalvaDatoFile("0", "sta_pas"))
        Else
            sw.WriteLine(FunzioniBanali.SalvaDatoFile("1", "sta_tag"))
            sw.WriteLine(FunzioniBanali.SalvaDatoFile(st2_nrobrc(st3).ToString(), "sta_nbr"))
            sw.WriteLine(FunzioniBanali.SalvaDatoFile(st2_diamet(st3).ToString(), "sta_dia"))
            sw.WriteLine(FunzioniBanali.SalvaDatoFile(st2_passo(st3).ToString(), "sta_pas"))
        End If

        ' The writer is closed before returning True, which flushes the file.
        sw.Close()

        Return True
    End Function

End Class
