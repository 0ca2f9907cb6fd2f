Partial Public Module NorNTC17gen18

#Region "Parametri spettrali"

    ''' <summary>
    ''' A grid point holds an identifier, longitude and latitude, plus the spectral data for the
    ''' nine fixed return periods 30, 50, 72, 101, 140, 201, 475, 975 and 2475.
    ''' </summary>
    Public Class ParSpeDatoPunto
        Private m_id As Integer
        Private m_lon As Double
        Private m_lat As Double
        Private m_dt30 As ParSpeDatoTr
        Private m_dt50 As ParSpeDatoTr
        Private m_dt72 As ParSpeDatoTr
        Private m_dt101 As ParSpeDatoTr
        Private m_dt140 As ParSpeDatoTr
        Private m_dt201 As ParSpeDatoTr
        Private m_dt475 As ParSpeDatoTr
        Private m_dt975 As ParSpeDatoTr
        Private m_dt2475 As ParSpeDatoTr

        ''' <summary>
        ''' Each of the nine slots gets a ParSpeDatoTr built from its own return period. Coordinates
        ''' start at 0, 0 and Id starts at 0.
        ''' </summary>
        Public Sub New()
            Me.New(0, 0.0, 0.0, New ParSpeDatoTr(30.0), New ParSpeDatoTr(50.0), New ParSpeDatoTr(72.0), New ParSpeDatoTr(101.0), New ParSpeDatoTr(140.0), New ParSpeDatoTr(201.0), New ParSpeDatoTr(475.0), New ParSpeDatoTr(975.0), New ParSpeDatoTr(2475.0))
        End Sub

        ''' <summary>
        ''' The arguments are stored as passed, without copying. The caller supplies one object per
        ''' return period, in order from 30 to 2475.
        ''' </summary>
        Friend Sub New(id As Integer, lon As Double, lat As Double, dt30 As ParSpeDatoTr, dt50 As ParSpeDatoTr, dt72 As ParSpeDatoTr, dt101 As ParSpeDatoTr, dt140 As ParSpeDatoTr, dt201 As ParSpeDatoTr, dt475 As ParSpeDatoTr, dt975 As ParSpeDatoTr, dt2475 As ParSpeDatoTr)
            m_id = id
            m_lon = lon
            m_lat = lat
            m_dt30 = dt30
            m_dt50 = dt50
            m_dt72 = dt72
            m_dt101 = dt101
            m_dt140 = dt140
            m_dt201 = dt201
            m_dt475 = dt475
            m_dt975 = dt975
            m_dt2475 = dt2475
        End Sub

        ''' <summary>
        ''' Each ParSpeDatoTr of d is rebuilt through its own constructor, so the new point never
        ''' holds d's instances.
        ''' </summary>
        Public Sub New(d As ParSpeDatoPunto)
            m_id = d.m_id
            m_lon = d.m_lon
            m_lat = d.m_lat
            m_dt30 = New ParSpeDatoTr(d.m_dt30)
            m_dt50 = New ParSpeDatoTr(d.m_dt50)
            m_dt72 = New ParSpeDatoTr(d.m_dt72)
            m_dt101 = New ParSpeDatoTr(d.m_dt101)
            m_dt140 = New ParSpeDatoTr(d.m_dt140)
            m_dt201 = New ParSpeDatoTr(d.m_dt201)
            m_dt475 = New ParSpeDatoTr(d.m_dt475)
            m_dt975 = New ParSpeDatoTr(d.m_dt975)
            m_dt2475 = New ParSpeDatoTr(d.m_dt2475)
        End Sub

        Public Property Id As Integer
            Get
                Return m_id
            End Get
            Set(value As Integer)
                m_id = value
            End Set
        End Property

        Public Property Longitudine As Double
            Get
                Return m_lon
            End Get
            Set(value As Double)
                m_lon = value
            End Set
        End Property

        Public Property Latitudine As Double
            Get
                Return m_lat
            End Get
            Set(value As Double)
                m_lat = value
            End Set
        End Property

        ''' <summary>
        ''' The DatiTr* getters hand out the stored instance itself, unlike DatiTr(t), so changes
        ''' made through them alter this point. Only code in this assembly can replace an instance.
        ''' </summary>
        Public Property DatiTr30 As ParSpeDatoTr
            Get
                Return m_dt30
            End Get
            Friend Set(value As ParSpeDatoTr)
                m_dt30 = value
            End Set
        End Property

        Public Property DatiTr50 As ParSpeDatoTr
            Get
                Return m_dt50
            End Get
            Friend Set(value As ParSpeDatoTr)
                m_dt50 = value
            End Set
        End Property

        Public Property DatiTr72 As ParSpeDatoTr
            Get
                Return m_dt72
            End Get
            Friend Set(value As ParSpeDatoTr)
                m_dt72 = value
            End Set
        End Property

        Public Property DatiTr101 As ParSpeDatoTr
            Get
                Return m_dt101
            End Get
            Friend Set(value As ParSpeDatoTr)
                m_dt101 = value
            End Set
        End Property

        Public Property DatiTr140 As ParSpeDatoTr
            Get
                Return m_dt140
            End Get
            Friend Set(value As ParSpeDatoTr)
                m_dt140 = value
            End Set
        End Property

        Public Property DatiTr201 As ParSpeDatoTr
            Get
                Return m_dt201
            End Get
            Friend Set(value As ParSpeDatoTr)
                m_dt201 = value
            End Set
        End Property

        Public Property DatiTr475 As ParSpeDatoTr
            Get
                Return m_dt475
            End Get
            Friend Set(value As ParSpeDatoTr)
                m_dt475 = value
            End Set
        End Property

        Public Property DatiTr975 As ParSpeDatoTr
            Get
                Return m_dt975
            End Get
            Friend Set(value As ParSpeDatoTr)
                m_dt975 = value
            End Set
        End Property

        Public Property DatiTr2475 As ParSpeDatoTr
            Get
                Return m_dt2475
            End Get
            Friend Set(value As ParSpeDatoTr)
                m_dt2475 = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the spectral data for return period t. Every path returns a new ParSpeDatoTr,
        ''' never one of the instances stored in this point.
        ''' </summary>
        Public Function DatiTr(t As Double) As ParSpeDatoTr
            ' Periods outside 30–2475 are clamped to the end nodes, so no extrapolation occurs. A
            ' t of 0 or below also gets the 30-year data.
            If t <= 30.0 Then
                Return New ParSpeDatoTr(m_dt30)
            End If
            If t >= 2475.0 Then
                Return New ParSpeDatoTr(m_dt2475)
            End If
            Dim datiInf, datiSup As ParSpeDatoTr
            Dim lnAg, lnF0, lnTc, rapporto As Double
            Dim tInf As Double = 0.0
            Dim tSup As Double = 0.0
            datiInf = Nothing
            datiSup = Nothing
            ' Each bracket is open at both ends. An exact node value returns a copy of that node
            ' directly instead of going through the logarithms, which avoids rounding at the
            ' nodes. A NaN t fails every comparison, reaches the last bracket and produces NaN
            ' values.
            If t < 50.0 Then
                tInf = 30.0
                tSup = 50.0
                datiInf = m_dt30
                datiSup = m_dt50
            ElseIf t = 50.0 Then
                Return New ParSpeDatoTr(m_dt50)
            ElseIf t < 72.0 Then
                tInf = 50.0
                tSup = 72.0
                datiInf = m_dt50
                datiSup = m_dt72
            ElseIf t = 72.0 Then
                Return New ParSpeDatoTr(m_dt72)
            ElseIf t < 101.0 Then
                tInf = 72.0
                tSup = 101.0
                datiInf = m_dt72
                datiSup = m_dt101
            ElseIf t = 101.0 Then
                Return New ParSpeDatoTr(m_dt101)
            ElseIf t < 140.0 Then
                tInf = 101.0
                tSup = 140.0
                datiInf = m_dt101
                datiSup = m_dt140
            ElseIf t = 140.0 Then
                Return New ParSpeDatoTr(m_dt140)
            ElseIf t < 201.0 Then
                tInf = 140.0
                tSup = 201.0
                datiInf = m_dt140
                datiSup = m_dt201
            ElseIf t = 201.0 Then
                Return New ParSpeDatoTr(m_dt201)
            ElseIf t < 475.0 Then
                tInf = 201.0
                tSup = 475.0
                datiInf = m_dt201
                datiSup = m_dt475
            ElseIf t = 475.0 Then
                Return New ParSpeDatoTr(m_dt475)
            ElseIf t < 975.0 Then
                tInf = 475.0
                tSup = 975.0
                datiInf = m_dt475
                datiSup = m_dt975
            ElseIf t = 975.0 Then
                Return New ParSpeDatoTr(m_dt975)
            Else
                tInf = 975.0
                tSup = 2475.0
                datiInf = m_dt975
                datiSup = m_dt2475
            End If
            ' Return periods are interpolated on log-log axes: rapporto is
            ' ln(t/tInf)/ln(tSup/tInf), and each parameter is exp(ln pInf +
            ' rapporto·ln(pSup/pInf)). For t = √(475·975) ≈ 680.5, rapporto is 0.5 and Ag is the
            ' geometric mean of the two nodes, e.g. 0.1 and 0.4 give 0.2.
            rapporto = Math.Log(t / tInf) / Math.Log(tSup / tInf)
            ' Ag, F0 and Tc of both bracketing nodes must be positive. A zero or negative value
            ' makes the logarithms infinite or NaN, so the result comes out as 0 or NaN rather
            ' than raising an error.
            lnAg = Math.Log(datiInf.Ag) + Math.Log(datiSup.Ag / datiInf.Ag) * rapporto
            lnF0 = Math.Log(datiInf.F0) + Math.Log(datiSup.F0 / datiInf.F0) * rapporto
            lnTc = Math.Log(datiInf.Tc) + Math.Log(datiSup.Tc / datiInf.Tc) * rapporto
            Return New ParSpeDatoTr(t, Math.Exp(lnAg), Math.Exp(lnF0), Math.Exp(lnTc))
        End Function
    End Class

    Partial Public Class ParSpeReticolo
        ''' <summary>
        ''' The grid points in insertion order. Every index returned by the searches or taken by
        ''' InterpolaDati is a position in this list.
        ''' </summary>
        Private m_ldp As List(Of ParSpeDatoPunto)

        Public Sub New()
            m_ldp = New List(Of ParSpeDatoPunto)()
        End Sub

        ''' <summary>
        ''' cap only presizes the list; the grid still starts with no points.
        ''' </summary>
        Friend Sub New(cap As Integer)
            m_ldp = New List(Of ParSpeDatoPunto)(cap)
        End Sub

        Public Sub New(r As ParSpeReticolo)
            ' Points are rebuilt one by one through the ParSpeDatoPunto copy constructor, so the
            ' copy holds no ParSpeDatoPunto of r.
            m_ldp = New List(Of ParSpeDatoPunto)(r.m_ldp.Count)
            For i As Integer = 0 To r.m_ldp.Count - 1
                m_ldp.Add(New ParSpeDatoPunto(r.m_ldp(i)))
            Next
        End Sub

        Public Property NumeroPunti As Integer
            Get
                Return m_ldp.Count
            End Get
            Friend Set(value As Integer)
                ' Zero or negative clears the grid. Growing appends default points at longitude 0,
                ' latitude 0 with Id 0, and the nearest-point searches consider them until their
                ' coordinates are set. Shrinking drops points from the end.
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

        ''' <summary>
        ''' i must be between 0 and NumeroPunti - 1; otherwise the list throws
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Default Public Property Punto(i As Integer) As ParSpeDatoPunto
            Get
                Return m_ldp(i)
            End Get
            Friend Set(value As ParSpeDatoPunto)
                m_ldp(i) = value
            End Set
        End Property

        ''' <summary>
        ''' Exposes the live list, not a copy, so edits through it change the grid and can shift
        ''' indices.
        ''' </summary>
        Friend ReadOnly Property Dati As List(Of ParSpeDatoPunto)
            Get
                Return m_ldp
            End Get
        End Property

        ''' <summary>
        ''' Points are appended as given. Neither Nothing nor a point at coordinates already in the
        ''' grid is rejected.
        ''' </summary>
        Public Sub Aggiungi(e As ParSpeDatoPunto)
            m_ldp.Add(e)
        End Sub

        ''' <summary>
        ''' Removes the last point. On an empty grid, RemoveAt(-1) throws
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Public Sub Rimuovi()
            m_ldp.RemoveAt(m_ldp.Count - 1)
        End Sub

        ''' <summary>
        ''' Later points move down one place, so indices obtained before the removal no longer name
        ''' the same points.
        ''' </summary>
        Public Sub Elimina(ind As Integer)
            m_ldp.RemoveAt(ind)
        End Sub

        Public Sub Svuota()
            m_ldp.Clear()
        End Sub

        ''' <summary>
        ''' Inverse-distance weighting with exponent 1 over four grid points. Distance is plain
        ''' Euclidean distance in degrees, with longitude and latitude weighted alike. Each point's
        ''' data is first taken at period t through DatiTr.
        ''' </summary>
        Public Function InterpolaDati(lon As Double, lat As Double, t As Double, ip0 As Integer, ip1 As Integer, ip2 As Integer, ip3 As Integer) As ParSpeDatoTr
            ' Negative indices are the -1 result of the searches; they, or a negative t, give
            ' Nothing. Indices past the end are not checked here and make the list throw.
            If t < 0.0 OrElse ip0 < 0 OrElse ip1 < 0 OrElse ip2 < 0 OrElse ip3 < 0 Then
                Return Nothing
            End If
            ' With a single distinct point there is nothing to weight. Indices that repeat while
            ' not all equal are weighted once per occurrence.
            If ip0 = ip1 AndAlso ip0 = ip2 AndAlso ip0 = ip3 Then
                Return m_ldp(ip0).DatiTr(t)
            End If
            Dim agMedio, sommaPesi, dist0, dist1, dist2, dist3 As Double
            Dim dati0 As ParSpeDatoTr = m_ldp(ip0).DatiTr(t)
            dist0 = Math.Sqrt((m_ldp(ip0).Longitudine - lon) ^ 2 + (m_ldp(ip0).Latitudine - lat) ^ 2)
            Dim dati1 As ParSpeDatoTr = m_ldp(ip1).DatiTr(t)
            dist1 = Math.Sqrt((m_ldp(ip1).Longitudine - lon) ^ 2 + (m_ldp(ip1).Latitudine - lat) ^ 2)
            Dim dati2 As ParSpeDatoTr = m_ldp(ip2).DatiTr(t)
            dist2 = Math.Sqrt((m_ldp(ip2).Longitudine - lon) ^ 2 + (m_ldp(ip2).Latitudine - lat) ^ 2)
            Dim dati3 As ParSpeDatoTr = m_ldp(ip3).DatiTr(t)
            dist3 = Math.Sqrt((m_ldp(ip3).Longitudine - lon) ^ 2 + (m_ldp(ip3).Latitudine - lat) ^ 2)
            ' A site exactly on a grid point takes that point's data, which also keeps 1/dist from
            ' dividing by zero. The checks run in index order, so when two points coincide with
            ' the site the lower-numbered argument wins.
            If dist0 = 0.0 Then
                Return m_ldp(ip0).DatiTr(t)
            End If
            If dist1 = 0.0 Then
                Return m_ldp(ip1).DatiTr(t)
            End If
            If dist2 = 0.0 Then
                Return m_ldp(ip2).DatiTr(t)
            End If
            If dist3 = 0.0 Then
                Return m_ldp(ip3).DatiTr(t)
            End If
            ' Example: distances 1, 1, 2, 2 give weights 1, 1, 0.5, 0.5 summing to 3. Ag values
            ' 0.1, 0.2, 0.3, 0.4 then give (0.1 + 0.2 + 0.15 + 0.2) / 3 ≈ 0.217. F0 and Tc use the
            ' same weights.
            sommaPesi = 1.0 / dist0 + 1.0 / dist1 + 1.0 / dist2 + 1.0 / dist3
            agMedio = (dati0.Ag / dist0 + dati1.Ag / dist1 + dati2.Ag / dist2 + dati3.Ag / dist3) / sommaPesi
            Dim f0Medio As Double = (dati0.F0 / dist0 + dati1.F0 / dist1 + dati2.F0 / dist2 + dati3.F0 / dist3) / sommaPesi
            Dim tcMedio As Double = (dati0.Tc / dist0 + dati1.Tc / dist1 + dati2.Tc / dist2 + dati3.Tc / dist3) / sommaPesi
            Return New ParSpeDatoTr(t, agMedio, f0Medio, tcMedio)
        End Function

        Public Function InterpolaDati(lon As Double, lat As Double, t As Double) As ParSpeDatoTr
            Dim ip0, ip1, ip2, ip3 As Integer
            ' Returns Nothing when TrovaPunti returns False.
            If Not TrovaPunti(lon, lat, ip0, ip1, ip2, ip3) Then
                Return Nothing
            End If
            Return InterpolaDati(lon, lat, t, ip0, ip1, ip2, ip3)
        End Function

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

        ''' <summary>
        ''' Returns the index of the point nearest to (lon, lat), or -1 on an empty grid. Squared
        ''' distances suffice for the comparison, and strict &lt; keeps the lowest index among
        ''' equally near points.
        ''' </summary>
        Private Function TrovaPuntoVicino(lon As Double, lat As Double) As Integer
            If m_ldp.Count <= 0 Then
                Return -1
            End If
            ' An exact coordinate match returns at once, giving the first such point in list
            ' order.
            If m_ldp(0).Longitudine = lon AndAlso m_ldp(0).Latitudine = lat Then
                Return 0
            End If
            Dim distMin2, dLat As Double
            Dim dLon As Double = m_ldp(0).Longitudine - lon
            dLat = m_ldp(0).Latitudine - lat
            distMin2 = dLon * dLon + dLat * dLat
            Dim indice As Integer = 0
            Dim dist2 As Double
            For i As Integer = 1 To m_ldp.Count - 1
                If m_ldp(i).Longitudine = lon AndAlso m_ldp(i).Latitudine = lat Then
                    Return i
                End If
                dLon = m_ldp(i).Longitudine - lon
                dLat = m_ldp(i).Latitudine - lat
                dist2 = dLon * dLon + dLat * dLat
                If dist2 < distMin2 Then
                    distMin2 = dist2
                    indice = i
                End If
            Next
            Return indice
        End Function

        ''' <summary>
        ''' Finds the nearest point strictly west of (lon0, lat0) inside a wedge. Returns -1 if none
        ''' qualifies, for instance at the western edge of the grid.
        ''' </summary>
        Private Function TrovaPuntoSin(lon0 As Double, lat0 As Double) As Integer
            If m_ldp.Count <= 0 Then
                Return -1
            End If
            Dim distMin As Double
            Dim indice As Integer
            Dim p0 As G2dPunto = New G2dPunto(lon0, lat0)
            distMin = 0.0
            indice = -1
            ' The lines from p0 through pA and pB have slopes of ±2 degrees latitude per degree
            ' longitude. The two sign tests bound candidates by these lines, so the wedge admits
            ' up to 2° north or south for every degree west. A result of exactly 0 on either test
            ' skips the point.
            Dim pA As G2dPunto = New G2dPunto(p0.x - 1.0, p0.y + 2.0)
            Dim pB As G2dPunto = New G2dPunto(p0.x - 1.0, p0.y - 2.0)
            Dim dist As Double
            Dim p As G2dPunto
            For i As Integer = 0 To m_ldp.Count - 1
                If m_ldp(i).Longitudine >= p0.x Then Continue For
                p = New G2dPunto(m_ldp(i).Longitudine, m_ldp(i).Latitudine)
                If G2d.PosizionePuntoRetta(p0, pA, p) <= 0.0 Then Continue For
                If G2d.PosizionePuntoRetta(p0, pB, p) >= 0.0 Then Continue For
                dist = G2d.DistanzaPuntoPunto2(p0, p)
                ' indice < 0 accepts the first candidate whatever distMin holds. Later candidates
                ' replace it only when strictly nearer, so ties keep the lower index.
                If indice < 0 OrElse dist < distMin Then
                    distMin = dist
                    indice = i
                End If
            Next
            Return indice
        End Function

        ''' <summary>
        ''' Mirror of TrovaPuntoSin: points strictly east, with the same ±2 slope wedge.
        ''' </summary>
        Private Function TrovaPuntoDes(lon0 As Double, lat0 As Double) As Integer
            If m_ldp.Count <= 0 Then
                Return -1
            End If
            Dim distMin As Double
            Dim indice As Integer
            Dim p0 As G2dPunto = New G2dPunto(lon0, lat0)
            distMin = 0.0
            indice = -1
            Dim pA As G2dPunto = New G2dPunto(p0.x + 1.0, p0.y - 2.0)
            Dim pB As G2dPunto = New G2dPunto(p0.x + 1.0, p0.y + 2.0)
            Dim dist As Double
            Dim p As G2dPunto
            For i As Integer = 0 To m_ldp.Count - 1
                If m_ldp(i).Longitudine <= p0.x Then Continue For
                p = New G2dPunto(m_ldp(i).Longitudine, m_ldp(i).Latitudine)
                If G2d.PosizionePuntoRetta(p0, pA, p) <= 0.0 Then Continue For
                If G2d.PosizionePuntoRetta(p0, pB, p) >= 0.0 Then Continue For
                dist = G2d.DistanzaPuntoPunto2(p0, p)
                If indice < 0 OrElse dist < distMin Then
                    distMin = dist
                    indice = i
                End If
            Next
            Return indice
        End Function

        ''' <summary>
        ''' Points strictly north. Here the lines through pA and pB have slopes of ±1/2, so the
        ''' wedge admits up to 2° east or west for every degree north.
        ''' </summary>
        Private Function TrovaPuntoSop(lon0 As Double, lat0 As Double) As Integer
            If m_ldp.Count <= 0 Then
                Return -1
            End If
            Dim distMin As Double
            Dim indice As Integer
            Dim p0 As G2dPunto = New G2dPunto(lon0, lat0)
            distMin = 0.0
            indice = -1
            Dim pA As G2dPunto = New G2dPunto(p0.x + 2.0, p0.y + 1.0)
            Dim pB As G2dPunto = New G2dPunto(p0.x - 2.0, p0.y + 1.0)
            Dim dist As Double
            Dim p As G2dPunto
            For i As Integer = 0 To m_ldp.Count - 1
                If m_ldp(i).Latitudine <= p0.y Then Continue For
                p = New G2dPunto(m_ldp(i).Longitudine, m_ldp(i).Latitudine)
                If G2d.PosizionePuntoRetta(p0, pA, p) <= 0.0 Then Continue For
                If G2d.PosizionePuntoRetta(p0, pB, p) >= 0.0 Then Continue For
                dist = G2d.DistanzaPuntoPunto2(p0, p)
                If indice < 0 OrElse dist < distMin Then
                    distMin = dist
                    indice = i
                End If
            Next
            Return indice
        End Function

        ''' <summary>
        ''' Mirror of TrovaPuntoSop, for points strictly south.
        ''' </summary>
        Private Function TrovaPuntoSot(lon0 As Double, lat0 As Double) As Integer
            If m_ldp.Count <= 0 Then
                Return -1
            End If
            Dim distMin As Double
            Dim indice As Integer
            Dim p0 As G2dPunto = New G2dPunto(lon0, lat0)
            distMin = 0.0
            indice = -1
            Dim pA As G2dPunto = New G2dPunto(p0.x - 2.0, p0.y - 1.0)
            Dim pB As G2dPunto = New G2dPunto(p0.x + 2.0, p0.y - 1.0)
            Dim dist As Double
            Dim p As G2dPunto
            For i As Integer = 0 To m_ldp.Count - 1
                If m_ldp(i).Latitudine >= p0.y Then Continue For
                p = New G2dPunto(m_ldp(i).Longitudine, m_ldp(i).Latitudine)
                If G2d.PosizionePuntoRetta(p0, pA, p) <= 0.0 Then Continue For
                If G2d.PosizionePuntoRetta(p0, pB, p) >= 0.0 Then Continue For
                dist = G2d.DistanzaPuntoPunto2(p0, p)
                If indice < 0 OrElse dist < distMin Then
                    distMin = dist
                    indice = i
                End If
            Next
            Return indice
        End Function

        ''' <summary>
        ''' Builds four corners with ip as ip0: ip1 is east of ip0, ip3 is north of ip0, and ip2 is
        ''' east of ip3. This gives the corner order south-west, south-east, north-east, north-west.
        ''' ip must be a valid index.
        ''' </summary>
        Private Function QuadrilateroInfSin(ip As Integer, ByRef ip0 As Integer, ByRef ip1 As Integer, ByRef ip2 As Integer, ByRef ip3 As Integer) As Boolean
            ip0 = -1
            ip1 = -1
            ip2 = -1
            ip3 = -1
            ' On False, corners found before the failing search keep their indices and the rest
            ' stay -1, so callers must test the return value.
            ip0 = ip
            ip1 = TrovaPuntoDes(m_ldp(ip0).Longitudine, m_ldp(ip0).Latitudine)
            If ip1 < 0 Then
                Return False
            End If
            ip3 = TrovaPuntoSop(m_ldp(ip0).Longitudine, m_ldp(ip0).Latitudine)
            If ip3 < 0 Then
                Return False
            End If
            ip2 = TrovaPuntoDes(m_ldp(ip3).Longitudine, m_ldp(ip3).Latitudine)
            If ip2 < 0 Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Same corner order with ip as ip3: ip0 is south of ip3, ip2 is east of ip3, and ip1 is
        ''' east of ip0.
        ''' </summary>
        Private Function QuadrilateroSupSin(ip As Integer, ByRef ip0 As Integer, ByRef ip1 As Integer, ByRef ip2 As Integer, ByRef ip3 As Integer) As Boolean
            ip0 = -1
            ip1 = -1
            ip2 = -1
            ip3 = -1
            ip3 = ip
            ip0 = TrovaPuntoSot(m_ldp(ip3).Longitudine, m_ldp(ip3).Latitudine)
            If ip0 < 0 Then
                Return False
            End If
            ip2 = TrovaPuntoDes(m_ldp(ip3).Longitudine, m_ldp(ip3).Latitudine)
            If ip2 < 0 Then
                Return False
            End If
            ip1 = TrovaPuntoDes(m_ldp(ip0).Longitudine, m_ldp(ip0).Latitudine)
            If ip1 < 0 Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Same corner order with ip as ip1: ip0 is west of ip1, ip2 is north of ip1, and ip3 is
        ''' west of ip2.
        ''' </summary>
        Private Function QuadrilateroInfDes(ip As Integer, ByRef ip0 As Integer, ByRef ip1 As Integer, ByRef ip2 As Integer, ByRef ip3 As Integer) As Boolean
            ip0 = -1
            ip1 = -1
            ip2 = -1
            ip3 = -1
            ip1 = ip
            ip0 = TrovaPuntoSin(m_ldp(ip1).Longitudine, m_ldp(ip1).Latitudine)
            If ip0 < 0 Then
                Return False
            End If
            ip2 = TrovaPuntoSop(m_ldp(ip1).Longitudine, m_ldp(ip1).Latitudine)
            If ip2 < 0 Then
                Return False
            End If
            ip3 = TrovaPuntoSin(m_ldp(ip2).Longitudine, m_ldp(ip2).Latitudine)
            If ip3 < 0 Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Same corner order with ip as ip2: ip3 is west of ip2, ip1 is south of ip2, and ip0 is
        ''' west of ip1.
        ''' </summary>
        Private Function QuadrilateroSupDes(ip As Integer, ByRef ip0 As Integer, ByRef ip1 As Integer, ByRef ip2 As Integer, ByRef ip3 As Integer) As Boolean
            ip0 = -1
            ip1 = -1
            ip2 = -1
            ip3 = -1
            ip2 = ip
            ip3 = TrovaPuntoSin(m_ldp(ip2).Longitudine, m_ldp(ip2).Latitudine)
            If ip3 < 0 Then
                Return False
            End If
            ip1 = TrovaPuntoSot(m_ldp(ip2).Longitudine, m_ldp(ip2).Latitudine)
            If ip1 < 0 Then
                Return False
            End If
            ip0 = TrovaPuntoSin(m_ldp(ip1).Longitudine, m_ldp(ip1).Latitudine)
            If ip0 < 0 Then
                Return False
            End If
            Return True
        End Function
    End Class

