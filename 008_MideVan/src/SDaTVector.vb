''' <summary>Vettore di dati tipizzati, serializzabile.</summary>
''' <typeparam name="T">Tipo dei dati</typeparam>
<Serializable()> _
Public Class SDaTVector(Of T)
  Implements IEnumerable(Of T), _
             ICollection(Of T), _
             IList(Of T), _
             IFormattable

#Region " Campi "

  ''' <summary>
  ''' Every operation on the vector is forwarded to this buffer, and the Buffer property hands the
  ''' same instance to derived classes.
  ''' </summary>
  Private m_vet As SDaTBuffer(Of T)

#End Region

#Region " Intervallo "

  ''' <summary>Intervallo finestra associato ad un array</summary>
  ''' <param name="v">Vettore</param>
  ''' <returns>intervallo associato</returns>
  Public Overloads Shared Function Intervallo(ByVal v() As T) As SDaVetSelezione
    ' Covers the whole array by its physical Length. A Nothing array fails here before any copy
    ' starts.
    Dim s As New SDaVetSelezione(0, v.Length)
    Return s
  End Function

  ''' <summary>Intervallo finestra associato ad un vettore</summary>
  ''' <param name="v">Vettore</param>
  ''' <returns>intervallo associato</returns>
  Public Overloads Shared Function Intervallo(ByVal v As SDaTVector(Of T)) As SDaVetSelezione
    ' Uses the logical count Numero rather than any storage size, so a count changed by hand
    ' through Numero changes the range every whole-vector copy works on.
    Dim s As New SDaVetSelezione(0, v.Numero)
    Return s
  End Function

#End Region


#Region " Costruttori "

  ''' <summary>Inizializza un vettore vuoto.</summary>
  Public Sub New()
    ' This passes a single Integer, while New(n) passes Nothing plus n, so the two constructors
    ' reach different buffer constructors.
    m_vet = New SDaTBuffer(Of T)(8)
  End Sub

  ''' <summary>Inizializza un vettore avente un numero dato di elementi.</summary>
  ''' <param name="n">Numero di elementi</param>
  Public Sub New(ByVal n As Integer)
    m_vet = New SDaTBuffer(Of T)(Nothing, n)
  End Sub

  ''' <summary>Inizializza un vettore sulla base di una sezione di un array.</summary>
  ''' <param name="v">Array</param>
  ''' <param name="i">Indice dell'elemento iniziale dell'array</param>
  ''' <param name="n">Numero di elementi</param>
  Public Sub New(ByVal v() As T, ByVal i As Integer, ByVal n As Integer)
    m_vet = New SDaTBuffer(Of T)(v, i, n)
  End Sub

  ''' <summary>Inizializza un vettore sulla base di una sezione di un vettore.</summary>
  ''' <param name="v">Vettore</param>
  ''' <param name="i">Indice dell'elemento iniziale del vettore</param>
  ''' <param name="n">Numero di elementi</param>
  Public Sub New(ByVal v As SDaTVector(Of T), ByVal i As Integer, ByVal n As Integer)
    ' Built from the source vector's buffer. SottoVettore relies on this constructor, so
    ' whatever the buffer does with a shared source decides whether a sub-vector is tied to its
    ' parent.
    m_vet = New SDaTBuffer(Of T)(v.Buffer, i, n)
  End Sub

#End Region

#Region " Buffer "

  ''' <summary>Buffer associato al vettore.</summary>
  Protected ReadOnly Property Buffer() As SDaTBuffer(Of T)
    Get
      Return m_vet
    End Get
  End Property

#End Region

