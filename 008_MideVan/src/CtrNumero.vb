#Region " Imports "

Imports System.ComponentModel
Imports System.Windows.Forms

#End Region

''' <summary>
''' Numeric box whose value is always held in the base unit of the quantity and shown in the
''' selected unit. Only the number is typed in the text box, and the side panel c_btn carries the
''' unit symbol. This is the default event in the designer.
''' </summary>
<DefaultEvent("ISNumTextChanged")> Public Class CtrNumero
    Inherits UserControl

#Region " Campi "

    Private Const m_dst As Integer = 6

    ''' <summary>
    ''' Struttura generale della grandezza rappresentata.
    ''' </summary>
    Private m_mis As UMisMisura

    ''' <summary>
    ''' Opzioni di rappresentazione del valore numerico.
    ''' </summary>
    Private m_opz As UMis.OpzTestoNumero

    ''' <summary>
    ''' Strategia di segnalazione.
    ''' </summary>
    Private m_tseg As NumTipoSegnalazione

    ''' <summary>
    ''' Stabilisce se il valore è rappresentato da una stringa vuota.
    ''' </summary>
    Private m_vu As Boolean

    ''' <summary>
    ''' Testo da visualizzare come suggerimento sulla casella di testo.
    ''' </summary>
    Private m_ttip As String

    ''' <summary>
    ''' Se è attivo, viene bloccata la gestione dell'evento.
    ''' </summary>
    Private m_eventoff As Boolean

#End Region

#Region " Costruzione e distruzione "

    ''' <summary>
    ''' Inizializza l'oggetto.
    ''' </summary>
    Public Sub New()

        ' Compatibilità con le FlightRules
        If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then FlightControl.LaunchStatusCheck(Me.GetType, Me, True)

        Call InitializeComponent()

        m_mis = New UMisMisura(0, UMisGrandezza.Nessuna, 0)
        m_opz = UMis.OpzTestoNumero.Predefinito
        m_tseg = NumTipoSegnalazione.SuSingolaModifica

        m_vu = False
        m_ttip = String.Empty
        m_eventoff = False

        ' The Paint handler is attached here, after InitializeComponent, because c_btn does not
        ' exist before that call.
        AddHandler c_btn.Paint, AddressOf c_btn_Paint

    End Sub

#End Region

