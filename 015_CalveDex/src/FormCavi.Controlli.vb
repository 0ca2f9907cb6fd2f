' Drives the cable editing form: it prepares the CAD control's layers and the three grids (cables,
' cable types, sheaths), refills those grids from g_db, and draws the section found at the current
' abscissa m_x with the cables on top. Edits flow one way. Grid TextChanging handlers write
' straight into g_db, then TextChanged handlers call CtrAggiorna and CtrDisegnaCad to rebuild
' everything from g_db. Grid-snap settings are kept in step between the form controls, the CAD
' menu and the CAD control through CtrAttivaTrappola. Nearly every handler checks
' m_DisattivaEvento and sets it around its work, so that control changes made in code do not fire
' the handlers again.
Imports MideVan
Partial Public Class FormCavi
    Inherits System.Windows.Forms.Form

#Region "Dati"
#End Region
#Region "Controlli form"
#End Region
#Region "Controlli"
    ''' <summary>
    ''' One-time setup of the controls. The three layers are created while drawing is suspended.
    ''' "Disegno" is made not snappable, not selectable and not readable. "TemporaneoCavi", which
    ''' holds the selection overlay, is made not readable. The numeric controls and grid columns are
    ''' then tied to unit typologies from g_dp.UnitaMisura.
    ''' </summary>
    Private Sub CtrImposta()
        c_tool_inp.Visible = False
        ' status strip
        c_status_cmdtitolo.Text = "Nessun comando attivo."
        c_status_cmdtitolo.Image = RisPallaGrigia()
        ' cad
        c_cad.CadSospendiDisegno = True
        c_cad.CadLivelli.Crea("Disegno", False)
        c_cad.CadLivelli.StatoIntrappolabile("Disegno") = False
        c_cad.CadLivelli.StatoSelezionabile("Disegno") = False
        c_cad.CadLivelli.StatoLeggibile("Disegno") = False
        c_cad.CadLivelli.Crea("Cavi", False)
        c_cad.CadLivelli.Crea("TemporaneoCavi", False)
        c_cad.CadLivelli.StatoLeggibile("TemporaneoCavi") = False
        c_cad.CadSospendiDisegno = False
        ' The steps 1 and 1 pass the positive-step check in CtrAttivaTrappola, so this call really
        ' runs. It stores those steps, keeps the current origin and starts with grid snap and
        ' nodes switched off.
        CtrAttivaTrappola(False, 1, 1)
        ' cavi
        c_cav.GriTitoloColonne(4).TipoDatoElenco = New String() {"No", "Si"}
        ' The position in this list is the value shown from gu2_regola in column 3 of the sheath
        ' grid.
        Dim tip_rep() As String = {"Trascurato", "Somma [D1]", "Coefficiente [D2]", "Assegnato [D3]"}
        c_gua.GriTitoloColonne(3).TipoDatoElenco = tip_rep
        ' ascissa sezione
        c_x_sez.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        ' passi griglia
        c_gri_pz.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_gri_py.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_gri_oz.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_gri_oy.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        ' cavi
        c_cav.GriTitoloColonne(0).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_cav.GriTitoloColonne(1).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        ' tipi cavo
        c_tca.GriTitoloColonne(0).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Tensioni)
        c_tca.GriTitoloColonne(1).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Forze)
        c_tca.GriTitoloColonne(2).TipoDatoIndiceUnita = 2
        c_tca.GriTitoloColonne(3).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.AreeFerri)
        ' guaine
        c_gua.GriTitoloColonne(1).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_gua.GriTitoloColonne(2).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_gua.GriTitoloColonne(4).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_gua.GriTitoloColonne(6).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_gua.GriTitoloColonne(7).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_gua.GriTitoloColonne(8).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
    End Sub
    ' ctraggiorna
    ' aggiorna controlli impostati e basati su dati
    Private Sub CtrAggiorna()
        CtrAggiornaTrappola()
        Dim nom_tip() As String
        ' When tc2_nrotip is 0, ReDim with an upper bound of -1 gives an empty array, so the loop
        ' and the list are both empty.
        ReDim nom_tip(g_db.tc2_nrotip - 1)
        For i As Integer = 0 To g_db.tc2_nrotip - 1
            nom_tip(i) = g_db.tc3_nome_tipocavo_(i, True)
        Next
        Dim nom_gua() As String
        ReDim nom_gua(g_db.gu2_nrogua - 1)
        For i As Integer = 0 To g_db.gu2_nrogua - 1
            nom_gua(i) = g_db.gu3_nome_guaina_(i, True)
        Next
        c_cav.GriTitoloColonne(2).TipoDatoElenco = nom_tip
        c_cav.GriTitoloColonne(3).TipoDatoElenco = nom_gua
        ' aggiornamento grid cavi
        c_cav.GriNumRig = g_db.cv2_nrocav
        For i As Integer = 0 To g_db.cv2_nrocav - 1
            c_cav.GriTitoloRighe(i).Titolo = i + 1
            c_cav.GriTitoloRighe(i).Descrizione = g_db.cv3_nome_cavo_(i)
            c_cav.GriValoreNumero(i, 0) = g_db.cv2_Zcav(i)
            c_cav.GriValoreNumero(i, 1) = g_db.cv2_Ycav(i)
            c_cav.GriValoreIndice(i, 2) = g_db.cv2_puntip(i)
            c_cav.GriValoreIndice(i, 3) = g_db.cv2_pungua(i)
            c_cav.GriValoreIndice(i, 4) = g_db.cv2_attivo(i)
        Next
        ' aggiornamento grid tipi cavo
        c_tca.GriNumRig = g_db.tc2_nrotip
        For i As Integer = 0 To g_db.tc2_nrotip - 1
            c_tca.GriTitoloRighe(i).Titolo = i + 1
            c_tca.GriTitoloRighe(i).Descrizione = g_db.tc3_nome_tipocavo_(i, True)
            c_tca.GriValoreNumero(i, 0) = g_db.tc2_tens(i)
            c_tca.GriValoreNumero(i, 1) = g_db.tc3_tiro_(i)
            c_tca.GriValoreNumero(i, 2) = g_db.tc2_diam(i)
            c_tca.GriValoreNumero(i, 3) = g_db.tc3_area_(i)
            c_tca.GriValoreStringa(i, 4) = g_db.tc2_descr(i)
            c_tca.GriValoreColore(i, 5) = g_db.tc2_colore(i)
        Next
        ' aggiornamento grid guaine
        c_gua.GriNumRig = g_db.gu2_nrogua
        For i As Integer = 0 To g_db.gu2_nrogua - 1
            c_gua.GriTitoloRighe(i).Titolo = i + 1
            c_gua.GriTitoloRighe(i).Descrizione = g_db.gu3_nome_guaina_(i, True)
            c_gua.GriValoreStringa(i, 0) = g_db.gu2_descr(i)
            c_gua.GriValoreNumero(i, 1) = g_db.gu2_LungSx(i)
            c_gua.GriValoreNumero(i, 2) = g_db.gu2_LungDx(i)
            c_gua.GriValoreIndice(i, 3) = g_db.gu2_regola(i)
            c_gua.GriValoreNumero(i, 4) = g_db.gu2_somdia(i)
            c_gua.GriValoreNumero(i, 5) = g_db.gu2_moldia(i)
            c_gua.GriValoreNumero(i, 6) = g_db.gu2_diamet(i)
            c_gua.GriValoreNumero(i, 7) = g_db.gu2_VuotSx(i)
            c_gua.GriValoreNumero(i, 8) = g_db.gu2_VuotDx(i)
        Next
    End Sub
    ' ctrevidenziacavo
    ' evidenzia guaina-tipo cavo relativo al cavo selezionato
    ' input:
    '   pcav            indice del cavo selezionato 
    '   atr             se .t. esegue attiva riga griglia cavi
    Private Sub CtrEvidenziaCavo(ByVal pcav As Integer, ByVal atr As Boolean)
        ' Clears the highlight in the sheath and type grids, then highlights the rows that cable
        ' pcav points to through cv2_pungua and cv2_puntip. A negative pcav, such as a click that
        ' found no cable, only clears the highlights. With atr set, the cable grid selection is
        ' moved too.
        If pcav >= 0 Then
            ctrgri_evidenzia_tutte(c_gua, False)
            ctrgri_evidenzia_riga(c_gua, g_db.cv2_pungua(pcav), True)
            ctrgri_evidenzia_tutte(c_tca, False)
            ctrgri_evidenzia_riga(c_tca, g_db.cv2_puntip(pcav), True)
            If atr Then c_cav.GriAttivaRiga(pcav)
            ' CtrDisegnaCadAggiungiCavo draws the row in c_cav.GriSelRig, not pcav. When atr is
            ' False, the overlay therefore follows the grid's own current selection.
            CtrDisegnaCadAggiungiCavo(True)
        Else
            ctrgri_evidenzia_tutte(c_gua, False)
            ctrgri_evidenzia_tutte(c_tca, False)
            If atr Then c_cav.GriAttivaNulla()
            CtrDisegnaCadAggiungiCavo(True)
        End If
    End Sub
    ' ctraggiornaquotax
    ' quota x della sezione da visualizzare 
    ' inoltre setta valore controllo barra c_tb_sez
    ' input
    '   x       quota x
    Private Sub CtrAggiornaQuotaX(ByVal x As Double)
        ' m_x is the shared abscissa read by CtrDisegnaCad and CtrDisegnaCadAggiungiCavo. Callers
        ' set m_DisattivaEvento first, so updating the track bar and c_x_sez here does not send
        ' their change events back in.
        m_x = x
        barra_da_quota_x(g_db, c_tb_sez, m_x)
        c_x_sez.NumValore = m_x
    End Sub
    ' ctraggiornatrappola
    ' aggiorna valori sui controlli trappola 
    Friend Sub CtrAggiornaTrappola()
        ' Checked only when snapping as a whole is on and the grid type is among the active snap
        ' types.
        c_gri_att.Checked = If((c_cad.CadTrappolaAttiva AndAlso c_cad.CadTrappolaTipoAttivo(CadTipoTrappola.Griglia)), 1, 0)
        c_gri_pz.NumValore = c_cad.CadTrappolaGrigliaPassoX
        c_gri_py.NumValore = c_cad.CadTrappolaGrigliaPassoY
        c_gri_oz.NumValore = c_cad.CadTrappolaGrigliaOrigine.x
        c_gri_oy.NumValore = c_cad.CadTrappolaGrigliaOrigine.y
    End Sub
    ' ctraggiornamenucad
    ' aggiorna controlli menu cad legati a trappole
    Friend Sub CtrAggiornaMenuCad()
        ' The N2 format shows two decimals in the current culture. CtrAttivaTrappolaDaMenu parses
        ' this same text back, so a step of 0.125 is shown as 0.13 and comes back as 0.13 once the
        ' menu is applied.
        c_cmcad_gri.Checked = If((c_cad.CadTrappolaAttiva AndAlso c_cad.CadTrappolaTipoAttivo(CadTipoTrappola.Griglia)), 1, 0)
        c_cmcad_grix.Text = String.Format("{0:N2}", c_cad.CadTrappolaGrigliaPassoX)
        c_cmcad_griy.Text = String.Format("{0:N2}", c_cad.CadTrappolaGrigliaPassoY)
        c_cmcad_grix0.Text = String.Format("{0:N2}", c_cad.CadTrappolaGrigliaOrigine.x)
        c_cmcad_griy0.Text = String.Format("{0:N2}", c_cad.CadTrappolaGrigliaOrigine.y)
    End Sub
    ' ctrdisegnacad
    ' disegna visualizzazione controllo cad
    ' input
    '   ott         se .t. ottimizza la vista
    Private Sub CtrDisegnaCad(ByVal ott As Boolean)
        ' Redraws the whole CAD view for the section at m_x. nsez starts at se2_nro and is handed
        ' to ln3_sezione_da_x_. If that call returns True, nsez is the section index drawn on
        ' "Disegno" and the cables go on "Cavi". If it returns False, the error drawing is shown
        ' instead.
        Dim nsez As Integer
        Dim bar As String = ""
        ' se trovo una sezione attiva entro estremi barra da x, disegno la sezione
        ' altrimenti disegno errore
        nsez = g_db.se2_nro
        Dim ris As Boolean = g_db.ln3_sezione_da_x_(m_x, nsez, 0)
        ' Drawing stays suspended from here until the last line, so clearing the layers and
        ' styles, redrawing, setting nodes, fitting the view and adding the overlay all appear as
        ' a single refresh.
        c_cad.CadSospendiDisegno = True
        c_cad.CadSvuotaLivelliEStili()
        If ris Then
            ' disegno
            c_cad.CadLivelli.Attiva("Disegno")
            dis_prop_sezione(g_db, nsez, c_cad, True, False, False)
            ' disegno baricentro
            dis_baricentro_sezione(g_db, nsez, c_cad)
            c_cad.CadLivelli.Attiva("Cavi")
            dis_prop_cavi(g_db, c_cad, m_x)
            ' bar starts empty, and the text shown in c_barCavi is whatever dis_baricentro_cavi
            ' leaves in it. With no valid section, c_barCavi keeps its previous text.
            dis_baricentro_cavi(g_db, nsez, m_x, c_cad, bar)
            c_barCavi.Text = bar
        Else
            CtrDisegnaCadErrore(m_x)
        End If
        ' attivazione nodi
        If c_gri_att.Checked Then
            c_cad.CadNodiAttivaTutti()
        Else
            c_cad.CadNodiAttivaNessuno()
        End If
        ' ottimizzo la vista cad se richiesto
        If ott Then
            c_cad.CadVistaOttimizza()
        End If
        ' False is passed because drawing is already suspended here. The overlay must not resume
        ' drawing in the middle of this batch.
        CtrDisegnaCadAggiungiCavo(False)
        c_cad.CadSospendiDisegno = False
    End Sub
    ' ctrdisegnacaderrore
    ' disegna errore lettura sezione a x
    ' input
    '   x       quota della sezione
    Private Sub CtrDisegnaCadErrore(ByVal x As Double)
        dis_sez_errore(g_db, c_cad, x)
    End Sub
    ' ctrdisegnacadaggiungicavo
    ' disegna cavo selezionato 
    ' disegna nulla se .t. sospendi disegno è true
    ' input
    '   sd      se .t. setta sospendi disegno
    Private Sub CtrDisegnaCadAggiungiCavo(ByVal sd As Boolean)
        ' Draws the selected cable as a filled circle on "TemporaneoCavi". The layer is always
        ' emptied first, so a cleared or out-of-range selection leaves no stale circle behind.
        ' Drawing is suspended and resumed only when sd is set. With sd False, the caller controls
        ' suspension.
        If sd Then c_cad.CadSospendiDisegno = True
        c_cad.CadLivelli.Attiva("TemporaneoCavi")
        c_cad.CadSvuotaLivelloAttivo()
        Dim ris As Integer = c_cav.GriSelRig
        If ris < 0 OrElse ris >= g_db.cv2_nrocav Then
            If sd Then c_cad.CadSospendiDisegno = False
            Return
        End If
        Dim pi1 As G2dPunto, pf1 As G2dPunto
        g_db.ln3_estremi_xy(False, pi1, pf1)
        ' stile 
        Dim str As CadStileRetino
        ' tratto strisce
        c_cad.CadStili.AttivaStileTratto(1)
        ' stile retino
        If Not c_cad.CadStili.ContieneStileRetino("SelezioneTemporaneaCavi") Then
            str = c_cad.CadStili.AggiungiStileRetino("SelezioneTemporaneaCavi", True)
            str.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
            str.UsaRiempimento = True
            str.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
            str.Riempimento.Colore = System.Drawing.Color.FromArgb(150, System.Drawing.Color.Lime)
        Else
            c_cad.CadStili.AttivaStileRetino("SelezioneTemporaneaCavi")
        End If
        ' The circle uses the sheath diameter only where the sheath exists at m_x. Otherwise it
        ' uses the cable type's diameter. Example: a type diameter of 15 and a sheath of 40 give a
        ' circle of 40 inside the sheath's extent and 15 outside it.
        Dim ds As Double, dg As Double
        ds = g_db.tc2_diam(g_db.cv2_puntip(ris))
        dg = g_db.cv3_diametro_guaina_(ris)
        If Not g_db.cv3_guaina_presente_(ris, m_x) Then
            dg = ds
        End If
        If dg > 0 Then
            ' diametro sempre maggiore di zero
            c_cad.CadAggiungiCerchio(New G2dPunto(g_db.cv2_Zcav(ris), g_db.cv2_Ycav(ris)), dg, String.Empty, System.Drawing.Color.Black)
        End If
        If sd Then c_cad.CadSospendiDisegno = False
    End Sub
    ' ctrattivatrappoladamenu
    ' attiva trappola da menu cad
    Private Sub CtrAttivaTrappolaDaMenu()
        ' Reads the four values from the menu text boxes. If any of them fails to parse, nothing
        ' is applied. Otherwise the values go to the CAD control, and then CtrAggiornaTrappola
        ' copies the CAD's resulting state back into the form controls.
        Dim att As Boolean
        Dim px As Double, py As Double, ox As Double, oy As Double
        Try
            att = c_cmcad_gri.Checked
            px = Double.Parse(c_cmcad_grix.Text)
            py = Double.Parse(c_cmcad_griy.Text)
            ox = Double.Parse(c_cmcad_grix0.Text)
            oy = Double.Parse(c_cmcad_griy0.Text)
        Catch ex As Exception
            Return
        End Try
        CtrAttivaTrappola(att, px, py, ox, oy)
        CtrAggiornaTrappola()
    End Sub
    ' ctrattivatrappoladaform
    ' attiva trappola da form
    Private Sub CtrAttivaTrappolaDaForm()
        ' The opposite direction: form controls go to the CAD control, then the menu is refreshed
        ' from the CAD. If the step is rejected, the menu shows the CAD's unchanged values.
        CtrAttivaTrappola(c_gri_att.Checked, c_gri_pz.NumValore, c_gri_py.NumValore, c_gri_oz.NumValore, c_gri_oy.NumValore)
        CtrAggiornaMenuCad()
    End Sub
    ' ctrattivatrappola
    ' attiva o disattiva trappola griglia
    ' l'uso della trappola è identico in tutto il cad
    ' input
    '   att     se .t. attiva trappola griglia e anche nodi se disponibile 
    '           se .f. disattiva trappola griglia 
    '   px      passo griglia x se att = .t. 
    '   py      passo griglia y se att = .t.
    Private Sub CtrAttivaTrappola(ByVal att As Boolean, ByVal px As Double, ByVal py As Double)
        ' Keeps the current grid origin and changes only the activation and the steps.
        CtrAttivaTrappola(att, px, py, c_cad.CadTrappolaGrigliaOrigine.x, c_cad.CadTrappolaGrigliaOrigine.y)
    End Sub
    ' ctrattivatrappola
    ' attiva o disattiva trappola griglia
    ' l'uso della trappola è identico in tutto il cad
    ' input
    '   att     se .t. attiva trappola griglia e anche nodi se disponibile 
    '           se .f. disattiva trappola griglia 
    '   px      passo griglia x se att = .t. 
    '   py      passo griglia y se att = .t.
    '   ox      origine x griglia
    '   oy      origine y griglia
    Private Sub CtrAttivaTrappola(ByVal att As Boolean, ByVal px As Double, ByVal py As Double, ByVal ox As Double, ByVal _
                                  oy As Double)

        ' A step of zero or less rejects the whole call, including the on/off change and the
        ' origin. Typing 0 in c_gri_pz therefore leaves the snap exactly as it was.
        If px <= 0 OrElse py <= 0 Then Return
        c_cad.CadTrappolaGrigliaPassoX = px
        c_cad.CadTrappolaGrigliaPassoY = py
        c_cad.CadTrappolaGrigliaOrigine = New G2dPunto(ox, oy)
        If att Then
            ' Every snap type is switched off first, so the grid ends up as the only active snap
            ' type.
            c_cad.CadTrappolaAttivaTutti(False)
            c_cad.CadTrappolaAttivaTipo(CadTipoTrappola.Griglia, True)
            c_cad.CadTrappolaAttiva = True
            c_cad.CadNodiAttivaTutti()
        Else
            c_cad.CadTrappolaAttiva = False
            c_cad.CadNodiAttivaNessuno()
        End If
    End Sub
