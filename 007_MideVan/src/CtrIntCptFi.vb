' Keeps two check boxes in step with the on/off flags of a GeoIntCptFi object and raises
' ISDatoCambiato when the user toggles one. CtrAggiorna copies the flags into the boxes from the
' constructor and the IntDati setter, with m_eventoff True. While m_eventoff is True, the
' CheckedChanged handlers skip those changes made by code.
Option Strict On
Option Explicit On

<System.ComponentModel.DefaultEvent("ISDatoCambiato")> Public Class CtrIntCptFi

    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    Dim m_eventoff As Boolean = True
    Sub New()
        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_di = New GeoIntCptFi
        CtrImposta()
        m_eventoff = False
    End Sub
    Dim m_di As GeoIntCptFi
    <System.ComponentModel.Browsable(false),  System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property IntDati() As GeoIntCptFi
        Get
            Return m_di
        End Get
        Set(ByVal value As GeoIntCptFi)
            m_di = value
            ' Suppresses the handlers while the boxes take the new object's values; clearing it
            ' afterwards lets user clicks reach the object again.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
    Private Sub CtrImposta()
        CtrAggiorna()
    End Sub
    Private Sub CtrAggiorna()
        c_dm75_a.Checked = m_di.DurgunogluMitchell75Attivo
        c_rc83_a.Checked = m_di.RobertsonCampanella83Attivo
    End Sub
    Private Sub SegnalaDatoCambiato()
        If (Not (ISDatoCambiatoEvent Is Nothing)) Then
            Dim tmpEvent As ISDatoCambiatoEventHandler
            Dim tmpDeleg As [Delegate]
            For Each tmpDeleg In ISDatoCambiatoEvent.GetInvocationList
                tmpEvent = CType(tmpDeleg, ISDatoCambiatoEventHandler)
                tmpEvent.Invoke(Me, System.EventArgs.Empty)
            Next

        End If
    End Sub

    Private Sub c_dm75_a_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_dm75_a.CheckedChanged
        If m_eventoff Then Return
        If m_di.DurgunogluMitchell75Attivo <> c_dm75_a.Checked Then
            m_di.DurgunogluMitchell75Attivo = c_dm75_a.Checked
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this handles c_rc83_a. It writes RobertsonCampanella83Attivo only when the
    ''' flag differs from the box, then notifies subscribers.
    ''' </summary>
    Private Sub c_ph74_a_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_rc83_a.CheckedChanged
        If m_eventoff Then Return
        If m_di.RobertsonCampanella83Attivo <> c_rc83_a.Checked Then
            m_di.RobertsonCampanella83Attivo = c_rc83_a.Checked
            SegnalaDatoCambiato()
        End If
    End Sub

End Class
