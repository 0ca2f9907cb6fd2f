''' <summary>
''' Controllo per l'impostazione delle opzioni statistiche
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrIntOpzStatistica
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Evento scatenato al cambiamento di una impostazione
    ''' </summary>
    ''' <param name="sender">L'oggetto che ha determinato il cambiamento</param>
    ''' <param name="e">Gli argomenti dell'evento</param>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Variabile booleana che segnala quando gli eventi sono disabilitati
    ''' </summary>
    Private m_eventoff As Boolean = True

    ''' <summary>
    ''' Variabile locale di stato che contiene le impostazioni da visualizzare e 
    ''' modificare
    ''' </summary>
    Private m_oc As GeoInterpretazione.OpzStatistica
    ''' <summary>
    ''' Costruttore della classe
    ''' </summary>
    Public Sub New()
        ' m_eventoff starts True, so the SelectedIndex and NumValore assignments made while
        ' filling the controls reach the handlers with events off: nothing is written back to m_oc
        ' and ISDatoCambiato is not raised until construction ends.
        MyBase.New()

        ' Inizializzazione controllo
        InitializeComponent()

        ' Creazione oggetto
        m_oc = New GeoInterpretazione.OpzStatistica

        ' Impostazione controlli
        CtrImposta()

        ' Abilita eventi
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Proprietà che consente la modifica delle opzioni statistica da applicare al documento 
    ''' </summary>
    ''' <value>L'oggetto OpzStatistica da impostare</value>
    ''' <returns>L'oggetto OpzStatistica correntemente impostato</returns>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property StatOpzioni() As GeoInterpretazione.OpzStatistica
        Get
            'Restituisce opzioni correnti
            Return m_oc
        End Get
        Set(ByVal value As GeoInterpretazione.OpzStatistica)
            ' Imposta opzioni
            m_oc = value

            ' Disabilita eventi
            m_eventoff = True

            ' Aggiorna controllo
            CtrAggiorna()

            ' Abilita eventi
            m_eventoff = False
        End Set
    End Property

