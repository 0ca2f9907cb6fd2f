Option Strict Off
Option Explicit On
Imports MideVanExtra
Imports MideVanBase
Imports MideVanCond03
Imports p_fem2d
Imports p_calsez

Partial Module Pino
    Private Const DYRALLA As Double = -10               'distanza della dove posizionare nodo orizzontale che (assieme al verticale) modella ralla: non può stare dentro allo schema (quindi deve essere negativa), non deve avere effetti su possibili solutori numerici (non dovrebbe dare problemi)
    Private Const EINFINITO As Double = 1000000000000.0 'rigidezza ralla
  
    Public Sub FemInserisciCarichi(ByVal sp As Integer, ByVal cd As Integer, ByRef ritorno As Integer)
        'Inserisce i carichi distribuiti trapezi) e concentrati per la condizione di carico cd
        ritorno = 1

        '  Annullamento carichi e incognite iperstatiche
        FemAnnullaCarichi()

        Dim i As Integer   'indice generico nodi e aste
        Dim j As Integer   'indice generico incognita da caso ti
        Dim T As Integer   'indice per ciclo carichi
        Dim indTC2 As Integer   'indice di carico della condizione da considerare

        '  Carichi distribuiti e trapezi
        For i = 1 To FemAstTra
            For T = 0 To cr3_nrotot_() - 1
                indTC2 = cr3_punpos_(T)
                ' Each load is matched by its condition pgen through cr3_punpos_, which maps
                ' position T to the load index.
                If g_db.cr2_pcond(indTC2) = cd Then
                    '   tipo distribuito
                    If g_db.cr2_tipo(indTC2) = TipoCarico.Distribuito Then
                        ' Every beam member gets the full distributed load, whatever its position;
                        ' loads are subtracted, so a positive value acts with a negative sign.
                        f2d.fem_qort1(i) -= g_db.cr2_val1(indTC2)
                        f2d.fem_qort2(i) -= g_db.cr2_val1(indTC2)
                        '  carichi sporgenze: assente
                    ElseIf g_db.cr2_tipo(indTC2) = TipoCarico.Trapezio AndAlso _
                                    (f2d.fem_nod(f2d.fem_ast(i, 0), 0) > g_db.cr2_xca1(indTC2) - NULLOLOC_progre And _
                                    f2d.fem_nod(f2d.fem_ast(i, 1), 0) < g_db.cr2_xca2(indTC2) + NULLOLOC_progre) Then
                        '   tipo trapezio
                        Dim vaore_carico As Double
                        ' Each end takes the value interpolated at its own position. Example: load
                        ' 2 to 6 over 0 to 10, member from 4 to 6: ends 3.6 and 4.4.
                        vaore_carico = interpola_valore_linearmente(g_db.cr2_xca1(indTC2), g_db.cr2_xca2(indTC2), g_db.cr2_val1(indTC2), g_db.cr2_val2(indTC2), f2d.fem_nod(f2d.fem_ast(i, 0), 0))
                        f2d.fem_qort1(i) -= vaore_carico
                        vaore_carico = interpola_valore_linearmente(g_db.cr2_xca1(indTC2), g_db.cr2_xca2(indTC2), g_db.cr2_val1(indTC2), g_db.cr2_val2(indTC2), f2d.fem_nod(f2d.fem_ast(i, 1), 0))
                        f2d.fem_qort2(i) -= vaore_carico
                    End If
                End If
            Next T
        Next i

        '  Carichi concentrati
        Dim Nod As Integer   'nodo sotto carico
        For i = 1 To f2d.fem_nnod
            For T = 0 To cr3_nrotot_() - 1
                indTC2 = cr3_punpos_(T)
                If g_db.cr2_pcond(indTC2) = cd Then
                    If g_db.cr2_tipo(indTC2) = TipoCarico.Concentrato Then
                        ' Only nodes at height 0 are searched, so a load whose position matches no
                        ' beam node gives 0, never equals i and is not applied.
                        Nod = FemPuntanodo_(g_db.cr2_xca1(indTC2), 0)
                        If Nod = i Then
                            ' The second unknown of node i is read from the left end of element i;
                            ' the last node starts no element, so it is read from the right end of
                            ' element i-1. At a support node that unknown is numbered 0, so the
                            ' value is added to fem_ft(0), outside the range 1..fem_ninc.
                            If i <> FemNodTra Then : j = f2d.fem_minc(i, 2)
                            Else : j = f2d.fem_minc(i - 1, 5)
                            End If
                            f2d.fem_ft(j) += g_db.cr2_val1(indTC2)
                        End If
                    ElseIf g_db.cr2_tipo(indTC2) = TipoCarico.CoppiaConcentrata Then
                        Nod = FemPuntanodo_(g_db.cr2_xca1(indTC2), 0)
                        If Nod = i Then
                            If i <> FemNodTra Then : j = f2d.fem_minc(i, 1)
                            Else : j = f2d.fem_minc(i - 1, 4)
                            End If
                            f2d.fem_ft(j) += g_db.cr2_val1(indTC2)
                        End If
                    End If
                End If
            Next T
        Next i
    End Sub
    Public Sub FemAnnullaCarichi()
        'Mette a zero tutti i carichi ed annulla le incogite iperstatiche

        Dim i As Integer                    'indice generico nodi e aste
        ' Uses fem_nast and fem_ninc, so members and numbering must exist before clearing.
        For i = 1 To f2d.fem_nast
            f2d.fem_qort1(i) = 0
            f2d.fem_qort2(i) = 0
            f2d.fem_qpar1(i) = 0
            f2d.fem_qpar2(i) = 0
            f2d.fem_muimp(i) = 0
            f2d.fem_lamimp(i) = 0
        Next i
        For i = 1 To f2d.fem_ninc
            f2d.fem_ft(i) = 0
        Next i
    End Sub
    Public Sub FemInserisciDefImp(ByVal sp As Integer, ByRef ritorno As Integer)
        ritorno = 1
        'trasferisce le deformazioni imposte inserite dall'utente nel programma di calcolo
        Dim pgen As Integer
        ' Only beam members take imposed strains; bearing links keep the values given when they
        ' were added.
        For pgen = 1 To FemAstTra
            f2d.fem_muimp(pgen) = g_db.fe2_cavi_muimp(sp, pgen)
            f2d.fem_lamimp(pgen) = g_db.fe2_cavi_laimp(sp, pgen)
        Next pgen
    End Sub
    Public Sub FemMatriceIncidenza(ByVal sp As Integer, ByRef ritorno As Integer)
        'Genera la matrice di incidenza
        f2d.fem_ninc = 0
        Dim i As Integer            'indice gen nodo
        Dim primo_inc As Integer    'num incogn primo gdl
        Dim seco_inc As Integer     'num incogn secondo gdl
        Dim terzo_inc As Integer    'num incogn terzo gdl
        ' Per node the left support keeps only the first unknown, the right support the first and
        ' third, any other node all three. Example with nodes at the left support, mid-span and
        ' the right support: 1 / 2,3,4 / 5,0,6, so fem_ninc ends at 6.
        For i = 1 To FemNodTra
            '   x ogni nodo, assegna il numero d'incognita e aggiorna fem_ninc (numero di incognite)
            If Math.Abs(f2d.fem_nod(i, 0) - g_db.sp3_xapp_sx_(sp)) < NULLOLOC_progre And g_db.ap2_apptip(g_db.sp2_PAppSX(sp)) <> TipoAppoggio.Ralla Then
                '   nodo relativo all'appoggio sinistro, che non sia ralla
                primo_inc = f2d.fem_ninc + 1
                seco_inc = 0
                terzo_inc = 0
                f2d.fem_ninc += 1
            ElseIf Math.Abs(f2d.fem_nod(i, 0) - g_db.sp3_xapp_dx_(sp)) < NULLOLOC_progre And g_db.ap2_apptip(g_db.sp2_PAppDX(sp)) <> TipoAppoggio.Ralla Then
                '   nodo relativo all'appoggio destro se non è una ralla
                primo_inc = f2d.fem_ninc + 1
                seco_inc = 0
                terzo_inc = f2d.fem_ninc + 2
                f2d.fem_ninc += 2
            Else
                primo_inc = f2d.fem_ninc + 1
                seco_inc = f2d.fem_ninc + 2
                terzo_inc = f2d.fem_ninc + 3
                f2d.fem_ninc += 3
            End If
            ' Checked after each node so numbering stops as soon as the count passes FEM003.
            If f2d.fem_ninc > f2d.FEM003 Then
                GoTo quit_errore
            End If
            ' Assegnamento delle incognite alla matrice di incidenza
            If i > 1 Then   'Elemento a sinistra del nodo i
                f2d.fem_minc(i - 1, 4) = primo_inc
                f2d.fem_minc(i - 1, 5) = seco_inc
                f2d.fem_minc(i - 1, 6) = terzo_inc
            End If
            If i < FemNodTra Then  'Elemento a destra del nodo i
                f2d.fem_minc(i, 1) = primo_inc
                f2d.fem_minc(i, 2) = seco_inc
                f2d.fem_minc(i, 3) = terzo_inc
            End If
            
        Next i
        ' Bearing nodes and links are numbered after FemNodTra, so InserisciStrutturaRalla must
        ' already have added them for FemCercaAsta_ to find the links.
        If g_db.ap2_apptip(g_db.sp2_PAppSX(sp)) = TipoAppoggio.Ralla Then
            Call FemMatIncRalla(sp, 0, ritorno)
            If ritorno = 0 Then Exit Sub
        End If
        If g_db.ap2_apptip(g_db.sp2_PAppDX(sp)) = TipoAppoggio.Ralla Then
            Call FemMatIncRalla(sp, 1, ritorno)
            If ritorno = 0 Then Exit Sub
        End If
        Exit Sub

