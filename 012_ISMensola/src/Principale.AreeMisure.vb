' The form loads and edits the dimensions of a bracket (mensola). It checks each value typed into
' the numeric fields against a range, stores it in the shared gm1_ fields, recalculates and
' redraws the mini-CAD. Focus on a field highlights the matching area of the single or double
' image map, and a click on an area focuses the matching field. The m_DisattivaEvento flag keeps
' the handlers from reacting while values are set in code. BackUpCrea is always called before a
' stored value changes, and clc_verTOT is cleared because every change voids the last
' verification.
Imports MideVan
Imports p_leggi3D
Imports Sforzi

Partial Public Class Principale
    Inherits System.Windows.Forms.Form

#Region " GESTIONE FORM "


    ''' <summary>
    ''' Startup order matters. Unit indices are set first, then events are suppressed while
    ''' defaults, grids and values load. The CAD layers are prepared before the first Ridisegna, the
    ''' image combo is filled, events are turned back on, and only then do the licence and demo
    ''' checks run.
    ''' </summary>
    Private Sub Principale_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Every length field gets the same unit index, taken from the Lunghezze category of
        ' g_dp.UnitaMisura, so it shows values in the current length unit.
        c_B.NumIndiceUnita = g_dp.UnitaMisura.indiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_d.NumIndiceUnita = g_dp.UnitaMisura.indiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_F.NumIndiceUnita = g_dp.UnitaMisura.indiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_fer_coprif.NumIndiceUnita = g_dp.UnitaMisura.indiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_fer_stforizz_passo.NumIndiceUnita = g_dp.UnitaMisura.indiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_fer_stfvert_passo.NumIndiceUnita = g_dp.UnitaMisura.indiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_Hi.NumIndiceUnita = g_dp.UnitaMisura.indiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_Hs.NumIndiceUnita = g_dp.UnitaMisura.indiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_largPiastr.NumIndiceUnita = g_dp.UnitaMisura.indiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_spessPiastr.NumIndiceUnita = g_dp.UnitaMisura.indiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_S1.NumIndiceUnita = g_dp.UnitaMisura.indiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_S2.NumIndiceUnita = g_dp.UnitaMisura.indiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_fer_princ_l0.NumIndiceUnita = g_dp.UnitaMisura.indiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)

        ' While this flag is True, the ISNumTextChanging and CheckedChanged handlers exit at once.
        ' So the defaults written below create no backups, do not clear clc_verTOT and do not
        ' trigger repeated redraws.
        m_DisattivaEvento = True
        GeneraDefault()
        TestoMateriali()
        AggiornaGriglaCarichi()
        AggiornaValoriMensola()
        AssegnaValori()
        ' The layers must exist before Ridisegna, because Ridisegna activates the layers Mensola,
        ' Sforzi and Ferri by name.
        Modulo1_mns.PreparaTuttiILayerDelMinicad(c_cad)
        c_cad.CadImpostaScala(1, 0, 0)
        Ridisegna()
        c_cad.CadVistaOttimizza()

        cmb_img_sondo.BeginUpdate()
        cmb_img_sondo.Items.Clear()
        ' The loop adds 21 named entries at indices 0 to 20, and the Items.Add after the loop puts
        ' one more entry at index 21.
        For app As Integer = 0 To 20
            Dim nome As String = ""
            Select Case app
                Case 0 : nome = "mideVan"
                Case 1 : nome = "Mole 1"
                Case 2 : nome = "Mole 2"
                Case 3 : nome = "Mole 3"
                Case 4 : nome = "mare"
                Case 5 : nome = "malta"
                Case 6 : nome = "sassi"
                Case 7 : nome = "prato"
                Case 8 : nome = "plastica"
                Case 9 : nome = "onde 1"
                Case 10 : nome = "onde 2"
                Case 11 : nome = "tovaglia"
                Case 12 : nome = "trifogli"
                Case 13 : nome = "bolle"
                Case 14 : nome = "bucciato"
                Case 15 : nome = "sabbia"
                Case 16 : nome = "legno"
                Case 17 : nome = "vortice"
                Case 18 : nome = "ingranaggi"
                Case 19 : nome = "puzzle"
                Case 20 : nome = "shock blu"
                Case 21 : nome = "nessuna"
            End Select
            cmb_img_sondo.Items.Add(nome)
        Next
        cmb_img_sondo.Items.Add("Nessuna")
        cmb_img_sondo.EndUpdate()
        ' Index 0 is selected while events are still suppressed, so any selection handler that
        ' checks the flag ignores this first choice.
        cmb_img_sondo.SelectedIndex = 0

        ' Events are turned back on before activation and auto-open, so any later change is
        ' handled normally.
        m_DisattivaEvento = False

        AttivazioneChiave()

        ' In demo mode the activation dialog is shown modally. Cancel closes the form. OK
        ' announces the activation and tries to start a new instance before closing. Any other
        ' result lets loading go on as a demo.
        If g_dp.DemoAttiva Then

            Dim risp As DialogResult

            ' Visualizzo il form di attivazione
            Dim fric As New Attivazione
            risp = fric.ShowDialog(Me)

            If risp = Windows.Forms.DialogResult.Cancel Then
                'comando esci dall'applicazione
                Me.Close()
                Exit Sub

            ElseIf risp = Windows.Forms.DialogResult.OK Then
                ' Attivato correttamente
                MessageBox.Show("IS Mensola attivato correttamente! Il programma verrà riavviato automaticamente.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' If a new instance cannot be started, a second message asks the user to restart
                ' by hand; the form closes either way.
                If Not App.AvviaNuovaIstanza() Then
                    MessageBox.Show("IS Mensola attivato correttamente! Si consiglia di riavviare il programma.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Me.Close()
                Exit Sub
            End If
        End If

        ' The auto-open flag is passed straight to ApriProponi, so that call only ever gets True
        ' here.
        If i3d_autoPrp Then
            ApriProponi(i3d_autoPrp)
        End If



    End Sub

    ''' <summary>
    ''' Maps an index to an embedded resource name and decodes it with embedded colour management
    ''' on. For example, ind 5 gives IS_Mensola.6.gif and ind 12 gives the .tif. Any index outside 0
    ''' to 20, negative ones included, falls back to IS_Mensola.1.jpg. If the resource name is not
    ''' in the assembly, the stream is Nothing and Image.FromStream throws.
    ''' </summary>
    Public Function CaricaImmagine(ByVal ind As Integer) As Image
        Dim myAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim file As String = ""
        Select Case ind
            Case 0 : file = "IS_Mensola.1.jpg"
            Case 1 : file = "IS_Mensola.2.jpg"
            Case 2 : file = "IS_Mensola.3.jpg"
            Case 3 : file = "IS_Mensola.4.jpg"
            Case 4 : file = "IS_Mensola.5.jpg"
            Case 5 : file = "IS_Mensola.6.gif"
            Case 6 : file = "IS_Mensola.7.jpg"
            Case 7 : file = "IS_Mensola.8.gif"
            Case 8 : file = "IS_Mensola.9.jpg"
            Case 9 : file = "IS_Mensola.10.jpg"
            Case 10 : file = "IS_Mensola.11.jpg"
            Case 11 : file = "IS_Mensola.12.jpg"
            Case 12 : file = "IS_Mensola.13.tif"
            Case 13 : file = "IS_Mensola.14.gif"
            Case 14 : file = "IS_Mensola.15.bmp"
            Case 15 : file = "IS_Mensola.16.jpg"
            Case 16 : file = "IS_Mensola.17.jpg"
            Case 17 : file = "IS_Mensola.18.jpg"
            Case 18 : file = "IS_Mensola.19.jpg"
            Case 19 : file = "IS_Mensola.20.jpg"
            Case 20 : file = "IS_Mensola.21.jpg"
            Case Else : file = "IS_Mensola.1.jpg"
        End Select
        Dim imgStream As IO.Stream
        imgStream = myAssembly.GetManifestResourceStream(file)
        Return Image.FromStream(imgStream, True)
    End Function

#End Region

#Region " GESTIONE AREE e MISURE IMMAGINI "

    ''' <summary>
    ''' First all nine areas of map 1 go back to Normale and both load-grid header colours are
    ''' reset, so only one thing is ever highlighted. Then the clicked area is handled. A dimension
    ''' area selects the text of its numeric field and focuses it, and the field's Enter handler
    ''' re-highlights the area. Fv and Hc have no numeric field, so column 0 or 1 of the load grid
    ''' turns PaleGreen instead.
    ''' </summary>
    Private Sub CtrPanMappaImmagine1_ISPanMouseClick(ByVal sender As Object, ByVal e As MideVan.CtrPanMappaImmagine.ISPanMouseClickEventArgs) Handles CtrPanMappaImmagine1.ISPanMouseClick

        CtrPanMappaImmagine1.PanAssegnaStato("Hs", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        CtrPanMappaImmagine1.PanAssegnaStato("F", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        CtrPanMappaImmagine1.PanAssegnaStato("d", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        CtrPanMappaImmagine1.PanAssegnaStato("S1", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        CtrPanMappaImmagine1.PanAssegnaStato("S2", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        CtrPanMappaImmagine1.PanAssegnaStato("B", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        CtrPanMappaImmagine1.PanAssegnaStato("Hi", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        CtrPanMappaImmagine1.PanAssegnaStato("Fv", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        CtrPanMappaImmagine1.PanAssegnaStato("Hc", MideVan.CtrPanMappaImmagine.StatoArea.Normale)

        CtrGri_carichi.GriTitoloColonne.Item(0).ColSfondo = Color.FromKnownColor(KnownColor.Control)
        CtrGri_carichi.GriTitoloColonne.Item(1).ColSfondo = Color.FromKnownColor(KnownColor.Control)
        Select Case e.Nome
            Case "Hs" : c_Hs.NumSelezionaTutto() : c_Hs.Focus()
            Case "F" : c_F.NumSelezionaTutto() : c_F.Focus()
            Case "d" : c_d.NumSelezionaTutto() : c_d.Focus()
            Case "S1" : c_S1.NumSelezionaTutto() : c_S1.Focus()
            Case "S2" : c_S2.NumSelezionaTutto() : c_S2.Focus()
            Case "B" : c_B.NumSelezionaTutto() : c_B.Focus()
            Case "Hi" : c_Hi.NumSelezionaTutto() : c_Hi.Focus()
            Case "Fv" : CtrGri_carichi.GriTitoloColonne.Item(0).ColSfondo = Color.PaleGreen
            Case "Hc" : CtrGri_carichi.GriTitoloColonne.Item(1).ColSfondo = Color.PaleGreen
        End Select

    End Sub

    ''' <summary>
    ''' Focus handlers for d, B, F, Hi, Hs, S1 and S2 all work the same way. gm1_MensDoppia picks
    ''' the image map: map 2 for a double bracket, map 1 for a single one. The Leave handler puts
    ''' the same area back to Normale on the same map.
    ''' </summary>
    Private Sub c_sing_d_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_d.Enter
        If gm1_MensDoppia Then
            CtrPanMappaImmagine2.PanAssegnaStato("d", MideVan.CtrPanMappaImmagine.StatoArea.Attiva)
        Else
            CtrPanMappaImmagine1.PanAssegnaStato("d", MideVan.CtrPanMappaImmagine.StatoArea.Attiva)
        End If
    End Sub
    ''' <summary>
    ''' d must lie strictly between half the plate width and F minus half the plate width, so the
    ''' plate fits inside F. For example, pt1_larg = 20 and gm1_F = 100 allow 10 &lt; d &lt; 90, so
    ''' 10 and 90 are both refused. An accepted value is stored in gm1_ac. A refused value sets
    ''' ConsentiModifica False and leaves the stored value as it was.
    ''' </summary>
    Private Sub c_sing_d_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_d.ISNumTextChanging

        If m_DisattivaEvento Then Exit Sub

        If (e.ValoreNuovo > pt1_larg * 0.5) And e.ValoreNuovo < gm1_F - pt1_larg * 0.5 Then
            e.ConsentiModifica = True
            ' The backup is taken before the field changes, so it holds the previous state.
            ' Clearing clc_verTOT makes Ridisegna hide bt_calcola_info until a new calculation is
            ' done.
            BackUpCrea()
            clc_verTOT = False
            gm1_ac = e.ValoreNuovo
            AggiornaValoriMensola()
            Ridisegna()
        Else
            e.ConsentiModifica = False
        End If

    End Sub
    Private Sub c_sing_d_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_d.Leave
        If gm1_MensDoppia Then
            CtrPanMappaImmagine2.PanAssegnaStato("d", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        Else
            CtrPanMappaImmagine1.PanAssegnaStato("d", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        End If
    End Sub
    Private Sub c_sing_B_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_B.Enter
        If gm1_MensDoppia Then
            CtrPanMappaImmagine2.PanAssegnaStato("B", MideVan.CtrPanMappaImmagine.StatoArea.Attiva)
        Else
            CtrPanMappaImmagine1.PanAssegnaStato("B", MideVan.CtrPanMappaImmagine.StatoArea.Attiva)
        End If
    End Sub
    Private Sub c_sing_B_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_B.ISNumTextChanging

        If m_DisattivaEvento Then Exit Sub

        ' B is accepted for 10 < B ≤ 200, so 10 is refused and 200 is accepted.
        If e.ValoreNuovo > 10 And e.ValoreNuovo <= 200 Then
            e.ConsentiModifica = True
            BackUpCrea()
            clc_verTOT = False
            gm1_B = e.ValoreNuovo
            AggiornaValoriMensola()
            Ridisegna()
        Else
            e.ConsentiModifica = False
        End If

    End Sub
    Private Sub c_sing_B_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_B.Leave
        If gm1_MensDoppia Then
            CtrPanMappaImmagine2.PanAssegnaStato("B", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        Else
            CtrPanMappaImmagine1.PanAssegnaStato("B", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        End If
    End Sub
    Private Sub c_sing_F_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_F.Enter
        If gm1_MensDoppia Then
            CtrPanMappaImmagine2.PanAssegnaStato("F", MideVan.CtrPanMappaImmagine.StatoArea.Attiva)
        Else
            CtrPanMappaImmagine1.PanAssegnaStato("F", MideVan.CtrPanMappaImmagine.StatoArea.Attiva)
        End If
    End Sub
    Private Sub c_sing_F_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_F.ISNumTextChanging

        If m_DisattivaEvento Then Exit Sub

        ' F has only an upper bound (≤ 250). The d range above reads gm1_F at the moment d is
        ' edited.
        If e.ValoreNuovo <= 250 Then
            e.ConsentiModifica = True
            BackUpCrea()
            clc_verTOT = False
            gm1_F = e.ValoreNuovo
            AggiornaValoriMensola()
            Ridisegna()
        Else
            e.ConsentiModifica = False
        End If

    End Sub
    Private Sub c_sing_F_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_F.Leave
        If gm1_MensDoppia Then
            CtrPanMappaImmagine2.PanAssegnaStato("F", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        Else
            CtrPanMappaImmagine1.PanAssegnaStato("F", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        End If
    End Sub
    Private Sub c_sing_Hi_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_Hi.Enter
        If gm1_MensDoppia Then
            CtrPanMappaImmagine2.PanAssegnaStato("Hi", MideVan.CtrPanMappaImmagine.StatoArea.Attiva)
        Else
            CtrPanMappaImmagine1.PanAssegnaStato("Hi", MideVan.CtrPanMappaImmagine.StatoArea.Attiva)
        End If
    End Sub
    Private Sub c_sing_Hi_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_Hi.ISNumTextChanging

        If m_DisattivaEvento Then Exit Sub

        ' Hi must be over 10 and below the sum of Hs and F. For example, Hs = 50 and F = 30 accept
        ' values up to just below 80.
        If e.ValoreNuovo > 10 And e.ValoreNuovo < gm1_Hs + gm1_F Then
            e.ConsentiModifica = True
            BackUpCrea()
            clc_verTOT = False
            gm1_Hi = e.ValoreNuovo
            AggiornaValoriMensola()
            Ridisegna()
        Else
            e.ConsentiModifica = False
        End If

    End Sub
    Private Sub c_sing_Hi_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_Hi.Leave
        If gm1_MensDoppia Then
            CtrPanMappaImmagine2.PanAssegnaStato("Hi", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        Else
            CtrPanMappaImmagine1.PanAssegnaStato("Hi", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        End If
    End Sub
    Private Sub c_sing_Hs_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_Hs.Enter
        If gm1_MensDoppia Then
            CtrPanMappaImmagine2.PanAssegnaStato("Hs", MideVan.CtrPanMappaImmagine.StatoArea.Attiva)
        Else
            CtrPanMappaImmagine1.PanAssegnaStato("Hs", MideVan.CtrPanMappaImmagine.StatoArea.Attiva)
        End If
    End Sub
    Private Sub c_sing_Hs_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_Hs.ISNumTextChanging

        If m_DisattivaEvento Then Exit Sub

        ' Hs uses the same bounds as B: 10 < Hs ≤ 200.
        If e.ValoreNuovo > 10 And e.ValoreNuovo <= 200 Then
            e.ConsentiModifica = True
            BackUpCrea()
            clc_verTOT = False
            gm1_Hs = e.ValoreNuovo
            AggiornaValoriMensola()
            Ridisegna()
        Else
            e.ConsentiModifica = False
        End If

    End Sub
    Private Sub c_sing_Hs_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_Hs.Leave
        If gm1_MensDoppia Then
            CtrPanMappaImmagine2.PanAssegnaStato("Hs", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        Else
            CtrPanMappaImmagine1.PanAssegnaStato("Hs", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        End If
    End Sub
    Private Sub c_sing_S1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_S1.Enter
        If gm1_MensDoppia Then
            CtrPanMappaImmagine2.PanAssegnaStato("S1", MideVan.CtrPanMappaImmagine.StatoArea.Attiva)
        Else
            CtrPanMappaImmagine1.PanAssegnaStato("S1", MideVan.CtrPanMappaImmagine.StatoArea.Attiva)
        End If
    End Sub
    Private Sub c_sing_S1_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_S1.ISNumTextChanging

        If m_DisattivaEvento Then Exit Sub

        ' S1 must be strictly positive and at most 400, so 0 is refused.
        If e.ValoreNuovo > 0 And e.ValoreNuovo < 401 Then
            e.ConsentiModifica = True
            BackUpCrea()
            clc_verTOT = False
            gm1_S1 = e.ValoreNuovo
            AggiornaValoriMensola()
            Ridisegna()
        Else
            e.ConsentiModifica = False
        End If

    End Sub
    Private Sub c_sing_S1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_S1.Leave
        If gm1_MensDoppia Then
            CtrPanMappaImmagine2.PanAssegnaStato("S1", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        Else
            CtrPanMappaImmagine1.PanAssegnaStato("S1", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        End If
    End Sub
    Private Sub c_sing_S2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_S2.Enter
        If gm1_MensDoppia Then
            CtrPanMappaImmagine2.PanAssegnaStato("S2", MideVan.CtrPanMappaImmagine.StatoArea.Attiva)
        Else
            CtrPanMappaImmagine1.PanAssegnaStato("S2", MideVan.CtrPanMappaImmagine.StatoArea.Attiva)
        End If
    End Sub
    Private Sub c_sing_S2_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_S2.ISNumTextChanging

        If m_DisattivaEvento Then Exit Sub

        ' S2 differs from S1: 0 is accepted here, and the upper limit is below 200.
        If e.ValoreNuovo >= 0 And e.ValoreNuovo < 200 Then
            e.ConsentiModifica = True
            BackUpCrea()
            clc_verTOT = False
            gm1_S2 = e.ValoreNuovo
            AggiornaValoriMensola()
            Ridisegna()
        Else
            e.ConsentiModifica = False
        End If

    End Sub
    Private Sub c_sing_S2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_S2.Leave
        If gm1_MensDoppia Then
            CtrPanMappaImmagine2.PanAssegnaStato("S2", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        Else
            CtrPanMappaImmagine1.PanAssegnaStato("S2", MideVan.CtrPanMappaImmagine.StatoArea.Normale)
        End If
    End Sub

    ''' <summary>
    ''' Tab 0 sets a single bracket and tab 1 a double one; any other index leaves gm1_MensDoppia
    ''' unchanged. The flag also decides which image map the focus handlers highlight. The view is
    ''' refitted after the redraw because the drawing's extent changes with the bracket type.
    ''' </summary>
    Private Sub Tab_mensole_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tab_mensole.SelectedIndexChanged

        BackUpCrea()
        clc_verTOT = False

        Select Case Tab_mensole.SelectedIndex
            Case 0
                gm1_MensDoppia = False
                lb_tipomensola.Text = "Mensola Singola"

            Case 1
                gm1_MensDoppia = True
                lb_tipomensola.Text = "Mensola Doppia"
        End Select

        AggiornaValoriMensola()
        Ridisegna()
        c_cad.CadVistaOttimizza()

    End Sub

#End Region

#Region " DISEGNI VARI "

    ''' <summary>
    ''' Rebuilds the whole drawing from the shared values. Layers and styles are emptied and
    ''' painting is paused. The Mensola, Sforzi and Ferri layers are filled in that order, then
    ''' painting resumes and the labels, the 3D view and the calculation button are updated.
    ''' </summary>
    Public Sub Ridisegna()

        c_cad.CadSvuotaLivelliEStili()
        c_cad.CadSospendiDisegno = True

        c_cad.CadLivelli.Attiva("Mensola")
        ' The fill comes from the first checked radio button. If none of the three is checked,
        ' Vuoto is used. Elevation and plan always get the same fill.
        If rb_mens_cls.Checked Then
            DisegnaMensola(c_cad, Tipo_Riempimento.Cls, False)
            DisegnaMensolaPianta(c_cad, Tipo_Riempimento.Cls)
        ElseIf rb_mens_diag.Checked Then
            DisegnaMensola(c_cad, Tipo_Riempimento.Dagonali, False)
            DisegnaMensolaPianta(c_cad, Tipo_Riempimento.Dagonali)
        ElseIf rb_mens_gradiente.Checked Then
            DisegnaMensola(c_cad, Tipo_Riempimento.Gradiente, False)
            DisegnaMensolaPianta(c_cad, Tipo_Riempimento.Gradiente)
        Else
            DisegnaMensola(c_cad, Tipo_Riempimento.Vuoto, False)
            DisegnaMensolaPianta(c_cad, Tipo_Riempimento.Vuoto)
        End If

        ' The selected load-grid row picks the load case. No selection (a negative index) falls
        ' back to row 0, and the same j indexes cr1_Fed and cr1_Hed below.
        Dim j As Integer = prc.CtrGri_carichi.GriSelRig
        If j < 0 Then j = 0
        DisegnaCarichi(c_cad, m_sforzi, j, False)

        If m_quote Then DisegnaQuoteMensola(c_cad, 2.5F, True)

        ' Hatch style 0 is reset so the force arrows on the Sforzi layer do not take the hatch
        ' left by the bracket drawing.
        c_cad.CadStili.AttivaStileRetino(0)
        c_cad.CadLivelli.Attiva("Sforzi")
        If m_sforzi Then
            Dim F As Double = cr1_Fed(j)
            Dim H As Double = cr1_Hed(j)
            Forze(c_cad, F, H, j)
        End If

        c_cad.CadLivelli.Attiva("Ferri")
        If cb_ferri.Checked Then
            If rb_fer_assi.Checked Then
                DisegnaFerri(c_cad, Tipo_Riempimento_ferri.Assi)
            Else
                DisegnaFerri(c_cad, Tipo_Riempimento_ferri.Colore)
            End If
        End If

        ' Painting resumes only after every layer is filled, so the CAD never shows a half-built
        ' drawing.
        c_cad.CadSospendiDisegno = False

        LabelVerifica()

        ' The 3D view is refreshed only when it exists, that is, when it has been opened.
        If of_vista3D Is Nothing Then

        Else
            of_vista3D.Ridisegna3D()
        End If

        ' The info button is shown only while clc_verTOT is True. Any accepted edit or tab change
        ' sets it False before this redraw.
        If clc_verTOT Then
            bt_calcola_info.Visible = True
        Else
            bt_calcola_info.Visible = False
        End If


    End Sub

    ''' <summary>
    ''' Changing the selected fill raises CheckedChanged on both the button that is cleared and the
    ''' one that is checked, so Ridisegna runs twice. Both runs read the same final radio state.
    ''' </summary>
    Private Sub rb_mens_gradiente_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_mens_gradiente.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        Ridisegna()
    End Sub

    Private Sub rb_mens_cls_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_mens_cls.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        Ridisegna()
    End Sub

    Private Sub rb_mens_diag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_mens_diag.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        Ridisegna()
    End Sub

    Private Sub rb_mens_vuoto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_mens_vuoto.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        Ridisegna()
    End Sub

    ''' <summary>
    ''' Uses the same fill selection as Ridisegna but draws only the elevation. It activates no
    ''' named layer and draws no plan, loads, bars or 3D view.
    ''' </summary>
    Public Sub SceltaDisMens()

        c_cad.CadSvuotaLivelliEStili()
        c_cad.CadSospendiDisegno = True
        If rb_mens_cls.Checked Then
            DisegnaMensola(c_cad, Tipo_Riempimento.Cls, False)
        ElseIf rb_mens_diag.Checked Then
            DisegnaMensola(c_cad, Tipo_Riempimento.Dagonali, False)
        ElseIf rb_mens_gradiente.Checked Then
            DisegnaMensola(c_cad, Tipo_Riempimento.Gradiente, False)
        Else
            DisegnaMensola(c_cad, Tipo_Riempimento.Vuoto, False)
        End If
        c_cad.CadSospendiDisegno = False

    End Sub

#End Region

#Region " LAYER STILO e QUOTE "

    ''' <summary>
    ''' Fits the view to the current drawing, as Load and the tab change do after redrawing.
    ''' </summary>
    Private Sub OttimizzaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OttimizzaToolStripMenuItem.Click
        c_cad.CadVistaOttimizza()
    End Sub

#End Region

#Region "comandi griglia"

    ''' <summary>
    ''' For a double bracket, both the Fvdx and Fvsx areas of map 2 are activated; for a single
    ''' bracket, only Fv on map 1.
    ''' </summary>
    Private Sub c_Fvmax_Enter(ByVal sender As Object, ByVal e As EventArgs)
        If gm1_MensDoppia Then
            CtrPanMappaImmagine2.PanAssegnaStato("Fvdx", MideVan.CtrPanMappaImmagine.StatoArea.Attiva)
            CtrPanMappaImmagine2.PanAssegnaStato("Fvsx", MideVan.CtrPanMappaImmagine.StatoArea.Attiva)
        Else
            CtrPanMappaImmagine1.PanAssegnaStato("Fv", MideVan.CtrPanMappaImmagine.StatoArea.Attiva)
        End If
    End Sub

#End Region

End Class
