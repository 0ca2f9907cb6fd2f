Imports MideVan.defStringhe
Imports MideVan.defPM
Imports System.Math
Partial Public Class Principale
    Inherits System.Windows.Forms.Form

#Region "Dichiarazioni globali-info oggetto"
    Private m_DisattivaEvento As Boolean = False
    Private bk_nomefile As New MideVan.SDaVetStringhe
    Private f_pun As New MideVan.G2dInsPunti
    Private WithEvents of_vista3D As Vista3D
    Private WithEvents of_risultati As RisultatiSestetto


#End Region

#Region "Routine Iniziale"
    Public Sub New()
        ' The flag is raised before the controls are built and cleared only after sizing and font
        ' scaling, so it stays true for the whole setup.
        m_DisattivaEvento = True
        InitializeComponent()
        ' Mono's ToolStripPanel stacks its strips in TabIndex order (not by Location, as Windows
        ' does) and its preferred size is one row: the menu is put first and the panel keeps the
        ' height of its rows, otherwise the menu and the toolbar lie behind the drawing.
        Me.ToolStrip1.TabIndex = Me.MenuStrip1.TabIndex + 1
        Me.ToolStripContainer1.TopToolStripPanel.AutoSize = False
        Me.Text = g_dp.IntestazioneProgramma
        ' The column is sized from Panel2's client area, which exists only after
        ' InitializeComponent. A 300-pixel client width gives a 294-pixel column.
        Me.CtrPanColonna1.Width = Me.Panel2.ClientSize.Width - 6
        Me.DefaultTendine()
        ' Fonts are scaled only after the column width is set, so the width comes from the
        ' designer layout.
        MideVan.WGui.ScalaFontDpi(Me, 96)
        m_DisattivaEvento = False
        ' The form is published only at the end, once construction has finished.
        prc = Me
    End Sub

    Public Sub DefaultTendine()
        ' Layout is suspended outer panel first and resumed in reverse order, so closing the
        ' graphics-options panel triggers a single relayout.
        Me.Panel2.SuspendLayout()
        Me.CtrPanColonna1.SuspendLayout()
        Me.CtrPanTendina_OpzGrafiche.PanChiudi()
        Me.CtrPanColonna1.ResumeLayout()
        Me.Panel2.ResumeLayout()
    End Sub
#End Region

    Private Sub Principale_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Demo mode closes at once, with no save prompt.
        If g_dp.DemoAttiva = True Then
            e.Cancel = False
            Exit Sub
        End If
        ' The data is forced to count as modified, so the exit routine always offers to save, even
        ' when nothing was edited. Its return value becomes e.Cancel, and True keeps the window
        ' open.
        g_dp.DatiModificati = True
        'Chiusura del Programma
        e.Cancel = g_dp.ProgEsciFile(Me.SaveFileDialog1, AddressOf SalvaApriImporta.FileSalva, True, False)
    End Sub

    Private Sub Principale_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape runs FunzAnnulla and leaves other keys to their controls.
        If e.KeyCode = Keys.Escape Then
            FunzAnnulla()
        End If
    End Sub

End Class
