' Defines four load shapes (uniform, rectangular, strip and trapezoidal strip), each giving the
' vertical stress increment it causes at a point (x, y, z) through TensDeltaSigmav. The load
' shapes share one set of operations: cloning, value equality, and writing to and reading from an
' XML element that carries a "versione" attribute. The rectangular and strip shapes pass their
' geometry to calculation routines in Geo; the trapezoidal strip combines a rectangular part and a
' triangular part. Every shape returns zero for points whose z lies above the load's own level.
' Each shape's state is only double or boolean fields, so a memberwise copy is a full, independent
' copy.
Imports System.Xml

''' <summary>
''' Un carico uniforme
''' </summary>
<Serializable()> Public Class GeoCaricoUniforme
    Implements IGeoCarico

    ''' <summary>
    ''' Load intensity, returned unchanged at every point that the load reaches.
    ''' </summary>
    Private m_q As Double
    ''' <summary>
    ''' Level of the load plane; points with a larger z get no stress from this load.
    ''' </summary>
    Private m_z0 As Double

    ''' <summary>
    ''' Valore del carico uniforme espresso in qualsiasi unita' di misura coerente (es. daN/cmq)
    ''' </summary>
    Property Valore() As Double
        Get
            Return m_q
        End Get
        Set(value As Double)
            m_q = value
        End Set
    End Property

    Public Property Z0() As Double
        Get
            Return m_z0
        End Get
        Set(value As Double)
            m_z0 = value
        End Set
    End Property

    ''' <summary>
    ''' Introduce un carico uniforme infinito
    ''' </summary>
    ''' <param name="q">Valore del carico</param>
    Public Sub New(ByVal q As Double)
        ' m_z0 is left at its default of 0, so a load built this way acts on every point with z <=
        ' 0.
        m_q = q
    End Sub
    Public Sub New()
        ' Both fields start at zero; ConvertiDaXml later replaces only the values whose attributes
        ' it finds.
        m_q = 0
    End Sub

    ''' <summary>
    ''' The result ignores x and y and does not decay with depth. With q = 5 and z0 = 0, a point at
    ''' z = -10 gets 5, a point at z = 0 also gets 5 because the test is strict, and a point at z =
    ''' 0.1 gets 0.
    ''' </summary>
    Function TensDeltaSigmav(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double Implements IGeoCarico.TensDeltaSigmav
        If z > m_z0 Then Return 0
        Return m_q
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone
    End Function
    ''' <summary>
    ''' All fields are Double, so the memberwise copy shares no state with the original.
    ''' </summary>
    Public Function Clone() As GeoCaricoUniforme
        Return MyBase.MemberwiseClone
    End Function

    ''' <summary>
    ''' Fields are compared with exact floating-point equality, and a field holding NaN makes the
    ''' result False even when an object is compared with itself.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Dim p As GeoCaricoUniforme = TryCast(obj, GeoCaricoUniforme)
        If p Is Nothing Then Return False
        If m_q <> p.m_q Then Return False
        If m_z0 <> p.m_z0 Then Return False
        Return True
    End Function

    Public Shared Operator =(ByVal a As GeoCaricoUniforme, ByVal b As GeoCaricoUniforme) As Boolean
        ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
        ' False. When a is not Nothing, Equals returns False for a b that is Nothing or of another
        ' type.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As GeoCaricoUniforme, ByVal b As GeoCaricoUniforme) As Boolean
        Return Not (a = b)
    End Operator

#Region "Gestione dell'oggetto in formato XML"

    ''' <summary>
    ''' Scrive in formato XML l'oggetto
    ''' </summary>
    ''' <param name="wrt">Scrittore attivato sul documento in cui effettuare l'output XML</param>
    ''' <param name="ns_uri">Namespace Uri da attribuire all'elemento</param>
    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IGeoCarico.ConvertiInXml
        ' The element and all its attributes are placed in ns_uri, and ConvertiDaXml reads them
        ' back by local name only.
        wrt.WriteStartElement("GeoCaricoUniforme", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        ' XmlConvert formats numbers without reference to the current culture, so the file reads
        ' back the same on any locale.
        wrt.WriteAttributeString("q", ns_uri, XmlConvert.ToString(m_q))
        wrt.WriteAttributeString("z0", ns_uri, XmlConvert.ToString(m_z0))

        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Legge da XML le proprietà dell'oggetto
    ''' </summary>
    ''' <param name="rdr">Lettore posizionato sull'elemento da convertire</param>
    ''' <param name="ns_uri">Namespace Uri presente sull'elemento</param>
    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IGeoCarico.ConvertiDaXml
        ' The reader must be positioned on the GeoCaricoUniforme element itself; a reader on any
        ' other node or element raises the name exception before any field changes.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoCaricoUniforme" Then Throw New ErrXmlConvNomeElementoException("GeoCaricoUniforme", rdr.LocalName)
        ' "versione" must be the first attribute, as ConvertiInXml writes it; the same attribute
        ' placed later still raises the missing-attribute exception.
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoCaricoUniforme", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoCaricoUniforme", rdr.Value)

        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "q"
                    m_q = XmlConvert.ToDouble(rdr.Value)
                Case "z0"
                    m_z0 = XmlConvert.ToDouble(rdr.Value)
            End Select
        End While

        ' The reader is still on the last attribute here; Skip moves it past the whole element, so
        ' the caller continues at the following node.
        rdr.Skip()
    End Sub

    ''' <summary>
    ''' Restituisce il nome dell'elemento XML rappresentante la classe di oggetti ("GeoCaricoUniforme")
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' Returns the bare name for Nothing or an empty prefix; for example the prefix "g" gives
        ' "g:GeoCaricoUniforme".
        If String.IsNullOrEmpty(ns_prefix) Then Return "GeoCaricoUniforme"
        Return ns_prefix & ":GeoCaricoUniforme"
    End Function

#End Region

End Class

''' <summary>
''' Un carico rettangolare uniforme
''' </summary>
<Serializable()> Public Class GeoCaricoRettangolare
    Implements IGeoCarico

    ''' <summary>
    ''' Load intensity, the centre coordinates (x0, y0), the load level z0, and the side lengths
    ''' along X (bx) and along Y (hy).
    ''' </summary>
    Private m_q, m_x0, m_y0, m_z0, m_bx, m_hy As Double

    ''' <summary>
    ''' Carico uniforme espresso in qualsiasi unita' coerente (es. daN/cmq)
    ''' </summary>
    Property Valore() As Double
        Get
            Return m_q
        End Get
        Set(value As Double)
            m_q = value
        End Set
    End Property

    Property X0() As Double
        Get
            Return m_x0
        End Get
        Set(value As Double)
            m_x0 = value
        End Set
    End Property

    Property Y0() As Double
        Get
            Return m_y0
        End Get
        Set(value As Double)
            m_y0 = value
        End Set
    End Property

    Property Z0() As Double
        Get
            Return m_z0
        End Get
        Set(value As Double)
            m_z0 = value
        End Set
    End Property

    ''' <summary>
    ''' Dimensione in direzione X
    ''' </summary>
    Property LatoX() As Double
        Get
            Return m_bx
        End Get
        Set(value As Double)
            m_bx = value
        End Set
    End Property

    ''' <summary>
    ''' Dimensione in direzione Y
    ''' </summary>
    Property LatoY() As Double
        Get
            Return m_hy
        End Get
        Set(value As Double)
            m_hy = value
        End Set
    End Property


    ''' <summary>
    ''' The sides default to 1 instead of 0, so a rectangle built this way has a non-empty footprint
    ''' before its properties are set.
    ''' </summary>
    Public Sub New()
        m_q = 0
        m_x0 = 0
        m_y0 = 0
        m_z0 = 0
        m_bx = 1
        m_hy = 1
    End Sub

    ''' <summary>
    ''' Introduce un carico rettangolare
    ''' </summary>
    ''' <param name="q">Carico uniforme espresso in qualsiasi unita' coerente (es. daN/cmq)</param>
    ''' <param name="x0">Coordinata X iniziale</param>
    ''' <param name="y0">Coordinata Y iniziale</param>
    ''' <param name="z0">Coordinata Z iniziale</param>
    ''' <param name="bx">Dimensione in direzione X</param>
    ''' <param name="hy">Dimensione in direzione Y</param>
    Public Sub New(ByVal q As Double, ByVal x0 As Double, ByVal y0 As Double, ByVal z0 As Double, ByVal bx As Double, ByVal hy As Double)
        m_q = q : m_x0 = x0 : m_y0 = y0 : m_z0 = z0 : m_bx = bx : m_hy = hy
    End Sub

    ''' <summary>
    ''' Only the distances |x - x0| and |y - y0| are used, so the result is symmetric about x0 and
    ''' y0. For example, x0 = 0, bx = 2 and x = 3 give a = 3 + 1 = 4.
    ''' </summary>
    Function TensDeltaSigmav(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double Implements IGeoCarico.TensDeltaSigmav
        Dim a As Double = Math.Abs(x - m_x0) + 0.5 * m_bx
        Dim b As Double = Math.Abs(y - m_y0) + 0.5 * m_hy
        ' c is how far the point lies below the load level; for z0 = 0 and z = -3, c = 3.
        Dim c As Double = m_z0 - z
        ' Points above the load plane get zero and never reach Geo; at c = 0 the call still goes
        ' ahead.
        If c < 0 Then Return 0
        ' The side lengths and intensity are passed alongside the shifted distances a and b; the
        ' result is whatever Geo.SigmaZAreaRettangolo returns for them.
        Return Geo.SigmaZAreaRettangolo(a, b, c, m_bx, m_hy, m_q)
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone
    End Function
    Public Function Clone() As GeoCaricoRettangolare
        Return MyBase.MemberwiseClone
    End Function

    ''' <summary>
    ''' All six fields must match exactly, with the same floating-point rules as the uniform load.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Dim p As GeoCaricoRettangolare = TryCast(obj, GeoCaricoRettangolare)
        If p Is Nothing Then Return False
        If m_q <> p.m_q Then Return False
        If m_x0 <> p.m_x0 Then Return False
        If m_y0 <> p.m_y0 Then Return False
        If m_z0 <> p.m_z0 Then Return False
        If m_bx <> p.m_bx Then Return False
        If m_hy <> p.m_hy Then Return False
        Return True
    End Function

    Public Shared Operator =(ByVal a As GeoCaricoRettangolare, ByVal b As GeoCaricoRettangolare) As Boolean
        ' Same rule as the uniform load: Nothing equals only Nothing, and Equals handles a right
        ' operand that is Nothing.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As GeoCaricoRettangolare, ByVal b As GeoCaricoRettangolare) As Boolean
        Return Not (a = b)
    End Operator

#Region "Gestione dell'oggetto in formato XML"

    ''' <summary>
    ''' Scrive in formato XML l'oggetto
    ''' </summary>
    ''' <param name="wrt">Scrittore attivato sul documento in cui effettuare l'output XML</param>
    ''' <param name="ns_uri">Namespace Uri da attribuire all'elemento</param>
    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IGeoCarico.ConvertiInXml
        wrt.WriteStartElement("GeoCaricoRettangolare", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        ' Attribute names are the short field names that ConvertiDaXml matches; renaming one here
        ' requires the same change there.
        wrt.WriteAttributeString("q", ns_uri, XmlConvert.ToString(m_q))
        wrt.WriteAttributeString("x0", ns_uri, XmlConvert.ToString(m_x0))
        wrt.WriteAttributeString("y0", ns_uri, XmlConvert.ToString(m_y0))
        wrt.WriteAttributeString("z0", ns_uri, XmlConvert.ToString(m_z0))
        wrt.WriteAttributeString("bx", ns_uri, XmlConvert.ToString(m_bx))
        wrt.WriteAttributeString("hy", ns_uri, XmlConvert.ToString(m_hy))

        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Legge da XML le proprietà dell'oggetto
    ''' </summary>
    ''' <param name="rdr">Lettore posizionato sull'elemento da convertire</param>
    ''' <param name="ns_uri">Namespace Uri presente sull'elemento</param>
    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IGeoCarico.ConvertiDaXml
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoCaricoRettangolare" Then Throw New ErrXmlConvNomeElementoException("GeoCaricoRettangolare", rdr.LocalName)
        ' The version must come first and equal "1.0", as for the uniform load.
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoCaricoRettangolare", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoCaricoRettangolare", rdr.Value)

        ' Fields whose attributes are missing keep the values they had, such as the 1 x 1 default
        ' from New().
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "q"
                    m_q = XmlConvert.ToDouble(rdr.Value)
                Case "x0"
                    m_x0 = XmlConvert.ToDouble(rdr.Value)
                Case "y0"
                    m_y0 = XmlConvert.ToDouble(rdr.Value)
                Case "z0"
                    m_z0 = XmlConvert.ToDouble(rdr.Value)
                Case "bx"
                    m_bx = XmlConvert.ToDouble(rdr.Value)
                Case "hy"
                    m_hy = XmlConvert.ToDouble(rdr.Value)
            End Select
        End While

        rdr.Skip()
    End Sub

    ''' <summary>
    ''' Restituisce il nome dell'elemento XML rappresentante la classe di oggetti ("GeoCaricoRettangolare")
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then Return "GeoCaricoRettangolare"
        Return ns_prefix & ":GeoCaricoRettangolare"
    End Function

#End Region

End Class

''' <summary>
''' Un carico nastriforme uniforme.<para/>
''' Occupa una striscia di larghezza infinita estesa...<br/>
''' - ...in Y se <see cref="LungoX"/> è impostato False (default)<br/>
''' - ...in X se <see cref="LungoX"/> è impostato True
''' </summary>
<Serializable()> Public Class GeoCaricoNastriforme
    Implements IGeoCarico

    ''' <summary>
    ''' Load intensity.
    ''' </summary>
    Private m_q As Double
    ''' <summary>
    ''' Centre of the strip, measured across it: on Y when m_ex is True, on X otherwise.
    ''' </summary>
    Private m_or As Double
    ''' <summary>
    ''' Load level; points with a larger z get zero.
    ''' </summary>
    Private m_z0 As Double
    ''' <summary>
    ''' Strip width, passed to Geo.
    ''' </summary>
    Private m_es As Double
    ''' <summary>
    ''' True when the strip runs along X, so the distance is taken on Y.
    ''' </summary>
    Private m_ex As Boolean

    ''' <summary>
    ''' Valore del carico uniforme espresso in qualsiasi unita' di misura coerente (es. daN/cmq)
    ''' </summary>
    Property Valore() As Double
        Get
            Return m_q
        End Get
        Set(value As Double)
            m_q = value
        End Set
    End Property

    ''' <summary>
    ''' Coordinata del centro del nastro applicato (X se il nastro si sviluppa lungo Y, e viceversa)
    ''' </summary>
    Property Origine() As Double
        Get
            Return m_or
        End Get
        Set(value As Double)
            m_or = value
        End Set
    End Property

    Property Quota() As Double
        Get
            Return m_z0
        End Get
        Set(value As Double)
            m_z0 = value
        End Set
    End Property

    ''' <summary>
    ''' Profondità della striscia caricata
    ''' </summary>
    Property Estensione() As Double
        Get
            Return m_es
        End Get
        Set(value As Double)
            m_es = value
        End Set
    End Property

    ''' <summary>
    ''' True: la striscia caricata si sviluppa lungo X, e quindi ha lunghezza infinita
    ''' </summary>
    Property LungoX() As Boolean
        Get
            Return m_ex
        End Get
        Set(value As Boolean)
            m_ex = value
        End Set
    End Property

    ''' <summary>
    ''' Introduce un carico nastriforme uniforme infinito
    ''' </summary>
    ''' <param name="q">Valore del carico</param>
    ''' <param name="lar">Profondità della striscia caricata</param>
    Public Sub New(ByVal q As Double, ByVal ori As Double, ByVal lar As Double, ByVal z0 As Double, ByVal lungox As Boolean)
        ' The arguments come in the order q, centre, width, level, direction, which differs from
        ' the order the fields are declared in.
        m_q = q : m_or = ori : m_es = lar : m_z0 = z0 : m_ex = lungox
    End Sub

    Public Sub New()
        ' With the default width of 0, the strip has no width until Estensione or ConvertiDaXml
        ' sets one.
        m_q = 0 : m_or = 0 : m_z0 = 0 : m_es = 0 : m_ex = False
    End Sub

    Function TensDeltaSigmav(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double Implements IGeoCarico.TensDeltaSigmav
        ' Depth below the load level, as in the rectangular load; negative means the point is
        ' above the load and gets zero.
        Dim hz As Double = m_z0 - z
        If hz < 0 Then Return 0
        Dim a As Double = 0
        ' The coordinate along the strip is never read, so the result does not change along its
        ' length. For example, with m_or = 2, m_ex False and x = 5, a = 3 for every y.
        If m_ex Then
            a = Math.Abs(y - m_or)
        Else
            a = Math.Abs(x - m_or)
        End If
        ' Geo receives the distance from the centre line, the depth, the width and the intensity.
        Return Geo.SigmaZCaricoNastriformeRet(a, hz, m_es, m_q)
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone
    End Function
    Public Function Clone() As GeoCaricoNastriforme
        Return MyBase.MemberwiseClone
    End Function

    ''' <summary>
    ''' The direction flag is compared too, so two strips that differ only in direction are not
    ''' equal.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Dim p As GeoCaricoNastriforme = TryCast(obj, GeoCaricoNastriforme)
        If p Is Nothing Then Return False
        If m_q <> p.m_q Then Return False
        If m_or <> p.m_or Then Return False
        If m_z0 <> p.m_z0 Then Return False
        If m_es <> p.m_es Then Return False
        If m_ex <> p.m_ex Then Return False
        Return True
    End Function

    Public Shared Operator =(ByVal a As GeoCaricoNastriforme, ByVal b As GeoCaricoNastriforme) As Boolean
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As GeoCaricoNastriforme, ByVal b As GeoCaricoNastriforme) As Boolean
        Return Not (a = b)
    End Operator

#Region "Gestione dell'oggetto in formato XML"

    ''' <summary>
    ''' Scrive in formato XML l'oggetto
    ''' </summary>
    ''' <param name="wrt">Scrittore attivato sul documento in cui effettuare l'output XML</param>
    ''' <param name="ns_uri">Namespace Uri da attribuire all'elemento</param>
    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IGeoCarico.ConvertiInXml
        wrt.WriteStartElement("GeoCaricoNastriforme", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        wrt.WriteAttributeString("q", ns_uri, XmlConvert.ToString(m_q))
        wrt.WriteAttributeString("or", ns_uri, XmlConvert.ToString(m_or))
        wrt.WriteAttributeString("z0", ns_uri, XmlConvert.ToString(m_z0))
        wrt.WriteAttributeString("es", ns_uri, XmlConvert.ToString(m_es))
        ' The boolean is written as "true" or "false", which XmlConvert.ToBoolean reads back; that
        ' reader also accepts "1" and "0".
        wrt.WriteAttributeString("ex", ns_uri, XmlConvert.ToString(m_ex))

        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Legge da XML le proprietà dell'oggetto
    ''' </summary>
    ''' <param name="rdr">Lettore posizionato sull'elemento da convertire</param>
    ''' <param name="ns_uri">Namespace Uri presente sull'elemento</param>
    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IGeoCarico.ConvertiDaXml
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoCaricoNastriforme" Then Throw New ErrXmlConvNomeElementoException("GeoCaricoNastriforme", rdr.LocalName)
        ' As for the other shapes, "versione" must be the first attribute and equal "1.0".
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoCaricoNastriforme", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoCaricoNastriforme", rdr.Value)

        ' Unknown attributes are skipped, and missing ones keep their previous values.
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "q"
                    m_q = XmlConvert.ToDouble(rdr.Value)
                Case "or"
                    m_or = XmlConvert.ToDouble(rdr.Value)
                Case "z0"
                    m_z0 = XmlConvert.ToDouble(rdr.Value)
                Case "es"
                    m_es = XmlConvert.ToDouble(rdr.Value)
                Case "ex"
                    m_ex = XmlConvert.ToBoolean(rdr.Value)
            End Select
        End While

        ' Moves the reader past the element, leaving it at the next node for the caller.
        rdr.Skip()
    End Sub

    ''' <summary>
    ''' Restituisce il nome dell'elemento XML rappresentante la classe di oggetti ("GeoCaricoNastriforme")
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then Return "GeoCaricoNastriforme"
        Return ns_prefix & ":GeoCaricoNastriforme"
    End Function

#End Region

End Class

''' <summary>
''' Un carico nastriforme a trapezio
''' </summary>
<Serializable()> Public Class GeoCaricoNastriformeTrapezio
    Implements IGeoCarico

    ''' <summary>
    ''' Edge loads q0 and q1, edge coordinates c0 and c1, and the load level z. The branches below
    ''' treat q0 as acting at c0 and q1 at c1.
    ''' </summary>
    Private m_q0, m_q1, m_c0, m_c1, m_z As Double
    ''' <summary>
    ''' True when the strip runs along X, so the cross coordinate is y.
    ''' </summary>
    Private m_ex As Boolean

    Property Valore0() As Double
        Get
            Return m_q0
        End Get
        Set(value As Double)
            m_q0 = value
        End Set
    End Property

    Property Valore1() As Double
        Get
            Return m_q1
        End Get
        Set(value As Double)
            m_q1 = value
        End Set
    End Property

    Property Coordinata0() As Double
        Get
            Return m_c0
        End Get
        Set(value As Double)
            m_c0 = value
        End Set
    End Property

    Property Coordinata1() As Double
        Get
            Return m_c1
        End Get
        Set(value As Double)
            m_c1 = value
        End Set
    End Property

    Property Quota() As Double
        Get
            Return m_z
        End Get
        Set(value As Double)
            m_z = value
        End Set
    End Property

    Property LungoX() As Boolean
        Get
            Return m_ex
        End Get
        Set(value As Boolean)
            m_ex = value
        End Set
    End Property

    Public Sub New()
        ' All zeros give a strip of zero width and zero load until it is set up.
        m_q0 = 0 : m_q1 = 0 : m_z = 0 : m_c0 = 0 : m_c1 = 0 : m_ex = False
    End Sub
    Public Sub New(ByVal q0 As Double, ByVal q1 As Double, ByVal c0 As Double, ByVal c1 As Double, ByVal z As Double, ByVal lungox As Boolean)
        m_q0 = q0 : m_q1 = q1 : m_c0 = c0 : m_c1 = c1 : m_z = z : m_ex = lungox
    End Sub

    ''' <summary>
    ''' The linearly varying strip is split into a rectangular part at one edge value plus or minus
    ''' a triangular part whose height is the difference between the edge loads, and the two results
    ''' are combined.
    ''' </summary>
    Function TensDeltaSigmav(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double Implements IGeoCarico.TensDeltaSigmav
        ' Points above the load level return zero before any geometry is computed.
        Dim hz As Double = m_z - z
        If hz < 0 Then Return 0
        ' x1 is the strip width and x0 its midpoint, whichever edge is given first; for example c0
        ' = 6 and c1 = 2 give x1 = 4 and x0 = 4.
        Dim x1 As Double = Math.Abs(m_c0 - m_c1)
        Dim x0 As Double = 0.5 * (m_c0 + m_c1)
        ' The cross coordinate is y for a strip along X and x otherwise, as for
        ' GeoCaricoNastriforme.
        Dim xi As Double = y
        If Not m_ex Then xi = x
        Dim s1 As Double = 0
        Dim s2 As Double = 0
        Dim seg As Integer = 1
        ' The outer test picks the edge with the larger load, with q0 = q1 taking this branch and
        ' a zero triangle height. The inner test checks which side that edge lies on, so each
        ' combination handles both orderings of c0 and c1.
        If m_q0 >= m_q1 Then
            If m_c0 >= m_c1 Then
                ' When the point lies beyond the low edge, on the side away from the high edge,
                ' the code takes a rectangle at the higher load minus a triangle measured from the
                ' high edge. Otherwise it takes a rectangle at the lower load plus a triangle
                ' measured from the low edge. In both cases the triangle distance is never
                ' negative.
                If xi < m_c1 Then
                    ' Example with q0 = 10, q1 = 4, c0 = 6, c1 = 2 and xi = 1: s1 uses distance 3
                    ' and load 10, s2 uses distance 5 and height 6, and seg = -1.
                    s1 = Geo.SigmaZCaricoNastriformeRet(Math.Abs(xi - x0), hz, x1, m_q0)
                    s2 = Geo.SigmaZCaricoNastriformeTri(m_c0 - xi, hz, x1, m_q0 - m_q1)
                    seg = -1
                Else
                    ' Same example with xi = 3: s1 uses distance 1 and load 4, s2 uses distance 1
                    ' and height 6, and seg = +1.
                    s1 = Geo.SigmaZCaricoNastriformeRet(Math.Abs(xi - x0), hz, x1, m_q1)
                    s2 = Geo.SigmaZCaricoNastriformeTri(xi - m_c1, hz, x1, m_q0 - m_q1)
                    seg = 1
                End If
            Else
                ' This is the mirror case, where the high edge c0 lies below c1, so "beyond the
                ' low edge" means xi > c1.
                If xi > m_c1 Then
                    s1 = Geo.SigmaZCaricoNastriformeRet(Math.Abs(xi - x0), hz, x1, m_q0)
                    s2 = Geo.SigmaZCaricoNastriformeTri(xi - m_c0, hz, x1, m_q0 - m_q1)
                    seg = -1
                Else
                    s1 = Geo.SigmaZCaricoNastriformeRet(Math.Abs(xi - x0), hz, x1, m_q1)
                    s2 = Geo.SigmaZCaricoNastriformeTri(m_c1 - xi, hz, x1, m_q0 - m_q1)
                    seg = 1
                End If
            End If
        Else
            ' Here q1 is the larger load, so the roles of the two edges swap but the same
            ' rectangle-and-triangle choice applies.
            If m_c1 >= m_c0 Then
                If xi < m_c0 Then
                    s1 = Geo.SigmaZCaricoNastriformeRet(Math.Abs(xi - x0), hz, x1, m_q1)
                    s2 = Geo.SigmaZCaricoNastriformeTri(m_c1 - xi, hz, x1, m_q1 - m_q0)
                    seg = -1
                Else
                    s1 = Geo.SigmaZCaricoNastriformeRet(Math.Abs(xi - x0), hz, x1, m_q0)
                    s2 = Geo.SigmaZCaricoNastriformeTri(xi - m_c0, hz, x1, m_q1 - m_q0)
                    seg = 1
                End If
            Else
                If xi > m_c0 Then
                    s1 = Geo.SigmaZCaricoNastriformeRet(Math.Abs(xi - x0), hz, x1, m_q1)
                    s2 = Geo.SigmaZCaricoNastriformeTri(xi - m_c1, hz, x1, m_q1 - m_q0)
                    seg = -1
                Else
                    s1 = Geo.SigmaZCaricoNastriformeRet(Math.Abs(xi - x0), hz, x1, m_q0)
                    s2 = Geo.SigmaZCaricoNastriformeTri(m_c0 - xi, hz, x1, m_q1 - m_q0)
                    seg = 1
                End If
            End If
        End If
        ' seg gives the sign of the triangular part chosen in the branches above.
        Return s1 + seg * s2
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone
    End Function
    ''' <summary>
    ''' Only Double and Boolean fields are copied, so the clone is independent of the original.
    ''' </summary>
    Public Function Clone() As GeoCaricoNastriformeTrapezio
        Return MyBase.MemberwiseClone
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        ' Edge loads, edge coordinates, level and direction must all match exactly.
        Dim p As GeoCaricoNastriformeTrapezio = TryCast(obj, GeoCaricoNastriformeTrapezio)
        If p Is Nothing Then Return False
        If m_q0 <> p.m_q0 Then Return False
        If m_q1 <> p.m_q1 Then Return False
        If m_c0 <> p.m_c0 Then Return False
        If m_c1 <> p.m_c1 Then Return False
        If m_z <> p.m_z Then Return False
        If m_ex <> p.m_ex Then Return False
        Return True
    End Function

    Public Shared Operator =(ByVal a As GeoCaricoNastriformeTrapezio, ByVal b As GeoCaricoNastriformeTrapezio) As Boolean
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As GeoCaricoNastriformeTrapezio, ByVal b As GeoCaricoNastriformeTrapezio) As Boolean
        Return Not (a = b)
    End Operator

#Region "Gestione dell'oggetto in formato XML"

    ''' <summary>
    ''' Scrive in formato XML l'oggetto
    ''' </summary>
    ''' <param name="wrt">Scrittore attivato sul documento in cui effettuare l'output XML</param>
    ''' <param name="ns_uri">Namespace Uri da attribuire all'elemento</param>
    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IGeoCarico.ConvertiInXml
        ' The element carries the version first, then the six fields under the short names that
        ' ConvertiDaXml matches.
        wrt.WriteStartElement("GeoCaricoNastriformeTrapezio", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        wrt.WriteAttributeString("q0", ns_uri, XmlConvert.ToString(m_q0))
        wrt.WriteAttributeString("q1", ns_uri, XmlConvert.ToString(m_q1))
        wrt.WriteAttributeString("c0", ns_uri, XmlConvert.ToString(m_c0))
        wrt.WriteAttributeString("c1", ns_uri, XmlConvert.ToString(m_c1))
        wrt.WriteAttributeString("z", ns_uri, XmlConvert.ToString(m_z))
        wrt.WriteAttributeString("ex", ns_uri, XmlConvert.ToString(m_ex))

        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Legge da XML le proprietà dell'oggetto
    ''' </summary>
    ''' <param name="rdr">Lettore posizionato sull'elemento da convertire</param>
    ''' <param name="ns_uri">Namespace Uri presente sull'elemento</param>
    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IGeoCarico.ConvertiDaXml
        ' Requires the reader on a GeoCaricoNastriformeTrapezio element, with "versione" = "1.0"
        ' as its first attribute.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoCaricoNastriformeTrapezio" Then Throw New ErrXmlConvNomeElementoException("GeoCaricoNastriformeTrapezio", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoCaricoNastriformeTrapezio", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoCaricoNastriformeTrapezio", rdr.Value)

        ' Each recognised attribute overwrites one field. Others are ignored, and absent ones keep
        ' the prior value.
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "q0"
                    m_q0 = XmlConvert.ToDouble(rdr.Value)
                Case "q1"
                    m_q1 = XmlConvert.ToDouble(rdr.Value)
                Case "c0"
                    m_c0 = XmlConvert.ToDouble(rdr.Value)
                Case "c1"
                    m_c1 = XmlConvert.ToDouble(rdr.Value)
                Case "z"
                    m_z = XmlConvert.ToDouble(rdr.Value)
                Case "ex"
                    m_ex = XmlConvert.ToBoolean(rdr.Value)
            End Select
        End While

        ' Leaves the reader after the element, ready for the caller's next read.
        rdr.Skip()
    End Sub

    ''' <summary>
    ''' Restituisce il nome dell'elemento XML rappresentante la classe di oggetti ("GeoCaricoNastriformeTrapezio")
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' An empty or Nothing prefix gives the bare element name; otherwise the result is prefix +
        ' ":" + name.
        If String.IsNullOrEmpty(ns_prefix) Then Return "GeoCaricoNastriformeTrapezio"
        Return ns_prefix & ":GeoCaricoNastriformeTrapezio"
    End Function

#End Region

End Class
