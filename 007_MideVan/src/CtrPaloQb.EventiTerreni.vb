' Keeps the model m_mqb, which holds the base-resistance calculation settings, in step with the
' inputs on this control, and drives the report shown in its embedded browser. Most handlers
' follow one path: they return at once while m_eventoff is set, write the control's value into
' m_mqb, rebuild the report with CreaRelazioneWebCtr, then raise the change signal with
' SegnalaDatoCambiato. m_eventoff is the shared re-entry guard: code that changes controls itself
' sets it first, so the events those changes raise do not write back into m_mqb. Handlers that
' switch a whole method on or off also refresh enabled states and status indicators with
' CtrAggiornaAttivi and CtrAggiornaSemafori inside that guard. Report-option checkboxes and the
' tab selector only rebuild the report and leave m_mqb and the change signal alone.
Partial Public Class CtrPaloQb
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Handler signature for the data-changed notification, with the same sender and EventArgs
    ''' shape as System.EventHandler.
    ''' </summary>
    Public Delegate Sub ISDatoCambiatoEventHandler(ByVal sender As Object, ByVal e As EventArgs)

#Region "Met Assegnato"

#Region "Terreni Sciolti"
    Private Sub c_berez_coe_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_berez_coe.ValueChanged
        ' Loading m_mqb into the controls sets m_eventoff, so the ValueChanged raised by that load
        ' returns here and does not write the value back or flag the data as changed.
        If m_eventoff = True Then Exit Sub
        m_mqb.MetBerezantzevCoef = c_berez_coe.Value
        ' The report is rebuilt before the change is signalled, so anything reacting to the signal
        ' finds the report already showing the new coefficient.
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub
#End Region

#Region "Terreni Coesivi"
    ''' <summary>
    ''' Switching a method on or off changes which other inputs apply, so this handler refreshes
    ''' enabled states and indicators as well as storing the flag.
    ''' </summary>
    Private Sub c_coesi_tit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_coesi_tit.CheckedChanged
        If m_eventoff = True Then Exit Sub
        m_mqb.MetCoesivoAttivo = c_coesi_tit.Checked
        ' The refresh can set values and check states on other controls; with m_eventoff set,
        ' their handlers exit at once and do not write back into m_mqb while it is being read.
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        ' The guard must be cleared again before returning, or every handler in the control would
        ' stay silent and later user edits would never reach m_mqb.
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_coesi_coe_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_coesi_coe.ValueChanged
        If m_eventoff = True Then Exit Sub
        m_mqb.MetCoesivoCoef = c_coesi_coe.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_coesi_tnc_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_coesi_tnc_0.CheckedChanged
        ' Acts only when this button becomes checked. A change to unchecked leaves MetNc as it is,
        ' so the model follows whichever option was checked last.
        If m_eventoff = True Then Exit Sub
        If c_coesi_tnc_0.Checked = True Then
            m_mqb.MetCoesivoDati.MetNc = GeoPaloMetQbCoesivo.MetodoNc.Assegnato
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_coesi_tnc_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_coesi_tnc_1.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_coesi_tnc_1.Checked = True Then
            m_mqb.MetCoesivoDati.MetNc = GeoPaloMetQbCoesivo.MetodoNc.Calcolato
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_coesi_nc0_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_coesi_nc0.ValueChanged
        If m_eventoff = True Then Exit Sub
        ' The factor is stored whether or not the Assegnato option is the one checked, so it is
        ' kept ready if the user picks that option later.
        m_mqb.MetCoesivoDati.MetNc0Coeff = c_coesi_nc0.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_coesi_urc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_coesi_urc.CheckedChanged
        If m_eventoff = True Then Exit Sub
        m_mqb.MetCoesivoDati.UsaRc = c_coesi_urc.Checked
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

#End Region

