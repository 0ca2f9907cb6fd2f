' Shows the bracket verification results on the main form and wires up the menus that run the
' check, build reports, import data and open the side windows. AvviaVerifica runs Verifica.Forze
' for every load sextet, colours each grid row header red or green from SestettoVerificato_, then
' sets the shared flag clc_verTOT. LabelVerifica later reads the per-sextet clc_ arrays for the
' selected grid row and writes text and colours into the result labels. clc_verTOT acts as a gate:
' the report menus and the results windows refuse to run until it is True. The import handler and
' ApriProponi both end by refreshing values, redrawing and updating these labels.
Imports IS_Mensola.Modulo1_mns
Partial Public Class Principale
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds all six result labels from the clc_ results of the sextet selected in
    ''' CtrGri_carichi. Each check turns its label red when its flag fails and green when it passes.
    ''' </summary>
    Public Sub LabelVerifica()
        ' Every label is first reset to the neutral colour, so a red or green left from an earlier
        ' sextet does not stay on a label whose text is now a Fed warning.
        lb_tgphi.BackColor = Color.FromArgb(255, 192, 192, 255)
        lb_verificaCls.BackColor = Color.FromArgb(255, 192, 192, 255)
        lb_sv.BackColor = Color.FromArgb(255, 192, 192, 255)
        lb_verificaAcc.BackColor = Color.FromArgb(255, 192, 192, 255)
        lb_so.BackColor = Color.FromArgb(255, 192, 192, 255)
        lb_verTot.BackColor = Color.FromArgb(255, 192, 192, 255)

        ' m_sforzi controls whether the five per-sextet labels are visible at all; their text is
        ' still rewritten below even when they are hidden.
        If m_sforzi Then
            lb_tgphi.Visible = True
            lb_verificaCls.Visible = True
            lb_sv.Visible = True
            lb_verificaAcc.Visible = True
            lb_so.Visible = True
        Else
            lb_tgphi.Visible = False
            lb_verificaCls.Visible = False
            lb_sv.Visible = False
            lb_verificaAcc.Visible = False
            lb_so.Visible = False
        End If

        ' The overall label needs a completed verification (clc_verTOT) as well as the m_sforzi
        ' display switch.
        If clc_verTOT And m_sforzi Then
            lb_verTot.Visible = True
        Else
            lb_verTot.Visible = False
        End If


        ' GriSelRig is below zero when no row is selected, so section 0 is used. For example, -1
        ' becomes 0 and the labels show "[sest.1]", because indices are shown 1-based.
        Dim sectCorr As Integer = prc.CtrGri_carichi.GriSelRig
        If sectCorr < 0 Then
            sectCorr = 0
        End If

        ' When the Fed check fails for this sextet, the five labels show only the warning and keep
        ' the neutral colour, since the stresses would rest on a negative tangent.
        If Not clc_FedOk(sectCorr) Then
            ' fed troppo basso (con conseguente tgphi negativa)
            lb_tgphi.Text = "Fed < 0!!"
            lb_verificaCls.Text = "Fed < 0!!"
            lb_verificaAcc.Text = "Fed < 0!!"
            lb_so.Text = "Fed < 0!!"
            lb_sv.Text = "Fed < 0!!"

        Else
            ' TG DI PHI
            lb_tgphi.Text = String.Format("1  <  tg Ø = {0:N2}  <  2.5  [sest." & (sectCorr + 1).ToString & "]", clc_tgphi(sectCorr))
            ' The tangent label's colour comes from the geometry flag clc_geomOk and not from
            ' comparing the shown tg value with 1 and 2.5 here.
            If Not clc_geomOk(sectCorr) Then
                lb_tgphi.BackColor = Color.FromArgb(255, 255, 70, 70)
            Else
                lb_tgphi.BackColor = Color.FromArgb(255, 192, 255, 192)
            End If

            ' VERIFICA DEL CALCESTRUZZO TESA
            Dim str_vrf_cls As String = "VERIFICA CLS :               [sest." _
            & (sectCorr + 1).ToString & "]" _
            & vbCrLf & "- Sigma cls = " & String.Format("{0:N2} daN/cmq", clc_SigP(sectCorr)) _
            & vbCrLf & "- Sig piattina = " & String.Format("{0:N2} daN/cmq", clc_SigPiatt(sectCorr)) _
            & vbCrLf & "- fcd' = " & String.Format("{0:N2} daN/cmq", mt1_cls_fcd_corr)
            lb_verificaCls.Text = str_vrf_cls
            ' The concrete label fails if either the concrete stress check or the plate stress
            ' check fails; both must pass for green.
            If Not clc_clsOk(sectCorr) Or Not clc_clsPiattOk(sectCorr) Then
                lb_verificaCls.BackColor = Color.FromArgb(255, 255, 70, 70)
            Else
                lb_verificaCls.BackColor = Color.FromArgb(255, 192, 255, 192)
            End If

            ' VERIFICA DI RESISTENZA DELL'ACCIAIO
            Dim str_vrf_acc As String = "VERIFICA ACCIAIO :       [sest." _
            & (sectCorr + 1).ToString & "]" _
            & vbCrLf & "- Sigma acc = " & String.Format("{0:N2} daN/cmq", clc_SigT(sectCorr)) _
            & vbCrLf & "- fyd = " & String.Format("{0:N2} daN/cmq", mt1_acc_fyd)
            lb_verificaAcc.Text = str_vrf_acc
            If Not clc_accOk(sectCorr) Then
                lb_verificaAcc.BackColor = Color.FromArgb(255, 255, 70, 70)
            Else
                lb_verificaAcc.BackColor = Color.FromArgb(255, 192, 255, 192)
            End If

            ' VERIFICA STAFFE ORIZZONTALI
            Dim str_vrf_so As String = "VERIFICA Staffe Orizzontali: " & vbCrLf
            ' The horizontal stirrup check reads scalar values that are not indexed by sextet, so
            ' this label gives the same result for every selected row.
            If Not clc_acMin05hc Then
                str_vrf_so &= "- staffe orizzontali non necessarie"
                lb_so.BackColor = Color.FromArgb(255, 192, 255, 192)
            Else
                ' The right side shows the required area as 0.25 of clc_fm_Aa. For example,
                ' clc_fm_Aa = 10 gives 2.5. The colour, though, comes from the flag clc_so_Aamin
                ' and not from this comparison.
                str_vrf_so &= " Aso >= k1 * Afp" & vbCrLf & "- " & Math.Round(clc_so_Aa, 1).ToString & " >= " & Math.Round(0.25 * clc_fm_Aa, 1).ToString
                If Not clc_so_Aamin Then
                    lb_so.BackColor = Color.FromArgb(255, 255, 70, 70)
                Else
                    lb_so.BackColor = Color.FromArgb(255, 192, 255, 192)
                End If
            End If
            lb_so.Text = str_vrf_so

            ' VERIFICA STAFFE VERTICALI
            Dim str_vrf_sv As String = "VERIFICA Staffe Vericali: [sest." & (sectCorr + 1).ToString & "]" & vbCrLf
            ' There are three outcomes: stirrups not needed (green), needed but sv1_presente is
            ' False (red, with Vrd shown), or present and checked by clc_sv_Aamin.
            If Not clc_sv_neces(sectCorr) Then
                str_vrf_sv &= "- staffe verticali non necessarie"
                lb_sv.BackColor = Color.FromArgb(255, 192, 255, 192)
            Else
                If Not sv1_presente Then
                    str_vrf_sv &= "- Inserire Staffe Verticali!" & vbCrLf & "(Vrd = " & Math.Round(clc_Vrd(sectCorr), 1).ToString & ")"
                    lb_sv.BackColor = Color.FromArgb(255, 255, 70, 70)
                Else
                    ' The minimum is shown as 0.5·Fed/fyd. For example, Fed = 8000 daN and fyd =
                    ' 4000 daN/cmq give 1.0, and both sides are rounded to one decimal.
                    str_vrf_sv = str_vrf_sv & " Asv >= k2 * Fed/fyd" & vbCrLf & "- " & Math.Round(clc_sv_Aa, 1).ToString & " >= " & Math.Round(0.5 * cr1_Fed(sectCorr) / mt1_acc_fyd, 1).ToString & vbCrLf
                    str_vrf_sv &= "(Vrd = " & Math.Round(clc_Vrd(sectCorr), 1).ToString & ")"
                    If Not clc_sv_Aamin(sectCorr) Then
                        lb_sv.BackColor = Color.FromArgb(255, 255, 70, 70)
                    Else
                        lb_sv.BackColor = Color.FromArgb(255, 192, 255, 192)
                    End If
                End If
            End If
            lb_sv.Text = str_vrf_sv

        End If

        ' Collects the 1-based numbers of every sextet that fails SestettoVerificato_ into a comma
        ' list. For example, failures at indices 1 and 4 give "2,5". With no failures, or with
        ' cr1_NumSes = 0, the list stays empty and the all-verified message is shown.
        If clc_verTOT Then
            Dim sestNonVerif As String = ""
            For ii As Integer = 0 To cr1_NumSes - 1
                If Not SestettoVerificato_(ii) Then
                    If sestNonVerif = "" Then
                        sestNonVerif &= (ii + 1).ToString
                    Else
                        sestNonVerif &= "," & (ii + 1).ToString
                    End If
                End If
            Next ii

            If sestNonVerif = "" Then
                lb_verTot.Text = "VERIFICA" & vbCrLf & "Tutti i sestetti di carico sono verificati."
                lb_verTot.BackColor = Color.FromArgb(255, 192, 255, 192)
            Else
                lb_verTot.Text = "VERIFICA" & vbCrLf & "indice sestetti Non Verificati: " & sestNonVerif
                lb_verTot.BackColor = Color.FromArgb(255, 255, 70, 70)
            End If
        End If

    End Sub

