' A WinForms user control that shows the results of a 3D rockfall analysis. It lists each
' simulated trajectory in one grid and the events of the selected trajectory in a second grid, and
' it draws that trajectory on a CAD canvas. MasImpostaDati or MasAttivaTraiettoria fill the grids
' through CtrAggiorna, which chains into CtrAggiornaDati. CtrDisegna then redraws the canvas
' through DisegnaDati, which reads the current drawing options from the side controls. The
' m_eventoff flag is raised around each programmatic update so that control handlers firing
' meanwhile return early. Only a user selection in the trajectory grid raises ISDatoCambiato.
Option Explicit On

Imports System.ComponentModel
Imports MideVan.Cad

<DefaultEvent("ISDatoCambiato")>
Partial Public Class CtrMas3Traiettorie

    'Dati
    Private m_cl As String              'Codice della lingua
    ''' <summary>
    ''' While True, every control event handler below exits at once. It is set around programmatic
    ''' updates so that filling grids or combos does not trigger redraws or raise ISDatoCambiato.
    ''' </summary>
    Private m_eventoff As Boolean
    ''' <summary>
    ''' Analysis results shown by the control. It stays Nothing until MasImpostaDati is called, and
    ''' every method checks it and its DatiTraiettorie before reading.
    ''' </summary>
    Private m_da As GeoCadutaMassi3D.DatiAnalisi
    ''' <summary>
    ''' Drawing options handed to the trajectory drawing routine. DisegnaDati overwrites its text,
    ''' scale, chart and line settings from the UI on every redraw.
    ''' </summary>
    Private m_opzd As GeoCadutaMassi3DDisegnoCad.OpzioniTraiettoria

#Region "Component Designer"
    Public Sub New()
        ' At design time it calls FlightControl.LaunchStatusCheck, passing this control's type and
        ' instance.
        If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then FlightControl.LaunchStatusCheck(Me.GetType, Me, True)
        ' Raised before InitializeComponent so that handlers fired by designer initialization and
        ' by CtrImposta, such as the chart combo getting SelectedIndex 3, return without drawing.
        m_eventoff = True

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Inizializza le variabili
        m_da = Nothing
        m_opzd = New GeoCadutaMassi3DDisegnoCad.OpzioniTraiettoria
        ' Unit indices per dimension for the drawing. The grid columns set up in CtrImposta use
        ' the same numbers for distance (1), speed (2) and energy (1). Passing a different options
        ' object to MasImpostaDati replaces these settings.
        m_opzd.UMSistema.IndiceUnita(UMis.Dimensione.Lunghezza) = 1
        m_opzd.UMSistema.IndiceUnita(UMis.Dimensione.Velocita) = 2
        m_opzd.UMSistema.IndiceUnita(UMis.Dimensione.Energia) = 1

        ' Add any initialization after the call to InitializeComponent().
        CtrImposta()

        ' Events are re-enabled only after setup. The first draw then runs with m_da still
        ' Nothing, so DisegnaDati draws nothing and the canvas is simply cleared.
        m_eventoff = False
        CtrDisegna(True)

    End Sub
#End Region

    'EVENTI ESTERNI
    Public Event ISDatoCambiato As ISDatoCambiatoEventHandler
    ''' <summary>
    ''' Explicit delegate for ISDatoCambiato. SegnalaDatoCambiato casts each invocation-list entry
    ''' back to this type.
    ''' </summary>
    Public Delegate Sub ISDatoCambiatoEventHandler(ByVal sender As Object, ByVal e As EventArgs)

