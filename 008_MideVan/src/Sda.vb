Imports System.Collections
Imports System.Collections.Generic
Imports System.Text

Public Module Sda

#Region "ARRAY"
    'CORE SDA
#Region "AGGIUNGICODA"
    ' Aggiunge un nuovo elemento alla coda di un vettore:
    '  ar		- 	vettore ei tipo T da ridimensionare
    '  v		-	valore da aggiungere in coda
    '  n		-	indice dell'ultimo elemento valido (posteriore a quello dove deve essere inserito v) 
    Public Function ArrayAggiungiCoda(Of T)(ByVal ar As T(), ByVal v As T, ByRef n As Integer) As Boolean
        ' n is the count of valid elements at the start of ar. A full array returns False and is
        ' left unchanged.
        If (n >= ar.Length) Then Return False
        ar(n) = v
        n = n + 1
        Return True
    End Function
    ' Aggiunge un nuovo elemento alla coda di un vettore:
    '  a		- 	vettore ei tipo T da ridimensionare
    '  v		-	valore da aggiungere in coda
    ' La dimensione dell'array viene modificata.
    ' Se a = null, lo spazio allocato è esattamente quello necessario.
    ' Se a <> null, lo spazio allocato è sizeof(a) + 1.
    Public Function ArrayAggiungiCoda(Of T)(ByVal a As T(), ByVal v As T) As T()
        ' Null and zero-length input are handled alike. The input array is never modified; a new
        ' array is always returned.
        If (a Is Nothing OrElse a.Length <= 0) Then
            Return New T(0) {v}
        Else
            Dim b() As T = New T(a.Length) {}
            Array.Copy(a, b, a.Length)
            b(a.Length) = v
            Return b
        End If
    End Function
    ' Aggiunge nuovi elementi alla coda di un vettore:
    '  a		- 	vettore ei tipo T da ridimensionare
    '  v		-	valori da aggiungere in coda
    ' La dimensione dell'array viene modificata.
    ' Se a = null, lo spazio allocato è esattamente quello necessario.
    ' Se a <> null, lo spazio allocato è sizeof(a) + v.Count.
    Public Function ArrayAggiungiCoda(Of T)(ByVal a As T(), ByVal v As IList(Of T)) As T()
        If (a Is Nothing OrElse a.Length <= 0) Then
            ' With a null or empty a, the result is a copy of v alone. An empty v gives a
            ' zero-length array.
            Dim b(0 To v.Count - 1) As T
            v.CopyTo(b, 0)
            Return b
        Else
            Dim b(0 To a.Length + v.Count - 1) As T
            Array.Copy(a, b, a.Length)
            v.CopyTo(b, a.Length)
            Return b
        End If
    End Function
    ' Aggiunge n nuovi elementi alla coda di un vettore:
    '  a		- 	vettore ei tipo T da ridimensionare
    ' La dimensione dell'array viene modificata.
    ' Se a = null, lo spazio allocato è esattamente quello necessario.
    ' Se a <> null, lo spazio allocato è sizeof(a) + nv.
    Public Function ArrayAggiungiCodaN(Of T)(ByVal a As T(), ByVal nv As Integer) As T()
        ' A new array holds the default of T in every slot, so the nv added slots are defaults.
        If a Is Nothing OrElse a.Length <= 0 Then
            Dim b(0 To nv - 1) As T
            Return b
        Else
            Dim b(0 To a.Length + nv - 1) As T
            Array.Copy(a, b, a.Length)
            Array.Clear(b, a.Length, nv)
            Return b
        End If
    End Function
    ' Aggiunge n nuovi elementi alla coda di un vettore:
    '  a		- 	vettore ei tipo T da ridimensionare
    '  v		-	valore da aggiungere in coda
    ' La dimensione dell'array viene modificata.
    ' Se a = null, lo spazio allocato è esattamente quello necessario.
    ' Se a <> null, lo spazio allocato è sizeof(a) + nv.
    Public Function ArrayAggiungiCodaN(Of T)(ByVal a As T(), ByVal v As T, ByVal nv As Integer) As T()
        If a Is Nothing OrElse a.Length <= 0 Then
            Dim c(0 To nv - 1) As T
            For i As Integer = 0 To nv - 1
                c(i) = v
            Next
            Return c
        Else
            Dim b(0 To a.Length + nv - 1) As T
            Array.Copy(a, b, a.Length)
            For i As Integer = a.Length To a.Length + nv - 1
                b(i) = v
            Next
            Return b
        End If
    End Function
#End Region

