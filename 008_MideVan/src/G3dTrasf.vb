''' <summary>
''' Trasformazione affine a 3 dimensioni con matrice omogenea 4x4
''' </summary>
<Serializable()> Public NotInheritable Class G3dTrasf
    Implements ICloneable
    Implements IXmlConvertibile

    ''' <summary>
    ''' In VB, (3, 3) declares bounds 0..3, so this is a 4x4 matrix. Rows 0-2 hold the 3x3 linear
    ''' part plus the translation in column 3. Row 3 is kept at 0,0,0,1 by every Imp method.
    ''' </summary>
    Private m_a(3, 3) As Double

    ''' <summary>
    ''' Costruttore senza argomenti
    ''' </summary>
    Public Sub New()
        ImpIdentita()
    End Sub

    ''' <summary>
    ''' Costruttore dati gli offset
    ''' </summary>
    Public Sub New(ByVal dx As Double, ByVal dy As Double, ByVal dz As Double)
        ImpTrasla(dx, dy, dz)
    End Sub

    ''' <summary>
    ''' Costruttore con matrice di rotazione
    ''' </summary>
    Public Sub New(ByVal teta As Double, ByVal nu As Double, ByVal nv As Double, ByVal nw As Double, ByVal x0 As Double, ByVal y0 As Double, ByVal z0 As Double)
        ImpRuotaN(teta, nu, nv, nw, x0, y0, z0)
    End Sub

    ''' <summary>
    ''' Valore dell'elemento i,j della matrice
    ''' </summary>
    ''' <value>valore</value>
    Default Public Property Mat(ByVal i As Integer, ByVal j As Integer) As Double
        Get
            ' Indices must be 0..3. Writing through this property can break the 0,0,0,1 last row,
            ' which Trasforma and Inversa never read.
            Return m_a(i, j)
        End Get
        Set(ByVal value As Double)
            m_a(i, j) = value
        End Set
    End Property

    ''' <summary>Matrice di traslazione (coefficiente 3° righe 0,1,2 del vettore (0,1,2,3) sommato ai dati prima della trasformaz.</summary>
    Public ReadOnly Property MatTraslazioneX() As Double
        Get
            ' Column 3 is the offset added after the linear part. For example, ImpTrasla(5,0,0)
            ' gives 5 here.
            Return Me.m_a(0, 3)
        End Get
    End Property
    Public ReadOnly Property MatTraslazioneY() As Double
        Get
            Return Me.m_a(1, 3)
        End Get
    End Property

    Public ReadOnly Property MatTraslazioneZ() As Double
        Get
            Return Me.m_a(2, 3)
        End Get
    End Property
    ''' <summary>Matrice di scala (coeff. diag. princ. 0,1,2)</summary>
    Public ReadOnly Property MatScalaX() As Double
        Get
            ' This is a diagonal entry, not a true scale factor once a rotation is involved. After
            ' ImpRuotaK(π/2) it is 0.
            Return Me.m_a(0, 0)
        End Get
    End Property
    Public ReadOnly Property MatScalaY() As Double
        Get
            Return Me.m_a(1, 1)
        End Get
    End Property
    Public ReadOnly Property MatScalaZ() As Double
        Get
            Return Me.m_a(2, 2)
        End Get
    End Property
    ''' <summary>Valore medio dei coeff. della diagonale principale</summary>
    Public ReadOnly Property MatScalaMediata() As Double
        Get
            ' Example: ImpScala(2,-2,2) gives (2+2+2)/3 = 2. A 90° rotation about z has diagonal
            ' (0,0,1) and gives 1/3.
            Return (Math.Abs(m_a(0, 0)) + Math.Abs(m_a(1, 1)) + Math.Abs(m_a(2, 2))) / 3.0
        End Get
    End Property

    ''' <summary>
    ''' Copia della matrice sull'array
    ''' </summary>
    Public Sub CopiaMat(ByVal ac(,) As Double)
        Copia(ac, m_a)
    End Sub

    ''' <summary>
    ''' Trasforma singolo valore (moltiplica per la lunghezza media degli assi trasformati)
    ''' </summary>
    Public Function Trasforma(ByVal d As Double) As Double
        ' Lengths such as radii are scaled by the average length of the transformed axes. This is
        ' exact only for a uniform scale, with or without rotation.
        Dim k As Double = (Math.Sqrt(m_a(0, 0) * m_a(0, 0) + m_a(1, 0) * m_a(1, 0) + m_a(2, 0) * m_a(2, 0)) _
                         + Math.Sqrt(m_a(0, 1) * m_a(0, 1) + m_a(1, 1) * m_a(1, 1) + m_a(2, 1) * m_a(2, 1)) _
                         + Math.Sqrt(m_a(0, 2) * m_a(0, 2) + m_a(1, 2) * m_a(1, 2) + m_a(2, 2) * m_a(2, 2))) / 3.0
        Return d * k
    End Function

    ''' <summary>
    ''' Trasforma vettore punto
    ''' </summary>
    Public Function Trasforma(ByVal p As G3dPunto) As G3dPunto
        ' Row 3 is not used and no division by w is done, so the matrix is treated as affine.
        Dim pt As New G3dPunto( _
            p.x * m_a(0, 0) + p.y * m_a(0, 1) + p.z * m_a(0, 2) + m_a(0, 3), _
            p.x * m_a(1, 0) + p.y * m_a(1, 1) + p.z * m_a(1, 2) + m_a(1, 3), _
            p.x * m_a(2, 0) + p.y * m_a(2, 1) + p.z * m_a(2, 2) + m_a(2, 3))
        Return pt
    End Function

    ''' <summary>
    ''' Trasforma vettore 
    ''' </summary>
    Public Function Trasforma(ByVal v As G3dVettore) As G3dVettore
        ' Column 3 is left out, so directions are rotated and scaled but never translated.
        Dim pt As New G3dVettore( _
            v.u * m_a(0, 0) + v.v * m_a(0, 1) + v.w * m_a(0, 2), _
            v.u * m_a(1, 0) + v.v * m_a(1, 1) + v.w * m_a(1, 2), _
            v.u * m_a(2, 0) + v.v * m_a(2, 1) + v.w * m_a(2, 2))
        Return pt
    End Function

    ''' <summary>
    ''' Imposta come matrice identità
    ''' </summary>
    Public Sub ImpIdentita()
        Dim i, j As Integer
        For i = 0 To 3
            For j = 0 To 3
                ' Row i is zeroed before its diagonal element is set. Reversing these two steps
                ' would wipe out the 1.
                m_a(i, j) = 0
            Next
            m_a(i, i) = 1.0
        Next

    End Sub

    ''' <summary>
    ''' Imposta come trasformazione di traslazione
    ''' </summary>
    Public Sub ImpTrasla(ByVal dx As Double, ByVal dy As Double, ByVal dz As Double)
        m_a(0, 0) = 1 : m_a(0, 1) = 0 : m_a(0, 2) = 0 : m_a(0, 3) = dx
        m_a(1, 0) = 0 : m_a(1, 1) = 1 : m_a(1, 2) = 0 : m_a(1, 3) = dy
        m_a(2, 0) = 0 : m_a(2, 1) = 0 : m_a(2, 2) = 1 : m_a(2, 3) = dz
        m_a(3, 0) = 0 : m_a(3, 1) = 0 : m_a(3, 2) = 0 : m_a(3, 3) = 1.0
    End Sub

    ''' <summary>
    ''' Imposta come trasf. di rotaz. attorno all'asse x
    ''' </summary>
    ''' <param name="teta">Angolo di rotazione in Radianti</param>
    Public Sub ImpRuotaI(ByVal teta As Double)
        Dim ct, st As Double
        ct = Math.Cos(teta)
        st = Math.Sin(teta)
        m_a(0, 0) = 1.0 : m_a(0, 1) = 0 : m_a(0, 2) = 0 : m_a(0, 3) = 0.0
        m_a(1, 0) = 0 : m_a(1, 1) = ct : m_a(1, 2) = -st : m_a(1, 3) = 0.0
        m_a(2, 0) = 0 : m_a(2, 1) = st : m_a(2, 2) = ct : m_a(2, 3) = 0.0
        m_a(3, 0) = 0 : m_a(3, 1) = 0 : m_a(3, 2) = 0 : m_a(3, 3) = 1.0
    End Sub
    Public Sub ImpRuotaI(ByVal teta As Double, ByVal x0 As Double, ByVal y0 As Double, ByVal z0 As Double)
        Dim ct, st As Double
        ct = Math.Cos(teta)
        st = Math.Sin(teta)
        m_a(0, 0) = 1.0 : m_a(0, 1) = 0 : m_a(0, 2) = 0 : m_a(0, 3) = 0.0
        ' The offset equals p0 - R·p0, which keeps (x0,y0,z0) fixed. Example: teta=π/2 and centre
        ' (0,1,0) give offsets y=1 and z=-1, and (0,1,0) maps onto itself.
        m_a(1, 0) = 0 : m_a(1, 1) = ct : m_a(1, 2) = -st : m_a(1, 3) = y0 * (1 - ct) + z0 * st
        m_a(2, 0) = 0 : m_a(2, 1) = st : m_a(2, 2) = ct : m_a(2, 3) = -y0 * st + z0 * (1 - ct)
        m_a(3, 0) = 0 : m_a(3, 1) = 0 : m_a(3, 2) = 0 : m_a(3, 3) = 1.0
    End Sub

    ''' <summary>
    ''' Imposta come trasf. di rotaz. attorno all'asse y
    ''' </summary>
    ''' <param name="teta">Angolo di rotazione in Radianti</param>
    Public Sub ImpRuotaJ(ByVal teta As Double)
        Dim ct, st As Double
        ct = Math.Cos(teta)
        st = Math.Sin(teta)
        m_a(0, 0) = ct : m_a(0, 1) = 0 : m_a(0, 2) = st : m_a(0, 3) = 0.0
        m_a(1, 0) = 0 : m_a(1, 1) = 1.0 : m_a(1, 2) = 0 : m_a(1, 3) = 0.0
        m_a(2, 0) = -st : m_a(2, 1) = 0 : m_a(2, 2) = ct : m_a(2, 3) = 0.0
        m_a(3, 0) = 0 : m_a(3, 1) = 0 : m_a(3, 2) = 0 : m_a(3, 3) = 1.0
    End Sub
    Public Sub ImpRuotaJ(ByVal teta As Double, ByVal x0 As Double, ByVal y0 As Double, ByVal z0 As Double)
        Dim ct, st As Double
        ct = Math.Cos(teta)
        st = Math.Sin(teta)
        m_a(0, 0) = ct : m_a(0, 1) = 0 : m_a(0, 2) = st : m_a(0, 3) = x0 * (1 - ct) - z0 * st
        m_a(1, 0) = 0 : m_a(1, 1) = 1.0 : m_a(1, 2) = 0 : m_a(1, 3) = 0.0
        m_a(2, 0) = -st : m_a(2, 1) = 0 : m_a(2, 2) = ct : m_a(2, 3) = x0 * st + z0 * (1 - ct)
        m_a(3, 0) = 0 : m_a(3, 1) = 0 : m_a(3, 2) = 0 : m_a(3, 3) = 1.0
    End Sub

    ''' <summary>
    ''' Imposta come trasf. di rotaz. attorno all'asse z
    ''' </summary>
    ''' <param name="teta">Angolo di rotazione in Radianti</param>
    Public Sub ImpRuotaK(ByVal teta As Double)
        Dim ct, st As Double
        ct = Math.Cos(teta)
        st = Math.Sin(teta)
        ' A positive teta turns x toward y. For example, π/2 maps (1,0,0) to (0,1,0).
        m_a(0, 0) = ct : m_a(0, 1) = -st : m_a(0, 2) = 0 : m_a(0, 3) = 0.0
        m_a(1, 0) = st : m_a(1, 1) = ct : m_a(1, 2) = 0 : m_a(1, 3) = 0.0
        m_a(2, 0) = 0 : m_a(2, 1) = 0 : m_a(2, 2) = 1.0 : m_a(2, 3) = 0.0
        m_a(3, 0) = 0 : m_a(3, 1) = 0 : m_a(3, 2) = 0 : m_a(3, 3) = 1.0
    End Sub
    Public Sub ImpRuotaK(ByVal teta As Double, ByVal x0 As Double, ByVal y0 As Double, ByVal z0 As Double)
        Dim ct, st As Double
        ct = Math.Cos(teta)
        st = Math.Sin(teta)
        m_a(0, 0) = ct : m_a(0, 1) = -st : m_a(0, 2) = 0 : m_a(0, 3) = x0 * (1 - ct) + y0 * st
        m_a(1, 0) = st : m_a(1, 1) = ct : m_a(1, 2) = 0 : m_a(1, 3) = -x0 * st + y0 * (1 - ct)
        m_a(2, 0) = 0 : m_a(2, 1) = 0 : m_a(2, 2) = 1.0 : m_a(2, 3) = 0.0
        m_a(3, 0) = 0 : m_a(3, 1) = 0 : m_a(3, 2) = 0 : m_a(3, 3) = 1.0
    End Sub

    ''' <summary>
    ''' Imposta come trasf. di rotaz. attorno ai 3 assi cartes. applicate nell'ordine X-Y-Z
    ''' </summary>
    ''' <param name="teta">Angolo di rotazione in Radianti attorno all'asse x</param>
    ''' <param name="fi">Angolo di rotazione in Radianti attorno all'asse y</param>
    ''' <param name="psi">Angolo di rotazione in Radianti attorno all'asse z</param>
    Public Sub ImpRuotaIJK(ByVal teta As Double, ByVal fi As Double, ByVal psi As Double)
        Dim ct, st, cf, sf, cp, sp As Double
        ct = Math.Cos(teta)
        st = Math.Sin(teta)
        cf = Math.Cos(fi)
        sf = Math.Sin(fi)
        cp = Math.Cos(psi)
        sp = Math.Sin(psi)
        ' The entries equal Rz(psi)·Ry(fi)·Rx(teta): the rotation about x acts first and the one
        ' about z acts last, all about fixed axes.
        m_a(0, 0) = cf * cp : m_a(0, 1) = st * sf * cp - ct * sp : m_a(0, 2) = ct * sf * cp + st * sp : m_a(0, 3) = 0.0
        m_a(1, 0) = cf * sp : m_a(1, 1) = st * sf * sp + ct * cp : m_a(1, 2) = ct * sf * sp - st * cp : m_a(1, 3) = 0.0
        m_a(2, 0) = -sf : m_a(2, 1) = st * cf : m_a(2, 2) = ct * cf : m_a(2, 3) = 0.0
        m_a(3, 0) = 0 : m_a(3, 1) = 0 : m_a(3, 2) = 0 : m_a(3, 3) = 1.0
    End Sub

    ''' <summary>
    ''' Imposta come trasf. di rotaz. attorno all'asse generico n
    ''' </summary>
    ''' <param name="teta">Angolo di rotazione in Radianti</param>
    ''' <param name="nu">Componente u-esima del versore n</param>
    ''' <param name="nv">Componente v-esima del versore n</param>
    ''' <param name="nw">Componente w-esima del versore n</param>
    Public Sub ImpRuotaN(ByVal teta As Double, ByVal nu As Double, ByVal nv As Double, ByVal nw As Double)
        Dim ct, st, um As Double
        ct = Math.Cos(teta)
        st = Math.Sin(teta)
        um = 1 - ct
        Dim a, b, c As Double
        a = nu * nu
        b = nv * nv
        c = nw * nw
        ' The diagonal form a + ct·(1-a) assumes nu²+nv²+nw² = 1. With a non-unit axis the matrix
        ' is not a rotation.
        m_a(0, 0) = a + ct * (1 - a)
        m_a(0, 1) = um * nu * nv - st * nw
        m_a(0, 2) = um * nu * nw + st * nv
        m_a(0, 3) = 0.0

        m_a(1, 0) = um * nu * nv + st * nw
        m_a(1, 1) = b + ct * (1 - b)
        m_a(1, 2) = um * nv * nw - st * nu
        m_a(1, 3) = 0.0

        m_a(2, 0) = um * nu * nw - st * nv
        m_a(2, 1) = um * nv * nw + st * nu
        m_a(2, 2) = c + ct * (1 - c)
        m_a(2, 3) = 0.0

        m_a(3, 0) = 0.0 : m_a(3, 1) = 0.0 : m_a(3, 2) = 0.0 : m_a(3, 3) = 1.0
    End Sub

    ''' <summary>
    ''' Imposta come trasformazione di roto-traslazione
    ''' </summary>
    ''' <param name="teta">angolo di rotazione dell'asse in Radianti</param>
    ''' <param name="nu">Componente u-esima del versore n</param>
    ''' <param name="nv">Componente v-esima del versore n</param>
    ''' <param name="nw">Componente w-esima del versore n</param>
    Public Sub ImpRuotaN(ByVal teta As Double, ByVal nu As Double, ByVal nv As Double, ByVal nw As Double, ByVal x0 As Double, ByVal y0 As Double, ByVal z0 As Double)
        Dim ct, st, um As Double
        ct = Math.Cos(teta)
        st = Math.Sin(teta)
        um = 1 - ct
        Dim a, b, c As Double
        a = nu * nu
        b = nv * nv
        c = nw * nw
        m_a(0, 0) = a + ct * (1 - a)
        m_a(0, 1) = um * nu * nv - st * nw
        m_a(0, 2) = um * nu * nw + st * nv
        ' The offsets are p0 - R·p0 row by row. They read the linear entries already set on this
        ' row, so those entries must be assigned first.
        m_a(0, 3) = x0 * (1 - m_a(0, 0)) - y0 * m_a(0, 1) - z0 * m_a(0, 2)

        m_a(1, 0) = um * nu * nv + st * nw
        m_a(1, 1) = b + ct * (1 - b)
        m_a(1, 2) = um * nv * nw - st * nu
        m_a(1, 3) = -x0 * m_a(1, 0) + y0 * (1 - m_a(1, 1)) - z0 * m_a(1, 2)

        m_a(2, 0) = um * nu * nw - st * nv
        m_a(2, 1) = um * nv * nw + st * nu
        m_a(2, 2) = c + ct * (1 - c)
        m_a(2, 3) = -x0 * m_a(2, 0) - y0 * m_a(2, 1) + z0 * (1 - m_a(2, 2))

        m_a(3, 0) = 0.0 : m_a(3, 1) = 0.0 : m_a(3, 2) = 0.0 : m_a(3, 3) = 1.0
    End Sub

    ''' <summary>
    ''' Imposta la rotazione che allinea il versore u con il versore u1
    ''' Se i vettori sono proporzionali allora la trasf. diventa l'identità e torna false
    ''' </summary>
    ''' <param name="u0">componente x del vettore u0</param>
    ''' <param name="v0">componente y del vettore u0</param>
    ''' <param name="w0">componente z del vettore u0</param>
    ''' <param name="u1">componente x del vettore u1</param>
    ''' <param name="v1">componente y del vettore u1</param>
    ''' <param name="w1">componente z del vettore u1</param>
    Public Function ImpRuotaAllinea(ByVal u0 As Double, ByVal v0 As Double, ByVal w0 As Double, _
                                    ByVal u1 As Double, ByVal v1 As Double, ByVal w1 As Double _
                                    ) As Boolean
        ' Asse e angolo di rotazione
        Dim n As G3dVettore = G3d.VetProdottoVettoriale(u0, v0, w0, u1, v1, w1)
        ' Parallel vectors, including opposite ones, and zero vectors give a null cross product.
        ' In that case the result is the identity and False.
        If n.Nullo Then Me.ImpIdentita() : Return False
        Dim alfa As Double = G3d.Angolo(u0, v0, w0, u1, v1, w1)
        n.Versore()
        ' ImpRuotaN needs a unit axis, so n is passed only after Versore.
        Me.ImpRuotaN(alfa, n.u, n.v, n.w)
        Return True
    End Function

    Public Sub ImpAllineaX(ByVal u0 As Double, ByVal v0 As Double, ByVal w0 As Double, ByVal teta As Double)
        ' Caso semplice (u positivo)
        If Math.Abs(v0) < Double.Epsilon AndAlso Math.Abs(w0) < Double.Epsilon AndAlso u0 > 0 Then
            ImpRuotaN(teta, 1.0, 0.0, 0.0)
            Return
        End If
        ' Cambia sistema di riferimento allineando il vettore all'asse x
        Dim trs As G3dTrasf
        ' With u0 = v0 = 0, the vector lies on z and no azimuth can be computed, so x is turned
        ' onto z by a rotation about y.
        If Math.Abs(u0) < Double.Epsilon AndAlso Math.Abs(v0) < Double.Epsilon Then
            ImpRuotaJ(-Math.Sign(w0) * Math.PI / 2)
        Else
            Dim dir As Double = G2d.Angolo(1, 0, u0, v0)
            ImpRuotaK(dir)
        End If
        trs = New G3dTrasf
        ' When u0 and v0 are both zero, the first vector here is null, so trs stays the identity.
        trs.ImpRuotaAllinea(u0, v0, 0, u0, v0, w0)
        Me.ComponiPrima(trs)
        ' Ruota attorno al vettore
        Dim asse As New G3dVettore(u0, v0, w0)
        asse.Versore()
        trs.ImpRuotaN(teta, asse.u, asse.v, asse.w)
        Me.ComponiPrima(trs)
    End Sub

    ''' <summary>
    ''' Imposta come trasf. di scala
    ''' </summary>
    Public Sub ImpScala(ByVal sx As Double, ByVal sy As Double, ByVal sz As Double)
        m_a(0, 0) = sx : m_a(0, 1) = 0 : m_a(0, 2) = 0 : m_a(0, 3) = 0.0
        m_a(1, 0) = 0 : m_a(1, 1) = sy : m_a(1, 2) = 0 : m_a(1, 3) = 0.0
        m_a(2, 0) = 0 : m_a(2, 1) = 0 : m_a(2, 2) = sz : m_a(2, 3) = 0.0
        m_a(3, 0) = 0 : m_a(3, 1) = 0 : m_a(3, 2) = 0 : m_a(3, 3) = 1.0
    End Sub
    Public Sub ImpScala(ByVal sx As Double, ByVal sy As Double, ByVal sz As Double, ByVal x0 As Double, ByVal y0 As Double, ByVal z0 As Double)
        m_a(0, 0) = sx : m_a(0, 1) = 0 : m_a(0, 2) = 0 : m_a(0, 3) = x0 * (1 - sx)
        m_a(1, 0) = 0 : m_a(1, 1) = sy : m_a(1, 2) = 0 : m_a(1, 3) = y0 * (1 - sy)
        m_a(2, 0) = 0 : m_a(2, 1) = 0 : m_a(2, 2) = sz : m_a(2, 3) = z0 * (1 - sz)
        m_a(3, 0) = 0 : m_a(3, 1) = 0 : m_a(3, 2) = 0 : m_a(3, 3) = 1.0
    End Sub

    ''' <summary>
    ''' Componi quest'oggetto prima della trasformazione indicata
    ''' </summary>
    Public Sub ComponiPrima(ByVal tr As G3dTrasf)
        ' Both matrices are copied first because Moltiplica overwrites m_a while reading its
        ' inputs. The copies also allow tr to be Me.
        Dim ma(3, 3), mb(3, 3) As Double
        CopiaMat(mb)
        tr.CopiaMat(ma)
        ' The result is tr × this, so a point goes through this transform first and then through
        ' tr.
        Moltiplica(m_a, ma, mb)
    End Sub

    ''' <summary>
    ''' Componi questo oggetto dopo la trasf. indicata
    ''' </summary>
    Public Sub ComponiSeconda(ByVal tr As G3dTrasf)
        Dim ma(3, 3), mb(3, 3) As Double
        CopiaMat(ma)
        tr.CopiaMat(mb)
        ' The result is this × tr, so tr acts first and this acts after it.
        Moltiplica(m_a, ma, mb)
    End Sub

    ''' <summary>
    ''' Carica nell'arg. la trasformazione inversa 
    ''' </summary>
    Public Sub Inversa(ByVal inv As G3dTrasf)
        Dim d As Double
        ' This is the determinant of the 3x3 linear part only. Row 3 is taken to be 0,0,0,1.
        d = m_a(0, 0) * m_a(1, 1) * m_a(2, 2) + m_a(0, 1) * m_a(1, 2) * m_a(2, 0) + m_a(0, 2) * m_a(1, 0) * m_a(2, 1) _
            - m_a(0, 2) * m_a(1, 1) * m_a(2, 0) - m_a(0, 0) * m_a(1, 2) * m_a(2, 1) - m_a(0, 1) * m_a(1, 0) * m_a(2, 2)
        ' A singular matrix leaves inv unchanged, and the caller gets no signal. Only an exact
        ' zero is caught, so near-singular input yields very large entries.
        If d = 0 Then Return
        Dim k As Double
        k = 1 / d
        ' This is the adjugate divided by the determinant. inv must not be Me, because later lines
        ' read entries that would already be overwritten.
        inv.m_a(0, 0) = (m_a(1, 1) * m_a(2, 2) - m_a(2, 1) * m_a(1, 2)) * k
        inv.m_a(0, 1) = (m_a(2, 1) * m_a(0, 2) - m_a(0, 1) * m_a(2, 2)) * k
        inv.m_a(0, 2) = (m_a(0, 1) * m_a(1, 2) - m_a(1, 1) * m_a(0, 2)) * k
        inv.m_a(1, 0) = (m_a(2, 0) * m_a(1, 2) - m_a(1, 0) * m_a(2, 2)) * k
        inv.m_a(1, 1) = (m_a(0, 0) * m_a(2, 2) - m_a(2, 0) * m_a(0, 2)) * k
        inv.m_a(1, 2) = (m_a(1, 0) * m_a(0, 2) - m_a(0, 0) * m_a(1, 2)) * k
        inv.m_a(2, 0) = (m_a(1, 0) * m_a(2, 1) - m_a(2, 0) * m_a(1, 1)) * k
        inv.m_a(2, 1) = (m_a(2, 0) * m_a(0, 1) - m_a(0, 0) * m_a(2, 1)) * k
        inv.m_a(2, 2) = (m_a(0, 0) * m_a(1, 1) - m_a(1, 0) * m_a(0, 1)) * k
        ' The inverse offset is -R⁻¹·t. Example: ImpTrasla(1,2,3) inverts to offsets -1,-2,-3.
        inv.m_a(0, 3) = -inv.m_a(0, 0) * m_a(0, 3) - inv.m_a(0, 1) * m_a(1, 3) - inv.m_a(0, 2) * m_a(2, 3)
        inv.m_a(1, 3) = -inv.m_a(1, 0) * m_a(0, 3) - inv.m_a(1, 1) * m_a(1, 3) - inv.m_a(1, 2) * m_a(2, 3)
        inv.m_a(2, 3) = -inv.m_a(2, 0) * m_a(0, 3) - inv.m_a(2, 1) * m_a(1, 3) - inv.m_a(2, 2) * m_a(2, 3)
        inv.m_a(3, 0) = 0
        inv.m_a(3, 1) = 0
        inv.m_a(3, 2) = 0
        inv.m_a(3, 3) = 1
    End Sub

    ''' <summary>
    ''' Moltiplica la seconda e la terza matrice nella prima
    ''' </summary>
    Private Sub Moltiplica(ByVal m1(,) As Double, ByVal a1(,) As Double, ByVal b1(,) As Double)
        Dim i, j, k As Integer
        For i = 0 To 3
            For j = 0 To 3
                ' m1 must be a different array from a1 and b1, since m1(i, j) is reset while the
                ' inputs may still be needed.
                m1(i, j) = 0.0
                For k = 0 To 3
                    m1(i, j) += a1(i, k) * b1(k, j)
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Copia la seconda matrice nella prima
    ''' </summary>
    Private Sub Copia(ByVal a1(,) As Double, ByVal b1(,) As Double)
        Dim i, j As Integer
        For i = 0 To 3
            For j = 0 To 3
                a1(i, j) = b1(i, j)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Clone 
    ''' </summary>
    Private Function CloneOggetto() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function
    ''' <summary>
    ''' Clone
    ''' </summary>
    Public Function Clone() As G3dTrasf
        ' The array is copied element by element. MemberwiseClone would copy only the array
        ' reference, so the clone would share the matrix.
        Dim trs As New G3dTrasf
        Me.CopiaMat(trs.m_a)
        Return trs
    End Function

    ''' <summary>
    ''' Comparazione per uguaglianza
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If ((obj Is Nothing) OrElse Not TypeOf obj Is G3dTrasf) Then
            Return False
        End If
        Dim t As G3dTrasf = CType(obj, G3dTrasf)
        Dim i, j As Integer
        For i = 0 To 3
            For j = 0 To 3
                ' The comparison is exact, with no tolerance. Any NaN element makes the matrices
                ' unequal, even when Me is compared with itself.
                If Me.m_a(i, j) <> t.m_a(i, j) Then Return False
            Next
        Next
        Return True
    End Function

    Public Shared Operator =(ByVal a As G3dTrasf, ByVal b As G3dTrasf) As Boolean
        ' A null left operand equals only another null. A null right operand reaches Equals,
        ' which returns False.
        If System.Object.ReferenceEquals(a, Nothing) Then
            Return System.Object.ReferenceEquals(b, Nothing)
        End If
        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As G3dTrasf, ByVal b As G3dTrasf) As Boolean
        Return Not (a = b)
    End Operator

#Region " Interfaccia comune per conversione da e verso xml "

    ''' <summary>
    ''' Produce la stringa xml equivalente a questo oggetto
    ''' </summary>
    ''' <param name="ns_uri">corrisponde a xmlns o xmlns:prefisso</param>
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("G3dTrasf", ns_uri)
        ' ConvertiDaXml requires versione to be the first attribute, so it must remain the first
        ' one written.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' Memorizza ciascuno degli elementi come attributo
        wrt.WriteAttributeString("a00", ns_uri, System.Xml.XmlConvert.ToString(m_a(0, 0)))
        wrt.WriteAttributeString("a01", ns_uri, System.Xml.XmlConvert.ToString(m_a(0, 1)))
        wrt.WriteAttributeString("a02", ns_uri, System.Xml.XmlConvert.ToString(m_a(0, 2)))
        wrt.WriteAttributeString("a03", ns_uri, System.Xml.XmlConvert.ToString(m_a(0, 3)))
        wrt.WriteAttributeString("a10", ns_uri, System.Xml.XmlConvert.ToString(m_a(1, 0)))
        wrt.WriteAttributeString("a11", ns_uri, System.Xml.XmlConvert.ToString(m_a(1, 1)))
        wrt.WriteAttributeString("a12", ns_uri, System.Xml.XmlConvert.ToString(m_a(1, 2)))
        wrt.WriteAttributeString("a13", ns_uri, System.Xml.XmlConvert.ToString(m_a(1, 3)))
        wrt.WriteAttributeString("a20", ns_uri, System.Xml.XmlConvert.ToString(m_a(2, 0)))
        wrt.WriteAttributeString("a21", ns_uri, System.Xml.XmlConvert.ToString(m_a(2, 1)))
        wrt.WriteAttributeString("a22", ns_uri, System.Xml.XmlConvert.ToString(m_a(2, 2)))
        wrt.WriteAttributeString("a23", ns_uri, System.Xml.XmlConvert.ToString(m_a(2, 3)))
        wrt.WriteAttributeString("a30", ns_uri, System.Xml.XmlConvert.ToString(m_a(3, 0)))
        wrt.WriteAttributeString("a31", ns_uri, System.Xml.XmlConvert.ToString(m_a(3, 1)))
        wrt.WriteAttributeString("a32", ns_uri, System.Xml.XmlConvert.ToString(m_a(3, 2)))
        wrt.WriteAttributeString("a33", ns_uri, System.Xml.XmlConvert.ToString(m_a(3, 3)))
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Imposta questo oggetto leggendo la stringa xml fornita
    ''' </summary>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' Only the local name is checked. The namespace in ns_uri is not compared.
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "G3dTrasf" Then Throw New ErrXmlConvNomeElementoException("G3dTrasf", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("G3dTrasf", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("G3dTrasf", rdr.Value)
        ' Attributes may appear in any order, and unknown ones are ignored. A missing aij keeps
        ' its previous value rather than being reset to the identity.
        Do While rdr.MoveToNextAttribute()
            Select Case rdr.LocalName
                Case "a00" : m_a(0, 0) = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a01" : m_a(0, 1) = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a02" : m_a(0, 2) = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a03" : m_a(0, 3) = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a10" : m_a(1, 0) = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a11" : m_a(1, 1) = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a12" : m_a(1, 2) = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a13" : m_a(1, 3) = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a20" : m_a(2, 0) = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a21" : m_a(2, 1) = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a22" : m_a(2, 2) = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a23" : m_a(2, 3) = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a30" : m_a(3, 0) = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a31" : m_a(3, 1) = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a32" : m_a(3, 2) = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "a33" : m_a(3, 3) = System.Xml.XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop
        rdr.Skip()
    End Sub

    ''' <summary>
    ''' Restituisce il nome che questo oggetto assume come elemento xml aprendo il namespace indicato
    ''' </summary>
    ''' <param name="ns_prefix">prefisso con cui si apre il namespace in uso. Vuoto se namespace aperto senza prefisso</param>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' A null or empty prefix yields the unprefixed name.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "G3dTrasf"
        Else
            Return ns_prefix & ":G3dTrasf"
        End If
    End Function

#End Region

End Class
