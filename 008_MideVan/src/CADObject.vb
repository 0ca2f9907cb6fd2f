' Defines three serializable drawing styles that derive from CadStile. The graduated-scale style
' combines stroke, text, text background, text border and tick settings. The text style keeps only
' the text, background and border groups, and the stroke style keeps only a stroke with an
' optional fill. Each style owns nested data objects: its constructors create them with itself as
' owner, Clone deep-copies and re-owns them, and setters re-own any replacement. Values go to
' SerializationInfo under fixed string keys in AddObjectData and come back in the protected
' constructor, so both key lists must stay in step.
Option Strict On
Option Explicit On


#Region "Import"

#End Region

#Region "Stile"

''' <summary>
''' Style for a graduated scale. It holds a stroke with optional fill, text with optional fill,
''' background and border, a text-to-shaft distance, a text-only switch, tick size and shape, and a
''' decimal-digit count, and it reports TipologiaStile.ScalaGraduata.
''' </summary>
<Serializable()>
Public NotInheritable Class CadStileScalaGraduata
    Inherits CadStile

#Region "Membri Dati"
    ''' <summary>
    ''' Stroke data exposed by Linea, paired with the m_uda switch and the m_dar fill exposed by
    ''' UsaRiempimentoLinea and RiempimentoLinea.
    ''' </summary>
    Private m_dtr As CadDatiTratto
    Private m_uda As Boolean
    Private m_dar As CadDatiTinta

    ''' <summary>
    ''' Text data exposed by Testo; m_urt and m_drt are its fill switch and fill, exposed by
    ''' UsaRiempimentoTesto and RiempimentoTesto.
    ''' </summary>
    Private m_dte As CadDatiGlifo

    Private m_urt As Boolean
    Private m_drt As CadDatiTinta

    ''' <summary>
    ''' Background switch and fill behind UsaSfondoTesto and RiempimentoSfondoTesto.
    ''' </summary>
    Private m_urs As Boolean
    Private m_drs As CadDatiTinta

    ''' <summary>
    ''' Border switch plus its stroke and fill, exposed by UsaBordoTesto, TrattoBordoTesto and
    ''' RiempimentoBordoTesto.
    ''' </summary>
    Private m_ubc As Boolean
    Private m_dtb As CadDatiTratto
    Private m_drb As CadDatiTinta

    ''' <summary>
    ''' Text-to-shaft distance and text-only switch, exposed by DistanzaTestoLinea and
    ''' DisegnaSoloTesto.
    ''' </summary>
    Private m_dtl As Single
    Private m_dst As Boolean

    ''' <summary>
    ''' Tick size, tick shape and decimal digits, exposed by DimensioniTacche, StileTacche and
    ''' NumeroDecimali; the Byte type limits the digit count to 0 through 255.
    ''' </summary>
    Private m_dpf As Single
    Private m_tpf As Cad.TipoTacca
    Private m_tand As Byte

#End Region