quit_errore:
        ritorno = 0
        MsgBox("E' stato raggiunto il numero massimo di incognite.", MsgBoxStyle.Exclamation, TITOLOPROG)
    End Sub
    Public Sub FemMatIncRalla(ByVal sp As Integer, ByVal app As Integer, ByRef ritorno As Integer)
        ritorno = 1
        '   app = 0 -> è l'appoggio sinistro che va modificato
        '   app = 1 -> è l'appoggio destro che va modificato
        'la ralla dà origine a nuovi nodi ed elementi, per cui bisogna prevedere gradi di libertà aggiuntivi

        If f2d.fem_ninc + 4 + app > f2d.FEM003 Then GoTo quit_errore

        Dim n1sx, n1dx As Integer   'numeri dei nodi di trave a sin e dx della ralla
        Dim n2 As Integer           'numero del nodo di collegamento

        Dim ai, ach, ad As Integer  'numeri incognite; ai= prima incogn del nodo n1

        '   determinazione dei numeri delle incognite da aggiungere
        n1sx = FemPuntanodo_(XappoggioRalla_(sp, app, 0), 0)  'nodo trave sx
        n2 = FemPuntanodo_(XappoggioRalla_(sp, app, 2), DYRALLA)      'nodo orizz verticale
        n1dx = FemPuntanodo_(XappoggioRalla_(sp, app, 1), 0)  'nodo trave dx
        ' Trovo le aste che portano ad n2
        Dim na1, nad As Integer
        ' The match is directed: only a member from n1 to n2 is found, and 0 means none.
        na1 = FemCercaAsta_(n1sx, n2)
        nad = FemCercaAsta_(n2, n1dx)
        If n1sx = 0 Or n2 = 0 Or n1dx = 0 Or na1 = 0 Or nad = 0 Then
            ritorno = 0
            MsgBox("Errore in FemMatriceIncidenza.")
            Exit Sub
        End If

        f2d.fem_ninc += 1
        f2d.fem_minc(na1, 1) = f2d.fem_ninc
        ' Beam element k runs from node k to k+1, so row n1sx of fem_minc holds node n1sx's own
        ' unknowns at its left end; the link gets a new first unknown but shares the beam node's
        ' second and third.
        f2d.fem_minc(na1, 2) = f2d.fem_minc(n1sx, 2)
        f2d.fem_minc(na1, 3) = f2d.fem_minc(n1sx, 3)
        f2d.fem_ninc += 1
        ai = f2d.fem_ninc
        ' Node n2 shares ai with both links and always has its second unknown fixed (0); its third
        ' is fixed on the left bearing and free on the right, matching the left and right supports
        ' in FemMatriceIncidenza.
        ach = 0 'se è sin ach è zero se è dx bisogna agg due
        If app = 0 Then
            ad = 0
        Else
            f2d.fem_ninc += 1
            ad = f2d.fem_ninc
        End If

        f2d.fem_minc(na1, 4) = ai
        f2d.fem_minc(na1, 5) = ach
        f2d.fem_minc(na1, 6) = ad

        f2d.fem_minc(nad, 1) = ai
        f2d.fem_minc(nad, 2) = ach
        f2d.fem_minc(nad, 3) = ad

        f2d.fem_ninc += 1
        f2d.fem_minc(nad, 4) = f2d.fem_ninc
        ' Row n1dx - 1 is read rather than n1dx because n1dx may be the last beam node, which
        ' starts no element; the right end of the element before it holds the same second unknown
        ' of node n1dx.
        f2d.fem_minc(nad, 5) = f2d.fem_minc(n1dx - 1, 5)
        f2d.fem_ninc += 1
        f2d.fem_minc(nad, 6) = f2d.fem_ninc
        Exit Sub

