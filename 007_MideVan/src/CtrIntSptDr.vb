''' <summary>
''' A user control that shows five boolean flags of a GeoIntSptDr object as check boxes and writes
''' the user's clicks back to that object. Setting IntDati or building the control copies the flags
''' into the boxes through CtrAggiorna. Each CheckedChanged handler updates the matching flag and
''' raises ISDatoCambiato. The shared m_eventoff flag mutes the handlers while the code itself is
''' filling the boxes.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrIntSptDr
    Inherits UserControl

    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Starts True so CheckedChanged events fired while the constructor fills the boxes are
    ''' ignored; the constructor clears it at the end.
    ''' </summary>
    Private m_eventoff As Boolean = True

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_di = New GeoIntSptDr
        CtrImposta()
        m_eventoff = False
    End Sub


#Region "Dati"
    Private m_di As GeoIntSptDr
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property IntDati() As GeoIntSptDr
        Get
            Return m_di
        End Get
        Set(value As GeoIntSptDr)
            m_di = value
            ' Muting around CtrAggiorna stops the new object's values being written back or
            ' reported as a user change, so assigning IntDati never raises ISDatoCambiato.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    Private Sub CtrImposta()
        'Preparo l'oggetto di trasferimento
        'se devo trasferire i dati ai controlli lo faccio qua
        Call CtrAggiorna()
    End Sub
    ''' <summary>
    ''' Reads m_di directly, so m_di must not be Nothing when this runs.
    ''' </summary>
    Private Sub CtrAggiorna()
        'Se devo trasferire da oggetto a controllo faccio il tutto qua 
        c_gh57_a.Checked = m_di.GibbsHoltz57Attivo
        c_my57_a.Checked = m_di.Meyerhof57Attivo
        c_bz67_a.Checked = m_di.Bazaraa67Attivo
        c_sk86_a.Checked = m_di.Skempton86Attivo
        c_ci98_a.Checked = m_di.CubrinowskiIshiara98Attivo
    End Sub
#End Region


#Region "Gestione Eventi"
    Private Sub SegnalaDatoCambiato()
        ' With no subscribers the event's backing field is Nothing.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        Dim v_handle As ISDatoCambiatoEventHandler
        ' Every subscribed handler is called in turn with this control as sender.
        For Each v_handle In ISDatoCambiatoEvent.GetInvocationList
            v_handle.Invoke(Me, EventArgs.Empty)
        Next
    End Sub

#End Region

#Region "Varie"
    Private Sub c_gh57_a_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_gh57_a.CheckedChanged
        If m_eventoff Then Exit Sub
        ' Writes and notifies only on a real difference, so a box that already matches its flag
        ' changes nothing and raises no event.
        If m_di.GibbsHoltz57Attivo <> c_gh57_a.Checked Then
            m_di.GibbsHoltz57Attivo = c_gh57_a.Checked
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_my57_a_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_my57_a.CheckedChanged
        If m_eventoff Then Exit Sub
        If m_di.Meyerhof57Attivo <> c_my57_a.Checked Then
            m_di.Meyerhof57Attivo = c_my57_a.Checked
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_bz67_a_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_bz67_a.CheckedChanged
        If m_eventoff Then Exit Sub
        If m_di.Bazaraa67Attivo <> c_bz67_a.Checked Then
            m_di.Bazaraa67Attivo = c_bz67_a.Checked
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_sk86_a_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_sk86_a.CheckedChanged
        If m_eventoff Then Exit Sub
        If m_di.Skempton86Attivo <> c_sk86_a.Checked Then
            m_di.Skempton86Attivo = c_sk86_a.Checked
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_ci98_a_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_ci98_a.CheckedChanged
        If m_eventoff Then Exit Sub
        If m_di.CubrinowskiIshiara98Attivo <> c_ci98_a.Checked Then
            m_di.CubrinowskiIshiara98Attivo = c_ci98_a.Checked
            ' The event is raised after the write, so a subscriber reading IntDati sees the new
            ' value.
            SegnalaDatoCambiato()
        End If
    End Sub

#End Region

End Class
