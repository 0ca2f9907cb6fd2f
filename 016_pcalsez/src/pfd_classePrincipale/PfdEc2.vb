Imports p_calsez.frm
Imports p_calsez.matrBan
Imports p_calsez.v3d
Imports p_calsez.VarBan


Namespace pfd_classePrincipale
''' <summary>
''' The section is held in public arrays sized once by the constructor. Ec2_calcolodeformazioni
''' looks for the strain plane defoeq_ec2 = (muz, muy, lam) whose reactions solrea_ec2 match
''' solage_ec2 within tolsol_ec2. The strain at a point is muz*y + muy*z + lam (Ec2_equilibrio_).
''' The result vectors use indices 1 to 3.
''' </summary>
Public Class PfdEc2


#Region "-------------------------DEFINIZIONE COSTANTI DI CLASSE"

    ''' <summary>
    ''' Newton passes allowed per call of Ec2_CalcoloDefIterazioni; each pass refreshes the
    ''' reactions and jacobiana once.
    ''' </summary>
    Private Const EC2_MAXITERAZIONI As Integer = 100
    ''' <summary>
    ''' Threshold for tolerances, concrete area, coincident subzone vertices, flat material segments
    ''' and stress matching in Utl_TrattoDaSigma_.
    ''' </summary>
    Private Const EC2_NulloGenerico As Double = 0.000001
    ''' <summary>
    ''' Tighter threshold, used to detect imposed strains and coincident abscissae in
    ''' utl_parametriparabola.
    ''' </summary>
    Private Const EC2_NulloEpsilon As Double = 1.0E-09

#End Region


#Region "-------------------------DEFINIZIONE VARIABILI DI CLASSE PUBBLICHE"

    ''' <summary>
    ''' The bounds below are ReDim upper bounds, so every list has one slot more than its count.
    ''' Contours use that slot for the closing vertex and materials for the upper sentinel
    ''' breakpoint.
    ''' </summary>
    Public EC2001 As Integer '------------------------------------------------numero massimo di vertici per contorno (INPUT)
    Public EC2002 As Integer '------------------------------------------------numero massimo di punti nei contorni per trasform (INPUT)
    Public EC2003 As Integer '------------------------------------------------numero massimo di ferri d'armatura (INPUT)
    Public EC2004 As Integer '------------------------------------------------Numero massimo di contorni (INPUT)
    Public EC2005 As Integer '------------------------------------------------numero massimo dei materiali (INPUT)
    Public EC2006 As Integer '------------------------------------------------numero massimo di punti definenti le curve caratt dei mat

    ''' <summary>
    ''' Given to compression-only materials as maxmat_ec2, so utl_rapportiepsilon divides tensile
    ''' strains by 1000 and they barely raise rapeps_ec2.
    ''' </summary>
    Public EC2_EpsInfinito As Double = 1000 '-------------------muz*zsez+muy*ysez+lam
    ''' <summary>
    ''' Entry (ir, ic) is the derivative of reaction ir (y-weighted moment, z-weighted moment, axial
    ''' force) by strain parameter ic (muz, muy, lam). The moments are taken before their sign flip
    ''' into solrea_ec2. Every Ec2_calcoloreazioni call rebuilds it from zero, and only indices 1 to
    ''' 3 are used.
    ''' </summary>
    Public jacobiana(3, 3) As Double '- eq.6.53 della tesi

    '-----DEFINIZIONE PROPRIETA' SEZIONE DI CLS (contorni) II

    Public nrocon_ec2 As Integer = 0 '-----------------------------numero contorni
    Public nrover_ec2() As Integer '-------------------------------numero vertici contorno
    Public punmaa_ec2() As Integer '-------------------------------puntatore al materiale che costituisce un contorno
    ''' <summary>
    ''' Columns 1 to 3 hold (muz, muy, lam); column 0 is not read.
    ''' </summary>
    Public defima_ec2(,) As Double '-------------------------------vettore con def impresse (muz,muy,lam)
    Public defela_ec2(,) As Double '-------------------------------vettore con def elastiche (muz,muy,lam)
    ''' <summary>
    ''' Vertices 0 to nrover-1 are read together with vertex nrover. Ec2_sottozona and
    ''' Utl_CarattInerzialiSezioneIntera take that slot as the end of the last edge, so it has to
    ''' repeat vertex 0.
    ''' </summary>
    Public zsez_ec2(,) As Double '---------------------------------coordinata z vertici dei contorni
    Public ysez_ec2(,) As Double '---------------------------------coordinata y vertici dei contorni

    '-----DEFINIZIONE PROPRIETA' FERRI  II

    Public nrofer_ec2 As Integer = 0 '-----------------------------numero ferri di armatura
    Public zfer_ec2() As Double '----------------------------------coordinata z dei ferri armatura
    Public yfer_ec2() As Double '----------------------------------coordinata y dei ferri armatura
    Public afer_ec2() As Double '----------------------------------area ferri d'armatura
    Public punmaf_ec2() As Integer '-------------------------------puntatore al materiale che costituisce un ferro
    ''' <summary>
    ''' A negative value means no concrete is deducted for the bar.
    ''' </summary>
    Public puncof_ec2() As Integer '-------------------------------puntatore al contorno che costituisce un ferro
    Public defimf_ec2() As Double '--------------------------------deformazione impressa ferro armatura

    '-----DEFINIZIONE PROPRIETA' FORI IV

    Public nrofor_ec2 As Integer = 0 '-----------------------------numero fori
    Public zfor_ec2() As Double '----------------------------------coordinata z dei fori
    Public yfor_ec2() As Double '----------------------------------coordinata y dei fori
    Public afor_ec2() As Double '----------------------------------area foro
    Public puncfr_ec2() As Integer '-------------------------------puntatore al foro IN UNA LISTA - (-1) elem. di solo area, (-2) foro tutto fatto

    '-----SOLLECITAZIONI IN 2004 (punto di applicazione di N) VIII

    Public npnt_ec2 As Integer = 0 '-------------------------------Indica se N è applicata rispetto ai baricentri di
    '----------------------------------------------------------------gruppi oppurtuno codice
    Public zsn_ec2 As Double '-------------------------------------coordinata z1 di ectnrc
    Public ysn_ec2 As Double '-------------------------------------coordinata y1 di ectnrc

    '-----CARATTERISTICHE GEOMETRICHE SEZIONE IX

    Public arcls_ec2 As Double '-----------------------------------area CLS
    Public zbcls_ec2 As Double '-----------------------------------coordinata z del baricentro di area della CLS
    Public ybcls_ec2 As Double '-----------------------------------coordinata y del baricentro di area della CLS

    '-----PROPRIETA' di GESTIONE E SUPPORTO X, XI, XII

    Public msgerr_ec2 As Integer = 0 '-----------------------------Parametro che stabilisce se deve essere data la
    '----------------------------------------------------------------message box in caso di errore
    '----------------------------------------------------------------[case] 0 (non dare il message box)
    '----------------------------------------------------------------       1 (dare il message box)
    Public errore_ec2 As Integer '---------------------------------stato arresto processo - (0) ritorno normale
    '-------------------------------------------------------------------------------------------------(1)convergenza non raggiunta
    '-------------------------------------------------------------------------------------------------(2)jacobiana singolare
    '-------------------------------------------------------------------------------------------------(3)sistema divergente
    '-------------------------------------------------------------------------------------------------(4)Area del CLS nulla
    '-------------------------------------------------------------------------------------------------(99) errore generico (non specificato)-vedi vba_msgbox
    Public opzion_ec2 As String = "" '-----------------------------generica stringa
    ''' <summary>
    ''' Indices 1 to 3 hold (Mz, My, N).
    ''' </summary>
    Public solage_ec2(3) As Double '-------------------------------stati di sollecitazione iniziali, input per la risoluzione
    ''' <summary>
    ''' Each of indices 1 to 3 must be at least EC2_NulloGenerico, or Ec2_calcolodeformazioni stops
    ''' with errore_ec2 = 99.
    ''' </summary>
    Public tolsol_ec2(3) As Double '-------------------------------tolleranze sulle sollecitazioni, input per la risoluzione
    Public tipoflex_ec2 As Integer = 0 '---------------------------[case] 0 (Pressoflessione deviata)
    '----------------------------------------------------------------[case] 1 (Pressoflessione retta)

    '---DEFINIZIONE VARIABILI DI CLASSE - Generici materiali

    Public nromat_ec2 As Integer = 0 '-----------------------------numero materiali in sezione
    Public npumat_ec2() As Integer '-------------------------------numero punti di definizione  parabole materiale
    Public desmat_ec2() As String '--------------------------------descrizione materiale
    ''' <summary>
    ''' Breakpoints of a material are expected in ascending order. Slot npumat_ec2 is overwritten
    ''' with 9999999 during the calculations.
    ''' </summary>
    Public epsmat_ec2(,) As Double '-------------------------------def. in corr del punto di def delle parab
    ''' <summary>
    ''' Segment k spans breakpoint k-1 to breakpoint k. Segment 0 is open below and segment npumat
    ''' is open above, so a material with n points has n+1 segments. The last index selects a, b or
    ''' c of sigma = a*eps^2 + b*eps + c.
    ''' </summary>
    Public coemat_ec2(,,) As Double '------------------------------coefficienti parabole associate ai materiali
    Public minmat_ec2() As Double '--------------------------------deformazioni minime sui materiali definiti
    Public maxmat_ec2() As Double '--------------------------------deformazioni massime sui materiali definiti

    '---DEFINIZIONE VARIABILI DI CLASSE - risultati
    Public defoeq_ec2(3) As Double '-------------------------------deformazioni di equilibrio della sezione (muz,muy,lam)
    Public rapeps_ec2 As Double '----------------------------------Rapporto epsilon, deformazione massima rispetto a
    '----------------------------------------------------------------rispetto al limite assiale di deformazione
    Public solrea_ec2(3) As Double '-------------------------------sollecitazioni di equilibrio della sezione (Mz, My, N)

#End Region


#Region "----------COSTRUTTORE PFDEC2"

    '''<summary>Costruttore della classe.</summary>
    '''<param name="MaxVertici">Dimensiona qunati vertici può contenere un contorno.</param>
    '''<param name="MaxFerri">Dimensiona quanti ferri può contenere la sezione.</param>
    '''<param name="MaxContorni">Dimensiona quanti contorni può avere la sezione.</param>
    '''<param name="MaxMateriali">Dimensiona quanti materiali può avere la sezione.</param>
    '''<param name="MaxVertMater">Dimensiona quanti vertici può avere una rappresentazione materiale.</param>
    Public Sub New(Optional ByVal MaxVertici As Integer = 50, Optional ByVal MaxFerri As Integer = 100,
                   Optional ByVal MaxContorni As Integer = 2, Optional ByVal MaxMateriali As Integer = 4,
                   Optional ByVal MaxVertMater As Integer = 10)

        EC2001 = MaxVertici
        ' Each contour edge can give the subzone buffers in Ec2_calcoloreazioni a kept vertex and
        ' two limit crossings.
        EC2002 = 3 * MaxVertici
        EC2003 = MaxFerri
        EC2004 = MaxContorni
        EC2005 = MaxMateriali
        EC2006 = MaxVertMater

        ReDim nrover_ec2(EC2004)
        ReDim punmaa_ec2(EC2004)
        ReDim defima_ec2(EC2004, 3)
        ReDim defela_ec2(EC2004, 3)
        ' The second bound EC2001 leaves room for the closing vertex at index nrover.
        ReDim zsez_ec2(EC2004, EC2001)
        ReDim ysez_ec2(EC2004, EC2001)

        '-----DEFINIZIONE PROPRIETA' FERRI II

        ReDim zfer_ec2(EC2003)
        ReDim yfer_ec2(EC2003)
        ReDim afer_ec2(EC2003)
        ReDim punmaf_ec2(EC2003)
        ReDim puncof_ec2(EC2003)
        ReDim defimf_ec2(EC2003)

        '-----DEFINIZIONE VARIABILI DI CLASSE - Generici materiali

        ReDim npumat_ec2(EC2005)
        ReDim desmat_ec2(EC2005)
        ' Slot npumat receives the 9999999 sentinel, so a material may have at most EC2006 points.
        ReDim epsmat_ec2(EC2005, EC2006)
        ReDim coemat_ec2(EC2005, EC2006, 2)
        ReDim minmat_ec2(EC2005)
        ReDim maxmat_ec2(EC2005)

    End Sub

#End Region


