Imports System.Xml

' ---------------------------------------------------------
' Classe rettangolo.
' ---------------------------------------------------------
<Serializable()> Partial Public Structure G2dRett
    Implements ICloneable
    Implements IEquatable(Of G2dRett)
    Implements IXmlConvertibile

#Region "Membri della classe"
    '
    ' Rettangolo nullo
    '
    Private Shared m_nullo As G2dRett
    ''' <summary>
    ''' G2dRett is a structure, so Nullo and Illimitato hand out copies. Changing a returned value
    ''' never alters the shared one.
    ''' </summary>
    Public Shared ReadOnly Property Nullo() As G2dRett
        Get
            Return m_nullo
        End Get
    End Property
    '
    ' Rettangolo illimitato
    '
    Private Shared m_illimitato As G2dRett
    Public Shared ReadOnly Property Illimitato() As G2dRett
        Get
            Return m_illimitato
        End Get
    End Property
#End Region

#Region "Variabili"
    ''' <summary>
    ''' A rectangle is stored as two opposite corners with no required order. It is positively
    ''' oriented when m_p0 is not greater than m_p1 on either axis. Most methods below check the
    ''' order per axis and work with both orientations, while a few assume positive orientation.
    ''' </summary>
    Private m_p0 As G2dPunto
    Private m_p1 As G2dPunto
#End Region

#Region "Creazione"
    ' costruttore
    Public Sub New(p0 As G2dPunto, p1 As G2dPunto)
        ' Corners are stored as given; the constructor does not reorder them.
        m_p0 = p0
        m_p1 = p1
    End Sub
    ' costruttore dalle coordinate dei due vertici opposti
    Public Sub New(x0 As Double, y0 As Double, x1 As Double, y1 As Double)
        Me.New(New G2dPunto(x0, y0), New G2dPunto(x1, y1))
    End Sub
    ' costruttore: rettangolo minimo (positivo) che contiene i punti p
    Public Sub New(p() As G2dPunto)
        Me.New(p(0), p(0))
        For i As Integer = 1 To p.Length - 1
            Includi(p(i))
        Next
    End Sub
#End Region

#Region "Proprieta'"
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Primo punto del rettangolo, solo se è stata assegnata più avanti avrà significato geometrico
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Property PMin() As G2dPunto
        Get
            ' PMin returns m_p0 as stored, which is the lower corner only when the rectangle is
            ' positively oriented.
            Return m_p0
        End Get
        Set
            m_p0 = Value
        End Set
    End Property
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Secondo punto del rettangolo, solo se è stata assegnata più avanti avrà significato geometrico
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Property PMax() As G2dPunto
        Get
            Return m_p1
        End Get
        Set
            m_p1 = Value
        End Set
    End Property
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Punto medio del rettangolo di sola lettura
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public ReadOnly Property PMed() As G2dPunto
        Get
            Dim pm As G2dPunto
            ' This is the midpoint of the two corners and does not depend on orientation: (0,0)
            ' and (4,2) give (2,1).
            pm = New G2dPunto(0.5 * (m_p0.x + m_p1.x), _
                                0.5 * (m_p0.y + m_p1.y))
            Return pm
        End Get
    End Property
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Lunghezza orizzontale del rettangolo, positiva se il rettangolo è orientato in modo 
    ''' canonico.
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Property Base() As Double
        Get
            ' The width is negative when the x coordinates are reversed.
            Return m_p1.x - m_p0.x
        End Get
        Set
            Dim d As Double
            ' The width changes symmetrically about the centre: x from 0 to 4 set to 6 gives d = 1
            ' and x from -1 to 5. The sign of Value sets the x orientation afterwards: x from 4 to
            ' 0 (Base -4) set to 6 gives d = 5 and corners at -1 and 5.
            d = 0.5 * (Value - Me.Base)
            m_p1.x += d
            m_p0.x -= d
        End Set
    End Property
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Lunghezza verticale del rettangolo, positiva se il rettangolo è orientato in modo 
    ''' canonico.
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Property Altezza() As Double
        Get
            Return m_p1.y - m_p0.y
        End Get
        Set
            Dim d As Double
            ' Same symmetric rule as Base, applied to y.
            d = 0.5 * (Value - Me.Altezza)
            m_p1.y += d
            m_p0.y -= d
        End Set
    End Property
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Lunghezza della diagonale del rettangolo presa da p0
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public ReadOnly Property Diagonale() As Double
        Get
            ' The diagonal length is always non-negative and does not depend on orientation.
            Return Math.Sqrt(G2d.DistanzaPuntoPunto2(m_p1, m_p0))
        End Get
    End Property
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica se il rettangolo è orientato in modo positivo
    ''' ovvero le componenti di Base e Altezza sono entrambe positive
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Property Positivo() As Boolean
        Get
            ' Equal coordinates count as positive, so a degenerate rectangle is Positivo.
            If m_p0.x > m_p1.x Or m_p0.y > m_p1.y Then Return False
            Return True
        End Get
        Set(ByVal value As Boolean)
            Dim appo As Double
            ' True swaps each reversed axis so that m_p0 <= m_p1, and False swaps so that m_p0 >=
            ' m_p1. The axes are handled independently, and equal coordinates are left as they
            ' are.
            If value = True Then
                If m_p0.x > m_p1.x Then
                    appo = m_p0.x
                    m_p0.x = m_p1.x
                    m_p1.x = appo
                End If
                If m_p0.y > m_p1.y Then
                    appo = m_p0.y
                    m_p0.y = m_p1.y
                    m_p1.y = appo
                End If
            Else
                If m_p0.x < m_p1.x Then
                    appo = m_p0.x
                    m_p0.x = m_p1.x
                    m_p1.x = appo
                End If
                If m_p0.y < m_p1.y Then
                    appo = m_p0.y
                    m_p0.y = m_p1.y
                    m_p1.y = appo
                End If
            End If
        End Set
    End Property
