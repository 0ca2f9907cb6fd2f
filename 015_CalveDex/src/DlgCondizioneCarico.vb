' Dialog that adds one load condition: the constructor fills a type list from the TipoCondizione
' enum and two step lists (start and end) from the steps held in g_db. The two step-list handlers
' keep the start step at or before the end step. On OK the choices are checked against the
' condition limit and the single self-weight conditions, then passed to
' g_db.cd3_aggiungi_condizione.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Public Class DlgCondizioneCarico

#Region "Variabili locali"

#End Region

#Region "Gestione Dialog --------------------------------------------------------------------------------------------------"
    Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        Call CtrImposta()

    End Sub
    Private Sub CtrImposta()
        Dim i As Integer
        Dim s As String
        '
        c_tipo.BeginUpdate()
        ' Enum names are shown with underscores replaced by spaces. On OK the list index is turned
        ' back into a type through cd3_tipo_da_indice_.
        For Each s In System.Enum.GetNames(GetType(TipoCondizione))
            c_tipo.Items.Add(s.Replace("_"c, " "c))
        Next
        c_tipo.SelectedIndex = 0
        c_tipo.EndUpdate()
        '
        c_pstep0.BeginUpdate()
        c_pstep1.BeginUpdate()
        c_pstep0.Items.Clear()
        c_pstep1.Items.Clear()
        ' With zero steps both lists stay empty and their SelectedIndex stays -1.
        If g_db.sp2_numero > 0 Then
            For i = 0 To g_db.sp2_numero - 1
                s = g_db.sp3_etichetta_step_(i, True)
                c_pstep0.Items.Add(s)
                c_pstep1.Items.Add(s)
            Next
            ' Only the end list gets this extra entry, at index sp2_numero. The start list
            ' therefore always has one fewer item, so any start index is also valid in the end
            ' list.
            c_pstep1.Items.Add("Infinito")
            c_pstep0.SelectedIndex = 0
            ' The end step defaults to the last real step, not to Infinito.
            c_pstep1.SelectedIndex = g_db.sp2_numero - 1
        End If
        c_pstep0.EndUpdate()
        c_pstep1.EndUpdate()
    End Sub
#End Region

#Region "Gestione Dialog Condizione di carico"
    Private Sub c_pstep0_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_pstep0.SelectedIndexChanged
        ' If start becomes 3 while end is 1, end is raised to 3. The mirror handler then finds its
        ' condition already met, so the two handlers do not loop.
        If c_pstep0.SelectedIndex > c_pstep1.SelectedIndex Then c_pstep1.SelectedIndex = c_pstep0.SelectedIndex
    End Sub
    Private Sub c_pstep1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_pstep1.SelectedIndexChanged
        If c_pstep1.SelectedIndex < c_pstep0.SelectedIndex Then c_pstep0.SelectedIndex = c_pstep1.SelectedIndex
    End Sub
    Private Sub c_bt_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ok.Click
        Dim k As TipoCondizione
        k = g_db.cd3_tipo_da_indice_(c_tipo.SelectedIndex)
        ' The limit of 20 conditions is checked before the per-type checks.
        If g_db.cd2_numero >= 20 Then
            MessageBox.Show("Raggiunto il numero massimo di condizioni.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        Else
            If k = TipoCondizione.Peso_Proprio_Trave AndAlso _
                g_db.cd3_numero_(TipoCondizione.Peso_Proprio_Trave) > 0 Then
                MessageBox.Show("Esiste già una condizione di carico dedicata al peso proprio della trave.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            '
            If k = TipoCondizione.Peso_Proprio_Soletta AndAlso _
                g_db.cd3_numero_(TipoCondizione.Peso_Proprio_Soletta) > 0 Then
                MessageBox.Show("Esiste già una condizione di carico dedicata al peso proprio della soletta.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If
        ' An index equal to sp2_numero is the Infinito entry. With 4 steps, index 4 is passed as
        ' -1.
        If c_pstep1.SelectedIndex < g_db.sp2_numero Then
            Call g_db.cd3_aggiungi_condizione(k, c_pstep0.SelectedIndex, c_pstep1.SelectedIndex, c_des.Text)
        Else
            Call g_db.cd3_aggiungi_condizione(k, c_pstep0.SelectedIndex, -1, c_des.Text)
        End If
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub
    Private Sub c_bt_canc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_canc.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

#End Region
End Class
