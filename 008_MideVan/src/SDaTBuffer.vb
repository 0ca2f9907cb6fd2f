''' <summary>
''' Buffer di oggetti, realizzato come un Array ridimensionabile
''' </summary>
<Serializable()> Public Class SDaTBuffer(Of T)
  Implements IEnumerable(Of T), ICollection(Of T), IList(Of T), IFormattable


  ''' <summary>buffer di oggetti</summary>
  Private m_a() As T
  ''' <summary>numero di oggetti</summary>
  Private m_n As Integer

#Region "Creazione, inizializzazione, modifica numerosita'"

  ''' <summary>
  ''' Crea un buffer senza oggetti
  ''' </summary>
  ''' <remarks>Non viene allocata nessuna memoria</remarks>
  Public Sub New()
    ' ReDim to -1 gives a zero-length array, so m_a is never Nothing and Length reads 0.
    ReDim m_a(-1) : m_n = 0
  End Sub

  ''' <summary>
  ''' Crea un buffer senza oggetti e allocza spazio per un certo numero di
  ''' oggetti
  ''' </summary>
  ''' <param name="nall">numero massimo di oggetti ammessi nel buffer</param>
  Public Sub New(ByVal nall As Integer)
    ' nall sets only the capacity; the count stays 0.
    ReDim m_a(-1) : ReDim m_a(nall - 1) : m_n = 0
  End Sub

  ''' <summary>
  ''' Crea un buffer con un certo numero di
  ''' oggetti inizializzati a un valore
  ''' </summary>
  ''' <param name="v">valore di tutti gli oggetti</param>
  ''' <param name="n">numero di oggetti</param>
  Public Sub New(ByVal v As T, ByVal n As Integer)
    ' Every slot holds v. An n of 0 gives an empty buffer.
    ReDim m_a(-1) : ReDim m_a(n - 1)
    For i As Integer = 0 To n - 1
      m_a(i) = v
    Next
    m_n = n
  End Sub

  ''' <summary>
  ''' Crea un buffer con un certo numero di
  ''' oggetti copiati da un'altra array
  ''' </summary>
  ''' <param name="v">vettore da cui copiare</param>
  ''' <param name="i">indice iniziale copia</param>
  ''' <param name="n">numero di oggetti</param>
  Public Sub New(ByVal v() As T, ByVal i As Integer, ByVal n As Integer)
    ReDim m_a(-1) : ReDim m_a(n - 1)
    System.Array.Copy(v, i, m_a, 0, n)
    m_n = n
  End Sub

  ''' <summary>
  ''' Crea un buffer con un certo numero di
  ''' oggetti copiati da un'altra array
  ''' </summary>
  ''' <param name="v">buffer da cui copiare</param>
  ''' <param name="i">indice iniziale copia</param>
  ''' <param name="n">numero di oggetti</param>
  Public Sub New(ByVal v As SDaTBuffer(Of T), ByVal i As Integer, ByVal n As Integer)
    ' i and n are checked against the source's allocated array, not against its Numero.
    Me.New(v.m_a, i, n)
  End Sub

  ''' <summary>
  ''' Crea un buffer leggendo gli oggetti da un'enumeration.
  ''' </summary>
  ''' <param name="l">enumeration da cui prendere gli oggetti</param>
  Public Sub New(ByVal l As IEnumerable(Of T))
    ReDim m_a(-1)
    ' The sequence is walked only once, so Reset is never needed. The array is sized to the
    ' number of items read.
    Dim lst As New List(Of T)(l)
    m_a = lst.ToArray()
    m_n = m_a.Length
  End Sub

  ''' <summary>
  ''' Crea un buffer leggendo gli oggetti da una List
  ''' </summary>
  ''' <param name="l">list da cui prendere gli oggetti</param>
  Public Sub New(ByVal l As IList(Of T))
    ReDim m_a(-1)
    ' Capacity equals the list's Count exactly. An empty list gives a zero-length array.
    ReDim m_a(l.Count - 1)
    l.CopyTo(m_a, 0)
    m_n = l.Count
  End Sub

  ''' <summary>
  ''' Ritorna il numero corrente di oggetti
  ''' </summary>
  Public Property Numero() As Integer
    Get
      Return m_n
    End Get
    Set(ByVal value As Integer)
      ' Setting the count to 0 releases the array entirely. Any other value grows the array to
      ' an even capacity, or clears the slots past the new count while keeping the capacity.
      If value = 0 Then Me.Svuota() : Exit Property
      If m_n <> value Then
        AllocPredisponi(value)
        m_n = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Ritorna la dimensione dell'array allocato internamente
  ''' </summary>
  Public Property DimAlloc() As Integer
    Get
      Return m_a.Length
    End Get
    Set(ByVal value As Integer)
      ' Capacity can drop below the count, and then the count is truncated. For example, with
      ' m_n = 10, setting DimAlloc to 6 keeps only the first 6 elements.
      ReDim Preserve m_a(value - 1)
      If m_n > value Then m_n = value
    End Set
  End Property

  ''' <summary>
  ''' Verifica se e' vuoto, ovvero non contiene alcun oggetto
  ''' </summary>
  Public ReadOnly Property Vuoto() As Boolean
    Get
      If m_n <= 0 Then Return True
      Return False
    End Get
  End Property

#End Region

#Region "Accesso diretto a elementi agli estremi"

  ''' <summary>
  ''' Ritorna o imposta il primo elemento del buffer
  ''' </summary>
  Public Property Capo() As T
    Get
      ' On an empty buffer the array may have length 0, and this access throws
      ' IndexOutOfRangeException.
      Return m_a(0)
    End Get
    Set(ByVal value As T)
      m_a(0) = value
    End Set
  End Property

  ''' <summary>
  ''' Ritorna o imposta l'ultimo elemento del buffer
  ''' </summary>
  Public Property Coda() As T
    Get
      ' The last element is at m_n - 1. On an empty buffer the index is -1 and the access
      ' throws.
      Return m_a(m_n - 1)
    End Get
    Set(ByVal value As T)
      m_a(m_n - 1) = value
    End Set
  End Property

  ''' <summary>
  ''' Ritorna l'array dei valori contenuti nel buffer stesso.
  ''' </summary>
  ''' <remarks>La dimensione di tale array e' superiore o uguale
  ''' alla numerosita' degli elementi contenuti nel buffer.
  ''' 
  ''' E' vivamente sconsigliato modificare gli elementi di tale array.</remarks>
  Public ReadOnly Property Valori() As T()
    Get
      ' This returns the internal array itself, not a copy. Its Length may exceed Numero, and
      ' slots past Numero hold default values. Writes through it change the buffer. After any
      ' reallocation, the returned array is no longer the buffer's storage.
      Return m_a
    End Get
  End Property