#Region "----------METODI DI CALCOLO DELLE DEFORMAZIONI IN EQUILIBRIO"


    ''' <summary>Routine di calcolo deformazioni.</summary>
    ''' <param name="annulladef">Controlla se annullare preventivamente le deformazioni il tre valori di [case]:-------------
    '''[case] 1: Annulla le deformazioni prima di iniziare il processo
    '''[case] 0: Utilizza i vecchi valori di deformazione, se hanno una variazione maggiore di epsmin rifà il calcolo
    '''[case] 2: Viene calcolata la reazione con il vecchio valore di deformazione, se ha una variazione maggiore di
    '''epsmin viene annullato il valore delle deformazioni e fatto partire il processo da zero.------------------------</param>
    Public Sub Ec2_calcolodeformazioni(Optional ByVal annulladef As Integer = 1)

        Dim vetOriNorm(3) As Double
        Dim copiaDefoeq(3) As Double

        ' With 0 or 2 the strains already in defoeq_ec2 are the starting point.
        If annulladef = 1 Then Ec2_annulladeformazioni()

        ' Kept so the ramped retry below can restart from the strains the caller supplied.
        Call MatrBanali.copiaVettore(defoeq_ec2, copiaDefoeq, 0, -1)
        Do

            '-----CONTROLLO TOLLERANZE----------------------------------
            errore_ec2 = 0
            ' Checked on every pass; this box appears whatever msgerr_ec2 holds.
            If tolsol_ec2(1) < EC2_NulloGenerico _
                Or tolsol_ec2(2) < EC2_NulloGenerico _
                Or tolsol_ec2(3) < EC2_NulloGenerico Then

                MsgBox("Errore grave sulle tolleranze in Ec2_calcolodeformazioni!", MsgBoxStyle.Critical)
                errore_ec2 = 99
                Exit Sub

            End If
            '-----CONTROLLO DEFORMAZIONI IMPRESSE----------------------------------
            Dim fl_defimp As Integer = Ec2_EsistonoDefImpAree_()

            '-----CALCOLO REAZIONI PER AVERE JACOBIANA PER LA CORREZIONE DELLE DEFORMAZIONI
            '-----E FARE DEFOEQ_EC2SIGMINTERNI(I/O)--------------------------------------------
            Dim trasdeformazioni As Integer
            ' First evaluation with the imposed strains scaled by 0 and moments about the origin.
            ' It yields the concrete centroid used below and the starting jacobiana and reactions.
            Ec2_calcoloreazioni(trasdeformazioni, 0.0, 0) 'non viene gestito il punto di applicazione di N
            ' A zero concrete area returns 0 with errore_ec2 already set to 4;
            ' Ec2_CalcoloDefMsgErr is not reached.
            If trasdeformazioni = 0 Then Exit Sub

            '-----DEFINIZIONE DEL VETTORE REAZIONE ALLA SEZIONE IN funzione di npnt_ec2 ed a NOI,y di ectnrc.
            '-----Eq. 6.52 della tesi
            If npnt_ec2 = 1 Then
                ' The iterations compare reactions taken about the origin, so the target moments
                ' are moved there from the point where N acts: Mz about the origin is Mz - N*y.
                ' Example: Mz = 100, N = -50, ysn = 0.2 gives 110.
                vetOriNorm(1) = solage_ec2(1) - solage_ec2(3) * ysn_ec2
                vetOriNorm(2) = solage_ec2(2) - solage_ec2(3) * zsn_ec2
            ElseIf npnt_ec2 = 0 Then
                ' With npnt 0, N acts at the concrete centroid found by the call above.
                vetOriNorm(1) = solage_ec2(1) - solage_ec2(3) * ybcls_ec2
                vetOriNorm(2) = solage_ec2(2) - solage_ec2(3) * zbcls_ec2
            End If
            vetOriNorm(3) = solage_ec2(3)
            ' Uniaxial bending: the My target is zero, matching muy held at zero in
            ' Ec2_calcoloreazioni.
            If tipoflex_ec2 = 1 Then vetOriNorm(2) = 0.0

            If fl_defimp = 0 Then
                Call Ec2_CalcoloDefIterazioni(vetOriNorm, 1.0)
            Else
                '-----Calcolo una prima volta senza deformazioni impresse
                Call Ec2_CalcoloDefIterazioni(vetOriNorm, 1.0)
                ' A failed full solve is retried by raising the imposed strains in eleven steps
                ' (0, 0.1, ... 1.0). Each step starts from the strains of the step before, and the
                ' first failing step ends the ramp with its error code.
                If errore_ec2 <> 0 Then
                    '-----In caso di errore uso i vecchi valori della deformazione
                    Call MatrBanali.copiaVettore(copiaDefoeq, defoeq_ec2, 0, -1)
                    '-----Rifaccio il calcolo su 10 livelli
                    Dim ituf As Integer
                    Dim coeifin As Double
                    For ituf = 0 To 10
                        ' Example: ituf = 3 applies 0.3 of the imposed strains.
                        coeifin = ituf * 0.1
                        Call Ec2_CalcoloDefIterazioni(vetOriNorm, coeifin)
                        If errore_ec2 <> 0 Then Exit For
                    Next

                End If

            End If

            '-----Caso generale della routine
            If errore_ec2 = 0 Then Exit Sub

            '-----Se errore >1, tronco il processo forzando l'uscita
            If annulladef = 2 Then
                annulladef = 1
                Ec2_annulladeformazioni()
            Else
                Exit Do
            End If
        Loop

        '-----Message Box
        If msgerr_ec2 = 1 Then Call Ec2_CalcoloDefMsgErr()

    End Sub

    ''' <summary>Calcola le reazioni della sezione (Mz, My, N) e la jacobiana per le deformazioni di equilibrio correnti.</summary>
    ''' <param name="ritorno">Valore di ritorno: (1) routine corretta, (0) area del CLS nulla.</param>
    ''' <param name="MolIma">Coefficiente moltiplicativo della deformazione impressa.</param>
    ''' <param name="GestisciNpnt">Se 1 le reazioni vengono riferite al punto di applicazione di N (npnt_ec2).</param>
    Public Sub Ec2_calcoloreazioni(ByRef ritorno As Integer, Optional ByVal MolIma As Double = 1.0, Optional ByVal GestisciNpnt As Integer = 1)

        Dim nv As Integer
        Dim eps1 As Double
        Dim eps2 As Double
        Dim puncon As Integer
        Dim puntra As Integer
        Dim flzona As Integer
        Dim kv As Integer
        Dim ir As Integer
        Dim ic As Integer
        Dim punfer As Integer
        Dim punfor As Integer
        Dim reaz1, reaz2, reaz3 As Double
        Dim momz, momy As Double
        Dim zv(EC2002) As Double
        Dim yv(EC2002) As Double
        Dim rig(3, 6) As Double
        Dim kappa(6, 3) As Double

        '-----INIZIALIZZAZIONI
        ritorno = 1
        ' Area, reactions and jacobiana are sums over subzones, bars and holes, so they start from
        ' zero on every call.
        errore_ec2 = 0
        azzera(jacobiana, 0.0, 1)
        arcls_ec2 = 0.0
        momy = 0.0
        momz = 0.0
        solrea_ec2(1) = 0.0
        solrea_ec2(2) = 0.0
        solrea_ec2(3) = 0.0
        ' Uniaxial bending forces muy to zero before the elastic strains are derived from it.
        If tipoflex_ec2 = 1 Then defoeq_ec2(2) = 0.0

        '-----DEFORMAZIONI ELASTICHE DEI CONTORNI
        For puncon = 0 To nrocon_ec2 - 1
            For puntra = 1 To 3
                ' MolIma scales only the contour imposed strains; bars always use their full
                ' defimf_ec2.
                defela_ec2(puncon, puntra) = defoeq_ec2(puntra) - defima_ec2(puncon, puntra) * MolIma
            Next
        Next

        '-----CICLO SUI CONTORNI E SUI TRATTI DEL MATERIALE---------------------------
        For puncon = 0 To nrocon_ec2 - 1
            ' Lower sentinel: the first material segment is taken to start at -9999999.
            eps1 = -9999999.0
            ' The upper sentinel written into the material table makes the last segment end at
            ' 9999999. The subzones then cover every strain, so arcls_ec2 adds up to the whole
            ' contour area whatever the strain plane.
            epsmat_ec2(punmaa_ec2(puncon), npumat_ec2(punmaa_ec2(puncon))) = 9999999.0
            For puntra = 0 To npumat_ec2(punmaa_ec2(puncon))
                eps2 = epsmat_ec2(punmaa_ec2(puncon), puntra)

                '-----CONTROLLO SE LA SOTTOZONA DEVE ESSERE CONSIDERATA
                If eps1 = eps2 Then
                    flzona = 0
                ElseIf defela_ec2(puncon, 1) = 0.0 And defela_ec2(puncon, 2) = 0.0 Then
                    If eps1 = defela_ec2(puncon, 3) And eps1 >= 0.0 Then
                        flzona = 0
                    ElseIf eps2 = defela_ec2(puncon, 3) And eps2 < 0.0 Then
                        flzona = 0
                    Else
                        flzona = 1
                    End If
                Else
                    flzona = 1
                End If

                If flzona = 1 Then
                    Call Ec2_sottozona(puncon, eps1, eps2, nv, zv, yv)
                    ' Fewer than two vertices means the strain band does not meet this contour.
                    If nv > 1 Then
                        azzera(rig, 0.0, 1)
                        For kv = 0 To nv - 1
                            Call Ec2_inerziearea(zv(kv), yv(kv), zv(kv + 1), yv(kv + 1), rig)
                        Next
                        ' Area and first moments are gathered before the uniaxial zeroing below,
                        ' so the centroid keeps its z coordinate.
                        arcls_ec2 = arcls_ec2 + rig(3, 6)
                        momy = momy + rig(1, 6)
                        momz = momz + rig(2, 6)
                        ' These four slots are the z-odd moments (zy^2, z^3, zy, z). Zeroing them
                        ' before Ec2_inerzievaloriuguali copies them makes the My reaction zero
                        ' and uncouples row and column 2 of jacobiana. The z^2 and z^2*y slots
                        ' still give a muy diagonal term, so the 3x3 system keeps muy at zero.
                        If tipoflex_ec2 = 1 Then
                            rig(1, 3) = 0.0
                            rig(2, 2) = 0.0
                            rig(2, 4) = 0.0
                            rig(2, 6) = 0.0
                        End If
                        Call Ec2_inerzievaloriuguali(rig)
                        Call Ec2_coefficientiKarea(puncon, puntra, kappa)
                        ' rig rows are the y-weighted, z-weighted and plain moments; kappa rows 1
                        ' to 6 are the coefficients of sigma on (y^2, z^2, zy, y, z, 1). Kappa
                        ' column 0 therefore yields the stress resultants, and columns 1 to 3
                        ' yield their derivatives by muz, muy and lam.
                        reaz1 = rigapercolonna_(rig, kappa, 1, 0, 1, -1)
                        reaz2 = rigapercolonna_(rig, kappa, 2, 0, 1, -1)
                        reaz3 = rigapercolonna_(rig, kappa, 3, 0, 1, -1)
                        ' Moments enter with a minus sign and the axial force with a plus sign.
                        ' Ec2_CalcoloDefIterazioni builds its residual with these same signs.
                        solrea_ec2(1) = solrea_ec2(1) - reaz1
                        solrea_ec2(2) = solrea_ec2(2) - reaz2
                        solrea_ec2(3) = solrea_ec2(3) + reaz3
                        For ir = 1 To 3
                            For ic = 1 To 3
                                jacobiana(ir, ic) = jacobiana(ir, ic) + rigapercolonna_(rig, kappa, ir, ic, 0, -1)
                            Next
                        Next
                    End If
                End If
                eps1 = eps2
            Next
        Next

        '-----BARICENTRO DEL CLS
        If arcls_ec2 > EC2_NulloGenerico Then
            zbcls_ec2 = momz / arcls_ec2
            ybcls_ec2 = momy / arcls_ec2
        ElseIf nrocon_ec2 > 0 Or GestisciNpnt = 1 And npnt_ec2 = 0 Then
            If msgerr_ec2 = 1 Then MsgBox("Errore! Area nulla.", MsgBoxStyle.Critical, "EC2 CALCOLO REAZIONI")
            errore_ec2 = 4
            ritorno = 0
        Else
            zbcls_ec2 = 0.0
            ybcls_ec2 = 0.0
        End If

        '-----CICLO SUI FERRI DI ARMATURA---------------------------------------------
        For punfer = 0 To nrofer_ec2 - 1
            ' A bar is a point area at its own coordinates, taken at the equilibrium strain minus
            ' defimf_ec2.
            azzera(rig, 0.0, 0)
            Call Ec2_inerzieferro(punfer, rig)
            If tipoflex_ec2 = 1 Then
                rig(1, 3) = 0.0
                rig(2, 2) = 0.0
                rig(2, 4) = 0.0
                rig(2, 6) = 0.0
            End If
            Call Ec2_inerzievaloriuguali(rig)
            Call Ec2_coefficientiKferro(punfer, kappa)
            reaz1 = rigapercolonna_(rig, kappa, 1, 0, 1, -1)
            reaz2 = rigapercolonna_(rig, kappa, 2, 0, 1, -1)
            reaz3 = rigapercolonna_(rig, kappa, 3, 0, 1, -1)
            solrea_ec2(1) = solrea_ec2(1) - reaz1
            solrea_ec2(2) = solrea_ec2(2) - reaz2
            solrea_ec2(3) = solrea_ec2(3) + reaz3
            For ir = 1 To 3
                For ic = 1 To 3
                    jacobiana(ir, ic) = jacobiana(ir, ic) + rigapercolonna_(rig, kappa, ir, ic, 1, -1)
                Next
            Next

            '-----BUCO DEL FERRO NEL CONTORNO
            If puncof_ec2(punfer) >= 0 Then
                Call Ec2_coefficientiKbucoFerro(punfer, kappa)
                reaz1 = rigapercolonna_(rig, kappa, 1, 0, 1, -1)
                reaz2 = rigapercolonna_(rig, kappa, 2, 0, 1, -1)
                reaz3 = rigapercolonna_(rig, kappa, 3, 0, 1, -1)
                solrea_ec2(1) = solrea_ec2(1) - reaz1
                solrea_ec2(2) = solrea_ec2(2) - reaz2
                solrea_ec2(3) = solrea_ec2(3) + reaz3
                For ir = 1 To 3
                    For ic = 1 To 3
                        jacobiana(ir, ic) = jacobiana(ir, ic) + rigapercolonna_(rig, kappa, ir, ic, 1, -1)
                    Next
                Next
            End If
        Next

        '-----CICLO SUI FORI -------------------------------------------------------
        For punfor = 0 To nrofor_ec2 - 1
            ' Only holes that point to a contour remove material; the negative codes skip this
            ' block.
            If puncfr_ec2(punfor) >= 0 Then
                azzera(rig, 0.0, 0)
                Call Ec2_inerzieforo(punfor, rig)
                If tipoflex_ec2 = 1 Then
                    rig(1, 3) = 0.0
                    rig(2, 2) = 0.0
                    rig(2, 4) = 0.0
                    rig(2, 6) = 0.0
                End If
                Call Ec2_inerzievaloriuguali(rig)
                Call Ec2_coefficientiKForo(punfor, kappa)
                reaz1 = rigapercolonna_(rig, kappa, 1, 0, 1, -1)
                reaz2 = rigapercolonna_(rig, kappa, 2, 0, 1, -1)
                reaz3 = rigapercolonna_(rig, kappa, 3, 0, 1, -1)
                solrea_ec2(1) = solrea_ec2(1) - reaz1
                solrea_ec2(2) = solrea_ec2(2) - reaz2
                solrea_ec2(3) = solrea_ec2(3) + reaz3
                For ir = 1 To 3
                    For ic = 1 To 3
                        jacobiana(ir, ic) = jacobiana(ir, ic) + rigapercolonna_(rig, kappa, ir, ic, 1, -1)
                    Next
                Next
            End If
        Next

        '-----PUNTO DI APPLICAZIONE DI N
        If GestisciNpnt = 1 Then
            ' Reactions are returned about the point where N acts, the reverse of the move in
            ' Ec2_calcolodeformazioni. Calls inside the solver pass 0 to keep them about the
            ' origin.
            If npnt_ec2 = 1 Then
                solrea_ec2(1) = solrea_ec2(1) + solrea_ec2(3) * ysn_ec2
                solrea_ec2(2) = solrea_ec2(2) + solrea_ec2(3) * zsn_ec2
            ElseIf npnt_ec2 = 0 Then
                solrea_ec2(1) = solrea_ec2(1) + solrea_ec2(3) * ybcls_ec2
                solrea_ec2(2) = solrea_ec2(2) + solrea_ec2(3) * zbcls_ec2
            End If
        End If

    End Sub

    ''' <summary>Messaggio di errore:--------------------------------------------------------------------------------------------
    '''(1)convergenza non raggiunta
    '''(2)jacobiana singolare
    '''(3)sistema divergente (la singolarita di solito e riconducibile a bracci null
    '''oppure sol multiple per alcuni terni di sollecitazione tipo party NM---------</summary>
    Private Sub Ec2_CalcoloDefMsgErr()

        ' Only codes 1 to 3 raise a box here; codes 4 and 99 are reported elsewhere or not at all.
        If errore_ec2 = 3 Then
            MsgBox("Sistema divergente!", MsgBoxStyle.Exclamation, "EC2 CALCOLO DEFORMAZIONI")

        ElseIf errore_ec2 = 2 Then
            MsgBox("Jacobiana singolare!", MsgBoxStyle.Exclamation, "EC2 CALCOLO DEFORMAZIONI")

        ElseIf errore_ec2 = 1 Then
            MsgBox("Convergenza non raggiunta!", MsgBoxStyle.Exclamation, "EC2 CALCOLO DEFORMAZIONI")

        End If

    End Sub


    ''' <summary>Iterazioni per il calcolo della deformazione in equilibrio. Eq. 6.53 della Tesi.</summary>
    ''' <param name="solageori">Sollecitazione(Mz,My,N) di cui si cerca la coppia di deformazioni.</param>
    ''' <param name="MolIma">Coefficiente moltiplicativo della deformazione impressa.</param>
    Private Sub Ec2_CalcoloDefIterazioni(ByVal solageori() As Double, ByVal MolIma As Double)


        Dim jacinv(3, 3) As Double
        Dim solageeq(3) As Double
        Dim sigmeq(3) As Double
        Dim kk As Integer

        '-----INIZIALIZZAZIONI
        errore_ec2 = 0

        '-----CICLO ITERATIVO AUTOMATICO (nmaxite=100)-------------------------
        For kk = 0 To EC2_MAXITERAZIONI - 1
            '-----VERIFICA CONVERGENZA VETTORE SOLREA_EC2
            If kk > 0 Then
                Dim yy As Integer
                For yy = 1 To 3
                    If Math.Abs(solageori(yy) - solrea_ec2(yy)) > tolsol_ec2(yy) Then
                        ' Setting yy to -1 marks a component out of tolerance. A loop that runs
                        ' through leaves yy at 4, which means all three components are within
                        ' tolerance.
                        yy = -1
                        Exit For
                    End If
                Next
                If yy > -1 Then Exit For 'ESCO DAL CICLO QUANDO CONVERGENTE
            End If

            '-----VERIFICA DIVERGENZA ------- EQ 6.53 tesi
            If Math.Abs(defoeq_ec2(1)) > 99999999.0 Or Math.Abs(defoeq_ec2(2)) > 99999999.0 _
                Or Math.Abs(defoeq_ec2(3)) > 99999999.0 Then
                errore_ec2 = 3
                Exit Sub
            End If

            '-----JACOBIANA SINGOLARE
            If inversa3_(jacobiana, jacinv, 1) = 0 Then
                errore_ec2 = 2
                Exit Sub
            End If

            ' The moment rows of jacobiana are derivatives of the moments before their sign flip,
            ' so the moment residuals are negated back to match. The axial row keeps its sign.
            solageeq(1) = -(solrea_ec2(1) - solageori(1))
            solageeq(2) = -(solrea_ec2(2) - solageori(2))
            solageeq(3) = solrea_ec2(3) - solageori(3)

            Call matricepervettore(jacinv, solageeq, sigmeq, 1, -1, -1)
            Call sottrazione(defoeq_ec2, sigmeq, defoeq_ec2, 1)

            '-----CALCOLO REAZIONI SU NUOVO VALORE DELLE DEFORMAZIONI----EQ.6.53 Tesi
            Call Ec2_calcoloreazioni(0, MolIma, 0)

        Next

        '-----CICLO ECCEDUTO
        If kk >= EC2_MAXITERAZIONI Then
            errore_ec2 = 1
        End If

    End Sub

    ''' <summary>Metodo che aggiunge un vertice ad una successione di vertici passati.</summary>
    ''' <param name="z1">Coordinata Z del vertice da aggiungere alla successione.</param>
    ''' <param name="y1">Coordinata Y del vertice da aggiungere alla successione.</param>
    ''' <param name="nv">Numero di vertici (passati) che concorro a creare la sottozona. Restituisce il valore 
    ''' aumentato di uno.</param>
    ''' <param name="zv">Vettore Z della successione dei vertici. Restituisce il vettore Z  con l'aggiunta del
    ''' vertice Z1.</param>
    ''' <param name="yv">Vettore Y della successione dei vertice. Restituisce il vettore Z con l'aggiunta del
    ''' vertice Y1.</param>
    Private Sub Ec2_aggiungivertice(ByRef z1 As Double, ByRef y1 As Double, ByRef nv As Integer, ByVal zv() As Double, ByVal yv() As Double)
        'aggiunge un vertice alla successione (ec2_zv0, ec2_yv0)
        Dim flag1 As Integer
        ' Only the last stored vertex is compared, within EC2_NulloGenerico on both coordinates,
        ' so a point repeated out of sequence is kept. zv and yv are arrays, so the writes reach
        ' the caller despite ByVal.
        flag1 = 1
        If nv > 0 Then 'controlla che non sia già presente
            If Math.Abs(z1 - zv(nv - 1)) < EC2_NulloGenerico _
                And Math.Abs(y1 - yv(nv - 1)) < EC2_NulloGenerico Then flag1 = 0
        End If
        If flag1 = 1 Then nv = nv + 1 : zv(nv - 1) = z1 : yv(nv - 1) = y1
    End Sub

    ''' <summary>Calcola i momenti e l'area di un ferro tramite
    ''' l'area puntuale.</summary>
    ''' <param name="punfer">Puntatore al ferro di cui si vuole calcolare il contributo.</param>
    ''' <param name="rig">Matrice in cui vengono restituiti i contributi.</param>
    Private Sub Ec2_inerzieferro(ByRef punfer As Integer, ByVal rig(,) As Double)
        '----STAMPO INERZIE AREA FERRO

        Call Ec2_inerziepuntuali(zfer_ec2(punfer), yfer_ec2(punfer), afer_ec2(punfer), rig)

    End Sub

    ''' <summary>Calcola i momenti e l'area di un foro tramite
    ''' l'area puntuale.</summary>
    ''' <param name="punfor">Puntatore al foro di cui si vuole calcolare il contributo.</param>
    ''' <param name="rig">Matrice in cui vengono restituiti i contributi.</param>
    Private Sub Ec2_inerzieforo(ByRef punfor As Integer, ByVal rig(,) As Double)
        '----STAMPO INERZIE AREA FORO

        Call Ec2_inerziepuntuali(zfor_ec2(punfor), yfor_ec2(punfor), afor_ec2(punfor), rig)

    End Sub

    ''' <summary>Calcola area elementare e i tre momenti da punti.</summary>
    ''' <param name="zpun">Coordinata Z dell'area puntuale.</param>
    ''' <param name="ypun">Coordinata Y dell'area puntuale.</param>
    ''' <param name="apun">Area dell'area puntuale.</param>
    ''' <param name="rig">Matrice in cui vengono restituiri i tre momenti e l'area elenetare.</param>
    Private Sub Ec2_inerziepuntuali(ByRef zpun As Double, ByRef ypun As Double, ByRef apun As Double, ByVal rig(,) As Double)
        '----STAMPO INERZIE AREA FORO

        rig(3, 6) = rig(3, 6) + apun
        ' Point area A at (z, y). It adds A, A*y, A*z, A*y^2, A*z^2, A*zy, A*z^2*y, A*zy^2, A*z^3
        ' and A*y^3 to the same slots Ec2_inerziearea uses. It accumulates, so callers clear rig
        ' first. Example: A = 2 at z = 3, y = 1 adds 6 to rig(2,6) and 54 to rig(2,2).
        rig(1, 6) = rig(1, 6) + apun * ypun
        rig(2, 6) = rig(2, 6) + apun * zpun

        rig(1, 4) = rig(1, 4) + apun * ypun * ypun
        rig(2, 5) = rig(2, 5) + apun * zpun * zpun
        rig(2, 4) = rig(2, 4) + apun * zpun * ypun

        rig(2, 3) = rig(2, 3) + apun * zpun * zpun * ypun
        rig(1, 3) = rig(1, 3) + apun * zpun * ypun * ypun

        rig(2, 2) = rig(2, 2) + apun * zpun * zpun * zpun
        rig(1, 1) = rig(1, 1) + apun * ypun * ypun * ypun
    End Sub

    ''' <summary>Completa la matrice dei momenti con i termini uguali per simmetria.</summary>
    ''' <param name="rig">Matrice dei momenti da completare.</param>
    Private Sub Ec2_inerzievaloriuguali(ByVal rig(,) As Double)

        ' Fills the slots that pair with the kappa rows. Row 1 becomes y-weighted (y^3, z^2y,
        ' zy^2, y^2, zy, y), row 2 z-weighted (zy^2, z^3, z^2y, zy, z^2, z) and row 3 plain (y^2,
        ' z^2, zy, y, z, area). It copies whatever the source slots hold, so any zeroing has to
        ' happen before this call.
        rig(1, 2) = rig(2, 3)
        rig(1, 5) = rig(2, 4)
        rig(2, 1) = rig(1, 3)
        rig(3, 1) = rig(1, 4)
        rig(3, 2) = rig(2, 5)
        rig(3, 3) = rig(2, 4)
        rig(3, 4) = rig(1, 6)
        rig(3, 5) = rig(2, 6)

    End Sub

    ''' <summary>Calcola i momenti di inerzi di un contorno.</summary>
    ''' <param name="z1">Coordinata Z del primo vertice.</param>
    ''' <param name="y1">Coordinata Y del primo vertice.</param>
    ''' <param name="z2">Coordinata Z del secondo vertice.</param>
    ''' <param name="y2">Coordinata Y del secondo vertice.</param>
    ''' <param name="rig">Matrice in cui vengono restituiti i momenti d'inerzia.</param>
    Private Sub Ec2_inerziearea(ByRef z1 As Double, ByRef y1 As Double, ByRef z2 As Double, ByRef y2 As Double, ByVal rig(,) As Double)


        '----STAMPO INERZIE AREE
        '     COMPRESSA sottozona(i)
        '      REAGENTE sottozona(i+1)
        '--------EC2_ZV0(I) viene incluso esternamente

        ' '-----ERRORE CORNICE VERTICALE DI AREA NULLA
        If Math.Abs(z2 - z1) < 0.000000000001 Then Exit Sub

        ' Each edge adds the integrals over the strip between it and the line y = 0. Every term
        ' carries the factor (z2 - z1), so a vertical edge, skipped above, adds nothing. Area per
        ' edge is (z2 - z1)(y1 + y2)/2. Listing the unit square as (z,y) = (0,0), (0,1), (1,1),
        ' (1,0) gives area +1 and both first moments 0.5; the reverse order gives -1.
        Dim y12 As Double
        Dim y13 As Double
        Dim y14 As Double
        Dim y22 As Double
        Dim y23 As Double
        Dim y24 As Double

        Dim z12 As Double = z1 * z1
        Dim z13 As Double = z12 * z1
        Dim z14 As Double = z13 * z1
        y12 = y1 * y1
        y13 = y12 * y1
        y14 = y13 * y1
        Dim z22 As Double = z2 * z2
        Dim z23 As Double = z22 * z2
        Dim z24 As Double = z23 * z2
        y22 = y2 * y2
        y23 = y22 * y2
        y24 = y23 * y2

        ' VETTORE DEI TERMINI NOTI RIGA 6 - AREA
        rig(3, 6) = rig(3, 6) + (-z1 * y2 - y1 * z1 + z2 * y2 + y1 * z2) / 2.0

        ' VETTORE DEI TERMINI NOTI RIGA 1 - MOMENTO SIMMETRICO Y
        rig(1, 6) = rig(1, 6) + (-z1 * y22 - z1 * y2 * y1 - z1 * y12 + y22 * z2 + y2 * y1 * z2 + y12 * z2) / 6.0

        ' VETTORE DEI TERMINI NOTI RIGA 2 - MOMENTO SIMMETRICO DELLE Z
        rig(2, 6) = rig(2, 6) + (-z12 * y2 - 2.0 * z12 * y1 + y1 * z2 * z1 - z1 * y2 * z2 + 2.0 * z22 * y2 + z22 * y1) / 6.0

        ' SIMMETRICO YY RIGA 4
        rig(1, 4) = rig(1, 4) + (-z1 * y23 - z1 * y22 * y1 - z1 * y2 * y12 - z1 * y13 + y23 * z2 + y22 * y1 * z2 + y12 * z2 * y2 + y13 * z2) / 12.0
        ' SIMMETRICO ZZ RIGA 5
        rig(2, 5) = rig(2, 5) + (-z13 * y2 - 3.0 * z13 * y1 + z12 * y1 * z2 - z12 * z2 * y2 + z1 * z22 * y1 - z22 * z1 * y2 + 3.0 * z23 * y2 + z23 * y1) / 12.0
        ' SIMMETRICO YZ RIGA 4
        rig(2, 4) = rig(2, 4) - (1.0 / 12.0) * z12 * y2 * y1 - (1.0 / 24.0) * z12 * y22 - (1.0 / 8.0) * z12 * y12 + _
                    (1.0 / 12.0) * z1 * y12 * z2 - (1.0 / 12.0) * y22 * z2 * z1 + (1.0 / 8.0) * y22 * z22 + (1.0 / 24.0) * y12 * z22 + _
                    (1.0 / 12.0) * y1 * z22 * y2
        ' SIMMETRICO tre z, y RIGA 3
        rig(2, 3) = rig(2, 3) - (1.0 / 20.0) * z13 * y2 * y1 - (1.0 / 60.0) * z13 * y22 - (1.0 / 10.0) * z13 * y12 + _
                    (1.0 / 20.0) * z12 * y12 * z2 - (1.0 / 60.0) * z12 * y2 * y1 * z2 - (1.0 / 30.0) * z12 * y22 * z2 + _
                    (1.0 / 30.0) * y12 * z22 * z1 + (1.0 / 60.0) * z22 * y1 * z1 * y2 - (1.0 / 20.0) * y22 * z22 * z1 + _
                    (1.0 / 10.0) * z23 * y22 + (1.0 / 60.0) * z23 * y12 + (1.0 / 20.0) * z23 * y2 * y1
        ' SIMMETRICO tre y, z RIGA 3
        rig(1, 3) = rig(1, 3) - (1.0 / 60.0) * y23 * z12 - (1.0 / 15.0) * z12 * y13 - (1.0 / 30.0) * y1 * z12 * y22 - _
                    (1.0 / 20.0) * z12 * y2 * y12 + (1.0 / 60.0) * y12 * z2 * z1 * y2 - (1.0 / 60.0) * y22 * y1 * z2 * z1 + _
                    (1.0 / 20.0) * z1 * y13 * z2 - (1.0 / 20.0) * z1 * z2 * y23 + (1.0 / 15.0) * z22 * y23 + (1.0 / 30.0) * y12 * z22 * y2 + _
                    (1.0 / 60.0) * y13 * z22 + (1.0 / 20.0) * y1 * z22 * y22
        ' SIMMETRICO zz RIGA 2
        rig(2, 2) = rig(2, 2) + (-z14 * y2 - 4.0 * z14 * y1 + z13 * y1 * z2 - z13 * z2 * y2 + z12 * z22 * y1 - z12 * z22 * y2 + z1 * z23 * y1 - z23 * z1 * y2 + 4.0 * z24 * y2 + z24 * y1) / 20.0
        ' SIMMETRICO yy RIGA 1
        rig(1, 1) = rig(1, 1) + (-z1 * y23 * y1 - z1 * y24 - z1 * y14 - z1 * y22 * y12 - z1 * y2 * y13 + y23 * y1 * z2 + y24 * z2 + y14 * z2 + y22 * y12 * z2 + y2 * y13 * z2) / 20.0

    End Sub

    ''' <summary>Calcola i ponti limite della caratteristica a sottozone per il calcolo
    ''' del centro di sollecitazione e dei momenti caratteristici.</summary>
    ''' <param name="puncon">Puntatore al contorno di cui si vogliono trovare i vertici 
    ''' sottozona.</param>
    ''' <param name="eps1">Estremo superiore della sottozona.</param>
    ''' <param name="eps2">Estremo inferiore della sottozona.</param>
    ''' <param name="nv">Numero di vertici della sottozona, restituisce il numero dei vertici.</param>
    ''' <param name="zv">Sucessione dei vertici in Z della sotto zona. Resituisce lo stesso valore in Z 
    ''' con l'aggiunta dei vertici sotto zona.</param>
    ''' <param name="yv">Sucessione dei vertici in Y della sotto zona. Resituisce lo stesso valore in Y 
    ''' con l'aggiunta dei vertici sotto zona.</param>
    Private Sub Ec2_sottozona(ByRef puncon As Integer, ByRef eps1 As Double, ByRef eps2 As Double, _
                                ByRef nv As Integer, ByVal zv() As Double, ByVal yv() As Double)

        'Ponti limite della caratteristica a sottozone per il calcolo del cs e dei momenti caratteristici


        nv = 0
        ' Builds the polygon of the contour part whose elastic strain lies in [eps1, eps2], with
        ' eps1 as the lower limit. Vertices inside the band are kept and limit crossings are added
        ' in walking order, so the polygon follows the contour's direction.
        Dim epsa As Double
        Dim epsb As Double
        Dim kv As Integer
        Dim ie As Integer
        Dim ratio1, ratio2 As Double
        Dim zv1, yv1 As Double

        '-----CICLO SUI SEGMENTI DEL CONTORNO (delimitati dai vertici)
        For kv = 0 To nrover_ec2(puncon) - 1

            ' Vertex kv+1 reaches index nrover, the closing vertex.
            epsa = Ec2_epsela_(puncon, zsez_ec2(puncon, kv), ysez_ec2(puncon, kv))
            epsb = Ec2_epsela_(puncon, zsez_ec2(puncon, kv + 1), ysez_ec2(puncon, kv + 1))

            '-----RICERCA DEL VERTICE MINIMO tra eps1 ed eps2
            If epsa >= eps1 And epsa <= eps2 Then _
                Call Ec2_aggiungivertice(zsez_ec2(puncon, kv), ysez_ec2(puncon, kv), nv, zv, yv)

            '-----CICLO SUL LIMITE SUPERIORE 0 E LIMITE INFERIORE 1 DELLA ZONA
            For ie = 0 To 1

                ' The limit met first along the edge comes first: eps1 when the strain rises from
                ' a to b, eps2 when it falls.
                If ie = 0 And epsa < epsb Or ie = 1 And epsa > epsb Then
                    ratio2 = eps1
                Else
                    ratio2 = eps2
                End If
                ' Only strict crossings add a point; a vertex lying exactly on a limit is added by
                ' the inclusive test above.
                If epsa < ratio2 And epsb > ratio2 Or _
                    epsa > ratio2 And epsb < ratio2 Then
                    ' Linear interpolation, where ratio1 is the fraction from vertex a and ratio2
                    ' = 1 - ratio1. Example: epsa = -0.002, epsb = 0.002 and limit 0 give 0.5, the
                    ' edge midpoint.
                    ratio1 = (ratio2 - epsa) / (epsb - epsa)
                    ratio2 = (epsb - ratio2) / (epsb - epsa)
                    zv1 = zsez_ec2(puncon, kv) * ratio2 + zsez_ec2(puncon, kv + 1) * ratio1
                    yv1 = ysez_ec2(puncon, kv) * ratio2 + ysez_ec2(puncon, kv + 1) * ratio1
                    Call Ec2_aggiungivertice(zv1, yv1, nv, zv, yv)
                End If

            Next

        Next
        ' Closes the polygon for the edge loop in Ec2_calcoloreazioni. With nv = 0 the copied
        ' value is never used there, since that loop requires nv > 1.
        zv(nv) = zv(0)
        yv(nv) = yv(0)
    End Sub

    ''' <summary>Controlla se esistono deformazioni impresse sui contorni della sezione.</summary>
    ''' <returns>Restituisce 0 se non ci sono def. impresse, 1 viceversa.</returns>
    Public Function Ec2_EsistonoDefImpAree_() As Integer

        '-----INIZIALIZZAZIONI
        Dim fl As Integer = 0

        '-----CONTROLLO che sia diversa da 0 una qualsiasi delle 3 def impresse
        Dim nrocon As Integer
        ' Only contour imposed strains count; bar defimf_ec2 values do not trigger the ramped
        ' solve.
        For nrocon = 0 To nrocon_ec2 - 1
            For tipoMom As Integer = 1 To 3
                If Math.Abs(defima_ec2(nrocon, tipoMom)) > EC2_NulloEpsilon Then fl = 1 : Return fl
            Next
        Next

        Return fl
    End Function


    ''' <summary>Restituisce l' epsilon elastica in un qualsiasi punto delle sezione.</summary>
    ''' <param name="puncon">Puntatore al contorno.</param>
    ''' <param name="z1">Coordinata Z del punto in cui calcolare l' epsilon.</param>
    ''' <param name="y1">Coordinata Y del punto in cui calcolare l' epsilon.</param>
    ''' <returns>Restituisce l' epsilon elastica.</returns>
    Public Function Ec2_epsela_(ByVal puncon As Integer, ByVal z1 As Double, ByVal y1 As Double) As Double
        'Restituisce l' epsilon elastica in un qualsiasi punto delle sezione
        Return defela_ec2(puncon, 1) * y1 + _
        defela_ec2(puncon, 2) * z1 + _
        defela_ec2(puncon, 3)
    End Function

    ''' <summary>Restituisce il valore di epsilon in un qualsiasi punto della sezione.</summary>
    ''' <param name="z1">Coordinata Z del punto in cui calcolare l' epsilon.</param>
    ''' <param name="y1">Coordinata Y del punto in cui calcolare l' epsilon.</param>
    ''' <returns>Restituisce l' epsilon di equilibrio.</returns>
    Public Function Ec2_equilibrio_(ByVal z1 As Double, ByVal y1 As Double) As Double
        'Restituisce l' epsilon in equilibrio in un qualsiasi punto delle sezione
        Return defoeq_ec2(1) * y1 + _
        defoeq_ec2(2) * z1 + _
        defoeq_ec2(3)
    End Function

    ''' <summary>Restituisce l' epsilon elastica corretta per le deformazioni iniziali in un qualsiasi punto delle sezione.</summary>
    ''' <param name="punfer">Puntatore al ferro.</param>
    ''' <remarks>Per il calcolo utilizza la nota: deformazione in equilibrio - deformazione impressa nel ferro.</remarks>
    Public Function Ec2_EpselaFerro_(ByVal punfer As Integer) As Double

        ' Uses the full defoeq_ec2 and the full imposed strain, with no MolIma. Example: section
        ' strain 0.001 at the bar and defimf 0.004 give -0.003.
        Return Ec2_equilibrio_(zfer_ec2(punfer), yfer_ec2(punfer)) - defimf_ec2(punfer)

    End Function

    ''' <summary>Restituisce il valore della forza del ferro in base al valore dell' epsilon in equilibrio scaleto sui moduli ridotti in quanto parte della 
    ''' zona compressa di cls.</summary>
    ''' <remarks>Utilizza il metodo utl_sigmaFerro_</remarks>
    ''' <param name="punfer">Puntatore al ferro.</param>
    ''' <returns>Restituisce un valore double.</returns>
    Public Function utl_ForzaFerro_(punfer As Integer) As Double

        Return utl_sigmaFerro_(punfer) * afer_ec2(punfer)

    End Function

    ''' <summary>Restituisce il valore della forza impressa del ferro in base al 
    ''' valore dell' epsilon impressa ottenuto scaleto sui moduli ridotti in quanto parte della
    ''' zona compressa di cls.</summary>
    ''' <remarks>Utilizza il metodo utl_sigmaImpressaFerro_</remarks>
    ''' <param name="punfer">Puntatore al ferro.</param>
    ''' <returns>Restituisce un valore double.</returns>
    Public Function utl_ForzaImpressaFerro_(punfer As Integer) As Double

        Return utl_sigmaImpressaFerro_(punfer) * afer_ec2(punfer)

    End Function

    ''' <summary>Imposta le deformazione a Zero.</summary>
    Public Sub Ec2_annulladeformazioni()
        '-----ANNULLO VALORI INIZIALI DI DEF.----------------------------------           
        defoeq_ec2(1) = 0.0
        defoeq_ec2(2) = 0.0
        defoeq_ec2(3) = 0.0

    End Sub

    ''' <summary>Parametri omogeneizzati della CLS relativi all'intera sezione.</summary>
    ''' <param name="puncon">Puntatore al contorno di cui si vuilo calcolare il termine kappa.</param>
    ''' <param name="puntra">Puntatore al tratto di cui si vuilo calcolare il termine kappa.</param>
    Private Sub Ec2_coefficientiKarea(ByRef puncon As Integer, ByRef puntra As Integer, ByVal kappa(,) As Double)
        ' Segment puntra of the contour material, combined with the contour's elastic strain
        ' plane.
        Ec2_coefficientiKappa(coemat_ec2(punmaa_ec2(puncon), puntra, 0), _
           coemat_ec2(punmaa_ec2(puncon), puntra, 1), _
           coemat_ec2(punmaa_ec2(puncon), puntra, 2), _
           defela_ec2(puncon, 1), defela_ec2(puncon, 2), defela_ec2(puncon, 3), kappa)
    End Sub

    ''' <summary>Funzione che calcola il coefficiente kappa per i segmenti, ferri e fori.</summary>
    ''' <param name="aa">Coefficiente di secondo grado del tratto parabolico del materiale.</param>
    ''' <param name="bb">Coefficiente di primo grado del tratto parabolico del materiale.</param>
    ''' <param name="cc">Coefficiente di termine noto del tratto parabolico del materiale.</param>
    ''' <param name="muz">Parametro Muz per il calcolo del coefficiente kappa, come da eq. 2.14 sviluppata.</param>
    ''' <param name="muy">Parametro Muy per il calcolo del coefficiente kappa, come da eq. 2.14 sviluppata.</param>
    ''' <param name="lambda">Parametro Lambda per il calcolo del coefficiente kappa, come da eq. 2.14 sviluppata.</param>
    ''' <param name="kappa">Matrice bidimensionale che restiruisce il risultato.</param>
    Private Sub Ec2_coefficientiKappa(ByRef aa As Double, ByRef bb As Double, ByRef cc As Double, _
         ByRef muz As Double, ByRef muy As Double, ByRef lambda As Double, ByVal kappa(,) As Double)
        'Funzione che calcola il coefficiente kappa per i segmenti, ferri e fori
        '--- elemento_kappa(0,j) containes the constant coefficient, elemento_kappa(1,j) the linear coefficient

        kappa(1, 0) = aa * muz * muz
        ' Column 0 expands sigma = aa*eps^2 + bb*eps + cc, with eps = muz*y + muy*z + lambda, over
        ' the basis (y^2, z^2, zy, y, z, 1); row 1 (the y^2 term) is set on the line above.
        ' Columns 1, 2 and 3 are the derivatives of column 0 by muz, muy and lambda, which is what
        ' turns the rig-kappa products into jacobiana terms.
        kappa(2, 0) = aa * muy * muy
        kappa(3, 0) = 2 * aa * muz * muy
        kappa(4, 0) = muz * (bb + 2 * aa * lambda)
        kappa(5, 0) = muy * (bb + 2 * aa * lambda)
        kappa(6, 0) = aa * lambda * lambda + bb * lambda + cc

        ' Column 1 worked out: d(aa*muz^2)/dmuz = 2*aa*muz, d(2*aa*muz*muy)/dmuz = 2*aa*muy,
        ' d(muz*(bb + 2*aa*lambda))/dmuz = bb + 2*aa*lambda; the other rows have no muz in them.
        kappa(1, 1) = 2 * aa * muz
        kappa(2, 1) = 0.0
        kappa(3, 1) = 2 * aa * muy
        kappa(4, 1) = bb + 2.0 * aa * lambda
        kappa(5, 1) = 0.0
        kappa(6, 1) = 0.0

        kappa(1, 2) = 0.0
        kappa(2, 2) = 2 * aa * muy
        kappa(3, 2) = 2 * aa * muz
        kappa(4, 2) = 0.0
        kappa(5, 2) = bb + 2 * aa * lambda
        kappa(6, 2) = 0.0

        kappa(1, 3) = 0.0
        kappa(2, 3) = 0.0
        kappa(3, 3) = 0.0
        kappa(4, 3) = 2 * aa * muz
        kappa(5, 3) = 2 * aa * muy
        kappa(6, 3) = 2 * aa * lambda + bb
    End Sub

    ''' <summary>Parametri omogeneizzati dei singoli ferri di armatura.</summary>
    ''' <param name="punfer">Puntatore al foro di cui si vuole calcolare il \Kappa.</param>
    ''' <param name="kappa">Matrice bidimensionale che restiruisce il risultato.</param>
    Private Sub Ec2_coefficientiKferro(ByRef punfer As Integer, ByVal kappa(,) As Double)
        '-----------PER LA DEFORMAZIONE IMPRESSA NON DEVO CONSIDERARE la MOLTIPLICATIVA DEFIMP
        Dim puntra As Integer
        ' The segment comes from the bar's own material and net strain. lambda is shifted by
        ' defimf_ec2 so the polynomial is evaluated at the elastic strain.
        puntra = Utl_TrattoMateriale_(Ec2_EpselaFerro_(punfer), punmaf_ec2(punfer))
        Call Ec2_coefficientiKappa(coemat_ec2(punmaf_ec2(punfer), puntra, 0), _
        coemat_ec2(punmaf_ec2(punfer), puntra, 1), _
        coemat_ec2(punmaf_ec2(punfer), puntra, 2), _
        defoeq_ec2(1), defoeq_ec2(2), defoeq_ec2(3) - defimf_ec2(punfer), kappa)
    End Sub

    ''' <summary>Paramentri omogeneizzati del buco ferro armatura.
    ''' Effetto degli MJM sui momenti caratteristici.</summary>
    ''' <param name="punfer">Puntatore al ferro di cui si vuole calcolare il buco.</param>
    ''' <param name="kappa">Matrice bidimensionale che restiruisce il risultato.</param>
    Private Sub Ec2_coefficientiKbucoFerro(ByRef punfer As Integer, ByVal kappa(,) As Double)
        Dim puncon As Integer
        Dim punmat As Integer
        Dim puntra As Integer

        '-----IL CONTORNO IN CUI E' COMPRESO IL FERRO
        puncon = puncof_ec2(punfer)
        ' Ec2_calcoloreazioni calls this only for puncof_ec2 >= 0; on a negative value kappa keeps
        ' its previous contents.
        If puncon < 0 Then
            MsgBox("Ferro: puntatore a contorno non corretto.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        '-----IL MATERIALE CHE COSTITUISCE IL CONTORNO
        punmat = punmaa_ec2(puncon)
        '-----LA PARABOLA DI DEFORMAZIONE CHE DEVE ESSERE CONSIDERATA
        puntra = Utl_TrattoMateriale_(Ec2_epsela_(puncon, zfer_ec2(punfer), yfer_ec2(punfer)), punmat)
        '-----INVERTO IL VALORE DEI COEFFICIENTI DELLA PARABOLA DEL MATERIALE
        '     PER METTERE IN RISALTO LA 'NEGATIVITA' DEL MATERIALE E REINVERTO LE
        '     DEFORMAZIONI GLOBALI E LOCALI

        Call Ec2_coefficientiKappa(-coemat_ec2(punmat, puntra, 0), _
                -coemat_ec2(punmat, puntra, 1), _
                -coemat_ec2(punmat, puntra, 2), _
                defela_ec2(puncon, 1), defela_ec2(puncon, 2), defela_ec2(puncon, 3), kappa)

    End Sub

    ''' <summary>Parametri omogeneizzati relativi al foro.</summary>
    ''' <param name="punfor">Puntatore al foro di cui si vuole calcolare il \Kappa.</param>
    ''' <param name="kappa">Matrice bidimensionale che restiruisce il risultato.</param>
    Private Sub Ec2_coefficientiKForo(ByRef punfor As Integer, ByVal kappa(,) As Double)
        Dim puncon As Integer
        Dim punmat As Integer
        Dim puntra As Integer

        '-----IL CONTORNO IN CUI E' COMPRESO IL FORO-----------
        puncon = puncfr_ec2(punfor)
        ' Ec2_calcoloreazioni already skips negative codes; here kappa is left as it was.
        If puncon < 0 Then
            MsgBox("Foro: puntatore a contorno non corretto.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        '-----IL MATERIALE CHE COSTITUISCE IL CONTORNO
        punmat = punmaa_ec2(puncon)
        '-----LA PARABOLA DI DEFORMAZIONE CHE DEVE ESSERE CONSIDERATA
        puntra = Utl_TrattoMateriale_(Ec2_epsela_(puncon, zfor_ec2(punfor), yfor_ec2(punfor)), punmat)
        '-----INVERTO IL VALORE DEI COEFFICIENTI DELLA PARABOLA DEL MATERIALE
        '     PER METTERE IN RISALTO LA 'NEGATIVITA' DEL MATERIALE E REINVERTO LE
        '     DEFORMAZIONI GLOBALI E LOCALI

        Call Ec2_coefficientiKappa(-coemat_ec2(punmat, puntra, 0), _
                -coemat_ec2(punmat, puntra, 1), _
                -coemat_ec2(punmat, puntra, 2), _
                defela_ec2(puncon, 1), defela_ec2(puncon, 2), defela_ec2(puncon, 3), kappa)

    End Sub

    ''' <summary>Coordinata massima Y della sezione (o singolo Contorno).</summary>
    ''' <param name="puncon">Puntatore al contorno (default è uguale a -1 cioè tutti).</param>
    ''' <param name="pconmax">Puntatore al contorno in cui viene riscontrato il valore del'ordinata massima.</param>
    ''' <param name="pvermax">Puntatore al vertice in cui viene riscontrato il valore del'ordinata massima.</param>
    ''' <returns>Restituisce un valore double.</returns>
    Public Function Utl_ymaxver_(Optional ByVal puncon As Integer = -1, Optional ByRef pconmax As Integer = 0, Optional ByRef pvermax As Integer = 0) As Double
        Return Utl_MaxoMinCoorVert_(puncon, ysez_ec2, 1, pconmax, pvermax)
    End Function

    ''' <summary>Coordinata minima Y della sezione (o singolo Contorno).</summary>
    ''' <param name="puncon">Puntatore al contorno (default è uguale a -1 cioè tutti).</param>
    ''' <param name="pconmax">Puntatore al contorno in cui viene riscontrato il valore del'ordinata maxima.</param>
    ''' <param name="pvermax">Puntatore al vertice in cui viene riscontrato il valore del'ordinata maxima.</param>
    ''' <returns>Restituisce un valore double.</returns>
    Public Function Utl_yminver_(Optional ByVal puncon As Integer = -1, Optional ByRef pconmax As Integer = 0, Optional ByRef pvermax As Integer = 0) As Double
        Return Utl_MaxoMinCoorVert_(puncon, ysez_ec2, -1, pconmax, pvermax)
    End Function

    ''' <summary>Coordinata massima Z della sezione (o singolo Contorno).</summary>
    ''' <param name="puncon">Puntatore al contorno (default è uguale a -1 cioè tutti).</param>
    ''' <param name="pconmax">Puntatore al contorno in cui viene riscontrato il valore della Ascissa maxima.</param>
    ''' <param name="pvermax">Puntatore al vertice in cui viene riscontrato il valore della Ascissa maxima.</param>
    ''' <returns>Restituisce un valore double.</returns>
    Public Function Utl_zmaxver_(Optional ByVal puncon As Integer = -1, Optional ByRef pconmax As Integer = 0, Optional ByRef pvermax As Integer = 0) As Double
        Return Utl_MaxoMinCoorVert_(puncon, zsez_ec2, 1, pconmax, pvermax)
    End Function

    ''' <summary>Coordinata minima Z della sezione (o singolo Contorno).</summary>
    ''' <param name="puncon">Puntatore al contorno (default è uguale a -1 cioè tutti).</param>
    ''' <param name="pconmax">Puntatore al contorno in cui viene riscontrato il valore della Ascissa maxima.</param>
    ''' <param name="pvermax">Puntatore al vertice in cui viene riscontrato il valore della Ascissa maxima.</param>
    ''' <returns>Restituisce un valore double.</returns>
    Public Function Utl_zminver_(Optional ByVal puncon As Integer = -1, Optional ByRef pconmax As Integer = 0, Optional ByRef pvermax As Integer = 0) As Double
        Return Utl_MaxoMinCoorVert_(puncon, zsez_ec2, -1, pconmax, pvermax)
    End Function

    ''' <summary>Restituisce il valore della larghezza della sezione.</summary>
    ''' <returns>Restituisce un valore double.</returns>
    Public Function utl_larghezzaSezione_() As Double

        Return Utl_zmaxver_() - Utl_zminver_()

    End Function

    ''' <summary>Restituisce il valore dell' altezza della sezione.</summary>
    ''' <returns>Restituisce un valore double.</returns>
    Public Function utl_altezzaSezione_() As Double

        Return Utl_ymaxver_() - Utl_yminver_()

    End Function

    ''' <summary>Coordinata minima Y tra tutti i ferri o singolo ferro.</summary> 
    ''' <param name="punfer">Puntatore al ferro in cui viene riscontrato il valore del'ordinata minima.</param>
    ''' <returns>Restituisce un valore double.</returns>
    Public Function Utl_yminfer_(Optional ByRef punfer As Integer = 0) As Double
        Dim nrofer As Integer

        Utl_yminfer_ = yfer_ec2(0)
        For nrofer = 1 To nrofer_ec2 - 1
            ' punfer is written only when a later bar beats bar 0, so the caller's value is left
            ' as it is when bar 0 is the extreme.
            If Utl_yminfer_ > yfer_ec2(nrofer) Then punfer = nrofer : Utl_yminfer_ = yfer_ec2(nrofer)
        Next

    End Function

    ''' <summary>Coordinata massima Y tra tutti i ferri o singolo ferro.</summary> 
    ''' <param name="punfer">Puntatore al ferro in cui viene riscontrato il valore del'ordinata maxima.</param>
    ''' <returns>Restituisce un valore double.</returns>
    Public Function Utl_ymaxfer_(Optional ByRef punfer As Integer = 0) As Double
        Dim nrofer As Integer


        Utl_ymaxfer_ = yfer_ec2(0)
        For nrofer = 1 To nrofer_ec2 - 1
            If Utl_ymaxfer_ < yfer_ec2(nrofer) Then punfer = nrofer : Utl_ymaxfer_ = yfer_ec2(nrofer)
        Next
    End Function

    ''' <summary>Coordinata minima Z tra tutti i ferri o singolo ferro.</summary> 
    ''' <param name="punfer">Puntatore al ferro in cui viene riscontrato il valore della Ascissa minima.</param>
    ''' <returns>Restituisce un valore double.</returns>
    Public Function Utl_zminfer_(Optional ByRef punfer As Integer = 0) As Double
        Dim nrofer As Integer


        Utl_zminfer_ = zfer_ec2(0)
        For nrofer = 1 To nrofer_ec2 - 1
            If Utl_zminfer_ > zfer_ec2(nrofer) Then punfer = nrofer : Utl_zminfer_ = zfer_ec2(nrofer)
        Next
    End Function

    ''' <summary>Coordinata massima Z tra tutti i ferri o singolo ferro.</summary> 
    ''' <param name="punfer">Puntatore al ferro in cui viene riscontrato il valore della Ascissa maxima.</param>
    ''' <returns>Restituisce un valore double.</returns>
    Public Function Utl_zmaxfer_(Optional ByRef punfer As Integer = 0) As Double
        Dim nrofer As Integer


        Utl_zmaxfer_ = zfer_ec2(0)
        For nrofer = 1 To nrofer_ec2 - 1
            If Utl_zmaxfer_ < zfer_ec2(nrofer) Then punfer = nrofer : Utl_zmaxfer_ = zfer_ec2(nrofer)
        Next
    End Function

    ''' <summary>Coordinata massima Y della sezione (o singolo Contorno).</summary>
    ''' <param name="puncon">Puntatore al contorno (default è uguale a -1 cioè tutti).</param>
    ''' <param name="coordinata">Vettore della coordinata.</param>
    ''' <param name="segno">Numero 1 per valore massimo, -1 per valore minimo.</param>
    ''' <param name="pcon">Puntatore al contorno in cui viene riscontrato il valore della coordinata.</param>
    ''' <param name="pver">Puntatore al vertice in cui viene riscontrato il valore della coordinata.</param>
    ''' <returns>Restituisce un valore double.</returns>
    Private Function Utl_MaxoMinCoorVert_(ByVal puncon As Integer, ByVal coordinata(,) As Double, ByVal segno As Integer, ByRef pcon As Integer, ByRef pver As Integer) As Double
        Dim nrova As Integer
        Dim Nrocond As Integer
        Dim nrocon As Integer
        Dim nrocon1 As Integer
        Dim coord1 As Double

        '----INIZIALIZZAZIONI
        If puncon = -1 Then
            nrocon = 0
            nrocon1 = nrocon_ec2 - 1
        Else
            nrocon = puncon
            nrocon1 = puncon
        End If
        ' The search starts from vertex 0 of the first contour searched; puncon = -1 means all
        ' contours.
        coord1 = coordinata(nrocon, 0)
        pcon = nrocon
        pver = 0

        '-----RICERCA DEL VERTICE MAXIMO
        For Nrocond = nrocon To nrocon1
            For nrova = 0 To nrover_ec2(Nrocond) - 1
                ' Multiplying by segno lets one test find the maximum (1) or the minimum (-1). The
                ' strict comparison keeps the first vertex holding the extreme value.
                If coord1 * segno < coordinata(Nrocond, nrova) * segno Then
                    coord1 = coordinata(Nrocond, nrova)
                    pcon = Nrocond
                    pver = nrova
                End If
            Next
        Next

        Return coord1

    End Function

    ''' <summary>Valore del rapporto massima sulle deformazioni limiti.</summary>
    ''' <param name="conini">Puntatore al contorno di partenza.</param>
    ''' <param name="confin">Puntatore al contorno di fine.</param>
    ''' <param name="ferini">Puntatore al ferro di partenza.</param>
    ''' <param name="ferfin">Puntatore al ferro di fine.</param>
    Public Sub utl_rapportiepsilon(Optional ByVal conini As Integer = 0, Optional ByVal confin As Integer = -1, _
                                    Optional ByVal ferini As Integer = 0, Optional ByVal ferfin As Integer = -1)

        Dim epsilon As Double
        Dim nrocon As Integer
        Dim nrova As Integer
        Dim punfer As Integer
        '----INIZIALIZZAZIONI
        If confin < 0 Then confin = nrocon_ec2 - 1
        If ferfin < 0 Then ferfin = nrofer_ec2 - 1
        ' Starting value -1: a range with no vertices and no bars reports -1.
        rapeps_ec2 = -1.0

        '-----CICLO PER IL CONSIDERARE I SINGOLI MATERIALI--------------------------
        For nrocon = conini To confin
            For nrova = 0 To nrover_ec2(nrocon) - 1
                epsilon = Ec2_epsela_(nrocon, zsez_ec2(nrocon, nrova), ysez_ec2(nrocon, nrova))
                ' Compressive strains are divided by the negative minmat_ec2, so both signs give a
                ' positive ratio. Example: -0.0035 against minmat -0.0035 gives 1.0, and 0.005
                ' against maxmat 0.01 gives 0.5.
                If epsilon < 0.0 Then
                    If minmat_ec2(punmaa_ec2(nrocon)) <> 0.0 Then
                        epsilon = epsilon / minmat_ec2(punmaa_ec2(nrocon))
                    Else
                        ' A zero limit leaves the running maximum unchanged.
                        epsilon = rapeps_ec2
                    End If
                Else
                    If maxmat_ec2(punmaa_ec2(nrocon)) <> 0.0 Then
                        epsilon = epsilon / maxmat_ec2(punmaa_ec2(nrocon))
                    Else
                        epsilon = rapeps_ec2
                    End If
                End If
                rapeps_ec2 = Math.Max(rapeps_ec2, epsilon)
            Next
        Next

        '-----CICLO PER IL CONSIDERARE I FERRI DI ARMATURA-----------------------------

        For punfer = ferini To ferfin

            ' Bars use their strain net of defimf_ec2 and their own material limits.
            epsilon = Ec2_EpselaFerro_(punfer)
            If epsilon < 0.0 Then
                epsilon = epsilon / minmat_ec2(punmaf_ec2(punfer))
            Else
                epsilon = epsilon / maxmat_ec2(punmaf_ec2(punfer))
            End If
            rapeps_ec2 = Math.Max(rapeps_ec2, epsilon)
        Next

    End Sub

    ''' <summary>Restituisce i valori minimi e massimi dell' epsilon limite.</summary>
    ''' <param name="conini">Puntatore al contorno di partenza.</param>
    ''' <param name="confin">Puntatore al contorno di fine.</param>
    ''' <param name="dmincls">Epsilon minimo minimorum dei materiali di tutti i contorni della sezione.</param>
    ''' <param name="dmaxcls">Epsilon massimo massimorum dei materiali di tutti i contorni della sezione.</param>
    ''' <param name="dabscls">Epsilon minimo minimorum dei materiali dei ferri della sezione.</param>
    ''' <param name="dminfer">Epsilon massimo massimorum dei materiali dei ferri della sezione.</param>
    ''' <param name="dmaxfer">Epsilon minimo minimorum tra quello di materiali e dei ferri della sezione.</param>
    ''' <param name="dabsfer">Epsilon massimo massimorum tra quello di materiali e dei ferri della sezione.</param>
    ''' <param name="opzioni">Stringa che contiene le opzioni di calcolo.</param>
    Public Sub utl_DeforMassime(ByRef dmincls As Double, ByRef dmaxcls As Double, ByRef dabscls As Double, _
                                 ByRef dminfer As Double, ByRef dmaxfer As Double, ByRef dabsfer As Double, _
                                 ByRef opzioni As String, Optional ByVal conini As Integer = 0, _
                                 Optional ByVal confin As Integer = -1)
        Dim epsilon As Double
        Dim nrocon As Integer
        Dim nrova As Integer
        Dim punfer As Integer
        '----INIZIALIZZAZIONI
        If confin = -1 Then confin = nrocon_ec2 - 1
        ' Extremes start at zero, so dmincls <= 0 <= dmaxcls always holds.
        dmincls = 0.0
        dmaxcls = 0.0

        '-----CICLO PER IL CONSIDERARE I SINGOLI MATERIALI--------------------------
        For nrocon = conini To confin
            For nrova = 0 To nrover_ec2(nrocon) - 1
                epsilon = Ec2_epsela_(nrocon, zsez_ec2(nrocon, nrova), ysez_ec2(nrocon, nrova))
                If dmincls > epsilon Then dmincls = epsilon
                If dmaxcls < epsilon Then dmaxcls = epsilon
            Next
        Next
        ' dabscls takes the larger magnitude with its sign; a tie goes to dmaxcls.
        If Math.Abs(dmincls) > Math.Abs(dmaxcls) Then dabscls = dmincls Else dabscls = dmaxcls

        '-----CICLO PER IL CONSIDERARE I FERRI DI ARMATURA-----------------------------
        dminfer = 0.0
        dmaxfer = 0.0
        ' All bars are scanned whatever conini and confin are.
        For punfer = 0 To nrofer_ec2 - 1
            epsilon = Ec2_EpselaFerro_(punfer)
            If dminfer > epsilon Then dminfer = epsilon
            If dmaxfer < epsilon Then dmaxfer = epsilon
        Next
        If Math.Abs(dminfer) > Math.Abs(dmaxfer) Then dabsfer = dminfer Else dabsfer = dmaxfer

    End Sub

    ''' <summary>Annulla i dati del profilo e le principali caratteristiche della
    ''' sezione.</summary>
    Public Sub utl_annullaDataBase()
        ' Resets counts, options and the input and strain vectors only; coordinates, material
        ' tables, jacobiana and results keep their contents.
        Dim y As Integer

        '-----PARAMETRI STRUTTURALI EC2.
        '-----DEFINIZIONE CONTORNI-----------------

        nrocon_ec2 = 0
        '-----DEFINIZIONE PROPRIETA' FERRI II

        nrofer_ec2 = 0

        '-----DEFINIZIONE PROPRIETA' FORI IV

        nrofor_ec2 = 0

        npnt_ec2 = 0

        '-----PROPRIETA' di GESTIONE E SUPPORTO X, XI, XII

        opzion_ec2 = ""

        For y = 1 To 3
            solage_ec2(y) = 0.0
            tolsol_ec2(y) = 0.0
            defoeq_ec2(y) = 0.0
        Next y
        tipoflex_ec2 = 0

        '---DEFINIZIONE VARIABILI DI CLASSE - Generici materiali

        nromat_ec2 = 0

    End Sub

    ''' <summary>Stampa dei materiali.</summary>
    ''' <param name="nomfil">Nome file dove stampare i materiali.</param>
    ''' <param name="nrodiv">Numero di divisioni su cui scomporre l' asse delle deformazioni da -+5 per ogni teratto del materiale.</param>
    ''' <param name="ritorno">Valore di ritorno, se modificato 0 allora errore e il file è inesistente.</param>
    ''' <param name="cifre">Parametro int per formattare i risultati il
    ''' numero di cifre significative definito per il parag EC2 utilizzato
    ''' per passare da double a string.</param>
    ''' <param name="punti">Parametro int, che impone se la tabella esce in
    ''' modo congruo (0) o con tutti i risultati possibili nel parag. par_ec2_ut
    ''' Il formato dello stampa è selezionato congruo.</param>
    Public Sub utl_stampamateriali(ByVal nomfil As String, ByVal nrodiv As Integer, ByRef ritorno As Integer, Optional ByVal cifre As Integer = 6,
                                   Optional ByVal punti As Integer = 1)

        Dim xior As Double
        Dim xiaf As Double
        Dim intep(500) As Double
        Dim intep_del As Double
        Dim address As Integer
        Dim epsmat_address As Integer
        Dim stringa1 As String
        Dim nrodi1 As Integer
        Dim nromat As Integer
        Dim y As Integer
        ' ritorno is only ever set to 1 here; a file that cannot be opened surfaces as an
        ' exception from OpenTextFileWriter.
        ritorno = 1

        '-----CREAZIONE PROGETTO
        Dim fp1 As IO.StreamWriter
        ' False overwrites any existing file.
        fp1 = My.Computer.FileSystem.OpenTextFileWriter(nomfil, False)
        Try
        fp1.WriteLine("Elenco materiali -" & Date.Now)
        fp1.WriteLine("")
        fp1.WriteLine("Equazione       : S = a*eps^2 + b*eps + c")
        fp1.WriteLine("Numero materiali:" & Str(nromat_ec2))

        '-----CICLO PER IL CONSIDERARE I SINGOLI MATERIALI--------------------------
        For nromat = 0 To nromat_ec2 - 1
            fp1.WriteLine("")
            fp1.WriteLine("Materiale   : " & Str(nromat) & " ----------------------------------------------------------------------------------")
            fp1.WriteLine("Descrizione : " & desmat_ec2(nromat))
            fp1.WriteLine("Numero punti: " & npumat_ec2(nromat))
            fp1.WriteLine("Limiti      : " & Str(minmat_ec2(nromat)) & " -" & Str(maxmat_ec2(nromat)))
            fp1.WriteLine("Punto              |  eps              |  a                |  b                |" &
                          "  c                |")
            ' Lists segments 0 to npumat-1 beside their breakpoints; segment npumat, above the
            ' last breakpoint, is not listed.
            For address = 0 To npumat_ec2(nromat) - 1

                '-----STAMPO RELATIVA ALLA SINGOLA EQUAZIONE
                stringa1 = StringaLungFissa_(address, 19) & "|"
                stringa1 = stringa1 & StringaLungFissa_(epsmat_ec2(nromat, address), 19) & "|"
                For y = 0 To 2
                    stringa1 = stringa1 & StringaLungFissa_(coemat_ec2(nromat, address, y), 19) & "|"
                Next
                fp1.WriteLine(stringa1)

            Next
        Next

        '------STAMPA DELLA TABELLA EXCEL DEL MATERIALE-------------------------------------------------- 
        If punti = 1 And nrodiv > 5 Then
            ' The stress table is written only for punti = 1 and more than 5 divisions.
            For nromat = 0 To nromat_ec2 - 1
                fp1.WriteLine("")
                stringa1 = "Materiale   :" & Str(nromat) & " - " & desmat_ec2(nromat) & " --------------------"
                fp1.WriteLine(stringa1)
                fp1.WriteLine("Epsilon            |  sigma            |")
                If npumat_ec2(nromat) < 1 Then
                    fp1.WriteLine("")
                    Continue For
                End If
                '--- Suddivido l'asse delle deformazioni
                xior = epsmat_ec2(nromat, 0) - (epsmat_ec2(nromat, npumat_ec2(nromat) - 1) - epsmat_ec2(nromat, 0)) * 0.1
                ' The range is widened by 10% of the breakpoint span on each side. Example:
                ' breakpoints from -0.0035 to 0.01 give -0.00485 to 0.01135.
                xiaf = epsmat_ec2(nromat, npumat_ec2(nromat) - 1) + (epsmat_ec2(nromat, npumat_ec2(nromat) - 1) - epsmat_ec2(nromat, 0)) * 0.1
                ' There are nrodiv + 1 grid points at step (xiaf - xior)/(nrodiv - 1), so the last
                ' one lies one step past xiaf.
                intep_del = (xiaf - xior) / (nrodiv - 1)
                address = nrodiv + 1
                For epsmat_address = 0 To address - 1
                    intep(epsmat_address) = xior + intep_del * epsmat_address
                Next
                ' Breakpoints are added to the grid so each appears in the table. intep holds 501
                ' values, so nrodiv + 1 plus the point count must stay within that.
                For epsmat_address = 0 To npumat_ec2(nromat) - 1
                    address = address + 1
                    intep(address - 1) = epsmat_ec2(nromat, epsmat_address)
                Next
                ' An exchange sort puts the grid and the breakpoints into one ascending list.
                For epsmat_address = 0 To address - 2
                    For nrodi1 = epsmat_address + 1 To address - 1
                        If intep(epsmat_address) > intep(nrodi1) Then
                            scambio(intep(epsmat_address), intep(nrodi1))
                        End If
                    Next
                Next
                nrodi1 = 0
                For epsmat_address = 0 To address - 1
                    xior = Math.Round(intep(epsmat_address), 6)
                    stringa1 = formatta2_(xior, "(DV_15)(FD_19)(SC_|)", 1.0)
                    stringa1 = stringa1 & formatta2_(Utl_SigmaMateriale_(xior, nromat), "(DV_05)(FD_19)(SC_|)", 1.0)
                    ' After the sort the breakpoints are met in ascending order, so nrodi1 walks
                    ' epsmat_ec2 in step. The test uses exact equality on the unrounded value.
                    If intep(epsmat_address) = epsmat_ec2(nromat, nrodi1) Then
                        stringa1 = stringa1 & "----------  " & Str(epsmat_ec2(nromat, nrodi1))
                        nrodi1 = nrodi1 + 1
                    End If
                    fp1.WriteLine(stringa1)
                Next
            Next
        End If
        '-------------------------------------------------------------------------------

        Finally
            fp1.Close()
        End Try

    End Sub

    ''' <summary>Stampa dei vertici dei contorni, coordinate Z e Y, dei ferri, coordinate Z e Y
    ''' e area e dei materiali</summary>
    ''' <param name="nomfil">Nome del file dove stampare il database della sezione.</param>
    ''' <param name="ritorno">Valore di ritorno, se modificato 0 allora errore e il file è inesistente.</param>
    Public Sub utl_stampadatabase(ByVal nomfil As String, ByRef ritorno As Integer)

        Dim puncon As Integer
        Dim punfer As Integer
        Dim nrova As Integer
        Dim y As Integer
        Dim stringa1 As String
        ritorno = 1

        '-----CREAZIONE PROGETTO
        Dim fp1 As IO.StreamWriter
        ' False overwrites any existing file.
        fp1 = My.Computer.FileSystem.OpenTextFileWriter(nomfil, False)
        fp1.WriteLine("PfdEc2 - Database -" & Date.Now)
        fp1.WriteLine("")
        fp1.WriteLine("Numero contorni [nrocon_ec2%](I): " & nrocon_ec2)

        '------CICLO SUI CONTORNI
        For puncon = 0 To nrocon_ec2 - 1

            fp1.WriteLine(" ------------------------------- Contorno" & Str(puncon))
            fp1.WriteLine("Puntatatore al materiale [punmaa_ec2](I) : " & punmaa_ec2(puncon))
            fp1.WriteLine("Def.impr. (muz,muy,lam)  [defima_ec2#](I): " & Str(defima_ec2(puncon, 1)) & _
                Str(defima_ec2(puncon, 2)) & Str(defima_ec2(puncon, 3)))
            fp1.WriteLine("Def.elas. (muz,muy,lam)  [defela_ec2#](O): " & Str(defela_ec2(puncon, 1)) & _
                Str(defela_ec2(puncon, 2)) & Str(defela_ec2(puncon, 3)))

            fp1.WriteLine("Numero vertici           (I): " & nrover_ec2(puncon))

            fp1.WriteLine("(cont,vert)        |  Z   [zsez_ec2#]  |  Y   [ysez_ec2#]  |")
            For nrova = 0 To nrover_ec2(puncon) - 1
                '-----STAMPO VERTICE I DEL CONTORNO i
                stringa1 = StringaLungFissa_(puncon & "-" & nrova, 19) & "|"
                stringa1 = stringa1 & StringaLungFissa_(zsez_ec2(puncon, nrova), 19) & "|"
                stringa1 = stringa1 & StringaLungFissa_(ysez_ec2(puncon, nrova), 19) & "|"
                fp1.WriteLine(stringa1)
            Next


        Next

        '-----CICLO SUI FERRI DI ARMATURA---------------------------------------------
        fp1.WriteLine(" ------------------------------- Numero ferri (I): " & nrofer_ec2)

        fp1.WriteLine("ferro              |  Z    [zfer_ec2#] |  Y   [yfer_ec2#]  |  Af   [afer_ec2#] " & _
                "|  punmaf_ec2%      |  defimf_ec2#      |")
        '------Area e punto impresso
        For punfer = 0 To nrofer_ec2 - 1
            '-----STAMPO  LE CARATTERISTICHE DEL ferro punfer
            stringa1 = StringaLungFissa_(punfer, 19) & "|"
            stringa1 = stringa1 & StringaLungFissa_(zfer_ec2(punfer), 19) & "|"
            stringa1 = stringa1 & StringaLungFissa_(yfer_ec2(punfer), 19) & "|"
            stringa1 = stringa1 & StringaLungFissa_(afer_ec2(punfer), 19) & "|"
            stringa1 = stringa1 & StringaLungFissa_(punmaf_ec2(punfer), 19) & "|"
            stringa1 = stringa1 & StringaLungFissa_(defimf_ec2(punfer), 19) & "|"
            fp1.WriteLine(stringa1)
        Next

        '-----STAMPO PARAMETRO GENERALE EC2------------------------------------------
        fp1.WriteLine(" ------------------------------- ")
        fp1.WriteLine("Punto di applicazione di N (I): " & Str(npnt_ec2) & "           (=1 --> N in zsn, ysn ; =0 " & _
            "--> baricentro CLS; 3 --> origine assi utente)")
        fp1.WriteLine("  [zsn_ec2#-ysn_ec2#]      (I): " & Str(zsn_ec2) & " -" & Str(ysn_ec2))
        fp1.WriteLine("  [zbcls_ec2#-ybcls_ec2#]  (O): " & Str(zbcls_ec2) & " -" & Str(ybcls_ec2))

        fp1.WriteLine("  [errore_ec2%]            (O): " & Str(errore_ec2) & _
         "         (0=OK; 1=conv.non ragg.; 2=jacobiana sing.; 3=sist.divergente; 4=Area CLS nulla; 99=non identificato)")
        fp1.WriteLine("  [tipoflex_ec2%]          (I): " & Str(tipoflex_ec2) & _
         "         (=0 --> Pressoflessione deviata; =1 --> Pressoflessione retta)")

        fp1.WriteLine("                   |  Mz               |  My               |  N                |")
        stringa1 = "[solage_ec2#]  (I) |"
        For y = 1 To 3
            stringa1 = stringa1 & StringaLungFissa_(solage_ec2(y), 19) & "|"
        Next
        fp1.WriteLine(stringa1)

        stringa1 = "[tolsol_ec2#]  (I) |"
        For y = 1 To 3
            stringa1 = stringa1 & StringaLungFissa_(tolsol_ec2(y), 19) & "|"
        Next
        fp1.WriteLine(stringa1)

        stringa1 = "[defoeq_ec2#](I/O) |"
        For y = 1 To 3
            stringa1 = stringa1 & StringaLungFissa_(defoeq_ec2(y), 19) & "|"
        Next
        fp1.WriteLine(stringa1)

        stringa1 = "[solrea_ec2#]  (O) |"
        For y = 1 To 3
            stringa1 = stringa1 & StringaLungFissa_(solrea_ec2(y), 19) & "|"
        Next
        fp1.WriteLine(stringa1)


        fp1.Close()

    End Sub

    ''' <summary>Parametri omogeneizzati del materiale Tip (Parabola per segmenti), risolubili in base
    ''' alla relazione sigma(eps)=coemat(i,0)eps^2+coemat(i,1)eps+coemat(i,2).-------------------------------------
    '''  eps        =   xi - eps_fin                    par(0)=-a                par(0)=(y(2)-y(1))/(x(2)-x(1))
    '''  -------      si ripetono i parametri          par(1)= b    iniziale    par(1)=y(1)-par(0)*x(1)---------
    ''' xi - eps_ini= per trovare il nuovo punto       par(2)= c  della retta   par(2)=xx
    ''' </summary>
    ''' <param name="punmat">Puntatore del materiale a cui dare le proprietà parabolica.</param>
    ''' <param name="Nropun">Numero dei punti che costituiscono il materiale.</param>
    ''' <param name="Eini">Epsilon iniziale, valore precedente all' epsilon minima.</param>
    ''' <param name="xm">Vettore di epsilon per la retta e la parabola imposta.</param>
    ''' <param name="ym">Vettore di sigma per la retta e la parabola imposta.</param>
    ''' <param name="xp">Vettore di epsilon per la retta imposta.</param>
    ''' <param name="yp">Vettore di sigma per la retta imposta.</param>
    ''' <param name="Efin">Epsilon finale, valore successivo all' epsilon massima.</param>
    ''' <param name="ritorno">Se ci dovesse essere errore di rapporto incrementale in xm0 e in xm1 mai uguali,
    ''' viene passato il numero 0 diversamente 1.</param>
    Public Sub utl_ParametriMateriale(ByRef punmat As Integer, ByRef Nropun As Integer, ByRef Eini As Double, ByVal xm() As Double,
                                      ByVal ym() As Double, ByVal xp() As Double, ByVal yp() As Double, ByRef Efin As Double, ByRef ritorno As Integer)
        Dim nr As Integer
        Dim x2(2), y2(2), par(2) As Double

        '----Inizio materiale
        x2(0) = xm(0) - 1.0 : y2(0) = ym(0) - Eini
        ' Segment 0, below xm(0), is the straight line of slope Eini through (xm(0), ym(0)). The
        ' first point lies one strain unit to the left and the third repeats the second, which
        ' sends utl_parametriparabola to its line branch. Example: Eini = 0 gives constant stress
        ' ym(0) below xm(0).
        x2(1) = xm(0) : y2(1) = ym(0)
        x2(2) = x2(1) : y2(2) = y2(1)
        Call utl_parametriparabola(x2, y2, par, ritorno)
        coemat_ec2(punmat, 0, 0) = par(0) : coemat_ec2(punmat, 0, 1) = par(1) : coemat_ec2(punmat, 0, 2) = par(2)
        '----Corpo
        For nr = 0 To Nropun - 2
            ' Segment nr+1 is the parabola through two consecutive points and the intermediate
            ' point (xp, yp) of that span; xp(0) and yp(0) are not read.
            x2(0) = xm(nr) : y2(0) = ym(nr)
            x2(1) = xm(nr + 1) : y2(1) = ym(nr + 1)
            x2(2) = xp(nr + 1) : y2(2) = yp(nr + 1)
            Call utl_parametriparabola(x2, y2, par, ritorno)

            '-----Equazione per il segmento successivo segmento
            epsmat_ec2(punmat, nr) = xm(nr)
            coemat_ec2(punmat, nr + 1, 0) = par(0) : coemat_ec2(punmat, nr + 1, 1) = par(1) : coemat_ec2(punmat, nr + 1, 2) = par(2)
        Next
        '----Fine materiale
        npumat_ec2(punmat) = Nropun
        ' Segment Nropun, above the last point, is the line of slope Efin. The material ends up
        ' with Nropun + 1 segments, so Nropun must not exceed EC2006.
        epsmat_ec2(punmat, Nropun - 1) = xm(Nropun - 1)
        x2(0) = xm(Nropun - 1) : y2(0) = ym(Nropun - 1)
        x2(1) = xm(Nropun - 1) + 1.0 : y2(1) = ym(Nropun - 1) + Efin
        x2(2) = x2(1) : y2(2) = y2(1)
        ' Each fit overwrites ritorno, so on return it reports this last fit only.
        Call utl_parametriparabola(x2, y2, par, ritorno)
        coemat_ec2(punmat, Nropun, 0) = par(0) : coemat_ec2(punmat, Nropun, 1) = par(1) : coemat_ec2(punmat, Nropun, 2) = par(2)

    End Sub

    ''' <summary>Dati 3 punti di modo da avere xp(i)<> xp(i+1) <> xp(i+2) e yp(i)<> yp(i+1)<> yp(i+2), calcola
    ''' la parabola.---------------------------------------------------------------------------------------------
    '''  - Formule ammesse:---------------------------------------------------------------------------
    '''  eps        =   xi - eps_fin      Se x1(0)=x1(1)=x1(2) e y1(0)=y1(1)=y1(2) => errore parametri
    '''  -------      Se x1(0)=x1(1) <> x1(2) e y1(0)=y1(1)<> y1(2) => par(0)=0; par(1)=(y(1)-y(2))/(x(2)-x(1))
    ''' xi - eps_ini Se x1(0)<>x1(1)=x1(2) e y1(0)<>y1(1)= y1(2)
    '''              Se x1(0)<>x1(1) <> x1(2) e y1(0)<>y1(1)<> y1(2)
    ''' </summary>
    ''' <param name="x1">Vettore di epsilon per la retta e la parabola imposta di tre elementi.</param>
    ''' <param name="y1">Vettore di sigma per la retta e la parabola imposta di tre elementi.</param>
    ''' <param name="par">Vettore di coefficienti della parabola (max 3), risultato.</param>
    ''' <param name="ritorno">Valore di uscita:-------------------------------------------------------------------
    ''' 0: Errore di rapporto incrementale in x1(0) e in xq(1) mai uguali
    ''' 1: Ok</param>
    Private Sub utl_parametriparabola(ByVal x1() As Double, ByVal y1() As Double, ByVal par() As Double, ByRef ritorno As Integer)
        Dim y As Integer
        Dim xy(2, 2) As Double
        Dim rigquad(2, 2) As Double

        ritorno = 1
        ' Points 1 and 2 coinciding (abscissa within 1e-9, ordinate within 1e-6) selects a
        ' straight line through points 0 and 1.
        If Math.Abs(x1(1) - x1(2)) < EC2_NulloEpsilon And Math.Abs(y1(1) - y1(2)) < EC2_NulloGenerico Then

            '-----CASO CORRETTO SINGOLA RETTA IN RISALTO-------
            If Math.Abs(x1(1) - x1(0)) < EC2_NulloEpsilon Then ritorno = 0 : Exit Sub

            par(0) = 0.0
            ' Example: (0, 0) and (0.001, 200) give slope 200000 and intercept 0.
            par(1) = (y1(1) - y1(0)) / (x1(1) - x1(0))
            par(2) = -x1(0) * par(1) + y1(0)
            Exit Sub

        Else

            ' Otherwise [x^2, x, 1] * par = y is solved for the three points. When inversa3_
            ' reports 0, ritorno is 0 and par keeps its previous contents.
            For y = 0 To 2
                xy(y, 0) = x1(y) * x1(y)
                xy(y, 1) = x1(y)
                xy(y, 2) = 1.0
            Next
            If inversa3_(xy, rigquad, 0) = 0 Then ritorno = 0 : Exit Sub
            matricepervettore(rigquad, y1, par, 0, -1, -1)

        End If
    End Sub

    ''' <summary>Inserisce le propriatà meccaniche ad un materiale compressivamente elastico.</summary>
    ''' <param name="epsmin">Compressione minima che il materiale può assumere.</param>
    ''' <param name="Yang">Modulo elastico del materiale.</param>
    ''' <param name="punmat">Puntatore del materiale a cui dare le
    ''' proprietà elastiche lineare. Tre condizioni previste:------------------------------------------------------------------------------
    '''(-1) Aggiunge un materiale alla lista
    '''(-2) Inserisce o sovrascrive un materiale e un solo materiale alla lista
    '''(0 o > 0) Sovrascrive il materiale specificato</param>
    ''' <param name="descri">Descrizione del materiale.</param>
    Public Sub Utl_InserMaterElastCompress(Optional ByVal epsmin As Double = -1.0E-02, Optional ByVal Yang As Double = 300000.0, Optional ByVal punmat As Integer = -2,
                              Optional ByVal descri As String = "elastico_solocompressione")
        '-----SOVRASCRIVE IL MATERIALE PUNMAT------------------------
        '-----SOVRASCRIVE IL PRIMO MATERIALE--------------------------

        If punmat = -1 Then
            ' -1 appends, -2 resets the list to this single material, and any other value
            ' overwrites that slot without changing nromat_ec2.
            nromat_ec2 = nromat_ec2 + 1
            punmat = nromat_ec2 - 1
        ElseIf punmat = -2 Then
            nromat_ec2 = 1
            punmat = 0
        End If
        npumat_ec2(punmat) = 2
        epsmat_ec2(punmat, 0) = epsmin
        epsmat_ec2(punmat, 1) = 0.0
        ' Segments 0 and 1 (below epsmin, and from epsmin to 0) carry sigma = Yang*eps, and
        ' segment 2 (above 0) carries zero, so tension gives no stress. Example: eps = -0.001 with
        ' Yang 300000 gives -300.
        coemat_ec2(punmat, 0, 0) = 0.0
        coemat_ec2(punmat, 0, 1) = Yang
        coemat_ec2(punmat, 0, 2) = 0.0
        coemat_ec2(punmat, 1, 0) = 0.0
        coemat_ec2(punmat, 1, 1) = Yang
        coemat_ec2(punmat, 1, 2) = 0.0
        coemat_ec2(punmat, 2, 0) = 0.0
        coemat_ec2(punmat, 2, 1) = 0.0
        coemat_ec2(punmat, 2, 2) = 0.0
        minmat_ec2(punmat) = epsmat_ec2(punmat, 0)
        maxmat_ec2(punmat) = EC2_EpsInfinito
        desmat_ec2(punmat) = descri

    End Sub

    ''' <summary>Inserisce le propriatà meccaniche ad un materiale elastico.</summary>
    ''' <param name="epsmin">Compressione minima che il materiale
    ''' può assumere.</param>
    ''' <param name="epsmax">Trazione massima che il materiale può
    ''' assumere.</param>
    ''' <param name="Yang">Modulo elastico del materiale.</param>
    ''' <param name="punmat">Puntatore del materiale a cui dare le
    ''' proprietà elastiche lineare. Tre condizioni previste:------------------------------------------------------------------------------
    '''(-1) Aggiunge un materiale alla lista
    '''(-2) Inserisce o sovrascrive un materiale e un solo materiale alla lista
    '''(0 o > 0) Sovrascrive il materiale specificato</param>
    ''' <param name="descri">Descrizione del materiale.</param>
    Public Sub Utl_InserMaterElastico(Optional ByVal epsmin As Double = -1.0E-02, Optional ByVal epsmax As Double = 1.0E-02, Optional ByVal Yang As Double = 2050000.0, Optional ByVal punmat As Integer = -2,
                              Optional ByVal descri As String = "elastico_trazioneecompressione")
        '-----SOVRASCRIVE IL MATERIALE PUNMAT------------------------
        '-----SOVRASCRIVE IL PRIMO MATERIALE--------------------------
        If punmat = -1 Then
            nromat_ec2 = nromat_ec2 + 1
            punmat = nromat_ec2 - 1
        ElseIf punmat = -2 Then
            nromat_ec2 = 1
            punmat = 0
        End If
        npumat_ec2(punmat) = 3
        epsmat_ec2(punmat, 0) = epsmin
        epsmat_ec2(punmat, 1) = 0.0
        epsmat_ec2(punmat, 2) = epsmax
        ' All four segments share sigma = Yang*eps, so the law is linear at any strain; the
        ' breakpoints only set the limits read by utl_rapportiepsilon.
        coemat_ec2(punmat, 0, 0) = 0.0
        coemat_ec2(punmat, 0, 1) = Yang
        coemat_ec2(punmat, 0, 2) = 0.0
        coemat_ec2(punmat, 1, 0) = 0.0
        coemat_ec2(punmat, 1, 1) = Yang
        coemat_ec2(punmat, 1, 2) = 0.0
        coemat_ec2(punmat, 2, 0) = 0.0
        coemat_ec2(punmat, 2, 1) = Yang
        coemat_ec2(punmat, 2, 2) = 0.0
        coemat_ec2(punmat, 3, 0) = 0.0
        coemat_ec2(punmat, 3, 1) = Yang
        coemat_ec2(punmat, 3, 2) = 0.0
        minmat_ec2(punmat) = epsmat_ec2(punmat, 0)
        maxmat_ec2(punmat) = epsmat_ec2(punmat, 2)
        desmat_ec2(punmat) = descri

    End Sub

    ''' <summary>Inserisce le sollecitazioni iniziali da ottenere.</summary>
    ''' <param name="momz">Momento flettente intorno all' asse z.</param>
    ''' <param name="momy">Momento flettente intorno all' asse y.</param>
    ''' <param name="norm">Forza normale da applicare alla sezione.</param>
    Public Sub Utl_InserSolage(ByVal momz As Double, ByVal momy As Double, ByVal norm As Double)


        solage_ec2(1) = momz
        solage_ec2(2) = momy
        solage_ec2(3) = norm


    End Sub


    ''' <summary>Restituisce il valore della tensione in modulo in funzione di
    ''' una deformazione specifica e il relativo materiale.</summary>
    ''' <param name="eps">Deformazione specifica.</param>
    ''' <param name="punmat">Puntatore al materiale</param>
    ''' <returns>Restituisce un double.</returns>
    Public Function Utl_SigmaMateriale_(ByVal eps As Double, ByVal punmat As Integer) As Double
        'Funzione che restituisce il valore di Sigma del tratto

        Dim puntra As Integer
        ' Utl_TrattoMateriale_ writes the upper sentinel into the material table.
        puntra = Utl_TrattoMateriale_(eps, punmat)
        Return Utl_SigmaMateriale_(eps, punmat, puntra)

    End Function

    ''' <summary>Restituisce il valore della tensione in modulo in funzione di
    ''' una deformazione specifica e il relativo materiale ed il relativo tratto.</summary>
    ''' <param name="eps">Deformazione specifica.</param>
    ''' <param name="punmat">Puntatore al materiale</param>
    ''' <param name="puntra">Puntatore al tratto.</param>
    ''' <returns>Restituisce un double.</returns>
    Public Function Utl_SigmaMateriale_(ByVal eps As Double, ByVal punmat As Integer, ByVal puntra As Integer) As Double
        Return coemat_ec2(punmat, puntra, 0) * eps * eps + coemat_ec2(punmat, puntra, 1) * eps + coemat_ec2(punmat, puntra, 2)
    End Function

    ''' <summary>Restituisce il valore della tensione in modulo in in corrispondenza
    ''' di un estremo di un materiale tramite il tratto di appartenenza.</summary>
    ''' <param name="punmat">Puntatore al materiale.</param>
    ''' <param name="puntra">Puntatore al tratto.</param>
    ''' <param name="estremo"> Variabile che specifica che estremità del tratto
    ''' in uso definito dal puntatore puntra.
    ''' I valori che può assumere sono:------------------------------------------------------------------------------
    '''[case] 0: Fa riferimento al primo elemento del tratto;
    '''[case] 1: Fa riferimento al secondo elemento del tratto;</param>
    ''' <returns>Restituisce un double.</returns>
    Public Function Utl_SigmaMateriale_(ByVal punmat As Integer, ByVal puntra As Integer, ByVal estremo As Integer) As Double
        Dim eps1 As Double

        If estremo = 1 Then
            eps1 = epsmat_ec2(punmat, puntra + 1)
        Else
            eps1 = epsmat_ec2(punmat, puntra)
        End If
        '----RICHIAMO FUNZIONE 

        Return Utl_SigmaMateriale_(eps1, punmat, puntra)

    End Function

    ''' <summary>Restituisce il valore del tratto di appartenza dell' epsilon.------------------------------------------------------------------------
    ''' eps_seg = 9.999999e+06 se eps è maggiore di epsmat_ec2(punmat,npumat_ec2(punmat))
    ''' eps_seg = 9.999999e+06 se eps è minore di epsmat_ec2(punmat,0)</summary>
    ''' <param name="eps">Deformazione che si vuole identificare in tratto.</param>
    ''' <param name="punmat">Puntatore al materiale.</param>
    ''' <returns></returns>
    Public Function Utl_TrattoMateriale_(ByVal eps As Double, ByVal punmat As Integer) As Integer
        'L eps_seg si colloca nei segmenti 

        Dim eps_pre As Double
        Dim eps_suc As Double
        Dim address As Integer

        ' Sentinels make segment 0 start at -9999999 and segment npumat end at 9999999; the upper
        ' one is written into the table.
        eps_pre = -9999999.0
        epsmat_ec2(punmat, npumat_ec2(punmat)) = 9999999.0
        '-----IMPOSTO UN VALORE NELL ELEMENTO DI EPSMAT QUI NON DEFINITO MA UTILE
        '     PER IL SEGUENTE CICCLO
        For address = 0 To npumat_ec2(punmat)
            ' A strain strictly inside a segment returns it, and zero-width segments are passed
            ' over. On a breakpoint, a negative strain takes the segment starting there and a
            ' non-negative one the segment ending there, i.e. the one nearer zero.
            eps_suc = epsmat_ec2(punmat, address)
            '-----TEST SULLA COLLOCAZIONE INCLUSIVA DELL' EPS
            If (eps < eps_pre Or eps > eps_suc) Then
            ElseIf eps > eps_pre And eps < eps_suc Then

                Return address
                '-----CASO LIMITE DI ZONA RETTA--------------------------------
            ElseIf eps_pre = eps_suc Then
                '----CASO LIMITE DI T[0]=T[1]<>T[2]----------------------------
            ElseIf eps = eps_pre And eps_pre < 0 Then

                Return address
            ElseIf eps = eps_suc And eps_suc >= 0 Then
                Return address
            End If
            eps_pre = eps_suc

        Next

        '----POST TERMINE----------------------------------------------------
        If eps > 9999999.0 Then

            ' Only strains outside the sentinels get here: above 9999999 the last segment is
            ' returned, anything else gives segment 0.
            Return npumat_ec2(punmat)
        Else

            Return 0
        End If
    End Function

    ''' <summary>Restituisce il valore del tratto di appartenza ad una deformazione limite e un materiale.</summary>
    ''' <param name="sig">Tensione limite. </param>
    ''' <param name="punmat">Puntatore al materiale.</param>
    ''' <param name="supunto">Valore di uscita che identifica la sovrapposizione di due segmenti nello stesso 
    ''' punto. Si riscontra il funzionamento dopo l' uscita della routine sul valore dell' intero.
    ''' Puo assumere due valori:------------------------------------------------------------------------------------
    ''' (0),controllando che e' di aver definito un punto di inizio delle epsilon e uno di fine
    '''(1),controllando che se ci sono due o tre tratti che si sovrappongono in un punto,
    '''quello che ha epsilon piu piccolo e' stato preso in considerazione.</param>
    ''' <param name="ritorno">Ritorno di un valore: (0),caso non contemplato (se non si riscontrano nè sovrapposizioni di
    ''' tratti in un punto nè tratti concordi).(1),routine corretta</param>
    Public Function Utl_TrattoDaSigma_(ByVal sig As Double, ByVal punmat As Integer, ByRef supunto As Integer, ByRef ritorno As Integer) As Integer
        'Restituisce, noto Sigma, quale è il Tratto di appartenenza nel materiale
        'Supposizioni: Il progettista non definisce sequenze errate di epsmat
        'ed SigmaMat contemporaneamente
        Dim eps_pre As Double
        Dim eps_suc As Double
        Dim address As Integer
        Dim Address_Pro As Integer = -1
        Dim eps_seg_pre As Double
        Dim eps_seg_suc As Double

        ' ritorno is not changed after this line.
        ritorno = 1 : supunto = 0

        For address = 0 To npumat_ec2(punmat) - 1
            '-----ASSEGNAZIONE SIGMAMAT VALORI LIMITE DI EPS DEL SEGMENTO
            eps_seg_pre = Utl_SigmaMateriale_(epsmat_ec2(punmat, address), punmat, address)
            ' Segments k and k+1 are both evaluated at breakpoint k. If their values bracket sig
            ' within EC2_NulloGenerico, sig sits on a stress jump, or on a continuous breakpoint's
            ' stress. Among several hits the breakpoint with the smallest absolute strain wins,
            ' and supunto becomes 1.
            eps_seg_suc = Utl_SigmaMateriale_(epsmat_ec2(punmat, address), punmat, address + 1)

            '-----RIESAME
            If (sig > eps_seg_pre - EC2_NulloGenerico And sig < eps_seg_suc + EC2_NulloGenerico) _
            Or (sig < eps_seg_pre + EC2_NulloGenerico And sig > eps_seg_suc - EC2_NulloGenerico) Then
                If Address_Pro <> -1 Then
                    '----CASO CORRTTO CON SUPERIORITA' DI PUNTO---
                    If Math.Abs(epsmat_ec2(punmat, address)) < Math.Abs(epsmat_ec2(punmat, Address_Pro)) Then Address_Pro = address
                Else
                    Address_Pro = address
                End If
            End If


        Next
        '-----USCITE
        If Address_Pro <> -1 Then
            supunto = 1

            Return Address_Pro
        Else
            ' Second pass: the segment whose stresses at its two end strains strictly bracket sig.
            ' The open ends are evaluated at plus or minus 9999999, and no match returns segment
            ' 0.
            eps_pre = -9999999.0
            epsmat_ec2(punmat, npumat_ec2(punmat)) = 9999999.0
            '-----IMPOSTO UN VALORE NELL ELEMENTO DI EPSMAT QUI NON DEFINITO MA UTILE
            '     PER IL SEGUENTE CICCLO
            For address = 0 To npumat_ec2(punmat)
                eps_suc = epsmat_ec2(punmat, address)
                eps_seg_pre = Utl_SigmaMateriale_(eps_pre, punmat, address)
                eps_seg_suc = Utl_SigmaMateriale_(eps_suc, punmat, address)
                '-----TEST SULLA COLLOCAZIONE INCLUSIVA DELL' SIG-----------
                If (sig > eps_seg_pre And sig < eps_seg_suc) Or (sig < eps_seg_pre And sig > eps_seg_suc) Then
                    Return address
                End If
                eps_pre = eps_suc

            Next
            Return 0
        End If
    End Function

    ''' <summary>Restituisce il valore del tratto di appartenza del materiale in base ad una deformazione limite.</summary>
    ''' <param name="sig">Tensione limite.</param>
    ''' <param name="punmat">Puntatore al materiale.</param>
    ''' <param name="ritorno">Ritorno di un valore: (0),caso non contemplato se non si riscontrano nè sovrapposizioni di
    ''' tratti nè Sigma ininfluente.(1),routine corretta</param>
    ''' <returns>Restituisce un double.  Epsilon limite. In caso di errore restituisce 0.0.</returns>
    Public Function Utl_EpsilonDaSigma_(ByVal sig As Double, ByVal punmat As Integer, ByRef ritorno As Integer) As Double
        'Funzione che restituisce il valore dell'eps corrispondente al sigma passato
        'Supposizioni: Il progettista rispetta l'assunto che se ci sono sigma uguali sono intercalati da
        'altri sigma. Per cui non esiste T[0]=T[1]=T[2],
        'ma solo T[0]=T[1]<>T[2] oppure T[0]<>T[1]=T[2]

        ritorno = 1
        Dim a, b, c, delta As Double
        Dim addresstra As Integer
        Dim epsRadice As Double
        Dim supunto As Integer

        addresstra = Utl_TrattoDaSigma_(sig, punmat, supunto, ritorno)

        '----POST TERMINE------------------
        If ritorno = 0 Then
            Return 0.0
        End If
        '-----CASO PUNTO DOPPIO
        If supunto = 1 Then
            ' A sig lying at a breakpoint returns that breakpoint's strain directly.
            Return epsmat_ec2(punmat, addresstra)
        End If
        '----ASSEGNAZIONE DEI TRE COEFFICENTI DELLA PARABOLA
        a = coemat_ec2(punmat, addresstra, 0)
        b = coemat_ec2(punmat, addresstra, 1)
        c = coemat_ec2(punmat, addresstra, 2)

        '-----CASO DEGRADE OPPURE (0,0)--------
        If Math.Abs(a) < EC2_NulloGenerico And Math.Abs(b) < EC2_NulloGenerico Then
            ' On a flat segment every strain gives the same stress, so the end nearer zero strain
            ' is returned; the two open segments return their only finite end.
            If addresstra = 0 Then
                Return epsmat_ec2(punmat, 0)
            ElseIf addresstra = npumat_ec2(punmat) Then
                Return epsmat_ec2(punmat, npumat_ec2(punmat) - 1)
            ElseIf Math.Abs(epsmat_ec2(punmat, addresstra)) < Math.Abs(epsmat_ec2(punmat, addresstra - 1)) Then
                Return epsmat_ec2(punmat, addresstra)
            Else
                Return epsmat_ec2(punmat, addresstra - 1)
            End If
        End If
        '----CASO a= 0 (QUADRATO NULLO)--------
        If Math.Abs(a) < EC2_NulloGenerico Then
            ' Example: sig = -300 on sigma = 300000*eps gives -0.001.
            Return (sig - c) / b
        End If

        '-----CASO GENERALE

        '----CALCOLO delta
        delta = b * b - 4 * a * (c - sig)
        ' No real root: the function returns 0 and sets ritorno to 0.
        If delta < 0.0 Then ritorno = 0 : Return 0.0

        ' epsRadice starts as the plus root; the minus root replaces it only when it lies between
        ' breakpoints addresstra-1 and addresstra.
        epsRadice = (-b + Math.Sqrt(delta)) / (2 * a)
        delta = (-b - Math.Sqrt(delta)) / (2 * a)

        If delta >= epsmat_ec2(punmat, addresstra - 1) And delta <= epsmat_ec2(punmat, addresstra) Then
            epsRadice = delta
        End If

        Return epsRadice

    End Function

    ''' <summary>Restituisce il valore della tensione relativo
    ''' ad uno specifico vertice di un dato contorno.</summary>
    ''' <param name="puncon">Puntatore del contorno di riferimento.</param>
    ''' <param name="punver">Puntatore del punto di riferimento.</param>
    ''' <returns>Restituisce un double.</returns>
    Public Function Utl_SigmaVertice_(ByVal puncon As Integer, ByVal punver As Integer) As Double


        Return Utl_SigmaMateriale_(Ec2_epsela_(puncon, zsez_ec2(puncon, punver), ysez_ec2(puncon, punver)), punmaa_ec2(puncon))

    End Function

    ''' <summary>Restituisce il valore della tensione relativo
    ''' ad un punto generico della sezione.</summary>
    ''' <param name="puncon">Puntatore al contorno.</param>
    ''' <param name="zp">Valore della Ascissa (Z).</param>
    ''' <param name="yp">Valore della Ordinata (Y).</param>
    ''' <returns>Restituisce un double.</returns>
    Public Function Utl_SigmaPunto_(ByVal puncon As Integer, ByVal zp As Double, ByVal yp As Double) As Double


        Return Utl_SigmaMateriale_(Ec2_epsela_(puncon, zp, yp), punmaa_ec2(puncon))

    End Function

    ''' <summary>Restituisce il valore della tensione di una specifica
    ''' immagine considerando gli scarichi del'area difettata per foro, ferro, retta, linea e poligono.</summary>
    ''' <param name="punfer">Puntatore all' immagine considerata.</param>
    ''' <returns>Restituisce un double.  Tensione del ferro pesata con area del ferro.</returns>
    Public Function utl_sigmaFerro_(ByVal punfer As Integer) As Double

        Return Utl_SigmaMateriale_(Ec2_EpselaFerro_(punfer), punmaf_ec2(punfer))

    End Function

    ''' <summary>Restituisce il valore della tensione intrinseca (quella impressa)
    ''' di una specifica immagine.</summary>
    ''' <param name="punfer">Puntatore all' immagine considerata.</param>
    ''' <returns>Restituisce un double.  Tensione intrinseca del ferro.</returns>
    Public Function utl_sigmaImpressaFerro_(ByVal punfer As Integer) As Double

        ' The stress the bar carries when the section strain is zero, since its elastic strain is
        ' then -defimf_ec2.
        Return Utl_SigmaMateriale_(-defimf_ec2(punfer), punmaf_ec2(punfer))

    End Function


    ''' <summary>Restituisce il valore della tensione massima in modulo
    ''' di un singolo ferro o di tutti i ferri.</summary>
    ''' <param name="fermax">Puntatore al foro in cui viene riscontrato il valore della tensione 
    ''' massima in modulo. E' un parametro opzionale il cui valore di default è 0.</param>
    ''' <returns>Restituisce un double.  Tensione massima in modulo.</returns>
    Public Function utl_sigmaMaxFerModulo_(Optional ByRef fermax As Integer = 0) As Double
        Dim sigma As Double
        Dim nrofer As Integer
        Dim sigmax As Double
        sigma = Math.Abs(utl_sigmaFerro_(0))
        fermax = 0
        For nrofer = 1 To nrofer_ec2 - 1
            sigmax = Math.Abs(utl_sigmaFerro_(nrofer))
            If Math.Abs(sigma) < sigmax Then sigma = sigmax : fermax = nrofer
        Next nrofer
        Return sigma
    End Function

    ''' <summary>Restituisce il valore della tensione massima
    ''' di un singolo ferro o di tutti i ferri.</summary>
    ''' <param name="fermax">Puntatore al foro in cui viene riscontrato
    ''' il valore della tensione massima. E' un parametro opzionale
    ''' il cui valore di default è 0.</param>
    ''' <returns>Restituisce un double.  Tensione massima.</returns>
    Public Function utl_sigmaMaxFerro_(Optional ByRef fermax As Integer = 0) As Double
        Dim nrofer As Integer
        Dim sigma As Double
        Dim sigmax As Double

        sigma = utl_sigmaFerro_(0)
        fermax = 0
        For nrofer = 1 To nrofer_ec2 - 1
            sigmax = utl_sigmaFerro_(nrofer)
            If sigma < sigmax Then sigma = sigmax : fermax = nrofer
        Next nrofer
        Return sigma

    End Function

    ''' <summary>Restituisce il valore della tensione minima
    ''' di un singolo ferro o di tutti i ferri..</summary>
    ''' <param name="fermin">Puntatore al foro in cui viene riscontrato il valore della tensione 
    ''' minima. E' un parametro opzionale il cui valore di default è 0.</param>
    ''' <returns>Restituisce un double.  Tensione minima.</returns>
    Public Function utl_sigmaMinFerro_(Optional ByRef fermin As Integer = 0) As Double
        Dim nrofer As Integer
        Dim sigmin As Double
        Dim sigfer As Double

        sigmin = utl_sigmaFerro_(0)
        fermin = 0
        For nrofer = 1 To nrofer_ec2 - 1
            sigfer = utl_sigmaFerro_(nrofer)
            If sigmin > sigfer Then sigmin = sigfer : fermin = nrofer
        Next nrofer

        Return sigmin
    End Function

    ''' <summary>Restituisce il valore della tensione massima
    ''' valutato fra tutti i vertici di uno specifico contorno.</summary>
    ''' <param name="Puncon">Puntatore al contorno in cui è presente il valore della tensione
    ''' massima.</param>
    ''' <param name="verMax">Puntatore al vertice in cui viene riscontrato il valore della tensione 
    ''' massima. E' un parametro opzionale il cui valore di default è 0.</param>
    ''' <returns>Restituisce un double.  Valore della Sigma massima.</returns>
    Public Function Utl_SigmaMaxContorno_(ByVal Puncon As Integer, Optional ByRef verMax As Integer = 0) As Double
        Dim sigma As Double, nrover As Integer, sigmax As Double
        sigma = Utl_SigmaVertice_(Puncon, 0)
        verMax = 0
        For nrover = 1 To nrover_ec2(Puncon) - 1
            sigmax = Utl_SigmaVertice_(Puncon, nrover)
            If sigma < sigmax Then sigma = sigmax : verMax = nrover
        Next nrover

        Return sigma

    End Function

    ''' <summary>Restituisce il valore della tensione minima
    ''' valutato fra tutti i vertici di uno specifico contorno.</summary>
    ''' <param name="Puncon">Puntatore al contorno in cui è presente il valore della tensione
    ''' minima.</param>
    ''' <param name="verMin">Puntatore al vertice in cui viene riscontrato il valore della tensione 
    ''' minina. E' un parametro opzionale il cui valore di default è 0.</param>
    ''' <returns>Restituisce un double.  Valore della Sigma minima.</returns>
    Public Function Utl_SigmaMinContorno_(ByVal Puncon As Integer, Optional ByRef verMin As Integer = 0) As Double


        Dim sigma As Double, nrover As Integer, sigmin As Double
        sigma = Utl_SigmaVertice_(Puncon, 0)
        verMin = 0
        For nrover = 1 To nrover_ec2(Puncon) - 1
            sigmin = Utl_SigmaVertice_(Puncon, nrover)
            If sigma > sigmin Then sigma = sigmin : verMin = nrover
        Next nrover

        Return sigma

    End Function

    ''' <summary>Calcola, per l’intera sezione, le caratteristiche geometriche.
    ''' E’ tenuto conto dei buchi determinati dalle opere in legno.-----------------------------
    ''' Nel caso di l’intera sezione è costituita da più contorni in gioco, 
    ''' il parametro Icarml_icsb_Key assume la seguente valenza:
    '''(0), Le caratteristiche inerziali non tengono conto delle opere di legno e ferro;
    '''(1), tengono conto delle opere in legno e le caratteristiche inerziali 
    ''' riferite all’intera sezione sottratti i buchi.
    ''' L’ ampiezza di default tra (0,1) non è la stessa nei 3 momenti</summary>
    ''' <param name="Ar">Area della sezione.</param>
    ''' <param name="Iz">Momento di inerzia attorno all’asse z.</param>
    ''' <param name="Iy">Momento di inerzia attorno all’asse y.</param>
    ''' <param name="Izy">Momento simmetrico.</param>
    ''' <param name="zBar">Ascisse  baricentro area.</param>
    ''' <param name="yBar">Ordinate  baricentro area.</param>
    Public Sub Utl_CarattInerzialiSezioneIntera(Optional ByRef Ar As Double = 1.0, Optional ByRef Iz As Double = 1.0, _
                                        Optional ByRef Iy As Double = 1.0, Optional ByRef Izy As Double = 1.0, _
                                        Optional ByRef zBar As Double = 0.0, Optional ByRef yBar As Double = 0.0)
        Dim rig(3, 6) As Double
        Dim nrocon As Integer
        Dim nrova As Integer

        '----LE COORDINATE VENGONO RESE RELATIVE ALLE COORDINATE DEL VERTICE 0 DEL CONTORNO 0

        '----ARRANGIAMENTO VARIABILI
        azzera(rig, 0.0, 1)

        '-----CICLO SUI SINGOLI CONTORNI------------------------------------------------------
        For nrocon = 0 To nrocon_ec2 - 1

            '-----CICLO SUI SINGOLI VERTICI-----------------------------------------------
            For nrova = 0 To nrover_ec2(nrocon) - 1

                ' Sums the full polygons of all contours; holes and bars are not deducted, and
                ' each edge needs the closing vertex at nrover. Moments are about the coordinate
                ' origin: Iz is the integral of y^2 and Iy that of z^2. Example: the unit square
                ' from (0,0) to (1,1) gives Ar = 1, Iz = Iy = 1/3, Izy = 1/4 and centroid (0.5,
                ' 0.5).
                Call Ec2_inerziearea(zsez_ec2(nrocon, nrova), ysez_ec2(nrocon, nrova), _
                                       zsez_ec2(nrocon, nrova + 1), ysez_ec2(nrocon, nrova + 1), rig)
            Next

        Next

        '-----PASSAGGIO AREA-------------
        Ar = rig(3, 6)
        '-----ASSEGNAZIONE MATRICE RIGHE COLONNE E CODICI--------------
        Iz = rig(1, 4)
        Iy = rig(2, 5)
        Izy = rig(2, 4)
        ' zBar and yBar keep the caller's values when the area is not above EC2_NulloGenerico.
        If Ar > EC2_NulloGenerico Then
            '-----BARICENTRO DI AREA RELATIVO A ZV0 YV0---------------
            zBar = rig(2, 6) / Ar
            yBar = rig(1, 6) / Ar
        End If
    End Sub

    ''' <summary>Restituisce il valore dello sforzo assiale, il tiro, senza considerare i scarichi di area.
    ''' E’ tenuto conto delle opere ferro.</summary>
    Public Function Utl_tiroImpressoFerri_() As Double
        Dim nrofer As Integer

        ' Sum of the bar forces at zero section strain, i.e. from each bar's imposed strain alone;
        ' concrete and holes are not included.
        Utl_tiroImpressoFerri_ = 0.0
        For nrofer = 0 To nrofer_ec2 - 1
            Utl_tiroImpressoFerri_ = Utl_tiroImpressoFerri_ + utl_ForzaImpressaFerro_(nrofer)
        Next nrofer

    End Function

#End Region

End Class
End Namespace
