' A Windows Forms control that works out seismic spectral parameters for one site from a grid of
' points supplied through SpeReticolo. It takes longitude, latitude, nominal life, use class and
' the chosen ultimate and serviceability limit states, and shows the reference period, the return
' periods and the interpolated ag, F0 and Tc. Every setter and every input handler ends in
' CtrAggiorna, which clears old results, checks the grid and finds the four surrounding points. It
' then interpolates both states and draws either the points or an error message. CtrAggiornaWeb
' separately writes a temporary HTML page with a map framed on the coordinates. The shared flag
' m_eventoff is raised around each programmatic update, so events fired by the control's own
' changes neither recompute again nor raise ISDatoCambiato.
Imports MideVan.NorNTC14gen08

<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC14gen08ReticoloParametriSpettrali

#Region "Eventi"

    ''' <summary>
    ''' Raised only after a user edit of longitude, latitude, nominal life, use class or either
    ''' limit-state type, once recalculation has finished. Property setters, SpeAggiorna and the map
    ''' options never raise it.
    ''' </summary>
    Public Event ISDatoCambiato(sender As Object, e As System.EventArgs)

#End Region

#Region "Variabili private"

    ''' <summary>
    ''' Starts True, so that events fired while InitializeComponent and CtrImposta build the fields
    ''' are ignored; the constructor clears it last. It is a plain flag, not a counter: whichever
    ''' method sets it back to False ends the suppression.
    ''' </summary>
    Private m_eventoff As Boolean = True
    ''' <summary>
    ''' May be Nothing, because the setter accepts any value. CtrAggiorna treats Nothing, or a grid
    ''' with four points or fewer, as missing data.
    ''' </summary>
    Private m_ret As NorNTC14gen08.ParSpeReticolo
    ''' <summary>
    ''' True unless the last CtrAggiorna run produced both spectra; it starts True before the first
    ''' calculation.
    ''' </summary>
    Private m_err As Boolean
    ''' <summary>
    ''' Result of the last ultimate-state interpolation. It is reset to Nothing at the start of each
    ''' recalculation, and again on any exception.
    ''' </summary>
    Private m_slu_d As NorNTC14gen08.ParSpeDatoTr
    Private m_sle_d As NorNTC14gen08.ParSpeDatoTr

    ''' <summary>
    ''' Nome del file temporaneo della mappa caricata per ultima.
    ''' </summary>
    Private m_web_file As String = Nothing

#End Region

#Region "Costruzione"

    ''' <summary>
    ''' InitializeComponent must run first, because the grid and CtrImposta work on the child fields
    ''' it creates. CtrImposta already performs the first calculation and builds the map.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_ret = New NorNTC14gen08.ParSpeReticolo()

        m_err = True
        m_slu_d = Nothing
        m_sle_d = Nothing

        ' Imposta il controllo
        CtrImposta()

        m_eventoff = False

    End Sub

#End Region

