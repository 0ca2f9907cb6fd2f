Imports System.ComponentModel

''' <summary>
''' Coda dei comandi di una form con disegni CtrMiniCad. Il comando in cima alla coda riceve il
''' testo inserito (DatiKeyDown) e i click sul disegno (DatiCadMouseClick); quando ha tutti i dati
''' viene eseguito e la coda segnala IsCmdEseguito. Un nuovo comando sospende quello in corso se
''' entrambi lo consentono e la coda non è piena (NumeroMax), altrimenti lo sostituisce. Ad ogni
''' cambiamento la coda segnala con IsCmdRichiesta il titolo e la richiesta del comando in cima
''' (entrambi vuoti se la coda è vuota).
''' </summary>
Public Class AppCodaComandi
    Inherits Component
    Implements IAppInfoComandi

    Private m_cmd As New List(Of AppComando)
    Private m_nmax As Integer = 2

    Public Event IsCmdEseguito(ByVal sender As Object, ByVal e As AppComandoEventArgs)
    Public Event IsCmdRichiesta(ByVal sender As Object, ByVal e As AppRichiestaEventArgs)

    Public Sub New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        container.Add(Me)
    End Sub

    ''' <summary>Numero massimo di comandi nella coda (il comando in corso e quelli sospesi).</summary>
    <DefaultValue(2)> _
    <Category("MideVan")> _
    Public Property NumeroMax() As Integer
        Get
            Return m_nmax
        End Get
        Set(ByVal value As Integer)
            m_nmax = Math.Max(1, value)
        End Set
    End Property

    ''' <summary>Numero di comandi nella coda.</summary>
    <Browsable(False)> _
    Public ReadOnly Property Numero() As Integer Implements IAppInfoComandi.Numero
        Get
            Return m_cmd.Count
        End Get
    End Property

    Private ReadOnly Property Corrente() As AppComando
        Get
            Return m_cmd(m_cmd.Count - 1)
        End Get
    End Property

    ''' <summary>Avvia un comando.</summary>
    Public Sub Avvia(ByVal cmd As AppComando)
        If cmd Is Nothing Then Exit Sub
        If m_cmd.Count > 0 Then
            Dim cor As AppComando = Corrente
            If m_cmd.Count >= m_nmax OrElse Not (cmd.PuoSospendere(cor) AndAlso cor.PuoEssereSospeso(cmd)) Then
                AnnullaTutto(False)
            End If
        End If
        m_cmd.Add(cmd)
        Procedi()
    End Sub

    ''' <summary>
    ''' Conclude il comando in corso: se è già stato eseguito (si stava ripetendo) viene chiuso,
    ''' altrimenti viene annullato senza eseguirlo. Riprende il comando sospeso, se c'è.
    ''' </summary>
    ''' <param name="segnala">Segnala la nuova richiesta con IsCmdRichiesta.</param>
    Public Sub ChiudiOAnnulla(ByVal segnala As Boolean)
        If m_cmd.Count = 0 Then Exit Sub
        Rimuovi()
        If segnala Then SegnalaRichiesta(String.Empty)
    End Sub

    ''' <summary>Annulla tutti i comandi della coda.</summary>
    Public Sub AnnullaTutto(ByVal segnala As Boolean)
        Do While m_cmd.Count > 0
            Rimuovi()
        Loop
        If segnala Then SegnalaRichiesta(String.Empty)
    End Sub

    ''' <summary>Click sul disegno: il punto va al comando in corso.</summary>
    Public Sub DatiCadMouseClick(ByVal sender As Object, ByVal e As CtrMiniCad.ISCadMouseEventArgs)
        If m_cmd.Count = 0 Then Exit Sub
        Dim cmd As AppComandoMinicad = TryCast(Corrente, AppComandoMinicad)
        If cmd IsNot Nothing AndAlso cmd.DatiPunto(sender, e) Then Procedi()
    End Sub

    ''' <summary>Movimento del mouse sul disegno: il comando in corso disegna la sua anteprima.</summary>
    Public Sub DatiCadMouseMove(ByVal sender As Object, ByVal e As CtrMiniCad.ISCadMouseEventArgs)
        If m_cmd.Count = 0 Then Exit Sub
        Dim cmd As AppComandoMinicad = TryCast(Corrente, AppComandoMinicad)
        If cmd IsNot Nothing Then cmd.DatiMovimento(sender, e)
    End Sub

    ''' <summary>
    ''' Tasto premuto nella casella di inserimento: con Invio il testo va al comando in corso.
    ''' </summary>
    Public Sub DatiKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs, ByVal testo As String)
        If m_cmd.Count = 0 OrElse e.KeyCode <> Keys.Enter Then Exit Sub
        e.Handled = True
        e.SuppressKeyPress = True
        Dim cmd As AppComando = Corrente
        If cmd.Completo OrElse cmd.PassoCorrente <> AppComando.Passo.Testo Then Exit Sub
        If cmd.DatiTesto(testo, Me) Then
            Procedi()
        Else
            SegnalaRichiesta("Valore non valido. ")
        End If
    End Sub

    ''' <summary>
    ''' Esegue i comandi in cima alla coda che hanno tutti i dati, toglie quelli conclusi e segnala
    ''' la richiesta del comando che resta in cima.
    ''' </summary>
    Private Sub Procedi()
        Do While m_cmd.Count > 0 AndAlso Corrente.Completo
            Dim cmd As AppComando = Corrente
            Dim r As String = cmd.Esegui()
            If String.IsNullOrEmpty(r) Then
                RaiseEvent IsCmdEseguito(Me, New AppComandoEventArgs(cmd))
                If Not cmd.Riparti() Then Rimuovi(cmd)
            Else
                Rimuovi(cmd)
                MessageBox.Show(r, cmd.Nome, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Loop
        SegnalaRichiesta(String.Empty)
    End Sub

    Private Sub Rimuovi()
        Rimuovi(Corrente)
    End Sub

    Private Sub Rimuovi(ByVal cmd As AppComando)
        m_cmd.Remove(cmd)
        cmd.Termina()
    End Sub

    Private Sub SegnalaRichiesta(ByVal pre As String)
        If m_cmd.Count = 0 Then
            RaiseEvent IsCmdRichiesta(Me, New AppRichiestaEventArgs(String.Empty, String.Empty))
        Else
            RaiseEvent IsCmdRichiesta(Me, New AppRichiestaEventArgs(Corrente.Nome, pre & Corrente.Richiesta()))
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then m_cmd.Clear()
        MyBase.Dispose(disposing)
    End Sub

#Region "Argomenti degli eventi"

    ''' <summary>Comando appena eseguito.</summary>
    Public Class AppComandoEventArgs
        Inherits EventArgs

        Private m_cmd As IAppCmdInformazioni

        Friend Sub New(ByVal cmd As IAppCmdInformazioni)
            m_cmd = cmd
        End Sub

        Public ReadOnly Property Comando() As IAppCmdInformazioni
            Get
                Return m_cmd
            End Get
        End Property
    End Class

    ''' <summary>Titolo e testo della richiesta del comando in cima alla coda.</summary>
    Public Class AppRichiestaEventArgs
        Inherits EventArgs

        Private m_tit As String
        Private m_tes As String

        Friend Sub New(ByVal titolo As String, ByVal testo As String)
            m_tit = titolo
            m_tes = testo
        End Sub

        Public ReadOnly Property Titolo() As String
            Get
                Return m_tit
            End Get
        End Property

        Public ReadOnly Property Testo() As String
            Get
                Return m_tes
            End Get
        End Property
    End Class

#End Region

End Class
