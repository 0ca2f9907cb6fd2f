' A Windows Forms user control that shows and edits the eighteen partial factors of a
' NormeDAP.TabellaCap6p2pI: GammaG1, GammaG2 and GammaQ, each for a favourable and an unfavourable
' effect, under the EQU, STR and GEO limit states. CtrAggiorna copies the table's values and its
' SolaLettura flag into the eighteen numeric controls. Each control has two handlers. The
' ISNumTextChanging handler can veto an edit. The ISNumTextChanged handler writes an accepted
' value back into the table and raises ISDatoCambiato. The shared flag m_eventoff must be True
' whenever code, not the user, fills the controls, so that a refresh never loops back into the
' table.
Imports NormeDAP = MideVan.NorNTC14gen08
''' <summary>
''' DefaultEvent makes ISDatoCambiato the event the Windows Forms designer opens when the control is
''' double-clicked.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC14gen08TabCap6p2pI

    ''' <summary>
    ''' Raised only from SegnalaDatoCambiato, that is only after a user edit has actually changed a
    ''' value stored in the table. It is never raised while the control refreshes itself from the
    ''' table.
    ''' </summary>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' The flag is raised before InitializeComponent, so any text events the controls fire while
    ''' being built or filled are ignored. It is lowered only after the first fill.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        m_eventoff = True
        InitializeComponent()

        ' The control creates its own table so that m_tab is already set when CtrAggiorna reads
        ' it. The False argument is passed as it stands.
        m_tab = New NormeDAP.TabellaCap6p2pI(False)
        CtrImposta()
        ' From here on, changes to the controls are treated as user edits.
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' True while code pushes values into the controls. Every handler checks it first and does
    ''' nothing, so a refresh neither rewrites the table nor raises ISDatoCambiato.
    ''' </summary>
    Private m_eventoff As Boolean

    ''' <summary>
    ''' Restituisce un riferimento al DB
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
    System.ComponentModel.Browsable(False)> _
    Public Property TabDati() As NormeDAP.TabellaCap6p2pI
        Get
            ' Returns the same table instance the control edits, so the caller sees every accepted
            ' change directly in this object.
            Return m_tab
        End Get
        Set(ByVal value As NormeDAP.TabellaCap6p2pI)
            ' The control keeps a reference to the table passed in and edits it from now on. The
            ' value must not be Nothing, because CtrAggiorna reads m_tab immediately.
            m_tab = value
            ' Without this flag, each NumValore assignment inside CtrAggiorna could fire
            ' ISNumTextChanged, write the value back and raise ISDatoCambiato for a change the
            ' user never made.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
    ''' <summary>
    ''' The table being shown and edited. It is set in the constructor and replaced only through
    ''' TabDati.
    ''' </summary>
    Private m_tab As NormeDAP.TabellaCap6p2pI

    ''' <summary>
    ''' Public way to re-read the current table, for example after its values or its SolaLettura
    ''' flag were changed outside this control. Events are suppressed in the same way as in the
    ''' TabDati setter.
    ''' </summary>
    Public Sub TabAggiorna()
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Initial fill from the constructor. At present it only delegates to CtrAggiorna.
    ''' </summary>
    Private Sub CtrImposta()
        CtrAggiorna()
    End Sub

    ''' <summary>
    ''' CtrAggiorna does not touch m_eventoff itself, so every caller must set the flag to True
    ''' around the call. The read-only state is applied before the values. The control names follow
    ''' the pattern c_&lt;limit state&gt;_&lt;factor&gt;&lt;f|s&gt;: gg1 reads GammaG1, gg2 reads
    ''' GammaG2, gqi reads GammaQ, f means Favorevole and s means Sfavorevole.
    ''' </summary>
    Private Sub CtrAggiorna()
        ''imposta la solalettura

        c_equ_gg1f.NumReadOnly = m_tab.SolaLettura
        ' All eighteen controls share the table's single read-only flag, so they are all locked or
        ' unlocked together.
        c_equ_gg1s.NumReadOnly = m_tab.SolaLettura
        c_equ_gg2f.NumReadOnly = m_tab.SolaLettura
        c_equ_gg2s.NumReadOnly = m_tab.SolaLettura
        c_equ_gqif.NumReadOnly = m_tab.SolaLettura
        c_equ_gqis.NumReadOnly = m_tab.SolaLettura
        c_str_gg1f.NumReadOnly = m_tab.SolaLettura
        c_str_gg1s.NumReadOnly = m_tab.SolaLettura
        c_str_gg2f.NumReadOnly = m_tab.SolaLettura
        c_str_gg2s.NumReadOnly = m_tab.SolaLettura
        c_str_gqif.NumReadOnly = m_tab.SolaLettura
        c_str_gqis.NumReadOnly = m_tab.SolaLettura
        c_geo_gg1f.NumReadOnly = m_tab.SolaLettura
        c_geo_gg1s.NumReadOnly = m_tab.SolaLettura
        c_geo_gg2f.NumReadOnly = m_tab.SolaLettura
        c_geo_gg2s.NumReadOnly = m_tab.SolaLettura
        c_geo_gqif.NumReadOnly = m_tab.SolaLettura
        c_geo_gqis.NumReadOnly = m_tab.SolaLettura

        ' The EQU column: for example, c_equ_gqis receives GammaQ(Sfavorevole, EQU).
        c_equ_gg1f.NumValore = m_tab.GammaG1(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.EQU)
        c_equ_gg1s.NumValore = m_tab.GammaG1(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.EQU)
        c_equ_gg2f.NumValore = m_tab.GammaG2(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.EQU)
        c_equ_gg2s.NumValore = m_tab.GammaG2(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.EQU)
        c_equ_gqif.NumValore = m_tab.GammaQ(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.EQU)
        c_equ_gqis.NumValore = m_tab.GammaQ(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.EQU)

        ' The STR column, filled the same way.
        c_str_gg1f.NumValore = m_tab.GammaG1(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.STR)
        c_str_gg1s.NumValore = m_tab.GammaG1(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.STR)
        c_str_gg2f.NumValore = m_tab.GammaG2(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.STR)
        c_str_gg2s.NumValore = m_tab.GammaG2(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.STR)
        c_str_gqif.NumValore = m_tab.GammaQ(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.STR)
        c_str_gqis.NumValore = m_tab.GammaQ(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.STR)

        ' The GEO column, filled the same way.
        c_geo_gg1f.NumValore = m_tab.GammaG1(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.GEO)
        c_geo_gg1s.NumValore = m_tab.GammaG1(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.GEO)
        c_geo_gg2f.NumValore = m_tab.GammaG2(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.GEO)
        c_geo_gg2s.NumValore = m_tab.GammaG2(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.GEO)
        c_geo_gqif.NumValore = m_tab.GammaQ(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.GEO)
        c_geo_gqis.NumValore = m_tab.GammaQ(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.GEO)
    End Sub


    ''' <summary>
    ''' Raises ISDatoCambiato by hand. ISDatoCambiatoEvent is the backing delegate Visual Basic
    ''' creates for the event, and it is Nothing when nobody has subscribed. Each handler is invoked
    ''' in list order with this control as sender. An exception in one handler stops the later ones
    ''' from being called.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        For Each ISDatoCambiatoDelegate As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList
            ISDatoCambiatoDelegate.Invoke(Me, EventArgs.Empty)
        Next
    End Sub


    ''' <summary>
    ''' Veto rules shared by all eighteen controls. Both checks only ever set ConsentiModifica to
    ''' False, never back to True, so a refusal set earlier is kept. For example, typing 0 or -1.5
    ''' gives ValoreNuovo &lt;= 0 and is refused, while 1.3 is accepted unless the table is
    ''' read-only. While m_eventoff is True no check runs, so values coming from the table pass even
    ''' if they are zero or negative.
    ''' </summary>
    Private Sub c_equ_gg1f_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_equ_gg1f.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes the accepted value back only when it differs from the stored one. For example, if the
    ''' table holds 1.0 and the user types 1.1, the table becomes 1.1 and ISDatoCambiato fires once;
    ''' typing 1.0 again stores nothing and raises nothing.
    ''' </summary>
    Private Sub c_equ_gg1f_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_equ_gg1f.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        ' Read-only is checked again here, so a change that got past the Changing veto still never
        ' reaches the table.
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaG1(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.EQU) <> c_equ_gg1f.NumValore Then
            m_tab.GammaG1(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.EQU) = c_equ_gg1f.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Unfavourable GammaG1 under EQU: the same veto rules as above.
    ''' </summary>
    Private Sub c_equ_gg1s_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_equ_gg1s.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Same compare, write and notify steps as for c_equ_gg1f, applied to GammaG1(Sfavorevole,
    ''' EQU).
    ''' </summary>
    Private Sub c_equ_gg1s_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_equ_gg1s.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaG1(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.EQU) <> c_equ_gg1s.NumValore Then
            m_tab.GammaG1(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.EQU) = c_equ_gg1s.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Favourable GammaG2 under EQU: the same veto rules.
    ''' </summary>
    Private Sub c_equ_gg2f_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_equ_gg2f.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaG2(Favorevole, EQU) only when the control's value differs from it.
    ''' </summary>
    Private Sub c_equ_gg2f_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_equ_gg2f.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaG2(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.EQU) <> c_equ_gg2f.NumValore Then
            m_tab.GammaG2(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.EQU) = c_equ_gg2f.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Unfavourable GammaG2 under EQU: the same veto rules.
    ''' </summary>
    Private Sub c_equ_gg2s_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_equ_gg2s.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaG2(Sfavorevole, EQU) only when it changed, then notifies subscribers.
    ''' </summary>
    Private Sub c_equ_gg2s_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_equ_gg2s.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaG2(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.EQU) <> c_equ_gg2s.NumValore Then
            m_tab.GammaG2(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.EQU) = c_equ_gg2s.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Favourable GammaQ under EQU: the same veto rules.
    ''' </summary>
    Private Sub c_equ_gqif_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_equ_gqif.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaQ(Favorevole, EQU) only when it changed.
    ''' </summary>
    Private Sub c_equ_gqif_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_equ_gqif.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaQ(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.EQU) <> c_equ_gqif.NumValore Then
            m_tab.GammaQ(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.EQU) = c_equ_gqif.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Unfavourable GammaQ under EQU: the same veto rules.
    ''' </summary>
    Private Sub c_equ_gqis_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_equ_gqis.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaQ(Sfavorevole, EQU) only when it changed.
    ''' </summary>
    Private Sub c_equ_gqis_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_equ_gqis.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaQ(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.EQU) <> c_equ_gqis.NumValore Then
            m_tab.GammaQ(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.EQU) = c_equ_gqis.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' The STR handlers start here and repeat the EQU logic. Only the TipoSLU argument passed to
    ''' the table changes.
    ''' </summary>
    Private Sub c_str_gg1f_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_str_gg1f.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaG1(Favorevole, STR) only when it changed.
    ''' </summary>
    Private Sub c_str_gg1f_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_str_gg1f.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaG1(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.STR) <> c_str_gg1f.NumValore Then
            m_tab.GammaG1(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.STR) = c_str_gg1f.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Unfavourable GammaG1 under STR: the same veto rules.
    ''' </summary>
    Private Sub c_str_gg1s_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_str_gg1s.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaG1(Sfavorevole, STR) only when it changed.
    ''' </summary>
    Private Sub c_str_gg1s_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_str_gg1s.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaG1(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.STR) <> c_str_gg1s.NumValore Then
            m_tab.GammaG1(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.STR) = c_str_gg1s.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Favourable GammaG2 under STR: the same veto rules.
    ''' </summary>
    Private Sub c_str_gg2f_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_str_gg2f.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaG2(Favorevole, STR) only when it changed.
    ''' </summary>
    Private Sub c_str_gg2f_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_str_gg2f.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaG2(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.STR) <> c_str_gg2f.NumValore Then
            m_tab.GammaG2(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.STR) = c_str_gg2f.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Unfavourable GammaG2 under STR: the same veto rules.
    ''' </summary>
    Private Sub c_str_gg2s_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_str_gg2s.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaG2(Sfavorevole, STR) only when it changed.
    ''' </summary>
    Private Sub c_str_gg2s_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_str_gg2s.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaG2(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.STR) <> c_str_gg2s.NumValore Then
            m_tab.GammaG2(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.STR) = c_str_gg2s.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Favourable GammaQ under STR: the same veto rules.
    ''' </summary>
    Private Sub c_str_gqif_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_str_gqif.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaQ(Favorevole, STR) only when it changed.
    ''' </summary>
    Private Sub c_str_gqif_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_str_gqif.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaQ(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.STR) <> c_str_gqif.NumValore Then
            m_tab.GammaQ(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.STR) = c_str_gqif.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Unfavourable GammaQ under STR: the same veto rules.
    ''' </summary>
    Private Sub c_str_gqis_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_str_gqis.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaQ(Sfavorevole, STR) only when it changed.
    ''' </summary>
    Private Sub c_str_gqis_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_str_gqis.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaQ(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.STR) <> c_str_gqis.NumValore Then
            m_tab.GammaQ(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.STR) = c_str_gqis.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' The GEO handlers start here, with the same pattern and TipoSLU.GEO as the argument.
    ''' </summary>
    Private Sub c_geo_gg1f_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_geo_gg1f.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaG1(Favorevole, GEO) only when it changed.
    ''' </summary>
    Private Sub c_geo_gg1f_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_geo_gg1f.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaG1(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.GEO) <> c_geo_gg1f.NumValore Then
            m_tab.GammaG1(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.GEO) = c_geo_gg1f.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Unfavourable GammaG1 under GEO: the same veto rules.
    ''' </summary>
    Private Sub c_geo_gg1s_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_geo_gg1s.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaG1(Sfavorevole, GEO) only when it changed.
    ''' </summary>
    Private Sub c_geo_gg1s_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_geo_gg1s.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaG1(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.GEO) <> c_geo_gg1s.NumValore Then
            m_tab.GammaG1(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.GEO) = c_geo_gg1s.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Favourable GammaG2 under GEO: the same veto rules.
    ''' </summary>
    Private Sub c_geo_gg2f_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_geo_gg2f.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaG2(Favorevole, GEO) only when it changed.
    ''' </summary>
    Private Sub c_geo_gg2f_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_geo_gg2f.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaG2(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.GEO) <> c_geo_gg2f.NumValore Then
            m_tab.GammaG2(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.GEO) = c_geo_gg2f.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Unfavourable GammaG2 under GEO: the same veto rules.
    ''' </summary>
    Private Sub c_geo_gg2s_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_geo_gg2s.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaG2(Sfavorevole, GEO) only when it changed.
    ''' </summary>
    Private Sub c_geo_gg2s_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_geo_gg2s.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaG2(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.GEO) <> c_geo_gg2s.NumValore Then
            m_tab.GammaG2(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.GEO) = c_geo_gg2s.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Favourable GammaQ under GEO: the same veto rules.
    ''' </summary>
    Private Sub c_geo_gqif_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_geo_gqif.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaQ(Favorevole, GEO) only when it changed.
    ''' </summary>
    Private Sub c_geo_gqif_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_geo_gqif.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaQ(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.GEO) <> c_geo_gqif.NumValore Then
            m_tab.GammaQ(NormeDAP.TipoEffetto.Favorevole, NormeDAP.TipoSLU.GEO) = c_geo_gqif.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Unfavourable GammaQ under GEO: the same veto rules as every other control.
    ''' </summary>
    Private Sub c_geo_gqis_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_geo_gqis.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Last write-back. A new factor control needs a matching pair of handlers like these, with its
    ''' own table accessor and arguments, plus its two lines in CtrAggiorna.
    ''' </summary>
    Private Sub c_geo_gqis_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_geo_gqis.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaQ(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.GEO) <> c_geo_gqis.NumValore Then
            m_tab.GammaQ(NormeDAP.TipoEffetto.Sfavorevole, NormeDAP.TipoSLU.GEO) = c_geo_gqis.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
End Class
