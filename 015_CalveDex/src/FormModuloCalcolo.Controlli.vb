' Shows the load conditions and loads held in g_db as grids, a bar chart over the calculation
' steps and a CAD drawing, and keeps them in step with one another. The constructor runs a fixed
' sequence: it prepares the load data, builds the CAD layers, the step combo and the
' condition-type list (CtrImposta), fills the grids (CtrAggiorna), builds the bars
' (CtrAggiornaBarre), draws (CtrDisegnaCad) and only then clears m_DisattivaEvento. While that
' flag is True, the keyboard and CAD click handlers do nothing, which also covers highlight
' changes made by the code itself. CtrEvidenziaCondizione links a condition to its loads through
' the 1-based load index that CtrAggiorna writes into the last column of each load grid.
Partial Public Class FormModuloCalcolo
  Inherits System.Windows.Forms.Form

#Region "Variabili"

#End Region
#Region "Oggetti associati"

#Region "proprieta FormPrincipale"

  ''' <summary>
  ''' Reads and writes the main form reference kept in m_prc.
  ''' </summary>
  Friend Property FormPrincipale() As Principale
    Get
      Return m_prc
    End Get
    Set(value As Principale)
      m_prc = value
    End Set
  End Property

#End Region
#End Region
#Region "Costruttore"
#End Region
#Region "metodi privati"

#Region "inizializzazione controlli form"

  ''' <summary>
  ''' Runs once, before any grid is filled: the column-0 type list it builds must exist before
  ''' CtrAggiorna writes indexes into that column.
  ''' </summary>
  Private Sub CtrImposta()
    Dim ipos As Integer
    '....menu & toolbar
    c_tool_inp.Visible = False
    'attivazione della finestra cad grafico
    c_cad.CadSospendiDisegno = True
    ' Drawing is suspended while the layers are created; the two temporary layers are made
    ' unreadable straight after creation.
    c_cad.CadLivelli.Crea("Disegno", False)
    c_cad.CadLivelli.Crea("TemporaneoDiagrammi", False)
    c_cad.CadLivelli.StatoLeggibile("TemporaneoDiagrammi") = False
    c_cad.CadLivelli.Crea("TemporaneoTesti", False)
    c_cad.CadLivelli.StatoLeggibile("TemporaneoTesti") = False
    c_cad.CadSospendiDisegno = False

    WinCtr.imposta_combo_step_multi(g_db, c_step, 0)

    ' GetNames is used only to get an array with one slot per TipoCondizione member. GetValues
    ' returns the members in the same value order, so slot k is overwritten with the text for the
    ' k-th value.
    Dim el_ctg() As String
    el_ctg = System.Enum.GetNames(GetType(TipoCondizione))

    ipos = 0
    For Each xtp As Integer In System.Enum.GetValues(GetType(TipoCondizione))
      el_ctg(ipos) = g_db.cd3_testo_ristretto_tipo_(xtp)
      ipos = ipos + 1
    Next
    c_cond.GriTitoloColonne(0).TipoDatoElenco = el_ctg

    c_panten1.PanChiudi()
    c_panten2.PanChiudi()
    c_panten3.PanChiudi()
    c_panten4.PanChiudi()

  End Sub


#End Region

#Region "aggiornamento controlli form"

  ''' <summary>
  ''' Fills the condition grid first, then four load grids by one pass each over all loads. Each
  ''' pass keeps i_c as the grid row and i_r as the load index. The row count set before each loop
  ''' must equal the number of loads of that type the loop finds. For example, if loads 0 and 2 are
  ''' concentrated and load 1 is distributed, the concentrated grid gets rows 0 and 1 titled "1" and
  ''' "3".
  ''' </summary>
  Private Sub CtrAggiorna()

    Dim i_r As Integer
    Dim i_c As Integer

    c_cond.GriNumRig = g_db.cd2_numero

    For i_r = 0 To g_db.cd2_numero - 1
      c_cond.GriTitoloRighe(i_r).Titolo = CStr(i_r + 1)
      c_cond.GriTitoloRighe(i_r).Descrizione = g_db.cd3_etichetta_condizione_(i_r, True)
      c_cond.GriValoreIndice(i_r, 0) = g_db.cd3_indice_da_tipo_(g_db.cd2_tipo(i_r))
      ' Step pointers are 0-based in g_db and shown 1-based; a pstep2 of -1 has no end step and is
      ' shown as "Infinito".
      c_cond.GriValoreStringa(i_r, 1) = CStr(g_db.cd2_pstep1(i_r) + 1)
      If g_db.cd2_pstep2(i_r) = -1 Then
        c_cond.GriValoreStringa(i_r, 2) = "Infinito"
      Else
        c_cond.GriValoreStringa(i_r, 2) = CStr(g_db.cd2_pstep2(i_r) + 1)
      End If
      c_cond.GriValoreStringa(i_r, 3) = g_db.cd2_descr(i_r)
      c_cond.GriValoreStringa(i_r, 4) = CStr(g_db.cd3_numero_carichi_(i_r))
    Next

    c_car_conc.GriNumRig = g_db.cr3_numero_ute_(TipoCarico.Concentrato)
    i_c = 0
    For i_r = 0 To g_db.cr2_nroute - 1
      If g_db.cr2_tipo(i_r) = TipoCarico.Concentrato Then
        c_car_conc.GriTitoloRighe(i_c).Titolo = CStr(i_r + 1)
        c_car_conc.GriTitoloRighe(i_c).Descrizione = g_db.cr3_nome_carico_(i_r, True)
        c_car_conc.GriValoreNumero(i_c, 0) = g_db.cr2_val1(i_r)
        c_car_conc.GriValoreNumero(i_c, 1) = g_db.cr2_xca1(i_r)
        c_car_conc.GriValoreStringa(i_c, 2) = g_db.cr2_descr(i_r)
        c_car_conc.GriValoreStringa(i_c, 3) = g_db.cd3_etichetta_condizione_(g_db.cr2_pcond(i_r), False)
        ' This hidden-in-plain-sight column keeps the 1-based load index, which
        ' CtrEvidenziaCondizione parses back to find the load's condition. The same role falls to
        ' column 3, 6 and 4 in the other load grids.
        c_car_conc.GriValoreStringa(i_c, 4) = CStr(i_r + 1)
        i_c = i_c + 1
      End If
    Next

    c_car_dist.GriNumRig = g_db.cr3_numero_ute_(TipoCarico.Distribuito)
    i_c = 0
    For i_r = 0 To g_db.cr2_nroute - 1
      If g_db.cr2_tipo(i_r) = TipoCarico.Distribuito Then
        c_car_dist.GriTitoloRighe(i_c).Titolo = CStr(i_r + 1)
        c_car_dist.GriTitoloRighe(i_c).Descrizione = g_db.cr3_nome_carico_(i_r, True)
        c_car_dist.GriValoreNumero(i_c, 0) = g_db.cr2_val1(i_r)
        c_car_dist.GriValoreStringa(i_c, 1) = g_db.cr2_descr(i_r)
        c_car_dist.GriValoreStringa(i_c, 2) = g_db.cd3_etichetta_condizione_(g_db.cr2_pcond(i_r), False)
        c_car_dist.GriValoreStringa(i_c, 3) = CStr(i_r + 1)
        i_c = i_c + 1
      End If
    Next

    c_car_trap.GriNumRig = g_db.cr3_numero_ute_(TipoCarico.Trapezio)
    i_c = 0
    For i_r = 0 To g_db.cr2_nroute - 1
      If g_db.cr2_tipo(i_r) = TipoCarico.Trapezio Then
        c_car_trap.GriTitoloRighe(i_c).Titolo = CStr(i_r + 1)
        c_car_trap.GriTitoloRighe(i_c).Descrizione = g_db.cr3_nome_carico_(i_r, True)
        c_car_trap.GriValoreNumero(i_c, 0) = g_db.cr2_val1(i_r)
        c_car_trap.GriValoreNumero(i_c, 1) = g_db.cr2_val2(i_r)
        c_car_trap.GriValoreNumero(i_c, 2) = g_db.cr2_xca1(i_r)
        c_car_trap.GriValoreNumero(i_c, 3) = g_db.cr2_xca2(i_r)
        c_car_trap.GriValoreStringa(i_c, 4) = g_db.cr2_descr(i_r)
        c_car_trap.GriValoreStringa(i_c, 5) = g_db.cd3_etichetta_condizione_(g_db.cr2_pcond(i_r), False)
        c_car_trap.GriValoreStringa(i_c, 6) = CStr(i_r + 1)
        i_c = i_c + 1
      End If
    Next

    c_car_cop.GriNumRig = g_db.cr3_numero_ute_(TipoCarico.CoppiaConcentrata)
    i_c = 0
    For i_r = 0 To g_db.cr2_nroute - 1
      If g_db.cr2_tipo(i_r) = TipoCarico.CoppiaConcentrata Then
        c_car_cop.GriTitoloRighe(i_c).Titolo = CStr(i_r + 1)
        c_car_cop.GriTitoloRighe(i_c).Descrizione = g_db.cr3_nome_carico_(i_r, True)
        c_car_cop.GriValoreNumero(i_c, 0) = g_db.cr2_val1(i_r)
        c_car_cop.GriValoreNumero(i_c, 1) = g_db.cr2_xca1(i_r)
        c_car_cop.GriValoreStringa(i_c, 2) = g_db.cr2_descr(i_r)
        c_car_cop.GriValoreStringa(i_c, 3) = g_db.cd3_etichetta_condizione_(g_db.cr2_pcond(i_r), False)
        c_car_cop.GriValoreStringa(i_c, 4) = CStr(i_r + 1)
        i_c = i_c + 1
      End If
    Next


  End Sub

  ''' <summary>
  ''' Rebuilds the chart from scratch, with drawing suspended so the emptied and refilled lists are
  ''' not painted halfway: one column per step, one row per condition, one bar per condition.
  ''' </summary>
  Private Sub CtrAggiornaBarre()
    Dim i_r As Integer
    Dim i_s As Integer

    c_bar.GriSospendiDisegno = True

    c_bar.GriBarre.Svuota()
    c_bar.GriRighe.Svuota()
    c_bar.GriColonne.Svuota()

    For i_s = 0 To g_db.sp2_numero - 1
      c_bar.GriColonne.Aggiungi(g_db.sp3_etichetta_step_(i_s, False), g_db.sp3_etichetta_step_(i_s, True))
      c_bar.GriColonne.Colonna(c_bar.GriColonne.Numero - 1).Larghezza = 120
    Next

    'aggunta delle riga e numerazione step
    For i_r = 0 To g_db.cd2_numero - 1
      ' Rows are labelled with the 1-based condition number, so row i_r matches condition i_r.
      c_bar.GriRighe.Aggiungi(String.Format("{0}", i_r + 1), String.Format("{0}", i_r + 1))
    Next

    For i_r = 0 To g_db.cd2_numero - 1
      ' An open-ended condition (pstep2 = -1) gets a bar that runs to the last step, sp2_numero -
      ' 1.
      If g_db.cd2_pstep2(i_r) = -1 Then
        ' When this global option is set, bars carry the condition's own colour with a black
        ' outline colour. Otherwise the chart's default colours are used.
        If g_dp.ParGlo(0).ParBoolean(1) Then
          c_bar.GriBarre.Aggiungi(i_r, i_r, g_db.cd2_pstep1(i_r), g_db.sp2_numero - 1, g_db.cd3_etichetta_condizione_(i_r, True), Color.Black, g_db.cd3_colore_(i_r))
        Else
          c_bar.GriBarre.Aggiungi(i_r, i_r, g_db.cd2_pstep1(i_r), g_db.sp2_numero - 1, g_db.cd3_etichetta_condizione_(i_r, True))
        End If
      Else
        If g_dp.ParGlo(0).ParBoolean(1) Then
          c_bar.GriBarre.Aggiungi(i_r, i_r, g_db.cd2_pstep1(i_r), g_db.cd2_pstep2(i_r), g_db.cd3_etichetta_condizione_(i_r, True), Color.Black, g_db.cd3_colore_(i_r))
        Else
          c_bar.GriBarre.Aggiungi(i_r, i_r, g_db.cd2_pstep1(i_r), g_db.cd2_pstep2(i_r), g_db.cd3_etichetta_condizione_(i_r, True))
        End If
      End If
    Next

    c_bar.GriSospendiDisegno = False
  End Sub


