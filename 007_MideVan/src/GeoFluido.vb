' Holds a geotechnical fluid as a name, a fluid type and a unit weight, each paired with a flag
' that records whether the value was explicitly defined. The property setters raise those flags,
' and ImpostaPredefinito restores the defaults and clears them. Validation, equality and XML
' conversion all work on the six fields together. The exchange with a CtlFalda control carries
' only the unit weight and its flag. The XML form stores every field as an attribute under version
' "1.0", and reading requires that version to be the first attribute.
Imports System.Xml

''' <summary>
''' Fluido geotecnico.
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoFluido
    Implements ICloneable
    Implements IErrAutoDiagnosi
    Implements IXmlConvertibile

#Region "Dati membro"

    ''' <summary>
    ''' Nome del fluido.
    ''' </summary>
    Private m_nome As String     'Stringa non vuota
    Private m_nome_def As Boolean

    ''' <summary>
    ''' Tipo di fluido (perenne o occasionale).
    ''' </summary>
    Private m_tip As Geo.TipoFluido
    Private m_tip_def As Boolean

    ''' <summary>
    ''' Peso di volume del fluido
    ''' </summary>
    ''' <value>In g/cm^3</value>
    Private m_gw As Double
    Private m_gw_def As Boolean

#End Region

    Public Sub New()
        ' Every new instance starts from the defaults with all three flags False, so nothing
        ' counts as defined until a setter runs or data is read.
        ImpostaPredefinito()
    End Sub

#Region "Metodi di accesso ai dati"

    Public Property Nome() As String
        Get
            Return m_nome
        End Get
        Set(ByVal value As String)
            m_nome = value
            ' Assigning through the property always marks the value as defined. Code that only
            ' needs to change the value without marking it must set NomeDef back to False
            ' afterwards.
            m_nome_def = True
        End Set
    End Property

    Public Property NomeDef() As Boolean
        Get
            Return m_nome_def
        End Get
        Set(ByVal value As Boolean)
            m_nome_def = value
        End Set
    End Property

    Public Property Tipo() As Geo.TipoFluido
        Get
            Return m_tip
        End Get
        Set(ByVal value As Geo.TipoFluido)
            m_tip = value
            m_tip_def = True
        End Set
    End Property

    Public Property TipoDef() As Boolean
        Get
            Return m_tip_def
        End Get
        Set(ByVal value As Boolean)
            m_tip_def = value
        End Set
    End Property

    Public Property Gw() As Double
        Get
            Return m_gw
        End Get
        Set(ByVal value As Double)
            m_gw = value
            m_gw_def = True
        End Set
    End Property

    Public Property GwDef() As Boolean
        Get
            Return m_gw_def
        End Get
        Set(ByVal value As Boolean)
            m_gw_def = value
        End Set
    End Property

#End Region

#Region "Funzioni di conversione"

    Public Sub CopiaDatiDaCtl(ByVal fl As CtlFalda)
        ' Resetting first returns name and type to their defaults with their flags cleared, so
        ' after the call only the unit weight can be marked as defined.
        ImpostaPredefinito()
        If fl.GwDef Then
            ' The copy goes through the Gw setter, so GwDef becomes True only when the control's
            ' flag was set.
            Me.Gw = fl.Gw
        End If
        'Nome e altri dati non gestiti
    End Sub

    Public Sub CopiaDatiInCtl(ByVal fl As CtlFalda)
        ' The control's fluid data is reset before copying, so an undefined unit weight here does
        ' not overwrite the control with this default.
        fl.ReimpostaDatiFluido()
        If Me.GwDef Then
            fl.Gw = Me.Gw
        End If
    End Sub

#End Region

