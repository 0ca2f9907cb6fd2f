' Cuts the str_ds and fal_df polygons into vertical strips between two x values and keeps, for
' each strip, its polygons ordered from bottom to top. Each DatiPoligono is a TriSx, TriDx or Quad
' with fixed vertex positions, and it can be split at a vertical line, used to build a
' neighbouring quadrilateral from its left or right edge, or have its lower side lowered.
' DatiStriscia.Calcola cuts every input polygon at the strip limits, keeps the pieces for the
' strip, writes the remainders back into the caller's lists, sorts the pieces by centroid height
' and then merges the fal_df pieces into them. A whole strip is split or extended sideways by
' applying the matching DatiPoligono operation to each of its polygons. The comparer classes
' supply orderings by centroid height, by centroid distance from a point and by segment midpoint
' along a direction, and DatiSegmento carries a segment with its IndiceStrato, IndiceFalda and a
' Materiale derived from them.
Option Strict On
Option Explicit On

Imports Lantavia.Geo
Imports Lantavia.Geo.AppoggioAlgoritmi2d
Imports Lantavia.Windows
Imports System.Math

Partial Public NotInheritable Class GeoStabilitaPendioStrisce


    Partial Public NotInheritable Class DatiPoligono
        '
        Friend Function TagliaVerticale(ByVal xt As Double, ByVal prec As Double) As GeoStabilitaPendioStrisce.DatiPoligono()
            '
            If Me.m_tpo = GeoStabilitaPendioStrisce.TipoPoligono.Vuoto Then Return Nothing

            ' The lower-left and lower-right points give the polygon's horizontal extent; their x
            ' difference locw is the denominator of the interpolation fraction used in every case
            ' below.
            Dim pinfsin As G2dPunto = GeoStabilitaPendioStrisce.PuntoInfSin(Me.m_pol, Me.m_tpo)
            Dim pinfdes As G2dPunto = GeoStabilitaPendioStrisce.PuntoInfDes(Me.m_pol, Me.m_tpo)
            Dim locw As Double
            '
            ' La retta di taglio deve cadere all'interno del poligono
            If xt <= pinfsin.x + prec OrElse xt >= pinfdes.x - prec Then Return Nothing
            ' With the guard above passed, xt lies strictly between the two x values by more than
            ' prec.
            locw = (pinfdes.x - pinfsin.x)
            If locw <= prec Then Return Nothing
            '
            Dim locx As Double
            Dim locpd As G2dPunto
            Dim locpi As G2dPunto
            Dim locpol1 As G2dPoligono
            Dim locpol2 As G2dPoligono
            Dim locds2 As GeoStabilitaPendioStrisce.DatiPoligono
            Dim locds1 As GeoStabilitaPendioStrisce.DatiPoligono
            '
            Select Case Me.m_tpo
                ' Both edges cut here, 0-1 and 0-2, start at vertex 0, so the piece holding vertex
                ' 0 is a triangle (kept TriSx) and the rest a quadrilateral. Example: pinfsin.x=2,
                ' pinfdes.x=6 and xt=3 give locx=1, locw=4 and fraction 0.25, so locpd lies a
                ' quarter of the way from vertex 0 to vertex 1 and locpi a quarter of the way from
                ' vertex 0 to vertex 2.
                Case GeoStabilitaPendioStrisce.TipoPoligono.TriSx
                    locx = (xt - pinfsin.x)
                    locpd = Me.m_pol.Vertice(0) + (locx / locw) * (Me.m_pol.Vertice(1) - Me.m_pol.Vertice(0))
                    locpi = Me.m_pol.Vertice(0) + (locx / locw) * (Me.m_pol.Vertice(2) - Me.m_pol.Vertice(0))
                    '
                    locpol1 = New G2dPoligono(3)
                    locpol1.Vertice(0) = Me.m_pol.Vertice(0)
                    locpol1.Vertice(1) = locpd
                    locpol1.Vertice(2) = locpi
                    '
                    locpol2 = New G2dPoligono(4)
                    locpol2.Vertice(0) = locpd
                    locpol2.Vertice(1) = Me.m_pol.Vertice(1)
                    locpol2.Vertice(2) = Me.m_pol.Vertice(2)
                    locpol2.Vertice(3) = locpi
                    '
                    locds1 = New GeoStabilitaPendioStrisce.DatiPoligono(locpol1, GeoStabilitaPendioStrisce.TipoPoligono.TriSx, Me.m_istr, Me.m_ifal)
                    locds2 = New GeoStabilitaPendioStrisce.DatiPoligono(locpol2, GeoStabilitaPendioStrisce.TipoPoligono.Quad, Me.m_istr, Me.m_ifal)
                    ' The piece holding vertex 0 goes first and the other second;
                    ' DatiStriscia.TagliaVerticale sends element 0 to the strip ending at xt and
                    ' element 1 to the strip starting there.
                    Dim locdss(1) As GeoStabilitaPendioStrisce.DatiPoligono
                    locdss(0) = locds1 : locdss(1) = locds2
                    Return locdss
                    '
                Case GeoStabilitaPendioStrisce.TipoPoligono.TriDx
                    locx = (xt - pinfsin.x)
                    locpd = Me.m_pol.Vertice(0) + (locx / locw) * (Me.m_pol.Vertice(1) - Me.m_pol.Vertice(0))
                    locpi = Me.m_pol.Vertice(2) + (locx / locw) * (Me.m_pol.Vertice(1) - Me.m_pol.Vertice(2))
                    '
                    locpol2 = New G2dPoligono(4)
                    locpol2.Vertice(0) = Me.m_pol.Vertice(0)
                    locpol2.Vertice(1) = locpd
                    locpol2.Vertice(2) = locpi
                    locpol2.Vertice(3) = Me.m_pol.Vertice(2)
                    '
                    locpol1 = New G2dPoligono(3)
                    locpol1.Vertice(0) = locpd
                    locpol1.Vertice(1) = Me.m_pol.Vertice(1)
                    locpol1.Vertice(2) = locpi
                    '
                    locds2 = New GeoStabilitaPendioStrisce.DatiPoligono(locpol2, GeoStabilitaPendioStrisce.TipoPoligono.Quad, Me.m_istr, Me.m_ifal)
                    locds1 = New GeoStabilitaPendioStrisce.DatiPoligono(locpol1, GeoStabilitaPendioStrisce.TipoPoligono.TriDx, Me.m_istr, Me.m_ifal)
                    '
                    Dim locdss(1) As GeoStabilitaPendioStrisce.DatiPoligono
                    locdss(0) = locds2 : locdss(1) = locds1
                    Return locdss
                    '
                Case GeoStabilitaPendioStrisce.TipoPoligono.Quad
                    locx = (xt - pinfsin.x)
                    locpd = Me.m_pol.Vertice(0) + (locx / locw) * (Me.m_pol.Vertice(1) - Me.m_pol.Vertice(0))
                    locpi = Me.m_pol.Vertice(3) + (locx / locw) * (Me.m_pol.Vertice(2) - Me.m_pol.Vertice(3))
                    '
                    locpol2 = New G2dPoligono(4)
                    locpol2.Vertice(0) = Me.m_pol.Vertice(0)
                    locpol2.Vertice(1) = locpd
                    locpol2.Vertice(2) = locpi
                    locpol2.Vertice(3) = Me.m_pol.Vertice(3)
                    '
                    locpol1 = New G2dPoligono(4)
                    locpol1.Vertice(0) = locpd
                    locpol1.Vertice(1) = Me.m_pol.Vertice(1)
                    locpol1.Vertice(2) = Me.m_pol.Vertice(2)
                    locpol1.Vertice(3) = locpi
                    '
                    locds2 = New GeoStabilitaPendioStrisce.DatiPoligono(locpol2, GeoStabilitaPendioStrisce.TipoPoligono.Quad, Me.m_istr, Me.m_ifal)
                    locds1 = New GeoStabilitaPendioStrisce.DatiPoligono(locpol1, GeoStabilitaPendioStrisce.TipoPoligono.Quad, Me.m_istr, Me.m_ifal)
                    '
                    Dim locdss(1) As GeoStabilitaPendioStrisce.DatiPoligono
                    locdss(0) = locds2 : locdss(1) = locds1
                    Return locdss
                    '
                Case Else
                    ' Vuoto has already returned Nothing; any other type also yields Nothing, and
                    ' the strip split then leaves that polygon out of both halves.
                    Return Nothing
                    '
            End Select
        End Function
        '
        ' Duplica un poligono (traslandolo verso sinistra di "lar")
        Friend Function DuplicaSx(ByVal lar As Double) As GeoStabilitaPendioStrisce.DatiPoligono
            ' Builds a Quad bounded on the right by the left edge (vertices 0 and 3 for Quad, 0
            ' and 2 for TriDx) and on the left by that edge moved by -lar in x; e.g. lar=1.5 and
            ' vertex 0 at (4,2) give new vertex 0 at (2.5,2) and new vertex 1 at (4,2). The
            ' indices are copied; TriSx and other types return Nothing.
            Select Case Me.m_tpo
                Case GeoStabilitaPendioStrisce.TipoPoligono.Quad
                    Dim locpol As New G2dPoligono(4)
                    locpol.Vertice(0) = Me.m_pol.Vertice(0).Traslato(-lar, 0)
                    locpol.Vertice(1) = Me.m_pol.Vertice(0)
                    locpol.Vertice(2) = Me.m_pol.Vertice(3)
                    locpol.Vertice(3) = Me.m_pol.Vertice(3).Traslato(-lar, 0)
                    Return New GeoStabilitaPendioStrisce.DatiPoligono(locpol, GeoStabilitaPendioStrisce.TipoPoligono.Quad, Me.m_istr, Me.m_ifal)
                Case GeoStabilitaPendioStrisce.TipoPoligono.TriDx
                    Dim locpol As New G2dPoligono(4)
                    locpol.Vertice(0) = Me.m_pol.Vertice(0).Traslato(-lar, 0)
                    locpol.Vertice(1) = Me.m_pol.Vertice(0)
                    locpol.Vertice(2) = Me.m_pol.Vertice(2)
                    locpol.Vertice(3) = Me.m_pol.Vertice(2).Traslato(-lar, 0)
                    Return New GeoStabilitaPendioStrisce.DatiPoligono(locpol, GeoStabilitaPendioStrisce.TipoPoligono.Quad, Me.m_istr, Me.m_ifal)
                Case Else
                    ' Se il poligono è un triangolo non è possibile duplicarlo
                    Return Nothing
            End Select
        End Function
        '
        ' Duplica un poligono (traslandolo verso destra di "lar")
        Friend Function DuplicaDx(ByVal lar As Double) As GeoStabilitaPendioStrisce.DatiPoligono
            ' Mirror of DuplicaSx: the right edge (vertices 1 and 2 for Quad and TriSx) becomes
            ' the new left side and its copy moved by +lar in x the new right side; TriDx and
            ' other types return Nothing.
            Select Case Me.m_tpo
                Case GeoStabilitaPendioStrisce.TipoPoligono.Quad
                    Dim locpol As New G2dPoligono(4)
                    locpol.Vertice(0) = Me.m_pol.Vertice(1)
                    locpol.Vertice(1) = Me.m_pol.Vertice(1).Traslato(lar, 0)
                    locpol.Vertice(2) = Me.m_pol.Vertice(2).Traslato(lar, 0)
                    locpol.Vertice(3) = Me.m_pol.Vertice(2)
                    Return New GeoStabilitaPendioStrisce.DatiPoligono(locpol, GeoStabilitaPendioStrisce.TipoPoligono.Quad, Me.m_istr, Me.m_ifal)
                Case GeoStabilitaPendioStrisce.TipoPoligono.TriSx
                    Dim locpol As New G2dPoligono(4)
                    locpol.Vertice(0) = Me.m_pol.Vertice(1)
                    locpol.Vertice(1) = Me.m_pol.Vertice(1).Traslato(lar, 0)
                    locpol.Vertice(2) = Me.m_pol.Vertice(2).Traslato(lar, 0)
                    locpol.Vertice(3) = Me.m_pol.Vertice(2)
                    Return New GeoStabilitaPendioStrisce.DatiPoligono(locpol, GeoStabilitaPendioStrisce.TipoPoligono.Quad, Me.m_istr, Me.m_ifal)
                Case Else
                    ' Se il poligono è un triangolo non è possibile duplicarlo
                    Return Nothing
            End Select
        End Function
        '
        ' Funzione che prolunga il lato inferiore di una quantità (utile per i poligoni a bracci mobili)
        Friend Sub EstendiInf(ByVal yinf As Double)
            ' Only lowers: Min keeps any vertex already below yinf. A TriSx whose vertex 0, or a
            ' TriDx whose vertex 1, lies above yinf becomes a Quad: the old vertex is kept higher
            ' up and a new one is placed straight below it at yinf.
            Select Case Me.m_tpo
                Case GeoStabilitaPendioStrisce.TipoPoligono.TriSx
                    Dim lparr As G2dPunto
                    lparr = Me.m_pol.Vertice(0)
                    If lparr.y > yinf Then
                        ' Vertex 3 must take the old vertex 0 before vertex 0 is overwritten with
                        ' its copy at yinf.
                        Me.m_pol.Vertice(3) = Me.m_pol.Vertice(0)
                        Me.m_pol.Vertice(0) = New G2dPunto(Me.m_pol.Vertice(0).x, yinf)
                        Me.m_tpo = GeoStabilitaPendioStrisce.TipoPoligono.Quad
                    End If
                    ' Example: vertex 1 at y=5 with yinf=3 moves to y=3; at y=2 it stays where it
                    ' is.
                    Me.m_pol.Vertice(1) = New G2dPunto(Me.m_pol.Vertice(1).x, Min(Me.m_pol.Vertice(1).y, yinf))
                Case GeoStabilitaPendioStrisce.TipoPoligono.TriDx
                    Dim lparr As G2dPunto
                    lparr = Me.m_pol.Vertice(1)
                    If lparr.y > yinf Then
                        ' The copies run from the highest index down so each vertex is saved
                        ' before being replaced: old vertex 2 becomes vertex 3, old vertex 1
                        ' becomes vertex 2, and vertex 1 is rebuilt at yinf.
                        Me.m_pol.Vertice(3) = Me.m_pol.Vertice(2)
                        Me.m_pol.Vertice(2) = Me.m_pol.Vertice(1)
                        Me.m_pol.Vertice(1) = New G2dPunto(Me.m_pol.Vertice(1).x, yinf)
                        Me.m_tpo = GeoStabilitaPendioStrisce.TipoPoligono.Quad
                    End If
                    Me.m_pol.Vertice(0) = New G2dPunto(Me.m_pol.Vertice(0).x, Min(Me.m_pol.Vertice(0).y, yinf))
                Case GeoStabilitaPendioStrisce.TipoPoligono.Quad
                    ' A Quad keeps its type; only its two lower vertices, 0 and 1, are lowered to
                    ' yinf where they are above it.
                    Me.m_pol.Vertice(0) = New G2dPunto(Me.m_pol.Vertice(0).x, Min(Me.m_pol.Vertice(0).y, yinf))
                    Me.m_pol.Vertice(1) = New G2dPunto(Me.m_pol.Vertice(1).x, Min(Me.m_pol.Vertice(1).y, yinf))
            End Select
        End Sub
        '
    End Class
    '
    ' Confronto dei dati di una striscia in base all'altezza del baricentro 
    ' (partendo dal poligono più "basso")
    ' (Il "sort" stabilisce quindi dal "basso" verso l'alto)
    Private Class ConfrontaDatiPoligonoPerQuotaBaricentro
        Implements IComparer, IComparer(Of GeoStabilitaPendioStrisce.DatiPoligono)
        ''' <summary>
        ''' Nulls sort before any polygon and two nulls are equal; a non-null argument that is not a
        ''' DatiPoligono makes DirectCast throw InvalidCastException.
        ''' </summary>
        Friend Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
            '
            If a Is Nothing AndAlso b Is Nothing Then Return 0
            If a Is Nothing Then Return -1
            If b Is Nothing Then Return +1
            '
            Dim pa As GeoStabilitaPendioStrisce.DatiPoligono = DirectCast(a, GeoStabilitaPendioStrisce.DatiPoligono)
            Dim pb As GeoStabilitaPendioStrisce.DatiPoligono = DirectCast(b, GeoStabilitaPendioStrisce.DatiPoligono)
            Return Compare(pa, pb)
        End Function
        ''' <summary>
        ''' Orders by centroid y ascending, then by x ascending, so after sorting index 0 holds the
        ''' lowest polygon; e.g. centroids (1,2) and (0,2) tie on y and (0,2) comes first. This
        ''' overload expects non-null arguments.
        ''' </summary>
        Friend Overloads Function Compare(ByVal a As GeoStabilitaPendioStrisce.DatiPoligono, ByVal b As GeoStabilitaPendioStrisce.DatiPoligono) As Integer Implements IComparer(Of GeoStabilitaPendioStrisce.DatiPoligono).Compare
            ' Confronta lungo l'asse y (crescente)
            Dim ca As G2dPunto
            Dim cb As G2dPunto
            ca = a.Baricentro
            cb = b.Baricentro
            '
            If ca.y < cb.y Then
                Return -1
            ElseIf ca.y > cb.y Then
                Return +1
            End If
            If ca.x < cb.x Then
                Return -1
            ElseIf ca.x > cb.x Then
                Return +1
            End If
            Return 0
        End Function
    End Class
    '
    ' Confronto dei dati di una striscia in base alla distanza del baricentro da un altro punto
    ' (partendo dal poligono più vicino)
    ' (Il "sort" stabilisce quindi dal "vicino" verso il lontano)
    ' (la classe implementa due interfacce per avere due funzioni di Compare 
    '  a seconda del tipo dell'oggetto che si passa)
    Private Class ConfrontaDatiPoligonoPerDistanzaBaricentro
        Implements IComparer, IComparer(Of GeoStabilitaPendioStrisce.DatiPoligono)
        '
        Private m_p As G2dPunto
        '
        Friend Sub New(ByVal p As G2dPunto)
            ' Reference point for every comparison made by this instance.
            m_p = p
        End Sub
        '
        Friend Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
            '
            If a Is Nothing AndAlso b Is Nothing Then Return 0
            ' Same null handling as the centroid-height comparer: nulls first, two nulls equal.
            If a Is Nothing Then Return -1
            If b Is Nothing Then Return +1
            '
            Dim pa As GeoStabilitaPendioStrisce.DatiPoligono = DirectCast(a, GeoStabilitaPendioStrisce.DatiPoligono)
            Dim pb As GeoStabilitaPendioStrisce.DatiPoligono = DirectCast(b, GeoStabilitaPendioStrisce.DatiPoligono)
            Return Compare(pa, pb)
        End Function
        ''' <summary>
        ''' Ranks centroids by the value G2d.DistanzaPuntoPunto2 gives from m_p, nearest first;
        ''' equal values return 0 with no tie-break, and since List.Sort is unstable equidistant
        ''' polygons may end in any order. Non-null arguments are expected.
        ''' </summary>
        Friend Overloads Function Compare(ByVal a As GeoStabilitaPendioStrisce.DatiPoligono, ByVal b As GeoStabilitaPendioStrisce.DatiPoligono) As Integer Implements IComparer(Of GeoStabilitaPendioStrisce.DatiPoligono).Compare
            '
            Dim ca As G2dPunto
            Dim cb As G2dPunto
            ca = a.Baricentro
            cb = b.Baricentro
            '
            Dim ldca As Double = G2d.DistanzaPuntoPunto2(m_p, ca)
            Dim ldcb As Double = G2d.DistanzaPuntoPunto2(m_p, cb)
            If ldca < ldcb Then
                Return -1
            ElseIf ldca > ldcb Then
                Return +1
            End If
            Return 0
        End Function
    End Class
    '
    Public NotInheritable Class DatiSegmento
        ''' <summary>
        ''' The two end points, the indices and the material are the only state; PuntoMedio and
        ''' Lunghezza are recomputed from the end points on each access.
        ''' </summary>
        Private m_p0, m_p1 As G2dPunto
        Private m_istr As Integer
        Private m_ifal As Integer
        Private m_mat As GeoStabilitaPendioStrisce.MaterialePoligono
        Friend Sub New()
            ' Default segment: both ends at G2dPunto.Zero and both indices -1, with Materiale
            ' built from those -1 indices.
            Me.New(G2dPunto.Zero, G2dPunto.Zero, -1, -1)
        End Sub
        Friend Sub New(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal istr As Integer, ByVal ifal As Integer)
            Me.m_p0 = p0
            Me.m_p1 = p1
            Me.m_istr = istr
            Me.m_ifal = ifal
            ' Materiale is derived once here from the two indices; changing IndiceStrato or
            ' IndiceFalda later through their setters leaves it as it was unless Materiale is set
            ' as well.
            Me.m_mat = CreaTipoMateriale(istr, ifal)
        End Sub
        '
        Public Property P0 As G2dPunto
            Get
                Return Me.m_p0
            End Get
            Friend Set(ByVal value As G2dPunto)
                Me.m_p0 = value
            End Set
        End Property
        Public Property P1 As G2dPunto
            Get
                Return Me.m_p1
            End Get
            Friend Set(ByVal value As G2dPunto)
                Me.m_p1 = value
            End Set
        End Property
        Public ReadOnly Property PuntoMedio As G2dPunto
            Get
                ' Parameter 0.5 takes the point halfway between m_p0 and m_p1.
                Return G2d.PuntoMedio(Me.m_p0, Me.m_p1, 0.5)
            End Get
        End Property
        Public ReadOnly Property Lunghezza As Double
            Get
                Return G2d.DistanzaPuntoPunto(Me.m_p0, Me.m_p1)
            End Get
        End Property
        '
        Public Property IndiceStrato As Integer
            Get
                Return Me.m_istr
            End Get
            Friend Set(ByVal value As Integer)
                Me.m_istr = value
            End Set
        End Property
        Public Property IndiceFalda As Integer
            Get
                Return Me.m_ifal
            End Get
            Friend Set(ByVal value As Integer)
                Me.m_ifal = value
            End Set
        End Property
        '
        Public Property Materiale As GeoStabilitaPendioStrisce.MaterialePoligono
            Get
                Return Me.m_mat
            End Get
            Friend Set(ByVal value As GeoStabilitaPendioStrisce.MaterialePoligono)
                Me.m_mat = value
            End Set
        End Property
        '
    End Class
    '
    Private Class ConfrontaDatiSegmentoPerDistanzaOrientataPuntoMedio
        Implements IComparer, IComparer(Of GeoStabilitaPendioStrisce.DatiSegmento)
        '
        Private m_p As G2dPunto
        Private m_v As G2dVettore
        '
        Friend Sub New(ByVal p As G2dPunto, ByVal v As G2dVettore)
            m_p = p
            m_v = v
        End Sub
        Friend Overloads Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
            '
            If a Is Nothing AndAlso b Is Nothing Then Return 0
            If a Is Nothing Then Return -1
            If b Is Nothing Then Return +1
            '
            Dim pa As GeoStabilitaPendioStrisce.DatiSegmento = DirectCast(a, GeoStabilitaPendioStrisce.DatiSegmento)
            Dim pb As GeoStabilitaPendioStrisce.DatiSegmento = DirectCast(b, GeoStabilitaPendioStrisce.DatiSegmento)
            Return Compare(pa, pb)
        End Function
        ''' <summary>
        ''' Ranks segments by the value m_v.ProdScal(m_p, midpoint), ascending, so reversing m_v
        ''' reverses the order; ties return 0. This overload expects non-null arguments, while the
        ''' object overload handles Nothing.
        ''' </summary>
        Friend Overloads Function Compare(ByVal a As GeoStabilitaPendioStrisce.DatiSegmento, ByVal b As GeoStabilitaPendioStrisce.DatiSegmento) As Integer Implements IComparer(Of GeoStabilitaPendioStrisce.DatiSegmento).Compare
            ' Confronta lungo la direzione orientata (crescente)
            Dim ca As G2dPunto = a.PuntoMedio()
            Dim cb As G2dPunto = b.PuntoMedio()
            '
            Dim ldca, ldcb As Double
            ldca = m_v.ProdScal(m_p, ca)
            ldcb = m_v.ProdScal(m_p, cb)
            If ldca < ldcb Then
                Return -1
            ElseIf ldca > ldcb Then
                Return +1
            End If
            Return 0
        End Function
    End Class
    '
    ' Striscia dei dati
    Partial Public NotInheritable Class DatiStriscia
        ''' <summary>
        ''' m_x0 and m_x1 bound the strip horizontally; m_pol holds its polygons, sorted bottom to
        ''' top by centroid once Calcola has run.
        ''' </summary>
        Private m_x0 As Double
        Private m_x1 As Double
        Private m_pol As List(Of GeoStabilitaPendioStrisce.DatiPoligono)
        '
        Friend Sub New()
            m_x0 = 0 : m_x1 = 0 : m_pol = New List(Of GeoStabilitaPendioStrisce.DatiPoligono)
        End Sub
        Friend Sub New(ByVal str_ds As IList(Of GenCoppia(Of G2dPoligono, Integer)), _
                       ByVal fal_df As IList(Of GenCoppia(Of G2dPoligono, Integer)), ByVal x0 As Double, ByVal x1 As Double, ByVal prec As Double)
            Me.New()
            Me.Calcola(str_ds, fal_df, x0, x1, prec)
        End Sub
        ''' <summary>
        ''' Stores the given list as it is; TagliaVerticale, DuplicaSx and DuplicaDx each pass a
        ''' list built just for the new strip.
        ''' </summary>
        Private Sub New(ByVal x0 As Double, ByVal x1 As Double, ByVal pol As List(Of GeoStabilitaPendioStrisce.DatiPoligono))
            m_x0 = x0
            m_x1 = x1
            m_pol = pol
        End Sub
        '
        Friend Sub Calcola(ByVal str_ds As IList(Of GenCoppia(Of G2dPoligono, Integer)), _
                           ByVal fal_df As IList(Of GenCoppia(Of G2dPoligono, Integer)), ByVal x0 As Double, ByVal x1 As Double, ByVal prec As Double)
            ' Both input lists are modified in place: each entry is replaced by what is left of it
            ' after the strip is taken out, removed when nothing is left, or swapped for its
            ' pieces.
            m_x0 = x0
            m_x1 = x1
            m_pol.Clear()
            Dim istr, locnr As Integer
            Dim ikk As Integer
            '
            ' ... gli strati
            ' (taglia poligoni, elimina poligoni di area nulla, elimina strati di area nulla)
            ikk = 0
            ' ikk advances only when the entry stays in place; after RemoveAt the next entry
            ' slides into position ikk. Pieces appended at the end are visited later in this same
            ' loop and cut again at x0 and x1.
            While ikk < str_ds.Count
                Dim locarrdf, locarrds As G2dPoligono()
                ' Null entries are dropped from the caller's list rather than skipped.
                If str_ds(ikk).Ele1 Is Nothing Then
                    str_ds.RemoveAt(ikk) : GoTo fine_for1
                End If
                ' (Dopo questa funzione l'array locarrdf contiene il poligono a sinistra del taglio...
                locarrdf = Nothing : locarrds = Nothing
                ' The first array receives the pieces taken into this strip, the second the
                ' remaining pieces that go back into str_ds.
                TagliaPoligStratoFaldaDx(str_ds(ikk).Ele1, m_x0, m_x1, locarrdf, locarrds, prec)
                For istr = 0 To locarrdf.Length - 1
                    ' A piece with two vertices or fewer has no area and is dropped; each kept
                    ' piece gets the layer index from Ele2 and IndiceFalda -1.
                    If locarrdf(istr).NumVertici > 2 Then
                        m_pol.Add(New GeoStabilitaPendioStrisce.DatiPoligono(locarrdf(istr), str_ds(ikk).Ele2, -1))
                    End If
                Next
                '
                ' ... ed il nuovo poligono a destra, che va a sostituire il precedente
                If locarrds.Length <= 0 Then
                    ' ... se il numero di elementi dell'array è zero non ho nulla a destra e quindi elimino il vecchio
                    str_ds.RemoveAt(ikk) : GoTo fine_for1
                ElseIf locarrds.Length = 1 Then
                    ' ... se è 1 vuol dire che non so stati spezzati: sostituisco semplicemente
                    str_ds(ikk).Ele1 = locarrds(0)
                    ' The caller's entry now holds only the remainder, so a later Calcola call
                    ' with the next x range starts from it.
                    ikk += 1
                Else
                    ' ... se invece è maggiore vuol dire che lo strato è stato spezzato: lo "tolgo" e ci aggiungo i pezzi rimasti
                    For locnr = 0 To locarrds.Length - 1
                        Dim locgen As GenCoppia(Of G2dPoligono, Integer) = New GenCoppia(Of G2dPoligono, Integer)(locarrds(locnr), str_ds(ikk).Ele2)
                        str_ds.Add(locgen)
                    Next locnr
                    ' Removing the original after the Add loop leaves ikk pointing at the next
                    ' entry without incrementing it.
                    str_ds.RemoveAt(ikk)
                End If
' GoTo target for the removal branches, which skip the index increment.
fine_for1:
            End While
            '
            ' Ordino i poligoni in base al loro baricentro
            m_pol.Sort(New ConfrontaDatiPoligonoPerQuotaBaricentro)
            '
            ' ... le falde
            ' (Per ogni falda espando il "livello" della falda fino al livello della striscia, 
            '  poi taglio i poligoni dello strato in moda da avere un poligono per ogni strato
            '  che abbia al di sopra la proposta di falda)
            ikk = 0
            While ikk < fal_df.Count
                If fal_df(ikk).Ele1 Is Nothing Then
                    fal_df.RemoveAt(ikk)
                Else
                    Dim lrett As G2dRett = fal_df(ikk).Ele1.Limiti()
                    ' A fal_df polygon whose bounding box is no wider or taller than prec is
                    ' skipped in this pass but is still cut in the next one.
                    If lrett.Base > prec AndAlso lrett.Altezza > prec Then
                        ' CompletaConDati gets the box's lowest and highest y, with both indices
                        ' -1.
                        Me.CompletaConDati(lrett.PMin.y, lrett.PMax.y, -1, -1, prec)
                    End If
                    ikk += 1
                End If
            End While
            '
            ' ... se la falda ha delle sacche...
            ikk = 0
            While ikk < fal_df.Count
                If fal_df(ikk).Ele1 Is Nothing Then
                    fal_df.RemoveAt(ikk)
                Else
                    Dim locarrdf, locarrds As G2dPoligono()
                    ' ... spezzo il poligono della falda in pezzi più piccoli
                    ' che metterò in un array
                    locarrdf = Nothing : locarrds = Nothing
                    ' Same cut as for the layers: the first array gives the pieces for this strip,
                    ' the second what stays in fal_df.
                    TagliaPoligStratoFaldaDx(fal_df(ikk).Ele1, m_x0, m_x1, locarrdf, locarrds, prec)
                    ' ... per tutti i pezzi della falda spezzata...
                    For locnr = 0 To locarrdf.Length - 1
                        ' ... ne apendo le tacche su tutti gli strati "tagliati"
                        ' Ossia taglio tutti gli strati con il penzolino della falda e poi
                        ' sostituisco allo strato quella parte di strato che rimane attaccato al penzolino
                        ' (In pratica "spezzo" lo strato in una parte che rimane "legata" alla falda
                        '  e un'altra parte che rimane sotto la falda)
                        Dim ldsarr() As GeoStabilitaPendioStrisce.DatiPoligono
                        istr = 0
                        ' Every strip polygon is offered to UnisciConFalda with this fal_df piece
                        ' and its index Ele2; Nothing means the polygon stays as it was.
                        While istr < m_pol.Count
                            ' Taglio uno strato con una falda e sostituisco lo strato tagliato con
                            ' le sue falde (in modo da dividere cioè quelle parti di strato 
                            ' che stanno sotto alla falda e che non esisterebbero se tale falda
                            ' non esistesse)
                            ldsarr = m_pol(istr).UnisciConFalda(locarrdf(locnr), fal_df(ikk).Ele2, prec)
                            If ldsarr IsNot Nothing Then
                                ' Lo sostituisco
                                m_pol.RemoveAt(istr)
                                ' The returned pieces take the original's place, and istr then
                                ' jumps past them so none is offered the same piece a second time.
                                m_pol.InsertRange(istr, ldsarr)
                                ' ... e salto al primo pezzo dopo quelli inseriti
                                istr += ldsarr.Length
                            Else
                                ' non c'era alcun pezzo da sostituire
                                istr += 1
                            End If
                        End While
                    Next locnr
                    '
                    ' ... se dopo la falda non c'è più nulla...
                    If locarrds.Length <= 0 Then
                        ' ... tolgo pure l'elemento dall'insieme delle falde
                        fal_df.RemoveAt(ikk) : GoTo fine_for2
                    ElseIf locarrds.Length = 1 Then
                        ' ... se ho un solo pezzo vuol dire che non c'è stato lo spezzetto
                        ' e quindi sostituisco semplicemente
                        fal_df(ikk).Ele1 = locarrds(0)
                        ' Single remainder: replaced in place and the loop moves on.
                        ikk += 1
                    Else
                        ' Se no vuole dire che ho diviso in più pezzi la falda originale
                        ' (aggiungo i rimasti e tolgo l'originale)
                        For locnr = 0 To locarrds.Length - 1
                            Dim locgen As GenCoppia(Of G2dPoligono, Integer) = New GenCoppia(Of G2dPoligono, Integer)(locarrds(locnr), fal_df(ikk).Ele2)
                            fal_df.Add(locgen)
                        Next locnr
                        ' Several remainders: they are appended and the original removed, so ikk
                        ' already points at the next entry.
                        fal_df.RemoveAt(ikk)
                    End If
                End If
' GoTo target for the removal branch, which skips the index increment.
fine_for2:
            End While
            '
            ' Elimino gli eventuali poligoni con area nulla
            Me.EliminaPoligoniVuoti()
        End Sub
        '
        Public ReadOnly Property X0 As Double
            Get
                Return m_x0
            End Get
        End Property
        Public ReadOnly Property X1 As Double
            Get
                Return m_x1
            End Get
        End Property
        ''' <summary>
        ''' Index 0 is the lowest polygon after Calcola; an index outside 0 to NumeroPoligoni-1
        ''' makes the List throw ArgumentOutOfRangeException.
        ''' </summary>
        Default Public ReadOnly Property Poligono(ByVal ind As Integer) As GeoStabilitaPendioStrisce.DatiPoligono
            Get
                Return m_pol. _
                    Item(ind)
            End Get
        End Property
        Public ReadOnly Property NumeroPoligoni As Integer
            Get
                Return m_pol.Count
            End Get
        End Property
        '
        ' La striscia viene tagliata con una retta verticale
        Friend Function TagliaVerticale(ByVal xt As Double, ByVal prec As Double) As GeoStabilitaPendioStrisce.DatiStriscia()
            ' Controllo di validità
            If xt <= Me.X0 + prec OrElse xt >= Me.X1 - prec Then Return Nothing
            If Me.X1 - Me.X0 <= prec Then Return Nothing
            '
            Dim std1, std2 As List(Of GeoStabilitaPendioStrisce.DatiPoligono)
            std1 = New List(Of GeoStabilitaPendioStrisce.DatiPoligono)(m_pol.Count)
            std2 = New List(Of GeoStabilitaPendioStrisce.DatiPoligono)(m_pol.Count)
            Dim locdss() As GeoStabilitaPendioStrisce.DatiPoligono
            Dim nr As Integer
            ' A polygon split in two sends its first piece to the left strip and its second to the
            ' right; one for which DatiPoligono.TagliaVerticale returns Nothing, such as a polygon
            ' not reaching past xt by more than prec on both sides, appears in neither strip. The
            ' order of m_pol is kept, so both halves stay bottom to top.
            For nr = 0 To m_pol.Count - 1
                locdss = m_pol(nr).TagliaVerticale(xt, prec)
                If locdss IsNot Nothing AndAlso locdss.Length = 2 Then
                    std1.Add(locdss(0))
                    std2.Add(locdss(1))
                End If
            Next nr
            Dim ldscarr(1) As GeoStabilitaPendioStrisce.DatiStriscia
            ' Example: a strip from 0 to 10 cut at 4 gives strips from 0 to 4 and from 4 to 10.
            ldscarr(0) = New GeoStabilitaPendioStrisce.DatiStriscia(m_x0, xt, std1)
            ldscarr(1) = New GeoStabilitaPendioStrisce.DatiStriscia(xt, m_x1, std2)
            Return ldscarr
        End Function
        ''' <summary>
        ''' Builds the strip of width lar just left of X0 from the polygons that can be duplicated
        ''' leftward, keeping their order; e.g. X0=5 and lar=2 give a strip from 3 to 5. Returns
        ''' Nothing when no polygon qualifies, e.g. a strip of only TriSx polygons.
        ''' </summary>
        Friend Function DuplicaSx(ByVal lar As Double) As GeoStabilitaPendioStrisce.DatiStriscia
            Dim locstd As List(Of GeoStabilitaPendioStrisce.DatiPoligono)
            locstd = New List(Of GeoStabilitaPendioStrisce.DatiPoligono)(m_pol.Count)
            Dim locds As GeoStabilitaPendioStrisce.DatiPoligono
            For nr As Integer = 0 To m_pol.Count - 1
                locds = m_pol(nr).DuplicaSx(lar)
                If locds IsNot Nothing Then locstd.Add(locds)
            Next nr
            If locstd.Count <= 0 Then Return Nothing
            Return New GeoStabilitaPendioStrisce.DatiStriscia(m_x0 - lar, m_x0, locstd)
        End Function
        ''' <summary>
        ''' Mirror of DuplicaSx on the right: X1=8 and lar=2 give a strip from 8 to 10, and a strip
        ''' of only TriDx polygons gives Nothing.
        ''' </summary>
        Friend Function DuplicaDx(ByVal lar As Double) As GeoStabilitaPendioStrisce.DatiStriscia
            Dim locstd As List(Of GeoStabilitaPendioStrisce.DatiPoligono)
            locstd = New List(Of GeoStabilitaPendioStrisce.DatiPoligono)(m_pol.Count)
            Dim locds As GeoStabilitaPendioStrisce.DatiPoligono
            For nr As Integer = 0 To m_pol.Count - 1
                locds = m_pol(nr).DuplicaDx(lar)
                If locds IsNot Nothing Then locstd.Add(locds)
            Next nr
            If locstd.Count <= 0 Then Return Nothing
            Return New GeoStabilitaPendioStrisce.DatiStriscia(m_x1, m_x1 + lar, locstd)
        End Function
        '
        ' Funzione che prolunga il lato inferiore di una quantità 
        ' (utile per i poligoni a bracci mobili, che hanno il vantaggio di avere una sola striscia)
        Friend Sub EstendiInf(ByVal yinf As Double)
            ' Only the first polygon, the lowest after Calcola's sort, is extended; an empty strip
            ' is left unchanged.
            If m_pol.Count > 0 Then m_pol.Item(0).EstendiInf(yinf)
        End Sub
        '