#Region " UTILITA' INTERNE "

    ''' <summary>
    ''' Imposta le opzioni disponibili
    ''' </summary>
    Private Sub CtrImposta()
        'preparazione combo 1
        c_mets.BeginUpdate()
        ' The item order is a contract. CtrAggiorna and c_mets_SelectedIndexChanged map index 0 to
        ' Indefinito, 1 to Compensato and 2 to NonCompensato.
        c_mets.Items.Clear()
        c_mets.Items.Add("Non Indicato (nessuna trattazione statistica)")
        c_mets.Items.Add("Compensazione spaziale o strutturale")
        c_mets.Items.Add("Assenza di compensazione")
        c_mets.EndUpdate()

        'preparazione combo 2
        c_metn.BeginUpdate()
        ' The same index contract applies here: 0 is Indefinito, 1 is Numeroso and 2 is Limitato.
        ' Reordering these items would silently swap the stored approach.
        c_metn.Items.Clear()
        c_metn.Items.Add("Non Indicato")
        c_metn.Items.Add("Numerosità elevata")
        c_metn.Items.Add("Numerosità limitata")
        c_metn.EndUpdate()

        ' pulizia controlli coefficienti di variazione
        c_cv_coe.NumGrandezza = New MideVan.UMisGrandezza(String.Empty, Nothing, UMis.TipoDimensione.Diretta, 1.0R)
        ' Each coefficient field gets a fresh quantity with factor 1.0, so the number shown equals
        ' the number stored in m_oc. The rounding method is set to Nessuno.
        c_cv_coe.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno

        ' pulizia controlli angoli di resistenza
        c_cv_fi_arg.NumGrandezza = New MideVan.UMisGrandezza(String.Empty, Nothing, UMis.TipoDimensione.Diretta, 1.0R)
        c_cv_fi_arg.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_cv_fi_lim.NumGrandezza = New MideVan.UMisGrandezza(String.Empty, Nothing, UMis.TipoDimensione.Diretta, 1.0R)
        c_cv_fi_lim.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_cv_fi_sab.NumGrandezza = New MideVan.UMisGrandezza(String.Empty, Nothing, UMis.TipoDimensione.Diretta, 1.0R)
        c_cv_fi_sab.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno

        ' pulizia controlli incrementi moduli di deformazione
        c_cv_su.NumGrandezza = New MideVan.UMisGrandezza(String.Empty, Nothing, UMis.TipoDimensione.Diretta, 1.0R)
        c_cv_su.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno

        'aggiornamento
        CtrAggiorna()

    End Sub
    ''' <summary>
    ''' Aggiorna il controllo sull'oggetto
    ''' </summary>
    Private Sub CtrAggiorna()
        '-----------------------------------------------
        'aggiorna il controllo di selezione della situazione statistica del documento
        Select Case m_oc.ApproccioStatisticoSituazione
            ' Any value other than Compensato or NonCompensato falls to index 0.
            Case GeoInterpretazione.MetodoStatisticoSituazione.Compensato
                c_mets.SelectedIndex = 1
            Case GeoInterpretazione.MetodoStatisticoSituazione.NonCompensato
                c_mets.SelectedIndex = 2
            Case Else
                c_mets.SelectedIndex = 0
        End Select
        'aggiorna il controllo di selezione della dimensione statistica del documento
        Select Case m_oc.ApproccioStatisticoNumerosita
            Case GeoInterpretazione.MetodoStatisticoNumerosita.Numeroso
                c_metn.SelectedIndex = 1
            Case GeoInterpretazione.MetodoStatisticoNumerosita.Limitato
                c_metn.SelectedIndex = 2
            Case Else
                c_metn.SelectedIndex = 0
        End Select
        'aggiorna il controllo che seleziona il punto di discriminazione della "dimensione statistica" del documento
        If m_oc.ApproccioStatisticoNumerositaDiscriminante < c_metnn.Minimum Then
            ' NumericUpDown.Value throws ArgumentOutOfRangeException outside Minimum..Maximum
            ' (1..1000), so the stored threshold is clamped for display only. A stored 0 shows as
            ' 1 but stays 0 in m_oc, because ValueChanged is ignored while events are off.
            c_metnn.Value = c_metnn.Minimum
        ElseIf m_oc.ApproccioStatisticoNumerositaDiscriminante > c_metnn.Maximum Then
            c_metnn.Value = c_metnn.Maximum
        Else
            c_metnn.Value = m_oc.ApproccioStatisticoNumerositaDiscriminante

        End If

        ' The threshold can be edited only while the numerosity is Indefinito. Choosing Numeroso
        ' or Limitato locks it.
        If m_oc.ApproccioStatisticoNumerosita = GeoInterpretazione.MetodoStatisticoNumerosita.Indefinito Then
            c_metnn.Enabled = True
        Else
            c_metnn.Enabled = False

        End If
        'abilita o disabilita i controlli se la situazione assunta e' quella limite definita (o indefinita) - e quindi non si attendono valori
        c_cv_coe.Enabled = Not (m_oc.ApproccioStatisticoNumerosita = GeoInterpretazione.MetodoStatisticoNumerosita.Numeroso)
        ' Only Numeroso disables the five coefficient fields; Limitato and Indefinito leave them
        ' editable.
        c_cv_fi_arg.Enabled = Not (m_oc.ApproccioStatisticoNumerosita = GeoInterpretazione.MetodoStatisticoNumerosita.Numeroso)
        c_cv_fi_lim.Enabled = Not (m_oc.ApproccioStatisticoNumerosita = GeoInterpretazione.MetodoStatisticoNumerosita.Numeroso)
        c_cv_fi_sab.Enabled = Not (m_oc.ApproccioStatisticoNumerosita = GeoInterpretazione.MetodoStatisticoNumerosita.Numeroso)
        c_cv_su.Enabled = Not (m_oc.ApproccioStatisticoNumerosita = GeoInterpretazione.MetodoStatisticoNumerosita.Numeroso)

        'aggiorna il controllo dei coefficienti di variazione
        c_cv_coe.NumValore = m_oc.CvCoe
        'aggiorna il controllo degli angoli di resistenza
        c_cv_fi_arg.NumValore = m_oc.CvFiArgille
        c_cv_fi_lim.NumValore = m_oc.CvFiLimi
        c_cv_fi_sab.NumValore = m_oc.CvFiSabbie
        'aggiorna il controllo degli incrementi delle tensioni di snervamento
        c_cv_su.NumValore = m_oc.CvSu

    End Sub

    ''' <summary>
    ''' Segnala cambiamento di opzione
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        ' With no subscribers the backing delegate is Nothing. Handlers are called one by one in
        ' subscription order, and an exception from one stops the rest.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        Dim d As ISDatoCambiatoEventHandler
        For Each d In ISDatoCambiatoEvent.GetInvocationList
            d.Invoke(Me, EventArgs.Empty)
        Next
    End Sub

#End Region

