''' <summary>
''' Taglio di un poligono semplice con una retta: i pezzi su ciascun lato della retta (prima quelli
''' a sinistra del verso della retta, poi quelli a destra). Se la retta non attraversa il poligono
''' il risultato e' una copia del poligono.
''' </summary>
Public NotInheritable Class G2dTagliaPoligono

    Private m_prec As Double = 0.0
    Private ReadOnly m_pol As New List(Of G2dPoligono)

    'Punto del contorno del poligono con distanza con segno dalla retta
    Private Structure PuntoAnello
        Public P As G2dPunto
        Public D As Double
    End Structure

    'Attraversamento della retta: il contorno arriva sulla retta nel punto A (indice ia) dal lato
    'SPrima e la lascia dal punto B (indice ib) verso il lato SDopo; T e' la posizione lungo la retta
    Private Class Attraversamento
        Public IA As Integer, IB As Integer
        Public SPrima As Integer, SDopo As Integer
        Public T As Double
        Public Compagno As Attraversamento
    End Class

    ''' <summary>Distanza dalla retta entro la quale un vertice e' considerato sulla retta</summary>
    Public Property PrecisioneDiCalcolo() As Double
        Get
            Return m_prec
        End Get
        Set(ByVal value As Double)
            m_prec = value
        End Set
    End Property

    ''' <summary>Numero di poligoni ottenuti dall'ultimo taglio</summary>
    Public ReadOnly Property NumeroPoligoni() As Integer
        Get
            Return m_pol.Count
        End Get
    End Property

    ''' <summary>Poligono di indice i ottenuto dall'ultimo taglio</summary>
    Public ReadOnly Property Poligono(ByVal i As Integer) As G2dPoligono
        Get
            Return m_pol(i)
        End Get
    End Property

    ''' <summary>Taglia il poligono pol con la retta per pr di direzione vr</summary>
    Public Sub Taglia(ByVal pol As G2dPoligono, ByVal pr As G2dPunto, ByVal vr As G2dVettore)
        m_pol.Clear()
        If pol Is Nothing Then Return
        Dim n As Integer = pol.NumVertici
        If n < 3 OrElse vr.Nullo Then
            m_pol.Add(pol.Clone())
            Return
        End If
        Dim u As G2dVettore = vr
        u.Versore()

        'Distanze con segno (positive a sinistra), nulle entro la precisione
        Dim v As New List(Of PuntoAnello)
        Dim pos As Boolean = False, neg As Boolean = False
        For i As Integer = 0 To n - 1
            Dim pa As PuntoAnello
            pa.P = pol.Vertice(i)
            pa.D = u.ProdVett(pr, pa.P)
            If Math.Abs(pa.D) <= m_prec Then pa.D = 0.0
            If pa.D > 0 Then pos = True
            If pa.D < 0 Then neg = True
            v.Add(pa)
        Next
        If Not (pos AndAlso neg) Then
            m_pol.Add(pol.Clone())
            Return
        End If

        'Anello con i punti di intersezione dei lati che attraversano la retta, a partire da un
        'punto fuori dalla retta
        Dim k0 As Integer = 0
        Do While v(k0).D = 0
            k0 += 1
        Loop
        Dim r As New List(Of PuntoAnello)
        For k As Integer = 0 To n - 1
            Dim a As PuntoAnello = v((k0 + k) Mod n), b As PuntoAnello = v((k0 + k + 1) Mod n)
            r.Add(a)
            If a.D * b.D < 0 Then
                Dim pi As PuntoAnello
                pi.P = G2d.PuntoMedio(a.P, b.P, a.D / (a.D - b.D))
                pi.D = 0.0
                r.Add(pi)
            End If
        Next

        'Attraversamenti: sequenze di punti sulla retta tra lati opposti
        Dim att As New List(Of Attraversamento)
        Dim m As Integer = r.Count
        Dim i0 As Integer = 1
        Do While i0 < m
            If r(i0).D = 0 Then
                Dim i1 As Integer = i0
                Do While i1 + 1 < m AndAlso r(i1 + 1).D = 0
                    i1 += 1
                Loop
                Dim sp As Integer = Math.Sign(r(i0 - 1).D)
                Dim sd As Integer = Math.Sign(r((i1 + 1) Mod m).D)
                If sp <> sd Then
                    Dim ta As Double = u.ProdScal(pr, r(i0).P)
                    Dim tb As Double = u.ProdScal(pr, r(i1).P)
                    att.Add(New Attraversamento With {.IA = i0, .IB = i1, .SPrima = sp, .SDopo = sd, .T = Math.Min(ta, tb)})
                End If
                i0 = i1 + 1
            Else
                i0 += 1
            End If
        Loop
        If att.Count < 2 OrElse att.Count Mod 2 <> 0 Then
            m_pol.Add(pol.Clone())
            Return
        End If
        'I tratti della retta interni al poligono uniscono gli attraversamenti a coppie
        Dim ord As List(Of Attraversamento) = att.OrderBy(Function(x) x.T).ToList()
        For k As Integer = 0 To ord.Count - 1 Step 2
            ord(k).Compagno = ord(k + 1)
            ord(k + 1).Compagno = ord(k)
        Next

        For Each s As Integer In New Integer() {1, -1}
            Dim fatto As New HashSet(Of Attraversamento)
            For Each e0 As Attraversamento In att
                If e0.SDopo <> s OrElse fatto.Contains(e0) Then Continue For
                Dim pts As New List(Of G2dPunto)
                Dim e As Attraversamento = e0
                Dim ok As Boolean = True
                Do
                    fatto.Add(e)
                    'Catena sul lato s da B di e fino al punto A dell'attraversamento successivo
                    Dim j As Integer = e.IB
                    Do
                        pts.Add(r(j).P)
                        j = (j + 1) Mod m
                    Loop Until r(j).D = 0 AndAlso AttraversamentoIn(att, j) IsNot Nothing
                    Dim fine As Attraversamento = AttraversamentoIn(att, j)
                    pts.Add(r(fine.IA).P)
                    e = fine.Compagno
                    If e Is Nothing OrElse e.SDopo <> s Then ok = False : Exit Do
                Loop Until e Is e0 OrElse fatto.Contains(e)
                If ok AndAlso pts.Count >= 3 Then
                    Dim pz As New G2dPoligono(pts)
                    pz.EliminaVerticiConsecutiviUguali(m_prec)
                    m_pol.Add(pz)
                End If
            Next
        Next
        If m_pol.Count = 0 Then m_pol.Add(pol.Clone())
    End Sub

    'Attraversamento il cui punto A ha indice j (Nothing se j non e' l'inizio di un attraversamento)
    Private Shared Function AttraversamentoIn(ByVal att As List(Of Attraversamento), ByVal j As Integer) As Attraversamento
        For Each a As Attraversamento In att
            If a.IA = j Then Return a
        Next
        Return Nothing
    End Function

End Class