#End Region

#Region "Aggiunta in coda"

  ''' <summary>
  ''' Aggiunge un oggetto in fondo alla lista
  ''' </summary>
  ''' <param name="v">oggetto da aggiungere</param>
  Public Sub Aggiungi(ByVal v As T)
    ' Capacity is raised first so that the slot m_a(m_n) exists.
    AllocAumenta(1)
    m_a(m_n) = v
    m_n = m_n + 1
  End Sub

  ''' <summary>
  ''' Aggiunge gli oggetti d'una collezione in fondo alla lista
  ''' </summary>
  ''' <param name="ic">collezione da aggiungere</param>
  Public Sub Aggiungi(ByVal ic As ICollection(Of T))
    ' Room for ic.Count items is reserved up front. The enumeration must not yield more than
    ' that.
    AllocAumenta(ic.Count)
    Dim v As T
    For Each v In ic
      m_a(m_n) = v : m_n = m_n + 1
    Next
  End Sub

#End Region

#Region "Inserimento generico"

  ''' <summary>
  ''' Inserisce un oggetto nella posizione indicata scalando gli
  ''' oggetti da ind in poi
  ''' </summary>
  ''' <param name="v">oggetto da inserire</param>
  ''' <param name="ind">indice su cui inserire</param>
  Public Sub Inserisci(ByVal v As T, ByVal ind As Integer)
    ' This opens a one-slot gap at ind and then fills it. ind may range from 0 to m_n; ind = m_n
    ' appends.
    AllocAumenta(1, ind)
    m_a(ind) = v
    m_n = m_n + 1
  End Sub

  ''' <summary>
  ''' Inserisce una collezione in una posizione qualsiasi del buffer
  ''' </summary>
  ''' <param name="ic">collezione da inserire</param>
  ''' <param name="ind">indice su cui inserire</param>
  Public Sub Inserisci(ByVal ic As ICollection(Of T), ByVal ind As Integer)
    Dim n As Integer = ic.Count
    ' The count is raised as soon as the gap exists. The gap is then filled in the collection's
    ' enumeration order, so that enumeration must yield exactly Count items.
    AllocAumenta(n, ind) : m_n = m_n + n
    Dim v As T
    For Each v In ic
      m_a(ind) = v : ind = ind + 1
    Next
  End Sub

#End Region

#Region "Rimozione e svuotamento"

  ''' <summary>
  ''' Rimuove l'ultimo elemento
  ''' </summary>
  Public Overloads Sub Rimuovi()
    If m_n <= 0 Then Exit Sub
    ' The freed slot is reset so the array keeps no reference to the removed object. AllocRiduci
    ' may then shrink the array.
    m_n = m_n - 1 : m_a(m_n) = Nothing
    AllocRiduci()
  End Sub

  ''' <summary>
  ''' Rimuove gli ultimi n elementi;
  ''' allora il buffer giace nell'intervallo 
  ''' chiuso [ 0, m_n-n-1 ]
  ''' </summary>
  ''' <param name="n">numero di elementi da elimnare</param>
  Public Overloads Sub Rimuovi(ByVal n As Integer)
    ' If n is at least the count, the buffer is emptied and the array released.
    If n >= m_n Then Svuota() : Exit Sub
    For i As Integer = m_n - n To m_n - 1
      m_a(i) = Nothing
    Next
    m_n = m_n - n
    AllocRiduci()
  End Sub

  ''' <summary>
  ''' Elimina un elemento nella posizione indicata;
  ''' gli elementi successivi scalano di una posizione
  ''' </summary>
  ''' <param name="ind">indice dell'elemento da eliminare</param>
  ''' <remarks>
  ''' Se il buffer giace nell'intervallo chiuso  [0,m_n-1] 
  ''' allora elimina_ind(ind) -&gt;[0,m_n-2]
  ''' e m_a(ind)=valore originale di m_a(ind + 1)
  ''' </remarks>
  Public Overloads Sub Elimina(ByVal ind As Integer)
    ' When the buffer holds at most one element, everything is released, whatever ind is.
    If m_n <= 1 Then Svuota() : Exit Sub
    ' The tail shifts left by one. With m_n = 5 and ind = 1, the 3 elements at 2..4 move to
    ' 1..3.
    Array.Copy(m_a, ind + 1, m_a, ind, m_n - ind - 1)
    m_n = m_n - 1 : m_a(m_n) = Nothing
    AllocRiduci()
  End Sub

  ''' <summary>
  ''' Elimina gli elementi con indici consecutivi a partire da 
  ''' una posizione iniziale;
  ''' gli elementi successivi scalano di n posizioni
  ''' </summary>
  ''' <param name="ind">indice iniziale dell'elemento da eliminare</param>
  ''' <param name="n">numero di elementi da eliminare</param>
  ''' <remarks>
  ''' Se il buffer giace nell'intervallo chiuso  [0,m_n-1] 
  ''' allora elimina_ind(ind,n) -&gt;[0,m_n-n-1]
  ''' e m_a(ind+{0..n-1})=valore originale di m_a(ind + {n..m_n-ind-1})
  ''' </remarks>
  Public Overloads Sub Elimina(ByVal ind As Integer, ByVal n As Integer)
    ' If n is at least the count, the buffer is emptied, whatever ind is.
    If m_n <= n Then Svuota() : Exit Sub
    ' Example: with m_n = 8, ind = 2 and n = 3, the elements at 5..7 move to 2..4, the count
    ' becomes 5, and slots 5..7 are cleared.
    Array.Copy(m_a, ind + n, m_a, ind, m_n - ind - n)
    m_n = m_n - n
    For i As Integer = m_n To m_n + n - 1
      m_a(i) = Nothing
    Next
    AllocRiduci()
  End Sub

  ''' <summary>
  ''' Svuota il buffer
  ''' </summary>
  Public Overloads Sub Svuota()
    ' Capacity drops to zero. Nothing stays referenced.
    ReDim m_a(-1)
    m_n = 0
  End Sub

  ''' <summary>
  ''' Svuota il buffer portanto la dimensione allocata al numero richiesto
  ''' </summary>
  Public Overloads Sub Svuota(ByVal nall As Integer)
    ' Every slot is cleared first. The array is replaced only when nall differs from the current
    ' capacity, and a nall of 0 leaves a zero-length array.
    For i As Integer = 0 To m_a.Length - 1
      m_a(i) = Nothing
    Next
    If nall <> m_a.Length Then ReDim m_a(nall - 1)
    m_n = 0
  End Sub
