Option Explicit On

'Classe che gestisce l'insieme dei livelli
<Serializable()>
Partial Friend NotInheritable Class CadInsLivelli
  Implements ICadLivelli
  Implements ICloneable
  Implements System.Runtime.Serialization.ISerializable

  'Eventi
  Public Event LivelloAggiunto(ByVal sender As Object, ByVal e As ICadLivelli.LivelloAggiuntoEventArgs) Implements ICadLivelli.LivelloAggiunto
  ''' <summary>
  ''' Every event is raised after the list has changed, so handlers see the new state and indices
  ''' in the new order.
  ''' </summary>
  Public Event LivelloEliminato(ByVal sender As Object, ByVal e As ICadLivelli.LivelloEliminatoEventArgs) Implements ICadLivelli.LivelloEliminato
  Public Event LivelliScambiati(ByVal sender As Object, ByVal e As ICadLivelli.LivelliScambiatiEventArgs) Implements ICadLivelli.LivelliScambiati
  Public Event StatoModificato(ByVal sender As Object, ByVal e As ICadLivelli.StatoModificatoEventArgs) Implements ICadLivelli.StatoModificato
  Public Event LivelliResettati(ByVal sender As Object, ByVal e As System.EventArgs) Implements ICadLivelli.LivelliResettati

  'Costruttore per la deserializzazione
  Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
    ' Restores the list in saved order. Keys "Livello0" to "Livello" & (num - 1) must match
    ' those written by GetObjectData.
    Dim num As Integer = info.GetInt32("NumLivelli")
    m_il = New List(Of CadLivello)(num)
    For i As Integer = 0 To num - 1
      Dim livello As CadLivello = DirectCast(info.GetValue("Livello" & i.ToString, GetType(CadLivello)), CadLivello)
      m_il.Add(livello)
    Next
    ' Resolved only after the list is rebuilt, because the active layer is stored by name. If no
    ' restored layer has that name, m_livatt is Nothing.
    m_livatt = Me(info.GetString("LivelloAttivo"))
    ' The saved flag is restored rather than set, so a loaded list keeps its modified state. No
    ' event is raised while loading.
    m_mod = info.GetBoolean("Modificato")
  End Sub

  'Implementa il metodo GetObjectData()
  Private Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData
    info.AddValue("NumLivelli", m_il.Count)
    For i As Integer = 0 To m_il.Count - 1
      info.AddValue("Livello" & i.ToString, m_il(i), GetType(CadLivello))
    Next
    ' The active layer is written by name, not by reference. Names are unique through Aggiungi
    ' and Rinomina, so the lookup on load finds the same layer. m_livatt must be set when this
    ' runs.
    info.AddValue("LivelloAttivo", m_livatt.Nome)
    info.AddValue("Modificato", m_mod)
  End Sub

  'Lista dei livelli
  Private m_il As List(Of CadLivello)

  'Livello attivo
  Private m_livatt As CadLivello                                        'Livello attivo

  'True se è stata modificata la lista dei livelli
  Private m_mod As Boolean

  'Costruttore
  Friend Sub New()
    ' Capacity only; the list content comes from Svuota.
    m_il = New List(Of CadLivello)(2)
    ' Svuota sets up the default layer and the active layer and sets m_mod to True. No handler
    ' can be attached yet, so its reset event reaches no one.
    Me.Svuota()
  End Sub

  'Numero dei livelli della lista
  Friend ReadOnly Property Numero() As Integer Implements ICadLivelli.Numero
    Get
      Return m_il.Count
    End Get
  End Property

  'Livello di indice i-esimo
  Default Friend ReadOnly Property Livello(ByVal i As Integer) As CadLivello
    Get
      ' An index out of range throws, while the name overload returns Nothing. Callers using
      ' both must handle both outcomes.
      Return m_il.Item(i)
    End Get
  End Property

#Region "** ACCESSO DIRETTO ALL'ELEMENTO DELLO STATO **"

#Region "STATO INFORMATIVO"

#End Region

#End Region

#Region "** GESTIONE LIVELLI **"

#Region "ACCESSO AD ELEMENTI"

  'Livello di nome specificato
  Default Friend ReadOnly Property Livello(ByVal nome As String) As CadLivello
    Get
      For Each liv As CadLivello In m_il
        ' Returns the first match; Aggiungi and Rinomina keep names unique.
        If liv.Nome = nome Then Return liv
      Next
      'Restituisce nothing qualora il livello non sia trovato
      Return Nothing
    End Get
  End Property

  'Nome del livello attivo
  Friend ReadOnly Property LivAttNome() As String Implements ICadLivelli.LivAttNome
    Get
      Return m_livatt.Nome
    End Get
  End Property

  'Indice del livello attivo
  Friend ReadOnly Property LivAttIndice() As Integer Implements ICadLivelli.LivAttIndice
    Get
      ' Returns -1 if the active layer is no longer in the list.
      Return LivIndiceDi(m_livatt.Nome)
    End Get
  End Property

#End Region

#Region "ATTIVAZIONE"

  'Attivazione del livello di indice specificato
  Friend Sub LivAttiva(ByVal i As Integer) Implements ICadLivelli.Attiva
    ' An invalid index throws from the list indexer before m_livatt changes.
    m_livatt = Me(i)
  End Sub

  'Attivazione del livello di nome specificato
  Friend Sub LivAttiva(ByVal nome As String) Implements ICadLivelli.Attiva
    ' Precondition: nome must name an existing layer, since an unmatched name stores Nothing.
    m_livatt = Me(nome)
  End Sub

#End Region

#Region "NOME"

  'Nome del livello dell'indice specificato
  Private Property Nome(ByVal i As Integer) As String Implements ICadLivelli.Item
    Get
      Return Me(i).Nome
    End Get
    Set(ByVal Value As String)
      ' Renaming through the interface goes through Rinomina, so the duplicate check and m_mod
      ' apply.
      Me.Rinomina(i, Value)
    End Set
  End Property

#End Region

#Region "INDICA"

  'Indice del livello di nome specificato
  Friend Function LivIndiceDi(ByVal nome As String) As Integer
    For i As Integer = 0 To m_il.Count - 1
      If Me(i).Nome = nome Then Return i
    Next
    'Restituisce -1 se non trova il livello
    Return -1
  End Function
  Private Function IndiceDi(ByVal nome As String) As Integer Implements ICadLivelli.IndiceDi
    Return LivIndiceDi(nome)
  End Function

#End Region

#Region "SPOSTA INDICE"

  'Scambia il livello di indice i-esimo con quello di indice pari alla somma dell'indice i-esimo e di q

  'Sposta la posizione del livello di indice specificato di una distanza pari al valore impostato.
  'Valori negativi modificano la posizione nella direzione delle proprietà di indice inferiore, 
  'mentre valori positivi modificano la posizione nella direzione delle proprietà di indice superiore.
  Friend Sub LivSpostaIndice(ByVal i As Integer, ByVal q As Integer)
    ' The target is clamped to 0 through Count - 1, and the two layers are swapped, not shifted.
    ' Example with 5 layers: i = 1 and q = 10 give target 4, so layers 1 and 4 trade places
    ' while 2 and 3 stay.
    Dim i1 As Integer = i + q
    If i1 < 0 Then
      i1 = 0
    End If
    If i1 > m_il.Count - 1 Then
      i1 = m_il.Count - 1
    End If
    ' No swap, no m_mod and no event when the clamped target equals i. This happens, for
    ' example, with q = 0 or when moving the last layer further up.
    If i = i1 Then Exit Sub
    ' Only the target is clamped. i must be a valid index, or the list indexer throws.
    Dim c As CadLivello = m_il.Item(i)
    m_il.Item(i) = m_il.Item(i1)
    m_il.Item(i1) = c
    m_mod = True
    ' m_livatt refers to the layer, not its index, so the same layer stays active. LivAttIndice
    ' changes if it was one of the two.
    Me.SegnalaLivelliScambiati(i, i1)
  End Sub
  Private Sub SpostaIndice(ByVal i As Integer, ByVal q As Integer) Implements ICadLivelli.SpostaIndice
    Me.LivSpostaIndice(i, q)
  End Sub

  'Sposta la posizione del livello di indice specificato di una distanza pari al valore impostato.
  'Valori negativi modificano la posizione nella direzione delle proprietà di indice inferiore, 
  'mentre valori positivi modificano la posizione nella direzione delle proprietà di indice superiore.
  Friend Sub LivSpostaIndice(ByVal nome As String, ByVal q As Integer)
    ' An unknown name gives index -1, which the list indexer rejects.
    Me.LivSpostaIndice(Me.LivIndiceDi(nome), q)
  End Sub
  Private Sub SpostaIndice(ByVal nome As String, ByVal q As Integer) Implements ICadLivelli.SpostaIndice
    Me.LivSpostaIndice(nome, q)
  End Sub

#End Region

#Region "STATO"

