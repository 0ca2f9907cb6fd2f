''' <summary>
''' A settings dialog that collects a site's name, longitude and latitude, a topographic and a
''' subsoil category, and two sets of seismic parameters, SLU and SLE, each holding ag, F0, Tc and
''' an Ss coefficient, together with one St coefficient. The private fields are the only state.
''' Every edit, property set or import writes the fields first and then calls CtrAggiorna, which
''' pushes all fields back into the controls and recomputes St and Ss from the chosen categories.
''' m_eventoff is raised around each of those refreshes so that the control events the refresh fires
''' do not write back into the fields or recurse. Values can come from typing, from the structure
''' file read by CtrImportaAltelin, or from the child dialog opened by CtrImportaLocalita. The
''' caller reads the Spe properties after the dialog closes with OK.
''' </summary>
Public Class EstFrmPrineraNTC08ParSpe

    ''' <summary>
    ''' This is the re-entrancy guard. While it is True, every control event handler exits at once,
    ''' so values assigned in code are neither range-checked nor copied back into the fields. It is
    ''' True from the start of the constructor and around every CtrAggiorna call.
    ''' </summary>
    Private m_eventoff As Boolean

    Private m_dirpro As String
    ''' <summary>
    ''' This is the folder where CtrImportaAltelin looks for "struttur.str". It is read when the
    ''' import runs, so a value set through SpeDirLavori after construction is the one used.
    ''' </summary>
    Private m_dirlav As String
    ''' <summary>
    ''' Used only as the caption of this dialog's message boxes.
    ''' </summary>
    Private m_titprg As String

    Private m_loc_nom As String
    ''' <summary>
    ''' These are degrees. CtrImportaLocalita treats a value of 0 as unset, so it pre-fills
    ''' coordinates only when both are non-zero.
    ''' </summary>
    Private m_loc_lon As Double
    Private m_loc_lat As Double

    ''' <summary>
    ''' The Indefinita value of either category means the matching coefficient is typed by the user
    ''' instead of computed.
    ''' </summary>
    Private m_cato As NorNTC14gen08.CategoriaTopografica
    Private m_caso As NorNTC14gen08.CategoriaSottosuolo
    ''' <summary>
    ''' When m_cato is not Indefinita, this holds the last value CtrAggiorna computed from m_cato.
    ''' Otherwise it keeps whatever was last typed or imported.
    ''' </summary>
    Private m_st As Double

    ''' <summary>
    ''' ag is stored in cm/s² for both SLU and SLE. The controls show it in m/s², and the InG
    ''' properties convert it to Gn, so every path converts on the way in and out.
    ''' </summary>
    Private m_slu_ss As Double
    Private m_slu_ag As Double
    Private m_slu_f0 As Double
    Private m_slu_tc As Double

    Private m_sle_ss As Double
    Private m_sle_ag As Double
    Private m_sle_f0 As Double
    Private m_sle_tc As Double

    Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        m_eventoff = True
        InitializeComponent()

        ' These take their initial values from the shared directory settings. The matching Spe
        ' properties can replace them before the dialog is shown.
        m_dirpro = QuasaRix.Direttori.ddol.dirpro
        m_dirlav = QuasaRix.Direttori.ddol.dirlav
        m_titprg = QuasaRix.Direttori.titoloprog

        m_loc_nom = String.Empty
        m_loc_lon = 0
        m_loc_lat = 0

        m_cato = NorNTC14gen08.CategoriaTopografica.T1
        m_caso = NorNTC14gen08.CategoriaSottosuolo.C

        m_st = 0

        m_slu_ss = 0
        m_slu_ag = 0
        m_slu_f0 = 0
        m_slu_tc = 0

        m_sle_ss = 0
        m_sle_ag = 0
        m_sle_f0 = 0
        m_sle_tc = 0

        ' CtrImposta must run before CtrAggiorna, because it fills the combo boxes whose
        ' SelectedIndex CtrAggiorna sets. Setting an index on an empty list would fail.
        CtrImposta()

        CtrAggiorna()
        ' The guard is lowered only after the first refresh, so the events raised while loading
        ' the controls are ignored.
        m_eventoff = False

    End Sub

    ''' <summary>
    ''' Setting the directory or title properties refreshes nothing, because no control shows these
    ''' values.
    ''' </summary>
    Public Property SpeDirProgra() As String
        Get
            Return m_dirpro
        End Get
        Set(ByVal value As String)
            m_dirpro = value
        End Set
    End Property

    Public Property SpeDirLavori() As String
        Get
            Return m_dirlav
        End Get
        Set(ByVal value As String)
            m_dirlav = value
        End Set
    End Property

    Public Property SpeTitoloProg() As String
        Get
            Return m_titprg
        End Get
        Set(ByVal value As String)
            m_titprg = value
        End Set
    End Property

    ''' <summary>
    ''' Each input setter skips equal values, so a repeated assignment causes no refresh. Otherwise
    ''' it stores the value and refreshes all controls under the guard.
    ''' </summary>
    Public Property SpeLocalita() As String
        Get
            Return m_loc_nom
        End Get
        Set(ByVal value As String)
            If (m_loc_nom = value) Then
                Exit Property
            End If
            m_loc_nom = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    Public Property SpeLongitudine() As Double
        Get
            Return m_loc_lon
        End Get
        Set(ByVal value As Double)
            If (m_loc_lon = value) Then
                Exit Property
            End If
            m_loc_lon = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    Public Property SpeLatitudine() As Double
        Get
            Return m_loc_lat
        End Get
        Set(ByVal value As Double)
            If (m_loc_lat = value) Then
                Exit Property
            End If
            m_loc_lat = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Changing the topographic category also changes St on the next refresh. The same holds for
    ''' SpeCategoriaSottosuolo and the two Ss values.
    ''' </summary>
    Public Property SpeCategoriaTopografica() As NorNTC14gen08.CategoriaTopografica
        Get
            Return m_cato
        End Get
        Set(ByVal value As NorNTC14gen08.CategoriaTopografica)
            If (m_cato = value) Then
                Exit Property
            End If
            m_cato = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    Public Property SpeCategoriaSottosuolo() As NorNTC14gen08.CategoriaSottosuolo
        Get
            Return m_caso
        End Get
        Set(ByVal value As NorNTC14gen08.CategoriaSottosuolo)
            If (m_caso = value) Then
                Exit Property
            End If
            m_caso = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' This returns the stored St. It is current only as of the last CtrAggiorna, which runs after
    ''' every change.
    ''' </summary>
    Public ReadOnly Property SpeCoeAmplificazioneTopografica() As Double
        Get
            Return m_st
        End Get
    End Property

    ''' <summary>
    ''' This is the SLU Ss, computed by CtrAggiorna from m_caso, m_slu_f0 and SpeSLUAgInG unless the
    ''' subsoil category is Indefinita.
    ''' </summary>
    Public ReadOnly Property SpeSLUCoeAmplificazioneSottosuolo() As Double
        Get
            Return m_slu_ss
        End Get
    End Property

    ''' <summary>
    ''' The value is in cm/s², as stored, not in the m/s² shown in the control.
    ''' </summary>
    Public ReadOnly Property SpeSLUAg() As Double
        Get
            Return m_slu_ag
        End Get
    End Property

    ''' <summary>
    ''' CtrAggiorna passes this property, not the raw cm/s² field, to CoefSsCap3p2pV.
    ''' </summary>
    Public ReadOnly Property SpeSLUAgInG() As Double
        Get
            Return UMis.ConvertiAccelerazione(m_slu_ag, UMis.UnitaAccelerazione.CentimetroAlSecondo2, UMis.UnitaAccelerazione.Gn)
        End Get
    End Property

    ''' <summary>
    ''' This is the same stored ag converted to the GnDecimi unit of UMis.
    ''' </summary>
    Public ReadOnly Property SpeSLUAgInGDecimi() As Double
        Get
            Return UMis.ConvertiAccelerazione(m_slu_ag, UMis.UnitaAccelerazione.CentimetroAlSecondo2, UMis.UnitaAccelerazione.GnDecimi)
        End Get
    End Property

    Public ReadOnly Property SpeSLUF0() As Double
        Get
            Return m_slu_f0
        End Get
    End Property

    Public ReadOnly Property SpeSLUTc() As Double
        Get
            Return m_slu_tc
        End Get
    End Property

    ''' <summary>
    ''' This is the SLE twin of SpeSLUCoeAmplificazioneSottosuolo, fed by m_sle_f0 and SpeSLEAgInG.
    ''' </summary>
    Public ReadOnly Property SpeSLECoeAmplificazioneSottosuolo() As Double
        Get
            Return m_sle_ss
        End Get
    End Property

    Public ReadOnly Property SpeSLEAg() As Double
        Get
            Return m_sle_ag
        End Get
    End Property

    ''' <summary>
    ''' This is the SLE ag converted from cm/s² to Gn, and it is the input CtrAggiorna uses for the
    ''' SLE Ss.
    ''' </summary>
    Public ReadOnly Property SpeSLEAgInG() As Double
        Get
            Return UMis.ConvertiAccelerazione(m_sle_ag, UMis.UnitaAccelerazione.CentimetroAlSecondo2, UMis.UnitaAccelerazione.Gn)
        End Get
    End Property

    Public ReadOnly Property SpeSLEAgInGDecimi() As Double
        Get
            Return UMis.ConvertiAccelerazione(m_sle_ag, UMis.UnitaAccelerazione.CentimetroAlSecondo2, UMis.UnitaAccelerazione.GnDecimi)
        End Get
    End Property

    Public ReadOnly Property SpeSLEF0() As Double
        Get
            Return m_sle_f0
        End Get
    End Property

    Public ReadOnly Property SpeSLETc() As Double
        Get
            Return m_sle_tc
        End Get
    End Property

    ''' <summary>
    ''' Configures each numeric control's quantity type and rounding, and fills both category lists.
    ''' It runs once, from the constructor.
    ''' </summary>
    Private Sub CtrImposta()

        c_loc_lon.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.AngoloPiano, UMis.TipoDimensione.Diretta, 1)
        c_loc_lon.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        ' These coordinate values do not last, because the constructor's following CtrAggiorna
        ' writes m_loc_lon and m_loc_lat, both 0, into the same controls.
        c_loc_lon.NumValore = 12.4818
        c_loc_lat.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.AngoloPiano, UMis.TipoDimensione.Diretta, 1)
        c_loc_lat.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_loc_lat.NumValore = 41.9109

        c_st.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        c_st.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        c_slu_ss.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        c_slu_ss.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_slu_ag.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Accelerazione, UMis.TipoDimensione.Diretta, 1)
        c_slu_ag.NumIndiceUnita = UMis.UnitaAccelerazione.CentimetroAlSecondo2
        c_slu_ag.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_slu_f0.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        c_slu_f0.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_slu_tc.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Tempo, UMis.TipoDimensione.Diretta, 1)
        c_slu_tc.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        c_sle_ss.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        c_sle_ss.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_sle_ag.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Accelerazione, UMis.TipoDimensione.Diretta, 1)
        c_sle_ag.NumIndiceUnita = UMis.UnitaAccelerazione.CentimetroAlSecondo2
        c_sle_ag.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_sle_f0.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        c_sle_f0.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_sle_tc.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Tempo, UMis.TipoDimensione.Diretta, 1)
        c_sle_tc.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        ' The item order is a contract. Index 0 is the user-defined entry and indexes 1 to 4 are
        ' T1 to T4, matching the Select Case blocks in CtrAggiorna and
        ' c_cato_SelectedIndexChanged.
        c_cato.BeginUpdate()
        c_cato.Items.Clear()
        c_cato.Items.Add("Definito da utente")
        c_cato.Items.Add("T1 - Superficie pianeggiante, pendii e rilievi isolati con inclinazione media i <= 15°")
        c_cato.Items.Add("T2 - Pendii con inclinazione media i > 15°")
        c_cato.Items.Add("T3 - Rilievi con larghezza in cresta molto minore che alla base e inclinazione media 15° <= i <= 30°")
        c_cato.Items.Add("T4 - Rilievi con larghezza in cresta molto minore che alla base e inclinazione media i > 30°")
        c_cato.EndUpdate()

        ' Both lists get the same drop-down width, twice the wider combo. This lets the long
        ' descriptions show beyond the closed box without changing the form layout.
        c_cato.DropDownWidth = 2 * Math.Max(c_caso.Width, c_cato.Width)

        ' Index 0 is the user-defined entry and indexes 1 to 5 are A to E. Adding or reordering
        ' items requires changing both mappings that use these indexes.
        c_caso.BeginUpdate()
        c_caso.Items.Clear()
        c_caso.Items.Add("Definito da utente")
        c_caso.Items.Add("A - Ammassi rocciosi affioranti o terreni molto rigidi")
        c_caso.Items.Add("B - Rocce tenere e depositi di terreni a grana grossa molto addensati o terreni a grana fina molto consistenti")
        c_caso.Items.Add("C - Depositi di terreni a grana grossa mediamente addensati o terreni a grana fina mediamente consistenti")
        c_caso.Items.Add("D - Depositi di terreni a grana grossa scarsamente addensati o di terreni a grana fina scarsamente consistenti")
        c_caso.Items.Add("E - Terreni dei sottosuoli di tipo C o D per spessore non superiore a 20 m")
        c_caso.EndUpdate()

        c_caso.DropDownWidth = 2 * Math.Max(c_caso.Width, c_cato.Width)

    End Sub

    ''' <summary>
    ''' Pushes every field into its control and recomputes the derived coefficients. Callers must
    ''' hold m_eventoff True, or the assignments here would fire the Changed handlers, which call
    ''' back into this method.
    ''' </summary>
    Private Sub CtrAggiorna()

        c_loc_nom.Text = m_loc_nom
        c_loc_lon.NumValore = m_loc_lon
        c_loc_lat.NumValore = m_loc_lat

        ' Any enum value other than T1 to T4, including Indefinita, selects index 0, the
        ' user-defined entry.
        Select Case m_cato
            Case NorNTC14gen08.CategoriaTopografica.T1
                c_cato.SelectedIndex = 1
            Case NorNTC14gen08.CategoriaTopografica.T2
                c_cato.SelectedIndex = 2
            Case NorNTC14gen08.CategoriaTopografica.T3
                c_cato.SelectedIndex = 3
            Case NorNTC14gen08.CategoriaTopografica.T4
                c_cato.SelectedIndex = 4
            Case Else
                c_cato.SelectedIndex = 0
        End Select

        Select Case m_caso
            Case NorNTC14gen08.CategoriaSottosuolo.A
                c_caso.SelectedIndex = 1
            Case NorNTC14gen08.CategoriaSottosuolo.B
                c_caso.SelectedIndex = 2
            Case NorNTC14gen08.CategoriaSottosuolo.C
                c_caso.SelectedIndex = 3
            Case NorNTC14gen08.CategoriaSottosuolo.D
                c_caso.SelectedIndex = 4
            Case NorNTC14gen08.CategoriaSottosuolo.E
                c_caso.SelectedIndex = 5
            Case Else
                c_caso.SelectedIndex = 0
        End Select

        ' With a user-defined category, St is unlocked and its current value is kept. With T1 to
        ' T4, St is recomputed from the category alone and locked, which overwrites any typed or
        ' imported St.
        If (m_cato = NorNTC14gen08.CategoriaTopografica.Indefinita) Then
            c_st.NumReadOnly = False
        Else
            m_st = NorNTC14gen08.CoefStCap3p2pVI(m_cato)
            c_st.NumReadOnly = True
        End If
        c_st.NumValore = m_st

        ' Both Ss values are recomputed together from the one subsoil category. Each uses its own
        ' F0 and ag, so an edit to SLU ag or F0 changes only the SLU Ss on this pass.
        If (m_caso = NorNTC14gen08.CategoriaSottosuolo.Indefinita) Then
            c_slu_ss.NumReadOnly = False
            c_sle_ss.NumReadOnly = False
        Else
            ' The ag passed here is converted to Gn through SpeSLUAgInG. For example, a stored 250
            ' cm/s² is not passed as 250.
            m_slu_ss = NorNTC14gen08.CoefSsCap3p2pV(m_caso, m_slu_f0, SpeSLUAgInG)
            m_sle_ss = NorNTC14gen08.CoefSsCap3p2pV(m_caso, m_sle_f0, SpeSLEAgInG)
            c_slu_ss.NumReadOnly = True
            c_sle_ss.NumReadOnly = True
        End If
        c_slu_ss.NumValore = m_slu_ss
        c_sle_ss.NumValore = m_sle_ss

        ' The stored cm/s² value is shown in m/s², so a stored 250 displays as 2.5.
        c_slu_ag.NumValore = UMis.ConvertiAccelerazione(m_slu_ag, UMis.UnitaAccelerazione.CentimetroAlSecondo2, UMis.UnitaAccelerazione.MetroAlSecondo2)
        c_slu_f0.NumValore = m_slu_f0
        c_slu_tc.NumValore = m_slu_tc

        c_sle_ag.NumValore = UMis.ConvertiAccelerazione(m_sle_ag, UMis.UnitaAccelerazione.CentimetroAlSecondo2, UMis.UnitaAccelerazione.MetroAlSecondo2)
        c_sle_f0.NumValore = m_sle_f0
        c_sle_tc.NumValore = m_sle_tc

    End Sub

    ''' <summary>
    ''' Loads site, St and seismic parameters from "struttur.str" in m_dirlav. The category fields
    ''' are not read from the file, so the refresh at the end can replace the imported St and Ss
    ''' with values computed from the current categories.
    ''' </summary>
    Private Sub CtrImportaAltelin()

        Try

            Dim p_struttu As New p_leggi3D.LegStr
            Dim p_errore As Integer

            ' The code treats p_errore = 1 as the only outcome that copies data. With any other
            ' code, the fields are left as they were.
            p_struttu.legstr(m_dirlav, "struttur.str", p_errore, 1, 0)
            If (p_errore = 1) Then

                m_loc_nom = p_struttu.m3d_s8_localita.Trim()
                m_loc_lon = p_struttu.m3d_s8_longitudine
                m_loc_lat = p_struttu.m3d_s8_latitudine

                m_st = p_struttu.m3d_s8_ST

                ' Both Ss fields take the same file value, m3d_s8_SSori. They survive the refresh
                ' only when m_caso is Indefinita.
                m_slu_ss = Math.Round(p_struttu.m3d_s8_SSori, 4)
                ' The file's ag is in Gn and is converted to the cm/s² kept in the fields. It is
                ' then rounded to 4 decimals, so 1.234567 becomes 1.2346.
                m_slu_ag = Math.Round(UMis.ConvertiAccelerazione(p_struttu.m3d_s8_ag_progetto, UMis.UnitaAccelerazione.Gn, UMis.UnitaAccelerazione.CentimetroAlSecondo2), 4)
                m_slu_f0 = Math.Round(p_struttu.m3d_s8_F0_progetto, 4)
                m_slu_tc = Math.Round(p_struttu.m3d_s8_TcStella_progetto, 4)

                m_sle_ss = Math.Round(p_struttu.m3d_s8_SSori, 4)
                m_sle_ag = Math.Round(UMis.ConvertiAccelerazione(p_struttu.m3d_s8_ag_esercizio, UMis.UnitaAccelerazione.Gn, UMis.UnitaAccelerazione.CentimetroAlSecondo2), 4)
                m_sle_f0 = Math.Round(p_struttu.m3d_s8_F0_esercizio, 4)
                m_sle_tc = Math.Round(p_struttu.m3d_s8_TcStella_esercizio, 4)

            End If

        Catch ex As Exception
            ' The fields assigned before the exception keep their new values. The refresh below
            ' still runs, so the controls show the partial state.
            MessageBox.Show("Errore: " & ex.Message, m_titprg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' The refresh runs whether or not the read succeeded, so the controls always match the
        ' fields afterwards.
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    ''' <summary>
    ''' Opens the location dialog, pre-filled from the current site, and on success copies back the
    ''' name, coordinates and the ag, F0 and Tc of both sets. Ss and St are not copied; the final
    ''' refresh recomputes them from the categories.
    ''' </summary>
    Private Sub CtrImportaLocalita()

        Try

            Dim p_frmdolsp As New EstFrmPrineraNTC08ParSpeRet()

            ' A non-empty name takes priority over coordinates. With no name and either coordinate
            ' equal to 0, nothing is pre-filled and the child dialog keeps its own defaults.
            If Not String.IsNullOrEmpty(m_loc_nom) Then
                p_frmdolsp.SpeLocalita = m_loc_nom
                p_frmdolsp.SpeUsaLocalita = True
            ElseIf (m_loc_lon <> 0 AndAlso m_loc_lat <> 0) Then
                p_frmdolsp.SpeLongitudine = m_loc_lon
                p_frmdolsp.SpeLatitudine = m_loc_lat
                p_frmdolsp.SpeUsaLocalita = False
            End If

            ' Data is taken only when the dialog returns OK and SpeErroreCalcolo is False. Cancel
            ' or a calculation error leaves every field unchanged.
            If (p_frmdolsp.ShowDialog(Me) = DialogResult.OK) Then
                If (p_frmdolsp.SpeErroreCalcolo) Then
                    MessageBox.Show("Errore di calcolo!", m_titprg, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    m_loc_nom = p_frmdolsp.SpeLocalita
                    m_loc_lon = p_frmdolsp.SpeLongitudine
                    m_loc_lat = p_frmdolsp.SpeLatitudine

                    ' The grid gives ag in m/s²; it is kept in cm/s² as the file import keeps it.
                    m_slu_ag = Math.Round(UMis.ConvertiAccelerazione(p_frmdolsp.SpeSLUDati.Ag, UMis.UnitaAccelerazione.MetroAlSecondo2, UMis.UnitaAccelerazione.CentimetroAlSecondo2), 4)
                    m_slu_f0 = Math.Round(p_frmdolsp.SpeSLUDati.F0, 4)
                    m_slu_tc = Math.Round(p_frmdolsp.SpeSLUDati.Tc, 4)

                    m_sle_ag = Math.Round(UMis.ConvertiAccelerazione(p_frmdolsp.SpeSLEDati.Ag, UMis.UnitaAccelerazione.MetroAlSecondo2, UMis.UnitaAccelerazione.CentimetroAlSecondo2), 4)
                    m_sle_f0 = Math.Round(p_frmdolsp.SpeSLEDati.F0, 4)
                    m_sle_tc = Math.Round(p_frmdolsp.SpeSLEDati.Tc, 4)
                End If
            End If
            ' The dialog is disposed only on the normal path. An exception goes straight to the
            ' catch.
            p_frmdolsp.Dispose()

        Catch ex As Exception
            MessageBox.Show("Errore: " & ex.Message, m_titprg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    ''' <summary>
    ''' The name is copied without a refresh, because no other control or coefficient depends on it.
    ''' </summary>
    Private Sub c_loc_nom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_loc_nom.TextChanged

        If (m_eventoff) Then
            Exit Sub
        End If

        m_loc_nom = c_loc_nom.Text

    End Sub

    ''' <summary>
    ''' Setting ConsentiModifica to False vetoes the typed value, so the range check here means the
    ''' Changed handler only ever sees longitudes within bounds.
    ''' </summary>
    Private Sub c_loc_lon_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_loc_lon.ISNumTextChanging

        If (m_eventoff) Then
            Exit Sub
        End If

        ' -180° <= 180°
        If (e.ValoreNuovo < -180) OrElse (e.ValoreNuovo > 180) Then
            e.ConsentiModifica = False
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The refresh after storing the value redisplays it with the control's rounding. Nothing
    ''' derived depends on the coordinates.
    ''' </summary>
    Private Sub c_loc_lon_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_loc_lon.ISNumTextChanged

        If (m_eventoff) Then
            Exit Sub
        End If

        m_loc_lon = c_loc_lon.NumValore

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    Private Sub c_loc_lat_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_loc_lat.ISNumTextChanging

        If (m_eventoff) Then
            Exit Sub
        End If

        ' -90° <= 90°
        If (e.ValoreNuovo < -90) OrElse (e.ValoreNuovo > 90) Then
            e.ConsentiModifica = False
            Exit Sub
        End If

    End Sub

    Private Sub c_loc_lat_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_loc_lat.ISNumTextChanged

        If (m_eventoff) Then
            Exit Sub
        End If

        m_loc_lat = c_loc_lat.NumValore

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    ''' <summary>
    ''' This is the reverse of the index mapping in CtrAggiorna. Index 0, or no selection, becomes
    ''' Indefinita, which unlocks the St control on the refresh.
    ''' </summary>
    Private Sub c_cato_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cato.SelectedIndexChanged

        If (m_eventoff) Then
            Exit Sub
        End If

        Select Case c_cato.SelectedIndex
            Case 1
                m_cato = NorNTC14gen08.CategoriaTopografica.T1
            Case 2
                m_cato = NorNTC14gen08.CategoriaTopografica.T2
            Case 3
                m_cato = NorNTC14gen08.CategoriaTopografica.T3
            Case 4
                m_cato = NorNTC14gen08.CategoriaTopografica.T4
            Case Else
                m_cato = NorNTC14gen08.CategoriaTopografica.Indefinita
        End Select

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    Private Sub c_caso_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_caso.SelectedIndexChanged

        If (m_eventoff) Then
            Exit Sub
        End If

        Select Case c_caso.SelectedIndex
            Case 1
                m_caso = NorNTC14gen08.CategoriaSottosuolo.A
            Case 2
                m_caso = NorNTC14gen08.CategoriaSottosuolo.B
            Case 3
                m_caso = NorNTC14gen08.CategoriaSottosuolo.C
            Case 4
                m_caso = NorNTC14gen08.CategoriaSottosuolo.D
            Case 5
                m_caso = NorNTC14gen08.CategoriaSottosuolo.E
            Case Else
                m_caso = NorNTC14gen08.CategoriaSottosuolo.Indefinita
        End Select

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    ''' <summary>
    ''' Negative St is refused and 0 is accepted. The check applies only while the control is
    ''' editable, that is when the topographic category is Indefinita.
    ''' </summary>
    Private Sub c_st_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_st.ISNumTextChanging

        If (m_eventoff) Then
            Exit Sub
        End If

        If (e.ValoreNuovo < 0) Then
            e.ConsentiModifica = False
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The typed St is stored and kept on the refresh only because the category is Indefinita.
    ''' Otherwise the control is read-only and the refresh recomputes St.
    ''' </summary>
    Private Sub c_st_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_st.ISNumTextChanged

        If (m_eventoff) Then
            Exit Sub
        End If

        m_st = c_st.NumValore

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    ''' <summary>
    ''' Same non-negative rule as St. Zero is allowed.
    ''' </summary>
    Private Sub c_slu_ss_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_slu_ss.ISNumTextChanging

        If (m_eventoff) Then
            Exit Sub
        End If

        If (e.ValoreNuovo < 0) Then
            e.ConsentiModifica = False
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The stored value survives the refresh only with an Indefinita subsoil category, since any
    ''' other category recomputes Ss.
    ''' </summary>
    Private Sub c_slu_ss_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_slu_ss.ISNumTextChanged

        If (m_eventoff) Then
            Exit Sub
        End If

        m_slu_ss = c_slu_ss.NumValore

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    ''' <summary>
    ''' The check is on the displayed m/s² value, before conversion.
    ''' </summary>
    Private Sub c_slu_ag_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_slu_ag.ISNumTextChanging

        If (m_eventoff) Then
            Exit Sub
        End If

        If (e.ValoreNuovo < 0) Then
            e.ConsentiModifica = False
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The control shows m/s² and the field keeps cm/s², so a typed 2.5 is stored as 250. The
    ''' refresh then recomputes the SLU Ss from the new ag when the subsoil category is set.
    ''' </summary>
    Private Sub c_slu_ag_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_slu_ag.ISNumTextChanged

        If (m_eventoff) Then
            Exit Sub
        End If

        m_slu_ag = UMis.ConvertiAccelerazione(c_slu_ag.NumValore, UMis.UnitaAccelerazione.MetroAlSecondo2, UMis.UnitaAccelerazione.CentimetroAlSecondo2)

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    ''' <summary>
    ''' Negative F0 is refused. Zero passes and reaches CoefSsCap3p2pV unchanged.
    ''' </summary>
    Private Sub c_slu_f0_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_slu_f0.ISNumTextChanging

        If (m_eventoff) Then
            Exit Sub
        End If

        If (e.ValoreNuovo < 0) Then
            e.ConsentiModifica = False
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' F0 is an input to the SLU Ss, so this refresh can change the displayed Ss as well.
    ''' </summary>
    Private Sub c_slu_f0_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_slu_f0.ISNumTextChanged

        If (m_eventoff) Then
            Exit Sub
        End If

        m_slu_f0 = c_slu_f0.NumValore

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    ''' <summary>
    ''' Negative Tc is refused. Tc feeds no derived value here.
    ''' </summary>
    Private Sub c_slu_tc_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_slu_tc.ISNumTextChanging

        If (m_eventoff) Then
            Exit Sub
        End If

        If (e.ValoreNuovo < 0) Then
            e.ConsentiModifica = False
            Exit Sub
        End If

    End Sub

    Private Sub c_slu_tc_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_slu_tc.ISNumTextChanged

        If (m_eventoff) Then
            Exit Sub
        End If

        m_slu_tc = c_slu_tc.NumValore

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    ''' <summary>
    ''' This is the SLE copy of the Ss check: negatives are refused and zero passes.
    ''' </summary>
    Private Sub c_sle_ss_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_sle_ss.ISNumTextChanging

        If (m_eventoff) Then
            Exit Sub
        End If

        If (e.ValoreNuovo < 0) Then
            e.ConsentiModifica = False
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The value is kept only when the subsoil category is Indefinita, as on the SLU side.
    ''' </summary>
    Private Sub c_sle_ss_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_sle_ss.ISNumTextChanged

        If (m_eventoff) Then
            Exit Sub
        End If

        m_sle_ss = c_sle_ss.NumValore

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    ''' <summary>
    ''' The check is on the m/s² shown in the control.
    ''' </summary>
    Private Sub c_sle_ag_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_sle_ag.ISNumTextChanging

        If (m_eventoff) Then
            Exit Sub
        End If

        If (e.ValoreNuovo < 0) Then
            e.ConsentiModifica = False
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The value is converted from m/s² to cm/s² as on the SLU side. The refresh then recomputes
    ''' only the SLE Ss from it.
    ''' </summary>
    Private Sub c_sle_ag_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_sle_ag.ISNumTextChanged

        If (m_eventoff) Then
            Exit Sub
        End If

        m_sle_ag = UMis.ConvertiAccelerazione(c_sle_ag.NumValore, UMis.UnitaAccelerazione.MetroAlSecondo2, UMis.UnitaAccelerazione.CentimetroAlSecondo2)

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    Private Sub c_sle_f0_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_sle_f0.ISNumTextChanging

        If (m_eventoff) Then
            Exit Sub
        End If

        If (e.ValoreNuovo < 0) Then
            e.ConsentiModifica = False
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' SLE F0 feeds the SLE Ss on the following refresh.
    ''' </summary>
    Private Sub c_sle_f0_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_sle_f0.ISNumTextChanged

        If (m_eventoff) Then
            Exit Sub
        End If

        m_sle_f0 = c_sle_f0.NumValore

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    ''' <summary>
    ''' This is the same non-negative rule as the SLU Tc.
    ''' </summary>
    Private Sub c_sle_tc_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_sle_tc.ISNumTextChanging

        If (m_eventoff) Then
            Exit Sub
        End If

        If (e.ValoreNuovo < 0) Then
            e.ConsentiModifica = False
            Exit Sub
        End If

    End Sub

    Private Sub c_sle_tc_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_sle_tc.ISNumTextChanged

        If (m_eventoff) Then
            Exit Sub
        End If

        m_sle_tc = c_sle_tc.NumValore

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    ''' <summary>
    ''' Runs the file import, which handles its own errors and refreshes the controls.
    ''' </summary>
    Private Sub c_imp_altelin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_imp_altelin.Click

        CtrImportaAltelin()

    End Sub

    ''' <summary>
    ''' Runs the location dialog import, which handles its own errors and refreshes the controls.
    ''' </summary>
    Private Sub c_imp_spe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_imp_spe.Click

        CtrImportaLocalita()

    End Sub

    ''' <summary>
    ''' The fields already hold the edited values, so closing with OK is all the caller needs before
    ''' reading the Spe properties.
    ''' </summary>
    Private Sub c_bt_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ok.Click

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' The fields are not restored on Cancel. A caller that reads the properties anyway gets the
    ''' edited values.
    ''' </summary>
    Private Sub c_bt_ann_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ann.Click

        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

End Class
