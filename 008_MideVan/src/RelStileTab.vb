''' <summary>
''' Holds a table style made of a name, a horizontal alignment and a nested RelStileTes text style,
''' and supports deep copying, value equality, ordering by name and XML round-tripping.
''' ConvertiInXml writes a RelStileTab element whose attributes are followed by the nested text
''' style's own element, and ConvertiDaXml reads that same layout back, passing the child element to
''' the nested style's reader. Equals compares all three fields, but CompareTo looks only at the
''' name, case-insensitively, so two styles can order as 0 and still be unequal. The two nested
''' comparer classes let collections sort or search styles by name, either pairwise or against a
''' fixed name.
''' </summary>
Public NotInheritable Class RelStileTab
    Implements ICloneable
    Implements IComparable
    Implements IComparable(Of RelStileTab)
    Implements IXmlConvertibile

    '
    '
    ' CAMPI PRIVATI DELLA CLASSE
    '
    '

    Private m_nome As String
    ''' <summary>
    ''' The text style belongs to this instance. Clone replaces it with a copy, but the StileTesto
    ''' setter stores the given reference, so after a set the caller and this style share one
    ''' object.
    ''' </summary>
    Private m_stt As New RelStileTes
    Private m_all As RelAllTabella = RelAllTabella.Centro

    '
    '
    ' METODI STATICI DELLA CLASSE
    '
    '

    Public Shared ReadOnly Property Predefinito() As RelStileTab
        Get
            ' Builds a new instance on every access, so callers can change the result without
            ' altering later defaults: empty name, centered alignment, default text style.
            Return New RelStileTab()
        End Get
    End Property

    '
    '
    ' COSTRUTTORI DELLA CLASSE
    '
    '

    Public Sub New()
        m_nome = String.Empty
    End Sub

    '
    '
    ' PROPRIETA' DELLA CLASSE
    '
    '

    Public Property Nome() As String
        Get
            Return m_nome
        End Get
        Set(ByVal value As String)
            m_nome = value
        End Set
    End Property

    Public Property Allineamento() As RelAllTabella
        Get
            Return m_all
        End Get
        Set(ByVal value As RelAllTabella)
            m_all = value
        End Set
    End Property

    '
    '
    ' METODI PUBBLICI DELLA CLASSE
    '
    '

    Public Property StileTesto() As RelStileTes
        Get
            Return m_stt
        End Get
        Set(ByVal value As MideVan.RelStileTes)
            m_stt = value
        End Set
    End Property

    '
    '
    ' TIPI CENNESSI ALLA CLASSE
    '
    '

    <Serializable()> _
    Public Enum RelAllTabella
        ''' <summary>
        ''' These integer values are what the all attribute stores in XML, so renumbering them would
        ''' misread saved documents.
        ''' </summary>
        Sinistra = 0
        Centro = 1
        Destra = 2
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

    Public Function Clone() As RelStileTab
        ' MemberwiseClone copies the name and alignment as they are, but it would leave the text
        ' style reference shared with the original.
        Clone = CType(Me.MemberwiseClone, RelStileTab)
        ' Gives the copy its own text style, so changing one style's StileTesto properties does
        ' not affect the other.
        Clone.m_stt = m_stt.Clone
    End Function

    '
    ' Operatore = 
    '

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If Not TypeOf (obj) Is RelStileTab Then Return False
        Dim ob2 As RelStileTab = CType(obj, RelStileTab)
        ' Names are compared case-sensitively here, unlike CompareTo, so "Tab" and "TAB" order as
        ' 0 but are not equal.
        If m_nome <> ob2.m_nome Then Return False
        ' Object.Equals treats two Nothing values as equal and otherwise calls RelStileTes.Equals,
        ' which compares every value and every flag.
        If Not Object.Equals(m_stt, ob2.m_stt) Then Return False
        If m_all <> ob2.m_all Then Return False
        Return True
    End Function
    Public Overloads Shared Operator =(ByVal a As RelStileTab, ByVal b As RelStileTab) As Boolean
        ' With Nothing on the left the result is True only when b is also Nothing, so Nothing <>
        ' Nothing is False.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    '
    ' Operatore <> 
    '
    Public Overloads Shared Operator <>(ByVal a As RelStileTab, ByVal b As RelStileTab) As Boolean
        ' Defined through =, so <> shares its handling of Nothing on either side.
        Return Not (a = b)
    End Operator


    '
    ' Interfaccia IComparable
    '
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Dim c As RelStileTab
        ' An argument of any other type makes CType throw an InvalidCastException, while Nothing
        ' passes through and gives 1 in the typed overload.
        c = CType(obj, RelStileTab)
        Return Me.CompareTo(c)
    End Function

    '
    ' Interfaccia IComparable(Of RelStileTab)
    '
    Public Function CompareTo(ByVal other As RelStileTab) As Integer Implements System.IComparable(Of RelStileTab).CompareTo
        ' Any instance sorts after Nothing.
        If other Is Nothing Then Return 1
        ' Case-insensitive, so for example "tabella" and "TABELLA" compare as 0.
        Return String.Compare(m_nome, other.m_nome, True)
    End Function

    Public Overloads Shared Operator <(ByVal a As RelStileTab, ByVal b As RelStileTab) As Boolean
        Return Gen.OperatoreMinore(Of RelStileTab)(a, b)
    End Operator
    Public Overloads Shared Operator >(ByVal a As RelStileTab, ByVal b As RelStileTab) As Boolean
        Return Gen.OperatoreMaggiore(Of RelStileTab)(a, b)
    End Operator
    Public Overloads Shared Operator <=(ByVal a As RelStileTab, ByVal b As RelStileTab) As Boolean
        Return Gen.OperatoreMinoreUguale(Of RelStileTab)(a, b)
    End Operator
    Public Overloads Shared Operator >=(ByVal a As RelStileTab, ByVal b As RelStileTab) As Boolean
        Return Gen.OperatoreMaggioreUguale(Of RelStileTab)(a, b)
    End Operator

    '
    ' Interfaccia IXmlConvertibile
    '

    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("RelStileTab", ns_uri)
        ' The version attribute comes first because ConvertiDaXml requires it as the first
        ' attribute and rejects any value other than 1.0.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("nome", ns_uri, m_nome)
        ' Alignment is stored as its integer value, for example Destra is written as "2".
        wrt.WriteAttributeString("all", ns_uri, Xml.XmlConvert.ToString(CInt(m_all)))
        m_stt.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        Dim depth As Integer

        ' The reader must already be positioned on the RelStileTab start element.
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "RelStileTab" Then
            Throw New ErrXmlConvNomeElementoException("RelStileTab", rdr.LocalName)
        End If
        If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("RelStileTab", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("RelStileTab", rdr.Value)
        End If
        ' Attributes after versione may come in any order and unknown ones are ignored. Missing
        ' ones keep the instance's current values, so reading into an existing style overwrites
        ' only what the XML supplies.
        While rdr.MoveToNextAttribute()
            Select Case rdr.LocalName
                Case "nome" : m_nome = rdr.Value
                Case "all" : m_all = CType(Xml.XmlConvert.ToInt32(rdr.Value), RelAllTabella)
            End Select
        End While

        ' Returns from the attributes to the element so its depth can be recorded. If one Read
        ' does not go deeper, the element has no content and m_stt is left as it was.
        rdr.MoveToElement()
        depth = rdr.Depth
        rdr.Read()
        If rdr.Depth <= depth Then
            Return
        End If

        ' Skips whitespace, comments and other non-element nodes until the child element. Getting
        ' back to the element's own depth first means there is no text style child.
        While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then
                Return
            End If
        End While
        m_stt.ConvertiDaXml(rdr, ns_uri)
        ' After the text style has been read, the element's recorded depth is passed on to finish
        ' reading this element.
        XmlConv.XmlEsciDaElemento(rdr, depth)
    End Sub

    '
    '
    ' CLASSI DI CONFRONTO PER LE CLASSI DI SOPRA
    '
    '

    '
    ' CLASSE PER CONFRONTARE PER NOME
    '

    Public Class ConfrontaPerNome
        Implements IComparer
        Implements IComparer(Of RelStileTab)

        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
            Dim t1 As RelStileTab, t2 As RelStileTab
            ' Both arguments are cast and the typed overload is used, so arguments of any other
            ' type throw.
            t1 = CType(a, RelStileTab)
            t2 = CType(b, RelStileTab)
            Return Compare(t1, t2)
        End Function
        Public Function Compare(ByVal a As RelStileTab, ByVal b As RelStileTab) As Integer Implements IComparer(Of RelStileTab).Compare
            ' Nothing sorts before any instance and two Nothing values are equal. When a is set,
            ' its CompareTo returns 1 for a Nothing b.
            If a Is Nothing AndAlso b Is Nothing Then Return 0
            If a Is Nothing Then Return -1
            Return a.CompareTo(b)
        End Function
    End Class

    '
    ' CLASSE PER CONFRONTARE PER NOME (con stringa)
    '
    Public Class ConfrontaPerNomeStringa
        Implements Util.IFixedComparer(Of RelStileTab)

        Private m_nome As String
        Public Sub New(ByVal nome As String)
            m_nome = nome
        End Sub
        Public Function Compare(ByVal v As RelStileTab) As Integer Implements Util.IFixedComparer(Of RelStileTab).Compare
            If m_nome Is Nothing AndAlso v Is Nothing Then Return 0
            If v Is Nothing Then Return -1
            If m_nome Is Nothing Then Return 1
            ' The sign follows the fixed name against the style's name. For example, a fixed name
            ' "B" against a style named "a" gives a positive result. A Nothing style gives -1 and
            ' a Nothing fixed name gives 1.
            Return String.Compare(m_nome, v.Nome, True)
        End Function
    End Class

End Class