#End Region

#Region "Gestione allocazione"

  ''' <summary>
  ''' Alloca memoria fino al numero indicato (multipli di 2)
  ''' </summary>
  Private Sub AllocPredisponi(ByVal n As Integer)
    ' Capacity is rounded up to an even number: a request of 7 gives 8, and 8 stays 8. It grows
    ' only to the request, so appending one at a time past a full array reallocates on every
    ' second append.
    If m_a.Length < n Then
      n = Convert.ToInt32(Math.Ceiling(0.5 * n) * 2)
      ReDim Preserve m_a(n - 1)
    ElseIf m_n > n Then
      For i As Integer = n To m_n - 1
        m_a(i) = Nothing
      Next
    End If
  End Sub

  ''' <summary>
  ''' Aumenta la memoria allocata fino al numero indicato (multipli di 2)
  ''' </summary>
  Private Sub AllocAumenta(ByVal n As Integer)
    AllocPredisponi(m_n + n)
  End Sub

  ''' <summary>
  ''' Aumenta la memoria allocata fino al numero indicato (multipli di 2)
  ''' inseredo uno spazio vuoto nella posizione indicata
  ''' </summary>
  Private Sub AllocAumenta(ByVal n As Integer, ByVal ind As Integer)
    Dim i As Integer
    If m_n + n > m_a.Length Then
      ' Growth example: with m_n = 5, n = 2 and capacity 6, dime is 8. The VB declaration
      ' a(dime) gives upper bound dime, which is 9 slots.
      Dim dime As Integer = Convert.ToInt32(Math.Ceiling(0.5 * (m_n + n)) * 2)
      Dim a(dime) As T
      ' Elements before ind keep their place and elements from ind onward move n slots to the
      ' right. The gap in the new array holds default values.
      Array.Copy(m_a, 0, a, 0, ind)
      Array.Copy(m_a, ind, a, ind + n, m_n - ind)
      m_a = a
    Else
      ' Array.Copy handles overlapping source and destination in the same array correctly. The
      ' gap slots still hold the old values after the shift, so they are reset next.
      Array.Copy(m_a, ind, m_a, ind + n, m_n - ind)
      For i = ind To ind + n - 1
        m_a(i) = Nothing
      Next
    End If
  End Sub

  ''' <summary>
  ''' Tenta di liberare memoria inutilizzata
  ''' </summary>
  Private Sub AllocRiduci()
    If m_n = 0 Then Svuota() : Exit Sub
    ' dime is the next even number above m_n; for m_n = 5, dime is 6. The array shrinks only
    ' when capacity is at least 2 × dime, here 12, so removing one element at a time does not
    ' reallocate each time.
    Dim dime As Integer = 2 * (m_n \ 2 + 1)
    If m_a.Length >= 2 * dime Then
      ReDim Preserve m_a(dime - 1)
    End If
  End Sub

#End Region

#Region "Copia buffer"

  ''' <summary>
  ''' Ritorna un'array con gli elementi contenuti nel buffer
  ''' </summary>
  Public Function ToArray() As T()
    ' This allocates exactly m_n slots. With m_n = 0 the result is a zero-length array.
    Dim a(m_n - 1) As T
    Array.Copy(m_a, a, m_n)
    Return a
  End Function

  ''' <summary>
  ''' Copia buffer in un'altro array ridimensionandolo se necessario
  ''' </summary>
  ''' <param name="dest">array di destinazione</param>
  Public Overloads Sub Copia(ByVal dest() As T)
    ' dest is not resized here. It must hold at least Numero elements.
    Copia(0, dest, 0, m_n)
  End Sub

  ''' <summary>
  ''' Copia buffer in un'altro array ridimensionandolo se necessario
  ''' </summary>
  ''' <param name="dest">array di destinazione</param>
  ''' <param name="i_dest">indice iniziale copia</param>
  Public Overloads Sub Copia(ByVal dest() As T, ByVal i_dest As Integer)
    Copia(0, dest, i_dest, m_n)
  End Sub

  ''' <summary>
  ''' Copia buffer in un'altro array ridimensionandolo se necessario
  ''' </summary>
  ''' <param name="dest">array di destinazione</param>
  ''' <param name="i_dest">indice iniziale copia</param>
  ''' <param name="n">numero copia</param>
  Public Overloads Sub Copia(ByVal dest() As T, ByVal i_dest As Integer, ByVal n As Integer)
    Copia(0, dest, i_dest, n)
  End Sub

  ''' <summary>
  ''' Copia buffer in un'altro array ridimensionandolo se necessario
  ''' </summary>
  ''' <param name="i_ori">indice iniziale copia</param>
  ''' <param name="dest">array di destinazione</param>
  ''' <param name="i_dest">indice iniziale copia</param>
  ''' <param name="n">numero copia</param>
  Public Overloads Sub Copia(ByVal i_ori As Integer, ByVal dest() As T, ByVal i_dest As Integer, ByVal n As Integer)
    ' The source range is checked against capacity, not count. dest must already have room for n
    ' elements from i_dest, otherwise Array.Copy throws.
    Array.Copy(m_a, i_ori, dest, i_dest, n)
  End Sub

  ''' <summary>
  ''' Copia un altro array nel buffer.
  ''' </summary>
  ''' <param name="ori">array da copiare</param>
  ''' <param name="manelecc">
  ''' stabilisce il comportamento della funzione in funzione 
  ''' della dimensione dell'array e della dimensione del buffer:
  ''' <list type="bullet">
  ''' <item>se la dimesione della sorgente e' inferiore 
  ''' alla dimensione dell'array allocato nel buffer stesso
  ''' e qu.==false allora il numero di elementi nel 
  ''' buffer viene aggiornato alla dim. della sorgente;</item>
  ''' <item>se la dimesione della sorgente e' inferiore 
  ''' alla dimensione dell'array allocato nel buffer stesso
  ''' e qu.==true allora il numero di elementi nel 
  ''' buffer viene aggiornato al max(m_n,dim. della sorgente);</item>
  ''' <item>se la dimesione della sorgente e' superiore 
  ''' alla dimensione dell'array allocato nel buffer stesso 
  ''' allora questa viene aumentata e vale il principio del punto 1</item>
  ''' </list>
  ''' </param>
  Public Overloads Sub CopiaDa(ByVal ori() As T, ByVal manelecc As Boolean)
    ' There are three cases. If the source exceeds capacity, the buffer grows and the count
    ' becomes the source length. If manelecc is False, the count becomes exactly the source
    ' length. If manelecc is True, the prefix is overwritten and the count becomes max(old
    ' count, source length). Example with count 6, capacity 8 and a 3-element source: False
    ' gives 3, True gives 6 with the first 3 replaced.
    If ori.Length > m_a.Length Then
      AllocPredisponi(ori.Length)
      Array.Copy(ori, 0, m_a, 0, ori.Length)
      m_n = ori.Length
    ElseIf Not manelecc Then
      If ori.Length <= 0 Then
        Svuota()
      Else
        ' Shrinking through AllocPredisponi clears the slots between the new and old counts, so
        ' the array keeps no reference to the dropped tail.
        AllocPredisponi(ori.Length)
        Array.Copy(ori, 0, m_a, 0, ori.Length)
        m_n = ori.Length
      End If
    Else
      Array.Copy(ori, 0, m_a, 0, ori.Length)
      m_n = Math.Max(m_n, ori.Length)
    End If
  End Sub

  ''' <summary>
  ''' Copia un altro array nel buffer.
  ''' </summary>
  ''' <param name="ori">array da copiare</param>
  ''' <param name="i_ori">indice iniziale copia</param>
  ''' <param name="n">numero copia</param>
  ''' <param name="manelecc">
  ''' stabilisce il comportamento della funzione in funzione 
  ''' della dimensione dell'array e della dimensione del buffer:
  ''' <list type="bullet">
  ''' <item>se la dimesione della sorgente e' inferiore 
  ''' alla dimensione dell'array allocato nel buffer stesso
  ''' e qu.==false allora il numero di elementi nel 
  ''' buffer viene aggiornato alla dim. della sorgente;</item>
  ''' <item>se la dimesione della sorgente e' inferiore 
  ''' alla dimensione dell'array allocato nel buffer stesso
  ''' e qu.==true allora il numero di elementi nel 
  ''' buffer viene aggiornato al max(m_n,dim. della sorgente);</item>
  ''' <item>se la dimesione della sorgente e' superiore 
  ''' alla dimensione dell'array allocato nel buffer stesso 
  ''' allora questa viene aumentata e vale il principio del punto 1</item>
  ''' </list>
  ''' </param>
  Public Overloads Sub CopiaDa(ByVal ori() As T, ByVal i_ori As Integer, ByVal n As Integer, ByVal manelecc As Boolean)
    CopiaDa(0, ori, i_ori, n, manelecc)
  End Sub

  ''' <summary>
  ''' Copia un altro array nel buffer.
  ''' </summary>
  ''' <param name="ori">array da copiare</param>
  ''' <param name="i_dest">indice iniziale di scrittura</param>
  ''' <param name="i_ori">indice iniziale copia</param>
  ''' <param name="n">numero copia</param>
  ''' <param name="manelecc">
  ''' stabilisce il comportamento della funzione in funzione 
  ''' della dimensione dell'array e della dimensione del buffer:
  ''' <list type="bullet">
  ''' <item>se la dimesione della sorgente e' inferiore 
  ''' alla dimensione dell'array allocato nel buffer stesso
  ''' e qu.==false allora il numero di elementi nel 
  ''' buffer viene aggiornato alla dim. della sorgente;</item>
  ''' <item>se la dimesione della sorgente e' inferiore 
  ''' alla dimensione dell'array allocato nel buffer stesso
  ''' e qu.==true allora il numero di elementi nel 
  ''' buffer viene aggiornato al max(m_n,dim. della sorgente);</item>
  ''' <item>se la dimesione della sorgente e' superiore 
  ''' alla dimensione dell'array allocato nel buffer stesso 
  ''' allora questa viene aumentata e vale il principio del punto 1</item>
  ''' </list>
  ''' </param>
  Public Overloads Sub CopiaDa(ByVal i_dest As Integer, ByVal ori() As T, ByVal i_ori As Integer, ByVal n As Integer, ByVal manelecc As Boolean)
    ' This has the same three cases as the array overload, but the resulting count is measured
    ' as i_dest + n rather than as the source length.
    If i_dest + n > m_a.Length Then
      AllocPredisponi(i_dest + n)
      Array.Copy(ori, i_ori, m_a, i_dest, n)
      m_n = i_dest + n
    ElseIf Not manelecc Then
      ' Only i_dest = 0 together with n = 0 empties the buffer. With i_dest > 0 and n = 0, the
      ' count becomes i_dest.
      If i_dest = 0 AndAlso n = 0 Then
        Svuota()
      Else
        AllocPredisponi(i_dest + n)
        Array.Copy(ori, i_ori, m_a, i_dest, n)
        m_n = i_dest + n
      End If
    Else
      Array.Copy(ori, i_ori, m_a, i_dest, n)
      m_n = Math.Max(m_n, i_dest + n)
    End If
  End Sub

  ''' <summary>
  ''' Copia un altro buffer nel buffer.
  ''' </summary>
  ''' <param name="ori">buffer da copiare</param>
  ''' <param name="manelecc">
  ''' stabilisce il comportamento della funzione in funzione 
  ''' della dimensione dell'array e della dimensione del buffer:
  ''' <list type="bullet">
  ''' <item>se la dimesione della sorgente e' inferiore 
  ''' alla dimensione dell'array allocato nel buffer stesso
  ''' e qu.==false allora il numero di elementi nel 
  ''' buffer viene aggiornato alla dim. della sorgente;</item>
  ''' <item>se la dimesione della sorgente e' inferiore 
  ''' alla dimensione dell'array allocato nel buffer stesso
  ''' e qu.==true allora il numero di elementi nel 
  ''' buffer viene aggiornato al max(m_n,dim. della sorgente);</item>
  ''' <item>se la dimesione della sorgente e' superiore 
  ''' alla dimensione dell'array allocato nel buffer stesso 
  ''' allora questa viene aumentata e vale il principio del punto 1</item>
  ''' </list>
  ''' </param>
  Public Overloads Sub CopiaDa(ByVal ori As SDaTBuffer(Of T), ByVal manelecc As Boolean)
    ' This copies only the first Numero elements of ori into this buffer, starting at index 0.
    CopiaDa(ori.m_a, 0, ori.m_n, manelecc)
  End Sub

  ''' <summary>
  ''' Copia un altro buffer nel buffer.
  ''' </summary>
  ''' <param name="ori">buffer da copiare</param>
  ''' <param name="i_ori">indice iniziale copia</param>
  ''' <param name="n">numero copia</param>
  ''' <param name="manelecc">
  ''' stabilisce il comportamento della funzione in funzione 
  ''' della dimensione dell'array e della dimensione del buffer:
  ''' <list type="bullet">
  ''' <item>se la dimesione della sorgente e' inferiore 
  ''' alla dimensione dell'array allocato nel buffer stesso
  ''' e qu.==false allora il numero di elementi nel 
  ''' buffer viene aggiornato alla dim. della sorgente;</item>
  ''' <item>se la dimesione della sorgente e' inferiore 
  ''' alla dimensione dell'array allocato nel buffer stesso
  ''' e qu.==true allora il numero di elementi nel 
  ''' buffer viene aggiornato al max(m_n,dim. della sorgente);</item>
  ''' <item>se la dimesione della sorgente e' superiore 
  ''' alla dimensione dell'array allocato nel buffer stesso 
  ''' allora questa viene aumentata e vale il principio del punto 1</item>
  ''' </list>
  ''' </param>
  Public Overloads Sub CopiaDa(ByVal ori As SDaTBuffer(Of T), ByVal i_ori As Integer, ByVal n As Integer, ByVal manelecc As Boolean)
    CopiaDa(0, ori, i_ori, n, manelecc)
  End Sub

  ''' <summary>
  ''' Copia un altro buffer nel buffer.
  ''' </summary>
  ''' <param name="ori">buffer da copiare</param>
  ''' <param name="i_dest">indice di inizio copia</param>
  ''' <param name="i_ori">indice iniziale copia</param>
  ''' <param name="n">numero copia</param>
  ''' <param name="manelecc">
  ''' stabilisce il comportamento della funzione in funzione 
  ''' della dimensione dell'array e della dimensione del buffer:
  ''' <list type="bullet">
  ''' <item>se la dimesione della sorgente e' inferiore 
  ''' alla dimensione dell'array allocato nel buffer stesso
  ''' e qu.==false allora il numero di elementi nel 
  ''' buffer viene aggiornato alla dim. della sorgente;</item>
  ''' <item>se la dimesione della sorgente e' inferiore 
  ''' alla dimensione dell'array allocato nel buffer stesso
  ''' e qu.==true allora il numero di elementi nel 
  ''' buffer viene aggiornato al max(m_n,dim. della sorgente);</item>
  ''' <item>se la dimesione della sorgente e' superiore 
  ''' alla dimensione dell'array allocato nel buffer stesso 
  ''' allora questa viene aumentata e vale il principio del punto 1</item>
  ''' </list>
  ''' </param>
  Public Overloads Sub CopiaDa(ByVal i_dest As Integer, ByVal ori As SDaTBuffer(Of T), ByVal i_ori As Integer, ByVal n As Integer, ByVal manelecc As Boolean)
    CopiaDa(i_dest, ori.m_a, i_ori, n, manelecc)
  End Sub


