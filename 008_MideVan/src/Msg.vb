' Defines the kinds of message, question and answer, plus carriers for them: DatiMessaggio and
' MessaggioEventArgs are read-only after construction, while DomandaEventArgs lets a handler write
' back an answer. The module creates one instance of each do-nothing sink (listener, dialog,
' progress, completion) and hands it out through read-only interface properties, so a caller that
' needs a receiver but wants no output can pass these. MsgAscoltaElenco instead keeps every
' message it receives. MsgEsecuzionePattumiera bundles the shared sinks with PattumieraErrori and
' PattumieraErroriEsteso behind IMsgEsecuzione.
Option Strict On
Option Explicit On

' *******************************************************************************************
'   Rubrica dei messaggi
' *******************************************************************************************
Public Module Msg

#Region "Strutture"
    ''' <summary>
    ''' Nessuno has no case of its own in TitoloPredefinito, so its default title comes from Case
    ''' Else.
    ''' </summary>
    Public Enum TipoMessaggio
        Nessuno
        Informazione
        Esclamazione
        Avviso
        Errore
    End Enum

    Public Enum TipoDomanda
        SiNo
        ConfermaAnnulla
    End Enum

    ''' <summary>
    ''' Nessuna is the starting answer in DomandaEventArgs and the only answer from
    ''' MsgDialogoPattumiera, so it marks a question nobody answered.
    ''' </summary>
    Public Enum TipoRisposta
        Nessuna
        Negativa
        Affermativa
    End Enum

    ''' <summary>
    ''' Values are fixed at construction. The constructor takes text before title, while
    ''' MessaggioEventArgs takes title before text, so check argument order when converting between
    ''' them.
    ''' </summary>
    Public Class DatiMessaggio
        Sub New(testo As String, titolo As String, tipo As TipoMessaggio)
            MyBase.New()
            m_testo = testo
            m_titolo = titolo
            m_tipo = tipo
        End Sub
        Public ReadOnly Property Titolo As String
            Get
                Return m_titolo
            End Get
        End Property
        Public ReadOnly Property Testo As String
            Get
                Return m_testo
            End Get
        End Property
        Public ReadOnly Property Tipo As TipoMessaggio
            Get
                Return m_tipo
            End Get
        End Property
        Private m_testo As String
        Private m_titolo As String
        Private m_tipo As TipoMessaggio
    End Class

    Public NotInheritable Class MessaggioEventArgs
        Inherits System.EventArgs
        ''' <summary>
        ''' The order is title, text, kind, which is the reverse of the first two arguments of
        ''' DatiMessaggio.
        ''' </summary>
        Public Sub New(tit As String, tes As String, tip As TipoMessaggio)
            m_tit = tit
            m_tes = tes
            m_tip = tip
        End Sub
        Public ReadOnly Property Titolo As String
            Get
                Return m_tit
            End Get
        End Property
        Public ReadOnly Property Testo As String
            Get
                Return m_tes
            End Get
        End Property
        Public ReadOnly Property Tipo As TipoMessaggio
            Get
                Return m_tip
            End Get
        End Property
        Private m_tit As String
        Private m_tes As String
        Private m_tip As TipoMessaggio
    End Class

    Public NotInheritable Class DomandaEventArgs
        Inherits System.EventArgs
        Public Sub New(tit As String, tes As String, tip As TipoDomanda)
            m_tit = tit
            m_tes = tes
            m_tip = tip
            ' Starts unanswered, so if no handler sets Risposta, whoever raised the event reads
            ' Nessuna.
            m_ris = TipoRisposta.Nessuna
        End Sub
        Public ReadOnly Property Titolo As String
            Get
                Return m_tit
            End Get
        End Property
        Public ReadOnly Property Testo As String
            Get
                Return m_tes
            End Get
        End Property
        Public ReadOnly Property Tipo As TipoDomanda
            Get
                Return m_tip
            End Get
        End Property
        ''' <summary>
        ''' The only writable member: a handler stores the user's choice here, and the raiser reads
        ''' it after the event returns.
        ''' </summary>
        Public Property Risposta As TipoRisposta
            Get
                Return m_ris
            End Get
            Set(ByVal value As TipoRisposta)
                m_ris = value
            End Set
        End Property
        Private m_tit As String
        Private m_tes As String
        Private m_tip As TipoDomanda
        Private m_ris As TipoRisposta
    End Class

#End Region

#Region "Proprietà"
    ''' <summary>
    ''' Each call returns the same shared instance held in m_pmsg, so all callers share one sink.
    ''' </summary>
    Public ReadOnly Property PattumieraMessaggi As IMsgAscoltatore
        Get
            PattumieraMessaggi = m_pmsg
        End Get
    End Property

    Public ReadOnly Property PattumieraDialogo As IMsgDialogo
        Get
            PattumieraDialogo = m_pdlg
        End Get
    End Property

    Public ReadOnly Property PattumieraAvanzamento As IMsgAvanzamento
        Get
            PattumieraAvanzamento = m_pava
        End Get
    End Property

    Public ReadOnly Property PattumieraUltimazione As IMsgUltimazione
        Get
            PattumieraUltimazione = m_pult
        End Get
    End Property

