' A color picker control that keeps one color in sync across the wheel c_ruo, numeric spinners for
' RGB, HSL and alpha, an HTML text box, three clickable color lists and a color dialog. Every
' input path ends in CtrAggiorna, which writes the chosen color into every view except the one the
' change came from. The shared flag m_eventoff is raised around each such update, so the
' ValueChanged and TextChanged events that the writes trigger return at once instead of recursing.
' After a change made by the user, SegnalaColoreCambiato notifies outside listeners; changes made
' through ColColore notify no one. The DefaultEvent attribute makes the designer generate an
' ISColoreClick handler when the control is double-clicked.
<System.ComponentModel.DefaultEvent("ISColoreClick")> _
Partial Public Class CtrColore
    ''' <summary>
    ''' m_eventoff is raised before InitializeComponent, so events fired while the designer code
    ''' sets initial values are ignored. The three lists are filled before the first refresh.
    ''' </summary>
    Public Sub New()
        'Inizializza il controllo
        m_eventoff = True
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        ' Prepara le liste
        CtrRiempiListaStandard()
        CtrRiempiListaWeb()
        CtrRiempiListaAci()
        ' Crea il controllo
        CtrAggiorna(c_ruo.ColColore, False, True, True, True, True, True, True, True, True)
        m_eventoff = False
    End Sub
    <System.ComponentModel.Description("Colore"), System.ComponentModel.Category("MideVan")> _
    Public Property ColColore() As Color
        Get
            ' The wheel is the only place the color is stored, and every other field is derived
            ' from it.
            Return c_ruo.ColColore
        End Get
        Set(ByVal value As Color)
            ' A color set from code refreshes every view but raises no ISColoreCambiato, because
            ' SegnalaColoreCambiato is never called here.
            m_eventoff = True
            CtrAggiorna(value)
            m_eventoff = False
        End Set
    End Property
    ''' <summary>
    ''' ResetColColore and ShouldSerializeColColore follow the designer naming pattern for
    ''' ColColore, and both treat Gray as the default value.
    ''' </summary>
    Friend Sub ResetColColore()
        m_eventoff = True
        CtrAggiorna(Color.Gray)
        m_eventoff = False
    End Sub
    Friend Function ShouldSerializeColColore() As Boolean
        ' ToArgb is compared so that, for example, Color.Gray and Color.FromArgb(128, 128, 128)
        ' count as the same value and neither is serialized.
        Return (c_ruo.ColColore.ToArgb <> Color.Gray.ToArgb)
    End Function
    ' Aggiorna su dati esterni al controllo
    Private Sub CtrAggiorna(ByVal cl As Color)
        ' Refreshes every view, including the wheel.
        CtrAggiorna(cl, True, True, True, True, True, True, True, True, True)
    End Sub
    ' Aggiorna su dati esterni al controllo
    Private Sub CtrAggiorna(ByVal cl As Color, ByVal rc As Boolean, ByVal r As Boolean, ByVal g As Boolean, ByVal b As Boolean, ByVal h As Boolean, ByVal s As Boolean, ByVal l As Boolean, ByVal a As Boolean, ByVal htm As Boolean)
        ' Ruota
        If rc Then c_ruo.ColColore = cl
        ' Rgb
        If r Then c_txt_r.Value = cl.R
        If g Then c_txt_g.Value = cl.G
        If b Then c_txt_b.Value = cl.B
        ' Hsl
        Dim hue, sat, lum As Single
        ' HSL is always computed, even when all three HSL flags are False. Saturation and
        ' luminance come back as fractions and are shown as percentages, so a saturation of 0.5
        ' appears as 50. Hue is shown unscaled.
        Col.RgbInHsl(cl.R, cl.G, cl.B, hue, sat, lum)
        If h Then c_txt_h.Value = System.Convert.ToDecimal(hue)
        If s Then c_txt_s.Value = System.Convert.ToDecimal(sat * 100)
        If l Then c_txt_l.Value = System.Convert.ToDecimal(lum * 100)
        ' Alfa
        If a Then c_txt_a.Value = cl.A
        ' Stringa HTML
        If htm Then c_txt_html.Text = System.Drawing.ColorTranslator.ToHtml(cl)
    End Sub
    ''' <summary>
    ''' Color.FromArgb throws if any spinner value is outside 0 to 255. Each ValueChanged handler
    ''' catches this and leaves the color unchanged.
    ''' </summary>
    Private Function CtrColoreDaRgb() As Color
        Dim cr, cg, cb, ca As Integer
        cr = System.Convert.ToInt32(c_txt_r.Value)
        cg = System.Convert.ToInt32(c_txt_g.Value)
        cb = System.Convert.ToInt32(c_txt_b.Value)
        ca = System.Convert.ToInt32(c_txt_a.Value)
        Return Color.FromArgb(ca, cr, cg, cb)
    End Function
    ''' <summary>
    ''' Reverses the percentage scaling used in CtrAggiorna, so 50 becomes 0.5. Alpha comes from the
    ''' same c_txt_a spinner that the RGB path uses.
    ''' </summary>
    Private Function CtrColoreDaHsl() As Color
        Dim h, l As Single
        Dim s As Single
        Dim cr, cg, cb, ca As Integer
        h = System.Convert.ToSingle(c_txt_h.Value)
        s = System.Convert.ToSingle(c_txt_s.Value) / 100
        l = System.Convert.ToSingle(c_txt_l.Value) / 100
        ca = System.Convert.ToInt32(c_txt_a.Value)
        Col.HslInRgb(h, s, l, cr, cg, cb)
        Return Color.FromArgb(ca, cr, cg, cb)
    End Function
    ''' <summary>
    ''' One owner-draw handler serves all three lists. The sender decides which lookup turns the
    ''' item text into a color. Each item is drawn as a swatch filled with its color and labelled
    ''' with its name.
    ''' </summary>
    Private Sub c_list_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) _
       Handles c_list_sta.DrawItem, c_list_web.DrawItem, c_list_aci.DrawItem
        Dim cs As System.Drawing.SolidBrush
        Dim cb As System.Drawing.Brush
        Dim rf As System.Drawing.RectangleF
        Dim cl As Color
        Dim ls As ListBox
        Dim nc As String

        ' Determina ursi caller e ultimo colore
        If (sender Is c_list_web) Then
            ls = c_list_web
            nc = c_list_web.Items(e.Index).ToString
            cl = CtrColoreListaWeb(nc)
        ElseIf (sender Is c_list_sta) Then
            ls = c_list_sta
            nc = c_list_sta.Items(e.Index).ToString
            cl = CtrColoreListaStandard(nc)
        ElseIf (sender Is c_list_aci) Then
            ls = c_list_aci
            nc = c_list_aci.Items(e.Index).ToString
            cl = CtrColoreListaAci(nc)
        Else
            Exit Sub
        End If

        ' Prepara riquadro
        rf = New System.Drawing.RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
        ' Diegna sfondo
        e.Graphics.FillRectangle(System.Drawing.SystemBrushes.Window, rf)
        cs = New System.Drawing.SolidBrush(cl)
        ' Insets the swatch inside the item bounds: a 100x20 cell becomes 84x16, offset by 8
        ' horizontally and 2 vertically.
        rf.Inflate(-8, -2)
        e.Graphics.FillRectangle(cs, rf)
        e.Graphics.DrawRectangle(System.Drawing.Pens.Black, rf.X, rf.Y, rf.Width, rf.Height)
        cs.Dispose()
        ' Determina colore carattere
        If (System.Convert.ToInt32(cs.Color.R) + System.Convert.ToInt32(cs.Color.G) + System.Convert.ToInt32(cs.Color.B) > 384) Then
            ' Chooses readable text by summing the channels against 384, which is three times 128.
            ' Yellow gives 255+255+0=510, so the text is black; Blue gives 255, so the text is
            ' white.
            cb = System.Drawing.Brushes.Black
        Else
            cb = System.Drawing.Brushes.White
        End If

        ' Disegna nome colore
        e.Graphics.DrawString(nc, e.Font, cb, rf)
        e.Graphics.DrawString(nc, e.Font, cb, rf)
    End Sub
    ''' <summary>
    ''' Picking an item applies its color to every view and notifies listeners, but only when the
    ''' color's ARGB differs from the current one.
    ''' </summary>
    Private Sub c_list_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles c_list_sta.SelectedIndexChanged, c_list_web.SelectedIndexChanged, c_list_aci.SelectedIndexChanged
        Dim nc As String = String.Empty
        Dim cl As Color = Color.Black
        ' Eventi off
        If (m_eventoff) Then Exit Sub
        If (sender Is c_list_web) Then
            nc = c_list_web.Items(c_list_web.SelectedIndex).ToString
            cl = CtrColoreListaWeb(nc)
        ElseIf (sender Is c_list_sta) Then
            nc = c_list_sta.Items(c_list_sta.SelectedIndex).ToString
            cl = CtrColoreListaStandard(nc)
        ElseIf (sender Is c_list_aci) Then
            nc = c_list_aci.Items(c_list_aci.SelectedIndex).ToString
            cl = CtrColoreListaAci(nc)
        Else
            Exit Sub
        End If
        ' Verifica che serva modificare
        If (cl.ToArgb <> c_ruo.ColColore.ToArgb) Then
            ' The guard stays raised during the refresh so the spinner and text events it causes
            ' are ignored, and it is lowered before notifying so listeners see a settled state.
            m_eventoff = True
            CtrAggiorna(cl)
            m_eventoff = False
            SegnalaColoreCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Opens the color dialog seeded with the current color. Cancel, or choosing the same ARGB,
    ''' changes nothing and raises nothing.
    ''' </summary>
    Private Sub c_but_col_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_but_col.Click
        If (m_eventoff) Then Exit Sub
        c_col_dlg.Color = c_ruo.ColColore
        c_col_dlg.SolidColorOnly = False
        If (c_col_dlg.ShowDialog = Windows.Forms.DialogResult.OK) Then
            Dim cl As Color = c_col_dlg.Color
            ' Verifica che serva modificare
            If (cl.ToArgb <> c_ruo.ColColore.ToArgb) Then
                m_eventoff = True
                CtrAggiorna(c_col_dlg.Color)
                m_eventoff = False
                SegnalaColoreCambiato()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Editing red rebuilds the color from all four RGBA spinners. The r flag is False, so the
    ''' spinner being edited is not overwritten while the user types.
    ''' </summary>
    Private Sub c_txt_r_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_txt_r.ValueChanged
        Dim cl As Color
        If (m_eventoff) Then Exit Sub
        Try
            cl = CtrColoreDaRgb()
            If (cl.ToArgb <> c_ruo.ColColore.ToArgb) Then
                m_eventoff = True
                CtrAggiorna(cl, True, False, True, True, True, True, True, True, True)
                m_eventoff = False
                SegnalaColoreCambiato()
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Works the same way as the red handler, but skips rewriting green.
    ''' </summary>
    Private Sub c_txt_g_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_txt_g.ValueChanged
        Dim cl As Color
        If (m_eventoff) Then Exit Sub
        Try
            cl = CtrColoreDaRgb()
            If (cl.ToArgb <> c_ruo.ColColore.ToArgb) Then
                m_eventoff = True
                CtrAggiorna(cl, True, True, False, True, True, True, True, True, True)
                m_eventoff = False
                SegnalaColoreCambiato()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Works the same way as the red handler, but skips rewriting blue.
    ''' </summary>
    Private Sub c_txt_b_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_txt_b.ValueChanged
        Dim cl As Color
        If (m_eventoff) Then Exit Sub
        Try
            cl = CtrColoreDaRgb()
            If (cl.ToArgb <> c_ruo.ColColore.ToArgb) Then
                m_eventoff = True
                CtrAggiorna(cl, True, True, True, False, True, True, True, True, True)
                m_eventoff = False
                SegnalaColoreCambiato()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Alpha goes through the RGB path too; only c_txt_a is left untouched.
    ''' </summary>
    Private Sub c_txt_a_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_txt_a.ValueChanged
        Dim cl As Color
        If (m_eventoff) Then Exit Sub
        Try
            cl = CtrColoreDaRgb()
            If (cl.ToArgb <> c_ruo.ColColore.ToArgb) Then
                m_eventoff = True
                CtrAggiorna(cl, True, True, True, True, True, True, True, False, True)
                m_eventoff = False
                SegnalaColoreCambiato()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Hue edits rebuild the color from HSL. RGB, saturation and luminance are then recomputed from
    ''' the resulting whole-number RGB, so saturation and luminance may settle on values slightly
    ''' different from those shown before.
    ''' </summary>
    Private Sub c_txt_h_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_txt_h.ValueChanged
        Dim cl As Color
        If (m_eventoff) Then Exit Sub
        Try
            cl = CtrColoreDaHsl()
            If (cl.ToArgb <> c_ruo.ColColore.ToArgb) Then
                m_eventoff = True
                CtrAggiorna(cl, True, True, True, True, False, True, True, True, True)
                m_eventoff = False
                SegnalaColoreCambiato()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Works the same way as the hue handler, but leaves saturation untouched.
    ''' </summary>
    Private Sub c_txt_s_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_txt_s.ValueChanged
        Dim cl As Color
        If (m_eventoff) Then Exit Sub
        Try
            cl = CtrColoreDaHsl()
            If (cl.ToArgb <> c_ruo.ColColore.ToArgb) Then
                m_eventoff = True
                CtrAggiorna(cl, True, True, True, True, True, False, True, True, True)
                m_eventoff = False
                SegnalaColoreCambiato()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Works the same way as the hue handler, but leaves luminance untouched.
    ''' </summary>
    Private Sub c_txt_l_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_txt_l.ValueChanged
        Dim cl As Color
        If (m_eventoff) Then Exit Sub
        Try
            cl = CtrColoreDaHsl()
            If (cl.ToArgb <> c_ruo.ColColore.ToArgb) Then
                m_eventoff = True
                CtrAggiorna(cl, True, True, True, True, True, True, False, True, True)
                m_eventoff = False
                SegnalaColoreCambiato()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Partial text typed in the HTML box fails to parse and is ignored until it forms a valid
    ''' color, such as "#FF0000". htm is False, so the box is not rewritten while the user types.
    ''' </summary>
    Private Sub c_txt_html_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_txt_html.TextChanged
        Dim cl As Color
        If (m_eventoff) Then Exit Sub
        Try
            cl = System.Drawing.ColorTranslator.FromHtml(c_txt_html.Text)
            If (cl.ToArgb <> c_ruo.ColColore.ToArgb) Then
                m_eventoff = True
                CtrAggiorna(cl, True, True, True, True, True, True, True, True, False)
                m_eventoff = False
                SegnalaColoreCambiato()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' A change made on the wheel refreshes every other view. rc is False because the wheel already
    ''' holds the color. The change is then passed on to this control's listeners.
    ''' </summary>
    Private Sub c_ruo_ISColoreCambiato(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ruo.ISColoreCambiato
        If (m_eventoff) Then Exit Sub
        m_eventoff = True
        CtrAggiorna(c_ruo.ColColore, False, True, True, True, True, True, True, True, True)
        m_eventoff = False
        SegnalaColoreCambiato()
    End Sub
    ''' <summary>
    ''' Click and double-click on the wheel are passed on only when no internal update is running.
    ''' </summary>
    Private Sub c_ruo_ISColoreClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ruo.ISColoreClick
        If (m_eventoff) Then Exit Sub
        SegnalaColoreClick()
    End Sub
    Private Sub c_ruo_ISColoreDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ruo.ISColoreDoubleClick
        If (m_eventoff) Then Exit Sub
        SegnalaColoreDoubleClick()
    End Sub

    ' Riempe la lista dei colori standard
    Private Sub CtrRiempiListaStandard()
        ' BeginUpdate and EndUpdate keep the list from repainting after each Add.
        c_list_sta.BeginUpdate()
        ' Svuota
        c_list_sta.Items.Clear()
        c_list_sta.Items.Add("Nero")
        c_list_sta.Items.Add("Bianco")
        c_list_sta.Items.Add("Blu")
        c_list_sta.Items.Add("Rosso")
        c_list_sta.Items.Add("Verde")
        c_list_sta.Items.Add("Giallo")
        c_list_sta.Items.Add("Verde scuro")
        c_list_sta.Items.Add("Magenta")
        c_list_sta.EndUpdate()
    End Sub
    ' Trova il colore dato il nome negli standard
    Private Function CtrColoreListaStandard(ByVal nc As String) As Color
        ' The names must match the items added in CtrRiempiListaStandard exactly. Any other text
        ' falls back to White.
        Select Case nc
            Case "Nero"
                Return Color.Black
            Case "Bianco"
                Return Color.White
            Case "Blu"
                Return Color.Blue
            Case "Rosso"
                Return Color.Red
            Case "Verde"
                Return Color.Green
            Case "Giallo"
                Return Color.Yellow
            Case "Verde scuro"
                Return Color.DarkGreen
            Case "Magenta"
                Return Color.Magenta
            Case Else
                Return Color.White
        End Select
    End Function
    ' Riempe la lista dei colori WEB
    Private Sub CtrRiempiListaWeb()
        Dim k As System.Reflection.PropertyInfo
        Dim i As Integer
        Dim pr As System.Reflection.PropertyInfo()
        c_list_web.BeginUpdate()
        ' Svuota
        c_list_web.Items.Clear()
        ' Lists the names of the public static properties of Color, such as Red or AliceBlue,
        ' which CtrColoreListaWeb then turns back into colors through Color.FromName.
        pr = GetType(Color).GetProperties(System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static)
        For i = 0 To pr.Length - 1
            k = pr(i)
            c_list_web.Items.Add(k.Name)
        Next
        c_list_web.EndUpdate()
    End Sub
    ' Trova il colore dato il nome nei colori WEB
    Private Function CtrColoreListaWeb(ByVal nc As String) As Color
        Return System.Drawing.Color.FromName(nc)
    End Function
    ' Riempe la lista dei colori ACI
    Private Sub CtrRiempiListaAci()
        c_list_aci.BeginUpdate()
        ' Svuota
        c_list_aci.Items.Clear()
        ' Aggiunge
        For i As Integer = 0 To 255
            ' The items are labelled "1" to "256", one above the index passed to Dxf.ColoreACI.
            c_list_aci.Items.Add((i + 1).ToString)
        Next
        c_list_aci.EndUpdate()
    End Sub

    ' Trova il colore dato il nome nei colori ACI
    Private Function CtrColoreListaAci(ByVal nc As String) As Color
        ' Int32.Parse accepts only the numeric labels this list holds. For example, "7" becomes
        ' index 6.
        Dim i As Integer = Int32.Parse(nc)
        Return Dxf.ColoreACI(i - 1)
    End Function

    ' Segnala cambiamenti
    ' Evento cambiamento
    Public Event ISColoreCambiato(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ISColoreClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ISColoreDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Calls each subscribed handler in turn with this control as the sender. The event's backing
    ''' delegate field is Nothing when no handler is attached, which the first check covers.
    ''' </summary>
    Private Sub SegnalaColoreCambiato()
        If (ISColoreCambiatoEvent Is Nothing) Then Exit Sub
        Dim t As ISColoreCambiatoEventHandler
        For Each t In ISColoreCambiatoEvent.GetInvocationList
            t.Invoke(Me, System.EventArgs.Empty)
        Next
    End Sub
    Private Sub SegnalaColoreClick()
        If (ISColoreClickEvent Is Nothing) Then Exit Sub
        Dim t As ISColoreClickEventHandler
        For Each t In ISColoreClickEvent.GetInvocationList
            t.Invoke(Me, System.EventArgs.Empty)
        Next
    End Sub
    Private Sub SegnalaColoreDoubleClick()
        If (ISColoreDoubleClickEvent Is Nothing) Then Exit Sub
        Dim t As ISColoreDoubleClickEventHandler
        For Each t In ISColoreDoubleClickEvent.GetInvocationList
            t.Invoke(Me, System.EventArgs.Empty)
        Next
    End Sub

    ''' <summary>
    ''' True while the control writes its own views. Every handler returns at once while it is set.
    ''' Each writer sets it and then clears it around CtrAggiorna.
    ''' </summary>
    Private m_eventoff As Boolean

End Class
