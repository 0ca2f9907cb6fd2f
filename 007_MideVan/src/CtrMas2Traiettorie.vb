' A Windows Forms user control that shows rockfall trajectory results from a
' GeoCadutaMassi2D.DatiAnalisi. It has a grid listing every trajectory with summary values, a
' second grid listing the events of the selected trajectory, and a CAD view that draws that
' trajectory. Assigning MasDati, MasOpzioniDisegno or CodiceLingua rebuilds the grids through
' CtrAggiorna. CtrAggiorna fills the trajectory grid, restores a selection and hands the selected
' row to CtrAggiornaDati, and CtrDisegna then redraws from that row. The shared m_eventoff flag is
' raised around every programmatic refill and lowered before the redraw, so that change handlers
' fired by the refill return at once. Picking another trajectory refreshes the event grid and the
' drawing and raises ISDatoCambiato, the drawing inputs only redraw, and the menu items save or
' copy the drawing.
Imports System.ComponentModel

<DefaultEvent("ISDatoCambiato")> _
Partial Public Class CtrMas2Traiettorie

#Region "Eventi"
    ''' <summary>
    ''' Raised only from the trajectory grid's selection handler, after the event grid and the
    ''' drawing already show the new row, so a listener reading MasTraiettoriaAttiva gets the new
    ''' index. The DefaultEvent attribute on the class makes this the event the designer wires by
    ''' default.
    ''' </summary>
    Event ISDatoCambiato(ByVal sender As Object, ByVal e As EventArgs)
#End Region