#End Region

#Region "Dati"
    ''' <summary>
    ''' These are created when the module is first used. The sinks hold no state, so one instance of
    ''' each serves every caller.
    ''' </summary>
    Dim m_pmsg As MsgAscoltaPattumiera = New MsgAscoltaPattumiera()
    Dim m_pdlg As MsgDialogoPattumiera = New MsgDialogoPattumiera()
    Dim m_pava As MsgAvanzamentoPattumiera = New MsgAvanzamentoPattumiera()
    Dim m_pult As MsgUltimazionePattumiera = New MsgUltimazionePattumiera()
#End Region

#Region "Funzioni"
    'Restituisce il titolo predefinito per un certo tipo di messaggio
    Public Function TitoloPredefinito(tm As TipoMessaggio) As String
        ' Example: TitoloPredefinito(TipoMessaggio.Nessuno) matches no case and returns
        ' "Messaggio".
        Select Case tm
            Case TipoMessaggio.Informazione
                Return "Informazione"
            Case TipoMessaggio.Esclamazione
                Return "Esclamazione"
            Case TipoMessaggio.Errore
                Return "Errore"
            Case TipoMessaggio.Avviso
                Return "Avviso"
            Case Else
                Return "Messaggio"
        End Select
    End Function

    'Restituisce il titolo predefinito per un certo tipo di domanda
    Public Function TitoloPredefinito(td As TipoDomanda) As String
        ' Case Else is reached only by a value outside the two members, such as an integer cast to
        ' TipoDomanda.
        Select Case td
            Case TipoDomanda.SiNo
                Return "Si o No?"
            Case TipoDomanda.ConfermaAnnulla
                Return "Conferma o Annulla?"
            Case Else
                Return "Domanda"
        End Select
    End Function

#End Region

End Module

' *******************************************************************************************
'   Pattumiere per il trattamento dei messaggi
' *******************************************************************************************
Public NotInheritable Class MsgAscoltaPattumiera
    Implements IMsgAscoltatore

    ''' <summary>
    ''' Both overloads discard the message.
    ''' </summary>
    Private Sub Messaggio(testo As String, tipo As Msg.TipoMessaggio) Implements IMsgAscoltatore.Messaggio
    End Sub

    Private Sub Messaggio(testo As String, titolo As String, tipo As Msg.TipoMessaggio) Implements IMsgAscoltatore.Messaggio
    End Sub

#Region "Inizializzazione"
#End Region

End Class

Public NotInheritable Class MsgDialogoPattumiera
    Implements IMsgDialogo

    Private Sub Messaggio(testo As String, tipo As Msg.TipoMessaggio) Implements IMsgAscoltatore.Messaggio
    End Sub

    Private Sub Messaggio(testo As String, titolo As String, tipo As Msg.TipoMessaggio) Implements IMsgAscoltatore.Messaggio
    End Sub

    ''' <summary>
    ''' Returns Nessuna without asking, so the caller receives neither Affermativa nor Negativa.
    ''' </summary>
    Private Function Domanda(testo As String, tipodmd As Msg.TipoDomanda) As Msg.TipoRisposta Implements IMsgDialogo.Domanda
        Return Msg.TipoRisposta.Nessuna
    End Function

    Private Function Domanda(testo As String, titolo As String, tipodmd As Msg.TipoDomanda) As Msg.TipoRisposta Implements IMsgDialogo.Domanda
        Return Msg.TipoRisposta.Nessuna
    End Function

#Region "Inizializzazione"
#End Region

End Class

''' <summary>
''' Collects the messages it receives in arrival order. Numero and the default indexer read them
''' back, and Svuota clears them.
''' </summary>
Public NotInheritable Class MsgAscoltaElenco
    Implements IMsgAscoltatore

