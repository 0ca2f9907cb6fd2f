Imports System
Imports System.Collections
Imports System.Collections.Generic

''' <summary>
''' Classe base per le raccolte (in lettura-scrittura) come "Dictionary", ma con
''' inserimenti in tempo ammortizzato costante.
''' </summary>
<Serializable()> _
Public Class SDaInsMappa(Of TChiave, TValore)
  Implements IEnumerable(Of KeyValuePair(Of TChiave, TValore))
  Implements ICollection(Of KeyValuePair(Of TChiave, TValore))
  Implements IDictionary(Of TChiave, TValore)
#Region "Dati"
  ''' <summary>
  ''' Array di valori.
  ''' </summary>
  '''
  Private m_d As New SortedDictionary(Of TChiave, TValore)
#End Region
#Region "Costruzione"
  ''' <summary>
  ''' Costruisce l'insieme/sequenza. In questo caso non ci sono elementi da
  ''' inserire su richiesta, quindi comunque non chiamate SvuotaEInserisci.
  ''' </summary>
  '''
  Public Sub New()
    'le sottoclassi non chiameranno mai il costrutture di questa classe
    'con parametri e quindi non possono chiamare SvuotaEInserisci
  End Sub
#End Region
#Region "Numero"
  ''' <summary>
  ''' Restituisce il numero attuale di elementi inseriti nell'insieme
  ''' (eventualmente da non svuotare).
  ''' </summary>
  '''
  Public ReadOnly Property Numero() As Integer
    Get
      Return m_d.Count
    End Get
  End Property
