Imports MideVan.Dxf

''' <summary>
''' Holds one List per entity type and exposes each one through its own IList(Of T). The class
''' implements the same generic interfaces twelve times, so Count, Clear, GetEnumerator, Item,
''' IsReadOnly and RemoveAt would clash by signature. Each of these is therefore implemented
''' privately under a type-suffixed name. Add, Contains, Remove, CopyTo, IndexOf and Insert can
''' share names because their parameter types differ. Callers reach a given list only by casting to
''' the matching interface, or through the public Aggiungi, Rimuovi, Elimina, Svuota and Numero
''' members.
''' </summary>
Public NotInheritable Class DXFEntities
    Implements IEnumerable(Of DXFEntLine)
    Implements ICollection(Of DXFEntLine)
    Implements IList(Of DXFEntLine)
    Implements IEnumerable(Of DXFEntPoint)
    Implements ICollection(Of DXFEntPoint)
    Implements IList(Of DXFEntPoint)
    Implements IEnumerable(Of DXFEntCircle)
    Implements ICollection(Of DXFEntCircle)
    Implements IList(Of DXFEntCircle)
    Implements IEnumerable(Of DXFEntEllipse)
    Implements ICollection(Of DXFEntEllipse)
    Implements IList(Of DXFEntEllipse)
    Implements IEnumerable(Of DXFEntText)
    Implements ICollection(Of DXFEntText)
    Implements IList(Of DXFEntText)
    Implements IEnumerable(Of DXFEntMText)
    Implements ICollection(Of DXFEntMText)
    Implements IList(Of DXFEntMText)
    Implements IEnumerable(Of DXFEntSolid)
    Implements ICollection(Of DXFEntSolid)
    Implements IList(Of DXFEntSolid)
    Implements IEnumerable(Of DXFEntArc)
    Implements ICollection(Of DXFEntArc)
    Implements IList(Of DXFEntArc)
    Implements IEnumerable(Of DXFEntInsert)
    Implements ICollection(Of DXFEntInsert)
    Implements IList(Of DXFEntInsert)
    Implements IEnumerable(Of DXFEntLWPolyline)
    Implements ICollection(Of DXFEntLWPolyline)
    Implements IList(Of DXFEntLWPolyline)
    Implements IEnumerable(Of DXFEntPolyline)
    Implements ICollection(Of DXFEntPolyline)
    Implements IList(Of DXFEntPolyline)
    Implements IEnumerable(Of DXFEntDimension)
    Implements ICollection(Of DXFEntDimension)
    Implements IList(Of DXFEntDimension)


    ''' <summary>
    ''' Each list keeps its entities in insertion order. Within one type, that order is the order in
    ''' which AssegnaHandle numbers them.
    ''' </summary>
    Private m_entline As New List(Of DXFEntLine)
    ''' <summary>
    ''' Points, like every list here except polylines, get exactly one handle per entry from
    ''' AssegnaHandle, so this list's Count is also the number of handles it draws from sc.
    ''' </summary>
    Private m_entpoint As New List(Of DXFEntPoint)
    ''' <summary>
    ''' Nothing in this class reassigns any of the twelve list fields after their initialisers. Each
    ''' list therefore exists from construction, and the casts and loops below index it without
    ''' checking the list itself for Nothing; only its entries can be Nothing.
    ''' </summary>
    Private m_entcircle As New List(Of DXFEntCircle)
    Private m_entellipse As New List(Of DXFEntEllipse)
    Private m_enttext As New List(Of DXFEntText)
    Private m_entmtext As New List(Of DXFEntMText)
    Private m_entsolid As New List(Of DXFEntSolid)
    Private m_entarc As New List(Of DXFEntArc)
    ''' <summary>
    ''' Inserts are numbered and owned just like plain geometry. AssegnaHandle writes only their
    ''' Handle and OwnerHandle, one handle each, with the model space block record as owner.
    ''' </summary>
    Private m_entinsert As New List(Of DXFEntInsert)
    ''' <summary>
    ''' Unlike m_entpolyline, entries here are treated as single entities: one handle each and no
    ''' vertex walk. Their vertex count, whatever it is, does not affect handle numbering.
    ''' </summary>
    Private m_entlwpolyline As New List(Of DXFEntLWPolyline)
    ''' <summary>
    ''' This is the only list whose entries carry nested handle fields, the Vertex array and
    ''' EndSeqHandle. Both AssegnaHandle and AzzeraHandle read Vertex.Length for every entry, so
    ''' each stored polyline needs that array set.
    ''' </summary>
    Private m_entpolyline As New List(Of DXFEntPolyline)
    ''' <summary>
    ''' This is the last of the twelve lists in every fixed-order walk in this class. Svuota,
    ''' AzzeraHandle and AssegnaHandle all reach it after the polylines.
    ''' </summary>
    Private m_entdimension As New List(Of DXFEntDimension)

    ''' <summary>
    ''' Gives the same value as m_entline.Count. Callers use it as the upper bound for EntLine
    ''' indices and to guard RimuoviEntLine and EliminaEntLine, whose valid range is
    ''' 0..NumeroEntLine-1.
    ''' </summary>
    Public ReadOnly Property NumeroEntLine() As Integer
        Get
            ' Count is reachable only through the interface, because the member that implements it
            ' is private under another name. The cast selects which of the twelve Count
            ' implementations runs.
            Return CType(Me, ICollection(Of DXFEntLine)).Count
        End Get
    End Property
    Public ReadOnly Property NumeroEntPoint() As Integer
        Get
            ' Runs CountEntPoint through the cast. The result is 0 for an empty list and grows by
            ' one for every AggiungiEntPoint call, duplicates and Nothing entries included.
            Return CType(Me, ICollection(Of DXFEntPoint)).Count
        End Get
    End Property
    Public ReadOnly Property NumeroEntCircle() As Integer
        Get
            Return CType(Me, ICollection(Of DXFEntCircle)).Count
        End Get
    End Property
    Public ReadOnly Property NumeroEntEllipse() As Integer
        Get
            Return CType(Me, ICollection(Of DXFEntEllipse)).Count
        End Get
    End Property
    Public ReadOnly Property NumeroEntText() As Integer
        Get
            Return CType(Me, ICollection(Of DXFEntText)).Count
        End Get
    End Property
    Public ReadOnly Property NumeroEntMText() As Integer
        Get
            ' Counts only entries added to the MText list, through AggiungiEntMText or the
            ' matching interface. Entries added through AggiungiEntText are counted by
            ' NumeroEntText instead.
            Return CType(Me, ICollection(Of DXFEntMText)).Count
        End Get
    End Property
    Public ReadOnly Property NumeroEntSolid() As Integer
        Get
            Return CType(Me, ICollection(Of DXFEntSolid)).Count
        End Get
    End Property
    Public ReadOnly Property NumeroEntArc() As Integer
        Get
            Return CType(Me, ICollection(Of DXFEntArc)).Count
        End Get
    End Property
    Public ReadOnly Property NumeroEntInsert() As Integer
        Get
            ' Each insert counted here takes exactly one handle at the next AssegnaHandle, so this
            ' value is also how many handles the insert loop draws.
            Return CType(Me, ICollection(Of DXFEntInsert)).Count
        End Get
    End Property
    Public ReadOnly Property NumeroEntLWPolyline() As Integer
        Get
            Return CType(Me, ICollection(Of DXFEntLWPolyline)).Count
        End Get
    End Property
    Public ReadOnly Property NumeroEntPolyline() As Integer
        Get
            ' Counts polylines only; their vertices are not list entries. The handles drawn by the
            ' polyline loop equal twice this count plus the total vertex count. Two polylines with
            ' 3 and 0 vertices draw 2*2 + 3 = 7.
            Return CType(Me, ICollection(Of DXFEntPolyline)).Count
        End Get
    End Property
    Public ReadOnly Property NumeroEntDimension() As Integer
        Get
            ' Summing all twelve Numero properties gives the entity count. The total handles
            ' AssegnaHandle draws is that sum plus, for each polyline, its vertex count plus one.
            Return CType(Me, ICollection(Of DXFEntDimension)).Count
        End Get
    End Property

    ' Entita' di indice i di ciascun tipo
    Public ReadOnly Property EntLine(ByVal i As Integer) As DXFEntLine
        Get
            ' i is zero-based, and a value outside 0..NumeroEntLine-1 throws
            ' ArgumentOutOfRangeException from List. This reads the field directly rather than
            ' through the IList cast, with the same result as the ItemEntLine getter.
            Return m_entline(i)
        End Get
    End Property
    Public ReadOnly Property EntPoint(ByVal i As Integer) As DXFEntPoint
        Get
            ' Returns the stored entry as it is, so a Nothing that was added comes back as Nothing
            ' here rather than throwing.
            Return m_entpoint(i)
        End Get
    End Property
    Public ReadOnly Property EntCircle(ByVal i As Integer) As DXFEntCircle
        Get
            Return m_entcircle(i)
        End Get
    End Property
    Public ReadOnly Property EntEllipse(ByVal i As Integer) As DXFEntEllipse
        Get
            Return m_entellipse(i)
        End Get
    End Property
    Public ReadOnly Property EntText(ByVal i As Integer) As DXFEntText
        Get
            Return m_enttext(i)
        End Get
    End Property
    Public ReadOnly Property EntMText(ByVal i As Integer) As DXFEntMText
        Get
            Return m_entmtext(i)
        End Get
    End Property
    Public ReadOnly Property EntSolid(ByVal i As Integer) As DXFEntSolid
        Get
            ' There is no public setter, so replacing a solid at a given index goes only through
            ' the IList(Of DXFEntSolid) Item implementation.
            Return m_entsolid(i)
        End Get
    End Property
    Public ReadOnly Property EntArc(ByVal i As Integer) As DXFEntArc
        Get
            Return m_entarc(i)
        End Get
    End Property
    Public ReadOnly Property EntInsert(ByVal i As Integer) As DXFEntInsert
        Get
            ' An index taken before EliminaEntInsert, or before an Insert at or below it, may now
            ' name a different insert, because both operations shift later entries.
            Return m_entinsert(i)
        End Get
    End Property
    Public ReadOnly Property EntLWPolyline(ByVal i As Integer) As DXFEntLWPolyline
        Get
            Return m_entlwpolyline(i)
        End Get
    End Property
    Public ReadOnly Property EntPolyline(ByVal i As Integer) As DXFEntPolyline
        Get
            ' Arrays are reference types, so the Vertex array reached through the returned
            ' polyline shows the vertex handles written by the last AssegnaHandle or AzzeraHandle.
            Return m_entpolyline(i)
        End Get
    End Property
    Public ReadOnly Property EntDimension(ByVal i As Integer) As DXFEntDimension
        Get
            Return m_entdimension(i)
        End Get
    End Property


    ''' <summary>
    ''' Clears all twelve lists in one call. Removed entities keep whatever Handle and OwnerHandle
    ''' they last had, since no reset happens here.
    ''' </summary>
    Public Sub Svuota()
        ' DxfEntLine here and DXFEntLine elsewhere name the same type, because Visual Basic
        ' identifiers ignore case. Each cast selects the matching private Clear, here
        ' ClearEntLine.
        CType(Me, ICollection(Of DxfEntLine)).Clear()
        CType(Me, ICollection(Of DxfEntPoint)).Clear()
        CType(Me, ICollection(Of DxfEntCircle)).Clear()
        CType(Me, ICollection(Of DxfEntEllipse)).Clear()
        CType(Me, ICollection(Of DxfEntText)).Clear()
        CType(Me, ICollection(Of DxfEntMText)).Clear()
        CType(Me, ICollection(Of DxfEntSolid)).Clear()
        CType(Me, ICollection(Of DxfEntArc)).Clear()
        CType(Me, ICollection(Of DxfEntInsert)).Clear()
        CType(Me, ICollection(Of DxfEntLwPolyline)).Clear()
        CType(Me, ICollection(Of DxfEntPolyline)).Clear()
        ' The order of these twelve calls has no effect on the result, since each Clear touches
        ' only its own list.
        CType(Me, ICollection(Of DxfEntDimension)).Clear()
    End Sub

    ''' <summary>
    ''' The list accepts Nothing, but a Nothing entry makes AssegnaHandle and AzzeraHandle throw.
    ''' Adding the same entity twice stores it twice. Handle assignment then visits it twice, and it
    ''' keeps only the second handle.
    ''' </summary>
    Public Sub AggiungiEntLine(e As DXFEntLine)
        CType(Me, ICollection(Of DxfEntLine)).Add(e)
    End Sub
    ''' <summary>
    ''' Removes the entity at the end of the list, which is the last one added unless Insert was
    ''' used. On an empty list the index is -1 and List.RemoveAt throws ArgumentOutOfRangeException,
    ''' so check NumeroEntLine first.
    ''' </summary>
    Public Sub RimuoviEntLine()
        CType(Me, IList(Of DxfEntLine)).RemoveAt((CType(Me, ICollection(Of DxfEntLine))).Count - 1)
    End Sub
    ''' <summary>
    ''' ind is zero-based and must lie in 0..Count-1, or ArgumentOutOfRangeException is thrown.
    ''' Later entities shift down by one, so any index a caller holds past ind now points to the
    ''' next entity.
    ''' </summary>
    Public Sub EliminaEntLine(ind As Integer)
        CType(Me, IList(Of DxfEntLine)).RemoveAt(ind)
    End Sub
    ''' <summary>
    ''' Clears only the lines; the other eleven lists are untouched.
    ''' </summary>
    Public Sub SvuotaEntLine()
        CType(Me, ICollection(Of DxfEntLine)).Clear()
    End Sub

    Public Sub AggiungiEntPoint(e As DXFEntPoint)
        ' Appends at the end, like every Aggiungi method. The point gets no new handle until
        ' AssegnaHandle runs and keeps whatever Handle it already held until then.
        CType(Me, ICollection(Of DxfEntPoint)).Add(e)
    End Sub
    Public Sub RimuoviEntPoint()
        ' Count is read before RemoveAt runs. With 3 points this removes index 2, and indices 0
        ' and 1 keep naming the same points.
        CType(Me, IList(Of DxfEntPoint)).RemoveAt((CType(Me, ICollection(Of DxfEntPoint))).Count - 1)
    End Sub
    Public Sub EliminaEntPoint(ind As Integer)
        ' This goes through RemoveAtEntPoint, so the 0..Count-1 bound applies and later points
        ' move down one place. With [A, B, C], removing index 0 leaves B at 0.
        CType(Me, IList(Of DxfEntPoint)).RemoveAt(ind)
    End Sub
    Public Sub SvuotaEntPoint()
        CType(Me, ICollection(Of DxfEntPoint)).Clear()
    End Sub

    Public Sub AggiungiEntCircle(e As DXFEntCircle)
        CType(Me, ICollection(Of DxfEntCircle)).Add(e)
    End Sub
    Public Sub RimuoviEntCircle()
        ' On an empty circle list, Count - 1 is -1, so this throws before anything changes. After
        ' a throw the list is exactly as it was.
        CType(Me, IList(Of DxfEntCircle)).RemoveAt((CType(Me, ICollection(Of DxfEntCircle))).Count - 1)
    End Sub
    Public Sub EliminaEntCircle(ind As Integer)
        CType(Me, IList(Of DxfEntCircle)).RemoveAt(ind)
    End Sub
    Public Sub SvuotaEntCircle()
        CType(Me, ICollection(Of DxfEntCircle)).Clear()
    End Sub

    Public Sub AggiungiEntEllipse(e As DXFEntEllipse)
        ' An ellipse added here is numbered after all lines, points and circles in the next
        ' AssegnaHandle, whatever order the calls were made in.
        CType(Me, ICollection(Of DxfEntEllipse)).Add(e)
    End Sub
    Public Sub RimuoviEntEllipse()
        CType(Me, IList(Of DxfEntEllipse)).RemoveAt((CType(Me, ICollection(Of DxfEntEllipse))).Count - 1)
    End Sub
    Public Sub EliminaEntEllipse(ind As Integer)
        CType(Me, IList(Of DxfEntEllipse)).RemoveAt(ind)
    End Sub
    Public Sub SvuotaEntEllipse()
        CType(Me, ICollection(Of DxfEntEllipse)).Clear()
    End Sub

    Public Sub AggiungiEntText(e As DXFEntText)
        ' Texts added here follow the single-handle pattern: one handle and the model space owner
        ' at the next AssegnaHandle.
        CType(Me, ICollection(Of DxfEntText)).Add(e)
    End Sub
    Public Sub RimuoviEntText()
        CType(Me, IList(Of DxfEntText)).RemoveAt((CType(Me, ICollection(Of DxfEntText))).Count - 1)
    End Sub
    Public Sub EliminaEntText(ind As Integer)
        CType(Me, IList(Of DxfEntText)).RemoveAt(ind)
    End Sub
    Public Sub SvuotaEntText()
        CType(Me, ICollection(Of DxfEntText)).Clear()
    End Sub

    Public Sub AggiungiEntMText(e As DXFEntMText)
        CType(Me, ICollection(Of DxfEntMText)).Add(e)
    End Sub
    Public Sub RimuoviEntMText()
        ' The last multiline text is the one at index Count - 1, which is the most recent
        ' AggiungiEntMText unless Insert placed something at the end afterwards.
        CType(Me, IList(Of DxfEntMText)).RemoveAt((CType(Me, ICollection(Of DxfEntMText))).Count - 1)
    End Sub
    Public Sub EliminaEntMText(ind As Integer)
        CType(Me, IList(Of DxfEntMText)).RemoveAt(ind)
    End Sub
    Public Sub SvuotaEntMText()
        CType(Me, ICollection(Of DxfEntMText)).Clear()
    End Sub

    Public Sub AggiungiEntSolid(e As DXFEntSolid)
        ' Solids go in the seventh loop of AssegnaHandle, after multiline texts and before arcs.
        CType(Me, ICollection(Of DxfEntSolid)).Add(e)
    End Sub
    Public Sub RimuoviEntSolid()
        CType(Me, IList(Of DxfEntSolid)).RemoveAt((CType(Me, ICollection(Of DxfEntSolid))).Count - 1)
    End Sub
    Public Sub EliminaEntSolid(ind As Integer)
        CType(Me, IList(Of DxfEntSolid)).RemoveAt(ind)
    End Sub
    Public Sub SvuotaEntSolid()
        CType(Me, ICollection(Of DxfEntSolid)).Clear()
    End Sub

    Public Sub AggiungiEntArc(e As DXFEntArc)
        ' Arcs are kept apart from circles. An arc added here is never counted by NumeroEntCircle
        ' and gets its handle in the arc loop, after solids.
        CType(Me, ICollection(Of DxfEntArc)).Add(e)
    End Sub
    Public Sub RimuoviEntArc()
        CType(Me, IList(Of DxfEntArc)).RemoveAt((CType(Me, ICollection(Of DxfEntArc))).Count - 1)
    End Sub
    Public Sub EliminaEntArc(ind As Integer)
        CType(Me, IList(Of DxfEntArc)).RemoveAt(ind)
    End Sub
    Public Sub SvuotaEntArc()
        CType(Me, ICollection(Of DxfEntArc)).Clear()
    End Sub

    Public Sub AggiungiEntInsert(e As DXFEntInsert)
        ' An insert takes its handle from the insert loop, which runs after arcs and before
        ' lightweight polylines. Its handle value therefore depends on how many lines through arcs
        ' exist, not on when it was added.
        CType(Me, ICollection(Of DxfEntInsert)).Add(e)
    End Sub
    Public Sub RimuoviEntInsert()
        CType(Me, IList(Of DxfEntInsert)).RemoveAt((CType(Me, ICollection(Of DxfEntInsert))).Count - 1)
    End Sub
    Public Sub EliminaEntInsert(ind As Integer)
        CType(Me, IList(Of DxfEntInsert)).RemoveAt(ind)
    End Sub
    Public Sub SvuotaEntInsert()
        CType(Me, ICollection(Of DxfEntInsert)).Clear()
    End Sub

    Public Sub AggiungiEntLWPolyline(e As DXFEntLWPolyline)
        ' A lightweight polyline added here draws one handle, whatever its shape, unlike an entry
        ' added through AggiungiEntPolyline.
        CType(Me, ICollection(Of DxfEntLwPolyline)).Add(e)
    End Sub
    Public Sub RimuoviEntLWPolyline()
        CType(Me, IList(Of DxfEntLwPolyline)).RemoveAt((CType(Me, ICollection(Of DxfEntLwPolyline))).Count - 1)
    End Sub
    Public Sub EliminaEntLWPolyline(ind As Integer)
        CType(Me, IList(Of DxfEntLwPolyline)).RemoveAt(ind)
    End Sub
    Public Sub SvuotaEntLWPolyline()
        CType(Me, ICollection(Of DxfEntLwPolyline)).Clear()
    End Sub

    ''' <summary>
    ''' Vertex must be set before handles are assigned or reset; an empty array is allowed.
    ''' </summary>
    Public Sub AggiungiEntPolyline(e As DXFEntPolyline)
        CType(Me, ICollection(Of DxfEntPolyline)).Add(e)
    End Sub
    Public Sub RimuoviEntPolyline()
        ' Removing the last polyline means the next AssegnaHandle draws that polyline's vertex
        ' count plus two fewer handles before it reaches dimensions. A 3-vertex polyline frees 5.
        CType(Me, IList(Of DxfEntPolyline)).RemoveAt((CType(Me, ICollection(Of DxfEntPolyline))).Count - 1)
    End Sub
    Public Sub EliminaEntPolyline(ind As Integer)
        ' ind follows the same 0..Count-1 rule as the other Elimina methods. The removed
        ' polyline's vertices keep their handles, since nothing here resets them.
        CType(Me, IList(Of DxfEntPolyline)).RemoveAt(ind)
    End Sub
    Public Sub SvuotaEntPolyline()
        CType(Me, ICollection(Of DxfEntPolyline)).Clear()
    End Sub

    Public Sub AggiungiEntDimension(e As DXFEntDimension)
        ' Appending a dimension leaves every other entity's handle unchanged at the next
        ' AssegnaHandle. Dimensions are walked last and the new one goes to the end of its list,
        ' so all earlier ProssimoHandle calls happen in the same order as before.
        CType(Me, ICollection(Of DxfEntDimension)).Add(e)
    End Sub
    Public Sub RimuoviEntDimension()
        CType(Me, IList(Of DxfEntDimension)).RemoveAt((CType(Me, ICollection(Of DxfEntDimension))).Count - 1)
    End Sub
    Public Sub EliminaEntDimension(ind As Integer)
        ' Removing a dimension from the middle changes the handles only of the dimensions after it
        ' at the next AssegnaHandle, because no later loop follows.
        CType(Me, IList(Of DxfEntDimension)).RemoveAt(ind)
    End Sub
    Public Sub SvuotaEntDimension()
        CType(Me, ICollection(Of DxfEntDimension)).Clear()
    End Sub

    ''' <summary>
    ''' Puts back to "0" exactly the fields AssegnaHandle writes, including each vertex and the
    ''' end-of-sequence handle of polylines. A handle field added to AssegnaHandle has to be reset
    ''' here too, so the two methods keep covering the same fields. Nothing entries and a Nothing
    ''' Vertex array throw here just as they do there.
    ''' </summary>
    Friend Sub AzzeraHandle()
        ' Each loop bound is Count - 1, so an empty list gives For j = 0 To -1 and its body does
        ' not run. Handles become the string "0" rather than Nothing, so later reads of Handle get
        ' a non-Nothing string.
        For j = 0 To m_entline.Count - 1
            m_entline(j).Handle = "0"
            m_entline(j).OwnerHandle = "0"
        Next
        For j = 0 To m_entpoint.Count - 1
            m_entpoint(j).Handle = "0"
            m_entpoint(j).OwnerHandle = "0"
        Next
        For j = 0 To m_entcircle.Count - 1
            m_entcircle(j).Handle = "0"
            m_entcircle(j).OwnerHandle = "0"
        Next
        For j = 0 To m_entellipse.Count - 1
            m_entellipse(j).Handle = "0"
            m_entellipse(j).OwnerHandle = "0"
        Next
        For j = 0 To m_enttext.Count - 1
            m_enttext(j).Handle = "0"
            m_enttext(j).OwnerHandle = "0"
        Next
        For j = 0 To m_entmtext.Count - 1
            m_entmtext(j).Handle = "0"
            m_entmtext(j).OwnerHandle = "0"
        Next
        For j = 0 To m_entsolid.Count - 1
            m_entsolid(j).Handle = "0"
            m_entsolid(j).OwnerHandle = "0"
        Next
        For j = 0 To m_entarc.Count - 1
            m_entarc(j).Handle = "0"
            m_entarc(j).OwnerHandle = "0"
        Next
        ' Inserts are reset like every single-handle type. Only the polyline loop below reaches
        ' inside an entity.
        For j = 0 To m_entinsert.Count - 1
            m_entinsert(j).Handle = "0"
            m_entinsert(j).OwnerHandle = "0"
        Next
        For j = 0 To m_entlwpolyline.Count - 1
            m_entlwpolyline(j).Handle = "0"
            m_entlwpolyline(j).OwnerHandle = "0"
        Next
        ' Polyline, vertices and end marker are reset in the same order AssegnaHandle assigns
        ' them. For a reset the order does not change the result.
        For j = 0 To m_entpolyline.Count - 1
            m_entpolyline(j).Handle = "0"
            m_entpolyline(j).OwnerHandle = "0"
            ' An empty Vertex array simply skips this loop; a Vertex of Nothing throws on Length.
            For k = 0 To m_entpolyline(j).Vertex.Length - 1
                ' k runs from 0 to Length-1, so a 4-vertex polyline resets indices 0 through 3 and
                ' both handle fields of each.
                m_entpolyline(j).Vertex(k).Handle = "0"
                m_entpolyline(j).Vertex(k).OwnerHandle = "0"
            Next
            ' EndSeqHandle has no owner field to reset, because AssegnaHandle never sets one.
            m_entpolyline(j).EndSeqHandle = "0"
        Next
        ' Dimensions have no nested parts, so after this loop every field that AssegnaHandle sets
        ' holds "0".
        For j = 0 To m_entdimension.Count - 1
            m_entdimension(j).Handle = "0"
            m_entdimension(j).OwnerHandle = "0"
        Next
    End Sub

    ''' <summary>
    ''' Walks the twelve lists in a fixed order: lines, points, circles, ellipses, texts, multiline
    ''' texts, solids, arcs, inserts, lightweight polylines, polylines, dimensions. It takes one
    ''' handle from sc for every entity, vertex and end marker, so handles follow this type order
    ''' and not the order in which callers added entities. Example: 2 lines, 1 circle and a polyline
    ''' with 2 vertices make 2 + 1 + 4 = 7 calls to ProssimoHandle. Every list entry must be
    ''' non-Nothing, and every polyline must have a non-Nothing Vertex array. Otherwise a
    ''' NullReferenceException stops the walk with only part of the entities renumbered.
    ''' </summary>
    Friend Sub AssegnaHandle(sc As DXFScrittoreDati)
        ' sc is read only inside the loop bodies. With all twelve lists empty, sc is never touched
        ' and no handle is drawn; with any entry present, a Nothing sc throws at the first one.
        For j = 0 To m_entline.Count - 1
            ' "{0:X}" writes the value in uppercase hexadecimal with no prefix or padding, so 255
            ' becomes "FF" and 4096 becomes "1000".
            m_entline(j).Handle = String.Format("{0:X}", sc.ProssimoHandle())
            ' Every top-level entity in this collection, inserts included, gets the model space
            ' block record as owner; the only other owner assigned here is the polyline, for its
            ' vertices.
            m_entline(j).OwnerHandle = String.Format("{0:X}", sc.HandleModelSpaceBlockRecord)
        Next
        ' HandleModelSpaceBlockRecord is read again for every entity rather than once. Each
        ' OwnerHandle formats whatever value sc holds at that moment.
        For j = 0 To m_entpoint.Count - 1
            m_entpoint(j).Handle = String.Format("{0:X}", sc.ProssimoHandle())
            m_entpoint(j).OwnerHandle = String.Format("{0:X}", sc.HandleModelSpaceBlockRecord)
        Next
        For j = 0 To m_entcircle.Count - 1
            m_entcircle(j).Handle = String.Format("{0:X}", sc.ProssimoHandle())
            m_entcircle(j).OwnerHandle = String.Format("{0:X}", sc.HandleModelSpaceBlockRecord)
        Next
        For j = 0 To m_entellipse.Count - 1
            m_entellipse(j).Handle = String.Format("{0:X}", sc.ProssimoHandle())
            m_entellipse(j).OwnerHandle = String.Format("{0:X}", sc.HandleModelSpaceBlockRecord)
        Next
        For j = 0 To m_enttext.Count - 1
            ' If ProssimoHandle returns 26 for a text, its Handle becomes "1A". The uppercase
            ' format gives the same letters in every loop.
            m_enttext(j).Handle = String.Format("{0:X}", sc.ProssimoHandle())
            m_enttext(j).OwnerHandle = String.Format("{0:X}", sc.HandleModelSpaceBlockRecord)
        Next
        For j = 0 To m_entmtext.Count - 1
            m_entmtext(j).Handle = String.Format("{0:X}", sc.ProssimoHandle())
            m_entmtext(j).OwnerHandle = String.Format("{0:X}", sc.HandleModelSpaceBlockRecord)
        Next
        For j = 0 To m_entsolid.Count - 1
            m_entsolid(j).Handle = String.Format("{0:X}", sc.ProssimoHandle())
            m_entsolid(j).OwnerHandle = String.Format("{0:X}", sc.HandleModelSpaceBlockRecord)
        Next
        For j = 0 To m_entarc.Count - 1
            m_entarc(j).Handle = String.Format("{0:X}", sc.ProssimoHandle())
            m_entarc(j).OwnerHandle = String.Format("{0:X}", sc.HandleModelSpaceBlockRecord)
        Next
        For j = 0 To m_entinsert.Count - 1
            ' Inserts get the same owner as lines and points here, and nothing in this loop
            ' touches anything else an insert might refer to.
            m_entinsert(j).Handle = String.Format("{0:X}", sc.ProssimoHandle())
            m_entinsert(j).OwnerHandle = String.Format("{0:X}", sc.HandleModelSpaceBlockRecord)
        Next
        For j = 0 To m_entlwpolyline.Count - 1
            ' A lightweight polyline draws one handle here, whatever its vertex count, so in
            ' numbering it behaves like a line.
            m_entlwpolyline(j).Handle = String.Format("{0:X}", sc.ProssimoHandle())
            m_entlwpolyline(j).OwnerHandle = String.Format("{0:X}", sc.HandleModelSpaceBlockRecord)
        Next
        ' Polylines are the only entities here whose parts get handles of their own, so their
        ' handle count depends on vertex count and not just on list size.
        For j = 0 To m_entpolyline.Count - 1
            ' The polyline draws its handle before any of its vertices. Within one polyline the
            ' handles therefore follow the order: polyline, vertex 0, vertex 1, and so on, then
            ' the end marker.
            m_entpolyline(j).Handle = String.Format("{0:X}", sc.ProssimoHandle())
            m_entpolyline(j).OwnerHandle = String.Format("{0:X}", sc.HandleModelSpaceBlockRecord)
            ' Vertices take their owner from the polyline's own handle, not from the model space
            ' record. The polyline handle therefore has to be set on the line above before this
            ' loop runs. Moved after it, every vertex would copy whatever handle the polyline held
            ' before.
            For k = 0 To m_entpolyline(j).Vertex.Length - 1
                ' With Vertex.Length 0 this loop does not run, and the polyline still takes two
                ' handles: its own and the end marker's.
                m_entpolyline(j).Vertex(k).Handle = String.Format("{0:X}", sc.ProssimoHandle())
                ' The polyline handle is already a hex string, so it is copied as is rather than
                ' formatted again.
                m_entpolyline(j).Vertex(k).OwnerHandle = m_entpolyline(j).Handle
            Next
            ' The end-of-sequence marker takes the next handle after the last vertex. Each
            ' polyline therefore consumes its vertex count plus two handles. A polyline with 3
            ' vertices uses one for itself, three for the vertices and one here, five in all. No
            ' owner handle is set for the marker.
            m_entpolyline(j).EndSeqHandle = String.Format("{0:X}", sc.ProssimoHandle())
        Next
        ' Dimensions are numbered last, after every polyline vertex and end marker, so adding a
        ' vertex anywhere shifts all dimension handles.
        For j = 0 To m_entdimension.Count - 1
            ' Dimensions take the same model space owner as the other top-level entities. This
            ' loop depends on the polyline loop only through how many handles were drawn before
            ' it.
            m_entdimension(j).Handle = String.Format("{0:X}", sc.ProssimoHandle())
            m_entdimension(j).OwnerHandle = String.Format("{0:X}", sc.HandleModelSpaceBlockRecord)
        Next

    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the list's own enumerator. Adding or removing lines during a For Each over this
    ''' interface makes the next step throw InvalidOperationException.
    ''' </summary>
    Private Function GetEnumeratorEntLine() As IEnumerator(Of Dxf.DXFEntLine) Implements IEnumerable(Of Dxf.DXFEntLine).GetEnumerator
        Return m_entline.GetEnumerator
    End Function   
    ''' <summary>
    ''' AggiungiEntLine reaches this through the ICollection cast, and so does any caller holding
    ''' the object as ICollection(Of DXFEntLine) or IList(Of DXFEntLine). Both paths append to
    ''' m_entline.
    ''' </summary>
    Private Sub Add(item As Dxf.DXFEntLine) Implements ICollection(Of Dxf.DXFEntLine).Add
        m_entline.Add(item)
    End Sub    
    ''' <summary>
    ''' Svuota and SvuotaEntLine both reach this. The list holds only references, so clearing drops
    ''' them and leaves each removed line's fields as they were.
    ''' </summary>
    Private Sub ClearEntLine() Implements ICollection(Of Dxf.DXFEntLine).Clear
        m_entline.Clear()
    End Sub    
    ''' <summary>
    ''' List.Contains scans from the start using the element type's Equals. With a Nothing argument
    ''' it returns True only if a Nothing entry was added.
    ''' </summary>
    Private Function Contains(item As Dxf.DXFEntLine) As Boolean Implements ICollection(Of Dxf.DXFEntLine).Contains
        Return m_entline.Contains(item)
    End Function   
    ''' <summary>
    ''' array must have room for Count items starting at arrayIndex, or List.CopyTo throws
    ''' ArgumentException.
    ''' </summary>
    Private Sub CopyTo(array() As Dxf.DXFEntLine, arrayIndex As Integer) Implements ICollection(Of Dxf.DXFEntLine).CopyTo
       ' A Nothing array gives ArgumentNullException and a negative arrayIndex gives
       ' ArgumentOutOfRangeException. With 3 lines and arrayIndex 2, array needs a length of at
       ' least 5.
       m_entline.CopyTo(array, arrayIndex)
    End Sub   
    ''' <summary>
    ''' This member sits behind NumeroEntLine and behind the Count - 1 index that RimuoviEntLine
    ''' removes.
    ''' </summary>
    Private ReadOnly Property CountEntLine() As Integer Implements ICollection(Of Dxf.DXFEntLine).Count
        Get
            Return m_entline.Count
        End Get
    End Property   
    ''' <summary>
    ''' Always False: every list accepts Add, Insert, Remove and Clear.
    ''' </summary>
    Private ReadOnly Property IsReadOnlyEntLine() As Boolean Implements ICollection(Of Dxf.DXFEntLine).IsReadOnly
        Get
            Return False
        End Get
    End Property   
    ''' <summary>
    ''' Removes only the first entry equal to item by the type's Equals. Returns False and changes
    ''' nothing if no entry matches.
    ''' </summary>
    Private Function Remove(item As Dxf.DXFEntLine) As Boolean Implements ICollection(Of Dxf.DXFEntLine).Remove
        Return m_entline.Remove(item)
    End Function   
    ''' <summary>
    ''' Returns the index of the first match, or -1 when none is found. For a line stored twice it
    ''' reports only the earlier position.
    ''' </summary>
    Private Function IndexOf(item As Dxf.DXFEntLine) As Integer Implements IList(Of Dxf.DXFEntLine).IndexOf
        Return m_entline.IndexOf(item)
    End Function   
    ''' <summary>
    ''' index may equal Count, which appends; a negative or larger value throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub Insert(index As Integer, item As Dxf.DXFEntLine) Implements IList(Of Dxf.DXFEntLine).Insert
        m_entline.Insert(index, item)
    End Sub   
    ''' <summary>
    ''' Setting an item replaces it in place, and the new entity keeps its own handles until the
    ''' next AssegnaHandle. index must lie in 0..Count-1 for both get and set.
    ''' </summary>
    Private Property ItemEntLine(index As Integer) As Dxf.DXFEntLine Implements IList(Of Dxf.DXFEntLine).Item
        Get
            Return m_entline.Item(index)
        End Get
        Set(value As Dxf.DXFEntLine)
            m_entline.Item(index) = value
        End Set
    End Property   
    ''' <summary>
    ''' RimuoviEntLine and EliminaEntLine both end here. Removal does not reset handles, so the
    ''' removed line keeps the values from the last AssegnaHandle.
    ''' </summary>
    Private Sub RemoveAtEntLine(index As Integer) Implements IList(Of Dxf.DXFEntLine).RemoveAt
        m_entline.RemoveAt(index)
    End Sub


    ''' <summary>
    ''' From here the same private members repeat for each entity type, each backed only by its own
    ''' list. A change to one group's behaviour has to be made in all twelve.
    ''' </summary>
    Private Function GetEnumeratorEntPoint() As IEnumerator(Of Dxf.DXFEntPoint) Implements IEnumerable(Of Dxf.DXFEntPoint).GetEnumerator
        ' Yields points in list order, which is also the order AssegnaHandle numbers them. Only a
        ' For Each over IEnumerable(Of DXFEntPoint) reaches it.
        Return m_entpoint.GetEnumerator
    End Function    
    Private Sub Add(item As Dxf.DXFEntPoint) Implements ICollection(Of Dxf.DXFEntPoint).Add
        m_entpoint.Add(item)
    End Sub    
    Private Sub ClearEntPoint() Implements ICollection(Of Dxf.DXFEntPoint).Clear
        m_entpoint.Clear()
    End Sub    
    Private Function Contains(item As Dxf.DXFEntPoint) As Boolean Implements ICollection(Of Dxf.DXFEntPoint).Contains
        Return m_entpoint.Contains(item)
    End Function  
    Private Sub CopyTo(array() As Dxf.DXFEntPoint, arrayIndex As Integer) Implements ICollection(Of Dxf.DXFEntPoint).CopyTo
        m_entpoint.CopyTo(array, arrayIndex)
    End Sub   
    Private ReadOnly Property CountEntPoint() As Integer Implements ICollection(Of Dxf.DXFEntPoint).Count
        Get
            Return m_entpoint.Count
        End Get
    End Property   
    Private ReadOnly Property IsReadOnlyEntPoint() As Boolean Implements ICollection(Of Dxf.DXFEntPoint).IsReadOnly
        Get
            Return False
        End Get
    End Property    
    Private Function Remove(item As Dxf.DXFEntPoint) As Boolean Implements ICollection(Of Dxf.DXFEntPoint).Remove
        ' Uses the same first-match rule as the line version. A point removed this way shifts
        ' later points down, just as EliminaEntPoint does.
        Return m_entpoint.Remove(item)
    End Function   
    Private Function IndexOf(item As Dxf.DXFEntPoint) As Integer Implements IList(Of Dxf.DXFEntPoint).IndexOf
        Return m_entpoint.IndexOf(item)
    End Function  
    Private Sub Insert(index As Integer, item As Dxf.DXFEntPoint) Implements IList(Of Dxf.DXFEntPoint).Insert
        ' Inserting at index 0 moves every existing point one place later, and at the next
        ' AssegnaHandle each of those points gets the handle the one before it would have had.
        m_entpoint.Insert(index, item)
    End Sub   
    Private Property ItemEntPoint(index As Integer) As Dxf.DXFEntPoint Implements IList(Of Dxf.DXFEntPoint).Item
        Get
            Return m_entpoint.Item(index)
        End Get
        Set(value As Dxf.DXFEntPoint)
            ' The list accepts Nothing here, but the next AssegnaHandle or AzzeraHandle then
            ' throws when it reaches this index.
            m_entpoint.Item(index)=value
        End Set
    End Property    
    Private Sub RemoveAtEntPoint(index As Integer) Implements IList(Of Dxf.DXFEntPoint).RemoveAt
        m_entpoint.RemoveAt(index)
    End Sub


    Private Function GetEnumeratorEntCircle() As IEnumerator(Of Dxf.DXFEntCircle) Implements IEnumerable(Of Dxf.DXFEntCircle).GetEnumerator
        Return m_entcircle.GetEnumerator
    End Function    
    Private Sub Add(item As Dxf.DXFEntCircle) Implements ICollection(Of Dxf.DXFEntCircle).Add
        ' Same append as AggiungiEntCircle. A circle added through either path sits at index Count
        ' - 1 afterwards.
        m_entcircle.Add(item)
    End Sub    
    Private Sub ClearEntCircle() Implements ICollection(Of Dxf.DXFEntCircle).Clear
        m_entcircle.Clear()
    End Sub    
    Private Function Contains(item As Dxf.DXFEntCircle) As Boolean Implements ICollection(Of Dxf.DXFEntCircle).Contains
        Return m_entcircle.Contains(item)
    End Function   
    Private Sub CopyTo(array() As Dxf.DXFEntCircle, arrayIndex As Integer) Implements ICollection(Of Dxf.DXFEntCircle).CopyTo
        m_entcircle.CopyTo(array, arrayIndex)
    End Sub    
    Private ReadOnly Property CountEntCircle() As Integer Implements ICollection(Of Dxf.DXFEntCircle).Count
        Get
            Return m_entcircle.Count
        End Get
    End Property   
    Private ReadOnly Property IsReadOnlyEntCircle() As Boolean Implements ICollection(Of Dxf.DXFEntCircle).IsReadOnly
        Get
            Return False
        End Get
    End Property    
    Private Function Remove(item As Dxf.DXFEntCircle) As Boolean Implements ICollection(Of Dxf.DXFEntCircle).Remove
        Return m_entcircle.Remove(item)
    End Function   
    Private Function IndexOf(item As Dxf.DXFEntCircle) As Integer Implements IList(Of Dxf.DXFEntCircle).IndexOf
        ' A circle inserted at index 0 is numbered first among circles at the next AssegnaHandle,
        ' even if it was added last.
        Return m_entcircle.IndexOf(item)
    End Function   
    Private Sub Insert(index As Integer, item As Dxf.DXFEntCircle) Implements IList(Of Dxf.DXFEntCircle).Insert
        m_entcircle.Insert(index, item)
    End Sub   
    Private Property ItemEntCircle(index As Integer) As Dxf.DXFEntCircle Implements IList(Of Dxf.DXFEntCircle).Item
        Get
            Return m_entcircle.Item(index)
        End Get
        Set(value As Dxf.DXFEntCircle)
            m_entcircle.Item(index)=value
        End Set
    End Property    
    Private Sub RemoveAtEntCircle(index As Integer) Implements IList(Of Dxf.DXFEntCircle).RemoveAt
        m_entcircle.RemoveAt(index)
    End Sub


    Private Function GetEnumeratorEntEllipse() As IEnumerator(Of Dxf.DXFEntEllipse) Implements IEnumerable(Of Dxf.DXFEntEllipse).GetEnumerator
        Return m_entellipse.GetEnumerator
    End Function   
    Private Sub Add(item As Dxf.DXFEntEllipse) Implements ICollection(Of Dxf.DXFEntEllipse).Add
        m_entellipse.Add(item)
    End Sub    
    Private Sub ClearEntEllipse() Implements ICollection(Of Dxf.DXFEntEllipse).Clear
        m_entellipse.Clear()
    End Sub    
    Private Function Contains(item As Dxf.DXFEntEllipse) As Boolean Implements ICollection(Of Dxf.DXFEntEllipse).Contains
        Return m_entellipse.Contains(item)
    End Function   
    Private Sub CopyTo(array() As Dxf.DXFEntEllipse, arrayIndex As Integer) Implements ICollection(Of Dxf.DXFEntEllipse).CopyTo
        ' The copy holds references to the same ellipses, so changing a copied ellipse's fields
        ' also changes the one in the list.
        m_entellipse.CopyTo(array, arrayIndex)
    End Sub   
    Private ReadOnly Property CountEntEllipse() As Integer Implements ICollection(Of Dxf.DXFEntEllipse).Count
        Get
            Return m_entellipse.Count
        End Get
    End Property    
    Private ReadOnly Property IsReadOnlyEntEllipse() As Boolean Implements ICollection(Of Dxf.DXFEntEllipse).IsReadOnly
        Get
            Return False
        End Get
    End Property  
    Private Function Remove(item As Dxf.DXFEntEllipse) As Boolean Implements ICollection(Of Dxf.DXFEntEllipse).Remove
        Return m_entellipse.Remove(item)
    End Function   
    Private Function IndexOf(item As Dxf.DXFEntEllipse) As Integer Implements IList(Of Dxf.DXFEntEllipse).IndexOf
        Return m_entellipse.IndexOf(item)
    End Function    
    Private Sub Insert(index As Integer, item As Dxf.DXFEntEllipse) Implements IList(Of Dxf.DXFEntEllipse).Insert
        m_entellipse.Insert(index, item)
    End Sub    
    Private Property ItemEntEllipse(index As Integer) As Dxf.DXFEntEllipse Implements IList(Of Dxf.DXFEntEllipse).Item
        Get
            Return m_entellipse.Item(index)
        End Get
        Set(value As Dxf.DXFEntEllipse)
            ' The replaced ellipse leaves the list but keeps its handles. The new one is numbered
            ' at this index at the next AssegnaHandle.
            m_entellipse.Item(index)=value
        End Set
    End Property    
    Private Sub RemoveAtEntEllipse(index As Integer) Implements IList(Of Dxf.DXFEntEllipse).RemoveAt
        m_entellipse.RemoveAt(index)
    End Sub


    Private Function GetEnumeratorEntText() As IEnumerator(Of Dxf.DXFEntText) Implements IEnumerable(Of Dxf.DXFEntText).GetEnumerator
        Return m_enttext.GetEnumerator
    End Function    
    Private Sub Add(item As Dxf.DXFEntText) Implements ICollection(Of Dxf.DXFEntText).Add
        m_enttext.Add(item)
    End Sub    
    Private Sub ClearEntText() Implements ICollection(Of Dxf.DXFEntText).Clear
        m_enttext.Clear()
    End Sub    
    Private Function Contains(item As Dxf.DXFEntText) As Boolean Implements ICollection(Of Dxf.DXFEntText).Contains
        Return m_enttext.Contains(item)
    End Function    
    Private Sub CopyTo(array() As Dxf.DXFEntText, arrayIndex As Integer) Implements ICollection(Of Dxf.DXFEntText).CopyTo
        m_enttext.CopyTo(array, arrayIndex)
    End Sub    
    Private ReadOnly Property CountEntText() As Integer Implements ICollection(Of Dxf.DXFEntText).Count
        Get
            Return m_enttext.Count
        End Get
    End Property    
    Private ReadOnly Property IsReadOnlyEntText() As Boolean Implements ICollection(Of Dxf.DXFEntText).IsReadOnly
        Get
            Return False
        End Get
    End Property    
    Private Function Remove(item As Dxf.DXFEntText) As Boolean Implements ICollection(Of Dxf.DXFEntText).Remove
        ' Removes only from the text list. A multiline text passed through the MText interface is
        ' looked up in m_entmtext instead.
        Return m_enttext.Remove(item)
    End Function    
    Private Function IndexOf(item As Dxf.DXFEntText) As Integer Implements IList(Of Dxf.DXFEntText).IndexOf
        Return m_enttext.IndexOf(item)
    End Function   
    Private Sub Insert(index As Integer, item As Dxf.DXFEntText) Implements IList(Of Dxf.DXFEntText).Insert
        m_enttext.Insert(index, item)
    End Sub    
    Private Property ItemEntText(index As Integer) As Dxf.DXFEntText Implements IList(Of Dxf.DXFEntText).Item
        Get
            Return m_enttext.Item(index)
        End Get
        Set(value As Dxf.DXFEntText)
            m_enttext.Item(index)=value
        End Set
    End Property   
    Private Sub RemoveAtEntText(index As Integer) Implements IList(Of Dxf.DXFEntText).RemoveAt
        m_enttext.RemoveAt(index)
    End Sub


    Private Function GetEnumeratorEntMText() As IEnumerator(Of Dxf.DXFEntMText) Implements IEnumerable(Of Dxf.DXFEntMText).GetEnumerator
        ' Modifying m_entmtext while this enumerator is active, through Aggiungi, Elimina or
        ' Svuota, makes the next MoveNext throw InvalidOperationException.
        Return m_entmtext.GetEnumerator
    End Function   
    Private Sub Add(item As Dxf.DXFEntMText) Implements ICollection(Of Dxf.DXFEntMText).Add
        m_entmtext.Add(item)
    End Sub    
    Private Sub ClearEntMText() Implements ICollection(Of Dxf.DXFEntMText).Clear
        m_entmtext.Clear()
    End Sub    
    Private Function Contains(item As Dxf.DXFEntMText) As Boolean Implements ICollection(Of Dxf.DXFEntMText).Contains
        Return m_entmtext.Contains(item)
    End Function   
    Private Sub CopyTo(array() As Dxf.DXFEntMText, arrayIndex As Integer) Implements ICollection(Of Dxf.DXFEntMText).CopyTo
        m_entmtext.CopyTo(array, arrayIndex)
    End Sub    
    Private ReadOnly Property CountEntMText() As Integer Implements ICollection(Of Dxf.DXFEntMText).Count
        Get
            Return m_entmtext.Count
        End Get
    End Property   
    Private ReadOnly Property IsReadOnlyEntMText() As Boolean Implements ICollection(Of Dxf.DXFEntMText).IsReadOnly
        Get
            Return False
        End Get
    End Property    
    Private Function Remove(item As Dxf.DXFEntMText) As Boolean Implements ICollection(Of Dxf.DXFEntMText).Remove
        Return m_entmtext.Remove(item)
    End Function   
    Private Function IndexOf(item As Dxf.DXFEntMText) As Integer Implements IList(Of Dxf.DXFEntMText).IndexOf
        Return m_entmtext.IndexOf(item)
    End Function  
    Private Sub Insert(index As Integer, item As Dxf.DXFEntMText) Implements IList(Of Dxf.DXFEntMText).Insert
        m_entmtext.Insert(index, item)
    End Sub    
    Private Property ItemEntMText(index As Integer) As Dxf.DXFEntMText Implements IList(Of Dxf.DXFEntMText).Item
        Get
            Return m_entmtext.Item(index)
        End Get
        Set(value As Dxf.DXFEntMText)
            m_entmtext.Item(index)=value
        End Set
    End Property   
    Private Sub RemoveAtEntMText(index As Integer) Implements IList(Of Dxf.DXFEntMText).RemoveAt
        m_entmtext.RemoveAt(index)
    End Sub


    Private Function GetEnumeratorEntSolid() As IEnumerator(Of Dxf.DXFEntSolid) Implements IEnumerable(Of Dxf.DXFEntSolid).GetEnumerator
        Return m_entsolid.GetEnumerator
    End Function    
    Private Sub Add(item As Dxf.DXFEntSolid) Implements ICollection(Of Dxf.DXFEntSolid).Add
        m_entsolid.Add(item)
    End Sub    
    Private Sub ClearEntSolid() Implements ICollection(Of Dxf.DXFEntSolid).Clear
        m_entsolid.Clear()
    End Sub   
    Private Function Contains(item As Dxf.DXFEntSolid) As Boolean Implements ICollection(Of Dxf.DXFEntSolid).Contains
        Return m_entsolid.Contains(item)
    End Function    
    Private Sub CopyTo(array() As Dxf.DXFEntSolid, arrayIndex As Integer) Implements ICollection(Of Dxf.DXFEntSolid).CopyTo
        ' Only the solid list is copied. A full export of all entities needs one CopyTo per
        ' interface.
        m_entsolid.CopyTo(array, arrayIndex)
    End Sub    
    Private ReadOnly Property CountEntSolid() As Integer Implements ICollection(Of Dxf.DXFEntSolid).Count
        Get
            Return m_entsolid.Count
        End Get
    End Property    
    Private ReadOnly Property IsReadOnlyEntSolid() As Boolean Implements ICollection(Of Dxf.DXFEntSolid).IsReadOnly
        Get
            Return False
        End Get
    End Property    
    Private Function Remove(item As Dxf.DXFEntSolid) As Boolean Implements ICollection(Of Dxf.DXFEntSolid).Remove
        Return m_entsolid.Remove(item)
    End Function   
    Private Function IndexOf(item As Dxf.DXFEntSolid) As Integer Implements IList(Of Dxf.DXFEntSolid).IndexOf
        Return m_entsolid.IndexOf(item)
    End Function   
    Private Sub Insert(index As Integer, item As Dxf.DXFEntSolid) Implements IList(Of Dxf.DXFEntSolid).Insert
        m_entsolid.Insert(index, item)
    End Sub   
    Private Property ItemEntSolid(index As Integer) As Dxf.DXFEntSolid Implements IList(Of Dxf.DXFEntSolid).Item
        Get
            Return m_entsolid.Item(index)
        End Get
        Set(value As Dxf.DXFEntSolid)
            m_entsolid.Item(index)=value
        End Set
    End Property    
    Private Sub RemoveAtEntSolid(index As Integer) Implements IList(Of Dxf.DXFEntSolid).RemoveAt
        m_entsolid.RemoveAt(index)
    End Sub

    Private Function GetEnumeratorEntArc() As IEnumerator(Of Dxf.DXFEntArc) Implements IEnumerable(Of Dxf.DXFEntArc).GetEnumerator
        ' Arcs come back in insertion order, matching the order their handles are drawn in
        ' AssegnaHandle.
        Return m_entarc.GetEnumerator
    End Function  
    Private Sub Add(item As Dxf.DXFEntArc) Implements ICollection(Of Dxf.DXFEntArc).Add
        m_entarc.Add(item)
    End Sub    
    Private Sub ClearEntArc() Implements ICollection(Of Dxf.DXFEntArc).Clear
        m_entarc.Clear()
    End Sub   
    Private Function Contains(item As Dxf.DXFEntArc) As Boolean Implements ICollection(Of Dxf.DXFEntArc).Contains
        Return m_entarc.Contains(item)
    End Function    
    Private Sub CopyTo(array() As Dxf.DXFEntArc, arrayIndex As Integer) Implements ICollection(Of Dxf.DXFEntArc).CopyTo
        m_entarc.CopyTo(array, arrayIndex)
    End Sub    
    Private ReadOnly Property CountEntArc() As Integer Implements ICollection(Of Dxf.DXFEntArc).Count
        Get
            Return m_entarc.Count
        End Get
    End Property    
    Private ReadOnly Property IsReadOnlyEntArc() As Boolean Implements ICollection(Of Dxf.DXFEntArc).IsReadOnly
        Get
            Return False
        End Get
    End Property    
    Private Function Remove(item As Dxf.DXFEntArc) As Boolean Implements ICollection(Of Dxf.DXFEntArc).Remove
        Return m_entarc.Remove(item)
    End Function    
    Private Function IndexOf(item As Dxf.DXFEntArc) As Integer Implements IList(Of Dxf.DXFEntArc).IndexOf
        Return m_entarc.IndexOf(item)
    End Function   
    Private Sub Insert(index As Integer, item As Dxf.DXFEntArc) Implements IList(Of Dxf.DXFEntArc).Insert
        m_entarc.Insert(index, item)
    End Sub    
    Private Property ItemEntArc(index As Integer) As Dxf.DXFEntArc Implements IList(Of Dxf.DXFEntArc).Item
        Get
            Return m_entarc.Item(index)
        End Get
        Set(value As Dxf.DXFEntArc)
            m_entarc.Item(index)=value
        End Set
    End Property    
    Private Sub RemoveAtEntArc(index As Integer) Implements IList(Of Dxf.DXFEntArc).RemoveAt
        m_entarc.RemoveAt(index)
    End Sub


    Private Function GetEnumeratorEntInsert() As IEnumerator(Of Dxf.DXFEntInsert) Implements IEnumerable(Of Dxf.DXFEntInsert).GetEnumerator
        Return m_entinsert.GetEnumerator
    End Function    
    Private Sub Add(item As Dxf.DXFEntInsert) Implements ICollection(Of Dxf.DXFEntInsert).Add
        m_entinsert.Add(item)
    End Sub    
    Private Sub ClearEntInsert() Implements ICollection(Of Dxf.DXFEntInsert).Clear
        m_entinsert.Clear()
    End Sub    
    Private Function Contains(item As Dxf.DXFEntInsert) As Boolean Implements ICollection(Of Dxf.DXFEntInsert).Contains
        Return m_entinsert.Contains(item)
    End Function    
    Private Sub CopyTo(array() As Dxf.DXFEntInsert, arrayIndex As Integer) Implements ICollection(Of Dxf.DXFEntInsert).CopyTo
        m_entinsert.CopyTo(array, arrayIndex)
    End Sub    
    Private ReadOnly Property CountEntInsert() As Integer Implements ICollection(Of Dxf.DXFEntInsert).Count
        Get
            Return m_entinsert.Count
        End Get
    End Property   
    Private ReadOnly Property IsReadOnlyEntInsert() As Boolean Implements ICollection(Of Dxf.DXFEntInsert).IsReadOnly
        Get
            Return False
        End Get
    End Property    
    Private Function Remove(item As Dxf.DXFEntInsert) As Boolean Implements ICollection(Of Dxf.DXFEntInsert).Remove
        Return m_entinsert.Remove(item)
    End Function    
    Private Function IndexOf(item As Dxf.DXFEntInsert) As Integer Implements IList(Of Dxf.DXFEntInsert).IndexOf
        Return m_entinsert.IndexOf(item)
    End Function    
    Private Sub Insert(index As Integer, item As Dxf.DXFEntInsert) Implements IList(Of Dxf.DXFEntInsert).Insert
        ' An insert placed at index i takes over the position that decides the i-th insert handle.
        ' Later inserts move one place along the handle sequence.
        m_entinsert.Insert(index, item)
    End Sub    
    Private Property ItemEntInsert(index As Integer) As Dxf.DXFEntInsert Implements IList(Of Dxf.DXFEntInsert).Item
        Get
            Return m_entinsert.Item(index)
        End Get
        Set(value As Dxf.DXFEntInsert)
            m_entinsert.Item(index)=value
        End Set
    End Property   
    Private Sub RemoveAtEntInsert(index As Integer) Implements IList(Of Dxf.DXFEntInsert).RemoveAt
        m_entinsert.RemoveAt(index)
    End Sub


    Private Function GetEnumeratorEntLWPolyline() As IEnumerator(Of Dxf.DXFEntLWPolyline) Implements IEnumerable(Of Dxf.DXFEntLWPolyline).GetEnumerator
        Return m_entlwpolyline.GetEnumerator
    End Function    
    Private Sub Add(item As Dxf.DXFEntLWPolyline) Implements ICollection(Of Dxf.DXFEntLWPolyline).Add
        m_entlwpolyline.Add(item)
    End Sub    
    Private Sub ClearEntLWPolyline() Implements ICollection(Of Dxf.DXFEntLWPolyline).Clear
        ' Clearing lightweight polylines also cuts the handles drawn before polylines and
        ' dimensions by the number removed, one per entry.
        m_entlwpolyline.Clear()
    End Sub   
    Private Function Contains(item As Dxf.DXFEntLWPolyline) As Boolean Implements ICollection(Of Dxf.DXFEntLWPolyline).Contains
        Return m_entlwpolyline.Contains(item)
    End Function    
    Private Sub CopyTo(array() As Dxf.DXFEntLWPolyline, arrayIndex As Integer) Implements ICollection(Of Dxf.DXFEntLWPolyline).CopyTo
        m_entlwpolyline.CopyTo(array, arrayIndex)
    End Sub    
    Private ReadOnly Property CountEntLWPolyline() As Integer Implements ICollection(Of Dxf.DXFEntLWPolyline).Count
        Get
            Return m_entlwpolyline.Count
        End Get
    End Property    
    Private ReadOnly Property IsReadOnlyEntLWPolyline() As Boolean Implements ICollection(Of Dxf.DXFEntLWPolyline).IsReadOnly
        Get
            Return False
        End Get
    End Property    
    Private Function Remove(item As Dxf.DXFEntLWPolyline) As Boolean Implements ICollection(Of Dxf.DXFEntLWPolyline).Remove
        Return m_entlwpolyline.Remove(item)
    End Function    
    Private Function IndexOf(item As Dxf.DXFEntLWPolyline) As Integer Implements IList(Of Dxf.DXFEntLWPolyline).IndexOf
        Return m_entlwpolyline.IndexOf(item)
    End Function   
    Private Sub Insert(index As Integer, item As Dxf.DXFEntLWPolyline) Implements IList(Of Dxf.DXFEntLWPolyline).Insert
        m_entlwpolyline.Insert(index, item)
    End Sub    
    Private Property ItemEntLWPolyline(index As Integer) As Dxf.DXFEntLWPolyline Implements IList(Of Dxf.DXFEntLWPolyline).Item
        Get
            Return m_entlwpolyline.Item(index)
        End Get
        Set(value As Dxf.DXFEntLWPolyline)
            m_entlwpolyline.Item(index)=value
        End Set
    End Property    
    Private Sub RemoveAtEntLWPolyline(index As Integer) Implements IList(Of Dxf.DXFEntLWPolyline).RemoveAt
        m_entlwpolyline.RemoveAt(index)
    End Sub


    ''' <summary>
    ''' Removing a polyline also takes its vertices and end marker out of handle assignment, since
    ''' they are reached only through the polyline.
    ''' </summary>
    Private Function GetEnumeratorEntPolyline() As IEnumerator(Of Dxf.DXFEntPolyline) Implements IEnumerable(Of Dxf.DXFEntPolyline).GetEnumerator
        Return m_entpolyline.GetEnumerator
    End Function    
    Private Sub Add(item As Dxf.DXFEntPolyline) Implements ICollection(Of Dxf.DXFEntPolyline).Add
        ' A polyline added through the interface is walked by AssegnaHandle together with its
        ' Vertex array, exactly as one added through AggiungiEntPolyline.
        m_entpolyline.Add(item)
    End Sub
    Private Sub ClearEntPolyline() Implements ICollection(Of Dxf.DXFEntPolyline).Clear
        m_entpolyline.Clear()
    End Sub    
    Private Function Contains(item As Dxf.DXFEntPolyline) As Boolean Implements ICollection(Of Dxf.DXFEntPolyline).Contains
        Return m_entpolyline.Contains(item)
    End Function    
    Private Sub CopyTo(array() As Dxf.DXFEntPolyline, arrayIndex As Integer) Implements ICollection(Of Dxf.DXFEntPolyline).CopyTo
        m_entpolyline.CopyTo(array, arrayIndex)
    End Sub    
    Private ReadOnly Property CountEntPolyline() As Integer Implements ICollection(Of Dxf.DXFEntPolyline).Count
        Get
            Return m_entpolyline.Count
        End Get
    End Property    
    Private ReadOnly Property IsReadOnlyEntPolyline() As Boolean Implements ICollection(Of Dxf.DXFEntPolyline).IsReadOnly
        Get
            Return False
        End Get
    End Property    
    Private Function Remove(item As Dxf.DXFEntPolyline) As Boolean Implements ICollection(Of Dxf.DXFEntPolyline).Remove
        ' Returns False and changes nothing when the polyline is absent. When it returns True, the
        ' handle totals drop by that polyline's vertex count plus two.
        Return m_entpolyline.Remove(item)
    End Function    
    Private Function IndexOf(item As Dxf.DXFEntPolyline) As Integer Implements IList(Of Dxf.DXFEntPolyline).IndexOf
        Return m_entpolyline.IndexOf(item)
    End Function   
    Private Sub Insert(index As Integer, item As Dxf.DXFEntPolyline) Implements IList(Of Dxf.DXFEntPolyline).Insert
        ' Inserting a polyline before others moves every later polyline, with its vertices and end
        ' marker, further along the handle sequence by the new polyline's vertex count plus two.
        m_entpolyline.Insert(index, item)
    End Sub   
    Private Property ItemEntPolyline(index As Integer) As Dxf.DXFEntPolyline Implements IList(Of Dxf.DXFEntPolyline).Item
        Get
            Return m_entpolyline.Item(index)
        End Get
        Set(value As Dxf.DXFEntPolyline)
            ' Replacing a polyline with one of a different vertex count changes how many handles
            ' the polyline loop draws, and so changes the handles of later polylines and of every
            ' dimension.
            m_entpolyline.Item(index)=value
        End Set
    End Property    
    Private Sub RemoveAtEntPolyline(index As Integer) Implements IList(Of Dxf.DXFEntPolyline).RemoveAt
        m_entpolyline.RemoveAt(index)
    End Sub


    Private Function GetEnumeratorEntDimension() As IEnumerator(Of Dxf.DXFEntDimension) Implements IEnumerable(Of Dxf.DXFEntDimension).GetEnumerator
        Return m_entdimension.GetEnumerator
    End Function   
    Private Sub Add(item As Dxf.DXFEntDimension) Implements ICollection(Of Dxf.DXFEntDimension).Add
        ' An appended dimension takes the last handle drawn in the next AssegnaHandle walk.
        m_entdimension.Add(item)
    End Sub    
    Private Sub ClearEntDimension() Implements ICollection(Of Dxf.DXFEntDimension).Clear
        m_entdimension.Clear()
    End Sub   
    Private Function Contains(item As Dxf.DXFEntDimension) As Boolean Implements ICollection(Of Dxf.DXFEntDimension).Contains
        Return m_entdimension.Contains(item)
    End Function    
    Private Sub CopyTo(array() As Dxf.DXFEntDimension, arrayIndex As Integer) Implements ICollection(Of Dxf.DXFEntDimension).CopyTo
        m_entdimension.CopyTo(array, arrayIndex)
    End Sub    
    Private ReadOnly Property CountEntDimension() As Integer Implements ICollection(Of Dxf.DXFEntDimension).Count
        Get
            Return m_entdimension.Count
        End Get
    End Property    
    Private ReadOnly Property IsReadOnlyEntDimension() As Boolean Implements ICollection(Of Dxf.DXFEntDimension).IsReadOnly
        Get
            Return False
        End Get
    End Property   
    Private Function Remove(item As Dxf.DXFEntDimension) As Boolean Implements ICollection(Of Dxf.DXFEntDimension).Remove
        Return m_entdimension.Remove(item)
    End Function   
    Private Function IndexOf(item As Dxf.DXFEntDimension) As Integer Implements IList(Of Dxf.DXFEntDimension).IndexOf
        Return m_entdimension.IndexOf(item)
    End Function   
    Private Sub Insert(index As Integer, item As Dxf.DXFEntDimension) Implements IList(Of Dxf.DXFEntDimension).Insert
        ' Dimensions are walked last, so inserting one here shifts only the dimensions after it,
        ' each by one handle.
        m_entdimension.Insert(index, item)
    End Sub   
    Private Property ItemEntDimension(index As Integer) As Dxf.DXFEntDimension Implements IList(Of Dxf.DXFEntDimension).Item
        Get
            Return m_entdimension.Item(index)
        End Get
        Set(value As Dxf.DXFEntDimension)
            ' Setting Nothing here is allowed by the list, but the dimension loop in AssegnaHandle
            ' then throws at this index. Every handle drawn before it has already been written.
            m_entdimension.Item(index)=value
        End Set
    End Property   
    Private Sub RemoveAtEntDimension(index As Integer) Implements IList(Of Dxf.DXFEntDimension).RemoveAt
        ' Removing a dimension does not reset its handles, and the other lists are unaffected. The
        ' dimensions after it move down one index.
        m_entdimension.RemoveAt(index)
    End Sub

End Class
