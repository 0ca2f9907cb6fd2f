' Four serializable classes store data and move it to and from XML: site-category and spectral
' values, pile type and reinforcement values, one pile's coordinates and flags, and a square cap
' that owns a buffer of per-pile records. Each class implements IXmlConvertibile with a matched
' writer and reader. The writer emits one element with a "versione" attribute of "1.0" first, then
' one attribute per field. The reader checks the element name, requires "versione" to be the first
' attribute with value "1.0", and assigns fields by attribute local name. The square cap also
' nests its pile collection as child content.
Imports System.Xml

Namespace Plinti

''' <summary>
''' Classe che gestisce la norma tecnica 
''' </summary>
<Serializable()> Public NotInheritable Class EstPlintiDatiNormaNTC18
    Implements IXmlConvertibile
    'Categoria sottosuolo sisma
    'DM2018 3.2.2
    Private m_Sisma_NTC_OK As Boolean 'Calcolo terreno in sisma S/N
    ''' <summary>
    ''' The integer values matter because ConvertiInXml stores the enum with CInt. NonDefinito = 0
    ''' is what a new instance holds until a value is set or read.
    ''' </summary>
    Public Enum SismaCatSuoloNTC18 As Integer
        NonDefinito = 0
        A = 1
        B = 2
        C = 3
        D = 4
        E = 5
    End Enum

    ''' <summary>
    ''' Starts as NonDefinito (0). It keeps that value if the XML has no Sisma_NTC_Ttipo attribute,
    ''' because ConvertiDaXml only assigns attributes that are present.
    ''' </summary>
    Private m_Sisma_NTC_Ttipo As SismaCatSuoloNTC18  'Indicatore numerico categoria sottosuolo

    'Categoria topografica sisma
    'DM2018 3.2.2
    Public Enum SismaCatTopoNTC18 As Integer
        NonDefinito = 0
        T1 = 1
        T2 = 2
        T3 = 3
        T4 = 4
    End Enum

    ''' <summary>
    ''' Stored in XML as an integer. For example, T3 is written as "3" and read back to T3 through
    ''' CType.
    ''' </summary>
    Private m_Sisma_NTC_Ctop As SismaCatTopoNTC18 'Indicatore numerico categoria topografica
    ''' <summary>
    ''' Forzante Spettrale di sito SLU
    ''' </summary>
    Private m_Sisma_NTC_Fov As Double  'Forzante Spettrale di sito SLU
    ''' <summary>
    ''' Accelerazione di picco orizzontale SLU
    ''' </summary>
    Private m_Sisma_NTC_Agv As Double   'Accelerazione di picco orizzontale SLU
    ''' <summary>
    ''' Forzante Spettrale di sito SLE
    ''' </summary>
    Private m_Sisma_NTC_Fod As Double  'Forzante Spettrale di sito SLE
    ''' <summary>
    ''' Accelerazione di picco orizzontale SLE
    ''' </summary>
    Private m_Sisma_NTC_Agd As Double   'Accelerazione di picco orizzontale SLE

    ' -------------------------------------------------------------------------------------------

    ''' <summary>
    ''' Verifica terreno in sisma
    ''' </summary>
    Public Property SismaAttivo() As Boolean
        Get
            Return m_Sisma_NTC_OK
        End Get
        Set(ByVal v As Boolean)
            m_Sisma_NTC_OK = v
        End Set
    End Property
    ''' <summary>
    ''' Categoria sottosuolo 
    ''' </summary>
    Public Property SismaCategoriaSottosuolo() As SismaCatSuoloNTC18
        Get
            Return m_Sisma_NTC_Ttipo
        End Get
        Set(ByVal v As SismaCatSuoloNTC18)
            m_Sisma_NTC_Ttipo = v
        End Set
    End Property

    '''<summary>
    ''' Categoria topografica
    ''' </summary>
    Public Property SismaCategoriaTopografica() As SismaCatTopoNTC18
        Get
            Return m_Sisma_NTC_Ctop
        End Get
        Set(ByVal v As SismaCatTopoNTC18)
            m_Sisma_NTC_Ctop = v
        End Set
    End Property
    ''' <summary>
    ''' Forzante Spettrale di sito SLU
    ''' </summary>
    Public Property SismaF0Slu() As Double
        Get
            Return m_Sisma_NTC_Fov
        End Get
        Set(ByVal v As Double)
            m_Sisma_NTC_Fov = v
        End Set
    End Property

    ''' <summary>
    ''' Accelerazione di picco orizzontale SLU
    ''' </summary>
    Public Property SismaAgSlu() As Double
        Get
            Return m_Sisma_NTC_Agv
        End Get
        Set(ByVal v As Double)
            m_Sisma_NTC_Agv = v
        End Set
    End Property

    ''' <summary>
    ''' Forzante Spettrale di sito SLE
    ''' </summary>
    Public Property SismaF0Sle() As Double
        Get
            Return m_Sisma_NTC_Fod
        End Get
        Set(ByVal v As Double)
            m_Sisma_NTC_Fod = v
        End Set
    End Property

    ''' <summary>
    ''' Accelerazione di picco orizzontale SLE
    ''' </summary>
    Public Property SismaAgSle() As Double
        Get
            Return m_Sisma_NTC_Agd
        End Get
        Set(ByVal v As Double)
            m_Sisma_NTC_Agd = v
        End Set
    End Property
    ' ---------------------------------------------------------------------------------------------------------------
    ' implementazione Interfaccia IXmlConvertibile
    ' ---------------------------------------------------------------------------------------------------------------

    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

        ' This element name must match the literal that ConvertiDaXml checks. Otherwise a saved
        ' file fails to load with ErrXmlConvNomeElementoException.
        wrt.WriteStartElement("EstPlintiDatiNormaNTC18", ns_uri)
        ' "versione" is written first on purpose. ConvertiDaXml accepts the element only if its
        ' first attribute is "versione" with value "1.0".
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' XmlConvert writes a Boolean as "true" or "false", which XmlConvert.ToBoolean reads back.
        wrt.WriteAttributeString("Sisma_NTC_OK", ns_uri, XmlConvert.ToString(m_Sisma_NTC_OK))
        ' The enum is stored as its integer value, so category C becomes "3".
        wrt.WriteAttributeString("Sisma_NTC_Ttipo", ns_uri, XmlConvert.ToString(CInt(m_Sisma_NTC_Ttipo)))
        wrt.WriteAttributeString("Sisma_NTC_Ctop", ns_uri, XmlConvert.ToString(CInt(m_Sisma_NTC_Ctop)))
        ' XmlConvert formats doubles with the invariant culture, so the decimal separator is
        ' always "." whatever the machine locale is.
        wrt.WriteAttributeString("Sisma_NTC_Fov", ns_uri, XmlConvert.ToString(m_Sisma_NTC_Fov))
        wrt.WriteAttributeString("Sisma_NTC_Agv", ns_uri, XmlConvert.ToString(m_Sisma_NTC_Agv))
        wrt.WriteAttributeString("Sisma_NTC_Fod", ns_uri, XmlConvert.ToString(m_Sisma_NTC_Fod))
        wrt.WriteAttributeString("Sisma_NTC_Agd", ns_uri, XmlConvert.ToString(m_Sisma_NTC_Agd))
        wrt.WriteEndElement()

    End Sub

    ''' <summary>
    ''' The reader must be positioned on the start of an EstPlintiDatiNormaNTC18 element. On success
    ''' the reader is left past the whole element. Attributes that are absent leave the matching
    ''' field unchanged, so reading into a reused instance keeps its old values for those fields.
    ''' </summary>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

        ' Only the local name is compared, so any namespace prefix is accepted.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "EstPlintiDatiNormaNTC18" Then
            Throw New ErrXmlConvNomeElementoException("EstPlintiDatiNormaNTC18", rdr.LocalName)
        End If

        ' If the element has no attributes, or any other attribute comes before "versione", the
        ' missing-attribute exception is thrown, even when "versione" appears later.
        If rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione" Then
            If rdr.Value = "1.0" Then
                ' The loop starts on the "versione" attribute itself. That name matches no Case
                ' and passes through. Unknown attribute names are ignored in the same way.
                Do
                    Select Case rdr.LocalName
                        Case "Sisma_NTC_OK"
                            ' ToBoolean accepts "true", "false", "1" and "0". Any other text
                            ' throws FormatException.
                            m_Sisma_NTC_OK = XmlConvert.ToBoolean(rdr.Value)
                        Case "Sisma_NTC_Ttipo"
                            ' CType does not check that the number is a defined member. A value of
                            ' "9" is stored as 9 with no matching name.
                            m_Sisma_NTC_Ttipo = CType(XmlConvert.ToInt32(rdr.Value), SismaCatSuoloNTC18)
                        Case "Sisma_NTC_Ctop"
                            m_Sisma_NTC_Ctop = CType(XmlConvert.ToInt32(rdr.Value), SismaCatTopoNTC18)
                        Case "Sisma_NTC_Fov"
                            m_Sisma_NTC_Fov = XmlConvert.ToDouble(rdr.Value)
                        Case "Sisma_NTC_Agv"
                            m_Sisma_NTC_Agv = XmlConvert.ToDouble(rdr.Value)
                        Case "Sisma_NTC_Fod"
                            m_Sisma_NTC_Fod = XmlConvert.ToDouble(rdr.Value)
                        Case "Sisma_NTC_Agd"
                            m_Sisma_NTC_Agd = XmlConvert.ToDouble(rdr.Value)
                    End Select

                Loop While rdr.MoveToNextAttribute()
            Else
                ' At this point rdr.Value is the "versione" value that was rejected, for example
                ' "2.0".
                Throw New ErrXmlConvVersioneException("EstPlintiDatiNormaNTC18", rdr.Value)
            End If
        Else
            Throw New ErrXmlConvAttributoMancanteException("EstPlintiDatiNormaNTC18", "versione")
        End If

        ' Skip moves the reader past this element and any content inside it, so the caller can go
        ' on with the next node.
        rdr.Skip()

    End Sub

    ''' <summary>
    ''' Builds the qualified element name. For example, "p" gives "p:EstPlintiDatiNormaNTC18", while
    ''' Nothing or "" gives the bare name.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

        If String.IsNullOrEmpty(ns_prefix) Then
            Return "EstPlintiDatiNormaNTC18"
        Else
            Return ns_prefix & ":" & "EstPlintiDatiNormaNTC18"
        End If

    End Function

