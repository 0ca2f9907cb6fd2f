''' <summary>
''' Controllo analisi dati caduta massi
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrMas3Distacco
    Inherits System.Windows.Forms.UserControl
#Region "Dichiarazioni"
    ''' <summary>
    ''' Raised only from the grid selection handler, after the user picks another detachment point.
    ''' Programmatic selection runs with m_eventoff set, so it does not raise this event.
    ''' </summary>
    Public Event ISDatoCambiato(sender As Object, e As EventArgs)
    ''' <summary>
    ''' While True, every grid, option, menu and timer handler returns at once. Programmatic refills
    ''' of the grid or combo therefore trigger no redraw, report or event. It must be reset to False
    ''' after each batch of updates.
    ''' </summary>
    Private m_eventoff As Boolean
    ''' <summary>
    ''' Stays Nothing until MasImpostaDati is called. Nearly every method returns early when this
    ''' field or its DatiPuntiDisgaggio is Nothing.
    ''' </summary>
    Private m_da As GeoCadutaMassi3D.DatiAnalisi
    ''' <summary>
    ''' Options object passed to the profile map drawing. DisegnaProfilo overwrites its
    ''' coefficients, prefix and translation on every redraw.
    ''' </summary>
    Private m_opzdp As GeoCadutaMassi3DDisegnoCad.OpzioniProfilo
    ''' <summary>
    ''' Options object passed to the zonation drawing. DisegnaDistanze rewrites its chart type,
    ''' decimals, coefficients, prefix and translation on every redraw.
    ''' </summary>
    Private m_opzdi As GeoCadutaMassi3DDisegnoCad.OpzioniZonazione
    ''' <summary>
    ''' Only "en", compared case-insensitively, selects English texts. Any other value, including
    ''' Nothing, falls to the Italian branch.
    ''' </summary>
    Private m_cl As String
#End Region
#Region "new Init Dispose"
    ''' <summary>
    ''' New
    ''' </summary>
    Public Sub New()
        ' This check runs only when the control is hosted at design time, never at runtime.
        If (System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime) Then
            Call FlightControl.LaunchStatusCheck(Me.GetType, Me, True)
        End If
        ' La chiamata è richiesta dalla finestra di progettazione.
        m_eventoff = True
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent
        m_da = Nothing
        ' The unit indices set here for length, velocity and dimensionless values are the same
        ' ones CreaRelazioneDati sets for the report.
        m_opzdp = New GeoCadutaMassi3DDisegnoCad.OpzioniProfilo
        m_opzdp.UMSistema.IndiceUnita(UMis.Dimensione.Lunghezza) = 1
        m_opzdi = New GeoCadutaMassi3DDisegnoCad.OpzioniZonazione
        m_opzdi.UMSistema.IndiceUnita(UMis.Dimensione.Lunghezza) = 1
        m_opzdi.UMSistema.IndiceUnita(UMis.Dimensione.Velocita) = 2
        m_opzdi.UMSistema.IndiceUnita(UMis.Dimensione.Nessuna) = 1
        ' CtrImposta runs while events are off, and m_da is still Nothing. The grid therefore ends
        ' up disabled with zero rows.
        CtrImposta()
        m_eventoff = False
        ' With no data, both drawing routines return immediately, so this first pass only clears
        ' the drawing and fits the view.
        CtrDisegna(True)
    End Sub

#End Region

#Region "Proprieta"
    ''' <summary>
    ''' Codice lingua con cui impostare il controllo
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CodiceLingua() As String
        Get
            Return m_cl
        End Get
        Set(value As String)
            ' Changing the language rebuilds grid headers and combo items, which also resets the
            ' chart type to its first entry. The control texts are then rewritten, with Italian
            ' forced when the code is not "en".
            m_cl = value
            CtrImposta()
            CtrAggiornaLingua(True)
        End Set
    End Property
    ''' <summary>
    ''' Restituisce la struttura dati dell'analisi
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property MasDatiAnalisi() As GeoCadutaMassi3D.DatiAnalisi
        Get
            Return m_da
        End Get
    End Property
    ''' <summary>
    ''' Restituisce la struttura delle opzioni
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property MasOpzioniDisegnoProfilo() As GeoCadutaMassi3DDisegnoCad.OpzioniProfilo
        Get
            Return m_opzdp
        End Get
    End Property
    ''' <summary>
    ''' Restituisce la struttura delle opzioni
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property MasOpzioniDisegnoZonazione() As GeoCadutaMassi3DDisegnoCad.OpzioniZonazione
        Get
            Return m_opzdi
        End Get
    End Property
    ''' <summary>
    ''' Restituisce il punto di distacco appena attivato
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property MasPuntoDisgaggioAttivo() As Integer
        Get
            ' This is the selected grid row, used as the index of the detachment point. It can be
            ' negative when no row is selected, which DisegnaDistanze checks for.
            Return c_grz.GriSelRig
        End Get
    End Property
