''' <summary>
''' A dialog that loads a catalogue of strand types from a file into m_cc, shows it in the grid
''' c_trf for sorting and editing, and adds the chosen strand's name and derived diameter to the
''' cable types in g_db. Grid edits go into m_cc through the TextChanging handler. After each change
''' to m_cc, CtrAggiorna rebuilds the whole grid from it. While code rewrites the grid,
''' m_DisattivaEvento is set so the grid's event handlers return at once. Apart from creating the
''' default file, the catalogue is written back only on OK with c_salcus checked, so sorts, edits
''' and resets are otherwise lost on close.
''' </summary>
Public Class DlgCatalogoCavi

    ''' <summary>
    ''' Key passed to g_dp to get the catalogue's file name and to read or write it.
    ''' </summary>
    Private Const m_nc As String = "cacav" ' nome catalogo

    ''' <summary>
    ''' Starts True so that grid events raised while the constructor fills the grid are ignored; New
    ''' clears it only at its end.
    ''' </summary>
    Private m_DisattivaEvento As Boolean = True
    ''' <summary>
    ''' In-memory catalogue shared by every handler; reset and load replace the whole instance.
    ''' </summary>
    Private m_cc As MideVan.CtlCaviCap ' catalogo cavi caratteristiche

#Region "Costruttore"
    Public Sub New()
        InitializeComponent()
        ' CtrImposta loads m_cc, so it must run before CtrAggiorna reads m_cc to fill the rows.
        CtrImposta()
        CtrAggiorna()
        ' Selects the first row only when rows exist; with an empty catalogue the description
        ' falls back to the "no selection" text.
        If c_trf.GriNumRig > 0 Then c_trf.GriAttivaRiga(0)
        CtrAggiornaDescrizione()
        m_DisattivaEvento = False
    End Sub
#End Region

#Region "Catalogo"
    ' nome del file
    Private ReadOnly Property NomeFileCtl() As String
        Get
            Return g_dp.CtlNomeFile(m_nc)
        End Get
    End Property
    ' carica m_cc dal file (predefinito se non esiste)
    Private Sub CtlCarica()
        Try

            ' With no file, the defaults are built and written at once; a write failure is
            ' reported but the defaults stay in use for this session.
            If Not (IO.File.Exists(NomeFileCtl)) Then
                m_cc = MideVan.CtlCaviCap.CreaPredefinito()
                Try
                    g_dp.CtlScrivi(m_nc, m_cc)
                Catch exScrivi As Exception ' errore scrittura
                    MessageBox.Show(exScrivi.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            Else
                ' An existing file is read into a fresh, empty instance.
                m_cc = New MideVan.CtlCaviCap()
                g_dp.CtlLeggi(m_nc, m_cc)
            End If

        Catch ex As Exception ' errore
            MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Any other failure leaves an empty catalogue, so later code never works on a null
            ' m_cc.
            m_cc = New MideVan.CtlCaviCap()
        End Try
    End Sub
    ' memorizza m_cc
    Private Sub CtlSalva()
        Try
            g_dp.CtlScrivi(m_nc, m_cc)
        Catch ex As Exception ' errore
            MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "Controllo"

    ' imposta il controllo
    Private Sub CtrImposta()
        CtlCarica()
        ' Columns 1 to 3 (nominal diameter, nominal area, diameter from area) all get unit index
        ' 2.
        c_trf.GriTitoloColonne(1).TipoDatoIndiceUnita = 2
        c_trf.GriTitoloColonne(2).TipoDatoIndiceUnita = 2
        c_trf.GriTitoloColonne(3).TipoDatoIndiceUnita = 2
    End Sub
    ' aggiorna il controllo nel caso che i dati ctl siano cambiati
    Private Sub CtrAggiorna()
        Dim i As Integer
        ' The row count is set first so that indexes 0 to TrfNumero - 1 exist. Columns are 0 name,
        ' 1 nominal diameter, 2 nominal area, 3 diameter from area, 4 notes, 5 colour.
        c_trf.GriNumRig = m_cc.TrfNumero
        For i = 0 To m_cc.TrfNumero - 1
            c_trf.GriTitoloRighe(i).Titolo = CStr(i + 1)
            c_trf.GriTitoloRighe(i).Descrizione = String.Format("Tipologia trefolo {0}", i + 1)
            c_trf.GriValoreStringa(i, 0) = m_cc.Trefolo(i).Nome
            c_trf.GriValoreNumero(i, 1) = m_cc.Trefolo(i).DiametroNominale
            c_trf.GriValoreNumero(i, 2) = m_cc.Trefolo(i).AreaNominale
            c_trf.GriValoreNumero(i, 3) = m_cc.Trefolo(i).DiametroDaAreaNominale
            c_trf.GriValoreStringa(i, 4) = m_cc.Trefolo(i).Note
            c_trf.GriValoreColore(i, 5) = m_cc.Trefolo(i).Colore
            ' Even indexes are shaded, so the rows titled 1, 3, 5 are lavender. Odd rows switch
            ' the cell colours off explicitly, because after a sort or delete a row can change
            ' parity and would otherwise keep the old shading.
            If (i Mod 2 = 0) Then
                c_trf.GriTitoloRighe(i).UsaColoriCelle = True
                c_trf.GriTitoloRighe(i).ColTestoCelle = Color.Black
                c_trf.GriTitoloRighe(i).ColSfondoCelle = Color.Lavender
            Else
                c_trf.GriTitoloRighe(i).UsaColoriCelle = False
            End If
        Next
    End Sub
    ' aggiorna la descrizione
    Private Sub CtrAggiornaDescrizione()
        Dim i As Integer
        Dim sb As New System.Text.StringBuilder()
        ' A negative GriSelRig means no row is selected.
        i = c_trf.GriSelRig
        If i < 0 Then
            sb.Append("Nessuna tipologia selezionata. Occorre selezionarne una per esportare i valori.")
        Else
            sb.AppendFormat("Selezionato ""{0}"". ", m_cc.Trefolo(i).Nome)
            If m_cc.Trefolo(i).CtlNumeroScelte > 0 Then
                sb.AppendFormat("Utilizzato {0} volte, ", m_cc.Trefolo(i).CtlNumeroScelte)
                sb.AppendFormat("l'ultima volta il {0}.", m_cc.Trefolo(i).CtlDataUltimaScelta)
            Else
                sb.Append(" Non è mai stato utilizzato.")
            End If
            sb.AppendLine()
            ' The stored values are scaled for display: an area of 0.5 shows as 50.00 mm² and a
            ' diameter of 0.798 shows as 7.98 mm, with N2 rounding to two decimals.
            sb.AppendFormat("L'area nominale vale {0:N2} [mmq]. ", m_cc.Trefolo(i).AreaNominale * 100)
            sb.AppendFormat("Sarà esportato il corrispondente diametro di {0:N2} [mm]. ", m_cc.Trefolo(i).DiametroDaAreaNominale * 10)
        End If
        c_txt.Text = sb.ToString
    End Sub

#End Region

#Region "Tabella"
    ' selezionato una riga nella tabella
    Private Sub c_trf_ISGriSelectedIndexChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_trf.ISGriSelectedIndexChanged
        ' Ignored while code is rebuilding or re-selecting grid rows.
        If m_DisattivaEvento Then Exit Sub

        Me.m_DisattivaEvento = True
        CtrAggiornaDescrizione()
        Me.m_DisattivaEvento = False
    End Sub
    ' modifica in corso
    Private Sub c_trf_ISGriTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_trf.ISGriTextChanging
        ' The new value is copied into m_cc before the grid commits it; clearing ConsentiModifica
        ' refuses the edit.
        If m_DisattivaEvento Then Exit Sub
        ' Column 3 has no case, so a value typed there is never stored in m_cc and is overwritten
        ' by the next rebuild.
        Select Case e.ICol
            Case 0 ' nome
                m_cc.Trefolo(e.IRig).Nome = e.ValoreStringaNuovo
            Case 1 ' dn
                ' Zero or negative diameters are refused, so m_cc keeps its previous positive
                ' value; the area in column 2 follows the same rule.
                If e.ValoreNumeroNuovo > 0 Then
                    m_cc.Trefolo(e.IRig).DiametroNominale = e.ValoreNumeroNuovo
                Else ' non consentita modifica
                    e.ConsentiModifica = False
                End If
            Case 2 ' an
                If e.ValoreNumeroNuovo > 0 Then
                    m_cc.Trefolo(e.IRig).AreaNominale = e.ValoreNumeroNuovo
                Else ' non consentita modifica
                    e.ConsentiModifica = False
                End If
            Case 4 ' note
                m_cc.Trefolo(e.IRig).Note = e.ValoreStringaNuovo
            Case 5 ' colore
                m_cc.Trefolo(e.IRig).Colore = e.ValoreColoreNuovo
        End Select
    End Sub
    ' modificato
    Private Sub c_trf_ISGriTextChanged(ByVal sender As System.Object, ByVal e As MideVan.CtrGriStringhe.ISGriIndexEventArgs) Handles c_trf.ISGriTextChanged
        If m_DisattivaEvento Then Exit Sub

        Me.m_DisattivaEvento = True
        ' The full rebuild after each committed edit lets derived column 3 show what m_cc reports
        ' for the new area.
        CtrAggiorna()
        Me.m_DisattivaEvento = False
    End Sub
    ' aggiungi
    Private Sub c_trf_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_trf_agg.Click
        ' Appends a strand built with its default constructor, then selects the new last row.
        m_cc.TrfAggiungi(New MideVan.CtlTrefoloCap())
        m_DisattivaEvento = True
        CtrAggiorna()
        c_trf.GriAttivaRiga(m_cc.TrfNumero - 1)
        m_DisattivaEvento = False
    End Sub
    ' duplica
    Private Sub c_trf_dup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_trf_dup.Click
        Dim ir1, ir2 As Integer

        ' GriSelRighe returns the number of selected rows and the first and last indexes; only the
        ' first index, ir1, is used, so with several rows selected just the first one is
        ' duplicated.
        Dim n As Integer = c_trf.GriSelRighe(ir1, ir2)
        ' The bounds check keeps ir1 a valid index into m_cc before it is read.
        If n > 0 And ir1 >= 0 AndAlso ir1 < m_cc.TrfNumero Then
            ' Only name, notes, nominal diameter, area and colour are passed; usage count and
            ' last-use date are not copied.
            m_cc.TrfAggiungi(m_cc.Trefolo(ir1).Nome, m_cc.Trefolo(ir1).Note, m_cc.Trefolo(ir1).DiametroNominale, m_cc.Trefolo(ir1).AreaNominale, m_cc.Trefolo(ir1).Colore)
            m_DisattivaEvento = True
            CtrAggiorna()
            c_trf.GriAttivaRiga(m_cc.TrfNumero - 1)
            m_DisattivaEvento = False
        Else
            MessageBox.Show("Selezionare una riga.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ' elimina
    Private Sub c_trf_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_trf_eli.Click
        Dim ir1, ir2 As Integer

        Dim n As Integer = c_trf.GriSelRighe(ir1, ir2)
        If n > 0 And ir1 >= 0 AndAlso ir1 < m_cc.TrfNumero Then
            ' Removes only the first selected row, even when several are selected.
            m_cc.TrfElimina(ir1)
            m_DisattivaEvento = True
            CtrAggiorna()
            m_DisattivaEvento = False
        Else
            MessageBox.Show("Selezionare una riga.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ' elimina l'ultimo
    Private Sub c_trf_eliult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_trf_eliult.Click
        If (m_cc.TrfNumero > 0) Then
            ' Drops the last strand; the count guard keeps an empty catalogue unchanged.
            m_cc.TrfRimuovi()
            m_DisattivaEvento = True
            CtrAggiorna()
            m_DisattivaEvento = False
        End If
    End Sub
    ' elimina tutti
    Private Sub c_trf_elitut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_trf_elitut.Click
        ' Answering No leaves the catalogue untouched.
        If MessageBox.Show("Eliminare tutte le tipologie di trefolo?.", g_dp.TitoloProg, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.No Then Exit Sub
        m_cc.TrfSvuota()
        m_DisattivaEvento = True
        CtrAggiorna()
        m_DisattivaEvento = False
    End Sub
    ' ridefinisce tutti con i valori predefiniti
    Private Sub c_trf_rei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_trf_rei.Click
        If MessageBox.Show("Ridefinire tutte le tipologie di trefolo con i valori predefiniti?.", g_dp.TitoloProg, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.No Then Exit Sub
        ' The defaults replace m_cc in memory only; the file is rewritten only if OK is later
        ' pressed with c_salcus checked.
        m_cc = MideVan.CtlCaviCap.CreaPredefinito()
        m_DisattivaEvento = True
        CtrAggiorna()
        m_DisattivaEvento = False
    End Sub
    ' ordine crescente per nome
    Private Sub c_oc_nome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_oc_nome.Click
        ' Each sort button reorders m_cc in place, then the grid is rebuilt to match the new
        ' order; the other sort handlers follow the same pattern.
        m_cc.CtlOrdinaPerNomeCres()
        m_DisattivaEvento = True
        CtrAggiorna()
        m_DisattivaEvento = False
    End Sub
    ' ordine decrescente per nome
    Private Sub c_od_nome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_nome.Click
        m_cc.CtlOrdinaPerNomeDecr()
        m_DisattivaEvento = True
        CtrAggiorna()
        m_DisattivaEvento = False
    End Sub
    ' ordine crescente per diametro nominale
    Private Sub c_oc_dn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_oc_dn.Click
        m_cc.CtlOrdinaPerDiametroNominaleCres()
        m_DisattivaEvento = True
        CtrAggiorna()
        m_DisattivaEvento = False
    End Sub
    ' ordine decrescente per diametro nominale
    Private Sub c_od_dn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_dn.Click
        m_cc.CtlOrdinaPerDiametroNominaleDecr()
        m_DisattivaEvento = True
        CtrAggiorna()
        m_DisattivaEvento = False
    End Sub
    ' ordine crescente per data ultima scelta
    Private Sub c_oc_dataus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_oc_dataus.Click
        m_cc.CtlOrdinaPerDataUltimaSceltaCres()
        m_DisattivaEvento = True
        CtrAggiorna()
        m_DisattivaEvento = False
    End Sub
    ' ordine decrescente per data ultima scelta
    Private Sub c_od_dataus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_dataus.Click
        m_cc.CtlOrdinaPerDataUltimaSceltaDecr()
        m_DisattivaEvento = True
        CtrAggiorna()
        m_DisattivaEvento = False
    End Sub
    ' ordine crescente per numero scelte
    Private Sub c_oc_nums_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_oc_nums.Click
        m_cc.CtlOrdinaPerNumeroScelteCres()
        m_DisattivaEvento = True
        CtrAggiorna()
        m_DisattivaEvento = False
    End Sub
    ' ordine decrescente per numero scelte
    Private Sub c_od_nums_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_nums.Click
        m_cc.CtlOrdinaPerNumeroScelteDecr()
        m_DisattivaEvento = True
        CtrAggiorna()
        m_DisattivaEvento = False
    End Sub
    ' sblocca la possibilità di modificare
    Private Sub c_sbtb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sbtb.CheckedChanged
        ' Unchecked makes the grid read-only and disables every add, duplicate, delete and reset
        ' button; the sort buttons stay enabled either way.
        c_trf.GriSolaLettura = Not c_sbtb.Checked
        c_trf_agg.Enabled = c_sbtb.Checked
        c_trf_dup.Enabled = c_sbtb.Checked
        c_trf_eli.Enabled = c_sbtb.Checked
        c_trf_eliult.Enabled = c_sbtb.Checked
        c_trf_elitut.Enabled = c_sbtb.Checked
        c_trf_rei.Enabled = c_sbtb.Checked
        If Not c_trf.GriSolaLettura Then c_trf.Focus()
    End Sub
#End Region

#Region "OK e ANNULLA"
    ' ok
    Private Sub c_bt_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ok.Click
        Dim ir1, ir2 As Integer
        Dim n As Integer

        ' g_db holds at most 10 cable types; the check runs first so that no usage counter changes
        ' when the list is already full.
        If g_db.tc2_nrotip >= 10 Then
            MessageBox.Show("Raggiunto il numero massimo di tipi di cavo.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        n = c_trf.GriSelRighe(ir1, ir2)
        ' Unlike the duplicate and delete handlers, OrElse short-circuits here, so a bad count or
        ' index stops before m_cc is indexed.
        If n <= 0 OrElse ir1 < 0 OrElse ir1 >= m_cc.TrfNumero Then
            MessageBox.Show("Selezionare una riga.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The usage count and date are updated and saved only when c_salcus is checked. That save
        ' also writes every other in-memory change made in this session.
        If c_salcus.Checked Then
            m_cc.Trefolo(ir1).CtlNumeroScelte += 1
            m_cc.Trefolo(ir1).CtlDataUltimaScelta = Date.Now
            CtlSalva()
        End If

        ' The name is added first, and the diameter from area is then written into the last slot,
        ' index tc2_nrotip - 1.
        g_db.tc3_aggiungi_tipocavo(m_cc.Trefolo(ir1).Nome)
        g_db.tc2_diam(g_db.tc2_nrotip - 1) = m_cc.Trefolo(ir1).DiametroDaAreaNominale
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ' annulla
    Private Sub c_bt_canc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_canc.Click
        ' Nothing is saved on cancel, so in-memory edits to m_cc are dropped when the dialog
        ' closes.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region

End Class