#End Region

#Region "Caratterizzazione zone sismiche"

    ''' <summary>
    ''' 0 stands for an undefined value, so a field never assigned reads as Indefinita rather than
    ''' as a real category. The same holds for the other enums here that have an Indefinito member.
    ''' </summary>
    Public Enum CategoriaSottosuolo
        ''' <summary>
        ''' Indefinita
        ''' </summary>
        Indefinita = 0
        ''' <summary>
        ''' Categoria di sottosuolo A.
        ''' </summary>
        A = 1
        ''' <summary>
        ''' Categoria di sottosuolo B.
        ''' </summary>
        B = 2
        ''' <summary>
        ''' Categoria di sottosuolo C.
        ''' </summary>
        C = 3
        ''' <summary>
        ''' Categoria di sottosuolo D.
        ''' </summary>
        D = 4
        ''' <summary>
        ''' Categoria di sottosuolo E.
        ''' </summary>
        E = 5
    End Enum

    Public Enum CategoriaTopografica
        ''' <summary>
        ''' Indefinita
        ''' </summary>
        Indefinita = 0
        ''' <summary>
        ''' Categoria topografica T1.
        ''' </summary>
        T1 = 1
        ''' <summary>
        ''' Categoria topografica T2.
        ''' </summary>
        T2 = 2
        ''' <summary>
        ''' Categoria topografica T3.
        ''' </summary>
        T3 = 3
        ''' <summary>
        ''' Categoria topografica T4.
        ''' </summary>
        T4 = 4
    End Enum
#End Region

#Region "Classi d'uso"

    Public Enum ClasseDUso
        ''' <summary>
        ''' Indefinito
        ''' </summary>
        Indefinito = 0
        I = 1
        II = 2
        III = 3
        ''' <summary>
        ''' Costruzioni con funzioni pubbliche o strategiche importanti, anche con riferimento alla gestione della protezione civile in caso di calamità. 
        ''' </summary>
        IV = 4
    End Enum

#End Region

#Region "Combinazioni di carico"

    Public Enum CategoriaCombinazione
        ''' <summary>
        ''' Indefinito
        ''' </summary>
        Indefinito = 0
        CatAAmbientiResidenziali = 1
        CatAScaleBalconiBallatoi = 2
        CatB1UfficiNonApertiAlPubblico = 3
        CatB2UfficiApertiAlPubblico = 4
        CatBScaleBalconiBallatoi = 5
        CatC1ScuoleRistoranti = 6
        CatC2ChieseTeatri = 7
        CatC3MuseiOspedali = 8
        CatC4SaleBalloPalestre = 9
        CatC5SaleConcertoTribune = 10
        CatCScaleBalconiBallatoi = 11
        CatD1Negozi = 12
        CatD2CentriCommerciali = 13
        CatDScaleBalconiBallatoi = 14
        CatE1BibliotecheArchiviMagazzini = 15
        CatE2AmbientiIndustriali = 16
        CatFRimesseParcheggiPesoFinoA30kN = 17
        CatGRimesseParcheggiPesoPiuDi30kN = 18
        CatHCopertureManutenzione = 19
        CatICoperturePraticabili = 20
        CatKCopertureSpeciali = 21
        Vento = 22
        NeveFinoA1000m = 23
        NevePiuDi1000m = 24
        VariazioniTermiche = 25
    End Enum

    Public Enum ColonnaAzione
        ''' <summary>
        ''' Indefinito
        ''' </summary>
        Indefinito = 0
        ''' <summary>
        ''' Tabella A2 (STR/GEO)/
        ''' </summary>
        A1 = 1
        ''' <summary>
        ''' Tabella A3 (UPL) e A4 (EQU)
        ''' </summary>
        A2 = 2
    End Enum

    Public Enum ColonnaMateriale
        ''' <summary>
        ''' Indefinito
        ''' </summary>
        Indefinito = 0
        ''' <summary>
        ''' Tabella A5.
        ''' </summary>
        M1 = 1
        ''' <summary>
        ''' Tabella A6.
        ''' </summary>
        M2 = 2
    End Enum

    Public Enum ColonnaResistenza
        ''' <summary>
        ''' Indefinito
        ''' </summary>
        Indefinito = 0
        ''' <summary>
        ''' Tabella A7 (già tabelle 6.4.I e 6.4.II).
        ''' </summary>
        R1 = 1
        ''' <summary>
        ''' Tabella A8.
        ''' </summary>
        R2 = 2
        ''' <summary>
        ''' Tabella A9.
        ''' </summary>
        R3 = 3
    End Enum

    Public Enum CombinazioneAzioni
        ''' <summary>
        ''' Indefinito
        ''' </summary>
        Indefinito = 0
        Fondamentale = 1
        Caratteristica = 2
        Frequente = 3
        QuasiPermanente = 4
        Sismica = 5
        Eccezionale = 6
    End Enum

    Public Enum CondizioniAmbientali
        ''' <summary>
        ''' Indefinite.
        ''' </summary>
        Indefinite = 0
        ''' <summary>
        ''' Ordinarie I (a).
        ''' </summary>
        Ordinarie = 1
        ''' <summary>
        ''' Aggressive II (b).
        ''' </summary>
        Aggressive = 2
        ''' <summary>
        ''' Molto aggressive III (c).
        ''' </summary>
        MoltoAggressive = 3
    End Enum

    Public Enum SensibilitaArmature
        ''' <summary>
        ''' Indefinita.
        ''' </summary>
        Indefinita = 0
        ''' <summary>
        ''' Armatura sensibile (ad esempio, fili o trefoli pre-tesi o post-tesi).
        ''' </summary>
        Sensibile = 1
        ''' <summary>
        ''' Armatura poco sensibile (acciaio ordinario o trecce di trefoli pre-tesi).
        ''' </summary>
        PocoSensibile = 2
    End Enum

    Public Enum TipoAzione
        ''' <summary>
        ''' Indefinito
        ''' </summary>
        Indefinito = 0
        Permanente = 1
        PermanenteNonStrutturale = 2
        PretensioneEPrecompressione = 3
        Variabile = 4
        Eccezionale = 5
        Sismica = 6
    End Enum

    Public Enum TipoEffetto
        ''' <summary>
        ''' Indefinito
        ''' </summary>
        Indefinito = 0
        Favorevole = 1
        Sfavorevole = 2
    End Enum

    Public Enum TipoSL
        ''' <summary>
        ''' Indefinito
        ''' </summary>
        Indefinito = 0
        Ultimo = 1
        Esercizio = 2
    End Enum

    Public Enum TipoSLESismico
        ''' <summary>
        ''' Indefinito
        ''' </summary>
        Indefinito = 0
        SLO = 1
        SLD = 2
    End Enum

    Public Enum TipoSLU
        ''' <summary>
        ''' Indefinito
        ''' </summary>
        Indefinito = 0
        ''' <summary>
        ''' Equilibrio come corpo rigido.
        ''' </summary>
        EQU = 1
        ''' <summary>
        ''' Raggiungimento della resistenza negli elementi strutturali.
        ''' </summary>
        STR = 2
        ''' <summary>
        ''' Raggiungimento della resistenza nel terreno.
        ''' </summary>
        GEO = 3
        ''' <summary>
        ''' Sollevamento.
        ''' </summary>
        UPL = 4
        ''' <summary>
        ''' Sifonamento.
        ''' </summary>
        HYD = 5
    End Enum

    Public Enum TipoSLUSismico
        ''' <summary>
        ''' Indefinito
        ''' </summary>
        Indefinito = 0
        ''' <summary>
        ''' Stati limite ultimi di salvaguardia della vita.
        ''' </summary>
        SLV = 1
        ''' <summary>
        ''' Stati limite ultimi di collasso.
        ''' </summary>
        SLC = 2
    End Enum

#End Region

#Region "Classe degli acciai"

    ''' <summary>
    ''' Classe acciaio saldato
    ''' </summary>
    <System.Serializable()> Public Enum ClasseAcc
        ''' <summary>
        ''' 0 is the custom entry rather than an undefined one. Values 31 and 32 sit among the
        ''' others out of numeric order, so value order does not follow the list.
        ''' </summary>
        Personalizzato = 0
        ''' <summary>
        ''' Acciaio non legato saldabile generico Qualità fornitura UNI EN 10025-2:2005
        ''' </summary>
        UNI_EN_10025_2_S235 = 1
        ''' <summary>
        ''' Acciaio non legato saldabile generico Qualità fornitura UNI EN 10025-2:2005
        ''' </summary>
        UNI_EN_10025_2_S275 = 2
        ''' <summary>
        ''' Acciaio non legato saldabile generico Qualità fornitura UNI EN 10025-2:2005
        ''' </summary>
        UNI_EN_10025_2_S355 = 3
        ''' <summary>
        ''' Acciaio non legato saldabile generico Qualità fornitura UNI EN 10025-2:2005
        ''' </summary>
        UNI_EN_10025_2_S450 = 4
        ''' <summary>
        ''' Acciaio legato a grano fine saldabile alta resistenza Qualità fornitura UNI EN 10025-3:2005
        ''' </summary>
        UNI_EN_10025_3_S275NNL = 5
        ''' <summary>
        ''' Acciaio legato a grano fine saldabile alta resistenza Qualità fornitura UNI EN 10025-3:2005
        ''' </summary>
        UNI_EN_10025_3_S355NNL = 6
        ''' <summary>
        ''' Acciaio legato a grano fine saldabile alta resistenza Qualità fornitura UNI EN 10025-3:2005
        ''' </summary>
        UNI_EN_10025_3_S420NNL = 7
        ''' <summary>
        ''' Acciaio legato a grano fine saldabile alta resistenza Qualità fornitura UNI EN 10025-3:2005
        ''' </summary>
        UNI_EN_10025_3_S460NNL = 8
        ''' <summary>
        ''' Acciaio legato a grano fine saldabile alta resistenza Qualità fornitura UNI EN 10025-4:2005
        ''' </summary>
        UNI_EN_10025_4_S275MML = 9
        ''' <summary>
        ''' Acciaio legato a grano fine saldabile alta resistenza Qualità fornitura UNI EN 10025-4:2005
        ''' </summary>
        UNI_EN_10025_4_S355MML = 10
        ''' <summary>
        ''' Acciaio legato a grano fine saldabile alta resistenza Qualità fornitura UNI EN 10025-4:2005
        ''' </summary>
        UNI_EN_10025_4_S420MML = 11
        ''' <summary>
        ''' Acciaio legato a grano fine saldabile alta resistenza Qualità fornitura UNI EN 10025-4:2005
        ''' </summary>
        UNI_EN_10025_4_S460MML = 12
        ''' <summary>
        ''' Acciaio legato a grano fine saldabile alta resistenza Qualità fornitura UNI EN 10025-4:2013
        ''' </summary>
        UNI_EN_10025_4_S460QQLQL1 = 31
        ''' <summary>
        ''' Acciaio non legato saldabile resilienza migliorata Qualità fornitura UNI EN 10025-5:2005
        ''' </summary>
        UNI_EN_10025_5_S235W = 13
        ''' <summary>
        ''' Acciaio non legato saldabile resilienza migliorata Qualità fornitura UNI EN 10025-5:2005
        ''' </summary>
        UNI_EN_10025_5_S355W = 14
        ''' <summary>
        ''' Acciaio non legato o legato senza qualifica di saldabilità livello di resilienza qualsiasi, 
        ''' saldabile solo con speciali precauzioni Qualità fornitura UNI EN 10210-1:2006
        ''' </summary>
        UNI_EN_10210_1_S235H = 15
        ''' <summary>
        ''' Acciaio non legato o legato senza qualifica di saldabilità livello di resilienza qualsiasi, 
        ''' saldabile solo con speciali precauzioni Qualità fornitura UNI EN 10210-1:2006
        ''' </summary>
        UNI_EN_10210_1_S275H = 16
        ''' <summary>
        ''' Acciaio non legato o legato senza qualifica di saldabilità livello di resilienza qualsiasi, 
        ''' saldabile solo con speciali precauzioni Qualità fornitura UNI EN 10210-1:2006
        ''' </summary>
        UNI_EN_10210_1_S355H = 17
        ''' <summary>
        ''' Acciaio non legato o legato senza qualifica di saldabilità livello di resilienza qualsiasi, 
        ''' saldabile solo con speciali precauzioni Qualità fornitura UNI EN 10210-1:2006
        ''' </summary>
        UNI_EN_10210_1_S275NHNLH = 18
        ''' <summary>
        ''' Acciaio non legato o legato senza qualifica di saldabilità livello di resilienza qualsiasi, 
        ''' saldabile solo con speciali precauzioni Qualità fornitura UNI EN 10210-1:2006
        ''' </summary>
        UNI_EN_10210_1_S355NHNLH = 19
        ''' <summary>
        ''' Acciaio non legato o legato senza qualifica di saldabilità livello di resilienza qualsiasi, 
        ''' saldabile solo con speciali precauzioni Qualità fornitura UNI EN 10210-1:2006
        ''' </summary>
        UNI_EN_10210_1_S420NHNLH = 20
        ''' <summary>
        ''' Acciaio non legato o legato senza qualifica di saldabilità livello di resilienza qualsiasi, 
        ''' saldabile solo con speciali precauzioni Qualità fornitura UNI EN 10210-1:2006
        ''' </summary>
        UNI_EN_10210_1_S460NHNLH = 21
        ''' <summary>
        ''' Acciaio non legato o legato senza qualifica di saldabilità livello di resilienza qualsiasi, 
        ''' saldabile solo con speciali precauzioni Qualità fornitura UNI EN 10219-1:2006
        ''' </summary>
        UNI_EN_10219_1_S235H = 22
        ''' <summary>
        ''' Acciaio non legato o legato senza qualifica di saldabilità livello di resilienza qualsiasi, 
        ''' saldabile solo con speciali precauzioni Qualità fornitura UNI EN 10219-1:2006
        ''' </summary>
        UNI_EN_10219_1_S275H = 23
        ''' <summary>
        ''' Acciaio non legato o legato senza qualifica di saldabilità livello di resilienza qualsiasi, 
        ''' saldabile solo con speciali precauzioni Qualità fornitura UNI EN 10219-1:2006
        ''' </summary>
        UNI_EN_10219_1_S355H = 24
        ''' <summary>
        ''' Acciaio non legato o legato senza qualifica di saldabilità livello di resilienza qualsiasi, 
        ''' saldabile solo con speciali precauzioni Qualità fornitura UNI EN 10219-1:2006
        ''' </summary>
        UNI_EN_10219_1_S275NHNLH = 25
        ''' <summary>
        ''' Acciaio non legato o legato senza qualifica di saldabilità livello di resilienza qualsiasi, 
        ''' saldabile solo con speciali precauzioni Qualità fornitura UNI EN 10219-1:2006
        ''' </summary>
        UNI_EN_10219_1_S355NHNLH = 26
        ''' <summary>
        ''' Acciaio legato a grano fine Qualità fornitura UNI EN 10219-1:2006
        ''' </summary>
        UNI_EN_10219_1_S275MHMLH = 27
        ''' <summary>
        ''' Acciaio legato a grano fine Qualità fornitura UNI EN 10219-1:2006
        ''' </summary>
        UNI_EN_10219_1_S355MHMLH = 28
        ''' <summary>
        ''' Acciaio legato a grano fine Qualità fornitura UNI EN 10219-1:2006
        ''' </summary>
        UNI_EN_10219_1_S420MHMLH = 29
        ''' <summary>
        ''' Acciaio legato a grano fine Qualità fornitura UNI EN 10219-1:2006
        ''' </summary>
        UNI_EN_10219_1_S460MHMLH = 30
        ''' <summary>
        ''' Acciaio legato a grano fine Qualità fornitura UNI EN 10219-1:2006
        ''' </summary>
        UNI_EN_10219_1_S460NHNLH = 32
    End Enum

    ''' <summary>
    ''' Classi Sezione Acciaio
    ''' </summary>
    <System.Serializable()> Public Enum ClasseSezioneAcc
        ''' <summary>
        ''' Nessuno
        ''' </summary>
        Nessuno = 0
        ''' <summary>
        ''' Classe1 
        ''' </summary>
        Classe1 = 1
        ''' <summary>
        ''' Classe2
        ''' </summary>
        Classe2 = 2
        ''' <summary>
        ''' Classe3
        ''' </summary>
        Classe3 = 3
        ''' <summary>
        ''' Classe4
        ''' </summary>
        Classe4 = 4
    End Enum

    ''' <summary>
    ''' Tipo Profilo
    ''' </summary>
    <System.Serializable()> Public Enum TipoProfiloAcc
        ''' <summary>
        ''' Sezione aperta
        ''' </summary>
        SezioneAperta        'SezioneAperta=0 è fonadmentale per sapere che i range di spessoreProfiloAcc si aprono da 0
        ''' <summary>
        ''' Sezione Cava laminata
        ''' </summary>
        SezioneCava
    End Enum
    ''' <summary>
    ''' No member has an explicit value, so Da0a40mm is 0 and is the default of an unassigned field.
    ''' </summary>
    <System.Serializable()> Public Enum SpessoreProfiloAcc
        Da0a40mm
        Da40a80mm
    End Enum

    ''' <summary>
    '''Parziali da utilizzare quando non fossero esplicitati dalle norma 
    ''' </summary>
    <System.Serializable()> Public Enum TipoGammaAcc
        Nessuno = 0
        GammaM0 = 1
        GammaM1 = 2
        GammaM2 = 3
        GammaM3 = 4
    End Enum


#End Region

#Region "Classe del calcestruzzo"

    ''' <summary>
    ''' Classi Calcestruzzo
    ''' </summary>
    <System.Serializable()> Public Enum ClasseCLS
        Personalizzato = 0
        C_8_10 = 1
        C_12_15 = 2
        C_16_20 = 3
        C_20_25 = 4
        C_25_30 = 5
        C_28_35 = 6
        ''' <summary>
        ''' Members are identified by value, not position. C_30_37 is 17 although it is listed
        ''' between 6 and 7, so value order does not follow strength order.
        ''' </summary>
        C_30_37 = 17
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

    ''' <summary>
    ''' Legge costitutiva calcestruzzo
    ''' </summary>
    <System.Serializable()> Public Enum TipoLeggeCostitutivaCLS
        ''' <summary>
        ''' ParabolaRettangolo is 0, so an unassigned field selects it.
        ''' </summary>
        ParabolaRettangolo = 0
        TriangoloRettangolo = 1
        RettangoloStressBlock = 2
    End Enum