#Region "Terreni non Coesivi Granulari"

    ''' <summary>
    ''' Same pattern as the cohesive-soil switch: store the flag, refresh dependent controls under
    ''' the guard, then rebuild and signal.
    ''' </summary>
    Private Sub c_asgit_tit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asgit_tit.CheckedChanged
        If m_eventoff = True Then Exit Sub
        m_mqb.MetAgiAttivo = c_asgit_tit.Checked
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_asgit_coe_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asgit_coe.ValueChanged
        If m_eventoff = True Then Exit Sub
        m_mqb.MetAgiCoef = c_asgit_coe.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_asgit_mqb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asgit_mqb.SelectedIndexChanged
        If m_eventoff = True Then Exit Sub
        ' Index 1 maps to TerrenoNonCoesivo and index 2 to TerrenoCoesivo. Any other index,
        ' including 0 and -1 when nothing is selected, falls to DaClassificazione, so the model
        ' always receives one of the three methods.
        Select Case c_asgit_mqb.SelectedIndex
            Case 1
                m_mqb.MetAgiDati.MetQb = GeoPaloMetQbAgi.MetodoQb.TerrenoNonCoesivo
            Case 2
                m_mqb.MetAgiDati.MetQb = GeoPaloMetQbAgi.MetodoQb.TerrenoCoesivo
            Case Else
                m_mqb.MetAgiDati.MetQb = GeoPaloMetQbAgi.MetodoQb.DaClassificazione
        End Select
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' The five Nq buttons map in order to Utente, Terzaghi, Meyerhof, Vesic and Berezantzev. Each
    ''' writes MetNqNonCoesivo only when it becomes checked.
    ''' </summary>
    Private Sub c_asgit_nq_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asgit_nq_0.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_asgit_nq_0.Checked = True Then
            m_mqb.MetAgiDati.MetNqNonCoesivo = GeoPaloMetQbAgi.MetodoNqNon.Utente
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_asgit_nq_0_nq_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asgit_nq_0_nq.ValueChanged
        If m_eventoff = True Then Exit Sub
        ' This Nq value is kept even when another Nq method is selected; it belongs to the Utente
        ' option.
        m_mqb.MetAgiDati.MetNqNonCoesivo0Nq = c_asgit_nq_0_nq.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_asgit_nq_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asgit_nq_1.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_asgit_nq_1.Checked = True Then
            m_mqb.MetAgiDati.MetNqNonCoesivo = GeoPaloMetQbAgi.MetodoNqNon.Terzaghi
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_asgit_nq_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asgit_nq_2.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_asgit_nq_2.Checked = True Then
            m_mqb.MetAgiDati.MetNqNonCoesivo = GeoPaloMetQbAgi.MetodoNqNon.Meyerhof
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_asgit_nq_3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asgit_nq_3.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_asgit_nq_3.Checked = True Then
            m_mqb.MetAgiDati.MetNqNonCoesivo = GeoPaloMetQbAgi.MetodoNqNon.Vesic
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_asgit_nq_4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asgit_nq_4.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_asgit_nq_4.Checked = True Then
            m_mqb.MetAgiDati.MetNqNonCoesivo = GeoPaloMetQbAgi.MetodoNqNon.Berezantzev
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_asgit_nq_corfi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asgit_nq_corfi.CheckedChanged
        If m_eventoff = True Then Exit Sub
        ' The correction flag is stored on its own and does not depend on which Nq method is
        ' selected.
        m_mqb.MetAgiDati.MetNqCorreggiFi = c_asgit_nq_corfi.Checked
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' The Nc choice follows the same checked-only rule: button 0 selects Utente and button 1
    ''' selects Usuale.
    ''' </summary>
    Private Sub c_asgit_nc_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asgit_nc_0.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_asgit_nc_0.Checked = True Then
            m_mqb.MetAgiDati.MetNcCoesivo = GeoPaloMetQbAgi.MetodoNcCoe.Utente
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_asgit_nc_0_nc_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asgit_nc_0_nc.ValueChanged
        If m_eventoff = True Then Exit Sub
        ' The Nc value is stored whatever Nc option is active.
        m_mqb.MetAgiDati.MetNcCoesivo0Nc = c_asgit_nc_0_nc.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_asgit_nc_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asgit_nc_1.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_asgit_nc_1.Checked = True Then
            m_mqb.MetAgiDati.MetNcCoesivo = GeoPaloMetQbAgi.MetodoNcCoe.Usuale
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' The Zc/D choice follows the same checked-only rule: button 0 selects Nessuno and button 1
    ''' selects Utente.
    ''' </summary>
    Private Sub c_asgit_zc_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asgit_zc_0.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_asgit_zc_0.Checked = True Then
            m_mqb.MetAgiDati.MetZcSuD = GeoPaloMetQbAgi.MetodoZcSuD.Nessuno
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_asgit_zc_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asgit_zc_1.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_asgit_zc_1.Checked = True Then
            m_mqb.MetAgiDati.MetZcSuD = GeoPaloMetQbAgi.MetodoZcSuD.Utente
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_asgit_zc_1_zc_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asgit_zc_1_zc.ValueChanged
        If m_eventoff = True Then Exit Sub
        ' The ratio is stored even while Nessuno is selected, so switching back to Utente finds
        ' the last value entered.
        m_mqb.MetAgiDati.MetZcSuD0Rapporto = c_asgit_zc_1_zc.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

