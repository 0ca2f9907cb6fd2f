Imports System.Xml

''' <summary>Rettangolo in 3D: lati paralleli agli assi cartesiani.</summary>
''' <remarks>I vertici sono indicizzati in modo tale che solo tre indici numerici siano necessari ad identificarli. La numerazione è relativa al rettangolo nella condizione p0=minimo, p1=massimo. Il rettangolo annulla le condizioni di <c>Positivo</c>.
''' <p>Esiste il rettangolo nullo <see cref="G3dRett.Nullo"/> e il rettangolo illimitato <see cref="G3dRett.Illimitato"/>.</p></remarks>
<Serializable()> _
Public Structure G3dRett
    Implements System.ICloneable
    Implements IEquatable(Of G3dRett)
    Implements IXmlConvertibile

    Private Shared m_nullo As G3dRett
    Private Shared m_illimitato As G3dRett

    ''' <summary>Rettangolo nullo</summary>
    Public Shared ReadOnly Property Nullo() As G3dRett
        Get
            Return m_nullo
        End Get
    End Property

    ''' <summary>Rettangolo illimitato</summary>
    Public Shared ReadOnly Property Illimitato() As G3dRett
        Get
            Return m_illimitato
        End Get
    End Property

    ''' <summary>
    ''' Ends are stored as given and never reordered here, so any axis may be reversed (p0 above
    ''' p1). Positivo then reads False until it is set to True.
    ''' </summary>
    Sub New(ByVal p0 As G3dPunto, ByVal p1 As G3dPunto)
        m_p0 = p0
        m_p1 = p1
    End Sub

    Private m_p0 As G3dPunto
    ''' <summary>Primo punto

    ''' La proprietà è definita in modalità Get/Set.</summary>
    ''' <value>Coordinate (cartesiane) dell'estremo p0.</value>
    ''' <remarks>Pe convenzione è identificato con <c>PMin</c>, ossia del vertice minimo. L'associazione è valida solo se il rettangolo è <c>Positivo</c>.</remarks>
    Public Property PMin() As G3dPunto
        Get
            Return m_p0
        End Get
        Set(ByVal Value As G3dPunto)
            m_p0 = Value
        End Set
    End Property

    Private m_p1 As G3dPunto
    ''' <summary>Secondo punto

    ''' La proprietà è definita in modalità Get/Set.</summary>
    ''' <value>Coordinate (cartesiane) dell'estremo p1.</value>
    ''' <remarks>Pe convenzione è identificato con <c>PMax</c>, ossia del vertice massimo. L'associazione è valida solo se il rettangolo è <c>Positivo</c>.</remarks>
    Public Property PMax() As G3dPunto
        Get
            Return m_p1
        End Get
        Set(ByVal Value As G3dPunto)
            m_p1 = Value
        End Set
    End Property

    ''' <summary>Punto medio

    ''' La proprietà è definita in sola lettura.</summary>
    ''' <value>Punto medio del rettangolo (steso a vettore).</value>
    Public ReadOnly Property PMed() As G3dPunto
        Get
            ' This is a plain average of the two ends per axis, so it does not depend on which
            ' end is larger. For example, p0 = (0, 2, 4) and p1 = (2, 6, 4) give (1, 4, 4).
            Dim p As New G3dPunto(0.5 * (m_p0.x + m_p1.x), 0.5 * (m_p0.y + m_p1.y), 0.5 * (m_p0.z + m_p1.z))
            Return p
        End Get
    End Property

    ''' <summary>Base o lunghezza lungo l'asse X

    ''' La proprietà è definita in modalità Get/Set.</summary>
    ''' <value>Valore puramente algebrico, ossia non richiede che <c>PMin</c>&lt;<c>PMax</c>.</value>
    ''' <remarks>La validità del valore è indipendente dal fatto che il rettangolo sia <c>Positivo</c>. Il punto medio è invariante nell'assegnazione.</remarks>
    Public Property BaseX() As Double
        Get
            ' Signed difference: a reversed axis gives a negative length.
            Return m_p1.x - m_p0.x
        End Get
        Set(ByVal Value As Double)
            ' Half the change goes to each end in opposite directions, which keeps the
            ' midpoint fixed. From x in 0..4 (length 4), assigning 10 gives d = 3 and x in
            ' -3..7, with the midpoint still at 2. A negative value swaps the ends on this
            ' axis: from 0..4, assigning -4 gives p0.x = 4 and p1.x = 0.
            Dim d As Double = 0.5 * (Value - Me.BaseX)
            m_p1.x += d
            m_p0.x -= d
        End Set
    End Property

    ''' <summary>Base o lunghezza lungo l'asse Y

    ''' La proprietà è definita in modalità Get/Set.</summary>
    ''' <value>Valore puramente algebrico, ossia non richiede che <c>PMin</c>&lt;<c>PMax</c>.</value>
    ''' <remarks>La validità del valore è indipendente dal fatto che il rettangolo sia <c>Positivo</c>. Il punto medio è invariante nell'assegnazione.</remarks>
    Public Property BaseY() As Double
        Get
            Return m_p1.y - m_p0.y
        End Get
        Set(ByVal Value As Double)
            ' Same rule as BaseX, on the Y axis.
            Dim d As Double = 0.5 * (Value - Me.BaseY)
            m_p1.y += d
            m_p0.y -= d
        End Set
    End Property

    ''' <summary>Base o lunghezza lungo l'asse Z

    ''' La proprietà è definita in modalità Get/Set.</summary>
    ''' <value>Valore puramente algebrico, ossia non richiede che <c>PMin</c>&lt;<c>PMax</c>.</value>
    ''' <remarks>La validità del valore è indipendente dal fatto che il rettangolo sia <c>Positivo</c>. Il punto medio è invariante nell'assegnazione.</remarks>
    Public Property BaseZ() As Double
        Get
            Return m_p1.z - m_p0.z
        End Get
        Set(ByVal Value As Double)
            ' Same rule as BaseX, on the Z axis.
            Dim d As Double = 0.5 * (Value - Me.BaseZ)
            m_p1.z += d
            m_p0.z -= d
        End Set
    End Property

    ''' <summary>Diagonale

    ''' La proprietà è definita in sola lettura.</summary>
    ''' <value>Diagonale del rettangolo.</value>
    ''' <remarks>Assume il valore nullo se il rettangolo è <c>Vuoto</c>, ossia cade in un punto.</remarks>
    Public ReadOnly Property Diagonale() As Double
        Get
            ' Depends only on the two stored ends, not on which of them is larger on each
            ' axis.
            Return Math.Sqrt(G3d.DistanzaPuntoPunto2(m_p1, m_p0))
        End Get
    End Property

    ''' <summary>Caratterizzazione geometrica</summary>
    ''' <value><c>True</c> per un rettangolo orientato se le sue coordinate cartesiane verificano p0&lt;p1. In ogni caso assegna p0&lt;p1.</value>
    ''' <remarks>Esprime la correttezza geometrica del rettangolo. La definizione di rettangolo normale (p0&lt;p
    ''' 1) soddisfa solo <c>varianza positiva</c>, le altre due (trasparenza e chiusura) rispettivamente con <c>PMin</c> e <c>PMax</c> definiti in modo generico.</remarks>
    Public Property Positivo() As Boolean
        Get
            ' An axis with equal ends counts as ordered, so a flat or point-like box is
            ' Positivo.
            If m_p0.x > m_p1.x Or m_p0.y > m_p1.y Or m_p0.z > m_p1.z Then Return False
            Return True
        End Get
        Set(ByVal Value As Boolean)
            Dim d As Double

            ' Each axis is swapped on its own, and only where it is out of order. The region
            ' covered is unchanged; only the end holding each coordinate changes. Setting
            ' False reverses every axis instead, leaving p0 at or above p1.
            If Value = True Then
                If m_p0.x > m_p1.x Then d = m_p0.x : m_p0.x = m_p1.x : m_p1.x = d
                If m_p0.y > m_p1.y Then d = m_p0.y : m_p0.y = m_p1.y : m_p1.y = d
                If m_p0.z > m_p1.z Then d = m_p0.z : m_p0.z = m_p1.z : m_p1.z = d
            Else
                If m_p0.x < m_p1.x Then d = m_p0.x : m_p0.x = m_p1.x : m_p1.x = d
                If m_p0.y < m_p1.y Then d = m_p0.y : m_p0.y = m_p1.y : m_p1.y = d
                If m_p0.z < m_p1.z Then d = m_p0.z : m_p0.z = m_p1.z : m_p1.z = d
            End If
        End Set
    End Property

    ''' <summary>Caratterizzazione geometrica

    ''' La proprietà è definita in sola lettura.</summary>
    ''' <value><c>True</c> se il rettangolo è singolare, ossia p0=p1.</value>
    ''' <remarks>Poiché le coordinate cartesiane nei due estremi del rettangolo devono rispettare l'ordine p0&lt;=p1, il rettangolo degenera in un punto per l'uguaglianza delle coordinate corrispondenti.</remarks>
    Public ReadOnly Property Vuoto() As Boolean
        Get
            ' Tests exact equality of the two ends. A box flat on only one or two axes is not
            ' Vuoto.
            Return m_p0.Equals(m_p1)
        End Get
    End Property

    ''' <summary>Ampliamento del rettangolo in tutte le direzioni (1^ forma)</summary>
    ''' <remarks>Il rettangolo viene ampliato in modo che il punto risulti interno o appartenente al bordo.</remarks>
    Public Sub Includi(ByVal p As G3dPunto)
        Me.Includi(p.x, p.y, p.z)
    End Sub

    ''' <summary>Ampliamento del rettangolo in tutte le direzioni (2^ forma)</summary>
    ''' <remarks>Il rettangolo viene ampliato in modo che il punto risulti interno o appartenente al bordo.</remarks>
    Public Sub Includi(ByVal x As Double, ByVal y As Double, ByVal z As Double)
        ' Each axis grows independently and keeps its current orientation (see IncludiX).
        Me.IncludiX(x)
        Me.IncludiY(y)
        Me.IncludiZ(z)
    End Sub

    ''' <summary>Ampliamento del rettangolo in tutte le direzioni (5^ forma)</summary>
    ''' <remarks>Il rettangolo viene ampliato in modo che tutti i punti risultino interni o appartenenti al bordo.</remarks>
    Public Sub Includi(ByVal p() As G3dPunto)
        Dim i As Integer

        ' The box is only grown, never reset: starting from a box at the origin, as after
        ' Azzera, the result also contains the origin. An empty array leaves the box
        ' unchanged.
        For i = 0 To p.Length - 1
            Me.Includi(p(i).x, p(i).y, p(i).z)
        Next i
    End Sub

    ''' <summary>Ampliamento del rettangolo in direzione dell'asse X

    '''  </summary>
    ''' <remarks>Il rettangolo viene ampliato, se necessario, in modo che il punto <paramref name="x">x</paramref> risulti appartenente al bordo.</remarks>
    Public Sub IncludiX(ByVal x As Double)
        ' On a reversed axis p0 is the upper end, so the tests are mirrored and the
        ' orientation survives the extension. An axis with equal ends takes the first branch.
        ' For example, 0..10 with x = 12 gives 0..12, and the reversed 10..0 with x = -3 gives
        ' 10..-3.
        If m_p0.x <= m_p1.x Then
            If m_p0.x > x Then m_p0.x = x
            If m_p1.x < x Then m_p1.x = x
        Else
            If m_p0.x < x Then m_p0.x = x
            If m_p1.x > x Then m_p1.x = x
        End If
    End Sub

    ''' <summary>Ampliamento del rettangolo in direzione dell'asse Y

    '''  </summary>
    ''' <remarks>Il rettangolo viene ampliato, se necessario, in modo che il punto <paramref name="y">y</paramref> risulti appartenente al bordo.</remarks>
    Public Sub IncludiY(ByVal y As Double)
        If m_p0.y <= m_p1.y Then
            If m_p0.y > y Then m_p0.y = y
            If m_p1.y < y Then m_p1.y = y
        Else
            If m_p0.y < y Then m_p0.y = y
            If m_p1.y > y Then m_p1.y = y
        End If
    End Sub

    ''' <summary>Ampliamento del rettangolo in direzione dell'asse Z

    '''  </summary>
    ''' <remarks>Il rettangolo viene ampliato, se necessario, in modo che il punto <paramref name="z">z</paramref> risulti appartenente al bordo.</remarks>
    Public Sub IncludiZ(ByVal z As Double)
        If m_p0.z <= m_p1.z Then
            If m_p0.z > z Then m_p0.z = z
            If m_p1.z < z Then m_p1.z = z
        Else
            If m_p0.z < z Then m_p0.z = z
            If m_p1.z > z Then m_p1.z = z
        End If
    End Sub

    ''' <summary>Ampliamento del punto in tutte le direzioni (1^ forma)</summary>
    ''' <remarks>Il punto viene assorbito nel rettangolo includendolo.</remarks>
    Public Sub Assorbi(ByRef x As Double, ByRef y As Double, ByRef z As Double)
        ' Clamps the point into the box axis by axis. The box is not changed, but the caller's
        ' variables are overwritten. With x in 0..10, x = 12 becomes 10 and x = -3 becomes 0;
        ' a reversed axis gives the same results.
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
        If m_p0.z <= m_p1.z Then
            If m_p0.z > z Then z = m_p0.z
            If m_p1.z < z Then z = m_p1.z
        Else
            If m_p0.z < z Then z = m_p0.z
            If m_p1.z > z Then z = m_p1.z
        End If
    End Sub

    ''' <summary>Ampliamento del punto in tutte le direzioni (2^ forma)</summary>
    ''' <remarks>Il punto viene assorbito nel rettangolo includendolo.</remarks>
    Public Sub Assorbi(ByRef p As G3dPunto)
        ' Same clamping as the first form, applied to the caller's point through ByRef.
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
        If m_p0.z <= m_p1.z Then
            If m_p0.z > p.z Then p.z = m_p0.z
            If m_p1.z < p.z Then p.z = m_p1.z
        Else
            If m_p0.z < p.z Then p.z = m_p0.z
            If m_p1.z > p.z Then p.z = m_p1.z
        End If
    End Sub

    ''' <summary>Punti assorbiti nel rettangolo

    ''' </summary>
    ''' <remarks>Tutti i punti dell'array sono contenuti nel rettangolo dopo l'operazione di assorbimento.</remarks>
    Public Sub Assorbi(ByVal p() As G3dPunto)
        Dim i As Integer

        ' Array elements passed ByRef are updated in place, so the caller's array ends up
        ' holding the clamped points.
        For i = 0 To p.Length - 1
            Me.Assorbi(p(i))
        Next i
    End Sub

    ''' <summary>Estrazione di un vertice

    ''' </summary>
    ''' <param name="ind">Indice del vertice da estrarre.</param>
    ''' <remarks>Il valore dell'indice può variare da 0 a 7 e comporta un semplice scambio delle coordinate tra l'estremo <c>PMin</c> (ind=0) e <c>PMax</c> (ind=6). I restanti valori sono ottenuti mescolando opportunamente le componenti.</remarks>
    Public Function Vertice(ByVal ind As Integer) As G3dPunto
        ' Indices 0 to 3 walk around the face at p0.z: from p0 along X, then Y, then back
        ' along X. Indices 4 to 7 are the same corners at p1.z, so index i + 4 lies above
        ' index i. Numbering follows p0 and p1, not minimum and maximum, so on a reversed box
        ' vertex 0 is not the lowest corner.
        Select Case ind
            Case 0 : Return m_p0.Clone
            Case 1 : Return New G3dPunto(m_p1.x, m_p0.y, m_p0.z)
            Case 2 : Return New G3dPunto(m_p1.x, m_p1.y, m_p0.z)
            Case 3 : Return New G3dPunto(m_p0.x, m_p1.y, m_p0.z)
            Case 4 : Return New G3dPunto(m_p0.x, m_p0.y, m_p1.z)
            Case 5 : Return New G3dPunto(m_p1.x, m_p0.y, m_p1.z)
            Case 6 : Return m_p1.Clone
            Case 7 : Return New G3dPunto(m_p0.x, m_p1.y, m_p1.z)

            ' Any index outside 0..7, negative ones included, raises an exception instead of
            ' wrapping around.
            Case Else : Throw New ErrIndiceInadattoException(ind)
        End Select
    End Function

    ''' <summary>
    ''' Strict test: points on a face, edge or corner return False. Use ContieneBordo to include
    ''' them.
    ''' </summary>
    Public Function Contiene(ByVal p As G3dPunto) As Boolean
        Return Me.Contiene(p.x, p.y, p.z)
    End Function

    ''' <summary>Contenimento del rettangolo in un punto

    ''' </summary>
    ''' <param name="x">Coordinata X del punto.</param>
    ''' <param name="y">Coordinata Y del punto.</param>
    ''' <param name="z">Coordinata Z del punto.</param>
    ''' <returns><c>True</c> se il punto è strettamente interno, ossia non è di bordo e non è esterno.</returns>
    Public Function Contiene(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Boolean
        If Not Me.ContieneX(x) OrElse Not Me.ContieneY(y) OrElse Not Me.ContieneZ(z) Then Return False
        Return True
    End Function

    ''' <summary>Contenimento del rettangolo rispetto all'asse X

    ''' </summary>
    ''' <param name="x">Coordinata X del punto.</param>
    ''' <returns><c>True</c> se il punto è strettamente interno, ossia non è di bordo e non è esterno.</returns>
    Public Function ContieneX(ByVal x As Double) As Boolean
        ' With equal ends the second branch can never hold, so a box flat on any axis contains
        ' no point strictly.
        If m_p0.x < m_p1.x Then
            If m_p0.x < x And x < m_p1.x Then Return True
            Return False
        Else
            If m_p1.x < x And x < m_p0.x Then Return True
            Return False
        End If
    End Function

    ''' <summary>Contenimento del rettangolo rispetto all'asse Y

    ''' </summary>
    ''' <param name="y">Coordinata Y del punto.</param>
    ''' <returns><c>True</c> se il punto è strettamente interno, ossia non è di bordo e non è esterno.</returns>
    Public Function ContieneY(ByVal y As Double) As Boolean
        If m_p0.y < m_p1.y Then
            If m_p0.y < y And y < m_p1.y Then Return True
            Return False
        Else
            If m_p1.y < y And y < m_p0.y Then Return True
            Return False
        End If
    End Function

    ''' <summary>Contenimento del rettangolo rispetto all'asse Z

    ''' </summary>
    ''' <param name="z">Coordinata Z del punto.</param>
    ''' <returns><c>True</c> se il punto è strettamente interno, ossia non è di bordo e non è esterno.</returns>
    Public Function ContieneZ(ByVal z As Double) As Boolean
        If m_p0.z < m_p1.z Then
            If m_p0.z < z And z < m_p1.z Then Return True
            Return False
        Else
            If m_p1.z < z And z < m_p0.z Then Return True
            Return False
        End If
    End Function

    ''' <summary>Contenimento di bordo del rettangolo in un punto

    ''' </summary>
    ''' <param name="p">Il punto da verificare.</param>
    ''' <returns><c>True</c> se il punto è di bordo o interno.</returns>
    Public Function ContieneBordo(ByVal p As G3dPunto) As Boolean
        Return Me.ContieneBordo(p.x, p.y, p.z)
    End Function

    ''' <summary>Contenimento di bordo del rettangolo in un punto

    ''' </summary>
    ''' <param name="x">Coordinata X del punto.</param>
    ''' <param name="y">Coordinata Y del punto.</param>
    ''' <param name="z">Coordinata Z del punto.</param>
    ''' <returns><c>True</c> se il punto è di bordo o interno.</returns>
    Public Function ContieneBordo(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Boolean
        If Not Me.ContieneBordoX(x) OrElse Not Me.ContieneBordoY(y) OrElse Not Me.ContieneBordoZ(z) Then Return False
        Return True
    End Function

    ''' <summary>Contenimento di bordo del rettangolo rispetto all'asse X

    ''' </summary>
    ''' <param name="x">Coordinata X del punto.</param>
    ''' <returns><c>True</c> se il punto è di bordo o interno.</returns>
    Public Function ContieneBordoX(ByVal x As Double) As Boolean
        ' With equal ends only that exact coordinate passes. All comparisons are exact Double
        ' comparisons with no tolerance.
        If m_p0.x < m_p1.x Then
            If m_p0.x <= x And x <= m_p1.x Then Return True
            Return False
        Else
            If m_p1.x <= x And x <= m_p0.x Then Return True
            Return False
        End If
    End Function

    ''' <summary>Contenimento di bordo del rettangolo rispetto all'asse Y

    ''' </summary>
    ''' <param name="y">Coordinata Y del punto.</param>
    ''' <returns><c>True</c> se il punto è di bordo o interno.</returns>
    Public Function ContieneBordoY(ByVal y As Double) As Boolean
        If m_p0.y < m_p1.y Then
            If m_p0.y <= y And y <= m_p1.y Then Return True
            Return False
        Else
            If m_p1.y <= y And y <= m_p0.y Then Return True
            Return False
        End If
    End Function

    ''' <summary>Contenimento di bordo del rettangolo rispetto all'asse Z

    ''' </summary>
    ''' <param name="z">Coordinata Z del punto.</param>
    ''' <returns><c>True</c> se il punto è di bordo o interno.</returns>
    Public Function ContieneBordoZ(ByVal z As Double) As Boolean
        If m_p0.z < m_p1.z Then
            If m_p0.z <= z And z <= m_p1.z Then Return True
            Return False
        Else
            If m_p1.z <= z And z <= m_p0.z Then Return True
            Return False
        End If
    End Function

    ''' <summary>Riduzione a punto del rettangolo

    ''' </summary>
    ''' <remarks>I due estremi del rettangolo coincidono nell'origine.</remarks>
    Public Sub Azzera()
        ' Collapses the box to the origin whatever its previous position, so later Includi
        ' calls always keep the origin inside.
        m_p0.x = 0.0
        m_p0.y = 0.0
        m_p0.z = 0.0
        m_p1.x = 0.0
        m_p1.y = 0.0
        m_p1.z = 0.0
    End Sub

    ''' <summary>Scalatura modulare del rettangolo

    ''' </summary>
    ''' <param name="s">Fattore di scala.</param>
    ''' <remarks>La scala viene applicata solo se ha valore maggiore o uguale a zero. Il punto medio è invariante nella scalatura.</remarks>
    Public Sub Scala(ByVal s As Double)
        Dim tr As G3dTrasf
        Dim p As G3dPunto

        ' A negative factor is clamped to zero instead of being rejected.
        If s < 0.0 Then s = 0.0
        tr = New G3dTrasf
        p = G3d.PuntoMedio(m_p0, m_p1, 0.5)
        tr.ImpScala(s, s, s, p.x, p.y, p.z)
        Me.Trasforma(tr)
    End Sub

    ''' <summary>Traslazione rigida del rettangolo

    ''' </summary>
    ''' <param name="dx">Componente X</param>
    ''' <param name="dy">Componente Y</param>
    ''' <param name="dz">Componente Z</param>
    Public Sub Trasla(ByVal dx As Double, ByVal dy As Double, ByVal dz As Double)
        ' Both ends move by the same amount, so lengths, orientation and Positivo are
        ' unchanged.
        m_p0 = m_p0.Traslato(dx, dy, dz)
        m_p1 = m_p1.Traslato(dx, dy, dz)
    End Sub

    ''' <summary>Traslazione del rettangolo

    ''' </summary>
    ''' <param name="v">Componenti della traslazione.</param>
    ''' <remarks>Del vettore non viene normalizzato il modulo, per cui la dislocazione complessiva del rettangolo risulta moltiplicata per un fattore moltiplicativo.</remarks>
    Public Sub Trasla(ByVal v As G3dVettore)
        m_p0 = m_p0.Traslato(v)
        m_p1 = m_p1.Traslato(v)
    End Sub

    ''' <summary>
    ''' Returns the true minimum on the axis whatever the orientation. MaxX and the Y and Z
    ''' forms follow the same rule.
    ''' </summary>
    Public Function MinX() As Double
        If m_p0.x > m_p1.x Then Return m_p1.x
        Return m_p0.x
    End Function

    Public Function MaxX() As Double
        If m_p0.x > m_p1.x Then Return m_p0.x
        Return m_p1.x
    End Function

    Public Function MinY() As Double
        If m_p0.y > m_p1.y Then Return m_p1.y
        Return m_p0.y
    End Function

    Public Function MaxY() As Double
        If m_p0.y > m_p1.y Then Return m_p0.y
        Return m_p1.y
    End Function

    Public Function MinZ() As Double
        If m_p0.z > m_p1.z Then Return m_p1.z
        Return m_p0.z
    End Function

    Public Function MaxZ() As Double
        If m_p0.z > m_p1.z Then Return m_p0.z
        Return m_p1.z
    End Function

    ''' <summary>
    ''' Compares the two ends by absolute value but returns the signed coordinate, and ties go
    ''' to p0. With p0.x = -5 and p1.x = 3 this returns 3, and MaxAbsX returns -5. It is not the
    ''' smallest absolute value inside the box: a box spanning zero still returns one of its
    ''' ends.
    ''' </summary>
    Public Function MinAbsX() As Double
        If Math.Abs(m_p0.x) > Math.Abs(m_p1.x) Then Return m_p1.x
        Return m_p0.x
    End Function

    Public Function MaxAbsX() As Double
        If Math.Abs(m_p0.x) > Math.Abs(m_p1.x) Then Return m_p0.x
        Return m_p1.x
    End Function

    Public Function MinAbsY() As Double
        If Math.Abs(m_p0.y) > Math.Abs(m_p1.y) Then Return m_p1.y
        Return m_p0.y
    End Function

    Public Function MaxAbsY() As Double
        If Math.Abs(m_p0.y) > Math.Abs(m_p1.y) Then Return m_p0.y
        Return m_p1.y
    End Function

    Public Function MinAbsZ() As Double
        If Math.Abs(m_p0.z) > Math.Abs(m_p1.z) Then Return m_p1.z
        Return m_p0.z
    End Function

    Public Function MaxAbsZ() As Double
        If Math.Abs(m_p0.z) > Math.Abs(m_p1.z) Then Return m_p0.z
        Return m_p1.z
    End Function

    ''' <summary>Trasformazione del rettangolo con una funzione di trasformazione

    ''' </summary>
    ''' <param name="tr">Funzione di trasformazione.</param>
    ''' <remarks>Essendo il rettangolo una figura singolare, le traslazioni, le rotazioni, le scalature modulari e le simmetrie puntuali e assiali in un piano parallelo al rettangolo trasformano collinearmente il parallelepipedo. Le altre trasformazioni invece determinano risultati geometricamente imprecisi e poco affidabili. Vedere <see cref="G3dRett.Positivo">la proprietà Positivo</see>.</remarks>
    Public Sub Trasforma(ByVal tr As G3dTrasf)
        ' Only the two stored ends are transformed, not the other six vertices. After a
        ' rotation, the box spanned by the two images need not contain the images of the other
        ' vertices, and some axes may come out reversed. Setting Positivo to True reorders
        ' them.
        m_p0 = tr.Trasforma(m_p0)
        m_p1 = tr.Trasforma(m_p1)
    End Sub

    ''' <summary>Trasformazione del rettangolo con due funzioni di trasformazione consecutive

    ''' </summary>
    ''' <param name="tr1">La trasformazione applicata per prima.</param>
    ''' <param name="tr2">La trasformazione applicata per seconda.</param>
    ''' <remarks>Vedere <see cref="G3dRett.Positivo">la proprietà Positivo</see>.</remarks>
    Public Sub Trasforma(ByVal tr1 As G3dTrasf, ByVal tr2 As G3dTrasf)
        ' For each end, tr1 is applied first and tr2 to its result. Swapping the arguments
        ' changes the result unless the two transforms commute.
        m_p0 = tr2.Trasforma(tr1.Trasforma(m_p0))
        m_p1 = tr2.Trasforma(tr1.Trasforma(m_p1))
    End Sub

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not TypeOf obj Is G3dRett Then Return False
        Return Equals(CType(obj, G3dRett))
    End Function

    Public Overloads Function Equals(ByVal r As G3dRett) As Boolean Implements IEquatable(Of G3dRett).Equals
        ' Compares the ends exactly and in their stored roles, so the same region with swapped
        ' ends is not equal: (0,0,0)-(1,1,1) differs from (1,1,1)-(0,0,0).
        If Not m_p0.Equals(r.m_p0) OrElse Not m_p1.Equals(r.m_p1) Then Return False
        Return True
    End Function

    Public Shared Operator =(ByVal a As G3dRett, ByVal b As G3dRett) As Boolean
        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As G3dRett, ByVal b As G3dRett) As Boolean
        Return Not (a = b)
    End Operator

    Private Function CloneObject() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function

    ''' <summary>Duplicazione della geometria.

    ''' </summary>
    ''' <remarks>La creazione è una semplice copia di un rettangolo.</remarks>
    Public Function Clone() As G3dRett
        Dim p As New G3dRett(m_p0, m_p1)

        Return p
    End Function


    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' The reader expects versione as the first attribute and reads the first child element
        ' into p0 and the next one into p1. Keep this order when writing.
        wrt.WriteStartElement("G3dRett", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        m_p0.ConvertiInXml(wrt, ns_uri)
        m_p1.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        Dim dp As Integer

        ' The reader must already be on the G3dRett start element. Only local names are
        ' checked, never namespaces.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "G3dRett" Then Throw New ErrXmlConvNomeElementoException("G3dRett", rdr.LocalName)

        ' The version must be the first attribute. If another attribute comes first, the
        ' element is rejected as missing versione, even when versione appears later.
        If rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione" Then
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("G3dRett", rdr.Value)
        Else
            'attributo MANCANTE!
            Throw New ErrXmlConvAttributoMancanteException("G3dRett", "versione")
        End If
        ' Returns from the attribute to the element, so that Depth below is the element's own
        ' depth.
        rdr.MoveToElement()

        dp = rdr.Depth
        rdr.Read()
        ' An element with no children leaves both ends unchanged, and the reader is already
        ' past the element.
        If rdr.Depth <= dp Then Exit Sub

        ' Runs at most once, because the loop is left explicitly after both points are read.
        While rdr.Depth > dp
            'skippo tutti i nodi che non sono degli elementi
            If rdr.NodeType <> XmlNodeType.Element Then
                ' Whitespace, comments and other non-element nodes before the first point are
                ' skipped.
                rdr.Read()
                Continue While
            End If

            'leggo il punto p0
            Me.m_p0.ConvertiDaXml(rdr, ns_uri)
            'skip all'elemento p1
            While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                ' If the element closes right after the first point, p1 keeps its previous
                ' value and reading stops here.
                If rdr.Depth <= dp Then Exit Sub
            End While
            'leggo il punto p1
            Me.m_p1.ConvertiDaXml(rdr, ns_uri)

            'esco per forza dal while
            '(sono posizionato per forza sul prossimo elemento di pari livello!)
            XmlConv.XmlEsciDaElemento(rdr, dp)
            Exit While
        End While

    End Sub

    ''' <summary>
    ''' A null or empty prefix gives the bare local name; otherwise the result is
    ''' prefix:G3dRett.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "G3dRett"
        Else
            Return ns_prefix & ":" & "G3dRett"
        End If
    End Function
End Structure