#End Region

#Region "Traslazioni interne"

  ''' <summary>
  ''' Trasla a sinistra gli elementi.
  ''' </summary>
  Public Sub TraslaSx()
    ' Only the first Numero elements are shifted. The ranged overloads take ind0 and nele
    ' against the allocated array.
    Sda.VetTraslaElementi(Of T)(m_a, 0, m_n, True)
  End Sub

  ''' <summary>
  ''' Trasla a sinistra gli elementi presenti in 
  ''' una subarray.
  ''' </summary>
  Public Sub TraslaSx(ByVal ind0 As Integer, ByVal nele As Integer)
    Sda.VetTraslaElementi(Of T)(m_a, ind0, nele, True)
  End Sub

  ''' <summary>
  ''' Trasla a destra gli elementi.
  ''' </summary>
  Public Sub TraslaDx()
    Sda.VetTraslaElementi(Of T)(m_a, 0, m_n, False)
  End Sub

  ''' <summary>
  ''' Trasla a destra gli elementi presenti in 
  ''' una subarray.
  ''' </summary>
  Public Sub TraslaDx(ByVal ind0 As Integer, ByVal nele As Integer)
    Sda.VetTraslaElementi(Of T)(m_a, ind0, nele, False)
  End Sub

  ''' <summary>
  ''' Trasla gli elementi presenti in 
  ''' di un certo numero di posizioni.
  ''' </summary>
  Public Sub Trasla(ByVal npos As Integer)
    Sda.VetTraslaElementi(Of T)(m_a, 0, m_n, npos)
  End Sub

  ''' <summary>
  ''' Trasla gli elementi presenti in 
  ''' una subarray di un certo numero di posizioni.
  ''' </summary>
  Public Sub Trasla(ByVal ind0 As Integer, ByVal nele As Integer, ByVal npos As Integer)
    Sda.VetTraslaElementi(Of T)(m_a, ind0, nele, npos)
  End Sub