#End Region

#Region "Roccia"

    ''' <summary>
    ''' Switches the rock method on or off, with the same guarded refresh of dependent controls as
    ''' the other method switches.
    ''' </summary>
    Private Sub c_rocci_tit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rocci_tit.CheckedChanged
        If m_eventoff = True Then Exit Sub
        m_mqb.MetRocciaAttivo = c_rocci_tit.Checked
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_rocci_coe_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rocci_coe.ValueChanged
        If m_eventoff = True Then Exit Sub
        m_mqb.MetRocciaCoef = c_rocci_coe.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_rocci_mpq_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rocci_mpq_0.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_rocci_mpq_0.Checked = True Then
            ' The PlQu buttons follow the checked-only rule: button 0 selects Utente and button 1
            ' selects Suggerito.
            m_mqb.MetRocciaDati.MetPlQu = GeoPaloMetQbRoccia.MetodoPlQu.Utente
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_rocci_mpq_0_rap_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rocci_mpq_0_rap.ValueChanged
        If m_eventoff = True Then Exit Sub
        m_mqb.MetRocciaDati.MetPlQu0Rapporto = c_rocci_mpq_0_rap.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_rocci_mpq_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rocci_mpq_1.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_rocci_mpq_1.Checked = True Then
            m_mqb.MetRocciaDati.MetPlQu = GeoPaloMetQbRoccia.MetodoPlQu.Suggerito
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_rocci_mpq_1_coe_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rocci_mpq_1_coe.ValueChanged
        If m_eventoff = True Then Exit Sub
        ' The control holds the coefficient in hundredths and the model holds it as a fraction, so
        ' 25 in the control is stored as 0.25. CType turns the quotient into a Double.
        m_mqb.MetRocciaDati.MetPlQu1Coef = CType(c_rocci_mpq_1_coe.Value / 100, Double)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

#End Region

