''' <summary>
''' Dialog that gathers a concentrated couple, its application coordinate along the beam and one or
''' more load conditions, then adds that couple to each chosen condition in g_db. The constructor
''' fills the condition combo and sets units and defaults, and ScegliCondizione can then preselect a
''' condition. Typed coordinates outside the beam ends are refused, OK validates before writing, and
''' Cancel closes.
''' </summary>
Public Class DlgCoppiaConcentrata

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Must follow InitializeComponent, since it fills and sets controls that only exist
        ' afterwards.
        CtrImposta()
    End Sub

#Region "INIZIALIZZAZIONE"
    Friend Sub ScegliCondizione(pcond As Integer)
        WinCtr.seleziona_condizione_in_combo(g_db, Me.c_cond, pcond)
    End Sub

    Private Sub CtrImposta()

        WinCtr.imposta_combo_condizioni(g_db, c_cond)

        c_v.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(MideVan.UMisConvenzioni.Tipologia.CoppieEMomenti)
        c_x.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(MideVan.UMisConvenzioni.Tipologia.Lunghezze)

        c_v.NumValore = -500000

        Dim msk_x_i, msk_x_f As Double
        g_db.ln3_estremi_x_intera_trave(msk_x_i, msk_x_f)
        c_v.NumValore = -500000
        ' Defaults to the beam midpoint, e.g. ends 0 and 6 give 3.
        c_x.NumValore = 0.5 * (msk_x_f + msk_x_i)

    End Sub
#End Region

#Region "VALIDAZIONE INPUT"
    Private Sub c_x_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_x.ISNumTextChanging
        Dim xpg = e.ValoreNuovo

        Dim msk_x_i As Double
        Dim msk_x_f As Double

        g_db.ln3_estremi_x_intera_trave(msk_x_i, msk_x_f)

        ' Both ends are inclusive, so a coordinate exactly at either end is accepted.
        If xpg < msk_x_i OrElse xpg > msk_x_f Then
            e.ConsentiModifica = False
        Else
            e.ConsentiModifica = True
        End If
    End Sub

    Private Sub c_v_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_v.ISNumTextChanging
        e.ConsentiModifica = True
    End Sub
#End Region

    Private Sub c_bt_ok_Click(sender As System.Object, e As System.EventArgs) Handles c_bt_ok.Click

        Dim vcod() As Integer = WinCtr.recupera_condizioni_da_combo(g_db, c_cond)

        ' The check adds the number of selected conditions minus one to cr2_nroute, e.g. 98 with
        ' two conditions gives 99 and passes, while three conditions give 100 and stop.
        If ((g_db.cr2_nroute + vcod.Length - 1) >= 100) Then
            MessageBox.Show("Raggiunto il numero massimo di carichi.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If


        If vcod.Length <= 0 Then
            MessageBox.Show("Non sono definite delle condizioni.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        If c_v.NumValore = 0 Then
            MessageBox.Show("Coppia nulla.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Dim msk_x_i As Double
        Dim msk_x_f As Double

        g_db.ln3_estremi_x_intera_trave(msk_x_i, msk_x_f)
        ' The coordinate is checked again on confirmation against the current beam ends.
        If c_x.NumValore < msk_x_i OrElse c_x.NumValore > msk_x_f Then
            MessageBox.Show("Coordinata di applicazione esterna alla trave.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If


        ' Each condition receives the same coordinate, value and description, with
        ' cd3_livelli_carichi run right after each addition.
        For indice = 0 To vcod.Length - 1
            g_db.cr3_aggiungi_coppia_ute(vcod(indice), c_x.NumValore, c_v.NumValore, c_desc.Text)
            g_db.cd3_livelli_carichi(vcod(indice))
        Next


        DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub c_bt_canc_Click(sender As System.Object, e As System.EventArgs) Handles c_bt_canc.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Close()
    End Sub
End Class
