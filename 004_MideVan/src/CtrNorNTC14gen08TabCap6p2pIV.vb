Option Explicit On
Option Strict On
Option Infer Off

''' <summary>
''' Classe per la definizione del controllo Controllo della classe TabellaCap6p2pIV.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC14gen08TabCap6p2pIV

    ''' <summary>
    ''' Evento generato al cambiare delle informazioni nella tabella
    ''' </summary>
    Public Event ISDatoCambiato(ByVal sender As System.Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Starts True so that the values loaded into the fields during construction are not taken as
    ''' user edits. The constructor clears it only after the first refresh.
    ''' </summary>
    Private m_eventoff As Boolean = True
    Private m_tab As NorNTC14gen08.TabellaCap6p2pIV

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_tab = New NorNTC14gen08.TabellaCap6p2pIV(False)
        CtrImposta()
        ' From here on, edits in the fields are checked and copied into m_tab.
        m_eventoff = False

    End Sub

    ''' <summary>
    ''' Imposta o restituisce la tabella del controllo.
    ''' </summary>
    ''' <value>Un oggetto di tipo TabellaCap6p2pIV</value>
    ''' <returns>Un oggetto di tipo TabellaCap6p2pIV</returns>
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TabDati() As NorNTC14gen08.TabellaCap6p2pIV
        Get
            Return m_tab
        End Get
        Set(ByVal value As NorNTC14gen08.TabellaCap6p2pIV)
            ' CtrAggiorna reads the new table at once, so value must be a table object. The fields
            ' are filled with events muted, so assigning a table raises no ISDatoCambiato.
            m_tab = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Aggiorna il controllo e tutte le classi correlate della tabella TabellaCap6p2pIV
    ''' </summary>
    Public Sub TabAggiorna()
        ' Use after m_tab was changed elsewhere. The fields are refreshed without writing back to
        ' the table or raising ISDatoCambiato.
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    '/---------------------------------------------------------------------
    ' Gestione degli Eventi e procedure private per la classe TabellaCap6p2pIV
    '/---------------------------------------------------------------------

    Private Sub CtrImposta()
        CtrAggiorna()
    End Sub

    ''' <summary>
    ''' Copies the read-only state and the six factors from m_tab into the fields. Callers keep
    ''' m_eventoff True so that any field events raised here are ignored by the handlers.
    ''' </summary>
    Private Sub CtrAggiorna()

        c_hyd_gg1f.NumReadOnly = m_tab.SolaLettura
        c_hyd_gg1s.NumReadOnly = m_tab.SolaLettura
        c_hyd_gg2f.NumReadOnly = m_tab.SolaLettura
        c_hyd_gg2s.NumReadOnly = m_tab.SolaLettura
        c_hyd_gqif.NumReadOnly = m_tab.SolaLettura
        c_hyd_gqis.NumReadOnly = m_tab.SolaLettura
        ' Favorevole goes to the fields ending in f and Sfavorevole to those ending in s. The
        ' Changed handlers use the same pairing, so changing one side alone would write a value
        ' into the other factor.
        c_hyd_gg1f.NumValore = m_tab.GammaG1(NorNTC14gen08.TipoEffetto.Favorevole)
        c_hyd_gg1s.NumValore = m_tab.GammaG1(NorNTC14gen08.TipoEffetto.Sfavorevole)
        c_hyd_gg2f.NumValore = m_tab.GammaG2(NorNTC14gen08.TipoEffetto.Favorevole)
        c_hyd_gg2s.NumValore = m_tab.GammaG2(NorNTC14gen08.TipoEffetto.Sfavorevole)
        c_hyd_gqif.NumValore = m_tab.GammaQ(NorNTC14gen08.TipoEffetto.Favorevole)
        c_hyd_gqis.NumValore = m_tab.GammaQ(NorNTC14gen08.TipoEffetto.Sfavorevole)

    End Sub

    ''' <summary>
    ''' Same effect as RaiseEvent ISDatoCambiato. Handlers run one by one in subscription order, and
    ''' an exception in one stops the rest.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        ' ISDatoCambiatoEvent is the delegate field behind the event. It is Nothing while nobody
        ' has subscribed.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        For Each dlg As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList
            dlg.Invoke(Me, System.EventArgs.Empty)
        Next
    End Sub

    '/---------------------------------------------------------------------
    ' Gestione degli Eventi per il controllo TabellaCap6p2pIV
    '/---------------------------------------------------------------------

    Private Sub c_hyd_gg1f_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_hyd_gg1f.ISNumTextChanging
        If (m_eventoff) Then Exit Sub

        ' Evento prima che l'utente modifichi il valore
        ' e' possibile impedire la modifica con e.consentimodifica = False

        ' Verifica se la tabella e' di sola lettura: in tal caso non fare nulla
        If m_tab.SolaLettura Then
            e.ConsentiModifica = False
        End If

        ' Factors must be strictly positive: 0 and -1.1 are refused, 0.9 is accepted. Both checks
        ' only clear ConsentiModifica, so neither can undo a refusal made by the other.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

    End Sub

    Private Sub c_hyd_gg1f_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_hyd_gg1f.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' Evento eseguito dopo che l'utente modifica il valore
        ' copia i valori dal controllo alla tabella associata

        ' Verifica se la tabella e' di sola lettura: in tal caso non fare nulla
        If m_tab.SolaLettura Then Exit Sub

        ' Compared first so that entering the stored value again, for example 1.3 over 1.3, raises
        ' no ISDatoCambiato.
        If m_tab.GammaG1(NorNTC14gen08.TipoEffetto.Favorevole) <> c_hyd_gg1f.NumValore Then
            m_tab.GammaG1(NorNTC14gen08.TipoEffetto.Favorevole) = c_hyd_gg1f.NumValore
            ' Raised after the table holds the new value, so listeners reading TabDati see it.
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_hyd_gg1s_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_hyd_gg1s.ISNumTextChanging
        If (m_eventoff) Then Exit Sub

        ' Evento prima che l'utente modifichi il valore
        ' e' possibile impedire la modifica con e.consentimodifica = False

        ' Verifica se la tabella e' di sola lettura: in tal caso non fare nulla
        If m_tab.SolaLettura Then
            e.ConsentiModifica = False
        End If

        ' Same rule as for c_hyd_gg1f: only values above 0 are allowed.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

    End Sub

    Private Sub c_hyd_gg1s_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_hyd_gg1s.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' Evento eseguito dopo che l'utente modifica il valore
        ' copia i valori dal controllo alla tabella associata

        ' Verifica se la tabella e' di sola lettura: in tal caso non fare nulla
        If m_tab.SolaLettura Then Exit Sub

        ' Written and reported only when the value differs from the table.
        If m_tab.GammaG1(NorNTC14gen08.TipoEffetto.Sfavorevole) <> c_hyd_gg1s.NumValore Then
            m_tab.GammaG1(NorNTC14gen08.TipoEffetto.Sfavorevole) = c_hyd_gg1s.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_hyd_gg2f_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_hyd_gg2f.ISNumTextChanging
        If (m_eventoff) Then Exit Sub

        ' Evento prima che l'utente modifichi il valore
        ' e' possibile impedire la modifica con e.consentimodifica = False

        ' Verifica se la tabella e' di sola lettura: in tal caso non fare nulla
        If m_tab.SolaLettura Then
            e.ConsentiModifica = False
        End If

        ' Same rule as for c_hyd_gg1f: only values above 0 are allowed.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

    End Sub

    Private Sub c_hyd_gg2f_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_hyd_gg2f.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' Evento eseguito dopo che l'utente modifica il valore
        ' copia i valori dal controllo alla tabella associata

        ' Verifica se la tabella e' di sola lettura: in tal caso non fare nulla
        If m_tab.SolaLettura Then Exit Sub

        ' Written and reported only when the value differs from the table.
        If m_tab.GammaG2(NorNTC14gen08.TipoEffetto.Favorevole) <> c_hyd_gg2f.NumValore Then
            m_tab.GammaG2(NorNTC14gen08.TipoEffetto.Favorevole) = c_hyd_gg2f.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_hyd_gg2s_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_hyd_gg2s.ISNumTextChanging
        If (m_eventoff) Then Exit Sub

        ' Evento prima che l'utente modifichi il valore
        ' e' possibile impedire la modifica con e.consentimodifica = False

        ' Verifica se la tabella e' di sola lettura: in tal caso non fare nulla
        If m_tab.SolaLettura Then
            e.ConsentiModifica = False
        End If

        ' Same rule as for c_hyd_gg1f: only values above 0 are allowed.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

    End Sub

    Private Sub c_hyd_gg2s_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_hyd_gg2s.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' Evento eseguito dopo che l'utente modifica il valore
        ' copia i valori dal controllo alla tabella associata

        ' Verifica se la tabella e' di sola lettura: in tal caso non fare nulla
        If m_tab.SolaLettura Then Exit Sub

        ' Written and reported only when the value differs from the table.
        If m_tab.GammaG2(NorNTC14gen08.TipoEffetto.Sfavorevole) <> c_hyd_gg2s.NumValore Then
            m_tab.GammaG2(NorNTC14gen08.TipoEffetto.Sfavorevole) = c_hyd_gg2s.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_hyd_gqif_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_hyd_gqif.ISNumTextChanging
        If (m_eventoff) Then Exit Sub

        ' Evento prima che l'utente modifichi il valore
        ' e' possibile impedire la modifica con e.consentimodifica = False

        ' Verifica se la tabella e' di sola lettura: in tal caso non fare nulla
        If m_tab.SolaLettura Then
            e.ConsentiModifica = False
        End If

        ' Same rule as for c_hyd_gg1f: only values above 0 are allowed.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

    End Sub

    Private Sub c_hyd_gqif_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_hyd_gqif.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' Evento eseguito dopo che l'utente modifica il valore
        ' copia i valori dal controllo alla tabella associata

        ' Verifica se la tabella e' di sola lettura: in tal caso non fare nulla
        If m_tab.SolaLettura Then Exit Sub

        ' Written and reported only when the value differs from the table.
        If m_tab.GammaQ(NorNTC14gen08.TipoEffetto.Favorevole) <> c_hyd_gqif.NumValore Then
            m_tab.GammaQ(NorNTC14gen08.TipoEffetto.Favorevole) = c_hyd_gqif.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_hyd_gqis_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_hyd_gqis.ISNumTextChanging
        If (m_eventoff) Then Exit Sub

        ' Evento prima che l'utente modifichi il valore
        ' e' possibile impedire la modifica con e.consentimodifica = False

        ' Verifica se la tabella e' di sola lettura: in tal caso non fare nulla
        If m_tab.SolaLettura Then
            e.ConsentiModifica = False
        End If

        ' Same rule as for c_hyd_gg1f: only values above 0 are allowed.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

    End Sub

    Private Sub c_hyd_gqis_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_hyd_gqis.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' Evento eseguito dopo che l'utente modifica il valore
        ' copia i valori dal controllo alla tabella associata

        ' Verifica se la tabella e' di sola lettura: in tal caso non fare nulla
        If m_tab.SolaLettura Then Exit Sub

        ' Written and reported only when the value differs from the table.
        If m_tab.GammaQ(NorNTC14gen08.TipoEffetto.Sfavorevole) <> c_hyd_gqis.NumValore Then
            m_tab.GammaQ(NorNTC14gen08.TipoEffetto.Sfavorevole) = c_hyd_gqis.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

End Class