#End Region
#Region "Accesso"
  ''' <summary>
  ''' Operatore di accesso ai dati (per modificare l'insieme, se possibile).
  ''' Per aggiungere un elemento utilizzare l'operatore di awhile ... add è
  ''' spesso 100 volte più veloce!
  ''' All'evocazione, non è nullo.
  ''' </summary>
  ''' <param name="ch">
  ''' Indice di accesso al dato v.
  ''' </param>
  '''
  Protected Overridable Default Property Valore(ByVal ch As TChiave) As TValore
    Get
      ' Reading a missing key throws KeyNotFoundException; Leggi tests without throwing.
      Return m_d.Item(ch)
    End Get
    Set(ByVal v As TValore)
      ' Assigning through the indexer adds a missing key or overwrites an existing one, unlike
      ' Aggiungi, which throws on a duplicate.
      m_d.Item(ch) = v
    End Set
  End Property
#End Region
#Region "Lettura dati"
  ''' <summary>
  ''' Accesso ai dati (in sola lettura).
  ''' All'evocazione, non è nullo.
  ''' </summary>
  '''
  Protected ReadOnly Property Dati() As SortedDictionary(Of TChiave, TValore)
    Get
      ' Returns the live dictionary, not a copy. Changes made through it bypass the overridable
      ' Aggiungi, Elimina and Svuota.
      Return m_d
    End Get
  End Property
#End Region
#Region "Inserimento"
  ''' <summary>
  ''' Inserisce un elemento nell'insieme.
  ''' Il valore non può essere nullo.
  ''' </summary>
  ''' <param name="ch">
  ''' Chiave di v.
  ''' </param>
  ''' <param name="v">
  ''' Valore da inserire.
  ''' </param>
  '''
  Public Overridable Sub Aggiungi(ByVal ch As TChiave, ByVal v As TValore)
    ' assert ch ≠ k,  ∀ k ∈ Dati
    m_d.Add(ch, v)
  End Sub


  ''' <summary>
  ''' Inserisce un insieme di elementi Kvp(k, v) in coda alla sequenza/insieme.
  ''' L'elemento ic non può essere nullo, ma può essere vuoto.
  ''' Nessun elemento dei dati ha chiave in comune c'è tra gli elementi di ic,
  ''' ma all'evocazione viene controllo solo se la lunghezza dell'insieme/seq
  ''' è prima e dopo la somma pari a prima + ic.Numero.
  ''' </summary>
  ''' <param name="ic">
  ''' La collezione di elementi Kvp(k, v) da inserire.
  ''' </param>
  '''
  Public Overridable Sub Aggiungi _
(
  ByVal ic As ICollection(Of KeyValuePair(Of TChiave, TValore)) _
)
    Dim kvp As KeyValuePair(Of TChiave, TValore)


    ' Pairs are added one at a time with no rollback. A duplicate key throws on that pair, and the
    ' pairs before it stay in the map. This calls m_d.Add directly, so an override of the
    ' single-pair Aggiungi is not applied. An empty ic adds nothing, and a Nothing ic throws on
    ' For Each.
    For Each kvp In ic
      m_d.Add(kvp.Key, kvp.Value)
    Next kvp
  End Sub

#End Region
#Region "Lettura"
  ''' <summary>
  ''' Cerca e leggi una valore della chiave data.
  ''' </summary>
  ''' <param name="ch">
  ''' Chiave dell'elemento da restituire.
  ''' </param>
  ''' <param name="v">
  ''' Valore della chiave da cercare.
  ''' Dopo l'evocazione, se ha restituito Vero contiene il valore cercato.
  ''' </param>
  ''' <returns>
  ''' Restituisce il valore:
  ''' - trovato, Vero ;
  ''' - non trovato, Falso.
  ''' </returns>
  '''
  Protected Overridable Function Leggi _
(ByVal ch As TChiave, ByRef v As TValore) As Boolean
    ' On a miss, TryGetValue sets v to the default of TValore and returns False.
    Return m_d.TryGetValue(ch, v)
  End Function


#End Region
#Region "Eliminazione"

  ''' <summary>
  ''' Elimina un elemento della mappa. 
  ''' </summary>
  ''' <param name="ch">
  ''' Chiave dell'elemento da eliminare.
  ''' </param>
  ''' <returns>
  ''' Restituisce Vero se l'elemento è stato eliminato, Falso altrimenti.
  ''' </returns>
  ''' 
  Public Overridable Function Elimina(ByVal ch As TChiave) As Boolean
    ' A missing key returns False without throwing.
    Return m_d.Remove(ch)
  End Function

  ''' <summary>
  ''' Elimina tutti gli elementi dell'insieme.
  ''' </summary>
  ''' 
  Public Overridable Sub Svuota()
    m_d.Clear()
  End Sub
#End Region
#Region "Funzioni logiche"
  ''' <summary>
  ''' Controlla se la mappa contiene la chiave data.
  ''' </summary>
  ''' <param name="ch">
  ''' Chiave dell'elemento da cercare.
  ''' </param>
  ''' <returns>
  ''' Restituisce Vero se la mappa contiene la chiave, Falso altrimenti.
  ''' </returns>
  ''' 
  Public Function Contiene(ByVal ch As TChiave) As Boolean
    Return m_d.ContainsKey(ch)
  End Function

  ''' <summary>
  ''' Controlla se l'insieme contiene il valore dato. I valori potrebbero essere
  ''' duplicati.
  ''' </summary>
  ''' <param name="v">
  ''' Valore da cercare.
  ''' </param>
  ''' <returns>
  ''' Restituisce Vero se il valore è contenuto, Falso altrimenti.
  ''' </returns>
  ''' 
  Public Function ContieneValore(ByVal v As TValore) As Boolean
    ' ContainsValue scans every entry, so its cost grows with Numero, unlike the key lookup in
    ' Contiene.
    Return m_d.ContainsValue(v)
  End Function

#End Region
#Region "Interface IEnumerable<KeyValuePair<TChiave, TValore>>"
  ''' <summary>
  ''' Restituisce un enumerator che consente di scorrere i dati dell'insieme/sequenza
  ''' in lettura (non in scrittura). Per modificare l'elemento dell'enumerazione
  ''' utilizzare la proprietà Valore(i).
  ''' Si noti che è consigliabile NON modificare l'insieme/sequenza durante
  ''' l'enumerazione degli elementi!
  ''' </summary>
  '''
  Private Function GetEnumerator() As IEnumerator(Of KeyValuePair(Of TChiave, TValore)) _
Implements System.Collections.Generic.IEnumerable( _
Of System.Collections.Generic.KeyValuePair( _
Of TChiave, TValore)).GetEnumerator
    ' Enumeration follows ascending key order of the dictionary's comparer. Changing the map
    ' during enumeration makes the next MoveNext throw InvalidOperationException.
    Return m_d.GetEnumerator
  End Function

  ''' <summary>
  ''' Restituisce un enumerator che consente di scorrere i dati dell'insieme/sequenza
  ''' in lettura (non in scrittura). Per modificare l'elemento dell'enumerazione
  ''' utilizzare la proprietà Valore(i).
  ''' Si noti che è consigliabile NON modificare l'insieme/sequenza durante
  ''' l'enumerazione degli elementi!
  ''' </summary>
  '''
  Private Function GetEnumerator1() As IEnumerator _
Implements System.Collections.IEnumerable.GetEnumerator
    Return m_d.GetEnumerator
  End Function

#End Region

#Region "Implementa ICollection<KeyValuePair>"
  ''' <summary>
  ''' The interface members that change or read single entries (Add, Clear, Remove, Item,
  ''' TryGetValue) go through the overridable members, so overrides also apply to interface callers.
  ''' Contains, CopyTo, Count, IsReadOnly, ContainsKey, Keys and Values read m_d directly.
  ''' </summary>
  Private Sub Add(ByVal item As System.Collections.Generic.KeyValuePair(Of TChiave, TValore)) _
    Implements System.Collections.Generic.ICollection(Of System.Collections.Generic.KeyValuePair(Of TChiave, TValore)).Add
    ' A duplicate key throws ArgumentException from SortedDictionary, through Aggiungi or any
    ' override of it.
    Aggiungi(item.Key, item.Value)
  End Sub

  Private Sub Clear() Implements System.Collections.Generic.ICollection(Of System.Collections.Generic.KeyValuePair(Of TChiave, TValore)).Clear
    Svuota()
  End Sub

  Private Function Contains(ByVal item As System.Collections.Generic.KeyValuePair(Of TChiave, TValore)) As Boolean Implements System.Collections.Generic.ICollection(Of System.Collections.Generic.KeyValuePair(Of TChiave, TValore)).Contains
    Dim ic As System.Collections.Generic.ICollection(Of System.Collections.Generic.KeyValuePair(Of TChiave, TValore)) = m_d
    ' SortedDictionary's ICollection.Contains matches the key and then compares the value with the
    ' default equality comparer. A pair with the right key but another value is not found.
    Return ic.Contains(item)
  End Function

  Private Sub CopyTo(ByVal array() As System.Collections.Generic.KeyValuePair(Of TChiave, TValore), ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of System.Collections.Generic.KeyValuePair(Of TChiave, TValore)).CopyTo
    Dim ic As System.Collections.Generic.ICollection(Of System.Collections.Generic.KeyValuePair(Of TChiave, TValore)) = m_d
    ic.CopyTo(array, arrayIndex)
  End Sub

  Private ReadOnly Property Count() As Integer Implements System.Collections.Generic.ICollection(Of System.Collections.Generic.KeyValuePair(Of TChiave, TValore)).Count
    Get
      Dim ic As System.Collections.Generic.ICollection(Of System.Collections.Generic.KeyValuePair(Of TChiave, TValore)) = m_d
      Return ic.Count
    End Get
  End Property

  Private ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of System.Collections.Generic.KeyValuePair(Of TChiave, TValore)).IsReadOnly
    Get
      Dim ic As System.Collections.Generic.ICollection(Of System.Collections.Generic.KeyValuePair(Of TChiave, TValore)) = m_d
      ' SortedDictionary reports False here, so interface callers treat the map as writable.
      Return ic.IsReadOnly
    End Get
  End Property

  Private Function Remove(ByVal item As System.Collections.Generic.KeyValuePair(Of TChiave, TValore)) As Boolean Implements System.Collections.Generic.ICollection(Of System.Collections.Generic.KeyValuePair(Of TChiave, TValore)).Remove
    Dim ic As System.Collections.Generic.ICollection(Of System.Collections.Generic.KeyValuePair(Of TChiave, TValore)) = m_d
    ' Both key and value must match before the key is removed, and removal goes through Elimina so
    ' overrides see it. Example: in map {1: a}, Remove of pair (1, b) returns False and keeps the
    ' entry.
    If ic.Contains(item) Then
      Return Elimina(item.Key)
    End If
    Return False
  End Function

#End Region

#Region "Implementa IDictionary<TChiave, TValore>"
  Private Sub Add(ByVal key As TChiave, ByVal value As TValore) Implements System.Collections.Generic.IDictionary(Of TChiave, TValore).Add
    Aggiungi(key, value)
  End Sub

  Private Function ContainsKey(ByVal key As TChiave) As Boolean Implements System.Collections.Generic.IDictionary(Of TChiave, TValore).ContainsKey
    Return m_d.ContainsKey(key)
  End Function

  Private Property Item(ByVal key As TChiave) As TValore Implements System.Collections.Generic.IDictionary(Of TChiave, TValore).Item
    Get
      ' Routes through the overridable Valore, so a subclass override also covers IDictionary
      ' callers.
      Return Valore(key)
    End Get
    Set(ByVal value As TValore)
      Valore(key) = value
    End Set
  End Property

  Private ReadOnly Property Keys() As System.Collections.Generic.ICollection(Of TChiave) Implements System.Collections.Generic.IDictionary(Of TChiave, TValore).Keys
    Get
      ' Keys is a live view of m_d in key order, not a snapshot.
      Return m_d.Keys
    End Get
  End Property

  Private Function Remove(ByVal key As TChiave) As Boolean Implements System.Collections.Generic.IDictionary(Of TChiave, TValore).Remove
    Return Elimina(key)
  End Function

  Private Function TryGetValue(ByVal key As TChiave, ByRef value As TValore) As Boolean Implements System.Collections.Generic.IDictionary(Of TChiave, TValore).TryGetValue
    Return Leggi(key, value)
  End Function

  Private ReadOnly Property Values() As System.Collections.Generic.ICollection(Of TValore) Implements System.Collections.Generic.IDictionary(Of TChiave, TValore).Values
    Get
      ' Values is a live view of m_d in key order, not a snapshot.
      Return m_d.Values
    End Get
  End Property
#End Region
End Class

''' <summary>
''' Classe base per insiemi di oggetti, uguali e puntati da un indice
''' naturale (0-based e consecutivo). La classe è generica ed il tipo generico è
''' identificato con T.
''' Ogni elemento può essere ripetuto e l'ordine naturale degli
''' elementi corrisponde all'ordine in cui sono stati inseriti. I metodi
''' "Inserisci" e "Elimina" modificano l'indice degli elementi che seguono,
''' il metodo "Elimina". 
''' </summary>
<Serializable()> _
Public Class SDaInsVettore(Of T)
  Implements IEnumerable(Of T)
  Implements ICollection(Of T)
  Implements IList(Of T)
#Region "Dati"
  ''' <summary>
  ''' Dato di tipo TBuffer utilizzato per gestire la sequenza. In questo caso, 
  ''' siccome la sequenza parte vuota ed ha dimensione iniziale fissa basta 
  ''' l'inizializzazione implicita di default.
  ''' </summary>
  '''
  Private m_b As SDaTBuffer(Of T)
#End Region
#Region "Costruzione"
  ''' <summary>
  ''' Costruisce l'insieme/sequenza inizialmente vuoto.
  ''' In questa specializzazione questa funzione non fa nulla. Nelle
  ''' sottoclassi dovete chiamare, al termine dell'esecuzione,
  ''' SvuotaEInserisci se le modifiche che avete fatto tramite
  ''' proprietà o altri metodi ne lasciassero la necessità.
  ''' </summary>
  '''
  Public Sub New()
    'le sottoclassi non chiameranno mai il costrutture di questa classe
    'con parametri e quindi non possono chiamare SvuotaEInserisci
    m_b = New SDaTBuffer(Of T)(8)
  End Sub

  ''' <summary>
  ''' Costruisce l'insieme/sequenza inizializzandolo con patere degli elementi v.
  ''' Nel costruire la nuova collezione viene applicato il copy constructor per
  ''' tutti gli elementi della collezione che si sta creando.
  ''' La capacità di v dovrà essere non negativa.
  ''' </summary>
  ''' <param name="n">
  ''' Dimensione della sequenza. Dovrà essere maggiore di zero.
  ''' </param>
  ''' <param name="v">
  ''' Elemento con il quale sarano inizializzati tutti gli elementi della sequenza.
  ''' </param>
  '''
  Public Sub New(ByVal v As T, ByVal n As Integer)
    m_b = New SDaTBuffer(Of T)(v, n)
  End Sub

  ''' <summary>
  ''' Costruisce l'insieme/sequenza inizializzandolo con una copia degli elementi
  ''' dell'array o vettore v. v non deve essere nullo.
  ''' Nel costruire la nuova collezione viene applicato il copy constructor per
  ''' tutti gli elementi della collezione che si sta creando.
  ''' La capacità di v dovrà essere non negativa.
  ''' </summary>
  ''' <param name="v">
  ''' Collezione il cui valore viene copiato per costruire la nuova collezione.
  ''' </param>
  '''
  Public Sub New(ByVal v() As T)
    ' v.Length is read before the buffer is built, so a Nothing v throws NullReferenceException
    ' here.
    m_b = New SDaTBuffer(Of T)(v, 0, v.Length)
  End Sub

  ''' <summary>
  ''' Costruisce l'insieme/sequenza inizializzandolo con v(i), v(i+1), ...
  ''' v(i+n-1) con v=i e v=i+n-1 dentro l'insieme di indici di v o n=0.
  ''' Nel costruire la nuova collezione viene applicato il copy constructor per
  ''' tutti gli elementi della collezione che si sta creando.
  ''' La capacità di v dovrà essere non negativa.
  ''' </summary>
  ''' <param name="v">
  ''' Collezione i cui valori v(i), v(i+1), ...  v(i+n-1) vengono inseriti nella
  ''' collezione.
  ''' </param>
  ''' <param name="i">
  ''' Indice di partenza di v.
  ''' </param>
  ''' <param name="n">
  ''' Numero di elementi a partire da i di v da copiare.
  ''' </param>
  '''
  Public Sub New(ByVal v() As T, ByVal i As Integer, ByVal n As Integer)
    m_b = New SDaTBuffer(Of T)(v, i, n)
  End Sub

  ''' <summary>
  ''' Costruisce l'insieme/sequenza inizializzandolo con gli elementi
  ''' enumerati da l.
  ''' Nella costruzione della lista gli elementi di l sono via via i valori da
  ''' inserire; per ciascuno di essi deve essere chiamato il copy constructor nella
  ''' lista che si sta inizializzando e v referenzierà il dato appena inizializzato.
  ''' </summary>
  ''' <param name="l">
  ''' Insieme enumerabile di elementi da inserire. Il parametro l non deve essere
  ''' vuoto.
  ''' </param>
  '''
  Public Sub New(ByVal l As IEnumerable(Of T))
    m_b = New SDaTBuffer(Of T)(l)
  End Sub

  ''' <summary>
  ''' Costruisce l'insieme/sequenza inizializzandolo con gli elementi indicizzati
  ''' da l.
  ''' Nella costruzione della lista gli elementi di l sono via via i valori da
  ''' inserire; per ciascuno di essi deve essere chiamato il copy constructor nella
  ''' lista che si sta inizializzando e v referenzierà il dato appena inizializzato.
  ''' </summary>
  ''' <param name="l">
  ''' Insieme di elementi da inserire. Il parametro l non deve essere
  ''' vuoto.
  ''' </param>
  '''
  Public Sub New(ByVal l As IList(Of T))
    m_b = New SDaTBuffer(Of T)(l)
  End Sub
#End Region
#Region "Numero"
  ''' <summary>
  ''' Restituisce il numero attuale di elementi inseriti nell'insieme
  ''' (eventualmente da non svuotare).
  ''' </summary>
  '''
  Public ReadOnly Property Numero() As Integer
    Get
      Return m_b.Numero
    End Get
  End Property
#End Region
#Region "Accesso"
  ''' <summary>
  ''' Operatore di accesso ai dati (per modificare l'insieme, se possibile).
  ''' All'evocazione, 0 &lt;= i &lt; Numero
  ''' </summary>
  ''' <param name="i">
  ''' Indice di accesso al dato v.
  ''' </param>
  '''
  Protected Overridable Default Property Valore(ByVal i As Integer) As T
    Get
      Return m_b(i)
    End Get
    Set(ByVal v As T)
      m_b(i) = v
    End Set
  End Property
#End Region
#Region "Lettura dati"
  ''' <summary>
  ''' Accesso ai dati (in sola lettura).
  ''' All'evocazione, non è nullo.
  ''' </summary>
  '''
  Protected ReadOnly Property Buffer() As SDaTBuffer(Of T)
    Get
      Return m_b
    End Get
  End Property
#End Region
#Region "Inserimento"
  ''' <summary>
  ''' Inserisce un elemento in coda all'insieme.
  ''' Il valore non può essere nullo.
  ''' </summary>
  ''' <param name="v">
  ''' Valore da inserire.
  ''' </param>
  '''
  Public Overridable Sub Aggiungi(ByVal v As T)
    m_b.Aggiungi(v)
  End Sub

  ''' <summary>
  ''' Inserisce un insieme di elementi in coda alla sequenza/insieme.
  ''' L'elemento ic non può essere nullo nè vuoto.
  ''' All'evocazione si può assumere ic.Numero di posizioni libere in coda all'insieme.
  ''' </summary>
  ''' <param name="ic">
  ''' La collezione di elementi da inserire.
  ''' </param>
  '''
  Public Overridable Sub Aggiungi(ByVal ic As ICollection(Of T))
    m_b.Aggiungi(ic)
  End Sub

  ''' <summary>
  ''' Inserisce un elemento nell'insieme con indice noto. Chi chiama deve
  ''' assicurare che Numero e ind sono entrambi &lt;= dell'insieme/sequenza
  ''' esistente.
  ''' Dopo l'evocazione Valore(ind) = v e Numero incrementato di 1. Gli elementi
  ''' successivi a ind slittano di una posizione (fornendo così spazio alla
  ''' nuova inserzione).
  ''' </summary>
  ''' <param name="v">
  ''' Valore da inserire all'indice ind.
  ''' </param>
  ''' <param name="ind">
  ''' Indice dell'elemento da inserire.
  ''' </param>
  '''
  Public Overridable Sub Inserisci(ByVal v As T, ByVal ind As Integer)
    m_b.Inserisci(v, ind)
  End Sub

  ''' <summary>
  ''' Inserisce un insieme di elementi nell'insieme con indice noto. Chi chiama
  ''' deve assicurare che ind &lt;= Numero.
  ''' Dopo l'evocazione: Numero incrementato di ic.Numero; Valore(i) = ic(i-ind) per 
  ''' ind &lt;= i &lt; ind+ic.Numero; gli elementi di indice ≥ ind slittano di una 
  ''' posizione (fornendo così spazio alla nuova inserzione).
  ''' </summary>
  ''' <param name="ic">
  ''' La collezione di elementi da inserire.
  ''' </param>
  ''' <param name="ind">
  ''' La posizione prima della quale inserire la collezione ic.
  ''' </param>
  '''
  Public Overridable Sub _
Inserisci(ByVal ic As ICollection(Of T), ByVal ind As Integer)
    m_b.Inserisci(ic, ind)
  End Sub

#End Region
#Region "Eliminazione"
  ''' <summary>
  ''' Elimina un elemento dall'insieme. 
  ''' </summary>
  ''' 
  Public Overridable Sub Rimuovi()
    m_b.Rimuovi()
  End Sub

  ''' <summary>
  ''' Elimina gli ultimi n elementi dall'insieme.
  ''' Dopo l'evocazione il numero di elementi nell'insieme è diminuito di n.
  ''' L'evocazione ha senso con n positivo.
  ''' </summary>
  ''' <param name="n">
  ''' Numero di elementi da eliminare.
  ''' </param>
  '''
  Public Overridable Sub Rimuovi(ByVal n As Integer)
    m_b.Rimuovi(n)
  End Sub

  ''' <summary>
  ''' Elimina dall'insieme l'elemento all'indice ind.
  ''' Chi chiama deve assicurare che Numero e ind sono entrambi &lt;= dell'insieme/
  ''' sequenza esistente.
  ''' Dopo l'evocazione Numero è diminuito di 1. Gli elementi successivi
  ''' a ind slittano all'indietro di una posizione.
  ''' </summary>
  ''' <param name="ind">
  ''' Indice dell'elemento da eliminare.
  ''' </param>
  '''
  Public Overridable Sub Elimina(ByVal ind As Integer)
    m_b.Elimina(ind)
  End Sub

  ''' <summary>
  ''' Elimina dall'insieme/sequenza gli elementi da ind a ind+n-1.
  ''' Chi chiama deve assicurare che ind+n &lt;= Numero.
  ''' Dopo l'evocazione Numero è diminuito di n. Gli elementi successivi a ind+n-1
  ''' slittano "all'indietro" di n posizioni.
  ''' Se n=0 non fa nulla.
  ''' </summary>
  ''' <param name="ind">
  ''' Indice dell'elemento da eliminare.
  ''' </param>
  ''' <param name="n">
  ''' Numero di elementi da eliminare a partire ind.
  ''' </param>
  '''
  Public Overridable Sub Elimina(ByVal ind As Integer, ByVal n As Integer)
    m_b.Elimina(ind, n)
  End Sub

  ''' <summary>
  ''' Elimina tutti gli elementi dell'insieme.
  ''' </summary>
  ''' 
  Public Overridable Sub Svuota()
    m_b.Svuota()
  End Sub
#End Region


#Region "Interface IEnumerable(Of T)"
  ''' <summary>
  ''' La classe fornisce un enumeratore; quindi è enumerabile.
  ''' </summary>
  ''' <returns>Restituisce il riferimento a this. Esamina this.Numero e 
  ''' chiama this(i) per restituire l'Enumerator (in questa classe, l'Enumerator
  ''' per scorrere gli elementi in avanti e "entrare" dentro la classe).
  ''' </returns>
  '''
  Private Function _
GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
    ' Each call makes a new enumerator over Me, so nested or parallel For Each loops keep separate
    ' positions.
    Return New SDaInsVettoreEnumerator(Me)
  End Function

  ''' <summary>
  ''' La classe fornisce un enumeratore; quindi è enumerabile.
  ''' </summary>
  ''' <returns>Restituisce il riferimento a this. Esamina this.Numero e 
  ''' chiama this(i) per restituire l'Enumerator (in questa classe, l'Enumerator
  ''' per scorrere gli elementi in avanti e "entrare" dentro la classe).
  ''' </returns>
  '''
  Private Function _
GetEnumerator1() As System.Collections.Generic.IEnumerator(Of T) Implements System.Collections.Generic.IEnumerable(Of T).GetEnumerator
    Return New SDaInsVettoreEnumerator(Me)
  End Function

#End Region

#Region "Enumeratori"
  ''' <summary>
  ''' Classe "annidata" di enumeratore all'interno della SDaInsVettore. Sarà un
  ''' Oggetto enumerabile "in avanti", ovvero iterabile con il For Each.
  ''' </summary>
  Public Class SDaInsVettoreEnumerator
    Implements IEnumerator(Of T)
#Region "Dati"
    ''' <summary>
    ''' Riferimento al Vettore che si vuole scorrere.
    ''' </summary>
    Private m_v As SDaInsVettore(Of T)

    ''' <summary>
    ''' Indice che punta all'elemento che verrà restituito dalla prossima chiamata
    ''' di Current. 
    ''' </summary>
    Private m_i As Integer

    ''' <summary>
    ''' Usata per la dispose.
    ''' </summary>
    Private m_disposed As Boolean = False
