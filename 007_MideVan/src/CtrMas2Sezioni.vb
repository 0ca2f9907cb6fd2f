' Shows the per-section results of the analysis data in a user control. A read-only grid lists
' each section with its impact count and its height, speed and energy ranges. Two CAD views draw
' an overall chart of all sections and a detail chart of the selected section, and a web browser
' shows a report. The MasDati setter fills the grid, selects the first row and redraws both views;
' picking a row then redraws the detail chart, rebuilds the report and raises ISDatoCambiato. The
' shared flag m_eventoff mutes every handler while the control fills itself, and a timer builds
' the first report once the control becomes visible.
Imports UMis
Imports Cad

''' <summary>
''' Controllo per la visualizzazione dei dati relativi alle sezioni. 
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Partial Public Class CtrMas2Sezioni

#Region "Eventi"

    ''' <summary>
    ''' Evento che si verifica quando viene cambiato un dato.
    ''' </summary>
    ''' <param name="sender">Oggetto che riceve l'evento.</param>
    ''' <param name="e">Informazioni sull'evento.</param>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

    ''' <summary>
    ''' When True, every event handler below returns at once, so that changes made in code (filling
    ''' the grid, selecting a combo item, selecting a row) do not trigger redraws, report rebuilding
    ''' or ISDatoCambiato. It is set around the constructor's setup and around each property
    ''' setter's CtrAggiorna call. Leaving it True by mistake would freeze the control, and the
    ''' timer would keep ticking without building the report.
    ''' </summary>
    Private m_eventoff As Boolean

