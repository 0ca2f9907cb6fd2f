' Connects the main form's toolbar, menu and command-queue events to the program's actions, and
' defines PrxCavo, a CAD element that draws the cross-section of one cable stored in a DBTravPrec
' database. Each menu handler forwards to the matching toolbar handler, so both entry points take
' one path. The form's event handlers share the m_DisattivaEvento flag to block re-entry while
' they update controls. PrxCavo reads its position, diameters and state from the database arrays
' at index m_pcav. Its only editable geometry is one control point, which is written back to the
' database when a move is confirmed.
Imports System.Math
Imports MideVan
Imports MideVan.Cad
Imports MideVan.Calcolo
Imports IS_DirX

Partial Class Principale
    Inherits System.Windows.Forms.Form

#Region " CONTROLLI "

    ''' <summary>
    ''' The menu item calls the toolbar handler, so any change to the calculation entry point goes
    ''' in c_tool_calcola_Click.
    ''' </summary>
    Private Sub m_stru_calcola_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_calcola.Click
        c_tool_calcola_Click(sender, e)
    End Sub
    Private Sub c_tool_calcola_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_calcola.Click
        ProgEseguiCalcolo()
    End Sub
    Private Sub m_fin_tens_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_fin_tens.Click
        c_tool_tens_Click(sender, e)
    End Sub
    Private Sub c_tool_tens_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_tens.Click
        ' All opening logic lives in OFApriDiagrammiTensione; the menu item m_fin_tens reaches it
        ' through this handler.
        OFApriDiagrammiTensione()
    End Sub
    Private Sub m_fin_3d_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_fin_3d.Click
        c_tool_3d_Click(sender, e)
    End Sub
    ''' <summary>
    ''' The dialog is shown modally and its OK result triggers nothing here; any exception while
    ''' building or showing it is caught and shown with the program title instead of propagating to
    ''' the caller.
    ''' </summary>
    Private Sub c_tool_3d_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_3d.Click
        Try
            Using dlg As New DlgTrave3d
                If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                End If
            End Using
        Catch ex As Exception
            MessageBox.Show("Errore grave: " & ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Setting m_DisattivaEvento before CtrAggiorna makes any handler fired by the refresh return
    ''' at once, so control updates don't recurse back into the queue or the drawing.
    ''' </summary>
    Private Sub c_cmd_coda_IsCmdEseguito(ByVal sender As Object, ByVal e As MideVan.AppCodaComandi.AppComandoEventArgs) Handles c_cmd_coda.IsCmdEseguito
        If m_DisattivaEvento = True Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiorna()
        m_DisattivaEvento = False
    End Sub
    Private Sub c_cmd_coda_IsCmdRichiesta(ByVal sender As Object, ByVal e As MideVan.AppCodaComandi.AppRichiestaEventArgs) Handles c_cmd_coda.IsCmdRichiesta
        If m_DisattivaEvento = True Then Exit Sub
        m_DisattivaEvento = True
        ' Both the title and the text must be empty for the idle state; a request with only a
        ' title still takes the Else branch and shows its text.
        If e.Titolo = String.Empty And e.Testo = String.Empty Then
            c_tool_inp_lab.Text = "Nessun comando attivo."
            c_tool_inp_txt.Text = String.Empty
        Else
            c_tool_inp_lab.Text = e.Testo
            ' Selecting the current input lets the next keystroke replace the previous answer
            ' rather than append to it.
            c_tool_inp_txt.SelectAll()
        End If
        ' The input strip is visible only while the queue holds at least one command; it is placed
        ' flush to the right edge of c_tool on the same row and gets focus for typing.
        If c_cmd_coda.Numero > 0 Then
            c_tool_inp.Location = New System.Drawing.Point(c_tool.Location.X + c_tool.Size.Width, c_tool.Location.Y)
            ' Mono's ToolStripPanel fits a strip to its items only when it lays out its row, not
            ' when the prompt changes: the strip takes the width of its items here.
            c_tool_inp.Width = c_tool_inp.PreferredSize.Width
            c_tool_inp.Visible = True
            c_tool_inp_txt.Focus()
        Else
            c_tool_inp.Visible = False
        End If
        m_DisattivaEvento = False
    End Sub
    Private Sub c_vis_selpro_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_vis_selpro.SelectedIndexChanged
        If m_DisattivaEvento = True Then Exit Sub
        m_DisattivaEvento = True
        ' The selection is saved before redrawing, because CtrDisegnaCad(False) draws from
        ' pn3_vis_selpro and not from the combo box.
        pn3_vis_selpro = c_vis_selpro.Text
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Unlike the other handlers, this one only checks the guard and never sets it, so checks made
    ''' in code while the guard is on are not copied into pn3_ancoraggiocavi.
    ''' </summary>
    Private Sub c_ancoraggiocavi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ancoraggiocavi.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub
        pn3_ancoraggiocavi = c_ancoraggiocavi.Checked
    End Sub
#End Region

    ''' <summary>
    ''' Sets the versionedemo flag and shows verinter_c on every load; the critical message appears
    ''' only when g_dp.PrimaEsecuzioneEseguita is True.
    ''' </summary>
    Private Sub Principale_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' in versione demo
        versionedemo = True
        verinter_c.Visible = True
        If g_dp.PrimaEsecuzioneEseguita Then
            MsgBox("Errore in prima esecuzione.", MsgBoxStyle.Critical, "Is TraveCap - Versione Internet")
        End If
    End Sub

End Class

''' <summary>
''' Draws one cable as nested circles in the section plane: the cable's Z coordinate maps to drawing
''' x and its Y coordinate to drawing y. m_x selects the abscissa at which sheath presence is
''' tested, so one cable can draw with or without a sheath.
''' </summary>
Friend Class PrxCavo
    Inherits CadElemento
    ''' <summary>
    ''' The styles are shared by every PrxCavo and are rewritten by CadImpostaStili right before
    ''' each draw, so they hold only the settings of the last cable drawn.
    ''' </summary>
    Private Shared m_sttrco As New CadStileTratto
    Private Shared m_streca As New CadStileRetino
    Private Shared m_stregu As New CadStileRetino

    Private m_db As DBTravPrec
    Private m_pcav As Integer
    Private m_x As Double
    ''' <summary>
    ''' Working copy of the centre; drags move it, and the database changes only when PcImposta is
    ''' called with pdef True.
    ''' </summary>
    Private m_ctmp As G2dPunto

    Friend Sub New(ByVal db As DBTravPrec, ByVal pcav As Integer, ByVal x As Double)
        m_db = db
        m_pcav = pcav
        m_x = x
        ' The centre is read once here, so later database edits aren't seen by this instance until
        ' PcImposta sets m_ctmp again.
        m_ctmp = Centro
    End Sub

    Friend ReadOnly Property DataBase() As DBTravPrec
        Get
            Return m_db
        End Get
    End Property
    Friend ReadOnly Property Puntatore() As Integer
        Get
            Return m_pcav
        End Get
    End Property
    Private Property Centro() As G2dPunto
        Get
            Dim gp As New G2dPunto(m_db.cv2_Zcav(m_pcav), m_db.cv2_Ycav(m_pcav))
            Return gp
        End Get
        Set(ByVal v As G2dPunto)
            m_db.cv2_Zcav(m_pcav) = v.x
            m_db.cv2_Ycav(m_pcav) = v.y
        End Set
    End Property
    ''' <summary>
    ''' An inactive cable (cv2_attivo other than 1) always gets a light gray hatch, whatever er is.
    ''' An active cable with er True gets a red hatch. Otherwise the cable fill uses its type colour
    ''' through cv2_puntip, and the sheath fill uses global colour ParColor(9).
    ''' </summary>
    Private Sub CadImpostaStili(ByVal er As Boolean)
        m_sttrco.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        m_sttrco.Tratto.Spessore = 0.01
        m_sttrco.UsaRiempimento = True
        m_sttrco.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        m_sttrco.Riempimento.Colore = Color.Black
        m_streca.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        m_streca.UsaRiempimento = True
        If m_db.cv2_attivo(m_pcav) = 1 Then
            If er Then
                m_streca.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
                m_streca.Riempimento.MotivoColore = Color.Red
                m_streca.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.DiagonaleAvanti
            Else
                m_streca.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
                m_streca.Riempimento.Colore = m_db.tc3_colore_tipocavo_(m_db.cv2_puntip(m_pcav))
            End If
        Else
            m_streca.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
            m_streca.Riempimento.MotivoColore = Color.LightGray
            m_streca.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.DiagonaleAvanti
        End If
        m_stregu.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        m_stregu.UsaRiempimento = True
        If m_db.cv2_attivo(m_pcav) = 1 Then
            If er Then
                m_stregu.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
                m_stregu.Riempimento.MotivoColore = Color.Red
                m_stregu.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.DiagonaleAvanti
            Else
                m_stregu.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
                m_stregu.Riempimento.Colore = g_dp.ParGlo(0).ParColor(9)
            End If
        Else
            m_stregu.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
            m_stregu.Riempimento.MotivoColore = Color.LightGray
            m_stregu.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.DiagonaleAvanti
        End If
    End Sub
    ''' <summary>
    ''' Measures from p0 to the centre only, ignoring the radius. With the centre mapped to (3, 4)
    ''' and p0 at (0, 0), the square root of 25 gives 5.
    ''' </summary>
    Private Function CadDistanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Double
        Dim p1 As G2dPunto
        p1 = m_ctmp
        p1 = tr_rf.Trasforma(p1)
        Return Sqrt(G2d.DistanzaPuntoPunto2(p1, p0))
    End Function
    Private Function CadInfoStringa() As String
        Return String.Format("|pcav={0}|", m_pcav)
    End Function
    ''' <summary>
    ''' The cable diameter comes from the type table through cv2_puntip, and the sheath diameter
    ''' from the cable itself. A cable diameter of zero or less, or a sheath smaller than the cable,
    ''' is drawn as a diameter-2 circle in the error style.
    ''' </summary>
    Private Sub CadDisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As OpzDisegno)
        Dim diacav, diaguai As Double
        diacav = m_db.tc2_diam(m_db.cv2_puntip(m_pcav))
        diaguai = m_db.cv3_diametro_guaina_(m_pcav)
        Dim cer As New G2dCerchio(m_ctmp, 0)
        If diacav <= 0 OrElse diaguai < diacav Then
            CadImpostaStili(True)
            cer.Diametro = 2
            Cad.DisegnaCerchio(dis, cer, tr_rf, tr_fd, Color.Black, m_sttrco, m_stregu, opzd)
        Else
            CadImpostaStili(False)
            ' The sheath circle is drawn before the cable so the cable fill is painted over it,
            ' and only when the sheath is strictly wider; with cable 15 and sheath 20, circles of
            ' 20 then 15 are drawn.
            If m_db.cv3_guaina_presente_(m_pcav, m_x) Then
                If diaguai > diacav Then
                    cer.Diametro = diaguai
                    Cad.DisegnaCerchio(dis, cer, tr_rf, tr_fd, Color.Black, m_sttrco, m_stregu, opzd)
                End If
            End If
            cer.Diametro = diacav
            Cad.DisegnaCerchio(dis, cer, tr_rf, tr_fd, Color.Black, m_sttrco, m_streca, opzd)
            ' The cross is as long as the sheath diameter, so with a sheath of 20 each arm runs
            ' from -10 to +10 around the centre; it is drawn even when sheath and cable are equal.
            If m_db.cv3_guaina_presente_(m_pcav, m_x) Then
                Dim seg As New G2dSegmento(cer.Centro.Traslato(-0.5 * diaguai, 0), cer.Centro.Traslato(0.5 * diaguai, 0))
                Cad.DisegnaSegmento(dis, seg, tr_rf, tr_fd, Color.Black, m_sttrco, opzd)
                seg.p0 = cer.Centro.Traslato(0, 0.5 * diaguai)
                seg.p1 = cer.Centro.Traslato(0, -0.5 * diaguai)
                Cad.DisegnaSegmento(dis, seg, tr_rf, tr_fd, Color.Black, m_sttrco, opzd)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The half-width is half the cable diameter, widened to half the sheath diameter when a sheath
    ''' is present at m_x; cable 15 with sheath 20 gives a 20 by 20 box around m_ctmp.
    ''' </summary>
    Private Function CadLimiti() As G2dRett
        Dim dia, diag As Double
        dia = 0.5 * m_db.cv3_diametro_cavo_(m_pcav)
        If m_db.cv3_guaina_presente_(m_pcav, m_x) Then
            diag = 0.5 * m_db.cv3_diametro_guaina_(m_pcav)
            dia = Math.Max(dia, diag)
        End If
        Dim rt As New G2dRett(m_ctmp.x - dia, m_ctmp.y - dia, m_ctmp.x + dia, m_ctmp.y + dia)
        Return rt
    End Function
    ''' <summary>
    ''' The box is mapped with tr_rf, the same transform Distanza applies to the centre, so hit
    ''' tests and bounds share one frame.
    ''' </summary>
    Private Function CadLimiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
        Dim rt As G2dRett
        rt = CadLimiti()
        rt.Trasforma(tr_rf)
        Return rt
    End Function
    ''' <summary>
    ''' The element has a single control point, so the index is ignored and the working centre is
    ''' always returned.
    ''' </summary>
    Private ReadOnly Property CadPcVal(ByVal i As Integer) As G2dPunto
        Get
            Return m_ctmp
        End Get
    End Property
    ''' <summary>
    ''' With pdef False only the working centre moves, as a preview. With pdef True the point,
    ''' passed through Arrotondato(2), is also written to the database arrays. It never refuses a
    ''' point.
    ''' </summary>
    Private Function CadPcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
        m_ctmp = pc
        If pdef Then
            Centro = pc.Arrotondato(2)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Colour and alignment are fixed, and their setters ignore the value.
    ''' </summary>
    Public Overrides Property Colore() As System.Drawing.Color
        Get
            Return Color.Black
        End Get
        Set(ByVal Value As System.Drawing.Color)
        End Set
    End Property
    Public Overrides Property Allineamento() As MideVan.G2d.Allineamento
        Get
            Return G2d.Allineamento.Centrato
        End Get
        Set(ByVal Value As MideVan.G2d.Allineamento)
        End Set
    End Property
    Public Overrides ReadOnly Property Nome() As String
        Get
            Return String.Format("Cavo {0}", m_pcav)
        End Get
    End Property
    Public Overrides ReadOnly Property InfoStringa() As String
        Get
            Return CadInfoStringa()
        End Get
    End Property
    Public Overrides Function InfoStringaPunto(ByRef pf As MideVan.G2dPunto, ByVal dis As MideVan.WGdiDisegnatore, ByVal tr_rf As MideVan.G2dTrasf, ByVal ist As MideVan.CadInsStili) As String
        Return CadInfoStringa()
    End Function
    Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' The element draws with its own shared styles, so it reports using no style from the style
    ''' set, and replacing or assigning a style changes nothing.
    ''' </summary>
    Public Overrides Function StileUsa(ByVal ts As MideVan.CadStile.TipologiaStile, ByVal ind As Integer) As Boolean
        Return False
    End Function
    Public Overrides Sub StileSostituisci(ByVal ts As MideVan.CadStile.TipologiaStile, ByVal ind As Integer, ByVal ind_nuovo As Integer)

    End Sub
    Public Overrides Sub StileAssegna(ByVal ts As MideVan.CadStile.TipologiaStile, ByVal ind As Integer)

    End Sub
    ''' <summary>
    ''' Rotation and translation points are disabled; their setters return False, so the only way to
    ''' move the cable is through its control point.
    ''' </summary>
    Public Overrides ReadOnly Property PtRot() As MideVan.G2dPunto
        Get
            Return G2dPunto.Zero
        End Get
    End Property
    Public Overrides ReadOnly Property PtRotAttivo() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Function PtRotImposta(ByVal p As MideVan.G2dPunto, ByVal pdef As Boolean) As Boolean
        Return False
    End Function
    Public Overrides ReadOnly Property PtTra() As MideVan.G2dPunto
        Get
            Return G2dPunto.Zero
        End Get
    End Property
    Public Overrides ReadOnly Property PtTraAttivo() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Function PtTraImposta(ByVal p As MideVan.G2dPunto, ByVal pdef As Boolean) As Boolean
        Return False
    End Function
    ''' <summary>
    ''' One control point, matching CadPcVal and CadPcImposta.
    ''' </summary>
    Public Overrides ReadOnly Property PcNum() As Integer
        Get
            Return 1
        End Get
    End Property
    Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As MideVan.G2dPunto
        Get
            Return CadPcVal(i)
        End Get
    End Property
    Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As MideVan.G2dPunto, ByVal pdef As Boolean) As Boolean
        Return CadPcImposta(i, pc, pdef)
    End Function
    Public Overrides Function Limiti() As MideVan.G2dRett
        Return CadLimiti()
    End Function
    Public Overrides Function Limiti(ByVal dis As MideVan.WGdiDisegnatore, ByVal tr_rf As MideVan.G2dTrasf, ByVal ist As MideVan.CadInsStili) As MideVan.G2dRett
        Return CadLimiti(dis, tr_rf, ist)
    End Function
    ''' <summary>
    ''' Every intersection query reports no intersection: False or zero points.
    ''' </summary>
    Public Overrides Function Interseca(ByVal lin As MideVan.IG2dLinea) As Boolean
        Return False
    End Function
    Public Overrides Function Interseca(ByVal lin As MideVan.IG2dLinea, ByVal ip As MideVan.G2dInsPunti) As Integer
        Return 0
    End Function
    Public Overrides Function Interseca(ByVal ele As MideVan.CadElemento) As Boolean
        Return False
    End Function
    Public Overrides Function Interseca(ByVal ele As MideVan.CadElemento, ByVal ip As MideVan.G2dInsPunti) As Integer
        Return 0
    End Function
    Public Overrides Function Interseca(ByVal p0 As MideVan.G2dPunto, ByVal p1 As MideVan.G2dPunto, ByVal dis As MideVan.WGdiDisegnatore, ByVal tr As MideVan.G2dTrasf, ByVal ist As MideVan.CadInsStili) As Boolean
        Return False
    End Function
    Public Overrides Function Interseca(ByVal p0 As MideVan.G2dPunto, ByVal p1 As MideVan.G2dPunto, ByVal ip As MideVan.G2dInsPunti, ByVal dis As MideVan.WGdiDisegnatore, ByVal tr As MideVan.G2dTrasf, ByVal ist As MideVan.CadInsStili) As Integer
        Return 0
    End Function
    Public Overrides Function Distanza(ByVal p0 As MideVan.G2dPunto, ByVal dis As MideVan.WGdiDisegnatore, ByVal tr As MideVan.G2dTrasf, ByVal ist As MideVan.CadInsStili) As Double
        Return CadDistanza(p0, dis, tr, ist)
    End Function
    Public Overrides Function Proietta(ByVal p As MideVan.G2dPunto, ByRef ppr As MideVan.G2dPunto) As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Transforms are ignored, so only PcImposta can change the stored position.
    ''' </summary>
    Public Overrides Sub Trasforma(ByVal tr As MideVan.G2dTrasf)
    End Sub
    Protected Overrides Sub DisegnaElemento(ByVal dis As MideVan.WGdiDisegnatore, ByVal tr_rf As MideVan.G2dTrasf, ByVal tr_fd As MideVan.G2dTrasf, ByVal ist As MideVan.CadInsStili, ByVal opzd As MideVan.Cad.OpzDisegno)
        CadDisegnaElemento(dis, tr_rf, tr_fd, ist, opzd)
    End Sub
    ''' <summary>
    ''' The copy re-reads the centre from the database, so an unconfirmed drag position in m_ctmp is
    ''' not carried over.
    ''' </summary>
    Public Overrides Function Clone() As MideVan.CadElemento
        Return New PrxCavo(m_db, m_pcav, m_x)
    End Function
End Class
