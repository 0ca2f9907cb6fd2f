Partial Public Module NorNTC14gen08

    Partial Public Class ParSpeDatoPunto

        ''' <summary>Restituisce l'oggetto che contiene i parametri di pericolosita sismica per un determinato punto e un determinato periodo di ritorno. Tale oggetto contiene i parametri di pericolosita per il periodo t richiesto interpolati tra quelli validi per i periodi di ritorno previsti dalla normativa</summary>
        ''' <param name="t">Periodo di ritorno richiesto (il valore deve essere compreso tra 30 e 2475)</param>
        Public Function DatiTr(ByVal t As Double) As ParSpeDatoTr
            ' Periods outside 30..2475 are clamped to the nearest end record. No extrapolation is
            ' done, so t = 10 gives the 30-year values and t = 5000 gives the 2475-year values.
            If t <= 30 Then
                Return New ParSpeDatoTr(m_dt30)
            ElseIf t >= 2475 Then
                Return New ParSpeDatoTr(m_dt2475)
            End If

            ' Every branch below either returns or sets t0, t1, d0 and d1. The initial values only
            ' satisfy definite-assignment and are never used in the formula.
            Dim t0, t1 As Double
            t0 = 0
            t1 = 0
            Dim d0, d1 As ParSpeDatoTr
            d0 = Nothing
            d1 = Nothing
            ' The branches must stay in ascending order. Each strict "<" test relies on all
            ' smaller periods having been excluded by the earlier branches.
            If t < 50 Then
                t0 = 30
                t1 = 50
                d0 = m_dt30
                d1 = m_dt50
            ElseIf t = 50 Then
                Return New ParSpeDatoTr(m_dt50)
            ElseIf t < 72 Then
                t0 = 50
                t1 = 72
                d0 = m_dt50
                d1 = m_dt72
            ElseIf t = 72 Then
                Return New ParSpeDatoTr(m_dt72)
            ElseIf t < 101 Then
                t0 = 72
                t1 = 101
                d0 = m_dt72
                d1 = m_dt101
            ElseIf t = 101 Then
                Return New ParSpeDatoTr(m_dt101)
            ElseIf t < 140 Then
                t0 = 101
                t1 = 140
                d0 = m_dt101
                d1 = m_dt140
            ElseIf t = 140 Then
                Return New ParSpeDatoTr(m_dt140)
            ElseIf t < 201 Then
                t0 = 140
                t1 = 201
                d0 = m_dt140
                d1 = m_dt201
            ElseIf t = 201 Then
                Return New ParSpeDatoTr(m_dt201)
            ElseIf t < 475 Then
                t0 = 201
                t1 = 475
                d0 = m_dt201
                d1 = m_dt475
            ElseIf t = 475 Then
                Return New ParSpeDatoTr(m_dt475)
            ElseIf t < 975 Then
                t0 = 475
                t1 = 975
                d0 = m_dt475
                d1 = m_dt975
            ElseIf t = 975 Then
                Return New ParSpeDatoTr(m_dt975)
            Else
                t0 = 975
                t1 = 2475
                d0 = m_dt975
                d1 = m_dt2475
            End If

            ' Interpolation is linear in log(t) and log(value), i.e. value = v0 * (v1 / v0) ^ k.
            ' Example: t = 300 between 201 and 475 gives k = ln(1.4925) / ln(2.3632) = 0.4005 /
            ' 0.8600 ≈ 0.466. With Ag0 = 0.1 and Ag1 = 0.2, Ag = 0.1 * 2^0.466 ≈ 0.138.
            Dim k As Double = Math.Log(t / t0) / Math.Log(t1 / t0)
            Dim Ag, F0, Tc As Double
            ' Ag, F0 and Tc of both bracketing records must be strictly positive. A zero or
            ' negative value makes Math.Log return -Infinity or NaN, and that propagates through
            ' Math.Exp into the result.
            Ag = Math.Log(d0.Ag) + Math.Log(d1.Ag / d0.Ag) * k
            F0 = Math.Log(d0.F0) + Math.Log(d1.F0 / d0.F0) * k
            Tc = Math.Log(d0.Tc) + Math.Log(d1.Tc / d0.Tc) * k
            ' The result carries the requested t, not t0 or t1.
            Return New ParSpeDatoTr(t, Math.Exp(Ag), Math.Exp(F0), Math.Exp(Tc))
        End Function

    End Class

    ''' <summary>Parametri di pericolosita sismica in un determinato sito mediante indicazione del punto in cui è posizionato (longitudine-latitudine) per tre intervalli di periodo di ritorno: 30-475, 72-975, 140-2475</summary>
    Partial Public Class ParSpeReticolo

        ''' <summary>
        ''' Grid of reference points. Interpolation and the point searches address points by their
        ''' position in this list, so the order matters to every caller that holds an index.
        ''' </summary>
        Private m_ldp As List(Of ParSpeDatoPunto)

        ''' <summary>Restituisce un nuovo oggetto vuoto</summary>
        Public Sub New()
            m_ldp = New List(Of ParSpeDatoPunto)
        End Sub

        ''' <param name="cap">Capacita' iniziale dei punti</param>
        Friend Sub New(ByVal cap As Integer)
            m_ldp = New List(Of ParSpeDatoPunto)(cap)
        End Sub

        ''' <summary>Restituisce un nuovo oggetto identico a quello specificato</summary>
        ''' <param name="r">Oggetto da duplicare</param>
        Public Sub New(ByVal r As ParSpeReticolo)
            ' Builds a new ParSpeDatoPunto from each point of r, so this list is a separate list
            ' object from r's. r must not be Nothing.
            m_ldp = New List(Of ParSpeDatoPunto)(r.m_ldp.Count)
            For i As Integer = 0 To r.m_ldp.Count - 1
                m_ldp.Add(New ParSpeDatoPunto(r.m_ldp(i)))
            Next
        End Sub

#Region "Proprieta'"

        ''' <summary>Numero dei punti di pericolosita sismica impostati nel reticolo</summary>
        Public Property NumeroPunti As Integer
            Get
                Return m_ldp.Count
            End Get
            Friend Set(value As Integer)
                ' Zero or a negative value empties the grid. Growing appends new empty points,
                ' which have no period records until they are filled. Shrinking drops points from
                ' the end, so lower indices keep their meaning.
                If value <= 0 Then
                    m_ldp.Clear()
                ElseIf value > m_ldp.Count Then
                    While value > m_ldp.Count
                        m_ldp.Add(New ParSpeDatoPunto())
                    End While
                ElseIf value < m_ldp.Count Then
                    While value < m_ldp.Count
                        m_ldp.RemoveAt(m_ldp.Count - 1)
                    End While
                End If
            End Set
        End Property

        ''' <param name="i">Indice del punto da restituire</param>
        Default Public Property [Punto](ByVal i As Integer) As ParSpeDatoPunto
            Get
                Return m_ldp(i)
            End Get
            Friend Set(ByVal value As ParSpeDatoPunto)
                ' A Nothing stored here is accepted by the list, but interpolation that reaches
                ' this index fails with a NullReferenceException.
                m_ldp(i) = value
            End Set
        End Property

        ''' <summary>Lista con i punti conenuti nell'oggetto</summary>
        Friend ReadOnly Property Dati As List(Of ParSpeDatoPunto)
            Get
                ' Returns the live list, not a copy. Adding, removing or reordering through it
                ' changes this grid and invalidates indices held elsewhere.
                Return m_ldp
            End Get
        End Property

