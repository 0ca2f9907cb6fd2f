' Shows a dialog for entering a load that varies linearly along the beam, from value c_v0 at
' position c_x0 to value c_v1 at position c_x1, and adds it to one or more selected conditions in
' g_db. The constructor fills the condition combo, assigns units to the fields and sets defaults.
' The position fields refuse values outside the beam's extremes as they are typed. The OK button
' checks all inputs again before writing anything.
Imports MideVan

Public Class DlgCaricoTrapezio
    Public Sub New()
        InitializeComponent()
        Me.CtrImposta()
    End Sub

    ''' <summary>
    ''' Lets the caller preselect condition pcond in c_cond after construction, before the dialog is
    ''' shown.
    ''' </summary>
    Friend Sub ScegliCondizione(pcond As Integer)
        seleziona_condizione_in_combo(g_db, c_cond, pcond)
    End Sub
    ''' <summary>
    ''' Must run after InitializeComponent, because the controls it configures must already exist.
    ''' Both values default to -20 in linear-load units, and the positions default to the full beam
    ''' span in length units.
    ''' </summary>
    Private Sub CtrImposta()
        imposta_combo_condizioni(g_db, Me.c_cond)

        Me.c_v0.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.CarichiLineari)
        Me.c_x0.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        Me.c_v1.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.CarichiLineari)
        Me.c_x1.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)

        Me.c_v0.NumValore = -20.0R
        Me.c_v1.NumValore = -20.0R

        Dim xmin As Double, xmax As Double
        g_db.ln3_estremi_x_intera_trave(xmin, xmax)

        Me.c_x0.NumValore = xmin
        Me.c_x1.NumValore = xmax
    End Sub
    ''' <summary>
    ''' Load values are never refused while typing; a zero load is rejected only by the OK button.
    ''' </summary>
    Private Sub c_v0_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_v0.ISNumTextChanging
        e.ConsentiModifica = True
    End Sub
    Private Sub c_v1_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_v1.ISNumTextChanging
        e.ConsentiModifica = True
    End Sub
    ''' <summary>
    ''' The beam extremes are read again on every change, so the bounds always match the current
    ''' beam. With extremes 0 and 5, typing 6 is refused.
    ''' </summary>
    Private Sub c_x0_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_x0.ISNumTextChanging
        Dim val_new As Double = e.ValoreNuovo
        Dim xmin As Double, xmax As Double
        g_db.ln3_estremi_x_intera_trave(xmin, xmax)

        If (val_new < xmin) OrElse (val_new > xmax) Then
            e.ConsentiModifica = False
        Else
            e.ConsentiModifica = True
        End If
    End Sub
    Private Sub c_x1_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_x1.ISNumTextChanging
        Dim val_new As Double = e.ValoreNuovo
        Dim xmin As Double, xmax As Double
        g_db.ln3_estremi_x_intera_trave(xmin, xmax)

        If (val_new < xmin) OrElse (val_new > xmax) Then
            e.ConsentiModifica = False
        Else
            e.ConsentiModifica = True
        End If
    End Sub
    Private Sub c_bt_ok_Click(sender As Object, e As System.EventArgs) Handles c_bt_ok.Click
        '------ condizioni
        Dim list() As Integer = recupera_condizioni_da_combo(g_db, Me.c_cond)

        ' The limit check runs before the empty-list check. For example, 98 existing loads plus 2
        ' conditions gives 99, which passes; 3 conditions gives 100, which is refused.
        If (g_db.cr2_nroute + list.Length - 1) >= 100 Then
            MessageBox.Show("Raggiunto il numero massimo di carichi.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        '
        If (list.Length <= 0) Then
            MessageBox.Show("Non sono definite delle condizioni.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        '------

        If (Me.c_v0.NumValore = 0.0R) AndAlso (Me.c_v1.NumValore = 0.0R) Then
            MessageBox.Show("Carico nullo.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim xmin As Double, xmax As Double
        g_db.ln3_estremi_x_intera_trave(xmin, xmax)

        If (Me.c_x0.NumValore < xmin) OrElse (Me.c_x0.NumValore > xmax) Then
            MessageBox.Show("Carico esterno alla trave.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If (Me.c_x1.NumValore < xmin) OrElse (Me.c_x1.NumValore > xmax) Then
            MessageBox.Show("Carico esterno alla trave.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' x0 must be strictly below x1; equal positions would give a load of zero length.
        If (Me.c_x0.NumValore >= Me.c_x1.NumValore) Then
            MessageBox.Show("Carico con estensione nulla.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The same load is added once for each selected condition, and cd3_livelli_carichi is then
        ' called for that condition.
        For j As Integer = 0 To list.Length - 1
            g_db.cr3_aggiungi_trapezio_ute(list(j), Me.c_x0.NumValore, Me.c_x1.NumValore, Me.c_v0.NumValore, Me.c_v1.NumValore, Me.c_desc.Text)
            g_db.cd3_livelli_carichi(list(j))
        Next
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub c_bt_canc_Click(sender As Object, e As System.EventArgs) Handles c_bt_canc.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
