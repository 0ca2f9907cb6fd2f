''' <summary>Matrice di dati tipizzati, serializzabile.</summary>
''' <typeparam name="T">Tipo dei dati</typeparam>
<Serializable()> _
Public Class SDaTMatrix(Of T)
  Implements IEnumerable(Of T), _
             IFormattable


#Region " Copia "

  ''' <summary>Copia dati da un array in un'altro.</summary>
  ''' <param name="ori">Array di origine</param>
  ''' <param name="dest">Array di destinazione</param>
  ''' <param name="irig_ori">Indice di riga iniziale della sottomatrice di origine</param>
  ''' <param name="icol_ori">Indice di colonna iniziale della sottomatrice di origine</param>
  ''' <param name="irig_dest">Indice di riga iniziale della sottomatrice di destinazione</param>
  ''' <param name="icol_dest">Indice di colonna iniziale della sottomatrice di destinazione</param>
  ''' <param name="nrig">Numero di righe di entrambe le sottomatrici</param>
  ''' <param name="ncol">Numero di colonne di entrambe le sottomatrici</param>
  ''' <remarks>Esegue la copia delle dimensioni specificate a condizione che le posizioni iniziali e le dimensioni siano specificate correttamente</remarks>
  Public Overloads Shared Sub Copia(ByVal ori(,) As T, ByVal dest(,) As T, _
                                    ByVal irig_ori As Integer, ByVal icol_ori As Integer, _
                                    ByVal irig_dest As Integer, ByVal icol_dest As Integer, _
                                    ByVal nrig As Integer, ByVal ncol As Integer)
    ' No bounds are checked. Any cell outside ori or dest throws IndexOutOfRangeException, and
    ' cells already written by then stay changed.
    Dim ir, ic, mr, mc As Integer
    ' Last source row and column, inclusive. If nrig or ncol is 0 or negative, the loops run
    ' zero times and nothing is copied.
    mr = irig_ori + nrig - 1
    mc = icol_ori + ncol - 1
    ' Fixed offset from source to destination. Copying rows 2..4 to destination row 0 gives ir =
    ' -2, so source row 2 lands in destination row 0.
    ir = irig_dest - irig_ori
    ic = icol_dest - icol_ori
    For i As Integer = irig_ori To mr
      For j As Integer = icol_ori To mc
        ' Cells are read and written in row-major order within one pass. If ori and dest are the
        ' same array and the ranges overlap, cells written earlier can be read again later,
        ' which is why Sposta copies through a separate matrix.
        dest(i + ir, j + ic) = ori(i, j)
      Next
    Next
  End Sub

  ''' <summary>Copia dati da una matrice in un'altra.</summary>
  ''' <param name="ori">Matrice di origine</param>
  ''' <param name="dest">Matrice di destinazione</param>
  ''' <param name="irig_ori">Indice di riga iniziale della sottomatrice di origine</param>
  ''' <param name="icol_ori">Indice di colonna iniziale della sottomatrice di origine</param>
  ''' <param name="irig_dest">Indice di riga iniziale della sottomatrice di destinazione</param>
  ''' <param name="icol_dest">Indice di colonna iniziale della sottomatrice di destinazione</param>
  ''' <param name="nrig">Numero di righe di entrambe le sottomatrici</param>
  ''' <param name="ncol">Numero di colonne di entrambe le sottomatrici</param>
  ''' <remarks>Esegue la copia delle dimensioni specificate a condizione che le posizioni iniziali e le dimensioni siano specificate correttamente</remarks>
  Public Overloads Shared Sub Copia(ByVal ori As SDaTMatrix(Of T), ByVal dest As SDaTMatrix(Of T), _
                ByVal irig_ori As Integer, ByVal icol_ori As Integer, _
                ByVal irig_dest As Integer, ByVal icol_dest As Integer, _
                ByVal nrig As Integer, ByVal ncol As Integer)
    ' Works on the backing arrays directly, so the ranges are checked against the array bounds,
    ' not against NumRig and NumCol.
    Copia(ori.m_mat, dest.m_mat, irig_ori, icol_ori, irig_dest, icol_dest, nrig, ncol)
  End Sub

  ''' <summary>Copia dati da un array in una matrice.</summary>
  ''' <param name="ori">Array di origine</param>
  ''' <param name="dest">Matrice di destinazione</param>
  ''' <param name="irig_ori">Indice di riga iniziale della sottomatrice di origine</param>
  ''' <param name="icol_ori">Indice di colonna iniziale della sottomatrice di origine</param>
  ''' <param name="irig_dest">Indice di riga iniziale della sottomatrice di destinazione</param>
  ''' <param name="icol_dest">Indice di colonna iniziale della sottomatrice di destinazione</param>
  ''' <param name="nrig">Numero di righe di entrambe le sottomatrici</param>
  ''' <param name="ncol">Numero di colonne di entrambe le sottomatrici</param>
  ''' <remarks>Esegue la copia delle dimensioni specificate a condizione che le posizioni iniziali e le dimensioni siano specificate correttamente</remarks>
  Public Overloads Shared Sub Copia(ByVal ori As T(,), ByVal dest As SDaTMatrix(Of T), _
                ByVal irig_ori As Integer, ByVal icol_ori As Integer, _
                ByVal irig_dest As Integer, ByVal icol_dest As Integer, _
                ByVal nrig As Integer, ByVal ncol As Integer)
    Copia(ori, dest.m_mat, irig_ori, icol_ori, irig_dest, icol_dest, nrig, ncol)
  End Sub

  ''' <summary>Copia dati da una matrice in un'array.</summary>
  ''' <param name="ori">Matrice di origine</param>
  ''' <param name="dest">Array di destinazione</param>
  ''' <param name="irig_ori">Indice di riga iniziale della sottomatrice di origine</param>
  ''' <param name="icol_ori">Indice di colonna iniziale della sottomatrice di origine</param>
  ''' <param name="irig_dest">Indice di riga iniziale della sottomatrice di destinazione</param>
  ''' <param name="icol_dest">Indice di colonna iniziale della sottomatrice di destinazione</param>
  ''' <param name="nrig">Numero di righe di entrambe le sottomatrici</param>
  ''' <param name="ncol">Numero di colonne di entrambe le sottomatrici</param>
  ''' <remarks>Esegue la copia delle dimensioni specificate a condizione che le posizioni iniziali e le dimensioni siano specificate correttamente</remarks>
  Public Overloads Shared Sub Copia(ByVal ori As SDaTMatrix(Of T), ByVal dest(,) As T, _
                ByVal irig_ori As Integer, ByVal icol_ori As Integer, _
                ByVal irig_dest As Integer, ByVal icol_dest As Integer, _
                ByVal nrig As Integer, ByVal ncol As Integer)
    Copia(ori.m_mat, dest, irig_ori, icol_ori, irig_dest, icol_dest, nrig, ncol)
  End Sub