#Region " Proprietà pubbliche "

    <Description("Grandezza rappresentata."), Category("MideVan")> _
    Public Property NumGrandezza() As UMisGrandezza
        Get
            Return m_mis.Grandezza
        End Get
        Set(ByVal value As UMisGrandezza)
            ' The text is rebuilt only when the value really changes, so reassigning the same
            ' value raises no TextChanged work.
            If Not m_mis.Grandezza.Equals(value) Then
                m_mis.Grandezza = value
                Call ImpostaTesto()
            End If
        End Set
    End Property

    Friend Sub ResetNumGrandezza()
        m_mis.Grandezza = UMisGrandezza.Nessuna
    End Sub

    Friend Function ShouldSerializeNumGrandezza() As Boolean
        Return Not m_mis.Grandezza.Equals(UMisGrandezza.Nessuna)
    End Function

    <Description("Indice dell'unita' di misura utilizzata per la grandezza rappresentata."), Category("MideVan"), DefaultValue(0)> _
    Public Property NumIndiceUnita() As Integer
        Get
            Return m_mis.IndiceUnita
        End Get
        Set(ByVal value As Integer)
            If m_mis.IndiceUnita <> value Then
                m_mis.IndiceUnita = value
                Call ImpostaTesto()
            End If
        End Set
    End Property

    <Description("Valore numerico, nell'unita' di misura base della grandezza."), Category("MideVan"), DefaultValue(0R)> _
    Public Property NumValore() As Double
        Get
            Return m_mis.ValoreBase
        End Get
        Set(ByVal value As Double)
            If m_mis.ValoreBase <> value Then
                m_mis.ValoreBase = value
                Call ImpostaTesto()
            End If
        End Set
    End Property

    <Description("Stabilisce se il controllo deve rappresentare una stringa vuota, finchè l'utente non inserisce un valore valido."), Category("MideVan"), DefaultValue(False)> _
    Public Property NumVuoto() As Boolean
        Get
            Return m_vu
        End Get
        Set(ByVal value As Boolean)
            If m_vu <> value Then
                m_vu = value
                Call ImpostaTesto()
            End If
        End Set
    End Property

    <Description("Opzioni per la rappresentazione del valore."), Category("MideVan")> _
    Public Property NumOpzioni() As UMis.OpzTestoNumero
        Get
            Return m_opz
        End Get
        Set(ByVal value As UMis.OpzTestoNumero)
            If Not m_opz.Equals(value) Then
                m_opz = value
                Call ImpostaTesto()
            End If
        End Set
    End Property

    Friend Sub ResetNumOpzioni()
        m_opz = UMis.OpzTestoNumero.Predefinito
        Call ImpostaTesto()
    End Sub

    Friend Function ShouldSerializeNumOpzioni() As Boolean
        Return Not m_opz.Equals(UMis.OpzTestoNumero.Predefinito)
    End Function

    <Description("Strategia di segnalazione del cambiamento del testo."), Category("MideVan")> _
    Public Property NumSegnala() As NumTipoSegnalazione
        Get
            Return m_tseg
        End Get
        Set(ByVal value As NumTipoSegnalazione)
            m_tseg = value
        End Set
    End Property

    Friend Sub ResetNumSegnala()
        m_tseg = NumTipoSegnalazione.SuSingolaModifica
    End Sub

    Friend Function ShouldSerializeNumSegnala() As Boolean
        Return m_tseg <> NumTipoSegnalazione.SuSingolaModifica
    End Function

    <Description("Consente il dimensionamento automatico per il font utilizzato."), Category("MideVan"), DefaultValue(True)> _
    Public Property NumAutoSize() As Boolean
        Get
            Return c_txt.AutoSize
        End Get
        Set(ByVal value As Boolean)
            c_txt.AutoSize = value
        End Set
    End Property

    <Description("Stabilisce se il controllo numerico può essere modificato."), Category("MideVan"), DefaultValue(False)> _
    Public Property NumReadOnly() As Boolean
        Get
            Return c_txt.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            c_txt.ReadOnly = value
        End Set
    End Property

    <Description("Stabilisce il tooltip da visualizzare sopra alla casella di testo."), Category("MideVan"), DefaultValue("")> _
    Public Property NumToolTip() As String
        Get
            Return m_ttip
        End Get
        Set(ByVal value As String)
            m_ttip = value
        End Set
    End Property

    ''' <summary>
    ''' Seleziona tutto il testo presente nella casella.
    ''' </summary>
    Public Sub NumSelezionaTutto()
        c_txt.SelectAll()
    End Sub

#End Region

#Region " Funzioni private "

    ''' <summary>
    ''' Apre il pannello per la selezione dell'unita' di misura.
    ''' </summary>
    Private Sub ApriPannelloUMis()

        Dim nu As Integer
        nu = m_mis.NumeroUnita
        ' A quantity with no units has nothing to choose from, so no popup is opened.
        If nu <= 0 Then Exit Sub

        Dim pnl As FrmEleStringhe
        pnl = New FrmEleStringhe

        ' Drawing stays suspended while the list is filled, and is resumed just before the popup
        ' is shown.
        pnl.StrSospendiDisegno = True
        pnl.StrEvidenziaElementoMouse = True
        pnl.StrAutoSize = True
        pnl.StrAutoClose = True
        pnl.StrNumero = nu

        Dim i, ltesto, ltmax As Integer
        ltmax = 0
        Dim testo As String

        ' If any unit fails to produce its text, the popup is dropped without being shown and the
        ' unit is left unchanged.
        Try
            For i = 0 To nu - 1
                testo = GeneraTesto(m_mis.ValoreBase, m_mis.Grandezza, i, True)
                pnl.StrStringa(i) = testo
                ltesto = testo.Length
                If ltesto > ltmax Then ltmax = ltesto
            Next
        Catch ex As Exception : pnl.Dispose() : Exit Sub : End Try

        ' Calcola la tabulazione
        If ltmax > 0 Then
            ' GeneraTesto separates number and symbol with a tab, so this tab stop lines the
            ' symbols up in a column. Example: longest text 10 characters, font height 15 gives 10
            ' * 0.4 * 15 = 60.
            pnl.StrTabStop = ltmax * 0.4F * pnl.Font.Height
        Else
            pnl.StrTabStop = 0.0F
        End If

        pnl.StrSelezionata = m_mis.IndiceUnita
        pnl.StrSospendiDisegno = False
        pnl.Location = MousePosition
        pnl.StrAspetto = FrmEleStringhe.Aspetto.ToolTip

        pnl.ShowDialog(Me)

        ' A new unit is taken only if the returned index is inside 0..nu-1 and differs from the
        ' current one. The stored base value is kept, and only its displayed form changes.
        If (pnl.StrSelezionata >= 0) And (pnl.StrSelezionata < nu) And (pnl.StrSelezionata <> m_mis.IndiceUnita) Then
            m_mis.IndiceUnita = pnl.StrSelezionata
            Call ImpostaTesto()
        End If
        pnl.Dispose()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Imposta il testo del controllo, dovrebbe essere chiamata ogniqualvolta cambi
    ''' qualcosa che influisce sulla rappresentazione della grandezza.
    ''' </summary>
    Private Sub ImpostaTesto()

        ' Writing c_txt.Text below raises TextChanged. The flag keeps that handler from treating
        ' the program's own text as user input.
        m_eventoff = True

        ' Genera il testo da visualizzare
        Dim ntxt As String
        ntxt = String.Empty
        ' With NumVuoto set, the box shows empty text instead of the stored value.
        If m_vu = False Then
            Try
                ntxt = GeneraTesto(m_mis.ValoreBase, m_mis.Grandezza, m_mis.IndiceUnita, False)
            Catch ex As Exception
                ntxt = "Errore"
            End Try
        End If

        c_txt.Text = ntxt
        ' This also clears the red colour left by earlier rejected input.
        c_txt.ForeColor = ForeColor

        ntxt = m_mis.Simbolo
        If ntxt.Length > 0 Then
            Dim [dim] As SizeF
            [dim] = New SizeF(c_btn.Width, c_btn.Height)

            Dim g As Graphics
            g = c_btn.CreateGraphics()
            [dim] = g.MeasureString(ntxt, c_btn.Font)
            g.Dispose()

            ' The panel is as wide as the measured symbol plus one pixel. Example: 23.5 rounds to
            ' 24, so the width is 25. With no symbol it shrinks to a single pixel.
            c_btn.Width = Convert.ToInt32([dim].Width) + 1
        Else
            c_btn.Width = 1
        End If
        c_btn.Invalidate()

        m_eventoff = False

    End Sub

    ''' <summary>
    ''' Genera il testo che deve essere visualizzato
    ''' </summary>
    Private Function GeneraTesto(ByVal val As Double, ByVal gr As UMisGrandezza, ByVal ium As Integer, ByVal simb As Boolean) As String

        Dim opz As UMis.OpzTesto
        opz = UMis.OpzTesto.Predefinito
        ' The box is called with simb False so that its text holds only the number, which
        ' GeneraValore can parse back.
        opz.UsaSimbolo = simb
        opz.Separatore = vbTab
        opz.OpzioniNumero = m_opz
        Return gr.TestoMisura(val, ium, opz)

    End Function

    ''' <summary>
    ''' Genera il valore numerico da un testo.
    ''' </summary>
    Private Function GeneraValore(ByVal txt As String) As Double

        ' Converte la stringa in un numero
        Dim val As Double
        ' The text is parsed with the current culture. Bad or overflowing text throws here, and
        ' the caller treats that as invalid input. The parsed number is in the selected unit and
        ' is then turned into the base unit.
        val = Double.Parse(txt)
        val = m_mis.Grandezza.ValoreBase(val, m_mis.IndiceUnita)
        Return val

    End Function

    Private Sub SegnalaNumTextChanged()

        If ISNumTextChangedEvent Is Nothing Then Exit Sub

        Dim del As ISNumTextChangedEventHandler
        ' Handlers are called one by one. An exception in one of them stops the ones after it.
        For Each del In ISNumTextChangedEvent.GetInvocationList
            del.Invoke(Me, EventArgs.Empty)
        Next

    End Sub

    ''' <summary>
    ''' Checks typed text and commits it. Empty text counts as zero. No event is raised if the parsed
    ''' base value equals the stored one, so "1.0" typed over "1" raises no events.
    ''' </summary>
    Private Sub SegnalaNumTextChanging(ByVal ntxt As String)

        ' Vecchio testo
        Dim vtes As String
        vtes = String.Empty
        If m_vu = False Then
            Try
                vtes = GeneraTesto(m_mis.ValoreBase, m_mis.Grandezza, m_mis.IndiceUnita, False)
            Catch ex As Exception
            End Try
        End If

        Dim nval As Double
        nval = 0.0R

        ' Verifica la correttezza del numero
        Dim cm As Boolean
        cm = True

        Try
            If ntxt <> String.Empty Then
                nval = GeneraValore(ntxt)
            Else
                nval = 0.0R
            End If
        Catch ex As Exception
            ' Non si tratta di un valore corretto
            cm = False
        End Try

        ' Verifica se il valore è cambiato
        If cm And (nval = m_mis.ValoreBase) Then
            c_txt.ForeColor = ForeColor
            Exit Sub
        End If

        ' Se il numero è corretto notifica la modifica
        If cm And (ISNumTextChangingEvent IsNot Nothing) Then
            Dim args As ISNumTextChangingEventArgs
            ' The args start with ConsentiModifica True. The first handler that sets it False
            ' stops the loop and rejects the value.
            args = New ISNumTextChangingEventArgs(vtes, ntxt, m_mis.ValoreBase, nval)

            Dim del As ISNumTextChangingEventHandler
            For Each del In ISNumTextChangingEvent.GetInvocationList
                del.Invoke(Me, args)
                ' Se almeno uno dei gestori nega il consenso, la modifica si blocca qui
                If Not args.ConsentiModifica Then
                    cm = False
                    Exit For
                End If
            Next
        End If

        ' Se la modifica non è stata interrotta, lo propaga alla grandezza e segnala
        If cm Then
            ' In questa zona blocca il gestore dell'evento di tipo TextChanged, così
            ' non viene scatenato un effetto domino
            m_eventoff = True

            ' Ripristina il colore originale della casella di testo
            c_txt.ForeColor = ForeColor

            m_eventoff = False

            ' The value is stored only after the colour is restored. NumVuoto is cleared, so later
            ' redraws show the number. The typed text is left as it is and is not reformatted.
            m_mis.ValoreBase = nval
            m_vu = False
            Call SegnalaNumTextChanged()
        Else
            ' In questa zona blocca il gestore dell'evento di tipo TextChanged, così
            ' non viene scatenato un effetto domino
            m_eventoff = True

            ' Imposta il colore apposito per segnalare il valore errato
            c_txt.ForeColor = Color.Red

            m_eventoff = False
        End If

    End Sub

    ''' <summary>
    ''' Imposta il testo al caricamento del controllo.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' Se è già in corso la gestione dell'evento, esce
        If m_eventoff Then Exit Sub

        ' First render of the text, once the control is loaded.
        Call ImpostaTesto()
    End Sub

    ''' <summary>
    ''' Ridimensiona correttamente il controllo.
    ''' </summary>
    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        MyBase.OnSizeChanged(e)

        ' Se è già in corso la gestione dell'evento, esce
        If m_eventoff Then Exit Sub

        ' With NumAutoSize the control height is pinned to the text box height. Setting ClientSize
        ' raises SizeChanged again, and the flag stops that second pass.
        If c_txt.AutoSize Then
            ' Evita una ripetizione dell'evento
            m_eventoff = True

            Dim szc As Size
            szc = ClientSize()
            szc.Height = c_txt.Height
            ClientSize = szc

            ' Abilita nuovamente l'evento
            m_eventoff = False
        End If

    End Sub

    ''' <summary>
    ''' Forza la ridisegnatura del pulsante per la selezione dell'unita' tutte le volte
    ''' che viene ridimensionato.
    ''' </summary>
    Private Sub c_btn_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_btn.Resize

        ' Se è già in corso la gestione dell'evento, esce
        If m_eventoff Then Exit Sub

        c_btn.Invalidate()
    End Sub

    ''' <summary>
    ''' Disegna sul pulsante il simbolo dell'unita' di misura corrente.
    ''' </summary>
    Private Sub c_btn_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim s As String = m_mis.Simbolo
        If String.IsNullOrEmpty(s) Then Exit Sub
        Using br As New SolidBrush(c_btn.ForeColor), sf As New StringFormat()
            sf.LineAlignment = StringAlignment.Center
            e.Graphics.DrawString(s, c_btn.Font, br, New RectangleF(0, 0, c_btn.Width, c_btn.Height), sf)
        End Using
    End Sub

    ''' <summary>
    ''' Apre il pannello per la selezione dell'unita.
    ''' </summary>
    Private Sub c_btn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_btn.Click

        ' Se è già in corso la gestione dell'evento, esce
        If m_eventoff Then Exit Sub

        Call ApriPannelloUMis()
    End Sub

    ''' <summary>
    ''' Segnala il cambiamento della proprietà Text, se è impostata la singola modifica.
    ''' </summary>
    Private Sub c_txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_txt.TextChanged

        ' Se è già in corso la gestione dell'evento, esce
        If m_eventoff Then Exit Sub

        If m_tseg = NumTipoSegnalazione.SuSingolaModifica Then
            Call SegnalaNumTextChanging(c_txt.Text)
        End If

    End Sub

    ''' <summary>
    ''' Segnala il cambiamento della proprietà Text, quando il testo è modificato e il tasto premuto è
    ''' il pulsante di accetazione, se è impostata la modifica alla ricezione.
    ''' </summary>
    Private Sub c_txt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles c_txt.KeyDown

        ' Se è già in corso la gestione dell'evento, esce
        If m_eventoff Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Escape
                ' Ripristina il valore originale
                e.Handled = True
                ' Escape throws away the typed text by showing the stored value again.
                Call ImpostaTesto()
            Case Keys.Return
                ' Enter is consumed only in the two modes that commit on Enter. Otherwise it goes
                ' on to the control's own KeyDown.
                If m_tseg = NumTipoSegnalazione.SoloSuInvio Or m_tseg = NumTipoSegnalazione.SuInvioEUscita Then
                    e.Handled = True
                    Call SegnalaNumTextChanging(c_txt.Text)
                    Exit Sub
                End If
        End Select

        MyBase.OnKeyDown(e)

    End Sub

    ''' <summary>
    ''' Segnala il cambiamento della proprietà Text se è impostata la modifica alla perdita del focus.
    ''' </summary>
    Private Sub c_txt_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_txt.Leave

        ' Se è già in corso la gestione dell'evento, esce
        If m_eventoff Then Exit Sub

        If m_tseg = NumTipoSegnalazione.SuInvioEUscita Then    ' Modifica in uscita
            Call SegnalaNumTextChanging(c_txt.Text)
        End If

        ' Leaving always redraws the stored value. In SoloSuInvio mode, text not confirmed with
        ' Enter is lost here.
        Call ImpostaTesto()
    End Sub

    ''' <summary>
    ''' Visualizza il tooltip, se è impostato.
    ''' </summary>
    Private Sub c_txt_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_txt.MouseEnter

        ' Se è già in corso la gestione dell'evento, esce
        If m_eventoff Then Exit Sub

        If Not String.IsNullOrEmpty(m_ttip) Then
            ' The tooltip closes by itself after 5000 ms, or on MouseLeave.
            c_tooltip.Show(m_ttip, c_txt, 5000)
        End If
    End Sub

    ''' <summary>
    ''' Interrompe eventuali tooltip visualizzati.
    ''' </summary>
    Private Sub c_txt_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_txt.MouseLeave

        ' Se è già in corso la gestione dell'evento, esce
        If m_eventoff Then Exit Sub

        c_tooltip.Hide(c_txt)
    End Sub

#End Region

#Region " Evento ISNumTextChanging "

    Public Event ISNumTextChanging(ByVal sender As Object, ByVal e As ISNumTextChangingEventArgs)

    Public Class ISNumTextChangingEventArgs
        Inherits EventArgs

        Private m_vtes As String
        Private m_ntes As String
        Private m_vval As Double
        Private m_nval As Double
        Private m_cm As Boolean

        ''' <summary>
        ''' Unlike the other constructor, this one starts with ConsentiModifica False.
        ''' </summary>
        Friend Sub New()
            m_vtes = String.Empty
            m_ntes = String.Empty
            m_vval = 0.0R
            m_nval = 0.0R
            m_cm = False
        End Sub

        Friend Sub New(ByVal vtes As String, ByVal ntes As String, ByVal vval As Double, ByVal nval As Double)
            m_vtes = vtes
            m_ntes = ntes
            m_vval = vval
            m_nval = nval
            m_cm = True
        End Sub

        Public ReadOnly Property TestoVecchio() As String
            Get
                Return m_vtes
            End Get
        End Property

        Public ReadOnly Property TestoNuovo() As String
            Get
                Return m_ntes
            End Get
        End Property

        Public ReadOnly Property ValoreVecchio() As Double
            Get
                Return m_vval
            End Get
        End Property

        Public ReadOnly Property ValoreNuovo() As Double
            Get
                Return m_nval
            End Get
        End Property

        Public Property ConsentiModifica() As Boolean
            Get
                Return m_cm
            End Get
            Set(ByVal value As Boolean)
                m_cm = value
            End Set
        End Property

    End Class

#End Region

#Region " Evento NumTextChanged "

    Public Event ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region " Enumerativi "

    ' Questo enumerativo viene utilizzato come proprietà, quindi serve che sia compatibile
    ' con il parametro da settare. Pertanto ne imposto la visibilità su Public.
    Public Enum NumTipoSegnalazione As Integer

        SuSingolaModifica = 0   ' segnala ad ogni singola modifica
        SoloSuInvio = 1 ' Segnala solo all'invio
        SuInvioEUscita = 2  ' Segnala in uscita o all'invio

    End Enum

#End Region

End Class
