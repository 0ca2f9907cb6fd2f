' Checks a bracket-type element for one load case. Forze rejects a negative design force, derives
' an effective depth and a length a = clc_C1·d, and asks CalcolaPunti for the three points P1, P2
' and P3. It then draws the strut, the tie and the labels when a drawing is given, and tests the
' strut slope. Next it calls b, which turns the same points into tie and strut forces, stresses,
' shear resistance and stirrup minima. All inputs and results live in shared module-level
' variables, with the results held in clc_ arrays indexed by ind.
Imports MideVan

Module Verifica

    '*********************************************************************
    'Calcola la posizione in pianta delle diagonali di compressione 
    '*********************************************************************
    Public Function CalcolaPunti(ByVal a As Double, ByVal soll_Fv As Double, ByVal soll_Hc As Double, ByRef P1 As G2dPunto, ByRef P2 As G2dPunto, ByRef P3 As G2dPunto) As Boolean
        'se 'a' è lunghezza di ancoraggio
        Dim vert() As G2dPunto = gm2_polVert
        ' With no vertical load it returns False before P1, P2 or P3 are set, and Forze then stops
        ' for that index.
        If soll_Fv = 0 Or (soll_Fv = 0 And soll_Hc = 0) Then
            Return False
        End If


        ' ver1 points downward with magnitude soll_Fv and ver2 is horizontal; their sum v1 is the
        ' direction of the resultant line through P1.
        Dim ver1 As New G2dVettore(0, -soll_Fv)
        Dim ver2 As New G2dVettore(soll_Hc, 0)
        Dim ver3 As New G2dVettore(1, 0)

        Dim d As Double


        ' The effective depth d is the total depth minus cover, half the main bar and, when
        ' present, the stirrup bar; e.g. 40 - 3 - 0.8 - 0.8 = 35.4.
        Dim dh As Double = gm1_S1 + gm1_S2

        If sv1_presente = True Then
            d = dh - mt1_cls_copriferro - sv1_phi - (fm1_phi * 0.5)
        Else
            d = dh - mt1_cls_copriferro - (fm1_phi * 0.5)
        End If

        '******************************
        P1 = vert(5).Traslato(gm1_ac, 0)
        Dim v1 As G2dVettore = ver1 + ver2
        ' P2 is where the resultant line from P1 meets the horizontal line lying dh - d below P1,
        ' the level of the main bars.
        G2d.IntersecaRette(P1, v1, P1.Traslato(0, 0 - (dh - d)), ver3, P2)
        ' When Forza45 is set and the horizontal offset exceeds the vertical drop y, P2 is moved
        ' to sit y to the left or right of P1, which limits the line to 45°.
        If Forza45 = True Then
            Dim y, x As Double
            x = P1.x - P2.x
            y = P1.y - P2.y
            If Math.Abs(x) > y Then
                If y <= x Then
                    P2.x = P1.x - y
                Else
                    P2.x = P1.x + y
                End If
            End If
        End If

        ' L is the distance from P2 to vert(2), and phi is the half-angle that a chord a subtends
        ' at that distance; e.g. a=10 and L=20 give asin(0.25)=14.48°, so beta=75.52°. a/2 must
        ' not exceed L.
        Dim L As Double = Math.Sqrt(G2d.DistanzaPuntoPunto2(P2, vert(2)))
        Dim phi As Double = Math.Asin(a * 0.5 / L)
        '****************************
        phi = phi * 180 / Math.PI
        Dim beta As Double = 90 - phi


        Dim DP As New G2dVettore(vert(2), P2)
        ' Theta combines beta with the angle of the direction vert(2)→P2 from the horizontal, in
        ' degrees; P3 is then placed a/2 from vert(2) along Theta.
        Dim Theta As Double = 180 - beta - G2d.Angolo(ver3.u, ver3.v, DP.u, DP.v) * 180 / Math.PI

        P3.x = vert(2).x - a * 0.5 * Math.Cos(Math.PI * Theta / 180)
        P3.y = vert(2).y + a * 0.5 * Math.Sin(Math.PI * Theta / 180)

        Return True
    End Function
    Public Sub Forze(ByVal dis As ICadDisegno, ByVal soll_Fv As Double, ByVal soll_Hc As Double, ByVal ind As Integer)
        'dis = il disegno dove rappresentare le affittanze
        'calcola e disegna gli angoli
        If cr1_Fed(ind) < 0 Then
            clc_FedOk(ind) = False
            Exit Sub
        End If
        clc_FedOk(ind) = True
        Dim vert() As G2dPunto = gm2_polVert

        Dim ver1 As G2dVettore

        ver1 = New G2dVettore(0, -soll_Fv)

        Dim dh As Double = gm1_S1 + gm1_S2

        Dim d, a As Double

        If sv1_presente = True Then
            d = dh - mt1_cls_copriferro - sv1_phi - (fm1_phi * 0.5)
        Else
            d = dh - mt1_cls_copriferro - (fm1_phi * 0.5)
        End If


        Dim c1 As Double

        c1 = clc_C1
        ' e.g. clc_C1=0.4 and d=35.4 give a=14.16.
        a = c1 * d

        Dim P1, P2, P3 As G2dPunto
        ' P1, P2 and P3 come back through ByRef; when no vertical load is present nothing is drawn
        ' or checked.
        If CalcolaPunti(a, soll_Fv, soll_Hc, P1, P2, P3) = False Then
            Exit Sub
        End If

        Dim PMx As G2dPunto = G2d.PuntoMedio(vert(2), P3, 2)

        ' PcTeo shifts P2 by the same vectors that lead from P3 to PMx and to vert(2), so the
        ' shaded band follows the strut P3–P2.
        Dim Ver_1L As New G2dVettore(P3, PMx)
        Dim VerL As New G2dVettore(P3, vert(2))
        Dim PcTeo As New G2dPoligono(4)

        PcTeo.Vertice(0) = vert(2)
        PcTeo.Vertice(1) = PMx
        PcTeo.Vertice(2) = P2.Traslato(Ver_1L)
        PcTeo.Vertice(3) = P2.Traslato(VerL)
        If dis IsNot Nothing Then
            dis.AggiungiPoligono(PcTeo, , System.Drawing.Color.FromArgb(100, 200, 200, 200))

        End If

        ' P4 lies at x=0 on the level of P2, and Plng is a band 3 units high from P4 to P2, shaded
        ' yellow to show the tie.
        Dim P4 As New G2dPunto(0, P2.y)
        Dim Plng As New G2dPoligono(4)

        Plng.Vertice(0) = P4.Traslato(0, 1.5)
        Plng.Vertice(1) = P4.Traslato(0, -1.5)
        Plng.Vertice(2) = P2.Traslato(0, -1.5)
        Plng.Vertice(3) = P2.Traslato(0, 1.5)

        If dis IsNot Nothing Then
            dis.AggiungiPoligono(Plng, , System.Drawing.Color.FromArgb(100, 255, 255, 0))


            dis.AggiungiSegmento(P4.Traslato(0, 0), P2, , System.Drawing.Color.Fuchsia)

            dis.AggiungiCerchio(P1, 1, , System.Drawing.Color.Fuchsia)
            dis.AggiungiCerchio(P2, 1, , System.Drawing.Color.Fuchsia)
            dis.AggiungiCerchio(P3, 1, , System.Drawing.Color.Fuchsia)

            dis.AggiungiSegmento(PMx, vert(2), , System.Drawing.Color.Fuchsia)

            dis.AggiungiSegmento(P3, P2, , System.Drawing.Color.Fuchsia)
            dis.AggiungiSegmento(P1, P2, , System.Drawing.Color.Fuchsia)
        End If

        Dim phi As Double
        ' phi is the angle at P3 between P4 and P2, in radians; a tangent from 1 to 2.5 (about 45°
        ' to 68°) is accepted.
        phi = G2d.Angolo(P4, P3, P2)
        Dim tg As Double = Math.Tan(phi)

        clc_tgphi(ind) = tg
        If tg >= 1 And tg <= 2.5 Then
            clc_geomOk(ind) = True
        Else
            clc_geomOk(ind) = False
        End If

        Dim Raggio As Double
        ' The arc radius is half the strut length; the angle label and arc are drawn only below
        ' about π/2.
        Raggio = Math.Sqrt(G2d.DistanzaPuntoPunto2(P2, P3)) * 0.5
        Dim VM As New G2dVettore(P2, P3)
        VM.Modulo = Raggio

        Dim PP As G2dPunto
        PP = G2d.PuntoSuArco(P2, P2.Traslato(-Raggio, 0), phi, 0.5)
        If phi < 1.5707 Then
            Dim align As New G2d.Allineamento(G2d.AllinOriz.Destra, G2d.AllinVert.Sotto)
            If dis IsNot Nothing Then
                dis.AggiungiTesto(PP, String.Format("Ø = {0:N1} °", phi / Math.PI * 180), 0, align, , Drawing.Color.Black)
                dis.AggiungiArco(P2.Traslato(VM), PP, P2.Traslato(-Raggio, 0), , System.Drawing.Color.Black)
            End If

        End If


        ' b has to run before the two labels below, because it writes clc_D and clc_T.
        b(dis, a, ver1, soll_Fv, soll_Hc, ind, P1, P2, P3)


        Dim pm As G2dPunto = G2d.PuntoMedio(P3, P2, 0.5)
        Dim vm1 As New G2dVettore(P3, P2)
        ' The force label is rotated to the direction of the strut.
        Dim angolo As Double = vm1.Angolo

        Dim align1 As New G2d.Allineamento(G2d.AllinOriz.Sinistra, G2d.AllinVert.Centro)
        If dis IsNot Nothing Then
            dis.AggiungiTesto(pm, String.Format("{0:N2} daN", clc_D(ind)), angolo, align1, , System.Drawing.Color.Black)
        End If

        ' P2.Traslato(-P2.x, 0) lies at x=0 on the level of P2, so the tie force is printed at the
        ' middle of the tie.
        Dim pm1 As G2dPunto = G2d.PuntoMedio(P2.Traslato(-P2.x, 0), P2, 0.5)
        If dis IsNot Nothing Then
            dis.AggiungiTesto(pm1, String.Format("{0:N2} daN", clc_T(ind)), 0, align1, , System.Drawing.Color.Black)
        End If

        prc.LabelVerifica()
    End Sub
    ''' <summary>
    ''' b takes moments about P3: bf = (Fv·x + Hc·y)/d, where d is the vertical distance from P3 to
    ''' P2; e.g. (1000·20 + 200·30)/25 = 1040.
    ''' </summary>
    Public Sub b(ByVal dis As ICadDisegno, ByVal a As Double, ByVal Fed As G2dVettore, ByVal soll_Fv As Double, ByVal soll_Hc As Double, ByVal ind As Integer, ByVal P1 As G2dPunto, ByVal P2 As G2dPunto, ByVal P3 As G2dPunto)
        Dim d, bf, x, y As Double
        x = P1.x - P3.x
        y = P1.y + pt1_spes - P3.y
        d = P2.y - P3.y
        'SIGMA T 
        bf = (soll_Fv * x + soll_Hc * y) / d
        '*******************
        '+++++++ FERRI 
        '****************
        clc_fm_Aa = fm1_num * (Math.PI * Math.Pow((fm1_phi * 0.5), 2))
        clc_SigT(ind) = bf / clc_fm_Aa
        clc_T(ind) = bf
        If clc_SigT(ind) < mt1_acc_fyd Then
            clc_accOk(ind) = True
        Else
            clc_accOk(ind) = False
        End If
        '*******************
        '+++++++ CALCESTRUZZO A COMPRESSIONE 
        '****************

        Dim VerC As New G2dVettore(1, 0)
        ' The strut force is the vector sum of the horizontal part bf - soll_Hc and the downward
        ' Fed; its stress acts on the area a·gm1_B.
        VerC.Modulo = bf - soll_Hc
        Dim PtC As G2dVettore = VerC + Fed

        Dim As1 As Double = a * gm1_B
        clc_SigP(ind) = PtC.Modulo / As1
        clc_D(ind) = PtC.Modulo
        If clc_SigP(ind) < mt1_cls_fcd_corr Then
            clc_clsOk(ind) = True
        Else
            clc_clsOk(ind) = False
        End If


        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        clc_SigPiatt(ind) = cr1_Fed(ind) / (pt1_larg * gm1_B)
        If clc_SigPiatt(ind) < mt1_cls_fcd_corr Then
            clc_clsPiattOk(ind) = True
        Else
            clc_clsPiattOk(ind) = False
        End If
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++

        '****************************************
        Dim hc As Double = gm1_S1 + gm1_S2

        If gm1_ac <= 0.5 * hc Then
            clc_acMin05hc = True
        Else
            clc_acMin05hc = False
        End If

        ' d is reused here and now holds the effective depth for the shear check, no longer the
        ' lever arm.
        If sv1_presente = True Then
            d = hc - mt1_cls_copriferro - sv1_phi - (fm1_phi * 0.5)
        Else
            d = hc - mt1_cls_copriferro - (fm1_phi * 0.5)
        End If
        clc_Ac = gm1_B * (gm1_S1 + gm1_S2)
        '****************************************
        '*          DATI                        *
        '****************************************
        Dim bw As Double = gm1_B * 10                   'larghezza minima della sezione in mm
        Dim dm As Double = d * 10                   'altezza utile della sezione in mm
        ' e.g. dm=354 gives 1 + √(200/354) = 1.752, below the cap of 2.
        Dim f1 As Double = Math.Min((1 + Math.Sqrt(200 / dm)), 2)                  'coefficiente (1" <= 2)
        Dim rslf As Double = Math.Min(clc_fm_Aa / (gm1_B * d), 0.02)                  '(<="0,02)
        Dim Vrd1 As Double
        ' The axial term uses -cr1_Hed over the gross area, capped at 0.2·mt1_cls_fcd_corr.
        Dim Sig As Double = Math.Min(-cr1_Hed(ind) / clc_Ac, 0.2 * mt1_cls_fcd_corr) / 10 ' **************************************
        Dim fck As Double = mt1_cls_fck / 10
        Dim Crdd As Double = 0.18 / mt1_cls_gammac
        Dim Kk As Double = 0.15                     'coefficiente
        Dim VminN As Double = 0.035 * f1 ^ (3 / 2) * Math.Sqrt(fck)
        Vrd1 = (Crdd * f1 * (100 * rslf * fck) ^ (1 / 3) + Kk * Sig) * bw * dm
        Dim Vrd2 As Double = (VminN + Kk * Sig) * bw * dm
        Dim plc_Vrdt() As Double = clc_Vrd
        ' The shear resistance is the larger of the two expressions.
        Vrd1 = Math.Max(Vrd1, Vrd2)
        clc_Vrd(ind) = Vrd1
        plc_Vrdt(ind) = plc_Vrdt(ind) / 10
        If cr1_Fed(ind) > clc_Vrd(ind) Then
            clc_FvMagVrd(ind) = True
        Else
            clc_FvMagVrd(ind) = False
        End If

        ' Stirrups are flagged as needed only when gm1_ac exceeds half the depth and the force
        ' exceeds the resistance.
        If clc_acMin05hc = False And clc_FvMagVrd(ind) = True Then
            clc_sv_neces(ind) = True
        ElseIf clc_acMin05hc = False And clc_FvMagVrd(ind) = False Then
            clc_sv_neces(ind) = False

        Else
            clc_sv_neces(ind) = False
        End If
        '*******************
        'Verifica staffe orizzontali 
        Dim cont As Integer = so2_numTot - so1_numextra - 1
        ' Each horizontal stirrup counts as two legs; the count leaves out so1_numextra and one
        ' more.
        clc_so_Aa = cont * (Math.PI * Math.Pow(so1_phi * 0.5, 2)) * 2
        clc_sv_Aa = sv2_numTot * (Math.PI * Math.Pow(sv1_phi * 0.5, 2)) * 2

        ' The horizontal stirrup area must reach a quarter of the main steel; the threshold itself
        ' is stored below.
        If clc_so_Aa >= 0.25 * clc_fm_Aa Then
            clc_so_Aamin = True
        Else
            clc_so_Aamin = False
        End If
        clc_so_Aamin_ = 0.25 * clc_fm_Aa
        ' The vertical stirrup area must reach 0.5·Fed/fyd; the threshold for this index is stored
        ' right after.
        If clc_sv_Aa >= 0.5 * cr1_Fed(ind) / mt1_acc_fyd Then
            clc_sv_Aamin(ind) = True
        Else
            clc_sv_Aamin(ind) = False
        End If
        clc_sv_Aamin_(ind) = 0.5 * cr1_Fed(ind) / mt1_acc_fyd


    End Sub
End Module