#End Region

#Region " Intervallo "

  ''' <summary>Intervallo finestra associato ad un array</summary>
  ''' <param name="m">Array bidimensionale</param>
  ''' <returns>intervallo associato</returns>
  Public Overloads Shared Function Intervallo(ByVal m(,) As T) As SDaMatSelezione
    ' Covers the whole array by its physical dimension lengths.
    Dim s As New SDaMatSelezione(0, 0, m.GetLength(0), m.GetLength(1))
    Return s
  End Function

  ''' <summary>Intervallo finestra associato ad una matrice</summary>
  ''' <param name="m">Matrice</param>
  ''' <returns>intervallo associato</returns>
  Public Overloads Shared Function Intervallo(ByVal m As SDaTMatrix(Of T)) As SDaMatSelezione
    ' Uses the logical row and column counts, not the dimensions of m_mat.
    Dim s As New SDaMatSelezione(0, 0, m.m_nrig, m.m_ncol)
    Return s
  End Function

#End Region

#Region " Dati membro "

  ''' <summary>
  ''' Starts as a 0-by-0 array rather than Nothing, so GetLength and the copy loops work on a new
  ''' empty matrix.
  ''' </summary>
  Private m_mat(-1, -1) As T
  Private m_nrig As Integer
  Private m_ncol As Integer

#End Region

#Region " Costruttori "

  ''' <summary>Inizializza una matrice vuota.</summary>
  Public Sub New()
    m_nrig = 0
    m_ncol = 0
  End Sub

  ''' <summary>Inizializza una matrice bidimensionale di un tipo dato.</summary>
  ''' <param name="nrig">Numero di righe</param>
  ''' <param name="ncol">Numero di colonne</param>
  Public Sub New(ByVal nrig As Integer, ByVal ncol As Integer)
    ' The upper bound is count minus one, so a count of 0 gives an empty dimension. A negative
    ' count makes the allocation fail.
    m_mat = New T(nrig - 1, ncol - 1) {}
    m_nrig = nrig
    m_ncol = ncol
  End Sub

  ''' <summary>Inizializza una sotto-matrice di un tipo dato.</summary>
  ''' <param name="m">Array rettangolare</param>
  ''' <param name="irig">Indice di riga iniziale della sotto-matrice</param>
  ''' <param name="icol">Indice di colonna iniziale della sotto-matrice</param>
  ''' <param name="nrig">Numero di righe della sotto-matrice</param>
  ''' <param name="ncol">Numero di colonne della sotto-matrice</param>
  ''' <remarks>Il costruttore effettua la copia dei dati</remarks>
  Public Sub New(ByVal m(,) As T, ByVal irig As Integer, ByVal icol As Integer, ByVal nrig As Integer, ByVal ncol As Integer)
    ' The target is allocated at exactly the requested size before copying. The source region
    ' irig..irig+nrig-1, icol..icol+ncol-1 must lie inside m.
    m_mat = New T(nrig - 1, ncol - 1) {}
    m_nrig = nrig
    m_ncol = ncol
    Copia(m, m_mat, irig, icol, 0, 0, nrig, ncol)
  End Sub

  ''' <summary>Inizializza una sotto-matrice di un tipo dato.</summary>
  ''' <param name="m">Matrice rettangolare</param>
  ''' <param name="irig">Indice di riga iniziale della sotto-matrice</param>
  ''' <param name="icol">Indice di colonna iniziale della sotto-matrice</param>
  ''' <param name="nrig">Numero di righe della sotto-matrice</param>
  ''' <param name="ncol">Numero di colonne della sotto-matrice</param>
  ''' <remarks>Il costruttore effettua la copia dei dati</remarks>
  Public Sub New(ByVal m As SDaTMatrix(Of T), ByVal irig As Integer, ByVal icol As Integer, ByVal nrig As Integer, ByVal ncol As Integer)
    ' Reads the source's backing array directly, so the region is checked against its array
    ' bounds, not its logical counts.
    Me.New(m.m_mat, irig, icol, nrig, ncol)
  End Sub

