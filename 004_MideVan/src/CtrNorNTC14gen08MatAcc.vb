' Provides a Windows Forms user control that shows and edits a NorNTC14gen08.DatiAcc object: its
' class, names, profile type, characteristic strengths, gamma coefficients, elastic constants and
' volume weight. Control flows one way in and one way out. AccDati or AccAggiorna push the object
' into the child controls through CtrAggiorna, and user edits go through per-field
' Changing/Changed handlers that write back into m_acc, raise ISDatoCambiato and then refresh. The
' shared flag m_eventoff is raised around every programmatic refresh so that values written into
' child controls do not re-enter those handlers. CtrImposta must configure the lists and
' quantities once before any refresh.
Imports MideVan.NorNTC14gen08
Imports MideVan.UMis

''' <summary>
''' Marks ISDatoCambiato as the default event, the one the forms designer wires up when the control
''' is double-clicked.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC14gen08MatAcc

#Region "Proprieta'"
    ''' <summary>
    ''' Il controllo e' utilizzato per modificare il DatiAcciaio in oggetto
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property AccDati() As NorNTC14gen08.DatiAcc
        Get
            ' Returns the stored object itself, so edits made through the control show up in what
            ' this getter returns.
            Return m_acc
        End Get
        Set(ByVal value As NorNTC14gen08.DatiAcc)
            m_acc = value
            ' visualizza l'acciaio
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
    ''' <summary>
    ''' Guard flag checked at the top of every data handler. It is True during construction and
    ''' every refresh, and False while the user is editing.
    ''' </summary>
    Private m_eventoff As Boolean    ' per bloccare le chiamate a cascata
    ''' <summary>
    ''' Object being edited; created empty in the constructor so CtrAggiorna always has data to read
    ''' before a caller sets AccDati.
    ''' </summary>
    Private m_acc As NorNTC14gen08.DatiAcc
#End Region

#Region "Eventi esposti"
    '----------------------- EVENTI --------------------------
    ''' <summary>
    ''' Si verifica quando l'utente modifica uno qualunque dei dati dell'acciaio
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)
#End Region

#Region "Metodi pubblici"
    '----------------------- COSTRUTTORE --------------------------
    Public Sub New()
        ' Raised before InitializeComponent so that any change events fired while the designer
        ' code builds the child controls are ignored.
        m_eventoff = True
        ' chiamata richiesta da Progettazione Windows Form
        InitializeComponent()
        m_acc = New NorNTC14gen08.DatiAcc
        ' Must run after InitializeComponent, because it fills lists and configures child controls
        ' that only exist once the designer code has run.
        CtrImposta()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Aggiorna i valori nel controllo
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AccAggiorna()
        ' Public entry for callers that changed the object outside the control; it only redraws
        ' and never raises ISDatoCambiato.
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub
#End Region

#Region "Metodi"
    '----------------------- COMPORTAMENTO CONTROLLO --------------------------
    ''' <summary>
    ''' Imposta il comportamento del controllo. Va chiamato una volta sola 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrImposta()
        Dim vaces() As NorNTC14gen08.ClasseAcc
        ' The combo items are added in the enum's declaration order, so item index N matches
        ' vaces(N). CtrAggiorna and c_cla_SelectedIndexChanged rebuild the same array to map
        ' between index and value, so all three must keep using GetValues.
        vaces = CType([Enum].GetValues(GetType(NorNTC14gen08.ClasseAcc)), NorNTC14gen08.ClasseAcc())
        Dim nc As Integer

        ' classi acciaio
        c_cla.BeginUpdate()
        c_cla.Items.Clear()
        For nc = 0 To vaces.Length - 1
            c_cla.Items.Add(NorNTC14gen08.AccNome(vaces(nc)))
        Next
        ' Selects the first class as a placeholder; the CtrAggiorna call at the end replaces it
        ' with the index of m_acc.Classe.
        c_cla.SelectedIndex = 0
        c_cla.EndUpdate()

        ' Tipo profilo
        c_tp.BeginUpdate()
        c_tp.Items.Clear()
        ' Item order matters: index 0 is read as SezioneAperta and index 1 as SezioneCava by both
        ' CtrAggiorna and c_tp_SelectedIndexChanged.
        c_tp.Items.Add("Profili a sezione aperta")
        c_tp.Items.Add("Profili a sezione cava")
        c_tp.EndUpdate()

        '' resistenze caratteristiche
        c_fyk0.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        c_fyk0.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_fyk0.NumOpzioni.OrdinePredefinito = -1
        c_fyk1.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        c_fyk1.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_fyk1.NumOpzioni.OrdinePredefinito = -1

        c_ftk0.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        c_ftk0.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_ftk0.NumOpzioni.OrdinePredefinito = -1
        c_ftk1.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        c_ftk1.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_ftk1.NumOpzioni.OrdinePredefinito = -1

        ' Opens with the first gamma box ticked; the refresh at the end of this method then
        ' computes the design strengths with GammaM0.
        c_ugm0.Checked = True
        c_ugm1.Checked = False
        c_ugm2.Checked = False
        c_ugm3.Checked = False
        ' The gamma coefficients are dimensionless and not rounded, so values such as 1.05 are
        ' shown as entered.
        c_gm0.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        c_gm0.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_gm1.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        c_gm1.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_gm2.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        c_gm2.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_gm3.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        c_gm3.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno

        '' resistenze di progetto
        c_fyd0.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        c_fyd0.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_fyd0.NumOpzioni.OrdinePredefinito = -1
        c_fyd1.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        c_fyd1.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_fyd1.NumOpzioni.OrdinePredefinito = -1

        c_ftd0.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        c_ftd0.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_ftd0.NumOpzioni.OrdinePredefinito = -1
        c_ftd1.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        c_ftd1.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_ftd1.NumOpzioni.OrdinePredefinito = -1

        ' Elastic modulus and G are pressures, while Nu gets a dimensionless quantity with no
        ' rounding.
        c_es.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        c_es.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_es.NumOpzioni.OrdinePredefinito = -1
        c_nu.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        c_nu.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_gs.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        c_gs.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_gs.NumOpzioni.OrdinePredefinito = -1

        ' Volume weight uses its own dimension and a different default order from the pressure
        ' fields.
        c_pv.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.PesoDiVolume, UMis.TipoDimensione.Diretta, 1)
        c_pv.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_pv.NumOpzioni.OrdinePredefinito = -2

        ' aggiorna la situazione attuale
        CtrAggiorna()
    End Sub

    ''' <summary>
    ''' Esegue l'allineamento dei valori nel controllo rispetto all'acciaio in memoria
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrAggiorna()
        Dim vaces() As NorNTC14gen08.ClasseAcc
        Dim na As Integer
        Dim gmsel As NorNTC14gen08.TipoGammaAcc
        Dim fydp, ftdp As Double

        ' Rebuilt on each refresh so the index lookup follows the same order used to fill c_cla.
        vaces = CType([Enum].GetValues(GetType(NorNTC14gen08.ClasseAcc)), NorNTC14gen08.ClasseAcc())
        ' If Classe is not among the enum values, IndexOf gives -1 and the combo is left with no
        ' selection.
        na = Array.IndexOf(vaces, m_acc.Classe)
        c_cla.SelectedIndex = na
        c_nom.Text = m_acc.Nome
        c_nno.Text = m_acc.NomeNorma
        ' Any profile type other than the two listed clears the selection instead of showing a
        ' wrong entry.
        Select Case m_acc.TipoProfilo
            Case NorNTC14gen08.TipoProfiloAcc.SezioneAperta
                c_tp.SelectedIndex = 0
            Case NorNTC14gen08.TipoProfiloAcc.SezioneCava
                c_tp.SelectedIndex = 1
            Case Else
                c_tp.SelectedIndex = -1
        End Select

        ' The default indexer of DatiAcc, keyed by thickness range, feeds the two fyk fields; Ftk
        ' is read with the same two ranges.
        c_fyk0.NumValore = m_acc(NorNTC14gen08.SpessoreProfiloAcc.Da0a40mm)
        c_fyk1.NumValore = m_acc(NorNTC14gen08.SpessoreProfiloAcc.Da40a80mm)
        c_ftk0.NumValore = m_acc.Ftk(NorNTC14gen08.SpessoreProfiloAcc.Da0a40mm)
        c_ftk1.NumValore = m_acc.Ftk(NorNTC14gen08.SpessoreProfiloAcc.Da40a80mm)

        ' The four coefficients are all shown no matter which one is currently selected for the
        ' design strengths.
        c_gm0.NumValore = m_acc.GammaM0
        c_gm1.NumValore = m_acc.GammaM1
        c_gm2.NumValore = m_acc.GammaM2
        c_gm3.NumValore = m_acc.GammaM3

        '' coefficiente sicurezza attualmente utilizzato
        gmsel = NorNTC14gen08.TipoGammaAcc.Nessuno
        ' The selected gamma is UI state only, not stored in m_acc: the first ticked box wins, and
        ' with none ticked gmsel stays Nessuno.
        If c_ugm0.Checked Then
            gmsel = NorNTC14gen08.TipoGammaAcc.GammaM0
        ElseIf c_ugm1.Checked Then
            gmsel = NorNTC14gen08.TipoGammaAcc.GammaM1
        ElseIf c_ugm2.Checked Then
            gmsel = NorNTC14gen08.TipoGammaAcc.GammaM2
        ElseIf c_ugm3.Checked Then
            gmsel = NorNTC14gen08.TipoGammaAcc.GammaM3
        End If

        ' With no gamma selected the design strengths cannot be computed, so all four fields are
        ' zeroed and disabled.
        If gmsel = NorNTC14gen08.TipoGammaAcc.Nessuno Then
            c_fyd0.NumValore = 0
            c_fyd0.Enabled = False
            c_fyd1.NumValore = 0
            c_fyd1.Enabled = False
            c_ftd0.NumValore = 0
            c_ftd0.Enabled = False
            c_ftd1.NumValore = 0
            c_ftd1.Enabled = False
        Else
            ' Each design strength is asked of DatiAcc for its thickness range and the chosen
            ' gamma; a result of zero or less is shown as 0 in a disabled field. For example, if
            ' Fyd for Da40a80mm returns 0, c_fyd1 shows 0 and greyed out while c_fyd0 can stay
            ' enabled.
            fydp = m_acc.Fyd(NorNTC14gen08.SpessoreProfiloAcc.Da0a40mm, gmsel)
            If fydp <= 0 Then
                c_fyd0.NumValore = 0
                c_fyd0.Enabled = False
            Else
                c_fyd0.NumValore = fydp
                c_fyd0.Enabled = True
            End If

            fydp = m_acc.Fyd(NorNTC14gen08.SpessoreProfiloAcc.Da40a80mm, gmsel)
            If fydp <= 0 Then
                c_fyd1.NumValore = 0
                c_fyd1.Enabled = False
            Else
                c_fyd1.NumValore = fydp
                c_fyd1.Enabled = True
            End If

            ftdp = m_acc.Ftd(NorNTC14gen08.SpessoreProfiloAcc.Da0a40mm, gmsel)
            If ftdp <= 0 Then
                c_ftd0.NumValore = 0
                c_ftd0.Enabled = False
            Else
                c_ftd0.NumValore = ftdp
                c_ftd0.Enabled = True
            End If

            ftdp = m_acc.Ftd(NorNTC14gen08.SpessoreProfiloAcc.Da40a80mm, gmsel)
            If ftdp <= 0 Then
                c_ftd1.NumValore = 0
                c_ftd1.Enabled = False
            Else
                c_ftd1.NumValore = ftdp
                c_ftd1.Enabled = True
            End If
        End If

        ' These four are shown for every class; only G is locked below, while E, Nu and volume
        ' weight remain editable.
        c_es.NumValore = m_acc.E
        c_nu.NumValore = m_acc.Nu
        c_gs.NumValore = m_acc.G
        c_pv.NumValore = m_acc.PesoVol

        '' qualcosa e' in sola lettura?
        c_nom.ReadOnly = (m_acc.Classe <> NorNTC14gen08.ClasseAcc.Personalizzato)
        ' Together with the name box just above, these edits are allowed only for the
        ' Personalizzato class; for any other class the name, standard name, profile type and
        ' characteristic strengths are locked.
        c_nno.ReadOnly = (m_acc.Classe <> NorNTC14gen08.ClasseAcc.Personalizzato)
        c_tp.Enabled = (m_acc.Classe = NorNTC14gen08.ClasseAcc.Personalizzato)
        c_fyk0.NumReadOnly = (m_acc.Classe <> NorNTC14gen08.ClasseAcc.Personalizzato)
        c_fyk1.NumReadOnly = (m_acc.Classe <> NorNTC14gen08.ClasseAcc.Personalizzato)
        c_ftk0.NumReadOnly = (m_acc.Classe <> NorNTC14gen08.ClasseAcc.Personalizzato)
        c_ftk1.NumReadOnly = (m_acc.Classe <> NorNTC14gen08.ClasseAcc.Personalizzato)

        ' Derived values are display-only in every class; G is locked too, so it is only ever
        ' shown from m_acc.G.
        c_fyd0.NumReadOnly = True
        c_ftd0.NumReadOnly = True
        c_fyd1.NumReadOnly = True
        c_ftd1.NumReadOnly = True
        c_gs.NumReadOnly = True
    End Sub

    ''' <summary>
    ''' Provvede ad innescare l'evento ISDatoCambiato
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SegnalaDatoCambiato()
        ' Raises ISDatoCambiato by hand, calling each subscriber in the invocation list with this
        ' control as sender.
        Dim delfun As ISDatoCambiatoEventHandler
        ' ISDatoCambiatoEvent is the backing delegate Visual Basic creates for the event; it is
        ' Nothing while nobody has subscribed, and then nothing is raised.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        Dim mydel As System.Delegate
        For Each mydel In ISDatoCambiatoEvent.GetInvocationList
            delfun = DirectCast(mydel, ISDatoCambiatoEventHandler)
            delfun.Invoke(Me, EventArgs.Empty)
        Next
    End Sub
#End Region

#Region "Eventi dei controlli"
    '----------------------- CLASSE --------------------
    Private Sub c_cla_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cla.SelectedIndexChanged
        ' Every data handler begins with this check, so changes made by CtrAggiorna or the
        ' constructor never write back into m_acc.
        If m_eventoff Then Exit Sub
        Dim vaces() As NorNTC14gen08.ClasseAcc
        vaces = CType([Enum].GetValues(GetType(NorNTC14gen08.ClasseAcc)), NorNTC14gen08.ClasseAcc())
        ' se c'e' un cambiamento ... aggiorna il valore dei dati
        If Not m_acc.Classe = vaces(c_cla.SelectedIndex) Then
            m_acc.Classe = vaces(c_cla.SelectedIndex)
            SegnalaDatoCambiato()
        End If
        ' The refresh runs in every case, because changing the class switches which fields are
        ' read-only and shows whatever DatiAcc now reports.
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    '----------------- DESCRIZIONE ----------------
    Private Sub c_nom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_nom.TextChanged
        ' Name edits are stored only for the Personalizzato class and only when the text differs
        ' from the stored name. The refresh that follows rewrites the box from m_acc, so for any
        ' other class the stored name is shown again.
        If m_eventoff Then Exit Sub
        ' se c'e' un cambiamento ... aggiorna il valore dei dati
        If m_acc.Classe = NorNTC14gen08.ClasseAcc.Personalizzato _
            AndAlso Not m_acc.Nome = c_nom.Text Then
            m_acc.Nome = c_nom.Text
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_nno_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_nno.TextChanged
        ' Same pattern as the name box, applied to the standard name.
        If m_eventoff Then Exit Sub
        ' se c'e' un cambiamento ... aggiorna il valore dei dati
        If m_acc.Classe = NorNTC14gen08.ClasseAcc.Personalizzato _
            AndAlso Not m_acc.NomeNorma = c_nno.Text Then
            m_acc.NomeNorma = c_nno.Text
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_tp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tp.SelectedIndexChanged
        ' For the Personalizzato class the profile type is set from the index, and an index
        ' outside 0 and 1 leaves it unchanged.
        If m_eventoff Then Exit Sub
        ' se c'e' un cambiamento ... aggiorna il valore dei dati
        If m_acc.Classe = NorNTC14gen08.ClasseAcc.Personalizzato Then
            Select Case c_tp.SelectedIndex
                Case 0 : m_acc.TipoProfilo = NorNTC14gen08.TipoProfiloAcc.SezioneAperta
                Case 1 : m_acc.TipoProfilo = NorNTC14gen08.TipoProfiloAcc.SezioneCava
            End Select
            ' Raised whenever the class is Personalizzato, without comparing the old and new
            ' profile type, unlike the other handlers.
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_fyk0_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fyk0.ISNumTextChanging
        ' Vetoes the edit before it is applied: any value of zero or less is refused through
        ' ConsentiModifica, so the Changed handler never sees it. For example, 0 or -235 is
        ' rejected, while 235 passes.
        If m_eventoff Then Exit Sub
        ' la resistenza e' positiva ...... 
        If e.ValoreNuovo <= 0.0# Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Runs after the number control accepted the value; it stores it in the 0 to 40 mm slot of the
    ''' default indexer and refreshes so the design strengths follow.
    ''' </summary>
    Private Sub c_fyk0_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_fyk0.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' The equality test keeps a refresh-induced or unchanged value from raising
        ' ISDatoCambiato.
        If Not (m_acc(NorNTC14gen08.SpessoreProfiloAcc.Da0a40mm) = c_fyk0.NumValore) Then
            m_acc(NorNTC14gen08.SpessoreProfiloAcc.Da0a40mm) = c_fyk0.NumValore
            SegnalaDatoCambiato()
        End If
        ' The refresh is needed even when nothing changed, because Fyd for this range is
        ' recomputed from the stored value.
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Same positive-only check for the 40 to 80 mm yield value.
    ''' </summary>
    Private Sub c_fyk1_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fyk1.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' la resistenza e' positiva ...... 
        If e.ValoreNuovo <= 0.0# Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Stores into the 40 to 80 mm slot of the default indexer; otherwise identical to the 0 to 40
    ''' mm handler.
    ''' </summary>
    Private Sub c_fyk1_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_fyk1.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If Not (m_acc(NorNTC14gen08.SpessoreProfiloAcc.Da40a80mm) = c_fyk1.NumValore) Then
            m_acc(NorNTC14gen08.SpessoreProfiloAcc.Da40a80mm) = c_fyk1.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Tensile strengths are also refused at zero or below.
    ''' </summary>
    Private Sub c_ftk0_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_ftk0.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' la resistenza e' positiva ...... 
        If e.ValoreNuovo <= 0.0# Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Writes the 0 to 40 mm Ftk value and refreshes, so the matching Ftd field is recomputed.
    ''' </summary>
    Private Sub c_ftk0_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ftk0.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If Not (m_acc.Ftk(NorNTC14gen08.SpessoreProfiloAcc.Da0a40mm) = c_ftk0.NumValore) Then
            m_acc.Ftk(NorNTC14gen08.SpessoreProfiloAcc.Da0a40mm) = c_ftk0.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Positive-only check for the 40 to 80 mm tensile value.
    ''' </summary>
    Private Sub c_ftk1_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_ftk1.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' la resistenza e' positiva ...... 
        If e.ValoreNuovo <= 0.0# Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Writes the 40 to 80 mm Ftk value; the refresh updates c_ftd1.
    ''' </summary>
    Private Sub c_ftk1_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ftk1.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If Not (m_acc.Ftk(NorNTC14gen08.SpessoreProfiloAcc.Da40a80mm) = c_ftk1.NumValore) Then
            m_acc.Ftk(NorNTC14gen08.SpessoreProfiloAcc.Da40a80mm) = c_ftk1.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    '----------------- COEFF GAMMA M ----------------
    Private Sub c_labgm0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_labgm0.Click
        ' Clicking the label ticks its box. The check avoids setting a box that is already ticked,
        ' so CheckedChanged only runs on a real change.
        If Not c_ugm0.Checked Then c_ugm0.Checked = True
    End Sub

    Private Sub c_labgm1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_labgm1.Click
        If Not c_ugm1.Checked Then c_ugm1.Checked = True
    End Sub

    Private Sub c_labgm2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_labgm2.Click
        If Not c_ugm2.Checked Then c_ugm2.Checked = True
    End Sub

    Private Sub c_labgm3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_labgm3.Click
        If Not c_ugm3.Checked Then c_ugm3.Checked = True
    End Sub

    ''' <summary>
    ''' Makes the four gamma boxes behave as one exclusive choice; none of it touches m_acc, so no
    ''' ISDatoCambiato is raised.
    ''' </summary>
    Private Sub c_ugm0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ugm0.CheckedChanged
        If m_eventoff Then Exit Sub
        ' Only the box becoming ticked does the work. Unticking the others from here re-enters
        ' their handlers while m_eventoff is False, but they find Checked False and do nothing.
        If c_ugm0.Checked Then
            c_ugm1.Checked = False
            c_ugm2.Checked = False
            c_ugm3.Checked = False
            ' Refresh so the design strengths are recomputed with the newly chosen coefficient.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End If
    End Sub

    ''' <summary>
    ''' Same exclusive selection for GammaM1.
    ''' </summary>
    Private Sub c_ugm1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ugm1.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_ugm1.Checked Then
            c_ugm0.Checked = False
            c_ugm2.Checked = False
            c_ugm3.Checked = False
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End If
    End Sub
    ''' <summary>
    ''' Same exclusive selection for GammaM2.
    ''' </summary>
    Private Sub c_ugm2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ugm2.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_ugm2.Checked Then
            c_ugm0.Checked = False
            c_ugm1.Checked = False
            c_ugm3.Checked = False
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End If
    End Sub

    ''' <summary>
    ''' Same exclusive selection for GammaM3.
    ''' </summary>
    Private Sub c_ugm3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ugm3.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_ugm3.Checked Then
            c_ugm0.Checked = False
            c_ugm1.Checked = False
            c_ugm2.Checked = False
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End If
    End Sub

    ''' <summary>
    ''' Coefficients below 1 are refused, so 0.95 is rejected while 1.0 and 1.05 are accepted.
    ''' </summary>
    Private Sub c_gm0_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_gm0.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' il coefficiente non e' minore di 1
        If e.ValoreNuovo < 1.0# Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Stores GammaM0 and refreshes; if this coefficient is the one selected, the design strengths
    ''' change with it.
    ''' </summary>
    Private Sub c_gm0_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gm0.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' Direct comparison of doubles: a value that differs by any amount counts as a change and
        ' raises the event.
        If Not m_acc.GammaM0 = c_gm0.NumValore Then
            m_acc.GammaM0 = c_gm0.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Lower bound of 1 for GammaM1.
    ''' </summary>
    Private Sub c_gm1_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_gm1.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' il coefficiente non e' minore di 1
        If e.ValoreNuovo < 1.0# Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Stores GammaM1; the refresh redraws the design strengths whether or not this coefficient is
    ''' the one selected.
    ''' </summary>
    Private Sub c_gm1_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gm1.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If Not m_acc.GammaM1 = c_gm1.NumValore Then
            m_acc.GammaM1 = c_gm1.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Lower bound of 1 for GammaM2.
    ''' </summary>
    Private Sub c_gm2_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_gm2.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' il coefficiente non e' minore di 1
        If e.ValoreNuovo < 1.0# Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Stores GammaM2 and refreshes.
    ''' </summary>
    Private Sub c_gm2_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gm2.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If Not m_acc.GammaM2 = c_gm2.NumValore Then
            m_acc.GammaM2 = c_gm2.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Lower bound of 1 for GammaM3.
    ''' </summary>
    Private Sub c_gm3_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_gm3.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' il coefficiente non e' minore di 1
        If e.ValoreNuovo < 1.0# Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Stores GammaM3 and refreshes.
    ''' </summary>
    Private Sub c_gm3_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gm3.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If Not m_acc.GammaM3 = c_gm3.NumValore Then
            m_acc.GammaM3 = c_gm3.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    '----------------- MODULO ELASTICO ----------------
    Private Sub c_es_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_es.ISNumTextChanging
        ' The elastic modulus must be strictly positive; zero is refused.
        If m_eventoff Then Exit Sub
        ' il modulo e' positivo
        If e.ValoreNuovo <= 0.0# Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Stores E, and the refresh then shows whatever DatiAcc reports for G, which is display-only.
    ''' </summary>
    Private Sub c_es_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_es.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If Not m_acc.E = c_es.NumValore Then
            m_acc.E = c_es.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_nu_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_nu.ISNumTextChanging
        ' Both ends are allowed: 0 and 0.5 are accepted, while -0.1 or 0.6 is refused.
        If m_eventoff Then Exit Sub
        ' il coefficiente e' compreso tra 0 e 0.5
        If e.ValoreNuovo < 0.0# OrElse e.ValoreNuovo > 0.5 Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Stores Nu, and the refresh shows G as DatiAcc now reports it.
    ''' </summary>
    Private Sub c_nu_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_nu.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If Not m_acc.Nu = c_nu.NumValore Then
            m_acc.Nu = c_nu.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    '----------------- PESO VOLUME -------------------
    Private Sub c_pv_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_pv.ISNumTextChanging
        ' Volume weight must be strictly positive.
        If m_eventoff Then Exit Sub
        ' il peso e' positivo
        If e.ValoreNuovo <= 0.0# Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Stores the volume weight, raises the event on a real change and refreshes, as the other
    ''' numeric fields do.
    ''' </summary>
    Private Sub c_pv_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_pv.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If Not m_acc.PesoVol = c_pv.NumValore Then
            m_acc.PesoVol = c_pv.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub
#End Region

End Class