#Region " Utilizzo come array "

  ''' <summary>Numero degli elementi.</summary>
  ''' <remarks>Normalmente tale valore corrisponde al numero di elementi reali,
  ''' salvo il caso in cui in precedenza sia stato modificato a mano, senza 
  ''' ricorrere ai metodi di modifica della struttura. In ogni caso, esso 
  ''' può essere modificato a piacere.</remarks>
  Public Property Numero() As Integer
    Get
      Return m_vet.Numero
    End Get
    Set(ByVal Value As Integer)
      ' The count is set as given. No element is added or removed to match it, so the indexer,
      ' enumerator and Intervallo all follow the new value.
      m_vet.Numero = Value
    End Set
  End Property

  ''' <summary>Accesso agli elementi (indicizzatore predefinito).</summary>
  ''' <param name="i">Indice</param>
  Public Default Property Elemento(ByVal i As Integer) As T
    Get
      Return m_vet.Item(i)
    End Get
    Set(ByVal Value As T)
      m_vet.Item(i) = Value
    End Set
  End Property

#End Region

#Region " Utilizzo come lista "

  ''' <summary>Elemento di testa.</summary>
  Public Property Capo() As T
    Get
      Return m_vet.Capo
    End Get
    Set(ByVal Value As T)
      m_vet.Capo = Value
    End Set
  End Property

  ''' <summary>Elemento di coda.</summary>
  Public Property Coda() As T
    Get
      Return m_vet.Coda
    End Get
    Set(ByVal Value As T)
      m_vet.Coda = Value
    End Set
  End Property

  ''' <summary>Determina se il vettore è vuoto.</summary>
  Public ReadOnly Property Vuoto() As Boolean
    Get
      Return m_vet.Vuoto
    End Get
  End Property

  ''' <summary>Aggiunge un elemento in coda.</summary>
  ''' <param name="v">Elemento da aggiungere</param>
  Public Sub Aggiungi(ByVal v As T)
    ' Appends after index Numero - 1, so the new element becomes Coda.
    m_vet.Aggiungi(v)
  End Sub

  ''' <summary>Aggiunge un gruppo di elementi in coda.</summary>
  ''' <param name="ic">Collezione degli elementi</param>
  Public Sub Aggiungi(ByVal ic As ICollection(Of T))
    m_vet.Aggiungi(ic)
  End Sub

  ''' <summary>Inserisce un elemento nella posizione stabilita.</summary>
  ''' <param name="v">Elemento da inserire</param>
  ''' <param name="ind">Indice di inserimento</param>
  Public Sub Inserisci(ByVal v As T, ByVal ind As Integer)
    ' The element comes before the index here, while IList.Insert takes the index first. Insert
    ' swaps them when it forwards.
    m_vet.Inserisci(v, ind)
  End Sub

  ''' <summary>Inserisce un gruppo di elementi in una posizione stabilita.</summary>
  ''' <param name="ic">Collezione degli elementi</param>
  ''' <param name="ind">Indice di inserimento</param>
  Public Sub Inserisci(ByVal ic As ICollection(Of T), ByVal ind As Integer)
    m_vet.Inserisci(ic, ind)
  End Sub

  ''' <summary>Rimuove l'ultimo elemento.</summary>
  Public Sub Rimuovi()
    m_vet.Rimuovi()
  End Sub

  ''' <summary>Rimuove gli ultimi elementi.</summary>
  ''' <param name="n">Numero degli elementi</param>
  Public Sub Rimuovi(ByVal n As Integer)
    ' Takes elements from the tail, the same end Rimuovi() works on, unlike Elimina, which takes
    ' an index.
    m_vet.Rimuovi(n)
  End Sub

  ''' <summary>Elimina un elemento.</summary>
  ''' <param name="ind">Indice dell'elemento da eliminare</param>
  Public Sub Elimina(ByVal ind As Integer)
    m_vet.Elimina(ind)
  End Sub

  ''' <summary>Elimina un gruppo di elementi.</summary>
  ''' <param name="ind">Indice dell'elemento iniziale da eliminare</param>
  ''' <param name="n">Numero di elementi</param>
  Public Sub Elimina(ByVal ind As Integer, ByVal n As Integer)
    m_vet.Elimina(ind, n)
  End Sub

  ''' <summary>Svuota il vettore.</summary>
  Public Sub Svuota()
    m_vet.Svuota()
  End Sub


  ''' <summary>Trasla a sinistra gli elementi.</summary>
  Public Sub TraslaSx()
    m_vet.TraslaSx()
  End Sub

  ''' <summary>Trasla a sinistra un gruppo di elementi.</summary>
  ''' <param name="ind0">Indice dell'elemento iniziale</param>
  ''' <param name="nele">Numero di elementi</param>
  Public Sub TraslaSx(ByVal ind0 As Integer, ByVal nele As Integer)
    m_vet.TraslaSx(ind0, nele)
  End Sub

  ''' <summary>Trasla a destra gli elementi.</summary>
  Public Sub TraslaDx()
    m_vet.TraslaDx()
  End Sub

  ''' <summary>Trasla a destra un gruppo di elementi.</summary>
  ''' <param name="ind0">Indice dell'elemento iniziale</param>
  ''' <param name="nele">Numero di elementi</param>
  Public Sub TraslaDx(ByVal ind0 As Integer, ByVal nele As Integer)
    m_vet.TraslaDx(ind0, nele)
  End Sub

  ''' <summary>Trasla gli elementi.</summary>
  ''' <param name="npos">Numero di posizioni</param>
  Public Sub Trasla(ByVal npos As Integer)
    m_vet.Trasla(npos)
  End Sub

  ''' <summary>Trasla un gruppo di elementi.</summary>
  ''' <param name="ind0">Indice dell'elemento iniziale</param>
  ''' <param name="nele">Numero di elementi</param>
  ''' <param name="npos">Numero di posizioni (- -> sx, + -> dx)</param>
  Public Sub Trasla(ByVal ind0 As Integer, ByVal nele As Integer, ByVal npos As Integer)
    ' A negative npos moves the group left and a positive one moves it right, as in the
    ' parameter description.
    m_vet.Trasla(ind0, nele, npos)
  End Sub

  ''' <summary>Ordina gli elementi.</summary>
  Public Sub Ordina()
    m_vet.Ordina()
  End Sub

  ''' <summary>Ordina gli elementi.</summary>
  ''' <param name="cmp">L'interfaccia <c>IComparer(Of T)</c> che confronta gli elementi</param>
  Public Sub Ordina(ByVal cmp As IComparer(Of T))
    m_vet.Ordina(cmp)
  End Sub

  ''' <summary>Rovescia l'ordine degli elementi.</summary>
  Public Sub OrdineInverso()
    m_vet.OrdineInverso()
  End Sub

  ''' <summary>Ricerca l'esistenza di un elemento.</summary>
  ''' <param name="v">Elemento da cercare</param>
  ''' <returns>True se l'elemento è presente</returns>
  Public Function Contiene(ByVal v As T) As Boolean
    Return m_vet.Contiene(v)
  End Function

  ''' <summary>Ricerca un elemento.</summary>
  ''' <param name="v">Elemento da cercare</param>
  ''' <returns>Primo indice (se zero o positivo)</returns>
  Public Function Cerca(ByVal v As T) As Integer
    ' A negative result means not found. Remove and IndexOf depend on that sign.
    Return m_vet.Cerca(v)
  End Function

  ''' <summary>Ricerca un elemento.</summary>
  ''' <param name="v">Elemento da cercare</param>
  ''' <returns>Ultimo indice (se zero o positivo)</returns>
  Public Function CercaUltimo(ByVal v As T) As Integer
    Return m_vet.CercaUltimo(v)
  End Function

  ''' <summary>Ricerca un elemento con metodo della ricerca binaria.</summary>
  ''' <param name="v">Elemento da cercare (da confrontare con <c>IComparable(Of T)</c>)</param>
  ''' <returns>Primo indice (se zero o positivo)</returns>
  Public Function RicercaBinaria(ByVal v As T) As Integer
    ' Only meaningful if the elements are already in ascending order for IComparable(Of T), for
    ' example after Ordina().
    Return m_vet.RicercaBinaria(v)
  End Function

  ''' <summary>Ricerca elemento con metodo della ricerca binaria.</summary>
  ''' <param name="v">Elemento da cercare</param>
  ''' <param name="cmp">Interfaccia <c>IComparer(Of T)</c> che confronta gli elementi ed effettua la ricerca</param>
  ''' <returns>Primo indice (se zero o positivo)</returns>
  Public Function RicercaBinaria(ByVal v As T, ByVal cmp As IComparer(Of T)) As Integer
    ' The comparer must give the same order the vector was sorted with, for example the one
    ' passed to Ordina(cmp).
    Return m_vet.RicercaBinaria(v, cmp)
  End Function

  ''' <summary>Ricerca elemento con metodo della ricerca binaria.</summary>
  ''' <param name="cmp">Interfaccia <c>IFixedComparer(Of T)</c> che confronta gli elementi ed effettua la ricerca</param>
  ''' <returns>Primo indice (se zero o positivo)</returns>
  Public Function RicercaBinaria(ByVal cmp As Util.IFixedComparer(Of T)) As Integer
    Return m_vet.RicercaBinaria(cmp)
  End Function

  ''' <summary>Trasposizione in array.</summary>
  ''' <returns>Array degli elementi</returns>
  Public Function ToArray() As T()
    Return m_vet.ToArray()
  End Function