#End Region

#Region " Buffer "

  ''' <summary>Array associato ad un'istanza incapsulata.</summary>
  Protected ReadOnly Property Buffer() As T(,)
    Get
      ' This is the live backing array, not a copy. Writing through it changes the matrix.
      Return m_mat
    End Get
  End Property

#End Region

#Region " Utilizzo come array "

  ''' <summary>Accesso agli elementi (indicizzatore predefinito).</summary>
  ''' <param name="i">Indice di riga</param>
  ''' <param name="j">Indice di colonna</param>
  Public Default Property Elemento(ByVal i As Integer, ByVal j As Integer) As T
    Get
      ' Indices are checked only against the bounds of m_mat, not against NumRig and NumCol.
      Return m_mat(i, j)
    End Get
    Set(ByVal Value As T)
      m_mat(i, j) = Value
    End Set
  End Property

#End Region

#Region " Utilizzo come matrice "

  ''' <summary>Numero di righe della matrice.</summary>
  ''' <remarks>Se il numero viene ridotto, gli elementi eliminati vanno persi.</remarks>
  Public Property NumRig() As Integer
    Get
      Return m_nrig
    End Get
    Set(ByVal Value As Integer)
      ' Setting the current value again leaves the array and its contents as they are.
      If (m_nrig <> Value) Then
        Dim nm(,) As T = New T(Value - 1, m_ncol - 1) {}
        Copia(m_mat, nm, 0, 0, 0, 0, Math.Min(m_nrig, Value), m_ncol)
        m_nrig = Value
        m_mat = nm
      End If
    End Set
  End Property

  ''' <summary>Numero di colonne.</summary>
  ''' <remarks>Se il numero viene ridotto, gli elementi eliminati vanno persi.</remarks>
  Public Property NumCol() As Integer
    Get
      Return m_ncol
    End Get
    Set(ByVal Value As Integer)
      If (m_ncol <> Value) Then
        Dim nm(,) As T = New T(m_nrig - 1, Value - 1) {}
        Copia(m_mat, nm, 0, 0, 0, 0, m_nrig, Math.Min(m_ncol, Value))
        m_ncol = Value
        m_mat = nm
      End If
    End Set
  End Property

  ''' <summary>Determina se la matrice è vuota.</summary>
  Public ReadOnly Property Vuota() As Boolean
    Get
      ' The matrix counts as empty when either dimension is zero or less, so 3-by-0 is empty
      ' too.
      If (m_nrig <= 0 OrElse m_ncol <= 0) Then Return True
      Return False
    End Get
  End Property

  ''' <summary>Svuota la matrice.</summary>
  ''' <remarks>Si distrugge la sezione utilizzata della matrice: 
  ''' poi il numero di righe e colonne sarà zero</remarks>
  Public Sub Svuota()
    ' Replaces the array with an empty one and resets both counts, the same state as the default
    ' constructor.
    m_mat = New T(-1, -1) {}
    m_nrig = 0
    m_ncol = 0
  End Sub

  ''' <summary>Imposta una sotto-matrice di dimensioni date lasciandone indefinito il contenuto.</summary>
  ''' <param name="nrig">Numero di righe</param>
  ''' <param name="ncol">Numero di colonne</param>
  Public Sub Imposta(ByVal nrig As Integer, ByVal ncol As Integer)
    ' Any previous content is dropped. The new cells hold the default value of T.
    m_mat = New T(nrig - 1, ncol - 1) {}
    m_nrig = nrig
    m_ncol = ncol
  End Sub

  ''' <summary>Aggiunge righe subito dopo una data posizione.</summary>
  ''' <param name="irig">Indice della riga in corrispondenza alla quale si devono aggiungere righe</param>
  ''' <param name="nrig">Numero di righe da aggiungere</param>
  ''' <remarks>Le righe aggiunte risultano così distribuite: [0, irig-1] righe originali, [irig, irig+nrig-1] nuove righe, [irig+nrig, m_nrig + nrig - 1] righe originali. Le righe nuove sono indefinite.</remarks>
  Public Sub InserisciRighe(ByVal irig As Integer, ByVal nrig As Integer)
    ' The new array is allocated first. m_mat is read by both copies below and is replaced only
    ' afterwards.
    Dim nm(,) As T = New T(m_nrig + nrig, m_ncol) {}
    ' copia parte "prima"
    Copia(m_mat, nm, 0, 0, 0, 0, irig, m_ncol)
    ' copia parte "dopo"
    Copia(m_mat, nm, irig, 0, irig + nrig, 0, m_nrig - irig, m_ncol)
    ' The count is updated only after both copies, because they use the old m_nrig.
    m_nrig += nrig
    m_mat = Nothing
    m_mat = nm
    nm = Nothing
  End Sub

  ''' <summary>Aggiunge colonne subito dopo una data posizione.</summary>
  ''' <param name="icol">Indice della colonna in corrispondenza alla quale si devono aggiungere colonne</param>
  ''' <param name="ncol">Numero di colonne da aggiungere</param>
  ''' <remarks>Le colonne aggiunte risultano così distribuite: [0, icol-1] colonne originali, [icol, icol+ncol-1] nuove colonne, [icol+ncol, m_ncol + ncol - 1] colonne originali. Le colonne nuove sono indefinite.</remarks>
  Public Sub InserisciColonne(ByVal icol As Integer, ByVal ncol As Integer)
    Dim nm(,) As T = New T(m_nrig, m_ncol + ncol) {}
    ' copia parte "prima"
    Copia(m_mat, nm, 0, 0, 0, 0, m_nrig, icol)
    ' copia parte "dopo"
    Copia(m_mat, nm, 0, icol, 0, icol + ncol, m_nrig, m_ncol - icol)
    ' The column count is updated only after both copies, because they use the old m_ncol.
    m_ncol += ncol
    m_mat = Nothing
    m_mat = nm
    nm = Nothing
  End Sub

  ''' <summary>Aggiunge righe in coda.</summary>
  ''' <param name="nrig">Numero di righe da aggiungere</param>
  ''' <remarks>Le righe aggiunte sono indefinite.</remarks>
  Public Sub AggiungiRighe(ByVal nrig As Integer)
    Dim nm(,) As T = New T(m_nrig + nrig, m_ncol) {}
    ' Existing cells keep their indices. Rows from m_nrig onward hold the default value of T.
    Copia(m_mat, nm, 0, 0, 0, 0, m_nrig, m_ncol)
    m_nrig += nrig
    m_mat = Nothing
    m_mat = nm
    nm = Nothing
  End Sub

  ''' <summary>Aggiunge colonne in coda.</summary>
  ''' <param name="ncol">Numero di colonne da aggiungere</param>
  ''' <remarks>Le colonne aggiunte sono indefinite.</remarks>
  Public Sub AggiungiColonne(ByVal ncol As Integer)
    Dim nm(,) As T = New T(m_nrig, m_ncol + ncol) {}
    ' Existing cells keep their indices. Columns from m_ncol onward hold the default value of T.
    Copia(m_mat, nm, 0, 0, 0, 0, m_nrig, m_ncol)
    m_ncol += ncol
    m_mat = Nothing
    m_mat = nm
    nm = Nothing
  End Sub

  ''' <summary>Elimina righe.</summary>
  ''' <param name="irig">Indice della prima riga da eliminare</param>
  ''' <param name="nrig">Numero di righe da eliminare</param>
  ''' <remarks>Il numero di righe della matrice risulterà corrispondentemente diminuito</remarks>
  Public Sub EliminaRighe(ByVal irig As Integer, ByVal nrig As Integer)
    ' Removing every row from 0 goes through Svuota, which also sets the column count to 0.
    If (irig = 0 And nrig >= m_nrig) Then
      Svuota()
      Exit Sub
    End If
    Dim nm(,) As T = New T(m_nrig - nrig, m_ncol) {}
    ' Rows before irig are kept in place.
    Copia(m_mat, nm, 0, 0, 0, 0, irig, m_ncol)
    ' Rows after the removed block move up by nrig. With 5 rows, EliminaRighe(1, 2) moves rows
    ' 3..4 to 1..2 and leaves 3 rows.
    Copia(m_mat, nm, irig + nrig, 0, irig, 0, m_nrig - irig - nrig, m_ncol)
    m_nrig -= nrig
    m_mat = Nothing
    m_mat = nm
    nm = Nothing
  End Sub

  ''' <summary>Elimina colonne.</summary>
  ''' <param name="icol">Indice della prima colonna da eliminare</param>
  ''' <param name="ncol">Numero di colonne da eliminare</param>
  ''' <remarks>Il numero di colonne della matrice risulterà corrispondentemente diminuito</remarks>
  Public Sub EliminaColonne(ByVal icol As Integer, ByVal ncol As Integer)
    ' Removing every column from 0 goes through Svuota, which also sets the row count to 0.
    If (icol = 0 And ncol >= m_ncol) Then
      Svuota()
      Exit Sub
    End If
    Dim nm(,) As T = New T(m_nrig, m_ncol - ncol) {}
    Copia(m_mat, nm, 0, 0, 0, 0, m_nrig, icol)
    ' Columns after the removed block move left by ncol.
    Copia(m_mat, nm, 0, icol + ncol, 0, icol, m_nrig, m_ncol - icol - ncol)
    m_ncol -= ncol
    m_mat = Nothing
    m_mat = nm
    nm = Nothing
  End Sub

  ''' <summary>Trasposizione in array.</summary>
  ''' <returns>Array rettangolare degli elementi</returns>
  Public Function ToArray() As T(,)
    ' The result is sized from the logical counts, so it has exactly NumRig by NumCol cells
    ' whatever the size of m_mat.
    Dim a(m_nrig - 1, m_ncol - 1) As T
    For i As Integer = 0 To m_nrig - 1
      For j As Integer = 0 To m_ncol - 1
        ' Cells are copied one by one into a new array, so later changes to either the matrix or
        ' the result don't affect the other.
        a(i, j) = m_mat(i, j)
      Next j
    Next i
    Return a
  End Function

#End Region

#Region " Copia con arrays "

  ''' <summary>Copia da array.</summary>
  ''' <param name="m">Array di origine</param>
  Public Overloads Sub CopiaDa(ByVal m(,) As T)
    ' Takes the whole physical extent of the array.
    CopiaDa(m, Intervallo(m))
  End Sub

  ''' <summary>Copia da matrice.</summary>
  ''' <param name="m">Matrice di origine</param>
  Public Overloads Sub CopiaDa(ByVal m As SDaTMatrix(Of T))
    ' m.m_mat is evaluated before the call. CopiaDa(Me) therefore still reads the old array
    ' after m_mat is replaced.
    CopiaDa(m.m_mat, Intervallo(m))
  End Sub

  ''' <summary>Copia da array in parziale.</summary>
  ''' <param name="m">Array di origine</param>
  ''' <param name="irig">Indice iniziale di riga per l'array di origine</param>
  ''' <param name="icol">Indice iniziale di colonna per l'array di origine</param>
  ''' <param name="nrig">Numero di righe da copiare</param>
  ''' <param name="ncol">Numero di colonne da copiare</param>
  Public Overloads Sub CopiaDa(ByVal m(,) As T, ByVal irig As Integer, ByVal icol As Integer, ByVal nrig As Integer, ByVal ncol As Integer)
    CopiaDa(m, New SDaMatSelezione(irig, icol, nrig, ncol))
  End Sub

  ''' <summary>Copia da array.</summary>
  ''' <param name="m">Array di origine</param>
  ''' <param name="sel">Selezione</param>
  Public Overloads Sub CopiaDa(ByVal m(,) As T, ByVal sel As SDaMatSelezione)
    ' The matrix is resized to the selection and previous content is dropped. CopiaZonaDa is the
    ' variant that writes into the existing cells.
    m_mat = New T(sel.NumRig - 1, sel.NumCol - 1) {}
    m_nrig = sel.NumRig
    m_ncol = sel.NumCol
    ' The selection is read from the source starting at row sel.IRig and column sel.ICol, and
    ' written at 0, 0.
    Copia(m, m_mat, sel.IRig, sel.ICol, 0, 0, sel.NumRig, sel.NumCol)
  End Sub


  ''' <summary>Copia da array in zona specificata.</summary>
  ''' <param name="irig">Indice iniziale di riga della zona da sostituire della matrice</param>
  ''' <param name="icol">Indice iniziale di colonna della zona da sostituire della matrice</param>
  ''' <param name="m">Array di origine</param>
  Public Overloads Sub CopiaZonaDa(ByVal irig As Integer, ByVal icol As Integer, ByVal m(,) As T)
    ' The whole source array is written with its corner at irig, icol of this matrix.
    CopiaZonaDa(irig, icol, m, Intervallo(m))
  End Sub

  ''' <summary>Copia da matrice in zona specificata.</summary>
  ''' <param name="irig">Indice iniziale di riga della zona da sostituire della matrice</param>
  ''' <param name="icol">Indice iniziale di colonna della zona da sostituire della matrice</param>
  ''' <param name="m">Matrice di origine</param>
  Public Overloads Sub CopiaZonaDa(ByVal irig As Integer, ByVal icol As Integer, ByVal m As SDaTMatrix(Of T))
    CopiaZonaDa(irig, icol, m.m_mat, Intervallo(m))
  End Sub


  ''' <summary>Copia da array in zona specificata.</summary>
  ''' <param name="irig">Indice iniziale di riga della zona da sostituire della matrice</param>
  ''' <param name="icol">Indice iniziale di colonna della zona da sostituire della matrice</param>
  ''' <param name="m">Array di origine</param>
  ''' <param name="irigm">Indice iniziale di riga per l'array di origine</param>
  ''' <param name="icolm">Indice iniziale di colonna per l'array di origine</param>
  ''' <param name="nrigm">Numero di righe da copiare</param>
  ''' <param name="ncolm">Numero di colonne da copiare</param>
  Public Overloads Sub CopiaZonaDa(ByVal irig As Integer, ByVal icol As Integer, ByVal m(,) As T, ByVal irigm As Integer, ByVal icolm As Integer, ByVal nrigm As Integer, ByVal ncolm As Integer)
    CopiaZonaDa(irig, icol, m, New SDaMatSelezione(irigm, icolm, nrigm, ncolm))
  End Sub

  ''' <summary>Copia da array in zona specificata.</summary>
  ''' <param name="irig">Indice iniziale di riga della zona da sostituire della matrice</param>
  ''' <param name="icol">Indice iniziale di colonna della zona da sostituire della matrice</param>
  ''' <param name="m">Array di origine</param>
  ''' <param name="selm">Selezione sull'array</param>
  Public Overloads Sub CopiaZonaDa(ByVal irig As Integer, ByVal icol As Integer, ByVal m(,) As T, ByVal selm As SDaMatSelezione)
    ' Nothing is resized, so the target region must fit inside m_mat or the copy stops part-way
    ' with an exception.
    Copia(m, m_mat, selm.IRig, selm.ICol, irig, icol, selm.NumRig, selm.NumCol)
  End Sub


  ''' <summary>Copia da vettore in riga.</summary>
  ''' <param name="v">Vettore di origine</param>
  ''' <param name="irig">Indice della riga</param>
  ''' <param name="icol">Indice iniziale della colonna</param>
  ''' <param name="ivet">Indice iniziale del vettore</param>
  ''' <param name="nele">Numero di elementi da copiare</param>
  Public Sub CopiaRigaDa(ByVal v As SDaTBuffer(Of T), ByVal irig As Integer, ByVal icol As Integer, ByVal ivet As Integer, ByVal nele As Integer)
    ' The row stays fixed at irig while the column runs from icol to icol + nele - 1. If nele is
    ' 0 or less, nothing is copied.
    For k As Integer = 0 To nele - 1
      ' The source index runs from ivet in step with the column offset k.
      m_mat(irig, icol + k) = v.Item(ivet + k)
    Next
  End Sub

  ''' <summary>Copia da vettore in colonna.</summary>
  ''' <param name="v">Vettore di origine</param>
  ''' <param name="icol">Indice della colonna</param>
  ''' <param name="irig">Indice iniziale della riga</param>
  ''' <param name="ivet">Indice iniziale del vettore</param>
  ''' <param name="nele">Numero di elementi da copiare</param>
  Public Sub CopiaColonnaDa(ByVal v As SDaTBuffer(Of T), ByVal icol As Integer, ByVal irig As Integer, ByVal ivet As Integer, ByVal nele As Integer)
    ' The column stays fixed at icol while the row runs from irig to irig + nele - 1.
    For k As Integer = 0 To nele - 1
      m_mat(irig + k, icol) = v.Item(ivet + k)
    Next
  End Sub

#End Region

#Region " Stringa "

  ''' <summary>Stringa associata alla struttura.</summary>
  Public Overrides Function ToString() As String
    ' Only the logical NumRig by NumCol region is formatted, whatever the size of m_mat.
    Return Sda.Array2ToString(Of T)(m_mat, 0, 0, m_nrig, m_ncol)
  End Function

  ''' <summary>Stringa associata alla struttura.</summary>
  ''' <param name="sepele">Separatore inserito tra gli elementi di una stessa riga</param>
  ''' <param name="seprig">Separatore inserito tra gli elementi di righe diverse</param>
  ''' <returns>Stringa associata alla struttura</returns>
  Public Overloads Function ToString(ByVal sepele As String, ByVal seprig As String) As String
    Return Sda.Array2ToString(Of T)(m_mat, 0, 0, m_nrig, m_ncol, sepele, seprig)
  End Function

  ''' <summary>Stringa associata alla struttura.</summary>
  ''' <param name="format">Stringa di formato (standard o personalizzata) da applicare a ciascun elemento quando implementa l'interfaccia IFormattable</param>
  ''' <param name="sepele">Separatore inserito tra gli elementi di una stessa riga</param>
  ''' <param name="seprig">Separatore inserito tra gli elementi di righe diverse</param>
  ''' <returns>Stringa associata alla struttura</returns>
  Public Overloads Function ToString(ByVal format As String, ByVal sepele As String, ByVal seprig As String) As String
    Return Sda.Array2ToString(Of T)(m_mat, 0, 0, m_nrig, m_ncol, format, sepele, seprig)
  End Function

  ''' <summary>Stringa associata alla struttura.</summary>
  ''' <param name="format">Stringa di formato (standard o personalizzata) da applicare a ciascun elemento quando implementa l'interfaccia IFormattable</param>
  ''' <param name="formatProvider">Informazioni di formattazione specifiche di un paese riguardanti la formattazione di ciascun elemento quando implementa l'interfaccia IFormattable</param>
  ''' <returns>Stringa associata alla struttura</returns>
  Public Overloads Function ToString(ByVal format As String, ByVal formatProvider As IFormatProvider) As String Implements IFormattable.ToString
    Return Sda.Array2ToString(Of T)(m_mat, 0, 0, m_nrig, m_ncol, format, formatProvider)
  End Function

  ''' <summary>Stringa associata alla struttura.</summary>
  ''' <param name="format">Stringa di formato (standard o personalizzata) da applicare a ciascun elemento quando implementa l'interfaccia IFormattable</param>
  ''' <param name="formatProvider">Informazioni di formattazione specifiche di un paese riguardanti la formattazione di ciascun elemento quando implementa l'interfaccia IFormattable</param>
  ''' <param name="sepele">Separatore inserito tra gli elementi di una stessa riga</param>
  ''' <param name="seprig">Separatore inserito tra gli elementi di righe diverse</param>
  ''' <returns>Stringa associata alla struttura</returns>
  Public Overloads Function ToString(ByVal format As String, ByVal formatProvider As IFormatProvider, ByVal sepele As String, ByVal seprig As String) As String
    Return Sda.Array2ToString(Of T)(m_mat, 0, 0, m_nrig, m_ncol, format, formatProvider, sepele, seprig)
  End Function

#End Region

#Region " Senza copia (da rivedere) "

  ''' <summary>Ottiene una sottomatrice.</summary>
  ''' <param name="irig">Indice di riga</param>
  ''' <param name="icol">Indice di colonna</param>
  ''' <param name="nrig">Numero di righe</param>
  ''' <param name="ncol">Numero di colonne</param>
  ''' <returns>sottomatrice</returns>
  ''' <remarks>Nella sottomatrice gli elementi stanno sotto l'origine.</remarks>
  Public Function SottoMatrice(ByVal irig As Integer, ByVal icol As Integer, ByVal nrig As Integer, ByVal ncol As Integer) As SDaTMatrix(Of T)
    Dim s As New SDaMatSelezione(irig, icol, nrig, ncol)
    Return SottoMatrice(s)
  End Function

  ''' <summary>Ottiene una sottomatrice.</summary>
  ''' <param name="sel">Selezione dell'estrazione</param>
  ''' <returns>sottomatrice</returns>
  ''' <remarks>Nella sottomatrice gli elementi stanno sotto l'origine.</remarks>
  Public Function SottoMatrice(ByVal sel As SDaMatSelezione) As SDaTMatrix(Of T)
    ' Unlike the vector's SottoVettore, this always builds a new matrix and copies into it, so
    ' the result owns its own array.
    Dim m As New SDaTMatrix(Of T)(sel.NumRig, sel.NumCol)
    Copia(Me, m, sel.IRig, sel.ICol, 0, 0, sel.NumRig, sel.NumCol)
    Return m
  End Function


  ''' <summary>Sposta parte della matrice.</summary>
  ''' <param name="irig_ori">Indice di riga iniziale della parte origine</param>
  ''' <param name="icol_ori">Indice di colonna iniziale della parte origine</param>
  ''' <param name="irig_dest">Indice di riga iniziale della parte destinazione</param>
  ''' <param name="icol_dest">Indice di colonna iniziale della parte destinazione</param>
  ''' <param name="nrig">Numero di righe della parte</param>
  ''' <param name="ncol">Numero di colonne della parte</param>
  ''' <remarks>Le parti possono sovrapporsi. In tal caso, si mantiene il 
  ''' risultato della parte mobile, senza eccezione per gli elementi 
  ''' risultanti nella parte immobile.</remarks>
  Public Sub Sposta(ByVal irig_ori As Integer, ByVal icol_ori As Integer, _
                    ByVal irig_dest As Integer, ByVal icol_dest As Integer, _
                    ByVal nrig As Integer, ByVal ncol As Integer)
    'determina selezioni effettive di ambito origine, dest e copia
    Dim sel_ori As New SDaMatSelezione(irig_ori, icol_ori, nrig, ncol)
    Dim sel_dest As SDaMatSelezione
    ' The origin region is clipped to the logical rows and columns of this matrix.
    sel_ori = SDaMatSelezione.Intersezione(Intervallo(Me), sel_ori)
    ' Destination row and column move by as much as clipping moved the origin. If irig_ori -1 is
    ' pushed to 0, the destination row moves down by one as well.
    sel_dest = New SDaMatSelezione(irig_dest + sel_ori.IRig - irig_ori, icol_dest + sel_ori.ICol - icol_ori, sel_ori.NumRig, sel_ori.NumCol)
    sel_dest = SDaMatSelezione.Intersezione(Intervallo(Me), sel_dest)
    ' Origin and destination must have the same size for the copy. The origin takes the
    ' destination's clipped size, and its corner moves by as much as clipping moved the destination.
    sel_ori = New SDaMatSelezione(irig_ori + sel_dest.IRig - irig_dest, icol_ori + sel_dest.ICol - icol_dest, sel_dest.NumRig, sel_dest.NumCol)
    ' An empty region on either side ends the call without an error.
    If sel_ori.Vuota() Then Exit Sub
    If sel_dest.Vuota() Then Exit Sub
    'copia e incolla
    Dim m As SDaTMatrix(Of T) = SottoMatrice(sel_ori)
    ' Writes from corner 0, 0 of the staged matrix into the destination region of m_mat.
    Copia(m, m_mat, 0, 0, sel_dest.IRig, sel_dest.ICol, sel_dest.NumRig, sel_dest.NumCol)
  End Sub