#End Region

#Region "Liste"

        ''' <summary>Aggiunge il punto specificato alla lista</summary>
        ''' <param name="e">Punto da aggiungere</param>
        Public Sub Aggiungi(ByVal e As ParSpeDatoPunto)
            m_ldp.Add(e)
        End Sub

        ''' <summary>Rimuove l'ultimo punto inserito</summary>
        Public Sub Rimuovi()
            ' Throws ArgumentOutOfRangeException when the grid is empty.
            m_ldp.RemoveAt(m_ldp.Count - 1)
        End Sub

        ''' <summary>Rimuove il punto all'indice specificato</summary>
        ''' <param name="ind">Indice del punto da eliminare</param>
        Public Sub Elimina(ByVal ind As Integer)
            ' Every point after ind shifts down by one. Indices found earlier, such as
            ' quadrilateral corners, no longer refer to the same points.
            m_ldp.RemoveAt(ind)
        End Sub

        ''' <summary>Cancella tutti i punti</summary>
        Public Sub Svuota()
            m_ldp.Clear()
        End Sub

#End Region

#Region "InterpolaDati"

        ''' <summary>Calcola i parametri di pericolosita sismica per il punto e il periodo di ritorno richiesti mediante interpolazione tra i dati memorizzati nell'oggetto e associati al punto richiesto</summary>
        ''' <param name="lon">Longitudine WGS84 del punto di cui calcolare i parametri sismici</param>
        ''' <param name="lat">Latitudine WGS84 del punto di cui calcolare i parametri sismici</param>
        ''' <param name="t">Periodo di ritorno del sisma</param>
        ''' <param name="ip0">Indice in sennso ario-orario del punto nord-ovest che forma la griglia con i punti richiesti</param>
        ''' <param name="ip1">Indice in sennso ario-orario del punto nord-est che forma la griglia con i punti richiesti</param>
        ''' <param name="ip2">Indice in sennso ario-orario del punto sud-est che forma la griglia con i punti richiesti</param>
        ''' <param name="ip3">Indice in sennso ario-orario del punto sud-ovest che forma la griglia con i punti richiesti</param>
        Public Function InterpolaDati(ByVal lon As Double, ByVal lat As Double, ByVal t As Double, ByVal ip0 As Integer, ByVal ip1 As Integer, ByVal ip2 As Integer, ByVal ip3 As Integer) As ParSpeDatoTr

            ' controllo dati
            If t < 0 OrElse ip0 < 0 OrElse ip1 < 0 OrElse ip2 < 0 OrElse ip3 < 0 Then Return Nothing

            ' se i punti sono gli stessi non interpolo
            If ip0 = ip1 AndAlso ip0 = ip2 AndAlso ip0 = ip3 Then
                ' All four corners are the same point, so no distance weighting is needed. If only
                ' some indices are equal, the full weighting still runs, and a repeated point
                ' counts once for each time it appears.
                Return m_ldp(ip0).DatiTr(t)
            End If

            ' coefficienti di ponderazione
            Dim k As Double
            ' Inverse-distance weights: each corner contributes its value divided by its distance.
            ' k is the sum of the reciprocals and normalises the weights to 1.
            Dim k0, k1, k2, k3 As Double

            ' dati di pericolosita sismica per ogni punto
            Dim p0 As ParSpeDatoTr = m_ldp(ip0).DatiTr(t)
            ' Distance is plain Euclidean in decimal degrees of longitude and latitude, not a
            ' geodesic distance. A degree of longitude and a degree of latitude count the same.
            k0 = Math.Sqrt(Math.Pow(m_ldp(ip0).Longitudine - lon, 2) + Math.Pow(m_ldp(ip0).Latitudine - lat, 2))
            Dim p1 As ParSpeDatoTr = m_ldp(ip1).DatiTr(t)
            k1 = Math.Sqrt(Math.Pow(m_ldp(ip1).Longitudine - lon, 2) + Math.Pow(m_ldp(ip1).Latitudine - lat, 2))
            Dim p2 As ParSpeDatoTr = m_ldp(ip2).DatiTr(t)
            k2 = Math.Sqrt(Math.Pow(m_ldp(ip2).Longitudine - lon, 2) + Math.Pow(m_ldp(ip2).Latitudine - lat, 2))
            Dim p3 As ParSpeDatoTr = m_ldp(ip3).DatiTr(t)
            k3 = Math.Sqrt(Math.Pow(m_ldp(ip3).Longitudine - lon, 2) + Math.Pow(m_ldp(ip3).Latitudine - lat, 2))

            ' se un punto coincide restituisco quelli dati
            If k0 = 0 Then
                ' A zero distance means the site lies exactly on a grid point. Returning that
                ' point's data here avoids the division by zero in the weights below.
                Return m_ldp(ip0).DatiTr(t)
            ElseIf k1 = 0 Then
                Return m_ldp(ip1).DatiTr(t)
            ElseIf k2 = 0 Then
                Return m_ldp(ip2).DatiTr(t)
            ElseIf k3 = 0 Then
                Return m_ldp(ip3).DatiTr(t)
            End If

            ' calcolo coefficienti di ponderazione e normalizzazione
            k = 1 / k0 + 1 / k1 + 1 / k2 + 1 / k3

            ' calcolo dati interpolati
            Dim Ag, F0, Tc As Double
            ' Example: distances 1, 1, 2, 2 and Ag 0.2, 0.2, 0.1, 0.1 give k = 1 + 1 + 0.5 + 0.5 =
            ' 3 and Ag = (0.2 + 0.2 + 0.05 + 0.05) / 3 ≈ 0.167. Each parameter is weighted
            ' independently with the same weights.
            Ag = (p0.Ag / k0 + p1.Ag / k1 + p2.Ag / k2 + p3.Ag / k3) / k
            F0 = (p0.F0 / k0 + p1.F0 / k1 + p2.F0 / k2 + p3.F0 / k3) / k
            Tc = (p0.Tc / k0 + p1.Tc / k1 + p2.Tc / k2 + p3.Tc / k3) / k

            ' restituzione risultati
            Return New ParSpeDatoTr(t, Ag, F0, Tc)
        End Function

        ''' <summary>Calcola i parametri di pericolosita sismica per il punto e il periodo di ritorno richiesti mediante interpolazione tra i dati memorizzati nell'oggetto e associati al punto richiesto</summary>
        ''' <param name="lon">Longitudine WGS84 del punto di cui calcolare i parametri sismici (espressa in gradi decimali)</param>
        ''' <param name="lat">Latitudine WGS84 del punto di cui calcolare i parametri sismici (espressa in gradi decimali)</param>
        ''' <param name="t">Periodo di ritorno del sisma (il valore deve essere compreso tra 30 e 2475)</param>
        Public Function InterpolaDati(ByVal lon As Double, ByVal lat As Double, ByVal t As Double) As ParSpeDatoTr
            Dim ip0, ip1, ip2, ip3 As Integer
            ' When the four surrounding points cannot be found, the result is Nothing, not an
            ' exception. Callers must check for Nothing.
            If Not TrovaPunti(lon, lat, ip0, ip1, ip2, ip3) Then Return Nothing
            Return InterpolaDati(lon, lat, t, ip0, ip1, ip2, ip3)
        End Function

