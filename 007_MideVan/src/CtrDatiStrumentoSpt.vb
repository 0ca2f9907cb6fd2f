Option Explicit On
Option Strict On

''' <summary>
''' controllo di gestione dei dati dello strumento usato nella prova Standard Penetration Test.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrDatiStrumentoSpt
    ''' <summary>
    ''' variabile di classe per disattivare temporaneamente la gestione dell'evento
    ''' c_xx_ISNumTextChanged, in particolare per evitare look-up durante 
    ''' la definizione della variabile di classe m_ds
    ''' e conseguente generazione di segnalazioni di dati modificati.
    ''' la variabile deve essere settata a true all'inizio delle procedure di 
    ''' definizione della variabile m_ds e rimessa a false al termine di queste.
    ''' </summary>
    Private m_eventoff As Boolean
    ''' <summary>
    ''' variabile privata dove vengono salvati i dati dello strumento usato nella prova Standard Penetration Test.
    ''' </summary>
    Private m_ds As GeoDatiStrumentoSpt
    ''' <summary>
    ''' evento generato dal controllo al variare dei dati relativi allo strumento usato nella prova Standard Penetration Test.
    ''' </summary>
    ''' <param name="sender">controllo che ha generato l'evento.</param>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' costruttore senza parametri della classe.
    ''' </summary>
    Public Sub New()
        ' m_eventoff is raised before InitializeComponent so that any change events fired while
        ' the designer fields and CtrImposta fill the controls never write back into m_ds or raise
        ' ISDatoCambiato.
        m_eventoff = True
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent()
        m_ds = New GeoDatiStrumentoSpt
        ' CtrImposta ends by calling CtrAggiorna, so the fields already show the values of the
        ' newly created data object.
        Me.CtrImposta()
        m_eventoff = False

    End Sub
    ''' <summary>
    ''' dati dello strumento usato nella prova Standard Penetration Test trattati dal controllo.
    ''' </summary>
    ''' <value>oggetto di tipo GeoDatiStrumentoSpt.</value>
    ''' <returns>oggetto di tipo GeoDatiStrumentoSpt.</returns>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property SptDatiStrumento() As GeoDatiStrumentoSpt
        Get
            Return m_ds

        End Get
        Set(ByVal value As GeoDatiStrumentoSpt)
            ' The control keeps this same object and every accepted edit is written straight into
            ' it. Assigning Nothing disables all inputs. Setting the property never raises
            ' ISDatoCambiato.
            m_ds = value
            m_eventoff = True
            Me.CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
    ''' <summary>
    ''' imposta dei parametri del controllo.
    ''' </summary>
    Private Sub CtrImposta()
        ' The order of these items is the index mapping used by CtrAggiorna and
        ' c_tp_SelectedIndexChanged: 0 unspecified, 1 Campionatore, 2
        ' CampionatoreSenzaPortaCampione, 3 PuntaConica. Inserting or reordering items needs both
        ' mappings changed.
        c_tp.BeginUpdate()
        c_tp.Items.Clear()
        c_tp.Items.Add("Non precisato")
        c_tp.Items.Add("Campionatore (scarpa tagliente)")
        c_tp.Items.Add("Campionatore senza porta-campione")
        c_tp.Items.Add("Punta conica")
        c_tp.EndUpdate()
        c_dp.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1)
        c_dp.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_mm.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Massa, UMis.TipoDimensione.Diretta, 1)
        c_mm.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_hc.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1)
        c_hc.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_pp.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1)
        c_pp.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_er.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        c_er.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_df.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1)
        c_df.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        Me.CtrAggiorna()
    End Sub
    ''' <summary>
    ''' aggiorna i valori dei componenti del controllo.
    ''' </summary>
    Private Sub CtrAggiorna()
        ' With no data the inputs are disabled and left holding whatever they showed before. Every
        ' handler also exits early, so nothing is written.
        If m_ds Is Nothing Then
            c_tp.Enabled = False
            c_dp.Enabled = False
            c_mm.Enabled = False
            c_hc.Enabled = False
            c_pp.Enabled = False
            c_er.Enabled = False
            c_df.Enabled = False
            Exit Sub
        Else
            c_tp.Enabled = True
            c_dp.Enabled = True
            c_mm.Enabled = True
            c_hc.Enabled = True
            c_pp.Enabled = True
            c_er.Enabled = True
            c_df.Enabled = True
        End If
        ' Any tip type other than the three listed, including Indefinito, is shown as index 0.
        Select Case m_ds.TipoPunta
            Case Geo.SptTipoPunta.Campionatore
                c_tp.SelectedIndex = 1
            Case Geo.SptTipoPunta.CampionatoreSenzaPortaCampione
                c_tp.SelectedIndex = 2
            Case Geo.SptTipoPunta.PuntaConica
                c_tp.SelectedIndex = 3
            Case Else
                c_tp.SelectedIndex = 0
        End Select
        c_dp.NumValore = m_ds.DiametroPunta
        c_mm.NumValore = m_ds.MassaMaglio
        c_hc.NumValore = m_ds.CadutaMaglio
        c_pp.NumValore = m_ds.Penetrazione
        c_er.NumValore = m_ds.Rendimento
        c_df.NumValore = m_ds.DiametroForo

    End Sub
    ''' <summary>
    ''' segnala se delle caratteristiche dello strumento sono stati apportati aggiornamenti.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        ' Each handler is called in turn with this control as sender, not the inner field. An
        ' exception in one handler stops the ones after it.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        Dim r As ISDatoCambiatoEventHandler
        For Each r In ISDatoCambiatoEvent.GetInvocationList
            r(Me, EventArgs.Empty)
        Next

    End Sub

#Region " metodi di gestione degli eventi sollevati dai controlli costituenti il controllo "
    ''' <summary>
    ''' metodo di gestione dell'evento SelectedIndexChanged (evento che cattura qualsiasi modifica) sull'oggetto c_tp.
    ''' </summary>
    ''' <param name="sender">c_tp</param>
    Private Sub c_tp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tp.SelectedIndexChanged
        ' Index -1 or 0 both store Indefinito.
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub
        Select Case c_tp.SelectedIndex
            Case 1
                m_ds.TipoPunta = Geo.SptTipoPunta.Campionatore
            Case 2
                m_ds.TipoPunta = Geo.SptTipoPunta.CampionatoreSenzaPortaCampione
            Case 3
                m_ds.TipoPunta = Geo.SptTipoPunta.PuntaConica
            Case Else
                m_ds.TipoPunta = Geo.SptTipoPunta.Indefinito
        End Select
        ' The fields are refreshed with events switched off so that setting SelectedIndex inside
        ' CtrAggiorna does not re-enter this handler.
        m_eventoff = True
        Me.CtrAggiorna()
        m_eventoff = False
        ' Unlike the numeric fields, this signals without comparing old and new values.
        Me.SegnalaDatoCambiato()

    End Sub
    ''' <summary>
    ''' metodo di gestione dell'evento ISNumTextChanging (evento generato con modifica della stringa contenuta nella casella di testo con le informazioni dell'oggetto c_dp e prima che questa modifica venga accettata) sull'oggetto c_dp.
    ''' </summary>
    ''' <param name="sender">c_dp</param>
    Private Sub c_dp_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_dp.ISNumTextChanging
        ' While m_eventoff is set, values loaded from m_ds are accepted unchecked, so a stored
        ' zero or negative value is still displayed.
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub
        ' Tip diameter must be strictly positive. A new value of 0 or less is refused before the
        ' text is accepted.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

    End Sub
    ''' <summary>
    ''' metodo di gestione dell'evento ISNumTextChanged (evento generato alla modifica della stringa contenuta nella casella di testo con le informazioni dell'oggetto c_dp) sull'oggetto c_dp.
    ''' </summary>
    ''' <param name="sender">c_dp</param>
    Private Sub c_dp_ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_dp.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub
        ' The comparison keeps ISDatoCambiato from firing when the text changes but the parsed
        ' value does not, for example when the same number is retyped.
        If m_ds.DiametroPunta <> c_dp.NumValore Then
            m_ds.DiametroPunta = c_dp.NumValore
            Me.SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' metodo di gestione dell'evento ISNumTextChanging (evento generato con modifica della stringa contenuta nella casella di testo con le informazioni dell'oggetto c_mm e prima che questa modifica venga accettata) sull'oggetto c_mm.
    ''' </summary>
    ''' <param name="sender">c_mm</param>
    Private Sub c_mm_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_mm.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub
        ' Hammer mass must be strictly positive. A value of 0 or less is refused.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

    End Sub
    ''' <summary>
    ''' metodo di gestione dell'evento ISNumTextChanged (evento generato alla modifica della stringa contenuta nella casella di testo con le informazioni dell'oggetto c_mm) sull'oggetto c_mm.
    ''' </summary>
    ''' <param name="sender">c_mm</param>
    Private Sub c_mm_ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_mm.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub
        ' Signals only when the stored value actually differs.
        If m_ds.MassaMaglio <> c_mm.NumValore Then
            m_ds.MassaMaglio = c_mm.NumValore
            Me.SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' metodo di gestione dell'evento ISNumTextChanging (evento generato con modifica della stringa contenuta nella casella di testo con le informazioni dell'oggetto c_hc e prima che questa modifica venga accettata) sull'oggetto c_hc.
    ''' </summary>
    ''' <param name="sender">c_hc</param>
    Private Sub c_hc_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_hc.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub
        ' Drop height must be strictly positive. A value of 0 or less is refused.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

    End Sub
    ''' <summary>
    ''' metodo di gestione dell'evento ISNumTextChanged (evento generato alla modifica della stringa contenuta nella casella di testo con le informazioni dell'oggetto c_hc) sull'oggetto c_hc.
    ''' </summary>
    ''' <param name="sender">c_hc</param>
    Private Sub c_hc_ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_hc.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub
        ' Signals only when the stored value actually differs.
        If m_ds.CadutaMaglio <> c_hc.NumValore Then
            m_ds.CadutaMaglio = c_hc.NumValore
            Me.SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' metodo di gestione dell'evento ISNumTextChanging (evento generato con modifica della stringa contenuta nella casella di testo con le informazioni dell'oggetto c_pp e prima che questa modifica venga accettata) sull'oggetto c_pp.
    ''' </summary>
    ''' <param name="sender">c_pp</param>
    Private Sub c_pp_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_pp.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub
        ' The penetration step must be strictly positive. A value of 0 or less is refused.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

    End Sub
    ''' <summary>
    ''' metodo di gestione dell'evento ISNumTextChanged (evento generato alla modifica della stringa contenuta nella casella di testo con le informazioni dell'oggetto c_pp) sull'oggetto c_pp.
    ''' </summary>
    ''' <param name="sender">c_pp</param>
    Private Sub c_pp_ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_pp.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub
        ' Signals only when the stored value actually differs.
        If m_ds.Penetrazione <> c_pp.NumValore Then
            m_ds.Penetrazione = c_pp.NumValore
            Me.SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' metodo di gestione dell'evento ISNumTextChanging (evento generato con modifica della stringa contenuta nella casella di testo con le informazioni dell'oggetto c_er e prima che questa modifica venga accettata) sull'oggetto c_er.
    ''' </summary>
    ''' <param name="sender">c_er</param>
    Private Sub c_er_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_er.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub
        ' Efficiency is a percentage in the range (0, 100]. For example 60 and 100 are accepted,
        ' while 0 and 100.5 are refused.
        If e.ValoreNuovo <= 0 OrElse e.ValoreNuovo > 100 Then e.ConsentiModifica = False

    End Sub
    ''' <summary>
    ''' metodo di gestione dell'evento ISNumTextChanged (evento generato alla modifica della stringa contenuta nella casella di testo con le informazioni dell'oggetto c_er) sull'oggetto c_er.
    ''' </summary>
    ''' <param name="sender">c_er</param>
    Private Sub c_er_ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_er.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub
        ' Signals only when the stored value actually differs.
        If m_ds.Rendimento <> c_er.NumValore Then
            m_ds.Rendimento = c_er.NumValore
            Me.SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' metodo di gestione dell'evento ISNumTextChanging (evento generato con modifica della stringa contenuta nella casella di testo con le informazioni dell'oggetto c_df e prima che questa modifica venga accettata) sull'oggetto c_df.
    ''' </summary>
    ''' <param name="sender">c_df</param>
    Private Sub c_df_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_df.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub
        ' Borehole diameter must be strictly positive. A value of 0 or less is refused.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

    End Sub
    ''' <summary>
    ''' metodo di gestione dell'evento ISNumTextChanged (evento generato alla modifica della stringa contenuta nella casella di testo con le informazioni dell'oggetto c_df) sull'oggetto c_df.
    ''' </summary>
    ''' <param name="sender">c_df</param>
    Private Sub c_df_ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_df.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub
        ' Signals only when the stored value actually differs.
        If m_ds.DiametroForo <> c_df.NumValore Then
            m_ds.DiametroForo = c_df.NumValore
            Me.SegnalaDatoCambiato()
        End If
    End Sub

#End Region

End Class ' CtrDatiStrumentoSpt