#Region "ESPORTABILE"

  'Indica se elementi del livello sono esportabili
  Private Property StatoEsportabile(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoEsportabile
    Get
      Return Me(i).StatoEsportabile
    End Get
    Set(ByVal Value As Boolean)
      ' Stato is read before and after, so the event carries both states. The event is raised
      ' even when the value did not change, and m_mod is left untouched. StatoEsportabileAttivo
      ' gates LivEleEsporta.
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoEsportabile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se elementi del livello sono esportabili
  Private Property StatoEsportabile(ByVal nome As String) As Boolean Implements ICadLivelli.StatoEsportabile
    Get
      Return Me(nome).StatoEsportabile
    End Get
    Set(ByVal Value As Boolean)
      ' Same as the index form, but the event index is looked up after the change. nome must
      ' exist, since Me(nome) is Nothing otherwise.
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoEsportabile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se elementi del livello sono esportabili e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoEsportabileProtetto(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoEsportabileProtetto
    Get
      Return Me(i).StatoEsportabileProtetto
    End Get
    Set(ByVal Value As Boolean)
      ' The protected flag goes through the same path and raises the same event as the plain
      ' one.
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoEsportabileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se elementi del livello sono esportabili e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoEsportabileProtetto(ByVal nome As String) As Boolean Implements ICadLivelli.StatoEsportabileProtetto
    Get
      Return Me(nome).StatoEsportabileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoEsportabileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se elementi del livello sono esportabili (stato attivo)
  Private ReadOnly Property StatoEsportabileAttivo(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoEsportabileAttivo
    Get
      ' The Attivo forms are read-only here; only the plain and protected flags can be set
      ' through this class. The operations below test the Attivo forms.
      Return Me(i).StatoEsportabileAttivo
    End Get
  End Property
  Private ReadOnly Property StatoEsportabileAttivo(ByVal nome As String) As Boolean Implements ICadLivelli.StatoEsportabileAttivo
    Get
      Return Me(nome).StatoEsportabileAttivo
    End Get
  End Property

#End Region

#Region "VISIBILE"

  'Indica se elementi del livello sono visibili
  Private Property StatoVisibile(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoVisibile
    Get
      Return Me(i).StatoVisibile
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      ' StatoVisibileAttivo gates LivEleDisegna and LivEleDisegnaNodi.
      col.StatoVisibile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se elementi del livello sono visibili
  Private Property StatoVisibile(ByVal nome As String) As Boolean Implements ICadLivelli.StatoVisibile
    Get
      Return Me(nome).StatoVisibile
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoVisibile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se elementi del livello sono visibili e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoVisibileProtetto(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoVisibileProtetto
    Get
      Return Me(i).StatoVisibileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoVisibileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se elementi del livello sono visibili e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoVisibileProtetto(ByVal nome As String) As Boolean Implements ICadLivelli.StatoVisibileProtetto
    Get
      Return Me(nome).StatoVisibileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoVisibileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se elementi del livello sono visibili (stato attivo)
  Private ReadOnly Property StatoVisibileAttivo(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoVisibileAttivo
    Get
      Return Me(i).StatoVisibileAttivo
    End Get
  End Property
  Private ReadOnly Property StatoVisibileAttivo(ByVal nome As String) As Boolean Implements ICadLivelli.StatoVisibileAttivo
    Get
      Return Me(nome).StatoVisibileAttivo
    End Get
  End Property

#End Region

#Region "MISURABILE"

  'Indica se elementi del livello sono misurabili
  Private Property StatoMisurabile(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoMisurabile
    Get
      Return Me(i).StatoMisurabile
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      ' StatoMisurabileAttivo gates every bounds and extremes computation below.
      col.StatoMisurabile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se elementi del livello sono misurabili
  Private Property StatoMisurabile(ByVal nome As String) As Boolean Implements ICadLivelli.StatoMisurabile
    Get
      Return Me(nome).StatoMisurabile
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoMisurabile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se elementi del livello sono misurabili e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoMisurabileProtetto(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoMisurabileProtetto
    Get
      Return Me(i).StatoMisurabileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoMisurabileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se elementi del livello sono misurabili e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoMisurabileProtetto(ByVal nome As String) As Boolean Implements ICadLivelli.StatoMisurabileProtetto
    Get
      Return Me(nome).StatoMisurabileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoMisurabileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se elementi del livello sono misurabili (stato attivo)
  Private ReadOnly Property StatoMisurabileAttivo(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoMisurabileAttivo
    Get
      Return Me(i).StatoMisurabileAttivo
    End Get
  End Property
  Private ReadOnly Property StatoMisurabileAttivo(ByVal nome As String) As Boolean Implements ICadLivelli.StatoMisurabileAttivo
    Get
      Return Me(nome).StatoMisurabileAttivo
    End Get
  End Property

#End Region

#Region "SELEZIONABILE"

  'Indica se elementi del livello sono selezionabili
  Private Property StatoSelezionabile(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoSelezionabile
    Get
      Return Me(i).StatoSelezionabile
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      ' StatoSelezionabileAttivo gates the Sel methods. Those methods do not test readability,
      ' except the SelUno methods, which search first.
      col.StatoSelezionabile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se elementi del livello sono selezionabili
  Private Property StatoSelezionabile(ByVal nome As String) As Boolean Implements ICadLivelli.StatoSelezionabile
    Get
      Return Me(nome).StatoSelezionabile
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoSelezionabile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se elementi del livello sono selezionabili e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoSelezionabileProtetto(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoSelezionabileProtetto
    Get
      Return Me(i).StatoSelezionabileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoSelezionabileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se elementi del livello sono selezionabili e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoSelezionabileProtetto(ByVal nome As String) As Boolean Implements ICadLivelli.StatoSelezionabileProtetto
    Get
      Return Me(nome).StatoSelezionabileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoSelezionabileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se elementi del livello sono selezionabili (stato attivo)
  Private ReadOnly Property StatoSelezionabileAttivo(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoSelezionabileAttivo
    Get
      Return Me(i).StatoSelezionabileAttivo
    End Get
  End Property
  Private ReadOnly Property StatoSelezionabileAttivo(ByVal nome As String) As Boolean Implements ICadLivelli.StatoSelezionabileAttivo
    Get
      Return Me(nome).StatoSelezionabileAttivo
    End Get
  End Property

#End Region

#Region "AGGIUNGIBILE"

  'Indica se al livello possono essere aggiunti elementi
  Private Property StatoAggiungibile(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoAggiungibile
    Get
      Return Me(i).StatoAggiungibile
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      ' StatoAggiungibileAttivo gates the LivAtt add methods. LivEleLivello tests the plain
      ' StatoAggiungibile instead.
      col.StatoAggiungibile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se al livello possono essere aggiunti elementi
  Private Property StatoAggiungibile(ByVal nome As String) As Boolean Implements ICadLivelli.StatoAggiungibile
    Get
      Return Me(nome).StatoAggiungibile
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoAggiungibile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se al livello possono essere aggiunti elementi e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoAggiungibileProtetto(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoAggiungibileProtetto
    Get
      Return Me(i).StatoAggiungibileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoAggiungibileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se al livello possono essere aggiunti elementi e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoAggiungibileProtetto(ByVal nome As String) As Boolean Implements ICadLivelli.StatoAggiungibileProtetto
    Get
      Return Me(nome).StatoAggiungibileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoAggiungibileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se al livello possono essere aggiunti elementi (stato attivo)
  Private ReadOnly Property StatoAggiungibileAttivo(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoAggiungibileAttivo
    Get
      Return Me(i).StatoAggiungibileAttivo
    End Get
  End Property
  Private ReadOnly Property StatoAggiungibileAttivo(ByVal nome As String) As Boolean Implements ICadLivelli.StatoAggiungibileAttivo
    Get
      Return Me(nome).StatoAggiungibileAttivo
    End Get
  End Property

#End Region

#Region "ELIMINABILE"

  'Indica se dal livello possono essere eliminati elementi
  Private Property StatoEliminabile(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoEliminabile
    Get
      Return Me(i).StatoEliminabile
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      ' StatoEliminabileAttivo gates LivAttSvuota and LivEleElimina. LivEleLivello tests the
      ' plain StatoEliminabile instead.
      col.StatoEliminabile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se dal livello possono essere eliminati elementi
  Private Property StatoEliminabile(ByVal nome As String) As Boolean Implements ICadLivelli.StatoEliminabile
    Get
      Return Me(nome).StatoEliminabile
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoEliminabile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se dal livello possono essere eliminati elementi e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoEliminabileProtetto(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoEliminabileProtetto
    Get
      Return Me(i).StatoEliminabileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoEliminabileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se dal livello possono essere eliminati elementi e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoEliminabileProtetto(ByVal nome As String) As Boolean Implements ICadLivelli.StatoEliminabileProtetto
    Get
      Return Me(nome).StatoEliminabileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoEliminabileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se dal livello possono essere eliminati elementi (stato attivo)
  Private ReadOnly Property StatoEliminabileAttivo(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoEliminabileAttivo
    Get
      Return Me(i).StatoEliminabileAttivo
    End Get
  End Property
  Private ReadOnly Property StatoEliminabileAttivo(ByVal nome As String) As Boolean Implements ICadLivelli.StatoEliminabileAttivo
    Get
      Return Me(nome).StatoEliminabileAttivo
    End Get
  End Property

#End Region

#Region "MODIFICABILE"

  'Indica se gli elementi del livello possono essere modificati
  Private Property StatoModificabile(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoModificabile
    Get
      Return Me(i).StatoModificabile
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      ' StatoModificabileAttivo gates Esegui for operations with Modifica set, and gates
      ' transforms, colour, style assignment and alignment.
      col.StatoModificabile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se gli elementi del livello possono essere modificati
  Private Property StatoModificabile(ByVal nome As String) As Boolean Implements ICadLivelli.StatoModificabile
    Get
      Return Me(nome).StatoModificabile
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoModificabile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se gli elementi del livello possono essere modificati e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoModificabileProtetto(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoModificabileProtetto
    Get
      Return Me(i).StatoModificabileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoModificabileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se gli elementi del livello possono essere modificati e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoModificabileProtetto(ByVal nome As String) As Boolean Implements ICadLivelli.StatoModificabileProtetto
    Get
      Return Me(nome).StatoModificabileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoModificabileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se gli elementi del livello possono essere modificati (stato attivo)
  Private ReadOnly Property StatoModificabileAttivo(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoModificabileAttivo
    Get
      Return Me(i).StatoModificabileAttivo
    End Get
  End Property
  Private ReadOnly Property StatoModificabileAttivo(ByVal nome As String) As Boolean Implements ICadLivelli.StatoModificabileAttivo
    Get
      Return Me(nome).StatoModificabileAttivo
    End Get
  End Property

#End Region

#Region "COPIABILE"

  'Indica se gli elementi del livello possono essere copiati
  Private Property StatoCopiabile(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoCopiabile
    Get
      Return Me(i).StatoCopiabile
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      ' StatoCopiabileAttivo gates LivAttDuplica and LivEleDuplica.
      col.StatoCopiabile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se gli elementi del livello possono essere copiati
  Private Property StatoCopiabile(ByVal nome As String) As Boolean Implements ICadLivelli.StatoCopiabile
    Get
      Return Me(nome).StatoCopiabile
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoCopiabile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se gli elementi del livello possono essere copiati e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoCopiabileProtetto(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoCopiabileProtetto
    Get
      Return Me(i).StatoCopiabileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoCopiabileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se gli elementi del livello possono essere copiati e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoCopiabileProtetto(ByVal nome As String) As Boolean Implements ICadLivelli.StatoCopiabileProtetto
    Get
      Return Me(nome).StatoCopiabileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoCopiabileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se gli elementi del livello possono essere copiati (stato attivo)
  Private ReadOnly Property StatoCopiabileAttivo(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoCopiabileAttivo
    Get
      Return Me(i).StatoCopiabileAttivo
    End Get
  End Property
  Private ReadOnly Property StatoCopiabileAttivo(ByVal nome As String) As Boolean Implements ICadLivelli.StatoCopiabileAttivo
    Get
      Return Me(nome).StatoCopiabileAttivo
    End Get
  End Property

#End Region

#Region "STAMPABILE"

  'Indica se gli elementi del livello possono essere stampati
  Private Property StatoStampabile(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoStampabile
    Get
      Return Me(i).StatoStampabile
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      ' StatoStampabileAttivo gates LivEleStampa, independently of visibility.
      col.StatoStampabile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se gli elementi del livello possono essere stampati
  Private Property StatoStampabile(ByVal nome As String) As Boolean Implements ICadLivelli.StatoStampabile
    Get
      Return Me(nome).StatoStampabile
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoStampabile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se gli elementi del livello possono essere stampati e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoStampabileProtetto(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoStampabileProtetto
    Get
      Return Me(i).StatoStampabileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoStampabileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se gli elementi del livello possono essere stampati e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoStampabileProtetto(ByVal nome As String) As Boolean Implements ICadLivelli.StatoStampabileProtetto
    Get
      Return Me(nome).StatoStampabileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoStampabileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se gli elementi del livello possono essere stampati (stato attivo)
  Private ReadOnly Property StatoStampabileAttivo(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoStampabileAttivo
    Get
      Return Me(i).StatoStampabileAttivo
    End Get
  End Property
  Private ReadOnly Property StatoStampabileAttivo(ByVal nome As String) As Boolean Implements ICadLivelli.StatoStampabileAttivo
    Get
      Return Me(nome).StatoStampabileAttivo
    End Get
  End Property

#End Region

#Region "INTRAPPOLABILE"

  'Indica se gli elementi del livello possono essere intrappolati
  Private Property StatoIntrappolabile(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoIntrappolabile
    Get
      Return Me(i).StatoIntrappolabile
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoIntrappolabile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se gli elementi del livello possono essere intrappolati
  Private Property StatoIntrappolabile(ByVal nome As String) As Boolean Implements ICadLivelli.StatoIntrappolabile
    Get
      Return Me(nome).StatoIntrappolabile
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoIntrappolabile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se gli elementi del livello possono essere intrappolati e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoIntrappolabileProtetto(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoIntrappolabileProtetto
    Get
      Return Me(i).StatoIntrappolabileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoIntrappolabileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se gli elementi del livello possono essere intrappolati e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoIntrappolabileProtetto(ByVal nome As String) As Boolean Implements ICadLivelli.StatoIntrappolabileProtetto
    Get
      Return Me(nome).StatoIntrappolabileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoIntrappolabileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se gli elementi del livello possono essere intrappolati (stato attivo)
  Private ReadOnly Property StatoIntrappolabileAttivo(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoIntrappolabileAttivo
    Get
      Return Me(i).StatoIntrappolabileAttivo
    End Get
  End Property
  Private ReadOnly Property StatoIntrappolabileAttivo(ByVal nome As String) As Boolean Implements ICadLivelli.StatoIntrappolabileAttivo
    Get
      Return Me(nome).StatoIntrappolabileAttivo
    End Get
  End Property

#End Region

#Region "LEGGIBILE"

  'Indica se gli elementi del livello possono essere letti
  Private Property StatoLeggibile(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoLeggibile
    Get
      Return Me(i).StatoLeggibile
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      ' StatoLeggibileAttivo gates Ricerca, and through it the SelUno methods, EleDisponi and
      ' EleAllinea.
      col.StatoLeggibile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se gli elementi del livello possono essere letti
  Private Property StatoLeggibile(ByVal nome As String) As Boolean Implements ICadLivelli.StatoLeggibile
    Get
      Return Me(nome).StatoLeggibile
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoLeggibile = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se gli elementi del livello possono essere letti e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoLeggibileProtetto(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoLeggibileProtetto
    Get
      Return Me(i).StatoLeggibileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(i)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoLeggibileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(i, st0, st1)
    End Set
  End Property

  'Indica se gli elementi del livello possono essere letti e se tale stato non
  'può essere modificato dall'utente
  Private Property StatoLeggibileProtetto(ByVal nome As String) As Boolean Implements ICadLivelli.StatoLeggibileProtetto
    Get
      Return Me(nome).StatoLeggibileProtetto
    End Get
    Set(ByVal Value As Boolean)
      Dim col As CadLivello = Me(nome)
      Dim st0 As CadLivello.LivStato = col.Stato
      col.StatoLeggibileProtetto = Value
      Dim st1 As CadLivello.LivStato = col.Stato
      Me.SegnalaStatoModificato(Me.LivIndiceDi(nome), st0, st1)
    End Set
  End Property

  'Indica se gli elementi del livello possono essere letti (stato attivo)
  Private ReadOnly Property StatoLeggibileAttivo(ByVal i As Integer) As Boolean Implements ICadLivelli.StatoLeggibileAttivo
    Get
      Return Me(i).StatoLeggibileAttivo
    End Get
  End Property
  Private ReadOnly Property StatoLeggibileAttivo(ByVal nome As String) As Boolean Implements ICadLivelli.StatoLeggibileAttivo
    Get
      Return Me(nome).StatoLeggibileAttivo
    End Get
  End Property

#End Region

#End Region

#Region "MODIFICATO"
  'True se la lista o almeno uno dei livelli della lista è stato modificato dopo l'ultimo reset
  'Se il parametro reimposta è True, allora lo stato di modifica della lista e
  'di tutti i suoi livelli viene resettato
  Friend Function Modificato(Optional ByVal reimposta As Boolean = True) As Boolean

    'Determina se la lista stessa è stata modificata
    Modificato = m_mod

    'Se la lista non è stata modificata, verifica se sia stato modificato almeno uno dei livelli della lista 
    If Not Modificato Then
      ' Layers are checked only when the list flag is clear, and the check stops at the first
      ' modified layer.
      Dim li As Integer
      For li = 0 To Numero - 1
        If Livello(li).Modificato Then
          Modificato = True
          Exit For
        End If
      Next
    End If

    'Resetta l'eventuale segnalazione di modifica
    If Modificato Then
      ' reimposta defaults to True, so a plain call both reports and clears the flags; pass
      ' False to only ask. Clearing happens only when something was modified, and it then covers
      ' every layer. The return value was set before clearing, so the caller still receives
      ' True.
      If reimposta Then

        'Resetta lo stato di modifica della lista stessa
        m_mod = False

        'Resetta lo stato di modifica dei livelli della lista
        Dim li As Integer
        For li = 0 To Numero - 1
          Livello(li).Modificato = False
        Next li

      End If
    End If

  End Function

#End Region

#Region "AGGIUNGI"

  'Determina se un livello di nome specificato sia presente nella lista
  Friend Function Contiene(ByVal nome As String) As Boolean
    For Each liv As CadLivello In m_il
      ' Uses the same comparison as the name lookup, so the duplicate check and the lookup
      ' agree.
      If liv.Nome = nome Then Return True
    Next
    Return False
  End Function
  Private Function ICadLivelliContiene(ByVal nome As String) As Boolean Implements ICadLivelli.Contiene
    Return Me.Contiene(nome)
  End Function

  'Aggiunge un nuovo livello alla lista
  Friend Sub Aggiungi(ByVal nome As String, ByVal attiva As Boolean)

    'Verifica che non esista un livello con lo stesso nome specificato
    If Me.Contiene(nome) Then
      ' Thrown before any change, so the list, the active layer and m_mod stay as they were.
      Throw New ErrDatoInadattoException("Nome già utilizzato da un altro livello.")
    End If

    'Crea livello con nome assegnato
    Dim liv As New CadLivello(nome)
    'Aggiunge il livello alla fine della lista
    m_il.Add(liv)
    'Attiva livello appena creato
    If attiva Then m_livatt = liv

    'Segnala modifica della collezione e avvisa
    m_mod = True
    ' The new layer is last, so its index is Count - 1. The active layer has already switched
    ' when handlers run.
    SegnalaLivelloAggiunto(m_il.Count - 1)

  End Sub
  Private Sub Crea(ByVal nome As String, ByVal attiva As Boolean) Implements ICadLivelli.Crea
    Me.Aggiungi(nome, attiva)
  End Sub

#End Region

#Region "RINOMINA"

  'Cambia il nome del livello di indice specificato
  Friend Sub Rinomina(ByVal i As Integer, ByVal nome As String)
    ' Renaming a layer to its current name returns before the duplicate check. Otherwise
    ' Contiene would find layer i itself and throw.
    Dim liv As CadLivello

    'Ricava il livello
    liv = Me(i)

    'Esce se il nome non è cambiato
    If liv.Nome = nome Then Exit Sub

    'Verifica che non esista un livello con lo stesso nome specificato
    If Me.Contiene(nome) Then
      ' Thrown before any change, so the layer keeps its old name.
      Throw New ErrDatoInadattoException("Nome già utilizzato da un altro livello.")
    End If

    'Cambia il nome e segnala modifica collezione
    liv.Nome = nome
    ' A rename sets m_mod but raises no event. m_livatt holds the layer itself, so it is
    ' unaffected. The name written on serialization follows the new name.
    m_mod = True

  End Sub

#End Region

#Region "RIPULISCI"
  ''' <summary>
  ''' Removes layers that hold no elements. The last remaining layer is never removed. If it is
  ''' empty, the whole list is reset by Svuota, which sets m_mod and raises LivelliResettati.
  ''' </summary>
  Friend Sub Ripulisci()

    'Nel caso di un solo livello, il controllo è piu' stringente.

    Dim i As Integer
    i = 0
    ' Numero is read again on every pass because the list shrinks as layers are removed.
    Do While i < Numero
      ' Tested on every pass, so once removals leave a single layer, that layer goes through
      ' this branch. Example: with layers A and B both empty, A is removed, then B is alone and
      ' Svuota replaces it with the default layer.
      If Numero <= 1 Then
        ' A single layer that still holds elements is kept as it is.
        If Me(0).Numero <> 0 Then Exit Sub
        Me.Svuota()
        Exit Sub
      Else
        ' i advances only when layer i is kept; after Elimina(i) the same index is checked
        ' again. Example: [A empty, B with 3 elements, C empty] ends as [B].
        If Me(i).Numero <= 0 Then
          Me.Elimina(i)
        Else
          i = i + 1
        End If
      End If
    Loop

  End Sub

#End Region

#Region "ESEGUE OPERAZIONE"
  'Esegue l'operazione specificata sugli elementi di tutti i livelli della lista
  Friend Sub Esegui(ByVal o As ICadOperazione)
    Dim il As Integer
    Dim l As CadLivello
    For il = 0 To m_il.Count - 1
      l = m_il.Item(il)
      ' Only Modifica is tested, so an operation with Modifica False runs on every layer,
      ' readable or not. The layer index is passed so the operation can record where elements
      ' sit.
      If Not o.Modifica OrElse l.StatoModificabileAttivo Then l.EleEsegui(o, il)
    Next il
  End Sub
  Friend Sub Esegui(ByVal o As ICadOperazione, ByVal iliv As Integer)
    Dim l As CadLivello = m_il.Item(iliv)
    ' iliv must be a valid index, or the list indexer throws.
    If Not o.Modifica OrElse l.StatoModificabileAttivo Then l.EleEsegui(o, iliv)
  End Sub

#End Region

#Region "RICERCA"
  'Esegue la ricerca sugli elementi di tutti i livelli della lista
  Friend Sub Ricerca(ByVal r As ICadRicerca)
    Dim il As Integer
    Dim l As CadLivello
    For il = 0 To m_il.Count - 1
      l = m_il.Item(il)
      ' Only readable layers are searched. Results record indices into m_il, which later code
      ' uses to reach the elements again.
      If l.StatoLeggibileAttivo Then l.EleRicerca(r, il)
    Next il
  End Sub
  Friend Sub Ricerca(ByVal r As ICadRicerca, ByVal iliv As Integer)
    Dim l As CadLivello = m_il.Item(iliv)
    If l.StatoLeggibileAttivo Then l.EleRicerca(r, iliv)
  End Sub

#End Region

#Region "SELEZIONE"

#Region "SELEZIONE CON CONDIZIONE"

#Region "SELEZIONE TOTALE"

  '... TUTTI

  'Seleziona l'insieme degli elementi che verifichino una condizione con modalità alternativa specificata
  Friend Function SelTutti(ByVal ss As Boolean, ByVal s As Cad.EleStato) As Integer
    SelTutti = 0
    For Each l As CadLivello In m_il
      ' The total counts only selectable layers; readability is not tested here.
      If l.StatoSelezionabileAttivo Then SelTutti += l.EleSeleziona(ss, s)
    Next l
  End Function

#End Region

#Region "INVERTI SELEZIONE"

  '... INVERTI

  'Inverte l'insieme degli elementi che verifichino una condizione con modalità alternativa specificata
  Friend Function SelInverti(ByVal s As Cad.EleStato) As Integer
    SelInverti = 0
    For Each l As CadLivello In m_il
      If l.StatoSelezionabileAttivo Then SelInverti += l.EleSelezioneInverti(s)
    Next l
  End Function

#End Region

#Region "CREA UNISCI"

  '... UNISCI

  'Determina l'unione con l'insieme di selezione di tutti gli elementi che verificano una condizione con modalità alternativa specificata
  'sullo stato corrente e alla quale viene assegnato uno stato di selezione specificato.
  'Restituisce il numero di elementi correntemente selezionati a cui modalità alternativa è stata modificata
  Friend Function SelCreaUnisci(ByVal i As Integer, ByVal c As ICadCondizione, ByVal s As Cad.EleStato) As Integer
    ' Exit Function without a value returns 0 for a non-selectable layer.
    Dim l As CadLivello = Me(i)
    'Esce se il livello non è selezionabile
    If Not l.StatoSelezionabileAttivo Then Exit Function
    'Esegue la selezione
    Return l.EleSelezionaUnisci(c, s, i)
  End Function
  Friend Function SelCreaUnisci(ByVal nome As String, ByVal c As ICadCondizione, ByVal s As Cad.EleStato) As Integer
    ' An unknown name gives -1, and Me(-1) throws.
    Dim il As Integer = LivIndiceDi(nome)
    Dim l As CadLivello = Me(il)
    'Esce se il livello non è selezionabile
    If Not l.StatoSelezionabileAttivo Then Exit Function
    'Esegue la selezione
    Return l.EleSelezionaUnisci(c, s, il)
  End Function
  Friend Function SelCreaUnisci(ByVal c As ICadCondizione, ByVal s As Cad.EleStato) As Integer
    SelCreaUnisci = 0
    Dim il As Integer
    Dim l As CadLivello
    For il = 0 To m_il.Count - 1
      l = m_il.Item(il)
      ' Returns the sum over selectable layers; other layers add nothing.
      If l.StatoSelezionabileAttivo Then SelCreaUnisci += l.EleSelezionaUnisci(c, s, il)
    Next il
  End Function

#End Region

#Region "CREA INTERSECA"

  '... INTERSECA

  'Determina l'intersezione con l'insieme di selezione di tutti gli elementi che verificano una condizione con modalità alternativa specificata
  'sullo stato corrente e alla quale viene assegnato uno stato di selezione specificato.
  'Restituisce il numero di elementi correntemente selezionati a cui modalità alternativa è stata modificata
  Friend Function SelCreaInterseca(ByVal i As Integer, ByVal c As ICadCondizione, ByVal s As Cad.EleStato) As Integer
    Dim l As CadLivello = Me(i)
    'Esce se il livello non è selezionabile
    If Not l.StatoSelezionabileAttivo Then Exit Function
    'Esegue la selezione
    Return l.EleSelezionaInterseca(c, s, i)
  End Function
  Friend Function SelCreaInterseca(ByVal nome As String, ByVal c As ICadCondizione, ByVal s As Cad.EleStato) As Integer
    Dim il As Integer = LivIndiceDi(nome)
    Dim l As CadLivello = Me(il)
    'Esce se il livello non è selezionabile
    If Not l.StatoSelezionabileAttivo Then Exit Function
    'Esegue la selezione
    Return l.EleSelezionaInterseca(c, s, il)
  End Function
  Friend Function SelCreaInterseca(ByVal c As ICadCondizione, ByVal s As Cad.EleStato) As Integer
    SelCreaInterseca = 0
    Dim il As Integer
    Dim l As CadLivello
    For il = 0 To m_il.Count - 1
      l = m_il.Item(il)
      If l.StatoSelezionabileAttivo Then SelCreaInterseca += l.EleSelezionaInterseca(c, s, il)
    Next il
  End Function

#End Region

#Region "CREA ESCLUDI"

  '... ESCLUDI

  'Determina l'esclusione dall'insieme di selezione di tutti gli elementi che verificano una condizione con modalità alternativa specificata
  'sullo stato corrente e alla quale viene assegnato uno stato di selezione specificato.
  'Restituisce il numero di elementi correntemente selezionati a cui modalità alternativa è stata modificata
  Friend Function SelCreaEscludi(ByVal i As Integer, ByVal c As ICadCondizione, ByVal s As Cad.EleStato) As Integer
    Dim l As CadLivello = Me(i)
    'Esce se il livello non è selezionabile
    If Not l.StatoSelezionabileAttivo Then Exit Function
    'Esegue la selezione
    Return l.EleSelezionaEscludi(c, s, i)
  End Function
  Friend Function SelCreaEscludi(ByVal nome As String, ByVal c As ICadCondizione, ByVal s As Cad.EleStato) As Integer
    Dim il As Integer = LivIndiceDi(nome)
    Dim l As CadLivello = Me(il)
    'Esce se il livello non è selezionabile
    If Not l.StatoSelezionabileAttivo Then Exit Function
    'Esegue la selezione
    Return l.EleSelezionaEscludi(c, s, il)
  End Function
  Friend Function SelCreaEscludi(ByVal c As ICadCondizione, ByVal s As Cad.EleStato) As Integer
    SelCreaEscludi = 0
    Dim il As Integer
    Dim l As CadLivello
    For il = 0 To m_il.Count - 1
      l = m_il.Item(il)
      If l.StatoSelezionabileAttivo Then SelCreaEscludi += l.EleSelezionaEscludi(c, s, il)
    Next il
  End Function

#End Region

#End Region

#Region "SELEZIONE BASATA SU INDICE O SU COMPARAZIONE CON VETTORE"

#Region "SELEZIONA UNO"

  '... UNISCI UNO

  'Seleziona il primo elemento ad essere incluso in un insieme di ricerca, in base all'ordine con cui gli elementi sono memorizzati nella collezione
  'e alla quale modalità alternativa è assegnata un modalità alternativa specificata
  'Restituisce il numero di elementi correntemente selezionati a cui modalità alternativa è stata modificata
  Friend Function SelUnoUnisci(ByVal r As ICadRicerca, ByVal s As Cad.EleStato) As Integer
    ' The search covers readable layers only.
    Ricerca(r)
    ' Without any match the function returns 0.
    If r.Numero > 0 Then
      ' Only the first result is used. If r was empty beforehand, that is the first match of the
      ' lowest-index readable layer. A match on a readable but non-selectable layer returns 0
      ' without trying later matches.
      Dim il As Integer = r.IndiceLivello(0)
      Dim ie As Integer = r.IndiceElemento(0)
      Dim l As CadLivello = Me(il)
      'Esce se il livello non è selezionabile
      If Not l.StatoSelezionabileAttivo Then Exit Function
      Return l.EleSelezionaUnisci(ie, s)
    End If
  End Function

  '... INTERSECA UNO

  'Seleziona il primo elemento ad essere incluso in un insieme di ricerca, in base all'ordine con cui gli elementi sono memorizzati nella collezione
  'e alla quale modalità alternativa è assegnata un modalità alternativa specificata
  'Restituisce il numero di elementi correntemente selezionati a cui modalità alternativa è stata modificata
  Friend Function SelUnoInterseca(ByVal r As ICadRicerca, ByVal s As Cad.EleStato) As Integer
    Ricerca(r)
    If r.Numero > 0 Then
      Dim il As Integer = r.IndiceLivello(0)
      Dim ie As Integer = r.IndiceElemento(0)
      Dim l As CadLivello = Me(il)
      'Esce se il livello non è selezionabile
      If Not l.StatoSelezionabileAttivo Then Exit Function
      Return l.EleSelezionaInterseca(ie, s)
    End If
  End Function

  '... ESCLUDI UNO

  'Seleziona il primo elemento ad essere incluso in un insieme di ricerca, in base all'ordine con cui gli elementi sono memorizzati nella collezione
  'e alla quale modalità alternativa è assegnata un modalità alternativa specificata
  'Restituisce il numero di elementi correntemente selezionati a cui modalità alternativa è stata modificata
  Friend Function SelUnoEscludi(ByVal r As ICadRicerca, ByVal s As Cad.EleStato) As Integer
    Ricerca(r)
    If r.Numero > 0 Then
      Dim il As Integer = r.IndiceLivello(0)
      Dim ie As Integer = r.IndiceElemento(0)
      Dim l As CadLivello = Me(il)
      'Esce se il livello non è selezionabile
      If Not l.StatoSelezionabileAttivo Then Exit Function
      Return l.EleSelezionaEscludi(ie, s)
    End If
  End Function

#End Region

#End Region

#End Region

#End Region

#Region "*** ELE - AGGIUNTA ELEMENTI DI DISEGNO ***"

#Region "AGGIUNGI ELEMENTO"

  'Aggiunge un arco al livello attivo se il suo stato permette l'aggiunta
  Friend Sub LivAttAggiungiArco(ByVal p0 As G2dPunto, _
                                ByVal p1 As G2dPunto, _
                                ByVal p2 As G2dPunto, _
                                ByVal str As Integer, _
                                ByVal info As String, _
                                ByVal col As System.Drawing.Color)
    ' Ignored without notice when the active layer does not allow additions. Every LivAtt add
    ' method below behaves the same way.
    If m_livatt.StatoAggiungibileAttivo Then m_livatt.AggiungiArco(p0, p1, p2, str, info, col)
  End Sub

  'Aggiunge un cerchio al livello attivo se il suo stato permette l'aggiunta
  Friend Sub LivAttAggiungiCerchio(ByVal c As G2dPunto, _
                                   ByVal d As Double, _
                                   ByVal str As Integer, _
                                   ByVal sre As Integer, _
                                   ByVal info As String, _
                                   ByVal col As System.Drawing.Color)
    If m_livatt.StatoAggiungibileAttivo Then m_livatt.AggiungiCerchio(c, d, str, sre, info, col)
  End Sub

  'Aggiunge un poligono al livello attivo se il suo stato permette l'aggiunta
  Friend Sub LivAttAggiungiPoligono(ByVal pol As G2dPoligono, _
                                    ByVal str As Integer, _
                                    ByVal sre As Integer, _
                                    ByVal info As String, _
                                    ByVal col As System.Drawing.Color)
    If m_livatt.StatoAggiungibileAttivo Then m_livatt.AggiungiPoligono(pol, str, sre, info, col)
  End Sub

  'Aggiunge una polilinea al livello attivo se il suo stato permette l'aggiunta
  Friend Sub LivAttAggiungiPolilinea(ByVal pol As G2dPolilinea, _
                                     ByVal str As Integer, _
                                     ByVal info As String, _
                                     ByVal col As System.Drawing.Color)
    If m_livatt.StatoAggiungibileAttivo Then m_livatt.AggiungiPolilinea(pol, str, info, col)
  End Sub

  'Aggiunge un segmento al livello attivo se il suo stato permette l'aggiunta
  Friend Sub LivAttAggiungiSegmento(ByVal p0 As G2dPunto, _
                                    ByVal p1 As G2dPunto, _
                                    ByVal str As Integer, _
                                    ByVal info As String, _
                                    ByVal col As System.Drawing.Color)
    If m_livatt.StatoAggiungibileAttivo Then m_livatt.AggiungiSegmento(p0, p1, str, info, col)
  End Sub

  'Aggiunge una retta al livello attivo se il suo stato permette l'aggiunta
  Friend Sub LivAttAggiungiRetta(ByVal pr As G2dPunto, _
                                 ByVal vr As G2dVettore, _
                                 ByVal str As Integer, _
                                 ByVal info As String, _
                                 ByVal col As System.Drawing.Color)
    If m_livatt.StatoAggiungibileAttivo Then m_livatt.AggiungiRetta(pr, vr, str, info, col)
  End Sub

  'Aggiunge un testo al livello attivo se il suo stato permette l'aggiunta
  Friend Sub LivAttAggiungiTesto(ByVal p0 As G2dPunto, _
                                 ByVal s As String, _
                                 ByVal ang As Double, _
                                 ByVal all As G2d.Allineamento, _
                                 ByVal ste As Integer, _
                                 ByVal info As String, _
                                 ByVal col As System.Drawing.Color)
    If m_livatt.StatoAggiungibileAttivo Then m_livatt.AggiungiTesto(p0, s, ang, all, ste, info, col)
  End Sub

  'Aggiunge una casella-testo al livello attivo se il suo stato permette l'aggiunta
  Friend Sub LivAttAggiungiCasellaTesto(ByVal p0 As G2dPunto, _
                                        ByVal bas As Double, _
                                        ByVal alt As Double, _
                                        ByVal txt As String, _
                                        ByVal ang As Double, _
                                        ByVal all As G2d.Allineamento, _
                                        ByVal ada As MCAdattamento, _
                                        ByVal marg As G2d.MarginiRett, _
                                        ByVal ste As Integer, _
                                        ByVal info As String, _
                                        ByVal col As System.Drawing.Color)
    If m_livatt.StatoAggiungibileAttivo Then m_livatt.AggiungiCasellaTesto(p0, bas, alt, txt, ang, all, ada, marg, ste, info, col)
  End Sub
  'Aggiunge una quota al livello attivo se il suo stato permette l'aggiunta
  Friend Sub LivAttAggiungiQuota(ByVal p0 As G2dPunto, _
                                 ByVal p1 As G2dPunto, _
                                 ByVal pt As G2dPunto, _
                                 ByVal taq As TipoQuota, _
                                 ByVal all As G2d.Allineamento, _
                                 ByVal stq As Integer, _
                                 ByVal info As String, _
                                 ByVal col As System.Drawing.Color)
    If m_livatt.StatoAggiungibileAttivo Then m_livatt.AggiungiQuota(p0, p1, pt, taq, all, stq, info, col)
  End Sub
  Friend Sub LivAttAggiungiQuota(ByVal p0 As G2dPunto, _
                                 ByVal p1 As G2dPunto, _
                                 ByVal pt As G2dPunto, _
                                 ByVal taq As TipoQuota, _
                                 ByVal tes As String, _
                                 ByVal all As G2d.Allineamento, _
                                 ByVal stq As Integer, _
                                 ByVal info As String, _
                                 ByVal col As System.Drawing.Color)
    If m_livatt.StatoAggiungibileAttivo Then m_livatt.AggiungiQuota(p0, p1, pt, taq, tes, all, stq, info, col)
  End Sub

  'Aggiunge una catena di quote consecutive al livello attivo se il suo stato permette l'aggiunta
  Friend Sub LivAttAggiungiQuotaConnessa(ByVal pt As G2dPunto, _
                                         ByVal pl As G2dPunto, _
                                         ByVal pq() As G2dPunto, _
                                         ByVal all As G2d.Allineamento, _
                                         ByVal ang As Double, _
                                         ByVal stq As Integer, _
                                         ByVal info As String, _
                                         ByVal col As System.Drawing.Color)
    If m_livatt.StatoAggiungibileAttivo Then m_livatt.AggiungiQuotaConnessa(pt, pl, pq, all, ang, stq, info, col)
  End Sub
  Friend Sub LivAttAggiungiQuotaConnessa(ByVal pt As G2dPunto, _
                                         ByVal pl As G2dPunto, _
                                         ByVal pq() As G2dPunto, _
                                         ByVal tes As String, _
                                         ByVal all As G2d.Allineamento, _
                                         ByVal ang As Double, _
                                         ByVal stq As Integer, _
                                         ByVal info As String, _
                                         ByVal col As System.Drawing.Color)
    If m_livatt.StatoAggiungibileAttivo Then m_livatt.AggiungiQuotaConnessa(pt, pl, pq, tes, all, ang, stq, info, col)
  End Sub

  'Aggiunge un vettore al livello attivo se il suo stato permette l'aggiunta
  Friend Sub LivAttAggiungiVettore(ByVal p As G2dPunto, _
                                   ByVal v As G2dVettore, _
                                   ByVal daco As Boolean, _
                                   ByVal all As G2d.Allineamento, _
                                   ByVal stv As Integer, _
                                   ByVal info As String, _
                                   ByVal col As System.Drawing.Color)
    If m_livatt.StatoAggiungibileAttivo Then m_livatt.AggiungiVettore(p, v, daco, all, stv, info, col)
  End Sub
  Friend Sub LivAttAggiungiVettore(ByVal p As G2dPunto, _
                                   ByVal v As G2dVettore, _
                                   ByVal daco As Boolean, _
                                   ByVal tes As String, _
                                   ByVal all As G2d.Allineamento, _
                                   ByVal stv As Integer, _
                                   ByVal info As String, _
                                   ByVal col As System.Drawing.Color)
    If m_livatt.StatoAggiungibileAttivo Then m_livatt.AggiungiVettore(p, v, daco, tes, all, stv, info, col)
  End Sub

  'Aggiunge una scala graduata al livello attivo se il suo stato permette l'aggiunta
  Friend Sub LivAttAggiungiScalaGraduata(ByVal p0 As G2dPunto, _
                                         ByVal p1 As G2dPunto, _
                                         ByVal all As G2d.Allineamento, _
                                         ByVal ang As Double, _
                                         ByVal tsg As TipoScalaGraduata, _
                                         ByVal ps As Double, _
                                         ByVal v0 As Double, _
                                         ByVal v1 As Double, _
                                         ByVal sts As Integer, _
                                         ByVal info As String, _
                                         ByVal col As System.Drawing.Color)
    If m_livatt.StatoAggiungibileAttivo Then m_livatt.AggiungiScalaGraduata(p0, p1, all, ang, tsg, ps, v0, v1, sts, info, col)
  End Sub

  'Aggiunge un gradiente triangolare al livello attivo se il suo stato permette l'aggiunta
  Friend Sub LivAttAggiungiGradienteTri(ByVal pg() As G2dPunto, _
                                        ByVal cg() As System.Drawing.Color, _
                                        ByVal sim As Integer, _
                                        ByVal info As String, _
                                        ByVal col As System.Drawing.Color)
    If m_livatt.StatoAggiungibileAttivo Then m_livatt.AggiungiGradienteTri(pg, cg, sim, info, col)
  End Sub
  'Aggiunge un gradiente quadrilatero al livello attivo se il suo stato permette l'aggiunta
  Friend Sub LivAttAggiungiGradienteQuad(ByVal pg() As G2dPunto, _
                                         ByVal cg() As System.Drawing.Color, _
                                         ByVal sim As Integer, _
                                         ByVal info As String, _
                                         ByVal col As System.Drawing.Color)
    If m_livatt.StatoAggiungibileAttivo Then m_livatt.AggiungiGradienteQuad(pg, cg, sim, info, col)
  End Sub

  'Aggiunge una maglia triangolare al livello attivo se il suo stato permette l'aggiunta
  Friend Sub LivAttAggiungiMagliaTri(ByVal p() As G2dPunto, _
                                     ByVal i() As Integer, _
                                     ByVal ct() As System.Drawing.Color, _
                                     ByVal cv() As Double, _
                                     ByVal str As Integer, _
                                     ByVal info As String, _
                                     ByVal col As System.Drawing.Color)
    If m_livatt.StatoAggiungibileAttivo Then m_livatt.AggiungiMagliaTri(p, i, ct, cv, str, info, col)
  End Sub

  'Aggiunge un blocco al livello attivo se il suo stato permette l'aggiunta
  Public Sub LivAttAggiungiBlocco(ByVal blc As CadBlocco)
    If m_livatt.StatoAggiungibileAttivo Then m_livatt.AggiungiBlocco(blc)
  End Sub

  'Aggiunge un elemento al livello attivo se il suo stato permette l'aggiunta
  Public Sub LivAttAggiungiElemento(ByVal ele As CadElemento)
    If m_livatt.StatoAggiungibileAttivo Then m_livatt.AggiungiElemento(ele)
  End Sub
#End Region

#Region "ELIMINA LIVELLO"

  'Elimina il livello di indice specificato
  Friend Sub Elimina(ByVal i As Integer) Implements ICadLivelli.Elimina
    ' The list never stays empty: removing the only layer resets it to the default layer.
    If m_il.Count <= 1 Then
      Me.Svuota()
      Exit Sub
    End If
    Dim liv As CadLivello = m_il(i)
    m_il.RemoveAt(i)
    'Se il livello eliminato era attivo, attiva il precedente (o il primo)
    If liv Is m_livatt Then m_livatt = m_il(Math.Max(0, i - 1))
    'Segnala modifica della collezione e avvisa
    m_mod = True
    SegnalaLivelloEliminato(i)
  End Sub

  'Elimina il livello di nome specificato (nessun effetto se non esiste)
  Friend Sub Elimina(ByVal nome As String) Implements ICadLivelli.Elimina
    Dim i As Integer = LivIndiceDi(nome)
    If i >= 0 Then Me.Elimina(i)
  End Sub

  'Svuota il livello attivo se il suo stato permette la cancellazione
  Friend Sub LivAttSvuota()
    ' Clears the layer's elements; the layer itself stays in the list.
    If m_livatt.StatoEliminabileAttivo Then m_livatt.Svuota()
  End Sub

  'Svuota l'intera collezione
  Friend Sub Svuota()
    ' Leaves exactly one layer, "Livello 0", and makes it active. The LivAtt methods dereference
    ' m_livatt, so it must be set here.
    m_il.Clear()
    m_il.Add(New CadLivello("Livello 0"))
    'Attiva livello appena creato
    m_livatt = Me(0)
    'Segnala modifica della collezione, avvisa
    m_mod = True
    ' One reset event is raised for the whole list, not one event per removed or added layer.
    SegnalaLivelliResettati()

  End Sub

#End Region

#End Region

#Region "*** ELE - PROPRIETA' BASI E GESTIONE  ***"

#Region "NUMERO"

  'Restituisce il numero degli elementi sull'intera collezione
  Friend Function LivEleNumero() As Integer
    LivEleNumero = 0
    For Each l As CadLivello In m_il
      ' Counts every layer regardless of its flags.
      LivEleNumero += l.Numero
    Next l
  End Function

  'Restituisce il numero degli elementi sull'intera collezione 
  'con stato appartenente allo stato specificato
  Friend Function LivEleNumero(ByVal s As Cad.EleStato) As Integer
    LivEleNumero = 0
    For Each l As CadLivello In m_il
      LivEleNumero += l.Numero(s)
    Next l
  End Function

  'Restituisce il numero degli elementi nel livello attivo
  Public Function LivAttEleNumero() As Integer
    Return m_livatt.Numero
  End Function
#End Region

#End Region

#Region "*** ELE - MODIFICA ELEMENTO ***"

#Region "TRASFORMAZIONE ELEMENTI"
  'Trasforma sul livello attivo con una trasformazione tr
  '(solo elementi il cui stato lo consente !)
  Friend Sub LivAttTrasforma(ByVal tr As G2dTrasf)
    If m_livatt.StatoModificabileAttivo Then m_livatt.EleTrasforma(tr)
  End Sub

  '...su tutti i livelli con una trasformazione tr
  '(solo elementi il cui stato lo consente, comunque non proibiti !)
  Friend Sub LivEleTrasforma(ByVal tr As G2dTrasf, ByVal s As Cad.EleStato)
    For Each l As CadLivello In m_il
      ' Non-modifiable layers keep their elements unchanged.
      If l.StatoModificabileAttivo Then l.EleTrasforma(tr, s)
    Next l
  End Sub
#End Region

#Region "DUPLICAZIONE ELEMENTI"
  'Duplica il contenuto del livello attivo con un'altra trasformazione tr  
  '(solo elementi il cui stato lo consente  !)
  Friend Sub LivAttDuplica(ByVal tr As G2dTrasf)
    If m_livatt.StatoCopiabileAttivo Then m_livatt.EleDuplica(tr)
  End Sub

  '...su tutti i livelli con un'altra trasformazione tr
  '(solo oggetti il cui stato lo consente, comunque non proibiti !)
  Friend Sub LivEleDuplica(ByVal tr As G2dTrasf, ByVal s As Cad.EleStato, ByVal ms As Boolean)
    For Each l As CadLivello In m_il
      ' Only copyable layers duplicate; the other layers are left as they are.
      If l.StatoCopiabileAttivo Then l.EleDuplica(tr, s, ms)
    Next l
  End Sub
#End Region

#Region "ELIMINAZIONE ELEMENTI"
  'Elimina gli elementi su tutti i livelli
  'Lascia intatto il resto
  Friend Sub LivEleElimina()
    For Each l As CadLivello In m_il
      ' Non-eliminable layers keep all their elements.
      If l.StatoEliminabileAttivo Then l.Svuota()
    Next l
  End Sub

  '...su tutti i livelli
  '(solo elementi il cui stato lo consente, comunque non proibiti !)
  Friend Sub LivEleElimina(ByVal s As Cad.EleStato)
    For Each l As CadLivello In m_il
      If l.StatoEliminabileAttivo Then l.EleElimina(s)
    Next l
  End Sub

#End Region

#End Region

#Region "*** ELE - ESPORTA DISEGNO E INTERROGA ELEMENTO ***"

#Region "DISEGNA"
  'Disegna gli elementi sull'intera collezione
  Friend Sub LivEleDisegna(ByVal dis As WGdiDisegnatore, _
                           ByVal tr_rf As G2dTrasf, _
                           ByVal tr_fd As G2dTrasf, _
                           ByVal ist As CadInsStili, _
                           ByVal opzd As Cad.OpzDisegno)
    For Each l As CadLivello In m_il
      ' Hidden layers are not drawn. The print method below makes the same call and tests
      ' StatoStampabileAttivo instead.
      If l.StatoVisibileAttivo Then l.EleDisegna(dis, tr_rf, tr_fd, ist, opzd)
    Next l
  End Sub

  'Disegna gli elementi sull'intera collezione
  Friend Sub LivEleDisegna(ByVal dis As WGdiDisegnatore, _
                           ByVal tr_rf As G2dTrasf, _
                           ByVal tr_fd As G2dTrasf, _
                           ByVal ist As CadInsStili, _
                           ByVal opzd As Cad.OpzDisegno, _
                           ByVal s As Cad.EleStato)
    For Each l As CadLivello In m_il
      If l.StatoVisibileAttivo Then l.EleDisegna(dis, tr_rf, tr_fd, ist, opzd, s)
    Next l
  End Sub

  'Disegna i nodi degli elementi sull'intera collezione
  Friend Sub LivEleDisegnaNodi(ByVal dis As WGdiDisegnatore, _
                               ByVal tr_rf As G2dTrasf, _
                               ByVal tr_fd As G2dTrasf, _
                               ByVal opzd As Cad.OpzDisegno)
    For Each l As CadLivello In m_il
      If l.StatoVisibileAttivo Then l.EleDisegnaNodi(dis, tr_rf, tr_fd, opzd)
    Next l
  End Sub

  'Stampa gli elementi sull'intera collezione
  Friend Sub LivEleStampa(ByVal dis As WGdiDisegnatore, _
                          ByVal tr_rf As G2dTrasf, _
                          ByVal tr_fd As G2dTrasf, _
                          ByVal ist As CadInsStili, _
                          ByVal opzd As Cad.OpzDisegno)
    For Each l As CadLivello In m_il
      If l.StatoStampabileAttivo Then l.EleDisegna(dis, tr_rf, tr_fd, ist, opzd)
    Next l
  End Sub
#End Region

#Region "ESPORTAZIONE"
  'Esporta gli elementi sull'intera collezione
  Friend Sub LivEleEsporta(ByVal sc As ICadDxf, _
                           ByVal opz As OpzEsportaDxf, _
                           ByVal tr_rf As G2dTrasf, _
                           ByVal ist As CadInsStili)
    For Each l As CadLivello In m_il
      If l.StatoEsportabileAttivo Then
        ' The layer entry is written and activated before its elements, so they are exported
        ' under the layer's own name. Non-exportable layers produce no layer entry at all.
        sc.ScriviLayer(l.Nome)
        sc.AttivaLayer(l.Nome)
        l.EleEsporta(sc, opz, tr_rf, ist)
      End If
    Next l
  End Sub

#End Region

#End Region

#Region "*** ELE - MODIFICA PROPRIETA' ELEMENTI ***"

#Region "COLORE"
  'Imposta il colore sul livello attivo o su tutti i livelli
  'Lascia intatto il resto
  Friend Sub LivAttColore(ByVal col As System.Drawing.Color)
    If m_livatt.StatoModificabileAttivo Then m_livatt.EleColore(col)
  End Sub
  Friend Sub LivEleColore(ByVal col As System.Drawing.Color)
    For Each l As CadLivello In m_il
      If l.StatoModificabileAttivo Then l.EleColore(col)
    Next l
  End Sub
  'Imposta il colore sull'insieme degli elementi
  '(solo elementi il cui stato lo consente !)
  Friend Sub LivEleColore(ByVal col As System.Drawing.Color, ByVal s As Cad.EleStato)
    For Each l As CadLivello In m_il
      If l.StatoModificabileAttivo Then l.EleColore(col, s)
    Next l
  End Sub
#End Region

#Region "STILI"

  'STILE
  'Assegna lo stile di indice specificato sul livello attivo o su tutti i livelli
  'Lascia intatto il resto
  Friend Sub LivAttStileAssegna(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer)
    If m_livatt.StatoModificabileAttivo Then m_livatt.EleStileAssegna(ts, i)
  End Sub
  Friend Sub LivEleStileAssegna(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer)
    For Each l As CadLivello In m_il
      If l.StatoModificabileAttivo Then l.EleStileAssegna(ts, i)
    Next l
  End Sub
  'Assegna lo stile sull'insieme degli elementi
  '(solo elementi il cui stato lo consente !)
  Friend Sub LivEleStileAssegna(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer, ByVal s As Cad.EleStato)
    For Each l As CadLivello In m_il
      If l.StatoModificabileAttivo Then l.EleStileAssegna(ts, i, s)
    Next l
  End Sub

  'STILE
  'Elimina lo stile su tutti livelli
  'Lascia intatto il resto
  Friend Sub LivEleStileElimina(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer)
    For Each l As CadLivello In m_il
      ' Ignores all flags, so protected, hidden or non-modifiable layers are updated too. The
      ' same holds for the two style methods below.
      l.EleStileElimina(ts, i)
    Next l
  End Sub

  'STILE
  'Sostituisce lo stile iold con inew su tutti livelli
  'Lascia intatto il resto
  Friend Sub LivEleStileSostituisci(ByVal ts As CadStile.TipologiaStile, ByVal iold As Integer, ByVal inew As Integer)
    For Each l As CadLivello In m_il
      l.EleStileSostituisci(ts, iold, inew)
    Next l
  End Sub
  'STILE
  'Determina se lo stile di indice specificato sia utilizzato in qualche livello
  Friend Function LivEleStileUtilizzato(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer) As Boolean
    For Each l As CadLivello In m_il
      ' Returns at the first layer that uses the style.
      If l.EleStileUtilizzato(ts, i) Then Return True
    Next l
    Return False
  End Function
#End Region

#Region "ALLINEAMENTO_1"
  'ALLINEAMENTO_1
  'Imposta l'allineamento sull'intera collezione
  'Lascia intatto il resto
  Friend Sub LivAttAllineamento(ByVal al As G2d.Allineamento)
    If m_livatt.StatoModificabileAttivo Then m_livatt.EleAllineamento(al)
  End Sub
  Friend Sub LivEleAllineamento(ByVal al As G2d.Allineamento)
    For Each l As CadLivello In m_il
      If l.StatoModificabileAttivo Then l.EleAllineamento(al)
    Next l
  End Sub
  'Imposta l'allineamento sull'insieme degli elementi
  '(solo elementi il cui stato lo consente !)
  Friend Sub LivEleAllineamento(ByVal al As G2d.Allineamento, ByVal s As Cad.EleStato)
    For Each l As CadLivello In m_il
      If l.StatoModificabileAttivo Then l.EleAllineamento(al, s)
    Next l
  End Sub
#End Region

#Region "ALLINEAMENTO_2"
  'ALLINEAMENTO_2 rispetto AllinOriz
  'Imposta l'allineamento rispetto a ao sull'intera collezione
  'Lascia intatto il resto
  Friend Sub LivAttAllineamento(ByVal ao As G2d.AllinOriz)
    If m_livatt.StatoModificabileAttivo Then m_livatt.EleAllineamento(ao)
  End Sub
  Friend Sub LivEleAllineamento(ByVal ao As G2d.AllinOriz)
    For Each l As CadLivello In m_il
      If l.StatoModificabileAttivo Then l.EleAllineamento(ao)
    Next l
  End Sub
  'Imposta l'allineamento rispetto a ao sull'insieme degli elementi
  '(solo elementi il cui stato lo consente !)
  Friend Sub LivEleAllineamento(ByVal ao As G2d.AllinOriz, ByVal s As Cad.EleStato)
    For Each l As CadLivello In m_il
      If l.StatoModificabileAttivo Then l.EleAllineamento(ao, s)
    Next l
  End Sub
#End Region

#Region "ALLINEAMENTO_3"
  'ALLINEAMENTO_3 rispetto AllinVert
  'Imposta l'allineamento rispetto a av sull'intera collezione
  'Lascia intatto il resto
  Friend Sub LivAttAllineamento(ByVal av As G2d.AllinVert)
    If m_livatt.StatoModificabileAttivo Then m_livatt.EleAllineamento(av)
  End Sub
  Friend Sub LivEleAllineamento(ByVal av As G2d.AllinVert)
    For Each l As CadLivello In m_il
      If l.StatoModificabileAttivo Then l.EleAllineamento(av)
    Next l
  End Sub
  'Imposta l'allineamento rispetto a av sull'insieme degli elementi
  '(solo elementi il cui stato lo consente !)
  Friend Sub LivEleAllineamento(ByVal av As G2d.AllinVert, ByVal s As Cad.EleStato)
    For Each l As CadLivello In m_il
      If l.StatoModificabileAttivo Then l.EleAllineamento(av, s)
    Next l
  End Sub
#End Region

#Region "LIVELLO"
  'Sposta sul livello i tutti gli elementi con stato s
  'Lascia intatto il resto
  'Anche elementi con stato s non selezionabile ed appartenenti a livello non modificabile
  Friend Sub LivEleLivello(ByVal i As Integer, ByVal s As Cad.EleStato)
    Dim l As CadLivello = Me(i)
    ' Tests the plain flags, not the Attivo ones. The target layer is itself visited as a source
    ' when it is eliminable.
    If l.StatoAggiungibile Then
      For Each ol As CadLivello In m_il
        If ol.StatoEliminabile Then
          ol.EleSposta(l, s)
        End If
      Next ol
    End If
  End Sub
  'Sposta sul livello di nome nome tutti gli elementi con stato s
  'Lascia intatto il resto
  'Anche elementi con stato s non selezionabile ed appartenenti a livello non modificabile
  Friend Sub LivEleLivello(ByVal nome As String, ByVal s As Cad.EleStato)
    Dim l As CadLivello = Me(nome)
    If l.StatoAggiungibile Then
      For Each ol As CadLivello In m_il
        If ol.StatoEliminabile Then
          ol.EleSposta(l, s)
        End If
      Next ol
    End If
  End Sub
#End Region

#End Region

#Region "*** LMI - LIMITI HABITAT ***"
  '*** Limiti indipendenti ***

#Region "LIMITI DATO FOGLIO"
  'Determina se l'insieme ha limiti di forma
  'su tutti i livelli
  Friend Function LivEleHaLimiti(ByVal fog As Boolean) As Boolean
    If Me.Numero > 0 Then
      For Each l As CadLivello In m_il
        ' A layer counts only when it is measurable and has bounds.
        If l.StatoMisurabileAttivo AndAlso l.EleHaLimiti(fog) Then Return True
      Next l
      Return False
    Else
      Return False
    End If
  End Function
  'Restituisce i Limiti di Forma dell'insieme
  '(solo elementi misurabili !)
  Friend Function LivEleLimiti() As G2dRett
    'Esce se non ci sono livelli
    If Numero <= 0 Then Return G2dRett.Nullo

    'Ricerca il primo livello con misure
    Dim il As Integer
    Dim l As CadLivello
    ' Stays Nullo when no measurable layer has bounds. Otherwise the result starts from the
    ' first real bounds rather than from Nullo.
    Dim rett As G2dRett = G2dRett.Nullo
    ' il is reused after this loop. Exit For leaves it at the first layer with bounds; if none
    ' is found, the loop leaves it at Numero and the union below is skipped.
    For il = 0 To Numero - 1
      l = Me(il)
      ' EleHaLimiti(False) here, and True in the sheet overload below that takes dis, tr and
      ' ist.
      If l.StatoMisurabileAttivo AndAlso l.EleHaLimiti(False) Then
        rett = l.EleLimiti()
        Exit For
      End If
    Next il

    'Continua la ricerca aggiungendo a rett gli altri limiti
    If il < Numero Then
      Dim rett1 As G2dRett
      ' Continues after the seed layer. Example: with 4 layers and the first measurable layer
      ' with bounds at index 2, rett is seeded from layer 2 and only layer 3 is added.
      For il = il + 1 To Numero - 1
        l = Me(il)
        If l.StatoMisurabileAttivo AndAlso l.EleHaLimiti(False) Then
          rett1 = l.EleLimiti()
          ' Union made by including both corners of each further rectangle.
          rett.Includi(rett1.PMin)
          rett.Includi(rett1.PMax)
        End If
      Next il
    End If

    'Restituisce il risultato corrente
    Return rett

  End Function
  'Restituisce i Limiti di Forma dell'insieme
  '(solo elementi misurabili !)
  Friend Function LivEleLimiti(ByVal dis As WGdiDisegnatore, _
                               ByVal tr As G2dTrasf, _
                               ByVal ist As CadInsStili) As G2dRett
    'Esce se non ci sono livelli
    If Numero <= 0 Then Return G2dRett.Nullo

    'Ricerca il primo livello con misure
    Dim il As Integer
    Dim l As CadLivello
    Dim rett As G2dRett = G2dRett.Nullo
    ' Same seeding through il as the overload above, using sheet limits from dis, tr and ist.
    For il = 0 To Numero - 1
      l = Me(il)
      If l.StatoMisurabileAttivo AndAlso l.EleHaLimiti(True) Then
        rett = l.EleLimiti(dis, tr, ist)
        Exit For
      End If
    Next il

    'Continua la ricerca aggiungendo a rett gli altri limiti
    If il < Numero Then
      Dim rett1 As G2dRett
      For il = il + 1 To Numero - 1
        l = Me(il)
        If l.StatoMisurabileAttivo AndAlso l.EleHaLimiti(True) Then
          rett1 = l.EleLimiti(dis, tr, ist)
          ' Both corners of each further sheet rectangle are included.
          rett.Includi(rett1.PMin)
          rett.Includi(rett1.PMax)
        End If
      Next il
    End If

    'Restituisce il risultato corrente
    Return rett
  End Function
#End Region

#End Region

#Region "LMS - LIMITI HABITAT STRINGA"

#Region "LIMITI DATO FOGLIO DA STRINGA"
  'Determina se l'insieme degli elementi ha limiti di forma
  '(solo elementi misurabili !)
  'su tutti i livelli
  Friend Function LivEleHaLimiti(ByVal fog As Boolean, _
                                 ByVal st As String, _
                                 ByVal ug As Boolean) As Boolean

    'Esce se non ci sono livelli
    If Numero <= 0 Then Return False

    'Esegue l'operazione sui livelli misurabili
    Dim oj As New CadOpHaLimiti(fog, New CadCondInfoStringa(st, ug))
    Dim il As Integer
    Dim l As CadLivello
    For il = 0 To m_il.Count - 1
      l = m_il.Item(il)
      ' One operation object accumulates over all measurable layers; the layer index is passed
      ' with each call.
      If l.StatoMisurabileAttivo Then l.EleEsegui(oj, il)
    Next il
    Return oj.HaLimiti

  End Function
  'Determina i Limiti di Forma dell'insieme
  '(solo elementi misurabili !)
  Friend Function LivEleLimiti(ByVal st As String, _
                               ByVal ug As Boolean) As G2dRett
    'Esce se non ci sono livelli
    If Numero <= 0 Then Return G2dRett.Nullo

    'Esegue l'operazione sui livelli misurabili
    Dim oj As New CadOpLimitiReali(New CadCondInfoStringa(st, ug))
    Dim il As Integer
    Dim l As CadLivello
    For il = 0 To m_il.Count - 1
      l = m_il.Item(il)
      If l.StatoMisurabileAttivo Then l.EleEsegui(oj, il)
    Next il
    Return oj.Limiti

  End Function
  'Determina i Limiti di Forma dell'insieme degli elementi
  '(solo elementi misurabili !)
  Friend Function LivEleLimiti(ByVal st As String, _
                               ByVal ug As Boolean, _
                               ByVal dis As WGdiDisegnatore, _
                               ByVal tr As G2dTrasf, _
                               ByVal ist As CadInsStili) As G2dRett
    'Esce se non ci sono livelli
    If Numero <= 0 Then Return G2dRett.Nullo

    'Esegue l'operazione sui livelli misurabili
    Dim oj As New CadOpLimitiFoglio(New CadCondInfoStringa(st, ug), dis, tr, ist)
    Dim il As Integer
    Dim l As CadLivello
    For il = 0 To m_il.Count - 1
      l = m_il.Item(il)
      If l.StatoMisurabileAttivo Then l.EleEsegui(oj, il)
    Next il
    Return oj.Limiti

  End Function
  'Determina gli estremi dei Limiti di Forma dell'insieme con direzione dir
  '(solo elementi misurabili !)
  Friend Sub LivEleEstremi(ByVal dir As G2dVettore, _
                           ByVal st As String, _
                           ByVal ug As Boolean, _
                           ByVal dis As WGdiDisegnatore, _
                           ByVal tr As G2dTrasf, _
                           ByVal ist As CadInsStili, _
                           ByRef est0 As G2dPunto, _
                           ByRef est1 As G2dPunto)
    'Esegue l'operazione sui livelli misurabili
    Dim oj As New CadOpEstremiFoglio(dir, New CadCondInfoStringa(st, ug), dis, tr, ist)
    ' There is no check on Numero here. est0 and est1 are taken from the operation even when
    ' nothing matched.
    Dim il As Integer
    Dim l As CadLivello
    For il = 0 To m_il.Count - 1
      l = m_il.Item(il)
      If l.StatoMisurabileAttivo Then l.EleEsegui(oj, il)
    Next il
    est0 = oj.Estremo0
    est1 = oj.Estremo1
  End Sub
#End Region

#End Region

#Region "Disponi"
  'Disponi gli elementi trovati con una ricerca di stringa lungo la direzione dir.
  'Restituisce un insieme di G2dVettore:
  'il i-esimo G2dVettore dell'insieme restituito è la traslazione totale impressa agli elementi della i-esima stringa.
  Friend Function EleDisponi(ByVal s() As String, _
                             ByVal ug As Boolean, _
                             ByVal iliv As Integer, _
                             ByVal dir As G2dVettore, _
                             ByVal ddir As Double, _
                             ByVal dis As WGdiDisegnatore, _
                             ByVal tr_rf As G2dTrasf, _
                             ByVal ist As CadInsStili) As G2dVettore()

    ' Empty input returns an empty array. Otherwise the result has one entry per string, even
    ' when nothing is moved.
    If s.Length <= 0 Then Return New G2dVettore() {}
    Dim ris() As G2dVettore = New G2dVettore(s.Length - 1) {}
    ' A zero-length direction moves nothing, and the array is returned with its default entries.
    If dir.Modulo2 <= Double.Epsilon Then Return ris
    ' clr(k) collects the matches of s(k), so entry k of the result belongs to the same string.
    Dim clr(s.Length - 1) As CadRicCondizione

    'Esegue la ricerca su tutti i livelli o sul livello di indice specificato
    Dim l As Integer
    ' A negative iliv searches every layer. Otherwise only layer iliv is searched, and it must
    ' be a valid index. Ricerca skips non-readable layers, so their elements are never found or
    ' moved.
    If iliv < 0 Then

      'Ricerca sull'intero disegno
      For l = 0 To clr.Length - 1
        clr(l) = New CadRicCondizione(New CadCondInfoStringa(s(l), ug))
        Ricerca(clr(l))
      Next l

    Else

      'Ricerca solo sul livello di indice specificato
      For l = 0 To clr.Length - 1
        clr(l) = New CadRicCondizione(New CadCondInfoStringa(s(l), ug))
        Ricerca(clr(l), iliv)
      Next l

    End If

    'Determina l'indice della prima lista che abbia almeno un elemento da disporre
    Dim rf1 As New G2dTrasf
    ' Extremes are measured in sheet coordinates through tr_rf. rf1, its inverse, brings them
    ' back to drawing coordinates before any distance or projection is computed.
    tr_rf.Inversa(rf1)
    Dim r As Integer = -1
    For l = 0 To clr.Length - 1
      If clr(l).Numero > 0 Then
        ' Group r is the anchor and is never moved, so ris(r) keeps its default value. Every
        ' group before r is empty.
        r = l
        Exit For
      End If
    Next l

    'Esce se la ricerca ha avuto esito negativo
    If r < 0 Then Return ris

    'Disponi gli elementi successivi al primo lungo la direzione dir

    'Determina gli estremi della prima lista
    Dim si As New CadOpEstremiFoglio(tr_rf.Trasforma(dir), Nothing, dis, tr_rf, ist)
    ' p0 and p1 are the lower and upper extremes of the anchor group along dir. The lines
    ' through them with direction d bound the band already occupied.
    clr(r).Esegui(si)
    Dim p0 As G2dPunto = rf1.Trasforma(si.Estremo0)
    Dim p1 As G2dPunto = rf1.Trasforma(si.Estremo1)
    Dim d As G2dVettore = dir
    ' d is dir turned by 90 degrees, so the lines built with direction d are crossed by dir.
    d.Ruota90a()
    Dim st As New G2dTrasf
    Dim ot As New CadOpTrasforma(st, Nothing)
    Dim mex As Integer
    Dim md As G2dPunto = Nothing
    Dim spost As G2dVettore = dir
    Dim q As Double
    Dim qx As Double
    Dim px As G2dPunto
    Dim pmx As G2dPunto
    'Calcola lo spostamento elementare
    Dim dsta As Double = G2d.DistanzaPuntoRetta(p1, p0, d)
    If dsta > 0 Then
      dsta /= 50
    Else
      dsta = 1
    End If
    If ddir > 0 AndAlso dsta > ddir Then dsta = ddir
    ' Later groups are placed one at a time in string order. Each is tested only against groups
    ' already placed, from r to pl - 1.
    For pl As Integer = r + 1 To clr.Length - 1
      ' Reset on every pass because both exit branches below set the length to dsta + ddir.
      spost.Modulo = dsta
      'Salta la lista se non ci sono elementi da disporre
      If clr(pl).Numero <= 0 Then Continue For
      'L'estremo inferiore dei limiti della lista determina il punto inferiore di riferimento
      si.Riavvia()
      clr(pl).Esegui(si)
      pmx = rf1.Trasforma(si.Estremo0)
      ' md is the foot of the group's lower extreme on the line through p1 with direction d. The
      ' first move takes that extreme to md plus one step, just past the current upper bound.
      G2d.ProiettaPuntoSuRetta(p1, d, pmx, md)
      'L'elemento viene portato sul punto proiettato più lo spostamento elementare
      ris(pl) = md + spost - pmx
      ' ris(pl) holds the total translation of the group. Every later move is added to it or
      ' subtracted from it, so the returned vector always matches where the group ends up.
      st.ImpTrasla(ris(pl).u, ris(pl).v)
      For e As Integer = 0 To clr(pl).Numero - 1
        ' Elements are moved through the layer and element indices recorded by the search. The
        ' layer is called directly, so the StatoModificabileAttivo test that Esegui applies is
        ' not made here.
        m_il.Item(clr(pl).IndiceLivello(e)).EleEsegui(ot, clr(pl).IndiceLivello(e), clr(pl).IndiceElemento(e))
      Next e
      'E' necessario verificare l'assenza di intersezioni spostando l'elemento all'indietro.
      pmx = md + spost
      ' mex records on which side of the anchor's lower line (p0, p0 + d) the group starts. A
      ' change of side means it has slid back past the whole anchor band.
      mex = G2d.PosizionePuntoRetta(p0, p0 + d, pmx)
      'Esegue lo spostamento.
      Do
        'Se la posizione ha superato la retta di riferimento iniziale, allora
        'dispone l'elemento alla distanza ddir
        If G2d.PosizionePuntoRetta(p0, p0 + d, pmx) <> mex Then
          ' The group crossed the anchor's lower line without touching anything: it moves
          ' forward by one step plus ddir and the loop stops. This exit also ends the loop when
          ' no intersection is ever found.
          spost.Modulo = dsta + ddir
          ris(pl) += spost
          st.ImpTrasla(spost.u, spost.v)
          For e As Integer = 0 To clr(pl).Numero - 1
            m_il.Item(clr(pl).IndiceLivello(e)).EleEsegui(ot, clr(pl).IndiceLivello(e), clr(pl).IndiceElemento(e))
          Next e
          Exit Do
        End If
        'Verifica se un elemento della lista interseca un elemento delle liste già disposte
        Dim trovato As Boolean = False
        ' Stops at the first intersecting pair. Intersection is tested with dis, tr_rf and ist,
        ' the same inputs used to measure the extremes.
        For i0 As Integer = 0 To clr(pl).Numero - 1
          For l1 As Integer = r To pl - 1
            For i2 As Integer = 0 To clr(l1).Numero - 1
              If clr(pl)(i0).Interseca(clr(l1)(i2), dis, tr_rf, ist) Then trovato = True : Exit For
            Next i2
            If trovato Then Exit For
          Next l1
          If trovato Then Exit For
        Next i0
        'Se esiste un'intersezione allora
        'dispone l'elemento alla distanza ddir
        If trovato Then
          ' On contact the group sits one step inside the obstacle. dsta undoes that step and
          ' ddir adds the gap. For example, with step 4 and ddir 10, a contact at x leaves the
          ' group at x + 14, which is 10 past the last free position.
          spost.Modulo = dsta + ddir
          ris(pl) += spost
          st.ImpTrasla(spost.u, spost.v)
          For e As Integer = 0 To clr(pl).Numero - 1
            m_il.Item(clr(pl).IndiceLivello(e)).EleEsegui(ot, clr(pl).IndiceLivello(e), clr(pl).IndiceElemento(e))
          Next e
          Exit Do
        Else
          ' No contact: slide back one step toward the anchor and test again.
          st.ImpTrasla(-spost.u, -spost.v)
          ris(pl) -= spost
          For e As Integer = 0 To clr(pl).Numero - 1
            m_il.Item(clr(pl).IndiceLivello(e)).EleEsegui(ot, clr(pl).IndiceLivello(e), clr(pl).IndiceElemento(e))
          Next e
        End If
        ' pmx follows the lower extreme through each step back, so the side test on the next
        ' pass uses the current position.
        pmx = st.Trasforma(pmx)
      Loop
      'Trova il punto superiore di riferimento:
      'p1 diventa l'estremo superiore degli elementi disposti se è più lontano dalla retta iniziale
      px = rf1.Trasforma(si.Estremo1) + ris(pl)
      ' px is the group's upper extreme measured before the move, plus its total translation.
      qx = G2d.DistanzaPuntoRetta2(px, p0, d)
      q = G2d.DistanzaPuntoRetta2(p1, p0, d)
      ' p1 only moves outward. A small group placed beside a larger one does not pull the next
      ' group's start back inside the larger one.
      If qx > q Then
        p1 = px
      End If
    Next pl
    'Restituisce lo spostamento totale associato ad ogni elemento
    Return ris
  End Function
  'Allinea gli elementi trovati con una ricerca di stringa lungo la linea per pun.
  'Restituisce un insieme di G2dVettore:
  'il i-esimo G2dVettore dell'insieme restituito è la traslazione totale impressa agli elementi della i-esima stringa.
  'Il primo gruppo viene posizionato all'inizio della linea e gli altri allineati sulla stessa linea
  'ad una distanza pari a ddir
  Friend Function EleAllinea(ByVal s() As String, _
                             ByVal ug As Boolean, _
                             ByVal iliv As Integer, _
                             ByVal pun As G2dPunto, _
                             ByVal dir As G2dVettore, _
                             ByVal ddir As Double, _
                             ByVal dis As WGdiDisegnatore, _
                             ByVal tr_rf As G2dTrasf, _
                             ByVal ist As CadInsStili) As G2dVettore()

    ' Empty input returns an empty array. Otherwise there is one entry per string, and unmoved
    ' groups keep the default vector.
    If s.Length <= 0 Then Return New G2dVettore() {}
    Dim ris() As G2dVettore = New G2dVettore(s.Length - 1) {}
    If dir.Modulo2 <= Double.Epsilon Then Return ris
    Dim clr(s.Length - 1) As CadRicCondizione

    'Esegue la ricerca su tutti i livelli o sul livello di indice specificato
    Dim l As Integer
    If iliv < 0 Then

      'Ricerca sull'intero disegno
      For l = 0 To clr.Length - 1
        clr(l) = New CadRicCondizione(New CadCondInfoStringa(s(l), ug))
        Ricerca(clr(l))
      Next l

    Else

      'Ricerca solo sul livello di indice specificato
      For l = 0 To clr.Length - 1
        clr(l) = New CadRicCondizione(New CadCondInfoStringa(s(l), ug))
        Ricerca(clr(l), iliv)
      Next l

    End If

    'Determina l'indice della prima lista che abbia almeno un elemento da disporre
    Dim rf1 As New G2dTrasf
    tr_rf.Inversa(rf1)
    Dim r As Integer = -1
    For l = 0 To clr.Length - 1
      If clr(l).Numero > 0 Then
        r = l
        Exit For
      End If
    Next l

    'Esce se la ricerca ha avuto esito negativo
    If r < 0 Then Return ris

    'Disponi gli elementi lungo la direzione dir

    Dim dp As G2dVettore = dir
    ' dp is perpendicular to dir. Each group's lower extreme is projected onto the line through
    ' p1 with direction dp.
    dp.Ruota90a()
    ' p1 starts at pun, so the first group found lands on the line through pun.
    Dim p1 As G2dPunto = pun
    Dim st As New G2dTrasf
    Dim ot As New CadOpTrasforma(st, Nothing)
    Dim si As New CadOpEstremiFoglio(tr_rf.Trasforma(dir), Nothing, dis, tr_rf, ist)
    Dim d As G2dVettore = dir
    ' Set only after the zero-direction check. d carries the gap ddir along dir between
    ' consecutive groups.
    d.Modulo = ddir
    ' Unlike EleDisponi, the first non-empty group is moved as well, and no intersection test is
    ' made.
    For pl As Integer = r To clr.Length - 1
      'Salta la lista se non ci sono elementi da disporre
      If clr(pl).Numero <= 0 Then Continue For
      'L'estremo inferiore dei limiti della lista determina il punto inferiore di riferimento
      si.Riavvia()
      clr(pl).Esegui(si)
      Dim p0 As G2dPunto = rf1.Trasforma(si.Estremo0)
      Dim m1 As G2dPunto
      G2d.ProiettaPuntoSuRetta(p1, dp, p0, m1)
      'L'elemento viene portato sul punto proiettato; dal secondo gruppo si aggiunge la distanza ddir
      ris(pl) = m1 - p0
      ' Only groups after the first get the gap. Example along dir with ddir 5 and pun at 100:
      ' group A spanning 0 to 10 moves to 100 to 110, and group B then starts at 115.
      If pl > r Then ris(pl) += d
      st.ImpTrasla(ris(pl).u, ris(pl).v)
      For e As Integer = 0 To clr(pl).Numero - 1
        ' Layers are called directly with recorded indices, as in EleDisponi, without the
        ' StatoModificabileAttivo test.
        m_il.Item(clr(pl).IndiceLivello(e)).EleEsegui(ot, clr(pl).IndiceLivello(e), clr(pl).IndiceElemento(e))
      Next e
      'Trova il punto superiore di riferimento:
      'p1 diventa l'estremo superiore degli elementi appena allineati
      Dim pm1 As G2dPunto = rf1.Trasforma(si.Estremo1) + ris(pl)
      ' p1 is replaced by the upper extreme of the group just placed, with no comparison. Each
      ' group follows the previous one, not the farthest one.
      p1 = pm1
    Next pl
    'Restituisce lo spostamento totale associato ad ogni elemento
    Return ris
  End Function

#End Region

#Region "SEGNALAZIONI"

  'Segnala l'eliminazione di un livello
  Private Sub SegnalaLivelloEliminato(ByVal ind As Integer)
    ' Returns when no handler is attached. Handlers are called one by one in subscription order.
    ' An exception from one stops the rest and reaches the caller after the change has already
    ' been made. The other Segnala methods follow the same pattern.
    If LivelloEliminatoEvent Is Nothing Then Exit Sub
    Dim args As New ICadLivelli.LivelloEliminatoEventArgs(ind)
    For Each h As ICadLivelli.LivelloEliminatoEventHandler In LivelloEliminatoEvent.GetInvocationList()
      h.Invoke(Me, args)
    Next
  End Sub

  'Segnala l'aggiunta di un livello
  Private Sub SegnalaLivelloAggiunto(ByVal ind As Integer)
    If LivelloAggiuntoEvent Is Nothing Then Exit Sub
    Dim args As New ICadLivelli.LivelloAggiuntoEventArgs(ind)
    For Each h As ICadLivelli.LivelloAggiuntoEventHandler In LivelloAggiuntoEvent.GetInvocationList()
      h.Invoke(Me, args)
    Next
  End Sub

  'Segnala lo scambio di due livelli
  Private Sub SegnalaLivelliScambiati(ByVal i0 As Integer, ByVal i1 As Integer)
    If LivelliScambiatiEvent Is Nothing Then Exit Sub
    ' i0 is the moved layer's old index and i1 its new one. After the swap each index holds the
    ' other layer.
    Dim args As New ICadLivelli.LivelliScambiatiEventArgs(i0, i1)
    For Each h As ICadLivelli.LivelliScambiatiEventHandler In LivelliScambiatiEvent.GetInvocationList()
      h.Invoke(Me, args)
    Next
  End Sub

  'Segnala la modifica dello stato di un livello
  Private Sub SegnalaStatoModificato(ByVal ind As Integer, ByVal st0 As CadLivello.LivStato, ByVal st1 As CadLivello.LivStato)
    If StatoModificatoEvent Is Nothing Then Exit Sub
    Dim args As New ICadLivelli.StatoModificatoEventArgs(ind, st0, st1)
    For Each h As ICadLivelli.StatoModificatoEventHandler In StatoModificatoEvent.GetInvocationList()
      h.Invoke(Me, args)
    Next
  End Sub

  'Segnala il reset della lista dei livelli
  Private Sub SegnalaLivelliResettati()
    If LivelliResettatiEvent Is Nothing Then Exit Sub
    For Each h As ICadLivelli.LivelliResettatiEventHandler In LivelliResettatiEvent.GetInvocationList()
      ' The reset carries no data; handlers rebuild from the list itself.
      h.Invoke(Me, System.EventArgs.Empty)
    Next
  End Sub

#End Region

#Region "CLONAZIONE"

  Private Function ICloneableClone() As Object Implements ICloneable.Clone
    Return Clone()
  End Function

  'Restituisce una copia dell'insieme dei livelli
  Public Function Clone() As CadInsLivelli
    ' The new instance's constructor adds a default layer, which the Clear below removes.
    ' Handlers attached to this instance are not carried over.
    Dim copia As New CadInsLivelli
    copia.m_il.Clear()
    For Each l As CadLivello In m_il
      ' Each layer is copied through its own Clone, keeping order and therefore indices.
      copia.m_il.Add(l.Clone())
    Next l
    ' Resolved by name in the copy, so it refers to the copied layer and not to this list's
    ' layer.
    copia.m_livatt = copia(m_livatt.Nome)
    ' Copied last, because the constructor's Svuota left the copy's flag True.
    copia.m_mod = m_mod
    Return copia
  End Function

#End Region

End Class