#Region "Proprietà"

    ''' <summary>
    ''' Hidden from the designer. Setting it recalculates but leaves the map alone, since the map
    ''' depends only on the coordinates. The getter returns the held object, so in-place edits to it
    ''' show only after SpeAggiorna or another recalculation.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property SpeReticolo() As NorNTC14gen08.ParSpeReticolo
        Get
            Return m_ret
        End Get
        Set(value As NorNTC14gen08.ParSpeReticolo)
            m_eventoff = True
            m_ret = value
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' The getter reads only the longitude field; the setter keeps the two fields in step.
    ''' </summary>
    <System.ComponentModel.Category("MideVan"), _
     System.ComponentModel.DefaultValue(True), _
     System.ComponentModel.Description("Stabilisce se l'utente può modificare latitudine e longitudine.")> _
    Public Property SpeCoordinateAttive As Boolean
        Get
            Return c_lon.Enabled
        End Get
        Set(value As Boolean)
            c_lon.Enabled = value
            c_lat.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' The field holds degrees directly (plane angle, factor 1). The range checks in the changing
    ''' handlers return early while m_eventoff is True, so they do not limit values set through this
    ''' property.
    ''' </summary>
    <System.ComponentModel.Category("MideVan"), _
     System.ComponentModel.DefaultValue(12.4818), _
     System.ComponentModel.Description("Longitudine, in [°].")> _
    Public Property SpeLongitudine As Double
        Get
            Return c_lon.NumValore
        End Get
        Set(value As Double)
            m_eventoff = True
            c_lon.NumValore = value
            CtrAggiorna()
            CtrAggiornaWeb()
            m_eventoff = False
        End Set
    End Property

    <System.ComponentModel.Category("MideVan"), _
     System.ComponentModel.DefaultValue(41.9109), _
     System.ComponentModel.Description("Latitudine, in [°].")> _
    Public Property SpeLatitudine As Double
        Get
            Return c_lat.NumValore
        End Get
        Set(value As Double)
            m_eventoff = True
            c_lat.NumValore = value
            CtrAggiorna()
            CtrAggiornaWeb()
            m_eventoff = False
        End Set
    End Property

    <System.ComponentModel.Category("MideVan"), _
     System.ComponentModel.Description("Classe d'uso.")> _
    Public Property SpeClasseDUso As NorNTC14gen08.ClasseDUso
        Get
            Select Case c_cu.SelectedIndex
                Case 0
                    Return NorNTC14gen08.ClasseDUso.I
                Case 1
                    Return NorNTC14gen08.ClasseDUso.II
                Case 2
                    Return NorNTC14gen08.ClasseDUso.III
                Case 3
                    Return NorNTC14gen08.ClasseDUso.IV
                Case Else
                    Return NorNTC14gen08.ClasseDUso.Indefinito
            End Select
        End Get
        Set(value As NorNTC14gen08.ClasseDUso)
            m_eventoff = True
            Select Case value
                Case NorNTC14gen08.ClasseDUso.I
                    c_cu.SelectedIndex = 0
                Case NorNTC14gen08.ClasseDUso.II
                    c_cu.SelectedIndex = 1
                Case NorNTC14gen08.ClasseDUso.III
                    c_cu.SelectedIndex = 2
                Case NorNTC14gen08.ClasseDUso.IV
                    c_cu.SelectedIndex = 3
                Case Else
                    c_cu.SelectedIndex = -1
            End Select
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Together with ShouldSerializeSpeClasseDUso, this gives the designer class II as the default.
    ''' That matches index 1 selected in CtrImposta, so the property is written to designer code
    ''' only when it differs.
    ''' </summary>
    Friend Sub ResetSpeClasseDUso()
        SpeClasseDUso = NorNTC14gen08.ClasseDUso.II
    End Sub

    Friend Function ShouldSerializeSpeClasseDUso() As Boolean
        Return SpeClasseDUso <> NorNTC14gen08.ClasseDUso.II
    End Function

    <System.ComponentModel.Category("MideVan"), _
     System.ComponentModel.Description("Vita nominale, in [anni]."), _
     System.ComponentModel.DefaultValue(50)> _
    Public Property SpeVitaNominale As Double
        Get
            ' Every time field in this control (c_vn, c_vr, c_slu_tr, c_sle_tr) holds its value in
            ' seconds (the base unit) and displays years through NumIndiceUnita. Reads and writes must convert
            ' between the two.
            Return UMis.ConvertiTempo(c_vn.NumValore, UMis.UnitaTempo.Secondo, UMis.UnitaTempo.Anno)
        End Get
        Set(value As Double)
            m_eventoff = True
            ' For example, 50 years is converted to seconds before it is stored, and the getter
            ' turns it back into years.
            c_vn.NumValore = UMis.ConvertiTempo(value, UMis.UnitaTempo.Anno, UMis.UnitaTempo.Secondo)
            CtrAggiorna()
            CtrAggiornaWeb()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Index 0 is SLV and index 1 is SLC, following the item order added in CtrImposta. Any other
    ''' index reads as Indefinito.
    ''' </summary>
    <System.ComponentModel.Category("MideVan"), _
     System.ComponentModel.Description("Tipo di slu da considerare.")> _
    Public Property SpeSLUTipo As NorNTC14gen08.TipoSLUSismico
        Get
            Dim ind As Integer = c_slu_tipo.SelectedIndex
            If ind = 0 Then
                Return NorNTC14gen08.TipoSLUSismico.SLV
            ElseIf ind = 1 Then
                Return NorNTC14gen08.TipoSLUSismico.SLC
            End If
            Return NorNTC14gen08.TipoSLUSismico.Indefinito
        End Get
        Set(value As NorNTC14gen08.TipoSLUSismico)
            m_eventoff = True
            If value = NorNTC14gen08.TipoSLUSismico.SLV Then
                c_slu_tipo.SelectedIndex = 0
            ElseIf value = NorNTC14gen08.TipoSLUSismico.SLC Then
                c_slu_tipo.SelectedIndex = 1
            Else
                c_slu_tipo.SelectedIndex = -1
            End If
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' The default SLV matches index 0 selected in CtrImposta.
    ''' </summary>
    Friend Sub ResetSpeSLUTipo()
        SpeSLUTipo = NorNTC14gen08.TipoSLUSismico.SLV
    End Sub

    Friend Function ShouldSerializeSpeSLUTipo() As Boolean
        Return SpeSLUTipo <> NorNTC14gen08.TipoSLUSismico.SLV
    End Function

    ''' <summary>
    ''' Index 0 is SLO and index 1 is SLD, following the item order in CtrImposta. Any other value
    ''' clears the selection.
    ''' </summary>
    <System.ComponentModel.Category("MideVan"), _
     System.ComponentModel.Description("Tipo di sle da considerare.")> _
    Public Property SpeSLETipo As NorNTC14gen08.TipoSLESismico
        Get
            Dim ind As Integer = c_sle_tipo.SelectedIndex
            If ind = 0 Then
                Return NorNTC14gen08.TipoSLESismico.SLO
            ElseIf ind = 1 Then
                Return NorNTC14gen08.TipoSLESismico.SLD
            End If
            Return NorNTC14gen08.TipoSLESismico.Indefinito
        End Get
        Set(value As NorNTC14gen08.TipoSLESismico)
            m_eventoff = True
            If value = NorNTC14gen08.TipoSLESismico.SLO Then
                c_sle_tipo.SelectedIndex = 0
            ElseIf value = NorNTC14gen08.TipoSLESismico.SLD Then
                c_sle_tipo.SelectedIndex = 1
            Else
                c_sle_tipo.SelectedIndex = -1
            End If
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' The default SLD matches index 1 selected in CtrImposta.
    ''' </summary>
    Friend Sub ResetSpeSLETipo()
        SpeSLETipo = NorNTC14gen08.TipoSLESismico.SLD
    End Sub

    Friend Function ShouldSerializeSpeSLETipo() As Boolean
        Return SpeSLETipo <> NorNTC14gen08.TipoSLESismico.SLD
    End Function

    ''' <summary>
    ''' False only when the last recalculation found both the ultimate and the serviceability data.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property SpeErroreCalcolo As Boolean
        Get
            Return m_err
        End Get
    End Property

    ''' <summary>
    ''' Check SpeErroreCalcolo before use: when only one interpolation succeeds, this can be set
    ''' while SpeSLEDati is Nothing.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property SpeSLUDati As NorNTC14gen08.ParSpeDatoTr
        Get
            Return m_slu_d
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property SpeSLEDati As NorNTC14gen08.ParSpeDatoTr
        Get
            Return m_sle_d
        End Get
    End Property

    ''' <summary>
    ''' Sets both coordinates before a single recalculation and map rebuild. Using the two separate
    ''' properties would run each step twice, the first time with a mixed pair.
    ''' </summary>
    Public Sub SpeAssegnaCoordinate(ByVal lon As Double, ByVal lat As Double)
        m_eventoff = True
        c_lon.NumValore = lon
        c_lat.NumValore = lat
        CtrAggiorna()
        CtrAggiornaWeb()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Recomputes and rebuilds the map from the current inputs, for example after the grid returned
    ''' by SpeReticolo was changed in place. It raises no event.
    ''' </summary>
    Public Sub SpeAggiorna()
        m_eventoff = True
        CtrAggiorna()
        CtrAggiornaWeb()
        m_eventoff = False
    End Sub

