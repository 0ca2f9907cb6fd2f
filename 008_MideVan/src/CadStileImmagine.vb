' Holds the border settings of an image style on top of CadStile: a flag that turns the border on,
' a stroke (CadDatiTratto), a flag for using a fill on the border, and that fill (CadDatiTinta).
' Both data objects are created with Me as their style. Clone and the setters point their Stile
' back to the owning style. A setter that really changes a value calls SegnalaStileCambiato. The
' constructors, AddObjectData, Clone and Equals all handle the same four fields, so a new field
' has to be added to each of them.
Imports System.Runtime.Serialization
Imports Microsoft.VisualBasic.CallType
<Serializable()> Public NotInheritable Class CadStileImmagine
    Inherits CadStile

#Region "Costruttori"
    Public Sub New()
        ' Delegates with an empty name, index -1 and both flags True, so a style built this way
        ' gets the same border defaults as one built by the Friend constructor.
        MyClass.New(String.Empty, -1, True, True)
    End Sub

    Friend Sub New(ByVal nome As String, ByVal ind As Integer, ByVal vis As Boolean, ByVal pro As Boolean)
        MyBase.New(nome, ind, vis, pro)
        ' The border starts on and the fill is off, matching the DefaultValue attributes on
        ' DisegnaBordo and UsaRiempimentoBordo; both data objects receive Me as their style.
        Me.m_db = True
        Me.m_bdtr = New CadDatiTratto(Me, 0.2F)
        Me.m_buda = False
        Me.m_bdar = New CadDatiTinta(Me)
    End Sub

    ' Metodo chiamato durante la deserializzazione.
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Each key read here must match the one written in AddObjectData; the SerializationInfo
        ' getters throw when a key is missing, so renaming one side alone stops saved styles from
        ' loading.
        MyBase.New(info, context)
        Me.m_db = info.GetBoolean("DisegnaBordo")
        Me.m_bdtr = DirectCast(info.GetValue("BorDatiStileLinea", GetType(CadDatiTratto)), CadDatiTratto)
        Me.m_buda = info.GetBoolean("BorUsaDatiStileArea")
        Me.m_bdar = DirectCast(info.GetValue("BorDatiStileArea", GetType(CadDatiTinta)), CadDatiTinta)
    End Sub

    ' Metodo chiamato durante la serializzazione.
    Protected Overrides Sub AddObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Writes the four border fields under fixed names, with the reference values tagged by
        ' their declared type, for the deserialization constructor to read back.
        info.AddValue("DisegnaBordo", Me.m_db)
        info.AddValue("BorDatiStileLinea", Me.m_bdtr, GetType(CadDatiTratto))
        info.AddValue("BorUsaDatiStileArea", Me.m_buda)
        info.AddValue("BorDatiStileArea", Me.m_bdar, GetType(CadDatiTinta))
    End Sub
#End Region

#Region "Interface"
    ''' <summary>
    ''' Hidden from the property grid and from designer code, since the value is fixed by the class
    ''' and there is nothing to edit or persist.
    ''' </summary>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <ComponentModel.Browsable(False)> _
    Friend Overrides ReadOnly Property StileTipo() As CadStile.TipologiaStile
        Get
            Return TipologiaStile.Immagine
        End Get
    End Property

    Friend Overrides Function Clone() As CadStile
        ' MemberwiseClone copies the Boolean fields but leaves both data objects shared with the
        ' original, so each is replaced by its own clone whose Stile is set to the copy.
        Dim st As CadStileImmagine = DirectCast(Me.MemberwiseClone, CadStileImmagine)
        st.m_bdtr = Me.m_bdtr.Clone
        st.m_bdtr.Stile = st
        st.m_bdar = Me.m_bdar.Clone
        st.m_bdar.Stile = st
        Return st
    End Function

    ''' <summary>
    ''' Checks the base part first, then the runtime type, then each border field; Object.Equals
    ''' treats two Nothing values as equal and otherwise calls the data object's own Equals.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Controllo classe base.
        If Not MyBase.Equals(obj) Then Return False
        ' Controllo se NULL.
        If obj Is Nothing Then Return False
        ' Controllo se tipo non corretto.
        If TypeOf obj Is CadStileImmagine = False Then Return False
        ' Variabile.
        Dim st As CadStileImmagine = DirectCast(obj, CadStileImmagine)
        ' Controllo proprietà.
        If Me.m_db <> st.m_db Then Return False
        If Not Object.Equals(Me.m_bdtr, st.m_bdtr) Then Return False
        If Me.m_buda <> st.m_buda Then Return False
        If Not Object.Equals(Me.m_bdar, st.m_bdar) Then Return False
        ' Risultato.
        Return True
    End Function
#End Region

#Region "Proprietà bordo"
    Private m_db As Boolean
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Category("MideVan - Bordo")> _
    <System.ComponentModel.Description("Stabilisce se disegnare il bordo.")> _
    Public Property DisegnaBordo() As Boolean
        Get
            Return Me.m_db
        End Get
        Set(ByVal value As Boolean)
            ' Only a real change is stored and signalled, so assigning the current value raises no
            ' SegnalaStileCambiato.
            If Me.m_db <> value Then
                Me.m_db = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    Private m_bdtr As CadDatiTratto
    <System.ComponentModel.Category("MideVan - Bordo")> _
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
                ' instance is adopted even if equal in value; the new object is then bound to this
                ' style, which requires value not to be Nothing.
                Me.m_bdtr.Stile = Me
                ' Segnalazione.
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    Private m_buda As Boolean
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Description("Stabilisce se utilizzare lo stile riempimento per il bordo.")> _
    <System.ComponentModel.Category("MideVan - Bordo")> _
    Public Property UsaRiempimentoBordo() As Boolean
        Get
            Return Me.m_buda
        End Get
        Set(ByVal value As Boolean)
            ' Same change-only rule as DisegnaBordo; switching it signals even though
            ' RiempimentoBordo itself is unchanged.
            If Me.m_buda <> value Then
                Me.m_buda = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    Private m_bdar As CadDatiTinta
    <System.ComponentModel.Description("Stile riempimento per il bordo.")> _
    <System.ComponentModel.Category("MideVan - Bordo")> _
    Public Property RiempimentoBordo() As CadDatiTinta
        Get
            Return Me.m_bdar
        End Get
        Set(ByVal value As CadDatiTinta)
            ' If needed perform internal assignement.
            If Me.m_bdar IsNot value OrElse Not Object.Equals(Me.m_bdar, value) Then
                ' Uso.
                Me.m_bdar = value
                ' As with Bordo, the adopted fill gets this style as its Stile before the change
                ' is signalled.
                Me.m_bdar.Stile = Me
                ' Segnalazione.
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property
#End Region

End Class
