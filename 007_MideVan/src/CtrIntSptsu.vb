''' <summary>
''' Edits a GeoIntSptSu through three checkboxes and one numeric field. CtrAggiorna copies values
''' from the object into the controls, and each control's change handler writes its value back into
''' the object. While m_eventoff is True, the handlers ignore control events, so refreshes done by
''' code never write back or raise ISDatoCambiato. A handler updates m_di and raises the event only
''' when the control differs from the stored value. The TerzaghiPeck67 coefficient is shown
''' multiplied by 100, so a stored 0.25 appears as 25.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrIntSptSu
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Starts True so that events fired while InitializeComponent builds the controls and
    ''' CtrImposta fills them are ignored. The constructor clears it only at its end.
    ''' </summary>
    Private m_eventoff As Boolean = True
    Private m_di As GeoIntSptSu

    Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_di = New GeoIntSptSu()
        CtrImposta()

        ' Control events are handled only from this point on.
        m_eventoff = False
    End Sub

    '**************************************************
    '* SPT SU
    '**************************************************
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property IntDati() As GeoIntSptSu
        Get
            Return m_di
        End Get
        Set(ByVal value As GeoIntSptSu)
            ' Swapping the data object refreshes the controls with events suppressed and raises no
            ' ISDatoCambiato.
            m_di = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
    Private Sub CtrImposta()
        ' imposta il controllo
        CtrAggiorna()
    End Sub
    Private Sub CtrAggiorna()
        ' metodo per l'aggiornamento dei controlli
        Me.c_tp48_a.Checked = m_di.TerzaghiPeck48Attivo
        Me.c_tp67_a.Checked = m_di.TerzaghiPeck67Attivo
        Me.c_tp67_cmm.NumValore = m_di.TerzaghiPeck67CoeMinMax * 100
        ' The coefficient field is usable only while the 67 checkbox is ticked, which is why that
        ' checkbox's handler calls CtrAggiorna again.
        Me.c_tp67_cmm.Enabled = Me.c_tp67_a.Checked
        Me.c_tp67_cmm_txt.Enabled = Me.c_tp67_a.Checked
        Me.c_st74_a.Checked = m_di.Stroud74Attivo
    End Sub
    Private Sub SegnalaDatoCambiato()
        ' sollevo l'evento
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        ' Calls each subscribed handler in turn, with this control as sender. ISDatoCambiatoEvent
        ' is the backing delegate VB generates for the event, and it is Nothing when no handler is
        ' attached.
        For Each gestore As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList()
            gestore.Invoke(Me, EventArgs.Empty)
        Next
    End Sub
    Private Sub c_tp48_a_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tp48_a.CheckedChanged
        If m_eventoff Then Exit Sub
        If m_di.TerzaghiPeck48Attivo <> Me.c_tp48_a.Checked Then
            m_di.TerzaghiPeck48Attivo = c_tp48_a.Checked
            SegnalaDatoCambiato()
        End If
    End Sub
    Private Sub c_tp67_a_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tp67_a.CheckedChanged
        If m_eventoff Then Exit Sub
        If m_di.TerzaghiPeck67Attivo <> Me.c_tp67_a.Checked Then
            m_di.TerzaghiPeck67Attivo = c_tp67_a.Checked
            ' Suppression stops the refresh from re-entering these handlers before the change is
            ' reported.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
            SegnalaDatoCambiato()
        End If
    End Sub
    Private Sub c_tp67_cmm_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_tp67_cmm.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' Entries below 0 or above 100 are refused through ConsentiModifica, so a coefficient
        ' entered here stays between 0 and 1 after the division by 100.
        If e.ValoreNuovo < 0 OrElse e.ValoreNuovo > 100 Then
            e.ConsentiModifica = False
            Exit Sub
        End If
    End Sub
    Private Sub c_tp67_cmm_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tp67_cmm.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' Typing 30 stores 0.3. A value equal to the stored one raises no event.
        If m_di.TerzaghiPeck67CoeMinMax <> c_tp67_cmm.NumValore / 100 Then
            m_di.TerzaghiPeck67CoeMinMax = c_tp67_cmm.NumValore / 100
            SegnalaDatoCambiato()
        End If
    End Sub
    Private Sub c_st74_a_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_st74_a.CheckedChanged
        If m_eventoff Then Exit Sub
        If m_di.Stroud74Attivo <> c_st74_a.Checked Then
            m_di.Stroud74Attivo = c_st74_a.Checked
            SegnalaDatoCambiato()
        End If
    End Sub

End Class
