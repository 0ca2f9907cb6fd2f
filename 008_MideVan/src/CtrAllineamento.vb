''' <summary>
''' A user control with two groups of checkable buttons, one for horizontal and one for vertical
''' alignment, whose chosen pair lives in m_ao and m_av. Data flows two ways: a property setter
''' stores the value and pushes it to the buttons through CtrlAggiorna, while a user's button choice
''' stores the value and raises a "changed" event. Clicking the button that already holds the
''' current value raises a separate "click" event. The shared m_EventOff flag silences every button
''' handler while the control sets the buttons itself. The DefaultEvent attribute makes the
''' horizontal click event the one the designer wires by default.
''' </summary>
<System.ComponentModel.DefaultEvent("ISAllinOrizClick")> _
Public Class CtrAllineamento

    Public Sub New()
        MyBase.New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        m_EventOff = False
        ' Both axes start centred, but the buttons are not set until OnLoad calls CtrlAggiorna.
        m_ao = G2d.AllinOriz.Centro
        m_av = G2d.AllinVert.Centro
    End Sub

    Public Event ISAllinOrizCambiato(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ISAllinVertCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Event ISAllinOrizClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ISAllinVertClick(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' While True, every CheckedChanged and Click handler returns at once, so buttons checked from
    ''' code raise none of this control's events.
    ''' </summary>
    Private m_EventOff As Boolean

    ''' <summary>
    ''' These two fields are the single source of the alignment; the buttons only mirror them.
    ''' </summary>
    Private m_ao As G2d.AllinOriz
    Private m_av As G2d.AllinVert

    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("MideVan")> _
    <System.ComponentModel.Description("Allineamento orizzontale.")> _
    Public Property AllineamentoOrizzontale() As G2d.AllinOriz
        Get
            AllineamentoOrizzontale = m_ao
        End Get
        Set(ByVal value As G2d.AllinOriz)
            ' An equal value does nothing. Setting from code never raises ISAllinOrizCambiato;
            ' only user choices do.
            If value <> m_ao Then
                m_ao = value
                ' The CheckedChanged handlers write their own button's value without looking at
                ' whether it was checked or unchecked. The flag keeps any firing during the update
                ' from overwriting m_ao or raising events.
                m_EventOff = True
                CtrlAggiorna()
                m_EventOff = False
            End If
        End Set
    End Property

    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("MideVan")> _
    <System.ComponentModel.Description("Allineamento verticale.")> _
    Public Property AllineamentoVerticale() As G2d.AllinVert
        Get
            AllineamentoVerticale = m_av
        End Get
        Set(ByVal value As G2d.AllinVert)
            If value <> m_av Then
                m_av = value
                m_EventOff = True
                CtrlAggiorna()
                m_EventOff = False
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Allineamento() As G2d.Allineamento
        Get
            ' Builds a new value on every read from both fields. It is hidden from the designer
            ' and not serialized because it is derived from the two serialized properties.
            Allineamento = New G2d.Allineamento(m_ao, m_av)
        End Get
    End Property

    ''' <summary>
    ''' Checks the button matching each field. A value outside the three listed cases leaves that
    ''' group untouched. Callers raise m_EventOff around this call.
    ''' </summary>
    Private Sub CtrlAggiorna()
        Select Case m_ao
            Case G2d.AllinOriz.Centro
                Me.c_ao_cen.Checked = True
            Case G2d.AllinOriz.Destra
                Me.c_ao_des.Checked = True
            Case G2d.AllinOriz.Sinistra
                Me.c_ao_sin.Checked = True
        End Select
        Select Case m_av
            Case G2d.AllinVert.Centro
                Me.c_av_cen.Checked = True
            Case G2d.AllinVert.Sopra
                Me.c_av_sop.Checked = True
            Case G2d.AllinVert.Sotto
                Me.c_av_sot.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' For example, with m_ao = Centro and the user picking left, this stores Sinistra and raises
    ''' ISAllinOrizCambiato once. Any later firing from the same button finds the value equal and
    ''' stays silent.
    ''' </summary>
    Private Sub c_ao_sin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ao_sin.CheckedChanged
        If m_EventOff Then
            Return
        End If

        If m_ao <> G2d.AllinOriz.Sinistra Then
            m_ao = G2d.AllinOriz.Sinistra
            SegnalaAllinOrizCambiato()
        End If

    End Sub
    ''' <summary>
    ''' Raises the click event only when m_ao already equals this button's value, so the event
    ''' always refers to the current alignment.
    ''' </summary>
    Private Sub c_ao_sin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ao_sin.Click
        If m_EventOff Then
            Return
        End If

        If m_ao = G2d.AllinOriz.Sinistra Then
            SegnalaAllinOrizClick()
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as the left pair, for the centre value.
    ''' </summary>
    Private Sub c_ao_cen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ao_cen.CheckedChanged
        If m_EventOff Then
            Return
        End If

        If m_ao <> G2d.AllinOriz.Centro Then
            m_ao = G2d.AllinOriz.Centro
            SegnalaAllinOrizCambiato()
        End If

    End Sub
    Private Sub c_ao_cen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ao_cen.Click
        If m_EventOff Then
            Return
        End If

        If m_ao = G2d.AllinOriz.Centro Then
            SegnalaAllinOrizClick()
        End If
    End Sub
    ''' <summary>
    ''' Same pattern, for the right value.
    ''' </summary>
    Private Sub c_ao_des_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ao_des.CheckedChanged
        If m_EventOff Then
            Return
        End If

        If m_ao <> G2d.AllinOriz.Destra Then
            m_ao = G2d.AllinOriz.Destra
            SegnalaAllinOrizCambiato()
        End If

    End Sub
    Private Sub c_ao_des_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ao_des.Click
        If m_EventOff Then
            Return
        End If

        If m_ao = G2d.AllinOriz.Destra Then
            SegnalaAllinOrizClick()
        End If
    End Sub

    ''' <summary>
    ''' The vertical group mirrors the horizontal one, writing m_av and raising the vertical events.
    ''' </summary>
    Private Sub c_av_sop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_av_sop.CheckedChanged
        If m_EventOff Then
            Return
        End If

        If m_av <> G2d.AllinVert.Sopra Then
            m_av = G2d.AllinVert.Sopra
            SegnalaAllinVertCambiato()
        End If

    End Sub
    Private Sub c_av_sop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_av_sop.Click
        If m_EventOff Then
            Return
        End If

        If m_av = G2d.AllinVert.Sopra Then
            SegnalaAllinVertClick()
        End If
    End Sub
    Private Sub c_av_cen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_av_cen.CheckedChanged
        If m_EventOff Then
            Return
        End If

        If m_av <> G2d.AllinVert.Centro Then
            m_av = G2d.AllinVert.Centro
            SegnalaAllinVertCambiato()
        End If

    End Sub
    Private Sub c_av_cen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_av_cen.Click
        If m_EventOff Then
            Return
        End If

        If m_av = G2d.AllinVert.Centro Then
            SegnalaAllinVertClick()
        End If
    End Sub
    ''' <summary>
    ''' Last vertical button, using the same compare, store and signal steps.
    ''' </summary>
    Private Sub c_av_sot_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_av_sot.CheckedChanged
        If m_EventOff Then
            Return
        End If

        If m_av <> G2d.AllinVert.Sotto Then
            m_av = G2d.AllinVert.Sotto
            SegnalaAllinVertCambiato()
        End If

    End Sub
    Private Sub c_av_sot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_av_sot.Click
        If m_EventOff Then
            Return
        End If

        If m_av = G2d.AllinVert.Sotto Then
            SegnalaAllinVertClick()
        End If
    End Sub

    ''' <summary>
    ''' Pushes the fields to the buttons once the base load has run, with events muted. This shows
    ''' the constructor defaults, which a setter never displays when the assigned value equals them.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        m_EventOff = True
        CtrlAggiorna()
        m_EventOff = False
    End Sub

    ''' <summary>
    ''' Returns when nothing is subscribed. Otherwise it invokes each delegate in subscription order
    ''' with Me and EventArgs.Empty. An exception in one handler skips the ones after it.
    ''' </summary>
    Private Sub SegnalaAllinOrizCambiato()
        If ISAllinOrizCambiatoEvent Is Nothing Then
            Return
        End If
        For Each hDel As ISAllinOrizCambiatoEventHandler In ISAllinOrizCambiatoEvent.GetInvocationList()
            hDel.Invoke(Me, System.EventArgs.Empty)
        Next
    End Sub
    ''' <summary>
    ''' Same dispatch for the vertical change event.
    ''' </summary>
    Private Sub SegnalaAllinVertCambiato()
        If ISAllinVertCambiatoEvent Is Nothing Then
            Return
        End If
        For Each hDel As ISAllinVertCambiatoEventHandler In ISAllinVertCambiatoEvent.GetInvocationList()
            hDel.Invoke(Me, System.EventArgs.Empty)
        Next
    End Sub
    ''' <summary>
    ''' Same dispatch for the horizontal click event.
    ''' </summary>
    Private Sub SegnalaAllinOrizClick()
        If ISAllinOrizClickEvent Is Nothing Then
            Return
        End If
        For Each hDel As ISAllinOrizClickEventHandler In ISAllinOrizClickEvent.GetInvocationList()
            hDel.Invoke(Me, System.EventArgs.Empty)
        Next
    End Sub
    ''' <summary>
    ''' Same dispatch for the vertical click event.
    ''' </summary>
    Private Sub SegnalaAllinVertClick()
        If ISAllinVertClickEvent Is Nothing Then
            Return
        End If
        For Each hDel As ISAllinVertClickEventHandler In ISAllinVertClickEvent.GetInvocationList()
            hDel.Invoke(Me, System.EventArgs.Empty)
        Next
    End Sub

End Class
