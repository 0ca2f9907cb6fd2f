Imports System.Windows.Forms
Imports MideVan.UMis

Public Class EstFrmPrineraNTC18ParSpe

    ''' <summary>
    ''' Starts True so the handlers stay silent while the constructor fills the controls, since
    ''' every handler exits at once while it is True. It is also set True around each CtrAggiorna
    ''' call, because writing to the controls raises their change events. Without it, each handler
    ''' would call CtrAggiorna again and copy half-updated control values back into the fields.
    ''' </summary>
    Private m_eventoff As Boolean = True 'disattiva la gestione di alcuni eventi
    Private m_dirpro As String
    Private m_dirlav As String
    Private m_titprg As String
    Private m_loc_nom As String
    Private m_loc_lon As Double
    Private m_loc_lat As Double
    Private m_cato As NorNTC17gen18.CategoriaTopografica
    Private m_caso As NorNTC17gen18.CategoriaSottosuolo
    Private m_st As Double
    Private m_slu_ss As Double
    Private m_slu_ag As Double
    Private m_slu_f0 As Double
    Private m_slu_tc As Double
    Private m_sle_ss As Double
    Private m_sle_ag As Double
    Private m_sle_f0 As Double
    Private m_sle_tc As Double

#Region "Init form"

    ''' <summary>
    ''' costruttore
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' The directories and title come from the shared settings. The properties can replace them
        ' after construction.
        m_dirpro = QuasaRix.Direttori.ddol.dirpro
        m_dirlav = QuasaRix.Direttori.ddol.dirlav
        m_titprg = QuasaRix.Direttori.titoloprog

        'inizializzazione m_valori
        m_loc_nom = String.Empty
        m_loc_lon = 0
        m_loc_lat = 0
        ' T1 and C are preselected so St and Ss are computed from the first refresh. With ag and
        ' F0 still 0, the first Ss values are derived from those zeros.
        m_cato = NorNTC17gen18.CategoriaTopografica.T1
        m_caso = NorNTC17gen18.CategoriaSottosuolo.C
        m_st = 0.0
        m_slu_ss = 0.0
        m_slu_ag = 0.0
        m_slu_f0 = 0.0
        m_slu_tc = 0.0
        m_sle_ss = 0.0
        m_sle_ag = 0.0
        m_sle_f0 = 0.0
        m_sle_tc = 0.0

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        '
        CtrImposta()
        CtrAggiorna()
        ' User edits reach the fields only from here on.
        m_eventoff = False

    End Sub

#End Region

