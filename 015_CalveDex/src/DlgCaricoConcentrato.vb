''' <summary>
''' Dialog that adds one concentrated load, with a chosen x along the beam, a chosen value and a
''' description, to every condition selected in the combo. The constructor fills the combo and sets
''' defaults, and the x field rejects edits outside the beam span returned by
''' ln3_estremi_x_intera_trave. OK validates the input and writes to g_db, while Cancel only closes
''' the dialog.
''' </summary>
Public Class DlgCaricoConcentrato

    Public Sub New()
        InitializeComponent()
        CtrImposta()
    End Sub

    Friend Sub ScegliCondizione(pcond As Integer)
        ' This preselects condition pcond and relies on the combo already being filled by
        ' CtrImposta in the constructor.
        WinCtr.seleziona_condizione_in_combo(g_db, c_cond, pcond)
    End Sub

    Private Sub CtrImposta()
        WinCtr.imposta_combo_condizioni(g_db, c_cond)
        c_v.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(MideVan.UMisConvenzioni.Tipologia.Forze)
        c_x.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(MideVan.UMisConvenzioni.Tipologia.Lunghezze)
        ' The default load value is -20, in the unit bound to forces on the line above.
        c_v.NumValore = -20.0R

        'il carico viene posto a metà trave
        Dim xmin As Double, xmax As Double
        g_db.ln3_estremi_x_intera_trave(xmin, xmax)
        ' Example: a span with xmin 0 and xmax 12 gives a default x of 6.
        c_x.NumValore = 0.5 * (xmax + xmin)
    End Sub

    Private Sub c_x_ISNumTextChanging(sender As Object, e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_x.ISNumTextChanging
        Dim xnew As Double = e.ValoreNuovo
        Dim xmin As Double, xmax As Double
        g_db.ln3_estremi_x_intera_trave(xmin, xmax)
        ' The bounds are inclusive, so an edit to exactly xmin or xmax is accepted.
        If xnew < xmin OrElse xnew > xmax Then
            e.ConsentiModifica = False
        Else
            e.ConsentiModifica = True
        End If
    End Sub

    Private Sub c_v_ISNumTextChanging(sender As Object, e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_v.ISNumTextChanging
        e.ConsentiModifica = True
    End Sub

    Private Sub c_bt_ok_Click(sender As Object, e As EventArgs) Handles c_bt_ok.Click
        Dim vcond() As Integer = WinCtr.recupera_condizioni_da_combo(g_db, c_cond)

        ' This is the capacity check: with cr2_nroute at 98 and three selected conditions, 98+3-1
        ' = 100 blocks the insertion, while two conditions give 99 and pass.
        If g_db.cr2_nroute + vcond.Length - 1 >= 100 Then
            MessageBox.Show("Raggiunto il numero massimo di carichi.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If vcond.Length <= 0 Then
            MessageBox.Show("Non sono definite delle condizioni.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If c_v.NumValore = 0.0R Then
            MessageBox.Show("Carico nullo.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim xmin As Double, xmax As Double
        g_db.ln3_estremi_x_intera_trave(xmin, xmax)
        ' This is the same inclusive span test as the text-changing handler, applied to the final
        ' value.
        If c_x.NumValore < xmin OrElse c_x.NumValore > xmax Then
            MessageBox.Show("Carico esterno alla trave.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        'aggiungo il carico a tutte le condizioni selezionate
        Dim i As Integer
        For i = 0 To vcond.Length - 1
            g_db.cr3_aggiungi_concentrato_ute(vcond(i), c_x.NumValore, c_v.NumValore, c_desc.Text)
            ' Each condition's load levels are recomputed right after its load is added.
            g_db.cd3_livelli_carichi(vcond(i))
        Next

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub c_bt_canc_Click(sender As Object, e As EventArgs) Handles c_bt_canc.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