#Region "Gestione dei vertici"
        ''' <summary>
        ''' First end point given by LatoInf of the lowest polygon; with no polygons the fallback is
        ''' (X0, 0).
        ''' </summary>
        Public Function PuntoInf0() As G2dPunto
            If Me.m_pol.Count > 0 Then
                Dim pi0 As G2dPunto
                Dim pi1 As G2dPunto
                m_pol(0).LatoInf(pi0, pi1)
                Return pi0
            End If
            Return New G2dPunto(Me.m_x0, 0)
        End Function
        ''' <summary>
        ''' First end point given by LatoSup of the highest (last) polygon; with no polygons the
        ''' fallback is (X0, 0).
        ''' </summary>
        Public Function PuntoSup0() As G2dPunto
            If Me.m_pol.Count > 0 Then
                Dim ps0 As G2dPunto
                Dim ps1 As G2dPunto
                m_pol(m_pol.Count - 1).LatoSup(ps0, ps1)
                Return ps0
            End If
            Return New G2dPunto(Me.m_x0, 0)
        End Function
        ''' <summary>
        ''' Second end point given by LatoInf of the lowest polygon; with no polygons the fallback
        ''' is (X1, 0).
        ''' </summary>
        Public Function PuntoInf1() As G2dPunto
            If Me.m_pol.Count > 0 Then
                Dim pi0 As G2dPunto
                Dim pi1 As G2dPunto
                m_pol(0).LatoInf(pi0, pi1)
                Return pi1
            End If
            Return New G2dPunto(Me.m_x1, 0)
        End Function
        ''' <summary>
        ''' Second end point given by LatoSup of the highest polygon; with no polygons the fallback
        ''' is (X1, 0).
        ''' </summary>
        Public Function PuntoSup1() As G2dPunto
            If Me.m_pol.Count > 0 Then
                Dim ps0 As G2dPunto
                Dim ps1 As G2dPunto
                m_pol(m_pol.Count - 1).LatoSup(ps0, ps1)
                Return ps1
            End If
            Return New G2dPunto(Me.m_x1, 0)
        End Function
#End Region
    End Class
    '
End Class