#End Region

#Region "disegna - regen"

  ''' <summary>
  ''' Clears all layers and styles and redraws the conditions on the "Disegno" layer. The three
  ''' display check boxes choose what is drawn. ott also fits the view to the drawing.
  ''' </summary>
  Private Sub CtrDisegnaCad(ByVal ott As Boolean)
    Dim stp As Integer
    Dim pesi As Boolean, vinc As Boolean, ccsz As Boolean

    pesi = c_vis_prog.Checked
    vinc = c_vis_vinc.Checked
    ccsz = c_vis_scp.Checked

    c_cad.CadSospendiDisegno = True
    c_cad.CadSvuotaLivelliEStili()

    stp = WinCtr.recupera_step_da_combo_multi(g_db, c_step)

    c_cad.CadLivelli.Attiva("Disegno")

    ' A step of -1 from the combo means every step, so the whole range 0 to sp2_numero - 1 is
    ' drawn. Otherwise only the chosen step is drawn.
    If stp = -1 Then
      Disegni.dis_prop_condizioni(g_db, c_cad, 0, g_db.sp2_numero - 1, pesi, vinc, ccsz, 0)
    Else
      Disegni.dis_prop_condizioni(g_db, c_cad, stp, stp, pesi, vinc, ccsz, 0)
    End If

    If ott Then c_cad.CadVistaOttimizza()
    c_cad.CadSospendiDisegno = False
  End Sub
