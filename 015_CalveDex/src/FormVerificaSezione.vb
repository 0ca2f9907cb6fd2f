' Implements an interactive check of a reinforced-concrete section at a chosen step and
' progressiva, drawing the computed strain and stress state on the embedded CAD control. The
' forces come either from a stored load case and sestetto (c_orisol checked, boxes read-only) or
' from the N, Mz, My boxes typed by the user. The constructor and every handler run the same
' chain: CtrAggiorna sets the slider ranges, CtrAggiornaCasi fills the case and sestetto combos,
' CtrAggiornaSoll loads the forces, and CtrDisegnaCad calls GeneraPfd to build and solve m_pfd
' before drawing it. The flag m_DisattivaEvento is raised around each chain, so control changes
' made inside it start no nested redraw.
Imports MideVan
Imports p_calsez
Imports p_calsez.calcoli_CA

Public Class FormVerificaSezione


#Region "Variabili private"
    ''' <summary>
    ''' Text of N, Mz or My when it got focus or after its last accepted value; Escape puts it back.
    ''' </summary>
    Private tbPre As String = ""
    ''' <summary>
    ''' Starts True so the events raised while the constructor fills the controls are ignored; the
    ''' constructor sets it False only once setup is done.
    ''' </summary>
    Private m_DisattivaEvento As Boolean = True
    ''' <summary>
    ''' Captured before the constructor may maximize the form, so OnResize sees the change and
    ''' re-fits the drawing.
    ''' </summary>
    Private m_wsold As System.Windows.Forms.FormWindowState = Me.WindowState
    Private m_pfd As pfd_classePrincipale.PfdEc2
    ''' <summary>
    ''' Point picked with a click inside the section, starting at the origin; PreparaPfdEC2 receives
    ''' it on each redraw.
    ''' </summary>
    Private m_pts As G2dPunto
    Private m_dispfd As DisegnaPfd


#End Region

    Public Sub New()
        InitializeComponent()
        ' The solver object lives as long as the form; GeneraPfd refills its inputs on every
        ' redraw instead of creating a new one.
        m_pfd = New pfd_classePrincipale.PfdEc2(100, 400, 10, 4, 10)
        m_pts = G2dPunto.Zero
        m_dispfd = New DisegnaPfd()
        If g_dp.ParGlo(0).ParBoolean(3) Then
            Me.WindowState = FormWindowState.Maximized
        End If
        ' The order matters: the sliders must have valid ranges before the case combos read the
        ' step, the combos must be filled before the forces are read, and the forces must be in
        ' the boxes before the section is solved and drawn.
        Me.CtrImposta()
        Me.CtrAggiorna()
        Me.CtrAggiornaCasi()
        Me.CtrAggiornaSoll()
        Me.CtrDisegnaCad(True)
        Me.gestioneControlliInputSollecitazioni()
        m_DisattivaEvento = False
        If g_dp.ParGlo(0).ParBoolean(4) Then
            WGui.ScalaFontDpi(Me, 96)
        End If
    End Sub

#Region "TextBox generiche"
    Public Sub TbKeyDown(ByVal Tb As Windows.Forms.TextBox, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            ' Escape discards the typed text, restoring the value saved on GotFocus or by the last
            ' TbValuta.
            Tb.Text = tbPre
        ElseIf e.KeyCode = Keys.Enter Then
            ' Enter applies the value at once, the same way leaving the box does.
            Me.TbValuta(Tb)
        End If
    End Sub
    ''' <summary>
    ''' LeggiValore reads a number in the current culture ("12,5" with comma decimals), else as Val,
    ''' which reads only a leading number with '.' as decimal separator, so "12.5kN" gives 12.5 and
    ''' "abc" gives 0. Read-only fields are skipped so values loaded from a case are not rewritten.
    ''' </summary>
    Public Sub TbValuta(ByVal Tb As Windows.Forms.TextBox)
        ' Skipped while a chain is running, and for read-only boxes whose values come from a load
        ' case.
        If m_DisattivaEvento Or Tb.ReadOnly Then Exit Sub
        m_DisattivaEvento = True
        'Qui la situazione è semplice, poichè tutte le textbox contengono valori numerici, eventualmente positivi
        If Tb Is c_my Or Tb Is c_mz Or Tb Is c_n Then
            ' The parsed Double is written back as text, so "12.5kN" becomes "12.5" in the box and
            ' that is the value the solver later reads.
            Tb.Text = LeggiValore(Tb.Text)
            tbPre = Tb.Text
            m_DisattivaEvento = True
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        End If
        m_DisattivaEvento = False
    End Sub
