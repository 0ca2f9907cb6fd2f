Option Strict On
Option Explicit On 

Imports System.Xml

''' <summary>
''' Trasformazione (omogenea) affine piana
''' </summary>
<Serializable()> _
Public NotInheritable Class G2dTrasf
    Implements ICloneable, IXmlConvertibile


#Region "Variabili private"
    ''' <summary>Matrice trasformazione affine piana</summary>
    Private m_a(2, 2) As Double
#End Region

#Region "Costruttori"
    ''' <summary>Costruttore senza parametri. Inizializza alla trasformazione identica.</summary>
    Public Sub New()
        ImpIdentita()
    End Sub
    ''' <summary>Costruttore con dati.
    ''' Trasformazione di rotazione.
    ''' </summary>
    ''' <param name="teta">Angolo di rotazione</param>
    Public Sub New(ByVal teta As Double)
        ImpRuota(teta)
    End Sub
    ''' <summary>Costruttore con dati.
    ''' Trasformazione di traslazione.
    ''' </summary>
    ''' <param name="dx">x della traslazione</param>
    ''' <param name="dy">y della traslazione</param>
    Public Sub New(ByVal dx As Double, ByVal dy As Double)
        ImpTrasla(dx, dy)
    End Sub
    ''' <summary>Costruttore.
    ''' Trasformazione di rotazione che ha punto fisso in (x0,y0).</summary>
    ''' <param name="teta">Angolo di rotazione</param>
    ''' <param name="x0">Coordinata X punto da tenere fisso</param>
    ''' <param name="y0">Coordinata Y punto da tenere fisso</param>
    Public Sub New(ByVal teta As Double, ByVal x0 As Double, ByVal y0 As Double)
        ImpRuota(teta, x0, y0)
    End Sub
#End Region

#Region "Incapsulamenti"
    ''' <summary>Elementi della matrice della trasformazione</summary>
    ''' <param name="i">Indice di riga</param>
    ''' <param name="j">Indice di colonna</param>
    ''' <value>Elemento della matrice</value>
    ''' <returns>Elemento della matrice</returns>
    Default Public Property Mat(ByVal i As Integer, ByVal j As Integer) As Double
        Get
            ' i and j must lie in 0..2; other values throw IndexOutOfRangeException.
            Return m_a(i, j)
        End Get
        Set(ByVal Value As Double)
            m_a(i, j) = Value
        End Set
    End Property
    ''' <summary>Traslazione lungo X</summary>
    Public ReadOnly Property MatTraslazioneX() As Double
        Get
            Return m_a(0, 2)
        End Get
    End Property
    ''' <summary>Traslazione lungo Y</summary>
    Public ReadOnly Property MatTraslazioneY() As Double
        Get
            Return m_a(1, 2)
        End Get
    End Property
    ''' <summary>Fattore di scala lungo X</summary>
    Public ReadOnly Property MatScalaX() As Double
        Get
            ' This matches the x scale only when there is no rotation or shear; otherwise it is
            ' just element (0,0).
            Return m_a(0, 0)
        End Get
    End Property
    ''' <summary>Fattore di scala lungo Y</summary>
    Public ReadOnly Property MatScalaY() As Double
        Get
            Return m_a(1, 1)
        End Get
    End Property
    ''' <summary>Fattore di scala mediato fra quelli in X ed Y</summary>
    Public ReadOnly Property MatScalaMediata() As Double
        Get
            ' Only the diagonal is read. Example: scale 2 in x and 3 in y gives 2.5. Off-diagonal
            ' terms from rotation or shear do not contribute.
            Return 0.5 * (Math.Abs(m_a(0, 0)) + Math.Abs(m_a(1, 1)))
        End Get
    End Property

    ''' <summary>Copia la matrice della trasformazione in una donata</summary>
    ''' <param name="ac">Matrice destinazione</param>
    Public Sub CopiaMat(ByVal ac(,) As Double)
        ' ac must be at least 3x3, since all nine elements are written.
        Copia(ac, m_a)
    End Sub
#End Region

#Region "Metodi che applicano la trasformazione ad entità geometriche"
    ''' <summary>Applica la trasformazione ad un numero, ad esempio una dimensione</summary>
    ''' <param name="d">Dimensione cui applicare la trasformazione</param>
    ''' <returns>Dimensione trasformata (non uniforme)</returns>
    ''' <remarks>Il risultato può non essere uniforme se sono presenti trasformazioni anisotrope</remarks>
    Public Function Trasforma(ByVal d As Double) As Double
        Dim s As Double
        ' Average length of the transformed axes, so a rotation keeps the length.
        s = 0.5 * (Math.Sqrt(m_a(0, 0) * m_a(0, 0) + m_a(1, 0) * m_a(1, 0)) + Math.Sqrt(m_a(0, 1) * m_a(0, 1) + m_a(1, 1) * m_a(1, 1)))
        ' Example: with scales 2 and 3, a length of 4 becomes 10.
        Return d * s
    End Function
    ''' <summary>Applica la trasformazione ad un punto</summary>
    ''' <param name="p">Punto cui applicare la trasformazione</param>
    ''' <returns>Punto trasformato</returns>
    Public Function Trasforma(ByVal p As G2dPunto) As G2dPunto
        ' The bottom row of the matrix is never read here, so there is no homogeneous division.
        ' Changing row 2 through Mat alters Equals and composition but not the mapped points.
        Return New G2dPunto(p.x * m_a(0, 0) + p.y * m_a(0, 1) + m_a(0, 2), _
                            p.x * m_a(1, 0) + p.y * m_a(1, 1) + m_a(1, 2))
    End Function
    ''' <summary>Applica la trasformazione ad un vettore</summary>
    ''' <param name="v">Vettore cui applicare la trasformazione</param>
    ''' <returns>Vettore trasformato (NON normalizzato)</returns>
    Public Function Trasforma(ByVal v As G2dVettore) As G2dVettore
        ' Vectors ignore the translation column, so a pure translation leaves a vector unchanged.
        Return New G2dVettore(v.u * m_a(0, 0) + v.v * m_a(0, 1), _
                              v.u * m_a(1, 0) + v.v * m_a(1, 1))
    End Function
#End Region

#Region "Metodi di impostazione della trasformazione"
    ''' <summary>Imposta la trasformazione identità</summary>
    Public Sub ImpIdentita()
        Dim i As Integer
        For i = 0 To 2
            Dim j As Integer
            For j = 0 To 2
                m_a(i, j) = 0
            Next j
            ' Each row is cleared before its diagonal is set, so it ends as a row of the identity.
            m_a(i, i) = 1.0
        Next i
    End Sub
    ''' <summary>Imposta la trasformazione traslazione pura</summary>
    ''' <param name="dx">x della traslazione</param>
    ''' <param name="dy">y della traslazione</param>
    Public Sub ImpTrasla(ByVal dx As Double, ByVal dy As Double)
        m_a(0, 0) = 1.0 : m_a(0, 1) = 0.0 : m_a(0, 2) = dx
        m_a(1, 0) = 0.0 : m_a(1, 1) = 1.0 : m_a(1, 2) = dy
        m_a(2, 0) = 0.0 : m_a(2, 1) = 0.0 : m_a(2, 2) = 1.0
    End Sub
    ''' <summary>Imposta la trasformazione rotazione pura</summary>
    ''' <param name="teta">Angolo della rotazione</param>
    Public Sub ImpRuota(ByVal teta As Double)
        Dim ct As Double, st As Double
        ' Math.Cos and Math.Sin take radians, so teta is in radians.
        ct = Math.Cos(teta) : st = Math.Sin(teta)
        m_a(0, 0) = ct : m_a(0, 1) = -st : m_a(0, 2) = 0.0
        m_a(1, 0) = st : m_a(1, 1) = ct : m_a(1, 2) = 0.0
        m_a(2, 0) = 0.0 : m_a(2, 1) = 0.0 : m_a(2, 2) = 1.0
    End Sub
    ''' <summary>Imposta la trasformazione rotazione pura con punto fisso.</summary>
    ''' <param name="teta">Angolo della rotazione</param>
    ''' <param name="x0">Coordinata X punto da tenere fisso</param>
    ''' <param name="y0">Coordinata Y punto da tenere fisso</param>
    Public Sub ImpRuota(ByVal teta As Double, ByVal x0 As Double, ByVal y0 As Double)
        Dim ct As Double, st As Double, a As Double
        ct = Math.Cos(teta) : st = Math.Sin(teta) : a = 1 - ct
        ' The translation is p0 minus the rotated p0, which keeps (x0,y0) fixed. Example: 90
        ' degrees about (1,0) gives translation (1,-1). The point (1,0) then maps to (0 - 0 + 1, 1
        ' + 0 - 1) = (1,0).
        m_a(0, 0) = ct : m_a(0, 1) = -st : m_a(0, 2) = x0 * a + y0 * st
        m_a(1, 0) = st : m_a(1, 1) = ct : m_a(1, 2) = y0 * a - x0 * st
        m_a(2, 0) = 0.0 : m_a(2, 1) = 0.0 : m_a(2, 2) = 1.0
    End Sub
    ''' <summary>Imposta la trasformazione di scala pura</summary>
    ''' <param name="sx">Scala in X</param>
    ''' <param name="sy">Scala in Y</param>
    Public Sub ImpScala(ByVal sx As Double, ByVal sy As Double)
        m_a(0, 0) = sx : m_a(0, 1) = 0.0 : m_a(0, 2) = 0.0
        m_a(1, 0) = 0.0 : m_a(1, 1) = sy : m_a(1, 2) = 0.0
        m_a(2, 0) = 0.0 : m_a(2, 1) = 0.0 : m_a(2, 2) = 1.0
    End Sub
    ''' <summary>Imposta la trasformazione di scala pura.
    ''' Il punto (x0,y0) rimane fisso</summary>
    ''' <param name="sx">Scala in X</param>
    ''' <param name="sy">Scala in Y</param>
    ''' <param name="x0">Coordinata X punto da tenere fisso</param>
    ''' <param name="y0">Coordinata Y punto da tenere fisso</param>
    Public Sub ImpScala(ByVal sx As Double, ByVal sy As Double, ByVal x0 As Double, ByVal y0 As Double)
        ' The term x0*(1-sx) keeps (x0,y0) fixed. Example: sx=2 and x0=3 give -3, and 3*2 - 3 = 3.
        m_a(0, 0) = sx : m_a(0, 1) = 0.0 : m_a(0, 2) = x0 * (1 - sx)
        m_a(1, 0) = 0.0 : m_a(1, 1) = sy : m_a(1, 2) = y0 * (1 - sy)
        m_a(2, 0) = 0.0 : m_a(2, 1) = 0.0 : m_a(2, 2) = 1.0
    End Sub
    ''' <summary>Imposta la trasformazione di taglio puro</summary>
    ''' <param name="tx">Rapporto taglio</param>
    ''' <param name="ty">Rapporto taglio</param>
    Public Sub ImpDefTaglio(ByVal tx As Double, ByVal ty As Double)
        m_a(0, 0) = 1.0 : m_a(0, 1) = tx : m_a(0, 2) = 0.0
        m_a(1, 0) = ty : m_a(1, 1) = 1.0 : m_a(1, 2) = 0.0
        m_a(2, 0) = 0.0 : m_a(2, 1) = 0.0 : m_a(2, 2) = 1.0
    End Sub
    ''' <summary>Imposta la trasformazione simmetria rispetto l'asse x</summary>
    ''' <remarks>La trasformazione agisce cambiando segno agli y dei punti</remarks>
    Public Sub ImpRiflettiX()
        m_a(0, 0) = 1.0 : m_a(0, 1) = 0.0 : m_a(0, 2) = 0.0
        m_a(1, 0) = 0.0 : m_a(1, 1) = -1.0 : m_a(1, 2) = 0.0
        m_a(2, 0) = 0.0 : m_a(2, 1) = 0.0 : m_a(2, 2) = 1.0
    End Sub
    ''' <summary>Imposta la trasformazione simmetria rispetto l'asse y</summary>
    ''' <remarks>La trasformazione agisce cambiando segno agli x dei punti</remarks>
    Public Sub ImpRiflettiY()
        m_a(0, 0) = -1.0 : m_a(0, 1) = 0.0 : m_a(0, 2) = 0.0
        m_a(1, 0) = 0.0 : m_a(1, 1) = 1.0 : m_a(1, 2) = 0.0
        m_a(2, 0) = 0.0 : m_a(2, 1) = 0.0 : m_a(2, 2) = 1.0
    End Sub
    ''' <summary>Imposta la trasformazione simmetria rispetto una retta per l'origine</summary>
    ''' <param name="u">Coordinata x del vettore direzione della retta</param>
    ''' <param name="v">Coordinata y del vettore direzione della retta</param>
    Public Sub ImpRifletti(ByVal u As Double, ByVal v As Double)
        Dim uv As Double
        uv = u * u + v * v
        ' A zero or vanishingly short direction defines no line, so the identity is used instead.
        If uv < Double.Epsilon Then
            ImpIdentita()
            Return
        End If
        ' Dividing by uv means the direction need not have unit length. Example: u=1 and v=1 give
        ' uv=2 and the matrix [[0,1],[1,0]], which swaps x and y.
        m_a(0, 0) = (u * u - v * v) / uv : m_a(0, 1) = 2 * u * v / uv : m_a(0, 2) = 0.0
        m_a(1, 0) = 2 * u * v / uv : m_a(1, 1) = (v * v - u * u) / uv : m_a(1, 2) = 0.0
        m_a(2, 0) = 0.0 : m_a(2, 1) = 0.0 : m_a(2, 2) = 1.0
    End Sub
    ''' <summary>Imposta la trasformazione che porta un rettangolo (di bounding box r0min,r0max) 
    ''' in un altro rettangolo (di bounding box r1min,r1max)</summary>
    ''' <param name="r0min">Angolo inferiore sinistro del rettangolo sorgente</param>
    ''' <param name="r0max">Angolo superiore destro del rettangolo sorgente</param>
    ''' <param name="r1min">Angolo inferiore sinistro del rettangolo destinazione</param>
    ''' <param name="r1max">Angolo superiore destro del rettangolo destinazione</param>
    Public Sub ImpRettangoli(ByVal r0min As G2dPunto, ByVal r0max As G2dPunto, _
                             ByVal r1min As G2dPunto, ByVal r1max As G2dPunto)
        Dim dx1 As Double, dy1 As Double, dx0 As Double, dy0 As Double, smin As Double
        dx1 = r1max.x - r1min.x : dy1 = r1max.y - r1min.y
        ' A zero extent on the r1 box is replaced by 1 so the division below cannot fail.
        If dy1 = 0.0 Then dy1 = 1.0
        If dx1 = 0.0 Then dx1 = 1.0
        dx0 = r0max.x - r0min.x : dy0 = r0max.y - r0min.y
        ' The ratio is the r0 extent over the r1 extent, which is why the mapping runs from the r1
        ' box to the r0 box.
        m_a(0, 0) = dx0 / dx1 : m_a(1, 1) = dy0 / dy1
        smin = Math.Min(Math.Abs(m_a(0, 0)), Math.Abs(m_a(1, 1)))
        ' Each axis keeps the sign of its own ratio, so a box given with max below min stays
        ' mirrored. A zero ratio falls to the else branch and gets -smin.
        If m_a(0, 0) > 0 Then
            m_a(0, 0) = smin
        Else
            m_a(0, 0) = -smin
        End If
        If m_a(1, 1) > 0 Then
            m_a(1, 1) = smin
        Else
            m_a(1, 1) = -smin
        End If
        m_a(0, 1) = 0.0 : m_a(1, 0) = 0.0
        ' Points of the r1 box are carried into the r0 box with one uniform scale, the smaller of
        ' the two axis ratios, and centred on the axis with room to spare. Example: r0
        ' (0,0)-(10,20) and r1 (0,0)-(5,5) give ratios 2 and 4, so the scale is 2 and the
        ' translation is (0,5). The r1 box then lands on (0,5)-(10,15).
        m_a(0, 2) = r0min.x - r1min.x * m_a(0, 0) + 0.5 * (dx0 - dx1 * m_a(0, 0))
        m_a(1, 2) = r0min.y - r1min.y * m_a(1, 1) + 0.5 * (dy0 - dy1 * m_a(1, 1))
        m_a(2, 0) = 0.0 : m_a(2, 1) = 0.0 : m_a(2, 2) = 1.0
    End Sub
    ''' <summary>Imposta la trasformazione (anisotropica) che porta un rettangolo (di bounding 
    ''' box r0min,r0max) in un altro rettangolo (di bounding box r1min,r1max)</summary>
    ''' <param name="r0min">Angolo inferiore sinistro del rettangolo sorgente</param>
    ''' <param name="r0max">Angolo superiore destro del rettangolo sorgente</param>
    ''' <param name="r1min">Angolo inferiore sinistro del rettangolo destinazione</param>
    ''' <param name="r1max">Angolo superiore destro del rettangolo destinazione</param>
    Public Sub ImpRettangoliAni(ByVal r0min As G2dPunto, ByVal r0max As G2dPunto, _
                                ByVal r1min As G2dPunto, ByVal r1max As G2dPunto)
        Dim dx1 As Double, dy1 As Double, dx0 As Double, dy0 As Double
        dx1 = r1max.x - r1min.x : dy1 = r1max.y - r1min.y
        If dy1 = 0.0 Then dy1 = 1.0
        If dx1 = 0.0 Then dx1 = 1.0
        dx0 = r0max.x - r0min.x : dy0 = r0max.y - r0min.y
        m_a(0, 0) = dx0 / dx1 : m_a(1, 1) = dy0 / dy1
        m_a(0, 1) = 0.0 : m_a(1, 0) = 0.0
        ' Each axis scales on its own, so with nonzero r1 extents r1min maps to r0min and r1max
        ' maps to r0max. Example: r1 (0,0)-(5,5) into r0 (0,0)-(10,20) gives scales 2 and 4.
        m_a(0, 2) = r0min.x - r1min.x * m_a(0, 0)
        m_a(1, 2) = r0min.y - r1min.y * m_a(1, 1)
        m_a(2, 0) = 0.0 : m_a(2, 1) = 0.0 : m_a(2, 2) = 1.0
    End Sub
    ''' <summary>Imposta la trasformazione che porta un rettangolo (di bounding box r0min,r0max) 
    ''' in un altro rettangolo (di bounding box r1min,r1max). L'allineamento è centrato e il 
    ''' centro dei rettangoli coincide. La distorsione non è ammessa e potro' esserci scalatura
    ''' come specificato dal parametro s nel caso di corretto proporzionamento (riscalatura).</summary>
    ''' <param name="r0min">Angolo inferiore sinistro del rettangolo sorgente</param>
    ''' <param name="r0max">Angolo superiore destro del rettangolo sorgente</param>
    ''' <param name="r1min">Angolo inferiore sinistro del rettangolo destinazione</param>
    ''' <param name="r1max">Angolo superiore destro del rettangolo destinazione</param>
    ''' <param name="s">Fattore di scala primo termine, usato nel caso di corretto 
    ''' proporzionamento (riscalatura)</param>
    Public Sub ImpRettangoliCen(ByVal r0min As G2dPunto, ByVal r0max As G2dPunto, _
                                ByVal r1min As G2dPunto, ByVal r1max As G2dPunto, _
                                ByVal s As Double)
        Dim d0 As Double, d1 As Double
        d0 = r0max.x - r0min.x : d1 = r1max.x - r1min.x
        If d0 <> 0.0 And d1 <> 0.0 Then
            If d0 * d1 < 0 Then
                m_a(0, 0) = -s
            Else
                m_a(0, 0) = s
            End If
        Else
            ' A zero extent on either box leaves no product to take a sign from, so the sum of the
            ' extents decides it. Both extents zero gives +s.
            If d0 + d1 < 0 Then
                m_a(0, 0) = -s
            Else
                m_a(0, 0) = s
            End If
        End If
        d0 = r0max.y - r0min.y : d1 = r1max.y - r1min.y
        If d0 <> 0.0 And d1 <> 0.0 Then
            If d0 * d1 < 0 Then
                m_a(1, 1) = -s
            Else
                m_a(1, 1) = s
            End If
        Else
            If d0 + d1 < 0 Then
                m_a(1, 1) = -s
            Else
                m_a(1, 1) = s
            End If
        End If
        m_a(0, 1) = 0.0 : m_a(1, 0) = 0.0
        ' The translation carries the centre of the r1 box onto the centre of the r0 box. Only the
        ' sign of each diagonal comes from the boxes; its size is always s.
        m_a(0, 2) = 0.5 * (r0max.x + r0min.x - (r1max.x + r1min.x) * m_a(0, 0))
        m_a(1, 2) = 0.5 * (r0max.y + r0min.y - (r1max.y + r1min.y) * m_a(1, 1))
        m_a(2, 0) = 0.0 : m_a(2, 1) = 0.0 : m_a(2, 2) = 1.0
    End Sub

    ''' <summary>Imposta la trasformazione che porta un rettangolo (di bounding box r0min,r0max) in un altro
    ''' rettangolo (di bounding box r1min,r1max). L'allineamento è specificato dai parametri aor e ave.
    ''' La distorsione non è ammessa e potro' esserci scalatura come specificato dal parametro s nel
    ''' caso di corretto proporzionamento (riscalatura).</summary>
    ''' <param name="r0min">Angolo inferiore sinistro del rettangolo sorgente</param>
    ''' <param name="r0max">Angolo superiore destro del rettangolo sorgente</param>
    ''' <param name="r1min">Angolo inferiore sinistro del rettangolo destinazione</param>
    ''' <param name="r1max">Angolo superiore destro del rettangolo destinazione</param>
    ''' <param name="s">Fattore di scala primo termine, usato nel caso di corretto 
    ''' proporzionamento (riscalatura)</param>
    '''<param name="aor">Specifica le modalità di allineamento orizzontale</param>
    '''<param name="ave">Specifica le modalità di allineamento verticale</param>
    Public Sub ImpRettangoliAll(ByVal r0min As G2dPunto, ByVal r0max As G2dPunto, _
                                ByVal r1min As G2dPunto, ByVal r1max As G2dPunto, _
                                ByVal s As Double, ByVal aor As G2d.AllinOriz, _
                                ByVal ave As G2d.AllinVert)
        ' A zero extent makes the product zero, which takes the +s branch.
        If (r0max.x - r0min.x) * (r1max.x - r1min.x) < 0 Then
            m_a(0, 0) = -s
        Else
            m_a(0, 0) = s
        End If
        If (r0max.y - r0min.y) * (r1max.y - r1min.y) < 0 Then
            m_a(1, 1) = -s
        Else
            m_a(1, 1) = s
        End If
        m_a(0, 1) = 0.0 : m_a(1, 0) = 0.0
        Select Case aor
            Case G2d.AllinOriz.Destra
                ' Right alignment carries r1max.x onto r0max.x; left alignment carries r1min.x
                ' onto r0min.x.
                m_a(0, 2) = r0max.x - r1max.x * m_a(0, 0)
            Case G2d.AllinOriz.Sinistra
                m_a(0, 2) = r0min.x - r1min.x * m_a(0, 0)
            ' Case Else also catches any value other than Destra and Sinistra, and that value is
            ' treated as centred.
            Case Else 'G2d.AllinOriz.Centro
                m_a(0, 2) = 0.5 * (r0max.x + r0min.x - _
                                    (r1max.x + r1min.x) * m_a(0, 0))
        End Select
        Select Case ave
            Case G2d.AllinVert.Sopra
                m_a(1, 2) = r0max.y - r1max.y * m_a(1, 1)
            Case G2d.AllinVert.Sotto
                m_a(1, 2) = r0min.y - r1min.y * m_a(1, 1)
            Case Else 'G2d.AllinVert.Centro
                m_a(1, 2) = 0.5 * (r0max.y + r0min.y - _
                                    (r1max.y + r1min.y) * m_a(1, 1))
        End Select
        m_a(2, 0) = 0.0 : m_a(2, 1) = 0.0 : m_a(2, 2) = 1.0
    End Sub
