''' <summary>
''' A user control that lists impact statistics for each barrier of an analysis in a read-only grid,
''' draws charts for the selected barrier on a CAD canvas and shows a report for it in an embedded
''' web browser. Setting MasDati fills the grid with the first barrier selected, redraws with
''' zoom-to-fit and rebuilds the report; selecting a row later redraws, rebuilds the report and
''' raises ISDatoCambiato. The m_eventoff flag is held True while the grid, combo and options are
''' filled in code, so the selection and option handlers do nothing during loading. A timer started
''' when the control becomes visible builds the report once after 500 ms. The language code selects
''' English texts when it equals "en" ignoring case, and Italian texts for any other value.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrMas2Barriere
    'Eventi
    Event ISDatoCambiato(ByVal sender As System.Object, ByVal e As System.EventArgs)

    'Variabili locali
    Private m_eventoff As Boolean           'Variabile utilizzata per inibire gestione eventi durante il caricamento delle frasi
    ''' <summary>
    ''' Analysis results on display; when it or its DatiBarriere is Nothing the grid is emptied and
    ''' disabled, nothing is drawn and the report is blank, and every handler below checks both
    ''' before acting.
    ''' </summary>
    Private m_da As GeoCadutaMassi2D.DatiAnalisi
    ''' <summary>
    ''' Drawing options kept across redraws; DisegnaDati overwrites their rounding, decimals,
    ''' coefficients, prefix, size, origin and chart type each time, so only other settings supplied
    ''' through MasOpzioniDisegno survive a redraw.
    ''' </summary>
    Private m_opzde As GeoCadutaMassi2DDisegnoCad.OpzioniBarriera
    ''' <summary>
    ''' Compared case-insensitively with "en"; Nothing or any other code falls through to the
    ''' Italian branches.
    ''' </summary>
    Private m_cl As String                  'Codice della lingua

    ''' <summary>
    ''' Order matters: m_eventoff stays True through InitializeComponent and CtrImposta, so setting
    ''' the combo's SelectedIndex and filling the grid cannot run the handlers; the final CtrDisegna
    ''' only clears the canvas, because m_da is still Nothing.
    ''' </summary>
    Sub New()
        ' In chiamata a Progettazione Windows Form.
        If (Global.System.ComponentModel.LicenseManager.UsageMode = Global.System.ComponentModel.LicenseUsageMode.Designtime) Then
            ' Runs only when the control is being created in the designer.
            FlightControl.LaunchStatusCheck(Me.GetType, Me, True)
        End If
        'Proprietà di Inizializzazione
        m_eventoff = True
        'Inizializzazione
        InitializeComponent()
        'Impostazione dati
        Me.m_da = Nothing
        ' A default instance, so DisegnaDati never finds m_opzde empty before MasOpzioniDisegno is
        ' set.
        Me.m_opzde = New GeoCadutaMassi2DDisegnoCad.OpzioniBarriera
        'CtrImposta
        CtrImposta()
        m_eventoff = False
        'CtrDisegna
        CtrDisegna(True)
    End Sub

    ''' <summary>
    ''' Codice della lingua
    ''' </summary>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility( _
    System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CodiceLingua() As String
        Get
            Return m_cl
        End Get
        Set(ByVal value As String)
            ' Rebuilds column headers and combo items in the new language, then the control
            ' labels; forza is True so the Italian labels are rewritten too when switching back
            ' from English. CtrImposta ends with CtrAggiorna(0), so the first barrier becomes
            ' selected and the chart type resets to All.
            m_cl = value
            'CtrImposta
            CtrImposta()
            CtrAggiornaLingua(True)
        End Set
    End Property

    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility( _
    System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property MasDati() As GeoCadutaMassi2D.DatiAnalisi
        Get
            Return m_da
        End Get
        Set(ByVal value As GeoCadutaMassi2D.DatiAnalisi)
            ' Rows are refilled with the first barrier selected while m_eventoff is True, so the
            ' grid's selection handler does not also redraw, rebuild and raise ISDatoCambiato; one
            ' redraw with zoom and one report follow. ISDatoCambiato is not raised by this setter.
            m_da = value
            'CtrAggiorna
            m_eventoff = True
            CtrAggiorna(0)
            m_eventoff = False
            'CtrDisegna
            CtrDisegna(True)
            'CreaRelazione
            CreaRelazioneWebCtr()
        End Set
    End Property

    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility( _
    System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property MasOpzioniDisegno() As GeoCadutaMassi2DDisegnoCad.OpzioniBarriera
        Get
            Return m_opzde
        End Get
        Set(ByVal value As GeoCadutaMassi2DDisegnoCad.OpzioniBarriera)
            ' Passing Nothing leaves the Integer? without a value, so CtrAggiorna keeps the
            ' current row selected, unlike MasDati, which selects the first row.
            m_opzde = value
            'CtrAggiorna
            m_eventoff = True
            CtrAggiorna(Nothing)
            m_eventoff = False
            'CtrDisegna
            CtrDisegna(True)
        End Set
    End Property

    ''' <summary>
    ''' Restituisce la barriera selezionata
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility( _
    System.ComponentModel.DesignerSerializationVisibility.Hidden), _
    System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property MasBarrieraAttiva() As Integer
        Get
            ' Index of the selected grid row; DisegnaDati and CreaRelazioneVerifica treat a
            ' negative or past-the-end value as no barrier selected.
            Return c_bar.GriSelRig
        End Get
    End Property


#Region "CtrImposta CtrAggiorna CtrAggiornaLingua CtrDisegna SegnalaDatoCambiato"
    ''' <summary>
    ''' Builds the grid columns and the chart type list for the current language, then refills the
    ''' rows with CtrAggiorna(0); called from the constructor and from each change of CodiceLingua.
    ''' </summary>
    Private Sub CtrImposta()
        'Imposta c_bar
        c_bar.GriSolaLettura = True
        c_bar.GriMostraSempreSelezione = True
        'Imposta c_bar intestazioni
        c_bar.GriImposta(0, 8, False)
        'Nome barriera
        If String.Compare(m_cl, "en", True) = 0 Then
            c_bar.GriTitoloColonne(0).Titolo = "Name"
            c_bar.GriTitoloColonne(0).Descrizione = "Barrier's name"
        Else
            c_bar.GriTitoloColonne(0).Titolo = "Nome"
            c_bar.GriTitoloColonne(0).Descrizione = "Nome della barriera"
        End If
        c_bar.GriTitoloColonne(0).Larghezza = 160
        c_bar.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
        'Numero impatti barriera
        If String.Compare(m_cl, "en", True) = 0 Then
            c_bar.GriTitoloColonne(1).Titolo = "n°"
            c_bar.GriTitoloColonne(1).Descrizione = "Number of impacts on the barrier"
        Else
            c_bar.GriTitoloColonne(1).Titolo = "n°"
            c_bar.GriTitoloColonne(1).Descrizione = "Numero di impatti sulla barriera"
        End If
        c_bar.GriTitoloColonne(1).Larghezza = 60
        c_bar.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
        'Altezza min
        If String.Compare(m_cl, "en", True) = 0 Then
            c_bar.GriTitoloColonne(2).Titolo = "H min"
            c_bar.GriTitoloColonne(2).Descrizione = "Minimum impact height on the barrier"
        Else
            c_bar.GriTitoloColonne(2).Titolo = "H min"
            c_bar.GriTitoloColonne(2).Descrizione = "Altezza minima di impatto sulla barriera"
        End If
        c_bar.GriTitoloColonne(2).Larghezza = 80
        c_bar.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        ' Numeric columns pair a quantity with a unit index; both height columns use length index
        ' 1, rounded to 2 decimals, the same index the report options set for length at first.
        c_bar.GriTitoloColonne(2).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_bar.GriTitoloColonne(2).TipoDatoIndiceUnita = 1
        c_bar.GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_bar.GriTitoloColonne(2).TipoDatoOpzioniNumero.Decimali = 2
        'Altezza max
        If String.Compare(m_cl, "en", True) = 0 Then
            c_bar.GriTitoloColonne(3).Titolo = "H max"
            c_bar.GriTitoloColonne(3).Descrizione = "Maximum impact height on the barrier"
        Else
            c_bar.GriTitoloColonne(3).Titolo = "H max"
            c_bar.GriTitoloColonne(3).Descrizione = "Altezza massima di impatto sulla barriera"
        End If
        c_bar.GriTitoloColonne(3).Larghezza = 80
        c_bar.GriTitoloColonne(3).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_bar.GriTitoloColonne(3).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_bar.GriTitoloColonne(3).TipoDatoIndiceUnita = 1
        c_bar.GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_bar.GriTitoloColonne(3).TipoDatoOpzioniNumero.Decimali = 2
        'Velocità traslazionale min
        If String.Compare(m_cl, "en", True) = 0 Then
            c_bar.GriTitoloColonne(4).Titolo = "V min"
            c_bar.GriTitoloColonne(4).Descrizione = "Minimum impact speed on the barrier"
        Else
            c_bar.GriTitoloColonne(4).Titolo = "V min"
            c_bar.GriTitoloColonne(4).Descrizione = "Minima velocità di impatto sulla barriera"
        End If
        c_bar.GriTitoloColonne(4).Larghezza = 80
        c_bar.GriTitoloColonne(4).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        ' Speed columns use unit index 2, as the report options set for Velocita, while the energy
        ' columns use index 1.
        c_bar.GriTitoloColonne(4).TipoDatoGrandezza = UMisGrandezza.Velocita
        c_bar.GriTitoloColonne(4).TipoDatoIndiceUnita = 2
        c_bar.GriTitoloColonne(4).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_bar.GriTitoloColonne(4).TipoDatoOpzioniNumero.Decimali = 2
        'Velocità traslazionale max
        If String.Compare(m_cl, "en", True) = 0 Then
            c_bar.GriTitoloColonne(5).Titolo = "V max"
            c_bar.GriTitoloColonne(5).Descrizione = "Maximum impact speed on the barrier"
        Else
            c_bar.GriTitoloColonne(5).Titolo = "V max"
            c_bar.GriTitoloColonne(5).Descrizione = "Massima velocità di impatto sulla barriera"
        End If
        c_bar.GriTitoloColonne(5).Larghezza = 80
        c_bar.GriTitoloColonne(5).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_bar.GriTitoloColonne(5).TipoDatoGrandezza = UMisGrandezza.Velocita
        c_bar.GriTitoloColonne(5).TipoDatoIndiceUnita = 2
        c_bar.GriTitoloColonne(5).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_bar.GriTitoloColonne(5).TipoDatoOpzioniNumero.Decimali = 2
        'Energia traslazionale min
        If String.Compare(m_cl, "en", True) = 0 Then
            c_bar.GriTitoloColonne(6).Titolo = "E min"
            c_bar.GriTitoloColonne(6).Descrizione = "Minimum translational energy absorbed by the barrier"
        Else
            c_bar.GriTitoloColonne(6).Titolo = "E min"
            c_bar.GriTitoloColonne(6).Descrizione = "Minima energia traslazionale assorbita dalla barriera"
        End If
        c_bar.GriTitoloColonne(6).Larghezza = 80
        c_bar.GriTitoloColonne(6).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_bar.GriTitoloColonne(6).TipoDatoGrandezza = UMisGrandezza.Energia
        c_bar.GriTitoloColonne(6).TipoDatoIndiceUnita = 1
        c_bar.GriTitoloColonne(6).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_bar.GriTitoloColonne(6).TipoDatoOpzioniNumero.Decimali = 2
        'Energia traslazionale max
        If String.Compare(m_cl, "en", True) = 0 Then
            c_bar.GriTitoloColonne(7).Titolo = "E max"
            c_bar.GriTitoloColonne(7).Descrizione = "Maximum translational energy absorbed by the barrier"
        Else
            c_bar.GriTitoloColonne(7).Titolo = "E max"
            c_bar.GriTitoloColonne(7).Descrizione = "Massima energia traslazionale assorbita dalla barriera"
        End If
        c_bar.GriTitoloColonne(7).Larghezza = 80
        c_bar.GriTitoloColonne(7).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_bar.GriTitoloColonne(7).TipoDatoGrandezza = UMisGrandezza.Energia
        c_bar.GriTitoloColonne(7).TipoDatoIndiceUnita = 1
        c_bar.GriTitoloColonne(7).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_bar.GriTitoloColonne(7).TipoDatoOpzioniNumero.Decimali = 2
        'Imposta c_tipgra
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
        ' Defaults to the last item, which draws all three charts; because the list is rebuilt on
        ' every language change, the user's choice is reset to it as well.
        c_tipgra.SelectedIndex = 3
        c_tipgra.EndUpdate()
        'CtrAggiorna
        CtrAggiorna(0)
    End Sub


    ''' <summary>
    ''' Fills one row per barrier from m_da; bsel is the row to select, and Nothing keeps the
    ''' current one. Without data the grid is emptied and disabled, and the method returns before
    ''' any row is touched.
    ''' </summary>
    Private Sub CtrAggiorna(ByVal bsel As Integer?)
        'Controllo variabili
        If m_da Is Nothing OrElse m_da.DatiBarriere Is Nothing Then
            c_bar.Enabled = False
            c_bar.GriNumRig = 0
            Exit Sub
        End If
        '
        c_bar.Enabled = True
        'Memorizzazione barriera evidenziata
        Dim bp As Integer = If(bsel.HasValue, bsel.Value, c_bar.GriSelRig)
        'Imposta il numero delle barriere
        c_bar.GriNumRig = m_da.DatiBarriere.NumeroBarriere
        'Imposta i valori delle barriere
        Dim i As Integer
        For i = 0 To m_da.DatiBarriere.NumeroBarriere - 1
            'Titolo righe
            If i Mod 2 = 0 Then
                c_bar.GriTitoloRighe(i).UsaColoriCelle = True
                c_bar.GriTitoloRighe(i).ColTestoCelle = Drawing.Color.Black
                c_bar.GriTitoloRighe(i).ColSfondoCelle = Drawing.Color.Lavender
            Else
                c_bar.GriTitoloRighe(i).UsaColoriCelle = False
            End If
            c_bar.GriTitoloRighe(i).Titolo = (i + 1).ToString
            c_bar.GriTitoloRighe(i).Descrizione = String.Format("Barriera {0}", i + 1)
            'Nome barriera
            c_bar.GriValoreStringa(i, 0) = m_da.OriBarriera(i).Nome
            ' Impact count is written as text, since column 1 is declared as Stringa.
            c_bar.GriValoreStringa(i, 1) = String.Format("{0}", m_da.DatiBarriere.NumCo(i))
            'Altezza minima
            c_bar.GriValoreNumero(i, 2) = m_da.DatiBarriere.MinHim(i)
            'Altezza massima
            c_bar.GriValoreNumero(i, 3) = m_da.DatiBarriere.MaxHim(i)
            'Velocità traslazionale minima
            c_bar.GriValoreNumero(i, 4) = m_da.DatiBarriere.MinVtr(i)
            'Velocità traslazionale massima
            c_bar.GriValoreNumero(i, 5) = m_da.DatiBarriere.MaxVtr(i)
            'Energia traslazionale minima
            c_bar.GriValoreNumero(i, 6) = m_da.DatiBarriere.MinEcin(i)
            'Energia traslazionale massima
            c_bar.GriValoreNumero(i, 7) = m_da.DatiBarriere.MaxEcin(i)
        Next
        'Imposta la evidenziazione
        If bp > c_bar.GriNumRig - 1 AndAlso c_bar.GriNumRig > 0 Then
            ' Clamps an out-of-range selection to the last row: with 3 barriers and bp = 5, row 2
            ' is activated. A negative bp, such as when nothing was selected, activates no row.
            c_bar.GriAttivaRiga(c_bar.GriNumRig - 1)
        ElseIf bp >= 0 AndAlso bp < c_bar.GriNumRig Then
            c_bar.GriAttivaRiga(bp)
        End If
    End Sub

    ''' <summary>
    ''' English texts are always applied for "en"; Italian ones only when forza is True, and the
    ''' only caller passes True.
    ''' </summary>
    Private Sub CtrAggiornaLingua(ByVal forza As Boolean)
        If String.Compare(m_cl, "en", True) = 0 Then
            CtrAggiornaLinguaEn()
        Else
            If forza Then CtrAggiornaLinguaIt()
        End If
    End Sub

    ''' <summary>
    ''' Sets the same controls as CtrAggiornaLinguaEn; a control added to one of the two should be
    ''' added to the other, or it keeps its old text after a language switch.
    ''' </summary>
    Private Sub CtrAggiornaLinguaIt()
        'Nome barriera
        Me.Label1.Text = "Elenco delle barriere"
        'Grafici
        c_tab0_0.Text = "Grafici"
        c_cmcad_ott.Text = "Ottimizza"
        c_cmcad_espjpg.Text = "Salva JPG"
        c_cmcad_appjpg.Text = "Copia JPG"
        c_cmcad_espdxf.Text = "Salva DXF"
        'Tabelle
        c_tab0_1.Text = "Tabelle"
    End Sub
    Private Sub CtrAggiornaLinguaEn()
        'Nome barriera
        Me.Label1.Text = "Barriers list"
        'Grafici
        c_tab0_0.Text = "Charts"
        c_cmcad_ott.Text = "Zoom All"
        c_cmcad_espjpg.Text = "Save as JPG"
        c_cmcad_appjpg.Text = "Copy JPG"
        c_cmcad_espdxf.Text = "Save as DXF"
        'Tabelle
        c_tab0_1.Text = "Tables"
    End Sub

    ''' <summary>
    ''' Drawing is suspended while levels and styles are emptied and rebuilt, so the canvas repaints
    ''' once; ott True zooms to fit afterwards, and the option handlers pass False to keep the
    ''' user's current view.
    ''' </summary>
    Private Sub CtrDisegna(ByVal ott As Boolean)
        '
        c_cad.CadSospendiDisegno = True
        'Svuota livelli
        c_cad.CadSvuotaLivelliEStili()
        'Disegna
        DisegnaDati(c_cad)
        If ott Then c_cad.CadVistaOttimizza()
        '
        c_cad.CadSospendiDisegno = False
    End Sub
    ''' <summary>
    ''' Draws up to three 400 x 400 charts for the selected barrier, always in the order height,
    ''' speed, energy, each starting 1.25 times the width to the right of the last: with All,
    ''' origins fall at x = 0, 500 and 1000, leaving 100 units between charts.
    ''' </summary>
    Private Sub DisegnaDati(ByVal dis As ICadDisegno)
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub
        'Barriera
        Dim num As Integer = c_bar.GriSelRig
        If num < 0 Then Exit Sub
        If num > m_da.DatiBarriere.NumeroBarriere - 1 Then Exit Sub
        'Tipo dato grafico
        Dim tg As GeoCadutaMassi2D.DatiMoto = GeoCadutaMassi2D.DatiMoto.Nulla
        Select Case c_tipgra.SelectedIndex
            Case 0 : tg = GeoCadutaMassi2D.DatiMoto.Energia
            Case 1 : tg = GeoCadutaMassi2D.DatiMoto.Velocita
            Case 2 : tg = GeoCadutaMassi2D.DatiMoto.Altezza
            ' The values are combined with Or and each one is tested below with And, so DatiMoto
            ' is used as bit flags here.
            Case 3 : tg = GeoCadutaMassi2D.DatiMoto.Altezza Or GeoCadutaMassi2D.DatiMoto.Velocita Or GeoCadutaMassi2D.DatiMoto.Energia
        End Select
        'Imposta le opzioni di disegno
        m_opzde.OpzTesto.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        ' Values from the option controls are clamped: decimals to at least 0, and text and line
        ' coefficients to at least 0.01, so a zero or negative entry never reaches the drawing
        ' code.
        m_opzde.OpzTesto.OpzioniNumero.Decimali = Math.Max(Convert.ToInt32(c_ncs.Value), 0)
        m_opzde.CoefficienteTesti = Math.Max(Convert.ToDouble(c_coetes.Value), 0.01)
        m_opzde.CoefficienteLinee = Math.Max(Convert.ToDouble(c_coelin.Value), 0.01)
        ' The prefix carries the zero-based barrier index, for example StaBar2 for the third row.
        m_opzde.Prefisso = String.Format("StaBar{0}", num)
        m_opzde.Dimensioni = New G2dVettore(400, 400)
        m_opzde.Origine = New G2dPunto(0, 0)
        'Disegno
        If (tg And GeoCadutaMassi2D.DatiMoto.Altezza) = GeoCadutaMassi2D.DatiMoto.Altezza Then
            m_opzde.TipoGrafico = GeoCadutaMassi2D.DatiMoto.Altezza
            GeoCadutaMassi2DDisegnoCad.DisegnaGraficoBarriera(m_da, num, dis, m_opzde)
            ' Moves the origin 1.25 × 400 = 500 units right, so the next chart drawn starts beside
            ' this one.
            m_opzde.Origine = m_opzde.Origine.Traslato(1.25 * m_opzde.Dimensioni.u, 0)
        End If
        If (tg And GeoCadutaMassi2D.DatiMoto.Velocita) = GeoCadutaMassi2D.DatiMoto.Velocita Then
            m_opzde.TipoGrafico = GeoCadutaMassi2D.DatiMoto.Velocita
            GeoCadutaMassi2DDisegnoCad.DisegnaGraficoBarriera(m_da, num, dis, m_opzde)
            m_opzde.Origine = m_opzde.Origine.Traslato(1.25 * m_opzde.Dimensioni.u, 0)
        End If
        If (tg And GeoCadutaMassi2D.DatiMoto.Energia) = GeoCadutaMassi2D.DatiMoto.Energia Then
            m_opzde.TipoGrafico = GeoCadutaMassi2D.DatiMoto.Energia
            GeoCadutaMassi2DDisegnoCad.DisegnaGraficoBarriera(m_da, num, dis, m_opzde)
            m_opzde.Origine = m_opzde.Origine.Traslato(1.25 * m_opzde.Dimensioni.u, 0)
        End If
    End Sub


    ''' <summary>
    ''' With no report, the browser is stopped, pending messages are processed and the thread sleeps
    ''' 100 ms, blocking the UI for that time, before navigating to about:blank; otherwise
    ''' navigation and drop are enabled and the report is handed to App.RelApriWebCtr. Navigation
    ''' must be re-enabled before each load, because DocumentCompleted disables it after every page.
    ''' </summary>
    Private Sub CreaRelazioneWebCtr()
        Dim rr As RelRelazione = CreaRelazioneVerifica()
        If rr Is Nothing Then
            c_web.Stop()
            Application.DoEvents()
            Threading.Thread.Sleep(100)
            Try
                ' Exceptions from setting browser properties are swallowed so that the navigation
                ' still runs.
                c_web.AllowNavigation = True
            Catch ex As Exception
            End Try
            c_web.Navigate(New Uri("about:blank"))
        Else
            Try
                c_web.AllowNavigation = True
                c_web.AllowWebBrowserDrop = True
            Catch ex As Exception
            End Try
            App.RelApriWebCtr(rr, c_web)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing only when there is no data; with data but no valid row selected, it builds a
    ''' summary for all barriers; otherwise it builds the report of the selected barrier, adding a
    ''' verification section when Verifica is not Nessuna.
    ''' </summary>
    Private Function CreaRelazioneVerifica() As RelRelazione
        If m_da Is Nothing Then Return Nothing
        If m_da.DatiBarriere Is Nothing Then Return Nothing
        Dim num As Integer = c_bar.GriSelRig
        Dim nomebar As String
        Dim opt_rel As GeoCadutaMassi2DRelazione.OpzRelazione
        Dim rrel As RelRelazione
        Dim relp As RelEParagrafo
        ' The summary branch covers both a negative index and one past the last barrier, such as
        ' after the barrier count shrinks.
        If num < 0 OrElse num > m_da.DatiBarriere.NumeroBarriere - 1 Then
            rrel = New RelRelazione()
            'Imposta le opzioni della relazione
            opt_rel = New GeoCadutaMassi2DRelazione.OpzRelazione(rrel)
            opt_rel.UMSistema.IndiceUnita(UMis.Dimensione.Lunghezza) = 1
            opt_rel.UMSistema.IndiceUnita(UMis.Dimensione.Velocita) = 2
            opt_rel.UMSistema.IndiceUnita(UMis.Dimensione.Energia) = 1
            opt_rel.UMSistema.IndiceUnita(UMis.Dimensione.Lunghezza) = 6
            '
            relp = New RelEParagrafo(rrel)
            relp.Inserisci("Riassunto analisi barriere")
            GeoCadutaMassi2DRelazione.RelazioneStatisticaBarriere(opt_rel, m_da)
            Return rrel
        End If
        '
        nomebar = m_da.OriBarriera(num).Nome
        If String.Compare(m_cl, "en", True) = 0 Then
            If String.IsNullOrEmpty(nomebar) Then nomebar = String.Format("Barrier {0}", num + 1)
            If m_da.OriBarriera(num).Tipologia.Tipo = GeoCadutaMassi2D.TipoBarriera.Nullo Then nomebar &= " - DISABLED"
        Else
            If String.IsNullOrEmpty(nomebar) Then nomebar = String.Format("Barriera {0}", num + 1)
            If m_da.OriBarriera(num).Tipologia.Tipo = GeoCadutaMassi2D.TipoBarriera.Nullo Then nomebar &= " - DISATTIVA"
        End If
        'Elabora
        rrel = New RelRelazione()
        'Imposta le opzioni della relazione
        opt_rel = New GeoCadutaMassi2DRelazione.OpzRelazione(rrel)
        opt_rel.UMSistema.IndiceUnita(UMis.Dimensione.Lunghezza) = 1
        opt_rel.UMSistema.IndiceUnita(UMis.Dimensione.Velocita) = 2
        opt_rel.UMSistema.IndiceUnita(UMis.Dimensione.Energia) = 1
        opt_rel.UMSistema.IndiceUnita(UMis.Dimensione.Lunghezza) = 6
        '
        relp = New RelEParagrafo(rrel)
        If String.Compare(m_cl, "en", True) = 0 Then
            relp.Inserisci("Summary table of statistical analysis - ")
        Else
            relp.Inserisci("Tabella riassuntiva analisi statistica - ")
        End If
        ' The barrier name is inserted into the same paragraph, after the heading text.
        relp.Inserisci(nomebar)

        GeoCadutaMassi2DRelazione.RelazioneStatisticaBarriera(opt_rel, m_da, num)
        If m_da.OriBarriera(num).Verifica <> GeoCadutaMassi2D.VerificaBarriera.Nessuna Then
            relp = New RelEParagrafo(rrel)
            If String.Compare(m_cl, "en", True) = 0 Then
                relp.Inserisci("Barrier's verification - ")
            Else
                relp.Inserisci("Verifica barriera - ")
            End If
            relp.Inserisci(nomebar)
            ' The verification section also takes BarriereFs from the analysis options.
            GeoCadutaMassi2DRelazione.RelazioneVerificaBarriera(opt_rel, m_da, num, m_da.OriOpzioni.BarriereFs)
        End If
        '
        Return rrel
    End Function

    ''' <summary>
    ''' Calls each handler in turn with Me and EventArgs.Empty; ISDatoCambiatoEvent is the backing
    ''' delegate Visual Basic creates for the event, and it is Nothing when no handler is attached.
    ''' An exception thrown by one handler stops the remaining ones.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        Dim f As ISDatoCambiatoEventHandler
        For Each d As [Delegate] In ISDatoCambiatoEvent.GetInvocationList
            f = CType(d, ISDatoCambiatoEventHandler)
            f.Invoke(Me, System.EventArgs.Empty)
        Next
    End Sub
#End Region

#Region "Override"
    ''' <summary>
    ''' Becoming visible starts a 500 ms timer, unless it is already running; its tick builds the
    ''' report and then stops the timer, so the report is built after the control is shown.
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        'Attiva timer
        If c_tim.Enabled Then Exit Sub
        If Me.Visible Then
            c_tim.Interval = 500
            c_tim.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Every resize zooms the chart to fit the new size, dropping any zoom the user applied.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        'Ottimizza grafico
        c_cad.CadVistaOttimizza()
    End Sub
