''' <summary>
''' Dialog for the general data of the job (dg1_): the report prints them in its heading, with the
''' logo picture, and the .mns file keeps them. Confirming writes them back; Cancel leaves them.
''' </summary>
Public Class DatiGenerali

    Public Sub New()
        InitializeComponent()
        MideVan.WGui.ScalaFontDpi(Me, 96)
    End Sub

    Private Sub DatiGenerali_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txt_descprg.Text = dg1_descprg
        txt_commit.Text = dg1_commit
        txt_locsito.Text = dg1_locsito
        txt_proget.Text = dg1_proget
        txt_dirlav.Text = dg1_dirlav
        txt_impresa.Text = dg1_impresa
        txt_filogo.Text = dg1_filogo
    End Sub

    Private Sub btn_datiGen_confEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_datiGen_confEsci.Click
        dg1_descprg = txt_descprg.Text
        dg1_commit = txt_commit.Text
        dg1_locsito = txt_locsito.Text
        dg1_proget = txt_proget.Text
        dg1_dirlav = txt_dirlav.Text
        dg1_impresa = txt_impresa.Text
        dg1_filogo = txt_filogo.Text
        g_dp.DatiModificati = True
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btn_annulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_annulla.Click
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Picks the picture that the report heading shows; without one, or if it cannot be read, the
    ''' report uses the program's logo.
    ''' </summary>
    Private Sub btn_filogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_filogo.Click
        Using dlg As New OpenFileDialog
            dlg.Filter = "Immagini (*.jpg;*.bmp;*.png;*.gif)|*.jpg;*.bmp;*.png;*.gif|Tutti i file (*.*)|*.*"
            dlg.FileName = txt_filogo.Text
            If dlg.ShowDialog(Me) = DialogResult.OK Then txt_filogo.Text = dlg.FileName
        End Using
    End Sub

End Class
