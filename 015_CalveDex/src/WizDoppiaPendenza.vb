Imports MideVan

Public Class WizDoppiaPendenza
    ''' <summary>
    ''' True from construction so the events raised while InitializeComponent and LeggiDati fill the
    ''' controls are ignored; the constructor clears it last. Each handler sets it while it writes
    ''' to other controls and clears it afterwards, so a change made by code never re-enters a
    ''' handler.
    ''' </summary>
    Private m_DisattivaEvento As Boolean = True

    Public Sub New()

        InitializeComponent()
        CtrImposta()
        LeggiDati()
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Binds all thirteen length inputs to the unit index of the length typology; p1 and p2 are
    ''' left out because CalcolaP1 and CalcolaP2 fill them with angles in degrees.
    ''' </summary>
    Private Sub CtrImposta()
        c_q_a.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_q_b.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_q_c.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_q_d.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_q_e.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_q_f.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_q_g.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_q_h.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_q_i.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_q_l.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_q_m.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_q_n.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_q_o.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)

        'versione demo
        If versionedemo Then
            c_q_e.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Returns the form to its unmarked state: hides all picture areas and restores the background
    ''' of every input the handlers paint yellow; p1 and p2 go back to the window colour rather than
    ''' the control colour. Values are not touched.
    ''' </summary>
    Private Sub CtrImpostaColori()
        c_img_trave.PanAssegnaStato(CtrPanMappaImmagine.StatoArea.Nascosto)
        c_q_a.BackColor = SystemColors.Control
        c_q_b.BackColor = SystemColors.Control
        c_q_c.BackColor = SystemColors.Control
        c_q_d.BackColor = SystemColors.Control
        c_q_e.BackColor = SystemColors.Control
        c_q_f.BackColor = SystemColors.Control
        c_q_g.BackColor = SystemColors.Control
        c_q_h.BackColor = SystemColors.Control
        c_q_i.BackColor = SystemColors.Control
        c_q_l.BackColor = SystemColors.Control
        c_q_m.BackColor = SystemColors.Control
        c_q_n.BackColor = SystemColors.Control
        c_q_o.BackColor = SystemColors.Control
        c_q_p1.BackColor = SystemColors.Window
        c_q_p2.BackColor = SystemColors.Window
    End Sub

    ''' <summary>
    ''' Derives angle p1 in whole degrees as atan(l / run), with the horizontal run equal to half of
    ''' (i − m). Example: i = 40 and m = 20 give run 10; l = 10 gives atan(1) = 45. A run of zero or
    ''' less, or a negative l, gives 0 instead of an angle. Convert.ToInt32 rounds to the nearest
    ''' integer, halves to even, so 34.99 becomes 35.
    ''' </summary>
    Private Function CalcolaP1() As Integer
        Dim Deno As Double
        Dim Arg As Double
        Dim val As Double
        Dim valr As Integer

        Deno = 0.5 * (c_q_i.NumValore - c_q_m.NumValore)
        val = c_q_l.NumValore
        If Deno <= 0 OrElse val < 0 Then Return 0

        Arg = val / Deno
        ' Any exception in the conversion is turned into 0, the same result as the guarded cases
        ' above.
        Try
            val = Math.Atan(Arg) * 180 / Math.PI
            valr = Convert.ToInt32(val)
        Catch ex As Exception
            Return 0
        End Try

        Return valr
    End Function
    ''' <summary>
    ''' Same rule as CalcolaP1 for the other side: angle p2 from rise n over half of (o − m).
    ''' </summary>
    Private Function CalcolaP2() As Integer
        Dim Deno As Double
        Dim Arg As Double
        Dim val As Double
        Dim valr As Integer

        Deno = 0.5 * (c_q_o.NumValore - c_q_m.NumValore)
        val = c_q_n.NumValore
        If Deno <= 0 OrElse val < 0 Then Return 0

        Arg = val / Deno
        Try
            val = Math.Atan(Arg) * 180 / Math.PI
            valr = Convert.ToInt32(val)
        Catch ex As Exception
            Return 0
        End Try

        Return valr
    End Function
    ''' <summary>
    ''' Inverse of CalcolaP1: l = run × tan(p1), with run = half of (i − m) and p1 converted from
    ''' degrees to radians. With run 10 and p1 = 35 it returns about 7.002, so a typed l of 7 that
    ''' produced p1 = 35 is not recovered exactly; it is only called when the user edits p1, never
    ''' after p1 was set from l. Returns 0 for a non-positive run or a negative angle.
    ''' </summary>
    Private Function CalcolaL() As Double
        Dim Deno As Double
        Dim Arg As Double

        Deno = 0.5 * (c_q_i.NumValore - c_q_m.NumValore)
        If Deno <= 0 OrElse CDbl(c_q_p1.Value) < 0 Then Return 0
        Arg = c_q_p1.Value * Math.PI / 180

        Return Deno * Math.Tan(Arg)
    End Function
    ''' <summary>
    ''' Inverse of CalcolaP2: n = half of (o − m) × tan(p2), with the same zero results.
    ''' </summary>
    Private Function CalcolaN() As Double
        Dim Deno As Double
        Dim Arg As Double

        Deno = 0.5 * (c_q_o.NumValore - c_q_m.NumValore)
        If Deno <= 0 OrElse CDbl(c_q_p2.Value) < 0 Then Return 0
        Arg = c_q_p2.Value * Math.PI / 180

        Return Deno * Math.Tan(Arg)
    End Function
    ''' <summary>
    ''' Returns through its ByRef arguments the heights at the four stations ImpostaDataBase uses:
    ''' h1 = b at the ends, h4 = a at midspan, and h2, h3 on the straight line between them over
    ''' half of e. Example: b = 100, a = 150, e = 1000 give slope 50 / 500 = 0.1; with c = 200 and d
    ''' = 100, h2 = 120 at distance c and h3 = 130 at distance c + d.
    ''' </summary>
    Private Sub CalcolaAltezze(ByRef h1 As Double, ByRef h2 As Double, ByRef h3 As Double, ByRef h4 As Double)
        h1 = c_q_b.NumValore
        h4 = c_q_a.NumValore

        Dim incl As Double = (h4 - h1) / (0.5 * c_q_e.NumValore)
        h2 = h1 + c_q_c.NumValore * incl
        h3 = h1 + (c_q_c.NumValore + c_q_d.NumValore) * incl

    End Sub
    ''' <summary>
    ''' Copies the stored inputs into the controls and then derives p1 and p2 from them; ScriviDati
    ''' does not save the angles, so they are recomputed here each time. Callers keep
    ''' m_DisattivaEvento set, so neither the highlights nor CalcolaL and CalcolaN run.
    ''' </summary>
    Private Sub LeggiDati()
        c_q_a.NumValore = g_db.wz2_t01_a
        c_q_b.NumValore = g_db.wz2_t01_b
        c_q_c.NumValore = g_db.wz2_t01_c
        c_q_d.NumValore = g_db.wz2_t01_d
        c_q_e.NumValore = g_db.wz2_t01_e
        c_q_f.NumValore = g_db.wz2_t01_f
        c_q_g.NumValore = g_db.wz2_t01_g
        c_q_h.NumValore = g_db.wz2_t01_h
        c_q_i.NumValore = g_db.wz2_t01_i
        c_q_l.NumValore = g_db.wz2_t01_l
        c_q_m.NumValore = g_db.wz2_t01_m
        c_q_n.NumValore = g_db.wz2_t01_n
        c_q_o.NumValore = g_db.wz2_t01_o
        c_q_p1.Value = CalcolaP1()
        c_q_p2.Value = CalcolaP2()
    End Sub
    ''' <summary>
    ''' Saves the thirteen raw inputs back to g_db; p1 and p2 are not saved, since LeggiDati
    ''' rebuilds them from i, l, m, n and o.
    ''' </summary>
    Private Sub ScriviDati()
        g_db.wz2_t01_a = c_q_a.NumValore
        g_db.wz2_t01_b = c_q_b.NumValore
        g_db.wz2_t01_c = c_q_c.NumValore
        g_db.wz2_t01_d = c_q_d.NumValore
        g_db.wz2_t01_e = c_q_e.NumValore
        g_db.wz2_t01_f = c_q_f.NumValore
        g_db.wz2_t01_g = c_q_g.NumValore
        g_db.wz2_t01_h = c_q_h.NumValore
        g_db.wz2_t01_i = c_q_i.NumValore
        g_db.wz2_t01_l = c_q_l.NumValore
        g_db.wz2_t01_m = c_q_m.NumValore
        g_db.wz2_t01_n = c_q_n.NumValore
        g_db.wz2_t01_o = c_q_o.NumValore
    End Sub
    Private Function ControllaValori() As Boolean
        Return True
    End Function
    Private Sub ImpostaDataBase()
        Dim h1 As Double
        Dim h2 As Double
        Dim h3 As Double
        Dim h4 As Double

        CalcolaAltezze(h1, h2, h3, h4)

        ' Cleared before the first se3_aggiungi_sezione so the new sections line up with the
        ' indices 0 to 3 that every later call passes as its second argument.
        g_db.azzera_database_sezioni()

        'Sezione I
        g_db.se3_aggiungi_sezione(FormaSezione.I_Simmetrica, False)
        g_db.se3_qs_isi_a_imp(c_q_g.NumValore, 0, 0)
        g_db.se3_qs_isi_b_imp(c_q_i.NumValore, 0, 0)
        g_db.se3_qs_isi_c_imp(h1, 0, 0)
        g_db.se3_qs_isi_d_imp(c_q_o.NumValore, 0, 0)
        g_db.se3_qs_isi_e_imp(c_q_h.NumValore, 0, 0)
        g_db.se3_qs_isi_f_imp(c_q_n.NumValore, 0, 0)
        g_db.se3_qs_isi_g_imp(c_q_l.NumValore, 0, 0)
        g_db.se3_qs_isi_h_imp(c_q_f.NumValore, 0, 0)

        g_db.co2_tipo = TipoCAInOpera.Nessuno
        g_db.se3_sezione_limiti(0, String.Empty, "", 0)

        'Sezione I in opera
        g_db.se3_aggiungi_sezione(FormaSezione.I_Simmetrica, False)
        g_db.se3_qs_isi_a_imp(c_q_g.NumValore, 1, 0)
        g_db.se3_qs_isi_b_imp(c_q_i.NumValore, 1, 0)
        g_db.se3_qs_isi_c_imp(h2, 1, 0)
        g_db.se3_qs_isi_d_imp(c_q_o.NumValore, 1, 0)
        g_db.se3_qs_isi_e_imp(c_q_h.NumValore, 1, 0)
        g_db.se3_qs_isi_f_imp(c_q_n.NumValore, 1, 0)
        g_db.se3_qs_isi_g_imp(c_q_l.NumValore, 1, 0)
        g_db.se3_qs_isi_h_imp(c_q_f.NumValore, 1, 0)

        ' For sections 1 to 3 the limits are computed, se3_reimposta_ca_in_opera is called, and
        ' the limits are computed again, so the second se3_sezione_limiti sees the state the reset
        ' leaves; section 0 instead has co2_tipo set before its single limits call.
        g_db.se3_sezione_limiti(1, String.Empty, "", 0)
        g_db.se3_reimposta_ca_in_opera(1, False)
        g_db.se3_sezione_limiti(1, String.Empty, "", 0)

        'Sezione I in opera
        g_db.se3_aggiungi_sezione(FormaSezione.I_Simmetrica, False)
        g_db.se3_qs_isi_a_imp(c_q_g.NumValore, 2, 0)
        g_db.se3_qs_isi_b_imp(c_q_i.NumValore, 2, 0)
        g_db.se3_qs_isi_c_imp(h3, 2, 0)
        g_db.se3_qs_isi_d_imp(c_q_o.NumValore, 2, 0)
        g_db.se3_qs_isi_e_imp(c_q_h.NumValore, 2, 0)
        g_db.se3_qs_isi_f_imp(c_q_n.NumValore, 2, 0)
        g_db.se3_qs_isi_g_imp(c_q_l.NumValore, 2, 0)
        g_db.se3_qs_isi_h_imp(c_q_m.NumValore, 2, 0)

        g_db.se3_sezione_limiti(2, String.Empty, "", 0)
        g_db.se3_reimposta_ca_in_opera(2, False)
        g_db.se3_sezione_limiti(2, String.Empty, "", 0)

        'Sezione I in opera
        g_db.se3_aggiungi_sezione(FormaSezione.I_Simmetrica, False)
        g_db.se3_qs_isi_a_imp(c_q_g.NumValore, 3, 0)
        g_db.se3_qs_isi_b_imp(c_q_i.NumValore, 3, 0)
        g_db.se3_qs_isi_c_imp(h4, 3, 0)
        g_db.se3_qs_isi_d_imp(c_q_o.NumValore, 3, 0)
        g_db.se3_qs_isi_e_imp(c_q_h.NumValore, 3, 0)
        g_db.se3_qs_isi_f_imp(c_q_n.NumValore, 3, 0)
        g_db.se3_qs_isi_g_imp(c_q_l.NumValore, 3, 0)
        g_db.se3_qs_isi_h_imp(c_q_m.NumValore, 3, 0)
        g_db.se3_sezione_limiti(3, String.Empty, "", 0)
        g_db.se3_reimposta_ca_in_opera(3, False)
        g_db.se3_sezione_limiti(3, String.Empty, "", 0)

        ' Six segments run through sections 0, 1, 2, 3, 2, 1, 0, mirroring the layout about
        ' section 3. Their lengths c, d, (e − 2(c + d)) / 2, the same again, d, c add up to e, so
        ' section 3 sits at e / 2, matching the half span CalcolaAltezze uses. Example: e = 1000,
        ' c = 200, d = 100 give 200, 100, 200, 200, 100, 200.
        g_db.azzera_database_carpenteria()
        g_db.ln3_aggiungi_concio(0, 1, c_q_c.NumValore)
        g_db.ln3_aggiungi_concio(1, 2, c_q_d.NumValore)
        g_db.ln3_aggiungi_concio(2, 3, (0.5 * (c_q_e.NumValore - 2 * (c_q_c.NumValore + c_q_d.NumValore))))
        g_db.ln3_aggiungi_concio(3, 2, (0.5 * (c_q_e.NumValore - 2 * (c_q_c.NumValore + c_q_d.NumValore))))
        g_db.ln3_aggiungi_concio(2, 1, c_q_d.NumValore)
        g_db.ln3_aggiungi_concio(1, 0, c_q_c.NumValore)
        ' Indices 0, 3 and 6 match the start, the joint after the third segment at e / 2, and the
        ' end of the six segments.
        g_db.ln2_prognot(0) = TipoProgressiva.Notevole
        g_db.ln2_prognot(3) = TipoProgressiva.Notevole
        g_db.ln2_prognot(6) = TipoProgressiva.Notevole

        ' Emptied so no cable, bar, stirrup, load or check data from before remains next to the
        ' new geometry.
        g_db.azzera_database_cavi()
        g_db.azzera_database_ferri()
        g_db.azzera_database_campistaffe()
        g_db.azzera_database_posizionistaffe()
        g_db.azzera_database_sollecitazioni()
        g_db.azzera_database_verifiche()
    End Sub

    ''' <summary>
    ''' Maps the label of the clicked picture area to its input field and focuses it, so the picture
    ''' works as an index into the form. For the angle fields the whole displayed value is selected
    ''' first so typing replaces it. Labels not listed are ignored.
    ''' </summary>
    Private Sub c_img_trave_ISPanMouseClick(sender As Object, e As CtrPanMappaImmagine.ISPanMouseClickEventArgs) Handles c_img_trave.ISPanMouseClick
        If m_DisattivaEvento Then Exit Sub

        Select Case e.Nome
            Case "A"
                c_q_a.Focus()
            Case "B"
                c_q_b.Focus()
            Case "C"
                c_q_c.Focus()
            Case "D"
                c_q_d.Focus()
            Case "E"
                c_q_e.Focus()
            Case "F"
                c_q_f.Focus()
            Case "G"
                c_q_g.Focus()
            Case "H"
                c_q_h.Focus()
            Case "I"
                c_q_i.Focus()
            Case "L"
                c_q_l.Focus()
            Case "M"
                c_q_m.Focus()
            Case "N"
                c_q_n.Focus()
            Case "O"
                c_q_o.Focus()
            Case "P1"
                c_q_p1.Select(0, c_q_p1.Value.ToString.Length)
                c_q_p1.Focus()
            Case "P2"
                c_q_p2.Select(0, c_q_p2.Value.ToString.Length)
                c_q_p2.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Pattern shared by the length handlers: a user edit makes the matching picture area active
    ''' and turns the field yellow, marking what changed since the last reset. The flag is set
    ''' around the work so the writes below do not re-enter any handler.
    ''' </summary>
    Private Sub c_q_a_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_q_a.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        m_DisattivaEvento = True
        c_img_trave.PanAssegnaStato("A", CtrPanMappaImmagine.StatoArea.Attiva)
        c_q_a.BackColor = Color.Yellow
        m_DisattivaEvento = False
    End Sub
    Private Sub c_q_b_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_q_b.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        m_DisattivaEvento = True
        c_img_trave.PanAssegnaStato("B", CtrPanMappaImmagine.StatoArea.Attiva)
        c_q_b.BackColor = Color.Yellow
        m_DisattivaEvento = False
    End Sub
    Private Sub c_q_c_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_q_c.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        m_DisattivaEvento = True
        c_img_trave.PanAssegnaStato("C", CtrPanMappaImmagine.StatoArea.Attiva)
        c_q_c.BackColor = Color.Yellow
        m_DisattivaEvento = False
    End Sub
    Private Sub c_q_d_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_q_d.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        m_DisattivaEvento = True
        c_img_trave.PanAssegnaStato("D", CtrPanMappaImmagine.StatoArea.Attiva)
        c_q_d.BackColor = Color.Yellow
        m_DisattivaEvento = False
    End Sub
    Private Sub c_q_e_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_q_e.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        m_DisattivaEvento = True
        c_img_trave.PanAssegnaStato("E", CtrPanMappaImmagine.StatoArea.Attiva)
        c_q_e.BackColor = Color.Yellow
        m_DisattivaEvento = False
    End Sub
    Private Sub c_q_f_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_q_f.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        m_DisattivaEvento = True
        c_img_trave.PanAssegnaStato("F", CtrPanMappaImmagine.StatoArea.Attiva)
        c_q_f.BackColor = Color.Yellow
        m_DisattivaEvento = False
    End Sub
    Private Sub c_q_g_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_q_g.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        m_DisattivaEvento = True
        c_img_trave.PanAssegnaStato("G", CtrPanMappaImmagine.StatoArea.Attiva)
        c_q_g.BackColor = Color.Yellow
        m_DisattivaEvento = False
    End Sub
    Private Sub c_q_h_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_q_h.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        m_DisattivaEvento = True
        c_img_trave.PanAssegnaStato("H", CtrPanMappaImmagine.StatoArea.Attiva)
        c_q_h.BackColor = Color.Yellow
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' i takes part in the run of p1, half of (i − m), so p1 is recomputed and marked too. Because
    ''' the flag is set, the new p1 does not reach c_q_p1_ValueChanged, which would otherwise
    ''' rewrite l from the rounded angle.
    ''' </summary>
    Private Sub c_q_i_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_q_i.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        m_DisattivaEvento = True
        c_img_trave.PanAssegnaStato("I", CtrPanMappaImmagine.StatoArea.Attiva)
        c_q_i.BackColor = Color.Yellow
        c_q_p1.BackColor = Color.Yellow
        c_q_p1.Value = CalcolaP1()
        m_DisattivaEvento = False
    End Sub
    Private Sub c_q_l_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_q_l.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        m_DisattivaEvento = True
        c_img_trave.PanAssegnaStato("L", CtrPanMappaImmagine.StatoArea.Attiva)
        c_q_l.BackColor = Color.Yellow
        c_q_p1.BackColor = Color.Yellow
        c_q_p1.Value = CalcolaP1()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' m is shared by both runs, so both angles are recomputed.
    ''' </summary>
    Private Sub c_q_m_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_q_m.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        m_DisattivaEvento = True
        c_img_trave.PanAssegnaStato("M", CtrPanMappaImmagine.StatoArea.Attiva)
        c_q_m.BackColor = Color.Yellow
        c_q_p1.BackColor = Color.Yellow
        c_q_p2.BackColor = Color.Yellow
        c_q_p1.Value = CalcolaP1()
        c_q_p2.Value = CalcolaP2()
        m_DisattivaEvento = False
    End Sub
    Private Sub c_q_n_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_q_n.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        m_DisattivaEvento = True
        c_img_trave.PanAssegnaStato("N", CtrPanMappaImmagine.StatoArea.Attiva)
        c_q_n.BackColor = Color.Yellow
        c_q_p2.BackColor = Color.Yellow
        c_q_p2.Value = CalcolaP2()
        m_DisattivaEvento = False
    End Sub
    Private Sub c_q_o_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_q_o.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub

        m_DisattivaEvento = True
        c_img_trave.PanAssegnaStato("O", CtrPanMappaImmagine.StatoArea.Attiva)
        c_q_o.BackColor = Color.Yellow
        c_q_p2.BackColor = Color.Yellow
        c_q_p2.Value = CalcolaP2()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Reverse direction: a user-edited p1 rewrites l through CalcolaL, keeping i and m fixed. The
    ''' flag stops the new l from firing the handler of c_q_l, which would recompute p1 in turn. The
    ''' picture area of L is not activated here, only the colours change.
    ''' </summary>
    Private Sub c_q_p1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_q_p1.ValueChanged
        If m_DisattivaEvento Then Exit Sub

        m_DisattivaEvento = True

        c_q_l.BackColor = Color.Yellow
        c_q_p1.BackColor = Color.Yellow
        c_q_l.NumValore = CalcolaL()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Same as for p1, rewriting n from p2 with o and m fixed.
    ''' </summary>
    Private Sub c_q_p2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_q_p2.ValueChanged
        If m_DisattivaEvento Then Exit Sub

        m_DisattivaEvento = True
        c_q_n.BackColor = Color.Yellow
        c_q_p2.BackColor = Color.Yellow
        c_q_n.NumValore = CalcolaN()
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Clears the highlights only; the values stay as they are.
    ''' </summary>
    Private Sub c_bt_ds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ds.Click
        m_DisattivaEvento = True
        CtrImpostaColori()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Calls g_db.wz3_reset_0, reloads every field from g_db and clears the highlights. The flag is
    ''' set so the reload is not itself marked as user edits.
    ''' </summary>
    Private Sub c_bt_de_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_de.Click
        m_DisattivaEvento = True
        g_db.wz3_reset_0()
        LeggiDati()
        CtrImpostaColori()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Builds the model first and then stores the raw inputs; both read the controls rather than
    ''' each other's output. The dialog closes with OK only after both have run.
    ''' </summary>
    Private Sub c_bt_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ok.Click
        If Not (ControllaValori()) Then
            Exit Sub
        End If

        ImpostaDataBase()

        ScriviDati()
        DialogResult = DialogResult.OK
        Close()
    End Sub
    ''' <summary>
    ''' Closes with Cancel without calling ImpostaDataBase or ScriviDati.
    ''' </summary>
    Private Sub c_bt_annulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_annulla.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
