' Connects the main form's controls to the shared model fields and to the drawing control c_cad.
' Each numeric input handler checks the proposed value against a range. Only when the value is
' accepted does it call BackUpCrea, store the value, usually clear clc_verTOT, and then run
' AggiornaValoriMensola before Ridisegna. While m_DisattivaEvento is raised, these handlers do
' nothing, so values written back by code do not count as edits. File commands go through g_dp and
' then refill the controls with AssegnaValori. The fields f_funatt, f_indat and f_pun form a small
' state machine behind the two-click zoom window and distance tools: FunzAvvia starts a tool, the
' mouse handlers collect and preview points, and FunzChiudi or FunzAnnulla end it.
Imports weg = MideVan.Cad.CadWegine


Partial Public Class Principale
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resets all eleven named map areas and both load-grid column headers first, so that at most
    ''' one thing is highlighted after a click. The clicked name then picks the target: a dimension
    ''' name selects and focuses its numeric box, while a load name colours a grid header pale
    ''' green. An unknown name just leaves everything reset.
    ''' </summary>
    Private Sub CtrPanMappaImmagine2_ISPanMouseClick(ByVal sender As System.Object, ByVal e As MideVan.CtrPanMappaImmagine.ISPanMouseClickEventArgs) Handles CtrPanMappaImmagine2.ISPanMouseClick
        CtrPanMappaImmagine2.PanAssegnaStato("Hs", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        CtrPanMappaImmagine2.PanAssegnaStato("F", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        CtrPanMappaImmagine2.PanAssegnaStato("d", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        CtrPanMappaImmagine2.PanAssegnaStato("S1", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        CtrPanMappaImmagine2.PanAssegnaStato("S2", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        CtrPanMappaImmagine2.PanAssegnaStato("B", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        CtrPanMappaImmagine2.PanAssegnaStato("Hi", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        CtrPanMappaImmagine2.PanAssegnaStato("Fvsx", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        CtrPanMappaImmagine2.PanAssegnaStato("Hcsx", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        CtrPanMappaImmagine2.PanAssegnaStato("Fvdx", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        CtrPanMappaImmagine2.PanAssegnaStato("Hcdx", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        CtrGri_carichi.GriTitoloColonne(0).ColSfondo = SystemColors.Control
        CtrGri_carichi.GriTitoloColonne(1).ColSfondo = SystemColors.Control

        ' Area "d" focuses c_d, which AssegnaValori fills from gm1_ac. The left and right load
        ' variants share one column: "Fvsx" and "Fvdx" both mark column 0, and "Hcsx" and "Hcdx"
        ' both mark column 1.
        Select Case e.Nome
            Case "Hs"
                c_Hs.NumSelezionaTutto()
                c_Hs.Focus()
            Case "F"
                c_F.NumSelezionaTutto()
                c_F.Focus()
            Case "d"
                c_d.NumSelezionaTutto()
                c_d.Focus()
            Case "S1"
                c_S1.NumSelezionaTutto()
                c_S1.Focus()
            Case "S2"
                c_S2.NumSelezionaTutto()
                c_S2.Focus()
            Case "B"
                c_B.NumSelezionaTutto()
                c_B.Focus()
            Case "Hi"
                c_Hi.NumSelezionaTutto()
                c_Hi.Focus()
            Case "Fvdx"
                CtrGri_carichi.GriTitoloColonne(0).ColSfondo = Color.PaleGreen
            Case "Hcdx"
                CtrGri_carichi.GriTitoloColonne(1).ColSfondo = Color.PaleGreen
            Case "Fvsx"
                CtrGri_carichi.GriTitoloColonne(0).ColSfondo = Color.PaleGreen
            Case "Hcsx"
                CtrGri_carichi.GriTitoloColonne(1).ColSfondo = Color.PaleGreen
        End Select
    End Sub

   
    Private Sub cb_stfVert_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_stfVert.CheckedChanged
        ' The New handlers raise m_DisattivaEvento while they reload defaults, so a programmatic
        ' change of Checked is ignored here.
        If m_DisattivaEvento Then Exit Sub

        BackUpCrea()
        ' AssegnaValori only shows the value already held (after the proposal's OK, checked).
        If sv1_presente <> cb_stfVert.Checked Then clc_verTOT = False

        ' The stored flag is updated only after the comparison above, because that comparison
        ' needs the old value of sv1_presente.
        If cb_stfVert.Checked = True Then
            sv1_presente = True
        Else
            sv1_presente = False
        End If

        AggiornaValoriMensola()
        Ridisegna()

    End Sub

    ''' <summary>
    ''' Accepts only values strictly between 0 and 10: 9.5 passes, while 0 and 10 are refused.
    ''' Setting ConsentiModifica to False rejects the typed value, and the model fields stay
    ''' unchanged.
    ''' </summary>
    Private Sub c_fer_coprif_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fer_coprif.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub

        If e.ValoreNuovo > 0 And e.ValoreNuovo < 10 Then
            e.ConsentiModifica = True

            BackUpCrea()
            clc_verTOT = False
            mt1_cls_copriferro = e.ValoreNuovo

            AggiornaValoriMensola()
            Ridisegna()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_fer_princ_l0_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fer_princ_l0.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub

        ' The lower bound depends on the current geometry: with gm1_S1 = 20 and gm1_S2 = 30, a
        ' length must be above 50 and below 200. Unlike most inputs, this one leaves clc_verTOT
        ' untouched.
        If e.ValoreNuovo > gm1_S1 + gm1_S2 And e.ValoreNuovo < 200 Then
            e.ConsentiModifica = True

            BackUpCrea()
            fm1_lung0 = e.ValoreNuovo

            AggiornaValoriMensola()
            Ridisegna()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_fer_princ_num_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fer_princ_num.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub

        ' The range 1 to 100 is inclusive at the top. CInt rounds the accepted value, so 2.6 is
        ' stored as 3 in fm1_num.
        If e.ValoreNuovo > 0 And e.ValoreNuovo <= 100 Then
            e.ConsentiModifica = True

            BackUpCrea()
            clc_verTOT = False
            fm1_num = CInt(e.ValoreNuovo)

            AggiornaValoriMensola()
            Ridisegna()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_fer_princ_phi_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fer_princ_phi.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub

        ' Uses the same open 0 to 10 range as the other bar-size inputs.
        If e.ValoreNuovo > 0 And e.ValoreNuovo < 10 Then
            e.ConsentiModifica = True

            BackUpCrea()
            clc_verTOT = False
            fm1_phi = e.ValoreNuovo

            AggiornaValoriMensola()
            Ridisegna()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_fer_princ_rf_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fer_princ_rf.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub

        ' Accepts values strictly between 0 and 100. Like the length input, it does not clear
        ' clc_verTOT.
        If e.ValoreNuovo > 0 And e.ValoreNuovo < 100 Then
            e.ConsentiModifica = True

            BackUpCrea()
            fm1_rientro = e.ValoreNuovo

            AggiornaValoriMensola()
            Ridisegna()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_fer_stforizz_numextra_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fer_stforizz_numextra.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub

        ' Accepts 1 to 10 inclusive, and CInt turns the value into an integer count.
        If e.ValoreNuovo > 0 And e.ValoreNuovo <= 10 Then
            e.ConsentiModifica = True

            BackUpCrea()
            clc_verTOT = False
            so1_numextra = CInt(e.ValoreNuovo)

            AggiornaValoriMensola()
            Ridisegna()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' Although this handler is named c_staffeSec, it is wired to c_fer_stforizz_passo. It requires
    ''' the spacing to be above 1 and below 100, so exactly 1 is refused.
    ''' </summary>
    Private Sub c_staffeSec_ISNumTextChanging(sender As Object, e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fer_stforizz_passo.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub

        If e.ValoreNuovo > 1 And e.ValoreNuovo < 100 Then
            e.ConsentiModifica = True

            BackUpCrea()
            clc_verTOT = False
            so1_pas = e.ValoreNuovo

            AggiornaValoriMensola()
            Ridisegna()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_fer_stforizz_phi_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fer_stforizz_phi.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub

        If e.ValoreNuovo > 0 And e.ValoreNuovo < 10 Then
            e.ConsentiModifica = True

            BackUpCrea()
            clc_verTOT = False
            so1_phi = e.ValoreNuovo

            AggiornaValoriMensola()
            Ridisegna()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_fer_stfvert_passo_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fer_stfvert_passo.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub

        ' Uses the same bounds as the horizontal spacing: strictly greater than 1 and less than
        ' 100.
        If e.ValoreNuovo > 1 And e.ValoreNuovo < 100 Then
            e.ConsentiModifica = True

            BackUpCrea()
            clc_verTOT = False
            sv1_pas = e.ValoreNuovo

            AggiornaValoriMensola()
            Ridisegna()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_fer_stfvert_phi_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fer_stfvert_phi.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub

        If e.ValoreNuovo > 0 And e.ValoreNuovo < 10 Then
            e.ConsentiModifica = True

            BackUpCrea()
            clc_verTOT = False
            sv1_phi = e.ValoreNuovo

            AggiornaValoriMensola()
            Ridisegna()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' After the file is read, AggiornaValoriMensola recomputes the model before AssegnaValori
    ''' copies it into the controls. Then the drawing is rebuilt and the view is fitted to it.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        g_dp.DatiModificati = True
        g_dp.ProgApriFile(OpenFileDialog1, SaveFileDialog1, AddressOf SalvaApriImporta.FileApri, AddressOf SalvaApriImporta.FileSalva, True, False)
        Me.Text = g_dp.IntestazioneProgramma
        AggiornaValoriMensola()
        AssegnaValori()
        Ridisegna()
        c_cad.CadVistaOttimizza()
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        ' Writes to the current file name through g_dp. The title is not refreshed here, unlike in
        ' Save As.
        g_dp.ProgSalvaFile(SaveFileDialog1, AddressOf SalvaApriImporta.FileSalva, False)
    End Sub

    ''' <summary>
    ''' Pushes every model field into its control, the reverse of the input handlers. The c_d box
    ''' shows gm1_ac, and gm1_MensDoppia chooses tab 1 when True and tab 0 otherwise. Materials text
    ''' and the load grid are refreshed last.
    ''' </summary>
    Sub AssegnaValori()

        c_Hs.NumValore = gm1_Hs
        c_Hi.NumValore = gm1_Hi
        c_B.NumValore = gm1_B
        c_F.NumValore = gm1_F
        c_S1.NumValore = gm1_S1
        c_S2.NumValore = gm1_S2
        c_d.NumValore = gm1_ac
        If gm1_MensDoppia = False Then
            Tab_mensole.SelectedIndex = 0
        Else
            Tab_mensole.SelectedIndex = 1
        End If

        c_spessPiastr.NumValore = pt1_spes
        c_largPiastr.NumValore = pt1_larg

        c_fer_stforizz_numextra.NumValore = so1_numextra
        c_fer_stforizz_passo.NumValore = so1_pas
        c_fer_stforizz_phi.NumValore = so1_phi

        c_fer_princ_l0.NumValore = fm1_lung0
        c_fer_princ_num.NumValore = fm1_num
        c_fer_princ_phi.NumValore = fm1_phi
        c_fer_princ_rf.NumValore = fm1_rientro

        ' Changing Checked raises cb_stfVert_CheckedChanged. Because sv1_presente already holds
        ' the new state, that handler does not clear clc_verTOT.
        If sv1_presente = True Then
            cb_stfVert.Checked = True
        Else
            cb_stfVert.Checked = False
        End If
        c_fer_stfvert_passo.NumValore = sv1_pas
        c_fer_stfvert_phi.NumValore = sv1_phi

        TestoMateriali()
        AggiornaGriglaCarichi()
    End Sub

    Private Sub c_largPiastr_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_largPiastr.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub

        ' Plate width and thickness share the open range from 0 to 100.
        If e.ValoreNuovo > 0 And e.ValoreNuovo < 100 Then
            e.ConsentiModifica = True

            BackUpCrea()
            clc_verTOT = False
            pt1_larg = e.ValoreNuovo

            AggiornaValoriMensola()
            Ridisegna()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_spessPiastr_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_spessPiastr.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub

        If e.ValoreNuovo > 0 And e.ValoreNuovo < 100 Then
            e.ConsentiModifica = True

            BackUpCrea()
            clc_verTOT = False
            pt1_spes = e.ValoreNuovo

            AggiornaValoriMensola()
            Ridisegna()
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub SalvaConNomeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalvaConNomeToolStripMenuItem.Click
        ' The title is refreshed because the chosen file name may differ from the previous one.
        g_dp.ProgSalvaFileConNome(SaveFileDialog1, AddressOf SalvaApriImporta.FileSalva, False)
        Me.Text = g_dp.IntestazioneProgramma
    End Sub

    Private Sub SalvaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalvaToolStripMenuItem.Click
        g_dp.ProgSalvaFile(SaveFileDialog1, AddressOf SalvaApriImporta.FileSalva, False)
    End Sub

    Private Sub ApriToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApriToolStripMenuItem.Click
        g_dp.DatiModificati = True
        ' Does the same as ToolStripButton2_Click, so the menu and toolbar open paths behave
        ' alike.
        g_dp.ProgApriFile(OpenFileDialog1, SaveFileDialog1, AddressOf SalvaApriImporta.FileApri, AddressOf SalvaApriImporta.FileSalva, True, False)
        Me.Text = g_dp.IntestazioneProgramma
        AggiornaValoriMensola()
        AssegnaValori()
        Ridisegna()
        c_cad.CadVistaOttimizza()
    End Sub

    ''' <summary>
    ''' Display options only redraw the view; they take no backup and change no model value.
    ''' </summary>
    Private Sub rb_fer_assi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_fer_assi.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub

        Ridisegna()
    End Sub

    Private Sub rb_fer_ingombro_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_fer_ingombro.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub

        Ridisegna()
    End Sub

#Region "Funzioni Mouse"

    ''' <summary>
    ''' Clears the point list, the click counter and the stored coordinates so that every tool
    ''' starts fresh. The distance tool also turns on snapping to all entities. Activating the
    ''' "Temporaneo" layer keeps temporary geometry apart, so FunzChiudi can wipe it.
    ''' </summary>
    Friend Sub FunzAvvia(ByVal inf As NumeroFunzione)
        f_indat = 0
        f_pun.Svuota()
        f_d0 = 0
        f_d1 = 0

        f_funatt = inf
        Select Case f_funatt
            Case NumeroFunzione.ZoomFinestra
                Cursor = Cursors.Cross
            Case NumeroFunzione.MisuraDistanza
                Me.c_cad.CadTrappolaAttiva = True
                Me.c_cad.CadTrappolaAttivaTutti(True)
        End Select
        Me.c_cad.CadLivelli.Attiva("Temporaneo")
        Me.c_cad.Cursor = Cursors.Cross
    End Sub
    ''' <summary>
    ''' Runs the finished tool, then restores cursors, turns off snapping, clears the temporary
    ''' layer, and returns to the no-tool state.
    ''' </summary>
    Friend Sub FunzChiudi()
        Cursor = Cursors.Default
        Me.c_cad.Cursor = Cursors.Default
        Select Case f_funatt
            Case NumeroFunzione.ZoomFinestra
                ' The zoom happens only when exactly two corners were collected. Closing early
                ' therefore changes nothing.
                If Me.f_pun.Numero = 2 Then
                    ZoomFinestra(Me.f_pun.Punto(0), Me.f_pun.Punto(1))
                End If
            Case NumeroFunzione.MisuraDistanza
                ' Any exception raised while reading the two points or measuring is swallowed, so
                ' the cleanup below always runs.
                Try
                    MisuraDistanza(Me.f_pun.Punto(0), Me.f_pun.Punto(1))
                    Me.f_pun.Svuota()
                Catch ex As Exception

                End Try

        End Select
        Me.c_cad.CadTrappolaAttiva = False
        Me.c_cad.CadLivelli.Attiva("Temporaneo")
        Me.c_cad.CadSvuotaLivelloAttivo()
        f_funatt = NumeroFunzione.Nessuna
        Me.c_cad.CadFormRidisegna()
    End Sub
    ''' <summary>
    ''' Routes clicks from the drawing. With no tool active, a click either snaps to a node or
    ''' selects an entity. With a tool active, it collects points for that tool.
    ''' </summary>
    Private Sub FunzMouseClick(ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs)
        If f_funatt = NumeroFunzione.Nessuna Then
            Dim p As MideVan.G2dPunto
            Dim sel As Integer

            'blocco con trappola attiva
            p = c_cad.CadNodiBlocca(e.PuntoReale)
            ' When a node was snapped, its real coordinates are kept in f_d0 and f_d1 and no
            ' selection is made.
            Select Case c_cad.CadNodiBloccati
                Case Is > 0
                    'esiste nodo bloccato
                    f_d0 = p.x
                    f_d1 = p.y
                Case Else
                    'non esiste nodo bloccato
                    sel = c_cad.CadSelCreaUno(e.PuntoReale.x, e.PuntoReale.y, c_cad.CadLunghezzaRealeDaForm(10), MideVan.Cad.MCSelezione.Nuova)
                    If sel = 0 Then c_cad.CadSelNessuno()
            End Select
            Exit Sub
        End If

        'funzione attiva
        Select Case f_funatt
            Case NumeroFunzione.ZoomFinestra
                ' The zoom uses the raw click position, with no snapping. The second click closes
                ' the tool, which performs the zoom.
                Select Case f_indat
                    Case 0
                        f_pun.Aggiungi(e.PuntoReale)
                        f_indat = f_indat + 1
                    Case 1
                        f_pun.Aggiungi(e.PuntoReale)
                        FunzChiudi()
                End Select
            Case NumeroFunzione.MisuraDistanza
                Select Case f_indat
                    Case 0
                        ' Measuring uses snapped points. The first one also becomes the key point
                        ' that snapping works from.
                        c_cad.CadTrappolaPuntoChiave = e.TrappolaPuntoReale
                        f_pun.Aggiungi(e.TrappolaPuntoReale)
                        f_indat = f_indat + 1
                    Case 1
                        f_pun.Aggiungi(e.TrappolaPuntoReale)
                        FunzChiudi()
                        ' Restarting right after closing lets the user take several measurements
                        ' in a row until the tool is cancelled.
                        FunzAvvia(NumeroFunzione.MisuraDistanza)
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' Draws the live preview for the active tool. Each move repaints the form first, which erases
    ''' the previous rubber band before drawing the new one.
    ''' </summary>
    Private Sub FunzMouseMove(ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs)
        Dim d As Double
        If f_funatt = NumeroFunzione.Nessuna Then Exit Sub

        Select Case f_funatt
            Case NumeroFunzione.ZoomFinestra
                c_cad.CadFormRidisegna()
                If f_indat > 0 Then
                    Dim lm As Pen
                    lm = New Pen(Color.Black, 2)
                    lm.DashStyle = Drawing2D.DashStyle.Dash
                    lm.SetLineCap(Drawing2D.LineCap.Flat, Drawing2D.LineCap.ArrowAnchor, Drawing2D.DashCap.Flat)
                    ' The rectangle runs from the first corner, converted to form coordinates, to
                    ' the current mouse position in form pixels.
                    c_cad.CadFormRettangolo(c_cad.CadPuntoFormDaReale(Me.f_pun.Punto(0).x, Me.f_pun.Punto(0).y), e.PuntoMouse, lm)
                    lm.Dispose()
                End If
            Case NumeroFunzione.MisuraDistanza
                c_cad.CadFormRidisegna()
                If f_indat > 0 Then
                    Dim lm As Pen
                    Dim load As Font
                    Dim ps, pf As Point
                    Dim sf As Drawing.StringFormat
                    Dim pt As PointF
                    lm = New Pen(Color.Black, 2)
                    load = New Font("Arial", 7, FontStyle.Regular, GraphicsUnit.Millimeter)
                    sf = Drawing.StringFormat.GenericTypographic
                    lm.DashStyle = Drawing2D.DashStyle.Dash
                    lm.SetLineCap(Drawing2D.LineCap.Flat, Drawing2D.LineCap.ArrowAnchor, Drawing2D.DashCap.Flat)
                    c_cad.CadFormLinea(c_cad.CadPuntoFormDaReale(Me.f_pun.Punto(0).x, Me.f_pun.Punto(0).y), e.PuntoMouse, lm)
                    ps = c_cad.CadPuntoFormDaReale(Me.f_pun.Punto(0).x, Me.f_pun.Punto(0).y)
                    pf = e.PuntoMouse
                    ' The label goes at the pixel midpoint, using integer division: from (100,40)
                    ' to (300,120) it lands at (200,80).
                    pt = New Point((ps.X + pf.X) \ 2, (ps.Y + pf.Y) \ 2)
                    ' The preview measures to the raw mouse point, while the click records the
                    ' snapped point, so the live label can differ from the final measurement.
                    ' DistanzaPuntoPunto2 gives the squared distance, hence the square root; for
                    ' example, 3 by 4 gives 25, which becomes 5.0.
                    d = Math.Sqrt(MideVan.G2d.DistanzaPuntoPunto2(Me.f_pun.Punto(0), e.PuntoReale))
                    c_cad.CadFormTesto(String.Format("{0:N1}", d), load, Brushes.Blue, pt, sf)
                    lm.Dispose()
                    load.Dispose()
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Drops the active tool without running it. The point list and the temporary layer are left as
    ''' they are; FunzAvvia resets the list on the next start.
    ''' </summary>
    Friend Sub FunzAnnulla()
        Me.Cursor = Cursors.Default
        Me.c_cad.Cursor = Cursors.Default
        Me.c_cad.CadTrappolaAttiva = False
        f_funatt = NumeroFunzione.Nessuna
        Me.c_cad.CadFormRidisegna()
    End Sub

    ''' <summary>
    ''' Sorts the corners so the order of clicks does not matter: (50,10) and (20,40) give the
    ''' window x 20 to 50, y 10 to 40.
    ''' </summary>
    Sub ZoomFinestra(ByVal p1 As MideVan.G2dPunto, ByVal p2 As MideVan.G2dPunto)
        Dim x1, x2, y1, y2 As Double
        x1 = Math.Min(p1.x, p2.x)
        x2 = Math.Max(p1.x, p2.x)
        y1 = Math.Min(p1.y, p2.y)
        y2 = Math.Max(p1.y, p2.y)
        Me.c_cad.CadVistaFinestra(x1, y1, x2, y2)
    End Sub
    ''' <summary>
    ''' Coincident points are ignored. Otherwise, a semi-transparent segment is drawn on the
    ''' temporary layer and the distance is shown in a modal box. The layer is cleared after the box
    ''' closes, so the segment is visible only while the message is open.
    ''' </summary>
    Sub MisuraDistanza(ByVal p0 As MideVan.G2dPunto, ByVal p1 As MideVan.G2dPunto)
        Dim d As Double
        Dim ms As MideVan.CadStileTratto
        If MideVan.G2d.DistanzaPuntoPunto2(p0, p1) <= 0 Then Exit Sub

        d = Math.Sqrt(MideVan.G2d.DistanzaPuntoPunto2(p0, p1))
        c_cad.CadLivelli.Attiva("Temporaneo")

        c_cad.CadStili.AttivaStileTratto("Predefinito")
        ms = c_cad.CadStili.AggiungiStileTratto(2, True)
        ms.Tratto.Spessore = 1.5
        c_cad.CadAggiungiSegmento(p0, p1, "", Color.FromArgb(120, 0, 0, 200))
        MessageBox.Show(String.Format("Distanza = {0:N1} cm", d), "valore Distanza misurata", MessageBoxButtons.OK, MessageBoxIcon.Information)
        c_cad.CadSvuotaLivelloAttivo()
    End Sub

#End Region
    '*******+menu funzioni mouse ************


    Private Sub ZoomFinestraToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomFinestraToolStripMenuItem.Click
        FunzAvvia(NumeroFunzione.ZoomFinestra)
    End Sub

    Private Sub MisuraDistanzaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MisuraDistanzaToolStripMenuItem.Click
        FunzAvvia(NumeroFunzione.MisuraDistanza)
    End Sub

    '*******+componete  c_cad ************
    Private Sub c_cad_ISCadMouseClick(ByVal sender As System.Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad.ISCadMouseClick
        ' Every click on the drawing goes to FunzMouseClick, whether or not a tool is active.
        FunzMouseClick(e)
    End Sub
    Private Sub c_cad_ISCadMouseMove(ByVal sender As System.Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad.ISCadMouseMove

        ' Mouse moves are ignored unless a tool is running, because only tools draw previews.
        If f_funatt = NumeroFunzione.Nessuna Then Exit Sub
        Dim s1, s2 As String
        s1 = String.Format("x: {0:N2}", e.PuntoReale.x)
        s2 = String.Format("y: {0:N2}", e.PuntoReale.y)

        FunzMouseMove(e)
    End Sub

    Private Sub SalvaImmagineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalvaImmagineToolStripMenuItem.Click
        Dim b As Bitmap
        SaveFileDialog1.Filter = "File Mensola (*.jpg )|*.jpg|Tutti i file (*.*)|*.*"
        SaveFileDialog1.FilterIndex = 1
        SaveFileDialog1.DefaultExt = "jpg"
        ' As in SalvaImmagineToolStripMenuItem1_Click: not the last .mns or DXF name.
        SaveFileDialog1.InitialDirectory = g_dp.CartellaFile
        SaveFileDialog1.FileName = g_dp.IniFile & "_img"

        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Renders the current drawing to a bitmap, saves it as JPEG under the chosen name, and
            ' releases it.
            b = Me.c_cad.CadImmagineBitmap(800)
            b.Save(SaveFileDialog1.FileName(), Imaging.ImageFormat.Jpeg)
            b.Dispose()

        End If
    End Sub

    Private Sub cms_annulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms_annulla.Click
        ' Cancelling goes through FunzAnnulla, so any partly collected points are never used.
        FunzAnnulla()
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_ferri.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub

        Ridisegna()
    End Sub

    Private Sub cb_quote_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_quote.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub

        ' Copies the checkbox into m_quote before the redraw.
        If cb_quote.Checked = True Then
            m_quote = True
        Else
            m_quote = False
        End If
        Ridisegna()
    End Sub

    Private Sub EsciToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EsciToolStripMenuItem.Click
        Close()
    End Sub

    ''' <summary>
    ''' Creates the 3D view only once and reuses it afterwards. The window is placed over Panel1,
    ''' shifted down by the toolbar height and given the panel's size. Adding it as an owned form
    ''' keeps it tied to this form.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If of_vista3D Is Nothing Then

            of_vista3D = New Vista3D()
            of_vista3D.FormPrincipale = Me
            of_vista3D.Location = New Point(Panel1.Location.X, Panel1.Location.Y + ToolStrip1.Height)
            of_vista3D.Height = Panel1.Height
            of_vista3D.Width = Panel1.Width
            AddOwnedForm(of_vista3D)

        End If

        of_vista3D.Show()

    End Sub

    Private Sub of_vista3D_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles of_vista3D.FormClosed
        ' Releasing the reference on close makes the next request build a new Vista3D instead of
        ' showing a disposed one.
        RemoveOwnedForm(of_vista3D)
        of_vista3D = Nothing
    End Sub

    Private Sub SalvaDXFToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalvaDXFToolStripMenuItem.Click
        Dim ole As MideVan.Cad.OpzEsportaDxf

        ole = New MideVan.Cad.OpzEsportaDxf
        ' Hatch fills are left out of the DXF export, and only the drawing's other entities are
        ' written.
        ole.EsportaRetini = False
        g_dp.ProgSalvaDXF(SaveFileDialog1, c_cad, ole)
    End Sub


    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        Dim obj As DatiGenerali
        obj = New DatiGenerali()
        obj.ShowDialog(Me)
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_nuovo.Click

        ' Cancel is the default button, so pressing Enter keeps the current data.
        If MessageBox.Show("verranno cancellati i dati immessi ed i risultati ottenuti, continuare?", "attenzione", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.OK Then

            ' The flag stays raised for the whole reload, so controls updated by AssegnaValori do
            ' not trigger backups or recalculation.
            m_DisattivaEvento = True

            i3d_OK = False

            GeneraDefault()
            AggiornaValoriMensola()
            AssegnaValori()
            PreparaTuttiILayerDelMinicad(c_cad)
            c_cad.CadImpostaScala(1, 0, 0)

            Ridisegna()

            c_cad.CadVistaOttimizza(20)

            m_DisattivaEvento = False

            ' This runs after the flag is lowered, so the cb_sforzi handler does react to this
            ' change.
            cb_sforzi.Checked = False


            ' A fresh file name is assigned, so the next Save does not overwrite the file that was
            ' previously open.
            g_dp.NomeFile = g_dp.NomeNuovoFile()
            Me.Text = g_dp.IntestazioneProgramma

        End If

    End Sub

    Private Sub NuovoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NuovoToolStripMenuItem.Click

        ' Follows the same reset sequence as ToolStripButton1_Click, including raising the flag
        ' during reload and unchecking cb_sforzi after it is lowered.
        If MessageBox.Show("verranno cancellati i dati immessi ed i risultati ottenuti, continuare?", "attenzione", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.OK Then

            m_DisattivaEvento = True

            i3d_OK = False


            GeneraDefault()
            AggiornaValoriMensola()
            AssegnaValori()
            PreparaTuttiILayerDelMinicad(c_cad)
            c_cad.CadImpostaScala(1, 0, 0)

            Ridisegna()
            c_cad.CadVistaOttimizza(20)

            m_DisattivaEvento = False

            cb_sforzi.Checked = False

            g_dp.NomeFile = g_dp.NomeNuovoFile()
            Me.Text = g_dp.IntestazioneProgramma

        End If


    End Sub

    Private Sub DatiGeneraliToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatiGeneraliToolStripMenuItem.Click
        Dim obj As DatiGenerali
        obj = New DatiGenerali()
        ' Opens the general data dialog modally over this form, the same as
        ' ToolStripButton4_Click.
        obj.ShowDialog(Me)
    End Sub
End Class
