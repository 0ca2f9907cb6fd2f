''' <summary>
''' A Windows Forms user control that edits four on/off options held in a GeoIntCptSu object, each
''' option pairing a check box with one numeric field. CtrAggiorna copies the object into the
''' controls. The event handlers copy user edits back into the object and raise ISDatoCambiato.
''' Every handler first checks m_eventoff, which is set while the code itself writes to the
''' controls, so those writes are neither stored back nor reported. Numeric input is range-checked
''' in the ISNumTextChanging handlers and stored in the ISNumTextChanged handlers. The two
''' coefficient fields are shown as the stored value times 100.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrIntCptSu

    ''' <summary>
    ''' Raised only when a user edit changes a value in m_di, and never during construction or while
    ''' IntDati is being assigned.
    ''' </summary>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' m_eventoff is raised before InitializeComponent because m_di is still Nothing at that point.
    ''' Any handler fired by the designer code would otherwise read members of m_di.
    ''' </summary>
    Sub New()

        ' Imposta l'inizializzazione bloccando gli eventi.
        m_eventoff = True

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Inizializza dati dell'UserControl.
        m_di = New GeoIntCptSu

        ' Imposta e aggiorna l'UserControl.
        CtrImposta()

        ' Avvia gli eventi.
        m_eventoff = False

    End Sub

    ''' <summary>
    ''' Hidden from the property grid and from designer serialization, so the data object is
    ''' supplied only at run time. The setter swaps in the given object and redisplays it.
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property IntDati() As GeoIntCptSu
        Get
            Return m_di
        End Get
        Set(ByVal value As GeoIntCptSu)
            m_di = value
            ' Aggiorna l'UserControl senza generare l'evento ISDatoCambiato.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    Private Sub CtrImposta()
        CtrAggiorna()
    End Sub

    ''' <summary>
    ''' Callers must have m_eventoff set, because each assignment below fires a handler.
    ''' Coefficients are displayed scaled by 100: for example, 0.35 is shown as 35.
    ''' </summary>
    Private Sub CtrAggiorna()
        c_ag77_a.Checked = m_di.Agi77Attivo
        c_ag77_cmm.NumValore = m_di.Agi77CoeMinMax * 100

        ' Each numeric field and its label are enabled only while the check box above them is
        ' ticked.
        c_ag77_cmm.Enabled = c_ag77_a.Checked
        c_ag77_cmm_txt.Enabled = c_ag77_a.Checked

        c_ba80_a.Checked = m_di.Baligh80Attivo
        c_ba80_nk.NumValore = m_di.Baligh80Nk

        c_ba80_nk.Enabled = c_ba80_a.Checked
        c_ba80_nk_txt.Enabled = c_ba80_a.Checked

        c_se82_a.Checked = m_di.Senneset82Attivo
        c_se82_nke.NumValore = m_di.Senneset82Nke

        c_se82_nke.Enabled = c_se82_a.Checked
        c_se82_nke_txt.Enabled = c_se82_a.Checked

        c_ka96_a.Checked = m_di.Karlsrud96Attivo
        c_ka96_cmm.NumValore = m_di.Karlsrud96CoeMinMax * 100

        c_ka96_cmm.Enabled = c_ka96_a.Checked
        c_ka96_cmm_txt.Enabled = c_ka96_a.Checked

    End Sub

    ''' <summary>
    ''' Calls each subscriber in turn with Me and EventArgs.Empty, and returns when there are none.
    ''' An exception in one subscriber stops the remaining ones.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        Dim vdel As ISDatoCambiatoEventHandler
        For Each vdel In ISDatoCambiatoEvent.GetInvocationList
            vdel.Invoke(Me, System.EventArgs.Empty)
        Next
    End Sub

    Private Sub c_ag77_a_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ag77_a.CheckedChanged
        If m_eventoff Then Exit Sub
        ' The comparison keeps a Checked value that equals the stored one from raising the event.
        If m_di.Agi77Attivo <> c_ag77_a.Checked Then
            m_di.Agi77Attivo = c_ag77_a.Checked
            ' Aggiorna l'UserControl senza generare l'evento ISDatoCambiato.
            m_eventoff = True
            ' The full refresh re-applies the enabled state of the numeric field that depends on
            ' this check box.
            CtrAggiorna()
            m_eventoff = False
            ' Genera l'evento ISDatoCambiato.
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_ag77_cmm_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_ag77_cmm.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' Limits are in display units, so 0–100 corresponds to a stored coefficient of 0 to 1. Any
        ' value outside that range clears ConsentiModifica.
        If e.ValoreNuovo < 0 OrElse e.ValoreNuovo > 100 Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_ag77_cmm_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ag77_cmm.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' Dividing by 100 turns the displayed value back into the stored one: typing 40 stores
        ' 0.4. No refresh is needed, because only this one value changed.
        If m_di.Agi77CoeMinMax <> c_ag77_cmm.NumValore / 100 Then
            m_di.Agi77CoeMinMax = c_ag77_cmm.NumValore / 100
            ' Genera l'evento ISDatoCambiato.
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_ba80_a_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ba80_a.CheckedChanged
        If m_eventoff Then Exit Sub
        If m_di.Baligh80Attivo <> c_ba80_a.Checked Then
            m_di.Baligh80Attivo = c_ba80_a.Checked
            ' Aggiorna l'UserControl senza generare l'evento ISDatoCambiato.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
            ' Genera l'evento ISDatoCambiato.
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_ba80_nk_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_ba80_nk.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' Accepts only values from 5 to 21 inclusive.
        If e.ValoreNuovo < 5 OrElse e.ValoreNuovo > 21 Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_ba80_nk_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ba80_nk.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_di.Baligh80Nk <> c_ba80_nk.NumValore Then
            m_di.Baligh80Nk = c_ba80_nk.NumValore
            ' Genera l'evento ISDatoCambiato.
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_se82_a_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_se82_a.CheckedChanged
        If m_eventoff Then Exit Sub
        If m_di.Senneset82Attivo <> c_se82_a.Checked Then
            m_di.Senneset82Attivo = c_se82_a.Checked
            ' Aggiorna l'UserControl senza generare l'evento ISDatoCambiato.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
            ' Genera l'evento ISDatoCambiato.
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_se82_nke_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_se82_nke.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' Accepts only values from 6 to 12 inclusive.
        If e.ValoreNuovo < 6 OrElse e.ValoreNuovo > 12 Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_se82_nke_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_se82_nke.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_di.Senneset82Nke <> c_se82_nke.NumValore Then
            m_di.Senneset82Nke = c_se82_nke.NumValore
            ' Genera l'evento ISDatoCambiato.
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_ka96_a_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ka96_a.CheckedChanged
        If m_eventoff Then Exit Sub
        If m_di.Karlsrud96Attivo <> c_ka96_a.Checked Then
            m_di.Karlsrud96Attivo = c_ka96_a.Checked
            ' Aggiorna l'UserControl senza generare l'evento ISDatoCambiato.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
            ' Genera l'evento ISDatoCambiato.
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_ka96_cmm_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_ka96_cmm.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' Same 0–100 display range as the other coefficient field.
        If e.ValoreNuovo < 0 OrElse e.ValoreNuovo > 100 Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_ka96_cmm_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ka96_cmm.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' Typing 25 stores 0.25. The event fires only when the stored value actually differs.
        If m_di.Karlsrud96CoeMinMax <> c_ka96_cmm.NumValore / 100 Then
            m_di.Karlsrud96CoeMinMax = c_ka96_cmm.NumValore / 100
            ' Genera l'evento ISDatoCambiato.
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' True while the code itself is writing to the controls. Every handler exits early while it is
    ''' set.
    ''' </summary>
    Private m_eventoff As Boolean
    ''' <summary>
    ''' The object being edited. The constructor creates it, and IntDati replaces it.
    ''' </summary>
    Private m_di As GeoIntCptSu

End Class