#End Region

#Region "Altri metodi"
    ''' <summary>Compone la trasformazione con un'altra facendo prima fare
    ''' a se stessa e poi all'altra</summary>
    ''' <param name="tr">L'altra trasformazione</param>
    Public Sub ComponiPrima(ByVal tr As G2dTrasf)
        Dim m1(2, 2) As Double, m2(2, 2) As Double
        CopiaMat(m2)
        tr.CopiaMat(m1)
        ' Moltiplica writes the result while it reads the factors, so both factors are copies and
        ' m_a is only the destination. This also lets tr be this same instance. The product is tr
        ' times this, so this transform acts on a point first and tr acts second.
        Moltiplica(m_a, m1, m2)
    End Sub
    ''' <summary>Compone la trasformazione con un'altra facendo prima
    ''' fare quella passata come argomento e poi a se stessa</summary>
    ''' <param name="tr">L'altra trasformazione</param>
    Public Sub ComponiSeconda(ByVal tr As G2dTrasf)
        Dim m1(2, 2) As Double, m2(2, 2) As Double
        CopiaMat(m1)
        tr.CopiaMat(m2)
        ' The product is this times tr, so tr acts on a point first.
        Moltiplica(m_a, m1, m2)
    End Sub
    ''' <summary>Valuta l'inversa della trasformazione</summary>
    ''' <param name="inv">Ritorna la trasformazione inversa</param>
    Public Sub Inversa(ByVal inv As G2dTrasf)
        Dim d As Double, pd As Double
        d = m_a(0, 0) * m_a(1, 1) - m_a(1, 0) * m_a(0, 1)
        ' When the determinant of the 2x2 part is zero, inv is left as it was and no error is
        ' raised. The caller cannot tell this case from a completed call.
        If d = 0.0 Then Return
        pd = 1 / d
        ' inv must be a different instance from this, because later lines read elements of m_a
        ' that would already be overwritten.
        inv.m_a(0, 0) = m_a(1, 1) * pd
        inv.m_a(0, 1) = -m_a(0, 1) * pd
        inv.m_a(1, 0) = -m_a(1, 0) * pd
        inv.m_a(1, 1) = m_a(0, 0) * pd
        inv.m_a(0, 2) = -inv.m_a(0, 0) * m_a(0, 2) - inv.m_a(0, 1) * m_a(1, 2)
        inv.m_a(1, 2) = -inv.m_a(1, 0) * m_a(0, 2) - inv.m_a(1, 1) * m_a(1, 2)
        ' Only the 2x2 part and the translation column are computed; the bottom row is reset to 0
        ' 0 1.
        inv.m_a(2, 0) = 0.0 : inv.m_a(2, 1) = 0.0 : inv.m_a(2, 2) = 1.0
    End Sub

    ''' <summary>Moltiplica due trasformazioni (in matrice)</summary>
    ''' <param name="m1">Moltiplicazione, risultano in matrice</param>
    ''' <param name="a1">Primo fattore in matrice</param>
    ''' <param name="b1">Secondo fattore in matrice</param>
    Private Sub Moltiplica(ByVal m1(,) As Double, _
                           ByVal a1(,) As Double, ByVal b1(,) As Double)
        Dim i As Integer
        For i = 0 To 2
            Dim j As Integer
            For j = 0 To 2
                Dim k As Integer
                ' The destination must not be one of the factors, because each element is cleared
                ' and accumulated while a1 and b1 are still being read.
                m1(i, j) = 0.0
                For k = 0 To 2
                    m1(i, j) = m1(i, j) + a1(i, k) * b1(k, j)
                Next k
            Next j
        Next i
    End Sub
    ''' <summary>Copia una matrice 3x3 in un'altra</summary>
    ''' <param name="a1">Matrice destinazione</param>
    ''' <param name="b1">Matrice sorgente</param>
    Private Sub Copia(ByVal a1(,) As Double, ByVal b1(,) As Double)
        Dim i As Integer
        For i = 0 To 2
            Dim j As Integer
            For j = 0 To 2
                a1(i, j) = b1(i, j)
            Next j
        Next i
    End Sub
#End Region

#Region "Implementazione di ICloneable, Equals(), ==(), !=()"
    ''' <summary>ICloneable.Clone(), clonazione</summary>
    ''' <returns>Il clone</returns>
    Private Function System_ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
    ''' <summary>Clonazione</summary>
    ''' <returns>Il clone</returns>
    Public Function Clone() As G2dTrasf
        ' The new instance starts as the identity, and every element is then overwritten.
        Dim n As New G2dTrasf
        CopiaMat(n.m_a)
        Return n
    End Function
    ''' <summary>Override di Equals().
    ''' Anche == e != vengono modificati di conseguenza:
    ''' i nuovi Equals e == sono in accordo; in qualmunque modo siano 
    ''' valutate le funzioni classe base (Equals e ==) o derivata (solo Equals), 
    ''' viene usata la funzione derivata nella classa più derivata tra le due.</summary>
    ''' <param name="obj">Oggetto da confrontare</param>
    ''' <returns>True se uguali</returns>
    ''' <remarks>Due risultano uguali se hanno gli stessi valori degli elementi delle matrici</remarks>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Se obj è nullo, questo non è uguale ad obj
        If obj Is Nothing Then
            Return False
        End If
        If Not (TypeOf obj Is G2dTrasf) Then
            Return False
        End If
        Dim a As G2dTrasf = CType(obj, G2dTrasf)
        Dim i As Integer
        For i = 0 To 2
            Dim j As Integer
            For j = 0 To 2
                ' The comparison is exact with no tolerance, so matrices that differ only by
                ' rounding are unequal.
                If m_a(i, j) <> a.m_a(i, j) Then
                    Return False
                End If
            Next j
        Next i
        Return True
    End Function
    ''' <summary>Operatore ==</summary>
    ''' <param name="a">Primo addendo</param>
    ''' <param name="b">Secondo addendo</param>
    ''' <returns>True se uguali</returns>
    Public Overloads Shared Operator =(ByVal a As G2dTrasf, ByVal b As G2dTrasf) As Boolean
        ' Eguaglia solo se a non è un riferimento a Nothing
        ' e se a e b hanno gli stessi valori
        If CType(a, Object) Is Nothing Then
            Return False
        Else
            Return (a.Equals(TryCast(b, Object)))
        End If
    End Operator
    ''' <summary>Operatore !=</summary>
    ''' <param name="a">Primo addendo</param>
    ''' <param name="b">Secondo addendo</param>
    ''' <returns>True se diversi</returns>
    Public Overloads Shared Operator <>(ByVal a As G2dTrasf, ByVal b As G2dTrasf) As Boolean
        Return Not (a = b)
    End Operator
#End Region

#Region "Implementazione di IXmlConvertibile"
    ''' <summary>IXmlConvertibile.ConvertiInXml</summary>
    ''' <param name="wrt">Il writer su cui scrivere i tag xml</param>
    ''' <param name="ns_uri">Lo uri del namespace per i tag xml, generalmente fornito dal chiamante,
    ''' stringa vuota se non ce n'è uno specifico</param>
    ''' <remarks>Il prefisso eventualmente da usare con il namespace uri va intropdotto nel chiamante
    ''' prima di far partire la scrittura</remarks>
    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("G2dTrasf", ns_uri)
        ' This attribute is written first because ConvertiDaXml requires versione as the first
        ' attribute.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("a00", ns_uri, Xml.XmlConvert.ToString(m_a(0, 0)))
        wrt.WriteAttributeString("a01", ns_uri, Xml.XmlConvert.ToString(m_a(0, 1)))
        wrt.WriteAttributeString("a02", ns_uri, Xml.XmlConvert.ToString(m_a(0, 2)))
        wrt.WriteAttributeString("a10", ns_uri, Xml.XmlConvert.ToString(m_a(1, 0)))
        wrt.WriteAttributeString("a11", ns_uri, Xml.XmlConvert.ToString(m_a(1, 1)))
        wrt.WriteAttributeString("a12", ns_uri, Xml.XmlConvert.ToString(m_a(1, 2)))
        wrt.WriteAttributeString("a20", ns_uri, Xml.XmlConvert.ToString(m_a(2, 0)))
        wrt.WriteAttributeString("a21", ns_uri, Xml.XmlConvert.ToString(m_a(2, 1)))
        wrt.WriteAttributeString("a22", ns_uri, Xml.XmlConvert.ToString(m_a(2, 2)))
        wrt.WriteEndElement()
    End Sub
    ''' <summary>IXmlConvertibile.ConvertiDaXml</summary>
    ''' <param name="rdr">Il reader da cui leggere</param>
    ''' <param name="ns_uri">Lo uri del namespace per i tag xml da controllare</param>
    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' Controllo che sia posizionato all'inizio dell'elemento corretto
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "G2dTrasf" Then
            Throw New ErrXmlConvNomeElementoException("G2dTrasf", rdr.LocalName)
        End If
        ' Ciclo sugli attributi
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            ' The element is rejected when it has no attributes or when its first attribute is not
            ' versione.
            Throw New ErrXmlConvAttributoMancanteException("G2dTrasf", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("G2dTrasf", rdr.Value)
        End If
        Do
            Select Case rdr.LocalName
                Case "a00"
                    m_a(0, 0) = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a01"
                    m_a(0, 1) = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a02"
                    m_a(0, 2) = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a10"
                    m_a(1, 0) = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a11"
                    m_a(1, 1) = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a12"
                    m_a(1, 2) = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a20"
                    m_a(2, 0) = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a21"
                    m_a(2, 1) = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a22"
                    m_a(2, 2) = Xml.XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop Until Not rdr.MoveToNextAttribute
        ' Skip called from an attribute node moves past the whole owning element.
        rdr.Skip()
    End Sub
    ''' <summary>Nome dell'elemento Xml da usare per la serializzazione</summary>
    ''' <param name="ns_prefix">Namespace prefix</param>
    ''' <returns>Il nome dell'elemento Xml da usare per la serializzazione</returns>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' A null or empty prefix gives the bare element name.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "G2dTrasf"
        Else
            Return ns_prefix & ":G2dTrasf"
        End If
    End Function
#End Region

End Class
