' Holds the display settings of a retino style: a flag and one fill data object. The constructors,
' AddObjectData, Clone and Equals all cover the same two fields, so adding a field means updating
' each of them. The setters skip unchanged input; otherwise they raise SegnalaStileCambiato, and
' the fill setter makes this style the owner of the new object.
Imports System.Drawing.Drawing2D
Imports System.Runtime.Serialization
Imports System.Xml.Serialization
Imports System.ComponentModel

''' <summary>
''' Stile che impone le caratteristiche di visualizzazione di un retino.
''' </summary>
<Serializable()> _
Public NotInheritable Class CadStileRetino
    Inherits CadStile

    Public Sub New()
        ' Delegates with an empty name, index -1 and both flags True.
        Me.New(String.Empty, -1, True, True)
    End Sub

    Friend Sub New(ByVal nome As String, ByVal ind As Integer, ByVal vis As Boolean, ByVal pro As Boolean)
        MyBase.New(nome, ind, vis, pro)
        m_uda = False
        ' The fill data is created with Me as its owner, and the flag starts False, matching its
        ' DefaultValue.
        m_dar = New CadDatiTinta(Me)
    End Sub

    ''' <summary>
    ''' The keys must match the ones AddObjectData writes; a missing key makes SerializationInfo
    ''' throw.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
        m_uda = info.GetBoolean("UsaDatiStileArea")
        m_dar = CType(info.GetValue("DatiStileArea", GetType(CadDatiTinta)), CadDatiTinta)
    End Sub

    Protected Overrides Sub AddObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        info.AddValue("UsaDatiStileArea", m_uda)
        info.AddValue("DatiStileArea", m_dar, GetType(CadDatiTinta))
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Friend Overrides ReadOnly Property StileTipo() As CadStile.TipologiaStile
        Get
            Return CadStile.TipologiaStile.Retino
        End Get
    End Property

    Friend Overrides Function Clone() As CadStile
        ' MemberwiseClone would leave m_dar shared with the original, so it is cloned and pointed
        ' at the copy.
        Dim cls As CadStileRetino = CType(Me.MemberwiseClone(), CadStileRetino)
        cls.m_dar = Me.m_dar.Clone()
        cls.m_dar.Stile = cls
        Return cls
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' The base test runs first; the fill is then compared with Object.Equals, which treats two
        ' Nothing values as equal.
        If Not MyBase.Equals(obj) Then
            Return False
        End If
        If obj Is Nothing Then
            Return False
        End If
        If Not (TypeOf obj Is CadStileRetino) Then
            Return False
        End If
        Dim p As CadStileRetino = CType(obj, CadStileRetino)

        If Me.m_uda <> p.m_uda Then
            Return False
        End If
        If Not Object.Equals(Me.m_dar, p.m_dar) Then
            Return False
        End If
        Return True
    End Function

    Private m_uda As Boolean
    Private m_dar As CadDatiTinta
    <Category("MideVan - Retino")> _
    <Description("Stabilisce se utilizzare lo stile riempimento.")> _
    <DefaultValue(False)> _
    Public Property UsaRiempimento() As Boolean
        Get
            Return m_uda
        End Get
        Set(ByVal value As Boolean)
            If m_uda = value Then Return
            m_uda = value
            SegnalaStileCambiato()
        End Set
    End Property

    <Category("MideVan - Retino")> _
    <Description("Stile riempimento.")> _
    Public Property Riempimento() As CadDatiTinta
        Get
            Return m_dar
        End Get
        Set(ByVal value As CadDatiTinta)
            ' Returns early only for the same instance. value must not be Nothing, because its
            ' Stile is set straight afterwards.
            If Me.m_dar Is value AndAlso Object.Equals(Me.m_dar, value) Then Return
            Me.m_dar = value
            Me.m_dar.Stile = Me
            Me.SegnalaStileCambiato()
        End Set
    End Property

End Class