#Region "Verifiche"
    ''' <summary>
    ''' Runs the force check for each sextet in order, using its Fed and Hed, and colours that
    ''' sextet's grid row header from the result. It then marks the verification as done and forces
    ''' the cb_sforzi checkbox on before redrawing.
    ''' </summary>
    Sub AvviaVerifica(Optional ByVal ridis As Boolean = True)
        For ss As Integer = 0 To cr1_NumSes - 1
            Call Verifica.Forze(Nothing, cr1_Fed(ss), cr1_Hed(ss), ss)
            If Not SestettoVerificato_(ss) Then
                CtrGri_carichi.GriTitoloRighe(ss).ColSfondo = Color.FromArgb(255, 255, 70, 70)
            Else
                CtrGri_carichi.GriTitoloRighe(ss).ColSfondo = Color.FromArgb(255, 192, 255, 192)
            End If
        Next ss
        ' The header lock is set and cleared back to back, so it ends False after the row title
        ' colours above have been assigned.
        CtrGri_carichi.GriBloccaIntestazione = True
        CtrGri_carichi.GriBloccaIntestazione = False

        ' Setting clc_verTOT here is what enables the report menus, the results windows and the
        ' overall label in LabelVerifica.
        Modulo1_mns.clc_verTOT = True
        cb_sforzi.Checked = True
        Me.Ridisegna()
    End Sub
#End Region

#Region "Menu Verifica"
    ''' <summary>
    ''' The check is refused unless CasoUtile finds at least one load case with Fed &gt; 0, as the
    ''' message states. The menu item below follows the same path.
    ''' </summary>
    Private Sub bt_calcola_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_calcola.Click
        If Not CasoUtile() Then
            MessageBox.Show("Non è stato rilevato nemmeno un caso di carico con Fed > 0!!", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Call AvviaVerifica()
    End Sub
    Private Sub VerificaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerificaToolStripMenuItem.Click
        If Not CasoUtile() Then
            MessageBox.Show("Non è stato rilevato nemmeno un caso di carico con Fed > 0!!", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Call AvviaVerifica()
    End Sub
#End Region

#Region "Menu Relazione"

    Private Sub RelazioneDiCalcoloToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RelazioneDiCalcoloToolStripMenuItem.Click
    End Sub
    ''' <summary>
    ''' The complete report needs a finished verification. The chapter flags are set by SceltaCapRel
    ''' before the save call, which receives Relazione.CreaRelazione as the report builder.
    ''' </summary>
    Private Sub CompletaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompletaToolStripMenuItem.Click
        If clc_verTOT Then
            Call SceltaCapRel(TipoRelazione.completa)
            ' The third argument matches rel_copertina in all three report variants: True here,
            ' False for the reduced report, and the flag itself for the custom one.
            g_dp.ProgSalvaRelazione(SaveFileDialog1, AddressOf Relazione.CreaRelazione, True, True, String.Empty)
        Else
            MessageBox.Show("Eseguire prima l'Analisi della Mensola.", "Attenzione", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
    End Sub
    Private Sub RidottaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RidottaToolStripMenuItem.Click
        If clc_verTOT Then
            Call SceltaCapRel(TipoRelazione.ridotta)
            g_dp.ProgSalvaRelazione(SaveFileDialog1, AddressOf Relazione.CreaRelazione, False, True, String.Empty)
        Else
            MessageBox.Show("Eseguire prima l'Analisi della Mensola.", "Attenzione", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
    End Sub
#End Region

#Region "Sfondo"
    ''' <summary>
    ''' These five buttons only change how the current background image of c_cad is laid out; they
    ''' do not load or clear the image.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        c_cad.BackgroundImageLayout = ImageLayout.Center
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        c_cad.BackgroundImageLayout = ImageLayout.None
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        c_cad.BackgroundImageLayout = ImageLayout.Stretch
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        c_cad.BackgroundImageLayout = ImageLayout.Tile
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        c_cad.BackgroundImageLayout = ImageLayout.Zoom
    End Sub
