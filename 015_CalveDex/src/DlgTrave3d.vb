' Shows a beam in a 3D view, either plainly for the chosen step or coloured by a chosen stress
' type, load case and section when the stress option is checked. The constructor fills the
' stress-type list, sizes the step slider from the database, builds the case and section lists for
' the current step, and draws the first scene with the view fitted. Every control handler checks
' and sets m_DisattivaEvento around its work, so that list refills and selection changes made in
' code do not re-enter the handlers. Most handlers end by redrawing through CtrDisegna without
' refitting the view.
Imports MideVan

Public Class DlgTrave3d

#Region "Variabili private"
    ''' <summary>
    ''' Starts True so that events raised while the constructor fills the controls are ignored. Each
    ''' handler sets it during its own work to block nested events.
    ''' </summary>
    Private m_DisattivaEvento As Boolean = True
#End Region

#Region "Costruttore"
    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        If g_dp.ParGlo(0).ParBoolean(3) Then WindowState = FormWindowState.Maximized

        ' The order matters: the slider range is set before CtrAggiornaCasi reads its value to
        ' filter the cases, and CtrDisegna reads the selections that CtrAggiornaCasi leaves
        ' behind.
        CtrImposta()
        CtrAggiorna()
        CtrAggiornaCasi()

        ' True fits the camera once when the dialog opens. Later redraws pass False so the user's
        ' current view is kept.
        CtrDisegna(True)

        m_DisattivaEvento = False

    End Sub
#End Region

#Region "Controlli"