#End Region

#Region " IEnumerable(Of T) "

  ''' <summary>Restituisce un enumeratore per scorrere gli elementi della matrice.</summary>
  ''' <returns>Oggetto implementante l'interfaccia <c>IEnumerator(Of T)</c></returns>
  Private Function GetEnumeratorT() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
    ' The enumerator reads the live matrix, and changes to NumRig or NumCol during enumeration
    ' affect it.
    Return New SDaTMatrixEnumerator(Of T)(Me)
  End Function

  ''' <summary>Restituisce un enumeratore per scorrere gli elementi della matrice.</summary>
  ''' <returns>Oggetto implementante l'interfaccia <c>IEnumerator</c></returns>
  Private Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
    Return New SDaTMatrixEnumerator(Of T)(Me)
  End Function

#End Region


End Class

''' <summary>Enumeratore per SDaTMatrix.</summary>
''' <typeparam name="T">Tipo dell'elemento</typeparam>
Public Class SDaTMatrixEnumerator(Of T)
  Implements IEnumerator(Of T)

#Region " Campi "

  Private m_m As SDaTMatrix(Of T)
  Private m_i As Integer
  Private m_j As Integer
  Private m_disposed As Boolean = False

#End Region

#Region " Costruttore "

  ''' <summary>Crea un enumeratore che fa riferimento ad una SDaTMatrix(Of T).</summary>
  ''' <param name="m">Matrice da associare</param>
  Friend Sub New(ByVal m As SDaTMatrix(Of T))
    m_m = m
    m_i = 0
    ' The row starts at 0 and the column at -1. Current gives Nothing while either is outside the logical range.
    m_j = -1
  End Sub

