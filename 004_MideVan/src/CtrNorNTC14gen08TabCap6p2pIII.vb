''' <summary>
''' Edits six partial factors held by a NorNTC14gen08.TabellaCap6p2pIII (GammaG1, GammaG2 and
''' gammaQ, each for favourable and unfavourable effect) through six numeric fields. CtrAggiorna
''' copies the table's read-only flag and values into the fields. For each field, the changing
''' handler vetoes edits when the table is read-only or the new value is not positive. The changed
''' handler writes the field back into the table and raises ISDatoCambiato only when the stored
''' value differs. The shared flag m_eventoff is raised around every programmatic refresh, so
''' refreshes never write back or raise the event.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC14gen08TabCap6p2pIII

    'Evento
    Public Event ISDatoCambiato As ISDatoCambiatoEventHandler
    ''' <summary>
    ''' Plain sender/EventArgs signature, so SegnalaDatoCambiato can call each subscriber directly
    ''' from the invocation list.
    ''' </summary>
    Public Delegate Sub ISDatoCambiatoEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Starts True so field changes made by InitializeComponent and by the first CtrAggiorna are
    ''' ignored; the constructor clears it only as its last step.
    ''' </summary>
    Private m_eventoff As Boolean = True

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' The table must exist before CtrImposta, because CtrAggiorna reads m_tab on every field.
        m_tab = New NorNTC14gen08.TabellaCap6p2pIII(False)
        CtrImposta()

        m_eventoff = False
    End Sub

    Private m_tab As NorNTC14gen08.TabellaCap6p2pIII
    ''' <summary>
    ''' Hidden from the designer and its serializer, so the table is never written into form
    ''' designer code and is set only at run time.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TabDati() As NorNTC14gen08.TabellaCap6p2pIII
        Get
            Return m_tab
        End Get
        Set(ByVal value As NorNTC14gen08.TabellaCap6p2pIII)
            m_tab = value
            ' Suppress handlers while the fields are reloaded from the new table, so loading it is
            ' not reported as a user change.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' For callers that changed the table's values or read-only flag elsewhere and need the fields
    ''' redrawn without raising ISDatoCambiato.
    ''' </summary>
    Public Sub TabAggiorna()
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub CtrImposta()
        CtrAggiorna()
    End Sub

    Private Sub CtrAggiorna()

        ' The table's read-only flag is applied to all six fields in the same way.
        c_upl_gg1f.NumReadOnly = m_tab.SolaLettura
        c_upl_gg1s.NumReadOnly = m_tab.SolaLettura
        c_upl_gg2f.NumReadOnly = m_tab.SolaLettura
        c_upl_gg2s.NumReadOnly = m_tab.SolaLettura
        c_upl_gqif.NumReadOnly = m_tab.SolaLettura
        c_upl_gqis.NumReadOnly = m_tab.SolaLettura

        ' Field suffix f reads the Favorevole entry and s the Sfavorevole one, e.g. c_upl_gg2s
        ' shows GammaG2(Sfavorevole).
        c_upl_gg1f.NumValore = m_tab.GammaG1(NorNTC14gen08.TipoEffetto.Favorevole)
        c_upl_gg1s.NumValore = m_tab.GammaG1(NorNTC14gen08.TipoEffetto.Sfavorevole)
        c_upl_gg2f.NumValore = m_tab.GammaG2(NorNTC14gen08.TipoEffetto.Favorevole)
        c_upl_gg2s.NumValore = m_tab.GammaG2(NorNTC14gen08.TipoEffetto.Sfavorevole)
        c_upl_gqif.NumValore = m_tab.gammaQ(NorNTC14gen08.TipoEffetto.Favorevole)
        c_upl_gqis.NumValore = m_tab.gammaQ(NorNTC14gen08.TipoEffetto.Sfavorevole)

    End Sub

    Private Sub SegnalaDatoCambiato()
        ' With no subscribers the backing delegate is Nothing. Otherwise each handler is invoked
        ' in order with Me; an exception in one skips the rest.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        Dim ho As ISDatoCambiatoEventHandler
        For Each ho In ISDatoCambiatoEvent.GetInvocationList
            ho(Me, EventArgs.Empty)
        Next
    End Sub

    ''' <summary>
    ''' The two checks only ever set ConsentiModifica to False, never back to True, so either one
    ''' can veto on its own. Typing 0 or -1 is rejected; 1.3 on a writable table is left as it was.
    ''' </summary>
    Private Sub c_upl_gg1f_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_upl_gg1f.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Comparing before writing means retyping the stored value, e.g. 1.3 over 1.3, changes nothing
    ''' and raises no event.
    ''' </summary>
    Private Sub c_upl_gg1f_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_upl_gg1f.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaG1(NorNTC14gen08.TipoEffetto.Favorevole) <> c_upl_gg1f.NumValore Then
            m_tab.GammaG1(NorNTC14gen08.TipoEffetto.Favorevole) = c_upl_gg1f.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Same veto rules, for GammaG1 with unfavourable effect.
    ''' </summary>
    Private Sub c_upl_gg1s_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_upl_gg1s.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_upl_gg1s_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_upl_gg1s.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        ' Writes back only on a real difference, then notifies.
        If m_tab.GammaG1(NorNTC14gen08.TipoEffetto.Sfavorevole) <> c_upl_gg1s.NumValore Then
            m_tab.GammaG1(NorNTC14gen08.TipoEffetto.Sfavorevole) = c_upl_gg1s.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Same veto rules, for GammaG2 with favourable effect.
    ''' </summary>
    Private Sub c_upl_gg2f_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_upl_gg2f.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_upl_gg2f_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_upl_gg2f.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaG2(NorNTC14gen08.TipoEffetto.Favorevole) <> c_upl_gg2f.NumValore Then
            m_tab.GammaG2(NorNTC14gen08.TipoEffetto.Favorevole) = c_upl_gg2f.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Same veto rules, for GammaG2 with unfavourable effect.
    ''' </summary>
    Private Sub c_upl_gg2s_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_upl_gg2s.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_upl_gg2s_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_upl_gg2s.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaG2(NorNTC14gen08.TipoEffetto.Sfavorevole) <> c_upl_gg2s.NumValore Then
            m_tab.GammaG2(NorNTC14gen08.TipoEffetto.Sfavorevole) = c_upl_gg2s.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Same veto rules, for gammaQ with favourable effect.
    ''' </summary>
    Private Sub c_upl_gqif_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_upl_gqif.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_upl_gqif_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_upl_gqif.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.gammaQ(NorNTC14gen08.TipoEffetto.Favorevole) <> c_upl_gqif.NumValore Then
            m_tab.gammaQ(NorNTC14gen08.TipoEffetto.Favorevole) = c_upl_gqif.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Same veto rules, for gammaQ with unfavourable effect.
    ''' </summary>
    Private Sub c_upl_gqis_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_upl_gqis.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_upl_gqis_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_upl_gqis.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        ' As in the other changed handlers, the read-only check above stops a locked table from
        ' being written even if the field changed.
        If m_tab.gammaQ(NorNTC14gen08.TipoEffetto.Sfavorevole) <> c_upl_gqis.NumValore Then
            m_tab.gammaQ(NorNTC14gen08.TipoEffetto.Sfavorevole) = c_upl_gqis.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

End Class
