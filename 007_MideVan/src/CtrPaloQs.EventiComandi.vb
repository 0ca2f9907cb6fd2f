' Event handlers that copy each edit in the calculation-method inputs into the m_mqs model, then
' rebuild the web report with CreaRelazioneWebCtr and raise SegnalaDatoCambiato. Every handler
' first checks the shared m_eventoff flag and returns at once while it is True, so values the
' control sets on its own inputs are not written back into the model. Handlers that switch methods
' on or off, or that tie report check boxes together, set m_eventoff around their own control
' updates and clear it before rebuilding, so one user action gives one report rebuild. Percentage
' spinners are divided by 100 before storage, combo indexes are mapped to enumeration values, and
' radio buttons act only on the button that becomes checked.
Imports IS_MideVanBase
Imports IS_MideVanExtra


Partial Public Class CtrPaloQs
    Inherits UserControl

#Region "Tab Ins Met Calc"

    ''' <summary>
    ''' Indexes 1 and 2 pick a fixed soil behaviour. Index 0, and any other index such as -1 when
    ''' nothing is selected, falls to DaClassificazione, so the classification choice must stay the
    ''' combo's first item.
    ''' </summary>
    Private Sub c_asgit_mqs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_asgit_mqs.SelectedIndexChanged
        ' m_eventoff is True while the control fills or refreshes its own inputs; returning here
        ' keeps those programmatic changes out of m_mqs and avoids a report rebuild for them.
        If m_eventoff = True Then Exit Sub
        Select Case c_asgit_mqs.SelectedIndex
            Case 1
                m_mqs.MetAgiDati.MetQs = GeoPaloMetQsAgi.MetodoQs.TerrenoNonCoesivo
            Case 2
                m_mqs.MetAgiDati.MetQs = GeoPaloMetQsAgi.MetodoQs.TerrenoCoesivo
            Case Else
                m_mqs.MetAgiDati.MetQs = GeoPaloMetQsAgi.MetodoQs.DaClassificazione
        End Select

        ' The report is rebuilt first and the change signalled second; every handler in this
        ' region that writes into m_mqs keeps this order.
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_asgit_ckn_ValueChanged(sender As Object, e As EventArgs) Handles c_asgit_ckn.ValueChanged
        If m_eventoff = True Then Exit Sub
        ' The spinner shows a percentage. Decimal.Divide keeps the division exact before
        ' conversion to Double, so a value of 35 is stored as 0.35.
        m_mqs.MetAgiDati.CoeffKNonCoesivo = CDbl(Decimal.Divide(c_asgit_ckn.Value, 100))
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_asgit_qsc_0_CheckedChanged(sender As Object, e As EventArgs) Handles c_asgit_qsc_0.CheckedChanged
        If m_eventoff = True Then Exit Sub
        ' A radio button raises CheckedChanged both when it is checked and when a sibling unchecks
        ' it; acting only on Checked = True makes each choice write MetQsCoesivo and rebuild the
        ' report once.
        If c_asgit_qsc_0.Checked = True Then
            m_mqs.MetAgiDati.MetQsCoesivo = GeoPaloMetQsAgi.MetodoQsCoe.TensioniTotali
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Partner of the previous button; only the one of the pair that becomes checked writes the
    ''' method.
    ''' </summary>
    Private Sub c_asgit_qsc_1_CheckedChanged(sender As Object, e As EventArgs) Handles c_asgit_qsc_1.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_asgit_qsc_1.Checked = True Then
            m_mqs.MetAgiDati.MetQsCoesivo = GeoPaloMetQsAgi.MetodoQsCoe.TensioniEfficaci
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_asgit_zc_0_CheckedChanged(sender As Object, e As EventArgs) Handles c_asgit_zc_0.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_asgit_zc_0.Checked = True Then
            ' Choosing Nessuno does not touch the stored ratio; MetZcSuD0Rapporto is written only
            ' by the ratio spinner's own handler, so a value entered earlier is kept.
            m_mqs.MetAgiDati.MetZcSuD = GeoPaloMetQsAgi.MetodoZcSuD.Nessuno
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_asgit_zc_1_CheckedChanged(sender As Object, e As EventArgs) Handles c_asgit_zc_1.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_asgit_zc_1.Checked = True Then
            m_mqs.MetAgiDati.MetZcSuD = GeoPaloMetQsAgi.MetodoZcSuD.Utente
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_asgit_zc_1_zc_ValueChanged(sender As Object, e As EventArgs) Handles c_asgit_zc_1_zc.ValueChanged
        If m_eventoff = True Then Exit Sub
        ' Stored as shown, with no scaling, unlike the percentage spinners: a spinner value of 2.5
        ' becomes 2.5 in the model.
        m_mqs.MetAgiDati.MetZcSuD0Rapporto = CDbl(c_asgit_zc_1_zc.Value)
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_asgit_lqn_CheckedChanged(sender As Object, e As EventArgs) Handles c_asgit_lqn.CheckedChanged
        If m_eventoff = True Then Exit Sub
        ' Unlike the radio pairs, this check box writes both states, so unchecking it sets
        ' LimitaQsNonDrenato to False.
        m_mqs.MetAgiDati.LimitaQsNonDrenato = c_asgit_lqn.Checked
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' The title check box switches the rock method on or off, then refreshes the controls that
    ''' depend on which methods are active.
    ''' </summary>
    Private Sub c_rocci_tit_CheckedChanged(sender As Object, e As EventArgs) Handles c_rocci_tit.CheckedChanged
        If m_eventoff = True Then Exit Sub
        m_mqs.MetRocciaAttivo = c_rocci_tit.Checked
        ' CtrAggiornaAttivi and CtrAggiornaSemafori run with m_eventoff set, so control values
        ' they change do not re-enter these handlers and overwrite m_mqs. The flag is cleared
        ' before the rebuild so later user edits are handled again.
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_rocci_coe_ValueChanged(sender As Object, e As EventArgs) Handles c_rocci_coe.ValueChanged
        If m_eventoff = True Then Exit Sub
        ' The coefficient is stored as the raw spinner value, with no division by 100.
        m_mqs.MetRocciaCoef = CDbl(c_rocci_coe.Value)
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_rocci_rfq_ValueChanged(sender As Object, e As EventArgs) Handles c_rocci_rfq.ValueChanged
        If m_eventoff = True Then Exit Sub
        ' Raw spinner value; the model field receives the same number the user sees.
        m_mqs.MetRocciaDati.RapportoFsQu = CDbl(c_rocci_rfq.Value)
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_rocci_mfm_0_CheckedChanged(sender As Object, e As EventArgs) Handles c_rocci_mfm_0.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_rocci_mfm_0.Checked = True Then
            ' Both mortar options are written only by the button that becomes checked; the
            ' concrete value fields below keep their stored values when Trascura is chosen.
            m_mqs.MetRocciaDati.MetFsMalta = GeoPaloMetQsRoccia.MetodoFsMalta.Trascura
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_rocci_mfm_1_CheckedChanged(sender As Object, e As EventArgs) Handles c_rocci_mfm_1.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_rocci_mfm_1.Checked = True Then
            m_mqs.MetRocciaDati.MetFsMalta = GeoPaloMetQsRoccia.MetodoFsMalta.ClsFcd
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_rocci_mfm_1_coe_ValueChanged(sender As Object, e As EventArgs) Handles c_rocci_mfm_1_coe.ValueChanged
        If m_eventoff = True Then Exit Sub
        ' Written regardless of which mortar option is checked; which stored value the calculation
        ' uses is decided by MetFsMalta, not here.
        m_mqs.MetRocciaDati.MetFsMalta1Rapporto = CDbl(c_rocci_mfm_1_coe.Value)
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Validation hook raised before the numeric box accepts new text: a negative value is refused
    ''' and zero or positive ones accepted, so -5 is rejected while 0 passes.
    ''' </summary>
    Private Sub c_rocci_mfm_1_fcd_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_rocci_mfm_1_fcd.ISNumTextChanging
        ' While events are suppressed the handler returns without setting ConsentiModifica, so the
        ' argument keeps whatever value it arrived with.
        If m_eventoff = True Then Exit Sub
        If (e.ValoreNuovo < 0) Then
            e.ConsentiModifica = False
        Else
            e.ConsentiModifica = True
        End If
    End Sub

    ''' <summary>
    ''' Raised after the text has been accepted, so for user edits NumValore has already passed the
    ''' non-negative check above.
    ''' </summary>
    Private Sub c_rocci_mfm_1_fcd_ISNumTextChanged(sender As Object, e As EventArgs) Handles c_rocci_mfm_1_fcd.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        m_mqs.MetRocciaDati.MetFsMalta1ClsFcd = c_rocci_mfm_1_fcd.NumValore
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_rocci_mrf_0_CheckedChanged(sender As Object, e As EventArgs) Handles c_rocci_mrf_0.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_rocci_mrf_0.Checked = True Then
            ' MetFsRocFra has three radio options spread over this and the next two button
            ' handlers; each writes only when its own button becomes checked, so switching stores
            ' exactly the new choice once.
            m_mqs.MetRocciaDati.MetFsRocFra = GeoPaloMetQsRoccia.MetodoFsRocFra.ComeRocciaNormale
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_rocci_mrf_1_CheckedChanged(sender As Object, e As EventArgs) Handles c_rocci_mrf_1.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_rocci_mrf_1.Checked = True Then
            m_mqs.MetRocciaDati.MetFsRocFra = GeoPaloMetQsRoccia.MetodoFsRocFra.Utente
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the mortar strength box: negative entries are refused, zero and positive ones
    ''' accepted.
    ''' </summary>
    Private Sub c_rocci_mrf_1_fs_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_rocci_mrf_1_fs.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If (e.ValoreNuovo < 0) Then
            e.ConsentiModifica = False
        Else
            e.ConsentiModifica = True
        End If
    End Sub

    Private Sub c_rocci_mrf_1_fs_ISNumTextChanged(sender As Object, e As EventArgs) Handles c_rocci_mrf_1_fs.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        ' The user value is stored even if another fractured-rock option is selected later;
        ' MetFsRocFra alone decides whether it applies.
        m_mqs.MetRocciaDati.MetFsRocFra1Fs = c_rocci_mrf_1_fs.NumValore
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_rocci_mrf_2_CheckedChanged(sender As Object, e As EventArgs) Handles c_rocci_mrf_2.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_rocci_mrf_2.Checked = True Then
            ' Third option of the MetFsRocFra group.
            m_mqs.MetRocciaDati.MetFsRocFra = GeoPaloMetQsRoccia.MetodoFsRocFra.Suggerito
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_rocci_mrf_2_coe_ValueChanged(sender As Object, e As EventArgs) Handles c_rocci_mrf_2_coe.ValueChanged
        If m_eventoff = True Then Exit Sub
        ' Percentage spinner: a value of 80 is stored as 0.8, divided exactly as a Decimal before
        ' the Double conversion.
        m_mqs.MetRocciaDati.MetFsRocFra2Coef = CDbl(Decimal.Divide(c_rocci_mrf_2_coe.Value, 100))
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Same toggle pattern as the rock method: write the active flag, refresh dependent controls
    ''' with events suppressed, then rebuild and signal.
    ''' </summary>
    Private Sub c_avvit_tit_CheckedChanged(sender As Object, e As EventArgs) Handles c_avvit_tit.CheckedChanged
        If m_eventoff = True Then Exit Sub
        m_mqs.MetAvvitatoAttivo = c_avvit_tit.Checked
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_avvit_coe_ValueChanged(sender As Object, e As EventArgs) Handles c_avvit_coe.ValueChanged
        If m_eventoff = True Then Exit Sub
        ' Stored unscaled, like the other method coefficients.
        m_mqs.MetAvvitatoCoef = CDbl(c_avvit_coe.Value)
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Same index mapping as the first method combo but into the GeoPaloMetQsAvvitato enumeration;
    ''' index 0 or no selection gives DaClassificazione.
    ''' </summary>
    Private Sub c_avvit_mqs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_avvit_mqs.SelectedIndexChanged
        If m_eventoff = True Then Exit Sub
        Select Case c_avvit_mqs.SelectedIndex
            Case 1
                m_mqs.MetAvvitatoDati.MetQs = GeoPaloMetQsAvvitato.MetodoQs.TerrenoNonCoesivo
            Case 2
                m_mqs.MetAvvitatoDati.MetQs = GeoPaloMetQsAvvitato.MetodoQs.TerrenoCoesivo
            Case Else
                m_mqs.MetAvvitatoDati.MetQs = GeoPaloMetQsAvvitato.MetodoQs.DaClassificazione
        End Select
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Shaft and spiral kappa settings share the MetodoKappaNonCoe enumeration but live in separate
    ''' fields, so the two radio groups are set independently.
    ''' </summary>
    Private Sub c_avvit_cka_0_CheckedChanged(sender As Object, e As EventArgs) Handles c_avvit_cka_0.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_avvit_cka_0.Checked = True Then
            m_mqs.MetAvvitatoDati.MetKappaAsta = GeoPaloMetQsAvvitato.MetodoKappaNonCoe.Suggerito
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_avvit_cka_1_CheckedChanged(sender As Object, e As EventArgs) Handles c_avvit_cka_1.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_avvit_cka_1.Checked = True Then
            m_mqs.MetAvvitatoDati.MetKappaAsta = GeoPaloMetQsAvvitato.MetodoKappaNonCoe.Assegnato
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_avvit_cka_1_ck_ValueChanged(sender As Object, e As EventArgs) Handles c_avvit_cka_1_ck.ValueChanged
        If m_eventoff = True Then Exit Sub
        ' The assigned coefficient is stored even while Suggerito is checked; MetKappaAsta decides
        ' which value applies.
        m_mqs.MetAvvitatoDati.CoefKappaAssegnatoAsta = CDbl(c_avvit_cka_1_ck.Value)
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_avvit_cda_0_CheckedChanged(sender As Object, e As EventArgs) Handles c_avvit_cda_0.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_avvit_cda_0.Checked = True Then
            ' Shaft delta choice, independent of the spiral delta group below although both use
            ' MetodoDeltaNonCoe.
            m_mqs.MetAvvitatoDati.MetDeltaAsta = GeoPaloMetQsAvvitato.MetodoDeltaNonCoe.Suggerito
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_avvit_cda_1_CheckedChanged(sender As Object, e As EventArgs) Handles c_avvit_cda_1.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_avvit_cda_1.Checked = True Then
            m_mqs.MetAvvitatoDati.MetDeltaAsta = GeoPaloMetQsAvvitato.MetodoDeltaNonCoe.Assegnato
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_avvit_cda_1_cd_ValueChanged(sender As Object, e As EventArgs) Handles c_avvit_cda_1_cd.ValueChanged
        If m_eventoff = True Then Exit Sub
        m_mqs.MetAvvitatoDati.CoefDeltaAssegnatoAsta = CDbl(c_avvit_cda_1_cd.Value)
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Spiral kappa group; it writes MetKappaSpirale and never the shaft field.
    ''' </summary>
    Private Sub c_avvit_cks_0_CheckedChanged(sender As Object, e As EventArgs) Handles c_avvit_cks_0.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_avvit_cks_0.Checked = True Then
            m_mqs.MetAvvitatoDati.MetKappaSpirale = GeoPaloMetQsAvvitato.MetodoKappaNonCoe.Suggerito
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_avvit_cks_1_CheckedChanged(sender As Object, e As EventArgs) Handles c_avvit_cks_1.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_avvit_cks_1.Checked = True Then
            m_mqs.MetAvvitatoDati.MetKappaSpirale = GeoPaloMetQsAvvitato.MetodoKappaNonCoe.Assegnato
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_avvit_cks_1_ck_ValueChanged(sender As Object, e As EventArgs) Handles c_avvit_cks_1_ck.ValueChanged
        If m_eventoff = True Then Exit Sub
        m_mqs.MetAvvitatoDati.CoefKappaAssegnatoSpirale = CDbl(c_avvit_cks_1_ck.Value)
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Spiral delta group, mirror of the shaft delta pair.
    ''' </summary>
    Private Sub c_avvit_cds_0_CheckedChanged(sender As Object, e As EventArgs) Handles c_avvit_cds_0.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_avvit_cds_0.Checked = True Then
            m_mqs.MetAvvitatoDati.MetDeltaSpirale = GeoPaloMetQsAvvitato.MetodoDeltaNonCoe.Suggerito
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_avvit_cds_1_CheckedChanged(sender As Object, e As EventArgs) Handles c_avvit_cds_1.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_avvit_cds_1.Checked = True Then
            m_mqs.MetAvvitatoDati.MetDeltaSpirale = GeoPaloMetQsAvvitato.MetodoDeltaNonCoe.Assegnato
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_avvit_cds_1_cd_ValueChanged(sender As Object, e As EventArgs) Handles c_avvit_cds_1_cd.ValueChanged
        If m_eventoff = True Then Exit Sub
        m_mqs.MetAvvitatoDati.CoefDeltaAssegnatoSpirale = CDbl(c_avvit_cds_1_cd.Value)
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' The shaft alpha choice has three options, Suggerito, Assegnato and DaSu, each handled by its
    ''' own button.
    ''' </summary>
    Private Sub c_avvit_ala_0_CheckedChanged(sender As Object, e As EventArgs) Handles c_avvit_ala_0.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_avvit_ala_0.Checked = True Then
            m_mqs.MetAvvitatoDati.MetAlfaAsta = GeoPaloMetQsAvvitato.MetodoAlfaCoe.Suggerito
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_avvit_ala_1_CheckedChanged(sender As Object, e As EventArgs) Handles c_avvit_ala_1.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_avvit_ala_1.Checked = True Then
            m_mqs.MetAvvitatoDati.MetAlfaAsta = GeoPaloMetQsAvvitato.MetodoAlfaCoe.Assegnato
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Assigned shaft alpha, stored unscaled whatever alpha option is active.
    ''' </summary>
    Private Sub c_avvit_ala_1_alfa_ValueChanged(sender As Object, e As EventArgs) Handles c_avvit_ala_1_alfa.ValueChanged
        If m_eventoff = True Then Exit Sub
        m_mqs.MetAvvitatoDati.CoefAlfaAssegnatoAsta = CDbl(c_avvit_ala_1_alfa.Value)
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_avvit_ala_2_CheckedChanged(sender As Object, e As EventArgs) Handles c_avvit_ala_2.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_avvit_ala_2.Checked = True Then
            m_mqs.MetAvvitatoDati.MetAlfaAsta = GeoPaloMetQsAvvitato.MetodoAlfaCoe.DaSu
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Spiral alpha group, same three options as the shaft group but written to MetAlfaSpirale.
    ''' </summary>
    Private Sub c_avvit_als_0_CheckedChanged(sender As Object, e As EventArgs) Handles c_avvit_als_0.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_avvit_als_0.Checked = True Then
            m_mqs.MetAvvitatoDati.MetAlfaSpirale = GeoPaloMetQsAvvitato.MetodoAlfaCoe.Suggerito
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_avvit_als_1_CheckedChanged(sender As Object, e As EventArgs) Handles c_avvit_als_1.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_avvit_als_1.Checked = True Then
            m_mqs.MetAvvitatoDati.MetAlfaSpirale = GeoPaloMetQsAvvitato.MetodoAlfaCoe.Assegnato
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_avvit_als_1_alfa_ValueChanged(sender As Object, e As EventArgs) Handles c_avvit_als_1_alfa.ValueChanged
        If m_eventoff = True Then Exit Sub
        m_mqs.MetAvvitatoDati.CoefAlfaAssegnatoSpirale = CDbl(c_avvit_als_1_alfa.Value)
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_avvit_als_2_CheckedChanged(sender As Object, e As EventArgs) Handles c_avvit_als_2.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_avvit_als_2.Checked = True Then
            m_mqs.MetAvvitatoDati.MetAlfaSpirale = GeoPaloMetQsAvvitato.MetodoAlfaCoe.DaSu
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Same pair as the earlier ZcSuD buttons, but for the MetAvvitatoDati settings, so each method
    ''' keeps its own choice.
    ''' </summary>
    Private Sub c_avvit_zc_0_CheckedChanged(sender As Object, e As EventArgs) Handles c_avvit_zc_0.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_avvit_zc_0.Checked = True Then
            m_mqs.MetAvvitatoDati.MetZcSuD = GeoPaloMetQsAvvitato.MetodoZcSuD.Nessuno
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_avvit_zc_1_CheckedChanged(sender As Object, e As EventArgs) Handles c_avvit_zc_1.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_avvit_zc_1.Checked = True Then
            m_mqs.MetAvvitatoDati.MetZcSuD = GeoPaloMetQsAvvitato.MetodoZcSuD.Utente
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_avvit_zc_1_zc_ValueChanged(sender As Object, e As EventArgs) Handles c_avvit_zc_1_zc.ValueChanged
        If m_eventoff = True Then Exit Sub
        ' Raw spinner value, kept in the model even while Nessuno is selected.
        m_mqs.MetAvvitatoDati.MetZcSuD0Rapporto = CDbl(c_avvit_zc_1_zc.Value)
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Switching this method follows the same sequence as the other title check boxes: flag,
    ''' suppressed refresh, rebuild, signal.
    ''' </summary>
    Private Sub c_busgi_tit_CheckedChanged(sender As Object, e As EventArgs) Handles c_busgi_tit.CheckedChanged
        If m_eventoff = True Then Exit Sub
        m_mqs.MetBustamanteGianeselliAttivo = c_busgi_tit.Checked
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_busgi_coe_ValueChanged(sender As Object, e As EventArgs) Handles c_busgi_coe.ValueChanged
        If m_eventoff = True Then Exit Sub
        m_mqs.MetBustamanteGianeselliCoef = CDbl(c_busgi_coe.Value)
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Indexes 1 to 6 map in order to CategoriaIA, IB, IIA, IIB, IIIA and IIIB; index 0 or no
    ''' selection gives DaClassificazione, so the combo's items must stay in this order.
    ''' </summary>
    Private Sub c_busgi_tp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_busgi_tp.SelectedIndexChanged
        If m_eventoff = True Then Exit Sub
        Select Case c_busgi_tp.SelectedIndex
            Case 1
                m_mqs.MetBustamanteGianeselliDati.CategoriaPalo = GeoPaloMetQsBustamanteGianeselli.TipoPalo.CategoriaIA
            Case 2
                m_mqs.MetBustamanteGianeselliDati.CategoriaPalo = GeoPaloMetQsBustamanteGianeselli.TipoPalo.CategoriaIB
            Case 3
                m_mqs.MetBustamanteGianeselliDati.CategoriaPalo = GeoPaloMetQsBustamanteGianeselli.TipoPalo.CategoriaIIA
            Case 4
                m_mqs.MetBustamanteGianeselliDati.CategoriaPalo = GeoPaloMetQsBustamanteGianeselli.TipoPalo.CategoriaIIB
            Case 5
                m_mqs.MetBustamanteGianeselliDati.CategoriaPalo = GeoPaloMetQsBustamanteGianeselli.TipoPalo.CategoriaIIIA
            Case 6
                m_mqs.MetBustamanteGianeselliDati.CategoriaPalo = GeoPaloMetQsBustamanteGianeselli.TipoPalo.CategoriaIIIB
            Case Else
                m_mqs.MetBustamanteGianeselliDati.CategoriaPalo = GeoPaloMetQsBustamanteGianeselli.TipoPalo.DaClassificazione
        End Select
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Index 1 is Sabbia and 2 Argilla; anything else, including no selection, becomes
    ''' DaClassificazione.
    ''' </summary>
    Private Sub c_busgi_tt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_busgi_tt.SelectedIndexChanged
        If m_eventoff = True Then Exit Sub
        Select Case c_busgi_tt.SelectedIndex
            Case 1
                m_mqs.MetBustamanteGianeselliDati.CategoriaTerreno = GeoPaloMetQsBustamanteGianeselli.TipoTerreno.Sabbia
            Case 2
                m_mqs.MetBustamanteGianeselliDati.CategoriaTerreno = GeoPaloMetQsBustamanteGianeselli.TipoTerreno.Argilla
            Case Else
                m_mqs.MetBustamanteGianeselliDati.CategoriaTerreno = GeoPaloMetQsBustamanteGianeselli.TipoTerreno.DaClassificazione
        End Select
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    Private Sub c_busgi_cp_ValueChanged(sender As Object, e As EventArgs) Handles c_busgi_cp.ValueChanged
        If m_eventoff = True Then Exit Sub
        ' Percentage spinner: 120 is stored as 1.2.
        m_mqs.MetBustamanteGianeselliDati.CoeffPortata = CDbl(Decimal.Divide(c_busgi_cp.Value, 100))
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Turns on each method whose tab page is present in c_tab.TabPages and turns off each method
    ''' whose page is absent; for example with only c_tab_meyer and c_tab_rocci present, only
    ''' MetMeyerhofAttivo and MetRocciaAttivo end up True.
    ''' </summary>
    Private Sub c_att_t_Click(sender As Object, e As EventArgs) Handles c_att_t.Click
        If m_eventoff = True Then Exit Sub
        ' Each of the fifteen checks pairs one tab page with one activation flag; adding a method
        ' needs a new pair here and a matching line in the deselect-all handler.
        If c_tab.TabPages.Contains(c_tab_asseg) = True Then
            m_mqs.MetAssegnatoAttivo = True
        Else
            m_mqs.MetAssegnatoAttivo = False
        End If
        If c_tab.TabPages.Contains(c_tab_gener) = True Then
            m_mqs.MetGeneraleAttivo = True
        Else
            m_mqs.MetGeneraleAttivo = False
        End If
        If c_tab.TabPages.Contains(c_tab_kulha) = True Then
            m_mqs.MetKulhavyAttivo = True
        Else
            m_mqs.MetKulhavyAttivo = False
        End If
        If c_tab.TabPages.Contains(c_tab_meyer) = True Then
            m_mqs.MetMeyerhofAttivo = True
        Else
            m_mqs.MetMeyerhofAttivo = False
        End If
        If c_tab.TabPages.Contains(c_tab_debee) = True Then
            m_mqs.MetDeBeerAttivo = True
        Else
            m_mqs.MetDeBeerAttivo = False
        End If
        If c_tab.TabPages.Contains(c_tab_reese) = True Then
            m_mqs.MetReeseAttivo = True
        Else
            m_mqs.MetReeseAttivo = False
        End If
        If c_tab.TabPages.Contains(c_tab_reone) = True Then
            m_mqs.MetReeseONeillAttivo = True
        Else
            m_mqs.MetReeseONeillAttivo = False
        End If
        If c_tab.TabPages.Contains(c_tab_meard) = True Then
            m_mqs.MetMeardiAttivo = True
        Else
            m_mqs.MetMeardiAttivo = False
        End If
        If c_tab.TabPages.Contains(c_tab_malfa) = True Then
            m_mqs.MetAlfaAttivo = True
        Else
            m_mqs.MetAlfaAttivo = False
        End If
        If c_tab.TabPages.Contains(c_tab_mbeta) = True Then
            m_mqs.MetBetaAttivo = True
        Else
            m_mqs.MetBetaAttivo = False
        End If
        If c_tab.TabPages.Contains(c_tab_busdo) = True Then
            m_mqs.MetBustamanteDoixAttivo = True
        Else
            m_mqs.MetBustamanteDoixAttivo = False
        End If
        If c_tab.TabPages.Contains(c_tab_asgit) = True Then
            m_mqs.MetAgiAttivo = True
        Else
            m_mqs.MetAgiAttivo = False
        End If
        If c_tab.TabPages.Contains(c_tab_rocci) = True Then
            m_mqs.MetRocciaAttivo = True
        Else
            m_mqs.MetRocciaAttivo = False
        End If
        If c_tab.TabPages.Contains(c_tab_avvit) = True Then
            m_mqs.MetAvvitatoAttivo = True
        Else
            m_mqs.MetAvvitatoAttivo = False
        End If
        If c_tab.TabPages.Contains(c_tab_busgi) = True Then
            m_mqs.MetBustamanteGianeselliAttivo = True
        Else
            m_mqs.MetBustamanteGianeselliAttivo = False
        End If

        ' All fifteen flags are written before the refresh, so CtrAggiornaAttivi sees the complete
        ' new state in one pass, and m_eventoff keeps the check boxes it updates from writing back
        ' one by one.
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Clears every activation flag, the same fifteen set by the handler above, whatever tabs are
    ''' present.
    ''' </summary>
    Private Sub c_att_n_Click(sender As Object, e As EventArgs) Handles c_att_n.Click
        If m_eventoff = True Then Exit Sub
        m_mqs.MetAssegnatoAttivo = False
        m_mqs.MetGeneraleAttivo = False
        m_mqs.MetKulhavyAttivo = False
        m_mqs.MetMeyerhofAttivo = False
        m_mqs.MetDeBeerAttivo = False
        m_mqs.MetReeseAttivo = False
        m_mqs.MetReeseONeillAttivo = False
        m_mqs.MetMeardiAttivo = False
        m_mqs.MetAlfaAttivo = False
        m_mqs.MetBetaAttivo = False
        m_mqs.MetBustamanteDoixAttivo = False
        m_mqs.MetAgiAttivo = False
        m_mqs.MetRocciaAttivo = False
        m_mqs.MetAvvitatoAttivo = False
        m_mqs.MetBustamanteGianeselliAttivo = False

        ' Refresh with events suppressed, as in the other activation handlers, so unchecked title
        ' boxes do not fire their own handlers.
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Indexes 0 to 3 map to Media, MediaPesata, Minima and Massima. Any other index leaves Metodo
    ''' unchanged, yet the report is still rebuilt and the change signalled.
    ''' </summary>
    Private Sub c_mcp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_mcp.SelectedIndexChanged
        If m_eventoff = True Then Exit Sub
        Select Case c_mcp.SelectedIndex
            Case 0
                m_mqs.Metodo = GeoPaloInsMetQs.MetCalPortata.Media
            Case 1
                m_mqs.Metodo = GeoPaloInsMetQs.MetCalPortata.MediaPesata
            Case 2
                m_mqs.Metodo = GeoPaloInsMetQs.MetCalPortata.Minima
            Case 3
                m_mqs.Metodo = GeoPaloInsMetQs.MetCalPortata.Massima
        End Select

        Me.CreaRelazioneWebCtr()
        Me.SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Opens the transfer-curve editor modally and takes its result only when the user confirms.
    ''' </summary>
    Private Sub c_cutr_Click(sender As Object, e As EventArgs) Handles c_cutr.Click
        If m_eventoff = True Then Exit Sub
        Dim dlg As FrmPaloCurveTrasfQs

        dlg = New FrmPaloCurveTrasfQs
        ' The dialog receives the result of Clone rather than the model's own object; the model
        ' field is reassigned only when the dialog closes with OK.
        dlg.QsDatiCurve = m_mqs.CTrCurve.Clone
        If dlg.ShowDialog() = DialogResult.OK Then
            m_mqs.CTrCurve = dlg.QsDatiCurve
            Me.CreaRelazioneWebCtr()
            Me.SegnalaDatoCambiato()
        End If
        ' Runs whichever way the dialog closed, since a form shown with ShowDialog is not disposed
        ' when it closes.
        dlg.Dispose()

    End Sub

    ''' <summary>
    ''' Changing the report tab only rebuilds the view; no m_mqs field is written, so
    ''' SegnalaDatoCambiato is not raised.
    ''' </summary>
    Private Sub c_webtab_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_webtab.SelectedIndexChanged
        If m_eventoff = True Then Exit Sub
        Me.CreaRelazioneWebCtr()

    End Sub


    ''' <summary>
    ''' The _sel check boxes of the reldes, relpor and relido groups are linked: checking any one
    ''' checks the other two. Unchecking changes nothing else and does not rebuild the report.
    ''' </summary>
    Private Sub c_reldes_sel_CheckedChanged(sender As Object, e As EventArgs) Handles c_reldes_sel.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_reldes_sel.Checked Then
            ' With m_eventoff set, the two sibling handlers return at once, so they skip their own
            ' linkage and the report is rebuilt once, here.
            m_eventoff = True
            c_relpor_sel.Checked = True
            c_relido_sel.Checked = True
            m_eventoff = False
            Me.CreaRelazioneWebCtr()
        End If
    End Sub

    ''' <summary>
    ''' The _gen check boxes follow the same linkage as the _sel ones, across the same three groups.
    ''' </summary>
    Private Sub c_reldes_gen_CheckedChanged(sender As Object, e As EventArgs) Handles c_reldes_gen.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_reldes_gen.Checked Then
            m_eventoff = True
            c_relpor_gen.Checked = True
            c_relido_gen.Checked = True
            m_eventoff = False
            Me.CreaRelazioneWebCtr()
        End If

    End Sub

    ''' <summary>
    ''' The _int options are not linked; they only rebuild the report, on both checking and
    ''' unchecking.
    ''' </summary>
    Private Sub c_reldes_int_CheckedChanged(sender As Object, e As EventArgs) Handles c_reldes_int.CheckedChanged
        If m_eventoff = True Then Exit Sub
        Me.CreaRelazioneWebCtr()
    End Sub

    ''' <summary>
    ''' Part of the _gen linkage: checking the relpor box also checks the reldes and relido boxes.
    ''' </summary>
    Private Sub c_relpor_gen_CheckedChanged(sender As Object, e As EventArgs) Handles c_relpor_gen.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_relpor_gen.Checked Then
            m_eventoff = True
            c_reldes_gen.Checked = True
            c_relido_gen.Checked = True
            m_eventoff = False

            Me.CreaRelazioneWebCtr()
        End If

    End Sub

    ''' <summary>
    ''' Part of the _sel linkage, seen from the relpor group.
    ''' </summary>
    Private Sub c_relpor_sel_CheckedChanged(sender As Object, e As EventArgs) Handles c_relpor_sel.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_relpor_sel.Checked Then
            m_eventoff = True
            c_reldes_sel.Checked = True
            c_relido_sel.Checked = True
            m_eventoff = False

            Me.CreaRelazioneWebCtr()
        End If

    End Sub

    Private Sub c_relpor_int_CheckedChanged(sender As Object, e As EventArgs) Handles c_relpor_int.CheckedChanged
        If m_eventoff = True Then Exit Sub
        Me.CreaRelazioneWebCtr()
    End Sub

    ''' <summary>
    ''' Independent option: it rebuilds in both states and touches no other box.
    ''' </summary>
    Private Sub c_relpor_ria_CheckedChanged(sender As Object, e As EventArgs) Handles c_relpor_ria.CheckedChanged
        If m_eventoff = True Then Exit Sub
        Me.CreaRelazioneWebCtr()
    End Sub

    ''' <summary>
    ''' Last member of the _gen linkage; together the three handlers keep all _gen boxes checked
    ''' once any is checked.
    ''' </summary>
    Private Sub c_relido_gen_CheckedChanged(sender As Object, e As EventArgs) Handles c_relido_gen.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_relido_gen.Checked Then
            m_eventoff = True
            c_reldes_gen.Checked = True
            c_relpor_gen.Checked = True
            m_eventoff = False
            Me.CreaRelazioneWebCtr()
        End If

    End Sub

    ''' <summary>
    ''' Last member of the _sel linkage, completing the three-way tie between the reldes, relpor and
    ''' relido boxes.
    ''' </summary>
    Private Sub c_relido_sel_CheckedChanged(sender As Object, e As EventArgs) Handles c_relido_sel.CheckedChanged
        If m_eventoff = True Then Exit Sub
        If c_relido_sel.Checked Then
            m_eventoff = True
            c_reldes_sel.Checked = True
            c_relpor_sel.Checked = True
            m_eventoff = False
            Me.CreaRelazioneWebCtr()
        End If

    End Sub

#End Region


End Class