#Region "Dati"
    Dim m_msg As ArrayList = New ArrayList
    ''' <summary>
    ''' Title given to messages that arrive without one; it is set only by the constructor.
    ''' </summary>
    Dim m_titpre As String
#End Region

#Region "Proprietà"
    ReadOnly Property Numero As Integer
        Get
            Return m_msg.Count
        End Get
    End Property

    ''' <summary>
    ''' Valid indexes are 0 to Numero - 1; other values make ArrayList throw. The DirectCast cannot
    ''' fail because only DatiMessaggio objects are added.
    ''' </summary>
    Default Public ReadOnly Property Messaggio(i As Integer) As Msg.DatiMessaggio
        Get
            Return DirectCast(m_msg.Item(i), Msg.DatiMessaggio)
        End Get
    End Property
#End Region

#Region "Procedure"
    Sub Svuota()
        m_msg.Clear()
    End Sub

    Private Sub IMsgAscoltatore_Messaggio(testo As String, tipo As Msg.TipoMessaggio) Implements IMsgAscoltatore.Messaggio
        ' Example: after New("Import"), a call with ("file missing", Errore) stores the title
        ' "Import".
        m_msg.Add(New Msg.DatiMessaggio(testo, m_titpre, tipo))
    End Sub

    Private Sub IMsgAscoltatore_Messaggio(testo As String, titolo As String, tipo As Msg.TipoMessaggio) Implements IMsgAscoltatore.Messaggio
        m_msg.Add(New Msg.DatiMessaggio(testo, titolo, tipo))
    End Sub

#End Region

#Region "Inizializzazione"
    Sub New()
        ' Chains to the other constructor with String.Empty, so messages without a title get an
        ' empty title.
        MyClass.New(String.Empty)
    End Sub

    Sub New(titpre As String)
        MyBase.New()
        m_titpre = titpre
    End Sub
#End Region
End Class

''' <summary>
''' Ignores progress steps and reports that no cancellation was requested or carried out, so code
''' that polls CancellazioneRichiesta never stops early.
''' </summary>
Public NotInheritable Class MsgAvanzamentoPattumiera
    Implements IMsgAvanzamento

    Private Sub Avanza(np As Integer) Implements IMsgAvanzamento.Avanza
    End Sub

    ''' <summary>
    ''' Writes are dropped, so reading back after setting True still gives False.
    ''' </summary>
    Private Property CancellazioneEffettuata As Boolean Implements IMsgAvanzamento.CancellazioneEffettuata
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Private ReadOnly Property CancellazioneRichiesta As Boolean Implements IMsgAvanzamento.CancellazioneRichiesta
        Get
            Return False
        End Get
    End Property

#Region "Inizializzazione"
#End Region

End Class

''' <summary>
''' It also implements the IMsgAvanzamento members, because it declares only IMsgUltimazione yet
''' binds them; this follows from the language and shows that IMsgUltimazione brings them in. The
''' step counters read -1 and ignore writes.
''' </summary>
Public NotInheritable Class MsgUltimazionePattumiera
    Implements IMsgUltimazione

    Private Sub Avanza(np As Integer) Implements IMsgAvanzamento.Avanza
    End Sub

    Private Property CancellazioneEffettuata As Boolean Implements IMsgAvanzamento.CancellazioneEffettuata
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Private ReadOnly Property CancellazioneRichiesta As Boolean Implements IMsgAvanzamento.CancellazioneRichiesta
        Get
            Return False
        End Get
    End Property

    Private Property PassoAttuale As Integer Implements IMsgUltimazione.PassoAttuale
        Get
            ' Returns -1 whatever was assigned, so a caller cannot use it to track the step it
            ' set.
            Return -1
        End Get
        Set(ByVal value As Integer)
        End Set
    End Property

    Private Property NumeroPassi As Integer Implements IMsgUltimazione.NumeroPassi
        Get
            Return -1
        End Get
        Set(ByVal value As Integer)
        End Set
    End Property

#Region "Inizializzazione"
#End Region

End Class

''' <summary>
''' Every property reads the module's shared properties, so every instance hands out the same sink
''' objects.
''' </summary>
Public NotInheritable Class MsgEsecuzionePattumiera
    Implements IMsgEsecuzione

    Private ReadOnly Property MsgAscoltatore As IMsgAscoltatore Implements IMsgEsecuzione.MsgAscoltatore
        Get
            MsgAscoltatore = PattumieraMessaggi
        End Get
    End Property

    Private ReadOnly Property MsgDialogo As IMsgDialogo Implements IMsgEsecuzione.MsgDialogo
        Get
            MsgDialogo = PattumieraDialogo
        End Get
    End Property

    Private ReadOnly Property MsgAvanzamento As IMsgAvanzamento Implements IMsgEsecuzione.MsgAvanzamento
        Get
            MsgAvanzamento = PattumieraAvanzamento
        End Get
    End Property

    Private ReadOnly Property MsgUltimazione As IMsgUltimazione Implements IMsgEsecuzione.MsgUltimazione
        Get
            MsgUltimazione = PattumieraUltimazione
        End Get
    End Property

    Private ReadOnly Property ErrAscoltatore As IErrAscoltatore Implements IMsgEsecuzione.ErrAscoltatore
        Get
            ErrAscoltatore = PattumieraErrori
        End Get
    End Property

    Private ReadOnly Property ErrAscoltatoreEsteso As IErrAscoltatoreEsteso Implements IMsgEsecuzione.ErrAscoltatoreEsteso
        Get
            ErrAscoltatoreEsteso = PattumieraErroriEsteso
        End Get
    End Property
#Region "Inizializzazione"
#End Region

End Class