End Class


''' <summary>
''' Classe che gestisce i dati dei pali
''' </summary>
<Serializable()> Public NotInheritable Class EstPlintiDatiTipoPalo
    Implements IXmlConvertibile

    ''' <summary>
    ''' The members have no explicit values, so they are numbered 0 to 3 in declaration order. XML
    ''' stores that number, so reordering or inserting members changes how existing files are read.
    ''' </summary>
    Public Enum TipoPalo As Integer
        Infisso
        Trivellato
        ElicaContinua
        Micropalo
    End Enum
    '---------------------------------------------------------------
    Public m_cls_tipo As TipoPalo  '0=Infisso, 1=Trivellato, 2=Elica Cont., 3=Micropalo
    ''' <summary>
    ''' These fields are public and also exposed through properties. Both paths read and write the
    ''' same storage.
    ''' </summary>
    Public m_cls_diam As Double      'cds_v(17)=cls_diam
    Public m_cls_lung As Double      'cds_v(18)=cls_lung
    Public m_acc_L_fi As Double
    ''' <summary>
    ''' This is the only Integer field in the class. It is written and read with the Int32
    ''' converters, not as a double.
    ''' </summary>
    Public m_acc_Lnum As Integer
    Public m_acc_LanP As Double
    Public m_acc_copr As Double      'cds_v(20)=acc_copr
    Public m_acc_S_fi As Double
    Public m_acc_Spas As Double
    ' ---------------------------------------------------------------
    Public Sub New()

    End Sub

    Public Property Tipo() As TipoPalo
        Get
            Return m_cls_tipo
        End Get
        Set(ByVal v As TipoPalo)
            m_cls_tipo = v
        End Set
    End Property
    Public Property ClsDiam() As Double
        Get
            Return m_cls_diam
        End Get
        Set(ByVal v As Double)
            m_cls_diam = v
        End Set
    End Property
    Public Property ClsLung() As Double
        Get
            Return m_cls_lung
        End Get
        Set(ByVal v As Double)
            m_cls_lung = v
        End Set
    End Property
    Public Property AccLongFi() As Double
        Get
            Return m_acc_L_fi
        End Get
        Set(ByVal v As Double)
            m_acc_L_fi = v
        End Set
    End Property
    Public Property AccLongNum() As Integer
        Get
            Return m_acc_Lnum
        End Get
        Set(ByVal v As Integer)
            m_acc_Lnum = v
        End Set
    End Property
    Public Property AccLongAnp() As Double
        Get
            Return m_acc_LanP
        End Get
        Set(ByVal v As Double)
            m_acc_LanP = v
        End Set
    End Property
    Public Property AccCopriFerro() As Double
        Get
            Return m_acc_copr
        End Get
        Set(ByVal v As Double)
            m_acc_copr = v
        End Set
    End Property
    Public Property AccStaffeFi() As Double
        Get
            Return m_acc_S_fi
        End Get
        Set(ByVal v As Double)
            m_acc_S_fi = v
        End Set
    End Property
    Public Property AccStaffePasso() As Double
        Get
            Return m_acc_Spas
        End Get
        Set(ByVal v As Double)
            m_acc_Spas = v
        End Set
    End Property

    ' ---------------------------------------------------------------------------------------------------------------
    ' implementazione Interfaccia IXmlConvertibile
    ' ---------------------------------------------------------------------------------------------------------------

    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

        wrt.WriteStartElement("EstPlintiDatiTipoPalo", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("cls_diam", ns_uri, XmlConvert.ToString(m_cls_diam))
        wrt.WriteAttributeString("cls_lung", ns_uri, XmlConvert.ToString(m_cls_lung))
        ' Attribute order after "versione" does not matter to ConvertiDaXml, which matches each
        ' attribute by name.
        wrt.WriteAttributeString("cls_tipo", ns_uri, XmlConvert.ToString(CInt(m_cls_tipo)))
        wrt.WriteAttributeString("acc_L_fi", ns_uri, XmlConvert.ToString(m_acc_L_fi))
        wrt.WriteAttributeString("acc_Lnum", ns_uri, XmlConvert.ToString(m_acc_Lnum))
        wrt.WriteAttributeString("acc_LanP", ns_uri, XmlConvert.ToString(m_acc_LanP))
        wrt.WriteAttributeString("acc_copr", ns_uri, XmlConvert.ToString(m_acc_copr))
        wrt.WriteAttributeString("acc_S_fi", ns_uri, XmlConvert.ToString(m_acc_S_fi))
        wrt.WriteAttributeString("acc_Spas", ns_uri, XmlConvert.ToString(m_acc_Spas))

        wrt.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Follows the same rules as the other readers: the element name must match, "versione" must
    ''' come first with value "1.0", and the reader ends past the element.
    ''' </summary>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "EstPlintiDatiTipoPalo" Then
            Throw New ErrXmlConvNomeElementoException("EstPlintiDatiTipoPalo", rdr.LocalName)
        End If

        If rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione" Then
            If rdr.Value = "1.0" Then
                Do
                    Select Case rdr.LocalName
                        Case "cls_diam"
                            m_cls_diam = XmlConvert.ToDouble(rdr.Value)
                        Case "cls_lung"
                            m_cls_lung = XmlConvert.ToDouble(rdr.Value)
                        Case "cls_tipo"
                            ' The number is mapped by declaration order. For example, "1" becomes
                            ' Trivellato and "3" becomes Micropalo.
                            m_cls_tipo = CType(XmlConvert.ToInt32(rdr.Value), TipoPalo)
                        Case "acc_L_fi"
                            m_acc_L_fi = XmlConvert.ToDouble(rdr.Value)
                        Case "acc_Lnum"
                            ' XmlConvert.ToInt32 rejects text with a fraction such as "3.0"
                            ' (FormatException) and values outside the Int32 range
                            ' (OverflowException).
                            m_acc_Lnum = XmlConvert.ToInt32(rdr.Value)
                        Case "acc_LanP"
                            m_acc_LanP = XmlConvert.ToDouble(rdr.Value)
                        Case "acc_copr"
                            m_acc_copr = XmlConvert.ToDouble(rdr.Value)
                        Case "acc_S_fi"
                            m_acc_S_fi = XmlConvert.ToDouble(rdr.Value)
                        Case "acc_Spas"
                            m_acc_Spas = XmlConvert.ToDouble(rdr.Value)
                    End Select

                Loop While rdr.MoveToNextAttribute()
            Else
                Throw New ErrXmlConvVersioneException("EstPlintiDatiTipoPalo", rdr.Value)
            End If
        Else
            Throw New ErrXmlConvAttributoMancanteException("EstPlintiDatiTipoPalo", "versione")
        End If

        ' Leaves the reader past the element so the calling loop can continue.
        rdr.Skip()

    End Sub

    ''' <summary>
    ''' Returns the element name, prefixed with "ns_prefix:" only when a non-empty prefix is given.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

        If String.IsNullOrEmpty(ns_prefix) Then
            Return "EstPlintiDatiTipoPalo"
        Else
            Return ns_prefix & ":" & "EstPlintiDatiTipoPalo"
        End If

    End Function

End Class


''' <summary>
''' Holds one pile record: an integer, two coordinates, two further doubles and a Boolean flag.
''' EstPlintiDatiPlintoQuadrato keeps a buffer of these and creates fresh ones in Imposta.
''' </summary>
<Serializable()> Public NotInheritable Class EstPlintiDatiPaloPlinto
    Implements IXmlConvertibile
    '-----------------------------------------------------------------------------------------
    Public m_puntat_palo As Integer
    ''' <summary>
    ''' This field and m_y_palo are the two coordinates, written as x_palo and y_palo.
    ''' </summary>
    Public m_x_palo As Double      'Crs_v(1)=x(i)
    Public m_y_palo As Double      'Crs_v(2)=y(i)
    Public m_beta_palo As Double 'generica variazione relativa di altezza di pali
    Public m_teta_palo As Double
    ''' <summary>
    ''' Saved under the attribute name "cern" as "true" or "false".
    ''' </summary>
    Public m_cern As Boolean  'cernetta 
    '------------------------------------------------------------------------
    Public Sub New()
    End Sub
    Public Property PuntatPalo() As Integer
        Get
            Return m_puntat_palo
        End Get
        Set(ByVal v As Integer)
            m_puntat_palo = v
        End Set
    End Property
    Public Property PaloX() As Double
        Get
            Return m_x_palo
        End Get
        Set(ByVal v As Double)
            m_x_palo = v
        End Set
    End Property
    Public Property PaloY() As Double
        Get
            Return m_y_palo
        End Get
        Set(ByVal v As Double)
            m_y_palo = v
        End Set
    End Property
    Public Property PaloBeta() As Double
        Get
            Return m_beta_palo
        End Get
        Set(ByVal v As Double)
            m_beta_palo = v
        End Set
    End Property
    Public Property PaloTeta() As Double
        Get
            Return m_teta_palo
        End Get
        Set(ByVal v As Double)
            m_teta_palo = v
        End Set
    End Property
    Public Property Incernierato() As Boolean
        Get
            Return m_cern
        End Get
        Set(ByVal v As Boolean)
            m_cern = v
        End Set
    End Property

    ' ---------------------------------------------------------------------------------------------------------------
    ' implementazione Interfaccia IXmlConvertibile
    ' ---------------------------------------------------------------------------------------------------------------

    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

        ' The name must equal the literal checked in ConvertiDaXml, and the collection helpers of
        ' the owning cap depend on the round trip.
        wrt.WriteStartElement("EstPlintiDatiPaloPlinto", ns_uri)
        ' Written first because the reader rejects the element unless its first attribute is
        ' "versione".
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("puntat_palo", ns_uri, XmlConvert.ToString(m_puntat_palo))
        wrt.WriteAttributeString("x_palo", ns_uri, XmlConvert.ToString(m_x_palo))
        wrt.WriteAttributeString("y_palo", ns_uri, XmlConvert.ToString(m_y_palo))
        wrt.WriteAttributeString("beta_palo", ns_uri, XmlConvert.ToString(m_beta_palo))
        wrt.WriteAttributeString("teta_palo", ns_uri, XmlConvert.ToString(m_teta_palo))
        ' The Boolean is written as "true" or "false" through XmlConvert.
        wrt.WriteAttributeString("cern", ns_uri, XmlConvert.ToString(m_cern))
        wrt.WriteEndElement()

    End Sub

    ''' <summary>
    ''' The reader must be on the element start. Each recognised attribute overwrites one field. Any
    ''' other attribute, including "versione" once it has been checked, is ignored.
    ''' </summary>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "EstPlintiDatiPaloPlinto" Then
            Throw New ErrXmlConvNomeElementoException("EstPlintiDatiPaloPlinto", rdr.LocalName)
        End If

        If rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione" Then
            If rdr.Value = "1.0" Then
                Do
                    Select Case rdr.LocalName
                        Case "puntat_palo"
                            ' Text outside the Int32 range throws OverflowException, and
                            ' non-integer text throws FormatException.
                            m_puntat_palo = XmlConvert.ToInt32(rdr.Value)
                        Case "x_palo"
                            m_x_palo = XmlConvert.ToDouble(rdr.Value)
                        Case "y_palo"
                            m_y_palo = XmlConvert.ToDouble(rdr.Value)
                        Case "beta_palo"
                            m_beta_palo = XmlConvert.ToDouble(rdr.Value)
                        Case "teta_palo"
                            m_teta_palo = XmlConvert.ToDouble(rdr.Value)
                        Case "cern"
                            m_cern = XmlConvert.ToBoolean(rdr.Value)
                    End Select

                Loop While rdr.MoveToNextAttribute()
            Else
                Throw New ErrXmlConvVersioneException("EstPlintiDatiPaloPlinto", rdr.Value)
            End If
        Else
            Throw New ErrXmlConvAttributoMancanteException("EstPlintiDatiPaloPlinto", "versione")
        End If

        ' Moves past the element so the next pile record, or the enclosing content, comes next for
        ' the caller.
        rdr.Skip()

    End Sub

    ''' <summary>
    ''' For example, "q" gives "q:EstPlintiDatiPaloPlinto", while an empty prefix gives the bare
    ''' name.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

        If String.IsNullOrEmpty(ns_prefix) Then
            Return "EstPlintiDatiPaloPlinto"
        Else
            Return ns_prefix & ":" & "EstPlintiDatiPaloPlinto"
        End If

    End Function