#End Region

#Region "Gestione Eventi"
    ' c_tim() Attiva il caricamento del contenuto di c_web
    Private Sub c_tim_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tim.Tick
        ' Leaves the timer enabled while m_eventoff is True, so the tick repeats every 500 ms
        ' until loading ends and the report can be built.
        If m_eventoff Then Exit Sub
        ' Skips building the report once the browser has been disposed, but still stops the timer
        ' below.
        If Not c_web.IsDisposed Then
            CreaRelazioneWebCtr()
        End If
        c_tim.Enabled = False
    End Sub

    ' c_bar() Selezione barriera
    Private Sub c_bar_ISGriSelectedIndexChanged(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_bar.ISGriSelectedIndexChanged
        ' A user row change redraws with zoom, rebuilds the report, then raises ISDatoCambiato; no
        ' other handler in this control raises it.
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub
        CtrDisegna(True)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ' c_web() Gestione navigazione link web
    Private Sub c_web_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles c_web.DocumentCompleted
        Try
            ' After each page loads, navigation and drop are turned off, so links in the report do
            ' not navigate; CreaRelazioneWebCtr turns them back on before the next load.
            c_web.AllowNavigation = False
            c_web.AllowWebBrowserDrop = False
        Catch ex As Exception
        End Try
    End Sub

    'Opzioni
    Private Sub c_ncs_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ncs.ValueChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub
        ' Text and scale option changes redraw without zooming, keeping the user's view.
        CtrDisegna(False)
    End Sub
    Private Sub c_coetes_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_coetes.ValueChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub
        CtrDisegna(False)
    End Sub
    Private Sub c_coelin_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_coelin.ValueChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub
        CtrDisegna(False)
    End Sub
    Private Sub c_tipgra_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tipgra.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub
        ' Zooms to fit, since switching between one chart and all three changes the drawing's
        ' width.
        CtrDisegna(True)
    End Sub

    'c_cm()
    Private Sub c_cmcad_ott_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_ott.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub
        c_cad.CadVistaOttimizza()
    End Sub
    Private Sub c_cmcad_espjpg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_espjpg.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub
        'Salva
        Dim filename As String = String.Empty
        ' Proposes the Documents folder and "grafici"; the chosen path comes back in filename, and
        ' a False result ends the export without saving.
        Dim okfile As Boolean = App.ImpostaSalvaJpg(c_sfd, Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "grafici", filename)
        If Not okfile Then Exit Sub
        Try
            'Salva immagine
            Using img As Bitmap = c_cad.CadImmagineBitmap(1000, True)
                img.Save(filename, Drawing.Imaging.ImageFormat.Jpeg)
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub c_cmcad_appjpg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_appjpg.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub
        Try
            ' Put the image on the Clipboard.
            Dim img As Bitmap = c_cad.CadImmagineBitmap(1000, True)
            Dim data As DataObject = New DataObject()
            ' Passing True to SetDataObject keeps the image on the clipboard after the application
            ' exits. Any error during the copy is shown to the user.
            data.SetData(img.GetType, img)
            Clipboard.SetDataObject(data, True)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub c_cmcad_espdxf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_espdxf.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub
        'Salva
        Dim filename As String = String.Empty
        ' Same flow as the JPG export, but for a DXF file.
        Dim okfile As Boolean = App.ImpostaSalvaDXF(c_sfd, Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "grafici", filename)
        If Not okfile Then Exit Sub
        Try
            'Imposta le opzioni per l'esportazione
            Dim oed As New Cad.OpzEsportaDxf
            ' Exports with EsportaRetini turned off; every other export option keeps its default.
            oed.EsportaRetini = False
            c_cad.CadEsportaDxf(filename, oed)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

End Class