#End Region

#Region " Copia di array "

  ''' <summary>Copia da array</summary>
  ''' <param name="v">Array ordinario di origine</param>
  Public Overloads Sub CopiaDa(ByVal v() As T)
    ' A whole-array copy is the same as a copy of the range from 0 to the array's Length.
    CopiaDa(v, Intervallo(v))
  End Sub

  ''' <summary>Copia da vettore</summary>
  ''' <param name="v">Vettore di origine</param>
  Public Overloads Sub CopiaDa(ByVal v As SDaTVector(Of T))
    CopiaDa(v, Intervallo(v))
  End Sub


  ''' <summary>Copia da array</summary>
  ''' <param name="v">Array ordinario di origine</param>
  ''' <param name="i">Indice iniziale degli elementi da copiare</param>
  ''' <param name="n">Numero di elementi da copiare</param>
  Public Overloads Sub CopiaDa(ByVal v() As T, ByVal i As Integer, ByVal n As Integer)
    CopiaDa(v, New SDaVetSelezione(i, n))
  End Sub

  ''' <summary>Copia da vettore</summary>
  ''' <param name="v">Vettore di origine</param>
  ''' <param name="i">Indice iniziale degli elementi da copiare</param>
  ''' <param name="n">Numero di elementi da copiare</param>
  Public Overloads Sub CopiaDa(ByVal v As SDaTVector(Of T), ByVal i As Integer, ByVal n As Integer)
    CopiaDa(v, New SDaVetSelezione(i, n))
  End Sub

  ''' <summary>Copia da array</summary>
  ''' <param name="v">Array di origine</param>
  ''' <param name="sel">Selezione sull'array da copiare</param>
  Public Overloads Sub CopiaDa(ByVal v() As T, ByVal sel As SDaVetSelezione)
    ' Unlike CopiaZonaDa, this passes no target index, so the copy is described by the source
    ' range alone.
    m_vet.CopiaDa(v, sel.Indice, sel.Numero, False)
  End Sub

  ''' <summary>Copia da vettore</summary>
  ''' <param name="v">Vettore di origine</param>
  ''' <param name="sel">Selezione sul vettore da copiare</param>
  Public Overloads Sub CopiaDa(ByVal v As SDaTVector(Of T), ByVal sel As SDaVetSelezione)
    ' The source range comes from sel on the source vector. Intervallo(v) gives the full logical
    ' length of v.
    m_vet.CopiaDa(v.Buffer, sel.Indice, sel.Numero, False)
  End Sub

  ''' <summary>Copia da array</summary>
  ''' <param name="i">Indice iniziale del vettore oggetto</param>
  ''' <param name="v">Array ordinario di origine</param>
  Public Overloads Sub CopiaZonaDa(ByVal i As Integer, ByVal v() As T)
    CopiaZonaDa(i, v, Intervallo(v))
  End Sub

  ''' <summary>Copia da array</summary>
  ''' <param name="i">Indice iniziale del vettore oggetto</param>
  ''' <param name="v">Array ordinario di origine</param>
  ''' <param name="iv">Indice iniziale degli elementi da copiare</param>
  ''' <param name="nv">Numero di elementi da copiare</param>
  Public Overloads Sub CopiaZonaDa(ByVal i As Integer, ByVal v() As T, ByVal iv As Integer, ByVal nv As Integer)
    CopiaZonaDa(i, v, New SDaVetSelezione(iv, nv))
  End Sub

  ''' <summary>Copia da array</summary>
  ''' <param name="i">Indice iniziale del vettore oggetto</param>
  ''' <param name="v">Array ordinario di origine</param>
  ''' <param name="selv">Selezione sull'array da copiare</param>
  Public Overloads Sub CopiaZonaDa(ByVal i As Integer, ByVal v() As T, ByVal selv As SDaVetSelezione)
    ' Writes into this vector starting at index i, while the source range is given by selv.
    m_vet.CopiaDa(i, v, selv.Indice, selv.Numero, False)
  End Sub