#End Region

#Region "Ordinamento"
  ''' <summary>
  ''' Only the first Numero elements are sorted. The default comparer needs T to be comparable,
  ''' otherwise InvalidOperationException is thrown.
  ''' </summary>
  Public Sub Ordina()
    System.Array.Sort(Of T)(m_a, 0, m_n)
  End Sub

  ''' <summary>
  ''' Ordina gli elementi usando un comparer specificato.
  ''' </summary>
  ''' <param name="cmp">confrontatore</param>
  Public Sub Ordina(ByVal cmp As IComparer(Of T))
    System.Array.Sort(Of T)(m_a, 0, m_n, cmp)
  End Sub

  ''' <summary>
  ''' Ordina gli elementi usando una funzione confrontatrice 
  ''' specificata. 
  ''' </summary>
  ''' <param name="cmp">funzione di confronto</param>
  Public Sub Ordina(ByVal cmp As Comparison(Of T))
    ' The element count is passed so that spare capacity is left out of the sort.
    Sda.VetOrdinaCrescente(Of T)(m_a, m_n, cmp)
  End Sub

#End Region

#Region "Ordine inverso"

  ''' <summary>
  ''' Inverte l'ordine degli elementi
  ''' </summary>
  Public Sub OrdineInverso()
    ' Only the first Numero elements are reversed.
    System.Array.Reverse(m_a, 0, m_n)
  End Sub