#End Region

#Region "TrovaPunti"

        ''' <summary>Trova i 4 punti del reticolo che racchiudono il punto (lon, lat), nell'ordine sud-ovest, sud-est,
        ''' nord-est, nord-ovest. Parte dal punto piu' vicino e sceglie il quadrilatero dal lato in cui giace il punto.
        ''' Restituisce False se il punto non e' compreso nel reticolo.</summary>
        Public Function TrovaPunti(ByVal lon As Double, ByVal lat As Double, ByRef ip0 As Integer, ByRef ip1 As Integer, ByRef ip2 As Integer, ByRef ip3 As Integer) As Boolean
            ip0 = -1 : ip1 = -1 : ip2 = -1 : ip3 = -1
            Dim ip As Integer = TrovaPuntoVicino(lon, lat)
            If ip < 0 Then Return False
            ' A point on a grid line may belong to the quadrilateral on either side of it.
            Dim dx As Double = lon - m_ldp(ip).Longitudine
            Dim dy As Double = lat - m_ldp(ip).Latitudine
            If dx >= 0 AndAlso dy >= 0 AndAlso QuadrilateroInfSin(ip, ip0, ip1, ip2, ip3) Then Return True
            If dx >= 0 AndAlso dy <= 0 AndAlso QuadrilateroSupSin(ip, ip0, ip1, ip2, ip3) Then Return True
            If dx <= 0 AndAlso dy >= 0 AndAlso QuadrilateroInfDes(ip, ip0, ip1, ip2, ip3) Then Return True
            If dx <= 0 AndAlso dy <= 0 AndAlso QuadrilateroSupDes(ip, ip0, ip1, ip2, ip3) Then Return True
            Return False
        End Function

        ''' <summary>Restituisce l'indice, nella lista dei punti, del punto piu' vicino a quello specificato.
        ''' Restituisce -1 se non riesce a trovare un punto</summary>
        ''' <param name="lon">Longitudine del punto in gradi decimali sessagesimali</param>
        ''' <param name="lat">Latitudine del punto in gradi decimali sessagesimali</param>
        Private Function TrovaPuntoVicino(ByVal lon As Double, ByVal lat As Double) As Integer
            ' An empty grid gives -1. Every other path returns a valid index.
            If m_ldp.Count <= 0 Then Return -1
            If m_ldp(0).Longitudine = lon AndAlso m_ldp(0).Latitudine = lat Then Return 0
            Dim k As Double
            Dim a, b As Double
            a = m_ldp(0).Longitudine - lon
            b = m_ldp(0).Latitudine - lat
            ' Squared distance is compared without a square root, because the ordering is the
            ' same.
            k = a * a + b * b
            Dim ip As Integer = 0
            For i As Integer = 1 To m_ldp.Count - 1
                If m_ldp(i).Longitudine = lon AndAlso m_ldp(i).Latitudine = lat Then
                    Return i
                Else
                    a = m_ldp(i).Longitudine - lon
                    b = m_ldp(i).Latitudine - lat
                    Dim t As Double = a * a + b * b
                    ' The comparison is strict, so on equal distances the lowest index wins.
                    If t < k Then
                        k = t
                        ip = i
                    End If
                End If
            Next

            Return ip
        End Function

        ''' <summary>Restituisce l'indice, nella lista dei punti, del punto piu' vicino a quello specificato e situato a sinistra
        ''' Restituisce -1 se non riesce a trovare un punto</summary>
        ''' <param name="lon0">Longitudine del punto in gradi decimali sessagesimali</param>
        ''' <param name="lat0">Latitudine del punto in gradi decimali sessagesimali</param>
        Private Function TrovaPuntoSin(ByVal lon0 As Double, ByVal lat0 As Double) As Integer

            If m_ldp.Count <= 0 Then Return -1

            Dim p0 As New G2dPunto(lon0, lat0)
            Dim dist As Double = 0
            Dim ip As Integer = -1

            ' p1 and p2 are one degree west and two degrees north and south of p0. They define two
            ' lines through p0 that bound the sector searched. Only points with smaller longitude
            ' that lie on the required side of both lines are candidates.
            Dim p1 As New G2dPunto(p0.x - 1, p0.y + 2)
            Dim p2 As New G2dPunto(p0.x - 1, p0.y - 2)

            For i As Integer = 0 To m_ldp.Count - 1
                If m_ldp(i).Longitudine < p0.x Then

                    Dim p As New G2dPunto(m_ldp(i).Longitudine, m_ldp(i).Latitudine)
                    ' A point lying exactly on either bounding line gives neither "> 0" nor "< 0",
                    ' so it is excluded.
                    If G2d.PosizionePuntoRetta(p0, p1, p) > 0 AndAlso G2d.PosizionePuntoRetta(p0, p2, p) < 0 Then
                        Dim d As Double = G2d.DistanzaPuntoPunto2(p0, p)
                        ' ip < 0 makes the first candidate found set dist. The strict "<" keeps
                        ' the lowest index on equal distances. With no candidate, -1 is returned.
                        If ip < 0 OrElse d < dist Then
                            dist = d
                            ip = i
                        End If
                    End If
                End If
            Next

            Return ip
        End Function

        ''' <summary>Restituisce l'indice, nella lista dei punti, del punto piu' vicino a quello specificato e situato a destra
        ''' Restituisce -1 se non riesce a trovare un punto</summary>
        ''' <param name="lon0">Longitudine del punto in gradi decimali sessagesimali</param>
        ''' <param name="lat0">Latitudine del punto in gradi decimali sessagesimali</param>
        Private Function TrovaPuntoDes(ByVal lon0 As Double, ByVal lat0 As Double) As Integer

            If m_ldp.Count <= 0 Then Return -1

            Dim p0 As New G2dPunto(lon0, lat0)
            Dim dist As Double = 0
            Dim ip As Integer = -1

            ' Mirror of the west search. The lines run one degree east and two degrees south and
            ' north of p0, and only points with greater longitude are candidates.
            Dim p1 As New G2dPunto(p0.x + 1, p0.y - 2)
            Dim p2 As New G2dPunto(p0.x + 1, p0.y + 2)

            For i As Integer = 0 To m_ldp.Count - 1
                If m_ldp(i).Longitudine > p0.x Then
                    Dim p As New G2dPunto(m_ldp(i).Longitudine, m_ldp(i).Latitudine)
                    If G2d.PosizionePuntoRetta(p0, p1, p) > 0 AndAlso G2d.PosizionePuntoRetta(p0, p2, p) < 0 Then
                        Dim d As Double = G2d.DistanzaPuntoPunto2(p0, p)
                        If ip < 0 OrElse d < dist Then
                            dist = d
                            ip = i
                        End If
                    End If
                End If
            Next

            Return ip

        End Function

        ''' <summary>Restituisce l'indice, nella lista dei punti, del punto piu' vicino a quello specificato e situato sopra
        ''' Restituisce -1 se non riesce a trovare un punto</summary>
        ''' <param name="lon0">Longitudine del punto in gradi decimali sessagesimali</param>
        ''' <param name="lat0">Latitudine del punto in gradi decimali sessagesimali</param>
        Private Function TrovaPuntoSop(ByVal lon0 As Double, ByVal lat0 As Double) As Integer

            If m_ldp.Count <= 0 Then Return -1

            Dim p0 As New G2dPunto(lon0, lat0)
            Dim dist As Double = 0
            Dim ip As Integer = -1

            ' The sector lines run two degrees east and west at one degree north of p0. Only
            ' points with greater latitude are candidates.
            Dim p1 As New G2dPunto(p0.x + 2, p0.y + 1)
            Dim p2 As New G2dPunto(p0.x - 2, p0.y + 1)

            For i As Integer = 0 To m_ldp.Count - 1
                If m_ldp(i).Latitudine > p0.y Then
                    Dim p As New G2dPunto(m_ldp(i).Longitudine, m_ldp(i).Latitudine)
                    If G2d.PosizionePuntoRetta(p0, p1, p) > 0 AndAlso G2d.PosizionePuntoRetta(p0, p2, p) < 0 Then
                        Dim d As Double = G2d.DistanzaPuntoPunto2(p0, p)
                        If ip < 0 OrElse d < dist Then
                            dist = d
                            ip = i
                        End If
                    End If
                End If
            Next

            Return ip

        End Function

        ''' <summary>Restituisce l'indice, nella lista dei punti, del punto piu' vicino a quello specificato e situato sotto
        ''' Restituisce -1 se non riesce a trovare un punto</summary>
        ''' <param name="lon0">Longitudine del punto in gradi decimali sessagesimali</param>
        ''' <param name="lat0">Latitudine del punto in gradi decimali sessagesimali</param>
        Private Function TrovaPuntoSot(ByVal lon0 As Double, ByVal lat0 As Double) As Integer

            If m_ldp.Count <= 0 Then Return -1

            Dim p0 As New G2dPunto(lon0, lat0)
            Dim dist As Double = 0
            Dim ip As Integer = -1

            ' The sector lines run two degrees west and east at one degree south of p0. Only
            ' points with smaller latitude are candidates.
            Dim p1 As New G2dPunto(p0.x - 2, p0.y - 1)
            Dim p2 As New G2dPunto(p0.x + 2, p0.y - 1)

            For i As Integer = 0 To m_ldp.Count - 1
                If m_ldp(i).Latitudine < p0.y Then
                    Dim p As New G2dPunto(m_ldp(i).Longitudine, m_ldp(i).Latitudine)
                    If G2d.PosizionePuntoRetta(p0, p1, p) > 0 AndAlso G2d.PosizionePuntoRetta(p0, p2, p) < 0 Then
                        Dim d As Double = G2d.DistanzaPuntoPunto2(p0, p)
                        If ip < 0 OrElse d < dist Then
                            dist = d
                            ip = i
                        End If
                    End If
                End If
            Next

            Return ip

        End Function

        ''' <summary>Trova il quadrilatero delimitato dai punti presenti nell'oggetto su cui giace il punto specificato.
        ''' Restituisce True se riesce a trovare i 4 punti, False altrimenti</summary>
        ''' <param name="ip">Indice, nella lista dei punti, del punto in cui giace la posizione da considerare</param>
        ''' <param name="ip0">Indice, nella lista dei punti, del punto nord-ovest del quadrilatero</param>
        ''' <param name="ip1">Indice, nella lista dei punti, del punto nord-est del quadrilatero</param>
        ''' <param name="ip2">Indice, nella lista dei punti, del punto sud-est del quadrilatero</param>
        ''' <param name="ip3">Indice, nella lista dei punti, del punto sud-ovest del quadrilatero</param>
        Private Function QuadrilateroInfSin(ByVal ip As Integer, ByRef ip0 As Integer, ByRef ip1 As Integer, ByRef ip2 As Integer, ByRef ip3 As Integer) As Boolean
            ' All outputs are reset first, so a corner not reached before a failure stays -1.
            ' Callers must rely on the Boolean, not on the indices, because corners found before
            ' the failure keep their values. ip must be a valid index, or the list indexer throws.
            ip0 = -1
            ip1 = -1
            ip2 = -1
            ip3 = -1
            ip0 = ip
            ip1 = TrovaPuntoDes(m_ldp(ip0).Longitudine, m_ldp(ip0).Latitudine)
            If ip1 < 0 Then Return False
            ip3 = TrovaPuntoSop(m_ldp(ip0).Longitudine, m_ldp(ip0).Latitudine)
            If ip3 < 0 Then Return False
            ' The fourth corner is searched from ip3, not from ip1. It therefore depends on the
            ' earlier search succeeding, and the result may differ from the point reached through
            ' ip1.
            ip2 = TrovaPuntoDes(m_ldp(ip3).Longitudine, m_ldp(ip3).Latitudine)
            If ip2 < 0 Then Return False
            Return True
        End Function

        ''' <summary>Trova il quadrilatero delimitato dai punti presenti nell'oggetto su cui giace il punto specificato.
        ''' Restituisce True se riesce a trovare i 4 punti, False altrimenti</summary>
        ''' <param name="ip">Indice, nella lista dei punti, del punto in cui giace la posizione da considerare</param>
        ''' <param name="ip0">Indice, nella lista dei punti, del punto nord-ovest del quadrilatero</param>
        ''' <param name="ip1">Indice, nella lista dei punti, del punto nord-est del quadrilatero</param>
        ''' <param name="ip2">Indice, nella lista dei punti, del punto sud-est del quadrilatero</param>
        ''' <param name="ip3">Indice, nella lista dei punti, del punto sud-ovest del quadrilatero</param>
        Private Function QuadrilateroSupSin(ByVal ip As Integer, ByRef ip0 As Integer, ByRef ip1 As Integer, ByRef ip2 As Integer, ByRef ip3 As Integer) As Boolean
            ip0 = -1
            ip1 = -1
            ip2 = -1
            ip3 = -1
            ip3 = ip
            ' ip3 is the given point. The other corners are found by searching below it and to its
            ' right, and the last corner is derived from ip0.
            ip0 = TrovaPuntoSot(m_ldp(ip3).Longitudine, m_ldp(ip3).Latitudine)
            If ip0 < 0 Then Return False
            ip2 = TrovaPuntoDes(m_ldp(ip3).Longitudine, m_ldp(ip3).Latitudine)
            If ip2 < 0 Then Return False
            ip1 = TrovaPuntoDes(m_ldp(ip0).Longitudine, m_ldp(ip0).Latitudine)
            If ip1 < 0 Then Return False
            Return True
        End Function

        ''' <summary>Trova il quadrilatero delimitato dai punti presenti nell'oggetto su cui giace il punto specificato.
        ''' Restituisce True se riesce a trovare i 4 punti, False altrimenti</summary>
        ''' <param name="ip">Indice, nella lista dei punti, del punto in cui giace la posizione da considerare</param>
        ''' <param name="ip0">Indice, nella lista dei punti, del punto nord-ovest del quadrilatero</param>
        ''' <param name="ip1">Indice, nella lista dei punti, del punto nord-est del quadrilatero</param>
        ''' <param name="ip2">Indice, nella lista dei punti, del punto sud-est del quadrilatero</param>
        ''' <param name="ip3">Indice, nella lista dei punti, del punto sud-ovest del quadrilatero</param>
        Private Function QuadrilateroInfDes(ByVal ip As Integer, ByRef ip0 As Integer, ByRef ip1 As Integer, ByRef ip2 As Integer, ByRef ip3 As Integer) As Boolean
            ip0 = -1
            ip1 = -1
            ip2 = -1
            ip3 = -1
            ip1 = ip
            ' ip1 is the given point. The other corners are found by searching to its left and
            ' above it, and the last corner is derived from ip2.
            ip0 = TrovaPuntoSin(m_ldp(ip1).Longitudine, m_ldp(ip1).Latitudine)
            If ip0 < 0 Then Return False
            ip2 = TrovaPuntoSop(m_ldp(ip1).Longitudine, m_ldp(ip1).Latitudine)
            If ip2 < 0 Then Return False
            ip3 = TrovaPuntoSin(m_ldp(ip2).Longitudine, m_ldp(ip2).Latitudine)
            If ip3 < 0 Then Return False
            Return True
        End Function

        ''' <summary>Trova il quadrilatero delimitato dai punti presenti nell'oggetto su cui giace il punto specificato.
        ''' Restituisce True se riesce a trovare i 4 punti, False altrimenti</summary>
        ''' <param name="ip">Indice, nella lista dei punti, del punto in cui giace la posizione da considerare</param>
        ''' <param name="ip0">Indice, nella lista dei punti, del punto nord-ovest del quadrilatero</param>
        ''' <param name="ip1">Indice, nella lista dei punti, del punto nord-est del quadrilatero</param>
        ''' <param name="ip2">Indice, nella lista dei punti, del punto sud-est del quadrilatero</param>
        ''' <param name="ip3">Indice, nella lista dei punti, del punto sud-ovest del quadrilatero</param>
        Private Function QuadrilateroSupDes(ByVal ip As Integer, ByRef ip0 As Integer, ByRef ip1 As Integer, ByRef ip2 As Integer, ByRef ip3 As Integer) As Boolean
            ip0 = -1
            ip1 = -1
            ip2 = -1
            ip3 = -1
            ip2 = ip
            ' ip2 is the given point. The other corners are found by searching to its left and
            ' below it, and the last corner is derived from ip1.
            ip3 = TrovaPuntoSin(m_ldp(ip2).Longitudine, m_ldp(ip2).Latitudine)
            If ip3 < 0 Then Return False
            ip1 = TrovaPuntoSot(m_ldp(ip2).Longitudine, m_ldp(ip2).Latitudine)
            If ip1 < 0 Then Return False
            ip0 = TrovaPuntoSin(m_ldp(ip1).Longitudine, m_ldp(ip1).Latitudine)
            If ip0 < 0 Then Return False
            Return True
        End Function

#End Region

    End Class

    ''' <summary>Categoria topografica dal tipo di intestazione della normativa</summary>
    Public Enum CategoriaTopografica
        ''' <summary>Il tipo di intestazione della colonna non rientra tra quelli previsti dalla normativa</summary>
        Indefinita = 0
        ''' <summary>
        ''' The members are numbered explicitly so that their values do not depend on declaration
        ''' order. Renumbering changes the meaning of values already stored.
        ''' </summary>
        T1 = 1
        T2 = 2
        T3 = 3
        T4 = 4
    End Enum

    ''' <summary>Tipo di azione dal tipo di intestazione della normativa</summary>
    Public Enum TipoAzione
        ''' <summary>Il tipo di intestazione della colonna non rientra tra quelli previsti dalla normativa</summary>
        Indefinito = 0
        Permanente = 1
        PermanenteNonStrutturale = 2
        PretensioneEPrecompressione = 3
        Variabile = 4
        Eccezionale = 5
        Sismica = 6
    End Enum

    ''' <summary>Effetto totale della somma di azioni dal tipo di intestazione della normativa</summary>
    Public Enum TipoEffetto
        ''' <summary>Il tipo di intestazione della colonna non rientra tra quelli previsti dalla normativa</summary>
        Indefinito = 0
        Favorevole = 1
        Sfavorevole = 2
    End Enum

    ''' <summary>Tipo di combinazione dal tipo di intestazione della normativa</summary>
    Public Enum CombinazioneAzioni
        ''' <summary>Il tipo di intestazione della colonna non rientra tra quelli previsti dalla normativa</summary>
        Indefinito = 0
        Fondamentale = 1
        Caratteristica = 2
        Frequente = 3
        QuasiPermanente = 4
        Sismica = 5
        Eccezionale = 6
    End Enum

    ''' <summary>Categoria della combinazione dal tipo di intestazione della normativa</summary>
    Public Enum CategoriaCombinazione
        ''' <summary>Il tipo di intestazione della colonna non rientra tra quelli previsti dalla normativa</summary>
        Indefinito = 0
        CatAAmbientiResidenziali = 1
        CatBUffici = 2
        CatCAmbientiConAffollamento = 3
        CatDAmbientiCommerciali = 4
        CatEBibliotecheArchiviMagazziniAmbientiIndustriali = 5
        CatFRimesseParcheggiPesoFinoA30kN = 6
        CatFRimesseParcheggiPesoPiuDi30kN = 7
        CatHCoperture = 8
        Vento = 9
        NeveFinoA1000m = 10
        NevePiuDi1000m = 11
        VariazioniTermiche = 12
    End Enum

    ''' <summary>Tipo di Stato Limite Ultimo</summary>
    Public Enum TipoSLU
        ''' <summary>Il tipo di intestazione della colonna non rientra tra quelli previsti dalla normativa</summary>
        Indefinito = 0
        EQU = 1
        STR = 2
        GEO = 3
        UPL = 4
        HYD = 5
    End Enum

    ''' <summary>Tipo di Stato Limite Ultimo Sismico</summary>
    Public Enum TipoSLUSismico
        ''' <summary>Il tipo di intestazione della colonna non rientra tra quelli previsti dalla normativa</summary>
        Indefinito = 0
        SLV = 1
        SLC = 2
    End Enum

    ''' <summary>Tipo di Stato Limite di Esercizio Sismico</summary>
    Public Enum TipoSLESismico
        ''' <summary>Il tipo di intestazione della colonna non rientra tra quelli previsti dalla normativa</summary>
        Indefinito = 0
        SLO = 1
        SLD = 2
    End Enum

    ''' <summary>Tipo di Stato Limite</summary>
    Public Enum TipoSL
        ''' <summary>Il tipo di intestazione della colonna non rientra tra quelli previsti dalla normativa</summary>
        Indefinito = 0
        Ultimo = 1
        Esercizio = 2
    End Enum

    ''' <summary>Colonna indicativa del tipo di azione nella tabella dei coeff. parziali</summary>
    Public Enum ColonnaAzione
        ''' <summary>Il tipo di intestazione della colonna non rientra tra quelli previsti dalla normativa</summary>
        Indefinito = 0
        A1 = 1
        A2 = 2
    End Enum

    ''' <summary>Colonna indicativa del tipo di materiale nella tabella dei coeff. parziali</summary>
    Public Enum ColonnaMateriale
        ''' <summary>Il tipo di intestazione della colonna non rientra tra quelli previsti dalla normativa</summary>
        Indefinito = 0
        M1 = 1
        M2 = 2
    End Enum

    ''' <summary>Colonna indicativa del tipo di resistenza nella tabella dei coeff. parziali</summary>
    Public Enum ColonnaResistenza
        ''' <summary>Il tipo di intestazione della colonna non rientra tra quelli previsti dalla normativa</summary>
        Indefinito = 0
        R1 = 1
        R2 = 2
        R3 = 3
    End Enum

    ''' <summary>Classe d'uso dell'opera</summary>
    Public Enum ClasseDUso
        ''' <summary>Il tipo di Classe d'uso non rientra tra quelli previsti dalla normativa</summary>
        Indefinito = 0
        ''' <summary>Appartenenti a Classe I</summary>
        I = 1
        ''' <summary>Appartenenti a Classe II</summary>
        II = 2
        ''' <summary>Appartenenti a Classe III</summary>
        III = 3
        ''' <summary>Appartenenti a Classe IV</summary>
        IV = 4
    End Enum

    ''' <summary>Categorie di sottosuolo</summary>
    Public Enum CategoriaSottosuolo
        ''' <summary>La categoria di sottosuolo non corrisponde ad alcuna prevista dalla normativa</summary>
        Indefinita = 0
        ''' <summary>Roccia o terreno molto rigido caratterizzato per profondita' non superiore a 3m da valori di Vs(30)>800 m/s e velocita' media delle onde di taglio Vs(H)>800 m/s (dove H e' pari allo spessore del terreno sovrastante il bedrock inteso come strato o insieme di strati aventi Vs>800 m/s)</summary>
        A = 1
        ''' <summary>depositi di sabbie o di ghiaie molto addensate, o di argille molto consistenti, caratterizzati per profondita' superiore a 3m da progressivo miglioramento delle proprieta' meccaniche con la profondita' e da valori di velocita' delle onde di taglio compresi tra 360 m/s e 800 m/s (dove H e' pari allo spessore del terreno sovrastante il bedrock inteso come strato o insieme di strati aventi Vs>800 m/s)</summary>
        B = 2
        ''' <summary>Depositi di sabbie o di ghiaie mediamente addensate, o di argille di media consistenza, caratterizzati per profondita' superiore a 3m da progressivo miglioramento delle proprieta' meccaniche con la profondita' e da valori di velocita' delle onde di taglio compresi tra 180 m/s e 360 m/s (dove H e' pari allo spessore del terreno sovrastante il bedrock inteso come strato o insieme di strati aventi Vs>800 m/s)</summary>
        C = 3
        ''' <summary>Depositi di terreni granulari da sciolti a poco addensati o coesivi da poco a mediamente consistenti, caratterizzati per profondita' superiore a 3m da progressivo miglioramento delle proprieta' meccaniche con la profondita' e da valori di velocita' delle onde di taglio inferiori a 180 m/s (dove H e' pari allo spessore del terreno sovrastante il bedrock inteso come strato o insieme di strati aventi Vs>800 m/s)</summary>
        D = 4
        ''' <summary>Terreni dei sottosuoli di tipo C o D per spessore non superiore a 20 m, posti sopra uno strato di materiale riferibile alle categorie A, B e C caratterizzate da Vs>800 m/s</summary>
        E = 5
        ''' <summary>Terreni dei sottosuoli contraddistinti da valori di Vs(30)&lt;100 m/s e spessore maggiore di 20 m, comprendenti zone complesse in cui la mancanza di una facile identificazione li classifica come categoria S1. Tali terreni possono presentare composizioni di terreni con numerose interfacce orizzontali e verticali, eterogeneita' di materiali, caratteristiche granulometriche estremamente variabili, stato fisico estremamente variabile della miscela di terreni coinvolti. Torbe, Argille molto organiche e Riporti poco caratterizzati rientrano in questa categoria.</summary>
        S1 = 6
        ''' <summary>Argille ad alta plasticita' (PI>40) caratterizzate da spessore maggiore di 8 metri e con contenuto naturale d'acqua che supera il valore di saturazione relativa al 75%. I valori di rapporto c/p’&lt;0,2 e di Su/p’&lt;0,55 ne evidenziano l'elevata comprimibilita'. Tali depositi hanno spesso un comportamento viscoso, con effetti amplificatori al di fuori del campo delle frequenze utilizzato per l'edilizia leggera e per strutture speciali (torri, minareti, ciminiere, serbatoi, edifici di elevata importanza strategica, ecc.), da valutare caso per caso. In tal caso, la larghezza dello spettro di risposta deve essere debitamente incrementata.</summary>
        S2 = 7
    End Enum

    ''' <summary>Condizioni ambientali</summary>
    Public Enum CondizioniAmbientali
        ''' <summary>Condizioni ambientali non definite dalla normativa</summary>
        Indefinite = 0
        ''' <summary>In aria secca o umida o al coperto, nel suolo, immerso nell’acqua</summary>
        Ordinarie = 1
        ''' <summary>In ambiente marino, in prossimita' della costa, in ambienti industriali</summary>
        Aggressive = 2
        ''' <summary>In ambienti chimici o geotermici fortemente aggressivi, in atmosfera con presenza di sbalzi termici e cicli di gelo/disgelo, in atmosfera chimica fortemente aggressiva</summary>
        MoltoAggressive = 3
    End Enum

    ''' <summary>Sensibilia dell'armatura al calcestruzzo</summary>
    Public Enum SensibilitaArmature
        ''' <summary>La sensibilia non rientra tra quelle previste dalla normativa</summary>
        Indefinita = 0
        ''' <summary>Armature sensibili: Acciai da precompressi, Acciai inossidabili, Acciai con durezza HBfy > 35HRC, Lamiere grecate sotto carichi rimovibili successivamente al disarmo</summary>
        Sensibile = 1
        ''' <summary>Armature poco sensibili: Acciai da c.a.</summary>
        PocoSensibile = 2
    End Enum

    ''' <summary>
    ''' 0 is the value of an unassigned field of this type, so an unset steel class reads as
    ''' Personalizzato. Stored values depend on these numbers, so new grades belong at the end.
    ''' </summary>
    <Serializable()>
    Public Enum ClasseAcc
        Personalizzato = 0
        UNI_EN_10025_2_S235 = 1
        UNI_EN_10025_2_S275 = 2
        UNI_EN_10025_2_S355 = 3
        UNI_EN_10025_2_S450 = 4
        UNI_EN_10025_3_S275NNL = 5
        UNI_EN_10025_3_S355NNL = 6
        UNI_EN_10025_3_S420NNL = 7
        UNI_EN_10025_3_S460NNL = 8
        UNI_EN_10025_4_S275MML = 9
        UNI_EN_10025_4_S355MML = 10
        UNI_EN_10025_4_S420MML = 11
        UNI_EN_10025_4_S460MML = 12
        UNI_EN_10025_5_S235W = 13
        UNI_EN_10025_5_S355W = 14
        UNI_EN_10210_1_S235H = 15
        UNI_EN_10210_1_S275H = 16
        UNI_EN_10210_1_S355H = 17
        UNI_EN_10210_1_S275NHNLH = 18
        UNI_EN_10210_1_S355NHNLH = 19
        UNI_EN_10210_1_S420NHNLH = 20
        UNI_EN_10210_1_S460NHNLH = 21
        UNI_EN_10219_1_S235H = 22
        UNI_EN_10219_1_S275H = 23
        UNI_EN_10219_1_S355H = 24
        UNI_EN_10219_1_S275NHNLH = 25
        UNI_EN_10219_1_S355NHNLH = 26
        UNI_EN_10219_1_S275MHMLH = 27
        UNI_EN_10219_1_S355MHMLH = 28
        UNI_EN_10219_1_S420MHMLH = 29
        UNI_EN_10219_1_S460MHMLH = 30
    End Enum

    <Serializable()>
    Public Enum ClasseBar
        ''' <summary>
        ''' An unset bar class reads as Personalizzato because its value is 0.
        ''' </summary>
        Personalizzato = 0
        B450A = 1
        B450C = 2
    End Enum

    <Serializable()>
    Public Enum ClasseCLS
        ''' <summary>
        ''' An unset concrete class reads as Personalizzato because its value is 0. The names keep
        ''' the order of increasing strength, so the numeric value grows with the class.
        ''' </summary>
        Personalizzato = 0
        C_8_10 = 1
        C_12_15 = 2
        C_16_20 = 3
        C_20_25 = 4
        C_25_30 = 5
        C_28_35 = 6
        C_32_40 = 7
        C_35_45 = 8
        C_40_50 = 9
        C_45_55 = 10
        C_50_60 = 11
        C_55_67 = 12
        C_60_75 = 13
        C_70_85 = 14
        C_80_95 = 15
        C_90_105 = 16
    End Enum

    <Serializable()>
    Public Enum ClassePre
        Personalizzato = 0
        Fili = 1
        Barre = 2
        Trecce = 3
        Trefoli = 4
    End Enum

    <Serializable()>
    Public Enum ClasseSezioneAcc
        ''' <summary>
        ''' Nessuno = 0 is what an unassigned section class holds. Classe1..Classe4 match their
        ''' numbers.
        ''' </summary>
        Nessuno = 0
        Classe1 = 1
        Classe2 = 2
        Classe3 = 3
        Classe4 = 4
    End Enum

    <Serializable()>
    Public Enum SpessoreProfiloAcc
        ''' <summary>
        ''' An unassigned thickness reads as the 0-40 mm range because Da0a40mm has value 0.
        ''' </summary>
        Da0a40mm = 0
        Da40a80mm = 1
    End Enum

    <Serializable()>
    Public Enum TipoGammaAcc
        Nessuno = 0
        GammaM0 = 1
        GammaM1 = 2
        GammaM2 = 3
        GammaM3 = 4
    End Enum

    <Serializable()>
    Public Enum TipoLeggeCostitutivaBar
        ''' <summary>
        ''' An unassigned law reads as the bilinear law with hardening because it has value 0.
        ''' </summary>
        BilineareFinitoConIncrudimento = 0
        ElasticoPerfettamentePlasticoIndefinito = 1
    End Enum

    <Serializable()>
    Public Enum TipoLeggeCostitutivaCLS
        ''' <summary>
        ''' An unassigned concrete law reads as ParabolaRettangolo because it has value 0.
        ''' </summary>
        ParabolaRettangolo = 0
        TriangoloRettangolo = 1
        RettangoloStressBlock = 2
    End Enum

    <Serializable()>
    Public Enum TipoLeggeCostitutivaPre
        BilineareFinitoConIncrudimento = 0
        ElasticoPerfettamentePlasticoIndefinito = 1
    End Enum

    <Serializable()>
    Public Enum TipoProfiloAcc
        ''' <summary>
        ''' An unassigned profile reads as an open section because SezioneAperta has value 0.
        ''' </summary>
        SezioneAperta = 0
        SezioneCava = 1
    End Enum

End Module
