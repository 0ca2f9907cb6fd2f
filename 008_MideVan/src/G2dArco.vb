Option Strict On
Option Explicit On

Imports System.Xml

''' <summary>
''' Arco di cerchio.
''' </summary>
''' <remarks>
''' Un arco di cerchio è un contorno: è un pezzo di circonferenza. Il punto iniziale e quello
''' finale dovrebbero stare su un cerchio, ma questo non è verificabile in questa struttura dati.
''' Data una circonferenza sono idealmente possibili 
''' due archi: quello verso sinistra o verso destra. 
'''
''' Per la determinazione di un arco sono necessari: 
''' - un centro
''' - un punto iniziale per determinare il raggio
''' - l'angolo su cui è fatta l'estensione
'''
''' L'estensione è positiva per archi antiorari e negativa per archi orari.
''' </remarks>
<Serializable()> _
Public NotInheritable Class G2dArco
    Implements IG2dLinea, IXmlConvertibile


    '''<summary>Centro dell'arco</summary>
    Private m_c As G2dPunto
    ''' <summary>Punto iniziale dell'arco</summary>
    Private m_pi As G2dPunto
    ''' <summary>Punto finale dell'arco</summary>
    Private m_pf As G2dPunto

    ''' <summary>Costruttore dell'arco</summary>
    ''' <param name="c">Centro</param>
    ''' <param name="pi">Punto iniziale dell'arco</param>
    ''' <param name="pf">Punto finale dell'arco</param>
    Public Sub New(ByVal c As G2dPunto, _
                   ByVal pi As G2dPunto, _
                   ByVal pf As G2dPunto)

        ' Stores the three points as given, with no check that start and end are equidistant from
        ' the centre. Raggio measures only the start, so an end off the circle goes unnoticed.
        m_c = c
        m_pi = pi
        m_pf = pf
    End Sub

    ''' <summary>Costruttore dell'arco</summary>
    ''' <param name="c">Centro</param>
    ''' <param name="p">Punto iniziale dell'arco</param>
    ''' <param name="an">Angolo di estensione: positivo per un arco
    ''' anti-orario, negativo per un arco orario.</param>
    Public Sub New(ByVal c As G2dPunto, _
                   ByVal p As G2dPunto, _
                   ByVal an As Double)

        ' The angle goes through Imposta, which reduces values beyond a full turn before the end
        ' point is derived.
        Me.Imposta(c, p, an)
    End Sub

    ''' <summary>
    '''Costruttore dell'arco a partire da 3 punti
    ''' </summary>
    ''' <param name="e0">Estremo iniziale</param>
    ''' <param name="e1">Estremo intermedio</param>
    ''' <param name="e2">Estremo finale</param>
    ''' <param name="faor">Se viene fornita la sequenza dei punti (
    ''' indipendentemente dall'orientamento), indica l'orientamento dell'arco. Se
    ''' falso, viene rispettato l'orientamento della sequenza, se vero 
    ''' si generera' il corrispondente arco invertendo l'orientamento.</param>
    Public Sub New(ByVal e0 As G2dPunto, ByVal e1 As G2dPunto, ByVal e2 As G2dPunto, ByVal faor As Boolean)

        ' With faor True the branch chosen by Imposta is inverted, so the orientation of the
        ' sequence is reversed.
        Me.Imposta(e0, e1, e2, faor)
    End Sub

    ''' <summary>Centro del cerchio che definisce l'arco</summary>
    Public Property Centro() As G2dPunto
        Get
            Return m_c
        End Get
        Set(ByVal Value As G2dPunto)
            m_c = Value
        End Set
    End Property

    ''' <summary>Punto iniziale del arco: mantiene costante il 
    ''' punto intermedio e finale dell'arco</summary>
    Public Property PuntoIniziale() As G2dPunto
        Get
            Return m_pi
        End Get
        Set(ByVal Value As G2dPunto)
            ' PuntoMedio is evaluated from the current fields before Imposta overwrites them.
            ' Imposta may swap the ends, so the assigned point can end up as PuntoFinale.
            Me.Imposta(Value, Me.PuntoMedio, m_pf, False)
        End Set
    End Property

    ''' <summary>
    ''' Punto finale dell'arco: mantiene costante il 
    ''' punto iniziale e intermedio dell'arco
    ''' </summary>
    Public Property PuntoFinale() As G2dPunto
        Get
            Return m_pf
        End Get
        Set(ByVal Value As G2dPunto)
            ' As with PuntoIniziale, the arc is rebuilt through three points, and the new end may
            ' be stored as the start if the orientation test swaps them.
            Me.Imposta(m_pi, Me.PuntoMedio, Value, False)
        End Set
    End Property

    ''' <summary>
    ''' Punto intermedio dell'arco: gli estremi dell'arco restano fissi e
    ''' l'arco viene ricalcolato in modo da passare per gli estremi e
    ''' per il nuovo punto intermedio.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property PuntoMedio() As G2dPunto
        Get
            ' The middle point is never stored. It is derived at half the signed extent. For a
            ' degenerate arc the extent is a full turn, so this is the point opposite the start.
            Return G2d.PuntoSuArco(m_c, m_pi, Estensione, 0.5)
        End Get
        Set(ByVal Value As G2dPunto)
            'Mantiene costante il punto iniziale e quello finale
            Me.Imposta(m_pi, Value, m_pf, False)
        End Set
    End Property

    ''' <summary>
    ''' Estensione angolare dell'arco.
    ''' </summary>
    ''' <value>radianti</value>
    ''' <returns>radianti</returns>
    ''' <remarks>
    ''' Angoli positivi indicano archi orientati antiorari, negativi
    ''' archi orientati orari.
    ''' Se viene impostato un angolo negativo, il punto iniziale diventa quello
    ''' finale e il nuovo punto iniziale viene calcolato a partire da esso.
    ''' Se l'angolo viene impostato superiore all'angolo giro, quest'ultimo
    ''' viene eliminato sino a rientrare nell'intervallo 
    ''' ]-360°, 360°[.
    ''' Per un arco degenere viene restituito l'angolo giro.
    '''En->
    ''' Positive angles define counter-clockwise arcs, negative
    ''' angles define clockwise arcs.
    ''' If you assign values greater than 2 Pigreco, the sweep angle is reduced
    ''' leaving the remainder in the interval ]-2Pigreco, 2Pigreco[
    ''' </remarks>
    Public Property Estensione() As Double
        Get
            'Arco degenere: estensione pari all'angolo giro
            If m_pi.Equals(m_pf) OrElse _
                m_c.Equals(m_pi) OrElse _
                m_c.Equals(m_pf) Then
                ' Coincident ends, or a centre on an end, count as a full turn (2π). A closed arc
                ' with start equal to end therefore behaves as a whole circle here and in
                ' Lunghezza.
                Return 6.283185307179586

            Else
                'Estensione orientata!
                Return G2d.Angolo(m_pi, m_pf, m_c)

            End If
        End Get
        Set(ByVal Value As Double)
            'può modificare gli estremi e punto intermedio 
            'Massimo < 360 gradi, anche muovendo gli estremi: se viene
            'cosi il cerchio si apre non l'arco
            If Value > 6.283185307179586 Or Value < -6.283185307179586 Then
                ' Mod keeps the sign of Value, so the result lies in ]-2π, 2π[ with the same
                ' orientation. For example 7 becomes about 0.717 and 10 about 3.717.
                Value = Value Mod 6.283185307179586
            End If

            ' Values within [-2π, 2π], including exactly ±2π, reach this point unchanged.
            If (Value < 0) Then
                'Conserva il verso dell'arco, cambia estremi:
                'L'ampiezza orientata negativa mantiene
                'il verso orario e cambia gli estremi
                m_pf = m_pi
                ' m_pf must take the old start before m_pi is overwritten. The old start becomes
                ' the end, and the new start lies Value radians from it.
                m_pi = G2d.PuntoSuArco(m_c, m_pf, Value, 1.0)
            Else
                'mantiene il punto iniziale e modifica quello finale
                'l'ampiezza positiva mantiene
                'il verso antiorario e lascia invariato
                'l'estremo iniziale.
                m_pf = G2d.PuntoSuArco(m_c, m_pi, Value, 1.0)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Raggio del cerchio che definisce un arco
    ''' </summary>
    Public ReadOnly Property Raggio() As Double
        Get
            ' Only the start point sets the radius. The end point is not consulted.
            Return Math.Sqrt(G2d.DistanzaPuntoPunto2(m_c, m_pi))
        End Get
    End Property

    ''' <summary>
    ''' Angolo del punto iniziale rispetto all'asse x.
    ''' </summary>
    ''' <returns>radianti</returns>
    Public ReadOnly Property AngoloIniziale() As Double
        Get
            Return G2d.Angolo(1.0, 0.0, m_pi.x - m_c.x, m_pi.y - m_c.y)
        End Get
    End Property

    ''' <summary>
    ''' Angolo del punto finale rispetto all'asse x.
    ''' </summary>
    ''' <returns>radianti</returns>
    Public ReadOnly Property AngoloFinale() As Double
        Get
            Return G2d.Angolo(1.0, 0.0, m_pf.x - m_c.x, m_pf.y - m_c.y)
        End Get
    End Property

    ''' <summary>
    ''' Distanza angolare dal punto iniziale
    ''' </summary>
    ''' <param name="ac">Percentuale da 0 a 1: per 0 si ottiene il punto iniziale,
    ''' per 1 il punto finale.
    ''' </param>
    ''' <returns>L'angolo corrispondente alla percentuale dell'estensione.</returns>
    Public Function Angolo(ByVal ac As Double) As Double
        ' Linear in the signed extent and relative to the start, not to the x axis. For example ac
        ' = 0.25 on an extent of π gives π/4.
        Return ac * Me.Estensione
    End Function

    ''' <summary>
    ''' Imposta un arco passante per tre punti
    ''' </summary>
    ''' <param name="e0">Estremo iniziale</param>
    ''' <param name="e1">Estremo intermedio</param>
    ''' <param name="e2">Estremo finale</param>
    ''' <param name="faor">Se viene fornita la sequenza dei punti 
    ''' (indipendentemente dall'orientamento), indica l'orientamento dell'arco. Se
    ''' falso, viene rispettato l'orientamento della sequenza, se vero 
    ''' la sequenza viene usata in verso inverso, e corrisponde all'orientamento
    ''' opposto.</param>
    ''' <returns>Valore di verita', a seconda del successo dell'impostazione.</returns>
    Public Function Imposta(ByVal e0 As G2dPunto, _
                            ByVal e1 As G2dPunto, _
                            ByVal e2 As G2dPunto, _
                            ByVal faor As Boolean) As Boolean

        'Arco determinato dal centro (unico punto equidistante (r) dai 3 punti dati
        If (G2d.PosizionePuntoRetta(e0, e2, e1) < 0) Xor faor Then
            'arco antiorario: punti disposti antiorariamente 
            Imposta = G2d.CentroArco3Pt(e0, e1, e2, m_c)
            'Se i punti sono allineati
            If Not Imposta Then m_c = G2d.PuntoMedio(e0, e2, 0.5)
            ' Points are stored as given. e1 is not kept; it survives only through the centre it
            ' produced.
            m_pi = e0
            m_pf = e2
        Else
            ' The points are passed in reverse, so the centre is computed for the opposite
            ' sequence.
            Imposta = G2d.CentroArco3Pt(e2, e1, e0, m_c)
            'Se i punti sono allineati
            If Not Imposta Then m_c = G2d.PuntoMedio(e0, e2, 0.5)
            ' In this branch e2 becomes the start and e0 the end.
            m_pi = e2
            m_pf = e0
        End If

    End Function


    ''' <summary>
    ''' Imposta un arco con centro, punto iniziale ed estensione angolare data
    ''' </summary>
    ''' <param name="c">Centro</param>
    ''' <param name="p">Punto iniziale</param>
    ''' <param name="an">Estensione: positiva per archi antiorari, negativa per archi 
    ''' orari. In ]-360°,360°[</param>
    ''' <remarks></remarks>
    Public Sub Imposta(ByVal c As G2dPunto, _
                       ByVal p As G2dPunto, _
                       ByVal an As Double)

        ' Only values beyond ±2π are changed, and the result lies in [-π, π].
        If an > 6.283185307179586 Or an < -6.283185307179586 Then
            'In radianti
            an = Math.IEEERemainder(an, 6.283185307179586)
        End If

        m_c = c
        m_pi = p
        ' The centre and start are kept exactly as given. Only the end is derived, at the full
        ' signed angle (t = 1).
        m_pf = G2d.PuntoSuArco(c, p, an, 1.0R)

    End Sub

    ''' <summary>
    ''' Trasla l'arco
    ''' </summary>
    ''' <param name="v">Vettore di traslazione.</param>
    Public Sub Trasla(ByVal v As G2dVettore) Implements IG2dLinea.Trasla
        ' All three points move by the same vector, so radius and extent are preserved.
        m_c.Somma(v)
        m_pi.Somma(v)
        m_pf.Somma(v)

    End Sub

    ''' <summary>
    ''' Ruota l'arco.
    ''' </summary>
    ''' <param name="teta">Angolo di rotazione (in radianti)</param>
    ''' <param name="x0">Coordinata x del centro di rotazione</param>
    ''' <param name="y0">Coordinata y del centro di rotazione</param>
    Public Sub Ruota(ByVal teta As Double, ByVal x0 As Double, ByVal y0 As Double) Implements IG2dLinea.Ruota
        'Sposta il centro e gli estremi
        Dim t As New G2dTrasf(teta, x0, y0)

        ' Rotation is delegated to Trasforma, so centre and ends follow the same rule.
        Me.Trasforma(t)

    End Sub

    ''' <summary>
    ''' Trasforma l'arco.
    ''' </summary>
    ''' <param name="t">Trasformazione da eseguire.</param>
    Public Sub Trasforma(ByVal t As G2dTrasf) Implements IG2dLinea.Trasforma
        ' Each stored point is mapped on its own. Radius and extent are later measured from the
        ' mapped points.
        m_c = t.Trasforma(m_c)
        m_pi = t.Trasforma(m_pi)
        m_pf = t.Trasforma(m_pf)

    End Sub

    ''' <summary>
    ''' Limitato, definito
    ''' </summary>
    Public ReadOnly Property Limitato() As Boolean Implements IG2dLinea.Limitato
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Coordinata limite per l'arco definito
    ''' </summary>
    ''' <returns>Il rettangolo contenente l'arco</returns>
    ''' <remarks>
    ''' Il rettangolo contenente l'arco è dato dagli estremi dell'arco, dilatato
    ''' fino al cerchio di riferimento nelle direzioni degli assi attraversate
    ''' dall'arco.
    ''' </remarks>
    Public Function Limiti() As G2dRett Implements IG2dLinea.Limiti
        'In coordinate assolute.
        'Il rettangolo limite dell'arco è dato dal minimo/massimo
        'dello stesso dilatato dal cerchio di riferimento.

        'Il raggio
        Dim r As Double
        r = Me.Raggio()
        'Se r è già 0 non proseguo
        If r < Double.Epsilon Then Return New G2dRett(m_c, m_c)

        'Angolo dell'arco 
        Dim teta As Double
        ' As in Estensione, coincident ends count as a full turn.
        teta = Me.Estensione

        'Punto iniziale e finale
        Dim pi As G2dVettore
        Dim ti, tf As Double
        pi = New G2dVettore(m_c, m_pi)

        'Angolazione dei vettori di punto iniziale e finale
        'rispetto all'asse x
        ti = pi.Angolo
        ' tf can exceed 2π. This is why each axis extreme below is also tested one full turn later
        ' (2π, 5π/2, 3π, 7π/2).
        tf = ti + teta

        '----------
        'Il punto minimo e massimo devono essere calcolati
        'tenendo conto del verso
        Dim minx, miny, maxx, maxy As Double
        '
        'Maxx
        '
        If ti = 0 Or tf >= 6.283185307179586 Then
            ' The circle reaches its largest x at angle 0 (or 2π). Otherwise the largest x is at
            ' one of the ends.
            maxx = m_c.x + r
        Else
            maxx = Math.Max(m_pi.x, m_pf.x)
        End If
        '
        'Maxy
        '
        If (ti < 1.5707963267948966 And tf > 1.5707963267948966) Or _
            (ti > 1.5707963267948966 And tf >= 7.853981633974483) Then
            maxy = m_c.y + r
        Else
            maxy = Math.Max(m_pi.y, m_pf.y)
        End If
        '
        'Minx
        '
        If (ti < 3.141592653589793 And tf > 3.141592653589793) Or _
            (ti > 3.141592653589793 And tf >= 9.42477796076938) Then
            minx = m_c.x - r
        Else
            minx = Math.Min(m_pi.x, m_pf.x)
        End If
        '
        'Miny
        '
        If (ti < 4.71238898038469 And tf > 4.71238898038469) Or _
            (ti > 4.71238898038469 And tf >= 10.995574287564276) Then
            miny = m_c.y - r
        Else
            miny = Math.Min(m_pi.y, m_pf.y)
        End If

        Limiti = New G2dRett(minx, miny, maxx, maxy)


    End Function

    ''' <summary>
    ''' Lunghezza dell'arco.
    ''' </summary>
    ''' <returns>La lunghezza dell'arco.</returns>
    Public Function Lunghezza() As Double
        ' Carries the sign of Estensione. For a degenerate arc it is 2πr.
        Return Me.Estensione * Me.Raggio
    End Function

    ''' <summary>
    ''' Punto sull'arco ad una certa percentuale.
    ''' </summary>
    ''' <param name="t">Parametro attraverso cui si definisce la posizione
    ''' del punto sull'arco: per 0 si trova in quello iniziale, per 1 nel finale.
    ''' Per t minore di 0 o maggiore di 1 il punto viene calcolato in 
    ''' modo proporzionale, utilizzando anche il verso dell'arco.
    ''' </param>
    ''' <returns>Il punto individuato.</returns>
    ''' <remarks>
    ''' Il punto e' costruito a distanza relativa, misurata sull'estensione
    ''' angolare, a partire dal punto iniziale.
    ''' </remarks>
    Public Function Punto(ByVal t As Double) As G2dPunto Implements IG2dLinea.Punto
        'definito dal punto iniziale, angolo e t.
        Dim an As Double
        an = Me.Estensione
        ' The parameter scales the signed extent. For example t = 2 walks the extent twice from
        ' the start, and negative t walks backwards.
        Punto = G2d.PuntoSuArco(m_c, m_pi, an, t)

    End Function

    '---------------------
    'Adattatore e IG2dLinea
    '---------------------
    Private ReadOnly Property PcNum() As Integer Implements IG2dLinea.PcNum
        Get
            ' Start, middle and end are the points exposed through Item.
            Return 3

        End Get
    End Property

    Private Property DefItem(ByVal i As Integer) As G2dPunto Implements IG2dLinea.PcVal
        Get
            ' Index 1 is computed, not stored. Indices outside 0..2 throw.
            Select Case i
                Case 0
                    Return Me.PuntoIniziale
                Case 1
                    Return Me.PuntoMedio
                Case 2
                    Return Me.PuntoFinale
                Case Else
                    Throw New ErrIndiceInadattoException(i)

            End Select
        End Get
        Set(ByVal value As G2dPunto)
            ' Every setter rebuilds the arc through three points, so setting one index can move
            ' the centre and swap the ends.
            Select Case i
                Case 0
                    Me.PuntoIniziale = value
                Case 1
                    Me.PuntoMedio = value
                Case 2
                    Me.PuntoFinale = value
                Case Else
                    Throw New ErrIndiceInadattoException(i)

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Distanza tra un punto e l'arco
    ''' </summary>
    ''' <param name="p">punto dato.</param>
    ''' <returns>Distanza</returns>
    Public Function Distanza(ByVal p As G2dPunto) As Double _
        Implements IG2dLinea.Distanza
        ' Measured against the arc bounded by its ends, not the full circle.
        Return G2d.DistanzaPuntoArco(p, m_c, m_pi, m_pf)

    End Function

    ''' <summary>
    ''' Punto proiezione ortogonale sull'arco se appartiene a
    ''' quella perpendicolare, altrimenti il più vicino agli estremi.
    ''' </summary>
    ''' <param name="p">Il punto dato</param>
    ''' <param name="ppr">Punto proiettato</param>
    ''' <returns>Valore di verita', a seconda del successo</returns>
    Public Function Proietta(ByVal p As G2dPunto, _
                             ByRef ppr As G2dPunto) As Boolean _
        Implements IG2dLinea.Proietta

        Return G2d.ProiettaPuntoSuArco(m_c, _
                                       m_pi, m_pf, _
                                       p, ppr)

    End Function


    ''' <summary>
    ''' Interseca l'arco ed un segmento (non estende l'arco).
    ''' </summary>
    ''' <param name="p0s">Punto iniziale del segmento</param>
    ''' <param name="p1s">Punto finale del segmento</param>
    ''' <returns>Valore di verita' a seconda del successo
    ''' </returns>
    Public Function Interseca(ByVal p0s As G2dPunto, ByVal p1s As G2dPunto) As Boolean _
            Implements IG2dLinea.Interseca
        Dim p1, p2 As G2dPunto
        ' The intersection points are computed and discarded. Only a positive count matters.
        If G2d.IntersecaSegmentoArco(p0s, p1s, _
                               m_c, m_pi, m_pf, _
                               p1, p2) > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Interseca l'arco ed il segmento (non estende l'arco)
    ''' </summary>
    ''' <param name="p0s">Punto iniziale del segmento</param>
    ''' <param name="p1s">Punto finale del segmento</param>
    ''' <param name="ip">Punti di intersezione</param>
    ''' <returns>numero di punti di intersezione</returns>
    Public Function Interseca(ByVal p0s As G2dPunto, _
                              ByVal p1s As G2dPunto, _
                              ByVal ip As G2dInsPunti) As Integer _
                     Implements IG2dLinea.Interseca


        Dim p1, p2 As G2dPunto
        'Determina
        Interseca = G2d.IntersecaSegmentoArco(p0s, p1s, _
                                       m_c, m_pi, m_pf, _
                                       p1, p2)

        'Aggiunge alla lista
        Select Case Interseca
            ' Only counts of 1 or 2 touch ip, so ip may be Nothing when no intersection is found.
            ' Any other count is returned as is.
            Case 1
                ip.Aggiungi(p1)
            Case 2
                ip.Aggiungi(p1)
                ip.Aggiungi(p2)
        End Select
    End Function

    ''' <summary>
    ''' Interseca l'arco ed una retta o raggio.
    ''' </summary>
    ''' <param name="pr">Origine della retta o raggio</param>
    ''' <param name="vr">Direzione della retta o raggio</param>
    ''' <param name="rag">Se vero considera solo la parte positiva di retta</param>
    ''' <returns>Valore di verita', a seconda del successo</returns>
    Public Function Interseca(ByVal pr As G2dPunto, _
                              ByVal vr As G2dVettore, _
                              Optional ByVal rag As Boolean = False) _
                                As Boolean Implements IG2dLinea.Interseca

        Dim p1, p2 As G2dPunto

        ' With rag True only the half-line in the direction of vr counts.
        If rag Then
            'Solo raggio
            If G2d.IntersecaRaggioArco(pr, vr, _
                            m_c, m_pi, m_pf, _
                            p1, p2) > 0 Then

                Return True
            Else
                Return False
            End If

        Else
            If G2d.IntersecaRettaArco(pr, vr, _
                            m_c, m_pi, m_pf, _
                            p1, p2) > 0 Then

                Return True
            Else
                Return False
            End If

        End If


    End Function

    ''' <summary>
    ''' Interseca arco e retta o raggio
    ''' </summary>
    ''' <param name="pr">Origine della retta o raggio</param>
    ''' <param name="vr">Direzione della retta o raggio</param>
    ''' <param name="ip">punti di intersezione</param>
    ''' <param name="rag">Se vero considera solo la parte positiva di retta</param>
    ''' <returns>Numero di punti di intersezione</returns>
    Public Function Interseca(ByVal pr As G2dPunto, _
                              ByVal vr As G2dVettore, _
                              ByVal ip As G2dInsPunti, _
                              Optional ByVal rag As Boolean = False) As Integer _
                                Implements IG2dLinea.Interseca

        Dim p1, p2 As G2dPunto
        If rag Then
            'Solo raggio
            Interseca = G2d.IntersecaRaggioArco(pr, vr, _
                                       m_c, m_pi, m_pf, _
                                       p1, p2)

        Else

            Interseca = G2d.IntersecaRettaArco(pr, vr, _
                                   m_c, m_pi, m_pf, _
                                   p1, p2)

        End If

        ' As in the segment overload, ip is touched only for 1 or 2 points, and other counts pass
        ' through unchanged.
        Select Case Interseca
            Case 1
                ip.Aggiungi(p1)
            Case 2
                ip.Aggiungi(p1)
                ip.Aggiungi(p2)
        End Select

    End Function


    ''' <summary>
    ''' Interseca due archi
    ''' </summary>
    ''' <param name="c">Centro</param>
    ''' <param name="p0">Punto iniziale</param>
    ''' <param name="p1">Punto finale</param>
    ''' <returns>Valore di verita', a seconda del successo</returns>
    Public Function Interseca(ByVal c As G2dPunto, _
                              ByVal p0 As G2dPunto, _
                              ByVal p1 As G2dPunto) As Boolean _
                                Implements IG2dLinea.Interseca

        Dim x0, x1 As G2dPunto
        Dim n As Int32
        'Interseca questa linea con quella definita dai parametri di input
        n = G2d.IntersecaArchi(c, p0, p1, _
                               Me.m_c, Me.m_pi, Me.m_pf, _
                               x0, x1)

        ' Counts other than 1 or 2 are reported as no intersection.
        If n = 1 Or n = 2 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Interseca due archi
    ''' </summary>
    ''' <param name="c">Centro</param>
    ''' <param name="p0">Punto iniziale dell' arco di intersezione</param>
    ''' <param name="p1">Punto finale dell' arco di intersezione</param>
    ''' <param name="ip">Punti di intersezione</param>
    ''' <returns>Numero di punti di intersezione internamente agli archi</returns>
    Public Function Interseca(ByVal c As G2dPunto, _
                              ByVal p0 As G2dPunto, _
                              ByVal p1 As G2dPunto, _
                              ByVal ip As G2dInsPunti) As Integer _
                                Implements IG2dLinea.Interseca

        Dim x0, x1 As G2dPunto
        Dim n As Int32
        'Interseca questa linea con quella definita dai parametri di input
        n = G2d.IntersecaArchi(c, p0, p1, _
                               Me.m_c, Me.m_pi, Me.m_pf, _
                               x0, x1)

        ' Any count other than 1 or 2 is returned as 0, and nothing is added to ip.
        Select Case n
            Case 1
                ip.Aggiungi(x0)
            Case 2
                ip.Aggiungi(x0)
                ip.Aggiungi(x1)
            Case Else
                n = 0
        End Select

        Return n


    End Function


    ''' <summary>
    ''' Interseca arco e lin
    ''' </summary>
    ''' <param name="lin">La linea interrogata per determinare la
    ''' presenza o meno di intersezione con l'arco.</param>
    ''' <returns>Valore di verita', a seconda del successo</returns>
    ''' <remarks>
    ''' Parametri che definiscono l'arco da intersecare:
    ''' c: centro di un arco di circonferenza
    ''' p0: estremo iniziale dell'arco
    ''' p1: estremo finale dell'arco
    ''' </remarks>
    Public Function Interseca(ByVal lin As IG2dLinea) As Boolean _
        Implements IG2dLinea.Interseca

        'Interseca questa linea con quella definita dai parametri di input
        Return lin.Interseca(m_c, m_pi, m_pf)

    End Function

    ''' <summary>
    ''' Interseca arco e linea
    ''' </summary>
    ''' <param name="lin">La linea da intersecare con questo arco.</param>
    ''' <param name="ip">Il vettore dei punti generati; dovra' essere inizializzato cosi' 
    ''' da accettare nuovi punti.</param>
    ''' <returns>Il numero dei punti generati.</returns>
    Public Function Interseca(ByVal lin As IG2dLinea, _
                              ByVal ip As G2dInsPunti) As Integer _
                                Implements IG2dLinea.Interseca

        'Interseca questa linea con quella definita dai parametri di input
        Return lin.Interseca(m_c, m_pi, m_pf, ip)

    End Function

    '-------------
    'Utenti
    '-------------

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
    Public Function Clone() As G2dArco
        Clone = CType(MyBase.MemberwiseClone(), G2dArco)
    End Function

    '---------------
    'Equality
    '---------------

    ''' <summary>
    ''' Definisce un'uguaglianza dimensionale.
    ''' </summary>
    ''' <param name="obj">L'oggetto da confrontare.</param>
    ''' <returns>La condizione di uguaglianza.</returns>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False

        If Not TypeOf (obj) Is G2dArco Then Return False

        Dim o As G2dArco
        o = CType(obj, G2dArco)

        ' Compares stored points exactly, not the traced curve. The same curve stored with swapped
        ' ends compares unequal.
        If m_c.Equals(o.m_c) = False Then Return False
        If m_pi.Equals(o.m_pi) = False Then Return False
        If m_pf.Equals(o.m_pf) = False Then Return False


        Return True

    End Function


    ''' <summary>
    ''' Uguaglianza dimensionale.
    ''' </summary>
    ''' <param name="a">Arco da confrontare.</param>
    ''' <param name="b">Arco da confrontare.</param>
    ''' <returns>true se i due archi sono uguali.</returns>
    Public Shared Operator =(ByVal a As G2dArco, ByVal b As G2dArco) As Boolean
        ' A Nothing left operand returns before Equals is reached, so it never throws here.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    ''' <summary>
    ''' Diversita' dimensionale.
    ''' </summary>
    ''' <param name="a">Arco da confrontare.</param>
    ''' <param name="b">Arco da confrontare.</param>
    ''' <returns>false se i due archi sono uguali.</returns>
    Public Shared Operator <>(ByVal a As G2dArco, ByVal b As G2dArco) As Boolean
        Return Not a = b
    End Operator

    '---------------
    ' XML
    '---------------

    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, _
                             ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

        ' Elemento
        wrt.WriteStartElement("G2dArco", ns_uri)

        ' Forzo il numerico in modo da non essere influenzato dalle impostazioni locali
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        ' Scrivo i componenti.
        m_c.ConvertiInXml(wrt, ns_uri)
        ' The children are written in the fixed order centre, start, end. ConvertiDaXml reads them
        ' back by position, not by name.
        m_pi.ConvertiInXml(wrt, ns_uri)
        m_pf.ConvertiInXml(wrt, ns_uri)

        ' Elemento
        wrt.WriteEndElement()

    End Sub


    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, _
                             ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

        Dim lvl As Integer

        ' Controlla che questo elemento sia competenza di questa classe.
        If rdr.NodeType <> XmlNodeType.Element OrElse _
           rdr.LocalName <> "G2dArco" Then

            ' Reading must start on this class's own element. Any other node is rejected.
            Throw New ErrXmlConvNomeElementoException("G2dArco", _
                                                      rdr.LocalName)
        End If

        ' Verifica la versione
        If Not rdr.MoveToFirstAttribute OrElse _
           rdr.LocalName <> "versione" Then

            Throw New ErrXmlConvAttributoMancanteException("G2dArco", _
                                                           "versione")

        ElseIf rdr.Value <> "1.0" Then

            Throw New ErrXmlConvVersioneException("G2dArco", _
                                                  rdr.Value)

        End If

        ' The version must be the first attribute. Afterwards the reader returns to the element so
        ' that depth is measured from it.
        rdr.MoveToElement()

        ' Ora inizia a leggere gli elementi.

        lvl = rdr.Depth
        rdr.Read()
        ' An element with no children leaves all three points unchanged.
        If rdr.Depth <= lvl Then Exit Sub

        ' Legge i sotto elementi: centro, punto iniziale e punto finale.
        Do While Not (rdr.NodeType = XmlNodeType.Element)
            ' Text, whitespace and comments are skipped until the next child element. If the
            ' parent closes first, the remaining points keep their old values.
            rdr.Read()
            If rdr.Depth <= lvl Then Exit Sub
        Loop

        ' Each child is read into the existing point field, in the same order as written.
        m_c.ConvertiDaXml(rdr, ns_uri)

        Do While Not (rdr.NodeType = XmlNodeType.Element)
            rdr.Read()
            If rdr.Depth <= lvl Then Exit Sub
        Loop

        m_pi.ConvertiDaXml(rdr, ns_uri)

        Do While Not (rdr.NodeType = XmlNodeType.Element)
            rdr.Read()
            If rdr.Depth <= lvl Then Exit Sub
        Loop

        m_pf.ConvertiDaXml(rdr, ns_uri)

        ' Esce dall'elemento nel caso in cui il reader
        ' sia stato spostato (in caso di errori di schema).
        Call XmlConv.XmlEsciDaElemento(rdr, lvl)

    End Sub

    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

        If String.IsNullOrEmpty(ns_prefix) Then
            ' Without a prefix the bare element name is used, with no colon.
            Return "G2dArco"
        Else
            Return ns_prefix & ":" & "G2dArco"
        End If

    End Function

End Class