#End Region

#Region "ctristalogate estere"

  ''' <summary>
  ''' Clears the highlight in each load grid, then highlights every row whose load belongs to
  ''' condition pcond. A negative pcond only clears the highlights. When atr is True, the condition
  ''' grid's active row is also set or cleared. This works because that grid's row index equals the
  ''' condition index.
  ''' </summary>
  Private Sub CtrEvidenziaCondizione(ByVal pcond As Integer, ByVal atr As Boolean)
    Dim ir_co As Integer
    Dim ir_di As Integer
    Dim ir_tr As Integer
    Dim ir_cp As Integer
    Dim i_nric As Integer
    Dim i_nrid As Integer
    Dim i_nrit As Integer
    Dim i_nricp As Integer

    If pcond >= 0 Then
      WinCtr.ctrgri_evidenzia_tutte(c_car_conc, False)
      For ir_co = 0 To c_car_conc.GriNumRig - 1
        ' Subtracting 1 turns the 1-based index stored by CtrAggiorna back into a g_db load index.
        i_nric = Integer.Parse(c_car_conc.GriValoreStringa(ir_co, 4)) - 1
        If g_db.cr2_pcond(i_nric) = pcond Then
          WinCtr.ctrgri_evidenzia_riga(c_car_conc, ir_co, True)
        End If
      Next

      WinCtr.ctrgri_evidenzia_tutte(c_car_dist, False)
      For ir_di = 0 To c_car_dist.GriNumRig - 1
        i_nrid = Integer.Parse(c_car_dist.GriValoreStringa(ir_di, 3)) - 1
        If g_db.cr2_pcond(i_nrid) = pcond Then
          WinCtr.ctrgri_evidenzia_riga(c_car_dist, ir_di, True)
        End If
      Next

      WinCtr.ctrgri_evidenzia_tutte(c_car_trap, False)
      For ir_tr = 0 To c_car_trap.GriNumRig - 1
        i_nrit = Integer.Parse(c_car_trap.GriValoreStringa(ir_tr, 6)) - 1
        If g_db.cr2_pcond(i_nrit) = pcond Then
          WinCtr.ctrgri_evidenzia_riga(c_car_trap, ir_tr, True)
        End If
      Next

      WinCtr.ctrgri_evidenzia_tutte(c_car_cop, False)
      For ir_cp = 0 To c_car_cop.GriNumRig - 1
        i_nricp = Integer.Parse(c_car_cop.GriValoreStringa(ir_cp, 4)) - 1
        If g_db.cr2_pcond(i_nricp) = pcond Then
          WinCtr.ctrgri_evidenzia_riga(c_car_cop, ir_cp, True)
        End If
      Next

      If atr Then c_cond.GriAttivaRiga(pcond)

    Else
      WinCtr.ctrgri_evidenzia_tutte(c_car_conc, False)
      WinCtr.ctrgri_evidenzia_tutte(c_car_dist, False)
      WinCtr.ctrgri_evidenzia_tutte(c_car_trap, False)
      WinCtr.ctrgri_evidenzia_tutte(c_car_cop, False)
      If atr Then c_cond.GriAttivaNulla()

    End If
  End Sub

