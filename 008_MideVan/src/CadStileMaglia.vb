' Holds the drawing settings of a style on top of CadStile, in two groups. One group covers the
' border: a draw flag, a stroke, a use-fill flag and a CadDatiTinta fill. It also carries a
' background flag. The other group covers outline and fill: draw flags for both, an outline
' stroke, an outline use-fill flag and fill, plus a use-fill flag and a CadDatiScala fill. Each of
' the five data objects is created with Me and is re-bound to its owning style through Stile in
' Clone and in its setter. The twelve fields appear in the same order in the constructors,
' AddObjectData and Equals, so a new field must be added to each of them.
Imports System.Runtime.Serialization
Imports Microsoft.VisualBasic.CallType
<Serializable()> Public Class CadStileMaglia
    Inherits CadStile

#Region "Costruttori"
    Public Sub New()
        ' Same defaults as the Friend constructor: empty name, index -1 and both flags True.
        MyClass.New(String.Empty, -1, True, True)
    End Sub

    Friend Sub New(ByVal nome As String, ByVal ind As Integer, ByVal vis As Boolean, ByVal pro As Boolean)
        MyBase.New(nome, ind, vis, pro)
        ' All four draw flags start True and all three use-fill flags start False, matching the
        ' DefaultValue attributes on their properties.
        Me.m_db = True
        Me.m_ds = True
        Me.m_dc = True
        Me.m_dr = True
        ' Border and outline strokes get the same second argument 0.2F; every data object receives
        ' Me as its style.
        Me.m_bdtr = New CadDatiTratto(Me, 0.2F)
        Me.m_buda = False
        Me.m_bdar = New CadDatiTinta(Me)
        Me.m_cdtr = New CadDatiTratto(Me, 0.2F)
        Me.m_cuda = False
        Me.m_cdar = New CadDatiTinta(Me)
        Me.m_ruda = False
        Me.m_rdar = New CadDatiScala(Me)
    End Sub

    ' Metodo chiamato durante la deserializzazione.
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Each value is read under the key AddObjectData writes. Border keys carry the prefix Bor
        ' and outline keys Con, while the main fill's keys have none: UsaDatiStileArea maps to
        ' m_ruda and DatiStileArea to m_rdar.
        MyBase.New(info, context)
        Me.m_db = info.GetBoolean("DisegnaBordo")
        Me.m_ds = info.GetBoolean("DisegnaSfondo")
        Me.m_dc = info.GetBoolean("DisegnaContorno")
        Me.m_dr = info.GetBoolean("DisegnaRiempimento")
        Me.m_bdtr = DirectCast(info.GetValue("BorDatiStileLinea", GetType(CadDatiTratto)), CadDatiTratto)
        Me.m_buda = info.GetBoolean("BorUsaDatiStileArea")
        Me.m_bdar = DirectCast(info.GetValue("BorDatiStileArea", GetType(CadDatiTinta)), CadDatiTinta)
        Me.m_cdtr = DirectCast(info.GetValue("ConDatiStileLinea", GetType(CadDatiTratto)), CadDatiTratto)
        Me.m_cuda = info.GetBoolean("ConUsaDatiStileArea")
        Me.m_cdar = DirectCast(info.GetValue("ConDatiStileArea", GetType(CadDatiTinta)), CadDatiTinta)
        Me.m_ruda = info.GetBoolean("UsaDatiStileArea")
        Me.m_rdar = DirectCast(info.GetValue("DatiStileArea", GetType(CadDatiScala)), CadDatiScala)
    End Sub

    ' Metodo chiamato durante la serializzazione.
    Protected Overrides Sub AddObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Writes the four draw flags first, then the border, outline and main fill data; reference
        ' values are tagged with the type that the matching GetValue call expects.
        info.AddValue("DisegnaBordo", Me.m_db)
        info.AddValue("DisegnaSfondo", Me.m_ds)
        info.AddValue("DisegnaContorno", Me.m_dc)
        info.AddValue("DisegnaRiempimento", Me.m_dr)
        info.AddValue("BorDatiStileLinea", Me.m_bdtr, GetType(CadDatiTratto))
        info.AddValue("BorUsaDatiStileArea", Me.m_buda)
        info.AddValue("BorDatiStileArea", Me.m_bdar, GetType(CadDatiTinta))
        info.AddValue("ConDatiStileLinea", Me.m_cdtr, GetType(CadDatiTratto))
        info.AddValue("ConUsaDatiStileArea", Me.m_cuda)
        info.AddValue("ConDatiStileArea", Me.m_cdar, GetType(CadDatiTinta))
        info.AddValue("UsaDatiStileArea", Me.m_ruda)
        info.AddValue("DatiStileArea", Me.m_rdar, GetType(CadDatiScala))
    End Sub
#End Region

