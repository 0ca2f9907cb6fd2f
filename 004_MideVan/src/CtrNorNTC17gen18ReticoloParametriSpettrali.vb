' A WinForms user control that turns a site's longitude and latitude, a nominal life, a use class
' and one chosen limit state of each of two kinds (SLV/SLC and SLO/SLD) into seismic spectral
' parameters, interpolated from the grid of points held in m_ret. CtrAggiorna is the single
' calculation path: it finds the four grid points around the site, derives the return periods,
' interpolates all four spectra into m_slu_c, m_slu_v, m_sle_d and m_sle_o, and fills the
' read-only output fields. It then draws either the four points and the site in the CAD view, or
' an error text. CtrAggiornaWeb separately writes a temporary HTML page that embeds a map centred
' on the site. The shared flag m_eventoff is raised around every programmatic update, so the child
' controls' change handlers neither recurse nor raise ISDatoCambiato; only genuine user edits
' reach SegnalaDatoCambiato.
Imports System.ComponentModel

''' <summary>
''' DefaultEvent makes ISDatoCambiato the event the designer wires up when the control is
''' double-clicked.
''' </summary>
<DefaultEvent("ISDatoCambiato")> Public Class CtrNorNTC17gen18ReticoloParametriSpettrali

    ''' <summary>
    ''' Raised only from the child-control handlers after a user edit and a recalculation, never
    ''' from the public setters or methods, because those keep m_eventoff set for the whole update.
    ''' </summary>
    Public Event ISDatoCambiato(sender As Object, e As System.EventArgs)

    ''' <summary>
    ''' Eventi off.
    ''' </summary>
    Private m_eventoff As Boolean = True

    ''' <summary>
    ''' Reticolo.
    ''' </summary>
    Private m_ret As NorNTC17gen18.ParSpeReticolo

    ''' <summary>
    ''' Vero se si è verificato un errore in calcolo.
    ''' </summary>
    Private m_err As Boolean

    ''' <summary>
    ''' Dati spettro SLC corrente interpolato.
    ''' </summary>
    Private m_slu_c As NorNTC17gen18.ParSpeDatoTr

    ''' <summary>
    ''' Dati spettro SLV corrente interpolato.
    ''' </summary>
    Private m_slu_v As NorNTC17gen18.ParSpeDatoTr

    ''' <summary>
    ''' Dati spettro SLD corrente interpolato.
    ''' </summary>
    Private m_sle_d As NorNTC17gen18.ParSpeDatoTr

    ''' <summary>
    ''' Dati spettro SLO corrente interpolato.
    ''' </summary>
    Private m_sle_o As NorNTC17gen18.ParSpeDatoTr

    ''' <summary>
    ''' Nome del file temporaneo della mappa caricata per ultima.
    ''' </summary>
    Private m_web_file As String = Nothing


    ''' <summary>
    ''' m_eventoff starts as True from its initializer, so none of the assignments in CtrImposta
    ''' reach the change handlers; handling is switched on only at the end.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        m_ret = New NorNTC17gen18.ParSpeReticolo
        ' m_err stays True until CtrAggiorna completes with all four spectra available.
        m_err = True

        m_slu_c = Nothing
        m_slu_v = Nothing
        m_sle_d = Nothing
        m_sle_o = Nothing

        ' Configures the child controls, then runs the first calculation and map update.
        CtrImposta()

        ' Eventi on.
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Replaces the grid and recalculates. The map is not refreshed because it depends only on the
    ''' coordinates and the zoom. The getter returns the same reference that is stored, so changes
    ''' made through it take effect only after SpeAggiorna.
    ''' </summary>
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property SpeReticolo As NorNTC17gen18.ParSpeReticolo
        Get
            Return m_ret
        End Get
        Set(value As NorNTC17gen18.ParSpeReticolo)

            ' Eventi off.
            m_eventoff = True

            m_ret = value
            CtrAggiorna()

            ' Eventi on.
            m_eventoff = False
        End Set
    End Property
    ''' <summary>
    ''' The getter reads only c_lon.Enabled; the setter always keeps c_lon and c_lat in the same
    ''' state.
    ''' </summary>
    <Category("MideVan")> <Description("Stabilisce se l'utente può modificare latitudine e longitudine.")> <DefaultValue(True)> Public Property SpeCoordinateAttive As Boolean
        Get
            Return c_lon.Enabled
        End Get
        Set(value As Boolean)
            c_lon.Enabled = value
            c_lat.Enabled = value
        End Set
    End Property
    ''' <summary>
    ''' Setting the value with m_eventoff raised stops c_lon's change handler from recalculating
    ''' again and from raising ISDatoCambiato; the calculation and the map are refreshed here
    ''' explicitly instead.
    ''' </summary>
    <Category("MideVan")> <Description("Longitudine, in [°].")> <DefaultValue(12.4818)> Public Property SpeLongitudine As Double
        Get
            Return c_lon.NumValore
        End Get
        Set(value As Double)

            ' Eventi off.
            m_eventoff = True

            c_lon.NumValore = value
            CtrAggiorna()
            CtrAggiornaWeb()

            ' Eventi on.
            m_eventoff = False
        End Set
    End Property
    <Category("MideVan")> <Description("Latitudine, in [°].")> <DefaultValue(41.9109)> Public Property SpeLatitudine As Double
        Get
            Return c_lat.NumValore
        End Get
        Set(value As Double)

            ' Eventi off.
            m_eventoff = True

            c_lat.NumValore = value
            CtrAggiorna()
            CtrAggiornaWeb()

            ' Eventi on.
            m_eventoff = False
        End Set
    End Property
    ''' <summary>
    ''' Maps the combo index to the use class in the item order set by CtrImposta: for example,
    ''' index 2 gives III. With no selection (-1), it gives Indefinito.
    ''' </summary>
    <Category("MideVan")> <Description("Classe d'uso.")> Public Property SpeClasseDUso As NorNTC17gen18.ClasseDUso
        Get
            Select Case c_cu.SelectedIndex
                Case 0
                    Return NorNTC17gen18.ClasseDUso.I
                Case 1
                    Return NorNTC17gen18.ClasseDUso.II
                Case 2
                    Return NorNTC17gen18.ClasseDUso.III
                Case 3
                    Return NorNTC17gen18.ClasseDUso.IV
                Case Else
                    Return NorNTC17gen18.ClasseDUso.Indefinito
            End Select

        End Get
        Set(value As NorNTC17gen18.ClasseDUso)

            ' Eventi off.
            m_eventoff = True

            ' Any value outside I–IV clears the selection (index -1). CtrAggiorna then passes
            ' Indefinito to CoefCuCap2p4pII.
            Select Case value
                Case NorNTC17gen18.ClasseDUso.I
                    c_cu.SelectedIndex = 0
                Case NorNTC17gen18.ClasseDUso.II
                    c_cu.SelectedIndex = 1
                Case NorNTC17gen18.ClasseDUso.III
                    c_cu.SelectedIndex = 2
                Case NorNTC17gen18.ClasseDUso.IV
                    c_cu.SelectedIndex = 3
                Case Else
                    c_cu.SelectedIndex = -1
            End Select
            CtrAggiorna()

            ' Eventi on.
            m_eventoff = False
        End Set
    End Property
    ''' <summary>
    ''' ResetSpeClasseDUso and ShouldSerializeSpeClasseDUso follow the designer naming convention
    ''' and stand in for a DefaultValue attribute. Class II is the default, which matches index 1
    ''' selected in CtrImposta.
    ''' </summary>
    Friend Sub ResetSpeClasseDUso()
        SpeClasseDUso = NorNTC17gen18.ClasseDUso.II
    End Sub
    Friend Function ShouldSerializeSpeClasseDUso() As Boolean
        Return (Me.SpeClasseDUso <> NorNTC17gen18.ClasseDUso.II)
    End Function
    ''' <summary>
    ''' c_vn holds its value in seconds (its base unit) and displays it in years, so both accessors
    ''' convert. For example, setting 50 converts 50 years to seconds before storing.
    ''' </summary>
    <Category("MideVan")> <Description("Vita nominale, in [anni].")> <DefaultValue(50)> Public Property SpeVitaNominale As Double
        Get
            Return UMis.ConvertiTempo(c_vn.NumValore, UMis.UnitaTempo.Secondo, UMis.UnitaTempo.Anno)
        End Get
        Set(value As Double)

            ' Eventi off.
            m_eventoff = True

            c_vn.NumValore = UMis.ConvertiTempo(value, UMis.UnitaTempo.Anno, UMis.UnitaTempo.Secondo)
            CtrAggiorna()
            CtrAggiornaWeb()

            ' Eventi on.
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Index 0 is SLV and index 1 is SLC, following the item order in CtrImposta; -1 gives
    ''' Indefinito.
    ''' </summary>
    <Category("MideVan")> <Description("Tipo di slu da considerare.")> Public Property SpeSLUTipo As NorNTC17gen18.TipoSLUSismico
        Get
            Select Case c_slu_tipo.SelectedIndex
                Case 0
                    Return NorNTC17gen18.TipoSLUSismico.SLV
                Case 1
                    Return NorNTC17gen18.TipoSLUSismico.SLC
                Case Else
                    Return NorNTC17gen18.TipoSLUSismico.Indefinito
            End Select

        End Get
        Set(value As NorNTC17gen18.TipoSLUSismico)

            ' Eventi off.
            m_eventoff = True

            Select Case value
                Case NorNTC17gen18.TipoSLUSismico.SLV
                    c_slu_tipo.SelectedIndex = 0
                Case NorNTC17gen18.TipoSLUSismico.SLC
                    c_slu_tipo.SelectedIndex = 1
                Case Else
                    c_slu_tipo.SelectedIndex = -1
            End Select
            CtrAggiorna()

            ' Eventi on.
            m_eventoff = False
        End Set
    End Property
    ''' <summary>
    ''' The designer default is SLV, which matches index 0 selected in CtrImposta.
    ''' </summary>
    Friend Sub ResetSpeSLUTipo()
        SpeSLUTipo = NorNTC17gen18.TipoSLUSismico.SLV
    End Sub
    Friend Function ShouldSerializeSpeSLUTipo() As Boolean
        Return (Me.SpeSLUTipo <> NorNTC17gen18.TipoSLUSismico.SLV)
    End Function
    ''' <summary>
    ''' Serialized only when False, because True is the value ResetSpeSLUTipoAttivo restores.
    ''' </summary>
    <Category("MideVan")> <Description("Stabilisce se l'utente può modificare il tipo di slu da considerare.")> Public Property SpeSLUTipoAttivo As Boolean
        Get
            Return c_slu_tipo.Enabled
        End Get
        Set(value As Boolean)
            c_slu_tipo.Enabled = value
        End Set
    End Property
    Friend Sub ResetSpeSLUTipoAttivo()
        SpeSLUTipoAttivo = True
    End Sub
    Friend Function ShouldSerializeSpeSLUTipoAttivo() As Boolean
        Return (Not Me.SpeSLUTipoAttivo)
    End Function


    ''' <summary>
    ''' Here index 0 is SLO and index 1 is SLD, so the default (SLD, set by ResetSpeSLETipo and by
    ''' CtrImposta) is the second item, unlike the SLU combo.
    ''' </summary>
    <Category("MideVan")> <Description("Tipo di sle da considerare.")> Public Property SpeSLETipo As NorNTC17gen18.TipoSLESismico
        Get
            Select Case c_sle_tipo.SelectedIndex
                Case 0
                    Return NorNTC17gen18.TipoSLESismico.SLO
                Case 1
                    Return NorNTC17gen18.TipoSLESismico.SLD
                Case Else
                    Return NorNTC17gen18.TipoSLESismico.Indefinito
            End Select

        End Get
        Set(value As NorNTC17gen18.TipoSLESismico)

            ' Eventi off.
            m_eventoff = True

            Select Case value
                Case NorNTC17gen18.TipoSLESismico.SLO
                    c_sle_tipo.SelectedIndex = 0
                Case NorNTC17gen18.TipoSLESismico.SLD
                    c_sle_tipo.SelectedIndex = 1
                Case Else
                    c_sle_tipo.SelectedIndex = -1
            End Select
            CtrAggiorna()

            ' Eventi on.
            m_eventoff = False
        End Set
    End Property
    Friend Sub ResetSpeSLETipo()
        SpeSLETipo = NorNTC17gen18.TipoSLESismico.SLD
    End Sub
    Friend Function ShouldSerializeSpeSLETipo() As Boolean
        Return (Me.SpeSLETipo <> NorNTC17gen18.TipoSLESismico.SLD)
    End Function
    <Category("MideVan")> <Description("Stabilisce se l'utente può modificare il tipo di sle da considerare.")> Public Property SpeSLETipoAttivo As Boolean
        Get
            Return c_sle_tipo.Enabled
        End Get
        Set(value As Boolean)
            c_sle_tipo.Enabled = value
        End Set
    End Property
    Friend Sub ResetSpeSLETipoAttivo()
        SpeSLETipoAttivo = True
    End Sub
    Friend Function ShouldSerializeSpeSLETipoAttivo() As Boolean
        Return (Not Me.SpeSLETipoAttivo)
    End Function

    ''' <summary>
    ''' True after any failed or incomplete calculation, including the missing-data and out-of-grid
    ''' cases, and also before the first success.
    ''' </summary>
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public ReadOnly Property SpeErroreCalcolo As Boolean
        Get
            Return m_err
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored spectrum that matches the current SLU selection; it is Nothing when the
    ''' selection is Indefinito or the last calculation failed.
    ''' </summary>
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public ReadOnly Property SpeSLUDati As NorNTC17gen18.ParSpeDatoTr
        Get
            Select Case SpeSLUTipo
                Case NorNTC17gen18.TipoSLUSismico.SLC
                    Return m_slu_c
                Case NorNTC17gen18.TipoSLUSismico.SLV
                    Return m_slu_v
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public ReadOnly Property SpeSLEDati As NorNTC17gen18.ParSpeDatoTr
        Get
            Select Case SpeSLETipo
                Case NorNTC17gen18.TipoSLESismico.SLD
                    Return m_sle_d
                Case NorNTC17gen18.TipoSLESismico.SLO
                    Return m_sle_o
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Available whatever the selection, because CtrAggiorna interpolates all four states on every
    ''' successful run.
    ''' </summary>
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public ReadOnly Property SpeSLCDati As NorNTC17gen18.ParSpeDatoTr
        Get
            Return m_slu_c
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public ReadOnly Property SpeSLVDati As NorNTC17gen18.ParSpeDatoTr
        Get
            Return m_slu_v
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public ReadOnly Property SpeSLDDati As NorNTC17gen18.ParSpeDatoTr
        Get
            Return m_sle_d
        End Get
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public ReadOnly Property SpeSLODati As NorNTC17gen18.ParSpeDatoTr
        Get
            Return m_sle_o
        End Get
    End Property

    ''' <summary>
    ''' Sets both coordinates before a single recalculation, so no intermediate calculation runs
    ''' with a new longitude and the old latitude.
    ''' </summary>
    Public Sub SpeAssegnaCoordinate(ByVal lon As Double, ByVal lat As Double)

        ' Eventi off.
        m_eventoff = True

        c_lon.NumValore = lon
        c_lat.NumValore = lat
        CtrAggiorna()
        CtrAggiornaWeb()

        ' Eventi on.
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Recomputes and redraws without changing any input, for example after the grid returned by
    ''' SpeReticolo has been changed in place.
    ''' </summary>
    Public Sub SpeAggiorna()

        ' Eventi off.
        m_eventoff = True

        CtrAggiorna()
        CtrAggiornaWeb()

        ' Eventi on.
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' One-time setup of units, rounding, read-only flags and combo items. It runs with m_eventoff
    ''' still True from the constructor.
    ''' </summary>
    Private Sub CtrImposta()

        ' Coordinates are plain angles in degrees with no rounding; the defaults set here match
        ' the DefaultValue attributes of the coordinate properties.
        c_lon.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.AngoloPiano, UMis.TipoDimensione.Nessuno, 1.0)
        c_lon.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_lon.NumValore = 12.4818

        c_lat.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.AngoloPiano, UMis.TipoDimensione.Nessuno, 1.0)
        c_lat.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_lat.NumValore = 41.9109

        c_vn.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Tempo, UMis.TipoDimensione.Nessuno, 1.0)
        c_vn.NumIndiceUnita = UMis.UnitaTempo.Anno
        c_vn.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        ' The nominal life default of 50 years is stored as seconds, matching DefaultValue(50) on
        ' SpeVitaNominale.
        c_vn.NumValore = UMis.ConvertiTempo(50, UMis.UnitaTempo.Anno, UMis.UnitaTempo.Secondo)

        ' c_vr only shows the reference period computed by CtrAggiorna; it gets no value here.
        c_vr.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Tempo, UMis.TipoDimensione.Nessuno, 1.0)
        c_vr.NumIndiceUnita = UMis.UnitaTempo.Anno
        c_vr.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno


        ' The item order fixes the index mapping used by SpeClasseDUso, so reordering these items
        ' would require changing both Select Case blocks.
        c_cu.BeginUpdate()
        c_cu.Items.Clear()
        c_cu.Items.Add("Classe I")
        c_cu.Items.Add("Classe II")
        c_cu.Items.Add("Classe III")
        c_cu.Items.Add("Classe IV")
        c_cu.SelectedIndex = 1
        c_cu.EndUpdate()


        c_slu_tipo.BeginUpdate()
        c_slu_tipo.Items.Clear()
        c_slu_tipo.Items.Add("SLV: Stato Limite di Salvaguardia della Vita")
        c_slu_tipo.Items.Add("SLC: Stato Limite di Prevenzione del Collasso")
        c_slu_tipo.SelectedIndex = 0
        c_slu_tipo.EndUpdate()

        ' All SLU output fields are read-only displays that CtrAggiorna writes to. Return periods
        ' and Ag are shown in years and m/s², while F0 is dimensionless.
        c_slu_tr.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Tempo, UMis.TipoDimensione.Nessuno, 1.0)
        c_slu_tr.NumIndiceUnita = UMis.UnitaTempo.Anno
        c_slu_tr.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_slu_tr.NumReadOnly = True

        c_slu_ag.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Accelerazione, UMis.TipoDimensione.Nessuno, 1.0)
        c_slu_ag.NumIndiceUnita = UMis.UnitaAccelerazione.MetroAlSecondo2
        c_slu_ag.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_slu_ag.NumReadOnly = True

        c_slu_f0.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Nessuno, 1.0)
        c_slu_f0.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_slu_f0.NumReadOnly = True

        c_slu_tc.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Tempo, UMis.TipoDimensione.Nessuno, 1.0)
        c_slu_tc.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_slu_tc.NumReadOnly = True


        ' The SLE item order, SLO then SLD, is what SpeSLETipo relies on.
        c_sle_tipo.BeginUpdate()
        c_sle_tipo.Items.Clear()
        c_sle_tipo.Items.Add("SLO: Stato Limite di Operatività")
        c_sle_tipo.Items.Add("SLD: Stato Limite di Danno")
        c_sle_tipo.SelectedIndex = 1
        c_sle_tipo.EndUpdate()

        c_sle_tr.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Tempo, UMis.TipoDimensione.Nessuno, 1.0)
        c_sle_tr.NumIndiceUnita = UMis.UnitaTempo.Anno
        c_sle_tr.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_sle_tr.NumReadOnly = True

        c_sle_ag.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Accelerazione, UMis.TipoDimensione.Nessuno, 1.0)
        c_sle_ag.NumIndiceUnita = UMis.UnitaAccelerazione.MetroAlSecondo2
        c_sle_ag.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_sle_ag.NumReadOnly = True

        c_sle_f0.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Nessuno, 1.0)
        c_sle_f0.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_sle_f0.NumReadOnly = True

        c_sle_tc.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Tempo, UMis.TipoDimensione.Nessuno, 1.0)
        c_sle_tc.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_sle_tc.NumReadOnly = True

        ' The first calculation runs with the grid created in the constructor.
        CtrAggiorna()
        CtrAggiornaWeb()

    End Sub
    ''' <summary>
    ''' Recalculates everything from the current inputs. The outputs and stored spectra are cleared
    ''' first, and m_err is set, so every exit path below leaves no stale results. Rendering is part
    ''' of this path: success draws the grid cell, and every failure draws the message text instead.
    ''' </summary>
    Private Sub CtrAggiorna()

        c_cou.Text = String.Empty
        c_vr.NumValore = 0.0
        c_slu_tr.NumValore = 0.0
        c_slu_ag.NumValore = 0.0
        c_slu_f0.NumValore = 0.0
        c_slu_tc.NumValore = 0.0
        c_sle_tr.NumValore = 0.0
        c_sle_ag.NumValore = 0.0
        c_sle_f0.NumValore = 0.0
        c_sle_tc.NumValore = 0.0
        ' The stored spectra too, so an early exit leaves none from the previous calculation.
        m_slu_c = Nothing
        m_slu_v = Nothing
        m_sle_d = Nothing
        m_sle_o = Nothing
        m_err = True

        ' The grid must have more than four points; a missing grid or one with four or fewer
        ' points gives the missing-data message.
        If (m_ret Is Nothing) OrElse (m_ret.NumeroPunti <= 4) Then
            c_txt.Text = "ERRORE: DATI MANCANTI!"
            c_txt.ForeColor = Color.Red
            CtrDisegnaTXT(c_txt.Text)
            Exit Sub
        End If

        Try

            Dim indice_p0 As Integer, indice_p1 As Integer, indice_p2 As Integer, indice_p3 As Integer

            ' TrovaPunti reports whether the site falls inside the grid and gives back, through
            ' its arguments, the four point indices that every interpolation and the drawing below
            ' reuse.
            If Not m_ret.TrovaPunti(c_lon.NumValore, c_lat.NumValore, indice_p0, indice_p1, indice_p2, indice_p3) Then

                c_txt.Text = "ERRORE: COORDINATE NON COMPRESE NEL RETICOLO."
                c_txt.ForeColor = Color.Red
                CtrDisegnaTXT(c_txt.Text)

                Exit Sub
            End If

            Dim Vn As Double = SpeVitaNominale

            ' N2 formats with the current culture, so a coefficient of 1.5 shows as "1.50" or
            ' "1,50" depending on the system's locale.
            Dim Cu_R As Double = NorNTC17gen18.CoefCuCap2p4pII(SpeClasseDUso)
            c_cou.Text = String.Format("{0:N2}", Cu_R)

            ' The reference period is computed in years from the nominal life and the coefficient,
            ' then stored as seconds for c_vr.
            Dim Vr_R As Double = NorNTC17gen18.TempoRiferimentoCap2p4p3(Vn, Cu_R)
            c_vr.NumValore = UMis.ConvertiTempo(Vr_R, UMis.UnitaTempo.Anno, UMis.UnitaTempo.Secondo)

            Dim Trc As Double, Trd As Double, Pvrc As Double, Pvrd As Double
            ' The exceedance probabilities come from the library per limit state; Pvrc belongs to
            ' SLC and Pvrd to SLV.
            Pvrc = NorNTC17gen18.ProbSupCap3p2pI(NorNTC17gen18.TipoSLUSismico.SLC)
            Pvrd = NorNTC17gen18.ProbSupCap3p2pI(NorNTC17gen18.TipoSLUSismico.SLV)

            ' TEMPI DI RITORNO ED ACCELERAZIONI AL SUOLO SLC e SLV.
            Trc = Math.Round(NorNTC17gen18.TempoRitornoCap3p2p1(Vr_R, Pvrc), 0)
            ' Return periods are rounded to whole years before being shown and interpolated, using
            ' Math.Round's default round-half-to-even rule: 712.5 becomes 712 and 713.5 becomes
            ' 714.
            Trd = Math.Round(NorNTC17gen18.TempoRitornoCap3p2p1(Vr_R, Pvrd), 0)

            ' Only the selected SLU state's return period is displayed; Indefinito shows 0.
            Select Case SpeSLUTipo
                Case NorNTC17gen18.TipoSLUSismico.SLC
                    c_slu_tr.NumValore = UMis.ConvertiTempo(Trc, UMis.UnitaTempo.Anno, UMis.UnitaTempo.Secondo)
                Case NorNTC17gen18.TipoSLUSismico.SLV
                    c_slu_tr.NumValore = UMis.ConvertiTempo(Trd, UMis.UnitaTempo.Anno, UMis.UnitaTempo.Secondo)
                Case Else
                    c_slu_tr.NumValore = 0.0
            End Select

            ' Both SLU spectra are interpolated whatever the selection, so SpeSLCDati and
            ' SpeSLVDati are filled together. A Nothing result leads to the out-of-grid message
            ' below.
            m_slu_c = m_ret.InterpolaDati(c_lon.NumValore, c_lat.NumValore, Trc, indice_p0, indice_p1, indice_p2, indice_p3)
            m_slu_v = m_ret.InterpolaDati(c_lon.NumValore, c_lat.NumValore, Trd, indice_p0, indice_p1, indice_p2, indice_p3)

            ' The displayed values come from whichever spectrum is selected; a missing spectrum
            ' shows zeros.
            Select Case SpeSLUTipo
                Case NorNTC17gen18.TipoSLUSismico.SLC

                    If m_slu_c IsNot Nothing Then
                        ' Ag is rounded to four decimals in m/s², stored in cm/s² (the base unit) and shown in m/s².
                        c_slu_ag.NumValore = UMis.ConvertiAccelerazione(Math.Round(m_slu_c.Ag, 4), UMis.UnitaAccelerazione.MetroAlSecondo2, UMis.UnitaAccelerazione.CentimetroAlSecondo2)
                        c_slu_f0.NumValore = Math.Round(m_slu_c.F0, 4)
                        c_slu_tc.NumValore = Math.Round(m_slu_c.Tc, 4)
                    Else
                        c_slu_ag.NumValore = 0.0
                        c_slu_f0.NumValore = 0.0
                        c_slu_tc.NumValore = 0.0
                    End If
                Case NorNTC17gen18.TipoSLUSismico.SLV

                    If m_slu_v IsNot Nothing Then
                        c_slu_ag.NumValore = UMis.ConvertiAccelerazione(Math.Round(m_slu_v.Ag, 4), UMis.UnitaAccelerazione.MetroAlSecondo2, UMis.UnitaAccelerazione.CentimetroAlSecondo2)
                        c_slu_f0.NumValore = Math.Round(m_slu_v.F0, 4)
                        c_slu_tc.NumValore = Math.Round(m_slu_v.Tc, 4)
                    Else
                        c_slu_ag.NumValore = 0.0
                        c_slu_f0.NumValore = 0.0
                        c_slu_tc.NumValore = 0.0
                    End If
                Case Else
                    c_slu_ag.NumValore = 0.0
                    c_slu_f0.NumValore = 0.0
                    c_slu_tc.NumValore = 0.0
            End Select


            ' This mirrors the SLU block. Here the _c names hold SLD values and the _d names hold
            ' SLO values, as their arguments show.
            Dim Trc_e As Double, Trd_e As Double, Pvrc_e As Double, Pvrd_e As Double
            Pvrc_e = NorNTC17gen18.ProbSupCap3p2pI(NorNTC17gen18.TipoSLESismico.SLD)
            Pvrd_e = NorNTC17gen18.ProbSupCap3p2pI(NorNTC17gen18.TipoSLESismico.SLO)
            Trc_e = Math.Round(NorNTC17gen18.TempoRitornoCap3p2p1(Vr_R, Pvrc_e), 0)
            Trd_e = Math.Round(NorNTC17gen18.TempoRitornoCap3p2p1(Vr_R, Pvrd_e), 0)
            ' The SLE return period shown follows the selection, as on the SLU side.
            Select Case SpeSLETipo
                Case NorNTC17gen18.TipoSLESismico.SLD
                    c_sle_tr.NumValore = UMis.ConvertiTempo(Trc_e, UMis.UnitaTempo.Anno, UMis.UnitaTempo.Secondo)
                Case NorNTC17gen18.TipoSLESismico.SLO
                    c_sle_tr.NumValore = UMis.ConvertiTempo(Trd_e, UMis.UnitaTempo.Anno, UMis.UnitaTempo.Secondo)
                Case Else
                    c_sle_tr.NumValore = 0.0
            End Select
            ' Both SLE spectra are interpolated on every run, feeding SpeSLDDati and SpeSLODati.
            m_sle_d = m_ret.InterpolaDati(c_lon.NumValore, c_lat.NumValore, Trc_e, indice_p0, indice_p1, indice_p2, indice_p3)
            m_sle_o = m_ret.InterpolaDati(c_lon.NumValore, c_lat.NumValore, Trd_e, indice_p0, indice_p1, indice_p2, indice_p3)

            ' Ag, F0 and Tc are rounded and shown exactly as in the SLU block.
            Select Case SpeSLETipo
                Case NorNTC17gen18.TipoSLESismico.SLD
                    If m_sle_d IsNot Nothing Then
                        c_sle_ag.NumValore = UMis.ConvertiAccelerazione(Math.Round(m_sle_d.Ag, 4), UMis.UnitaAccelerazione.MetroAlSecondo2, UMis.UnitaAccelerazione.CentimetroAlSecondo2)
                        c_sle_f0.NumValore = Math.Round(m_sle_d.F0, 4)
                        c_sle_tc.NumValore = Math.Round(m_sle_d.Tc, 4)
                    Else
                        c_sle_ag.NumValore = 0.0
                        c_sle_f0.NumValore = 0.0
                        c_sle_tc.NumValore = 0.0
                    End If
                Case NorNTC17gen18.TipoSLESismico.SLO
                    If m_sle_o IsNot Nothing Then
                        c_sle_ag.NumValore = UMis.ConvertiAccelerazione(Math.Round(m_sle_o.Ag, 4), UMis.UnitaAccelerazione.MetroAlSecondo2, UMis.UnitaAccelerazione.CentimetroAlSecondo2)
                        c_sle_f0.NumValore = Math.Round(m_sle_o.F0, 4)
                        c_sle_tc.NumValore = Math.Round(m_sle_o.Tc, 4)
                    Else
                        c_sle_ag.NumValore = 0.0
                        c_sle_f0.NumValore = 0.0
                        c_sle_tc.NumValore = 0.0
                    End If
                Case Else
                    c_sle_ag.NumValore = 0.0
                    c_sle_f0.NumValore = 0.0
                    c_sle_tc.NumValore = 0.0
            End Select

            ' Success requires all four spectra, not just the two selected. If any is missing, the
            ' run counts as out of grid, although values already written to the fields stay
            ' visible.
            If (m_slu_c IsNot Nothing) AndAlso (m_slu_v IsNot Nothing) AndAlso (m_sle_d IsNot Nothing) AndAlso (m_sle_o IsNot Nothing) Then

                c_txt.Text = "Calcolo eseguito correttamente."
                c_txt.ForeColor = SystemColors.WindowText
                ' Draws the four grid points and the site; the error text is shown only on the
                ' failure paths.
                CtrDisegnaReticolo(indice_p0, indice_p1, indice_p2, indice_p3, c_lon.NumValore, c_lat.NumValore)

                m_err = False
            Else
                c_txt.Text = "ERRORE: COORDINATE NON COMPRESE NEL RETICOLO."
                c_txt.ForeColor = Color.Red
                CtrDisegnaTXT(c_txt.Text)

                m_err = True
            End If

        Catch ex As Exception

            ' On any exception every output returns to its cleared state, and all stored spectra
            ' are dropped, as at the start.
            c_cou.Text = String.Empty
            c_vr.NumValore = 0.0
            c_slu_tr.NumValore = 0.0
            c_slu_ag.NumValore = 0.0
            c_slu_f0.NumValore = 0.0
            c_slu_tc.NumValore = 0.0
            c_sle_tr.NumValore = 0.0
            c_sle_ag.NumValore = 0.0
            c_sle_f0.NumValore = 0.0
            c_sle_tc.NumValore = 0.0

            ' The exception's own message is shown to the user and drawn in the CAD view.
            c_txt.Text = "ERRORE: " & ex.Message
            c_txt.ForeColor = Color.Red

            m_slu_c = Nothing
            m_slu_v = Nothing
            m_sle_d = Nothing
            m_sle_o = Nothing

            m_err = True

            CtrDisegnaTXT(c_txt.Text)

        End Try

    End Sub

    ''' <summary>
    ''' Draws the four grid points with their IDs and coordinates, plus the requested site, in the
    ''' CAD control. All coordinates are longitude and latitude used directly as plane x and y.
    ''' </summary>
    Private Sub CtrDisegnaReticolo(ip0 As Integer, ip1 As Integer, ip2 As Integer, ip3 As Integer, ByVal lon As Double, ByVal lat As Double)

        ' Drawing is suspended while the content is rebuilt, then resumed before the view is
        ' fitted in a single step.
        c_cad.CadSospendiDisegno = True

        ' Levels and styles are emptied so each call starts from a blank drawing and the style
        ' list does not keep growing.
        c_cad.CadSvuotaLivelliEStili()

        Dim pc, p0, p1, p2, p3 As G2dPunto
        Dim dim_sim As Single
        Dim dist As Double

        ' The indices come from TrovaPunti and are used directly as positions in m_ret.Dati.
        Dim d0 As NorNTC17gen18.ParSpeDatoPunto = m_ret.Dati(ip0)
        Dim d1 As NorNTC17gen18.ParSpeDatoPunto = m_ret.Dati(ip1)
        Dim d2 As NorNTC17gen18.ParSpeDatoPunto = m_ret.Dati(ip2)
        Dim d3 As NorNTC17gen18.ParSpeDatoPunto = m_ret.Dati(ip3)

        p0 = New G2dPunto(d0.Longitudine, d0.Latitudine)
        p1 = New G2dPunto(d1.Longitudine, d1.Latitudine)
        p2 = New G2dPunto(d2.Longitudine, d2.Latitudine)
        p3 = New G2dPunto(d3.Longitudine, d3.Latitudine)

        Dim stile_testo As CadStileTesto
        Dim stile_tratto As CadStileTratto
        Dim stxt, stxt0, stxt1, stxt2, stxt3 As String

        ' Each label is three lines (ID, lon, lat), formatted with the current culture.
        stxt0 = String.Format("ID {0}{3}lon {1}{3}lat {2}", d0.Id, d0.Longitudine, d0.Latitudine, Environment.NewLine)
        stxt1 = String.Format("ID {0}{3}lon {1}{3}lat {2}", d1.Id, d1.Longitudine, d1.Latitudine, Environment.NewLine)
        stxt2 = String.Format("ID {0}{3}lon {1}{3}lat {2}", d2.Id, d2.Longitudine, d2.Latitudine, Environment.NewLine)
        stxt3 = String.Format("ID {0}{3}lon {1}{3}lat {2}", d3.Id, d3.Longitudine, d3.Latitudine, Environment.NewLine)

        pc = New G2dPunto(lon, lat)
        stxt = String.Format("lon {0}{2}lat {1}", lon, lat, Environment.NewLine)

        ' Dimensione dei simboli in funzione del passo del reticolo.
        dist = G2d.DistanzaPuntoPunto(p0, p1)
        ' Symbol size follows the larger of the p0–p1 and p1–p2 spacings, with 0.1 used when both
        ' are zero. For example, a spacing of 0.1 gives dim_sim 0.005, a stroke width of 0.0005
        ' and a text height of 0.01.
        dist = Math.Max(dist, G2d.DistanzaPuntoPunto(p1, p2))
        If dist <= 0.0 Then
            dist = 0.1
        End If
        dim_sim = Convert.ToSingle(dist / 20.0)

        ' Line width and text height derive from dim_sim and are flagged DimensioniReali, which is
        ' consistent with sizes computed in drawing coordinates.
        stile_tratto = c_cad.CadStili.AggiungiStileTratto(dim_sim / 10.0F, True)
        stile_tratto.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        c_cad.CadStili.AttivaStileRetino(0)
        stile_testo = c_cad.CadStili.AggiungiStileTesto(2.0F * dim_sim, "Arial", True)
        stile_testo.DimensioniStile = Cad.DimensioniStile.DimensioniReali

        ' Rappresenta i punti del reticolo.
        c_cad.CadAggiungiCerchio(p0, dim_sim, String.Empty, Color.Red)
        ' Labels for p0 and p1 sit just below their circles, while those for p2 and p3 sit just
        ' above, which keeps the texts outside the cell.
        c_cad.CadAggiungiTesto(p0.Traslato(0.0, -0.5 * dim_sim), stxt0, 0.0, G2d.Allineamento.SottoCentro, String.Empty, Color.Black)
        c_cad.CadAggiungiCerchio(p1, dim_sim, String.Empty, Color.Red)
        c_cad.CadAggiungiTesto(p1.Traslato(0.0, -0.5 * dim_sim), stxt1, 0.0, G2d.Allineamento.SottoCentro, String.Empty, Color.Black)
        c_cad.CadAggiungiCerchio(p2, dim_sim, String.Empty, Color.Red)
        c_cad.CadAggiungiTesto(p2.Traslato(0.0, 0.5 * dim_sim), stxt2, 0.0, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)
        c_cad.CadAggiungiCerchio(p3, dim_sim, String.Empty, Color.Red)
        c_cad.CadAggiungiTesto(p3.Traslato(0.0, 0.5 * dim_sim), stxt3, 0.0, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)

        ' Rappresenta il punto richiesto.
        c_cad.CadAggiungiCerchio(pc, dim_sim, String.Empty, Color.Blue)
        ' The site's label is centred on its blue circle.
        c_cad.CadAggiungiTesto(pc, stxt, 0.0, G2d.Allineamento.Centrato, String.Empty, Color.Black)

        c_cad.CadSospendiDisegno = False
        ' The view is fitted to the new content after drawing resumes.
        c_cad.CadVistaOttimizza()

    End Sub
    ''' <summary>
    ''' Draws a single red text at the origin in place of any previous drawing. It uses c_txt.Text,
    ''' which every caller has just set and passes as txt.
    ''' </summary>
    Private Sub CtrDisegnaTXT(txt As String)

        c_cad.CadSospendiDisegno = True

        c_cad.CadSvuotaLivelliEStili()

        ' Rappresenta il testo.
        c_cad.CadStili.AttivaStileTesto(0)
        ' The text style at index 0 is activated first, because CadSvuotaLivelliEStili has just
        ' emptied the drawing.
        c_cad.CadAggiungiTesto(G2dPunto.Zero, c_txt.Text, 0.0, G2d.Allineamento.Centrato, String.Empty, Color.Red)

        c_cad.CadSospendiDisegno = False
        c_cad.CadVistaOttimizza()

    End Sub
    ''' <summary>
    ''' Rebuilds the embedded map page around the current coordinates, or blanks the browser when
    ''' the map is switched off.
    ''' </summary>
    Private Sub CtrAggiornaWeb()

        ' When the map is off, any load in progress is stopped and the browser is sent to an empty
        ' address.
        If Not c_web_att.Checked Then
            c_web.AllowWebBrowserDrop = True
            If c_web.IsBusy Then c_web.Stop()
            c_web.Navigate(String.Empty)
            Exit Sub
        End If

        Dim Wg, Hg As Integer
        ' The iframe is 40 pixels smaller than the browser in each direction, which leaves room
        ' for the page margins.
        Wg = c_web.Width - 40
        Hg = c_web.Height - 40

        Dim s As New Text.StringBuilder
        Dim zoom As Double = 1.0
        ' Checking c_web_z1 doubles the half-spans below, so the map shows twice the area in each
        ' direction.
        If c_web_z1.Checked Then zoom = 2.0
        Dim lat, lat_min, lat_max, lon, lon_min, lon_max As String
        lat = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}", c_lat.NumValore)
        ' Half-spans scale with the frame size. For example, with Wg 425 and zoom 1, a longitude
        ' of 12.4818 gives a box from 12.470517687 to 12.493082313; with Hg 350, the half-height
        ' is 0.005246638. Invariant culture keeps a dot as the decimal separator in the URL.
        lat_min = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}", c_lat.NumValore - (zoom * 0.005246638 * (Hg / 350.0)))
        lat_max = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}", c_lat.NumValore + (zoom * 0.005246638 * (Hg / 350.0)))
        lon = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}", c_lon.NumValore)
        lon_min = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}", c_lon.NumValore - (zoom * 0.011282313 * (Wg / 425.0)))
        lon_max = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}", c_lon.NumValore + (zoom * 0.011282313 * (Wg / 425.0)))

        ' Width and height use the same margin-reduced sizes computed above.
        s.AppendFormat("<iframe width=" & Chr(34) & "{0}" & Chr(34), Wg)
        s.AppendFormat(" height=" & Chr(34) & "{0}" & Chr(34), c_web.Height - 40)
        s.Append(" frameborder=" & Chr(34) & "0" & Chr(34) & " scrolling=" & Chr(34) & "no" & Chr(34) & " marginheight=" & Chr(34) & "0" & Chr(34) & " marginwidth=" & Chr(34) & "0" & Chr(34) & "")
        ' %2C encodes the commas between the bbox values, and &amp; is the ampersand escaped
        ' inside an HTML attribute.
        s.AppendFormat(" src=" & Chr(34) & "http://www.openstreetmap.org/export/embed.html?bbox={0}%2C{1}%2C{2}%2C{3}&amp;", lon_min, lat_min, lon_max, lat_max)
        s.Append("layer=mapnik" & Chr(34) & " style=" & Chr(34) & "border: 1px solid black" & Chr(34) & ">")
        s.Append("</iframe>")

        Dim oWriter As IO.StreamWriter = Nothing

        Try
            ' GetTempFileName creates the base file; the page itself is written to that name plus
            ' ".html", so each map uses two files.
            Dim sFile As String = IO.Path.GetTempFileName
            Dim sBase As String = sFile
            sFile = sFile & ".html"
            oWriter = New IO.StreamWriter(sFile, False)

            oWriter.Write("<html>")
            oWriter.Write("<head>")
            oWriter.Write("<title>Mappa</title>")
            oWriter.Write("</head>")
            oWriter.Write("<body>")
            oWriter.Write(s.ToString())
            oWriter.Write("</body>")
            oWriter.Write("</html>")

            ' The writer is closed before the file is handed over for loading, so the page is
            ' complete on disk.
            oWriter.Close()
            ' Dropping onto the browser is allowed while the page loads; DocumentCompleted
            ' switches it off again.
            c_web.AllowWebBrowserDrop = True
            App.RelApriWebCtr(sFile, c_web)

            ' Remove the files of the previously loaded map.
            Dim sPrec As String = m_web_file
            ' The current pair of files is kept until the next refresh, and only the previous pair
            ' is deleted.
            m_web_file = sBase
            If sPrec IsNot Nothing Then
                IO.File.Delete(sPrec & ".html")
                IO.File.Delete(sPrec)
            End If

        Catch ex As Exception

            ' On failure, only the writer is closed; m_web_file keeps pointing to the previously
            ' shown map.
            If oWriter IsNot Nothing Then oWriter.Close()

        End Try

    End Sub
    ''' <summary>
    ''' Calls each subscribed handler in turn with Me and empty arguments; an exception in one
    ''' handler stops the remaining ones.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()

        ' Propaga l'evento.
        If Not ISDatoCambiatoEvent Is Nothing Then
            For Each d As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList
                d.Invoke(Me, EventArgs.Empty)
            Next d
        End If
    End Sub
    ''' <summary>
    ''' Longitudes outside [-180, 180] are rejected before the text changes; the check is skipped
    ''' during programmatic updates.
    ''' </summary>
    Private Sub c_lon_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_lon.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If (e.ValoreNuovo < -180.0) OrElse (e.ValoreNuovo > 180.0) Then
            e.ConsentiModifica = False
        End If
    End Sub
    ''' <summary>
    ''' Runs only for user edits. The flag is raised while recalculating so nested change events are
    ''' ignored, and it is cleared before ISDatoCambiato is raised.
    ''' </summary>
    Private Sub c_lon_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_lon.ISNumTextChanged
        If m_eventoff Then Exit Sub

        ' Eventi off.
        m_eventoff = True

        CtrAggiorna()
        CtrAggiornaWeb()

        ' Eventi on.
        m_eventoff = False

        SegnalaDatoCambiato()
    End Sub
    ''' <summary>
    ''' Latitudes outside [-90, 90] are rejected.
    ''' </summary>
    Private Sub c_lat_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_lat.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If (e.ValoreNuovo < -90.0) OrElse (e.ValoreNuovo > 90.0) Then
            e.ConsentiModifica = False
        End If
    End Sub
    Private Sub c_lat_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_lat.ISNumTextChanged
        If m_eventoff Then Exit Sub

        ' Eventi off.
        m_eventoff = True

        CtrAggiorna()
        CtrAggiornaWeb()

        ' Eventi on.
        m_eventoff = False

        SegnalaDatoCambiato()
    End Sub
    ''' <summary>
    ''' The proposed value arrives in seconds and is checked in years, so the accepted range is 0 to
    ''' 1000 years.
    ''' </summary>
    Private Sub c_vn_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_vn.ISNumTextChanging
        If m_eventoff Then Exit Sub
        Dim nvalue As Double = UMis.ConvertiTempo(e.ValoreNuovo, UMis.UnitaTempo.Secondo, UMis.UnitaTempo.Anno)
        If (nvalue < 0.0) OrElse (nvalue > 1000.0) Then
            e.ConsentiModifica = False
        End If
    End Sub
    ''' <summary>
    ''' Unlike SpeVitaNominale's setter, a user edit here recalculates without refreshing the map.
    ''' </summary>
    Private Sub c_vn_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_vn.ISNumTextChanged
        If m_eventoff Then Exit Sub

        ' Eventi off.
        m_eventoff = True

        CtrAggiorna()

        ' Eventi on.
        m_eventoff = False

        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' A new use class changes the coefficient and every derived period, so the whole calculation
    ''' is rerun and ISDatoCambiato is raised.
    ''' </summary>
    Private Sub c_cu_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cu.SelectedIndexChanged
        If m_eventoff Then Exit Sub

        ' Eventi off.
        m_eventoff = True

        CtrAggiorna()

        ' Eventi on.
        m_eventoff = False

        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' A new SLU selection reruns the full calculation, which changes the displayed SLU values and
    ''' what SpeSLUDati returns.
    ''' </summary>
    Private Sub c_slu_tipo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_slu_tipo.SelectedIndexChanged
        If m_eventoff Then Exit Sub

        ' Eventi off.
        m_eventoff = True

        CtrAggiorna()

        ' Eventi on.
        m_eventoff = False

        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' A new SLE selection reruns the full calculation, which changes the displayed SLE values and
    ''' what SpeSLEDati returns.
    ''' </summary>
    Private Sub c_sle_tipo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_sle_tipo.SelectedIndexChanged
        If m_eventoff Then Exit Sub

        ' Eventi off.
        m_eventoff = True

        CtrAggiorna()

        ' Eventi on.
        m_eventoff = False

        SegnalaDatoCambiato()
    End Sub
    ''' <summary>
    ''' Turning the map on or off only refreshes the browser and raises no data-changed event,
    ''' because no computed value depends on it.
    ''' </summary>
    Private Sub c_web_att_CheckedChanged(sender As Object, e As EventArgs) Handles c_web_att.CheckedChanged
        If m_eventoff Then Exit Sub

        ' Eventi off.
        m_eventoff = True

        CtrAggiornaWeb()

        ' Eventi on.
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Switches dropping off once a page has loaded, after CtrAggiornaWeb switched it on for the
    ''' load.
    ''' </summary>
    Private Sub c_web_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles c_web.DocumentCompleted
        c_web.AllowWebBrowserDrop = False
    End Sub
    ''' <summary>
    ''' Changing the zoom only rebuilds the map page.
    ''' </summary>
    Private Sub c_web_z0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_web_z0.CheckedChanged
        If m_eventoff Then Exit Sub

        ' Eventi off.
        m_eventoff = True

        CtrAggiornaWeb()

        ' Eventi on.
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Same as c_web_z0: zoom changes redraw the map and never raise ISDatoCambiato.
    ''' </summary>
    Private Sub c_web_z1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_web_z1.CheckedChanged
        If m_eventoff Then Exit Sub

        ' Eventi off.
        m_eventoff = True

        CtrAggiornaWeb()

        ' Eventi on.
        m_eventoff = False
    End Sub
End Class
