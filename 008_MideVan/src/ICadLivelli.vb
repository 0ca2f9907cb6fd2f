''' <summary>
''' Tabella dei livelli di un disegno CAD (implementata da CadInsLivelli, esposta da
''' CadDisegno.Livelli): stati dei livelli per indice o per nome ed eventi di modifica.
''' </summary>
Public Interface ICadLivelli

#Region "Eventi"
    ''' <summary>
    ''' Each event has its own delegate type nested in the interface, so handlers are declared
    ''' against names such as ICadLivelli.LivelloAggiuntoEventHandler. Every delegate takes the
    ''' sender plus an argument derived from EventArgs.
    ''' </summary>
    Delegate Sub LivelloAggiuntoEventHandler(ByVal sender As Object, ByVal e As LivelloAggiuntoEventArgs)
    Delegate Sub LivelloEliminatoEventHandler(ByVal sender As Object, ByVal e As LivelloEliminatoEventArgs)
    Delegate Sub LivelliScambiatiEventHandler(ByVal sender As Object, ByVal e As LivelliScambiatiEventArgs)
    Delegate Sub StatoModificatoEventHandler(ByVal sender As Object, ByVal e As StatoModificatoEventArgs)
    ''' <summary>
    ''' LivelliResettati passes a plain System.EventArgs with no index, so a handler learns nothing
    ''' about which levels changed and can only read the table again through Numero and Item.
    ''' </summary>
    Delegate Sub LivelliResettatiEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Five events are declared, one for each delegate above. An implementation must raise them
    ''' itself; the interface fixes only their names and argument types.
    ''' </summary>
    Event LivelloAggiunto As LivelloAggiuntoEventHandler
    Event LivelloEliminato As LivelloEliminatoEventHandler
    Event LivelliScambiati As LivelliScambiatiEventHandler
    Event StatoModificato As StatoModificatoEventHandler
    Event LivelliResettati As LivelliResettatiEventHandler

    ''' <summary>Livello aggiunto all'indice Indice</summary>
    Class LivelloAggiuntoEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' The index is set once in the constructor and only exposed through a read-only property,
        ''' so every handler of the same raised event sees the same value.
        ''' </summary>
        Private ReadOnly m_ind As Integer
        Public Sub New(ByVal ind As Integer)
            m_ind = ind
        End Sub
        Public ReadOnly Property Indice() As Integer
            Get
                Return m_ind
            End Get
        End Property
    End Class

    ''' <summary>Livello eliminato che si trovava all'indice Indice</summary>
    Class LivelloEliminatoEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' Only the index is carried, not the name, so a handler that needs to know which level
        ''' went away must have stored that information before the removal.
        ''' </summary>
        Private ReadOnly m_ind As Integer
        Public Sub New(ByVal ind As Integer)
            m_ind = ind
        End Sub
        Public ReadOnly Property Indice() As Integer
            Get
                Return m_ind
            End Get
        End Property
    End Class

    ''' <summary>Il livello di indice Indice0 e' passato all'indice Indice1 (e viceversa)</summary>
    Class LivelliScambiatiEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' Both indices are read-only and set together. The arguments do not say which of the two
        ''' positions the caller passed, so a handler should treat them symmetrically.
        ''' </summary>
        Private ReadOnly m_i0 As Integer
        Private ReadOnly m_i1 As Integer
        Public Sub New(ByVal i0 As Integer, ByVal i1 As Integer)
            m_i0 = i0
            m_i1 = i1
        End Sub
        Public ReadOnly Property Indice0() As Integer
            Get
                Return m_i0
            End Get
        End Property
        Public ReadOnly Property Indice1() As Integer
            Get
                Return m_i1
            End Get
        End Property
    End Class

    ''' <summary>Stato del livello di indice Indice cambiato da st0 a st1</summary>
    Class StatoModificatoEventArgs
        Inherits EventArgs
        Private ReadOnly m_ind As Integer
        ''' <summary>
        ''' Old and new states are private, so handlers can test them only through the two query
        ''' functions below. Flags such as Stampabile or Esportabile cannot be checked from these
        ''' arguments.
        ''' </summary>
        Private ReadOnly m_st0 As CadLivello.LivStato
        Private ReadOnly m_st1 As CadLivello.LivStato
        ''' <summary>
        ''' This constructor is Friend while the other argument classes have Public ones, so only
        ''' code in the same assembly can create these arguments.
        ''' </summary>
        Friend Sub New(ByVal ind As Integer, ByVal st0 As CadLivello.LivStato, ByVal st1 As CadLivello.LivStato)
            m_ind = ind
            m_st0 = st0
            m_st1 = st1
        End Sub
        Public ReadOnly Property Indice() As Integer
            Get
                Return m_ind
            End Get
        End Property
        Private Function Modificato(ByVal st As CadLivello.LivStato) As Boolean
            ' Masks both states with st and compares the results. With st0 = Visibile and st1 =
            ' Visibile Or VisibileProtetto, the mask Visibile Or VisibileProtetto gives different
            ' values, so a change is reported. A change limited to bits outside the mask returns
            ' False.
            Return (m_st0 And st) <> (m_st1 And st)
        End Function
        ''' <summary>Vero se e' cambiato lo stato visibile o la sua protezione</summary>
        Public Function StatoVisibileModificato() As Boolean
            Return Modificato(CadLivello.LivStato.Visibile Or CadLivello.LivStato.VisibileProtetto)
        End Function
        ''' <summary>Vero se e' cambiato lo stato selezionabile o la sua protezione</summary>
        Public Function StatoSelezionabileModificato() As Boolean
            Return Modificato(CadLivello.LivStato.Selezionabile Or CadLivello.LivStato.SelezionabileProtetto)
        End Function
    End Class
#End Region

    ''' <summary>
    ''' These three read-only queries have no name or index overloads, unlike most of the members
    ''' that follow.
    ''' </summary>
    ReadOnly Property Numero() As Integer
    ReadOnly Property LivAttNome() As String
    ReadOnly Property LivAttIndice() As Integer
    ''' <summary>
    ''' Most operations come in pairs that take either an Integer index or a String name. An
    ''' implementation can resolve the name with IndiceDi and forward it to the index form, so both
    ''' overloads behave alike.
    ''' </summary>
    Sub Elimina(ByVal i As Integer)
    Sub Elimina(ByVal nome As String)
    Sub Attiva(ByVal i As Integer)
    Sub Attiva(ByVal nome As String)
    ''' <summary>
    ''' Default property: a table t can be read or written as t(i), and the value is a String.
    ''' </summary>
    Default Property Item(ByVal i As Integer) As String
    Function IndiceDi(ByVal nome As String) As Integer
    ''' <summary>
    ''' Takes the level, by index or by name, plus an Integer q. Both overloads share the same
    ''' second argument.
    ''' </summary>
    Sub SpostaIndice(ByVal i As Integer, ByVal q As Integer)
    Sub SpostaIndice(ByVal nome As String, ByVal q As Integer)
    ''' <summary>
    ''' Each of the eleven states from here on has the same six members: a settable flag, a settable
    ''' Protetto flag and a read-only Attivo flag, each overloaded by index and by name.
    ''' </summary>
    Property StatoEsportabile(ByVal i As Integer) As Boolean
    Property StatoEsportabile(ByVal nome As String) As Boolean
    Property StatoEsportabileProtetto(ByVal i As Integer) As Boolean
    Property StatoEsportabileProtetto(ByVal nome As String) As Boolean
    ''' <summary>
    ''' Attivo members are read-only in both overloads, so callers can query them but never assign
    ''' them directly, unlike the plain and Protetto pairs.
    ''' </summary>
    ReadOnly Property StatoEsportabileAttivo(ByVal i As Integer) As Boolean
    ReadOnly Property StatoEsportabileAttivo(ByVal nome As String) As Boolean
    Property StatoVisibile(ByVal i As Integer) As Boolean
    Property StatoVisibile(ByVal nome As String) As Boolean
    Property StatoVisibileProtetto(ByVal i As Integer) As Boolean
    Property StatoVisibileProtetto(ByVal nome As String) As Boolean
    ReadOnly Property StatoVisibileAttivo(ByVal i As Integer) As Boolean
    ReadOnly Property StatoVisibileAttivo(ByVal nome As String) As Boolean
    Property StatoMisurabile(ByVal i As Integer) As Boolean
    Property StatoMisurabile(ByVal nome As String) As Boolean
    Property StatoMisurabileProtetto(ByVal i As Integer) As Boolean
    Property StatoMisurabileProtetto(ByVal nome As String) As Boolean
    ReadOnly Property StatoMisurabileAttivo(ByVal i As Integer) As Boolean
    ReadOnly Property StatoMisurabileAttivo(ByVal nome As String) As Boolean
    Property StatoSelezionabile(ByVal i As Integer) As Boolean
    Property StatoSelezionabile(ByVal nome As String) As Boolean
    Property StatoSelezionabileProtetto(ByVal i As Integer) As Boolean
    Property StatoSelezionabileProtetto(ByVal nome As String) As Boolean
    ReadOnly Property StatoSelezionabileAttivo(ByVal i As Integer) As Boolean
    ReadOnly Property StatoSelezionabileAttivo(ByVal nome As String) As Boolean
    Property StatoAggiungibile(ByVal i As Integer) As Boolean
    Property StatoAggiungibile(ByVal nome As String) As Boolean
    Property StatoAggiungibileProtetto(ByVal i As Integer) As Boolean
    Property StatoAggiungibileProtetto(ByVal nome As String) As Boolean
    ReadOnly Property StatoAggiungibileAttivo(ByVal i As Integer) As Boolean
    ReadOnly Property StatoAggiungibileAttivo(ByVal nome As String) As Boolean
    Property StatoEliminabile(ByVal i As Integer) As Boolean
    Property StatoEliminabile(ByVal nome As String) As Boolean
    Property StatoEliminabileProtetto(ByVal i As Integer) As Boolean
    Property StatoEliminabileProtetto(ByVal nome As String) As Boolean
    ReadOnly Property StatoEliminabileAttivo(ByVal i As Integer) As Boolean
    ReadOnly Property StatoEliminabileAttivo(ByVal nome As String) As Boolean
    Property StatoModificabile(ByVal i As Integer) As Boolean
    Property StatoModificabile(ByVal nome As String) As Boolean
    Property StatoModificabileProtetto(ByVal i As Integer) As Boolean
    Property StatoModificabileProtetto(ByVal nome As String) As Boolean
    ReadOnly Property StatoModificabileAttivo(ByVal i As Integer) As Boolean
    ReadOnly Property StatoModificabileAttivo(ByVal nome As String) As Boolean
    Property StatoCopiabile(ByVal i As Integer) As Boolean
    Property StatoCopiabile(ByVal nome As String) As Boolean
    Property StatoCopiabileProtetto(ByVal i As Integer) As Boolean
    Property StatoCopiabileProtetto(ByVal nome As String) As Boolean
    ReadOnly Property StatoCopiabileAttivo(ByVal i As Integer) As Boolean
    ReadOnly Property StatoCopiabileAttivo(ByVal nome As String) As Boolean
    Property StatoStampabile(ByVal i As Integer) As Boolean
    Property StatoStampabile(ByVal nome As String) As Boolean
    Property StatoStampabileProtetto(ByVal i As Integer) As Boolean
    Property StatoStampabileProtetto(ByVal nome As String) As Boolean
    ReadOnly Property StatoStampabileAttivo(ByVal i As Integer) As Boolean
    ReadOnly Property StatoStampabileAttivo(ByVal nome As String) As Boolean
    Property StatoIntrappolabile(ByVal i As Integer) As Boolean
    Property StatoIntrappolabile(ByVal nome As String) As Boolean
    Property StatoIntrappolabileProtetto(ByVal i As Integer) As Boolean
    Property StatoIntrappolabileProtetto(ByVal nome As String) As Boolean
    ReadOnly Property StatoIntrappolabileAttivo(ByVal i As Integer) As Boolean
    ReadOnly Property StatoIntrappolabileAttivo(ByVal nome As String) As Boolean
    Property StatoLeggibile(ByVal i As Integer) As Boolean
    Property StatoLeggibile(ByVal nome As String) As Boolean
    Property StatoLeggibileProtetto(ByVal i As Integer) As Boolean
    Property StatoLeggibileProtetto(ByVal nome As String) As Boolean
    ReadOnly Property StatoLeggibileAttivo(ByVal i As Integer) As Boolean
    ReadOnly Property StatoLeggibileAttivo(ByVal nome As String) As Boolean
    ''' <summary>
    ''' Contiene and Crea take only a name, with no index overload. Crea also takes a separate
    ''' Boolean attiva argument.
    ''' </summary>
    Function Contiene(ByVal nome As String) As Boolean
    Sub Crea(ByVal nome As String, ByVal attiva As Boolean)

End Interface