#Region "Costruttori"

    ''' <summary>
    ''' Parameterless entry point that gives the same defaults as the Friend constructor, passing an
    ''' empty name, -1, True and True to the base constructor.
    ''' </summary>
    Public Sub New()
        Me.New(String.Empty, -1, True, True)
    End Sub


    ''' <summary>
    ''' Builds every nested data object with Me as owner, so each one refers back to this style from
    ''' the start.
    ''' </summary>
    Friend Sub New(ByVal nome As String, ByVal ind As Integer, ByVal vis As Boolean, ByVal pro As Boolean)
        MyBase.New(nome, ind, vis, pro)
        m_dtr = New CadDatiTratto(Me, 0.2!)
        m_uda = False
        m_dar = New CadDatiTinta(Me)
        ' Text starts with the Arial font family and 8.0 as the second argument of CadDatiGlifo.
        m_dte = New CadDatiGlifo(Me, "Arial", 8.0!)
        m_urt = False
        m_drt = New CadDatiTinta(Me)
        m_urs = False
        m_drs = New CadDatiTinta(Me)
        m_ubc = False
        m_dtb = New CadDatiTratto(Me, 0.2!)
        m_drb = New CadDatiTinta(Me)
        ' These starting values (0, False, 1, Verticale, 2) match the DefaultValue attributes and
        ' the ShouldSerializeStileTacche test below, so a property grid shows a new style as
        ' unmodified; change both sides together.
        m_dtl = 0.0!
        m_dst = False
        m_dpf = 1.0!
        m_tpf = Cad.TipoTacca.Verticale
        m_tand = 2
    End Sub


    ''' <summary>
    ''' Deserialization constructor: it reads each field under the key AddObjectData writes. A
    ''' renamed or missing key makes GetValue or GetBoolean throw for saved data that lacks it.
    ''' </summary>
    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
        m_dtr = DirectCast(info.GetValue("DatiStileLinea", GetType(CadDatiTratto)), CadDatiTratto)
        m_uda = info.GetBoolean("UsaDatiStileArea")
        m_dar = DirectCast(info.GetValue("DatiStileArea", GetType(CadDatiTinta)), CadDatiTinta)
        m_dte = DirectCast(info.GetValue("DatiStileTesto", GetType(CadDatiGlifo)), CadDatiGlifo)
        m_urt = info.GetBoolean("UsaDatiAreaTesto")
        m_drt = DirectCast(info.GetValue("DatiAreaTesto", GetType(CadDatiTinta)), CadDatiTinta)
        m_urs = info.GetBoolean("UsaSfondo")
        m_drs = DirectCast(info.GetValue("DatiSfondo", GetType(CadDatiTinta)), CadDatiTinta)
        m_ubc = info.GetBoolean("UsaBordo")
        m_dtb = DirectCast(info.GetValue("DatiBordoLinea", GetType(CadDatiTratto)), CadDatiTratto)
        m_drb = DirectCast(info.GetValue("DatiBordoArea", GetType(CadDatiTinta)), CadDatiTinta)
        m_dtl = info.GetSingle("DistanzaTestoAsta")
        m_dst = info.GetBoolean("DisegnaSoloTesto")
        m_dpf = info.GetSingle("DimensioniTacche")
        ' The enum is stored with its type and read back as an object, so DirectCast restores the
        ' Cad.TipoTacca value.
        m_tpf = DirectCast(info.GetValue("StileTacche", GetType(Cad.TipoTacca)), Cad.TipoTacca)
        m_tand = info.GetByte("NumeroDecimali")
    End Sub

    ''' <summary>
    ''' Writes every field of this class under a fixed key. The key names match those used by
    ''' CadStileTesto and CadStileTratto for the fields they share, so a shared field keeps one name
    ''' across all three styles.
    ''' </summary>
    Protected Overrides Sub AddObjectData(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        info.AddValue("DatiStileLinea", m_dtr, GetType(CadDatiTratto))
        info.AddValue("UsaDatiStileArea", m_uda)
        info.AddValue("DatiStileArea", m_dar, GetType(CadDatiTinta))
        info.AddValue("DatiStileTesto", m_dte, GetType(CadDatiGlifo))
        info.AddValue("UsaDatiAreaTesto", m_urt)
        info.AddValue("DatiAreaTesto", m_drt, GetType(CadDatiTinta))
        info.AddValue("UsaSfondo", m_urs)
        info.AddValue("DatiSfondo", m_drs, GetType(CadDatiTinta))
        info.AddValue("UsaBordo", m_ubc)
        info.AddValue("DatiBordoLinea", m_dtb, GetType(CadDatiTratto))
        info.AddValue("DatiBordoArea", m_drb, GetType(CadDatiTinta))
        info.AddValue("DistanzaTestoAsta", m_dtl)
        info.AddValue("DisegnaSoloTesto", m_dst)
        info.AddValue("DimensioniTacche", m_dpf)
        info.AddValue("StileTacche", m_tpf, GetType(Cad.TipoTacca))
        info.AddValue("NumeroDecimali", m_tand)
    End Sub

#End Region

#Region "Proprietà"
    ''' <summary>
    ''' Browsable(False) hides the property from property grids, and Hidden stops designer
    ''' serialization, since the value is a constant for the class.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Friend Overrides ReadOnly Property StileTipo() As TipologiaStile
        Get
            Return TipologiaStile.ScalaGraduata
        End Get
    End Property
#End Region