#End Region

#Region "Classi Barre"

    ''' <summary>
    ''' Classe acciaio barre
    ''' </summary>
    <System.Serializable()> Public Enum ClasseBar
        Personalizzato = 0
        B450A = 1
        B450C = 2
    End Enum

    ''' <summary>
    ''' Legge costitutiva acciaio
    ''' </summary>
    <System.Serializable()> Public Enum TipoLeggeCostitutivaBar
        ''' <summary>
        ''' BilineareFinitoConIncrudimento is 0, so an unassigned field selects it.
        ''' </summary>
        BilineareFinitoConIncrudimento = 0
        ElasticoPerfettamentePlasticoIndefinito = 1
    End Enum

#End Region

#Region "Classi precompresso"

#Region "CLASSI PRECOMPRESSO"

    <System.Serializable()> Public Enum ClassePre
        Personalizzato = 0
        Fili = 1
        Barre = 2
        Trecce = 3
        Trefoli = 4
    End Enum

    <System.Serializable()> Public Enum TipoLeggeCostitutivaPre
        ''' <summary>
        ''' BilineareFinitoConIncrudimento is 0, so an unassigned field selects it.
        ''' </summary>
        BilineareFinitoConIncrudimento = 0
        ElasticoPerfettamentePlasticoIndefinito = 1
    End Enum

#End Region

#End Region

End Module