#Region " SINCRONIZZAZIONE DEI VALORI "

    ''' <summary>
    ''' Rileva cambiamento del Tipo-SituazioneStatistica del documento
    ''' </summary>
    Private Sub c_mets_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_mets.SelectedIndexChanged
        ' Changes caused by CtrAggiorna or by the constructor are ignored, so loading values never
        ' rewrites m_oc.
        If m_eventoff Then Exit Sub
        'aggiorna il tipo-situazionestatistica nell'oggetto
        Select Case c_mets.SelectedIndex
            Case 1
                m_oc.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Compensato
            Case 2
                m_oc.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.NonCompensato
            Case Else
                m_oc.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito
        End Select
        'aggiorna il controllo
        m_eventoff = True
        ' The refresh is needed to update which controls are enabled. The flag stops the
        ' reassigned SelectedIndex from re-entering this handler.
        CtrAggiorna()
        m_eventoff = False
        'segnala cambiamento
        SegnalaDatoCambiato()
    End Sub
    ''' <summary>
    ''' Rileva cambiamento del Tipo-NumerositaStatistica del documento
    ''' </summary>
    Private Sub c_metn_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_metn.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        'aggiorna il tipo-numerositastatistica nell'oggetto
        Select Case c_metn.SelectedIndex
            Case 1
                m_oc.ApproccioStatisticoNumerosita = GeoInterpretazione.MetodoStatisticoNumerosita.Numeroso
            Case 2
                m_oc.ApproccioStatisticoNumerosita = GeoInterpretazione.MetodoStatisticoNumerosita.Limitato
            Case Else
                m_oc.ApproccioStatisticoNumerosita = GeoInterpretazione.MetodoStatisticoNumerosita.Indefinito
        End Select
        'aggiorna il controllo
        m_eventoff = True
        ' Changing the numerosity toggles both the threshold spin and the coefficient fields, so
        ' the whole control is refreshed with events off.
        CtrAggiorna()
        m_eventoff = False
        'segnala cambiamento
        SegnalaDatoCambiato()
    End Sub
    ''' <summary>
    ''' Rileva cambiamento del valore minimo discriminante tra i due approcci al coefficente di variazione del documento
    ''' </summary>
    Private Sub c_metnn_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_metnn.ValueChanged
        If m_eventoff Then Exit Sub
        'rileva nuovo valore
        Dim i As Integer = Convert.ToInt32(c_metnn.Value)
        ' The event is raised only on a real change, e.g. 5 to 6, and not when the same value is
        ' confirmed again.
        If (m_oc.ApproccioStatisticoNumerositaDiscriminante <> i) Then
            'aggiorna l'oggetto
            m_oc.ApproccioStatisticoNumerositaDiscriminante = i
            'segnala cambiamento
            SegnalaDatoCambiato()
        End If
    End Sub
#Region " COEFFICIENTI DI VARIAZIONE "


    ''' <summary>
    ''' Autorizza la modifica dell'incremento
    ''' </summary>
    Private Sub c_cv_coe_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_cv_coe.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' Only values in (0, 100] are accepted: 0 and 100.5 are refused, while 0.01 and 100 pass.
        ' The check is skipped while events are off, so a value loaded from m_oc is never refused.
        If e.ValoreNuovo <= 0 OrElse e.ValoreNuovo > 100 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Rileva cambiamento dell'incremento nel controllo
    ''' </summary>
    Private Sub c_cv_coe_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cv_coe.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' The new value is written and reported only when it differs from the stored one, so edits
        ' that leave the number unchanged raise no event.
        If m_oc.CvCoe <> c_cv_coe.NumValore Then
            m_oc.CvCoe = c_cv_coe.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
#End Region
#Region " ANGOLI DI RESISTENZA "
    ''' <summary>
    ''' Autorizza la modifica dell'incremento
    ''' </summary>
    Private Sub c_cv_fi_arg_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_cv_fi_arg.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' This uses the same (0, 100] range as the cohesion coefficient.
        If e.ValoreNuovo <= 0 OrElse e.ValoreNuovo > 100 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Rileva cambiamento dell'incremento nel controllo
    ''' </summary>
    Private Sub c_cv_fi_arg_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cv_fi_arg.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_oc.CvFiArgille <> c_cv_fi_arg.NumValore Then
            m_oc.CvFiArgille = c_cv_fi_arg.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Autorizza la modifica dell'incremento
    ''' </summary>
    Private Sub c_cv_fi_lim_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_cv_fi_lim.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' This uses the same (0, 100] range as the cohesion coefficient.
        If e.ValoreNuovo <= 0 OrElse e.ValoreNuovo > 100 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Rileva cambiamento dell'incremento nel controllo
    ''' </summary>
    Private Sub c_cv_fi_lim_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cv_fi_lim.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_oc.CvFiLimi <> c_cv_fi_lim.NumValore Then
            m_oc.CvFiLimi = c_cv_fi_lim.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Autorizza la modifica dell'incremento
    ''' </summary>
    Private Sub c_cv_fi_sab_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_cv_fi_sab.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' This uses the same (0, 100] range as the cohesion coefficient.
        If e.ValoreNuovo <= 0 OrElse e.ValoreNuovo > 100 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Rileva cambiamento dell'incremento nel controllo
    ''' </summary>
    Private Sub c_cv_fi_sab_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cv_fi_sab.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_oc.CvFiSabbie <> c_cv_fi_sab.NumValore Then
            m_oc.CvFiSabbie = c_cv_fi_sab.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

#End Region
#Region " MODULI DI DEFORMAZIONE "

    ''' <summary>
    ''' Autorizza la modifica dell'incremento
    ''' </summary>
    Private Sub c_cv_su_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_cv_su.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' This uses the same (0, 100] range as the cohesion coefficient.
        If e.ValoreNuovo <= 0 OrElse e.ValoreNuovo > 100 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Rileva cambiamento dell'incremento nel controllo
    ''' </summary>
    Private Sub c_cv_su_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cv_su.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_oc.CvSu <> c_cv_su.NumValore Then
            m_oc.CvSu = c_cv_su.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
#End Region
#End Region


End Class