#End Region

#Region " Stringa "

  ''' <summary>Stringa associata al vettore.</summary>
  Public Overrides Function ToString() As String
    ' Formatting and separators are all handled by the buffer, and every overload here forwards
    ' its arguments unchanged.
    Return m_vet.ToString()
  End Function

  ''' <summary>Stringa associata al vettore.</summary>
  ''' <param name="sep">Separatore degli elementi (inserito tra un elemento e il seguente)</param>
  Public Overloads Function ToString(ByVal sep As String) As String
    Return m_vet.ToString(sep)
  End Function

  ''' <summary>Stringa associata al vettore.</summary>
  ''' <param name="format">Stringa di formato (standard o personalizzata) da applicare a ciascun elemento</param>
  ''' <param name="sep">Separatore degli elementi (inserito tra un elemento e il seguente)</param>
  Public Overloads Function ToString(ByVal format As String, ByVal sep As String) As String
    Return m_vet.ToString(format, sep)
  End Function

  ''' <summary>Stringa associata al vettore.</summary>
  ''' <param name="format">Stringa di formato (standard o personalizzata) da applicare a ciascun elemento</param>
  ''' <param name="formatProvider">Informazioni di formattazione specifiche di un paese riguardanti la formattazione di ciascun elemento</param>
  ''' <returns>Stringa associata al vettore</returns>
  Public Overloads Function ToString(ByVal format As String, ByVal formatProvider As IFormatProvider) As String _
  Implements IFormattable.ToString
    Return m_vet.ToString(format, formatProvider)
  End Function

  ''' <summary>Stringa associata al vettore.</summary>
  ''' <param name="format">Stringa di formato (standard o personalizzata) da applicare a ciascun elemento</param>
  ''' <param name="formatProvider">Informazioni di formattazione specifiche di un paese riguardanti la formattazione di ciascun elemento</param>
  ''' <param name="sep">Separatore degli elementi (inserito tra un elemento e il seguente)</param>
  Public Overloads Function ToString(ByVal format As String, ByVal formatProvider As IFormatProvider, ByVal sep As String) As String
    Return m_vet.ToString(format, formatProvider, sep)
  End Function