#Region "Metodi Friend"
    ''' <summary>
    ''' MemberwiseClone copies the value fields and shares the nested references. Each of the seven
    ''' nested data objects is then cloned and its Stile set to the copy, so editing the copy's data
    ''' never changes this style and notifications from that data reach the copy.
    ''' </summary>
    Friend Overrides Function Clone() As CadStile
        Dim sty As CadStileScalaGraduata = DirectCast(MyBase.MemberwiseClone, CadStileScalaGraduata)
        sty.m_dtr = m_dtr.Clone
        ' Setting Stile after Clone ties the copied data to the new style rather than to whichever
        ' style the copied data carried.
        sty.m_dtr.Stile = sty
        sty.m_dar = m_dar.Clone
        sty.m_dar.Stile = sty
        sty.m_dte = m_dte.Clone
        sty.m_dte.Stile = sty
        sty.m_drt = m_drt.Clone
        sty.m_drt.Stile = sty
        sty.m_drs = m_drs.Clone
        sty.m_drs.Stile = sty
        sty.m_dtb = m_dtb.Clone
        sty.m_dtb.Stile = sty
        sty.m_drb = m_drb.Clone
        sty.m_drb.Stile = sty
        Return sty
    End Function
#End Region

    ''' <summary>
    ''' Value equality across the base fields and every field here. Because the class is
    ''' NotInheritable, the TypeOf test accepts only this exact type.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Runs the base comparison first, so a difference in base fields returns False before any
        ' field of this class is read.
        If MyBase.Equals(obj) = False Then Return False
        If obj Is Nothing Then Return False
        If TypeOf (obj) IsNot CadStileScalaGraduata Then Return False

        Dim objB As CadStileScalaGraduata = CType(obj, CadStileScalaGraduata)
        ' Object.Equals returns True for the same reference, False when just one side is Nothing,
        ' and otherwise calls the nested object's own Equals. Example: two styles that differ only
        ' in NumeroDecimali, 2 against 3, pass every check until the last one and return False.
        If Object.Equals(m_dtr, objB.m_dtr) = False Then Return False
        If m_uda <> objB.m_uda Then Return False
        If Object.Equals(m_dar, objB.m_dar) = False Then Return False
        If Object.Equals(m_dte, objB.m_dte) = False Then Return False
        If m_urt <> objB.m_urt Then Return False
        If Object.Equals(m_drt, objB.m_drt) = False Then Return False
        If m_urs <> objB.m_urs Then Return False
        If Object.Equals(m_drs, objB.m_drs) = False Then Return False
        If m_ubc <> objB.m_ubc Then Return False
        If Object.Equals(m_dtb, objB.m_dtb) = False Then Return False
        If Object.Equals(m_drb, objB.m_drb) = False Then Return False
        ' Single fields compare with <>, so a NaN value makes a style unequal even to its own
        ' clone.
        If m_dtl <> objB.m_dtl Then Return False
        If m_dst <> objB.m_dst Then Return False
        If m_dpf <> objB.m_dpf Then Return False
        If m_tpf <> objB.m_tpf Then Return False
        If m_tand <> objB.m_tand Then Return False
        Return True
    End Function