#Region "Proprieta"

    ''' <summary>
    ''' direttorio programma
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SpeDirProgra() As String
        Get
            Return m_dirpro
        End Get
        Set(ByVal value As String)
            m_dirpro = value
        End Set
    End Property

    ''' <summary>
    ''' direttorio lavoro
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SpeDirLavori() As String
        Get
            Return m_dirlav
        End Get
        Set(ByVal value As String)
            m_dirlav = value
        End Set
    End Property

    ''' <summary>
    ''' titolo del programma usato per il nome della form
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SpeTitoloProg() As String
        Get
            Return m_titprg
        End Get
        Set(ByVal value As String)
            m_titprg = value
        End Set
    End Property

    ''' <summary>
    ''' impostazione/lettura della località
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SpeLocalita() As String
        Get
            Return m_loc_nom
        End Get
        Set(ByVal value As String)
            ' An equal value returns without a refresh. Otherwise the controls are refilled with
            ' m_eventoff set, so the refill does not write back into the fields.
            If m_loc_nom = value Then Return
            m_loc_nom = value
            'impostazione campi form
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' impostazione/lettura della longitudine
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SpeLongitudine() As Double
        Get
            Return m_loc_lon
        End Get
        Set(ByVal value As Double)
            If m_loc_lon = value Then Return
            m_loc_lon = value
            'impostazione campi form
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' impostazione/lettura della latitudine
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SpeLatitudine() As Double
        Get
            Return m_loc_lat
        End Get
        Set(ByVal value As Double)
            If m_loc_lat = value Then Return
            m_loc_lat = value
            'impostazione campi form
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' impostazione/lettura della Categoria topografica
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SpeCategoriaTopografica() As NorNTC17gen18.CategoriaTopografica
        Get
            Return m_cato
        End Get
        Set(ByVal value As NorNTC17gen18.CategoriaTopografica)
            ' Changing the category through this property also recomputes St during the refresh,
            ' unless the new value is Def_dall_utente.
            If m_cato = value Then Return
            m_cato = value
            'impostazione campi form
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' impostazione/lettura della categoria di sottosuolo
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SpeCategoriaSottosuolo() As NorNTC17gen18.CategoriaSottosuolo
        Get
            Return m_caso
        End Get
        Set(ByVal value As NorNTC17gen18.CategoriaSottosuolo)
            ' Changing the soil category here recomputes both Ss values from the current ag and F0
            ' during the refresh.
            If m_caso = value Then Return
            m_caso = value
            'impostazione campi form
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' coefficiente di amplificazione topografica
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property SpeCoeAmplificazioneTopografica() As Double
        Get
            ' This is the table value for the selected category, or the typed or imported value
            ' when the category is Def_dall_utente.
            Return m_st
        End Get
    End Property

    ''' <summary>
    ''' coefficiente di amplificazione stratigrafica (SLU)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property SpeSLUCoeAmplificazioneSottosuolo() As Double
        Get
            ' This is computed from the soil category, F0 and ag, unless the category is
            ' Def_dall_utente.
            Return m_slu_ss
        End Get
    End Property

    ''' <summary>
    ''' accelerazione di base (SLU)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property SpeSLUAg() As Double
        Get
            Return m_slu_ag
        End Get
    End Property

    ''' <summary>
    ''' accelerazione di base espressa in g (SLU)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property SpeSLUAgInG() As Double
        Get
            ' m_slu_ag is kept in m/s². For example, 2.45 m/s² gives about 0.25 g.
            Return ConvertiAccelerazione(m_slu_ag, UnitaAccelerazione.MetroAlSecondo2, UnitaAccelerazione.Gn)
        End Get
    End Property

    ''' <summary>
    ''' accelerazione di base espressa in decimi di g (SLU)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property SpeSLUAgInGDecimi() As Double
        Get
            ' Same source value in tenths of g: 2.45 m/s² gives about 2.5.
            Return ConvertiAccelerazione(m_slu_ag, UnitaAccelerazione.MetroAlSecondo2, UnitaAccelerazione.GnDecimi)
        End Get
    End Property

    ''' <summary>
    ''' fattore F0 (SLU)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property SpeSLUF0() As Double
        Get
            Return m_slu_f0
        End Get
    End Property

    ''' <summary>
    ''' fattore Tc (SLU)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property SpeSLUTc() As Double
        Get
            Return m_slu_tc
        End Get
    End Property

    ''' <summary>
    ''' coefficiente di amplificazione stratigrafica (SLE)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property SpeSLECoeAmplificazioneSottosuolo() As Double
        Get
            Return m_sle_ss
        End Get
    End Property

    ''' <summary>
    ''' accelerazione di base (SLE)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property SpeSLEAg() As Double
        Get
            Return m_sle_ag
        End Get
    End Property

    ''' <summary>
    ''' accelerazione di base espressa in g (SLE)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property SpeSLEAgInG() As Double
        Get
            ' m_sle_ag is kept in m/s². For example, 2.45 m/s² gives about 0.25 g.
            Return ConvertiAccelerazione(m_sle_ag, UnitaAccelerazione.MetroAlSecondo2, UnitaAccelerazione.Gn)
        End Get
    End Property

    ''' <summary>
    ''' accelerazione di base espressa in decimi di g (SLE)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property SpeSLEAgInGDecimi() As Double
        Get
            ' Same source value in tenths of g: 2.45 m/s² gives about 2.5.
            Return ConvertiAccelerazione(m_sle_ag, UnitaAccelerazione.MetroAlSecondo2, UnitaAccelerazione.GnDecimi)
        End Get
    End Property

    ''' <summary>
    ''' fattore F0 (SLE)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property SpeSLEF0() As Double
        Get
            Return m_sle_f0
        End Get
    End Property

    ''' <summary>
    ''' fattore Tc (SLE)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property SpeSLETc() As Double
        Get
            Return m_sle_tc
        End Get
    End Property

