' Keeps four check boxes in step with the on/off flags of a GeoIntCptDr object held in m_di, and
' raises ISDatoCambiato when the user toggles one. CtrAggiorna copies the flags into the boxes;
' the constructor and the IntDati setter call it. The CheckedChanged handlers copy the boxes back
' into the flags. All of these paths share m_eventoff, which is True while code sets the boxes.
Option Strict On
Option Explicit On

<System.ComponentModel.DefaultEvent("ISDatoCambiato")> Public Class CtrIntCptDr

    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Starts True so that box changes made during InitializeComponent and the first CtrAggiorna
    ''' are ignored; the constructor clears it last.
    ''' </summary>
    Dim m_eventoff As Boolean = True
    Sub New()
        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_di = New GeoIntCptDr
        CtrImposta()
        m_eventoff = False
    End Sub
    Dim m_di As GeoIntCptDr
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> <System.ComponentModel.Browsable(false)> Public Property IntDati() As GeoIntCptDr
        Get
            Return m_di
        End Get
        Set(ByVal value As GeoIntCptDr)
            m_di = value
            ' Set around CtrAggiorna so the handlers neither write the same values back nor raise
            ' ISDatoCambiato for changes made by code.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
    Private Sub CtrImposta()
        CtrAggiorna()
    End Sub
    Private Sub CtrAggiorna()
        c_sc78_a.Checked = m_di.Schmertmann78Attivo
        c_la83_a.Checked = m_di.Lancellotta83Attivo
        c_ja85_a.Checked = m_di.Jamiolkowski85Attivo
        c_ba86_a.Checked = m_di.Baldi86Attivo
    End Sub
    Private Sub SegnalaDatoCambiato()
        If (Not (ISDatoCambiatoEvent Is Nothing)) Then
            Dim tmpEvent As ISDatoCambiatoEventHandler
            Dim tmpDeleg As [Delegate]
            ' Calls each subscribed handler in turn, with Me as sender and empty arguments.
            For Each tmpDeleg In ISDatoCambiatoEvent.GetInvocationList
                tmpEvent = CType(tmpDeleg, ISDatoCambiatoEventHandler)
                tmpEvent.Invoke(Me, System.EventArgs.Empty)
            Next

        End If
    End Sub

    Private Sub c_sc78_a_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_sc78_a.CheckedChanged
        If m_eventoff Then Return
        ' Example: ticking the box while Schmertmann78Attivo is False stores True and raises the
        ' event once; if the flag already matches, nothing is raised.
        If m_di.Schmertmann78Attivo <> c_sc78_a.Checked Then
            m_di.Schmertmann78Attivo = c_sc78_a.Checked
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_la83_a_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_la83_a.CheckedChanged
        If m_eventoff Then Return
        If m_di.Lancellotta83Attivo <> c_la83_a.Checked Then
            m_di.Lancellotta83Attivo = c_la83_a.Checked
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_ja85_a_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_ja85_a.CheckedChanged
        If m_eventoff Then Return
        If m_di.Jamiolkowski85Attivo <> c_ja85_a.Checked Then
            m_di.Jamiolkowski85Attivo = c_ja85_a.Checked
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_ba86_a_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_ba86_a.CheckedChanged
        If m_eventoff Then Return
        If m_di.Baldi86Attivo <> c_ba86_a.Checked Then
            m_di.Baldi86Attivo = c_ba86_a.Checked
            SegnalaDatoCambiato()
        End If
    End Sub
End Class