#Region "Proprietà"
    ''' <summary>
    ''' Setters for nested data share one rule. The same instance already held is ignored, because
    ''' IsNot is False and Object.Equals(x, x) is True. A different instance is always stored and
    ''' signalled, even with equal contents, because OrElse skips Equals once IsNot is True.
    ''' </summary>
    <System.ComponentModel.Category("MideVan - Linea"), System.ComponentModel.Description("Stile tratto.")>
    Public Property Linea() As CadDatiTratto
        Get
            Return m_dtr
        End Get
        Set(ByVal value As CadDatiTratto)
            If m_dtr IsNot value OrElse Object.Equals(m_dtr, value) = False Then
                m_dtr = value
                ' Value must not be Nothing, because the setter assigns its Stile right after
                ' storing it; this re-owns data that may come from another style.
                m_dtr.Stile = Me
                SegnalaStileCambiato()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Switch that decides whether RiempimentoLinea is used; the setter notifies only when the flag
    ''' flips.
    ''' </summary>
    <System.ComponentModel.Category("MideVan - Linea"), System.ComponentModel.Description("Stabilisce se utilizzare lo stile riempimento."), System.ComponentModel.DefaultValue(False)>
    Public Property UsaRiempimentoLinea() As Boolean
        Get
            Return m_uda
        End Get
        Set(ByVal value As Boolean)
            ' Value setters notify only on a real change, so assigning the current value raises
            ' nothing through SegnalaStileCambiato.
            If m_uda <> value Then
                m_uda = value
                SegnalaStileCambiato()
            End If
        End Set
    End Property


    <System.ComponentModel.Category("MideVan - Linea"), System.ComponentModel.Description("Stile riempimento.")>
    Public Property RiempimentoLinea() As CadDatiTinta
        Get
            Return m_dar
        End Get
        Set(ByVal value As CadDatiTinta)
            If m_dar IsNot value OrElse Object.Equals(m_dar, value) = False Then
                m_dar = value
                m_dar.Stile = Me
                SegnalaStileCambiato()
            End If
        End Set
    End Property


    <System.ComponentModel.Category("MideVan - Testo"), System.ComponentModel.Description("Stile testo.")>
    Public Property Testo() As CadDatiGlifo
        Get
            Return m_dte
        End Get
        Set(ByVal value As CadDatiGlifo)
            If m_dte IsNot value OrElse Object.Equals(m_dte, value) = False Then
                m_dte = value
                m_dte.Stile = Me
                SegnalaStileCambiato()
            End If
        End Set
    End Property

    <System.ComponentModel.Category("MideVan - Testo"), System.ComponentModel.Description("Stabilisce se utilizzare lo stile riempimento per il testo."), System.ComponentModel.DefaultValue(False)>
    Public Property UsaRiempimentoTesto() As Boolean
        Get
            Return m_urt
        End Get
        Set(ByVal value As Boolean)
            If m_urt <> value Then
                m_urt = value
                SegnalaStileCambiato()
            End If
        End Set
    End Property

    <System.ComponentModel.Category("MideVan - Testo"), System.ComponentModel.Description("Stile riempimento testo.")>
    Public Property RiempimentoTesto() As CadDatiTinta
        Get
            Return m_drt
        End Get
        Set(ByVal value As CadDatiTinta)
            If m_drt IsNot value OrElse Object.Equals(m_drt, value) = False Then
                m_drt = value
                m_drt.Stile = Me
                SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Background switch for the scale text; RiempimentoSfondoTesto is the fill it enables.
    ''' </summary>
    <System.ComponentModel.Description("Stabilisce se attivare lo sfondo colorato."), System.ComponentModel.DefaultValue(False), System.ComponentModel.Category("MideVan - Sfondo Testo")>
    Public Property UsaSfondoTesto() As Boolean
        Get
            Return m_urs
        End Get
        Set(ByVal value As Boolean)
            If m_urs <> value Then
                m_urs = value
                SegnalaStileCambiato()
            End If
        End Set
    End Property

    <System.ComponentModel.Description("Stile riempimento sfondo."), System.ComponentModel.Category("MideVan - Sfondo Testo")>
    Public Property RiempimentoSfondoTesto() As CadDatiTinta
        Get
            Return m_drs
        End Get
        Set(ByVal value As CadDatiTinta)
            If m_drs IsNot value OrElse Object.Equals(m_drs, value) = False Then
                m_drs = value
                m_drs.Stile = Me
                SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Border switch for the scale text; TrattoBordoTesto and RiempimentoBordoTesto supply the
    ''' stroke and fill it enables.
    ''' </summary>
    <System.ComponentModel.Description("Stabilisce se attivare il bordo colorato."), System.ComponentModel.DefaultValue(False), System.ComponentModel.Category("MideVan - Bordo Testo")>
    Public Property UsaBordoTesto() As Boolean
        Get
            Return m_ubc
        End Get
        Set(ByVal value As Boolean)
            If m_ubc <> value Then
                m_ubc = value
                SegnalaStileCambiato()
            End If
        End Set
    End Property


    <System.ComponentModel.Category("MideVan - Bordo Testo"), System.ComponentModel.Description("Stile tratto bordo.")>
    Public Property TrattoBordoTesto() As CadDatiTratto
        Get
            Return m_dtb
        End Get
        Set(ByVal value As CadDatiTratto)
            If m_dtb IsNot value OrElse Object.Equals(m_dtb, value) = False Then
                m_dtb = value
                m_dtb.Stile = Me
                SegnalaStileCambiato()
            End If
        End Set
    End Property

    <System.ComponentModel.Category("MideVan - Bordo Testo"), System.ComponentModel.Description("Stile riempimento bordo.")>
    Public Property RiempimentoBordoTesto() As CadDatiTinta
        Get
            Return m_drb
        End Get
        Set(ByVal value As CadDatiTinta)
            If m_drb IsNot value OrElse Object.Equals(m_drb, value) = False Then
                m_drb = value
                m_drb.Stile = Me
                SegnalaStileCambiato()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Distance is in style units, as the description says. The DefaultValue of 0.0 must match the
    ''' constructor so a grid treats an unchanged style as default.
    ''' </summary>
    <System.ComponentModel.Category("MideVan - Testo"), System.ComponentModel.Description("Distanza del testo dall'asta in dimensioni stile [mm, di solito]."), System.ComponentModel.DefaultValue(0.0!)>
    Public Property DistanzaTestoLinea() As Single
        Get
            Return m_dtl
        End Get
        Set(ByVal value As Single)
            ' Exact Single comparison: assigning NaN always counts as a change, because NaN <> NaN
            ' is True.
            If m_dtl <> value Then
                m_dtl = value
                SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Switch that limits drawing to the scale texts; it notifies only when it flips.
    ''' </summary>
    <System.ComponentModel.Category("MideVan"), System.ComponentModel.Description("Stabilisce se devono essere disegnati solo i testi della scala."), System.ComponentModel.DefaultValue(False)>
    Public Property DisegnaSoloTesto() As Boolean
        Get
            Return m_dst
        End Get
        Set(ByVal value As Boolean)
            If m_dst <> value Then
                m_dst = value
                SegnalaStileCambiato()
            End If
        End Set
    End Property


    ''' <summary>
    ''' DefaultValue is written as CByte(2) so the attribute's type matches the Byte property; a
    ''' plain integer literal would not compare equal to the stored Byte in the component model.
    ''' </summary>
    <System.ComponentModel.DefaultValue(CByte(2)), System.ComponentModel.Description("Numero di cifre decimali per il testo."), System.ComponentModel.Category("MideVan - Testo")>
    Public Property NumeroDecimali() As Byte
        Get
            Return m_tand
        End Get
        Set(ByVal value As Byte)
            If m_tand <> value Then
                m_tand = value
                SegnalaStileCambiato()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Tick size in style units; it starts at 1.0, which matches its DefaultValue.
    ''' </summary>
    <System.ComponentModel.Description("Dimensioni delle tacche in dimensioni stile [mm, di solito]."), System.ComponentModel.Category("MideVan - Tacche"), System.ComponentModel.DefaultValue(1.0!)>
    Public Property DimensioniTacche() As Single
        Get
            Return m_dpf
        End Get
        Set(ByVal value As Single)
            If m_dpf <> value Then
                m_dpf = value
                SegnalaStileCambiato()
            End If
        End Set
    End Property


    ''' <summary>
    ''' This property has no DefaultValue attribute. Default handling comes from the
    ''' ResetStileTacche and ShouldSerializeStileTacche pair below, which the component model finds
    ''' by name.
    ''' </summary>
    <System.ComponentModel.Description("Stile delle tacche."), System.ComponentModel.Category("MideVan - Tacche")>
    Public Property StileTacche() As Cad.TipoTacca
        Get
            Return m_tpf
        End Get
        Set(ByVal value As Cad.TipoTacca)
            If m_tpf <> value Then
                m_tpf = value
                SegnalaStileCambiato()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Restores Verticale, the constructor default, by writing the field directly, so no
    ''' SegnalaStileCambiato call follows a reset.
    ''' </summary>
    Friend Sub ResetStileTacche()
        m_tpf = Cad.TipoTacca.Verticale
    End Sub

    ''' <summary>
    ''' Reports a non-default value, and so a value worth saving, whenever the shape differs from
    ''' Verticale.
    ''' </summary>
    Friend Function ShouldSerializeStileTacche() As Boolean
        Return m_tpf <> Cad.TipoTacca.Verticale
    End Function
#End Region
End Class

''' <summary>
''' Text-only style, reported as TipologiaStile.Testo. It holds text data with optional fill,
''' background and border, using the same field layout and serialization keys as the matching fields
''' of CadStileScalaGraduata.
''' </summary>
<Serializable()>
Public NotInheritable Class CadStileTesto
    Inherits CadStile

