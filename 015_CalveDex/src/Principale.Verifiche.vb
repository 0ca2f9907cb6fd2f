' Refreshes the verification task pane of the main form from the results held in g_db. Each result
' field is painted light green (206,255,206) when its check passed, light red (255,126,126) when
' it failed, and left in the system control color when no check was run. CtrAggiornaVerifiche
' first clears its fields, then uses either the single-step view (c_vis0, step m_pstep) or the
' summary view (c_vis1, steps parsed from c_vis_s.Text by WinCtr.step_da_stringa). For every field
' it asks g_db whether the check was run, reads the value with ve3_valore_tenslim_ and reads the
' outcome with ve3_verifica_tens_ok_ or ve3_verifica_soll_ok_. Failures also turn a per-group
' local color red, and those colors end up in the title backgrounds of panels c_panten3,
' c_panten4, c_panten5 and c_panten6. Option Strict Off is what lets the Double returned by
' Math.Round be assigned directly to a Text property, converted with the current culture.
Option Strict Off
Option Explicit On

Imports IS_MideVanBase
Imports IS_MideVanExtra
Imports IS_Esterni

Partial Public Class Principale
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works in two independent passes. The first pass covers the MomZ and TagY fields and sets the
    ''' c_panten3 title. The second covers the stress, cracking and crack-width fields and sets the
    ''' c_panten4, c_panten5 and c_panten6 titles. Each pass clears its fields before querying g_db.
    ''' Without that, a field whose check was not run for the current step, or for any of the
    ''' selected steps, would keep the text and color from an earlier refresh. Call it again after
    ''' m_pstep, the view radio buttons or c_vis_s change.
    ''' </summary>
    Private Sub CtrAggiornaVerifiche()
        'AC: aggiorna i controlli della taskpane delle verifiche
        'AC: inizializzazione sicura dei controlli
        c_od_mz_lim.Text = String.Empty
        ' The reset color means "not run". A field untouched by the branches below must not look
        ' passed or failed, which is why the reset comes before the view check.
        c_od_mz_lim.BackColor = System.Drawing.SystemColors.Control
        c_od_ty_lim.Text = String.Empty
        c_od_ty_lim.BackColor = System.Drawing.SystemColors.Control
        'AC: inizializzazione sicura dei controlli
        c_od_mz_lim.Text = String.Empty
        c_od_mz_lim.BackColor = System.Drawing.SystemColors.Control
        c_od_ty_lim.Text = String.Empty
        c_od_ty_lim.BackColor = System.Drawing.SystemColors.Control
        'AC: verifica della sezione
        Dim esito_flessione As Color = Color.FromArgb(206, 255, 206)
        '
        If c_vis0.Checked Then
            'AC: visualizzazione del singolo passo
            '
            'AC: flessione
            '
            'AC: verifica a flessione deviata
            If g_db.ve3_verifica_soll_eseguita_(TipoSollecitazione.MomZ, m_pstep) Then
                'AC: verifica eseguita
                If Not g_db.ve3_verifica_soll_ok_(TipoSollecitazione.MomZ, m_pstep) Then
                    'AC: verifica non superata
                    c_od_mz_lim.BackColor = Color.FromArgb(255, 126, 126)
                    ' esito_flessione starts green and can only move to red. It ends red if either
                    ' the MomZ or the TagY check fails, and stays green when both pass or when
                    ' neither was run.
                    esito_flessione = Color.FromArgb(255, 126, 126)
                Else
                    'AC: verifica superata
                    c_od_mz_lim.BackColor = Color.FromArgb(206, 255, 206)
                End If
            End If
            ' The TagY check is independent of MomZ. Its field is colored even when MomZ was not
            ' run, and its failure reddens the same group color.
            If g_db.ve3_verifica_soll_eseguita_(TipoSollecitazione.TagY, m_pstep) Then
                'AC: verifica eseguita
                If Not g_db.ve3_verifica_soll_ok_(TipoSollecitazione.TagY, m_pstep) Then
                    'AC: verifica non superata
                    c_od_ty_lim.BackColor = Color.FromArgb(255, 126, 126)
                    ' Example: in step m_pstep MomZ passed and TagY failed. The mz field becomes
                    ' green, the ty field red, and c_panten3 gets a red title.
                    esito_flessione = Color.FromArgb(255, 126, 126)
                Else
                    'AC: verifica superata
                    c_od_ty_lim.BackColor = Color.FromArgb(206, 255, 206)
                End If
            End If
        ElseIf c_vis1.Checked Then
            'AC: visualizzazione riassuntiva
            '
            'AC: flessione
            '
            Dim [step]() As Integer = WinCtr.step_da_stringa(g_db, c_vis_s.Text)
            ' An empty step array skips the whole summary. Both fields then stay cleared and in
            ' the system color, and esito_flessione stays green.
            If ([step].Length > 0) Then
                'AC: verifica a flessione deviata
                Dim verificata As Boolean = False
                ' verificata records whether at least one selected step ran the MomZ check. valida
                ' starts true and turns false at the first failing step.
                Dim valida As Boolean = True
                ' Steps are taken in array order. Each entry is passed to g_db as a step index,
                ' just as m_pstep is in the single-step view.
                For i As Integer = 0 To [step].Length - 1
                    ' Steps where the check was not run are skipped entirely, so they count
                    ' neither as passes nor as failures.
                    If g_db.ve3_verifica_soll_eseguita_(TipoSollecitazione.MomZ, [step](i)) Then
                        verificata = True
                        If Not g_db.ve3_verifica_soll_ok_(TipoSollecitazione.MomZ, [step](i)) Then
                            valida = False
                            ' Leaving at the first failure is enough because the summary needs
                            ' only pass or fail, and later steps cannot turn a failure back into a
                            ' pass. Example: steps {1,2,3} with MomZ run at 1 (passed) and at 2
                            ' (failed): the loop stops at 2 and the field turns red.
                            Exit For
                        End If
                    End If
                Next
                ' When no selected step ran the check, the field keeps the system color whatever
                ' valida holds.
                If verificata Then
                    If Not valida Then
                        'AC: verifica non superata
                        c_od_mz_lim.BackColor = Color.FromArgb(255, 126, 126)
                        esito_flessione = Color.FromArgb(255, 126, 126)
                    Else
                        'AC: verifica superata
                        c_od_mz_lim.BackColor = Color.FromArgb(206, 255, 206)
                    End If
                End If
                ' Both flags are reset before the TagY loop so the MomZ result does not carry
                ' over. Without this, a MomZ failure would paint the ty field red even if every
                ' TagY check passed.
                verificata = False
                valida = True
                For i As Integer = 0 To [step].Length - 1
                    ' Same scan as for MomZ, over the same step array, using the TagY results.
                    If g_db.ve3_verifica_soll_eseguita_(TipoSollecitazione.TagY, [step](i)) Then
                        verificata = True
                        If Not g_db.ve3_verifica_soll_ok_(TipoSollecitazione.TagY, [step](i)) Then
                            valida = False
                            ' Same early exit: one failing step decides the TagY summary.
                            Exit For
                        End If
                    End If
                Next
                ' As with MomZ, the ty field is colored only if at least one step ran the TagY
                ' check.
                If verificata Then
                    If Not valida Then
                        'AC: verifica non superata
                        c_od_ty_lim.BackColor = Color.FromArgb(255, 126, 126)
                        ' A failure in either summary turns esito_flessione red, matching the
                        ' single-step rule.
                        esito_flessione = Color.FromArgb(255, 126, 126)
                    Else
                        'AC: verifica superata
                        c_od_ty_lim.BackColor = Color.FromArgb(206, 255, 206)
                    End If
                End If
            End If
        End If
        ' This is set after both view branches, so the title always reflects this refresh. With
        ' neither radio button checked, or with no failure found, it is set green.
        c_panten3.PanColoreSfondoTitolo0 = esito_flessione
        '
        'AC: inizializzazione sicura dei controlli
        'AC: cls trave
        c_od_tcr_lim.Text = String.Empty
        ' These fields form three groups, and each group feeds its own title color. Stress fields
        ' tcr, tcf and tcq (beam), tvr (cables) and tgr, tgf and tgq (cast) feed esito_cls_trave.
        ' Cracking fields dcr, dcf and dcq feed fess_tens_c. Crack-width fields acf and acq feed
        ' fess_tens_a.
        c_od_tcr_lim.BackColor = System.Drawing.SystemColors.Control
        c_od_tcf_lim.Text = String.Empty
        c_od_tcf_lim.BackColor = System.Drawing.SystemColors.Control
        c_od_tcq_lim.Text = String.Empty
        c_od_tcq_lim.BackColor = System.Drawing.SystemColors.Control
        'AC: fe cavi
        c_od_tvr_lim.Text = String.Empty
        ' The cable stress field is reset like the concrete ones; its failures count in the same
        ' group as the beam concrete.
        c_od_tvr_lim.BackColor = System.Drawing.SystemColors.Control
        'AC: cls getto
        c_od_tgr_lim.Text = String.Empty
        ' The cast concrete fields (tgr, tgf, tgq) also report into esito_cls_trave, so c_panten4
        ' covers beam concrete, cables and cast together.
        c_od_tgr_lim.BackColor = System.Drawing.SystemColors.Control
        c_od_tgf_lim.Text = String.Empty
        c_od_tgf_lim.BackColor = System.Drawing.SystemColors.Control
        c_od_tgq_lim.Text = String.Empty
        c_od_tgq_lim.BackColor = System.Drawing.SystemColors.Control
        ' The cracking fields are reset here together with the stress fields because both are
        ' filled by the same view branches below.
        c_od_dcr_lim.Text = String.Empty
        c_od_dcr_lim.BackColor = System.Drawing.SystemColors.Control
        c_od_dcf_lim.Text = String.Empty
        c_od_dcf_lim.BackColor = System.Drawing.SystemColors.Control
        c_od_dcq_lim.Text = String.Empty
        c_od_dcq_lim.BackColor = System.Drawing.SystemColors.Control
        ' These fields are cleared like the others; only acf and acq are filled in below.
        c_od_acr_lim.Text = String.Empty
        c_od_acr_lim.BackColor = System.Drawing.SystemColors.Control
        c_od_acf_lim.Text = String.Empty
        c_od_acf_lim.BackColor = System.Drawing.SystemColors.Control
        c_od_acq_lim.Text = String.Empty
        c_od_acq_lim.BackColor = System.Drawing.SystemColors.Control
        'AC: verifica della sezione
        Dim esito_cls_trave As Color = Color.FromArgb(206, 255, 206)
        'AC: fessurazione trave
        Dim fess_tens_c As Color = Color.FromArgb(206, 255, 206)
        ' Like esito_flessione, each of the three group colors starts green and is only ever
        ' switched to red.
        Dim fess_tens_a As Color = Color.FromArgb(206, 255, 206)
        '
        If c_vis0.Checked Then
            'AC: visualizzazione del singolo passo
            '
            'AC: tensioni nel calcestruzzo della trave
            '
            'AC: verifica combinazione rara delle tensioni di compressione
            If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.TensClsTrave, TipoCaso.Rara, m_pstep) Then
                'AC: verifica eseguita
                c_od_tcr_lim.Text = Math.Round(g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsTrave, m_pstep, TipoCaso.Rara, 0), 1)
                ' The text is written as soon as the check is known to have run, before the
                ' outcome is read, so a failed check still shows its value. Concrete stresses ask
                ' ve3_valore_tenslim_ with last argument 0 and are rounded to one decimal.
                If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.TensClsTrave, TipoCaso.Rara, m_pstep) Then
                    'AC: verifica non superata
                    c_od_tcr_lim.BackColor = Color.FromArgb(255, 126, 126)
                    ' A rare-combination failure of the beam concrete reddens the shared stress
                    ' group color.
                    esito_cls_trave = Color.FromArgb(255, 126, 126)
                Else
                    'AC: verifica superata
                    c_od_tcr_lim.BackColor = Color.FromArgb(206, 255, 206)
                End If
            End If
            'AC: verifica combinazione frequente delle tensioni di compressione
            If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.TensClsTrave, TipoCaso.Frequente, m_pstep) Then
                'AC: verifica eseguita
                c_od_tcf_lim.Text = Math.Round(g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsTrave, m_pstep, TipoCaso.Frequente, 0), 1)
                ' The frequent combination follows the same pattern as the rare one, with its own
                ' field tcf.
                If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.TensClsTrave, TipoCaso.Frequente, m_pstep) Then
                    'AC: verifica non superata
                    c_od_tcf_lim.BackColor = Color.FromArgb(255, 126, 126)
                    ' Any of the three combinations failing is enough to redden esito_cls_trave.
                    esito_cls_trave = Color.FromArgb(255, 126, 126)
                Else
                    'AC: verifica superata
                    c_od_tcf_lim.BackColor = Color.FromArgb(206, 255, 206)
                End If
            End If
            'AC: verifica combinazione quasi permanente delle tensioni di compressione
            If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.TensClsTrave, TipoCaso.Quasi_Permanente, m_pstep) Then
                'AC: verifica eseguita
                c_od_tcq_lim.Text = Math.Round(g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsTrave, m_pstep, TipoCaso.Quasi_Permanente, 0), 1)
                ' The quasi-permanent combination is the last of the three beam concrete checks.
                If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.TensClsTrave, TipoCaso.Quasi_Permanente, m_pstep) Then
                    'AC: verifica non superata
                    c_od_tcq_lim.BackColor = Color.FromArgb(255, 126, 126)
                    ' After the three beam checks, esito_cls_trave is red if at least one of them
                    ' failed in m_pstep.
                    esito_cls_trave = Color.FromArgb(255, 126, 126)
                Else
                    'AC: verifica superata
                    c_od_tcq_lim.BackColor = Color.FromArgb(206, 255, 206)
                End If
            End If
            'AC: verifica combinazione rara delle tensioni dei cavi aderenti
            If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.TensFeCavi, TipoCaso.Rara, m_pstep) Then
                'AC: verifica eseguita
                c_od_tvr_lim.Text = Math.Round(g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.TensFeCavi, m_pstep, TipoCaso.Rara, 1), 0)
                ' The cable value above asks ve3_valore_tenslim_ with last argument 1 and is
                ' rounded to zero decimals. Math.Round rounds halves to even, so 2.5 shows as "2"
                ' and 3.5 as "4".
                If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.TensFeCavi, TipoCaso.Rara, m_pstep) Then
                    'AC: verifica non superata
                    c_od_tvr_lim.BackColor = Color.FromArgb(255, 126, 126)
                    ' A cable failure counts in the same group as the concrete stresses, so
                    ' c_panten4 turns red for it too.
                    esito_cls_trave = Color.FromArgb(255, 126, 126)
                Else
                    'AC: verifica superata
                    c_od_tvr_lim.BackColor = Color.FromArgb(206, 255, 206)
                End If
            End If
            '
            'AC: tensioni nel calcestruzzo del getto
            '
            'AC: verifica combinazione rara delle tensioni di compressione
            If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.TensClsGetto, TipoCaso.Rara, m_pstep) Then
                'AC: verifica eseguita
                c_od_tgr_lim.Text = Math.Round(g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsGetto, m_pstep, TipoCaso.Rara, 0), 1)
                ' The cast concrete uses TensClsGetto with its own fields tgr, tgf and tgq. Like
                ' the beam concrete, it passes last argument 0 and rounds to one decimal.
                If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.TensClsGetto, TipoCaso.Rara, m_pstep) Then
                    'AC: verifica non superata
                    c_od_tgr_lim.BackColor = Color.FromArgb(255, 126, 126)
                    ' Cast concrete failures go into esito_cls_trave and not into a separate
                    ' group.
                    esito_cls_trave = Color.FromArgb(255, 126, 126)
                Else
                    'AC: verifica superata
                    c_od_tgr_lim.BackColor = Color.FromArgb(206, 255, 206)
                End If
            End If
            'AC: verifica combinazione frequente delle tensioni di compressione
            If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.TensClsGetto, TipoCaso.Frequente, m_pstep) Then
                'AC: verifica eseguita
                c_od_tgf_lim.Text = Math.Round(g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsGetto, m_pstep, TipoCaso.Frequente, 0), 1)
                ' Frequent combination for the cast concrete, shown in tgf.
                If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.TensClsGetto, TipoCaso.Frequente, m_pstep) Then
                    'AC: verifica non superata
                    c_od_tgf_lim.BackColor = Color.FromArgb(255, 126, 126)
                    ' A frequent-combination failure of the cast concrete also reddens c_panten4.
                    esito_cls_trave = Color.FromArgb(255, 126, 126)
                Else
                    'AC: verifica superata
                    c_od_tgf_lim.BackColor = Color.FromArgb(206, 255, 206)
                End If
            End If
            'AC: verifica combinazione quasi permanente delle tensioni di compressione
            If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.TensClsGetto, TipoCaso.Quasi_Permanente, m_pstep) Then
                'AC: verifica eseguita
                c_od_tgq_lim.Text = Math.Round(g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsGetto, m_pstep, TipoCaso.Quasi_Permanente, 0), 1)
                ' Quasi-permanent combination for the cast concrete, shown in tgq.
                If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.TensClsGetto, TipoCaso.Quasi_Permanente, m_pstep) Then
                    'AC: verifica non superata
                    c_od_tgq_lim.BackColor = Color.FromArgb(255, 126, 126)
                    ' This is the last contribution to esito_cls_trave in the single-step view.
                    esito_cls_trave = Color.FromArgb(255, 126, 126)
                Else
                    'AC: verifica superata
                    c_od_tgq_lim.BackColor = Color.FromArgb(206, 255, 206)
                End If
            End If
            '
            'AC: fessurazione trave
            '
            'AC: verifica combinazione rara delle tensioni di compressione
            If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.FessTenClsTrave, TipoCaso.Rara, m_pstep) Then
                'AC: verifica eseguita
                c_od_dcr_lim.Text = Math.Round(g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.FessTenClsTrave, m_pstep, TipoCaso.Rara, 1), 1)
                ' The FessTenClsTrave checks pass last argument 1 and round to one decimal. Their
                ' failures go to fess_tens_c rather than esito_cls_trave, so they color c_panten5
                ' only.
                If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.FessTenClsTrave, TipoCaso.Rara, m_pstep) Then
                    'AC: verifica non superata
                    c_od_dcr_lim.BackColor = Color.FromArgb(255, 126, 126)
                    ' A cracking failure leaves the stress group color unchanged: a step can show
                    ' a green c_panten4 and a red c_panten5.
                    fess_tens_c = Color.FromArgb(255, 126, 126)
                Else
                    'AC: verifica superata
                    c_od_dcr_lim.BackColor = Color.FromArgb(206, 255, 206)
                End If
            End If
            'AC: verifica combinazione frequente delle tensioni di compressione
            If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.FessTenClsTrave, TipoCaso.Frequente, m_pstep) Then
                'AC: verifica eseguita
                c_od_dcf_lim.Text = Math.Round(g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.FessTenClsTrave, m_pstep, TipoCaso.Frequente, 1), 1)
                ' Frequent combination of the FessTenClsTrave check, shown in dcf.
                If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.FessTenClsTrave, TipoCaso.Frequente, m_pstep) Then
                    'AC: verifica non superata
                    c_od_dcf_lim.BackColor = Color.FromArgb(255, 126, 126)
                    ' Frequent-combination cracking failures also feed fess_tens_c.
                    fess_tens_c = Color.FromArgb(255, 126, 126)
                Else
                    'AC: verifica superata
                    c_od_dcf_lim.BackColor = Color.FromArgb(206, 255, 206)
                End If
            End If
            'AC: verifica combinazione quasi permanente delle tensioni di compressione
            If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.FessTenClsTrave, TipoCaso.Quasi_Permanente, m_pstep) Then
                'AC: verifica eseguita
                c_od_dcq_lim.Text = Math.Round(g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.FessTenClsTrave, m_pstep, TipoCaso.Quasi_Permanente, 1), 1)
                ' Quasi-permanent combination of the FessTenClsTrave check, shown in dcq.
                If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.FessTenClsTrave, TipoCaso.Quasi_Permanente, m_pstep) Then
                    'AC: verifica non superata
                    c_od_dcq_lim.BackColor = Color.FromArgb(255, 126, 126)
                    ' After the three cracking checks, fess_tens_c is red if any of them failed.
                    fess_tens_c = Color.FromArgb(255, 126, 126)
                Else
                    'AC: verifica superata
                    c_od_dcq_lim.BackColor = Color.FromArgb(206, 255, 206)
                End If
            End If
            'AC: ampiezza delle fessure
            'AC: verifica combinazione frequente delle tensioni di compressione
            If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.FessApeClsTrave, TipoCaso.Frequente, m_pstep) Then
                'AC: verifica eseguita
                c_od_acf_lim.Text = Math.Round(g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.FessApeClsTrave, m_pstep, TipoCaso.Frequente, 1) * 10, 1)
                ' The crack-width value above is multiplied by 10 before rounding to one decimal.
                ' Example: 0.034 becomes 0.34 and shows as "0.3". Only the frequent and
                ' quasi-permanent combinations are queried for FessApeClsTrave.
                If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.FessApeClsTrave, TipoCaso.Frequente, m_pstep) Then
                    'AC: verifica non superata
                    c_od_acf_lim.BackColor = Color.FromArgb(255, 126, 126)
                    ' Crack-width failures feed fess_tens_a only, which colors c_panten6.
                    fess_tens_a = Color.FromArgb(255, 126, 126)
                Else
                    'AC: verifica superata
                    c_od_acf_lim.BackColor = Color.FromArgb(206, 255, 206)
                End If
            End If
            'AC: verifica combinazione quasi permanente delle tensioni di compressione
            If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.FessApeClsTrave, TipoCaso.Quasi_Permanente, m_pstep) Then
                'AC: verifica eseguita
                c_od_acq_lim.Text = Math.Round(g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.FessApeClsTrave, m_pstep, TipoCaso.Quasi_Permanente, 1) * 10, 1)
                ' The quasi-permanent crack width uses the same scaling by 10 and rounding as the
                ' frequent one.
                If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.FessApeClsTrave, TipoCaso.Quasi_Permanente, m_pstep) Then
                    'AC: verifica non superata
                    c_od_acq_lim.BackColor = Color.FromArgb(255, 126, 126)
                    ' This is the last contribution to fess_tens_a in the single-step view.
                    fess_tens_a = Color.FromArgb(255, 126, 126)
                Else
                    'AC: verifica superata
                    c_od_acq_lim.BackColor = Color.FromArgb(206, 255, 206)
                End If
            End If
        ElseIf c_vis1.Checked Then
            'AC: visualizzazione riassuntiva
            '
            'AC: tensioni nel calcestruzzo della trave
            '
            Dim [step]() As Integer = WinCtr.step_da_stringa(g_db, c_vis_s.Text)
            ' The same rule as in the first pass applies: an empty step array leaves every field
            ' cleared and every group color green.
            If ([step].Length > 0) Then
                ' These accumulators are shared by all ten blocks below. Each block resets
                ' almeno_una_max and valida before its loop, so values from the previous block are
                ' discarded when the next block finds its first executed step.
                Dim almeno_una_max As Boolean
                Dim valida As Boolean
                ' minimo and massimo start at the Double default of 0. They are seeded from the
                ' first executed step rather than compared with that 0. Example: values 14.2 and
                ' 16.8 would otherwise give minimo 0 instead of 14.2.
                Dim minimo As Double
                Dim massimo As Double
                ' max_val holds the value of the step being examined, not a running maximum.
                Dim max_val As Double
                'AC: verifica combinazione rara delle tensioni di compressione
                almeno_una_max = False
                ' valida starts true and can only be set false inside the loop.
                valida = True
                ' This loop has no early exit. Every step that ran the check must contribute to
                ' minimo and massimo, so scanning continues past a failing step.
                For i As Integer = 0 To [step].Length - 1
                    If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.TensClsTrave, TipoCaso.Rara, [step](i)) Then
                        ' The arguments match the single-step call: TensClsTrave, rare
                        ' combination, last argument 0.
                        max_val = g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsTrave, [step](i), TipoCaso.Rara, 0)
                        ' The first executed step seeds both bounds; later steps only widen the
                        ' range.
                        If Not almeno_una_max Then
                            minimo = max_val
                            massimo = max_val
                            almeno_una_max = True
                        Else
                            ' Math.Min and Math.Max keep the smallest and largest value seen over
                            ' the executed steps so far.
                            minimo = Math.Min(minimo, max_val)
                            massimo = Math.Max(massimo, max_val)
                        End If
                        ' Any failing step clears valida for the block. Passing steps never set it
                        ' back.
                        If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.TensClsTrave, TipoCaso.Rara, [step](i)) Then
                            valida = False
                        End If
                    End If
                Next
                ' Example: steps {2,4,6} with the check run at 2 and 6, giving 11.04 and 13.27.
                ' minimo is 11.04, massimo 13.27, and the text is "11 / 13.3", since a rounded
                ' 11.0 converts to "11". If only one step ran, a single value is shown. The
                ' comparison uses unrounded values, so 12.41 and 12.44 show as "12.4 / 12.4".
                If almeno_una_max Then
                    'AC: verifica eseguita
                    If minimo <> massimo Then
                        'AC: scrive sia il minimo che il massimo
                        c_od_tcr_lim.Text = Math.Round(minimo, 1) & " / " & Math.Round(massimo, 1)
                    Else
                        'AC: scrive solo il minimo
                        c_od_tcr_lim.Text = Math.Round(minimo, 1)
                    End If
                    ' The field is green only when every executed step passed; one failure among
                    ' many steps makes it red.
                    If Not valida Then
                        'AC: verifica non superata
                        c_od_tcr_lim.BackColor = Color.FromArgb(255, 126, 126)
                        ' A failure in the summary reddens the stress group color just as it does
                        ' in the single-step view.
                        esito_cls_trave = Color.FromArgb(255, 126, 126)
                    Else
                        'AC: verifica superata
                        c_od_tcr_lim.BackColor = Color.FromArgb(206, 255, 206)
                    End If
                End If
                'AC: verifica combinazione frequente delle tensioni di compressione
                almeno_una_max = False
                ' Fresh flags for the frequent combination of the beam concrete. minimo and
                ' massimo are overwritten by the first executed step.
                valida = True
                ' Same full scan without early exit, now for the frequent combination.
                For i As Integer = 0 To [step].Length - 1
                    If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.TensClsTrave, TipoCaso.Frequente, [step](i)) Then
                        ' Value for the frequent combination, again with last argument 0.
                        max_val = g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsTrave, [step](i), TipoCaso.Frequente, 0)
                        If Not almeno_una_max Then
                            minimo = max_val
                            massimo = max_val
                            almeno_una_max = True
                        Else
                            minimo = Math.Min(minimo, max_val)
                            massimo = Math.Max(massimo, max_val)
                        End If
                        ' A frequent-combination failure in any selected step marks the whole
                        ' field as failed.
                        If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.TensClsTrave, TipoCaso.Frequente, [step](i)) Then
                            valida = False
                        End If
                    End If
                Next
                ' The field shows the value range of the frequent combination over the steps that
                ' ran it.
                If almeno_una_max Then
                    'AC: verifica eseguita
                    If minimo <> massimo Then
                        'AC: scrive sia il minimo che il massimo
                        c_od_tcf_lim.Text = Math.Round(minimo, 1) & " / " & Math.Round(massimo, 1)
                    Else
                        'AC: scrive solo il minimo
                        c_od_tcf_lim.Text = Math.Round(minimo, 1)
                    End If
                    ' Same coloring rule: red if any executed step failed, green otherwise.
                    If Not valida Then
                        'AC: verifica non superata
                        c_od_tcf_lim.BackColor = Color.FromArgb(255, 126, 126)
                        ' Contributes to c_panten4 like the rare combination.
                        esito_cls_trave = Color.FromArgb(255, 126, 126)
                    Else
                        'AC: verifica superata
                        c_od_tcf_lim.BackColor = Color.FromArgb(206, 255, 206)
                    End If
                End If
                'AC: verifica combinazione quasi permanente delle tensioni di compressione
                almeno_una_max = False
                ' Reset for the quasi-permanent combination of the beam concrete.
                valida = True
                ' Scans every selected step for the quasi-permanent beam concrete check.
                For i As Integer = 0 To [step].Length - 1
                    If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.TensClsTrave, TipoCaso.Quasi_Permanente, [step](i)) Then
                        ' Quasi-permanent value with last argument 0, as in the single-step view.
                        max_val = g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsTrave, [step](i), TipoCaso.Quasi_Permanente, 0)
                        If Not almeno_una_max Then
                            minimo = max_val
                            massimo = max_val
                            almeno_una_max = True
                        Else
                            minimo = Math.Min(minimo, max_val)
                            massimo = Math.Max(massimo, max_val)
                        End If
                        ' Failure detection is the same as in the two blocks above.
                        If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.TensClsTrave, TipoCaso.Quasi_Permanente, [step](i)) Then
                            valida = False
                        End If
                    End If
                Next
                ' When at least one step ran the check, tcq shows the value range, or a single
                ' value when all values are equal.
                If almeno_una_max Then
                    'AC: verifica eseguita
                    If minimo <> massimo Then
                        'AC: scrive sia il minimo che il massimo
                        c_od_tcq_lim.Text = Math.Round(minimo, 1) & " / " & Math.Round(massimo, 1)
                    Else
                        'AC: scrive solo il minimo
                        c_od_tcq_lim.Text = Math.Round(minimo, 1)
                    End If
                    ' Colors tcq red or green from the combined outcome.
                    If Not valida Then
                        'AC: verifica non superata
                        c_od_tcq_lim.BackColor = Color.FromArgb(255, 126, 126)
                        ' Quasi-permanent beam failures also go into esito_cls_trave.
                        esito_cls_trave = Color.FromArgb(255, 126, 126)
                    Else
                        'AC: verifica superata
                        c_od_tcq_lim.BackColor = Color.FromArgb(206, 255, 206)
                    End If
                End If
                'AC: verifica combinazione rara delle tensioni dei cavi aderenti
                almeno_una_max = False
                ' Reset for the cable stress summary, which uses its own value argument and
                ' rounding.
                valida = True
                ' Collects the cable values over the selected steps.
                For i As Integer = 0 To [step].Length - 1
                    If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.TensFeCavi, TipoCaso.Rara, [step](i)) Then
                        ' Last argument 1, as in the single-step cable query.
                        max_val = g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.TensFeCavi, [step](i), TipoCaso.Rara, 1)
                        If Not almeno_una_max Then
                            minimo = max_val
                            massimo = max_val
                            almeno_una_max = True
                        Else
                            minimo = Math.Min(minimo, max_val)
                            massimo = Math.Max(massimo, max_val)
                        End If
                        ' A cable failure in any selected step clears valida.
                        If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.TensFeCavi, TipoCaso.Rara, [step](i)) Then
                            valida = False
                        End If
                    End If
                Next
                ' Cable values are rounded to zero decimals, so 1394.6 and 1401.2 show as "1395 /
                ' 1401". Values that differ but round to the same integer still show as two equal
                ' parts.
                If almeno_una_max Then
                    'AC: verifica eseguita
                    If minimo <> massimo Then
                        'AC: scrive sia il minimo che il massimo
                        c_od_tvr_lim.Text = Math.Round(minimo, 0) & " / " & Math.Round(massimo, 0)
                    Else
                        'AC: scrive solo il minimo
                        c_od_tvr_lim.Text = Math.Round(minimo, 0)
                    End If
                    ' The cable field is colored from the combined outcome of every step that ran
                    ' the check.
                    If Not valida Then
                        'AC: verifica non superata
                        c_od_tvr_lim.BackColor = Color.FromArgb(255, 126, 126)
                        ' As in the single-step view, cable failures share c_panten4 with the
                        ' concrete stresses.
                        esito_cls_trave = Color.FromArgb(255, 126, 126)
                    Else
                        'AC: verifica superata
                        c_od_tvr_lim.BackColor = Color.FromArgb(206, 255, 206)
                    End If
                End If
                'AC: tensioni nel calcestruzzo del getto
                '
                'AC: verifica combinazione rara delle tensioni di compressione
                almeno_una_max = False
                ' Reset for the rare combination of the cast concrete.
                valida = True
                ' Scans the selected steps for TensClsGetto, rare combination.
                For i As Integer = 0 To [step].Length - 1
                    If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.TensClsGetto, TipoCaso.Rara, [step](i)) Then
                        ' Cast concrete values use last argument 0 and one decimal, like the beam
                        ' concrete.
                        max_val = g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsGetto, [step](i), TipoCaso.Rara, 0)
                        If Not almeno_una_max Then
                            minimo = max_val
                            massimo = max_val
                            almeno_una_max = True
                        Else
                            minimo = Math.Min(minimo, max_val)
                            massimo = Math.Max(massimo, max_val)
                        End If
                        ' Any failing step marks the rare cast check as failed.
                        If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.TensClsGetto, TipoCaso.Rara, [step](i)) Then
                            valida = False
                        End If
                    End If
                Next
                ' tgr shows the value range of the rare combination of the cast concrete.
                If almeno_una_max Then
                    'AC: verifica eseguita
                    If minimo <> massimo Then
                        'AC: scrive sia il minimo che il massimo
                        c_od_tgr_lim.Text = Math.Round(minimo, 1) & " / " & Math.Round(massimo, 1)
                    Else
                        'AC: scrive solo il minimo
                        c_od_tgr_lim.Text = Math.Round(minimo, 1)
                    End If
                    ' Coloring follows the same rule as the beam concrete fields.
                    If Not valida Then
                        'AC: verifica non superata
                        c_od_tgr_lim.BackColor = Color.FromArgb(255, 126, 126)
                        ' Cast concrete failures feed esito_cls_trave.
                        esito_cls_trave = Color.FromArgb(255, 126, 126)
                    Else
                        'AC: verifica superata
                        c_od_tgr_lim.BackColor = Color.FromArgb(206, 255, 206)
                    End If
                End If
                'AC: verifica combinazione frequente delle tensioni di compressione
                almeno_una_max = False
                ' Reset for the frequent combination of the cast concrete.
                valida = True
                ' Scans the selected steps for the frequent cast check.
                For i As Integer = 0 To [step].Length - 1
                    If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.TensClsGetto, TipoCaso.Frequente, [step](i)) Then
                        ' Frequent value of TensClsGetto with last argument 0.
                        max_val = g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsGetto, [step](i), TipoCaso.Frequente, 0)
                        If Not almeno_una_max Then
                            minimo = max_val
                            massimo = max_val
                            almeno_una_max = True
                        Else
                            minimo = Math.Min(minimo, max_val)
                            massimo = Math.Max(massimo, max_val)
                        End If
                        ' A frequent-combination failure of the cast concrete in any selected step
                        ' clears valida.
                        If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.TensClsGetto, TipoCaso.Frequente, [step](i)) Then
                            valida = False
                        End If
                    End If
                Next
                ' tgf shows the range over the steps that ran the check.
                If almeno_una_max Then
                    'AC: verifica eseguita
                    If minimo <> massimo Then
                        'AC: scrive sia il minimo che il massimo
                        c_od_tgf_lim.Text = Math.Round(minimo, 1) & " / " & Math.Round(massimo, 1)
                    Else
                        'AC: scrive solo il minimo
                        c_od_tgf_lim.Text = Math.Round(minimo, 1)
                    End If
                    ' Green only if no executed step failed.
                    If Not valida Then
                        'AC: verifica non superata
                        c_od_tgf_lim.BackColor = Color.FromArgb(255, 126, 126)
                        ' Reddens c_panten4 through esito_cls_trave.
                        esito_cls_trave = Color.FromArgb(255, 126, 126)
                    Else
                        'AC: verifica superata
                        c_od_tgf_lim.BackColor = Color.FromArgb(206, 255, 206)
                    End If
                End If
                'AC: verifica combinazione quasi permanente delle tensioni di compressione
                almeno_una_max = False
                ' Reset for the quasi-permanent combination of the cast concrete.
                valida = True
                ' Last of the stress summaries that feed esito_cls_trave.
                For i As Integer = 0 To [step].Length - 1
                    If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.TensClsGetto, TipoCaso.Quasi_Permanente, [step](i)) Then
                        ' Quasi-permanent value of TensClsGetto, last argument 0.
                        max_val = g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsGetto, [step](i), TipoCaso.Quasi_Permanente, 0)
                        If Not almeno_una_max Then
                            minimo = max_val
                            massimo = max_val
                            almeno_una_max = True
                        Else
                            minimo = Math.Min(minimo, max_val)
                            massimo = Math.Max(massimo, max_val)
                        End If
                        ' Failure of the quasi-permanent cast check in any selected step clears
                        ' valida.
                        If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.TensClsGetto, TipoCaso.Quasi_Permanente, [step](i)) Then
                            valida = False
                        End If
                    End If
                Next
                ' tgq shows the value range, or one value when all executed steps agree exactly.
                If almeno_una_max Then
                    'AC: verifica eseguita
                    If minimo <> massimo Then
                        'AC: scrive sia il minimo che il massimo
                        c_od_tgq_lim.Text = Math.Round(minimo, 1) & " / " & Math.Round(massimo, 1)
                    Else
                        'AC: scrive solo il minimo
                        c_od_tgq_lim.Text = Math.Round(minimo, 1)
                    End If
                    ' Red or green from the combined outcome.
                    If Not valida Then
                        'AC: verifica non superata
                        c_od_tgq_lim.BackColor = Color.FromArgb(255, 126, 126)
                        ' After this block, esito_cls_trave is final for the summary view.
                        esito_cls_trave = Color.FromArgb(255, 126, 126)
                    Else
                        'AC: verifica superata
                        c_od_tgq_lim.BackColor = Color.FromArgb(206, 255, 206)
                    End If
                End If
                '
                'AC: fessurazione trave
                '
                'AC: verifica combinazione rara delle tensioni di compressione
                almeno_una_max = False
                ' Reset for the rare combination of the FessTenClsTrave check.
                valida = True
                ' Scans the selected steps for the FessTenClsTrave check.
                For i As Integer = 0 To [step].Length - 1
                    If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.FessTenClsTrave, TipoCaso.Rara, [step](i)) Then
                        ' Last argument 1, one decimal, as in the single-step cracking fields.
                        max_val = g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.FessTenClsTrave, [step](i), TipoCaso.Rara, 1)
                        If Not almeno_una_max Then
                            minimo = max_val
                            massimo = max_val
                            almeno_una_max = True
                        Else
                            minimo = Math.Min(minimo, max_val)
                            massimo = Math.Max(massimo, max_val)
                        End If
                        ' A cracking failure in any selected step marks dcr as failed.
                        If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.FessTenClsTrave, TipoCaso.Rara, [step](i)) Then
                            valida = False
                        End If
                    End If
                Next
                ' dcr shows the cracking value range over the executed steps.
                If almeno_una_max Then
                    'AC: verifica eseguita
                    If minimo <> massimo Then
                        'AC: scrive sia il minimo che il massimo
                        c_od_dcr_lim.Text = Math.Round(minimo, 1) & " / " & Math.Round(massimo, 1)
                    Else
                        'AC: scrive solo il minimo
                        c_od_dcr_lim.Text = Math.Round(minimo, 1)
                    End If
                    ' Coloring rule as above.
                    If Not valida Then
                        'AC: verifica non superata
                        c_od_dcr_lim.BackColor = Color.FromArgb(255, 126, 126)
                        ' Cracking failures go to fess_tens_c, which colors c_panten5, not to the
                        ' stress group.
                        fess_tens_c = Color.FromArgb(255, 126, 126)
                    Else
                        'AC: verifica superata
                        c_od_dcr_lim.BackColor = Color.FromArgb(206, 255, 206)
                    End If
                End If
                'AC: verifica combinazione frequente delle tensioni di compressione
                almeno_una_max = False
                ' Reset for the frequent combination of the FessTenClsTrave check.
                valida = True
                ' Scans the selected steps for the frequent cracking check.
                For i As Integer = 0 To [step].Length - 1
                    If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.FessTenClsTrave, TipoCaso.Frequente, [step](i)) Then
                        ' Frequent FessTenClsTrave value with last argument 1.
                        max_val = g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.FessTenClsTrave, [step](i), TipoCaso.Frequente, 1)
                        If Not almeno_una_max Then
                            minimo = max_val
                            massimo = max_val
                            almeno_una_max = True
                        Else
                            minimo = Math.Min(minimo, max_val)
                            massimo = Math.Max(massimo, max_val)
                        End If
                        ' Any failing step clears valida for dcf.
                        If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.FessTenClsTrave, TipoCaso.Frequente, [step](i)) Then
                            valida = False
                        End If
                    End If
                Next
                ' dcf shows the range of frequent cracking values.
                If almeno_una_max Then
                    'AC: verifica eseguita
                    If minimo <> massimo Then
                        'AC: scrive sia il minimo che il massimo
                        c_od_dcf_lim.Text = Math.Round(minimo, 1) & " / " & Math.Round(massimo, 1)
                    Else
                        'AC: scrive solo il minimo
                        c_od_dcf_lim.Text = Math.Round(minimo, 1)
                    End If
                    ' Green only when all executed steps passed.
                    If Not valida Then
                        'AC: verifica non superata
                        c_od_dcf_lim.BackColor = Color.FromArgb(255, 126, 126)
                        ' Feeds fess_tens_c.
                        fess_tens_c = Color.FromArgb(255, 126, 126)
                    Else
                        'AC: verifica superata
                        c_od_dcf_lim.BackColor = Color.FromArgb(206, 255, 206)
                    End If
                End If
                'AC: verifica combinazione quasi permanente delle tensioni di compressione
                almeno_una_max = False
                ' Reset for the quasi-permanent combination of the FessTenClsTrave check.
                valida = True
                ' Scans the selected steps for the quasi-permanent cracking check.
                For i As Integer = 0 To [step].Length - 1
                    If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.FessTenClsTrave, TipoCaso.Quasi_Permanente, [step](i)) Then
                        ' Quasi-permanent FessTenClsTrave value with last argument 1.
                        max_val = g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.FessTenClsTrave, [step](i), TipoCaso.Quasi_Permanente, 1)
                        If Not almeno_una_max Then
                            minimo = max_val
                            massimo = max_val
                            almeno_una_max = True
                        Else
                            minimo = Math.Min(minimo, max_val)
                            massimo = Math.Max(massimo, max_val)
                        End If
                        ' Failure in any selected step clears valida for dcq.
                        If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.FessTenClsTrave, TipoCaso.Quasi_Permanente, [step](i)) Then
                            valida = False
                        End If
                    End If
                Next
                ' dcq shows the range of quasi-permanent cracking values.
                If almeno_una_max Then
                    'AC: verifica eseguita
                    If minimo <> massimo Then
                        'AC: scrive sia il minimo che il massimo
                        c_od_dcq_lim.Text = Math.Round(minimo, 1) & " / " & Math.Round(massimo, 1)
                    Else
                        'AC: scrive solo il minimo
                        c_od_dcq_lim.Text = Math.Round(minimo, 1)
                    End If
                    ' Red or green from the combined outcome.
                    If Not valida Then
                        'AC: verifica non superata
                        c_od_dcq_lim.BackColor = Color.FromArgb(255, 126, 126)
                        ' After this block, fess_tens_c is final.
                        fess_tens_c = Color.FromArgb(255, 126, 126)
                    Else
                        'AC: verifica superata
                        c_od_dcq_lim.BackColor = Color.FromArgb(206, 255, 206)
                    End If
                End If
                'AC: ampiezza delle fessure
                'AC: verifica combinazione frequente delle tensioni di compressione
                almeno_una_max = False
                ' Reset for the frequent crack width, the first of the two FessApeClsTrave
                ' summaries.
                valida = True
                ' Scans the selected steps for the frequent crack-width check.
                For i As Integer = 0 To [step].Length - 1
                    If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.FessApeClsTrave, TipoCaso.Frequente, [step](i)) Then
                        ' Scaling by 10 happens before the min/max, so both the comparison and the
                        ' display use scaled values. Example: raw 0.021 and 0.029 become 0.21 and
                        ' 0.29 and show as "0.2 / 0.3".
                        max_val = g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.FessApeClsTrave, [step](i), TipoCaso.Frequente, 1) * 10
                        If Not almeno_una_max Then
                            minimo = max_val
                            massimo = max_val
                            almeno_una_max = True
                        Else
                            minimo = Math.Min(minimo, max_val)
                            massimo = Math.Max(massimo, max_val)
                        End If
                        ' Any failing step clears valida for acf.
                        If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.FessApeClsTrave, TipoCaso.Frequente, [step](i)) Then
                            valida = False
                        End If
                    End If
                Next
                ' acf shows the range of scaled crack widths.
                If almeno_una_max Then
                    'AC: verifica eseguita
                    If minimo <> massimo Then
                        'AC: scrive sia il minimo che il massimo
                        c_od_acf_lim.Text = Math.Round(minimo, 1) & " / " & Math.Round(massimo, 1)
                    Else
                        'AC: scrive solo il minimo
                        c_od_acf_lim.Text = Math.Round(minimo, 1)
                    End If
                    ' Coloring rule as for the other fields.
                    If Not valida Then
                        'AC: verifica non superata
                        c_od_acf_lim.BackColor = Color.FromArgb(255, 126, 126)
                        ' Crack-width failures feed fess_tens_a, the color of c_panten6.
                        fess_tens_a = Color.FromArgb(255, 126, 126)
                    Else
                        'AC: verifica superata
                        c_od_acf_lim.BackColor = Color.FromArgb(206, 255, 206)
                    End If
                End If
                'AC: verifica combinazione quasi permanente delle tensioni di compressione
                almeno_una_max = False
                ' Reset for the quasi-permanent crack width.
                valida = True
                ' Scans the selected steps for the quasi-permanent crack-width check.
                For i As Integer = 0 To [step].Length - 1
                    If g_db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.FessApeClsTrave, TipoCaso.Quasi_Permanente, [step](i)) Then
                        ' Same scaling by 10 as the frequent crack width.
                        max_val = g_db.ve3_valore_tenslim_(TipoDiagrammaTensione.FessApeClsTrave, [step](i), TipoCaso.Quasi_Permanente, 1) * 10
                        If Not almeno_una_max Then
                            minimo = max_val
                            massimo = max_val
                            almeno_una_max = True
                        Else
                            minimo = Math.Min(minimo, max_val)
                            massimo = Math.Max(massimo, max_val)
                        End If
                        ' Failure in any selected step clears valida for acq.
                        If Not g_db.ve3_verifica_tens_ok_(TipoDiagrammaTensione.FessApeClsTrave, TipoCaso.Quasi_Permanente, [step](i)) Then
                            valida = False
                        End If
                    End If
                Next
                ' acq shows the range of scaled quasi-permanent widths.
                If almeno_una_max Then
                    'AC: verifica eseguita
                    If minimo <> massimo Then
                        'AC: scrive sia il minimo che il massimo
                        c_od_acq_lim.Text = Math.Round(minimo, 1) & " / " & Math.Round(massimo, 1)
                    Else
                        'AC: scrive solo il minimo
                        c_od_acq_lim.Text = Math.Round(minimo, 1)
                    End If
                    ' Red or green from the combined outcome.
                    If Not valida Then
                        'AC: verifica non superata
                        c_od_acq_lim.BackColor = Color.FromArgb(255, 126, 126)
                        ' After this block, fess_tens_a is final.
                        fess_tens_a = Color.FromArgb(255, 126, 126)
                    Else
                        'AC: verifica superata
                        c_od_acq_lim.BackColor = Color.FromArgb(206, 255, 206)
                    End If
                End If
            End If
        End If
        ' The three titles are written after both view branches, so each always reflects this
        ' refresh. A title stays green when its group had no failure, including when no check ran.
        c_panten4.PanColoreSfondoTitolo0 = esito_cls_trave
        ' c_panten5 reflects only the FessTenClsTrave fields dcr, dcf and dcq.
        c_panten5.PanColoreSfondoTitolo0 = fess_tens_c
        ' c_panten6 reflects only the crack-width fields acf and acq.
        c_panten6.PanColoreSfondoTitolo0 = fess_tens_a
    End Sub

End Class
