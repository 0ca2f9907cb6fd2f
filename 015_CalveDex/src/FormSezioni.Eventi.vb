' Event handlers that turn edits of section inputs into writes on the shared g_db store for
' section m_psez, then refresh the form. Each numeric control pairs a Changing handler that
' rejects non-positive values with a Changed handler that stores the value, runs
' se3_reimposta_ca_in_opera and se3_sezione_limiti, then redraws. Image-map clicks move focus to
' the numeric control for the clicked region. The grid c_poli_ver edits Z and Y vertex coordinates
' of the contour chosen in c_poli_con, one cell at a time or by pasting a block. The flag
' m_DisattivaEvento is raised around every refresh and makes each handler exit at once, so values
' CtrAggiorna pushes into controls are not taken as user edits.
Option Strict Off
Option Explicit On

Imports PainterConsole
Imports PainterConsole.LMPainterCad

Imports MideVan.ISTypes
Imports MideVan.ISBaseClass
Imports MideVan

Imports YL = Microsoft.VisualBasic

Partial Public Class FormSezioni
    Inherits System.Windows.Forms.Form


#Region "Eventi"


    ''' <summary>
    ''' Validates a pending edit of c_isi_b before it is applied; together with the matching Changed
    ''' handler below it forms the pattern repeated for every numeric control in this file.
    ''' </summary>
    Private Sub c_isi_b_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_isi_b.ISNumTextChanging
        ' While the form is refreshing itself the check is skipped, so values written by
        ' CtrAggiorna are never vetoed here.
        If m_DisattivaEvento Then Exit Sub
        ' Only strictly positive values pass: typing 0 or -5 is refused and the control keeps its
        ' old value, while 0.1 is accepted and later raises ISNumTextChanged.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Applies an accepted c_isi_b value: store it, recompute the section, then refresh controls,
    ''' drawing and list in that order, because each step reads what the previous one wrote.
    ''' </summary>
    Private Sub c_isi_b_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_isi_b.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        ' The new value goes into g_db for the section indexed by m_psez; the trailing 0 is passed
        ' the same way by every se3_qs_*_imp call in this file.
        g_db.se3_qs_isi_b_imp(c_isi_b.NumValore, m_psez, 0)
        ' Runs right after the store so the recomputation for m_psez sees the new dimension; every
        ' dimension handler passes False here.
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        ' tr and tr2 only receive whatever se3_sezione_limiti hands back and are discarded; the
        ' call is made for its effect on the section data in g_db.
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        ' Raised before the refresh because CtrAggiorna writes into controls whose Changed
        ' handlers would otherwise store those values back into g_db and refresh again.
        m_DisattivaEvento = True
        CtrAggiorna()
        ' Redraws the section with the updated data; most handlers pass True, and only the
        ' single-cell grid edit passes False.
        CtrDisegnaCad(True)
        ' Forces c_lstsez to repaint so its entry for the section shows the new data.
        c_lstsez.Invalidate()
        ' Lowered only after all refresh steps, so user edits are handled again from here on.
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Same positivity rule as for c_isi_b, applied to c_isi_c.
    ''' </summary>
    Private Sub c_isi_c_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_isi_c.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_isi_c through se3_qs_isi_c_imp, then runs the same recompute-and-refresh sequence
    ''' as the c_isi_b handler.
    ''' </summary>
    Private Sub c_isi_c_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_isi_c.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_isi_c_imp(c_isi_c.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values typed into c_isi_d unless the form is refreshing.
    ''' </summary>
    Private Sub c_isi_d_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_isi_d.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_isi_d for m_psez, recomputes the section and refreshes with events suppressed.
    ''' </summary>
    Private Sub c_isi_d_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_isi_d.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_isi_d_imp(c_isi_d.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values typed into c_isi_e.
    ''' </summary>
    Private Sub c_isi_e_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_isi_e.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_isi_e through se3_qs_isi_e_imp, then recomputes and redraws as above.
    ''' </summary>
    Private Sub c_isi_e_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_isi_e.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_isi_e_imp(c_isi_e.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values typed into c_isi_f.
    ''' </summary>
    Private Sub c_isi_f_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_isi_f.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_isi_f, recomputes the section limits and refreshes the form.
    ''' </summary>
    Private Sub c_isi_f_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_isi_f.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_isi_f_imp(c_isi_f.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values typed into c_isi_g.
    ''' </summary>
    Private Sub c_isi_g_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_isi_g.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_isi_g, then the same recompute-and-refresh sequence.
    ''' </summary>
    Private Sub c_isi_g_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_isi_g.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_isi_g_imp(c_isi_g.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values typed into c_isi_h.
    ''' </summary>
    Private Sub c_isi_h_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_isi_h.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_isi_h, then the same recompute-and-refresh sequence.
    ''' </summary>
    Private Sub c_isi_h_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_isi_h.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_isi_h_imp(c_isi_h.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Maps a click on a named region of the c_img_tdosi picture to focus on the matching c_tdosi_*
    ''' control, so the user can click a dimension on the drawing and then type its value.
    ''' </summary>
    Private Sub c_img_tdosi_ISPanMouseClick(ByVal sender As Object, ByVal e As MideVan.CtrPanMappaImmagine.ISPanMouseClickEventArgs) Handles c_img_tdosi.ISPanMouseClick
        If m_DisattivaEvento Then Exit Sub
        ' Region names are matched exactly, "A" to "H"; any other name, or a click outside the
        ' listed regions, changes nothing.
        Select Case e.Nome
            Case "A"
                c_tdosi_a.Focus()
            Case "B"
                c_tdosi_b.Focus()
            Case "C"
                c_tdosi_c.Focus()
            Case "D"
                c_tdosi_d.Focus()
            Case "E"
                c_tdosi_e.Focus()
            Case "F"
                c_tdosi_f.Focus()
            Case "G"
                c_tdosi_g.Focus()
            Case "H"
                c_tdosi_h.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Positivity check for c_tdosi_a; the c_tdosi_* group follows the same Changing/Changed
    ''' pattern as the c_isi_* group.
    ''' </summary>
    Private Sub c_tdosi_a_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_tdosi_a.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_tdosi_a through se3_qs_tdosi_a_imp for m_psez, then recomputes and refreshes.
    ''' </summary>
    Private Sub c_tdosi_a_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tdosi_a.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_tdosi_a_imp(c_tdosi_a.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values typed into c_tdosi_b.
    ''' </summary>
    Private Sub c_tdosi_b_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_tdosi_b.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_tdosi_b, then the same recompute-and-refresh sequence.
    ''' </summary>
    Private Sub c_tdosi_b_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tdosi_b.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_tdosi_b_imp(c_tdosi_b.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values typed into c_tdosi_c.
    ''' </summary>
    Private Sub c_tdosi_c_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_tdosi_c.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_tdosi_c, then the same recompute-and-refresh sequence.
    ''' </summary>
    Private Sub c_tdosi_c_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tdosi_c.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_tdosi_c_imp(c_tdosi_c.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values typed into c_tdosi_d.
    ''' </summary>
    Private Sub c_tdosi_d_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_tdosi_d.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_tdosi_d, then the same recompute-and-refresh sequence.
    ''' </summary>
    Private Sub c_tdosi_d_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tdosi_d.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_tdosi_d_imp(c_tdosi_d.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values typed into c_tdosi_e.
    ''' </summary>
    Private Sub c_tdosi_e_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_tdosi_e.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_tdosi_e, then the same recompute-and-refresh sequence.
    ''' </summary>
    Private Sub c_tdosi_e_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tdosi_e.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_tdosi_e_imp(c_tdosi_e.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values typed into c_tdosi_f.
    ''' </summary>
    Private Sub c_tdosi_f_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_tdosi_f.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_tdosi_f, then the same recompute-and-refresh sequence.
    ''' </summary>
    Private Sub c_tdosi_f_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tdosi_f.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_tdosi_f_imp(c_tdosi_f.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values typed into c_tdosi_g.
    ''' </summary>
    Private Sub c_tdosi_g_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_tdosi_g.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_tdosi_g, then the same recompute-and-refresh sequence.
    ''' </summary>
    Private Sub c_tdosi_g_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tdosi_g.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_tdosi_g_imp(c_tdosi_g.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values typed into c_tdosi_h.
    ''' </summary>
    Private Sub c_tdosi_h_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_tdosi_h.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_tdosi_h, then the same recompute-and-refresh sequence; this is the last of the
    ''' eight c_tdosi_* controls reached from c_img_tdosi.
    ''' </summary>
    Private Sub c_tdosi_h_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tdosi_h.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_tdosi_h_imp(c_tdosi_h.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Click map for c_img_l with four regions, "A" to "D", each focusing the matching c_l_*
    ''' control; other names are ignored.
    ''' </summary>
    Private Sub c_img_l_ISPanMouseClick(ByVal sender As Object, ByVal e As MideVan.CtrPanMappaImmagine.ISPanMouseClickEventArgs) Handles c_img_l.ISPanMouseClick
        If m_DisattivaEvento Then Exit Sub
        Select Case e.Nome
            Case "A"
                c_l_a.Focus()
            Case "B"
                c_l_b.Focus()
            Case "C"
                c_l_c.Focus()
            Case "D"
                c_l_d.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values typed into c_l_a.
    ''' </summary>
    Private Sub c_l_a_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_l_a.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_l_a through se3_qs_l_a_imp, then recomputes and refreshes with events suppressed.
    ''' </summary>
    Private Sub c_l_a_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_l_a.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_l_a_imp(c_l_a.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values typed into c_l_b.
    ''' </summary>
    Private Sub c_l_b_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_l_b.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_l_b, then the same recompute-and-refresh sequence.
    ''' </summary>
    Private Sub c_l_b_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_l_b.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_l_b_imp(c_l_b.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values typed into c_l_c.
    ''' </summary>
    Private Sub c_l_c_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_l_c.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_l_c, then the same recompute-and-refresh sequence.
    ''' </summary>
    Private Sub c_l_c_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_l_c.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_l_c_imp(c_l_c.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values typed into c_l_d.
    ''' </summary>
    Private Sub c_l_d_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_l_d.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_l_d, then the same recompute-and-refresh sequence.
    ''' </summary>
    Private Sub c_l_d_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_l_d.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_l_d_imp(c_l_d.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Click map for c_img_lro, regions "A" to "D" mapped to c_lro_a to c_lro_d.
    ''' </summary>
    Private Sub c_img_lro_ISPanMouseClick(ByVal sender As Object, ByVal e As MideVan.CtrPanMappaImmagine.ISPanMouseClickEventArgs) Handles c_img_lro.ISPanMouseClick
        If m_DisattivaEvento Then Exit Sub
        Select Case e.Nome
            Case "A"
                c_lro_a.Focus()
            Case "B"
                c_lro_b.Focus()
            Case "C"
                c_lro_c.Focus()
            Case "D"
                c_lro_d.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values typed into c_lro_a.
    ''' </summary>
    Private Sub c_lro_a_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_lro_a.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_lro_a through se3_qs_lro_a_imp, then recomputes and refreshes.
    ''' </summary>
    Private Sub c_lro_a_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_lro_a.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_lro_a_imp(c_lro_a.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values typed into c_lro_b.
    ''' </summary>
    Private Sub c_lro_b_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_lro_b.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_lro_b, then the same recompute-and-refresh sequence.
    ''' </summary>
    Private Sub c_lro_b_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_lro_b.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_lro_b_imp(c_lro_b.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values typed into c_lro_c.
    ''' </summary>
    Private Sub c_lro_c_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_lro_c.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_lro_c, then the same recompute-and-refresh sequence.
    ''' </summary>
    Private Sub c_lro_c_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_lro_c.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_lro_c_imp(c_lro_c.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values typed into c_lro_d.
    ''' </summary>
    Private Sub c_lro_d_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_lro_d.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores c_lro_d, then the same recompute-and-refresh sequence.
    ''' </summary>
    Private Sub c_lro_d_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_lro_d.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        g_db.se3_qs_lro_d_imp(c_lro_d.NumValore, m_psez, 0)
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Choosing another contour changes no data; it refreshes the controls, so the vertex grid
    ''' shows that contour, and redraws with highlighting through
    ''' CtrDisegnaCadAggiungiEvidenziaConVer.
    ''' </summary>
    Private Sub c_poli_con_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_poli_con.SelectedIndexChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCadAggiungiEvidenziaConVer(True)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Vertex edits index g_db by the selected contour, so with no contour selected (SelectedIndex
    ''' -1) every grid edit is refused.
    ''' </summary>
    Private Sub c_poli_ver_ISGriTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_poli_ver.ISGriTextChanging
        If m_DisattivaEvento Then Exit Sub
        Dim il As Integer
        il = c_poli_con.SelectedIndex : If il < 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes one edited grid cell back as a vertex coordinate of contour il in section m_psez,
    ''' with the grid row used directly as the vertex index.
    ''' </summary>
    Private Sub c_poli_ver_ISGriTextChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriIndexEventArgs) Handles c_poli_ver.ISGriTextChanged
        If m_DisattivaEvento Then Exit Sub
        Dim il As Integer, ic As Integer
        ' Repeats the selection check, because the contour list can lose its selection between the
        ' Changing and Changed events.
        il = c_poli_con.SelectedIndex : If il < 0 Then Exit Sub
        ic = e.ICol
        ' Column 0 holds Z and column 1 holds Y; an edit in any other column stores nothing but
        ' still runs the recompute and refresh below.
        Select Case ic
            Case 0 : g_db.se2_zver(m_psez, il, e.IRig) = c_poli_ver.GriValoreNumero(e.IRig, ic)
            Case 1 : g_db.se2_yver(m_psez, il, e.IRig) = c_poli_ver.GriValoreNumero(e.IRig, ic)
        End Select
        ' Recomputes the section from the changed vertex, in the same order as the dimension
        ' handlers.
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        Dim tr As String = "", tr2 As Integer = 0
        g_db.se3_sezione_limiti(m_psez, "", tr, tr2)
        m_DisattivaEvento = True
        CtrAggiorna()
        ' Passes False to CtrDisegnaCad, unlike the other data-changing handlers here, which pass
        ' True.
        CtrDisegnaCad(False)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Moving the grid selection changes no data and only redraws with highlighting for the current
    ''' contour and vertex.
    ''' </summary>
    Private Sub c_poli_ver_ISGriSelectedIndexChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_poli_ver.ISGriSelectedIndexChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCadAggiungiEvidenziaConVer(True)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Replaces all vertices of the selected contour with a pasted block of text, one row per
    ''' vertex, Z in the first column and Y in the second.
    ''' </summary>
    Private Sub c_poli_ver_ISGriPaste(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriClipboardEventArgs) Handles c_poli_ver.ISGriPaste
        If m_DisattivaEvento Then Exit Sub
        Dim il As Integer = c_poli_con.SelectedIndex : If il < 0 Then Exit Sub
        ' The column count is checked before the row count, so a block with the wrong width is
        ' rejected with that message even if it also has too few rows.
        If e.NumCol <> 2 Then
            MessageBox.Show("Selezionare due colonne, una per la coordinata Z e l'altra per la coordinata Y.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information) : Exit Sub
        ElseIf e.NumRig < 3 Then
            MessageBox.Show("Selezionare almeno tre righe.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information) : Exit Sub
        End If
        ' The vertex count is set to the pasted row count before any coordinate is parsed: pasting
        ' 4 rows makes the contour 4 vertices long, using indexes 0 to 3.
        g_db.se2_nver(m_psez, il) = e.NumRig : Dim ir As Integer
        For ir = 0 To e.NumRig - 1
            ' Each cell is parsed separately with Double.Parse under the current culture; a cell
            ' that fails, such as "abc" in row 2, leaves whatever value vertex 2 already held for
            ' that coordinate.
            Try : g_db.se2_zver(m_psez, il, ir) = Double.Parse(e.Testo(ir, 0)) : Catch ex As Exception : End Try
            Try : g_db.se2_yver(m_psez, il, ir) = Double.Parse(e.Testo(ir, 1)) : Catch ex As Exception : End Try
        Next
        ' Refreshes the whole form once after the block, rather than once per cell.
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Refuses zero or negative values for c_poli_bw, as for the dimension controls.
    ''' </summary>
    Private Sub c_poli_bw_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_poli_bw.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = 0
    End Sub
    ''' <summary>
    ''' Stores the value typed into c_poli_bw for section m_psez, then refreshes the form with
    ''' events suppressed.
    ''' </summary>
    Private Sub c_poli_bw_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_poli_bw.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        ' Assigned straight to the se2_bw property for m_psez; this handler makes no
        ' se3_reimposta_ca_in_opera or se3_sezione_limiti call.
        g_db.se2_bw(m_psez) = c_poli_bw.NumValore
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        c_lstsez.Invalidate()
        m_DisattivaEvento = False
    End Sub


#End Region 'Eventi

End Class
