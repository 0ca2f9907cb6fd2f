Imports MideVan

Partial Public Class FormFerri
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stays True for the whole constructor and is cleared only after CtrImposta has filled every
    ''' control, so handlers that test it can ignore the changes made while loading.
    ''' </summary>
    Dim m_DisattivaEvento As Boolean = True

    'contatori per gestire lo stato della forma
    Dim m_wsold As System.Windows.Forms.FormWindowState = WindowState

    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        If g_dp.ParGlo(0).ParBoolean(3) Then _
                Me.WindowState = Windows.Forms.FormWindowState.Maximized

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        c_tool.Location = New Point(c_menu.Location.X, c_menu.Location.Y + c_menu.Height)
        ' The input toolbar sits to the right of the main toolbar, so this must run after c_tool
        ' has its final position and width.
        c_tool_inp.Location = New Point(c_tool.Location.X + c_tool.Size.Width, c_tool.Location.Y)
        ' Mono's ToolStripPanel puts its strips in rows by TabIndex, not by Location, and docks
        ' one row high: the menu goes first and the panel keeps the height of its rows.
        c_menu.TabIndex = 0 : c_tool.TabIndex = 1 : c_tool_inp.TabIndex = 2
        ToolStripContainer1.TopToolStripPanel.AutoSize = False
        ' Mono sizes a ToolStripTextBox to its text (none: 0 wide), not to its Size: the designed
        ' width is kept as the box's minimum.
        c_tool_inp_txt.TextBox.MinimumSize = New Size(100, 0)

        ' Must be set before CtrImposta, because CtrAggiorna zeroes and disables all the stirrup
        ' controls while this is negative.
        m_pcst = -1         'nessuna campata selezionata

        Dim xma, xme As Double
        g_db.ln3_estremi_x_intera_trave(xma, xme)
        ' The displayed section starts at the first value returned by ln3_estremi_x_intera_trave.
        m_x = xma ' quota x su cui è posizionata la sezione visualizzata

        CtrImposta()
        m_DisattivaEvento = False

        ' adatta i caratteri ai DPI
        If g_dp.ParGlo(0).ParBoolean(4) Then ScalaFontDpi(Me, 96)
    End Sub

#Region "FormPrincipale: riferimento al form principale"


    Friend Property FormPrincipale() As Principale
        Get
            Return m_prc
        End Get
        Set(ByVal Form As Principale)
            m_prc = Form
        End Set
    End Property

#End Region