#End Region

#Region "Ricerca interna (N.B. Offre solo servizi limitati. Non usare per ricerche generiche.)"

  ''' <summary>
  ''' Verifica se un elemento e' contenuto nel buffer.
  ''' </summary>
  ''' <param name="v">oggetto da cercare</param>
  ''' <remarks>Verifica se e' uguale.</remarks>
  Public Function Contiene(ByVal v As T) As Boolean
    ' The search is limited to the first m_n slots, so default values in spare capacity never
    ' match, even when searching for Nothing.
    Dim k As Integer = Array.IndexOf(Of T)(m_a, v, 0, m_n)
    If k < 0 Then Return False
    Return True
  End Function

  ''' <summary>
  ''' Cerca un elemento nel buffer e ritorna l'indice del primo 
  ''' che corrisponde a v oppure -1 se non trova nulla.
  ''' </summary>
  ''' <param name="v">oggetto da cercare</param>
  ''' <remarks>Verifica se e' uguale.</remarks>
  Public Function Cerca(ByVal v As T) As Integer
    Return Array.IndexOf(Of T)(m_a, v, 0, m_n)
  End Function

  ''' <summary>
  ''' ricerca l'ultimo elemento nel buffer e ritorna l'indice 
  ''' dell'ultimo che corrisponde a v oppure -1 se non trova nulla.
  ''' </summary>
  ''' <param name="v">oggetto da cercare</param>
  ''' <remarks>Verifica se e' uguale.</remarks>
  Public Function CercaUltimo(ByVal v As T) As Integer
    If m_n <= 0 Then Return -1
    ' With m_n = 0 the start index would be -1, which Array.LastIndexOf rejects on a non-empty
    ' array. Capacity can be non-zero after Svuota(nall).
    Return Array.LastIndexOf(Of T)(m_a, v, m_n - 1, m_n)
  End Function

  ''' <summary>
  ''' Suppone che gli elementi sono ordinati e utilizza la ricerca 
  ''' binaria per verificare se un elemento e' contenuto. Se trova
  ''' il valore ritorna l'indice altrimenti un numero negativo k
  ''' tale che:
  ''' m_a[-k-1] > v
  ''' m_a[-k-2] &lt;= v
  ''' </summary>
  ''' <param name="v">oggetto da cercare</param>
  ''' <remarks>Usa relazione d'ordine di default.</remarks>
  Public Function RicercaBinaria(ByVal v As T) As Integer
    ' A miss returns the bitwise complement of the insertion point. For example, in [1, 3, 5] a
    ' search for 4 gives -3. The range must already be sorted by the same order.
    Return System.Array.BinarySearch(Of T)(m_a, 0, m_n, v)
  End Function

  ''' <summary>
  ''' Suppone che gli elementi sono ordinati e utilizza la ricerca 
  ''' binaria per verificare se un elemento e' contenuto. Se trova
  ''' il valore ritorna l'indice altrimenti un numero negativo k
  ''' tale che:
  ''' m_a[-k-1] > v
  ''' m_a[-k-2] &lt;= v
  ''' </summary>
  ''' <param name="v">oggetto da cercare</param>
  ''' <param name="cmp">obj che gestisce la relazione d'ordine
  ''' ( se -1 il primo elemento e' piu' piccolo del secondo,
  ''' se 0 i due elementi sono uguali,
  ''' se 1 il primo elemento e' piu' grande del secondo )</param>
  Public Function RicercaBinaria(ByVal v As T, ByVal cmp As IComparer(Of T)) As Integer
    Return System.Array.BinarySearch(Of T)(m_a, 0, m_n, v, cmp)
  End Function

  ''' <summary>
  ''' Suppone che gli elementi sono ordinati e utilizza la ricerca 
  ''' binaria per verificare se un elemento e' contenuto. Se trova
  ''' il valore ritorna l'indice altrimenti un numero negativo k
  ''' tale che:
  ''' m_a[-k-1] > v
  ''' m_a[-k-2] &lt;= v
  ''' </summary>
  ''' <param name="cmp">Obj che gestisce la relazione d'ordine </param>
  Public Function RicercaBinaria(ByVal cmp As Util.IFixedComparer(Of T)) As Integer
    Return Sda.VetRicercaBinaria(Of T)(m_a, 0, m_n, 0, cmp)
  End Function

#End Region

#Region "Conversione in stringa"

  ''' <summary>
  ''' Ritorna gli elementi contenuti in stringa separata da ';'
  ''' Gli elementi di tipo stringa sono svincolati se contengono
  ''' il carattere ';'
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Sda.VetToString(Of T)(m_a, 0, m_n)
  End Function

  ''' <summary>
  ''' Ritorna gli elementi contenuti in stringa separata da sep.
  ''' Gli elementi di tipo stringa sono svincolati se contengono
  ''' il separatore
  ''' </summary>
  Public Overloads Function ToString(ByVal sep As String) As String
    Return Sda.VetToString(Of T)(m_a, 0, m_n, sep)
  End Function

  ''' <summary>
  ''' Ritorna gli elementi contenuti in stringa separata da sep.
  ''' Come format si definisce il modo in cui i dati sono formattati.
  ''' Ogni tipo base definisce una stringa univoca per identificare un tipo concatenando
  ''' alcuni caratteri:
  ''' N: intero
  ''' D: double
  ''' S: stringa
  ''' B: boolean
  ''' Ad essi sono premessi a scelta cifre per definire il numero di cifre e decimali
  ''' e altri caratteri per formattare meglio le informazioni aprendo uno standard.
  ''' Vi puo' essere davanti un moltiplicatore formato da indice + *.
  ''' All'inizio della stringa vi possono essere caratteri per riempire la stringa
  ''' rispetto agli \0.
  ''' Ulteriori informazioni alle sezioni che descrivono le varie funzioni FromString(...,format,sep)
  ''' di Sistema > Architettura &gt; Convenzioni:
  ''' <list type="bullet">
  ''' <item><link link://{A3AE7890-7356-4092-A3A5-A78E1DBCB41D}|>
  ''' Metodo
  ''' <see link="{A3AE7890-7356-4092-A3A5-A78E1DBCB41D}">FromString(ByVal str As String, ByVal format As String, ByVal sep As String) As Integer Implements ISDaStringabile.FromString</see>
  ''' </link>
  ''' </item>
  ''' <item><link link://{E1509AC7-8758-4459-A2D1-638F46BD3095}|>
  ''' Metodo
  ''' <see link="{E1509AC7-8758-4459-A2D1-638F46BD3095}">FromString(ByVal str As String, ByVal format As String, ByVal sep As String) As Integer Implements ISDaStringabile.FromString</see>
  ''' </link>
  ''' </item>
  ''' <item><link link://{69FA0580-2962-4776-B220-9EFD0CD943B2}|>
  ''' Metodo
  ''' <see link="{69FA0580-2962-4776-B220-9EFD0CD943B2}">FromString(ByVal str As String, ByVal format As String, ByVal sep As String) As Integer Implements ISDaStringabile.FromString</see>
  ''' </link>
  ''' </item>
  ''' </list>
  ''' </summary>
  Public Overloads Function ToString(ByVal format As String, ByVal sep As String) As String
    Return Sda.VetToString(Of T)(m_a, 0, m_n, format, sep)
  End Function