#Region "Met Avvitato"
    ''' <summary>
    ''' Switches the screwed-pile method on or off, with the same guarded refresh as the other
    ''' method switches.
    ''' </summary>
    Private Sub c_avvit_tit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_avvit_tit.CheckedChanged
        If m_eventoff = True Then Exit Sub
        m_mqb.MetAvvitatoAttivo = c_avvit_tit.Checked
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_avvit_coe_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_avvit_coe.ValueChanged
        If m_eventoff = True Then Exit Sub
        m_mqb.MetAvvitatoCoef = c_avvit_coe.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_avvit_mqb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_avvit_mqb.SelectedIndexChanged
        If m_eventoff = True Then Exit Sub
        ' Uses the same index mapping as the granular-soil selector: 1 and 2 pick a soil type, and
        ' every other index picks DaClassificazione.
        Select Case c_avvit_mqb.SelectedIndex
            Case 1
                m_mqb.MetAvvitatoDati.MetQb = GeoPaloMetQbAvvitato.MetodoQb.TerrenoNonCoesivo
            Case 2
                m_mqb.MetAvvitatoDati.MetQb = GeoPaloMetQbAvvitato.MetodoQb.TerrenoCoesivo
            Case Else
                m_mqb.MetAvvitatoDati.MetQb = GeoPaloMetQbAvvitato.MetodoQb.DaClassificazione
        End Select
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_avvit_ncqcm_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_avvit_ncqcm.ISNumTextChanging
        ' This handler can block the edit. A negative new value sets ConsentiModifica to False,
        ' while zero and positive values are allowed. While the guard is set it returns without
        ' touching ConsentiModifica, so the event args keep their own setting.
        If m_eventoff = True Then Exit Sub
        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
        Else
            e.ConsentiModifica = True
        End If
    End Sub

    Private Sub c_avvit_ncqcm_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_avvit_ncqcm.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        ' Runs only after the text change has gone through, so NumValore has already passed the
        ' negative check above.
        m_mqb.MetAvvitatoDati.QcMaxNonCoe = c_avvit_ncqcm.NumValore
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_avvit_conc0_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_avvit_conc0.ValueChanged
        If m_eventoff = True Then Exit Sub
        m_mqb.MetAvvitatoDati.NcCoe = c_avvit_conc0.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

#End Region

    Private Sub c_att_t_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_att_t.Click
        ' Sets each of the eleven method flags from whether that method's tab page is currently in
        ' c_tab. If only c_tab_asseg and c_tab_rocci are present, MetAssegnatoAttivo and
        ' MetRocciaAttivo become True and the other nine become False.
        If m_eventoff = True Then Exit Sub
        If (c_tab.TabPages.Contains(c_tab_asseg) = True) Then
            m_mqb.MetAssegnatoAttivo = True
        Else
            m_mqb.MetAssegnatoAttivo = False
        End If
        If (c_tab.TabPages.Contains(c_tab_vesic) = True) Then
            m_mqb.MetVesicAttivo = True
        Else
            m_mqb.MetVesicAttivo = False
        End If
        If (c_tab.TabPages.Contains(c_tab_prspt) = True) Then
            m_mqb.MetProvaSPTAttivo = True
        Else
            m_mqb.MetProvaSPTAttivo = False
        End If
        If (c_tab.TabPages.Contains(c_tab_prcpt) = True) Then
            m_mqb.MetProvaCPTAttivo = True
        Else
            m_mqb.MetProvaCPTAttivo = False
        End If
        If (c_tab.TabPages.Contains(c_tab_jalan) = True) Then
            m_mqb.MetJamLanAttivo = True
        Else
            m_mqb.MetJamLanAttivo = False
        End If
        If (c_tab.TabPages.Contains(c_tab_reone) = True) Then
            m_mqb.MetReeseONeillAttivo = True
        Else
            m_mqb.MetReeseONeillAttivo = False
        End If
        If (c_tab.TabPages.Contains(c_tab_berez) = True) Then
            m_mqb.MetBerezantzevAttivo = True
        Else
            m_mqb.MetBerezantzevAttivo = False
        End If
        If (c_tab.TabPages.Contains(c_tab_coesi) = True) Then
            m_mqb.MetCoesivoAttivo = True
        Else
            m_mqb.MetCoesivoAttivo = False
        End If
        If (c_tab.TabPages.Contains(c_tab_asgit) = True) Then
            m_mqb.MetAgiAttivo = True
        Else
            m_mqb.MetAgiAttivo = False
        End If
        If (c_tab.TabPages.Contains(c_tab_rocci) = True) Then
            m_mqb.MetRocciaAttivo = True
        Else
            m_mqb.MetRocciaAttivo = False
        End If
        If (c_tab.TabPages.Contains(c_tab_avvit) = True) Then
            m_mqb.MetAvvitatoAttivo = True
        Else
            m_mqb.MetAvvitatoAttivo = False
        End If
        ' All flags are written before the refresh, so CtrAggiornaAttivi and CtrAggiornaSemafori
        ' see the complete new set in one pass.
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_att_n_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_att_n.Click
        ' Clears all eleven method flags without looking at which tab pages are present, then
        ' refreshes the dependent controls under the guard.
        If m_eventoff = True Then Exit Sub
        m_mqb.MetAssegnatoAttivo = False
        m_mqb.MetVesicAttivo = False
        m_mqb.MetProvaSPTAttivo = False
        m_mqb.MetProvaCPTAttivo = False
        m_mqb.MetJamLanAttivo = False
        m_mqb.MetReeseONeillAttivo = False
        m_mqb.MetBerezantzevAttivo = False
        m_mqb.MetCoesivoAttivo = False
        m_mqb.MetAgiAttivo = False
        m_mqb.MetRocciaAttivo = False
        m_mqb.MetAvvitatoAttivo = False
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub


#End Region

    Private Sub c_mcp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_mcp.SelectedIndexChanged
        If m_eventoff = True Then Exit Sub
        ' Indices 0 to 3 map to Media, MediaPesata, Minima and Massima. Any other index leaves
        ' Metodo unchanged, but the report is still rebuilt and the change still signalled.
        Select Case c_mcp.SelectedIndex
            Case 0
                m_mqb.Metodo = GeoPaloInsMetQb.MetCalPortata.Media
            Case 1
                m_mqb.Metodo = GeoPaloInsMetQb.MetCalPortata.MediaPesata
            Case 2
                m_mqb.Metodo = GeoPaloInsMetQb.MetCalPortata.Minima
            Case 3
                m_mqb.Metodo = GeoPaloInsMetQb.MetCalPortata.Massima
        End Select
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_cutr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cutr.Click
        If m_eventoff = True Then Exit Sub
        Dim fc As New FrmPaloCurveTrasfQb
        ' The dialog works on the result of Clone. m_mqb.CTrCurve is replaced only when the dialog
        ' returns OK, so a cancelled dialog leaves the model and report as they were.
        fc.QbDatiCurve = m_mqb.CTrCurve.Clone
        If fc.ShowDialog = DialogResult.OK Then
            m_mqb.CTrCurve = fc.QbDatiCurve
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here on
        ' both the OK and the cancel path.
        fc.Dispose()
    End Sub

    Private Sub c_webtab_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_webtab.SelectedIndexChanged
        ' Changing the report tab only regenerates the view; m_mqb is not touched, so no data
        ' change is signalled.
        If m_eventoff = True Then Exit Sub
        CreaRelazioneWebCtr()
    End Sub

    Private Sub c_reldes_sel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_reldes_sel.CheckedChanged
        ' The "sel" options of the three report groups (reldes, relpor, relido) are kept in step:
        ' checking one checks the other two. The guard stops those cascaded changes from
        ' re-entering each other's handlers, so the report is rebuilt only once.
        If m_eventoff = True Then Exit Sub
        If c_reldes_sel.Checked = True Then
            m_eventoff = True
            c_relpor_sel.Checked = True
            c_relido_sel.Checked = True
            m_eventoff = False
            CreaRelazioneWebCtr()
        End If
    End Sub

    Private Sub c_reldes_gen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_reldes_gen.CheckedChanged
        ' The "gen" options are kept in step across the three groups in the same way as the "sel"
        ' options.
        If m_eventoff = True Then Exit Sub
        If c_reldes_gen.Checked = True Then
            m_eventoff = True
            c_relpor_gen.Checked = True
            c_relido_gen.Checked = True
            m_eventoff = False
            CreaRelazioneWebCtr()
        End If
    End Sub

    Private Sub c_reldes_int_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_reldes_int.CheckedChanged
        ' The "int" option is not linked to the other groups; it only triggers a report rebuild.
        If m_eventoff = True Then Exit Sub
        CreaRelazioneWebCtr()
    End Sub

    Private Sub c_relpor_gen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_relpor_gen.CheckedChanged
        ' The cascade runs from whichever group is clicked, so checking gen here also checks gen
        ' in the reldes and relido groups.
        If m_eventoff = True Then Exit Sub
        If c_relpor_gen.Checked = True Then
            m_eventoff = True
            c_reldes_gen.Checked = True
            c_relido_gen.Checked = True
            m_eventoff = False
            CreaRelazioneWebCtr()
        End If
    End Sub

    Private Sub c_relpor_sel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_relpor_sel.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_relpor_sel.Checked = True Then
            m_eventoff = True
            c_reldes_sel.Checked = True
            c_relido_sel.Checked = True
            m_eventoff = False
            CreaRelazioneWebCtr()
        End If
    End Sub

    Private Sub c_relpor_int_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_relpor_int.CheckedChanged
        If m_eventoff = True Then Exit Sub
        CreaRelazioneWebCtr()
    End Sub

    Private Sub c_relpor_ria_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_relpor_ria.CheckedChanged
        ' Like the "int" options, "ria" only affects the report content and so just rebuilds it.
        If m_eventoff = True Then Exit Sub
        CreaRelazioneWebCtr()
    End Sub

    Private Sub c_relido_gen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_relido_gen.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_relido_gen.Checked = True Then
            m_eventoff = True
            c_reldes_gen.Checked = True
            c_relpor_gen.Checked = True
            m_eventoff = False
            CreaRelazioneWebCtr()
        End If
    End Sub

    Private Sub c_relido_sel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_relido_sel.CheckedChanged
        ' Completes the "sel" link from the relido side. Unchecking any of these options does not
        ' cascade.
        If m_eventoff = True Then Exit Sub
        If c_relido_sel.Checked = True Then
            m_eventoff = True
            c_reldes_sel.Checked = True
            c_relpor_sel.Checked = True
            m_eventoff = False
            CreaRelazioneWebCtr()
        End If
    End Sub