#Region "CtrAggiorna: routine per aggiornare i controlli"
    Private Sub CtrImposta()
        Dim i As Integer

        c_tool_inp.Visible = False


        c_status_cmdtitolo.Text = "Nessun comando attivo."
        c_status_cmdtitolo.Image = RisPallaGrigia()

        'sezione
        'deve essere scelto subito il sistema di UMis perchè le altre cose 
        'funzionino bene

        With c_cad_sez
            ' Layers are created with drawing suspended, and drawing is turned back on only after
            ' the snap setup, so no partial layer state is painted.
            .CadSospendiDisegno = True
            .CadLivelli.Crea("Disegno", False)
            .CadLivelli.StatoIntrappolabile("Disegno") = False
            .CadLivelli.StatoSelezionabile("Disegno") = False
            .CadLivelli.StatoLeggibile("Disegno") = False
            .CadLivelli.Crea("Cavi", False)
            .CadLivelli.StatoIntrappolabile("Cavi") = False
            .CadLivelli.StatoSelezionabile("Cavi") = False
            .CadLivelli.StatoLeggibile("Cavi") = False
            .CadLivelli.Crea("Ferri", False)       'livello ferri carnet 
            .CadLivelli.Crea("TemporaneoFerri", False)     'livello disegno temporaneo 
            .CadLivelli.StatoLeggibile("TemporaneoFerri") = False
            CtrAttivaTrappolaSez(False, 1.0, 1.0, False) 'sezione
            .CadSospendiDisegno = False
        End With

        'trave
        With c_cad_trv
            .CadSospendiDisegno = True
            .CadLivelli.Crea("Disegno", False)
            .CadLivelli.StatoIntrappolabile("Disegno") = False
            .CadLivelli.StatoSelezionabile("Disegno") = False
            .CadLivelli.StatoLeggibile("Disegno") = False
            'livello per le staffe
            .CadLivelli.Crea("Ferri", False)
            .CadLivelli.Crea("Staffe", False)
            .CadLivelli.StatoIntrappolabile("Staffe") = False
            .CadLivelli.StatoSelezionabile("Staffe") = False
            .CadLivelli.StatoLeggibile("Staffe") = False
            .CadLivelli.Crea("TemporaneoFerri", False)     'livello disegno temporaneo 
            .CadLivelli.StatoLeggibile("TemporaneoFerri") = False
            .CadLivelli.Crea("Temporaneo", False)     'livello disegno temporaneo 
            .CadLivelli.StatoLeggibile("Temporaneo") = False
            CtrAttivaTrappolaTrv(False, 100, 100, False) 'verifica della sezione
            .CadSospendiDisegno = False
        End With

        'elenchi delle colonne attivo e posizione della tabella ferri
        c_fer.GriTitoloColonne(7).TipoDatoElenco = New String() {"No", "Si"}
        Dim val As Integer
        Dim t() As String
        ' The array takes its size from the enum names, so there is one slot per PosizioneFerro
        ' member. The loop then overwrites each slot with the short text, in GetValues order.
        t = System.Enum.GetNames(GetType(PosizioneFerro)) ' nomi delle posizioni ferro
        i = 0
        For Each val In System.Enum.GetValues(GetType(PosizioneFerro))
            t(i) = g_db.fr3_testo_ristretto_tipo_(val)       ' tipo breve nei comboBox
            i += 1
        Next
        ' The list index in column 8 therefore follows the enum value order, which the cast in
        ' CtrAggiorna relies on.
        c_fer.GriTitoloColonne(8).TipoDatoElenco = t

        'Metto già qua, visto che devo chiamare le function appropriate 
        c_costrv_cop.NumValore = 3
        c_x_sez.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_sta_x0.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_sta_x1.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_sta_lun.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        ' Diameters use the fixed unit index 2, not the user's length unit, and so do
        ' c_sta_int_dia and bar column 6.
        c_sta_dia.NumIndiceUnita = 2
        c_sta_int_dia.NumIndiceUnita = 2
        c_sta_pas.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_sta_int_pas.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        'ferri
        c_fer.GriTitoloColonne(0).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)    'incastro
        c_fer.GriTitoloColonne(1).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)   'Y
        c_fer.GriTitoloColonne(2).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)   'X
        c_fer.GriTitoloColonne(3).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)        'fermo
        c_fer.GriTitoloColonne(4).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_fer.GriTitoloColonne(5).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_fer.GriTitoloColonne(6).TipoDatoIndiceUnita = 2
        'costanti
        c_costrv_cop.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)

        ' The span combo must be filled before CtrAggiorna, which reads m_pcst and sets span
        ' controls from it.
        CtrAggiornaLista()      'aggiorna lista dei campi

        'parto dalla fine della trave
        CtrAggiorna()
        ' Passing False keeps m_pcst at -1, so no span is selected on opening.
        CtrAggiornaQuotaX(m_x, False) 'aggiorna controlli dipendenti dalla quota

        'disegna quanto non salvato anche se non c'è stato evento change o click 
        'sulla finestra
        CtrDisegnaCadTrv(True)
        CtrDisegnaCadSez(True)

    End Sub

    Private Sub CtrAggiornaLista()
        Dim nomecam As String
        Dim c As Integer

        c_cb_sta.BeginUpdate()      'nessun evento scatta sulla combo

        ' Rebuilding clears the combo and drops its selection. When the count is unchanged, names
        ' are overwritten in place and the selection is kept.
        If c_cb_sta.Items.Count <> g_db.st2_nrocam Then   'numero campate diverso
            c_cb_sta.Items.Clear()
            For c = 0 To g_db.st2_nrocam - 1        'copia tutti i nomi
                nomecam = g_db.st3_nome_campo_(c)     'nome campo
                c_cb_sta.Items.Add(nomecam)           'aggiunge
            Next c
        Else            'stesso numero di campate svolge solo le eventuali differenze
            For c = 0 To g_db.st2_nrocam - 1
                nomecam = g_db.st3_nome_campo_(c)     'nome campo
                c_cb_sta.Items(c) = nomecam            'aggiorna 
            Next c
        End If

        'allinea la combo solo se necessario e se la campata non è stata cancellata
        If (c_cb_sta.SelectedIndex <> m_pcst) And (m_pcst >= 0) Then
            ' After spans are deleted, m_pcst can point past the last item, and then the combo is
            ' left as it is.
            If m_pcst < c_cb_sta.Items.Count Then
                c_cb_sta.SelectedIndex = m_pcst
            End If
        End If

        c_cb_sta.EndUpdate()        'torna ad eseguire gli eventi
    End Sub
    Private Sub CtrAggiorna()
        CtrAggiornaTrappolaSez()
        CtrAggiornaTrappolaTrv()
        ' Read before the span branch, because enabling the intermediate stirrup controls depends
        ' on this box.
        c_sta_int_ded.Checked = vb1_booleanoDaIntero_(g_db.st2_int_ded)
        'se non ci sono elementi mette 0 altrimenti l'originale


        If m_pcst >= 0 Then
            c_sta_x0.NumValore = g_db.st2_Xca1(m_pcst)
            c_sta_x1.NumValore = g_db.st2_Xca2(m_pcst)
            ' The length is derived from the two ends. For example, 120 and 450 give 330, in the
            ' same units as the ends.
            c_sta_lun.NumValore = g_db.st2_Xca2(m_pcst) - g_db.st2_Xca1(m_pcst)
            c_sta_dia.NumValore = g_db.st2_diamet(m_pcst)
            c_sta_int_dia.NumValore = g_db.st2_int_diamet(m_pcst)
            c_sta_pas.NumValore = g_db.st2_passo(m_pcst)
            c_sta_int_pas.NumValore = g_db.st2_int_passo(m_pcst)
            ' A NumericUpDown throws if Value is outside Minimum..Maximum, so the stored leg
            ' counts must fit the control range.
            c_sta_nbr.Value = g_db.st2_nrobrc(m_pcst)
            c_sta_int_nbr.Value = g_db.st2_int_nrobrc(m_pcst)

            c_sta_x0.Enabled = True
            c_sta_x1.Enabled = True
            c_sta_lun.Enabled = True
            c_sta_dia.Enabled = True
            ' The intermediate diameter, spacing and legs are editable only when intermediate
            ' stirrups are enabled. Otherwise they still show the stored values.
            If c_sta_int_ded.Checked = True Then
                c_sta_int_dia.Enabled = True
                c_sta_int_pas.Enabled = True
                c_sta_int_nbr.Enabled = True
            Else
                c_sta_int_dia.Enabled = False
                c_sta_int_pas.Enabled = False
                c_sta_int_nbr.Enabled = False
            End If
            c_sta_pas.Enabled = True
            c_sta_nbr.Enabled = True
            c_sta_tag.Enabled = True
            c_sta_eli.Enabled = True
            c_sta_elitut.Enabled = True
            c_sta_eliult.Enabled = True
        Else
            c_sta_x0.NumValore = 0.0
            c_sta_x1.NumValore = 0.0
            c_sta_lun.NumValore = 0.0
            c_sta_dia.NumValore = 0.0
            c_sta_int_dia.NumValore = 0.0
            c_sta_pas.NumValore = 0.0
            c_sta_int_pas.NumValore = 0.0
            ' This needs a Minimum of 0 or less on both leg-count controls, or the assignment
            ' throws.
            c_sta_nbr.Value = 0.0
            c_sta_int_nbr.Value = 0.0

            c_sta_x0.Enabled = False
            c_sta_x1.Enabled = False
            c_sta_lun.Enabled = False
            c_sta_dia.Enabled = False
            c_sta_int_dia.Enabled = False
            c_sta_pas.Enabled = False
            c_sta_int_pas.Enabled = False
            c_sta_nbr.Enabled = False
            c_sta_int_nbr.Enabled = False
            c_sta_tag.Enabled = False
            c_sta_eli.Enabled = False
            c_sta_elitut.Enabled = False
            c_sta_eliult.Enabled = False

        End If

        'aggiorna ferri che saranno sempre attivi
        c_fer.GriNumRig = g_db.fr2_nrofer
        For i As Integer = 0 To g_db.fr2_nrofer - 1
            ' Row titles are 1-based, while grid and bar indices are 0-based.
            c_fer.GriTitoloRighe(i).Titolo = i + 1
            c_fer.GriTitoloRighe(i).Descrizione = g_db.fr3_nome_ferro_(i)
            c_fer.GriValoreNumero(i, 0) = g_db.fr2_Zfe1(i)     'incastro
            c_fer.GriValoreNumero(i, 1) = g_db.fr2_Yfe1(i)
            c_fer.GriValoreNumero(i, 2) = g_db.fr2_Xfe1(i)
            c_fer.GriValoreNumero(i, 3) = g_db.fr2_Zfe2(i)    'fermo
            c_fer.GriValoreNumero(i, 4) = g_db.fr2_Yfe2(i)
            c_fer.GriValoreNumero(i, 5) = g_db.fr2_Xfe2(i)
            c_fer.GriValoreNumero(i, 6) = g_db.fr2_Dfer(i)    'diametro
            c_fer.GriValoreIndice(i, 7) = g_db.fr2_attivo(i)    'attivo
            ' This matches the enum-ordered choice list built for column 8 in CtrImposta.
            c_fer.GriValoreIndice(i, 8) = CType(g_db.fr2_posi(i), PosizioneFerro)  'posizione
        Next
    End Sub

    'aggiorna tutti i controlli che dipendono dalla gestione
    'della quotax
    Private Sub CtrAggiornaQuotaX(ByVal x As Double, ByVal aggpsta As Boolean)
        ' m_x is stored first, so the section bar and the numeric box always show the same x.
        m_x = x
        barra_da_quota_x(g_db, c_tb_sez, m_x)
        If aggpsta Then 'aggiorna combo della lista delle campate
            ' A negative result leaves the combo selection unchanged, but m_pcst still takes that
            ' negative value.
            m_pcst = g_db.st3_campo_da_x_(m_x, 0)
            If m_pcst >= 0 Then
                ' Changing SelectedIndex can raise the combo's selection event.
                c_cb_sta.SelectedIndex = m_pcst
            End If
        End If
        c_x_sez.NumValore = m_x 'controllo numerico della quota x
    End Sub
    Friend Sub CtrAggiornaTrappolaSez()
        ' Checked only when snapping is on and the grid is one of the active snap types.
        c_grisez_att.Checked = c_cad_sez.CadTrappolaAttiva AndAlso c_cad_sez.CadTrappolaTipoAttivo(MideVan.CadTipoTrappola.Griglia)
        c_grisez_pz.NumValore = c_cad_sez.CadTrappolaGrigliaPassoX
        c_grisez_py.NumValore = c_cad_sez.CadTrappolaGrigliaPassoY
    End Sub
    Friend Sub CtrAggiornaTrappolaTrv()
        c_gritrv_att.Checked = c_cad_trv.CadTrappolaAttiva AndAlso c_cad_trv.CadTrappolaTipoAttivo(MideVan.CadTipoTrappola.Griglia)
        'in cm
        c_gritrv_z0.NumValore = c_cad_trv.CadTrappolaGrigliaOrigine.x
        c_gritrv_y0.NumValore = c_cad_trv.CadTrappolaGrigliaOrigine.y
        c_gritrv_pz.NumValore = c_cad_trv.CadTrappolaGrigliaPassoX
        c_gritrv_py.NumValore = c_cad_trv.CadTrappolaGrigliaPassoY
    End Sub

#End Region

End Class
