Imports MideVan
Imports MideVan.ObjTypes
Imports r_lib2.RCalc
Imports r_lib2.RBox.RBox
Imports r_lib2.RCpu
Imports r_lib7.r_les
Imports MideVan.RelStile
Imports MideVan.RelStileImg
Imports MideVan.ProGeo

Partial Public Class IperFondForm
    Inherits System.Windows.Forms.Form

#Region "Controlli"
#End Region

#Region "Variabili"
    ''' <summary>
    ''' This flag is True from construction until the end of New, and ImpostaDB sets it again while
    ''' it reloads the controls. It is True whenever the controls are being filled from code rather
    ''' than by the user.
    ''' </summary>
    Friend m_evoff As Boolean = True

    ''' <summary>
    ''' The field initializer runs before the body of New, so this keeps the window state from
    ''' before New sets Maximized.
    ''' </summary>
    Private m_wsold As System.Windows.Forms.FormWindowState = Me.WindowState

#End Region

#Region "Inizializzazione, avvio e chiusura Applicazione"
    Public Sub New()
        ' Finestra Applicazione
        InitializeComponent()
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        ScalaFontDpi(Me, 96)

        ' Ridimensionamento CtrColonna
        c_colfon.Location = New System.Drawing.Point(3, 3)
        ' This comes after ScalaFontDpi, so the width uses the scaled client size. Location 3 plus
        ' a width reduced by 6 leaves a 3-pixel margin on each side. The Left|Right anchor keeps
        ' those margins when the tab page resizes.
        c_colfon.Width = c_tabctr_fon.ClientSize.Width - 6
        c_colfon.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        c_colstr.Location = New System.Drawing.Point(3, 3)
        c_colstr.Width = c_tabctr_str.ClientSize.Width - 6
        c_colstr.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        c_colcas.Location = New System.Drawing.Point(3, 3)
        c_colcas.Width = c_tabctr_cas.ClientSize.Width - 6
        c_colcas.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        c_colcal.Location = New System.Drawing.Point(3, 3)
        c_colcal.Width = c_tabctr_cal.ClientSize.Width - 6
        c_colcal.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right

        ' DataBase
        m_db = New DBIperFond

        ' Forza la Norma di Difetto su TUTTI i tipi di Casi di Calcolo
        m_db.Modello.Dati.CasAggiungiNTC18Approccio2(True, False, False)

        ' Imposta Opzioni Standard
        Try
            ' If the options cannot be read, the error is shown and the form still opens, with the
            ' options left as they were before LeggiValori.
            m_db.Modello.Opzioni.LeggiValori(g_dp.ParGlo(0), Nothing)
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, g_dp.TitoloProg, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try

        ' Interfaccia
        CtrlImposta()

        ' Nomi DB
        CtrlAggiorna()
        ' DisAggiorna runs after CtrlAggiorna, so the first drawing or report reflects the
        ' controls just loaded.
        DisAggiorna(True)
        ' Mono's ToolStripPanel docks one row high once the window is resized or opens
        ' maximized, and the toolbar with the input prompt lies behind the drawing: the panel
        ' keeps the height of its rows. Set after the first drawing, which is fitted to the area
        ' the panel leaves before it.
        c_tscont.TopToolStripPanel.AutoSize = False

        ' Fine Inizializzazione
        m_evoff = False
    End Sub

    ''' <summary>
    ''' ImpostaDB replaces the whole model and redraws it. It always leaves m_evoff False, even if
    ''' the flag was True when it was called.
    ''' </summary>
    Friend Sub ImpostaDB(ByVal d As DBIperFond)
        ' Carica il Modello
        m_db = d

        ' Interfaccia
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(True)
        m_evoff = False
    End Sub
#End Region

#Region "Disegna"
    Private Sub Disegna(ByVal rv As Boolean)
        ' Indicazioni
        Dim indisegno As New ProGeo.ModIperFondIndicazioniDisegno
        indisegno.UMConvenzioni = g_dp.UnitaMisura
        ' A SelectedIndex of -1 means no load case is chosen, so the drawing looks for the worst
        ' situation instead of showing one case, stress and drainage condition.
        If c_tool_cd_cmb.SelectedIndex >= 0 Then
            ' Every item in the combo must be an IndiciCaso, or this assignment fails.
            Dim ic As IperFond.IndiciCaso = c_tool_cd_cmb.Items(c_tool_cd_cmb.SelectedIndex)
            indisegno.IndiceCaso = ic.Caso
            indisegno.IndiceSollecitazione = ic.Sollecitazione
            indisegno.CondizioniNonDrenate = ic.NonDrenato
            indisegno.CercaSituazionePeggiore = False
        Else
            indisegno.CercaSituazionePeggiore = True
        End If

        ' Attiva il livello di interesse
        c_cad.CadLivelli.Attiva("Modello")

        ' Disegna
        AppMod.ModelDisegna(m_db.Modello, c_cad, indisegno, rv)
    End Sub
#End Region

#Region "Relazione Generale"
    Private Function CreaRelazione() As RelRelazione
        ' Indicazioni
        Dim indrel As New Model.IndicazioniRelazione
        indrel.UMConvenzioni = g_dp.UnitaMisura
        indrel.InserisciImmagini = g_dp.ParGlo(1).ParBoolean(0)
        indrel.PixelImmagini = g_dp.ParGlo(1).ParInteger(0)
        indrel.MaxLarghezzaImmagini = g_dp.ParGlo(1).ParDouble(0)
        indrel.MaxAltezzaImmagini = g_dp.ParGlo(1).ParDouble(1)

        indrel.StiImgAllineamento = RelAllImmagine.Centro
        indrel.StiImgAltezzaTesto = g_dp.ParGlo(1).ParInteger(1)
        indrel.StiImgNomeFont = g_dp.ParGlo(1).ParString(0)
        indrel.StiParAltezzaTesto = g_dp.ParGlo(1).ParInteger(2)
        indrel.StiParNomeFont = g_dp.ParGlo(1).ParString(1)
        indrel.StiTabAltezzaTesto = g_dp.ParGlo(1).ParInteger(3)
        indrel.StiTabNomeFont = g_dp.ParGlo(1).ParString(2)

        ' Crea la relazione
        Return m_db.Modello.CreaRelazione(indrel)
    End Function

    ''' <summary>
    ''' This builds the same IndicazioniRelazione as CreaRelazione. Index changes in ParGlo(1) must
    ''' be made in both places. Index map: ParBoolean(0) turns images on, ParInteger(0) sets pixels,
    ''' ParDouble(0)/(1) cap width and height, ParInteger(1..3) set text heights, and
    ''' ParString(0..2) set font names.
    ''' </summary>
    Private Sub CreaRelazioneWebCtr()
        ' Indicazioni
        Dim indrel As New Model.IndicazioniRelazione
        indrel.UMConvenzioni = g_dp.UnitaMisura
        indrel.InserisciImmagini = g_dp.ParGlo(1).ParBoolean(0)
        indrel.PixelImmagini = g_dp.ParGlo(1).ParInteger(0)
        indrel.MaxLarghezzaImmagini = g_dp.ParGlo(1).ParDouble(0)
        indrel.MaxAltezzaImmagini = g_dp.ParGlo(1).ParDouble(1)

        indrel.StiImgAllineamento = RelAllImmagine.Centro
        indrel.StiImgAltezzaTesto = g_dp.ParGlo(1).ParInteger(1)
        indrel.StiImgNomeFont = g_dp.ParGlo(1).ParString(0)
        indrel.StiParAltezzaTesto = g_dp.ParGlo(1).ParInteger(2)
        indrel.StiParNomeFont = g_dp.ParGlo(1).ParString(1)
        indrel.StiTabAltezzaTesto = g_dp.ParGlo(1).ParInteger(3)
        indrel.StiTabNomeFont = g_dp.ParGlo(1).ParString(2)

        ' Web
        c_web.AllowNavigation = True
        c_web.AllowWebBrowserDrop = True

        ' Crea la relazione
        AppMod.ModelCreaRelazioneWebCtr(m_db.Modello, indrel, c_web)
    End Sub
#End Region

#Region "Salva e Apri Dati"
    Private Sub SalvaFile(ByVal fn As String)
        m_db.SalvaFile(fn, g_dp)
    End Sub
    Private Sub ApriFile(ByVal fn As String)
        m_db.ApriFile(fn, g_dp)
    End Sub
#End Region

#Region "Appunti Copia/Recupera"
    ''' <summary>
    ''' The model is copied with its ProGeo.ModIperFond type as the key, and then the whole CAD
    ''' drawing is copied as well.
    ''' </summary>
    Private Sub AppuntiCopia()
        AppMod.ModelAppuntiCopia(GetType(ProGeo.ModIperFond), m_db.Modello)
        c_cad.CadAppuntiCopiaTutto()
    End Sub

    ''' <summary>
    ''' This uses the same type key as AppuntiCopia, so only a model of that type counts as
    ''' recoverable.
    ''' </summary>
    Private Function AppuntiRecuperabili() As Boolean
        Return AppMod.ModelAppuntiRecuperabili(GetType(ProGeo.ModIperFond))
    End Function

    Private Function AppuntiRecupera() As ProGeo.ModIperFond
        Return AppMod.ModelAppuntiRecupera(GetType(ProGeo.ModIperFond))
    End Function
#End Region

#Region "DisAggiorna Tab attivo"
    ''' <summary>
    ''' The rv argument only reaches Disegna; the report path ignores it.
    ''' </summary>
    Friend Sub DisAggiorna(ByVal rv As Boolean)
        ' A value the data check refused shows its message in the status bar until the next update.
        c_status_info.Text = String.Empty
        ' Invalida la toolstrip per aggiornare le check dei comandi
        ' The hosted combo itself: Mono's ToolStripItem.Invalidate does not reach the control it
        ' hosts (.NET invalidates the children too).
        c_tool_cd_cmb.ComboBox.Invalidate()

        If c_tabcad.SelectedTab Is c_tabcad_cad Then
            Disegna(rv)
        Else
            ' Crea la relazione
            CreaRelazioneWebCtr()
        End If
    End Sub
#End Region
End Class