#Region "Variabili private"
    ''' <summary>
    ''' While True, every change and menu handler below exits immediately. The constructor, the
    ''' property setters and the grid selection handler set it around their refills, so that rows,
    ''' combo items and selections changed by code cause no redraw and no ISDatoCambiato.
    ''' </summary>
    Private m_eventoff As Boolean
    ''' <summary>
    ''' Results being shown. When it is Nothing, or its DatiTraiettorie is Nothing, both grids are
    ''' disabled and empty, the drawing stays blank and every handler returns early.
    ''' </summary>
    Private m_da As GeoCadutaMassi2D.DatiAnalisi
    ''' <summary>
    ''' Options handed to DisegnaTraiettoria. Before each drawing, DisegnaDati overwrites their
    ''' decimals, text, line and X-scale coefficients, partial and dashed flags, and chart type from
    ''' the input controls. Other settings, such as the system units set in the constructor, come
    ''' from whoever built the object.
    ''' </summary>
    Private m_opzd As GeoCadutaMassi2DDisegnoCad.OpzioniTraiettoria
    ''' <summary>
    ''' Language code. Every text choice compares it case-insensitively with "en": "EN" or "en"
    ''' gives English, and any other value, including Nothing, gives Italian.
    ''' </summary>
    Private m_cl As String
#End Region

#Region "Costruttori"
    Public Sub New()
        ' LicenseManager.UsageMode reports Designtime only while the control is hosted in a
        ' designer, so this call runs only there.
        If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then
            FlightControl.LaunchStatusCheck(Me.GetType(), Me, True)
        End If
        ' Raised before InitializeComponent because controls wired with Handles can already fire
        ' while the designer code and CtrImposta set values on them.
        m_eventoff = True
        InitializeComponent()
        m_da = Nothing
        ' The default drawing options use metres, metres per second and radians as system units. A
        ' caller who assigns MasOpzioniDisegno replaces this object with its own settings.
        m_opzd = New GeoCadutaMassi2DDisegnoCad.OpzioniTraiettoria
        m_opzd.UMSistema.IndiceUnita(UMis.Dimensione.Lunghezza) = UMis.UnitaLunghezza.Metro
        m_opzd.UMSistema.IndiceUnita(UMis.Dimensione.Velocita) = UMis.UnitaVelocita.MetroAlSecondo
        m_opzd.UMSistema.IndiceUnita(UMis.Dimensione.AngoloPiano) = UMis.UnitaAngoloPiano.Radiante
        ' m_da is still Nothing here, so the CtrAggiorna call at the end of CtrImposta leaves both
        ' grids disabled with zero rows.
        CtrImposta()
        m_eventoff = False
        ' With no data, DisegnaDati draws nothing, so this only clears the CAD content and fits
        ' the empty view.
        CtrDisegna(True)
    End Sub
#End Region

#Region "Proprieta"
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
    System.ComponentModel.Browsable(False)> _
    Public Property CodiceLingua() As String
        Get
            ' Returns the code as last assigned, which starts as Nothing and so means Italian.
            CodiceLingua = m_cl
        End Get
        Set(ByVal value As String)
            ' The order matters. CtrImposta rebuilds all headers and chart items in the new
            ' language, which also resets the chart type to both quantities and refills the grids
            ' with the first trajectory selected. Labels and tooltips are then switched, and the
            ' drawing is refit.
            m_cl = value
            m_eventoff = True
            CtrImposta()
            m_eventoff = False
            ' Passing True makes the Italian texts be written explicitly when the code is not
            ' "en", so switching back from English works.
            CtrAggiornaLingua(True)
            CtrDisegna(True)
        End Set
    End Property
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property MasDati() As GeoCadutaMassi2D.DatiAnalisi
        Get
            ' Returns the same object that was assigned; the control reads it on every refresh.
            Return m_da
        End Get
        Set(ByVal value As GeoCadutaMassi2D.DatiAnalisi)
            ' New results always reselect the first trajectory through CtrAggiorna(0) and fit the
            ' view to it. Nothing, or results without DatiTraiettorie, disables and empties both
            ' grids.
            m_da = value
            m_eventoff = True
            CtrAggiorna(0)
            m_eventoff = False
            CtrDisegna(True)
        End Set
    End Property
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property MasOpzioniDisegno() As GeoCadutaMassi2DDisegnoCad.OpzioniTraiettoria
        Get
            ' Returns the options object that DisegnaDati updates from the inputs before each
            ' drawing.
            Return m_opzd
        End Get
        Set(ByVal value As GeoCadutaMassi2DDisegnoCad.OpzioniTraiettoria)
            ' Nothing, used as a Nullable(Of Integer), has no value. CtrAggiorna therefore keeps
            ' the row already selected in the trajectory grid, clamped to the current row count,
            ' before the redraw uses the new options.
            m_opzd = value
            m_eventoff = True
            CtrAggiorna(Nothing)
            m_eventoff = False
            CtrDisegna(True)
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property MasTraiettoriaAttiva() As Integer
        Get
            ' Zero-based selected row of the trajectory grid. Rows are filled in DatiTraiettorie
            ' order, so this equals the trajectory index that DisegnaDati draws.
            Return c_tra.GriSelRig
        End Get
    End Property
#End Region

#Region "Metodi Pubblici"
    ''' <summary>
    ''' Defines the columns of both grids and the chart-type list in the current language, then
    ''' refills the data. Each numeric column gets a physical quantity, a unit index and rounding to
    ''' two decimals. The values written later by CtrAggiorna and CtrAggiornaDati must follow the
    ''' same column order.
    ''' </summary>
    Private Sub CtrImposta()

        ' tabella delle traiettorie
        c_tra.GriSolaLettura = True
        ' Both grids are read-only listings, and their selection stays highlighted when focus
        ' moves to the drawing or inputs.
        c_tra.GriMostraSempreSelezione = True
        ' The 9 matches the column definitions for indices 0 to 8 below. Rows are sized later by
        ' CtrAggiorna from the trajectory count.
        c_tra.GriImposta(0, 9, False)
        '
        ' origine
        '
        c_tra.GriTitoloColonne(0).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Stringa
        ' Each header below repeats this test, so only "en" in any letter case gives English
        ' titles and descriptions.
        If String.Compare(m_cl, "en", True) = 0 Then
            c_tra.GriTitoloColonne(0).Titolo = "Origin"
            c_tra.GriTitoloColonne(0).Descrizione = "Nome of the source detachment niche"
        Else
            c_tra.GriTitoloColonne(0).Titolo = "Origine"
            c_tra.GriTitoloColonne(0).Descrizione = "Nome della zona di disgaggio di origine"
        End If
        c_tra.GriTitoloColonne(0).Larghezza = 120
        '
        ' numero di eventi
        '
        c_tra.GriTitoloColonne(1).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Stringa
        If String.Compare(m_cl, "en", True) = 0 Then
            c_tra.GriTitoloColonne(1).Titolo = "n°"
            c_tra.GriTitoloColonne(1).Descrizione = "Number of events"
        Else
            c_tra.GriTitoloColonne(1).Titolo = "n°"
            c_tra.GriTitoloColonne(1).Descrizione = "Numero di eventi"
        End If
        c_tra.GriTitoloColonne(1).Larghezza = 40
        '
        ' arresto
        '
        c_tra.GriTitoloColonne(2).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Stringa
        If String.Compare(m_cl, "en", True) = 0 Then
            c_tra.GriTitoloColonne(2).Titolo = "Stop"
            c_tra.GriTitoloColonne(2).Descrizione = "Stop reason"
        Else
            c_tra.GriTitoloColonne(2).Titolo = "Stop"
            c_tra.GriTitoloColonne(2).Descrizione = "Motivo di arresto del masso"
        End If
        c_tra.GriTitoloColonne(2).Larghezza = 120
        '
        ' diametro
        '
        c_tra.GriTitoloColonne(2).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Stringa
        If String.Compare(m_cl, "en", True) = 0 Then
            c_tra.GriTitoloColonne(3).Titolo = "Dm"
            c_tra.GriTitoloColonne(3).Descrizione = "Block's diameter"
        Else
            c_tra.GriTitoloColonne(3).Titolo = "Dm"
            c_tra.GriTitoloColonne(3).Descrizione = "Diametro del masso"
        End If
        ' Diameter is shown as a length in millimetres, whereas range uses metres.
        c_tra.GriTitoloColonne(3).Larghezza = 80
        c_tra.GriTitoloColonne(3).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Numero
        c_tra.GriTitoloColonne(3).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_tra.GriTitoloColonne(3).TipoDatoIndiceUnita = UMis.UnitaLunghezza.Millimetro
        c_tra.GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_tra.GriTitoloColonne(3).TipoDatoOpzioniNumero.Decimali = 2
        '
        ' massa
        '
        If String.Compare(m_cl, "en", True) = 0 Then
            c_tra.GriTitoloColonne(4).Titolo = "Mm"
            c_tra.GriTitoloColonne(4).Descrizione = "Block's mass"
        Else
            c_tra.GriTitoloColonne(4).Titolo = "Mm"
            c_tra.GriTitoloColonne(4).Descrizione = "Massa del masso"
        End If
        c_tra.GriTitoloColonne(4).Larghezza = 80
        c_tra.GriTitoloColonne(4).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Numero
        c_tra.GriTitoloColonne(4).TipoDatoGrandezza = UMisGrandezza.Massa
        ' Mass is displayed in kilograms, time in seconds, range in metres, speed in metres per
        ' second and energy in kilojoules.
        c_tra.GriTitoloColonne(4).TipoDatoIndiceUnita = UMis.UnitaMassa.KiloGrammo
        c_tra.GriTitoloColonne(4).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_tra.GriTitoloColonne(4).TipoDatoOpzioniNumero.Decimali = 2
        '
        ' tempo di caduta
        '
        If String.Compare(m_cl, "en", True) = 0 Then
            c_tra.GriTitoloColonne(5).Titolo = "T"
            c_tra.GriTitoloColonne(5).Descrizione = "Total falling time"
        Else
            c_tra.GriTitoloColonne(5).Titolo = "T"
            c_tra.GriTitoloColonne(5).Descrizione = "Tempo totale di caduta"
        End If
        c_tra.GriTitoloColonne(5).Larghezza = 80
        c_tra.GriTitoloColonne(5).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Numero
        c_tra.GriTitoloColonne(5).TipoDatoGrandezza = UMisGrandezza.Tempo
        c_tra.GriTitoloColonne(5).TipoDatoIndiceUnita = UMis.UnitaTempo.Secondo
        c_tra.GriTitoloColonne(5).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_tra.GriTitoloColonne(5).TipoDatoOpzioniNumero.Decimali = 2
        '
        ' gittata
        '
        If String.Compare(m_cl, "en", True) = 0 Then
            c_tra.GriTitoloColonne(6).Titolo = "D"
            c_tra.GriTitoloColonne(6).Descrizione = "Maximum distance from the origin"
        Else
            c_tra.GriTitoloColonne(6).Titolo = "D"
            c_tra.GriTitoloColonne(6).Descrizione = "Massima distanza dall'origine"
        End If
        c_tra.GriTitoloColonne(6).Larghezza = 80
        c_tra.GriTitoloColonne(6).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Numero
        c_tra.GriTitoloColonne(6).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_tra.GriTitoloColonne(6).TipoDatoIndiceUnita = UMis.UnitaLunghezza.Metro
        c_tra.GriTitoloColonne(6).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_tra.GriTitoloColonne(6).TipoDatoOpzioniNumero.Decimali = 2
        '
        ' velocità massima
        '
        If String.Compare(m_cl, "en", True) = 0 Then
            c_tra.GriTitoloColonne(7).Titolo = "V"
            c_tra.GriTitoloColonne(7).Descrizione = "Maximum speed reached"
        Else
            c_tra.GriTitoloColonne(7).Titolo = "V"
            c_tra.GriTitoloColonne(7).Descrizione = "Massima velocità raggiunta"
        End If
        c_tra.GriTitoloColonne(7).Larghezza = 80
        c_tra.GriTitoloColonne(7).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Numero
        c_tra.GriTitoloColonne(7).TipoDatoGrandezza = UMisGrandezza.Velocita
        c_tra.GriTitoloColonne(7).TipoDatoIndiceUnita = UMis.UnitaVelocita.MetroAlSecondo
        c_tra.GriTitoloColonne(7).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_tra.GriTitoloColonne(7).TipoDatoOpzioniNumero.Decimali = 2
        '
        'energia massima
        '
        If String.Compare(m_cl, "en", True) = 0 Then
            c_tra.GriTitoloColonne(8).Titolo = "E"
            c_tra.GriTitoloColonne(8).Descrizione = "Maximum translational energy reached"
        Else
            c_tra.GriTitoloColonne(8).Titolo = "E"
            c_tra.GriTitoloColonne(8).Descrizione = "Massima energia traslazionale raggiunta"
        End If
        c_tra.GriTitoloColonne(8).Larghezza = 80
        c_tra.GriTitoloColonne(8).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Numero
        c_tra.GriTitoloColonne(8).TipoDatoGrandezza = UMisGrandezza.Energia
        c_tra.GriTitoloColonne(8).TipoDatoIndiceUnita = UMis.UnitaEnergia.KiloJoule
        c_tra.GriTitoloColonne(8).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_tra.GriTitoloColonne(8).TipoDatoOpzioniNumero.Decimali = 2
        '
        ' tabella dei dati
        '
        c_dat.GriSolaLettura = True
        c_dat.GriMostraSempreSelezione = True
        ' Ten columns, indices 0 to 9, one for each event field that CtrAggiornaDati writes.
        c_dat.GriImposta(0, 10, False)
        '
        ' tempo
        '
        If String.Compare(m_cl, "en", True) = 0 Then
            c_dat.GriTitoloColonne(0).Titolo = "T"
            c_dat.GriTitoloColonne(0).Descrizione = "Instant of the event"
        Else
            c_dat.GriTitoloColonne(0).Titolo = "T"
            c_dat.GriTitoloColonne(0).Descrizione = "Istante dell'evento"
        End If
        c_dat.GriTitoloColonne(0).Larghezza = 80
        c_dat.GriTitoloColonne(0).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Numero
        c_dat.GriTitoloColonne(0).TipoDatoGrandezza = UMisGrandezza.Tempo
        c_dat.GriTitoloColonne(0).TipoDatoIndiceUnita = UMis.UnitaTempo.Secondo
        c_dat.GriTitoloColonne(0).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_dat.GriTitoloColonne(0).TipoDatoOpzioniNumero.Decimali = 2
        '
        ' elemento
        '
        c_dat.GriTitoloColonne(1).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Stringa
        If String.Compare(m_cl, "en", True) = 0 Then
            c_dat.GriTitoloColonne(1).Titolo = "Ele"
            c_dat.GriTitoloColonne(1).Descrizione = "Element for which the event is generated"
        Else
            c_dat.GriTitoloColonne(1).Titolo = "Ele"
            c_dat.GriTitoloColonne(1).Descrizione = "Elemento con cui si genera l'evento"

        End If
        c_dat.GriTitoloColonne(1).Larghezza = 120
        '
        ' velocità prima dell'evento
        '
        c_dat.GriTitoloColonne(1).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Stringa
        If String.Compare(m_cl, "en", True) = 0 Then
            c_dat.GriTitoloColonne(2).Titolo = "Vbef"
            c_dat.GriTitoloColonne(2).Descrizione = "Speed immediately before the event"
        Else
            c_dat.GriTitoloColonne(2).Titolo = "Vpre"
            c_dat.GriTitoloColonne(2).Descrizione = "Velocità immediatamente precedente all'evento"
        End If
        c_dat.GriTitoloColonne(2).Larghezza = 80
        c_dat.GriTitoloColonne(2).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Numero
        c_dat.GriTitoloColonne(2).TipoDatoGrandezza = UMisGrandezza.Velocita
        c_dat.GriTitoloColonne(2).TipoDatoIndiceUnita = UMis.UnitaVelocita.MetroAlSecondo
        c_dat.GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_dat.GriTitoloColonne(2).TipoDatoOpzioniNumero.Decimali = 2
        '
        ' velocità dopo l'evento
        '
        If String.Compare(m_cl, "en", True) = 0 Then
            c_dat.GriTitoloColonne(3).Titolo = "Vaft"
            c_dat.GriTitoloColonne(3).Descrizione = "Speed immediately after the event"
        Else
            c_dat.GriTitoloColonne(3).Titolo = "Vpost"
            c_dat.GriTitoloColonne(3).Descrizione = "Velocità immediatamente successiva all'evento"
        End If
        c_dat.GriTitoloColonne(3).Larghezza = 80
        c_dat.GriTitoloColonne(3).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Numero
        c_dat.GriTitoloColonne(3).TipoDatoGrandezza = UMisGrandezza.Velocita
        c_dat.GriTitoloColonne(3).TipoDatoIndiceUnita = UMis.UnitaVelocita.MetroAlSecondo
        c_dat.GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_dat.GriTitoloColonne(3).TipoDatoOpzioniNumero.Decimali = 2
        '
        ' energia prima dell'evento
        '
        If String.Compare(m_cl, "en", True) = 0 Then
            c_dat.GriTitoloColonne(4).Titolo = "Ebef"
            c_dat.GriTitoloColonne(4).Descrizione = "Translational kinetic energy immediately before the event"
        Else
            c_dat.GriTitoloColonne(4).Titolo = "Epre"
            c_dat.GriTitoloColonne(4).Descrizione = "Energia cinetica traslazionale immediatamente precedente all'evento"
        End If
        c_dat.GriTitoloColonne(4).Larghezza = 80
        c_dat.GriTitoloColonne(4).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Numero
        c_dat.GriTitoloColonne(4).TipoDatoGrandezza = UMisGrandezza.Energia
        c_dat.GriTitoloColonne(4).TipoDatoIndiceUnita = UMis.UnitaEnergia.KiloJoule
        c_dat.GriTitoloColonne(4).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_dat.GriTitoloColonne(4).TipoDatoOpzioniNumero.Decimali = 2
        '
        ' energia dopo l'evento
        '
        If String.Compare(m_cl, "en", True) = 0 Then
            c_dat.GriTitoloColonne(5).Titolo = "Eaft"
            c_dat.GriTitoloColonne(5).Descrizione = "Translational kinetic energy immediately after the event"
        Else
            c_dat.GriTitoloColonne(5).Titolo = "Epost"
            c_dat.GriTitoloColonne(5).Descrizione = "Energia cinetica traslazionale immediatamente successiva all'evento"
        End If
        c_dat.GriTitoloColonne(5).Larghezza = 80
        c_dat.GriTitoloColonne(5).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Numero
        c_dat.GriTitoloColonne(5).TipoDatoGrandezza = UMisGrandezza.Energia
        c_dat.GriTitoloColonne(5).TipoDatoIndiceUnita = UMis.UnitaEnergia.KiloJoule
        c_dat.GriTitoloColonne(5).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_dat.GriTitoloColonne(5).TipoDatoOpzioniNumero.Decimali = 2
        '
        ' coefficiente di restituzione normale
        '
        If String.Compare(m_cl, "en", True) = 0 Then
            c_dat.GriTitoloColonne(6).Titolo = "Rn"
            c_dat.GriTitoloColonne(6).Descrizione = "Normal coefficient of restitution used for the event (if impacting)"
        Else
            c_dat.GriTitoloColonne(6).Titolo = "Rn"
            c_dat.GriTitoloColonne(6).Descrizione = "Coefficiente di restituzione normale utilizzato per l'evento (se rimbalzo)"
        End If
        c_dat.GriTitoloColonne(6).Larghezza = 80
        c_dat.GriTitoloColonne(6).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Numero
        ' Restitution coefficients are pure numbers, so they have quantity Nessuna and unit index
        ' 0, and only the two-decimal rounding applies.
        c_dat.GriTitoloColonne(6).TipoDatoGrandezza = UMisGrandezza.Nessuna
        c_dat.GriTitoloColonne(6).TipoDatoIndiceUnita = 0
        c_dat.GriTitoloColonne(6).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_dat.GriTitoloColonne(6).TipoDatoOpzioniNumero.Decimali = 2
        '
        ' coefficiente di restituzione Tangenziale
        '
        If String.Compare(m_cl, "en", True) = 0 Then
            c_dat.GriTitoloColonne(7).Titolo = "Rt"
            c_dat.GriTitoloColonne(7).Descrizione = "Tangential coefficient of restitution used for the event (if impacting)"
        Else
            c_dat.GriTitoloColonne(7).Titolo = "Rt"
            c_dat.GriTitoloColonne(7).Descrizione = "Coefficiente di restituzione tangenziale utilizzato per l'evento (se rimbalzo)"
        End If
        c_dat.GriTitoloColonne(7).Larghezza = 80
        c_dat.GriTitoloColonne(7).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Numero
        c_dat.GriTitoloColonne(7).TipoDatoGrandezza = UMisGrandezza.Nessuna
        c_dat.GriTitoloColonne(7).TipoDatoIndiceUnita = 0
        c_dat.GriTitoloColonne(7).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_dat.GriTitoloColonne(7).TipoDatoOpzioniNumero.Decimali = 2
        '
        ' Rugosita utilizzata per l'evento (se scorrimento)
        '
        If String.Compare(m_cl, "en", True) = 0 Then
            c_dat.GriTitoloColonne(8).Titolo = "Sr"
            c_dat.GriTitoloColonne(8).Descrizione = "Slope roughness used for the event (if impacting))"
        Else
            c_dat.GriTitoloColonne(8).Titolo = "Sr"
            c_dat.GriTitoloColonne(8).Descrizione = "Valore della rugosità utilizzata per l'evento (se rimbalzo)"
        End If
        c_dat.GriTitoloColonne(8).Larghezza = 80
        c_dat.GriTitoloColonne(8).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Numero
        ' Roughness is treated as a length and shown in millimetres.
        c_dat.GriTitoloColonne(8).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_dat.GriTitoloColonne(8).TipoDatoIndiceUnita = UMis.UnitaLunghezza.Millimetro
        c_dat.GriTitoloColonne(8).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_dat.GriTitoloColonne(8).TipoDatoOpzioniNumero.Decimali = 2
        '
        ' Angolo di attrito utilizzato per il moto successivo all'evento (se scorrimento)
        '
        If String.Compare(m_cl, "en", True) = 0 Then
            c_dat.GriTitoloColonne(9).Titolo = "d"
            c_dat.GriTitoloColonne(9).Descrizione = "Friction angle used for the movement after the event (if sliding)"
        Else
            c_dat.GriTitoloColonne(9).Titolo = "d"
            c_dat.GriTitoloColonne(9).Descrizione = "Angolo di attrito utilizzato per il moto successivo all'evento (se scorrimento)"
        End If
        c_dat.GriTitoloColonne(9).Larghezza = 80
        c_dat.GriTitoloColonne(9).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Numero
        ' The friction angle is shown as a plane angle in degrees.
        c_dat.GriTitoloColonne(9).TipoDatoGrandezza = UMisGrandezza.AngoloPiano
        c_dat.GriTitoloColonne(9).TipoDatoIndiceUnita = UMis.UnitaAngoloPiano.Grado
        c_dat.GriTitoloColonne(9).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_dat.GriTitoloColonne(9).TipoDatoOpzioniNumero.Decimali = 2
        '
        ' elenco dei tipi di grafico
        '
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
        ' Both callers of CtrImposta have m_eventoff raised here, so the resulting
        ' SelectedIndexChanged does not redraw. The default chart shows both quantities.
        c_tipgra.SelectedIndex = 3
        c_tipgra.EndUpdate()


        ' aggiorno l'elenco delle traiettorie
        CtrAggiorna(0)

    End Sub
#End Region

#Region "Funzione di aggiornamento interfaccia"
    ''' <summary>
    ''' Fills the trajectory grid from m_da and chooses the row to select. A tsel with a value asks
    ''' for that row; Nothing keeps the current selection. For example, if row 4 was selected and
    ''' the new data has three trajectories, row 2 (the last) becomes active. A negative request
    ''' leaves the grid's selection as it is.
    ''' </summary>
    Private Sub CtrAggiorna(ByVal tsel As Nullable(Of Integer))
        ' determino la traiettoria da attivare
        Dim itraar As Integer
        ' Without data, both grids are emptied and disabled before any selection is read, so
        ' nothing below touches m_da.
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then
            c_tra.Enabled = False
            c_tra.GriNumRig = 0
            c_dat.Enabled = False
            c_dat.GriNumRig = 0
            Exit Sub
        Else
            c_tra.Enabled = True
            c_dat.Enabled = True
        End If
        ' Read before GriNumRig changes, so the previous selection is captured before the row
        ' count is reset.
        itraar = If(tsel.HasValue, tsel.Value, c_tra.GriSelRig)
        '
        ' riprogetto la prima tabella delle traiettorie
        c_tra.GriNumRig = m_da.DatiTraiettorie.NumeroTraiettorie
        Dim irid, irtr As Integer
        For irid = 0 To m_da.DatiTraiettorie.NumeroTraiettorie - 1
            ' intestazioni di riga
            '
            ' colori delle righe
            '
            If irid Mod 2 = 0 Then
                c_tra.GriTitoloRighe(irid).UsaColoriCelle = True
                c_tra.GriTitoloRighe(irid).ColTestoCelle = Color.Black
                c_tra.GriTitoloRighe(irid).ColSfondoCelle = Color.Lavender
            Else
                c_tra.GriTitoloRighe(irid).UsaColoriCelle = False
            End If
            '
            ' se la traiettoria è disattivata coloro l'intera riga
            '
            If m_da.DatiTraiettorie(irid).Disattiva Then
                c_tra.GriTitoloRighe(irid).ColTesto = Color.White
                c_tra.GriTitoloRighe(irid).ColSfondo = Color.Red
            End If
            ' Row titles are one-based while grid indices are zero-based: trajectory 0 is shown as
            ' "1".
            c_tra.GriTitoloRighe(irid).Titolo = (irid + 1).ToString
            If m_da.DatiTraiettorie(irid).Disattiva Then
                If String.Compare(m_cl, "en", True) = 0 Then
                    c_tra.GriTitoloRighe(irid).Descrizione = String.Format("Path {0}{1} [DISABLED]", irid + 1, Environment.NewLine)
                Else
                    c_tra.GriTitoloRighe(irid).Descrizione = String.Format("Traiettoria {0}{1} [DISATTIVA]", irid + 1, Environment.NewLine)
                End If
            Else
                If String.Compare(m_cl, "en", True) = 0 Then
                    c_tra.GriTitoloRighe(irid).Descrizione = String.Format("Path {0}", irid + 1)
                Else
                    c_tra.GriTitoloRighe(irid).Descrizione = String.Format("Traiettoria {0}", irid + 1)
                End If

            End If
            ' origine
            If m_da.DatiTraiettorie(irid).Masso.Origine <> GeoCadutaMassi2D.TipoOrigine.Nullo Then
                c_tra.GriValoreStringa(irid, 0) = m_da.OriDisgaggio(m_da.DatiTraiettorie(irid).Masso.IndiceOrigine).Nome
            Else
                c_tra.GriValoreStringa(irid, 0) = " - "
            End If
            ' numero di eventi
            c_tra.GriValoreStringa(irid, 1) = String.Format("{0}", m_da.DatiTraiettorie(irid).NumeroEventi)
            ' arresto
            c_tra.GriValoreStringa(irid, 2) = GeoCadutaMassi2D.TestoArresto(m_da.DatiTraiettorie(irid).Arresto)
            ' diametro
            c_tra.GriValoreNumero(irid, 3) = m_da.DatiTraiettorie(irid).Masso.Diametro
            ' massa
            c_tra.GriValoreNumero(irid, 4) = m_da.DatiTraiettorie(irid).Masso.Massa
            ' tempo di caduta
            c_tra.GriValoreNumero(irid, 5) = m_da.TempoTraiettoria(irid)
            ' gittata
            c_tra.GriValoreNumero(irid, 6) = m_da.TraiettoriaDmax(irid)
            ' velocità massima
            c_tra.GriValoreNumero(irid, 7) = m_da.TraiettoriaVmax(irid)
            ' energia massima
            c_tra.GriValoreNumero(irid, 8) = m_da.TraiettoriaEmax(irid)
        Next
        ' seleziono la nuova traiettoria attiva
        If itraar > c_tra.GriNumRig - 1 AndAlso c_tra.GriNumRig > 0 Then
            c_tra.GriAttivaRiga(c_tra.GriNumRig - 1)
        ElseIf itraar >= 0 AndAlso itraar < c_tra.GriNumRig Then
            c_tra.GriAttivaRiga(itraar)
        End If
        ' aggiorno la tabella dei dati
        CtrAggiornaDati(c_tra.GriSelRig)
    End Sub
    ''' <summary>
    ''' Fills the event grid with one row per event of trajectory itra, read as
    ''' m_da.DatiTraiettorie(itra)(ie). With no data, or an index outside 0 to NumeroTraiettorie -
    ''' 1, it disables and empties the grid instead. For example, with four trajectories, itra 4 or
    ''' -1 gives an empty grid.
    ''' </summary>
    Private Sub CtrAggiornaDati(ByVal itra As Integer)
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing OrElse itra < 0 OrElse itra > m_da.DatiTraiettorie.NumeroTraiettorie - 1 Then
            c_dat.Enabled = False
            c_dat.GriNumRig = 0
            Exit Sub
        Else
            c_dat.Enabled = True
        End If
        ' Zero events give zero rows, so the loop below does not run.
        c_dat.GriNumRig = m_da.DatiTraiettorie(itra).NumeroEventi
        Dim ie As Integer
        For ie = 0 To m_da.DatiTraiettorie(itra).NumeroEventi - 1
            '
            ' colori delle righe
            '
            If ie Mod 2 = 0 Then
                c_dat.GriTitoloRighe(ie).UsaColoriCelle = True
                c_dat.GriTitoloRighe(ie).ColTestoCelle = Color.Black
                c_dat.GriTitoloRighe(ie).ColSfondoCelle = Color.Lavender
            Else
                c_dat.GriTitoloRighe(ie).UsaColoriCelle = False
            End If
            '
            ' intestazioni di riga
            '
            c_dat.GriTitoloRighe(ie).Titolo = (ie + 1).ToString
            c_dat.GriTitoloRighe(ie).Descrizione = String.Format("Evento {0}", ie + 1)
            ' dati dell'evento
            'tempo
            c_dat.GriValoreNumero(ie, 0) = m_da.DatiTraiettorie(itra)(ie).Tempo
            'elemento
            c_dat.GriValoreStringa(ie, 1) = GeoCadutaMassi2D.TestoEvento(m_da.DatiTraiettorie(itra)(ie).Tipo)
            ' velocita prima
            c_dat.GriValoreNumero(ie, 2) = m_da.DatiTraiettorie(itra)(ie).Velocita0.Modulo
            ' velocita dopo
            c_dat.GriValoreNumero(ie, 3) = m_da.DatiTraiettorie(itra)(ie).Velocita1.Modulo
            ' energia prima
            c_dat.GriValoreNumero(ie, 4) = m_da.DatiTraiettorie(itra)(ie).EnergiaTr0
            ' energia dopo
            c_dat.GriValoreNumero(ie, 5) = m_da.DatiTraiettorie(itra)(ie).EnergiaTr1
            ' Rn
            c_dat.GriValoreNumero(ie, 6) = m_da.DatiTraiettorie(itra)(ie).ParamRn
            ' Rt
            c_dat.GriValoreNumero(ie, 7) = m_da.DatiTraiettorie(itra)(ie).ParamRt
            ' Sr
            c_dat.GriValoreNumero(ie, 8) = m_da.DatiTraiettorie(itra)(ie).ParamSr
            ' Mu
            c_dat.GriValoreNumero(ie, 9) = m_da.DatiTraiettorie(itra)(ie).ParamDelta1
        Next
    End Sub
#End Region


#Region "Funzioni Private"

    ''' <summary>
    ''' Applies English labels and tooltips when m_cl is "en". For any other code they become
    ''' Italian only when forza is True; otherwise the current texts are left unchanged.
    ''' </summary>
    Private Sub CtrAggiornaLingua(ByVal forza As Boolean)
        If String.Compare(m_cl, "en", True) = 0 Then
            CtrAggiornaLinguaEn()
        ElseIf forza Then
            CtrAggiornaLinguaIt()
        End If
    End Sub

    ''' <summary>
    ''' Writes the Italian texts for the labels, menu items, check boxes and tooltips. It must cover
    ''' the same controls as CtrAggiornaLinguaEn so that switching language replaces every text.
    ''' </summary>
    Private Sub CtrAggiornaLinguaIt()
        Label1.Text = "Elenco delle traiettorie"
        Label2.Text = "Elenco degli eventi (rimbalzi) della traiettoria selezionata"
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
    ''' <summary>
    ''' English counterpart of CtrAggiornaLinguaIt, writing the same controls in the same order.
    ''' </summary>
    Private Sub CtrAggiornaLinguaEn()
        Label1.Text = "Paths list"
        Label2.Text = "List of events (rebounds) of the selected path"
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
    ''' <summary>
    ''' Rebuilds the whole CAD drawing. Drawing is suspended while layers and styles are cleared and
    ''' the trajectory is redrawn, so the view updates once. ott fits the view to the new content:
    ''' property setters and selection changes pass True, while the input handlers pass False to
    ''' keep the user's zoom.
    ''' </summary>
    Private Sub CtrDisegna(ByVal ott As Boolean)
        c_cad.CadSospendiDisegno = True
        c_cad.CadSvuotaLivelliEStili()
        DisegnaDati(c_cad)
        If ott Then c_cad.CadVistaOttimizza()
        c_cad.CadSospendiDisegno = False
    End Sub
    ''' <summary>
    ''' Draws the trajectory selected in the grid onto dis. It returns without drawing when there is
    ''' no data or the selected row is out of range, which leaves the view empty after CtrDisegna
    ''' has cleared it.
    ''' </summary>
    Private Sub DisegnaDati(ByVal dis As ICadDisegno)
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then Exit Sub
        Dim itra As Integer
        itra = c_tra.GriSelRig
        If itra < 0 OrElse itra > m_da.DatiTraiettorie.NumeroTraiettorie - 1 Then Exit Sub
        ' aggiorna le feature
        m_opzd.OpzTesto.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        ' The input values are clamped: decimals at least 0 and each coefficient at least 0.01.
        ' For example, an X-scale input of 0 gives ScalaX 0.01.
        m_opzd.OpzTesto.OpzioniNumero.Decimali = Math.Max(Convert.ToInt32(c_ncs.Value), 0)
        m_opzd.CoefficienteTesti = Math.Max(Convert.ToDouble(c_coetes.Value), 0.01)
        m_opzd.CoefficienteLinee = Math.Max(Convert.ToDouble(c_coelin.Value), 0.01)
        m_opzd.ScalaX = Math.Max(Convert.ToDouble(c_scax.Value), 0.01)
        m_opzd.Parziali = c_parz.Checked
        m_opzd.Tratti = c_trat.Checked
        ' Starts from Nulla, so index 0, or -1 when nothing is selected, draws no chart. Index 3
        ' combines Velocita and Energia with Or, so DatiMoto values act as bit flags.
        m_opzd.TipoGrafico = GeoCadutaMassi2D.DatiMoto.Nulla
        Select Case c_tipgra.SelectedIndex
            Case 1
                m_opzd.TipoGrafico = GeoCadutaMassi2D.DatiMoto.Energia
            Case 2
                m_opzd.TipoGrafico = GeoCadutaMassi2D.DatiMoto.Velocita
            Case 3
                m_opzd.TipoGrafico = GeoCadutaMassi2D.DatiMoto.Velocita Or GeoCadutaMassi2D.DatiMoto.Energia
        End Select
        ' disegna la trattoria
        GeoCadutaMassi2DDisegnoCad.DisegnaTraiettoria(m_da, itra, dis, m_opzd)

    End Sub
    ''' <summary>
    ''' ISDatoCambiatoEvent is the delegate field Visual Basic creates for the event, Nothing when
    ''' no handler is attached. Each handler in its invocation list is called in turn with this
    ''' control as sender. An exception in one handler stops the rest and reaches the caller.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        If ISDatoCambiatoEvent IsNot Nothing Then
            Dim oc As ISDatoCambiatoEventHandler
            For Each oc In ISDatoCambiatoEvent.GetInvocationList
                oc.Invoke(Me, EventArgs.Empty)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Every resize refits the view to the drawing, so any user zoom is lost when the control
    ''' changes size.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        c_cad.CadVistaOttimizza()
    End Sub
    ''' <summary>
    ''' Reacts to the user choosing a trajectory. The event grid is refilled with the row reported
    ''' in e.IRig while m_eventoff is raised, so selection events fired by that refill are ignored.
    ''' The drawing is then refit to the new trajectory, and listeners are notified last.
    ''' </summary>
    Private Sub c_tra_ISGriSelectedIndexChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_tra.ISGriSelectedIndexChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then Exit Sub
        m_eventoff = True
        CtrAggiornaDati(e.IRig)
        m_eventoff = False
        CtrDisegna(True)
        SegnalaDatoCambiato()
    End Sub
    ''' <summary>
    ''' The drawing inputs only redraw, without refitting, so the current zoom is kept. They do
    ''' nothing during setup or when there is no data.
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
    Private Sub c_scax_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_scax.ValueChanged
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
    Private Sub c_tipgra_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tipgra.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then Exit Sub
        CtrDisegna(False)
    End Sub
    Private Sub c_cmcad_ott_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_ott.Click
        If m_eventoff Then Exit Sub
        ' The menu actions do nothing until data whose DatiTraiettorie is set has been assigned.
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then Exit Sub
        c_cad.CadVistaOttimizza()
    End Sub
    ''' <summary>
    ''' App.ImpostaSalvaJpg prepares the save dialog c_sfd starting from the user's Personal folder
    ''' with "grafici". When it returns False nothing is written; otherwise nomef holds the target
    ''' file.
    ''' </summary>
    Private Sub c_cmcad_espjpg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_espjpg.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then Exit Sub
        Dim nomef As String
        Dim ris As Boolean
        nomef = String.Empty
        ris = App.ImpostaSalvaJpg(c_sfd, Environment.GetFolderPath(Environment.SpecialFolder.Personal), "grafici", nomef)
        If ris = False Then Exit Sub
        Try
            '
            Using bm As Bitmap = c_cad.CadImmagineBitmap(1000, True)
                bm.Save(nomef, System.Drawing.Imaging.ImageFormat.Jpeg)
            End Using
            '
        Catch ex As Exception
            ' Any failure while rendering or saving is reported in a message box titled "Errore",
            ' whatever the language.
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Private Sub c_cmcad_appjpg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_appjpg.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then Exit Sub
        Try
            Dim bm As Bitmap
            Dim obj As DataObject
            ' The same rendering call as the JPG export, so the copied image matches the saved
            ' one.
            bm = c_cad.CadImmagineBitmap(1000, True)
            obj = New DataObject
            ' The data is stored under the bitmap's own type, so readers of the clipboard find it
            ' as a bitmap.
            obj.SetData(bm.GetType, bm)
            ' True keeps the image on the clipboard after the application exits. Failures in this
            ' action are shown to the user.
            Clipboard.SetDataObject(obj, True)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Private Sub c_cmcad_espdxf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_espdxf.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing OrElse m_da.DatiTraiettorie Is Nothing Then Exit Sub
        Dim nomef As String
        Dim ris As Boolean
        nomef = String.Empty
        ' Same dialog setup as the JPG export, but through App.ImpostaSalvaDXF; a False result
        ' cancels the export.
        ris = App.ImpostaSalvaDXF(c_sfd, Environment.GetFolderPath(Environment.SpecialFolder.Personal), "grafici", nomef)
        If ris = False Then Exit Sub
        Try
            Dim opte As Cad.OpzEsportaDxf
            opte = New Cad.OpzEsportaDxf
            ' EsportaRetini is set to False before CadEsportaDxf writes the drawing to nomef, and
            ' any exception is shown to the user.
            opte.EsportaRetini = False
            c_cad.CadEsportaDxf(nomef, opte)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

End Class