#End Region

#Region " Senza copia (da rivedere) "

  ''' <summary>Estrae un sotto-vettore.</summary>
  ''' <param name="i">Indice iniziale</param>
  ''' <param name="n">Numero di elementi</param>
  ''' <remarks>Il vettore ottenuto è basato sul vettore originale, senza che ne venga creata una nuova copia</remarks>
  ''' <returns>Sotto-vettore</returns>
  Public Function SottoVettore(ByVal i As Integer, ByVal n As Integer) As SDaTVector(Of T)
    ' i and n pass through unchanged. SottoVettore(sel) does all the work.
    Dim s As New SDaVetSelezione(i, n)
    Return SottoVettore(s)
  End Function

  ''' <summary>Estrae un sotto-vettore.</summary>
  ''' <param name="sel">Selezione</param>
  ''' <remarks>Il vettore ottenuto è basato sul vettore originale, senza che ne venga creata una nuova copia</remarks>
  ''' <returns>Sotto-vettore</returns>
  Public Function SottoVettore(ByVal sel As SDaVetSelezione) As SDaTVector(Of T)
    ' Goes through the section constructor, so the result depends on how the buffer treats a
    ' source buffer.
    Return New SDaTVector(Of T)(Me, sel.Indice, sel.Numero)
  End Function

  ''' <summary>Sposta una porzione all'interno di un vettore.</summary>
  ''' <param name="i_ori">Indice iniziale della porzione origine</param>
  ''' <param name="i_dest">Indice iniziale della porzione destinazione</param>
  ''' <param name="n">Numero di elementi</param>
  ''' <remarks>Le porzioni possono sovrapporsi; in tal caso, si mantiene il 
  ''' risultato di quella ottenuta spostando gli elementi della porzione origine, 
  ''' senza eccezione per gli elementi che eventualmente ricadono nella porzione 
  ''' destinazione</remarks>
  Public Sub Sposta(ByVal i_ori As Integer, ByVal i_dest As Integer, ByVal n As Integer)
    'determina selezioni effettive di ambito origine, dest e copia
    Dim sel_ori As New SDaVetSelezione(i_ori, n)
    Dim sel_dest As SDaVetSelezione
    ' The origin range is clipped to the vector's current bounds 0 .. Numero - 1 before anything
    ' else is worked out.
    sel_ori = SDaVetSelezione.Intersezione(Intervallo(Me), sel_ori)
    ' The destination start moves by as much as the origin start was moved by clipping. If the
    ' origin start is pushed from -3 to 0, a requested destination of 4 becomes 7, so each
    ' element keeps its offset.
    sel_dest = New SDaVetSelezione(i_dest + sel_ori.Indice - i_ori, sel_ori.Numero)
    ' Clipped to the vector's bounds again, so the destination never reaches past Numero.
    sel_dest = SDaVetSelezione.Intersezione(Intervallo(Me), sel_dest)
    ' Origin and destination must have the same length for the copy below. The origin start
    ' moves by as much as the destination start was moved by clipping, and the origin takes the
    ' destination's clipped length.
    sel_ori = New SDaVetSelezione(sel_dest.Indice - i_dest + i_ori, sel_dest.Numero)
    ' If either range is empty after clipping, the call does nothing and raises no error.
    If sel_ori.Vuota() Then Return
    If sel_dest.Vuota() Then Return
    'copia e incolla
    Dim vet As SDaTVector(Of T) = SottoVettore(sel_ori)
    ' Writes sel_dest.Numero elements from offset 0 of the staged sub-vector into this buffer at
    ' the destination start.
    m_vet.CopiaDa(sel_dest.Indice, vet.m_vet, 0, sel_dest.Numero, True)
  End Sub

#End Region

#Region " IEnumerable(Of T) "

  ''' <summary>Restituisce un enumeratore per scorrere gli elementi del vettore.</summary>
  ''' <returns>Oggetto implementante l'interfaccia <c>IEnumerator(Of T)</c></returns>
  Private Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
    ' The enumerator reads the live vector through Elemento and Numero, so changes made during
    ' enumeration show up in the elements returned.
    Return New SDaTVectorEnumerator(Of T)(Me)
  End Function

  ''' <summary>Restituisce un enumeratore per scorrere gli elementi del vettore.</summary>
  ''' <returns>Oggetto implementante l'interfaccia <c>IEnumerator</c></returns>
  Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
    Return New SDaTVectorEnumerator(Of T)(Me)
  End Function

#End Region

#Region " ICollection(Of T) "

  ''' <summary>
  ''' The ICollection and IList members are Private, so they can only be reached through a
  ''' variable of the interface type. Each one forwards to the Italian-named method.
  ''' </summary>
  Private Sub Add(ByVal it As T) Implements ICollection(Of T).Add
    Aggiungi(it)
  End Sub

  Private Sub Clear() Implements ICollection(Of T).Clear
    Svuota()
  End Sub

  Private Function Contains(ByVal it As T) As Boolean Implements ICollection(Of T).Contains
    Return Contiene(it)
  End Function

  Private Sub CopyTo(ByVal arr() As T, ByVal arrIndex As Integer) Implements ICollection(Of T).CopyTo
    ' arrIndex is where writing starts in arr. arr must have room for Numero elements from that
    ' point.
    m_vet.Copia(arr, arrIndex)
  End Sub

  Private ReadOnly Property Count() As Integer Implements ICollection(Of T).Count
    Get
      Return Me.Numero
    End Get
  End Property

  Private ReadOnly Property IsReadOnly() As Boolean Implements ICollection(Of T).IsReadOnly
    Get
      ' The vector is always reported as writable.
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Only the first match found by Cerca is removed. A later duplicate stays where it is.
  ''' </summary>
  Private Function Remove(ByVal it As T) As Boolean Implements ICollection(Of T).Remove
    Dim ind As Integer = Cerca(it)
    ' A negative index from Cerca means not found. Then nothing changes and the result is False.
    If ind < 0 Then Return False
    Elimina(ind)
    Return True
  End Function