#End Region

#Region "Funzioni"
    ''' <summary>
    ''' Impostazione dell'analisi 3D
    ''' </summary>
    Public Sub MasImpostaDati(da As GeoCadutaMassi3D.DatiAnalisi)
        ' Keeps the option objects the control already holds, so the current drawing settings
        ' carry over to the new data.
        MasImpostaDati(da, m_opzdp, m_opzdi)
    End Sub
    ''' <summary>
    ''' Impostazione dell'analisi 3D
    ''' </summary>
    Public Sub MasImpostaDati(da As GeoCadutaMassi3D.DatiAnalisi, opzdp As GeoCadutaMassi3DDisegnoCad.OpzioniProfilo, opzdi As GeoCadutaMassi3DDisegnoCad.OpzioniZonazione)
        ' Imposta gli elementi
        m_da = da
        ' From here on, the caller's option objects are the ones the control edits on each redraw.
        ' Settings taken from the panel controls are therefore written into them.
        m_opzdp = opzdp
        m_opzdi = opzdi
        m_eventoff = True
        ' Passing Nothing keeps the current grid selection. If the new data has fewer points, the
        ' selection is clamped to the last row.
        CtrAggiorna(Nothing)
        m_eventoff = False
        ' True refits the view, since the new data may cover a different area than the old.
        CtrDisegna(True)
        ' Aggiunge informazioni al web
        CreaRelazioneWebCtr()
    End Sub
    ''' <summary>
    ''' Imposta attivo il punto di intercetto estrapolato dal pulsante di cad
    ''' </summary>
    Public Sub MasAttivaPuntoDisgaggio(igrt As Integer)
        ' Without point data there are no grid rows to activate, so the request is ignored.
        If (m_da Is Nothing) Then Exit Sub
        If (m_da.DatiPuntiDisgaggio Is Nothing) Then Exit Sub
        ' Imposta gli elementi
        m_eventoff = True
        ' The grid selection is updated here, with the selection handler suppressed. The
        ' chart is then redrawn and the report rebuilt directly.
        CtrAggiorna(igrt)
        m_eventoff = False
        ' False keeps the user's current zoom instead of refitting to the whole drawing.
        CtrDisegna(False)
        ' Aggiunge informazioni al web
        CreaRelazioneWebCtr()
    End Sub
    ''' <summary>
    ''' Impostazione iniziale
    ''' </summary>
    Private Sub CtrImposta()
        ' Cad
        c_cad.CadSospendiDisegno = True
        ' Layers are created only once. Later calls (for example on a language change) just
        ' reapply their states. These names must match the layers CtrDisegna activates and the
        ' prefixes set in the drawing routines.
        If (Not c_cad.CadLivelli.Contiene("Profilo")) Then c_cad.CadLivelli.Crea("Profilo", False)
        c_cad.CadLivelli.StatoIntrappolabile("Profilo") = False
        c_cad.CadLivelli.StatoSelezionabile("Profilo") = False
        c_cad.CadLivelli.StatoLeggibile("Profilo") = False
        If (Not c_cad.CadLivelli.Contiene("Distanze")) Then c_cad.CadLivelli.Crea("Distanze", False)
        c_cad.CadLivelli.StatoIntrappolabile("Distanze") = False
        c_cad.CadLivelli.StatoSelezionabile("Distanze") = False
        c_cad.CadLivelli.StatoLeggibile("Distanze") = False
        c_cad.CadSospendiDisegno = False

        ' Griglia
        c_grz.GriSolaLettura = True
        c_grz.GriMostraSempreSelezione = True
        ' Columns 0 and 1, configured below, hold the niche name and the count of effective paths.
        c_grz.GriImposta(0, 2, False)
        If (String.Compare(m_cl, "en", True) = 0) Then
            c_grz.GriTitoloColonne(0).Titolo = "name"  ' Nome
            c_grz.GriTitoloColonne(0).Descrizione = "Detachment Niche's name"
        Else
            c_grz.GriTitoloColonne(0).Titolo = "nome"  ' Nome
            c_grz.GriTitoloColonne(0).Descrizione = "Nome della zona di distacco"
        End If
        c_grz.GriTitoloColonne(0).Larghezza = 160
        c_grz.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
        If (String.Compare(m_cl, "en", True) = 0) Then
            c_grz.GriTitoloColonne(1).Titolo = "n°" ' Numero di traiettorie
            c_grz.GriTitoloColonne(1).Descrizione = "Number of effective paths"
        Else
            c_grz.GriTitoloColonne(1).Titolo = "n°" ' Numero di traiettorie
            c_grz.GriTitoloColonne(1).Descrizione = "Numero di traiettorie effettive"
        End If
        c_grz.GriTitoloColonne(1).Larghezza = 60
        c_grz.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
        ' Tipografici
        c_tipgra.BeginUpdate()
        c_tipgra.Items.Clear()
        If (String.Compare(m_cl, "en", True) = 0) Then
            c_tipgra.Items.Add("Radius")
            c_tipgra.Items.Add("Distance")
        Else
            c_tipgra.Items.Add("Raggio")
            c_tipgra.Items.Add("Distanza")
        End If
        ' Every run of CtrImposta, including one caused by a language change, resets the chart
        ' type to the radius chart.
        c_tipgra.SelectedIndex = 0
        c_tipgra.EndUpdate()

        ' Aggiorna
        CtrAggiorna(0)
    End Sub
    ''' <summary>
    ''' Aggiorna i dati
    ''' </summary>
    Private Sub CtrAggiorna(sgrz As Integer?)
        ' Empty state: the grid is disabled and cleared, and the selection is left untouched.
        If (m_da Is Nothing OrElse m_da.DatiPuntiDisgaggio Is Nothing) Then
            c_grz.Enabled = False
            c_grz.GriNumRig = 0
            Exit Sub
        End If

        Dim i As Integer
        c_grz.Enabled = True
        ' An explicit index wins. Nothing keeps whatever row is currently selected.
        Dim igrz As Integer = If(sgrz.HasValue, sgrz.Value, c_grz.GriSelRig)

        ' Elabora i dati progressivi distribuiti
        c_grz.GriNumRig = m_da.DatiPuntiDisgaggio.NumeroPunti
        For i = 0 To m_da.DatiPuntiDisgaggio.NumeroPunti - 1

            ' Even-indexed rows (0, 2, 4…) get black text on lavender to band the table. Odd rows
            ' use the grid's default colors.
            If (i Mod 2 = 0) Then
                c_grz.GriTitoloRighe(i).UsaColoriCelle = True
                c_grz.GriTitoloRighe(i).ColTestoCelle = Color.Black
                c_grz.GriTitoloRighe(i).ColSfondoCelle = Color.Lavender
            Else
                c_grz.GriTitoloRighe(i).UsaColoriCelle = False
            End If

            Dim nome As String = m_da.OriDisgaggio(i).Nome
            ' An unnamed point gets a one-based fallback name. For example, index 2 becomes
            ' "Gruppo 3", matching the row title set just below.
            If (String.IsNullOrEmpty(nome)) Then nome = String.Format("Gruppo {0}", i + 1)
            c_grz.GriTitoloRighe(i).Titolo = (i + 1).ToString
            c_grz.GriTitoloRighe(i).Descrizione = nome
            ' Impostazione dati
            c_grz.GriValoreStringa(i, 0) = nome
            ' The second column shows the value stored for point i, formatted as plain text.
            c_grz.GriValoreStringa(i, 1) = String.Format("{0}", m_da.DatiPuntiDisgaggio(i))
        Next

        ' Aggiorna punti selezionati
        If (igrz > c_grz.GriNumRig - 1 AndAlso c_grz.GriNumRig > 0) Then
            c_grz.GriAttivaRiga(c_grz.GriNumRig - 1)
        ElseIf (igrz >= 0 AndAlso igrz < c_grz.GriNumRig) Then
            c_grz.GriAttivaRiga(igrz)
        End If
    End Sub
    ''' <summary>
    ''' Se viene cambiata lingua e forzata la lingua italiana che non è memorizzata
    ''' </summary>
    Private Sub CtrAggiornaLingua(forza As Boolean)
        ' English texts are applied whenever the code is "en". Italian texts are written only when
        ' forza is True; otherwise the existing texts are left unchanged.
        If (String.Compare(m_cl, "en", True) = 0) Then
            CtrAggiornaLinguaEn()
        ElseIf (forza) Then
            CtrAggiornaLinguaIt()
        End If
    End Sub
    Private Sub CtrAggiornaLinguaIt()
        c_tab0_0.Text = "Grafici"
        'Cad
        c_cmcad_ott.Text = "Ottimizza"
        c_cmcad_espjpg.Text = "Salva JPG"
        c_cmcad_espdxf.Text = "Salva DXF"
        ' Testo
        c_tab0_1.Text = "Tabelle"
        c_cmcad_appjpg.Text = "Copia JPG"
    End Sub
    Private Sub CtrAggiornaLinguaEn()
        c_tab0_0.Text = "Charts"
        'Cad
        c_cmcad_ott.Text = "Zoom All"
        c_cmcad_espjpg.Text = "Save as  JPG"
        c_cmcad_espdxf.Text = "Save as  DXF"
        ' Testo
        c_tab0_1.Text = "Tables"
        c_cmcad_appjpg.Text = "Copy JPG"
    End Sub
    ''' <summary>
    ''' Redraws everything from scratch: all layers and styles are cleared, then the profile and the
    ''' distance map are drawn while drawing is suspended. ott decides whether the view is refitted.
    ''' </summary>
    Private Sub CtrDisegna(ott As Boolean)

        ' Disegna CAD
        c_cad.CadSospendiDisegno = True
        c_cad.CadSvuotaLivelliEStili()

        ' Riempimento grafico
        Try
            ' Disegna il profilo
            c_cad.CadLivelli.Attiva("Profilo")
            ' Each drawing routine writes into whichever layer was activated just before it is
            ' called, so this order of Attiva calls and drawing calls must be kept.
            DisegnaProfilo(c_cad)
            ' Disegna la zonazione
            c_cad.CadLivelli.Attiva("Distanze")
            DisegnaDistanze(c_cad)
            ' Ottimizza
            If (ott) Then c_cad.CadVistaOttimizza()
        Catch ex As Exception
            ' On any failure, partial output is wiped and the exception message is drawn as
            ' centred text at the origin in an "Errore" layer. The view is then fitted so the
            ' message is visible.
            c_cad.CadSvuotaLivelliEStili()
            If (Not c_cad.CadLivelli.Contiene("Errore")) Then
                c_cad.CadLivelli.Crea("Errore", True)
            Else
                c_cad.CadLivelli.Attiva("Errore")
            End If
            c_cad.CadDisegnaTesto(G2dPunto.Zero, ex.Message, 0, G2d.Allineamento.Centrato, Color.Black)
            c_cad.CadVistaOttimizza()
        End Try

        ' This sits outside the Try block, so drawing is resumed after an error as well.
        c_cad.CadSospendiDisegno = False

    End Sub
    Private Sub DisegnaProfilo(dis As ICadDisegno)
        Dim rett As G2dRett
        Dim r3d As G3dRett
        Dim ori As G2dVettore

        If (m_da Is Nothing) Then Exit Sub

        ' Imposta opzioni
        m_opzdp.CoefficienteTesti = Math.Max(CDbl(c_coetes.Value), 0.01)
        m_opzdp.CoefficienteLinee = Math.Max(CDbl(c_coelin.Value), 0.01)
        ' Matches the "Profilo" layer name created in CtrImposta.
        m_opzdp.Prefisso = "Profilo"
        ' Imposta le dimensioni del grafico
        ori = New G2dVettore(0, 0)
        m_opzdp.Traslazione = ori

        ' Inizializza limiti 
        r3d = m_da.OriProfilo.Limiti
        ' The 2D extent uses only the X/Y bounds of the profile's 3D limits. The distance map uses
        ' the same rectangle, so the two drawings line up.
        rett = New G2dRett(r3d.MinX, r3d.MinY, r3d.MaxX, r3d.MaxY)

        ' Disegna
        GeoCadutaMassi3DDisegnoCad.DisegnaMappaVersante(m_da, dis, rett, m_opzdp)
    End Sub
    Private Sub DisegnaDistanze(dis As ICadDisegno)
        Dim rett As G2dRett
        Dim r3d As G3dRett
        Dim ori As G2dVettore

        If (m_da Is Nothing) Then Exit Sub
        If (m_da.DatiPuntiDisgaggio Is Nothing) Then Exit Sub

        ' Recupera il punto selezionato
        Dim ip As Integer = c_grz.GriSelRig
        If (ip < 0) Then Exit Sub
        If (ip > m_da.DatiPuntiDisgaggio.NumeroPunti - 1) Then Exit Sub

        ' Opzioni zonazione
        Select Case c_tipgra.SelectedIndex
            Case 0 : m_opzdi.TipoGrafico = GeoCadutaMassi3DDisegnoCad.ClasseZonazione.RaggioDistacco
            Case 1 : m_opzdi.TipoGrafico = GeoCadutaMassi3DDisegnoCad.ClasseZonazione.DistanzaDistacco
        End Select
        m_opzdi.OpzTesto.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        ' Negative decimals are clamped to 0. CInt rounds a fractional value to the nearest even
        ' integer, so 2.5 becomes 2.
        m_opzdi.OpzTesto.OpzioniNumero.Decimali = Math.Max(CInt(c_ncs.Value), 0)
        ' Imposta opzioni
        m_opzdi.CoefficienteTesti = Math.Max(CDbl(c_coetes.Value), 0.01)
        m_opzdi.CoefficienteLinee = Math.Max(CDbl(c_coelin.Value), 0.01)
        m_opzdi.Prefisso = "Distanze"
        ' Imposta le dimensioni del grafico
        ori = New G2dVettore(0, 0)
        m_opzdi.Traslazione = ori

        ' Inizializza limiti 
        r3d = m_da.OriProfilo.Limiti
        rett = New G2dRett(r3d.MinX, r3d.MinY, r3d.MaxX, r3d.MaxY)

        ' Disegna i profili
        GeoCadutaMassi3DDisegnoCad.DisegnaMappaZonazioneDistacco(m_da, ip, dis, rett, m_opzdi)
    End Sub
    ''' <summary>
    ''' Creazione della relazione e impostazione del browser
    ''' </summary>
    Private Sub CreaRelazioneWebCtr()
        ' Crea relazione
        Dim rel As RelRelazione = CreaRelazioneDati()

        ' With no data, the browser is emptied instead of showing a report. Stop and DoEvents let
        ' any pending navigation end, and the short pause precedes loading the blank page,
        ' following the note below.
        If (rel Is Nothing) Then
            c_web.Stop()
            Application.DoEvents()
            ' NOTA: A volte non si carica una stringa vuota e non si aggiorna, è necessario usare about:blank
            ' http://stackoverflow.com/questions/9626067/webbrowser-control-navigating-to-blank-page
            ' http://stackoverflow.com/questions/2102348/cant-load-page-to-webbrowser-control-after-using-navigate-explorer-bar-and-thi
            ' http://stackoverflow.com/questions/3765372/webbrowser-unable-to-navigate-to-about-blank
            System.Threading.Thread.Sleep(100)
            ' Navigation must be re-enabled because DocumentCompleted disables it after every
            ' load. Errors from setting the property are ignored.
            Try
                c_web.AllowNavigation = True
            Catch ex As Exception
            End Try
            c_web.Navigate(New System.Uri("about:blank"))
            Exit Sub
        End If

        ' Re-enables navigation and drop so the report can be loaded. DocumentCompleted turns both
        ' off again once the page has loaded.
        Try
            c_web.AllowNavigation = True
            c_web.AllowWebBrowserDrop = True
        Catch ex As Exception
            ' Non fa nulla
        End Try
        ' Hands the report to App.RelApriWebCtr, which loads it into the browser.
        App.RelApriWebCtr(rel, c_web)
    End Sub
    ''' <summary>
    ''' Creazione della relazione
    ''' </summary>
    Private Function CreaRelazioneDati() As RelRelazione
        If (m_da Is Nothing) Then Return Nothing
        If (m_da.DatiPuntiDisgaggio Is Nothing) Then Return Nothing

        ' Recupera l'indice della selezione
        Dim sel As Integer = c_grz.GriSelRig

        ' Crea una relazione
        Dim rel As New RelRelazione
        ' The options wrap rel, so the statistics produced below are written into this same
        ' report. The unit indices match those used for the zonation drawing.
        Dim opz As New GeoCadutaMassi3DRelazione.OpzRelazione(rel)
        opz.UMSistema.IndiceUnita(UMis.Dimensione.Lunghezza) = 1
        opz.UMSistema.IndiceUnita(UMis.Dimensione.Velocita) = 2
        opz.UMSistema.IndiceUnita(UMis.Dimensione.Nessuna) = 1
        opz.UMSistema.IndiceUnita(UMis.Dimensione.AngoloPiano) = 6

        ' Crea un paragrafo di informazioni di input
        Dim nep As New RelEParagrafo(rel)
        ' The heading paragraph is the only text here chosen by language.
        If (String.Compare(m_cl, "en", True) = 0) Then
            nep.Inserisci("Summary of the analysis of detachment niches set")
        Else
            nep.Inserisci("Riassunto analisi nicchie di distacco")
        End If

        ' Relazione dei massi
        GeoCadutaMassi3DRelazione.RelazioneStatisticaPuntiDisgaggio(opz, m_da)

        ' Restituisce la classe
        Return rel
    End Function
    ''' <summary>
    ''' Segnala che i dati sono cambiati
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        ' Returns when there are no subscribers. Otherwise each handler is invoked in list order
        ' with this control as sender and empty args. An exception in one handler stops the ones
        ' after it.
        If (ISDatoCambiatoEvent Is Nothing) Then Exit Sub
        Dim iscs As ISDatoCambiatoEventHandler
        Dim dels() As [Delegate] = Me.ISDatoCambiatoEvent.GetInvocationList
        For i As Integer = 0 To dels.Length - 1
            iscs = CType(dels(i), ISDatoCambiatoEventHandler)
            iscs.Invoke(Me, EventArgs.Empty)
        Next
    End Sub