quit_errore:
        ritorno = 0
        MsgBox("E' stato raggiunto il numero massimo di incognite.", MsgBoxStyle.Exclamation, TITOLOPROG)

    End Sub
    Public Function FemCercaAsta_(ByVal n1 As Integer, ByVal n2 As Integer) As Integer
        'Cerca l'asta i-sima del nodo
        Dim pasta, i As Integer
        pasta = 0
        For i = 1 To f2d.fem_nast
            If f2d.fem_ast(i, 0) = n1 And f2d.fem_ast(i, 1) = n2 Then
                pasta = i
                Exit For
            End If
        Next i
        FemCercaAsta_ = pasta
    End Function
    Public Sub FemInserisciAste(ByRef ritorno As Integer)
        'Inserimento delle aste
        Dim J As Double 'rigidezza flessionale
        J = nr3_N08_ClT_Ecm_(-1, 0, 0)
        ritorno = 1
        f2d.fem_nast = 0
        Dim i As Integer
        For i = 1 To FemNodTra - 1
            ' Arguments are positional: J and A both get 1000 and the value from nr3_N08_ClT_Ecm_
            ' goes into the E slot. Member i always runs from node i to i+1, which the incidence
            ' numbering relies on.
            FemAggiungiAsta(i, i + 1, 1000, 1000, J, ritorno)
            If ritorno = 0 Then Exit Sub
        Next i
        FemAstTra = f2d.fem_nast
    End Sub
    Public Sub FemAggiungiAsta(ByVal PunNo1 As Integer, ByVal PunNo2 As Integer, ByVal J As Double, ByVal A As Double, ByVal E As Double, ByRef ritorno As Integer, Optional ByVal lamimp As Double = 0, Optional ByVal muimp As Double = 0)
        ritorno = 1
        If f2d.fem_nast >= f2d.FEM002 Then
            ritorno = 0
            MsgBox("E' stato raggiunto il numero massimo di aste.", MsgBoxStyle.Exclamation, TITOLOPROG)
            Exit Sub
        End If
        f2d.fem_nast += 1
        f2d.fem_ast(f2d.fem_nast, 0) = PunNo1
        f2d.fem_ast(f2d.fem_nast, 1) = PunNo2
        f2d.fem_lamimp(f2d.fem_nast) = lamimp
        f2d.fem_muimp(f2d.fem_nast) = muimp
        f2d.fem_J(f2d.fem_nast) = J
        f2d.fem_A(f2d.fem_nast) = A
        f2d.fem_E(f2d.fem_nast) = E
    End Sub
    Public Sub InserisciStrutturaRalla(ByVal sp As Integer, ByRef ritorno As Integer)
        ritorno = 1
        ' Counts are reset to the beam alone, so calling this again replaces earlier bearing nodes
        ' and links instead of adding more.
        f2d.fem_nnod = FemNodTra
        f2d.fem_nast = FemAstTra
        Dim prim As Integer
        'Ogni ralla si traduce in 2 nodi e 4 aste 2 da sinistra e 2 da dx
        If g_db.ap2_apptip(g_db.sp2_PAppSX(sp)) = TipoAppoggio.Ralla Then    'appoggio sinistro
            FemAggiungiNodo(g_db.sp3_xapp_sx_(sp), ritorno, DYRALLA)
            If ritorno = 0 Then Exit Sub
            prim = FemPuntanodo_(XappoggioRalla_(sp, 0, 0), 0)
            If prim <> 0 Then
                '   asta orizzontale fra nodo verticale e trave di sinistra
                FemAggiungiAsta(prim, f2d.fem_nnod, 1, 1, EINFINITO, ritorno)
                If ritorno = 0 Then Exit Sub
                prim = FemPuntanodo_(XappoggioRalla_(sp, 0, 1), 0)
                If prim <> 0 Then
                    '   asta orizzontale fra nodo verticale e trave di destra
                    FemAggiungiAsta(f2d.fem_nnod, prim, 1, 1, EINFINITO, ritorno)
                    If ritorno = 0 Then Exit Sub
                Else
                    GoTo quit_errore
                End If
            Else
                GoTo quit_errore
            End If
        End If
        If g_db.ap2_apptip(g_db.sp2_PAppDX(sp)) = TipoAppoggio.Ralla Then    'appoggio destro
            FemAggiungiNodo(g_db.sp3_xapp_dx_(sp), ritorno, DYRALLA)
            If ritorno = 0 Then Exit Sub
            prim = FemPuntanodo_(XappoggioRalla_(sp, 1, 0), 0)
            If prim <> 0 Then
                '   asta orizzontale fra nodo verticale e trave di sinistra
                FemAggiungiAsta(prim, f2d.fem_nnod, 1, 1, EINFINITO, ritorno)
                If ritorno = 0 Then Exit Sub
                prim = FemPuntanodo_(XappoggioRalla_(sp, 1, 1), 0)
                If prim <> 0 Then
                    '   asta orizzontale fra nodo verticale e trave di destra
                    FemAggiungiAsta(f2d.fem_nnod, prim, 1, 1, EINFINITO, ritorno)
                    If ritorno = 0 Then Exit Sub
                Else
                    GoTo quit_errore
                End If
            Else
                GoTo quit_errore
            End If
        End If
        Exit Sub
