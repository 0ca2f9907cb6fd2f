Option Explicit On
Imports System.Math
Imports System.Xml

''' <summary>
''' Geometria piana: tipi e funzioni sui punti, vettori, segmenti, rette, raggi, archi, cerchi e
''' poligoni del piano (le figure G2d* ne fanno uso). Gli enumerati degli assi e degli allineamenti
''' orizzontale e verticale sono definiti qui e li usa anche il modulo G3d.
''' </summary>
Public Module G2d

#Region " Tipi "
	''' <summary>Enumera gli assi cartesiani</summary>
	<System.Serializable()> Public Enum AsseCartesiano As Integer
		''' <summary>
		''' Nessuno is 0, so a default AsseCartesiano means no axis.
		''' </summary>
		Nessuno = 0
		AsseX = 1
		AsseY = 2
		AsseZ = 3
	End Enum
	''' <summary>Enumera le posizioni relative ortogonali rispetto ad un centro</summary>
	<System.Serializable()> Public Enum AllinOriz As Integer
		''' <summary>
		''' -1, 0 and 1 give the position on each axis relative to the centre. The same integers are
		''' written to XML, so they must not change.
		''' </summary>
		Sinistra = -1
		Centro = 0
		Destra = 1
	End Enum
	''' <summary>Enumera le posizioni relative ortogonali rispetto ad un centro</summary>
	<System.Serializable()> Public Enum AllinVert As Integer
		Sotto = -1
		Centro = 0
		Sopra = 1
	End Enum
    ''' <summary>Forma di una sezione o di un'impronta</summary>
    ''' <remarks>Rettangolo/Ret e Cerchio/Cer sono altri nomi degli stessi valori</remarks>
    <System.Serializable()> Public Enum Forma As Integer
        Rettangolare = 0
        Circolare = 1
        Quadrata = 2
        Rettangolo = Rettangolare
        Ret = Rettangolare
        Cerchio = Circolare
        Cer = Circolare
    End Enum

    ''' <summary>Allineamento di un oggetto piano (testo, casella) rispetto al suo punto di riferimento</summary>
    <System.Serializable()> Public Structure Allineamento
        Implements System.ICloneable
        Implements IXmlConvertibile
        Implements IEquatable(Of Allineamento)

        Private m_ao As AllinOriz
        Private m_av As AllinVert

        Public Sub New(ao As AllinOriz, av As AllinVert)
            m_ao = ao
            m_av = av
        End Sub

        Property AllinOr As AllinOriz
            Get
                Return m_ao
            End Get
            Set
                m_ao = Value
            End Set
        End Property

        Property AllinVe As AllinVert
            Get
                Return m_av
            End Get
            Set
                m_av = Value
            End Set
        End Property

        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function

        Public Function Clone() As Allineamento
            Return New Allineamento(m_ao, m_av)
        End Function

        Public Overrides Function Equals(obj As Object) As Boolean
            If Not TypeOf obj Is Allineamento Then Return False
            Return Equals(DirectCast(obj, Allineamento))
        End Function

        Public Overloads Function Equals(a As Allineamento) As Boolean Implements IEquatable(Of Allineamento).Equals
            Return Me.m_ao = a.m_ao AndAlso Me.m_av = a.m_av
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return CInt(m_ao) * 3 + CInt(m_av)
        End Function

        Public Overloads Shared Operator =(a As Allineamento, b As Allineamento) As Boolean
            Return a.Equals(b)
        End Operator

        Public Overloads Shared Operator <>(a As Allineamento, b As Allineamento) As Boolean
            Return Not (a = b)
        End Operator

        Public Sub ConvertiInXml(wrt As System.Xml.XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("G2d_Allineamento", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("ao", ns_uri, XmlConvert.ToString(CInt(m_ao)))
            wrt.WriteAttributeString("av", ns_uri, XmlConvert.ToString(CInt(m_av)))
            wrt.WriteEndElement()
        End Sub

        Public Sub ConvertiDaXml(rdr As System.Xml.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "G2d_Allineamento" Then Throw New ErrXmlConvNomeElementoException("G2d_Allineamento", rdr.LocalName)
            If (rdr.MoveToFirstAttribute) AndAlso rdr.LocalName = "versione" Then
                If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("G2d_Allineamento", rdr.Value)
            Else
                Throw New ErrXmlConvAttributoMancanteException("G2d_Allineamento", "versione")
            End If
            Do While rdr.MoveToNextAttribute
                Select Case rdr.LocalName
                    Case "ao" : m_ao = CType(XmlConvert.ToInt32(rdr.Value), AllinOriz)
                    Case "av" : m_av = CType(XmlConvert.ToInt32(rdr.Value), AllinVert)
                End Select
            Loop
            rdr.Skip()
        End Sub

        Public Shared Function NomeElementoXml(ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then Return "G2d_Allineamento"
            Return ns_prefix & ":G2d_Allineamento"
        End Function

        Public Shared ReadOnly Property Centrato As Allineamento
            Get
                Return New Allineamento(AllinOriz.Centro, AllinVert.Centro)
            End Get
        End Property
        Public Shared ReadOnly Property CentroSinistra As Allineamento
            Get
                Return New Allineamento(AllinOriz.Sinistra, AllinVert.Centro)
            End Get
        End Property
        Public Shared ReadOnly Property CentroDestra As Allineamento
            Get
                Return New Allineamento(AllinOriz.Destra, AllinVert.Centro)
            End Get
        End Property
        Public Shared ReadOnly Property SopraCentro As Allineamento
            Get
                Return New Allineamento(AllinOriz.Centro, AllinVert.Sopra)
            End Get
        End Property
        Public Shared ReadOnly Property SopraSinistra As Allineamento
            Get
                Return New Allineamento(AllinOriz.Sinistra, AllinVert.Sopra)
            End Get
        End Property
        Public Shared ReadOnly Property SopraDestra As Allineamento
            Get
                Return New Allineamento(AllinOriz.Destra, AllinVert.Sopra)
            End Get
        End Property
        Public Shared ReadOnly Property SottoCentro As Allineamento
            Get
                Return New Allineamento(AllinOriz.Centro, AllinVert.Sotto)
            End Get
        End Property
        Public Shared ReadOnly Property SottoSinistra As Allineamento
            Get
                Return New Allineamento(AllinOriz.Sinistra, AllinVert.Sotto)
            End Get
        End Property
        Public Shared ReadOnly Property SottoDestra As Allineamento
            Get
                Return New Allineamento(AllinOriz.Destra, AllinVert.Sotto)
            End Get
        End Property
    End Structure

    ''' <summary>Margini interni di un rettangolo (casella di testo)</summary>
    <System.Serializable()> Public Structure MarginiRett
        Implements IEquatable(Of MarginiRett)

        Private m_sin As Double
        Private m_des As Double
        Private m_sup As Double
        Private m_inf As Double

        ''' <summary>Margini tutti uguali a m</summary>
        Public Sub New(m As Double)
            m_sin = m : m_des = m : m_sup = m : m_inf = m
        End Sub

        Public Sub New(sin As Double, des As Double, sup As Double, inf As Double)
            m_sin = sin : m_des = des : m_sup = sup : m_inf = inf
        End Sub

        Public Shared ReadOnly Property Zero As MarginiRett
            Get
                Return New MarginiRett(0.0)
            End Get
        End Property

        Public Shared Function Uguali(m As Double) As MarginiRett
            Return New MarginiRett(m)
        End Function

        ''' <summary>Margini orizzontali (sinistro e destro) mo, verticali (superiore e inferiore) mv</summary>
        Public Shared Function ACoppie(mo As Double, mv As Double) As MarginiRett
            Return New MarginiRett(mo, mo, mv, mv)
        End Function

        Public Property Sinistro As Double
            Get
                Return m_sin
            End Get
            Set(value As Double)
                m_sin = value
            End Set
        End Property
        Public Property Destro As Double
            Get
                Return m_des
            End Get
            Set(value As Double)
                m_des = value
            End Set
        End Property
        Public Property Superiore As Double
            Get
                Return m_sup
            End Get
            Set(value As Double)
                m_sup = value
            End Set
        End Property
        Public Property Inferiore As Double
            Get
                Return m_inf
            End Get
            Set(value As Double)
                m_inf = value
            End Set
        End Property

        Public Sub Scala(f As Double)
            m_sin *= f : m_des *= f : m_sup *= f : m_inf *= f
        End Sub

        Public Overrides Function Equals(obj As Object) As Boolean
            If Not TypeOf obj Is MarginiRett Then Return False
            Return Equals(DirectCast(obj, MarginiRett))
        End Function

        Public Overloads Function Equals(m As MarginiRett) As Boolean Implements IEquatable(Of MarginiRett).Equals
            Return m_sin = m.m_sin AndAlso m_des = m.m_des AndAlso m_sup = m.m_sup AndAlso m_inf = m.m_inf
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return m_sin.GetHashCode() Xor m_des.GetHashCode() Xor m_sup.GetHashCode() Xor m_inf.GetHashCode()
        End Function

        Public Shared Operator =(a As MarginiRett, b As MarginiRett) As Boolean
            Return a.Equals(b)
        End Operator

        Public Shared Operator <>(a As MarginiRett, b As MarginiRett) As Boolean
            Return Not a.Equals(b)
        End Operator
    End Structure
#End Region

#Region " Angoli, distanze, punti "
    'Tolleranza relativa per parallelismo e tangenza
    Private Const EpsRel As Double = 0.000000000001

    ''' <summary>
    ''' Angolo (radianti, in [0, 2pi[) di cui ruotare in senso antiorario il vettore (u0,v0) per
    ''' portarlo sulla direzione di (u1,v1)
    ''' </summary>
    Public Function Angolo(ByVal u0 As Double, ByVal v0 As Double, ByVal u1 As Double, ByVal v1 As Double) As Double
        Dim a As Double = Atan2(u0 * v1 - v0 * u1, u0 * u1 + v0 * v1)
        If a < 0 Then a += 2 * Math.PI
        If a >= 2 * Math.PI Then a = 0
        Return a
    End Function
    ''' <summary>Angolo antiorario in c (in [0, 2pi[) dalla direzione di p0 a quella di p1</summary>
    Public Function Angolo(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal c As G2dPunto) As Double
        Return Angolo(p0.x - c.x, p0.y - c.y, p1.x - c.x, p1.y - c.y)
    End Function

    Public Function DistanzaPuntoPunto2(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As Double
        Dim dx As Double = p1.x - p0.x, dy As Double = p1.y - p0.y
        Return dx * dx + dy * dy
    End Function
    Public Function DistanzaPuntoPunto(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As Double
        Return Sqrt(DistanzaPuntoPunto2(p0, p1))
    End Function
    ''' <summary>Quadrato della distanza di p dalla retta per pr di direzione vr</summary>
    Public Function DistanzaPuntoRetta2(ByVal p As G2dPunto, ByVal pr As G2dPunto, ByVal vr As G2dVettore) As Double
        Dim m2 As Double = vr.Modulo2
        If m2 <= 0 Then Return DistanzaPuntoPunto2(p, pr)
        Dim c As Double = (p.x - pr.x) * vr.v - (p.y - pr.y) * vr.u
        Return c * c / m2
    End Function
    Public Function DistanzaPuntoRetta(ByVal p As G2dPunto, ByVal pr As G2dPunto, ByVal vr As G2dVettore) As Double
        Return Sqrt(DistanzaPuntoRetta2(p, pr, vr))
    End Function
    ''' <summary>Quadrato della distanza di p dal segmento s0-s1</summary>
    Public Function DistanzaPuntoSegmento2(ByVal p As G2dPunto, ByVal s0 As G2dPunto, ByVal s1 As G2dPunto) As Double
        Dim ux As Double = s1.x - s0.x, uy As Double = s1.y - s0.y
        Dim num As Double = (p.x - s0.x) * ux + (p.y - s0.y) * uy
        If num <= 0 Then Return DistanzaPuntoPunto2(p, s0)
        Dim den As Double = ux * ux + uy * uy
        If den <= num Then Return DistanzaPuntoPunto2(p, s1)
        Dim t As Double = num / den
        Return DistanzaPuntoPunto2(p, New G2dPunto(s0.x + t * ux, s0.y + t * uy))
    End Function
    Public Function DistanzaPuntoSegmento(ByVal p As G2dPunto, ByVal s0 As G2dPunto, ByVal s1 As G2dPunto) As Double
        Return Sqrt(DistanzaPuntoSegmento2(p, s0, s1))
    End Function
    ''' <summary>Quadrato della distanza di p dal raggio (semiretta) di origine pr e direzione vr</summary>
    Public Function DistanzaPuntoRaggio2(ByVal p As G2dPunto, ByVal pr As G2dPunto, ByVal vr As G2dVettore) As Double
        If vr.ProdScal(pr, p) <= 0 Then Return DistanzaPuntoPunto2(p, pr)
        Return DistanzaPuntoRetta2(p, pr, vr)
    End Function
    ''' <summary>Distanza di p dall'arco di centro c percorso in senso antiorario da pi a pf</summary>
    Public Function DistanzaPuntoArco(ByVal p As G2dPunto, ByVal c As G2dPunto, ByVal pi As G2dPunto, ByVal pf As G2dPunto) As Double
        Dim ppr As G2dPunto
        ProiettaPuntoSuArco(c, pi, pf, p, ppr)
        Return DistanzaPuntoPunto(p, ppr)
    End Function

    ''' <summary>Punto p0 + c (p1 - p0): c = 0.5 da' il punto medio</summary>
    Public Function PuntoMedio(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, Optional ByVal c As Double = 0.5) As G2dPunto
        Return New G2dPunto(p0.x + (p1.x - p0.x) * c, p0.y + (p1.y - p0.y) * c)
    End Function
    ''' <summary>Vettore v0 + r (v1 - v0): r = 0.5 da' il vettore medio</summary>
    Public Function VettoreMedio(ByVal v0 As G2dVettore, ByVal v1 As G2dVettore, Optional ByVal r As Double = 0.5) As G2dVettore
        Return New G2dVettore(v0.u + (v1.u - v0.u) * r, v0.v + (v1.v - v0.v) * r)
    End Function
    ''' <summary>Punto del segmento alla frazione t (0 in p0, 1 in p1, fuori estrapola)</summary>
    Public Function PuntoSuSegmento(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal t As Double) As G2dPunto
        Return PuntoMedio(p0, p1, t)
    End Function
    ''' <summary>Punto p ruotato attorno a c dell'angolo an * t (radianti, antiorario)</summary>
    Public Function PuntoSuArco(ByVal c As G2dPunto, ByVal p As G2dPunto, ByVal an As Double, ByVal t As Double) As G2dPunto
        Dim a As Double = an * t
        Dim co As Double = Cos(a), si As Double = Sin(a)
        Dim dx As Double = p.x - c.x, dy As Double = p.y - c.y
        Return New G2dPunto(c.x + co * dx - si * dy, c.y + si * dx + co * dy)
    End Function
    ''' <summary>Punto del cerchio di centro c e diametro d alla frazione t della circonferenza (da angolo 0)</summary>
    Public Function PuntoSuCerchio(ByVal c As G2dPunto, ByVal d As Double, ByVal t As Double) As G2dPunto
        Return New G2dPunto(c.x + 0.5 * d * Cos(2 * Math.PI * t), c.y + 0.5 * d * Sin(2 * Math.PI * t))
    End Function
    ''' <summary>Simmetrico di p rispetto alla retta per pr di direzione vr</summary>
    Public Function PuntoSimmetrico(ByVal p As G2dPunto, ByVal pr As G2dPunto, ByVal vr As G2dVettore) As G2dPunto
        Dim f As G2dPunto
        ProiettaPuntoSuRetta(pr, vr, p, f)
        Return New G2dPunto(2 * f.x - p.x, 2 * f.y - p.y)
    End Function
    ''' <summary>
    ''' Posizione di p rispetto alla retta orientata da p0 a p1: 1 a sinistra, -1 a destra, 0 sulla
    ''' retta (entro la distanza prec)
    ''' </summary>
    Public Function PosizionePuntoRetta(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal p As G2dPunto, Optional ByVal prec As Double = 0.0) As Integer
        Dim ux As Double = p1.x - p0.x, uy As Double = p1.y - p0.y
        Dim c As Double = ux * (p.y - p0.y) - uy * (p.x - p0.x)
        Dim l As Double = Sqrt(ux * ux + uy * uy)
        If l > 0 Then c = c / l
        If c > prec Then Return 1
        If c < -prec Then Return -1
        Return 0
    End Function
    ''' <summary>Vero se p dista non piu' di prec dal segmento s0-s1 (p e' inteso allineato al segmento)</summary>
    Public Function PuntoInSegmentoColl(ByVal p As G2dPunto, ByVal s0 As G2dPunto, ByVal s1 As G2dPunto, ByVal prec As Double) As Boolean
        Return DistanzaPuntoSegmento2(p, s0, s1) <= prec * prec
    End Function
    Public Function PuntoInCerchio(ByVal c As G2dPunto, ByVal d As Double, ByVal p As G2dPunto) As Boolean
        Return DistanzaPuntoPunto2(c, p) <= 0.25 * d * d
    End Function
    Public Function PuntoInTriangolo(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal p2 As G2dPunto, ByVal p As G2dPunto) As Boolean
        Return PuntoInTriangolo(p0, p1, p2, p, 0.0)
    End Function
    ''' <summary>Vero se p e' interno o sul bordo del triangolo (coordinate baricentriche con tolleranza prec)</summary>
    Public Function PuntoInTriangolo(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal p2 As G2dPunto, ByVal p As G2dPunto, ByVal prec As Double) As Boolean
        Dim v0 As New G2dVettore(p0, p2), v1 As New G2dVettore(p0, p1), v2 As New G2dVettore(p0, p)
        Dim d00 As Double = v0 * v0, d01 As Double = v0 * v1, d02 As Double = v0 * v2
        Dim d11 As Double = v1 * v1, d12 As Double = v1 * v2
        Dim den As Double = d00 * d11 - d01 * d01
        If den = 0 Then Return False
        Dim u As Double = (d11 * d02 - d01 * d12) / den
        Dim v As Double = (d00 * d12 - d01 * d02) / den
        Return (u >= -prec AndAlso v >= -prec AndAlso u + v <= 1.0 + prec)
    End Function
#End Region

#Region " Proiezioni "
    ''' <summary>Proiezione ortogonale di p sulla retta per pr di direzione vr</summary>
    Public Sub ProiettaPuntoSuRetta(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal p As G2dPunto, ByRef ppr As G2dPunto)
        Dim m2 As Double = vr.Modulo2
        If m2 <= 0 Then
            ppr = pr
            Return
        End If
        Dim t As Double = vr.ProdScal(pr, p) / m2
        ppr = New G2dPunto(pr.x + t * vr.u, pr.y + t * vr.v)
    End Sub
    ''' <summary>
    ''' Proiezione ortogonale di p sulla retta del segmento s0-s1: vero se cade nel segmento (entro
    ''' la distanza prec dagli estremi)
    ''' </summary>
    Public Function ProiettaPuntoSuSegmento(ByVal s0 As G2dPunto, ByVal s1 As G2dPunto, ByVal p As G2dPunto, ByRef ppr As G2dPunto, Optional ByVal prec As Double = 0.0) As Boolean
        Dim ux As Double = s1.x - s0.x, uy As Double = s1.y - s0.y
        Dim d As Double = ux * ux + uy * uy
        If d <= 0 Then
            ppr = s0
            Return True
        End If
        Dim t As Double = ((p.x - s0.x) * ux + (p.y - s0.y) * uy) / d
        ppr = New G2dPunto(s0.x + t * ux, s0.y + t * uy)
        Dim tt As Double = prec / Sqrt(d)
        Return t >= -tt AndAlso t <= 1 + tt
    End Function
    ''' <summary>Punto del raggio piu' vicino a p: falso se la proiezione cade prima dell'origine (ppr = pr)</summary>
    Public Function ProiettaPuntoSuRaggio(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
        If vr.ProdScal(pr, p) < 0 Then
            ppr = pr
            Return False
        End If
        ProiettaPuntoSuRetta(pr, vr, p, ppr)
        Return True
    End Function
    ''' <summary>Punto del cerchio (centro c, diametro d) piu' vicino a p</summary>
    Public Sub ProiettaPuntoSuCerchio(ByVal c As G2dPunto, ByVal d As Double, ByVal p As G2dPunto, ByRef ppr As G2dPunto)
        Dim l As Double = DistanzaPuntoPunto(c, p)
        If l <= 0 Then
            ppr = New G2dPunto(c.x + 0.5 * d, c.y)
        Else
            ppr = New G2dPunto(c.x + 0.5 * d * (p.x - c.x) / l, c.y + 0.5 * d * (p.y - c.y) / l)
        End If
    End Sub
    ''' <summary>
    ''' Punto dell'arco (centro c, antiorario da pi a pf) piu' vicino a p: vero se e' la proiezione
    ''' sulla circonferenza, falso se e' l'estremo piu' vicino
    ''' </summary>
    Public Function ProiettaPuntoSuArco(ByVal c As G2dPunto, ByVal pi As G2dPunto, ByVal pf As G2dPunto, ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
        Dim r As Double = DistanzaPuntoPunto(c, pi)
        If r <= 0 OrElse p = c Then
            ppr = pi
            Return True
        End If
        If SuArco(c, pi, pf, p) Then
            Dim l As Double = DistanzaPuntoPunto(c, p)
            ppr = New G2dPunto(c.x + r * (p.x - c.x) / l, c.y + r * (p.y - c.y) / l)
            Return True
        End If
        If DistanzaPuntoPunto2(p, pi) <= DistanzaPuntoPunto2(p, pf) Then ppr = pi Else ppr = pf
        Return False
    End Function

    'Estensione dell'arco antiorario da pi a pf (angolo giro per estremi coincidenti)
    Private Function EstensioneArco(ByVal c As G2dPunto, ByVal pi As G2dPunto, ByVal pf As G2dPunto) As Double
        Dim e As Double = Angolo(pi, pf, c)
        If e <= 0 Then e = 2 * Math.PI
        Return e
    End Function
    'Vero se la direzione da c a p cade entro l'arco antiorario da pi a pf
    Private Function SuArco(ByVal c As G2dPunto, ByVal pi As G2dPunto, ByVal pf As G2dPunto, ByVal p As G2dPunto) As Boolean
        Dim a As Double = Angolo(pi, p, c)
        Dim e As Double = EstensioneArco(c, pi, pf)
        Const tol As Double = 0.000000001
        Return a <= e + tol OrElse a >= 2 * Math.PI - tol
    End Function
#End Region

#Region " Intersezioni tra linee "
    'Tipi di linea per IntersecaLinee: retta (t qualunque), raggio (t >= 0), segmento (0 <= t <= 1)
    Private Const LinRetta As Integer = 0
    Private Const LinRaggio As Integer = 1
    Private Const LinSegmento As Integer = 2

    'Vero se il parametro t rientra nei limiti della linea (con tolleranza tt)
    Private Function EntroLimiti(ByVal t As Double, ByVal lim As Integer, ByVal tt As Double) As Boolean
        If lim = LinRetta Then Return True
        If t < -tt Then Return False
        If lim = LinSegmento AndAlso t > 1 + tt Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Intersezione delle linee p0 + t v0 e p1 + s v1 (retta, raggio o segmento secondo lim0, lim1).
    ''' Restituisce 0 se non si intersecano, 1 se si intersecano in q0, 2 se sono sovrapposte (q0 e
    ''' q1 estremi della parte comune, per parti illimitate q1 = q0 + v0). prec e' la tolleranza
    ''' sulle distanze.
    ''' </summary>
    Private Function IntersecaLinee(ByVal p0 As G2dPunto, ByVal v0 As G2dVettore, ByVal lim0 As Integer,
                                    ByVal p1 As G2dPunto, ByVal v1 As G2dVettore, ByVal lim1 As Integer,
                                    ByRef q0 As G2dPunto, ByRef q1 As G2dPunto, ByVal prec As Double) As Integer
        Dim l0 As Double = v0.Modulo, l1 As Double = v1.Modulo
        If l0 <= 0 OrElse l1 <= 0 Then
            'Linea degenere in un punto
            If l0 <= 0 AndAlso l1 <= 0 Then
                If DistanzaPuntoPunto(p0, p1) <= prec Then q0 = p0 : Return 1
                Return 0
            End If
            Dim pp As G2dPunto = If(l0 <= 0, p0, p1)
            Dim pl As G2dPunto = If(l0 <= 0, p1, p0), vl As G2dVettore = If(l0 <= 0, v1, v0)
            Dim ll As Integer = If(l0 <= 0, lim1, lim0)
            Dim f As G2dPunto
            ProiettaPuntoSuRetta(pl, vl, pp, f)
            Dim tf As Double = vl.ProdScal(pl, f) / vl.Modulo2
            If DistanzaPuntoPunto(pp, f) <= prec AndAlso EntroLimiti(tf, ll, prec / vl.Modulo) Then q0 = pp : Return 1
            Return 0
        End If
        Dim den As Double = v0.u * v1.v - v0.v * v1.u
        Dim dx As Double = p1.x - p0.x, dy As Double = p1.y - p0.y
        If Abs(den) > EpsRel * l0 * l1 Then
            Dim t As Double = (dx * v1.v - dy * v1.u) / den
            Dim s As Double = (dx * v0.v - dy * v0.u) / den
            If Not EntroLimiti(t, lim0, prec / l0) OrElse Not EntroLimiti(s, lim1, prec / l1) Then Return 0
            q0 = New G2dPunto(p0.x + t * v0.u, p0.y + t * v0.v)
            Return 1
        End If
        'Parallele: si sovrappongono solo se allineate
        If DistanzaPuntoRetta(p1, p0, v0) > prec Then Return 0
        Dim lo0 As Double = If(lim0 = LinRetta, Double.NegativeInfinity, 0.0)
        Dim hi0 As Double = If(lim0 = LinSegmento, 1.0, Double.PositiveInfinity)
        Dim ta As Double = (dx * v0.u + dy * v0.v) / (l0 * l0)
        Dim k As Double = (v1.u * v0.u + v1.v * v0.v) / (l0 * l0)
        Dim sa As Double = If(lim1 = LinRetta, Double.NegativeInfinity, 0.0)
        Dim sb As Double = If(lim1 = LinSegmento, 1.0, Double.PositiveInfinity)
        Dim ua As Double = If(Double.IsInfinity(sa), Double.NegativeInfinity * Sign(k), ta + k * sa)
        Dim ub As Double = If(Double.IsInfinity(sb), Double.PositiveInfinity * Sign(k), ta + k * sb)
        Dim lo As Double = Max(lo0, Min(ua, ub)), hi As Double = Min(hi0, Max(ua, ub))
        Dim tt As Double = prec / l0
        If lo > hi + tt Then Return 0
        If hi - lo <= tt Then
            Dim tm As Double = If(Double.IsInfinity(lo), hi, lo)
            q0 = New G2dPunto(p0.x + tm * v0.u, p0.y + tm * v0.v)
            Return 1
        End If
        If Double.IsInfinity(lo) AndAlso Double.IsInfinity(hi) Then
            q0 = p0 : q1 = New G2dPunto(p0, v0)
        ElseIf Double.IsInfinity(lo) Then
            q0 = New G2dPunto(p0, v0, hi) : q1 = New G2dPunto(q0, v0, -1.0)
        ElseIf Double.IsInfinity(hi) Then
            q0 = New G2dPunto(p0, v0, lo) : q1 = New G2dPunto(q0, v0)
        Else
            q0 = New G2dPunto(p0, v0, lo) : q1 = New G2dPunto(p0, v0, hi)
        End If
        Return 2
    End Function

    ''' <summary>Intersezione delle rette p0 + t v0 e p1 + s v1: 1 se incidenti (in p), 0 se parallele, 2 se coincidenti</summary>
    Public Function IntersecaRette(ByVal p0 As G2dPunto, ByVal v0 As G2dVettore, ByVal p1 As G2dPunto, ByVal v1 As G2dVettore, ByRef p As G2dPunto, Optional ByVal prec As Double = 0.0) As Integer
        Dim q As G2dPunto
        Return IntersecaLinee(p0, v0, LinRetta, p1, v1, LinRetta, p, q, prec)
    End Function
    ''' <summary>Intersezione di due raggi (semirette): 0, 1 (in p) o 2 se sovrapposti</summary>
    Public Function IntersecaRaggi(ByVal pr0 As G2dPunto, ByVal vr0 As G2dVettore, ByVal pr1 As G2dPunto, ByVal vr1 As G2dVettore, ByRef p As G2dPunto, Optional ByVal prec As Double = 0.0) As Integer
        Dim q As G2dPunto
        Return IntersecaLinee(pr0, vr0, LinRaggio, pr1, vr1, LinRaggio, p, q, prec)
    End Function
    ''' <summary>Intersezione del raggio pr, vr con la retta pl, vl: 0, 1 (in p) o 2 se sovrapposti</summary>
    Public Function IntersecaRaggioRetta(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal pl As G2dPunto, ByVal vl As G2dVettore, ByRef p As G2dPunto, Optional ByVal prec As Double = 0.0) As Integer
        Dim q As G2dPunto
        Return IntersecaLinee(pr, vr, LinRaggio, pl, vl, LinRetta, p, q, prec)
    End Function
    ''' <summary>Intersezione dei segmenti a0-a1 e b0-b1: 0, 1 (in p0) o 2 se sovrapposti (parte comune p0-p1)</summary>
    Public Function IntersecaSegmenti(ByVal a0 As G2dPunto, ByVal a1 As G2dPunto, ByVal b0 As G2dPunto, ByVal b1 As G2dPunto,
                                      ByRef p0 As G2dPunto, ByRef p1 As G2dPunto, Optional ByVal prec As Double = 0.0) As Integer
        Return IntersecaLinee(a0, New G2dVettore(a0, a1), LinSegmento, b0, New G2dVettore(b0, b1), LinSegmento, p0, p1, prec)
    End Function
    ''' <summary>Intersezione del segmento s0-s1 con il raggio pr, vr: 0, 1 (in p0) o 2 se sovrapposti (p0-p1)</summary>
    Public Function IntersecaSegmentoRaggio(ByVal s0 As G2dPunto, ByVal s1 As G2dPunto, ByVal pr As G2dPunto, ByVal vr As G2dVettore,
                                            ByRef p0 As G2dPunto, ByRef p1 As G2dPunto, Optional ByVal prec As Double = 0.0) As Integer
        Return IntersecaLinee(s0, New G2dVettore(s0, s1), LinSegmento, pr, vr, LinRaggio, p0, p1, prec)
    End Function
    ''' <summary>Intersezione del segmento s0-s1 con la retta pr, vr: 0, 1 (in p) o 2 se il segmento giace sulla retta</summary>
    Public Function IntersecaSegmentoRetta(ByVal s0 As G2dPunto, ByVal s1 As G2dPunto, ByVal pr As G2dPunto, ByVal vr As G2dVettore,
                                           ByRef p As G2dPunto, Optional ByVal prec As Double = 0.0) As Integer
        Dim q As G2dPunto
        Return IntersecaLinee(s0, New G2dVettore(s0, s1), LinSegmento, pr, vr, LinRetta, p, q, prec)
    End Function
#End Region

#Region " Intersezioni con cerchi e archi "
    'Intersezioni della linea p0 + t v0 (lim come IntersecaLinee) con il cerchio di centro c e raggio r
    Private Function IntersecaLineaCerchio(ByVal p0 As G2dPunto, ByVal v0 As G2dVettore, ByVal lim As Integer,
                                           ByVal c As G2dPunto, ByVal r As Double,
                                           ByRef q0 As G2dPunto, ByRef q1 As G2dPunto) As Integer
        Dim a As Double = v0.Modulo2
        If a <= 0 OrElse r < 0 Then Return 0
        Dim fx As Double = p0.x - c.x, fy As Double = p0.y - c.y
        Dim b As Double = 2 * (v0.u * fx + v0.v * fy)
        Dim cc As Double = fx * fx + fy * fy - r * r
        Dim disc As Double = b * b - 4 * a * cc
        If disc < 0 Then
            If disc < -EpsRel * (b * b + Abs(4 * a * cc)) Then Return 0
            disc = 0
        End If
        Dim sq As Double = Sqrt(disc)
        Dim ts() As Double
        If sq = 0 Then ts = New Double() {-b / (2 * a)} Else ts = New Double() {(-b - sq) / (2 * a), (-b + sq) / (2 * a)}
        Dim n As Integer = 0
        For Each t As Double In ts
            If EntroLimiti(t, lim, EpsRel) Then
                Dim q As New G2dPunto(p0.x + t * v0.u, p0.y + t * v0.v)
                If n = 0 Then q0 = q Else q1 = q
                n += 1
            End If
        Next
        Return n
    End Function

    'Intersezioni dei cerchi (c0, r0) e (c1, r1)
    Private Function IntersecaCerchi(ByVal c0 As G2dPunto, ByVal r0 As Double, ByVal c1 As G2dPunto, ByVal r1 As Double,
                                     ByRef q0 As G2dPunto, ByRef q1 As G2dPunto) As Integer
        Dim d As Double = DistanzaPuntoPunto(c0, c1)
        If d <= 0 Then Return 0
        If d > r0 + r1 * (1 + EpsRel) OrElse d < Abs(r0 - r1) * (1 - EpsRel) Then Return 0
        Dim a As Double = (r0 * r0 - r1 * r1 + d * d) / (2 * d)
        Dim h2 As Double = r0 * r0 - a * a
        Dim ex As Double = (c1.x - c0.x) / d, ey As Double = (c1.y - c0.y) / d
        Dim pm As New G2dPunto(c0.x + a * ex, c0.y + a * ey)
        If h2 <= EpsRel * r0 * r0 Then
            q0 = pm
            Return 1
        End If
        Dim h As Double = Sqrt(h2)
        q0 = New G2dPunto(pm.x - h * ey, pm.y + h * ex)
        q1 = New G2dPunto(pm.x + h * ey, pm.y - h * ex)
        Return 2
    End Function

    'Tiene solo i punti che cadono sull'arco (centro c, antiorario da a0 a a1)
    Private Function FiltraSuArco(ByVal n As Integer, ByVal c As G2dPunto, ByVal a0 As G2dPunto, ByVal a1 As G2dPunto,
                                  ByRef q0 As G2dPunto, ByRef q1 As G2dPunto) As Integer
        Dim m As Integer = 0
        Dim r0 As G2dPunto = q0, r1 As G2dPunto = q1
        If n >= 1 AndAlso SuArco(c, a0, a1, r0) Then q0 = r0 : m = 1
        If n >= 2 AndAlso SuArco(c, a0, a1, r1) Then
            If m = 0 Then q0 = r1 Else q1 = r1
            m += 1
        End If
        Return m
    End Function

    ''' <summary>Intersezioni della retta pr, vr con il cerchio di centro cen e diametro d (0, 1 o 2 punti)</summary>
    Public Function IntersecaRettaCerchio(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal cen As G2dPunto, ByVal d As Double,
                                          ByRef p0 As G2dPunto, ByRef p1 As G2dPunto) As Integer
        Return IntersecaLineaCerchio(pr, vr, LinRetta, cen, 0.5 * d, p0, p1)
    End Function
    Public Function IntersecaRaggioCerchio(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal cen As G2dPunto, ByVal d As Double,
                                           ByRef p0 As G2dPunto, ByRef p1 As G2dPunto) As Integer
        Return IntersecaLineaCerchio(pr, vr, LinRaggio, cen, 0.5 * d, p0, p1)
    End Function
    Public Function IntersecaSegmentoCerchio(ByVal s0 As G2dPunto, ByVal s1 As G2dPunto, ByVal cen As G2dPunto, ByVal d As Double,
                                             ByRef p0 As G2dPunto, ByRef p1 As G2dPunto) As Integer
        Return IntersecaLineaCerchio(s0, New G2dVettore(s0, s1), LinSegmento, cen, 0.5 * d, p0, p1)
    End Function
    ''' <summary>Intersezioni della retta pr, vr con l'arco di centro c antiorario da a0 a a1</summary>
    Public Function IntersecaRettaArco(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal c As G2dPunto, ByVal a0 As G2dPunto, ByVal a1 As G2dPunto,
                                       ByRef p0 As G2dPunto, ByRef p1 As G2dPunto) As Integer
        Dim n As Integer = IntersecaLineaCerchio(pr, vr, LinRetta, c, DistanzaPuntoPunto(c, a0), p0, p1)
        Return FiltraSuArco(n, c, a0, a1, p0, p1)
    End Function
    Public Function IntersecaRaggioArco(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal c As G2dPunto, ByVal a0 As G2dPunto, ByVal a1 As G2dPunto,
                                        ByRef p0 As G2dPunto, ByRef p1 As G2dPunto) As Integer
        Dim n As Integer = IntersecaLineaCerchio(pr, vr, LinRaggio, c, DistanzaPuntoPunto(c, a0), p0, p1)
        Return FiltraSuArco(n, c, a0, a1, p0, p1)
    End Function
    Public Function IntersecaSegmentoArco(ByVal s0 As G2dPunto, ByVal s1 As G2dPunto, ByVal c As G2dPunto, ByVal a0 As G2dPunto, ByVal a1 As G2dPunto,
                                          ByRef p0 As G2dPunto, ByRef p1 As G2dPunto) As Integer
        Dim n As Integer = IntersecaLineaCerchio(s0, New G2dVettore(s0, s1), LinSegmento, c, DistanzaPuntoPunto(c, a0), p0, p1)
        Return FiltraSuArco(n, c, a0, a1, p0, p1)
    End Function
    ''' <summary>Intersezioni dell'arco (c, a0, a1) con il cerchio di centro cen e diametro d</summary>
    Public Function IntersecaArcoCerchio(ByVal c As G2dPunto, ByVal a0 As G2dPunto, ByVal a1 As G2dPunto, ByVal cen As G2dPunto, ByVal d As Double,
                                         ByRef p0 As G2dPunto, ByRef p1 As G2dPunto) As Integer
        Dim n As Integer = IntersecaCerchi(c, DistanzaPuntoPunto(c, a0), cen, 0.5 * d, p0, p1)
        Return FiltraSuArco(n, c, a0, a1, p0, p1)
    End Function
    ''' <summary>Intersezioni degli archi (c0, a0, a1) e (c1, b0, b1)</summary>
    Public Function IntersecaArchi(ByVal c0 As G2dPunto, ByVal a0 As G2dPunto, ByVal a1 As G2dPunto,
                                   ByVal c1 As G2dPunto, ByVal b0 As G2dPunto, ByVal b1 As G2dPunto,
                                   ByRef p0 As G2dPunto, ByRef p1 As G2dPunto) As Integer
        Dim n As Integer = IntersecaCerchi(c0, DistanzaPuntoPunto(c0, a0), c1, DistanzaPuntoPunto(c1, b0), p0, p1)
        n = FiltraSuArco(n, c0, a0, a1, p0, p1)
        Return FiltraSuArco(n, c1, b0, b1, p0, p1)
    End Function
    ''' <summary>
    ''' Centro dell'arco per e0, e1, e2 (centro del cerchio circoscritto): falso se i punti sono
    ''' allineati
    ''' </summary>
    Public Function CentroArco3Pt(ByVal e0 As G2dPunto, ByVal e1 As G2dPunto, ByVal e2 As G2dPunto, ByRef c As G2dPunto) As Boolean
        Dim bx As Double = e1.x - e0.x, by As Double = e1.y - e0.y
        Dim cx As Double = e2.x - e0.x, cy As Double = e2.y - e0.y
        Dim d As Double = 2 * (bx * cy - by * cx)
        If Abs(d) <= EpsRel * (bx * bx + by * by + cx * cx + cy * cy) Then Return False
        Dim b2 As Double = bx * bx + by * by, c2 As Double = cx * cx + cy * cy
        c = New G2dPunto(e0.x + (cy * b2 - by * c2) / d, e0.y + (bx * c2 - cx * b2) / d)
        Return True
    End Function
    ''' <summary>
    ''' Centro del cerchio di raggio |r| per pi e pj: a sinistra della corda orientata da pi a pj per
    ''' r positivo, a destra per r negativo. Falso se la corda supera il diametro.
    ''' </summary>
    Public Function CentroArco2PtR(ByVal pi As G2dPunto, ByVal pj As G2dPunto, ByVal r As Double, ByRef c As G2dPunto) As Boolean
        Dim l As Double = DistanzaPuntoPunto(pi, pj)
        If l <= 0 OrElse l > 2 * Abs(r) Then Return False
        Dim h As Double = Sqrt(Max(0.0, r * r - 0.25 * l * l)) * Sign(r)
        Dim pm As G2dPunto = PuntoMedio(pi, pj)
        c = New G2dPunto(pm.x - h * (pj.y - pi.y) / l, pm.y + h * (pj.x - pi.x) / l)
        Return True
    End Function
    ''' <summary>
    ''' Punti dell'arco di centro c antiorario da p0 a p1, con passo angolare il cui coseno non
    ''' scende sotto cmin, in numero non superiore a nmax (estremi compresi)
    ''' </summary>
    Public Function PuntiSuArco(ByVal c As G2dPunto, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal cmin As Double, ByVal nmax As Integer) As G2dPunto()
        Dim e As Double = EstensioneArco(c, p0, p1)
        Dim pa As Double = Acos(Max(-1.0, Min(1.0, cmin)))
        Dim n As Integer = If(pa > 0, CInt(Ceiling(e / pa)), nmax - 1)
        n = Max(1, Min(n, Max(1, nmax - 1)))
        Dim r(n) As G2dPunto
        For i As Integer = 0 To n
            r(i) = PuntoSuArco(c, p0, e, i / n)
        Next
        r(n) = p1
        Return r
    End Function
#End Region

#Region " Ritaglio "
    'Intervallo del parametro t della linea p + t v interno al rettangolo [pmin, pmax] (Liang-Barsky)
    Private Function TagliaLinea(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal pmin As G2dPunto, ByVal pmax As G2dPunto,
                                 ByRef t0 As Double, ByRef t1 As Double) As Boolean
        Dim pp() As Double = {-v.u, v.u, -v.v, v.v}
        Dim qq() As Double = {p.x - pmin.x, pmax.x - p.x, p.y - pmin.y, pmax.y - p.y}
        For i As Integer = 0 To 3
            If pp(i) = 0 Then
                If qq(i) < 0 Then Return False
            Else
                Dim t As Double = qq(i) / pp(i)
                If pp(i) < 0 Then
                    If t > t0 Then t0 = t
                Else
                    If t < t1 Then t1 = t
                End If
            End If
        Next
        Return t0 <= t1
    End Function
    ''' <summary>
    ''' Parte della retta (o del raggio se rag) pr, vr interna al rettangolo pmin-pmax: 2 se e' un
    ''' segmento q0-q1, 1 se tocca il rettangolo in q0, 0 se e' esterna
    ''' </summary>
    Public Function TagliaRettaRett(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal pmin As G2dPunto, ByVal pmax As G2dPunto,
                                    ByRef q0 As G2dPunto, ByRef q1 As G2dPunto, ByVal rag As Boolean) As Integer
        If vr.Nullo Then Return 0
        Dim t0 As Double = If(rag, 0.0, Double.NegativeInfinity), t1 As Double = Double.PositiveInfinity
        If Not TagliaLinea(pr, vr, pmin, pmax, t0, t1) Then Return 0
        If Double.IsInfinity(t0) OrElse Double.IsInfinity(t1) Then Return 0
        q0 = New G2dPunto(pr, vr, t0)
        q1 = New G2dPunto(pr, vr, t1)
        Return If(t1 > t0, 2, 1)
    End Function
    ''' <summary>Parte del segmento p0-p1 interna al rettangolo pmin-pmax (come TagliaRettaRett)</summary>
    Public Function TagliaSegmentoRett(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pmin As G2dPunto, ByVal pmax As G2dPunto,
                                       ByRef q0 As G2dPunto, ByRef q1 As G2dPunto) As Integer
        Dim v As New G2dVettore(p0, p1)
        If v.Nullo Then
            If p0.x >= pmin.x AndAlso p0.x <= pmax.x AndAlso p0.y >= pmin.y AndAlso p0.y <= pmax.y Then q0 = p0 : q1 = p0 : Return 1
            Return 0
        End If
        Dim t0 As Double = 0.0, t1 As Double = 1.0
        If Not TagliaLinea(p0, v, pmin, pmax, t0, t1) Then Return 0
        q0 = New G2dPunto(p0, v, t0)
        q1 = New G2dPunto(p0, v, t1)
        Return If(t1 > t0, 2, 1)
    End Function
#End Region

#Region " Poligoni "
    ''' <summary>Area con segno (positiva per vertici in senso antiorario) dei primi n punti di v</summary>
    Public Function AreaPoli(ByVal v As IList(Of G2dPunto), ByVal n As Integer) As Double
        Dim a As Double = 0.0
        For i As Integer = 0 To n - 1
            Dim p As G2dPunto = v(i), q As G2dPunto = v((i + 1) Mod n)
            a += (p.x - v(0).x) * (q.y - v(0).y) - (q.x - v(0).x) * (p.y - v(0).y)
        Next
        Return 0.5 * a
    End Function
    ''' <summary>Orientamento dei vertici: 1 antiorario, -1 orario, 0 area nulla</summary>
    Public Function OrientamentoPoli(ByVal v As IList(Of G2dPunto), ByVal n As Integer) As Integer
        Return Sign(AreaPoli(v, n))
    End Function
    ''' <summary>Inverte il verso di percorrenza dei primi n vertici mantenendo il primo</summary>
    Public Sub InvertiPoli(ByVal v As IList(Of G2dPunto), ByVal n As Integer)
        Dim i As Integer = 1, j As Integer = n - 1
        Do While i < j
            Dim t As G2dPunto = v(i)
            v(i) = v(j)
            v(j) = t
            i += 1 : j -= 1
        Loop
    End Sub
    ''' <summary>Baricentro c del poligono; restituisce l'area con segno</summary>
    Public Function CentroidePoli(ByVal v As IList(Of G2dPunto), ByVal n As Integer, ByRef c As G2dPunto) As Double
        If n <= 0 Then c = G2dPunto.Zero : Return 0.0
        Dim o As G2dPunto = v(0)
        Dim a As Double = 0.0, sx As Double = 0.0, sy As Double = 0.0
        For i As Integer = 0 To n - 1
            Dim px As Double = v(i).x - o.x, py As Double = v(i).y - o.y
            Dim qx As Double = v((i + 1) Mod n).x - o.x, qy As Double = v((i + 1) Mod n).y - o.y
            Dim cr As Double = px * qy - qx * py
            a += cr
            sx += (px + qx) * cr
            sy += (py + qy) * cr
        Next
        a = 0.5 * a
        If a = 0 Then
            'Area nulla: media dei vertici
            Dim mx As Double = 0, my As Double = 0
            For i As Integer = 0 To n - 1
                mx += v(i).x : my += v(i).y
            Next
            c = New G2dPunto(mx / n, my / n)
        Else
            c = New G2dPunto(o.x + sx / (6 * a), o.y + sy / (6 * a))
        End If
        Return a
    End Function
    ''' <summary>Momenti statici dell'area del poligono rispetto agli assi per p0 (Sx rispetto all'asse parallelo a x)</summary>
    Public Sub MomStaticiPoli(ByVal v As IList(Of G2dPunto), ByVal n As Integer, ByVal p0 As G2dPunto, ByRef Sx As Double, ByRef Sy As Double)
        Dim c As G2dPunto
        Dim a As Double = Abs(CentroidePoli(v, n, c))
        Sx = a * (c.y - p0.y)
        Sy = a * (c.x - p0.x)
    End Sub
    ''' <summary>Momenti d'inerzia Jx, Jy e centrifugo Jxy del poligono rispetto agli assi baricentrici</summary>
    Public Sub MomInerziaPoli(ByVal v As IList(Of G2dPunto), ByVal n As Integer, ByRef Jx As Double, ByRef Jy As Double, ByRef Jxy As Double)
        Dim c As G2dPunto
        Dim a As Double = CentroidePoli(v, n, c)
        Dim ix As Double = 0, iy As Double = 0, ixy As Double = 0
        For i As Integer = 0 To n - 1
            Dim px As Double = v(i).x - c.x, py As Double = v(i).y - c.y
            Dim qx As Double = v((i + 1) Mod n).x - c.x, qy As Double = v((i + 1) Mod n).y - c.y
            Dim cr As Double = px * qy - qx * py
            ix += cr * (py * py + py * qy + qy * qy)
            iy += cr * (px * px + px * qx + qx * qx)
            ixy += cr * (px * qy + 2 * px * py + 2 * qx * qy + qx * py)
        Next
        Dim s As Integer = If(a < 0, -1, 1)
        Jx = s * ix / 12
        Jy = s * iy / 12
        Jxy = s * ixy / 24
    End Sub
    ''' <summary>
    ''' Posizione di p rispetto al poligono: indice di avvolgimento (positivo se p e' interno a un
    ''' poligono antiorario, negativo se interno a uno orario, 0 se esterno). Un punto sul contorno
    ''' e' interno.
    ''' </summary>
    Public Function PuntoInPoli(ByVal v As IList(Of G2dPunto), ByVal n As Integer, ByVal p As G2dPunto) As Integer
        Dim w As Integer = 0
        For i As Integer = 0 To n - 1
            Dim a As G2dPunto = v(i), b As G2dPunto = v((i + 1) Mod n)
            Dim cr As Double = (b.x - a.x) * (p.y - a.y) - (p.x - a.x) * (b.y - a.y)
            If cr = 0 AndAlso DistanzaPuntoSegmento2(p, a, b) = 0 Then
                Dim o As Integer = OrientamentoPoli(v, n)
                Return If(o = 0, 1, o)
            End If
            If a.y <= p.y Then
                If b.y > p.y AndAlso cr > 0 Then w += 1
            Else
                If b.y <= p.y AndAlso cr < 0 Then w -= 1
            End If
        Next
        Return w
    End Function
    ''' <summary>Vero se i lati non adiacenti del poligono non si intersecano</summary>
    Public Function SemplicePoli(ByVal v As IList(Of G2dPunto), ByVal n As Integer) As Boolean
        Dim q0, q1 As G2dPunto
        For i As Integer = 0 To n - 1
            For j As Integer = i + 2 To n - 1
                If i = 0 AndAlso j = n - 1 Then Continue For
                If IntersecaSegmenti(v(i), v((i + 1) Mod n), v(j), v((j + 1) Mod n), q0, q1) > 0 Then Return False
            Next
        Next
        Return True
    End Function
    ''' <summary>Vero se tutti i vertici di pint sono interni (o sul contorno) a pest</summary>
    Public Function ElementoInterno(ByVal pest As G2dPoligono, ByVal pint As G2dPoligono) As Boolean
        If pest Is Nothing OrElse pint Is Nothing Then Return False
        For i As Integer = 0 To pint.NumVertici - 1
            If Not pest.Contiene(pint.Vertice(i)) Then Return False
        Next
        Return True
    End Function

    'Aggiunge q a ip se non coincide con un punto gia' aggiunto dalla stessa chiamata (da i0)
    Private Function AggiungiPunto(ByVal ip As G2dInsPunti, ByVal i0 As Integer, ByVal q As G2dPunto) As Integer
        If ip Is Nothing Then Return 1
        Dim lp As IList(Of G2dPunto) = ip
        For i As Integer = i0 To lp.Count - 1
            If DistanzaPuntoPunto2(lp(i), q) = 0 Then Return 0
        Next
        lp.Add(q)
        Return 1
    End Function
    'Intersezioni dei lati del poligono con una linea (segmento, raggio, retta o arco)
    Private Function IntersecaPoligono(ByVal v As IList(Of G2dPunto), ByVal n As Integer, ByVal tipo As Integer,
                                       ByVal a As G2dPunto, ByVal b As G2dPunto, ByVal vr As G2dVettore, ByVal c As G2dPunto,
                                       ByVal ip As G2dInsPunti, ByVal solotest As Boolean) As Integer
        Dim i0 As Integer = If(ip Is Nothing, 0, CType(ip, IList(Of G2dPunto)).Count)
        Dim cnt As Integer = 0
        For i As Integer = 0 To n - 1
            Dim s0 As G2dPunto = v(i), s1 As G2dPunto = v((i + 1) Mod n)
            Dim q0, q1 As G2dPunto, k As Integer
            Select Case tipo
                Case LinSegmento : k = IntersecaSegmenti(s0, s1, a, b, q0, q1)
                Case LinRaggio : k = IntersecaSegmentoRaggio(s0, s1, a, vr, q0, q1)
                Case LinRetta : k = IntersecaSegmentoRetta(s0, s1, a, vr, q0)
                    If k = 2 Then q0 = s0 : q1 = s1
                Case Else : k = IntersecaSegmentoArco(s0, s1, c, a, b, q0, q1)
            End Select
            If k > 0 AndAlso solotest Then Return 1
            If k >= 1 Then cnt += AggiungiPunto(ip, i0, q0)
            If k >= 2 Then cnt += AggiungiPunto(ip, i0, q1)
        Next
        Return cnt
    End Function
    Public Function IntersecaPoligonoSegmento(ByVal v As IList(Of G2dPunto), ByVal n As Integer, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As Boolean
        Return IntersecaPoligono(v, n, LinSegmento, p0, p1, G2dVettore.Zero, p0, Nothing, True) > 0
    End Function
    ''' <summary>Aggiunge a ip le intersezioni dei lati con il segmento p0-p1 e ne restituisce il numero</summary>
    Public Function IntersecaPoligonoSegmento(ByVal v As IList(Of G2dPunto), ByVal n As Integer, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti) As Integer
        Return IntersecaPoligono(v, n, LinSegmento, p0, p1, G2dVettore.Zero, p0, ip, False)
    End Function
    ''' <summary>Vero se la retta pr, vr (il raggio se rag) interseca il contorno del poligono</summary>
    Public Function IntersecaPoligonoRetta(ByVal v As IList(Of G2dPunto), ByVal n As Integer, ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal rag As Boolean) As Boolean
        Return IntersecaPoligono(v, n, If(rag, LinRaggio, LinRetta), pr, pr, vr, pr, Nothing, True) > 0
    End Function
    Public Function IntersecaPoligonoRetta(ByVal v As IList(Of G2dPunto), ByVal n As Integer, ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal ip As G2dInsPunti, ByVal rag As Boolean) As Integer
        Return IntersecaPoligono(v, n, If(rag, LinRaggio, LinRetta), pr, pr, vr, pr, ip, False)
    End Function
    ''' <summary>Vero se l'arco di centro c antiorario da p0 a p1 interseca il contorno del poligono</summary>
    Public Function IntersecaPoligonoArco(ByVal v As IList(Of G2dPunto), ByVal n As Integer, ByVal c As G2dPunto, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As Boolean
        Return IntersecaPoligono(v, n, -1, p0, p1, G2dVettore.Zero, c, Nothing, True) > 0
    End Function
    Public Function IntersecaPoligonoArco(ByVal v As IList(Of G2dPunto), ByVal n As Integer, ByVal c As G2dPunto, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti) As Integer
        Return IntersecaPoligono(v, n, -1, p0, p1, G2dVettore.Zero, c, ip, False)
    End Function

    'Coordinata x (ax = 0) o y (ax = 1) di p
    Private Function Coord(ByVal p As G2dPunto, ByVal ax As Integer) As Double
        Return If(ax = 0, p.x, p.y)
    End Function
    'Indice del punto estremo tra v(i0) e v(i0 + n - 1): prima per la coordinata ax0 (massima se
    's0 = 1, minima se -1), a parita' (entro prec) per la coordinata ax1 nel verso s1
    Private Function IndicePuntoEstremo(ByVal v As IList(Of G2dPunto), ByVal i0 As Integer, ByVal n As Integer,
                                        ByVal ax0 As Integer, ByVal s0 As Integer, ByVal ax1 As Integer, ByVal s1 As Integer, ByVal prec As Double) As Integer
        If n <= 0 Then Return -1
        Dim best As Integer = i0
        For i As Integer = i0 + 1 To i0 + n - 1
            Dim d As Double = (Coord(v(i), ax0) - Coord(v(best), ax0)) * s0
            If d > prec Then
                best = i
            ElseIf d >= -prec AndAlso (Coord(v(i), ax1) - Coord(v(best), ax1)) * s1 > 0 Then
                best = i
            End If
        Next
        Return best
    End Function
    ''' <summary>Punto piu' in basso, a parita' il piu' a sinistra</summary>
    Public Function IndicePuntoInfSin(ByVal v As IList(Of G2dPunto), ByVal i0 As Integer, ByVal n As Integer, Optional ByVal prec As Double = 0.0) As Integer
        Return IndicePuntoEstremo(v, i0, n, 1, -1, 0, -1, prec)
    End Function
    Public Function IndicePuntoInfDes(ByVal v As IList(Of G2dPunto), ByVal i0 As Integer, ByVal n As Integer, Optional ByVal prec As Double = 0.0) As Integer
        Return IndicePuntoEstremo(v, i0, n, 1, -1, 0, 1, prec)
    End Function
    Public Function IndicePuntoSupSin(ByVal v As IList(Of G2dPunto), ByVal i0 As Integer, ByVal n As Integer, Optional ByVal prec As Double = 0.0) As Integer
        Return IndicePuntoEstremo(v, i0, n, 1, 1, 0, -1, prec)
    End Function
    Public Function IndicePuntoSupDes(ByVal v As IList(Of G2dPunto), ByVal i0 As Integer, ByVal n As Integer, Optional ByVal prec As Double = 0.0) As Integer
        Return IndicePuntoEstremo(v, i0, n, 1, 1, 0, 1, prec)
    End Function
    ''' <summary>Punto piu' a sinistra, a parita' il piu' in basso</summary>
    Public Function IndicePuntoSinInf(ByVal v As IList(Of G2dPunto), ByVal i0 As Integer, ByVal n As Integer, Optional ByVal prec As Double = 0.0) As Integer
        Return IndicePuntoEstremo(v, i0, n, 0, -1, 1, -1, prec)
    End Function
    Public Function IndicePuntoSinSup(ByVal v As IList(Of G2dPunto), ByVal i0 As Integer, ByVal n As Integer, Optional ByVal prec As Double = 0.0) As Integer
        Return IndicePuntoEstremo(v, i0, n, 0, -1, 1, 1, prec)
    End Function
    Public Function IndicePuntoDesInf(ByVal v As IList(Of G2dPunto), ByVal i0 As Integer, ByVal n As Integer, Optional ByVal prec As Double = 0.0) As Integer
        Return IndicePuntoEstremo(v, i0, n, 0, 1, 1, -1, prec)
    End Function
    Public Function IndicePuntoDesSup(ByVal v As IList(Of G2dPunto), ByVal i0 As Integer, ByVal n As Integer, Optional ByVal prec As Double = 0.0) As Integer
        Return IndicePuntoEstremo(v, i0, n, 0, 1, 1, 1, prec)
    End Function

    ''' <summary>
    ''' Rettangolo di area minima che contiene i primi n punti di v: vertici p0..p3 in senso
    ''' antiorario (orario se orario). Falso se i punti non racchiudono un'area.
    ''' </summary>
    Public Function RettangoloCircoscrittoAreaMin(ByVal v As IList(Of G2dPunto), ByVal n As Integer, ByVal orario As Boolean,
                                                  ByRef p0 As G2dPunto, ByRef p1 As G2dPunto, ByRef p2 As G2dPunto, ByRef p3 As G2dPunto,
                                                  ByVal prec As Double) As Boolean
        'Inviluppo convesso (catena monotona)
        Dim pts As New List(Of G2dPunto)
        For i As Integer = 0 To n - 1
            pts.Add(v(i))
        Next
        pts.Sort(Function(a, b) If(a.x <> b.x, a.x.CompareTo(b.x), a.y.CompareTo(b.y)))
        Dim h As New List(Of G2dPunto)
        For pass As Integer = 0 To 1
            Dim st As Integer = h.Count
            Dim seq As IEnumerable(Of G2dPunto) = If(pass = 0, CType(pts, IEnumerable(Of G2dPunto)), Enumerable.Reverse(pts))
            For Each p As G2dPunto In seq
                Do While h.Count >= st + 2 AndAlso
                    (h(h.Count - 1).x - h(h.Count - 2).x) * (p.y - h(h.Count - 2).y) - (h(h.Count - 1).y - h(h.Count - 2).y) * (p.x - h(h.Count - 2).x) <= 0
                    h.RemoveAt(h.Count - 1)
                Loop
                h.Add(p)
            Next
            h.RemoveAt(h.Count - 1)
        Next
        If h.Count < 3 OrElse Abs(AreaPoli(h, h.Count)) <= prec * prec Then Return False
        Dim amin As Double = Double.MaxValue
        For i As Integer = 0 To h.Count - 1
            Dim e As New G2dVettore(h(i), h((i + 1) Mod h.Count))
            If e.Modulo <= prec Then Continue For
            e.Versore()
            Dim w As G2dVettore = e.Ruotato90a
            Dim umi As Double = Double.MaxValue, uma As Double = Double.MinValue
            Dim wmi As Double = Double.MaxValue, wma As Double = Double.MinValue
            For Each q As G2dPunto In h
                Dim pu As Double = q.x * e.u + q.y * e.v, pw As Double = q.x * w.u + q.y * w.v
                umi = Min(umi, pu) : uma = Max(uma, pu) : wmi = Min(wmi, pw) : wma = Max(wma, pw)
            Next
            Dim a As Double = (uma - umi) * (wma - wmi)
            If a < amin Then
                amin = a
                p0 = New G2dPunto(umi * e.u + wmi * w.u, umi * e.v + wmi * w.v)
                p1 = New G2dPunto(uma * e.u + wmi * w.u, uma * e.v + wmi * w.v)
                p2 = New G2dPunto(uma * e.u + wma * w.u, uma * e.v + wma * w.v)
                p3 = New G2dPunto(umi * e.u + wma * w.u, umi * e.v + wma * w.v)
            End If
        Next
        If amin = Double.MaxValue Then Return False
        If orario Then
            Dim t As G2dPunto = p1 : p1 = p3 : p3 = t
        End If
        Return True
    End Function

    ''' <summary>
    ''' Trasla parallelamente la spezzata dei primi n punti di src alla distanza l (a destra del
    ''' verso di percorrenza se dx, altrimenti a sinistra) scrivendo i punti in dst; se il primo
    ''' punto coincide con l'ultimo la spezzata e' chiusa. Restituisce il numero di punti traslati.
    ''' </summary>
    Public Function TrasportaPunti(ByVal src As IList(Of G2dPunto), ByVal dst As IList(Of G2dPunto), ByVal n As Integer, ByVal l As Double, ByVal dx As Boolean) As Integer
        If n < 2 Then Return 0
        Dim chiusa As Boolean = n > 3 AndAlso src(0) = src(n - 1)
        Dim s As Double = If(dx, -1.0, 1.0) * l
        For i As Integer = 0 To n - 1
            'Direzioni dei lati che precedono e seguono il punto (saltando i lati nulli)
            Dim vp As G2dVettore = G2dVettore.Zero, vs As G2dVettore = G2dVettore.Zero
            Dim j As Integer = i, k As Integer
            For k = 1 To n - 1
                j -= 1
                If j < 0 Then
                    If Not chiusa Then Exit For
                    j = n - 2
                End If
                vp = New G2dVettore(src(j), src(i))
                If Not vp.Nullo Then Exit For
            Next
            j = i
            For k = 1 To n - 1
                j += 1
                If j > n - 1 Then
                    If Not chiusa Then Exit For
                    j = 1
                End If
                vs = New G2dVettore(src(i), src(j))
                If Not vs.Nullo Then Exit For
            Next
            If vp.Nullo AndAlso vs.Nullo Then Return i
            If vp.Nullo Then vp = vs
            If vs.Nullo Then vs = vp
            vp.Versore() : vs.Versore()
            'Rette traslate (normale sinistra) dei due lati
            Dim q0 As New G2dPunto(src(i), vp.Ruotato90a, s)
            Dim q1 As New G2dPunto(src(i), vs.Ruotato90a, s)
            Dim q As G2dPunto
            If IntersecaRette(q0, vp, q1, vs, q) <> 1 Then q = q1
            dst(i) = q
        Next
        Return n
    End Function

    ''' <summary>Ripartizione dei punti del triangolo p(0..2) con valori v(0..2) entro la fascia lmi-lma: numero di vertici del poligono posto in pto</summary>
    Public Function IsobandaTri(ByVal p() As G2dPunto, ByVal v() As Double, ByVal lmi As Double, ByVal lma As Double, ByVal pto() As G2dPunto) As Integer
        Dim pts As New List(Of G2dPunto)(New G2dPunto() {p(0), p(1), p(2)})
        Dim val As New List(Of Double)(New Double() {v(0), v(1), v(2)})
        TagliaIsovalore(pts, val, lmi, 1)
        TagliaIsovalore(pts, val, lma, -1)
        Dim n As Integer = Min(pts.Count, pto.Length)
        For i As Integer = 0 To n - 1
            pto(i) = pts(i)
        Next
        Return n
    End Function
    'Sutherland-Hodgman sul valore interpolato: tiene la parte con (valore - lim) * s >= 0
    Private Sub TagliaIsovalore(ByVal pts As List(Of G2dPunto), ByVal val As List(Of Double), ByVal lim As Double, ByVal s As Integer)
        Dim np As New List(Of G2dPunto), nv As New List(Of Double)
        Dim n As Integer = pts.Count
        For i As Integer = 0 To n - 1
            Dim j As Integer = (i + 1) Mod n
            Dim ina As Boolean = (val(i) - lim) * s >= 0, inb As Boolean = (val(j) - lim) * s >= 0
            If ina Then np.Add(pts(i)) : nv.Add(val(i))
            If ina <> inb Then
                Dim t As Double = (lim - val(i)) / (val(j) - val(i))
                np.Add(PuntoMedio(pts(i), pts(j), t)) : nv.Add(lim)
            End If
        Next
        pts.Clear() : pts.AddRange(np)
        val.Clear() : val.AddRange(nv)
    End Sub
    ''' <summary>Segmento l0-l1 della linea di livello v nel triangolo p0, p1, p2 con valori v0, v1, v2 (falso se non lo attraversa)</summary>
    Public Function IsolineaTri(ByVal p0 As G2dPunto, ByVal v0 As Double, ByVal p1 As G2dPunto, ByVal v1 As Double, ByVal p2 As G2dPunto, ByVal v2 As Double,
                                ByVal v As Double, ByRef l0 As G2dPunto, ByRef l1 As G2dPunto) As Boolean
        Dim kz As Integer = If(v0 > v, 4, 0)
        If v1 > v Then kz += 2
        If v2 > v Then kz += 1
        Select Case kz
            Case 3, 4 : l0 = PuntoMedio(p0, p1, (v - v0) / (v1 - v0)) : l1 = PuntoMedio(p0, p2, (v - v0) / (v2 - v0))
            Case 2, 5 : l0 = PuntoMedio(p1, p0, (v - v1) / (v0 - v1)) : l1 = PuntoMedio(p1, p2, (v - v1) / (v2 - v1))
            Case 1, 6 : l0 = PuntoMedio(p2, p1, (v - v2) / (v1 - v2)) : l1 = PuntoMedio(p2, p0, (v - v2) / (v0 - v2))
            Case Else : l0 = G2dPunto.Zero : l1 = G2dPunto.Zero : Return False
        End Select
        Return True
    End Function
#End Region

#Region " Aree e momenti di figure elementari "
    ''' <summary>Doppio dell'area con segno del triangolo (positivo se antiorario)</summary>
    Public Function AreaTriangolo2(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal p2 As G2dPunto) As Double
        Return AreaTriangolo2(p0.x, p0.y, p1.x, p1.y, p2.x, p2.y)
    End Function
    Public Function AreaTriangolo2(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Return (x1 - x0) * (y2 - y0) - (x2 - x0) * (y1 - y0)
    End Function
    ''' <summary>Area del cerchio di diametro d</summary>
    Public Function AreaCerchio(ByVal d As Double) As Double
        Return 0.25 * Math.PI * d * d
    End Function
    ''' <summary>Momento d'inerzia baricentrico del cerchio di diametro d</summary>
    Public Function MomJCerchio(ByVal d As Double) As Double
        Return Math.PI * d * d * d * d / 64.0
    End Function
    ''' <summary>Momento d'inerzia polare del cerchio di diametro d</summary>
    Public Function MomJpCerchio(ByVal d As Double) As Double
        Return Math.PI * d * d * d * d / 32.0
    End Function
    ''' <summary>
    ''' Segmento circolare di altezza h del cerchio di raggio r: area a e lunghezza l della corda
    ''' </summary>
    Public Sub AreaSegmentoCircolare(ByVal r As Double, ByVal h As Double, ByRef a As Double, ByRef l As Double)
        If r <= 0 OrElse h <= 0 Then a = 0 : l = 0 : Return
        If h > 2 * r Then h = 2 * r
        Dim d As Double = r - h
        Dim s As Double = Sqrt(Max(0.0, r * r - d * d))
        a = r * r * Acos(Max(-1.0, Min(1.0, d / r))) - d * s
        l = 2 * s
    End Sub
    ''' <summary>
    ''' Distanza del baricentro del trapezio di altezza h dal lato di lunghezza a (lato opposto b)
    ''' </summary>
    Public Function CentroideTrapezioX(ByVal h As Double, ByVal a As Double, ByVal b As Double) As Double
        If a + b = 0 Then Return 0.5 * h
        Return h * (a + 2 * b) / (3 * (a + b))
    End Function
    ''' <summary>Come sopra, restituendo anche l'area ar del trapezio</summary>
    Public Sub CentroideTrapezioX(ByVal h As Double, ByVal a As Double, ByVal b As Double, ByRef x As Double, ByRef ar As Double)
        x = CentroideTrapezioX(h, a, b)
        ar = 0.5 * (a + b) * h
    End Sub
#End Region

#Region " Vettori applicati e diagrammi "
    ''' <summary>
    ''' Punto della retta q0-q1 in cui applicare il vettore vr perche' abbia momento rm rispetto a
    ''' p0 (antiorario positivo); q0 se il vettore e' nullo o parallelo alla retta
    ''' </summary>
    Public Function PuntoApplicazione(ByVal vr As G2dVettore, ByVal p0 As G2dPunto, ByVal rm As Double, ByVal q0 As G2dPunto, ByVal q1 As G2dPunto) As G2dPunto
        Dim d As New G2dVettore(q0, q1)
        Dim den As Double = d.u * vr.v - d.v * vr.u
        If Abs(den) <= EpsRel * d.Modulo * vr.Modulo OrElse den = 0 Then Return q0
        Dim m0 As Double = (q0.x - p0.x) * vr.v - (q0.y - p0.y) * vr.u
        Return New G2dPunto(q0, d, (rm - m0) / den)
    End Function
    ''' <summary>Risultante dei vettori applicati a e b, applicata sulla retta q0-q1</summary>
    Public Function Risultante(ByVal a As G2dVettApp, ByVal b As G2dVettApp, ByVal q0 As G2dPunto, ByVal q1 As G2dPunto) As G2dVettApp
        Dim r As New G2dVettore(a.u + b.u, a.v + b.v)
        Dim m As Double = (a.x - q0.x) * a.v - (a.y - q0.y) * a.u + (b.x - q0.x) * b.v - (b.y - q0.y) * b.u
        Return New G2dVettApp(PuntoApplicazione(r, q0, m, q0, q1), r)
    End Function

    'Punti di un diagramma sull'asse p0-p1: ordinate d(i) (lungo la normale sinistra all'asse) alle
    'frazioni t(i) dell'asse; vd e' la traslazione dell'asse secondo l'allineamento allv
    '(Sotto: asse sotto il diagramma, Sopra: asse sopra, Centro: asse a meta')
    Private Function DiagrammaPunti(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal t() As Double, ByVal d() As Double,
                                    ByVal allv As AllinVert, ByRef vd As G2dVettore, ByVal a As IList(Of G2dPunto)) As Boolean
        Dim ax As New G2dVettore(p0, p1)
        If ax.Nullo OrElse d.Length = 0 Then Return False
        Dim nr As G2dVettore = ax.Ruotato90a
        nr.Versore()
        Dim dmi As Double = Math.Min(0.0, d.Min()), dma As Double = Math.Max(0.0, d.Max())
        Dim s As Double
        Select Case allv
            Case AllinVert.Sotto : s = -dmi
            Case AllinVert.Sopra : s = -dma
            Case Else : s = -0.5 * (dmi + dma)
        End Select
        vd = New G2dVettore(nr, s)
        For i As Integer = 0 To Math.Min(d.Length, a.Count) - 1
            a(i) = New G2dPunto(PuntoMedio(p0, p1, t(i)) + vd, nr, d(i))
        Next
        Return True
    End Function
    ''' <summary>
    ''' Diagramma lineare sull'asse p0-p1 con valori v0 e v1 agli estremi e fattore di scala h:
    ''' traslazione dell'asse vd e punti del diagramma a0, a1
    ''' </summary>
    Public Function PuntiSuDiagramma(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal v0 As Double, ByVal v1 As Double, ByVal h As Double,
                                     ByVal allv As AllinVert, ByRef vd As G2dVettore, ByRef a0 As G2dPunto, ByRef a1 As G2dPunto) As Boolean
        Dim a(1) As G2dPunto
        If Not DiagrammaPunti(p0, p1, New Double() {0.0, 1.0}, New Double() {v0 * h, v1 * h}, allv, vd, a) Then Return False
        a0 = a(0) : a1 = a(1)
        Return True
    End Function
    ''' <summary>
    ''' Diagramma per punti: ascisse x (frazioni dell'asse), valori v, fattore di scala h, inv per
    ''' disegnare i valori dalla parte opposta; i punti sono scritti in a
    ''' </summary>
    Public Function PuntiSuDiagramma(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal x As IList(Of Double), ByVal v As IList(Of Double),
                                     ByVal h As Double, ByVal inv As Boolean, ByVal allv As AllinVert,
                                     ByRef vd As G2dVettore, ByVal a As IList(Of G2dPunto)) As Boolean
        Dim n As Integer = Math.Min(x.Count, v.Count)
        Dim t(n - 1) As Double, d(n - 1) As Double
        For i As Integer = 0 To n - 1
            t(i) = x(i) : d(i) = If(inv, -1.0, 1.0) * v(i) * h
        Next
        Return DiagrammaPunti(p0, p1, t, d, allv, vd, a)
    End Function
    ''' <summary>
    ''' Diagramma per punti con fattori di scala distinti per i valori positivi (cvp) e negativi (cvn)
    ''' </summary>
    Public Function PuntiSuDiagramma(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal x As IList(Of Double), ByVal v As IList(Of Double),
                                     ByVal cvp As Double, ByVal cvn As Double, ByVal allv As AllinVert,
                                     ByRef vd As G2dVettore, ByVal a As IList(Of G2dPunto)) As Boolean
        Dim n As Integer = Math.Min(x.Count, v.Count)
        Dim t(n - 1) As Double, d(n - 1) As Double
        For i As Integer = 0 To n - 1
            t(i) = x(i) : d(i) = v(i) * If(v(i) >= 0, cvp, cvn)
        Next
        Return DiagrammaPunti(p0, p1, t, d, allv, vd, a)
    End Function
#End Region

End Module