#End Region

#Region "Eventi"
    Protected Overrides Sub OnVisibleChanged(e As System.EventArgs)
        MyBase.OnVisibleChanged(e)
        ' Timer already running means a report refresh is pending, so it is not restarted.
        If (c_tim.Enabled) Then Exit Sub
        If (Me.Visible) Then
            ' Each time the control becomes visible, the report is built once, 500 ms later.
            c_tim.Interval = 500
            c_tim.Enabled = True
        End If
    End Sub
    Protected Overrides Sub OnResize(e As System.EventArgs)
        MyBase.OnResize(e)
        ' Refits the drawing to the new size of the control.
        c_cad.CadVistaOttimizza()
    End Sub
    Private Sub c_tim_Tick(sender As System.Object, e As System.EventArgs) Handles c_tim.Tick
        ' While updates are suppressed, the tick exits with the timer still enabled, so it tries
        ' again on the next tick.
        If (m_eventoff) Then Exit Sub

        ' Skips the report once the browser is disposed. Either way the timer is then stopped,
        ' making it one-shot.
        If (Not c_web.IsDisposed) Then
            CreaRelazioneWebCtr()
        End If
        c_tim.Enabled = False
    End Sub
    Private Sub c_grz_ISGriSelectedIndexChanged(sender As Object, e As CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_grz.ISGriSelectedIndexChanged
        ' Only user selections get past this check; programmatic selection runs with events off.
        If (m_eventoff) Then Exit Sub
        If (m_da Is Nothing) Then Exit Sub
        If (m_da.DatiPuntiDisgaggio Is Nothing) Then Exit Sub

        ' Aggiorna le visuali
        CtrDisegna(False)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub
    Private Sub c_web_DocumentCompleted(sender As Object, e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles c_web.DocumentCompleted
        Try
            ' Locks the browser after each load so the report page cannot be navigated away from
            ' or replaced by a drop. Errors from these setters are ignored.
            c_web.AllowNavigation = False
            c_web.AllowWebBrowserDrop = False
        Catch ex As Exception
            ' Non fa nulla
        End Try
    End Sub
    Private Sub c_ncs_ValueChanged(sender As System.Object, e As System.EventArgs) Handles c_ncs.ValueChanged
        If (m_eventoff) Then Exit Sub
        If (m_da Is Nothing) Then Exit Sub
        If (m_da.DatiPuntiDisgaggio Is Nothing) Then Exit Sub

        ' Aggiorna le visuali
        CtrDisegna(False)
    End Sub
    Private Sub c_coetes_ValueChanged(sender As System.Object, e As System.EventArgs) Handles c_coetes.ValueChanged
        If (m_eventoff) Then Exit Sub
        If (m_da Is Nothing) Then Exit Sub
        If (m_da.DatiPuntiDisgaggio Is Nothing) Then Exit Sub

        ' Aggiorna le visuali
        CtrDisegna(False)
    End Sub
    Private Sub c_coelin_ValueChanged(sender As System.Object, e As System.EventArgs) Handles c_coelin.ValueChanged
        If (m_eventoff) Then Exit Sub
        If (m_da Is Nothing) Then Exit Sub
        If (m_da.DatiPuntiDisgaggio Is Nothing) Then Exit Sub

        ' Aggiorna le visuali
        CtrDisegna(False)
    End Sub
    Private Sub c_tipgra_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles c_tipgra.SelectedIndexChanged
        If (m_eventoff) Then Exit Sub
        If (m_da Is Nothing) Then Exit Sub
        If (m_da.DatiPuntiDisgaggio Is Nothing) Then Exit Sub

        ' Aggiorna le visuali
        CtrDisegna(True)
    End Sub
    '----------- Menu Cad ---------------------------------------
    Private Sub c_cmcad_ott_Click(sender As System.Object, e As System.EventArgs) Handles c_cmcad_ott.Click
        If (m_eventoff) Then Exit Sub
        If (m_da Is Nothing) Then Exit Sub
        If (m_da.DatiPuntiDisgaggio Is Nothing) Then Exit Sub

        'Cad ottimizza
        c_cad.CadVistaOttimizza()
    End Sub
    Private Sub c_cmcad_espjpg_Click(sender As System.Object, e As System.EventArgs) Handles c_cmcad_espjpg.Click
        If (m_eventoff) Then Exit Sub
        If (m_da Is Nothing) Then Exit Sub
        If (m_da.DatiPuntiDisgaggio Is Nothing) Then Exit Sub

        'Esporta cad in jpg
        Dim nf As String = String.Empty
        ' When ok is False the export ends without saving. Otherwise nf holds the path the image
        ' is written to.
        Dim ok As Boolean = App.ImpostaSalvaJpg(c_sfd, Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "grafici", nf)
        If (Not ok) Then Exit Sub
        Try
            ' Using disposes the bitmap once it has been saved, also when Save throws.
            Using bmp As Bitmap = c_cad.CadImmagineBitmap(1000, True)
                bmp.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub c_cmcad_appjpg_Click(sender As System.Object, e As System.EventArgs) Handles c_cmcad_appjpg.Click
        If (m_eventoff) Then Exit Sub
        If (m_da Is Nothing) Then Exit Sub
        If (m_da.DatiPuntiDisgaggio Is Nothing) Then Exit Sub

        'Copia negli appunti il grafico
        Try
            Dim bmp As Bitmap = c_cad.CadImmagineBitmap(1000, True)
            ' Applica negli appunti
            Dim dao As DataObject
            dao = New DataObject
            ' The bitmap is stored under its own type as the format key.
            dao.SetData(bmp.GetType, bmp)
            ' Passing True keeps the image on the clipboard after the application exits. As for
            ' the JPG and DXF saves, failures here are reported to the user.
            Clipboard.SetDataObject(dao, True)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub c_cmcad_espdxf_Click(sender As System.Object, e As System.EventArgs) Handles c_cmcad_espdxf.Click
        If (m_eventoff) Then Exit Sub
        If (m_da Is Nothing) Then Exit Sub
        If (m_da.DatiPuntiDisgaggio Is Nothing) Then Exit Sub

        ' Esporta disegno in dxf
        Dim fn As String = String.Empty
        ' When ok is False the export ends without writing a file. Otherwise fn is the destination
        ' path.
        Dim ok As Boolean = App.ImpostaSalvaDXF(c_sfd, Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "grafici", fn)
        If (Not ok) Then Exit Sub
        Try
            Dim opz As New Cad.OpzEsportaDxf
            ' Hatch patterns are left out of the DXF export.
            opz.EsportaRetini = False
            c_cad.CadEsportaDxf(fn, opz)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

End Class