#Region "Funzioni varie"

    ''' <summary>
    ''' Imposta i valori predefiniti degli attributi
    ''' </summary>
    Private Sub ImpostaPredefinito()
        m_nome = "Falda"
        m_nome_def = False
        m_tip = Geo.TipoFluido.Indefinito
        m_tip_def = False
        ' This default is stored with its flag False, so Controlla skips it and CopiaDatiInCtl
        ' does not send it.
        m_gw = 0.000981
        m_gw_def = False
    End Sub

#End Region

#Region "ICloneable"

    Private Function ClonaSottoForma_icloneable() As Object Implements System.ICloneable.Clone
        Return Me.Clone()
    End Function

    ''' <summary>
    ''' Crea una copia di questa istanza.
    ''' </summary>
    ''' <remarks>Viene eseguita una copia superficiale</remarks>
    Public Function Clone() As GeoFluido
        ' Every field is a value type or an immutable String, so the shallow copy shares no state
        ' that can change with the original.
        Return CType(Me.MemberwiseClone(), GeoFluido)
    End Function

#End Region

#Region "IErrAutoDiagnosi"

    ''' <summary>
    ''' Controlla se i dati sono validi
    ''' </summary>
    ''' <returns>Numero di errori, 0 se il controllo ha avuto successo</returns>
    Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
        Dim aee As New ErrAscoltaEccezione(Nothing, False)
        ' Delegates to the overload with a fresh listener, so the count covers only this object's
        ' problems.
        Return Controlla(aee)
    End Function

    ''' <summary>
    ''' Controlla se i dati sono validi
    ''' </summary>
    ''' <returns>Numero di errori, 0 se il controllo ha avuto successo</returns>
    Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
        ' Only the growth of the listener's count is returned. For example, a listener already
        ' holding 3 errors that reaches 4 after a defined but empty name gives a result of 1.
        Dim nerr As Integer = aee.NumeroErrori
        ' Fields whose flag is False are never checked, so the default values cannot produce
        ' errors.
        If Me.m_nome_def AndAlso Me.m_nome.Length <= 0 Then
            aee.Errore("Falda senza nome.", Err.LivelloErrore.Normale)
        End If
        If Me.m_gw_def AndAlso Me.m_gw < 0 Then
            ' A negative unit weight is reported only as a warning, but it is counted all the same.
            aee.ErroreNumeroOltreLimiteInf("Peso di volume non valido.", Me.m_gw, 0, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Lieve)
        End If
        Return aee.NumeroErrori - nerr
    End Function

#End Region

#Region "Operatori di confronto"

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is GeoFluido) Then Return False
        Dim o As GeoFluido = CType(obj, GeoFluido)
        ' Both the values and their defined flags must match, so two objects with the same unit
        ' weight differ if only one marks it as defined.
        If Not (Me.m_nome = o.m_nome) Then Return False
        If Not (Me.m_nome_def = o.m_nome_def) Then Return False
        If Not (Me.m_tip = o.m_tip) Then Return False
        If Not (Me.m_tip_def = o.m_tip_def) Then Return False
        If Not (Me.m_gw = o.m_gw) Then Return False
        If Not (Me.m_gw_def = o.m_gw_def) Then Return False
        Return True
    End Function

    Public Overloads Shared Operator =(ByVal a As GeoFluido, ByVal b As GeoFluido) As Boolean
        ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
        ' False.
        If a Is Nothing Then Return b Is Nothing Else Return a.Equals(b)
    End Operator

    Public Overloads Shared Operator <>(ByVal a As GeoFluido, ByVal b As GeoFluido) As Boolean
        Return Not (a = b)
    End Operator

#End Region

#Region "IXmlConvertibile"

    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement(NomeElementoXml(String.Empty), ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        wrt.WriteAttributeString("nome", ns_uri, m_nome)
        wrt.WriteAttributeString("nome_def", ns_uri, XmlConvert.ToString(m_nome_def))
        ' The enum is written as its integer value and read back with CType in ConvertiDaXml.
        wrt.WriteAttributeString("tip", ns_uri, XmlConvert.ToString(CInt(m_tip)))
        wrt.WriteAttributeString("tip_def", ns_uri, XmlConvert.ToString(m_tip_def))
        ' XmlConvert formats the Double without regard to the current culture, so the file reads
        ' back the same on any locale.
        wrt.WriteAttributeString("gw", ns_uri, XmlConvert.ToString(m_gw))
        wrt.WriteAttributeString("gw_def", ns_uri, XmlConvert.ToString(m_gw_def))

        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If (Not rdr.NodeType = XmlNodeType.Element) OrElse (Not rdr.LocalName = NomeElementoXml(String.Empty)) Then
            Throw New ErrXmlConvNomeElementoException(NomeElementoXml(String.Empty), rdr.LocalName)
        End If

        ' The version must be the first attribute. If it appears anywhere else, reading fails as
        ' though it were missing.
        If (Not rdr.MoveToFirstAttribute()) OrElse (Not rdr.LocalName = "versione") Then
            Throw New ErrXmlConvAttributoMancanteException(NomeElementoXml(String.Empty), "versione")
        End If
        If Not rdr.Value = "1.0" Then Throw New ErrXmlConvVersioneException(NomeElementoXml(String.Empty), rdr.Value)

        Dim vers As String = rdr.Value

        ' Unrecognised attributes are ignored. Fields whose attributes are absent keep their
        ' current values instead of falling back to the defaults.
        Do While rdr.MoveToNextAttribute()
            Select Case rdr.LocalName
                Case "nome"
                    m_nome = rdr.Value
                Case "nome_def"
                    m_nome_def = XmlConvert.ToBoolean(rdr.Value)
                Case "tip"
                    m_tip = CType(XmlConvert.ToInt32(rdr.Value), Geo.TipoFluido)
                Case "tip_def"
                    m_tip_def = XmlConvert.ToBoolean(rdr.Value)
                Case "gw"
                    m_gw = XmlConvert.ToDouble(rdr.Value)
                Case "gw_def"
                    m_gw_def = XmlConvert.ToBoolean(rdr.Value)
            End Select
        Loop

        ' Leaves the reader past the whole GeoFluido element, whose content is never read.
        rdr.Skip()
    End Sub

    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' Returns "GeoFluido" for Nothing or an empty prefix, so every call in this class gets the
        ' unprefixed name. A prefix "g" gives "g:GeoFluido".
        If String.IsNullOrEmpty(ns_prefix) Then Return "GeoFluido"
        Return ns_prefix & ":GeoFluido"
    End Function

#End Region

End Class