#Region "Interface"
    ''' <summary>
    ''' Hidden from the property grid and from designer code, so the style kind is neither edited
    ''' nor persisted through them.
    ''' </summary>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <ComponentModel.Browsable(False)> _
    Friend Overrides ReadOnly Property StileTipo() As CadStile.TipologiaStile
        Get
            Return TipologiaStile.Immagine
        End Get
    End Property

    Friend Overrides Function Clone() As CadStile
        ' MemberwiseClone copies the seven Boolean flags but leaves the five data objects shared;
        ' each is replaced by its own clone and pointed back to the copy, so the copy shares none
        ' of them with the original.
        Dim st As CadStileMaglia = DirectCast(Me.MemberwiseClone, CadStileMaglia)
        st.m_bdtr = Me.m_bdtr.Clone
        st.m_bdtr.Stile = st
        st.m_bdar = Me.m_bdar.Clone
        st.m_bdar.Stile = st
        st.m_cdtr = Me.m_cdtr.Clone
        st.m_cdtr.Stile = st
        st.m_cdar = Me.m_cdar.Clone
        st.m_cdar.Stile = st
        st.m_rdar = Me.m_rdar.Clone
        st.m_rdar.Stile = st
        Return st
    End Function

    ''' <summary>
    ''' The class is not sealed, so the TypeOf test also accepts a subclass; comparison stops at the
    ''' first differing field, and Object.Equals treats two Nothing data objects as equal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Controllo classe base.
        If Not MyBase.Equals(obj) Then Return False
        ' Controllo se NULL.
        If obj Is Nothing Then Return False
        ' Controllo se tipo non corretto.
        If TypeOf obj Is CadStileMaglia = False Then Return False
        ' Variabile.
        Dim st As CadStileMaglia = DirectCast(obj, CadStileMaglia)
        ' Controllo proprietà.
        If Me.m_db <> st.m_db Then Return False
        If Me.m_ds <> st.m_ds Then Return False
        If Me.m_dc <> st.m_dc Then Return False
        If Me.m_dr <> st.m_dr Then Return False
        If Not Object.Equals(Me.m_bdtr, st.m_bdtr) Then Return False
        If Me.m_buda <> st.m_buda Then Return False
        If Not Object.Equals(Me.m_bdar, st.m_bdar) Then Return False
        If Not Object.Equals(Me.m_cdtr, st.m_cdtr) Then Return False
        If Me.m_cuda <> st.m_cuda Then Return False
        If Not Object.Equals(Me.m_cdar, st.m_cdar) Then Return False
        If Me.m_ruda <> st.m_ruda Then Return False
        If Not Object.Equals(Me.m_rdar, st.m_rdar) Then Return False
        ' Risultato.
        Return True
    End Function
#End Region

#Region "Proprietà sfondo"
    ''' <summary>
    ''' Border draw flag; although its category groups it with the background, it is a field
    ''' separate from m_ds.
    ''' </summary>
    Private m_db As Boolean
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Category("MideVan - Sfondo")> _
    <System.ComponentModel.Description("Stabilisce se disegnare il bordo.")> _
    Public Property DisegnaBordo() As Boolean
        Get
            Return Me.m_db
        End Get
        Set(ByVal value As Boolean)
            ' Only a real change is stored and signalled, so assigning the current value raises no
            ' SegnalaStileCambiato; every Boolean setter below follows this rule.
            If Me.m_db <> value Then
                Me.m_db = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Background draw flag, saved under DisegnaSfondo; it has no data object of its own in this
    ''' class.
    ''' </summary>
    Private m_ds As Boolean
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Category("MideVan - Sfondo")> _
    <System.ComponentModel.Description("Stabilisce se disegnare lo sfondo.")> _
    Public Property DisegnaSfondo() As Boolean
        Get
            Return Me.m_ds
        End Get
        Set(ByVal value As Boolean)
            If Me.m_ds <> value Then
                Me.m_ds = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    Private m_bdtr As CadDatiTratto
    <System.ComponentModel.Category("MideVan - Sfondo")> _
    <System.ComponentModel.Description("Stile tratto per il bordo.")> _
    Public Property Bordo() As CadDatiTratto
        Get
            Return Me.m_bdtr
        End Get
        Set(ByVal value As CadDatiTratto)
            ' If needed perform internal assignement.
            If Me.m_bdtr IsNot value OrElse Not Object.Equals(Me.m_bdtr, value) Then
                ' Uso.
                Me.m_bdtr = value
                ' The condition above is false only for the very same reference, so any other
                ' instance is adopted even if equal in value; it is then bound to this style,
                ' which requires value not to be Nothing.
                Me.m_bdtr.Stile = Me
                ' Segnalazione.
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    Private m_buda As Boolean
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Description("Stabilisce se utilizzare lo stile riempimento per il bordo.")> _
    <System.ComponentModel.Category("MideVan - Sfondo")> _
    Public Property UsaRiempimentoBordo() As Boolean
        Get
            Return Me.m_buda
        End Get
        Set(ByVal value As Boolean)
            If Me.m_buda <> value Then
                Me.m_buda = value
                ' Switching this flag signals a change even though RiempimentoBordo itself stays
                ' the same.
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    Private m_bdar As CadDatiTinta
    <System.ComponentModel.Description("Stile riempimento per il bordo.")> _
    <System.ComponentModel.Category("MideVan - Sfondo")> _
    Public Property RiempimentoBordo() As CadDatiTinta
        Get
            Return Me.m_bdar
        End Get
        Set(ByVal value As CadDatiTinta)
            ' If needed perform internal assignement.
            If Me.m_bdar IsNot value OrElse Not Object.Equals(Me.m_bdar, value) Then
                ' Uso.
                Me.m_bdar = value
                ' The adopted border fill gets this style as its Stile before the change is
                ' signalled, as Bordo does.
                Me.m_bdar.Stile = Me
                ' Segnalazione.
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property
#End Region

#Region "Proprietà riempimento"
    ''' <summary>
    ''' Outline draw flag, the first setting of the fill group, saved under DisegnaContorno.
    ''' </summary>
    Private m_dc As Boolean
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Category("MideVan - Riempimento")> _
    <System.ComponentModel.Description("Stabilisce se disegnare il contorno.")> _
    Public Property DisegnaContorno() As Boolean
        Get
            Return Me.m_dc
        End Get
        Set(ByVal value As Boolean)
            If Me.m_dc <> value Then
                Me.m_dc = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Fill draw flag, saved under DisegnaRiempimento and independent of UsaRiempimento.
    ''' </summary>
    Private m_dr As Boolean
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Category("MideVan - Riempimento")> _
    <System.ComponentModel.Description("Stabilisce se disegnare il riempimento.")> _
    Public Property DisegnaRiempimento() As Boolean
        Get
            Return Me.m_dr
        End Get
        Set(ByVal value As Boolean)
            If Me.m_dr <> value Then
                Me.m_dr = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    Private m_cdtr As CadDatiTratto
    <System.ComponentModel.Category("MideVan - Riempimento")> _
    <System.ComponentModel.Description("Stile tratto per il contorno.")> _
    Public Property Contorno() As CadDatiTratto
        Get
            Return Me.m_cdtr
        End Get
        Set(ByVal value As CadDatiTratto)
            ' If needed perform internal assignement.
            If Me.m_cdtr IsNot value OrElse Not Object.Equals(Me.m_cdtr, value) Then
                ' Uso.
                Me.m_cdtr = value
                ' Same adopt-and-bind rule as Bordo: any other instance replaces the outline
                ' stroke and gets this style as its Stile.
                Me.m_cdtr.Stile = Me
                ' Segnalazione.
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Chooses whether the outline uses RiempimentoContorno, saved under ConUsaDatiStileArea.
    ''' </summary>
    Private m_cuda As Boolean
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Category("MideVan - Riempimento")> _
    <System.ComponentModel.Description("Stabilisce se utilizzare lo stile riempimento per il contorno.")> _
    Public Property UsaRiempimentoContorno() As Boolean
        Get
            Return Me.m_cuda
        End Get
        Set(ByVal value As Boolean)
            If Me.m_cuda <> value Then
                Me.m_cuda = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    Private m_cdar As CadDatiTinta
    <System.ComponentModel.Category("MideVan - Riempimento")> _
    <System.ComponentModel.Description("Stile riempimento per il contorno.")> _
    Public Property RiempimentoContorno() As CadDatiTinta
        Get
            Return Me.m_cdar
        End Get
        Set(ByVal value As CadDatiTinta)
            ' If needed perform internal assignement.
            If Me.m_cdar IsNot value OrElse Not Object.Equals(Me.m_cdar, value) Then
                ' Uso.
                Me.m_cdar = value
                ' The adopted outline fill gets this style as its Stile before the change is
                ' signalled.
                Me.m_cdar.Stile = Me
                ' Segnalazione.
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Chooses whether the main fill is used; it is serialized under the unprefixed key
    ''' UsaDatiStileArea.
    ''' </summary>
    Private m_ruda As Boolean
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Category("MideVan - Riempimento")> _
    <System.ComponentModel.Description("Stabilisce se utilizzare lo stile riempimento.")> _
    Public Property UsaRiempimento() As Boolean
        Get
            Return Me.m_ruda
        End Get
        Set(ByVal value As Boolean)
            If Me.m_ruda <> value Then
                Me.m_ruda = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Main fill; unlike the border and outline fills it is a CadDatiScala, serialized under
    ''' DatiStileArea.
    ''' </summary>
    Private m_rdar As CadDatiScala
    <System.ComponentModel.Category("MideVan - Riempimento")> _
    <System.ComponentModel.Description("Stile riempimento.")> _
    Public Property Riempimento() As CadDatiScala
        Get
            Return Me.m_rdar
        End Get
        Set(ByVal value As CadDatiScala)
            ' If needed perform internal assignement.
            If Me.m_rdar IsNot value OrElse Not Object.Equals(Me.m_rdar, value) Then
                ' Uso.
                Me.m_rdar = value
                ' Same adopt-and-bind rule as the other data setters: the new CadDatiScala gets
                ' this style as its Stile, so value must not be Nothing.
                Me.m_rdar.Stile = Me
                ' Segnalazione.
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property
#End Region

End Class