#Region "Definizione tipi di sollecitazione"
    ''' <summary>
    ''' The combo is filled in the same order as so3_lista_soll_(0), which CtrDisegna indexes again
    ''' with the combo's SelectedIndex. A combo position therefore maps directly to an array
    ''' element. An empty list leaves nothing selected.
    ''' </summary>
    Private Sub CtrImposta()

        ' Aggiorna l'elenco delle sollecitazioni
        Dim lista_ts() As TipoSollecitazione = g_db.so3_lista_soll_(0)
        c_cb_tsol.BeginUpdate()
        c_cb_tsol.Items.Clear()
        For i As Integer = 0 To lista_ts.Length - 1
            c_cb_tsol.Items.Add(g_db.so3_testo_esteso_tipo_(lista_ts(i)))
        Next
        If lista_ts.Length > 0 Then c_cb_tsol.SelectedIndex = 0
        c_cb_tsol.EndUpdate()

    End Sub
#End Region

#Region "Aggiorna dimensioni degli oggetti in base al database"
    ''' <summary>
    ''' The value is clamped to the last step index before the range is reset. For example, with 5
    ''' steps a value of 7 becomes 4 and Maximum becomes 4. The stress option is disabled when there
    ''' are no steps or when ve2_nropro is not positive.
    ''' </summary>
    Private Sub CtrAggiorna()

        ' disattiva parte spostamenti se non ci sono soluzioni
        If g_db.sp2_numero <= 0 OrElse g_db.ve2_nropro <= 0 Then c_orisol.Enabled = False

        ' assegna il massimo possibile
        If c_tb_step.Value > g_db.sp2_numero - 1 Then c_tb_step.Value = g_db.sp2_numero - 1

        c_tb_step.Minimum = 0
        c_tb_step.Maximum = g_db.sp2_numero - 1

    End Sub

    ''' <summary>
    ''' Rebuilds the case list with only the cases whose cs2_pstep equals the current step. The
    ''' section list is then rebuilt for the selected case. The three stress combos are enabled only
    ''' while c_orisol is checked.
    ''' </summary>
    Private Sub CtrAggiornaCasi()

        ' Salva i valori correnti
        Dim s_num As Integer = c_tb_step.Value
        ' These are positions in the filtered lists, not database indices, so a previous choice is
        ' kept by position. For example, if index 4 was chosen and the new step has only 3 cases,
        ' the selection falls back to 0.
        Dim i_cas As Integer = c_cb_pcas.SelectedIndex
        Dim i_ses As Integer = c_cb_pses.SelectedIndex

        ' Aggiorna la descrizione dello step
        c_lb_step.Text = g_db.sp3_etichetta_step_(s_num, True)

        ' aggiorna lista casi
        c_cb_pcas.BeginUpdate()
        c_cb_pcas.Items.Clear()
        For i As Integer = 0 To g_db.cs2_numero - 1
            If g_db.cs2_pstep(i) = s_num Then
                c_cb_pcas.Items.Add(g_db.cs3_etichetta_caso_(i, False))
            End If
        Next
        If i_cas >= 0 AndAlso i_cas < c_cb_pcas.Items.Count Then
            c_cb_pcas.SelectedIndex = i_cas
        Else
            If c_cb_pcas.Items.Count > 0 Then c_cb_pcas.SelectedIndex = 0
            ' Read again so that it stays -1 when the step has no cases, which skips the section
            ' lookup below.
            i_cas = c_cb_pcas.SelectedIndex
        End If
        c_cb_pcas.EndUpdate()

        ' Aggiorna la lista delle sollecitazioni presenti
        c_cb_pses.BeginUpdate()
        c_cb_pses.Items.Clear()
        If i_cas >= 0 Then
            ' Converts the position within this step's filtered list into the case index used by
            ' the database. CtrDisegna repeats the same conversion.
            i_cas = g_db.cs3_indice_step_(s_num, i_cas)
            Dim ries() As Integer = g_db.so3_lista_diag_da_caso_aut_(i_cas)

            For i As Integer = 0 To ries.Length - 1
                c_cb_pses.Items.Add(g_db.so3_nomi_ses_da_diag_caso_aut_(ries(i), i_cas))
            Next
        End If
        If i_ses >= 0 AndAlso i_ses < c_cb_pses.Items.Count Then
            c_cb_pses.SelectedIndex = i_ses
        ElseIf c_cb_pses.Items.Count > 0 Then
            c_cb_pses.SelectedIndex = 0
        End If
        c_cb_pses.EndUpdate()

        ' Abilita o disabilita i controlli delle sollecitazioni
        c_cb_tsol.Enabled = c_orisol.Checked
        c_cb_pcas.Enabled = c_orisol.Checked
        c_cb_pses.Enabled = c_orisol.Checked

    End Sub
#End Region

#Region "Disegna"
    ''' <summary>
    ''' Rebuilds the whole scene from the current control states. It draws the stress map only when
    ''' the stress option is on and a type, a case and a section are all selected. In every other
    ''' case it draws the plain beam for the step, then sets the lighting. When ott is True, the
    ''' view is fitted afterwards.
    ''' </summary>
    Private Sub CtrDisegna(ByVal ott As Boolean)

        ' Drawing stays suspended while the scene and lights are emptied and refilled. It is
        ' resumed at the end, before the optional view fit.
        c_dirx.DXSospendiDisegno = True

        ' Pulisce la scena
        c_dirx.DXScena.Elementi.Svuota()

        ' Disegna la scena
        If c_orisol.Checked Then
            ' Definisce la sollecitazione da visualizzare
            Dim s_num As Integer = c_tb_step.Value
            Dim i_cas As Integer = g_db.cs3_indice_step_(s_num, c_cb_pcas.SelectedIndex)
            Dim i_ses As Integer = c_cb_pses.SelectedIndex
            ' If any of the three selections is -1, for example when the step has no cases, the
            ' plain beam is drawn instead of failing on an index.
            If i_cas >= 0 AndAlso i_ses >= 0 AndAlso c_cb_tsol.SelectedIndex >= 0 Then
                Dim lista_ts() As TipoSollecitazione = g_db.so3_lista_soll_(0)
                Disegni.dis_3d_soll(g_db, c_dirx.DXScena, lista_ts(c_cb_tsol.SelectedIndex), i_cas, i_ses, _
                                    c_dx_trasp.Checked, c_dx_bor.Checked, c_dx_tes.Checked)
            Else
                Disegni.dis_3d_trave(g_db, s_num, c_dirx.DXScena, c_dx_trasp.Checked, c_dx_bor.Checked, c_dx_tes.Checked)
            End If
        Else
            Dim s_num As Integer = c_tb_step.Value
            Disegni.dis_3d_trave(g_db, s_num, c_dirx.DXScena, c_dx_trasp.Checked, c_dx_bor.Checked, c_dx_tes.Checked)
        End If

        ' Imposta le luci
        c_dirx.DXScena.Luci.Svuota()
        ' Directional mode turns ambient light off and places two white lights pointing along +Y
        ' and -Y. Specular light follows its checkbox. Otherwise only white ambient light is used.
        If c_dx_lucdir.Checked Then
            c_dirx.DXScena.Luci.AttivaIlluminazioneAmbientale = False
            c_dirx.DXScena.Luci.ColoreIlluminazioneAmbientale = Color.White
            c_dirx.DXScena.Luci.AttivaIlluminazioneDiffusa = True
            c_dirx.DXScena.Luci.AttivaIlluminazioneSpeculare = c_dx_lucspe.Checked
            If Not c_dx_aniluc.Checked Then
                c_dirx.DXScena.Luci.AggiungiDirezionale(New G3dVettore(0, 1, 0), Color.White)
                c_dirx.DXScena.Luci.AggiungiDirezionale(New G3dVettore(0, -1, 0), Color.White)
            Else
                ' The angle is 45 degrees in radians (π/180·45 ≈ 0.785), about the Z axis through
                ' the origin. The same rotation object is passed to both lights.
                Dim dirxLuceRotazione As New MideVan.DirXAniLuceRotazione(New MideVan.G3dPunto(0, 0, 0), New MideVan.G3dVettore(0, 0, 1), Math.PI / 180 * 45)
                c_dirx.DXScena.Luci.AggiungiDirezionale(New G3dVettore(0, 1, 0), Color.White, dirxLuceRotazione)
                c_dirx.DXScena.Luci.AggiungiDirezionale(New G3dVettore(0, -1, 0), Color.White, dirxLuceRotazione)
            End If
        Else
            c_dirx.DXScena.Luci.AttivaIlluminazioneAmbientale = True
            c_dirx.DXScena.Luci.ColoreIlluminazioneAmbientale = Color.White
            c_dirx.DXScena.Luci.AttivaIlluminazioneDiffusa = False
            c_dirx.DXScena.Luci.AttivaIlluminazioneSpeculare = False
        End If

        c_dirx.DXSospendiDisegno = False

        ' Ottimizza la vista
        If ott Then c_dirx.DXVistaOttimizza(DirX.VistaStandard.DaSudEstSopra)

    End Sub
#End Region

#Region "Modifiche ai controlli"
    Private Sub c_bt_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_bt_ok.Click
        ' The dialog closes with an OK result.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    ' Visualizzazione 3d
    Private Sub c_dx_trasp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_dx_trasp.CheckedChanged
        ' Same guard as every handler: skip if another handler or the constructor is already
        ' working, otherwise block nested events while redrawing.
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegna(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_dx_bor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_dx_bor.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegna(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_dx_tes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_dx_tes.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegna(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_dx_sfond_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_dx_sfond.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        ' Only the view background changes, so the scene is not rebuilt.
        c_dirx.DXSfondoAmbiente = c_dx_sfond.Checked
        m_DisattivaEvento = False
    End Sub
    Private Sub c_dx_lucdir_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_dx_lucdir.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        ' The specular and animated-light options only act in the directional branch of
        ' CtrDisegna, so they follow this checkbox.
        c_dx_lucspe.Enabled = c_dx_lucdir.Checked
        c_dx_aniluc.Enabled = c_dx_lucdir.Checked
        CtrDisegna(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_dx_lucspe_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_dx_lucspe.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegna(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_dx_aniluc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_dx_aniluc.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegna(False)
        m_DisattivaEvento = False
    End Sub

    ' Origine delle sollecitazioni e numero step
    Private Sub c_orisol_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_orisol.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        ' The lighting controls are locked while the stress view is on. The specular and animation
        ' options also require directional lighting to be checked.
        c_dx_lucdir.Enabled = Not c_orisol.Checked
        c_dx_lucspe.Enabled = Not c_orisol.Checked AndAlso c_dx_lucdir.Checked
        c_dx_aniluc.Enabled = Not c_orisol.Checked AndAlso c_dx_lucdir.Checked
        ' The lists are refreshed before drawing because CtrAggiornaCasi also enables or disables
        ' the stress combos from c_orisol.
        CtrAggiornaCasi()
        CtrDisegna(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cb_tsol_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cb_tsol.SelectedIndexChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegna(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cb_pcas_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cb_pcas.SelectedIndexChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        ' A different case has different sections, so the section list is rebuilt before
        ' redrawing.
        CtrAggiornaCasi()
        CtrDisegna(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cb_pses_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cb_pses.SelectedIndexChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegna(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_tb_step_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tb_step.Scroll
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        'Aggiorna lo stato dei pannelli della dlg e disegna
        CtrAggiornaCasi()
        CtrDisegna(False)
        m_DisattivaEvento = False
    End Sub
#End Region

#End Region

End Class