#End Region

#Region "Selezione Capitoli Relazione"
    ''' <summary>
    ''' For the custom report, SceltaCapRel is not called, so whatever the rel_ flags hold after the
    ''' options dialog is used as is. The analysis check comes only after the dialog returns OK.
    ''' </summary>
    Private Sub PeronalizzataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PeronalizzataToolStripMenuItem.Click
        Dim frm As New OPZ_Rel_ridotta()
        frm.ShowDialog(Me)
        ' -- Personalizzata
        If frm.DialogResult = Windows.Forms.DialogResult.OK Then
            If clc_verTOT Then
                g_dp.ProgSalvaRelazione(SaveFileDialog1, AddressOf Relazione.CreaRelazione, rel_copertina, True, String.Empty)
            Else
                MessageBox.Show("Eseguire prima l'Analisi della Mensola.", "Attenzione", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the shared rel_ chapter flags for a report type. The personalizzata case leaves every
    ''' flag unchanged.
    ''' </summary>
    Sub SceltaCapRel(ByVal tr As TipoRelazione)
        Select Case tr
            Case TipoRelazione.completa
                ' -- Relazione completa
                rel_copertina = True
                rel_normativa = True
                rel_unita = True
                rel_materiale = True
                rel_simbologia = True
                rel_geometria = True
                rel_geometria_dis = True
                rel_armatura = True
                rel_ver_lunghezzamensola = True
                rel_ver_sestetti = True
                rel_ver_sestetti_dis = True
                rel_ver_riassunto = True
                rel_ver_sestMax = True

            Case TipoRelazione.ridotta
                ' -- Relazione ridotta
                rel_copertina = False
                rel_normativa = True
                rel_unita = True
                rel_materiale = True
                rel_simbologia = False
                rel_geometria = True
                rel_geometria_dis = False
                rel_armatura = False
                rel_ver_lunghezzamensola = True
                rel_ver_sestetti = False
                rel_ver_sestetti_dis = False
                rel_ver_riassunto = True
                rel_ver_sestMax = True

            Case TipoRelazione.personalizzata
        End Select
    End Sub
#End Region

#Region "SoNDo"

    Private Sub cmb_img_sondo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_img_sondo.SelectedIndexChanged
        ' Index 21 clears the background image; any other index loads an image through
        ' CaricaImmagine.
        If cmb_img_sondo.SelectedIndex = 21 Then
            c_cad.BackgroundImage = Nothing
        Else
            c_cad.BackgroundImage = CaricaImmagine(cmb_img_sondo.SelectedIndex)
        End If
    End Sub
#End Region

#Region "Importa"
    ''' <summary>
    ''' Imports structure data after the options dialog returns OK. It needs the external executable
    ''' in the program folder and the structure file in the working folder. It then reads the file,
    ''' parses the member, load case and geometry-member names, and writes geometry and load cases.
    ''' At the end it refreshes the grid, values and drawing and opens the proposal window.
    ''' </summary>
    Private Sub ImportaDaPrineraToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportaDaPrineraToolStripMenuItem.Click
        Dim frm As New ImpPrinera()
        frm.ShowDialog(Me)

        If frm.DialogResult = Windows.Forms.DialogResult.OK Then

            If Not IO.File.Exists(g_dp.DirProgra & "\prinera.exe") Then
                MessageBox.Show("Funzione eseguibile solo se utenti PrineraWin® di PRIVERIO Prinera srl.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If IO.Directory.GetFiles(g_dp.DirLavoro, "struttur.str", IO.SearchOption.TopDirectoryOnly).Length = 0 Then
                MessageBox.Show("Problema di importazione, assicurarsi di avere il file ""struttur.str"" da cui ricavare le informazioni richieste.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim lgst As New p_leggi3D.LegStr
            ' iErr starts at 1, and the reader and Puntatori3D report failure by leaving it at 0,
            ' which is why each call is followed by an exit on 0.
            Dim iErr As Integer = 1
            lgst.legstr(g_dp.DirLavoro, "struttur.str", iErr, 1, 0)
            If iErr = 0 Then Exit Sub

            ' Both arrays start empty. Each is then replaced by its parse result, or the handler
            ' exits with a message if parsing throws.
            Dim iElemCas(-1), iElemAst(-1) As Integer
            Try
                iElemAst = ElencoAsteDaPrineraPerNome(i3d_NomAstcarTxt)
            Catch ex As Exception
                MessageBox.Show("Reinserire l'elenco delle aste da importare.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            Try
                iElemCas = ElencoCasiDaPrineraPerNome(i3d_NomCasTxt)
            Catch ex As Exception
                MessageBox.Show("Reinserire l'elenco dei casi di carico da importare.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            Try
                ' The geometry member must be a plain integer; any text Integer.Parse rejects
                ' stops the import before anything is written.
                i3d_NomAstGeo = Integer.Parse(i3d_NomAstGeoTxt)
            Catch ex As Exception
                MessageBox.Show("Immettere corettamente il nome dell'asta da cui importare la geometria.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            Dim ElemAsteVet As New MideVan.SdaVetInteri(iElemAst, 0, iElemAst.Length)
            Dim ElemCasVet As New MideVan.SdaVetInteri(iElemCas, 0, iElemCas.Length)

            ' The duplicate removal runs after sorting, so a member list such as 7,3,7 ends as 3,7
            ' with Numero = 2.
            ElemAsteVet.Ordina() '  ordina i valori
            ElemAsteVet.OrdEliminaDoppi() ' Elimina valori doppi
            ElemCasVet.Ordina() '  ordina i valori
            ElemCasVet.OrdEliminaDoppi() ' Elimina valori doppi

            i3d_NroAstCar = ElemAsteVet.Numero
            i3d_NroCas = ElemCasVet.Numero

            ' i3d_NomAstcar and i3d_NomCas must already hold at least the deduplicated count of
            ' entries for these copies.
            For ii As Integer = 0 To i3d_NroAstCar - 1
                i3d_NomAstcar(ii) = ElemAsteVet.Elemento(ii)
            Next ii
            For ii As Integer = 0 To i3d_NroCas - 1
                i3d_NomCas(ii) = ElemCasVet.Elemento(ii)
            Next ii

            ' Scrive dati geometrici in su database 
            Call Puntatori3D(lgst, iErr)
            If iErr = 0 Then Exit Sub
            Call FileImportaDaPrineraGeometria(lgst, i3d_PunAstGeo)

            ' Scrive dati carico massimo asta in su database 
            Call FileImportaDaPrineraCas(iErr)

            ' i3d_OK is raised only after both writes have run, then the grid, the bracket values
            ' and the drawing are rebuilt in that order.
            i3d_OK = True
            Call AggiornaGriglaCarichi()
            Call Modulo1_mns.AggiornaValoriMensola()
            Call AssegnaValori()

            ' RIDISEGNA
            Call Ridisegna()

            ' With i3d_autoPrp set, the proposal dialog is opened off-screen.
            ApriProponi(i3d_autoPrp)

        End If
    End Sub
#End Region

#Region "Proponi..."
    Private Sub ProponiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProponiToolStripMenuItem.Click
        ApriProponi(False)
    End Sub

    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
        ApriProponi(False)
    End Sub
    ''' <summary>
    ''' A backup is created before the proposal dialog opens, whatever the user then chooses. The
    ''' hidden mode places the dialog at -10000,-10000, so it still runs modally but is not seen.
    ''' Only an OK result refreshes values, material text, the drawing, the graphics panel and the
    ''' verification labels.
    ''' </summary>
    Sub ApriProponi(ByVal ProponiNascosto As Boolean)
        BackUpCrea()
        ' PROPONI
        Dim OpzPrp As New Proponi()
        OpzPrp.FormPrincipale = Me
        If ProponiNascosto Then
            OpzPrp.StartPosition = FormStartPosition.Manual
            OpzPrp.Location = New Point(-10000, -10000)
        End If
        If OpzPrp.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Call Modulo1_mns.AggiornaValoriMensola()     ' nuova versione 2.50
            Call AssegnaValori()
            Call TestoMateriali()

            ' RIDISEGNA
            Call Ridisegna()

            CtrPanTendina_OpzGrafiche.PanApri()

            ' menu/toolbar file
            LabelVerifica()

        End If
    End Sub

    Private Sub ManualeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManualeToolStripMenuItem.Click
        g_dp.ApriManualePDF()
    End Sub

#End Region
#Region "Apri Risultati Completo"
    ''' <summary>
    ''' Only one results window is kept in of_risultati. If it already exists it is just shown
    ''' again, and its m_ic keeps the row it was created with. bt_calcola_info instead calls
    ''' AggiornaValori.
    ''' </summary>
    Private Sub RisultatiSingoloSestettoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RisultatiSingoloSestettoToolStripMenuItem.Click
        ' verifica che sia stato eseguito il calcolo degli sforzi
        If Not clc_verTOT Then
            MessageBox.Show("Eseguire prima la verifica", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' -- Se la variabile che punta all'istanza del form Risultati
        ' -- non è valida, ne istanzia una nuova
        If IsNothing(of_risultati) Then
            of_risultati = New RisultatiSestetto()
            of_risultati.FormPrincipale = Me
            of_risultati.m_ic = CtrGri_carichi.GriSelRig
            AddOwnedForm(of_risultati)
        End If

        ' -- apre la finestra mandandola in primo piano
        of_risultati.Show()
    End Sub
    ''' <summary>
    ''' Clearing the reference on close makes the next open create a fresh window, which picks up
    ''' the selected grid row at that time.
    ''' </summary>
    Private Sub of_risultati_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles of_risultati.FormClosed
        RemoveOwnedForm(of_risultati)
        of_risultati = Nothing
        Call FunzChiudi()
    End Sub
#End Region

#Region "competenza analisi progetto"

    Private Sub ApriToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApriToolStripMenuItem1.Click
        ' verifica che sia stato eseguito il calcolo degli sforzi
        If Not clc_verTOT Then
            MessageBox.Show("Eseguire prima la verifica", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' -- Se la variabile che punta all'istanza del form Risultati
        ' -- non è valida, ne istanzia una nuova
        If IsNothing(of_risultati) Then
            of_risultati = New RisultatiSestetto()
            of_risultati.FormPrincipale = Me
            of_risultati.m_ic = CtrGri_carichi.GriSelRig
            AddOwnedForm(of_risultati)
        End If

        ' -- apre la finestra mandandola in primo piano
        of_risultati.Show()
    End Sub

    ''' <summary>
    ''' Unlike the menu entries, this button also refreshes an existing results window with the
    ''' currently selected row through AggiornaValori before showing it.
    ''' </summary>
    Private Sub bt_calcola_info_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_calcola_info.Click
        'apri form informazioni puntuali
        If Not clc_verTOT Then
            MessageBox.Show("Eseguire prima la verifica", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        If IsNothing(of_risultati) Then
            of_risultati = New RisultatiSestetto()
            of_risultati.FormPrincipale = Me
            of_risultati.m_ic = CtrGri_carichi.GriSelRig
            AddOwnedForm(of_risultati)
        Else
            of_risultati.AggiornaValori(CtrGri_carichi.GriSelRig)
        End If

        of_risultati.Show()
    End Sub

#End Region

#Region "Assistenza"
    Private Sub InvioFilePerAssistenzaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InvioFilePerAssistenzaToolStripMenuItem.Click
        ' The assistance dialog receives SalvaApriImporta.FileSalva as the routine that saves the
        ' current project.
        g_dp.ApriInvioEMailPerAssistenza(Me, SaveFileDialog1, AddressOf SalvaApriImporta.FileSalva)
    End Sub
#End Region
    ''' <summary>
    ''' Nessuna takes 0 by default, and the other two members have the explicit values 10 and 20.
    ''' </summary>
    Friend Enum NumeroFunzione
        Nessuna
        ZoomFinestra = 10
        MisuraDistanza = 20
    End Enum
    ''' <summary>
    ''' These are the report kinds chosen in SceltaCapRel: completa and ridotta set fixed chapter
    ''' flags, and personalizzata leaves them unchanged.
    ''' </summary>
    Public Enum TipoRelazione
        completa
        ridotta
        personalizzata
    End Enum


End Class