#End Region

#Region "Gestione componenti form"

    ''' <summary>
    ''' imposta il controllo con le grandezze associate ai campi numerici e con le scelte possibili
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrImposta()

        'campi numerici grandezza
        c_loc_lon.NumGrandezza = New UMisGrandezza(String.Empty, Dimensione.AngoloPiano, TipoDimensione.Diretta, 1.0R)
        c_loc_lon.NumOpzioni.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
        c_loc_lon.NumValore = 12.4818 'valore di default
        c_loc_lat.NumGrandezza = New UMisGrandezza(String.Empty, Dimensione.AngoloPiano, TipoDimensione.Diretta, 1.0R)
        c_loc_lat.NumOpzioni.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
        c_loc_lat.NumValore = 41.9109 'valore di default
        c_st.NumGrandezza = New UMisGrandezza(String.Empty, Dimensione.Nessuna, TipoDimensione.Diretta, 1.0R)
        c_st.NumOpzioni.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali

        'stati limite ultimi
        c_slu_ss.NumGrandezza = New UMisGrandezza(String.Empty, Dimensione.Nessuna, TipoDimensione.Diretta, 1.0R)
        c_slu_ss.NumOpzioni.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
        c_slu_ag.NumGrandezza = New UMisGrandezza(String.Empty, Dimensione.Accelerazione, TipoDimensione.Diretta, 1.0R)
        c_slu_ag.NumIndiceUnita = 1
        c_slu_ag.NumOpzioni.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
        c_slu_f0.NumGrandezza = New UMisGrandezza(String.Empty, Dimensione.Nessuna, TipoDimensione.Diretta, 1.0R)
        c_slu_f0.NumOpzioni.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
        c_slu_tc.NumGrandezza = New UMisGrandezza(String.Empty, Dimensione.Tempo, TipoDimensione.Diretta, 1.0R)
        c_slu_tc.NumOpzioni.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali

        'stati limite di esercizio
        c_sle_ss.NumGrandezza = New UMisGrandezza(String.Empty, Dimensione.Nessuna, TipoDimensione.Diretta, 1.0R)
        c_sle_ss.NumOpzioni.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
        c_sle_ag.NumGrandezza = New UMisGrandezza(String.Empty, Dimensione.Accelerazione, TipoDimensione.Diretta, 1.0R)
        c_sle_ag.NumIndiceUnita = 1
        c_sle_ag.NumOpzioni.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
        c_sle_f0.NumGrandezza = New UMisGrandezza(String.Empty, Dimensione.Nessuna, TipoDimensione.Diretta, 1.0R)
        c_sle_f0.NumOpzioni.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
        c_sle_tc.NumGrandezza = New UMisGrandezza(String.Empty, Dimensione.Tempo, TipoDimensione.Diretta, 1.0R)
        c_sle_tc.NumOpzioni.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali

        'scelte default - scelte stringa possibili
        c_cato.BeginUpdate()
        ' Item order fixes the index mapping used in CtrAggiorna and c_cato_SelectedIndexChanged.
        ' Index 0 must stay the user-defined entry.
        c_cato.Items.Clear()
        c_cato.Items.Add("Definito da utente")
        c_cato.Items.Add("T1 - Superficie pianeggiante, pendii e rilievi isolati con inclinazione media i <= 15°")
        c_cato.Items.Add("T2 - Pendii con inclinazione media i > 15°")
        c_cato.Items.Add("T3 - Rilievi con larghezza in cresta molto minore che alla base e inclinazione media 15° <= i <= 30°")
        c_cato.Items.Add("T4 - Rilievi con larghezza in cresta molto minore che alla base e inclinazione media i > 30°")
        c_cato.EndUpdate()
        ' The list is twice as wide as the wider combo so the long category descriptions fit. Both
        ' lists get the same width.
        c_cato.DropDownWidth = 2 * Math.Max(c_caso.Width, c_cato.Width)
        c_caso.BeginUpdate()
        ' Item order fixes the index mapping used in CtrAggiorna and c_caso_SelectedIndexChanged.
        ' Index 0 must stay the user-defined entry.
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
    ''' aggiorna il controllo dopo che i campi form sono stati cambiati
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrAggiorna()

        'campi località
        c_loc_nom.Text = m_loc_nom
        c_loc_lon.NumValore = m_loc_lon
        c_loc_lat.NumValore = m_loc_lat

        'campi coefficienti di amplificazione
        Select Case m_cato
            Case NorNTC17gen18.CategoriaTopografica.T1
                c_cato.SelectedIndex = 1
            Case NorNTC17gen18.CategoriaTopografica.T2
                c_cato.SelectedIndex = 2
            Case NorNTC17gen18.CategoriaTopografica.T3
                c_cato.SelectedIndex = 3
            Case NorNTC17gen18.CategoriaTopografica.T4
                c_cato.SelectedIndex = 4
            Case Else : c_cato.SelectedIndex = 0
        End Select

        ' Same rule as for c_cato: indices 1 to 5 are categories A to E in the order added in
        ' CtrImposta, and 0 is user-defined. c_caso_SelectedIndexChanged holds the inverse
        ' mapping.
        Select Case m_caso
            Case NorNTC17gen18.CategoriaSottosuolo.A
                c_caso.SelectedIndex = 1
            Case NorNTC17gen18.CategoriaSottosuolo.B
                c_caso.SelectedIndex = 2
            Case NorNTC17gen18.CategoriaSottosuolo.C
                c_caso.SelectedIndex = 3
            Case NorNTC17gen18.CategoriaSottosuolo.D
                c_caso.SelectedIndex = 4
            Case NorNTC17gen18.CategoriaSottosuolo.E
                c_caso.SelectedIndex = 5
            Case Else : c_caso.SelectedIndex = 0 'Definito dall'utente
        End Select

        ' St is taken from the code table for every category except Def_dall_utente. Only in that
        ' case is the field editable and the value typed by the user kept in m_st.
        If m_cato = NorNTC17gen18.CategoriaTopografica.Indefinita Then
            c_st.NumReadOnly = False
        Else
            m_st = NorNTC17gen18.CoefStCap3p2pV(m_cato)
            c_st.NumReadOnly = True
        End If
        c_st.NumValore = m_st

        ' Ss depends on the soil category and on the F0 and ag of the same limit state, so it is
        ' recomputed on every refresh. This is why each F0 and ag handler ends with CtrAggiorna.
        ' With Def_dall_utente the typed values are kept instead.
        If m_caso = NorNTC17gen18.CategoriaSottosuolo.Indefinita Then
            c_slu_ss.NumReadOnly = False
            c_sle_ss.NumReadOnly = False
        Else
            m_slu_ss = NorNTC17gen18.CoefSsCap3p2pIV(m_caso, m_slu_f0, m_slu_ag)
            m_sle_ss = NorNTC17gen18.CoefSsCap3p2pIV(m_caso, m_sle_f0, m_sle_ag)
            c_slu_ss.NumReadOnly = True
            c_sle_ss.NumReadOnly = True
        End If
        c_slu_ss.NumValore = m_slu_ss
        c_sle_ss.NumValore = m_sle_ss

        'campi espettro elastico
        'statolimiteUltimo
        c_slu_ag.NumValore = ConvertiAccelerazione(m_slu_ag, UnitaAccelerazione.MetroAlSecondo2, BaseAccelerazione())
        c_slu_f0.NumValore = m_slu_f0
        c_slu_tc.NumValore = m_slu_tc
        'statolimiteEsercizio
        c_sle_ag.NumValore = ConvertiAccelerazione(m_sle_ag, UnitaAccelerazione.MetroAlSecondo2, BaseAccelerazione())
        c_sle_f0.NumValore = m_sle_f0
        c_sle_tc.NumValore = m_sle_tc

    End Sub

    ''' <summary>
    ''' importa da prinera
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrImportaAltelin()
        Try
            'lettura file altelin: valori struttura
            Dim struttur As New p_leggi3D.LegStr
            Dim err As Integer
            ' Reads struttur.str from m_dirlav, so SpeDirLavori must point at the model folder
            ' before the import button is used.
            struttur.legstr(m_dirlav, "struttur.str", err, 1, 0)
            ' Only err = 1 lets the values through. Any other code leaves every field as it was
            ' and shows no message.
            If err = 1 Then
                'aggiorna m_valori
                m_loc_nom = struttur.m3d_s8_localita.Trim
                m_loc_lon = struttur.m3d_s8_longitudine
                m_loc_lat = struttur.m3d_s8_latitudine
                ' The categories are not read from the file. Unless they are Def_dall_utente, the
                ' refresh below replaces the imported St and Ss with values computed from the
                ' current categories.
                m_st = struttur.m3d_s8_ST
                'slu
                m_slu_ss = Math.Round(struttur.m3d_s8_SSori, 4)
                ' The file holds ag in g, while the fields keep m/s². Every imported value is
                ' rounded to 4 decimals.
                m_slu_ag = Math.Round(ConvertiAccelerazione(struttur.m3d_s8_ag_progetto, UnitaAccelerazione.Gn, UnitaAccelerazione.MetroAlSecondo2), 4)
                m_slu_f0 = Math.Round(struttur.m3d_s8_F0_progetto, 4)
                m_slu_tc = Math.Round(struttur.m3d_s8_TcStella_progetto, 4)
                'sle
                m_sle_ss = Math.Round(struttur.m3d_s8_SSori, 4)
                m_sle_ag = Math.Round(ConvertiAccelerazione(struttur.m3d_s8_ag_esercizio, UnitaAccelerazione.Gn, UnitaAccelerazione.MetroAlSecondo2), 4)
                m_sle_f0 = Math.Round(struttur.m3d_s8_F0_esercizio, 4)
                m_sle_tc = Math.Round(struttur.m3d_s8_TcStella_esercizio, 4)
            End If
        Catch ex As Exception
            ' Fields assigned before the exception keep their new values, and the refresh below
            ' still runs.
            MessageBox.Show("Errore: " & ex.Message, m_titprg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        'impostazione campi form
        m_eventoff = True
        ' The refresh runs whether or not the file was read, so the controls always match the
        ' fields afterwards.
        CtrAggiorna()
        m_eventoff = False

    End Sub

    ''' <summary>
    ''' importa dati località 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrImportaLocalita()
        Try
            'route command
            Dim routecommand As New EstFrmPrineraNTC18ParSpeRet
            'imposta i campi della locazione form spettro elastico
            If Not String.IsNullOrEmpty(m_loc_nom) Then
                'imposta la localita in routecommand
                routecommand.SpeLocalita = m_loc_nom
                routecommand.SpeUsaLocalita = True
                'imposta le coordinate in routecommand
            ElseIf m_loc_lon <> 0.0 AndAlso m_loc_lat <> 0.0 Then
                routecommand.SpeLongitudine = m_loc_lon
                routecommand.SpeLatitudine = m_loc_lat
                routecommand.SpeUsaLocalita = False
            End If
            'route command show dialog
            If routecommand.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                'importazione valori da routecommand
                If routecommand.SpeErroreCalcolo Then 'message box se c'è errore di calcolo
                    MessageBox.Show("Errore di calcolo!", m_titprg, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else 'm_valori da routecommand
                    m_loc_nom = routecommand.SpeLocalita
                    m_loc_lon = routecommand.SpeLongitudine
                    m_loc_lat = routecommand.SpeLatitudine
                    'slu
                    m_slu_ag = Math.Round(routecommand.SpeSLUDati.Ag, 4)
                    m_slu_f0 = Math.Round(routecommand.SpeSLUDati.F0, 4)
                    m_slu_tc = Math.Round(routecommand.SpeSLUDati.Tc, 4)
                    'sle
                    m_sle_ag = Math.Round(routecommand.SpeSLEDati.Ag, 4)
                    m_sle_f0 = Math.Round(routecommand.SpeSLEDati.F0, 4)
                    m_sle_tc = Math.Round(routecommand.SpeSLEDati.Tc, 4)
                End If
            End If
            routecommand.Dispose()
        Catch ex As Exception
            MessageBox.Show("Errore: " & ex.Message, m_titprg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        'impostazione campi form
        m_eventoff = True
        ' The refresh also runs after a cancelled search or an error, leaving the controls in line
        ' with the unchanged fields.
        CtrAggiorna()
        m_eventoff = False

    End Sub

#End Region

#Region "Gestione eventi campi form"

    'campi form per valori da impostare

    'campi località
    Private Sub c_loc_nom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_loc_nom.TextChanged

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        'assegnamento campo solo se modificato
        m_loc_nom = c_loc_nom.Text

    End Sub
    Private Sub c_loc_lon_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_loc_lon.ISNumTextChanging

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        ' Longitude is limited to -180..180 degrees, and a value outside this range is refused.
        If e.ValoreNuovo < -180 OrElse e.ValoreNuovo > 180 Then
            e.ConsentiModifica = False
        End If

    End Sub
    Private Sub c_loc_lon_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_loc_lon.ISNumTextChanged

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        'assegnamento campo solo se modificato
        m_loc_lon = c_loc_lon.NumValore

        'impostazione campi form
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub
    Private Sub c_loc_lat_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_loc_lat.ISNumTextChanging

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        ' Latitude is limited to -90..90 degrees, and a value outside this range is refused.
        If e.ValoreNuovo < -90 OrElse e.ValoreNuovo > 90 Then
            e.ConsentiModifica = False
        End If

    End Sub
    Private Sub c_loc_lat_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_loc_lat.ISNumTextChanged

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        'assegnamento campo solo se modificato
        m_loc_lat = c_loc_lat.NumValore

        'impostazione campi form
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    'coefficienti di ampliciazione
    Private Sub c_cato_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cato.SelectedIndexChanged

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        'assegnamento campo solo se modificato
        Select Case c_cato.SelectedIndex
            Case 1
                m_cato = NorNTC17gen18.CategoriaTopografica.T1
            Case 2
                m_cato = NorNTC17gen18.CategoriaTopografica.T2
            Case 3
                m_cato = NorNTC17gen18.CategoriaTopografica.T3
            Case 4
                m_cato = NorNTC17gen18.CategoriaTopografica.T4
            ' Index 0, and -1 when nothing is selected, both map to Def_dall_utente, which makes
            ' St editable on the next refresh.
            Case Else : m_cato = NorNTC17gen18.CategoriaTopografica.Indefinita
        End Select

        'impostazione campi form
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub
    Private Sub c_caso_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_caso.SelectedIndexChanged

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        'assegnamento campo solo se modificato
        Select Case c_caso.SelectedIndex
            Case 1
                m_caso = NorNTC17gen18.CategoriaSottosuolo.A
            Case 2
                m_caso = NorNTC17gen18.CategoriaSottosuolo.B
            Case 3
                m_caso = NorNTC17gen18.CategoriaSottosuolo.C
            Case 4
                m_caso = NorNTC17gen18.CategoriaSottosuolo.D
            Case 5
                m_caso = NorNTC17gen18.CategoriaSottosuolo.E
            ' Index 0, and -1 when nothing is selected, both map to Def_dall_utente, which makes
            ' both Ss fields editable on the next refresh.
            Case Else : m_caso = NorNTC17gen18.CategoriaSottosuolo.Indefinita
        End Select

        'impostazione campi form
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub
    Private Sub c_st_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_st.ISNumTextChanging

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        ' Negative values are refused and zero is allowed. The same check guards Ss, ag, F0 and
        ' T*c for both limit states.
        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
        End If

    End Sub
    ''' <summary>
    ''' Storing the typed St only lasts with Def_dall_utente; for any other category the refresh
    ''' overwrites it from the table.
    ''' </summary>
    Private Sub c_st_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_st.ISNumTextChanged

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        'assegnamento campo solo se modificato
        m_st = c_st.NumValore

        'impostazione campi form
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub
    Private Sub c_slu_ss_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_slu_ss.ISNumTextChanging

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
        End If

    End Sub
    ''' <summary>
    ''' The typed Ss only lasts with Def_dall_utente; for any other category the refresh recomputes
    ''' it.
    ''' </summary>
    Private Sub c_slu_ss_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_slu_ss.ISNumTextChanged

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        'assegnamento campo solo se modificato
        m_slu_ss = c_slu_ss.NumValore

        'impostazione campi form
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub
    Private Sub c_slu_ag_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_slu_ag.ISNumTextChanging

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        ' ValoreNuovo is in the displayed unit, not m/s², but the sign check does not depend on
        ' the conversion.
        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
        End If

    End Sub
    ''' <summary>
    ''' The displayed ag is converted back to m/s² before storing. The refresh then recomputes the
    ''' SLU Ss from it unless the soil category is user-defined.
    ''' </summary>
    Private Sub c_slu_ag_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_slu_ag.ISNumTextChanged

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        'assegnamento campo solo se modificato
        m_slu_ag = ConvertiAccelerazione(c_slu_ag.NumValore, BaseAccelerazione(), UnitaAccelerazione.MetroAlSecondo2)

        'impostazione campi form
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub
    Private Sub c_slu_f0_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_slu_f0.ISNumTextChanging

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
        End If

    End Sub
    ''' <summary>
    ''' A new F0 changes the SLU Ss whenever a soil category is selected, which is why the refresh
    ''' follows.
    ''' </summary>
    Private Sub c_slu_f0_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_slu_f0.ISNumTextChanged

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        'assegnamento campo solo se modificato
        m_slu_f0 = c_slu_f0.NumValore

        'impostazione campi form
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub
    Private Sub c_slu_tc_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_slu_tc.ISNumTextChanging

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
        End If

    End Sub
    Private Sub c_slu_tc_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_slu_tc.ISNumTextChanged

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        'assegnamento campo solo se modificato
        m_slu_tc = c_slu_tc.NumValore

        'impostazione campi form
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub
    Private Sub c_sle_ss_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_sle_ss.ISNumTextChanging

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
        End If

    End Sub
    Private Sub c_sle_ss_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_sle_ss.ISNumTextChanged

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        'assegnamento campo solo se modificato
        m_sle_ss = c_sle_ss.NumValore

        'impostazione campi form
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub
    Private Sub c_sle_ag_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_sle_ag.ISNumTextChanging

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
        End If

    End Sub
    ''' <summary>
    ''' Same conversion as for SLU. The refresh recomputes the SLE Ss from the new ag.
    ''' </summary>
    Private Sub c_sle_ag_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_sle_ag.ISNumTextChanged

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        'assegnamento campo solo se modificato
        m_sle_ag = ConvertiAccelerazione(c_sle_ag.NumValore, BaseAccelerazione(), UnitaAccelerazione.MetroAlSecondo2)

        'impostazione campi form
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub
    Private Sub c_sle_f0_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_sle_f0.ISNumTextChanging

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
        End If

    End Sub
    ''' <summary>
    ''' A new F0 changes the SLE Ss whenever a soil category is selected.
    ''' </summary>
    Private Sub c_sle_f0_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_sle_f0.ISNumTextChanged

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        'assegnamento campo solo se modificato
        m_sle_f0 = c_sle_f0.NumValore

        'impostazione campi form
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub
    Private Sub c_sle_tc_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_sle_tc.ISNumTextChanging

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
        End If

    End Sub
    Private Sub c_sle_tc_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_sle_tc.ISNumTextChanged

        'gestione evento solo se segnalato
        If m_eventoff Then Exit Sub

        'assegnamento campo solo se modificato
        m_sle_tc = c_sle_tc.NumValore

        'impostazione campi form
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    'bottoni per importazione dei dati in ingresso
    Private Sub c_imp_altelin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_imp_altelin.Click

        'importa da prinera
        CtrImportaAltelin()

    End Sub
    Private Sub c_imp_spe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_imp_spe.Click

        'importa esternamente la ricerca della località
        CtrImportaLocalita()

    End Sub

    'bottoni form
    Private Sub c_bt_ok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_bt_ok.Click

        'gestione dialog result
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub
    Private Sub c_bt_ann_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_bt_ann.Click

        'gestione dialog result
        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

#End Region

End Class
