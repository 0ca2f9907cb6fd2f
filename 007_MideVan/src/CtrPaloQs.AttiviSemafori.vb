' Keeps the method panels of this control in step with the method-set model m_mqs and the
' calculation object m_dp. For each method, CtrAggiornaAttivi mirrors the method's active flag
' onto the panel's title check and turns the panel's other controls on or off. CtrAggiornaSemafori
' first recalculates m_dp. It then colours every method tab and its lamp control from the result
' of that method's Indicato query, or greys them all out when no valid state exists. Separately,
' tab pages are shown and hidden in an order set by their Tag, and the web tab builds a report
' that is loaded into the embedded browser.
Imports MideVan.Geo

Partial Public Class CtrPaloQs
    Inherits UserControl

    '= AGGIORNAMENTO ABILITAZIONE METODI =======================================
    Private Sub CtrAggiornaAttivi()
        '--- ASSEGNATO / GENERALE ------------------------------------------------
        c_asseg_tit.Checked = m_mqs.MetAssegnatoAttivo
        ' Each method panel follows one pattern: the _tit control shows whether the method is
        ' active, and the dependent controls (lamp, coefficient box, group boxes) are enabled only
        ' while it is. Assigning Checked raises the control's CheckedChanged event when the value
        ' actually changes, so any handler on these title controls runs during this refresh.
        c_asseg_sem.Enabled = m_mqs.MetAssegnatoAttivo
        c_asseg_coe.Enabled = m_mqs.MetAssegnatoAttivo
        c_asseg_gb0.Enabled = m_mqs.MetAssegnatoAttivo
        c_asseg_gb1.Enabled = m_mqs.MetAssegnatoAttivo
        c_gener_tit.Checked = m_mqs.MetGeneraleAttivo
        ' The general method uses the same five controls as the assigned one, both driven by their
        ' own active flag in m_mqs.
        c_gener_sem.Enabled = m_mqs.MetGeneraleAttivo
        c_gener_coe.Enabled = m_mqs.MetGeneraleAttivo
        c_gener_gb0.Enabled = m_mqs.MetGeneraleAttivo
        c_gener_gb1.Enabled = m_mqs.MetGeneraleAttivo

        '--- TERZAGHI ------------------------------------------------------------
        c_kulha_tit.Checked = m_mqs.MetKulhavyAttivo
        ' The Kulhavy panel has two group boxes, like the assigned and general panels.
        c_kulha_sem.Enabled = m_mqs.MetKulhavyAttivo
        c_kulha_coe.Enabled = m_mqs.MetKulhavyAttivo
        c_kulha_gb0.Enabled = m_mqs.MetKulhavyAttivo
        c_kulha_gb1.Enabled = m_mqs.MetKulhavyAttivo

        '--- SEMIEMPIRICI --------------------------------------------------------
        c_meyer_tit.Checked = m_mqs.MetMeyerhofAttivo
        ' Meyerhof, De Beer, Reese and Reese/O'Neill have only a lamp and a coefficient control to
        ' toggle. The panels further down add group boxes or labels, so the set of controls
        ' differs per method and must match what the designer placed on each page.
        c_meyer_sem.Enabled = m_mqs.MetMeyerhofAttivo
        c_meyer_coe.Enabled = m_mqs.MetMeyerhofAttivo
        c_debee_tit.Checked = m_mqs.MetDeBeerAttivo
        c_debee_sem.Enabled = m_mqs.MetDeBeerAttivo
        c_debee_coe.Enabled = m_mqs.MetDeBeerAttivo
        c_reese_tit.Checked = m_mqs.MetReeseAttivo
        c_reese_sem.Enabled = m_mqs.MetReeseAttivo
        c_reese_coe.Enabled = m_mqs.MetReeseAttivo
        c_reone_tit.Checked = m_mqs.MetReeseONeillAttivo
        c_reone_sem.Enabled = m_mqs.MetReeseONeillAttivo
        c_reone_coe.Enabled = m_mqs.MetReeseONeillAttivo
        c_meard_tit.Checked = m_mqs.MetMeardiAttivo
        c_meard_sem.Enabled = m_mqs.MetMeardiAttivo
        c_meard_coe.Enabled = m_mqs.MetMeardiAttivo
        ' Meardi and Beta have one group box each, while Alfa below has two.
        c_meard_gb0.Enabled = m_mqs.MetMeardiAttivo
        c_malfa_tit.Checked = m_mqs.MetAlfaAttivo
        c_malfa_sem.Enabled = m_mqs.MetAlfaAttivo
        c_malfa_coe.Enabled = m_mqs.MetAlfaAttivo
        c_malfa_gb0.Enabled = m_mqs.MetAlfaAttivo
        c_malfa_gb1.Enabled = m_mqs.MetAlfaAttivo
        c_mbeta_tit.Checked = m_mqs.MetBetaAttivo
        c_mbeta_sem.Enabled = m_mqs.MetBetaAttivo
        c_mbeta_coe.Enabled = m_mqs.MetBetaAttivo
        c_mbeta_gb0.Enabled = m_mqs.MetBetaAttivo
        c_busdo_tit.Checked = m_mqs.MetBustamanteDoixAttivo
        c_busdo_sem.Enabled = m_mqs.MetBustamanteDoixAttivo
        c_busdo_coe.Enabled = m_mqs.MetBustamanteDoixAttivo
        ' Bustamante/Doix has the largest panel here: an extra _mqs control, three labels and a
        ' _cd control, all switched together with the method flag.
        c_busdo_mqs.Enabled = m_mqs.MetBustamanteDoixAttivo
        c_busdo_gb0.Enabled = m_mqs.MetBustamanteDoixAttivo
        c_busdo_lb0.Enabled = m_mqs.MetBustamanteDoixAttivo
        c_busdo_lb1.Enabled = m_mqs.MetBustamanteDoixAttivo
        c_busdo_lb2.Enabled = m_mqs.MetBustamanteDoixAttivo
        c_busdo_cd.Enabled = m_mqs.MetBustamanteDoixAttivo
        ' The cast sends the assignment through the base Control.Enabled property rather than
        ' through any member of the same name declared on the field's own type, so these two
        ' controls are enabled the same way as the rest.
        CType(c_busdo_bp_cn, Control).Enabled = m_mqs.MetBustamanteDoixAttivo
        CType(c_busdo_bp_cs, Control).Enabled = m_mqs.MetBustamanteDoixAttivo

        '--- SEMI-EMPIRICI IN TERRITORIO ITALIANO -------------------------------
        c_asgit_tit.Checked = m_mqs.MetAgiAttivo
        ' The Italian semi-empirical (Agi) panel toggles three group boxes, a label and an _mqs
        ' control together with its lamp and coefficients.
        c_asgit_sem.Enabled = m_mqs.MetAgiAttivo
        c_asgit_coe.Enabled = m_mqs.MetAgiAttivo
        c_asgit_gb0.Enabled = m_mqs.MetAgiAttivo
        c_asgit_gb1.Enabled = m_mqs.MetAgiAttivo
        c_asgit_gb2.Enabled = m_mqs.MetAgiAttivo
        c_asgit_lb0.Enabled = m_mqs.MetAgiAttivo
        c_asgit_mqs.Enabled = m_mqs.MetAgiAttivo

        '--- ROCCIA --------------------------------------------------------------
        c_rocci_tit.Checked = m_mqs.MetRocciaAttivo
        ' The rock method uses the lamp, coefficient and two group boxes pattern.
        c_rocci_sem.Enabled = m_mqs.MetRocciaAttivo
        c_rocci_coe.Enabled = m_mqs.MetRocciaAttivo
        c_rocci_gb0.Enabled = m_mqs.MetRocciaAttivo
        c_rocci_gb1.Enabled = m_mqs.MetRocciaAttivo

        '--- GENERALE AVVITATO ---------------------------------------------------
        c_avvit_tit.Checked = m_mqs.MetAvvitatoAttivo
        ' The screwed-pile panel mirrors the Agi layout: three group boxes, one label and an _mqs
        ' control.
        c_avvit_sem.Enabled = m_mqs.MetAvvitatoAttivo
        c_avvit_coe.Enabled = m_mqs.MetAvvitatoAttivo
        c_avvit_gb0.Enabled = m_mqs.MetAvvitatoAttivo
        c_avvit_gb1.Enabled = m_mqs.MetAvvitatoAttivo
        c_avvit_gb2.Enabled = m_mqs.MetAvvitatoAttivo
        c_avvit_lb0.Enabled = m_mqs.MetAvvitatoAttivo
        c_avvit_mqs.Enabled = m_mqs.MetAvvitatoAttivo

        '--- GENERALE BUSTAMANTE/GIANESELLI --------------------------------------
        c_busgi_tit.Checked = m_mqs.MetBustamanteGianeselliAttivo
        ' Bustamante/Gianeselli toggles no _sem lamp here, only coefficient, tp/tt/cp controls and
        ' three labels. Its lamp c_busgi_sem is still painted by CtrAggiornaSemafori.
        c_busgi_coe.Enabled = m_mqs.MetBustamanteGianeselliAttivo
        c_busgi_tp.Enabled = m_mqs.MetBustamanteGianeselliAttivo
        c_busgi_tt.Enabled = m_mqs.MetBustamanteGianeselliAttivo
        c_busgi_cp.Enabled = m_mqs.MetBustamanteGianeselliAttivo
        c_busgi_lb0.Enabled = m_mqs.MetBustamanteGianeselliAttivo
        c_busgi_lb1.Enabled = m_mqs.MetBustamanteGianeselliAttivo
        c_busgi_lb2.Enabled = m_mqs.MetBustamanteGianeselliAttivo
    End Sub

    '= AGGIORNAMENTO SEMAFORI ==================================================
    Private Sub CtrAggiornaSemafori()
        '--- INDIVIDUA LO STATO ------------------------------------------------------
        If m_dp IsNot Nothing Then
            ' The calculation is rerun on every refresh, with m_oc and the extended error sink,
            ' before any method is queried. The lamps therefore always reflect the current data.
            ' Only a non-null m_dp, a True result from Calcola and a non-negative m_ist lead to
            ' STATO_OK. Any other combination falls through to the null state below.
            If m_dp.Calcola(m_oc, Err.PattumieraErroriEsteso) Then
                ' A negative m_ist is treated like a failed calculation, so Indicato is never
                ' asked about that value of m_ist.
                If m_ist >= 0 Then GoTo STATO_OK
            End If
        End If

        '--- STATO NULLO -------------------------------------------------------------
        '--- INFRASTRUTTURA -----------------------------------------------------
        c_tab_asseg.ImageIndex = 6
        ' Image index 6 marks the null state. It is set on both the tab and its lamp so that the
        ' two never disagree while no result is available.
        c_asseg_sem.ImageIndex = 6
        c_tab_gener.ImageIndex = 6
        c_gener_sem.ImageIndex = 6
        '--- TERZAGHI ------------------------------------------------------------
        c_tab_kulha.ImageIndex = 6
        c_kulha_sem.ImageIndex = 6
        '--- SEMIEMPIRICI --------------------------------------------------------
        c_tab_meyer.ImageIndex = 6
        c_meyer_sem.ImageIndex = 6
        c_tab_debee.ImageIndex = 6
        c_debee_sem.ImageIndex = 6
        c_tab_reese.ImageIndex = 6
        c_reese_sem.ImageIndex = 6
        c_tab_reone.ImageIndex = 6
        c_reone_sem.ImageIndex = 6
        c_tab_meard.ImageIndex = 6
        c_meard_sem.ImageIndex = 6
        c_tab_malfa.ImageIndex = 6
        c_malfa_sem.ImageIndex = 6
        c_tab_mbeta.ImageIndex = 6
        c_mbeta_sem.ImageIndex = 6
        c_tab_busdo.ImageIndex = 6
        c_busdo_sem.ImageIndex = 6
        '--- SEMI-EMPIRICI IN TERRITORIO ITALIANO -------------------------------
        c_tab_asgit.ImageIndex = 6
        c_asgit_sem.ImageIndex = 6
        '--- ROCCIA --------------------------------------------------------------
        c_tab_rocci.ImageIndex = 6
        c_rocci_sem.ImageIndex = 6
        '--- AVVITATO ------------------------------------------------------------
        c_tab_avvit.ImageIndex = 6
        c_avvit_sem.ImageIndex = 6
        '--- BUSTAMANTE/GIANESELLI -----------------------------------------------
        c_tab_busgi.ImageIndex = 6
        c_busgi_sem.ImageIndex = 6

        '-----------------------------------------------------------------------------
        '--- INFRASTRUTTURA ----------------------------------------------------------
        c_tab_asseg.Enabled = False
        ' With no valid state, every method tab is also disabled so the user cannot open a page
        ' whose indication would be meaningless.
        c_tab_gener.Enabled = False
        '--- TERZAGHI ------------------------------------------------------------
        c_tab_kulha.Enabled = False
        '--- SEMIEMPIRICI --------------------------------------------------------
        c_tab_meyer.Enabled = False
        c_tab_debee.Enabled = False
        c_tab_reese.Enabled = False
        c_tab_reone.Enabled = False
        c_tab_meard.Enabled = False
        c_tab_malfa.Enabled = False
        c_tab_mbeta.Enabled = False
        c_tab_busdo.Enabled = False
        '--- SEMI-EMPIRICI IN TERRITORIO ITALIANO -------------------------------
        c_tab_asgit.Enabled = False
        '--- ROCCIA --------------------------------------------------------------
        c_tab_rocci.Enabled = False
        '--- AVVITATO ------------------------------------------------------------
        c_tab_avvit.Enabled = False
        '--- BUSTAMANTE/GIANESELLI -----------------------------------------------
        c_tab_busgi.Enabled = False

        ' Leaves before STATO_OK, so the null-state images are not overwritten by the coloured
        ' branch.
        Return

        '--- DEFINISCE SEMAFORI ------------------------------------------------------
