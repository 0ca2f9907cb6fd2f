' Connects the calculation panels of IperFondForm to the model held in m_db.Modello.Dati: method
' selectors for the Nc, Ng, shape, depth, inclination and seismic factors, numeric fields and
' spinners for sliding resistance, and the command queue's events. Every handler returns at once
' while m_evoff is True. The code that reloads controls from the model (CtrlAggiorna) runs with
' m_evoff set, so refreshing the controls never writes their values back into the model. Each
' model change is followed by DisAggiorna(False). Numeric text fields are checked by letting the
' model setter throw: the message goes to c_status_info and the edit is refused.
Imports MideVan
Imports MideVan.Geo
Imports MideVan.ProGeo

Partial Public Class IperFondForm
    Inherits Form

    ' ******************************************************************************
    ' VARIABILI PRIVATE
    ' ******************************************************************************

    ' ************************************************
    ' *********** EVENTI PANNELLO Capportante ***********
    ' ************************************************

    ' Fattore Nc
    Private Sub c_cal_cpd_mcnc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cal_cpd_mcnc.SelectedIndexChanged
        ' m_evoff is raised while controls are reloaded from the model; returning here keeps such
        ' a reload from storing the displayed index back into McCapPorDrenMcNc.
        If m_evoff Then Exit Sub
        ' Index 0 and any index not listed, including -1 when nothing is selected, store Nessuno.
        ' The list items must stay in the same order as the enum values 1 to 4.
        Select Case c_cal_cpd_mcnc.SelectedIndex
            Case 1
                m_db.Modello.Dati.McCapPorDrenMcNc = MCalFondSupFattoreNc.Reissner
            Case 2
                m_db.Modello.Dati.McCapPorDrenMcNc = MCalFondSupFattoreNc.Terzaghi
            Case 3
                m_db.Modello.Dati.McCapPorDrenMcNc = MCalFondSupFattoreNc.Meyerhof
            Case 4
                m_db.Modello.Dati.McCapPorDrenMcNc = MCalFondSupFattoreNc.StaggZienkiewicz
            Case Else
                m_db.Modello.Dati.McCapPorDrenMcNc = MCalFondSupFattoreNc.Nessuno
        End Select
        ' Runs for every index, the Nessuno fallback included, so the display follows the selector
        ' even when no method is chosen.
        DisAggiorna(False)
    End Sub

    ' Fattore Ng
    Private Sub c_cal_cpd_mcng_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cal_cpd_mcng.SelectedIndexChanged
        If m_evoff Then Exit Sub
        ' Five methods map to indices 1 to 5; index 0, -1 and 6 or more store Nessuno, so the list
        ' items must stay in this Case order.
        Select Case c_cal_cpd_mcng.SelectedIndex
            Case 1
                m_db.Modello.Dati.McCapPorDrenMcNg = MCalFondSupFattoreNg.Terzaghi
            Case 2
                m_db.Modello.Dati.McCapPorDrenMcNg = MCalFondSupFattoreNg.Meyerhof
            Case 3
                m_db.Modello.Dati.McCapPorDrenMcNg = MCalFondSupFattoreNg.Vesic
            Case 4
                m_db.Modello.Dati.McCapPorDrenMcNg = MCalFondSupFattoreNg.BrinchHansen
            Case 5
                m_db.Modello.Dati.McCapPorDrenMcNg = MCalFondSupFattoreNg.StaggZienkiewicz
            Case Else
                m_db.Modello.Dati.McCapPorDrenMcNg = MCalFondSupFattoreNg.Nessuno
        End Select
        DisAggiorna(False)
    End Sub

    ' Forma fondazione
    Private Sub c_cal_cpd_mcforma_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cal_cpd_mcforma.SelectedIndexChanged
        If m_evoff Then Exit Sub
        ' There are three methods here. Index 4 and above fall to Nessuno.
        Select Case c_cal_cpd_mcforma.SelectedIndex
            Case 1
                m_db.Modello.Dati.McCapPorDrenMcForma = MCalFondSupFattoriForma.Terzaghi
            Case 2
                m_db.Modello.Dati.McCapPorDrenMcForma = MCalFondSupFattoriForma.Meyerhof
            Case 3
                m_db.Modello.Dati.McCapPorDrenMcForma = MCalFondSupFattoriForma.DeBeer
            Case Else
                m_db.Modello.Dati.McCapPorDrenMcForma = MCalFondSupFattoriForma.Nessuno
        End Select
        DisAggiorna(False)
    End Sub

    ' Profondita fondazione
    Private Sub c_cal_cpd_mcapprof_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cal_cpd_mcapprof.SelectedIndexChanged
        If m_evoff Then Exit Sub
        ' There are only two methods. Any index above 2 stores Nessuno.
        Select Case c_cal_cpd_mcapprof.SelectedIndex
            Case 1
                m_db.Modello.Dati.McCapPorDrenMcApprofondimento = MCalFondSupFattoriProfondita.Meyerhof
            Case 2
                m_db.Modello.Dati.McCapPorDrenMcApprofondimento = MCalFondSupFattoriProfondita.BrinchHansen
            Case Else
                m_db.Modello.Dati.McCapPorDrenMcApprofondimento = MCalFondSupFattoriProfondita.Nessuno
        End Select
        DisAggiorna(False)
    End Sub

    ' Inclinazione carico
    Private Sub c_cal_cpd_mcicar_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cal_cpd_mcicar.SelectedIndexChanged
        If m_evoff Then Exit Sub
        ' Two methods sit at indices 1 and 2; every other index, -1 included, stores Nessuno.
        Select Case c_cal_cpd_mcicar.SelectedIndex
            Case 1
                m_db.Modello.Dati.McCapPorDrenMcInclinazioneCarico = MCalFondSupFattoriIncliCar.Meyerhof
            Case 2
                m_db.Modello.Dati.McCapPorDrenMcInclinazioneCarico = MCalFondSupFattoriIncliCar.Vesic
            Case Else
                m_db.Modello.Dati.McCapPorDrenMcInclinazioneCarico = MCalFondSupFattoriIncliCar.Nessuno
        End Select
        DisAggiorna(False)
    End Sub

    ' Inclinazione fondazione
    Private Sub c_cal_cpd_mcifon_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cal_cpd_mcifon.SelectedIndexChanged
        If m_evoff Then Exit Sub
        ' Same two-method mapping as the load inclination selector, with BrinchHansen at index 1
        ' and Vesic at index 2.
        Select Case c_cal_cpd_mcifon.SelectedIndex
            Case 1
                m_db.Modello.Dati.McCapPorDrenMcInclinazioneFondazione = MCalFondSupFattoriIncliFon.BrinchHansen
            Case 2
                m_db.Modello.Dati.McCapPorDrenMcInclinazioneFondazione = MCalFondSupFattoriIncliFon.Vesic
            Case Else
                m_db.Modello.Dati.McCapPorDrenMcInclinazioneFondazione = MCalFondSupFattoriIncliFon.Nessuno
        End Select
        DisAggiorna(False)
    End Sub

    ' Inclinazione terreno
    Private Sub c_cal_cpd_mciter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cal_cpd_mciter.SelectedIndexChanged
        If m_evoff Then Exit Sub
        ' Index 1 is BrinchHansen and index 2 is Vesic, matching the foundation inclination list;
        ' anything else stores Nessuno.
        Select Case c_cal_cpd_mciter.SelectedIndex
            Case 1
                m_db.Modello.Dati.McCapPorDrenMcInclinazioneTerreno = MCalFondSupFattoriIncliTer.BrinchHansen
            Case 2
                m_db.Modello.Dati.McCapPorDrenMcInclinazioneTerreno = MCalFondSupFattoriIncliTer.Vesic
            Case Else
                m_db.Modello.Dati.McCapPorDrenMcInclinazioneTerreno = MCalFondSupFattoriIncliTer.Nessuno
        End Select
        DisAggiorna(False)
    End Sub

    ' Tipo sisma
    Private Sub c_cal_cpd_mcsis_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cal_cpd_mcsis.SelectedIndexChanged
        If m_evoff Then Exit Sub
        ' Index 1 is PaolucciPecker and index 2 is MaugeriNovita; index 0 or no selection turns
        ' the seismic factor off with Nessuno.
        Select Case c_cal_cpd_mcsis.SelectedIndex
            Case 1
                m_db.Modello.Dati.McCapPorDrenMcSisma = MCalFondSupFattoriSisma.PaolucciPecker
            Case 2
                m_db.Modello.Dati.McCapPorDrenMcSisma = MCalFondSupFattoriSisma.MaugeriNovita
            Case Else
                m_db.Modello.Dati.McCapPorDrenMcSisma = MCalFondSupFattoriSisma.Nessuno
        End Select
        DisAggiorna(False)
    End Sub

    ' Macro Brinch Hansen Vesic
    Private Sub c_cal_cpd_mcbrv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cal_cpd_mcbrv.Click

        If m_evoff Then Exit Sub
        ' The model sets its group of method fields in one call. The combos are then reloaded from
        ' the model instead of being changed one by one here.
        m_db.Modello.Dati.McCapPorDrenImpostaBrinchHansenVesic()
        ' Raised before CtrlAggiorna so that any SelectedIndexChanged events raised during the
        ' reload return at once instead of writing each index back into the model.
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(False)
        ' Cleared only after both calls return. If CtrlAggiorna or DisAggiorna throws, m_evoff
        ' stays True and every guarded handler in the form keeps returning early.
        m_evoff = False

    End Sub

    ' Macro Meyerhof
    Private Sub c_cal_cpd_mcmey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cal_cpd_mcmey.Click

        If m_evoff Then Exit Sub
        ' Same sequence as the Brinch Hansen Vesic macro, applied to the model's Meyerhof preset.
        m_db.Modello.Dati.McCapPorDrenImpostaMeyerhof()
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(False)
        m_evoff = False

    End Sub


    ' Macro Stagg Zienkiewicz
    Private Sub c_cal_cpd_mcroc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cal_cpd_mcroc.Click

        If m_evoff Then Exit Sub
        ' Same sequence again, applied to the model's Stagg Zienkiewicz preset.
        m_db.Modello.Dati.McCapPorDrenImpostaStaggZienkiewicz()
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(False)
        m_evoff = False

    End Sub

    ' ************************************************
    ' *********** EVENTI PANNELLO Scivolamento ***********
    ' ************************************************

    ' Kd' angolo di attrito alla base
    Private Sub c_cal_rs_badf_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_cal_rs_badf.ISNumTextChanging
        If m_evoff Then Exit Sub
        ' ConsentiModifica is set only when the model setter returned. If the setter throws, the
        ' model has refused the value and the control is told to refuse it too.
        Try
            ' The model is written first, and the control's acceptance depends only on whether
            ' this write throws.
            m_db.Modello.Dati.McResScoBaseDeltaSuFi = e.ValoreNuovo
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Follows an accepted edit. It has no m_evoff check, so DisAggiorna runs whenever the control
    ''' raises this event.
    ''' </summary>
    Private Sub c_cal_rs_badf_ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_cal_rs_badf.ISNumTextChanged
        DisAggiorna(False)
    End Sub

    ' Ka' adesione suolo
    Private Sub c_cal_rs_baac_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_cal_rs_baac.ISNumTextChanging
        If m_evoff Then Exit Sub
        Try
            ' Same accept-or-refuse rule as the base friction field: a throw from this setter
            ' rejects the typed value and puts the message in the status bar.
            m_db.Modello.Dati.McResScoBaseAderenzaSuCoe = e.ValoreNuovo
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Refresh after the adhesion value has been accepted, with no m_evoff guard.
    ''' </summary>
    Private Sub c_cal_rs_baac_ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_cal_rs_baac.ISNumTextChanged
        DisAggiorna(False)
    End Sub

    ' Ka' adesione suolo/suolo
    Private Sub c_cal_rs_baas_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_cal_rs_baas.ISNumTextChanging
        If m_evoff Then Exit Sub
        Try
            ' Soil-to-soil adhesion follows the same rule: the setter's exception decides whether
            ' the control keeps the new text.
            m_db.Modello.Dati.McResScoBaseAderenzaSuSu = e.ValoreNuovo
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub
    Private Sub c_cal_rs_baas_ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_cal_rs_baas.ISNumTextChanged
        DisAggiorna(False)
    End Sub

    ' Ka partecipazione parete
    Private Sub c_cal_rs_kap_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cal_rs_kap.ValueChanged
        If m_evoff Then Exit Sub
        Try
            ' The control holds a percentage and the model a fraction: a value of 50 is stored as
            ' 0.5. A setter failure is swallowed with no message and the control is not reset, yet
            ' DisAggiorna still runs.
            m_db.Modello.Dati.McResScoParetiCoefKaScorrimento = CDbl(c_cal_rs_kap.Value / 100)
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    ' Ka' angolo attrito base parete
    Private Sub c_cal_rs_kadf_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_cal_rs_kadf.ISNumTextChanging
        If m_evoff Then Exit Sub
        Try
            ' Same accept-or-refuse rule as the other numeric fields, here for the friction ratio
            ' paired with the Ka wall share.
            m_db.Modello.Dati.McResScoParetiDeltaSuFiKaScorrimento = e.ValoreNuovo
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub
    Private Sub c_cal_rs_kadf_ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_cal_rs_kadf.ISNumTextChanged
        DisAggiorna(False)
    End Sub

    ' Kp partecipazione parete
    Private Sub c_cal_rs_kpp_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_cal_rs_kpp.ValueChanged
        If m_evoff Then Exit Sub
        Try
            ' Percentage to fraction again: a value of 25 stores 0.25. Any exception from the
            ' setter is ignored, and DisAggiorna still runs.
            m_db.Modello.Dati.McResScoParetiCoefKpScorrimento = CDbl(c_cal_rs_kpp.Value / 100)
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    ' Kp' angolo attrito base
    Private Sub c_cal_rs_kpdf_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_cal_rs_kpdf.ISNumTextChanging
        If m_evoff Then Exit Sub
        Try
            ' Friction ratio paired with the Kp wall share; a throwing setter refuses the edit and
            ' shows why.
            m_db.Modello.Dati.McResScoParetiDeltaSuFiKpScorrimento = e.ValoreNuovo
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub
    Private Sub c_cal_rs_kpdf_ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_cal_rs_kpdf.ISNumTextChanged
        DisAggiorna(False)
    End Sub

    ' ************************************************
    ' *********** EVENTI COMANDI ***********
    ' ************************************************

    Private Sub c_cmd_coda_IsCmdEseguito(ByVal sender As System.Object, ByVal e As MideVan.AppCodaComandi.AppComandoEventArgs) Handles c_cmd_coda.IsCmdEseguito
        ' After a queued command has run, all controls are reloaded from the model under m_evoff,
        ' and then the display is refreshed.
        If m_evoff Then Exit Sub
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(False)
        m_evoff = False
    End Sub

    Private Sub c_cmd_coda_IsCmdRichiesta(ByVal sender As System.Object, ByVal e As MideVan.AppCodaComandi.AppRichiestaEventArgs) Handles c_cmd_coda.IsCmdRichiesta
        ' If m_evoff is already set, this request is dropped and the prompt keeps its previous
        ' text and visibility.
        If m_evoff Then Exit Sub
        ' Kept set while the toolbar's text and visibility change, so guarded handlers ignore any
        ' events raised meanwhile.
        m_evoff = True
        ' Controlli visualizzazione
        If e.Titolo = String.Empty AndAlso e.Testo = String.Empty Then
            c_tool_inp_lab.Text = "Nessun comando attivo."
            c_tool_inp_txt.Text = String.Empty
        Else
            c_tool_inp_lab.Text = e.Testo
            ' The existing input is selected rather than cleared, so the next keystroke replaces
            ' it but the old value is still visible.
            c_tool_inp_txt.SelectAll()
        End If
        ' With Numero at zero or less the prompt is hidden, even though its label text was already
        ' set above.
        If c_cmd_coda.Numero > 0 Then
            c_tool_inp_lab.Visible = True
            c_tool_inp_txt.Visible = True
            ' Mono's ToolStripPanel fits a strip to its items only when it lays out its row, not
            ' when the prompt shows: the toolbar takes the width of its items here.
            c_tool.Width = c_tool.PreferredSize.Width
            ' Focus comes after the resize, so typing goes straight into the prompt once it is
            ' visible.
            c_tool_inp_txt.Focus()
        Else
            c_tool_inp_lab.Visible = False
            c_tool_inp_txt.Visible = False
        End If
        m_evoff = False
    End Sub

End Class
