''' <summary>
''' Edits the single R3 value of a TabellaCap6p4pVI table through the numeric control c_r3_gt.
''' CtrAggiorna copies the value and the SolaLettura flag into the control. ISNumTextChanging vetoes
''' edits that are read-only or not positive, and ISNumTextChanged writes the accepted value back
''' and raises ISDatoCambiato. The m_eventoff flag mutes these handlers during construction and
''' rebinding.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC17gen18TabCap6p4pVI
    Private m_eventoff As Boolean = True

    Sub New()
        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_tab = New NorNTC17gen18.TabellaCap6p4pVI(False)
        CtrImposta()
        m_eventoff = False
    End Sub
    Private m_tab As NorNTC17gen18.TabellaCap6p4pVI
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TabDati() As NorNTC17gen18.TabellaCap6p4pVI
        Get
            Return m_tab
        End Get
        Set(ByVal value As NorNTC17gen18.TabellaCap6p4pVI)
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
        ' Sets up a plain number with no physical dimension and a factor of 1, shown without
        ' rounding so the stored value is not altered.
        c_r3_gt.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0#)
        c_r3_gt.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        CtrAggiorna()
    End Sub
    Private Sub CtrAggiorna()
        c_r3_gt.NumReadOnly = m_tab.SolaLettura
        c_r3_gt.NumValore = m_tab(NorNTC17gen18.ColonnaResistenza.R3)
    End Sub
    Private Sub SegnalaDatoCambiato()
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        Dim d As ISDatoCambiatoEventHandler
        For Each d In ISDatoCambiatoEvent.GetInvocationList
            d.Invoke(Me, EventArgs.Empty)
        Next
    End Sub
    Private Sub c_r3_gt_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gt.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        ' Rejects the new text when the table is read-only or the value is zero or negative, for
        ' example 0 or -2.
        If e.ValoreNuovo <= 0# Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r3_gt_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_r3_gt.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        ' Writes the value and raises the event only when the value really differs, so entering
        ' the same number again raises nothing.
        If m_tab(NorNTC17gen18.ColonnaResistenza.R3) <> c_r3_gt.NumValore Then
            m_tab(NorNTC17gen18.ColonnaResistenza.R3) = c_r3_gt.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)
End Class
