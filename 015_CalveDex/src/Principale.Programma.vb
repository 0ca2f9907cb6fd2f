' Drives the main window: it redraws the CAD view from the g_db data, runs the calculation,
' handles file and option commands through g_dp, opens one subform at a time, and writes control
' edits back into g_db. Nearly every handler follows the same order: it returns at once if
' m_DisattivaEvento is set, writes the new value into g_db, then sets the flag, calls CtrAggiorna
' and CtrDisegnaCad, and clears the flag. Control changes made during that refresh therefore hit
' the early exit of the handlers instead of running them again. m_pstep is the current step index
' that most per-step edits read and write.
Option Strict On

Imports MideVan
Imports MideVan.CtrMiniCad

Partial Public Class Principale
    Inherits Form

#Region "Controllo"

    ''' <summary>
    ''' Rebuilds the drawing from scratch: it empties layers and styles, activates the "Disegno"
    ''' layer, then draws either the single step m_pstep (c_vis0) or the set of steps typed in
    ''' c_vis_s (c_vis1). Diagram options are read fresh from the checkboxes through
    ''' CtrOpzDiagrammi. ott=True also fits the view to the drawing; callers pass False when the
    ''' current zoom should stay, for example when moving to the previous or next step.
    ''' </summary>
    Private Sub CtrDisegnaCad(ByVal ott As Boolean)
        ' Painting stays suspended until the last line of this method, so the emptied, half-built
        ' drawing is never shown.
        c_cad.CadSospendiDisegno = True

        c_cad.CadSvuotaLivelliEStili()
        c_cad.CadLivelli.Attiva("Disegno")

        If c_vis0.Checked Then
            ' A negative m_pstep draws nothing, leaving only the empty active layer.
            If (m_pstep >= 0) Then Disegni.dis_prop_step(g_db, m_pstep, c_cad, CtrOpzDiagrammi(), c_vis_prog.Checked, True)
        ElseIf c_vis1.Checked Then
            Dim chk() As Integer = WinCtr.step_da_stringa(g_db, c_vis_s.Text)
            ' An empty result from step_da_stringa leaves the view empty instead of calling the
            ' multi-step drawing.
            If (chk.Length > 0) Then
                Disegni.dis_prop_multistep(g_db, chk, c_cad, CtrOpzDiagrammi(), c_vis_prog.Checked, True)
            End If
        End If

        If (ott) Then
            c_cad.CadVistaOttimizza()
        End If

        c_cad.CadSospendiDisegno = False
    End Sub

    ''' <summary>
    ''' Runs the full calculation through Pino.CalcolaTutto with the c_traslaSLU flag. A zero in
    ''' conv counts as failure: the label selector is not rebuilt and False is returned.
    ''' </summary>
    Private Function CtrEseguiCalcolo() As Boolean
        Dim conv As Integer
        Pino.CalcolaTutto(c_traslaSLU.Checked, conv)
        If (conv = 0) Then Return False

        CtrPannello()
        Return True
    End Function

    ''' <summary>
    ''' Collects the distinct labels found in ve2_origine for the c_vis_selpro selector. Each origin
    ''' string is cut after every ")". For example, "A(1) B(2)" gives pos=4, so sp="A(1)" and
    ''' sca="B(2)". The next pass gives sp="B(2)" and sca="", and the loop stops. Text after the
    ''' last ")" is ignored.
    ''' </summary>
    Sub CtrPannello()
        Dim np As Integer = 0
        ' vp starts with room for 21 distinct labels, indices 0 to 20, and grows when more are found.
        Dim vp(0 To 20) As String
        For i As Integer = 0 To g_db.ve2_nropro - 1
            Dim sca As String = g_db.ve2_origine(i)
            Dim pos As Integer = InStr(sca, ")")
            Do While (pos > 0)
                Dim sp As String = Trim(Mid$(sca, 1, pos))
                sca = Trim(Mid$(sca, pos + 1, sca.Length))
                Dim c As Integer = -1
                ' Linear search over the labels kept so far. A label repeated across rows is
                ' stored once, and the labels keep their first-seen order.
                For j As Integer = 0 To np - 1
                    If (sp = vp(j)) Then
                        c = j
                        Exit For
                    End If
                Next
                If (c = -1) Then
                    np += 1
                    ' np exceeds vp.Length only by one, so the array grows one slot at a time. The
                    ' 22nd label, for example, makes np=22 and ReDim vp(21).
                    If (np > vp.Length) Then ReDim Preserve vp(np - 1)
                    vp(np - 1) = sp
                End If
                pos = InStr(sca, ")")
            Loop
        Next

        Dim p As Integer
        ' The list is compared by item count only. It counts as current when it holds the labels
        ' plus the extra "(tutte)" entry.
        If (c_vis_selpro.Items.Count <> (np + 1)) Then
            p = 0
        Else
            p = c_vis_selpro.SelectedIndex
        End If

        If (c_vis_selpro.Items.Count <> (np + 1)) Then
            c_vis_selpro.Items.Clear()
            p = 0
            c_vis_selpro.Items.Add("(tutte)")
            For i As Integer = 0 To np - 1
                c_vis_selpro.Items.Add(vp(i))
            Next
            ' After a rebuild the selection returns to "(tutte)" at index 0, and pn3_vis_selpro
            ' records that text.
            c_vis_selpro.SelectedIndex = p
            pn3_vis_selpro = c_vis_selpro.Text
        End If
    End Sub

    ''' <summary>
    ''' Builds a new OpzDiagrammi on each call, straight from the checkbox states. Each diagram has
    ''' a master box (name without a trailing digit) and sub-option boxes ending in 0 to 6. Both
    ''' drawing and the double-click info read the options through this method.
    ''' </summary>
    Private Function CtrOpzDiagrammi() As OpzDiagrammi
        Dim odia As New OpzDiagrammi

        odia.MomZ = c_od_mz.Checked
        odia.MomZSoll = c_od_mz0.Checked
        odia.MomZRes = c_od_mz1.Checked

        odia.TagY = c_od_ty.Checked
        odia.TagYSoll = c_od_ty0.Checked
        odia.TagY_VRdSS = c_od_ty1.Checked
        odia.TagY_VRcd = c_od_ty2.Checked
        odia.TagY_VRsd = c_od_ty3.Checked
        odia.TagY_VRdCS = c_od_ty4.Checked
        odia.TagY_VRdSP = c_od_ty5.Checked
        odia.TagY_VRdIN = c_od_ty6.Checked

        odia.DefY = c_od_dy.Checked

        odia.TenClsTrRara = c_od_tcr.Checked
        odia.TenClsTrRaraInf = c_od_tcr0.Checked
        odia.TenClsTrRaraSup = c_od_tcr1.Checked
        odia.TenClsTrRaraLim = c_od_tcr2.Checked

        odia.TenClsGeRara = c_od_tgr.Checked
        odia.TenClsGeRaraMin = c_od_tgr0.Checked
        odia.TenClsGeRaraLim = c_od_tgr1.Checked

        odia.TenCavRara = c_od_tvr.Checked
        odia.TenCavRaraMaxInf = c_od_tvr0.Checked
        odia.TenCavRaraMaxSup = c_od_tvr1.Checked
        odia.TenCavRaraLim = c_od_tvr2.Checked

        odia.FesTenClsTrRara = c_od_dcr.Checked
        odia.FesTenClsTrRaraInf = c_od_dcr0.Checked
        odia.FesTenClsTrRaraSup = c_od_dcr1.Checked
        odia.FesTenClsTrRaraLim = c_od_dcr2.Checked

        odia.FesApeClsTrRara = c_od_acr.Checked
        odia.FesApeClsTrRaraInf = c_od_acr0.Checked
        odia.FesApeClsTrRaraSup = c_od_acr1.Checked
        odia.FesApeClsTrRaraLim = c_od_acr2.Checked

        odia.TenClsTrFreq = c_od_tcf.Checked
        odia.TenClsTrFreqInf = c_od_tcf0.Checked
        odia.TenClsTrFreqSup = c_od_tcf1.Checked
        odia.TenClsTrFreqLim = c_od_tcf2.Checked

        odia.TenClsGeFreq = c_od_tgf.Checked
        odia.TenClsGeFreqMin = c_od_tgf0.Checked
        odia.TenClsGeFreqLim = c_od_tgf1.Checked

        odia.FesTenClsTrFreq = c_od_dcf.Checked
        odia.FesTenClsTrFreqInf = c_od_dcf0.Checked
        odia.FesTenClsTrFreqSup = c_od_dcf1.Checked
        odia.FesTenClsTrFreqLim = c_od_dcf2.Checked

        odia.FesApeClsTrFreq = c_od_acf.Checked
        odia.FesApeClsTrFreqInf = c_od_acf0.Checked
        odia.FesApeClsTrFreqSup = c_od_acf1.Checked
        odia.FesApeClsTrFreqLim = c_od_acf2.Checked

        odia.TenClsTrQPerm = c_od_tcq.Checked
        odia.TenClsTrQPermInf = c_od_tcq0.Checked
        odia.TenClsTrQPermSup = c_od_tcq1.Checked
        odia.TenClsTrQPermLim = c_od_tcq2.Checked

        odia.TenClsGeQPerm = c_od_tgq.Checked
        odia.TenClsGeQPermMin = c_od_tgq0.Checked
        odia.TenClsGeQPermLim = c_od_tgq1.Checked

        odia.FesTenClsTrQPerm = c_od_dcq.Checked
        odia.FesTenClsTrQPermInf = c_od_dcq0.Checked
        odia.FesTenClsTrQPermSup = c_od_dcq1.Checked
        odia.FesTenClsTrQPermLim = c_od_dcq2.Checked

        odia.FesApeClsTrQPerm = c_od_acq.Checked
        odia.FesApeClsTrQPermInf = c_od_acq0.Checked
        odia.FesApeClsTrQPermSup = c_od_acq1.Checked
        odia.FesApeClsTrQPermLim = c_od_acq2.Checked

        Return odia
    End Function

    ''' <summary>
    ''' Sets only the sixteen master boxes that CtrOpzDiagrammi reads; the sub-option boxes keep
    ''' their state. Its callers set m_DisattivaEvento first, so the CheckedChanged handlers such as
    ''' c_od_mz's return without acting.
    ''' </summary>
    Private Sub CtrAttivaOpzDiagrammi(ByVal at As Boolean)
        c_od_mz.Checked = at

        c_od_ty.Checked = at

        c_od_dy.Checked = at

        c_od_tcr.Checked = at
        c_od_tcf.Checked = at
        c_od_tcq.Checked = at

        c_od_tvr.Checked = at
        c_od_tgr.Checked = at
        c_od_tgf.Checked = at
        c_od_tgq.Checked = at

        c_od_dcr.Checked = at
        c_od_dcf.Checked = at
        c_od_dcq.Checked = at

        c_od_acr.Checked = at
        c_od_acf.Checked = at
        c_od_acq.Checked = at
    End Sub

#End Region

#Region "Programma"
    ''' <summary>
    ''' The calculation result is returned to the caller, but the refresh and redraw run even when
    ''' it failed. The current zoom is kept.
    ''' </summary>
    Friend Function ProgEseguiCalcolo() As Boolean

        Dim inp As Boolean = CtrEseguiCalcolo()
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False

        Return inp
    End Function

    ''' <summary>
    ''' With rical=True the job is recalculated first, and the report is written only if that
    ''' calculation succeeds. rel_crea is handed over as the delegate that produces the report
    ''' content.
    ''' </summary>
    Private Sub ProgSalvaRelazione(ByVal rical As Boolean)
        If (m_DisattivaEvento) Then Exit Sub

        Dim cont As Boolean = True
        If (rical) Then
            cont = ProgEseguiCalcolo()
        End If

        If (cont) Then
            g_dp.ProgSalvaRelazione(c_salvafile, New MideVan.Rel.GeneraRelazione(AddressOf rel_crea), False, versionedemo, String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' File jobs of the menu and the toolbar: each passes this form's dialogs and the DBTravPrec file
    ''' routines to the g_dp routine of the same name, which checks the demo mode, then refreshes.
    ''' </summary>
    Private Sub ProgNuovoFile()
        If (m_DisattivaEvento) Then Exit Sub
        ' When g_dp.ProgNuovoFile returns False, nothing is reset and no subform is closed.
        If Not g_dp.ProgNuovoFile(c_salvafile, AddressOf g_db.file_salva, True, True) Then Exit Sub
        ' A new job starts from the same proposals as Main.
        OFChiudiTutti()
        ' Closing the subforms just above already ran their FormClosed handlers, which refreshed
        ' from the old data. The resets and proposals below rebuild the job, and
        ' ProgAggiornaDopoFile refreshes once more at the end.
        g_db.reset_database_tutto()
        ProponiStep()
        g_db.reset_database_storia_perdite(0)
        ProponiCondizioni()
        ProponiCasiCarico()
        ProgAggiornaDopoFile()
    End Sub

    Private Sub ProgApriFile()
        If (m_DisattivaEvento) Then Exit Sub
        ' When g_dp.ProgApriFile returns False, the current job and any open subform stay as they
        ' are.
        If Not g_dp.ProgApriFile(c_aprifile, c_salvafile, AddressOf g_db.file_apri, AddressOf g_db.file_salva, True, True) Then Exit Sub
        OFChiudiTutti()
        ProgAggiornaDopoFile()
    End Sub

    Private Sub ProgSalvaFile()
        If (m_DisattivaEvento) Then Exit Sub
        g_dp.ProgSalvaFile(c_salvafile, AddressOf g_db.file_salva, True)
        ' The caption is read back from g_dp after every save attempt.
        Me.Text = g_dp.IntestazioneProgramma
    End Sub

    Private Sub ProgSalvaFileConNome()
        If (m_DisattivaEvento) Then Exit Sub
        g_dp.ProgSalvaFileConNome(c_salvafile, AddressOf g_db.file_salva, True)
        Me.Text = g_dp.IntestazioneProgramma
    End Sub

    ''' <summary>
    ''' True means the closing must be cancelled.
    ''' </summary>
    Private Function ProgEsciFile() As Boolean
        Return g_dp.ProgEsciFile(c_salvafile, AddressOf g_db.file_salva, True, True)
    End Function

    ''' <summary>
    ''' Resets the view after a new or opened job. It selects step 0 and fills c_vis_s with the
    ''' range of all steps, 0 to sp2_numero - 1; with three steps that is 0 to 2. It then refreshes
    ''' and redraws with a fitted view.
    ''' </summary>
    Private Sub ProgAggiornaDopoFile()
        m_DisattivaEvento = True
        m_pstep = 0
        c_vis_s.Text = WinCtr.stringa_da_step(g_db, 0, g_db.sp2_numero - 1)
        CtrAggiorna()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    Private Sub ProgOpzioni()
        If (m_DisattivaEvento) Then Exit Sub

        ' An error from the parameter dialog is only shown in a message box; the refresh below
        ' still runs.
        Try
            g_dp.ApriGestioneParametriGlobali("CalveDex", Me, c_msg_box)
        Catch ex As Exception
            MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    Private Sub ProgOpzioniRelazione()
        If (m_DisattivaEvento) Then Exit Sub
        Try
            ' The boolean at index 7 of the first global parameter set decides which dialog opens.
            ' If the global-parameter dialog returns False, Exit Sub skips the refresh. After an
            ' exception, the refresh still runs.
            If (g_dp.ParGlo(0).ParBoolean(7) = True) Then
                If (Not g_dp.ApriGestioneParametriGlobali("CalveDex_Relazione", Me, c_msg_box)) Then Exit Sub
            Else
                Using f As New DlgOpzioniRelazione
                    f.ShowDialog(Me)
                End Using
            End If
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try


        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

#End Region

#Region "Sottofinestre"
    ''' <summary>
    ''' Closes every open subform. Each Close raises that form's FormClosed handler, which sets the
    ''' field to Nothing and refreshes the main view.
    ''' </summary>
    Private Sub OFChiudiTutti()
        If (m_of_sez IsNot Nothing) Then m_of_sez.Close()
        If (m_of_con IsNot Nothing) Then m_of_con.Close()
        If (m_of_mca IsNot Nothing) Then m_of_mca.Close()
        If (m_of_cas IsNot Nothing) Then m_of_cas.Close()
        If (m_of_cav IsNot Nothing) Then m_of_cav.Close()
        If (m_of_fer IsNot Nothing) Then m_of_fer.Close()
        If (m_of_dte IsNot Nothing) Then m_of_dte.Close()
    End Sub

#Region "m_of_sez"

    ''' <summary>
    ''' Keeps at most one subform open. A new instance is created only when none exists: the others
    ''' are closed first, the new form is linked back through FormPrincipale and made an owned form.
    ''' An already open instance is just shown and brought to front. The other OFApri methods follow
    ''' the same pattern.
    ''' </summary>
    Private Sub OFApriSezioni()
        If (m_of_sez Is Nothing) Then
            OFChiudiTutti()

            m_of_sez = New FormSezioni()
            m_of_sez.FormPrincipale = Me
            Me.AddOwnedForm(m_of_sez)
        End If

        m_of_sez.Show()
        m_of_sez.BringToFront()
    End Sub

    ''' <summary>
    ''' Releases ownership and clears the field, so the next OFApriSezioni creates a fresh form. It
    ''' then refreshes and redraws without refitting, so edits made in the subform appear.
    ''' </summary>
    Private Sub m_of_sez_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_of_sez.FormClosed
        Me.RemoveOwnedForm(m_of_sez)
        m_of_sez = Nothing

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
#End Region

#Region "m_of_con"

    ''' <summary>
    ''' Same single-subform pattern as OFApriSezioni, for FormConci.
    ''' </summary>
    Private Sub OFApriConci()
        If (m_of_con Is Nothing) Then
            OFChiudiTutti()

            m_of_con = New FormConci()
            m_of_con.FormPrincipale = Me
            Me.AddOwnedForm(m_of_con)
        End If

        m_of_con.Show()
        m_of_con.BringToFront()
    End Sub

    ''' <summary>
    ''' Clears the field so the next OFApriConci creates a new form, then refreshes with the zoom
    ''' kept.
    ''' </summary>
    Private Sub m_of_con_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_of_con.FormClosed
        Me.RemoveOwnedForm(m_of_con)
        m_of_con = Nothing

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
#End Region

#Region "m_of_mca"

    ''' <summary>
    ''' Same single-subform pattern, for FormModuloCalcolo.
    ''' </summary>
    Private Sub OFApriModuloCalcolo()
        If (m_of_mca Is Nothing) Then
            OFChiudiTutti()

            m_of_mca = New FormModuloCalcolo()
            m_of_mca.FormPrincipale = Me
            Me.AddOwnedForm(m_of_mca)
        End If

        m_of_mca.Show()
        m_of_mca.BringToFront()
    End Sub

    ''' <summary>
    ''' Clears the field so the next OFApriModuloCalcolo creates a new form, then refreshes with the
    ''' zoom kept.
    ''' </summary>
    Private Sub m_of_mca_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_of_mca.FormClosed
        Me.RemoveOwnedForm(m_of_mca)
        m_of_mca = Nothing

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
#End Region

#Region "m_of_cas"

    ''' <summary>
    ''' Same single-subform pattern, for FormCasi.
    ''' </summary>
    Private Sub OFApriCasiCarico()
        If (m_of_cas Is Nothing) Then
            OFChiudiTutti()

            m_of_cas = New FormCasi()
            m_of_cas.FormPrincipale = Me
            Me.AddOwnedForm(m_of_cas)
        End If

        m_of_cas.Show()
        m_of_cas.BringToFront()
    End Sub

    ''' <summary>
    ''' Clears the field so the next OFApriCasiCarico creates a new form, then refreshes with the
    ''' zoom kept.
    ''' </summary>
    Private Sub m_of_cas_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_of_cas.FormClosed
        Me.RemoveOwnedForm(m_of_cas)
        m_of_cas = Nothing

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
#End Region

#Region "m_of_cav"

    ''' <summary>
    ''' Same single-subform pattern, for FormCavi.
    ''' </summary>
    Private Sub OFApriCavi()
        If (m_of_cav Is Nothing) Then
            OFChiudiTutti()

            m_of_cav = New FormCavi()
            m_of_cav.FormPrincipale = Me
            Me.AddOwnedForm(m_of_cav)
        End If

        m_of_cav.Show()
        m_of_cav.BringToFront()
    End Sub

    ''' <summary>
    ''' Clears the field so the next OFApriCavi creates a new form, then refreshes with the zoom
    ''' kept.
    ''' </summary>
    Private Sub m_of_cav_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_of_cav.FormClosed
        Me.RemoveOwnedForm(m_of_cav)
        m_of_cav = Nothing

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
#End Region

#Region "m_of_fer"

    ''' <summary>
    ''' Same single-subform pattern, for FormFerri.
    ''' </summary>
    Private Sub OFApriFerri()
        If (m_of_fer Is Nothing) Then
            OFChiudiTutti()

            m_of_fer = New FormFerri()
            m_of_fer.FormPrincipale = Me
            Me.AddOwnedForm(m_of_fer)
        End If

        m_of_fer.Show()
        m_of_fer.BringToFront()
    End Sub

    ''' <summary>
    ''' Clears the field so the next OFApriFerri creates a new form, then refreshes with the zoom
    ''' kept.
    ''' </summary>
    Private Sub m_of_fer_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_of_fer.FormClosed
        Me.RemoveOwnedForm(m_of_fer)
        m_of_fer = Nothing

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
#End Region

#Region "m_of_dte"

    Private Sub OFApriDiagrammiTensione()
        If (m_of_dte Is Nothing) Then
            OFChiudiTutti()

            ' Unlike the other subforms, this one gets no FormPrincipale reference.
            m_of_dte = New FormVerificaSezione()
            Me.AddOwnedForm(m_of_dte)
        End If

        m_of_dte.Show()
        m_of_dte.BringToFront()
    End Sub

    ''' <summary>
    ''' Clears the field so the next OFApriDiagrammiTensione creates a new form, then refreshes with
    ''' the zoom kept.
    ''' </summary>
    Private Sub m_of_dte_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_of_dte.FormClosed
        Me.RemoveOwnedForm(m_of_dte)
        m_of_dte = Nothing

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
#End Region

#End Region

#Region "Eventi form"
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ' The view is fitted here only when WindowState changes, such as maximize or restore.
        ' m_wsold remembers the last state, so ordinary size changes are left to OnResizeEnd.
        If (Me.WindowState <> m_wsold) Then
            c_cad.CadVistaOttimizza()
            m_wsold = Me.WindowState
        End If
    End Sub

    Protected Overrides Sub OnResizeEnd(ByVal e As System.EventArgs)
        MyBase.OnResizeEnd(e)
        ' Fits the view once when the user finishes sizing or moving the window, instead of on
        ' every intermediate size.
        c_cad.CadVistaOttimizza()
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)

        ' ProgEsciFile returning True cancels the close.
        e.Cancel = ProgEsciFile()
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
        If (m_DisattivaEvento) Then Exit Sub

        ' Escape is passed to the command queue only while it holds at least one command.
        If (e.KeyCode = Keys.Escape) AndAlso (c_cmd_coda.Numero > 0) Then
            c_cmd_coda.ChiudiOAnnulla(True)
        End If
    End Sub
#End Region

#Region "Eventi cad"
    Private Sub c_cad_ISCadMouseClick(ByVal sender As Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad.ISCadMouseClick
        If (m_DisattivaEvento) Then Exit Sub

        ' Clicks in the CAD view go to the command queue.
        c_cmd_coda.DatiCadMouseClick(sender, e)
    End Sub

    Private Sub c_cad_ISCadMouseDoubleClick(ByVal sender As Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad.ISCadMouseDoubleClick
        If (m_DisattivaEvento) Then Exit Sub

        ' While commands are pending, a double-click is handled like a click. Otherwise it asks
        ' for information on the diagram near the mouse point. An exception leaves stringa_info as
        ' it was, so the status bar may show empty text.
        If (c_cmd_coda.Numero > 0) Then
            c_cmd_coda.DatiCadMouseClick(sender, e)
        Else
            Dim stringa_info As String = String.Empty
            Try
                If (c_vis0.Checked) Then
                    WinCtr.visualizza_info_diagramma(g_db, CtrOpzDiagrammi(), c_cad, e.PuntoMouse.X, e.PuntoMouse.Y, 15, stringa_info)
                ElseIf (c_vis1.Checked) Then
                    WinCtr.visualizza_info_diagramma(g_db, CtrOpzDiagrammi(), c_cad, e.PuntoMouse.X, e.PuntoMouse.Y, 15, stringa_info)
                End If
            Catch ex As Exception
            End Try
            c_status_txt.Text = stringa_info
        End If
    End Sub

    Private Sub c_cad_ISCadMouseMove(ByVal sender As Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad.ISCadMouseMove
        If (m_DisattivaEvento) Then Exit Sub

        ' The status bar shows the coordinates of TrappolaPuntoReale before the move is passed to
        ' the command queue.
        c_status_xy.Text = WinCtr.info_mouse_long_(e.TrappolaPuntoReale)

        c_cmd_coda.DatiCadMouseMove(sender, e)
    End Sub

    Private Sub c_cad_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cad.MouseLeave
        If (m_DisattivaEvento) Then Exit Sub

        ' Clears the coordinate readout when the mouse leaves the CAD view.
        c_status_xy.Text = String.Empty
    End Sub
#End Region

#Region "c_main_vis"
    Private Sub c_vis0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vis0.CheckedChanged
        If (m_DisattivaEvento) Then Exit Sub

        ' Nothing happens when the box is cleared. Only becoming checked refreshes the controls
        ' and refits the drawing.
        If (c_vis0.Checked) Then
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        End If
    End Sub

    Private Sub c_vis1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vis1.CheckedChanged
        If (m_DisattivaEvento) Then Exit Sub

        ' As with c_vis0, only becoming checked triggers the refresh and refit.
        If (c_vis1.Checked) Then
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        End If
    End Sub

    Private Sub c_vis_s_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles c_vis_s.KeyDown
        If (m_DisattivaEvento) Then Exit Sub

        ' Enter commits the typed step list. Only the multi-step view redraws, and CtrAggiorna is
        ' not called because only the set of steps changed.
        If e.KeyCode <> Keys.Enter Then Exit Sub
        If (c_vis1.Checked) Then
            m_DisattivaEvento = True
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        End If
    End Sub

    Private Sub c_vis_s_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_vis_s.Leave
        If (m_DisattivaEvento) Then Exit Sub

        ' Leaving the text box commits the step list the same way as Enter.
        If (c_vis1.Checked) Then
            m_DisattivaEvento = True
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        End If
    End Sub

    Private Sub c_vis_st_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vis_st.Click
        If (m_DisattivaEvento) Then Exit Sub

        If (c_vis1.Checked) Then
            m_DisattivaEvento = True
            ' Fills the step list with every step, 0 to sp2_numero - 1, then redraws and fits.
            c_vis_s.Text = WinCtr.stringa_da_step(g_db, 0, g_db.sp2_numero - 1)
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        End If
    End Sub

    Private Sub c_vis_prog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vis_prog.CheckedChanged
        If (m_DisattivaEvento) Then Exit Sub

        m_DisattivaEvento = True
        ' c_vis_selpro, filled by CtrPannello, is usable only while c_vis_prog is checked. The
        ' redraw keeps the current zoom.
        c_vis_selpro.Enabled = c_vis_prog.Checked

        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_vis_atd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vis_atd.Click
        If (m_DisattivaEvento) Then Exit Sub

        m_DisattivaEvento = True
        ' Checks all master diagram boxes, then syncs the option controls and redraws with a
        ' fitted view.
        CtrAttivaOpzDiagrammi(True)
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_vis_std_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vis_std.Click
        If (m_DisattivaEvento) Then Exit Sub

        m_DisattivaEvento = True
        ' Clears all master diagram boxes, then syncs the option controls and redraws with a
        ' fitted view.
        CtrAttivaOpzDiagrammi(False)
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
#End Region

#Region "c_main_dis"
    Private Sub c_step_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_step.SelectedIndexChanged
        If (m_DisattivaEvento) Then Exit Sub

        m_DisattivaEvento = True
        ' The combo index becomes the current step. Every per-step handler below reads m_pstep.
        m_pstep = c_step.SelectedIndex
        CtrAggiorna()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub


    Private Sub c_step_pre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_step_pre.Click
        ' The bound is checked on c_step's selection while m_pstep is what changes, so the two are
        ' expected to match. This handler and the next do not consult m_DisattivaEvento.
        If (c_step.SelectedIndex > 0) Then
            m_DisattivaEvento = True
            m_pstep -= 1
            CtrAggiorna()
            CtrDisegnaCad(False)
            m_DisattivaEvento = False
        End If
    End Sub

    Private Sub c_step_suc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_step_suc.Click
        ' Moves forward only while the selection is not on the last item.
        If (c_step.SelectedIndex >= 0) AndAlso (c_step.SelectedIndex < c_step.Items.Count - 1) Then
            m_DisattivaEvento = True
            m_pstep += 1
            CtrAggiorna()
            CtrDisegnaCad(False)
            m_DisattivaEvento = False
        End If
    End Sub

    Private Sub c_step_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_step_agg.Click
        Using f As New DlgStep
            If (f.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
                m_DisattivaEvento = True
                ' After the dialog closes with OK, the last step, index sp2_numero - 1, becomes
                ' current.
                m_pstep = g_db.sp2_numero - 1
                CtrAggiorna()
                CtrDisegnaCad(True)
                m_DisattivaEvento = False
            End If
        End Using
    End Sub

    Private Sub c_step_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_step_eli.Click
        ' At least one step must remain, so deletion is refused when sp2_numero is 1 or less.
        If (g_db.sp2_numero <= 1) Then
            MessageBox.Show("Deve esistere almeno uno step.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If

        If (m_pstep >= 0) AndAlso (m_pstep < g_db.sp2_numero) Then
            If (MessageBox.Show("Attenzione: questo comporta l'eliminazione di tutti i casi dello step selezionato. Continuare?", g_dp.TitoloProg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No) Then Exit Sub

            g_db.sp3_elimina_step(m_pstep)
            ' Keeps m_pstep in range after the delete. With 3 steps, deleting index 2 leaves 2
            ' steps, and m_pstep becomes Min(2, 1) = 1. Deleting index 0 keeps m_pstep at 0.
            m_pstep = Math.Min(m_pstep, g_db.sp2_numero - 1)

            m_DisattivaEvento = True
            CtrAggiorna()
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        End If

    End Sub

    Private Sub c_app_x_sx_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_app_x_sx.ISNumTextChanging
        If (m_DisattivaEvento) Then Exit Sub

        Dim xmin As Double, xmax As Double
        g_db.ln3_estremi_x_intera_trave(xmin, xmax)
        ' Rejects a negative value, and any left distance that would reach or pass the right one.
        ' On a beam from xmin=0 to xmax=20 with a right distance of 5, a left value of 15 gives 15
        ' >= 15 and is refused, while 14.9 is accepted.
        If (e.ValoreNuovo < 0) OrElse (xmin + e.ValoreNuovo >= xmax - g_db.sp2_XAppDX(m_pstep)) Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_app_x_sx_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_app_x_sx.ISNumTextChanged
        If (m_DisattivaEvento) Then Exit Sub

        ' Stores the accepted value as the current step's left distance, then refreshes and
        ' refits.
        g_db.sp2_XAppSX(m_pstep) = c_app_x_sx.NumValore

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_app_t_sx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_app_t_sx.SelectedIndexChanged
        If (m_DisattivaEvento) Then Exit Sub

        ' The combo index is stored directly as the left type code of the current step.
        g_db.sp2_PAppSX(m_pstep) = c_app_t_sx.SelectedIndex

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_app_x_dx_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_app_x_dx.ISNumTextChanging
        If (m_DisattivaEvento) Then Exit Sub

        Dim xmin As Double, xmax As Double
        g_db.ln3_estremi_x_intera_trave(xmin, xmax)
        ' Mirror of the left check. With xmin=0, xmax=20 and a left distance of 5, a right value
        ' of 15 gives 5 <= 5 and is refused.
        If (e.ValoreNuovo < 0) OrElse (xmax - e.ValoreNuovo <= xmin + g_db.sp2_XAppSX(m_pstep)) Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_app_x_dx_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_app_x_dx.ISNumTextChanged
        If (m_DisattivaEvento) Then Exit Sub

        g_db.sp2_XAppDX(m_pstep) = c_app_x_dx.NumValore

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_app_t_dx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_app_t_dx.SelectedIndexChanged
        If (m_DisattivaEvento) Then Exit Sub

        ' The combo index is stored directly as the right type code of the current step.
        g_db.sp2_PAppDX(m_pstep) = c_app_t_dx.SelectedIndex

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_app_x_lr3_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_app_x_lr3.ISNumTextChanging
        If (m_DisattivaEvento) Then Exit Sub
        ' Only strictly positive values are accepted; zero is refused.
        If (e.ValoreNuovo <= 0) Then e.ConsentiModifica = False
    End Sub

    Private Sub c_app_x_lr3_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_app_x_lr3.ISNumTextChanged
        If (m_DisattivaEvento) Then Exit Sub

        ' Slots 2 and 3 of ap2_DisRal are set by these two boxes. They are not indexed by m_pstep,
        ' so they apply to every step.
        g_db.ap2_DisRal(2) = c_app_x_lr3.NumValore

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_app_x_lr4_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_app_x_lr4.ISNumTextChanging
        If (m_DisattivaEvento) Then Exit Sub
        ' Same rule as the previous box: zero and negative values are refused.
        If (e.ValoreNuovo <= 0) Then e.ConsentiModifica = False
    End Sub

    Private Sub c_app_x_lr4_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_app_x_lr4.ISNumTextChanged
        If (m_DisattivaEvento) Then Exit Sub

        g_db.ap2_DisRal(3) = c_app_x_lr4.NumValore

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
#End Region

#Region "c_main_spo"
    Private Sub c_sp_perd_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sp_perd.SelectedIndexChanged
        If (m_DisattivaEvento) Then Exit Sub

        ' sp2_perdite(0) is a single mode for the job, taken from the combo index. It decides
        ' where the three loss boxes below write.
        g_db.sp2_perdite(0) = c_sp_perd.SelectedIndex

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_sp_temp_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sp_temp.ValueChanged
        If (m_DisattivaEvento) Then Exit Sub

        ' CInt rounds any fractional value to the nearest integer before it is stored for the
        ' current step.
        g_db.sp2_tempo(m_pstep) = CInt(c_sp_temp.Value)

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_sp_riti_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sp_riti.ValueChanged
        If (m_DisattivaEvento) Then Exit Sub

        ' In mode 0 all three loss boxes write the same total slot sp2_pertot, so the box edited
        ' last decides the value. In mode 1 each box has its own array. Percentages are divided by
        ' 100, so 3.5 is stored as 0.035. Any other mode stores nothing but still refreshes.
        Select Case g_db.sp2_perdite(0)
            Case 0
                g_db.sp2_pertot(0, m_pstep) = CDbl(c_sp_riti.Value) / 100.0
            Case 1
                g_db.sp2_ritiro(0, m_pstep) = CDbl(c_sp_riti.Value) / 100.0
        End Select

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_sp_flu_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sp_flu.ValueChanged
        If (m_DisattivaEvento) Then Exit Sub

        ' Same mode switch as c_sp_riti. In mode 0 this value overwrites the shared total.
        Select Case g_db.sp2_perdite(0)
            Case 0
                g_db.sp2_pertot(0, m_pstep) = CDbl(c_sp_flu.Value) / 100.0
            Case 1
                g_db.sp2_fluage(0, m_pstep) = CDbl(c_sp_flu.Value) / 100.0
        End Select

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    Private Sub c_sp_rila_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sp_rila.ValueChanged
        If (m_DisattivaEvento) Then Exit Sub

        ' Same mode switch. In mode 1 the value goes to sp2_rilass for the current step.
        Select Case g_db.sp2_perdite(0)
            Case 0
                g_db.sp2_pertot(0, m_pstep) = CDbl(c_sp_rila.Value) / 100.0
            Case 1
                g_db.sp2_rilass(0, m_pstep) = CDbl(c_sp_rila.Value) / 100.0
        End Select

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
#End Region

#Region "c_main_odi"
    Private Sub c_od_mz_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_mz.CheckedChanged
        If (m_DisattivaEvento) Then Exit Sub

        m_DisattivaEvento = True
        ' Syncs the diagram option controls, then redraws with a fitted view. Sub-option changes
        ' are applied when the next drawing reads the checkboxes.
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

#End Region

End Class
