' A dialog that adds one distributed load, with a single value and description, to every condition
' picked in a combo box. The combo and the value field's unit are set up in the constructor. On OK
' the input is checked, then each chosen condition gets the load and has its load levels
' recomputed before the dialog closes with OK.
Imports MideVan.UMis
Imports MideVan.UMisConvenzioni
Public Class DlgCaricoDistribuito
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        CtrImposta()
        ' Aggiungi le direttive di inizializzazione sotto questa chiamata.

    End Sub
    Friend Sub ScegliCondizione(pcond As Integer)
        Call WinCtr.seleziona_condizione_in_combo(g_db, c_cond, pcond)
    End Sub
    Private Sub CtrImposta()
        Call WinCtr.imposta_combo_condizioni(g_db, c_cond)
        ' impostazione parametri numerici per default
        c_v.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(MideVan.UMisConvenzioni.Tipologia.CarichiLineari)
        ' Starts with a non-zero value in the linear-load unit, so it passes the zero-load check
        ' on OK.
        c_v.NumValore = -20.0#
    End Sub

    Private Sub c_v_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_v.ISNumTextChanging
        e.ConsentiModifica = True
    End Sub

    Private Sub c_bt_ok_Click(sender As Object, e As EventArgs) Handles c_bt_ok.Click
        Dim lista() As Integer

        lista = WinCtr.recupera_condizioni_da_combo(g_db, c_cond)
        ' With 98 existing and 2 conditions, 98+2-1=99 passes; with 3 conditions, 100 fails.
        If g_db.cr2_nroute + lista.Length - 1 >= 100 Then
            MessageBox.Show("Raggiunto il numero massimo di carichi.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If

        If lista.Length <= 0 Then
            MessageBox.Show("Non sono definite delle condizioni.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If

        If c_v.NumValore = 0.0# Then
            MessageBox.Show("Carico nullo.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If

        ' Each condition gets the load first, then has its load levels recomputed.
        For i As Integer = 0 To lista.Length - 1
            g_db.cr3_aggiungi_distribuito_ute(lista(i), c_v.NumValore, c_desc.Text)
            g_db.cd3_livelli_carichi(lista(i))
        Next
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub c_bt_canc_Click(sender As Object, e As EventArgs) Handles c_bt_canc.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
