' Event handlers for a pile-settings user control, each copying one edited input into the data
' object m_mqs, either into its general section or into the section for one calculation method.
' Every handler returns at once while m_eventoff is True, so control changes made during that time
' never reach m_mqs. Each stored change is followed by CreaRelazioneWebCtr and then
' SegnalaDatoCambiato, so both run after the model already holds the new value. TextChanging
' handlers can veto a value before the matching TextChanged handler stores it. Each method's title
' checkbox also refreshes the controls through CtrAggiornaAttivi and CtrAggiornaSemafori, with
' m_eventoff raised while they run.
Option Strict Off
Option Explicit On

Imports IS_Geotecnica.OmniaBaseGeotecnica

Partial Public Class CtrPaloQs
    Inherits System.Windows.Forms.UserControl

#Region "Generale"

    'IS-1GR: GeoPaloMetQsGenerale.AttritoPaloTerrenoDaFiClsPreInf-GeoPaloMetQsGenerale.AttritoPaloTerrenoDaFiClsPreTri
    'IS-1GR: GeoPaloMetQsGenerale.AttritoPaloTerrenoDaFiClsOpInf-GeoPaloMetQsGenerale.AttritoPaloTerrenoDaFiClsOpTri
    'IS-1GR: GeoPaloMetQsGenerale.AttritoPaloTerrenoDaFiAccInf-GeoPaloMetQsGenerale.AttritoPaloTerrenoDaFiAccTri
    'IS-1GR: GeoPaloMetQsGenerale.AttritoPaloTerrenoDaFiLegInf-GeoPaloMetQsGenerale.AttritoPaloTerrenoDaFiLegTri
    'IS-1GR: GeoPaloMetQsGenerale.AttritoPaloTerrenoDaFiSpiAccInf-GeoPaloMetQsGenerale.AttritoPaloTerrenoDaFiSpiAccTri
    'IS-1GR: GeoPaloMetQsGenerale.AttritoPaloTerrenoDaFiInf-GeoPaloMetQsGenerale.AttritoPaloTerrenoDaFiTri
    Private Sub c_gener_d1_ISGriTextChanged(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriIndexEventArgs) Handles c_gener_d1.ISGriTextChanged
        ' While m_eventoff is True the edit is ignored entirely: nothing is stored and the two
        ' follow-up calls are skipped as well.
        If m_eventoff Then Exit Sub
        ' The column picks one of six field pairs and the row picks Inf or Tri within that pair.
        ' For example, an edit at row 1, column 3 is stored in AttritoPaloTerrenoDaFiLegTri. A
        ' column outside 0 to 5 matches no case and stores nothing, but the follow-up calls below
        ' still run.
        Select Case e.ICol
            Case 0
                ' Only row 0 maps to the Inf field; every other row index, not just row 1, writes
                ' the Tri field.
                If e.IRig = 0 Then
                    ' GriValoreNumero reads the edited cell as a number, using the same row and
                    ' column the event reported.
                    m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiClsPreInf = c_gener_d1.GriValoreNumero(e.IRig, e.ICol)
                Else
                    m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiClsPreTri = c_gener_d1.GriValoreNumero(e.IRig, e.ICol)
                End If
            Case 1
                If e.IRig = 0 Then
                    m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiClsOpInf = c_gener_d1.GriValoreNumero(e.IRig, e.ICol)
                Else
                    m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiClsOpTri = c_gener_d1.GriValoreNumero(e.IRig, e.ICol)
                End If
            Case 2
                If e.IRig = 0 Then
                    m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiAccInf = c_gener_d1.GriValoreNumero(e.IRig, e.ICol)
                Else
                    m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiAccTri = c_gener_d1.GriValoreNumero(e.IRig, e.ICol)
                End If
            Case 3
                If e.IRig = 0 Then
                    m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiLegInf = c_gener_d1.GriValoreNumero(e.IRig, e.ICol)
                Else
                    m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiLegTri = c_gener_d1.GriValoreNumero(e.IRig, e.ICol)
                End If
            Case 4
                If e.IRig = 0 Then
                    m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiSpiAccInf = c_gener_d1.GriValoreNumero(e.IRig, e.ICol)
                Else
                    m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiSpiAccTri = c_gener_d1.GriValoreNumero(e.IRig, e.ICol)
                End If
            Case 5
                If e.IRig = 0 Then
                    m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiInf = c_gener_d1.GriValoreNumero(e.IRig, e.ICol)
                Else
                    m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiTri = c_gener_d1.GriValoreNumero(e.IRig, e.ICol)
                End If
        End Select
        ' These calls come after the Select, so they see the updated m_mqs. They also run when the
        ' column matched no case.
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    'IS-A-Opzione: GeoPaloMetQsGenerale.TipoK-Assegnato
    'IS-A-Opzione: GeoPaloMetQsGenerale.TipoK-DaCoefK0
    Private Sub c_gener_mk_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gener_mk.SelectedIndexChanged
        ' Skipping here also skips the enable and disable toggling below, so during a suppressed
        ' change the two coefficient inputs keep whatever Enabled state they already had.
        If m_eventoff Then Exit Sub
        ' Index 0 means Assegnato. Any other index, including -1 when nothing is selected, falls
        ' to the DaCoefK0 branch.
        If (c_gener_mk.SelectedIndex = 0) Then
            m_mqs.MetGeneraleDati.MetCoefficienteSpinta = GeoPaloMetQsGenerale.TipoK.Assegnato
            ' Only one of the two inputs is editable at a time: the single value c_gener_k for
            ' Assegnato, or the grid c_gener_k1 for DaCoefK0.
            c_gener_k.Enabled = True
            c_gener_k1.Enabled = False
        Else
            m_mqs.MetGeneraleDati.MetCoefficienteSpinta = GeoPaloMetQsGenerale.TipoK.DaCoefK0
            c_gener_k.Enabled = False
            c_gener_k1.Enabled = True
        End If
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_gener_k_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gener_k.ValueChanged
        ' The value is stored unscaled, and it is stored even when the selected mode leaves
        ' c_gener_k disabled.
        If m_eventoff Then Exit Sub
        m_mqs.MetGeneraleDati.CoefficienteSpinta = c_gener_k.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_gener_k1_ISGriTextChanging(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_gener_k1.ISGriTextChanging
        ' When m_eventoff is True the check is skipped, so values set in code are not vetoed.
        If m_eventoff Then Exit Sub
        ' Negative values are refused and zero is allowed. ConsentiModifica is only ever set to
        ' False here, so for any other value the event args keep whatever they already held.
        If (e.ValoreNumeroNuovo < 0) Then e.ConsentiModifica = False
    End Sub

    'IS-1GR: GeoPaloMetQsGenerale.CoefficienteSpintaSuK0ClsPreInf-GeoPaloMetQsGenerale.CoefficienteSpintaSuK0ClsPreTri
    'IS-1GR: GeoPaloMetQsGenerale.CoefficienteSpintaSuK0ClsOpInf-GeoPaloMetQsGenerale.CoefficienteSpintaSuK0ClsOpTri
    'IS-1GR: GeoPaloMetQsGenerale.CoefficienteSpintaSuK0AccInf-GeoPaloMetQsGenerale.CoefficienteSpintaSuK0AccTri
    'IS-1GR: GeoPaloMetQsGenerale.CoefficienteSpintaSuK0LegInf-GeoPaloMetQsGenerale.CoefficienteSpintaSuK0LegTri
    'IS-1GR: GeoPaloMetQsGenerale.CoefficienteSpintaSuK0SpiAccInf-GeoPaloMetQsGenerale.CoefficienteSpintaSuK0SpiAccTri
    'IS-1GR: GeoPaloMetQsGenerale.CoefficienteSpintaSuK0Inf-GeoPaloMetQsGenerale.CoefficienteSpintaSuK0Tri
    Private Sub c_gener_k1_ISGriTextChanged(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriIndexEventArgs) Handles c_gener_k1.ISGriTextChanged
        ' The grid layout matches c_gener_d1, but the values go into the CoefficienteSpintaSuK0
        ' fields. For example, an edit at row 0, column 5 sets CoefficienteSpintaSuK0Inf, and any
        ' row other than 0 in column 5 sets CoefficienteSpintaSuK0Tri.
        If m_eventoff Then Exit Sub
        Select Case e.ICol
            Case 0
                If e.IRig = 0 Then
                    m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0ClsPreInf = c_gener_k1.GriValoreNumero(e.IRig, e.ICol)
                Else
                    m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0ClsPreTri = c_gener_k1.GriValoreNumero(e.IRig, e.ICol)
                End If
            Case 1
                If e.IRig = 0 Then
                    m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0ClsOpInf = c_gener_k1.GriValoreNumero(e.IRig, e.ICol)
                Else
                    m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0ClsOpTri = c_gener_k1.GriValoreNumero(e.IRig, e.ICol)
                End If
            Case 2
                If e.IRig = 0 Then
                    m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0AccInf = c_gener_k1.GriValoreNumero(e.IRig, e.ICol)
                Else
                    m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0AccTri = c_gener_k1.GriValoreNumero(e.IRig, e.ICol)
                End If
            Case 3
                If e.IRig = 0 Then
                    m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0LegInf = c_gener_k1.GriValoreNumero(e.IRig, e.ICol)
                Else
                    m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0LegTri = c_gener_k1.GriValoreNumero(e.IRig, e.ICol)
                End If
            Case 4
                If e.IRig = 0 Then
                    m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0SpiAccInf = c_gener_k1.GriValoreNumero(e.IRig, e.ICol)
                Else
                    m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0SpiAccTri = c_gener_k1.GriValoreNumero(e.IRig, e.ICol)
                End If
            Case 5
                If e.IRig = 0 Then
                    m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0Inf = c_gener_k1.GriValoreNumero(e.IRig, e.ICol)
                Else
                    m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0Tri = c_gener_k1.GriValoreNumero(e.IRig, e.ICol)
                End If
        End Select
        ' As with c_gener_d1, these calls run even when the column fell outside 0 to 5.
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_gener_dp_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gener_dp.ValueChanged
        ' This ratio belongs to the general data only; the Kulhawy section keeps its own
        ' RapportoZcDiametro, set from c_kulha_dp.
        If m_eventoff Then Exit Sub
        m_mqs.MetGeneraleDati.RapportoZcDiametro = c_gener_dp.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

#End Region

#Region "Kulhawy"

    'IS-A-Semaforo: MetKulhavyAttivo
    Private Sub c_kulha_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_kulha_tit.CheckedChanged
        ' The active flag is stored before the refresh, so CtrAggiornaAttivi and
        ' CtrAggiornaSemafori read the new state.
        If m_eventoff Then Exit Sub
        m_mqs.MetKulhavyAttivo = c_kulha_tit.Checked
        ' m_eventoff is raised around the two refresh calls, so any control events they fire
        ' return early instead of writing back into m_mqs or repeating the follow-up calls.
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        ' The flag is cleared only after both refresh calls return normally, and it is cleared
        ' before the follow-up calls.
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_kulha_coe_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_kulha_coe.ValueChanged
        ' The coefficient is copied as is, with no scaling or range check in this handler.
        If m_eventoff Then Exit Sub
        m_mqs.MetKulhavyCoef = c_kulha_coe.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_kulha_dp_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_kulha_dp.ValueChanged
        If m_eventoff Then Exit Sub
        ' The value is stored unscaled, unlike the two Kulhawy inputs below, which are divided by
        ' 100.
        m_mqs.MetKulhavyDati.RapportoZcDiametro = c_kulha_dp.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_kulha_df_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_kulha_df.ValueChanged
        If m_eventoff Then Exit Sub
        ' The control value is divided by 100 before it is stored, so an entry of 70 becomes a
        ' DeltaSuFi of 0.7.
        m_mqs.MetKulhavyDati.DeltaSuFi = c_kulha_df.Value / 100
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_kulha_fp_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_kulha_fp.ValueChanged
        If m_eventoff Then Exit Sub
        ' The same division by 100 applies here: 100 in the control gives a KSuK0 of 1.0, and 50
        ' gives 0.5.
        m_mqs.MetKulhavyDati.KSuK0 = c_kulha_fp.Value / 100
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    'IS-A-Opzione: GeoPaloMetQsKulhavy.TipoCompattazione-Trascurabile
    Private Sub c_kulha_pk_0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_kulha_pk_0.CheckedChanged
        ' CheckedChanged fires both for the radio button being cleared and for the one being set.
        If m_eventoff Then Exit Sub
        ' Only the newly checked button acts, so the choice is stored and the follow-up calls run
        ' once per switch rather than twice.
        If c_kulha_pk_0.Checked Then
            m_mqs.MetKulhavyDati.Compattazione = GeoPaloMetQsKulhavy.TipoCompattazione.Trascurabile
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    'IS-A-Opzione: GeoPaloMetQsKulhavy.TipoCompattazione-Significativa
    Private Sub c_kulha_pk_1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_kulha_pk_1.CheckedChanged
        If m_eventoff Then Exit Sub
        ' This is the counterpart of c_kulha_pk_0. Whichever of the two ends up checked determines
        ' Compattazione.
        If c_kulha_pk_1.Checked Then
            m_mqs.MetKulhavyDati.Compattazione = GeoPaloMetQsKulhavy.TipoCompattazione.Significativa
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

#End Region

#Region "Meyerhof"

    'IS-A-Semaforo: MetMeyerhofAttivo
    Private Sub c_meyer_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_meyer_tit.CheckedChanged
        ' Same activation sequence as the Kulhawy checkbox: store the flag, refresh the controls
        ' with events suppressed, then run the follow-up calls.
        If m_eventoff Then Exit Sub
        m_mqs.MetMeyerhofAttivo = c_meyer_tit.Checked
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_meyer_coe_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_meyer_coe.ValueChanged
        ' The Meyerhof coefficient is stored unscaled into its own field on m_mqs.
        If m_eventoff Then Exit Sub
        m_mqs.MetMeyerhofCoef = c_meyer_coe.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

#End Region

#Region "De Beer"

    'IS-A-Semaforo: MetDeBeerAttivo
    Private Sub c_debee_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_debee_tit.CheckedChanged
        ' Same suppressed-refresh sequence as the other title checkboxes, here driving
        ' MetDeBeerAttivo.
        If m_eventoff Then Exit Sub
        m_mqs.MetDeBeerAttivo = c_debee_tit.Checked
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_debee_coe_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_debee_coe.ValueChanged
        If m_eventoff Then Exit Sub
        ' The value is copied directly into MetDeBeerCoef.
        m_mqs.MetDeBeerCoef = c_debee_coe.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

#End Region

#Region "Reese"

    'IS-A-Semaforo: MetReeseAttivo
    Private Sub c_reese_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_reese_tit.CheckedChanged
        If m_eventoff Then Exit Sub
        m_mqs.MetReeseAttivo = c_reese_tit.Checked
        ' m_eventoff stays True only for the two refresh calls and is cleared before the relation
        ' and change notification run.
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_reese_coe_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_reese_coe.ValueChanged
        If m_eventoff Then Exit Sub
        ' Stored unscaled into MetReeseCoef.
        m_mqs.MetReeseCoef = c_reese_coe.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

#End Region

#Region "Reese-O'Neill"

    'IS-A-Semaforo: MetReeseONeillAttivo
    Private Sub c_reone_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_reone_tit.CheckedChanged
        If m_eventoff Then Exit Sub
        m_mqs.MetReeseONeillAttivo = c_reone_tit.Checked
        ' Suppression covers just the refresh of active states and indicators for the
        ' Reese-O'Neill section.
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_reone_coe_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_reone_coe.ValueChanged
        If m_eventoff Then Exit Sub
        ' Each method has its own coefficient field; this one writes MetReeseONeillCoef only.
        m_mqs.MetReeseONeillCoef = c_reone_coe.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

#End Region

#Region "Meardi"

    'IS-A-Semaforo: MetMeardiAttivo
    Private Sub c_meard_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_meard_tit.CheckedChanged
        If m_eventoff Then Exit Sub
        m_mqs.MetMeardiAttivo = c_meard_tit.Checked
        ' Same pattern for the Meardi section: set the flag on m_mqs first, then refresh the
        ' controls with handlers silenced.
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_meard_coe_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_meard_coe.ValueChanged
        If m_eventoff Then Exit Sub
        ' Stored unscaled into MetMeardiCoef.
        m_mqs.MetMeardiCoef = c_meard_coe.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_meard_gc_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_meard_gc.ISNumTextChanging
        ' This check refuses zero as well as negatives, which is stricter than the grid checks
        ' that allow zero. For example, 0 is refused and 0.01 is accepted. Both outcomes are set
        ' explicitly here.
        If m_eventoff Then Exit Sub
        If e.ValoreNuovo <= 0.0 Then e.ConsentiModifica = False Else e.ConsentiModifica = True
    End Sub

    Private Sub c_meard_gc_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_meard_gc.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' NumValore holds the number the changing check let through when events were on; values
        ' set while m_eventoff was True skip that check.
        m_mqs.MetMeardiDati.GammaCls = c_meard_gc.NumValore
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_meard_zm_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_meard_zm.ISNumTextChanging
        ' ApprofondimentoMax follows the same rule as GammaCls: it must be strictly greater than
        ' zero to be accepted.
        If m_eventoff Then Exit Sub
        If e.ValoreNuovo <= 0.0 Then e.ConsentiModifica = False Else e.ConsentiModifica = True
    End Sub

    Private Sub c_meard_zm_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_meard_zm.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' Only the Meardi data is touched; the general RapportoZcDiametro is unaffected by this
        ' input.
        m_mqs.MetMeardiDati.ApprofondimentoMax = c_meard_zm.NumValore
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

#End Region

#Region "Alfa (Adesione)"

    'IS-A-Semaforo: MetAlfaAttivo
    Private Sub c_malfa_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_malfa_tit.CheckedChanged
        If m_eventoff Then Exit Sub
        m_mqs.MetAlfaAttivo = c_malfa_tit.Checked
        ' The refresh runs with handlers silenced, so controls it enables or disables in the Alfa
        ' section do not write back into MetAlfaDati.
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_malfa_coe_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_malfa_coe.ValueChanged
        If m_eventoff Then Exit Sub
        ' Stored unscaled into MetAlfaCoef.
        m_mqs.MetAlfaCoef = c_malfa_coe.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    'IS-A-Opzione: GeoPaloMetQsAlfa.MetodoInfisso-Utente
    Private Sub c_malfa_mi_0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_malfa_mi_0.CheckedChanged
        If m_eventoff Then Exit Sub
        ' These three buttons map, in order, to Utente, OlsonEDennis and DaMateriale for
        ' MetInfisso. Only the button being checked writes.
        If c_malfa_mi_0.Checked Then
            m_mqs.MetAlfaDati.MetInfisso = GeoPaloMetQsAlfa.MetodoInfisso.Utente
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    'IS-A-Opzione: GeoPaloMetQsAlfa.MetodoInfisso-OlsonEDennis
    Private Sub c_malfa_mi_1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_malfa_mi_1.CheckedChanged
        If m_eventoff Then Exit Sub
        ' Like the other radio handlers, this acts only when the button becomes checked, not when
        ' it is cleared.
        If c_malfa_mi_1.Checked Then
            m_mqs.MetAlfaDati.MetInfisso = GeoPaloMetQsAlfa.MetodoInfisso.OlsonEDennis
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    'IS-A-Opzione: GeoPaloMetQsAlfa.MetodoInfisso-DaMateriale
    Private Sub c_malfa_mi_2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_malfa_mi_2.CheckedChanged
        If m_eventoff Then Exit Sub
        ' Selecting this button stores DaMateriale, the MetodoInfisso option fed by the
        ' c_malfa_mi_2_a grid handled below.
        If c_malfa_mi_2.Checked Then
            m_mqs.MetAlfaDati.MetInfisso = GeoPaloMetQsAlfa.MetodoInfisso.DaMateriale
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_malfa_mi_0_a_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_malfa_mi_0_a.ValueChanged
        If m_eventoff Then Exit Sub
        ' Copied directly, unlike c_malfa_mt_1_a, whose value is transformed before storing.
        m_mqs.MetAlfaDati.MetInf0Alfa = c_malfa_mi_0_a.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_malfa_mi_2_a_ISGriTextChanging(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_malfa_mi_2_a.ISGriTextChanging
        If m_eventoff Then Exit Sub
        ' Same rule as c_gener_k1: negative numbers are refused, zero passes, and when events are
        ' off nothing is checked.
        If (e.ValoreNumeroNuovo < 0) Then e.ConsentiModifica = False
    End Sub

    'IS-1GR: GeoPaloMetQsAlfa.MetInf2AlfaClsPre-GeoPaloMetQsAlfa.MetInf2Alfa
    Private Sub c_malfa_mi_2_a_ISGriTextChanged(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriIndexEventArgs) Handles c_malfa_mi_2_a.ISGriTextChanged
        If m_eventoff Then Exit Sub
        ' The row index is ignored and only the column picks the field. For example, column 2
        ' stores MetInf2AlfaAcc. Any column outside 0 to 5 stores nothing, but the follow-up calls
        ' still run.
        Select Case e.ICol
            Case 0 : m_mqs.MetAlfaDati.MetInf2AlfaClsPre = c_malfa_mi_2_a.GriValoreNumero(e.IRig, e.ICol)
            Case 1 : m_mqs.MetAlfaDati.MetInf2AlfaClsOp = c_malfa_mi_2_a.GriValoreNumero(e.IRig, e.ICol)
            Case 2 : m_mqs.MetAlfaDati.MetInf2AlfaAcc = c_malfa_mi_2_a.GriValoreNumero(e.IRig, e.ICol)
            Case 3 : m_mqs.MetAlfaDati.MetInf2AlfaLeg = c_malfa_mi_2_a.GriValoreNumero(e.IRig, e.ICol)
            Case 4 : m_mqs.MetAlfaDati.MetInf2AlfaSpiAcc = c_malfa_mi_2_a.GriValoreNumero(e.IRig, e.ICol)
            Case 5 : m_mqs.MetAlfaDati.MetInf2Alfa = c_malfa_mi_2_a.GriValoreNumero(e.IRig, e.ICol)
        End Select
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    'IS-A-Opzione: GeoPaloMetQsAlfa.MetodoTrivellato-Utente
    Private Sub c_malfa_mt_0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_malfa_mt_0.CheckedChanged
        If m_eventoff Then Exit Sub
        ' These four buttons map to Utente, Skempton, StasEKulhavy and DaMateriale for
        ' MetTrivellato.
        If c_malfa_mt_0.Checked Then
            m_mqs.MetAlfaDati.MetTrivellato = GeoPaloMetQsAlfa.MetodoTrivellato.Utente
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    'IS-A-Opzione: GeoPaloMetQsAlfa.MetodoTrivellato-Skempton
    Private Sub c_malfa_mt_1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_malfa_mt_1.CheckedChanged
        If m_eventoff Then Exit Sub
        ' Acts only on the transition to checked, so clearing the previous choice does not store
        ' anything.
        If c_malfa_mt_1.Checked Then
            m_mqs.MetAlfaDati.MetTrivellato = GeoPaloMetQsAlfa.MetodoTrivellato.Skempton
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    'IS-A-Opzione: GeoPaloMetQsAlfa.MetodoTrivellato-StasEKulhavy
    Private Sub c_malfa_mt_2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_malfa_mt_2.CheckedChanged
        If m_eventoff Then Exit Sub
        ' Storing StasEKulhavy here; the c_malfa_mt_2_p value below is kept regardless of which
        ' option is active.
        If c_malfa_mt_2.Checked Then
            m_mqs.MetAlfaDati.MetTrivellato = GeoPaloMetQsAlfa.MetodoTrivellato.StasEKulhavy
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    'IS-A-Opzione: GeoPaloMetQsAlfa.MetodoTrivellato-DaMateriale
    Private Sub c_malfa_mt_3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_malfa_mt_3.CheckedChanged
        If m_eventoff Then Exit Sub
        ' Selecting this button stores DaMateriale for MetTrivellato, the option tied to the
        ' c_malfa_mt_3_a grid below.
        If c_malfa_mt_3.Checked Then
            m_mqs.MetAlfaDati.MetTrivellato = GeoPaloMetQsAlfa.MetodoTrivellato.DaMateriale
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_malfa_mt_0_a_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_malfa_mt_0_a.ValueChanged
        If m_eventoff Then Exit Sub
        ' Stored unscaled into MetTri0Alfa.
        m_mqs.MetAlfaDati.MetTri0Alfa = c_malfa_mt_0_a.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_malfa_mt_1_a_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_malfa_mt_1_a.ValueChanged
        If m_eventoff Then Exit Sub
        ' CDbl makes the arithmetic Double before the value is rescaled as (v - 0.3) / 0.3. For
        ' example, 0.3 gives 0, 0.45 gives 0.5 and 0.6 gives 1.0, while values below 0.3 give
        ' negative results.
        m_mqs.MetAlfaDati.MetTri1Coef = (CDbl(c_malfa_mt_1_a.Value) - 0.3) / 0.3
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_malfa_mt_2_p_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_malfa_mt_2_p.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' Strictly positive only, the same rule as the Meardi inputs. A zero or negative
        ' MetTri2PressAtm is refused.
        If e.ValoreNuovo <= 0.0 Then e.ConsentiModifica = False Else e.ConsentiModifica = True
    End Sub

    Private Sub c_malfa_mt_2_p_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_malfa_mt_2_p.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' Stored unscaled, with no unit conversion in this handler.
        m_mqs.MetAlfaDati.MetTri2PressAtm = c_malfa_mt_2_p.NumValore
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_malfa_mt_3_a_ISGriTextChanging(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_malfa_mt_3_a.ISGriTextChanging
        If m_eventoff Then Exit Sub
        ' Negative grid values are refused and zero is accepted, as in c_malfa_mi_2_a.
        If (e.ValoreNumeroNuovo < 0) Then e.ConsentiModifica = False
    End Sub

    'IS-1GR: GeoPaloMetQsAlfa.MetTri3AlfaClsPre-GeoPaloMetQsAlfa.MetTri3Alfa
    Private Sub c_malfa_mt_3_a_ISGriTextChanged(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriIndexEventArgs) Handles c_malfa_mt_3_a.ISGriTextChanged
        If m_eventoff Then Exit Sub
        ' Mirrors c_malfa_mi_2_a: row ignored, column 0 to 5 picks the MetTri3 field. For example,
        ' column 5 stores MetTri3Alfa.
        Select Case e.ICol
            Case 0 : m_mqs.MetAlfaDati.MetTri3AlfaClsPre = c_malfa_mt_3_a.GriValoreNumero(e.IRig, e.ICol)
            Case 1 : m_mqs.MetAlfaDati.MetTri3AlfaClsOp = c_malfa_mt_3_a.GriValoreNumero(e.IRig, e.ICol)
            Case 2 : m_mqs.MetAlfaDati.MetTri3AlfaAcc = c_malfa_mt_3_a.GriValoreNumero(e.IRig, e.ICol)
            Case 3 : m_mqs.MetAlfaDati.MetTri3AlfaLeg = c_malfa_mt_3_a.GriValoreNumero(e.IRig, e.ICol)
            Case 4 : m_mqs.MetAlfaDati.MetTri3AlfaSpiAcc = c_malfa_mt_3_a.GriValoreNumero(e.IRig, e.ICol)
            Case 5 : m_mqs.MetAlfaDati.MetTri3Alfa = c_malfa_mt_3_a.GriValoreNumero(e.IRig, e.ICol)
        End Select
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

#End Region

#Region "Beta"

    'IS-A-Semaforo: MetBetaAttivo
    Private Sub c_mbeta_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_mbeta_tit.CheckedChanged
        If m_eventoff Then Exit Sub
        ' The Beta active flag goes through the same store, suppressed refresh and notify
        ' sequence.
        m_mqs.MetBetaAttivo = c_mbeta_tit.Checked
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_mbeta_coe_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_mbeta_coe.ValueChanged
        If m_eventoff Then Exit Sub
        ' Stored unscaled into MetBetaCoef.
        m_mqs.MetBetaCoef = c_mbeta_coe.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

#End Region

#Region "Bustamante e Doix"

    'IS-A-Semaforo: MetBustamanteDoixAttivo
    Private Sub c_busdo_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_busdo_tit.CheckedChanged
        If m_eventoff Then Exit Sub
        ' Same suppressed-refresh sequence for the Bustamante e Doix section.
        m_mqs.MetBustamanteDoixAttivo = c_busdo_tit.Checked
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_busdo_coe_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_busdo_coe.ValueChanged
        If m_eventoff Then Exit Sub
        ' Stored unscaled into MetBustamanteDoixCoef.
        m_mqs.MetBustamanteDoixCoef = c_busdo_coe.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    'IS-A-Opzione: GeoPaloMetQsBustamanteDoix.MetodoQs-Ghiaia
    'IS-A-Opzione: GeoPaloMetQsBustamanteDoix.MetodoQs-GhiaiaSabbiosa
    'IS-A-Opzione: GeoPaloMetQsBustamanteDoix.MetodoQs-SabbiaGhiaiosa
    'IS-A-Opzione: GeoPaloMetQsBustamanteDoix.MetodoQs-SabbiaGrossolana
    'IS-A-Opzione: GeoPaloMetQsBustamanteDoix.MetodoQs-SabbiaMedia
    'IS-A-Opzione: GeoPaloMetQsBustamanteDoix.MetodoQs-SabbiaFina
    'IS-A-Opzione: GeoPaloMetQsBustamanteDoix.MetodoQs-SabbiaLimosa
    'IS-A-Opzione: GeoPaloMetQsBustamanteDoix.MetodoQs-Limo
    'IS-A-Opzione: GeoPaloMetQsBustamanteDoix.MetodoQs-Argilla
    'IS-A-Opzione: GeoPaloMetQsBustamanteDoix.MetodoQs-Marna
    'IS-A-Opzione: GeoPaloMetQsBustamanteDoix.MetodoQs-CalcariMarnosi
    'IS-A-Opzione: GeoPaloMetQsBustamanteDoix.MetodoQs-GessoAlteratoEFratturato
    'IS-A-Opzione: GeoPaloMetQsBustamanteDoix.MetodoQs-DaClassificazione
    Private Sub c_busdo_mqs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_busdo_mqs.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        ' Indexes 1 to 12 map to the listed soil and rock types; for example, index 9 gives
        ' Argilla. Index 0, -1 for no selection and any index above 12 all fall to
        ' DaClassificazione.
        Select Case c_busdo_mqs.SelectedIndex
            Case 1 : m_mqs.MetBustamanteDoixDati.MetQs = GeoPaloMetQsBustamanteDoix.MetodoQs.Ghiaia
            Case 2 : m_mqs.MetBustamanteDoixDati.MetQs = GeoPaloMetQsBustamanteDoix.MetodoQs.GhiaiaSabbiosa
            Case 3 : m_mqs.MetBustamanteDoixDati.MetQs = GeoPaloMetQsBustamanteDoix.MetodoQs.SabbiaGhiaiosa
            Case 4 : m_mqs.MetBustamanteDoixDati.MetQs = GeoPaloMetQsBustamanteDoix.MetodoQs.SabbiaGrossolana
            Case 5 : m_mqs.MetBustamanteDoixDati.MetQs = GeoPaloMetQsBustamanteDoix.MetodoQs.SabbiaMedia
            Case 6 : m_mqs.MetBustamanteDoixDati.MetQs = GeoPaloMetQsBustamanteDoix.MetodoQs.SabbiaFina
            Case 7 : m_mqs.MetBustamanteDoixDati.MetQs = GeoPaloMetQsBustamanteDoix.MetodoQs.SabbiaLimosa
            Case 8 : m_mqs.MetBustamanteDoixDati.MetQs = GeoPaloMetQsBustamanteDoix.MetodoQs.Limo
            Case 9 : m_mqs.MetBustamanteDoixDati.MetQs = GeoPaloMetQsBustamanteDoix.MetodoQs.Argilla
            Case 10 : m_mqs.MetBustamanteDoixDati.MetQs = GeoPaloMetQsBustamanteDoix.MetodoQs.Marna
            Case 11 : m_mqs.MetBustamanteDoixDati.MetQs = GeoPaloMetQsBustamanteDoix.MetodoQs.CalcariMarnosi
            Case 12 : m_mqs.MetBustamanteDoixDati.MetQs = GeoPaloMetQsBustamanteDoix.MetodoQs.GessoAlteratoEFratturato
            Case Else : m_mqs.MetBustamanteDoixDati.MetQs = GeoPaloMetQsBustamanteDoix.MetodoQs.DaClassificazione
        End Select
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    'IS-A-Opzione: GeoPaloMetQsBustamanteDoix.TipoIniezione-DaPalo
    Private Sub c_busdo_ti_0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_busdo_ti_0.CheckedChanged
        If m_eventoff Then Exit Sub
        ' Each of these three handlers sets Iniezione only when its own button becomes checked.
        If c_busdo_ti_0.Checked Then
            m_mqs.MetBustamanteDoixDati.Iniezione = GeoPaloMetQsBustamanteDoix.TipoIniezione.DaPalo
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    'IS-A-Opzione: GeoPaloMetQsBustamanteDoix.TipoIniezione-IniezioneIGU
    Private Sub c_busdo_ti_3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_busdo_ti_3.CheckedChanged
        If m_eventoff Then Exit Sub
        ' Setting IniezioneIGU also triggers the follow-up calls; clearing this button stores
        ' nothing.
        If c_busdo_ti_3.Checked Then
            m_mqs.MetBustamanteDoixDati.Iniezione = GeoPaloMetQsBustamanteDoix.TipoIniezione.IniezioneIGU
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    'IS-A-Opzione: GeoPaloMetQsBustamanteDoix.TipoIniezione-IniezioneIRS
    Private Sub c_busdo_ti_4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_busdo_ti_4.CheckedChanged
        If m_eventoff Then Exit Sub
        ' Setting IniezioneIRS follows the same single-write rule as the other injection buttons.
        If c_busdo_ti_4.Checked Then
            m_mqs.MetBustamanteDoixDati.Iniezione = GeoPaloMetQsBustamanteDoix.TipoIniezione.IniezioneIRS
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_busdo_cd_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_busdo_cd.ValueChanged
        If m_eventoff Then Exit Sub
        ' Divided by 100 before storing, so 120 in the control gives a CoeffCD of 1.2.
        m_mqs.MetBustamanteDoixDati.CoeffCD = c_busdo_cd.Value / 100
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_busdo_bp_cn_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_busdo_bp_cn.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' Only negatives are refused here, so zero is accepted, unlike the strictly positive
        ' checks in the Meardi and Alfa sections.
        If e.ValoreNuovo < 0.0 Then e.ConsentiModifica = False Else e.ConsentiModifica = True
    End Sub

    Private Sub c_busdo_bp_cn_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_busdo_bp_cn.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' Stored unscaled as BassaPressioneCoeffNspt.
        m_mqs.MetBustamanteDoixDati.BassaPressioneCoeffNspt = c_busdo_bp_cn.NumValore
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_busdo_bp_cs_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_busdo_bp_cs.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' Same non-negative rule as c_busdo_bp_cn: zero is allowed and negatives are refused.
        If e.ValoreNuovo < 0.0 Then e.ConsentiModifica = False Else e.ConsentiModifica = True
    End Sub

    Private Sub c_busdo_bp_cs_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_busdo_bp_cs.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' Stored unscaled as BassaPressioneCoeffSu.
        m_mqs.MetBustamanteDoixDati.BassaPressioneCoeffSu = c_busdo_bp_cs.NumValore
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

#End Region

#Region "Agi"

    'IS-A-Semaforo: MetAgiAttivo
    Private Sub c_asgit_tit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_asgit_tit.CheckedChanged
        If m_eventoff Then Exit Sub
        m_mqs.MetAgiAttivo = c_asgit_tit.Checked
        ' Same activation pattern for the Agi section: flag stored, controls refreshed with
        ' handlers suppressed, then the follow-up calls.
        m_eventoff = True
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_asgit_coe_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_asgit_coe.ValueChanged
        If m_eventoff Then Exit Sub
        ' Stored unscaled into MetAgiCoef, followed by the usual two calls.
        m_mqs.MetAgiCoef = c_asgit_coe.Value
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

#End Region

End Class