quit_errore:
        ritorno = 0
        MsgBox("Errore in InserisciStrutturaRalla.")
    End Sub

    Friend Function zonavicoli_da_x_(ByVal coorX As Double, ByVal prodov As Integer, ByVal pstep As Integer) As Integer
        'se l'ascissa appartiene ad un tratto senza dati, torna una combinazione dei valori elencati
        Dim pa_sx As Integer 'puntatore appoggio sinistro
        Dim pa_dx As Integer 'puntatore appoggio destro
        Dim zon As Integer: zon = 0
        pa_sx = g_db.sp2_PAppSX(pstep)
        pa_dx = g_db.sp2_PAppDX(pstep)
        If g_db.ap2_apptip(pa_sx) = TipoAppoggio.Ralla AndAlso Math.Abs(coorX - (g_db.sp3_xapp_sx_(pstep) - g_db.ap2_DisRal(pa_sx) / 2)) < NULLOLOC_progre Then zon = zon Or 1
        ' Inside the open interval of the left bearing the answer is 1; at its left edge only the
        ' entry coming from the right (prodov 1) counts and at its right edge only the one coming
        ' from the left (prodov 0). Falling through both tests returns 0.
        If ((zon And 1) = 1 And prodov = 1) _
            Or (Math.Abs(coorX - (g_db.sp3_xapp_sx_(pstep) + g_db.ap2_DisRal(pa_sx) / 2)) < NULLOLOC_progre And prodov = 0) _
            Or (coorX > g_db.sp3_xapp_sx_(pstep) - g_db.ap2_DisRal(pa_sx) / 2 And coorX < g_db.sp3_xapp_sx_(pstep) + g_db.ap2_DisRal(pa_sx) / 2) Then Return 1

        If g_db.ap2_apptip(pa_dx) = TipoAppoggio.Ralla AndAlso Math.Abs(coorX - (g_db.sp3_xapp_dx_(pstep) - g_db.ap2_DisRal(pa_dx) / 2)) < NULLOLOC_progre Then zon = zon Or 2
        If ((zon And 2) = 2 And prodov = 1) _
            Or (Math.Abs(coorX - (g_db.sp3_xapp_dx_(pstep) + g_db.ap2_DisRal(pa_dx) / 2)) < NULLOLOC_progre And prodov = 0) _
            Or (coorX > g_db.sp3_xapp_dx_(pstep) - g_db.ap2_DisRal(pa_dx) / 2 And coorX < g_db.sp3_xapp_dx_(pstep) + g_db.ap2_DisRal(pa_dx) / 2) Then Return 3
    End Function
    Public Function XappoggioRalla_(ByVal sp As Integer, ByVal appoggio As Integer, ByVal dove As Integer) As Double
        'restituisce sinistra o destra delle ralle o il centro degli appoggi
        'appoggio -> 0 = sx, 1 = dx
        'dove -> 0 = sx, 1 = dx, 2 = centrale
        Dim dis As Double
        ' Example: support at 10 with DisRal 0.02 gives 9.99 for dove 0, 10.01 for dove 1 and 10
        ' for any other dove.
        If appoggio = 0 Then
            XappoggioRalla_ = g_db.sp3_xapp_sx_(sp)
            dis = g_db.ap2_DisRal(g_db.sp2_PAppSX(sp)) / 2
        Else
            XappoggioRalla_ = g_db.sp3_xapp_dx_(sp)
            dis = g_db.ap2_DisRal(g_db.sp2_PAppDX(sp)) / 2
        End If
        If dove = 0 Then
            XappoggioRalla_ -= dis
        ElseIf dove = 1 Then
            XappoggioRalla_ += dis
        End If
    End Function
    Public Function EsisteRalla_(ByVal sp As Integer, ByVal dove As Integer) As Integer
        ' se dove =0 sinistra, se dove =1 destra
        If dove = 0 Then
            If g_db.ap2_apptip(g_db.sp2_PAppSX(sp)) = TipoAppoggio.Ralla Then
                EsisteRalla_ = 1
            Else : EsisteRalla_ = 0
            End If
        Else
            If g_db.ap2_apptip(g_db.sp2_PAppDX(sp)) = TipoAppoggio.Ralla Then
                EsisteRalla_ = 1
            Else : EsisteRalla_ = 0
            End If
        End If
    End Function

    Public Sub AggProgreVincolo(ByVal Pa As Integer, ByVal Xapp As Double)
        ' Aggiunge le progressive degli appoggi o delle ralle alla lista delle progressive
        Dim Ritorno As Integer
        If g_db.ap2_apptip(Pa) = TipoAppoggio.Ralla Then
            'Se è una ralla aggiunge 4 progressive distanziate di 1cm per definire le aste intermedie e per poterle poi nascondere
            ' se invece è un appoggio ne aggiunge solo 2
            AggiungiProgressiva_(g_db.so2_nropro, g_db.so2_progre, g_db.so2_prodov, g_db.so2_origine, Xapp - g_db.ap2_DisRal(Pa) / 2, 0, "", Ritorno)
            AggiungiProgressiva_(g_db.so2_nropro, g_db.so2_progre, g_db.so2_prodov, g_db.so2_origine, Xapp - g_db.ap2_DisRal(Pa) / 2, 1, "", Ritorno)
            AggiungiProgressiva_(g_db.so2_nropro, g_db.so2_progre, g_db.so2_prodov, g_db.so2_origine, Xapp + g_db.ap2_DisRal(Pa) / 2, 0, "", Ritorno)
            AggiungiProgressiva_(g_db.so2_nropro, g_db.so2_progre, g_db.so2_prodov, g_db.so2_origine, Xapp + g_db.ap2_DisRal(Pa) / 2, 1, "", Ritorno)
        Else
            AggiungiProgressiva_(g_db.so2_nropro, g_db.so2_progre, g_db.so2_prodov, g_db.so2_origine, Xapp, 0, "", Ritorno)
            AggiungiProgressiva_(g_db.so2_nropro, g_db.so2_progre, g_db.so2_prodov, g_db.so2_origine, Xapp, 1, "", Ritorno)
        End If
    End Sub

    Public Function AggiungiProgressiva_(ByRef nropro As Integer, ByVal progre() As Double, ByVal prodov() As Integer, ByVal origine() As String, _
                                 ByVal Xpro As Double, Optional ByVal dove As Integer = 0, Optional ByVal origDato As String = "", _
                                 Optional ByRef ritorno As Integer = 1) As Integer


        'Aggiunge una progressiva
        'dove = 0 -> la progressiva è inserita a sinistra se trova fini di progressiva uguali
        'dove = 1 -> la progressiva è inserita a destra se trova fini di progressiva uguali
        ritorno = 1
        Dim pgen, indice_inser As Integer
        AggiungiProgressiva_ = -1
        indice_inser = -1
        If nropro = 0 Then
            '   l'array è vuoto -> sarà la prima
            indice_inser = 0
        Else
            If Xpro < progre(0) - NULLOLOC_progre Then
                '   la nuova progressiva va inserita all'inizio dell'array, prima di 0
                indice_inser = 0
            Else
                For pgen = 0 To nropro - 1
                    ' A position appears at most twice, the prodov 0 entry before the prodov 1
                    ' entry; a match on the same side only merges origDato into origine.
                    If Math.Abs(Xpro - progre(pgen)) <= NULLOLOC_progre Then
                        If dove = 0 Then
                            '   la progressiva va inserita all'indice pgen nell'array come provenienza sinistra
                            If prodov(pgen) = 0 Then
                                '   la progressiva è stata trovata ma non va inserita perchè presente con la stessa provenienza
                                AggiungiProgressiva_ = pgen
                                If InStr(origine(pgen), origDato) = 0 Then
                                    origine(pgen) += origDato
                                End If
                                GoTo uscita
                            Else
                                '   è stata trovata una progressiva differente con provenienza opposta
                                indice_inser = pgen
                                Exit For
                            End If
                        Else
                            '   dove = 1
                            If prodov(pgen) = 1 Then
                                '   la progressiva è stata trovata ma non va inserita perchè presente con la stessa provenienza
                                AggiungiProgressiva_ = pgen
                                If InStr(origine(pgen), origDato) = 0 Then
                                    origine(pgen) += origDato
                                End If
                                GoTo uscita
                            Else
                                '   è stata trovata una progressiva differente (la prima) con provenienza opposta
                                If pgen = nropro - 1 Then
                                    indice_inser = pgen + 1
                                    Exit For
                                Else
                                    ' If the next entry is the same position, it is either a
                                    ' second left copy, reported as an error, or the existing
                                    ' right copy, which is merged.
                                    If Math.Abs(Xpro - progre(pgen + 1)) <= NULLOLOC_progre Then
                                        If prodov(pgen + 1) = 0 Then
                                            MsgBox("AggiungiProgressiva_: doppia progressiva a sinistra.", MsgBoxStyle.Exclamation, TITOLOPROG)
                                            GoTo uscita
                                        Else
                                            If InStr(origine(pgen + 1), origDato) = 0 Then
                                                origine(pgen + 1) += origDato
                                            End If
                                            AggiungiProgressiva_ = pgen + 1
                                            GoTo uscita
                                        End If
                                    Else
                                        indice_inser = pgen + 1
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Else

                        If Xpro > progre(pgen) Then
                            If pgen = nropro - 1 Then
                                indice_inser = pgen + 1
                                Exit For
                            Else
                                ' Inserts between pgen and pgen + 1 only when Xpro is clearly
                                ' below the next position, keeping the array sorted.
                                If Xpro < progre(pgen + 1) - NULLOLOC_progre Then
                                    indice_inser = pgen + 1
                                    Exit For
                                End If
                            End If
                        End If

                    End If
                Next pgen
            End If
        End If
        If indice_inser = -1 Then
            MsgBox("Errore non previsto in AggiungiProgressiva_.", MsgBoxStyle.Exclamation, TITOLOPROG)
        Else
            If nropro > 0 Then
                ' Once the list is not empty, a left copy is never placed at index 0 and a right
                ' copy never after the end, so the first position has no left entry and the last
                ' no right entry; the function then returns -1.
                If indice_inser = 0 And dove = 0 Then GoTo uscita
                If indice_inser = nropro And dove = 1 Then GoTo uscita
            End If
            '   ok, inserisci
            agg_indice(nropro, UBound(progre), "E' stato raggiunto il numero massimo di progressive.", ritorno)
            If ritorno <> 0 Then
                AggiungiProgressiva_ = indice_inser
                ' Entries are shifted from the top down so none is overwritten before it is
                ' copied.
                For pgen = nropro - 2 To indice_inser Step -1
                    progre(pgen + 1) = progre(pgen)
                    prodov(pgen + 1) = prodov(pgen)
                    origine(pgen + 1) = origine(pgen)
                Next pgen
                progre(indice_inser) = Xpro
                prodov(indice_inser) = dove
                origine(indice_inser) = origDato
            End If
        End If

