Imports System.ComponentModel

''' <summary>
''' Runs a piece of work on a background thread and shows what it reports: its messages and
''' errors in a text box, its progress in a bar. The work receives an IMsgEsecuzione whose calls,
''' made from its own thread (or from several), are carried over to this control's thread. It may
''' be interrupted: the work reads MsgAvanzamento.CancellazioneRichiesta and stops. When it ends,
''' however it ends, IsMsgEsecuzioneTerminata is raised on this control's thread.
''' </summary>
Public Class CtrMsgEsecuzioneBgt
    Inherits UserControl

    ''' <summary>Raised on the control's thread once the work has ended.</summary>
    Public Event IsMsgEsecuzioneTerminata As EventHandler

    Private ReadOnly c_rtb As New RichTextBox()
    Private ReadOnly c_pbr As New ProgressBar()
    Private ReadOnly m_art As New AppMsgRichTextBox()
    Private ReadOnly m_amb As New AppMsgMessageBox()
    Private WithEvents m_bgw As New BackgroundWorker()
    Private m_fun As Action(Of IMsgEsecuzione) = Nothing
    Private m_ponte As Ponte = Nothing

    Public Sub New()
        c_rtb.Dock = DockStyle.Fill
        c_rtb.ReadOnly = True
        c_rtb.BackColor = SystemColors.Window
        c_pbr.Dock = DockStyle.Bottom
        c_pbr.Height = 16
        Controls.Add(c_rtb)
        Controls.Add(c_pbr)
        m_art.MsgRichTextBox = c_rtb
        m_art.MsgUsaRigaSeparazione = False
        m_bgw.WorkerSupportsCancellation = True
    End Sub

    ''' <summary>The work to run; it receives the message interfaces of this control.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property MsgFunzione() As Action(Of IMsgEsecuzione)
        Get
            Return m_fun
        End Get
        Set(ByVal value As Action(Of IMsgEsecuzione))
            m_fun = value
        End Set
    End Property

    ''' <summary>True from MsgAvvia until the work has ended.</summary>
    <Browsable(False)>
    Public ReadOnly Property MsgInEsecuzione() As Boolean
        Get
            Return m_bgw.IsBusy
        End Get
    End Property

    ''' <summary>Errors reported by the last run (error messages included).</summary>
    <Browsable(False)>
    Public ReadOnly Property MsgNumeroErrori() As Integer
        Get
            If m_ponte Is Nothing Then Return 0
            Return m_ponte.NumeroErrori
        End Get
    End Property

    ''' <summary>Clears the messages and the progress bar.</summary>
    Public Sub MsgSvuota()
        c_rtb.Clear()
        c_pbr.Value = c_pbr.Minimum
    End Sub

    ''' <summary>Adds a message, with its title when one is given.</summary>
    Public Sub MsgAggiungi(ByVal testo As String, ByVal titolo As String, ByVal tipo As Msg.TipoMessaggio)
        m_art.InviaMessaggio(testo, titolo, tipo)
        c_rtb.SelectionStart = c_rtb.TextLength
        c_rtb.ScrollToCaret()
    End Sub

    ''' <summary>Starts MsgFunzione on a background thread; nothing happens while one runs or
    ''' when there is no work.</summary>
    Public Sub MsgAvvia()
        If m_fun Is Nothing OrElse m_bgw.IsBusy Then Exit Sub
        If Not IsHandleCreated Then CreateControl()
        m_ponte = New Ponte(Me)
        c_pbr.Minimum = 0
        c_pbr.Maximum = 100
        c_pbr.Value = 0
        m_bgw.RunWorkerAsync(m_fun)
    End Sub

    ''' <summary>Asks the running work to stop; it stops where it next reads the request.</summary>
    Public Sub MsgInterrompi()
        If Not m_bgw.IsBusy Then Exit Sub
        m_ponte.Interrotta = True
        m_bgw.CancelAsync()
    End Sub

    Private Sub m_bgw_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles m_bgw.DoWork
        Dim fun As Action(Of IMsgEsecuzione) = CType(e.Argument, Action(Of IMsgEsecuzione))
        Try
            fun(m_ponte)
        Catch ex As Exception
            ' An exception ends the work: it is reported like any other error.
            CType(m_ponte, IErrAscoltatore).Errore(ex.Message, Err.LivelloErrore.Critico)
        End Try
    End Sub

    Private Sub m_bgw_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles m_bgw.RunWorkerCompleted
        RaiseEvent IsMsgEsecuzioneTerminata(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Runs the action on the control's thread, without waiting for it.</summary>
    Private Sub SuControllo(ByVal act As Action)
        If InvokeRequired Then
            BeginInvoke(act)
        Else
            act()
        End If
    End Sub

    ''' <summary>Runs the function on the control's thread and waits for its result.</summary>
    Private Function SuControlloAttendi(Of T)(ByVal fun As Func(Of T)) As T
        If InvokeRequired Then
            Return CType(Invoke(fun), T)
        End If
        Return fun()
    End Function

    Private Sub ImpostaAvanzamento(ByVal passo As Integer, ByVal passi As Integer)
        If passi < 1 Then passi = 1
        c_pbr.Maximum = passi
        c_pbr.Value = Math.Max(0, Math.Min(passo, passi))
    End Sub

    ''' <summary>
    ''' What the work talks to: messages, questions, progress and errors, each carried over to the
    ''' control's thread. Error messages count as errors.
    ''' </summary>
    Private NotInheritable Class Ponte
        Inherits ErrAscoltaEsteso
        Implements IMsgEsecuzione, IMsgDialogo, IMsgUltimazione

        Private ReadOnly m_ctr As CtrMsgEsecuzioneBgt
        Private ReadOnly m_blocco As New Object()
        Private m_passo As Integer = 0
        Private m_passi As Integer = 100
        Private m_errmsg As Integer = 0
        Private m_canc As Boolean = False
        Private m_fatta As Boolean = False

        Public Sub New(ByVal ctr As CtrMsgEsecuzioneBgt)
            m_ctr = ctr
        End Sub

        Public Property Interrotta() As Boolean
            Get
                Return m_canc
            End Get
            Set(ByVal value As Boolean)
                m_canc = value
            End Set
        End Property

        Public Shadows ReadOnly Property NumeroErrori() As Integer
            Get
                Return MyBase.NumeroErrori + m_errmsg
            End Get
        End Property

        Private ReadOnly Property MsgAscoltatore() As IMsgAscoltatore Implements IMsgEsecuzione.MsgAscoltatore
            Get
                Return Me
            End Get
        End Property

        Private ReadOnly Property MsgDialogo() As IMsgDialogo Implements IMsgEsecuzione.MsgDialogo
            Get
                Return Me
            End Get
        End Property

        Private ReadOnly Property MsgAvanzamento() As IMsgAvanzamento Implements IMsgEsecuzione.MsgAvanzamento
            Get
                Return Me
            End Get
        End Property

        Private ReadOnly Property MsgUltimazione() As IMsgUltimazione Implements IMsgEsecuzione.MsgUltimazione
            Get
                Return Me
            End Get
        End Property

        Private ReadOnly Property ErrAscoltatore() As IErrAscoltatore Implements IMsgEsecuzione.ErrAscoltatore
            Get
                Return Me
            End Get
        End Property

        Private ReadOnly Property ErrAscoltatoreEsteso() As IErrAscoltatoreEsteso Implements IMsgEsecuzione.ErrAscoltatoreEsteso
            Get
                Return Me
            End Get
        End Property

        Private Sub Messaggio(ByVal testo As String, ByVal tipo As Msg.TipoMessaggio) Implements IMsgAscoltatore.Messaggio
            Messaggio(testo, String.Empty, tipo)
        End Sub

        Private Sub Messaggio(ByVal testo As String, ByVal titolo As String, ByVal tipo As Msg.TipoMessaggio) Implements IMsgAscoltatore.Messaggio
            If tipo = Msg.TipoMessaggio.Errore Then
                SyncLock m_blocco
                    m_errmsg += 1
                End SyncLock
            End If
            m_ctr.SuControllo(Sub() m_ctr.MsgAggiungi(testo, titolo, tipo))
        End Sub

        Private Function Domanda(ByVal testo As String, ByVal tipodmd As Msg.TipoDomanda) As Msg.TipoRisposta Implements IMsgDialogo.Domanda
            Return Domanda(testo, Msg.TitoloPredefinito(tipodmd), tipodmd)
        End Function

        Private Function Domanda(ByVal testo As String, ByVal titolo As String, ByVal tipodmd As Msg.TipoDomanda) As Msg.TipoRisposta Implements IMsgDialogo.Domanda
            Return m_ctr.SuControlloAttendi(Function() CType(m_ctr.m_amb, IMsgDialogo).Domanda(testo, titolo, tipodmd))
        End Function

        Private Sub Avanza(ByVal np As Integer) Implements IMsgAvanzamento.Avanza
            Dim passo As Integer, passi As Integer
            SyncLock m_blocco
                m_passo += np
                passo = m_passo : passi = m_passi
            End SyncLock
            m_ctr.SuControllo(Sub() m_ctr.ImpostaAvanzamento(passo, passi))
        End Sub

        Private ReadOnly Property CancellazioneRichiesta() As Boolean Implements IMsgAvanzamento.CancellazioneRichiesta
            Get
                Return m_canc
            End Get
        End Property

        Private Property CancellazioneEffettuata() As Boolean Implements IMsgAvanzamento.CancellazioneEffettuata
            Get
                Return m_fatta
            End Get
            Set(ByVal value As Boolean)
                m_fatta = value
            End Set
        End Property

        Private Property NumeroPassi() As Integer Implements IMsgUltimazione.NumeroPassi
            Get
                Return m_passi
            End Get
            Set(ByVal value As Integer)
                SyncLock m_blocco
                    m_passi = value
                End SyncLock
                Avanza(0)
            End Set
        End Property

        Private Property PassoAttuale() As Integer Implements IMsgUltimazione.PassoAttuale
            Get
                Return Math.Max(0, Math.Min(m_passo, m_passi))
            End Get
            Set(ByVal value As Integer)
                SyncLock m_blocco
                    m_passo = value
                End SyncLock
                Avanza(0)
            End Set
        End Property

        Protected Overrides Sub SegnalaErrore(ByVal testo As String, ByVal liv As Err.LivelloErrore)
            SegnalaErrore(testo, String.Empty, liv)
        End Sub

        Protected Overrides Sub SegnalaErrore(ByVal testo As String, ByVal titolo As String, ByVal liv As Err.LivelloErrore)
            m_ctr.SuControllo(Sub() m_ctr.MsgAggiungi(testo, titolo, Msg.TipoMessaggio.Errore))
        End Sub
    End Class

End Class