#End Region

#End Region
#Region "Dichiarazioni Eventi"

#Region "Dichiarazioni Oggetti"

#End Region

#Region "costruttore"

  Public Sub New()
    MyBase.New()

    ' Chiamata richiesta da Progettazione Windows Form. 
    InitializeComponent()

    '--- codice di inizializzazione aggiunto

    If g_dp.ParGlo(0).ParBoolean(3) Then
      Me.WindowState = FormWindowState.Maximized
    End If

    ' The panel is sized once from the split container's right panel, minus 6, and then anchored
    ' left and right so it keeps stretching with that panel.
    c_pancol0.Width = c_splcon0.Panel2.ClientSize.Width - 6
    c_pancol0.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

    ' The main toolbar is stacked directly under the menu, and the input toolbar sits to its right
    ' on the same row.
    Me.c_tool.Location = New System.Drawing.Point(Me.c_menu.Location.X, Me.c_menu.Location.Y + Me.c_menu.Height)
    Me.c_tool_inp.Location = New System.Drawing.Point(Me.c_tool.Location.X + Me.c_tool.Size.Width, Me.c_tool.Location.Y)
    ' Mono's ToolStripPanel puts its strips in rows by TabIndex, not by Location, and docks
    ' one row high: the menu goes first and the panel keeps the height of its rows.
    Me.c_menu.TabIndex = 0 : Me.c_tool.TabIndex = 1 : Me.c_tool_inp.TabIndex = 2
    Me.ToolStripContainer1.TopToolStripPanel.AutoSize = False
    ' Mono sizes a ToolStripTextBox to its text (none: 0 wide), not to its Size: the designed
    ' width is kept as the box's minimum.
    Me.c_tool_inp_txt.TextBox.MinimumSize = New System.Drawing.Size(120, 0)

    ' Must run before cd3_livelli_carichi and the grid filling, so that the loads it adds are
    ' already counted when rows are laid out.
    Pino.cr3_AggiungiPesiProri(0)

    g_db.cd3_livelli_carichi()
    CtrImposta()
    CtrAggiorna()

    CtrAggiornaBarre()
    CtrDisegnaCad(True)
    ' Events are enabled only now, so input arriving while the form is still being built is
    ' ignored.
    m_DisattivaEvento = False

    If g_dp.ParGlo(0).ParBoolean(4) Then
      ' Scales the form's fonts from a 96 DPI base when the global option is set.
      MideVan.WGui.ScalaFontDpi(Me, 96)
    End If
  End Sub

