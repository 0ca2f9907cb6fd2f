''' <summary>RotPos (Rotation+Position): vettore nello spazio con 6 gradi di libertà (xr,yr,zr,px,py,pz)</summary>
<Serializable()> _
Public NotInheritable Class G3dRotPos
    Implements ICloneable
    Implements IEquatable(Of G3dRotPos)
    Implements IXmlConvertibile

    ''' <summary>
    ''' Starts at the origin with all three rotation components at zero, so every field has a
    ''' defined value before any setter or the XML reader touches it.
    ''' </summary>
    Public Sub New()
        m_px = 0
        m_py = 0
        m_pz = 0
        m_rx = 0
        m_ry = 0
        m_rz = 0
    End Sub

    ''' <summary>
    ''' Only the position comes from the point, by copying its x, y and z; rotation is set to zero.
    ''' </summary>
    Public Sub New(ByVal p As G3dPunto)
        m_px = p.x
        m_py = p.y
        m_pz = p.z
        m_rx = 0
        m_ry = 0
        m_rz = 0
    End Sub

    ''' <summary>
    ''' Copies the point's coordinates into the position fields and stores the three rotation values
    ''' as given, with no normalisation or range check.
    ''' </summary>
    Public Sub New(ByVal p As G3dPunto, ByVal rx As Double, ByVal ry As Double, ByVal rz As Double)
        m_px = p.x
        m_py = p.y
        m_pz = p.z
        m_rx = rx
        m_ry = ry
        m_rz = rz
    End Sub

    ''' <summary>
    ''' Parameters come in position-then-rotation order; Clone relies on this order, so reordering
    ''' them here would swap position and rotation in every copy.
    ''' </summary>
    Public Sub New(ByVal px As Double, ByVal py As Double, ByVal pz As Double, ByVal rx As Double, ByVal ry As Double, ByVal rz As Double)
        m_px = px
        m_py = py
        m_pz = pz
        m_rx = rx
        m_ry = ry
        m_rz = rz
    End Sub

    ''' <summary>
    ''' Position components, read and written one at a time through X, Y and Z or together through
    ''' Punto.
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
    ''' The getter builds a fresh point from the three fields, so editing the returned point leaves
    ''' this object unchanged; the setter copies the coordinates, so later changes to the passed
    ''' point are not seen here.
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
    ''' Rotation components about the three axes, stored exactly as assigned; no unit conversion or
    ''' wrap-around is applied anywhere in this class.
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

    Private Function CloneObject() As Object Implements ICloneable.Clone
        Return Me.Clone
    End Function
    ''' <summary>
    ''' Copies all six values into a new instance; every field is a Double, so the copy shares no
    ''' state with the original.
    ''' </summary>
    Public Function Clone() As G3dRotPos
        Return New G3dRotPos(m_px, m_py, m_pz, m_rx, m_ry, m_rz)
    End Function

    ''' <summary>
    ''' Any object that is not a G3dRotPos, including Nothing, gives False before the typed overload
    ''' runs.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not TypeOf obj Is G3dRotPos Then Return False
        Return Me.Equals(CType(obj, G3dRotPos))
    End Function
    ''' <summary>
    ''' Compares the six components with exact floating-point inequality, so values that differ only
    ''' by rounding are unequal, and a component holding NaN makes an object unequal even to itself.
    ''' </summary>
    Public Overloads Function Equals(ByVal obj As G3dRotPos) As Boolean Implements IEquatable(Of G3dRotPos).Equals
        If obj Is Nothing Then Return False
        If m_px <> obj.m_px OrElse _
            m_py <> obj.m_py OrElse _
            m_pz <> obj.m_pz OrElse _
            m_rx <> obj.m_rx OrElse _
            m_ry <> obj.m_ry OrElse _
            m_rz <> obj.m_rz _
            Then Return False
        Return True
    End Function
    Public Shared Operator =(ByVal a As G3dRotPos, ByVal b As G3dRotPos) As Boolean
        ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
        ' False.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator
    Public Shared Operator <>(ByVal a As G3dRotPos, ByVal b As G3dRotPos) As Boolean
        Return Not (a = b)
    End Operator

    ''' <summary>
    ''' Writes one empty element whose version and six components are all attributes; ConvertiDaXml
    ''' expects the version as the first attribute, which holds because it is written right after
    ''' the start tag.
    ''' </summary>
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("G3dRotPos", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' XmlConvert formats the Double independently of the current culture, so the text reads
        ' back to the same value on any locale.
        wrt.WriteAttributeString("px", ns_uri, Xml.XmlConvert.ToString(m_px))
        wrt.WriteAttributeString("py", ns_uri, Xml.XmlConvert.ToString(m_py))
        wrt.WriteAttributeString("pz", ns_uri, Xml.XmlConvert.ToString(m_pz))
        wrt.WriteAttributeString("rx", ns_uri, Xml.XmlConvert.ToString(m_rx))
        wrt.WriteAttributeString("ry", ns_uri, Xml.XmlConvert.ToString(m_ry))
        wrt.WriteAttributeString("rz", ns_uri, Xml.XmlConvert.ToString(m_rz))
        wrt.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Expects the reader on the G3dRotPos start element and leaves it after that element, at the
    ''' next node on the same level.
    ''' </summary>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "G3dRotPos" Then Throw New ErrXmlConvNomeElementoException("G3dRotPos", rdr.LocalName)
        ' The version must be the first attribute and must equal "1.0"; any other position or
        ' value throws before a field is changed.
        If rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione" Then
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("G3dRotPos", rdr.Value)
        Else
            Throw New ErrXmlConvAttributoMancanteException("G3dRotPos", "versione")
        End If

        ' Walks the remaining attributes by local name; unknown names are ignored, and a component
        ' missing from the element keeps the value this object already had. A malformed number
        ' makes XmlConvert throw, possibly after some fields were already assigned.
        While rdr.MoveToNextAttribute()
            Select Case rdr.LocalName
                Case "px" : m_px = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "py" : m_py = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "pz" : m_pz = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "rx" : m_rx = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "ry" : m_ry = Xml.XmlConvert.ToDouble(rdr.Value)
                Case "rz" : m_rz = Xml.XmlConvert.ToDouble(rdr.Value)
            End Select
        End While
        ' Skip from an attribute moves past the whole element, including any content, to the next
        ' node at the same level.
        rdr.Skip()
    End Sub

    ''' <summary>
    ''' Qualifies the element name with the given prefix, or returns it bare when the prefix is null
    ''' or empty; for example "g" gives "g:G3dRotPos".
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "G3dRotPos"
        Else
            Return ns_prefix & ":" & "G3dRotPos"
        End If
    End Function
End Class
