Imports System

#Region "SDatTMatrix"
''' <summary>
''' La classe SDaMatDouble implementa una matrice modificabile
''' composta da elementi di tipo Double.
''' </summary>

<Serializable()> _
Public Class SDaMatDouble
  Inherits SDaTMatrix(Of Double)
  Implements ICloneable
  Implements IXmlConvertibile
  Implements IBinConvertibile

#Region "Costruzione"
  ''' <summary>
  ''' Crea una matrice di dimensione 0 per 0.
  ''' </summary>
  Public Sub New()
  End Sub

  ''' <summary>
  ''' Crea una matrice di nrig elementi int (gli indici di riga
  ''' vanno da 0 a nrig - 1) e ncol elementi int (gli indici di colonna
  ''' vanno da 0 a ncol - 1), con entrambi nrig e ncol non-negativi.
  ''' La matrice è inizializzata con tutti elementi nulli (in particolare,
  ''' se gli elementi sono dei reference type, pari al reference null, mentre
  ''' se sono dei value type pari alla loro inizializzazione di default).
  ''' </summary>
  ''' <param name="nrig">
  ''' Numero di righe della matrice.
  ''' </param>
  ''' <param name="ncol">
  ''' Numero di colonne della matrice.
  ''' </param>
  Public Sub New(ByVal nrig As Integer, ByVal ncol As Integer)
    MyBase.New(nrig, ncol)
  End Sub

  ''' <summary>
  ''' Crea una matrice inizializzandola con gli elementi esistenti
  ''' nella matrice m. Se irig, icol, nrig e ncol sono minori di 0
  ''' oppure irig+nrig > m.NumRig oppure icol+ncol > m.NumCol allora
  ''' viene chiamata la funzione Abort. 
  ''' In particolare la matrice di dimensione NumRig x NumCol creata
  ''' è inizializzata con gli elementi A(i', j') = m(irig + i', icol + j'),
  ''' 0 ≤ i' < nrig, 0 ≤ j' < ncol. Ciascun elemento A(i', j') ha
  ''' un differente valore, mentre molti saranno gli elementi A uguali
  ''' fra loro (se la matrice di partenza contiene elementi uguali).
  ''' </summary>
  ''' <param name="m">
  ''' Matrice la cui porzione viene utilizzata per creare l'oggetto.
  ''' </param>
  ''' <param name="irig">
  ''' La prima riga di m che viene utilizzata.
  ''' </param>
  ''' <param name="icol">
  ''' La prima colonna di m che viene utilizzata.
  ''' </param>
  ''' <param name="nrig">
  ''' Numero di righe della matrice.
  ''' </param>
  ''' <param name="ncol">
  ''' Numero di colonne della matrice.
  ''' </param>
  Public Sub New _
(ByVal m As Double(,), ByVal irig As Integer, ByVal icol As Integer,
  ByVal nrig As Integer, ByVal ncol As Integer)
    MyBase.New(m, irig, icol, nrig, ncol)
  End Sub

  ''' <summary>
  ''' Crea una matrice inizializzandola con gli elementi esistenti
  ''' nella matrice m. Se irig< 0 oppure icol < 0 oppure nrig <= 0 oppure
  ''' ncol <= 0 oppure irig+nrig > m.NumRig oppure icol+ncol > m.NumCol, allora
  ''' viene chiamata la funzione Abort.
  ''' In particolare la matrice di dimensione nrig x ncol creata
  ''' è inizializzata con gli elementi A(i', j') = m(irig + i', icol + j'),
  ''' 0 ≤ i' < nrig, 0 ≤ j' < ncol. Ciascun elemento A(i', j') ha
  ''' un differente valore, mentre molti saranno gli elementi A uguali
  ''' fra loro (se la matrice di partenza contiene elementi uguali).
  ''' </summary>
  ''' <param name="m">
  ''' Matrice la cui porzione viene utilizzata per creare l'oggetto.
  ''' </param>
  ''' <param name="irig">
  ''' La prima riga di m che viene utilizzata.
  ''' </param>
  ''' <param name="icol">
  ''' La prima colonna di m che viene utilizzata.
  ''' </param>
  ''' <param name="nrig">
  ''' Numero di righe della matrice.
  ''' </param>
  ''' <param name="ncol">
  ''' Numero di colonne della matrice.
  ''' </param>
  Public Sub New _
(ByVal m As SDaMatDouble, ByVal irig As Integer, ByVal icol As Integer,
  ByVal nrig As Integer, ByVal ncol As Integer)
    MyBase.New(m, irig, icol, nrig, ncol)
  End Sub

#End Region

#Region "Minimo e massimo"

  ''' <summary>
  ''' Restituisce il massimo tra gli elementi della matrice.
  ''' </summary>
  ''' <returns>
  ''' Elemento massimo della matrice.
  ''' </returns>
  Public Overloads Function Max() As Double
    Return Max(Intervallo(Me))
  End Function
  ''' <summary>
  ''' Restituisce il massimo tra gli elementi della matrice che cadono nella 
  ''' selezione data sel.
  ''' </summary>
  ''' <returns>
  ''' Elemento massimo in sel della matrice.
  ''' </returns>
  ''' <param name="sel">
  ''' Selezione entro la quale trovare il massimo.
  ''' </param>
  Public Overloads Function Max(ByVal sel As SDaMatSelezione) As Double
    Dim m As Double

    ' Seeding with the first cell of sel avoids a sentinel such as Double.MinValue. sel must
    ' contain at least that cell.
    m = Me(sel.IRig, sel.ICol)
    For i As Integer = sel.IRig To sel.IRig + sel.NumRig - 1
      For j As Integer = sel.ICol To sel.ICol + sel.NumCol - 1
        ' Math.Max returns NaN when either argument is NaN, so a single NaN anywhere in sel makes
        ' the result NaN.
        m = Math.Max(m, Me(i, j))
      Next j
    Next i

    Return m
  End Function


  ''' <summary>
  ''' Restituisce il massimo tra gli elementi della riga i.
  ''' </summary>
  ''' <param name="i">
  ''' Indice di riga.
  ''' </param>
  ''' <returns>
  ''' Elemento massimo della i-ma riga della matrice.
  ''' </returns> 
  Public Function MaxRig(ByVal i As Integer) As Double
    ' A one-row selection spanning all NumCol columns. MaxCol, MinRig, MinCol and the MinMax row
    ' and column variants use the same shape or its transpose.
    Return Max(New SDaMatSelezione(i, 0, 1, NumCol))
  End Function


  ''' <summary>
  ''' Restituisce il massimo tra gli elementi della colonna j.
  ''' </summary>
  ''' <param name="j">
  ''' Indice di colonna.
  ''' </param>
  ''' <returns>
  ''' Elemento massimo della j-ma colonna della matrice.
  ''' </returns> 
  Public Function MaxCol(ByVal j As Integer) As Double
    Return Max(New SDaMatSelezione(0, j, NumRig, 1))
  End Function


  ''' <summary>
  ''' Restituisce il minimo tra gli elementi della matrice.
  ''' </summary>
  ''' <returns>
  ''' Elemento minimo della matrice.
  ''' </returns>
  Public Overloads Function Min() As Double
    Return Min(Intervallo(Me))
  End Function

   ''' <summary>
  ''' Restituisce il minimo tra gli elementi della matrice che cadono nella 
  ''' selezione data sel.
  ''' </summary>
  ''' <returns>
  ''' Elemento minimo in sel della matrice.
  ''' </returns>
  ''' <param name="sel">
  ''' Selezione entro la quale trovare il minimo.
  ''' </param>
  Public Overloads Function Min(ByVal sel As SDaMatSelezione) As Double

    Dim m As Double

    m = Me(sel.IRig, sel.ICol)
    For i As Integer = sel.IRig To sel.IRig + sel.NumRig - 1
      For j As Integer = sel.ICol To sel.ICol + sel.NumCol - 1
        ' Math.Min returns NaN when either argument is NaN, so a single NaN anywhere in sel makes
        ' the result NaN.
        m = Math.Min(m, Me(i, j))
      Next j
    Next i

    Return m

  End Function

  ''' <summary>
  ''' Restituisce il minimo tra gli elementi della riga i.
  ''' </summary>
  ''' <param name="i">
  ''' Indice di riga.
  ''' </param>
  ''' <returns>
  ''' Elemento minimo della i-ma riga della matrice.
  ''' </returns> 
  Public Function MinRig(ByVal i As Integer) As Double
    Return Min(New SDaMatSelezione(i, 0, 1, NumCol))
  End Function

  ''' <summary>
  ''' Restituisce il minimo tra gli elementi della colonna j.
  ''' </summary>
  ''' <param name="j">
  ''' Indice di colonna.
  ''' </param>
  ''' <returns>
  ''' Elemento minimo della j-ma colonna della matrice.
  ''' </returns> 
  Public Function MinCol(ByVal j As Integer) As Double
    Return Min(New SDaMatSelezione(0, j, NumRig, 1))
  End Function


  ''' <summary>
  ''' Restituisce il minimo e il massimo fra gli elementi della matrice.
  ''' </summary>
  ''' <param name="emin">
  ''' Elemento minimo della matrice.
  ''' </param>
  ''' <param name="emax">
  ''' Elemento massimo della matrice.
  ''' </param>
  Public Overloads Sub MinMax(ByRef emin As Double, ByRef emax As Double)
    MinMax(Intervallo(Me), emin, emax)
  End Sub

  ''' <summary>
  ''' Restituisce il minimo e il massimo fra gli elementi della matrice che
  ''' cadono nell'intervallo sel.
  ''' </summary>
  ''' <param name="sel">
  ''' Selezione entro la quale calcolare il minimo e il massimo. 
  ''' </param>
  ''' <param name="emin">
  ''' Elemento minimo in sel della matrice.
  ''' </param>
  ''' <param name="emax">
  ''' Elemento massimo in sel della matrice.
  ''' </param>
  Public Overloads Sub _
MinMax(ByVal sel As SDaMatSelezione, ByRef emin As Double, ByRef emax As Double)
    emin = Me(sel.IRig, sel.ICol)
    emax = Me(sel.IRig, sel.ICol)

    For i As Integer = sel.IRig To sel.IRig + sel.NumRig - 1
      For j As Integer = sel.ICol To sel.ICol + sel.NumCol - 1
        ' Math.Min and Math.Max return NaN when either argument is NaN, so one NaN in sel makes
        ' both emin and emax NaN.
        emin = Math.Min(emin, Me(i, j))
        emax = Math.Max(emax, Me(i, j))
      Next j
    Next i
  End Sub


  ''' <summary>
  ''' Restituisce il minimo e il massimo fra gli elementi della riga i.
  ''' </summary>
  ''' <param name="i">
  ''' Indice di riga.
  ''' </param>
  ''' <param name="emin">
  ''' Elemento minimo della i-ma riga della matrice.
  ''' </param>
  ''' <param name="emax">
  ''' Elemento massimo della i-ma riga della matrice.
  ''' </param>
  Public Sub MinMaxRig(ByVal i As Integer, _
                       ByRef emin As Double, ByRef emax As Double)
    MinMax(New SDaMatSelezione(i, 0, 1, NumCol), emin, emax)
  End Sub

  ''' <summary>
  ''' Restituisce il minimo e il massimo fra gli elementi della colonna j.
  ''' </summary>
  ''' <param name="j">
  ''' Indice di colonna.
  ''' </param>
  ''' <param name="emin">
  ''' Elemento minimo della j-ma colonna della matrice.
  ''' </param>
  ''' <param name="emax">
  ''' Elemento massimo della j-ma colonna della matrice.
  ''' </param>
  Public Sub MinMaxCol(ByVal j As Integer, _
                       ByRef emin As Double, ByRef emax As Double)
    MinMax(New SDaMatSelezione(0, j, NumRig, 1), emin, emax)
  End Sub

  ''' <summary>
  ''' Restituisce il massimo tra gli elementi della matrice e gli indici
  ''' di riga imax, colonna jmax che identificano la posizione di tale elemento.
  ''' </summary>
  ''' <param name="imax">
  ''' Indice di riga del massimo della matrice.
  ''' </param>
  ''' <param name="jmax">
  ''' Indice di colonna del massimo della matrice.
  ''' </param>
  ''' <returns>
  ''' elemento massimo della matrice.
  ''' </returns>
  Public Overloads Function Max(ByRef imax As Integer, ByRef jmax As Integer) _
    As Double
    Return Max(Intervallo(Me), imax, jmax)
  End Function


  ''' <summary>
  ''' Restituisce il massimo tra gli elementi della matrice che cadono nella 
  ''' selezione data sel. Restituisce gli indici
  ''' di riga imax, colonna jmax che identificano la posizione di tale elemento.
  ''' </summary>
  ''' <param name="sel">
  ''' Selezione entro la quale trovare il massimo.
  ''' </param>
  ''' <param name="imax">
  ''' Indice di riga del massimo della matrice.
  ''' </param>
  ''' <param name="jmax">
  ''' Indice di colonna del massimo della matrice.
  ''' </param>
  ''' <returns>
  ''' elemento massimo in sel della matrice.
  ''' </returns>
  Public Overloads Function Max _
(ByVal sel As SDaMatSelezione, ByRef imax As Integer, ByRef jmax As Integer) _
  As Double

    Dim m As Double

    ' The first cell of sel seeds both value and position, so that cell is always read even when
    ' sel has zero rows or columns. The loop then visits it again without effect.
    m = Me(sel.IRig, sel.ICol)
    imax = sel.IRig
    jmax = sel.ICol

    For i As Integer = sel.IRig To sel.IRig + sel.NumRig - 1
      For j As Integer = sel.ICol To sel.ICol + sel.NumCol - 1
        ' The strict comparison keeps the first maximum met in row-major order on ties. A NaN is
        ' never taken unless it is the starting cell. Example: row 3, 7, 7 gives 7 at column 1.
        If m < Me(i, j) Then
          m = Me(i, j)
          imax = i
          jmax = j
        End If
      Next j
    Next i
    Return m

  End Function

  ''' <summary>
  ''' Restituisce il massimo tra gli elementi della riga i e l'indice
  ''' jmax che identifica la posizione nella riga di tale elemento.
  ''' </summary>
  ''' <param name="i">
  ''' Indice di riga.
  ''' </param>
  ''' <param name="jmax">
  ''' Indice di colonna del massimo tra gli elementi della riga i.
  ''' </param>
  ''' <returns>
  ''' elemento massimo della riga i-ma della matrice.
  ''' </returns>
  Public Function MaxRig(ByVal i As Integer, ByRef jmax As Integer) As Double
    ' The literal 0 passed ByRef only receives the row of the maximum, which is always i here, and
    ' is discarded; jmax gets the column.
    Return Max(New SDaMatSelezione(i, 0, 1, NumCol), 0, jmax)
  End Function


  ''' <summary>
  ''' Restituisce il massimo tra gli elementi della colonna j e l'indice
  ''' imax che identifica la posizione nella colonna di tale elemento.
  ''' </summary>
  ''' <param name="j">
  ''' Indice di colonna.
  ''' </param>
  ''' <param name="imax">
  ''' Indici di riga del massimo tra gli elementi della colonna j.
  ''' </param>
  ''' <returns>
  ''' elemento massimo della colonna j-ma della matrice.
  ''' </returns>
  Public Function MaxCol(ByVal j As Integer, ByRef imax As Integer) As Double
    ' imax gets the row. The column, always j here, goes into the literal 0 and is discarded.
    Return Max(New SDaMatSelezione(0, j, NumRig, 1), imax, 0)
  End Function

  ''' <summary>
  ''' Restituisce il minimo tra gli elementi della matrice e gli indici
  ''' di riga imin, colonna jmin che identificano la posizione di tale elemento.
  ''' </summary>
  ''' <param name="imin">
  ''' Indice di riga del minimo della matrice.
  ''' </param>
  ''' <param name="jmin">
  ''' Indice di colonna del minimo della matrice.
  ''' </param>
  ''' <returns>
  ''' elemento minimo della matrice.
  ''' </returns>
  Public Overloads Function Min(ByRef imin As Integer, ByRef jmin As Integer) _
    As Double
    Return Min(Intervallo(Me), imin, jmin)
  End Function

  ''' <summary>
  ''' Restituisce il minimo della matrice per quanto riguarda gli 
  ''' elementi entro la selezione data. Restituisce gli indici
  ''' di riga imin, colonna jmin che identificano la posizione di tale elemento.
  ''' </summary>
  ''' <param name="imin">
  ''' Indice di riga del minimo della matrice.
  ''' </param>
  ''' <param name="jmin">
  ''' Indice di colonna del minimo della matrice.
  ''' </param>
  ''' <returns>
  ''' elemento minimo in sel della matrice.
  ''' </returns>
  Public Overloads Function Min _
    (ByVal sel As SDaMatSelezione, ByRef imin As Integer, ByRef jmin As Integer) _
    As Double
    Dim m As Double

    m = Me(sel.IRig, sel.ICol)
    imin = sel.IRig
    jmin = sel.ICol

    For i As Integer = sel.IRig To sel.IRig + sel.NumRig - 1
      For j As Integer = sel.ICol To sel.ICol + sel.NumCol - 1
        ' The strict comparison keeps the first minimum in row-major order on ties. A NaN is never
        ' taken unless it is the starting cell.
        If m > Me(i, j) Then
          m = Me(i, j)
          imin = i
          jmin = j
        End If
      Next j
    Next i
    Return m

  End Function

  ''' <summary>
  ''' Restituisce il minimo tra gli elementi della riga i e l'indice
  ''' jmin che identifica la posizione nella riga di tale elemento.
  ''' </summary>
  ''' <param name="i">
  ''' Indice di riga.
  ''' </param>
  ''' <param name="jmin">
  ''' Indice di colonna del minimo della riga i.
  ''' </param>
  ''' <returns>
  ''' elemento minimo della riga i-ma della matrice.
  ''' </returns>
  Public Function MinRig(ByVal i As Integer, ByRef jmin As Integer) As Double
    ' The literal 0 receives the row, always i here, and is discarded; jmin gets the column.
    Return Min(New SDaMatSelezione(i, 0, 1, NumCol), 0, jmin)
  End Function

  ''' <summary>
  ''' Restituisce il minimo tra gli elementi della colonna j e l'indice
  ''' imin che identifica la posizione nella colonna di tale elemento.
  ''' </summary>
  ''' <param name="j">
  ''' Indice di colonna.
  ''' </param>
  ''' <param name="imin">
  ''' Indici di riga del minimo tra gli elementi della colonna j.
  ''' </param>
  ''' <returns>
  ''' elemento minimo della colonna j-ma della matrice.
  ''' </returns>
  Public Function MinCol(ByVal j As Integer, ByRef imin As Integer) As Double
    ' imin gets the row. The column, always j here, goes into the literal 0 and is discarded.
    Return Min(New SDaMatSelezione(0, j, NumRig, 1), imin, 0)
  End Function


  ''' <summary>
  ''' Restituisce il minimo e il massimo tra gli elementi della matrice e gli 
  ''' indici:
  ''' - imin, jmin che identificano la posizione del minimo;
  ''' - imax, jmax che identificano la posizione del massimo.
  ''' </summary>
  ''' <param name="emin">
  ''' Minimo elemento della matrice.
  ''' </param>
  ''' <param name="imin">
  ''' Indice di riga del minimo della matrice.
  ''' </param>
  ''' <param name="jmin">
  ''' Indice di colonna del minimo della matrice.
  ''' </param>
  ''' <param name="emax">
  ''' Massimo elemento della matrice.
  ''' </param>
  ''' <param name="imax">
  ''' Indice di riga del massimo della matrice.
  ''' </param>
  ''' <param name="jmax">
  ''' Indice di colonna del massimo della matrice.
  ''' </param>
  Public Overloads Sub _
MinMax(ByRef emin As Double, ByRef emax As Double, _
       ByRef imin As Integer, ByRef jmin As Integer, _
       ByRef imax As Integer, ByRef jmax As Integer)
    MinMax(Intervallo(Me), emin, emax, imin, jmin, imax, jmax)
  End Sub

  ''' <summary>
  ''' Restituisce il minimo e il massimo tra gli elementi della matrice che cadono
  ''' nella selezione data sel gli indici:
  ''' - imin, jmin che identificano la posizione del minimo;
  ''' - imax, jmax che identificano la posizione del massimo.
  ''' </summary>
  ''' <param name="emin">
  ''' Minimo elemento della matrice.
  ''' </param>
  ''' <param name="imin">
  ''' Indice di riga del minimo della matrice.
  ''' </param>
  ''' <param name="jmin">
  ''' Indice di colonna del minimo della matrice.
  ''' </param>
  ''' <param name="emax">
  ''' Massimo elemento della matrice.
  ''' </param>
  ''' <param name="imax">
  ''' Indice di riga del massimo della matrice.
  ''' </param>
  ''' <param name="jmax">
  ''' Indice di colonna del massimo della matrice.
  ''' </param>
  Public Overloads Sub _
  MinMax(ByVal sel As SDaMatSelezione, _
         ByRef emin As Double, ByRef emax As Double, _
         ByRef imin As Integer, ByRef jmin As Integer, _
         ByRef imax As Integer, ByRef jmax As Integer)
    emin = Me(sel.IRig, sel.ICol)
    emax = Me(sel.IRig, sel.ICol)
    imin = sel.IRig
    jmin = sel.ICol
    imax = sel.IRig
    jmax = sel.ICol

     For i As Integer = sel.IRig To sel.IRig + sel.NumRig - 1
      For j As Integer = sel.ICol To sel.ICol + sel.NumCol - 1

        ' Maximum and minimum are tracked independently in one pass, both with strict comparisons,
        ' so each keeps its first occurrence in row-major order. Example: if all cells are equal,
        ' both positions stay at (sel.IRig, sel.ICol).
        If emax < Me(i, j) Then
          emax = Me(i, j)
          imax = i
          jmax = j
        End If

        If emin > Me(i, j) Then
          emin = Me(i, j)
          imin = i
          jmin = j
        End If

      Next j
    Next i

  End Sub

  ''' <summary>
  ''' Restituisce il minimo e il massimo tra gli elementi della riga i e gli 
  ''' indici:
  ''' - jmin che identifica la posizione del minimo;
  ''' - jmax che identifica la posizione del massimo.
  ''' </summary>
  ''' <param name="i">
  ''' Indice di riga della matrice.
  ''' </param>
  ''' <param name="emin">
  ''' Minimo elemento della riga i della matrice.
  ''' </param>
  ''' <param name="jmin">
  ''' Indice di colonna del minimo della riga i della matrice.
  ''' </param>
  ''' <param name="emax">
  ''' Massimo elemento della riga i della matrice.
  ''' </param>
  ''' <param name="jmax">
  ''' Indice di colonna del massimo della riga i della matrice.
  ''' </param>
  Public Sub MinMaxRig _
(ByVal i As Integer, _
 ByRef emin As Double, ByRef emax As Double, _
 ByRef jmin As Integer, ByRef jmax As Integer)
    ' The two literals receive the row indices of the minimum and maximum, both always i here, and
    ' are discarded.
    MinMax(New SDaMatSelezione(i, 0, 1, NumCol), emin, emax, 0, jmin, 0, jmax)
  End Sub

  ''' <summary>
  ''' Restituisce il minimo e il massimo tra gli elementi della colonna j e gli 
  ''' indici:
  ''' - imin che identifica la posizione del minimo;
  ''' - imax che identifica la posizione del massimo.
  ''' </summary>
  ''' <param name="j">
  ''' Indice di colonna della matrice.
  ''' </param>
  ''' <param name="emin">
  ''' Minimo elemento della colonna j della matrice.
  ''' </param>
  ''' <param name="imin">
  ''' Indice di riga del minimo della colonna j  della matrice.
  ''' </param>
  ''' <param name="emax">
  ''' Massimo elemento della colonna j della matrice.
  ''' </param>
  ''' <param name="imax">
  ''' Indice di riga del massimo della colonna j della matrice.
  ''' </param>
  Public Sub MinMaxCol _
(ByVal j As Integer, _
 ByRef emin As Double, ByRef emax As Double, _
 ByRef imin As Integer, ByRef imax As Integer)
    ' The two literals receive the column indices of the minimum and maximum, both always j here,
    ' and are discarded.
    MinMax(New SDaMatSelezione(0, j, NumRig, 1), emin, emax, imin, 0, imax, 0)
  End Sub

#End Region

#Region "Operatori"

  ''' <summary>
  ''' Restituisce Vero se e solo se l'obj in input a questa funzione è un 
  ''' oggetto della stessa classe di this (anche una sottoclasse). 
  ''' Nel qual caso confronta le dimensioni delle due matrici. Se sono uguali
  ''' paragona ogni elemento dei due oggetti.
  ''' Si noti che per sovrascrivere un metodo di Object con un metodo di una 
  ''' classe bisogna fare l'override, non inserire un nuovo overload del metodo
  ''' ovvero bisogna lasciare Object come argomento e non sostituirlo 
  ''' con lo stesso tipo del caller.
  ''' </summary>
  ''' <param name="obj">
  ''' Oggetto da comparare con this, dello stesso tipo di this.
  ''' </param>
  ''' <returns>
  ''' Restituisce Vero se e solo se obj e this hanno gli stessi contenuti.
  ''' </returns>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean

    Dim b As SDaMatDouble
    If obj Is Nothing Then Return False
    ' TypeOf also accepts subclasses, so a subclass instance with the same size and cells compares
    ' equal.
    If Not (TypeOf obj Is SDaMatDouble) Then Return False
    b = CType(obj, SDaMatDouble)

    ' With different sizes the method returns before any cell is read.
    If Not (NumRig = b.NumRig) Or Not (NumCol = b.NumCol) _
      Then Return False

    For i As Integer = 0 To NumRig - 1
      For j As Integer = 0 To NumCol - 1
        ' The Double <> operator makes a NaN cell unequal even to itself, so a matrix holding NaN
        ' never equals anything, itself included. 0.0 and -0.0 count as equal.
        If Me(i, j) <> b(i, j) Then Return False
      Next j
    Next i

    Equals = True

  End Function

  ''' <summary>
  ''' Restituisce un valore diverso da 0 se la matrice a è equivalente alla b.
  ''' Ogni sottoclasse di SDaTMatrix che ridefinisce questa funzione dovrà
  ''' ovviamente ridefinire anche la funzione operator <> .
  ''' </summary>
  ''' <param name="a">
  ''' La prima matrice.
  ''' </param>
  ''' <param name="b">
  ''' La seconda matrice.
  ''' </param>
  ''' <returns>
  ''' Restituisce Vero se e solo se a e b hanno dimensioni uguali e i loro
  ''' elementi sono pari (utilizzando l'operatore =), falso altrimenti.
  ''' </returns>
  Public Shared Operator =(ByVal a As SDaMatDouble, ByVal b As SDaMatDouble) _
    As Boolean

    ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is False. A
    ' Nothing right operand is rejected by Equals.
    If a Is Nothing Then Return b Is Nothing
    Return a.Equals(b)

  End Operator

  ''' <summary>
  ''' Restituisce un valore "vero" (<>0) se la matrice a non è equivalente alla 
  ''' b. Se a e b hanno dimensione diversa, oppure se i loro elementi sono 
  ''' differenti, allora restituisce Vero; se gli elementi sono coincidenti 
  ''' allora restituisce Falso.
  ''' Questo metodo viene utilizzato negli assert come test di disuguaglianza
  ''' fra le matrici.
  ''' </summary>
  ''' <param name="a">
  ''' La prima matrice.
  ''' </param>
  ''' <param name="b">
  ''' La seconda matrice.
  ''' </param>
  ''' <returns>
  ''' Il valore "vero" (<>0) se la matrice a non è equivalente alla 
  ''' b; il valore "falso" (0) in caso contrario.
  ''' </returns>
  Public Shared Operator <>(ByVal a As SDaMatDouble, ByVal b As SDaMatDouble) _
    As Boolean
    Return Not (a = b)
  End Operator

#End Region

#Region "Interfaccia ICloneable"
  ''' <summary>
  ''' Crea una copia di this.
  ''' </summary>
  Protected Overridable Function CloneMe() As Object
    ' Subclasses override CloneMe so that ICloneable.Clone returns their own type.
    Return Clone()
  End Function
  Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
    Return CloneMe()
  End Function
  ''' <summary>
  ''' Crea una copia di this.
  ''' </summary>
  Public Shadows Function Clone() As SDaMatDouble
    ' The copy is built through the sub-range constructor over the whole matrix. Shadows hides any
    ' base member named Clone; ICloneable reaches this through CloneMe.
    Clone = New SDaMatDouble(Me, 0, 0, NumRig, NumCol)
  End Function
#End Region

#Region "Interface IBinConvertibile"
  ''' <summary>
  ''' Scrive un numero versione (per ora 1) e poi NumRig, NumCol e
  ''' i dati, utilizzando il BinaryWriter wrt.
  ''' </summary>
  ''' <param name="wrt">
  ''' L'oggetto che gestisce la scrittura.
  ''' </param>
  Public Overridable Sub _
ConvertiInBin(ByVal wrt As System.IO.BinaryWriter) Implements IBinConvertibile.ConvertiInBin
    Dim i, j As Integer

    ' Binary layout: Int16 version 1, Int32 NumRig, Int32 NumCol, then NumRig times NumCol doubles
    ' row by row. Example: a 2 by 3 matrix takes 2 + 4 + 4 + 6 × 8 = 58 bytes. ConvertiDaBin reads
    ' the same fields in the same order.
    wrt.Write(CShort(1)) 'numero versione
    wrt.Write(NumRig)
    wrt.Write(NumCol)

    'scrive la sequenza di oggetti
    For i = 0 To NumRig - 1
      For j = 0 To NumCol - 1
        wrt.Write(Me(i, j))
      Next j
    Next i
  End Sub

  ''' <summary>
  ''' Inizializza utilizzando il reader di stream rdr. Errore se il numero di
  ''' versione presente nello stream è diverso da quello atteso (per ora 1)...
  ''' </summary>
  ''' <param name="rdr">
  ''' Il reader dello stream binario
  ''' </param>
  Public Overridable Sub _
ConvertiDaBin(ByVal rdr As System.IO.BinaryReader) Implements IBinConvertibile.ConvertiDaBin
    Dim i, j As Integer
    Dim v As Short

    v = rdr.ReadInt16()
    ' The version is checked before any dimension is read, so an unknown format throws without
    ' touching the matrix.
    If v <> 1 Then Throw New ErrBinConvVersioneException(v)

    Dim nr, nc As Integer

    nr = rdr.ReadInt32
    nc = rdr.ReadInt32
    Imposta(nr, nc)

    For i = 0 To nr - 1
      For j = 0 To nc - 1
        ' A stream shorter than nr times nc doubles makes ReadDouble throw EndOfStreamException
        ' after the earlier cells have already been overwritten.
        Me(i, j) = rdr.ReadDouble()
      Next j
    Next i
  End Sub


#End Region

#Region "Interface IXmlConvertibile"
  ''' <summary>
  ''' Scrive un nodo di tipo element che rappresenta l'oggetto corrente.
  ''' Gli attributi di tipo semplice possono essere scritti senza fare use 
  ''' del metodo unico NS-aware WriteAttributeString(alocalName, ans_uri, avalue),
  ''' e utilizzando il namespace di default del nodo corrente xmlns=ns_uri.
  ''' La sequenza di valori è indicizzata con indici 0-based e ogni attributo
  ''' segue la regola : v_riga_colonna="valore attributo". 
  ''' Dopo aver inserito l'end element il writer si troverà posizionato subito
  ''' dopo il nodo inserito.
  ''' </summary>
  ''' <param name="wrt">
  ''' Il writer attraverso il quale si inserisce il nuovo nodo.
  ''' </param>
  ''' <param name="ns_uri">
  ''' Il namespace del nodo element corrente, e, convenzionalmente, degli attributi
  ''' che per essere NS-qualificati, richiedono di utilizzare il prefisso.
  ''' E' il parserNS che stabilisce i prefissi-namespace.
  ''' </param>
  Public Overridable Sub _
ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    Dim i, j As Integer

    ' Everything goes into attributes of one element, in the order versione, n, m, then v_0_0,
    ' v_0_1 and so on row by row. ConvertiDaXml reads them by position and refuses any other
    ' order.
    wrt.WriteStartElement("SDaMatDouble", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("n", ns_uri, System.Xml.XmlConvert.ToString(NumRig))
    wrt.WriteAttributeString("m", ns_uri, System.Xml.XmlConvert.ToString(NumCol))

    'scrive la sequenza di attributi
    For i = 0 To NumRig - 1
      For j = 0 To NumCol - 1
        wrt.WriteAttributeString( _
                  String.Format("v_{0}_{1}", i, j), _
                  ns_uri, _
                  System.Xml.XmlConvert.ToString(Me(i, j)))
      Next j
    Next i
    wrt.WriteEndElement()
  End Sub

  ''' <summary>
  ''' Inizializza l'oggetto extracciando le informazioni da xmlReader che si
  ''' suppone sia posizionato su di un nodo che rappresenta un oggetto di tipo
  ''' this alla chiamata di questo metodo.
  ''' Dopo aver finito il lavoro il cursore del reader viene portato in Goto 
  ''' subito dopo l'end element del nodo elaborato.
  ''' </summary>
  ''' <param name="rdr">
  ''' Il cursore che punta ad un nodo che rappresenta un oggetto di tipo this
  ''' alla chiamsta di questo metodo.
  ''' </param>
  ''' <param name="ns_uri">
  ''' Namespace del nodo da ispezionare.
  ''' </param>
  Public Overridable Sub _
ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    Dim i, j, nr, nc As Integer

    'controllo iniziale (in element localname="SDaMatDouble" versione=1.0)
    If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "SDaMatDouble" Then
      Throw New ErrXmlConvNomeElementoException("SDaMatDouble", rdr.LocalName)
    End If

    ' Only LocalName is compared, so the prefix chosen for ns_uri does not matter. ns_uri itself
    ' is not checked while reading.
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("SDaMatDouble", "versione")
    End If
    If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("SDaMatDouble", rdr.Value)

    'Legge NumRig
    If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "n" Then
      Throw New ErrXmlConvAttributoMancanteException("SDaMatDouble", "n")
    End If
    nr = System.Xml.XmlConvert.ToInt32(rdr.Value)

    'Legge NumCol
    If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "m" Then
      Throw New ErrXmlConvAttributoMancanteException("SDaMatDouble", "m")
    End If
    nc = System.Xml.XmlConvert.ToInt32(rdr.Value)

    ' Imposta runs only after versione, n and m are accepted, so a bad header throws with the
    ' matrix unchanged. A missing or misplaced cell attribute throws after Imposta, with the
    ' earlier cells already filled.
    Imposta(nr, nc)

    'Legge gli attributi v_0_0, v_0_1 ... v_nr-1_nc-1
    For i = 0 To nr - 1
      For j = 0 To nc - 1
        If Not rdr.MoveToNextAttribute _
        OrElse rdr.LocalName <> String.Format("v_{0}_{1}", i, j) Then
          Throw New ErrXmlConvAttributoMancanteException("SDaMatDouble", _
                       String.Format("v_{0}_{1}", i, j))
        End If
        Me(i, j) = System.Xml.XmlConvert.ToDouble(rdr.Value)
      Next j
    Next i
    ' The reader is on the last attribute. Skip moves to the owning element and past its end, so
    ' the node after the whole element becomes current.
    rdr.Skip()

  End Sub

  ''' <summary>
  ''' Restituisce il nome dell'elemento nel linguaggio xml. Se il non c'è
  ''' un prefisso unico (preso da xmlns:prefisso= uri) da anteporre al nome
  ''' va restituito il solo nome senza colonne. Se il prefisso c'è è del
  ''' tipo prefisso:LocalName.
  ''' </summary>
  ''' <param name="ns_prefix">
  ''' prefisso associato di default al namespace in cui risiede il nodo 
  ''' rappresentante this.
  ''' </param>
  Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' Example: prefix p gives p:SDaMatDouble. Nothing or an empty string gives the bare name.
    If String.IsNullOrEmpty(ns_prefix) Then Return "SDaMatDouble"
    Return ns_prefix & ":" & "SDaMatDouble"
  End Function

#End Region

End Class
#End Region

#Region "SDaMatOggetti"
''' <summary>
''' Classe template per specializzare SDaMatrix utilizzando tipi
''' che siano 
''' 1) con default constructor
''' 2) clonabili
''' 3) XmlConvertibili
''' Utilizzare questa classe e specializzare il generic a patto che 
''' siano soddisfatte le condizioni qui esposte. 
''' NB: Questa classe è generica, ma il concetto di
''' "uguaglianza" che implementa si basa fra gli oggetti
''' si basa sull'operatore = (System.Object). Se tale operatore
''' non è implementato questa classse esibirà comportamenti non voluti.
''' </summary>
<Serializable()> _
Public Class SDaMatOggetti(Of T As {ICloneable, IXmlConvertibile, New }
  ) : Inherits SDaTMatrix(Of T) : Implements ICloneable, IXmlConvertibile

#Region "Costruzione"
  ''' <summary>
  ''' Crea una matrice di dimensione 0 per 0.
  ''' </summary>
  Public Sub New()
  End Sub

  ''' <summary>
  ''' Crea una matrice di nrig elementi int (gli indici di riga
  ''' vanno da 0 a nrig - 1) e ncol elementi int (gli indici di colonna
  ''' vanno da 0 a ncol - 1), con entrambi nrig e ncol non-negativi.
  ''' La matrice è inizializzata con tutti elementi nulli (in particolare,
  ''' se gli elementi sono dei reference type, pari al reference null, mentre
  ''' se sono dei value type pari alla loro inizializzazione di default).
  ''' </summary>
  ''' <param name="nrig">
  ''' Numero di righe della matrice.
  ''' </param>
  ''' <param name="ncol">
  ''' Numero di colonne della matrice.
  ''' </param>
  Public Sub New(ByVal nrig As Integer, ByVal ncol As Integer)
    MyBase.New(nrig, ncol)
  End Sub

  ''' <summary>
  ''' Crea una matrice inizializzandola con gli elementi esistenti
  ''' nella matrice m. Se irig, icol, nrig e ncol sono minori di 0
  ''' oppure irig+nrig > m.NumRig oppure icol+ncol > m.NumCol allora
  ''' viene chiamata la funzione Abort.
  ''' In particolare la matrice di dimensione NumRig x NumCol creata
  ''' è inizializzata con gli elementi A(i', j') = m(irig + i', icol + j'),
  ''' 0 ≤ i' < nrig, 0 ≤ j' < ncol. Ciascun elemento A(i', j') ha
  ''' un differente valore, mentre molti saranno gli elementi A uguali
  ''' fra loro (se la matrice di partenza contiene elementi uguali).
  ''' </summary>
  ''' <param name="m">
  ''' Matrice la cui porzione viene utilizzata per creare l'oggetto.
  ''' </param>
  ''' <param name="irig">
  ''' La prima riga di m che viene utilizzata.
  ''' </param>
  ''' <param name="icol">
  ''' La prima colonna di m che viene utilizzata.
  ''' </param>
  ''' <param name="nrig">
  ''' Numero di righe della matrice.
  ''' </param>
  ''' <param name="ncol">
  ''' Numero di colonne della matrice.
  ''' </param>
  Public Sub New _
(ByVal m As T(,), ByVal irig As Integer, ByVal icol As Integer,
 ByVal nrig As Integer, ByVal ncol As Integer)
    MyBase.New(m, irig, icol, nrig, ncol)
  End Sub

  ''' <summary>
  ''' Crea una matrice inizializzandola con gli elementi esistenti
  ''' nella matrice m. Se irig< 0 oppure icol < 0 oppure nrig <= 0 oppure
  ''' ncol <= 0 oppure irig+nrig > m.NumRig oppure icol+ncol > m.NumCol, allora
  ''' viene chiamata la funzione Abort.
  ''' In particolare la matrice di dimensione nrig x ncol creata
  ''' è inizializzata con gli elementi A(i', j') = m(irig + i', icol + j'),
  ''' 0 ≤ i' < nrig, 0 ≤ j' < ncol. Ciascun elemento A(i', j') ha
  ''' un differente valore, mentre molti saranno gli elementi A uguali
  ''' fra loro (se la matrice di partenza contiene elementi uguali).
  ''' </summary>
  ''' <param name="m">
  ''' Matrice la cui porzione viene utilizzata per creare l'oggetto.
  ''' </param>
  ''' <param name="irig">
  ''' La prima riga di m che viene utilizzata.
  ''' </param>
  ''' <param name="icol">
  ''' La prima colonna di m che viene utilizzata.
  ''' </param>
  ''' <param name="nrig">
  ''' Numero di righe della matrice.
  ''' </param>
  ''' <param name="ncol">
  ''' Numero di colonne della matrice.
  ''' </param>
  Public Sub New _
(ByVal m As SDaMatOggetti(Of T), ByVal irig As Integer, ByVal icol As Integer,
 ByVal nrig As Integer, ByVal ncol As Integer)
    MyBase.New(m, irig, icol, nrig, ncol)
  End Sub

#End Region

#Region "Operatori"

  ''' <summary>
  ''' Restituisce Vero se e solo se l'obj in input a questa funzione è un 
  ''' oggetto della stessa classe di this (anche una sottoclasse). 
  ''' Nel qual caso confronta le dimensioni delle due matrici. Se sono uguali
  ''' paragona ogni elemento dei due oggetti.
  ''' Si noti che per sovrascrivere un metodo di Object con un metodo di una 
  ''' classe bisogna fare l'override, non inserire un nuovo overload del metodo
  ''' ovvero bisogna lasciare Object come argomento e non sostituirlo 
  ''' con lo stesso tipo del caller.
  ''' </summary>
  ''' <param name="obj">
  ''' Oggetto da comparare con this, dello stesso tipo di this.
  ''' </param>
  ''' <returns>
  ''' Restituisce Vero se e solo se obj e this hanno gli stessi contenuti.
  ''' </returns>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean

    Dim b As SDaMatOggetti(Of T)
    If obj Is Nothing Then Return False
    ' TypeOf also accepts subclasses, but only with the same T; a matrix of another element type
    ' is never equal.
    If Not (TypeOf obj Is SDaMatOggetti(Of T)) Then Return False
    b = CType(obj, SDaMatOggetti(Of T))

    ' With different sizes the method returns before any cell is read.
    If Not (NumRig = b.NumRig) Or Not (NumCol = b.NumCol) _
      Then Return False

    For i As Integer = 0 To NumRig - 1
      For j As Integer = 0 To NumCol - 1
        ' Object.Equals counts two Nothing cells as equal and otherwise defers to the element's
        ' own Equals. Element equality is therefore whatever T overrides, or reference identity if
        ' it overrides nothing.
        If Not Object.Equals(Me(i, j), b(i, j)) Then Return False
      Next j
    Next i

    Equals = True

  End Function

  ''' <summary>
  ''' Restituisce un valore diverso da 0 se la matrice a è equivalente alla b.
  ''' Ogni sottoclasse di SDaTMatrix che ridefinisce questa funzione dovrà
  ''' ovviamente ridefinire anche la funzione operator <> .
  ''' </summary>
  ''' <param name="a">
  ''' La prima matrice.
  ''' </param>
  ''' <param name="b">
  ''' La seconda matrice.
  ''' </param>
  ''' <returns>
  ''' Restituisce Vero se e solo se a e b hanno dimensioni uguali e i loro
  ''' elementi sono pari (utilizzando l'operatore =), falso altrimenti.
  ''' </returns>
  Public Shared Operator =(ByVal a As SDaMatOggetti(Of T), _
                           ByVal b As SDaMatOggetti(Of T)) As Boolean
    ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is False. A
    ' Nothing right operand is rejected by Equals.
    If a Is Nothing Then Return b Is Nothing
    Return a.Equals(b)
  End Operator

  ''' <summary>
  ''' Restituisce un valore "vero" (<>0) se la matrice a non è equivalente alla 
  ''' b. Se a e b hanno dimensione diversa, oppure se i loro elementi sono 
  ''' differenti, allora restituisce Vero; se gli elementi sono coincidenti 
  ''' allora restituisce Falso.
  ''' Questo metodo viene utilizzato negli assert come test di disuguaglianza
  ''' fra le matrici.
  ''' </summary>
  ''' <param name="a">
  ''' La prima matrice.
  ''' </param>
  ''' <param name="b">
  ''' La seconda matrice.
  ''' </param>
  ''' <returns>
  ''' Il valore "vero" (<>0) se la matrice a non è equivalente alla 
  ''' b; il valore "falso" (0) in caso contrario.
  ''' </returns>
  Public Shared Operator <>(ByVal a As SDaMatOggetti(Of T), _
                            ByVal b As SDaMatOggetti(Of T)) As Boolean
    Return Not (a = b)
  End Operator

#End Region

#Region "Interfaccia ICloneable"
  ''' <summary>
  ''' Crea una copia di this.
  ''' </summary>
  Protected Overridable Function CloneMe() As Object
    ' Subclasses override CloneMe so that ICloneable.Clone returns their own type. Clone is
    ' Shadows, so which Clone runs depends on the static type of the reference.
    Return Clone()
  End Function

  Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
    Return CloneMe()
  End Function

  ''' <summary>
  ''' Crea una copia di this.
  ''' </summary>
  Public Shadows Function Clone() As SDaMatOggetti(Of T)
    ' The copy is built through the sub-range constructor over the whole matrix (0, 0, NumRig,
    ' NumCol). Whether the cells themselves are cloned depends on that base constructor.
    Clone = New SDaMatOggetti(Of T)(Me, 0, 0, NumRig, NumCol)
  End Function

#End Region

#Region "Interfaccia IXmlConvertibile"
  ''' <summary>
  ''' Inserisce una sequenza di elementi di tipo T nel formato xml
  ''' <SDaMatrix_Of_T nr="numero righe" nc="numero colonne">
  '''   RIPETI NR x NC VOLTE {
  '''     T con T.ConvertiInXml()
  '''   }
  ''' </SDaMatrix_Of_T>
  ''' Viene creato un nuovo nodo, e le informazioni sono inserite nel nuovo nodo e 
  ''' nell'ambito di tale elemento. Si noti, che l'attributo nr e l'attributo nc
  ''' vengono creati NS-qualificati secondo la locazione di default xmlns.
  ''' Eventuali attributi degli elementi SDaMatrix_Of_T vengono generati utilizzando
  ''' la ConvertiInXml di T e quindi restano compliance con quanto definito in 
  ''' tale metodo.
  ''' </summary>
  ''' <param name="wrt">
  ''' Il writer da utilizzare.
  ''' </param>
  ''' <param name="ns_uri">
  ''' Namespace da assegnare al nodo creato rappresentante this.
  ''' prefisso associato di default al namespace in cui risiede il nodo 
  ''' rappresentante this.
  ''' </param>
  Public Overridable Sub _
ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    Dim i, j As Integer

    ' The element name and the versione, nr and nc literals here must match the ones ConvertiDaXml
    ' checks. The children follow in row-major order, one element per cell.
    wrt.WriteStartElement("SDaMatrix_Of_T", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("nr", ns_uri, System.Xml.XmlConvert.ToString(NumRig))
    wrt.WriteAttributeString("nc", ns_uri, System.Xml.XmlConvert.ToString(NumCol))

    'scrive ogni dato
    For i = 0 To NumRig - 1
      For j = 0 To NumCol - 1
        ' Every cell must hold an object here. When T is a reference type, a cell still at Nothing
        ' stops the write with a NullReferenceException, leaving the element open in the writer.
        Me(i, j).ConvertiInXml(wrt, ns_uri)
      Next j
    Next i
    wrt.WriteEndElement()

  End Sub

  ''' <summary>
  ''' Inizializza l'oggetto extracciando le informazioni da xmlReader che si
  ''' suppone sia posizionato su di un nodo che rappresenta un oggetto di tipo
  ''' this alla chiamata di questo metodo.
  ''' Dopo aver finito il lavoro il cursore del reader viene portato in Goto 
  ''' subito dopo l'end element del nodo elaborato. Tutti gli elementi vengono 
  ''' comunque ricreati.
  ''' </summary>
  ''' <param name="rdr">
  ''' Il cursore che punta ad un nodo che rappresenta un oggetto di tipo this
  ''' alla chiamsta di questo metodo.
  ''' </param>
  ''' <param name="ns_uri">
  ''' Namespace del nodo da ispezionare.
  ''' </param>
  Public Overridable Sub _
ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    Dim i, j, nr, nc, col As Integer
    Dim d As T

    'controllo iniziale (in element localname="SDaMatrix_Of_T" versione=1.0)
    If rdr.NodeType <> Xml.XmlNodeType.Element _
    OrElse rdr.LocalName <> "SDaMatrix_Of_T" Then
      Throw New ErrXmlConvNomeElementoException("SDaMatrix_Of_T", rdr.LocalName)
    End If

    ' Attributes are read strictly by position: versione first, then nr, then nc, as ConvertiInXml
    ' writes them. Only LocalName is compared, so the prefix chosen for ns_uri does not matter,
    ' but the same attributes in another order are refused.
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("SDaMatrix_Of_T", "versione")
    End If
    If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("SDaMatrix_Of_T", rdr.Value)

    'Legge nr
    If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "nr" Then
      Throw New ErrXmlConvAttributoMancanteException("SDaMatrix_Of_T", "nr")
    End If
    ' Text that is not an XML integer makes XmlConvert.ToInt32 throw. The matrix is still
    ' untouched at that point because Imposta has not run.
    nr = System.Xml.XmlConvert.ToInt32(rdr.Value)

    'Legge nc
    If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "nc" Then
      Throw New ErrXmlConvAttributoMancanteException("SDaMatrix_Of_T", "nc")
    End If
    nc = System.Xml.XmlConvert.ToInt32(rdr.Value)

    ' The header checks left the reader on the nc attribute, and Depth on an attribute is one more
    ' than on its element. The reader goes back to the element so that col is the container's own
    ' depth, and so that Read steps to its first child.
    rdr.MoveToElement()
    ' col is the container's depth. Every later depth test compares against it to tell whether the
    ' reader is still inside the container.
    col = rdr.Depth
    'muove il cursore dentro l'elemento che contiene la lista di attributi 
    rdr.Read() 'cursore entro il primo elemento d, da creare se c'è
    ' The reader stood on the container's start tag at depth col. If the next node is not deeper,
    ' the element has no children (it was empty or self-closing). The method then returns here,
    ' after Imposta has already given the matrix the stored size.
    Imposta(nr, nc)
    If rdr.Depth <= col Then Exit Sub

    'crea tutti gli oggetti
    For i = 0 To nr - 1
      For j = 0 To nc - 1
        ' Whitespace, comments and other non-element nodes between children are skipped here.
        ' Reaching depth col or less means the container closed before nr times nc children were
        ' read. The method then returns, and the cells not yet reached keep what Imposta left in
        ' them.
        Do While rdr.NodeType <> Xml.XmlNodeType.Element
          rdr.Read() 'cursore entro d
          If rdr.Depth <= col Then Exit Sub
        Loop
        ' Every cell read gets a new instance from the New constraint before its own ConvertiDaXml
        ' fills it.
        d = New T
        ' Each child is handed over on its start tag. The loop relies on T.ConvertiDaXml leaving
        ' the reader past that child's end tag. If the reader stayed on the start tag, the next
        ' pass would find an Element at once and read the same child again.
        d.ConvertiDaXml(rdr, ns_uri) 'cursore alla fine del tag che rappresenta d
        ' Cells are filled in row-major order, the same order ConvertiInXml writes them, so a
        ' child element's position alone decides its cell.
        Me(i, j) = d
      Next j
    Next i

    'esce dal tag SDaMat, e posiziona il cursore subito dopo
    XmlConv.XmlEsciDaElemento(rdr, col)

  End Sub

#End Region

End Class
#End Region 'SDaMatOggetta
