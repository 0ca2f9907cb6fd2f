' Displays statistics for the barriers in a DatiAnalisi set. A read-only grid lists each barrier's
' impact count and the minimum and maximum height, speed and energy. A CAD view draws charts for
' the selected row, and an embedded browser shows a report built for it. Callers pass data in
' through MasImpostaDati, which refills the grid, redraws and rebuilds the report; from then on
' the grid selection drives every redraw and report, and selection changes are passed on through
' ISDatoCambiato. The m_eventoff flag is raised while the code changes controls itself, so their
' handlers skip redrawing during the update.
Option Strict Off

Imports MideVan.GeoCadutaMassi3D
Imports MideVan.GeoCadutaMassi2D
Imports MideVan.Cad

<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Partial Public Class CtrMas3Barriere

    '##############################################################################################

    '*******************
    ' Eventi pubblici *
    '*******************

    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)


    '######################################################################################################
    ' Proprietà pubbliche
    '######################################################################################################

    '****************
    ' Nascosto MAS *
    '****************

#Region " Nascosto MAS"


    ''' <summary>
    ''' Imposta o restituisce il codice della lingua usata nel controllo ("it", "en").
    ''' </summary>
    ''' <value>The codice lingua.</value>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public Property CodiceLingua() As String
        Get
            ' The stored code is compared case-insensitively against "en" everywhere. Any other
            ' value, including Nothing, gives Italian texts.
            Return m_cl
        End Get
        Set(ByVal value As String)
            ' Setting the language rebuilds the grid headers and the chart-type list through
            ' CtrImposta, which also reselects row 0. CtrAggiornaLingua(True) is then forced so
            ' Italian texts are rewritten even when switching back from English.
            m_cl = value
            CtrImposta()
            CtrAggiornaLingua(True)
        End Set
    End Property

    ''' <summary>
    ''' Dati dell'analisi corrente.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public ReadOnly Property MasDati() As GeoCadutaMassi3D.DatiAnalisi
        Get
            ' Returns the same object passed to MasImpostaDati, or Nothing before any data is set.
            Return m_da
        End Get
    End Property


    ''' <summary>
    ''' Opzioni del disegno
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property MasOpzioniDisegno() As GeoCadutaMassi3DDisegnoCad.OpzioniBarriera
        Get
            ' These options are reused and changed on every redraw: decimals, text and line
            ' coefficients, prefix, size, origin and chart type are overwritten in DisegnaDati.
            Return m_opzde
        End Get
    End Property

    ''' <summary>
    ''' This is the grid's selected row index. The rest of the control treats a negative value as no
    ''' barrier selected.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public ReadOnly Property MasBarrieraAttiva() As Integer
        Get
            Return c_bar.GriSelRig
        End Get
    End Property

    ''' <summary>
    ''' Keeps the current drawing options and only replaces the analysis data.
    ''' </summary>
    Public Sub MasImpostaDati(ByVal da As GeoCadutaMassi3D.DatiAnalisi)
        MasImpostaDati(da, m_opzde)
    End Sub

    ''' <summary>
    ''' Both objects are stored as given, replacing the previous ones. The grid, the drawing and the
    ''' report are all rebuilt from them in that order, because drawing and reporting read the grid
    ''' selection that CtrAggiorna sets.
    ''' </summary>
    Public Sub MasImpostaDati(ByVal da As GeoCadutaMassi3D.DatiAnalisi, ByVal opzde As GeoCadutaMassi3DDisegnoCad.OpzioniBarriera)
        ' Elimino i dati precedenti
        m_da = da
        m_opzde = opzde
        ' Aggiorna
        m_eventoff = True
        ' An Integer? declared without a value is Nothing, so CtrAggiorna keeps the grid's current
        ' selection, clamped to the new barrier count.
        Dim ibar As Integer?
        ' m_eventoff is raised around the refill so a selection change inside the grid does not
        ' trigger a second redraw, report and ISDatoCambiato before the data is fully loaded.
        CtrAggiorna(ibar)
        m_eventoff = False
        ' Disegna
        CtrDisegna(True)
        ' Crea relazione
        CreaRelazioneWebCtr()
    End Sub

    ''' <summary>
    ''' Imposta una nuova barriera attiva.
    ''' </summary>
    ''' <param name="ibar">Indice barriera.</param>
    Public Sub MasAttivaBarriera(ByVal ibar As Integer)
        ' With no data, the call is ignored and the grid selection stays as it is.
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub
        ' Aggiorna
        m_eventoff = True
        ' The index is clamped in CtrAggiorna. With 3 barriers, ibar = 7 selects row 2. A negative
        ' index leaves the existing selection unchanged.
        CtrAggiorna(ibar)
        m_eventoff = False
        ' Disegna
        CtrDisegna(True)
        ' Crea relazione
        CreaRelazioneWebCtr()
    End Sub

#End Region


    '######################################################################################################
    ' Variabili locali
    '######################################################################################################

    Private m_eventoff As Boolean

    'Dati dell'analisi
    Private m_da As GeoCadutaMassi3D.DatiAnalisi
    'Opzioni disegno delle barriere
    Private m_opzde As GeoCadutaMassi3DDisegnoCad.OpzioniBarriera
    ''' <summary>
    ''' Stays Nothing until CodiceLingua is set, so a new control starts with Italian headers and
    ''' list items.
    ''' </summary>
    Private m_cl As String

    '######################################################################################################
    ' Costruttore
    '######################################################################################################

    Public Sub New()

        ' Only in the Windows Forms designer is the status check run; at run time it is skipped.
        If System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime Then
            FlightControl.LaunchStatusCheck(Me.GetType, Me, True)
        End If

        ' This call is required by the Windows Form Designer.
        m_eventoff = True
        InitializeComponent()

        ' Inizializza variabili locali
        m_da = Nothing
        ' m_eventoff stays True from InitializeComponent through CtrImposta, so handlers fired
        ' while the controls are built are ignored. With m_da still Nothing, CtrImposta leaves the
        ' grid empty and disabled, and the first CtrDisegna draws nothing.
        m_opzde = New GeoCadutaMassi3DDisegnoCad.OpzioniBarriera

        ' Inizializza il controllo
        CtrImposta()
        ' Aggiorna
        m_eventoff = False
        ' Disegna
        CtrDisegna(True)

    End Sub

    '######################################################################################################
    ' Inizializzazione del controllo
    '######################################################################################################

    ''' <summary>
    ''' Inizializza il controllo ma non assegna i dati.
    ''' </summary>
    Private Sub CtrImposta()

        'BARRIERE

        'Imposta griglia elenco barriere
        c_bar.GriSolaLettura = True
        ' The selected row must stay visible because it decides which barrier is drawn and
        ' reported.
        c_bar.GriMostraSempreSelezione = True
        ' Eight columns are created, indices 0 to 7. Each one is configured below with a title,
        ' tooltip text, width and data type.
        c_bar.GriImposta(0, 8, False)
        ' Each column repeats the same case-insensitive "en" test, so headers follow m_cl at the
        ' time CtrImposta runs.
        If String.Compare(m_cl, "en", True) = 0 Then
            c_bar.GriTitoloColonne(0).Titolo = "Name"
            c_bar.GriTitoloColonne(0).Descrizione = "Barrier's name"
        Else
            c_bar.GriTitoloColonne(0).Titolo = "Nome"
            c_bar.GriTitoloColonne(0).Descrizione = "Nome della barriera"
        End If
        ' Column 0 holds the barrier name as text. Column 1, set up below, also holds text: the
        ' impact count formatted as a string.
        c_bar.GriTitoloColonne(0).Larghezza = 160
        c_bar.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
        If String.Compare(m_cl, "en", True) = 0 Then
            c_bar.GriTitoloColonne(1).Titolo = "n°"
            c_bar.GriTitoloColonne(1).Descrizione = "Number of impacts on the barrier"
        Else
            c_bar.GriTitoloColonne(1).Titolo = "n°"
            c_bar.GriTitoloColonne(1).Descrizione = "Numero di impatti sulla barriera"
        End If
        c_bar.GriTitoloColonne(1).Larghezza = 60
        c_bar.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
        If String.Compare(m_cl, "en", True) = 0 Then
            c_bar.GriTitoloColonne(2).Titolo = "H min"
            c_bar.GriTitoloColonne(2).Descrizione = "Minimum impact height on the barrier"
        Else
            c_bar.GriTitoloColonne(2).Titolo = "H min"
            c_bar.GriTitoloColonne(2).Descrizione = "Altezza minima di impatto sulla barriera"
        End If
        c_bar.GriTitoloColonne(2).Larghezza = 80
        c_bar.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        ' Numeric columns carry the measured quantity and a unit index, so the grid can display
        ' values in a unit with two decimal places.
        c_bar.GriTitoloColonne(2).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_bar.GriTitoloColonne(2).TipoDatoIndiceUnita = 1
        c_bar.GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_bar.GriTitoloColonne(2).TipoDatoOpzioniNumero.Decimali = 2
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
        If String.Compare(m_cl, "en", True) = 0 Then
            c_bar.GriTitoloColonne(4).Titolo = "V min"
            c_bar.GriTitoloColonne(4).Descrizione = "Minimum impact speed on the barrier"
        Else
            c_bar.GriTitoloColonne(4).Titolo = "V min"
            c_bar.GriTitoloColonne(4).Descrizione = "Minima velocità di impatto sulla barriera"
        End If
        c_bar.GriTitoloColonne(4).Larghezza = 80
        c_bar.GriTitoloColonne(4).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        ' The speed columns use unit index 2, while the height and energy columns use index 1.
        c_bar.GriTitoloColonne(4).TipoDatoGrandezza = UMisGrandezza.Velocita
        c_bar.GriTitoloColonne(4).TipoDatoIndiceUnita = 2
        c_bar.GriTitoloColonne(4).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_bar.GriTitoloColonne(4).TipoDatoOpzioniNumero.Decimali = 2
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

        'GRAFICO BARRIERE

        c_tipgra.BeginUpdate()
        ' The list is cleared first because CtrImposta runs again on every CodiceLingua change;
        ' otherwise the entries would pile up.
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
        ' Index 3 ("All"/"Tutte") is the default. In DisegnaDati it draws the height, speed and
        ' energy charts side by side. The resulting SelectedIndexChanged is ignored while
        ' m_eventoff is set or no data is loaded.
        c_tipgra.SelectedIndex = 3
        c_tipgra.EndUpdate()

        ' Aggiorna
        CtrAggiorna(0)

    End Sub

    ''' <summary>
    ''' Aggiorna il controllo a seconda dei dati contenuti nella classe della sezione.
    ''' </summary>
    Private Sub CtrAggiorna(ByVal bsel As Integer?)

        ' Se non ho dati resetto
        If m_da Is Nothing OrElse m_da.DatiBarriere Is Nothing Then
            ' With no data, the grid is emptied and disabled. Drawing and reporting then find no
            ' valid selection and produce nothing.
            c_bar.Enabled = False
            c_bar.GriNumRig = 0
            Exit Sub
        End If
        ' Abilita
        c_bar.Enabled = True

        ' Recupera la barriera
        Dim ib As Integer
        If bsel Is Nothing Then
            ' Nothing means keep whatever row is currently selected. A value forces that row,
            ' after the clamping below.
            ib = c_bar.GriSelRig
        Else
            ib = bsel
        End If

        ' Imposta il numero di barriere
        c_bar.GriNumRig = m_da.DatiBarriere.NumeroBarriere
        For i As Integer = 0 To m_da.DatiBarriere.NumeroBarriere - 1
            ' Even rows, such as the 1st, 3rd and 5th as shown, get a lavender background with
            ' black text. Odd rows fall back to the grid's default colours.
            If i Mod 2 = 0 Then
                c_bar.GriTitoloRighe(i).UsaColoriCelle = True
                c_bar.GriTitoloRighe(i).ColTestoCelle = System.Drawing.Color.Black
                c_bar.GriTitoloRighe(i).ColSfondoCelle = System.Drawing.Color.Lavender
            Else
                c_bar.GriTitoloRighe(i).UsaColoriCelle = False
            End If
            ' Row titles are 1-based, so barrier index 0 shows as "1". The Italian row description
            ' is used for both languages.
            c_bar.GriTitoloRighe(i).Titolo = (i + 1).ToString
            c_bar.GriTitoloRighe(i).Descrizione = String.Format("Barriera {0}", i + 1)
            c_bar.GriValoreStringa(i, 0) = m_da.OriBarriera(i).Nome
            ' The impact count is the value returned by DatiBarriere's default indexer for barrier
            ' i, written as text.
            c_bar.GriValoreStringa(i, 1) = String.Format("{0}", m_da.DatiBarriere(i))
            c_bar.GriValoreNumero(i, 2) = m_da.DatiBarriere.MinHim(i)
            c_bar.GriValoreNumero(i, 3) = m_da.DatiBarriere.MaxHim(i)
            c_bar.GriValoreNumero(i, 4) = m_da.DatiBarriere.MinVtr(i)
            c_bar.GriValoreNumero(i, 5) = m_da.DatiBarriere.MaxVtr(i)
            c_bar.GriValoreNumero(i, 6) = m_da.DatiBarriere.MinEcin(i)
            c_bar.GriValoreNumero(i, 7) = m_da.DatiBarriere.MaxEcin(i)
        Next
        ' Clamps the requested row. With 4 rows, ib = 9 activates row 3 and ib = 2 activates row
        ' 2. A negative ib, or an empty grid, activates nothing.
        If ib > c_bar.GriNumRig - 1 AndAlso c_bar.GriNumRig > 0 Then
            c_bar.GriAttivaRiga(c_bar.GriNumRig - 1)
        ElseIf Not ib < 0 AndAlso ib < c_bar.GriNumRig Then
            c_bar.GriAttivaRiga(ib)
        End If

    End Sub

    ''' <summary>
    ''' Aggiorna la lingua nel controllo.
    ''' </summary>
    Private Sub CtrAggiornaLingua(ByVal forza As Boolean)
        ' Without forza, a non-English code leaves the current control texts as they are. With
        ' forza, the Italian texts are written explicitly.
        If String.Compare(m_cl, "en", True) = 0 Then
            CtrAggiornaLinguaEn()
        ElseIf forza Then
            CtrAggiornaLinguaIt()
        End If
    End Sub

    Private Sub CtrAggiornaLinguaIt()

        ' Sets the Italian captions for the list label, the chart tab and its CAD buttons, and the
        ' table tab. CtrAggiornaLinguaEn sets the same controls, so the two must be kept in step.
        Label1.Text = "Elenco delle barriere"

        c_tab0_0.Text = "Grafici"
        c_cmcad_ott.Text = "Ottimizza"
        c_cmcad_espjpg.Text = "Salva JPG"
        c_cmcad_appjpg.Text = "Copia JPG"
        c_cmcad_espdxf.Text = "Salva DXF"


        c_tab0_1.Text = "Tabelle"

    End Sub

    Private Sub CtrAggiornaLinguaEn()

        ' The English counterpart of CtrAggiornaLinguaIt: the same controls in the same order.
        Label1.Text = "Barriers list"

        c_tab0_0.Text = "Charts"
        c_cmcad_ott.Text = "Zoom All"
        c_cmcad_espjpg.Text = "Save as JPG"
        c_cmcad_appjpg.Text = "Copy JPG"
        c_cmcad_espdxf.Text = "Save as DXF"

        c_tab0_1.Text = "Tables"

    End Sub

    ''' <summary>
    ''' Disegna le barriere e l'intero stato del controllo.
    ''' </summary>
    ''' <param name="ott">Se <c>true</c> ottimizza la vista.</param>
    Private Sub CtrDisegna(ByVal ott As Boolean)

        ' Drawing is suspended and all layers and styles are cleared first, so each redraw starts
        ' from an empty drawing instead of adding to the previous one.
        c_cad.CadSospendiDisegno = True
        c_cad.CadSvuotaLivelliEStili()
        Try
            DisegnaDati(c_cad)
            If ott Then
                ' Only callers passing True re-fit the view. The numeric-option handlers pass
                ' False, so the user's zoom survives when only text or line sizes change.
                c_cad.CadVistaOttimizza()
            End If
        Catch ex As System.Exception
            ' On any drawing error, the partial drawing is discarded and the exception message is
            ' shown as centred text on an "Errore" layer at the origin, then fitted to the view.
            c_cad.CadSvuotaLivelliEStili()
            c_cad.CadLivelli.Crea("Errore", True)
            c_cad.CadDisegnaTesto(G2dPunto.Zero, ex.Message, 0, G2d.Allineamento.Centrato, Drawing.Color.Black)
            c_cad.CadVistaOttimizza()
        End Try
        ' Drawing resumes after both the normal and the error path, since the Catch handles every
        ' System.Exception.
        c_cad.CadSospendiDisegno = False

    End Sub

    ''' <summary>
    ''' Disegna le barriere.
    ''' </summary>
    ''' <param name="dis">Disegno.</param>
    Private Sub DisegnaDati(ByVal dis As ICadDisegno)

        ' Nothing is drawn without data, and nothing is drawn for an invalid grid selection.
        ' CtrDisegna then shows an empty view.
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub

        ' Recupera le impostazioni del grafico

        Dim ibar As Integer = c_bar.GriSelRig
        If ibar < 0 Then Exit Sub
        If ibar > m_da.DatiBarriere.NumeroBarriere - 1 Then Exit Sub

        ' The combo index is mapped to a flag set. Index 3 combines all three flags; an unexpected
        ' index leaves Nulla, so no chart is drawn.
        Dim oggra As GeoCadutaMassi2D.DatiMoto
        oggra = GeoCadutaMassi2D.DatiMoto.Nulla
        Select Case c_tipgra.SelectedIndex
            Case 0
                oggra = GeoCadutaMassi2D.DatiMoto.Energia
            Case 1
                oggra = GeoCadutaMassi2D.DatiMoto.Velocita
            Case 2
                oggra = GeoCadutaMassi2D.DatiMoto.Altezza
            Case 3
                oggra = GeoCadutaMassi2D.DatiMoto.Altezza Or GeoCadutaMassi2D.DatiMoto.Velocita Or GeoCadutaMassi2D.DatiMoto.Energia
        End Select
        ' Imposta opzioni di disegno
        m_opzde.OpzTesto.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        ' Decimals cannot go below 0, and both size coefficients cannot go below 0.01, whatever
        ' the numeric controls hold.
        m_opzde.OpzTesto.OpzioniNumero.Decimali = Math.Max(Convert.ToInt32(c_ncs.Value), 0)
        m_opzde.CoefficienteTesti = Math.Max(Convert.ToDouble(c_coetes.Value), 0.01)
        m_opzde.CoefficienteLinee = Math.Max(Convert.ToDouble(c_coelin.Value), 0.01)
        ' The prefix includes the barrier index, for example "StaBar2" for the third barrier.
        m_opzde.Prefisso = String.Format("StaBar{0}", ibar)
        ' Each chart occupies 400 by 400 units starting at (0, 0).
        m_opzde.Dimensioni = New G2dVettore(400, 400)
        m_opzde.Origine = New G2dPunto(0, 0)
        ' Disegna il grafico dell'altezza
        If (oggra And GeoCadutaMassi2D.DatiMoto.Altezza) = GeoCadutaMassi2D.DatiMoto.Altezza Then
            ' The selection flags come from GeoCadutaMassi2D.DatiMoto, but the chart type passed
            ' to the drawing routine is the GeoCadutaMassi3D enum.
            m_opzde.TipoGrafico = GeoCadutaMassi3D.DatiMoto.Altezza
            GeoCadutaMassi3DDisegnoCad.DisegnaGraficoBarriera(m_da, ibar, dis, m_opzde)
            m_opzde.Origine = m_opzde.Origine.Traslato(1.25 * m_opzde.Dimensioni.u, 0)
        End If
        ' Disegna il grafico della velocità
        If (oggra And GeoCadutaMassi2D.DatiMoto.Velocita) = GeoCadutaMassi2D.DatiMoto.Velocita Then
            m_opzde.TipoGrafico = GeoCadutaMassi3D.DatiMoto.Velocita
            GeoCadutaMassi3DDisegnoCad.DisegnaGraficoBarriera(m_da, ibar, dis, m_opzde)
            m_opzde.Origine = m_opzde.Origine.Traslato(1.25 * m_opzde.Dimensioni.u, 0)
        End If
        ' Disegna il grafico dell'energia
        If (oggra And GeoCadutaMassi2D.DatiMoto.Energia) = GeoCadutaMassi2D.DatiMoto.Energia Then
            m_opzde.TipoGrafico = GeoCadutaMassi3D.DatiMoto.Energia
            GeoCadutaMassi3DDisegnoCad.DisegnaGraficoBarriera(m_da, ibar, dis, m_opzde)
            m_opzde.Origine = m_opzde.Origine.Traslato(1.25 * m_opzde.Dimensioni.u, 0)
        End If

    End Sub

    '######################################################################################################
    ' Relazioni
    '######################################################################################################


    ''' <summary>
    ''' Crea la relazione di verifica e la carica nel web browser.
    ''' </summary>
    Private Sub CreaRelazioneWebCtr()

        ' Builds the report for the current selection and loads it into the browser. When there is
        ' nothing to report, the browser is blanked instead.
        Dim rel As RelRelazione
        rel = CreaRelazioneVerifica()
        If rel Is Nothing Then
            ' Resetta la retazione
            c_web.Stop()
            Application.DoEvents()
            System.Threading.Thread.Sleep(100)
            Try
                ' Setting AllowNavigation can throw depending on the browser state. Errors are
                ' swallowed so that blanking still goes ahead.
                c_web.AllowNavigation = True
            Catch ex As Exception
            End Try
            c_web.Navigate(New System.Uri("about:blank"))
            Exit Sub
        End If
        Try
            ' Navigation and drop are re-enabled just before loading the report.
            ' c_web_DocumentCompleted disables them again once the page is shown.
            c_web.AllowNavigation = True
            c_web.AllowWebBrowserDrop = True
        Catch ex As System.Exception
        End Try
        App.RelApriWebCtr(rel, c_web)

    End Sub

    ''' <summary>
    ''' Crea la relazione di verifica delle barriere.
    ''' </summary>
    ''' <returns>La relazione.</returns>
    Private Function CreaRelazioneVerifica() As RelRelazione
        ' Returns Nothing only when there is no data. An invalid selection still gives a report,
        ' namely the summary of all barriers.
        If m_da Is Nothing Then Return Nothing
        If m_da.DatiBarriere Is Nothing Then Return Nothing
        ' BARRIERA
        Dim ib As Integer
        ib = c_bar.GriSelRig
        Dim nb As String
        ' With no valid selected row, the report is the statistics summary for every barrier,
        ' under a fixed Italian heading.
        If ib < 0 OrElse ib > m_da.DatiBarriere.NumeroBarriere - 1 Then
            ' RIASSUNTO DELLE ANALISI
            Dim rel As New RelRelazione
            Dim opz As New GeoCadutaMassi3DRelazione.OpzRelazione(rel)
            ' Units used in the report: these indices are fixed here and repeated for the
            ' single-barrier report below.
            opz.UMSistema.IndiceUnita(UMis.Dimensione.Lunghezza) = 1
            opz.UMSistema.IndiceUnita(UMis.Dimensione.Energia) = 2
            opz.UMSistema.IndiceUnita(UMis.Dimensione.Velocita) = 1
            opz.UMSistema.IndiceUnita(UMis.Dimensione.Forza) = 6
            Dim pa As New RelEParagrafo(rel)
            pa.Inserisci("Riassunto analisi barriere")
            GeoCadutaMassi3DRelazione.RelazioneStatisticaBarriere(opz, m_da)
            ' Completa
            Return rel
        End If
        ' The heading name falls back to a 1-based label when the barrier has no name; for
        ' example, index 2 becomes "Barrier 3" or "Barriera 3". A barrier whose type is Nullo gets
        ' a disabled marker appended.
        nb = m_da.OriBarriera(ib).Nome
        If String.Compare(m_cl, "en", True) = 0 Then
            If String.IsNullOrEmpty(nb) Then
                nb = String.Format("Barrier {0}", ib + 1)
            End If
            If m_da.OriBarriera(ib).Tipologia.Tipo = GeoCadutaMassi3D.TipoBarriera.Nullo Then
                nb += " - DISABLED"
            End If
        Else
            If String.IsNullOrEmpty(nb) Then
                nb = String.Format("Barriera {0}", ib + 1)
            End If
            If m_da.OriBarriera(ib).Tipologia.Tipo = GeoCadutaMassi3D.TipoBarriera.Nullo Then
                nb += " - DISATTIVA"
            End If
        End If
        ' STATISTICA DELL'ANALISI
        Dim rel2 As New RelRelazione
        Dim opz2 As New GeoCadutaMassi3DRelazione.OpzRelazione(rel2)
        opz2.UMSistema.IndiceUnita(UMis.Dimensione.Lunghezza) = 1
        opz2.UMSistema.IndiceUnita(UMis.Dimensione.Energia) = 2
        opz2.UMSistema.IndiceUnita(UMis.Dimensione.Velocita) = 1
        opz2.UMSistema.IndiceUnita(UMis.Dimensione.Forza) = 6
        ' Titolo
        Dim pa2 As New RelEParagrafo(rel2)
        If String.Compare(m_cl, "en", True) = 0 Then
            pa2.Inserisci("Summary table of statistical analysis - ")
        Else
            pa2.Inserisci("Tabella riassuntiva analisi statistica - ")
        End If
        ' The title is written as two insertions into the same paragraph: the fixed text, then the
        ' barrier name.
        pa2.Inserisci(nb)
        'Verifica statistica
        GeoCadutaMassi3DRelazione.RelazioneStatisticaBarriera(opz2, m_da, ib)
        ' VERIFICA BARRIERA
        If m_da.OriBarriera(ib).Verifica <> GeoCadutaMassi3D.VerificaBarriera.Nessuna Then
            ' Titolo
            pa2 = New RelEParagrafo(rel2)
            pa2.Inserisci("Verifica barriera - ")
            pa2.Inserisci(nb)
            ' Verifica
            GeoCadutaMassi3DRelazione.RelazioneVerificaBarriera(opz2, m_da, ib, m_da.OriOpzioni.BarriereFs)
        End If
        ' The statistics and any verification are written into rel2 through opz2, so the returned
        ' report holds both sections.
        Return rel2
    End Function

    '######################################################################################################
    ' Segnalazione
    '######################################################################################################

    Private Sub SegnalaDatoCambiato()
        ' Calls each subscribed handler in turn with this control as sender and empty arguments,
        ' as RaiseEvent would. With no subscribers it returns at once.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        Dim d As ISDatoCambiatoEventHandler
        For Each d In ISDatoCambiatoEvent.GetInvocationList
            d(Me, EventArgs.Empty)
        Next
    End Sub

    '######################################################################################################
    ' Ridefinizione
    '######################################################################################################

    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        ' When the control becomes visible, a one-shot 500 ms timer is started unless one is
        ' already pending. The tick then rebuilds the report once the browser can show it.
        MyBase.OnVisibleChanged(e)
        If c_tim.Enabled Then Exit Sub
        If Me.Visible Then
            c_tim.Interval = 500
            c_tim.Enabled = True
        End If
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ' The CAD view is re-fitted on every resize, so the charts always fill the new area.
        c_cad.CadVistaOttimizza()
    End Sub

    '######################################################################################################
    ' Gestione eventi dei controlli
    '######################################################################################################

    Private Sub c_tim_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tim.Tick
        ' While m_eventoff is set, the tick returns before disabling the timer, so the report is
        ' retried on the next tick instead of being dropped.
        If m_eventoff Then Exit Sub
        ' A disposed browser is not touched. The timer is still switched off so it fires only
        ' once.
        If Not c_web.IsDisposed Then
            CreaRelazioneWebCtr()
        End If
        c_tim.Enabled = False
    End Sub

    Private Sub c_web_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles c_web.DocumentCompleted
        Try
            ' Blocks further navigation and drag-and-drop once a page has loaded.
            ' CreaRelazioneWebCtr re-enables both before each new load, and failures are ignored.
            c_web.AllowNavigation = False
            c_web.AllowWebBrowserDrop = False
        Catch ex As System.Exception
        End Try
    End Sub

#Region " Barriere "

    ''' <summary>
    ''' A user selection redraws and re-fits the charts for the new barrier, rebuilds the report and
    ''' notifies ISDatoCambiato subscribers. While the code itself changes the selection, m_eventoff
    ''' suppresses all three.
    ''' </summary>
    Private Sub c_bar_ISGriSelectedIndexChanged(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_bar.ISGriSelectedIndexChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub
        ' Disegna
        CtrDisegna(True)
        ' Relaziona
        CreaRelazioneWebCtr()
        ' Segnala cambio di dati
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Changing the number of decimals redraws without re-fitting, so the current zoom is kept.
    ''' </summary>
    Private Sub c_ncs_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ncs.ValueChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub
        ' Disegna
        CtrDisegna(False)
    End Sub

    ''' <summary>
    ''' Changing the text coefficient redraws without re-fitting the view. Values below 0.01 are
    ''' raised to 0.01 in DisegnaDati.
    ''' </summary>
    Private Sub c_coetes_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_coetes.ValueChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub
        ' Disegna
        CtrDisegna(False)
    End Sub

    ''' <summary>
    ''' Changing the line coefficient redraws without re-fitting the view, with the same 0.01 lower
    ''' bound.
    ''' </summary>
    Private Sub c_coelin_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_coelin.ValueChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub
        ' Disegna
        CtrDisegna(False)
    End Sub

    ''' <summary>
    ''' The chart type changes how many charts are drawn side by side, so the view is re-fitted.
    ''' </summary>
    Private Sub c_tipgra_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tipgra.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub
        ' Disegna
        CtrDisegna(True)
    End Sub

    ''' <summary>
    ''' Only re-fits the view; the drawing itself is not rebuilt.
    ''' </summary>
    Private Sub c_cmcad_ott_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_ott.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub
        ' Disegna
        c_cad.CadVistaOttimizza()
    End Sub

    ''' <summary>
    ''' Exports the current drawing as a JPEG. The save dialog opens in the user's documents folder
    ''' with "grafici" as the suggested name, and the export goes ahead only when that call returns
    ''' True.
    ''' </summary>
    Private Sub c_cmcad_espjpg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_espjpg.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub
        Dim s As String = String.Empty
        Dim res As Boolean = App.ImpostaSalvaJpg(c_sfd, Environment.GetFolderPath(Environment.SpecialFolder.Personal), "grafici", s)
        If Not res Then Exit Sub
        Try
            ' The bitmap is disposed by Using once saved. Any creation or save error is shown in a
            ' message box instead of being raised.
            Using bmp As System.Drawing.Bitmap = c_cad.CadImmagineBitmap(1000, True)
                bmp.Save(s, System.Drawing.Imaging.ImageFormat.Jpeg)
            End Using
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the current drawing to the clipboard as a bitmap, stored under its own type as the
    ''' data format.
    ''' </summary>
    Private Sub c_cmcad_appjpg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_appjpg.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub
        Try
            Dim bmp As System.Drawing.Bitmap = c_cad.CadImmagineBitmap(1000, True)
            Dim dat As New Windows.Forms.DataObject
            dat.SetData(bmp.GetType, bmp)
            ' True keeps the image on the clipboard after the application exits. Failures are
            ' shown to the user.
            Windows.Forms.Clipboard.SetDataObject(dat, True)
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Exports the drawing as DXF to the chosen path, with the same dialog setup as the JPEG
    ''' export.
    ''' </summary>
    Private Sub c_cmcad_espdxf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_espdxf.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiBarriere Is Nothing Then Exit Sub
        Dim s As String = String.Empty
        Dim res As Boolean = App.ImpostaSalvaDXF(c_sfd, Environment.GetFolderPath(Environment.SpecialFolder.Personal), "grafici", s)
        If Not res Then Exit Sub
        Try
            Dim op As New Cad.OpzEsportaDxf
            ' EsportaRetini is set to False for this export. Errors from the export are shown in a
            ' message box.
            op.EsportaRetini = False
            c_cad.CadEsportaDxf(s, op)
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

End Class
