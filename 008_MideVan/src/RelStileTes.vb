''' <summary>
''' Holds a text character style made of font kind, font name, height, color, bold, italic and
''' baseline position, each paired with a Usa flag that marks whether the attribute is specified.
''' Each value setter also sets its flag to True, so a style built through the constructors or
''' properties records which attributes were chosen, and the flags can be turned off separately
''' through their own setters. Clone is a plain memberwise copy and Equals compares all thirteen
''' fields, with colors compared by ARGB value. ConvertiInXml and ConvertiDaXml write and read every
''' field as an attribute of one RelStileTes element.
''' </summary>
Public NotInheritable Class RelStileTes
    Implements ICloneable
    Implements IXmlConvertibile


    '
    '
    ' CAMPI PRIVATI DELLA CLASSE
    '
    '

    Private m_foti As RelCarTipo = RelCarTipo.PreDef
    ''' <summary>
    ''' The CarNome setter assigns this together with CarTipo = Nome.
    ''' </summary>
    Private m_fono As String = String.Empty
    ''' <summary>
    ''' All flags start False, so a default style specifies nothing even though its values have
    ''' defaults: height 10, black, not bold, not italic, normal position.
    ''' </summary>
    Private m_fo_def As Boolean = False
    Private m_alt As Integer = 10
    Private m_alt_def As Boolean = False
    ''' <summary>
    ''' Color is compared and serialized through ToArgb, so a named color and an ARGB color with the
    ''' same components count as the same.
    ''' </summary>
    Private m_colt As Drawing.Color = Drawing.Color.Black
    Private m_colt_def As Boolean = False
    Private m_gras As Boolean = False
    Private m_gras_def As Boolean = False
    Private m_cors As Boolean = False
    Private m_cors_def As Boolean = False
    Private m_pos As RelPosTesto = RelPosTesto.Normale
    Private m_pos_def As Boolean = False

    '
    '
    ' METODI STATICI DELLA CLASSE
    '
    '

    Public Shared ReadOnly Property Predefinito() As RelStileTes
        Get
            ' Builds a new instance with every flag False on each access, so changes to it affect
            ' no other style.
            Return New RelStileTes()
        End Get
    End Property

    '
    '
    ' COSTRUTTORI DELLA CLASSE
    '
    '

    Public Sub New()
    End Sub
    Public Sub New(ByVal col As Drawing.Color)
        ' Each constructor first runs the empty one and then assigns through the property setters
        ' rather than the fields, which sets the matching flags. For example, New(Color.Red)
        ' leaves only UsaCarColore True.
        MyClass.New()
        Me.CarColore = col
    End Sub
    Public Sub New(ByVal ct As RelCarTipo)
        MyClass.New()
        Me.CarTipo = ct
    End Sub
    Public Sub New(ByVal pos As RelPosTesto)
        MyClass.New()
        Me.Posizione = pos
    End Sub
    Public Sub New(ByVal ct As RelCarTipo, ByVal pos As RelPosTesto)
        MyClass.New()
        Me.CarTipo = ct
        Me.Posizione = pos
    End Sub
    ''' <summary>
    ''' The italic argument comes before the bold one, in this overload and in the two longer ones
    ''' below.
    ''' </summary>
    Public Sub New(ByVal cor As Boolean, ByVal gra As Boolean)
        MyClass.New()
        Me.Corsivo = cor
        Me.Grassetto = gra
    End Sub
    Public Sub New(ByVal col As Drawing.Color, ByVal cor As Boolean, ByVal gra As Boolean)
        MyClass.New()
        Me.CarColore = col
        Me.Corsivo = cor
        Me.Grassetto = gra
    End Sub
    Public Sub New(ByVal ct As RelCarTipo, ByVal pos As RelPosTesto, ByVal cor As Boolean, ByVal gra As Boolean)
        MyClass.New()
        Me.CarTipo = ct
        Me.Posizione = pos
        Me.Corsivo = cor
        Me.Grassetto = gra
    End Sub
    Public Sub New(ByVal col As Drawing.Color, ByVal ct As RelCarTipo, ByVal pos As RelPosTesto, ByVal cor As Boolean, ByVal gra As Boolean)
        MyClass.New()
        Me.CarColore = col
        Me.CarTipo = ct
        Me.Posizione = pos
        Me.Corsivo = cor
        Me.Grassetto = gra
    End Sub

    '
    '
    ' PROPRIETA' DELLA CLASSE
    '
    '

    Public Property CarTipo() As RelCarTipo
        Get
            Return m_foti
        End Get
        Set(ByVal value As RelCarTipo)
            m_foti = value
            ' Marks the font as specified. Setting the value always sets its flag, while clearing
            ' the flag leaves the value stored.
            UsaCar = True
        End Set
    End Property
    Public Property CarNome() As String
        Get
            Return m_fono
        End Get
        Set(ByVal value As String)
            ' Setting a font name also switches the font kind to Nome through the CarTipo setter,
            ' which itself sets UsaCar.
            m_fono = value : CarTipo = RelCarTipo.Nome
            UsaCar = True
        End Set
    End Property
    Public Property UsaCar() As Boolean
        Get
            ' Clearing UsaCar keeps CarTipo and CarNome, so setting the flag True again brings
            ' them back into use.
            Return m_fo_def
        End Get
        Set(ByVal value As Boolean)
            m_fo_def = value
        End Set
    End Property
    Public Property CarAltezza() As Integer
        Get
            Return m_alt
        End Get
        Set(ByVal value As Integer)
            m_alt = value
            ' The same pattern is used for height, color, bold, italic and position: the value
            ' setter sets the flag, and the flag setter does not touch the value.
            UsaCarAltezza = True
        End Set
    End Property
    Public Property UsaCarAltezza() As Boolean
        Get
            Return m_alt_def
        End Get
        Set(ByVal value As Boolean)
            m_alt_def = value
        End Set
    End Property
    Public Property CarColore() As Drawing.Color
        Get
            Return m_colt
        End Get
        Set(ByVal value As Drawing.Color)
            m_colt = value
            UsaCarColore = True
        End Set
    End Property
    Public Property UsaCarColore() As Boolean
        Get
            Return m_colt_def
        End Get
        Set(ByVal value As Boolean)
            m_colt_def = value
        End Set
    End Property
    Public Property Grassetto() As Boolean
        Get
            Return m_gras
        End Get
        Set(ByVal value As Boolean)
            m_gras = value
            UsaGrassetto = True
        End Set
    End Property
    Public Property UsaGrassetto() As Boolean
        Get
            Return m_gras_def
        End Get
        Set(ByVal value As Boolean)
            m_gras_def = value
        End Set
    End Property
    Public Property Corsivo() As Boolean
        Get
            Return m_cors
        End Get
        Set(ByVal value As Boolean)
            m_cors = value
            UsaCorsivo = True
        End Set
    End Property
    Public Property UsaCorsivo() As Boolean
        Get
            Return m_cors_def
        End Get
        Set(ByVal value As Boolean)
            m_cors_def = value
        End Set
    End Property
    Public Property Posizione() As RelPosTesto
        Get
            Return m_pos
        End Get
        Set(ByVal value As RelPosTesto)
            m_pos = value
            UsaPosizione = True
        End Set
    End Property
    Public Property UsaPosizione() As Boolean
        Get
            Return m_pos_def
        End Get
        Set(ByVal value As Boolean)
            m_pos_def = value
        End Set
    End Property

    '
    '
    ' TIPI CENNESSI ALLA CLASSE
    '
    '

    <Serializable()> _
    Public Enum RelCarTipo
        ''' <summary>
        ''' These integer values are stored in the foti attribute and cast back when read.
        ''' </summary>
        PreDef = 0
        Greco = 1
        Nome = 2
    End Enum

    <Serializable()> _
    Public Enum RelPosTesto
        ''' <summary>
        ''' Values are written as integers in the pos attribute, for example Pedice as "-1", and
        ''' cast back on reading.
        ''' </summary>
        Apice = 1
        Normale = 0
        Pedice = -1
    End Enum

    '
    '
    ' INTERFACCE PUBBLICHE IMPLEMENTATE DALLA CLASSE
    '
    '

    '
    ' Interfaccia ICloneable
    '

    Private Function Clone1() As Object Implements ICloneable.Clone
        Return Me.Clone
    End Function
    Public Function Clone() As RelStileTes
        ' A memberwise copy is enough here because every field is a value type or an immutable
        ' String.
        Clone = CType(MemberwiseClone(), RelStileTes)
    End Function

    '
    ' Operatore = 
    '
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If Not TypeOf (obj) Is RelStileTes Then Return False
        Dim ob2 As RelStileTes = CType(obj, RelStileTes)
        ' Flags are compared as well as values, so two styles with the same color, where only one
        ' marks it as specified, are unequal.
        If m_foti <> ob2.m_foti Then Return False
        If m_fono <> ob2.m_fono Then Return False
        If m_fo_def <> ob2.m_fo_def Then Return False
        If m_alt <> ob2.m_alt Then Return False
        If m_alt_def <> ob2.m_alt_def Then Return False
        If m_colt.ToArgb <> ob2.m_colt.ToArgb Then Return False
        If m_colt_def <> ob2.m_colt_def Then Return False
        If m_gras <> ob2.m_gras Then Return False
        If m_gras_def <> ob2.m_gras_def Then Return False
        If m_cors <> ob2.m_cors Then Return False
        If m_cors_def <> ob2.m_cors_def Then Return False
        If m_pos <> ob2.m_pos Then Return False
        If m_pos_def <> ob2.m_pos_def Then Return False
        Return True
    End Function
    Public Overloads Shared Operator =(ByVal a As RelStileTes, ByVal b As RelStileTes) As Boolean
        ' With Nothing on the left, the result is True only when the right side is also Nothing.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    '
    ' Operatore <> 
    '
    Public Overloads Shared Operator <>(ByVal a As RelStileTes, ByVal b As RelStileTes) As Boolean
        Return Not (a = b)
    End Operator

    '
    ' Interfaccia IXmlConvertibile
    '
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements MideVan.IXmlConvertibile.ConvertiInXml
        ' Writes an element with no children, holding every field as an attribute, with versione
        ' first as the reader requires.
        wrt.WriteStartElement("RelStileTes", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("foti", ns_uri, Xml.XmlConvert.ToString(CInt(m_foti)))
        wrt.WriteAttributeString("fono", ns_uri, m_fono)
        ' XmlConvert writes booleans as "true" or "false", which XmlConvert.ToBoolean reads back.
        wrt.WriteAttributeString("fo_def", ns_uri, Xml.XmlConvert.ToString(m_fo_def))
        wrt.WriteAttributeString("alt", ns_uri, Xml.XmlConvert.ToString(m_alt))
        wrt.WriteAttributeString("alt_def", ns_uri, Xml.XmlConvert.ToString(m_alt_def))
        ' Stored as a signed ARGB integer. For example, opaque black, ARGB FF000000, is written as
        ' -16777216.
        wrt.WriteAttributeString("colt", ns_uri, Xml.XmlConvert.ToString(m_colt.ToArgb))
        wrt.WriteAttributeString("colt_def", ns_uri, Xml.XmlConvert.ToString(m_colt_def))
        wrt.WriteAttributeString("gras", ns_uri, Xml.XmlConvert.ToString(m_gras))
        wrt.WriteAttributeString("gras_def", ns_uri, Xml.XmlConvert.ToString(m_gras_def))
        wrt.WriteAttributeString("cors", ns_uri, Xml.XmlConvert.ToString(m_cors))
        wrt.WriteAttributeString("cors_def", ns_uri, Xml.XmlConvert.ToString(m_cors_def))
        wrt.WriteAttributeString("pos", ns_uri, Xml.XmlConvert.ToString(CInt(m_pos)))
        wrt.WriteAttributeString("pos_def", ns_uri, Xml.XmlConvert.ToString(m_pos_def))
        wrt.WriteEndElement()
    End Sub
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements MideVan.IXmlConvertibile.ConvertiDaXml
        ' The reader must be positioned on the RelStileTes start element.
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "RelStileTes" Then
            Throw New ErrXmlConvNomeElementoException("RelStileTes", rdr.LocalName)
        End If
        If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("RelStileTes", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("RelStileTes", rdr.Value)
        End If
        ' Attributes after versione may come in any order and unknown names are ignored. Missing
        ' attributes keep their current values, flags included, because reading assigns the fields
        ' directly and does not go through the setters.
        While rdr.MoveToNextAttribute()
            Select Case rdr.LocalName
                Case "foti" : m_foti = CType(Xml.XmlConvert.ToInt32(rdr.Value), RelCarTipo)
                Case "fono" : m_fono = rdr.Value
                Case "fo_def" : m_fo_def = Xml.XmlConvert.ToBoolean(rdr.Value)
                Case "alt" : m_alt = Xml.XmlConvert.ToInt32(rdr.Value)
                Case "alt_def" : m_alt_def = Xml.XmlConvert.ToBoolean(rdr.Value)
                ' FromArgb gives back an unnamed color with the saved components, which Equals
                ' still treats as matching because it compares ToArgb values.
                Case "colt" : m_colt = Drawing.Color.FromArgb(Xml.XmlConvert.ToInt32(rdr.Value))
                Case "colt_def" : m_colt_def = Xml.XmlConvert.ToBoolean(rdr.Value)
                Case "gras" : m_gras = Xml.XmlConvert.ToBoolean(rdr.Value)
                Case "gras_def" : m_gras_def = Xml.XmlConvert.ToBoolean(rdr.Value)
                Case "cors" : m_cors = Xml.XmlConvert.ToBoolean(rdr.Value)
                Case "cors_def" : m_cors_def = Xml.XmlConvert.ToBoolean(rdr.Value)
                Case "pos" : m_pos = CType(Xml.XmlConvert.ToInt32(rdr.Value), RelPosTesto)
                Case "pos_def" : m_pos_def = Xml.XmlConvert.ToBoolean(rdr.Value)
            End Select
        End While
        ' Moves the reader past this element, so the caller carries on from the nodes that follow
        ' it.
        rdr.Skip()
    End Sub

End Class
