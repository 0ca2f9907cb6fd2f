' Holds where a SuperFond model's input came from: an origin kind plus the beam name, the
' ID-or-description flag and the load case type of an import. DBSuperFond fills it during an
' import and stores it with the model. ConvertiInXml and ConvertiDaXml write and read it as one
' XML element with an attribute per field and a version check. All fields are enums, integers or
' strings, so the copy constructor yields an independent clone.
Option Strict On
Option Explicit On
Imports System.Xml

Namespace ProGeo
''' <summary>
''' Dati complementari del modello SuperFond
''' </summary>
<Serializable()> _
Public NotInheritable Class DatiSuperFond
    Implements ICloneable, IXmlConvertibile

    <Serializable()> _
    Enum OrigineDati
        Nessuna = 0
        TravataPrinera = 1
    End Enum
    ''' <summary>
    ''' A fresh instance has no origin, an empty name and case type, and flag 0.
    ''' </summary>
    Private m_ori As OrigineDati = OrigineDati.Nessuna
    Private m_dwt_iodtr As String = String.Empty
    Private m_dwt_idodesc As Integer = 0
    Private m_dwt_tcas As String = String.Empty

    Public Sub New()
    End Sub

    Public Sub New(ByVal d As DatiSuperFond)
        ' Copies all four fields; strings are immutable, so the copy does not change when d does.
        m_ori = d.m_ori
        m_dwt_iodtr = d.m_dwt_iodtr
        m_dwt_idodesc = d.m_dwt_idodesc
        m_dwt_tcas = d.m_dwt_tcas
    End Sub

    Public Property Origine() As OrigineDati
        Get
            Return m_ori
        End Get
        Set(ByVal value As OrigineDati)
            m_ori = value
        End Set
    End Property
    Public Property OriDWTravataNome() As String
        Get
            Return Me.m_dwt_iodtr
        End Get
        Set(ByVal value As String)
            Me.m_dwt_iodtr = value
        End Set
    End Property
    Public Property OriDWTravataIdODesc() As Integer
        Get
            Return Me.m_dwt_idodesc
        End Get
        Set(ByVal value As Integer)
            Me.m_dwt_idodesc = value
        End Set
    End Property
    Public Property OriDWTravataTipoCaso() As String
        Get
            Return Me.m_dwt_tcas
        End Get
        Set(ByVal value As String)
            Me.m_dwt_tcas = value
        End Set
    End Property

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.Clone
    End Function
    Public Overloads Function Clone() As DatiSuperFond
        Return New DatiSuperFond(Me)
    End Function
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If (Not TypeOf obj Is DatiSuperFond) Then Return False

        Dim a As DatiSuperFond = CType(obj, DatiSuperFond)

        ' The fields are compared with the VB string operators, under which a Nothing string
        ' equals an empty one.
        If (m_ori <> a.m_ori) Then Return False
        If (m_dwt_iodtr <> a.m_dwt_iodtr) Then Return False
        If (m_dwt_idodesc <> a.m_dwt_idodesc) Then Return False
        If (m_dwt_tcas <> a.m_dwt_tcas) Then Return False

        Return True
    End Function
    Public Overloads Shared Operator =(ByVal a As DatiSuperFond, ByVal b As DatiSuperFond) As Boolean
        ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
        ' False.
        If (CType(a, Object) Is Nothing) Then Return (CType(b, Object) Is Nothing)
        Return a.Equals(b)
    End Operator
    Public Overloads Shared Operator <>(ByVal a As DatiSuperFond, ByVal b As DatiSuperFond) As Boolean
        Return Not (a = b)
    End Operator

    '''  <summary>
    '''  Scrive i dati complementari in formato xml
    '''  </summary>
    '''  <param name="wrt">Oggetto per la scrittura dei dati in formato Xml</param>
    '''  <param name="ns_uri">Nome abbreviato del namespace Xml</param>
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("DatiSuperFond", ns_uri)
        ' versione is written first because ConvertiDaXml requires it as the first attribute; the
        ' origin is stored as its integer value.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("ori", ns_uri, XmlConvert.ToString(CInt(m_ori)))
        wrt.WriteAttributeString("dwt_iodtr", ns_uri, m_dwt_iodtr)
        wrt.WriteAttributeString("dwt_idodesc", ns_uri, XmlConvert.ToString(m_dwt_idodesc))
        wrt.WriteAttributeString("dwt_tcas", ns_uri, m_dwt_tcas)
        wrt.WriteEndElement()
    End Sub
    '''  <summary>
    '''  Legge i dati complementari da un documento xml
    '''  </summary>
    '''  <param name="rdr">Oggetto per la lettura dei dati in formato Xml</param>
    '''  <param name="ns_uri">Nome abbreviato del namespace Xml</param>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If (rdr.NodeType <> XmlNodeType.Element) OrElse (rdr.LocalName <> "DatiSuperFond") Then Throw New ErrXmlConvNomeElementoException("DatiSuperFond", rdr.LocalName)
        ' The first attribute must be versione with value 1.0; otherwise an exception is raised
        ' before any field is read.
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("DatiSuperFond", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("DatiSuperFond", rdr.Value)
        ' The loop starts on versione, which matches no case. Unknown attributes are ignored, and
        ' absent ones leave the current field values unchanged, so a reused instance can keep old
        ' values.
        Do
            Select Case rdr.LocalName
                ' The integer read is cast straight to OrigineDati.
                Case "ori" : m_ori = CType(XmlConvert.ToInt32(rdr.Value), OrigineDati)
                Case "dwt_iodtr" : m_dwt_iodtr = rdr.Value
                Case "dwt_idodesc" : m_dwt_idodesc = XmlConvert.ToInt32(rdr.Value)
                Case "dwt_tcas" : m_dwt_tcas = rdr.Value
            End Select
        Loop While rdr.MoveToNextAttribute()
        ' Skip moves the reader on from this element, so the caller continues with the following
        ' node.
        rdr.Skip()
    End Sub
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' Builds the qualified element name: prefix x gives x:DatiSuperFond, while an empty or
        ' Nothing prefix gives the bare name.
        If String.IsNullOrEmpty(ns_prefix) Then Return "DatiSuperFond"
        Return ns_prefix & ":DatiSuperFond"
    End Function

End Class

End Namespace
