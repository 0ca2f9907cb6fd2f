''' <summary>
''' Shows the rockfall analysis results recorded on sections as a grid of per-section statistics,
''' two drawing views and a web report. External callers hand in the analysis data with
''' MasImpostaDati and can move the selection with MasAttivaSezione. Both fill the grid through
''' CtrAggiorna, redraw through CtrDisegna and rebuild the report through CreaRelazioneWebCtr. The
''' drawing options, the language code and the m_eventoff flag are shared by all of these. Grid,
''' option and menu handlers only act once m_eventoff is False and data is loaded. A selection the
''' user makes in the grid also raises ISDatoCambiato.
''' </summary>
<System.ComponentModel.DefaultEventAttribute("ISDatoCambiato")> _
Public Class CtrMas3Sezioni

    ''' <summary>
    ''' Raised only from the grid selection handler, so a selection set by code through
    ''' MasAttivaSezione or MasImpostaDati does not raise it.
    ''' </summary>
    Public Event ISDatoCambiato(sender As Object, e As System.EventArgs)

    ''' <summary>
    ''' While True, the grid, numeric, combo, menu and timer handlers return at once, so grid and
    ''' combo updates made by code do not trigger redraws or reports. Every code path that sets it
    ''' to True sets it back to False before drawing.
    ''' </summary>
    Private m_eventoff As Boolean

    ' DATI ANALISI e opzioni disegno
    Private m_da As GeoCadutaMassi3D.DatiAnalisi
    ''' <summary>
    ''' Options for the charts of the selected section (second view), rewritten on each draw by
    ''' DisegnaDati1.
    ''' </summary>
    Private m_opzde As GeoCadutaMassi3DDisegnoCad.OpzioniSezione
    ''' <summary>
    ''' Options for the chart of all sections (first view), rewritten on each draw by DisegnaDati0.
    ''' </summary>
    Private m_opzdi As GeoCadutaMassi3DDisegnoCad.OpzioniSezioni

    ' Codice della lingua
    Private m_cl As String

    ''' <summary>
    ''' Builds the grid and the combo with no data, then draws once so both views start in a known
    ''' empty state.
    ''' </summary>
    Public Sub New()
        If ComponentModel.LicenseManager.UsageMode = ComponentModel.LicenseUsageMode.Designtime Then FlightControl.LaunchStatusCheck(Me.GetType, Me, True)


        ' Set before InitializeComponent so value-changed events fired while the designer code
        ' initialises child controls are ignored.
        m_eventoff = True
        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Inizializzo il dataset
        m_da = Nothing
        ' Default option objects, used until MasImpostaDati with explicit options replaces them.
        m_opzde = New GeoCadutaMassi3DDisegnoCad.OpzioniSezione
        m_opzdi = New GeoCadutaMassi3DDisegnoCad.OpzioniSezioni
        ' Default unit indices for the summary chart; the grid columns and the reports use the
        ' same indices.
        m_opzdi.UMSistema.IndiceUnita(UMis.Dimensione.Lunghezza) = 1
        m_opzdi.UMSistema.IndiceUnita(UMis.Dimensione.Velocita) = 2
        m_opzdi.UMSistema.IndiceUnita(UMis.Dimensione.Energia) = 1

        ' CtrImposta also selects "All" in the combo and row 0; with m_eventoff still True,
        ' neither change triggers a redraw.
        CtrImposta()
        m_eventoff = False
        ' Both flags True, so each view is zoomed to fit its content.
        CtrDisegna(True, True)
    End Sub


    ''' <summary>
    ''' Restituisce e imposta il codice della lingua.
    ''' </summary>
    <ComponentModel.DesignerSerializationVisibilityAttribute(ComponentModel.DesignerSerializationVisibility.Hidden), ComponentModel.Browsable(False)>
    Public Property CodiceLingua() As String
        Get
            Return m_cl
        End Get
        Set(ByVal value As String)
            ' Setting the language rebuilds the grid headers and the combo, which also resets the
            ' chart type to "All", then forces the fixed texts into the chosen language.
            m_cl = value
            ' The comparison with "en" is case-insensitive, so "EN" also selects English. Any
            ' other value, including Nothing, selects Italian.
            CtrImposta()
            CtrAggiornaLingua(True)
        End Set
    End Property

    ''' <summary>
    ''' Restituisce il riferimento ai dati gestiti dal controllo
    ''' </summary>
    <ComponentModel.DesignerSerializationVisibilityAttribute(ComponentModel.DesignerSerializationVisibility.Hidden), ComponentModel.Browsable(False)>
    Public ReadOnly Property MasDati() As GeoCadutaMassi3D.DatiAnalisi
        Get
            Return m_da
        End Get
    End Property

    ''' <summary>
    ''' Restituisce le opzioni di disegno delle sezioni attive
    ''' </summary>
    <ComponentModel.DesignerSerializationVisibilityAttribute(ComponentModel.DesignerSerializationVisibility.Hidden), ComponentModel.Browsable(False)>
    Public ReadOnly Property MasOpzioniDisegnoSezione() As GeoCadutaMassi3DDisegnoCad.OpzioniSezione
        Get
            Return m_opzde
        End Get
    End Property
    ''' <summary>
    ''' Restituisce le opzioni di disegno delle sezioni presenti
    ''' </summary>
    <ComponentModel.DesignerSerializationVisibilityAttribute(ComponentModel.DesignerSerializationVisibility.Hidden), ComponentModel.Browsable(False)>
    Public ReadOnly Property MasOpzioniDisegnoSezioni() As GeoCadutaMassi3DDisegnoCad.OpzioniSezioni
        Get
            Return m_opzdi
        End Get
    End Property
    ''' <summary>
    ''' Restituisce la sezione attiva
    ''' </summary>
    <ComponentModel.DesignerSerializationVisibilityAttribute(ComponentModel.DesignerSerializationVisibility.Hidden), ComponentModel.Browsable(False)>
    Public ReadOnly Property MasSezioneAttiva() As Integer
        Get
            ' Index of the grid row currently selected; a value outside 0 to NumeroSezioni-1 makes
            ' the report show the summary of all sections and leaves the second view empty.
            Return c_sez.GriSelRig
        End Get
    End Property

    ''' <summary>
    ''' Imposta i dati da gestire
    ''' </summary>
    ''' <param name="da"></param>
    ''' <remarks></remarks>
    Public Sub MasImpostaDati(da As GeoCadutaMassi3D.DatiAnalisi)
        ' Keeps the option objects currently in use, so earlier option settings carry over to the
        ' new data.
        MasImpostaDati(da, m_opzde, m_opzdi)
    End Sub
    ''' <summary>
    ''' Imposta i dati da gestire
    ''' </summary>
    ''' <param name="da"></param>
    ''' <remarks></remarks>
    Public Sub MasImpostaDati(da As GeoCadutaMassi3D.DatiAnalisi, opzde As GeoCadutaMassi3DDisegnoCad.OpzioniSezione, _
                              opzdi As GeoCadutaMassi3DDisegnoCad.OpzioniSezioni)
        ' The caller's option objects are stored as they are, and each later draw writes text,
        ' line and chart settings into them.
        m_da = da
        m_opzde = opzde
        m_opzdi = opzdi
        m_eventoff = True
        ' Passing Nothing keeps the row selected before the data changed, clamped to the new row
        ' count.
        CtrAggiorna(Nothing)
        m_eventoff = False
        ' Both views are refitted because the drawn extent may change completely with new data.
        CtrDisegna(True, True)
        CreaRelazioneWebCtr()
    End Sub
    ''' <summary>
    ''' Attiva una sezione
    ''' </summary>
    ''' <param name="isez"></param>
    ''' <remarks></remarks>
    Public Sub MasAttivaSezione(isez As Integer)
        ' Without data or without section results nothing changes; the grid and views keep their
        ' previous content.
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiSezioni Is Nothing Then Exit Sub
        m_eventoff = True
        ' The requested index goes through the same clamping as in CtrAggiorna: an index past the
        ' end selects the last row, and a negative index leaves the selection unchanged.
        CtrAggiorna(isez)
        m_eventoff = False
        ' Only the second view is refitted; the first shows all sections and does not depend on
        ' the selection.
        CtrDisegna(False, True)
        CreaRelazioneWebCtr()
    End Sub


    ''' <summary>
    ''' Imposta le proprieta di controlli 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrImposta()

        ' The grid is display only and keeps its selection highlighted, because the selected row
        ' drives the second view and the report.
        c_sez.GriSolaLettura = True
        c_sez.GriMostraSempreSelezione = True
        ' Sets up the grid for the eight columns configured below, indices 0 to 7.
        c_sez.GriImposta(0, 8, False)
        If String.Compare(m_cl, "en", True) = 0 Then
            c_sez.GriTitoloColonne(0).Titolo = "Name"
            c_sez.GriTitoloColonne(0).Descrizione = "Section's name"
        Else
            ' Column titles are the same in both languages; only the descriptions change.
            c_sez.GriTitoloColonne(0).Titolo = "Name"
            c_sez.GriTitoloColonne(0).Descrizione = "Nome della sezione"
        End If
        c_sez.GriTitoloColonne(0).Larghezza = 160
        c_sez.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
        If String.Compare(m_cl, "en", True) = 0 Then
            c_sez.GriTitoloColonne(1).Titolo = "n°"
            c_sez.GriTitoloColonne(1).Descrizione = "Number of impacts on the section"
        Else
            c_sez.GriTitoloColonne(1).Titolo = "n°"
            c_sez.GriTitoloColonne(1).Descrizione = "Numero di impatti sulla sezione"
        End If
        c_sez.GriTitoloColonne(1).Larghezza = 60
        c_sez.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Stringa

        If String.Compare(m_cl, "en", True) = 0 Then
            c_sez.GriTitoloColonne(2).Titolo = "H min"
            c_sez.GriTitoloColonne(2).Descrizione = "Minimum height on the slope's profile"
        Else
            c_sez.GriTitoloColonne(2).Titolo = "H min"
            c_sez.GriTitoloColonne(2).Descrizione = "Altezza minima sul versante"
        End If
        c_sez.GriTitoloColonne(2).Larghezza = 80
        c_sez.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_sez.GriTitoloColonne(2).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        ' Column 2 and column 3 use length unit index 1, the same index set on m_opzdi in the
        ' constructor, so grid values and chart labels agree.
        c_sez.GriTitoloColonne(2).TipoDatoIndiceUnita = 1
        c_sez.GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_sez.GriTitoloColonne(2).TipoDatoOpzioniNumero.Decimali = 2

        If String.Compare(m_cl, "en", True) = 0 Then
            c_sez.GriTitoloColonne(3).Titolo = "H max"
            c_sez.GriTitoloColonne(3).Descrizione = "Maximum height on the slope's profile"
        Else
            c_sez.GriTitoloColonne(3).Titolo = "H max"
            c_sez.GriTitoloColonne(3).Descrizione = "Altezza massima sul versante"
        End If
        c_sez.GriTitoloColonne(3).Larghezza = 80
        c_sez.GriTitoloColonne(3).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_sez.GriTitoloColonne(3).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_sez.GriTitoloColonne(3).TipoDatoIndiceUnita = 1
        c_sez.GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_sez.GriTitoloColonne(3).TipoDatoOpzioniNumero.Decimali = 2

        If String.Compare(m_cl, "en", True) = 0 Then
            c_sez.GriTitoloColonne(4).Titolo = "V min"
            c_sez.GriTitoloColonne(4).Descrizione = "Minimum translational speed"
        Else
            c_sez.GriTitoloColonne(4).Titolo = "V min"
            c_sez.GriTitoloColonne(4).Descrizione = "Minima velocità di traslazione"
        End If
        c_sez.GriTitoloColonne(4).Larghezza = 80
        c_sez.GriTitoloColonne(4).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_sez.GriTitoloColonne(4).TipoDatoGrandezza = UMisGrandezza.Velocita
        ' Speed columns use unit index 2, matching m_opzdi and the reports.
        c_sez.GriTitoloColonne(4).TipoDatoIndiceUnita = 2
        c_sez.GriTitoloColonne(4).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_sez.GriTitoloColonne(4).TipoDatoOpzioniNumero.Decimali = 2

        If String.Compare(m_cl, "en", True) = 0 Then
            c_sez.GriTitoloColonne(5).Titolo = "V max"
            c_sez.GriTitoloColonne(5).Descrizione = "Maximum translational speed"
        Else
            c_sez.GriTitoloColonne(5).Titolo = "V max"
            c_sez.GriTitoloColonne(5).Descrizione = "Massima velocità di traslazione"
        End If
        c_sez.GriTitoloColonne(5).Larghezza = 80
        c_sez.GriTitoloColonne(5).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_sez.GriTitoloColonne(5).TipoDatoGrandezza = UMisGrandezza.Velocita
        c_sez.GriTitoloColonne(5).TipoDatoIndiceUnita = 2
        c_sez.GriTitoloColonne(5).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_sez.GriTitoloColonne(5).TipoDatoOpzioniNumero.Decimali = 2

        If String.Compare(m_cl, "en", True) = 0 Then
            c_sez.GriTitoloColonne(6).Titolo = "E min"
            c_sez.GriTitoloColonne(6).Descrizione = "Minimum translational energy"
        Else
            c_sez.GriTitoloColonne(6).Titolo = "E min"
            c_sez.GriTitoloColonne(6).Descrizione = "Minima energia traslazionale"
        End If
        c_sez.GriTitoloColonne(6).Larghezza = 80
        c_sez.GriTitoloColonne(6).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_sez.GriTitoloColonne(6).TipoDatoGrandezza = UMisGrandezza.Energia
        ' Energy columns use unit index 1, matching m_opzdi and the reports.
        c_sez.GriTitoloColonne(6).TipoDatoIndiceUnita = 1
        c_sez.GriTitoloColonne(6).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_sez.GriTitoloColonne(6).TipoDatoOpzioniNumero.Decimali = 2

        If String.Compare(m_cl, "en", True) = 0 Then
            c_sez.GriTitoloColonne(7).Titolo = "E max"
            c_sez.GriTitoloColonne(7).Descrizione = "Maximum translational energy"
        Else
            c_sez.GriTitoloColonne(7).Titolo = "E max"
            c_sez.GriTitoloColonne(7).Descrizione = "Massima energia traslazionale"
        End If
        c_sez.GriTitoloColonne(7).Larghezza = 80
        c_sez.GriTitoloColonne(7).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_sez.GriTitoloColonne(7).TipoDatoGrandezza = UMisGrandezza.Energia
        c_sez.GriTitoloColonne(7).TipoDatoIndiceUnita = 1
        c_sez.GriTitoloColonne(7).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_sez.GriTitoloColonne(7).TipoDatoOpzioniNumero.Decimali = 2

        ' The combo items must stay in this order: CtrDisegna maps positions 0 to 3 to energy,
        ' speed, height and all three.
        c_tipgra.BeginUpdate()
        c_tipgra.Items.Clear()
        If String.Compare(m_cl, "en", True) = 0 Then
            c_tipgra.Items.Add("Energy")
            c_tipgra.Items.Add("Speed")
            c_tipgra.Items.Add("Height")
            c_tipgra.Items.Add("All")
        Else
            c_tipgra.Items.Add("Energia")
            c_tipgra.Items.Add("Velocità")
            c_tipgra.Items.Add("Altezza")
            c_tipgra.Items.Add("Tutte")
        End If
        ' Index 3 ("All"/"Tutte") draws height, speed and energy together.
        c_tipgra.SelectedIndex = 3
        c_tipgra.EndUpdate()

        ' Passing 0 selects the first row whenever there are rows; with no data CtrAggiorna only
        ' empties and disables the grid.
        CtrAggiorna(0)
    End Sub

    ''' <summary>
    ''' Aggiorna il controllo sulla base dei dati
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrAggiorna(ssel As Integer?)
        ' With no data, the grid is disabled and has no rows, so GriSelRig cannot point at a
        ' section.
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then
            c_sez.Enabled = False
            c_sez.GriNumRig = 0
            Exit Sub
        End If
        c_sez.Enabled = True


        ' An explicit index wins; Nothing falls back to the row selected before the rows are
        ' rebuilt.
        Dim isez As Integer = If(ssel.HasValue, ssel.Value, c_sez.GriSelRig)

        c_sez.GriNumRig = m_da.DatiSezioni.NumeroSezioni

        Dim irg As Integer
        For irg = 0 To m_da.DatiSezioni.NumeroSezioni - 1
            ' Even rows get a lavender background, so rows 0, 2 and 4 are shaded and 1, 3 and 5
            ' use the grid's default colours.
            If irg Mod 2 = 0 Then
                c_sez.GriTitoloRighe(irg).UsaColoriCelle = True
                c_sez.GriTitoloRighe(irg).ColTestoCelle = Color.Black
                c_sez.GriTitoloRighe(irg).ColSfondoCelle = Color.Lavender
            Else
                c_sez.GriTitoloRighe(irg).UsaColoriCelle = False
            End If
            Dim nsez As String

            nsez = m_da.DatiSezioni.Sezione(irg).Nome

            ' Unnamed sections get a 1-based name, so the section at index 2 is shown as "Sezione
            ' 3". The same text is used for the row description and the first column.
            If String.IsNullOrEmpty(nsez) Then nsez = String.Format("Sezione {0}", irg + 1)
            c_sez.GriTitoloRighe(irg).Titolo = (irg + 1).ToString
            c_sez.GriTitoloRighe(irg).Descrizione = nsez

            c_sez.GriValoreStringa(irg, 0) = nsez
            ' The impact count is shown as text because column 1 is a string column.
            c_sez.GriValoreStringa(irg, 1) = String.Format("{0}", m_da.DatiSezioni.Sezione(irg).NumTr)
            c_sez.GriValoreNumero(irg, 2) = (m_da.DatiSezioni.Sezione(irg).MinHpr)
            c_sez.GriValoreNumero(irg, 3) = (m_da.DatiSezioni.Sezione(irg).MaxHpr)
            c_sez.GriValoreNumero(irg, 4) = (m_da.DatiSezioni.Sezione(irg).MinVtr)
            c_sez.GriValoreNumero(irg, 5) = (m_da.DatiSezioni.Sezione(irg).MaxVtr)
            c_sez.GriValoreNumero(irg, 6) = (m_da.DatiSezioni.Sezione(irg).MinEcin)
            c_sez.GriValoreNumero(irg, 7) = (m_da.DatiSezioni.Sezione(irg).MaxEcin)

        Next
        ' Keeps the selection inside the rows: with 5 rows, a requested index of 7 selects row 4
        ' and an index of 3 selects row 3. A negative index, or an empty grid, activates nothing.
        If isez > c_sez.GriNumRig - 1 AndAlso c_sez.GriNumRig > 0 Then
            c_sez.GriAttivaRiga(c_sez.GriNumRig - 1)
        ElseIf isez >= 0 AndAlso isez < c_sez.GriNumRig Then
            c_sez.GriAttivaRiga(isez)
        End If

    End Sub

    ''' <summary>
    ''' Aggiorna la lingua del controllo
    ''' </summary>
    ''' <param name="forza"></param>
    ''' <remarks></remarks>
    Private Sub CtrAggiornaLingua(forza As Boolean)
        ' English texts are always applied for "en"; Italian texts only when forced, because the
        ' designer texts are presumably already Italian.
        If String.Compare(m_cl, "en", True) = 0 Then
            CtrAggiornaLinguaEn()
        ElseIf forza Then
            CtrAggiornaLinguaIt()
        End If
    End Sub

    ''' <summary>
    ''' Aggiorna con la lingua italiana i testi del controllo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrAggiornaLinguaIt()
        Label1.Text = "Elenco delle sezioni"
        c_tab0_0.Text = "Grafici"
        c_cmcad_ott.Text = "Ottimizza"
        c_cmcad_espjpg.Text = "Salva JPG"
        c_cmcad_appjpg.Text = "Copia JPG"
        c_cmcad_espdxf.Text = "Salva DXF"
        c_tab0_1.Text = "Tabelle"
    End Sub

    ''' <summary>
    ''' Aggiorna con la lingua inglese i testi del controllo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrAggiornaLinguaEn()
        Label1.Text = "Sections list"
        c_tab0_0.Text = "Charts"
        ' The English caption differs from the literal Italian meaning; both label the same
        ' command, which fits the view to its content.
        c_cmcad_ott.Text = "Zoom All"
        c_cmcad_espjpg.Text = "Save as JPG"
        c_cmcad_appjpg.Text = "Copy JPG"
        c_cmcad_espdxf.Text = "Save as DXF"
        c_tab0_1.Text = "Tables"
    End Sub

    ''' <summary>
    ''' Disegna i dati nel controllo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrDisegna(ott0 As Boolean, ott1 As Boolean)

        ' Nulla is used only if the combo has no valid selection, and then neither view draws any
        ' chart.
        Dim dm As GeoCadutaMassi3D.DatiMoto

        Select Case c_tipgra.SelectedIndex
            Case 0 : dm = GeoCadutaMassi3D.DatiMoto.Energia
            Case 1 : dm = GeoCadutaMassi3D.DatiMoto.Velocita
            Case 2 : dm = GeoCadutaMassi3D.DatiMoto.Altezza
            ' The motion data kinds are combined as bit flags; DisegnaDati1 tests each flag
            ' separately, so index 3 draws three charts.
            Case 3 : dm = GeoCadutaMassi3D.DatiMoto.Altezza Or GeoCadutaMassi3D.DatiMoto.Velocita Or GeoCadutaMassi3D.DatiMoto.Energia
            Case Else : dm = GeoCadutaMassi3D.DatiMoto.Nulla
        End Select

        ' Drawing is suspended while layers and styles are cleared and rebuilt, and re-enabled
        ' after the Try, whether or not drawing failed.
        c_cad0.CadSospendiDisegno = True
        c_cad0.CadSvuotaLivelliEStili()
        Try
            DisegnaDati0(c_cad0, dm)
            If ott0 Then
                c_cad0.CadVistaOttimizza()
            End If
        Catch ex As Exception
            c_cad0.CadSvuotaLivelliEStili()
            c_cad0.CadLivelli.Crea("Errore", True)
            c_cad0.CadDisegnaTesto(G2dPunto.Zero, ex.Message, 0, G2d.Allineamento.Centrato, Color.Black)
            c_cad0.CadVistaOttimizza()
        End Try
        c_cad0.CadSospendiDisegno = False

        ' The second view is handled on its own, so a failure in the first view does not stop the
        ' selected section from being drawn.
        c_cad1.CadSospendiDisegno = True
        c_cad1.CadSvuotaLivelliEStili()
        Try
            ' Uses the grid selection as it is now; CtrAggiorna must run first so the selection
            ' matches the current data.
            DisegnaDati1(c_cad1, c_sez.GriSelRig, dm)
            If ott1 Then
                c_cad1.CadVistaOttimizza()
            End If
        Catch ex As Exception
            c_cad1.CadSvuotaLivelliEStili()
            c_cad1.CadLivelli.Crea("Errore", True)
            c_cad1.CadDisegnaTesto(G2dPunto.Zero, ex.Message, 0, G2d.Allineamento.Centrato, Color.Black)
            c_cad1.CadVistaOttimizza()
        End Try
        c_cad1.CadSospendiDisegno = False
    End Sub
    ''' <summary>
    ''' Draws one chart that covers all sections, using the chart type chosen in the combo.
    ''' </summary>
    Private Sub DisegnaDati0(dis As ICadDisegno, dm As GeoCadutaMassi3D.DatiMoto)
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiSezioni Is Nothing Then Exit Sub

        m_opzdi.OpzTesto.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        ' Negative decimal counts become 0 and text and line coefficients are kept at least 0.01.
        ' For example, -2 decimals is drawn with 0 and a line coefficient of 0 with 0.01.
        m_opzdi.OpzTesto.OpzioniNumero.Decimali = Math.Max(CInt(c_ncs.Value), 0)
        m_opzdi.CoefficienteTesti = Math.Max(CDbl(c_coetes.Value), 0.01)
        m_opzdi.CoefficienteLinee = Math.Max(CDbl(c_coelin.Value), 0.01)
        m_opzdi.TipoGrafico = dm
        ' Fixed prefix, presumably naming the layers and styles of this drawing.
        m_opzdi.Prefisso = "StaSezioni"
        ' The summary chart always starts at the origin.
        m_opzdi.Traslazione = G2dVettore.Zero

        GeoCadutaMassi3DDisegnoCad.DisegnaGraficoSezioni(m_da, dis, m_opzdi)
    End Sub
    ''' <summary>
    ''' Draws the charts of one section, stacked vertically, one per flag set in dm.
    ''' </summary>
    Private Sub DisegnaDati1(dis As ICadDisegno, isez As Integer, dm As GeoCadutaMassi3D.DatiMoto)
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiSezioni Is Nothing Then Exit Sub
        ' Returns without drawing for an index outside the current sections, leaving the view
        ' empty after its layers were cleared.
        If isez < 0 Then Exit Sub
        If isez > m_da.DatiSezioni.NumeroSezioni - 1 Then Exit Sub

        ' Parametri generali
        m_opzde.OpzTesto.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        m_opzde.OpzTesto.OpzioniNumero.Decimali = Math.Max(CInt(c_ncs.Value), 0)
        m_opzde.CoefficienteTesti = Math.Max(CDbl(c_coetes.Value), 0.01)
        m_opzde.CoefficienteLinee = Math.Max(CDbl(c_coelin.Value), 0.01)
        ' The prefix contains the section index, e.g. "StaSez2" for index 2.
        m_opzde.Prefisso = String.Format("StaSez{0}", isez)
        ' Each chart is 400 by 400 drawing units, starting from the origin.
        m_opzde.Dimensioni = New G2dVettore(400, 400)
        m_opzde.Origine = New G2dPunto(0, 0)

        If (dm And GeoCadutaMassi3D.DatiMoto.Altezza) = GeoCadutaMassi3D.DatiMoto.Altezza Then
            m_opzde.TipoGrafico = GeoCadutaMassi3D.DatiMoto.Altezza
            GeoCadutaMassi3DDisegnoCad.DisegnaGraficoSezione(m_da, isez, dis, m_opzde)
            ' After each chart the origin moves up by 2.5 times the chart height, 1000 units. With
            ' "All" the height chart sits at y 0, the speed chart at 1000 and the energy chart at
            ' 2000. The order of the three blocks fixes this stacking.
            m_opzde.Origine = m_opzde.Origine.Traslato(0, 2.5 * m_opzde.Dimensioni.v)
        End If


        If (dm And GeoCadutaMassi3D.DatiMoto.Velocita) = GeoCadutaMassi3D.DatiMoto.Velocita Then
            m_opzde.TipoGrafico = GeoCadutaMassi3D.DatiMoto.Velocita
            GeoCadutaMassi3DDisegnoCad.DisegnaGraficoSezione(m_da, isez, dis, m_opzde)
            m_opzde.Origine = m_opzde.Origine.Traslato(0, 2.5 * m_opzde.Dimensioni.v)
        End If

        If (dm And GeoCadutaMassi3D.DatiMoto.Energia) = GeoCadutaMassi3D.DatiMoto.Energia Then
            m_opzde.TipoGrafico = GeoCadutaMassi3D.DatiMoto.Energia
            GeoCadutaMassi3DDisegnoCad.DisegnaGraficoSezione(m_da, isez, dis, m_opzde)
            m_opzde.Origine = m_opzde.Origine.Traslato(0, 2.5 * m_opzde.Dimensioni.v)
        End If


    End Sub

    ''' <summary>
    ''' Crea una relazione da visualizzare nel controllo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreaRelazioneWebCtr()
        ' Crea la relazione
        Dim rel As RelRelazione = CreaRelazioneDati()

        ' With no report, the browser is stopped and a blank page is loaded. Pending messages are
        ' processed and there is a short pause before navigating.
        If rel Is Nothing Then
            c_web.Stop()
            Application.DoEvents()
            Threading.Thread.Sleep(100)
            Try
                ' Navigation is switched back on here because DocumentCompleted switches it off
                ' after every load; failures while setting it are ignored.
                c_web.AllowNavigation = True
            Catch ex As Exception
            End Try
            c_web.Navigate(New Uri("about:blank"))
            Exit Sub
        End If
        Try
            ' Navigation and drops are enabled before the report is opened; DocumentCompleted
            ' disables them again once the page has loaded.
            c_web.AllowNavigation = True
            c_web.AllowWebBrowserDrop = True
        Catch ex As Exception
        End Try

        ' The built report is handed to the application, which displays it in this browser
        ' control.
        App.RelApriWebCtr(rel, c_web)

    End Sub


    ''' <summary>
    ''' Crea la relazione con i dati attivi sul controllo
    ''' </summary>
    ''' <remarks></remarks>
    Private Function CreaRelazioneDati() As RelRelazione
        ' Without data there is no report and the browser shows a blank page.
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return Nothing

        Dim isez As Integer = c_sez.GriSelRig
        Dim nsez As String
        Dim rtemp As RelRelazione
        Dim optemp As GeoCadutaMassi3DRelazione.OpzRelazione
        Dim eptemp As RelEParagrafo
        ' When no valid row is selected, the report covers the statistics of all sections instead
        ' of a single one.
        If isez < 0 OrElse isez > m_da.DatiSezioni.NumeroSezioni - 1 Then
            ' ******************************************
            ' *** ANALISI SEZIONI IN GENERALE
            ' ******************************************
            rtemp = New RelRelazione
            optemp = New GeoCadutaMassi3DRelazione.OpzRelazione(rtemp)
            ' Unit indices match those of the grid, with time index 6 added for the report.
            optemp.UMSistema.IndiceUnita(UMis.Dimensione.Lunghezza) = 1
            optemp.UMSistema.IndiceUnita(UMis.Dimensione.Velocita) = 2
            optemp.UMSistema.IndiceUnita(UMis.Dimensione.Energia) = 1
            optemp.UMSistema.IndiceUnita(UMis.Dimensione.Tempo) = 6
            eptemp = New RelEParagrafo(rtemp)
            If String.Compare(m_cl, "en", True) = 0 Then
                eptemp.Inserisci("Summary of section analysis")
            Else
                eptemp.Inserisci("Riassunto analisi sezioni")
            End If
            GeoCadutaMassi3DRelazione.RelazioneStatisticaSezioni(optemp, m_da)
            Return rtemp
        End If

        'Nomi delle sezioni
        nsez = m_da.DatiSezioni.Sezione(isez).Nome
        ' Unnamed sections get a 1-based name in the report's language, e.g. index 0 becomes
        ' "Section 1" or "Sezione 1".
        If String.IsNullOrEmpty(nsez) Then
            If String.Compare(m_cl, "en", True) = 0 Then
                nsez = String.Format("Section {0}", isez + 1)
            Else
                nsez = String.Format("Sezione {0}", isez + 1)
            End If
        End If


        rtemp = New RelRelazione
        optemp = New GeoCadutaMassi3DRelazione.OpzRelazione(rtemp)
        optemp.UMSistema.IndiceUnita(UMis.Dimensione.Lunghezza) = 1
        optemp.UMSistema.IndiceUnita(UMis.Dimensione.Velocita) = 2
        optemp.UMSistema.IndiceUnita(UMis.Dimensione.Energia) = 1
        optemp.UMSistema.IndiceUnita(UMis.Dimensione.Tempo) = 6
        eptemp = New RelEParagrafo(rtemp)
        ' The heading is written in two parts: the fixed text and then the section name.
        If String.Compare(m_cl, "en", True) = 0 Then
            eptemp.Inserisci("Summary table of statistical analysis - ")
        Else
            eptemp.Inserisci("Tabella riassuntiva analisi statistica - ")
        End If
        eptemp.Inserisci(nsez)
        ' Adds the statistics of the selected section after the heading.
        GeoCadutaMassi3DRelazione.RelazioneStatisticaSezione(optemp, m_da, isez)
        Return rtemp

    End Function

    ''' <summary>
    ''' Segnala all'esterno che e' cambiato qualche cosa
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SegnalaDatoCambiato()
        ' Returns at once when nobody is subscribed.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        Dim del As ISDatoCambiatoEventHandler
        ' Each subscriber is called in turn with this control as the sender; an exception in one
        ' handler stops the rest from being called.
        For Each del In ISDatoCambiatoEvent.GetInvocationList
            del.Invoke(Me, System.EventArgs.Empty)
        Next
    End Sub


    ''' <summary>
    ''' The first time the control becomes visible, the report is built 500 ms later by the timer
    ''' instead of at once.
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        ' A pending timer is not restarted, so repeated visibility changes do not delay or repeat
        ' the build.
        If c_tim.Enabled Then Exit Sub
        If Me.Visible Then
            c_tim.Interval = 500
            c_tim.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Both views are refitted on every resize so the drawings fill the new size.
    ''' </summary>
    Protected Overrides Sub OnResize(e As System.EventArgs)
        MyBase.OnResize(e)
        c_cad0.CadVistaOttimizza()
        c_cad1.CadVistaOttimizza()
    End Sub


    ''' <summary>
    ''' Fires once after the control becomes visible and builds the report.
    ''' </summary>
    Private Sub c_tim_Tick(sender As Object, e As EventArgs) Handles c_tim.Tick
        ' While m_eventoff is True the tick exits before disabling the timer, so it fires again
        ' every 500 ms until updates by code are finished.
        If m_eventoff Then Exit Sub
        ' The browser may already be disposed when the control is being torn down; the report is
        ' then skipped.
        If Not c_web.IsDisposed Then
            CreaRelazioneWebCtr()
        End If
        ' Turning the timer off makes this a one-shot build until the next visibility change.
        c_tim.Enabled = False
    End Sub

    ''' <summary>
    ''' A user's row change redraws and refits only the section view, rebuilds the report and
    ''' notifies subscribers.
    ''' </summary>
    Private Sub c_sez_ISGriSelectedIndexChanged(sender As Object, e As CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_sez.ISGriSelectedIndexChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiSezioni Is Nothing Then Exit Sub
        CtrDisegna(False, True)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()

    End Sub

    ''' <summary>
    ''' After each page loads, navigation and drops are switched off so clicks or dropped files
    ''' cannot replace the report. Any exception while setting them is ignored.
    ''' </summary>
    Private Sub c_web_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles c_web.DocumentCompleted
        Try
            c_web.AllowNavigation = False
            c_web.AllowWebBrowserDrop = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The decimals setting only redraws; both flags are False so the current zoom in each view is
    ''' kept.
    ''' </summary>
    Private Sub c_ncs_ValueChanged(sender As Object, e As EventArgs) Handles c_ncs.ValueChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiSezioni Is Nothing Then Exit Sub
        CtrDisegna(False, False)
    End Sub

    ''' <summary>
    ''' Text size changes redraw without changing the zoom.
    ''' </summary>
    Private Sub c_coetes_ValueChanged(sender As Object, e As EventArgs) Handles c_coetes.ValueChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiSezioni Is Nothing Then Exit Sub
        CtrDisegna(False, False)
    End Sub

    ''' <summary>
    ''' Line width changes redraw without changing the zoom.
    ''' </summary>
    Private Sub c_coelin_ValueChanged(sender As Object, e As EventArgs) Handles c_coelin.ValueChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiSezioni Is Nothing Then Exit Sub
        CtrDisegna(False, False)
    End Sub

    ''' <summary>
    ''' A new chart type changes the drawn extent, so both views are refitted.
    ''' </summary>
    Private Sub c_tipgra_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_tipgra.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiSezioni Is Nothing Then Exit Sub
        CtrDisegna(True, True)
    End Sub

    ''' <summary>
    ''' The same menu serves both views; the control it was opened on decides which view is fitted,
    ''' and anything else is ignored.
    ''' </summary>
    Private Sub c_cmcad_ott_Click(sender As Object, e As EventArgs) Handles c_cmcad_ott.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiSezioni Is Nothing Then Exit Sub

        ' The control returned for the clicked menu item is compared with the two drawing views by
        ' reference.
        Dim ctr As Control = WGui.ControlloDaMenuContestuale(sender)
        Dim cadtemp As CtrMiniCad
        If ctr Is c_cad0 Then
            cadtemp = c_cad0
        ElseIf ctr Is c_cad1 Then
            cadtemp = c_cad1
        Else
            Exit Sub
        End If
        cadtemp.CadVistaOttimizza()
    End Sub
    Private Sub c_cmcad_espjpg_Click(sender As Object, e As EventArgs) Handles c_cmcad_espjpg.Click

        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiSezioni Is Nothing Then Exit Sub

        Dim ctr As Control = WGui.ControlloDaMenuContestuale(sender)
        Dim cadtemp As CtrMiniCad
        If ctr Is c_cad0 Then
            cadtemp = c_cad0
        ElseIf ctr Is c_cad1 Then
            cadtemp = c_cad1
        Else
            Exit Sub
        End If

        Dim percors As String = String.Empty
        ' Asks for a destination with the save dialog, starting from the user's documents folder
        ' with a default name of "grafici". A False result means the choice was cancelled or
        ' failed, and nothing is written.
        Dim esito As Boolean = App.ImpostaSalvaJpg(c_sfd, Environment.GetFolderPath(Environment.SpecialFolder.Personal), "grafici", percors)
        If Not esito Then Exit Sub

        Try
            ' The bitmap is disposed by the Using block once it has been saved as JPEG; save
            ' errors are shown in a message box.
            Using bi As System.Drawing.Bitmap = cadtemp.CadImmagineBitmap(1000, True)
                bi.Save(percors, Imaging.ImageFormat.Jpeg)
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub c_cmcad_appjpg_Click(sender As Object, e As EventArgs) Handles c_cmcad_appjpg.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiSezioni Is Nothing Then Exit Sub

        Dim ctr As Control = WGui.ControlloDaMenuContestuale(sender)
        Dim cadtemp As CtrMiniCad
        If ctr Is c_cad0 Then
            cadtemp = c_cad0
        ElseIf ctr Is c_cad1 Then
            cadtemp = c_cad1
        Else
            Exit Sub
        End If

        Try
            ' The image is made with the same arguments as the JPG export, so the copied picture
            ' matches the saved one.
            Dim bi As System.Drawing.Bitmap = cadtemp.CadImmagineBitmap(1000, True)
            Dim dataObject As New DataObject()
            dataObject.SetData(bi.GetType(), bi)
            ' Passing True keeps the bitmap on the clipboard after the application exits. Copy
            ' errors are shown in a message box, as save errors are.
            Clipboard.SetDataObject(dataObject, True)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub
    Private Sub c_cmcad_espdxf_Click(sender As Object, e As EventArgs) Handles c_cmcad_espdxf.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiSezioni Is Nothing Then Exit Sub

        Dim ctr As Control = WGui.ControlloDaMenuContestuale(sender)
        Dim cadtemp As CtrMiniCad
        If ctr Is c_cad0 Then
            cadtemp = c_cad0
        ElseIf ctr Is c_cad1 Then
            cadtemp = c_cad1
        Else
            Exit Sub
        End If

        Dim percors As String = String.Empty
        ' Same dialog setup as the JPG export, but for a DXF file.
        Dim esito As Boolean = App.ImpostaSalvaDXF(c_sfd, Environment.GetFolderPath(Environment.SpecialFolder.Personal), "grafici", percors)
        If Not esito Then Exit Sub

        Try
            Dim opzdxf As New Cad.OpzEsportaDxf
            ' Hatch export is turned off for the DXF file; export errors are shown in a message
            ' box.
            opzdxf.EsportaRetini = False
            cadtemp.CadEsportaDxf(percors, opzdxf)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
