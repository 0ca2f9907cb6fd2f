' Provides two serializable containers for construction geometry: one keeps four separate ordered
' lists of segments, lines, rays and polylines, the other one ordered list of points with a
' nearest-within-distance search. Each class implements the generic list interfaces once per
' element type through private explicit members that forward straight to the matching inner List.
' The public add, remove, clear and count members reach that storage either by casting Me to one
' of those interfaces or by calling the inner list directly, so both paths act on the same list.
' Indices are zero-based and out-of-range indices throw as List does. Clone makes a copy whose
' inner lists are rebuilt from each element's own Clone.
Option Explicit On
Option Strict On

Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' Insieme di Cose (geometriche) per la costruzione di Cose
''' </summary>
<Serializable()> _
Public NotInheritable Class CadCosTrappola

    Implements ICloneable

    Implements IEnumerable(Of G2dSegmento)
    Implements ICollection(Of G2dSegmento)
    Implements IList(Of G2dSegmento)

    Implements IEnumerable(Of G2dRetta)
    Implements ICollection(Of G2dRetta)
    Implements IList(Of G2dRetta)

    Implements IEnumerable(Of G2dRaggio)
    Implements ICollection(Of G2dRaggio)
    Implements IList(Of G2dRaggio)

    Implements IEnumerable(Of G2dPolilinea)
    Implements ICollection(Of G2dPolilinea)
    Implements IList(Of G2dPolilinea)

    ''' <summary>
    ''' Segment storage: the default property, the segment interface members and every public
    ''' segment method read or write this list, so it is the one place segments live.
    ''' </summary>
    Private m_se As List(Of G2dSegmento)
    ''' <summary>
    ''' Line storage, reached by CosRetta, the G2dRetta interface members and the Retta methods.
    ''' </summary>
    Private m_re As List(Of G2dRetta)
    ''' <summary>
    ''' Ray storage, reached by CosRaggio, the G2dRaggio interface members and the Raggio methods.
    ''' </summary>
    Private m_ra As List(Of G2dRaggio)
    ''' <summary>
    ''' Polyline storage, reached by CosPolilinea, the G2dPolilinea interface members and the
    ''' Polilinea methods.
    ''' </summary>
    Private m_pl As List(Of G2dPolilinea)

    ''' <summary>
    ''' The four lists start empty. Apart from this constructor, only Clone creates lists, and it
    ''' does so only on the copy it returns.
    ''' </summary>
    Public Sub New()
        m_se = New List(Of G2dSegmento)
        m_re = New List(Of G2dRetta)
        m_ra = New List(Of G2dRaggio)
        m_pl = New List(Of G2dPolilinea)
    End Sub

    ''' <summary>
    ''' Restituisce il numero di segmenti
    ''' </summary>
    Public ReadOnly Property NumeroSegmenti() As Integer
        Get
            ' Count is implemented four times, once per element type, and each version is private,
            ' so Me must be cast to choose one; this cast lands in Count1, which returns
            ' m_se.Count.
            Return DirectCast(Me, ICollection(Of G2dSegmento)).Count
        End Get
    End Property

    ''' <summary>
    ''' Restituisce il numero di rette
    ''' </summary>
    Public ReadOnly Property NumeroRette() As Integer
        Get
            ' The cast selects the G2dRetta Count, which is Count2 and returns m_re.Count.
            Return DirectCast(Me, ICollection(Of G2dRetta)).Count
        End Get
    End Property

    ''' <summary>
    ''' Restituisce il numero di raggi
    ''' </summary>
    Public ReadOnly Property NumeroRaggi() As Integer
        Get
            ' The cast selects the G2dRaggio Count, which is Count3 and returns m_ra.Count.
            Return DirectCast(Me, ICollection(Of G2dRaggio)).Count
        End Get
    End Property

    ''' <summary>
    ''' Restituisce il numero di polilinee
    ''' </summary>
    Public ReadOnly Property NumeroPolilinee() As Integer
        Get
            ' The cast selects the G2dPolilinea Count, which is Count4 and returns m_pl.Count.
            Return DirectCast(Me, ICollection(Of G2dPolilinea)).Count
        End Get
    End Property

    ''' <summary>
    ''' Segmento, retta, raggio e polilinea di indice i delle rispettive liste
    ''' </summary>
    Default Public ReadOnly Property CosSegmento(ByVal i As Integer) As G2dSegmento
        Get
            ' This is the default property, so trap(i) on an instance returns a segment; i runs
            ' from 0 to NumeroSegmenti-1, and with 3 segments trap(3) throws from List.
            Return m_se(i)
        End Get
    End Property
    ''' <summary>
    ''' Zero-based like the default property; valid i runs from 0 to NumeroRette-1.
    ''' </summary>
    Public ReadOnly Property CosRetta(ByVal i As Integer) As G2dRetta
        Get
            Return m_re(i)
        End Get
    End Property
    ''' <summary>
    ''' Zero-based; valid i runs from 0 to NumeroRaggi-1.
    ''' </summary>
    Public ReadOnly Property CosRaggio(ByVal i As Integer) As G2dRaggio
        Get
            Return m_ra(i)
        End Get
    End Property
    ''' <summary>
    ''' Zero-based; valid i runs from 0 to NumeroPolilinee-1.
    ''' </summary>
    Public ReadOnly Property CosPolilinea(ByVal i As Integer) As G2dPolilinea
        Get
            Return m_pl(i)
        End Get
    End Property

    ''' <summary>
    ''' Svuota
    ''' </summary>
    Public Sub Svuota()
        ' Only the segment clear goes through the interface (Clear1 to m_se); the other three
        ' lines clear their lists directly. The result is four empty lists, and the list objects
        ' themselves are kept.
        DirectCast(Me, ICollection(Of G2dSegmento)).Clear()
        DirectCast(Me.m_re, ICollection(Of G2dRetta)).Clear()
        DirectCast(Me.m_ra, ICollection(Of G2dRaggio)).Clear()
        DirectCast(Me.m_pl, ICollection(Of G2dPolilinea)).Clear()
    End Sub

    ''' <summary>
    ''' Aggiunge un segmento
    ''' </summary>
    ''' <param name="e">segmento da aggiungere</param>
    Public Sub AggiungiCosSegmento(ByVal e As G2dSegmento)
        ' Forwards through Add1 to m_se, so the new segment takes index NumeroSegmenti-1 after the
        ' call; List keeps duplicates, so the same segment can appear twice.
        DirectCast(Me, ICollection(Of G2dSegmento)).Add(e)
    End Sub

    ''' <summary>
    ''' Rimuove l'utlimo elemento
    ''' </summary>
    Public Sub RimuoviCosSegmento()
        ' Count-1 selects the last index: with 4 segments, index 3 is removed. On an empty set the
        ' index is -1 and List.RemoveAt throws.
        DirectCast(Me, IList(Of G2dSegmento)).RemoveAt(DirectCast(Me, ICollection(Of G2dSegmento)).Count - 1)
    End Sub

    ''' <summary>
    ''' Elimina un elemento
    ''' </summary>
    ''' <param name="ind">indice dell'elemento</param>
    Public Shadows Sub EliminaCosSegmento(ByVal ind As Integer)
        ' Later elements shift down by one, so any index held elsewhere goes stale; removing index
        ' 1 from [a,b,c] leaves [a,c], with c now at 1.
        DirectCast(Me, IList(Of G2dSegmento)).RemoveAt(ind)
    End Sub

    ''' <summary>
    ''' Svuota l'insieme di segmenti
    ''' </summary>
    Public Shadows Sub SvuotaCosSegmento()
        ' Same effect as the segment part of Svuota, but lines, rays and polylines are left as
        ' they are.
        DirectCast(Me.m_se, ICollection(Of G2dSegmento)).Clear()
    End Sub

    ''' <summary>
    ''' Aggiunge un retta
    ''' </summary>
    ''' <param name="e">retta da aggiungere</param>
    Public Sub AggiungiCosRetta(ByVal e As G2dRetta)
        ' Casting m_re rather than Me calls List's own Add and bypasses Add1, with the same result
        ' on the same list.
        DirectCast(Me.m_re, ICollection(Of G2dRetta)).Add(e)
    End Sub

    ''' <summary>
    ''' Rimuove l'utlimo elemento
    ''' </summary>
    Public Sub RimuoviCosRetta()
        ' Removes the last line, for example index 2 of 3; an empty line list gives index -1 and
        ' throws.
        DirectCast(Me.m_re, IList(Of G2dRetta)).RemoveAt(m_re.Count - 1)
    End Sub

    ''' <summary>
    ''' Elimina un elemento
    ''' </summary>
    ''' <param name="ind">indice dell'elemento</param>
    Public Shadows Sub EliminaCosRetta(ByVal ind As Integer)
        ' Lines after ind move down one position, so stored line indices above ind shift.
        DirectCast(Me.m_re, IList(Of G2dRetta)).RemoveAt(ind)
    End Sub

    ''' <summary>
    ''' Svuota l'insieme di rette
    ''' </summary>
    Public Shadows Sub SvuotaCosRetta()
        DirectCast(Me.m_re, ICollection(Of G2dRetta)).Clear()
    End Sub

    ''' <summary>
    ''' Aggiunge un raggio
    ''' </summary>
    ''' <param name="e">raggio da aggiungere</param>
    Public Sub AggiungiCosRaggio(ByVal e As G2dRaggio)
        ' Appends to m_ra directly, so the new ray has index NumeroRaggi-1.
        DirectCast(Me.m_ra, ICollection(Of G2dRaggio)).Add(e)
    End Sub

    ''' <summary>
    ''' Rimuove l'utlimo elemento
    ''' </summary>
    Public Sub RimuoviCosRaggio()
        ' Removes the last ray; with no rays the index is -1 and RemoveAt throws.
        DirectCast(Me.m_ra, IList(Of G2dRaggio)).RemoveAt(m_ra.Count - 1)
    End Sub

    ''' <summary>
    ''' Elimina un elemento
    ''' </summary>
    ''' <param name="ind">indice dell'elemento</param>
    Public Shadows Sub EliminaCosRaggio(ByVal ind As Integer)
        DirectCast(Me.m_ra, IList(Of G2dRaggio)).RemoveAt(ind)
    End Sub

    ''' <summary>
    ''' Svuota l'insieme di raggi
    ''' </summary>
    Public Shadows Sub SvuotaCosRaggio()
        ' Clears only the rays; the other three lists keep their contents.
        DirectCast(Me.m_ra, ICollection(Of G2dRaggio)).Clear()
    End Sub

    ''' <summary>
    ''' Aggiunge una polilinea
    ''' </summary>
    ''' <param name="e">polilinea da aggiungere</param>
    Public Sub AggiungiCosPolilinea(ByVal e As G2dPolilinea)
        DirectCast(Me.m_pl, ICollection(Of G2dPolilinea)).Add(e)
    End Sub

    ''' <summary>
    ''' Rimuove l'utlimo elemento
    ''' </summary>
    Public Sub RimuoviCosPolilinea()
        ' Removes the last polyline; an empty polyline list throws on index -1.
        DirectCast(Me.m_pl, IList(Of G2dPolilinea)).RemoveAt(m_pl.Count - 1)
    End Sub

    ''' <summary>
    ''' Elimina un elemento
    ''' </summary>
    ''' <param name="ind">indice dell'elemento</param>
    Public Shadows Sub EliminaCosPolilinea(ByVal ind As Integer)
        ' Polylines after ind move down one position.
        DirectCast(Me.m_pl, IList(Of G2dPolilinea)).RemoveAt(ind)
    End Sub

    ''' <summary>
    ''' Svuota l'insieme di polilinee
    ''' </summary>
    Public Shadows Sub SvuotaCosPolilinea()
        DirectCast(Me.m_pl, ICollection(Of G2dPolilinea)).Clear()
    End Sub

    'Implemantazione di IEnumerable

    Public Shadows Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Nothing
    End Function

    ''' <summary>
    ''' A For Each over the instance cast to IEnumerable(Of G2dSegmento) lands here and walks m_se
    ''' in list order; List's enumerator throws if the list changes during the loop.
    ''' </summary>
    Private Function GetEnumerator1() As System.Collections.Generic.IEnumerator(Of G2dSegmento) Implements System.Collections.Generic.IEnumerable(Of G2dSegmento).GetEnumerator
        Return Me.m_se.GetEnumerator
    End Function

    Private Sub Add1(ByVal item As G2dSegmento) Implements System.Collections.Generic.ICollection(Of G2dSegmento).Add
        Me.m_se.Add(item)
    End Sub

    Private Sub Clear1() Implements System.Collections.Generic.ICollection(Of G2dSegmento).Clear
        Me.m_se.Clear()
    End Sub

    ''' <summary>
    ''' Uses List.Contains, which tests with the default equality comparer of G2dSegmento.
    ''' </summary>
    Private Function Contains1(ByVal item As G2dSegmento) As Boolean Implements System.Collections.Generic.ICollection(Of G2dSegmento).Contains
        Return Me.m_se.Contains(item)
    End Function

    Private Sub CopyTo1(ByVal array() As G2dSegmento, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of G2dSegmento).CopyTo
        Me.m_se.CopyTo(array, arrayIndex)
    End Sub

    Private ReadOnly Property Count1() As Integer Implements System.Collections.Generic.ICollection(Of G2dSegmento).Count
        Get
            Return Me.m_se.Count
        End Get
    End Property

    ''' <summary>
    ''' Returns False, so callers using the interface may add, insert, replace and remove segments.
    ''' </summary>
    Private ReadOnly Property IsReadOnly1() As Boolean Implements System.Collections.Generic.ICollection(Of G2dSegmento).IsReadOnly
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Removes only the first matching segment and returns False if none matches.
    ''' </summary>
    Private Function Remove1(ByVal item As G2dSegmento) As Boolean Implements System.Collections.Generic.ICollection(Of G2dSegmento).Remove
        Return Me.m_se.Remove(item)
    End Function

    Private Function IndexOf1(ByVal item As G2dSegmento) As Integer Implements System.Collections.Generic.IList(Of G2dSegmento).IndexOf
        Return Me.m_se.IndexOf(item)
    End Function

    ''' <summary>
    ''' index may equal the count, which appends at the end; a larger or negative index throws.
    ''' </summary>
    Private Sub Insert1(ByVal index As Integer, ByVal item As G2dSegmento) Implements System.Collections.Generic.IList(Of G2dSegmento).Insert
        Me.m_se.Insert(index, item)
    End Sub

    ''' <summary>
    ''' The setter replaces the element in place and leaves the count unchanged.
    ''' </summary>
    Private Property Item1(ByVal index As Integer) As G2dSegmento Implements System.Collections.Generic.IList(Of G2dSegmento).Item
        Get
            Return Me.m_se.Item(index)
        End Get
        Set(ByVal value As G2dSegmento)
            Me.m_se.Item(index) = value
        End Set
    End Property

    Private Sub RemoveAt1(ByVal index As Integer) Implements System.Collections.Generic.IList(Of G2dSegmento).RemoveAt
        Me.m_se.RemoveAt(index)
    End Sub


    ''' <summary>
    ''' Reached through a cast to IEnumerable(Of G2dRetta); it walks m_re in list order.
    ''' </summary>
    Private Function GetEnumerator2() As System.Collections.Generic.IEnumerator(Of G2dRetta) Implements System.Collections.Generic.IEnumerable(Of G2dRetta).GetEnumerator
        Return Me.m_re.GetEnumerator
    End Function

    ''' <summary>
    ''' Shares the name Add1 with the segment Add; the G2dRetta parameter tells the overloads apart,
    ''' and this one forwards to m_re.
    ''' </summary>
    Private Sub Add1(ByVal item As G2dRetta) Implements System.Collections.Generic.ICollection(Of G2dRetta).Add
        Me.m_re.Add(item)
    End Sub

    Private Sub Clear2() Implements System.Collections.Generic.ICollection(Of G2dRetta).Clear
        Me.m_re.Clear()
    End Sub

    Private Function Contains2(ByVal item As G2dRetta) As Boolean Implements System.Collections.Generic.ICollection(Of G2dRetta).Contains
        Return Me.m_re.Contains(item)
    End Function

    Private Sub CopyTo2(ByVal array() As G2dRetta, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of G2dRetta).CopyTo
        Me.m_re.CopyTo(array, arrayIndex)
    End Sub

    Private ReadOnly Property Count2() As Integer Implements System.Collections.Generic.ICollection(Of G2dRetta).Count
        Get
            Return Me.m_re.Count
        End Get
    End Property

    Private ReadOnly Property IsReadOnly2() As Boolean Implements System.Collections.Generic.ICollection(Of G2dRetta).IsReadOnly
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Removes the first matching line only and returns False when none is found.
    ''' </summary>
    Private Function Remove2(ByVal item As G2dRetta) As Boolean Implements System.Collections.Generic.ICollection(Of G2dRetta).Remove
        Return Me.m_re.Remove(item)
    End Function

    Private Function IndexOf2(ByVal item As G2dRetta) As Integer Implements System.Collections.Generic.IList(Of G2dRetta).IndexOf
        Return Me.m_re.IndexOf(item)
    End Function

    ''' <summary>
    ''' index 0 to NumeroRette is accepted; NumeroRette appends at the end.
    ''' </summary>
    Private Sub Insert2(ByVal index As Integer, ByVal item As G2dRetta) Implements System.Collections.Generic.IList(Of G2dRetta).Insert
        Me.m_re.Insert(index, item)
    End Sub

    Private Property Item2(ByVal index As Integer) As G2dRetta Implements System.Collections.Generic.IList(Of G2dRetta).Item
        Get
            Return Me.m_re.Item(index)
        End Get
        Set(ByVal value As G2dRetta)
            Me.m_re.Item(index) = value
        End Set
    End Property

    Private Sub RemoveAt2(ByVal index As Integer) Implements System.Collections.Generic.IList(Of G2dRetta).RemoveAt
        Me.m_re.RemoveAt(index)
    End Sub

    ''' <summary>
    ''' Reached through a cast to IEnumerable(Of G2dRaggio); it walks m_ra in list order.
    ''' </summary>
    Private Function GetEnumerator3() As System.Collections.Generic.IEnumerator(Of G2dRaggio) Implements System.Collections.Generic.IEnumerable(Of G2dRaggio).GetEnumerator
        Return Me.m_ra.GetEnumerator
    End Function

    Private Sub Add3(ByVal item As G2dRaggio) Implements System.Collections.Generic.ICollection(Of G2dRaggio).Add
        Me.m_ra.Add(item)
    End Sub

    Private Sub Clear3() Implements System.Collections.Generic.ICollection(Of G2dRaggio).Clear
        Me.m_ra.Clear()
    End Sub

    Private Function Contains3(ByVal item As G2dRaggio) As Boolean Implements System.Collections.Generic.ICollection(Of G2dRaggio).Contains
        Return Me.m_ra.Contains(item)
    End Function

    Private Sub CopyTo3(ByVal array() As G2dRaggio, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of G2dRaggio).CopyTo
        Me.m_ra.CopyTo(array, arrayIndex)
    End Sub

    Private ReadOnly Property Count3() As Integer Implements System.Collections.Generic.ICollection(Of G2dRaggio).Count
        Get
            Return Me.m_ra.Count
        End Get
    End Property

    Private ReadOnly Property IsReadOnly3() As Boolean Implements System.Collections.Generic.ICollection(Of G2dRaggio).IsReadOnly
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Removes the first matching ray only and returns False when none is found.
    ''' </summary>
    Private Function Remove3(ByVal item As G2dRaggio) As Boolean Implements System.Collections.Generic.ICollection(Of G2dRaggio).Remove
        Return Me.m_ra.Remove(item)
    End Function

    Private Function IndexOf3(ByVal item As G2dRaggio) As Integer Implements System.Collections.Generic.IList(Of G2dRaggio).IndexOf
        Return Me.m_ra.IndexOf(item)
    End Function

    Private Sub Insert3(ByVal index As Integer, ByVal item As G2dRaggio) Implements System.Collections.Generic.IList(Of G2dRaggio).Insert
        Me.m_ra.Insert(index, item)
    End Sub

    Private Property Item3(ByVal index As Integer) As G2dRaggio Implements System.Collections.Generic.IList(Of G2dRaggio).Item
        Get
            Return Me.m_ra.Item(index)
        End Get
        Set(ByVal value As G2dRaggio)
            Me.m_ra.Item(index) = value
        End Set
    End Property

    Private Sub RemoveAt3(ByVal index As Integer) Implements System.Collections.Generic.IList(Of G2dRaggio).RemoveAt
        Me.m_ra.RemoveAt(index)
    End Sub

    ''' <summary>
    ''' Reached through a cast to IEnumerable(Of G2dPolilinea); it walks m_pl in list order.
    ''' </summary>
    Private Function GetEnumerator4() As System.Collections.Generic.IEnumerator(Of G2dPolilinea) Implements System.Collections.Generic.IEnumerable(Of G2dPolilinea).GetEnumerator
        Return Me.m_pl.GetEnumerator
    End Function

    Private Sub Add4(ByVal item As G2dPolilinea) Implements System.Collections.Generic.ICollection(Of G2dPolilinea).Add
        Me.m_pl.Add(item)
    End Sub

    Private Sub Clear4() Implements System.Collections.Generic.ICollection(Of G2dPolilinea).Clear
        Me.m_pl.Clear()
    End Sub

    Private Function Contains4(ByVal item As G2dPolilinea) As Boolean Implements System.Collections.Generic.ICollection(Of G2dPolilinea).Contains
        Return Me.m_pl.Contains(item)
    End Function

    Private Sub CopyTo4(ByVal array() As G2dPolilinea, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of G2dPolilinea).CopyTo
        Me.m_pl.CopyTo(array, arrayIndex)
    End Sub

    Private ReadOnly Property Count4() As Integer Implements System.Collections.Generic.ICollection(Of G2dPolilinea).Count
        Get
            Return Me.m_pl.Count
        End Get
    End Property

    Private ReadOnly Property IsReadOnly4() As Boolean Implements System.Collections.Generic.ICollection(Of G2dPolilinea).IsReadOnly
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Removes the first matching polyline only and returns False when none is found.
    ''' </summary>
    Private Function Remove4(ByVal item As G2dPolilinea) As Boolean Implements System.Collections.Generic.ICollection(Of G2dPolilinea).Remove
        Return Me.m_pl.Remove(item)
    End Function

    Private Function IndexOf4(ByVal item As G2dPolilinea) As Integer Implements System.Collections.Generic.IList(Of G2dPolilinea).IndexOf
        Return Me.m_pl.IndexOf(item)
    End Function

    Private Sub Insert4(ByVal index As Integer, ByVal item As G2dPolilinea) Implements System.Collections.Generic.IList(Of G2dPolilinea).Insert
        Me.m_pl.Insert(index, item)
    End Sub

    Private Property Item4(ByVal index As Integer) As G2dPolilinea Implements System.Collections.Generic.IList(Of G2dPolilinea).Item
        Get
            Return Me.m_pl.Item(index)
        End Get
        Set(ByVal value As G2dPolilinea)
            Me.m_pl.Item(index) = value
        End Set
    End Property

    Private Sub RemoveAt4(ByVal index As Integer) Implements System.Collections.Generic.IList(Of G2dPolilinea).RemoveAt
        Me.m_pl.RemoveAt(index)
    End Sub

    ''' <summary>
    ''' ICloneable entry point; returns the result of the typed Clone as Object.
    ''' </summary>
    Private Function Clone1() As Object Implements System.ICloneable.Clone
        Return Me.Clone
    End Function

    Public Shadows Function Clone() As CadCosTrappola
        'copia superficiale
        Dim copia As CadCosTrappola
        ' MemberwiseClone copies the field references, so at this point the copy still shares all
        ' four lists with the original; the blocks below replace each list before the copy is
        ' returned.
        copia = CType(Me.MemberwiseClone, CadCosTrappola)
        'copie profonde
        'segmenti
        copia.m_se = New List(Of G2dSegmento)(Me.m_se.Count)
        ' Each new list is presized to the source count and filled with each element's own Clone
        ' in source order; 3 segments give a list of capacity 3 holding 3 clones at the same
        ' indices.
        Dim cse As G2dSegmento
        For Each cse In Me.m_se
            copia.m_se.Add(cse.Clone)
        Next
        'rette
        copia.m_re = New List(Of G2dRetta)(Me.m_re.Count)
        ' Lines are copied the same way, through G2dRetta.Clone, into the fresh m_re.
        Dim cre As G2dRetta
        For Each cre In Me.m_re
            copia.m_re.Add(cre.Clone)
        Next
        'raggi
        copia.m_ra = New List(Of G2dRaggio)(Me.m_ra.Count)
        ' Rays are copied through G2dRaggio.Clone into the fresh m_ra.
        Dim cra As G2dRaggio
        For Each cra In Me.m_ra
            copia.m_ra.Add(cra.Clone)
        Next
        'polilinee
        copia.m_pl = New List(Of G2dPolilinea)(Me.m_pl.Count)
        ' Polylines are copied through G2dPolilinea.Clone into the fresh m_pl.
        Dim cpo As G2dPolilinea
        For Each cpo In Me.m_pl
            copia.m_pl.Add(cpo.Clone)
        Next
        ' Every list has now been replaced, so adding to or removing from the copy leaves the
        ' original's lists unchanged.
        Return copia
    End Function
End Class

''' <summary>
''' Insieme di punti significativi della costruzione
''' </summary>
<Serializable()> _
Public NotInheritable Class CadProTrappola

    Implements ICloneable

    Implements IEnumerable(Of G2dPunto)
    Implements ICollection(Of G2dPunto)
    Implements IList(Of G2dPunto)

    ''' <summary>
    ''' Point storage that all public members and interface members of this class read or write.
    ''' </summary>
    Private m_ptpro As List(Of G2dPunto)

    Public Sub New()
        m_ptpro = New List(Of G2dPunto)
    End Sub

    ''' <summary>
    ''' Restituisce il numero di punti di proiezione
    ''' </summary>
    Public ReadOnly Property NumeroPtPro() As Integer
        Get
            ' The cast reaches the private Count1, which returns m_ptpro.Count.
            Return DirectCast(Me, ICollection(Of G2dPunto)).Count
        End Get
    End Property

    ''' <summary>
    ''' Cerca un PtPro entro una distanza fissata
    ''' </summary>
    ''' <param name="pr">punto di riferimento</param>
    ''' <param name="dmax">distanza massima</param>
    ''' <remarks>restituisce -1 se il punto non è nella trappola</remarks>
    Public Function PtProCerca(ByVal pr As G2dPunto, ByVal dmax As Double) As Integer
        ' Returns the index of the nearest point strictly inside dmax, or -1. With pr at the
        ' origin, dmax 2 and points at distances 3 and 1, dma2 is 4; the squared values 9 and 1
        ' give 9 rejected and 1 accepted, so that point's index is returned. An empty list or a
        ' dmax of 0 gives -1, and a point exactly at dmax is excluded.
        Dim i, ind As Integer
        Dim dist, maxdist, dma2 As Double
        ind = -1
        ' maxdist holds the best squared distance so far. Starting at +infinity, together with the
        ' ind = -1 test, makes sure the first point in range is always taken.
        maxdist = Double.PositiveInfinity
        ' dmax is squared once so it can be compared with the value from G2d.DistanzaPuntoPunto2,
        ' which this test treats as a squared distance; a negative dmax acts like its absolute
        ' value.
        dma2 = dmax * dmax
        For i = 0 To Me.m_ptpro.Count - 1
            dist = G2d.DistanzaPuntoPunto2(Me.m_ptpro(i), pr)
            If dist < dma2 Then ' punto compreso nella trappola
                ' The strict < keeps the earlier index on a tie: two points both at squared
                ' distance 1 give the lower index.
                If ind = -1 OrElse dist < maxdist Then
                    ind = i
                    maxdist = dist
                End If
            End If
        Next
        Return ind
    End Function

    ''' <summary>
    ''' Svuota
    ''' </summary>
    Public Sub Svuota()
        ' Goes through Clear1 and empties m_ptpro while keeping the list object.
        DirectCast(Me, ICollection(Of G2dPunto)).Clear()
    End Sub

    ''' <summary>
    ''' Aggiunge un punto proiezione
    ''' </summary>
    ''' <param name="e">punto da aggiungere</param>
    Public Sub AggiungiPtPro(ByVal e As G2dPunto)
        ' Forwards through Add1, so the point takes index NumeroPtPro-1, and PtProCerca returns
        ' that index when the point is the nearest one in range.
        DirectCast(Me, ICollection(Of G2dPunto)).Add(e)
    End Sub

    ''' <summary>
    ''' Rimuove l'utlimo elemento
    ''' </summary>
    Public Sub RimuoviPtPro()
        ' Removes the last point; on an empty list the index is -1 and RemoveAt throws.
        DirectCast(Me, IList(Of G2dPunto)).RemoveAt(DirectCast(Me, ICollection(Of G2dPunto)).Count - 1)
    End Sub

    ''' <summary>
    ''' Elimina un elemento
    ''' </summary>
    ''' <param name="ind">indice dell'elemento</param>
    Public Shadows Sub EliminaPtPro(ByVal ind As Integer)
        ' Points after ind move down one position, so indices returned earlier by PtProCerca for
        ' those points no longer match.
        DirectCast(Me, IList(Of G2dPunto)).RemoveAt(ind)
    End Sub

    ''' <summary>
    ''' Svuota l'insieme dei punti proiezione
    ''' </summary>
    Public Shadows Sub SvuotaPtPro()
        ' Same effect as Svuota: both end in Clear1 on m_ptpro.
        DirectCast(Me, ICollection(Of G2dPunto)).Clear()
    End Sub

    'Implemantazione di IEnumerable

    Public Shadows Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Non-generic enumeration also walks m_ptpro, so a For Each over the uncast instance
        ' yields the points as Object.
        Return Me.m_ptpro.GetEnumerator
    End Function

    Private Function GetEnumerator1() As System.Collections.Generic.IEnumerator(Of G2dPunto) Implements System.Collections.Generic.IEnumerable(Of G2dPunto).GetEnumerator
        Return Me.m_ptpro.GetEnumerator
    End Function

    Private Sub Add1(ByVal item As G2dPunto) Implements System.Collections.Generic.ICollection(Of G2dPunto).Add
        Me.m_ptpro.Add(item)
    End Sub

    Private Sub Clear1() Implements System.Collections.Generic.ICollection(Of G2dPunto).Clear
        Me.m_ptpro.Clear()
    End Sub

    ''' <summary>
    ''' Uses List.Contains with the default equality comparer of G2dPunto; it finds exact matches
    ''' only, unlike the distance search in PtProCerca.
    ''' </summary>
    Private Function Contains1(ByVal item As G2dPunto) As Boolean Implements System.Collections.Generic.ICollection(Of G2dPunto).Contains
        Return Me.m_ptpro.Contains(item)
    End Function

    Private Sub CopyTo1(ByVal array() As G2dPunto, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of G2dPunto).CopyTo
        Me.m_ptpro.CopyTo(array, arrayIndex)
    End Sub

    Private ReadOnly Property Count1() As Integer Implements System.Collections.Generic.ICollection(Of G2dPunto).Count
        Get
            Return Me.m_ptpro.Count
        End Get
    End Property

    Private ReadOnly Property IsReadOnly1() As Boolean Implements System.Collections.Generic.ICollection(Of G2dPunto).IsReadOnly
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Removes the first matching point only and returns False when none is found.
    ''' </summary>
    Private Function Remove1(ByVal item As G2dPunto) As Boolean Implements System.Collections.Generic.ICollection(Of G2dPunto).Remove
        Return Me.m_ptpro.Remove(item)
    End Function

    Private Function IndexOf1(ByVal item As G2dPunto) As Integer Implements System.Collections.Generic.IList(Of G2dPunto).IndexOf
        Return Me.m_ptpro.IndexOf(item)
    End Function

    ''' <summary>
    ''' index may range from 0 to NumeroPtPro; NumeroPtPro appends at the end.
    ''' </summary>
    Private Sub Insert1(ByVal index As Integer, ByVal item As G2dPunto) Implements System.Collections.Generic.IList(Of G2dPunto).Insert
        Me.m_ptpro.Insert(index, item)
    End Sub

    Private Property Item1(ByVal index As Integer) As G2dPunto Implements System.Collections.Generic.IList(Of G2dPunto).Item
        Get
            Return Me.m_ptpro.Item(index)
        End Get
        Set(ByVal value As G2dPunto)
            Me.m_ptpro.Item(index) = value
        End Set
    End Property

    Private Sub RemoveAt1(ByVal index As Integer) Implements System.Collections.Generic.IList(Of G2dPunto).RemoveAt
        Me.m_ptpro.RemoveAt(index)
    End Sub

    Private Function Clone1() As Object Implements System.ICloneable.Clone
        Return Me.Clone
    End Function

    Public Shadows Function Clone() As CadProTrappola
        'copia superficiale
        Dim copia As CadProTrappola
        ' The shallow copy still shares m_ptpro with the original until the next line replaces it.
        copia = CType(Me.MemberwiseClone, CadProTrappola)
        'copie profonde
        'punti
        copia.m_ptpro = New List(Of G2dPunto)(Me.m_ptpro.Count)
        ' Fills the new list with each point's Clone in source order, so indices found by
        ' PtProCerca on the original also fit the copy.
        Dim cpu As G2dPunto
        For Each cpu In Me.m_ptpro
            copia.m_ptpro.Add(cpu.Clone)
        Next
        ' The copy owns its own list, so adding or removing points on it does not change the
        ' original.
        Return copia
    End Function
End Class
