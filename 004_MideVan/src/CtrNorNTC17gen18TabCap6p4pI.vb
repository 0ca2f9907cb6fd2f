Imports UMis
''' <summary>
''' Controllo per la gestione della Tabella Cap 6.4.I
''' </summary>
''' <remarks></remarks>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC17gen18TabCap6p4pI
    ''' <summary>
    ''' Evento generato quando il controllo è stato modificato dall'utente e il dato è cambiato
    ''' </summary>
    ''' <param name="sender">mittente</param>
    ''' <param name="e">argomenti</param>
    ''' <remarks></remarks>
    Public Event ISDatoCambiato(sender As Object, e As System.EventArgs)

    ''' <summary>
    ''' Starts True so that values loaded during construction neither pass the edit checks nor raise
    ''' ISDatoCambiato; the constructor clears it at the end.
    ''' </summary>
    Private m_eventoff As Boolean = True


    ''' <summary>
    ''' Costruttore
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        m_tab = New NorNTC14gen08.TabellaCap6p4pI(False)

        ' aggiornamento dati interfaccia
        CtrImposta()
        m_eventoff = False
    End Sub

    Private m_tab As NorNTC14gen08.TabellaCap6p4pI
    ''' <summary>
    ''' Tabella Contenente i coefficienti
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TabDati() As NorNTC14gen08.TabellaCap6p4pI
        Get
            ' Setting Nothing fails inside CtrAggiorna, which reads m_tab without a check.
            Return m_tab
        End Get
        Set(ByVal value As NorNTC14gen08.TabellaCap6p4pI)
            ' oggetto da gestire
            m_tab = value
            ' Events stay off while the new table is shown, otherwise the change handlers would
            ' write the values back into it and signal a change.
            m_eventoff = True
            ' aggiornamento controlli
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Aggiorna l'interfaccia con i valori della tabella
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub TabAggiorna()
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Imposta i controlli dell'interfaccia
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrImposta()
        CtrAggiorna()
    End Sub

    ''' <summary>
    ''' Aggiorna i controlli dell'interfaccia che presentano i valori modificabili dall'utente
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrAggiorna()
        c_r3_cp.NumReadOnly = m_tab.SolaLettura
        c_r3_sc.NumReadOnly = m_tab.SolaLettura
        c_r3_cp.NumValore = m_tab(NorNTC14gen08.ColonnaResistenza.R3)
        c_r3_sc.NumValore = m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R3)
    End Sub

    Private Sub SegnalaDatoCambiato()
        RaiseEvent ISDatoCambiato(Me, System.EventArgs.Empty)
    End Sub

    Private Sub c_r3_cp_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_cp.ISNumTextChanging
        ' While loading, the checks are skipped, so read-only or non-positive table values are
        ' still displayed.
        If m_eventoff = True Then Return
        If m_tab.SolaLettura = True Then e.ConsentiModifica = False
        ' Zero and negative factors are refused.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_r3_cp_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_r3_cp.ISNumTextChanged
        If m_eventoff = True Then Return
        ' Second guard on read-only, so the table is never written when it is read-only.
        If m_tab.SolaLettura = True Then Return
        ' Writing only on a real difference keeps re-entering the same value from raising
        ' ISDatoCambiato.
        If m_tab(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_cp.NumValore Then
            m_tab(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_cp.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    Private Sub c_r3_sc_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_sc.ISNumTextChanging
        If m_eventoff = True Then Return
        If m_tab.SolaLettura = True Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r3_sc_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_r3_sc.ISNumTextChanged
        If m_eventoff = True Then Return
        If m_tab.SolaLettura = True Then Return
        If m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_sc.NumValore Then
            m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_sc.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
End Class
