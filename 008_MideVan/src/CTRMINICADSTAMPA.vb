Imports System.Drawing.Printing

Public Class CtrMiniCadStampa

    Private m_cad As CtrMiniCad
    ''' <summary>
    ''' Starts True so that values the designer assigns inside InitializeComponent, such as Checked,
    ''' Value and Text, cannot run the handlers before the control is built. Every refresh sequence
    ''' sets it True around the CtrAggiorna calls, because those calls change SelectedIndex, Checked
    ''' and Value, which would otherwise run the handlers again.
    ''' </summary>
    Private m_EventOff As Boolean = True


#Region " Eventi "

    ' ******************************************************************************
    ' *  m_prt_BeginPrint
    ' *
    ' *  Evento BeginPrint publico
    ' *
    ' *
    ' ******************************************************************************
    Private Sub m_prt_BeginPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles m_prt.BeginPrint
        If m_EventOff = False AndAlso m_cad Is Nothing Then Exit Sub
    End Sub

    ' ******************************************************************************
    ' *  m_prt_QueryPageSettings
    ' *
    ' *  Evento QueryPageSettings publico
    ' *
    ' *
    ' ******************************************************************************
    Private Sub m_prt_QueryPageSettings(sender As Object, e As System.Drawing.Printing.QueryPageSettingsEventArgs) Handles m_prt.QueryPageSettings
        If m_EventOff = False AndAlso m_cad Is Nothing Then Exit Sub
    End Sub

    ' ******************************************************************************
    ' *  m_prt_PrintPage
    ' *
    ' *  Evento PrintPage publico
    ' *
    ' *
    ' ******************************************************************************
    Private Sub m_prt_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles m_prt.PrintPage
        ' Nothing is drawn while the flag is set or while no drawing is linked. A print or preview
        ' page produced in that state comes out blank and ends the job.
        If m_EventOff = True OrElse m_cad Is Nothing Then
            e.HasMorePages = False
            Exit Sub
        End If

        ' Rettangolo dei margini in centesimi di pollice
        Dim i As Rectangle = e.MarginBounds

        ' Disegna rettangolo con margini
        If m_stm = True Then e.Graphics.DrawRectangle(Pens.LightGray, i)

        ' Rettangolo dei margini in pixel
        Dim s As Rectangle = New Rectangle(Convert.ToInt32(e.Graphics.DpiX * i.X / 100.0F), e.Graphics.DpiY * i.Y / 100.0F, _
                                           e.Graphics.DpiX * i.Width / 100.0F, e.Graphics.DpiY * i.Height / 100.0F)

        ' Rettangolo dei margini in mm
        Dim m As RectangleF = New RectangleF(i.X * 25.4F / 100.0F, i.Y * 25.4F / 100.0F, _
                                             i.Width * 25.4F / 100.0F, i.Height * 25.4F / 100.0F)

        ' Disegna rettangolo dei margini tratteggiato (opzionale)
        ' in millimetri, usando direttamente Graphics
        If m_stm = True Then
            ' The width is read in page units, and PageUnit is switched to millimetres just below,
            ' so this gives a 0.1 mm line. DashPattern entries are multiples of the pen width, so
            ' {20, 10} gives 2 mm dashes with 1 mm gaps.
            Dim c As Pen = New Pen(Color.Black, 0.1)
            c.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
            c.DashPattern = New Single() {20, 10}
            ' m was converted to millimetres above. For example, a margin of 100 hundredths of an
            ' inch becomes 100 * 25.4 / 100 = 25.4 mm.
            e.Graphics.PageUnit = GraphicsUnit.Millimeter
            e.Graphics.DrawRectangle(c, m.X, m.Y, m.Width, m.Height)
            ' Restores the printer Graphics default unit (hundredths of an inch), so the drawing
            ' code below starts from the same unit the page arrived in.
            e.Graphics.PageUnit = GraphicsUnit.Display
            c.Dispose()
        End If

        ' Crea disegnatore per la periferica in millimetri
        Dim d As WGdiDisegnatore = New WGdiDisegnatore(e.Graphics, WGdi.UnitaMisura.FigureMmTestoMm, e.PageBounds, New Point(0, 0))

        ' Allineamento immagine in stampa
        With m_cad.CadVista
            ' Y values are negated, so the bottom margin edge goes into the first point and the
            ' top edge into the second. For example, m.Top = 25.4 and m.Bottom = 254 give sin.Y =
            ' -254 and des.Y = -25.4.
            Dim sin As G2dPunto = New G2dPunto(m.Left, -m.Bottom)
            Dim des As G2dPunto = New G2dPunto(m.Right, -m.Top)
            ' m_ztp 0 keeps real scale with the alignment, 1 fills the margins and ignores the
            ' alignment, and any other value scales by m_zpe. For example, m_zpe 75 gives a factor
            ' of 0.75.
            Select Case m_ztp
                Case 0 ' Reale
                    .Allinea(d, sin, des, m_ao, m_av)
                Case 1 ' Occupa tutto spazio
                    .Ottimizza(d, sin, des)
                Case Else ' Riduzione preimpostata
                    .Allinea(d, sin, des, m_ao, m_av, m_zpe / 100.0R)
            End Select

            ' Stampa oggetti contenuti nella vista
            '   Opzioni di visualizzazione NON riportate alla stampante
            .Opzioni.IgnoraStatoNodiAttivi = True
            ' These options are written on the linked view for every page, and this method does
            ' not restore them afterwards.
            .Opzioni.IgnoraStatoSelezionato = True
            '   Opzioni di visualizzazione riportate alla stampante
            .Opzioni.LivelliDiGrigio = Not e.PageSettings.Color
            '   Spessori da impostare nella vista di disegno per la stampa in quanto
            '   scostamenti o ampliamenti non vengono stampati per problemi con driver stampante
            .Opzioni.IgnoraSpessori = False
            ' Fixed thickness values for printing, set again for every page and left on the view
            ' after printing.
            .Opzioni.SpessorePredefinito = 0.2
            .Opzioni.SpessoreMinimo = 0.1
            .Opzioni.SpessoreMassimo = 10.0
            '   Ridisegna in stampante la vista
            '   lo sfondo viene assunto trasparente se il driver supporta il ROP e non lo utilizza (altrimenti bianco)
            .Stampa(d, Color.White)
        End With

        ' The drawing is always printed on a single sheet, whatever its size.
        e.HasMorePages = False

    End Sub

    ' ******************************************************************************
    ' *  m_prt_EndPrint
    ' *
    ' *  Evento EndPrint publico
    ' *
    ' *
    ' ******************************************************************************
    Private Sub m_prt_EndPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles m_prt.EndPrint
        If m_EventOff = False AndAlso m_cad Is Nothing Then Exit Sub
    End Sub

    ' ******************************************************************************
    ' *  m_prt_Disposed
    ' *
    ' *  Evento Disposed publico
    ' *
    ' *
    ' ******************************************************************************
    Private Sub m_prt_Disposed(sender As Object, e As System.EventArgs) Handles m_prt.Disposed
        ' Gestione chiusura del documento passato da applicazione (nell'evento applicazione "Disposed")
        If m_EventOff = False AndAlso m_cad Is Nothing Then Exit Sub
    End Sub

    ' ******************************************************************************
    ' *  c_list_stmp_SelectedIndexChanged
    ' *
    ' *  Evento cambio stampante in stampa
    ' *
    ' *  Aggiorna stampante
    ' *  Aggiorna origine carta
    ' *  Aggiorna formato carta
    ' *  Aggiorna anteprima (rappresentazione carta ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_list_stmp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_list_stmp.SelectedIndexChanged
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        '
        ' Cambio della stampante
        '
        ' Assegnazione nome stampante
        If c_list_stmp.SelectedIndex >= 0 And _
           c_list_stmp.SelectedIndex < PrinterSettings.InstalledPrinters.Count Then
            ' The list index is used directly on InstalledPrinters. This relies on
            ' CtrAggiornaStampante filling the list in the same order.
            m_prt.DefaultPageSettings.PrinterSettings.PrinterName = PrinterSettings.InstalledPrinters(c_list_stmp.SelectedIndex)
        End If
        '
        If m_prt.DefaultPageSettings.PrinterSettings.IsValid = False Then
            ' This only warns. The invalid name stays assigned, and the refresh below disables the
            ' source, size and option controls and the preview.
            MessageBox.Show("Stampante non valida.", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        m_EventOff = True
        CtrAggiornaOrigine()
        CtrAggiornaCarta()
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub

    ' ******************************************************************************
    ' *  c_label2_CheckedChanged
    ' *
    ' *  Cambio impostazione "visualizza origine carta"
    ' *
    ' *  Aggiorna origine carta
    ' *
    ' ******************************************************************************
    Private Sub c_label2_CheckedChanged(sender As Object, e As EventArgs) Handles c_label2.CheckedChanged
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        m_EventOff = True
        ' Toggles between the full source list and the summary entry. The handler runs even with
        ' no drawing linked, in which case CtrAggiornaOrigine just keeps the list disabled.
        CtrAggiornaOrigine()
        m_EventOff = False
    End Sub

    ' ******************************************************************************
    ' *  c_list_ori_SelectedIndexChanged
    ' *
    ' *  Evento cambio origine carta in stampa
    ' *
    ' *  Aggiorna origine carta
    ' *  Aggiorna formato carta
    ' *  Aggiorna anteprima (rappresentazione carta ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_list_ori_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_list_ori.SelectedIndexChanged
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        '
        ' Cambio origine carta
        '
        ' Assegnazione indice origine carta
        If c_list_ori.SelectedIndex >= 0 And _
            c_list_ori.SelectedIndex < m_prt.PrinterSettings.PaperSources.Count Then
            ' The index maps onto PaperSources only when the full list is shown. The single-entry
            ' summary list is filled with the flag set and then disabled, so a change to it never
            ' reaches here.
            m_prt.DefaultPageSettings.PaperSource = m_prt.PrinterSettings.PaperSources(c_list_ori.SelectedIndex)
        End If
        '
        If m_prt.DefaultPageSettings.PrinterSettings.IsValid = False Then
            MessageBox.Show("Stampante non valida.", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        '
        m_EventOff = True
        CtrAggiornaCarta()
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub

    ' ******************************************************************************
    ' *  c_label3_CheckedChanged
    ' *
    ' *  Cambio impostazione "visualizza formato carta"
    ' *
    ' *  Aggiorna formato carta
    ' *
    ' ******************************************************************************
    Private Sub c_label3_CheckedChanged(sender As Object, e As EventArgs) Handles c_label3.CheckedChanged
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        m_EventOff = True
        ' Toggles between the full size list and the summary entry, in the same way as for the
        ' source.
        CtrAggiornaCarta()
        m_EventOff = False
    End Sub

    ' ******************************************************************************
    ' *  c_list_for_SelectedIndexChanged
    ' *
    ' *  Evento cambio formato carta in stampa
    ' *
    ' *  Aggiorna anteprima (rappresentazione carta ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_list_for_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_list_for.SelectedIndexChanged
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        '
        ' Cambio formato carta
        '
        ' Assegnazione indice formato carta
        If c_list_for.SelectedIndex >= 0 And _
           c_list_for.SelectedIndex < m_prt.PrinterSettings.PaperSizes.Count Then
            ' The same index-to-collection rule applies to PaperSizes. The summary list holds only
            ' the current size at index 0.
            m_prt.DefaultPageSettings.PaperSize = m_prt.PrinterSettings.PaperSizes(c_list_for.SelectedIndex)
        End If
        '
        If m_prt.DefaultPageSettings.PrinterSettings.IsValid = False Then
            MessageBox.Show("Stampante non valida.", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        '
        m_EventOff = True
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub

    ' ******************************************************************************
    ' *  c_num_copie_ValueChanged
    ' *
    ' *  Evento cambio numero di copie da stampare
    ' *
    ' ******************************************************************************
    Private Sub c_num_copie_ValueChanged(sender As Object, e As EventArgs) Handles c_num_copie.ValueChanged
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        '
        ' Numero di copie
        '
        m_prt.PrinterSettings.Copies = CType(c_num_copie.Value, Int16)
        '
    End Sub

    ' ******************************************************************************
    ' *  c_imp_sta_Click
    ' *
    ' *  Click impostazioni avanzate stampante
    ' *
    ' *  Mostra finestra di dialogo avanzate stampante
    ' *  Aggiorna stampante
    ' *  Aggiorna origine carta
    ' *  Aggiorna formato carta
    ' *  Aggiorna altro
    ' *  Aggiorna anteprima (rappresentazione carta ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_imp_sta_Click(sender As Object, e As EventArgs) Handles c_imp_sta.Click
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        ' Impostazioni
        c_sta_diag.Document = m_prt
        ' A single drawing page is printed, so selection and page ranges are not offered.
        c_sta_diag.AllowSelection = False
        c_sta_diag.AllowSomePages = False
        c_sta_diag.ShowHelp = False
        ' On OK, the dialog has written its choices into m_prt. Every part of the panel is
        ' refreshed because the printer, source, size, colour, orientation and copies may all have
        ' changed.
        If c_sta_diag.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            m_EventOff = True
            CtrAggiornaStampante()
            CtrAggiornaOrigine()
            CtrAggiornaCarta()
            CtrAggiornaAltro()
            CtrAggiornaAnteprima()
            m_EventOff = False
        End If

    End Sub

    ' ******************************************************************************
    ' *  c_imp_pag_Click
    ' *
    ' *  Click impostazioni avanzate pagina
    ' *
    ' *  Mostra finestra di dialogo impostazioni pagina
    ' *  Aggiorna stampante (non fa nulla)
    ' *  Aggiorna origine carta
    ' *  Aggiorna formato carta
    ' *  Aggiorna altro
    ' *  Aggiorna anteprima (rappresentazione carta ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_imp_pag_Click(sender As Object, e As EventArgs) Handles c_imp_pag.Click
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        ' Impostazioni
        c_pag_diag.Document = m_prt
        c_pag_diag.ShowHelp = False
        ' The page dialog can change size, source, orientation, margins and colour, so the full
        ' refresh follows in the same way as after the printer dialog.
        If c_pag_diag.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            m_EventOff = True
            CtrAggiornaStampante()
            CtrAggiornaOrigine()
            CtrAggiornaCarta()
            CtrAggiornaAltro()
            CtrAggiornaAnteprima()
            m_EventOff = False
        End If

    End Sub

    ' ******************************************************************************
    ' *  c_ao_sin_CheckedChanged
    ' *
    ' *  Evento allineamento orizzontale immagine (sx)
    ' *
    ' *  Aggiorna anteprima (rappresentazione immagine ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_ao_sin_CheckedChanged(sender As Object, e As EventArgs) Handles c_ao_sin.CheckedChanged
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        '
        ' Allineamento
        '
        If c_ao_sin.Checked = True Then m_ao = G2d.AllinOriz.Sinistra
        '
        m_EventOff = True
        ' Switching buttons in a group fires one handler for the button being unchecked and one
        ' for the button being checked. Only the checked one writes m_ao, but both refresh the
        ' preview.
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub

    ' ******************************************************************************
    ' *  c_ao_cen_CheckedChanged
    ' *
    ' *  Evento allineamento orizzontale immagine (centro)
    ' *
    ' *  Aggiorna anteprima (rappresentazione immagine ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_ao_cen_CheckedChanged(sender As Object, e As EventArgs) Handles c_ao_cen.CheckedChanged
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        '
        ' Allineamento
        '
        If c_ao_cen.Checked = True Then m_ao = G2d.AllinOriz.Centro
        '
        m_EventOff = True
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub

    ' ******************************************************************************
    ' *  c_ao_des_CheckedChanged
    ' *
    ' *  Evento allineamento orizzontale immagine (dx)
    ' *
    ' *  Aggiorna anteprima (rappresentazione immagine ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_ao_des_CheckedChanged(sender As Object, e As EventArgs) Handles c_ao_des.CheckedChanged
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        '
        ' Allineamento
        '
        If c_ao_des.Checked = True Then m_ao = G2d.AllinOriz.Destra
        '
        m_EventOff = True
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub

    ' ******************************************************************************
    ' *  c_av_sop_CheckedChanged
    ' *
    ' *  Evento allineamento verticale immagine (sopra)
    ' *
    ' *  Aggiorna anteprima (rappresentazione immagine ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_av_sop_CheckedChanged(sender As Object, e As EventArgs) Handles c_av_sop.CheckedChanged
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        '
        ' Allineamento
        '
        If c_av_sop.Checked = True Then m_av = G2d.AllinVert.Sopra
        '
        m_EventOff = True
        ' As with the horizontal group, only the handler of the newly checked button writes m_av.
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub

    ' ******************************************************************************
    ' *  c_av_cen_CheckedChanged
    ' *
    ' *  Evento allineamento verticale immagine (centro)
    ' *
    ' *  Aggiorna anteprima (rappresentazione immagine ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_av_cen_CheckedChanged(sender As Object, e As EventArgs) Handles c_av_cen.CheckedChanged
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        '
        ' Allineamento
        '
        If c_av_cen.Checked = True Then m_av = G2d.AllinVert.Centro
        '
        m_EventOff = True
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub

    ' ******************************************************************************
    ' *  c_av_sot_CheckedChanged
    ' *
    ' *  Evento allineamento verticale immagine (sotto)
    ' *
    ' *  Aggiorna anteprima (rappresentazione immagine ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_av_sot_CheckedChanged(sender As Object, e As EventArgs) Handles c_av_sot.CheckedChanged
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        '
        ' Allineamento
        '
        If c_av_sot.Checked = True Then m_av = G2d.AllinVert.Sotto
        '
        m_EventOff = True
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub


    ' ******************************************************************************
    ' *  c_zoom_rea_CheckedChanged
    ' *
    ' *  Evento tipo di zoom (reale)
    ' *
    ' *  Aggiorna altro
    ' *  Aggiorna anteprima (rappresentazione immagine ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_zoom_rea_CheckedChanged(sender As Object, e As EventArgs) Handles c_zoom_rea.CheckedChanged
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        '
        ' Zoom tipo
        '
        If c_zoom_rea.Checked = True Then
            ' All three zoom handlers read every button. Whichever one fires, m_ztp ends up
            ' matching the checked button, including when the handler runs for the button being
            ' unchecked.
            m_ztp = 0
        ElseIf c_zoom_ott.Checked = True Then
            m_ztp = 1
        ElseIf c_zoom_per.Checked = True Then
            m_ztp = 2
        End If
        '
        m_EventOff = True
        CtrAggiornaAltro()
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub

    ' ******************************************************************************
    ' *  c_zoom_ott_CheckedChanged
    ' *
    ' *  Evento tipo di zoom (ottimizzato)
    ' *
    ' *  Aggiorna altro
    ' *  Aggiorna anteprima (rappresentazione immagine ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_zoom_ott_CheckedChanged(sender As Object, e As EventArgs) Handles c_zoom_ott.CheckedChanged
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        '
        ' Zoom tipo
        '
        If c_zoom_rea.Checked = True Then
            m_ztp = 0
        ElseIf c_zoom_ott.Checked = True Then
            m_ztp = 1
        ElseIf c_zoom_per.Checked = True Then
            m_ztp = 2
        End If
        '
        m_EventOff = True
        CtrAggiornaAltro()
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub


    ' ******************************************************************************
    ' *  c_zoom_per_CheckedChanged
    ' *
    ' *  Evento tipo di zoom (percentuale)
    ' *
    ' *  Aggiorna altro
    ' *  Aggiorna anteprima (rappresentazione immagine ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_zoom_per_CheckedChanged(sender As Object, e As EventArgs) Handles c_zoom_per.CheckedChanged
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        '
        ' Zoom tipo
        '
        If c_zoom_rea.Checked = True Then
            m_ztp = 0
        ElseIf c_zoom_ott.Checked = True Then
            m_ztp = 1
        ElseIf c_zoom_per.Checked = True Then
            m_ztp = 2
        End If
        '
        m_EventOff = True
        CtrAggiornaAltro()
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub

    ' ******************************************************************************
    ' *  c_zoom_val_SelectedIndexChanged
    ' *
    ' *  Selezione elemento dalla lista zoom %
    ' *
    ' *  Aggiorna anteprima (rappresentazione immagine ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_zoom_val_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_zoom_val.SelectedIndexChanged
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        ' Uscire se nessuna voce selezionata
        If c_zoom_val.SelectedIndex < 0 Then Exit Sub
        '
        ' Zoom percentuale
        '
        Try
            ' Trim removes the "%" only at the ends, and Abs turns a negative entry into a
            ' positive one. For example, "-50%" gives 50. Zero is accepted and reaches Allinea as
            ' a factor of 0.
            m_zpe = Math.Abs(Single.Parse(c_zoom_val.Text.Trim("%"c)))
            m_zpe = Convert.ToSingle(Math.Round(m_zpe, 1))
        Catch ex As Exception
            ' Text that cannot be parsed leaves m_zpe unchanged and skips the refresh. The box
            ' keeps the typed text until CtrAggiornaAltro rewrites it.
            Exit Sub
        End Try
        ' Non in modalità percentuale
        If m_ztp <> 2 Then Exit Sub
        '
        m_EventOff = True
        CtrAggiornaAltro()
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub

    ' ******************************************************************************
    ' *  c_zoom_val_KeyDown
    ' *
    ' *  Evento tasto premuto su lista zoom %
    ' *
    ' *  Aggiorna anteprima (rappresentazione immagine ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_zoom_val_KeyDown(sender As Object, e As KeyEventArgs) Handles c_zoom_val.KeyDown
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        '
        If e.KeyCode = Keys.Enter Then
            ' Enter applies the typed value in the same way as leaving the box.
            c_zoom_val_LostFocus(sender, System.EventArgs.Empty)
        End If

    End Sub

    ' ******************************************************************************
    ' *  c_zoom_val_LostFocus
    ' *
    ' *  Aggiornamento valore zoom %
    ' *
    ' *  Aggiorna anteprima (rappresentazione immagine ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_zoom_val_LostFocus(sender As Object, e As EventArgs) Handles c_zoom_val.LostFocus
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        '
        ' Zoom percentuale
        '
        Try
            ' This is the same parsing and rounding as the list selection, so typed and picked
            ' values follow one rule.
            m_zpe = Math.Abs(Single.Parse(c_zoom_val.Text.Trim("%"c)))
            m_zpe = Convert.ToSingle(Math.Round(m_zpe, 1))
        Catch ex As Exception
            Exit Sub
        End Try
        ' Non in modalità percentuale
        If m_ztp <> 2 Then Exit Sub
        '
        m_EventOff = True
        CtrAggiornaAltro()
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub

    ' ******************************************************************************
    ' *  c_stm_CheckedChanged
    ' *
    ' *  Evento stampa margini
    ' *
    ' *  Aggiorna anteprima (rappresentazione immagine ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_stm_CheckedChanged(sender As Object, e As EventArgs) Handles c_stm.CheckedChanged
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        '
        ' Stampa margini
        '
        m_stm = c_stm.Checked
        '
        m_EventOff = True
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub

    ' ******************************************************************************
    ' *  c_stg_CheckedChanged
    ' *
    ' *  Evento toni di grigio
    ' *
    ' *  Aggiorna anteprima (rappresentazione immagine ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_stg_CheckedChanged(sender As Object, e As EventArgs) Handles c_stg.CheckedChanged
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        '
        ' Stampa a colori
        '
        m_prt.DefaultPageSettings.Color = Not c_stg.Checked
        '
        m_EventOff = True
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub

    ' ******************************************************************************
    ' *  c_orp_ver_CheckedChanged
    ' *
    ' *  Evento pagina verticale
    ' *
    ' *  Aggiorna anteprima (rappresentazione immagine ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_orp_ver_CheckedChanged(sender As Object, e As EventArgs) Handles c_orp_ver.CheckedChanged
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        '
        ' Orientamento
        '
        m_prt.DefaultPageSettings.Landscape = Not c_orp_ver.Checked
        '
        m_EventOff = True
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub

    ' ******************************************************************************
    ' *  c_orp_ori_CheckedChanged
    ' *
    ' *  Evento pagina orizzontale
    ' *
    ' *  Aggiorna anteprima (rappresentazione immagine ecc.)
    ' *
    ' ******************************************************************************
    Private Sub c_orp_ori_CheckedChanged(sender As Object, e As EventArgs) Handles c_orp_ori.CheckedChanged
        ' L'evento modifica solo impostazioni locali (nessun evento pubblico o espositivo)
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub
        '
        ' Orientamento
        '
        m_prt.DefaultPageSettings.Landscape = c_orp_ori.Checked
        '
        m_EventOff = True
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub

    ' ******************************************************************************
    ' *  c_stampa_Click
    ' *
    ' *  Evento Click pulsante "Stampa"
    ' *
    ' *  Stampa
    ' *
    ' ******************************************************************************
    Private Sub c_stampa_Click(sender As Object, e As EventArgs) Handles c_stampa.Click
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub

        ' Prints with the current m_prt settings. The page content comes only from
        ' m_prt_PrintPage. Mono's preview leaves its own preview controller on the document, so
        ' Print would only redraw the preview: the standard controller is put back first.
        m_prt.PrintController = New PrintControllerWithStatusDialog(New StandardPrintController())
        m_prt.Print()

    End Sub

    ' ******************************************************************************
    ' *  c_pprev_MouseDown
    ' *
    ' *  Click sullo schermo di anteprima
    ' *
    ' *  Ingrandimento anteprima
    ' *
    ' ******************************************************************************
    Private Sub c_pprev_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles c_pprev.MouseDown
        ' Uscire se spento (no eventi)
        If m_EventOff = True Then Exit Sub
        ' Uscire se non attivo (nessun oggetto collegato)
        If m_cad Is Nothing Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The limit is tested before multiplying, so the zoom can pass 100 by up to a factor
            ' of 1.2. Each click scales by 1.2; for example, 1.0 becomes 1.2 and then 1.44.
            If c_pprev.Zoom < 100 Then c_pprev.Zoom *= 1.2
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            ' Dividing never reaches zero. It stops once the zoom is at or below 0.01.
            If c_pprev.Zoom > 0.01 Then c_pprev.Zoom /= 1.2
        End If

    End Sub

#End Region


#Region " Membri "

    ' Impostazioni della stampa
    Private WithEvents m_prt As Drawing.Printing.PrintDocument
    ''' <summary>
    ''' The values 0, 1 and 2 must match both the Select in m_prt_PrintPage and the button mapping
    ''' in CtrAggiornaAltro.
    ''' </summary>
    Private m_ztp As Integer = 0                ' Memorizza zoom (0=reale, 1=max, 2=percentuale)
    ''' <summary>
    ''' Kept as a positive percentage rounded to one decimal, divided by 100 only when printing.
    ''' </summary>
    Private m_zpe As Single = 100.0F            ' Memorizza zoom percentuale (100.0 = 100.0 %)
    Private m_ao As G2d.AllinOriz = G2d.AllinOriz.Centro
    Private m_av As G2d.AllinVert = G2d.AllinVert.Centro
    Private m_stm As Boolean = False            ' Memorizza visualizza margini

#End Region


#Region " Costructor e Initialize "
    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' The preview has AutoZoom off and relies on the default zoom of .NET (0.3); Mono's default
        ' is 0, which gives a preview page of no size (GDI+ InvalidParameter).
        c_pprev.Zoom = 0.3
        ' The flag is cleared before m_prt exists. From here until CadCollega runs, the handlers
        ' are held back only by their m_cad Is Nothing checks.
        m_EventOff = False
        ' Crea oggetto stampa
        m_prt = New System.Drawing.Printing.PrintDocument
        ' DocumentName is the name shown for the job in the print queue. It is replaced by
        ' CadNomeStampa and CadCollega.
        m_prt.DocumentName = "mideVan IS Cad - " & _
                             DateTime.Now.ToLongTimeString & " - " & DateTime.Now.ToShortDateString
    End Sub

#End Region


#Region " Impostazioni stampante (FileIni) "

    ' ******************************************************************************
    ' *  CadNomeStampa (Write Only)
    ' *
    ' *  Imposta nome stampa (Visualizzato nella coda)
    ' *
    ' ******************************************************************************
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>Public WriteOnly Property CadNomeStampa As String
        Set(value As String)
            ' The time and date are appended on every assignment, so two jobs with the same name
            ' can still be told apart in the queue.
            m_prt.DocumentName = value & " - " & DateTime.Now.ToLongTimeString & " - " & DateTime.Now.ToShortDateString
        End Set
    End Property

    ' ******************************************************************************
    ' *  CadImpostazioni (Read/Write)
    ' *
    ' *  Impostazioni stampa
    ' *
    ' ******************************************************************************
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>Public Property CadImpostazioni As AppStampa.Impostazioni
        Get
            ' Changing the returned object has no effect until it is assigned back through this
            ' property.
            Return ImpLeggi()
        End Get
        Set(value As AppStampa.Impostazioni)
            ' imp must not be Nothing, because ImpScrivi reads its members straight away.
            ImpScrivi(value)
            '
            m_EventOff = True
            ' Aggiorna stampante (con impostazione)
            CtrAggiornaStampante()
            ' Aggiorna origine carta (con impostazione)
            CtrAggiornaOrigine()
            ' Aggiorna formato carta (con impostazione)
            CtrAggiornaCarta()
            ' Aggiorna altre impostazioni (con impostazione)
            CtrAggiornaAltro()
            ' Aggiorna stampato (con impostazione)
            CtrAggiornaAnteprima()
            m_EventOff = False
        End Set
    End Property

    ' ******************************************************************************
    ' *  CadCollega
    ' *
    ' *  Collega e gestisce un controllo di disegno per la stampa
    ' *
    ' *  In - cad        Controllo di disegno da collegare
    ' *     - imp        Impostazioni stampa
    ' *     - nomst      Nome stampa
    ' *
    ' ******************************************************************************
    Public Sub CadCollega(cad As CtrMiniCad, imp As AppStampa.Impostazioni, nomst As String)

        ' m_cad is assigned before the refresh, so the refresh enables the controls.
        m_cad = cad
        ' Nome documento
        m_prt.DocumentName = nomst & " - " & DateTime.Now.ToLongTimeString & " - " & DateTime.Now.ToShortDateString
        ' Impostazioni stampa
        ImpScrivi(imp)
        '
        m_EventOff = True
        ' Aggiorna stampante (con impostazione)
        CtrAggiornaStampante()
        ' Aggiorna origine carta (con impostazione)
        CtrAggiornaOrigine()
        ' Aggiorna formato carta (con impostazione)
        CtrAggiornaCarta()
        ' Aggiorna altre impostazioni (con impostazione)
        CtrAggiornaAltro()
        ' Aggiorna stampato (con impostazione)
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub

    ' ******************************************************************************
    ' *  CadCollega
    ' *
    ' *  Collega e gestisce un controllo di disegno per la stampa
    ' *
    ' *  In - cad        Controllo di disegno da collegare
    ' *
    ' ******************************************************************************
    Public Sub CadCollega(cad As CtrMiniCad)

        m_cad = cad
        '
        m_EventOff = True
        ' Aggiorna stampante (con impostazione)
        CtrAggiornaStampante()
        ' Aggiorna origine carta (con impostazione)
        CtrAggiornaOrigine()
        ' Aggiorna formato carta (con impostazione)
        CtrAggiornaCarta()
        ' Aggiorna altre impostazioni (con impostazione)
        CtrAggiornaAltro()
        ' Aggiorna stampato (con impostazione)
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub

    ' ******************************************************************************
    ' *  CadScollega
    ' *
    ' *  Scollega e disabilita un controllo di disegno
    ' *
    ' *  NTA - Usare solo se il cad collegato viene eliminato
    ' *
    ' ******************************************************************************
    Public Sub CadScollega()
        ' With m_cad Nothing, every refresh below disables its controls and the preview drops its
        ' document.
        m_cad = Nothing
        '
        m_EventOff = True
        ' Aggiorna stampante (con impostazione)
        CtrAggiornaStampante()
        ' Aggiorna origine carta (con impostazione)
        CtrAggiornaOrigine()
        ' Aggiorna formato carta (con impostazione)
        CtrAggiornaCarta()
        ' Aggiorna altre impostazioni (con impostazione)
        CtrAggiornaAltro()
        ' Aggiorna stampato (con impostazione)
        CtrAggiornaAnteprima()
        m_EventOff = False

    End Sub

    ' ******************************************************************************
    ' *  CadAggiorna
    ' *
    ' *  Aggiorna tutti i controlli
    ' *
    ' ******************************************************************************
    Public Sub CadAggiorna()
        ' Aggiorna stampante (con impostazione)
        m_EventOff = True
        ' Re-reads the installed printers, so printers added since the last refresh appear in the
        ' list.
        CtrAggiornaStampante()
        ' Aggiorna origine carta (con impostazione)
        CtrAggiornaOrigine()
        ' Aggiorna formato carta (con impostazione)
        CtrAggiornaCarta()
        ' Aggiorna altre impostazioni (con impostazione)
        CtrAggiornaAltro()
        ' Aggiorna stampato (con impostazione)
        CtrAggiornaAnteprima()
        m_EventOff = False
    End Sub

#End Region


#Region " Impostazioni stampante (Privati) "

    ' ******************************************************************************
    ' *  ImpScrivi
    ' *
    ' *  Scrive impostazioni dall'oggetto Impostazioni all'oggetto PrintDocument locale
    ' *
    ' *  IN - imp        Impostazioni
    ' *
    ' ******************************************************************************
    Private Sub ImpScrivi(imp As AppStampa.Impostazioni)

        ' Stampante
        m_prt.DefaultPageSettings.PrinterSettings.PrinterName = imp.NomeStampante
        ' With no valid printer the page settings cannot be written (InvalidPrinterException).
        m_stm = imp.StampaMargini
        If PrinterSettings.InstalledPrinters.Count <= 0 OrElse m_prt.PrinterSettings.IsValid = False Then Exit Sub
        ' Origine carta
        For Each c_pso As PaperSource In m_prt.PrinterSettings.PaperSources
            ' The loop does not stop at the first match, so when several sources share a Kind, the
            ' last one wins. If no source matches, the previous source stays.
            If c_pso.Kind = imp.OrigineCarta Then m_prt.DefaultPageSettings.PaperSource = c_pso
        Next
        ' Formato carta
        For Each c_pss As PaperSize In m_prt.PrinterSettings.PaperSizes
            ' Matched by Kind, with the last match winning, in the same way as the sources. If
            ' nothing matches, the current size is kept.
            If c_pss.Kind = imp.FormatoCarta Then m_prt.DefaultPageSettings.PaperSize = c_pss
        Next
        ' Orientamento
        m_prt.DefaultPageSettings.Landscape = imp.OrientamentoOrizzontale
        ' Stampa a colori
        m_prt.DefaultPageSettings.Color = imp.StampaAColori
        ' Stampa margini
        m_stm = imp.StampaMargini
        ' Margini pagina
        '   Margini della carta nelle impostazioni pagina
        m_prt.DefaultPageSettings.Margins.Top = imp.MargineSupCp
        ' Margins are in hundredths of an inch. For example, 100 is 25.4 mm.
        m_prt.DefaultPageSettings.Margins.Bottom = imp.MargineInfCp
        m_prt.DefaultPageSettings.Margins.Left = imp.MargineSinCp
        m_prt.DefaultPageSettings.Margins.Right = imp.MargineDesCp
    End Sub

    ' ******************************************************************************
    ' *  ImpLeggi
    ' *
    ' *  Legge impostazioni dall'oggetto PrintDocument locale
    ' *  e le scrive nell'oggetto Impostazioni
    ' *
    ' ******************************************************************************
    Private Function ImpLeggi() As AppStampa.Impostazioni
        ' Returns a new object on every call. Zoom mode, zoom percentage, alignment and copies are
        ' not copied into it, so they do not survive a read and write round trip.
        Dim imp As AppStampa.Impostazioni = New AppStampa.Impostazioni
        '
        ' Legge impostazioni stampante
        imp.NomeStampante = m_prt.DefaultPageSettings.PrinterSettings.PrinterName
        ' With no valid printer the page settings cannot be read (InvalidPrinterException): they
        ' keep the values of a new Impostazioni.
        imp.StampaMargini = m_stm
        If PrinterSettings.InstalledPrinters.Count <= 0 OrElse m_prt.PrinterSettings.IsValid = False Then Return imp
        ' Only the Kind is stored. On the way back, ImpScrivi matches by Kind, so two sources with
        ' the same Kind cannot be told apart.
        imp.OrigineCarta = m_prt.DefaultPageSettings.PaperSource.Kind
        imp.FormatoCarta = m_prt.DefaultPageSettings.PaperSize.Kind
        imp.OrientamentoOrizzontale = m_prt.DefaultPageSettings.Landscape
        imp.StampaAColori = m_prt.DefaultPageSettings.Color
        '
        ' Legge impostazioni stampa
        imp.StampaMargini = m_stm
        '
        ' Legge impostazioni pagina
        imp.MargineSupCp = m_prt.DefaultPageSettings.Margins.Top
        imp.MargineInfCp = m_prt.DefaultPageSettings.Margins.Bottom
        imp.MargineSinCp = m_prt.DefaultPageSettings.Margins.Left
        imp.MargineDesCp = m_prt.DefaultPageSettings.Margins.Right
        '
        Return imp
    End Function

    ' ******************************************************************************
    ' *  CtrAggiornaStampante
    ' *
    ' *  Abilita e aggiorna tutte le funzioni della scheda stampante
    ' *  contenente:
    ' *   - elenco stampanti
    ' *
    ' *  Usare per aggiornare lo stato di abilitato e gli oggetti contenuti
    ' *
    ' ******************************************************************************
    Private Sub CtrAggiornaStampante()
        '
        Dim c_prs As PrinterSettings.StringCollection = PrinterSettings.InstalledPrinters
        '
        If m_cad Is Nothing OrElse c_prs.Count <= 0 Then
            '
            c_groupbox1.Enabled = False                    ' Impostazioni rapide
            c_label1.Enabled = False
            c_list_stmp.Items.Clear()
            c_list_stmp.Enabled = False
            '
        Else
            '
            c_groupbox1.Enabled = True                     ' Impostazioni rapide
            c_label1.Enabled = True
            '
            Dim i As Integer
            c_list_stmp.BeginUpdate()
            '
            c_list_stmp.Items.Clear()
            For i = 0 To c_prs.Count - 1                   ' Stampante
                c_list_stmp.Items.Add(c_prs(i))
            Next
            ' IndexOf returns -1 when the current printer name is not among the installed
            ' printers. Assigning -1 leaves the list with no selection.
            i = c_list_stmp.Items.IndexOf(m_prt.PrinterSettings.PrinterName)
            c_list_stmp.SelectedIndex = i
            '
            c_list_stmp.EndUpdate()
            c_list_stmp.Enabled = True
            '
        End If
        '
    End Sub

    ' ******************************************************************************
    ' *  CtrAggiornaOrigine
    ' *
    ' *  Abilita e aggiorna tutte le funzioni della scheda origine carta
    ' *  contenente:
    ' *   - elenco origini carta
    ' *
    ' *  Usare per aggiornare lo stato di abilitato e gli oggetti contenuti
    ' *
    ' ******************************************************************************
    Private Sub CtrAggiornaOrigine()
        '
        If m_cad Is Nothing OrElse _
           PrinterSettings.InstalledPrinters.Count <= 0 OrElse _
           m_prt.PrinterSettings.IsValid = False Then
            '
            c_label2.Enabled = False                    ' Impostazioni rapide
            c_list_ori.Items.Clear()
            c_list_ori.Enabled = False
            c_label4.Enabled = False                    ' Impostazioni opzioni
            '
        Else
            '
            c_label2.Enabled = True                     ' Impostazioni rapide
            c_list_ori.Enabled = True
            '
            If c_label2.Checked = False OrElse _
               m_prt.PrinterSettings.PaperSources.Count <= 0 Then
                ' Origine carta
                c_list_ori.BeginUpdate()
                ' In summary mode, the list shows only the current source. It is selected at index
                ' 0 and disabled so that it cannot be changed.
                c_list_ori.Items.Clear()                ' Origine carta
                c_list_ori.Items.Add(m_prt.DefaultPageSettings.PaperSource.SourceName)
                c_list_ori.SelectedIndex = 0
                c_list_ori.EndUpdate()
                c_list_ori.Enabled = False
            Else
                ' Origini carta
                c_list_ori.BeginUpdate()
                '
                c_list_ori.Items.Clear()                ' Origine carta
                Dim selind As Integer = -1
                Dim ind As Integer = 0
                For Each c_pso As PaperSource In m_prt.PrinterSettings.PaperSources
                    c_list_ori.Items.Add(c_pso.SourceName & " (" & c_pso.Kind.ToString & ")")
                    ' The current source is found by SourceName. If no name matches, the list is
                    ' left with no selection. If names repeat, the last one wins.
                    If m_prt.DefaultPageSettings.PaperSource.SourceName = c_pso.SourceName Then
                        selind = ind
                    End If
                    ind += 1
                Next
                If selind >= 0 Then c_list_ori.SelectedIndex = selind
                '
                c_list_ori.EndUpdate()
            End If
            c_label4.Enabled = True                     ' Impostazioni opzioni
            '
        End If
        '
    End Sub

    ' ******************************************************************************
    ' *  CtrAggiornaCarta
    ' *
    ' *  Abilita e aggiorna tutte le funzioni della scheda formato carta
    ' *  contenente:
    ' *   - elenco formati carta
    ' *
    ' *  Usare per aggiornare lo stato di abilitato e gli oggetti contenuti
    ' *
    ' ******************************************************************************
    Private Sub CtrAggiornaCarta()
        '
        If m_cad Is Nothing OrElse _
            PrinterSettings.InstalledPrinters.Count <= 0 OrElse _
            m_prt.PrinterSettings.IsValid = False Then
            '
            c_label3.Enabled = False
            c_list_for.Items.Clear()
            c_list_for.Enabled = False
            '
        Else
            '
            c_label3.Enabled = True
            c_list_for.Enabled = True
            If c_label3.Checked = False OrElse _
                m_prt.PrinterSettings.PaperSizes.Count <= 0 Then
                ' Dimensione carta
                c_list_for.BeginUpdate()
                ' In summary mode, the list shows only the current size and is disabled.
                c_list_for.Items.Clear()
                c_list_for.Items.Add(m_prt.DefaultPageSettings.PaperSize.PaperName)
                c_list_for.SelectedIndex = 0
                c_list_for.EndUpdate()
                c_list_for.Enabled = False
            Else
                '
                c_list_for.BeginUpdate()
                c_list_for.Items.Clear()
                Dim selind As Integer = -1
                Dim ind As Integer = 0
                For Each c_pss As PaperSize In m_prt.PrinterSettings.PaperSizes
                    ' PaperSize dimensions are in hundredths of an inch. For example, 827 x 1169
                    ' is shown as 210.058mm x 296.926mm.
                    c_list_for.Items.Add(c_pss.PaperName & " (" & (c_pss.Width * 25.4 / 100.0R).ToString & "mm x " & (c_pss.Height * 25.4 / 100.0R).ToString & "mm)")
                    ' The current size is found by PaperName. If no name matches, the list is left
                    ' with no selection.
                    If m_prt.DefaultPageSettings.PaperSize.PaperName = c_pss.PaperName Then
                        selind = ind
                    End If
                    ind += 1
                Next
                If selind >= 0 Then c_list_for.SelectedIndex = selind
                c_list_for.EndUpdate()
                '
            End If
            '
        End If
        '
    End Sub

    ' ******************************************************************************
    ' *  CtrAggiornaAltro
    ' *
    ' *  Abilita e aggiorna tutte le funzioni della scheda opzione
    ' *
    ' *  Usare per aggiornare lo stato di abilitato e gli oggetti contenuti
    ' *
    ' ******************************************************************************
    Private Sub CtrAggiornaAltro()
        '
        If m_cad Is Nothing OrElse _
           PrinterSettings.InstalledPrinters.Count <= 0 OrElse _
           m_prt.PrinterSettings.IsValid = False Then
            '
            ' Zoom
            c_groupbox2.Enabled = False                 ' Impostazioni avanzate
            c_groupbox5.Enabled = False                 ' Zoom
            c_zoom_ott.Enabled = False
            c_zoom_rea.Enabled = False
            c_groupbox3.Enabled = False
            c_ao_cen.Enabled = False
            c_ao_des.Enabled = False
            c_ao_sin.Enabled = False
            c_groupbox4.Enabled = False
            c_av_cen.Enabled = False
            c_av_sop.Enabled = False
            c_av_sot.Enabled = False
            ' Opzioni
            c_imp_sta.Enabled = False                   ' Impostazioni avanzate
            c_imp_pag.Enabled = False                   ' Impostazioni avanzate
            c_stm.Enabled = False                       ' Varie
            c_stg.Enabled = False                       ' Varie
            c_groupbox6.Enabled = False                 ' Orientamento pagina
            c_orp_ver.Enabled = False
            c_orp_ori.Enabled = False
            c_num_copie.Enabled = False                 'Numeri di copie
            ' Stampa
            c_stampa.Enabled = False
            '
        Else
            '
            c_groupbox2.Enabled = True                  ' Impostazioni avanzate
            c_groupbox5.Enabled = True                  ' Zoom
            c_zoom_ott.Enabled = True
            c_zoom_rea.Enabled = True
            ' Alignment matters only for real scale and percentage. Ottimizza in PrintPage does
            ' not use m_ao or m_av.
            If m_ztp = 0 Or m_ztp = 2 Then
                c_groupbox3.Enabled = True
                c_ao_cen.Enabled = True
                c_ao_des.Enabled = True
                c_ao_sin.Enabled = True
                c_groupbox4.Enabled = True
                c_av_cen.Enabled = True
                c_av_sop.Enabled = True
                c_av_sot.Enabled = True
            Else
                c_groupbox3.Enabled = False
                c_ao_cen.Enabled = False
                c_ao_des.Enabled = False
                c_ao_sin.Enabled = False
                c_groupbox4.Enabled = False
                c_av_cen.Enabled = False
                c_av_sop.Enabled = False
                c_av_sot.Enabled = False
            End If
            'Opzioni
            c_imp_sta.Enabled = True
            c_imp_pag.Enabled = True
            c_stm.Enabled = True
            c_stg.Enabled = True
            c_groupbox6.Enabled = True
            c_orp_ver.Enabled = True
            c_orp_ori.Enabled = True
            c_num_copie.Enabled = True
            'Stampa
            c_stampa.Enabled = True
        End If
        '
        ' With no valid printer the page settings cannot be read (InvalidPrinterException): the
        ' disabled options keep what they show.
        If PrinterSettings.InstalledPrinters.Count > 0 AndAlso m_prt.PrinterSettings.IsValid Then
            ' Toni di grigio
            c_stg.Checked = Not m_prt.DefaultPageSettings.Color
            ' Orientamento
            If m_prt.DefaultPageSettings.Landscape = True Then
                c_orp_ori.Checked = True
            Else
                c_orp_ver.Checked = True
            End If
            ' Numero di copie
            c_num_copie.Value = m_prt.PrinterSettings.Copies
        End If
        ' Margini
        c_stm.Checked = m_stm
        ' Tipo di zoom (reale, ottimizzato, in percentuale)
        Select Case m_ztp
            Case 0
                c_zoom_rea.Checked = True
            Case 1
                c_zoom_ott.Checked = True
            ' Any m_ztp other than 0 or 1 selects the percentage button, which matches the Case
            ' Else in PrintPage.
            Case Else
                c_zoom_per.Checked = True
        End Select
        ' Valore zoom percentuale
        If m_ztp = 0 Or m_ztp = 1 Then
            c_zoom_val.Enabled = False
        Else
            c_zoom_val.Enabled = True
        End If
        ' Written back with one decimal place. For example, 75 becomes "75.0%", using the current
        ' culture's separators.
        c_zoom_val.Text = String.Format("{0:N1}%", m_zpe)
        ' Allineamento immagine in stampa
        Select Case m_ao
            Case G2d.AllinOriz.Sinistra
                c_ao_sin.Checked = True
            Case G2d.AllinOriz.Destra
                c_ao_des.Checked = True
            Case G2d.AllinOriz.Centro
                c_ao_cen.Checked = True
        End Select
        Select Case m_av
            Case G2d.AllinVert.Sopra
                c_av_sop.Checked = True
            Case G2d.AllinVert.Sotto
                c_av_sot.Checked = True
            Case G2d.AllinVert.Centro
                c_av_cen.Checked = True
        End Select
        '
    End Sub

    ' ******************************************************************************
    ' *  CtrAggiornaAnteprima
    ' *
    ' *  Abilita e aggiorna tutte le funzioni della anteprima
    ' *
    ' *  Usare per aggiornare lo stato di abilitato e gli oggetti contenuti
    ' *
    ' ******************************************************************************
    Private Sub CtrAggiornaAnteprima()
        '
        If m_cad Is Nothing OrElse _
           PrinterSettings.InstalledPrinters.Count <= 0 OrElse _
           m_prt.PrinterSettings.IsValid = False Then
            ' The preview is detached while no drawing is linked or no valid printer is available,
            ' so it never asks PrintPage for a page in that state.
            c_pprev.Document = Nothing
            c_pprev.Enabled = False
        Else
            ' InvalidatePreview below regenerates the preview through the document's print events,
            ' so it shows the current settings.
            c_pprev.Document = m_prt
            c_pprev.Enabled = True
        End If
        '
        c_pprev.InvalidatePreview()
        '
    End Sub

    ' ******************************************************************************
    ' *  OnLoad
    ' *
    ' *  All'apertura
    ' *  Essendo un UserControl al primo caricamento controlla gli eventi
    ' *  Forza ridisegno e resetta lo stato di attivazione
    ' *  dei controlli di immissione stampante
    ' *
    ' ******************************************************************************
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' Refreshes everything once the control is loaded, with the flag set, so that the initial
        ' enabled state matches m_cad and the installed printers.
        MyBase.OnLoad(e)
        m_EventOff = True
        CtrAggiornaStampante()
        CtrAggiornaOrigine()
        CtrAggiornaCarta()
        CtrAggiornaAltro()
        CtrAggiornaAnteprima()
        m_EventOff = False
    End Sub

#End Region

End Class
