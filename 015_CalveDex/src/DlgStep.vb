' Dialog that defines one new step: a type taken from the TipoStep enum, a time, a description and
' two x positions along the beam. The constructor fills the type list and proposes default
' positions from the beam's x extent. Both position fields refuse any value outside that extent.
' OK appends the step through g_db unless 20 steps already exist, then closes with OK.
Option Explicit On
Public Class DlgStep
    '
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()


        CtrImposta()
    End Sub
    '
    Private Sub CtrImposta()
        c_tipo.BeginUpdate()
        Dim ltipo As String() = [Enum].GetNames(GetType(TipoStep))
        For k As Integer = 0 To ltipo.Length - 1
            ' Underscores in enum names are shown as spaces; OK casts SelectedIndex back to
            ' TipoStep, so list order must follow GetNames order.
            c_tipo.Items.Add(ltipo(k).Replace("_"c, " "c))
        Next
        c_tipo.SelectedIndex = 0
        c_tipo.EndUpdate()
        ''
        c_xv0.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(MideVan.UMisConvenzioni.Tipologia.Lunghezze)
        c_xv1.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(MideVan.UMisConvenzioni.Tipologia.Lunghezze)
        ''
        Dim x0, x1 As Double
        g_db.ln3_estremi_x_intera_trave(x0, x1)
        ' Defaults are inset 100 from each end only when the beam spans more than 200, e.g. 0–1000
        ' gives 100–900, while 0–150 stays 0–150.
        If x0 + 200 < x1 Then
            x0 = x0 + 100
            x1 = x1 - 100
        End If
        c_xv0.NumValore = x0
        c_xv1.NumValore = x1
        ''
    End Sub
    '
    Private Sub c_xv0_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_xv0.ISNumTextChanging
        ' Controllo nuovo valore
        Dim v As Double = e.ValoreNuovo

        Dim x0, x1 As Double
        g_db.ln3_estremi_x_intera_trave(x0, x1)

        ' The extent is re-read on every edit, so the bounds follow the current beam.
        If v < x0 OrElse v > x1 Then
            e.ConsentiModifica = False
        Else
            e.ConsentiModifica = True
        End If

    End Sub
    '
    Private Sub c_xv1_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_xv1.ISNumTextChanging
        ' Controllo nuovo valore
        Dim v As Double = e.ValoreNuovo
        ' Controllo valore
        Dim x0, x1 As Double
        g_db.ln3_estremi_x_intera_trave(x0, x1)

        If v < x0 OrElse v > x1 Then
            e.ConsentiModifica = False
        Else
            e.ConsentiModifica = True
        End If

    End Sub
    '
    Private Sub c_bt_ok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_bt_ok.Click
        ' At 20 steps the dialog stays open and nothing is added.
        If g_db.sp2_numero >= 20 Then
            MessageBox.Show("Raggiunto il numero massimo di step.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        g_db.sp3_aggiungi_step(CType(c_tipo.SelectedIndex, TipoStep), CInt(c_tempo.Value), c_des.Text, c_xv0.NumValore, c_xv1.NumValore)
        ''
        DialogResult = Windows.Forms.DialogResult.OK : Close()
    End Sub
    '
    Private Sub c_bt_canc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_bt_canc.Click
        DialogResult = Windows.Forms.DialogResult.Cancel : Close()
    End Sub
    '
End Class