#End Region

#Region " Proprietà "

  Private ReadOnly Property Current() As Object Implements IEnumerator.Current
    Get
      ' The check is against NumRig and NumCol, the logical counts. For a value type, Nothing is
      ' the default value of T.
      If (m_i < 0 OrElse m_i >= m_m.NumRig OrElse m_j < 0 OrElse m_j >= m_m.NumCol) Then Return Nothing
      Return m_m.Elemento(m_i, m_j)
    End Get
  End Property

#End Region

#Region " Metodi "

  ''' <summary>Passa all'elemento successivo.</summary>
  ''' <returns>False se l'enumeratore ha oltrepassato l'ultimo elemento</returns>
  Private Function MoveNext() As Boolean Implements IEnumerator.MoveNext
    ' Row-major order: the column advances first and wraps to column 0 of the next row.
    m_j += 1
    If (m_j > m_m.NumCol - 1) Then
      m_j = 0
      m_i += 1
    End If
    ' False once the row index reaches NumRig. An empty matrix, with 0 rows or 0 columns,
    ' returns False on the first call.
    If (m_i < m_m.NumRig AndAlso m_j < m_m.NumCol) Then
      Return True
    Else
      Return False
    End If
  End Function

  ''' <summary>Reimposta l'enumeratore all'inizio della matrice.</summary>
  Private Sub Reset() Implements IEnumerator.Reset
    m_i = 0
    ' The row goes back to 0 and the column to -1, the state set by the constructor.
    m_j = -1
  End Sub

#End Region

#Region " IEnumerator(Of T) "

  Private ReadOnly Property Current1() As T Implements IEnumerator(Of T).Current
    Get
      If (m_i < 0 OrElse m_i >= m_m.NumRig OrElse m_j < 0 OrElse m_j >= m_m.NumCol) Then Return Nothing
      Return m_m.Elemento(m_i, m_j)
    End Get
  End Property

  Public Overloads Sub Dispose() _
  Implements IDisposable.Dispose
    Dispose(True)
    ' Nothing is held that needs releasing. Dispose only sets the flag and can be called again.
    GC.SuppressFinalize(Me)
  End Sub

  Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    If Not Me.m_disposed Then
      ' trasferire qui le risorse da rilasciare
    End If
    m_disposed = True
  End Sub

#End Region

End Class
