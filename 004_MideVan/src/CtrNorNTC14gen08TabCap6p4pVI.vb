''' <summary>
''' A user control that edits the R1, R2 and R3 values of a NorNTC14gen08.TabellaCap6p4pVI through
''' three numeric fields. CtrAggiorna copies the table's values and read-only state into the fields,
''' and the field handlers write user edits back into the table and raise ISDatoCambiato. The
''' m_eventoff flag is raised around every load from the table, so the field events fired by those
''' loads neither write back nor signal a change. TabDati and TabAggiorna are the public ways to
''' reload the fields after the table is replaced or changed from outside.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC14gen08TabCap6p4pVI
    ''' <summary>
    ''' Starts True so field events fired during InitializeComponent and CtrImposta are ignored; the
    ''' constructor clears it only after setup.
    ''' </summary>
    Private m_eventoff As Boolean = True
    Private m_tab As NorNTC14gen08.TabellaCap6p4pVI

#Region " ISDatoCambiato "
    Public Event ISDatoCambiato(ByVal sender As System.Object, ByVal e As System.EventArgs)
#End Region

#Region " TabDati "
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TabDati() As NorNTC14gen08.TabellaCap6p4pVI
        Get
            Return m_tab
        End Get
        Set(ByVal value As NorNTC14gen08.TabellaCap6p4pVI)
            m_tab = value
            ' The flag stays set while CtrAggiorna assigns NumValore, so the changed handlers exit
            ' instead of writing the same values back and raising ISDatoCambiato.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
#End Region

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The control holds its own table until a caller assigns TabDati.
        m_tab = New NorNTC14gen08.TabellaCap6p4pVI(False)
        CtrImposta()
        m_eventoff = False
    End Sub

#Region " TabAggiorna "
    Public Sub TabAggiorna()
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub
#End Region

#Region " CtrImposta - CtrAggiorna "
    Private Sub CtrImposta()
        ' All three fields get the same quantity settings (empty name, Nessuna dimension, Diretta
        ' type, factor 1.0) and decimal rounding, so they display plain numbers.
        c_r1_gt.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        c_r1_gt.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_r2_gt.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        c_r2_gt.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_r3_gt.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        c_r3_gt.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        CtrAggiorna()
    End Sub

    Private Sub CtrAggiorna()
        ' Read-only state is pushed to the fields on every reload, so a table switched to
        ' SolaLettura locks the fields at the next TabDati or TabAggiorna call.
        c_r1_gt.NumReadOnly = m_tab.SolaLettura
        c_r2_gt.NumReadOnly = m_tab.SolaLettura
        c_r3_gt.NumReadOnly = m_tab.SolaLettura
        c_r1_gt.NumValore = m_tab(NorNTC14gen08.ColonnaResistenza.R1)
        c_r2_gt.NumValore = m_tab(NorNTC14gen08.ColonnaResistenza.R2)
        c_r3_gt.NumValore = m_tab(NorNTC14gen08.ColonnaResistenza.R3)
    End Sub
#End Region

#Region " SCHEMA - SegnalaDatoCambiato "
    Private Sub SegnalaDatoCambiato()
        ' ISDatoCambiatoEvent is the event's backing delegate, which is Nothing when no handler is
        ' attached. Each handler is invoked in turn with Me as sender; an exception in one stops
        ' the rest.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        For Each d As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList
            d.Invoke(Me, EventArgs.Empty)
        Next d
    End Sub
#End Region

#Region " BLOCCO NUMERO "


    Private Sub c_r1_gt_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r1_gt.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' A read-only table blocks typing, and any value of zero or below is rejected, e.g. 0 or
        ' -2 is refused while 0.5 is accepted; the R2 and R3 handlers apply the same rules.
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r1_gt_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r1_gt.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        ' Comparing first means a text change that leaves the number unchanged neither touches the
        ' table nor raises ISDatoCambiato.
        If m_tab(NorNTC14gen08.ColonnaResistenza.R1) <> c_r1_gt.NumValore Then
            m_tab(NorNTC14gen08.ColonnaResistenza.R1) = c_r1_gt.NumValore
            SegnalaDatoCambiato()
        End If

    End Sub

    Private Sub c_r2_gt_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r2_gt.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r2_gt_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r2_gt.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab(NorNTC14gen08.ColonnaResistenza.R2) <> c_r2_gt.NumValore Then
            m_tab(NorNTC14gen08.ColonnaResistenza.R2) = c_r2_gt.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_r3_gt_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gt.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Same write-back as R1 and R2, only for column R3.
    ''' </summary>
    Private Sub c_r3_gt_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gt.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gt.NumValore Then
            m_tab(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gt.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
#End Region

End Class