#End Region
#Region "Costruzione"
    ''' <summary>
    ''' Crea l'oggetto che si utilizzerà per enumerare gli oggetti di v.
    ''' </summary>
    ''' <param name="v">
    ''' Riferimento alla SDaInsVettore.
    ''' </param>
    '''
    Friend Sub New(ByVal v As SDaInsVettore(Of T))
      m_v = v
      ' The value -1 means before the first element. Current returns the default of T until
      ' MoveNext succeeds.
      m_i = -1
    End Sub
#End Region
#Region "Implementazione IEnumerator"

    Private ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
      Get
        ' An index out of range returns Nothing instead of throwing, both before the first
        ' MoveNext and after the end.
        If m_i < 0 OrElse m_i >= m_v.Numero Then Return Nothing
        Return m_v(m_i)
      End Get
    End Property

    Private Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
      ' Numero is read on every call, so the enumerator takes no snapshot. Elements appended
      ' during enumeration are visited, and removals shorten the walk without any error.
      If m_i < m_v.Numero - 1 Then
        m_i = m_i + 1
        Return True
      End If

      'imposta l'indice alla fine del giro, così che eventuali
      'chiamate successive di MoveNext non possano avvenire.
      m_i = m_v.Numero
      ' Once past the end, MoveNext keeps returning False as long as Numero does not grow.
      Return False
    End Function

    Private Sub Reset() Implements System.Collections.IEnumerator.Reset
      ' The next MoveNext after Reset returns element 0 again, if there is one.
      m_i = -1
    End Sub

    Private ReadOnly Property Current1() As T Implements System.Collections.Generic.IEnumerator(Of T).Current
      Get
        ' For a value type T, Nothing is its default (for example 0 for Integer), which cannot be
        ' told apart from a stored 0.
        If m_i < 0 OrElse m_i >= m_v.Numero Then Return Nothing
        Return m_v(m_i)
      End Get
    End Property

    Public Sub Dispose() Implements System.IDisposable.Dispose
      Dispose(True)
      GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
      If Not m_disposed Then
      End If
      m_disposed = True
    End Sub
#End Region
  End Class
#End Region

#Region "Implementa ICollection<T> ed IList<T>"
  Private Sub Add(ByVal it As T) Implements System.Collections.Generic.ICollection(Of T).Add
    Aggiungi(it)
  End Sub

  Private Sub Clear() Implements System.Collections.Generic.ICollection(Of T).Clear
    Svuota()
  End Sub

  Private Function Contains(ByVal it As T) As Boolean Implements System.Collections.Generic.ICollection(Of T).Contains
    ' Contains, IndexOf and CopyTo call the buffer directly and bypass overrides in this class.
    Return m_b.Contiene(it)
  End Function

  Private Sub CopyTo(ByVal arr() As T, ByVal arrIndex As Integer) Implements System.Collections.Generic.ICollection(Of T).CopyTo
    m_b.Copia(arr, arrIndex)
  End Sub

  Private ReadOnly Property Count() As Integer Implements System.Collections.Generic.ICollection(Of T).Count
    Get
      Return Numero
    End Get
  End Property

  Private ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of T).IsReadOnly
    Get
      ' The list always reports itself as writable through the interface.
      Return False
    End Get
  End Property

  Private Function Remove(ByVal it As T) As Boolean Implements System.Collections.Generic.ICollection(Of T).Remove
    ' Cerca returns a negative index when it finds nothing. Only the position it returns is
    ' removed, through Elimina so overrides apply.
    Dim ind As Integer = m_b.Cerca(it)
    If ind < 0 Then Return False
    Elimina(ind)
    Return True
  End Function

  Private Function IndexOf(ByVal it As T) As Integer Implements System.Collections.Generic.IList(Of T).IndexOf
    Return m_b.Cerca(it)
  End Function

  Private Sub Insert(ByVal ind As Integer, ByVal it As T) Implements System.Collections.Generic.IList(Of T).Insert
    ' IList.Insert takes the index first and Inserisci takes the value first; the order is swapped
    ' here.
    Inserisci(it, ind)
  End Sub

  Private Property Item(ByVal ind As Integer) As T Implements System.Collections.Generic.IList(Of T).Item
    Get
      ' Item routes through the overridable Valore, so overrides also cover IList callers.
      Return Valore(ind)
    End Get
    Set(ByVal value As T)
      Valore(ind) = value
    End Set
  End Property

  Private Sub RemoveAt(ByVal ind As Integer) Implements System.Collections.Generic.IList(Of T).RemoveAt
    Elimina(ind)
  End Sub

#End Region

End Class
