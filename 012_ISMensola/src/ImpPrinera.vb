Public Class ImpPrinera

    ''' <summary>
    ''' cb_autoproponi is not restored from i3d_autoPrp, so it opens checked every time, as set in
    ''' the designer.
    ''' </summary>
    Private Sub ImpPrinera_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txt_nome_astaGeom.Text = i3d_NomAstGeoTxt        'nome asta per la definizione della geometria
        txt_nomi_aste.Text = i3d_NomAstcarTxt            'nomi delle aste in cui prendere i casi di carico
        txt_casiCarico.Text = i3d_NomCasTxt              'nomi dei casi di carico da importare  (separati da virgola o trattino se sono elencati in serie)
        cb_eliminaCasi.Checked = i3d_AstcarReset        'reset dei casi di carico

        cb_autoMixMin.Checked = i3d_AstcarAutoMaxMin    'flag per attivare/disattivare l'elaborazione automatica delle combinazioni della  verifica.  TRUE= attive FALSE= non attive (default)
    End Sub
    Public Sub New()


        ' InitializeComponent.
        InitializeComponent()


        ' The InitializeComponent() call is required for Windows Forms designer support.
        Call MideVan.WGui.ScalaFontDpi(Me, 96)
        ' Aggiungere eventuale codice di inizializzazione dopo la chiamata a InitializeComponent()
    End Sub

    Private Sub bt_importa_Click(sender As Object, e As EventArgs) Handles bt_importa.Click
        Try
            ' The i3d_ values are written only here and read back in Load, so the entries reappear
            ' the next time the dialog opens.
            i3d_NomAstGeoTxt = txt_nome_astaGeom.Text           'nome asta per la definizione della geometria
            i3d_NomAstcarTxt = txt_nomi_aste.Text               'nomi delle aste in cui prendere i casi di carico
            i3d_NomCasTxt = txt_casiCarico.Text                 'nomi dei casi di carico da importare  (separati da virgola o trattino se sono elencati in serie)
            i3d_AstcarReset = cb_eliminaCasi.Checked            'reset dei casi di carico

            i3d_AstcarAutoMaxMin = cb_autoMixMin.Checked        'flag per attivare/disattivare l'elaborazione automatica delle combinazioni della  verifica.  TRUE= attive FALSE= non attive (default)

            If cb_autoproponi.Checked = True Then               'flag per attivare l'elaborazione in automatico al termine dell'importazione
                i3d_autoPrp = True
            Else
                i3d_autoPrp = False
            End If
            DialogResult = DialogResult.OK
        Catch ex As Exception
            MessageBox.Show("Dati non inseriti correttamente, reinserirli.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

        ' Runs even after a failure; DialogResult is then never OK, so a modal caller sees Cancel.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without writing the i3d_ values, so the previous settings stay in force.
    ''' </summary>
    Private Sub bt_annulla_Click(sender As Object, e As EventArgs) Handles bt_annulla.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim s_casi As String = ""
        Try
            SalvaApriImporta.VisualizzaCasiDiCarico(s_casi)
        Catch ex As Exception
            MessageBox.Show("Problemi con la lettura dei casi di carico.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        ' Runs even when the read failed, so the box gets whatever s_casi holds, empty if the call
        ' never set it.
        txt_casiCarico.Text = s_casi
    End Sub

End Class