#End Region

#Region "Geometria"
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica se il rettangolo è identico ad un punto(vuoto)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function Vuoto() As Boolean
        ' Only an exact match of both corners counts as empty. A rectangle with zero width but
        ' nonzero height is not Vuoto.
        If m_p0.Equals(m_p1) Then Return True
        Return False
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Includi il punto suggerito nel rettangolo, modificandolo, il punto NON è incluso 
    ''' nei bordi
    ''' </summary>
    ''' <param name="p">punto da includere</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub Includi(p As G2dPunto)
        Me.Includi(p.x, p.y)
    End Sub
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Espande il rettangolo in modo che le coordinate suggerite siano incluse
    ''' non all'interno del contorno
    ''' </summary>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub Includi(x As Double, y As Double)
        ' Each axis grows independently, so the result is the smallest box on the current corners
        ' that reaches the point.
        Me.IncludiX(x)
        Me.IncludiY(y)
    End Sub
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Espande il rettangolo per includere tutti i punti suggeriti non all'interno ma 
    ''' possibilmente alla base del contorno 
    ''' </summary>
    ''' <param name="p">Array di punti da includere</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub Includi(p() As G2dPunto)
        Dim i As Integer
        ' A Nothing array fails on p.Length; an empty array leaves the rectangle unchanged.
        For i = 0 To p.Length - 1
            Includi(p(i).x, p(i).y)
        Next
    End Sub

    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Include la coordinata 'x' suggerita senza togliere il contorno al rettangolo
    ''' </summary>
    ''' <param name="x"></param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub IncludiX(x As Double)
        ' The orientation decides which corner moves, because in a reversed rectangle m_p0 holds
        ' the larger x. The new coordinate becomes a border, so afterwards ContieneBordoX is True
        ' for it while ContieneX is False. Example: x from 0 to 4, including 6, gives x from 0 to
        ' 6.
        If m_p0.x <= m_p1.x Then
            If m_p0.x > x Then m_p0.x = x
            If m_p1.x < x Then m_p1.x = x
        Else
            If m_p0.x < x Then m_p0.x = x
            If m_p1.x > x Then m_p1.x = x
        End If
    End Sub
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Include la coordinata 'y' suggerita senza togliere il contorno al rettangolo
    ''' </summary>
    ''' <param name="y"></param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub IncludiY(y As Double)
        ' Same rule as IncludiX, applied to y.
        If m_p0.y <= m_p1.y Then
            If m_p0.y > y Then m_p0.y = y
            If m_p1.y < y Then m_p1.y = y
        Else
            If m_p0.y < y Then m_p0.y = y
            If m_p1.y > y Then m_p1.y = y
        End If
    End Sub
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Rende il punto suggerito incluso nel rettangolo anche sul contorno
    ''' Rimuove le componenti x e y del punto suggerito che sono fuori dal rettangolo 
    ''' assorbendoli nel rettangolo
    ''' </summary>
    ''' <param name="x">componente x del punto suggerito</param>
    ''' <param name="y">componente y del punto suggerito</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub Assorbi(ByRef x As Double, ByRef y As Double)
        ' Clamps the caller's coordinates into the closed rectangle, border included, for either
        ' orientation. With x from 0 to 10, x = 12 becomes 10 and x = -3 becomes 0; coordinates
        ' already inside are left untouched.
        If m_p0.x <= m_p1.x Then
            If m_p0.x > x Then x = m_p0.x
            If m_p1.x < x Then x = m_p1.x
        Else
            If m_p0.x < x Then x = m_p0.x
            If m_p1.x > x Then x = m_p1.x
        End If
        If m_p0.y <= m_p1.y Then
            If m_p0.y > y Then y = m_p0.y
            If m_p1.y < y Then y = m_p1.y
        Else
            If m_p0.y < y Then y = m_p0.y
            If m_p1.y > y Then y = m_p1.y
        End If
    End Sub
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Il punto viene assorbito dal rettangolo se esterno
    ''' </summary>
    ''' <param name="p"></param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub Assorbi(ByRef p As G2dPunto)
        ' Same clamp as the coordinate overload, written back into the caller's point.
        If m_p0.x <= m_p1.x Then
            If m_p0.x > p.x Then p.x = m_p0.x
            If m_p1.x < p.x Then p.x = m_p1.x
        Else
            If m_p0.x < p.x Then p.x = m_p0.x
            If m_p1.x > p.x Then p.x = m_p1.x
        End If
        If m_p0.y <= m_p1.y Then
            If m_p0.y > p.y Then p.y = m_p0.y
            If m_p1.y < p.y Then p.y = m_p1.y
        Else
            If m_p0.y < p.y Then p.y = m_p0.y
            If m_p1.y > p.y Then p.y = m_p1.y
        End If
    End Sub
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' I punti assegnati vengono assorbiti dal rettangolo se esterni
    ''' </summary>
    ''' <param name="p"></param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub Assorbi(p() As G2dPunto)
        Dim i As Integer
        ' Array elements are passed by reference, so each point is clamped in place in the
        ' caller's array. A Nothing array fails on p.Length.
        For i = 0 To p.Length - 1
            Assorbi(p(i))
        Next
    End Sub
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica se si intersecano rettangolo e segmento di retta
    ''' </summary>
    ''' <param name="s0">primo estremo del segmento</param>
    ''' <param name="s1">secondo estremo del segmento</param>
    ''' <returns>True se si intersecano</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function IntersecaSeg(s0 As G2dPunto, s1 As G2dPunto) As Boolean
        Dim i As Integer
        Dim p1 As G2dPunto, p2 As G2dPunto
        ' Only the four sides are tested, so a segment lying wholly inside the rectangle returns
        ' False. SovrapponeSeg covers that case.
        For i = 0 To 3
            Me.Lato(p1, p2, i)
            ' The two new points only receive intersection output; only the boolean result is
            ' used.
            If G2d.IntersecaSegmenti(p1, p2, s0, s1, New G2dPunto, New G2dPunto) Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica se si intersecano due rettangoli
    ''' </summary>
    ''' <param name="ret">Il rettangolo con cui verificare l'intersezione</param>
    ''' <returns>True se si intersecano</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function IntersecaRet(ret As G2dRett) As Boolean
        Dim i As Integer
        Dim p1 As G2dPunto, p2 As G2dPunto
        ' Each side of this rectangle is tested against the sides of ret. When one rectangle lies
        ' wholly inside the other, the result is therefore False; SovrapponeRet covers that case.
        For i = 0 To 3
            Me.Lato(p1, p2, i)
            If ret.IntersecaSeg(p1, p2) Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica se un segmento sovrappone il rettangolo anche solo su un punto alla base
    ''' (diversamente da interseca)
    ''' </summary>
    ''' <param name="s0">Estremo 1 del segmento</param>
    ''' <param name="s1">Estremo 2 del segmento</param>
    ''' <returns>True se il segmento sovrappone (anche solo su un punto di base) il rettangolo</returns>
    ''' -----------------------------------------------------------------------------------
    Public Function SovrapponeSeg(s0 As G2dPunto, s1 As G2dPunto) As Boolean
        ' An endpoint inside or on the border catches a segment that lies fully inside. The side
        ' test catches one that crosses while both endpoints stay outside.
        If Me.ContieneBordo(s0) OrElse Me.ContieneBordo(s1) OrElse Me.IntersecaSeg(s0, s1) _
            Then Return True
        Return False
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica se due rettangoli si sovrappongono (anche solo su un punto di bordo)
    ''' (diversamente da interseca)
    ''' </summary>
    ''' <param name="ret">Il rettangolo con cui verificare se sovrappone quello su cui si applica</param>
    ''' <returns>True se i rettangoli si sovrappongono (anche soltanto su un punto di bordo)</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function SovrapponeRet(ret As G2dRett) As Boolean
        With ret
            ' PMax and PMin are used directly rather than MinX/MaxX, so both rectangles are
            ' expected to be positively oriented.
            Dim max1 As G2dPunto = Me.PMax
            Dim min1 As G2dPunto = Me.PMin
            Dim max2 As G2dPunto = ret.PMax
            Dim min2 As G2dPunto = ret.PMin
            ' The tests are strict, so touching borders count as overlap: x from 0 to 2 and x from
            ' 2 to 4 give True.
            If max1.x < min2.x Then Return False
            If min1.x > max2.x Then Return False
            If max1.y < min2.y Then Return False
            If min1.y > max2.y Then Return False
            Return True
        End With
    End Function

    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica se un cerchio  e il rettangolo si sovrappongono anche soltanto su un punto 
    ''' di bordo
    ''' </summary>
    ''' <param name="c">centro del cerchio</param>
    ''' <param name="r">raggio del cerchio</param>
    ''' <returns>True se cerchio e rettangolo si sovrappongono</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function SovrapponeCer(c As G2dPunto, r As Double) As Boolean
        Dim dist1 As Double, dist2 As Double, dist3 As Double, dist4 As Double, dist5 As Double
        ' A centre inside or on the border already counts as overlap, including when the circle
        ' lies wholly inside the rectangle.
        If Me.ContieneBordo(c) Then Return True
        Dim v1 As G2dPunto = Me.Vertice(0)
        Dim v2 As G2dPunto = Me.Vertice(1)
        Dim v3 As G2dPunto = Me.Vertice(2)
        Dim v4 As G2dPunto = Me.Vertice(3)
        dist1 = G2d.DistanzaPuntoSegmento2(c, v1, v2)
        dist2 = G2d.DistanzaPuntoSegmento2(c, v2, v3)
        dist3 = G2d.DistanzaPuntoSegmento2(c, v3, v4)
        dist4 = G2d.DistanzaPuntoSegmento2(c, v4, v1)
        ' Distances are compared squared to avoid a square root, and equality counts as overlap.
        ' Example: square from 0 to 2, centre (4,1), r = 2 gives 4 against 4, so the result is
        ' True.
        dist5 = r * r
        If dist1 > dist5 AndAlso dist2 > dist5 AndAlso dist3 > dist5 AndAlso _
            dist4 > dist5 Then Return False
        Return True
    End Function

    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Vertici del rettangolo indicati da indice
    ''' </summary>
    ''' <param name="ind">indice da 0 a 3</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function Vertice(ind As Integer) As G2dPunto
        ' Corners come in the order m_p0, (m_p1.x, m_p0.y), m_p1, (m_p0.x, m_p1.y), so consecutive
        ' indices share a side. In positive orientation, with y pointing up, the order runs
        ' counterclockwise. Any index outside 0..3 throws.
        Select Case ind
            Case 0 : Return m_p0
            Case 1 : Return New G2dPunto(m_p1.x, m_p0.y)
            Case 2 : Return m_p1
            Case 3 : Return New G2dPunto(m_p0.x, m_p1.y)
            Case Else : Throw New ErrIndiceInadattoException(ind)
        End Select
    End Function
    ''' <summary>
    ''' Lato ind (da 0 a 3) del rettangolo: dal vertice ind al successivo (vedi Vertice)
    ''' </summary>
    Public Sub Lato(ByRef p0 As G2dPunto, ByRef p1 As G2dPunto, ind As Integer)
        p0 = Vertice(ind)
        p1 = Vertice((ind + 1) Mod 4)
    End Sub
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Restituisce il vertice che che è collocato in direzione 'Dir' rispetto al centro
    ''' del rettangolo così individuando lo spigolo che soddisfa la suggestione
    ''' </summary>
    ''' <param name="dir">Vettore che indica la direzione lungo la quale cercare lo spigolo</param>
    ''' <returns>Il punto che individua lo spigolo dato dalla sua direzione.
    ''' Nel caso il rettangolo sia orientato negativamente lo spigolo trovato è 
    ''' il vertice opposto allo spigolo positivo, ad esempio in direzione 45° gradi
    ''' assoluti è sempre il vertice in basso a sinistra.</returns>
    ''' -----------------------------------------------------------------------------------
    Public Function VerticeDirezione(dir As G2dVettore) As G2dPunto
        ' Only the signs of dir matter, and a zero component counts as positive. In a reversed
        ' rectangle the vertex returned is the opposite one.
        If dir.u < 0 Then
            If dir.v < 0 Then Return Me.Vertice(0)
            Return Me.Vertice(3)
        Else
            If dir.v < 0 Then Return Me.Vertice(1)
            Return Me.Vertice(2)
        End If
    End Function

    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica se il rettangolo contiene la porzione spaziale rappresentata da un rettangolo
    ''' suggerito, anche parzialmente, in tal modo il riferimento NON è escluso dal contenimento
    ''' </summary>
    ''' <param name="r">Il rettangolo riferimento del test</param>
    ''' <returns>True se il rettangolo contiene tutto il rettangolo r, false se alcuni
    ''' punti sono all'esterno del rettangolo su cui si chiama il metodo o su alcuni 
    ''' punti che lo individuano come bordo</returns>
    Public Function Contiene(r As G2dRett) As Boolean
        Dim i As Integer
        Dim p As G2dPunto
        ' Every vertex of r must be strictly inside. An r that touches a border, or equals this
        ' rectangle, therefore gives False.
        For i = 0 To 3
            p = r.Vertice(i)
            If Not Me.Contiene(p) Then Return False
        Next
        Return True
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica se il rettangolo contiene il punto suggerito, NON è compreso cio che c'è sui bordi
    ''' </summary>
    ''' <param name="p">punto</param>
    ''' <returns>True se vi è contenuto, false se è esterno o sul bordo</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function Contiene(p As G2dPunto) As Boolean
        Return Me.Contiene(p.x, p.y)
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica se il rettangolo contiene il punto suggerito, NON è compreso cio che c'è sui bordi
    ''' </summary>
    ''' <param name="x">coordinata x del punto</param>
    ''' <param name="y">coordinata y del punto</param>
    ''' <returns>true se il punto è interno</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function Contiene(x As Double, y As Double) As Boolean
        ' The point must be strictly inside on both axes; any point on the border gives False.
        If Not Me.ContieneX(x) OrElse Not Me.ContieneY(y) Then Return False
        Return True
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica se il rettangolo contiene la coordinata suggerita, non è compreso ciò che c'è 
    ''' sui bordi
    ''' </summary>
    ''' <param name="x">coordinata da trovare</param>
    ''' <returns>true se x è compresa all'interno (bordi esclusi) dell'intervallo del rettangolo</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function ContieneX(x As Double) As Boolean
        ' Works for either orientation. When both x coordinates are equal, the else branch runs
        ' with strict tests, so a zero-width rectangle contains no x.
        If m_p0.x < m_p1.x Then
            If m_p0.x < x And x < m_p1.x Then Return True
            Return False
        Else
            If m_p1.x < x And x < m_p0.x Then Return True
            Return False
        End If
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica se il rettangolo contiene la coordinata suggerita, non è compreso ciò che c'è 
    ''' sui bordi
    ''' </summary>
    ''' <param name="y">coordinata da trovare</param>
    ''' <returns>true se y è compresa all'interno (bordi esclusi) dell'intervallo del rettangolo</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function ContieneY(y As Double) As Boolean
        ' Same rule as ContieneX, applied to y.
        If m_p0.y < m_p1.y Then
            If m_p0.y < y And y < m_p1.y Then Return True
            Return False
        Else
            If m_p1.y < y And y < m_p0.y Then Return True
            Return False
        End If
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica se il rettangolo contiene il punto suggerito all'interno o sui bordi
    ''' </summary>
    ''' <param name="p">punto</param>
    ''' <returns>True se lo contiene o è collocato su un bordo</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------        
    Public Function ContieneBordo(p As G2dPunto) As Boolean
        Return Me.ContieneBordo(p.x, p.y)
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica se il rettangolo contiene le coordinate suggerite all'interno o sui bordi
    ''' </summary>
    ''' <param name="x">coordinata 'x'</param>
    ''' <param name="y">coordinata 'y'</param>
    ''' <returns>True se le coordinate sono all'interno o sui bordi del rettangolo</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------    
    Public Function ContieneBordo(x As Double, y As Double) As Boolean
        If Not Me.ContieneBordoX(x) OrElse Not Me.ContieneBordoY(y) Then Return False
        Return True
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica se il rettangolo contiene la coordinata suggerita all'interno o sul bordo 
    ''' </summary>
    ''' <param name="x">coordinata da trovare</param>
    ''' <returns>true se x è compresa all'interno (bordi inclusi) dell'intervallo del rettangolo</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function ContieneBordoX(x As Double) As Boolean
        ' Uses a closed interval for either orientation. With zero width, only that exact x is
        ' contained.
        If m_p0.x < m_p1.x Then
            If m_p0.x <= x And x <= m_p1.x Then Return True
            Return False
        Else
            If m_p1.x <= x And x <= m_p0.x Then Return True
            Return False
        End If
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica se il rettangolo contiene la coordinata suggerita all'interno o sul bordo 
    ''' </summary>
    ''' <param name="y">coordinata da trovare</param>
    ''' <returns>true se y è compresa all'interno (bordi inclusi) dell'intervallo del rettangolo</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function ContieneBordoY(y As Double) As Boolean
        ' Same rule as ContieneBordoX, applied to y.
        If m_p0.y < m_p1.y Then
            If m_p0.y <= y And y <= m_p1.y Then Return True
            Return False
        Else
            If m_p1.y <= y And y <= m_p0.y Then Return True
            Return False
        End If
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Svuota il rettangolo sostituendolo con un rettangolo costituito da un punto(vuoto)
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub Azzera()
        ' Both corners are set to the origin, so Vuoto is True afterwards.
        m_p0.x = 0
        m_p0.y = 0
        m_p1.x = 0
        m_p1.y = 0
    End Sub
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Moltiplica per il fattore 's' base ed altezza del rettangolo
    ''' </summary>
    ''' <param name="s">fattore scala per base e altezza del rettangolo</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub Scala(s As Double)
        ' Negative factors are clamped to 0 before the transform is built, so a negative scale
        ' never mirrors the rectangle.
        If s < 0 Then s = 0
        Dim t As G2dTrasf, pm As G2dPunto
        t = New G2dTrasf
        pm = G2d.PuntoMedio(m_p0, m_p1, 0.5)
        t.ImpScala(s, s, pm.x, pm.y)
        Me.Trasforma(t)
    End Sub
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Ridimensiona il rettangolo spostando ciascun lato verso l'esterno della quantità
    ''' indicata.
    ''' Con check=true viene applicata una logica di controllo che garantisce l'orinetamento 
    ''' canonico dopo la variazione.
    ''' Nel caso un lato risulti non compreso nella varianza del controllo check viene impostato 
    ''' a distanza mindist rispetto all'altro.
    ''' </summary>
    ''' <param name="check">se True applica controllo sulla varianza della variazione</param>
    ''' <param name="mindist">distanza minima ammessa</param>
    ''' <param name="nord">spostamento lato y+</param>
    ''' <param name="sud">spostamento lato y-</param>
    ''' <param name="est">spostamento lato x+</param>
    ''' <param name="ovest">spostamento lato x-</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub RidimNSEO(nord As Double, sud As Double, est As Double, ovest As Double, _
                            Optional check As Boolean = True, Optional mindist As Double = 1)
        If check Then
            ' With check, each side moves by its amount unless it would reach or cross the
            ' opposite side. In that case it is set mindist away from that side instead, which
            ' keeps the orientation and a nonzero size. mindist is made absolute so that a
            ' negative gap cannot flip the sides.
            mindist = Math.Abs(mindist)
            'lato x+
            If m_p1.x >= m_p0.x Then
                ' Positive amounts push outward in both orientations: est is added when m_p1.x is
                ' the larger x and subtracted when it is the smaller. Example: x from 0 to 10 with
                ' est = -12 and mindist 1 gives m_p1.x = 1, not -2.
                If m_p1.x + est > m_p0.x Then
                    m_p1.x = m_p1.x + est
                Else
                    m_p1.x = m_p0.x + mindist
                End If
            Else
                If m_p1.x - est < m_p0.x Then
                    m_p1.x = m_p1.x - est
                Else
                    m_p1.x = m_p0.x - mindist
                End If
            End If
            'lato x-
            If m_p1.x >= m_p0.x Then
                If m_p0.x - ovest < m_p1.x Then
                    m_p0.x = m_p0.x - ovest
                Else
                    m_p0.x = m_p1.x - mindist
                End If
            Else
                If m_p0.x + ovest > m_p1.x Then
                    m_p0.x = m_p0.x + ovest
                Else
                    m_p0.x = m_p1.x + mindist
                End If
            End If
            'lato y+
            If m_p1.y >= m_p0.y Then
                If m_p1.y + nord > m_p0.y Then
                    m_p1.y = m_p1.y + nord
                Else
                    m_p1.y = m_p0.y + mindist
                End If
            Else
                If m_p1.y - nord < m_p0.y Then
                    m_p1.y = m_p1.y - nord
                Else
                    m_p1.y = m_p0.y - mindist
                End If
            End If
            'lato y-
            If m_p1.y >= m_p0.y Then
                If m_p0.y - sud < m_p1.y Then
                    m_p0.y = m_p0.y - sud
                Else
                    m_p0.y = m_p1.y - mindist
                End If
            Else
                If m_p0.y + sud > m_p1.y Then
                    m_p0.y = m_p0.y + sud
                Else
                    m_p0.y = m_p1.y + mindist
                End If
            End If
        Else
            ' Without check, sides move by the raw amounts and may cross, which reverses the
            ' orientation on that axis. Example: x from 0 to 10 with est = -12 gives m_p1.x = -2.
            If m_p1.x >= m_p0.x Then
                m_p1.x = m_p1.x + est
                m_p0.x = m_p0.x - ovest
            Else
                m_p1.x = m_p1.x - est
                m_p0.x = m_p0.x + ovest
            End If
            If m_p1.y >= m_p0.y Then
                m_p1.y = m_p1.y + nord
                m_p0.y = m_p0.y - sud
            Else
                m_p1.y = m_p1.y - nord
                m_p0.y = m_p0.y + sud
            End If
        End If
    End Sub

    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Trasla il rettangolo delle quantità suggerite
    ''' </summary>
    ''' <param name="dx">scostamento x</param>
    ''' <param name="dy">scostamento y</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub Trasla(dx As Double, dy As Double)
        ' Both corners shift by the same amounts, so size and orientation are kept.
        m_p0 = m_p0.Traslato(dx, dy)
        m_p1 = m_p1.Traslato(dx, dy)
    End Sub
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Effettua la traslazione del rettangolo indicata dal vettore fornito
    ''' </summary>
    ''' <param name="v">Vettore con cui traslare il rettangolo </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub Trasla(v As G2dVettore)
        m_p0 = m_p0.Traslato(v)
        m_p1 = m_p1.Traslato(v)
    End Sub
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Coordinata x minima (valore della x del punto che ha la coordinata x minima)
    ''' </summary>
    ''' <returns>valore minimo della coordinata x</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function MinX() As Double
        ' Independent of orientation, so MinX is never greater than MaxX.
        If m_p0.x > m_p1.x Then Return m_p1.x
        Return m_p0.x
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Coordinata x massima (valore della x del punto che ha la coordinata x massima)
    ''' </summary>
    ''' <returns>valore della coordinata x massima</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function MaxX() As Double
        If m_p0.x > m_p1.x Then Return m_p0.x
        Return m_p1.x
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Coordinata y minima (valore della y del punto che ha la coordinata y minima)
    ''' </summary>
    ''' <returns>valore della coordinata y minima</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function MinY() As Double
        If m_p0.y > m_p1.y Then Return m_p1.y
        Return m_p0.y
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Coordinata y massima (valore della y del punto che ha la coordinata y massima)
    ''' </summary>
    ''' <returns>valore della coordinata y massima</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function MaxY() As Double
        If m_p0.y > m_p1.y Then Return m_p0.y
        Return m_p1.y
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Coordinata x minore in valore assoluto
    ''' </summary>
    ''' <returns>valore della coordinata</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function MinAbsX() As Double
        ' Returns the signed coordinate, not its absolute value, and ties go to m_p0. Example: x
        ' values -5 and 3 give 3 here and -5 from MaxAbsX.
        If Math.Abs(m_p0.x) > Math.Abs(m_p1.x) Then Return m_p1.x
        Return m_p0.x
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Coordinata x maggiore in valore assoluto
    ''' </summary>
    ''' <returns>valore della coordinata</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function MaxAbsX() As Double
        If Math.Abs(m_p0.x) > Math.Abs(m_p1.x) Then Return m_p0.x
        Return m_p1.x
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Coordinata y minore in valore assoluto
    ''' </summary>
    ''' <returns>valore della coordinata</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function MinAbsY() As Double
        If Math.Abs(m_p0.y) > Math.Abs(m_p1.y) Then Return m_p1.y
        Return m_p0.y
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Coordinata y maggiore in valore assoluto
    ''' </summary>
    ''' <returns>valore della coordinata</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function MaxAbsY() As Double
        If Math.Abs(m_p0.y) > Math.Abs(m_p1.y) Then Return m_p0.y
        Return m_p1.y
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Trasforma il rettangolo secondo la trasformazione suggerita
    ''' </summary>
    ''' <param name="tr"></param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub Trasforma(tr As G2dTrasf)
        ' Only the two stored corners are mapped. The result is the box spanned by their images,
        ' which after a rotation is not the image of all four vertices.
        m_p0 = tr.Trasforma(m_p0)
        m_p1 = tr.Trasforma(m_p1)
    End Sub
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Trasforma il rettangolo secondo due trasformazioni suggerite.
    ''' </summary>
    ''' <param name="tr1">Prima trasformazione da applicare</param>
    ''' <param name="tr2">Seconda trasformazione da applicare</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Sub Trasforma(tr1 As G2dTrasf, tr2 As G2dTrasf)
        ' For each corner, tr1 is applied first and then tr2.
        m_p0 = tr2.Trasforma(tr1.Trasforma(m_p0))
        m_p1 = tr2.Trasforma(tr1.Trasforma(m_p1))
    End Sub