#Region "Browser"
    Private Sub c_ese_con_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ese_con.Click
        If m_eventoff = True Then Exit Sub
        ' Builds the check report and opens it in c_web. Navigation is allowed first, and the Try
        ' discards any error from those property setters so the report still opens.
        Dim re As RelRelazione = CreaRelazioneControllo()
        Try : c_web.AllowNavigation = True : c_web.AllowWebBrowserDrop = True : Catch ex As Exception : End Try
        App.RelApriWebCtr(re, c_web)
        ' Running the check can change what the inputs show, so all controls are reloaded under
        ' the guard. This path does not signal a data change.
        m_eventoff = True
        CtrAggiorna()
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
    End Sub

    Private Sub c_wiz_ese_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_wiz_ese.Click
        If m_eventoff = True Then Exit Sub
        ' Same sequence as the check run, with the wizard report in place of the check report.
        Dim re As RelRelazione = CreaRelazioneWizard()
        Try : c_web.AllowNavigation = True : c_web.AllowWebBrowserDrop = True : Catch ex As Exception : End Try
        App.RelApriWebCtr(re, c_web)
        m_eventoff = True
        CtrAggiorna()
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        ' Unlike the check run, the wizard run ends by raising the change signal once the controls
        ' have been reloaded.
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_web_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles c_web.DocumentCompleted
        ' Once a page has loaded, navigation and drag-and-drop onto the browser are switched off
        ' again, so the report stays in view until a run button allows navigation for the next
        ' report.
        Try : c_web.AllowNavigation = False : c_web.AllowWebBrowserDrop = False : Catch ex As Exception : End Try
    End Sub

#End Region

End Class