#End Region
#Region "Eventi Form"

  ''' <summary>
  ''' Starts True so the handlers ignore events raised during construction.
  ''' </summary>
  Dim m_DisattivaEvento As Boolean = True
  ''' <summary>
  ''' Field initializers run before the constructor body, so this keeps the state from before the
  ''' optional maximize. That state change then triggers one view fit in OnResize.
  ''' </summary>
  Dim m_wsold As FormWindowState = Me.WindowState

  ''' <summary>
  ''' Fits the view only when the window state changes (maximize, restore, minimize); drag resizing
  ''' is handled in OnResizeEnd.
  ''' </summary>
  Protected Overrides Sub OnResize(e As System.EventArgs)
    MyBase.OnResize(e)
    If Not Me.WindowState = m_wsold Then
      c_cad.CadVistaOttimizza()
      m_wsold = Me.WindowState
    End If
  End Sub

  Protected Overrides Sub OnResizeEnd(e As System.EventArgs)
    MyBase.OnResizeEnd(e)
    c_cad.CadVistaOttimizza()
  End Sub

  Protected Overrides Sub OnKeyDown(e As System.Windows.Forms.KeyEventArgs)
    MyBase.OnKeyDown(e)
    If m_DisattivaEvento Then Exit Sub
    ' Escape acts only while a command is queued, and then closes or cancels it.
    If e.KeyCode = Keys.Escape Then
      If c_cmd_coda.Numero > 0 Then c_cmd_coda.ChiudiOAnnulla(True)
    End If
  End Sub

  Protected Overrides Sub OnClosing(e As System.ComponentModel.CancelEventArgs)
    MyBase.OnClosing(e)
    c_cad.Focus()
  End Sub
#End Region
#Region "Eventi Cad"

  ''' <summary>
  ''' While a command is queued, the click is passed to that command. Otherwise the click clears
  ''' every load highlight and the active condition row. The flag is raised during this so the grid
  ''' changes raise no handler work.
  ''' </summary>
  Private Sub c_cad_ISCadMouseClick(ByVal sender As Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad.ISCadMouseClick
    If m_DisattivaEvento Then Exit Sub
    If c_cmd_coda.Numero > 0 Then
      c_cmd_coda.DatiCadMouseClick(sender, e)
    Else
      m_DisattivaEvento = True
      WinCtr.ctrgri_evidenzia_tutte(c_car_conc, False)
      WinCtr.ctrgri_evidenzia_tutte(c_car_dist, False)
      WinCtr.ctrgri_evidenzia_tutte(c_car_trap, False)
      WinCtr.ctrgri_evidenzia_tutte(c_car_cop, False)
      c_cond.GriAttivaNulla()
      m_DisattivaEvento = False
    End If

  End Sub

#End Region

#End Region

End Class