#Region "Costruttori"

    ''' <summary>
    ''' Costruttore.
    ''' </summary>
    Public Sub New()
        ' The condition holds only when the control is hosted by the designer; at run time the
        ' call below is skipped.
        If (System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime) Then
            FlightControl.LaunchStatusCheck(Me.GetType(), Me, True)
        End If

        ' Disattiva eventi.
        m_eventoff = True

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Inizializza variabili.
        m_da = Nothing
        ' The two option objects belong to the two drawings: m_opzde to the single-section view
        ' c_cad1 and m_opzdi to the all-sections view c_cad0. Both are reconfigured on every draw
        ' from the numeric controls, so only the settings not touched there persist.
        m_opzde = New GeoCadutaMassi2DDisegnoCad.OpzioniSezione
        m_opzdi = New GeoCadutaMassi2DDisegnoCad.OpzioniSezioni
        ' These unit indices match the TipoDatoIndiceUnita values given to the grid columns
        ' (length 1, speed 2, energy 1) and the indices set on the report options, so the chart,
        ' table and report use the same units.
        m_opzdi.UMSistema.IndiceUnita(Dimensione.Lunghezza) = 1
        m_opzdi.UMSistema.IndiceUnita(Dimensione.Velocita) = 2
        m_opzdi.UMSistema.IndiceUnita(Dimensione.Energia) = 1

        ' Imposta il controllo.
        CtrImposta()

        ' Attiva eventi.
        m_eventoff = False

        ' Effettua un disegno.
        CtrDisegna(True, True)
    End Sub

#End Region

#Region "Proprieta"

    ''' <summary>
    ''' Holds the language code. It stays Nothing until CodiceLingua is set; String.Compare with
    ''' ignoreCase True matches "en", "EN" or "En", and any other value, Nothing included, gives the
    ''' Italian texts.
    ''' </summary>
    Private m_cl As String
    ''' <summary>
    ''' Lingua in cui sono mostrati i dati.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CodiceLingua() As String
        Get
            Return m_cl
        End Get
        Set(ByVal value As String)
            ' The setter always passes forza = True, so Italian labels are also written back when
            ' the code is not "en". Only the labels and menu texts change; the grid column
            ' descriptions and combo items set by CtrImposta keep the language in force when the
            ' constructor ran, which is Italian because m_cl is still Nothing then.
            m_cl = value

            ' Aggiorna lingua.
            CtrAggiornaLingua(True)
        End Set
    End Property

    ''' <summary>
    ''' Dati dell'analisi.
    ''' </summary>
    Private m_da As GeoCadutaMassi2D.DatiAnalisi
    ''' <summary>
    ''' Setting the data mutes events, refills the grid with the first row forced as selection
    ''' (CtrAggiorna(0)), then redraws both views with their zoom fitted. The report is not rebuilt
    ''' here; it is built by the timer or by the next row selection.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property MasDati() As GeoCadutaMassi2D.DatiAnalisi
        Get
            Return m_da
        End Get
        Set(ByVal value As GeoCadutaMassi2D.DatiAnalisi)
            m_da = value
            ' Disattiva eventi.
            m_eventoff = True
            ' Aggiorna controllo.
            CtrAggiorna(0)
            ' Attiva eventi
            m_eventoff = False
            ' Effettua un disegno.
            CtrDisegna(True, True)
        End Set
    End Property

    ''' <summary>
    ''' Opzioni del disegno selezionato al momento.
    ''' </summary>
    Private m_opzde As GeoCadutaMassi2DDisegnoCad.OpzioniSezione
    ''' <summary>
    ''' Replacing the single-section options refills the grid while keeping the current row
    ''' (CtrAggiorna with no argument), then redraws both views with their zoom fitted.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property MasOpzioniDisegnoSezione() As GeoCadutaMassi2DDisegnoCad.OpzioniSezione
        Get
            Return m_opzde
        End Get
        Set(ByVal value As GeoCadutaMassi2DDisegnoCad.OpzioniSezione)
            m_opzde = value
            ' Disattiva eventi.
            m_eventoff = True
            ' Aggiorna controllo.
            CtrAggiorna()
            ' Attiva eventi
            m_eventoff = False
            ' Effettua un disegno.
            CtrDisegna(True, True)
        End Set
    End Property

    ''' <summary>
    ''' Opzioni del disegno di tutte le sezioni.
    ''' </summary>
    Private m_opzdi As GeoCadutaMassi2DDisegnoCad.OpzioniSezioni
    ''' <summary>
    ''' Same sequence as MasOpzioniDisegnoSezione: the current row is kept, and both views are
    ''' redrawn and fitted with the new options.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property MasOpzioniDisegnoSezioni() As GeoCadutaMassi2DDisegnoCad.OpzioniSezioni
        Get
            Return m_opzdi
        End Get
        Set(ByVal value As GeoCadutaMassi2DDisegnoCad.OpzioniSezioni)
            m_opzdi = value
            ' Disattiva eventi.
            m_eventoff = True
            ' Aggiorna controllo.
            CtrAggiorna()
            ' Attiva eventi
            m_eventoff = False
            ' Effettua un disegno.
            CtrDisegna(True, True)
        End Set
    End Property

    ''' <summary>
    ''' Indice della sezione selezionata.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property MasSezioneAttiva() As Integer
        Get
            ' Returns the grid's selected row as is. DisegnaDati1 and CreaRelazioneDati check it
            ' against NumeroSezioni before using it, so a caller should do the same.
            Return c_sez.GriSelRig
        End Get
    End Property

#End Region

#Region "Sub e Functions"

    ''' <summary>
    ''' Imposta il controllo.
    ''' </summary>
    Private Sub CtrImposta()
        ' Imposta il controllo per la scelta delle sezione.
        c_sez.GriSolaLettura = True
        c_sez.GriMostraSempreSelezione = True
        ' Sets up eight columns, indexed 0 to 7 below: name and impact count as strings, then
        ' minimum and maximum height, speed and energy as numbers.
        c_sez.GriImposta(0, 8, False)
        If String.Compare(m_cl, "en", True) = 0 Then
            c_sez.GriTitoloColonne(0).Titolo = "Name"
            c_sez.GriTitoloColonne(0).Descrizione = "Section's name"
        Else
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
        ' The quantity and unit index decide how GriValoreNumero values are shown; here they use
        ' the same length index 1 as m_opzdi, with two decimal places.
        c_sez.GriTitoloColonne(2).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_sez.GriTitoloColonne(2).TipoDatoIndiceUnita = 1
        c_sez.GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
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
        c_sez.GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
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
        ' Speed columns use unit index 2, matching the speed index set on m_opzdi and on the
        ' report options.
        c_sez.GriTitoloColonne(4).TipoDatoIndiceUnita = 2
        c_sez.GriTitoloColonne(4).TipoDatoOpzioniNumero.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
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
        c_sez.GriTitoloColonne(5).TipoDatoOpzioniNumero.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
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
        ' Energy columns use unit index 1, matching the energy index in the constructor and in
        ' CreaRelazioneDati.
        c_sez.GriTitoloColonne(6).TipoDatoGrandezza = UMisGrandezza.Energia
        c_sez.GriTitoloColonne(6).TipoDatoIndiceUnita = 1
        c_sez.GriTitoloColonne(6).TipoDatoOpzioniNumero.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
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
        c_sez.GriTitoloColonne(7).TipoDatoOpzioniNumero.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
        c_sez.GriTitoloColonne(7).TipoDatoOpzioniNumero.Decimali = 2

        ' Imposta combobox per la scelta del tipo di grafici.
        c_tipgra.BeginUpdate()
        ' The item order matters: CtrDisegna maps index 0 to energy, 1 to speed, 2 to height and 3
        ' to all three.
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
        ' Selects "All"/"Tutte". This raises SelectedIndexChanged, but CtrImposta runs only from
        ' the constructor while m_eventoff is True, so the handler returns without drawing.
        c_tipgra.SelectedIndex = 3
        c_tipgra.EndUpdate()

        ' Aggiorna controllo.
        CtrAggiorna(0)
    End Sub

    ''' <summary>
    ''' Aggiorna i dati dell'analisi visualizzati.
    ''' </summary>
    ''' <param name="ssel">Riga selezionata.</param>
    Private Sub CtrAggiorna(Optional ByVal ssel? As Integer = Nothing)
        ' Controlla che esistano i dati.
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then
            ' With no data the grid is disabled and emptied, and the current selection is left as
            ' it is.
            c_sez.Enabled = False
            c_sez.GriNumRig = 0
            Exit Sub
        End If
        c_sez.Enabled = True

        ' Recupera la riga attiva.
        Dim r As Integer = If(ssel.HasValue, ssel.Value, c_sez.GriSelRig)

        ' Allarga la griglia.
        c_sez.GriNumRig = m_da.DatiSezioni.NumeroSezioni

        ' Visualizza dati.
        Dim i As Integer
        ' With zero sections the loop does not run and the grid ends with no rows.
        For i = 0 To m_da.DatiSezioni.NumeroSezioni - 1
            ' Even indices (the 1st, 3rd, 5th row) get black text on lavender; odd rows turn
            ' custom colours off, which also clears colours left over from an earlier fill with a
            ' different row count.
            If i Mod 2 = 0 Then
                c_sez.GriTitoloRighe(i).UsaColoriCelle = True
                c_sez.GriTitoloRighe(i).ColTestoCelle = Color.Black
                c_sez.GriTitoloRighe(i).ColSfondoCelle = Color.Lavender
            Else
                c_sez.GriTitoloRighe(i).UsaColoriCelle = False
            End If
            Dim bufnom As String = m_da.DatiSezioni.Sezione(i).Nome
            If String.IsNullOrEmpty(bufnom) Then
                ' Unnamed sections get a generated label. For index i = 2 and X = 1250 this gives
                ' "Sezione 3; x=12.50m" (the decimal separator follows the current culture). This
                ' label is always Italian, unlike the one built in CreaRelazioneDati.
                bufnom = String.Format("Sezione {0}; x={1:N2}m", i + 1, m_da.DatiSezioni.Sezione(i).X / 100)
            End If
            c_sez.GriTitoloRighe(i).Titolo = (i + 1).ToString
            c_sez.GriTitoloRighe(i).Descrizione = bufnom
            c_sez.GriValoreStringa(i, 0) = bufnom
            ' The impact count goes in as text, which is why column 1 was declared as Stringa.
            c_sez.GriValoreStringa(i, 1) = String.Format("{0}", m_da.DatiSezioni.Sezione(i).NumTr)
            c_sez.GriValoreNumero(i, 2) = m_da.DatiSezioni.Sezione(i).MinHpr
            c_sez.GriValoreNumero(i, 3) = m_da.DatiSezioni.Sezione(i).MaxHpr
            c_sez.GriValoreNumero(i, 4) = m_da.DatiSezioni.Sezione(i).MinVtr
            c_sez.GriValoreNumero(i, 5) = m_da.DatiSezioni.Sezione(i).MaxVtr
            c_sez.GriValoreNumero(i, 6) = m_da.DatiSezioni.Sezione(i).MinEcin
            c_sez.GriValoreNumero(i, 7) = m_da.DatiSezioni.Sezione(i).MaxEcin
        Next

        ' Seleziona la riga.
        If (r > c_sez.GriNumRig - 1) AndAlso c_sez.GriNumRig > 0 Then
            c_sez.GriAttivaRiga(c_sez.GriNumRig - 1)
        ElseIf (r >= 0 AndAlso r < c_sez.GriNumRig) Then
            c_sez.GriAttivaRiga(r)
        End If
    End Sub

    ''' <summary>
    ''' Aggiorna lingua.
    ''' </summary>
    Private Sub CtrAggiornaLingua(ByVal forza As Boolean)
        ' English is applied whenever m_cl is "en". Otherwise the Italian texts are written only
        ' when forza is True, so a call with False leaves whatever texts the controls already
        ' have.
        If String.Compare(m_cl, "en", True) = 0 Then
            CtrAggiornaLinguaEn()
        ElseIf forza Then
            CtrAggiornaLinguaIt()
        End If
    End Sub

    ''' <summary>
    ''' Aggiorna lingua italiana.
    ''' </summary>
    Private Sub CtrAggiornaLinguaIt()
        Label1.Text = "Elenco delle sezioni"

        ' Grafici.
        c_tab0_0.Text = "Grafici"
        c_cmcad_ott.Text = "Ottimizza"
        c_cmcad_espjpg.Text = "Salva JPG"
        c_cmcad_appjpg.Text = "Copia JPG"
        c_cmcad_espdxf.Text = "Salva DXF"

        ' Tabelle.
        c_tab0_1.Text = "Tabelle"
    End Sub

    ''' <summary>
    ''' Aggiorna lingua inglese.
    ''' </summary>
    Private Sub CtrAggiornaLinguaEn()
        Label1.Text = "Sections list"

        ' Grafici.
        c_tab0_0.Text = "Charts"
        ' The English text differs in meaning from "Ottimizza", but both label the menu item whose
        ' handler calls CadVistaOttimizza.
        c_cmcad_ott.Text = "Zoom All"
        c_cmcad_espjpg.Text = "Save as JPG"
        c_cmcad_appjpg.Text = "Copy JPG"
        c_cmcad_espdxf.Text = "Save as DXF"

        ' Tabelle.
        c_tab0_1.Text = "Tables"
    End Sub


    ''' <summary>
    ''' Esegue il disegno della sezione generale.
    ''' </summary>
    ''' <param name="ott0">true = ottimizza vista grafica; false = non ottimizzare.</param>
    ''' <param name="ott1">true = ottimizza vista grafica; false = non ottimizzare.</param>
    Private Sub CtrDisegna(ByVal ott0 As Boolean, ByVal ott1 As Boolean)
        ' Recupera tipo di grafico.
        Dim tgra As GeoCadutaMassi2D.DatiMoto = GeoCadutaMassi2D.DatiMoto.Nulla
        ' Any index outside 0 to 3, such as -1 with no item selected, leaves tgra at Nulla.
        Select Case c_tipgra.SelectedIndex
            Case 0
                tgra = GeoCadutaMassi2D.DatiMoto.Energia
            Case 1
                tgra = GeoCadutaMassi2D.DatiMoto.Velocita
            Case 2
                tgra = GeoCadutaMassi2D.DatiMoto.Altezza
            Case 3
                ' Index 3 combines the three flags with Or; DisegnaDati1 then tests each flag with
                ' And and draws one chart per flag that is set.
                tgra = GeoCadutaMassi2D.DatiMoto.Altezza Or GeoCadutaMassi2D.DatiMoto.Velocita Or GeoCadutaMassi2D.DatiMoto.Energia
        End Select

        ' Disegna.
        c_cad0.CadSospendiDisegno = True
        c_cad0.CadSvuotaLivelliEStili()
        DisegnaDati0(c_cad0, tgra)
        If ott0 Then c_cad0.CadVistaOttimizza()
        c_cad0.CadSospendiDisegno = False

        c_cad1.CadSospendiDisegno = True
        c_cad1.CadSvuotaLivelliEStili()
        ' The detail view follows the grid's current row. If that row is invalid, the view is left
        ' empty after clearing.
        DisegnaDati1(c_cad1, c_sez.GriSelRig, tgra)
        If ott1 Then c_cad1.CadVistaOttimizza()
        c_cad1.CadSospendiDisegno = False
    End Sub

    ''' <summary>
    ''' Disegna grafici generali riguardanti le sezioni. 
    ''' </summary>
    ''' <param name="dis">Disegno.</param>
    ''' <param name="dm">Tipo di grafico.</param>
    Private Sub DisegnaDati0(ByVal dis As ICadDisegno, ByVal dm As GeoCadutaMassi2D.DatiMoto)
        ' Controllo i dati da disegnare.
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Exit Sub

        ' Imposta opzioni di disegno.
        With m_opzdi
            .OpzTesto.OpzioniNumero.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
            ' Clamps the inputs: decimals below 0 become 0, and coefficients below 0.01 become
            ' 0.01, so for example a text coefficient of 0 is drawn at 0.01.
            .OpzTesto.OpzioniNumero.Decimali = Math.Max(Convert.ToInt32(c_ncs.Value), 0)
            .CoefficienteTesti = Math.Max(Convert.ToDouble(c_coetes.Value), 0.01)
            .CoefficienteLinee = Math.Max(Convert.ToDouble(c_coelin.Value), 0.01)
            .TipoGrafico = dm
            .Prefisso = "StaSezioni"
            ' Every field used by this drawing is set here on each call, so the shared m_opzdi
            ' object never keeps values from an earlier draw.
            .Traslazione = G2dVettore.Zero
        End With

        ' Disegno.
        GeoCadutaMassi2DDisegnoCad.DisegnaGraficoSezioni(m_da, dis, m_opzdi)
    End Sub

    ''' <summary>
    ''' Disegna grafici riguardanti la sezione specificata.
    ''' </summary>
    ''' <param name="dis">Disegno.</param>
    ''' <param name="isez">Indice della sezione da disegnare.</param>
    ''' <param name="dm">Tipo di grafico.</param>
    Private Sub DisegnaDati1(ByVal dis As ICadDisegno, ByVal isez As Integer, ByVal dm As GeoCadutaMassi2D.DatiMoto)
        ' Controllo i dati da disegnare.
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Exit Sub
        ' Exits for an index outside 0 to NumeroSezioni - 1. With 4 sections, for example, only 0
        ' to 3 draw anything.
        If isez < 0 OrElse isez > m_da.DatiSezioni.NumeroSezioni - 1 Then Exit Sub
        ' Imposta opzioni di disegno.
        With m_opzde
            .OpzTesto.OpzioniNumero.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
            .OpzTesto.OpzioniNumero.Decimali = Math.Max(Convert.ToInt32(c_ncs.Value), 0)
            .CoefficienteTesti = Math.Max(Convert.ToDouble(c_coetes.Value), 0.01)
            .CoefficienteLinee = Math.Max(Convert.ToDouble(c_coelin.Value), 0.01)
            ' The prefix carries the section index, for example "StaSez3" for index 3.
            .Prefisso = String.Format("StaSez{0}", isez)
            .Dimensioni = New G2dVettore(400, 400)
            ' The origin is reset to (0, 0) on every call because each chart drawn below moves it.
            ' Without this reset, the offsets would pile up across redraws.
            .Origine = New G2dPunto(0, 0)

            ' Each enabled chart is drawn at the current origin, and the origin then moves up by
            ' 2.5 × Dimensioni.v = 2.5 × 400 = 1000. With all three flags set, height is drawn at
            ' y = 0, speed at 1000 and energy at 2000. With only energy set, energy is drawn at y
            ' = 0.
            If (dm And GeoCadutaMassi2D.DatiMoto.Altezza) = GeoCadutaMassi2D.DatiMoto.Altezza Then
                ' Disegna il grafico dell'altezza.
                .TipoGrafico = GeoCadutaMassi2D.DatiMoto.Altezza
                GeoCadutaMassi2DDisegnoCad.DisegnaGraficoSezione(m_da, isez, dis, m_opzde)
                .Origine = m_opzde.Origine.Traslato(0, 2.5 * m_opzde.Dimensioni.v)
            End If
            If (dm And GeoCadutaMassi2D.DatiMoto.Velocita) = GeoCadutaMassi2D.DatiMoto.Velocita Then
                ' Disegna il grafico della velocità.
                .TipoGrafico = GeoCadutaMassi2D.DatiMoto.Velocita
                GeoCadutaMassi2DDisegnoCad.DisegnaGraficoSezione(m_da, isez, dis, m_opzde)
                .Origine = m_opzde.Origine.Traslato(0, 2.5 * m_opzde.Dimensioni.v)
            End If
            If (dm And GeoCadutaMassi2D.DatiMoto.Energia) = GeoCadutaMassi2D.DatiMoto.Energia Then
                ' Disegna il grafico dell'energia traslazionale.
                .TipoGrafico = GeoCadutaMassi2D.DatiMoto.Energia
                GeoCadutaMassi2DDisegnoCad.DisegnaGraficoSezione(m_da, isez, dis, m_opzde)
                .Origine = m_opzde.Origine.Traslato(0, 2.5 * m_opzde.Dimensioni.v)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Crea relazioni e le visualizza all'interno di un controllo di tipo WebControl.
    ''' </summary>
    Private Sub CreaRelazioneWebCtr()
        ' Nothing here means there is no data. In that case the browser is stopped, pending
        ' messages are pumped, and after a 100 ms pause navigation is re-enabled so that
        ' about:blank can replace the previous report.
        Dim rel As RelRelazione = CreaRelazioneDati()
        If rel Is Nothing Then
            c_web.Stop()
            Application.DoEvents()
            System.Threading.Thread.Sleep(100)
            Try
                ' Navigation must be re-enabled because c_web_DocumentCompleted turns it off after
                ' each page. Exceptions from this setting are ignored so the blank page is still
                ' requested.
                c_web.AllowNavigation = True
            Catch ex As Exception
            End Try
            c_web.Navigate(New Uri("about:blank"))
            Exit Sub
        End If

        Try
            ' Re-enables navigation and drop before the report is loaded, since both were turned
            ' off when the previous document completed. Without this step, the new report would
            ' not be shown.
            c_web.AllowNavigation = True
            c_web.AllowWebBrowserDrop = True
        Catch ex As Exception
        End Try
        App.RelApriWebCtr(rel, c_web)
    End Sub

    ''' <summary>
    ''' Crea una relazione con i dati selezionati.
    ''' </summary>
    Private Function CreaRelazioneDati() As RelRelazione
        ' Controlla che esistano i dati.
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return Nothing
        ' Recupera la sezione.
        Dim s As Integer = c_sez.GriSelRig
        Dim nsez As String
        ' Any index outside the section range, such as no selection, produces the summary of all
        ' sections instead of a single-section report.
        If s < 0 OrElse s > m_da.DatiSezioni.NumeroSezioni - 1 Then
            ' Se non esistono sezioni selezionate, stampa il riassunto delle sezioni.
            Dim mr As RelRelazione = New RelRelazione
            Dim mo As GeoCadutaMassi2DRelazione.OpzRelazione = New GeoCadutaMassi2DRelazione.OpzRelazione(mr)
            ' These unit indices match the ones used by the grid and the charts, so the report
            ' shows values in the same units. Angle index 6 is set only for the report.
            mo.UMSistema.IndiceUnita(Dimensione.Lunghezza) = 1
            mo.UMSistema.IndiceUnita(Dimensione.Velocita) = 2
            mo.UMSistema.IndiceUnita(Dimensione.Energia) = 1
            mo.UMSistema.IndiceUnita(Dimensione.AngoloPiano) = 6
            ' The heading paragraph is created on mr before the statistics call, which writes
            ' through mo, itself bound to mr.
            Dim rp As New RelEParagrafo(mr)
            If String.Compare(m_cl, "en", True) = 0 Then
                rp.Inserisci("Summary of section analysis")
            Else
                rp.Inserisci("Riassunto analisi sezioni")
            End If
            GeoCadutaMassi2DRelazione.RelazioneStatisticaSezioni(mo, m_da)
            Return mr
        Else
            ' Stampa solo la sezione selezionata.
            nsez = m_da.DatiSezioni.Sezione(s).Nome
            ' Unnamed sections get the same label pattern as the grid, but here the language
            ' follows m_cl: "Section 3; x=12.50m" in English or "Sezione 3; x=12.50m" otherwise,
            ' for s = 2 and X = 1250.
            If String.IsNullOrEmpty(nsez) Then
                If String.Compare(m_cl, "en", True) = 0 Then
                    nsez = String.Format("Section {0}; x={1:N2}m", s + 1, m_da.DatiSezioni.Sezione(s).X / 100)
                Else
                    nsez = String.Format("Sezione {0}; x={1:N2}m", s + 1, m_da.DatiSezioni.Sezione(s).X / 100)
                End If
            End If
            Dim mr As RelRelazione = New RelRelazione
            Dim mo As GeoCadutaMassi2DRelazione.OpzRelazione = New GeoCadutaMassi2DRelazione.OpzRelazione(mr)
            mo.UMSistema.IndiceUnita(Dimensione.Lunghezza) = 1
            mo.UMSistema.IndiceUnita(Dimensione.Velocita) = 2
            mo.UMSistema.IndiceUnita(Dimensione.Energia) = 1
            mo.UMSistema.IndiceUnita(Dimensione.AngoloPiano) = 6
            Dim rp As New RelEParagrafo(mr)
            If String.Compare(m_cl, "en", True) = 0 Then
                rp.Inserisci("Summary table of statistical analysis - ")
            Else
                rp.Inserisci("Tabella riassuntiva analisi statistica - ")
            End If
            ' The section label is inserted right after the prefix text, in the same paragraph.
            rp.Inserisci(nsez)
            GeoCadutaMassi2DRelazione.RelazioneStatisticaSezione(mo, m_da, s)
            Return mr
        End If
    End Function

    ''' <summary>
    ''' Segnala che il dato è cambiato.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        ' With no subscribers the event field is Nothing, and the method returns.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        Dim c As [Delegate]
        ' Calls each subscriber in turn with Me and EventArgs.Empty. If one handler throws, the
        ' later ones are not called and the exception reaches the row-selection handler.
        For Each c In ISDatoCambiatoEvent.GetInvocationList()
            Dim cc As ISDatoCambiatoEventHandler = DirectCast(c, ISDatoCambiatoEventHandler)
            cc(Me, EventArgs.Empty)
        Next
    End Sub

#End Region

#Region "Gestione eventi"

    ''' <summary>
    ''' Gestisce l'evento VisibleCHanged.
    ''' </summary>
    ''' <param name="e">Argomento dell'evento.</param>
    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        MyBase.OnVisibleChanged(e)

        ' A timer that is already running is left as it is, so repeated visibility changes do not
        ' restart the 500 ms wait.
        If c_tim.Enabled Then Exit Sub
        If Me.Visible Then
            ' Building the report is deferred by 500 ms after the control becomes visible. The
            ' tick then builds it once and stops the timer.
            c_tim.Interval = 500
            c_tim.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Gestisce l'evento Resize.
    ''' </summary>
    ''' <param name="e">Argomento dell'evento.</param>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ' Every resize refits both views, which discards any zoom the user had set.
        c_cad0.CadVistaOttimizza()
        c_cad1.CadVistaOttimizza()
    End Sub

    ''' <summary>
    ''' Temporizzatore.
    ''' </summary>
    ''' <param name="sender">Oggetto mittente della chiamata.</param>
    ''' <param name="e">Argomenti dell'evento.</param>
    Private Sub c_tim_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tim.Tick
        ' While events are muted, the tick returns before disabling the timer, so it fires again
        ' every 500 ms until m_eventoff is False.
        If m_eventoff Then Exit Sub
        ' The report is skipped when the browser has been disposed, but the timer is still
        ' stopped.
        If Not c_web.IsDisposed Then CreaRelazioneWebCtr()
        c_tim.Enabled = False
    End Sub

    ''' <summary>
    ''' Selezionata una sezione.
    ''' </summary>
    ''' <param name="sender">Oggetto mittente della chiamata.</param>
    ''' <param name="e">Argomenti dell'evento.</param>
    Private Sub c_sez_ISGriSelectedIndexChanged(ByVal sender As System.Object, ByVal e As CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_sez.ISGriSelectedIndexChanged
        ' Selection changes made by CtrAggiorna while m_eventoff is True are ignored here.
        If m_eventoff Then Exit Sub

        ' Controlla l'esistenza dei dati della sezione.
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Exit Sub

        ' Esegue il disegno.
        CtrDisegna(False, True)
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Documento caricato: blocca la navigazione.
    ''' </summary>
    ''' <param name="sender">Oggetto mittente della chiamata.</param>
    ''' <param name="e">Argomenti dell'evento.</param>
    Private Sub c_web_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles c_web.DocumentCompleted
        Try
            ' Locks the browser once a page has loaded. This is why both report methods enable
            ' navigation again before loading new content. Exceptions from these settings are
            ' ignored.
            c_web.AllowNavigation = False
            c_web.AllowWebBrowserDrop = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Cambiato il numero di cifre significative.
    ''' </summary>
    ''' <param name="sender">Oggetto che ha generato l'evento.</param>
    ''' <param name="e">Informazioni sull'evento.</param>
    Private Sub c_ncs_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ncs.ValueChanged
        ' Changing the number of decimals redraws both views without refitting them, so the user's
        ' current zoom is kept.
        If m_eventoff Then Exit Sub
        ' Controlla dati disegni.
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Exit Sub
        ' Disegna.
        CtrDisegna(False, False)
    End Sub

    ''' <summary>
    ''' Cambiato il coefficiente delle dimensioni del testo.
    ''' </summary>
    ''' <param name="sender">Oggetto che ha generato l'evento.</param>
    ''' <param name="e">Informazioni sull'evento.</param>
    Private Sub c_coetes_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_coetes.ValueChanged
        ' Changing the text coefficient redraws both views without changing their zoom.
        If m_eventoff Then Exit Sub
        ' Controlla dati disegni.
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Exit Sub
        ' Disegna.
        CtrDisegna(False, False)
    End Sub

    ''' <summary>
    ''' Cambiato il coefficiente delle dimensioni delle linee.
    ''' </summary>
    ''' <param name="sender">Oggetto che ha generato l'evento.</param>
    ''' <param name="e">Informazioni sull'evento.</param>
    Private Sub c_coelin_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_coelin.ValueChanged
        ' Changing the line coefficient redraws both views without changing their zoom.
        If m_eventoff Then Exit Sub
        ' Controlla dati disegni.
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Exit Sub
        ' Disegna.
        CtrDisegna(False, False)
    End Sub

    ''' <summary>
    ''' Cambiato il tipo di grafico.
    ''' </summary>
    ''' <param name="sender">Oggetto mittente della chiamata.</param>
    ''' <param name="e">Argomenti dell'evento.</param>
    Private Sub c_tipgra_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tipgra.SelectedIndexChanged
        ' A new chart type changes the layout of the detail chart, so both views are redrawn and
        ' refitted.
        If m_eventoff Then Exit Sub
        ' Controlla dati disegni.
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Exit Sub
        ' Disegna.
        CtrDisegna(True, True)
    End Sub

    ''' <summary>
    ''' Ottimizza tutto.
    ''' </summary>
    Private Sub c_cmcad_ott_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_ott.Click
        ' The context-menu handlers share one pattern: they return while events are muted or there
        ' is no data, then act only on whichever of c_cad0 or c_cad1 is returned for the menu.
        If m_eventoff Then Exit Sub
        ' The menu actions do nothing while m_da or its DatiSezioni is Nothing.
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Exit Sub

        ' Recupera oggetto che contiene il menù contestuale.
        Dim oo As Control = WGui.ControlloDaMenuContestuale(sender)

        ' Recupera il cad e lo inizializza.
        Dim cad As CtrMiniCad
        ' Any control other than the two CAD views ends the handler without doing anything.
        If oo Is c_cad0 Then
            cad = c_cad0
        ElseIf oo Is c_cad1 Then
            cad = c_cad1
        Else
            Exit Sub
        End If

        ' Esegue ottimizzazione.
        cad.CadVistaOttimizza()
    End Sub

    ''' <summary>
    ''' Esporta JPG.
    ''' </summary>
    Private Sub c_cmcad_espjpg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_espjpg.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Exit Sub

        ' Recupera oggetto che contiene il menù contestuale.
        Dim oo As Control = WGui.ControlloDaMenuContestuale(sender)

        ' Recupera il cad e lo inizializza.
        Dim cad As CtrMiniCad
        If oo Is c_cad0 Then
            cad = c_cad0
        ElseIf oo Is c_cad1 Then
            cad = c_cad1
        Else
            Exit Sub
        End If

        ' Imposta salvataggio.
        Dim nomefile As String = String.Empty
        ' The file name is filled by App.ImpostaSalvaJpg, starting from the user's Personal folder
        ' with "grafici" passed along. A False result ends the handler before any image is made.
        If Not App.ImpostaSalvaJpg(c_sfd, Environment.GetFolderPath(System.Environment.SpecialFolder.Personal), "grafici", nomefile) Then Exit Sub

        ' Esegue immagine.
        Try
            ' The Using block disposes the bitmap once it has been written as JPEG. Any error in
            ' rendering or saving is shown in a message box captioned "Errore" whatever the
            ' language.
            Using bmp As Bitmap = cad.CadImmagineBitmap(1000, True)
                bmp.Save(nomefile, Imaging.ImageFormat.Jpeg)
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Salva in DXF.
    ''' </summary>
    Private Sub c_cmcad_espdxf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_espdxf.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Exit Sub

        ' Recupera oggetto che contiene il menù contestuale.
        Dim oo As Control = WGui.ControlloDaMenuContestuale(sender)

        ' Recupera il cad e lo inizializza.
        Dim cad As CtrMiniCad
        If oo Is c_cad0 Then
            cad = c_cad0
        ElseIf oo Is c_cad1 Then
            cad = c_cad1
        Else
            Exit Sub
        End If

        ' Imposta salvataggio.
        Dim nomefile As String = String.Empty
        ' Same dialog flow as the JPG export, with App.ImpostaSalvaDXF. A False result means
        ' nothing is written.
        If Not App.ImpostaSalvaDXF(c_sfd, Environment.GetFolderPath(System.Environment.SpecialFolder.Personal), "grafici", nomefile) Then Exit Sub

        ' Esegue immagine.
        Try
            Dim esdxf As New OpzEsportaDxf
            esdxf.EsportaRetini = False
            ' Exports the chosen view to DXF with EsportaRetini turned off. Errors are reported in
            ' the same "Errore" message box.
            cad.CadEsportaDxf(nomefile, esdxf)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Copia JPG.
    ''' </summary>
    Private Sub c_cmcad_appjpg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_appjpg.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Exit Sub

        ' Recupera oggetto che contiene il menù contestuale.
        Dim oo As Control = WGui.ControlloDaMenuContestuale(sender)

        ' Recupera il cad e lo inizializza.
        Dim cad As CtrMiniCad
        If oo Is c_cad0 Then
            cad = c_cad0
        ElseIf oo Is c_cad1 Then
            cad = c_cad1
        Else
            Exit Sub
        End If

        ' Esegue immagine.
        Try
            ' The bitmap is not disposed here, because the clipboard data object refers to it.
            Dim bmp As Bitmap = cad.CadImmagineBitmap(1000, True)
            Dim dati As DataObject = New DataObject
            ' The image is stored under the bitmap's own type as the data format.
            dati.SetData(bmp.GetType(), bmp)
            ' True keeps the image on the clipboard after the application exits. Any clipboard
            ' error is shown to the user.
            Clipboard.SetDataObject(dati, True)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


#End Region

End Class
