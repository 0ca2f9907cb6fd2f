Public Class Proponi
    ''' <summary>
    ''' Must be assigned before a proposal runs, because every verification is launched through it.
    ''' </summary>
    Private m_prc As Principale
    Public Property FormPrincipale() As Principale
        Get
            Return m_prc
        End Get
        Set(ByVal value As Principale)
            m_prc = value
        End Set
    End Property

    ''' <summary>
    ''' Scaling runs after InitializeComponent because it needs the controls to exist.
    ''' </summary>
    Public Sub New()

        ' La chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        MideVan.WGui.ScalaFontDpi(Me, 96)      ' parametrizza i font al Dpi attuale del desktop
    End Sub

    Private Sub Proponi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Must run before the custom or default load and before any trial verification, because
        ' the search overwrites fm1_*, so1_* and sv1_*. Annulla restores from these copies.
        SalvaValoriTemp()    ' SALVO I VALORI ATTUALI

        ' A saved custom file takes precedence over the built-in defaults. In both cases
        ' AssegnaValoriProponi then pushes the values into the controls.
        If FileInCustom() Then
            SalvaApriImporta.ApriDaCustom("mn_carpe.txt")
        Else
            DefaultProponi()
        End If
        AssegnaValoriProponi()

        ' Automatic mode computes at once and closes with OK. The flag is reset so the next
        ' opening is interactive.
        If i3d_autoPrp Then
            CalcolaProponi()
            i3d_autoPrp = False
            Me.DialogResult = System.Windows.Forms.DialogResult.OK ' termina il form
            Me.Close()
        End If

    End Sub

    Public Function FileInCustom() As Boolean
        If System.IO.File.Exists(g_dp.DirCustom & "\mn_carpe.txt") Then Return True
        Return False
    End Function

    Private Sub btn_plinti_confEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_conferma.Click
        i3d_autoPrp = False
        Me.DialogResult = System.Windows.Forms.DialogResult.OK ' termina il form
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lb_ok.Visible = True
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lb_ok.Visible = False
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lb_problemi.Visible = True
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lb_problemi.Visible = False
    End Sub

    Private Sub bt_proponi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_proponi.Click
        CalcolaProponi()
    End Sub

    Public Sub CalcolaProponi()

        ' The load-case check applies only in automatic mode. Interactive runs go straight to the
        ' search.
        If i3d_autoPrp AndAlso Not CasoUtile() Then
            MessageBox.Show("Non è stato rilevato nemmeno un caso di carico con Fed > 0!!", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        AvviaVerificaTemporanea()

        AssegnaValoriProponiPR2()
        AggiornaMessaggi()
        ' Set after every completed run, whether or not a combination passed.
        pr2_prOk = True
        bt_conferma.Enabled = True
        clc_verTOT = True

    End Sub



    Public Sub AggiornaMessaggi(Optional ByVal nscOK As Boolean = False)

        ' True hides the OK label without testing anything. The per-section marks below are
        ' refreshed either way from verif_fp, verif_sv and verif_so.
        If nscOK Then
            lb_ok.Visible = False
        Else
            ' verifiche numeriche

            If TuttoVerificato() And VerifPerMinAfp(0) And VerifPerMinAso(0) And VerifPerMinAsv(0) Then
                lb_ok.Visible = True
            Else
                lb_ok.Visible = False
            End If

        End If

        ' vedo se c'è la verifica normativa (o la metto temporaneamente se in modalita automatica 3D
        If verif_fp Then
            pb_fpOK.Visible = True
            pb_fpNO.Visible = False
        Else
            pb_fpOK.Visible = False
            pb_fpNO.Visible = True
        End If
        If verif_sv Then
            pb_svOK.Visible = True
            pb_svNO.Visible = False
        Else
            pb_svOK.Visible = False
            pb_svNO.Visible = True
        End If
        If verif_so Then
            pb_soOK.Visible = True
            pb_soNO.Visible = False
        Else
            pb_soOK.Visible = False
            pb_soNO.Visible = True
        End If


    End Sub

    ''' <summary>
    ''' Called by every accepted range edit and by AggiornaCheck. It clears the marks and disables
    ''' Conferma so that a proposal computed from older ranges cannot be confirmed.
    ''' </summary>
    Public Sub SpegniMessaggi()
        ' spento solo nel caso di cambiamento parametri manualmente
        lb_ok.Visible = False
        lb_problemi.Visible = False

        pb_fpOK.Visible = False
        pb_fpNO.Visible = False
        pb_svOK.Visible = False
        pb_svNO.Visible = False
        pb_soOK.Visible = False
        pb_soNO.Visible = False
        lb_fp_afp.BackColor = System.Drawing.Color.FromName("Transparent")
        lb_fp_intf.BackColor = System.Drawing.Color.FromName("Transparent")
        lb_so_aso.BackColor = System.Drawing.Color.FromName("Transparent")
        lb_sv_asv.BackColor = System.Drawing.Color.FromName("Transparent")

        bt_conferma.Enabled = False ' si riabilita al lancio della proposta
    End Sub

    ''' <summary>
    ''' Mirrors the checkboxes into pr1_fp_numOK and pr1_fp_diamOK, which the search reads. numMin
    ''' and diam1 stay enabled because every search uses them.
    ''' </summary>
    Public Sub AggiornaCheck()
        If cb_fp_num.Checked Then
            c_pr_fp_numMax.Enabled = True
            pr1_fp_numOK = True
        Else
            c_pr_fp_numMax.Enabled = False
            pr1_fp_numOK = False
        End If

        If cb_fp_diam.Checked Then
            c_pr_fp_diam2.Enabled = True
            c_pr_fp_diam3.Enabled = True
            pr1_fp_diamOK = True
        Else
            c_pr_fp_diam2.Enabled = False
            c_pr_fp_diam3.Enabled = False
            pr1_fp_diamOK = False
        End If

        ' With both boxes cleared there is nothing to vary, so Proponi is disabled until one is
        ' checked again.
        If Not cb_fp_num.Checked And Not cb_fp_diam.Checked Then
            lb_attivaCheck.Visible = True
            bt_proponi.Enabled = False
        Else
            lb_attivaCheck.Visible = False
            bt_proponi.Enabled = True
        End If

        SpegniMessaggi()

    End Sub

    Private Sub cb_fp_num_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_fp_num.CheckedChanged
        AggiornaCheck()
    End Sub

    Private Sub cb_fp_diam_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_fp_diam.CheckedChanged
        AggiornaCheck()
    End Sub

    Private Sub cb_pr_stfVert_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AggiornaCheck()
    End Sub

    ''' <summary>
    ''' Setting Checked fires CheckedChanged when the state changes. That runs AggiornaCheck and
    ''' clears the result marks.
    ''' </summary>
    Public Sub AssegnaValoriProponi()

        ' ferri principali numero
        cb_fp_num.Checked = pr1_fp_numOK
        c_pr_fp_numMin.NumValore = pr1_fp_numMin
        c_pr_fp_numMax.NumValore = pr1_fp_numMax

        ' ferri principali diametro
        cb_fp_diam.Checked = pr1_fp_diamOK
        c_pr_fp_diam1.NumValore = pr1_fp_diam1
        c_pr_fp_diam2.NumValore = pr1_fp_diam2
        c_pr_fp_diam3.NumValore = pr1_fp_diam3

        ' ferri principali interf / afp
        c_pr_fp_intFmin.NumValore = pr1_fp_interfMin
        c_pr_fp_intFmax.NumValore = pr1_fp_interfMax
        c_pr_fp_AfpMin.NumValore = pr1_fp_AfpMin
        c_pr_fp_AfpMax.NumValore = pr1_fp_AfpMax

        ' staffe orizzontali
        c_pr_so_pasMax.NumValore = pr1_so_pasMax
        c_pr_so_diam.NumValore = pr1_so_diam
        c_pr_so_AsoMin.NumValore = pr1_so_AsoMin

        ' staffe verticali
        c_pr_sv_pasMax.NumValore = pr1_sv_pasMax
        c_pr_sv_diam.NumValore = pr1_sv_diam
        c_pr_sv_AsvMin.NumValore = pr1_sv_AsvMin

    End Sub

    ''' <summary>
    ''' The Afp, Aso and Asv percentages shown here were filled in by the search loops, not by
    ''' AssegnaValoriVerificatiPR2.
    ''' </summary>
    Public Sub AssegnaValoriProponiPR2()

        ' ferri principali
        c_fp_num.NumValore = pr2_fp_num
        c_fp_diam.NumValore = pr2_fp_diam
        c_fp_intF.NumValore = pr2_fp_interf
        c_fp_Afp.NumValore = pr2_fp_Afp  ' sarà aggiornato in autoamtico con l'avvio verifica

        ' staffe orizzontali
        c_so_pas.NumValore = pr2_so_pas
        c_so_diam.NumValore = pr2_so_diam
        c_so_Aso.NumValore = pr2_so_Aso    ' sarà aggiornato in autoamtico con l'avvio verifica

        ' staffe verticali
        c_sv_pas.NumValore = pr2_sv_pas
        c_sv_diam.NumValore = pr2_sv_diam
        c_sv_Asv.NumValore = pr2_sv_Asv   ' sarà aggiornato in autoamtico con l'avvio verifica

        cb_stfVert.Checked = pr2_sv_presente
        If pr2_sv_presente Then
            p_svPr2.Enabled = True
        Else
            p_svPr2.Enabled = False
        End If

    End Sub


    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim rs As DialogResult = MessageBox.Show("Assegnare a tutti i parametri ferri i valoti di default?", g_dp.TitoloProg, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If rs = Windows.Forms.DialogResult.Yes Then
            DefaultProponi()
            AssegnaValoriProponi()
        End If

    End Sub

    ''' <summary>
    ''' Copies the proposal into the working variables used by the verification.
    ''' </summary>
    Public Sub AssegnaValoriCalcolati()

        fm1_num = pr2_fp_num                   ' n ferri longitudinali
        fm1_phi = pr2_fp_diam                  ' diametro fm1_phi
        so1_phi = pr2_so_diam                  ' diametro staffe orizzontali
        so1_pas = pr2_so_pas                   ' passo staffe orizzontali
        sv1_presente = pr2_sv_presente          ' presenza staffe verticali
        sv1_phi = pr2_sv_diam                  ' diametro staffe verticali
        sv1_pas = pr2_sv_pas                   ' passo staffe verticali

    End Sub

    ' Avvio verifica con le variabili di progetto (uguale alla verifica EC2) a cui poi ri riassegnerà i valori calcolati (per ADV)
    Public Sub AvviaVerificaTemporanea()

        ' imposto i varibili di progetto iniziali
        Dim pr_fm1_num As Integer = pr1_fp_numMin   ' n ferri longitudinali

        Dim pr_fm1_phi As Double = pr1_fp_diam1     ' diametro dei ferri (se c è anche uno dei successivi controllo poi IT/ITmax)

        Dim pr_so1_pas As Integer = pr1_so_pasMax    ' ADV parte dal max e va verso il minimo consentito
        Dim pr_so1_phi As Double = pr1_so_diam      ' diametro staffe orizzontali

        ' Vertical stirrups stay off for the main-bar and horizontal-stirrup searches, so those
        ' runs are verified without them.
        Dim pr_sv1_presente As Boolean = False
        Dim pr_sv1_pas As Integer = pr1_sv_pasMax
        Dim pr_sv1_phi As Double = pr1_sv_diam

        AssegnaValoriProponiPerVerifiche(pr_fm1_num, pr_fm1_phi, pr_so1_pas, pr_so1_phi, pr_sv1_presente, pr_sv1_pas, pr_sv1_phi)


        m_prc.AvviaVerifica(False)  'lancio la prima verifica per le varibili attuali di pr2


        ' imposto i varibili a quelle verificate poi fini ad incrementare gli aumenti (anche ADVANZAto se necessario)
        pr1_fp_numMax = CInt(c_pr_fp_numMax.NumValore)
        ' With the count check off, the range collapses to numMin alone, so only the diameter
        ' varies.
        If Not pr1_fp_numOK Then pr1_fp_numMax = pr1_fp_numMin


        Dim diamNumMax As Integer = 3
        ' With the diameter check off, only diam1 is tried.
        If Not pr1_fp_diamOK Then diamNumMax = 1


        ' Procedimento che va aumentare prima '' numero ferri e poi il diametro'' per le pressocclessioni

        verif_fp = False
        verif_so = False
        verif_sv = False

        ' The diameter changes only after every bar count for the current one has been tried, so a
        ' larger count is preferred over a larger diameter. With the defaults (counts 2 to 5,
        ' three diameters) this is up to 12 verification runs.
        For i = 1 To diamNumMax    ' diametri (massimo 3)
            Select Case i
                Case 1
                    pr_fm1_phi = pr1_fp_diam1
                Case 2
                    pr_fm1_phi = pr1_fp_diam2
                Case 3
                    pr_fm1_phi = pr1_fp_diam3
            End Select

            ' If no count passes, pr_fm1_num and pr_fm1_phi are left at the last values tried
            ' (numMax with the last diameter). Those values carry into the stirrup searches and
            ' into the proposal.
            For nn = pr1_fp_numMin To pr1_fp_numMax
                pr_fm1_num = nn
                AssegnaValoriProponiPerVerifiche(pr_fm1_num, pr_fm1_phi, pr_so1_pas, pr_so1_phi, pr_sv1_presente, pr_sv1_pas, pr_sv1_phi)
                AggiornaValoriMensola()   ' indispensabile prima della lancio del calcolo
                m_prc.AvviaVerifica(False)

                Dim fp_Afp As Double
                If Not VerifPerMinAfp(fp_Afp) Then
                    pr2_fp_Afp = fp_Afp              ' pronta x assegnazione a PR2
                    lb_fp_afp.BackColor = Color.LightSalmon
                Else
                    pr2_fp_Afp = fp_Afp              ' pronta x assegnazione a PR2
                    lb_fp_afp.BackColor = Color.PaleGreen
                    If Not VerifPerMaxAfp() Then
                        pr2_fp_Afp = fp_Afp         ' forzo il risultato maggiore per non farlo ricalcolare dopo
                        lb_fp_afp.BackColor = Color.LightSalmon
                        ' Leaves the whole routine, not just the loops: the stirrup searches are
                        ' skipped, so the proposal carries the stirrup values set before the
                        ' searches, and the problem label is shown.
                        lb_problemi.Visible = True
                        AssegnaValoriVerificatiPR2(pr_fm1_num, pr_fm1_phi, pr_so1_pas, pr_so1_phi, pr_sv1_presente, pr_sv1_pas, pr_sv1_phi)
                        Return
                    Else
                        If Not VerifIntfAfp() Then
                            pr2_fp_interf = fm2_pas  ' cerco di aumentarli
                            lb_fp_intf.BackColor = Color.LightSalmon
                        Else
                            pr2_fp_interf = fm2_pas   ' li metto verdi
                            lb_fp_intf.BackColor = Color.PaleGreen
                            If IndiceTipoVerifica(2) Then
                                verif_fp = True  ' ho raggiunto la verifica EC2 quindi esco dal ciclo
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next
            If verif_fp Then Exit For ' ho raggiunto la verifica EC2 quindi esco dal ciclo
        Next


        ' Searches from the largest pitch downward and keeps the first one that passes, so the
        ' sparsest acceptable stirrups win. If none passes, pr_so1_pas ends at 1. A pasMax of 8
        ' means up to 8 runs.
        For nn = pr1_so_pasMax To 1 Step -1   'decrementi passo da ADVanzato a min
            pr_so1_pas = nn

            AssegnaValoriProponiPerVerifiche(pr_fm1_num, pr_fm1_phi, pr_so1_pas, pr_so1_phi, pr_sv1_presente, pr_sv1_pas, pr_sv1_phi)
            AggiornaValoriMensola()   ' indispensabile prima della lancio del calcolo
            m_prc.AvviaVerifica(False)        ' avvio verifica

            Dim so_Aso As Double
            If Not VerifPerMinAso(so_Aso) Then
                pr2_so_Aso = so_Aso              ' pronta x assegnazione a PR2
                lb_so_aso.BackColor = Color.LightSalmon
            Else
                pr2_so_Aso = so_Aso              ' pronta x assegnazione a PR2
                lb_so_aso.BackColor = Color.PaleGreen
                If IndiceTipoVerifica(4) Then
                    verif_so = True  ' ho raggiunto la verifica EC2 quindi esco dal ciclo
                    Exit For
                End If
            End If
        Next

        ' verifico le staffe verticali solo se previste dalla norma, se non serve nè il 7.3.3 n in alternativa saranno saltate
        If Not IndiceTipoVerifica(5) Then   ' non c'è l'EC 7.3.3 nella norma
            ' Reached only when IndiceTipoVerifica(5) is false. Otherwise verif_sv is forced true
            ' and pr_sv1_presente stays False, so the proposal has no vertical stirrups.
            pr_sv1_presente = True
            For nn = pr1_sv_pasMax To 1 Step -1
                pr_sv1_pas = nn

                AssegnaValoriProponiPerVerifiche(pr_fm1_num, pr_fm1_phi, pr_so1_pas, pr_so1_phi, pr_sv1_presente, pr_sv1_pas, pr_sv1_phi)
                AggiornaValoriMensola()   ' indispensabile prima della lancio del calcolo
                m_prc.AvviaVerifica(False)        ' avvio verifica

                Dim sv_Asv As Double
                If Not VerifPerMinAsv(sv_Asv) Then
                    pr2_sv_Asv = sv_Asv             ' pronta x assegnazione a PR2
                    lb_sv_asv.BackColor = Color.LightSalmon
                Else
                    pr2_sv_Asv = sv_Asv              ' pronta x assegnazione a PR2
                    lb_sv_asv.BackColor = Color.PaleGreen
                    If IndiceTipoVerifica(6) Then
                        verif_sv = True  ' ho raggiunto la verifica EC2 quindi esco dal ciclo
                        Exit For
                    End If
                End If
            Next

        Else
            verif_sv = True
        End If

        ' Or evaluates every operand, so TuttoVerificato is always called.
        If Not verif_fp Or Not verif_so Or Not verif_sv Or Not TuttoVerificato() Then
            lb_problemi.Visible = True
        Else
            lb_problemi.Visible = False
        End If

        ' assegno i valori a pr2 mettendoli validi alla verifica


        AssegnaValoriVerificatiPR2(pr_fm1_num, pr_fm1_phi, pr_so1_pas, pr_so1_phi, pr_sv1_presente, pr_sv1_pas, pr_sv1_phi)


    End Sub

    Public Sub SalvaValoriTemp()
        ' salvo i valori ATTUALI in alcune variabili temporanee

        tmp_fm1_num = fm1_num                   ' n ferri longitudinali
        tmp_fm1_phi = fm1_phi                  ' diametro fm1_phi
        tmp_so1_pas = so1_pas                   ' passo staffe orizzontali
        tmp_so1_phi = so1_phi                  ' diametro staffe orizzontali
        tmp_sv1_presente = sv1_presente          ' presenza staffe verticali
        tmp_sv1_pas = sv1_pas                   ' passo staffe verticali
        tmp_sv1_phi = sv1_phi                  ' diametro staffe verticali
    End Sub

    Public Sub AssegnaValoriProponiPerVerifiche(ByVal fp_num As Integer, ByVal fp_phi As Double, ByVal so_pas As Double, ByVal so_phi As Double, ByVal sv_pres As Boolean, ByVal sv_pas As Double, ByVal sv_phi As Double)

        fm1_num = fp_num   ' n ferri longitudinali
        fm1_phi = fp_phi             ' diametro dei ferri

        so1_pas = so_pas             ' passo staffe orizzontali
        so1_phi = so_phi             ' diametro staffe orizzontali

        sv1_presente = sv_pres        ' presenza staffe verticali (prima volta false)
        sv1_pas = sv_pas             ' passo staffe verticali
        sv1_phi = sv_phi             ' diametro staffe verticali
    End Sub

    Public Sub RiassegnaValoriTemp()
        ' i valori salvati torneranno attuali per PR1

        fm1_num = tmp_fm1_num                   ' n ferri longitudinali
        fm1_phi = tmp_fm1_phi                  ' diametro fm1_phi
        so1_pas = tmp_so1_pas                   ' passo staffe orizzontali
        so1_phi = tmp_so1_phi                  ' diametro staffe orizzontali
        sv1_presente = tmp_sv1_presente          ' presenza staffe verticali
        sv1_pas = tmp_sv1_pas                   ' passo staffe verticali
        sv1_phi = tmp_sv1_phi                  ' diametro staffe verticali
    End Sub


    Public Function VerificaPercMinime() As Boolean
        If Not (VerifPerMinAfp(0) And VerifPerMinAso(0) And VerifPerMinAsv(0)) Then Return False
        Return True

    End Function

    ''' <summary>
    ''' Callers that pass a literal 0 get a discarded temporary. Only a variable argument receives
    ''' the percentage.
    ''' </summary>
    Public Function VerifPerMinAfp(ByRef percAfp As Double) As Boolean
        ' This is the percentage of Ac. For example, Aa = 6 and Ac = 2000 give 0.3. With AfpMin =
        ' 0.1 the threshold is 2000 × 0.001 = 2, and 2 ≤ 6 passes.
        percAfp = clc_fm_Aa / clc_Ac * 100
        If clc_Ac * (pr1_fp_AfpMin / 100) > clc_fm_Aa Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Function VerifPerMinAso(ByRef percAso As Double) As Boolean
        percAso = clc_so_Aa / clc_Ac * 100
        If clc_Ac * (pr1_so_AsoMin / 100) > clc_so_Aa Then
            Return False
        Else
            Return True
        End If


    End Function

    Public Function VerifPerMinAsv(ByRef percAsv As Double) As Boolean
        percAsv = clc_sv_Aa / clc_Ac * 100
        If clc_Ac * (pr1_sv_AsvMin / 100) > clc_sv_Aa Then
            Return False
        Else
            Return True
        End If


    End Function

    Public Function VerifPerMaxAfp() As Boolean
        ' The comparison is strict, so an area exactly at the maximum percentage passes.
        If clc_Ac * (pr1_fp_AfpMax / 100) < clc_fm_Aa Then Return False
        Return True
    End Function

    Public Function VerifIntfAfp() As Boolean
        ' fm2_pas significa in realtà l'interferro!!!
        If pr1_fp_interfMin <= fm2_pas And pr1_fp_interfMax > fm2_pas Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Stores whatever the searches ended on, whether or not they passed. Pass or fail is carried
    ''' by verif_fp, verif_so, verif_sv and lb_problemi.
    ''' </summary>
    Public Sub AssegnaValoriVerificatiPR2(ByVal fp_num As Integer, ByVal fp_phi As Double, _
    ByVal so_pas As Integer, ByVal so_phi As Double, ByVal sv_pres As Boolean, ByVal sv_pas As Integer, ByVal sv_phi As Double)

        pr2_fp_num = fp_num            ' numero ferri principali
        pr2_fp_diam = fp_phi           ' diametro ferri principali
        pr2_so_diam = so_phi           ' diametro staffe orizzontali
        pr2_so_pas = so_pas            ' passo staffe orizzontali
        pr2_sv_presente = sv_pres     ' presenza staffe verticali
        pr2_sv_diam = sv_phi           ' diametro staffe verticali
        pr2_sv_pas = sv_pas             ' passo staffe verticali
    End Sub

    ''' <summary>
    ''' Only fm1_*, so1_* and sv1_* are restored. The pr1_* ranges changed by the edit handlers stay
    ''' as edited.
    ''' </summary>
    Private Sub btn_plinti_annulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_plinti_annulla.Click

        ' RIASSEGNO I VALORI TEMPORANEI !!!!!
        RiassegnaValoriTemp()
        ' As after each trial: the restored bars are checked, so no result of the trials stands
        ' (nothing runs when neither a trial nor an earlier check stands).
        If clc_verTOT Then
            AggiornaValoriMensola()
            m_prc.AvviaVerifica(False)
        End If
        Me.Close()    ' lo chiude senza salvataggio

    End Sub

    ''' <summary>
    ''' Writes the same file that Load checks, so the saved ranges replace the defaults the next
    ''' time the dialog opens.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        SalvaApriImporta.SalvaInCustom("mn_carpe.txt")
        MessageBox.Show("Parametri ferri salvati nella cartella CUSTOM per nuovi lalori", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub


    ''' <summary>
    ''' Keeps AfpMax ≥ AfpMin and positive. A rejected value leaves the control unchanged.
    ''' </summary>
    Private Sub c_pr_fp_AfpMax_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_pr_fp_AfpMax.ISNumTextChanging
        If e.ValoreNuovo > 0 And e.ValoreNuovo >= pr1_fp_AfpMin Then
            pr1_fp_AfpMax = e.ValoreNuovo
            e.ConsentiModifica = True
            SpegniMessaggi()
        Else
            e.ConsentiModifica = False
        End If

    End Sub

    Private Sub c_pr_fp_AfpMin_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_pr_fp_AfpMin.ISNumTextChanging
        If e.ValoreNuovo > 0 And e.ValoreNuovo <= pr1_fp_AfpMax Then
            pr1_fp_AfpMin = e.ValoreNuovo
            e.ConsentiModifica = True
            SpegniMessaggi()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' diam1 must be below both other diameters only while the diameter check is on. Otherwise any
    ''' positive value is accepted, because diam2 and diam3 are not used.
    ''' </summary>
    Private Sub c_pr_fp_diam1_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_pr_fp_diam1.ISNumTextChanging
        If pr1_fp_diamOK Then
            If e.ValoreNuovo > 0 And e.ValoreNuovo < pr1_fp_diam2 And e.ValoreNuovo < pr1_fp_diam3 Then
                pr1_fp_diam1 = e.ValoreNuovo
                e.ConsentiModifica = True
                SpegniMessaggi()
            Else
                e.ConsentiModifica = False
            End If
        Else
            If e.ValoreNuovo > 0 Then
                pr1_fp_diam1 = e.ValoreNuovo
                e.ConsentiModifica = True
                SpegniMessaggi()
            Else
                e.ConsentiModifica = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' diam2 must lie strictly between diam1 and diam3 whether or not the check is on, so the three
    ''' diameters stay in ascending order.
    ''' </summary>
    Private Sub c_pr_fp_diam2_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_pr_fp_diam2.ISNumTextChanging
        If e.ValoreNuovo > 0 And e.ValoreNuovo > pr1_fp_diam1 And e.ValoreNuovo < pr1_fp_diam3 Then
            pr1_fp_diam2 = e.ValoreNuovo
            e.ConsentiModifica = True
            SpegniMessaggi()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_pr_fp_diam3_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_pr_fp_diam3.ISNumTextChanging
        If e.ValoreNuovo > 0 And e.ValoreNuovo > pr1_fp_diam1 And e.ValoreNuovo > pr1_fp_diam2 Then
            pr1_fp_diam3 = e.ValoreNuovo
            e.ConsentiModifica = True
            SpegniMessaggi()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_pr_fp_intFmax_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_pr_fp_intFmax.ISNumTextChanging
        If e.ValoreNuovo > 0 And e.ValoreNuovo >= pr1_fp_interfMin Then
            pr1_fp_interfMax = e.ValoreNuovo
            e.ConsentiModifica = True
            SpegniMessaggi()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_pr_fp_intFmin_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_pr_fp_intFmin.ISNumTextChanging
        If e.ValoreNuovo > 0 And e.ValoreNuovo <= pr1_fp_interfMax Then
            pr1_fp_interfMin = e.ValoreNuovo
            e.ConsentiModifica = True
            SpegniMessaggi()
        Else
            e.ConsentiModifica = False
        End If
    End Sub


    ''' <summary>
    ''' CInt rounds half to even, so 4.5 is stored as 4. The bound is tested on the unrounded value.
    ''' </summary>
    Private Sub c_pr_fp_numMax_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_pr_fp_numMax.ISNumTextChanging
        If e.ValoreNuovo > 0 And e.ValoreNuovo >= pr1_fp_numMin Then
            pr1_fp_numMax = CInt(e.ValoreNuovo)
            e.ConsentiModifica = True
            SpegniMessaggi()
        Else
            e.ConsentiModifica = False
        End If


    End Sub

    Private Sub c_pr_fp_numMin_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_pr_fp_numMin.ISNumTextChanging
        If e.ValoreNuovo > 0 And e.ValoreNuovo <= pr1_fp_numMax Then
            pr1_fp_numMin = CInt(e.ValoreNuovo)
            e.ConsentiModifica = True
            SpegniMessaggi()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_pr_so_AsoMin_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_pr_so_AsoMin.ISNumTextChanging
        If e.ValoreNuovo > 0 Then
            pr1_so_AsoMin = e.ValoreNuovo
            e.ConsentiModifica = True
            SpegniMessaggi()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_pr_so_diam_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_pr_so_diam.ISNumTextChanging
        If e.ValoreNuovo > 0 Then
            pr1_so_diam = e.ValoreNuovo
            e.ConsentiModifica = True
            SpegniMessaggi()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' Stored as an integer because the search steps the pitch down by 1 to 1. For example, 8.5
    ''' becomes 8.
    ''' </summary>
    Private Sub c_pr_so_pasMax_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_pr_so_pasMax.ISNumTextChanging
        If e.ValoreNuovo > 0 Then
            pr1_so_pasMax = CInt(e.ValoreNuovo)
            e.ConsentiModifica = True
            SpegniMessaggi()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_pr_sv_AsvMin_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_pr_sv_AsvMin.ISNumTextChanging
        If e.ValoreNuovo > 0 Then
            pr1_sv_AsvMin = e.ValoreNuovo
            e.ConsentiModifica = True
            SpegniMessaggi()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_pr_sv_diam_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_pr_sv_diam.ISNumTextChanging
        If e.ValoreNuovo > 0 Then
            pr1_sv_diam = e.ValoreNuovo
            e.ConsentiModifica = True
            SpegniMessaggi()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_pr_sv_pasMax_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_pr_sv_pasMax.ISNumTextChanging
        If e.ValoreNuovo > 0 Then
            pr1_sv_pasMax = CInt(e.ValoreNuovo)
            e.ConsentiModifica = True
            SpegniMessaggi()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub cb_stfVert_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_stfVert.CheckedChanged
        If cb_stfVert.Checked Then
            p_svPr2.Enabled = True
        Else
            p_svPr2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' One-shot: the timer disables itself on the first tick (interval 1000 ms) and proposes only
    ''' if i3d_OK is set.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        If i3d_OK Then CalcolaProponi()
    End Sub

    Private Sub Label19_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Label19.Click

    End Sub
End Class
