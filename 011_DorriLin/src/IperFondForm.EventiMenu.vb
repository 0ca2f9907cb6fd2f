' Event handlers of the main form. Edits in the case panels and calculation options are written
' straight into m_db.Modello.Dati, indexed by the row selected in the c_cas grid when the value
' belongs to a case, and are then followed by DisAggiorna. Menu items, toolbar buttons, the input
' box and the drawing's context menu delegate to the form's Ctrl routines or start commands in the
' queue c_cmd_coda. The toolbar case combo is owner-drawn from m_db.Modello.Risultati. The shared
' flag m_evoff is raised around every refresh done by code so that change events fired while
' controls are reloaded return early instead of writing back into the model.
Imports MideVan
Partial Public Class IperFondForm
    Inherits System.Windows.Forms.Form

    '***********************************************************************************************
    ' EVENTI MENU
    '***********************************************************************************************
#Region "Eventi menu"

#Region "Eventi menu Casi ter"

    '-----------------------------------------------------------------------------------------------
    ' Evento: in simbolo usa fs
    '-----------------------------------------------------------------------------------------------
    Private Sub c_cas_ter_usa_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                        c_cas_ter_usa.CheckedChanged
        ' Returns at once while m_evoff is set. The wizard and the combo handlers raise it around
        ' their own refreshes, so values loaded into controls by code are not written back into
        ' the model.
        If m_evoff Then Exit Sub
        ' GriSelRig is the selected row of the cases grid and serves as the case index for every
        ' per-case property in this and the following regions. A negative value means no case is
        ' selected, so there is nothing to write.
        If c_cas.GriSelRig < 0 Then Exit Sub
        ' An exception from the model setter is caught here, so the DisAggiorna call below runs
        ' whether or not the assignment succeeded.
        Try
            m_db.Modello.Dati.CasUsaFsTer(c_cas.GriSelRig) = c_cas_ter_usa.Checked
        Catch ex As Exception
        End Try
        ' DisAggiorna is called only after the model has been written, so what it produces
        ' reflects the new flag.
        DisAggiorna(False)
    End Sub

    ''' <summary>
    ''' Same sequence as the flag above, for a numeric value: guard, selected-row check, store the
    ''' control's Value in the per-case array, redraw. The other numeric handlers of this region and
    ''' of the two regions that follow differ only in the control they read and the model property
    ''' they write.
    ''' </summary>
    Private Sub c_cas_ter_gfi_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                            c_cas_ter_gfi.ValueChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasFsTerGammaFi(c_cas.GriSelRig) = c_cas_ter_gfi.Value
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    Private Sub c_cas_ter_gcoe_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                            c_cas_ter_gcoe.ValueChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasFsTerGammaCoe(c_cas.GriSelRig) = c_cas_ter_gcoe.Value
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    Private Sub c_cas_ter_gsu_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                            c_cas_ter_gsu.ValueChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasFsTerGammaSu(c_cas.GriSelRig) = c_cas_ter_gsu.Value
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    Private Sub c_cas_ter_gqu_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                            c_cas_ter_gqu.ValueChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasFsTerGammaQu(c_cas.GriSelRig) = c_cas_ter_gqu.Value
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    Private Sub c_cas_ter_ggam_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                            c_cas_ter_ggam.ValueChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasFsTerGammaGt(c_cas.GriSelRig) = c_cas_ter_ggam.Value
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

#End Region
#Region "Eventi menu Casi fon"

    '-----------------------------------------------------------------------------------------------
    ' Evento: in simbolo usa fs
    '-----------------------------------------------------------------------------------------------
    Private Sub c_cas_fon_usa_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                        c_cas_fon_usa.CheckedChanged
        ' Same sequence for the per-case flag CasUsaFsFondSup. The numeric handlers after it store
        ' into CasFsFondGammaRv, CasFsFondGammaRh and CasFsFondGammaRe of the selected case.
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasUsaFsFondSup(c_cas.GriSelRig) = c_cas_fon_usa.Checked
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    Private Sub c_cas_fon_grv_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                            c_cas_fon_grv.ValueChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasFsFondGammaRv(c_cas.GriSelRig) = c_cas_fon_grv.Value
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    Private Sub c_cas_fon_grh_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                            c_cas_fon_grh.ValueChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasFsFondGammaRh(c_cas.GriSelRig) = c_cas_fon_grh.Value
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    Private Sub c_cas_fon_gre_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                            c_cas_fon_gre.ValueChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasFsFondGammaRe(c_cas.GriSelRig) = c_cas_fon_gre.Value
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