#End Region

#Region "Conversione in stringa locale"

  ''' <summary>
  ''' Ritorna gli elementi contenuti in stringa secondo
  ''' particolari convenzioni date da formatProvider.
  ''' Ulteriori informazioni al metodo 
  ''' <see link="{35B68967-E74F-4a03-9431-AF90CEB79453}">ToString(ByVal str As String, ByVal format As String, ByVal sep As String, ByVal formatProvider As System.IFormatProvider)</see>
  ''' di Sistema > Architettura &gt; Convenzioni
  ''' </summary>
  Public Overloads Function ToString(ByVal format As String, ByVal formatProvider As System.IFormatProvider) As String Implements IFormattable.ToString
    Return Sda.VetToString(Of T)(m_a, 0, m_n, format, formatProvider)
  End Function

  ''' <summary>
  ''' Ritorna gli elementi contenuti in stringa secondo
  ''' particolari convenzioni date da formatProvider.
  ''' Ulteriori informazioni al metodo 
  ''' <see link="{35B68967-E74F-4a03-9431-AF90CEB79453}">ToString(ByVal str As String, ByVal format As String, ByVal sep As String, ByVal formatProvider As System.IFormatProvider)</see>
  ''' di Sistema > Architettura &gt; Convenzioni
  ''' </summary>
  Public Overloads Function ToString(ByVal format As String, ByVal formatProvider As System.IFormatProvider, ByVal sep As String) As String
    Return Sda.VetToString(Of T)(m_a, 0, m_n, format, formatProvider, sep)
  End Function

#End Region

