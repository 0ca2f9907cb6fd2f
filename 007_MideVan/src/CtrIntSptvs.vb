''' <summary>
''' Edits a GeoIntSptVs through two checkboxes and a two-item drop-down. CtrAggiorna loads values
''' into the controls, and each handler writes its control's change back to the object. While
''' m_eventoff is True, the handlers ignore control events, so refreshes done by code neither write
''' back nor raise ISDatoCambiato. A handler changes m_di and raises the event only when the control
''' differs from the stored value.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrIntSptVs
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Starts True so that events fired during construction and the first CtrAggiorna are ignored.
    ''' </summary>
    Private m_eventoff As Boolean = True
    Private m_di As GeoIntSptVs

    Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_di = New GeoIntSptVs()
        CtrImposta()

        m_eventoff = False
    End Sub

    '**************************************************
    '* SPT VS
    '**************************************************
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property IntDati() As GeoIntSptVs
        Get
            Return m_di
        End Get
        Set(ByVal value As GeoIntSptVs)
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
        Me.c_og78_ed.BeginUpdate()
        Me.c_og78_ed.Items.Clear()
        Me.c_og78_ed.Items.Add("Depositi recenti (Olocene)")
        Me.c_og78_ed.Items.Add("Depositi del Pleistocene e del Terziario")
        Me.c_og78_ed.EndUpdate()
        CtrAggiorna()
    End Sub
    Private Sub CtrAggiorna()
        ' metodo per l'aggiornamento dei controlli
        Me.c_og78_a.Checked = m_di.OthaGoto78Attivo
        ' The stored value is the list position: 0 selects the first item and 1 selects the
        ' second.
        Me.c_og78_ed.SelectedIndex = m_di.OthaGoto78EtaDeposito
        ' The drop-down is enabled only while its checkbox is ticked, so the checkbox handler
        ' refreshes all controls after a change.
        Me.c_og78_ed.Enabled = Me.c_og78_a.Checked
        Me.c_ym88_a.Checked = m_di.YoshidaMotonori88Attivo
    End Sub
    Private Sub SegnalaDatoCambiato()
        ' sollevo l'evento
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        ' Invokes every attached handler with this control as sender. The check above skips the
        ' loop when nothing is subscribed.
        For Each gestore As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList()
            gestore.Invoke(Me, EventArgs.Empty)
        Next
    End Sub
    Private Sub c_og78_a_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_og78_a.CheckedChanged
        If m_eventoff Then Exit Sub
        If m_di.OthaGoto78Attivo <> Me.c_og78_a.Checked Then
            m_di.OthaGoto78Attivo = Me.c_og78_a.Checked
            ' Suppression keeps the refresh from re-triggering the handlers before the change is
            ' signalled.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
            SegnalaDatoCambiato()
        End If
    End Sub
    Private Sub c_og78_ed_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_og78_ed.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        ' The selected index is stored directly as the deposit value, with no translation.
        If m_di.OthaGoto78EtaDeposito <> Me.c_og78_ed.SelectedIndex Then
            m_di.OthaGoto78EtaDeposito = c_og78_ed.SelectedIndex
            SegnalaDatoCambiato()
        End If
    End Sub
    Private Sub c_ym88_a_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ym88_a.CheckedChanged
        If m_eventoff Then Exit Sub
        If m_di.YoshidaMotonori88Attivo <> c_ym88_a.Checked Then
            m_di.YoshidaMotonori88Attivo = c_ym88_a.Checked
            SegnalaDatoCambiato()
        End If
    End Sub

End Class