uscita:
        Return AggiungiProgressiva_
    End Function

    Public Sub so3_SollecAProgrData(ByVal pundia As Integer, ByVal progre As Double, ByVal prodov As Integer, ByVal SolAge() As Double)
        'trova le sollecitazioni relative alle condizioni di carico agente
        'se la progressiva e la direzione vengono trovate nella tabella dei risultati, vengono assegnati i valori in essa contenuti
        'altrimenti, se la progressiva è dentro un tratto contenuto nella tabella delle confinazioni, viene fatta una interpolazione lineare
        'se la progressiva è fuori dai tratti confinati, non si fa nulla
        'SolAge -> Nx, Vy, Vz, Tx, My, Mz di CA_MAX, CA_PER, CA_MIN

        Dim pgen, ntr As Integer: ntr = -1
        For pgen = 0 To g_db.so2_nropro - 1
            '   trova l'indice relativo alla progressiva richiesta ed eventualmente la stessa progressiva 
            If Math.Abs(progre - g_db.so2_progre(pgen)) < NULLOLOC_progre Then
                ntr = pgen
                ' A match with the wrong side is kept but the search goes on; if no entry has the
                ' requested prodov, the last matching one is used.
                If prodov = g_db.so2_prodov(pgen) Then Exit For   'forzatura per i risultati dati alle progressive < 0
            End If
        Next pgen
        If ntr <> -1 Then
            SolAge(0) = g_db.so2_Nx(pundia, ntr)
            SolAge(1) = g_db.so2_Vy(pundia, ntr)
            SolAge(2) = g_db.so2_Vz(pundia, ntr)
            SolAge(3) = g_db.so2_Tx(pundia, ntr)
            SolAge(4) = g_db.so2_My(pundia, ntr)
            SolAge(5) = g_db.so2_Mz(pundia, ntr)
            Exit Sub
        End If

        ' Interpolates strictly between two listed positions. Example: positions 2 and 4 with Mz
        ' 10 and 30 give 20 at 3.
        For pgen = 0 To g_db.so2_nropro - 2
            '   ultimo ciclo con interpolazione scatolare
            If progre > g_db.so2_progre(pgen) And progre < g_db.so2_progre(pgen + 1) Then
                SolAge(0) = interpola_valore_linearmente(g_db.so2_progre(pgen), g_db.so2_progre(pgen + 1), g_db.so2_Nx(pundia, pgen), g_db.so2_Nx(pundia, pgen + 1), progre)
                SolAge(1) = interpola_valore_linearmente(g_db.so2_progre(pgen), g_db.so2_progre(pgen + 1), g_db.so2_Vy(pundia, pgen), g_db.so2_Vy(pundia, pgen + 1), progre)
                SolAge(2) = interpola_valore_linearmente(g_db.so2_progre(pgen), g_db.so2_progre(pgen + 1), g_db.so2_Vz(pundia, pgen), g_db.so2_Vz(pundia, pgen + 1), progre)
                SolAge(3) = interpola_valore_linearmente(g_db.so2_progre(pgen), g_db.so2_progre(pgen + 1), g_db.so2_Tx(pundia, pgen), g_db.so2_Tx(pundia, pgen + 1), progre)
                SolAge(4) = interpola_valore_linearmente(g_db.so2_progre(pgen), g_db.so2_progre(pgen + 1), g_db.so2_My(pundia, pgen), g_db.so2_My(pundia, pgen + 1), progre)
                SolAge(5) = interpola_valore_linearmente(g_db.so2_progre(pgen), g_db.so2_progre(pgen + 1), g_db.so2_Mz(pundia, pgen), g_db.so2_Mz(pundia, pgen + 1), progre)
                Exit Sub
            End If
        Next pgen
        '   i casi precedenti non si attivano se le progre non sono contenute nell'intervallo maggiore
        For pgen = 0 To 5
            SolAge(pgen) = 0
        Next pgen
    End Sub

End Module
