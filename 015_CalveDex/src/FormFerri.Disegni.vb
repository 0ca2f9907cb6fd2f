' Keeps two drawings in step with the data in g_db: c_cad_trv shows the beam with its bars and
' stirrup fields, and c_cad_sez shows the cross-section at the current cut abscissa m_x. The
' redraw routines wrap their work in CadSospendiDisegno so a batch of layer changes is painted
' once. Their sd flags let an inner routine skip its own suspend when an outer one already holds
' it. Grid-snap settings go from the menu text boxes or the form controls into
' CtrAttivaTrappolaSez/Trv and are then copied back to the other source. Handlers set
' m_DisattivaEvento around each cascade so handlers fired along the way return at once.
Option Strict Off
Option Explicit On

Imports MideVan

Partial Public Class FormFerri
    Inherits System.Windows.Forms.Form
#Region "Trappola griglia"
    ''' <summary>
    ''' Copies the section canvas's grid-snap state into its menu items. The check mark needs both
    ''' the master snap switch and the grid type to be on. Steps and origin are written with two
    ''' decimals, so 1.5 shows as "1.50". CtrAttivaTrappolaSezDaMenu reads these texts back with
    ''' Double.Parse in the same culture, so the text round-trips.
    ''' </summary>
    Friend Sub CtrAggiornaMenuCadSez()
        'aggiorna le voci del menu legate alla trappola di tipo griglia
        With c_cad_sez
            c_cmcadsez_gri.Checked = .CadTrappolaAttiva AndAlso .CadTrappolaTipoAttivo(CadTipoTrappola.Griglia)
        End With
        c_cmcadsez_grix.Text = String.Format("{0:N2}", c_cad_sez.CadTrappolaGrigliaPassoX)
        c_cmcadsez_griy.Text = String.Format("{0:N2}", c_cad_sez.CadTrappolaGrigliaPassoY)
        c_cmcadsez_grix0.Text = String.Format("{0:N2}", c_cad_sez.CadTrappolaGrigliaOrigine.x)
        c_cmcadsez_griy0.Text = String.Format("{0:N2}", c_cad_sez.CadTrappolaGrigliaOrigine.y)
    End Sub

    ''' <summary>
    ''' Same as CtrAggiornaMenuCadSez, but for the beam canvas and its c_cmcadtra_* menu items.
    ''' </summary>
    Friend Sub CtrAggiornaMenuCadTrv()
        'aggiorna le voci del menu legate alla trappola di tipo griglia
        With c_cad_trv
            c_cmcadtra_gri.Checked = .CadTrappolaAttiva AndAlso .CadTrappolaTipoAttivo(CadTipoTrappola.Griglia)
        End With
        c_cmcadtra_grix.Text = String.Format("{0:N2}", c_cad_trv.CadTrappolaGrigliaPassoX)
        c_cmcadtra_griy.Text = String.Format("{0:N2}", c_cad_trv.CadTrappolaGrigliaPassoY)
        c_cmcadtra_grix0.Text = String.Format("{0:N2}", c_cad_trv.CadTrappolaGrigliaOrigine.x)
        c_cmcadtra_griy0.Text = String.Format("{0:N2}", c_cad_trv.CadTrappolaGrigliaOrigine.y)
    End Sub
#End Region
#Region "Disegni"
    ''' <summary>
    ''' Rebuilds the whole beam drawing from scratch inside one suspended-paint block. Because
    ''' CadSvuotaLivelliEStili also drops the styles, the temporary bar style is recreated later by
    ''' CtrDisegnaCadTrvAggiungiFerro. The temporary layers are redrawn last, after the optional
    ''' view fit, so the selected bar and the cut line stay on top. They are called with sd False
    ''' because this routine resumes painting itself at the end.
    ''' </summary>
    Private Sub CtrDisegnaCadTrv(ByVal ott As Boolean)
        Dim bzp, bzt, ymt As Double
        c_cad_trv.CadSospendiDisegno = True
        'svuota tutto
        c_cad_trv.CadSvuotaLivelliEStili()
        'disegno
        c_cad_trv.CadLivelli.Attiva("Disegno")
        ' The beam outline goes on the "Disegno" layer first; bzt and bzp are passed in here, and
        ' bzt is later handed to dis_prop_campistaffe.
        Disegni.dis_prop_trave_lato(g_db, c_cad_trv, c_gc_dis.Checked, False, False, 0, bzt, bzp)
        'ferri
        If c_dis_fer.Checked Then
            c_cad_trv.CadLivelli.Attiva("Ferri")
            Disegni.dis_prop_ferri_lato(g_db, c_cad_trv, 0)
        End If
        'staffe
        If c_dis_sta.Checked Then
            c_cad_trv.CadLivelli.Attiva("Staffe")
            ' On an exception from the placement call, only the partly filled "Staffe" layer is
            ' cleared. The stirrups are then drawn again with the first flag False, which skips
            ' the path that threw.
            Try
                g_db.ps3_disponi_staffe()
                Disegni.dis_prop_staffe_lato(g_db, True, c_cad_trv, 0)
            Catch ex As Exception
                'dovuto ad una precedente valutazione della lunghezza delle gambe
                'si rifa fino alla convergenza
                c_cad_trv.CadSvuotaLivelloAttivo()
                Disegni.dis_prop_staffe_lato(g_db, False, c_cad_trv, 0)
            End Try
            ' Stirrup fields are drawn whenever stirrups are shown, whichever branch of the Try
            ' ran.
            Disegni.dis_prop_campistaffe(g_db, c_cad_trv, bzt, ymt)
        End If
        'disegna i nodi
        If c_gritrv_att.Checked Then
            c_cad_trv.CadNodiAttivaTutti()
        Else
            c_cad_trv.CadNodiAttivaNessuno()
        End If
        'ottimizzazione
        If ott Then c_cad_trv.CadVistaOttimizza()
        'ipotetico nuovo ferro
        CtrDisegnaCadTrvAggiungiFerro(False)
        'aggiungi la x
        CtrDisegnaCadTrvAggiungiX(False)

        c_cad_trv.CadSospendiDisegno = False
    End Sub
    ''' <summary>
    ''' Draws a vertical light-gray line at the cut abscissa m_x on the "Temporaneo" layer. The
    ''' layer is emptied first, so only one cut line ever exists. Pass sd True when calling from
    ''' outside a suspended block, so the change paints once.
    ''' </summary>
    Private Sub CtrDisegnaCadTrvAggiungiX(ByVal sd As Boolean)
        If sd Then c_cad_trv.CadSospendiDisegno = True

        c_cad_trv.CadLivelli.Attiva("Temporaneo")
        c_cad_trv.CadSvuotaLivelloAttivo()
        c_cad_trv.CadStili.AttivaStileTratto(0)
        c_cad_trv.CadAggiungiRetta(New G2dPunto(m_x, 0), G2dVettore.VersoreJy, String.Empty, Color.LightGray)

        If sd Then c_cad_trv.CadSospendiDisegno = False
    End Sub
    ''' <summary>
    ''' Highlights the bar selected in the c_fer grid as a thick filled segment on the
    ''' "TemporaneoFerri" layer. It returns without touching anything when bars are hidden. It
    ''' clears the layer when no valid row is selected, so a stale highlight disappears.
    ''' </summary>
    Private Sub CtrDisegnaCadTrvAggiungiFerro(ByVal sd As Boolean)
        Dim idr As Integer
        Dim dfr As Single
        Dim Pta, Ptb As G2dPunto
        Dim tmps As CadStileTratto 'temporanea
        Dim xmin, xmax As Double

        If Not c_dis_fer.Checked Then Exit Sub

        If sd Then c_cad_trv.CadSospendiDisegno = True

        c_cad_trv.CadLivelli.Attiva("TemporaneoFerri")
        c_cad_trv.CadSvuotaLivelloAttivo()

        ' GriSelRig is negative when no row is selected, and the upper bound keeps the index
        ' inside the bar arrays of g_db.
        idr = c_fer.GriSelRig
        If idr < 0 OrElse idr >= g_db.fr2_nrofer Then
            ' Every early exit must end the suspension it started; otherwise the canvas would stay
            ' frozen.
            If sd Then c_cad_trv.CadSospendiDisegno = False
            Exit Sub
        End If

        g_db.ln3_estremi_x_intera_trave(xmin, xmax)
        ' The stroke width grows with the beam's x extent, so the highlight keeps the same look at
        ' any beam length; doubling the length doubles the width.
        dfr = g_dp.ParGlo(0).ParDouble(30) * (xmax - xmin)
        ' The style is created only once and reused afterwards. It is recreated only after
        ' CtrDisegnaCadTrv wipes the styles, which stops duplicate styles from piling up on every
        ' selection change.
        If Not c_cad_trv.CadStili.ContieneStileTratto("SelezioneTemporaneaFerri") Then
            tmps = c_cad_trv.CadStili.AggiungiStileTratto(dfr, True)
            tmps.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            tmps.UsaRiempimento = True
            tmps.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
            tmps.Riempimento.Colore = Color.FromArgb(150, Color.Green)
        Else
            c_cad_trv.CadStili.AttivaStileTratto("SelezioneTemporaneaFerri")
        End If

        Pta.x = g_db.fr2_Xfe1(idr) : Pta.y = g_db.fr2_Yfe1(idr)
        Ptb.x = g_db.fr2_Xfe2(idr) : Ptb.y = g_db.fr2_Yfe2(idr)
        c_cad_trv.CadAggiungiSegmento(Pta, Ptb, String.Empty, Color.Black)

        If sd Then c_cad_trv.CadSospendiDisegno = False
    End Sub
    ''' <summary>
    ''' Redraws the cross-section at m_x. nsz starts at se2_nro and goes into ln3_sezione_da_x_.
    ''' When that call returns True, section nsz is drawn with its progressive marker, cables and
    ''' bars on separate layers. When it returns False, an error drawing takes the place of the
    ''' section. The node state, the optional view fit and the selected-bar highlight are then
    ''' applied before painting resumes.
    ''' </summary>
    Private Sub CtrDisegnaCadSez(ByVal ott As Boolean)
        Dim per As Boolean
        Dim nsz As Integer
        nsz = g_db.se2_nro
        per = g_db.ln3_sezione_da_x_(m_x, nsz, 0)

        c_cad_sez.CadSospendiDisegno = True

        c_cad_sez.CadSvuotaLivelliEStili()

        ' Layers are switched before each drawing call, because each Disegni routine draws onto
        ' whatever layer is active.
        If per Then
            c_cad_sez.CadLivelli.Attiva("Disegno")
            Disegni.dis_prop_sezione(g_db, nsz, c_cad_sez, True, False, c_gc_dis.Checked)
            WinCtr.dis_sez_progressiva(g_db, c_cad_sez, m_x, nsz)
            c_cad_sez.CadLivelli.Attiva("Cavi")
            Disegni.dis_prop_cavi(g_db, c_cad_sez, m_x)
            c_cad_sez.CadLivelli.Attiva("Ferri")
            Disegni.dis_prop_ferri(g_db, c_cad_sez, m_x)
        Else
            WinCtr.dis_sez_errore(g_db, c_cad_sez, m_x)
        End If

        'disegna i nodi
        If c_grisez_att.Checked Then
            c_cad_sez.CadNodiAttivaTutti()
        Else
            c_cad_sez.CadNodiAttivaNessuno()
        End If

        If ott Then
            WinCtr.dis_sez_ottimizza(g_db, c_cad_sez, c_gc_dis.Checked)
        End If
        'disegna il ferro
        CtrDisegnaCadSezAggiungiFerro(False)

        c_cad_sez.CadSospendiDisegno = False
    End Sub
    ''' <summary>
    ''' Draws the selected bar as a filled circle in the section, centred where fr3_centro_ places
    ''' it at m_x and sized by its diameter fr2_Dfer. Nothing is drawn when no row is selected or
    ''' when fr3_ferro_presente_ reports that the bar is absent at this abscissa. A bar that stops
    ''' before the cut therefore leaves no highlight.
    ''' </summary>
    Private Sub CtrDisegnaCadSezAggiungiFerro(ByVal sd As Boolean)
        Dim idr As Integer
        Dim dfr As Double
        Dim Cnt, Amper As G2dPunto
        Dim Prs As CadStileRetino

        If sd Then c_cad_sez.CadSospendiDisegno = True

        c_cad_sez.CadLivelli.Attiva("TemporaneoFerri")
        c_cad_sez.CadSvuotaLivelloAttivo()

        idr = c_fer.GriSelRig
        If idr < 0 OrElse idr >= g_db.fr2_nrofer Then
            If sd Then c_cad_sez.CadSospendiDisegno = False
            Exit Sub
        End If

        ' A bar can be selected in the grid yet not cross the current cut, so this check is
        ' separate from the index check.
        If Not g_db.fr3_ferro_presente_(idr, m_x) Then
            If sd Then c_cad_sez.CadSospendiDisegno = False
            Exit Sub
        End If

        g_db.ln3_estremi_xy(False, Cnt, Amper)

        c_cad_sez.CadStili.AttivaStileTratto(1)
        ' The hatch style is created once and reactivated afterwards, as in the beam routine. The
        ' highlight is 150-alpha green, so the bar drawing underneath stays visible.
        If Not c_cad_sez.CadStili.ContieneStileRetino("SelezioneTemporaneaFerri") Then
            Prs = c_cad_sez.CadStili.AggiungiStileRetino("SelezioneTemporaneaFerri", True)
            Prs.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            Prs.UsaRiempimento = True
            Prs.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
            Prs.Riempimento.Colore = Color.FromArgb(150, 0, 255, 0)
        Else
            c_cad_sez.CadStili.AttivaStileRetino("SelezioneTemporaneaFerri")
        End If


        dfr = g_db.fr2_Dfer(idr)
        'cerchio ferro
        c_cad_sez.CadAggiungiCerchio(g_db.fr3_centro_(idr, m_x), dfr, String.Empty, Color.Black)

        If sd Then c_cad_sez.CadSospendiDisegno = False
    End Sub
#End Region
#Region "Attiva trappola"
    ''' <summary>
    ''' Reads the grid settings typed in the section menu and applies them. All four numbers are
    ''' parsed before anything changes, so one bad text leaves the snap untouched. Example: "2.50"
    ''' in the X step box gives a 2.5 step.
    ''' </summary>
    Private Sub CtrAttivaTrappolaSezDaMenu()
        Dim pgr As Boolean
        Dim pgx0, pgx, pgy0, pgy As Double

        Try
            pgr = c_cmcadsez_gri.Checked
            pgx = Double.Parse(c_cmcadsez_grix.Text)
            pgy = Double.Parse(c_cmcadsez_griy.Text)
            pgx0 = Double.Parse(c_cmcadsez_grix0.Text)
            pgy0 = Double.Parse(c_cmcadsez_griy0.Text)
        Catch ex As Exception
            'formato non valido
            Exit Sub
        End Try

        CtrAttivaTrappolaSez(pgr, pgx, pgy, pgx0, pgy0, True)

        CtrAggiornaTrappolaSez()
    End Sub
    ''' <summary>
    ''' Beam counterpart of CtrAttivaTrappolaSezDaMenu. Bad text in any box aborts with no change.
    ''' </summary>
    Private Sub CtrAttivaTrappolaTrvDaMenu()
        Dim pgr As Boolean
        Dim pgx0, pgx, pgy0, pgy As Double

        Try
            pgr = c_cmcadtra_gri.Checked
            pgx = Double.Parse(c_cmcadtra_grix.Text)
            pgy = Double.Parse(c_cmcadtra_griy.Text)
            pgx0 = Double.Parse(c_cmcadtra_grix0.Text)
            pgy0 = Double.Parse(c_cmcadtra_griy0.Text)
        Catch ex As Exception
            'formato non valido
            Exit Sub
        End Try

        CtrAttivaTrappolaTrv(pgr, pgx, pgy, pgx0, pgy0, True)

        CtrAggiornaTrappolaTrv()

    End Sub
    ''' <summary>
    ''' Applies the section grid from the form controls and keeps the current origin, since the
    ''' four-argument overload reuses CadTrappolaGrigliaOrigine. It then mirrors the result into the
    ''' menu.
    ''' </summary>
    Private Sub CtrAttivaTrappolaSezDaForm()
        CtrAttivaTrappolaSez(c_grisez_att.Checked, c_grisez_pz.NumValore, c_grisez_py.NumValore, True)
        CtrAggiornaMenuCadSez()
    End Sub
    ''' <summary>
    ''' The beam form also supplies an origin, so the six-argument overload is used directly before
    ''' the menu is refreshed.
    ''' </summary>
    Private Sub CtrAttivaTrappolaTrvDaForm()
        CtrAttivaTrappolaTrv(c_gritrv_att.Checked, c_gritrv_pz.NumValore, c_gritrv_py.NumValore, c_gritrv_z0.NumValore, c_gritrv_y0.NumValore, True)
        CtrAggiornaMenuCadTrv()
    End Sub
    ''' <summary>
    ''' Convenience overload that keeps the section's current grid origin.
    ''' </summary>
    Private Sub CtrAttivaTrappolaSez(ByVal att As Boolean, ByVal px As Double, ByVal py As Double, ByVal sd As Boolean)
        With c_cad_sez.CadTrappolaGrigliaOrigine
            CtrAttivaTrappolaSez(att, px, py, .x, .y, sd)
        End With
    End Sub
    ''' <summary>
    ''' Convenience overload that keeps the beam's current grid origin.
    ''' </summary>
    Private Sub CtrAttivaTrappolaTrv(ByVal att As Boolean, ByVal px As Double, ByVal py As Double, ByVal sd As Boolean)
        With c_cad_trv.CadTrappolaGrigliaOrigine
            CtrAttivaTrappolaTrv(att, px, py, .x, .y, sd)
        End With
    End Sub
    ''' <summary>
    ''' Applies grid steps and origin to the section canvas. Non-positive steps are rejected before
    ''' anything changes: px = 0 returns with the old settings intact. When the grid is turned on,
    ''' every snap type is cleared first so the grid is the only one active, and nodes are shown to
    ''' match.
    ''' </summary>
    Private Sub CtrAttivaTrappolaSez(ByVal att As Boolean, ByVal px As Double, ByVal py As Double, ByVal ox As Double, ByVal oy As Double, ByVal sd As Boolean)
        If px <= 0 OrElse py <= 0 Then Exit Sub

        'inizio sospensione
        If sd Then c_cad_sez.CadSospendiDisegno = True

        'imposta parametri
        c_cad_sez.CadTrappolaGrigliaPassoX = px
        c_cad_sez.CadTrappolaGrigliaPassoY = py
        c_cad_sez.CadTrappolaGrigliaOrigine = New G2dPunto(ox, oy)

        ''attiva trappola (trappola modificata scatena il processo Attiva)
        If att Then
            c_cad_sez.CadTrappolaAttivaTutti(False)
            c_cad_sez.CadTrappolaAttivaTipo(CadTipoTrappola.Griglia, True)
            c_cad_sez.CadTrappolaAttiva = True
            c_cad_sez.CadNodiAttivaTutti()
        Else
            c_cad_sez.CadTrappolaAttiva = False
            c_cad_sez.CadNodiAttivaNessuno()
        End If

        'fine sospensione (si disegna)
        If sd Then c_cad_sez.CadSospendiDisegno = False
    End Sub
    ''' <summary>
    ''' Beam version. Here the master snap also stays on when the construction snaps (c_costrv_att)
    ''' are checked, even if the grid is off. All snap types are reset and then re-enabled one by
    ''' one from the two flags. GrigliaIntCos needs both the grid and the construction snaps.
    ''' Non-positive steps return before any change.
    ''' </summary>
    Private Sub CtrAttivaTrappolaTrv(ByVal att As Boolean, ByVal px As Double, ByVal py As Double, ByVal ox As Double, ByVal oy As Double, ByVal sd As Boolean)
        If px <= 0 OrElse py <= 0 Then Exit Sub

        'inizio sospensione
        If sd Then c_cad_trv.CadSospendiDisegno = True

        'attiva trappola
        'attiva trappola (trappola modificata scatena il processo Attiva)
        If att OrElse c_costrv_att.Checked Then
            c_cad_trv.CadTrappolaAttiva = True
        Else
            c_cad_trv.CadTrappolaAttiva = False
        End If
        c_cad_trv.CadTrappolaDinamica = c_costrv_att.Checked

        'imposta parametri
        c_cad_trv.CadTrappolaDinamica = c_costrv_att.Checked
        ' Clearing every type here means any type not switched back on below stays off.
        c_cad_trv.CadTrappolaAttivaTutti(False)
        c_cad_trv.CadTrappolaGrigliaPassoX = px
        c_cad_trv.CadTrappolaGrigliaPassoY = py
        c_cad_trv.CadTrappolaGrigliaOrigine = New G2dPunto(ox, oy)
        If att Then
            c_cad_trv.CadTrappolaAttivaTipo(CadTipoTrappola.Griglia, True)
            c_cad_trv.CadNodiAttivaTutti()
        Else
            c_cad_trv.CadNodiAttivaNessuno()
        End If

        c_cad_trv.CadTrappolaAttivaTipo(CadTipoTrappola.CosNodi, c_costrv_att.Checked)
        c_cad_trv.CadTrappolaAttivaTipo(CadTipoTrappola.CosVicino, c_costrv_att.Checked)
        c_cad_trv.CadTrappolaAttivaTipo(CadTipoTrappola.CosIntersezione, c_costrv_att.Checked)
        c_cad_trv.CadTrappolaAttivaTipo(CadTipoTrappola.CosPerpendicolare, c_costrv_att.Checked)
        c_cad_trv.CadTrappolaAttivaTipo(CadTipoTrappola.GrigliaIntCos, c_costrv_att.Checked And att)
        c_cad_trv.CadTrappolaAttivaTipo(CadTipoTrappola.CosNodi, c_costrv_att.Checked)
        c_cad_trv.CadTrappolaAttivaTipo(CadTipoTrappola.CosNodi, c_costrv_att.Checked)

        'diamensioni automatiche
        c_cad_trv.CadTrappolaCostruzioniSvuota()

        ' The construction geometry is always cleared and is rebuilt only when construction snaps
        ' are on, using the c_costrv_cop value.
        If c_costrv_att.Checked Then
            WinCtr.dis_costruzioni_trave_lato(g_db, c_cad_trv, 0, c_costrv_cop.NumValore)
        End If

        'fine sospensione (si disegna)
        If sd Then c_cad_trv.CadSospendiDisegno = False
    End Sub