#Region "Membri Dati"
    ''' <summary>
    ''' Text data exposed by Testo; m_urt and m_drt are its fill switch and fill.
    ''' </summary>
    Private m_dte As CadDatiGlifo

    Private m_urt As Boolean
    Private m_drt As CadDatiTinta

    ''' <summary>
    ''' Background switch and fill behind UsaSfondo and RiempimentoSfondo.
    ''' </summary>
    Private m_urs As Boolean
    Private m_drs As CadDatiTinta

    ''' <summary>
    ''' Border switch with its stroke and fill, behind UsaBordo, TrattoBordo and RiempimentoBordo.
    ''' </summary>
    Private m_ubc As Boolean
    Private m_dtb As CadDatiTratto
    Private m_drb As CadDatiTinta
#End Region

#Region "Costruttori"

    ''' <summary>
    ''' Parameterless entry point that gives the Friend constructor's defaults with an empty name
    ''' and -1.
    ''' </summary>
    Public Sub New()
        Me.New(String.Empty, -1, True, True)
    End Sub


    ''' <summary>
    ''' Creates each nested data object owned by this style. The text starts as Arial with 8.0, and
    ''' the border stroke gets 0.2, as in the scale style.
    ''' </summary>
    Friend Sub New(ByVal nome As String, ByVal ind As Integer, ByVal vis As Boolean, ByVal pro As Boolean)
        MyBase.New(nome, ind, vis, pro)
        m_dte = New CadDatiGlifo(Me, "Arial", 8.0!)
        m_urt = False
        m_drt = New CadDatiTinta(Me)
        m_urs = False
        m_drs = New CadDatiTinta(Me)
        m_ubc = False
        m_dtb = New CadDatiTratto(Me, 0.2!)
        m_drb = New CadDatiTinta(Me)
    End Sub

    ''' <summary>
    ''' Reads the fields back under the keys written by AddObjectData; every key must be present in
    ''' the stream.
    ''' </summary>
    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
        m_dte = DirectCast(info.GetValue("DatiStileTesto", GetType(CadDatiGlifo)), CadDatiGlifo)
        m_urt = info.GetBoolean("UsaDatiAreaTesto")
        m_drt = DirectCast(info.GetValue("DatiAreaTesto", GetType(CadDatiTinta)), CadDatiTinta)
        m_urs = info.GetBoolean("UsaSfondo")
        m_drs = DirectCast(info.GetValue("DatiSfondo", GetType(CadDatiTinta)), CadDatiTinta)
        m_ubc = info.GetBoolean("UsaBordo")
        m_dtb = DirectCast(info.GetValue("DatiBordoLinea", GetType(CadDatiTratto)), CadDatiTratto)
        m_drb = DirectCast(info.GetValue("DatiBordoArea", GetType(CadDatiTinta)), CadDatiTinta)
    End Sub

    ''' <summary>
    ''' Key names match those of CadStileScalaGraduata, so shared fields are stored under the same
    ''' names in both styles.
    ''' </summary>
    Protected Overrides Sub AddObjectData(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        info.AddValue("DatiStileTesto", m_dte, GetType(CadDatiGlifo))
        info.AddValue("UsaDatiAreaTesto", m_urt)
        info.AddValue("DatiAreaTesto", m_drt, GetType(CadDatiTinta))
        info.AddValue("UsaSfondo", m_urs)
        info.AddValue("DatiSfondo", m_drs, GetType(CadDatiTinta))
        info.AddValue("UsaBordo", m_ubc)
        info.AddValue("DatiBordoLinea", m_dtb, GetType(CadDatiTratto))
        info.AddValue("DatiBordoArea", m_drb, GetType(CadDatiTinta))
    End Sub
#End Region

#Region "Proprietà"
    ''' <summary>
    ''' Constant type tag, hidden from grids and from designer serialization.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Friend Overrides ReadOnly Property StileTipo() As TipologiaStile
        Get
            Return TipologiaStile.Testo
        End Get
    End Property
#End Region

#Region "Metodi Friend"

    ''' <summary>
    ''' Shallow copy first, then a fresh clone of each of the five nested data objects, each
    ''' re-owned by the copy so the copy and the original never share data.
    ''' </summary>
    Friend Overrides Function Clone() As CadStile
        Dim sty As CadStileTesto = DirectCast(MyBase.MemberwiseClone, CadStileTesto)
        sty.m_dte = m_dte.Clone
        sty.m_dte.Stile = sty
        sty.m_drt = m_drt.Clone
        sty.m_drt.Stile = sty
        sty.m_drs = m_drs.Clone
        sty.m_drs.Stile = sty
        sty.m_dtb = m_dtb.Clone
        sty.m_dtb.Stile = sty
        sty.m_drb = m_drb.Clone
        sty.m_drb.Stile = sty
        Return sty
    End Function

#End Region

    ''' <summary>
    ''' Requires equal base fields, the exact CadStileTesto type, equal flags, and nested data equal
    ''' under Object.Equals, checked in field order.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) = False Then Return False
        If obj Is Nothing Then Return False
        If TypeOf (obj) IsNot CadStileTesto Then Return False

        Dim objB As CadStileTesto = CType(obj, CadStileTesto)
        If Object.Equals(m_dte, objB.m_dte) = False Then Return False
        If m_urt <> objB.m_urt Then Return False
        If Object.Equals(m_drt, objB.m_drt) = False Then Return False
        If m_urs <> objB.m_urs Then Return False
        If Object.Equals(m_drs, objB.m_drs) = False Then Return False
        If m_ubc <> objB.m_ubc Then Return False
        If Object.Equals(m_dtb, objB.m_dtb) = False Then Return False
        If Object.Equals(m_drb, objB.m_drb) = False Then Return False
        Return True
    End Function