#End Region

#Region " IList(Of T) "

  Private Function IndexOf(ByVal it As T) As Integer Implements IList(Of T).IndexOf
    Return Cerca(it)
  End Function

  Private Sub Insert(ByVal ind As Integer, ByVal it As T) Implements IList(Of T).Insert
    ' The argument order is reversed to match Inserisci(v, ind).
    Inserisci(it, ind)
  End Sub

  Public Property Item(ByVal ind As Integer) As T Implements IList(Of T).Item
    Get
      Return Me(ind)
    End Get
    Set(ByVal Value As T)
      Me(ind) = Value
    End Set
  End Property

  Private Sub RemoveAt(ByVal ind As Integer) Implements IList(Of T).RemoveAt
    Elimina(ind)
  End Sub

#End Region

End Class

''' <summary>Enumeratore per SDaTVector(Of T).</summary>
''' <typeparam name="T">Tipo dell'elemento</typeparam>
Public Class SDaTVectorEnumerator(Of T)
  Implements IEnumerator(Of T)

#Region " Campi "

  ''' <summary>
  ''' This holds a reference to the vector, not a snapshot of its elements.
  ''' </summary>
  Private m_v As SDaTVector(Of T)
  Private m_i As Integer
  Private m_disposed As Boolean = False

#End Region

#Region " Costruttore "

  ''' <summary>Crea un enumeratore che fa riferimento ad un SDaTVector(Of T).</summary>
  ''' <param name="v">Vettore da associare</param>
  Friend Sub New(ByVal v As SDaTVector(Of T))
    m_v = v
    ' -1 is the position before the first element. Current gives Nothing until MoveNext has been
    ' called.
    m_i = -1
  End Sub

#End Region

#Region " Proprietà "

  Private ReadOnly Property Current() As Object Implements IEnumerator.Current
    Get
      ' Out of range, including after the end or after Numero was reduced, Current gives
      ' Nothing. For a value type that is the default value, for example 0, which looks the same
      ' as a stored 0.
      If (m_i < 0 OrElse m_i >= m_v.Numero) Then Return Nothing
      Return m_v.Elemento(m_i)
    End Get
  End Property

#End Region

#Region " Metodi "

  ''' <summary>Passa all'elemento successivo.</summary>
  ''' <returns>False se l'enumeratore ha oltrepassato l'ultimo elemento</returns>
  Private Function MoveNext() As Boolean Implements IEnumerator.MoveNext
    ' It can only advance while another element exists below Numero - 1.
    If (m_i < m_v.Numero - 1) Then
      m_i += 1
      Return True
    Else
      ' The position is held at Numero, so later calls keep returning False and Current keeps
      ' giving Nothing, even for an empty vector where Numero is 0.
      m_i = m_v.Numero
      Return False
    End If
  End Function

  ''' <summary>Reimposta l'enumeratore all'inizio del vettore.</summary>
  ''' <remarks>La chiamata a questo metodo ha effetto sui successivi usi di Current e MoveNext</remarks>
  Private Sub Reset() Implements IEnumerator.Reset
    ' Returns to the position before the first element, the same state the constructor sets.
    m_i = -1
  End Sub

#End Region

#Region " IEnumerator(Of T) "

  Private ReadOnly Property Current1() As T Implements IEnumerator(Of T).Current
    Get
      ' Same bounds rule as the non-generic Current. Nothing becomes the default value of T.
      If (m_i < 0 OrElse m_i >= m_v.Numero) Then Return Nothing
      Return m_v.Elemento(m_i)
    End Get
  End Property

  Public Overloads Sub Dispose() _
  Implements IDisposable.Dispose
    Dispose(True)
    ' There is nothing to release, so this only sets the flag. Calling Dispose again does no
    ' harm.
    GC.SuppressFinalize(Me)
  End Sub

  Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    If Not Me.m_disposed Then
      ' trasferire qui le risorse da rilasciare
    End If
    ' The flag is set whether or not disposing is True.
    m_disposed = True
  End Sub

#End Region

End Class
