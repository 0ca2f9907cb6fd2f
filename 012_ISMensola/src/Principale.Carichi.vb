' Handles the main form's toolbar and menu commands: image, DXF and project export, the materials
' dialog, the 3D and results windows, the report and undo. The load cases live in the parallel
' arrays cr1_Fed, cr1_Hed and cr1_Desc, with cr1_NumSes as the count, and the grid CtrGri_carichi
' mirrors them through AggiornaGriglaCarichi. Any change to loads or materials sets clc_verTOT to
' False, and the results window and the report both refuse to open until it is True again. Undo
' keeps up to 30 temporary project files in bk_nomefile: BackUpCrea pushes a file and
' BackUpRipristina pops the newest one.
Imports MideVan
Imports System.IO

Partial Public Class Principale
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Writes the current CAD drawing to a JPEG file chosen by the user; nothing is written if the
    ''' dialog is cancelled.
    ''' </summary>
    Private Sub SalvaImmagineToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalvaImmagineToolStripMenuItem1.Click
        With SaveFileDialog1
            .Filter = "File Mensola (*.jpg )|*.jpg|Tutti i file (*.*)|*.*"
            .FilterIndex = 1
            .DefaultExt = "jpg"
            ' The dialog is shared with the .mns and DXF files: without a name of its own it
            ' proposes the last one, so an image would overwrite the project. Named as the
            ' program's DXF export names its drawing (App.ImpostaSalvaJpg's convention).
            .InitialDirectory = g_dp.CartellaFile
            .FileName = g_dp.IniFile & "_img"
        End With
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The bitmap is disposed right after saving so its GDI resources are freed without
            ' waiting for garbage collection.
            Dim bmp As Bitmap = c_cad.CadImmagineBitmap(800)
            bmp.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Jpeg)
            bmp.Dispose()
        End If
    End Sub

    Private Sub SalvaDXFToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalvaDXFToolStripMenuItem1.Click
        Dim opz As New Cad.OpzEsportaDxf
        ' Only EsportaRetini is changed from the option defaults for this export; the dialog and
        ' file writing are left to ProgSalvaDXF.
        opz.EsportaRetini = False
        g_dp.ProgSalvaDXF(SaveFileDialog1, c_cad, opz)
    End Sub

    Private Sub CopiaImmagineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopiaImmagineToolStripMenuItem.Click
        c_cad.CadAppuntiCopiaTutto()
    End Sub

    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
        ' The project is saved through SalvaApriImporta.FileSalva, the same writer used for undo
        ' snapshots in BackUpCrea.
        g_dp.ProgSalvaFileConNome(SaveFileDialog1, AddressOf SalvaApriImporta.FileSalva, False)
        ' The title is rebuilt after saving because the project may now have a new file name.
        Me.Text = g_dp.IntestazioneProgramma()
    End Sub

    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
        ' The Then branch is empty on purpose: only a False result from AvviaCalcolatrice needs
        ' handling, with a warning.
        If App.AvviaCalcolatrice Then
        Else
            MessageBox.Show("Riscontrati problemi nell'aprire la calcolatrice di Windows ®", "Attenzione", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        ' The chosen colour goes to the CAD background and, when the 3D window exists, to its
        ' c_dirX control too, so both views match.
        If Me.ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            c_cad.CadColoreSfondo = Me.ColorDialog1.Color
            If of_vista3D Is Nothing = False Then of_vista3D.c_dirX.BackColor = Me.ColorDialog1.Color
        End If
    End Sub

    ''' <summary>
    ''' Any material edit invalidates the verification, so clc_verTOT is cleared before the labels
    ''' and drawing are refreshed.
    ''' </summary>
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        Dim F_mat As New Materiali
        F_mat.ShowDialog(Me)
        clc_verTOT = False
        TestoMateriali()
        Ridisegna()
    End Sub

    ''' <summary>
    ''' Same sequence as the toolbar button: materials dialog, clear the verification flag, refresh
    ''' the material labels, redraw.
    ''' </summary>
    Private Sub MaterialiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaterialiToolStripMenuItem.Click
        Dim F_mat As New Materiali
        F_mat.ShowDialog(Me)
        clc_verTOT = False
        TestoMateriali()
        Ridisegna()
    End Sub

    Private Sub ContattiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        g_dp.ApriInformazioni("Verifica di mensole tozze agli Stali Limite Ultimi secondo EuroCodice 2(aprile 2006).", Me)

    End Sub


    ''' <summary>
    ''' Shows the current concrete and steel descriptions in the two labels; called after the
    ''' materials dialog closes.
    ''' </summary>
    Public Sub TestoMateriali()
        lb_tipo_cls.Text = mt1_cls_descr
        lb_tipo_acc.Text = mt1_acc_descr
    End Sub

#Region "carichi"

    ''' <summary>
    ''' Syncs the load grid with cr1_NumSes and the cr1_ arrays; the grid is slightly wider from
    ''' four rows up (235 against 220).
    ''' </summary>
    Public Sub AggiornaGriglaCarichi()
        If cr1_NumSes <= 3 Then
            CtrGri_carichi.Width = 220
        Else
            CtrGri_carichi.Width = 235
        End If
        ' With no cases the grid is emptied and disabled, and no columns are built.
        If cr1_NumSes = 0 Then
            CtrGri_carichi.GriImposta(0, 0, False)
            CtrGri_carichi.Enabled = False
            Exit Sub
        End If

        CtrGri_carichi.Enabled = True
        CtrGri_carichi.GriDoppioClickTitoloRigheAttivo = True

        Dim i As Integer

        ' Columns and row titles are rebuilt only when the grid shape differs from cr1_NumSes × 3;
        ' for example, going from 3 to 4 cases rebuilds, while editing a value only rewrites the
        ' cells below.
        If Not CtrGri_carichi.GriNumRig = cr1_NumSes Or Not CtrGri_carichi.GriNumCol = 3 Then
            CtrGri_carichi.GriImposta(cr1_NumSes, 3, False)
            CtrGri_carichi.GriTitoloColonne(0).Titolo = "Fed"
            CtrGri_carichi.GriTitoloColonne(0).Descrizione = "Fed"
            CtrGri_carichi.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            CtrGri_carichi.GriTitoloColonne(0).TipoDatoGrandezza = UMisGrandezza.Forza
            CtrGri_carichi.GriTitoloColonne(0).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
            CtrGri_carichi.GriTitoloColonne(0).TipoDatoOpzioniNumero.OrdineBase = -2
            CtrGri_carichi.GriTitoloColonne(0).Larghezza = 50
            ' The force columns take their unit index from the program's unit settings, so values
            ' display in the user's chosen force unit.
            CtrGri_carichi.GriTitoloColonne(0).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Forze)

            CtrGri_carichi.GriTitoloColonne(1).Titolo = "Hed"
            CtrGri_carichi.GriTitoloColonne(1).Descrizione = "Hed"
            CtrGri_carichi.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            CtrGri_carichi.GriTitoloColonne(1).TipoDatoGrandezza = UMisGrandezza.Forza
            CtrGri_carichi.GriTitoloColonne(1).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
            CtrGri_carichi.GriTitoloColonne(1).TipoDatoOpzioniNumero.OrdineBase = -2
            CtrGri_carichi.GriTitoloColonne(1).Larghezza = 50
            CtrGri_carichi.GriTitoloColonne(1).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Forze)
            CtrGri_carichi.GriTitoloColonne(2).Titolo = "desc."
            CtrGri_carichi.GriTitoloColonne(2).Descrizione = "descrizione sestetto"
            CtrGri_carichi.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
            CtrGri_carichi.GriTitoloColonne(2).Larghezza = 90

            For i = 0 To cr1_NumSes - 1
                CtrGri_carichi.GriTitoloColLar = 25
                CtrGri_carichi.GriTitoloRighe(i).Titolo = String.Format(" {0}", i + 1)
                CtrGri_carichi.GriTitoloRighe(i).Descrizione = String.Format("Sestetto numero {0}", i + 1)
            Next
        End If


        ' The values are always rewritten from the arrays, so after any call the grid shows
        ' exactly cr1_Fed, cr1_Hed and cr1_Desc.
        For i = 0 To cr1_NumSes - 1
            CtrGri_carichi.GriValoreNumero(i, 0) = cr1_Fed(i)
            CtrGri_carichi.GriValoreNumero(i, 1) = cr1_Hed(i)
            CtrGri_carichi.GriValoreStringa(i, 2) = cr1_Desc(i)
        Next


    End Sub

    ''' <summary>
    ''' Appends a case at index cr1_NumSes - 1 after the increment; for example, with 2 cases the
    ''' new slot is index 2, named "Caso 3", with zero forces.
    ''' </summary>
    Private Sub bt_carichi_aggiungi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_carichi_aggiungi.Click
        cr1_NumSes = cr1_NumSes + 1
        cr1_Desc(cr1_NumSes - 1) = String.Format("Caso {0}", cr1_NumSes)
        cr1_Fed(cr1_NumSes - 1) = 0
        cr1_Hed(cr1_NumSes - 1) = 0
        clc_verTOT = False
        AggiornaGriglaCarichi()
        ' Puts the cursor on the new row's Fed cell so the user can type at once.
        CtrGri_carichi.GriAttivaCella(cr1_NumSes - 1, 0)
        Ridisegna()
    End Sub

    Private Sub bt_carichi_elimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_carichi_elimina.Click
        ' At least one case is always kept.
        If cr1_NumSes = 1 Then Exit Sub
        Dim idx As Integer = cr1_NumSes - 1
        ' Deletes the selected row, or the last row when nothing is selected (GriSelRig below 0).
        If CtrGri_carichi.GriSelRig >= 0 Then idx = CtrGri_carichi.GriSelRig
        clc_verTOT = False
        EliminaSestettoCarico(idx)
        AggiornaGriglaCarichi()
        Ridisegna()
    End Sub

    ''' <summary>
    ''' A double-click on a row title opens the results for that case, but only after a verification
    ''' has been run.
    ''' </summary>
    Private Sub CtrGri_carichi_ISGriMouseDoubleClick(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriMouseDoubleClickEventArgs) Handles CtrGri_carichi.ISGriMouseDoubleClick
        If e.ZonaClick <> CtrGriStringhe.ISGriMouseDoubleClickEventArgs.Zona.TitoloRighe Then Exit Sub

        If clc_verTOT = False Then
            MessageBox.Show("Eseguire prima la verifica", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' One results window is reused: the first time it takes the row through m_ic, and later
        ' through AggiornaValori. AddOwnedForm keeps it above the main form.
        If of_risultati Is Nothing Then
            of_risultati = New RisultatiSestetto
            of_risultati.FormPrincipale = Me
            of_risultati.m_ic = CtrGri_carichi.GriSelRig
            Me.AddOwnedForm(of_risultati)
        Else
            of_risultati.AggiornaValori(CtrGri_carichi.GriSelRig)
        End If
        of_risultati.Show()
    End Sub
    ''' <summary>
    ''' Highlights the picture areas for the selected column. All force areas are first reset to
    ''' Normale, then column 0 activates Fv and column 1 activates Hc. A double corbel
    ''' (gm1_MensDoppia) has both an sx and a dx area for each force. Column 2 leaves every area
    ''' normal.
    ''' </summary>
    Private Sub CtrGri_carichi_ISGriSelectedIndexChanged(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles CtrGri_carichi.ISGriSelectedIndexChanged
        If gm1_MensDoppia = False Then
            CtrPanMappaImmagine1.PanAssegnaStato("Fv", CtrPanMappaImmagine.StatoArea.Normale)
            CtrPanMappaImmagine1.PanAssegnaStato("Hc", CtrPanMappaImmagine.StatoArea.Normale)
        Else
            CtrPanMappaImmagine2.PanAssegnaStato("Fvsx", CtrPanMappaImmagine.StatoArea.Normale)
            CtrPanMappaImmagine2.PanAssegnaStato("Hcsx", CtrPanMappaImmagine.StatoArea.Normale)
            CtrPanMappaImmagine2.PanAssegnaStato("Fvdx", CtrPanMappaImmagine.StatoArea.Normale)
            CtrPanMappaImmagine2.PanAssegnaStato("Hcdx", CtrPanMappaImmagine.StatoArea.Normale)
        End If
        Select Case e.ICol
            Case 0
                If gm1_MensDoppia = False Then
                    CtrPanMappaImmagine1.PanAssegnaStato("Fv", CtrPanMappaImmagine.StatoArea.Attiva)
                Else
                    CtrPanMappaImmagine2.PanAssegnaStato("Fvsx", CtrPanMappaImmagine.StatoArea.Attiva)
                    CtrPanMappaImmagine2.PanAssegnaStato("Fvdx", CtrPanMappaImmagine.StatoArea.Attiva)
                End If
            Case 1
                If gm1_MensDoppia = False Then
                    CtrPanMappaImmagine1.PanAssegnaStato("Hc", CtrPanMappaImmagine.StatoArea.Attiva)
                Else
                    CtrPanMappaImmagine2.PanAssegnaStato("Hcsx", CtrPanMappaImmagine.StatoArea.Attiva)
                    CtrPanMappaImmagine2.PanAssegnaStato("Hcdx", CtrPanMappaImmagine.StatoArea.Attiva)
                End If
        End Select

        ' A redraw is needed only when forces are displayed, since the drawing then depends on the
        ' selected case.
        If m_sforzi = True Then Ridisegna()

        ' An open results window follows the grid selection.
        If Not of_risultati Is Nothing Then
            of_risultati.AggiornaValori(CtrGri_carichi.GriSelRig)
            of_risultati.Show()
        End If

    End Sub

    ''' <summary>
    ''' Each cell edit is written straight into the matching array and always accepted. It
    ''' invalidates the verification and redraws when forces are shown.
    ''' </summary>
    Private Sub CtrGri_carichi_ISGriTextChanging(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriTextChangingEventArgs) Handles CtrGri_carichi.ISGriTextChanging
        Select Case e.ICol
            Case 0
                cr1_Fed(e.IRig) = e.ValoreNumeroNuovo
            Case 1
                cr1_Hed(e.IRig) = e.ValoreNumeroNuovo
            Case 2
                cr1_Desc(e.IRig) = e.ValoreStringaNuovo
        End Select
        e.ConsentiModifica = True
        clc_verTOT = False
        If m_sforzi = True Then Ridisegna()
    End Sub

    ''' <summary>
    ''' On leaving the grid, the two force columns return to the normal control background.
    ''' </summary>
    Private Sub CtrGri_carichi_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtrGri_carichi.Leave
        Me.CtrGri_carichi.GriTitoloColonne(0).ColSfondo = SystemColors.Control
        Me.CtrGri_carichi.GriTitoloColonne(1).ColSfondo = SystemColors.Control
    End Sub

    ''' <summary>
    ''' Any exception while pasting is shown as one generic error. The grid is refreshed afterwards
    ''' anyway, so it shows whatever was imported before the failure.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        Try
            IncollaExcel()
        Catch ex As Exception
            MessageBox.Show("Errore nella trasposizione dati, controllare i dati da Excel.", "Attenzione", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' IncollaExcel leaves the grid with zero rows, so this call always rebuilds its layout
        ' from the arrays.
        AggiornaGriglaCarichi()

    End Sub

    ''' <summary>
    ''' Imports load cases from spreadsheet data on the clipboard. Two columns mean Fed and Hed,
    ''' with generated names; three columns add a description. Any other width is rejected.
    ''' </summary>
    Private Sub IncollaExcel()

        If AppAppunti.CsvDisponibili = False Then
            MessageBox.Show("Nessun dato ""copiato"" da Excel in memoria.", "Attenzione",
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim ncol, nrig As Integer
        ' CSVDimensioni fills nrig and ncol for the clipboard data.
        AppAppunti.CSVDimensioni(nrig, ncol)
        Dim stringhe(,) As String
        If ncol = 2 Then
            stringhe = AppAppunti.CSVIncolla
            ' The grid is set to zero rows and the pasted column count before
            ' GriTraduciValoriStringhe converts the strings. A Nothing result leaves the arrays
            ' untouched.
            CtrGri_carichi.GriImposta(0, 2, False)
            stringhe = CtrGri_carichi.GriTraduciValoriStringhe(stringhe)
            If Not stringhe Is Nothing Then
                ' The count is set before parsing. If Double.Parse throws at row i, rows before i
                ' are already replaced and later rows keep their old values.
                cr1_NumSes = nrig
                clc_verTOT = False
                For i As Integer = 0 To cr1_NumSes - 1
                    ' Double.Parse uses the current culture, so the decimal separator must match
                    ' the system settings.
                    cr1_Fed(i) = Double.Parse(stringhe(i, 0))
                    cr1_Hed(i) = Double.Parse(stringhe(i, 1))
                    cr1_Desc(i) = String.Format("Caso {0}", i + 1)
                Next
            End If
        ElseIf ncol = 3 Then
            stringhe = AppAppunti.CSVIncolla
            CtrGri_carichi.GriImposta(0, 3, False)
            stringhe = CtrGri_carichi.GriTraduciValoriStringhe(stringhe)
            If Not stringhe Is Nothing Then
                cr1_NumSes = nrig
                clc_verTOT = False
                For i As Integer = 0 To cr1_NumSes - 1
                    cr1_Fed(i) = Double.Parse(stringhe(i, 0))
                    cr1_Hed(i) = Double.Parse(stringhe(i, 1))
                    cr1_Desc(i) = stringhe(i, 2)
                Next
            End If
        Else
            MessageBox.Show("Incollare due o tre colonne di dati (Fv, Hc, Descrizione)", "Attenzione",
            MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If
    End Sub

    ''' <summary>
    ''' Replaces the cases with relative maximum and minimum cases. It needs more than one case and
    ''' one that CasoUtile accepts, and asks for confirmation first.
    ''' </summary>
    Private Sub bt_maxmin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_maxmin.Click
        If cr1_NumSes = 1 Then Exit Sub
        If CasoUtile() = False Then
            MessageBox.Show("Creare almeno un caso di carico con Fed > 0!!", g_dp.TitoloProg,
            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim r As DialogResult = MessageBox.Show("Attenzione, i sestetti di carico presenti saranno ciclati " & _
                                                "reinseriti in sestetti di massimo e minimo relativo, procedere?", g_dp.TitoloProg,
            MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
        If r = Windows.Forms.DialogResult.OK Then
            ' A backup is taken before the cases are rewritten, so the undo button can restore
            ' them.
            BackUpCrea()
            CalcolaMassimiMinimi()
            AggiornaGriglaCarichi()
        End If
        ' The verification flag is cleared even if the user cancels.
        clc_verTOT = False
    End Sub

    Private Sub ContattiToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContattiToolStripMenuItem.Click
        g_dp.ApriInformazioni("Verifica mensole tozze secondo EuroCodici (Stati Limite Ultimi).", Me)
    End Sub

#End Region

#Region "vista 3D"

    ''' <summary>
    ''' The 3D window is created once, placed over Panel1 just below the toolbar and sized to it.
    ''' Any failure during creation or Show is reported as a DirectX problem.
    ''' </summary>
    Private Sub Vista3DToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Vista3DToolStripMenuItem.Click

        Try
            If of_vista3D Is Nothing Then
                of_vista3D = New Vista3D
                of_vista3D.FormPrincipale = Me
                of_vista3D.Location = New Point(Panel1.Location.X, Panel1.Location.Y + ToolStrip1.Height)
                of_vista3D.Height = Panel1.Height
                of_vista3D.Width = Panel1.Width
                Me.AddOwnedForm(of_vista3D)
            End If
            of_vista3D.Show()
        Catch ex As Exception
            MessageBox.Show("Problemi con le Microsoft DirectX, richieste Versione 9-c ottobre 2006 o successive.", "IS Mensola, problemi avvio 3D",
          MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    ''' <summary>
    ''' The toolbar counterpart of the Vista3D menu item, with the same create-once logic.
    ''' </summary>
    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click
        Try

            If of_vista3D Is Nothing Then
                of_vista3D = New Vista3D
                of_vista3D.FormPrincipale = Me
                of_vista3D.Location = New Point(Panel1.Location.X, Panel1.Location.Y + ToolStrip1.Height)
                of_vista3D.Height = Panel1.Height
                of_vista3D.Width = Panel1.Width
                Me.AddOwnedForm(of_vista3D)
            End If
            of_vista3D.Show()
        Catch ex As Exception
            MessageBox.Show("Problemi con le Microsoft DirectX, richieste Versione 9-c ottobre 2006 o successive.", "IS Mensola, problemi avvio 3D",
           MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Writes the full report, only after a verification; SceltaCapRel selects the chapters for a
    ''' complete report before saving.
    ''' </summary>
    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
        If clc_verTOT = True Then
            SceltaCapRel(TipoRelazione.completa)
            g_dp.ProgSalvaRelazione(Me.SaveFileDialog1, AddressOf Relazione.CreaRelazione, True, True, String.Empty)
        Else
            MessageBox.Show("Eseguire prima l'Analisi della Mensola.", "Attenzione",
                MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
    End Sub

    Private Sub cb_sforzi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_sforzi.CheckedChanged
        ' While m_DisattivaEvento is set, checkbox changes do not reach m_sforzi or trigger a
        ' redraw.
        If m_DisattivaEvento = True Then Exit Sub
        If cb_sforzi.Checked = True Then
            m_sforzi = True
        Else
            m_sforzi = False
        End If
        Ridisegna()
    End Sub

    ''' <summary>
    ''' The undo button restores the newest backup.
    ''' </summary>
    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_annulla.Click
        BackUpRipristina()
    End Sub

#Region "BackUp"

    ''' <summary>
    ''' Saves the project to a temporary file and appends its name to bk_nomefile. Below 30 entries
    ''' a new file comes from Path.GetTempFileName. At 30, the oldest file (index 0) is overwritten
    ''' and moved to the end, so the list never grows past 30 and its last entry is always the
    ''' newest.
    ''' </summary>
    Public Sub BackUpCrea()
        Dim f As String

        If bk_nomefile.Numero < 30 Then
            f = Path.GetTempFileName
        Else
            f = bk_nomefile.Elemento(0)
            bk_nomefile.Elimina(0)
        End If
        SalvaApriImporta.FileSalva(f)

        bk_nomefile.Aggiungi(f)
        ToolStrip_annulla.Enabled = True
    End Sub

    ''' <summary>
    ''' True while at least one backup file name is stored.
    ''' </summary>
    Public Function BackUpDisponibile() As Boolean
        If bk_nomefile.Numero > 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Opens the newest backup, the last entry, then removes it from the list. If FileApri throws,
    ''' the function returns False and the entry stays in the list. After a successful restore the
    ''' mensola values, form controls and drawing are refreshed from the loaded data.
    ''' </summary>
    Public Function BackUpRipristina() As Boolean
        If BackUpDisponibile() = False Then Return False
        Try
            SalvaApriImporta.FileApri(bk_nomefile.Elemento(bk_nomefile.Numero - 1))
            bk_nomefile.Rimuovi()
            ' The undo button is disabled once the list is empty.
            If bk_nomefile.Numero = 0 Then ToolStrip_annulla.Enabled = False
        Catch ex As Exception
            Return False
        End Try

        Modulo1_mns.AggiornaValoriMensola()
        AssegnaValori()
        Ridisegna()
        Return True
    End Function

    ''' <summary>
    ''' Drops the newest backup entry without restoring it, for example to discard a snapshot that
    ''' is no longer needed.
    ''' </summary>
    Public Sub backUpEliminaUltimo()
        If BackUpDisponibile() = False Then Exit Sub
        bk_nomefile.Rimuovi()
        If bk_nomefile.Numero = 0 Then ToolStrip_annulla.Enabled = False
    End Sub

    ''' <summary>
    ''' Clears the whole undo list and disables the undo button.
    ''' </summary>
    Public Sub backUpEliminaTutti()
        bk_nomefile.Svuota()
        ToolStrip_annulla.Enabled = False
    End Sub

    ''' <summary>
    ''' Starts the verification; the True argument is passed on to AvviaVerifica unchanged.
    ''' </summary>
    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        AvviaVerifica(True)
    End Sub

#End Region


End Class