#End Region

#Region "Procedure del campo smart"
    Private Sub CtrImposta()
        ' Partialization is only offered when the stored value is non-zero and key flag 12 is off;
        ' c_parz then feeds pfd_inseriscimateriali.
        If g_db.nr2_N08_parzializzazione(0) = 0 Or g_dp.ParGlo(0).ParBoolean(12) Then
            'Se è già calcolato, non posso parzializzare, oppure lo vieto con la chiave
            Me.c_parz.Checked = False
        Else
            Me.c_parz.Checked = True
        End If

        c_cb_tenfer.BeginUpdate()
        c_cb_tenfer.Items.Clear()
        c_cb_tenfer.Items.Add("Tensioni di ferri e cavi")
        c_cb_tenfer.Items.Add("Tensioni dei ferri")
        c_cb_tenfer.Items.Add("Tensioni dei cavi")
        ' Index 0 shows both materials; CtrDisegnaCad maps each index to the stress display flag
        ' of cavi and ferri.
        c_cb_tenfer.SelectedIndex = 0
        c_cb_tenfer.EndUpdate()


        ' Suspending the drawing while the layers are created avoids repaints of a half-built
        ' layer set.
        Me.c_cad.CadSospendiDisegno = True
        Me.c_cad.CadLivelli.Crea("Disegno", False)
        Me.c_cad.CadLivelli.StatoIntrappolabile("Disegno") = False
        Me.c_cad.CadLivelli.StatoSelezionabile("Disegno") = False
        ' This layer holds the texts written by the double-click query; it is also made
        ' non-readable, unlike "Disegno".
        Me.c_cad.CadLivelli.Crea("TemporaneoTesti", False)
        Me.c_cad.CadLivelli.StatoIntrappolabile("TemporaneoTesti") = False
        Me.c_cad.CadLivelli.StatoSelezionabile("TemporaneoTesti") = False
        Me.c_cad.CadLivelli.StatoLeggibile("TemporaneoTesti") = False
        Me.c_cad.CadSospendiDisegno = False

        ' Export is enabled only when the protected module check passes; CtrAggiornaCasi later
        ' also requires c_orisol.
        Me.c_espfuo.Enabled = g_dp.ControllaModuloProtetto(MideVan03.Chiave.IndiceModulo.ISFuoco)

    End Sub
    Private Sub CtrAggiorna()
        'Mandatoria se esiste un modello
        If g_db.sp2_numero <= 0 OrElse g_db.ve2_nropro <= 0 Then
            ' With no steps or no progressive there is nothing to slide over, so both sliders are
            ' disabled and left untouched.
            c_tb_step.Enabled = False : c_tb_prog.Enabled = False : Return
        End If
        'Aggiorna gli sliders
        Me.c_tb_step.Enabled = True
        ' The value is clamped before Maximum is lowered, because a TrackBar rejects a Maximum
        ' below its current Value; e.g. value 5 with sp2_numero = 3 becomes 2, then the range is
        ' set to 0..2.
        If Me.c_tb_step.Value > g_db.sp2_numero - 1 Then
            Me.c_tb_step.Value = g_db.sp2_numero - 1
        End If
        Me.c_tb_step.Minimum = 0
        Me.c_tb_step.Maximum = g_db.sp2_numero - 1

        Me.c_tb_prog.Enabled = True
        If Me.c_tb_prog.Value > g_db.ve2_nropro - 1 Then
            Me.c_tb_prog.Value = g_db.ve2_nropro - 1
        End If
        Me.c_tb_prog.Minimum = 0
        Me.c_tb_prog.Maximum = g_db.ve2_nropro - 1

    End Sub
    Private Sub CtrAggiornaCasi()
        'Aggiorna le combo dei casi e dei sestetti
        Dim isel As Integer 'step selezionato
        Dim pca As Integer  'Caso di carico selezionato
        Dim pse As Integer  'Sestetto selezionato

        isel = Me.c_tb_step.Value
        pca = Me.c_cb_pcas.SelectedIndex : pse = Me.c_cb_pses.SelectedIndex
        ' Captures the old selections first because clearing the combos resets them to -1.
        Me.c_lb_step.Text = g_db.sp3_etichetta_step_(isel, True)

        'Prepara i casi di carico
        Me.c_cb_pcas.BeginUpdate()
        Me.c_cb_pcas.Items.Clear()
        Dim icas As Integer
        For icas = 0 To g_db.cs2_numero - 1
            ' Only the cases of the current step are listed, so the combo index is a position in
            ' this filtered list, not a global case index.
            If g_db.cs2_pstep(icas) = isel Then
                Me.c_cb_pcas.Items.Add(g_db.cs3_etichetta_caso_(icas, False))
            End If
        Next
        ' A previous selection is kept only if it still exists: selection 2 with two cases in the
        ' new step falls back to 0; with no cases the index stays -1 and no sestetti are listed.
        If (pca >= 0 AndAlso pca < Me.c_cb_pcas.Items.Count) Then
            Me.c_cb_pcas.SelectedIndex = pca
        Else
            If Me.c_cb_pcas.Items.Count > 0 Then Me.c_cb_pcas.SelectedIndex = 0
            pca = Me.c_cb_pcas.SelectedIndex
        End If
        Me.c_cb_pcas.EndUpdate()

        'Prepara i sestetti
        Me.c_cb_pses.BeginUpdate()
        Me.c_cb_pses.Items.Clear()
        Dim ndi() As Integer
        Dim id As Integer, ndid As String
        If pca >= 0 Then
            ' The filtered position is turned into the case index that the so3 routines expect;
            ' pca keeps that index from here on.
            pca = g_db.cs3_indice_step_(isel, pca)
            ndi = g_db.so3_lista_diag_da_caso_aut_(pca)
            For id = 0 To ndi.Length - 1
                ndid = g_db.so3_nomi_ses_da_diag_caso_aut_(ndi(id), pca)
                Me.c_cb_pses.Items.Add(ndid)
            Next

        End If
        If pse >= 0 AndAlso pse < Me.c_cb_pses.Items.Count Then
            Me.c_cb_pses.SelectedIndex = pse
        ElseIf Me.c_cb_pses.Items.Count > 0 Then
            Me.c_cb_pses.SelectedIndex = 0
        End If
        Me.c_cb_pses.EndUpdate()

        'Legge lo stato del controllo che definisce se le sollecitazioni arrivano da un caso di carico
        'oppure no
        Me.c_espfuo.Enabled = Me.c_orisol.Checked AndAlso g_dp.ControllaModuloProtetto(MideVan03.Chiave.IndiceModulo.ISFuoco)
    End Sub
    Private Sub CtrAggiornaSoll()
        Dim isel As Integer 'step selezionato
        Dim pca As Integer  'Caso di carico selezionato
        Dim pse As Integer  'Sestetto selezionato
        Dim pro As Integer  'progressiva selezionata
        Dim ppro As Integer 'Posizione della progressiva nel vettore che le raggruppa

        isel = Me.c_tb_step.Value
        ' SelectedIndex is -1 when the step has no cases; the test at the If below skips loading
        ' in that case.
        pca = g_db.cs3_indice_step_(isel, Me.c_cb_pcas.SelectedIndex)
        pse = Me.c_cb_pses.SelectedIndex
        pro = Me.c_tb_prog.Value : ppro = pro
        ' Shows the abscissa of the selected progressiva with two decimals.
        Me.Label2.Text = String.Format("Progressiva: {0:N2} [cm]", g_db.ve2_progre(Me.c_tb_prog.Value))

        ' With manual input (c_orisol off) the boxes keep what the user typed and only the label
        ' is updated.
        If Me.c_orisol.Checked AndAlso pca >= 0 AndAlso pse >= 0 Then
            Dim ndip() As Integer : ndip = g_db.so3_lista_diag_da_caso_aut_(pca)
            Dim solu(5) As Double
            ' solu receives six components for the chosen sestetto at this progressiva; component
            ' 0 goes to N, 5 to Mz and 4 to My.
            Pino.so3_SollecAProgrData(ndip(pse), g_db.ve2_progre(ppro), g_db.ve2_prodov(ppro), solu)
            Me.c_n.Text = Math.Round(solu(0), 2)
            Me.c_mz.Text = Math.Round(solu(5), 2)
            Me.c_my.Text = Math.Round(solu(4), 2)
            ' The limit state follows the case type; the radio change starts no redraw here
            ' because callers hold m_DisattivaEvento and draw afterwards.
            If g_db.cs2_tipo(pca) = TipoCaso.SLU Then
                Me.c_slu.Checked = True
            Else
                Me.c_sle.Checked = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' ott re-fits the view to the drawing; clicks and material changes pass False to keep the
    ''' user's zoom. tipoCalcolo 0 uses the typed Mz, other values make GeneraPfd compute it.
    ''' </summary>
    Private Sub CtrDisegnaCad(ByVal ott As Boolean, Optional ByVal tipoCalcolo As Integer = 0)
        Me.c_cad.CadSospendiDisegno = True
        Me.c_cad.CadSvuotaLivelliEStili()

        ' If the section cannot be built or solved the canvas stays empty, but drawing is resumed
        ' so the control still repaints.
        If Not Me.GeneraPfd(tipoCalcolo) Then
            Me.c_cad.CadSospendiDisegno = False
            Exit Sub
        End If


        Me.c_cad.CadLivelli.Attiva("Disegno")
        Me.m_dispfd.OpzMatSvuota()

        'Gestione dello stato degli elementi
        Select Case c_cb_tenfer.SelectedIndex
            Case 0
                m_dispfd.OpzMatAggiungi("cavi", True, Color.Black, True, g_dp.ParGlo(0).ParColor(8))
                m_dispfd.OpzMatAggiungi("ferri", True, Color.Black, True, g_dp.ParGlo(0).ParColor(10))
            Case 1
                m_dispfd.OpzMatAggiungi("cavi", True, Color.Black, False, g_dp.ParGlo(0).ParColor(8))
                m_dispfd.OpzMatAggiungi("ferri", True, Color.Black, True, g_dp.ParGlo(0).ParColor(10))
            Case 2
                m_dispfd.OpzMatAggiungi("cavi", True, Color.Black, True, g_dp.ParGlo(0).ParColor(8))
                m_dispfd.OpzMatAggiungi("ferri", True, Color.Black, False, g_dp.ParGlo(0).ParColor(10))
        End Select
        Dim ce As Boolean
        ' ce comes back from the preparation step and shows or hides c_cavoridotto.
        m_dispfd.PreparaPfdEC2(Me.m_pfd, Me.c_cad, Me.m_pts, ce)
        c_cavoridotto.Visible = ce
        m_dispfd.DisegnaPfdEC2(Me.m_pfd, Me.c_cad)

        If ott Then Me.c_cad.CadVistaOttimizza()
        Me.c_cad.CadSospendiDisegno = False
    End Sub
    Private Function GeneraPfd(ByVal tipoCalcolo As Integer) As Boolean
        'Inserisce negli input della maglia, in un pdf, quelli relativi
        'alla sezione e al carico selezionato e calcola la posizione dell'asse neutro
        Dim tvf As Integer, N As Double, Mz As Double, My As Double, ok As Integer
        Dim isel, pro As Integer
        ' ok starts at 1 and the Pino and calcoliFacilitatiCA routines set it to 0 on failure;
        ' each call is checked right after so a failure stops the build.
        ok = 1

        isel = Me.c_tb_step.Value : pro = Me.c_tb_prog.Value
        N = LeggiValore(Me.c_n.Text) : Mz = LeggiValore(Me.c_mz.Text) : My = LeggiValore(Me.c_my.Text)
        ' Points are counted again from zero, so the previous section does not stay in the solver.
        Me.m_pfd.npnt_ec2 = 0

        ' Every facilitated moment calculation also forces tipoflex 1, the same setting as a
        ' checked c_pfr.
        If Me.c_pfr.Checked OrElse tipoCalcolo <> 0 Then
            Me.m_pfd.tipoflex_ec2 = 1
        Else
            Me.m_pfd.tipoflex_ec2 = 0
        End If

        'Inserisco ora i materiali
        Pino.pfd_inseriscimateriali(m_pfd, Pino.vb1_interoDaBooleano_(c_sle.Checked), isel, Pino.vb1_interoDaBooleano_(c_parz.Checked))

        'Prendo i punti della sezione
        Pino.pfd_inseriscisezioneDaPunproDiVe2(m_pfd, isel, pro, ok, 0, 1)
        ' No section at this step and progressiva: nothing to solve or draw.
        If ok = 0 Then Return False

        'Inseriamo le armature nell' input
        If Me.c_sle.Checked Then
            ' tvf selects how bars and cables are entered: 1 for SLE, 3 for SLU.
            tvf = 1
        Else
            tvf = 3
        End If

        Call Pino.pfd_inserisciferriecavi(Me.m_pfd, isel, pro, ok, 1, tvf)
        If ok = 0 Then Return False

        Me.m_pfd.tolsol_ec2(3) = 0.1
        Me.m_pfd.tolsol_ec2(1) = 0.001
        Me.m_pfd.tolsol_ec2(2) = 0.001

        ' Component 1 of solage_ec2 is Mz; for tipoCalcolo 1 to 4 it is computed for the given N,
        ' the call pairs differing only in the +1 or -1 sign argument.
        If tipoCalcolo = 0 Then
            Me.m_pfd.solage_ec2(1) = Mz
        ElseIf tipoCalcolo = 1 Then
            'Calcolo facilitato momento di decompressione
            Me.m_pfd.solage_ec2(1) = calcoliFacilitatiCA.CA4_pfRettaMomDecomprSezQualunque(Me.m_pfd, N, Pino.nr3_N08_clT_ecu_(0), 0, 1, ok, 0, 1)
            If ok = 0 Then Return False
        ElseIf tipoCalcolo = 2 Then
            Me.m_pfd.solage_ec2(1) = calcoliFacilitatiCA.CA4_pfRettaMomDecomprSezQualunque(Me.m_pfd, N, Pino.nr3_N08_clT_ecu_(0), 0, -1, ok, 0, 1)
            If ok = 0 Then Return False
        ElseIf tipoCalcolo = 3 Then
            Me.m_pfd.solage_ec2(1) = calcoliFacilitatiCA.CA4_pdRettaMomRottSezioneQualunque_(Me.m_pfd, N, Pino.nr3_N08_clT_ecu_(0), Pino.nr3_N08_cav_eud_(0), 1, ok, 0, 0, 1)
            If ok = 0 Then Return False
        ElseIf tipoCalcolo = 4 Then
            Me.m_pfd.solage_ec2(1) = calcoliFacilitatiCA.CA4_pdRettaMomRottSezioneQualunque_(Me.m_pfd, N, Pino.nr3_N08_clT_ecu_(0), Pino.nr3_N08_cav_eud_(0), -1, ok, 0, 0, 1)
            If ok = 0 Then Return False
        End If

        If tipoCalcolo <> 0 Then
            ' A computed Mz is written back to its box and c_pfr is checked; the handler of c_pfr
            ' does nothing because the caller holds m_DisattivaEvento, and later redraws keep
            ' tipoflex 1 until the user unchecks it.
            Me.c_mz.Text = Math.Round(Me.m_pfd.solage_ec2(1), 2)
            Me.c_pfr.Checked = True
        End If

        ' My and N fill components 2 and 3; with Mz set above the solver gets all three forces.
        Me.m_pfd.solage_ec2(2) = My
        Me.m_pfd.solage_ec2(3) = N

        'Calcola le deformazioni e lo stato tensionale in input
        Me.m_pfd.Ec2_calcolodeformazioni(1)
        ' Any non-zero solver error makes CtrDisegnaCad leave the canvas empty.
        If m_pfd.errore_ec2 <> 0 Then Return False
        Return True

    End Function
    Private Function LeggiValore(ByVal s As String) As Double
        Dim v As Double
        If Double.TryParse(s, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.CurrentCulture, v) Then Return v
        Return Val(s)
    End Function
    Public Sub gestioneControlliInputSollecitazioni()
        ' Forces from a load case: the boxes become read-only, the limit state comes from the case
        ' type, and the buttons that compute Mz are disabled.
        If c_orisol.Checked Then
            c_cb_pcas.Enabled = True
            c_cb_pses.Enabled = True
            c_n.ReadOnly = True
            c_my.ReadOnly = True
            c_mz.ReadOnly = True
            c_momDecpiu.Enabled = False
            c_momDecMeno.Enabled = False
            c_momUltimPiu.Enabled = False
            c_momUltimMeno.Enabled = False
            c_momFessPiu.Enabled = False
            c_momFessMeno.Enabled = False
            c_slu.Enabled = False
            c_sle.Enabled = False

        Else
            c_cb_pcas.Enabled = False
            c_cb_pses.Enabled = False
            c_n.ReadOnly = False
            ' With c_pfr checked My cannot be typed, leaving N and Mz as the manual inputs.
            If c_pfr.Checked Then
                c_my.ReadOnly = True
            Else
                c_my.ReadOnly = False
            End If
            c_mz.ReadOnly = False
            c_momDecpiu.Enabled = True
            c_momDecMeno.Enabled = True
            ' The ultimate-moment buttons are usable only under SLU; the cracking-moment buttons
            ' are disabled in both branches.
            If c_slu.Checked Then
                c_momUltimPiu.Enabled = True
                c_momUltimMeno.Enabled = True
                c_momFessPiu.Enabled = False
                c_momFessMeno.Enabled = False
            Else
                c_momUltimPiu.Enabled = False
                c_momUltimMeno.Enabled = False
                c_momFessPiu.Enabled = False
                c_momFessMeno.Enabled = False

            End If
            c_slu.Enabled = True
            c_sle.Enabled = True
        End If
        ' Partialization only matters for SLE, so c_parz follows that radio in both modes.
        c_parz.Enabled = c_sle.Checked
    End Sub
    Private Sub EsportaInISFuoco()
        Dim Nf As String, isel As Integer, pro As Integer

        isel = c_tb_step.Value : pro = c_tb_prog.Value
        ' The file goes into the program directory and the module is started with only its name,
        ' not the full path.
        Nf = g_dp.DirProgra & IO.Path.DirectorySeparatorChar & "is_fuoco_tcp.tmp"
        Try
            g_db.file_esporta_in_isfuoco(Nf, isel, pro)
        Catch ex As Exception
            ' On a failed export the message shows the path and the error, and the module is not
            ' started.
            MessageBox.Show("Impossibile salvare il file " & Nf & "." & Chr(13) & Chr(10) _
                            & ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try
        g_dp.AvviaModuloProtetto("IS_Fuoco.exe", MideVan03.Chiave.IndiceModulo.ISFuoco, "is_fuoco_tcp.tmp")
    End Sub

#End Region

#Region "Redefines e gestione form"
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ' Maximize and restore do not raise ResizeEnd, so the view is re-fitted here only when the
        ' window state changes.
        If Me.WindowState <> m_wsold Then
            Me.c_cad.CadVistaOttimizza()
            Me.m_wsold = Me.WindowState
        End If
    End Sub
    Protected Overrides Sub OnResizeEnd(ByVal e As System.EventArgs)
        MyBase.OnResizeEnd(e)
        ' After a drag resize the drawing is re-fitted once, not on every intermediate size.
        Me.c_cad.CadVistaOttimizza()
    End Sub
#End Region

#Region "Reazioni agli eventi"

    Private Sub c_orisol_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_orisol.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        ' Switching the force source changes which controls are editable, so the combos, forces,
        ' drawing and control states are all refreshed.
        Me.CtrAggiornaCasi()
        Me.CtrAggiornaSoll()
        Me.CtrDisegnaCad(True)
        gestioneControlliInputSollecitazioni()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cb_pcas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cb_pcas.SelectedIndexChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        ' The sestetti list belongs to the case, so it is refilled before the forces are read.
        Me.CtrAggiornaCasi()
        Me.CtrAggiornaSoll()
        Me.CtrDisegnaCad(True)
        gestioneControlliInputSollecitazioni()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' A new sestetto keeps the same case, so the case list is not rebuilt; only the forces are
    ''' read again.
    ''' </summary>
    Private Sub c_cb_pses_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cb_pses.SelectedIndexChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        Me.CtrAggiornaSoll()
        Me.CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_pfr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_pfr.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        Me.CtrDisegnaCad(True)
        gestioneControlliInputSollecitazioni()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_espfuo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_espfuo.Click
        If m_DisattivaEvento Then Exit Sub
        EsportaInISFuoco()
    End Sub

    Private Sub c_cad_ISCadMouseClick(ByVal sender As Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad.ISCadMouseClick
        If m_DisattivaEvento Then Exit Sub
        ' Clicks outside the section are ignored; inside it the point is kept and the drawing
        ' redone without re-fitting the view.
        If Me.m_dispfd.PuntoInLimitiSezione(e.PuntoReale) Then
            Me.m_pts = e.PuntoReale
            m_DisattivaEvento = True
            Me.CtrDisegnaCad(False)
            m_DisattivaEvento = False
        End If
    End Sub

    Private Sub c_cad_ISCadMouseDoubleClick(sender As Object, e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad.ISCadMouseDoubleClick
        If m_DisattivaEvento Then Exit Sub

        ' The query texts go to the layer reserved for them; InfoPunto gets mouse coordinates, not
        ' section coordinates.
        Me.c_cad.CadLivelli.Attiva("TemporaneoTesti")
        Me.m_dispfd.InfoPunto(Me.c_cad, e.PuntoMouse.X, e.PuntoMouse.Y, 10)
    End Sub

    Private Sub c_tb_step_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tb_step.Scroll
        If m_DisattivaEvento Then Exit Sub

        m_DisattivaEvento = True
        ' A new step changes which cases exist, so the case combo is rebuilt before the forces are
        ' read.
        Me.CtrAggiornaCasi()
        Me.CtrAggiornaSoll()
        Me.CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_tb_prog_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tb_prog.Scroll
        If m_DisattivaEvento Then Exit Sub

        m_DisattivaEvento = True
        ' Cases belong to the step, so a new progressiva only needs its forces read again.
        Me.CtrAggiornaSoll()
        Me.CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_cb_tenfer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cb_tenfer.SelectedIndexChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        ' Only the display of materials changes, so the view keeps its current zoom.
        Me.CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    Private Sub FormVerificaSezione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub c_slu_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        Me.CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_sle_CheckedChanged_1(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub c_slu_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_slu.CheckedChanged
        ' Both radios of the pair raise CheckedChanged; the one turning off exits, so a switch
        ' gives one redraw.
        If m_DisattivaEvento Or Not c_slu.Checked Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(True)
        Me.gestioneControlliInputSollecitazioni()
        m_DisattivaEvento = False

    End Sub

    Private Sub c_sle_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_sle.CheckedChanged
        If m_DisattivaEvento Or Not c_sle.Checked Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(True)
        gestioneControlliInputSollecitazioni()
        m_DisattivaEvento = False
    End Sub



    Private Sub c_my_GotFocus(sender As Object, e As System.EventArgs) Handles c_my.GotFocus
        ' Saves the text on entry so Escape in TbKeyDown can restore it.
        tbPre = CType(sender, TextBox).Text
    End Sub

    Private Sub c_mz_GotFocus(sender As Object, e As System.EventArgs) Handles c_mz.GotFocus
        tbPre = CType(sender, TextBox).Text
    End Sub

    Private Sub c_n_GotFocus(sender As Object, e As System.EventArgs) Handles c_n.GotFocus
        tbPre = CType(sender, TextBox).Text
    End Sub

    Private Sub c_my_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles c_my.KeyDown
        Dim Tb As Windows.Forms.TextBox = sender
        Me.TbKeyDown(Tb, e)
    End Sub

    Private Sub c_mz_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles c_mz.KeyDown
        Dim Tb As Windows.Forms.TextBox = sender
        Me.TbKeyDown(Tb, e)
    End Sub

    Private Sub c_n_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles c_n.KeyDown
        Dim Tb As Windows.Forms.TextBox = sender
        Me.TbKeyDown(Tb, e)
    End Sub

    Private Sub c_my_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_my.LostFocus
        Dim Tb As Windows.Forms.TextBox = sender
        Me.TbValuta(Tb)
    End Sub

    Private Sub c_mz_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_mz.LostFocus
        Dim Tb As Windows.Forms.TextBox = sender
        Me.TbValuta(Tb)
    End Sub

    Private Sub c_n_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_n.LostFocus
        Dim Tb As Windows.Forms.TextBox = sender
        Me.TbValuta(Tb)
    End Sub
    Private Sub c_my_TextChanged(sender As Object, e As System.EventArgs) Handles c_my.TextChanged

    End Sub
    Private Sub c_n_TextChanged(sender As Object, e As System.EventArgs) Handles c_n.TextChanged

    End Sub

    Private Sub GroupBox4_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint

    End Sub

    Private Sub c_momDecpiu_Click(sender As Object, e As EventArgs) Handles c_momDecpiu.Click
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        ' tipoCalcolo 1 makes GeneraPfd compute the decompression moment with the +1 sign argument
        ' and put it into Mz.
        Me.CtrDisegnaCad(True, 1)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_momDecMeno_Click(sender As Object, e As EventArgs) Handles c_momDecMeno.Click
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        ' tipoCalcolo 2 is the decompression moment with the -1 sign argument.
        Me.CtrDisegnaCad(True, 2)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_momUltimPiu_Click(sender As Object, e As EventArgs) Handles c_momUltimPiu.Click
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        ' tipoCalcolo 3 computes the ultimate moment with the +1 sign argument.
        Me.CtrDisegnaCad(True, 3)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_momUltimMeno_Click(sender As Object, e As EventArgs) Handles c_momUltimMeno.Click
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        ' tipoCalcolo 4 is the ultimate moment with the -1 sign argument.
        Me.CtrDisegnaCad(True, 4)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_momFessPiu_Click(sender As Object, e As EventArgs) Handles c_momFessPiu.Click
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        Me.CtrDisegnaCad(True, 5)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_momFessMeno_Click(sender As Object, e As EventArgs) Handles c_momFessMeno.Click
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        Me.CtrDisegnaCad(True, 6)
        m_DisattivaEvento = False
    End Sub


    Private Sub c_parz_CheckedChanged(sender As Object, e As EventArgs) Handles c_parz.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        ' c_parz is passed to pfd_inseriscimateriali, so the section is rebuilt and solved again.
        Me.CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    Private Sub panSoll_c_Paint(sender As Object, e As PaintEventArgs) Handles panSoll_c.Paint

    End Sub
#End Region
End Class
