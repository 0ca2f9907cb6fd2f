''' <summary>ScaRotPos (Scale+Rotation+Position): vettore nello spazio con 9 gradi di libertà (sx,sy,sz,xr,yr,zr,px,py,pz)</summary>
<Serializable()> _
Public NotInheritable Class G3dScaRotPos
    Implements ICloneable
    Implements IEquatable(Of G3dScaRotPos)
    Implements IXmlConvertibile

    ''' <summary>
    ''' Default instance: position and rotation at zero, and scale 1 on each axis instead of the
    ''' zero an unset Double field would hold.
    ''' </summary>
    Public Sub New()
        m_px = 0
        m_py = 0
        m_pz = 0
        m_rx = 0
        m_ry = 0
        m_rz = 0
        m_sx = 1
        m_sy = 1
        m_sz = 1
    End Sub
    ''' <summary>
    ''' Only the position comes from the point; rotation is zeroed and scale is set to 1, the same
    ''' as the parameterless constructor apart from the position.
    ''' </summary>
    Public Sub New(ByVal p As G3dPunto)
        m_px = p.x
        m_py = p.y
        m_pz = p.z
        m_rx = 0
        m_ry = 0
        m_rz = 0
        m_sx = 1
        m_sy = 1
        m_sz = 1
    End Sub
    ''' <summary>
    ''' Arguments come in position, rotation, scale order, which is not the order in the type
    ''' summary (scale first); callers must follow the parameter list.
    ''' </summary>
    Public Sub New(ByVal p As G3dPunto, ByVal rx As Double, ByVal ry As Double, ByVal rz As Double, ByVal sx As Double, ByVal sy As Double, ByVal sz As Double)
        m_px = p.x
        m_py = p.y
        m_pz = p.z
        m_rx = rx
        m_ry = ry
        m_rz = rz
        m_sx = sx
        m_sy = sy
        m_sz = sz
    End Sub
    ''' <summary>
    ''' Clone uses this nine-value form, so its position, rotation, scale order must stay matched to
    ''' the call there, or copies would exchange components.
    ''' </summary>
    Public Sub New(ByVal px As Double, ByVal py As Double, ByVal pz As Double, ByVal rx As Double, ByVal ry As Double, ByVal rz As Double, ByVal sx As Double, ByVal sy As Double, ByVal sz As Double)
        m_px = px
        m_py = py
        m_pz = pz
        m_rx = rx
        m_ry = ry
        m_rz = rz
        m_sx = sx
        m_sy = sy
        m_sz = sz
    End Sub

    ''' <summary>
    ''' Position components, also exposed together through Punto.
    ''' </summary>
    Private m_px, m_py, m_pz As Double

    Public Property X() As Double
        Get
            Return m_px
        End Get
        Set(ByVal value As Double)
            m_px = value
        End Set
    End Property
    Public Property Y() As Double
        Get
            Return m_py
        End Get
        Set(ByVal value As Double)
            m_py = value
        End Set
    End Property
    Public Property Z() As Double
        Get
            Return m_pz
        End Get
        Set(ByVal value As Double)
            m_pz = value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns a new point built from the fields and the setter copies the coordinates,
    ''' so no point object is shared with the caller in either direction.
    ''' </summary>
    Public Property Punto() As G3dPunto
        Get
            Return New G3dPunto(m_px, m_py, m_pz)
        End Get
        Set(ByVal value As G3dPunto)
            m_px = value.x
            m_py = value.y
            m_pz = value.z
        End Set
    End Property

    ''' <summary>
    ''' Rotation about each axis, stored exactly as assigned, with no unit conversion or range
    ''' limit.
    ''' </summary>
    Private m_rx, m_ry, m_rz As Double

    Public Property RotX() As Double
        Get
            Return m_rx
        End Get
        Set(ByVal value As Double)
            m_rx = value
        End Set
    End Property
    Public Property RotY() As Double
        Get
            Return m_ry
        End Get
        Set(ByVal value As Double)
            m_ry = value
        End Set
    End Property
    Public Property RotZ() As Double
        Get
            Return m_rz
        End Get
        Set(ByVal value As Double)
            m_rz = value
        End Set
    End Property

    ''' <summary>
    ''' Per-axis scale factors; no check here rejects zero or negative values.
    ''' </summary>
    Private m_sx, m_sy, m_sz As Double

    Public Property ScaX() As Double
        Get
            Return m_sx
        End Get
        Set(ByVal value As Double)
            m_sx = value
        End Set
    End Property
    Public Property ScaY() As Double
        Get
            Return m_sy
        End Get
        Set(ByVal value As Double)
            m_sy = value
        End Set
    End Property
    Public Property ScaZ() As Double
        Get
            Return m_sz
        End Get
        Set(ByVal value As Double)
            m_sz = value
        End Set
    End Property
    Private Function CloneObject() As Object Implements ICloneable.Clone
        Return Me.Clone
    End Function
    ''' <summary>
    ''' Copies all nine Double fields, so the clone is fully independent of this instance.
    ''' </summary>
    Public Function Clone() As G3dScaRotPos
        Return New G3dScaRotPos(m_px, m_py, m_pz, m_rx, m_ry, m_rz, m_sx, m_sy, m_sz)
    End Function

    ''' <summary>
    ''' Any object that is not a G3dScaRotPos, including Nothing, gives False before the typed
    ''' overload runs.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not TypeOf obj Is G3dScaRotPos Then Return False
        Return Me.Equals(CType(obj, G3dScaRotPos))
    End Function
    ''' <summary>
    ''' Equality is exact on all nine components; for example scale 1 and 1.0000000001 compare
    ''' unequal, and NaN in any component makes an instance unequal to itself.
    ''' </summary>
    Public Overloads Function Equals(ByVal obj As G3dScaRotPos) As Boolean Implements IEquatable(Of G3dScaRotPos).Equals
        If obj Is Nothing Then Return False
        If m_px <> obj.m_px OrElse _
            m_py <> obj.m_py OrElse _
            m_pz <> obj.m_pz OrElse _
            m_rx <> obj.m_rx OrElse _
            m_ry <> obj.m_ry OrElse _
            m_rz <> obj.m_rz OrElse _
            m_sx <> obj.m_sx OrElse _
            m_sy <> obj.m_sy OrElse _
            m_sz <> obj.m_sz _
            Then Return False
        Return True
    End Function
    Public Shared Operator =(ByVal a As G3dScaRotPos, ByVal b As G3dScaRotPos) As Boolean
        ' Nothing on the left equals only Nothing on the right, so comparing two Nothing values
        ' with = gives True and with <> gives False.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator
    Public Shared Operator <>(ByVal a As G3dScaRotPos, ByVal b As G3dScaRotPos) As Boolean
        Return Not (a = b)
    End Operator

    ''' <summary>
    ''' Serialises as one empty element that carries a version attribute followed by nine component
    ''' attributes, in position, rotation, scale order.
    ''' </summary>
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("G3dScaRotPos", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("px", ns_uri, Xml.XmlConvert.ToString(m_px))
        wrt.WriteAttributeString("py", ns_uri, Xml.XmlConvert.ToString(m_py))
        wrt.WriteAttributeString("pz", ns_uri, Xml.XmlConvert.ToString(m_pz))
        wrt.WriteAttributeString("rx", ns_uri, Xml.XmlConvert.ToString(m_rx))
        wrt.WriteAttributeString("ry", ns_uri, Xml.XmlConvert.ToString(m_ry))
        wrt.WriteAttributeString("rz", ns_uri, Xml.XmlConvert.ToString(m_rz))
        wrt.WriteAttributeString("sx", ns_uri, Xml.XmlConvert.ToString(m_sx))
        wrt.WriteAttributeString("sy", ns_uri, Xml.XmlConvert.ToString(m_sy))
        wrt.WriteAttributeString("sz", ns_uri, Xml.XmlConvert.ToString(m_sz))
        wrt.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Reads an element written by ConvertiInXml; on entry the reader must be on the element
    ''' itself, and on exit it is past the element.
    ''' </summary>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

        ' A wrong node type or element name throws, naming the expected element and the one found,
        ' before anything is read.
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "G3dScaRotPos" Then Throw New ErrXmlConvNomeElementoException("G3dScaRotPos", rdr.LocalName)
        ' Only a version attribute in first position with the value "1.0" is accepted; a missing,
        ' misplaced or different version throws.
        If rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione" Then
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("G3dScaRotPos", rdr.Value)
        Else
            Throw New ErrXmlConvAttributoMancanteException("G3dScaRotPos", "versione")
        End If

        ' Attributes after the version are matched by local name in any order; unrecognised names
        ' are ignored, and a component that is absent keeps its current value, so reading into a
        ' fresh instance leaves absent scale factors at 1.
        While rdr.MoveToNextAttribute()
            Select Case rdr.LocalName
                Case "px" : m_px = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "py" : m_py = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "pz" : m_pz = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "rx" : m_rx = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "ry" : m_ry = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "rz" : m_rz = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "sx" : m_sx = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "sy" : m_sy = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "sz" : m_sz = Xml.XmlConvert.ToDouble(rdr.Value)
            End Select
        End While
        ' Skip from an attribute advances over the whole element and its content to the following
        ' node.
        rdr.Skip()
    End Sub

    ''' <summary>
    ''' Builds "prefix:G3dScaRotPos", or the bare name when the prefix is null or empty.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "G3dScaRotPos"
        Else
            Return ns_prefix & ":" & "G3dScaRotPos"
        End If
    End Function
End Class