#Region "Proprietà"
    ''' <summary>
    ''' Replacing with the same instance does nothing. Any other instance is stored, given Me as its
    ''' Stile, and signalled, so the value must not be Nothing.
    ''' </summary>
    <System.ComponentModel.Description("Stile testo."), System.ComponentModel.Category("MideVan - Testo")>
    Public Property Testo() As CadDatiGlifo
        Get
            Return m_dte
        End Get
        Set(ByVal value As CadDatiGlifo)
            ' Reference test first: with OrElse, Equals runs only when value is the instance
            ' already held, and then it returns True, so the branch is skipped.
            If m_dte IsNot value OrElse Object.Equals(m_dte, value) = False Then
                m_dte = value
                m_dte.Stile = Me
                SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Fill switch for the text; it notifies only when it flips.
    ''' </summary>
    <System.ComponentModel.Description("Stabilisce se utilizzare lo stile riempimento per il testo."), System.ComponentModel.Category("MideVan - Testo"), System.ComponentModel.DefaultValue(False)>
    Public Property UsaRiempimentoTesto() As Boolean
        Get
            Return m_urt
        End Get
        Set(ByVal value As Boolean)
            If m_urt <> value Then
                m_urt = value
                SegnalaStileCambiato()
            End If
        End Set
    End Property


    <System.ComponentModel.Category("MideVan - Testo"), System.ComponentModel.Description("Stile riempimento testo.")>
    Public Property RiempimentoTesto() As CadDatiTinta
        Get
            Return m_drt
        End Get
        Set(ByVal value As CadDatiTinta)
            If m_drt IsNot value OrElse Object.Equals(m_drt, value) = False Then
                m_drt = value
                m_drt.Stile = Me
                SegnalaStileCambiato()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Background switch; RiempimentoSfondo is the fill it enables.
    ''' </summary>
    <System.ComponentModel.Category("MideVan - Sfondo"), System.ComponentModel.Description("Stabilisce se attivare lo sfondo colorato del testo."), System.ComponentModel.DefaultValue(False)>
    Public Property UsaSfondo() As Boolean
        Get
            Return m_urs
        End Get
        Set(ByVal value As Boolean)
            If m_urs <> value Then
                m_urs = value
                SegnalaStileCambiato()
            End If
        End Set
    End Property

    <System.ComponentModel.Description("Stile riempimento sfondo."), System.ComponentModel.Category("MideVan - Sfondo")>
    Public Property RiempimentoSfondo() As CadDatiTinta
        Get
            Return m_drs
        End Get
        Set(ByVal value As CadDatiTinta)
            If m_drs IsNot value OrElse Object.Equals(m_drs, value) = False Then
                m_drs = value
                m_drs.Stile = Me
                SegnalaStileCambiato()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Border switch; TrattoBordo and RiempimentoBordo supply the stroke and fill it enables.
    ''' </summary>
    <System.ComponentModel.Category("MideVan - Bordo"), System.ComponentModel.Description("Stabilisce se attivare il bordo colorato."), System.ComponentModel.DefaultValue(False)>
    Public Property UsaBordo() As Boolean
        Get
            Return m_ubc
        End Get
        Set(ByVal value As Boolean)
            If m_ubc <> value Then
                m_ubc = value
                SegnalaStileCambiato()
            End If
        End Set
    End Property


    <System.ComponentModel.Category("MideVan - Bordo"), System.ComponentModel.Description("Stile tratto bordo.")>
    Public Property TrattoBordo() As CadDatiTratto
        Get
            Return m_dtb
        End Get
        Set(ByVal value As CadDatiTratto)
            If m_dtb IsNot value OrElse Object.Equals(m_dtb, value) = False Then
                m_dtb = value
                m_dtb.Stile = Me
                SegnalaStileCambiato()
            End If
        End Set
    End Property

    <System.ComponentModel.Description("Stile riempimento bordo."), System.ComponentModel.Category("MideVan - Bordo")>
    Public Property RiempimentoBordo() As CadDatiTinta
        Get
            Return m_drb
        End Get
        Set(ByVal value As CadDatiTinta)
            If m_drb IsNot value OrElse Object.Equals(m_drb, value) = False Then
                m_drb = value
                m_drb.Stile = Me
                SegnalaStileCambiato()
            End If
        End Set
    End Property
#End Region
End Class

''' <summary>
''' Stroke style reported as TipologiaStile.Tratteggio. It holds one stroke and a switch with a
''' fill, under the same keys the scale style uses for its stroke.
''' </summary>
<Serializable()>
Public NotInheritable Class CadStileTratto
    Inherits CadStile

#Region "Membri Dati"

    ''' <summary>
    ''' Stroke data exposed by Tratto, with the fill switch and fill behind UsaRiempimento and
    ''' Riempimento.
    ''' </summary>
    Private m_dtr As CadDatiTratto
    Private m_uda As Boolean
    Private m_dar As CadDatiTinta

#End Region

#Region "Costruttori"

    ''' <summary>
    ''' Parameterless entry point with an empty name and -1, giving the Friend constructor's
    ''' defaults.
    ''' </summary>
    Public Sub New()
        Me.New(String.Empty, -1, True, True)
    End Sub


    ''' <summary>
    ''' The stroke starts with 0.2 and the fill is off, the same starting values the scale style
    ''' gives its line.
    ''' </summary>
    Friend Sub New(ByVal nome As String, ByVal ind As Integer, ByVal vis As Boolean, ByVal pro As Boolean)
        MyBase.New(nome, ind, vis, pro)
        m_dtr = New CadDatiTratto(Me, 0.2!)
        m_uda = False
        m_dar = New CadDatiTinta(Me)
    End Sub


    ''' <summary>
    ''' Reads the three fields under keys shared with CadStileScalaGraduata; missing keys throw.
    ''' </summary>
    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
        m_dtr = DirectCast(info.GetValue("DatiStileLinea", GetType(CadDatiTratto)), CadDatiTratto)
        m_uda = info.GetBoolean("UsaDatiStileArea")
        m_dar = DirectCast(info.GetValue("DatiStileArea", GetType(CadDatiTinta)), CadDatiTinta)
    End Sub


    ''' <summary>
    ''' Keys must match those read by the protected constructor.
    ''' </summary>
    Protected Overrides Sub AddObjectData(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        info.AddValue("DatiStileLinea", m_dtr, GetType(CadDatiTratto))
        info.AddValue("UsaDatiStileArea", m_uda)
        info.AddValue("DatiStileArea", m_dar, GetType(CadDatiTinta))
    End Sub
#End Region

#Region "Proprietà"
    ''' <summary>
    ''' Constant type tag, hidden from grids and from designer serialization.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Friend Overrides ReadOnly Property StileTipo() As TipologiaStile
        Get
            Return TipologiaStile.Tratteggio
        End Get
    End Property
#End Region

#Region "Metodi Friend"

    ''' <summary>
    ''' Clones both nested data objects and points their Stile at the copy, so edits to the copy
    ''' stay separate from this style.
    ''' </summary>
    Friend Overrides Function Clone() As CadStile
        Dim sty As CadStileTratto = DirectCast(MyBase.MemberwiseClone, CadStileTratto)
        sty.m_dtr = m_dtr.Clone
        sty.m_dtr.Stile = sty
        sty.m_dar = m_dar.Clone
        sty.m_dar.Stile = sty
        Return sty
    End Function
#End Region

    ''' <summary>
    ''' Base fields first, then the exact type, the stroke, the switch and the fill. Any difference
    ''' returns False at the first mismatch.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) = False Then Return False
        If obj Is Nothing Then Return False
        If TypeOf (obj) IsNot CadStileTratto Then Return False

        Dim objB As CadStileTratto = CType(obj, CadStileTratto)
        If Object.Equals(m_dtr, objB.m_dtr) = False Then Return False
        If m_uda <> objB.m_uda Then Return False
        If Object.Equals(m_dar, objB.m_dar) = False Then Return False
        Return True
    End Function

