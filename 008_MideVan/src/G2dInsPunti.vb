Imports System.Runtime.Serialization
Imports System.Xml

#Region "Struttura ""G2dInsPunti"""
''' <summary>Struttura che rappresenta un insieme variabile di punti.</summary>
<Serializable()> _
Partial Public NotInheritable Class G2dInsPunti
    Inherits SDaInsVettore(Of G2dPunto)
    Implements IDeserializationCallback ' Interfaccia per II'eventi di Deserializzazione
    Implements IG2dFigura
    Implements IXmlConvertibile

    ' Dati membro
    <NonSerialized()> Private m_lim As G2dRett        ' limite
    ''' <summary>
    ''' m_lim follows the points only while m_lva is True. Single-point changes widen it, bulk
    ''' changes and transformations clear m_lva, and Limiti calls LimCalcola before returning
    ''' it. Both fields are NonSerialized.
    ''' </summary>
    <NonSerialized()> Private m_lva As Boolean        ' limite valido

    ' Costruttore
    Public Sub New()
        LimAzzera()
    End Sub
    Public Sub New(ByVal n As Integer, ByVal p As G2dPunto)
        ' The base constructor takes the point first and the count second. The box is then
        ' computed once for all n copies.
        MyBase.New(p, n)
        LimCalcola()
    End Sub
    Public Sub New(ByVal v() As G2dPunto)
        MyBase.New(v)
        LimCalcola()
    End Sub
    Public Sub New(ByVal v() As G2dPunto, ByVal i As Integer, ByVal n As Integer)
        MyBase.New(v, i, n)
        LimCalcola()
    End Sub
    Public Sub New(ByVal l As IEnumerable(Of G2dPunto))
        MyBase.New(l)
        LimCalcola()
    End Sub
    Public Sub New(ByVal l As IList(Of G2dPunto))
        MyBase.New(l)
        LimCalcola()
    End Sub

    ' Indexer
    Default Public Overloads Property Punto(ByVal i As Integer) As G2dPunto
        Get
            Return Valore(i)
        End Get
        Set(ByVal Value As G2dPunto)
            ' Every indexed write goes through the overridden Valore, so the cached box is
            ' updated for each replaced point.
            Valore(i) = Value
        End Set
    End Property

    ' Ridefinizione della proprietà Valore di SDaInsVettore
    Protected Overrides Property Valore(ByVal i As Integer) As G2dPunto
        Get
            Return MyBase.Valore(i)
        End Get
        Set(ByVal Value As G2dPunto)
            ' LimSostituisci must run before the base setter, because it reads the old point
            ' at i, which the assignment overwrites.
            LimSostituisci(MyBase.Valore(i), Value)
            MyBase.Valore(i) = Value
        End Set
    End Property

    ' Metodi per la gestione dei dati membro
    Public Overrides Sub Aggiungi(ByVal v As G2dPunto)
        MyBase.Aggiungi(v)
        ' LimIncludi widens the box only while it is valid. An invalid box stays invalid until
        ' Limiti rebuilds it.
        LimIncludi(v)
    End Sub
    Public Overrides Sub Aggiungi(ByVal ic As ICollection(Of G2dPunto))
        MyBase.Aggiungi(ic)
        ' Bulk changes do not update the box point by point. Clearing m_lva makes the next
        ' Limiti rebuild it.
        m_lva = False
    End Sub
    Public Overloads Sub Aggiungi(ByVal x As Double, ByVal y As Double)
        Aggiungi(New G2dPunto(x, y))
    End Sub

    Public Overrides Sub Inserisci(ByVal v As G2dPunto, ByVal ind As Integer)
        MyBase.Inserisci(v, ind)
        ' The insert position does not matter to the box, so the same handling as for Aggiungi
        ' applies.
        LimIncludi(v)
    End Sub
    Public Overrides Sub Inserisci(ByVal ic As ICollection(Of G2dPunto), ByVal ind As Integer)
        MyBase.Inserisci(ic, ind)
        m_lva = False
    End Sub

    Public Overrides Sub Rimuovi()
        ' The tail is read before the base removal, because afterwards it is no longer in the
        ' buffer.
        LimRimuovi(MyBase.Buffer.Coda)
        MyBase.Rimuovi()
    End Sub
    Public Overrides Sub Rimuovi(ByVal n As Integer)
        MyBase.Rimuovi(n)
        m_lva = False
    End Sub
    Public Overrides Sub Elimina(ByVal ind As Integer)
        ' Buffer(ind) is read before the base call, because after the deletion a different
        ' point sits at ind.
        LimRimuovi(MyBase.Buffer(ind))
        MyBase.Elimina(ind)
    End Sub
    Public Overrides Sub Elimina(ByVal ind As Integer, ByVal n As Integer)
        MyBase.Elimina(ind, n)
        m_lva = False
    End Sub
    Public Overrides Sub Svuota()
        MyBase.Svuota()
        LimAzzera()
    End Sub

    ''' <summary>Array delle coordinate X dei punti (ogni x dell'array x[i] corrisponde ad un punto).</summary>
    Public Function CoordinateX() As Double()
        ' For an empty set, Dim x(-1) gives a zero-length array, not Nothing.
        Dim x(Numero - 1) As Double, i As Integer
        For i = 0 To Numero - 1
            x(i) = Me(i).x
        Next i
        Return x
    End Function
    ''' <summary>Array delle coordinate Y dei punti (ogni y dell'array x[i] corrisponde ad un punto).</summary>
    Public Function CoordinateY() As Double()
        Dim y(Numero - 1) As Double, i As Integer
        For i = 0 To Numero - 1
            y(i) = Me(i).y
        Next i
        Return y
    End Function

    ''' <summary>Verifica la presenza di un punto nell'insieme.</summary>
    ''' <param name="p">Punto da verificare.</param>
    ''' <returns>True se p appartiene all'insieme, False altrimenti.</returns>
    Public Function Contiene(ByVal p As G2dPunto) As Boolean
        Return MyBase.Buffer.Contiene(p)
    End Function

    ''' <summary>(Se <i>Vero</i>) Elimina i punti successivi dello stesso punto
    ''' anche se non consecutivi.</summary>
    Public Sub EliminaDoppi()
        If Numero <= 0 Then Exit Sub
        Dim i As Integer = 0
        While i < Numero - 1
            Dim j As Integer = i + 1
            While j < Numero
                ' Elimina shifts the next point down into j, so j advances only when nothing
                ' was removed. The first occurrence of each point is kept and the order is
                ' preserved: (0,0), (1,1), (0,0), (2,2), (1,1) becomes (0,0), (1,1), (2,2).
                ' Every pair is compared, O(n²).
                If Me(j) = Me(i) Then 'ATTENZIONE !!! Buffer(i) = Buffer(j) dava TRUE perchè confrontava gli INDIRIZZI, mica i punti!!
                    Elimina(j)
                Else
                    j += 1
                End If
            End While
            i += 1
        End While
    End Sub
    ''' <summary>(Se <i>Vero</i>) Elimina i punti successivi dello stesso punto, meno 
    ''' distanti della <i>precisione</i>, anche se non consecutivi.</summary>
    Public Sub EliminaDoppi(ByVal prec As Double)
        Dim prec2 As Double = prec * prec
        If Numero <= 0 Then Exit Sub
        Dim i As Integer = 0
        While i < Numero - 1
            Dim j As Integer = i + 1
            While j < Numero
                ' Squared distances are compared, so no square root is needed. Because prec is
                ' squared, a negative prec acts like its absolute value. Each later point is
                ' compared with the kept point i, not with its neighbour: on a line, 0, 0.6,
                ' 1.2 with prec = 1 gives 0, 1.2.
                If G2d.DistanzaPuntoPunto2(Me(j), Me(i)) <= prec2 Then
                    Elimina(j)
                Else
                    j += 1
                End If
            End While
            i += 1
        End While
    End Sub
    ''' <summary>(Se <i>Vero</i>) Elimina soltanto i punti successivi dello stesso punto 
    ''' nei casi in cui si trovino consecutivi.</summary>
    Public Sub EliminaConsecutiviUguali()
        If Numero <= 0 Then Exit Sub
        Dim i As Integer = 0
        While i < Numero - 1
            Dim j As Integer = i + 1
            While j < Numero
                ' Only the run right after i is collapsed: A, A, B, A becomes A, B, A.
                If Me(j) = Me(i) Then
                    Elimina(j)
                Else
                    Exit While 'per passare al prossimo vertice da verificare
                End If
            End While
            i += 1
        End While
    End Sub
    ''' <summary>(Se <i>Vero</i>) Elimina i punti successivi dello stesso punto, meno 
    ''' distanti della <i>precisione</i>, soltanto nei casi in cui si trovino 
    ''' consecutivi.</summary>
    Public Sub EliminaConsecutiviUguali(ByVal prec As Double)
        Dim prec2 As Double = prec * prec
        If Numero <= 0 Then Exit Sub
        Dim i As Integer = 0
        While i < Numero - 1
            Dim j As Integer = i + 1
            While j < Numero
                ' The comparison stays with the head of the run, i. A slowly drifting run 0,
                ' 0.6, 1.2 with prec = 1 becomes 0, 1.2, and 1.2 then heads the next check.
                If G2d.DistanzaPuntoPunto2(Me(j), Me(i)) <= prec2 Then
                    Elimina(j)
                Else
                    Exit While 'per passare al prossimo vertice da verificare
                End If
            End While
            i += 1
        End While
    End Sub
    ''' <summary>Elimina ogni punto con componente x uguale al precedente.</summary>
    ''' <param name="manes">Se iniziando l'eliminazione da due punti con x uguale la procedura
    ''' continua anche per il terzo, ecc ecc, eliminando altri punti dopo, che possono avere 
    ''' la x di nuovo diversa. Se False, soltanto il secondo punto della coppia verrà eliminato.</param> 
    Public Sub EliminaConsecutiviStessaX(ByVal manes As Boolean)
        If Numero <= 0 Then Exit Sub
        Dim i As Integer = 0
        While i < Numero - 1
            Dim x As Double = Me(i).x
            Dim j As Integer = i + 1
            Dim x1 As Double
            While j < Numero
                x1 = Me(j).x
                ' Exact Double comparison, with no tolerance.
                If x1 = x Then
                    ' With manes False the whole run of equal x after i is removed: x = 1, 1,
                    ' 1, 2 gives 1, 2. With manes True a point is removed only when the next
                    ' one has the same x too, so the first and last point of each run stay: 1,
                    ' 1, 1, 2 gives 1, 1, 2.
                    If manes Then
                        ' When manes is True, the last point of the set is never removed.
                        If j = Numero - 1 Then Exit While
                        If Me(j + 1).x <> x Then Exit While
                    End If
                    Elimina(j)
                Else
                    Exit While 'per passare al prossimo vertice da verificare
                End If
            End While
            i += 1
        End While
    End Sub
    ''' <summary>Elimina ogni punto con componente y uguale al precedente.</summary>
    ''' <param name="manes">Se iniziando l'eliminazione da due punti con y uguale la procedura
    ''' continua anche per il terzo, ecc ecc, eliminando altri punti dopo, che possono avere 
    ''' la y di nuovo diversa. Se False, soltanto il secondo punto della coppia verrà eliminato.</param> 
    Public Sub EliminaConsecutiviStessaY(ByVal manes As Boolean)
        If Numero <= 0 Then Exit Sub
        Dim i As Integer = 0
        While i < Numero - 1
            Dim y As Double = Me(i).y
            Dim j As Integer = i + 1
            Dim y1 As Double
            While j < Numero
                y1 = Me(j).y
                If y1 = y Then
                    ' Same rules as EliminaConsecutiviStessaX, applied to y.
                    If manes Then
                        If j = Numero - 1 Then Exit While
                        If Me(j + 1).y <> y Then Exit While
                    End If
                    Elimina(j)
                Else
                    Exit While 'per passare al prossimo vertice da verificare
                End If
            End While
            i += 1
        End While
    End Sub

    ' Ritorna l'incremento di numero in quanto la nuova poligonale contiene punti in più.
    ''' <summary>Inserisce una serie di punti nell'insieme ogni volta la distanza massima tra due 
    ''' punti supera la <i>precisione</i> (solo per punti "successivi" o "prevertici") in modo 
    ''' che la nuova serie di punti e la vecchia descrivano la stessa curva, approssimandola in modo 
    ''' migliore con l'aumentare del numero dei punti.</summary>
    ''' <param name="dmax">Precisione della nuova serie di punti.</param>
    ''' <return>Numero di punti inseriti.</return>
    Public Function DistanzaMax(ByVal dmax As Double) As Integer
        ' A dmax at or below Double.Epsilon, the smallest positive Double, returns 0 before it
        ' is ever used as a divisor. Fewer than two points have no segment to split.
        If Numero < 2 OrElse dmax <= Double.Epsilon Then Return 0
        Dim n1 As Integer = Numero, i As Integer = 0
        Dim dist As Double
        ' j only counts the n1 - 1 original segments, while i walks the growing list. The
        ' segment from the last point back to the first is not split.
        For j As Integer = 0 To n1 - 2
            dist = Math.Sqrt(G2d.DistanzaPuntoPunto2(Me(i + 1), Me(i)))
            If dist > dmax Then
                Dim nv As Double = dist / dmax
                ' iv is how many points go inside the segment so that every piece is at most
                ' dmax. With dist = 10 and dmax = 3, nv = 3.33, iv = 3, and there are four
                ' pieces of 2.5. Convert.ToInt32 throws OverflowException when dist / dmax
                ' exceeds Int32.MaxValue.
                Dim iv As Integer = Convert.ToInt32(Math.Floor(nv))
                ' On an exact multiple one point fewer is needed. With dist = 9 and dmax = 3,
                ' nv = 3, iv = 2, and there are three pieces of 3.
                If Math.Floor(nv) = nv Then iv -= 1
                Dim p As G2dPunto
                For k As Integer = 1 To iv
                    ' At step k the k - 1 points already inserted sit before the end point, so
                    ' Me(i + k) is still the original end of the segment and the fraction k /
                    ' (iv + 1) is taken on the original segment. For iv = 3 the fractions are
                    ' 1/4, 2/4 and 3/4.
                    p = G2d.PuntoMedio(Me(i), Me(i + k), k / (iv + 1.0))
                    Inserisci(p, i + k)
                Next k
                ' Skips the points just inserted, so i lands on the original end point, which
                ' starts the next segment.
                i += iv 'Indice del prossimo punto da controllare
            End If
            i += 1 'Prossimo punto
        Next j
        ' Number of points inserted: 0 when no segment was longer than dmax.
        Return Numero - n1
    End Function

    ''' <summary>Calcola la posizione del punto dell'insieme più vicino al Punto p.</summary>
    ''' <param name="ind">Indice del punto più vicino. Se nessuno, -1.</param>
    ''' <param name="d2">Distanza al quadrato del punto più vicino.</param>
    Public Sub PuntoVicino(ByVal p As G2dPunto, ByRef ind As Integer, ByRef d2 As Double)
        d2 = Double.MaxValue : ind = -1
        For i As Integer = 0 To Numero - 1
            Dim d As Double = G2d.DistanzaPuntoPunto2(p, Me(i))
            ' Strict less-than keeps the lowest index on ties. For an empty set, ind stays -1
            ' and d2 stays Double.MaxValue. d2 is a squared distance.
            If d < d2 Then ind = i : d2 = d
        Next
    End Sub

    ' Funzioni di selezione
    ''' <summary>Indice del punto inferiore-destro in un insieme di punti.</summary>
    Public Function PuntoInfDes() As Integer
        Return G2d.IndicePuntoInfDes(MyBase.Buffer, 0, Numero)
    End Function
    ''' <summary>Indice del punto inferiore-destro in un intervallo dell'insieme di punti.</summary>
    ''' <param name="ind0">Indice del primo punto dell'intervallo.</param>
    ''' <param name="n">Numero di punti da considerare.</param>
    Public Function PuntoInfDes(ByVal ind0 As Integer, ByVal n As Integer) As Integer
        Return G2d.IndicePuntoInfDes(MyBase.Buffer, ind0, n)
    End Function
    ''' <summary>Indice del punto inferiore-sinistro in un insieme di punti.</summary>
    Public Function PuntoInfSin() As Integer
        Return G2d.IndicePuntoInfSin(MyBase.Buffer, 0, Numero)
    End Function
    ''' <summary>Indice del punto inferiore-sinistro in un intervallo dell'insieme di punti.</summary>
    ''' <param name="ind0">Indice del primo punto dell'intervallo.</param>
    ''' <param name="n">Numero di punti da considerare.</param>
    Public Function PuntoInfSin(ByVal ind0 As Integer, ByVal n As Integer) As Integer
        Return G2d.IndicePuntoInfSin(MyBase.Buffer, ind0, n)
    End Function
    ''' <summary>Indice del punto superiore-destro in un insieme di punti.</summary>
    Public Function PuntoSupDes() As Integer
        Return G2d.IndicePuntoSupDes(MyBase.Buffer, 0, Numero)
    End Function
    ''' <summary>Indice del punto superiore-destro in un intervallo dell'insieme di punti.</summary>
    ''' <param name="ind0">Indice del primo punto dell'intervallo.</param>
    ''' <param name="n">Numero di punti da considerare.</param>
    Public Function PuntoSupDes(ByVal ind0 As Integer, ByVal n As Integer) As Integer
        Return G2d.IndicePuntoSupDes(MyBase.Buffer, ind0, n)
    End Function
    ''' <summary>Indice del punto superiore-sinistro in un insieme di punti.</summary>
    Public Function PuntoSupSin() As Integer
        Return G2d.IndicePuntoSupSin(MyBase.Buffer, 0, Numero)
    End Function
    ''' <summary>Indice del punto superiore-sinistro in un intervallo dell'insieme di punti.</summary>
    ''' <param name="ind0">Indice del primo punto dell'intervallo.</param>
    ''' <param name="n">Numero di punti da considerare.</param>
    Public Function PuntoSupSin(ByVal ind0 As Integer, ByVal n As Integer) As Integer
        Return G2d.IndicePuntoSupSin(MyBase.Buffer, ind0, n)
    End Function
    ''' <summary>Indice del punto destro-inferiore in un insieme di punti.</summary>
    Public Function PuntoDesInf() As Integer
        Return G2d.IndicePuntoDesInf(MyBase.Buffer, 0, Numero)
    End Function
    ''' <summary>Indice del punto destro-inferiore in un intervallo dell'insieme di punti.</summary>
    ''' <param name="ind0">Indice del primo punto dell'intervallo.</param>
    ''' <param name="n">Numero di punti da considerare.</param>
    Public Function PuntoDesInf(ByVal ind0 As Integer, ByVal n As Integer) As Integer
        Return G2d.IndicePuntoDesInf(MyBase.Buffer, ind0, n)
    End Function
    ''' <summary>Indice del punto sinistro-inferiore in un insieme di punti.</summary>
    Public Function PuntoSinInf() As Integer
        Return G2d.IndicePuntoSinInf(MyBase.Buffer, 0, Numero)
    End Function
    ''' <summary>Indice del punto sinistro-inferiore in un intervallo dell'insieme di punti.</summary>
    ''' <param name="ind0">Indice del primo punto dell'intervallo.</param>
    ''' <param name="n">Numero di punti da considerare.</param>
    Public Function PuntoSinInf(ByVal ind0 As Integer, ByVal n As Integer) As Integer
        Return G2d.IndicePuntoSinInf(MyBase.Buffer, ind0, n)
    End Function
    ''' <summary>Indice del punto destro-superiore in un insieme di punti.</summary>
    Public Function PuntoDesSup() As Integer
        Return G2d.IndicePuntoDesSup(MyBase.Buffer, 0, Numero)
    End Function
    ''' <summary>Indice del punto destro-superiore in un intervallo dell'insieme di punti.</summary>
    ''' <param name="ind0">Indice del primo punto dell'intervallo.</param>
    ''' <param name="n">Numero di punti da considerare.</param>
    Public Function PuntoDesSup(ByVal ind0 As Integer, ByVal n As Integer) As Integer
        Return G2d.IndicePuntoDesSup(MyBase.Buffer, ind0, n)
    End Function
    ''' <summary>Indice del punto sinistro-superiore in un insieme di punti.</summary>
    Public Function PuntoSinSup() As Integer
        Return G2d.IndicePuntoSinSup(MyBase.Buffer, 0, Numero)
    End Function
    ''' <summary>Indice del punto sinistro-superiore in un intervallo dell'insieme di punti.</summary>
    ''' <param name="ind0">Indice del primo punto dell'intervallo.</param>
    ''' <param name="n">Numero di punti da considerare.</param>
    Public Function PuntoSinSup(ByVal ind0 As Integer, ByVal n As Integer) As Integer
        Return G2d.IndicePuntoSinSup(MyBase.Buffer, ind0, n)
    End Function

    ' Funzioni geometriche
    ''' <summary>Trasla l'indice iniziale di "ind" posizioni.</summary>
    Public Sub TraslaIndiceIniziale(ByVal ind As Integer)
        ' Moving the start index forward by ind is a shift of -ind positions.
        TraslaIndici(-ind)
    End Sub
    ''' <summary>Trasla gli indici di "npos" posizioni.</summary>
    Public Overloads Sub TraslaIndici(ByVal npos As Integer)
        MyBase.Buffer.Trasla(npos)
    End Sub
    ''' <summary>Trasla una parte dell'insieme di "npos" posizioni.</summary>
    ''' <param name="ind0">Indice del primo punto da trasalre.</param>
    ''' <param name="nele">Numero di punti da ruotare.</param>
    ''' <param name="npos">Numero di posizioni di cui traslare i punti da ind0 in poi.</param>
    Public Overloads Sub TraslaIndici(ByVal ind0 As Integer, ByVal nele As Integer, ByVal npos As Integer)
        MyBase.Buffer.Trasla(ind0, nele, npos)
    End Sub
    ''' <summary>Ordina cresc. secondo la x e a parità di x secondo la y.</summary>
    Public Sub Ordina()
        ' Reordering does not change which points are in the set, so the cached box stays
        ' valid. The same holds for TraslaIndici.
        MyBase.Buffer.Ordina()
    End Sub
    ''' <summary>Ordina cresc. secondo la x e a parità di x secondo la y.</summary>
    Public Sub OrdinaX()
        ' Same comparer as OrdinaXCresYCres.
        MyBase.Buffer.Ordina(New G2dPunto.ConfrontaPerXCresYCres)
    End Sub
    ''' <summary>Ordina cresc. secondo la x e a parità di x secondo la y.</summary>
    Public Sub OrdinaXCresYCres()
        MyBase.Buffer.Ordina(New G2dPunto.ConfrontaPerXCresYCres)
    End Sub
    ''' <summary>Ordina cresc. secondo la x e a parità di x decr. secondo la y.</summary>
    Public Sub OrdinaXCresYDecr()
        MyBase.Buffer.Ordina(New G2dPunto.ConfrontaPerXCresYDecr)
    End Sub
    ''' <summary>Ordina decr. secondo la x e a parità di x cresc. secondo la y.</summary>
    Public Sub OrdinaXDecrYCres()
        MyBase.Buffer.Ordina(New G2dPunto.ConfrontaPerXDecrYCres)
    End Sub
    ''' <summary>Ordina decr. secondo la x e a parità di x secondo la y.</summary>
    Public Sub OrdinaXDecrYDecr()
        MyBase.Buffer.Ordina(New G2dPunto.ConfrontaPerXDecrYDecr)
    End Sub
    ''' <summary>Ordina cresc. secondo la y e a parità di y secondo la x.</summary>
    Public Sub OrdinaY()
        ' Same comparer as OrdinaYCresXCres.
        MyBase.Buffer.Ordina(New G2dPunto.ConfrontaPerYCresXCres)
    End Sub
    ''' <summary>Ordina cresc. secondo la y e a parità di y secondo la x.</summary>
    Public Sub OrdinaYCresXCres()
        MyBase.Buffer.Ordina(New G2dPunto.ConfrontaPerYCresXCres)
    End Sub
    ''' <summary>Ordina cresc. secondo la y e a parità di y decr. secondo la x.</summary>
    Public Sub OrdinaYCresXDecr()
        MyBase.Buffer.Ordina(New G2dPunto.ConfrontaPerYCresXDecr)
    End Sub
    ''' <summary>Ordina decr. secondo la y e a parità di y cresc. secondo la x.</summary>
    Public Sub OrdinaYDecrXCres()
        MyBase.Buffer.Ordina(New G2dPunto.ConfrontaPerYDecrXCres)
    End Sub
    ''' <summary>Ordina decr. secondo la y e a parità di y decr. secondo la x.</summary>
    Public Sub OrdinaYDecrXDecr()
        MyBase.Buffer.Ordina(New G2dPunto.ConfrontaPerYDecrXDecr)
    End Sub
    ''' <summary>Ordina cresc. secondo la distanza dal punto pc.</summary>
    Public Sub OrdinaDistanzaCres(ByVal pc As G2dPunto)
        MyBase.Buffer.Ordina(New G2dPunto.ConfrontaPerDistanzaCres(pc))
    End Sub
    ''' <summary>Ordina decr. secondo la distanza dal punto pc.</summary>
    Public Sub OrdinaDistanzaDecr(ByVal pc As G2dPunto)
        MyBase.Buffer.Ordina(New G2dPunto.ConfrontaPerDistanzaDecr(pc))
    End Sub
    ''' <summary>Ordina cresc. secondo l'angolo di inclinazione rispetto alla retta per il punto pc 
    ''' con la direzione vd passante.</summary>
    Public Sub OrdinaDirezioneCres(ByVal vd As G2dVettore)
        MyBase.Buffer.Ordina(New G2dPunto.ConfrontaPerDirezioneCres(vd))
    End Sub
    ''' <summary>Ordina decr. secondo l'angolo di inclinazione rispetto alla retta per il punto pc 
    ''' con la direzione vd passante.</summary>
    Public Sub OrdinaDirezioneDecr(ByVal vd As G2dVettore)
        MyBase.Buffer.Ordina(New G2dPunto.ConfrontaPerDirezioneDecr(vd))
    End Sub

    ' Funzioni geometriche
    ''' <summary>Trasla le coordinate dei punti.</summary>
    Public Sub Trasla(ByVal v As G2dVettore) Implements IG2dFigura.Trasla
        For i As Integer = 0 To Numero - 1
            Buffer(i) = Buffer(i).Traslato(v)
        Next
        ' The points are written through Buffer, which skips the per-point box handling.
        ' Instead the box is moved once by the same (u, v). m_lva keeps its value, since the
        ' translated box encloses the translated points.
        m_lim.Trasla(v.u, v.v)
    End Sub
    ''' <summary>Ruota le coordinate dei punti.</summary>
    Public Sub Ruota(ByVal teta As Double, ByVal x0 As Double, ByVal y0 As Double) Implements IG2dFigura.Ruota
        Dim t As New G2dTrasf(teta, x0, y0)
        Trasforma(t)
    End Sub
    ''' <summary>Trasforma le coordinate dei punti.</summary>
    Public Sub Trasforma(ByVal t As G2dTrasf) Implements IG2dFigura.Trasforma
        For i As Integer = 0 To Numero - 1
            Buffer(i) = t.Trasforma(Buffer(i))
        Next
        ' A rotation or general transformation does not carry an axis-aligned box onto the new
        ' one, so the box is marked for rebuild.
        m_lva = False
    End Sub

    ' Limiti
    ''' <summary>True ("Vero").</summary>
    Public ReadOnly Property Limitato() As Boolean Implements IG2dFigura.Limitato
        Get
            Return True
        End Get
    End Property
    ''' <summary>Ritorna i limiti.</summary>
    Public Function Limiti() As G2dRett Implements IG2dFigura.Limiti
        LimCalcola()
        Return m_lim
    End Function
    ' Gestione limiti
    Private Sub LimAzzera()
        m_lim = G2dRett.Nullo
        m_lva = False
    End Sub
    ' Ricalcola i limiti da tutti i punti se non sono validi
    Private Sub LimCalcola()
        If m_lva Then Return
        m_lim = G2dRett.Nullo
        If Numero > 0 Then
            m_lim = New G2dRett(Me(0), Me(0))
            For i As Integer = 1 To Numero - 1
                m_lim.Includi(Me(i))
            Next
        End If
        m_lva = True
    End Sub
    Private Sub LimIncludi(ByVal p As G2dPunto)
        If m_lva Then m_lim.Includi(p)
    End Sub
    Private Sub LimIncludi(ByVal x As Double, ByVal y As Double)
        If m_lva Then m_lim.Includi(x, y)
    End Sub
    Private Sub LimRimuovi(ByVal p As G2dPunto)
        If m_lva AndAlso Not m_lim.Contiene(p) Then m_lva = False
    End Sub
    Private Sub LimSostituisci(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto)
        If m_lva Then
            If Not m_lim.Contiene(p0) Then m_lva = False Else m_lim.Includi(p1)
        End If
    End Sub

#Region "Interfaccia IDeserializationCallback"
    ' Gestisce l'evento della deserializzazione (che non chiama il costruttore)
    Sub OnDeserialization(ByVal sender As Object) Implements IDeserializationCallback.OnDeserialization
        ' Because m_lim and m_lva are NonSerialized, they come back here with default values.
        ' Resetting to G2dRett.Nullo with m_lva False makes the next Limiti rebuild the box.
        LimAzzera()
    End Sub
#End Region

#Region "Interfaccia ICloneable"
    ''' <summary>Implementa ICloneable.Clone (<b>ritorna un ICloneable</b>).</summary>
    Private Function IClone() As Object Implements ICloneable.Clone
        Return Me.Clone
    End Function
    ''' <summary>Ritorna un G2dInsPunti (<b>polimorfo</b>).</summary>
    ''' <remarks>Supporto all'epressioni polimorfe.</remarks>
    Public Shadows Function Clone() As G2dInsPunti
        ' Crea un nuovo oggetto G2dInsPunti
        Dim ip As New G2dInsPunti
        ' Aggiunge gli elementi del vettore interno
        ip.Buffer.Aggiungi(MyBase.Buffer)
        ' Aggiorna limite
        ip.m_lim = m_lim : ip.m_lva = m_lva
        ' The points were added through Buffer, skipping the per-point box updates. The cached
        ' box and its flag are copied instead, so the clone needs no rebuild.
        Return ip
    End Function
#End Region

    ''' <summary>Verifica l'uguaglianza strutturale (non ReferenceEquals()).</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' If parameter cannot be cast to G2dInsPunti return false.
        Dim ip As G2dInsPunti = TryCast(obj, G2dInsPunti)
        If ip Is Nothing Then Return False
        ' Return true if the fields match
        ' Confronta anche il numero dei punti
        If ip.Numero <> Numero Then Return False
        ' Order counts: the same points in a different order are not equal. Points are
        ' compared with the G2dPunto operator.
        For i As Integer = 0 To Numero - 1
            If Me(i) <> ip(i) Then Return False
        Next
        Return True
    End Function

    ''' <summary>Verifica l'uguaglianza strutturale (non ReferenceEquals()).
    ''' <para>Implementato (non richiesto) l'overload dell'operatore ==.</para></summary>
    Public Shared Operator =(ByVal a As G2dInsPunti, ByVal b As G2dInsPunti) As Boolean
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator
    ''' <summary>Verifica la non uguaglianza strutturale (non ReferenceEquals()).
    ''' <para>Implementato (non richiesto) l'overload dell'operatore <>.</para></summary>
    Public Shared Operator <>(ByVal a As G2dInsPunti, ByVal b As G2dInsPunti) As Boolean
        ' Defined through =, so the two operators always give opposite results.
        Return Not a = b
    End Operator

#Region "Interfaccia IXmlConvertibile"
    ''' <summary>Esegue la conversione in xml.</summary>
    ''' <param name="wrt">XmlWriter da utilizzare.</param>
    ''' <param name="ns_uri">URI del namespace dell'oggetto xml.</param>
    ''' <exception cref="XmlException">Eccezione generica Xml.</exception>
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' Scrive elemento G2dInsPunti
        wrt.WriteStartElement("G2dInsPunti", ns_uri)
        ' ConvertiDaXml requires versione as the first attribute and n as the next one, so
        ' this write order is part of the format.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("n", ns_uri, XmlConvert.ToString(Numero))

        For i As Integer = 0 To Numero - 1
            Me(i).ConvertiInXml(wrt, ns_uri)
        Next i

        ' Chiude elemento G2dInsPunti
        wrt.WriteEndElement()
    End Sub
    ''' <summary>Esegue la conversione da Xml.</summary>
    ''' <param name="rdr">XmlReader da utilizzare.</param>
    ''' <param name="ns_uri">URI del namespace dell'oggetto xml.</param>
    ''' <exception cref="XmlException">Eccezione generica Xml.</exception>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' Legge elemento G2dInsPunti
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "G2dInsPunti" Then _
            Throw New ErrXmlConvNomeElementoException("G2dInsPunti", rdr.LocalName)

        ' Attributo "versione"
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then _
            Throw New ErrXmlConvAttributoMancanteException("G2dInsPunti", "versione")
        ' Only the exact string "1.0" is accepted.
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("G2dInsPunti", rdr.Value)

        ' Attributo "n"
        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "n" Then _
            Throw New ErrXmlConvAttributoMancanteException("G2dInsPunti", "n")
        ' XmlConvert.ToInt32 throws when the value is not a valid Int32. A zero or negative n
        ' reads no points.
        Dim n As Integer = XmlConvert.ToInt32(rdr.Value)
        ' After moving back to the element, its depth d becomes the reference: any node at
        ' depth d or less is past its end. An empty element returns after Svuota, so the
        ' set is left empty.
        rdr.MoveToElement()
        ' Salva la profondità del nodo
        Dim d As Integer = rdr.Depth
        ' Legge l'elemento successivo
        rdr.Read()
        ' Svuota
        Svuota()
        ' Termina se ha già finito di leggere l'elemento 
        If rdr.Depth <= d Then Exit Sub
        m_lva = False

        'In realtà n è ridondante, perchè lo Xml deve contenere comunque la chiusura dell'elemento
        For i As Integer = 0 To n - 1
            ' Legge elementi G2dPunto.
            While rdr.NodeType <> XmlNodeType.Element
                ' Whitespace, comments and other non-element nodes between points are skipped.
                ' If the element closes before n points are read, the method returns with the
                ' points read so far and the reader on the closing node.
                rdr.Read()
                ' Termina se ha già finito di leggere l'elemento 
                If rdr.Depth <= d Then Exit Sub
            End While
            Dim p As New G2dPunto
            p.ConvertiDaXml(rdr, ns_uri)
            ' With m_lva False, Aggiungi leaves the box alone, and it is rebuilt on the next
            ' Limiti.
            Aggiungi(p)
        Next i

        ' Ora il reader si trova all'elemento successivo di G2dInsPunti, oppure allo stesso elemento
        ' se è vuoto, oppure alla chiusura prematura dell'elemento.
        ' Controlla che il reader sia all'elemento successivo, o esce dall'elemento.
        XmlConv.XmlEsciDaElemento(rdr, d)
    End Sub
    ''' <summary>Ritorna il nome dell'elemento Xml, preceduto dal prefisso fornito.</summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' A null or empty prefix gives the bare element name, otherwise "prefix:G2dInsPunti".
        If String.IsNullOrEmpty(ns_prefix) Then NomeElementoXml = "G2dInsPunti" _
        Else NomeElementoXml = ns_prefix & ":G2dInsPunti"
    End Function
#End Region

End Class
#End Region

#Region "Struttura ""G2dInsVettApp"""
''' <summary>Struttura che rappresenta un insieme variabile di vettori applicati.</summary>
<Serializable()> _
Public NotInheritable Class G2dInsVettApp
    Inherits SDaInsVettore(Of G2dVettApp)
    Implements IG2dFigura
    Implements IXmlConvertibile

    ' Costruttore
    Public Sub New()
    End Sub
    ''' <summary>
    ''' The base constructor takes the vector first and the count second.
    ''' </summary>
    Public Sub New(ByVal n As Integer, ByVal v As G2dVettApp)
        MyBase.New(v, n)
    End Sub

    ' Indexer
    Default Public Shadows Property Vettore(ByVal i As Integer) As G2dVettApp
        Get
            Return MyBase.Valore(i)
        End Get
        Set(ByVal Value As G2dVettApp)
            MyBase.Valore(i) = Value
        End Set
    End Property

    ' Calcolo delle componenti della risultante sulle coordinate
    ''' <summary>Risultante dell'insieme di vettori applicati, in direzione X.</summary>
    Public Function RisultanteX() As Double
        ' An empty set sums to 0.
        Dim r As Double = 0.0#
        For i As Integer = 0 To Numero - 1
            r += Me(i).u
        Next
        Return r
    End Function
    ''' <summary>Risultante dell'insieme di vettori applicati, in direzione Y.</summary>
    Public Function RisultanteY() As Double
        Dim r As Double = 0.0#
        For i As Integer = 0 To Numero - 1
            r += Me(i).v
        Next
        Return r
    End Function
    ''' <summary>Momento di polo p0 della risultante dell'insieme di vettori applicati.</summary>
    Public Function RisultanteMom(ByVal p0 As G2dPunto) As Double
        Dim r As Double = 0.0#
        For i As Integer = 0 To Numero - 1
            Dim va As G2dVettApp = Me(i)
            Dim vx As Double = va.x - p0.x
            Dim vy As Double = va.y - p0.y
            ' z component of the cross product of (position relative to p0) and (u, v),
            ' positive counter-clockwise. For u = 0, v = 2 applied at (3, 0) with p0 at the
            ' origin: 2·3 − 0·0 = 6.
            r += va.v * vx - va.u * vy
        Next
        Return r
    End Function
    ''' <summary>Calcola e ritorna l'equivalente dell'insieme di vettori, concentrato nel p0-p1.
    ''' <para>I punti p0 e p1 definiscono la stessa posizione del vettore concentrato e la sua direzione.</para></summary>
    Public Function Risultante(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As G2dVettApp
        ' Se l'insieme è vuoto, ritorna un vettore nullo
        If Numero <= 0 Then Return G2dVettApp.Zero
        ' Calcola le componenti della risultante
        Dim rx As Double = RisultanteX()
        Dim ry As Double = RisultanteY()
        Dim rm As Double = RisultanteMom(p0)

        ' Crea il vettore risultante
        Dim vr As New G2dVettore(rx, ry)
        ' ... lo applica
        Dim p As G2dPunto = G2d.PuntoApplicazione(vr, p0, rm, p0, p1)
        Return New G2dVettApp(p, vr)

    End Function

    ' Funzioni geometriche
    ''' <summary>Trasla le coordinate dei vettori.</summary>
    Public Sub Trasla(ByVal v As G2dVettore) Implements IG2dFigura.Trasla
        Dim t As New G2dTrasf(v.u, v.v)
        Trasforma(t)
    End Sub
    ''' <summary>Ruota le coordinate dei vettori.</summary>
    Public Sub Ruota(ByVal teta As Double, ByVal x0 As Double, ByVal y0 As Double) Implements IG2dFigura.Ruota
        Dim t As New G2dTrasf(teta, x0, y0)
        Trasforma(t)
    End Sub
    ''' <summary>Trasforma le coordinate dei vettori.</summary>
    Public Sub Trasforma(ByVal t As G2dTrasf) Implements IG2dFigura.Trasforma
        For i As Integer = 0 To Numero - 1
            ' Each vector is read, transformed and written back, so the change reaches the set
            ' through the Valore setter.
            Dim v As G2dVettApp = MyBase.Valore(i)
            v.Trasforma(t)
            MyBase.Valore(i) = v
        Next
    End Sub

    ' Limiti
    ''' <summary>True ("Vero").</summary>
    Public ReadOnly Property Limitato() As Boolean Implements IG2dFigura.Limitato
        Get
            Return True
        End Get
    End Property
    ''' <summary>Ritorna i limiti.</summary>
    Public Function Limiti() As G2dRett Implements IG2dFigura.Limiti
        ' Il punto è un punto e riguarda il punto applicazione del vettore
        ' Il metodo G2dInsPunti.Limiti() ne tiene conto.
        If Numero > 0 Then
            ' Only application points count, not the tips of the vectors. The box starts as
            ' the zero-size box at the first point, and each further point widens it. An empty
            ' set gives New G2dRett.
            Dim r As New G2dRett(Me(0).Punto, Me(0).Punto)
            For i As Integer = 1 To Numero - 1
                r.Includi(Me(i).Punto)
            Next
            Return r
        Else
            Return New G2dRett
        End If
    End Function

#Region "Interfaccia ICloneable"
    ''' <summary>Implementa ICloneable.Clone (<b>ritorna un ICloneable</b>).</summary>
    Private Function IClone() As Object Implements ICloneable.Clone
        Return Me.Clone
    End Function
    ''' <summary>Ritorna un G2dInsVettApp (<b>polimorfo</b>).</summary>
    ''' <remarks>Supporto all'epressioni polimorfe.</remarks>
    Public Shadows Function Clone() As G2dInsVettApp
        ' Crea un nuovo oggetto G2dInsVettApp
        Dim iv As New G2dInsVettApp
        ' Aggiunge gli elementi del vettore interno
        iv.Buffer.Aggiungi(MyBase.Buffer)

        Return iv
    End Function
#End Region

    ''' <summary>Verifica l'uguaglianza strutturale (non ReferenceEquals()).</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' If parameter cannot be cast to G2dInsVettApp return false.
        Dim iv As G2dInsVettApp = TryCast(obj, G2dInsVettApp)
        If iv Is Nothing Then Return False
        ' Return true if the fields match 
        If iv.Numero <> Numero Then Return False
        For i As Integer = 0 To Numero - 1
            ' Elements are compared with Equals, in order, so the same vectors in a different
            ' order are not equal.
            If Not Me(i).Equals(iv(i)) Then Return False
        Next
        Return True
    End Function

    ''' <summary>Verifica l'uguaglianza strutturale (non ReferenceEquals()).
    ''' <para>Implementato (non richiesto) l'overload dell'operatore ==.</para></summary>
    Public Shared Operator =(ByVal a As G2dInsVettApp, ByVal b As G2dInsVettApp) As Boolean
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator
    ''' <summary>Verifica la non uguaglianza strutturale (non ReferenceEquals()).
    ''' <para>Implementato (non richiesto) l'overload dell'operatore <>.</para></summary>
    Public Shared Operator <>(ByVal a As G2dInsVettApp, ByVal b As G2dInsVettApp) As Boolean
        Return Not a = b
    End Operator

#Region "Interfaccia IXmlConvertibile"
    ''' <summary>Esegue la conversione in xml.</summary>
    ''' <param name="wrt">XmlWriter da utilizzare.</param>
    ''' <param name="ns_uri">URI del namespace dell'oggetto xml.</param>
    ''' <exception cref="XmlException">Eccezione generica Xml.</exception>
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' Scrive elemento G2dInsVettApp
        wrt.WriteStartElement("G2dInsVettApp", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("n", ns_uri, XmlConvert.ToString(Numero))

        For i As Integer = 0 To Numero - 1
            Me(i).ConvertiInXml(wrt, ns_uri)
        Next i

        ' Chiude elemento G2dInsVettApp
        wrt.WriteEndElement()
    End Sub
    ''' <summary>Esegue la conversione da Xml.</summary>
    ''' <param name="rdr">XmlReader da utilizzare.</param>
    ''' <param name="ns_uri">URI del namespace dell'oggetto xml.</param>
    ''' <exception cref="XmlException">Eccezione generica Xml.</exception>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' Legge elemento G2dInsVettApp
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "G2dInsVettApp" Then _
            Throw New ErrXmlConvNomeElementoException("G2dInsVettApp", rdr.LocalName)

        ' Attributo "versione"
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then _
            Throw New ErrXmlConvAttributoMancanteException("G2dInsVettApp", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("G2dInsVettApp", rdr.Value)

        ' Attributo "n"
        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "n" Then _
            Throw New ErrXmlConvAttributoMancanteException("G2dInsVettApp", "n")
        Dim n As Integer = XmlConvert.ToInt32(rdr.Value)
        ' Same reading rules as G2dInsPunti.ConvertiDaXml: an empty element returns after
        ' Svuota and leaves the set empty.
        rdr.MoveToElement()
        ' Salva la profondità del nodo
        Dim d As Integer = rdr.Depth
        ' Legge l'elemento successivo
        rdr.Read()
        ' Svuota
        Svuota()
        ' Termina se ha già finito di leggere l'elemento 
        If rdr.Depth <= d Then Exit Sub

        'In realtà n è ridondante, perchè lo Xml deve contenere comunque la chiusura dell'elemento
        For i As Integer = 0 To n - 1
            ' Legge elementi G2dVettApp.
            While rdr.NodeType <> XmlNodeType.Element
                ' Non-element nodes are skipped. An early close returns with the vectors read
                ' so far.
                rdr.Read()
                ' Termina se ha già finito di leggere l'elemento 
                If rdr.Depth <= d Then Exit Sub
            End While
            Dim v As New G2dVettApp
            v.ConvertiDaXml(rdr, ns_uri)
            Aggiungi(v)
        Next i

        ' Ora il reader si trova all'elemento successivo di G2dInsVettApp, oppure allo stesso elemento
        ' se è vuoto, oppure alla chiusura prematura dell'elemento.
        ' Controlla che il reader sia all'elemento successivo, o esce dall'elemento.
        XmlConv.XmlEsciDaElemento(rdr, d)
    End Sub
    ''' <summary>Ritorna il nome dell'elemento Xml, preceduto dal prefisso fornito.</summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then NomeElementoXml = "G2dInsVettApp" _
        Else NomeElementoXml = ns_prefix & ":G2dInsVettApp"
    End Function
#End Region

End Class
#End Region

#Region "Struttura ""G2dInsVettori"""
''' <summary>Struttura che rappresenta un insieme variabile di vettori.</summary>
<Serializable()> _
Public NotInheritable Class G2dInsVettori
    Inherits SDaInsVettore(Of G2dVettore)
    Implements IG2dFigura
    Implements IXmlConvertibile

    ' Costruttore
    Public Sub New()
    End Sub
    ''' <summary>
    ''' The base constructor takes the vector first and the count second.
    ''' </summary>
    Public Sub New(ByVal n As Integer, ByVal v As G2dVettore)
        MyBase.New(v, n)
    End Sub

    ' Indexer
    Default Public Shadows Property Vettore(ByVal i As Integer) As G2dVettore
        Get
            Return MyBase.Valore(i)
        End Get
        Set(ByVal Value As G2dVettore)
            MyBase.Valore(i) = Value
        End Set
    End Property

    ' Funzioni geometriche
    ''' <summary>Trasla le coordinate dei vettori.</summary>
    Public Sub Trasla(ByVal v As G2dVettore) Implements IG2dFigura.Trasla
        Dim t As New G2dTrasf(v.u, v.v)
        Trasforma(t)
    End Sub
    ''' <summary>Ruota le coordinate dei vettori.</summary>
    Public Sub Ruota(ByVal teta As Double, ByVal x0 As Double, ByVal y0 As Double) Implements IG2dFigura.Ruota
        Dim t As New G2dTrasf(teta, x0, y0)
        Trasforma(t)
    End Sub
    ''' <summary>Trasforma le coordinate dei vettori.</summary>
    Public Sub Trasforma(ByVal t As G2dTrasf) Implements IG2dFigura.Trasforma
        ' Each vector is passed through t.Trasforma and stored back by index. This set keeps
        ' no cached box to invalidate.
        For i As Integer = 0 To Numero - 1
            MyBase.Valore(i) = t.Trasforma(MyBase.Valore(i))
        Next
    End Sub

    ' Limiti
    ''' <summary>True ("Vero").</summary>
    Public ReadOnly Property Limitato() As Boolean Implements IG2dFigura.Limitato
        Get
            Return True
        End Get
    End Property
    ''' <summary>Ritorna i limiti.</summary>
    Public Function Limiti() As G2dRett Implements IG2dFigura.Limiti
        ' I vettori non hanno coordinate riferite nel piano
        Return G2dRett.Nullo
    End Function

#Region "Interfaccia ICloneable"
    ''' <summary>Implementa ICloneable.Clone (<b>ritorna un ICloneable</b>).</summary>
    Private Function IClone() As Object Implements ICloneable.Clone
        Return Me.Clone
    End Function
    ''' <summary>Ritorna un G2dInsVettori (<b>polimorfo</b>).</summary>
    ''' <remarks>Supporto all'epressioni polimorfe.</remarks>
    Public Shadows Function Clone() As G2dInsVettori
        ' Crea un nuovo oggetto G2dInsVettori
        Dim iv As New G2dInsVettori
        ' Aggiunge gli elementi del vettore interno
        iv.Buffer.Aggiungi(MyBase.Buffer)

        Return iv
    End Function
#End Region

    ''' <summary>Verifica l'uguaglianza strutturale (non ReferenceEquals()).</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' If parameter cannot be cast to G2dInsVettori return false.
        Dim iv As G2dInsVettori = TryCast(obj, G2dInsVettori)
        If iv Is Nothing Then Return False
        ' Return true if the fields match 
        If iv.Numero <> Numero Then Return False
        For i As Integer = 0 To Numero - 1
            If Not Me(i).Equals(iv(i)) Then Return False
        Next
        Return True
    End Function

    ''' <summary>Verifica l'uguaglianza strutturale (non ReferenceEquals()).
    ''' <para>Implementato (non richiesto) l'overload dell'operatore ==.</para></summary>
    Public Shared Operator =(ByVal a As G2dInsVettori, ByVal b As G2dInsVettori) As Boolean
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator
    ''' <summary>Verifica la non uguaglianza strutturale (non ReferenceEquals()).
    ''' <para>Implementato (non richiesto) l'overload dell'operatore <>.</para></summary>
    Public Shared Operator <>(ByVal a As G2dInsVettori, ByVal b As G2dInsVettori) As Boolean
        Return Not a = b
    End Operator

#Region "Interfaccia IXmlConvertibile"
    ''' <summary>Esegue la conversione in xml.</summary>
    ''' <param name="wrt">XmlWriter da utilizzare.</param>
    ''' <param name="ns_uri">URI del namespace dell'oggetto xml.</param>
    ''' <exception cref="XmlException">Eccezione generica Xml.</exception>
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' Scrive elemento G2dInsVettori
        wrt.WriteStartElement("G2dInsVettori", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("n", ns_uri, XmlConvert.ToString(Numero))

        For i As Integer = 0 To Numero - 1
            Me(i).ConvertiInXml(wrt, ns_uri)
        Next i

        ' Chiude elemento G2dInsVettori
        wrt.WriteEndElement()
    End Sub
    ''' <summary>Esegue la conversione da Xml.</summary>
    ''' <param name="rdr">XmlReader da utilizzare.</param>
    ''' <param name="ns_uri">URI del namespace dell'oggetto xml.</param>
    ''' <exception cref="XmlException">Eccezione generica Xml.</exception>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' Legge elemento G2dInsVettori
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "G2dInsVettori" Then _
            Throw New ErrXmlConvNomeElementoException("G2dInsVettori", rdr.LocalName)

        ' Attributo "versione"
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then _
            Throw New ErrXmlConvAttributoMancanteException("G2dInsVettori", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("G2dInsVettori", rdr.Value)

        ' Attributo "n"
        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "n" Then _
            Throw New ErrXmlConvAttributoMancanteException("G2dInsVettori", "n")
        Dim n As Integer = XmlConvert.ToInt32(rdr.Value)
        ' Same reading rules as G2dInsPunti.ConvertiDaXml: an empty element returns after
        ' Svuota and leaves the set empty.
        rdr.MoveToElement()
        ' Salva la profondità del nodo
        Dim d As Integer = rdr.Depth
        ' Legge l'elemento successivo
        rdr.Read()
        ' Svuota
        Svuota()
        ' Termina se ha già finito di leggere l'elemento 
        If rdr.Depth <= d Then Exit Sub

        'In realtà n è ridondante, perchè lo Xml deve contenere comunque la chiusura dell'elemento
        For i As Integer = 0 To n - 1
            ' Legge elementi G2dVettore.
            While rdr.NodeType <> XmlNodeType.Element
                ' Non-element nodes are skipped. An early close returns with the vectors read
                ' so far.
                rdr.Read()
                ' Termina se ha già finito di leggere l'elemento 
                If rdr.Depth <= d Then Exit Sub
            End While
            Dim v As New G2dVettore
            v.ConvertiDaXml(rdr, ns_uri)
            Aggiungi(v)
        Next i

        ' Ora il reader si trova all'elemento successivo di G2dInsVettori, oppure allo stesso elemento
        ' se è vuoto, oppure alla chiusura prematura dell'elemento.
        ' Controlla che il reader sia all'elemento successivo, o esce dall'elemento.
        XmlConv.XmlEsciDaElemento(rdr, d)
    End Sub
    ''' <summary>Ritorna il nome dell'elemento Xml, preceduto dal prefisso fornito.</summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then NomeElementoXml = "G2dInsVettori" _
        Else NomeElementoXml = ns_prefix & ":G2dInsVettori"
    End Function
#End Region

End Class
#End Region
