' Splits a slope section into vertical strips and maps slip surfaces, anchors and piles onto that
' split. DatiSuddivisioneTerreno.Calcola cuts the layer polygons with the active aquifer polygons,
' builds strips between every distinct vertex x, and can subdivide and extend them;
' DatiStriscia.CompletaConDati fills vertical gaps inside a strip. DatiSuddivisione keeps one
' terrain subdivision and, for each accepted circular surface, a DatiSuddivisioneSuperficie whose
' strip indices and y values point back into it. DatiSuddivisioneTirante and DatiSuddivisionePalo
' split their own segments by stratigraphy and attach a resistance to each piece.
Partial Public NotInheritable Class GeoStabilitaPendioStrisce

    Partial Public NotInheritable Class DatiStriscia

#Region "Membri Privati"
#End Region


#Region "Metodi Privati"

        ''' <summary>
        ''' Fills every empty band of the strip between y0 and y1 with new polygons tagged istr and
        ''' ifal, working in three passes: below the first polygon in m_pol, between each adjacent
        ''' pair, and above the last one. Gaps of prec or less are ignored, and a band that is
        ''' thinner than prec overall adds nothing. m_pol is read bottom-first: index 0 is compared
        ''' with y0 and the last index with y1.
        ''' </summary>
        Private Sub CompletaConDati(ByVal y0 As Double, ByVal y1 As Double, ByVal istr As Int32, ByVal ifal As Int32, ByVal prec As Double)
            If y0 >= y1 - prec Then Return

            ' With no polygons yet, the whole band becomes one rectangle from m_x0 to m_x1 and
            ' from y0 to y1.
            If (m_pol.Count <= 0) Then
                Dim dpliv As New G2dPoligono(4)
                dpliv.Vertice(0) = New G2dPunto(m_x0, y0)
                dpliv.Vertice(1) = New G2dPunto(m_x1, y0)
                dpliv.Vertice(2) = New G2dPunto(m_x1, y1)
                dpliv.Vertice(3) = New G2dPunto(m_x0, y1)
                m_pol.Add(New DatiPoligono(dpliv, istr, ifal))
                Return
            End If


            Dim pi0 As New G2dPunto() : Dim pi1 As New G2dPunto()

            ' pi0 and pi1 are the endpoints of the lowest polygon's lower side; both are measured
            ' against y0. Example: y0 = 0 and a lower side from (x0, 2) to (x1, 3) with prec =
            ' 0.01 give d0 = 2 and d1 = 3, so the quadrilateral (x0,0), (x1,0), (x1,3), (x0,2) is
            ' inserted at index 0.
            m_pol(0).LatoInf(pi0, pi1)

            Dim d0 As Double = pi0.y - y0
            Dim d1 As Double = pi1.y - y0

            If d0 > prec AndAlso d1 > prec Then 'ho i 2 punti fuori
                Dim dpliv As New G2dPoligono(4)
                dpliv.Vertice(0) = New G2dPunto(m_x0, y0)
                dpliv.Vertice(1) = New G2dPunto(m_x1, y0)
                dpliv.Vertice(2) = pi1
                dpliv.Vertice(3) = pi0
                m_pol.Insert(0, New DatiPoligono(dpliv, istr, ifal))
            ElseIf (d0 > prec) Then 'ho solo il primo fuori
                Dim dpliv As New G2dPoligono(3)
                dpliv.Vertice(0) = New G2dPunto(m_x0, y0)
                dpliv.Vertice(1) = pi1
                dpliv.Vertice(2) = pi0
                m_pol.Insert(0, New DatiPoligono(dpliv, istr, ifal))
            ElseIf (d1 > prec) Then 'ho solo il secondo fuori
                Dim dpliv As New G2dPoligono(3)
                dpliv.Vertice(0) = pi0
                dpliv.Vertice(1) = New G2dPunto(m_x1, y0)
                dpliv.Vertice(2) = pi1
                m_pol.Insert(0, New DatiPoligono(dpliv, istr, ifal))
            End If

            ' Each new filler is inserted at i, which pushes the upper polygon to i+1. The i += 2
            ' step then resumes with that polygon and the one above it, so no pair is skipped or
            ' compared twice.
            Dim i As Int32 = 1
            While (i < m_pol.Count)

                Dim pi0i As New G2dPunto() : Dim pi1i As New G2dPunto()
                ' The upper side of polygon i-1 is compared with the lower side of polygon i,
                ' endpoint by endpoint; a positive difference larger than prec means open space
                ' between them.
                m_pol(i - 1).LatoSup(pi0, pi1) : m_pol(i).LatoInf(pi0i, pi1i)
                d0 = pi0i.y - pi0.y : d1 = pi1i.y - pi1.y

                If d0 > prec AndAlso d1 > prec Then 'ho tutti e 4 i punti vuoti
                    Dim dpliv As New G2dPoligono(4)
                    dpliv.Vertice(0) = pi0
                    dpliv.Vertice(1) = pi1
                    dpliv.Vertice(2) = pi1i
                    dpliv.Vertice(3) = pi0i
                    m_pol.Insert(i, New DatiPoligono(dpliv, istr, ifal)) : i += 2
                ElseIf (d0 > prec) Then 'ho solo il primo punto scoperto
                    Dim dpliv As New G2dPoligono(3)
                    dpliv.Vertice(0) = pi0
                    dpliv.Vertice(1) = pi1
                    dpliv.Vertice(2) = pi0i
                    m_pol.Insert(i, New DatiPoligono(dpliv, istr, ifal)) : i += 2
                ElseIf (d1 > prec) Then 'ho solo il secondo punto vuoto
                    Dim dpliv As New G2dPoligono(3)
                    dpliv.Vertice(0) = pi0
                    dpliv.Vertice(1) = pi1
                    dpliv.Vertice(2) = pi1i
                    m_pol.Insert(i, New DatiPoligono(dpliv, istr, ifal)) : i += 2
                Else : i += 1
                End If

            End While

            ' After the middle pass the last element is the topmost polygon, including any fillers
            ' just added; its upper side is compared with y1 in the same way as the bottom gap.
            m_pol(m_pol.Count - 1).LatoSup(pi0, pi1)

            d0 = y1 - pi0.y : d1 = y1 - pi1.y

            If d0 > prec AndAlso d1 > prec Then 'ho i 2 punti vuoti
                Dim dpliv As New G2dPoligono(4)
                dpliv.Vertice(0) = pi0
                dpliv.Vertice(1) = pi1
                dpliv.Vertice(2) = New G2dPunto(m_x1, y1)
                dpliv.Vertice(3) = New G2dPunto(m_x0, y1)
                m_pol.Add(New DatiPoligono(dpliv, istr, ifal))
            ElseIf (d0 > prec) Then 'ho solo il primo vuoto
                Dim dpliv As New G2dPoligono(3)
                dpliv.Vertice(0) = pi0
                dpliv.Vertice(1) = pi1
                dpliv.Vertice(2) = New G2dPunto(m_x0, y1)
                m_pol.Add(New DatiPoligono(dpliv, istr, ifal))
            ElseIf (d1 > prec) Then 'ho solo il secondo vuoto
                Dim dpliv As New G2dPoligono(3)
                dpliv.Vertice(0) = pi0
                dpliv.Vertice(1) = pi1
                dpliv.Vertice(2) = New G2dPunto(m_x1, y1)
                m_pol.Add(New DatiPoligono(dpliv, istr, ifal))
            End If

        End Sub

        ''' <summary>
        ''' Removes from m_pol, through Sda.VetEliminaPredicato, each polygon for which
        ''' PredPoligonoVuoto returns true.
        ''' </summary>
        Private Sub EliminaPoligoniVuoti()
            Sda.VetEliminaPredicato(m_pol, AddressOf PredPoligonoVuoto, True)
        End Sub

#End Region

    End Class 'DatiStriscia

#Region "Tipi pubblici annidati"

    ''' <summary>
    ''' Holds the terrain strips in left-to-right order. Strip boundaries ("interstrisce") are
    ''' indexed 0 to NumeroStrisce, and the last index refers to the right edge of the last strip.
    ''' </summary>
    Public NotInheritable Class DatiSuddivisioneTerreno
        Private m_str As List(Of DatiStriscia)

        Friend Sub New()
            m_str = New List(Of DatiStriscia)
        End Sub

        Friend Sub New(ByVal str_ds As List(Of DatiStrato), ByVal fal_df As List(Of DatiFalda), ByVal dsup As DatiSuperfici, ByVal lmax As Double, ByVal arrot As Double, ByVal prec As Double)
            Me.New()
            Calcola(str_ds, fal_df, dsup, lmax, arrot, prec)
        End Sub

        ''' <summary>
        ''' Returns a strip by position. Indices follow the left-to-right order built by Calcola,
        ''' including strips added later by the lateral extension.
        ''' </summary>
        Default Public ReadOnly Property Striscia(ByVal ind As Int32) As DatiStriscia
            Get
                Return m_str(ind)
            End Get
        End Property

        Public ReadOnly Property NumeroStrisce() As Int32
            Get
                Return m_str.Count
            End Get
        End Property

        ''' <summary>
        ''' Boundary ind is the left edge of strip ind. Any index at or past the strip count returns
        ''' the right edge of the last strip. Example: with 3 strips, index 3 returns m_str(2).X1.
        ''' </summary>
        Public ReadOnly Property Interstriscia(ByVal ind As Int32) As Double
            Get
                If (ind >= m_str.Count) Then Return m_str(m_str.Count - 1).X1
                Return m_str(ind).X0
            End Get
        End Property

        ''' <summary>
        ''' One more boundary than strips, or 0 when there are no strips, so the left edges plus the
        ''' final right edge are all counted.
        ''' </summary>
        Public ReadOnly Property NumeroInterstrisce() As Int32
            Get
                If (m_str.Count <= 0) Then Return 0
                Return m_str.Count + 1
            End Get
        End Property

        ''' <summary>
        ''' Pipeline: clone the layer and active aquifer polygons, cut them against each other,
        ''' optionally snap them, collect all vertex x values as strip edges, build and possibly
        ''' subdivide strips, then stretch them to the surface limits. The pairs keep each polygon's
        ''' index in str_ds or fal_df, so strips can refer back to the source layer or aquifer after
        ''' splitting.
        ''' </summary>
        Friend Sub Calcola(ByVal str_ds As IList(Of DatiStrato), ByVal fal_df As IList(Of DatiFalda), ByVal dsup As DatiSuperfici, ByVal lmax As Double, ByVal arrot As Double, ByVal prec As Double)

            Dim strpol As New List(Of GenCoppia(Of G2dPoligono, Int32))(str_ds.Count) 'Poligoni degli strati in ciascun punto
            For i As Int32 = 0 To str_ds.Count - 1
                strpol.Add(New GenCoppia(Of G2dPoligono, Int32)(str_ds(i).PoligonoStrato.Clone(), i))
            Next
            Dim falpol As New List(Of GenCoppia(Of G2dPoligono, Int32))(fal_df.Count) 'Poligoni delle falde in ciascun punto
            For i = 0 To fal_df.Count - 1
                ' Inactive aquifers are left out entirely, so they neither cut layers nor add
                ' strip edges. Their indices are skipped rather than renumbered.
                If (Not fal_df(i).Attiva) Then Continue For
                falpol.Add(New GenCoppia(Of G2dPoligono, Int32)(fal_df(i).PoligonoFalda.Clone(), i))
            Next

            For i As Int32 = 0 To strpol.Count - 1
                For j As Int32 = 0 To falpol.Count - 1
                    ' Each layer polygon is cut by every active aquifer polygon. This works on the
                    ' results of Clone(), not on PoligonoStrato or PoligonoFalda directly.
                    GeoStabilitaPendioStrisce.SpezzaStratoFalda(strpol(i).Ele1, falpol(j).Ele1, prec) 'Calcola le intersezioni e divide i poligoni degli strati
                Next
            Next

            ' When arrot is positive, each vertex coordinate of both sets is replaced by
            ' Mat.ArrotondaAPiuVicino(value, arrot), so nearby x values can collapse into one
            ' strip edge. The point is written back through Vertice(iv) so the change reaches the
            ' polygon.
            If (arrot > 0) Then
                For istr As Int32 = 0 To strpol.Count - 1
                    For iv As Int32 = 0 To strpol(istr).Ele1.NumVertici - 1
                        Dim v As G2dPunto = strpol(istr).Ele1.Vertice(iv)
                        v.x = Mat.ArrotondaAPiuVicino(v.x, arrot) : v.y = Mat.ArrotondaAPiuVicino(v.y, arrot)
                        strpol(istr).Ele1.Vertice(iv) = v
                    Next
                Next
                For ifal As Int32 = 0 To falpol.Count - 1
                    For iv As Int32 = 0 To falpol(ifal).Ele1.NumVertici - 1
                        Dim v As G2dPunto = falpol(ifal).Ele1.Vertice(iv)
                        v.x = Mat.ArrotondaAPiuVicino(v.x, arrot) : v.y = Mat.ArrotondaAPiuVicino(v.y, arrot)
                        falpol(ifal).Ele1.Vertice(iv) = v
                    Next
                Next
            End If

            ' Every vertex x of every layer and aquifer polygon is a candidate strip edge. After
            ' sorting and removing duplicates, each consecutive pair of values bounds one strip.
            Dim vx As New SDaVetDouble
            For istr As Int32 = 0 To strpol.Count - 1
                For iv As Int32 = 0 To strpol(istr).Ele1.NumVertici - 1
                    vx.Aggiungi(strpol(istr).Ele1.Vertice(iv).x)
                Next
            Next
            For ifal = 0 To falpol.Count - 1
                For iv = 0 To falpol(ifal).Ele1.NumVertici - 1
                    vx.Aggiungi(falpol(ifal).Ele1.Vertice(iv).x)
                Next
            Next

            vx.OrdCrescente() : vx.OrdEliminaDoppi()

            'Calcola le strisce
            m_str.Clear()
            For i As Int32 = 0 To vx.Numero - 2
                ' strinf first spans the whole interval. Each cut appends the left part and keeps
                ' the right part in strinf for the next cut, so the strips stay in left-to-right
                ' order.
                Dim strinf As New DatiStriscia(strpol, falpol, vx(i), vx(i + 1), prec) 'Dati striscia non suddivisa in verticale
                'Se è specificato un lmax la suddivide (lmax deve essere maggiore di arrot)
                If (lmax > arrot) AndAlso (vx(i + 1) - vx(i) > lmax) Then
                    ' Example: an interval from 0 to 10 with lmax = 4 gives nstr = Ceiling(2.5) =
                    ' 3 and dx = 10/3. Cuts are tried at about 3.33 and 6.67, each passed through
                    ' Mat.ArrotondaAPiuVicino with arrot. If TagliaVerticale returns Nothing, that
                    ' cut is skipped and the strip stays wider.
                    Dim nstr As Int32 = Convert.ToInt32(Math.Ceiling((vx(i + 1) - vx(i)) / lmax))
                    Dim dx As Double = (vx(i + 1) - vx(i)) / nstr
                    For ist As Int32 = 1 To nstr - 1
                        Dim x As Double = vx(i) + ist * dx
                        x = Mat.ArrotondaAPiuVicino(x, arrot)
                        Dim nuovadatistr() As DatiStriscia = strinf.TagliaVerticale(x, prec)
                        If (nuovadatistr IsNot Nothing) Then
                            m_str.Add(nuovadatistr(0)) 'Aggiungo la Striscia di Sinistra
                            strinf = nuovadatistr(1)  'strinf si riferisce alla striscia di destra
                        End If
                    Next
                End If
                m_str.Add(strinf) 'Aggiungi alla struttura l'ultima striscia
            Next

            If (m_str.Count > 0) Then 'Se ha determinato le strisce, le rende uniformi rispetto ai limiti
                'Estende in basso fino al limite inferiore (se definito)
                Dim lim As G2dRett = G2dRett.Nullo
                ' Extension happens only when dsup.LimitiVerificate fills lim and returns true.
                ' Otherwise the strips stay as built from the polygon vertices.
                If dsup.LimitiVerificate(lim) Then
                    Dim minyfin As Double = Mat.ArrotondaPerDifetto(lim.MinY(), arrot)
                    For i = 0 To m_str.Count - 1
                        ' Every strip gets the same lower value minyfin, which is derived from
                        ' lim.MinY and arrot.
                        m_str(i).EstendiInf(minyfin)
                    Next

                    Dim xfin As Double = Mat.ArrotondaPerDifetto(lim.MinX(), arrot)
                    ' Guard: without a positive width, or when a strip cannot be copied, the
                    ' extension stops instead of looping.
                    Dim larg As Double = lmax
                    ' Added strips use lmax as their width when it is positive, otherwise the
                    ' width of the current first strip.
                    If Not (larg > 0) Then larg = m_str(0).X1 - m_str(0).X0
                    ' New strips are prepended until the leftmost strip's X1 is no longer greater
                    ' than xfin. The loop therefore relies on each DuplicaSx result lying further
                    ' left than the strip it came from.
                    While larg > 0 AndAlso m_str(0).X1 > xfin
                        Dim dup As DatiStriscia = m_str(0).DuplicaSx(larg)
                        If dup Is Nothing Then Exit While
                        m_str.Insert(0, dup)
                    End While
                    xfin = Mat.ArrotondaPerEccesso(lim.MaxX(), arrot)
                    ' The right side mirrors the left: strips are appended until the last strip's
                    ' X0 reaches xfin, which is derived from lim.MaxX.
                    While larg > 0 AndAlso m_str(m_str.Count - 1).X0 < xfin
                        Dim dup As DatiStriscia = m_str(m_str.Count - 1).DuplicaDx(larg)
                        If dup Is Nothing Then Exit While
                        m_str.Add(dup)
                    End While

                End If


            End If
        End Sub

        ''' <summary>
        ''' Uses the same boundary indexing as Interstriscia: index ind gives PuntoInf0 of strip
        ''' ind, and any index at or past the count gives PuntoInf1 of the last strip.
        ''' </summary>
        Friend Function PuntoInfInterstriscia(ByVal ind As Int32) As G2dPunto

            If ind >= m_str.Count Then
                Return m_str(m_str.Count - 1).PuntoInf1()
            Else
                Return m_str(ind).PuntoInf0()
            End If


        End Function

        ''' <summary>
        ''' Same boundary indexing as PuntoInfInterstriscia, applied to the strips' upper points.
        ''' </summary>
        Friend Function PuntoSupInterstriscia(ByVal ind As Int32) As G2dPunto

            If ind >= m_str.Count Then
                Return m_str(m_str.Count - 1).PuntoSup1()
            Else
                Return m_str(ind).PuntoSup0()
            End If

        End Function

    End Class

    ''' <summary>
    ''' Describes one slip surface over a DatiSuddivisioneTerreno. m_iv holds terrain strip indices
    ''' and m_yv holds the surface y at each boundary, and the two arrays are read with the same
    ''' index. Surface strip ist runs from entry ist to entry ist+1.
    ''' </summary>
    Public NotInheritable Class DatiSuddivisioneSuperficie
        Private m_os As OrigineSuperficie
        Private m_oi1 As Int32
        Private m_oi2 As Int32
        ''' <summary>
        ''' Empty arrays by default, so a surface built with the parameterless constructor reports
        ''' zero boundaries and zero strips.
        ''' </summary>
        Private m_iv As Int32() = New Int32() {}
        Private m_yv As Double() = New Double() {}

        Friend Sub New()
            ' Nessuna with both indices at -1 marks a surface not yet tied to a centre grid entry
            ' or a free circle.
            m_os = OrigineSuperficie.Nessuna
            m_oi1 = -1 : m_oi2 = -1
        End Sub

        Friend Sub New(ByVal os As OrigineSuperficie, ByVal oi1 As Int32, ByVal oi2 As Int32, ByVal iv As Int32(), ByVal yv() As Double)
            m_os = os : m_oi1 = oi1 : m_oi2 = oi2
            ' The caller's arrays are kept by reference, not copied, so later changes to them show
            ' through this object.
            m_iv = iv : m_yv = yv
        End Sub

        Public Property Origine As OrigineSuperficie
            Get
                Return m_os
            End Get
            Friend Set(ByVal sos As OrigineSuperficie)
                m_os = sos
            End Set
        End Property

        ''' <summary>
        ''' For grid surfaces DatiSuddivisione.Calcola stores the centre index here; for free
        ''' circular surfaces it stores the index in SuperficiLibere.
        ''' </summary>
        Public Property OrigineInd1 As Int32
            Get
                Return m_oi1
            End Get
            Friend Set(ByVal soi1 As Int32)
                m_oi1 = soi1
            End Set
        End Property

        ''' <summary>
        ''' Holds the surface index within the centre for grid surfaces, and -1 for free circular
        ''' surfaces.
        ''' </summary>
        Public Property OrigineInd2 As Int32
            Get
                Return m_oi2
            End Get
            Friend Set(ByVal soi2 As Int32)
                m_oi2 = soi2
            End Set
        End Property

        ''' <summary>
        ''' Reads the same m_iv entry as IndiceStriscia; both views share one array.
        ''' </summary>
        Default Friend ReadOnly Property IndiceInterstriscia(ByVal ind As Int32) As Int32
            Get
                Return m_iv(ind)
            End Get
        End Property

        Friend ReadOnly Property CoordYInterstriscia(ByVal ind As Int32) As Double
            Get
                Return m_yv(ind)
            End Get
        End Property

        Friend ReadOnly Property NumeroInterstrisce() As Int32
            Get
                Return m_iv.Length
            End Get
        End Property

        Friend ReadOnly Property IndiceStriscia(ByVal ind As Int32) As Int32
            Get
                Return m_iv(ind)
            End Get
        End Property

        Friend ReadOnly Property CoordY0Striscia(ByVal ind As Int32) As Double
            Get
                Return m_yv(ind)
            End Get
        End Property

        ''' <summary>
        ''' The right y of strip ind is the left y of strip ind+1, so adjacent surface strips share
        ''' their boundary value.
        ''' </summary>
        Friend ReadOnly Property CoordY1Striscia(ByVal ind As Int32) As Double
            Get
                Return m_yv(ind + 1)
            End Get
        End Property

        ''' <summary>
        ''' Example: m_iv = {3, 4, 5} gives 2 strips. A single entry, or none, gives 0.
        ''' </summary>
        Friend ReadOnly Property NumeroStrisce() As Int32
            Get
                If (m_iv.Length > 1) Then Return m_iv.Length - 1
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' Takes x from the terrain strip named by m_iv(ist) and y from the surface itself.
        ''' Example: with m_iv = {3, 4, 5} and m_yv = {10, 8, 7}, strip 0 starts at (X0 of terrain
        ''' strip 3, 10).
        ''' </summary>
        Friend Function PuntoInf0(ByVal dst As DatiSuddivisioneTerreno, ByVal ist As Int32) As G2dPunto
            Dim ind As Int32 = Me.IndiceStriscia(ist)
            Return New G2dPunto(dst.Striscia(ind).X0, Me.CoordY0Striscia(ist))
        End Function

        ''' <summary>
        ''' Uses the right edge of the same terrain strip as PuntoInf0, with y from m_yv(ist + 1).
        ''' </summary>
        Friend Function PuntoInf1(ByVal dst As DatiSuddivisioneTerreno, ByVal ist As Int32) As G2dPunto
            Dim ind As Int32 = Me.IndiceStriscia(ist)
            Return New G2dPunto(dst.Striscia(ind).X1, Me.CoordY1Striscia(ist))
        End Function

        ''' <summary>
        ''' The top of a surface strip is the top of its terrain strip; the surface stores no y of
        ''' its own for it.
        ''' </summary>
        Friend Function PuntoSup0(ByVal dst As DatiSuddivisioneTerreno, ByVal ist As Int32) As G2dPunto
            Dim ind As Int32 = Me.IndiceStriscia(ist)
            Return dst.Striscia(ind).PuntoSup0()
        End Function

        Friend Function PuntoSup1(ByVal dst As DatiSuddivisioneTerreno, ByVal ist As Int32) As G2dPunto
            Dim ind As Int32 = Me.IndiceStriscia(ist)
            Return dst.Striscia(ind).PuntoSup1()
        End Function

    End Class

    ''' <summary>
    ''' Joins one terrain subdivision, shared by all surfaces, with the array of surfaces that
    ''' passed the constraints. The surface accessors below take a surface index and a strip index
    ''' and resolve points through m_dst.
    ''' </summary>
    Public NotInheritable Class DatiSuddivisione
        Private m_dst As DatiSuddivisioneTerreno = Nothing
        Private m_dss As DatiSuddivisioneSuperficie() = Nothing

        Friend Sub New()
        End Sub

        ''' <summary>
        ''' dst is kept as given and used by every surface. It must already hold its strips, since
        ''' the surface points index into it.
        ''' </summary>
        Friend Sub New(ByVal dsup As DatiSuperfici, ByVal dst As DatiSuddivisioneTerreno, ByVal prec As Double)
            Calcola(dsup, dst, prec)
        End Sub

        Public ReadOnly Property SuddivisioneTerreno() As DatiSuddivisioneTerreno
            Get
                Return m_dst
            End Get
        End Property

        Default Public ReadOnly Property Superficie(ByVal ind As Int32) As DatiSuddivisioneSuperficie
            Get
                Return m_dss(ind)
            End Get
        End Property

        Public ReadOnly Property SuperficieNumeroInterstrisce(ByVal ind As Int32) As Int32
            Get
                Return m_dss(ind).NumeroInterstrisce
            End Get
        End Property

        Public ReadOnly Property SuperficieNumeroStrisce(ByVal ind As Int32) As Int32
            Get
                Return m_dss(ind).NumeroStrisce
            End Get
        End Property

        Public ReadOnly Property NumeroSuperfici() As Int32
            Get
                Return m_dss.Length
            End Get
        End Property

        Public Function SuperficiePuntoInf0(ByVal isup As Int32, ByVal ist As Int32) As G2dPunto
            Return m_dss(isup).PuntoInf0(m_dst, ist)
        End Function

        Public Function SuperficiePuntoInf1(ByVal isup As Int32, ByVal ist As Int32) As G2dPunto
            Return m_dss(isup).PuntoInf1(m_dst, ist)
        End Function

        Public Function SuperficiePuntoSup0(ByVal isup As Int32, ByVal ist As Int32) As G2dPunto
            Return m_dss(isup).PuntoSup0(m_dst, ist)
        End Function

        Public Function SuperficiePuntoSup1(ByVal isup As Int32, ByVal ist As Int32) As G2dPunto
            Return m_dss(isup).PuntoSup1(m_dst, ist)
        End Function

        ''' <summary>
        ''' Bounding rectangle of all surfaces: the top and bottom points at each strip's left edge,
        ''' plus the right edge of each surface's last strip. It starts from the first surface's
        ''' first strip, and returns G2dRett.Nullo when there are no surfaces.
        ''' </summary>
        Public Function SuperficiLimiti() As G2dRett
            If m_dss.Length <= 0 Then Return G2dRett.Nullo

            Dim ris As New G2dRett(m_dss(0).PuntoSup0(m_dst, 0), m_dss(0).PuntoInf0(m_dst, 0))
            For i As Int32 = 0 To m_dss.Length - 1
                For j As Int32 = 0 To m_dss(i).NumeroStrisce - 1
                    ris.Includi(m_dss(i).PuntoSup0(m_dst, j))
                    ris.Includi(m_dss(i).PuntoInf0(m_dst, j))
                Next
                ris.Includi(m_dss(i).PuntoSup1(m_dst, m_dss(i).NumeroStrisce - 1))
                ris.Includi(m_dss(i).PuntoInf1(m_dst, m_dss(i).NumeroStrisce - 1))
            Next
            Return ris
        End Function

        ''' <summary>
        ''' Gathers surfaces from the centre grid first, then from the free circular list.
        ''' Candidates rejected by VincoliSuperfici.Verifica, or for which
        ''' CalcolaSuperficieCircolare returns Nothing, are dropped. Because of this, positions in
        ''' m_dss do not match source indices; Origine, OrigineInd1 and OrigineInd2 map each surface
        ''' back to its source.
        ''' </summary>
        Friend Sub Calcola(ByVal dsup As DatiSuperfici, ByVal dst As DatiSuddivisioneTerreno, ByVal prec As Double)
            m_dst = dst

            Dim lds As New List(Of DatiSuddivisioneSuperficie)

            Dim ic As Int32, isc As Int32, yc As Double
            Dim pc As G2dPunto
            Dim ds As DatiSuddivisioneSuperficie
            For ic = 0 To dsup.MagliaCentri.NumeroCentri - 1
                For isc = 0 To dsup.MagliaCentri.NumeroSuperfici - 1
                    ' pc and yc are reset before each call, and MagliaCentri.Superficie fills them
                    ' for centre ic and surface isc.
                    pc = G2dPunto.Zero : yc = 0
                    dsup.MagliaCentri.Superficie(ic, isc, pc, yc)
                    If (Not dsup.VincoliSuperfici.Verifica(pc, yc)) Then Continue For
                    ds = CalcolaSuperficieCircolare(dst, pc, yc, prec)
                    If (ds Is Nothing) Then Continue For
                    ds.Origine = GeoStabilitaPendioStrisce.OrigineSuperficie.MagliaCentri
                    ds.OrigineInd1 = ic
                    ds.OrigineInd2 = isc
                    lds.Add(ds)
                Next
            Next

            Dim islc As Int32, pSc As G2dPunto, ySc As Double
            For islc = 0 To dsup.SuperficiLibere.NumeroSupCircolari - 1
                pSc = dsup.SuperficiLibere(islc)
                ySc = dsup.SuperficiLibere.RaggioSupCircolare(islc)
                If (Not dsup.VincoliSuperfici.Verifica(pSc, ySc)) Then Continue For
                ds = CalcolaSuperficieCircolare(dst, pSc, ySc, prec)
                If (ds Is Nothing) Then Continue For
                ds.Origine = GeoStabilitaPendioStrisce.OrigineSuperficie.LiberaCircolare
                ds.OrigineInd1 = islc
                ds.OrigineInd2 = -1
                lds.Add(ds)
            Next

            ' The array is replaced on every call, so surfaces from an earlier Calcola are
            ' discarded.
            m_dss = lds.ToArray()

        End Sub

    End Class


    Partial Public NotInheritable Class DatiSuddivisioneTirante
        Private m_tr() As DatiSegmento = New DatiSegmento() {} 'Dati segmento (striscia) spezzati in funzione dalla stratigrafia e falda
        Private m_tt() As TrattoTirante = New TrattoTirante() {}
        Private m_rm As Double
        Private m_rs() As Double = New Double() {}


        Friend Sub New() 'Nuova suddivisione
        End Sub

        Friend Sub New(ByVal dt As DatiTirante, ByVal str_ds As IList(Of DatiStrato), ByVal fal_df As IList(Of DatiFalda), _
                       ByVal daz As DatiAzioni, ByVal prof As Double, ByVal prec As Double)
            Calcola(dt, str_ds, fal_df, daz, prof, prec)
        End Sub


        'trovo le intersezioni con terreno e falda e lo spezzo in questa parte
        Friend Sub Calcola(ByVal dt As DatiTirante, ByVal str_ds As IList(Of DatiStrato), ByVal fal_df As IList(Of DatiFalda), _
                           ByVal daz As DatiAzioni, ByVal prof As Double, ByVal prec As Double)
            ' The anchor is treated as the polyline P0, Pmed, P1 and split where it crosses layers
            ' and aquifers.
            Dim pt(2) As G2dPunto
            pt(0) = dt.P0
            pt(1) = dt.Pmed
            pt(2) = dt.P1
            m_tr = SuddividiSegmentiStratigrafia(pt, str_ds, fal_df, prec)

            'attach to each strip the part of total resistance associated to it
            Dim lu As Double = dt.LunghezzaIniettata
            ' m_tt and m_rs are resized to one entry per segment and stay aligned with m_tr by
            ' index.
            ReDim m_tt(m_tr.Length - 1)
            ReDim m_rs(m_tr.Length - 1)
            For i = 0 To m_tr.Length - 1
                Dim mlu As G2dPunto = m_tr(i).PuntoMedio
                ' A segment is classed by its midpoint alone. A segment that straddles the end of
                ' the free length belongs wholly to the side where its midpoint lies.
                If (G2d.DistanzaPuntoPunto(dt.P0, mlu) > dt.LunghezzaLibera) Then
                    m_tt(i) = TrattoTirante.Iniettato
                    If (lu > 0 AndAlso dt.Interasse > 0) Then
                        ' Each grouted segment gets a share of ResSfilamento in proportion to its
                        ' length, scaled by prof over Interasse. Example: ResSfilamento 100,
                        ' length 2, lu 8, prof 1, Interasse 2 give 100 × 0.25 × 0.5 = 12.5.
                        m_rs(i) = dt.ResSfilamento * (m_tr(i).Lunghezza / lu) * (prof / dt.Interasse)
                    Else
                        m_rs(i) = 0
                    End If
                Else
                    m_tt(i) = TrattoTirante.Libero
                    m_rs(i) = 0
                End If
            Next
            ' m_rm is ResTrazione scaled by the same prof/Interasse ratio as the segment shares.
            m_rm = (dt.ResTrazione * prof / dt.Interasse)

        End Sub
    End Class

    Partial Public NotInheritable Class DatiSuddivisionePalo
        Private m_tr() As DatiSegmento = New DatiSegmento() {} 'Dati segmento (striscia) spezzati in funzione dalla stratigrafia e falda
        Private m_rl() As Double = New Double() {} 'Resistenza laterale attribuita a conci secondo il numero della striscia
        Private m_ea As Double

        Friend Sub New() 'Nuova suddivisione
        End Sub

        Friend Sub New(ByVal dp As DatiPalo, ByVal str_ds As IList(Of DatiStrato), ByVal fal_df As IList(Of DatiFalda), _
                       ByVal daz As DatiAzioni, ByVal prof As Double, ByVal prec As Double)
            Calcola(dp, str_ds, fal_df, daz, prof, prec)
        End Sub

        'trovo le intersezioni con terreno e falda e lo spezzo in questa parte
        Friend Sub Calcola(ByVal dp As DatiPalo, ByVal str_ds As IList(Of DatiStrato), ByVal fal_df As IList(Of DatiFalda), _
                           ByVal daz As DatiAzioni, ByVal prof As Double, ByVal prec As Double)
            ' The pile is the single segment P0–P1, split by layers and aquifers into m_tr, and
            ' m_rl gets one lateral resistance per piece.
            Dim pt(1) As G2dPunto
            pt(0) = dp.P0
            pt(1) = dp.P1
            m_tr = SuddividiSegmentiStratigrafia(pt, str_ds, fal_df, prec)

            ReDim m_rl(m_tr.Length - 1)
            m_ea = 0 'Reazione assiale

            Dim d As Double = dp.Interasse
            Dim db As Double = dp.Interasse - dp.Diametro 'Interasse effettivo nello strato riportato
            Dim z0 As Double = 0 'Pressione verticale al limite superiore della striscia i-esima
            Dim z1 As Double = 0 'Pressione verticale al limite inferiore della striscia i-esima
            Dim gt0 As Double = 0 'Pressione dell'acqua al limite superiore della striscia i-esima
            Dim gt1 As Double = 0 'Pressione dell'acqua al limite inferiore della striscia i-esima
            ' Pressures carry down the segments: each segment's top values z0 and gt0 are the
            ' previous segment's bottom values. This requires m_tr to be ordered continuously
            ' along the pile, with dz = P0.y - P1.y as each piece's vertical drop.
            For i As Int32 = 0 To m_tr.Length - 1
                z0 = z1 : gt0 = gt1
                Dim gd As Double = 0, gs As Double = 0
                Dim dz As Double = m_tr(i).P0.y - m_tr(i).P1.y
                Select Case (m_tr(i).Materiale)
                    Case MaterialePoligono.TerrenoAsciutto
                        ' In dry soil the water pressure at both ends is reset to 0, so water
                        ' pressure built up above does not carry into this segment or the ones
                        ' below.
                        gd = str_ds(m_tr(i).IndiceStrato).Gd : gs = 0 : gt0 = 0 : gt1 = 0
                    Case MaterialePoligono.TerrenoBagnato
                        gd = str_ds(m_tr(i).IndiceStrato).Gd : gs = str_ds(m_tr(i).IndiceStrato).Gt - str_ds(m_tr(i).IndiceStrato).Gd
                        gt1 += dz * fal_df(m_tr(i).IndiceFalda).Gw * daz.CoefficienteFaldaStatico
                    Case MaterialePoligono.Acqua
                        gd = 0 : gs = fal_df(m_tr(i).IndiceFalda).Gw
                        gt1 += dz * fal_df(m_tr(i).IndiceFalda).Gw * daz.CoefficienteFaldaStatico
                End Select
                ' The increase in vertical pressure is dz times the soil term weighted by
                ' CoefficienteTerrenoStatico plus the water term weighted by
                ' CoefficienteFaldaStatico. For water segments the soil term is 0.
                Dim dq As Double = dz * (gd * daz.CoefficienteTerrenoStatico + gs * daz.CoefficienteFaldaStatico)
                z1 += dq

                'Contributo alla resistenza laterale
                m_rl(i) = 0
                ' Only soil segments contribute, and only when the pressure at their bottom and
                ' their height both exceed prec.
                If (m_tr(i).Materiale = MaterialePoligono.TerrenoBagnato OrElse m_tr(i).Materiale = MaterialePoligono.TerrenoAsciutto) Then
                    If (z1 > prec AndAlso dz > prec) Then
                        ' The segment is cut into slices no taller than 5. Example: dz = 12 gives
                        ' nsd = 3 and ddz = 4, with pressures sampled by linear interpolation at
                        ' 1/6, 1/2 and 5/6 of the way from top to bottom.
                        Dim nsd As Int32 = Convert.ToInt32(Math.Ceiling(dz / 5.0))
                        Dim ddz As Double = dz / nsd
                        For isd As Int32 = 0 To nsd - 1
                            Dim psd As Double = z0 + (isd + 0.5) * (z1 - z0) / nsd
                            Dim tsd As Double = gt0 + (isd + 0.5) * (gt1 - gt0) / nsd
                            ' Water pressure is subtracted from the vertical pressure, with
                            ' negative results clamped to 0 before Geo.ItoMatsuiPz is called with
                            ' the layer's Coe and Fi and the spacings d and db.
                            Dim dsd As Double = Math.Max(psd - tsd, 0)
                            m_rl(i) += ddz * Geo.ItoMatsuiPz(dsd, str_ds(m_tr(i).IndiceStrato).Coe, str_ds(m_tr(i).IndiceStrato).Fi, d, db)
                        Next
                    End If
                End If

                ' The per-segment result is scaled by prof. This also applies to segments left at
                ' 0.
                m_rl(i) *= prof

            Next

            ' The axial reaction is ReazioneStruttura scaled by prof, independent of the segments.
            m_ea = dp.ReazioneStruttura * prof

        End Sub
    End Class

#End Region

End Class