#End Region

#Region "Funzioni e Subroutine"

    ''' <summary>
    ''' Sets units, rounding, defaults and combo items, and makes the result fields read-only. The
    ''' order of the combo items fixes the index mapping used by the Spe properties, so reordering
    ''' them changes what those properties return.
    ''' </summary>
    Private Sub CtrImposta()

        ' Imposta coordinate
        c_lon.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.AngoloPiano, UMis.TipoDimensione.Diretta, 1.0)
        c_lon.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        ' These defaults match the DefaultValue attributes of SpeLongitudine and SpeLatitudine.
        c_lon.NumValore = 12.4818

        c_lat.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.AngoloPiano, UMis.TipoDimensione.Diretta, 1.0)
        c_lat.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_lat.NumValore = 41.9109

        ' Imposta parametri comuni
        c_vn.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Tempo, UMis.TipoDimensione.Diretta, 1.0)
        ' NumIndiceUnita only chooses years for display; NumValore stays in seconds.
        c_vn.NumIndiceUnita = UMis.UnitaTempo.Anno
        c_vn.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_vn.NumValore = UMis.ConvertiTempo(50, UMis.UnitaTempo.Anno, UMis.UnitaTempo.Secondo)

        c_vr.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Tempo, UMis.TipoDimensione.Diretta, 1.0)
        c_vr.NumIndiceUnita = UMis.UnitaTempo.Anno
        c_vr.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale

        ' Imposta combobox della classe d'uso
        c_cu.BeginUpdate()
        c_cu.Items.Clear()
        c_cu.Items.Add("Classe I")
        c_cu.Items.Add("Classe II")
        c_cu.Items.Add("Classe III")
        c_cu.Items.Add("Classe IV")
        ' Index 1 is Classe II, the same default as ResetSpeClasseDUso.
        c_cu.SelectedIndex = 1
        c_cu.EndUpdate()

        ' Imposta combobox degli slu
        c_slu_tipo.BeginUpdate()
        c_slu_tipo.Items.Clear()
        c_slu_tipo.Items.Add("SLV: Stato Limite di Salvaguardia della Vita")
        c_slu_tipo.Items.Add("SLC: Stato Limite di Prevenzione del Collasso")
        c_slu_tipo.SelectedIndex = 0
        c_slu_tipo.EndUpdate()

        c_slu_tr.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Tempo, UMis.TipoDimensione.Diretta, 1.0)
        c_slu_tr.NumIndiceUnita = UMis.UnitaTempo.Anno
        c_slu_tr.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_slu_tr.NumReadOnly = True
        ' The acceleration fields display g while holding cm/s², as the conversion in CtrAggiorna
        ' expects.
        c_slu_ag.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Accelerazione, UMis.TipoDimensione.Diretta, 1.0)
        c_slu_ag.NumIndiceUnita = UMis.UnitaAccelerazione.Gn
        c_slu_ag.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_slu_ag.NumReadOnly = True
        c_slu_f0.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0)
        c_slu_f0.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_slu_f0.NumReadOnly = True
        ' Tc is stored as returned by the interpolation, with no time conversion, unlike the
        ' fields shown in years.
        c_slu_tc.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Tempo, UMis.TipoDimensione.Diretta, 1.0)
        c_slu_tc.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_slu_tc.NumReadOnly = True

        ' Imposta combobox degli sle
        c_sle_tipo.BeginUpdate()
        c_sle_tipo.Items.Clear()
        c_sle_tipo.Items.Add("SLO: Stato Limite di Operatività")
        c_sle_tipo.Items.Add("SLD: Stato Limite di Danno")
        c_sle_tipo.SelectedIndex = 1
        c_sle_tipo.EndUpdate()

        c_sle_tr.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Tempo, UMis.TipoDimensione.Diretta, 1.0)
        c_sle_tr.NumIndiceUnita = UMis.UnitaTempo.Anno
        c_sle_tr.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_sle_tr.NumReadOnly = True
        c_sle_ag.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Accelerazione, UMis.TipoDimensione.Diretta, 1.0)
        c_sle_ag.NumIndiceUnita = UMis.UnitaAccelerazione.Gn
        c_sle_ag.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_sle_ag.NumReadOnly = True
        c_sle_f0.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0)
        c_sle_f0.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_sle_f0.NumReadOnly = True
        c_sle_tc.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Tempo, UMis.TipoDimensione.Diretta, 1.0)
        c_sle_tc.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_sle_tc.NumReadOnly = True

        ' Aggiorna controllo
        CtrAggiorna()

        ' Aggiorna web
        CtrAggiornaWeb()

    End Sub

    ''' <summary>
    ''' Clears every result first, so each early exit leaves zeros and m_err True. It then validates
    ''' the grid, locates the site and derives the use coefficient and reference period. For each
    ''' state it gets the exceedance probability and a return period rounded to whole years, and
    ''' interpolates ag, F0 and Tc at the four located points. Both results must exist for success.
    ''' Any exception resets all outputs and shows its message.
    ''' </summary>
    Private Sub CtrAggiorna()

        ' Pulisce i dati calcolati
        c_cou.Text = String.Empty
        c_vr.NumValore = 0
        c_slu_tr.NumValore = 0
        c_slu_ag.NumValore = 0
        c_slu_f0.NumValore = 0
        c_slu_tc.NumValore = 0
        c_sle_tr.NumValore = 0
        c_sle_ag.NumValore = 0
        c_sle_f0.NumValore = 0
        c_sle_tc.NumValore = 0
        ' The stored spectra too, so an early exit leaves none from the previous calculation.
        m_slu_d = Nothing
        m_sle_d = Nothing
        m_err = True

        ' Verifica i dati
        If m_ret Is Nothing OrElse m_ret.NumeroPunti <= 4 Then
            c_txt.Text = "ERRORE: DATI MANCANTI!"
            c_txt.ForeColor = Color.Red
            CtrDisegnaTXT(c_txt.Text)
            Return
        End If

        Try

            ' Individua i punti interessati
            Dim idx0 As Integer
            Dim idx1 As Integer
            Dim idx2 As Integer
            Dim idx3 As Integer
            ' Gives the indices of the four grid points around the site. The same four indices
            ' serve both interpolations and the drawing.
            If Not m_ret.TrovaPunti(c_lon.NumValore, c_lat.NumValore, idx0, idx1, idx2, idx3) Then
                c_txt.Text = "ERRORE: COORDINATE NON COMPRESE NEL RETICOLO."
                c_txt.ForeColor = Color.Red
                CtrDisegnaTXT(c_txt.Text)
                Return
            End If

            ' Vita nominale
            Dim Vn As Double = SpeVitaNominale

            ' Coefficiente d'uso e Periodo di riferimento
            Dim cu As Double
            cu = NorNTC14gen08.CoefCuCap2p4pII(SpeClasseDUso)
            c_cou.Text = String.Format("{0:N2}", cu)
            ' Vr comes back in years and is stored in seconds for the field, like every time value
            ' here.
            Dim Vr As Double = NorNTC14gen08.TempoRiferimentoCap2p4p3(Vn, cu)
            c_vr.NumValore = UMis.ConvertiTempo(Vr, UMis.UnitaTempo.Anno, UMis.UnitaTempo.Secondo)

            ' Calcola probabilità di superamento dello slu
            Dim psuper_slu As Double
            psuper_slu = NorNTC14gen08.ProbSupCap3p2pI(SpeSLUTipo)
            ' The return period is rounded before interpolation, so the interpolation uses the
            ' shown value; for instance 474.6 years becomes 475.
            Dim Tr_slu As Double = Math.Round(NorNTC14gen08.TempoRitornoAllA(Vr, psuper_slu), 0)
            c_slu_tr.NumValore = UMis.ConvertiTempo(Tr_slu, UMis.UnitaTempo.Anno, UMis.UnitaTempo.Secondo)

            ' Calcola i parametri spettrali per lo SLU
            m_slu_d = m_ret.InterpolaDati(c_lon.NumValore, c_lat.NumValore, Tr_slu, idx0, idx1, idx2, idx3)
            If m_slu_d IsNot Nothing Then
                ' Ag is rounded to 4 decimals in g. It is then stored in cm/s² (the base unit), and
                ' the field shows it again in g. For example, 0.15234 g is stored as 0.1523 g
                ' converted to cm/s².
                c_slu_ag.NumValore = UMis.ConvertiAccelerazione(Math.Round(m_slu_d.AgInG, 4), UMis.UnitaAccelerazione.Gn, UMis.UnitaAccelerazione.CentimetroAlSecondo2)
                c_slu_f0.NumValore = Math.Round(m_slu_d.F0, 4)
                c_slu_tc.NumValore = Math.Round(m_slu_d.Tc, 4)
            Else
                c_slu_ag.NumValore = 0
                c_slu_f0.NumValore = 0
                c_slu_tc.NumValore = 0
            End If

            ' Calcola probabilità di superamento dello sle
            Dim psuper_sle As Double
            psuper_sle = NorNTC14gen08.ProbSupCap3p2pI(SpeSLETipo)
            Dim Tr_sle As Double = Math.Round(NorNTC14gen08.TempoRitornoAllA(Vr, psuper_sle), 0)
            c_sle_tr.NumValore = UMis.ConvertiTempo(Tr_sle, UMis.UnitaTempo.Anno, UMis.UnitaTempo.Secondo)

            ' Calcola i parametri spettrali per lo SLE
            m_sle_d = m_ret.InterpolaDati(c_lon.NumValore, c_lat.NumValore, Tr_sle, idx0, idx1, idx2, idx3)
            If m_sle_d IsNot Nothing Then
                c_sle_ag.NumValore = UMis.ConvertiAccelerazione(Math.Round(m_sle_d.AgInG, 4), UMis.UnitaAccelerazione.Gn, UMis.UnitaAccelerazione.CentimetroAlSecondo2)
                c_sle_f0.NumValore = Math.Round(m_sle_d.F0, 4)
                c_sle_tc.NumValore = Math.Round(m_sle_d.Tc, 4)
            Else
                c_sle_ag.NumValore = 0
                c_sle_f0.NumValore = 0
                c_sle_tc.NumValore = 0
            End If

            ' Verifica i dati calcolati
            If m_slu_d IsNot Nothing AndAlso m_sle_d IsNot Nothing Then
                c_txt.Text = "Calcolo eseguito correttamente."
                c_txt.ForeColor = SystemColors.WindowText

                ' Disegna reticolo
                CtrDisegnaReticolo(idx0, idx1, idx2, idx3, c_lon.NumValore, c_lat.NumValore)

                ' Imposta assenza di errori di calcolo
                m_err = False
            Else
                c_txt.Text = "ERRORE: COORDINATE NON COMPRESE NEL RETICOLO."
                c_txt.ForeColor = Color.Red
                CtrDisegnaTXT(c_txt.Text)

                ' Imposta presenza di errori di calcolo
                m_err = True
            End If

        Catch ex As Exception
            c_cou.Text = String.Empty
            c_vr.NumValore = 0
            c_slu_tr.NumValore = 0
            c_slu_ag.NumValore = 0
            c_slu_f0.NumValore = 0
            c_slu_tc.NumValore = 0
            c_sle_tr.NumValore = 0
            c_sle_ag.NumValore = 0
            c_sle_f0.NumValore = 0
            c_sle_tc.NumValore = 0

            ' Visualizza errore
            c_txt.Text = "ERRORE: " & ex.Message
            c_txt.ForeColor = Color.Red

            ' Cancella dati
            m_slu_d = Nothing
            m_sle_d = Nothing

            ' Imposta presenza di errori di calcolo
            m_err = True

            ' Disegna
            CtrDisegnaTXT(c_txt.Text)
        End Try

    End Sub

    ''' <summary>
    ''' Redraws the drawing with the four grid points as red circles labelled with id and
    ''' coordinates, and the site as a blue circle. Drawing is suspended while layers and styles are
    ''' cleared and rebuilt, then the view is fitted.
    ''' </summary>
    Private Sub CtrDisegnaReticolo(ByVal ip0 As Integer, ByVal ip1 As Integer, ByVal ip2 As Integer, ByVal ip3 As Integer, ByVal lon As Double, ByVal lat As Double)

        ' Blocca aggiornamento
        c_cad.CadSospendiDisegno = True

        ' Svuota i livelli
        c_cad.CadSvuotaLivelliEStili()

        ' Ricava coordinate dei punti
        Dim dp0 As NorNTC14gen08.ParSpeDatoPunto = m_ret.Dati(ip0)
        Dim dp1 As NorNTC14gen08.ParSpeDatoPunto = m_ret.Dati(ip1)
        Dim dp2 As NorNTC14gen08.ParSpeDatoPunto = m_ret.Dati(ip2)
        Dim dp3 As NorNTC14gen08.ParSpeDatoPunto = m_ret.Dati(ip3)

        Dim p0 As New G2dPunto(dp0.Longitudine, dp0.Latitudine)
        Dim p1 As New G2dPunto(dp1.Longitudine, dp1.Latitudine)
        Dim p2 As New G2dPunto(dp2.Longitudine, dp2.Latitudine)
        Dim p3 As New G2dPunto(dp3.Longitudine, dp3.Latitudine)

        ' Nomi dei punti
        Dim nome_p0 As String = String.Format("ID {0}{3}lon {1}{3}lat {2}", dp0.Id, dp0.Longitudine, dp0.Latitudine, Environment.NewLine)
        Dim nome_p1 As String = String.Format("ID {0}{3}lon {1}{3}lat {2}", dp1.Id, dp1.Longitudine, dp1.Latitudine, Environment.NewLine)
        Dim nome_p2 As String = String.Format("ID {0}{3}lon {1}{3}lat {2}", dp2.Id, dp2.Longitudine, dp2.Latitudine, Environment.NewLine)
        Dim nome_p3 As String = String.Format("ID {0}{3}lon {1}{3}lat {2}", dp3.Id, dp3.Longitudine, dp3.Latitudine, Environment.NewLine)

        ' Ricava coordinate del punto
        Dim p As New G2dPunto(lon, lat)

        ' Nome del punto di interesse
        Dim nome_p As String = String.Format("lon {0}{2}lat {1}", lon, lat, Environment.NewLine)

        ' Calcola massima distanza
        Dim dis_max As Double = G2d.DistanzaPuntoPunto(p0, p1)
        dis_max = Math.Max(dis_max, G2d.DistanzaPuntoPunto(p1, p2))
        ' Coincident points would give zero sizes, so a spacing of 0.1 is assumed instead.
        If dis_max <= 0 Then dis_max = 0.1
        Dim dim_cer As Single = Convert.ToSingle(dis_max / 20)

        ' Aggiunge lo stile del tratto
        Dim st As CadStileTratto = c_cad.CadStili.AggiungiStileTratto(dim_cer / 10, True)
        st.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio

        ' Attiva lo stile del retino
        c_cad.CadStili.AttivaStileRetino(0)

        ' Aggiunge stile di testo
        Dim sr As CadStileTesto = c_cad.CadStili.AggiungiStileTesto(2 * dim_cer, "Arial", True)
        sr.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio

        ' Disegna i punti del reticolo
        c_cad.CadAggiungiCerchio(p0, dim_cer, String.Empty, Color.Red)
        ' Labels of the first two points hang below them and labels of the other two sit above,
        ' each offset by half the circle size.
        c_cad.CadAggiungiTesto(p0.Traslato(0, -0.5 * dim_cer), nome_p0, 0, G2d.Allineamento.SottoCentro, String.Empty, Color.Black)
        c_cad.CadAggiungiCerchio(p1, dim_cer, String.Empty, Color.Red)
        c_cad.CadAggiungiTesto(p1.Traslato(0, -0.5 * dim_cer), nome_p1, 0, G2d.Allineamento.SottoCentro, String.Empty, Color.Black)
        c_cad.CadAggiungiCerchio(p2, dim_cer, String.Empty, Color.Red)
        c_cad.CadAggiungiTesto(p2.Traslato(0, 0.5 * dim_cer), nome_p2, 0, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)
        c_cad.CadAggiungiCerchio(p3, dim_cer, String.Empty, Color.Red)
        c_cad.CadAggiungiTesto(p3.Traslato(0, 0.5 * dim_cer), nome_p3, 0, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)

        ' Disegna il punto considerato
        c_cad.CadAggiungiCerchio(p, dim_cer, String.Empty, Color.Blue)
        ' The site label is centred on its own point, inside the blue circle.
        c_cad.CadAggiungiTesto(p, nome_p, 0, G2d.Allineamento.Centrato, String.Empty, Color.Black)

        ' Sblocca aggiornamento
        c_cad.CadSospendiDisegno = False

        ' Ottimizza vista
        c_cad.CadVistaOttimizza()

    End Sub

    ''' <summary>
    ''' Replaces the drawing with a single red message at the origin and fits the view to it; it is
    ''' used for every error path of CtrAggiorna.
    ''' </summary>
    Private Sub CtrDisegnaTXT(ByVal txt As String)

        ' Blocca aggiornamento
        c_cad.CadSospendiDisegno = True

        ' Svuota i livelli
        c_cad.CadSvuotaLivelliEStili()

        ' Attiva lo stile standard
        c_cad.CadStili.AttivaStileTesto(0)

        c_cad.CadAggiungiTesto(G2dPunto.Zero, c_txt.Text, 0, G2d.Allineamento.Centrato, String.Empty, Color.Red)

        ' Sblocca aggiornamento
        c_cad.CadSospendiDisegno = False

        ' Ottimizza vista
        c_cad.CadVistaOttimizza()

    End Sub

    ''' <summary>
    ''' Builds an HTML page holding an iframe with an OpenStreetMap export view framed around the
    ''' current coordinates, writes it to a temporary file and loads it into the browser control.
    ''' </summary>
    Private Sub CtrAggiornaWeb()

        ' With the map turned off, any pending load is stopped and an empty page is loaded
        ' instead.
        If c_web_att.Checked = False Then

            ' Carica pagina vuota
            c_web.AllowWebBrowserDrop = True
            If c_web.IsBusy = True Then c_web.Stop()
            c_web.Navigate(String.Empty)
            Exit Sub
        End If

        ' Calcola il campo
        Dim w As Integer = c_web.Width - 40
        Dim h As Integer = c_web.Height - 40

        ' Calcolo html
        Dim box As New System.Text.StringBuilder()
        ' Checking c_web_z1 doubles the half-extents of the framed area. Only that option is read;
        ' c_web_z0 matters only by unchecking it.
        Dim z As Double = 1
        If c_web_z1.Checked = True Then
            z = 2
        End If
        Dim sd As String = String.Format("{0}", c_lat.NumValore)
        ' The half-height in degrees is z × 0.005246638 × (h / 350) and the half-width is z ×
        ' 0.011282313 × (w / 425); with h = 350 and z = 1, the latitude goes ±0.005246638. The
        ' invariant culture keeps a dot as the decimal separator inside the URL, whatever the
        ' locale.
        Dim ssu As String = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}", c_lat.NumValore - (z * 0.005246638 * (h / 350)))
        Dim sgi As String = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}", c_lat.NumValore + (z * 0.005246638 * (h / 350)))
        Dim sl As String = String.Format("{0}", c_lon.NumValore)
        Dim sws As String = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}", c_lon.NumValore - (z * 0.011282313 * (w / 425)))
        Dim sen As String = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}", c_lon.NumValore + (z * 0.011282313 * (w / 425)))

        box.AppendFormat("<iframe width=""{0}""", w)
        box.AppendFormat(" height=""{0}""", c_web.Height - 40)
        box.Append(" frameborder=""0"" scrolling=""no"" marginheight=""0"" marginwidth=""0""")
        ' The box is west, south, east, north, joined by encoded commas, and the ampersand is
        ' escaped because it sits inside an HTML attribute.
        box.AppendFormat(" src=""http://www.openstreetmap.org/export/embed.html?bbox={0}%2C{1}%2C{2}%2C{3}&amp;", sws, ssu, sen, sgi)
        box.Append("layer=mapnik"" style=""border: 1px solid black"">")
        box.Append("</iframe>")

        ' Crea il documento
        Dim iosw As IO.StreamWriter = Nothing
        Try
            ' GetTempFileName creates an empty file, and the page goes to that name plus ".html",
            ' so each map leaves two files. The base name is kept so that both can be removed when
            ' the next map has loaded.
            Dim fileName As String = IO.Path.GetTempFileName()
            Dim fileBase As String = fileName
            fileName &= ".html"
            iosw = New IO.StreamWriter(fileName, False)
            iosw.Write("<html>")
            iosw.Write("<head>")
            iosw.Write("<title>Mappa</title>")
            iosw.Write("</head>")
            iosw.Write("<body>")
            iosw.Write(box.ToString)
            iosw.Write("</body>")
            iosw.Write("</html>")
            iosw.Close()

            ' Carica pagina
            c_web.AllowWebBrowserDrop = True
            App.RelApriWebCtr(fileName, c_web)

            ' Remove the files of the previously loaded map.
            Dim filePrec As String = m_web_file
            m_web_file = fileBase
            ' The current map's files stay until the next rebuild, because the browser is showing
            ' them.
            If filePrec IsNot Nothing Then
                IO.File.Delete(filePrec & ".html")
                IO.File.Delete(filePrec)
            End If

        Catch ex As Exception
            If iosw IsNot Nothing Then
                iosw.Close()
            End If
        End Try

    End Sub

#End Region

#Region "Gestione segnali"

    ''' <summary>
    ''' Calls each subscriber in turn with an empty argument; an exception from one stops the rest
    ''' and reaches the handler that raised it.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        If ISDatoCambiatoEvent IsNot Nothing Then
            For Each del As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList
                del.Invoke(Me, System.EventArgs.Empty)
            Next
        End If
    End Sub

