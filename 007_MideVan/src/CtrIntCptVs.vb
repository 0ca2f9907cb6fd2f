''' <summary>
''' interazione dati per le opzini di calcolo del vs
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrIntCptVs
    ''' <summary>
    ''' Starts True so that CheckedChanged, fired while the constructor and CtrAggiorna set the
    ''' checkbox, does not write back into m_di or raise ISDatoCambiato; the constructor clears it
    ''' once the control is filled.
    ''' </summary>
    Private m_eventoff As Boolean = True

    Dim m_di As GeoIntCptVs

    Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        m_di = New GeoIntCptVs
        CtrImposta()

        m_eventoff = False
    End Sub

    Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' opzioni di intrprtazione cpt
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property IntDati() As GeoIntCptVs
        Get
            Return m_di
        End Get
        Set(ByVal value As GeoIntCptVs)
            m_di = value
            ' Suppression is set before CtrAggiorna so that loading a new object only shows its
            ' value and does not mark it as changed by the user.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False

        End Set
    End Property

    Private Sub CtrImposta()
        CtrAggiorna()
    End Sub

    Private Sub CtrAggiorna()
        c_rs92_a.Checked = m_di.RixStokoe92Attivo
    End Sub

    Private Sub SegnalaDatoCambiato()
        RaiseEvent ISDatoCambiato(Me, System.EventArgs.Empty)
    End Sub

    Private Sub c_rs92_a_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rs92_a.CheckedChanged
        If m_eventoff Then Exit Sub

        ' The value is written and the event raised only when the checkbox and the data disagree,
        ' so repeated notifications with the same state raise nothing.
        If m_di.RixStokoe92Attivo <> c_rs92_a.Checked Then
            m_di.RixStokoe92Attivo = c_rs92_a.Checked
            SegnalaDatoCambiato()
        End If
    End Sub
End Class