#Region "AGGIUNGICAPO"
    ' Aggiunge un nuovo elemento alla testa di un vettore:
    '	ar	- vettore ei tipo T da ridimensionare
    '	v	- valore da aggiungere in testa
    '	n	- indice dell'ultimo elemento valido (posteriore a quello dove deve essere 
    '          inserito v) prima di aggiungere il nuovo elemento
    Public Function ArrayAggiungiCapo(Of T)(ByVal ar As T(), ByVal v As T, ByRef n As Integer) As Boolean
        ' Array.Copy handles the overlapping source and target. The n valid elements move up one
        ' slot before v is written at the front.
        If (n >= ar.Length) Then Return False
        Array.Copy(ar, 0, ar, 1, n)
        ar(0) = v
        n = n + 1
        Return True
    End Function
    ' Aggiunge un nuovo elemento alla testa di un vettore:
    '  a		- 	vettore ei tipo T da ridimensionare
    '  v		-	valore da aggiungere in testa
    ' La dimensione dell'array viene modificata.
    ' Se a = null, lo spazio allocato è esattamente quello necessario.
    ' Se a <> null, lo spazio allocato è sizeof(a) + 1.
    Public Function ArrayAggiungiCapo(Of T)(ByVal a As T(), ByVal v As T) As T()
        If (a Is Nothing OrElse a.Length <= 0) Then
            Return New T(0) {v}
        Else
            Dim b(0 To a.Length) As T
            Array.Copy(a, 0, b, 1, a.Length)
            b(0) = v
            Return b
        End If
    End Function
    ' Aggiunge nuovi elementi alla testa di un vettore:
    '  a		- 	vettore ei tipo T da ridimensionare
    '  v		-	valori da aggiungere in testa
    ' La dimensione dell'array viene modificata.
    ' Se a = null, lo spazio allocato è esattamente quello necessario.
    ' Se a <> null, lo spazio allocato è sizeof(a) + v.Count.
    Public Function ArrayAggiungiCapo(Of T)(ByVal a As T(), ByVal v As IList(Of T)) As T()
        If (a Is Nothing OrElse a.Length <= 0) Then
            Dim b(0 To v.Count - 1) As T
            v.CopyTo(b, 0)
            Return b
        Else
            Dim b(0 To a.Length + v.Count - 1) As T
            ' The old elements start at index v.Count, leaving room for all of v at the front in
            ' its own order.
            Array.Copy(a, 0, b, v.Count, a.Length)
            v.CopyTo(b, 0)
            Return b
        End If
    End Function
    ' Aggiunge n nuovi elementi alla testa di un vettore:
    '  a		- 	vettore ei tipo T da ridimensionare
    ' La dimensione dell'array viene modificata.
    ' Se a = null, lo spazio allocato è esattamente quello necessario.
    ' Se a <> null, lo spazio allocato è sizeof(a) + nv.
    Public Function ArrayAggiungiCapoN(Of T)(ByVal a As T(), ByVal nv As Integer) As T()
        If (a Is Nothing OrElse a.Length <= 0) Then
            Dim b(0 To nv - 1) As T
            Return b
        Else
            Dim b(0 To a.Length + nv - 1) As T
            Array.Copy(a, 0, b, nv, a.Length)
            Array.Clear(b, 0, nv)
            Return b
        End If
    End Function
    ' Aggiunge n nuovi elementi alla testa di un vettore:
    '  a		- 	vettore ei tipo T da ridimensionare
    '  v		-	valore da aggiungere in testa
    ' La dimensione dell'array viene modificata.
    ' Se a = null, lo spazio allocato è esattamente quello necessario.
    ' Se a <> null, lo spazio allocato è sizeof(a) + nv.
    Public Function ArrayAggiungiCapoN(Of T)(ByVal a As T(), ByVal v As T, ByVal nv As Integer) As T()
        If (a Is Nothing OrElse a.Length <= 0) Then
            Dim c(0 To nv - 1) As T
            For i As Integer = 0 To nv - 1
                c(i) = v
            Next
            Return c
        Else
            Dim b(0 To a.Length + nv - 1) As T
            Array.Copy(a, 0, b, nv, a.Length)
            For i As Integer = 0 To nv - 1
                b(i) = v
            Next
            Return b
        End If
    End Function
#End Region

#Region "ARRAYINSERISCI"
    ' Inserisce un valore in un vettore in un determinato punto.
    '  ar	-	vettore di elementi di tipo T da ridimensionare
    '  v	-	valore da inserire
    '  i	-	indice del punto di inserimento
    '	n   -	indice dell'ultimo elemento valido (posteriore a quello dove deve essere 
    '			inserito v) prima di inserire il nuovo elemento
    Public Function ArrayInserisci(Of T)(ByVal ar As T(), ByVal v As T, ByVal i As Integer, ByRef n As Integer) As Boolean
        ' i may equal n, which appends after the last valid element.
        If (n >= ar.Length OrElse i < 0 OrElse i > n) Then Return False
        Array.Copy(ar, i, ar, i + 1, n - i)
        ar(i) = v
        n = n + 1
        Return True
    End Function
    ' Inserisce un valore in un vettore in un determinato punto.
    '  a	-	vettore di elementi di tipo T da ridimensionare
    '  v	-	valore da inserire
    '  i	-	indice del punto di inserimento
    ' La dimensione dell'array viene modificata.
    '  Se a = null, lo spazio allocato è esattamente quello necessario.
    '  Se a <> null, lo spazio allocato è sizeof(a) + 1.
    Public Function ArrayInserisci(Of T)(ByVal a As T(), ByVal v As T, ByVal i As Integer) As T()
        ' For a null or empty a, i is ignored and the result is {v}. Otherwise i runs from 0 to
        ' a.Length, and i = a.Length appends. Example: {1, 2, 3} with v = 9 and i = 1 gives {1, 9,
        ' 2, 3}.
        If (a Is Nothing OrElse a.Length <= 0) Then
            Return New T(0) {v}
        Else

            Dim b(0 To a.Length) As T
            Array.Copy(a, 0, b, 0, i)
            Array.Copy(a, i, b, i + 1, a.Length - i)
            b(i) = v
            Return b
        End If
    End Function
    ' Inserisce nuovi valori in un vettore in un determinato punto.
    '  a	-	vettore di elementi di tipo T da ridimensionare
    '  v	-	valori da inserire
    '  i	-	indice del punto di inserimento
    ' La dimensione dell'array viene modificata.
    '  Se a = null, lo spazio allocato è esattamente quello necessario.
    '  Se a <> null, lo spazio allocato è sizeof(a) + v.Count.
    Public Function ArrayInserisci(Of T)(ByVal a As T(), ByVal v As IList(Of T), ByVal i As Integer) As T()
        If (a Is Nothing OrElse a.Length <= 0) Then
            Dim b(0 To v.Count - 1) As T
            v.CopyTo(b, 0)
            Return b
        Else

            Dim b(0 To a.Length + v.Count - 1) As T
            Array.Copy(a, 0, b, 0, i)
            ' The tail from i moves up by v.Count, and v fills the gap, so v(0) lands at index i.
            Array.Copy(a, i, b, i + v.Count, a.Length - i)
            v.CopyTo(b, i)
            Return b
        End If
    End Function
    ' Inserisce n nuovi valori in un vettore a partire da un punto specificato.
    '  a	-	vettore ai tipo T da ridimensionare
    '  i	-	indice del punto di inserimento (a partire dal quale verranno inserite le nuove posizioni)
    '  nv	-	numero di posizioni da aggiungere (i valori inseriti verranno lasciati a default)
    ' La dimensione dell'array viene modificata.
    '  Se a = null, lo spazio allocato è esattamente quello necessario.
    '  Se a <> null, lo spazio allocato è sizeof(a) + nv.
    Public Function ArrayInserisciN(Of T)(ByVal a As T(), ByVal i As Integer, ByVal nv As Integer) As T()
        If (a Is Nothing OrElse a.Length <= 0) Then
            Dim b(0 To nv - 1) As T
            Return b
        Else
            Dim b(0 To a.Length + nv - 1) As T
            ' The nv new slots from i onward keep the default of T.
            Array.Copy(a, 0, b, 0, i)
            Array.Copy(a, i, b, i + nv, a.Length - i)
            Array.Clear(b, i, nv)
            Return b
        End If
    End Function
    ' Inserisce n nuovi valori in un vettore a partire da un punto specificato.
    '  a	-	vettore ei tipo T da ridimensionare
    '  i	-	indice del punto di inserimento (a partire dal quale verranno inserite le nuove posizioni)
    '  nv	-	numero di posizioni da aggiungere
    '  v    -   valore da inserire
    ' La dimensione dell'array viene modificata.
    '  Se a = null, lo spazio allocato è esattamente quello necessario.
    '  Se a <> null, lo spazio allocato è sizeof(a) + nv.
    Public Function ArrayInserisciN(Of T)(ByVal a As T(), ByVal v As T, ByVal i As Integer, ByVal nv As Integer) As T()
        If (a Is Nothing OrElse a.Length <= 0) Then
            Dim c(0 To nv - 1) As T
            For i1 As Integer = 0 To nv - 1
                c(i1) = v
            Next
            Return c
        Else
            Dim b(0 To a.Length + nv - 1) As T
            Array.Copy(a, 0, b, 0, i)
            Array.Copy(a, i, b, i + nv, a.Length - i)
            For j As Integer = i To i + nv - 1
                b(j) = v
            Next
            Return b
        End If
    End Function
#End Region

#Region "ARRAYELIMINA"
    ' Elimina un valore in un vettore in un determinato punto.
    '  ar	-	vettore di elementi di tipo T da ridimensionare
    '  i	-	indice dell'elemento da eliminare
    '	n   -	indice dell'ultimo elemento valido della lista.
    Public Function ArrayElimina(Of T)(ByVal ar As T(), ByVal i As Integer, ByRef n As Integer) As Boolean
        ' n must be at least 1, and i must be a valid index below n.
        If (n <= 0 OrElse i < 0 OrElse i > n - 1) Then Return False
        ' Esempio: siano x1,x2,..,xn gli elementi attuali del vettore
        ' - provare ad eliminare x3 (i = 2,n=5)
        ' - La procedura qui descritta è la seguente: shift degli elementi da sopra verso
        '   sotto fino all'indice da eliminare e scartare l'ultimo elemento(xn), non 
        '   considerandolo valido. Prendendo in esame l'esempio, x3 sarà il primo elemento
        '   da eliminare-> scorro tutti gli elementi da i + 1 a n (quindi x4 e x5) sopra
        '   di uno. Alla fine quindi l'array conterrà: x1,x2,x4,x5.
        Array.Copy(ar, i + 1, ar, i, n - i - 1)
        ' The freed last slot is reset to the default of T so it no longer holds the moved
        ' element.
        ar(n - 1) = Nothing
        n = n - 1
        Return True
    End Function
    ' Elimina un valore in un vettore in un determinato punto.
    '  a	-	vettore di elementi di tipo T da ridimensionare
    '  i	-	indice dell'elemento da eliminare
    ' La dimensione dell'array viene modificata.
    '  Se a = null, viene restituito un vettore vuoto.
    '  Se a <> null, lo spazio allocato è sizeof(a) - 1.
    Public Function ArrayElimina(Of T)(ByVal a As T(), ByVal i As Integer) As T()
        ' A null or one-element array gives an empty array whatever i is. Otherwise i must be a
        ' valid index.
        If (a Is Nothing OrElse a.Length <= 1) Then Return New T() {}

        Dim b(0 To a.Length - 2) As T
        Array.Copy(a, 0, b, 0, i)
        Array.Copy(a, i + 1, b, i, a.Length - i - 1)

        Return b
    End Function
    ' Elimina n valori in un vettore in un determinato punto.
    '  ar	-	vettore di elementi di tipo T da ridimensionare
    '  i	-	indice a partire dal quale eliminare gli elementi
    '  nv	-	numero di elementi da eliminare
    '	n   -	numero di elementi validi del vettore
    Public Function ArrayEliminaN(Of T)(ByVal ar As T(), ByVal i As Integer, ByVal nv As Integer, ByRef n As Integer) As Boolean
        ' nv must not exceed n, and the block i to i + nv - 1 must lie within the valid elements.
        ' Example: n = 6, nv = 2, i = 1 moves elements 3..5 to 1..3, clears slots 4 and 5 and
        ' leaves n = 4.
        If (n <= nv - 1 OrElse i < 0 OrElse i > n - nv) Then Return False
        ' Gli elementi successivi ai nv eliminati vengono spostati indietro di nv posizioni,
        ' le ultime nv posizioni valide vengono riportate al valore di default.
        Array.Copy(ar, i + nv, ar, i, n - i - nv)
        For j As Integer = n - nv To n - 1
            ar(j) = Nothing
        Next
        n = n - nv
        Return True
    End Function
    ' Elimina n valori in un vettore in un determinato punto.
    '  a	-	vettore di elementi di tipo T da ridimensionare
    '  i	-	indice a partire dal quale eliminare gli elementi
    '  nv	-	numero di elementi da eliminare
    ' La dimensione dell'array viene modificata.
    '  Se a = null, viene restituito un vettore vuoto.
    '  Se a <> null, lo spazio allocato è sizeof(a) - nv.
    Public Function ArrayEliminaN(Of T)(ByVal a As T(), ByVal i As Integer, ByVal nv As Integer) As T()
        ' When nv is at least the length, the result is empty regardless of i.
        If (a Is Nothing OrElse a.Length <= nv) Then Return New T() {}
        Dim b(0 To a.Length - nv - 1) As T
        Array.Copy(a, 0, b, 0, i)
        Array.Copy(a, i + nv, b, i, a.Length - i - nv)
        Return b
    End Function
#End Region

#Region "ARRAY2"
    ' Inserisce un valore nella colonna j della riga i di un array 2d.
    '  ar	-	vettore ei tipo T da ridimensionare
    '  v	-	valore da inserire
    '	<true> Il valore viene inserito nella riga i alla posizione j.
    '	<false> Lo spazio allocato è costante e fisso e il valore valore di ritorno è <b>falso</b> e il valore
    '	non viene inserito
    Public Function Array2InserisciJ(Of T)(ByVal ar As T(,), ByVal v As T, ByVal i As Integer, ByVal j As Integer, ByVal nj() As Integer) As Boolean
        ' nj(i) is the count of valid cells in row i. The row needs a free column, and j may go up
        ' to nj(i), which appends. Cells are shifted right starting from the end, so none is
        ' overwritten before it has moved.
        If (nj(i) >= ar.GetLength(1) OrElse j < 0 OrElse j > nj(i)) Then Return False
        Dim k As Integer
        For k = nj(i) To j + 1 Step -1
            ar(i, k) = ar(i, k - 1)
        Next k
        ar(i, j) = v
        nj(i) += 1
        Return True
    End Function
    ' Elimina l'elemento della colonna j nella riga i di un array 2d.
    '  ar	-	vettore ei tipo T da ridimensionare
    '	nj   -	vettore del numero di elementi validi di ciascuna riga
    Public Function Array2EliminaJ(Of T)(ByVal ar As T(,), ByVal i As Integer, ByVal j As Integer, ByVal nj() As Integer) As Boolean
        ' Shifting left from j closes the gap, and the freed last cell is reset to the default of
        ' T.
        If (nj(i) <= 0 OrElse j < 0 OrElse j > nj(i) - 1) Then Return False
        For k As Integer = j To nj(i) - 2
            ar(i, k) = ar(i, k + 1)
        Next k
        ar(i, nj(i) - 1) = Nothing
        nj(i) -= 1
        Return True
    End Function
#Region "ARRAY2INSERISCI"
    ' Inserisce la i-esima riga in un array 2d, incrementandone lo spazio utilizzato NI.
    '  ar	-	vettore ei tipo T da ridimensionare
    '	ni  -	numero di righe valide
    '	<true>La i-esima riga viene inserita in un <b>punto qualsiasi</b> 
    '	di un array bidimensionale. 
    '	<false> Lo spazio allocato è costante e fisso e il valore valore di ritorno è <b>falso</b> e il valore
    '	non viene inserito
    Public Function Array2InserisciI(Of T)(ByVal ar As T(,), ByVal i As Integer, ByRef ni As Integer, ByVal nj() As Integer) As Boolean
        ' ni is the count of valid rows, and i may equal ni, which appends an empty row. Rows move
        ' down from the end, each copying only its first nj cells together with its count. Cells
        ' past nj(k) carry no meaning.
        If (ni >= ar.GetLength(0) OrElse i < 0 OrElse i > ni) Then Return False

        For k As Integer = ni To i + 1 Step -1
            For l As Integer = 0 To nj(k - 1) - 1
                ar(k, l) = ar(k - 1, l)
            Next l
            nj(k) = nj(k - 1)
        Next k
        ' The inserted row is cleared across its full width and starts with nj(i) = 0.
        For k As Integer = 0 To ar.GetLength(1) - 1
            ar(i, k) = Nothing
        Next k
        nj(i) = 0
        ni += 1
        Return True
    End Function
    ' Elimina la i-esima riga in un array 2d, decrementandone lo spazio utilizzato NI.
    '  ar	-	vettore ei tipo T da ridimensionare
    '	ni  -	numero di righe valide
    Public Function Array2EliminaI(Of T)(ByVal ar As T(,), ByVal i As Integer, ByRef ni As Integer, ByVal nj() As Integer) As Boolean
        ' Rows below i move up one. The last formerly valid row is then cleared and its count set
        ' to 0.
        If (ni <= 0 OrElse i < 0 OrElse i > ni - 1) Then Return False

        For k As Integer = i To ni - 2
            For l As Integer = 0 To nj(k + 1) - 1
                ar(k, l) = ar(k + 1, l)
            Next l
            nj(k) = nj(k + 1)
        Next k
        For k As Integer = 0 To ar.GetLength(1) - 1
            ar(ni - 1, k) = Nothing
        Next k
        nj(ni - 1) = 0
        ni -= 1
        Return True
    End Function
#End Region
#End Region
#End Region

#Region "VETTOR"
    ' Elimina elementi doppi consecutivi in un vettore già ordinato.
    '	v	vettore
    '	n	numero di elementi del vettore, deve essere n>1.
    '	Per un vettore non ancora ordinato, è sufficiente chiamare prima
    '	la procedura VetOrdinaCrescente.
    ' Output:
    '  Indice dell'ultimo elemento valido + 1
    Public Function ArrayEliminaDoppi(Of T As IEquatable(Of T))(ByVal v() As T, ByVal n As Integer) As Integer
        Dim i, j As Integer
        Dim nlast As Integer = n
        ' NOTE:il vettore è visto come una lista di elementi alcuni validi, altri no.
        i = 0
        ' Each duplicate is closed up by shifting the rest of the valid part left, so the first of
        ' each run stays and order is kept. Example: {1, 1, 2, 2, 3} with n = 5 becomes {1, 2, 3,
        ' ...} and returns 3. Slots from the returned count onward are not cleared.
        Do While (i <= n - 2)
            ' Non possiamo superare l'ultimo elemento valido dell'array
            If (i > nlast - 2) Then Exit Do

            ' i stays put after a removal, so a run of three or more equal values is reduced to
            ' one.
            If (v(i).Equals(v(i + 1)) AndAlso i < nlast - 1) Then
                For j = i To nlast - 2
                    v(j) = v(j + 1)
                Next j
                nlast -= 1
            Else
                i += 1   ' Il ciclo while non elimina nessun elemento
            End If
        Loop

        Return nlast
    End Function
    ' Elimina elementi < di un determinato elemento
    '	v	vettore
    '	n	numero di elementi del vettore, deve essere n>1.
    ' Output:
    '  Indice dell'ultimo elemento valido + 1
    Public Function ArrayEliminaMinori(Of T As IComparable(Of T))(ByVal v() As T, ByVal n As Integer, ByVal min As T) As Integer
        Dim i, j As Integer
        Dim nlast As Integer = n
        ' NOTE:il vettore è visto come una lista di elementi alcuni validi, altri no.
        i = 0
        ' Elements below min are removed by shifting the rest of the valid part left. Order is
        ' kept, and slots past the returned count are not cleared. Example: {5, 1, 7} with min = 3
        ' returns 2 and starts {5, 7}.
        Do While (i < nlast)
            ' Non possiamo superare l'ultimo elemento valido dell'array
            If (v(i).CompareTo(min) < 0) Then
                For j = i To nlast - 2
                    v(j) = v(j + 1)
                Next j
                nlast -= 1
            Else
                i += 1   ' Il ciclo while non elimina nessun elemento
            End If
        Loop

        Return nlast
    End Function
    ' Elimina elementi > di un determinato elemento
    '	v	vettore
    '	n	numero di elementi del vettore, deve essere n>1.
    ' Output:
    '  Indice dell'ultimo elemento valido + 1
    Public Function ArrayEliminaMaggiori(Of T As IComparable(Of T))(ByVal v() As T, ByVal n As Integer, ByVal max As T) As Integer
        Dim i, j As Integer
        Dim nlast As Integer = n
        ' NOTE:il vettore è visto come una lista di elementi alcuni validi, altri no.
        i = 0
        ' As above, but the elements greater than max are the ones removed.
        Do While (i < nlast)
            ' Non possiamo superare l'ultimo elemento valido dell'array
            If (v(i).CompareTo(max) > 0) Then
                For j = i To nlast - 2
                    v(j) = v(j + 1)
                Next j
                nlast -= 1
            Else
                i += 1   ' Il ciclo while non elimina nessun elemento
            End If
        Loop

        Return nlast
    End Function
#End Region

#Region "ARRAY2TOSTRING"
    ' Restituisce una stringa con gli elementi di un array 2d (righe da i a n-1, colonne da j a m-1).
    Public Function Array2ToString(Of T)(ByVal a As T(,), ByVal i As Integer, ByVal j As Integer, ByVal n As Integer, ByVal m As Integer) As String
        Return Array2ToString(Of T)(a, i, j, n, m, ", ", Environment.NewLine)
    End Function
    ' Restituisce una stringa con gli elementi di un array 2d.
    '  sepele	-	separatore tra gli elementi di una riga
    '  seprig	-	separatore tra le righe
    Public Function Array2ToString(Of T)(ByVal a As T(,), ByVal i As Integer, ByVal j As Integer, ByVal n As Integer, ByVal m As Integer, _
                                         ByVal sepele As String, ByVal seprig As String) As String
        ' n and m are exclusive end indices, not counts: rows run from i to n - 1 and columns from
        ' j to m - 1. When n <= i or m <= j nothing is appended and the result is empty.
        ' Separators go only between items.
        If (n <= 0 OrElse m <= 0) Then Return String.Empty
        Dim sb As New StringBuilder()
        For r As Integer = i To n - 1
            If (r > i) Then sb.Append(seprig)
            For c As Integer = j To m - 1
                If (c > j) Then sb.Append(sepele)
                sb.Append(a(r, c).ToString())
            Next c
        Next r
        Return sb.ToString()
    End Function
    ' Restituisce una stringa con gli elementi di un array 2d formattati.
    Public Function Array2ToString(Of T)(ByVal a As T(,), ByVal i As Integer, ByVal j As Integer, ByVal n As Integer, ByVal m As Integer, _
                                         ByVal format As String, ByVal sepele As String, ByVal seprig As String) As String
        If (n <= 0 OrElse m <= 0) Then Return String.Empty
        Dim sb As New StringBuilder()
        For r As Integer = i To n - 1
            If (r > i) Then sb.Append(seprig)
            For c As Integer = j To m - 1
                If (c > j) Then sb.Append(sepele)
                ' format is a composite format string that uses placeholder {0}, for example
                ' "{0:F2}".
                sb.AppendFormat(format, a(r, c))
            Next c
        Next r
        Return sb.ToString()
    End Function
    ' Restituisce una stringa con gli elementi di un array 2d formattati.
    Public Function Array2ToString(Of T)(ByVal a As T(,), ByVal i As Integer, ByVal j As Integer, ByVal n As Integer, ByVal m As Integer, _
                                         ByVal format As String, ByVal formatProvider As IFormatProvider) As String
        Return Array2ToString(Of T)(a, i, j, n, m, format, formatProvider, ", ", Environment.NewLine)
    End Function
    ' Restituisce una stringa con gli elementi di un array 2d formattati.
    Public Function Array2ToString(Of T)(ByVal a As T(,), ByVal i As Integer, ByVal j As Integer, ByVal n As Integer, ByVal m As Integer, _
                                         ByVal format As String, ByVal formatProvider As IFormatProvider, _
                                         ByVal sepele As String, ByVal seprig As String) As String
        If (n <= 0 OrElse m <= 0) Then Return String.Empty
        Dim sb As New StringBuilder()
        For r As Integer = i To n - 1
            If (r > i) Then sb.Append(seprig)
            For c As Integer = j To m - 1
                If (c > j) Then sb.Append(sepele)
                ' format uses placeholder {0}, and formatProvider controls culture-specific output
                ' such as the decimal separator.
                sb.AppendFormat(formatProvider, format, a(r, c))
            Next c
        Next r
        Return sb.ToString()
    End Function
#End Region

#Region "VETORDINA"
    ' Ordina in modo crescente i primi n elementi di una lista (heap sort).
    Public Sub VetOrdinaCrescente(Of T)(ByVal v As IList(Of T), ByVal n As Integer, ByVal cmp As Comparison(Of T))
        ' Heap sort on 1-based indices: l, ir, i and j count from 1, and every access subtracts 1.
        ' The first phase (l > 1) builds a max-heap by sifting down from node n \ 2. For n = 10, l
        ' starts at 6, so the first node sifted is 5, the last one with a child. Elements with
        ' equal keys may end up in any order.
        If (n < 2) Then Return
        Dim i, ir, j As Integer
        Dim l As Integer = n \ 2 + 1
        ir = n
        Do
            Dim rv As T
            If (l > 1) Then
                l -= 1
                rv = v(l - 1)
            Else
                ' Second phase: the heap top v(0) is the largest of the first ir elements. It is
                ' parked at v(ir - 1) and the heap shrinks by one. When a single element is left
                ' it is written back to v(0) and the sort ends.
                rv = v(ir - 1)
                v(ir - 1) = v(0)
                ir -= 1
                If (ir = 1) Then
                    v(0) = rv
                    Exit Do
                End If
            End If
            i = l
            ' The children of 1-based node i are 2i and 2i + 1. The larger child is chosen, and rv
            ' descends until no child exceeds it. It is then stored in the hole left at i.
            j = l + l
            Do While (j <= ir)
                If (j < ir AndAlso cmp(v(j - 1), v(j)) < 0) Then j += 1
                If (cmp(rv, v(j - 1)) >= 0) Then Exit Do
                v(i - 1) = v(j - 1)
                i = j
                j *= 2
            Loop
            v(i - 1) = rv
        Loop
    End Sub
    ' Ordina in modo crescente i primi n elementi di una lista.
    Public Sub VetOrdinaCrescente(Of T As IComparable(Of T))(ByVal v As IList(Of T), ByVal n As Integer)
        ' Comparer(Of T).Default uses the IComparable(Of T) implementation of T, so the order is
        ' the type's natural one.
        Dim cmp As IComparer(Of T) = Comparer(Of T).Default
        VetOrdinaCrescente(Of T)(v, n, cmp)
    End Sub
    ' Ordina in modo crescente i primi n elementi di una lista (heap sort).
    Public Sub VetOrdinaCrescente(Of T)(ByVal v As IList(Of T), ByVal n As Integer, ByVal cmp As IComparer(Of T))
        If (n < 2) Then Return
        Dim i, ir, j As Integer
        Dim l As Integer = n \ 2 + 1
        ir = n
        Do
            Dim rv As T
            If (l > 1) Then
                l -= 1
                rv = v(l - 1)
            Else
                rv = v(ir - 1)
                v(ir - 1) = v(0)
                ir -= 1
                If (ir = 1) Then
                    v(0) = rv
                    Exit Do
                End If
            End If
            i = l
            j = l + l
            Do While (j <= ir)
                If (j < ir AndAlso cmp.Compare(v(j - 1), v(j)) < 0) Then j += 1
                If (cmp.Compare(rv, v(j - 1)) >= 0) Then Exit Do
                v(i - 1) = v(j - 1)
                i = j
                j *= 2
            Loop
            v(i - 1) = rv
        Loop
    End Sub
    ' Ordina in modo crescente i primi n elementi di v, spostando allo stesso modo gli elementi di w.
    Public Sub VetOrdinaCrescente(Of T As IComparable(Of T), U)(ByVal v As IList(Of T), ByVal w As IList(Of U), ByVal n As Integer)
        Dim cmp As IComparer(Of T) = Comparer(Of T).Default
        VetOrdinaCrescente(Of T, U)(v, w, n, cmp)
    End Sub
    ' Ordina in modo crescente i primi n elementi di v, spostando allo stesso modo gli elementi di w.
    Public Sub VetOrdinaCrescente(Of T, U)(ByVal v As IList(Of T), ByVal w As IList(Of U), ByVal n As Integer, ByVal cmp As IComparer(Of T))
        ' Same heap sort as the single-list overload. Every move in v is repeated at the same
        ' index of w, so v(k) and w(k) stay paired. Only v is compared, and w needs at least n
        ' elements.
        If (n < 2) Then Return
        Dim i, ir, j As Integer
        Dim l As Integer = n \ 2 + 1
        ir = n
        Do
            Dim rv As T
            Dim rw As U
            If (l > 1) Then
                l -= 1
                rv = v(l - 1)
                rw = w(l - 1)
            Else
                rv = v(ir - 1)
                rw = w(ir - 1)
                v(ir - 1) = v(0)
                w(ir - 1) = w(0)
                ir -= 1
                If (ir = 1) Then
                    v(0) = rv
                    w(0) = rw
                    Exit Do
                End If
            End If
            i = l
            j = l + l
            Do While (j <= ir)
                If (j < ir AndAlso cmp.Compare(v(j - 1), v(j)) < 0) Then j += 1
                If (cmp.Compare(rv, v(j - 1)) >= 0) Then Exit Do
                v(i - 1) = v(j - 1)
                w(i - 1) = w(j - 1)
                i = j
                j *= 2
            Loop
            v(i - 1) = rv
            w(i - 1) = rw
        Loop
    End Sub
    ' Ordina in modo decrescente i primi n elementi di una lista (heap sort).
    Public Sub VetOrdinaDecrescente(Of T)(ByVal v As IList(Of T), ByVal n As Integer, ByVal cmp As Comparison(Of T))
        ' Mirror of the ascending heap sort with every comparison reversed. It builds a min-heap,
        ' so the smallest elements are parked at the end and the list ends up descending.
        If (n < 2) Then Return
        Dim i, ir, j As Integer
        Dim l As Integer = n \ 2 + 1
        ir = n
        Do
            Dim rv As T
            If (l > 1) Then
                l -= 1
                rv = v(l - 1)
            Else
                rv = v(ir - 1)
                v(ir - 1) = v(0)
                ir -= 1
                If (ir = 1) Then
                    v(0) = rv
                    Exit Do
                End If
            End If
            i = l
            j = l + l
            Do While (j <= ir)
                If (j < ir AndAlso cmp(v(j - 1), v(j)) > 0) Then j += 1
                If (cmp(rv, v(j - 1)) <= 0) Then Exit Do
                v(i - 1) = v(j - 1)
                i = j
                j *= 2
            Loop
            v(i - 1) = rv
        Loop
    End Sub
    ' Ordina in modo decrescente i primi n elementi di una lista.
    Public Sub VetOrdinaDecrescente(Of T As IComparable(Of T))(ByVal v As IList(Of T), ByVal n As Integer)
        Dim cmp As IComparer(Of T) = Comparer(Of T).Default
        VetOrdinaDecrescente(Of T)(v, n, cmp)
    End Sub
    ' Ordina in modo decrescente i primi n elementi di una lista (heap sort).
    Public Sub VetOrdinaDecrescente(Of T)(ByVal v As IList(Of T), ByVal n As Integer, ByVal cmp As IComparer(Of T))
        If (n < 2) Then Return
        Dim i, ir, j As Integer
        Dim l As Integer = n \ 2 + 1
        ir = n
        Do
            Dim rv As T
            If (l > 1) Then
                l -= 1
                rv = v(l - 1)
            Else
                rv = v(ir - 1)
                v(ir - 1) = v(0)
                ir -= 1
                If (ir = 1) Then
                    v(0) = rv
                    Exit Do
                End If
            End If
            i = l
            j = l + l
            Do While (j <= ir)
                If (j < ir AndAlso cmp.Compare(v(j - 1), v(j)) > 0) Then j += 1
                If (cmp.Compare(rv, v(j - 1)) <= 0) Then Exit Do
                v(i - 1) = v(j - 1)
                i = j
                j *= 2
            Loop
            v(i - 1) = rv
        Loop
    End Sub
    ' Ordina in modo decrescente i primi n elementi di v, spostando allo stesso modo gli elementi di w.
    Public Sub VetOrdinaDecrescente(Of T As IComparable(Of T))(ByVal v As IList(Of T), ByVal w As IList(Of T), ByVal n As Integer)
        Dim cmp As IComparer(Of T) = Comparer(Of T).Default
        VetOrdinaDecrescente(Of T)(v, w, n, cmp)
    End Sub
    ' Ordina in modo decrescente i primi n elementi di v, spostando allo stesso modo gli elementi di w.
    Public Sub VetOrdinaDecrescente(Of T)(ByVal v As IList(Of T), ByVal w As IList(Of T), ByVal n As Integer, ByVal cmp As IComparer(Of T))
        If (n < 2) Then Return
        Dim i, ir, j As Integer
        Dim l As Integer = n \ 2 + 1
        ir = n
        Do
            Dim rv, rw As T
            If (l > 1) Then
                l -= 1
                rv = v(l - 1)
                rw = w(l - 1)
            Else
                rv = v(ir - 1)
                rw = w(ir - 1)
                v(ir - 1) = v(0)
                w(ir - 1) = w(0)
                ir -= 1
                If (ir = 1) Then
                    v(0) = rv
                    w(0) = rw
                    Exit Do
                End If
            End If
            i = l
            j = l + l
            Do While (j <= ir)
                If (j < ir AndAlso cmp.Compare(v(j - 1), v(j)) > 0) Then j += 1
                If (cmp.Compare(rv, v(j - 1)) <= 0) Then Exit Do
                v(i - 1) = v(j - 1)
                w(i - 1) = w(j - 1)
                i = j
                j *= 2
            Loop
            v(i - 1) = rv
            w(i - 1) = rw
        Loop
    End Sub
#End Region

#Region "VETCERCA"
    ' Restituisce gli indici degli elementi per cui il predicato vale val.
    Public Function VetCercaPredicato(Of T)(ByVal l As IList(Of T), ByVal pred As Predicate(Of T), ByVal val As Boolean) As Integer()
        ' For an empty list the range is 0 to -1, so no index is checked and an empty array is
        ' returned.
        Return VetCercaPredicato(Of T)(l, pred, val, 0, l.Count - 1)
    End Function
    ' Restituisce gli indici (tra imin e imax) degli elementi per cui il predicato vale val.
    Public Function VetCercaPredicato(Of T)(ByVal l As IList(Of T), ByVal pred As Predicate(Of T), ByVal val As Boolean, _
                                            ByVal imin As Integer, ByVal imax As Integer) As Integer()
        Dim lista As New List(Of Integer)()
        For k As Integer = imin To imax
            ' imin and imax are both inclusive and must be valid indices.
            If (pred(l(k)) = val) Then lista.Add(k)
        Next k
        Return lista.ToArray()
    End Function
    ' Restituisce gli indici degli elementi uguali a val.
    Public Function VetCercaUgualiA(Of T As IEquatable(Of T))(ByVal l As IList(Of T), ByVal val As T) As Integer()
        Return VetCercaUgualiA(Of T)(l, val, 0, l.Count - 1)
    End Function
    ' Restituisce gli indici (tra imin e imax) degli elementi uguali a val.
    Public Function VetCercaUgualiA(Of T As IEquatable(Of T))(ByVal l As IList(Of T), ByVal val As T, ByVal imin As Integer, ByVal imax As Integer) As Integer()
        Dim lista As New List(Of Integer)()
        For k As Integer = imin To imax
            If (l(k).Equals(val)) Then lista.Add(k)
        Next k
        Return lista.ToArray()
    End Function

    ' Restituisce l'indice dell'elemento minore (-1 se non trovato).
    Public Function VetCercaMinore(Of T As IComparable(Of T))(ByVal ar As IList(Of T)) As Integer
        Return VetCercaMinore(Of T)(ar, 0, ar.Count - 1)
    End Function
    Public Function VetCercaMinore(Of T As IComparable(Of T))(ByVal ar As IList(Of T), ByVal imin As Integer, ByVal imax As Integer) As Integer
        ' Ties keep the earlier index, because only a strictly smaller element replaces the
        ' current one.
        If (imin > imax) Then Return -1
        If (imin = imax) Then Return imin
        Dim ris As Integer = imin
        For k As Integer = imin + 1 To imax
            Dim c As Integer = ar(ris).CompareTo(ar(k))
            If (c > 0) Then ris = k
        Next k
        Return ris
    End Function
    ' Restituisce l'indice dell'elemento minore tra quelli che soddisfano il predicato (-1 se non trovato).
    Public Function VetCercaMinore(Of T As IComparable(Of T))(ByVal ar As IList(Of T), ByVal pred As Predicate(Of T)) As Integer
        Return VetCercaMinore(Of T)(ar, 0, ar.Count - 1, pred)
    End Function
    Public Function VetCercaMinore(Of T As IComparable(Of T))(ByVal ar As IList(Of T), ByVal imin As Integer, ByVal imax As Integer, _
                                                              ByVal pred As Predicate(Of T)) As Integer
        If (imin > imax) Then Return -1
        Dim ris As Integer
        ' The first element that satisfies pred seeds the search, so elements that fail pred never
        ' take part in a comparison. If none satisfies it, the result is -1.
        Dim iprimo As Integer = -1
        For k As Integer = imin To imax
            If (pred(ar(k))) Then
                iprimo = k
                Exit For
            End If
        Next k
        If (iprimo < 0) Then Return -1
        ris = iprimo
        For k As Integer = iprimo + 1 To imax
            If (pred(ar(k))) Then
                Dim c As Integer = ar(ris).CompareTo(ar(k))
                If (c > 0) Then ris = k
            End If
        Next k
        Return ris
    End Function
    ' Restituisce l'indice dell'elemento minore secondo il comparatore (-1 se non trovato).
    Public Function VetCercaMinore(Of T)(ByVal ar As IList(Of T), ByVal cmp As IComparer(Of T)) As Integer
        Return VetCercaMinore(Of T)(ar, 0, ar.Count - 1, cmp)
    End Function
    Public Function VetCercaMinore(Of T)(ByVal ar As IList(Of T), ByVal imin As Integer, ByVal imax As Integer, ByVal cmp As IComparer(Of T)) As Integer
        If (imin > imax) Then Return -1
        If (imin = imax) Then Return imin
        Dim ris As Integer = imin
        For k As Integer = imin + 1 To imax
            Dim c As Integer = cmp.Compare(ar(ris), ar(k))
            If (c > 0) Then ris = k
        Next k
        Return ris
    End Function
    Public Function VetCercaMinore(Of T)(ByVal ar As IList(Of T), ByVal cmp As IComparer(Of T), ByVal pred As Predicate(Of T)) As Integer
        Return VetCercaMinore(Of T)(ar, 0, ar.Count - 1, cmp, pred)
    End Function
    Public Function VetCercaMinore(Of T)(ByVal ar As IList(Of T), ByVal imin As Integer, ByVal imax As Integer, _
                                         ByVal cmp As IComparer(Of T), ByVal pred As Predicate(Of T)) As Integer
        If (imin > imax) Then Return -1
        Dim ris As Integer
        Dim iprimo As Integer = -1
        For k As Integer = imin To imax
            If (pred(ar(k))) Then
                iprimo = k
                Exit For
            End If
        Next k
        If (iprimo < 0) Then Return -1
        ris = iprimo
        For k As Integer = iprimo + 1 To imax
            If (pred(ar(k))) Then
                Dim c As Integer = cmp.Compare(ar(ris), ar(k))
                If (c > 0) Then ris = k
            End If
        Next k
        Return ris
    End Function

    ' Restituisce l'indice dell'elemento maggiore (-1 se non trovato).
    Public Function VetCercaMaggiore(Of T As IComparable(Of T))(ByVal ar As IList(Of T)) As Integer
        Return VetCercaMaggiore(Of T)(ar, 0, ar.Count - 1)
    End Function
    Public Function VetCercaMaggiore(Of T As IComparable(Of T))(ByVal ar As IList(Of T), ByVal imin As Integer, ByVal imax As Integer) As Integer
        If (imin > imax) Then Return -1
        If (imin = imax) Then Return imin
        Dim ris As Integer = imin
        For k As Integer = imin + 1 To imax
            Dim c As Integer = ar(ris).CompareTo(ar(k))
            ' Ties keep the earlier index, because only a strictly greater element replaces the
            ' current one.
            If (c < 0) Then ris = k
        Next k
        Return ris
    End Function
    ' Restituisce l'indice dell'elemento maggiore tra quelli che soddisfano il predicato (-1 se non trovato).
    Public Function VetCercaMaggiore(Of T As IComparable(Of T))(ByVal ar As IList(Of T), ByVal pred As Predicate(Of T)) As Integer
        Return VetCercaMaggiore(Of T)(ar, 0, ar.Count - 1, pred)
    End Function
    Public Function VetCercaMaggiore(Of T As IComparable(Of T))(ByVal ar As IList(Of T), ByVal imin As Integer, ByVal imax As Integer, _
                                                                ByVal pred As Predicate(Of T)) As Integer
        If (imin > imax) Then Return -1
        Dim ris As Integer
        Dim iprimo As Integer = -1
        For k As Integer = imin To imax
            If (pred(ar(k))) Then
                iprimo = k
                Exit For
            End If
        Next k
        If (iprimo < 0) Then Return -1
        ris = iprimo
        For k As Integer = iprimo + 1 To imax
            If (pred(ar(k))) Then
                Dim c As Integer = ar(ris).CompareTo(ar(k))
                If (c < 0) Then ris = k
            End If
        Next k
        Return ris
    End Function
    ' Restituisce l'indice dell'elemento maggiore secondo il comparatore (-1 se non trovato).
    Public Function VetCercaMaggiore(Of T)(ByVal ar As IList(Of T), ByVal cmp As IComparer(Of T)) As Integer
        Return VetCercaMaggiore(Of T)(ar, 0, ar.Count - 1, cmp)
    End Function
    Public Function VetCercaMaggiore(Of T)(ByVal ar As IList(Of T), ByVal imin As Integer, ByVal imax As Integer, ByVal cmp As IComparer(Of T)) As Integer
        If (imin > imax) Then Return -1
        If (imin = imax) Then Return imin
        Dim ris As Integer = imin
        For k As Integer = imin + 1 To imax
            Dim c As Integer = cmp.Compare(ar(ris), ar(k))
            If (c < 0) Then ris = k
        Next k
        Return ris
    End Function
    Public Function VetCercaMaggiore(Of T)(ByVal ar As IList(Of T), ByVal cmp As IComparer(Of T), ByVal pred As Predicate(Of T)) As Integer
        Return VetCercaMaggiore(Of T)(ar, 0, ar.Count - 1, cmp, pred)
    End Function
    Public Function VetCercaMaggiore(Of T)(ByVal ar As IList(Of T), ByVal imin As Integer, ByVal imax As Integer, _
                                           ByVal cmp As IComparer(Of T), ByVal pred As Predicate(Of T)) As Integer
        If (imin > imax) Then Return -1
        Dim ris As Integer
        Dim iprimo As Integer = -1
        For k As Integer = imin To imax
            If (pred(ar(k))) Then
                iprimo = k
                Exit For
            End If
        Next k
        If (iprimo < 0) Then Return -1
        ris = iprimo
        For k As Integer = iprimo + 1 To imax
            If (pred(ar(k))) Then
                Dim c As Integer = cmp.Compare(ar(ris), ar(k))
                If (c < 0) Then ris = k
            End If
        Next k
        Return ris
    End Function

    ' Ricerca binaria in una lista ordinata in modo crescente.
    ' Output:
    '  indice dell'elemento trovato, oppure il complemento del punto di inserimento
    Public Function VetRicercaBinaria(Of T As IComparable(Of T))(ByVal ar As IList(Of T), ByVal v As T) As Integer
        ' For an empty list this passes imin = 0 and imax = -1, so the result is -1, meaning
        ' insertion at index 0.
        Return VetRicercaBinaria(Of T)(ar, 0, ar.Count - 1, ar.Count \ 2, v)
    End Function
    '  i	-	indice del primo elemento da confrontare
    Public Function VetRicercaBinaria(Of T As IComparable(Of T))(ByVal ar As IList(Of T), ByVal imin As Integer, ByVal imax As Integer, _
                                                                 ByVal i As Integer, ByVal v As T) As Integer
        ' i is the first index probed and must lie within imin..imax when the range is not empty;
        ' later probes take the midpoint. An empty range (imax < imin) returns Not imin without
        ' reading the list.
        Do While (imin <= imax)
            Dim c As Integer = v.CompareTo(ar(i))
            If (c = 0) Then Return i
            If (c < 0) Then
                imax = i - 1
            Else
                imin = i + 1
            End If
            i = (imin + imax) >> 1
        Loop
        ' Not imin is the bitwise complement of the insertion point, so it is always negative.
        ' Example: in {10, 20, 30}, searching 25 ends with imin = 2 and returns -3; Not -3 gives
        ' back 2.
        Return Not imin
    End Function
    Public Function VetRicercaBinaria(Of T)(ByVal ar As IList(Of T), ByVal imin As Integer, ByVal imax As Integer, _
                                            ByVal i As Integer, ByVal v As T, ByVal cmp As IComparer(Of T)) As Integer
        Do While (imin <= imax)
            Dim c As Integer = cmp.Compare(v, ar(i))
            If (c = 0) Then Return i
            If (c < 0) Then
                imax = i - 1
            Else
                imin = i + 1
            End If
            i = (imin + imax) >> 1
        Loop
        Return Not imin
    End Function
    Public Function VetRicercaBinaria(Of T)(ByVal ar As IList(Of T), ByVal imin As Integer, ByVal imax As Integer, _
                                            ByVal i As Integer, ByVal cmp As Util.IFixedComparer(Of T)) As Integer
        Do While (imin <= imax)
            ' The value sought is not passed. Only the one-argument Compare of cmp decides whether
            ' the search moves left or right.
            Dim c As Integer = cmp.Compare(ar(i))
            If (c = 0) Then Return i
            If (c < 0) Then
                imax = i - 1
            Else
                imin = i + 1
            End If
            i = (imin + imax) >> 1
        Loop
        Return Not imin
    End Function
#End Region

#Region "VETELIMINA"
    ' Elimina gli elementi per cui il predicato vale val.
    ' Output:
    '  numero di elementi eliminati
    Public Function VetEliminaPredicato(Of T)(ByVal l As IList(Of T), ByVal pred As Predicate(Of T), ByVal val As Boolean) As Integer
        Dim k As Integer = 0
        Dim nel As Integer = 0
        ' k advances only when nothing is removed, because RemoveAt shifts the next element into
        ' slot k.
        Do While (k < l.Count)
            If (pred(l(k)) = val) Then
                l.RemoveAt(k)
                nel += 1
            Else
                k += 1
            End If
        Loop
        Return nel
    End Function
    ' Elimina gli elementi uguali consecutivi.
    Public Sub VetEliminaUgualiConsecutivi(Of T As IEquatable(Of T))(ByVal l As IList(Of T))
        Dim k As Integer = 0
        Do While (k < l.Count)
            If (k < l.Count - 1) Then
                If (l(k).Equals(l(k + 1))) Then
                    ' The earlier element of an equal pair is removed, so the last of each run
                    ' survives. With a custom equality test, this decides which of the equal
                    ' elements is kept.
                    l.RemoveAt(k)
                    Continue Do
                End If
            End If
            k += 1
        Loop
    End Sub
    Public Sub VetEliminaUgualiConsecutivi(Of T)(ByVal l As IList(Of T), ByVal equ As IEqualityComparer(Of T))
        Dim k As Integer = 0
        Do While (k < l.Count)
            ' As above, the last element of each run of equal values is the one kept.
            If (k < l.Count - 1 AndAlso equ.Equals(l(k), l(k + 1))) Then
                l.RemoveAt(k)
            Else
                k += 1
            End If
        Loop
    End Sub
    Public Sub VetEliminaUgualiConsecutivi(Of T)(ByVal l As IList(Of T), ByVal equ As Func(Of T, T, Boolean))
        Dim k As Integer = 0
        Do While (k < l.Count)
            If (k < l.Count - 1 AndAlso equ(l(k), l(k + 1))) Then
                l.RemoveAt(k)
            Else
                k += 1
            End If
        Loop
    End Sub
    ' Elimina gli elementi uguali a val.
    Public Sub VetEliminaUgualiA(Of T As IEquatable(Of T))(ByVal l As IList(Of T), ByVal val As T)
        Dim k As Integer = 0
        Do While (k < l.Count)
            If (l(k).Equals(val)) Then
                l.RemoveAt(k)
            Else
                k += 1
            End If
        Loop
    End Sub
    ' Elimina gli elementi minori di val.
    Public Sub VetEliminaMinoriDi(Of T As IComparable(Of T))(ByVal l As IList(Of T), ByVal val As T)
        Dim k As Integer = 0
        Do While (k < l.Count)
            If (l(k).CompareTo(val) < 0) Then
                l.RemoveAt(k)
            Else
                k += 1
            End If
        Loop
    End Sub
    ' Elimina gli elementi maggiori di val.
    Public Sub VetEliminaMaggioriDi(Of T As IComparable(Of T))(ByVal l As IList(Of T), ByVal val As T)
        Dim k As Integer = 0
        Do While (k < l.Count)
            If (l(k).CompareTo(val) > 0) Then
                l.RemoveAt(k)
            Else
                k += 1
            End If
        Loop
    End Sub
    ' Elimina gli elementi doppi consecutivi.
    ' Output:
    '  numero di elementi eliminati
    Public Function VetEliminaDoppi(Of T As IEquatable(Of T))(ByVal v As IList(Of T)) As Integer
        Return VetEliminaDoppi(Of T)(v, 0, v.Count)
    End Function
    '  i0	-	indice del primo elemento da esaminare
    '  nele	-	numero di elementi da esaminare
    Public Function VetEliminaDoppi(Of T As IEquatable(Of T))(ByVal v As IList(Of T), ByVal i0 As Integer, ByVal nele As Integer) As Integer
        Dim k As Integer
        Dim nel As Integer = 0
        k = i0
        ' Each removal decreases nele, so the window shrinks with the list and elements past i0 +
        ' nele are never compared. The later element of a pair is removed, so the first of each
        ' run stays. Example: {5, 5, 5, 7} with i0 = 0 and nele = 4 returns 2 and leaves {5, 7}.
        Do While (k < i0 + nele - 1)
            If (v(k).Equals(v(k + 1))) Then
                v.RemoveAt(k + 1)
                nel += 1
                nele -= 1
            Else
                k += 1
            End If
        Loop
        Return nel
    End Function
    ' Elimina gli elementi minori di vmin.
    ' Output:
    '  numero di elementi eliminati
    Public Function VetEliminaMinori(Of T As IComparable(Of T))(ByVal v As IList(Of T), ByVal i0 As Integer, ByVal nele As Integer, ByVal vmin As T) As Integer
        Dim k As Integer
        Dim nel As Integer = 0
        k = i0
        ' nele follows the window as it shrinks, and elements past i0 + nele are left alone.
        Do While (k < i0 + nele)
            If (v(k).CompareTo(vmin) < 0) Then
                v.RemoveAt(k)
                nel += 1
                nele -= 1
            Else
                k += 1
            End If
        Loop
        Return nel
    End Function
    ' Elimina gli elementi maggiori di vmax.
    ' Output:
    '  numero di elementi eliminati
    Public Function VetEliminaMaggiori(Of T As IComparable(Of T))(ByVal v As IList(Of T), ByVal i0 As Integer, ByVal nele As Integer, ByVal vmax As T) As Integer
        Dim k As Integer
        Dim nel As Integer = 0
        k = i0
        Do While (k < i0 + nele)
            If (v(k).CompareTo(vmax) > 0) Then
                v.RemoveAt(k)
                nel += 1
                nele -= 1
            Else
                k += 1
            End If
        Loop
        Return nel
    End Function
#End Region

#Region "VETINSERISCI"
    ' Inserisce val alla posizione i, spostando in avanti gli elementi successivi.
    '  n	-	numero di elementi validi della lista (viene incrementato)
    Public Sub VetInserisci(Of T)(ByVal v As IList(Of T), ByRef n As Integer, ByVal i As Integer, ByVal val As T)
        ' v must already hold an element at index n, because the list is not grown. Elements from
        ' i to n - 1 move up one slot, and i may equal n to append.
        For k As Integer = n To i + 1 Step -1
            v(k) = v(k - 1)
        Next k
        v(i) = val
        n += 1
    End Sub
    ' Inserisce v in una lista ordinata (crescente o decrescente) mantenendone l'ordinamento.
    '  perdoppi	-	se vero, inserisce v anche se già presente
    Public Sub VetInserisci(Of T As IComparable(Of T))(ByVal l As IList(Of T), ByVal v As T, ByVal perdoppi As Boolean)
        Dim pos As Integer
        ' A list whose first element is greater than its last is taken as descending and searched
        ' with Util.ReverseComparer. Lists with 0 or 1 elements, or with equal ends, use the
        ' natural order.
        If (l.Count > 1 AndAlso l(0).CompareTo(l(l.Count - 1)) > 0) Then
            pos = VetRicercaBinaria(Of T)(l, 0, l.Count - 1, 0, v, New Util.ReverseComparer(Of T)())
        Else
            pos = VetRicercaBinaria(Of T)(l, 0, l.Count - 1, 0, v)
        End If
        ' On a match, the duplicate goes in at the found index, ahead of the equal element, and
        ' only when perdoppi is true. Otherwise the complemented result is the slot that keeps the
        ' order.
        If (pos >= 0) Then
            If (perdoppi) Then l.Insert(pos, v)
        Else
            pos = Not pos
            l.Insert(pos, v)
        End If
    End Sub
    ' Cerca v in una lista ordinata (crescente o decrescente).
    ' Output:
    '  indice dell'elemento trovato, -1 se non trovato
    Public Function VetTrova(Of T As IComparable(Of T))(ByVal l As IList(Of T), ByVal v As T) As Integer
        Dim pos As Integer
        If (l.Count > 1 AndAlso l(0).CompareTo(l(l.Count - 1)) > 0) Then
            pos = VetRicercaBinaria(Of T)(l, 0, l.Count - 1, 0, v, New Util.ReverseComparer(Of T)())
        Else
            pos = VetRicercaBinaria(Of T)(l, 0, l.Count - 1, 0, v)
        End If
        If (pos >= 0) Then Return pos
        Return -1
    End Function
    ' Cerca l'intervallo di elementi consecutivi di una lista ordinata che contiene v.
    '  i0, i1	-	indici degli estremi dell'intervallo (-1 se non trovato)
    Public Function VetTrovaIntervallo(Of T As IComparable(Of T))(ByVal l As IList(Of T), ByVal v As T, ByRef i0 As Integer, ByRef i1 As Integer) As Boolean
        Dim pos As Integer = -1
        If (l.Count > 1 AndAlso l(0).CompareTo(l(l.Count - 1)) > 0) Then
            pos = VetRicercaBinaria(Of T)(l, 0, l.Count - 1, 0, v, New Util.ReverseComparer(Of T)())
        Else
            pos = VetRicercaBinaria(Of T)(l, 0, l.Count - 1, 0, v)
        End If
        If (pos >= 0) Then
            i0 = pos
            i1 = pos
            Return True
        End If
        pos = Not pos
        ' An insertion point past the end means v lies beyond the last element, so no bracketing
        ' pair exists.
        If (pos >= l.Count) Then
            i0 = -1
            i1 = -1
            Return False
        End If
        ' v is bracketed when it lies strictly between two neighbours, in either direction of
        ' ordering. Example: in {1, 5, 9}, searching 3 gives insertion point 1 and the pair (0,
        ' 1).
        If (pos - 1 >= 0) Then
            If (l(pos - 1).CompareTo(v) < 0 AndAlso v.CompareTo(l(pos)) < 0) OrElse _
               (l(pos - 1).CompareTo(v) > 0 AndAlso v.CompareTo(l(pos)) > 0) Then
                i0 = pos - 1
                i1 = pos
                Return True
            End If
        End If
        ' Second candidate pair: the element at the insertion point and the one after it.
        If (pos + 1 < l.Count) Then
            If (l(pos).CompareTo(v) < 0 AndAlso v.CompareTo(l(pos + 1)) < 0) OrElse _
               (l(pos).CompareTo(v) > 0 AndAlso v.CompareTo(l(pos + 1)) > 0) Then
                i0 = pos
                i1 = pos + 1
                Return True
            End If
        End If
        i0 = -1
        i1 = -1
        Return False
    End Function
#End Region

#Region "VETTRASLA"
    ' Ruota di una posizione nele elementi a partire da ind0.
    '  sx	-	se vero ruota verso sinistra, altrimenti verso destra
    Public Sub VetTraslaElementi(Of T)(ByVal l As IList(Of T), ByVal ind0 As Integer, ByVal nele As Integer, ByVal sx As Boolean)
        ' With zero or one element, any rotation leaves the range as it is.
        If (nele <= 1) Then Return
        ' A left rotation moves the first element to the end, so {a, b, c} becomes {b, c, a}. A
        ' right rotation moves the last element to the front.
        If (sx) Then
            Dim primo As T = l(ind0)
            For k As Integer = ind0 To ind0 + nele - 2
                l(k) = l(k + 1)
            Next k
            l(ind0 + nele - 1) = primo
        Else
            Dim ultimo As T = l(ind0 + nele - 1)
            For k As Integer = ind0 + nele - 1 To ind0 + 1 Step -1
                l(k) = l(k - 1)
            Next k
            l(ind0) = ultimo
        End If
    End Sub
    ' Ruota di npos posizioni nele elementi a partire da ind0.
    '  npos	-	se positivo ruota verso destra, se negativo verso sinistra
    Public Sub VetTraslaElementi(Of T)(ByVal l As IList(Of T), ByVal ind0 As Integer, ByVal nele As Integer, ByVal npos As Integer)
        If (nele > 1) Then
            ' A rotation by a multiple of nele returns every element to its place, so nothing is
            ' done. Example: with nele = 5, npos = 7 acts as a right rotation by 2 and npos = -7
            ' as a left rotation by 2.
            If (Math.Abs(npos) Mod nele = 0) Then Return
            ' When nele * |npos| is at most 100, the one-step rotation is repeated npos Mod nele
            ' times. Larger cases use a buffer of npos Mod nele elements and move each element
            ' only once.
            If (nele * Math.Abs(npos) <= 100) Then
                If (npos > 0) Then
                    Dim nrot As Integer = npos Mod nele
                    For k As Integer = 0 To nrot - 1
                        VetTraslaElementi(Of T)(l, ind0, nele, False)
                    Next k
                Else
                    Dim nrot As Integer = (0 - npos) Mod nele
                    For k As Integer = 0 To nrot - 1
                        VetTraslaElementi(Of T)(l, ind0, nele, True)
                    Next k
                End If
            ElseIf (npos > 0) Then
                ' Right rotation by npos: the last npos elements are saved, the others move up by
                ' npos, and the saved ones fill the front. Example: nele = 5, npos = 2 turns {a,
                ' b, c, d, e} into {d, e, a, b, c}.
                npos = npos Mod nele
                Dim tmp(0 To npos - 1) As T
                For k As Integer = 0 To npos - 1
                    tmp(k) = l(ind0 + nele - npos + k)
                Next k
                ' The loop runs downward so each source slot is read before it is overwritten.
                For k As Integer = nele - 1 To npos Step -1
                    l(ind0 + k) = l(ind0 - npos + k)
                Next k
                For k As Integer = 0 To npos - 1
                    l(ind0 + k) = tmp(k)
                Next k
            Else
                ' Left rotation: the first npos elements are saved, the others move down, and the
                ' saved ones go to the end. Example: nele = 5, npos = -2 turns {a, b, c, d, e}
                ' into {c, d, e, a, b}.
                npos = (0 - npos) Mod nele
                Dim tmp(0 To npos - 1) As T
                For k As Integer = 0 To npos - 1
                    tmp(k) = l(ind0 + k)
                Next k
                For k As Integer = 0 To nele - npos - 1
                    l(ind0 + k) = l(ind0 + npos + k)
                Next k
                For k As Integer = 0 To npos - 1
                    l(ind0 + nele - npos + k) = tmp(k)
                Next k
            End If
        End If
    End Sub
#End Region

#Region "VETDELTAMAX"
    ' Inserisce valori intermedi tra elementi consecutivi la cui differenza supera dmax.
    '  n		-	numero di elementi validi (viene aggiornato)
    '  nmax		-	numero massimo di elementi
    '  conta	-	se vero, si limita a contare gli elementi da inserire
    Public Sub VetDeltaMax(ByVal v As IList(Of Double), ByRef n As Integer, ByVal nmax As Integer, ByVal dmax As Double, Optional ByVal conta As Boolean = False)
        ' dmax = 0 leaves v unchanged; a negative limit is used by its absolute value.
        If (dmax = 0.0) Then Return
        If (dmax < 0.0) Then dmax = -dmax
        Dim delta, rapp As Double
        Dim k, ind, e As Integer
        Dim nini As Integer = n
        Dim nins As Integer
        ind = 0
        ' k counts the original gaps, while ind tracks the left end of the current gap in the
        ' growing list. Inserted values push later elements forward, so the two differ.
        For k = 0 To nini - 2
            delta = v(ind + 1) - v(ind)
            If (Math.Abs(delta) > dmax) Then
                rapp = Math.Abs(delta) / dmax
                ' Number of points to insert so that no step exceeds dmax. Example: delta 10 with
                ' dmax 3 gives a ratio of 3.33 and 3 points. Delta 9 with dmax 3 gives exactly 3,
                ' so only 2 points with steps of 3.
                If (Math.Floor(rapp) = rapp) Then
                    nins = Convert.ToInt32(Math.Floor(rapp)) - 1
                Else
                    nins = Convert.ToInt32(Math.Floor(rapp))
                End If
                If (Not conta) Then
                    ' Equal step across the gap. With v(ind) = 0, delta 10 and 3 points, the
                    ' values inserted are 2.5, 5 and 7.5.
                    rapp = delta / (nins + 1)
                    ' The step is fixed before the cap. When nmax is reached, only the first
                    ' points of the full subdivision are inserted, and the method returns after
                    ' that gap. v must already hold slots up to nmax, because VetInserisci writes
                    ' at index n.
                    If (n + nins > nmax) Then nins = nmax - n
                    For e = 1 To nins
                        VetInserisci(Of Double)(v, n, ind + e, v(ind) + e * rapp)
                    Next e
                    ind += nins
                    If (n >= nmax) Then Return
                Else
                    ' Counting mode leaves v untouched. It only raises n by the points that would
                    ' be inserted, and the nmax cap does not apply.
                    n += nins
                End If
            End If
            ind += 1
        Next k
    End Sub
#End Region

#Region "VETTOSTRING"
    ' Restituisce una stringa con n elementi di una lista a partire dall'indice i.
    Public Function VetToString(Of T)(ByVal l As IList(Of T), ByVal i As Integer, ByVal n As Integer) As String
        Return VetToString(Of T)(l, i, n, ", ")
    End Function
    Public Function VetToString(Of T)(ByVal l As IList(Of T), ByVal i As Integer, ByVal n As Integer, ByVal sep As String) As String
        If (n <= 0) Then Return String.Empty
        Dim sb As New StringBuilder()
        ' n is a count starting at index i, unlike Array2ToString, which takes end indices. The
        ' first item is written without a separator.
        sb.Append(l(i).ToString())
        For k As Integer = i + 1 To i + n - 1
            sb.Append(sep)
            sb.Append(l(k).ToString())
        Next k
        Return sb.ToString()
    End Function
    Public Function VetToString(Of T)(ByVal l As IList(Of T), ByVal i As Integer, ByVal n As Integer, ByVal format As String, ByVal sep As String) As String
        If (n <= 0) Then Return String.Empty
        Dim sb As New StringBuilder()
        sb.AppendFormat(format, l(i))
        For k As Integer = i + 1 To i + n - 1
            sb.Append(sep)
            sb.AppendFormat(format, l(k))
        Next k
        Return sb.ToString()
    End Function
    Public Function VetToString(Of T)(ByVal l As IList(Of T), ByVal i As Integer, ByVal n As Integer, ByVal format As String, _
                                      ByVal formatProvider As IFormatProvider) As String
        Return VetToString(Of T)(l, i, n, format, formatProvider, ", ")
    End Function
    Public Function VetToString(Of T)(ByVal l As IList(Of T), ByVal i As Integer, ByVal n As Integer, ByVal format As String, _
                                      ByVal formatProvider As IFormatProvider, ByVal sep As String) As String
        If (n <= 0) Then Return String.Empty
        Dim sb As New StringBuilder()
        sb.AppendFormat(formatProvider, format, l(i))
        For k As Integer = i + 1 To i + n - 1
            sb.Append(sep)
            sb.AppendFormat(formatProvider, format, l(k))
        Next k
        Return sb.ToString()
    End Function
#End Region

#Region "DICTIONARY"
    ' Restituisce un valore da una tabella hash testato su un tipo chiave e valore
    Public Function DizValore(Of TKey, TValue)(ByVal dict As Hashtable, _
                                               ByVal key As TKey, _
                                               ByVal defaultValue As TValue) As TValue

        ' A stored value that cannot be converted to TValue makes CType throw instead of returning
        ' defaultValue.
        If (dict.ContainsKey(key)) Then
            Return CType(dict(key), TValue)
        End If

        Return defaultValue

    End Function
    ' Restituisce un valore da una tabella hash testato su un tipo chiave e valore
    Public Function DizValore(Of TKey, TValue)(ByVal dict As Dictionary(Of TKey, TValue), _
                                               ByVal key As TKey, _
                                               ByVal defaultValue As TValue) As TValue

        Dim valore As TValue
        ' TryGetValue finds and reads the value in a single lookup.
        If (dict.TryGetValue(key, valore)) Then Return valore
        Return defaultValue

    End Function
#End Region

End Module