#End Region

#Region "Gestione eventi base"

    ''' <summary>
    ''' Rejects user-typed longitudes outside −180 to 180 degrees before the field accepts them.
    ''' </summary>
    Private Sub c_lon_ISNumTextChanging(ByVal sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_lon.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If e.ValoreNuovo < -180 OrElse e.ValoreNuovo > 180 Then
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' The flag stops the recalculation from re-entering this handler, and the event is raised only
    ''' after the flag is cleared, so listeners may set properties of this control.
    ''' </summary>
    Private Sub c_lon_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_lon.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        m_eventoff = True
        CtrAggiorna()
        CtrAggiornaWeb()
        m_eventoff = False
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Rejects user-typed latitudes outside −90 to 90 degrees.
    ''' </summary>
    Private Sub c_lat_ISNumTextChanging(ByVal sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_lat.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If e.ValoreNuovo < -90 OrElse e.ValoreNuovo > 90 Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_lat_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_lat.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        m_eventoff = True
        CtrAggiorna()
        CtrAggiornaWeb()
        m_eventoff = False
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_vn_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_vn.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        ' The control stores time in seconds and shows it in years, so the limit is checked after
        ' converting back. Nominal life must stay within 0 to 1000 years.
        Dim anni As Double = UMis.ConvertiTempo(e.ValoreNuovo, UMis.UnitaTempo.Secondo, UMis.UnitaTempo.Anno)
        If anni < 0 OrElse anni > 1000 Then
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' Nominal life, use class and the state types do not change the map, so these handlers only
    ''' recalculate.
    ''' </summary>
    Private Sub c_vn_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_vn.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_cu_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles c_cu.SelectedIndexChanged
        If m_eventoff = True Then Exit Sub
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_slu_tipo_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles c_slu_tipo.SelectedIndexChanged
        If m_eventoff = True Then Exit Sub
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_sle_tipo_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles c_sle_tipo.SelectedIndexChanged
        If m_eventoff = True Then Exit Sub
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Map options only rebuild the map; they neither recalculate nor raise ISDatoCambiato.
    ''' </summary>
    Private Sub c_web_att_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_web_att.CheckedChanged
        If m_eventoff = True Then Exit Sub
        m_eventoff = True
        CtrAggiornaWeb()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Runs after every page load, even while m_eventoff is set, and turns browser dropping back
    ''' off.
    ''' </summary>
    Private Sub c_web_DocumentCompleted(sender As Object, e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles c_web.DocumentCompleted
        c_web.AllowWebBrowserDrop = False
    End Sub

    ''' <summary>
    ''' Both zoom options rebuild the map, which then reads only whether c_web_z1 is checked.
    ''' </summary>
    Private Sub c_web_z0_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_web_z0.CheckedChanged
        If m_eventoff = True Then Exit Sub
        m_eventoff = True
        CtrAggiornaWeb()
        m_eventoff = False
    End Sub

    Private Sub c_web_z1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_web_z1.CheckedChanged
        If m_eventoff = True Then Exit Sub
        m_eventoff = True
        CtrAggiornaWeb()
        m_eventoff = False
    End Sub

#End Region

End Class