End Class

''' <summary>
''' Classe che gestisce i dati del plinto quadrato
''' </summary>
<Serializable()> Public NotInheritable Class EstPlintiDatiPlintoQuadrato
    Implements IXmlConvertibile
    '----------------------------------------------------------------------------------------
    Private m_quad_A As Double    '' Lato quadrato base
    ''' <summary>
    ''' Like the other double fields of this class, it is round-tripped as an attribute named after
    ''' the field without its "m_" part.
    ''' </summary>
    Private m_quad_B As Double    ' Lato quadrato testa
    Private m_quad_c As Double
    Private m_quad_d As Double
    Private m_quad_e As Double
    Private m_quad_f As Double
    Private m_quad_H As Double    'altezza plinto
    Private m_quad_i As Double
    ''' <summary>
    ''' This field is assigned only in the two constructors, so it is never Nothing on a constructed
    ''' instance. It is written as child content of the element, not as an attribute.
    ''' </summary>
    Private m_dpp As SDaTBuffer(Of EstPlintiDatiPaloPlinto)


    ''' <summary>
    ''' Leaves the pile buffer as the parameterless SDaTBuffer constructor creates it. No pile
    ''' records are created here.
    ''' </summary>
    Public Sub New()
        m_dpp = New SDaTBuffer(Of EstPlintiDatiPaloPlinto)()
    End Sub

    ''' <summary>
    ''' npp goes both to the buffer constructor and to Imposta. After construction, every slot from
    ''' 0 to npp - 1 holds a new default pile record.
    ''' </summary>
    Public Sub New(ByVal npp As Integer)
        m_dpp = New SDaTBuffer(Of EstPlintiDatiPaloPlinto)(npp)
        Imposta(npp)
    End Sub

    Public Property QuadA() As Double
        Get
            Return m_quad_A
        End Get
        Set(ByVal v As Double)
            m_quad_A = v
        End Set
    End Property
    Public Property QuadB() As Double
        Get
            Return m_quad_B
        End Get
        Set(ByVal v As Double)
            m_quad_B = v
        End Set
    End Property
    Public Property QuadC() As Double
        Get
            Return m_quad_c
        End Get
        Set(ByVal v As Double)
            m_quad_c = v
        End Set
    End Property
    Public Property QuadD() As Double
        Get
            Return m_quad_d
        End Get
        Set(ByVal v As Double)
            m_quad_d = v
        End Set
    End Property
    Public Property QuadE() As Double
        Get
            Return m_quad_e
        End Get
        Set(ByVal v As Double)
            m_quad_e = v
        End Set
    End Property
    Public Property QuadF() As Double
        Get
            Return m_quad_f
        End Get
        Set(ByVal v As Double)
            m_quad_f = v
        End Set
    End Property
    Public Property QuadH() As Double
        Get
            Return m_quad_H
        End Get
        Set(ByVal v As Double)
            m_quad_H = v
        End Set
    End Property
    Public Property QuadI() As Double
        Get
            Return m_quad_i
        End Get
        Set(ByVal v As Double)
            m_quad_i = v
        End Set
    End Property
    ''' <summary>
    ''' The count comes straight from the buffer. It changes when Imposta runs or when ConvertiDaXml
    ''' reloads the collection.
    ''' </summary>
    Public ReadOnly Property NumeroPali() As Integer
        Get
            Return m_dpp.Numero
        End Get
    End Property

    ''' <summary>
    ''' This is the class's default property, so cap(0) reads or replaces the record in slot 0 of
    ''' the buffer.
    ''' </summary>
    Default Public Property DatiPalo(ByVal ipp As Integer) As EstPlintiDatiPaloPlinto
        Get
            Return m_dpp(ipp)
        End Get
        Set(ByVal value As EstPlintiDatiPaloPlinto)
            m_dpp(ipp) = value
        End Set
    End Property

    ''' <summary>
    ''' Resizes the buffer, then puts a fresh EstPlintiDatiPaloPlinto in every slot, replacing any
    ''' records that were there. With npp = 0 the loop does not run.
    ''' </summary>
    Public Sub Imposta(ByVal npp As Integer)
        m_dpp.Numero = npp
        Dim ipp As Integer
        ' The loop bound is read back from the buffer after the assignment, not taken from npp.
        For ipp = 0 To m_dpp.Numero - 1
            m_dpp(ipp) = New EstPlintiDatiPaloPlinto()
        Next
    End Sub


    ' ---------------------------------------------------------------------------------------------------------------
    ' implementazione Interfaccia IXmlConvertibile
    ' ---------------------------------------------------------------------------------------------------------------

    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

        wrt.WriteStartElement("EstPlintiDatiPlintoQuadrato", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("quad_A", ns_uri, XmlConvert.ToString(m_quad_A))
        wrt.WriteAttributeString("quad_B", ns_uri, XmlConvert.ToString(m_quad_B))
        wrt.WriteAttributeString("quad_c", ns_uri, XmlConvert.ToString(m_quad_c))
        wrt.WriteAttributeString("quad_d", ns_uri, XmlConvert.ToString(m_quad_d))
        wrt.WriteAttributeString("quad_e", ns_uri, XmlConvert.ToString(m_quad_e))
        wrt.WriteAttributeString("quad_f", ns_uri, XmlConvert.ToString(m_quad_f))
        wrt.WriteAttributeString("quad_H", ns_uri, XmlConvert.ToString(m_quad_H))
        wrt.WriteAttributeString("quad_i", ns_uri, XmlConvert.ToString(m_quad_i))
        ' Called after every attribute, because XmlWriter accepts attributes on an element only
        ' before any child content is written.
        XmlTCollectionSalva(wrt, ns_uri, m_dpp)
        wrt.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Attributes are read as in the other classes. Then the first child element, if there is one,
    ''' is read as the pile collection into m_dpp.
    ''' </summary>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "EstPlintiDatiPlintoQuadrato" Then
            Throw New ErrXmlConvNomeElementoException("EstPlintiDatiPlintoQuadrato", rdr.LocalName)
        End If

        If rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione" Then
            If rdr.Value = "1.0" Then
                Do
                    Select Case rdr.LocalName
                        Case "quad_A"
                            m_quad_A = XmlConvert.ToDouble(rdr.Value)
                        Case "quad_B"
                            m_quad_B = XmlConvert.ToDouble(rdr.Value)
                        Case "quad_c"
                            m_quad_c = XmlConvert.ToDouble(rdr.Value)
                        Case "quad_d"
                            m_quad_d = XmlConvert.ToDouble(rdr.Value)
                        Case "quad_e"
                            m_quad_e = XmlConvert.ToDouble(rdr.Value)
                        Case "quad_f"
                            m_quad_f = XmlConvert.ToDouble(rdr.Value)
                        Case "quad_H"
                            m_quad_H = XmlConvert.ToDouble(rdr.Value)
                        Case "quad_i"
                            m_quad_i = XmlConvert.ToDouble(rdr.Value)
                    End Select

                Loop While rdr.MoveToNextAttribute()
            Else
                Throw New ErrXmlConvVersioneException("EstPlintiDatiPlintoQuadrato", rdr.Value)
            End If
        Else
            Throw New ErrXmlConvAttributoMancanteException("EstPlintiDatiPlintoQuadrato", "versione")
        End If

        ' The attribute loop leaves the reader on the last attribute. MoveToElement returns it to
        ' the owning element so that Depth and Read work from the element.
        rdr.MoveToElement()
        Dim wd As Integer = rdr.Depth

        ' Read moves to the first child node. If the element has no children, for example
        ' "<EstPlintiDatiPlintoQuadrato ... />", it moves to the following node, whose depth is no
        ' greater than wd, and the method returns with the pile buffer unchanged.
        rdr.Read()
        If rdr.Depth <= wd Then Return

        ' Non-element children such as whitespace or comments are stepped over one Read at a time.
        ' If the depth returns to wd before any element is found, the loop ends and the buffer
        ' keeps its previous contents.
        Do
            If rdr.NodeType = XmlNodeType.Element Then
                ' Svuota is called only once a child element has been found, just before
                ' XmlTCollectionLeggi fills the buffer from that element.
                m_dpp.Svuota()
                XmlTCollectionLeggi(rdr, ns_uri, m_dpp)
                ' The element depth wd is passed on so the reader can be moved out of this
                ' element.
                XmlEsciDaElemento(rdr, wd)
                ' Only the first child element is processed. The loop ends here instead of looking
                ' for more elements.
                Exit Do
            Else
                rdr.Read()
            End If
        Loop While rdr.Depth > wd

    End Sub

    ''' <summary>
    ''' For example, "x" gives "x:EstPlintiDatiPlintoQuadrato", while Nothing or "" gives the bare
    ''' name.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

        If String.IsNullOrEmpty(ns_prefix) Then
            Return "EstPlintiDatiPlintoQuadrato"
        Else
            Return ns_prefix & ":" & "EstPlintiDatiPlintoQuadrato"
        End If

    End Function

End Class

End Namespace