#Region "Proprietà"
    ''' <summary>
    ''' Language code compared case-insensitively with "en". Any other value, including Nothing,
    ''' selects Italian. Setting it rebuilds the grid columns and the chart combo, calls
    ''' CtrAggiorna(0) so the first trajectory becomes selected again, and reapplies the label and
    ''' tooltip texts.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property CodiceLingua As String
        Get
            Return m_cl
        End Get
        Set(value As String)
            m_cl = value
            CtrImposta()
            CtrAggiornaLingua(True)
        End Set
    End Property

    ''' <summary>
    ''' The analysis data last passed to MasImpostaDati, or Nothing.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property MasDati As GeoCadutaMassi3D.DatiAnalisi
        Get
            Return m_da
        End Get
    End Property

    ''' <summary>
    ''' The drawing options in use. After a redraw they hold the values DisegnaDati copied from the
    ''' side controls.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property MasOpzioniDisegno As GeoCadutaMassi3DDisegnoCad.OpzioniTraiettoria
        Get
            Return m_opzd
        End Get
    End Property

    ''' <summary>
    ''' Zero-based index of the row selected in the trajectory grid. DisegnaDati treats a negative
    ''' value as "no selection".
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property MasTraiettoriaAttiva As Integer
        Get
            Return c_tra.GriSelRig
        End Get
    End Property
#End Region

    'Imposta i dati
    Public Sub MasImpostaDati(ByVal da As GeoCadutaMassi3D.DatiAnalisi)
        ' Single-argument form that keeps the current drawing options, so the unit indices set in
        ' the constructor stay in effect.
        MasImpostaDati(da, m_opzd)
    End Sub

    'Imposta i dati
    Public Sub MasImpostaDati(ByVal da As GeoCadutaMassi3D.DatiAnalisi, ByVal opzd As GeoCadutaMassi3DDisegnoCad.OpzioniTraiettoria)
        ' Both references are replaced before the grids are rebuilt. Passing Nothing for da
        ' empties and disables both grids and leaves a blank canvas.
        m_da = da
        m_opzd = opzd

        ' CtrAggiorna(Nothing) keeps the previously selected row index and clamps it to the new
        ' trajectory count. Any selection notification raised by the grid during this update
        ' returns early, so ISDatoCambiato is not raised.
        m_eventoff = True
        CtrAggiorna(Nothing)
        m_eventoff = False

        ' Redraws and refits the view to the newly loaded trajectory.
        CtrDisegna(True)

    End Sub

    'Attiva traiettoria
    Public Sub MasAttivaTraiettoria(ByVal itr As Integer)
        ' Without data the call is ignored, and neither the grid nor the drawing changes.
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiTraiettorie Is Nothing Then Exit Sub

        m_eventoff = True
        ' The index goes through CtrAggiorna's clamping. With 4 trajectories, itr = 10 selects row
        ' 3, and a negative itr leaves the grid's current selection as it is.
        CtrAggiorna(itr)
        m_eventoff = False

        CtrDisegna(True)

    End Sub

    'Imposta i controlli
    Private Sub CtrImposta()

        'Lista delle traiettorie
        '----------------------------
        c_tra.GriSolaLettura = True
        ' Configures the trajectory grid with nine columns: origin name, event count, stop reason,
        ' diameter, mass, total time, maximum distance, maximum speed and maximum energy. Numeric
        ' columns store raw values and carry a quantity, a unit index and two-digit
        ' significant-figure rounding for display.
        c_tra.GriMostraSempreSelezione = True
        ' The second argument matches the nine columns, indices 0 to 8, configured below. Rows are
        ' added later by CtrAggiorna through GriNumRig.
        c_tra.GriImposta(0, 9, False)
        'Titolo delle colonne
        c_tra.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
        ' Each column title and tooltip is chosen by the same case-insensitive "en" test used
        ' throughout. Any other code falls back to Italian.
        If String.Compare(m_cl, "en", True) = 0 Then
            c_tra.GriTitoloColonne(0).Titolo = "Origin"
            c_tra.GriTitoloColonne(0).Descrizione = "Nome of the source detachment niche"
        Else
            c_tra.GriTitoloColonne(0).Titolo = "Origine"
            c_tra.GriTitoloColonne(0).Descrizione = "Nome della zona di disgaggio di origine"
        End If
        c_tra.GriTitoloColonne(0).Larghezza = 120
        c_tra.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
        If String.Compare(m_cl, "en", True) = 0 Then
            c_tra.GriTitoloColonne(1).Titolo = "n°"
            c_tra.GriTitoloColonne(1).Descrizione = "Number of events"
        Else
            c_tra.GriTitoloColonne(1).Titolo = "n°"
            c_tra.GriTitoloColonne(1).Descrizione = "Numero di eventi"
        End If
        c_tra.GriTitoloColonne(1).Larghezza = 40
        c_tra.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
        If String.Compare(m_cl, "en", True) = 0 Then
            c_tra.GriTitoloColonne(2).Titolo = "Stop"
            c_tra.GriTitoloColonne(2).Descrizione = "Stop reason"
        Else
            c_tra.GriTitoloColonne(2).Titolo = "Stop"
            c_tra.GriTitoloColonne(2).Descrizione = "Motivo di arresto del masso"
        End If
        c_tra.GriTitoloColonne(2).Larghezza = 120
        c_tra.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
        If String.Compare(m_cl, "en", True) = 0 Then
            c_tra.GriTitoloColonne(3).Titolo = "Dm"
            c_tra.GriTitoloColonne(3).Descrizione = "Block's diameter"
        Else
            c_tra.GriTitoloColonne(3).Titolo = "Dm"
            c_tra.GriTitoloColonne(3).Descrizione = "Diametro del masso"
        End If
        c_tra.GriTitoloColonne(3).Larghezza = 80
        c_tra.GriTitoloColonne(3).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_tra.GriTitoloColonne(3).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        ' The diameter column uses unit index 0, while the maximum-distance column below uses 1.
        ' Both are lengths, so the two columns can display in different units.
        c_tra.GriTitoloColonne(3).TipoDatoIndiceUnita = 0
        c_tra.GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_tra.GriTitoloColonne(3).TipoDatoOpzioniNumero.Decimali = 2
        If String.Compare(m_cl, "en", True) = 0 Then
            c_tra.GriTitoloColonne(4).Titolo = "Mm"
            c_tra.GriTitoloColonne(4).Descrizione = "Block's mass"
        Else
            c_tra.GriTitoloColonne(4).Titolo = "Mm"
            c_tra.GriTitoloColonne(4).Descrizione = "Massa del masso"
        End If
        c_tra.GriTitoloColonne(4).Larghezza = 80
        c_tra.GriTitoloColonne(4).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_tra.GriTitoloColonne(4).TipoDatoGrandezza = UMisGrandezza.Massa
        c_tra.GriTitoloColonne(4).TipoDatoIndiceUnita = 0
        c_tra.GriTitoloColonne(4).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_tra.GriTitoloColonne(4).TipoDatoOpzioniNumero.Decimali = 2
        If String.Compare(m_cl, "en", True) = 0 Then
            c_tra.GriTitoloColonne(5).Titolo = "T"
            c_tra.GriTitoloColonne(5).Descrizione = "Total falling time"
        Else
            c_tra.GriTitoloColonne(5).Titolo = "T"
            c_tra.GriTitoloColonne(5).Descrizione = "Tempo totale di caduta"
        End If
        c_tra.GriTitoloColonne(5).Larghezza = 80
        c_tra.GriTitoloColonne(5).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_tra.GriTitoloColonne(5).TipoDatoGrandezza = UMisGrandezza.Tempo
        c_tra.GriTitoloColonne(5).TipoDatoIndiceUnita = 0
        c_tra.GriTitoloColonne(5).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_tra.GriTitoloColonne(5).TipoDatoOpzioniNumero.Decimali = 2
        If String.Compare(m_cl, "en", True) = 0 Then
            c_tra.GriTitoloColonne(6).Titolo = "D"
            c_tra.GriTitoloColonne(6).Descrizione = "Maximum distance from the origin"
        Else
            c_tra.GriTitoloColonne(6).Titolo = "D"
            c_tra.GriTitoloColonne(6).Descrizione = "Massima distanza dall'origine"
        End If
        c_tra.GriTitoloColonne(6).Larghezza = 80
        c_tra.GriTitoloColonne(6).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_tra.GriTitoloColonne(6).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        ' Index 1 matches the length index the constructor sets for the drawing options, as speed
        ' (2) and energy (1) below also match.
        c_tra.GriTitoloColonne(6).TipoDatoIndiceUnita = 1
        c_tra.GriTitoloColonne(6).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_tra.GriTitoloColonne(6).TipoDatoOpzioniNumero.Decimali = 2
        If String.Compare(m_cl, "en", True) = 0 Then
            c_tra.GriTitoloColonne(7).Titolo = "V"
            c_tra.GriTitoloColonne(7).Descrizione = "Maximum speed reached"
        Else
            c_tra.GriTitoloColonne(7).Titolo = "V"
            c_tra.GriTitoloColonne(7).Descrizione = "Massima velocità raggiunta"
        End If
        c_tra.GriTitoloColonne(7).Larghezza = 80
        c_tra.GriTitoloColonne(7).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_tra.GriTitoloColonne(7).TipoDatoGrandezza = UMisGrandezza.Velocita
        c_tra.GriTitoloColonne(7).TipoDatoIndiceUnita = 2
        c_tra.GriTitoloColonne(7).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_tra.GriTitoloColonne(7).TipoDatoOpzioniNumero.Decimali = 2
        If String.Compare(m_cl, "en", True) = 0 Then
            c_tra.GriTitoloColonne(8).Titolo = "E"
            c_tra.GriTitoloColonne(8).Descrizione = "Maximum translational energy reached"
        Else
            c_tra.GriTitoloColonne(8).Titolo = "E"
            c_tra.GriTitoloColonne(8).Descrizione = "Massima energia traslazionale raggiunta"
        End If
        c_tra.GriTitoloColonne(8).Larghezza = 80
        c_tra.GriTitoloColonne(8).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_tra.GriTitoloColonne(8).TipoDatoGrandezza = UMisGrandezza.Energia
        c_tra.GriTitoloColonne(8).TipoDatoIndiceUnita = 1
        c_tra.GriTitoloColonne(8).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_tra.GriTitoloColonne(8).TipoDatoOpzioniNumero.Decimali = 2

        'Lista dei dati
        '----------------------------
        c_dat.GriSolaLettura = True
        ' Configures the event grid with ten columns: time, element hit, speed and translational
        ' energy before and after, the normal and tangential restitution coefficients, roughness,
        ' and friction angle.
        c_dat.GriMostraSempreSelezione = True
        ' Ten columns, indices 0 to 9, with rows filled per event by CtrAggiornaDati.
        c_dat.GriImposta(0, 10, False)
        'Titolo delle colonne
        If String.Compare(m_cl, "en", True) = 0 Then
            c_dat.GriTitoloColonne(0).Titolo = "T"
            c_dat.GriTitoloColonne(0).Descrizione = "Instant of the event"
        Else
            c_dat.GriTitoloColonne(0).Titolo = "T"
            c_dat.GriTitoloColonne(0).Descrizione = "Istante dell'evento"
        End If
        c_dat.GriTitoloColonne(0).Larghezza = 80
        c_dat.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_dat.GriTitoloColonne(0).TipoDatoGrandezza = UMisGrandezza.Tempo
        c_dat.GriTitoloColonne(0).TipoDatoIndiceUnita = 0
        c_dat.GriTitoloColonne(0).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_dat.GriTitoloColonne(0).TipoDatoOpzioniNumero.Decimali = 2
        c_dat.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
        If String.Compare(m_cl, "en", True) = 0 Then
            c_dat.GriTitoloColonne(1).Titolo = "Ele"
            c_dat.GriTitoloColonne(1).Descrizione = "Element for which the event is generated"
        Else
            c_dat.GriTitoloColonne(1).Titolo = "Ele"
            c_dat.GriTitoloColonne(1).Descrizione = "Elemento con cui si genera l'evento"
        End If
        c_dat.GriTitoloColonne(1).Larghezza = 120
        c_dat.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
        If String.Compare(m_cl, "en", True) = 0 Then
            c_dat.GriTitoloColonne(2).Titolo = "Vbef"
            c_dat.GriTitoloColonne(2).Descrizione = "Speed immediately before the event"
        Else
            c_dat.GriTitoloColonne(2).Titolo = "Vpre"
            c_dat.GriTitoloColonne(2).Descrizione = "Velocità immediatamente precedente all'evento"
        End If
        c_dat.GriTitoloColonne(2).Larghezza = 80
        c_dat.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_dat.GriTitoloColonne(2).TipoDatoGrandezza = UMisGrandezza.Velocita
        c_dat.GriTitoloColonne(2).TipoDatoIndiceUnita = 2
        c_dat.GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_dat.GriTitoloColonne(2).TipoDatoOpzioniNumero.Decimali = 2
        If String.Compare(m_cl, "en", True) = 0 Then
            c_dat.GriTitoloColonne(3).Titolo = "Vaft"
            c_dat.GriTitoloColonne(3).Descrizione = "Speed immediately after the event"
        Else
            c_dat.GriTitoloColonne(3).Titolo = "Vpost"
            c_dat.GriTitoloColonne(3).Descrizione = "Velocità immediatamente successiva all'evento"
        End If
        c_dat.GriTitoloColonne(3).Larghezza = 80
        c_dat.GriTitoloColonne(3).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_dat.GriTitoloColonne(3).TipoDatoGrandezza = UMisGrandezza.Velocita
        c_dat.GriTitoloColonne(3).TipoDatoIndiceUnita = 2
        c_dat.GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_dat.GriTitoloColonne(3).TipoDatoOpzioniNumero.Decimali = 2
        If String.Compare(m_cl, "en", True) = 0 Then
            c_dat.GriTitoloColonne(4).Titolo = "Ebef"
            c_dat.GriTitoloColonne(4).Descrizione = "Translational kinetic energy immediately before the event"
        Else
            c_dat.GriTitoloColonne(4).Titolo = "Epre"
            c_dat.GriTitoloColonne(4).Descrizione = "Energia cinetica traslazionale immediatamente precedente all'evento"
        End If
        c_dat.GriTitoloColonne(4).Larghezza = 80
        c_dat.GriTitoloColonne(4).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_dat.GriTitoloColonne(4).TipoDatoGrandezza = UMisGrandezza.Energia
        c_dat.GriTitoloColonne(4).TipoDatoIndiceUnita = 1
        c_dat.GriTitoloColonne(4).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_dat.GriTitoloColonne(4).TipoDatoOpzioniNumero.Decimali = 2
        If String.Compare(m_cl, "en", True) = 0 Then
            c_dat.GriTitoloColonne(5).Titolo = "Eaft"
            c_dat.GriTitoloColonne(5).Descrizione = "Translational kinetic energy immediately after the event"
        Else
            c_dat.GriTitoloColonne(5).Titolo = "Epost"
            c_dat.GriTitoloColonne(5).Descrizione = "Energia cinetica traslazionale immediatamente successiva all'evento"
        End If
        c_dat.GriTitoloColonne(5).Larghezza = 80
        c_dat.GriTitoloColonne(5).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_dat.GriTitoloColonne(5).TipoDatoGrandezza = UMisGrandezza.Energia
        c_dat.GriTitoloColonne(5).TipoDatoIndiceUnita = 1
        c_dat.GriTitoloColonne(5).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_dat.GriTitoloColonne(5).TipoDatoOpzioniNumero.Decimali = 2
        If String.Compare(m_cl, "en", True) = 0 Then
            c_dat.GriTitoloColonne(6).Titolo = "Rn"
            c_dat.GriTitoloColonne(6).Descrizione = "Normal coefficient of restitution used for the event (if impacting)"
        Else
            c_dat.GriTitoloColonne(6).Titolo = "Rn"
            c_dat.GriTitoloColonne(6).Descrizione = "Coefficiente di restituzione normale utilizzato per l'evento (se rimbalzo)"
        End If
        c_dat.GriTitoloColonne(6).Larghezza = 80
        c_dat.GriTitoloColonne(6).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        ' Restitution coefficients are dimensionless, so no quantity is attached and the value is
        ' shown as stored.
        c_dat.GriTitoloColonne(6).TipoDatoGrandezza = UMisGrandezza.Nessuna
        c_dat.GriTitoloColonne(6).TipoDatoIndiceUnita = 0
        c_dat.GriTitoloColonne(6).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_dat.GriTitoloColonne(6).TipoDatoOpzioniNumero.Decimali = 2
        If String.Compare(m_cl, "en", True) = 0 Then
            c_dat.GriTitoloColonne(7).Titolo = "Rt"
            c_dat.GriTitoloColonne(7).Descrizione = "Tangential coefficient of restitution used for the event (if impacting)"
        Else
            c_dat.GriTitoloColonne(7).Titolo = "Rt"
            c_dat.GriTitoloColonne(7).Descrizione = "Coefficiente di restituzione tangenziale utilizzato per l'evento (se rimbalzo)"
        End If
        c_dat.GriTitoloColonne(7).Larghezza = 80
        c_dat.GriTitoloColonne(7).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_dat.GriTitoloColonne(7).TipoDatoGrandezza = UMisGrandezza.Nessuna
        c_dat.GriTitoloColonne(7).TipoDatoIndiceUnita = 0
        c_dat.GriTitoloColonne(7).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_dat.GriTitoloColonne(7).TipoDatoOpzioniNumero.Decimali = 2
        If String.Compare(m_cl, "en", True) = 0 Then
            c_dat.GriTitoloColonne(8).Titolo = "Sr"
            c_dat.GriTitoloColonne(8).Descrizione = "Slope roughness used for the event (if impacting))"
        Else
            c_dat.GriTitoloColonne(8).Titolo = "Sr"
            c_dat.GriTitoloColonne(8).Descrizione = "Valore della rugosità utilizzata per l'evento (se rimbalzo)"
        End If
        c_dat.GriTitoloColonne(8).Larghezza = 80
        c_dat.GriTitoloColonne(8).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_dat.GriTitoloColonne(8).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_dat.GriTitoloColonne(8).TipoDatoIndiceUnita = 0
        c_dat.GriTitoloColonne(8).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_dat.GriTitoloColonne(8).TipoDatoOpzioniNumero.Decimali = 2
        If String.Compare(m_cl, "en", True) = 0 Then
            c_dat.GriTitoloColonne(9).Titolo = "d"
            c_dat.GriTitoloColonne(9).Descrizione = "Friction angle used for the movement after the event (if sliding)"
        Else
            c_dat.GriTitoloColonne(9).Titolo = "d"
            c_dat.GriTitoloColonne(9).Descrizione = "Angolo di attrito utilizzato per il moto successivo all'evento (se scorrimento)"
        End If
        c_dat.GriTitoloColonne(9).Larghezza = 80
        c_dat.GriTitoloColonne(9).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        ' The friction angle is declared as a plane angle, so its display unit follows unit index
        ' 0 of that quantity.
        c_dat.GriTitoloColonne(9).TipoDatoGrandezza = UMisGrandezza.AngoloPiano
        c_dat.GriTitoloColonne(9).TipoDatoIndiceUnita = 0
        c_dat.GriTitoloColonne(9).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_dat.GriTitoloColonne(9).TipoDatoOpzioniNumero.Decimali = 2

        'Tipo di grafico
        c_tipgra.BeginUpdate()
        c_tipgra.Items.Clear()
        If String.Compare(m_cl, "en", True) = 0 Then
            c_tipgra.Items.Add("Nothing")
            c_tipgra.Items.Add("Energy")
            c_tipgra.Items.Add("Speed")
            c_tipgra.Items.Add("Both")
        Else
            c_tipgra.Items.Add("Nulla")
            c_tipgra.Items.Add("Energia")
            c_tipgra.Items.Add("Velocità")
            c_tipgra.Items.Add("Entrambe")
        End If
        ' Defaults to showing both energy and speed. Because CtrImposta also runs from the
        ' CodiceLingua setter, changing the language resets any chart choice the user made.
        c_tipgra.SelectedIndex = 3
        c_tipgra.EndUpdate()

        'Aggiorna controlli
        CtrAggiorna(0)

    End Sub

    'Aggiorna controlli
    Private Sub CtrAggiorna(ByVal tsel As Integer?)

        'Elenco dati non disponibile
        '----------------------------
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then
            ' With no data, both grids are emptied and disabled, so the event list cannot show
            ' stale rows from earlier data.
            c_tra.Enabled = False
            c_tra.GriNumRig = 0
            c_dat.Enabled = False
            c_dat.GriNumRig = 0
            Exit Sub
        End If

        'Elenco dati disponibile
        '----------------------------
        c_tra.Enabled = True
        c_dat.Enabled = True

        'Elenco delle traiettorie
        '----------------------------
        Dim icur As Integer = If(tsel.HasValue, tsel.Value, c_tra.GriSelRig)
        c_tra.GriNumRig = m_da.DatiTraiettorie.NumeroTraiettorie
        For ir As Integer = 0 To m_da.DatiTraiettorie.NumeroTraiettorie - 1
            ' Even zero-based rows (the 1st, 3rd, 5th… displayed) get lavender cell backgrounds
            ' for striping. Odd rows turn cell colours off.
            If (ir Mod 2 = 0) Then
                c_tra.GriTitoloRighe(ir).UsaColoriCelle = True
                c_tra.GriTitoloRighe(ir).ColTestoCelle = System.Drawing.Color.Black
                c_tra.GriTitoloRighe(ir).ColSfondoCelle = System.Drawing.Color.Lavender
            Else
                c_tra.GriTitoloRighe(ir).UsaColoriCelle = False
            End If
            ' Trajectories flagged Disattiva get a white-on-red row header, and their header
            ' tooltip adds a second line marking them disabled.
            If m_da.DatiTraiettorie(ir).Disattiva Then
                c_tra.GriTitoloRighe(ir).ColTesto = System.Drawing.Color.White
                c_tra.GriTitoloRighe(ir).ColSfondo = System.Drawing.Color.Red
            End If
            ' Row headers are one-based. Row index 0 shows "1", so grid row ir always corresponds
            ' to DatiTraiettorie(ir).
            c_tra.GriTitoloRighe(ir).Titolo = (ir + 1).ToString
            If m_da.DatiTraiettorie(ir).Disattiva Then
                If String.Compare(m_cl, "en", True) = 0 Then
                    c_tra.GriTitoloRighe(ir).Descrizione = String.Format("Path {0}{1} [DISABLED]", ir + 1, Environment.NewLine)
                Else
                    c_tra.GriTitoloRighe(ir).Descrizione = String.Format("Traiettoria {0}{1} [DISATTIVA]", ir + 1, Environment.NewLine)
                End If
            Else
                If String.Compare(m_cl, "en", True) = 0 Then
                    c_tra.GriTitoloRighe(ir).Descrizione = String.Format("Path {0}", ir + 1)
                Else
                    c_tra.GriTitoloRighe(ir).Descrizione = String.Format("Traiettoria {0}", ir + 1)
                End If
            End If

            'Aggiorna le celle
            If m_da.DatiTraiettorie(ir).Masso.Origine <> GeoCadutaMassi3D.TipoOrigine.Nullo Then
                c_tra.GriValoreStringa(ir, 0) = m_da.OriDisgaggio(m_da.DatiTraiettorie(ir).Masso.IndiceOrigine).Nome
            Else
                c_tra.GriValoreStringa(ir, 0) = " - "
            End If
            c_tra.GriValoreStringa(ir, 1) = String.Format("{0}", m_da.DatiTraiettorie(ir).NumeroEventi)
            c_tra.GriValoreStringa(ir, 2) = GeoCadutaMassi3D.TestoArresto(m_da.DatiTraiettorie(ir).Arresto)
            c_tra.GriValoreNumero(ir, 3) = m_da.DatiTraiettorie(ir).Masso.Diametro
            c_tra.GriValoreNumero(ir, 4) = m_da.DatiTraiettorie(ir).Masso.Massa
            ' Time, maximum distance, speed and energy are read through indexed accessors on the
            ' analysis object rather than from the trajectory record.
            c_tra.GriValoreNumero(ir, 5) = m_da.TempoTraiettoria(ir)
            c_tra.GriValoreNumero(ir, 6) = m_da.TraiettoriaDmax(ir)
            c_tra.GriValoreNumero(ir, 7) = m_da.TraiettoriaVmax(ir)
            c_tra.GriValoreNumero(ir, 8) = m_da.TraiettoriaEmax(ir)

        Next
        ' Clamps the wanted row to the new row count. For example, a previous selection of 7 with
        ' only 5 trajectories activates row 4. A negative icur, or an empty grid, activates
        ' nothing.
        If icur > c_tra.GriNumRig - 1 AndAlso c_tra.GriNumRig > 0 Then
            c_tra.GriAttivaRiga(c_tra.GriNumRig - 1)
        ElseIf (icur >= 0 AndAlso icur < c_tra.GriNumRig) Then
            c_tra.GriAttivaRiga(icur)
        End If

        'Elenco dei dati
        '----------------------------
        CtrAggiornaDati(c_tra.GriSelRig)

    End Sub

    'Aggiorna elenco dei dati
    Private Sub CtrAggiornaDati(ByVal itra As Integer)

        'Dati non disponibili
        '----------------------------
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing OrElse itra < 0 OrElse itra > m_da.DatiTraiettorie.NumeroTraiettorie - 1 Then
            c_dat.Enabled = False
            c_dat.GriNumRig = 0
            Exit Sub
        End If

        'Dati disponibili
        '----------------------------
        c_dat.Enabled = True

        'Lista dei dati
        '----------------------------
        c_dat.GriNumRig = m_da.DatiTraiettorie(itra).NumeroEventi
        ' One row per event of the chosen trajectory, striped like the trajectory grid. A
        ' trajectory with zero events leaves the grid enabled but empty.
        For ir As Integer = 0 To m_da.DatiTraiettorie(itra).NumeroEventi - 1
            If (ir Mod 2 = 0) Then
                c_dat.GriTitoloRighe(ir).UsaColoriCelle = True
                c_dat.GriTitoloRighe(ir).ColTestoCelle = System.Drawing.Color.Black
                c_dat.GriTitoloRighe(ir).ColSfondoCelle = System.Drawing.Color.Lavender
            Else
                c_dat.GriTitoloRighe(ir).UsaColoriCelle = False
            End If
            c_dat.GriTitoloRighe(ir).Titolo = (ir + 1).ToString
            c_dat.GriTitoloRighe(ir).Descrizione = String.Format("Evento {0}", ir + 1)

            'Aggiorna le celle
            c_dat.GriValoreNumero(ir, 0) = m_da.DatiTraiettorie(itra)(ir).Tempo
            c_dat.GriValoreStringa(ir, 1) = GeoCadutaMassi3D.TestoEvento(m_da.DatiTraiettorie(itra)(ir).Tipo)
            ' Speeds shown are vector magnitudes. Velocita0 is the velocity before the event,
            ' Velocita1 the velocity after.
            c_dat.GriValoreNumero(ir, 2) = m_da.DatiTraiettorie(itra)(ir).Velocita0.Modulo
            c_dat.GriValoreNumero(ir, 3) = m_da.DatiTraiettorie(itra)(ir).Velocita1.Modulo
            c_dat.GriValoreNumero(ir, 4) = m_da.DatiTraiettorie(itra)(ir).EnergiaTr0
            c_dat.GriValoreNumero(ir, 5) = m_da.DatiTraiettorie(itra)(ir).EnergiaTr1
            c_dat.GriValoreNumero(ir, 6) = m_da.DatiTraiettorie(itra)(ir).ParamRn
            c_dat.GriValoreNumero(ir, 7) = m_da.DatiTraiettorie(itra)(ir).ParamRt
            c_dat.GriValoreNumero(ir, 8) = m_da.DatiTraiettorie(itra)(ir).ParamSr
            c_dat.GriValoreNumero(ir, 9) = m_da.DatiTraiettorie(itra)(ir).ParamDelta1

        Next

    End Sub

    'Aggiorna la lingua
    Private Sub CtrAggiornaLingua(ByVal forza As Boolean)
        ' English texts are always applied. Italian texts are applied only when forza is True, and
        ' the CodiceLingua setter always passes True.
        If String.Compare(m_cl, "en", True) = 0 Then
            CtrAggiornaLinguaEn()
        Else
            If forza Then CtrAggiornaLinguaIt()
        End If
    End Sub

    Private Sub CtrAggiornaLinguaIt()
        Label1.Text = "Elenco delle traiettorie"
        Label2.Text = "Elenco degli eventi (rimbalzi) della traiettoria selezionata"
        ' Texts for the CAD command menu entries, the drawing-option controls and their tooltips.
        ' These controls are not touched by CtrImposta.
        c_cmcad_ott.Text = "Ottimizza"
        c_cmcad_espjpg.Text = "Salva JPG"
        c_cmcad_appjpg.Text = "Copia JPG"
        c_cmcad_espdxf.Text = "Salva DXF"

        c_trat.Text = "Tratti"
        c_tip.SetToolTip(c_trat, "Disegna i segmenti tratteggiati")
        c_tip.SetToolTip(c_tipgra, "Tipo di grafico da rappresentare")
        c_parz.Text = "Parziali"
        c_tip.SetToolTip(c_parz, "Disegna i valori parziali")
        c_tip.SetToolTip(c_scax, "Coefficiente per scala X")
        c_tip.SetToolTip(c_coelin, "Coefficiente per spessore linee")
        c_tip.SetToolTip(c_coetes, "Coefficiente per dimensione testi")
        c_tip.SetToolTip(c_ncs, "Numero di decimali")
    End Sub

    Private Sub CtrAggiornaLinguaEn()
        Label1.Text = "Paths list"
        Label2.Text = "List of events (rebounds) of the selected path"
        ' The optimise command, c_cmcad_ott, only calls CadVistaOttimizza, so its English label is
        ' "Zoom All".
        c_cmcad_ott.Text = "Zoom All"
        c_cmcad_espjpg.Text = "Save as JPG"
        c_cmcad_appjpg.Text = "Copy JPG"
        c_cmcad_espdxf.Text = "Save as DXF"
        c_trat.Text = "Spans"
        c_tip.SetToolTip(c_trat, "Draw dashed lines")
        c_tip.SetToolTip(c_tipgra, "Type of chart")
        c_parz.Text = "Partials"
        c_tip.SetToolTip(c_parz, "Draw partial values")
        c_tip.SetToolTip(c_scax, "X scale factor")
        c_tip.SetToolTip(c_coelin, "Factor for line width")
        c_tip.SetToolTip(c_coetes, "Factor for text size")
        c_tip.SetToolTip(c_ncs, "Number of decimals")
    End Sub

    'Disegna tutto
    Private Sub CtrDisegna(ByVal ott As Boolean)
        ' Drawing is suspended and all layers and styles are cleared before redrawing. The canvas
        ' therefore never shows old and new content together, and it stays empty when DisegnaDati
        ' returns early.
        c_cad.CadSospendiDisegno = True
        c_cad.CadSvuotaLivelliEStili()

        Try
            'Disegna
            DisegnaDati(c_cad)

            'Ottimizza
            If ott Then c_cad.CadVistaOttimizza()
        Catch ex As Exception
            'Scrive l'errore sul CAD
            c_cad.CadSvuotaLivelliEStili()
            c_cad.CadLivelli.Crea("Errore", True)
            c_cad.CadDisegnaTesto(G2dPunto.Zero, ex.Message, 0.0, G2d.Allineamento.Centrato, Color.Black)
            c_cad.CadVistaOttimizza()
        End Try

        ' Re-enabled after both the normal and the error path, so the canvas is refreshed either
        ' way.
        c_cad.CadSospendiDisegno = False

    End Sub

    'Disegna dati
    Private Sub DisegnaDati(ByVal dis As ICadDisegno)

        ' Draws nothing without data or with no valid selection. For example, GriSelRig = -1 or an
        ' index at or past NumeroTraiettorie exits before any option is touched.
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then Exit Sub

        'Indice della traiettoria
        Dim itr As Integer = c_tra.GriSelRig
        If itr < 0 Then Exit Sub
        If itr > m_da.DatiTraiettorie.NumeroTraiettorie - 1 Then Exit Sub

        'Imposta le opzioni di disegno
        m_opzd.OpzTesto.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        ' Lower bounds keep the options usable. A decimals value below 0 becomes 0, and text, line
        ' and X-scale factors below 0.01 become 0.01, so a zero in the UI never produces a
        ' zero-size or zero-scale drawing.
        m_opzd.OpzTesto.OpzioniNumero.Decimali = Math.Max(CInt(c_ncs.Value), 0)
        m_opzd.CoefficienteTesti = Math.Max(CDbl(c_coetes.Value), 0.01)
        m_opzd.CoefficienteLinee = Math.Max(CDbl(c_coelin.Value), 0.01)
        m_opzd.ScalaX = Math.Max(CDbl(c_scax.Value), 0.01)
        m_opzd.Parziali = c_parz.Checked
        m_opzd.Tratti = c_trat.Checked
        ' Defaults to Nulla, which also covers combo index 0 and an index of -1 when nothing is
        ' selected.
        m_opzd.TipoGrafico = GeoCadutaMassi3D.DatiMoto.Nulla
        Select Case c_tipgra.SelectedIndex
            Case 1 : m_opzd.TipoGrafico = GeoCadutaMassi3D.DatiMoto.Energia
            Case 2 : m_opzd.TipoGrafico = GeoCadutaMassi3D.DatiMoto.Velocita
            ' DatiMoto values are combined with Or here, so "both" passes energy and speed
            ' together as flags.
            Case 3 : m_opzd.TipoGrafico = GeoCadutaMassi3D.DatiMoto.Velocita Or GeoCadutaMassi3D.DatiMoto.Energia
        End Select

        'Disegna
        GeoCadutaMassi3DDisegnoCad.DisegnaTraiettoria(m_da, itr, dis, m_opzd)

    End Sub

    'Segnala che il dato è cambiato
    Private Sub SegnalaDatoCambiato()
        ' ISDatoCambiatoEvent is the backing delegate that Visual Basic generates for the event.
        ' It is Nothing when no handler is attached.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        ' Handlers are invoked one by one with this control as sender. If one throws, the
        ' exception propagates and later handlers are not called.
        For Each d In ISDatoCambiatoEvent.GetInvocationList
            Dim dd As ISDatoCambiatoEventHandler = DirectCast(d, ISDatoCambiatoEventHandler)
            dd.Invoke(Me, EventArgs.Empty)
        Next
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ' Refits the view on every resize so the whole drawing stays visible at the new size.
        c_cad.CadVistaOttimizza()
    End Sub

    Private Sub c_tra_ISGriSelectedIndexChanged(ByVal sender As System.Object, ByVal e As CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_tra.ISGriSelectedIndexChanged
        ' Skipped during programmatic updates, so only a user-driven selection reaches the redraw
        ' and the notification.
        If m_eventoff Then Exit Sub
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then Exit Sub
        m_eventoff = True
        ' Uses the row index carried by the event. m_eventoff is raised while the event grid is
        ' refilled.
        CtrAggiornaDati(e.IRig)
        m_eventoff = False

        'Disegna
        CtrDisegna(True)

        'Evento
        SegnalaDatoCambiato()

    End Sub

    ''' <summary>
    ''' The numeric and check-box option handlers below all redraw with ott False, keeping the
    ''' current zoom. Without loaded data they do nothing.
    ''' </summary>
    Private Sub c_ncs_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ncs.ValueChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then Exit Sub
        CtrDisegna(False)
    End Sub

    Private Sub c_coetes_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_coetes.ValueChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then Exit Sub
        CtrDisegna(False)
    End Sub

    Private Sub c_coelin_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_coelin.ValueChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then Exit Sub
        CtrDisegna(False)
    End Sub

    Private Sub c_scax_ValueChanged(sender As System.Object, e As System.EventArgs) Handles c_scax.ValueChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then Exit Sub
        CtrDisegna(False)
    End Sub

    Private Sub c_parz_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_parz.CheckedChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then Exit Sub
        CtrDisegna(False)
    End Sub

    Private Sub c_trat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_trat.CheckedChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then Exit Sub
        CtrDisegna(False)
    End Sub

    ''' <summary>
    ''' A chart-type change redraws with ott True, because adding or removing the energy and speed
    ''' charts changes the drawing's extent.
    ''' </summary>
    Private Sub c_tipgra_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tipgra.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then Exit Sub
        CtrDisegna(True)
    End Sub

    Private Sub c_cmcad_ott_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_ott.Click
        If m_eventoff Then Exit Sub
        ' The menu commands act only when m_da and its DatiTraiettorie are both set. Otherwise the
        ' click does nothing.
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then Exit Sub
        c_cad.CadVistaOttimizza()
    End Sub

    Private Sub c_cmcad_espjpg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_espjpg.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then Exit Sub

        ' If the save-path helper returns False, for example when no path is chosen, nothing is
        ' written.
        Dim percorso As String = String.Empty
        If Not ImpostaSalvaJpg(c_sfd, Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "grafici", percorso) Then Exit Sub

        Try
            ' Renders the CAD view to a bitmap by calling CadImmagineBitmap with 1000 and True,
            ' then saves it as JPEG. Using disposes the bitmap afterwards.
            Using bmp As Bitmap = c_cad.CadImmagineBitmap(1000, True)
            bmp.Save(percorso, System.Drawing.Imaging.ImageFormat.Jpeg)
            End Using
        Catch ex As Exception
            ' Any failure in rendering or saving is shown in an error box, and the control stays
            ' usable.
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub c_cmcad_appjpg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_appjpg.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then Exit Sub

        Try
            Dim bmp As Bitmap = c_cad.CadImmagineBitmap(1000, True)
            Dim d As DataObject = New DataObject()
            ' The bitmap is stored under its own type name. Passing True to SetDataObject keeps
            ' the clipboard data available after the application exits.
            d.SetData(bmp.GetType(), bmp)
            Clipboard.SetDataObject(d, True)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub c_cmcad_espdxf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_espdxf.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then Exit Sub

        Dim percorso As String = String.Empty
        ' Same path selection as the JPEG export, in the same default folder, for a DXF file.
        If Not ImpostaSalvaDXF(c_sfd, Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "grafici", percorso) Then Exit Sub

        Try
            ' Exports the current CAD drawing with EsportaRetini switched off. Errors are reported
            ' in a message box.
            Dim edxf As New Cad.OpzEsportaDxf
            edxf.EsportaRetini = False
            c_cad.CadEsportaDxf(percorso, edxf)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
