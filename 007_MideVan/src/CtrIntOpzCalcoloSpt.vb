''' <summary>
''' A user control for choosing the correction method for each of five SPT coefficients, each shown
''' in its own combo box and stored in a shared OpzCalcoloSpt object. CtrAggiorna copies the
''' object's values into the combo boxes, and each SelectedIndexChanged handler writes the user's
''' pick back to the object. The m_eventoff flag separates the two directions, so that filling the
''' boxes from code is not mistaken for a user edit. ISDatoCambiato is raised only after a user edit
''' has been stored and the boxes refreshed.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrIntOpzCalcoloSpt
    Inherits System.Windows.Forms.UserControl

    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' m_eventoff starts True from its field initializer, so the selections made while filling and
    ''' syncing the lists are ignored by the handlers; the flag is cleared only as the last step.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        m_oc = New GeoInterpretazione.OpzCalcoloSpt
        CtrImposta()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' While True, every selection handler exits at once, which stops programmatic SelectedIndex
    ''' changes from writing back into m_oc or raising the event.
    ''' </summary>
    Private m_eventoff As Boolean = True
    ''' <summary>
    ''' The object being edited; the property hands out and accepts this same reference, so edits
    ''' here change the caller's object directly.
    ''' </summary>
    Private m_oc As GeoInterpretazione.OpzCalcoloSpt

    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property SptOpzioni() As GeoInterpretazione.OpzCalcoloSpt
        Get
            Return m_oc
        End Get
        Set(ByVal value As GeoInterpretazione.OpzCalcoloSpt)
            m_oc = value
            ' Suppression is turned on around the refresh so loading a new object neither alters
            ' it nor reports a change.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Item order is significant: index 0 is always "Nessuno", and the indices must match those
    ''' used in CtrAggiorna and the handlers.
    ''' </summary>
    Private Sub CtrImposta()
        c_cb.BeginUpdate()
        c_cb.Items.Clear()
        c_cb.Items.Add("Nessuno")
        c_cb.Items.Add("Skempton 86")
        c_cb.EndUpdate()

        c_cr.BeginUpdate()
        c_cr.Items.Clear()
        c_cr.Items.Add("Nessuno")
        c_cr.Items.Add("Skempton 86")
        c_cr.EndUpdate()

        c_cs.BeginUpdate()
        c_cs.Items.Clear()
        c_cs.Items.Add("Nessuno")
        c_cs.Items.Add("Skempton 86")
        c_cs.EndUpdate()

        c_ce.BeginUpdate()
        c_ce.Items.Clear()
        c_ce.Items.Add("Nessuno")
        c_ce.Items.Add("Schmertmann 79")
        c_ce.EndUpdate()

        ' This is the only list with three entries: index 1 is LiaoWhitman86 and index 2 is
        ' Skempton86.
        c_cn.BeginUpdate()
        c_cn.Items.Clear()
        c_cn.Items.Add("Nessuno")
        c_cn.Items.Add("Liao Whitman 86")
        c_cn.Items.Add("Skempton 86")
        c_cn.EndUpdate()

        CtrAggiorna()
    End Sub

    ''' <summary>
    ''' Any enum value without a listed case falls to index 0; for example, a MetCoefCe other than
    ''' Schmertmann79 displays as "Nessuno".
    ''' </summary>
    Private Sub CtrAggiorna()
        Select Case m_oc.MetCoefCb
            Case Geo.SptCorrezioneCb.Skempton86
                c_cb.SelectedIndex = 1
            Case Else
                c_cb.SelectedIndex = 0
        End Select
        Select Case m_oc.MetCoefCr
            Case Geo.SptCorrezioneCr.Skempton86
                c_cr.SelectedIndex = 1
            Case Else
                c_cr.SelectedIndex = 0
        End Select
        Select Case m_oc.MetCoefCs
            Case Geo.SptCorrezioneCs.Skempton86
                c_cs.SelectedIndex = 1
            Case Else
                c_cs.SelectedIndex = 0
        End Select
        Select Case m_oc.MetCoefCe
            Case Geo.SptCorrezioneCe.Schmertmann79
                c_ce.SelectedIndex = 1
            Case Else
                c_ce.SelectedIndex = 0
        End Select
        Select Case m_oc.MetCoefCn
            Case Geo.SptCorrezioneCn.LiaoWhitman86
                c_cn.SelectedIndex = 1
            Case Geo.SptCorrezioneCn.Skempton86
                c_cn.SelectedIndex = 2
            Case Else
                c_cn.SelectedIndex = 0
        End Select
    End Sub

    Private Sub SegnalaDatoCambiato()
        ' With no subscribers the event list is Nothing, so nothing is invoked.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        Dim delg As ISDatoCambiatoEventHandler
        ' Handlers run one after another in subscription order, and an exception in one stops the
        ' ones after it.
        For Each delg In ISDatoCambiatoEvent.GetInvocationList
            delg.Invoke(Me, EventArgs.Empty)
        Next
    End Sub

    Private Sub c_cb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cb.SelectedIndexChanged
        ' Every selection handler follows the same steps: store the choice, refresh the boxes
        ' under suppression, then raise the change.
        If m_eventoff Then Exit Sub
        Select Case c_cb.SelectedIndex
            Case 1
                m_oc.MetCoefCb = Geo.SptCorrezioneCb.Skempton86
            ' Every other index, including -1 when nothing is selected, stores Nessuno.
            Case Else
                m_oc.MetCoefCb = Geo.SptCorrezioneCb.Nessuno
        End Select
        m_eventoff = True
        ' The refresh makes the boxes show the stored value, so an index of -1 snaps back to 0.
        CtrAggiorna()
        m_eventoff = False
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_cr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cr.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        Select Case c_cr.SelectedIndex
            Case 1
                m_oc.MetCoefCr = Geo.SptCorrezioneCr.Skempton86
            Case Else
                m_oc.MetCoefCr = Geo.SptCorrezioneCr.Nessuno
        End Select
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_cs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cs.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        Select Case c_cs.SelectedIndex
            Case 1
                m_oc.MetCoefCs = Geo.SptCorrezioneCs.Skempton86
            Case Else
                m_oc.MetCoefCs = Geo.SptCorrezioneCs.Nessuno
        End Select
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_ce_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ce.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        Select Case c_ce.SelectedIndex
            Case 1
                m_oc.MetCoefCe = Geo.SptCorrezioneCe.Schmertmann79
            Case Else
                m_oc.MetCoefCe = Geo.SptCorrezioneCe.Nessuno
        End Select
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_cn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cn.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        ' For example, index 2 stores Skempton86, and CtrAggiorna then selects index 2 again, so
        ' the event fires once.
        Select Case c_cn.SelectedIndex
            Case 1
                m_oc.MetCoefCn = Geo.SptCorrezioneCn.LiaoWhitman86
            Case 2
                m_oc.MetCoefCn = Geo.SptCorrezioneCn.Skempton86
            Case Else
                m_oc.MetCoefCn = Geo.SptCorrezioneCn.Nessuno
        End Select
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
        SegnalaDatoCambiato()
    End Sub

End Class