#Region "Funzioni interne richieste da interfacce e dall'enumerator"

  Private Function IEnumerable_GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
    ' The enumerator reads Numero on every step, so changes made during iteration are not
    ' detected. A removal shortens the walk and an append lengthens it.
    Return New SDaTBufferEnumerator(Of T)(Me)
  End Function

  Private Function IEnumerable_GetEnumerator1() As System.Collections.Generic.IEnumerator(Of T) Implements System.Collections.Generic.IEnumerable(Of T).GetEnumerator
    Return New SDaTBufferEnumerator(Of T)(Me)
  End Function

  Private Sub ICollection_Add(ByVal it As T) Implements System.Collections.Generic.ICollection(Of T).Add
    Aggiungi(it)
  End Sub

  Private Sub ICollection_Clear() Implements System.Collections.Generic.ICollection(Of T).Clear
    Svuota()
  End Sub

  Private Overloads Function ICollection_Contains(ByVal it As T) As Boolean Implements System.Collections.Generic.ICollection(Of T).Contains
    Return Contiene(it)
  End Function

  Private Sub ICollection_CopyTo(ByVal arr() As T, ByVal arrIndex As Integer) Implements System.Collections.Generic.ICollection(Of T).CopyTo
    ' This copies the first Numero elements. arr must have room starting from arrIndex.
    Copia(0, arr, arrIndex, m_n)
  End Sub

  Private ReadOnly Property ICollection_Count() As Integer Implements System.Collections.Generic.ICollection(Of T).Count
    Get
      Return m_n
    End Get
  End Property

  Private ReadOnly Property ICollection_IsReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of T).IsReadOnly
    Get
      Return False
    End Get
  End Property

  Private Function ICollection_Remove(ByVal it As T) As Boolean Implements System.Collections.Generic.ICollection(Of T).Remove
    ' Only the first equal element is removed. If none is found, the buffer is unchanged and
    ' False is returned.
    Dim i As Integer = Cerca(it)
    If i < 0 Then Return False
    Elimina(i)
    Return True
  End Function

  Private Overloads Function IList_IndexOf(ByVal it As T) As Integer Implements System.Collections.Generic.IList(Of T).IndexOf
    Return Cerca(it)
  End Function

  Private Overloads Sub IList_Insert(ByVal ind As Integer, ByVal it As T) Implements System.Collections.Generic.IList(Of T).Insert
    ' IList.Insert takes the index first, while Inserisci takes the value first.
    Inserisci(it, ind)
  End Sub

  Default Public Property Item(ByVal ind As Integer) As T Implements System.Collections.Generic.IList(Of T).Item
    Get
      ' Only array bounds are checked here. Indexes from Numero up to DimAlloc - 1 read default
      ' values, or write without changing Numero.
      Return m_a(ind)
    End Get
    Set(ByVal value As T)
      m_a(ind) = value
    End Set
  End Property

  Private Sub IList_RemoveAt(ByVal ind As Integer) Implements System.Collections.Generic.IList(Of T).RemoveAt
    ' On a buffer of one element this empties it, whatever ind is.
    Elimina(ind)
  End Sub


#End Region

End Class


''' <summary>
''' Definizione di un enumerator che gestisce i buffer ridimensionabili
''' </summary>
''' <remarks>Favorisce i cicli del tipo foreach, ad es.:
''' 
''' For Each obj as TipoBase in Buffer
''' ...altre istruzioni...
''' Next</remarks>
Public Class SDaTBufferEnumerator(Of T)
  Implements IEnumerator(Of T)

  ''' <summary>
  ''' buffer
  ''' </summary>
  Private m_b As SDaTBuffer(Of T)
  ''' <summary>
  '''indice corrente
  ''' </summary>
  Private m_i As Integer
  ''' <summary>flag disposed</summary>
  Private m_disposed As Boolean = False

  ''' <summary>
  ''' Crea un enumerator per iterare il buffer
  ''' assegnato.
  ''' </summary>
  Friend Sub New(ByVal b As SDaTBuffer(Of T))
    ' The enumerator starts before the first element, so MoveNext must be called before Current.
    m_b = b : m_i = -1
  End Sub

  ''' <summary>
  ''' Ritorna l'oggetto nella posizione corrente
  ''' </summary>
  Private ReadOnly Property IEnumerator_Current() As Object Implements System.Collections.IEnumerator.Current
    Get
      ' Before the start or past the end, this returns Nothing instead of throwing.
      If m_i < 0 OrElse m_i >= m_b.Numero Then Return Nothing
      Return m_b(m_i)
    End Get
  End Property

  ''' <summary>
  ''' Avanza di una posizione l'iteratore.
  ''' </summary>
  Private Function IEnumerator_MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
    If m_i < m_b.Numero - 1 Then
      m_i = m_i + 1 : Return True
    End If
    ' After the end, the index is pinned to Numero, so Current returns Nothing until Reset.
    m_i = m_b.Numero : Return False
  End Function

  ''' <summary>
  ''' Riporta l'enumerator alla posizione
  ''' iniziale.
  ''' </summary>
  Private Sub IEnumerator_Reset() Implements System.Collections.IEnumerator.Reset
    m_i = -1
  End Sub

  ''' <summary>
  ''' Ritorna l'oggetto nella posizione corrente
  ''' </summary>
  Private ReadOnly Property IEnumerator_Current1() As T Implements System.Collections.Generic.IEnumerator(Of T).Current
    Get
      If m_i < 0 OrElse m_i >= m_b.Numero Then Return Nothing
      Return m_b(m_i)
    End Get
  End Property

  ''' <summary>IDisposable</summary>
  Public Sub Dispose() Implements System.IDisposable.Dispose
    Dispose(True)
    ' No resources are held. Dispose only records the disposed state.
    GC.SuppressFinalize(Me)
  End Sub

  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.m_disposed Then

    End If
    Me.m_disposed = True
  End Sub
End Class