#End Region
#Region "Gestione eventi"
    ''' <summary>
    ''' Refits both views only when WindowState differs from the last state recorded, such as on
    ''' maximize, minimize or restore. Ordinary drag steps don't refit on every size change;
    ''' OnResizeEnd refits once when dragging ends.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)

        If Me.WindowState = m_wsold Then Exit Sub

        c_cad_trv.CadVistaOttimizza()
        c_cad_sez.CadVistaOttimizza()

        m_wsold = Me.WindowState
    End Sub
    Protected Overrides Sub OnResizeEnd(ByVal e As System.EventArgs)
        MyBase.OnResizeEnd(e)
        c_cad_trv.CadVistaOttimizza()
        c_cad_sez.CadVistaOttimizza()
    End Sub
    ''' <summary>
    ''' Escape first cancels or closes a pending command in c_cmd_coda. Only when the queue is empty
    ''' does it switch off every snap checkbox and reapply both snaps. The flag keeps the checkbox
    ''' handlers quiet while they are reset, so the snap is recomputed just once per canvas.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)    'raise the KeyDown event

        If m_DisattivaEvento Then Exit Sub

        'se premo escape annulla i comandi
        If e.KeyCode = Keys.Escape Then
            If c_cmd_coda.Numero > 0 Then
                c_cmd_coda.ChiudiOAnnulla(True)
            Else
                If c_costrv_att.Checked OrElse c_gritrv_att.Checked OrElse c_grisez_att.Checked Then
                    m_DisattivaEvento = True
                    c_costrv_att.Checked = False
                    c_gritrv_att.Checked = False
                    c_grisez_att.Checked = False
                    CtrAttivaTrappolaTrvDaForm()
                    CtrAttivaTrappolaSezDaForm()
                    m_DisattivaEvento = False
                End If
            End If
        End If

    End Sub
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)
        c_cad_trv.Focus()
    End Sub
    ''' <summary>
    ''' A click on the beam is routed by priority. A running command gets it first. Otherwise, with
    ''' snap on, it grabs nodes near the point and starts a node-move command when at least one node
    ''' was caught. Otherwise it moves the cut to the clicked x rounded to two decimals, so 123.456
    ''' becomes 123.46, and redraws the section and the cut line.
    ''' </summary>
    Private Sub c_cad_trv_ISCadMouseClick(ByVal sender As Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad_trv.ISCadMouseClick
        Dim pb As G2dPunto

        If m_DisattivaEvento Then Exit Sub

        If c_cmd_coda.Numero > 0 Then
            c_cmd_coda.DatiCadMouseClick(sender, e)
        ElseIf c_cad_trv.CadTrappolaAttiva Then
            'blocca nodi e avvia spostamento nodi
            pb = c_cad_trv.CadNodiBlocca(e.PuntoReale)
            If c_cad_trv.CadNodiBloccati > 0 Then
                c_cmd_coda.Avvia(New AppComandiStandard.CadSpostaNodi(c_cad_trv, pb.x, pb.y))
            End If
        Else

            m_DisattivaEvento = True

            'aggiorna l'ascissa di taglio
            CtrAggiornaQuotaX(Math.Round(e.PuntoReale.x, 2), True)
            'aggiorna la sezione (cambia solo l'ascissa di taglio)
            CtrDisegnaCadSez(True)
            'positione ipotetica nuova sezione
            CtrDisegnaCadTrvAggiungiX(True)
            'aggiorna i controlli
            CtrAggiorna()

            m_DisattivaEvento = False
        End If

    End Sub
    ''' <summary>
    ''' The status bar shows the snapped point, not the raw one, and the command queue receives
    ''' every move, which lets a running command track the pointer.
    ''' </summary>
    Private Sub c_cad_trv_ISCadMouseMove(ByVal sender As Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad_trv.ISCadMouseMove
        If m_DisattivaEvento Then Exit Sub
        c_status_xy.Text = WinCtr.info_mouse_long_(e.TrappolaPuntoReale)
        c_cmd_coda.DatiCadMouseMove(sender, e)
    End Sub
    Private Sub c_cad_trv_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cad_trv.MouseLeave
        If m_DisattivaEvento Then Exit Sub
        c_status_xy.Text = String.Empty
    End Sub
    ''' <summary>
    ''' Same routing as the beam click, except that with no command and no snap the click picks a
    ''' bar. ricerca_ferro searches near the mouse coordinates with a tolerance of 10. A hit selects
    ''' its grid row and a miss clears the selection. Both highlight routines then read the grid
    ''' selection, so the two canvases always agree.
    ''' </summary>
    Private Sub c_cad_sez_ISCadMouseClick(ByVal sender As Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad_sez.ISCadMouseClick
        Dim pb As G2dPunto
        Dim idf As Integer

        If m_DisattivaEvento Then Exit Sub

        If c_cmd_coda.Numero > 0 Then
            c_cmd_coda.DatiCadMouseClick(sender, e)
        ElseIf c_cad_sez.CadTrappolaAttiva Then
            'blocca nodi e avvia spostamento nodi
            pb = c_cad_sez.CadNodiBlocca(e.PuntoReale)
            If c_cad_sez.CadNodiBloccati > 0 Then
                c_cmd_coda.Avvia(New AppComandiStandard.CadSpostaNodi(c_cad_sez, pb.x, pb.y))
            End If
        Else
            'individuazione del ferro selezionato
            idf = WinCtr.ricerca_ferro(g_db, c_cad_sez, e.PuntoMouse.X, e.PuntoMouse.Y, 10)
            If idf >= 0 Then
                m_DisattivaEvento = True
                'attiva la riga corrispondente
                c_fer.GriAttivaRiga(idf)
                'disegna il ferro
                CtrDisegnaCadSezAggiungiFerro(True)
                'disegna per trave
                CtrDisegnaCadTrvAggiungiFerro(True)
                m_DisattivaEvento = False
            Else
                m_DisattivaEvento = True
                'attiva la riga corrispondente
                c_fer.GriAttivaNulla()
                'disegna il ferro
                CtrDisegnaCadSezAggiungiFerro(True)
                'disegna per trave
                CtrDisegnaCadTrvAggiungiFerro(True)
                m_DisattivaEvento = False
            End If
        End If

    End Sub
    Private Sub c_cad_sez_ISCadMouseMove(ByVal sender As Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad_sez.ISCadMouseMove
        If m_DisattivaEvento Then Exit Sub
        c_status_xy.Text = WinCtr.info_mouse_sez_(e.TrappolaPuntoReale)
        c_cmd_coda.DatiCadMouseMove(sender, e)
    End Sub
    Private Sub c_cad_sez_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cad_sez.MouseLeave
        If m_DisattivaEvento Then Exit Sub
        c_status_xy.Text = String.Empty
    End Sub
    ''' <summary>
    ''' Moves the cut to the x read from the track bar, rounded to two decimals. Then it updates
    ''' exactly what a beam click in plain mode updates.
    ''' </summary>
    Private Sub c_tb_sez_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tb_sez.Scroll
        If m_DisattivaEvento Then Exit Sub

        m_DisattivaEvento = True
        'aggiorna l'ascissa di taglio
        CtrAggiornaQuotaX(Math.Round(WinCtr.quota_x_da_barra(g_db, c_tb_sez), 2), True)
        'aggiorna la sezione (cambia solo l'ascissa di taglio)
        CtrDisegnaCadSez(True)
        'positione ipotetica nuova sezione
        CtrDisegnaCadTrvAggiungiX(True)
        'aggiorna i controlli
        CtrAggiorna()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Selecting a stirrup field stores its index in m_pcst and moves the cut to the field's
    ''' midpoint. Example: a field from 100 to 250 puts m_x at 175, so the section shows that field.
    ''' </summary>
    Private Sub c_cb_sta_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cb_sta.SelectedIndexChanged
        Dim tx0, tx1 As Double

        If m_DisattivaEvento Then Exit Sub

        'seleziona il campo corrispondente
        m_pcst = c_cb_sta.SelectedIndex

        m_DisattivaEvento = True

        'assegna la coordinata al campo
        g_db.st3_estremi_x(m_pcst, tx0, tx1)
        'sposta la quota trave
        CtrAggiornaQuotaX(0.5 * (tx0 + tx1), False)
        'aggiorna la sezione (cambia solo l'ascissa di taglio)
        CtrDisegnaCadSez(True)
        'aggiorana la trave per la posizione di apertura
        CtrDisegnaCadTrvAggiungiX(True)
        'aggiorna controlli
        CtrAggiorna()


        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The Changing handlers write the new value straight into g_db and veto the edit when
    ''' st3_imposta_x0_ refuses it. The matching Changed handler therefore only redraws. A negative
    ''' m_pcst means no field is selected, and the edit passes through untouched.
    ''' </summary>
    Private Sub c_sta_x0_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_sta_x0.ISNumTextChanging
        If m_DisattivaEvento OrElse m_pcst < 0 Then Exit Sub
        If Not g_db.st3_imposta_x0_(m_pcst, e.ValoreNuovo) Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' The field's bounds may have moved, so the cut is recentred on the field. The beam is redrawn
    ''' before the section, so the section reflects the updated stirrup layout.
    ''' </summary>
    Private Sub c_sta_x0_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_sta_x0.ISNumTextChanged
        Dim tx0, tx1 As Double

        If m_DisattivaEvento OrElse m_pcst < 0 Then Exit Sub

        m_DisattivaEvento = True
        'assegna la coordinata al campo

        g_db.st3_estremi_x(m_pcst, tx0, tx1)

        'sposta la quota trave
        CtrAggiornaQuotaX(0.5 * (tx0 + tx1), False)
        'aggiorana la trave per la posizione di apertura
        CtrDisegnaCadTrv(True)
        'disegna la sezione perchè ho cambiato quota
        CtrDisegnaCadSez(True)
        'aggiorna controlli
        CtrAggiorna()

        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Veto rule for the field end: the value is stored only when st3_imposta_x1_ accepts it.
    ''' </summary>
    Private Sub c_sta_x1_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_sta_x1.ISNumTextChanging
        If m_DisattivaEvento OrElse m_pcst < 0 Then Exit Sub
        If Not g_db.st3_imposta_x1_(m_pcst, e.ValoreNuovo) Then e.ConsentiModifica = False
    End Sub
    Private Sub c_sta_x1_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_sta_x1.ISNumTextChanged
        Dim tx0, tx1 As Double

        If m_DisattivaEvento OrElse m_pcst < 0 Then Exit Sub

        m_DisattivaEvento = True
        'assegna la coordinata al campo

        g_db.st3_estremi_x(m_pcst, tx0, tx1)
        'sposta la quota trave
        CtrAggiornaQuotaX(0.5 * (tx0 + tx1), False)
        'aggiorana la trave per la posizione di apertura
        CtrDisegnaCadTrv(True)
        'disegna la sezione perchè ho cambiato quota
        CtrDisegnaCadSez(True)

        'aggiorna controlli
        CtrAggiorna()

        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Length edits are validated and stored by st3_imposta_lun_, which decides how the field's
    ''' ends follow.
    ''' </summary>
    Private Sub c_sta_lun_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_sta_lun.ISNumTextChanging
        If m_DisattivaEvento OrElse m_pcst < 0 Then Exit Sub
        If Not g_db.st3_imposta_lun_(m_pcst, e.ValoreNuovo) Then e.ConsentiModifica = False
    End Sub
    Private Sub c_sta_lun_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_sta_lun.ISNumTextChanged
        Dim tx0, tx1 As Double

        If m_DisattivaEvento OrElse m_pcst < 0 Then Exit Sub

        m_DisattivaEvento = True
        'assegna la coordinata al campo
        g_db.st3_estremi_x(m_pcst, tx0, tx1)
        'sposta la quota trave
        CtrAggiornaQuotaX(0.5 * (tx0 + tx1), False)
        'aggiorana la trave per la posizione di apertura
        CtrDisegnaCadTrv(True)
        'disegna la sezione perchè ho cambiato quota
        CtrDisegnaCadSez(True)
        'aggiorna controlli
        CtrAggiorna()

        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Diameters and spacings must be strictly positive, so 0 or a negative value is refused before
    ''' it reaches g_db.
    ''' </summary>
    Private Sub c_sta_dia_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_sta_dia.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_sta_int_dia_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_sta_int_dia.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Stores the diameter of the selected field, then redraws the beam so the stirrups are laid
    ''' out again with the new size.
    ''' </summary>
    Private Sub c_sta_dia_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sta_dia.ISNumTextChanged
        If m_DisattivaEvento OrElse m_pcst < 0 Then Exit Sub
        g_db.st2_diamet(m_pcst) = c_sta_dia.NumValore
        m_DisattivaEvento = True
        CtrDisegnaCadTrv(True) 'ridisegna e valuta progetto
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The inner diameter is only stored; the drawing is not refreshed here.
    ''' </summary>
    Private Sub c_sta_int_dia_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sta_int_dia.ISNumTextChanged
        If m_DisattivaEvento OrElse m_pcst < 0 Then Exit Sub
        g_db.st2_int_diamet(m_pcst) = c_sta_int_dia.NumValore
        m_DisattivaEvento = True
        m_DisattivaEvento = False
    End Sub
    Private Sub c_sta_pas_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_sta_pas.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_sta_int_pas_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_sta_int_pas.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' The spacing changes how many stirrups fit, so the beam is redrawn.
    ''' </summary>
    Private Sub c_sta_pas_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sta_pas.ISNumTextChanged
        If m_DisattivaEvento OrElse m_pcst < 0 Then Exit Sub
        g_db.st2_passo(m_pcst) = c_sta_pas.NumValore
        m_DisattivaEvento = True
        CtrDisegnaCadTrv(True) 'ridisegna e valuta progetto
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The inner spacing is only stored, with no redraw.
    ''' </summary>
    Private Sub c_sta_int_pas_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sta_int_pas.ISNumTextChanged
        If m_DisattivaEvento OrElse m_pcst < 0 Then Exit Sub
        g_db.st2_int_passo(m_pcst) = c_sta_int_pas.NumValore
        m_DisattivaEvento = True
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' CInt rounds the NumericUpDown's Decimal value to the nearest integer before it is stored as
    ''' the count for the selected field.
    ''' </summary>
    Private Sub c_sta_nbr_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_sta_nbr.ValueChanged
        If m_DisattivaEvento OrElse m_pcst < 0 Then Exit Sub
        g_db.st2_nrobrc(m_pcst) = CInt(c_sta_nbr.Value)
        m_DisattivaEvento = True
        CtrDisegnaCadTrv(True) 'ridisegna e valuta progetto
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The inner count is only stored, with no redraw.
    ''' </summary>
    Private Sub c_sta_int_nbr_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sta_int_nbr.ValueChanged
        If m_DisattivaEvento OrElse m_pcst < 0 Then Exit Sub
        g_db.st2_int_nrobrc(m_pcst) = CInt(c_sta_int_nbr.Value)
        m_DisattivaEvento = True
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Appends a stirrup field, up to 200 fields. The first field spans the whole beam. Each later
    ''' field starts where the last one ends and is 150 long: if the last ends at 400, the new one
    ''' covers 400 to 550. The new field becomes the selection, and the beam is redrawn without
    ''' refitting the view.
    ''' </summary>
    Private Sub c_sta_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sta_agg.Click
        Dim cx0, cx1 As Double

        'il numero massimo di campi è 200
        If g_db.st2_nrocam >= 200 Then
            MessageBox.Show("Raggiunto il numero massimo di campi staffe.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        'assegna le coordinate al nuovo campo
        If g_db.st2_nrocam = 0 Then
            g_db.ln3_estremi_x_intera_trave(cx0, cx1)
        Else
            cx0 = g_db.st2_Xca2(g_db.st2_nrocam - 1)
            cx1 = cx0 + 150
        End If


        'aggiunge il campo a parità di numero di staffe rispetto al precedente
        g_db.st3_aggiungi_campo(cx0, cx1)

        m_pcst = g_db.st2_nrocam - 1

        m_DisattivaEvento = True
        'aggiorna la lista e seleziona il campo corrente
        CtrAggiornaLista()
        'aggiorna controlli
        CtrAggiorna()
        'disegna il campo
        CtrDisegnaCadTrv(False)

        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Splits the field that contains the cut m_x into two at m_x, up to 200 fields. It does
    ''' nothing when no field contains m_x. Afterwards the first of the two parts keeps index ics
    ''' and stays selected.
    ''' </summary>
    Private Sub c_sta_tag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sta_tag.Click
        Dim ics As Integer

        'il numero massimo di campi è 200
        If g_db.st2_nrocam >= 200 Then
            MessageBox.Show("Raggiunto il numero massimo di campi staffe.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        'individua il campo cha dovra essere spezzato
        ics = g_db.st3_campo_da_x_(m_x, 0)

        'se con la x attuale non lo individua non fa nulla
        If ics < 0 Then Exit Sub

        'taglia il campo
        g_db.st3_spezza_campo(ics, m_x)

        'seleziona il primo
        m_pcst = ics

        m_DisattivaEvento = True
        'aggiorna la lista e seleziona il campo corrente
        CtrAggiornaLista()
        'aggiorna controlli
        CtrAggiorna()
        'disegna il campo
        CtrDisegnaCadTrv(False)

        m_DisattivaEvento = False
    End Sub
#End Region

End Class