#Region "Proprietà"
    ''' <summary>
    ''' Same instance: no change. Any other instance, which must not be Nothing, is stored, re-owned
    ''' and signalled, even when its contents are equal.
    ''' </summary>
    <System.ComponentModel.Category("MideVan - Tratto"), System.ComponentModel.Description("Stile tratto.")>
    Public Property Tratto() As CadDatiTratto
        Get
            Return m_dtr
        End Get
        Set(ByVal value As CadDatiTratto)
            If m_dtr IsNot value OrElse Object.Equals(m_dtr, value) = False Then
                m_dtr = value
                m_dtr.Stile = Me
                SegnalaStileCambiato()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Switch that decides whether Riempimento is used; it notifies only when the flag flips.
    ''' </summary>
    <System.ComponentModel.Description("Stabilisce se utilizzare lo stile riempimento."), System.ComponentModel.Category("MideVan - Tratto"), System.ComponentModel.DefaultValue(False)>
    Public Property UsaRiempimento() As Boolean
        Get
            Return m_uda
        End Get
        Set(ByVal value As Boolean)
            If m_uda <> value Then
                m_uda = value
                SegnalaStileCambiato()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Fill data behind UsaRiempimento. A replacement is re-owned by this style before the change
    ''' is signalled.
    ''' </summary>
    <System.ComponentModel.Description("Stile riempimento."), System.ComponentModel.Category("MideVan - Tratto")>
    Public Property Riempimento() As CadDatiTinta
        Get
            Return m_dar
        End Get
        Set(ByVal value As CadDatiTinta)
            If m_dar IsNot value OrElse Object.Equals(m_dar, value) = False Then
                m_dar = value
                m_dar.Stile = Me
                SegnalaStileCambiato()
            End If
        End Set
    End Property
#End Region
End Class

#End Region