STATO_OK:
        '--- INFRASTRUTTURA -----------------------------------------------------
        c_tab_asseg.Enabled = True
        ' Each tab is re-enabled first because a previous refresh may have left it disabled in the
        ' null state.
        c_tab_gener.Enabled = True
        '--- TERZAGHI ------------------------------------------------------------
        c_tab_kulha.Enabled = True
        '--- SEMIEMPIRICI --------------------------------------------------------
        c_tab_meyer.Enabled = True
        c_tab_debee.Enabled = True
        c_tab_reese.Enabled = True
        c_tab_reone.Enabled = True
        c_tab_meard.Enabled = True
        c_tab_malfa.Enabled = True
        c_tab_mbeta.Enabled = True
        c_tab_busdo.Enabled = True
        '--- SEMI-EMPIRICI IN TERRITORIO ITALIANO -------------------------------
        c_tab_asgit.Enabled = True
        '--- ROCCIA --------------------------------------------------------------
        c_tab_rocci.Enabled = True
        '--- AVVITATO ------------------------------------------------------------
        c_tab_avvit.Enabled = True
        '--- BUSTAMANTE/GIANESELLI -----------------------------------------------
        c_tab_busgi.Enabled = True

        '-----------------------------------------------------------------------------
        '--- INFRASTRUTTURA ----------------------------------------------------------
        If m_mqs.MetAssegnatoAttivo Then
            ' Image indices form two triples plus the null image. An active method uses 3 for
            ' Indicato, 5 for NonIndicato and 4 for any other result. An inactive method uses 0, 2
            ' and 1 for the same results, exactly 3 lower. For example, an inactive method whose
            ' Indicato returns NonIndicato gets 2, and activating it moves the tab to 5. Adding a
            ' new MCalIndicazione value lands in Case Else.
            Select Case m_mqs.MetAssegnatoDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_asseg.ImageIndex = 3
                Case MCalIndicazione.NonIndicato : c_tab_asseg.ImageIndex = 5
                Case Else : c_tab_asseg.ImageIndex = 4
            End Select
        Else
            ' The same Indicato call is made in both branches. Only the image triple changes with
            ' the active flag, so an inactive method still shows whether it would be indicated.
            Select Case m_mqs.MetAssegnatoDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_asseg.ImageIndex = 0
                Case MCalIndicazione.NonIndicato : c_tab_asseg.ImageIndex = 2
                Case Else : c_tab_asseg.ImageIndex = 1
            End Select
        End If
        ' The lamp copies the tab's index after the Select, so any change to the mapping needs to
        ' be made in one place per method.
        c_asseg_sem.ImageIndex = c_tab_asseg.ImageIndex
        '-----------------------------------------------------------------------------
        If m_mqs.MetGeneraleAttivo Then
            Select Case m_mqs.MetGeneraleDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_gener.ImageIndex = 3
                Case MCalIndicazione.NonIndicato : c_tab_gener.ImageIndex = 5
                Case Else : c_tab_gener.ImageIndex = 4
            End Select
        Else
            Select Case m_mqs.MetGeneraleDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_gener.ImageIndex = 0
                Case MCalIndicazione.NonIndicato : c_tab_gener.ImageIndex = 2
                Case Else : c_tab_gener.ImageIndex = 1
            End Select
        End If
        ' The general method's lamp follows its tab in the same way.
        c_gener_sem.ImageIndex = c_tab_gener.ImageIndex

        '--- TERZAGHI ------------------------------------------------------------
        '-----------------------------------------------------------------------------
        If m_mqs.MetKulhavyAttivo Then
            ' From here on each method repeats the same two-triple mapping, each with its own Dati
            ' object and active flag from m_mqs.
            Select Case m_mqs.MetKulhavyDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_kulha.ImageIndex = 3
                Case MCalIndicazione.NonIndicato : c_tab_kulha.ImageIndex = 5
                Case Else : c_tab_kulha.ImageIndex = 4
            End Select
        Else
            Select Case m_mqs.MetKulhavyDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_kulha.ImageIndex = 0
                Case MCalIndicazione.NonIndicato : c_tab_kulha.ImageIndex = 2
                Case Else : c_tab_kulha.ImageIndex = 1
            End Select
        End If
        ' Copying after both branches keeps the Kulhavy lamp equal to its tab whichever branch
        ' ran.
        c_kulha_sem.ImageIndex = c_tab_kulha.ImageIndex

        '--- SEMIEMPIRICI --------------------------------------------------------
        '-----------------------------------------------------------------------------
        If m_mqs.MetMeyerhofAttivo Then
            ' Meyerhof reads MetMeyerhofDati; the flag and the data object must belong to the same
            ' method, or the tab would be coloured from another method's indication.
            Select Case m_mqs.MetMeyerhofDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_meyer.ImageIndex = 3
                Case MCalIndicazione.NonIndicato : c_tab_meyer.ImageIndex = 5
                Case Else : c_tab_meyer.ImageIndex = 4
            End Select
        Else
            Select Case m_mqs.MetMeyerhofDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_meyer.ImageIndex = 0
                Case MCalIndicazione.NonIndicato : c_tab_meyer.ImageIndex = 2
                Case Else : c_tab_meyer.ImageIndex = 1
            End Select
        End If
        c_meyer_sem.ImageIndex = c_tab_meyer.ImageIndex
        '-----------------------------------------------------------------------------
        If m_mqs.MetDeBeerAttivo Then
            ' De Beer follows the shared pattern with its own data object.
            Select Case m_mqs.MetDeBeerDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_debee.ImageIndex = 3
                Case MCalIndicazione.NonIndicato : c_tab_debee.ImageIndex = 5
                Case Else : c_tab_debee.ImageIndex = 4
            End Select
        Else
            Select Case m_mqs.MetDeBeerDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_debee.ImageIndex = 0
                Case MCalIndicazione.NonIndicato : c_tab_debee.ImageIndex = 2
                Case Else : c_tab_debee.ImageIndex = 1
            End Select
        End If
        c_debee_sem.ImageIndex = c_tab_debee.ImageIndex
        '-----------------------------------------------------------------------------
        If m_mqs.MetReeseAttivo Then
            ' Reese uses the pattern with MetReeseDati.
            Select Case m_mqs.MetReeseDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_reese.ImageIndex = 3
                Case MCalIndicazione.NonIndicato : c_tab_reese.ImageIndex = 5
                Case Else : c_tab_reese.ImageIndex = 4
            End Select
        Else
            Select Case m_mqs.MetReeseDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_reese.ImageIndex = 0
                Case MCalIndicazione.NonIndicato : c_tab_reese.ImageIndex = 2
                Case Else : c_tab_reese.ImageIndex = 1
            End Select
        End If
        c_reese_sem.ImageIndex = c_tab_reese.ImageIndex
        '-----------------------------------------------------------------------------
        If m_mqs.MetReeseONeillAttivo Then
            ' Reese/O'Neill has its own data and flag, distinct from plain Reese above.
            Select Case m_mqs.MetReeseONeillDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_reone.ImageIndex = 3
                Case MCalIndicazione.NonIndicato : c_tab_reone.ImageIndex = 5
                Case Else : c_tab_reone.ImageIndex = 4
            End Select
        Else
            Select Case m_mqs.MetReeseONeillDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_reone.ImageIndex = 0
                Case MCalIndicazione.NonIndicato : c_tab_reone.ImageIndex = 2
                Case Else : c_tab_reone.ImageIndex = 1
            End Select
        End If
        c_reone_sem.ImageIndex = c_tab_reone.ImageIndex
        '-----------------------------------------------------------------------------
        If m_mqs.MetMeardiAttivo Then
            ' Meardi is coloured through its own data object, like the other semi-empirical
            ' methods.
            Select Case m_mqs.MetMeardiDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_meard.ImageIndex = 3
                Case MCalIndicazione.NonIndicato : c_tab_meard.ImageIndex = 5
                Case Else : c_tab_meard.ImageIndex = 4
            End Select
        Else
            Select Case m_mqs.MetMeardiDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_meard.ImageIndex = 0
                Case MCalIndicazione.NonIndicato : c_tab_meard.ImageIndex = 2
                Case Else : c_tab_meard.ImageIndex = 1
            End Select
        End If
        c_meard_sem.ImageIndex = c_tab_meard.ImageIndex
        '-----------------------------------------------------------------------------
        If m_mqs.MetAlfaAttivo Then
            ' The Alfa method's tab is c_tab_malfa; its data comes from MetAlfaDati.
            Select Case m_mqs.MetAlfaDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_malfa.ImageIndex = 3
                Case MCalIndicazione.NonIndicato : c_tab_malfa.ImageIndex = 5
                Case Else : c_tab_malfa.ImageIndex = 4
            End Select
        Else
            Select Case m_mqs.MetAlfaDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_malfa.ImageIndex = 0
                Case MCalIndicazione.NonIndicato : c_tab_malfa.ImageIndex = 2
                Case Else : c_tab_malfa.ImageIndex = 1
            End Select
        End If
        c_malfa_sem.ImageIndex = c_tab_malfa.ImageIndex
        '-----------------------------------------------------------------------------
        If m_mqs.MetBetaAttivo Then
            ' The Beta method's tab is c_tab_mbeta, painted from MetBetaDati.
            Select Case m_mqs.MetBetaDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_mbeta.ImageIndex = 3
                Case MCalIndicazione.NonIndicato : c_tab_mbeta.ImageIndex = 5
                Case Else : c_tab_mbeta.ImageIndex = 4
            End Select
        Else
            Select Case m_mqs.MetBetaDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_mbeta.ImageIndex = 0
                Case MCalIndicazione.NonIndicato : c_tab_mbeta.ImageIndex = 2
                Case Else : c_tab_mbeta.ImageIndex = 1
            End Select
        End If
        c_mbeta_sem.ImageIndex = c_tab_mbeta.ImageIndex
        '-----------------------------------------------------------------------------
        If m_mqs.MetBustamanteDoixAttivo Then
            ' Bustamante/Doix is coloured like the rest even though its panel holds extra
            ' controls; only the tab and lamp are touched here.
            Select Case m_mqs.MetBustamanteDoixDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_busdo.ImageIndex = 3
                Case MCalIndicazione.NonIndicato : c_tab_busdo.ImageIndex = 5
                Case Else : c_tab_busdo.ImageIndex = 4
            End Select
        Else
            Select Case m_mqs.MetBustamanteDoixDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_busdo.ImageIndex = 0
                Case MCalIndicazione.NonIndicato : c_tab_busdo.ImageIndex = 2
                Case Else : c_tab_busdo.ImageIndex = 1
            End Select
        End If
        c_busdo_sem.ImageIndex = c_tab_busdo.ImageIndex

        '--- SEMI-EMPIRICI IN TERRITORIO ITALIANO -------------------------------
        '-----------------------------------------------------------------------------
        If m_mqs.MetAgiAttivo Then
            ' The Agi method's tab is c_tab_asgit, matching the control prefix used in
            ' CtrAggiornaAttivi.
            Select Case m_mqs.MetAgiDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_asgit.ImageIndex = 3
                Case MCalIndicazione.NonIndicato : c_tab_asgit.ImageIndex = 5
                Case Else : c_tab_asgit.ImageIndex = 4
            End Select
        Else
            Select Case m_mqs.MetAgiDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_asgit.ImageIndex = 0
                Case MCalIndicazione.NonIndicato : c_tab_asgit.ImageIndex = 2
                Case Else : c_tab_asgit.ImageIndex = 1
            End Select
        End If
        c_asgit_sem.ImageIndex = c_tab_asgit.ImageIndex

        '- ROCCIA --------------------------------------------------------------
        '-----------------------------------------------------------------------------
        If m_mqs.MetRocciaAttivo Then
            ' The rock method follows the same mapping.
            Select Case m_mqs.MetRocciaDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_rocci.ImageIndex = 3
                Case MCalIndicazione.NonIndicato : c_tab_rocci.ImageIndex = 5
                Case Else : c_tab_rocci.ImageIndex = 4
            End Select
        Else
            Select Case m_mqs.MetRocciaDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_rocci.ImageIndex = 0
                Case MCalIndicazione.NonIndicato : c_tab_rocci.ImageIndex = 2
                Case Else : c_tab_rocci.ImageIndex = 1
            End Select
        End If
        c_rocci_sem.ImageIndex = c_tab_rocci.ImageIndex

        '--- AVVITATO ------------------------------------------------------------
        '-----------------------------------------------------------------------------
        If m_mqs.MetAvvitatoAttivo Then
            ' The screwed-pile method is painted from MetAvvitatoDati.
            Select Case m_mqs.MetAvvitatoDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_avvit.ImageIndex = 3
                Case MCalIndicazione.NonIndicato : c_tab_avvit.ImageIndex = 5
                Case Else : c_tab_avvit.ImageIndex = 4
            End Select
        Else
            Select Case m_mqs.MetAvvitatoDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_avvit.ImageIndex = 0
                Case MCalIndicazione.NonIndicato : c_tab_avvit.ImageIndex = 2
                Case Else : c_tab_avvit.ImageIndex = 1
            End Select
        End If
        c_avvit_sem.ImageIndex = c_tab_avvit.ImageIndex

        '--- BUSTAMANTE/GIANESELLI -----------------------------------------------
        '-----------------------------------------------------------------------------
        If m_mqs.MetBustamanteGianeselliAttivo Then
            ' Bustamante/Gianeselli is painted here, including its lamp, even though
            ' CtrAggiornaAttivi never enables or disables that lamp.
            Select Case m_mqs.MetBustamanteGianeselliDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_busgi.ImageIndex = 3
                Case MCalIndicazione.NonIndicato : c_tab_busgi.ImageIndex = 5
                Case Else : c_tab_busgi.ImageIndex = 4
            End Select
        Else
            Select Case m_mqs.MetBustamanteGianeselliDati.Indicato(m_dp, m_ist, False)
                Case MCalIndicazione.Indicato : c_tab_busgi.ImageIndex = 0
                Case MCalIndicazione.NonIndicato : c_tab_busgi.ImageIndex = 2
                Case Else : c_tab_busgi.ImageIndex = 1
            End Select
        End If
        c_busgi_sem.ImageIndex = c_tab_busgi.ImageIndex
    End Sub

    '= GESTIONE TABGIDE ========================================================
    Private Sub CtrInserisciPagina(ByVal tp As TabPage)
        ' Showing a page twice is a no-op, so callers can call this on every refresh. Each page's
        ' Tag, including the one passed in, must hold integer text: Integer.Parse sets the display
        ' order from it.
        If c_tab.TabPages.Contains(tp) Then Exit Sub
        Dim nuo As Integer = Integer.Parse(tp.Tag.ToString)

        ' Inserts before the first page with a strictly greater order. With existing tags 1, 3, 5
        ' and a new tag 4, the loop stops at index 2 and the page goes before tag 5. A page with
        ' an equal tag goes after the existing ones.
        For i As Integer = 0 To c_tab.TabPages.Count - 1
            Dim ord As Integer = Integer.Parse(c_tab.TabPages(i).Tag.ToString)
            If ord > nuo Then
                c_tab.TabPages.Insert(i, tp)
                Exit Sub
            End If
        Next
        ' Reached when no page has a greater order, including when the tab control is empty, so
        ' the page goes last.
        c_tab.TabPages.Add(tp)
    End Sub

    '= GESTIONE TABGIDE ========================================================
    Private Sub CtrRimuoviPagina(ByVal tp As TabPage)
        ' Removal is guarded so hiding an already hidden page does nothing. The page object stays
        ' alive, and CtrInserisciPagina can put it back in its ordered place.
        If c_tab.TabPages.Contains(tp) Then
            c_tab.TabPages.Remove(tp)
        End If
    End Sub

    '= CREA RELAZIONE WEB ======================================================
    Private Sub CreaRelazioneWebCtr()
        ' The report builder is chosen by the selected web tab: description, bearing capacities or
        ' suitability. With any other tab, rel stays Nothing.
        Dim rel As RelRelazione = Nothing

        If c_webtab.SelectedTab Is c_webtab_des Then
            rel = CreaRelazioneDescrizione()
        ElseIf c_webtab.SelectedTab Is c_webtab_por Then
            rel = CreaRelazionePortate()
        ElseIf c_webtab.SelectedTab Is c_webtab_ido Then
            rel = CreaRelazioneIdoneita()
        End If
        ' Exits when no builder matched or the chosen builder returned Nothing, so the browser
        ' keeps its current content.
        If rel Is Nothing Then Exit Sub


        '--- NAVIGAZIONE WEBBROWSER --------------------------------------------------
        Try
            ' The browser must be allowed to navigate before new report content can be loaded into
            ' it. The Try swallows any exception from these two settings so that the report is
            ' still opened.
            c_web.AllowNavigation = True
            c_web.AllowWebBrowserDrop = True
        Catch ex As Exception
            '--- EVITA ECCEZIONE ---
        End Try

        ' The finished report and the browser control are handed together to App.RelApriWebCtr,
        ' which shows the report in this browser.
        App.RelApriWebCtr(rel, c_web)
    End Sub
End Class