#End Region

#Region "Copia, Clono, Confronto"
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Confronta il rettangolo con un altro
    ''' </summary>
    ''' <param name="obj">Rettangolo che funge da riferimento </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Overloads Overrides Function Equals(obj As Object) As Boolean
        ' Nothing and other types return False; everything else goes to the typed overload.
        If Not TypeOf obj Is G2dRett Then Return False
        Return Equals(CType(obj, G2dRett))
    End Function

    Public Overloads Function Equals(r As G2dRett) As Boolean Implements IEquatable(Of G2dRett).Equals
        ' Stored corners are compared as they are, so the same area with a different orientation
        ' is not equal.
        If Not Me.m_p0.Equals(r.m_p0) OrElse Not Me.m_p1.Equals(r.m_p1) Then Return False
        Return True
    End Function

    Public Shared Operator =(ByVal a As G2dRett, ByVal b As G2dRett) As Boolean
        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As G2dRett, ByVal b As G2dRett) As Boolean
        Return Not (a = b)
    End Operator

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Crea una copia del rettangolo
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Function Clone() As G2dRett
        ' The result matches Me corner for corner, orientation included.
        Dim r As New G2dRett(m_p0, m_p1)
        Return r
    End Function
#End Region

#Region "Serializzazione in Xml"
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Converte l'oggetto in xml.
    ''' </summary>
    ''' <param name="wrt">scrittore xml su cui scrivere l'oggetto</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Overloads Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' m_p0 is written before m_p1, and ConvertiDaXml assigns the children in this order, so
        ' orientation survives a round trip.
        wrt.WriteStartElement("G2dRett", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        Me.m_p0.ConvertiInXml(wrt, ns_uri)
        Me.m_p1.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub

    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Converte l'oggetto da xml.
    ''' </summary>
    ''' <param name="rdr">lettore xml da cui leggere l'oggetto</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------
    Public Overloads Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' controllo di essere posizionati sul nodo corretto
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "G2dRett" Then Throw New ErrXmlConvNomeElementoException("G2dRett", rdr.LocalName)
        ' controllo della versione del formato
        If rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione" Then
            ' versione must be the first attribute and must equal "1.0"; otherwise an exception is
            ' thrown.
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("G2dRett", rdr.Value)
        Else
            Throw New ErrXmlConvAttributoMancanteException("G2dRett", "versione")
        End If
        rdr.MoveToElement()

        Dim livello_partenza As Integer = rdr.Depth
        rdr.Read() ' alla prima chiamata dovrebbe leggere il prossimo nodo
        ' An element with no child nodes leaves the corners unchanged.
        If rdr.Depth <= livello_partenza Then Exit Sub
        Do
            If rdr.NodeType = XmlNodeType.Element Then
                ' Children are taken by position: the first element fills m_p0 and the next fills
                ' m_p1. If the parent closes before the second element appears, only m_p0 is
                ' updated.
                Me.m_p0.ConvertiDaXml(rdr, ns_uri)
                Do Until rdr.NodeType = XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= livello_partenza Then Exit Sub
                Loop
                Me.m_p1.ConvertiDaXml(rdr, ns_uri)
                ' Leaves the reader past the end of this element.
                Call XmlConv.XmlEsciDaElemento(rdr, livello_partenza)
                Exit Do
            End If
            rdr.Read()
        Loop Until rdr.Depth <= livello_partenza
    End Sub
    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Genera il nome dell'elemento Xml così come verrà salvato, includendo il prefisso 
    ''' del namespace, se assegnato.
    ''' </summary>
    ''' <param name="ns_prefix">Prefisso del name space</param>
    ''' <returns>Nome Elemento</returns>
    ''' -----------------------------------------------------------------------------------
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' A null or empty prefix gives the bare element name; otherwise the result is
        ' "prefix:G2dRett".
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "G2dRett"
        Else
            Return ns_prefix & ":" & "G2dRett"
        End If
    End Function
#End Region

End Structure
