''' <summary>
''' A user control that shows and edits four gamma coefficients of the R3 column of a
''' TabellaCap6p5pI, each through its own numeric field. CtrAggiorna copies the table's read-only
''' flag and values into the fields, with m_eventoff set so the field handlers ignore those
''' programmatic updates. A user edit first passes the Changing check, which vetoes values of zero
''' or below and any edit on a read-only table. The Changed handler then writes the value into the
''' table and raises ISDatoCambiato. Code that changes the table directly must call TabAggiorna so
''' the fields show the new values.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC17gen18TabCap6p5pI
    ''' <summary>
    ''' Starts True so that filling the fields during construction does not run the handlers; the
    ''' constructor clears it only after CtrImposta.
    ''' </summary>
    Private m_eventoff As Boolean = True
    ''' <summary>
    ''' Edits are written straight into this table, with no separate copy kept.
    ''' </summary>
    Private m_tab As NorNTC17gen18.TabellaCap6p5pI

    Public Sub New()
        ' Chiamata richiesta dalla finestra di progettazione
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_tab = New NorNTC17gen18.TabellaCap6p5pI(False)
        CtrImposta()
        ' Must come after CtrImposta, or the initial fill would be handled as a user edit.
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Kept out of designer serialization and the property grid; the setter reloads the fields with
    ''' the handlers silenced.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden),
    System.ComponentModel.Browsable(False)>
    Public Property TabDati() As NorNTC17gen18.TabellaCap6p5pI
        Get
            Return m_tab
        End Get
        Set(ByVal value As NorNTC17gen18.TabellaCap6p5pI)
            m_tab = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Reloads the fields from the current table after outside changes, without raising
    ''' ISDatoCambiato.
    ''' </summary>
    Public Sub TabAggiorna()
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub CtrImposta()
        CtrAggiorna()
    End Sub
    ''' <summary>
    ''' Callers wrap this in m_eventoff, so a stored value of 0 is still shown instead of being
    ''' vetoed by the Changing check.
    ''' </summary>
    Private Sub CtrAggiorna()
        c_r3_cp.NumReadOnly = m_tab.SolaLettura
        c_r3_sc.NumReadOnly = m_tab.SolaLettura
        c_r3_ri.NumReadOnly = m_tab.SolaLettura
        c_r3_kp.NumReadOnly = m_tab.SolaLettura

        c_r3_cp.NumValore = m_tab.GammaCapPor(NorNTC17gen18.ColonnaResistenza.R3)
        c_r3_sc.NumValore = m_tab.GammaSco(NorNTC17gen18.ColonnaResistenza.R3)
        c_r3_ri.NumValore = m_tab.GammaRib(NorNTC17gen18.ColonnaResistenza.R3)
        c_r3_kp.NumValore = m_tab.GammaTerVal(NorNTC17gen18.ColonnaResistenza.R3)

    End Sub

    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Calls each subscriber in turn with EventArgs.Empty; with no subscribers it does nothing.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        If Not ISDatoCambiatoEvent Is Nothing Then
            For Each item As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList
                item.Invoke(Me, EventArgs.Empty)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Either check can only set ConsentiModifica to False, never back to True, so one veto is
    ''' enough: typing 0 or -2 is refused.
    ''' </summary>
    Private Sub c_r3_cp_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_cp.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_r3_cp_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_cp.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        ' The comparison makes the event fire only when the value really differs from the table.
        If m_tab.GammaCapPor(NorNTC17gen18.ColonnaResistenza.R3) <> c_r3_cp.NumValore Then
            m_tab.GammaCapPor(NorNTC17gen18.ColonnaResistenza.R3) = c_r3_cp.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Same veto rules for the GammaSco field.
    ''' </summary>
    Private Sub c_r3_sc_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_sc.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_r3_sc_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_sc.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaSco(NorNTC17gen18.ColonnaResistenza.R3) <> c_r3_sc.NumValore Then
            m_tab.GammaSco(NorNTC17gen18.ColonnaResistenza.R3) = c_r3_sc.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Same veto rules for the GammaRib field.
    ''' </summary>
    Private Sub c_r3_ri_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_ri.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_r3_ri_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_ri.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaRib(NorNTC17gen18.ColonnaResistenza.R3) <> c_r3_ri.NumValore Then
            m_tab.GammaRib(NorNTC17gen18.ColonnaResistenza.R3) = c_r3_ri.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_r3_kp_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_kp.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Same write-back as the other fields, targeting GammaTerVal.
    ''' </summary>
    Private Sub c_r3_kp_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_kp.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaTerVal(NorNTC17gen18.ColonnaResistenza.R3) <> c_r3_kp.NumValore Then
            m_tab.GammaTerVal(NorNTC17gen18.ColonnaResistenza.R3) = c_r3_kp.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

End Class
