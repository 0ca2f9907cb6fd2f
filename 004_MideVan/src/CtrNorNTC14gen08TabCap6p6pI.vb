''' <summary>
''' Edits the two values GammaTem and GammaPer of a NorNTC14gen08.TabellaCap6p6pI through the
''' numeric fields c_r3_rt and c_r3_rp, and raises ISDatoCambiato when the user changes one of them.
''' CtrAggiorna copies the table into the fields. The TabDati setter and TabAggiorna wrap that copy
''' with m_eventoff set, so the change events the copy fires neither write back nor raise the event.
''' The ISNumTextChanging handlers veto an edit while the table is read-only or when the new value
''' is zero or negative, and the ISNumTextChanged handlers store the accepted value in the table.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC14gen08TabCap6p6pI

    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Starts True so that field events fired while the constructor builds and fills the control
    ''' are ignored; the constructor clears it only after CtrImposta.
    ''' </summary>
    Dim m_eventoff As Boolean = True
    Dim m_tab As NorNTC14gen08.TabellaCap6p6pI   'oggetto principale visualizzato

    Public Sub New()

        ' chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_tab = New NorNTC14gen08.TabellaCap6p6pI(False)
        CtrImposta()
        m_eventoff = False

    End Sub

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TabDati As NorNTC14gen08.TabellaCap6p6pI
        Get
            Return (m_tab)
        End Get
        Set(ByVal value As NorNTC14gen08.TabellaCap6p6pI)
            m_tab = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    Public Sub TabAggiorna()

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    Private Sub CtrImposta()

        CtrAggiorna()

    End Sub

    Private Sub CtrAggiorna()

        c_r3_rt.NumReadOnly = m_tab.SolaLettura
        c_r3_rp.NumReadOnly = m_tab.SolaLettura
        c_r3_rt.NumValore = m_tab.GammaTem
        c_r3_rp.NumValore = m_tab.GammaPer

    End Sub

    Private Sub SegnalaDatoCambiato()

        ' Each subscriber is called in turn with this control as sender and empty arguments; with
        ' no subscribers nothing happens.
        If ISDatoCambiatoEvent Is Nothing Then Return
        For Each d As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList
            d.Invoke(Me, System.EventArgs.Empty)
        Next

    End Sub

    Private Sub c_r3_rt_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_rt.ISNumTextChanging

        If m_eventoff Then Return
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        ' Clearing ConsentiModifica refuses the edit, so typing 0 or -1 is rejected, as is any
        ' edit while SolaLettura is set.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

    End Sub

    Private Sub c_r3_rt_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_rt.ISNumTextChanged

        If m_eventoff Then Return
        If m_tab.SolaLettura Then Return

        ' Comparing first means that re-entering the value already stored does not mark the data
        ' as changed.
        If Not m_tab.GammaTem = c_r3_rt.NumValore Then
            m_tab.GammaTem = c_r3_rt.NumValore
            SegnalaDatoCambiato()
        End If

    End Sub

    Private Sub c_r3_rp_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_rp.ISNumTextChanging

        If m_eventoff Then Return
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

    End Sub

    Private Sub c_r3_rp_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_rp.ISNumTextChanged

        If m_eventoff Then Return
        If m_tab.SolaLettura Then Return

        If Not m_tab.GammaPer = c_r3_rp.NumValore Then
            m_tab.GammaPer = c_r3_rp.NumValore
            SegnalaDatoCambiato()
        End If

    End Sub

End Class