#End Region
#Region "Eventi menu Casi equ"

    '-----------------------------------------------------------------------------------------------
    ' Evento: in simbolo usa fs
    '-----------------------------------------------------------------------------------------------
    Private Sub c_cas_equ_usa_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                        c_cas_equ_usa.CheckedChanged
        ' Same sequence for the per-case flag CasUsaFsEquIdr. The two numeric handlers after it
        ' store into CasFsEquIdrGammaRequ and CasFsEquIdrGammaRupl.
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasUsaFsEquIdr(c_cas.GriSelRig) = c_cas_equ_usa.Checked
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    Private Sub c_cas_equ_equ_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                            c_cas_equ_equ.ValueChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasFsEquIdrGammaRequ(c_cas.GriSelRig) = c_cas_equ_equ.Value
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    Private Sub c_cas_equ_upl_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                            c_cas_equ_upl.ValueChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasFsEquIdrGammaRupl(c_cas.GriSelRig) = c_cas_equ_upl.Value
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

#End Region
#Region "Eventi menu Casi sis"

    '-----------------------------------------------------------------------------------------------
    ' Evento: attiva/disattiva sisma
    '-----------------------------------------------------------------------------------------------
    Private Sub c_cas_sis_usa_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                        c_cas_sis_usa.CheckedChanged
        ' Only sets CasSismaAttivo for the selected case. The coefficients themselves are written
        ' by the khx/khy fields or by the wizard below.
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasSismaAttivo(c_cas.GriSelRig) = c_cas_sis_usa.Checked
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    '-----------------------------------------------------------------------------------------------
    ' Evento: wizard
    '-----------------------------------------------------------------------------------------------
    Private Sub c_cas_sis_wiz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                        c_cas_sis_wiz.Click
        ' This click handler has no m_evoff test, unlike the value-change handlers, but it still
        ' needs a selected case.
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            Dim frm As EstFrmPrineraNTC18ParSpe
            ' The dialog is modal with this form as owner. The model is only changed when it
            ' returns OK.
            frm = New EstFrmPrineraNTC18ParSpe
            If frm.ShowDialog(Me) = DialogResult.OK Then
                ' Full route, taken when both categories were chosen. CasImpostaNTC18SismaKh
                ' receives the categories and one pair of dialog values. A case whose name
                ' contains "sld" in any letter case, for example "Sisma SLD", gets the SLE pair
                ' SpeSLEF0/SpeSLEAg. Every other name gets the SLU pair SpeSLUF0/SpeSLUAg.
                If frm.SpeCategoriaTopografica <> NorNTC17gen18.CategoriaTopografica.Indefinita AndAlso _
                   frm.SpeCategoriaSottosuolo <> NorNTC17gen18.CategoriaSottosuolo.Indefinita Then
                    ' calcolo con il wizard prinera completo
                    If m_db.Modello.Dati.CasNome(c_cas.GriSelRig).IndexOf("sld", System.StringComparison.CurrentCultureIgnoreCase) >= 0 Then
                        m_db.Modello.Dati.CasImpostaNTC18SismaKh(c_cas.GriSelRig, _
                                                                 frm.SpeCategoriaTopografica, _
                                                                 frm.SpeCategoriaSottosuolo, _
                                                                 frm.SpeSLEF0, frm.SpeSLEAg, _
                                                                 1#, 1#)
                    Else
                        m_db.Modello.Dati.CasImpostaNTC18SismaKh(c_cas.GriSelRig, _
                                                                 frm.SpeCategoriaTopografica, _
                                                                 frm.SpeCategoriaSottosuolo, _
                                                                 frm.SpeSLUF0, frm.SpeSLUAg, _
                                                                 1#, 1#)
                    End If
                Else
                    ' calcolo con i parametri sintetici
                    Dim coem As Double
                    Dim ag As Double
                    Dim vbb As Double
                    Dim catsot As NorNTC17gen18.CategoriaSottosuolo
                    Dim khx As Double ' coefficiente sismico
                    Dim cste As Double ' coeff. sottosuolo

                    ' imposta parametri generici e riferimento SLU
                    coem = frm.SpeCoeAmplificazioneTopografica
                    ' Fallback route, taken when either category is undefined. The SLU coefficient
                    ' and acceleration are loaded first and replaced by the SLE ones only for
                    ' cases whose name contains "sld", matching the choice made in the full route.
                    cste = frm.SpeSLUCoeAmplificazioneSottosuolo
                    ag = frm.SpeSLUAg

                    ' correzione se sisma stabilita
                    If m_db.Modello.Dati.CasNome(c_cas.GriSelRig).IndexOf("sld", System.StringComparison.CurrentCultureIgnoreCase) >= 0 Then
                        cste = frm.SpeSLECoeAmplificazioneSottosuolo
                        ag = frm.SpeSLEAg
                    End If

                    ' determina categoria stabilita
                    catsot = NorNTC17gen18.CategoriaSottosuolo.A
                    ' The soil category here is derived only from the amplification coefficient:
                    ' exactly 1 gives A, any other value gives C. So 1.0 yields A, while 1.2 or
                    ' 0.9 yield C.
                    If cste <> 1 Then
                        catsot = NorNTC17gen18.CategoriaSottosuolo.C
                    End If

                    ' calcola coefficienti e imposta sisma
                    vbb = NorNTC17gen18.CoefBetaEsseCap7p11pI(ag, catsot)
                    khx = UMis.ConvertiAccelerazione(ag, UMis.UnitaAccelerazione.MetroAlSecondo2, UMis.UnitaAccelerazione.Gn)
                    khx *= vbb
                    m_db.Modello.Dati.CasSismaKhX(c_cas.GriSelRig) = khx
                    m_db.Modello.Dati.CasSismaKhY(c_cas.GriSelRig) = khx
                End If
            End If
        Catch ex As Exception
        End Try
        ' Runs whether the dialog was accepted, cancelled or threw. m_evoff is held while
        ' CtrlAggiorna reloads the controls from the model, so the khx/khy handlers and the others
        ' above do not write those values back. It is lowered only after the redraw.
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(False)
        m_evoff = False
    End Sub

    '-----------------------------------------------------------------------------------------------
    ' Evento: cambio di stato (non definitivo) di sisma x
    '-----------------------------------------------------------------------------------------------
    Private Sub c_cas_sis_khx_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles _
                                                                            c_cas_sis_khx.ISNumTextChanging
        ' Fires while the number is still being edited. The candidate value is stored in the model
        ' at once, and the model setter acts as the validator. If it throws, ConsentiModifica =
        ' False rejects the edit and the exception message is shown in the status bar.
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasSismaKhX(c_cas.GriSelRig) = e.ValoreNuovo
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------------
    ' Evento: cambio di stato (definitivo) di sisma x
    '-----------------------------------------------------------------------------------------------
    Private Sub c_cas_sis_khx_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                            c_cas_sis_khx.ISNumTextChanged
        ' Only redraws, because the value was already stored by the Changing handler. This handler
        ' does not test m_evoff.
        DisAggiorna(False)
    End Sub

    '-----------------------------------------------------------------------------------------------
    ' Evento: cambio di stato (non definitivo) di sisma y
    '-----------------------------------------------------------------------------------------------
    Private Sub c_cas_sis_khy_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles _
                                                                            c_cas_sis_khy.ISNumTextChanging
        ' Same validation through the setter as for khx, applied to CasSismaKhY of the selected
        ' case.
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasSismaKhY(c_cas.GriSelRig) = e.ValoreNuovo
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------------
    ' Evento: cambio di stato (definitivo) di sisma y
    '-----------------------------------------------------------------------------------------------
    Private Sub c_cas_sis_khy_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                            c_cas_sis_khy.ISNumTextChanged
        DisAggiorna(False)
    End Sub

#End Region
#Region "Eventi menu file"

    ''' <summary>
    ''' File menu items are thin wrappers. The toolbar buttons further down call the same Ctrl
    ''' routines, so a change of behaviour belongs in those routines and affects both.
    ''' </summary>
    Private Sub c_menu_file_nuovo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_file_nuovo.Click
        CtrlNuovoFile()
    End Sub
    Private Sub c_menu_file_apri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_file_apri.Click
        CtrlApriFile()
    End Sub
    Private Sub c_menu_file_salva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_file_salva.Click
        CtrlSalvaFile()
    End Sub
    Private Sub c_menu_file_salva_cn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_file_salva_cn.Click
        CtrlSalvaFileConNome()
    End Sub
    Private Sub c_menu_file_crearel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_file_crearel.Click
        CtrlSalvaRelazione()
    End Sub
    Private Sub c_menu_file_saltut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_file_saltut.Click
        CtrlSalvaTutto()
    End Sub
    Private Sub c_menu_file_stampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_file_stampa.Click
        CtrlStampa()
    End Sub
    Private Sub c_menu_file_antestam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_file_antestam.Click
        CtrlAnteprimaStampa()
    End Sub
    Private Sub c_menu_file_impdol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_file_impdol.Click
        CtrlImportaPrinera()
    End Sub
    Private Sub c_menu_file_aggdol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_file_aggdol.Click
        CtrlAggiornaPrinera()
    End Sub
    Private Sub c_menu_file_esci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_file_esci.Click
        ' Close starts the form's normal closing sequence, so any FormClosing handling the form
        ' has still applies.
        Me.Close()
    End Sub

#End Region
#Region "Eventi menu modifica"

    Private Sub c_menu_mod_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                            c_menu_mod.DropDownOpening
        ' Recomputed each time the menu opens, so the paste item follows whatever
        ' AppuntiRecuperabili reports at that moment.
        c_menu_mod_incollamod.Enabled = AppuntiRecuperabili()
    End Sub
    Private Sub c_menu_mod_copiamod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_mod_copiamod.Click
        CtrlAppuntiCopia()
    End Sub
    Private Sub c_menu_mod_incollamod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_mod_incollamod.Click
        CtrlAppuntiIncolla()
    End Sub
    Private Sub c_menu_mod_cas_wiz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_mod_cas_wiz.Click
        CtrlWizardCasi()
    End Sub
    Private Sub ModificaCasiDiCalcoloToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                                            ModificaCasiDiCalcoloToolStripMenuItem.Click
        CtrlEditaCasi()
    End Sub

#End Region
#Region "Eventi implementazioni"

    Private Sub c_menu_imp_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_imp.DropDownOpening
        ' Both undo items are enabled only while the command queue holds at least one command
        ' (Numero > 0).
        If c_cmd_coda.Numero > 0 Then
            c_menu_imp_cmdannult.Enabled = True
            c_menu_imp_cmdanntut.Enabled = True
        Else
            c_menu_imp_cmdannult.Enabled = False
            c_menu_imp_cmdanntut.Enabled = False
        End If
    End Sub

    Private Sub c_menu_imp_opzioni_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_imp_opzioni.Click
        CtrlOpzioni()
    End Sub
    Private Sub c_menu_imp_opzrel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_imp_opzrel.Click
        CtrlOpzioniRelazione()
    End Sub
    Private Sub c_menu_imp_opzdol3d_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_imp_opzdol3d.Click
        CtrlOpzioniPrinera()
    End Sub
    Private Sub c_menu_imp_cmdannult_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_imp_cmdannult.Click
        ' The count is checked again on click, independently of the enabled state set when the
        ' menu opened, so ChiudiOAnnulla and AnnullaTutto are only called on a non-empty queue.
        If c_cmd_coda.Numero > 0 Then
            c_cmd_coda.ChiudiOAnnulla(True)
        End If
    End Sub
    Private Sub c_menu_imp_cmdanntut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_imp_cmdanntut.Click
        If c_cmd_coda.Numero > 0 Then
            c_cmd_coda.AnnullaTutto(True)
        End If
    End Sub

#End Region
#Region "Eventi menu informazioni"

    Private Sub c_menu_info_manu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_info_manu.Click
        ' Opens the manual by file name through g_dp. The toolbar info button makes the same call.
        g_dp.ApriManualePDF("pg_ipf_manuale.pdf")
    End Sub
    Private Sub c_menu_info_cont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_info_cont.Click
        Dim str As String
        str = "Calcolo della capacità portante di una fondazione superficiale in stratigrafia eterogenea."
        ' The fixed description text is passed to g_dp together with this form as owner.
        g_dp.ApriInformazioni(str, Me)
    End Sub
    Private Sub c_menu_info_ifas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                        c_menu_info_ifas.Click
        ' Passes c_salvafile and a delegate to this form's SalvaFile, so the callee can invoke the
        ' form's own save routine.
        g_dp.ApriInvioEMailPerAssistenza(Me, c_salvafile, AddressOf SalvaFile)
    End Sub

#End Region
#Region "Eventi click pulsanti"

    ''' <summary>
    ''' Each toolbar button calls the same routine as its matching menu item.
    ''' </summary>
    Private Sub c_tool_nuovo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_nuovo.Click
        CtrlNuovoFile()
    End Sub
    Private Sub c_tool_apri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_apri.Click
        CtrlApriFile()
    End Sub
    Private Sub c_tool_salva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_salva.Click
        CtrlSalvaFile()
    End Sub
    Private Sub c_tool_stampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_stampa.Click
        CtrlStampa()
    End Sub
    Private Sub c_tool_copia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_copia.Click
        CtrlAppuntiCopia()
    End Sub
    Private Sub c_tool_incolla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_incolla.Click
        CtrlAppuntiIncolla()
    End Sub
    Private Sub c_tool_info_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_info.Click
        g_dp.ApriManualePDF("pg_ipf_manuale.pdf")
    End Sub

#End Region
#Region "Eventi tastiera e mouse"

    Private Sub c_tool_inp_txt_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles c_tool_inp_txt.KeyDown
        If m_evoff Then Exit Sub
        ' Forwards every key, with the current text of the input box, to the command queue and
        ' leaves its interpretation to DatiKeyDown.
        c_cmd_coda.DatiKeyDown(sender, e, c_tool_inp_txt.Text)
    End Sub
    Private Sub c_tool_inp_txt_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles c_tool_inp_txt.KeyPress
        If m_evoff Then Exit Sub
        ' Character code 27 is Escape. It closes or cancels the current command when the queue is
        ' not empty, like the undo-last menu item.
        If Asc(e.KeyChar) = 27 Then
            If c_cmd_coda.Numero > 0 Then
                c_cmd_coda.ChiudiOAnnulla(True)
            End If
        End If
    End Sub

#End Region
#Region "Eventi toolbar combo caso"

    Private Sub c_tool_cd_cmb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_cd_cmb.SelectedIndexChanged
        If m_evoff Then Exit Sub
        ' The guard above stops this handler from re-entering when the selection is changed by
        ' code. m_evoff then stays raised for the whole update, so events triggered by activating
        ' the grid row and by CtrlAggiorna are ignored.
        m_evoff = True
        Dim ris As IndiciCaso
        ris = CType(c_tool_cd_cmb.SelectedItem, IndiciCaso)
        If Not ris Is Nothing Then
            ' Each combo item carries a zero-based case index (Caso), used here as the grid row to
            ' activate. Focus is then put back on the combo.
            c_cas.GriAttivaRiga(ris.Caso)
            c_tool_cd_cmb.Focus()
        End If
        ' Controls and drawing are refreshed even when no item is selected.
        CtrlAggiorna()
        Disegna(False)
        m_evoff = False
    End Sub


    ''' <summary>
    ''' Owner-draw routine for the case combo. Each item is painted as a pass/fail circle followed
    ''' by one tab-separated line of safety factors read from the results for that item's case, load
    ''' and drained flag.
    ''' </summary>
    Private Sub c_tool_cd_cmb_DrawItem(ByVal sender As Object, _
                                       ByVal e As System.Windows.Forms.DrawItemEventArgs)
        Dim gsx As Graphics
        Dim txt As String
        Dim rct As Rectangle
        Dim rca As RectangleF
        Dim frm As StringFormat
        Dim dii As Integer
        Dim ris As IndiciCaso

        ' recupera valori
        dii = e.Index
        gsx = e.Graphics


        ' recupera oggetto da disegnare
        ris = Nothing
        ' Index is -1 when there is no item to paint, and nothing is drawn in that case.
        If dii >= 0 Then ris = CType(c_tool_cd_cmb.Items(dii), IndiciCaso)
        If ris Is Nothing Then Exit Sub
        ' Mono paints the combo inside EndUpdate, before DisAggiorna has computed a new or edited
        ' model; DisAggiorna invalidates the combo, so the item is painted once results exist.
        If Not m_db.Modello.Risultati.Validi Then Exit Sub

        ' calcola zona testo e zona icona
        rct = e.Bounds
        ' State is a flag set, so the Selected bit is tested with And. It chooses highlight or
        ' window colours for both the background and, later, the text.
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            gsx.FillRectangle(System.Drawing.SystemBrushes.Highlight, rct)
        Else
            gsx.FillRectangle(System.Drawing.SystemBrushes.Window, rct)
        End If
        ' The item rectangle loses 2 pixels at top and bottom, and the icon is a square of side
        ' Height - 2 inset by 1. A 20-pixel item therefore gives a 16-pixel band and a 14 × 14
        ' circle at (X + 1, Y + 3).
        rct.Y += 2
        rct.Height -= 4
        rca = New RectangleF(rct.X + 1, rct.Y + 1, rct.Height - 2, rct.Height - 2)

        ' disegna icona
        Dim ok As Boolean
        ' ok starts true and each enabled check that did not pass turns it false. The circle is
        ' green only when every enabled check passed and red otherwise, so a case with no check
        ' enabled is green.
        ok = True
        ' The geotechnical check counts only when one is set (not Nessuno). Both bearing capacity and
        ' sliding must have passed.
        If m_db.Modello.Dati.CasTipoVerificaGeo(ris.Caso) <> Geo.Comportamento.Nessuno Then
            If Not (m_db.Modello.Risultati.VerCapPorSuperata(ris.Caso, ris.Sollecitazione, ris.NonDrenato) AndAlso _
                    m_db.Modello.Risultati.VerResScoSuperata(ris.Caso, ris.Sollecitazione, ris.NonDrenato)) Then ok = False
        End If
        ' CasTipoVerificaEqu is tested as a bit set, so overturning and uplift can each be enabled
        ' independently. Overturning must pass for both values of the third argument.
        If (m_db.Modello.Dati.CasTipoVerificaEqu(ris.Caso) And ProGeo.ModIperFond.ModTipoVerificaEqu.Ribaltamento) = ProGeo.ModIperFond.ModTipoVerificaEqu.Ribaltamento Then
            If Not (m_db.Modello.Risultati.VerEquRibSuperata(ris.Caso, ris.Sollecitazione, True) AndAlso _
                    m_db.Modello.Risultati.VerEquRibSuperata(ris.Caso, ris.Sollecitazione, False)) Then ok = False
        End If
        If (m_db.Modello.Dati.CasTipoVerificaEqu(ris.Caso) And ProGeo.ModIperFond.ModTipoVerificaEqu.Sollevamento) = ProGeo.ModIperFond.ModTipoVerificaEqu.Sollevamento Then
            ' Uplift is read with a single call, with no drained or third argument.
            If Not (m_db.Modello.Risultati.VerEquSolSuperata(ris.Caso, ris.Sollecitazione)) Then ok = False
        End If
        If ok Then
            gsx.FillEllipse(System.Drawing.Brushes.LightGreen, rca)
        Else
            gsx.FillEllipse(System.Drawing.Brushes.Red, rca)
        End If
        gsx.DrawEllipse(System.Drawing.Pens.Black, rca)

        ' disegna testo
        rca = New RectangleF(rct.X + 1.2F * rct.Height, rct.Y, rct.Width - 1.2F * rct.Height, rct.Height)
        Dim tsta, tstb, tstd, tste As String
        Dim ven As String
        ' ven labels which variant of the results, drained or undrained, this item represents.
        ven = "Drenato"
        If ris.NonDrenato Then
            ven = "Non Drenato"
        End If

        ' Each field starts as "- - -" and keeps it when its check is not enabled or the result
        ' has no value.
        tsta = "- - -"
        tstd = "- - -"
        If m_db.Modello.Dati.CasTipoVerificaGeo(ris.Caso) <> Geo.Comportamento.Nessuno Then
            Dim fspo As Double?
            ' Bearing capacity (shown as V) and sliding (shown as H) use the item's drained flag.
            ' N2 gives two decimals with the current culture's separators.
            fspo = m_db.Modello.Risultati.VerCapPorFs(ris.Caso, ris.Sollecitazione, ris.NonDrenato)
            If fspo.HasValue Then
                tsta = String.Format("{0:N2}", fspo.Value)
            End If
            Dim fssc As Double?
            fssc = m_db.Modello.Risultati.VerResScoFs(ris.Caso, ris.Sollecitazione, ris.NonDrenato)
            If fssc.HasValue Then
                tstd = String.Format("{0:N2}", fssc.Value)
            End If
        End If

        tstb = "- - -"
        If (m_db.Modello.Dati.CasTipoVerificaEqu(ris.Caso) And ProGeo.ModIperFond.ModTipoVerificaEqu.Ribaltamento) = ProGeo.ModIperFond.ModTipoVerificaEqu.Ribaltamento Then
            Dim feba, febb As Double?
            feba = m_db.Modello.Risultati.VerEquRibFs(ris.Caso, ris.Sollecitazione, False)
            febb = m_db.Modello.Risultati.VerEquRibFs(ris.Caso, ris.Sollecitazione, True)
            ' Overturning shows the smaller factor when both exist, otherwise whichever one
            ' exists, and prints anything above 100 as ">100". For example, 3.456 and 150 give min
            ' 3.456, shown as "3.46", while 150 alone gives ">100".
            If feba.HasValue AndAlso febb.HasValue Then
                ' calcola il minore
                Dim minv As Double
                minv = Math.Min(feba.Value, febb.Value)
                If minv > 100 Then
                    tstb = ">100"
                Else
                    tstb = String.Format("{0:N2}", minv)
                End If
            ElseIf feba.HasValue Then
                ' calcola il disponibile
                If feba.Value > 100 Then
                    tstb = ">100"
                Else
                    tstb = String.Format("{0:N2}", feba.Value)
                End If
            ElseIf febb.HasValue Then
                ' calcola il disponibile
                If febb.Value > 100 Then
                    tstb = ">100"
                Else
                    tstb = String.Format("{0:N2}", febb.Value)
                End If
            End If
        End If

        tste = "- - -"
        If (m_db.Modello.Dati.CasTipoVerificaEqu(ris.Caso) And ProGeo.ModIperFond.ModTipoVerificaEqu.Sollevamento) = ProGeo.ModIperFond.ModTipoVerificaEqu.Sollevamento Then
            Dim fsem As Double?
            ' Uplift uses the same cap: above 100 it is shown as ">100", otherwise with two
            ' decimals.
            fsem = m_db.Modello.Risultati.VerEquSolFs(ris.Caso, ris.Sollecitazione)
            If fsem.HasValue Then
                If fsem.Value > 100 Then
                    tste = ">100"
                Else
                    tste = String.Format("{0:N2}", fsem.Value)
                End If
            End If
        End If

        ' Case and load indices are zero-based and shown one-based, so Caso 0 with Sollecitazione
        ' 2 reads "Caso 1 Sol. 3". After the drainage label the order is V capacity, H sliding, U
        ' uplift, R overturning, each separated by a tab.
        txt = String.Format("Caso {0}{7}Sol. {1}{7}{2}{7}V: {3}{7}H: {4}{7}U: {5}{7}R: {6}", ris.Caso + 1, ris.Sollecitazione + 1, ven, tsta, tstd, tste, tstb, ControlChars.Tab)
        ' A single line, vertically centred, trimmed with an ellipsis if it does not fit.
        frm = New StringFormat(StringFormatFlags.NoWrap)
        frm.Alignment = StringAlignment.Near
        frm.LineAlignment = StringAlignment.Center
        ' The tab stops set next scale with the band height and are measured from the text start,
        ' which lies 1.2 heights right of the item edge, past the icon. The first stop is 4
        ' heights in, and each later value is the distance from the previous stop. A 16-pixel band
        ' therefore puts the text at 19.2 pixels and the stops at 64, 120, 224, 304, 384 and 464
        ' pixels from there.
        frm.Trimming = StringTrimming.EllipsisCharacter

        ' imposta i tab
        frm.SetTabStops(0.0F, New Single() {4.0F * rct.Height, 3.5F * rct.Height, 6.5F * rct.Height, _
                                            5.0F * rct.Height, 5.0F * rct.Height, 5.0F * rct.Height})

        ' disegna il testo
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            gsx.DrawString(txt, e.Font, System.Drawing.SystemBrushes.HighlightText, rca, frm)
        Else
            gsx.DrawString(txt, e.Font, System.Drawing.SystemBrushes.WindowText, rca, frm)
        End If
        ' The StringFormat is created on every paint and released here.
        frm.Dispose()
    End Sub

#End Region
#Region "Eventi menu caduta"

    Private Sub c_cmcad_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles c_cmcad.Opening
        If m_evoff Then Exit Sub
        ' m_evoff is held while CtrlAggiornaMenuCad updates the menu, so changes to the grid check
        ' box and text items during that call do not trigger the CtrlAttivaTrappolaDaMenu handlers
        ' below.
        m_evoff = True
        CtrlAggiornaMenuCad()
        m_evoff = False
    End Sub

    Private Sub c_cmcad_ott_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_ott.Click
        If m_evoff Then Exit Sub
        ' Optimise, zoom and pan are started as commands of the queue on the drawing control
        ' c_cad, so the undo-last and undo-all items and Escape can close or cancel them like any
        ' other queued command.
        c_cmd_coda.Avvia(New MideVan.AppComandiStandard.CadOttimizza(c_cad))
    End Sub
    Private Sub c_cmcad_rid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_rid.Click
        If m_evoff Then Exit Sub
        ' The redraw item calls Disegna directly instead of queuing a command, with m_evoff held
        ' for the duration.
        m_evoff = True
        Disegna(False)
        m_evoff = False
    End Sub
    Private Sub c_cmcad_zoomin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_zoomin.Click
        If m_evoff Then Exit Sub
        c_cmd_coda.Avvia(New MideVan.AppComandiStandard.CadZoomIn(c_cad))
    End Sub
    Private Sub c_cmcad_zoomout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_zoomout.Click
        If m_evoff Then Exit Sub
        c_cmd_coda.Avvia(New MideVan.AppComandiStandard.CadZoomOut(c_cad))
    End Sub
    Private Sub c_cmcad_tra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_tra.Click
        If m_evoff Then Exit Sub
        c_cmd_coda.Avvia(New MideVan.AppComandiStandard.CadPan(c_cad))
    End Sub
    Private Sub c_cmcad_gri_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_gri.CheckedChanged
        If m_evoff Then Exit Sub
        m_evoff = True
        ' The grid on/off item and the four grid text boxes all lead to CtrlAttivaTrappolaDaMenu.
        ' m_evoff is held during the call so that changes to these items made meanwhile do not
        ' re-enter.
        CtrlAttivaTrappolaDaMenu()
        m_evoff = False
    End Sub
    Private Sub c_cmcad_grix_TextChanged(sender As Object, e As EventArgs) Handles c_cmcad_grix.TextChanged
        If m_evoff Then Exit Sub
        m_evoff = True
        CtrlAttivaTrappolaDaMenu()
        m_evoff = False
    End Sub
    Private Sub c_cmcad_griy_TextChanged(sender As Object, e As EventArgs) Handles c_cmcad_griy.TextChanged
        If m_evoff Then Exit Sub
        m_evoff = True
        CtrlAttivaTrappolaDaMenu()
        m_evoff = False
    End Sub
    Private Sub c_cmcad_grix0_TextChanged(sender As Object, e As EventArgs) Handles c_cmcad_grix0.TextChanged
        If m_evoff Then Exit Sub
        m_evoff = True
        CtrlAttivaTrappolaDaMenu()
        m_evoff = False
    End Sub
    Private Sub c_cmcad_griy0_TextChanged(sender As Object, e As EventArgs) Handles c_cmcad_griy0.TextChanged
        If m_evoff Then Exit Sub
        m_evoff = True
        CtrlAttivaTrappolaDaMenu()
        m_evoff = False
    End Sub

#End Region
#Region "Eventi menu calcolo cap. por."

    Private Sub c_cal_incterx_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles _
                                                                                    c_cal_incterx.ISNumTextChanging
        If m_evoff Then Exit Sub
        Try
            ' The ground inclinations are written during editing, like khx: the setter validates,
            ' and a thrown exception rejects the edit and shows its message in the status bar.
            ' These settings belong to the whole model, so no case needs to be selected.
            m_db.Modello.Dati.McCapPorInclinazionePianoCampagnaX = e.ValoreNuovo
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub
    Private Sub c_cal_incterx_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                            c_cal_incterx.ISNumTextChanged
        ' Only redraws, because the value was stored while editing.
        DisAggiorna(False)
    End Sub

    Private Sub c_cal_inctery_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles _
                                                                                c_cal_inctery.ISNumTextChanging
        If m_evoff Then Exit Sub
        Try
            m_db.Modello.Dati.McCapPorInclinazionePianoCampagnaY = e.ValoreNuovo
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub
    Private Sub c_cal_inctery_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                            c_cal_inctery.ISNumTextChanged
        DisAggiorna(False)
    End Sub

    Private Sub c_cal_cp_trsl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                    c_cal_cp_trsl.CheckedChanged
        If m_evoff Then Exit Sub
        Try
            ' Model-wide flag with the same pattern as the per-case check boxes, but without a
            ' selected-row check.
            m_db.Modello.Dati.McCapPorTrascuraCaricoLaterale = c_cal_cp_trsl.Checked
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    Private Sub c_cal_cpd_mcnq_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                            c_cal_cpd_mcnq.SelectedIndexChanged
        If m_evoff Then Exit Sub
        ' List positions map to the Nq method: 1 Prandtl, 2 Terzaghi, 3 Meyerhof, 4
        ' StaggZienkiewicz. Position 0, -1 (no selection) and any other value fall back to
        ' Terzaghi. Reordering the list items requires changing these numbers as well.
        Select Case c_cal_cpd_mcnq.SelectedIndex
            Case 1
                m_db.Modello.Dati.McCapPorDrenMcNq = Geo.MCalFondSupFattoreNq.Prandtl
            Case 2
                m_db.Modello.Dati.McCapPorDrenMcNq = Geo.MCalFondSupFattoreNq.Terzaghi
            Case 3
                m_db.Modello.Dati.McCapPorDrenMcNq = Geo.MCalFondSupFattoreNq.Meyerhof
            Case 4
                m_db.Modello.Dati.McCapPorDrenMcNq = Geo.MCalFondSupFattoreNq.StaggZienkiewicz
            Case Else
                m_db.Modello.Dati.McCapPorDrenMcNq = Geo.MCalFondSupFattoreNq.Terzaghi
        End Select
        DisAggiorna(False)
    End Sub

#End Region

#End Region

End Class
