' Keeps a NorNTC17gen18.DatiAcc object (m_acc) and a set of child controls in step, in both
' directions. CtrAggiorna copies every value from m_acc into the controls and decides which ones
' are editable. Each edit runs in two steps. An ISNumTextChanging handler can veto the typed
' value. A changed handler then writes the value into m_acc, raises ISDatoCambiato only if the
' stored value really differs, and redraws through CtrAggiorna. The shared flag m_eventoff is set
' to True around every refresh done by code, so handlers ignore the change events that the refresh
' itself fires. Any new code that writes to the controls must be wrapped the same way.
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Partial Public Class CtrNorNTC17gen18MatAcc
    ''' <summary>
    ''' Raised through SegnalaDatoCambiato, and only after a user edit has changed m_acc; the
    ''' AccDati setter and AccAggiorna never raise it.
    ''' </summary>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' While True, every change handler returns at once. It starts True because InitializeComponent
    ''' and CtrImposta fire control events before m_acc exists, and the handlers read m_acc.
    ''' </summary>
    Private m_eventoff As Boolean = True

    Public Sub New()
        InitializeComponent()

        ' Must be created before CtrImposta, because CtrImposta ends by calling CtrAggiorna, which
        ' reads m_acc's members.
        m_acc = New NorNTC17gen18.DatiAcc()
        CtrImposta()

        ' From here on, user edits are allowed to reach m_acc.
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' The handlers change this object's members in place; only AccDati's setter replaces it.
    ''' </summary>
    Private m_acc As NorNTC17gen18.DatiAcc
    ''' <summary>
    ''' Kept out of the Properties window and out of designer-generated code, so the object is
    ''' supplied only at run time.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property AccDati() As NorNTC17gen18.DatiAcc
        Get
            Return m_acc
        End Get
        Set(ByVal Value As NorNTC17gen18.DatiAcc)
            ' Value must not be Nothing, because CtrAggiorna reads its members at once. Loading
            ' new data is not an edit, so no ISDatoCambiato is raised.
            m_acc = Value

            ' Keeps the control events fired by CtrAggiorna's writes from flowing back into m_acc.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Call this after m_acc has been changed from outside, for example through the object returned
    ''' by AccDati, so the controls show its current values. Like the setter, it raises no event.
    ''' </summary>
    Public Sub AccAggiorna()
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' One-time setup called only from the constructor, while m_eventoff is still True: it fills
    ''' the two lists, sets the unit and rounding options of every numeric field, then shows m_acc.
    ''' </summary>
    Private Sub CtrImposta()
        Dim classi() As NorNTC17gen18.ClasseAcc

        ' The list follows the enum's declaration order. CtrAggiorna and
        ' c_cla_SelectedIndexChanged rebuild the same array, so list index i always stands for
        ' classi(i); adding or reordering items here would break that mapping.
        classi = CType( _
             System.Enum.GetValues(GetType(NorNTC17gen18.ClasseAcc)), _
             NorNTC17gen18.ClasseAcc())

        c_cla.BeginUpdate()
        c_cla.Items.Clear()
        Dim i As Integer
        For i = 0 To classi.Length - 1
            c_cla.Items.Add(NorNTC17gen18.AccNome(classi(i)))
        Next
        ' This is only a starting selection; CtrAggiorna at the end replaces it with the position
        ' of m_acc.Classe.
        c_cla.SelectedIndex = 0
        c_cla.EndUpdate()

        c_tp.BeginUpdate()
        c_tp.Items.Clear()
        ' Index 0 stands for SezioneAperta and index 1 for SezioneCava, both in CtrAggiorna and in
        ' c_tp_SelectedIndexChanged, so these two lines must keep this order.
        c_tp.Items.Add("Profili a sezione aperta")
        c_tp.Items.Add("Profili a sezione cava")
        c_tp.EndUpdate()

        ' The Pressione fields (characteristic values, design values, c_es and c_gs) all share
        ' these settings: the unit's default rounding and OrdinePredefinito -1.
        c_fyk0.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        c_fyk0.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_fyk0.NumOpzioni.OrdinePredefinito = -1

        c_fyk1.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        c_fyk1.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_fyk1.NumOpzioni.OrdinePredefinito = -1

        c_ftk0.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        c_ftk0.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_ftk0.NumOpzioni.OrdinePredefinito = -1

        c_ftk1.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        c_ftk1.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_ftk1.NumOpzioni.OrdinePredefinito = -1

        ' The tick state of these boxes is not stored in m_acc. Starting with the first box ticked
        ' means the first display computes fyd and Ftd with GammaM0, and the choice stays as it is
        ' when AccDati is replaced.
        c_ugm0.Checked = True
        c_ugm1.Checked = False
        c_ugm2.Checked = False
        c_ugm3.Checked = False
        ' The gamma factors have no dimension and are shown without rounding, so a value such as
        ' 1.05 is not cut short.
        c_gm0.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        c_gm0.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_gm1.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        c_gm1.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_gm2.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        c_gm2.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_gm3.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        c_gm3.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno

        c_fyd0.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        c_fyd0.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_fyd0.NumOpzioni.OrdinePredefinito = -1

        c_fyd1.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        c_fyd1.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_fyd1.NumOpzioni.OrdinePredefinito = -1

        c_ftd0.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        c_ftd0.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_ftd0.NumOpzioni.OrdinePredefinito = -1

        c_ftd1.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        c_ftd1.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_ftd1.NumOpzioni.OrdinePredefinito = -1

        c_es.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        c_es.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_es.NumOpzioni.OrdinePredefinito = -1
        c_nu.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        c_nu.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_gs.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        c_gs.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_gs.NumOpzioni.OrdinePredefinito = -1

        ' c_pv is the only PesoDiVolume field, and it uses OrdinePredefinito -2 instead of -1.
        c_pv.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.PesoDiVolume, UMis.TipoDimensione.Diretta, 1.0R)
        c_pv.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_pv.NumOpzioni.OrdinePredefinito = -2

        CtrAggiorna()
    End Sub

    ''' <summary>
    ''' One-way copy from m_acc into the controls, plus the editable and read-only states. Callers
    ''' must set m_eventoff to True around it; otherwise each assignment would fire a handler that
    ''' writes back into m_acc and calls CtrAggiorna again.
    ''' </summary>
    Private Sub CtrAggiorna()
        Dim i As Integer
        Dim classi() As NorNTC17gen18.ClasseAcc
        classi = CType( _
             System.Enum.GetValues(GetType(NorNTC17gen18.ClasseAcc)), _
             NorNTC17gen18.ClasseAcc())
        ' IndexOf returns -1 when Classe is not among the enum's values, and setting SelectedIndex
        ' to -1 leaves c_cla with no selection.
        i = Array.IndexOf(classi, m_acc.Classe)

        c_cla.SelectedIndex = i
        c_nom.Text = m_acc.Nome
        c_nno.Text = m_acc.NomeNorma
        ' Any other value of TipoProfilo leaves c_tp with no selection.
        Select Case m_acc.TipoProfilo
            Case NorNTC17gen18.TipoProfiloAcc.SezioneAperta
                c_tp.SelectedIndex = 0
            Case NorNTC17gen18.TipoProfiloAcc.SezioneCava
                c_tp.SelectedIndex = 1
            Case Else
                c_tp.SelectedIndex = -1
        End Select

        c_fyk0.NumValore = m_acc.fyk(NorNTC17gen18.SpessoreProfiloAcc.Da0a40mm)
        c_fyk1.NumValore = m_acc.fyk(NorNTC17gen18.SpessoreProfiloAcc.Da40a80mm)

        c_ftk0.NumValore = m_acc.Ftk(NorNTC17gen18.SpessoreProfiloAcc.Da0a40mm)
        c_ftk1.NumValore = m_acc.Ftk(NorNTC17gen18.SpessoreProfiloAcc.Da40a80mm)

        c_gm0.NumValore = m_acc.GammaM0
        c_gm1.NumValore = m_acc.GammaM1
        c_gm2.NumValore = m_acc.GammaM2
        c_gm3.NumValore = m_acc.GammaM3

        ' The gamma comes from the check boxes, not from m_acc. Boxes are tested in order 0 to 3
        ' and the first ticked one wins; if none is ticked, gm stays Nessuno.
        Dim gm As NorNTC17gen18.TipoGammaAcc
        gm = NorNTC17gen18.TipoGammaAcc.Nessuno
        If c_ugm0.Checked Then
            gm = NorNTC17gen18.TipoGammaAcc.GammaM0
        ElseIf c_ugm1.Checked Then
            gm = NorNTC17gen18.TipoGammaAcc.GammaM1
        ElseIf c_ugm2.Checked Then
            gm = NorNTC17gen18.TipoGammaAcc.GammaM2
        ElseIf c_ugm3.Checked Then
            gm = NorNTC17gen18.TipoGammaAcc.GammaM3
        End If

        ' With no gamma chosen, all four design fields show 0 and are disabled.
        If gm = NorNTC17gen18.TipoGammaAcc.Nessuno Then
            c_fyd0.NumValore = 0.0R
            c_fyd0.Enabled = False
            c_fyd1.NumValore = 0.0R
            c_fyd1.Enabled = False
            c_ftd0.NumValore = 0.0R
            c_ftd0.Enabled = False
            c_ftd1.NumValore = 0.0R
            c_ftd1.Enabled = False
        Else
            ' Each design value is asked from m_acc for one thickness band and the chosen gamma. A
            ' result of zero or less is shown as 0 with the field disabled. For example, if fyd
            ' for Da40a80mm returns 0, c_fyd1 is greyed out at 0 while c_fyd0 can still show its
            ' own value.
            Dim val As Double
            val = m_acc.fyd(NorNTC17gen18.SpessoreProfiloAcc.Da0a40mm, gm)
            If val <= 0.0R Then
                c_fyd0.NumValore = 0.0R
                c_fyd0.Enabled = False
            Else
                c_fyd0.NumValore = val
                c_fyd0.Enabled = True
            End If
            val = m_acc.fyd(NorNTC17gen18.SpessoreProfiloAcc.Da40a80mm, gm)
            If val <= 0.0R Then
                c_fyd1.NumValore = 0.0R
                c_fyd1.Enabled = False
            Else
                c_fyd1.NumValore = val
                c_fyd1.Enabled = True
            End If
            val = m_acc.Ftd(NorNTC17gen18.SpessoreProfiloAcc.Da0a40mm, gm)
            If val <= 0.0R Then
                c_ftd0.NumValore = 0.0R
                c_ftd0.Enabled = False
            Else
                c_ftd0.NumValore = val
                c_ftd0.Enabled = True
            End If
            val = m_acc.Ftd(NorNTC17gen18.SpessoreProfiloAcc.Da40a80mm, gm)
            If val <= 0.0R Then
                c_ftd1.NumValore = 0.0R
                c_ftd1.Enabled = False
            Else
                c_ftd1.NumValore = val
                c_ftd1.Enabled = True
            End If
        End If

        ' c_gs is filled from m_acc.G, but it has no handlers and is made read-only below, so G is
        ' only shown here and never edited.
        c_es.NumValore = m_acc.E
        c_nu.NumValore = m_acc.Nu
        c_gs.NumValore = m_acc.G
        c_pv.NumValore = m_acc.PesoVol

        ' Name, norm name, profile type and the four characteristic strengths can be edited only
        ' for the Personalizzato class. The gamma fields, c_es, c_nu and c_pv are not locked here,
        ' so they stay editable for every class.
        c_nom.ReadOnly = (m_acc.Classe <> NorNTC17gen18.ClasseAcc.Personalizzato)
        c_nno.ReadOnly = (m_acc.Classe <> NorNTC17gen18.ClasseAcc.Personalizzato)
        c_tp.Enabled = (m_acc.Classe = NorNTC17gen18.ClasseAcc.Personalizzato)
        c_fyk0.NumReadOnly = (m_acc.Classe <> NorNTC17gen18.ClasseAcc.Personalizzato)
        c_fyk1.NumReadOnly = (m_acc.Classe <> NorNTC17gen18.ClasseAcc.Personalizzato)
        c_ftk0.NumReadOnly = (m_acc.Classe <> NorNTC17gen18.ClasseAcc.Personalizzato)
        c_ftk1.NumReadOnly = (m_acc.Classe <> NorNTC17gen18.ClasseAcc.Personalizzato)

        ' The design values are derived from the other data, so they are always read-only.
        c_fyd0.NumReadOnly = True
        c_ftd0.NumReadOnly = True
        c_fyd1.NumReadOnly = True
        c_ftd1.NumReadOnly = True
        c_gs.NumReadOnly = True


    End Sub

    ''' <summary>
    ''' Calls each subscriber of ISDatoCambiato in turn, with Me as sender, and returns at once when
    ''' there are none. ISDatoCambiatoEvent is the delegate that Visual Basic generates behind the
    ''' event. An exception thrown by one subscriber stops the calls to the rest.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        Dim v As ISDatoCambiatoEventHandler

        If ISDatoCambiatoEvent Is Nothing Then
            Return
        End If

        For Each v In ISDatoCambiatoEvent.GetInvocationList()
            v.Invoke(Me, EventArgs.Empty)
        Next
    End Sub

    ''' <summary>
    ''' Expects c_cla to have a valid selection, because SelectedIndex is used directly as an array
    ''' index. CtrAggiorna can set it to -1, but only while m_eventoff is True, so this handler
    ''' never sees that case from there.
    ''' </summary>
    Private Sub c_cla_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cla.SelectedIndexChanged
        If m_eventoff Then
            Return
        End If

        Dim classi() As NorNTC17gen18.ClasseAcc
        classi = CType( _
             System.Enum.GetValues(GetType(NorNTC17gen18.ClasseAcc)), _
             NorNTC17gen18.ClasseAcc())

        ' The event is raised only for a real change of class. Re-selecting the current class just
        ' redraws the control.
        If m_acc.Classe <> classi(c_cla.SelectedIndex) Then
            m_acc.Classe = classi(c_cla.SelectedIndex)
            SegnalaDatoCambiato()
        End If

        ' The redraw runs even when nothing changed, so the read-only states and every field
        ' always match the class that m_acc now reports.
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub


    ''' <summary>
    ''' TextChanged fires on every keystroke, so m_acc.Nome is updated and the event raised once per
    ''' character. For classes other than Personalizzato the text is not stored, and the redraw puts
    ''' m_acc.Nome back into the box.
    ''' </summary>
    Private Sub c_nom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_nom.TextChanged
        If m_eventoff Then
            Return
        End If

        If m_acc.Classe = NorNTC17gen18.ClasseAcc.Personalizzato Then
            If m_acc.Nome <> c_nom.Text Then
                m_acc.Nome = c_nom.Text
                SegnalaDatoCambiato()
            End If
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Works like c_nom_TextChanged, but for NomeNorma.
    ''' </summary>
    Private Sub c_nno_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_nno.TextChanged
        If m_eventoff Then
            Return
        End If

        If m_acc.Classe = NorNTC17gen18.ClasseAcc.Personalizzato Then
            If m_acc.NomeNorma <> c_nno.Text Then
                m_acc.NomeNorma = c_nno.Text
                SegnalaDatoCambiato()
            End If
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub


    ''' <summary>
    ''' Unlike the other handlers, this one raises ISDatoCambiato without comparing against the
    ''' stored type. If the index is -1, TipoProfilo is left unchanged but the event is still
    ''' raised.
    ''' </summary>
    Private Sub c_tp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tp.SelectedIndexChanged
        If m_eventoff Then
            Return
        End If

        If m_acc.Classe = NorNTC17gen18.ClasseAcc.Personalizzato Then
            Select Case c_tp.SelectedIndex
                Case 0
                    m_acc.TipoProfilo = NorNTC17gen18.TipoProfiloAcc.SezioneAperta
                Case 1
                    m_acc.TipoProfilo = NorNTC17gen18.TipoProfiloAcc.SezioneCava
            End Select
            SegnalaDatoCambiato()
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Veto step: setting ConsentiModifica to False rejects the typed value before it is accepted.
    ''' fyk must be above 0, so typing 0 or -235 is refused and m_acc is not touched.
    ''' </summary>
    Private Sub c_fyk0_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fyk0.ISNumTextChanging
        If m_eventoff Then
            Return
        End If

        If e.ValoreNuovo <= 0.0R Then
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' No class check is made here. For classes other than Personalizzato, edits are blocked by the
    ''' NumReadOnly flag that CtrAggiorna sets.
    ''' </summary>
    Private Sub c_fyk0_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_fyk0.ISNumTextChanged
        If m_eventoff Then
            Return
        End If

        If m_acc.fyk(NorNTC17gen18.SpessoreProfiloAcc.Da0a40mm) <> c_fyk0.NumValore Then
            m_acc.fyk(NorNTC17gen18.SpessoreProfiloAcc.Da0a40mm) = c_fyk0.NumValore
            SegnalaDatoCambiato()
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Applies the same positive-only rule to the Da40a80mm value of fyk.
    ''' </summary>
    Private Sub c_fyk1_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fyk1.ISNumTextChanging
        If m_eventoff Then
            Return
        End If

        If e.ValoreNuovo <= 0.0R Then
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' Stores fyk for Da40a80mm. The redraw then recomputes c_fyd1 from the new value.
    ''' </summary>
    Private Sub c_fyk1_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_fyk1.ISNumTextChanged
        If m_eventoff Then
            Return
        End If

        If m_acc.fyk(NorNTC17gen18.SpessoreProfiloAcc.Da40a80mm) <> c_fyk1.NumValore Then
            m_acc.fyk(NorNTC17gen18.SpessoreProfiloAcc.Da40a80mm) = c_fyk1.NumValore
            SegnalaDatoCambiato()
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Ftk must also be above 0; zero and negative values are refused.
    ''' </summary>
    Private Sub c_ftk0_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_ftk0.ISNumTextChanging
        If m_eventoff Then
            Return
        End If

        If e.ValoreNuovo <= 0.0R Then
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' Stores Ftk for Da0a40mm. The redraw recomputes c_ftd0.
    ''' </summary>
    Private Sub c_ftk0_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ftk0.ISNumTextChanged
        If m_eventoff Then
            Return
        End If

        If m_acc.Ftk(NorNTC17gen18.SpessoreProfiloAcc.Da0a40mm) <> c_ftk0.NumValore Then
            m_acc.Ftk(NorNTC17gen18.SpessoreProfiloAcc.Da0a40mm) = c_ftk0.NumValore
            SegnalaDatoCambiato()
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Applies the positive-only rule to the Da40a80mm value of Ftk.
    ''' </summary>
    Private Sub c_ftk1_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_ftk1.ISNumTextChanging
        If m_eventoff Then
            Return
        End If

        If e.ValoreNuovo <= 0.0R Then
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' Stores Ftk for Da40a80mm. The redraw recomputes c_ftd1.
    ''' </summary>
    Private Sub c_ftk1_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ftk1.ISNumTextChanged
        If m_eventoff Then
            Return
        End If

        If m_acc.Ftk(NorNTC17gen18.SpessoreProfiloAcc.Da40a80mm) <> c_ftk1.NumValore Then
            m_acc.Ftk(NorNTC17gen18.SpessoreProfiloAcc.Da40a80mm) = c_ftk1.NumValore
            SegnalaDatoCambiato()
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Clicking the label ticks its box. It only ever ticks, so clicking the label of a box that is
    ''' already ticked changes nothing and fires no event.
    ''' </summary>
    Private Sub c_labgm0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_labgm0.Click
        If c_ugm0.Checked = False Then
            c_ugm0.Checked = True
        End If
    End Sub
    Private Sub c_labgm1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_labgm1.Click
        If c_ugm1.Checked = False Then
            c_ugm1.Checked = True
        End If
    End Sub
    Private Sub c_labgm2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_labgm2.Click
        If c_ugm2.Checked = False Then
            c_ugm2.Checked = True
        End If
    End Sub
    Private Sub c_labgm3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_labgm3.Click
        If c_ugm3.Checked = False Then
            c_ugm3.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Makes the four boxes act as one radio group. m_eventoff is still False while the other boxes
    ''' are unticked, so each one fires its own CheckedChanged, which does nothing because that box
    ''' is now unticked. Unticking the current box directly leaves no box ticked and causes no
    ''' redraw, so the design fields keep their old values until the next refresh. Choosing a gamma
    ''' writes nothing to m_acc and raises no ISDatoCambiato.
    ''' </summary>
    Private Sub c_ugm0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ugm0.CheckedChanged
        If m_eventoff Then
            Return
        End If

        If c_ugm0.Checked Then
            c_ugm1.Checked = False
            c_ugm2.Checked = False
            c_ugm3.Checked = False

            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End If
    End Sub

    ''' <summary>
    ''' Same radio-group behaviour as c_ugm0_CheckedChanged, with GammaM1 selected.
    ''' </summary>
    Private Sub c_ugm1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ugm1.CheckedChanged
        If m_eventoff Then
            Return
        End If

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
    ''' Same radio-group behaviour, with GammaM2 selected.
    ''' </summary>
    Private Sub c_ugm2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ugm2.CheckedChanged
        If m_eventoff Then
            Return
        End If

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
    ''' Same radio-group behaviour, with GammaM3 selected.
    ''' </summary>
    Private Sub c_ugm3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ugm3.CheckedChanged
        If m_eventoff Then
            Return
        End If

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
    ''' A gamma factor must be at least 1, and 1.0 itself is allowed. For example, 0.95 is refused
    ''' and 1.05 is accepted.
    ''' </summary>
    Private Sub c_gm0_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_gm0.ISNumTextChanging
        If m_eventoff Then
            Return
        End If

        If e.ValoreNuovo < 1.0R Then
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' If GammaM0 is the gamma chosen by the boxes, the redraw updates the four design values to
    ''' the new factor.
    ''' </summary>
    Private Sub c_gm0_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gm0.ISNumTextChanged
        If m_eventoff Then
            Return
        End If

        If m_acc.GammaM0 <> c_gm0.NumValore Then
            m_acc.GammaM0 = c_gm0.NumValore
            SegnalaDatoCambiato()
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Applies the same lower limit of 1 to GammaM1.
    ''' </summary>
    Private Sub c_gm1_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_gm1.ISNumTextChanging
        If m_eventoff Then
            Return
        End If

        If e.ValoreNuovo < 1.0R Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_gm1_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gm1.ISNumTextChanged
        If m_eventoff Then
            Return
        End If

        If m_acc.GammaM1 <> c_gm1.NumValore Then
            m_acc.GammaM1 = c_gm1.NumValore
            SegnalaDatoCambiato()
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Applies the same lower limit of 1 to GammaM2.
    ''' </summary>
    Private Sub c_gm2_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_gm2.ISNumTextChanging
        If m_eventoff Then
            Return
        End If

        If e.ValoreNuovo < 1.0R Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_gm2_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gm2.ISNumTextChanged
        If m_eventoff Then
            Return
        End If

        If m_acc.GammaM2 <> c_gm2.NumValore Then
            m_acc.GammaM2 = c_gm2.NumValore
            SegnalaDatoCambiato()
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Applies the same lower limit of 1 to GammaM3.
    ''' </summary>
    Private Sub c_gm3_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_gm3.ISNumTextChanging
        If m_eventoff Then
            Return
        End If

        If e.ValoreNuovo < 1.0R Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_gm3_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gm3.ISNumTextChanged
        If m_eventoff Then
            Return
        End If

        If m_acc.GammaM3 <> c_gm3.NumValore Then
            m_acc.GammaM3 = c_gm3.NumValore
            SegnalaDatoCambiato()
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' E must be above 0.
    ''' </summary>
    Private Sub c_es_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_es.ISNumTextChanging
        If m_eventoff Then
            Return
        End If

        If e.ValoreNuovo <= 0.0R Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_es_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_es.ISNumTextChanged
        If m_eventoff Then
            Return
        End If

        If m_acc.E <> c_es.NumValore Then
            m_acc.E = c_es.NumValore
            SegnalaDatoCambiato()
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Nu is accepted in the closed range 0 to 0.5. For example, 0.3 and 0.5 pass, while -0.1 and
    ''' 0.51 are refused.
    ''' </summary>
    Private Sub c_nu_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_nu.ISNumTextChanging
        If m_eventoff Then
            Return
        End If

        If e.ValoreNuovo < 0.0R OrElse e.ValoreNuovo > 0.5R Then
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' The redraw re-reads m_acc.G, so c_gs shows whatever G DatiAcc reports once E or Nu has
    ''' changed.
    ''' </summary>
    Private Sub c_nu_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_nu.ISNumTextChanged
        If m_eventoff Then
            Return
        End If

        If m_acc.Nu <> c_nu.NumValore Then
            m_acc.Nu = c_nu.NumValore
            SegnalaDatoCambiato()
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' PesoVol must be above 0.
    ''' </summary>
    Private Sub c_pv_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_pv.ISNumTextChanging
        If m_eventoff Then
            Return
        End If

        If e.ValoreNuovo <= 0.0R Then
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' Stores the value only when it differs from PesoVol, so retyping the same number raises no
    ''' event.
    ''' </summary>
    Private Sub c_pv_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_pv.ISNumTextChanged
        If m_eventoff Then
            Return
        End If

        If m_acc.PesoVol <> c_pv.NumValore Then
            m_acc.PesoVol = c_pv.NumValore
            SegnalaDatoCambiato()
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

End Class