#End Region
#Region "Events"
    ''' <summary>
    ''' Fits the view only when the window state changes, for example on maximize or restore.
    ''' OnResizeEnd is not raised for those changes. m_wsold keeps the last seen state.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        If Me.WindowState <> m_wsold Then
            c_cad.CadVistaOttimizza()
            m_wsold = Me.WindowState
        End If
    End Sub
    ''' <summary>
    ''' Raised once a user drag-resize ends, so the view is fitted a single time rather than on
    ''' every intermediate size.
    ''' </summary>
    Protected Overrides Sub OnResizeEnd(ByVal e As EventArgs)
        MyBase.OnResizeEnd(e)
        c_cad.CadVistaOttimizza()
    End Sub
    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If m_DisattivaEvento Then Return
        ' Escape first closes or cancels an active command in the queue. Only when no command is
        ' running does it switch grid snap off. The flag stops c_gri_att_CheckedChanged from also
        ' running, so the change is applied explicitly just once.
        If e.KeyCode = Keys.Escape Then
            If c_cmd_coda.Numero > 0 Then
                c_cmd_coda.ChiudiOAnnulla(True)
            ElseIf c_gri_att.Checked Then
                m_DisattivaEvento = True
                c_gri_att.Checked = False
                CtrAttivaTrappolaDaForm()
                m_DisattivaEvento = False
            End If
        End If
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)
        If True Then
            c_cad.Focus()
        End If
    End Sub
    Private Sub c_cad_ISCadMouseClick(ByVal sender As Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) _
        Handles c_cad.ISCadMouseClick
        If m_DisattivaEvento Then Return
        ' The click is handled by priority. A running command receives the click. Otherwise, if
        ' snapping is on, nodes near the point are locked and a node-move command starts only when
        ' at least one node was locked. Otherwise the cable nearest the mouse position is looked
        ' up with a tolerance of 10.
        If c_cmd_coda.Numero > 0 Then
            ' comando attivo: passo controllo a coda comandi delegato
            c_cmd_coda.DatiCadMouseClick(sender, e)
        ElseIf c_cad.CadTrappolaAttiva Then
            ' gestione sposta nodi
            Dim p0 As G2dPunto = c_cad.CadNodiBlocca(e.PuntoReale)
            If c_cad.CadNodiBloccati > 0 Then
                c_cmd_coda.Avvia(New AppComandiStandard.CadSpostaNodi(c_cad, p0.x, p0.y))
            End If
        Else
            ' ricerca e selezione cavi
            Dim pcav As Integer = ricerca_cavo(Module1.g_db, c_cad, e.PuntoMouse.X, e.PuntoMouse.Y, 10)
            m_DisattivaEvento = True
            ' atr is True, so the cable grid row is activated as well. The flag keeps that
            ' selection change from re-entering c_cav_ISGriSelectedIndexChanged.
            CtrEvidenziaCavo(pcav, True)
            m_DisattivaEvento = False
        End If
    End Sub
    Private Sub c_cad_ISCadMouseMove(ByVal sender As Object, ByVal e As CtrMiniCad.ISCadMouseEventArgs) Handles _
        c_cad.ISCadMouseMove
        If m_DisattivaEvento Then Return
        ' The status bar shows the section info for the snapped real point, not the raw cursor
        ' position, before the move is passed to the command queue.
        c_status_xy.Text = info_mouse_sez_(e.TrappolaPuntoReale)
        ' delega a coda comandi
        c_cmd_coda.DatiCadMouseMove(sender, e)
    End Sub
    Private Sub c_cad_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles c_cad.MouseLeave
        If m_DisattivaEvento Then Return
        c_status_xy.Text = String.Empty
    End Sub
    Private Sub c_tb_sez_Scroll(sender As System.Object, e As System.EventArgs) Handles c_tb_sez.Scroll
        If m_DisattivaEvento Then Return
        m_DisattivaEvento = True
        ' The abscissa taken from the bar is rounded to 2 decimals, for example 3.14159 becomes
        ' 3.14. The view is then refitted to the new section.
        CtrAggiornaQuotaX(Math.Round(quota_x_da_barra(g_db, c_tb_sez), 2))
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_x_sez_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_x_sez.ISNumTextChanged
        If m_DisattivaEvento Then Return
        m_DisattivaEvento = True
        ' Typing an abscissa redraws the section and fits the view, just as scrolling does.
        CtrAggiornaQuotaX(c_x_sez.NumValore)
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_gri_att_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_gri_att.CheckedChanged
        If m_DisattivaEvento Then Return
        m_DisattivaEvento = True
        CtrAttivaTrappolaDaForm()
        m_DisattivaEvento = False
    End Sub
    Private Sub c_gri_pz_ISNumTextChanged(sender As System.Object, e As System.EventArgs) Handles c_gri_pz.ISNumTextChanged
        If m_DisattivaEvento Then Return
        m_DisattivaEvento = True
        CtrAttivaTrappolaDaForm()
        m_DisattivaEvento = False
    End Sub
    Private Sub c_gri_py_ISNumTextChanged(sender As System.Object, e As System.EventArgs) Handles c_gri_py.ISNumTextChanged
        If m_DisattivaEvento Then Return
        m_DisattivaEvento = True
        CtrAttivaTrappolaDaForm()
        m_DisattivaEvento = False
    End Sub
    Private Sub c_gri_oz_ISNumTextChanged(sender As System.Object, e As System.EventArgs) Handles c_gri_oz.ISNumTextChanged
        If m_DisattivaEvento Then Return
        m_DisattivaEvento = True
        CtrAttivaTrappolaDaForm()
        m_DisattivaEvento = False
    End Sub
    Private Sub c_gri_oy_ISNumTextChanged(sender As System.Object, e As System.EventArgs) Handles c_gri_oy.ISNumTextChanged
        If m_DisattivaEvento Then Return
        m_DisattivaEvento = True
        CtrAttivaTrappolaDaForm()
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cav_ISGriSelectedIndexChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) _
        Handles c_cav.ISGriSelectedIndexChanged
        If m_DisattivaEvento Then Return
        m_DisattivaEvento = True
        ' atr is False because the grid already holds the new selection. Activating the row again
        ' from here is unnecessary.
        CtrEvidenziaCavo(e.IRig, False)
        CtrDisegnaCadAggiungiCavo(True)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cav_ISGriTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriTextChangingEventArgs) _
        Handles c_cav.ISGriTextChanging
        If m_DisattivaEvento Then Return
        ' The new cell value is written into g_db before the grid commits it. The column number
        ' chooses the field: 0 and 1 are the Z and Y coordinates, 2 and 3 are list positions into
        ' types and sheaths, and 4 is the No/Si position.
        Select Case e.ICol
            Case 0
                g_db.cv2_Zcav(e.IRig) = e.ValoreNumeroNuovo
            Case 1
                g_db.cv2_Ycav(e.IRig) = e.ValoreNumeroNuovo
            Case 2
                g_db.cv2_puntip(e.IRig) = e.ValoreElencoStringheNuovo
            Case 3
                g_db.cv2_pungua(e.IRig) = e.ValoreElencoStringheNuovo
            Case 4
                g_db.cv2_attivo(e.IRig) = e.ValoreElencoStringheNuovo
        End Select
    End Sub
    Private Sub c_cav_ISGriTextChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriIndexEventArgs) _
        Handles c_cav.ISGriTextChanged
        If m_DisattivaEvento Then Return
        m_DisattivaEvento = True
        ' After a committed edit, all grids are rebuilt from g_db and the section redrawn. False
        ' keeps the current zoom while editing.
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cav_agg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cav_agg.Click
        ' The number of cables is capped at 200.
        If g_db.cv2_nrocav >= 200 Then
            MessageBox.Show("Raggiunto il numero massimo di cavi.", g_dp.TitoloProg, MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
            Return
        End If
        ' The new cable is placed at (0,0) using the selected type and sheath rows, or index 0 of
        ' each when no row is selected. It is then shown as the last row and selected.
        Dim itip As Integer = 0
        If c_tca.GriSelRig >= 0 Then itip = c_tca.GriSelRig
        Dim igua As Integer = 0
        If c_gua.GriSelRig >= 0 Then igua = c_gua.GriSelRig
        g_db.cv3_aggiungi_cavo(0, 0, itip, igua)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrEvidenziaCavo(g_db.cv2_nrocav - 1, True)
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cav_eli_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cav_eli.Click
        Dim rigr, rigf, nrig As Integer
        ' GriSelRighe returns how many rows are selected and fills rigr and rigf. Only row rigr is
        ' deleted, and only when it is a valid cable index.
        nrig = c_cav.GriSelRighe(rigr, rigf)
        If nrig > 0 And rigr >= 0 AndAlso rigr < g_db.cv2_nrocav Then
            g_db.cv3_elimina_cavo(rigr)
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrDisegnaCad(False)
            m_DisattivaEvento = False
        Else
            MessageBox.Show("Selezionare una riga.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    Private Sub c_cav_svu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cav_elitut.Click
        ' Asks for confirmation first. Answering No leaves g_db untouched.
        If MessageBox.Show("Eliminare tutti i cavi?.", g_dp.TitoloProg, MessageBoxButtons.YesNo, _
                           MessageBoxIcon.Information) = DialogResult.No Then Return
        g_db.cv3_svuota_cavi()
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cav_eliult_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cav_eliult.Click
        ' Does nothing when the list is empty. Otherwise it removes the cable at index cv2_nrocav
        ' - 1.
        If g_db.cv2_nrocav <= 0 Then Return
        g_db.cv3_elimina_cavo(g_db.cv2_nrocav - 1)
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_tca_ISGriTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_tca.ISGriTextChanging
        If m_DisattivaEvento Then Return
        ' A voltage must be zero or more and a diameter strictly positive. Other values are
        ' refused with ConsentiModifica = False, so the cell keeps its old value. Columns 1 and 3
        ' are filled from tc3_tiro_ and tc3_area_ in CtrAggiorna and have no case here.
        Select Case e.ICol
            Case 0 ' tensione
                If e.ValoreNumeroNuovo >= 0 Then
                    g_db.tc2_tens(e.IRig) = e.ValoreNumeroNuovo
                Else
                    e.ConsentiModifica = False
                End If
            Case 2 ' diametro
                If e.ValoreNumeroNuovo > 0 Then
                    g_db.tc2_diam(e.IRig) = e.ValoreNumeroNuovo
                Else
                    e.ConsentiModifica = False
                End If
            Case 4 ' descrizione
                g_db.tc2_descr(e.IRig) = e.ValoreStringaNuovo
            Case 5 ' colore
                g_db.tc2_colore(e.IRig) = e.ValoreColoreNuovo
        End Select
    End Sub

    Private Sub c_tca_ISGriTextChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriIndexEventArgs) _
        Handles c_tca.ISGriTextChanged
        ' A type change can alter the type names shown in the cable grid's list and the diameters
        ' used in the drawing. All grids are therefore rebuilt and the section redrawn without
        ' refitting.
        If m_DisattivaEvento Then Return
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

#End Region

End Class
